' Renders a moon wallpaper in two draws: a background image passes through a brightness and shadow
' color matrix, then a moon image is rotated about its center and drawn through a combined
' brightness, shadow, hue and gamma adjustment.
' Create_Moon_Wallpaper_From_Preview_And_Save_To_Temp reads the settings from the main form's
' controls, picks the background and a moon image by age, calls the renderer, saves the result as
' a BMP in the temp folder and records that path in the config. Moon images are picked among
' indexes 0 to 720 and loaded through CryptoHelper.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO

Module CreateMoonWallpaper

    ''' <summary>
    ''' Returns Nothing after logging when the background file is missing, and returns Nothing
    ''' without logging when any later step throws; a Nothing moonImage draws the background alone.
    ''' </summary>
    Public Function CreateMoonWallpaperAsBitmap(
        source As String,
        backgroundImagePath As String,
        backgroundFlipHorizontal As Boolean,
        backgroundFlipVertical As Boolean,
        backgroundSize As Size,
        backgroundBrightness255 As Integer,
        backgroundShadow255 As Integer,
        moonImage As Image,
        moonLocation As Point,
        moonSize As Integer,
        moonBrightness255 As Integer,
        moonShadow255 As Integer,
        moonRotationDeg As Double,
        moonhue255 As Integer) _
    As Bitmap
        Try
            If Not File.Exists(backgroundImagePath) Then
                NativeMethods.LogZeile = $"{Date.Now} - {source}: {String.Format(My.Resources.Resources.Error_Background_Image_Not_Found, backgroundImagePath)}"
                LogFile.Append_Application_LogZeile()
                Return Nothing
            End If

            ' Clamping keeps each adjustment in 0–255 so the derived factors stay bounded, e.g. a
            ' brightness of 300 is treated as 255.
            backgroundBrightness255 = Math.Max(0, Math.Min(255, backgroundBrightness255))
            backgroundShadow255 = Math.Max(0, Math.Min(255, backgroundShadow255))
            moonBrightness255 = Math.Max(0, Math.Min(255, moonBrightness255))
            moonShadow255 = Math.Max(0, Math.Min(255, moonShadow255))
            moonhue255 = Math.Max(0, Math.Min(255, moonhue255))

            ' 1. Brightness Funktion
            Dim bgBrightnessFactor As Single = backgroundBrightness255 / 128.0F
            ' Both brightness factors are centered on 128: 128 gives 1.0 (unchanged), 255 about
            ' 1.99, and 0 multiplies the channels by zero.
            Dim moonBrightnessFactor As Single = moonBrightness255 / 128.0F
            ' 2. Shadow Funktion
            Dim bgShadow As Single = (backgroundShadow255 - 128) / 255.0F
            ' Create empty Bitmap
            Dim wallpaperBitmap As New Bitmap(backgroundSize.Width, backgroundSize.Height, PixelFormat.Format32bppRgb)
            Dim backgroundImage As Image
            ' FileShare.ReadWrite allows the open even while another handle has the file open for
            ' writing. The decoded image is copied into a new Bitmap kept in
            ' NativeMethods.currentWallpaperBackgroundImage, with the previous one disposed first,
            ' so drawing uses a copy that no longer depends on the stream.
            Using fs As New FileStream(backgroundImagePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                backgroundImage = Image.FromStream(fs)
                NativeMethods.currentWallpaperBackgroundImage?.Dispose()
                NativeMethods.currentWallpaperBackgroundImage = New Bitmap(backgroundImage)
                Using g As Graphics = Graphics.FromImage(wallpaperBitmap)
                    g.SmoothingMode = SmoothingMode.HighQuality
                    g.InterpolationMode = InterpolationMode.HighQualityBicubic
                    g.PixelOffsetMode = PixelOffsetMode.HighQuality
                    g.CompositingQuality = CompositingQuality.HighQuality
                    ' Draw Background
                    ' Shadow and Brightness
                    Dim bgColorMatrix As New ColorMatrix(New Single()() {
                        New Single() {bgBrightnessFactor, 0, 0, 0, 0},
                        New Single() {0, bgBrightnessFactor, 0, 0, 0},
                        New Single() {0, 0, bgBrightnessFactor, 0, 0},
                        New Single() {0, 0, 0, 1, 0},
                        New Single() {bgShadow, bgShadow, bgShadow, 0, 1}
                    })
                    ' The matrix scales R, G and B by the brightness factor, and its last row adds
                    ' (shadow−128)/255 to each channel: shadow 0 subtracts about 0.50, 128 leaves
                    ' colors almost unchanged, and 255 adds about 0.50 on the 0–1 color scale.
                    Using bgAtts As New ImageAttributes()
                        bgAtts.SetColorMatrix(bgColorMatrix)
                        Dim bgDestRect As New Rectangle(0, 0, backgroundSize.Width, backgroundSize.Height)
                        Dim offsetX As Single = 0
                        Dim offsetY As Single = 0
                        Dim newWidth As Single = NativeMethods.currentWallpaperBackgroundImage.Width
                        Dim newHeight As Single = NativeMethods.currentWallpaperBackgroundImage.Height

                        ' Mirroring uses a source rectangle that starts at the far edge with a
                        ' negative extent: for a 1920-wide image the source x is 1920 and the
                        ' width is −1920, so columns are read right to left; the vertical flip
                        ' does the same with the height.
                        If backgroundFlipHorizontal Then
                            offsetX = NativeMethods.currentWallpaperBackgroundImage.Width
                            newWidth = -NativeMethods.currentWallpaperBackgroundImage.Width
                        End If
                        If backgroundFlipVertical Then
                            offsetY = NativeMethods.currentWallpaperBackgroundImage.Height
                            newHeight = -NativeMethods.currentWallpaperBackgroundImage.Height
                        End If
                        ' The background, flipped or not, is stretched to fill the whole
                        ' backgroundSize rectangle regardless of its own aspect ratio.
                        g.DrawImage(
                            NativeMethods.currentWallpaperBackgroundImage,
                            bgDestRect,
                            offsetX, offsetY, newWidth, newHeight,
                            GraphicsUnit.Pixel,
                            bgAtts)
                    End Using
                    ' Draw Moon if Moon Film present
                    If moonImage IsNot Nothing Then
                        ' Same shadow offset formula as the background, applied to the moon.
                        Dim moonShadowNorm As Single = (moonShadow255 - 128) / 255.0F
                        Dim moonShadowColorMatrix As New ColorMatrix(New Single()() {
                            New Single() {moonBrightnessFactor, 0, 0, 0, 0},
                            New Single() {0, moonBrightnessFactor, 0, 0, 0},
                            New Single() {0, 0, moonBrightnessFactor, 0, 0},
                            New Single() {0, 0, 0, 1, 0},
                            New Single() {moonShadowNorm, moonShadowNorm, moonShadowNorm, 0, 1}
                        })
                        ' GDI+ multiplies a color as a row vector by the matrix, so the product
                        ' shadow × hue applies brightness and shadow first, then the hue rotation.
                        Using moonAtts As New ImageAttributes()
                            ' Hue Matrix
                            ' Convert hue value (0-255) to matrix components
                            Dim hueRadians As Single = (moonhue255 - 128) * (360.0F / 256.0F) * (Math.PI / 180.0F)
                            ' The hue maps 0–255 to an angle centered on 128: 128 gives 0°, where
                            ' the matrix below reduces to the identity; 192 gives 64 × 1.40625 =
                            ' 90°; 0 gives −180°. The three luma weights sum to 1.
                            Dim cosA As Single = Math.Cos(hueRadians)
                            Dim sinA As Single = Math.Sin(hueRadians)
                            ' Berechne Matrixkomponenten
                            Dim lumR As Single = 0.299F
                            Dim lumG As Single = 0.587F
                            Dim lumB As Single = 0.114F
                            ' Build Color Matrix
                            Dim hueColorMatrix = New ColorMatrix(New Single()() {
                                New Single() {lumR + cosA * (1 - lumR) + sinA * (-lumR), lumG + cosA * (-lumG) + sinA * (-lumG), lumB + cosA * (-lumB) + sinA * (1 - lumB), 0, 0},
                                New Single() {lumR + cosA * (-lumR) + sinA * (0.143F), lumG + cosA * (1 - lumG) + sinA * (0.14F), lumB + cosA * (-lumB) + sinA * (-0.283F), 0, 0},
                                New Single() {lumR + cosA * (-lumR) + sinA * (-(1 - lumR)), lumG + cosA * (-lumG) + sinA * (lumG), lumB + cosA * (1 - lumB) + sinA * (lumB), 0, 0},
                                New Single() {0, 0, 0, 1, 0},
                                New Single() {0, 0, 0, 0, 1}
                            })
                            ' Multiply brightness and hue matrix (optional in sequence)
                            Dim combinedMatrix = MultiplyColorMatrix(moonShadowColorMatrix, hueColorMatrix)
                            ' Apply Color Matrix
                            moonAtts.SetColorMatrix(combinedMatrix)
                            ' Optional: Gamma on top
                            Dim gammaEffect As Single = 1.0F + ((128 - moonShadow255) / 512.0F)
                            ' Gamma rises as moon shadow falls: shadow 0 gives 1 + 128/512 = 1.25,
                            ' 128 gives 1.0, and 255 gives about 0.752; the 0.2 to 5.0 limits
                            ' bound what reaches SetGamma.
                            If gammaEffect < 0.2F Then gammaEffect = 0.2F
                            If gammaEffect > 5.0F Then gammaEffect = 5.0F
                            moonAtts.SetGamma(gammaEffect)
                            ' Calculate moon center and location
                            Dim centerX As Single = moonLocation.X + moonSize / 2
                            Dim centerY As Single = moonLocation.Y + moonSize / 2
                            Dim oldTransform = g.Transform
                            g.TranslateTransform(centerX, centerY)
                            g.RotateTransform(moonRotationDeg)
                            g.TranslateTransform(-moonSize / 2, -moonSize / 2)
                            g.DrawImage(
                                moonImage,
                                New Rectangle(0, 0, moonSize, moonSize),
                                0, 0, moonImage.Width, moonImage.Height,
                                GraphicsUnit.Pixel,
                                moonAtts)
                            ' Restores the transform saved before the rotation, putting the
                            ' Graphics back in unrotated coordinates.
                            g.Transform = oldTransform
                        End Using
                    End If
                End Using
            End Using
            ' The stream-loaded original is released here; the copy stays in
            ' NativeMethods.currentWallpaperBackgroundImage, and the returned bitmap belongs to
            ' the caller.
            backgroundImage.Dispose()
            Return wallpaperBitmap
        Catch ex As Exception
            ' Any failure, such as a file that is not a readable image, yields Nothing with no log
            ' entry.
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Builds a wallpaper from the current preview controls, saves it as a BMP in the temp folder
    ''' and stores that path in the config. Returns False when no bitmap could be created or saved.
    ''' </summary>
    Public Function Create_Moon_Wallpaper_From_Preview_And_Save_To_Temp() As Boolean
        ' In default-moon mode, the default image is first saved to its temp path and used as the
        ' background, and the config's source path is cleared and saved; otherwise the background
        ' is the file named by the preview combo's text inside the wallpaper archive.
        Dim backgroundImagePath As String = Nothing
        Dim output_Path As String = Nothing
        If NativeMethods.Preview_Shows_Default_Moon_Wallpaper Then
            WallpaperClassic.Save_Default_Moon_Image_To_Temp(NativeMethods.MainInstance.Cob_Default_Moon_Wallpaper.SelectedIndex, App_Json_Config_Manager.Current.Current_Preview_Last_Selected_Default_Moon_Image_Path)
            backgroundImagePath = NativeMethods.Default_Wallpaper_Image_Temp_Path
            ' The output name joins the background's base name, "+Moon_", the moon index padded to
            ' three digits and the current tick count, e.g. index 7 gives "+Moon_007" followed by
            ' the ticks, so each call writes a new file.
            output_Path = Path.Combine(NativeMethods.AppData_Temp_Path, Path.GetFileNameWithoutExtension(NativeMethods.Default_Wallpaper_Image_Temp_Path) & $"+Moon_{App_Json_Config_Manager.Current.Current_Moon_Image_File_Index:000}{DateTime.Now.Ticks.ToString()}.bmp")
            App_Json_Config_Manager.Current.Current_Wallpaper_Image_Source_Path = ""
            App_Json_Config_Manager.Save("Create_Moon_Wallpaper_From_Preview_And_Save_To_Temp")
        Else
            backgroundImagePath = Path.Combine(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive, NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.Text)
            ' This base name comes from Current_Preview_Image_Source_Path, not from the combo text
            ' that picked the background.
            output_Path = Path.Combine(NativeMethods.AppData_Temp_Path, Path.GetFileNameWithoutExtension(App_Json_Config_Manager.Current.Current_Preview_Image_Source_Path) & $"+Moon_{App_Json_Config_Manager.Current.Current_Moon_Image_File_Index:000}{DateTime.Now.Ticks.ToString()}.bmp")
        End If
        ' The current settings are written to the wallpaper JSON before rendering, keyed by the
        ' combo's selected value, which may be Nothing.
        Wallpaper_Json_Manager.Save_Values_To_Json(My.Resources.Log_File_Manual, NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.SelectedValue?.ToString())
        Dim ImageSize As New Size(Convert.ToInt32(NativeMethods.MainInstance.NuD_Wallpaper_Width.Value), Convert.ToInt32(NativeMethods.MainInstance.NuD_Wallpaper_Height.Value))
        Dim backgroundBrightness255 As Integer = Convert.ToInt32(NativeMethods.MainInstance.NuD_Wallpaper_Brightness.Value)
        Dim backgroundShadow255 As Integer = Convert.ToInt32(NativeMethods.MainInstance.NuD_Wallpaper_Shadow.Value)
        Dim moonSize As Integer = Convert.ToInt32(NativeMethods.MainInstance.NuD_Moon_Size.Value)
        ' The X and Y spinners hold the moon's center; subtracting half the size (integer
        ' division) gives the top-left corner, e.g. X 1000 with size 301 gives 850, which the
        ' renderer turns back into a center of 850 + 150.5 = 1000.5.
        Dim moonLocation = New Point(Convert.ToInt32(NativeMethods.MainInstance.NuD_Moon_Location_X.Value) - (moonSize \ 2), Convert.ToInt32(NativeMethods.MainInstance.NuD_Moon_Location_Y.Value) - (moonSize \ 2))
        Dim moonBrightness255 As Integer = Convert.ToInt32(NativeMethods.MainInstance.NuD_Moon_Brightness.Value)
        Dim moonShadow255 As Integer = Convert.ToInt32(NativeMethods.MainInstance.NuD_Moon_Shadow.Value)
        Dim moonHue255 As Integer = Convert.ToInt32(NativeMethods.MainInstance.NuD_Moon_Hue.Value)
        Dim moonRotation As Double
        ' A checked rotation box uses the manual angle; otherwise the angle comes from
        ' MoonInfo.Get_Moon_Rotation.
        If NativeMethods.MainInstance.Chb_Moon_Rotation.Checked Then
            moonRotation = Convert.ToInt32(NativeMethods.MainInstance.NuD_Moon_Rotation.Value)
        Else
            moonRotation = MoonInfo.Get_Moon_Rotation()
        End If
        Dim moonAge As Double
        If NativeMethods.MainInstance.Chb_Moon_Age.Checked Then
            moonAge = Convert.ToDouble(NativeMethods.MainInstance.NuD_Moon_Age.Value)
        Else
            moonAge = MoonInfo.Get_Moon_Information().AgeTotalDays
        End If
        Dim moonImage As Image = Nothing
        ' With a manual age, the image follows the spinner; otherwise it follows the age held by
        ' NativeMethods.moon_MinutesTimer.
        If NativeMethods.MainInstance.Chb_Moon_Age.Checked Then
            moonImage = GetMoonImageResource_ByMoonAge_720(moonAge)
        Else
            moonImage = GetMoonImageResource_ByMoonAge_720(NativeMethods.moon_MinutesTimer.AgeTotalDays)
        End If
        ' A missing moon image arrives here as Nothing, so only the background is drawn.
        Dim wallpaper As Bitmap = CreateMoonWallpaperAsBitmap(My.Resources.Log_File_App, backgroundImagePath, NativeMethods.Preview_Flip_Background_Horizontal, NativeMethods.Preview_Flip_Background_Vertical, ImageSize, backgroundBrightness255, backgroundShadow255, moonImage, moonLocation, moonSize, moonBrightness255, moonShadow255, moonRotation, moonHue255)
        If wallpaper IsNot Nothing Then
            ' A failed save keeps the stored path; SaveImageToPath disposes only after a save.
            If Not SaveImageToPath(wallpaper, output_Path) Then
                wallpaper.Dispose()
                Return False
            End If
            ' Only after a successful save are the config's wallpaper path and a log line updated;
            ' the config itself is not saved here.
            App_Json_Config_Manager.Current.Current_Wallpaper_Image_Path = output_Path
            NativeMethods.LogZeile = Date.Now & " - " & My.Resources.Log_File_Manual & ": " & String.Format(My.Resources.Log_File_Save_Wallpaper_From_Preview, Path.GetFileName(output_Path))
            LogFile.Append_Application_LogZeile()
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Writes the bitmap as a BMP and disposes it only on success; a null or empty path, or a
    ''' failed save, returns False with the bitmap still undisposed, and only the failed save is
    ''' logged.
    ''' </summary>
    Public Function SaveImageToPath(image As Bitmap, output_Path As String) As Boolean
        If Not String.IsNullOrEmpty(output_Path) Then
            Try
                image.Save(output_Path, ImageFormat.Bmp)
                image.Dispose()
                Return True
            Catch ex As Exception
                NativeMethods.LogZeile = Date.Now & " - " & My.Resources.Log_File_App & ": " & String.Format(My.Resources.Error_Saving_New_Wallpaper_To_Temp, output_Path, ex.Message)
                LogFile.Append_Application_LogZeile()
            End Try
        End If
        Return False
    End Function

    ''' <summary>
    ''' Maps an age in days to an index from 0 to 720 over a 29.530588-day cycle: the age is clamped
    ''' to that range, scaled by 720 and rounded by CInt, which rounds .5 to even; e.g. 14.765294
    ''' days gives 360, and 7.38 days gives about 179.94, so 180.
    ''' </summary>
    Public Function GetNearestImageIndex_ByMoonAge_720(moonAge As Double) As Integer
        If moonAge < 0 Then moonAge = 0
        If moonAge > 29.530588 Then moonAge = 29.530588
        Dim index = CInt((moonAge / 29.530588) * 360 * 2)
        If index > 720 Then index = 720
        If index < 0 Then index = 0
        Return index
    End Function

    ''' <summary>
    ''' If the .moon file is missing, a message box is shown and Nothing is returned.
    ''' CryptoHelper.GetMoonImage returns a shared cached image that is disposed when a different
    ''' index is loaded, so callers must not dispose it.
    ''' </summary>
    Public Function GetMoonImageResource_ByMoonAge_720(moonAge As Double) As Image
        Dim index = GetNearestImageIndex_ByMoonAge_720(moonAge)
        ' File names pad the index to three digits, e.g. index 45 gives Moon_045.moon.
        Dim imagePath = Path.Combine(NativeMethods.Common_Moon_Images_Folder, $"Moon_{index:000}.moon")
        Dim myImage As Image = Nothing
        If File.Exists(imagePath) Then
            myImage = CryptoHelper.GetMoonImage(index, imagePath)
        Else
            Dim myForm As New Form_MessageBox
            myForm.Initialisiere(String.Format(My.Resources.Error_Default_Moon_Image_Moon_Image_Info, imagePath), My.Resources.Error_Construct_Default_Image_Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, 0, False)
            myForm.Dispose()
        End If
        Return myImage
    End Function

    Public Function GetMoonImageResource_ByIndex(ImageIndex As Integer) As Image
        ' An index of −1 means no moon image and returns Nothing before any file check.
        If ImageIndex = -1 Then
            Return Nothing
        End If
        Dim imagePath = Path.Combine(NativeMethods.Common_Moon_Images_Folder, $"Moon_{ImageIndex:000}.moon")
        Dim myImage As Image = Nothing
        If File.Exists(imagePath) Then
            myImage = CryptoHelper.GetMoonImage(ImageIndex, imagePath)
        Else
            Dim myForm As New Form_MessageBox
            myForm.Initialisiere(String.Format(My.Resources.Error_Default_Moon_Image_Moon_Image_Info, imagePath), My.Resources.Error_Construct_Default_Image_Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, 0, False)
            myForm.Dispose()
        End If
        Return myImage
    End Function


    ''' <summary>
    ''' Plain 5×5 product, result(row)(col) = Σ a(row,i)·b(i,col); because GDI+ treats colors as row
    ''' vectors, applying the result equals applying a and then b.
    ''' </summary>
    Private Function MultiplyColorMatrix(ByVal a As ColorMatrix, ByVal b As ColorMatrix) As ColorMatrix
        Dim result(4)() As Single
        For row = 0 To 4
            result(row) = New Single(0 To 4) {}
            For col = 0 To 4
                Dim sum As Single = 0
                For i = 0 To 4
                    sum += a(row, i) * b(i, col)
                Next
                result(row)(col) = sum
            Next
        Next
        Return New ColorMatrix(result)
    End Function


End Module
