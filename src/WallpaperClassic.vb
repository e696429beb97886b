' Composes and applies the desktop wallpaper. It picks a background (the current one, the
' previous, next or a random image from WallpaperImagesList, or the default moon background), has
' the moon composition code render it to a BMP in the temp folder, and applies the result through
' SystemParametersInfo. The timer path runs in this order: Update_Wallpaper_Due_Timer, then
' Check_Wallpaper_Change, Change_Wallpaper, Create_And_Save_Wallpaper_To_Temp_Folder,
' Update_Wallpaper_Manual and finally Set_Windows_Wallpaper. The steps share
' App_Json_Config_Manager.Current and Temp_Current_Wallpaper_Image_Source_Path, and the chosen
' source path is written into the config only after Windows accepts the wallpaper. Every log entry
' is written by assigning LogZeile and then calling Append_Application_LogZeile.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports Microsoft.Win32

Module WallpaperClassic

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    'Input
    'Unsigned integer Flag that indicates the action to be performed.
    'This action can be one of the following values(except Change_Desktop_Wallpaper_Style_Windows_8_Or_Later)
    Private Const SPI_SETDESKWALLPAPER As UInt32 = 20
    ''' <summary>
    ''' 20 and 115 are the Win32 action codes for setting and reading the desktop wallpaper path.
    ''' Set_Wallpaper uses the first and Get_Wallpaper the second.
    ''' </summary>
    Private Const SPI_GETDESKWALLPAPER As UInt32 = 115

    '    Unsigned integer This parameter can be one of the following values.
    'This parameter can also be combined with SPIF_SENDCHANGE by using a bitwise OR operation.

    '    Value Meaning
    '    SPIF_UPDATEINIFILE
    '1

    '        Specifies that the user profile should be updated.

    'SPIF_SENDWININICHANGE
    '2

    '        Broadcasts the WM_SETTINGCHANGE message after updating the user profile.

    '        Note: To maintain compatibility with Microsoft Windows 95, we recommend that you update the user profile by specifying SPIF_SENDCHANGE.

    '    SPIF_SENDCHANGE
    '2
    '       Same as SPIF_SENDWININICHANGE. Included for compatibility with Microsoft Windows 95.
    '       Differs from SPIF_SENDWININICHANGE only in Windows 95.
    Private Const SPIF_UPDATEINIFILE As UInt32 = 1
    ''' <summary>
    ''' Set_Wallpaper ORs both flags into 3. The new path is then written to the user profile and
    ''' WM_SETTINGCHANGE is broadcast so running programs see the change. Without SPIF_UPDATEINIFILE
    ''' the setting would not be written to the profile.
    ''' </summary>
    Private Const SPIF_SENDWININICHANGE As UInt32 = 2

    '    Return value
    'If the function succeeds, the return value is nonzero. If the function fails, the return value is zero.
    'To get extended error information use Marshal.GetLastWin32Error()

    'SystemParametersInfo Description
    'Retrieves or sets the value of one of the system-wide parameters.This function can also update the user profile while setting a parameter.

    'A multimonitor system always uses the primary monitor as the base for stored coordinate information.
    'Therefore, the monitor coordinate values for parameters such as SPI_GETWORKAREA will be relative to the primary monitor.

    'This function does not provide access to a system-spanning work area in a Remote Desktop multiple monitor session.
    'To get the work area in a Remote Desktop session, use primary monitor information provided by the GetSystemMetrics function.

    Private Const MAX_PATH As Integer = 260


    ''' <summary>
    ''' This overload reads a value. The caller sizes the StringBuilder and passes its capacity as
    ''' uParam so Windows knows how much it may fill. CharSet.Auto selects the Unicode entry point
    ''' on current Windows, and SetLastError:=True lets Marshal.GetLastWin32Error report why a call
    ''' returned False.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Function SystemParametersInfo(uAction As UInt32, uParam As UInt32, lpvParam As StringBuilder, fuWinIni As UInt32) As Boolean
    End Function

    ''' <summary>
    ''' This overload sets a value: lpvParam carries the path to apply and uParam is 0. Visual Basic
    ''' picks between the two overloads by the type of the third argument.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Function SystemParametersInfo(ByVal uAction As UInt32, ByVal uParam As UInt32, ByVal lpvParam As String, ByVal fuWinIni As UInt32) As Boolean
    End Function
#Enable Warning BC42105 ' Function doesn't return a value on all code paths


    ''' <summary>
    ''' Renders a second copy of the moon wallpaper on the configured default background and writes
    ''' it to Default_Moon_Image_Copy_Path. Update_Wallpaper_Manual calls it when
    ''' Settings_Also_Create_Default_Moon_Image is on. Unlike the main wallpaper, it uses the
    ''' Default_Moon_Image_* settings for size, brightness, shadow, position and hue.
    ''' </summary>
    Public Sub Create_And_Save_Default_MoonImage_Copy_As_Bitmap(source As String)
        Dim logText As String = ""
        ' Refreshes the temp background first so that CreateMoonWallpaperAsBitmap below reads a
        ' file that matches the current background setting, whether that is the user file or one
        ' of the four resources.
        Save_Default_Moon_Image_To_Temp(App_Json_Config_Manager.Current.Default_Moon_Image_Use_Resources_Background, App_Json_Config_Manager.Current.Default_Moon_Image_Background_Image_Path)


        ' Auswahl Mondrotation (manuell oder berechnet)
        Dim moonRotation As Double
        ' A manual rotation from the settings takes priority. Otherwise Get_Moon_Rotation supplies
        ' the angle.
        If App_Json_Config_Manager.Current.Default_Moon_Image_Use_Manual_Moon_Rotation Then
            moonRotation = App_Json_Config_Manager.Current.Default_Moon_Image_Manual_Moon_Rotation
        Else
            moonRotation = Get_Moon_Rotation()
        End If

        ' Auswahl Mondbild (Bild oder null)
        Dim MoonImage As Image = Nothing
        ' With a manual moon age the image is looked up by age. Otherwise the moon image index
        ' stored in the config selects it.
        If App_Json_Config_Manager.Current.Default_Moon_Image_Use_Manual_Moon_Age Then
            MoonImage = CreateMoonWallpaper.GetMoonImageResource_ByMoonAge_720(App_Json_Config_Manager.Current.Default_Moon_Image_Manual_Moon_Age)
        Else
            MoonImage = GetMoonImageResource_ByIndex(App_Json_Config_Manager.Current.Current_Moon_Image_File_Index)
        End If
        ' A missing temp background only produces a warning box. The box is disposed once
        ' Initialisiere returns, and the composition below still runs with the missing path.
        If Not File.Exists(Default_Wallpaper_Image_Temp_Path) Then
            Dim box As New Form_MessageBox
            Dim msg As String = String.Format(My.Resources.Error_Default_Moon_Image_Background_Image_Info, Default_Wallpaper_Image_Temp_Path)
            box.Initialisiere(msg, My.Resources.Error_Construct_Default_Image_Title, MessageBoxButtons.OK, MessageBoxIcon.Warning, 0, False)
            box.Dispose()
        End If

        ' The settings store the moon's centre, but composition needs its top-left corner, so half
        ' the moon size is subtracted with integer division. Example: X=960, Y=540 and size 301
        ' give 301\2=150 and a point of (810, 390).
        Dim img As Bitmap = CreateMoonWallpaperAsBitmap(
            source, Default_Wallpaper_Image_Temp_Path,
            Preview_Flip_Background_Horizontal, Preview_Flip_Background_Vertical,
            New Size(App_Json_Config_Manager.Current.Default_Moon_Image_Image_Size_Width, App_Json_Config_Manager.Current.Default_Moon_Image_Image_Size_Height),
            App_Json_Config_Manager.Current.Default_Moon_Image_Wallpaper_Brightness, App_Json_Config_Manager.Current.Default_Moon_Image_Wallpaper_Shadow,
            MoonImage, New Point(App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Location_X - App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Size \ 2, App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Location_Y - App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Size \ 2), App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Size,
            App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Brightness, App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Shadow,
            moonRotation, App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Hue)

        ' When composition returns Nothing, nothing is saved and nothing is logged.
        If img IsNot Nothing Then

            ' Speichern unter Default_Moon_Image_Copy_Path
            If SaveImageToPath(img, App_Json_Config_Manager.Current.Default_Moon_Image_Copy_Path) Then
                logText = Date.Now & " - " & source & ": " & String.Format(My.Resources.Log_File_Created_And_Saved_Default_Wallpaper, App_Json_Config_Manager.Current.Default_Moon_Image_Copy_Path)
            Else
                logText = Date.Now & " - " & source & ": " & String.Format(My.Resources.Log_File_Created_And_Saved_Default_Wallpaper_Error, App_Json_Config_Manager.Current.Default_Moon_Image_Copy_Path)
                ' SaveImageToPath disposes the bitmap only after a successful save.
                img.Dispose()
            End If
            LogZeile = logText
            Append_Application_LogZeile()
        End If
    End Sub
    ''' <summary>
    ''' Copies the finished wallpaper to the fixed path Wallpaper_Image_Copy_Path as a BMP, so other
    ''' consumers always find the current image under one name. Any exception from the delete, the
    ''' load or the save is caught and logged as an error, and nothing is rethrown.
    ''' </summary>
    Public Sub Copy_Temp_Wallpaper_To_Current_Wallpaper_Image(source As String, image_Path As String)
        Dim logText As String = ""
        ' Pfad zur Ziel-Datei: Wallpaper_Image_Path (z. B. Wallpaper_Image.bmp)
        Dim targetFile As String = App_Json_Config_Manager.Current.Wallpaper_Image_Copy_Path

        Try
            ' Vorhandene Zieldatei ggf. löschen
            If File.Exists(targetFile) Then
                ' It is removed first, then rewritten as BMP whatever format image_Path has.
                File.Delete(targetFile)
            End If

            ' Bild laden und als Bitmap im festen Pfad speichern
            Using img As Image = Image.FromFile(image_Path)
                ' The save happens inside the Using block. Image.FromFile keeps the source file
                ' open until the image is disposed, and disposal here releases that handle as soon
                ' as the copy is written.
                img.Save(targetFile, ImageFormat.Bmp)
            End Using
            ' The success entry is built only after Save has returned. A failure at any earlier
            ' step leaves logText as the error entry from the Catch block.
            logText = Date.Now & " - " & source & ": " & String.Format(My.Resources.Log_File_Created_And_Saved_Current_Wallpaper, targetFile)
        Catch ex As Exception
            logText = Date.Now & " - " & source & ": " & String.Format(My.Resources.Log_File_Created_And_Saved_Current_Wallpaper_Error, targetFile)
        End Try
        LogZeile = logText
        Append_Application_LogZeile()

    End Sub
    ''' <summary>
    ''' Writes the background for the default moon wallpaper to Default_Wallpaper_Image_Temp_Path as
    ''' a BMP. A flag of 0 together with an existing user file copies that file. Every other case
    ''' copies one of the built-in resources. Change_Wallpaper and
    ''' Create_And_Save_Default_MoonImage_Copy_As_Bitmap call it before they read the temp path.
    ''' </summary>
    Public Sub Save_Default_Moon_Image_To_Temp(Default_Moon_Image_Use_Resources_Background As Integer, Default_Moon_Image_Background_Image_Path As String)
        'Default_Wallpaper_Image_Temp_Path
        If Default_Moon_Image_Use_Resources_Background = 0 AndAlso
                        Not String.IsNullOrWhiteSpace(Default_Moon_Image_Background_Image_Path) AndAlso
                    File.Exists(Default_Moon_Image_Background_Image_Path) Then

            ' The old temp file is deleted before the user image is saved in its place.
            If File.Exists(Default_Wallpaper_Image_Temp_Path) Then File.Delete(Default_Wallpaper_Image_Temp_Path)

            ' User-Hintergrund laden...
            Using bgImage As Image = Image.FromFile(Default_Moon_Image_Background_Image_Path)
                ' ...speichern nach DefaultImage_Path
                bgImage.Save(Default_Wallpaper_Image_Temp_Path, ImageFormat.Bmp)
            End Using
        Else
            ' Standard-Hintergrund laden...
            Dim bgImageName As String
            ' This preset is the fallback for every flag value outside 1 to 4. Example: a flag of
            ' 0 with a missing user file reaches this branch and matches no Case, so resource 1 is
            ' used.
            bgImageName = "Default_Moon_Background_1"
            Select Case Default_Moon_Image_Use_Resources_Background
                Case 1 : bgImageName = "Default_Moon_Background_1"
                Case 2 : bgImageName = "Default_Moon_Background_2"
                Case 3 : bgImageName = "Default_Moon_Background_3"
                Case 4 : bgImageName = "Default_Moon_Background_4"
            End Select

            'Ablage nach DefaultImage_Path erstellen
            If Not Directory.Exists(Path.GetDirectoryName(Default_Wallpaper_Image_Temp_Path)) Then
                ' The resource branch creates the temp folder first, so a first run with no folder
                ' yet can still save.
                Directory.CreateDirectory(Path.GetDirectoryName(Default_Wallpaper_Image_Temp_Path))
            End If

            ' 1. Resource holen (kann Nothing sein!)
            Dim resourceObject = My.Resources.ResourceManager.GetObject(bgImageName)

            ' This exception and the one below are not caught in this method. They propagate to
            ' the caller, and Change_Wallpaper has no handler of its own.
            If resourceObject Is Nothing Then
                ' Fehlerhandling: keine Ressource gefunden
                Throw New Exception("Resource not found: " & bgImageName)
            End If

            ' 2. In System.Drawing.Bitmap casten
            Dim img As System.Drawing.Image = TryCast(resourceObject, System.Drawing.Bitmap)

            ' TryCast returns Nothing for a resource of another type, which turns a wrong resource
            ' type into an explicit exception instead of a null reference later.
            If img Is Nothing Then
                ' Falls der Typ nicht passt
                Throw New Exception("Resource is not a Bitmap: " & bgImageName)
            End If

            ' ...speichern nach DefaultImage_Path
            Try
                ' The resource is saved through a new Bitmap copy, and only the copy is disposed.
                ' A failed save is swallowed, so whatever file already sits at the temp path stays
                ' there. Create_And_Save_Default_MoonImage_Copy_As_Bitmap warns only when no file
                ' exists there at all.
                Using bgImage As New Bitmap(img)
                    bgImage.Save(Default_Wallpaper_Image_Temp_Path, ImageFormat.Bmp)
                End Using
            Catch
                'Do Nothing
            End Try

        End If

    End Sub
    ''' <summary>
    ''' Applies image_Path as the desktop wallpaper, and does nothing at all when the file does not
    ''' exist. With restoreWallpaper False, a success saves the new path and source into the config
    ''' and refreshes the main window's textbox. With True, only the in-memory config is updated and
    ''' the moon index is reset.
    ''' </summary>
    Public Sub Set_Windows_Wallpaper(source As String, image_Path As String, restoreWallpaper As Boolean)

        Get_Wallpaper()
        If File.Exists(image_Path) Then

            ' result is False when SystemParametersInfo fails. The Win32 error code is then read
            ' in the matching Else branch.
            Dim result As Boolean = Set_Wallpaper(image_Path)
            Dim errorCode As Integer
            If Not restoreWallpaper Then
                If result Then
                    LogZeile = Date.Now & " - " & source & ": " & String.Format(My.Resources.Set_Wallpaper_Success, Path.GetFileName(image_Path))
                    Append_Application_LogZeile()
                    ' The source path that Change_Wallpaper staged in
                    ' Temp_Current_Wallpaper_Image_Source_Path is committed only here, after
                    ' Windows has accepted the wallpaper. A failed set therefore leaves the stored
                    ' source unchanged.
                    App_Json_Config_Manager.Current.Current_Wallpaper_Image_Path = image_Path
                    App_Json_Config_Manager.Current.Current_Wallpaper_Image_Source_Path = Temp_Current_Wallpaper_Image_Source_Path
                    App_Json_Config_Manager.Save("Set_Windows_Wallpaper")
                    MainInstance.Update_Textbox_Current_Wallpaper()
                Else
                    ' The error code is read directly after the failed call. No other platform
                    ' call runs in between that could overwrite the last-error value.
                    errorCode = Marshal.GetLastWin32Error()
                    LogZeile = Date.Now & " - " & source & ": " & String.Format(My.Resources.Error_Set_Wallpaper_Exception, errorCode)
                    Append_Application_LogZeile()
                End If
            Else
                If result Then
                    ' The restore branch records the backup path as the current wallpaper and sets
                    ' the moon index to -1, but it does not call App_Json_Config_Manager.Save.
                    ' Persisting these values is left to a later save.
                    App_Json_Config_Manager.Current.Current_Wallpaper_Image_Path = App_Json_Config_Manager.Current.Common_Windows_Wallpaper_Backup_Path
                    LogZeile = Date.Now & " - " & source & ": " & String.Format(My.Resources.Restore_Wallpaper_Info, App_Json_Config_Manager.Current.Common_Windows_Wallpaper_Backup_Path)
                    Append_Application_LogZeile()
                    App_Json_Config_Manager.Current.Current_Moon_Image_File_Index = -1
                Else
                    errorCode = Marshal.GetLastWin32Error()
                    LogZeile = Date.Now & " - " & source & ": " & String.Format(My.Resources.Error_Set_Wallpaper_Exception, errorCode)
                    Append_Application_LogZeile()
                End If
            End If
        End If
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Set Windows Wallpaper
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Public Function Check_Wallpaper_Change(source As String) As Integer
        ' The value returned is a Change_Wallpaper direction: 0 keeps the current background, 1 is
        ' previous, 2 is next, 3 is random and 4 is the default moon background.
        Dim direction As Integer = 0

        If IsWallpaperChangeDueInterval() Then
            ' Interval jobs are numbered one lower than directions, so adding 1 maps them across.
            ' Example: interval job 1 becomes direction 2 (next image), and interval job 3 becomes
            ' 4 (default moon), which matches Check_Show_Default_Moon_Image.
            direction = App_Json_Config_Manager.Current.Timer_Use_Interval_Timer_Job + 1
        Else
            ' Task and app-timer jobs are used as directions unchanged. Any other source, such as
            ' a manual call, yields 0 unless the interval countdown fired.
            If source = My.Resources.Log_File_Task Then
                direction = App_Json_Config_Manager.Current.Timer_Use_Task_Timer_Job
            ElseIf source = My.Resources.Log_File_Timer Then
                direction = App_Json_Config_Manager.Current.Timer_Use_App_Timer_Job
            End If
        End If

        Return direction
    End Function
    ''' <summary>
    ''' Returns True once every Timer_Update_Interval_Timer_Interval calls, but only while the
    ''' active timer's job is 0 (keep the background) and the interval timer is enabled. In every
    ''' other case the counter is left untouched.
    ''' </summary>
    Public Function IsWallpaperChangeDueInterval() As Boolean
        Dim result As Boolean = False
        If (App_Json_Config_Manager.Current.Timer_Use_Timer_Type = NativeMethods.TimerType.AppTimer AndAlso App_Json_Config_Manager.Current.Timer_Use_App_Timer_Job = 0) OrElse
            (App_Json_Config_Manager.Current.Timer_Use_Timer_Type = NativeMethods.TimerType.TaskTimer AndAlso App_Json_Config_Manager.Current.Timer_Use_Task_Timer_Job = 0) Then

            If App_Json_Config_Manager.Current.Timer_Use_Interval_Timer Then
                ' The countdown lives in the config and is decremented on each qualifying call.
                ' Example: with an interval of 3 the counter runs 3, 2, 1, 0, so the third call
                ' returns True and resets it to 3. Nothing persists the new value until the config
                ' is saved.
                App_Json_Config_Manager.Current.Compare_Interval_Timer_Counter -= 1
                If App_Json_Config_Manager.Current.Compare_Interval_Timer_Counter <= 0 Then
                    App_Json_Config_Manager.Current.Compare_Interval_Timer_Counter = App_Json_Config_Manager.Current.Timer_Update_Interval_Timer_Interval ' reset
                    result = True
                End If
            End If
        End If
        Return result
    End Function
    ''' <summary>
    ''' Picks the background source for the given direction and returns its full path, or Nothing
    ''' when no usable image was found. It stages the choice in
    ''' Temp_Current_Wallpaper_Image_Source_Path without saving it, and it logs whether the
    ''' background actually changed.
    ''' </summary>
    Public Function Change_Wallpaper(source As String, direction As Integer) As String
        Dim logText As String = ""
        Dim change_Description As String = ""
        Dim newWallpaper_Name As String = Nothing
        Dim change_Wallapaper_Success As Boolean = False
        Dim background_Image_Changed As Boolean = False
        ' Each case compares against this snapshot of the stored source to decide whether the
        ' background changed.
        Temp_Current_Wallpaper_Image_Source_Path = App_Json_Config_Manager.Current.Current_Wallpaper_Image_Source_Path

        ' A direction outside 0 to 4 matches no case. The method then logs the undefined-change
        ' error with an empty change description and returns Nothing.
        Select Case direction
            Case 0
                ' Direction 0 keeps the stored source if it still exists. If it is missing, the
                ' default moon background written to the temp path takes its place.
                If Not String.IsNullOrWhiteSpace(App_Json_Config_Manager.Current.Current_Wallpaper_Image_Source_Path) AndAlso
                        File.Exists(App_Json_Config_Manager.Current.Current_Wallpaper_Image_Source_Path) Then
                    newWallpaper_Name = App_Json_Config_Manager.Current.Current_Wallpaper_Image_Source_Path
                Else
                    ' check if Default_Moon_Image_Use_Resources_Background is set to external and save it to temp. if not, temp is updated
                    ' Preview is always generated using the background defined in settings, not (!!!) the imported one.
                    ' Otherwise the robustness check is skipped and some problems can arise (e.g. file handle still in use)
                    Save_Default_Moon_Image_To_Temp(App_Json_Config_Manager.Current.Default_Moon_Image_Use_Resources_Background, App_Json_Config_Manager.Current.Default_Moon_Image_Background_Image_Path)

                    newWallpaper_Name = Default_Wallpaper_Image_Temp_Path
                End If
                ' The comparison ignores case, so "C:\Pics\A.JPG" and "c:\pics\a.jpg" count as the
                ' same file and no change is logged.
                If Not String.Equals(Temp_Current_Wallpaper_Image_Source_Path, newWallpaper_Name, StringComparison.OrdinalIgnoreCase) Then
                    Temp_Current_Wallpaper_Image_Source_Path = newWallpaper_Name
                    background_Image_Changed = True
                End If
                ' Direction 0 always succeeds and returns a path even when the background is
                ' unchanged. The caller can then re-render the wallpaper when only the moon
                ' changed.
                change_Wallapaper_Success = True
                change_Description = My.Resources.Log_File_Created_Wallpaper_Default_Image
            Case 1
                ' Change wallpaper to previous image in list
                Dim prev As (NativeMethods.ImageFileInfo, Integer) = GetPreviousWallpaperImage(WallpaperImagesList, App_Json_Config_Manager.Current.Current_Wallpaper_Image_Source_Path)
                ' The picker can return an entry whose file has since been deleted, so the file is
                ' checked on disk before it is accepted.
                If prev.Item1 IsNot Nothing AndAlso File.Exists(prev.Item1.FullPath) Then
                    newWallpaper_Name = prev.Item1.FullPath
                    If Not String.Equals(Temp_Current_Wallpaper_Image_Source_Path, prev.Item1.FullPath, StringComparison.OrdinalIgnoreCase) Then
                        Temp_Current_Wallpaper_Image_Source_Path = prev.Item1.FullPath
                        background_Image_Changed = True
                    End If
                    change_Wallapaper_Success = True
                Else
                    change_Wallapaper_Success = False
                End If
                change_Description = My.Resources.Log_File_Created_Wallpaper_Change_Previous
            Case 2
                ' Change wallpaper to next image in list
                Dim nextImg As (NativeMethods.ImageFileInfo, Integer) = GetNextWallpaperImage(WallpaperImagesList, App_Json_Config_Manager.Current.Current_Wallpaper_Image_Source_Path)
                ' This follows the same acceptance rule as the previous-image case, with the walk
                ' running forward through the list.
                If nextImg.Item1 IsNot Nothing AndAlso File.Exists(nextImg.Item1.FullPath) Then
                    newWallpaper_Name = nextImg.Item1.FullPath
                    If Not String.Equals(Temp_Current_Wallpaper_Image_Source_Path, nextImg.Item1.FullPath, StringComparison.OrdinalIgnoreCase) Then
                        Temp_Current_Wallpaper_Image_Source_Path = nextImg.Item1.FullPath
                        background_Image_Changed = True
                    End If
                    change_Wallapaper_Success = True
                Else
                    change_Wallapaper_Success = False
                End If
                change_Description = My.Resources.Log_File_Created_Wallpaper_Change_Next
            Case 3
                ' Change wallpaper to random image from list
                Dim rnd As (NativeMethods.ImageFileInfo, Integer) = GetRandomWallpaperImage(WallpaperImagesList, App_Json_Config_Manager.Current.Current_Wallpaper_Image_Source_Path)
                ' A random pick is accepted only if its file exists. Otherwise the change is
                ' logged as undefined and Nothing is returned.
                If rnd.Item1 IsNot Nothing AndAlso File.Exists(rnd.Item1.FullPath) Then
                    newWallpaper_Name = rnd.Item1.FullPath
                    If Not String.Equals(Temp_Current_Wallpaper_Image_Source_Path, rnd.Item1.FullPath, StringComparison.OrdinalIgnoreCase) Then
                        Temp_Current_Wallpaper_Image_Source_Path = rnd.Item1.FullPath
                        background_Image_Changed = True
                    End If
                    change_Wallapaper_Success = True
                Else
                    change_Wallapaper_Success = False
                End If
                change_Description = My.Resources.Log_File_Created_Wallpaper_Change_Random
            Case 4
                Dim defaultBgPath As String = ""
                ' A usable user background is returned by its own path rather than by the temp
                ' copy. The flag otherwise selects a resource, which is first written to the temp
                ' path.
                If App_Json_Config_Manager.Current.Default_Moon_Image_Use_Resources_Background = 0 AndAlso
                    Not String.IsNullOrWhiteSpace(App_Json_Config_Manager.Current.Default_Moon_Image_Background_Image_Path) AndAlso
                     File.Exists(App_Json_Config_Manager.Current.Default_Moon_Image_Background_Image_Path) Then
                    defaultBgPath = App_Json_Config_Manager.Current.Default_Moon_Image_Background_Image_Path
                Else
                    Save_Default_Moon_Image_To_Temp(App_Json_Config_Manager.Current.Default_Moon_Image_Use_Resources_Background, App_Json_Config_Manager.Current.Default_Moon_Image_Background_Image_Path)
                    defaultBgPath = Default_Wallpaper_Image_Temp_Path
                End If

                ' This guards against Save_Default_Moon_Image_To_Temp having swallowed a save
                ' failure and leaving no file at the temp path.
                If defaultBgPath IsNot Nothing AndAlso File.Exists(defaultBgPath) Then
                    newWallpaper_Name = defaultBgPath
                    If Not String.Equals(Temp_Current_Wallpaper_Image_Source_Path, defaultBgPath, StringComparison.OrdinalIgnoreCase) Then
                        Temp_Current_Wallpaper_Image_Source_Path = defaultBgPath
                        background_Image_Changed = True
                    End If
                    change_Wallapaper_Success = True
                Else
                    change_Wallapaper_Success = False
                End If
                change_Description = My.Resources.Log_File_Created_Wallpaper_Change_DefaultMoonWallpaper
        End Select
        ' The log entry tells apart an unchanged background, a change triggered by the timer, one
        ' triggered by the task, and any other (manual) source.
        If change_Wallapaper_Success Then
            If Not background_Image_Changed Then
                logText = DateTime.Now & " - " & source & ": " & String.Format(My.Resources.Log_File_Create_Background_Image_Change_Not_Necessary, Path.GetFileName(Temp_Current_Wallpaper_Image_Source_Path))
            Else
                If source = My.Resources.Log_File_Timer Then
                    logText = DateTime.Now & " - " & source & ": " & String.Format(My.Resources.Log_File_Create_Background_Image_Change_Timer, change_Description, Path.GetFileName(Temp_Current_Wallpaper_Image_Source_Path))
                ElseIf source = My.Resources.Log_File_Task Then
                    logText = DateTime.Now & " - " & source & ": " & String.Format(My.Resources.Log_File_Create_Background_Image_Change_Task, change_Description, Path.GetFileName(Temp_Current_Wallpaper_Image_Source_Path))
                Else
                    logText = DateTime.Now & " - " & source & ": " & String.Format(My.Resources.Log_File_Create_Background_Image_Change_Manual, change_Description, Path.GetFileName(Temp_Current_Wallpaper_Image_Source_Path))
                End If
            End If
        Else
            ' change_Description is empty here when the direction matched no case.
            logText = DateTime.Now & " - " & source & ": " & String.Format(My.Resources.Log_File_Created_Wallpaper_Change_Error_Undefined, change_Description)
        End If
        LogZeile = logText
        Append_Application_LogZeile()

        ' A non-Nothing result can be a path that is the same as before. Callers treat only
        ' Nothing as a reason to stop.
        Return newWallpaper_Name
    End Function

    ''' <summary>
    ''' Builds the output file name from the source file name, the moon index and the moon rotation,
    ''' then delegates rendering and saving to Preview.Create_And_Save_Wallpaper_From_JSon and
    ''' returns its result.
    ''' </summary>
    Public Function Create_And_Save_Wallpaper_To_Temp_Folder(source As String, newWallpaper_Name As String, Manuelles_Wallpaper_Update As Boolean, Optional Show_Default_Moon_Image As Boolean = False) As String
        ' Example: source "C:\Pics\Beach.jpg", index 7 and rotation 12.3 give "Beach+Moon_007+"
        ' followed by the Moon_Rotation resource text and "_12,30.bmp". The invariant culture
        ' fixes the dot, which is then replaced by a comma, so the name does not depend on the
        ' system locale. The name carries no timestamp.
        Dim non_Timed_Name As String = Path.GetFileNameWithoutExtension(newWallpaper_Name) & "+Moon_" & App_Json_Config_Manager.Current.Current_Moon_Image_File_Index.ToString("000") & "+" & My.Resources.Moon_Rotation & "_" & Current_Moon_Information.Rotation.ToString("0.00", Globalization.CultureInfo.InvariantCulture).Replace(".", ",") & ".bmp"
        Dim output_File_Path As String = Path.Combine(AppData_Temp_Path, non_Timed_Name)

        Return Preview.Create_And_Save_Wallpaper_From_JSon(source, output_File_Path, Manuelles_Wallpaper_Update, Show_Default_Moon_Image)
    End Function

    ''' <summary>
    ''' Walks backwards from the current image, with wrap-around, to the nearest image whose config
    ''' has Use_This_Wallpaper set. Returns the image and its index, or (Nothing, -1) for an empty
    ''' list or when no image is enabled.
    ''' </summary>
    Function GetPreviousWallpaperImage(wallpaperImagesList As List(Of NativeMethods.ImageFileInfo), currentImageName As String) As (NativeMethods.ImageFileInfo, Integer)
        If wallpaperImagesList Is Nothing OrElse wallpaperImagesList.Count = 0 Then Return (Nothing, -1)
        Dim idx As Integer = wallpaperImagesList.FindIndex(Function(x) x.FileName.Equals(Path.GetFileName(currentImageName), StringComparison.OrdinalIgnoreCase))
        ' If the current file name is not in the list, the first entry is returned without
        ' checking its Use_This_Wallpaper flag.
        If idx = -1 Then Return (wallpaperImagesList(0), 0)
        Dim tries As Integer = 0
        Dim newIdx As Integer = idx
        Dim candidate As NativeMethods.ImageFileInfo
        Do
            tries += 1
            newIdx -= 1
            ' Going below 0 wraps to the last entry. Example: with 4 images and the current one at
            ' index 1, the candidates are 0, 3, 2 and then 1.
            If newIdx < 0 Then newIdx = wallpaperImagesList.Count - 1
            candidate = wallpaperImagesList(newIdx)
            ' Load_Wallpaper_Config is called with the candidate's file name before each loop
            ' test, and the test then reads Current_Wallpaper.Use_This_Wallpaper.
            Load_Wallpaper_Config(My.Resources.Log_File_App, candidate.FileName)
        Loop While Not Current_Wallpaper.Use_This_Wallpaper AndAlso tries < wallpaperImagesList.Count
        ' After Count steps the walk is back at the start index; only when that image is not used
        ' either is the result (Nothing, -1).
        If Not Current_Wallpaper.Use_This_Wallpaper Then Return (Nothing, -1)
        Return (wallpaperImagesList(newIdx), newIdx)
    End Function

    ''' <summary>
    ''' Mirrors GetPreviousWallpaperImage but steps forwards. The same empty-list, not-found and
    ''' all-disabled results apply.
    ''' </summary>
    Function GetNextWallpaperImage(wallpaperImagesList As List(Of NativeMethods.ImageFileInfo), currentImageName As String) As (NativeMethods.ImageFileInfo, Integer)
        If wallpaperImagesList Is Nothing OrElse wallpaperImagesList.Count = 0 Then Return (Nothing, -1)
        Dim idx As Integer = wallpaperImagesList.FindIndex(Function(x) x.FileName.Equals(Path.GetFileName(currentImageName), StringComparison.OrdinalIgnoreCase))
        If idx = -1 Then Return (wallpaperImagesList(0), 0)
        Dim tries As Integer = 0
        Dim newIdx As Integer = idx
        Dim candidate As NativeMethods.ImageFileInfo
        Do
            tries += 1
            newIdx += 1
            ' Mod wraps past the end. Example: with 4 images, stepping from index 3 gives 4 Mod 4
            ' = 0.
            newIdx = newIdx Mod wallpaperImagesList.Count
            candidate = wallpaperImagesList(newIdx)
            Load_Wallpaper_Config(My.Resources.Log_File_App, candidate.FileName)
        Loop While Not Current_Wallpaper.Use_This_Wallpaper AndAlso tries < wallpaperImagesList.Count
        If Not Current_Wallpaper.Use_This_Wallpaper Then Return (Nothing, -1)
        Return (wallpaperImagesList(newIdx), newIdx)
    End Function

    ''' <summary>
    ''' Picks random images other than the current one until one has Use_This_Wallpaper set, trying
    ''' at most Count times. The current file name is matched by file name only, ignoring case.
    ''' </summary>
    Function GetRandomWallpaperImage(wallpaperImagesList As List(Of NativeMethods.ImageFileInfo), currentImagePath As String) As (NativeMethods.ImageFileInfo, Integer)
        If wallpaperImagesList Is Nothing OrElse wallpaperImagesList.Count = 0 Then Return (Nothing, -1)
        ' With a single image there is nothing else to pick, so that image is returned without
        ' checking its flag. This also keeps the inner loop below from spinning forever on an
        ' index it must avoid.
        If wallpaperImagesList.Count = 1 Then Return (wallpaperImagesList(0), 0)

        Dim idx As Integer = wallpaperImagesList.FindIndex(Function(x) x.FileName.Equals(Path.GetFileName(currentImagePath), StringComparison.OrdinalIgnoreCase))
        Dim newIdx As Integer = idx
        Dim tries As Integer = 0
        Dim candidate As NativeMethods.ImageFileInfo
        Do
            tries += 1
            Do
                ' The inner loop redraws while the pick equals the current index. When the current
                ' file is not in the list, idx is -1 and every index is allowed. Picks can repeat,
                ' so Count tries do not guarantee that each image is examined.
                newIdx = _rng.Next(0, wallpaperImagesList.Count)
            Loop While newIdx = idx
            candidate = wallpaperImagesList(newIdx)
            Load_Wallpaper_Config(My.Resources.Log_File_App, candidate.FileName)
        Loop While Not Current_Wallpaper.Use_This_Wallpaper AndAlso tries < wallpaperImagesList.Count
        ' After the tries run out, a disabled last pick gives (Nothing, -1).
        If Not Current_Wallpaper.Use_This_Wallpaper Then Return (Nothing, -1)
        Return (wallpaperImagesList(newIdx), newIdx)
    End Function

    ' Liest das aktuelle Wallpaper aus der Registry und sichert dessen Pfad


    Public Sub BackupCurrentWallpaper()
        ' Reads the current wallpaper path that Explorer records under HKCU and, if the user
        ' agrees, stores it as the backup for RestoreWallpaper. A missing key, a missing value and
        ' any exception each produce their own log entry.
        Try
            Using key As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Wallpapers", False)
                If key IsNot Nothing Then
                    ' The registry key is opened read-only. A missing CurrentWallpaperPath value
                    ' comes back as Nothing and is logged as path-not-found.
                    Dim value As Object = key.GetValue("CurrentWallpaperPath")
                    If value IsNot Nothing Then
                        Dim currentWallpaperPath As String = value.ToString()
                        Dim box As New Form_MessageBox
                        ' The dialog's return value decides the outcome. The box is disposed right
                        ' after Initialisiere returns, and only Yes changes the config.
                        Dim result As DialogResult = box.Initialisiere(String.Format(My.Resources.Wallpaper_Save_Question & "?", currentWallpaperPath), My.Resources.Wallpaper_Save_Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question, 0, False)
                        box.Dispose()
                        If result = DialogResult.Yes Then
                            App_Json_Config_Manager.Current.Common_Windows_Wallpaper_Backup_Path = currentWallpaperPath
                            App_Json_Config_Manager.Save("BackupCurrentWallpaper")
                            LogZeile = Date.Now & " - " & My.Resources.Log_File_Manual & ": " & String.Format(My.Resources.Backup_Wallpaper_Info, currentWallpaperPath)
                            Append_Application_LogZeile()
                        End If
                    Else
                        LogZeile = Date.Now & " - " & My.Resources.Log_File_Manual & ": " & My.Resources.Error_Backup_Wallpaper_Path_Not_Found
                        Append_Application_LogZeile()
                    End If
                Else
                    LogZeile = Date.Now & " - " & My.Resources.Log_File_Manual & ": " & My.Resources.Error_Backup_Wallpaper_RegKey_Not_Found
                    Append_Application_LogZeile()
                End If
            End Using
        Catch ex As Exception
            LogZeile = Date.Now & " - " & My.Resources.Log_File_Manual & ": " & String.Format(My.Resources.Error_Backup_Wallpaper, ex.Message)
            Append_Application_LogZeile()
        End Try
        ' The menu check state is refreshed on every path, including declined and failed backups.
        MainInstance.Initialize_Menu_Checked()
    End Sub


    ' Stellt ein früher gespeichertes Wallapaper wieder her.
    Public Sub RestoreWallpaper()
        ' Reapplies the wallpaper saved by BackupCurrentWallpaper after a Yes/No confirmation. The
        ' restore branch of Set_Windows_Wallpaper is used, so the result is logged as a restore
        ' rather than as a wallpaper change.
        Dim currentWallpaperPath As String = App_Json_Config_Manager.Current.Common_Windows_Wallpaper_Backup_Path
        Dim box As New Form_MessageBox
        Dim result As DialogResult = box.Initialisiere(String.Format(My.Resources.Wallpaper_Restore_Question, currentWallpaperPath) & "?", My.Resources.Wallpaper_Restore_Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question, 0, False)
        box.Dispose()
        If result = DialogResult.Yes Then
            Try
                ' An empty backup path does nothing and logs nothing, even after the user answered
                ' Yes.
                If Not String.IsNullOrEmpty(currentWallpaperPath) Then
                    If File.Exists(App_Json_Config_Manager.Current.Common_Windows_Wallpaper_Backup_Path) Then
                        ' Exceptions thrown while applying the wallpaper are caught below and
                        ' logged under the App source. The confirmation itself used the Manual
                        ' source.
                        Set_Windows_Wallpaper(My.Resources.Log_File_Manual, currentWallpaperPath, True)
                    Else
                        LogZeile = Date.Now & " - " & My.Resources.Log_File_App & ": " & String.Format(My.Resources.Error_Restore_Wallpaper_NotExist, currentWallpaperPath)
                        Append_Application_LogZeile()
                    End If
                End If
            Catch ex As Exception
                LogZeile = Date.Now & " - " & My.Resources.Log_File_App & ": " & String.Format(My.Resources.Error_Restore_Wallpaper_Exception, ex.Message)
                Append_Application_LogZeile()
            End Try
        End If
    End Sub
    Public Sub Restore_Original_Wallpaper()
        ' Builds the path of the stock Windows wallpaper under the Windows folder and applies it
        ' after a confirmation, following the same flow as RestoreWallpaper.
        Dim currentWallpaperPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Windows), "Web\Wallpaper\Windows\img0.jpg")
        Dim box As New Form_MessageBox
        Dim result As DialogResult = box.Initialisiere(String.Format(My.Resources.Wallpaper_Restore_Question, currentWallpaperPath) & "?", My.Resources.Wallpaper_Restore_Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question, 0, False)
        box.Dispose()
        If result = DialogResult.Yes Then
            Try
                If Not String.IsNullOrEmpty(currentWallpaperPath) Then
                    If File.Exists(currentWallpaperPath) Then
                        ' If that stock file is not present on this system, the user gets only a
                        ' log entry.
                        Set_Windows_Wallpaper(My.Resources.Log_File_Manual, currentWallpaperPath, True)
                    Else
                        LogZeile = Date.Now & " - " & My.Resources.Log_File_App & ": " & String.Format(My.Resources.Error_Restore_Wallpaper_NotExist, currentWallpaperPath)
                        Append_Application_LogZeile()
                    End If
                End If
            Catch ex As Exception
                LogZeile = Date.Now & " - " & My.Resources.Log_File_App & ": " & String.Format(My.Resources.Error_Restore_Wallpaper_Exception, ex.Message)
                Append_Application_LogZeile()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Entry point for scheduled updates from the app timer or the task. It throttles the calls,
    ''' refreshes the moon data, decides on a direction and then renders and applies a new wallpaper
    ''' when the moon image changed or a background change is due.
    ''' </summary>
    Public Sub Update_Wallpaper_Due_Timer(source As String, SkipWaitungTime As Boolean)
        ' Example: with a last run at 10:00:00 and a 30-second minimum, calls before 10:00:30
        ' return without doing anything unless SkipWaitungTime is True.
        If SkipWaitungTime OrElse DateTime.Now >= App_Json_Config_Manager.Current.Timer_Last_Execution.AddSeconds(App_Json_Config_Manager.Current.Timer_Minimum_Execution_Interval_Seconds) Then 'allow change only after the minimum execution interval
            ' The timestamp is set before any work is done, so a run that later fails or exits
            ' early still counts toward the minimum interval.
            App_Json_Config_Manager.Current.Timer_Last_Execution = DateTime.Now
            Dim logText As String = ""

            Dim newWallpaper_Name As String = Nothing
            If source = My.Resources.Log_File_Task Then
                logText = Date.Now & " - " & My.Resources.Log_File_Task & ": " & My.Resources.Log_File_App_Started_By_Task
            Else
                logText = Date.Now & " - " & My.Resources.Log_File_App & ": " & My.Resources.Log_File_App_Started_By_Timer
            End If
            ' The leading line break separates each run from the previous one in the log.
            LogZeile = vbCrLf & logText
            Append_Application_LogZeile()

            ' Update Moon information (updates current timer variable and compares them with saved values
            Current_Moon_Information = Get_Moon_Information()
            ' Moon Image Check and calculation
            Dim moon_Image_Changed As Boolean = Check_Current_Moon_Image_Changes(source)

            'Wallpaper Check and Update
            Dim direction As Integer = Check_Wallpaper_Change(source)
            ' A moon change alone is enough to re-render. Direction 0 then keeps the background
            ' and only the moon is updated.
            If moon_Image_Changed OrElse direction > 0 Then
                ' When the task triggers the run, the image list is reloaded from the archive
                ' folder unless the default moon background is in use (direction 4 or default-moon
                ' mode).
                If source = My.Resources.Log_File_Task AndAlso direction < 4 AndAlso Not Check_Show_Default_Moon_Image() Then
                    LoadBackgroundImagesToImageList(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive, False)
                End If
                ' In default-moon mode the archive may be empty. Otherwise an empty list ends the
                ' run here.
                If WallpaperImagesList.Count = 0 AndAlso Not Check_Show_Default_Moon_Image() Then
                    logText = Date.Now & " - " & source & ": " & My.Resources.Error_No_Images_in_Archive
                    LogZeile = logText
                    Append_Application_LogZeile()
                    ' Exit Sub skips the config save at the end, so neither the new
                    ' Timer_Last_Execution nor the interval countdown is persisted for this run.
                    Exit Sub
                End If
                ' Each step returns Nothing on failure, and any Nothing stops the chain before the
                ' wallpaper is set.
                newWallpaper_Name = Change_Wallpaper(source, direction)
                If newWallpaper_Name IsNot Nothing Then
                    newWallpaper_Name = Create_And_Save_Wallpaper_To_Temp_Folder(source, newWallpaper_Name, False, False)
                    If newWallpaper_Name IsNot Nothing Then
                        ' Set new wallpaper
                        Update_Wallpaper_Manual(source, newWallpaper_Name)
                    End If
                End If
            Else
                logText = Date.Now & " - " & source & ": " & String.Format(My.Resources.Log_File_Create_Background_Image_Change_Not_Necessary, Path.GetFileName(App_Json_Config_Manager.Current.Current_Wallpaper_Image_Source_Path))
                LogZeile = logText
                Append_Application_LogZeile()
            End If
            ' One save at the end persists the timer timestamp, the interval counter and any
            ' wallpaper changes made during the run.
            App_Json_Config_Manager.Save("Update_Wallpaper_Due_Timer")
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the active job selects the default moon background: job 4 for the app
    ''' timer or task, or interval job 3, which Check_Wallpaper_Change maps to direction 4.
    ''' </summary>
    Public Function Check_Show_Default_Moon_Image() As Boolean
        Return (App_Json_Config_Manager.Current.Timer_Use_Timer_Type = NativeMethods.TimerType.AppTimer AndAlso App_Json_Config_Manager.Current.Timer_Use_App_Timer_Job = 4) OrElse
            (App_Json_Config_Manager.Current.Timer_Use_Timer_Type = NativeMethods.TimerType.TaskTimer AndAlso App_Json_Config_Manager.Current.Timer_Use_Task_Timer_Job = 4) OrElse
            (App_Json_Config_Manager.Current.Timer_Use_Interval_Timer AndAlso App_Json_Config_Manager.Current.Timer_Use_Interval_Timer_Job = 3)
    End Function
    ''' <summary>
    ''' Applies an already rendered image, then makes the optional copies.
    ''' Copy_Temp_Wallpaper_To_Current_Wallpaper_Image reads image_path, so it has to run before
    ''' DeleteOldMoonFiles.
    ''' </summary>
    Public Sub Update_Wallpaper_Manual(source As String, image_path As String)
        Set_Windows_Wallpaper(source, image_path, False)
        If App_Json_Config_Manager.Current.Settings_Also_Create_Single_Moon_Image Then
            Copy_Temp_Wallpaper_To_Current_Wallpaper_Image(source, image_path)
        End If
        If App_Json_Config_Manager.Current.Settings_Also_Create_Default_Moon_Image Then
            Create_And_Save_Default_MoonImage_Copy_As_Bitmap(source)
        End If
        DeleteOldMoonFiles()
    End Sub
    ''' <summary>
    ''' Returns the wallpaper path Windows currently reports, or an empty string when the call
    ''' fails.
    ''' </summary>
    Public Function Get_Wallpaper() As String
        Dim wallpaperPath As String
        Dim currentWallpaper As New StringBuilder(MAX_PATH)
        ' The buffer holds MAX_PATH (260) characters, and its capacity is passed as uParam so
        ' Windows knows the buffer size.
        If SystemParametersInfo(SPI_GETDESKWALLPAPER, CType(currentWallpaper.Capacity, UInt32), currentWallpaper, 0) Then
            wallpaperPath = currentWallpaper.ToString()
        Else
            wallpaperPath = ""
        End If
        Return wallpaperPath
    End Function

    ''' <summary>
    ''' Returns False on failure. The caller must read Marshal.GetLastWin32Error before making any
    ''' other platform call to get the reason.
    ''' </summary>
    Public Function Set_Wallpaper(wallpaper As String) As Boolean
        Return SystemParametersInfo(SPI_SETDESKWALLPAPER, 0, wallpaper, SPIF_UPDATEINIFILE Or SPIF_SENDWININICHANGE)

    End Function

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
End Module
