Imports System.Globalization
Imports System.IO
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Xunit
Imports Res = Real_Moon_Phases_Wallpapers.My.Resources.Resources

''' <summary>
''' Program options, pages, log page, help, restart, autostart and close, each run from the
''' running program as a user does (page labels instead of the menu bar, check boxes and buttons
''' found by their text).
''' </summary>
<Collection("Desktop")>
Public Class OptionsTests

    ''' <summary>Settings as a user left them: page labels instead of the menu bar, on the given page.</summary>
    Private Shared Function Prepared(page As Integer, Optional holdEntries As Integer = 2000, Optional warnKb As Integer = 5000) As ProgramRun
        Dim run As New ProgramRun()
        Directory.CreateDirectory(run.Archive)
        Directory.CreateDirectory(run.AppData)
        File.WriteAllText(Path.Combine(run.AppData, "settings.json"), JsonConvert.SerializeObject(New With {
            .Common_Working_Folder = Path.GetDirectoryName(run.Archive),
            .Common_Wallpaper_Images_Archive = run.Archive,
            .Settings_Show_Menu_Bar = False,
            .GUI_Active_Page = page,
            .Settings_Log_File_Hold_Last_Entries = holdEntries,
            .Settings_Log_Warn_File_Size = warnKb}))
        Return run
    End Function

    ''' <summary>Started: the first log line is written, and the start-up that follows it, which ignores clicks, is over.</summary>
    Private Shared Function Started(run As ProgramRun) As Boolean
        If Not ProgramRun.WaitFor(Function() run.LogText.Contains(ProgramRun.German("Log_File_App") & ": ")) Then Return False
        Threading.Thread.Sleep(3000)
        Return True
    End Function

    Private Shared Function Setting(run As ProgramRun, name As String) As JToken
        Return JObject.Parse(File.ReadAllText(Path.Combine(run.AppData, "settings.json")))(name)
    End Function

    ''' <summary>The window's X posts WM_CLOSE; with minimize-at-X it goes into the tray, and one click on the icon brings it back usable, the second time too.</summary>
    <Fact>
    Public Sub MinimizeAtX_GoesIntoTheTray_EverySingleTrayClickRestoresAUsableWindow()
        Dim run = Prepared(0)
        Dim settingsFile = Path.Combine(run.AppData, "settings.json")
        Dim settings = JObject.Parse(File.ReadAllText(settingsFile))
        settings("Settings_Minimize_At_X") = True
        settings("Settings_Open_From_Tray_With_Single_Click") = True
        settings("Settings_Show_Menu_Bar") = True
        File.WriteAllText(settingsFile, settings.ToString())
        Dim window = "Real Moon Phases Wallpapers - V1\.0\.0"
        Using desktop As New ProgramRun.TrayDesktop(), app = run.Start()
            Try
                Assert.True(Started(run))
                For restore = 1 To 2
                    Assert.True(ProgramRun.PostMessage("^" & window, &H10, 0))
                    Assert.True(ProgramRun.WaitFor(Function() Not ProgramRun.WindowShows(window, 1), 20))
                    Assert.False(app.HasExited)
                    ' Clicked again while the icon is still on its way into the tray.
                    Assert.True(ProgramRun.WaitFor(Function() ProgramRun.TrayDesktop.ClickIcon(1) AndAlso ProgramRun.WindowShows(window, 5), 30))
                Next
                ' The pages lie above the start-up panel again: a page label takes the click once the restore is done.
                Assert.True(ProgramRun.WaitFor(Function() ProgramRun.ClickIn(window, 40, 95, seconds:=5) AndAlso
                    ProgramRun.WaitFor(Function() Setting(run, "GUI_Active_Page").Value(Of Integer)() = 1, 3), 30))
                ' The menu bar has its menus: "Hintergrundbild" drops down, and its first entry asks its question.
                Assert.True(ProgramRun.WaitFor(Function() ProgramRun.Xdo($"search --sync --onlyvisible --name ""^{window}$"" mousemove --window %1 170 12 click 1 sleep 1 mousemove --window %1 227 37 click 1", 10) AndAlso
                    ProgramRun.WindowShows("Ja", 3), 30))
            Finally
                If Not app.HasExited Then app.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SettingsPage_OptionAndAutostartModes_AreSavedAndApplied_CloseLogsAndSaves()
        Dim run = Prepared(3)
        Dim allUsers = Path.Combine(run.Home, "xdg", "autostart", "Real Moon Phases Wallpapers.lnk")
        Dim currentUser = Path.Combine(run.Home, ".config", "autostart", "Real Moon Phases Wallpapers.lnk")
        Using app = run.Start()
            Try
                Assert.True(Started(run))
                ' The settings page, shown last, comes back.
                Assert.True(ProgramRun.Click(ProgramRun.Title("Mnu_Program_StartMinimized")))
                Assert.True(ProgramRun.WaitFor(Function() Setting(run, "Settings_Start_App_Minimized").Value(Of Boolean)()))

                ' All users: through the Autostart Entry helper.
                Assert.True(ProgramRun.Click(ProgramRun.Title("Mnu_Program_Settings_Autostart_All_Users")))
                Assert.True(ProgramRun.WaitFor(Function() File.Exists(allUsers)))
                Assert.Contains("TargetPath=" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Real Moon Phases Wallpapers.exe"), File.ReadAllText(allUsers))
                ' Current user: its own shortcut, the all-users one goes.
                Assert.True(ProgramRun.Click(ProgramRun.Title("Mnu_Program_Settings_Autostart_Current_User")))
                Assert.True(ProgramRun.WaitFor(Function() File.Exists(currentUser) AndAlso Not File.Exists(allUsers)))
                ' Unchecked again: off, both gone.
                Assert.True(ProgramRun.Click(ProgramRun.Title("Mnu_Program_Settings_Autostart_Current_User")))
                Assert.True(ProgramRun.WaitFor(Function() Not File.Exists(currentUser) AndAlso Setting(run, "Settings_Autostart").Value(Of Integer)() = 0))

                File.WriteAllText(Path.Combine(run.AppData, "Temp", "left.bmp"), "")
                Assert.True(ProgramRun.Click(ProgramRun.Title("Btn_Close_Application")))
                Assert.True(app.WaitForExit(30000))
                Assert.EndsWith(ProgramRun.German("Log_File_App_Closed"), run.LogText.TrimEnd())
                Assert.False(File.Exists(Path.Combine(run.AppData, "Temp", "left.bmp")))
                Assert.Equal(3, Setting(run, "GUI_Active_Page").Value(Of Integer)())
            Finally
                If Not app.HasExited Then app.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub PageBeyondTheLast_ShowsHelp_ManualOpens_RestartGoesThroughTheLauncher()
        Dim run = Prepared(9)
        Using app = run.Start()
            Try
                Assert.True(Started(run))
                ' Clamped to the last page, Help: the manual opens in the desktop's PDF viewer.
                Assert.True(ProgramRun.Click(ProgramRun.Title("PDF_Manual_Name") & " .*"))
                Assert.True(ProgramRun.WindowShows(ProgramRun.Title("PDF_Manual_Name") & "\.pdf.*"))
                CloseViewerOf(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ProgramRun.German("PDF_Manual_Name") & ".pdf"))

                ' Restart as normal user: the launcher starts the program again once this one ended.
                ' The first click after the viewer closed may only bring the window back to the front.
                Assert.True(ProgramRun.WaitFor(Function() ProgramRun.Click(ProgramRun.Title("Tab_Page_Program")) AndAlso ProgramRun.WindowShows(ProgramRun.Title("Mnu_Program_Settings_Start_As_Administrator"), 2)))
                Assert.True(ProgramRun.Click(ProgramRun.Title("Mnu_Program_Settings_Start_As_Administrator")))
                Assert.True(ProgramRun.WindowShows(ProgramRun.Title("Restart_Required_Title")))
                Assert.True(ProgramRun.Click(ProgramRun.Title("Btn_Yes")))
                Assert.True(app.WaitForExit(30000))
                Dim startLine = ProgramRun.German("Log_File_Start_As_User").Split("("c)(0)
                Assert.True(ProgramRun.WaitFor(Function() run.LogText.Split({startLine}, StringSplitOptions.None).Length = 3))
                ' Closed only after its start-up: closed while it still loads the log, it stays with an error box.
                Threading.Thread.Sleep(3000)
                Assert.True(ProgramRun.WaitFor(Function() ProgramRun.Click(ProgramRun.Title("Btn_Close_Application")) AndAlso
                    ProgramRun.WaitFor(Function() run.LogText.TrimEnd().EndsWith(ProgramRun.German("Log_File_App_Closed")), 2)))
            Finally
                If Not app.HasExited Then app.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub LogPage_RightClickSetsTheEntriesKept_CleanKeepsTheLastOnes()
        Dim run = Prepared(2)
        File.WriteAllLines(Path.Combine(run.AppData, "Real Moon Phases Wallpapers.log"), Enumerable.Range(1, 9).Select(Function(i) "old " & i))
        Using app = run.Start()
            Try
                Assert.True(Started(run))
                Assert.True(ProgramRun.Click(ProgramRun.Title("Btn_Clean_Log_File"), 3))
                Assert.True(ProgramRun.PressKeyIn(ProgramRun.Title("Log_File_Question_Hold_Entries_Title"), "ctrl+a 3 Return"))
                Assert.True(ProgramRun.WaitFor(Function() Setting(run, "Settings_Log_File_Hold_Last_Entries").Value(Of Integer)() = 3))
                Dim before = File.ReadAllLines(Path.Combine(run.AppData, "Real Moon Phases Wallpapers.log"))
                Assert.True(ProgramRun.Click(ProgramRun.Title("Btn_Clean_Log_File")))
                Assert.True(ProgramRun.Click(ProgramRun.Title("Btn_Yes")))
                Assert.True(ProgramRun.WaitFor(Function() run.LogText.Split({vbCrLf, vbLf}, StringSplitOptions.None).Length = 4))
                Assert.StartsWith(String.Join(vbLf, before.Skip(before.Length - 3)), run.LogText.Replace(vbCrLf, vbLf))
            Finally
                If Not app.HasExited Then app.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub LogPage_AtStart_CountsTheLoadedEntries()
        Dim run = Prepared(2)
        File.WriteAllLines(Path.Combine(run.AppData, "Real Moon Phases Wallpapers.log"), Enumerable.Range(1, 20).Select(Function(i) "old " & i))
        Using app = run.Start()
            Try
                Assert.True(Started(run))
                Assert.True(ProgramRun.WindowShows(String.Format(ProgramRun.Title("Lab_Log_File_Contains_Entries"), "[2-9][0-9]", "[0-9]+")))
            Finally
                If Not app.HasExited Then app.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub LogLargerThanTheWarningSize_Warns_YesKeepsTheLastEntries()
        Dim run = Prepared(2, 3, 1)
        File.WriteAllLines(Path.Combine(run.AppData, "Real Moon Phases Wallpapers.log"), Enumerable.Range(1, 200).Select(Function(i) "old " & i))
        Using app = run.Start()
            Try
                Assert.True(Started(run))
                ' 200 lines over 1 KB: the question to keep the last 3 entries shows at start.
                Assert.True(ProgramRun.WindowShows(String.Format(ProgramRun.Title("Program_Information_Title"), "Real Moon Phases Wallpapers")))
                Assert.True(ProgramRun.Click(ProgramRun.Title("Btn_Yes")))
                Assert.True(ProgramRun.WaitFor(Function() run.LogText.Split({vbLf}, StringSplitOptions.None).Length < 10))
                ' The clean resets the warning, so a log grown too large again warns again.
                Assert.False(ProgramRun.WindowShows(ProgramRun.Title("Lab_Log_File_NoWarning") & ":", 3))
                Assert.True(ProgramRun.WindowShows(ProgramRun.Title("Lab_Log_File_Warning")))
            Finally
                If Not app.HasExited Then app.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ArchiveFolder_NewFolderWithMove_TakesImagesAndJson_IsSavedAndReloaded_AWorkingFolderInsideIsRefused()
        ' The archive lies in the home folder; the new folder beside it starts with its name.
        Dim run = Prepared(0)
        Dim archive = Path.Combine(run.Home, "Archiv"), chosen = archive & "2"
        Dim settings = JObject.Parse(File.ReadAllText(Path.Combine(run.AppData, "settings.json")))
        settings("Common_Wallpaper_Images_Archive") = archive
        File.WriteAllText(Path.Combine(run.AppData, "settings.json"), settings.ToString())
        Directory.CreateDirectory(archive)
        For Each name In {"Alpha", "Beta"}
            Using bmp As New Drawing.Bitmap(64, 48)
                bmp.Save(Path.Combine(archive, name & ".png"), Drawing.Imaging.ImageFormat.Png)
            End Using
            File.WriteAllText(Path.Combine(archive, name & ".json"), "{}")
        Next
        Using app = run.Start()
            Try
                Assert.True(Started(run))
                Assert.True(ProgramRun.ClickIn("Real Moon Phases Wallpapers - V1\.0\.0", 957, 45))
                ' Mono's tree dialog: a new folder in the home folder (second row), named, then
                ' selected by keys as the last row above My Computer and My Network, taken with Return.
                Assert.True(ProgramRun.ClickIn("Browse For Folder", 118, 85))
                Assert.True(ProgramRun.Click("Make New Folder"))
                Assert.True(ProgramRun.PressKeyIn("Browse For Folder", "A r c h i v 2 Return"))
                Assert.True(ProgramRun.WaitFor(Function() Directory.Exists(chosen)))
                File.Copy(Path.Combine(archive, "Alpha.png"), Path.Combine(chosen, "Gamma.png"))
                Assert.True(ProgramRun.PressKeyIn("Browse For Folder", "End Up Up Return"))
                Assert.True(ProgramRun.Click(ProgramRun.Title("Btn_Yes")))

                Assert.True(ProgramRun.WaitFor(Function() Not Directory.Exists(archive)))
                Assert.Equal({"Alpha.json", "Alpha.png", "Beta.json", "Beta.png", "Gamma.png"}, Directory.GetFiles(chosen).Select(AddressOf Path.GetFileName).OrderBy(Function(f) f))
                Assert.True(ProgramRun.WaitFor(Function() Setting(run, "Common_Wallpaper_Images_Archive").Value(Of String)() = chosen))
                Assert.True(ProgramRun.WindowShows(String.Format(ProgramRun.Title("Lab_Current_Wallpaper_Folder"), 3) & ":"))

                ' A working folder inside the current one: the move is refused with its message,
                ' and the program goes on with the old folder.
                Dim working = Setting(run, "Common_Working_Folder").Value(Of String)()
                Assert.True(ProgramRun.ClickIn("Real Moon Phases Wallpapers - V1\.0\.0", 957, 95))
                ' A new folder in it, selected as the last row above My Computer and My Network.
                Assert.True(ProgramRun.Click("Make New Folder"))
                Assert.True(ProgramRun.PressKeyIn("Browse For Folder", "N e u Return"))
                Assert.True(ProgramRun.WaitFor(Function() Directory.Exists(Path.Combine(working, "Neu"))))
                Assert.True(ProgramRun.PressKeyIn("Browse For Folder", "End Up Up Return"))
                Assert.True(ProgramRun.Click(ProgramRun.Title("Btn_Yes")))
                Assert.True(ProgramRun.Click("OK"))
                Assert.False(app.WaitForExit(3000))
                Assert.True(ProgramRun.WindowShows("Real Moon Phases Wallpapers - V1\.0\.0", 5))
                Assert.Equal(working, Setting(run, "Common_Working_Folder").Value(Of String)())
            Finally
                If Not app.HasExited Then app.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub EmptyArchive_AnImageCopiedIn_IsListed_AndNextMakesItTheWallpaper_AlsoWhenItIsAlready()
        Dim run = Prepared(0)
        Dim image = Path.Combine(run.Home, "Nacht.png")
        Using bmp As New Drawing.Bitmap(64, 48)
            bmp.Save(image, Drawing.Imaging.ImageFormat.Png)
        End Using
        Using app = run.Start()
            Try
                Assert.True(Started(run))
                Assert.True(ProgramRun.WindowShows(String.Format(ProgramRun.Title("Lab_Current_Wallpaper_Folder"), 0) & ":"))
                File.Copy(image, Path.Combine(run.Archive, "Nacht.png"))
                Assert.True(ProgramRun.WindowShows(String.Format(ProgramRun.Title("Lab_Current_Wallpaper_Folder"), 1) & ":"))
                Assert.Contains(ProgramRun.German("Log_File_Refresh_WallpaperList"), run.LogText)
                ' The new image is now the preview's, so its change asks to reload it.
                Assert.True(ProgramRun.PressKeyIn(ProgramRun.Title("Question_Reload_Preview_Image_Title"), "Return"))
                Assert.True(ProgramRun.Click(ProgramRun.Title("Cob_Intervall_Wallpaper_Next")))
                Assert.True(ProgramRun.WaitFor(Function() run.DesktopWallpaper.Contains("Nacht+Moon_"), 30))
                ' Next again, with the one image the wallpaper already has: it is taken again, not refused.
                Assert.True(ProgramRun.Click(ProgramRun.Title("Cob_Intervall_Wallpaper_Next")))
                Assert.True(ProgramRun.WaitFor(Function() run.LogText.Contains(String.Format(ProgramRun.German("Log_File_Create_Background_Image_Change_Not_Necessary"), "Nacht.png")), 30))
            Finally
                If Not app.HasExited Then app.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub WindowResizedAndMoved_ComesBackThereAfterClosing()
        Dim run = Prepared(0)
        Using wm = Process.Start(New ProcessStartInfo("openbox") With {.UseShellExecute = False}), app = run.Start()
            Try
                Assert.True(Started(run))
                Assert.True(ProgramRun.Xdo("search --sync --onlyvisible --name ""^Real Moon Phases Wallpapers - V1\.0\.0$"" windowsize %1 1300 720 windowmove %1 70 50"))
                Dim saved = Function(name As String) Setting(run, "Application_Window_Settings")(name).Value(Of Integer)()
                Assert.True(ProgramRun.WaitFor(Function() saved("ClientWidth") = 1300 AndAlso saved("ClientHeight") = 720 AndAlso saved("LocationX") = 70 AndAlso saved("LocationY") = 50))
                Dim placed = Geometry()
                Assert.Contains("Geometry: 1300x720", placed)
                Assert.True(ProgramRun.Click(ProgramRun.Title("Btn_Close_Application")))
                Assert.True(app.WaitForExit(30000))
                Using again = run.Start()
                    Try
                        Assert.True(ProgramRun.WaitFor(Function() Geometry() = placed))
                    Finally
                        again.Kill()
                    End Try
                End Using
            Finally
                If Not app.HasExited Then app.Kill()
                If Not wm.HasExited Then wm.Kill()
                wm.WaitForExit()
            End Try
        End Using
    End Sub

    ''' <summary>The main window's place and size on the screen, as xdotool tells them.</summary>
    Private Shared Function Geometry() As String
        Using p = Process.Start(New ProcessStartInfo("xdotool", "search --onlyvisible --name ""^Real Moon Phases Wallpapers - V1\.0\.0$"" getwindowgeometry %1") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim lines = p.StandardOutput.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            p.WaitForExit()
            Return String.Join(" ", lines.Skip(1))
        End Using
    End Function

    ''' <summary>Ends the viewer the program opened for this file (found by its command line).</summary>
    Private Shared Sub CloseViewerOf(pdf As String)
        For Each procDir In Directory.GetDirectories("/proc")
            Try
                Dim pid As Integer
                If Integer.TryParse(Path.GetFileName(procDir), pid) AndAlso File.ReadAllText(Path.Combine(procDir, "cmdline")).Contains(ChrW(0) & pdf) AndAlso File.ReadAllText(Path.Combine(procDir, "cmdline")).Contains("mupdf") Then
                    Using viewer = Process.GetProcessById(pid)
                        viewer.Kill()
                        viewer.WaitForExit(10000)
                    End Using
                End If
            Catch ex As Exception
            End Try
        Next
    End Sub

End Class
