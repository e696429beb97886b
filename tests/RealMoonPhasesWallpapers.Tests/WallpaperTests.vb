Imports System.Drawing
Imports System.Globalization
Imports System.IO
Imports Real_Moon_Phases_Wallpapers
Imports Xunit
Imports Res = Real_Moon_Phases_Wallpapers.My.Resources.Resources

''' <summary>
''' The wallpaper jobs, run in the program as a user starts it.
''' </summary>
<Collection("Desktop")>
Public Class WallpaperTests

    ''' <summary>Three archive images and settings without a timer; Sea is switched off.</summary>
    Private Shared Function Prepared(Optional extra As Dictionary(Of String, Object) = Nothing) As ProgramRun
        Dim run As New ProgramRun()
        Directory.CreateDirectory(run.Archive)
        Directory.CreateDirectory(run.AppData)
        For Each name In {"Forest", "Night", "Sea"}
            Using bmp As New Bitmap(640, 400)
                bmp.Save(Path.Combine(run.Archive, name & ".png"), Imaging.ImageFormat.Png)
            End Using
        Next
        File.WriteAllText(Path.Combine(run.Archive, "Sea.json"), "{""Use_This_Wallpaper"": false}")
        Dim settings As New Dictionary(Of String, Object) From {
            {"Common_Working_Folder", Path.GetDirectoryName(run.Archive)},
            {"Common_Wallpaper_Images_Archive", run.Archive},
            {"Timer_Use_Timer_Type", 0}}
        If extra IsNot Nothing Then
            For Each kv In extra
                settings(kv.Key) = kv.Value
            Next
        End If
        File.WriteAllText(Path.Combine(run.AppData, "settings.json"), Newtonsoft.Json.JsonConvert.SerializeObject(settings))
        Return run
    End Function

    ''' <summary>Clicks again until the result shows: clicks before the start-up ends are ignored.</summary>
    Private Shared Function ClickUntil(title As String, result As Func(Of Boolean)) As Boolean
        Return ProgramRun.WaitFor(Function() ProgramRun.Click(title, seconds:=10) AndAlso ProgramRun.WaitFor(result, 3), 90)
    End Function

    <Fact>
    Public Sub NextButton_SetsMoonWallpapers_SkipsUnusedImage_WritesCopiesAndNewJson()
        Dim run = Prepared(New Dictionary(Of String, Object) From {
            {"Settings_Also_Create_Default_Moon_Image", True},
            {"Settings_Also_Create_Single_Moon_Image", True}})
        Dim working = Path.GetDirectoryName(run.Archive)
        Using app = run.Start()
            Try
                Dim seen As New List(Of String)
                For i = 1 To 4
                    Dim before = run.DesktopWallpaper
                    Assert.True(ClickUntil(ProgramRun.Title("Cob_Intervall_Wallpaper_Next"), Function() run.DesktopWallpaper <> before))
                    seen.Add(Path.GetFileName(run.DesktopWallpaper))
                Next
                Assert.All(seen, Sub(n) Assert.Matches("^(Forest|Night)\+Moon_\d{3}\+.*\.bmp$", n))
                Assert.Equal(Path.Combine(run.AppData, "Temp"), Path.GetDirectoryName(run.DesktopWallpaper))
                Assert.Contains(String.Format(ProgramRun.German("Log_File_Create_Background_Image_Change_Manual"), ProgramRun.German("Log_File_Created_Wallpaper_Change_Next"), "Night.png"), run.LogText)
                ' The first visit of an image writes its settings beside it.
                Assert.True(File.Exists(Path.Combine(run.Archive, "Forest.json")))
                Assert.True(File.Exists(Path.Combine(run.Archive, "Night.json")))
                Assert.True(File.Exists(Path.Combine(working, "Default Moon Image Copy.bmp")))
                Assert.True(File.Exists(Path.Combine(working, "Wallpaper Image Copy", "Wallpaper Image Copy.bmp")))
            Finally
                If Not app.HasExited Then app.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TrayMenu_ChangesTheWallpaper_AndATrayClickRepeatsTheChoice()
        Dim run = Prepared(New Dictionary(Of String, Object) From {{"Settings_Start_App_Minimized", True}})
        Using desktop As New ProgramRun.TrayDesktop(), app = run.Start()
            Try
                ' "Next wallpaper", below "open", "user manual", a separator and "previous wallpaper".
                Assert.True(ProgramRun.WaitFor(Function() ProgramRun.TrayDesktop.MenuEntry(894) AndAlso
                    ProgramRun.WaitFor(Function() run.DesktopWallpaper <> "", 5), 90))
                Dim first = Path.GetFileName(run.DesktopWallpaper)
                Assert.Matches("^(Forest|Night)\+Moon_", first)
                ' A single click repeats the last menu choice: the other image.
                Assert.True(ProgramRun.TrayDesktop.ClickIcon(1))
                Assert.True(ProgramRun.WaitFor(Function() Path.GetFileName(run.DesktopWallpaper) Like "*+Moon_*" AndAlso Path.GetFileName(run.DesktopWallpaper) <> first, 20))
            Finally
                If Not app.HasExited Then app.Kill()
            End Try
        End Using
    End Sub

    ''' <summary>No key reaches RegisterHotKey here, so the test posts WM_HOTKEY into the form's message loop.</summary>
    <Fact>
    Public Sub Hotkeys_NextAndDefault_ReachTheFormAsWmHotkey()
        Dim run = Prepared()
        Dim hotkey = CInt(NativeMethods.HOTKEYMESSAGE.WM_HOTKEY_MSG_ID)
        Dim sent = Function(id As NativeMethods.HOTKEY_MESSAGE_HOTKEY_ID, pattern As String) ProgramRun.WaitFor(
            Function() ProgramRun.PostMessage("^Real Moon Phases Wallpapers - V", hotkey, id) AndAlso
                ProgramRun.WaitFor(Function() System.Text.RegularExpressions.Regex.IsMatch(Path.GetFileName(run.DesktopWallpaper), pattern), 3), 90)
        Using app = run.Start()
            Try
                Assert.True(sent(NativeMethods.HOTKEY_MESSAGE_HOTKEY_ID.NextWallpaper, "^(Forest|Night)\+Moon_"))
                Assert.True(sent(NativeMethods.HOTKEY_MESSAGE_HOTKEY_ID.DefaultWallpaper, "^Default_Moon_Background_Image\+Moon_"))
            Finally
                If Not app.HasExited Then app.Kill()
            End Try
        End Using
    End Sub

    Private Const Main = "Real Moon Phases Wallpapers - V.*"

    ''' <summary>Selects and copies the text of the box at x, y of the main window, as a user would, and reads the clipboard.</summary>
    Private Shared Function CopiedText(x As Integer, y As Integer) As String
        Dim text = ""
        If ProgramRun.ClickIn(Main, x, y) AndAlso ProgramRun.Xdo("key ctrl+a ctrl+c") Then
            Dim reader As New Threading.Thread(Sub() text = Windows.Forms.Clipboard.GetText())
            reader.SetApartmentState(Threading.ApartmentState.STA)
            reader.Start()
            reader.Join()
        End If
        Return text
    End Function

    <Fact>
    Public Sub TaskTimer_RegistersTheTaskWithItsInterval_NoTimerRemovesIt()
        Dim run = Prepared(New Dictionary(Of String, Object) From {{"Timer_Update_Task_Timer_Interval", 7}})
        Dim tasks = Path.Combine(run.Home, "tasks")
        Using app = run.Start()
            Try
                Assert.True(ClickUntil("Windows-Aufgabenplanung:", Function() Directory.Exists(tasks) AndAlso Directory.GetFiles(tasks, "*.xml").Length = 1))
                Dim task = File.ReadAllText(Directory.GetFiles(tasks, "*.xml")(0))
                Assert.Contains($"Name=""{ProgramRun.German("TaskScheduler_Task_Name")}""", task)
                Assert.Contains("Interval=""PT7M""", task)
                Assert.Contains("Arguments=""/task""", task)
                ' The page shows the next run, at most one interval away; its up arrow rewrites the task.
                Assert.Matches("^N.chste Aktualisierung in 00:0[0-6]:\d\d$", CopiedText(850, 335))
                Assert.True(ProgramRun.ClickIn(Main, 648, 330))
                Assert.True(ProgramRun.WaitFor(Function() File.ReadAllText(Directory.GetFiles(tasks, "*.xml")(0)).Contains("Interval=""PT8M"""), 10))
                Assert.True(ClickUntil("Keine automatische Aktualisierung", Function() Directory.GetFiles(tasks, "*.xml").Length = 0))
            Finally
                If Not app.HasExited Then app.Kill()
            End Try
        End Using
    End Sub

    ''' <summary>A saved number of the running program, or NaN while the file is being replaced.</summary>
    Private Shared Function Setting(run As ProgramRun, name As String) As Double
        Try
            Return If(Newtonsoft.Json.Linq.JObject.Parse(File.ReadAllText(Path.Combine(run.AppData, "settings.json"))).Value(Of Double?)(name), Double.NaN)
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is Newtonsoft.Json.JsonException
            Return Double.NaN
        End Try
    End Function

    <Fact>
    Public Sub LocationButtons_SaveTheCoordinatesSigned()
        Dim run = Prepared()
        Using app = run.Start()
            Try
                ' Mono names the X window "Süd" with the ü as four bytes.
                Assert.True(ClickUntil("^S....d$", Function() Setting(run, "Common_User_Latitude") = -47.65))
                Assert.True(ClickUntil("^West$", Function() Setting(run, "Common_User_Longitude") = -9.48))
                Assert.True(ClickUntil("^Nord$", Function() Setting(run, "Common_User_Latitude") = 47.65))
            Finally
                If Not app.HasExited Then app.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AppTimerRun_CountsTheIntervalDown_AndSwitchesToTheNextImage()
        Dim run = Prepared(New Dictionary(Of String, Object) From {
            {"Timer_Use_Timer_Type", 1}, {"Timer_Use_App_Timer_Job", 0}, {"Timer_Update_App_Timer_Interval", 1},
            {"Timer_Use_Interval_Timer", True}, {"Timer_Use_Interval_Timer_Job", 1},
            {"Timer_Update_Interval_Timer_Interval", 3}, {"Compare_Interval_Timer_Counter", 1}})
        Using app = run.Start()
            Try
                ' The start-up run of the app timer is the last of the interval: it switches the image.
                Assert.True(ProgramRun.WaitFor(Function() Path.GetFileName(run.DesktopWallpaper).StartsWith("Forest+Moon_"), 90))
                Assert.Contains(String.Format(ProgramRun.German("Log_File_Create_Background_Image_Change_Timer"), ProgramRun.German("Log_File_Created_Wallpaper_Change_Next"), "Forest.png"), run.LogText)
                Assert.True(ProgramRun.WaitFor(Function() Setting(run, "Compare_Interval_Timer_Counter") = 3, 10))
            Finally
                If Not app.HasExited Then app.Kill()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The interval counter runs only while the timer's own job is "moon only" (0); the run that
    ''' brings it to zero takes the interval job (one below the direction codes) and reloads it.
    ''' </summary>
    <Fact>
    Public Sub IntervalCounter_CountsOnlyMoonOnlyRuns_AndReloadsWhenDue()
        Dim saved = App_Json_Config_Manager.Current
        Try
            ' The constructor reads the main window's DPI, which the test host has not got.
            Dim config = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(App_Json_Config_Manager.AppConfig)), App_Json_Config_Manager.AppConfig)
            config.Timer_Use_Timer_Type = 1
            config.Timer_Use_Interval_Timer = True
            config.Timer_Use_Interval_Timer_Job = 2
            config.Timer_Update_Interval_Timer_Interval = 3
            config.Compare_Interval_Timer_Counter = 3
            App_Json_Config_Manager.Current = config
            Dim timer = Res.Log_File_Timer
            Dim directions = Enumerable.Range(1, 4).Select(Function(i) WallpaperClassic.Check_Wallpaper_Change(timer)).ToArray()
            Assert.Equal({0, 0, 3, 0}, directions)
            Assert.Equal(2, config.Compare_Interval_Timer_Counter)
            ' A timer job of its own (here "next") leaves the counter alone.
            config.Timer_Use_App_Timer_Job = 2
            Assert.Equal(2, WallpaperClassic.Check_Wallpaper_Change(timer))
            Assert.Equal(2, config.Compare_Interval_Timer_Counter)
            ' The task type counts with its own job.
            config.Timer_Use_Timer_Type = 2
            config.Timer_Use_Task_Timer_Job = 0
            config.Compare_Interval_Timer_Counter = 1
            Assert.Equal(3, WallpaperClassic.Check_Wallpaper_Change(Res.Log_File_Task))
        Finally
            App_Json_Config_Manager.Current = saved
        End Try
    End Sub

    <Fact>
    Public Sub PreviewButton_SetsTheShownImageWithItsMoonAsWallpaper()
        Dim run = Prepared()
        Using app = run.Start()
            Try
                ' The preview opens on the first image of the archive, Forest.
                Assert.True(ClickUntil("Vorschau", Function() ProgramRun.WindowShows(ProgramRun.German("Btn_Set_As_Wallpaper"), 1)))
                Assert.True(ClickUntil(ProgramRun.German("Btn_Set_As_Wallpaper"), Function() Path.GetFileName(run.DesktopWallpaper) Like "Forest+Moon_*.bmp"))
                Assert.Contains(String.Format(ProgramRun.German("Log_File_Set_Wallpaper_From_Preview"), Path.GetFileName(run.DesktopWallpaper)), run.LogText)
            Finally
                If Not app.HasExited Then app.Kill()
            End Try
        End Using
    End Sub

    ''' <summary>Opens the main window's menu "Hintergrundbild" and clicks its entry at height y; true once the question shows.</summary>
    Private Shared Function WallpaperMenu(y As Integer) As Boolean
        Return ProgramRun.WaitFor(Function() ProgramRun.Xdo($"search --sync --onlyvisible --name ""^{Main}$"" mousemove --window %1 170 12 click 1 sleep 1 mousemove --window %1 227 {y} click 1", 10) AndAlso
            ProgramRun.WindowShows("Ja", 3), 90)
    End Function

    <Fact>
    Public Sub WallpaperMenu_SavesTheWindowsWallpaper_AndRestoresItAfterAChange()
        Dim run = Prepared()
        ' Windows keeps the path of its wallpaper in the registry; here it is the unused Sea.
        Dim windows = Path.Combine(run.Archive, "Sea.png")
        File.WriteAllText(Path.Combine(run.Home, ".mono", "registry", "CurrentUser", "software", "microsoft", "windows", "currentversion", "explorer", "wallpapers", "values.xml"),
            New XElement("values", New XElement("value", New XAttribute("name", "CurrentWallpaperPath"), New XAttribute("type", "string"), windows)).ToString())
        Using app = run.Start()
            Try
                Assert.True(WallpaperMenu(37) AndAlso ProgramRun.Click("Ja"))
                Assert.True(ProgramRun.WaitFor(Function() run.LogText.Contains(String.Format(ProgramRun.German("Backup_Wallpaper_Info"), windows)), 10))
                Assert.True(ClickUntil(ProgramRun.Title("Cob_Intervall_Wallpaper_Next"), Function() Path.GetFileName(run.DesktopWallpaper) Like "Forest+Moon_*"))
                Assert.True(WallpaperMenu(60) AndAlso ProgramRun.Click("Ja"))
                Assert.True(ProgramRun.WaitFor(Function() run.DesktopWallpaper = windows, 10))
            Finally
                If Not app.HasExited Then app.Kill()
            End Try
        End Using
    End Sub

End Class
