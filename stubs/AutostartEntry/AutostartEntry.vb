' Stand-in for "Real Moon Phases Wallpapers - Autostart Entry.exe", the product's helper that makes
' the all-users autostart shortcut (on Windows elevated), which is not in this repository. Its five
' arguments are link path, target, arguments, description and working folder; the shortcut is made
' through the WScript.Shell stand-in.
Imports IWshRuntimeLibrary

Module AutostartEntry

    Function Main(args As String()) As Integer
        If args.Length <> 5 Then Return 1
        Dim shortcut = CType(New WshShell().CreateShortcut(args(0)), IWshShortcut)
        shortcut.TargetPath = args(1)
        shortcut.Arguments = args(2)
        shortcut.Description = args(3)
        shortcut.WorkingDirectory = args(4)
        shortcut.Save()
        Return 0
    End Function

End Module
