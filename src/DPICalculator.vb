''' <summary>
''' Scale factor of the screen against 96 dpi: 1.0 at 96 dpi, 1.25 at 120 dpi.
''' </summary>
Public Class DPICalculator

    Public Shared Function GetDPI() As Single
        Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
            Return g.DpiX / 96.0F
        End Using
    End Function

End Class
