' Stand-in for the program's moon art, which is not in the repository: makes a blank placeholder
' set Moon_000.moon .. Moon_720.moon (plain light discs on transparent, the shape ConvertGifs
' cuts out) with the program's own CryptoHelper.EncryptImages, into the folder the program reads
' (CommonApplicationData\<Company>\<Title>\Common Moon Images), or into the folder given as the
' first argument. Does nothing when the set is already complete.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Reflection
Imports Real_Moon_Phases_Wallpapers

Public Module MoonImages

    Public Function Main(args As String()) As Integer
        Dim folder As String = If(args.Length > 0, args(0), DefaultFolder())
        Make(folder)
        Console.WriteLine("Moon images: " & folder)
        Return 0
    End Function

    Public Function DefaultFolder() As String
        Dim program As Assembly = GetType(CryptoHelper).Assembly
        Dim company = program.GetCustomAttribute(Of AssemblyCompanyAttribute)().Company
        Dim title = program.GetCustomAttribute(Of AssemblyTitleAttribute)().Title
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), company, title, "Common Moon Images")
    End Function

    Public Sub Make(folder As String)
        If File.Exists(Path.Combine(folder, "Moon_720.moon")) Then Return
        Dim pngFolder = Path.Combine(Path.GetTempPath(), "MoonImages_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(pngFolder)
        Using disc As New Bitmap(562, 562, PixelFormat.Format32bppArgb)
            Using g = Graphics.FromImage(disc)
                g.SmoothingMode = SmoothingMode.AntiAlias
                g.Clear(Color.Transparent)
                g.FillEllipse(New SolidBrush(Color.FromArgb(235, 235, 225)), 1, 1, 560, 560)
            End Using
            For i = 0 To 720
                disc.Save(Path.Combine(pngFolder, $"Moon_{i:000}.png"), ImageFormat.Png)
            Next
        End Using
        CryptoHelper.EncryptImages(pngFolder, folder)
        Directory.Delete(pngFolder, True)
    End Sub

End Module
