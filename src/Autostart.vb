Imports System.IO
Imports System.Runtime.InteropServices
Imports IWshRuntimeLibrary

Module Autostart

    ''' <summary>
    ''' schalter selects the mode: 1 creates the all-users entry and deletes the current-user one, 2
    ''' does the reverse, and 0 deletes both. Any other value changes nothing. Modes 1 and 2 leave
    ''' at most one of the two shortcuts in place, unless the all-users one cannot be deleted
    ''' without elevation. Mode 1 without its helper changes nothing.
    ''' </summary>
    Public Sub Set_Autostart(ByVal schalter As Integer)

        Dim shortcutStartupPath As String
        Dim shortcutTargetPath As String
        Dim autostartEntryPath As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), Application.ProductName & " - Autostart Entry.exe")

        ' Autostart-Eintrag für alle Benutzer erstellen.
        If schalter = NativeMethods.AutoStartMode.AllUsers Then
            ' Startup Path for Admin Rights
            shortcutStartupPath = StartupFolder(True) & "\" & Application.ProductName & ".lnk"
            shortcutTargetPath = Application.ExecutablePath
            If Not File.Exists(shortcutStartupPath) Then
                If File.Exists(autostartEntryPath) Then
                    ' Each argument is quoted. The order is link path, target, an empty arguments
                    ' string, the description "© CompanyName" and the working directory. This is
                    ' the same order as the parameters of CreateShortcut.
                    Dim strParameter As String = Chr(34) & shortcutStartupPath & Chr(34) & " " & Chr(34) & shortcutTargetPath & Chr(34) & " " & Chr(34) & Chr(34) & " " & Chr(34) & Chr(169) & " " & Application.CompanyName & Chr(34) & " " & Chr(34) & Application.StartupPath & Chr(34)
                    Dim startInfo As New ProcessStartInfo With {
                        .UseShellExecute = True,
                        .WindowStyle = ProcessWindowStyle.Hidden,
                        .WorkingDirectory = Environment.CurrentDirectory,
                        .FileName = autostartEntryPath,
                        .Arguments = strParameter,
                        .Verb = "runas" ' launches as administrator
                    }
                    ' Writing to the common startup folder needs elevation, so the helper is
                    ' started with "runas". Process.Start does not wait for it, so the shortcut
                    ' may not exist yet when this method returns. A declined elevation prompt
                    ' surfaces as an exception from Process.Start, and it is not caught here.
                    Process.Start(startInfo)
                Else
                    Dim myForm As New Form_MessageBox
                    myForm.Initialisiere($"File not found: {autostartEntryPath}", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information, 0, False)
                    myForm.Dispose()
                    ' No all-users entry is made, so the current user's one is kept.
                    Exit Sub
                End If

            End If
            ' Startup Path for None Admin Rights.
            ' Remove if it exists.
            shortcutStartupPath = StartupFolder(False) & "\" & Application.ProductName & ".lnk"
            ' The per-user entry is deleted right away, without waiting for the elevated helper to
            ' finish.
            If File.Exists(shortcutStartupPath) Then
                File.Delete(shortcutStartupPath)
            End If
        Else
            ' Autostart-Eintrag für den aktuellen Benutzer erstellen.
            If schalter = NativeMethods.AutoStartMode.CurrentUser Then
                '  Startup Path for None Admin Rights
                shortcutStartupPath = StartupFolder(False) & "\" & Application.ProductName & ".lnk"
                shortcutTargetPath = Application.ExecutablePath
                If Not File.Exists(shortcutStartupPath) Then
                    CreateShortcut(shortcutStartupPath, shortcutTargetPath, "", Chr(169) & " " & Application.CompanyName, Application.StartupPath)
                End If
                ' Startup Path for Admin Rights.
                ' Remove if it exists.
                shortcutStartupPath = StartupFolder(True) & "\" & Application.ProductName & ".lnk"
                If File.Exists(shortcutStartupPath) Then
                    DeleteAllUsersEntry(shortcutStartupPath)
                End If
            Else
                ' We should clean up all autostart-entries
                If schalter = 0 Then
                    ' Get Startup for Admin Rights
                    shortcutStartupPath = StartupFolder(True) & "\" & Application.ProductName & ".lnk"
                    If File.Exists(shortcutStartupPath) Then
                        DeleteAllUsersEntry(shortcutStartupPath)
                    End If

                    ' Startup Path for None Admin Rights.
                    shortcutStartupPath = StartupFolder(False) & "\" & Application.ProductName & ".lnk"
                    If File.Exists(shortcutStartupPath) Then
                        File.Delete(shortcutStartupPath)
                    End If
                End If
            End If
        End If
    End Sub

    ' Mono has no startup folders (GetFolderPath gives "" for both, so both entries would be one
    ' file), so off Windows the freedesktop autostart folders stand in: the user's under
    ' XDG_CONFIG_HOME (~/.config), all users' under the first of XDG_CONFIG_DIRS (/etc/xdg).
    Private Function StartupFolder(allUsers As Boolean) As String
        If Environment.OSVersion.Platform <> PlatformID.Unix Then Return Environment.GetFolderPath(If(allUsers, Environment.SpecialFolder.CommonStartup, Environment.SpecialFolder.Startup))
        Dim config = If(allUsers, If(Environment.GetEnvironmentVariable("XDG_CONFIG_DIRS"), "/etc/xdg").Split(":"c)(0), Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))
        Return Directory.CreateDirectory(Path.Combine(config, "autostart")).FullName
    End Function

    ''' <summary>
    ''' Without elevation the all-users entry stays, and the user is told.
    ''' </summary>
    Private Sub DeleteAllUsersEntry(shortcutPath As String)
        Try
            File.Delete(shortcutPath)
        Catch ex As UnauthorizedAccessException
            Dim myForm As New Form_MessageBox
            myForm.Initialisiere(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information, 0, False)
            myForm.Dispose()
        End Try
    End Sub

    Private Function CreateShortcut(sLinkFile As String, sTargetFile As String, Optional sArguments As String = "",
        Optional sDescription As String = "", Optional sWorkingDir As String = "") As Boolean
        ' Creates a shortcut
        Try
            ' CreateShortcut only builds the shortcut object in memory.
            Dim shell As New WshShell()
            Dim shortcut = CType(shell.CreateShortcut(sLinkFile), IWshRuntimeLibrary.IWshShortcut)

            shortcut.TargetPath = sTargetFile
            shortcut.Arguments = sArguments
            shortcut.Description = sDescription
            shortcut.WorkingDirectory = sWorkingDir
            ' Save writes the .lnk file and replaces any file already at sLinkFile.
            shortcut.Save()

            Return True
        Catch ex As Exception
            Dim myForm As New Form_MessageBox
            myForm.Initialisiere("Error in Sub CreateShortcut", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information, 0, False)
            myForm.Dispose()
            Return False
        End Try

    End Function

End Module
