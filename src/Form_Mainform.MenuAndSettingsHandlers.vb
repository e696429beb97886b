' Handles the main form's settings menu, the matching settings check boxes and radio buttons, the
' tray and preview context menus, and the tool and help buttons. Most settings exist twice, as a
' menu item and as a check box. Each handler copies the new state to the other control, writes it
' into App_Json_Config_Manager.Current, calls Save with a label naming the handler, and then
' refreshes whatever depends on that setting. The two autostart choices are kept mutually
' exclusive across four controls before Autostart.Set_Autostart applies the result. Two
' timer-reset routines and a tray-icon click detector that separates single from double clicks
' close the file.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports astronomy
Imports Microsoft.Win32
Imports Microsoft.Win32.TaskScheduler
Imports Newtonsoft.Json


Partial Public Class Form_Mainform
    Inherits Form

#Region "Handlers Mnu_File_ ..."

    ' ========================================================================
    Private Sub Mnu_Program_StartMinimized_Click(sender As Object, e As EventArgs) _
        Handles Mnu_Settings_StartMinimized.Click
        ' The menu handlers flip Checked themselves and then treat the menu item as the source of
        ' truth. The check box, the config value and any side effect are all copied from it, so
        ' they cannot disagree after the click.
        Mnu_Settings_StartMinimized.Checked = Not Mnu_Settings_StartMinimized.Checked
        Chb_Settings_StartMinimized.Checked = Mnu_Settings_StartMinimized.Checked
        ' Config is changed in memory first and written by Save afterwards. The string passed to
        ' Save is only a label for that call and does not select which setting is stored.
        App_Json_Config_Manager.Current.Settings_Start_App_Minimized = Mnu_Settings_StartMinimized.Checked
        App_Json_Config_Manager.Save("Mnu_File_StartMinimized_Click")
    End Sub

    ' ========================================================================
    Private Sub Mnu_Program_MinimizeAtX_Click(sender As Object, e As EventArgs) _
        Handles Mnu_Settings_MinimizeAtX.Click
        ' Same mirror-and-save pattern as the start-minimized item, with one extra step at the
        ' end.
        Mnu_Settings_MinimizeAtX.Checked = Not Mnu_Settings_MinimizeAtX.Checked
        Chb_Settings_MinimizeAtX.Checked = Mnu_Settings_MinimizeAtX.Checked
        App_Json_Config_Manager.Current.Settings_Minimize_At_X = Mnu_Settings_MinimizeAtX.Checked
        App_Json_Config_Manager.Save("Mnu_File_MinimizeAtX_Click")
        ' The form-level flag mainformBeiXMinimieren is kept equal to the saved setting here, so
        ' the running form follows the new choice without a restart. The two close handlers in
        ' this file rely on being able to clear this flag without touching the stored setting.
        mainformBeiXMinimieren = Mnu_Settings_MinimizeAtX.Checked
    End Sub

    ' ========================================================================
    Private Sub Mnu_Program_Minimize_Into_Tray_Click(sender As Object, e As EventArgs) _
        Handles Mnu_Settings_Minimize_Into_Tray.Click
        ' Toggled, mirrored and saved like the other flags.
        Mnu_Settings_Minimize_Into_Tray.Checked = Not Mnu_Settings_Minimize_Into_Tray.Checked
        Chb_Settings_Minimize_Into_Tray.Checked = Mnu_Settings_Minimize_Into_Tray.Checked
        App_Json_Config_Manager.Current.Settings_Minimize_IntoTray = Mnu_Settings_Minimize_Into_Tray.Checked
        App_Json_Config_Manager.Save("Mnu_File_Minimize_Into_Tray_Click")
        ' Initialize_Menu_Checked runs after the save and rebuilds the menu checkmarks from the
        ' config, so any menu entries that depend on the tray option are refreshed as well.
        Call Initialize_Menu_Checked()
    End Sub

    ' ========================================================================
    Private Sub Mnu_Program_Open_From_Tray_With_Single_Click_Click(sender As Object, e As EventArgs) _
        Handles Mnu_Settings_Open_From_Tray_With_Single_Click.Click
        ' The toggle, the mirror onto the check box and the config write are each split over two
        ' lines, but this is the same three-step pattern as its neighbours.
        Mnu_Settings_Open_From_Tray_With_Single_Click.Checked =
        Not Mnu_Settings_Open_From_Tray_With_Single_Click.Checked
        Chb_Settings_Open_From_Tray_With_Single_Click.Checked =
        Mnu_Settings_Open_From_Tray_With_Single_Click.Checked
        App_Json_Config_Manager.Current.Settings_Open_From_Tray_With_Single_Click =
        Mnu_Settings_Open_From_Tray_With_Single_Click.Checked
        App_Json_Config_Manager.Save("Mnu_Program_Open_From_Tray_With_Single_Click_Click")
    End Sub

    ' ========================================================================
    Private Sub Mnu_Program_Show_Symbols_as_MoonPhases_Click(sender As Object, e As EventArgs) _
        Handles Mnu_Settings_Show_Symbols_as_MoonPhases.Click
        ' Toggled and mirrored; the new value decides how MoonInfo draws the program symbols.
        Mnu_Settings_Show_Symbols_as_MoonPhases.Checked = Not Mnu_Settings_Show_Symbols_as_MoonPhases.Checked
        Chb_Settings_Show_Symbols_as_MoonPhases.Checked = Mnu_Settings_Show_Symbols_as_MoonPhases.Checked
        App_Json_Config_Manager.Current.Settings_Program_Symbol_as_MoonPhases =
            Mnu_Settings_Show_Symbols_as_MoonPhases.Checked
        App_Json_Config_Manager.Save("Mnu_Program_Show_Symbols_as_MoonPhases_Click")
        ' The moon info is redrawn straight away so that the symbol style changes visibly without
        ' waiting for the next update.
        Call MoonInfo.Display_Moon_Info()
    End Sub

    ' ========================================================================
    Private Sub Mnu_Program_Hide_Menu_Bar_Click(sender As Object, e As EventArgs) _
        Handles Mnu_Settings_Hide_Menu_Bar.Click
        ' This pair is inverted. The menu item means "hide" while the check box and the config
        ' field mean "show". Example: checking the menu item gives Checked = True, so the check
        ' box and Settings_Show_Menu_Bar both become False.
        Mnu_Settings_Hide_Menu_Bar.Checked = Not Mnu_Settings_Hide_Menu_Bar.Checked
        Chb_Settings_Show_Menu_Bar.Checked = Not Mnu_Settings_Hide_Menu_Bar.Checked
        ' Stored as the negation of the menu state, so both handlers write the same meaning into
        ' the config.
        App_Json_Config_Manager.Current.Settings_Show_Menu_Bar = Not Mnu_Settings_Hide_Menu_Bar.Checked
        App_Json_Config_Manager.Save("Mnu_Program_Hide_Menu_Bar_Click")
        ' Update_Tab_Auswahl runs after the config is saved, so it reads the new menu-bar value.
        Call Update_Tab_Auswahl()
        ' The preview is re-rendered only when the directory tab is the active page; on any other
        ' page no render call is made.
        If App_Json_Config_Manager.Current.GUI_Active_Page = NativeMethods.Form_Mainform_Tbc_Auswahl_Enum.DirectoryTabPage Then Call Preview.RenderPreview(False)
    End Sub

    ' ========================================================================
    Private Sub Mnu_Program_Use_Log_File_Click(sender As Object, e As EventArgs) _
        Handles Mnu_Settings_Use_Log_File.Click
        ' Only the flag is stored here; nothing in this handler opens or closes a log file.
        Mnu_Settings_Use_Log_File.Checked = Not Mnu_Settings_Use_Log_File.Checked
        Chb_Settings_Use_Log_File.Checked = Mnu_Settings_Use_Log_File.Checked
        App_Json_Config_Manager.Current.Settings_Use_Log_File = Mnu_Settings_Use_Log_File.Checked
        App_Json_Config_Manager.Save("Mnu_Program_Use_Log_File_Click")
    End Sub

    ' ========================================================================
    Private Sub Mnu_Program_Show_ToolTips_Click(sender As Object, e As EventArgs) Handles _
        Mnu_Settings_Show_ToolTips.Click
        ' Toggled, then mirrored onto the check box.
        Mnu_Settings_Show_ToolTips.Checked = Not Mnu_Settings_Show_ToolTips.Checked
        Chb_Settings_Show_ToolTips.Checked = Mnu_Settings_Show_ToolTips.Checked
        ' Activating or deactivating the shared ControlToolTip takes effect at once, before the
        ' value is even saved.
        ControlToolTip.Active = Mnu_Settings_Show_ToolTips.Checked
        App_Json_Config_Manager.Current.Settings_Show_ToolTips = Mnu_Settings_Show_ToolTips.Checked
        App_Json_Config_Manager.Save("Mnu_Program_Show_ToolTips_Click")
    End Sub

    ' ========================================================================
    Private Sub Mnu_Program_Start_As_Administrator_Click(sender As Object, e As EventArgs) Handles _
        Mnu_Settings_Start_As_Administrator.Click
        ' Toggled, mirrored and saved before the restart prompt, so the stored setting already
        ' holds the new value whichever answer the user gives.
        Mnu_Settings_Start_As_Administrator.Checked = Not Mnu_Settings_Start_As_Administrator.Checked
        Chb_Settings_Start_As_Administrator.Checked = Mnu_Settings_Start_As_Administrator.Checked
        App_Json_Config_Manager.Current.Settings_Start_As_Administrator = Mnu_Settings_Start_As_Administrator.Checked
        App_Json_Config_Manager.Save("Mnu_File_Open_From_Systray_With_Single_Click_Click")
        ' The new state chooses which prompt appears. Checked asks to restart with administrator
        ' rights; unchecked asks to restart as a normal user. Both prompts use the same title
        ' resource.
        If Mnu_Settings_Start_As_Administrator.Checked Then
            Call Ask_Restart_As_Administrator(My.Resources.Restart_With_Administrator_Privilegs_Menu_Question,
                                              My.Resources.Restart_Required_Title)
        Else
            Call Ask_Restart_As_Normal_User(My.Resources.Restart_With_User_Privilegs_Menu_Question,
                                            My.Resources.Restart_Required_Title)
        End If
    End Sub

    ' ========================================================================
    Private Sub Mnu_Settings_Autostart_All_Users_Click(sender As Object, e As EventArgs) _
        Handles Mnu_Settings_Autostart_All_Users.Click

        ' Statuswechsel
        Mnu_Settings_Autostart_All_Users.Checked = Not Mnu_Settings_Autostart_All_Users.Checked

        ' In der anderen Gruppe: zwingend false
        If Mnu_Settings_Autostart_All_Users.Checked Then
            ' Check als autostart für alle Benutzer
            Chb_Settings_Autostart_All_Users.Checked = True
            ' Choosing all users clears the current-user choice in both the check box and the
            ' menu, so at most one autostart mode is ever marked.
            Chb_Settings_Autostart_Current_User.Checked = False

            ' Menüeinträge ebenso anpassen
            Mnu_Settings_Autostart_Current_User.Checked = False

            ' Konfiguration speichern
            App_Json_Config_Manager.Current.Settings_Autostart = NativeMethods.AutoStartMode.AllUsers

        Else
            ' When all users was just switched off, the current-user menu item decides the
            ' outcome. If it is still checked, current-user autostart is kept; otherwise autostart
            ' is turned off.
            If Mnu_Settings_Autostart_Current_User.Checked Then
                ' Autostart für den aktuellen user
                Chb_Settings_Autostart_All_Users.Checked = False
                ' The check boxes are brought into line with the menu so that the two control
                ' groups show the same mode.
                Chb_Settings_Autostart_Current_User.Checked = True

                ' Menüeinträge ebenso anpassen
                Mnu_Settings_Autostart_All_Users.Checked = False

                ' Konfiguration speichern
                App_Json_Config_Manager.Current.Settings_Autostart = NativeMethods.AutoStartMode.CurrentUser
            Else
                ' Kein Autostart
                Mnu_Settings_Autostart_All_Users.Checked = False

                ' No mode is left, so both check boxes are cleared together with the menu item.
                Chb_Settings_Autostart_All_Users.Checked = False
                ' Config value 0 is stored in this branch, and this file uses it as the
                ' no-autostart case.
                Chb_Settings_Autostart_Current_User.Checked = False

                ' Konfiguration speichern
                App_Json_Config_Manager.Current.Settings_Autostart = 0
            End If
        End If
        ' The config is saved before Set_Autostart runs, so the file already holds the mode that
        ' is being applied.
        App_Json_Config_Manager.Save("Chb_Settings_Autostart_All_Users_Click")
        ' Set_Autostart receives the resolved mode: AllUsers, CurrentUser or 0. Example: all users
        ' is checked and the user clicks it, so it becomes unchecked; current user is unchecked,
        ' so 0 is passed and autostart is removed.
        Call Autostart.Set_Autostart(App_Json_Config_Manager.Current.Settings_Autostart)
    End Sub

    ' ========================================================================
    Private Sub Mnu_Settings_Autostart_Current_User_Click(sender As Object, e As EventArgs) _
        Handles Mnu_Settings_Autostart_Current_User.Click

        ' Wechsel des status
        Mnu_Settings_Autostart_Current_User.Checked = Not Mnu_Settings_Autostart_Current_User.Checked


        ' This is the mirror image of the all-users menu handler. A newly checked current user
        ' always wins and clears all users in every control.
        If Mnu_Settings_Autostart_Current_User.Checked Then
            ' Checks  aktualisieren
            Chb_Settings_Autostart_All_Users.Checked = False
            ' The all-users check box and menu item are cleared so the two modes cannot both be
            ' shown as active.
            Chb_Settings_Autostart_Current_User.Checked = True

            ' Menüeinträge ebenso anpassen
            Mnu_Settings_Autostart_All_Users.Checked = False

            ' Konfiguration speichern
            App_Json_Config_Manager.Current.Settings_Autostart = NativeMethods.AutoStartMode.CurrentUser
        Else
            ' After current user is switched off, an all-users choice that is still checked is
            ' kept as the active mode.
            If Mnu_Settings_Autostart_All_Users.Checked Then
                ' Checks aktualisieren
                Chb_Settings_Autostart_All_Users.Checked = True
                ' The all-users state is re-asserted on both controls, so the check boxes match
                ' the menu again.
                Chb_Settings_Autostart_Current_User.Checked = False

                ' Menüeinträge ebenso anpassen
                Mnu_Settings_Autostart_Current_User.Checked = False

                ' Konfiguration speichern
                App_Json_Config_Manager.Current.Settings_Autostart = NativeMethods.AutoStartMode.AllUsers
            Else
                ' Menüeinträge ebenso anpassen
                Mnu_Settings_Autostart_All_Users.Checked = False
                ' Neither mode remains, so both menu items and both check boxes are cleared.
                Mnu_Settings_Autostart_Current_User.Checked = False

                ' Checks aktualisieren
                Chb_Settings_Autostart_All_Users.Checked = False
                ' Clearing the check boxes as well keeps the settings page identical to the menu.
                Chb_Settings_Autostart_Current_User.Checked = False

                ' Konfiguration speichern
                App_Json_Config_Manager.Current.Settings_Autostart = 0
            End If
        End If
        ' This handler saves under the same label as the all-users handlers, then applies the
        ' chosen mode.
        App_Json_Config_Manager.Save("Chb_Settings_Autostart_All_Users_Click")
        ' The mode applied here is read back from the config just saved, so it is always the one
        ' that was stored.
        Call Autostart.Set_Autostart(App_Json_Config_Manager.Current.Settings_Autostart)
    End Sub

    ' ========================================================================
    Private Sub Mnu_Program_Also_Create_Default_Moon_Image_Click(sender As Object, e As EventArgs) _
        Handles Mnu_Settings_Also_Create_Default_Moon_Image.Click
        ' Toggled, mirrored and stored like the other flags.
        Mnu_Settings_Also_Create_Default_Moon_Image.Checked = Not Mnu_Settings_Also_Create_Default_Moon_Image.Checked
        Chb_Settings_Also_Create_Default_Moon_Image.Checked = Mnu_Settings_Also_Create_Default_Moon_Image.Checked
        App_Json_Config_Manager.Current.Settings_Also_Create_Default_Moon_Image =
        Mnu_Settings_Also_Create_Default_Moon_Image.Checked
        App_Json_Config_Manager.Save("Mnu_Program_Also_Create_Default_Moon_Image_Click")
        ' Fill_Cobs_Timers is called again after this flag changes, so the timer combo boxes are
        ' rebuilt with the new setting in force.
        Call Fill_Cobs_Timers()
    End Sub

    ' ========================================================================
    Private Sub Mnu_Program_Also_Create_Single_Moon_Image_Click(sender As Object, e As EventArgs) _
        Handles Mnu_Settings_Also_Create_Single_Moon_Image.Click
        ' Same pattern, but no dependent list is refilled when this flag changes.
        Mnu_Settings_Also_Create_Single_Moon_Image.Checked = Not Mnu_Settings_Also_Create_Single_Moon_Image.Checked
        Chb_Settings_Also_Create_Single_Moon_Image.Checked = Mnu_Settings_Also_Create_Single_Moon_Image.Checked
        App_Json_Config_Manager.Current.Settings_Also_Create_Single_Moon_Image =
        Mnu_Settings_Also_Create_Single_Moon_Image.Checked
        App_Json_Config_Manager.Save("Mnu_Program_Also_Create_Default_Moon_Image_Click")
    End Sub

    ' ========================================================================
    Private Sub Mnu_Program_GUI_System_Click(sender As Object, e As EventArgs) Handles _
        Mnu_Settings_GUI_System.Click
        ' Dark-mode switch value 0 is the value this "system" handler stores, alongside the Bright
        ' and Dark enum values used by the other two handlers.
        App_Json_Config_Manager.Current.Settings_Dark_Mode_Switch = 0
        App_Json_Config_Manager.Save("Mnu_Program_GUI_System_Click")
        ' Initialize_Menu_Checked runs after the save so the menu marks the newly chosen theme
        ' entry.
        Call Initialize_Menu_Checked()
        ' CheckDarkWindowsMode is called last, after the new switch value has been stored.
        Call CheckDarkWindowsMode(False, True)
    End Sub

    ' ========================================================================
    Private Sub Mnu_Program_GUI_Bright_Click(sender As Object, e As EventArgs) Handles _
        Mnu_Settings_GUI_Bright.Click
        ' Same order as the system handler: store the value, save, refresh the checkmarks, then
        ' apply the theme.
        App_Json_Config_Manager.Current.Settings_Dark_Mode_Switch = NativeMethods.DarkMode.Bright
        App_Json_Config_Manager.Save("Mnu_Program_GUI_Bright_Click")
        Call Initialize_Menu_Checked()
        Call CheckDarkWindowsMode(False, True)
    End Sub

    ' ========================================================================
    Private Sub Mnu_Program_GUI_Dark_Click(sender As Object, e As EventArgs) Handles _
        Mnu_Settings_GUI_Dark.Click
        ' Stores the Dark value and follows the same four steps as the other theme handlers.
        App_Json_Config_Manager.Current.Settings_Dark_Mode_Switch = NativeMethods.DarkMode.Dark
        App_Json_Config_Manager.Save("Mnu_Program_GUI_Dark_Click")
        Call Initialize_Menu_Checked()
        Call CheckDarkWindowsMode(False, True)
    End Sub

    ' ========================================================================
    Private Sub Mnu_Program_LanguageDE_Click(sender As Object, e As EventArgs) Handles _
        Mnu_Settings_LanguageDE.Click
        ' The language is stored as a two-letter code. Update_mnu_Language runs after the save, so
        ' it reads the new code.
        App_Json_Config_Manager.Current.Settings_GUI_Language = "de"
        App_Json_Config_Manager.Save("Mnu_File_OpenFromSystray_LanguageDE_Click")
        Call Update_mnu_Language()
    End Sub

    ' ========================================================================
    Private Sub Mnu_Program_LanguageEN_Click(sender As Object, e As EventArgs) Handles _
        Mnu_Settings_LanguageEN.Click
        ' Same as the German handler, but with the code "en".
        App_Json_Config_Manager.Current.Settings_GUI_Language = "en"
        App_Json_Config_Manager.Save("Mnu_File_OpenFromSystray_LanguageEN_Click")
        Call Update_mnu_Language()
    End Sub

    ' ========================================================================
    Private Sub Mnu_Program_Close_App_Click(sender As Object, e As EventArgs) Handles _
        Mnu_Settings_Close_App.Click
        ' Only the in-memory flag is cleared, not Settings_Minimize_At_X, so the saved preference
        ' survives and Close runs while the flag is False.
        mainformBeiXMinimieren = False
        Me.Close()
    End Sub

