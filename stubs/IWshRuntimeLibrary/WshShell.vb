' Stand-in for the Windows Script Host object model (IWshRuntimeLibrary), which does not exist off Windows.
' CreateShortcut builds a shortcut in memory; Save writes it as a small text file at its path.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace IWshRuntimeLibrary

    <ProgId("WScript.Shell")>
    Public Class WshShell
        Public Function CreateShortcut(pathLink As String) As Object
            Return New IWshShortcut With {.FullName = pathLink}
        End Function
    End Class

    Public Class IWshShortcut
        Public Property FullName As String = ""
        Public Property TargetPath As String = ""
        Public Property Arguments As String = ""
        Public Property Description As String = ""
        Public Property WorkingDirectory As String = ""

        Public Sub Save()
            File.WriteAllLines(FullName, {
                "[Shortcut]",
                "TargetPath=" & TargetPath,
                "Arguments=" & Arguments,
                "Description=" & Description,
                "WorkingDirectory=" & WorkingDirectory})
        End Sub
    End Class

End Namespace
