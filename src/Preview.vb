' Builds the moon wallpaper and its on-screen preview, and keeps the preview list in step with the
' image archive. When a wallpaper file is made, the settings come from the app config (default
' moon) or from a per-image JSON sidecar. When the preview is drawn, the settings come from the
' form's controls. Both paths end in one GDI+ render: it draws the background through a
' brightness/offset colour matrix, then draws the moon through a combined brightness-hue matrix,
' gamma and a rotation about its centre. RenderPreview is the drawing entry for the preview: the
' list reload calls it directly, and UpdateWallpaperPreview_Delayed restarts a 500 ms timer whose
' Tick calls it once. Module fields hold the last full-size render, its fit-to-box transform, and
' a one-entry background bitmap cache.
Option Strict On
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO



Public Module Preview

#Region "Definitionen"


    ''' <summary>
    ''' Full-size render from the last RenderPreview. RenderPreview disposes it before replacing it,
    ''' and ShowImageFittedInPictureBox only draws a scaled copy of it into the box.
    ''' </summary>
    Public current_Preview_Wallpaper As Bitmap = Nothing
    ''' <summary>
    ''' Fit information of that render inside PicB_Preview, set by RenderPreview from the return
    ''' value of ShowImageFittedInPictureBox.
    ''' </summary>
    Public currentTransform As PreviewTransform
    ''' <summary>
    ''' Debounce timer: UpdateWallpaperPreview_Delayed restarts it on every change, and its Tick
    ''' stops it and renders once. A burst of changes less than 500 ms apart therefore ends in a
    ''' single RenderPreview.
    ''' </summary>
    Public WithEvents PreviewUpdateTimer As New Timer With {.Interval = 500}
    ''' <summary>
    ''' Gate read by the timer Tick; while it is False, a pending delayed update is dropped instead
    ''' of rendered.
    ''' </summary>
    Public isLoaded As Boolean = False
    ''' <summary>
    ''' One-entry cache for GetCachedBackground: the decoded background bitmap and the path it came
    ''' from. The bitmap is owned here and disposed when another file is loaded; an empty path means
    ''' nothing is cached.
    ''' </summary>
    Public _cachedBackground As Bitmap = Nothing
    Public _cachedBackgroundPath As String = ""


#End Region