#End Region

#Region "Handlers Mnu_Windows_ ..."

    ''' <summary>
    ''' The Windows menu entries pass straight through to WallpaperClassic. The buttons further down
    ''' call the same three methods.
    ''' </summary>
    Private Sub Mnu_Windows_Wallpaper_SavePath_Click(sender As Object, e As EventArgs) Handles _
        Mnu_Wallpaper_SavePath.Click
        ' Delegates the backup of the current wallpaper to WallpaperClassic.
        Call WallpaperClassic.BackupCurrentWallpaper()
    End Sub

    ' ========================================================================
    Private Sub Mnu_Windows_Wallpaper_RestorePath_Click(sender As Object, e As EventArgs) _
        Handles Mnu_Wallpaper_RestorePath.Click
        ' Delegates the restore to WallpaperClassic.
        Call WallpaperClassic.RestoreWallpaper()
    End Sub

    ' ========================================================================
    Private Sub Mnu_Windows_Wallpaper_Restore_Original_Wallpaper_Click(sender As Object, e As EventArgs) _
        Handles Mnu_Wallpaper_Restore_Original_Wallpaper.Click
        ' Delegates the return to the original wallpaper to WallpaperClassic.
        Call WallpaperClassic.Restore_Original_Wallpaper()
    End Sub

