''' <summary>
''' Holds window size, DPI, scale percent and a position that centers the default size on the
''' primary screen.
''' </summary>
Public Class WindowCoordinates
    Public ClientWidth As Integer = 1365
    Public ClientHeight As Integer = 668
    Public Dpi As Integer = NativeMethods.MainInstance.DeviceDpi
    Public Scaling As Integer = CInt(NativeMethods.DPIScale * 100)
    ''' <summary>
    ''' Uses ClientWidth, which is set earlier: a 1920-wide screen gives CInt(277.5) = 278.
    ''' </summary>
    Public LocationX As Integer = CInt((Screen.PrimaryScreen.Bounds.Width - ClientWidth) / 2)
    Public LocationY As Integer = CInt((Screen.PrimaryScreen.Bounds.Height - ClientHeight) / 2)
    Public WindowState As Integer = 0
End Class