#Region "Module"


    ''' <summary>
    ''' Maps the full-size wallpaper onto the preview box. The image is drawn at (OffsetX, OffsetY)
    ''' with size DrawWidth x DrawHeight, so a box point (x, y) corresponds to wallpaper pixel ((x −
    ''' OffsetX) / ScaleFactor, (y − OffsetY) / ScaleFactor). An all-zero value means nothing was
    ''' drawn.
    ''' </summary>
    Public Structure PreviewTransform

        Public ScaleFactor As Single
        Public OffsetX As Integer
        Public OffsetY As Integer
        Public DrawWidth As Integer
        Public DrawHeight As Integer

    End Structure


    ''' <summary>
    ''' Sets the protected Control.DoubleBuffered property through reflection, since it cannot be
    ''' set from outside a derived class. With it on, the control paints through an off-screen
    ''' buffer and flickers less.
    ''' </summary>
    Public Sub DoubleBuffered(control As Control, enable As Boolean)

        Dim prop = GetType(Control).GetProperty(
                "DoubleBuffered",
                System.Reflection.BindingFlags.Instance Or
                System.Reflection.BindingFlags.NonPublic
            )
        prop.SetValue(control, enable, Nothing)

    End Sub


    ' ----------------------------------------------------------------------------------------------------------------------
    ' ------------------------------------------------- Fenstergröße des Wallpapers

    Public Function Create_And_Save_Wallpaper_From_JSon(source As String, image_path As String, Manuelles_Wallpaper_Update As Boolean, Optional Show_Default_Moon_Image As Boolean = False) As String

        ' Gathers every render setting from one of two sources, renders the wallpaper at full size
        ' and saves it to image_path. Returns that path on success, and Nothing when the archive
        ' folder is missing, rendering yields no bitmap or saving fails. background_image_path
        ' starts as image_path, but both branches replace it with a source path.
        Dim background_image_path As String = image_path
        Dim backgroundBrightness As Integer = 0
        Dim backgroundShadow As Integer = 0
        Dim moonSize As Integer = 0
        Dim moonLocation As New Point(0, 0)
        Dim moonBrightness As Integer = 0
        Dim moonShadow As Integer = 0
        Dim moonHue As Integer = 0
        Dim moonRotation As Double = 0
        Dim moonBackgroundImage As Image = Nothing
        Dim backgroundSize As New Size(0, 0)

        ' Soll das default Wallpaper erstellt werden?
        If (WallpaperClassic.Check_Show_Default_Moon_Image()) OrElse Show_Default_Moon_Image Then
            ' Ja

            ' Die Werte vom eigenen Json verwfenden
            backgroundSize = New Size(App_Json_Config_Manager.Current.Default_Moon_Image_Image_Size_Width, App_Json_Config_Manager.Current.Default_Moon_Image_Image_Size_Height)
            ' Default-moon branch: every value comes from the app config. The flip flags go into
            ' shared NativeMethods fields rather than locals; RenderPreview later passes these
            ' same fields to the renderer.
            NativeMethods.Preview_Flip_Background_Horizontal = App_Json_Config_Manager.Current.Default_Moon_Image_FlipHorizontal
            NativeMethods.Preview_Flip_Background_Vertical = App_Json_Config_Manager.Current.Default_Moon_Image_FlipVertical
            backgroundBrightness = App_Json_Config_Manager.Current.Default_Moon_Image_Wallpaper_Brightness
            backgroundShadow = App_Json_Config_Manager.Current.Default_Moon_Image_Wallpaper_Shadow
            moonSize = App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Size
            ' The config stores the moon centre, but the renderer wants the top-left corner, so
            ' half the size is subtracted with integer division. Example: centre (1000, 400) with
            ' size 301 gives half 150 and corner (850, 250).
            moonLocation = New Point(App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Location_X - moonSize \ 2, App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Location_Y - moonSize \ 2)
            moonBrightness = App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Brightness
            moonShadow = App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Shadow
            moonHue = App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Hue
            ' The rotation is either the fixed configured angle or MoonInfo.Get_Moon_Rotation; it
            ' ends up in Graphics.RotateTransform, which takes degrees.
            If App_Json_Config_Manager.Current.Default_Moon_Image_Use_Manual_Moon_Rotation Then
                moonRotation = App_Json_Config_Manager.Current.Default_Moon_Image_Manual_Moon_Rotation
            Else
                moonRotation = MoonInfo.Get_Moon_Rotation()
            End If
            ' With a manual age, the moon picture is chosen by that age; otherwise it is chosen by
            ' the stored Current_Moon_Image_File_Index.
            If App_Json_Config_Manager.Current.Default_Moon_Image_Use_Manual_Moon_Age Then
                moonBackgroundImage = CreateMoonWallpaper.GetMoonImageResource_ByMoonAge_720(App_Json_Config_Manager.Current.Default_Moon_Image_Manual_Moon_Age)
            Else
                moonBackgroundImage = CreateMoonWallpaper.GetMoonImageResource_ByIndex(App_Json_Config_Manager.Current.Current_Moon_Image_File_Index)
            End If

            ' Writes the default background to its temp location first. The render below reads
            ' Default_Wallpaper_Image_Temp_Path, so this call has to come before that path is
            ' taken.
            WallpaperClassic.Save_Default_Moon_Image_To_Temp(App_Json_Config_Manager.Current.Default_Moon_Image_Use_Resources_Background, App_Json_Config_Manager.Current.Default_Moon_Image_Background_Image_Path)
            background_image_path = NativeMethods.Default_Wallpaper_Image_Temp_Path
        Else
            '###########################################
            '#### Configdatei des Hintergrounds laden

            'Zuerst die Daten von der Wallpaperdatei selbst übernehmen.
            Dim Wallpaper_Config_Json_Path As String = IO.Path.Combine(Path.GetDirectoryName(NativeMethods.Temp_Current_Wallpaper_Image_Source_Path), Path.GetFileNameWithoutExtension(NativeMethods.Temp_Current_Wallpaper_Image_Source_Path) & ".json")
            ' The sidecar JSON sits beside the current source image with the same base name, e.g.
            ' sky.jpg → sky.json. Loading it fills Wallpaper_Json_Manager.Current_Wallpaper, which
            ' every line below reads, so it must run first.
            Wallpaper_Json_Manager.Load_Wallpaper_Config(source, Wallpaper_Config_Json_Path)

            ' The output size comes from the common config even in this branch; only the look of
            ' the image comes from the sidecar.
            backgroundSize = New Size(App_Json_Config_Manager.Current.Common_Wallpaper_Image_Size_Width, App_Json_Config_Manager.Current.Common_Wallpaper_Image_Size_Height)
            NativeMethods.Preview_Flip_Background_Horizontal = Wallpaper_Json_Manager.Current_Wallpaper.Wallpaper_Image_FlipHorizontal
            NativeMethods.Preview_Flip_Background_Vertical = Wallpaper_Json_Manager.Current_Wallpaper.Wallpaper_Image_FlipVertical
            backgroundBrightness = Wallpaper_Json_Manager.Current_Wallpaper.Wallpaper_Image_Brightness
            backgroundShadow = Wallpaper_Json_Manager.Current_Wallpaper.Wallpaper_Image_Shadow
            moonSize = Wallpaper_Json_Manager.Current_Wallpaper.Moon_Image_Moon_Size
            ' Same centre-to-corner conversion as in the default branch.
            moonLocation = New Point(Wallpaper_Json_Manager.Current_Wallpaper.Moon_Image_Moon_Location_X - moonSize \ 2, Wallpaper_Json_Manager.Current_Wallpaper.Moon_Image_Moon_Location_Y - moonSize \ 2)
            moonBrightness = Wallpaper_Json_Manager.Current_Wallpaper.Moon_Image_Moon_Brightness
            moonShadow = Wallpaper_Json_Manager.Current_Wallpaper.Moon_Image_Moon_Shadow
            moonHue = Wallpaper_Json_Manager.Current_Wallpaper.Moon_Image_Moon_Hue
            If Wallpaper_Json_Manager.Current_Wallpaper.Use_Manual_Moon_Rotation Then
                moonRotation = Wallpaper_Json_Manager.Current_Wallpaper.Manual_Moon_Image_Moon_Rotation
            Else
                moonRotation = MoonInfo.Get_Moon_Rotation()
            End If
            If Wallpaper_Json_Manager.Current_Wallpaper.Use_Manual_Moon_Age Then
                moonBackgroundImage = CreateMoonWallpaper.GetMoonImageResource_ByMoonAge_720(Wallpaper_Json_Manager.Current_Wallpaper.Manual_Moon_Image_Moon_Age)
            Else
                ' Without a manual age, this branch also uses the app-wide image index, not a
                ' value from the sidecar.
                moonBackgroundImage = CreateMoonWallpaper.GetMoonImageResource_ByIndex(App_Json_Config_Manager.Current.Current_Moon_Image_File_Index)
            End If

            ' This branch renders from the current source image itself; the file check below
            ' covers that file.
            background_image_path = NativeMethods.Temp_Current_Wallpaper_Image_Source_Path
        End If


        ' This check also applies to the default moon branch, so without an archive folder no
        ' wallpaper is created at all. A missing source path is filled in below.
        If Not System.IO.Directory.Exists(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive) Then
            ' Returns before any file is written or any message is shown.
            Return Nothing
        End If

        ' Only fills the shared source path when it is empty; the sidecar path above was already
        ' built from its earlier value.
        If String.IsNullOrEmpty(NativeMethods.Temp_Current_Wallpaper_Image_Source_Path) Then
            NativeMethods.Temp_Current_Wallpaper_Image_Source_Path = "---"
        End If

        ' Für das erstellen ist ausschliesslich der temp-Ordner notwendig
        If Not System.IO.File.Exists(background_image_path) Then
            ' The missing-file message does not stop the method. CreateMoonWallpaperAsBitmap is
            ' still called with the same path, and a Nothing result ends in the Return Nothing
            ' below.
            Dim mFrmMessageBox As New Form_MessageBox                                                                                                                                                               'Message ausgeben
            mFrmMessageBox.Initialisiere(String.Format(My.Resources.Error_Wallpaper_Background_Image_Info, background_image_path), My.Resources.Error_Wallpaper_Image_Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, 0, False)
            mFrmMessageBox.Dispose()
        End If

        ' The flip flags are read back from the shared fields set in the branch above.
        Dim mNewWallpaper As Bitmap = CreateMoonWallpaper.CreateMoonWallpaperAsBitmap(
            source,
            background_image_path,
            NativeMethods.Preview_Flip_Background_Horizontal,
            NativeMethods.Preview_Flip_Background_Vertical,
            backgroundSize,
            backgroundBrightness,
            backgroundShadow,
            moonBackgroundImage,
            moonLocation,
            moonSize,
            moonBrightness,
            moonShadow,
            moonRotation,
            moonHue
            )

        If mNewWallpaper IsNot Nothing Then

            ' SaveImageToPath reports success as a Boolean; only on success is a log line written
            ' and the path returned.
            If CreateMoonWallpaper.SaveImageToPath(mNewWallpaper, image_path) Then
                ' The log line holds the current date/time, the caller's source label, then the
                ' localized message with the file name only.
                NativeMethods.LogZeile = CStr(System.DateTime.Now) & " - " & source & ": " & String.Format(My.Resources.Log_File_Created_In_Temp, Path.GetFileName(image_path))
                LogFile.Append_Application_LogZeile()
                Return image_path
            Else
                ' On a failed save the new bitmap is released here before returning Nothing.
                mNewWallpaper.Dispose()
                Return Nothing
            End If
        Else
            Return Nothing
        End If


    End Function

    ''' <summary>
    ''' Renders one wallpaper bitmap of backgroundSize. The background comes from the cached file,
    ''' with flips and a brightness/offset matrix; the moon is drawn on top with colour, gamma and
    ''' rotation. The caller owns the returned bitmap. A failure in either drawing step shows a
    ''' message and leaves that layer out. Without a background, the area stays as the new bitmap
    ''' was created.
    ''' </summary>
    Public Function PreviewMoonWallpaperBitmap_From_File(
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
            moonRotation As Double,
            moonHue255 As Integer
        ) As Bitmap

        ' ----- Werte auf 0–255 normieren -----
        backgroundBrightness255 = Clamp255(backgroundBrightness255)
        ' Every slider value is forced into 0–255 before scaling, e.g. 300 → 255 and −5 → 0.
        backgroundShadow255 = Clamp255(backgroundShadow255)
        moonBrightness255 = Clamp255(moonBrightness255)
        moonShadow255 = Clamp255(moonShadow255)
        moonHue255 = Clamp255(moonHue255)

        ' ----- Skalierung -----
        Dim bgBrightness As Single = CSng(backgroundBrightness255) / 128.0F
        Dim moonBrightness As Single = CSng(moonBrightness255) / 128.0F
        Dim bgOffset As Single = (CSng(backgroundShadow255) - 128.0F) / 255.0F

        ' ----- Neues Bild -----
        Dim wallpaper As New Bitmap(backgroundSize.Width, backgroundSize.Height, PixelFormat.Format32bppPArgb)

        Using g As Graphics = Graphics.FromImage(wallpaper)

            ConfigureGraphics(g)

            ' ----- Hintergrund mit Cache -----
            Dim background As Bitmap = GetCachedBackground(backgroundImagePath)

            ' If the background cannot be loaded, this layer is skipped without a message.
            If background IsNot Nothing Then

                ' Farbmatrix für Helligkeit und Offset (vorberechnen)
                Dim bgMatrix As New ColorMatrix(New Single()() {
                    New Single() {bgBrightness, 0, 0, 0, 0},
                    New Single() {0, bgBrightness, 0, 0, 0},
                    New Single() {0, 0, bgBrightness, 0, 0},
                    New Single() {0, 0, 0, 1, 0},
                    New Single() {bgOffset, bgOffset, bgOffset, 0, 1}
                })


                ' GDI+ multiplies each colour as a row vector by this matrix. The diagonal scales
                ' R, G and B by the brightness factor, the last row adds the offset, and alpha
                ' passes unchanged.
                Try

                    ' an das Brightness Matrix binden
                    Using attributes As New ImageAttributes()

                        attributes.SetColorMatrix(bgMatrix)

                        ' Rechteck für das gesamte Hintergrundbild
                        Dim dst As New Rectangle(0, 0, backgroundSize.Width, backgroundSize.Height)

                        ' Flip-Anpassung des Ziel-Rechtecks
                        Dim srcX As Single = 0
                        Dim srcY As Single = 0
                        ' The whole source image is used and scaled to fill dst, independently in
                        ' width and height, so its own aspect ratio is not kept.
                        Dim srcW As Single = background.Width
                        Dim srcH As Single = background.Height

                        ' A negative source width or height, with the start moved to the far edge,
                        ' makes DrawImage read the source backwards, which mirrors it. Example:
                        ' width 1920 starts at x 1920 and runs −1920, so source column 1919 lands
                        ' at the left of dst.
                        If backgroundFlipHorizontal Then
                            srcX = background.Width
                            srcW = -background.Width
                        End If

                        If backgroundFlipVertical Then
                            srcY = background.Height
                            srcH = -background.Height
                        End If

                        ' Bild zeichnen
                        g.DrawImage(background, dst, srcX, srcY, srcW, srcH, GraphicsUnit.Pixel, attributes)

                    End Using

                Catch ex As Exception
                    ' Only the background layer is lost; drawing continues with the moon.
                    Dim mFrmMessageBox As New Form_MessageBox                                                                                                                                                               'Message ausgeben
                    mFrmMessageBox.Initialisiere(String.Format(My.Resources.Error_Preview_Background_Image_Info, backgroundImagePath), My.Resources.Error_Preview_Image_Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, 0, False)
                    mFrmMessageBox.Dispose()
                End Try

            End If


            ' ----- Mond zeichnen -----
            ' Prüfen, ob ein Mond angezeigt werden soll                
            If moonImage IsNot Nothing Then
                ' Moon colour pipeline: brightness/offset matrix first, then the hue rotation,
                ' then gamma from the shadow value, then placement and rotation.
                Try

                    ' Farbmatrix für Helligkeit und Offset (Kontrast und Schatten) (vorberechnen)
                    Dim moonOffset255 As Single = (CSng(moonShadow255) - 128.0F) / 255.0F
                    ' Same neutral-128 scaling as the background, but using the moon's own
                    ' brightness and shadow.
                    Dim moonMatrix As New ColorMatrix(New Single()() {
                        New Single() {moonBrightness, 0, 0, 0, 0},
                        New Single() {0, moonBrightness, 0, 0, 0},
                        New Single() {0, 0, moonBrightness, 0, 0},
                        New Single() {0, 0, 0, 1, 0},
                        New Single() {moonOffset255, moonOffset255, moonOffset255, 0, 1}})

                    ' an das Brightness Matrix binden
                    Using attributes As New ImageAttributes()

                        ' Hue einbinden
                        Dim theta As Single = (moonHue255 - 128) * 1.40625F * CSng(Math.PI / 180.0)
                        ' Hue 0–255 becomes an angle around 128: (hue − 128) × 1.40625°, where
                        ' 1.40625 is 360 / 256. So 128 → 0°, 255 → 178.6° and 0 → −180°. The
                        ' cosine and sine of this angle fill the rotation matrix below.
                        Dim c As Single = CSng(Math.Cos(theta))
                        Dim s As Single = CSng(Math.Sin(theta))

                        ' Luminance weights. At angle 0 (c = 1, s = 0) each row of the hue matrix
                        ' reduces to the identity, e.g. row one gives lumR + (1 − lumR) = 1, so
                        ' hue 128 leaves colours unchanged.
                        Dim lumR As Single = 0.299F
                        Dim lumG As Single = 0.587F
                        Dim lumB As Single = 0.114F

                        Dim hueMatrix As New ColorMatrix(New Single()() {
                            New Single() {lumR + c * (1 - lumR) + s * (-lumR), lumG + c * (-lumG) + s * (-lumG), lumB + c * (-lumB) + s * (1 - lumB), 0, 0},
                            New Single() {lumR + c * (-lumR) + s * 0.143F, lumG + c * (1 - lumG) + s * 0.140F, lumB + c * (-lumB) + s * (-0.283F), 0, 0},
                            New Single() {lumR + c * (-lumR) + s * (-(1 - lumR)), lumG + c * (-lumG) + s * lumG, lumB + c * (1 - lumB) + s * lumB, 0, 0},
                            New Single() {0, 0, 0, 1, 0},
                            New Single() {0, 0, 0, 0, 1}})

                        ' Kombiniere Brightness und Hue
                        Dim finalMatrix As ColorMatrix = MultiplyColorMatrix(moonMatrix, hueMatrix)

                        ' Setze die kombinierte Farbmatrix
                        attributes.SetColorMatrix(finalMatrix)

                        ' Gamma optional:
                        ' Hier nutzen wir Gamma zusätzlich, da es schönere Übergänge erzeugt für dunkle/helle Bereiche.
                        '   gamma > 1 (aufhellen)
                        '   gamma < 1 (abdunkeln, schwächeren Effekt haben)

                        Dim gamma As Single = 1.0F + ((128 - moonShadow255) / 512.0F)
                        ' Gamma = 1 + (128 − shadow) / 512, which gives shadow 0 → 1.25, 128 → 1.0
                        ' and 255 → about 0.75.
                        gamma = Math.Max(0.2F, Math.Min(5.0F, gamma)) ' Begrenzen (unter 0.2F. ist gamma zu dunkel. Über 5.0f dient es nur zur Verdeutzlichung über 2.0f hinaus)
                        ' Gamma is applied together with the colour matrix on the same attributes,
                        ' so the moon shadow value acts twice: as the matrix offset and through
                        ' this gamma.
                        attributes.SetGamma(gamma)

                        ' Mond positionieren und rotieren
                        Dim moonCenterX As Single = moonLocation.X + moonSize / 2.0F
                        ' moonLocation is the top-left corner, so adding half the size recovers
                        ' the centre the caller started from.
                        Dim moonCenterY As Single = moonLocation.Y + moonSize / 2.0F

                        ' The current transform is saved so that g is left as it was after the
                        ' rotated draw.
                        Dim old As Matrix = g.Transform

                        ' The order matters: move the origin to the moon centre, rotate there,
                        ' then step back by half the size. Drawing at (0, 0) with size moonSize
                        ' then centres the image on that point and rotates it around it. Example:
                        ' corner (850, 250) with size 300 gives centre (1000, 400).
                        g.TranslateTransform(moonCenterX, moonCenterY)
                        g.RotateTransform(CSng(moonRotation))
                        g.TranslateTransform(-moonSize / 2.0F, -moonSize / 2.0F)

                        ' Bild zeichnen, AAArgghhh das \/ hat ewig gedauert, bis es eine einwandfreie Position gab. habe alle varianten ausprobiert, aber waren alle verzerrt oder doch nicht zentriert
                        g.DrawImage(moonImage, New Rectangle(0, 0, moonSize, moonSize), 0, 0, moonImage.Width, moonImage.Height, GraphicsUnit.Pixel, attributes)

                        g.Transform = old

                    End Using

                Catch ex As Exception
                    ' A failed moon draw still returns the bitmap with whatever background was
                    ' drawn.
                    Dim mFrmMessageBox As New Form_MessageBox                                                                                                                                                               'Message ausgeben
                    mFrmMessageBox.Initialisiere(My.Resources.Error_Preview_Moon_Image_Info, My.Resources.Error_Preview_Image_Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, 0, False)
                    mFrmMessageBox.Dispose()
                End Try

            End If

        End Using

        ' Ownership passes to the caller; RenderPreview keeps the bitmap in
        ' current_Preview_Wallpaper and disposes it on the next render.
        Return wallpaper

    End Function

    ''' <summary>
    ''' Letterboxes sourceImage into previewBox. It scales by the smaller of the width and height
    ''' ratios, centres the image on the dark or regular preview colour, and swaps in the new box
    ''' image, disposing the old one. Example: 1920 x 1080 into a 480 x 300 box gives ratios 0.25
    ''' and 0.278, so 0.25, drawn 480 x 270 at offset (0, 15).
    ''' </summary>
    Public Function ShowImageFittedInPictureBox(sourceImage As Image, previewBox As PictureBox) As PreviewTransform

        Dim info As New PreviewTransform  ' Rückgabewerte für Preview Berechnungen
        ' A missing image returns an all-zero transform and leaves the box unchanged.
        If sourceImage Is Nothing Then
            Return info
        End If

        ' ----- Ziel-Bereich bestimmen -----
        Dim pbW As Integer = previewBox.ClientSize.Width
        Dim pbH As Integer = previewBox.ClientSize.Height

        Dim imgW As Integer = sourceImage.Width
        Dim imgH As Integer = sourceImage.Height

        ' ----- Skalierung berechnen -----
        Dim scaleX As Single = CSng(pbW / imgW)
        Dim scaleY As Single = CSng(pbH / imgH)

        ' The smaller ratio keeps the whole image visible; the other axis gets equal margins.
        Dim scale As Single = Math.Min(scaleX, scaleY)

        Dim drawW As Integer = CInt(imgW * scale)
        Dim drawH As Integer = CInt(imgH * scale)

        ' Integer division halves the spare pixels, so with 31 spare the left gets 15 and the
        ' right 16.
        Dim offsetX As Integer = (pbW - drawW) \ 2
        Dim offsetY As Integer = (pbH - drawH) \ 2

        ' A box with zero or negative width or height gets an empty transform and no new image.
        If pbW <= 0 OrElse pbH <= 0 Then Return New PreviewTransform()

        ' The preview bitmap is exactly the box's client size, so the box shows it without further
        ' scaling.
        Dim preview As New Bitmap(pbW, pbH, PixelFormat.Format32bppPArgb)

        Using g As Graphics = Graphics.FromImage(preview)

            ConfigureGraphics(g)

            ' Hintergrundfarbe
            If NativeMethods.isDarkMode Then
                ' This colour fills the margins left around the letterboxed image.
                g.Clear(App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_Background_Preview)
            Else
                g.Clear(App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_Background_Preview)
            End If

            ' ----- Bild in Zielbereich zeichnen -----
            g.DrawImage(sourceImage,
                        New Rectangle(offsetX, offsetY, drawW, drawH))
        End Using

        ' Alte Vorschau freigeben
        If previewBox.Image IsNot Nothing Then
            ' The old box image is disposed before the new one is assigned. The box then holds
            ' preview until the next call, or until RenderPreview clears it.
            previewBox.Image.Dispose()
            previewBox.Image = Nothing
        End If

        previewBox.Image = preview

        ' ---- Rückgabewerte
        info.ScaleFactor = scale
        info.OffsetX = offsetX
        info.OffsetY = offsetY
        info.DrawWidth = drawW
        info.DrawHeight = drawH

        Return info

    End Function


    '
    'Hintergrund-Cache-Hilfsfunktion:
    ' Vermeidet mehrfaches Laden desselben Bildes bei jedem Preview-Update
    '
    Private Function GetCachedBackground(path As String) As Bitmap

        ' Prüfen, ob der Cache existiert
        If _cachedBackground IsNot Nothing AndAlso _cachedBackgroundPath = path AndAlso (Not NativeMethods.Preview_Shows_Default_Moon_Wallpaper) Then
            ' A cache hit needs a bitmap, an exactly equal path string (ordinal, case-sensitive)
            ' and a preview not in default-moon mode. In default-moon mode the file is reread on
            ' every call, even for the same path.
            Return _cachedBackground
        End If

        ' Bild neu laden ohne Lock auf Datei zu hinterlassen
        Try
            ' The previous bitmap is disposed before loading, so a bitmap returned earlier must
            ' not be used once a different path is requested.
            _cachedBackground?.Dispose()

            ' FileShare.ReadWrite lets other writers keep the file open. The Bitmap(Stream)
            ' constructor needs its stream for the bitmap's whole life, so copying tmp into a new
            ' Bitmap lets both the stream and tmp close at once.
            Using input As New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)   ' Lock auf Datei macht sonst Probleme
                Using tmp As New Bitmap(input)
                    _cachedBackground = New Bitmap(tmp)
                End Using
            End Using

            ' The path is recorded only after a successful load.
            _cachedBackgroundPath = path
        Catch ex As Exception
            ' The old bitmap is already disposed, so nothing stays cached.
            _cachedBackground = Nothing
            _cachedBackgroundPath = ""
        End Try

        ' Returns Nothing on failure; PreviewMoonWallpaperBitmap_From_File then skips the
        ' background layer.
        Return _cachedBackground

    End Function


    'Rendering-Qualität zentralisieren (kleine Optimierung, aber sauberer)
    Private Sub ConfigureGraphics(g As Graphics)

        ' Shared by the full-size render and the box preview. SourceOver blends each drawn image
        ' over what is already there, which lets the moon sit on top of the background.
        g.SmoothingMode = SmoothingMode.HighQuality
        g.InterpolationMode = InterpolationMode.HighQualityBicubic
        g.PixelOffsetMode = PixelOffsetMode.HighQuality
        g.CompositingQuality = CompositingQuality.HighQuality
        g.CompositingMode = CompositingMode.SourceOver

    End Sub


    ''' <summary>
    ''' Limits a value to the 0–255 range the colour formulas assume; values inside the range pass
    ''' unchanged.
    ''' </summary>
    Private Function Clamp255(value As Integer) As Integer

        If value < 0 Then Return 0
        If value > 255 Then Return 255
        Return value

    End Function


