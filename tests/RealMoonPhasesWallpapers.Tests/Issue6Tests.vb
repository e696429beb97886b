Imports System.Drawing
Imports System.IO
Imports System.Threading
Imports Xunit

''' <summary>
''' The Image page (preview editor) driven in the running program as a user does: clicks at the
''' places of its controls in the main window, keys into its dialogs.
''' </summary>
<Collection("Desktop")>
Public Class Issue6Tests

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
            Using bmp As New Bitmap(3840, 2160)
                bmp.Save(Path.Combine(run.Archive, name & ".png"), Imaging.ImageFormat.Png)
            End Using
            File.WriteAllText(Path.Combine(run.Archive, name & ".json"), "{""Moon_Image_Moon_Shadow"": 128}")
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
    Public Sub Browse_CountsAtMostTen_AndNextShowsTheNextImage()
        Dim run As New ProgramRun()
        Dim app = OpenImagePage(run, Enumerable.Range(1, 12).Select(Function(i) $"Image{i:00}").ToArray())
        Try
            ShowImagePage()
            Assert.True(ProgramRun.WindowShows("Dieses Bild verwenden \(1 von 10\)"))
            Assert.True(Click(BtnNext, ButtonsY))
            Assert.True(ProgramRun.WindowShows("Dieses Bild verwenden \(2 von 10\)"))
            Assert.Contains("In der Vorschau geladen: Image02.png", run.LogText)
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
        Dim app = OpenImagePage(run, "Alpha")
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
        Finally
            Quit(app)
        End Try
    End Sub

End Class