#End Region

#Region "Handlers Mnu_Tools_ ..."

    ' ========================================================================
    Private Sub Mnu_Tools_Resize_All_Images_Click(sender As Object, e As EventArgs) Handles _
        Mnu_Tools_Resize_All_Images.Click
        ' The target width and height come from the common wallpaper image size in the config.
        ' Changing those values therefore changes what this resize produces.
        Call ResizeImagesInFolder(App_Json_Config_Manager.Current.Common_Wallpaper_Image_Size_Width,
                                  App_Json_Config_Manager.Current.Common_Wallpaper_Image_Size_Height)
    End Sub

#End Region

#Region "Handlers Mnu_Help_ ..."

    ' ========================================================================
    Private Sub Mnu_Help_User_Manual_Click(sender As Object, e As EventArgs) Handles _
        Mnu_Help_User_Manual.Click
        ' The menu entry and the help button share Show_Help_Window.
        Call Show_Help_Window()
    End Sub

    ' ========================================================================
    Private Sub Mnu_Help_Example_Images_Click(sender As Object, e As EventArgs) Handles _
        Mnu_Help_Example_Images.Click
        ' The menu entry and the help button share Show_Example_Images.
        Call Show_Example_Images()
    End Sub

    ' ========================================================================
    Private Sub Mnu_Help_About_Click(sender As Object, e As EventArgs) Handles _
        Mnu_Help_About.Click
        ' The menu entry and the help button share Show_About_Window.
        Call Show_About_Window()
    End Sub

