Imports System.Drawing
Imports System.Globalization
Imports System.IO
Imports Xunit
Imports Res = Real_Moon_Phases_Wallpapers.My.Resources.Resources

<Collection("Desktop")>
Public Class StartTests

    <Fact>
    Public Sub FirstStart_ShowsWindow_WritesSettings_AndSendsASecondStartBack()
        Dim run As New ProgramRun()
        Dim window = "Real Moon Phases Wallpapers - V1\.0\.0"
        Using desktop As New ProgramRun.TrayDesktop(), app = run.Start()
            Try
                ' No settings yet: the program says it uses the defaults. The searches are repeated:
                ' one failed now and then at once while the window manager and tray were starting.
                Assert.True(ProgramRun.WaitFor(Function() ProgramRun.PressKeyIn(".*Information$", "Return")))
                Assert.True(ProgramRun.WaitFor(Function() ProgramRun.WindowShows(window)))
                Assert.True(ProgramRun.WaitFor(Function() run.LogText.Contains(ProgramRun.German("Log_File_App") & ": ")))
                ' Written while the start goes on after its first log line.
                Assert.True(ProgramRun.WaitFor(Function() File.Exists(Path.Combine(run.AppData, "settings.json")) AndAlso
                    Directory.Exists(Path.Combine(run.AppData, "Temp")) AndAlso Directory.Exists(run.Archive), 10))

                ' Minimized, the window goes into the tray (the default); a second start brings it back.
                Assert.True(ProgramRun.WaitFor(Function() ProgramRun.Xdo($"search --onlyvisible --name ""^{window}$"" windowminimize")))
                Assert.True(ProgramRun.WaitFor(Function() Not ProgramRun.WindowShows(window, 1), 20))
                Using second = run.Start()
                    Assert.True(ProgramRun.PressKeyIn(".*Information$", "Return"))
                    Assert.True(second.WaitForExit(60000))
                End Using
                Assert.Contains(ProgramRun.German("Log_File_App_Restored"), run.LogText)
                Assert.True(ProgramRun.WindowShows(window, 10))
                ' The first one runs on through its every-second checks.
                Assert.False(app.WaitForExit(3000))
            Finally
                If Not app.HasExited Then app.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TaskStart_FromTheSettingsBackup_RendersSetsAndLogsTheWallpaper_ThenCloses()
        Dim run As New ProgramRun()
        Directory.CreateDirectory(run.Archive)
        Directory.CreateDirectory(run.AppData)
        For Each name In {"Night", "Sea"}
            Using bmp As New Bitmap(640, 400)
                bmp.Save(Path.Combine(run.Archive, name & ".png"), Imaging.ImageFormat.Png)
            End Using
        Next
        ' The folders as the first start sets them; the scheduled task with the job "next archive image".
        ' They stand in the backup, as the settings file was cut off in the middle of a write.
        Dim settings = Newtonsoft.Json.JsonConvert.SerializeObject(New With {
            .Common_Working_Folder = Path.GetDirectoryName(run.Archive),
            .Common_Wallpaper_Images_Archive = run.Archive,
            .Timer_Use_Timer_Type = 2,
            .Timer_Use_Task_Timer_Job = 2})
        File.WriteAllText(Path.Combine(run.AppData, "settings.bak"), settings)
        File.WriteAllText(Path.Combine(run.AppData, "settings.json"), settings.Substring(0, settings.Length \ 2))

        Using task = run.Start("/task")
            Assert.True(task.WaitForExit(120000))
        End Using

        Dim wallpaper = run.DesktopWallpaper
        Assert.Equal(Path.Combine(run.AppData, "Temp"), Path.GetDirectoryName(wallpaper))
        Assert.Matches("^(Night|Sea)\+Moon_\d{3}.*\.bmp$", Path.GetFileName(wallpaper))
        Assert.True(File.Exists(wallpaper))
        Assert.Contains(ProgramRun.German("Log_File_Task") & ": " & ProgramRun.German("Log_File_App_Started_By_Task"), run.LogText)
        Assert.Contains(ProgramRun.German("Log_File_Task") & ": " & ProgramRun.German("Log_File_App_Closed"), run.LogText)
    End Sub

End Class
