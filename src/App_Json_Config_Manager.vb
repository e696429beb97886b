' Keeps the program's settings in one shared AppConfig object, Current, and moves it between
' memory and a JSON file with Newtonsoft.Json. Load tries the main file first, then the backup,
' and builds a default AppConfig if neither yields one, so every path through Load that does not
' throw leaves Current assigned. Save writes to a temporary file and swaps it in with
' File.Replace, which turns the previous file into the backup that Load falls back on.
' UpdateWindowState copies the main window's geometry into Current and saves it.
' RestoreFromSettings applies that geometry back, scaled for DPI and kept inside a screen's work
' area. UpdateWindowState and Get_Workarea_From_WindowCoordinates read Current without a Nothing
' check, so they need Current to be assigned first.
Imports System.Threading
Imports Newtonsoft.Json

''' <summary>
''' The private constructor makes the class only a holder for its shared members.
''' </summary>
Public NotInheritable Class App_Json_Config_Manager

    ''' <summary>
    ''' Private, so no instance can be created and every member is reached through the class name.
    ''' </summary>
    Private Sub New()
    End Sub

    '=================================================================================================================================
    ' AppConfig: deine serialisierbare Konfigurationsklasse
    '=================================================================================================================================
    Public Class AppConfig
        'Settings Application Window
        Public Property Application_Window_Settings As New WindowCoordinates

        'Settings für das Programm
        Public Common_Wallpaper_Images_Archive As String = ""
        ''' <summary>
        ''' Newtonsoft creates AppConfig with its constructor and then sets only the members it
        ''' finds in the JSON. Every initializer here is therefore the value a key keeps when it is
        ''' missing from the file, and also the value used when Load has to build a fresh config.
        ''' </summary>
        Public Common_Working_Folder As String = ""
        Public Common_User_Longitude As Double = 9.48
        Public Common_User_Latitude As Double = 47.65
        Public Common_Windows_Wallpaper_Backup_Path As String = ""
        Public Common_External_Image_Editor_Path As String = ""
        Public Common_Wallpaper_Image_Size_Width As Integer = 1920
        Public Common_Wallpaper_Image_Size_Height As Integer = 1200
        ''' <summary>
        ''' 3 * 60, so the default wait is 180 seconds.
        ''' </summary>
        Public Common_Wait_For_Drive_Availability_Seconds As Integer = 3 * 60

        'Settings für das Programm (Vorschau, Speicher für Wallpaper)
        Public Current_Wallpaper_Image_Path As String = ""
        Public Current_Wallpaper_Image_Source_Path As String = ""
        Public Current_Preview_Image_Source_Path As String = ""
        Public Current_Moon_Image_File_Index As Integer = -1
        Public Current_Preview_Last_Selected_Default_Moon_Image_Path As String = ""
        Public Compare_Last_MoonImage_Moon_Rotation As Double = 23
        Public Compare_Interval_Timer_Counter As Integer = 0
        Public Wallpaper_Image_Copy_Path As String = ""

        ' Default Moon Image Settings
        Public Default_Moon_Image_Image_Size_Width As Integer = NativeMethods.Reset_Default_Moon_Image_Image_Size_Width
        ''' <summary>
        ''' The default moon image values are read from the NativeMethods Reset_ members when the
        ''' object is constructed, so a fresh AppConfig starts with whatever those members hold at
        ''' that moment.
        ''' </summary>
        Public Default_Moon_Image_Image_Size_Height As Integer = NativeMethods.Reset_Default_Moon_Image_Image_Size_Height
        Public Default_Moon_Image_Copy_Path As String = NativeMethods.Reset_Default_Moon_Image_Copy_Path
        Public Default_Moon_Image_Background_Image_Path As String = NativeMethods.Reset_Default_Moon_Image_Background_Image_Path
        Public Default_Moon_Image_Use_Resources_Background As Integer = NativeMethods.Reset_Default_Moon_Image_Use_Resources_Background
        Public Default_Moon_Image_FlipHorizontal As Boolean = NativeMethods.Reset_Default_Moon_Image_FlipHorizontal
        Public Default_Moon_Image_FlipVertical As Boolean = NativeMethods.Reset_Default_Moon_Image_FlipVertical
        Public Default_Moon_Image_Wallpaper_Brightness As Integer = NativeMethods.Reset_Default_Moon_Image_Wallpaper_Brightness
        Public Default_Moon_Image_Wallpaper_Shadow As Integer = NativeMethods.Reset_Default_Moon_Image_Wallpaper_Shadow
        Public Default_Moon_Image_Moon_Location_X As Integer = NativeMethods.Reset_Default_Moon_Image_Moon_Location_X
        Public Default_Moon_Image_Moon_Location_Y As Integer = NativeMethods.Reset_Default_Moon_Image_Moon_Location_Y
        Public Default_Moon_Image_Moon_Size As Integer = NativeMethods.Reset_Default_Moon_Image_Moon_Size
        Public Default_Moon_Image_Moon_Brightness As Integer = NativeMethods.Reset_Default_Moon_Image_Moon_Brightness
        Public Default_Moon_Image_Moon_Shadow As Integer = NativeMethods.Reset_Default_Moon_Image_Moon_Shadow
        Public Default_Moon_Image_Moon_Hue As Integer = NativeMethods.Reset_Default_Moon_Image_Moon_Hue
        Public Default_Moon_Image_Manual_Moon_Rotation As Double = NativeMethods.Reset_Default_Moon_Image_Manual_Moon_Rotation
        Public Default_Moon_Image_Manual_Moon_Age As Double = NativeMethods.Reset_Default_Moon_Image_Manual_Moon_Age
        Public Default_Moon_Image_Use_Manual_Moon_Rotation As Boolean = NativeMethods.Reset_Default_Moon_Image_Use_Manual_Moon_Rotation
        Public Default_Moon_Image_Use_Manual_Moon_Age As Boolean = NativeMethods.Reset_Default_Moon_Image_Use_Manual_Moon_Age

        ''' <summary>
        ''' Defaults to NativeMethods.Executable_FileName; once saved, the stored name wins over
        ''' that default on the next Load.
        ''' </summary>
        Public Settings_Executable_Name As String = NativeMethods.Executable_FileName
        Public Settings_Start_App_Minimized As Boolean = False
        Public Settings_Minimize_At_X As Boolean = False
        Public Settings_Minimize_IntoTray As Boolean = True
        Public Settings_Open_From_Tray_With_Single_Click As Boolean = False
        Public Settings_Program_Symbol_as_MoonPhases As Boolean = True
        Public Settings_Program_Symbol_Brightness As Integer = 100
        Public Settings_Program_Symbol_Shadow As Integer = 10
        Public Settings_Show_Menu_Bar As Boolean = True
        Public Settings_Show_ToolTips As Boolean = True
        Public Settings_Use_Log_File As Boolean = True
        Public Settings_Log_Warn_File_Size As Integer = 5000
        Public Settings_Log_File_Hold_Last_Entries As Integer = 2000
        Public Settings_Log_File_AutoUpdate As Boolean = True
        Public Settings_Start_As_Administrator As Boolean = False
        ''' <summary>
        ''' This is an Integer rather than a Boolean, so more than two autostart modes can be
        ''' stored.
        ''' </summary>
        Public Settings_Autostart As Integer = 0
        Public Settings_Also_Create_Default_Moon_Image As Boolean = False
        Public Settings_Also_Create_Single_Moon_Image As Boolean = False
        Public Settings_Preview_Image_Moon_Location_With_Left_Mouse As Boolean = False
        Public Settings_Dark_Mode_Switch As Integer = 0
        Public Settings_GUI_Language As String = "de"

        'Settings für Hotkeys
        Public Hotkeys_Hotkey_Previous_Wallpaper_First_Key As UInteger = NativeMethods.MOD_WIN
        ''' <summary>
        ''' Each hotkey action is stored as a pair, a first key and a second key, as UInteger. The
        ''' first key defaults to NativeMethods.MOD_WIN, and the second keys keep the literal values
        ''' given here.
        ''' </summary>
        Public Hotkeys_Hotkey_Previous_Wallpaper_Second_Key As UInteger = 103UI
        Public Hotkeys_Hotkey_Next_Wallpaper_First_Key As UInteger = NativeMethods.MOD_WIN
        Public Hotkeys_Hotkey_Next_Wallpaper_Second_Key As UInteger = 104UI
        Public Hotkeys_Hotkey_Random_Wallpaper_First_Key As UInteger = NativeMethods.MOD_WIN
        Public Hotkeys_Hotkey_Random_Wallpaper_Second_Key As UInteger = 105UI
        Public Hotkeys_Hotkey_Default_Wallpaper_First_Key As UInteger = NativeMethods.MOD_WIN
        Public Hotkeys_Hotkey_Default_Wallpaper_Second_Key As UInteger = 96UI
        Public Hotkeys_Hotkey_PlaySound As Boolean = True
        Public Hotkeys_Hotkey_PlaySound_Path As String = ""
        Public Hotkeys_Hotkey_PlaySound_Volume As Integer = 50
        ''' <summary>
        ''' The sound settings sit beside the hotkeys; the volume and the cap in milliseconds
        ''' default to 50 and 1000.
        ''' </summary>
        Public Hotkeys_Hotkey_PlaySound_Max_Duration_MilliSeconds As Integer = 1000

        'Settings für Scrollbars
        Public Scrollbars_FastScrollBar_SmallChange_Cob_Wallpaper_List_Preview As Integer = 1
        ''' <summary>
        ''' Each scroll setting pairs a small step with a large step, usually 1 and 10; the width,
        ''' height and location steps use 20 as their large step.
        ''' </summary>
        Public Scrollbars_FastScrollBar_LargeChange_Cob_Wallpaper_List_Preview As Integer = 10

        Public Scrollbars_FastScrollBar_SmallChange_NuD_Wallpaper_Brightness As Integer = 1
        Public Scrollbars_FastScrollBar_LargeChange_NuD_Wallpaper_Brightness As Integer = 10

        Public Scrollbars_FastScrollBar_SmallChange_NuD_Wallpaper_Shadow As Integer = 1
        Public Scrollbars_FastScrollBar_LargeChange_NuD_Wallpaper_Shadow As Integer = 10

        Public Scrollbars_FastScrollBar_SmallChange_NuD_Wallpaper_Width As Integer = 1
        Public Scrollbars_FastScrollBar_LargeChange_NuD_Wallpaper_Width As Integer = 20

        Public Scrollbars_FastScrollBar_SmallChange_NuD_Wallpaper_Height As Integer = 1
        Public Scrollbars_FastScrollBar_LargeChange_NuD_Wallpaper_Height As Integer = 20

        Public Scrollbars_FastScrollBar_SmallChange_NuD_Moon_Size As Integer = 1
        Public Scrollbars_FastScrollBar_LargeChange_NuD_Moon_Size As Integer = 10

        Public Scrollbars_FastScrollBar_SmallChange_NuD_Moon_Brightness As Integer = 1
        Public Scrollbars_FastScrollBar_LargeChange_NuD_Moon_Brightness As Integer = 10

        Public Scrollbars_FastScrollBar_SmallChange_NuD_Moon_Shadow As Integer = 1
        Public Scrollbars_FastScrollBar_LargeChange_NuD_Moon_Shadow As Integer = 10

        Public Scrollbars_FastScrollBar_SmallChange_NuD_Moon_LocationX As Integer = 1
        Public Scrollbars_FastScrollBar_LargeChange_NuD_Moon_LocationX As Integer = 20

        Public Scrollbars_FastScrollBar_SmallChange_NuD_Moon_LocationY As Integer = 1
        Public Scrollbars_FastScrollBar_LargeChange_NuD_Moon_LocationY As Integer = 20

        Public Scrollbars_FastScrollBar_SmallChange_NuD_Moon_Hue As Integer = 1
        Public Scrollbars_FastScrollBar_LargeChange_NuD_Moon_Hue As Integer = 10

        ''' <summary>
        ''' Only the moon age steps are Double. The large step, 0.41, is ten times the small step of
        ''' 0.041.
        ''' </summary>
        Public Scrollbars_FastScrollBar_SmallChange_NuD_Moon_Age As Double = 0.041
        Public Scrollbars_FastScrollBar_LargeChange_NuD_Moon_Age As Double = 0.41

        Public Scrollbars_FastScrollBar_SmallChange_NuD_Moon_Rotation As Integer = 1
        Public Scrollbars_FastScrollBar_LargeChange_NuD_Moon_Rotation As Integer = 10

        Public ScrollBars_HScrollbar_SmallChange_Moon_Position_X As Integer = 1
        Public ScrollBars_HScrollbar_LargeChange_Moon_Position_X As Integer = 10
        Public ScrollBars_VScrollbar_SmallChange_Moon_Position_Y As Integer = 1
        Public ScrollBars_VScrollbar_LargeChange_Moon_Position_Y As Integer = 10

        'Settings für GUI
        Public GUI_Active_Page As Integer = 0
        ''' <summary>
        ''' The enum value is stored as a plain Integer, so the JSON file holds its number and not
        ''' its name.
        ''' </summary>
        Public GUI_Last_Used_Systray_Popup_Selection As Integer = NativeMethods.TaskType.RandomWallpaper
        ''' <summary>
        ''' The dark theme colours use fixed ARGB greys and named colours. The regular theme below
        ''' mostly uses SystemColors, so its defaults follow the Windows colours of the machine that
        ''' first builds the config.
        ''' </summary>
        Public GUI_Color_Dark_Menu_BackColor As System.Drawing.Color = System.Drawing.Color.FromArgb(60, 60, 60)
        Public GUI_Color_Dark_Menu_ForeColor As System.Drawing.Color = System.Drawing.Color.White
        Public GUI_Color_Dark_Menu_BackColor_Highlighted As System.Drawing.Color = System.Drawing.Color.Gray
        Public GUI_Color_Dark_GUI_BackColor_Left As System.Drawing.Color = System.Drawing.Color.FromArgb(45, 45, 45)
        Public GUI_Color_Dark_GUI_ForeColor_Left_Labels As System.Drawing.Color = System.Drawing.Color.White
        Public GUI_Color_Dark_GUI_ForeColor_Left_Labels_Highlighted As System.Drawing.Color = System.Drawing.Color.Yellow
        Public GUI_Color_Dark_GUI_BackColor_Right As System.Drawing.Color = System.Drawing.Color.FromArgb(30, 30, 30)
        Public GUI_Color_Dark_GUI_ForeColor_Right As System.Drawing.Color = System.Drawing.Color.White
        Public GUI_Color_Dark_GUI_BackColor_TextBoxes As System.Drawing.Color = System.Drawing.SystemColors.ControlDark
        Public GUI_Color_Dark_GUI_ForeColor_TextBoxes As System.Drawing.Color = System.Drawing.SystemColors.WindowText
        Public GUI_Color_Dark_GUI_BackColor_Buttons As System.Drawing.Color = System.Drawing.SystemColors.ControlDarkDark
        Public GUI_Color_Dark_GUI_ForeColor_Buttons As System.Drawing.Color = System.Drawing.Color.White
        Public GUI_Color_Dark_GUI_BackColor_NumericUpDown As System.Drawing.Color = System.Drawing.SystemColors.Window
        Public GUI_Color_Dark_GUI_ForeColor_NumericUpDown As System.Drawing.Color = System.Drawing.SystemColors.ControlText
        Public GUI_Color_Dark_GUI_Background_Preview As System.Drawing.Color = System.Drawing.Color.FromArgb(26, 26, 26)

        Public GUI_Color_Regular_Menu_Backcolor As System.Drawing.Color = System.Drawing.SystemColors.MenuBar
        Public GUI_Color_Regular_Menu_ForeColor As System.Drawing.Color = System.Drawing.SystemColors.MenuText
        Public GUI_Color_Regular_Menu_Backcolor_Highlighted As System.Drawing.Color = System.Drawing.SystemColors.MenuHighlight
        Public GUI_Color_Regular_GUI_BackColor_Left As System.Drawing.Color = System.Drawing.SystemColors.AppWorkspace
        Public GUI_Color_Regular_GUI_ForeColor_Left_Labels As System.Drawing.Color = System.Drawing.Color.Black
        Public GUI_Color_Regular_GUI_ForeColor_Left_Labels_Highlighted As System.Drawing.Color = System.Drawing.Color.Blue
        Public GUI_Color_Regular_GUI_BackColor_Right As System.Drawing.Color = System.Drawing.SystemColors.Window
        Public GUI_Color_Regular_GUI_ForeColor_Right As System.Drawing.Color = System.Drawing.Color.Black
        Public GUI_Color_Regular_GUI_BackColor_TextBoxes As System.Drawing.Color = System.Drawing.SystemColors.Control
        Public GUI_Color_Regular_GUI_ForeColor_TextBoxes As System.Drawing.Color = System.Drawing.SystemColors.WindowText
        Public GUI_Color_Regular_GUI_BackColor_Buttons As System.Drawing.Color = System.Drawing.SystemColors.ButtonFace
        Public GUI_Color_Regular_GUI_ForeColor_Buttons As System.Drawing.Color = System.Drawing.SystemColors.ControlText
        Public GUI_Color_Regular_GUI_BackColor_NumericUpDown As System.Drawing.Color = System.Drawing.SystemColors.Window
        Public GUI_Color_Regular_GUI_ForeColor_NumericUpDown As System.Drawing.Color = System.Drawing.SystemColors.ControlText
        Public GUI_Color_Regular_GUI_Background_Preview As System.Drawing.Color = System.Drawing.SystemColors.Control

        'Settings für Timer
        Public Timer_Use_Timer_Type As Integer = NativeMethods.TimerType.AppTimer
        ''' <summary>
        ''' The timer jobs and intervals are plain Integers with no range check here, so any value
        ''' found in the JSON is taken as it stands.
        ''' </summary>
        Public Timer_Use_App_Timer_Job As Integer = 4
        Public Timer_Update_App_Timer_Interval As Integer = 5
        Public Timer_Use_Task_Timer_Job As Integer = 0
        Public Timer_Update_Task_Timer_Interval As Integer = 5
        Public Timer_Trigger_Task_Timer_At_Boot As Boolean = True
        Public Timer_Trigger_Task_Timer_At_LogOn As Boolean = True
        Public Timer_Trigger_Task_Timer_At_WakeUp As Boolean = True
        Public Timer_Trigger_Task_Timer_At_Scheduler_Interval As Boolean = True
        Public Timer_Use_Interval_Timer As Boolean = True
        Public Timer_Use_Interval_Timer_Job As Integer = 2
        Public Timer_Update_Interval_Timer_Interval As Integer = 12
        Public Timer_Minimum_Execution_Interval_Seconds As Integer = 30
        ''' <summary>
        ''' VB runs field initializers in the order they are declared, so this reads the default of
        ''' 30 set just above and starts 30 seconds before the object was built. During
        ''' deserialization the loaded interval is not used here; the JSON value of this field, if
        ''' present, overwrites it afterwards.
        ''' </summary>
        Public Timer_Last_Execution As System.DateTime = DateTime.Now.AddSeconds(-Timer_Minimum_Execution_Interval_Seconds)

    End Class

    '=================================================================================================================================
    ' Property AppConfig.Current
    '=================================================================================================================================
    Public Shared Property Current As AppConfig

    ''' <summary>
    ''' Lädt die Config; bei Fehler oder fehlender Datei wird eine neue Default-Config angelegt
    ''' </summary>
    Public Shared Sub Load(ByVal source As String)
        ' Each log entry is written through NativeMethods.LogZeile, with a leading line break, and
        ' then appended by LogFile.
        Dim Log_Text As String

        ' sicherstellen, dass der Ordner existiert
        If Not IO.Directory.Exists(IO.Path.GetDirectoryName(NativeMethods.AppData_Json_Config_Path)) Then
            ' Creates the folder that holds the config path; CreateDirectory also makes any
            ' missing parent folders.
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(NativeMethods.AppData_Json_Config_Path))
        End If

        Dim loaded As Boolean = False
        ' If WarteAufLaufwerk returns False, neither file is tried and loaded stays False, so the
        ' final fallback builds default settings.
        If NativeMethods.WarteAufLaufwerk(NativeMethods.AppData_Json_Config_Path) Then

            ' If the main file is missing, the retry loop is skipped and control goes straight to
            ' the backup check.
            If IO.File.Exists(NativeMethods.AppData_Json_Config_Path) Then

                ' Only IOException is retried, up to 100 times with 100 ms pauses, which is
                ' about 10 seconds. Any other exception leaves Load. A False result, malformed
                ' JSON included, ends the loop at once and falls through to the backup.
                For i As Integer = 1 To 100
                    Try
                        loaded = Load_Internal(NativeMethods.AppData_Json_Config_Path)
                        Exit For
                    Catch ex As IO.IOException
                        Thread.Sleep(100)
                    End Try
                Next

            End If

            ' Fallback: Backup
            If Not loaded AndAlso IO.File.Exists(NativeMethods.AppData_Json_Backup_Path) Then

                ' This uses the same retry rules as the main file. On success Load_Internal sets
                ' Current from the backup, which holds the settings from the save before the last
                ' one.
                For i As Integer = 1 To 100
                    Try
                        loaded = Load_Internal(NativeMethods.AppData_Json_Backup_Path)
                        Exit For
                    Catch ex As IO.IOException
                        Thread.Sleep(100)
                    End Try
                Next

            End If

        End If


        ' Final fallback → neu anlegen
        If Not loaded Then

            ' Replaces whatever Current held with constructor defaults only.
            Current = New AppConfig
            Dim messageForm As New Form_MessageBox
            ' The form is given the "config not found" text, the program information title, an OK
            ' button and an information icon, and is then disposed.
            messageForm.Initialisiere(My.Resources.Error_Config_File_Not_Exists, String.Format(My.Resources.Program_Information_Title, NativeMethods.Program_Name), MessageBoxButtons.OK, MessageBoxIcon.Information, 0, False)
            messageForm.Dispose()

            ' The source argument names the caller in the log line, so the log shows who triggered
            ' the fresh config.
            Log_Text = Date.Now & " - " & String.Format(My.Resources.Log_File_Error_New_Config, source)
            NativeMethods.LogZeile = vbCrLf & Log_Text
            Call LogFile.Append_Application_LogZeile()
            ' Clean_Start is set only on this path, when no file could be loaded.
            NativeMethods.Clean_Start = True

        End If

    End Sub


    ''' <summary>
    ''' Zentrale Ladefunktion aus JSON-Datei
    ''' </summary>
    Private Shared Function Load_Internal(ByVal Settings_Path As String) As Boolean

        Dim Log_Text As String
        ' A missing file returns False with a log entry instead of throwing, so Load treats it as
        ' a failed load and not as a retry case.
        If Not IO.File.Exists(Settings_Path) Then

            Log_Text = Date.Now & " - " & String.Format(My.Resources.Log_File_Error_Config_Not_Found, Settings_Path)
            NativeMethods.LogZeile = vbCrLf & Log_Text
            Call LogFile.Append_Application_LogZeile()
            Return False

        End If

        Dim json As String
        ' FileShare.ReadWrite lets the read succeed while another handle has the file open for
        ' writing. Open and read errors are not caught here, so they go to Load's retry loop.
        Using fs = New IO.FileStream(Settings_Path, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
            Using sr = New IO.StreamReader(fs)
                json = sr.ReadToEnd()
            End Using
        End Using
        ' Only JsonException is caught, so IOException still reaches Load's retries.
        Dim cfg As AppConfig = Nothing
        Try
            ' An empty or malformed file leaves cfg as Nothing. Missing keys keep AppConfig's
            ' defaults, and unknown keys are ignored by default.
            cfg = JsonConvert.DeserializeObject(Of AppConfig)(json)
        Catch ex As JsonException
        End Try
        ' DeserializeObject returns Nothing for an empty file or the literal null, and malformed
        ' JSON leaves cfg Nothing too. That counts as a failed load, so Load goes on to the backup.
        If cfg Is Nothing Then

            Log_Text = Date.Now & " - " & String.Format(My.Resources.Log_File_Error_Config_Deserialize_Error, Settings_Path)
            NativeMethods.LogZeile = vbCrLf & Log_Text
            Call LogFile.Append_Application_LogZeile()
            Return False

        End If

        ' Current is replaced only after a successful parse, so a failed attempt leaves the
        ' previous Current in place.
        Current = cfg
        Return True

    End Function

    ''' <summary>
    ''' Serialisiert Current sicher als JSON und schreibt atomar auf Disk.
    ''' </summary>
    Public Shared Sub Save(ByVal source As String)

        Dim Log_Text As String
        ' This creates User_AppData_Application_Folder, which is a different path expression from
        ' the config path's folder that Load creates.
        If Not IO.Directory.Exists(NativeMethods.User_AppData_Application_Folder) Then IO.Directory.CreateDirectory(NativeMethods.User_AppData_Application_Folder)
        ' If the drive does not become ready, the lock and the write are skipped and only the
        ' save-error log entry below is written.
        If NativeMethods.WarteAufLaufwerk(NativeMethods.AppData_Json_Config_Path) Then

            ' The shared _lock lets only one thread at a time write the temp, config and backup
            ' files. Load does not take this lock.
            SyncLock _lock

                ' Up to 100 attempts with a 100 ms pause after each IOException, about 10 seconds
                ' in all. Exceptions other than IOException leave Save at once, with no log entry.
                For i As Integer = 1 To 100

                    Try

                        ' Current is serialized again on each attempt. If Current is Nothing, the
                        ' file gets the literal null, which Load_Internal later rejects, and Load
                        ' falls back to the backup.
                        Dim json = JsonConvert.SerializeObject(Current, Formatting.Indented)

                        ' erst in Temp-Datei schreiben
                        IO.File.WriteAllText(NativeMethods.AppData_Json_Temp_Path, json)
                        ' On the first save there is no config to replace, so no backup is created
                        ' until the second save.
                        If IO.File.Exists(NativeMethods.AppData_Json_Config_Path) Then
                            ' atomar ersetzen (jetzt inklusive Backup)
                            IO.File.Replace(NativeMethods.AppData_Json_Temp_Path, NativeMethods.AppData_Json_Config_Path, NativeMethods.AppData_Json_Backup_Path, ignoreMetadataErrors:=True)
                        Else
                            ' Initialanlage ohne Backup
                            IO.File.Move(NativeMethods.AppData_Json_Temp_Path, NativeMethods.AppData_Json_Config_Path)
                        End If
                        ' Return skips the save-error log below, so that entry is written only
                        ' when the drive check fails or all 100 attempts end in IOException.
                        Return

                    Catch ex As IO.IOException
                        ' Datei ist noch gesperrt → kurz warten
                        Thread.Sleep(100)
                    End Try

                Next

            End SyncLock

        End If

        ' This is reached after End SyncLock, so the log is written without holding the lock.
        Log_Text = Date.Now & " - " & String.Format(My.Resources.Log_File_Error_Config_Save_Error, NativeMethods.AppData_Json_Config_Path)
        NativeMethods.LogZeile = vbCrLf & Log_Text
        Call LogFile.Append_Application_LogZeile()

    End Sub

    ''' <summary>
    ''' Saves on every call with a positive client area, so each call writes the file.
    ''' </summary>
    Public Shared Sub UpdateWindowState()

        ' A zero width or height skips both the update and the save.
        If NativeMethods.MainInstance.ClientSize.Width > 0 Then
            If NativeMethods.MainInstance.ClientSize.Height > 0 Then

                ' Only the Normal state takes a full snapshot. For a maximized window, only
                ' WindowState changes and the last normal size and position are kept.
                If NativeMethods.MainInstance.WindowState = FormWindowState.Normal Then

                    ' DPIScale is stored as a percentage rounded by CInt, so a scale of 1.5
                    ' becomes 150. Dpi records the monitor's DPI, which RestoreFromSettings later
                    ' divides by.
                    Current.Application_Window_Settings = New WindowCoordinates With {.ClientWidth = NativeMethods.MainInstance.ClientSize.Width,
                                                                             .ClientHeight = NativeMethods.MainInstance.ClientSize.Height,
                                                                             .Dpi = NativeMethods.MainInstance.DeviceDpi,
                                                                             .Scaling = CInt(NativeMethods.DPIScale * 100),
                                                                             .LocationX = NativeMethods.MainInstance.Location.X,
                                                                             .LocationY = NativeMethods.MainInstance.Location.Y,
                                                                             .WindowState = NativeMethods.MainInstance.WindowState}

                Else
                    ' The existing WindowCoordinates object is changed in place; no new object is
                    ' made.
                    Current.Application_Window_Settings.WindowState = NativeMethods.MainInstance.WindowState
                End If
                ' Passes its own name as the source for any save-error log.
                Call App_Json_Config_Manager.Save("UpdateWindowState")

            End If
        End If
    End Sub

    ''' <summary>
    ''' Restores the size and position only; the saved WindowState is not applied here.
    ''' </summary>
    Public Shared Sub RestoreFromSettings()

        ' This returns when either Current or its window settings is Nothing, so the method never
        ' creates settings itself.
        If Current?.Application_Window_Settings Is Nothing Then Return

        If Current.Application_Window_Settings Is Nothing Then
            Current.Application_Window_Settings = New WindowCoordinates
        End If

        ' Skalierungsfaktor auf aktuellem Monitor
        Dim scale = NativeMethods.MainInstance.DeviceDpi / Current.Application_Window_Settings.Dpi

        '' Client-Größe anpassen
        Dim w = CInt(Current.Application_Window_Settings.ClientWidth * scale)
        ' Example: saved at Dpi 96 and now shown at DeviceDpi 144, the scale is 1.5, so a saved
        ' ClientWidth of 800 becomes 1200. CInt rounds the result.
        Dim h = CInt(Current.Application_Window_Settings.ClientHeight * scale)
        ' The size is set before the location, so the location check below runs with the new size
        ' already applied.
        NativeMethods.MainInstance.ClientSize = New Size(w, h)

        '' Position auf physische Pixel umrechnen
        ' The position is a point on the whole desktop, whatever the monitor's DPI, so it is
        ' taken as saved; only the size is scaled.
        Dim x = Current.Application_Window_Settings.LocationX
        Dim y = Current.Application_Window_Settings.LocationY
        ' Point is a structure, so changing candidate below does not touch the saved settings.
        Dim candidate = New Point(x, y)

        ' Monitor-Rectangle für Kandidat-Punkt
        Dim targetScreen = Screen.FromPoint(candidate)
        ' Screen.FromPoint returns the nearest screen when the point lies on none, so a position
        ' saved on a monitor that is now gone is still measured against a real work area.
        Dim workArea = targetScreen.WorkingArea

        ' klemmen, damit Titelzeile sichtbar bleibt
        If candidate.X < workArea.Left OrElse candidate.X > workArea.Right - 100 Then
            ' Example: with a work area from 0 to 1920, a saved X of 1850 is above 1920 − 100 =
            ' 1820, so X becomes 50. Each axis is checked on its own.
            candidate.X = workArea.Left + 50
        End If
        If candidate.Y < workArea.Top OrElse candidate.Y > workArea.Bottom - 100 Then
            ' The same 100-pixel margin and 50-pixel reset apply vertically, which keeps the title
            ' bar reachable.
            candidate.Y = workArea.Top + 50
        End If

        ' The location is set once, after both axes have been adjusted.
        NativeMethods.MainInstance.Location = candidate

    End Sub

    ''' <summary>
    ''' Returns the unclamped work area of the monitor holding the saved position, taken as saved
    ''' as in RestoreFromSettings. Current and its window settings must not be Nothing.
    ''' </summary>
    Public Shared Function Get_Workarea_From_WindowCoordinates() As System.Drawing.Rectangle

        ' Uses the same Screen.FromPoint nearest-screen rule as RestoreFromSettings, so an
        ' off-screen position still yields some monitor's work area.
        Return Screen.FromPoint(New Point(Current.Application_Window_Settings.LocationX,
                    Current.Application_Window_Settings.LocationY)
        ).WorkingArea

    End Function


    ''' <summary>
    ''' A single shared object, locked only in Save, so it orders concurrent saves from different
    ''' threads.
    ''' </summary>
    Private Shared ReadOnly _lock As New Object

End Class