#End Region

#Region "Handlers Ctm_SystemTraySymbol_ ..."

    ''' <summary>
    ''' Tray menu actions are routed through NativeMethods.InvokeIfRequired with this form as the
    ''' target, rather than calling the form methods directly.
    ''' </summary>
    Private Sub Ctm_SystemTraySymbol_Restore_App_Click(sender As Object, e As EventArgs) Handles _
        Ctm_SystemTraySymbol_Restore_App.Click
        ' ToggleWindowState is wrapped in a lambda so that the call happens through
        ' InvokeIfRequired.
        Call NativeMethods.InvokeIfRequired(Me, Sub() Call ToggleWindowState())
    End Sub

    ' ========================================================================
    Private Sub Ctm_SystemTraySymbol_User_Manual_Click(sender As Object, e As EventArgs) Handles _
        Ctm_SystemTraySymbol_User_Manual.Click
        ' Shows the same help window as the menu and the button, wrapped the same way as the
        ' restore action.
        Call NativeMethods.InvokeIfRequired(Me, Sub() Call Show_Help_Window())
    End Sub

    ''' <summary>
    ''' Each tray wallpaper action first records itself as the last used selection. It then
    ''' refreshes the menu checkmarks, saves, and finally changes the wallpaper.
    ''' </summary>
    Private Sub Ctm_SystemTraySymbol_MondBild_Previous_Wallpaper_Click(sender As Object, e As EventArgs) Handles _
        Ctm_SystemTraySymbol_MondBild_Previous_Wallpaper.Click
        ' Storing the choice before Initialize_Menu_Checked lets that call mark this entry as the
        ' current one.
        App_Json_Config_Manager.Current.GUI_Last_Used_Systray_Popup_Selection = NativeMethods.TaskType.PreviousWallpaper
        Call Initialize_Menu_Checked()
        ' The save happens before the wallpaper change, so the choice is on file even if the
        ' change itself fails.
        App_Json_Config_Manager.Save("Ctm_SystemTraySymbol_MondBild_Previous_Wallpaper_Click")
        ' My.Resources.Log_File_Manual is passed as the source, the same slot
        ' SetIntervalTimerToZero fills with its caller's source.
        Call Previous_Wallpaper_From_Settings(My.Resources.Log_File_Manual)
    End Sub

    ' ========================================================================
    Private Sub Ctm_SystemTraySymbol_MondBild_Next_Wallpaper_Click(sender As Object, e As EventArgs) Handles _
        Ctm_SystemTraySymbol_MondBild_Next_Wallpaper.Click
        ' Same sequence as the previous-wallpaper entry, recording NextWallpaper.
        App_Json_Config_Manager.Current.GUI_Last_Used_Systray_Popup_Selection = NativeMethods.TaskType.NextWallpaper
        Call Initialize_Menu_Checked()
        App_Json_Config_Manager.Save("Ctm_SystemTraySymbol_MondBild_Next_Wallpaper_Click")
        Call Next_Wallpaper_From_Settings(My.Resources.Log_File_Manual)
    End Sub

    ' ========================================================================
    Private Sub Ctm_SystemTraySymbol_MondBild_Random_Wallpaper_Click(sender As Object, e As EventArgs) _
        Handles Ctm_SystemTraySymbol_MondBild_Random_Wallpaper.Click
        ' Same sequence, recording RandomWallpaper.
        App_Json_Config_Manager.Current.GUI_Last_Used_Systray_Popup_Selection = NativeMethods.TaskType.RandomWallpaper
        Call Initialize_Menu_Checked()
        App_Json_Config_Manager.Save("Ctm_SystemTraySymbol_MondBild_Random_Wallpaper_Click")
        Call Random_Wallpaper_From_Settings(My.Resources.Log_File_Manual)
    End Sub

    ' ========================================================================
    Private Sub Ctm_SystemTraySymbol_MondBild_Default_Wallpaper_Click(sender As Object, e As EventArgs) _
        Handles Ctm_SystemTraySymbol_MondBild_Default_Wallpaper.Click
        ' Same sequence, recording DefaultWallpaper; it reuses the random entry's save label.
        App_Json_Config_Manager.Current.GUI_Last_Used_Systray_Popup_Selection = NativeMethods.TaskType.DefaultWallpaper
        Call Initialize_Menu_Checked()
        App_Json_Config_Manager.Save("Ctm_SystemTraySymbol_MondBild_Random_Wallpaper_Click")
        Call Default_Wallpaper_From_Settings(My.Resources.Log_File_Manual)
    End Sub

    ' ========================================================================
    Private Sub Ctm_SystemTraySymbol_MondBild_Close_Click(sender As Object, e As EventArgs) Handles _
        Ctm_SystemTraySymbol_MondBild_Close.Click
        ' Same as the settings menu close: the in-memory flag is cleared before Close and the
        ' stored setting is left unchanged.
        mainformBeiXMinimieren = False
        Me.Close()
    End Sub