#End Region


#Region "Update"


    ''' <summary>
    ''' Debounced preview update. It acts only when the selected file exists in the archive,
    ''' optionally reloads the form values from that image's JSON, then restarts the timer so the
    ''' render happens 500 ms after the last call. Unlike UpdateWallpaperPreview, it does not reset
    ''' the controls first.
    ''' </summary>
    Public Sub UpdateWallpaperPreview_Delayed(ausJsonLaden As Boolean)

        ' The combo text is the displayed file name (DisplayMember FileName); combined with the
        ' archive folder it gives the image path.
        Dim imagePath = IO.Path.Combine(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive, NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.Text)

        If File.Exists(imagePath) Then
            If ausJsonLaden Then
                Wallpaper_Json_Manager.Update_Values_From_Image_Json(imagePath)
            End If

            PreviewUpdateTimer.Stop()     ' -> Falls aktiv Timer zurücksetzen
            PreviewUpdateTimer.Start()    ' -> Timer neu starten
        End If

    End Sub


    ''' <summary>
    ''' Immediate update. In default-moon mode the controls are reset and refilled from the default
    ''' moon config whenever the configured background exists, whatever ausJsonLaden says. Otherwise
    ''' they are reset and reloaded from the image JSON only when ausJsonLaden is True. Nothing
    ''' renders when the file is missing.
    ''' </summary>
    Public Sub UpdateWallpaperPreview(ausJsonLaden As Boolean, Optional showWait As Boolean = False)
        If NativeMethods.Preview_Shows_Default_Moon_Wallpaper Then
            ' Path.Combine with one argument returns it unchanged, so this only checks that the
            ' configured default background file exists.
            If File.Exists(IO.Path.Combine(App_Json_Config_Manager.Current.Default_Moon_Image_Background_Image_Path)) Then
                ' The reset runs before the load, so the values written by the load are the ones
                ' left in the controls.
                Reset_Nuds()                                  ' NuDs zurücksetzen
                Wallpaper_Json_Manager.Update_Values_From_Default_Moon_Json()
                RenderPreview(showWait)
            End If

        Else
            Dim imagePath = IO.Path.Combine(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive, NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.Text)

            If File.Exists(imagePath) Then
                If ausJsonLaden Then
                    Reset_Nuds()                                  ' NuDs zurücksetzen
                    Wallpaper_Json_Manager.Update_Values_From_Image_Json(imagePath)
                End If

                RenderPreview(showWait)
            End If
        End If


    End Sub


    ''' <summary>
    ''' Reloads the archive list into the combo box and restores the selection. It picks the
    ''' previously previewed image if it still exists; otherwise it keeps the current entry or takes
    ''' the first, then saves that entry's path. An empty archive clears the saved path. Ends with a
    ''' RenderPreview showing the wait panel, and a label with the image count.
    ''' </summary>
    Public Sub Update_Preview_Cob_Images_List()

        ' Liste aller Hintergrundbilder im ausgewählten Verzeichnis laden
        NativeMethods.LoadBackgroundImagesToImageList(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive, False)

        ' Erstmal die Werte für die Wallpaper Preview laden
        Dim Image_Path As String = App_Json_Config_Manager.Current.Current_Preview_Image_Source_Path                                    ' Merken, welches Wallpaper in der Preview ausgewählt war

        ' Die Auflistung neu laden
        With NativeMethods.MainInstance.Cob_Wallpaper_List_Preview

            ' Combobox-Update sperren
            NativeMethods.Update_Cob_Preview = False

            ' Combobox üben
            .DataSource = Nothing
            ' DataSource is cleared just above and set again below, so the list is read anew even
            ' when WallpaperImagesList is the same instance. Mono would keep that list's
            ' CurrencyManager with its old position (past the end after a delete): a new
            ' BindingContext gives a new one.
            .BindingContext = New BindingContext()
            ' DisplayMember and ValueMember are set before DataSource, so the first binding
            ' already shows file names and gives FullPath as SelectedValue.
            .DisplayMember = "FileName"
            .ValueMember = "FullPath"
            .DataSource = NativeMethods.WallpaperImagesList

            ' Combobox-Update erlauben
            NativeMethods.Update_Cob_Preview = True

            ' Das Vorschaubild wieder einstellen
            If NativeMethods.WallpaperImagesList.Count > 0 Then

                ' Find_Image_Name_In_Combobox with True selects the matching index; the remembered
                ' path is also stored as the last selection.
                If File.Exists(Image_Path) Then     ' Prüfe ob das Bild in der Preview Box existiert
                    NativeMethods.Last_Cob_List_Preview_Selected_Path = Image_Path                                              ' Die zuletzt auf jeden Fall zurückgeben
                    Find_Image_Name_In_Combobox(Image_Path, True)
                Else
                    'Versuchen die Vorhergende Markierung wieder herzustellen
                    If NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.SelectedIndex = -1 Then
                        ' After rebinding, a non-empty list can still have no selection; index 0
                        ' is picked so that SelectedValue below is not Nothing.
                        NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.SelectedIndex = 0
                    End If

                    NativeMethods.Last_Cob_List_Preview_Selected_Path = NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.SelectedValue.ToString

                    ' Speichern ?
                    App_Json_Config_Manager.Current.Current_Preview_Image_Source_Path = System.IO.Path.Combine(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive, NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.Items(NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.SelectedIndex).ToString)
                    App_Json_Config_Manager.Save("Update_Preview_Cob_Images_List")
                End If
            Else
                App_Json_Config_Manager.Current.Current_Preview_Image_Source_Path = ""
                App_Json_Config_Manager.Save("Update_Preview_Cob_Images_List")
            End If

        End With

        ' Runs even when the list is empty; outside default-moon mode RenderPreview then exits
        ' early on the empty combo text.
        RenderPreview(True)
        ' The label shows the count, e.g. 12 images gives the resource text formatted with "12",
        ' followed by a colon.
        NativeMethods.MainInstance.Lab_Current_Wallpaper_Folder.Text = String.Format(My.Resources.Lab_Current_Wallpaper_Folder, CStr(NativeMethods.WallpaperImagesList.Count)) & ":"

    End Sub


