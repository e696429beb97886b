Imports System.Drawing.Drawing2D
Imports System.IO
''' <summary>
''' Shrinks the pictures in the wallpaper archive list that exceed the given size and overwrites
''' each file in place. The aspect ratio is kept.
''' </summary>
Public Class ResizeImages

    ''' <summary>
    ''' Nothing is touched unless the user answers Yes. Each file produces exactly one log line,
    ''' whether it was resized, skipped or failed.
    ''' </summary>
    Public Shared Sub ResizeImagesInFolder(ByVal maxWidth As Integer, ByVal maxHeight As Integer)
        Dim Anzahl_Geaenderte_Bilder As Integer = 0
        Dim index As Integer = 0

        Dim quellBild As String
        Dim alignment As String = My.Resources.Tools_Resize_Image_Alignment_Portrait
        Dim infotext As String = ""
        Dim logEintrag As String = ""

        Dim myForm_MessageBox As New Form_MessageBox()
        Dim btnResult As DialogResult = myForm_MessageBox.Initialisiere(String.Format(My.Resources.Tools_Resize_Images_Question, WallpaperImagesList.Count, App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive, App_Json_Config_Manager.Current.Common_Wallpaper_Image_Size_Width, App_Json_Config_Manager.Current.Common_Wallpaper_Image_Size_Height), My.Resources.Tools_Resize_Images_Question_Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question, 0, False)
        myForm_MessageBox.Dispose()
        If btnResult = DialogResult.Yes Then
            ' DoEvents lets the wait cursor show before the long loop starts.
            Cursor.Current = Cursors.WaitCursor
            Application.DoEvents()

            MainInstance.Show_Panel_Disable_GUI(" ")
            ' The watcher is switched off while files are rewritten, so saving over archive files
            ' does not raise change events. It is set up again only after the loop ends.
            Wallpaper_Archieve_FileWatcher.EnableRaisingEvents = False
            Deactivate_Wallpaper_Archieve_FileWatcher()

            For index = 0 To WallpaperImagesList.Count - 1
                quellBild = WallpaperImagesList.Item(index).FullPath
                Try
                    ' Reading the file into memory first means the picture does not hold a lock on
                    ' the file. That lets the resized bitmap be saved back to the same path. The
                    ' MemoryStream must stay open as long as the image is in use, which the nested
                    ' Using blocks ensure.
                    Dim bytes As Byte() = File.ReadAllBytes(quellBild)
                    Using ms As New MemoryStream(bytes)

                        Using original As Image = Image.FromStream(ms)
                            Dim originalWidth As Integer = original.Width
                            Dim originalHeight As Integer = original.Height

                            Dim newWidth As Integer = 0
                            Dim newHeight As Integer = 0

                            If (originalWidth > originalHeight) Then
                                alignment = My.Resources.Tools_Resize_Image_Alignment_Landscape
                            Else
                                alignment = My.Resources.Tools_Resize_Image_Alignment_Portrait
                            End If

                            infotext = String.Format(My.Resources.Tools_Resize_Image_Info, """" & alignment & """", index + 1, WallpaperImagesList.Count, Path.GetFileName(quellBild), CStr(originalWidth), CStr(originalHeight))
                            ' The log line is started here and gets a resized or unchanged suffix
                            ' below. The Catch block replaces it completely.
                            logEintrag = "" & DateTime.Now & " - " & My.Resources.Log_File_Manual & ": " & String.Format(My.Resources.Tools_Resize_Image_Log_Info, """" & alignment & """", """" & Path.GetFileName(quellBild) & """", CStr(originalWidth), CStr(originalHeight))
                            ' Pictures within both limits are left untouched, so a second run
                            ' changes nothing.
                            If ((originalWidth > maxWidth) OrElse (originalHeight > maxHeight)) Then

                                ' The following statements ensure that the resized image doesn’t exceed the maximum allowed width and height, and that it maintains the original aspect ratio

                                If originalWidth > maxWidth Then
                                    newWidth = maxWidth
                                Else
                                    newWidth = originalWidth
                                End If

                                If originalHeight > maxHeight Then
                                    newHeight = maxHeight
                                Else
                                    newHeight = originalHeight
                                End If

                                ' Keep the original aspect ratio within the allowed width and height
                                Dim ratio As Double = Math.Min(newWidth / originalWidth, newHeight / originalHeight)
                                ' For example, 4000x3000 with a limit of 1920x1080 gives ratio =
                                ' Min(0.48, 0.36) = 0.36, so the result is 1440x1080. Math.Max
                                ' keeps at least one pixel for very thin pictures. CInt rounds the
                                ' result rather than cutting off the fraction.
                                newWidth = Math.Max(1, CInt(originalWidth * ratio))
                                newHeight = Math.Max(1, CInt(originalHeight * ratio))

                                ' Now create Bitmap object with dimensions of resized images (maximum allowed or original dimensions as specified before)
                                Using bitmap As New Bitmap(newWidth, newHeight)
                                    ' This sets the resolution of the resized image equal to the original image, if it stores one
                                    If original.HorizontalResolution > 0 Then bitmap.SetResolution(original.HorizontalResolution, original.VerticalResolution)

                                    ' Create a Graphics object from the new Bitmap object. A Graphics object galso has the properties “HorizontalResolution” and “VerticalResolution” which can be compared with the original image.
                                    Using graph As Graphics = Graphics.FromImage(bitmap)
                                        ' Set the resizing quality modes (Bicubic interpolation is used to calculate pixel colours when the image is resized to a new resolution)
                                        graph.InterpolationMode = InterpolationMode.HighQualityBicubic
                                        ' Set the smoothing and pixel offset modes to HighQuality
                                        graph.SmoothingMode = SmoothingMode.HighQuality
                                        graph.PixelOffsetMode = PixelOffsetMode.HighQuality
                                        ' Set the compositing quality to high quality
                                        graph.CompositingQuality = CompositingQuality.HighQuality

                                        ' Draw the resized image into the Graphics object
                                        graph.DrawImage(original, 0, 0, newWidth, newHeight)
                                    End Using

                                    ' Save the resized image into the output folder
                                    ' The original compression/encoding parameters are used to save the resized image. Because the resized Bitmap doesn’t know original encoding settings
                                    bitmap.Save(quellBild, original.RawFormat)

                                    ' Counts only the files that were actually rewritten. This
                                    ' count feeds the final summary.
                                    Anzahl_Geaenderte_Bilder = Anzahl_Geaenderte_Bilder + 1
                                    MainInstance.Show_Text_In_Disable_GUI_Panel(infotext & vbNewLine &
                                                                         String.Format(My.Resources.Tools_Resize_Image_Yes, newWidth, newHeight), 28)
                                    logEintrag = logEintrag & " " & String.Format(My.Resources.Tools_Resize_Image_Log_Yes, newWidth, newHeight)

                                End Using
                            Else
                                MainInstance.Show_Text_In_Disable_GUI_Panel(infotext & vbNewLine &
                                                                     My.Resources.Tools_Resize_Image_No, 28)
                                logEintrag = logEintrag & " " & My.Resources.Tools_Resize_Image_Log_No
                            End If
                        End Using
                    End Using

                Catch ex As Exception
                    ' Any failure, such as an unreadable or unsupported file or a failed save, is
                    ' only logged. The loop goes on with the next file.
                    logEintrag = "" & DateTime.Now & " - " & My.Resources.Log_File_Manual & ": " & String.Format(My.Resources.Tools_Resize_Image_Error, " " & alignment & " ", Path.GetFileName(quellBild))
                End Try

                LogZeile = logEintrag
                Append_Application_LogZeile()
                ' Keeps the progress panel repainting between files.
                Application.DoEvents()

            Next
            Init_Wallpaper_Archieve_FileWatcher()
            Wallpaper_Archieve_FileWatcher.EnableRaisingEvents = True

            Cursor.Current = Cursors.Default
            MainInstance.Show_Panel_Disable_GUI("")

            myForm_MessageBox = New Form_MessageBox()
            ' Reports the total number of files and how many were resized.
            myForm_MessageBox.Initialisiere(String.Format(My.Resources.Tools_Resize_Image_Finish, WallpaperImagesList.Count, CStr(Anzahl_Geaenderte_Bilder), App_Json_Config_Manager.Current.Common_Wallpaper_Image_Size_Width, App_Json_Config_Manager.Current.Common_Wallpaper_Image_Size_Height), My.Resources.Tools_Resize_Images_Question_Title, MessageBoxButtons.OK, MessageBoxIcon.Information, 0, False)
            myForm_MessageBox.Dispose()
        End If
    End Sub

End Class