#End Region

#Region "Handlers Ctm_Preview_Image_ ..."

    ' ========================================================================
    Private Sub Ctm_Preview_Image_Set_Image_Click(sender As Object, e As EventArgs) Handles _
        Ctm_Preview_Image_Set_Image.Click
        ' One menu entry acts as a toggle. While the preview shows the default moon wallpaper it
        ' resets the default image; otherwise it makes the current wallpaper the default moon
        ' image.
        If Preview_Shows_Default_Moon_Wallpaper Then
            Call Reset_Default_Moon_Image()
        Else
            Call Wallpaper_To_Default_Moon_Image()
        End If
    End Sub

    ' ========================================================================
    Private Sub Ctm_Preview_Image_Moon_Location_With_Left_Mouse_Click(sender As Object, e As EventArgs) _
        Handles Ctm_Preview_Image_Moon_Location_With_Left_Mouse.Click
        ' This option exists only in the preview context menu, so no check box needs to be
        ' mirrored.
        Ctm_Preview_Image_Moon_Location_With_Left_Mouse.Checked =
        Not Ctm_Preview_Image_Moon_Location_With_Left_Mouse.Checked
        ' The left-mouse choice is only stored here; this handler changes no other state.
        App_Json_Config_Manager.Current.Settings_Preview_Image_Moon_Location_With_Left_Mouse =
            Ctm_Preview_Image_Moon_Location_With_Left_Mouse.Checked
        App_Json_Config_Manager.Save("Ctm_Preview_Image_Moon_Location_With_Left_Mouse_Click")
    End Sub

    ' ========================================================================
    Private Sub Ctm_Preview_Image_Change_BackColor_Click(sender As Object, e As EventArgs) Handles _
        Ctm_Preview_Image_Change_BackColor.Click
        ' Delegates the colour change to Preview_Image_Change_BackColor.
        Call Preview_Image_Change_BackColor()
    End Sub

#End Region

