' Keeps per-image wallpaper and moon settings in JSON files named after each image. It loads them
' into two shared config objects and moves values between those objects, the application's
' default-moon settings and the main form's controls. A load method reads the JSON with up to 50
' tries and falls back to defaults; it writes a fresh file when none exists or the old one fails
' to parse. The Update methods then clamp each value and push it into the form, and
' Save_Values_To_Json copies the controls back and writes through Save_Wallpaper_Config. Bulk
' methods rewrite one setting across all listed images and keep a .bak copy of each JSON, which
' the discard path copies back.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.IO

''' <summary>
''' Holds only shared members. The private constructor keeps instances from being made, so all
''' per-image state lives in the two shared properties below.
''' </summary>
Public NotInheritable Class Wallpaper_Json_Manager
    ''' <summary>
    ''' Settings of the image shown in the preview. Load_Preview_Config replaces it,
    ''' Update_Values_From_Image_Json clamps it and shows it, and Save_Values_To_Json fills it from
    ''' the controls. Save_Wallpaper_Config serializes it when savePreview is True.
    ''' </summary>
    Public Shared Property Current_Preview() As WallpaperConfig
    ''' <summary>
    ''' Settings of the image set as wallpaper, kept apart from the preview so loading one does not
    ''' change the other. Load_Wallpaper_Config replaces it, and it is serialized when savePreview
    ''' is False.
    ''' </summary>
    Public Shared Property Current_Wallpaper() As WallpaperConfig

    Private Sub New()
        ' Verhindert die Instanziierung
    End Sub

    ''' <summary>
    ''' Shape of each per-image JSON file. Newtonsoft serializes the public fields under their own
    ''' names, and Do_Change_All uses those same names as string keys. A renamed field is no longer
    ''' filled from existing files, and the keys in Do_Change_All must be renamed with it.
    ''' </summary>
    Public Class WallpaperConfig
        ''' <summary>
        ''' Shown in the integrate-background check box; bulk control number 23 copies that check
        ''' box into every file.
        ''' </summary>
        Public Use_This_Wallpaper As Boolean = True
        ''' <summary>
        ''' Flip flags go to the shared Preview_Flip_Background_* values, not to a control, and are
        ''' read back from them on save. Bulk numbers 1 and 2 use the same shared values.
        ''' </summary>
        Public Wallpaper_Image_FlipHorizontal As Boolean = False
        Public Wallpaper_Image_FlipVertical As Boolean = False
        ''' <summary>
        ''' Brightness and shadow are kept in 0 to 255 by the Update methods, which replace anything
        ''' outside with 128.
        ''' </summary>
        Public Wallpaper_Image_Brightness As Integer = 128
        Public Wallpaper_Image_Shadow As Integer = 128
        ''' <summary>
        ''' Moon size in pixels; the Update methods keep it between 50 and the smaller side of the
        ''' wallpaper.
        ''' </summary>
        Public Moon_Image_Moon_Size As Integer = 80
        ''' <summary>
        ''' Evaluated each time an instance is constructed, including during deserialization, from
        ''' the configured wallpaper width at that moment: a width of 1920 gives 960. The / operator
        ''' yields a Double and CInt rounds half to even, so a width of 1921 gives 960.5 and then
        ''' 960.
        ''' </summary>
        Public Moon_Image_Moon_Location_X As Integer = CInt((App_Json_Config_Manager.Current.Common_Wallpaper_Image_Size_Width) / 2)
        Public Moon_Image_Moon_Location_Y As Integer = 100
        Public Moon_Image_Moon_Brightness As Integer = 128
        Public Moon_Image_Moon_Shadow As Integer = 128
        ''' <summary>
        ''' Hue gets the same treatment as brightness: 0 to 255 is kept, anything else becomes 128.
        ''' </summary>
        Public Moon_Image_Moon_Hue As Integer = 128
        ''' <summary>
        ''' Paired with Use_Manual_Moon_Rotation. The Update methods reset values outside 0 to 359
        ''' to 0, not to this default of 23.
        ''' </summary>
        Public Manual_Moon_Image_Moon_Rotation As Double = 23
        Public Use_Manual_Moon_Rotation As Boolean = False
        ''' <summary>
        ''' Paired with Use_Manual_Moon_Age. The Update methods accept 0 to 29.53 and replace
        ''' anything outside with 14.76, which differs slightly from this default.
        ''' </summary>
        Public Manual_Moon_Image_Moon_Age As Double = 14.765294
        Public Use_Manual_Moon_Age As Boolean = False
    End Class

    ''' <summary>
    ''' Fills Current_Preview from the JSON beside the archived image. On every path Current_Preview
    ''' is replaced; content that deserializes to Nothing gives the defaults.
    ''' </summary>
    Public Shared Sub Load_Preview_Config(source As String, Image_Name As String)
        ' The JSON is always looked up in the archive folder, whatever folder Image_Name points
        ' to: C:\Pics\moon.jpg maps to moon.json in the archive. It is computed before the Try so
        ' that the Catch can back the file up.
        Dim configPath As String = Path.Combine(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive, $"{Path.GetFileNameWithoutExtension(Image_Name)}.json")
        Try
            If Not Directory.Exists(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive) Then
                Directory.CreateDirectory(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive)
            End If

            ' When WarteAufLaufwerk returns False, the preview gets defaults but nothing is logged
            ' or written, so the file on disk stays as it is.
            If Not WarteAufLaufwerk(configPath) Then
                Current_Preview = New WallpaperConfig()
                Exit Sub
            End If
            ' With no settings file yet, defaults are logged and saved next to the archived copy
            ' of the image. Save_Wallpaper_Config returns False without writing when that image is
            ' not in the archive, and that result is not checked here.
            If Not File.Exists(configPath) Then
                Current_Preview = New WallpaperConfig()
                LogZeile = $"{Date.Now} - {source}: {String.Format(My.Resources.Log_File_Preview_Image_Settings_New_Default, Path.GetFileName(Image_Name))}"
                Append_Application_LogZeile()
                Save_Wallpaper_Config(source, Path.Combine(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive, Path.GetFileName(Image_Name)), True)
            Else
                ' Up to 50 reads, 100 ms apart, so about 5 seconds at most. Only IOException is
                ' retried. A parse error goes straight to the outer Catch. The previous image's
                ' settings are dropped first, so they are not taken for this image.
                Current_Preview = Nothing
                For versuch As Integer = 1 To 50
                    Try
                        ' Keys missing from the file keep the field defaults of WallpaperConfig,
                        ' because Newtonsoft populates a freshly constructed object. Content that
                        ' deserializes to Nothing, such as an empty file, gives all defaults.
                        Current_Preview = If(JsonConvert.DeserializeObject(Of WallpaperConfig)(File.ReadAllText(configPath)), New WallpaperConfig())
                        ' Erfolg, Methode verlassen
                        Exit Sub
                    Catch ex As IOException
                        ' Zugriff verweigert oder Datei ist in Benutzung, warte 100 ms
                        Threading.Thread.Sleep(100)
                    End Try
                Next

                ' Reached only after all 50 reads threw IOException, so Current_Preview is Nothing.
                If Current_Preview Is Nothing Then
                    Current_Preview = New WallpaperConfig()
                    LogZeile = $"{Date.Now} - {source}: {String.Format(My.Resources.Log_File_Preview_Image_Settings_New_Default, Path.GetFileName(Image_Name))}"
                    Append_Application_LogZeile()
                Else
                    LogZeile = $"{Date.Now} - {source}: {String.Format(My.Resources.Log_File_Preview_Image_Settings_Loaded, Path.GetFileName(Image_Name))}"
                    Append_Application_LogZeile()
                End If
            End If
        Catch ex As Exception
            ' Kopiere beschädigte oder nicht lesbare Datei in eine Backup-Datei
            If File.Exists(configPath) Then
                ' The backup shares the JSON's base name, so moon.json gives moon.bak, and it
                ' overwrites any earlier backup. Do_Change_All writes to the same .bak name and
                ' Do_Discard_All restores from it.
                Dim backupPath As String = Path.Combine(Path.GetDirectoryName(configPath), $"{Path.GetFileNameWithoutExtension(configPath)}.bak")
                File.Copy(configPath, backupPath, True)
            End If
            Current_Preview = New WallpaperConfig()
            LogZeile = $"{Date.Now} - {source}: {String.Format(My.Resources.Log_File_Preview_Image_Settings_Error_Default, Path.GetFileName(Image_Name))}"
            Append_Application_LogZeile()
            ' Writing the defaults replaces the unreadable file, so the next load reads them
            ' without error, unless the save is skipped or fails. After that, the old content
            ' survives only in the .bak.
            Save_Wallpaper_Config(source, Path.Combine(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive, Path.GetFileName(Image_Name)), True)
        End Try
    End Sub

    ''' <summary>
    ''' Works like Load_Preview_Config but for Current_Wallpaper, with the same file naming,
    ''' retries, backup and log messages. It differs when WarteAufLaufwerk returns False: the method
    ''' leaves without touching Current_Wallpaper, so the previous value stays, possibly Nothing.
    ''' </summary>
    Public Shared Sub Load_Wallpaper_Config(source As String, Image_Name As String)
        Dim configPath As String = Path.Combine(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive, $"{Path.GetFileNameWithoutExtension(Image_Name)}.json")
        Try
            If Not Directory.Exists(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive) Then
                Directory.CreateDirectory(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive)
            End If

            If Not WarteAufLaufwerk(configPath) Then
                Exit Sub
            End If
            If Not File.Exists(configPath) Then
                Current_Wallpaper = New WallpaperConfig()
                LogZeile = $"{Date.Now} - {source}: {String.Format(My.Resources.Log_File_Preview_Image_Settings_New_Default, Path.GetFileName(Image_Name))}"
                Append_Application_LogZeile()
                ' Passing False makes Save_Wallpaper_Config serialize Current_Wallpaper.
                Save_Wallpaper_Config(source, Path.Combine(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive, Path.GetFileName(Image_Name)), False)
            Else
                ' Cleared so that a value left from another image cannot survive if every read
                ' fails. The Nothing check after the loop depends on this.
                Current_Wallpaper = Nothing
                For versuch As Integer = 1 To 50
                    Try
                        Current_Wallpaper = If(JsonConvert.DeserializeObject(Of WallpaperConfig)(File.ReadAllText(configPath)), New WallpaperConfig())
                        ' Erfolg, Methode verlassen
                        Exit Sub
                    Catch ex As IOException
                        ' Zugriff verweigert oder Datei ist in Benutzung, warte 100 ms
                        Threading.Thread.Sleep(100)
                    End Try
                Next

                ' Current_Wallpaper is still Nothing here only if every read failed with
                ' IOException. Defaults are used then, but unlike the parse-error path they are
                ' not saved.
                If Current_Wallpaper Is Nothing Then
                    Current_Wallpaper = New WallpaperConfig()
                    LogZeile = $"{Date.Now} - {source}: {String.Format(My.Resources.Log_File_Preview_Image_Settings_New_Default, Path.GetFileName(Image_Name))}"
                    Append_Application_LogZeile()
                Else
                    LogZeile = $"{Date.Now} - {source}: {String.Format(My.Resources.Log_File_Preview_Image_Settings_Loaded, Path.GetFileName(Image_Name))}"
                    Append_Application_LogZeile()
                End If
            End If
        Catch ex As Exception
            ' Kopiere beschädigte oder nicht lesbare Datei in eine Backup-Datei
            If File.Exists(configPath) Then
                Dim backupPath As String = Path.Combine(Path.GetDirectoryName(configPath), $"{Path.GetFileNameWithoutExtension(configPath)}.bak")
                File.Copy(configPath, backupPath, True)
            End If
            Current_Wallpaper = New WallpaperConfig()
            LogZeile = $"{Date.Now} - {source}: {String.Format(My.Resources.Log_File_Preview_Image_Settings_Error_Default, Path.GetFileName(Image_Name))}"
            Append_Application_LogZeile()
            ' False selects Current_Wallpaper, just reset to defaults, as the object to write.
            Save_Wallpaper_Config(source, Path.Combine(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive, Path.GetFileName(Image_Name)), False)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the preview settings for Image_Path and pushes them into the main form's controls.
    ''' Preview.isLoaded stays False for the whole update and becomes True at the end;
    ''' InternalUpdate is True only while the controls are written. Each out-of-range value is
    ''' corrected in Current_Preview itself before it reaches a control, so a later
    ''' Save_Values_To_Json stores the corrected value.
    ''' </summary>
    Public Shared Sub Update_Values_From_Image_Json(Image_Path As String)
        Preview.isLoaded = False
        Load_Preview_Config(My.Resources.Log_File_App, Image_Path)
        ' With a zero width or height no control is touched. The preview still counts as loaded
        ' below, and Current_Preview keeps whatever the load produced.
        If App_Json_Config_Manager.Current.Common_Wallpaper_Image_Size_Width > 0 AndAlso App_Json_Config_Manager.Current.Common_Wallpaper_Image_Size_Height > 0 Then
            InternalUpdate = True
            MainInstance.Chb_Integrate_Background_Image.Checked = Current_Preview.Use_This_Wallpaper
            Preview_Flip_Background_Horizontal = Current_Preview.Wallpaper_Image_FlipHorizontal
            Preview_Flip_Background_Vertical = Current_Preview.Wallpaper_Image_FlipVertical
            ' NumericUpDown.Value throws when set outside Minimum to Maximum, so each value is
            ' brought into a fixed range before it is assigned. Here anything outside 0 to 255
            ' becomes 128.
            If Current_Preview.Wallpaper_Image_Brightness < 0 OrElse Current_Preview.Wallpaper_Image_Brightness > 255 Then
                Current_Preview.Wallpaper_Image_Brightness = 128
            End If
            MainInstance.NuD_Wallpaper_Brightness.Value = Current_Preview.Wallpaper_Image_Brightness
            If Current_Preview.Wallpaper_Image_Shadow < 0 OrElse Current_Preview.Wallpaper_Image_Shadow > 255 Then
                Current_Preview.Wallpaper_Image_Shadow = 128
            End If
            MainInstance.NuD_Wallpaper_Shadow.Value = Current_Preview.Wallpaper_Image_Shadow
            If Current_Preview.Moon_Image_Moon_Brightness < 0 OrElse Current_Preview.Moon_Image_Moon_Brightness > 255 Then
                Current_Preview.Moon_Image_Moon_Brightness = 128
            End If
            MainInstance.NuD_Moon_Brightness.Value = Current_Preview.Moon_Image_Moon_Brightness
            If Current_Preview.Moon_Image_Moon_Shadow < 0 OrElse Current_Preview.Moon_Image_Moon_Shadow > 255 Then
                Current_Preview.Moon_Image_Moon_Shadow = 128
            End If
            MainInstance.NuD_Moon_Shadow.Value = Current_Preview.Moon_Image_Moon_Shadow
            ' Upper size limit is the smaller wallpaper side. For 1920 x 1080 the limit is 1080,
            ' so a stored size of 2000 becomes 1080 and a stored 30 becomes 50.
            Dim minDimension As Integer = Math.Min(App_Json_Config_Manager.Current.Common_Wallpaper_Image_Size_Width, App_Json_Config_Manager.Current.Common_Wallpaper_Image_Size_Height)
            If Current_Preview.Moon_Image_Moon_Size < 50 Then
                Current_Preview.Moon_Image_Moon_Size = 50
            End If
            If Current_Preview.Moon_Image_Moon_Size > minDimension Then
                Current_Preview.Moon_Image_Moon_Size = minDimension
            End If
            ' Minimum and Maximum are set before Value, so the clamped size is checked against the
            ' current wallpaper's range and not the range left by an earlier image.
            MainInstance.NuD_Moon_Size.Minimum = 50
            MainInstance.NuD_Moon_Size.Maximum = minDimension
            MainInstance.NuD_Moon_Size.Value = Current_Preview.Moon_Image_Moon_Size
            If Current_Preview.Moon_Image_Moon_Hue < 0 OrElse Current_Preview.Moon_Image_Moon_Hue > 255 Then
                Current_Preview.Moon_Image_Moon_Hue = 128
            End If
            MainInstance.NuD_Moon_Hue.Value = Current_Preview.Moon_Image_Moon_Hue

            ' Check boxes take the flags unchanged; only the numeric values are range-checked.
            MainInstance.Chb_Moon_Age.Checked = Current_Preview.Use_Manual_Moon_Age
            ' Age outside 0 to 29.53 is replaced by 14.76. A stored 31, for example, shows as
            ' 14.76 and is kept that way in Current_Preview.
            If Current_Preview.Manual_Moon_Image_Moon_Age < 0 OrElse Current_Preview.Manual_Moon_Image_Moon_Age > 29.53 Then
                Current_Preview.Manual_Moon_Image_Moon_Age = 14.76
            End If
            MainInstance.NuD_Moon_Age.Value = Current_Preview.Manual_Moon_Image_Moon_Age

            MainInstance.Chb_Moon_Rotation.Checked = Current_Preview.Use_Manual_Moon_Rotation
            ' Rotation outside 0 to 359 resets to 0 rather than wrapping, so 370 becomes 0, not
            ' 10.
            If Current_Preview.Manual_Moon_Image_Moon_Rotation < 0 OrElse Current_Preview.Manual_Moon_Image_Moon_Rotation > 359 Then
                Current_Preview.Manual_Moon_Image_Moon_Rotation = 0
            End If
            MainInstance.NuD_Moon_Rotation.Value = Current_Preview.Manual_Moon_Image_Moon_Rotation

            Dim minX As Integer = 0
            Dim minY As Integer = 0
            ' The moon position may be anywhere from 0 to the full width or height, edges
            ' included: 1920 x 1080 allows X from 0 to 1920 and Y from 0 to 1080.
            Dim maxX As Integer = App_Json_Config_Manager.Current.Common_Wallpaper_Image_Size_Width
            Dim maxY As Integer = App_Json_Config_Manager.Current.Common_Wallpaper_Image_Size_Height
            If Current_Preview.Moon_Image_Moon_Location_X < minX Then
                Current_Preview.Moon_Image_Moon_Location_X = minX
            End If
            If Current_Preview.Moon_Image_Moon_Location_X > maxX Then
                Current_Preview.Moon_Image_Moon_Location_X = maxX
            End If
            MainInstance.NuD_Moon_Location_X.Minimum = minX
            MainInstance.NuD_Moon_Location_X.Maximum = maxX
            MainInstance.NuD_Moon_Location_X.Value = Current_Preview.Moon_Image_Moon_Location_X
            MainInstance.HScroll_Preview_Moon_Location.Minimum = minX
            ' A WinForms scroll bar can only be moved up to Maximum - LargeChange + 1, so
            ' LargeChange - 1 is added. With width 1920 and LargeChange 10, Maximum becomes 1929
            ' and the thumb reaches 1920.
            MainInstance.HScroll_Preview_Moon_Location.Maximum = maxX + MainInstance.HScroll_Preview_Moon_Location.LargeChange - 1
            ' Value is set last because ScrollBar.Value also throws outside Minimum to Maximum.
            MainInstance.HScroll_Preview_Moon_Location.Value = Current_Preview.Moon_Image_Moon_Location_X
            MainInstance.Update_HScroll_Preview_Moon_Location_Tooltip()

            If Current_Preview.Moon_Image_Moon_Location_Y < minY Then
                Current_Preview.Moon_Image_Moon_Location_Y = minY
            End If
            If Current_Preview.Moon_Image_Moon_Location_Y > maxY Then
                Current_Preview.Moon_Image_Moon_Location_Y = maxY
            End If
            MainInstance.NuD_Moon_Location_Y.Minimum = minY
            MainInstance.NuD_Moon_Location_Y.Maximum = maxY
            MainInstance.NuD_Moon_Location_Y.Value = Current_Preview.Moon_Image_Moon_Location_Y
            MainInstance.VScroll_Preview_Moon_Location.Minimum = minY
            ' Same LargeChange allowance as the horizontal bar, so the vertical thumb reaches the
            ' full height.
            MainInstance.VScroll_Preview_Moon_Location.Maximum = maxY + MainInstance.VScroll_Preview_Moon_Location.LargeChange - 1
            MainInstance.VScroll_Preview_Moon_Location.Value = Current_Preview.Moon_Image_Moon_Location_Y
            MainInstance.Update_VScroll_Preview_Moon_Location_Tooltip()
            InternalUpdate = False
        End If
        ' These three steps run whether or not the controls were filled above.
        MainInstance.Update_Buttons_Preview(False)
        Preview.isLoaded = True
        Asked_Save_Image = False
    End Sub

    ''' <summary>
    ''' Performs the same control update as Update_Values_From_Image_Json, but the values come from
    ''' the application's default-moon settings already in memory; nothing is read from a per-image
    ''' JSON. Corrected values are written back into App_Json_Config_Manager.Current only, and
    ''' nothing is saved here. The integrate-background check box is not set.
    ''' </summary>
    Public Shared Sub Update_Values_From_Default_Moon_Json()
        Preview.isLoaded = False
        If App_Json_Config_Manager.Current.Common_Wallpaper_Image_Size_Width > 0 AndAlso App_Json_Config_Manager.Current.Common_Wallpaper_Image_Size_Height > 0 Then
            InternalUpdate = True
            ' The remembered default image path is replaced only when the configured file exists;
            ' otherwise the path from an earlier selection stays.
            If File.Exists(App_Json_Config_Manager.Current.Default_Moon_Image_Background_Image_Path) Then
                Current_Preview_Last_Selected_Default_Moon_Image_Path = App_Json_Config_Manager.Current.Default_Moon_Image_Background_Image_Path
            End If
            Preview_Flip_Background_Horizontal = App_Json_Config_Manager.Current.Default_Moon_Image_FlipHorizontal
            Preview_Flip_Background_Vertical = App_Json_Config_Manager.Current.Default_Moon_Image_FlipVertical
            ' Default_Moon_Image_Use_Resources_Background serves both as the combo box index and
            ' as the first argument to Save_Default_Moon_Image_To_Temp, which also gets the
            ' configured image path.
            MainInstance.Cob_Default_Moon_Wallpaper.SelectedIndex = App_Json_Config_Manager.Current.Default_Moon_Image_Use_Resources_Background
            WallpaperClassic.Save_Default_Moon_Image_To_Temp(App_Json_Config_Manager.Current.Default_Moon_Image_Use_Resources_Background, App_Json_Config_Manager.Current.Default_Moon_Image_Background_Image_Path)
            ' Brightness, shadow, size, hue, age, rotation and position use the same ranges and
            ' fallbacks as the per-image update.
            If App_Json_Config_Manager.Current.Default_Moon_Image_Wallpaper_Brightness < 0 OrElse App_Json_Config_Manager.Current.Default_Moon_Image_Wallpaper_Brightness > 255 Then
                App_Json_Config_Manager.Current.Default_Moon_Image_Wallpaper_Brightness = 128
            End If
            MainInstance.NuD_Wallpaper_Brightness.Value = App_Json_Config_Manager.Current.Default_Moon_Image_Wallpaper_Brightness
            If App_Json_Config_Manager.Current.Default_Moon_Image_Wallpaper_Shadow < 0 OrElse App_Json_Config_Manager.Current.Default_Moon_Image_Wallpaper_Shadow > 255 Then
                App_Json_Config_Manager.Current.Default_Moon_Image_Wallpaper_Shadow = 128
            End If
            MainInstance.NuD_Wallpaper_Shadow.Value = App_Json_Config_Manager.Current.Default_Moon_Image_Wallpaper_Shadow
            If App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Brightness < 0 OrElse App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Brightness > 255 Then
                App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Brightness = 128
            End If
            MainInstance.NuD_Moon_Brightness.Value = App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Brightness
            If App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Shadow < 0 OrElse App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Shadow > 255 Then
                App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Shadow = 128
            End If
            MainInstance.NuD_Moon_Shadow.Value = App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Shadow
            ' Size is held between 50 and the smaller side; 2560 x 1440, for example, caps it at
            ' 1440.
            Dim minDimension As Integer = Math.Min(App_Json_Config_Manager.Current.Common_Wallpaper_Image_Size_Width, App_Json_Config_Manager.Current.Common_Wallpaper_Image_Size_Height)
            If App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Size < 50 Then
                App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Size = 50
            End If
            If App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Size > minDimension Then
                App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Size = minDimension
            End If
            MainInstance.NuD_Moon_Size.Minimum = 50
            MainInstance.NuD_Moon_Size.Maximum = minDimension
            MainInstance.NuD_Moon_Size.Value = App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Size
            If App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Hue < 0 OrElse App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Hue > 255 Then
                App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Hue = 128
            End If
            MainInstance.NuD_Moon_Hue.Value = App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Hue

            MainInstance.Chb_Moon_Age.Checked = App_Json_Config_Manager.Current.Default_Moon_Image_Use_Manual_Moon_Age
            If App_Json_Config_Manager.Current.Default_Moon_Image_Manual_Moon_Age < 0 OrElse App_Json_Config_Manager.Current.Default_Moon_Image_Manual_Moon_Age > 29.53 Then
                App_Json_Config_Manager.Current.Default_Moon_Image_Manual_Moon_Age = 14.76
            End If
            MainInstance.NuD_Moon_Age.Value = App_Json_Config_Manager.Current.Default_Moon_Image_Manual_Moon_Age

            MainInstance.Chb_Moon_Rotation.Checked = App_Json_Config_Manager.Current.Default_Moon_Image_Use_Manual_Moon_Rotation
            If App_Json_Config_Manager.Current.Default_Moon_Image_Manual_Moon_Rotation < 0 OrElse App_Json_Config_Manager.Current.Default_Moon_Image_Manual_Moon_Rotation > 359 Then
                App_Json_Config_Manager.Current.Default_Moon_Image_Manual_Moon_Rotation = 0
            End If
            MainInstance.NuD_Moon_Rotation.Value = App_Json_Config_Manager.Current.Default_Moon_Image_Manual_Moon_Rotation

            Dim minX As Integer = 0
            Dim minY As Integer = 0
            ' Position bounds and the scroll bar LargeChange allowance below match the per-image
            ' update.
            Dim maxX As Integer = App_Json_Config_Manager.Current.Common_Wallpaper_Image_Size_Width
            Dim maxY As Integer = App_Json_Config_Manager.Current.Common_Wallpaper_Image_Size_Height
            If App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Location_X < minX Then
                App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Location_X = minX
            End If
            If App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Location_X > maxX Then
                App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Location_X = maxX
            End If
            MainInstance.NuD_Moon_Location_X.Minimum = minX
            MainInstance.NuD_Moon_Location_X.Maximum = maxX
            MainInstance.NuD_Moon_Location_X.Value = App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Location_X
            MainInstance.HScroll_Preview_Moon_Location.Minimum = minX
            MainInstance.HScroll_Preview_Moon_Location.Maximum = maxX + MainInstance.HScroll_Preview_Moon_Location.LargeChange - 1
            MainInstance.HScroll_Preview_Moon_Location.Value = App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Location_X
            MainInstance.Update_HScroll_Preview_Moon_Location_Tooltip()

            If App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Location_Y < minY Then
                App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Location_Y = minY
            End If
            If App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Location_Y > maxY Then
                App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Location_Y = maxY
            End If
            MainInstance.NuD_Moon_Location_Y.Minimum = minY
            MainInstance.NuD_Moon_Location_Y.Maximum = maxY
            MainInstance.NuD_Moon_Location_Y.Value = App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Location_Y
            MainInstance.VScroll_Preview_Moon_Location.Minimum = minY
            MainInstance.VScroll_Preview_Moon_Location.Maximum = maxY + MainInstance.VScroll_Preview_Moon_Location.LargeChange - 1
            MainInstance.VScroll_Preview_Moon_Location.Value = App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Location_Y
            MainInstance.Update_VScroll_Preview_Moon_Location_Tooltip()
            InternalUpdate = False
        End If
        ' As in the per-image version, these steps also run when the wallpaper size is unknown and
        ' every control was left untouched.
        MainInstance.Update_Buttons_Preview(False)
        Preview.isLoaded = True
        Asked_Save_Image = False
    End Sub

    ''' <summary>
    ''' Copies the form's control values into one of two targets and saves them. When the preview
    ''' shows the default moon wallpaper, the target is the app's default-moon settings; otherwise
    ''' it is Current_Preview, written as JSON beside imageFile_path. The default branch returns
    ''' True whatever its save does. The per-image branch returns the result of
    ''' Save_Wallpaper_Config.
    ''' </summary>
    Public Shared Function Save_Values_To_Json(source As String, imageFile_path As String) As Boolean
        Dim result As Boolean = False

        ' Nothing is saved unless Limiter is -1. In that case the method returns False but still
        ' refreshes the preview buttons.
        If Limiter = -1 Then
            If Preview_Shows_Default_Moon_Wallpaper Then
                ' Fields are copied one by one. CInt and CDbl convert the Decimal Value of each
                ' NumericUpDown, and CInt rounds half to even.
                App_Json_Config_Manager.Current.Default_Moon_Image_Background_Image_Path = Current_Preview_Last_Selected_Default_Moon_Image_Path
                App_Json_Config_Manager.Current.Default_Moon_Image_Use_Resources_Background = MainInstance.Cob_Default_Moon_Wallpaper.SelectedIndex
                App_Json_Config_Manager.Current.Default_Moon_Image_FlipHorizontal = Preview_Flip_Background_Horizontal
                App_Json_Config_Manager.Current.Default_Moon_Image_FlipVertical = Preview_Flip_Background_Vertical

                App_Json_Config_Manager.Current.Default_Moon_Image_Wallpaper_Brightness = CInt(MainInstance.NuD_Wallpaper_Brightness.Value)
                App_Json_Config_Manager.Current.Default_Moon_Image_Wallpaper_Shadow = CInt(MainInstance.NuD_Wallpaper_Shadow.Value)
                App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Brightness = CInt(MainInstance.NuD_Moon_Brightness.Value)
                App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Shadow = CInt(MainInstance.NuD_Moon_Shadow.Value)
                App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Location_X = CInt(MainInstance.NuD_Moon_Location_X.Value)
                App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Location_Y = CInt(MainInstance.NuD_Moon_Location_Y.Value)
                App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Size = CInt(MainInstance.NuD_Moon_Size.Value)
                App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Hue = CInt(MainInstance.NuD_Moon_Hue.Value)
                App_Json_Config_Manager.Current.Default_Moon_Image_Manual_Moon_Age = CDbl(MainInstance.NuD_Moon_Age.Value)
                App_Json_Config_Manager.Current.Default_Moon_Image_Manual_Moon_Rotation = CDbl(MainInstance.NuD_Moon_Rotation.Value)
                App_Json_Config_Manager.Current.Default_Moon_Image_Use_Manual_Moon_Age = MainInstance.Chb_Moon_Age.Checked
                App_Json_Config_Manager.Current.Default_Moon_Image_Use_Manual_Moon_Rotation = MainInstance.Chb_Moon_Rotation.Checked
                ' result becomes True below whatever this save does.
                App_Json_Config_Manager.Save("Save_Values_To_Json_Default_Moon_Wallpaper")
                Preview_Image_Has_Been_Changed = False
                result = True
            Else
                ' Without a loaded per-image config there is nothing to fill. A Yes/No box is
                ' shown, but False is returned whichever button is chosen, and this early Return
                ' skips the button refresh at the end.
                If Current_Preview Is Nothing Then
                    Dim Form_Message As New Form_MessageBox
                    Form_Message.Initialisiere(My.Resources.Error_Save_Values_To_Json_Info, My.Resources.Error_Save_Values_To_Json_Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question, 0, False)
                    Form_Message.Dispose()
                    Return False
                Else
                    ' All fifteen fields of WallpaperConfig are overwritten from the controls, so
                    ' the saved JSON matches exactly what the controls show.
                    Current_Preview.Use_This_Wallpaper = MainInstance.Chb_Integrate_Background_Image.Checked
                    Current_Preview.Wallpaper_Image_FlipHorizontal = Preview_Flip_Background_Horizontal
                    Current_Preview.Wallpaper_Image_FlipVertical = Preview_Flip_Background_Vertical
                    Current_Preview.Wallpaper_Image_Brightness = CInt(MainInstance.NuD_Wallpaper_Brightness.Value)
                    Current_Preview.Wallpaper_Image_Shadow = CInt(MainInstance.NuD_Wallpaper_Shadow.Value)
                    Current_Preview.Moon_Image_Moon_Location_X = CInt(MainInstance.NuD_Moon_Location_X.Value)
                    Current_Preview.Moon_Image_Moon_Location_Y = CInt(MainInstance.NuD_Moon_Location_Y.Value)
                    Current_Preview.Moon_Image_Moon_Size = CInt(MainInstance.NuD_Moon_Size.Value)
                    Current_Preview.Moon_Image_Moon_Brightness = CInt(MainInstance.NuD_Moon_Brightness.Value)
                    Current_Preview.Moon_Image_Moon_Shadow = CInt(MainInstance.NuD_Moon_Shadow.Value)
                    Current_Preview.Moon_Image_Moon_Hue = CInt(MainInstance.NuD_Moon_Hue.Value)
                    Current_Preview.Manual_Moon_Image_Moon_Rotation = CDbl(MainInstance.NuD_Moon_Rotation.Value)
                    Current_Preview.Manual_Moon_Image_Moon_Age = CDbl(MainInstance.NuD_Moon_Age.Value)
                    Current_Preview.Use_Manual_Moon_Rotation = MainInstance.Chb_Moon_Rotation.Checked
                    Current_Preview.Use_Manual_Moon_Age = MainInstance.Chb_Moon_Age.Checked
                    ' The JSON goes beside imageFile_path, which need not be in the archive. True
                    ' tells Save_Wallpaper_Config to serialize Current_Preview.
                    result = Save_Wallpaper_Config(source, imageFile_path, True)
                    ' The changed flag is cleared even when the save returned False.
                    Preview_Image_Has_Been_Changed = False
                End If
            End If
        End If
        MainInstance.Update_Buttons_Preview(False)
        Return result
    End Function

    ''' <summary>
    ''' Returns False when the image file does not exist or the write fails, 50 failed attempts
    ''' included, which is logged. A skip by WarteAufLaufwerk returns True.
    ''' </summary>
    Public Shared Function Save_Wallpaper_Config(source As String, imageFile_Path As String, savePreview As Boolean) As Boolean
        ' No settings file is ever written for an image file that does not exist.
        If Not File.Exists(imageFile_Path) Then
            Return False
        End If
        ' The JSON sits in the image's own folder under the image's base name, so ...\moon.jpg
        ' gives ...\moon.json.
        Dim configPath As String = Path.Combine(Path.GetDirectoryName(imageFile_Path), $"{Path.GetFileNameWithoutExtension(imageFile_Path)}.json")
        Try
            If Not Directory.Exists(Path.GetDirectoryName(configPath)) Then
                Directory.CreateDirectory(Path.GetDirectoryName(configPath))
            End If

            If Not WarteAufLaufwerk(configPath) Then
                Return True
            End If
            ' Up to 50 writes, 100 ms apart. The last IOException goes on to the log below.
            For versuch As Integer = 1 To 50
                Try
                    ' savePreview only picks which shared object is written. The path is the same
                    ' either way, so the preview and the wallpaper settings of one image share one
                    ' JSON file.
                    If savePreview Then
                        Save_Preview_Json_Internal(configPath)
                    Else
                        Save_Wallpaper_Json_Internal(configPath)
                    End If
                    ' Erfolg, aus der Schleife rausgehen
                    Exit For
                Catch ex As IOException When versuch < 50
                    ' Zugriff verweigert oder Datei ist in Benutzung, warte 100 ms
                    Threading.Thread.Sleep(100)
                End Try
            Next
        Catch ex As Exception
            ' Reached by any non-IO error, by an IOException on the 50th attempt, or by a failure
            ' while creating the folder. The message names the JSON path.
            LogZeile = $"{Date.Now} - {source}: {String.Format(My.Resources.Error_Saving_Wallpaper_Json, configPath, ex.Message)}"
            Append_Application_LogZeile()
            Return False
        End Try
        Return True
    End Function

    Private Shared Sub Save_Preview_Json_Internal(config_Path As String)
        ' A Current_Preview of Nothing is written as the JSON literal null, which the load methods
        ' read back as Nothing and then replace with defaults.
        Dim json As String = JsonConvert.SerializeObject(Current_Preview, Formatting.Indented)
        File.WriteAllText(config_Path, json)
        ' Logged under the manual source, whatever source the caller of Save_Wallpaper_Config
        ' passed.
        LogZeile = $"{Date.Now} - {My.Resources.Log_File_Manual}: {String.Format(My.Resources.Log_File_Preview_Image_Settings_Saved, config_Path)}"
        Append_Application_LogZeile()
    End Sub

    Private Shared Sub Save_Wallpaper_Json_Internal(config_Path As String)
        ' Same as the preview writer but serializes Current_Wallpaper.
        Dim json As String = JsonConvert.SerializeObject(Current_Wallpaper, Formatting.Indented)
        File.WriteAllText(config_Path, json)
        LogZeile = $"{Date.Now} - {My.Resources.Log_File_Manual}: {String.Format(My.Resources.Log_File_Preview_Image_Settings_Saved, config_Path)}"
        Append_Application_LogZeile()
    End Sub

    ''' <summary>
    ''' Asks how to apply one control's setting to every image in WallpaperImagesList, then hands
    ''' off to Do_Change_All. Control_Nummer picks the setting: 1, 2, 13, 14 and 23 are toggles, and
    ''' 3 to 12 are numeric.
    ''' </summary>
    Public Shared Sub Update_Single_NUD_Setting_In_JsonFiles(folderPath As String, Control_Nummer As Integer)
        If Not Directory.Exists(folderPath) Then Exit Sub
        ' offset holds the raw text from the input box and iOffset the number taken from it.
        Dim offset As String = "0"
        Dim iOffset As Integer = 0
        ' The prompt is skipped for the toggle numbers. Whether to prompt is decided by the shared
        ' selected_Control, while the parsing below goes by Control_Nummer.
        If (selected_Control <> 1) AndAlso (selected_Control <> 2) AndAlso (selected_Control <> 13) AndAlso (selected_Control <> 14) AndAlso (selected_Control <> 23) Then
            Dim Form_Input As New Form_InputBox
            offset = Form_Input.Initialisiere(My.Resources.Question_Use_Offset_Info, My.Resources.Question_Use_Offset_Title, "0", "", 0)
            Form_Input.Dispose()
        End If
        ' An empty answer from the input box ends the method with nothing changed. When the prompt
        ' is skipped, offset keeps the "0" set above.
        If String.IsNullOrEmpty(offset) Then Exit Sub
        Select Case Control_Nummer
            ' Only the numeric settings read an offset; for toggles iOffset stays 0. An offset of
            ' 0 means copy the control's value to every image. Any other number is added to each
            ' image's stored value.
            Case 3 To 12
                iOffset = Extrahiere_Zahl_Aus_String(offset)
        End Select

        Dim message As String = ""
        ' For a copy, the confirmation text names the control's value; for a shift it names the
        ' offset. Both include the image count.
        If iOffset = 0 Then
            message = String.Format(My.Resources.Question_Set_All_Images_To_Control_Setting_Info_0, Get_Control_Value_From_Number(selected_Control), Set_HSc_Fast_Settings_Label_From_Number(selected_Control), CStr(WallpaperImagesList.Count))
        Else
            message = String.Format(My.Resources.Question_Set_All_Images_To_Control_Setting_Info_Offset, CStr(iOffset), Set_HSc_Fast_Settings_Label_From_Number(selected_Control), CStr(WallpaperImagesList.Count))
        End If

        Dim Form_Message As New Form_MessageBox
        Dim result As DialogResult = Form_Message.Initialisiere(message, My.Resources.Question_Set_All_Images_To_Control_Setting_Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question, 0, False)
        Form_Message.Dispose()
        ' After the files change, the preview is redrawn and the list selection refreshed.
        If result = DialogResult.Yes Then
            Do_Change_All(folderPath, Control_Nummer, iOffset)
            Preview.UpdateWallpaperPreview(True, False)
            Select_Cob_Wallpaper_List_Preview()
        End If
    End Sub

    ''' <summary>
    ''' Rewrites one setting in the JSON of each image in WallpaperImagesList. folderPath is only
    ''' checked to exist; the files are found from each list entry's FullPath. Each existing JSON is
    ''' parsed as a JObject and copied to .bak before it is edited, and an image with no JSON gets
    ''' one built from WallpaperConfig defaults. Only real value changes are counted.
    ''' </summary>
    Private Shared Sub Do_Change_All(folderPath As String, Control_Nummer As Integer, offset As Integer)
        Dim counter As Integer = 0
        Dim counter_Changed As Integer = 0
        Dim configPath As String = ""
        Dim imageFileName As String = ""
        Dim backupPath As String = ""
        ' One defaults instance serves every image that has no JSON. JObject.FromObject builds a
        ' new JObject from it each time, so an edit for one image does not carry over to the next.
        Dim defaultConfig As New WallpaperConfig
        Dim jsonObject As JObject
        Dim message_text As String = ""
        Dim collection_text As String = ""
        Dim log_text As String = ""
        If Directory.Exists(folderPath) Then
            Cursor.Current = Cursors.WaitCursor
            ' The archive watcher is switched off while the files are written and rebuilt and
            ' re-enabled after the loop, so these writes raise no watcher events.
            Wallpaper_Archieve_FileWatcher.EnableRaisingEvents = False
            Deactivate_Wallpaper_Archieve_FileWatcher()
            MainInstance.Show_Panel_Disable_GUI(" ")
            For counter = 0 To WallpaperImagesList.Count - 1
                ' Name comes from FileName and folder from FullPath: moon.jpg in the archive gives
                ' moon.json there, and the backup below is moon.bak.
                imageFileName = $"{Path.GetFileNameWithoutExtension(WallpaperImagesList(counter).FileName)}.json"
                configPath = Path.Combine(Path.GetDirectoryName(WallpaperImagesList(counter).FullPath), imageFileName)
                backupPath = Path.Combine(Path.GetDirectoryName(configPath), $"{Path.GetFileNameWithoutExtension(imageFileName)}.bak")
                Try
                    If File.Exists(configPath) Then
                        ' Parsing runs before the backup. A file that fails to parse is therefore
                        ' neither backed up nor rewritten; the Catch reports it and the loop goes
                        ' on.
                        jsonObject = JObject.Parse(File.ReadAllText(configPath))
                        ' Kopiere die Originaldatei in die Backup-Datei
                        File.Copy(configPath, backupPath, True)
                        ' Status text when the value turns out equal; it is replaced below if the
                        ' value changes.
                        message_text = My.Resources.Info_Please_Wait_Changing_Image_Settings_Remains
                    Else
                        jsonObject = JObject.FromObject(defaultConfig)
                        ' A new file keeps the Created status unless its default value then
                        ' differs from the target.
                        message_text = My.Resources.Info_Please_Wait_Changing_Image_Settings_Created
                    End If
                    Select Case Control_Nummer
                        Case 1
                            ' Toggles copy the current form state; a file that already matches is
                            ' not counted as changed.
                            If CBool(jsonObject("Wallpaper_Image_FlipHorizontal")) <> Preview_Flip_Background_Horizontal Then
                                jsonObject("Wallpaper_Image_FlipHorizontal") = Preview_Flip_Background_Horizontal
                                counter_Changed += 1
                                message_text = My.Resources.Info_Please_Wait_Changing_Image_Settings_Changed
                            End If
                        Case 2
                            If CBool(jsonObject("Wallpaper_Image_FlipVertical")) <> Preview_Flip_Background_Vertical Then
                                jsonObject("Wallpaper_Image_FlipVertical") = Preview_Flip_Background_Vertical
                                counter_Changed += 1
                                message_text = My.Resources.Info_Please_Wait_Changing_Image_Settings_Changed
                            End If
                        Case 3
                            Dim value As Integer = 0
                            ' Offset 0 copies the control value. Otherwise the offset shifts the
                            ' stored value and the result is clamped to 0 through the control's
                            ' Maximum. Stored 200 with offset 100 and Maximum 255 gives 300, which
                            ' becomes 255; stored 30 with offset -50 gives -20, which becomes 0.
                            If offset = 0 Then
                                value = CInt(MainInstance.NuD_Wallpaper_Brightness.Value)
                            Else
                                value = CInt(jsonObject("Wallpaper_Image_Brightness")) + offset
                                If value < 0 Then
                                    value = 0
                                ElseIf value > MainInstance.NuD_Wallpaper_Brightness.Maximum Then
                                    value = CInt(MainInstance.NuD_Wallpaper_Brightness.Maximum)
                                End If
                            End If
                            ' A value equal to the stored one is not counted and keeps the status
                            ' text set above.
                            If CInt(jsonObject("Wallpaper_Image_Brightness")) <> value Then
                                jsonObject("Wallpaper_Image_Brightness") = value
                                counter_Changed += 1
                                message_text = My.Resources.Info_Please_Wait_Changing_Image_Settings_Changed
                            End If
                        Case 4
                            Dim value As Integer = 0
                            If offset = 0 Then
                                value = CInt(MainInstance.NuD_Wallpaper_Shadow.Value)
                            Else
                                value = CInt(jsonObject("Wallpaper_Image_Shadow")) + offset
                                If value < 0 Then
                                    value = 0
                                ElseIf value > MainInstance.NuD_Wallpaper_Shadow.Maximum Then
                                    value = CInt(MainInstance.NuD_Wallpaper_Shadow.Maximum)
                                End If
                            End If
                            If CInt(jsonObject("Wallpaper_Image_Shadow")) <> value Then
                                jsonObject("Wallpaper_Image_Shadow") = value
                                counter_Changed += 1
                                message_text = My.Resources.Info_Please_Wait_Changing_Image_Settings_Changed
                            End If
                        Case 5
                            Dim value As Integer = 0
                            If offset = 0 Then
                                value = CInt(MainInstance.NuD_Moon_Size.Value)
                            Else
                                ' A size shift is clamped at 0, not at the minimum of 50 that the
                                ' Update methods use. A result under 50 is raised to 50 in memory
                                ' when that image is next shown.
                                value = CInt(jsonObject("Moon_Image_Moon_Size")) + offset
                                If value < 0 Then
                                    value = 0
                                ElseIf value > MainInstance.NuD_Moon_Size.Maximum Then
                                    value = CInt(MainInstance.NuD_Moon_Size.Maximum)
                                End If
                            End If
                            If CInt(jsonObject("Moon_Image_Moon_Size")) <> value Then
                                jsonObject("Moon_Image_Moon_Size") = value
                                counter_Changed += 1
                                message_text = My.Resources.Info_Please_Wait_Changing_Image_Settings_Changed
                            End If
                        Case 6
                            Dim value As Integer = 0
                            If offset = 0 Then
                                value = CInt(MainInstance.NuD_Moon_Brightness.Value)
                            Else
                                value = CInt(jsonObject("Moon_Image_Moon_Brightness")) + offset
                                If value < 0 Then
                                    value = 0
                                ElseIf value > MainInstance.NuD_Moon_Brightness.Maximum Then
                                    value = CInt(MainInstance.NuD_Moon_Brightness.Maximum)
                                End If
                            End If
                            If CInt(jsonObject("Moon_Image_Moon_Brightness")) <> value Then
                                jsonObject("Moon_Image_Moon_Brightness") = value
                                counter_Changed += 1
                                message_text = My.Resources.Info_Please_Wait_Changing_Image_Settings_Changed
                            End If
                        Case 7
                            Dim value As Integer = 0
                            If offset = 0 Then
                                value = CInt(MainInstance.NuD_Moon_Shadow.Value)
                            Else
                                value = CInt(jsonObject("Moon_Image_Moon_Shadow")) + offset
                                If value < 0 Then
                                    value = 0
                                ElseIf value > MainInstance.NuD_Moon_Shadow.Maximum Then
                                    value = CInt(MainInstance.NuD_Moon_Shadow.Maximum)
                                End If
                            End If
                            If CInt(jsonObject("Moon_Image_Moon_Shadow")) <> value Then
                                jsonObject("Moon_Image_Moon_Shadow") = value
                                counter_Changed += 1
                                message_text = My.Resources.Info_Please_Wait_Changing_Image_Settings_Changed
                            End If
                        Case 8
                            Dim value As Integer = 0
                            If offset = 0 Then
                                value = CInt(MainInstance.NuD_Moon_Location_X.Value)
                            Else
                                ' Position shifts are clamped to 0 through the NumericUpDown
                                ' Maximum, which the last Update call set to the wallpaper width
                                ' or height.
                                value = CInt(jsonObject("Moon_Image_Moon_Location_X")) + offset
                                If value < 0 Then
                                    value = 0
                                ElseIf value > MainInstance.NuD_Moon_Location_X.Maximum Then
                                    value = CInt(MainInstance.NuD_Moon_Location_X.Maximum)
                                End If
                            End If
                            If CInt(jsonObject("Moon_Image_Moon_Location_X")) <> value Then
                                jsonObject("Moon_Image_Moon_Location_X") = value
                                counter_Changed += 1
                                message_text = My.Resources.Info_Please_Wait_Changing_Image_Settings_Changed
                            End If
                        Case 9
                            Dim value As Integer = 0
                            If offset = 0 Then
                                value = CInt(MainInstance.NuD_Moon_Location_Y.Value)
                            Else
                                value = CInt(jsonObject("Moon_Image_Moon_Location_Y")) + offset
                                If value < 0 Then
                                    value = 0
                                ElseIf value > MainInstance.NuD_Moon_Location_Y.Maximum Then
                                    value = CInt(MainInstance.NuD_Moon_Location_Y.Maximum)
                                End If
                            End If
                            If CInt(jsonObject("Moon_Image_Moon_Location_Y")) <> value Then
                                jsonObject("Moon_Image_Moon_Location_Y") = value
                                counter_Changed += 1
                                message_text = My.Resources.Info_Please_Wait_Changing_Image_Settings_Changed
                            End If
                        Case 10
                            Dim value As Double = 0
                            If offset = 0 Then
                                value = CDbl(MainInstance.NuD_Moon_Rotation.Value)
                            Else
                                ' Rotation is a Double. A shift past the Maximum is cut off there
                                ' and not wrapped, so 350 plus 20 gives the control's Maximum, not
                                ' 10.
                                value = CDbl(jsonObject("Manual_Moon_Image_Moon_Rotation")) + offset
                                If value < 0 Then
                                    value = 0
                                ElseIf value > CDbl(MainInstance.NuD_Moon_Rotation.Maximum) Then
                                    value = CDbl(MainInstance.NuD_Moon_Rotation.Maximum)
                                End If
                            End If
                            If CDbl(jsonObject("Manual_Moon_Image_Moon_Rotation")) <> value Then
                                jsonObject("Manual_Moon_Image_Moon_Rotation") = value
                                counter_Changed += 1
                                message_text = My.Resources.Info_Please_Wait_Changing_Image_Settings_Changed
                            End If
                        Case 11
                            Dim value As Integer = 0
                            If offset = 0 Then
                                value = CInt(MainInstance.NuD_Moon_Hue.Value)
                            Else
                                value = CInt(jsonObject("Moon_Image_Moon_Hue")) + offset
                                If value < 0 Then
                                    value = 0
                                ElseIf value > MainInstance.NuD_Moon_Hue.Maximum Then
                                    value = CInt(MainInstance.NuD_Moon_Hue.Maximum)
                                End If
                            End If
                            If CInt(jsonObject("Moon_Image_Moon_Hue")) <> value Then
                                jsonObject("Moon_Image_Moon_Hue") = value
                                counter_Changed += 1
                                message_text = My.Resources.Info_Please_Wait_Changing_Image_Settings_Changed
                            End If
                        Case 12
                            Dim value As Double = 0
                            If offset = 0 Then
                                value = CDbl(MainInstance.NuD_Moon_Age.Value)
                            Else
                                ' Age shifts are clamped the same way in Double; 28 plus 5, for
                                ' example, stops at the age control's Maximum.
                                value = CDbl(jsonObject("Manual_Moon_Image_Moon_Age")) + offset
                                If value < 0 Then
                                    value = 0
                                ElseIf value > CDbl(MainInstance.NuD_Moon_Age.Maximum) Then
                                    value = CDbl(MainInstance.NuD_Moon_Age.Maximum)
                                End If
                            End If
                            If CDbl(jsonObject("Manual_Moon_Image_Moon_Age")) <> value Then
                                jsonObject("Manual_Moon_Image_Moon_Age") = value
                                counter_Changed += 1
                                message_text = My.Resources.Info_Please_Wait_Changing_Image_Settings_Changed
                            End If
                        Case 13
                            ' Numbers 13, 14 and 23 copy check box states and never read an
                            ' offset.
                            If CBool(jsonObject("Use_Manual_Moon_Age")) <> MainInstance.Chb_Moon_Age.Checked Then
                                jsonObject("Use_Manual_Moon_Age") = MainInstance.Chb_Moon_Age.Checked
                                counter_Changed += 1
                                message_text = My.Resources.Info_Please_Wait_Changing_Image_Settings_Changed
                            End If
                        Case 14
                            If CBool(jsonObject("Use_Manual_Moon_Rotation")) <> MainInstance.Chb_Moon_Rotation.Checked Then
                                jsonObject("Use_Manual_Moon_Rotation") = MainInstance.Chb_Moon_Rotation.Checked
                                counter_Changed += 1
                                message_text = My.Resources.Info_Please_Wait_Changing_Image_Settings_Changed
                            End If
                        Case 23
                            If CBool(jsonObject("Use_This_Wallpaper")) <> MainInstance.Chb_Integrate_Background_Image.Checked Then
                                jsonObject("Use_This_Wallpaper") = MainInstance.Chb_Integrate_Background_Image.Checked
                                counter_Changed += 1
                                message_text = My.Resources.Info_Please_Wait_Changing_Image_Settings_Changed
                            End If
                    End Select
                    ' Every image that gets this far is written, changed or not. Unchanged files
                    ' are reformatted, and images without a JSON get a new one.
                    File.WriteAllText(configPath, jsonObject.ToString(Formatting.Indented))
                    ' counter + 1 gives a 1-based position, such as 3 of 40.
                    collection_text = String.Format(My.Resources.Info_Please_Wait_Changing_Image_Settings_Info, counter + 1, WallpaperImagesList.Count, """" & imageFileName & """", message_text)
                    log_text = $"{Date.Now} - {My.Resources.Log_File_Manual}: {String.Format(My.Resources.Info_Please_Wait_Changing_Image_Settings_Log_Info, """" & imageFileName & """", message_text)}"
                Catch ex As Exception
                    collection_text = String.Format(My.Resources.Info_Please_Wait_Changing_Image_Settings_Error, """" & imageFileName & """", ex.Message)
                    log_text = $"{Date.Now} - {My.Resources.Log_File_Manual}: {String.Format(My.Resources.Info_Please_Wait_Changing_Image_Settings_Log_Error, """" & imageFileName & """", ex.Message)}"
                End Try
                ' The panel text and log line are produced for every image, on success or failure.
                MainInstance.Show_Text_In_Disable_GUI_Panel(collection_text, 28)
                LogZeile = log_text
                Append_Application_LogZeile()

                ' DoEvents lets the form repaint the panel between files, since the loop runs on
                ' the UI thread.
                Application.DoEvents()
            Next
            MainInstance.Show_Panel_Disable_GUI("")
            Init_Wallpaper_Archieve_FileWatcher()
            Wallpaper_Archieve_FileWatcher.EnableRaisingEvents = True
            Cursor.Current = Cursors.Default
            Dim Form_Message As New Form_MessageBox
            ' After the For loop, VB leaves counter one past its last value, which equals
            ' WallpaperImagesList.Count. The summary therefore reads changed out of all images,
            ' such as 12 of 40, and 0 of 0 for an empty list.
            Form_Message.Initialisiere(String.Format(My.Resources.Info_Change_All, CStr(counter_Changed), CStr(counter)), String.Format(My.Resources.Program_Information_Title, Program_Title), MessageBoxButtons.OK, MessageBoxIcon.Information, 0, False)
            Form_Message.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Offers to restore every .bak in folderPath over its JSON. Control_Nummer is not read, so all
    ''' backups are restored, whichever setting produced them. When there is no .bak at all, an
    ''' error box is shown and nothing else happens.
    ''' </summary>
    Public Shared Sub Discard_Single_NUD_Setting_In_JsonFiles(folderPath As String, Control_Nummer As Integer)
        If Not Directory.Exists(folderPath) Then Exit Sub
        ' Suche nach allen .bak-Dateien im Verzeichnis
        Dim backupFiles As String() = Directory.GetFiles(folderPath, "*.bak", SearchOption.TopDirectoryOnly)
        Dim Form_Message As New Form_MessageBox
        If backupFiles.Count = 0 Then
            Form_Message.Initialisiere(My.Resources.Error_Discard_ChangesAll_Images_To_Control_Setting_Info, My.Resources.Question_Set_All_Images_To_Control_Setting_Title, MessageBoxButtons.OK, MessageBoxIcon.Error, 0, False)
            Form_Message.Dispose()
            Exit Sub
        End If
        ' The question shows how many backups were found; Do_Discard_All lists them again.
        Dim result As DialogResult = Form_Message.Initialisiere(String.Format(My.Resources.Question_Discard_ChangesAll_Images_To_Control_Setting_Info, CStr(backupFiles.Count)), My.Resources.Question_Set_All_Images_To_Control_Setting_Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question, 0, False)
        Form_Message.Dispose()
        If result = DialogResult.Yes Then
            Cursor.Current = Cursors.WaitCursor
            Application.DoEvents()
            MainInstance.Show_Panel_Disable_GUI(" ")
            Do_Discard_All(folderPath)
            Cursor.Current = Cursors.Default
            MainInstance.Show_Panel_Disable_GUI("")
            ' The preview and list are refreshed so that the restored values show.
            Preview.UpdateWallpaperPreview(True, False)
            Select_Cob_Wallpaper_List_Preview()
        End If
    End Sub

    ''' <summary>
    ''' Copies each name.bak over name.json in the same folder. The .bak files are kept, so a second
    ''' restore copies the same content again, and a later Do_Change_All overwrites them with the
    ''' then current JSON.
    ''' </summary>
    Private Shared Sub Do_Discard_All(folderPath As String)
        ' Listed again here, so backups created or removed since the question are included or left
        ' out.
        Dim backupFiles As String() = Directory.GetFiles(folderPath, "*.bak", SearchOption.TopDirectoryOnly)
        Dim counter As Integer = 0
        Dim restored As Integer = 0
        For Each backupFile As String In backupFiles
            Try
                counter += 1
                MainInstance.Show_Text_In_Disable_GUI_Panel(String.Format(My.Resources.Info_Please_Wait_Changing_Image_Settings_Info, counter, backupFiles.Count) & " ...", 28)
                ' Maps moon.bak to moon.json in the same folder. The copy with overwrite also
                ' creates the JSON when it no longer exists.
                Dim jsonFilePath As String = Path.Combine(Path.GetDirectoryName(backupFile), $"{Path.GetFileNameWithoutExtension(backupFile)}.json")
                ' A failed copy is skipped silently; only restored files are counted for the summary.
                File.Copy(backupFile, jsonFilePath, True) ' Überschreibe die vorhandene .json-Datei mit der .bak-Datei
                restored += 1
            Catch ex As Exception

            End Try
            Application.DoEvents()
        Next
        Dim Form_Message As New Form_MessageBox
        Form_Message.Initialisiere(String.Format(My.Resources.Info_Change_All, Str(restored)), String.Format(My.Resources.Program_Information_Title, Program_Title), MessageBoxButtons.OK, MessageBoxIcon.Information, 0, False)
        Form_Message.Dispose()
    End Sub

    ''' <summary>
    ''' Removes the key Moon_Image_Moon_Age, which WallpaperConfig does not declare, from every
    ''' .json directly in folderPath. folderPath must exist, because GetFiles runs before any check.
    ''' Each file is rewritten with indentation even when the key was absent. Files that fail to
    ''' read or parse are skipped silently, and no backup is made.
    ''' </summary>
    Public Shared Sub Clean_All(folderPath As String)
        Dim jsonFiles As String() = Directory.GetFiles(folderPath, "*.json", SearchOption.TopDirectoryOnly)
        Dim counter As Integer = 0
        MainInstance.Show_Panel_Disable_GUI(" ")
        For Each jsonFile As String In jsonFiles
            Try
                counter += 1
                MainInstance.Show_Text_In_Disable_GUI_Panel(String.Format(My.Resources.Info_Please_Wait_Changing_Image_Settings_Info, counter, jsonFiles.Count) & " ...", 28)

                Dim jsonObject As JObject = JObject.Parse(File.ReadAllText(jsonFile))

                ' Entferne den Eigenschaftsnamen aus dem JObject
                jsonObject.Remove("Moon_Image_Moon_Age")

                ' Speichere die geänderte JSON-Datei
                File.WriteAllText(jsonFile, jsonObject.ToString(Formatting.Indented))

            Catch ex As Exception

            End Try
        Next
        MainInstance.Show_Panel_Disable_GUI("")

    End Sub

End Class
