' Holds the shared state and helpers of a Windows Forms moon-phase wallpaper application in one
' module, so the main form, timers and file watchers all read the same fields. Three
' FileSystemWatcher setups cover the settings JSON, the wallpaper archive folder and the log file.
' Each one restarts a one-shot timer on every event, and when that timer fires its handler queues
' a reload onto the UI thread through MainInstance.BeginInvoke. Startup must assign MainInstance
' and load App_Json_Config_Manager.Current before any watcher, hotkey or GUI helper here runs. The
' rest covers Win32 imports for hotkeys and single-instance signaling, folder and drive checks
' with waits, file-dialog filter builders, a control name and number map for the fast-setting
' slider, and the routine that relabels the whole GUI after a language switch.
Imports System.Drawing
Imports System.Globalization
Imports System.IO
Imports System.Net.Mail
Imports System.Reflection
Imports System.Reflection.Emit
Imports System.Runtime
Imports System.Runtime.InteropServices
Imports System.Security.AccessControl
Imports System.Security.Cryptography
Imports System.Security.Principal
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Threading.Tasks
Imports System.Windows.Forms.LinkLabel
Imports Microsoft.Win32

''' <summary>
''' Module fields are initialized in textual order on first access, so an initializer may only use
''' fields declared above it. Form_Title, for instance, relies on Program_Title and
''' Executable_Version already being set, and the AppData paths rely on Program_Company.
''' </summary>
Module NativeMethods

    ''' <summary>
    ''' The main form that the watcher callbacks, tray handling and GUI helpers below work on; it
    ''' must be assigned before any of them is used.
    ''' </summary>
    Public MainInstance As Form_Mainform
    Public appMutex As Mutex
    Public mutexCreated As Boolean
    Public Current_Moon_Information As MoonInfo.MoonInformation
    Public moon_MinutesTimer As MoonInfo.MoonInformation
    Public Temp_Current_Wallpaper_Image_Source_Path As String
    ''' <summary>
    ''' Seconds left on the in-app timer. Set_App_Timer_Info formats it as hh:mm:ss, so 3725 shows
    ''' as 01:02:05.
    ''' </summary>
    Public App_Timer_RemainingSeconds As Integer
    Public Timer_TotalSeconds As Integer
    Public LinkedNumerics As List(Of NumericUpDown)
    Public _lastGeneratedMoonIcon As System.Drawing.Icon
    ''' <summary>
    ''' Modifier flags for RegisterHotKey's fsModifiers argument. They combine with Or, so Ctrl+Alt
    ''' is &amp;H2 Or &amp;H1 = &amp;H3.
    ''' </summary>
    Public Const MOD_ALT As UInteger = &H1
    Public Const MOD_CONTROL As UInteger = &H2
    Public Const MOD_SHIFT As UInteger = &H4
    Public Const MOD_WIN As UInteger = &H8
    ''' <summary>
    ''' Message the form receives when a registered hotkey is pressed. WM_COPYDATA below is the
    ''' message ActivateRunningInstance sends to an already running instance.
    ''' </summary>
    Public Const WM_HOTKEY As Integer = &H312
    Public Const WM_SETTINGCHANGE As Integer = &H1A
    Public Const WM_COPYDATA As Integer = &H4A
    ''' <summary>
    ''' Holds the same value as WM_HOTKEY, only as an enum member.
    ''' </summary>
    Public Enum HOTKEYMESSAGE
        WM_HOTKEY_MSG_ID = &H312
    End Enum
    ''' <summary>
    ''' Ids passed to RegisterHotKey and UnregisterHotKey, one per action. A WM_HOTKEY message
    ''' carries the id in wParam, which is how the four hotkeys are told apart.
    ''' </summary>
    Public Enum HOTKEY_MESSAGE_HOTKEY_ID
        PreviousWallpaper = 0
        NextWallpaper = 1
        RandomWallpaper = 2
        DefaultWallpaper = 3
    End Enum
    ''' <summary>
    ''' Values of Timer_Use_Timer_Type. Set_App_Timer_Info shows a countdown only for AppTimer, and
    ''' Set_Task_Timer_Info only for TaskTimer.
    ''' </summary>
    Public Enum TimerType
        AppTimer = 1
        TaskTimer = 2
    End Enum
    Public Enum AutoStartMode
        AllUsers = 1
        CurrentUser = 2
    End Enum
    Public Enum TaskType
        PreviousWallpaper = 0
        NextWallpaper = 1
        RandomWallpaper = 2
        DefaultWallpaper = 3
    End Enum
    Public Enum DarkMode
        Bright = 1
        Dark = 2
    End Enum
    ''' <summary>
    ''' Compared with GUI_Active_Page. ToggleWindowState scrolls the log to its end when LogTabPage
    ''' is the active page.
    ''' </summary>
    Public Enum Form_Mainform_Tbc_Auswahl_Enum
        DirectoryTabPage = 1
        LogTabPage = 2
    End Enum
    ''' <summary>
    ''' Values are this form's control numbers (Get_Control_Number_From_Name).
    ''' </summary>
    Public Enum Fast_Setting_Control
        Hsc_Preview_Moon_Diameter_Adjustment = 3
        Hsc_Preview_Moon_AI_Refimg_Min_Size_Percent = 4
        Hsc_Preview_Moon_AI_Refimg_Max_Size_Percent = 5
        Hsc_Preview_Moon_Edged_Image_Scale = 6
        Hsc_Preview_Moon_Emboss_Strength = 7
        Hsc_Preview_Moon_Location_X = 8
        Hsc_Preview_Moon_Location_Y = 9
        Hsc_Preview_Moon_Size_Adjust_Width = 10
        Hsc_Preview_Moon_Size_Adjust_Height = 11
        Hsc_Preview_Moon_Rotation_Angle = 12
        ChB_Preview_Moon_AI_Refimg_Only_On_Current_Moon_Phase_Changed = 13
        ChB_Preview_Stars_AI_Refimg_Only_At_Night_Changed = 14
        Hsc_Preview_Default_Moon_Image_Index = 15
        Hsc_Preview_Moon_AI_Refimg_Max_Threads_To_Use_Chance = 16
        Hsc_Preview_Moon_AI_Refimg_Max_Threads_To_Use_Reduce = 17
    End Enum
    ''' <summary>
    ''' The Init_ methods replace these watcher fields and the matching Deactivate_ methods dispose
    ''' them. Deactivation does not set a field to Nothing, so the field still refers to the
    ''' disposed watcher afterwards.
    ''' </summary>
    Public Config_FileWatcher As FileSystemWatcher
    Public Wallpaper_Archieve_FileWatcher As FileSystemWatcher
    ''' <summary>
    ''' Only the most recent event of a burst is kept here. A later event overwrites both the path
    ''' and the change type before the debounce timer fires.
    ''' </summary>
    Private _Wallpaper_Folder_lastChangedFile As String = ""
    Private _Wallpaper_Folder_lastChangeType As WatcherChangeTypes
    Public LogFile_FileWatcher As FileSystemWatcher
    ''' <summary>
    ''' Window state recorded just before minimizing, so ToggleWindowState can return to Normal or
    ''' Maximized.
    ''' </summary>
    Public lastWindowState As FormWindowState = FormWindowState.Normal
    Public mainformBeiXMinimieren As Boolean = False
    Public Started_By As String = ""

    ''' <summary>
    ''' Assembly metadata is read once, at module initialization. The title, product and company
    ''' attributes may be missing; the fields below then fall back to an empty string.
    ''' </summary>
    Private ReadOnly asm As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
    Private ReadOnly titleAttr As AssemblyTitleAttribute = CType(Attribute.GetCustomAttribute(asm, GetType(AssemblyTitleAttribute)), AssemblyTitleAttribute)
    Private ReadOnly productAttr As AssemblyProductAttribute = CType(Attribute.GetCustomAttribute(asm, GetType(AssemblyProductAttribute)), AssemblyProductAttribute)
    Private ReadOnly companyName As String = Reflection.Assembly.GetExecutingAssembly().GetCustomAttributes(GetType(AssemblyCompanyAttribute), False).Cast(Of AssemblyCompanyAttribute)().FirstOrDefault()?.Company
    Private ReadOnly copyrightAttr As AssemblyCopyrightAttribute = CType(Attribute.GetCustomAttribute(Reflection.Assembly.GetExecutingAssembly(), GetType(AssemblyCopyrightAttribute)), AssemblyCopyrightAttribute)

    Public DPIScale As Single = 1.0F

    Public Program_Title As String = If(titleAttr IsNot Nothing, titleAttr.Title, "")
    Public Program_Product As String = If(productAttr IsNot Nothing, productAttr.Product, "")
    Public Program_Company As String = If(companyName, "")
    Public Program_Copyright As String = If(copyrightAttr.Copyright, "")

    ''' <summary>
    ''' Paths derived from the running executable. RestartApplication looks for the launcher in
    ''' Executable_Dir.
    ''' </summary>
    Public Executable_Path As String = Application.ExecutablePath
    Public Executable_Version As String = Application.ProductVersion
    Public Program_Name As String = Application.ProductName

    Public Executable_Dir As String = Path.GetDirectoryName(Executable_Path)
    Public Executable_FileName As String = Path.GetFileName(Executable_Path)
    Public Executable_FileName_WithoutExtension As String = Path.GetFileNameWithoutExtension(Executable_Path)

    Public User_Documents_Folder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)

    ''' <summary>
    ''' Temp file that receives the fallback hotkey click sound. Hotkeys_PlaySound reassigns this
    ''' field to the user's sound file when one is configured, so after that call it no longer names
    ''' the temp file.
    ''' </summary>
    Public TempMP3File As String = Path.Combine(Path.GetTempPath(), "Real Moon Phases Wallpapers.mp3")
    ''' <summary>
    ''' Holds only a file name. Check_Exists_Folders_And_File_Names joins it to the working folder.
    ''' </summary>
    Public DefaultMoonImageCopyFile As String = "Default Moon Image Copy.bmp"

    ''' <summary>
    ''' Title of the main window. ActivateRunningInstance searches for this exact text, so a running
    ''' instance of another version has a different title and is not found.
    ''' </summary>
    Public Form_Title As String = Program_Title & " - V" & Executable_Version

    'Liste der erlaubten Bildtypen
    '-.txt   = 1 Text Documents (.txt,.bas,.asc,.prg), OR Ascii Configuration files (.inf,.ini,.bat) OR Log Files (.log,.lst)
    '-.bmp   = 4 Image files (.bmp,.dib,.gif,.ico,.jpg,.jpeg,.png,.tif,.tiff,.wmf,.emf,.jpe,.pct,.pict,.pcx,.pcd,.rgb)
    '-.rtf   = 2 Rich Text files (.rtf) OR Write files (.wri,.wrt)
    '-.avi   = 32 Audio Video Interleave files (.avi) OR MPEG files (.mpg,.mpeg)
    '-.htm   = 8 HTML files (.htm,.html,.url) OR Access files (.adp,.mdb)
    '-.lnk   = 16 Shortcut or Link Files (.lnk) OR Executables (.exe,.com, .bat, .cmd) OR Scripting files (.js,.vbs) OR Installer Packages (.msi)

    '▶ Format: .ext, filtervalue OR Complete filter: filtervalue = Sum of all filters or -1 = All filters included
    Public FileTypes As String = _
                                 ".txt,1|" & _
                                 ".asc,1|" & _
                                 ".ini,1|" & _
                                 ".lst,1|" & _
                                 ".log,1|" & _
                                 ".bat,1|" & _
                                 ".rtf,2|" & _
                                 ".bmp,4|" & _
                                 ".dib,4|" & _
                                 ".emf,4|" & _
                                 ".gif,4|" & _
                                 ".ico,4|" & _
                                 ".jpe,4|" & _
                                 ".jpg,4|" & _
                                 ".jpeg,4|" & _
                                 ".pcd,4|" & _
                                 ".png,4|" & _
                                 ".tif,4|" & _
                                 ".tiff,4|" & _
                                 ".wmf,4|" & _
                                 ".htm,8|" & _
                                 ".html,8|" & _
                                 ".lnk,16|" & _
                                 ".bat,16|" & _
                                 ".exe,16|" & _
                                 ".com,16|" & _
                                 ".cmd,16|" & _
                                 ".msi,16|" & _
                                 ".ps1,16|" & _
                                 ".jar,16|" & _
                                 ".py,16|" & _
                                 ".pl,16|" & _
                                 ".rb,16|" & _
                                 ".3GP,32|" & _
                                 ".AAC,32|" & _
                                 ".AC3,32|" & _
                                 ".AIFF,32|" & _
                                 ".ALAC,32|" & _
                                 ".AMR,32|" & _
                                 ".APE,32|" & _
                                 ".ASF,32|" & _
                                 ".AVI,32|" & _
                                 ".DIVX,32|" & _
                                 ".DTS,32|" & _
                                 ".FLAC,32|" & _
                                 ".FLV,32|" & _
                                 ".M2TS,32|" & _
                                 ".M4A,32|" & _
                                 ".MIDI,32|" & _
                                 ".MKV,32|" & _
                                 ".MOV,32|" & _
                                 ".MP3,32|" & _
                                 ".MP4,32|" & _
                                 ".MPEG,32|" & _
                                 ".MPG,32|" & _
                                 ".OGG,32|" & _
                                 ".Opus,32|" & _
                                 ".TS,32|" & _
                                 ".VOB,32|" & _
                                 ".Vorbis,32|" & _
                                 ".WAV,32|" & _
                                 ".WebM,32|" & _
                                 ".WMV,32|" & _
                                 ".WMV,32|" & _
                                 ".XVID,32|"


    Public isDarkMode As Boolean = False
    ''' <summary>
    ''' Set by Check_Exists_Folders_And_File_Names to the Common Moon Images folder under the
    ''' machine-wide application data folder.
    ''' </summary>
    Public Common_Moon_Images_Folder As String = ""
    Public Common_Wallpaper_Images_Folder_Exists As Boolean = False
    Public Update_Cob_Preview As Boolean = True

    ''' <summary>
    ''' Entries shown in the preview combo. LoadBackgroundImagesToImageList clears and refills this
    ''' list, and Check_Exists_Folders_And_File_Names falls back to entry 0 when the current
    ''' wallpaper is missing.
    ''' </summary>
    Public WallpaperImagesList As New List(Of ImageFileInfo)
    ''' <summary>
    ''' Math.Pow returns a Double that is converted to 9 here. LoadBackgroundImagesToImageList stops
    ''' once more than this many files were added, so the list holds at most 10 entries; a value of
    ''' -1 lifts the cap.
    ''' </summary>
    Public Limiter As Integer = Math.Pow(3, 2)

    ''' <summary>
    ''' A single player shared by all hotkey sounds. Each Hotkeys_PlaySound call stops it first, so
    ''' a new key press cuts off the previous sound.
    ''' </summary>
    Public Hotkeys_MediaPlayer As New WMPLib.WindowsMediaPlayer
    Public selected_Control As Integer = 0
    Public currentWallpaperMoonIndex As Integer = -1
    Public currentWallpaperMoonImage As Image = Nothing
    Public currentWallpaperBackgroundImage As Image = Nothing
    Public currentPreviewBackgroundImage As Bitmap = Nothing
    Public current_Offset As Integer = 748

    ''' <summary>
    ''' One ToolTip component shared by AktualisiereTooltip and Set_Control_ToolTips. Calling
    ''' SetToolTip on a control replaces that control's earlier text.
    ''' </summary>
    Public ControlToolTip As New ToolTip
    ''' <summary>
    ''' Set_Settings_GUI_Language rebuilds this list in tab order, so index 0 is the application tab
    ''' and index 6 is the help tab.
    ''' </summary>
    Public TabPages_Names As New List(Of String)

    'Nur GUI Flag
    Public Reset_Default_Moon_Image_Image_Size_Width As Integer = 1920
    Public Reset_Default_Moon_Image_Image_Size_Height As Integer = 1200
    Public Reset_Default_Moon_Image_Copy_Path As String = ""
    Public Reset_Default_Moon_Image_Background_Image_Path As String = ""
    Public Reset_Default_Moon_Image_Use_Resources_Background As Integer = 1
    Public Reset_Default_Moon_Image_FlipHorizontal As Boolean = False
    Public Reset_Default_Moon_Image_FlipVertical As Boolean = False
    Public Reset_Default_Moon_Image_Wallpaper_Brightness As Integer = 128
    Public Reset_Default_Moon_Image_Wallpaper_Shadow As Integer = 128
    Public Reset_Default_Moon_Image_Moon_Location_X As Integer = 960
    Public Reset_Default_Moon_Image_Moon_Location_Y As Integer = 575
    Public Reset_Default_Moon_Image_Moon_Size As Integer = 1150
    Public Reset_Default_Moon_Image_Moon_Brightness As Integer = 128
    Public Reset_Default_Moon_Image_Moon_Shadow As Integer = 128
    Public Reset_Default_Moon_Image_Moon_Hue As Integer = 128
    Public Reset_Default_Moon_Image_Manual_Moon_Rotation As Double = 23.0
    Public Reset_Default_Moon_Image_Manual_Moon_Age As Double = 14.76
    Public Reset_Default_Moon_Image_Use_Manual_Moon_Rotation As Boolean = False
    Public Reset_Default_Moon_Image_Use_Manual_Moon_Age As Boolean = False

    Public Asked_Save_Image As Boolean
    ''' <summary>
    ''' When True, Check_Exists_Folders_And_File_Names replaces a missing wallpaper archive without
    ''' warning the user.
    ''' </summary>
    Public Clean_Start As Boolean
    ''' <summary>
    ''' Per-user and machine-wide data folders. Path.Combine leaves out zero-length segments, so
    ''' with an empty Program_Company the folder "Real Moon Phases Wallpapers" sits directly under
    ''' the base folder.
    ''' </summary>
    Public User_AppData_Application_Folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), Program_Company, "Real Moon Phases Wallpapers")
    Public User_ProgramData_Application_Folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), Program_Company, "Real Moon Phases Wallpapers")
    Public AppData_Json_Config_Path As String = IO.Path.Combine(User_AppData_Application_Folder, "settings.json")
    Public AppData_Json_Backup_Path As String = IO.Path.Combine(User_AppData_Application_Folder, "settings.bak")
    Public AppData_Temp_Path As String = IO.Path.Combine(User_AppData_Application_Folder, "Temp")
    ''' <summary>
    ''' This temp file lies in the Temp folder that DeleteOldMoonFiles empties, apart from the two
    ''' file names that method keeps.
    ''' </summary>
    Public AppData_Json_Temp_Path As String = IO.Path.Combine(AppData_Temp_Path, "settings.tmp")
    ''' <summary>
    ''' The log file is named after the executable: an executable named App.exe writes App.log in
    ''' the AppData folder.
    ''' </summary>
    Public AppData_Log_File_Path As String = IO.Path.Combine(User_AppData_Application_Folder, Executable_FileName_WithoutExtension & ".log")
    Public Default_Wallpaper_Image_Temp_File As String = "Default_Moon_Background_Image.bmp"
    ''' <summary>
    ''' DeleteOldMoonFiles skips this file name when it clears the Temp folder.
    ''' </summary>
    Public Default_Wallpaper_Image_Temp_Path As String = IO.Path.Combine(AppData_Temp_Path, Default_Wallpaper_Image_Temp_File)

    'Nur GUI Last Settings
    Public Current_Preview_Last_Selected_Default_Moon_Image_Path As String = ""
    Public Current_Wallpaper_Is_In_Archive As Boolean = False
    Public Last_Cob_List_Preview_Selected_Path As String = ""

    'Internal GUI LastSettings
    Public Preview_Flip_Background_Horizontal As Boolean = False
    Public Preview_Flip_Background_Vertical As Boolean = False
    ''' <summary>
    ''' Set_Settings_GUI_Language and Set_Control_ToolTips read this flag to choose the preview
    ''' context menu text and the default-image panel tooltip.
    ''' </summary>
    Public Preview_Shows_Default_Moon_Wallpaper As Boolean = False
    Public Preview_Image_Has_Been_Changed As Boolean = False

    Public Log_File_Folder_Exists As Boolean = False
    ''' <summary>
    ''' Holds the next log line. Callers fill it and then call Append_Application_LogZeile, which
    ''' takes no argument, so the two steps must stay together.
    ''' </summary>
    Public LogZeile As String = ""
    Public Log_File_Entries_Has_Warned As Boolean = False
    ''' <summary>
    ''' Shown in the log entry label that Set_Settings_GUI_Language builds.
    ''' </summary>
    Public Log_File_Size As Long = 0

    Public AskedRestartAsAdmin As Boolean = False
    Public ActiveNumeric As NumericUpDown = Nothing
    Public Current_Control As Windows.Forms.Control = Nothing
    Public InternalUpdate As Boolean = False
    ''' <summary>
    ''' Set by Get_Control_Number_From_Name and cleared by Select_Cob_Wallpaper_List_Preview. It
    ''' mirrors the enabled state passed to Update_Can_Change_All_Buttons_Enabled.
    ''' </summary>
    Public Can_Change_All_Flag As Boolean = False

    Public HSc_Scrollbar_ToolTip_Text As String = ""
    Public HScroll_Preview_Moon_Location_ToolTip_Text As String = ""
    Public VScroll_Preview_Moon_Location_ToolTip_Text As String = ""

    Public ReadOnly _rng As New Random()
    ''' <summary>
    ''' Watches only settings.json in the AppData folder, and that folder must exist, since
    ''' FileSystemWatcher rejects a missing path. Changed, Created and Renamed all feed the same
    ''' debounce timer. Each call adds another Elapsed handler to that shared timer, so pair every
    ''' call with Deactivate_Config_Json_FileWatcher before calling it again; otherwise one burst of
    ''' changes reloads the settings once per extra handler.
    ''' </summary>
    Public Sub Init_Config_Json_FileWatcher()

        Config_FileWatcher = New FileSystemWatcher With {
            .Path = IO.Path.GetDirectoryName(AppData_Json_Config_Path),
            .Filter = IO.Path.GetFileName(AppData_Json_Config_Path),
            .NotifyFilter = NotifyFilters.FileName Or NotifyFilters.Size Or NotifyFilters.LastWrite
        }
        AddHandler Config_FileWatcher.Changed, AddressOf OnConfigChanged
        AddHandler Config_FileWatcher.Created, AddressOf OnConfigChanged
        AddHandler Config_FileWatcher.Renamed, AddressOf OnConfigChanged

        Config_FileWatcher.EnableRaisingEvents = True

        ' The Elapsed handler goes on the module-level timer, which outlives the watcher, so
        ' Deactivate has to remove it again.
        AddHandler debounce_Config_Timer.Elapsed, AddressOf ConfigFileChanged

    End Sub
    ''' <summary>
    ''' Detaches the handlers, stops events and disposes the watcher. Does nothing when Init never
    ''' ran.
    ''' </summary>
    Public Sub Deactivate_Config_Json_FileWatcher()

        If Config_FileWatcher IsNot Nothing Then
            RemoveHandler debounce_Config_Timer.Elapsed, AddressOf ConfigFileChanged
            RemoveHandler Config_FileWatcher.Changed, AddressOf OnConfigChanged
            RemoveHandler Config_FileWatcher.Created, AddressOf OnConfigChanged
            RemoveHandler Config_FileWatcher.Renamed, AddressOf OnConfigChanged
            Config_FileWatcher.EnableRaisingEvents = False
            Config_FileWatcher.Dispose()
        End If

    End Sub
    ''' <summary>
    ''' One-shot 750 ms timer. With AutoReset False, Elapsed fires once per Start, and it fires on a
    ''' thread-pool thread, not on the UI thread.
    ''' </summary>
    Private ReadOnly debounce_Config_Timer As New System.Timers.Timer(750) With {.AutoReset = False}
    ''' <summary>
    ''' Stop followed by Start restarts the countdown, so a burst of events collapses into one
    ''' reload. Three writes 100 ms apart give a single Elapsed 750 ms after the third.
    ''' </summary>
    Private Sub OnConfigChanged(sender As Object, e As FileSystemEventArgs)

        debounce_Config_Timer.Stop()
        debounce_Config_Timer.Start()

    End Sub
    ''' <summary>
    ''' Runs on the timer's thread. Both branches queue ReloadConfig with BeginInvoke, so it runs on
    ''' the UI thread without blocking the timer. Exceptions while queueing, such as when the form
    ''' no longer has a window handle, are swallowed.
    ''' </summary>
    Private Sub ConfigFileChanged(sender As Object, e As EventArgs)

        Try
            If MainInstance.InvokeRequired Then
                MainInstance.BeginInvoke(New MethodInvoker(Sub() ReloadConfig()))
            Else
                MainInstance.BeginInvoke(New MethodInvoker(AddressOf ReloadConfig))
            End If
        Catch
        End Try

    End Sub
    ''' <summary>
    ''' Loads the settings from disk first, then refreshes the current wallpaper text box and the
    ''' interval timer label, so both show the reloaded values.
    ''' </summary>
    Private Sub ReloadConfig()

        App_Json_Config_Manager.Load("Reload-Config - Handler")
        MainInstance.Update_Textbox_Current_Wallpaper()
        Set_Interval_Timer_Info()

    End Sub
    ''' <summary>
    ''' Watches every file in the configured wallpaper archive, deletions included; the archive path
    ''' must name an existing folder. Check_Exists_Folders_And_File_Names calls Deactivate just
    ''' before this, which keeps a single Elapsed handler on the debounce timer.
    ''' </summary>
    Public Sub Init_Wallpaper_Archieve_FileWatcher()

        Wallpaper_Archieve_FileWatcher = New FileSystemWatcher With {
            .Path = App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive,
            .Filter = IO.Path.GetFileName("*.*"),
            .NotifyFilter = NotifyFilters.FileName Or NotifyFilters.Size Or NotifyFilters.LastWrite
        }
        AddHandler Wallpaper_Archieve_FileWatcher.Changed, AddressOf OnWallpaperFolderChanged
        AddHandler Wallpaper_Archieve_FileWatcher.Created, AddressOf OnWallpaperFolderChanged
        AddHandler Wallpaper_Archieve_FileWatcher.Renamed, AddressOf OnWallpaperFolderChanged
        AddHandler Wallpaper_Archieve_FileWatcher.Deleted, AddressOf OnWallpaperFolderChanged

        Wallpaper_Archieve_FileWatcher.EnableRaisingEvents = True

        AddHandler debounce_WallpaperFolder_Timer.Elapsed, AddressOf ConfigWallpaperFolderChanged

    End Sub
    Public Sub Deactivate_Wallpaper_Archieve_FileWatcher()

        If Wallpaper_Archieve_FileWatcher IsNot Nothing Then
            RemoveHandler debounce_WallpaperFolder_Timer.Elapsed, AddressOf ConfigWallpaperFolderChanged
            RemoveHandler Wallpaper_Archieve_FileWatcher.Changed, AddressOf OnWallpaperFolderChanged
            RemoveHandler Wallpaper_Archieve_FileWatcher.Created, AddressOf OnWallpaperFolderChanged
            RemoveHandler Wallpaper_Archieve_FileWatcher.Renamed, AddressOf OnWallpaperFolderChanged
            RemoveHandler Wallpaper_Archieve_FileWatcher.Deleted, AddressOf OnWallpaperFolderChanged
            Wallpaper_Archieve_FileWatcher.EnableRaisingEvents = False
            Wallpaper_Archieve_FileWatcher.Dispose()
        End If

    End Sub
    Private ReadOnly debounce_WallpaperFolder_Timer As New System.Timers.Timer(750) With {.AutoReset = False}
    ''' <summary>
    ''' Records the path and kind of the event before restarting the timer. A later event in the
    ''' same burst overwrites both, so only the last file decides what happens.
    ''' </summary>
    Private Sub OnWallpaperFolderChanged(sender As Object, e As FileSystemEventArgs)

        _Wallpaper_Folder_lastChangedFile = e.FullPath
        _Wallpaper_Folder_lastChangeType = e.ChangeType
        debounce_WallpaperFolder_Timer.Stop()
        debounce_WallpaperFolder_Timer.Start()

    End Sub
    ''' <summary>
    ''' Skips the reload when the last changed file is not an image by IstBildDatei's list, even if
    ''' earlier events in the burst touched images. The initial empty path has no extension and is
    ''' skipped the same way. Otherwise Reload_WallpaperFolder is queued on the UI thread, as in the
    ''' config handler.
    ''' </summary>
    Private Sub ConfigWallpaperFolderChanged(sender As Object, e As EventArgs)

        Try
            If Not IstBildDatei(_Wallpaper_Folder_lastChangedFile) Then Exit Sub

            If MainInstance.InvokeRequired Then
                MainInstance.BeginInvoke(New MethodInvoker(Sub() Reload_WallpaperFolder()))
            Else
                MainInstance.BeginInvoke(New MethodInvoker(AddressOf Reload_WallpaperFolder))
            End If
        Catch
        End Try

    End Sub
    ''' <summary>
    ''' Offers to save pending preview edits, logs the refresh, rebuilds the image list and
    ''' reselects the preview combo. If the changed file has the same base name as the previewed
    ''' image (compared without extension and ignoring case), the code then acts on that image.
    ''' Because only the base name is compared, renaming sky.jpg to sky.png still counts as the
    ''' previewed image.
    ''' </summary>
    Private Sub Reload_WallpaperFolder()

        ' SelectedValue is Nothing when the combo has no selection. The ?. operator then passes
        ' Nothing on instead of throwing.
        MainInstance.Verify_Preview_Changes_And_Ask_For_Saving(MainInstance.Cob_Wallpaper_List_Preview.SelectedValue?.ToString, True)

        LogZeile = CStr(Date.Now) & " - " & My.Resources.Log_File_FileWatcher & ": " & My.Resources.Log_File_Refresh_WallpaperList
        ' The line break goes before the text, so each logged entry starts on its own line.
        LogZeile = vbCrLf & LogZeile
        Append_Application_LogZeile()

        ' Captured before the refresh so it can be compared with the new count. Going from 0 to 3
        ' images, or from 3 to 0, updates the panels; going from 3 to 4 does not.
        Dim Was_Empty As Boolean = WallpaperImagesList.Count = 0
        Update_Preview_Cob_Images_List()
        Select_Cob_Wallpaper_List_Preview()
        ' The wallpaper buttons and timer panels follow a list that became empty or no longer is.
        If (WallpaperImagesList.Count = 0) <> Was_Empty Then MainInstance.Update_Timer_Panels()

        'Check Preview Change
        If String.Equals(Path.GetFileNameWithoutExtension(_Wallpaper_Folder_lastChangedFile), Path.GetFileNameWithoutExtension(App_Json_Config_Manager.Current.Current_Preview_Image_Source_Path), StringComparison.OrdinalIgnoreCase) Then
            ' A deleted preview image moves the preview on to the next wallpaper. Any other change
            ' offers to reload the image from disk.
            If (_Wallpaper_Folder_lastChangeType = WatcherChangeTypes.Deleted) Then
                Preview_Select_Next_Wallpaper()
            Else
                Reload_PreviewImage()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Reloads the previewed image from disk. The answer starts as Yes, so only Changed, Renamed
    ''' and Created events ask the user first; any other change type reloads without asking.
    ''' </summary>
    Private Sub Reload_PreviewImage()

        Dim answer As DialogResult = DialogResult.Yes
        ' Path.Combine returns the second part unchanged when it is already absolute, so the
        ' preview path works whether it is stored relative to the archive or in full.
        Dim full_path As String = Path.Combine(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive, App_Json_Config_Manager.Current.Current_Preview_Image_Source_Path)
        ' If the file is already gone when the timer fires, the reload ends silently.
        If Not File.Exists(full_path) Then Exit Sub

        'Image has changed or created
        If (_Wallpaper_Folder_lastChangeType = WatcherChangeTypes.Changed) OrElse
            (_Wallpaper_Folder_lastChangeType = WatcherChangeTypes.Renamed) OrElse
            (_Wallpaper_Folder_lastChangeType = WatcherChangeTypes.Created) Then

            Using Form_Messagebox As New Form_MessageBox
                answer = Form_Messagebox.Initialisiere(String.Format(My.Resources.Question_Reload_Preview_Image, App_Json_Config_Manager.Current.Current_Preview_Image_Source_Path), My.Resources.Question_Reload_Preview_Image_Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            End Using
        End If

        If answer = DialogResult.Yes Then

            'Check Preview Change
            MainInstance.Verify_Preview_Changes_And_Ask_For_Saving(MainInstance.Cob_Wallpaper_List_Preview.SelectedValue.ToString, True)

            ' Both cache fields are cleared before UpdateWallpaperPreview runs, not after.
            _cachedBackground = Nothing
            _cachedBackgroundPath = ""

            LogZeile = CStr(Date.Now) & " - " & My.Resources.Log_File_FileWatcher & ": " & My.Resources.Log_File_Preview_Image_Changed
            LogZeile = vbCrLf & LogZeile
            Append_Application_LogZeile()
            UpdateWallpaperPreview(False)

        End If
    End Sub
    ''' <summary>
    ''' Does nothing while the log file does not exist yet. LogFile_FileWatcher then stays Nothing
    ''' and Deactivate_LogFile_FileWatcher skips it; a log created later needs another call to this
    ''' method.
    ''' </summary>
    Public Sub Init_LogFile_FileWatcher()

        If Not IO.File.Exists(AppData_Log_File_Path) Then Exit Sub
        LogFile_FileWatcher = New FileSystemWatcher With {
            .Path = IO.Path.GetDirectoryName(AppData_Log_File_Path),
            .Filter = IO.Path.GetFileName(AppData_Log_File_Path),
            .NotifyFilter = NotifyFilters.FileName Or NotifyFilters.Size Or NotifyFilters.LastWrite
        }
        AddHandler LogFile_FileWatcher.Changed, AddressOf OnLogFileChanged
        AddHandler LogFile_FileWatcher.Created, AddressOf OnLogFileChanged
        AddHandler LogFile_FileWatcher.Renamed, AddressOf OnLogFileChanged
        AddHandler LogFile_FileWatcher.Deleted, AddressOf OnLogFileChanged

        LogFile_FileWatcher.EnableRaisingEvents = True

        AddHandler debounce_LogFile_Timer.Elapsed, AddressOf LogFileChanged

    End Sub
    Public Sub Deactivate_LogFile_FileWatcher()

        If LogFile_FileWatcher IsNot Nothing Then
            RemoveHandler debounce_LogFile_Timer.Elapsed, AddressOf LogFileChanged
            RemoveHandler LogFile_FileWatcher.Changed, AddressOf OnLogFileChanged
            RemoveHandler LogFile_FileWatcher.Created, AddressOf OnLogFileChanged
            RemoveHandler LogFile_FileWatcher.Renamed, AddressOf OnLogFileChanged
            RemoveHandler LogFile_FileWatcher.Deleted, AddressOf OnLogFileChanged
            LogFile_FileWatcher.EnableRaisingEvents = False
            LogFile_FileWatcher.Dispose()
        End If

    End Sub
    ''' <summary>
    ''' Five-second one-shot timer. A steady stream of log writes keeps postponing the refresh until
    ''' five seconds pass without a change.
    ''' </summary>
    Private ReadOnly debounce_LogFile_Timer As New System.Timers.Timer(5000) With {.AutoReset = False}
    Private Sub OnLogFileChanged(sender As Object, e As FileSystemEventArgs)

        debounce_LogFile_Timer.Stop()
        debounce_LogFile_Timer.Start()

    End Sub
    ''' <summary>
    ''' The AutoUpdate setting is read when the timer fires, not when the file changed. Turning the
    ''' setting off during the wait therefore drops the pending refresh.
    ''' </summary>
    Private Sub LogFileChanged(sender As Object, e As EventArgs)

        If Not App_Json_Config_Manager.Current.Settings_Log_File_AutoUpdate Then Exit Sub
        If MainInstance.InvokeRequired Then
            MainInstance.BeginInvoke(New MethodInvoker(Sub() Reload_LogFile()))
        Else
            MainInstance.BeginInvoke(New MethodInvoker(AddressOf Reload_LogFile))
        End If

    End Sub
    Private Sub Reload_LogFile()

        Update_Log_In_Textbox()

    End Sub
    ''' <summary>
    ''' SendMessage declared for WM_COPYDATA. lParam is passed ByRef, so the marshaler hands the
    ''' target window a pointer to the COPYDATASTRUCT. The call returns only after that window has
    ''' processed the message.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="SendMessage")>
    Public Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByRef lParam As COPYDATASTRUCT) As IntPtr
    End Function
    ''' <summary>
    ''' With Nothing as the class name, FindWindow matches any top-level window whose title equals
    ''' lpWindowName exactly.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="FindWindow")>
    Public Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    End Function
    ''' <summary>
    ''' The returned Short has its high bit set while the key is down.
    ''' </summary>
    Declare Function GetAsyncKeyState Lib "user32" (ByVal vkey As Integer) As Short
    ''' <summary>
    ''' Returns False when another registration already holds the combination. Hotkeys_Register
    ''' ignores this result.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="RegisterHotKey")>
    Public Function RegisterHotKey(ByVal hWnd As IntPtr, ByVal id As Integer, ByVal fsModifiers As UInteger, ByVal vk As UInteger) As Boolean
    End Function
    <DllImport("user32.dll", EntryPoint:="UnregisterHotKey")>
    Public Function UnregisterHotKey(ByVal hWnd As IntPtr, ByVal id As Integer) As Boolean
    End Function
    ''' <summary>
    ''' Frees an icon handle, such as the one Bitmap.GetHicon creates in BitmapToIcon.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="DestroyIcon", SetLastError:=True)>
    Public Function DestroyIcon(hIcon As IntPtr) As Boolean
    End Function
    ''' <summary>
    ''' Field order and sequential layout must match the Win32 COPYDATASTRUCT: a pointer-sized
    ''' value, then a 32-bit byte count, then a pointer to the data.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure COPYDATASTRUCT
        Public dwData As IntPtr
        Public cbData As Integer
        Public lpData As IntPtr
    End Structure
    ''' <summary>
    ''' Combo box item for one archive image. ToString returns only the file name, so the list
    ''' displays names while code can still use FullPath.
    ''' </summary>
    Public Class ImageFileInfo
        Public Property FileName As String
        Public Property FullPath As String
        Public Overrides Function ToString() As String
            Return FileName
        End Function
    End Class
    ''' <summary>
    ''' Unregisters all four ids on the main form's handle and registers them again from the current
    ''' settings. Changed keys take effect this way, and the hotkeys follow a recreated window
    ''' handle.
    ''' </summary>
    Public Sub Re_RegisterAllHotkeys()
        UnregisterHotKey(Form_Mainform.Handle, HOTKEY_MESSAGE_HOTKEY_ID.PreviousWallpaper)
        UnregisterHotKey(Form_Mainform.Handle, HOTKEY_MESSAGE_HOTKEY_ID.NextWallpaper)
        UnregisterHotKey(Form_Mainform.Handle, HOTKEY_MESSAGE_HOTKEY_ID.RandomWallpaper)
        UnregisterHotKey(Form_Mainform.Handle, HOTKEY_MESSAGE_HOTKEY_ID.DefaultWallpaper)
        Hotkeys_Register()
    End Sub
    ''' <summary>
    ''' The first key of each pair goes to fsModifiers as MOD_ flags, the second is the virtual key
    ''' code. The ids come from HOTKEY_MESSAGE_HOTKEY_ID.
    ''' </summary>
    Public Sub Hotkeys_Register()
        RegisterHotKey(Form_Mainform.Handle, HOTKEY_MESSAGE_HOTKEY_ID.PreviousWallpaper, App_Json_Config_Manager.Current.Hotkeys_Hotkey_Previous_Wallpaper_First_Key, App_Json_Config_Manager.Current.Hotkeys_Hotkey_Previous_Wallpaper_Second_Key) 'Previous
        RegisterHotKey(Form_Mainform.Handle, HOTKEY_MESSAGE_HOTKEY_ID.NextWallpaper, App_Json_Config_Manager.Current.Hotkeys_Hotkey_Next_Wallpaper_First_Key, App_Json_Config_Manager.Current.Hotkeys_Hotkey_Next_Wallpaper_Second_Key) 'Next
        RegisterHotKey(Form_Mainform.Handle, HOTKEY_MESSAGE_HOTKEY_ID.RandomWallpaper, App_Json_Config_Manager.Current.Hotkeys_Hotkey_Random_Wallpaper_First_Key, App_Json_Config_Manager.Current.Hotkeys_Hotkey_Random_Wallpaper_Second_Key) 'Random
        RegisterHotKey(Form_Mainform.Handle, HOTKEY_MESSAGE_HOTKEY_ID.DefaultWallpaper, App_Json_Config_Manager.Current.Hotkeys_Hotkey_Default_Wallpaper_First_Key, App_Json_Config_Manager.Current.Hotkeys_Hotkey_Default_Wallpaper_Second_Key) 'Default_Moon_Wallpaper
    End Sub
    ''' <summary>
    ''' Plays the hotkey click on a thread-pool task, so the caller returns at once. lautstärke
    ''' becomes the player volume. duration is the cut-off time in milliseconds; Convert.ToInt32
    ''' rounds halves to even, so 1500.5 becomes 1500.
    ''' </summary>
    Public Sub Hotkeys_PlaySound(lautstärke As Integer, duration As Decimal)

        Task.Run(
            Async Function()
                ' With no sound path, or a path to a missing file, the embedded click resource is
                ' written to the temp file. That happens only once; later presses reuse the file.
                If String.IsNullOrEmpty(App_Json_Config_Manager.Current.Hotkeys_Hotkey_PlaySound_Path) OrElse Not IO.File.Exists(App_Json_Config_Manager.Current.Hotkeys_Hotkey_PlaySound_Path) Then
                    TempMP3File = Path.Combine(Path.GetTempPath(), "Real Moon Phases Wallpapers.mp3")
                    If Not IO.File.Exists(TempMP3File) Then
                        IO.File.WriteAllBytes(TempMP3File, My.Resources.ButtonRightClick)
                    End If
                Else
                    TempMP3File = App_Json_Config_Manager.Current.Hotkeys_Hotkey_PlaySound_Path
                End If

                ' The player is stopped before the enabled check, so a key press with sound turned
                ' off still silences a sound that is still playing.
                Hotkeys_MediaPlayer.controls.stop()
                If Not App_Json_Config_Manager.Current.Hotkeys_Hotkey_PlaySound Then Return
                If File.Exists(TempMP3File) Then
                    ' Only these extensions are played. Any other file is not played, but the task
                    ' still waits the full duration and then stops the player.
                    Select Case Path.GetExtension(TempMP3File).ToLower()
                        Case ".mp3", ".wav", ".wmv", ".aac", ".m4a"
                            ' Windows Media Player takes a volume from 0 to 100.
                            Hotkeys_MediaPlayer.settings.volume = lautstärke
                            Hotkeys_MediaPlayer.URL = TempMP3File
                            Hotkeys_MediaPlayer.controls.play()
                            System.Windows.Forms.Application.DoEvents()
                    End Select

                End If

                ' duration is in milliseconds, after which playback is cut off even if the file is
                ' longer.
                Await Task.Delay(Convert.ToInt32(duration))
                Hotkeys_MediaPlayer.controls.stop()

            End Function)

    End Sub
    ''' <summary>
    ''' With images present, moves focus to the preview combo, clears the change-all state and
    ''' labels the fast-setting slider for control 15, the preview combo. With no images, clears the
    ''' preview path and saves the settings right away. The image count display is refreshed in both
    ''' cases.
    ''' </summary>
    Public Sub Select_Cob_Wallpaper_List_Preview()

        If WallpaperImagesList.Count > 0 Then

            MainInstance.Cob_Wallpaper_List_Preview.Focus()
            MainInstance.Cob_Wallpaper_List_Preview.Select()
            Can_Change_All_Flag = False
            MainInstance.Update_Can_Change_All_Buttons_Enabled(False, True)
            Set_HSc_Fast_Settings_Label_From_Number(15)

        Else

            App_Json_Config_Manager.Current.Current_Preview_Image_Source_Path = ""
            App_Json_Config_Manager.Save("Select_Cob_Wallpaper_List_Preview")

        End If
        MainInstance.Update_WallpaperImagesList_Count()

    End Sub
    ''' <summary>
    ''' Only "en", in any letter case, selects English; any other value, including an empty one,
    ''' falls back to German. The resource culture and both thread cultures change together, so
    ''' texts and number or date formats switch at once, but only on the calling thread.
    ''' </summary>
    Public Sub Set_GUI_Culture()

        If String.Equals(App_Json_Config_Manager.Current.Settings_GUI_Language, "en", StringComparison.OrdinalIgnoreCase) Then

            My.Resources.Culture = New CultureInfo("en")
            Threading.Thread.CurrentThread.CurrentUICulture = New CultureInfo("en")
            Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("en")

        Else

            My.Resources.Culture = New CultureInfo("de")
            Threading.Thread.CurrentThread.CurrentUICulture = New CultureInfo("de")
            Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("de")

        End If

    End Sub
    ''' <summary>
    ''' Deletes every file in the Temp folder except two names: the current wallpaper's file name
    ''' and the default wallpaper temp file. Names are compared without their folder and ignoring
    ''' case. Files that cannot be deleted, for example because they are locked, stay for the next
    ''' run.
    ''' </summary>
    Public Sub DeleteOldMoonFiles()

        If Not Directory.Exists(AppData_Temp_Path) Then Exit Sub
        For Each myDateiName In Directory.GetFiles(AppData_Temp_Path, "*.*")
            Dim datei As String = Path.GetFileName(myDateiName)
            If datei.Equals(Path.GetFileName(App_Json_Config_Manager.Current.Current_Wallpaper_Image_Path), StringComparison.OrdinalIgnoreCase) Then Continue For
            If datei.Equals(Default_Wallpaper_Image_Temp_File, StringComparison.OrdinalIgnoreCase) Then Continue For
            Try
                File.Delete(myDateiName)
            Catch ex As Exception
            End Try
        Next

    End Sub
    ''' <summary>
    ''' Rebuilds WallpaperImagesList from one folder. A missing folder is only logged, and the list
    ''' keeps its old entries. Files are filtered by this method's own extension list, which
    ''' includes .webp unlike IstBildDatei, and sorted by file name without their folder. With
    ''' includeSubFolders, files from nested folders join the same flat list.
    ''' </summary>
    Public Sub LoadBackgroundImagesToImageList(folderPath As String, Optional includeSubFolders As Boolean = False)

        DllCheck.Beende_Bild_Operation = False
        'Verzeichnis prüfen
        If Not Directory.Exists(folderPath) Then
            LogZeile = CStr(DateTime.Now) & " - " & My.Resources.Log_File_App & ": " & String.Format("Ordner nicht gefunden: {0}", folderPath)
            Append_Application_LogZeile()
            Return
        End If

        ' Optionen für die Dateisuche
        Dim searchMode As SearchOption = If(includeSubFolders, SearchOption.AllDirectories, SearchOption.TopDirectoryOnly)

        ' Alle Bilddateien sammeln und sortieren
        Dim imageExtensions As String() = {".jpg", ".jpeg", ".png", ".bmp", ".gif", ".tif", ".tiff", ".webp"}
        Dim imagePaths As List(Of String) = Directory.GetFiles(folderPath, "*.*", searchMode).
                                       Where(Function(f) imageExtensions.Contains(Path.GetExtension(f).ToLower())).
                                       OrderBy(Function(f) Path.GetFileName(f)).
                                       ToList()

        ' Dropdown leeren
        WallpaperImagesList.Clear()
        Dim count As Integer = 0
        ' Alle Bilder hinzufügen
        For Each imageFile In imagePaths
            count += 1
            WallpaperImagesList.Add(New ImageFileInfo() With {.FileName = IO.Path.GetFileName(imageFile), .FullPath = imageFile})
            ' The counter rises before the check, so with Limiter at 9 the tenth file is added and
            ' then the loop ends. A Limiter of -1 never stops the loop.
            If Limiter <> -1 AndAlso count > Limiter Then Exit For
        Next
        ' Both UI refreshes run only after the list is complete, so the count and the preview
        ' buttons reflect the same set.
        MainInstance.Update_WallpaperImagesList_Count()
        MainInstance.Update_Buttons_Preview()

    End Sub
    ''' <summary>
    ''' Reads the current desktop wallpaper file name through WallpaperClassic.Get_Wallpaper. Only
    ''' the in-memory index may change here; the settings are not saved.
    ''' </summary>
    Public Sub Check_WallpaperOnAppStart()

        ' Prüfen, ob der Dateiname ein Mondbild "<Hintergrund>+Moon_…" ist
        Dim firstFileName As String = Path.GetFileNameWithoutExtension(WallpaperClassic.Get_Wallpaper)
        ' Any other wallpaper file name marks the moon image index as unknown (-1).
        If Not firstFileName.Contains("+Moon_") Then
            'Wallpaper wurde wohl geändert
            App_Json_Config_Manager.Current.Current_Moon_Image_File_Index = -1
        End If

    End Sub
    ''' <summary>
    ''' Shows a countdown only when the in-app timer is selected and no scheduled task exists;
    ''' otherwise the box is emptied. TimeSpan's hh shows hours without days, so 90000 seconds (25
    ''' hours) prints as 01:00:00.
    ''' </summary>
    Public Sub Set_App_Timer_Info()

        If App_Json_Config_Manager.Current.Timer_Use_Timer_Type = NativeMethods.TimerType.AppTimer AndAlso Not TaskScheduler.IsExistingMoonPhaseTask Then

            Dim remainingTime As TimeSpan = TimeSpan.FromSeconds(App_Timer_RemainingSeconds)
            MainInstance.Txb_Update_App_Interval.Text = String.Format(My.Resources.Timer_Update_Minutes, remainingTime.ToString("hh\:mm\:ss"))

        Else

            MainInstance.Txb_Update_App_Interval.Text = ""

        End If

    End Sub
    ''' <summary>
    ''' Shows the time until the scheduled task's next run, only when the task timer is selected and
    ''' the task exists. The value is measured from now at call time, so the method must be called
    ''' again for the display to count down.
    ''' </summary>
    Public Sub Set_Task_Timer_Info()

        If App_Json_Config_Manager.Current.Timer_Use_Timer_Type = NativeMethods.TimerType.TaskTimer AndAlso TaskScheduler.IsExistingMoonPhaseTask Then

            Dim nextRun = TaskScheduler.GetNextTaskRunTime(My.Resources.TaskScheduler_Task_Name)
            Dim verbleibendeZeit = nextRun - DateTime.Now
            MainInstance.Txb_Task_Timer_Interval.Text = String.Format(My.Resources.Timer_Update_Minutes, verbleibendeZeit.ToString("hh\:mm\:ss"))

        Else

            MainInstance.Txb_Task_Timer_Interval.Text = ""

        End If

    End Sub
    ''' <summary>
    ''' A counter of 1 or less shows the "next change" text. A larger counter shows its number, so 3
    ''' gives the count text with 3.
    ''' </summary>
    Public Sub Set_Interval_Timer_Info()

        If App_Json_Config_Manager.Current.Timer_Use_Interval_Timer Then

            If App_Json_Config_Manager.Current.Compare_Interval_Timer_Counter <= 1 Then
                MainInstance.Txb_Interval_Timer_Change.Text = My.Resources.Timer_Update_Interval_Timer_Next
            Else
                MainInstance.Txb_Interval_Timer_Change.Text = String.Format(My.Resources.Timer_Update_Interval_Timer_Count, CStr(App_Json_Config_Manager.Current.Compare_Interval_Timer_Counter))
            End If

        Else

            MainInstance.Txb_Interval_Timer_Change.Text = ""

        End If

    End Sub
    ''' <summary>
    ''' Runs action on ctrl's UI thread. Invoke is synchronous, so a background caller waits until
    ''' the action has finished. A Nothing control makes the call do nothing.
    ''' </summary>
    Public Sub InvokeIfRequired(ctrl As Control, action As MethodInvoker)

        If ctrl Is Nothing Then Exit Sub

        If ctrl.InvokeRequired Then
            ctrl.Invoke(action)
        Else
            action.Invoke()
        End If

    End Sub
    ''' <summary>
    ''' Toggles between showing the main form and hiding or minimizing it. Both paths set Opacity to
    ''' 0 before changing visibility or window state.
    ''' </summary>
    Public Sub ToggleWindowState()

        ' Mono reads a window hidden in the tray as Normal once the window manager minimized it (title
        ' bar) or the start hid it unminimized, so there hidden counts as minimized.
        If MainInstance.WindowState = FormWindowState.Minimized OrElse (Environment.OSVersion.Platform = PlatformID.Unix AndAlso Not MainInstance.Visible) Then

            ' A stored Minimized would restore the window into another minimized state, so it is
            ' turned into Normal.
            If lastWindowState = FormWindowState.Minimized Then
                lastWindowState = FormWindowState.Normal
            End If

            MainInstance.Opacity = 0
            MainInstance.Visible = True
            MainInstance.BringToFront()
            MainInstance.Activate()
            MainInstance.WindowState = lastWindowState
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                ' Mono stacks the children in creation order once ShowInTaskbar has recreated the
                ' handle (the GUI panel lay above the pages), and it keeps a minimized window's size,
                ' so no SizeChanged follows the restore as on Windows.
                MainInstance.SPC_Mainform.SendToBack()
                MainInstance.SPC_Mainform.BringToFront()
                MainInstance.StateChanged_Form_SizeChanged(MainInstance, EventArgs.Empty)
            End If

            If App_Json_Config_Manager.Current.GUI_Active_Page = NativeMethods.Form_Mainform_Tbc_Auswahl_Enum.LogTabPage Then
                LogFile.ScrollLogToBottom()
            End If

        Else

            ' ApplyTrayVisibility runs before the state is recorded, and the state is recorded
            ' before minimizing. lastWindowState therefore holds the pre-minimize state for the
            ' next restore.
            MainInstance.Opacity = 0
            ApplyTrayVisibility()
            lastWindowState = MainInstance.WindowState
            MainInstance.WindowState = FormWindowState.Minimized

        End If

        ' In WinForms, changing ShowInTaskbar recreates the form's window handle, and hotkeys are
        ' registered per handle. They are therefore registered again after either path.
        Re_RegisterAllHotkeys()

    End Sub
    ''' <summary>
    ''' With minimized False, the window and its taskbar button are always shown. With minimized
    ''' True, the window hides behind the tray icon only when the minimize-into-tray setting is on.
    ''' </summary>
    Public Sub ApplyTrayVisibility(Optional minimized As Boolean = True)
        If minimized Then
            If App_Json_Config_Manager.Current.Settings_Minimize_IntoTray Then
                MainInstance.Icn_Mondbild_InfoBereichSymbol.Visible = True
                MainInstance.ShowInTaskbar = False
                MainInstance.Visible = False
            Else
                MainInstance.Icn_Mondbild_InfoBereichSymbol.Visible = False
                MainInstance.ShowInTaskbar = True
                MainInstance.Visible = True
            End If
        Else
            MainInstance.Icn_Mondbild_InfoBereichSymbol.Visible = False
            MainInstance.ShowInTaskbar = True
            MainInstance.Visible = True
        End If

    End Sub
    ''' <summary>
    ''' Offers to move Old_Dir's contents to New_Dir. Returns Cancel without asking when Old_Dir
    ''' does not exist or names the same folder (ignoring case); otherwise returns the user's
    ''' answer, and only Yes moves anything. Exceptions from MoveDirectory reach the caller.
    ''' </summary>
    Public Function Check_Move_Folders_And_Files(Old_Dir As String, New_Dir As String) As DialogResult

        If Directory.Exists(Old_Dir) AndAlso Not String.Equals(Old_Dir, New_Dir, StringComparison.OrdinalIgnoreCase) Then

            Dim Answer As DialogResult
            Using Form_Messagebox As New Form_MessageBox
                Answer = Form_Messagebox.Initialisiere(String.Format(My.Resources.Question_Move_Directory, Old_Dir, New_Dir), My.Resources.Question_Move_Directory_Title, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            End Using
            If Answer = DialogResult.Yes Then
                MainInstance.Show_Panel_Disable_GUI(My.Resources.Info_Please_Wait)
                MoveDirectory(Old_Dir, New_Dir)
                MainInstance.Show_Panel_Disable_GUI("")
            End If
            Return Answer

        End If
        Return DialogResult.Cancel

    End Function
    ''' <summary>
    ''' Startup check that fills in and creates the folders and paths the application needs. The
    ''' working folder comes first, since the archive and both copy paths fall back to places inside
    ''' it. Then come the archive, the watcher on it, the shared moon images, the two copy paths,
    ''' the current wallpaper, Temp and the log. Everything ends with one Save.
    ''' </summary>
    Public Sub Check_Exists_Folders_And_File_Names()

        Dim Title As String = ""
        Dim Information As String

        ' WarteAufLaufwerk may block while a removable or network drive comes up. Directory.Exists
        ' is checked only after that wait.
        If String.IsNullOrEmpty(App_Json_Config_Manager.Current.Common_Working_Folder) OrElse
           Not WarteAufLaufwerk(App_Json_Config_Manager.Current.Common_Working_Folder) OrElse
           Not Directory.Exists(App_Json_Config_Manager.Current.Common_Working_Folder) Then
            Application.DoEvents()
            ' Falls back to Documents\<Program_Title>. A failed create only shows a warning; the
            ' setting keeps the fallback path anyway.
            App_Json_Config_Manager.Current.Common_Working_Folder = IO.Path.Combine(User_Documents_Folder, Program_Title)
            If Not Directory.Exists(App_Json_Config_Manager.Current.Common_Working_Folder) Then
                Try
                    Directory.CreateDirectory(App_Json_Config_Manager.Current.Common_Working_Folder)
                Catch ex As Exception
                    Title = My.Resources.Error_Folder_Can_Not_Be_Created_Title
                    Information = String.Format(My.Resources.Error_Folder_Cannot_Be_Created_Info, App_Json_Config_Manager.Current.Common_Working_Folder)
                    Using Form_Messagebox As New Form_MessageBox
                        Form_Messagebox.Initialisiere(Information, Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End Using
                End Try
            End If

        End If
        MainInstance.Txb_Common_Working_Folder.Text = App_Json_Config_Manager.Current.Common_Working_Folder

        'CWF checken:
        If String.IsNullOrEmpty(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive) OrElse
           Not WarteAufLaufwerk(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive) OrElse
           Not Directory.Exists(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive) Then

            Dim Current_Wallpaper_Folder As String = IO.Path.Combine(App_Json_Config_Manager.Current.Common_Working_Folder, "Wallpaper Images Archive")
            Application.DoEvents()
            ' On a clean start the archive is replaced silently. Otherwise the user is told which
            ' archive was missing and which folder replaces it.
            If Not Clean_Start Then
                Title = My.Resources.Error_Wallpaper_Image_Archive_Not_Found_Title
                Information = String.Format(My.Resources.Error_Wallpaper_Image_Archive_Not_Found_Info, App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive, Current_Wallpaper_Folder)
                Using Form_Messagebox As New Form_MessageBox
                    Form_Messagebox.Initialisiere(Information, Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Using
            End If
            App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive = Current_Wallpaper_Folder
            If Not Directory.Exists(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive) Then
                Try
                    Directory.CreateDirectory(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive)
                Catch ex As Exception
                    Title = My.Resources.Error_Folder_Can_Not_Be_Created_Title
                    Information = String.Format(My.Resources.Error_Folder_Cannot_Be_Created_Info, App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive)
                    Using Form_Messagebox As New Form_MessageBox
                        Form_Messagebox.Initialisiere(Information, Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End Using
                End Try
            End If
        End If

        MainInstance.Txb_Current_Wallpaper_Folder.Text = App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive


        'Verzeichnis für "Common Moon Images" prüfen
        Deactivate_Wallpaper_Archieve_FileWatcher()
        ' The watcher restarts here because the archive path may have just changed. Calling
        ' Deactivate just before keeps a single Elapsed handler on the debounce timer.
        Init_Wallpaper_Archieve_FileWatcher()

        ' A machine-wide folder under ProgramData. Unlike the AppData folders, its path uses
        ' Program_Title rather than the fixed application name.
        Common_Moon_Images_Folder = IO.Path.Combine(
            Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), Program_Company, Program_Title, "Common Moon Images")

        If Not Directory.Exists(Common_Moon_Images_Folder) OrElse Not WarteAufLaufwerk(Common_Moon_Images_Folder) Then
            Using Form_Messagebox As New Form_MessageBox
                Form_Messagebox.Initialisiere(String.Format(My.Resources.Error_Common_Moon_Images_Missing, Common_Moon_Images_Folder), String.Format(My.Resources.Program_Information_Title, Program_Name), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Using
            ' Application.Exit asks the message loops to end and returns, so the rest of this
            ' method still runs before the application closes.
            Application.Exit()
        End If

        If String.IsNullOrEmpty(App_Json_Config_Manager.Current.Default_Moon_Image_Copy_Path) OrElse
           Not WarteAufLaufwerk(App_Json_Config_Manager.Current.Default_Moon_Image_Copy_Path) OrElse
            Not File.Exists(App_Json_Config_Manager.Current.Default_Moon_Image_Copy_Path) Then

            ' Only the folder is created here, not the image file. With a working folder of
            ' D:\Moon the path becomes D:\Moon\Default Moon Image Copy.bmp.
            App_Json_Config_Manager.Current.Default_Moon_Image_Copy_Path = IO.Path.Combine(App_Json_Config_Manager.Current.Common_Working_Folder, DefaultMoonImageCopyFile)
            Try
                Directory.CreateDirectory(Path.GetDirectoryName(App_Json_Config_Manager.Current.Default_Moon_Image_Copy_Path))
            Catch ex As Exception
                Title = My.Resources.Error_Folder_Can_Not_Be_Created_Title
                Information = String.Format(My.Resources.Error_Folder_Cannot_Be_Created_Info, Path.GetDirectoryName(App_Json_Config_Manager.Current.Default_Moon_Image_Copy_Path))
                Using Form_Messagebox As New Form_MessageBox
                    Form_Messagebox.Initialisiere(Information, Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Using
            End Try

        End If

        'CWF checken:
        If String.IsNullOrEmpty(App_Json_Config_Manager.Current.Wallpaper_Image_Copy_Path) OrElse
           Not WarteAufLaufwerk(App_Json_Config_Manager.Current.Wallpaper_Image_Copy_Path) OrElse
            Not File.Exists(App_Json_Config_Manager.Current.Wallpaper_Image_Copy_Path) Then

            ' Unlike the default copy, this file gets its own subfolder, for example
            ' D:\Moon\Wallpaper Image Copy\Wallpaper Image Copy.bmp.
            App_Json_Config_Manager.Current.Wallpaper_Image_Copy_Path = IO.Path.Combine(App_Json_Config_Manager.Current.Common_Working_Folder, "Wallpaper Image Copy", "Wallpaper Image Copy.bmp")
            'Verzeichnis für "Wallpaper_Image_Copy" prüfen
            Try
                Directory.CreateDirectory(Path.GetDirectoryName(App_Json_Config_Manager.Current.Wallpaper_Image_Copy_Path))
            Catch ex As Exception
                Title = My.Resources.Error_Folder_Can_Not_Be_Created_Title
                Information = String.Format(My.Resources.Error_Folder_Cannot_Be_Created_Info, Path.GetDirectoryName(App_Json_Config_Manager.Current.Wallpaper_Image_Copy_Path))
                Using Form_Messagebox As New Form_MessageBox
                    Form_Messagebox.Initialisiere(Information, Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Using
            End Try
        End If

        ' A missing current wallpaper falls back to the first list entry; its working path is
        ' rebuilt from the archive folder and the file name. With an empty list, only the preview
        ' path is cleared, and the missing wallpaper path stays as it was.
        If Not File.Exists(App_Json_Config_Manager.Current.Current_Wallpaper_Image_Source_Path) Then
            If WallpaperImagesList.Count > 0 Then
                If File.Exists(WallpaperImagesList(0).FullPath) Then
                    App_Json_Config_Manager.Current.Current_Wallpaper_Image_Source_Path = WallpaperImagesList(0).FullPath
                    MainInstance.Update_Textbox_Current_Wallpaper()
                    App_Json_Config_Manager.Current.Current_Wallpaper_Image_Path = IO.Path.Combine(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive, WallpaperImagesList(0).FileName)
                End If
            Else
                App_Json_Config_Manager.Current.Current_Preview_Image_Source_Path = ""
            End If
        End If

        If Not Directory.Exists(AppData_Temp_Path) Then Directory.CreateDirectory(AppData_Temp_Path)

        If Not File.Exists(AppData_Log_File_Path) Then Clear_Log_File()

        ' Every change above is held in memory until this single Save.
        App_Json_Config_Manager.Save("Check_Exists_Folders_And_File_Names")

    End Sub
    ''' <summary>
    ''' Moves a folder tree file by file and subfolder by subfolder, then removes each emptied
    ''' source folder. Both paths are made absolute first, so the nesting check compares like with
    ''' like.
    ''' </summary>
    Public Sub MoveDirectory(sourceDir As String, targetDir As String, Optional overwriteFiles As Boolean = True)

        sourceDir = IO.Path.GetFullPath(sourceDir)
        targetDir = IO.Path.GetFullPath(targetDir)
        ' The wait panel is hidden before throwing, so the GUI is not left disabled.
        If Not Directory.Exists(sourceDir) Then
            MainInstance.Show_Panel_Disable_GUI("")
            Throw New DirectoryNotFoundException(String.Format(My.Resources.Error_Source_Folder_Not_Found, sourceDir))
        End If

        ' The prefix test ends at a separator, so a sibling that shares the prefix, such as
        ' "C:\Img" to "C:\Images", is no target inside the source.
        If (targetDir & IO.Path.DirectorySeparatorChar).StartsWith(sourceDir.TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase) Then
            MainInstance.Show_Panel_Disable_GUI("")
            Throw New IOException(My.Resources.Error_Target_Folder_May_Not_In_Source_Folder)
        End If

        ' CreateDirectory does nothing when the target already exists, so the move can merge into
        ' an existing folder.
        Directory.CreateDirectory(targetDir)
        For Each datei In Directory.GetFiles(sourceDir)
            ' DoEvents keeps the wait panel repainting during long moves.
            Application.DoEvents()
            Dim fileName As String = IO.Path.GetFileName(datei)
            Dim targetFilePath As String = IO.Path.Combine(targetDir, fileName)
            Try
                ' With overwriteFiles True, an existing target is deleted first, since File.Move
                ' fails when the destination exists. With False, the source file stays where it
                ' is.
                If File.Exists(targetFilePath) Then
                    If overwriteFiles Then
                        File.Delete(targetFilePath)
                    Else
                        Continue For
                    End If
                End If
                File.Move(datei, targetFilePath)
                MainInstance.Show_Text_In_Disable_GUI_Panel(String.Format(My.Resources.Info_Move_Directory, datei, targetFilePath), 16)
            Catch ex As Exception
                ' A file that fails to move is reported in the wait panel, and the loop goes on
                ' with the next file.
                MainInstance.Show_Panel_Disable_GUI("")
                MainInstance.Show_Text_In_Disable_GUI_Panel(String.Format(My.Resources.Error_Moving_File, datei, ex.Message), 16)
            End Try
        Next

        For Each subDir In Directory.GetDirectories(sourceDir)
            Dim dirName As String = IO.Path.GetFileName(subDir)
            Dim targetSubDir As String = IO.Path.Combine(targetDir, dirName)
            ' Each subfolder moves with the same overwrite rule. When the recursive call returns,
            ' that subfolder has already been removed if it ended up empty.
            MoveDirectory(subDir, targetSubDir, overwriteFiles)
        Next

        ' The source folder is deleted only when nothing is left in it, so skipped or failed files
        ' keep their folder. Passing False means Delete never removes content.
        Try
            If Directory.Exists(sourceDir) AndAlso
               Directory.GetFiles(sourceDir).Length = 0 AndAlso
               Directory.GetDirectories(sourceDir).Length = 0 Then
                Directory.Delete(sourceDir, False)
            End If
        Catch ex As Exception
            MainInstance.Show_Panel_Disable_GUI("")
            Using Form_Messagebox As New Form_MessageBox
                Form_Messagebox.Initialisiere(String.Format(My.Resources.Error_Deleting_Source_Folder, sourceDir, ex.Message), String.Format(My.Resources.Program_Information_Title, Program_Name), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Using
        End Try

    End Sub
    ''' <summary>
    ''' Maps a drive root to a category: 1 for fixed, 2 for network, 3 for any other type, and 0
    ''' when DriveInfo rejects the name. WarteAufLaufwerk waits for every category above 1, so
    ''' removable, optical and RAM drives are waited for as well.
    ''' </summary>
    Public Function GetDriveCategory(laufwerk As String) As Integer

        Try
            Dim laufwerkInfo As New IO.DriveInfo(laufwerk)

            Select Case laufwerkInfo.DriveType
                Case IO.DriveType.Fixed : Return 1 'Lokales Laufwerk
                Case IO.DriveType.Network : Return 2 'Netzwerklaufwerk
                Case Else : Return 3 'Sonstige
            End Select

        Catch ex As Exception
            ' Fehlerbehandlung, z.B. wenn der Laufwerksname ungültig ist
            Return 0 'Unbekannt
        End Try

    End Function
    ''' <summary>
    ''' Returns True at once when laufwerk already exists; otherwise polls once a second until it
    ''' exists or the wait runs out, keeping the UI responsive with DoEvents. maxWaitTime is in
    ''' milliseconds, and -1 means the configured seconds times 1000. With 10 seconds, the loop
    ''' checks at most 10 times while the shown remaining time counts down 10, 9, and so on to 1.
    ''' </summary>
    Public Function WaitForDrive(laufwerk As String, Optional maxWaitTime As Integer = -1) As Boolean

        Dim laufwerkVerfügbar As Boolean = False
        Dim laufwerkTyp As String = ""
        Dim laufwerkInfo As New IO.DriveInfo(laufwerk)
        Dim sleepTime = 1000
        Dim waitTime As Integer = 0
        If IO.Directory.Exists(laufwerk) Then Return True

        'Set maxwaittime if not given
        If maxWaitTime = -1 Then maxWaitTime = (App_Json_Config_Manager.Current.Common_Wait_For_Drive_Availability_Seconds * 1000)

        ' The drive type only selects the text in the wait panel; it does not change how long the
        ' loop waits.
        Select Case laufwerkInfo.DriveType
            Case IO.DriveType.NoRootDirectory : laufwerkTyp = My.Resources.Main_DriveType1 'Das Laufwerk ist kein Stammverzeichnis.
            Case IO.DriveType.Removable : laufwerkTyp = My.Resources.Main_DriveType2 'Das Laufwerk ist ein Wechselspeicher
            Case IO.DriveType.Fixed : laufwerkTyp = My.Resources.Main_DriveType3 'Das Laufwerk ist ein lokales Volume
            Case IO.DriveType.Network : laufwerkTyp = My.Resources.Main_DriveType4 'Das Laufwerk ist ein Netzwerklaufwerk
            Case IO.DriveType.CDRom : laufwerkTyp = My.Resources.Main_DriveType5 'Das Laufwerk ist eine CD oder DVD
            Case IO.DriveType.Ram : laufwerkTyp = My.Resources.Main_DriveType6
            Case Else : laufwerkTyp = My.Resources.Main_DriveType0
        End Select
        laufwerkTyp = laufwerkTyp & ": " & laufwerk
        ' maxWaitTime / 1000 is floating-point division, so 2500 ms shows as 2.5 seconds, or 2,5
        ' under the German culture.
        MainInstance.Show_Panel_Disable_GUI(String.Format(My.Resources.Main_WaitingWindow_Release_Drive, laufwerkTyp, CStr(maxWaitTime / 1000)))

        ' Schleife, bis das Laufwerk verfügbar ist oder die maximale Wartezeit erreicht ist
        While waitTime < maxWaitTime
            If Not Directory.Exists(laufwerk) Then
                MainInstance.Show_Text_In_Disable_GUI_Panel(String.Format(My.Resources.Main_WaitingWindow_Release_Drive, laufwerkTyp, CStr((maxWaitTime - waitTime) / 1000)), 28)
                Application.DoEvents()
                Threading.Thread.Sleep(sleepTime)
                waitTime += sleepTime

            Else
                laufwerkVerfügbar = True
                Exit While

            End If

        End While
        ' The wait panel is hidden on both the success and the timeout path.
        MainInstance.Show_Panel_Disable_GUI("")
        Return laufwerkVerfügbar

    End Function
    ''' <summary>
    ''' Empty or blank paths count as available. Only drives that GetDriveCategory rates above 1 are
    ''' waited for; fixed drives and unknown roots, UNC paths included, pass straight through. False
    ''' only comes after the wait timed out and the error was shown.
    ''' </summary>
    Public Function WarteAufLaufwerk(pfad As String) As Boolean

        If Not String.IsNullOrWhiteSpace(pfad) Then 'Pfadangabe vorhanden

            Dim laufwerk As String = IO.Path.GetPathRoot(pfad)
            If GetDriveCategory(laufwerk) > 1 Then 'kein lokales Laufwerk
                If Not WaitForDrive(laufwerk) Then
                    Using Form_Messagebox As New Form_MessageBox
                        Form_Messagebox.Initialisiere(String.Format(My.Resources.Error_Drive_Not_Available, laufwerk), String.Format(My.Resources.Program_Information_Title, Program_Name), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Using
                    Return False
                End If
            End If
        Else
            Return True
        End If
        Return True

    End Function
    ''' <summary>
    ''' Returns the first signed integer in the text: "abc-12def34" gives -12, and "no digits" gives
    ''' 0. A run of digits beyond the Integer range makes Integer.Parse throw.
    ''' </summary>
    Public Function Extrahiere_Zahl_Aus_String(input As String) As Integer

        ' Extrahiert eine Zahl aus einem beliebigen String
        Dim match As Match = Regex.Match(input, "[-+]?\d+")
        If match.Success Then
            Return Integer.Parse(match.Value)
        Else
            Return 0
        End If

    End Function
    ''' <summary>
    ''' Checks the current process token. Under UAC, a non-elevated process of an administrator
    ''' account reports False.
    ''' </summary>
    Public Function IsAdministrator() As Boolean

        Dim identity As WindowsIdentity = WindowsIdentity.GetCurrent()
        Dim principal As New WindowsPrincipal(identity)
        Return principal.IsInRole(WindowsBuiltInRole.Administrator)

    End Function
    ''' <summary>
    ''' Yes saves Settings_Start_App_Minimized as False and restarts elevated. When the launcher
    ''' exists, the process ends inside RestartApplication, so this method only returns True if the
    ''' launcher was missing.
    ''' </summary>
    Public Function Ask_Restart_As_Administrator(question As String, Title As String) As Boolean

        Dim answer As Boolean = True
        Dim response As DialogResult
        Using messageForm As New Form_MessageBox
            response = messageForm.Initialisiere(question, Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        End Using
        If Not response = DialogResult.Yes Then answer = False

        If answer Then
            App_Json_Config_Manager.Current.Settings_Start_App_Minimized = False
            App_Json_Config_Manager.Save("Ask_Restart_As_Administrator")
            RestartApplication(True)
        End If
        Return answer

    End Function
    ''' <summary>
    ''' Same flow as Ask_Restart_As_Administrator, but without touching the start-minimized setting.
    ''' RestartApplication(False) records that the next start runs without elevation.
    ''' </summary>
    Public Function Ask_Restart_As_Normal_User(question As String, Title As String) As Boolean

        Dim answer As Boolean = True
        Dim response As DialogResult
        Using messageForm As New Form_MessageBox
            response = messageForm.Initialisiere(question, Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        End Using
        If Not response = DialogResult.Yes Then answer = False

        If answer Then
            RestartApplication(False)
        End If
        Return answer

    End Function
    Public Sub RestartApplication(asAdmin As Boolean)

        ' The tray icon is disposed before Environment.Exit, which ends the process without the
        ' form's own cleanup and would leave a dead icon in the notification area. If the
        ' launcher is missing, the application keeps running with its tray icon.
        ' Saved before the launcher starts, so the flag is already on disk when the launcher runs.
        App_Json_Config_Manager.Current.Settings_Start_As_Administrator = asAdmin
        App_Json_Config_Manager.Save("RestartApplication")
        '▶ Launcher starten :
        Dim launcherPath As String = IO.Path.Combine(Executable_Dir, "Real Moon Phases Wallpapers - Launcher.exe")
        If File.Exists(launcherPath) Then
            MainInstance.Icn_Mondbild_InfoBereichSymbol.Dispose()
            Process.Start(launcherPath)
            Environment.Exit(0)
        Else
            Using Form_Messagebox As New Form_MessageBox
                Form_Messagebox.Initialisiere(String.Format(My.Resources.Error_File_Not_Found_Info, launcherPath), String.Format(My.Resources.About_MoonImage_Title, Program_Title), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Using
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' GetHicon creates an unmanaged icon handle that Icon.FromHandle does not take over. Disposing
    ''' the returned Icon leaves that handle alive, so it has to be released with DestroyIcon.
    ''' </summary>
    Public Function BitmapToIcon(bmp As Bitmap) As System.Drawing.Icon
        Return System.Drawing.Icon.FromHandle(bmp.GetHicon())
    End Function
    ''' <summary>
    ''' Converts fractional minutes to mm:ss, so 2.5 gives 02:30. CInt rounds the seconds: for
    ''' 1.999, 59.94 becomes 60, which is carried into the minutes to give 02:00. Values of 100
    ''' minutes or more print three minute digits.
    ''' </summary>
    Public Function DecimalMinutesToMMSS(value As Single) As String
        Dim minutes As Integer = CInt(Math.Truncate(value))
        Dim seconds As Integer = CInt((value - minutes) * 60)
        If seconds = 60 Then
            minutes += 1
            seconds = 0
        End If
        Return minutes.ToString("00") & ":" & seconds.ToString("00")
    End Function
    ''' <summary>
    ''' Screen.FromControl picks the display that holds the largest part of the main form.
    ''' </summary>
    Public Function Get_ScreenSize_Scaled_CurrentScreen() As Size
        ' Gibt den skalierten Bildschirmbereich des aktuellen Bildschirms zurück
        Return Screen.FromControl(Form_Mainform).Bounds.Size
    End Function
    ''' <summary>
    ''' Divides the screen size by the form's DPI over 96. At 144 DPI the scale is 1.5, so 3840 x
    ''' 2160 becomes 2560 x 1440; CInt rounds each quotient to the nearest integer.
    ''' </summary>
    Public Function Get_ScreenSize_Logical_CurrentScreen() As Size
        Dim screenBounds = Screen.FromControl(Form_Mainform).Bounds
        Dim screenSize As Size = screenBounds.Size
        ' Hole den DPI-Wert des aktuellen Screens
        Using g = MainInstance.CreateGraphics()
            Dim scaleX = g.DpiX / 96.0F
            Dim scaleY = g.DpiY / 96.0F

            ' Berechne die tatsächliche Auflösung
            Dim actualWidth = CInt(screenSize.Width / scaleX)
            Dim actualHeight = CInt(screenSize.Height / scaleY)
            Return New Size(actualWidth, actualHeight)

        End Using

    End Function
    ''' <summary>
    ''' Maps a control's Name to the number used by the fast-setting slider and the value lookups;
    ''' unknown names give 0. It is not a pure lookup: it also sets Can_Change_All_Flag and updates
    ''' the change-all buttons. The numbers must stay in step with Get_Control_Name_From_Number.
    ''' </summary>
    Public Function Get_Control_Number_From_Name(Control_Name As String) As Integer

        Dim Control_Number As Integer = 0

        Select Case Control_Name

            Case "Btn_Flip_Background_Image_Horizontal"
                Control_Number = 1
            Case "Btn_Flip_Background_Image_Vertical"
                Control_Number = 2
            Case "NuD_Wallpaper_Brightness"
                Control_Number = 3
            Case "NuD_Wallpaper_Shadow"
                Control_Number = 4
            Case "NuD_Moon_Size"
                Control_Number = 5
            Case "NuD_Moon_Brightness"
                Control_Number = 6
            Case "NuD_Moon_Shadow"
                Control_Number = 7
            Case "NuD_Moon_Location_X"
                Control_Number = 8
            Case "NuD_Moon_Location_Y"
                Control_Number = 9
            Case "NuD_Moon_Rotation"
                Control_Number = 10
            Case "NuD_Moon_Hue"
                Control_Number = 11
            Case "NuD_Moon_Age"
                Control_Number = 12
            Case "Chb_Moon_Age"
                Control_Number = 13
            Case "Chb_Moon_Rotation"
                Control_Number = 14
            Case "Cob_Wallpaper_List_Preview"
                Control_Number = 15
            Case "NuD_Wallpaper_Width"
                Control_Number = 16
            Case "NuD_Wallpaper_Height"
                Control_Number = 17
            Case "Btn_Flip_Moon_Image_Horizontal"
                Control_Number = 18
            Case "Btn_Flip_Moon_Image_Vertical"
                Control_Number = 19
            Case "HScroll_Preview_Moon_Location"
                Control_Number = 20
            Case "VScroll_Preview_Moon_Location"
                Control_Number = 21
            Case "HSc_Fast_Setting"
                Control_Number = 22
            Case "Chb_Integrate_Background_Image"
                Control_Number = 23

        End Select
        ' NuD_Moon_Size (5) and Chb_Integrate_Background_Image (23) enable change-all. The flip
        ' buttons (1 and 2) and the preview combo (15) disable it.
        If (Control_Number > 2 AndAlso Control_Number < 15) OrElse Control_Number = 23 Then
            Can_Change_All_Flag = True
        Else
            Can_Change_All_Flag = False
        End If
        MainInstance.Update_Can_Change_All_Buttons_Enabled(Can_Change_All_Flag, True)
        Return Control_Number

    End Function
    ''' <summary>
    ''' Reverse of Get_Control_Number_From_Name for 1 to 23, without side effects. Any other number
    ''' gives an empty string.
    ''' </summary>
    Public Function Get_Control_Name_From_Number(Control_Number As Integer) As String

        Dim Control_Name As String = ""

        Select Case Control_Number

            Case 1
                Control_Name = "Btn_Flip_Background_Image_Horizontal"
            Case 2
                Control_Name = "Btn_Flip_Background_Image_Vertical"
            Case 3
                Control_Name = "NuD_Wallpaper_Brightness"
            Case 4
                Control_Name = "NuD_Wallpaper_Shadow"
            Case 5
                Control_Name = "NuD_Moon_Size"
            Case 6
                Control_Name = "NuD_Moon_Brightness"
            Case 7
                Control_Name = "NuD_Moon_Shadow"
            Case 8
                Control_Name = "NuD_Moon_Location_X"
            Case 9
                Control_Name = "NuD_Moon_Location_Y"
            Case 10
                Control_Name = "NuD_Moon_Rotation"
            Case 11
                Control_Name = "NuD_Moon_Hue"
            Case 12
                Control_Name = "NuD_Moon_Age"
            Case 13
                Control_Name = "Chb_Moon_Age"
            Case 14
                Control_Name = "Chb_Moon_Rotation"
            Case 15
                Control_Name = "Cob_Wallpaper_List_Preview"
            Case 16
                Control_Name = "NuD_Wallpaper_Width"
            Case 17
                Control_Name = "NuD_Wallpaper_Height"
            Case 18
                Control_Name = "Btn_Flip_Moon_Image_Horizontal"
            Case 19
                Control_Name = "Btn_Flip_Moon_Image_Vertical"
            Case 20
                Control_Name = "HScroll_Preview_Moon_Location"
            Case 21
                Control_Name = "VScroll_Preview_Moon_Location"
            Case 22
                Control_Name = "HSc_Fast_Setting"
            Case 23
                Control_Name = "Chb_Integrate_Background_Image"

        End Select
        Return Control_Name

    End Function
    ''' <summary>
    ''' Builds the slider caption from resource texts and shows or hides the fast-setting slider.
    ''' Toggles, flip buttons, scrollbars and the numbers 23 and 24 hide the slider with an empty
    ''' caption, although the text is still returned. 22 and unknown numbers show the slider with a
    ''' caption of only ":". 15 shows the background image label followed by a colon.
    ''' </summary>
    Public Function Set_HSc_Fast_Settings_Label_From_Number(Control_Number As Integer) As String

        Dim Label_Text As String = ""

        Select Case Control_Number
            Case 3
                Label_Text = My.Resources.Lab_Background_Image & " - " & My.Resources.Lab_Brightness
            Case 4
                Label_Text = My.Resources.Lab_Background_Image & " - " & My.Resources.Lab_Shadow
            Case 5
                Label_Text = My.Resources.Lab_Moon & " - " & My.Resources.Lab_Moon_Size
            Case 6
                Label_Text = My.Resources.Lab_Moon & " - " & My.Resources.Lab_Brightness
            Case 7
                Label_Text = My.Resources.Lab_Moon & " - " & My.Resources.Lab_Shadow
            Case 8
                Label_Text = My.Resources.Lab_Moon & " - " & My.Resources.Lab_Moon_Location_X
            Case 9
                Label_Text = My.Resources.Lab_Moon & " - " & My.Resources.Lab_Moon_Location_Y
            Case 10
                Label_Text = My.Resources.Lab_Moon & " - " & My.Resources.Chb_Moon_Rotation_Value
            Case 11
                Label_Text = My.Resources.Lab_Moon & " - " & My.Resources.Lab_Moon_Hue
            Case 12
                Label_Text = My.Resources.Lab_Moon & " - " & My.Resources.Chb_Moon_Age_Value
            Case 13
                Label_Text = My.Resources.Lab_Moon & " - " & My.Resources.Chb_Moon_Age_Manual
            Case 14
                Label_Text = My.Resources.Lab_Moon & " - " & My.Resources.Chb_Moon_Rotation_Manual
            Case 15
                Label_Text = My.Resources.Lab_Background_Image
            Case 16
                Label_Text = My.Resources.Lab_Background_Image & " - " & My.Resources.Lab_Wallpaper_Width
            Case 17
                Label_Text = My.Resources.Lab_Background_Image & " - " & My.Resources.Lab_Wallpaper_Height
            Case 23
                Label_Text = My.Resources.Lab_Background_Image & " - " & My.Resources.Chb_Select_Background_Image
        End Select

        Select Case Control_Number
            Case 1, 2, 13, 14, 18, 19, 20, 21, 23, 24

                MainInstance.Lab_Fast_Setting.Text = ""
                MainInstance.HSc_Fast_Setting.Visible = False

            Case Else

                MainInstance.Lab_Fast_Setting.Text = Label_Text & ":"
                MainInstance.HSc_Fast_Setting.Visible = True

        End Select
        Return Label_Text

    End Function
    ''' <summary>
    ''' Returns the current value of the control behind a number, as text. Only 3 to 14 and 23 are
    ''' mapped; any other number gives an empty string.
    ''' </summary>
    Public Function Get_Control_Value_From_Number(Control_Number As Integer) As String

        Dim Control_Value As String = ""

        Select Case Control_Number

            Case 3
                Control_Value = Get_Control_Value_From_Name("NuD_Wallpaper_Brightness")
            Case 4
                Control_Value = Get_Control_Value_From_Name("NuD_Wallpaper_Shadow")
            Case 5
                Control_Value = Get_Control_Value_From_Name("NuD_Moon_Size")
            Case 6
                Control_Value = Get_Control_Value_From_Name("NuD_Moon_Brightness")
            Case 7
                Control_Value = Get_Control_Value_From_Name("NuD_Moon_Shadow")
            Case 8
                Control_Value = Get_Control_Value_From_Name("NuD_Moon_Location_X")
            Case 9
                Control_Value = Get_Control_Value_From_Name("NuD_Moon_Location_Y")
            Case 10
                Control_Value = Get_Control_Value_From_Name("NuD_Moon_Rotation")
            Case 11
                Control_Value = Get_Control_Value_From_Name("NuD_Moon_Hue")
            Case 12
                Control_Value = Get_Control_Value_From_Name("NuD_Moon_Age")
            Case 13
                Control_Value = Get_Control_Value_From_Name("Chb_Moon_Age")
            Case 14
                Control_Value = Get_Control_Value_From_Name("Chb_Moon_Rotation")
            Case 23
                Control_Value = Get_Control_Value_From_Name("Chb_Integrate_Background_Image") 'checked

        End Select
        Return Control_Value

    End Function
    ''' <summary>
    ''' Searches the whole form, nested containers included, and uses the first match. NumericUpDown
    ''' values come out as decimal text in the current culture (14.76 or 14,76), checkboxes as True
    ''' or False, and other control types as an empty string.
    ''' </summary>
    Private Function Get_Control_Value_From_Name(Control_Name As String) As String

        Dim controls() As Control = MainInstance.Controls.Find(Control_Name, True)

        If controls.Length > 0 Then
            Dim foundControl As Control = controls(0)

            If TypeOf foundControl Is NumericUpDown Then
                Return DirectCast(foundControl, NumericUpDown).Value.ToString()
            ElseIf TypeOf foundControl Is CheckBox Then
                Return DirectCast(foundControl, CheckBox).Checked.ToString()
            End If
        End If
        Return "" ' Standardwert zurückgeben, falls das Control nicht existiert

    End Function
    ''' <summary>
    ''' Like Get_Control_Value_From_Name, but answers only for checkboxes.
    ''' </summary>
    Private Function Get_Control_Checked_From_Name(Control_Name As String) As String

        Dim controls() As Control = MainInstance.Controls.Find(Control_Name, True)

        If controls.Length > 0 Then
            Dim foundControl As Control = controls(0)

            If TypeOf foundControl Is CheckBox Then
                Return DirectCast(foundControl, CheckBox).Checked.ToString()
            End If
        End If
        Return "" ' Standardwert zurückgeben, falls das Control nicht existiert

    End Function
    ''' <summary>
    ''' Extension test made case-insensitive through ToLower. A path without an extension yields an
    ''' empty string and returns False. This list is shorter than group 16 in FileTypes, which also
    ''' holds script types.
    ''' </summary>
    Public Function IstAusführbareDatei(pfad As String) As Boolean

        Dim erlaubteEndungen As String() = {".exe", ".bat", ".cmd", ".com", ".msi", ".lnk"}

        ' Extrahiert die Dateierweiterung aus dem Pfad
        Dim dateiendung As String = Path.GetExtension(pfad).ToLower()

        ' Überprüft, ob die Dateiendung in der Liste der erlaubten Endungen enthalten ist
        Return erlaubteEndungen.Contains(dateiendung)

    End Function
    ''' <summary>
    ''' Same test, using exactly the image extensions of group 4 in FileTypes. The wallpaper folder
    ''' watcher relies on it to decide whether a change matters, while
    ''' LoadBackgroundImagesToImageList keeps its own list that adds .webp.
    ''' </summary>
    Public Function IstBildDatei(pfad As String) As Boolean

        Dim erlaubteEndungen As String() = {".bmp", ".dib", ".emf", ".gif", ".ico", ".jpe", ".jpg", ".jpeg", ".pcd", ".png", ".tif", ".tiff", ".wmf"} ' Füge hier weitere Bildformate hinzu

        ' Extrahiert die Dateierweiterung aus dem Pfad
        Dim dateiendung As String = Path.GetExtension(pfad).ToLower()

        ' Überprüft, ob die Dateiendung in der Liste der erlaubten Endungen enthalten ist
        Return erlaubteEndungen.Contains(dateiendung)

    End Function
    ''' <summary>
    ''' Builds a semicolon-separated pattern list from FileTypes, treating filter as a bit mask of
    ''' the group values. An entry matches when its value shares a bit with filter; 0 takes every
    ''' entry and -1 gives *.*. For 5 (1 Or 4), text and image patterns appear as " *.txt; *.asc;
    ''' ... *.bmp". A mask without its own case, such as 5, gets the Main_Filterlist0X label.
    ''' </summary>
    Public Function ErstelleFilterliste(filter As Integer, mitBezeichnung As Boolean) As String

        Dim myFileFilter As String = ""
        Dim Bezeichnung As String = ""

        Select Case filter
            Case 0 : Bezeichnung = My.Resources.Main_Filterlist_All & " " & My.Resources.Main_Filterlist00
            Case 1 : Bezeichnung = My.Resources.Main_Filterlist_All & " " & My.Resources.Main_Filterlist01
            Case 2 : Bezeichnung = My.Resources.Main_Filterlist_All & " " & My.Resources.Main_Filterlist02
            Case 4 : Bezeichnung = My.Resources.Main_Filterlist_All & " " & My.Resources.Main_Filterlist04
            Case 8 : Bezeichnung = My.Resources.Main_Filterlist_All & " " & My.Resources.Main_Filterlist08
            Case 16 : Bezeichnung = My.Resources.Main_Filterlist_All & " " & My.Resources.Main_Filterlist16
            Case 32 : Bezeichnung = My.Resources.Main_Filterlist_All & " " & My.Resources.Main_Filterlist32
            Case Else : Bezeichnung = My.Resources.Main_Filterlist_All & " " & My.Resources.Main_Filterlist0X
        End Select

        ' With mitBezeichnung, the label is joined directly in front of the patterns, with no
        ' separator added.
        If filter = -1 Then
            myFileFilter = "*.*"
        Else
            ' erlaubte Dateiendungen mit Filterwert auslesen
            Dim filterListe As String() = Split(FileTypes, "|")
            ' The trailing | in FileTypes leaves one empty entry that the length test skips. An
            ' extension listed under two values, such as .bat under 1 and 16, appears twice when
            ' both bits are set.
            For Each Eintrag In filterListe
                Dim FilterDaten As String() = Split(Eintrag, ",")
                If FilterDaten.Length > 1 AndAlso Not String.IsNullOrWhiteSpace(FilterDaten(0)) AndAlso Not String.IsNullOrWhiteSpace(FilterDaten(1)) Then
                    If (CInt(FilterDaten(1)) And filter) <> 0 OrElse filter = 0 Then
                        'If string not empty then add ";"
                        If Not String.IsNullOrWhiteSpace(myFileFilter) Then myFileFilter = myFileFilter & ";"
                        myFileFilter = myFileFilter & " *" & LCase(FilterDaten(0))
                    End If
                End If
            Next
        End If
        If mitBezeichnung = True Then
            Return Bezeichnung & myFileFilter
        Else
            Return myFileFilter
        End If

    End Function
    ''' <summary>
    ''' Unlike ErstelleFilterliste, filter must equal a group value exactly, and each extension gets
    ''' its own "LABEL *.ext|" segment. For 2, the output is "RTF " plus the rich text label, then "
    ''' *.rtf|". Extensions keep their case from FileTypes, so audio and video entries come out as
    ''' *.MP3.
    ''' </summary>
    Public Function ErstelleEinzelFilterliste(filter As Integer) As String

        Dim myFileFilter As String = ""
        Dim Bezeichnung As String = ""
        Dim TypBez As String

        ' erlaubte Dateiendungen mit Filterwert auslesen
        Dim filterListe As String() = Split(FileTypes, "|")
        For Each Eintrag In filterListe
            Dim FilterDaten As String() = Split(Eintrag, ",")
            If FilterDaten.Length > 1 AndAlso CInt(FilterDaten(1)) = filter Then
                TypBez = UCase(FilterDaten(0).Substring(1)) & " "
                Select Case filter
                    Case 1 : Bezeichnung = TypBez & My.Resources.Main_Filterlist01
                    Case 2 : Bezeichnung = TypBez & My.Resources.Main_Filterlist02
                    Case 4 : Bezeichnung = TypBez & My.Resources.Main_Filterlist04
                    Case 8 : Bezeichnung = TypBez & My.Resources.Main_Filterlist08
                    Case 16 : Bezeichnung = TypBez & My.Resources.Main_Filterlist16
                    Case 32 : Bezeichnung = TypBez & My.Resources.Main_Filterlist32
                End Select
                myFileFilter = myFileFilter & Bezeichnung & " *" & FilterDaten(0) & "|"
            End If
        Next
        Return myFileFilter

    End Function
    ''' <summary>
    ''' Single-instance signal: finds a window titled exactly Form_Title and sends it a WM_COPYDATA
    ''' with no data, so the message itself is the signal. True means a window was found, not that
    ''' it reacted.
    ''' </summary>
    Public Function ActivateRunningInstance() As Boolean

        Dim hWnd As IntPtr = FindWindow(Nothing, Form_Title)

        If hWnd <> IntPtr.Zero Then

            Dim cds As New COPYDATASTRUCT()
            cds.dwData = IntPtr.Zero
            cds.cbData = 0
            cds.lpData = IntPtr.Zero

            SendMessage(hWnd, WM_COPYDATA, IntPtr.Zero, cds)
            Return True

        End If
        Return False

    End Function
    ''' <summary>
    ''' Relabels every menu, tab, control and tooltip in the chosen language. Set_GUI_Culture must
    ''' run first, since every My.Resources read below uses the culture it sets. The window title is
    ''' reset to Form_Title, the text ActivateRunningInstance searches for.
    ''' </summary>
    Public Sub Set_Settings_GUI_Language(ShowWait As Boolean)

        If ShowWait Then MainInstance.Show_Panel_Disable_GUI(My.Resources.Info_Please_Wait_GUI_Language)

        Set_GUI_Culture()

        MainInstance.Text = Form_Title
        MainInstance.Icn_Mondbild_InfoBereichSymbol.Text = Program_Title
        MainInstance.Fill_Cobs_Timers()
        ' DoEvents lets the form repaint after the timer combos have been refilled.
        Application.DoEvents()

        'Menüleiste:
        MainInstance.Mnu_Settings.Text = My.Resources.Tab_Page_Program
        MainInstance.Mnu_Settings_StartMinimized.Text = My.Resources.Mnu_Program_StartMinimized
        MainInstance.Mnu_Settings_MinimizeAtX.Text = My.Resources.Mnu_Program_MinimizeAtX
        MainInstance.Mnu_Settings_Minimize_Into_Tray.Text = My.Resources.Mnu_Program_Minimize_Into_Tray
        MainInstance.Mnu_Settings_Open_From_Tray_With_Single_Click.Text = My.Resources.Mnu_Program_Open_From_Systray_With_Single_Click
        MainInstance.Mnu_Settings_Show_Symbols_as_MoonPhases.Text = My.Resources.Mnu_Program_Show_Symbols_as_MoonPhases
        MainInstance.Mnu_Settings_Hide_Menu_Bar.Text = My.Resources.Mnu_Program_Hide_Menu_Bar
        MainInstance.Mnu_Settings_Use_Log_File.Text = My.Resources.Mnu_Program_Use_Log_File
        MainInstance.Mnu_Settings_Show_ToolTips.Text = My.Resources.Mnu_Program_Show_ToolTips
        MainInstance.Mnu_Settings_Start_As_Administrator.Text = My.Resources.Mnu_Program_Settings_Start_As_Administrator
        MainInstance.Mnu_Settings_Autostart_All_Users.Text = My.Resources.Mnu_Program_Settings_Autostart_All_Users
        MainInstance.Mnu_Settings_Autostart_Current_User.Text = My.Resources.Mnu_Program_Settings_Autostart_Current_User
        MainInstance.Mnu_Settings_Also_Create_Default_Moon_Image.Text = My.Resources.Mnu_Program_Also_Create_Default_Moon_Image
        MainInstance.Mnu_Settings_Also_Create_Single_Moon_Image.Text = My.Resources.Mnu_Program_Also_Create_Single_Moon_Image
        MainInstance.Mnu_Settings_GUI_Dark.Text = My.Resources.Mnu_Program_GUI_Dark
        MainInstance.Mnu_Settings_GUI_Bright.Text = My.Resources.Mnu_Program_GUI_Bright
        MainInstance.Mnu_Settings_GUI_System.Text = My.Resources.Mnu_Program_GUI_System
        MainInstance.Mnu_Settings_LanguageDE.Text = My.Resources.Mnu_Program_OpenFromSystray_LanguageDE
        MainInstance.Mnu_Settings_LanguageEN.Text = My.Resources.Mnu_Program_OpenFromSystray_LanguageEN
        MainInstance.Mnu_Settings_Close_App.Text = String.Format(My.Resources.Mnu_Program_Close_App, Program_Title)

        ' The menu check marks follow the same rule as Set_GUI_Culture: only "en" checks English.
        If String.Equals(App_Json_Config_Manager.Current.Settings_GUI_Language, "en", StringComparison.OrdinalIgnoreCase) Then
            MainInstance.Mnu_Settings_LanguageDE.Checked = False
            MainInstance.Mnu_Settings_LanguageEN.Checked = True
        Else
            MainInstance.Mnu_Settings_LanguageDE.Checked = True
            MainInstance.Mnu_Settings_LanguageEN.Checked = False
        End If

        MainInstance.Mnu_Wallpaper.Text = My.Resources.Tab_Page_Wallpaper
        MainInstance.Mnu_Wallpaper_SavePath.Text = My.Resources.Mnu_Windows_Wallpaper_SaveWallpaper
        MainInstance.Mnu_Wallpaper_RestorePath.Text = My.Resources.Mnu_Windows_Wallpaper_RestoreWallpaper
        MainInstance.Mnu_Wallpaper_Restore_Original_Wallpaper.Text = My.Resources.Mnu_Windows_Wallpaper_Restore_Original_Wallpaper
        MainInstance.Mnu_Tools.Text = My.Resources.Tab_Page_Tools
        MainInstance.Mnu_Tools_Resize_All_Images.Text = My.Resources.Mnu_Tools_Resize_All_Images
        MainInstance.Mnu_Help.Text = My.Resources.Tab_Page_Help
        MainInstance.Mnu_Help_User_Manual.Text = String.Format(My.Resources.Mnu_Help_Open_PDF, My.Resources.PDF_Manual_Name) & " ..."
        MainInstance.Mnu_Help_Example_Images.Text = String.Format(My.Resources.Mnu_Help_Open_PDF, My.Resources.PDF_Example_Images_Name) & " ..."
        MainInstance.Mnu_Help_About.Text = String.Format(My.Resources.Mnu_Help_About, Program_Title)

        'Kontextmenue in Systemtray:
        MainInstance.Ctm_SystemTraySymbol_Restore_App.Text = String.Format(My.Resources.Ctm_SystemTraySymbol_Restore_App, Program_Title)
        MainInstance.Ctm_SystemTraySymbol_User_Manual.Text = String.Format(My.Resources.Mnu_Help_Open_PDF, My.Resources.PDF_Manual_Name) & " ..."
        MainInstance.Ctm_SystemTraySymbol_MondBild_Previous_Wallpaper.Text = My.Resources.Cob_Intervall_Wallpaper_Previous
        MainInstance.Ctm_SystemTraySymbol_MondBild_Next_Wallpaper.Text = My.Resources.Cob_Intervall_Wallpaper_Next
        MainInstance.Ctm_SystemTraySymbol_MondBild_Random_Wallpaper.Text = My.Resources.Cob_Intervall_Wallpaper_Random
        MainInstance.Ctm_SystemTraySymbol_MondBild_Default_Wallpaper.Text = My.Resources.Common_Default_Moon_Wallpaper
        MainInstance.Ctm_SystemTraySymbol_MondBild_Close.Text = String.Format(My.Resources.Mnu_Program_Close_App, Program_Title)

        'Kontextmenue Preview
        If Preview_Shows_Default_Moon_Wallpaper Then
            MainInstance.Ctm_Preview_Image_Set_Image.Text = My.Resources.Ctm_Preview_Image_Set_Origin_Default_Moon_Wallpaper
        Else
            MainInstance.Ctm_Preview_Image_Set_Image.Text = My.Resources.Ctm_Preview_Image_Set_As_Default_Moon_Wallpaper
        End If
        MainInstance.Ctm_Preview_Image_Moon_Location_With_Left_Mouse.Text = My.Resources.Ctm_Preview_Image_Moon_Location_With_Left_Mouse
        MainInstance.Ctm_Preview_Image_Change_BackColor.Text = My.Resources.ColorDialog_Preview_Background & " ..."

        ' A new list replaces the old one, and its order matches the seven tab pages and header
        ' labels assigned below.
        TabPages_Names = New List(Of String) From {My.Resources.Tab_Page_Application, My.Resources.Tab_Page_Preview, My.Resources.Tab_Page_Activities, My.Resources.Tab_Page_Program, My.Resources.Tab_Page_Wallpaper, My.Resources.Tab_Page_Tools, My.Resources.Tab_Page_Help}
        MainInstance.TabPage_Application.Text = TabPages_Names(0)
        MainInstance.TabPage_Image.Text = TabPages_Names(1)
        MainInstance.TabPage_Activities.Text = TabPages_Names(2)
        MainInstance.TabPage_Settings.Text = TabPages_Names(3)
        MainInstance.TabPage_Wallpaper.Text = TabPages_Names(4)
        MainInstance.TabPage_Tools.Text = TabPages_Names(5)
        MainInstance.TabPage_Help.Text = TabPages_Names(6)
        MainInstance.Lab_Tab_Application_Settings.Text = TabPages_Names(0)
        MainInstance.Lab_Tab_Image.Text = TabPages_Names(1)
        MainInstance.Lab_Tab_Activities.Text = TabPages_Names(2)
        MainInstance.Lab_Tab_Program.Text = TabPages_Names(3)
        MainInstance.Lab_Tab_Windows.Text = TabPages_Names(4)
        MainInstance.Lab_Tab_Tools.Text = TabPages_Names(5)
        MainInstance.Lab_Tab_Help.Text = TabPages_Names(6)

        ' Combos einrichten :
        MainInstance.Cob_App_Timer.SelectedIndex = App_Json_Config_Manager.Current.Timer_Use_App_Timer_Job
        ' The saved job indexes are applied after Fill_Cobs_Timers ran. An index outside a combo's
        ' item count makes SelectedIndex throw.
        MainInstance.Cob_Task_Timer.SelectedIndex = App_Json_Config_Manager.Current.Timer_Use_Task_Timer_Job
        MainInstance.Cob_Interval_Timer_Change.SelectedIndex = App_Json_Config_Manager.Current.Timer_Use_Interval_Timer_Job
        MainInstance.Lab_Common_Working_Folder.Text = My.Resources.Lab_Working_Folder & ":"
        ' The image count is part of this label, so it shows the size of WallpaperImagesList at
        ' the moment of the switch.
        MainInstance.Lab_Current_Wallpaper_Folder.Text = String.Format(My.Resources.Lab_Current_Wallpaper_Folder, CStr(WallpaperImagesList.Count)) & ":"
        MainInstance.Lab_Coordinates.Text = My.Resources.Lab_Moon_Coordinates & ":"
        MainInstance.Lab_Coordinates_Latitude.Text = My.Resources.Lab_Moon_Coordinates_Latitude & ":"
        MainInstance.Lab_Coordinates_Longitude.Text = My.Resources.Lab_Moon_Coordinates_Longitude & ":"
        MainInstance.Rab_Longitude_West.Text = My.Resources.Rab_Latitude_West
        MainInstance.Rab_Longitude_East.Text = My.Resources.Rab_Latitude_East
        MainInstance.Rab_Latitude_South.Text = My.Resources.Rab_Longitude_South
        MainInstance.Rab_Latitude_North.Text = My.Resources.Rab_Longitude_North
        MainInstance.Lab_Latitude_Degrees.Text = My.Resources.Lab_Latitude_Degrees
        MainInstance.Lab_Longitude_Degrees.Text = My.Resources.Lab_Longitude_Degrees

        MainInstance.Rab_Use_No_Timer.Text = My.Resources.Rab_Use_No_Timer
        MainInstance.Rab_Use_App_Timer.Text = My.Resources.Rab_Use_App_Timer & ":"
        MainInstance.Lab_Update_App_Interval.Text = My.Resources.Lab_GUI_Update_App_Interval_Minutes
        MainInstance.Rab_Use_Task_Timer.Text = My.Resources.Rab_Use_Task_Timer & ":"
        MainInstance.Chb_Use_Interval_Timer_Change.Text = My.Resources.Chb_Use_Interval_Timer_Change
        MainInstance.Lab_Interval_Timer_Change_Timer.Text = My.Resources.Lab_Interval_Timer_Change_Timer
        MainInstance.Lab_Update_Task_Interval.Text = My.Resources.Lab_GUI_Update_App_Interval_Minutes
        MainInstance.Lab_ManualUpdate.Text = My.Resources.Manual_Wallpaper_Change & ":"
        MainInstance.Btn_Previous_Wallpaper.Text = My.Resources.Cob_Intervall_Wallpaper_Previous
        MainInstance.Btn_Next_Wallpaper.Text = My.Resources.Cob_Intervall_Wallpaper_Next
        MainInstance.Btn_Random_Wallpaper.Text = My.Resources.Cob_Intervall_Wallpaper_Random
        MainInstance.Lab_Current_Moon_Resource_Name.Text = My.Resources.Lab_Current_Moon_Resource_Name & ":"
        MainInstance.Lab_Current_Wallpaper_Name.Text = My.Resources.Lab_Current_Wallpaper_Name & ":"
        MainInstance.Lab_Moon_Data.Text = My.Resources.Moon_Data & ":"
        MainInstance.Update_WallpaperImagesList_Count()

        MainInstance.Lab_Default_Moon_Image.Text = My.Resources.Lab_Default_Moon_Wallpaper & ":"
        MainInstance.Lab_Background_Image.Text = My.Resources.Lab_Background_Image & ":"
        MainInstance.Lab_Wallpaper_Width.Text = My.Resources.Lab_Wallpaper_Width & ":"
        MainInstance.Lab_Wallpaper_Height.Text = My.Resources.Lab_Wallpaper_Height & ":"
        MainInstance.Lab_Wallpaper_Brightness.Text = My.Resources.Lab_Brightness & ":"
        MainInstance.Lab_Wallpaper_Shadow.Text = My.Resources.Lab_Shadow & ":"
        MainInstance.Lab_Moon.Text = My.Resources.Lab_Moon & ":"
        MainInstance.Lab_Moon_Size.Text = My.Resources.Lab_Moon_Size & ":"
        MainInstance.Lab_Moon_Brightness.Text = My.Resources.Lab_Brightness & ":"
        MainInstance.Lab_Moon_Shadow.Text = My.Resources.Lab_Shadow & ":"
        MainInstance.Lab_Moon_Location_X.Text = My.Resources.Lab_Moon_Location_X & ":"
        MainInstance.Lab_Moon_Location_Y.Text = My.Resources.Lab_Moon_Location_Y & ":"
        MainInstance.Lab_Moon_Hue.Text = My.Resources.Lab_Moon_Hue & ":"
        MainInstance.Chb_Moon_Age.Text = My.Resources.Chb_Moon_Age & ":"
        MainInstance.Chb_Moon_Rotation.Text = My.Resources.Chb_Moon_Rotation & ":"
        MainInstance.Lab_Fast_Setting.Text = My.Resources.Lab_Fast_Setting & ":"

        MainInstance.Btn_Reload_Image.Text = My.Resources.Btn_Reload_Image
        MainInstance.Btn_Update_Moon_Display.Text = My.Resources.Btn_Update_Moon_Display
        MainInstance.Btn_Load_Current_Wallpaper.Text = My.Resources.Btn_Load_Wallpaper
        MainInstance.Btn_Set_Preview_As_Wallpaper.Text = My.Resources.Btn_Set_As_Wallpaper
        MainInstance.Btn_Save_Changes.Text = My.Resources.Btn_Save_Changes

        MainInstance.Fülle_Txb_Default_Moon_Image()

        MainInstance.Lab_Log.Text = String.Format(My.Resources.Lab_Log, AppData_Log_File_Path)
        MainInstance.Chb_AutoUpdate.Text = My.Resources.Chb_AutoUpdate
        MainInstance.Btn_Clean_Log_File.Text = My.Resources.Btn_Clean_Log_File
        MainInstance.Btn_Clear_Log_File.Text = My.Resources.Btn_Clear_Log_File
        MainInstance.Btn_Reload_Log_File.Text = My.Resources.Btn_Reload_Log_File
        ' Shows the number of lines in the log box together with the stored Log_File_Size.
        MainInstance.Lab_Log_Entries.Text = String.Format(My.Resources.Lab_Log_File_Contains_Entries, CStr(MainInstance.Txb_Log.Lines.Count), CStr(Log_File_Size))
        MainInstance.Update_Log_File_Warning_Info()

        'Einstellungen
        MainInstance.Chb_Settings_StartMinimized.Text = My.Resources.Mnu_Program_StartMinimized
        MainInstance.Chb_Settings_MinimizeAtX.Text = My.Resources.Mnu_Program_MinimizeAtX
        MainInstance.Chb_Settings_Minimize_Into_Tray.Text = My.Resources.Mnu_Program_Minimize_Into_Tray
        MainInstance.Chb_Settings_Open_From_Tray_With_Single_Click.Text = My.Resources.Mnu_Program_Open_From_Systray_With_Single_Click
        MainInstance.Chb_Settings_Show_Symbols_as_MoonPhases.Text = My.Resources.Mnu_Program_Show_Symbols_as_MoonPhases
        MainInstance.Chb_Settings_Show_Menu_Bar.Text = My.Resources.Mnu_Program_Show_Menu_Bar
        MainInstance.Chb_Settings_Use_Log_File.Text = My.Resources.Mnu_Program_Use_Log_File
        MainInstance.Chb_Settings_Show_ToolTips.Text = My.Resources.Mnu_Program_Show_ToolTips
        MainInstance.Chb_Settings_Start_As_Administrator.Text = My.Resources.Mnu_Program_Settings_Start_As_Administrator
        MainInstance.Chb_Settings_Autostart_All_Users.Text = My.Resources.Mnu_Program_Settings_Autostart_All_Users
        MainInstance.Chb_Settings_Autostart_Current_User.Text = My.Resources.Mnu_Program_Settings_Autostart_Current_User
        MainInstance.Chb_Settings_Also_Create_Default_Moon_Image.Text = My.Resources.Mnu_Program_Also_Create_Default_Moon_Image
        ' The copy paths appear in brackets next to their checkboxes. They are the values
        ' Check_Exists_Folders_And_File_Names may have filled in.
        MainInstance.Lab_Settings_Also_Create_Default_Moon_Image_Path.Text = "(" & App_Json_Config_Manager.Current.Default_Moon_Image_Copy_Path & ")"
        MainInstance.Chb_Settings_Also_Create_Single_Moon_Image.Text = My.Resources.Mnu_Program_Also_Create_Single_Moon_Image
        MainInstance.Lab_Settings_Also_Create_Single_Moon_Image_Path.Text = "(" & App_Json_Config_Manager.Current.Wallpaper_Image_Copy_Path & ")"
        MainInstance.Rab_Settings_GUI_Dark.Text = My.Resources.Mnu_Program_GUI_Dark
        MainInstance.Rab_Settings_GUI_Bright.Text = My.Resources.Mnu_Program_GUI_Bright
        MainInstance.Rab_Settings_GUI_System.Text = My.Resources.Mnu_Program_GUI_System
        MainInstance.Rab_Settings_LanguageDE.Text = My.Resources.Mnu_Program_OpenFromSystray_LanguageDE
        MainInstance.Rab_Settings_LanguageEN.Text = My.Resources.Mnu_Program_OpenFromSystray_LanguageEN
        MainInstance.Btn_Close_App.Text = My.Resources.Btn_Close_Application

        If String.Equals(App_Json_Config_Manager.Current.Settings_GUI_Language, "en", StringComparison.OrdinalIgnoreCase) Then
            MainInstance.Rab_Settings_LanguageDE.Checked = False
            MainInstance.Rab_Settings_LanguageEN.Checked = True
        Else
            MainInstance.Rab_Settings_LanguageDE.Checked = True
            MainInstance.Rab_Settings_LanguageEN.Checked = False
        End If

        'Windows
        MainInstance.Btn_Wallpaper_Wallpaper_SavePath.Text = My.Resources.Mnu_Windows_Wallpaper_SaveWallpaper
        MainInstance.Btn_Wallpaper_Wallpaper_RestorePath.Text = My.Resources.Mnu_Windows_Wallpaper_RestoreWallpaper
        MainInstance.Btn_Wallpaper_Wallpaper_Restore_Original_Wallpaper.Text = My.Resources.Mnu_Windows_Wallpaper_Restore_Original_Wallpaper

        'Tools
        MainInstance.Btn_Tools_Resize_All_Images.Text = My.Resources.Mnu_Tools_Resize_All_Images

        MainInstance.Btn_Help_User_Manual.Text = String.Format(My.Resources.Mnu_Help_Open_PDF, My.Resources.PDF_Manual_Name) & " ..."
        MainInstance.Btn_Help_Example_Images.Text = String.Format(My.Resources.Mnu_Help_Open_PDF, My.Resources.PDF_Example_Images_Name) & " ..."
        MainInstance.Btn_Help_About.Text = String.Format(My.Resources.Mnu_Help_About, Program_Title)

        ' Tooltips and timer texts are rebuilt last, so they also use the new culture. The wait
        ' panel is hidden only if it was shown.
        MainInstance.Tbc_Auswahl.Refresh()
        Set_Control_ToolTips()
        Set_App_Timer_Info()
        Set_Task_Timer_Info()
        If ShowWait Then MainInstance.Show_Panel_Disable_GUI("")

    End Sub
    ''' <summary>
    ''' Uses the control's own text as its tooltip when that text is too wide to fit, and
    ''' alternativText otherwise. A TextBox loses its padding plus 4 pixels of border; a ComboBox
    ''' loses a scrollbar width. A 180-pixel text in a bordered 150-pixel TextBox with no padding
    ''' has 146 pixels available, so the full text becomes the tooltip.
    ''' </summary>
    Public Sub AktualisiereTooltip(control As Control, alternativText As String)

        ' Text des Controls ermitteln
        Dim controlText As String = control.Text

        ' Breite des Textes berechnen
        Dim textWidth As Integer = TextRenderer.MeasureText(controlText, control.Font, System.Drawing.Size.Empty, TextFormatFlags.NoPadding).Width

        ' Breite des Controls
        Dim controlWidth As Integer = control.ClientSize.Width

        ' Berücksichtigung des Rahmens und Inhaltseinzugs
        If TypeOf control Is TextBox Then
            Dim txt As TextBox = CType(control, TextBox)
            controlWidth -= txt.Padding.Horizontal ' Horizontaler Inhaltseinzug
            If txt.BorderStyle <> BorderStyle.None Then
                controlWidth -= 4 ' Breite des Rahmens berücksichtigen (2 Pixel links und rechts)
            End If
        ElseIf TypeOf control Is ComboBox Then
            ' Breite der Scrollbar berücksichtigen
            controlWidth -= SystemInformation.VerticalScrollBarWidth ' Breite der vertikalen Scrollbar
        End If

        ' Tooltip-Text festlegen
        Dim tooltipText As String = If(textWidth > controlWidth, control.Text, alternativText)

        ' Tooltip setzen
        ControlToolTip.SetToolTip(control, tooltipText)

    End Sub
    ''' <summary>
    ''' Assigns each fixed tooltip once per language switch. The default-image panel's text depends
    ''' on Preview_Shows_Default_Moon_Wallpaper at call time, so a later change of that flag needs
    ''' another call for the tooltip to follow.
    ''' </summary>
    Private Sub Set_Control_ToolTips()

        ControlToolTip.SetToolTip(MainInstance.Lab_Tab_Application_Settings, My.Resources.ToolTip_Lab_Tab_Application_Settings)
        ControlToolTip.SetToolTip(MainInstance.Lab_Tab_Image, My.Resources.ToolTip_Lab_Tab_Image_Settings)
        ControlToolTip.SetToolTip(MainInstance.Lab_Tab_Program, My.Resources.ToolTip_Lab_Tab_Informations)

        'Tab Page Application - Anwendungskonfiguration
        ControlToolTip.SetToolTip(MainInstance.Btn_Common_Wallpaper_Images_Folder, My.Resources.ToolTip_Btn_Select_Common_Wallpaper_Images_Folder)
        ControlToolTip.SetToolTip(MainInstance.Btn_Common_Working_Folder, My.Resources.ToolTip_Btn_Select_Common_Working_Folder)
        ControlToolTip.SetToolTip(MainInstance.Rab_Use_No_Timer, My.Resources.ToolTip_Rab_Use_No_Timer)
        ControlToolTip.SetToolTip(MainInstance.Rab_Use_App_Timer, My.Resources.ToolTip_Rab_Use_App_Timer)
        ControlToolTip.SetToolTip(MainInstance.Rab_Use_Task_Timer, My.Resources.ToolTip_Rab_Use_Task_Timer)
        ControlToolTip.SetToolTip(MainInstance.Chb_Use_Interval_Timer_Change, My.Resources.ToolTip_Chb_Use_Interval_Timer_Change)
        ControlToolTip.SetToolTip(MainInstance.Nud_Update_App_Interval, My.Resources.ToolTip_Nud_Update_App_Interval)
        ControlToolTip.SetToolTip(MainInstance.Nud_Update_Task_Interval, My.Resources.ToolTip_Nud_Update_Task_Interval)
        ControlToolTip.SetToolTip(MainInstance.NuD_Interval_Timer_Change, My.Resources.ToolTip_NuD_Interval_Timer_Change)
        ControlToolTip.SetToolTip(MainInstance.Cob_App_Timer, My.Resources.ToolTip_Cob_App_Timer)
        ControlToolTip.SetToolTip(MainInstance.Cob_Task_Timer, My.Resources.ToolTip_Cob_Task_Timer)
        ControlToolTip.SetToolTip(MainInstance.Cob_Interval_Timer_Change, My.Resources.ToolTip_Cob_Interval_Timer_Change)
        ControlToolTip.SetToolTip(MainInstance.Btn_Previous_Wallpaper, My.Resources.ToolTip_Btn_Previous_Wallpaper)
        ControlToolTip.SetToolTip(MainInstance.Btn_Next_Wallpaper, My.Resources.ToolTip_Btn_Next_Wallpaper)
        ControlToolTip.SetToolTip(MainInstance.Btn_Random_Wallpaper, My.Resources.ToolTip_Btn_Random_Wallpaper)

        'Tab Page Image:
        If Preview_Shows_Default_Moon_Wallpaper Then
            ControlToolTip.SetToolTip(MainInstance.Pan_Default_Moon_Image, My.Resources.ToolTip_Btn_Default_Moon_Image_Wallpaper_Image_Archive)
        Else
            ControlToolTip.SetToolTip(MainInstance.Pan_Default_Moon_Image, My.Resources.ToolTip_Btn_Default_Moon_Image_Default_Moon_Image)
        End If
        ControlToolTip.SetToolTip(MainInstance.Cob_Wallpaper_List_Preview, My.Resources.ToolTip_Cob_Wallpaper_List_Preview)
        ControlToolTip.SetToolTip(MainInstance.Btn_Preview_First_Wallpaper, My.Resources.ToolTip_Btn_Preview_First_Wallpaper)
        ControlToolTip.SetToolTip(MainInstance.Btn_Preview_Previous_Wallpaper, My.Resources.ToolTip_Btn_Preview_Previous_Wallpaper)
        ControlToolTip.SetToolTip(MainInstance.Btn_Preview_Next_Wallpaper, My.Resources.ToolTip_Btn_Preview_Next_Wallpaper)
        ControlToolTip.SetToolTip(MainInstance.Btn_Preview_Last_Wallpaper, My.Resources.ToolTip_Btn_Preview_Last_Wallpaper)
        ControlToolTip.SetToolTip(MainInstance.Btn_Preview_Delete_Image, My.Resources.ToolTip_Btn_Preview_Delete_Image)
        ControlToolTip.SetToolTip(MainInstance.Btn_Preview_Edit_Image, My.Resources.ToolTip_Btn_Preview_Edit_Image)
        ControlToolTip.SetToolTip(MainInstance.Btn_Load_Current_Wallpaper, My.Resources.ToolTip_Btn_Get_Wallpaper)
        ControlToolTip.SetToolTip(MainInstance.Btn_Set_Preview_As_Wallpaper, My.Resources.ToolTip_Btn_Set_Preview_As_Wallpaper)
        ControlToolTip.SetToolTip(MainInstance.Btn_Preview_Refresh_Wallpaper_List, My.Resources.ToolTip_Btn_Update_Wallpaper_List)
        ControlToolTip.SetToolTip(MainInstance.Btn_Reload_Image, My.Resources.ToolTip_Btn_Reload_Image)
        ControlToolTip.SetToolTip(MainInstance.Chb_Integrate_Background_Image, My.Resources.ToolTip_Chb_Select_Background_Image)
        ControlToolTip.SetToolTip(MainInstance.Btn_Flip_Background_Image_Horizontal, My.Resources.ToolTip_Btn_Flip_Background_Image_Horizontal)
        ControlToolTip.SetToolTip(MainInstance.Btn_Flip_Background_Image_Vertical, My.Resources.ToolTip_Btn_Flip_Background_Image_Vertical)
        ControlToolTip.SetToolTip(MainInstance.NuD_Wallpaper_Brightness, My.Resources.ToolTip_NuD_Wallpaper_Brightness)
        ControlToolTip.SetToolTip(MainInstance.NuD_Wallpaper_Shadow, My.Resources.ToolTip_NuD_Wallpaper_Shadow)
        ControlToolTip.SetToolTip(MainInstance.NuD_Wallpaper_Width, My.Resources.ToolTip_NuD_Wallpaper_Width)
        ControlToolTip.SetToolTip(MainInstance.NuD_Wallpaper_Height, My.Resources.ToolTip_NuD_Wallpaper_Height)
        ControlToolTip.SetToolTip(MainInstance.Btn_Save_Changes, My.Resources.ToolTip_Btn_Save_Changes)

        'Moon Image
        ControlToolTip.SetToolTip(MainInstance.Btn_Flip_Moon_Image_Horizontal, My.Resources.ToolTip_Btn_Flip_Moon_Image_Horizontal)
        ControlToolTip.SetToolTip(MainInstance.Btn_Flip_Moon_Image_Vertical, My.Resources.ToolTip_Btn_Flip_Moon_Image_Vertical)
        ControlToolTip.SetToolTip(MainInstance.NuD_Moon_Size, My.Resources.ToolTip_NuD_Moon_Size)
        ControlToolTip.SetToolTip(MainInstance.NuD_Moon_Brightness, My.Resources.ToolTip_NuD_Moon_Brightness)
        ControlToolTip.SetToolTip(MainInstance.NuD_Moon_Shadow, My.Resources.ToolTip_NuD_Moon_Shadow)
        ControlToolTip.SetToolTip(MainInstance.NuD_Moon_Location_X, My.Resources.ToolTip_NuD_Moon_Location_X)
        ControlToolTip.SetToolTip(MainInstance.NuD_Moon_Location_Y, My.Resources.ToolTip_NuD_Moon_Location_Y)
        ControlToolTip.SetToolTip(MainInstance.NuD_Moon_Hue, My.Resources.ToolTip_NuD_Moon_Hue)
        ControlToolTip.SetToolTip(MainInstance.Chb_Moon_Age, My.Resources.ToolTip_Chb_Moon_Age)
        ControlToolTip.SetToolTip(MainInstance.NuD_Moon_Age, My.Resources.ToolTip_NuD_Moon_Age)
        ControlToolTip.SetToolTip(MainInstance.Txb_Moon_Age, My.Resources.ToolTip_Txb_Moon_Age)
        ControlToolTip.SetToolTip(MainInstance.Chb_Moon_Rotation, My.Resources.ToolTip_Chb_Moon_Rotation)
        ControlToolTip.SetToolTip(MainInstance.NuD_Moon_Rotation, My.Resources.ToolTip_NuD_Moon_Rotation)
        ControlToolTip.SetToolTip(MainInstance.Txb_Moon_Rotation, My.Resources.ToolTip_Txb_Moon_Rotation)
        ControlToolTip.SetToolTip(MainInstance.Btn_Change_All, My.Resources.ToolTip_Btn_Change_All)
        ControlToolTip.SetToolTip(MainInstance.Btn_Discard_Change_All, My.Resources.ToolTip_Btn_Discard_Change_All)

        'Fast Setting
        ControlToolTip.SetToolTip(MainInstance.HSc_Fast_Setting, My.Resources.ToolTip_HSc_Fast_Setting)
        ' The moon location scrollbars reuse the tooltips of the X and Y numeric fields.
        ControlToolTip.SetToolTip(MainInstance.HScroll_Preview_Moon_Location, My.Resources.ToolTip_NuD_Moon_Location_X)
        ControlToolTip.SetToolTip(MainInstance.VScroll_Preview_Moon_Location, My.Resources.ToolTip_NuD_Moon_Location_Y)

        'Informations
        ControlToolTip.SetToolTip(MainInstance.Txb_Current_Moon_Resource_Name, My.Resources.ToolTip_Txb_Current_Moon_Resource_Name)
        ControlToolTip.SetToolTip(MainInstance.Txb_Current_Moon_Rotation_Angle, My.Resources.ToolTip_Txb_Current_Moon_Rotation_Angle)
        ControlToolTip.SetToolTip(MainInstance.Txb_Current_Wallpaper_Name, My.Resources.ToolTip_Txb_Current_Wallpaper_Name)
        ControlToolTip.SetToolTip(MainInstance.Txb_Moon_Information, My.Resources.ToolTip_Txb_Moon_Information)
        ControlToolTip.SetToolTip(MainInstance.Txb_Current_Wallpaper_Folder, My.Resources.ToolTip_Txb_Current_Wallpaper_Folder)
        ControlToolTip.SetToolTip(MainInstance.Txb_Common_Working_Folder, My.Resources.ToolTip_Txb_Common_Working_Folder)
        ControlToolTip.SetToolTip(MainInstance.Txb_Update_App_Interval, My.Resources.ToolTip_Txb_Update_App_Interval)
        ControlToolTip.SetToolTip(MainInstance.Txb_Task_Timer_Interval, My.Resources.ToolTip_Txb_Task_Timer_Interval)
        ControlToolTip.SetToolTip(MainInstance.Txb_Interval_Timer_Change, My.Resources.ToolTip_Txb_Interval_Timer_Change)

        'Log File
        ControlToolTip.SetToolTip(MainInstance.NuD_Log_File_Warning, My.Resources.ToolTip_NuD_Log_File_Warning)
        ControlToolTip.SetToolTip(MainInstance.Btn_Clean_Log_File, My.Resources.ToolTip_Btn_Clean_Log_File)
        ControlToolTip.SetToolTip(MainInstance.Btn_Clear_Log_File, My.Resources.ToolTip_Btn_Clear_Log_File)
        ControlToolTip.SetToolTip(MainInstance.Btn_Reload_Log_File, My.Resources.ToolTip_Btn_Reload_Log_File)

        'Applications
        ControlToolTip.SetToolTip(MainInstance.Btn_Preview_Rename_Image, My.Resources.Tooltip_Btn_Preview_Rename_Image)

        'Moon Coordinates
        ControlToolTip.SetToolTip(MainInstance.Rab_Latitude_North, My.Resources.ToolTip_Coordinates)
        ' All six coordinate controls share the same tooltip text.
        ControlToolTip.SetToolTip(MainInstance.Rab_Latitude_South, My.Resources.ToolTip_Coordinates)
        ControlToolTip.SetToolTip(MainInstance.Rab_Longitude_East, My.Resources.ToolTip_Coordinates)
        ControlToolTip.SetToolTip(MainInstance.Rab_Longitude_West, My.Resources.ToolTip_Coordinates)
        ControlToolTip.SetToolTip(MainInstance.NuD_Coordinates_Latitude, My.Resources.ToolTip_Coordinates)
        ControlToolTip.SetToolTip(MainInstance.NuD_Coordinates_Longitude, My.Resources.ToolTip_Coordinates)

    End Sub

End Module