#Region "Handlers Chb_Settings_ ..."

    ' ========================================================================
    Private Sub Chb_Settings_StartMinimized_Click(sender As Object, e As EventArgs) Handles _
        Chb_Settings_StartMinimized.Click
        ' The check box handlers copy in the opposite direction. They read the state the check box
        ' holds when Click is raised and push it to the menu item and the config.
        Mnu_Settings_StartMinimized.Checked = Chb_Settings_StartMinimized.Checked
        App_Json_Config_Manager.Current.Settings_Start_App_Minimized = Chb_Settings_StartMinimized.Checked
        App_Json_Config_Manager.Save("Chb_Program_StartMinimized_Click")
    End Sub

    ' ========================================================================
    Private Sub Chb_Settings_MinimizeAtX_Click(sender As Object, e As EventArgs) Handles _
        Chb_Settings_MinimizeAtX.Click
        ' The check box state is copied to the menu, then the config is written and saved.
        Mnu_Settings_MinimizeAtX.Checked = Chb_Settings_MinimizeAtX.Checked
        App_Json_Config_Manager.Current.Settings_Minimize_At_X = Chb_Settings_MinimizeAtX.Checked
        App_Json_Config_Manager.Save("Chb_Program_MinimizeAtX_Click")
        ' The flag is read back from the menu item, which was just set from the check box, so both
        ' control paths leave the same value.
        mainformBeiXMinimieren = Mnu_Settings_MinimizeAtX.Checked
    End Sub

    ' ========================================================================
    Private Sub Chb_Settings_Minimize_Into_Tray_Click(sender As Object, e As EventArgs) Handles _
        Chb_Settings_Minimize_Into_Tray.Click
        ' Copies the state to the menu and saves, then rebuilds the menu checkmarks like the menu
        ' handler does.
        Mnu_Settings_Minimize_Into_Tray.Checked = Chb_Settings_Minimize_Into_Tray.Checked
        App_Json_Config_Manager.Current.Settings_Minimize_IntoTray = Chb_Settings_Minimize_Into_Tray.Checked
        App_Json_Config_Manager.Save("Chb_Program_Minimize_Into_Tray_Click")
        Call Initialize_Menu_Checked()
    End Sub

    ' ========================================================================
    Private Sub Chb_Settings_Open_From_Tray_With_Single_Click_Click(sender As Object, e As EventArgs) Handles _
        Chb_Settings_Open_From_Tray_With_Single_Click.Click
        ' Same copy-to-menu, store and save pattern, with nothing refreshed afterwards.
        Mnu_Settings_Open_From_Tray_With_Single_Click.Checked =
        Chb_Settings_Open_From_Tray_With_Single_Click.Checked
        App_Json_Config_Manager.Current.Settings_Open_From_Tray_With_Single_Click =
        Chb_Settings_Open_From_Tray_With_Single_Click.Checked
        App_Json_Config_Manager.Save("Chb_Program_Open_From_Tray_With_Single_Click_Click")
    End Sub

    ' ========================================================================
    Private Sub Chb_Settings_Show_Symbols_as_MoonPhases_Click(sender As Object, e As EventArgs) Handles _
        Chb_Settings_Show_Symbols_as_MoonPhases.Click
        ' The moon info is redrawn after the save, just as in the menu handler.
        Mnu_Settings_Show_Symbols_as_MoonPhases.Checked = Chb_Settings_Show_Symbols_as_MoonPhases.Checked
        App_Json_Config_Manager.Current.Settings_Program_Symbol_as_MoonPhases =
        Chb_Settings_Show_Symbols_as_MoonPhases.Checked
        App_Json_Config_Manager.Save("Chb_Program_Show_Symbols_as_MoonPhases_Click")
        Call MoonInfo.Display_Moon_Info()
    End Sub

    ' ========================================================================
    Private Sub Chb_Settings_Show_Menu_Bar_Click(sender As Object, e As EventArgs) Handles _
        Chb_Settings_Show_Menu_Bar.Click
        ' The inversion is the same as in the menu handler. A checked "show" box means an
        ' unchecked "hide" menu item, while the config stores the check box value directly.
        Mnu_Settings_Hide_Menu_Bar.Checked = Not Chb_Settings_Show_Menu_Bar.Checked ' Menüeinträge ebenso anpassen
        App_Json_Config_Manager.Current.Settings_Show_Menu_Bar = Chb_Settings_Show_Menu_Bar.Checked ' Konfiguration speichern
        App_Json_Config_Manager.Save("Chb_Program_Show_Menu_Bar_Click")
        ' Same refresh as the menu handler; the preview is re-rendered only on the directory tab.
        Call Update_Tab_Auswahl()
        If App_Json_Config_Manager.Current.GUI_Active_Page = NativeMethods.Form_Mainform_Tbc_Auswahl_Enum.DirectoryTabPage Then Call Preview.RenderPreview(False)
    End Sub

    ' ========================================================================
    Private Sub Chb_Settings_Use_Log_File_Click(sender As Object, e As EventArgs) Handles _
        Chb_Settings_Use_Log_File.Click
        ' Copies the state to the menu and stores it; no other action follows.
        Mnu_Settings_Use_Log_File.Checked = Chb_Settings_Use_Log_File.Checked
        App_Json_Config_Manager.Current.Settings_Use_Log_File = Chb_Settings_Use_Log_File.Checked
        App_Json_Config_Manager.Save("Chb_Program_Use_Log_File_Click")
    End Sub

    ' ========================================================================
    Private Sub Chb_Settings_Show_ToolTips_Click(sender As Object, e As EventArgs) Handles _
        Chb_Settings_Show_ToolTips.Click
        ' The tooltip activity follows the menu item, which has just been set from the check box.
        Mnu_Settings_Show_ToolTips.Checked = Chb_Settings_Show_ToolTips.Checked
        ' Tooltips are switched on or off immediately, before the save.
        ControlToolTip.Active = Mnu_Settings_Show_ToolTips.Checked
        App_Json_Config_Manager.Current.Settings_Show_ToolTips = Chb_Settings_Show_ToolTips.Checked
        App_Json_Config_Manager.Save("Chb_Program_Show_ToolTips_Click")
    End Sub

    ' ========================================================================
    Private Sub Chb_Settings_Start_As_Administrator_Click(sender As Object, e As EventArgs) Handles _
        Chb_Settings_Start_As_Administrator.Click
        ' The value is saved before the restart prompt, just as in the menu handler.
        Mnu_Settings_Start_As_Administrator.Checked = Chb_Settings_Start_As_Administrator.Checked
        App_Json_Config_Manager.Current.Settings_Start_As_Administrator = Chb_Settings_Start_As_Administrator.Checked
        App_Json_Config_Manager.Save("Chb_Program_Start_As_Administrator_Click")
        ' The menu item, now equal to the check box, picks the administrator or normal-user
        ' prompt.
        If Mnu_Settings_Start_As_Administrator.Checked Then
            Call Ask_Restart_As_Administrator(My.Resources.Restart_With_Administrator_Privilegs_Menu_Question,
                                              My.Resources.Restart_Required_Title)
        Else
            Call Ask_Restart_As_Normal_User(My.Resources.Restart_With_User_Privilegs_Menu_Question,
                                            My.Resources.Restart_Required_Title)
        End If
    End Sub

    ' ========================================================================
    Private Sub Chb_Settings_Autostart_All_Users_Click(sender As Object, e As EventArgs) Handles _
        Chb_Settings_Autostart_All_Users.Click
        ' Uses the same mutual-exclusion rules as the menu handlers, but takes its state from the
        ' check boxes and writes the menu items to match.
        If Chb_Settings_Autostart_All_Users.Checked Then
            ' Zwingend false setzen
            Chb_Settings_Autostart_Current_User.Checked = False

            ' Both menu items are set explicitly, so the menu matches whatever the check boxes now
            ' show.
            Mnu_Settings_Autostart_All_Users.Checked = True
            Mnu_Settings_Autostart_Current_User.Checked = False
            App_Json_Config_Manager.Current.Settings_Autostart = NativeMethods.AutoStartMode.AllUsers
        Else
            ' When all users is unchecked, the current-user check box decides between current-user
            ' autostart and none.
            If Chb_Settings_Autostart_Current_User.Checked Then
                ' Zwingend false setzen
                Chb_Settings_Autostart_All_Users.Checked = False

                ' The menu is set to current user only, matching the check boxes.
                Mnu_Settings_Autostart_All_Users.Checked = False
                Mnu_Settings_Autostart_Current_User.Checked = True
                App_Json_Config_Manager.Current.Settings_Autostart = NativeMethods.AutoStartMode.CurrentUser
            Else
                ' Zwingend false setzen
                Chb_Settings_Autostart_All_Users.Checked = False
                ' Neither check box is set, so every control is cleared and 0 is stored.
                Chb_Settings_Autostart_Current_User.Checked = False

                ' The menu items are cleared to match the check boxes.
                Mnu_Settings_Autostart_All_Users.Checked = False
                Mnu_Settings_Autostart_Current_User.Checked = False
                App_Json_Config_Manager.Current.Settings_Autostart = 0
            End If
        End If
        ' Saved before Set_Autostart, the same order as in the menu handlers.
        App_Json_Config_Manager.Save("Chb_Settings_Autostart_All_Users_Click")
        ' The config value, now one of AllUsers, CurrentUser or 0, is handed to Set_Autostart.
        Call Autostart.Set_Autostart(App_Json_Config_Manager.Current.Settings_Autostart)
    End Sub

    ' ========================================================================
    Private Sub Chb_Settings_Autostart_Current_User_Click(sender As Object, e As EventArgs) Handles _
        Chb_Settings_Autostart_Current_User.Click

        ' A checked current-user box always wins and clears the all-users choice everywhere.
        If Chb_Settings_Autostart_Current_User.Checked Then
            ' Zwingend false setzen
            Chb_Settings_Autostart_All_Users.Checked = False

            ' The menu is set to show only current user.
            Mnu_Settings_Autostart_All_Users.Checked = False
            Mnu_Settings_Autostart_Current_User.Checked = True
            App_Json_Config_Manager.Current.Settings_Autostart = NativeMethods.AutoStartMode.CurrentUser
        Else
            ' An unchecked current-user box falls back to all users if that box is still checked.
            If Chb_Settings_Autostart_All_Users.Checked Then
                ' Zwingend false setzen
                Chb_Settings_Autostart_Current_User.Checked = False

                ' The all-users choice is re-asserted on the menu.
                Mnu_Settings_Autostart_All_Users.Checked = True
                Mnu_Settings_Autostart_Current_User.Checked = False
                App_Json_Config_Manager.Current.Settings_Autostart = NativeMethods.AutoStartMode.AllUsers
            Else
                ' Zwingend false setzen
                Chb_Settings_Autostart_All_Users.Checked = False
                ' No box is checked, so every control is cleared and autostart is switched off.
                Chb_Settings_Autostart_Current_User.Checked = False

                ' The menu items are cleared to match.
                Mnu_Settings_Autostart_All_Users.Checked = False
                Mnu_Settings_Autostart_Current_User.Checked = False
                App_Json_Config_Manager.Current.Settings_Autostart = 0
            End If
        End If
        ' Saved under the shared autostart label, then applied.
        App_Json_Config_Manager.Save("Chb_Settings_Autostart_All_Users_Click")
        Call Autostart.Set_Autostart(App_Json_Config_Manager.Current.Settings_Autostart)
    End Sub

    ' ========================================================================
    Private Sub Chb_Settings_Also_Create_Default_Moon_Image_Click(sender As Object, e As EventArgs) _
        Handles Chb_Settings_Also_Create_Default_Moon_Image.Click
        ' The check box state goes to the menu item and the config.
        Mnu_Settings_Also_Create_Default_Moon_Image.Checked = Chb_Settings_Also_Create_Default_Moon_Image.Checked
        App_Json_Config_Manager.Current.Settings_Also_Create_Default_Moon_Image =
        Chb_Settings_Also_Create_Default_Moon_Image.Checked
        App_Json_Config_Manager.Save("Chb_Program_Also_Create_Default_Moon_Image_Click")
        ' The timer combo boxes are refilled after this flag changes, as in the menu handler.
        Call Fill_Cobs_Timers()
    End Sub

    ''' <summary>
    ''' Same copy-and-save pattern as the default-image check box, without refilling the timer combo
    ''' boxes.
    ''' </summary>
    Private Sub Chb_Settings_Also_Create_Single_Moon_Image_Click(sender As Object, e As EventArgs) Handles _
        Chb_Settings_Also_Create_Single_Moon_Image.Click
        ' The menu item is copied from the check box before the config is written.
        Mnu_Settings_Also_Create_Single_Moon_Image.Checked = Chb_Settings_Also_Create_Single_Moon_Image.Checked
        App_Json_Config_Manager.Current.Settings_Also_Create_Single_Moon_Image =
        Chb_Settings_Also_Create_Single_Moon_Image.Checked
        App_Json_Config_Manager.Save("Chb_Program_Also_Create_Single_Moon_Image_Click")
    End Sub