#End Region


#Region "Anzeigefenster"


    ''' <summary>
    ''' True only when the desktop wallpaper file lies in the app's temp folder and the stored
    ''' source path of the current wallpaper is found in the archive list (case-insensitive). The
    ''' result is stored, enables or disables the load button, and is returned.
    ''' </summary>
    Public Function Check_Current_Wallpaper_Is_In_Image_Archive() As Boolean

        If String.Equals(IO.Path.GetDirectoryName(WallpaperClassic.Get_Wallpaper), NativeMethods.AppData_Temp_Path, StringComparison.OrdinalIgnoreCase) AndAlso Find_Image_Name_In_Combobox(App_Json_Config_Manager.Current.Current_Wallpaper_Image_Source_Path, False) Then
            NativeMethods.Current_Wallpaper_Is_In_Archive = True
        Else
            NativeMethods.Current_Wallpaper_Is_In_Archive = False
        End If

        ' Button Anzeigen
        NativeMethods.MainInstance.Enable_Button_Load_Current_Wallpaper_In_Preview(NativeMethods.Current_Wallpaper_Is_In_Archive)

        Return NativeMethods.Current_Wallpaper_Is_In_Archive

    End Function


    ''' <summary>
    ''' Runs the same check. When it fails, it shows an error naming the stored path, the list count
    ''' and the archive folder. Returns the check result.
    ''' </summary>
    Public Function Message_Current_Wallpaper_Is_Not_In_Image_Archive() As Boolean

        If Not Check_Current_Wallpaper_Is_In_Image_Archive() Then
            Dim mFrmMessageBox As New Form_MessageBox                 'Message ausgeben
            mFrmMessageBox.Initialisiere(String.Format(My.Resources.Error_Wallpaper_Not_Exists_In_Archive, App_Json_Config_Manager.Current.Current_Wallpaper_Image_Source_Path, CStr(NativeMethods.WallpaperImagesList.Count), App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive), String.Format(My.Resources.Program_Information_Title, NativeMethods.Program_Name), MessageBoxButtons.OK, MessageBoxIcon.Error, 0, False)
            mFrmMessageBox.Dispose()
            ' False means the message was shown; callers can stop there.
            Return False
        Else
            Return True
        End If

    End Function


    ''' <summary>
    ''' First-entry navigation. It logs the action and selects index 0 if not already there; with an
    ''' empty list it clears the selection and the saved path. Either way it then hands over to
    ''' Select_Cob_Wallpaper_List_Preview.
    ''' </summary>
    Public Sub Preview_Select_First_Wallpaper()

        ' The timestamped text gets a leading line break below, so each manual navigation starts a
        ' new line in the log.
        Dim Log_Text As String = CStr(System.DateTime.Now) & " - " & My.Resources.Log_File_Manual & ": " & My.Resources.Log_File_Preview_First_Wallpaper

        ' Logdatei
        NativeMethods.LogZeile = vbCrLf & Log_Text
        LogFile.Append_Application_LogZeile()

        If NativeMethods.WallpaperImagesList.Count > 0 Then
            If NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.SelectedIndex <> 0 Then
                NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.SelectedIndex = 0                                                     '  neu auswählen, um es zu aktualisieren
                NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.SelectedIndex = 0
            End If
        Else
            ' An empty list has no index 0; -1 selects nothing.
            NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.SelectedIndex = -1
            App_Json_Config_Manager.Current.Current_Preview_Image_Source_Path = ""
            App_Json_Config_Manager.Save("Preview_Select_First_Wallpaper")
        End If

        NativeMethods.Select_Cob_Wallpaper_List_Preview()
    End Sub


    ''' <summary>
    ''' Previous entry with wraparound: index 3 goes to 2, while index 0 or no selection (−1) goes
    ''' to the last entry, reached through index 0. Example: 5 items at index 0 → index 4.
    ''' </summary>
    Public Sub Preview_Select_Previous_Wallpaper()

        Dim Log_Text As String = CStr(System.DateTime.Now) & " - " & My.Resources.Log_File_Manual & ": " & My.Resources.Log_File_Preview_Previous_Wallpaper

        ' Logdatei
        NativeMethods.LogZeile = vbCrLf & Log_Text
        LogFile.Append_Application_LogZeile()


        If NativeMethods.WallpaperImagesList.Count > 0 Then
            If NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.SelectedIndex > 0 Then
                NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.SelectedIndex -= 1                                                         'about one display back, last position
            Else
                NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.SelectedIndex = 0                                                         'show first object
                NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.SelectedIndex = NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.Items.Count - 1
            End If
        Else
            ' An empty list has no index 0; -1 selects nothing.
            NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.SelectedIndex = -1
            App_Json_Config_Manager.Current.Current_Preview_Image_Source_Path = ""
            App_Json_Config_Manager.Save("Preview_Select_Previous_Wallpaper")
        End If

        NativeMethods.Select_Cob_Wallpaper_List_Preview()
    End Sub


    ''' <summary>
    ''' Next entry with wraparound: −1 → 0, 2 → 3, and the last index (4 of 5) → 0.
    ''' </summary>
    Public Sub Preview_Select_Next_Wallpaper()

        Dim Log_Text As String = CStr(System.DateTime.Now) & " - " & My.Resources.Log_File_Manual & ": " & My.Resources.Log_File_Preview_Next_Wallpaper
        ' Logdatei
        NativeMethods.LogZeile = vbCrLf & Log_Text
        LogFile.Append_Application_LogZeile()

        If NativeMethods.WallpaperImagesList.Count > 0 Then
            If NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.SelectedIndex < NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.Items.Count - 1 Then
                NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.SelectedIndex += 1                                                                                        ' About one forward, last position
            Else
                NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.SelectedIndex = 0
                NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.SelectedIndex = 0                           ' Zeigt den ersten an
            End If
        Else
            ' An empty list has no index 0; -1 selects nothing.
            NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.SelectedIndex = -1
            App_Json_Config_Manager.Current.Current_Preview_Image_Source_Path = ""
            App_Json_Config_Manager.Save("Preview_Select_Next_Wallpaper")
        End If

        NativeMethods.Select_Cob_Wallpaper_List_Preview()
    End Sub


    ''' <summary>
    ''' Jumps to the last index, only when not already there, by setting 0 first and then Count − 1;
    ''' with 5 items that is index 4.
    ''' </summary>
    Public Sub Preview_Select_Last_Wallpaper()

        Dim Log_Text As String = CStr(System.DateTime.Now) & " - " & My.Resources.Log_File_Manual & ": " & My.Resources.Log_File_Preview_Last_Wallpaper

        ' Logdatei
        NativeMethods.LogZeile = vbCrLf & Log_Text
        LogFile.Append_Application_LogZeile()

        If NativeMethods.WallpaperImagesList.Count > 0 Then
            If NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.SelectedIndex <> NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.Items.Count - 1 Then
                NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.SelectedIndex = 0                         'to start to jump to last item
                NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.SelectedIndex = NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.Items.Count - 1
            End If
        Else
            ' An empty list has no index 0; -1 selects nothing.
            NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.SelectedIndex = -1
            App_Json_Config_Manager.Current.Current_Preview_Image_Source_Path = ""
            App_Json_Config_Manager.Save("Preview_Select_Last_Wallpaper")
        End If

        NativeMethods.Select_Cob_Wallpaper_List_Preview()
    End Sub


    ''' <summary>
    ''' Case-insensitive search of WallpaperImagesList by FullPath. The list index i is used as the
    ''' combo index, which lines up because this list is the combo's DataSource. Returns False when
    ''' the list is empty, the file does not exist or no entry matches, since the function variable
    ''' stays False. With auswählen True, a match is also selected.
    ''' </summary>
    Public Function Find_Image_Name_In_Combobox(ImagePath As String, auswählen As Boolean) As Boolean
        Find_Image_Name_In_Combobox = False

        If NativeMethods.WallpaperImagesList.Count > 0 Then
            If File.Exists(ImagePath) Then
                For i As Integer = 0 To NativeMethods.WallpaperImagesList.Count - 1
                    If (String.Equals(NativeMethods.WallpaperImagesList.Item(i).FullPath, ImagePath, StringComparison.OrdinalIgnoreCase)) Then
                        If auswählen Then
                            NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.SelectedIndex = i
                        End If
                        Return True
                    End If
                Next
            End If
        Else
            Return False
        End If

    End Function

#End Region


#Region "Moon Rendering"


    ''' <summary>
    ''' The timer is stopped first so it fires once per restart; the render shows the wait panel.
    ''' </summary>
    Private Sub PreviewUpdateTimer_Tick(sender As Object, e As EventArgs) Handles PreviewUpdateTimer.Tick
        PreviewUpdateTimer.Stop()

        If isLoaded Then
            RenderPreview(True)
        End If

    End Sub


    ''' <summary>
    ''' Writes zero into the moon and background controls and unchecks the manual age and rotation
    ''' boxes, with InternalUpdate True so the change handlers can tell the writes are internal. For
    ''' the size only Minimum is set to 50; NumericUpDown raises Value to a new Minimum when it is
    ''' lower.
    ''' </summary>
    Public Sub Reset_Nuds()

        ' Wenn der Aufruf nicht von einem Change-Ereignis kommt werden die Nuds für Moon Settings zurückgesetzt
        NativeMethods.InternalUpdate = True             ' Damit das Change-Ereignis nicht ausgelöst wird

        NativeMethods.MainInstance.NuD_Wallpaper_Brightness.Value = 0
        NativeMethods.MainInstance.NuD_Wallpaper_Shadow.Value = 0
        NativeMethods.MainInstance.NuD_Moon_Brightness.Value = 0
        NativeMethods.MainInstance.NuD_Moon_Shadow.Value = 0
        NativeMethods.MainInstance.NuD_Moon_Size.Minimum = 50
        NativeMethods.MainInstance.NuD_Moon_Hue.Value = 0
        NativeMethods.MainInstance.Chb_Moon_Age.Checked = False                         ' Die Checkboxen zurücksetzen, die Nuds sind dann auf Enabled = False und damit nicht veränderbar
        NativeMethods.MainInstance.Chb_Moon_Rotation.Checked = False
        NativeMethods.MainInstance.NuD_Moon_Location_X.Value = 0
        NativeMethods.MainInstance.NuD_Moon_Location_Y.Value = 0
        NativeMethods.MainInstance.HScroll_Preview_Moon_Location.Value = 0
        NativeMethods.MainInstance.VScroll_Preview_Moon_Location.Value = 0                  ' Hier dann auch wieder das eigentliche Change-Ereignis zurücksetzen.

        NativeMethods.InternalUpdate = False            ' Wieder auf false, damit das Change-Ereignis wieder ausgelöst wird.

    End Sub


    ''' <summary>
    ''' Clamps the moon location controls to 0 through the configured wallpaper width and height.
    ''' Maximum is updated first, then the value is checked against both bounds. Example: X 2500
    ''' with width 1920 becomes 1920.
    ''' </summary>
    Public Sub Verify_Moon_Size_And_Location()

        Dim minMoon_Location_X As Integer = 0
        Dim minMoon_Location_Y As Integer = 0
        Dim maxMoon_Location_X As Integer = App_Json_Config_Manager.Current.Common_Wallpaper_Image_Size_Width
        Dim maxMoon_Location_Y As Integer = App_Json_Config_Manager.Current.Common_Wallpaper_Image_Size_Height

        ' Moon Location X max anpassen und prüfen
        NativeMethods.MainInstance.NuD_Moon_Location_X.Maximum = maxMoon_Location_X
        If Convert.ToInt32(NativeMethods.MainInstance.NuD_Moon_Location_X.Value) < minMoon_Location_X Then NativeMethods.MainInstance.NuD_Moon_Location_X.Value = minMoon_Location_X
        If Convert.ToInt32(NativeMethods.MainInstance.NuD_Moon_Location_X.Value) > maxMoon_Location_X Then NativeMethods.MainInstance.NuD_Moon_Location_X.Value = maxMoon_Location_X

        ' Moon Location Y max anpassen und prüfen
        NativeMethods.MainInstance.NuD_Moon_Location_Y.Maximum = maxMoon_Location_Y
        If Convert.ToInt32(NativeMethods.MainInstance.NuD_Moon_Location_Y.Value) < minMoon_Location_Y Then NativeMethods.MainInstance.NuD_Moon_Location_Y.Value = minMoon_Location_Y
        If Convert.ToInt32(NativeMethods.MainInstance.NuD_Moon_Location_Y.Value) > maxMoon_Location_Y Then NativeMethods.MainInstance.NuD_Moon_Location_Y.Value = maxMoon_Location_Y

    End Sub


    ''' <summary>
    ''' Plain 5x5 product, result = a · b. GDI+ applies a ColorMatrix to a row vector, so v · (a ·
    ''' b) applies a first and b second. For the moon, brightness and offset therefore come before
    ''' the hue rotation, and the offsets also pass through that rotation.
    ''' </summary>
    Private Function MultiplyColorMatrix(a As ColorMatrix, b As ColorMatrix) As ColorMatrix

        Dim result(4)() As Single

        For i = 0 To 4
            result(i) = New Single(4) {}
            For j = 0 To 4
                Dim sum As Single = 0
                For k = 0 To 4
                    sum += a(i, k) * b(k, j)
                Next
                result(i)(j) = sum
            Next
        Next

        Return New ColorMatrix(result)

    End Function


    ''' <summary>
    ''' Main preview renderer. It reads every setting from the form, renders the full-size wallpaper
    ''' and fits it into PicB_Preview. It then logs, saves the previewed path to config, and updates
    ''' the moon label and the update button. Declared Async so the wait panel can paint before the
    ''' synchronous rendering; callers do not wait for it.
    ''' </summary>
    Public Async Sub RenderPreview(Optional showWait As Boolean = False)

        ' Beim minimieren, sobald aktiviert, wird die Preview aktualisert und dadurch entstehen fehlerhaftes Verhalten im Formular
        If NativeMethods.MainInstance.WindowState = FormWindowState.Minimized Then
            Exit Sub
        End If

        ' The old box image is released first, so every early exit below leaves the box empty.
        If NativeMethods.MainInstance.PicB_Preview.Image IsNot Nothing Then
            NativeMethods.MainInstance.PicB_Preview.Image.Dispose()
            NativeMethods.MainInstance.PicB_Preview.Image = Nothing
        End If

        Dim path As String = ""

        ' In default-moon mode the temp image is used. Otherwise the path is SelectedValue (the
        ' FullPath member) combined with the archive folder; Path.Combine returns the second
        ' argument unchanged when it is rooted.
        If NativeMethods.Preview_Shows_Default_Moon_Wallpaper Then
            ' Soll das default Wallpaper angezeigt werden ?
            If String.IsNullOrEmpty(NativeMethods.Default_Wallpaper_Image_Temp_Path) Then Exit Sub 'Prüfen, ob gültiger Pfad vorhanden ist
            path = NativeMethods.Default_Wallpaper_Image_Temp_Path
        Else
            'Nein es wird das Wallpaper angezeigt

            If String.IsNullOrEmpty(NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.Text) Then Exit Sub  'Prüfen, ob gültiger Pfad vorhanden ist
            path = System.IO.Path.Combine(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive, NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.SelectedValue.ToString)

        End If

        ' Fortschrittsanzeige einblenden
        If showWait Then
            ' Refresh paints the panel now, and Await Task.Delay(1) lets the message loop run once
            ' before the rest of the work continues on the UI thread.
            NativeMethods.MainInstance.Show_Panel_Load_Image(True)
            NativeMethods.MainInstance.Refresh()
            Await Task.Delay(1)             ' diesen await-Befehl darf man nicht vergessen, für die den Smileygrafiken währrend des Erstellens des Bildes in der Preview
        End If

        ' Ist der Hintergrunddateipfad gültig?
        If Not File.Exists(path) Then
            ' The wait panel is hidden on this exit path even when showWait is False.
            Dim mFrmMessageBox As New Form_MessageBox                 'Message ausgeben
            mFrmMessageBox.Initialisiere(String.Format(My.Resources.Error_Background_Image_Cant_Opened, path), String.Format(My.Resources.Program_Information_Title, NativeMethods.Program_Name), MessageBoxButtons.OK, MessageBoxIcon.Error, 0, False)
            mFrmMessageBox.Dispose()
            NativeMethods.MainInstance.Show_Panel_Load_Image(False)
            Exit Sub
        End If


        'Abrufen der eigentlichen Moon Daten für die Vorschau
        Dim backgroundSize As New Size(Convert.ToInt32(NativeMethods.MainInstance.NuD_Wallpaper_Width.Value), Convert.ToInt32(NativeMethods.MainInstance.NuD_Wallpaper_Height.Value))

        Dim moonRotation As Double
        Dim moonImageResource As Image

        ' Ist die MondPhase aktiviert?
        If NativeMethods.MainInstance.Chb_Moon_Rotation.Checked Then
            moonRotation = Convert.ToDouble(NativeMethods.MainInstance.NuD_Moon_Rotation.Value)
        Else
            moonRotation = MoonInfo.Get_Moon_Rotation()
        End If

        ' Die Mond Resourcen Datei laden/suchen
        moonImageResource = Nothing
        ' With a manual age, the moon image follows the control's age; otherwise it follows the
        ' live age from moon_MinutesTimer. Either way the label shows the nearest image index
        ' padded to three digits, e.g. 7 → "Moon_007".
        If NativeMethods.MainInstance.Chb_Moon_Age.Checked Then
            ' Wurde das Mondalter manuell gesetzt?
            moonImageResource = CreateMoonWallpaper.GetMoonImageResource_ByMoonAge_720(Convert.ToDouble(NativeMethods.MainInstance.NuD_Moon_Age.Value))                         ' Manuell gesetztes Bild
            NativeMethods.MainInstance.Lab_Moon.Text = My.Resources.Lab_Moon & " (""Moon_" & CreateMoonWallpaper.GetNearestImageIndex_ByMoonAge_720(Convert.ToDouble(NativeMethods.MainInstance.NuD_Moon_Age.Value)).ToString("000") & """):"
        Else
            ' Es wird des anktuelle Bild zur anktuellen Mondphasen-Rotation benutzt
            moonImageResource = CreateMoonWallpaper.GetMoonImageResource_ByMoonAge_720(NativeMethods.moon_MinutesTimer.AgeTotalDays)                                                      ' Automatisch gesetztes Bild
            NativeMethods.MainInstance.Lab_Moon.Text = My.Resources.Lab_Moon & " (""Moon_" & CreateMoonWallpaper.GetNearestImageIndex_ByMoonAge_720(NativeMethods.moon_MinutesTimer.AgeTotalDays).ToString("000") & """):"
        End If

        ' Eine Mondausnahme ?
        If moonImageResource Is Nothing Then
            ' Rendering continues after this message; the renderer skips a moon that is Nothing.
            Dim mFrmMessageBox As New Form_MessageBox                                                                                                                                                               'Message ausgeben
            mFrmMessageBox.Initialisiere(My.Resources.Error_Preview_Moon_Image_Info, My.Resources.Error_Preview_Image_Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, 0, False)
            mFrmMessageBox.Dispose()
        End If

        ' Rundung
        Dim halbeMondgroesse As Integer = Convert.ToInt32(NativeMethods.MainInstance.NuD_Moon_Size.Value) \ 2

        ' The previous full-size render is released before the new one takes its place.
        If current_Preview_Wallpaper IsNot Nothing Then
            current_Preview_Wallpaper.Dispose()
            current_Preview_Wallpaper = Nothing
        End If

        ' The location controls hold the moon centre. Subtracting half the size (integer division,
        ' e.g. size 301 → 150) gives the top-left corner the renderer expects, the same conversion
        ' used when saving the wallpaper.
        current_Preview_Wallpaper = PreviewMoonWallpaperBitmap_From_File(                                                                          ' Die Vorschau bewusst über die vom Benutzer eingestellten Bilddaten übernehmen.
                    path,                                                                                                                                                                           ' Hintergrundbild
                    NativeMethods.Preview_Flip_Background_Horizontal,
                    NativeMethods.Preview_Flip_Background_Vertical,
                    backgroundSize,                                                                                                                             ' Größe des Wallpapers
                    Convert.ToInt32(NativeMethods.MainInstance.NuD_Wallpaper_Brightness.Value),                                                                         ' Helligkeit des Hintergrundes
                    Convert.ToInt32(NativeMethods.MainInstance.NuD_Wallpaper_Shadow.Value),                                                                                    ' Schatten des Hintergrundes
                    moonImageResource,                                                                                                                          ' Das Mond Bild
                    New Point(Convert.ToInt32(NativeMethods.MainInstance.NuD_Moon_Location_X.Value - halbeMondgroesse), Convert.ToInt32(NativeMethods.MainInstance.NuD_Moon_Location_Y.Value - halbeMondgroesse)),                         ' Position des Mondes
                    Convert.ToInt32(NativeMethods.MainInstance.NuD_Moon_Size.Value),                                                                                ' Mondgröße
                    Convert.ToInt32(NativeMethods.MainInstance.NuD_Moon_Brightness.Value),                                                                              ' Mondhelligkeit
                    Convert.ToInt32(NativeMethods.MainInstance.NuD_Moon_Shadow.Value),                                                                                         ' Mondschatten
                    moonRotation,                                                                                                                               ' Mondrotation
                    Convert.ToInt32(NativeMethods.MainInstance.NuD_Moon_Hue.Value))

        ' The fit is kept in currentTransform, so box coordinates can be mapped back to wallpaper
        ' pixels with PreviewTransform.
        currentTransform = ShowImageFittedInPictureBox(current_Preview_Wallpaper, NativeMethods.MainInstance.PicB_Preview)

        Dim eintrag As String
        ' Picks the log text: "created due to changes" when the settings were changed, otherwise
        ' "loaded".
        If NativeMethods.Preview_Image_Has_Been_Changed Then
            eintrag = CStr(System.DateTime.Now) & " - " & My.Resources.Log_File_App & ": " & String.Format(My.Resources.Log_File_Created_In_Preview_Due_Changes, NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.Text)     ' Die Datei ist jetzt in der Vorschau erstellt und durch die Einstellungen verändert worden
        Else
            eintrag = CStr(System.DateTime.Now) & " - " & My.Resources.Log_File_App & ": " & String.Format(My.Resources.Log_File_Loaded_in_Preview, NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.Text)                                    ' Die Datei ist jetzt in der Vorschau geladen
        End If

        NativeMethods.LogZeile = eintrag                                ' In den internen Pufferspeicher übergeben
        LogFile.Append_Application_LogZeile()                           ' und gleich in die Datei schreiben

        ' Always saves the archive path built from the combo text, also in default-moon mode;
        ' Update_Preview_Cob_Images_List reads it back to restore the selection.
        App_Json_Config_Manager.Current.Current_Preview_Image_Source_Path = System.IO.Path.Combine(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive, NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.Text)
        App_Json_Config_Manager.Save("RenderPreview")              'Hierüber auch den Pfad der zuletzt aufgerufenen Datei in der Vorschau speichern

        'Falls nötig, kann jetzt die Fortschrittsanzeige auch wieder ausgeblendet werden
        If showWait Then
            NativeMethods.MainInstance.Show_Panel_Load_Image(False)
        End If

        'Ist der Update-Button noch aktiv, als Orientierung für den Benutzer
        If NativeMethods.MainInstance.Chb_Moon_Age.Checked = False OrElse NativeMethods.MainInstance.Chb_Moon_Rotation.Checked = False Then
            NativeMethods.MainInstance.Btn_Update_Moon_Display.Enabled = True
        Else
            NativeMethods.MainInstance.Btn_Update_Moon_Display.Enabled = False
        End If

    End Sub


#End Region

End Module
