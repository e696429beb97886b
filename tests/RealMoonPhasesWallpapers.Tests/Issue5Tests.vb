Imports System.Drawing
Imports System.Globalization
Imports System.IO
Imports Xunit
Imports Res = Real_Moon_Phases_Wallpapers.My.Resources.Resources

''' <summary>
''' Issue 5: the wallpaper jobs, run in the program as a user starts it.
''' </summary>
<Collection("Desktop")>
Public Class Issue5Tests

    Private Shared Function German(name As String) As String
        Return Res.ResourceManager.GetString(name, New CultureInfo("de"))
    End Function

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
                    Assert.True(ClickUntil("N.+chstes Hintergrundbild", Function() run.DesktopWallpaper <> before))
                    seen.Add(Path.GetFileName(run.DesktopWallpaper))
                Next
                Assert.All(seen, Sub(n) Assert.Matches("^(Forest|Night)\+Moon_\d{3}\+.*\.bmp$", n))
                Assert.Equal(Path.Combine(run.AppData, "Temp"), Path.GetDirectoryName(run.DesktopWallpaper))
                Assert.Contains(String.Format(German("Log_File_Create_Background_Image_Change_Manual"), German("Log_File_Created_Wallpaper_Change_Next"), "Night.png"), run.LogText)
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
    Public Sub TaskTimer_RegistersTheTaskWithItsInterval_NoTimerRemovesIt()
        Dim run = Prepared(New Dictionary(Of String, Object) From {{"Timer_Update_Task_Timer_Interval", 7}})
        Dim tasks = Path.Combine(run.Home, "tasks")
        Using app = run.Start()
            Try
                Assert.True(ClickUntil("Windows-Aufgabenplanung:", Function() Directory.Exists(tasks) AndAlso Directory.GetFiles(tasks, "*.xml").Length = 1))
                Dim task = File.ReadAllText(Directory.GetFiles(tasks, "*.xml")(0))
                Assert.Contains($"Name=""{German("TaskScheduler_Task_Name")}""", task)
                Assert.Contains("Interval=""PT7M""", task)
                Assert.Contains("Arguments=""/task""", task)
                Assert.True(ClickUntil("Keine automatische Aktualisierung", Function() Directory.GetFiles(tasks, "*.xml").Length = 0))
            Finally
                If Not app.HasExited Then app.Kill()
            End Try
        End Using
    End Sub

End Class