#End Region

#Region "Handlers Rab_Settings_ ..."

    ' ========================================================================
    Private Sub Rab_Settings_GUI_Bright_Click(sender As Object, e As EventArgs) Handles _
        Rab_Settings_GUI_Bright.Click
        ' The radio buttons follow the same theme sequence as the menu items and add a
        ' HighlightTab(3) call at the end.
        App_Json_Config_Manager.Current.Settings_Dark_Mode_Switch = NativeMethods.DarkMode.Bright
        App_Json_Config_Manager.Save("Rab_Program_GUI_Bright_Click")
        Call Initialize_Menu_Checked()
        Call CheckDarkWindowsMode(False, True)
        ' Called last, after the theme has been applied by CheckDarkWindowsMode.
        Call HighlightTab(3)
    End Sub

    ' ========================================================================
    Private Sub Rab_Settings_GUI_Dark_Click(sender As Object, e As EventArgs) Handles _
        Rab_Settings_GUI_Dark.Click
        ' Same sequence as the bright radio button, storing Dark.
        App_Json_Config_Manager.Current.Settings_Dark_Mode_Switch = NativeMethods.DarkMode.Dark
        App_Json_Config_Manager.Save("Rab_Program_GUI_Dark_Click")
        Call Initialize_Menu_Checked()
        Call CheckDarkWindowsMode(False, True)
        Call HighlightTab(3)
    End Sub

    ' ========================================================================
    Private Sub Rab_Settings_GUI_System_Click(sender As Object, e As EventArgs) Handles _
        Rab_Settings_GUI_System.Click
        ' Stores 0, the same value the system menu entry stores.
        App_Json_Config_Manager.Current.Settings_Dark_Mode_Switch = 0
        App_Json_Config_Manager.Save("Rab_Program_GUI_System_Click")
        Call Initialize_Menu_Checked()
        Call CheckDarkWindowsMode(False, True)
        Call HighlightTab(3)
    End Sub

    ' ========================================================================
    Private Sub Rab_Settings_LanguageDE_Click(sender As Object, e As EventArgs) Handles _
        Rab_Settings_LanguageDE.Click
        ' Language radio buttons store the same codes as the menu entries and refresh through
        ' Update_mnu_Language.
        App_Json_Config_Manager.Current.Settings_GUI_Language = "de"
        App_Json_Config_Manager.Save("Rab_Program_LanguageDE_Click")
        Call Update_mnu_Language()
    End Sub

    ' ========================================================================
    Private Sub Rab_Settings_LanguageEN_Click(sender As Object, e As EventArgs) Handles _
        Rab_Settings_LanguageEN.Click
        ' Stores "en" and refreshes the menus, using its own save label.
        App_Json_Config_Manager.Current.Settings_GUI_Language = "en"
        App_Json_Config_Manager.Save("Chb_Program_LanguageEN_Click")
        Call Update_mnu_Language()
    End Sub

#End Region

#Region "Settings_Timer"

