' Stand-in for the Windows Media Player COM library (WMPLib), which does not exist off Windows.
' There is no sound device here: the player only keeps what it is told (file, volume, whether it plays).
Namespace WMPLib

    Public Class WindowsMediaPlayer
        Public Property URL As String = ""
        Public ReadOnly Property settings As New Settings
        Public ReadOnly Property controls As New Controls
    End Class

    Public Class Settings
        Public Property volume As Integer = 50
    End Class

    Public Class Controls
        Public Property Playing As Boolean

        Public Sub play()
            Playing = True
        End Sub

        Public Sub [stop]()
            Playing = False
        End Sub
    End Class

End Namespace
