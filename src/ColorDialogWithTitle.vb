Imports System.Windows.Forms

Public Class ColorDialogWithTitle
    Inherits ColorDialog

    ' Use WM_INITDIALOG for better compatibility with ComDlg32
    Private Const WM_INITDIALOG As Integer = &H110

    ' P/Invoke for SetWindowText
    Private Declare Auto Function SetWindowText Lib "user32" (ByVal hWnd As IntPtr, ByVal lpstring As String) As Boolean

    Public Sub New()
        AllowFullOpen = True
        FullOpen = True
        AnyColor = True
    End Sub

    Private _title As String = String.Empty

    ''' <summary>
    ''' Set the window title of the ColorDialog, can be different from the parent window title.
    ''' </summary>
    Public Property Title As String
        Get
            Return _title
        End Get
        Set
            ' A new title resets _titleSet, so the next dialog shown applies it.
            If value IsNot String.Empty AndAlso value <> _title Then
                _title = value
                _titleSet = False
            End If
        End Set
    End Property

    Private _titleSet As Boolean = False

    ''' <summary>
    ''' Uses ComDlg32 callback to set the title
    ''' </summary>
    Protected Overrides Function HookProc(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wparam As IntPtr, ByVal lparam As IntPtr) As IntPtr
        ' WM_INITDIALOG arrives once per ShowDialog; RunDialog clears _titleSet before each show.
        If msg = WM_INITDIALOG AndAlso Not _titleSet Then
            SetWindowText(hWnd, _title)
            _titleSet = True
        End If

        ' The base hook must still run so ColorDialog can handle its own messages.
        Return MyBase.HookProc(hWnd, msg, wparam, lparam)
    End Function

    Protected Overrides Function RunDialog(hwndOwner As IntPtr) As Boolean
        ' Each show applies the title again, also when the same instance is shown twice.
        _titleSet = False
        Return MyBase.RunDialog(hwndOwner)
    End Function
End Class