#Region "SetAppAndTaskTimerToZero"

    ' ========================================================================
    Public Sub SetAppAndTaskTimerToZero()
        ' Führt bei allen Timertypen das Wallpaper-Update durch.

        Select Case App_Json_Config_Manager.Current.Timer_Use_Timer_Type
            ' The configured timer type selects the reset path. The app timer is reset in process;
            ' the task timer is reset by back-dating the last run and starting the scheduled task.
            Case NativeMethods.TimerType.AppTimer ' Programm-Timer verwenden
                ' The remaining seconds are set to -1 before Update_App_Timer, which reads this
                ' counter next.
                App_Timer_RemainingSeconds = -1
                ' The counter must be changed before this call, because Update_App_Timer works
                ' from App_Timer_RemainingSeconds.
                Call Update_App_Timer()
                Call Set_App_Timer_Info() ' Tooltip im Label

            ' The task path does nothing unless the moon-phase task already exists. If it does,
            ' the last-run time is moved back by the minimum interval and the task is started at
            ' once.
            Case NativeMethods.TimerType.TaskTimer ' Task-Timer verwenden
                ' Wenn kein Task Mondphasen vorher angelegt, nichts ausführen
                If IsExistingMoonPhaseTask() = False Then
                    ' Task-Timer wird nicht ausgeführt

                Else
                    ' Um das Mindestintervall zurücksetzen
                    App_Json_Config_Manager.Current.Timer_Last_Execution =
                    Date.Now.AddSeconds((App_Json_Config_Manager.Current.Timer_Minimum_Execution_Interval_Seconds * -1))


                    ' Speichern der Settings in .json Datei
                    App_Json_Config_Manager.Save("SetTimerToZero")

                    ' Task starten
                    TaskScheduler.RunTaskNow(My.Resources.TaskScheduler_Task_Name)
                End If

                ' The task timer info is refreshed on both branches, including when no task
                ' exists.
                Call Set_Task_Timer_Info() ' Tooltip im Label

            ' Any other timer type falls through here and nothing is reset.
            Case Else
        End Select
    End Sub

#End Region

    ' ========================================================================
    Public Sub SetIntervalTimerToZero(ByVal source As String)

        ' The interval combo box selects the wallpaper action by index: 0 previous, 1 next, 2
        ' random, 3 default. Any other index, including -1 when nothing is selected, runs no
        ' action, but the counter below is still reset.
        Select Case Cob_Interval_Timer_Change.SelectedIndex
            ' The source string is passed on unchanged to each action.
            Case 0
                Call Previous_Wallpaper_From_Settings(source)
            Case 1
                Call Next_Wallpaper_From_Settings(source)
            Case 2
                Call Random_Wallpaper_From_Settings(source)
            Case 3
                Call Default_Wallpaper_From_Settings(source)
            ' No wallpaper change happens for unmapped indexes.
            Case Else
        End Select

        ' Timer zurücksetzen
        App_Json_Config_Manager.Current.Compare_Interval_Timer_Counter =
        App_Json_Config_Manager.Current.Timer_Update_Interval_Timer_Interval

        ' Speichern der Settings in .json Datei
        App_Json_Config_Manager.Save("SetIntervalTimerToZero")
        ' The counter is set to the full configured interval and saved before this info refresh.
        ' Example: an interval of 60 puts Compare_Interval_Timer_Counter back to 60.
        Call Set_Interval_Timer_Info() ' Tooltip im Label
    End Sub

#End Region

#Region "Handlers Btn_ ..."

    ''' <summary>
    ''' The buttons on the settings page call the same three WallpaperClassic methods as the Windows
    ''' menu.
    ''' </summary>
    Private Sub Btn_Windows_Wallpaper_SavePath_Click(sender As Object, e As EventArgs) _
        Handles Btn_Wallpaper_Wallpaper_SavePath.Click
        Call WallpaperClassic.BackupCurrentWallpaper()
    End Sub

    ' ========================================================================
    Private Sub Btn_Windows_Wallpaper_RestorePath_Click(sender As Object, e As EventArgs) _
        Handles Btn_Wallpaper_Wallpaper_RestorePath.Click
        ' Same call as the restore menu entry.
        Call WallpaperClassic.RestoreWallpaper()
    End Sub

    ' ========================================================================
    Private Sub Btn_Windows_Wallpaper_Restore_Original_Wallpaper_Click(sender As Object, e As EventArgs) _
        Handles Btn_Wallpaper_Wallpaper_Restore_Original_Wallpaper.Click
        ' Same call as the original-wallpaper menu entry.
        Call WallpaperClassic.Restore_Original_Wallpaper()
    End Sub

#Region "Handlers Btn_Tools_ ..."

    ' ========================================================================
    Private Sub Btn_Tools_Resize_All_Images_Click(sender As Object, e As EventArgs) Handles _
        Btn_Tools_Resize_All_Images.Click
        ' Uses the same configured width and height as the Tools menu entry.
        Call ResizeImagesInFolder(App_Json_Config_Manager.Current.Common_Wallpaper_Image_Size_Width,
                                  App_Json_Config_Manager.Current.Common_Wallpaper_Image_Size_Height)
    End Sub

#End Region

#Region "Handlers Btn_Help_ ..."

    ' ========================================================================
    Private Sub Btn_Help_User_Manual_Click(sender As Object, e As EventArgs) Handles _
        Btn_Help_User_Manual.Click
        ' Same call as the help menu entries.
        Call Show_Help_Window()
    End Sub

    ' ========================================================================
    Private Sub Btn_Help_Example_Images_Click(sender As Object, e As EventArgs) Handles _
        Btn_Help_Example_Images.Click
        Call Show_Example_Images()
    End Sub

    ' ========================================================================
    Private Sub Btn_Help_About_Click(sender As Object, e As EventArgs) Handles _
        Btn_Help_About.Click
        Call Show_About_Window()
    End Sub

#End Region

#End Region

#Region "Handlers Icn_MondBild_InfoBereichSymbol_ ..."

    ''' <summary>
    ''' Double clicks are detected by hand. The first left click sets systray_clickPending and
    ''' starts systray_clickTimer. A second left click before the timer ticks becomes a double
    ''' click; otherwise the tick turns the pending click into a single click.
    ''' </summary>
    Private Sub Icn_Mondbild_InfoBereichSymbol_Mousedown(sender As Object, e As MouseEventArgs) Handles _
        Icn_Mondbild_InfoBereichSymbol.MouseDown

        ' Only the left button is handled; any other button leaves the pending state and the timer
        ' untouched.
        If e.Button = MouseButtons.Left Then
            ' A pending flag here means a first click is already waiting, so this click completes
            ' a double click.
            If systray_clickPending Then
                ' zweiter Klick → doppelt
                systray_clickPending = False
                ' The timer is stopped before the double-click action, so the waiting first click
                ' is never also run as a single click.
                systray_clickTimer.Stop()
                Call Systray_DoubleClickAction() ' Doppelclick hier
            Else
                ' erster Klick → warten
                systray_clickPending = True
                ' The single-click decision is postponed to the timer tick; the timer's interval
                ' is the longest gap two clicks can have and still count as a double click.
                systray_clickTimer.Start()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs when the click timer expires and resolves any click that is still waiting.
    ''' </summary>
    Private Sub Systray_ClickTimer_Tick(sender As Object, e As EventArgs)
        ' The timer is stopped on each tick, so it fires at most once for each first click.
        systray_clickTimer.Stop()
        ' The flag is checked because a second click may already have consumed it; clearing it
        ' before the action lets the next click start a new pair.
        If systray_clickPending Then
            systray_clickPending = False
            Call Systray_SingleClickAction() ' Einfachklick hier
        End If
    End Sub

#End Region

End Class
