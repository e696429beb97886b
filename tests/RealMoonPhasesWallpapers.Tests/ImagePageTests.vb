Imports System.Drawing
Imports System.IO
Imports System.Threading
Imports Xunit

''' <summary>
''' The Image page (preview editor) driven in the running program as a user does: clicks at the
''' places of its controls in the main window, keys into its dialogs.
''' </summary>
<Collection("Desktop")>
Public Class ImagePageTests

    Private Const Main As String = "Real Moon Phases Wallpapers - V1\.0\.0"
    ' Places inside the main window (Xvfb 1600x1000, DPI 96).
    Private Const ButtonsY As Integer = 54
    Private Const BtnNext As Integer = 1221, BtnRename As Integer = 1277, BtnEdit As Integer = 1333

    ''' <summary>
    ''' Archive of the given images (3840x2160), settings pointing at it; starts the program and
    ''' opens the Image page.
    ''' </summary>
    Private Shared Function OpenImagePage(run As ProgramRun, ParamArray names As String()) As Process
        Directory.CreateDirectory(run.Archive)
        Directory.CreateDirectory(run.AppData)
        For Each name In names
            Using bmp As New Bitmap(3840, 2160), g = Graphics.FromImage(bmp)
                g.Clear(Color.Blue)
                g.FillRectangle(Brushes.Red, 0, 0, 1920, 2160) ' left half red, so a flip shows
                ' A name ending in .jpg is saved as JPEG, which stores no resolution here.
                Dim jpeg = name.EndsWith(".jpg")
                bmp.Save(Path.Combine(run.Archive, If(jpeg, name, name & ".png")), If(jpeg, Imaging.ImageFormat.Jpeg, Imaging.ImageFormat.Png))
            End Using
            File.WriteAllText(Path.Combine(run.Archive, Path.GetFileNameWithoutExtension(name) & ".json"), "{""Moon_Image_Moon_Shadow"": 128}")
        Next
        File.WriteAllText(Path.Combine(run.AppData, "settings.json"), Newtonsoft.Json.JsonConvert.SerializeObject(New With {
            .Common_Working_Folder = Path.GetDirectoryName(run.Archive),
            .Common_Wallpaper_Images_Archive = run.Archive}))
        Return run.Start()
    End Function

    Private Shared Sub ShowImagePage()
        Assert.True(ProgramRun.WindowShows(Main))
        Assert.True(ProgramRun.WaitFor(Function() ProgramRun.ClickIn(Main, 62, 96) AndAlso
                                                  ProgramRun.WindowShows("Dieses Bild verwenden \(1 von [0-9]+\)", 3)))
    End Sub

    Private Shared Sub Quit(app As Process)
        If Not app.HasExited Then app.Kill()
        app.Dispose()
    End Sub

    Private Shared Function Click(x As Integer, y As Integer, Optional button As Integer = 1) As Boolean
        Dim done = ProgramRun.ClickIn(Main, x, y, button)
        Thread.Sleep(1500)
        Return done
    End Function

    <Fact>
    Public Sub Browse_CountsAtMostTen_AndNextShowsTheNextImage_AlsoPastAnEmptySettingsFile()
        Dim run As New ProgramRun()
        Dim app = OpenImagePage(run, Enumerable.Range(1, 12).Select(Function(i) $"Image{i:00}").ToArray())
        Try
            ShowImagePage()
            Assert.True(ProgramRun.WindowShows("Dieses Bild verwenden \(1 von 10\)"))
            ' An empty settings file gives the defaults, and browsing goes on past it.
            File.WriteAllText(Path.Combine(run.Archive, "Image02.json"), "")
            Assert.True(Click(BtnNext, ButtonsY))
            Assert.True(ProgramRun.WindowShows("Dieses Bild verwenden \(2 von 10\)"))
            Assert.Contains("In der Vorschau geladen: Image02.png", run.LogText)
            Assert.True(Click(BtnNext, ButtonsY))
            Assert.True(ProgramRun.WindowShows("Dieses Bild verwenden \(3 von 10\)"))
        Finally
            Quit(app)
        End Try
    End Sub

    <Fact>
    Public Sub Rename_MovesImageJsonAndBak_AnExistingNameGivesTheErrorBox()
        Dim run As New ProgramRun()
        Dim app = OpenImagePage(run, "Alpha", "Beta")
        Try
            ShowImagePage()
            File.WriteAllText(Path.Combine(run.Archive, "Alpha.bak"), "{}")
            Assert.True(Click(BtnRename, ButtonsY))
            Assert.True(ProgramRun.WindowShows("Bild umbenennen"))
            Assert.True(ProgramRun.Xdo("key ctrl+a type Gamma"))
            Assert.True(ProgramRun.Xdo("key Return"))
            Assert.True(ProgramRun.WaitFor(Function() File.Exists(Path.Combine(run.Archive, "Gamma.png"))))
            Assert.True(ProgramRun.WaitFor(Function() File.Exists(Path.Combine(run.Archive, "Gamma.bak")) AndAlso File.Exists(Path.Combine(run.Archive, "Gamma.json"))))
            Assert.False(File.Exists(Path.Combine(run.Archive, "Alpha.png")) OrElse File.Exists(Path.Combine(run.Archive, "Alpha.json")) OrElse File.Exists(Path.Combine(run.Archive, "Alpha.bak")))

            ' Gamma is now shown; renaming it to Beta is refused and nothing moves.
            Assert.True(ProgramRun.WindowShows(Main))
            Assert.True(Click(BtnRename, ButtonsY))
            Assert.True(ProgramRun.Xdo("key ctrl+a type Beta"))
            Assert.True(ProgramRun.Xdo("key Return"))
            Assert.True(ProgramRun.PressKeyIn("Bild umbenennen", "Return"))
            Assert.True(File.Exists(Path.Combine(run.Archive, "Gamma.png")))
        Finally
            Quit(app)
        End Try
    End Sub

    <Fact>
    Public Sub ExternalEditor_LeftClickOpensTheImageInIt()
        Dim run As New ProgramRun()
        Dim editor = Path.Combine(run.Home, "editor.sh")
        Dim called = Path.Combine(run.Home, "called")
        Dim app = OpenImagePage(run, "Alpha")
        Try
            ShowImagePage()
            File.WriteAllText(editor, $"#!/bin/sh{vbLf}echo ""$@"" > ""{called}""{vbLf}")
            Process.Start("chmod", $"+x ""{editor}""").WaitForExit()
            ' Right click chooses the editor in the file dialog.
            Assert.True(Click(BtnEdit, ButtonsY, 3))
            Assert.True(ProgramRun.Xdo($"key ctrl+a type ""{editor}"""))
            Assert.True(ProgramRun.Xdo("key Return"))
            Thread.Sleep(1500)
            Assert.True(Click(BtnEdit, ButtonsY))
            Assert.True(ProgramRun.WaitFor(Function() File.Exists(called), 20))
            Assert.Equal(Path.Combine(run.Archive, "Alpha.png"), File.ReadAllText(called).Trim())
            Assert.False(app.HasExited)
        Finally
            Quit(app)
        End Try
    End Sub

    <Fact>
    Public Sub ResizeAllImages_ShrinksToTheWallpaperSize_KeepingTheAspectRatio()
        Dim run As New ProgramRun()
        Dim app = OpenImagePage(run, "Alpha", "Forest.jpg")
        Try
            ShowImagePage()
            ' Menu Werkzeuge, its only entry.
            Assert.True(ProgramRun.ClickIn(Main, 289, 14))
            Thread.Sleep(800)
            Assert.True(ProgramRun.ClickIn(Main, 322, 39))
            Assert.True(ProgramRun.ClickIn("Ja", 5, 5))
            Assert.True(ProgramRun.PressKeyIn("Bilder verkleinern", "Return"))
            Using bmp As New Bitmap(New MemoryStream(File.ReadAllBytes(Path.Combine(run.Archive, "Alpha.png"))))
                ' 3840x2160 into 1920x1200: the width limits, 1920x1080.
                Assert.Equal(New Size(1920, 1080), bmp.Size)
            End Using
            Using bmp As New Bitmap(New MemoryStream(File.ReadAllBytes(Path.Combine(run.Archive, "Forest.jpg"))))
                Assert.Equal(New Size(1920, 1080), bmp.Size)
            End Using
        Finally
            Quit(app)
        End Try
    End Sub

    ' Places of the default-moon toggle, the moon-shadow and width boxes, the change-all buttons
    ' and the preview; a context-menu entry lies 160 right of the click, 12 (first) / 70 (third) down.
    Private Const PanDefaultMoon As Integer = 211, PanY As Integer = 53
    Private Const PreviewX As Integer = 700, PreviewY As Integer = 400

    Private Shared Function Settings(run As ProgramRun) As Newtonsoft.Json.Linq.JObject
        Return Newtonsoft.Json.Linq.JObject.Parse(File.ReadAllText(Path.Combine(run.AppData, "settings.json")))
    End Function

    <Fact>
    Public Sub DefaultMoonImage_ContextMenuTakesTheImageAsDefault_TheToggleShowsIt()
        Dim run As New ProgramRun()
        Dim app = OpenImagePage(run, "Alpha")
        Try
            ShowImagePage()
            ' Again until the start-up's preview work is done and clicks reach the page.
            Assert.True(ProgramRun.WaitFor(Function() Click(PreviewX, PreviewY, 3) AndAlso Click(PreviewX + 160, PreviewY + 12) AndAlso
                ProgramRun.WindowShows(ProgramRun.Title("Question_Wallpaper_As_Default_Moon_Image_Title"), 5), 90))
            Assert.True(ProgramRun.Click("Ja"))
            Dim image = Path.Combine(run.Archive, "Alpha.png")
            Assert.True(ProgramRun.WaitFor(Function() CStr(Settings(run)("Default_Moon_Image_Background_Image_Path")) = image, 10))
            ' The toggle shows the default moon wallpaper, the fast setting on its brightness.
            Assert.True(Click(PanDefaultMoon, PanY))
            Assert.True(ProgramRun.WaitFor(Function() ProgramRun.WindowShows("Hintergrundbild - Helligkeit:", 2), 20))
        Finally
            Quit(app)
        End Try
    End Sub

    <Fact>
    Public Sub WallpaperSize_LeftByTabOrByAClickIntoAnotherBox_AndThePreviewColour_AreSaved()
        Dim run As New ProgramRun()
        Dim app = OpenImagePage(run, "Alpha")
        Try
            ShowImagePage()
            ' Typed again until the start-up's preview work is done and keys reach the page.
            Assert.True(ProgramRun.WaitFor(Function() Click(400, 90) AndAlso ProgramRun.Xdo("key ctrl+a type 800") AndAlso ProgramRun.Xdo("key Tab") AndAlso
                ProgramRun.WaitFor(Function() CInt(Settings(run)("Common_Wallpaper_Image_Size_Width")) = 800, 5), 90))
            ' The height typed, then a click into the background brightness box: the height box
            ' commits after that box is entered, and the fast setting follows the clicked box.
            Assert.True(Click(548, 90) AndAlso ProgramRun.Xdo("key ctrl+a type 1000") AndAlso Click(698, 90))
            Assert.True(ProgramRun.WaitFor(Function() CInt(Settings(run)("Common_Wallpaper_Image_Size_Height")) = 1000, 10))
            Assert.True(ProgramRun.WindowShows("Hintergrundbild - Helligkeit:", 5))
            Assert.False(app.HasExited)
            Assert.True(ProgramRun.WaitFor(Function() Click(PreviewX, PreviewY, 3) AndAlso Click(PreviewX + 160, PreviewY + 70) AndAlso
                ProgramRun.WindowShows("OK", 5), 60))
            ' The colour dialog: the red base colour (left of and above its OK button), then OK.
            Assert.True(ProgramRun.ClickIn("OK", 10, -217))
            Assert.True(ProgramRun.Click("OK"))
            Assert.True(ProgramRun.WaitFor(Function() CStr(Settings(run)("GUI_Color_Regular_GUI_Background_Preview")) = "Red", 10))
        Finally
            Quit(app)
        End Try
    End Sub

    <Fact>
    Public Sub ChangeAll_AddsTheOffsetWithBackups_DiscardRestoresThem()
        Dim run As New ProgramRun()
        Dim app = OpenImagePage(run, "Alpha", "Beta")
        Dim shadow = Function(name As String) CInt(Newtonsoft.Json.Linq.JObject.Parse(File.ReadAllText(Path.Combine(run.Archive, name & ".json")))("Moon_Image_Moon_Shadow"))
        Try
            ShowImagePage()
            ' Enter the moon-shadow box, then Btn_Change_All with an offset of 10; again until the
            ' start-up's preview work is done and clicks reach the page.
            Assert.True(ProgramRun.WaitFor(Function() Click(700, 121) AndAlso Click(1047, 222) AndAlso
                ProgramRun.WindowShows(ProgramRun.Title("Question_Use_Offset_Title"), 5), 90))
            Assert.True(ProgramRun.Xdo("key ctrl+a type 10"))
            Assert.True(ProgramRun.Xdo("key Return"))
            Assert.True(ProgramRun.Click("Ja"))
            Assert.True(ProgramRun.WaitFor(Function() shadow("Alpha") = 138 AndAlso shadow("Beta") = 138, 10))
            Assert.True(File.Exists(Path.Combine(run.Archive, "Beta.bak")))
            Assert.True(ProgramRun.Click("OK"))
            Thread.Sleep(1500)
            ' Btn_Discard_Change_All copies every .bak back.
            Assert.True(Click(1081, 222))
            Assert.True(ProgramRun.Click("Ja"))
            Assert.True(ProgramRun.WaitFor(Function() shadow("Alpha") = 128 AndAlso shadow("Beta") = 128, 10))
        Finally
            Quit(app)
        End Try
    End Sub

    <Fact>
    Public Sub CleanJson_RemovesTheOldMoonAgeKeyFromEveryImageJson()
        Dim run As New ProgramRun()
        Dim app = OpenImagePage(run, "Alpha", "Beta")
        Dim json = Function(name As String) Newtonsoft.Json.Linq.JObject.Parse(File.ReadAllText(Path.Combine(run.Archive, name & ".json")))
        Try
            ' Button4 on the Application page, the page shown at the start; again until the
            ' start-up's work is done and the click is taken.
            Assert.True(ProgramRun.WaitFor(Function()
                                               For Each name In {"Alpha", "Beta"}
                                                   File.WriteAllText(Path.Combine(run.Archive, name & ".json"), "{""Manual_Moon_Image_Moon_Age"": 3.5, ""Moon_Image_Moon_Age"": 3.5}")
                                               Next
                                               Return ProgramRun.Click("JSON bereinigen", seconds:=5) AndAlso
                                                   ProgramRun.WaitFor(Function() Not File.ReadAllText(Path.Combine(run.Archive, "Beta.json")).Contains("""Moon_Image_Moon_Age"""), 3)
                                           End Function, 90))
            For Each name In {"Alpha", "Beta"}
                Assert.Null(json(name)("Moon_Image_Moon_Age"))
                Assert.Equal(3.5, CDbl(json(name)("Manual_Moon_Image_Moon_Age")))
            Next
        Finally
            Quit(app)
        End Try
    End Sub

    <Fact>
    Public Sub ManualAgeBox_ShowsWhileChecked_UnlicensedTheChangeIsNotTaken_TheDefaultMoonToggleLoadsItsOwnState()
        Dim run As New ProgramRun()
        Dim app = OpenImagePage(run, "Alpha")
        Dim json = Path.Combine(run.Archive, "Alpha.json")
        ' The manual age box (the image's stored age 14.765294) in place of the read-only one.
        Dim ageBox = Function() ProgramRun.WindowShows("14[.,]77", 2)
        Try
            ShowImagePage()
            Assert.False(ageBox())
            ' Chb_Moon_Age, again until the start-up's preview work is done and clicks reach the page.
            Assert.True(ProgramRun.WaitFor(Function() Click(640, 153) AndAlso ProgramRun.WaitFor(ageBox, 5), 90))
            Dim stored = File.ReadAllText(json)
            ' Unlicensed the change is not taken: "Änderungen speichern" stays disabled.
            Assert.True(Click(948, 221))
            Assert.DoesNotContain(ProgramRun.German("Log_File_Save_Changes"), run.LogText)
            ' Leaving the image asks nothing; the default moon wallpaper's settings use no manual
            ' age: the box goes again.
            Assert.True(Click(PanDefaultMoon, PanY))
            Assert.True(ProgramRun.WaitFor(Function() Not ageBox(), 20))
            Assert.False(ProgramRun.WindowShows(ProgramRun.Title("Question_Preview_Changed_Title"), 2))
            Assert.Equal(stored, File.ReadAllText(json))
        Finally
            Quit(app)
        End Try
    End Sub

    <Fact>
    Public Sub FlipBackground_AfterDeletingTheWallpapersImage_TheLastOne_FlipsTheOneLeft_AFileLeftShowsItsError()
        Dim run As New ProgramRun()
        Dim app = OpenImagePage(run, "Alpha", "Beta")
        Try
            ShowImagePage()
            ' Beta, the last image, becomes the wallpaper, then is deleted; Alpha is shown.
            Assert.True(ProgramRun.WaitFor(Function() Click(BtnNext, ButtonsY) AndAlso ProgramRun.WindowShows("Dieses Bild verwenden \(2 von 2\)", 3), 90))
            Assert.True(ProgramRun.WaitFor(Function() ProgramRun.Click("Als Hintergrundbild festlegen", seconds:=5) AndAlso
                ProgramRun.WaitFor(Function() run.DesktopWallpaper.Contains("Beta+Moon_"), 5), 60))
            ' Its backup cannot be deleted (immutable, as a locked file): the error is shown, the rest goes.
            Dim bak = Path.Combine(run.Archive, "Beta.bak")
            File.WriteAllText(bak, "{}")
            Assert.True(Process.Start("chattr", $"+i ""{bak}""").WaitForExit(10000))
            Assert.True(Click(1305, ButtonsY))
            Assert.True(ProgramRun.Click("Ja"))
            Assert.True(ProgramRun.PressKeyIn(ProgramRun.Title("Error_File_Can_Not_Be_Written_Title"), "Return"))
            Assert.True(ProgramRun.WindowShows("Dieses Bild verwenden \(1 von 1\)"))
            Assert.False(File.Exists(Path.Combine(run.Archive, "Beta.png")))
            ' The archive watcher may still reload the list for the deletion, which resets the
            ' preview to the stored values, so the flip waits for it.
            Thread.Sleep(3000)
            ' Horizontal flip of the background, then Alpha as wallpaper: its left edge is blue.
            Assert.True(Click(918, 90))
            Assert.True(ProgramRun.Click("Als Hintergrundbild festlegen"))
            Assert.True(ProgramRun.WaitFor(Function() run.DesktopWallpaper.Contains("Alpha+Moon_"), 20))
            Thread.Sleep(1000)
            Using bmp As New Bitmap(New MemoryStream(File.ReadAllBytes(run.DesktopWallpaper.Trim())))
                Assert.Equal(Color.Blue.ToArgb(), bmp.GetPixel(10, 600).ToArgb())
            End Using
        Finally
            Quit(app)
            Process.Start("chattr", $"-i ""{Path.Combine(run.Archive, "Beta.bak")}""").WaitForExit(10000)
        End Try
    End Sub

End Class
