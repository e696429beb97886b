Imports System.Drawing
Imports System.IO
Imports Real_Moon_Phases_Wallpapers
Imports Xunit
Imports Res = Real_Moon_Phases_Wallpapers.My.Resources.Resources

Public Class MoonRulesTests

    ''' <summary>
    ''' The expected names come from the resources in the current Res.Culture, so the cases hold in
    ''' any UI language. Angles of -2 and 720 both give the first name. The short names merge bands:
    ''' 30 and 90 share Moon_14, and 270 to 315 share Moon_13.
    ''' </summary>
    <Theory>
    <InlineData(0.0, "Moon_01", "Moon_01")>
    <InlineData(-2.0, "Moon_01", "Moon_01")>
    <InlineData(30.0, "Moon_02", "Moon_14")>
    <InlineData(90.0, "Moon_04", "Moon_14")>
    <InlineData(180.0, "Moon_07", "Moon_07")>
    <InlineData(270.0, "Moon_10", "Moon_13")>
    <InlineData(300.0, "Moon_11", "Moon_13")>
    <InlineData(315.0, "Moon_12", "Moon_13")>
    <InlineData(720.0, "Moon_01", "Moon_01")>
    Public Sub PhaseNames_FollowTheAngleBands(angle As Double, name As String, shortName As String)
        Assert.Equal(Res.ResourceManager.GetString(name, Res.Culture), MoonInfo.GetMoonPhaseName(angle))
        Assert.Equal(Res.ResourceManager.GetString(shortName, Res.Culture), MoonInfo.GetMoonPhaseNameShort(angle))
    End Sub

    ''' <summary>
    ''' The cases fit (1 - cos angle) / 2: at 90 degrees cos is 0, which gives 0.5. The percent form
    ''' is 100 times the fraction.
    ''' </summary>
    <Theory>
    <InlineData(0.0, 0.0)>
    <InlineData(90.0, 0.5)>
    <InlineData(180.0, 1.0)>
    <InlineData(270.0, 0.5)>
    Public Sub Illumination_FollowsPhaseAngle(angle As Double, expected As Double)
        Assert.Equal(expected, MoonInfo.MoonIllumination(angle), 6)
        Assert.Equal(expected * 100, MoonInfo.MoonIlluminationPercent(angle), 4)
    End Sub

    ''' <summary>
    ''' The index scales age over a 29.530588-day cycle onto 0 to 720 and is clamped at both ends.
    ''' For example, 7.38 / 29.530588 * 720 is about 179.94, which gives 180. Ages of -1 and 40 give
    ''' 0 and 720.
    ''' </summary>
    <Theory>
    <InlineData(-1.0, 0)>
    <InlineData(0.0, 0)>
    <InlineData(7.38, 180)>
    <InlineData(14.765294, 360)>
    <InlineData(29.530588, 720)>
    <InlineData(40.0, 720)>
    Public Sub ImageIndex_MapsAgeOntoHalfDegreeFrames(age As Double, expected As Integer)
        Assert.Equal(expected, CreateMoonWallpaper.GetNearestImageIndex_ByMoonAge_720(age))
    End Sub

    <Fact>
    Public Sub MoonFile_RoundTripsThroughEncryption()
        ' GUID-named temp folders keep parallel runs apart.
        Dim inputFolder = Path.Combine(Path.GetTempPath(), "rmpw_in_" & Guid.NewGuid().ToString("N"))
        Dim outputFolder = Path.Combine(Path.GetTempPath(), "rmpw_out_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(inputFolder)
        Using bmp As New Bitmap(8, 6)
            bmp.SetPixel(3, 2, Color.FromArgb(255, 200, 100, 50))
            bmp.Save(Path.Combine(inputFolder, "Moon_042.png"), Imaging.ImageFormat.Png)
        End Using

        ' Each .png comes out as a .moon file with the same base name, and its bytes must differ
        ' from the source.
        CryptoHelper.EncryptImages(inputFolder, outputFolder)
        Dim moonFile = Path.Combine(outputFolder, "Moon_042.moon")
        Assert.NotEqual(File.ReadAllBytes(Path.Combine(inputFolder, "Moon_042.png")), File.ReadAllBytes(moonFile))

        Using img = CType(CryptoHelper.LoadEncryptedImage(moonFile), Bitmap)
            Assert.Equal(New Size(8, 6), img.Size)
            Assert.Equal(Color.FromArgb(255, 200, 100, 50).ToArgb(), img.GetPixel(3, 2).ToArgb())
        End Using
        ' A missing file gives Nothing rather than an exception.
        Assert.Null(CryptoHelper.LoadEncryptedImage(Path.Combine(outputFolder, "missing.moon")))
    End Sub

End Class
