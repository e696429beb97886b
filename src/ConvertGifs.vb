' Copies each GIF in a fixed input folder into a same-sized bitmap that keeps only the pixels
' inside a fixed circle. Each result is saved as a PNG with the same base name in a fixed output
' folder, which is created first if it is missing.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO

Public Class ConvertGifs
    Public Shared Sub ExtractMoonCircleFromFolder()

        Dim inputFolder As String = "X:\Eigene Dateien\Eigene Bilder\Mondbilder 720_gif\"
        Dim outputFolder As String = "X:\Eigene Dateien\Eigene Bilder\Mondbilder 720_png\"
        Directory.CreateDirectory(outputFolder)

        Dim centerX As Integer = 281
        Dim centerY As Integer = 281
        Dim radius As Integer = 280

        Dim files = Directory.GetFiles(inputFolder, "*.gif")

        For Each gifFile In files
            Using original As New Bitmap(gifFile)
                ' The ARGB format, cleared to transparent, keeps everything outside the circle
                ' transparent in the saved PNG.
                Using result As New Bitmap(original.Width, original.Height, PixelFormat.Format32bppArgb)
                    Using g = Graphics.FromImage(result)
                        g.SmoothingMode = SmoothingMode.AntiAlias
                        g.Clear(Color.Transparent)

                        ' Kreis zeichnen
                        Using circlePath As New GraphicsPath()
                            ' With center 281 and radius 280, the clip ellipse spans 1 to 561 on
                            ' both axes, a 560-pixel square.
                            circlePath.AddEllipse(centerX - radius, centerY - radius, radius * 2, radius * 2)
                            g.SetClip(circlePath)

                            g.DrawImage(original, 0, 0)
                        End Using
                    End Using

                    Dim outputPath = Path.Combine(outputFolder, Path.GetFileNameWithoutExtension(gifFile) & ".png")
                    result.Save(outputPath, ImageFormat.Png)
                End Using
            End Using
        Next
    End Sub

End Class
