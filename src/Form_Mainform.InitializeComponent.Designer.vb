Partial Class Form_Mainform
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Mainform))
        Me.Icn_Mondbild_InfoBereichSymbol = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.Ctm_App_InfoBereichSymbol = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Ctm_SystemTraySymbol_Restore_App = New System.Windows.Forms.ToolStripMenuItem()
        Me.Ctm_SystemTraySymbol_User_Manual = New System.Windows.Forms.ToolStripMenuItem()
        Me.Popup_ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.Ctm_SystemTraySymbol_MondBild_Previous_Wallpaper = New System.Windows.Forms.ToolStripMenuItem()
        Me.Ctm_SystemTraySymbol_MondBild_Next_Wallpaper = New System.Windows.Forms.ToolStripMenuItem()
        Me.Ctm_SystemTraySymbol_MondBild_Random_Wallpaper = New System.Windows.Forms.ToolStripMenuItem()
        Me.Ctm_SystemTraySymbol_MondBild_Default_Wallpaper = New System.Windows.Forms.ToolStripMenuItem()
        Me.Popup_ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.Ctm_SystemTraySymbol_MondBild_Close = New System.Windows.Forms.ToolStripMenuItem()
        Me.AppMenu = New System.Windows.Forms.MenuStrip()
        Me.Mnu_Settings = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_Settings_StartMinimized = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_Settings_MinimizeAtX = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_Settings_Minimize_Into_Tray = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_Settings_Open_From_Tray_With_Single_Click = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_Settings_Show_Symbols_as_MoonPhases = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Mnu_Settings_Hide_Menu_Bar = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.Mnu_Settings_Show_ToolTips = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_Settings_Use_Log_File = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.Mnu_Settings_Start_As_Administrator = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.Mnu_Settings_Autostart_All_Users = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_Settings_Autostart_Current_User = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.Mnu_Settings_Also_Create_Default_Moon_Image = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_Settings_Also_Create_Single_Moon_Image = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.Mnu_Settings_GUI_Bright = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_Settings_GUI_Dark = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_Settings_GUI_System = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.Mnu_Settings_LanguageDE = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_Settings_LanguageEN = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Mnu_Settings_Close_App = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_Wallpaper = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_Wallpaper_SavePath = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_Wallpaper_RestorePath = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.Mnu_Wallpaper_Restore_Original_Wallpaper = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_Tools = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_Tools_Resize_All_Images = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_Help = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_Help_User_Manual = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_Help_Example_Images = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.Mnu_Help_About = New System.Windows.Forms.ToolStripMenuItem()
        Me.Tbc_Auswahl = New System.Windows.Forms.TabControl()
        Me.TabPage_Application = New System.Windows.Forms.TabPage()
        Me.Pan_Settings = New System.Windows.Forms.Panel()
        Me.Txb_Current_Moon_Rotation_Angle = New System.Windows.Forms.TextBox()
        Me.Btn_Default_Wallpaper = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Btn_Common_Working_Folder = New System.Windows.Forms.Panel()
        Me.Btn_Common_Wallpaper_Images_Folder = New System.Windows.Forms.Panel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Lab_Longitude_Degrees = New System.Windows.Forms.Label()
        Me.Lab_Latitude_Degrees = New System.Windows.Forms.Label()
        Me.Pan_Longitude = New System.Windows.Forms.Panel()
        Me.Rab_Latitude_North = New System.Windows.Forms.RadioButton()
        Me.Rab_Latitude_South = New System.Windows.Forms.RadioButton()
        Me.Pan_Latitude = New System.Windows.Forms.Panel()
        Me.Rab_Longitude_East = New System.Windows.Forms.RadioButton()
        Me.Rab_Longitude_West = New System.Windows.Forms.RadioButton()
        Me.NuD_Coordinates_Latitude = New System.Windows.Forms.NumericUpDown()
        Me.NuD_Coordinates_Longitude = New System.Windows.Forms.NumericUpDown()
        Me.Lab_Coordinates_Latitude = New System.Windows.Forms.Label()
        Me.Lab_Coordinates_Longitude = New System.Windows.Forms.Label()
        Me.Lab_Coordinates = New System.Windows.Forms.Label()
        Me.Lab_Current_Wallpaper_Name = New System.Windows.Forms.Label()
        Me.Txb_Current_Wallpaper_Name = New System.Windows.Forms.TextBox()
        Me.Btn_Previous_Wallpaper = New System.Windows.Forms.Button()
        Me.Btn_Next_Wallpaper = New System.Windows.Forms.Button()
        Me.Btn_Random_Wallpaper = New System.Windows.Forms.Button()
        Me.Lab_Current_Moon_Resource_Name = New System.Windows.Forms.Label()
        Me.Txb_Current_Moon_Resource_Name = New System.Windows.Forms.TextBox()
        Me.Pan_Use_Timer = New System.Windows.Forms.Panel()
        Me.Rab_Use_No_Timer = New System.Windows.Forms.RadioButton()
        Me.Rab_Use_Task_Timer = New System.Windows.Forms.RadioButton()
        Me.Rab_Use_App_Timer = New System.Windows.Forms.RadioButton()
        Me.Pan_Update_Task_Interval = New System.Windows.Forms.Panel()
        Me.Lab_Task_Timer = New System.Windows.Forms.Label()
        Me.Cob_Task_Timer = New System.Windows.Forms.ComboBox()
        Me.Nud_Update_Task_Interval = New System.Windows.Forms.NumericUpDown()
        Me.Txb_Task_Timer_Interval = New System.Windows.Forms.TextBox()
        Me.Lab_Update_Task_Interval = New System.Windows.Forms.Label()
        Me.Lab_Common_Working_Folder = New System.Windows.Forms.Label()
        Me.Txb_Common_Working_Folder = New System.Windows.Forms.TextBox()
        Me.Txb_Moon_Information = New System.Windows.Forms.TextBox()
        Me.Lab_Moon_Data = New System.Windows.Forms.Label()
        Me.Pan_Update_App_Interval = New System.Windows.Forms.Panel()
        Me.Lab_App_Timer = New System.Windows.Forms.Label()
        Me.Cob_App_Timer = New System.Windows.Forms.ComboBox()
        Me.Nud_Update_App_Interval = New System.Windows.Forms.NumericUpDown()
        Me.Txb_Update_App_Interval = New System.Windows.Forms.TextBox()
        Me.Lab_Update_App_Interval = New System.Windows.Forms.Label()
        Me.Lab_ManualUpdate = New System.Windows.Forms.Label()
        Me.Pan_Interval_Timer_Change = New System.Windows.Forms.Panel()
        Me.Pan_Use_Interval_Timer_Change = New System.Windows.Forms.Panel()
        Me.Txb_Interval_Timer_Change = New System.Windows.Forms.TextBox()
        Me.Lab_Intervall_Timer_Change = New System.Windows.Forms.Label()
        Me.Cob_Interval_Timer_Change = New System.Windows.Forms.ComboBox()
        Me.NuD_Interval_Timer_Change = New System.Windows.Forms.NumericUpDown()
        Me.Lab_Interval_Timer_Change_Timer = New System.Windows.Forms.Label()
        Me.Chb_Use_Interval_Timer_Change = New System.Windows.Forms.CheckBox()
        Me.Lab_Current_Wallpaper_Folder = New System.Windows.Forms.Label()
        Me.Txb_Current_Wallpaper_Folder = New System.Windows.Forms.TextBox()
        Me.TabPage_Image = New System.Windows.Forms.TabPage()
        Me.Tlp_Preview = New System.Windows.Forms.TableLayoutPanel()
        Me.Pan_Top_Preview = New System.Windows.Forms.Panel()
        Me.Pan_Default_Moon_Image = New System.Windows.Forms.Panel()
        Me.Btn_Discard_Change_All = New System.Windows.Forms.Panel()
        Me.Btn_Change_All = New System.Windows.Forms.Panel()
        Me.Btn_Flip_Moon_Image_Vertical = New System.Windows.Forms.Panel()
        Me.Btn_Flip_Moon_Image_Horizontal = New System.Windows.Forms.Panel()
        Me.Btn_Flip_Background_Image_Vertical = New System.Windows.Forms.Panel()
        Me.Btn_Flip_Background_Image_Horizontal = New System.Windows.Forms.Panel()
        Me.Btn_Update_Moon_Display = New System.Windows.Forms.Button()
        Me.Btn_Reload_Image = New System.Windows.Forms.Button()
        Me.Chb_Moon_Age = New System.Windows.Forms.CheckBox()
        Me.NuD_Moon_Hue = New System.Windows.Forms.NumericUpDown()
        Me.Lab_Moon_Hue = New System.Windows.Forms.Label()
        Me.Btn_Set_Preview_As_Wallpaper = New System.Windows.Forms.Button()
        Me.NuD_Moon_Location_Y = New System.Windows.Forms.NumericUpDown()
        Me.Lab_Moon_Location_Y = New System.Windows.Forms.Label()
        Me.NuD_Moon_Location_X = New System.Windows.Forms.NumericUpDown()
        Me.Lab_Moon_Location_X = New System.Windows.Forms.Label()
        Me.NuD_Moon_Shadow = New System.Windows.Forms.NumericUpDown()
        Me.Lab_Moon_Shadow = New System.Windows.Forms.Label()
        Me.NuD_Moon_Brightness = New System.Windows.Forms.NumericUpDown()
        Me.Lab_Moon_Brightness = New System.Windows.Forms.Label()
        Me.NuD_Moon_Size = New System.Windows.Forms.NumericUpDown()
        Me.Lab_Moon_Size = New System.Windows.Forms.Label()
        Me.Lab_Moon = New System.Windows.Forms.Label()
        Me.NuD_Wallpaper_Height = New System.Windows.Forms.NumericUpDown()
        Me.Lab_Wallpaper_Height = New System.Windows.Forms.Label()
        Me.NuD_Wallpaper_Width = New System.Windows.Forms.NumericUpDown()
        Me.Lab_Wallpaper_Width = New System.Windows.Forms.Label()
        Me.NuD_Wallpaper_Shadow = New System.Windows.Forms.NumericUpDown()
        Me.Lab_Wallpaper_Shadow = New System.Windows.Forms.Label()
        Me.NuD_Wallpaper_Brightness = New System.Windows.Forms.NumericUpDown()
        Me.Lab_Wallpaper_Brightness = New System.Windows.Forms.Label()
        Me.Lab_Background_Image = New System.Windows.Forms.Label()
        Me.Btn_Load_Current_Wallpaper = New System.Windows.Forms.Button()
        Me.Btn_Save_Changes = New System.Windows.Forms.Button()
        Me.HSc_Fast_Setting = New System.Windows.Forms.HScrollBar()
        Me.Lab_Fast_Setting = New System.Windows.Forms.Label()
        Me.Chb_Moon_Rotation = New System.Windows.Forms.CheckBox()
        Me.Txb_Moon_Rotation = New System.Windows.Forms.TextBox()
        Me.Txb_Moon_Age = New System.Windows.Forms.TextBox()
        Me.NuD_Moon_Rotation = New System.Windows.Forms.NumericUpDown()
        Me.NuD_Moon_Age = New System.Windows.Forms.NumericUpDown()
        Me.Pan_SelectImages = New System.Windows.Forms.Panel()
        Me.Lab_Integrate_Background_Image = New System.Windows.Forms.Label()
        Me.Cob_Wallpaper_List_Preview = New System.Windows.Forms.ComboBox()
        Me.Btn_Preview_Refresh_Wallpaper_List = New System.Windows.Forms.Panel()
        Me.Btn_Preview_First_Wallpaper = New System.Windows.Forms.Panel()
        Me.Btn_Preview_Previous_Wallpaper = New System.Windows.Forms.Panel()
        Me.Btn_Preview_Next_Wallpaper = New System.Windows.Forms.Panel()
        Me.Btn_Preview_Last_Wallpaper = New System.Windows.Forms.Panel()
        Me.Btn_Preview_Rename_Image = New System.Windows.Forms.Panel()
        Me.Btn_Preview_Delete_Image = New System.Windows.Forms.Panel()
        Me.Btn_Preview_Edit_Image = New System.Windows.Forms.Panel()
        Me.Chb_Integrate_Background_Image = New System.Windows.Forms.CheckBox()
        Me.Pan_Default_Moon_Wallpaper = New System.Windows.Forms.Panel()
        Me.Lab_Default_Moon_Image = New System.Windows.Forms.Label()
        Me.Cob_Default_Moon_Wallpaper = New System.Windows.Forms.ComboBox()
        Me.Pan_Default_Moon_Wallpaper_Manual = New System.Windows.Forms.Panel()
        Me.Txb_Default_Moon_Image = New System.Windows.Forms.TextBox()
        Me.Pan_Bottom_Preview = New System.Windows.Forms.Panel()
        Me.VScroll_Preview_Moon_Location = New System.Windows.Forms.VScrollBar()
        Me.HScroll_Preview_Moon_Location = New System.Windows.Forms.HScrollBar()
        Me.PicB_Preview = New System.Windows.Forms.PictureBox()
        Me.Ctm_Preview_Image = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Ctm_Preview_Image_Set_Image = New System.Windows.Forms.ToolStripMenuItem()
        Me.Ctm_Preview_Image_Separator_1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Ctm_Preview_Image_Moon_Location_With_Left_Mouse = New System.Windows.Forms.ToolStripMenuItem()
        Me.Ctm_Preview_Image_Separator_2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Ctm_Preview_Image_Change_BackColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.Pan_Preview_Image_Please_Wait = New System.Windows.Forms.Panel()
        Me.Lab_Preview_Image_Please_Wait = New System.Windows.Forms.Label()
        Me.TabPage_Activities = New System.Windows.Forms.TabPage()
        Me.Pan_Information = New System.Windows.Forms.Panel()
        Me.Chb_AutoUpdate = New System.Windows.Forms.CheckBox()
        Me.Lab_Log_File_Warning_KB = New System.Windows.Forms.Label()
        Me.Lab_Log_File_Warning = New System.Windows.Forms.Label()
        Me.NuD_Log_File_Warning = New System.Windows.Forms.NumericUpDown()
        Me.Lab_Log_Entries = New System.Windows.Forms.Label()
        Me.Btn_Clear_Log_File = New System.Windows.Forms.Button()
        Me.Btn_Reload_Log_File = New System.Windows.Forms.Button()
        Me.Btn_Clean_Log_File = New System.Windows.Forms.Button()
        Me.Lab_Log = New System.Windows.Forms.Label()
        Me.Txb_Log = New System.Windows.Forms.TextBox()
        Me.TabPage_Settings = New System.Windows.Forms.TabPage()
        Me.Lab_Settings_Also_Create_Single_Moon_Image_Path = New System.Windows.Forms.Label()
        Me.Lab_Settings_Also_Create_Default_Moon_Image_Path = New System.Windows.Forms.Label()
        Me.Chb_Settings_Autostart_All_Users = New System.Windows.Forms.CheckBox()
        Me.Chb_Settings_Autostart_Current_User = New System.Windows.Forms.CheckBox()
        Me.Pan_Settings_Language = New System.Windows.Forms.Panel()
        Me.Rab_Settings_LanguageDE = New System.Windows.Forms.RadioButton()
        Me.Rab_Settings_LanguageEN = New System.Windows.Forms.RadioButton()
        Me.Pan_Settings_GUI_Mode = New System.Windows.Forms.Panel()
        Me.Rab_Settings_GUI_Bright = New System.Windows.Forms.RadioButton()
        Me.Rab_Settings_GUI_Dark = New System.Windows.Forms.RadioButton()
        Me.Rab_Settings_GUI_System = New System.Windows.Forms.RadioButton()
        Me.Chb_Settings_Show_Menu_Bar = New System.Windows.Forms.CheckBox()
        Me.Chb_Settings_Also_Create_Single_Moon_Image = New System.Windows.Forms.CheckBox()
        Me.Chb_Settings_Also_Create_Default_Moon_Image = New System.Windows.Forms.CheckBox()
        Me.Chb_Settings_Start_As_Administrator = New System.Windows.Forms.CheckBox()
        Me.Chb_Settings_Show_ToolTips = New System.Windows.Forms.CheckBox()
        Me.Chb_Settings_Use_Log_File = New System.Windows.Forms.CheckBox()
        Me.Chb_Settings_Show_Symbols_as_MoonPhases = New System.Windows.Forms.CheckBox()
        Me.Chb_Settings_Open_From_Tray_With_Single_Click = New System.Windows.Forms.CheckBox()
        Me.Chb_Settings_Minimize_Into_Tray = New System.Windows.Forms.CheckBox()
        Me.Chb_Settings_MinimizeAtX = New System.Windows.Forms.CheckBox()
        Me.Chb_Settings_StartMinimized = New System.Windows.Forms.CheckBox()
        Me.TabPage_Wallpaper = New System.Windows.Forms.TabPage()
        Me.Btn_Wallpaper_Wallpaper_Restore_Original_Wallpaper = New System.Windows.Forms.Button()
        Me.Btn_Wallpaper_Wallpaper_RestorePath = New System.Windows.Forms.Button()
        Me.Btn_Wallpaper_Wallpaper_SavePath = New System.Windows.Forms.Button()
        Me.TabPage_Tools = New System.Windows.Forms.TabPage()
        Me.Btn_Tools_Resize_All_Images = New System.Windows.Forms.Button()
        Me.TabPage_Help = New System.Windows.Forms.TabPage()
        Me.Btn_Help_About = New System.Windows.Forms.Button()
        Me.Btn_Help_Example_Images = New System.Windows.Forms.Button()
        Me.Btn_Help_User_Manual = New System.Windows.Forms.Button()
        Me.Pan_Disable_GUI = New System.Windows.Forms.Panel()
        Me.Lab_Disable_GUI = New System.Windows.Forms.Label()
        Me.SPC_Mainform = New System.Windows.Forms.SplitContainer()
        Me.Pan_Tab_Auswahl = New System.Windows.Forms.Panel()
        Me.Btn_Close_App = New System.Windows.Forms.Button()
        Me.Pan_Tab_Auswahl_Menus = New System.Windows.Forms.Panel()
        Me.Lab_Tab_Help = New System.Windows.Forms.Label()
        Me.Lab_Tab_Tools = New System.Windows.Forms.Label()
        Me.Lab_Tab_Windows = New System.Windows.Forms.Label()
        Me.Lab_Tab_Program = New System.Windows.Forms.Label()
        Me.Lab_Tab_Activities = New System.Windows.Forms.Label()
        Me.Lab_Tab_Image = New System.Windows.Forms.Label()
        Me.Lab_Tab_Application_Settings = New System.Windows.Forms.Label()
        Me.Ctm_App_InfoBereichSymbol.SuspendLayout()
        Me.AppMenu.SuspendLayout()
        Me.Tbc_Auswahl.SuspendLayout()
        Me.TabPage_Application.SuspendLayout()
        Me.Pan_Settings.SuspendLayout()
        Me.Pan_Longitude.SuspendLayout()
        Me.Pan_Latitude.SuspendLayout()
        CType(Me.NuD_Coordinates_Latitude, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NuD_Coordinates_Longitude, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pan_Use_Timer.SuspendLayout()
        Me.Pan_Update_Task_Interval.SuspendLayout()
        CType(Me.Nud_Update_Task_Interval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pan_Update_App_Interval.SuspendLayout()
        CType(Me.Nud_Update_App_Interval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pan_Interval_Timer_Change.SuspendLayout()
        Me.Pan_Use_Interval_Timer_Change.SuspendLayout()
        CType(Me.NuD_Interval_Timer_Change, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage_Image.SuspendLayout()
        Me.Tlp_Preview.SuspendLayout()
        Me.Pan_Top_Preview.SuspendLayout()
        CType(Me.NuD_Moon_Hue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NuD_Moon_Location_Y, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NuD_Moon_Location_X, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NuD_Moon_Shadow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NuD_Moon_Brightness, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NuD_Moon_Size, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NuD_Wallpaper_Height, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NuD_Wallpaper_Width, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NuD_Wallpaper_Shadow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NuD_Wallpaper_Brightness, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NuD_Moon_Rotation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NuD_Moon_Age, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pan_SelectImages.SuspendLayout()
        Me.Pan_Default_Moon_Wallpaper.SuspendLayout()
        Me.Pan_Bottom_Preview.SuspendLayout()
        CType(Me.PicB_Preview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Ctm_Preview_Image.SuspendLayout()
        Me.Pan_Preview_Image_Please_Wait.SuspendLayout()
        Me.TabPage_Activities.SuspendLayout()
        Me.Pan_Information.SuspendLayout()
        CType(Me.NuD_Log_File_Warning, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage_Settings.SuspendLayout()
        Me.Pan_Settings_Language.SuspendLayout()
        Me.Pan_Settings_GUI_Mode.SuspendLayout()
        Me.TabPage_Wallpaper.SuspendLayout()
        Me.TabPage_Tools.SuspendLayout()
        Me.TabPage_Help.SuspendLayout()
        Me.Pan_Disable_GUI.SuspendLayout()
        CType(Me.SPC_Mainform, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SPC_Mainform.Panel1.SuspendLayout()
        Me.SPC_Mainform.Panel2.SuspendLayout()
        Me.SPC_Mainform.SuspendLayout()
        Me.Pan_Tab_Auswahl.SuspendLayout()
        Me.Pan_Tab_Auswahl_Menus.SuspendLayout()
        Me.SuspendLayout()
        '
        'Icn_Mondbild_InfoBereichSymbol
        '
        Me.Icn_Mondbild_InfoBereichSymbol.ContextMenuStrip = Me.Ctm_App_InfoBereichSymbol
        resources.ApplyResources(Me.Icn_Mondbild_InfoBereichSymbol, "Icn_Mondbild_InfoBereichSymbol")
        '
        'Ctm_App_InfoBereichSymbol
        '
        resources.ApplyResources(Me.Ctm_App_InfoBereichSymbol, "Ctm_App_InfoBereichSymbol")
        Me.Ctm_App_InfoBereichSymbol.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.Ctm_App_InfoBereichSymbol.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Ctm_SystemTraySymbol_Restore_App, Me.Ctm_SystemTraySymbol_User_Manual, Me.Popup_ToolStripSeparator5, Me.Ctm_SystemTraySymbol_MondBild_Previous_Wallpaper, Me.Ctm_SystemTraySymbol_MondBild_Next_Wallpaper, Me.Ctm_SystemTraySymbol_MondBild_Random_Wallpaper, Me.Ctm_SystemTraySymbol_MondBild_Default_Wallpaper, Me.Popup_ToolStripSeparator3, Me.Ctm_SystemTraySymbol_MondBild_Close})
        Me.Ctm_App_InfoBereichSymbol.Name = "Ctm_SystemTraySymbol"
        '
        'Ctm_SystemTraySymbol_Restore_App
        '
        Me.Ctm_SystemTraySymbol_Restore_App.Name = "Ctm_SystemTraySymbol_Restore_App"
        resources.ApplyResources(Me.Ctm_SystemTraySymbol_Restore_App, "Ctm_SystemTraySymbol_Restore_App")
        '
        'Ctm_SystemTraySymbol_User_Manual
        '
        Me.Ctm_SystemTraySymbol_User_Manual.Name = "Ctm_SystemTraySymbol_User_Manual"
        resources.ApplyResources(Me.Ctm_SystemTraySymbol_User_Manual, "Ctm_SystemTraySymbol_User_Manual")
        '
        'Popup_ToolStripSeparator5
        '
        Me.Popup_ToolStripSeparator5.Name = "Popup_ToolStripSeparator5"
        resources.ApplyResources(Me.Popup_ToolStripSeparator5, "Popup_ToolStripSeparator5")
        Me.Popup_ToolStripSeparator5.Tag = "FAKE_SEPARATOR"
        '
        'Ctm_SystemTraySymbol_MondBild_Previous_Wallpaper
        '
        Me.Ctm_SystemTraySymbol_MondBild_Previous_Wallpaper.Name = "Ctm_SystemTraySymbol_MondBild_Previous_Wallpaper"
        resources.ApplyResources(Me.Ctm_SystemTraySymbol_MondBild_Previous_Wallpaper, "Ctm_SystemTraySymbol_MondBild_Previous_Wallpaper")
        '
        'Ctm_SystemTraySymbol_MondBild_Next_Wallpaper
        '
        Me.Ctm_SystemTraySymbol_MondBild_Next_Wallpaper.Name = "Ctm_SystemTraySymbol_MondBild_Next_Wallpaper"
        resources.ApplyResources(Me.Ctm_SystemTraySymbol_MondBild_Next_Wallpaper, "Ctm_SystemTraySymbol_MondBild_Next_Wallpaper")
        '
        'Ctm_SystemTraySymbol_MondBild_Random_Wallpaper
        '
        Me.Ctm_SystemTraySymbol_MondBild_Random_Wallpaper.Name = "Ctm_SystemTraySymbol_MondBild_Random_Wallpaper"
        resources.ApplyResources(Me.Ctm_SystemTraySymbol_MondBild_Random_Wallpaper, "Ctm_SystemTraySymbol_MondBild_Random_Wallpaper")
        '
        'Ctm_SystemTraySymbol_MondBild_Default_Wallpaper
        '
        Me.Ctm_SystemTraySymbol_MondBild_Default_Wallpaper.Name = "Ctm_SystemTraySymbol_MondBild_Default_Wallpaper"
        resources.ApplyResources(Me.Ctm_SystemTraySymbol_MondBild_Default_Wallpaper, "Ctm_SystemTraySymbol_MondBild_Default_Wallpaper")
        '
        'Popup_ToolStripSeparator3
        '
        Me.Popup_ToolStripSeparator3.Name = "Popup_ToolStripSeparator3"
        resources.ApplyResources(Me.Popup_ToolStripSeparator3, "Popup_ToolStripSeparator3")
        Me.Popup_ToolStripSeparator3.Tag = "FAKE_SEPARATOR"
        '
        'Ctm_SystemTraySymbol_MondBild_Close
        '
        Me.Ctm_SystemTraySymbol_MondBild_Close.Name = "Ctm_SystemTraySymbol_MondBild_Close"
        resources.ApplyResources(Me.Ctm_SystemTraySymbol_MondBild_Close, "Ctm_SystemTraySymbol_MondBild_Close")
        '
        'AppMenu
        '
        Me.AppMenu.BackColor = System.Drawing.SystemColors.Menu
        resources.ApplyResources(Me.AppMenu, "AppMenu")
        Me.AppMenu.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.AppMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Mnu_Settings, Me.Mnu_Wallpaper, Me.Mnu_Tools, Me.Mnu_Help})
        Me.AppMenu.Name = "AppMenu"
        '
        'Mnu_Settings
        '
        Me.Mnu_Settings.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Mnu_Settings_StartMinimized, Me.Mnu_Settings_MinimizeAtX, Me.Mnu_Settings_Minimize_Into_Tray, Me.Mnu_Settings_Open_From_Tray_With_Single_Click, Me.Mnu_Settings_Show_Symbols_as_MoonPhases, Me.ToolStripSeparator2, Me.Mnu_Settings_Hide_Menu_Bar, Me.ToolStripSeparator3, Me.Mnu_Settings_Show_ToolTips, Me.Mnu_Settings_Use_Log_File, Me.ToolStripSeparator6, Me.Mnu_Settings_Start_As_Administrator, Me.ToolStripSeparator5, Me.Mnu_Settings_Autostart_All_Users, Me.Mnu_Settings_Autostart_Current_User, Me.ToolStripSeparator4, Me.Mnu_Settings_Also_Create_Default_Moon_Image, Me.Mnu_Settings_Also_Create_Single_Moon_Image, Me.ToolStripSeparator10, Me.Mnu_Settings_GUI_Bright, Me.Mnu_Settings_GUI_Dark, Me.Mnu_Settings_GUI_System, Me.ToolStripSeparator7, Me.Mnu_Settings_LanguageDE, Me.Mnu_Settings_LanguageEN, Me.ToolStripSeparator1, Me.Mnu_Settings_Close_App})
        Me.Mnu_Settings.Name = "Mnu_Settings"
        resources.ApplyResources(Me.Mnu_Settings, "Mnu_Settings")
        '
        'Mnu_Settings_StartMinimized
        '
        Me.Mnu_Settings_StartMinimized.Name = "Mnu_Settings_StartMinimized"
        resources.ApplyResources(Me.Mnu_Settings_StartMinimized, "Mnu_Settings_StartMinimized")
        '
        'Mnu_Settings_MinimizeAtX
        '
        Me.Mnu_Settings_MinimizeAtX.Name = "Mnu_Settings_MinimizeAtX"
        resources.ApplyResources(Me.Mnu_Settings_MinimizeAtX, "Mnu_Settings_MinimizeAtX")
        '
        'Mnu_Settings_Minimize_Into_Tray
        '
        Me.Mnu_Settings_Minimize_Into_Tray.Name = "Mnu_Settings_Minimize_Into_Tray"
        resources.ApplyResources(Me.Mnu_Settings_Minimize_Into_Tray, "Mnu_Settings_Minimize_Into_Tray")
        '
        'Mnu_Settings_Open_From_Tray_With_Single_Click
        '
        Me.Mnu_Settings_Open_From_Tray_With_Single_Click.Name = "Mnu_Settings_Open_From_Tray_With_Single_Click"
        resources.ApplyResources(Me.Mnu_Settings_Open_From_Tray_With_Single_Click, "Mnu_Settings_Open_From_Tray_With_Single_Click")
        '
        'Mnu_Settings_Show_Symbols_as_MoonPhases
        '
        Me.Mnu_Settings_Show_Symbols_as_MoonPhases.Name = "Mnu_Settings_Show_Symbols_as_MoonPhases"
        resources.ApplyResources(Me.Mnu_Settings_Show_Symbols_as_MoonPhases, "Mnu_Settings_Show_Symbols_as_MoonPhases")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        Me.ToolStripSeparator2.Tag = "FAKE_SEPARATOR"
        '
        'Mnu_Settings_Hide_Menu_Bar
        '
        Me.Mnu_Settings_Hide_Menu_Bar.Name = "Mnu_Settings_Hide_Menu_Bar"
        resources.ApplyResources(Me.Mnu_Settings_Hide_Menu_Bar, "Mnu_Settings_Hide_Menu_Bar")
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'Mnu_Settings_Show_ToolTips
        '
        Me.Mnu_Settings_Show_ToolTips.Name = "Mnu_Settings_Show_ToolTips"
        resources.ApplyResources(Me.Mnu_Settings_Show_ToolTips, "Mnu_Settings_Show_ToolTips")
        '
        'Mnu_Settings_Use_Log_File
        '
        Me.Mnu_Settings_Use_Log_File.Name = "Mnu_Settings_Use_Log_File"
        resources.ApplyResources(Me.Mnu_Settings_Use_Log_File, "Mnu_Settings_Use_Log_File")
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        Me.ToolStripSeparator6.Tag = "FAKE_SEPARATOR"
        '
        'Mnu_Settings_Start_As_Administrator
        '
        Me.Mnu_Settings_Start_As_Administrator.Name = "Mnu_Settings_Start_As_Administrator"
        resources.ApplyResources(Me.Mnu_Settings_Start_As_Administrator, "Mnu_Settings_Start_As_Administrator")
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'Mnu_Settings_Autostart_All_Users
        '
        Me.Mnu_Settings_Autostart_All_Users.Name = "Mnu_Settings_Autostart_All_Users"
        resources.ApplyResources(Me.Mnu_Settings_Autostart_All_Users, "Mnu_Settings_Autostart_All_Users")
        '
        'Mnu_Settings_Autostart_Current_User
        '
        Me.Mnu_Settings_Autostart_Current_User.Name = "Mnu_Settings_Autostart_Current_User"
        resources.ApplyResources(Me.Mnu_Settings_Autostart_Current_User, "Mnu_Settings_Autostart_Current_User")
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        Me.ToolStripSeparator4.Tag = "FAKE_SEPARATOR"
        '
        'Mnu_Settings_Also_Create_Default_Moon_Image
        '
        Me.Mnu_Settings_Also_Create_Default_Moon_Image.Name = "Mnu_Settings_Also_Create_Default_Moon_Image"
        resources.ApplyResources(Me.Mnu_Settings_Also_Create_Default_Moon_Image, "Mnu_Settings_Also_Create_Default_Moon_Image")
        '
        'Mnu_Settings_Also_Create_Single_Moon_Image
        '
        Me.Mnu_Settings_Also_Create_Single_Moon_Image.Name = "Mnu_Settings_Also_Create_Single_Moon_Image"
        resources.ApplyResources(Me.Mnu_Settings_Also_Create_Single_Moon_Image, "Mnu_Settings_Also_Create_Single_Moon_Image")
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        resources.ApplyResources(Me.ToolStripSeparator10, "ToolStripSeparator10")
        Me.ToolStripSeparator10.Tag = "FAKE_SEPARATOR"
        '
        'Mnu_Settings_GUI_Bright
        '
        Me.Mnu_Settings_GUI_Bright.Name = "Mnu_Settings_GUI_Bright"
        resources.ApplyResources(Me.Mnu_Settings_GUI_Bright, "Mnu_Settings_GUI_Bright")
        '
        'Mnu_Settings_GUI_Dark
        '
        Me.Mnu_Settings_GUI_Dark.Name = "Mnu_Settings_GUI_Dark"
        resources.ApplyResources(Me.Mnu_Settings_GUI_Dark, "Mnu_Settings_GUI_Dark")
        '
        'Mnu_Settings_GUI_System
        '
        Me.Mnu_Settings_GUI_System.Name = "Mnu_Settings_GUI_System"
        resources.ApplyResources(Me.Mnu_Settings_GUI_System, "Mnu_Settings_GUI_System")
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        Me.ToolStripSeparator7.Tag = "FAKE_SEPARATOR"
        '
        'Mnu_Settings_LanguageDE
        '
        Me.Mnu_Settings_LanguageDE.Name = "Mnu_Settings_LanguageDE"
        resources.ApplyResources(Me.Mnu_Settings_LanguageDE, "Mnu_Settings_LanguageDE")
        '
        'Mnu_Settings_LanguageEN
        '
        Me.Mnu_Settings_LanguageEN.Name = "Mnu_Settings_LanguageEN"
        resources.ApplyResources(Me.Mnu_Settings_LanguageEN, "Mnu_Settings_LanguageEN")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        Me.ToolStripSeparator1.Tag = "FAKE_SEPARATOR"
        '
        'Mnu_Settings_Close_App
        '
        Me.Mnu_Settings_Close_App.Name = "Mnu_Settings_Close_App"
        resources.ApplyResources(Me.Mnu_Settings_Close_App, "Mnu_Settings_Close_App")
        '
        'Mnu_Wallpaper
        '
        Me.Mnu_Wallpaper.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Mnu_Wallpaper_SavePath, Me.Mnu_Wallpaper_RestorePath, Me.ToolStripSeparator8, Me.Mnu_Wallpaper_Restore_Original_Wallpaper})
        Me.Mnu_Wallpaper.Name = "Mnu_Wallpaper"
        resources.ApplyResources(Me.Mnu_Wallpaper, "Mnu_Wallpaper")
        '
        'Mnu_Wallpaper_SavePath
        '
        Me.Mnu_Wallpaper_SavePath.Name = "Mnu_Wallpaper_SavePath"
        resources.ApplyResources(Me.Mnu_Wallpaper_SavePath, "Mnu_Wallpaper_SavePath")
        '
        'Mnu_Wallpaper_RestorePath
        '
        Me.Mnu_Wallpaper_RestorePath.Name = "Mnu_Wallpaper_RestorePath"
        resources.ApplyResources(Me.Mnu_Wallpaper_RestorePath, "Mnu_Wallpaper_RestorePath")
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        Me.ToolStripSeparator8.Tag = "FAKE_SEPARATOR"
        '
        'Mnu_Wallpaper_Restore_Original_Wallpaper
        '
        Me.Mnu_Wallpaper_Restore_Original_Wallpaper.Name = "Mnu_Wallpaper_Restore_Original_Wallpaper"
        resources.ApplyResources(Me.Mnu_Wallpaper_Restore_Original_Wallpaper, "Mnu_Wallpaper_Restore_Original_Wallpaper")
        '
        'Mnu_Tools
        '
        Me.Mnu_Tools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Mnu_Tools_Resize_All_Images})
        Me.Mnu_Tools.Name = "Mnu_Tools"
        resources.ApplyResources(Me.Mnu_Tools, "Mnu_Tools")
        '
        'Mnu_Tools_Resize_All_Images
        '
        Me.Mnu_Tools_Resize_All_Images.Name = "Mnu_Tools_Resize_All_Images"
        resources.ApplyResources(Me.Mnu_Tools_Resize_All_Images, "Mnu_Tools_Resize_All_Images")
        '
        'Mnu_Help
        '
        Me.Mnu_Help.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Mnu_Help_User_Manual, Me.Mnu_Help_Example_Images, Me.ToolStripSeparator9, Me.Mnu_Help_About})
        Me.Mnu_Help.Name = "Mnu_Help"
        resources.ApplyResources(Me.Mnu_Help, "Mnu_Help")
        '
        'Mnu_Help_User_Manual
        '
        Me.Mnu_Help_User_Manual.Name = "Mnu_Help_User_Manual"
        resources.ApplyResources(Me.Mnu_Help_User_Manual, "Mnu_Help_User_Manual")
        '
        'Mnu_Help_Example_Images
        '
        Me.Mnu_Help_Example_Images.Name = "Mnu_Help_Example_Images"
        resources.ApplyResources(Me.Mnu_Help_Example_Images, "Mnu_Help_Example_Images")
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        resources.ApplyResources(Me.ToolStripSeparator9, "ToolStripSeparator9")
        Me.ToolStripSeparator9.Tag = "FAKE_SEPARATOR"
        '
        'Mnu_Help_About
        '
        Me.Mnu_Help_About.Name = "Mnu_Help_About"
        resources.ApplyResources(Me.Mnu_Help_About, "Mnu_Help_About")
        '
        'Tbc_Auswahl
        '
        resources.ApplyResources(Me.Tbc_Auswahl, "Tbc_Auswahl")
        Me.Tbc_Auswahl.Controls.Add(Me.TabPage_Application)
        Me.Tbc_Auswahl.Controls.Add(Me.TabPage_Image)
        Me.Tbc_Auswahl.Controls.Add(Me.TabPage_Activities)
        Me.Tbc_Auswahl.Controls.Add(Me.TabPage_Settings)
        Me.Tbc_Auswahl.Controls.Add(Me.TabPage_Wallpaper)
        Me.Tbc_Auswahl.Controls.Add(Me.TabPage_Tools)
        Me.Tbc_Auswahl.Controls.Add(Me.TabPage_Help)
        Me.Tbc_Auswahl.Name = "Tbc_Auswahl"
        Me.Tbc_Auswahl.SelectedIndex = 0
        '
        'TabPage_Application
        '
        Me.TabPage_Application.Controls.Add(Me.Pan_Settings)
        resources.ApplyResources(Me.TabPage_Application, "TabPage_Application")
        Me.TabPage_Application.Name = "TabPage_Application"
        '
        'Pan_Settings
        '
        resources.ApplyResources(Me.Pan_Settings, "Pan_Settings")
        Me.Pan_Settings.Controls.Add(Me.Txb_Current_Moon_Rotation_Angle)
        Me.Pan_Settings.Controls.Add(Me.Btn_Default_Wallpaper)
        Me.Pan_Settings.Controls.Add(Me.Button4)
        Me.Pan_Settings.Controls.Add(Me.Btn_Common_Working_Folder)
        Me.Pan_Settings.Controls.Add(Me.Btn_Common_Wallpaper_Images_Folder)
        Me.Pan_Settings.Controls.Add(Me.Button3)
        Me.Pan_Settings.Controls.Add(Me.Button2)
        Me.Pan_Settings.Controls.Add(Me.Button1)
        Me.Pan_Settings.Controls.Add(Me.Lab_Longitude_Degrees)
        Me.Pan_Settings.Controls.Add(Me.Lab_Latitude_Degrees)
        Me.Pan_Settings.Controls.Add(Me.Pan_Longitude)
        Me.Pan_Settings.Controls.Add(Me.Pan_Latitude)
        Me.Pan_Settings.Controls.Add(Me.NuD_Coordinates_Latitude)
        Me.Pan_Settings.Controls.Add(Me.NuD_Coordinates_Longitude)
        Me.Pan_Settings.Controls.Add(Me.Lab_Coordinates_Latitude)
        Me.Pan_Settings.Controls.Add(Me.Lab_Coordinates_Longitude)
        Me.Pan_Settings.Controls.Add(Me.Lab_Coordinates)
        Me.Pan_Settings.Controls.Add(Me.Lab_Current_Wallpaper_Name)
        Me.Pan_Settings.Controls.Add(Me.Txb_Current_Wallpaper_Name)
        Me.Pan_Settings.Controls.Add(Me.Btn_Previous_Wallpaper)
        Me.Pan_Settings.Controls.Add(Me.Btn_Next_Wallpaper)
        Me.Pan_Settings.Controls.Add(Me.Btn_Random_Wallpaper)
        Me.Pan_Settings.Controls.Add(Me.Lab_Current_Moon_Resource_Name)
        Me.Pan_Settings.Controls.Add(Me.Txb_Current_Moon_Resource_Name)
        Me.Pan_Settings.Controls.Add(Me.Pan_Use_Timer)
        Me.Pan_Settings.Controls.Add(Me.Pan_Update_Task_Interval)
        Me.Pan_Settings.Controls.Add(Me.Lab_Common_Working_Folder)
        Me.Pan_Settings.Controls.Add(Me.Txb_Common_Working_Folder)
        Me.Pan_Settings.Controls.Add(Me.Txb_Moon_Information)
        Me.Pan_Settings.Controls.Add(Me.Lab_Moon_Data)
        Me.Pan_Settings.Controls.Add(Me.Pan_Update_App_Interval)
        Me.Pan_Settings.Controls.Add(Me.Lab_ManualUpdate)
        Me.Pan_Settings.Controls.Add(Me.Pan_Interval_Timer_Change)
        Me.Pan_Settings.Controls.Add(Me.Lab_Current_Wallpaper_Folder)
        Me.Pan_Settings.Controls.Add(Me.Txb_Current_Wallpaper_Folder)
        Me.Pan_Settings.Name = "Pan_Settings"
        '
        'Txb_Current_Moon_Rotation_Angle
        '
        resources.ApplyResources(Me.Txb_Current_Moon_Rotation_Angle, "Txb_Current_Moon_Rotation_Angle")
        Me.Txb_Current_Moon_Rotation_Angle.Name = "Txb_Current_Moon_Rotation_Angle"
        Me.Txb_Current_Moon_Rotation_Angle.ReadOnly = True
        '
        'Btn_Default_Wallpaper
        '
        resources.ApplyResources(Me.Btn_Default_Wallpaper, "Btn_Default_Wallpaper")
        Me.Btn_Default_Wallpaper.Name = "Btn_Default_Wallpaper"
        Me.Btn_Default_Wallpaper.UseVisualStyleBackColor = True
        '
        'Button4
        '
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.Name = "Button4"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Btn_Common_Working_Folder
        '
        resources.ApplyResources(Me.Btn_Common_Working_Folder, "Btn_Common_Working_Folder")
        Me.Btn_Common_Working_Folder.BackgroundImage = My.Resources.Resources.Button_Select_Folder
        Me.Btn_Common_Working_Folder.Name = "Btn_Common_Working_Folder"
        '
        'Btn_Common_Wallpaper_Images_Folder
        '
        resources.ApplyResources(Me.Btn_Common_Wallpaper_Images_Folder, "Btn_Common_Wallpaper_Images_Folder")
        Me.Btn_Common_Wallpaper_Images_Folder.BackgroundImage = My.Resources.Resources.Button_Select_Folder
        Me.Btn_Common_Wallpaper_Images_Folder.Name = "Btn_Common_Wallpaper_Images_Folder"
        '
        'Button3
        '
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Name = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Lab_Longitude_Degrees
        '
        resources.ApplyResources(Me.Lab_Longitude_Degrees, "Lab_Longitude_Degrees")
        Me.Lab_Longitude_Degrees.Name = "Lab_Longitude_Degrees"
        '
        'Lab_Latitude_Degrees
        '
        resources.ApplyResources(Me.Lab_Latitude_Degrees, "Lab_Latitude_Degrees")
        Me.Lab_Latitude_Degrees.Name = "Lab_Latitude_Degrees"
        '
        'Pan_Longitude
        '
        Me.Pan_Longitude.Controls.Add(Me.Rab_Latitude_North)
        Me.Pan_Longitude.Controls.Add(Me.Rab_Latitude_South)
        resources.ApplyResources(Me.Pan_Longitude, "Pan_Longitude")
        Me.Pan_Longitude.Name = "Pan_Longitude"
        '
        'Rab_Latitude_North
        '
        resources.ApplyResources(Me.Rab_Latitude_North, "Rab_Latitude_North")
        Me.Rab_Latitude_North.Name = "Rab_Latitude_North"
        Me.Rab_Latitude_North.TabStop = True
        Me.Rab_Latitude_North.UseVisualStyleBackColor = True
        '
        'Rab_Latitude_South
        '
        resources.ApplyResources(Me.Rab_Latitude_South, "Rab_Latitude_South")
        Me.Rab_Latitude_South.Name = "Rab_Latitude_South"
        Me.Rab_Latitude_South.TabStop = True
        Me.Rab_Latitude_South.UseVisualStyleBackColor = True
        '
        'Pan_Latitude
        '
        Me.Pan_Latitude.Controls.Add(Me.Rab_Longitude_East)
        Me.Pan_Latitude.Controls.Add(Me.Rab_Longitude_West)
        resources.ApplyResources(Me.Pan_Latitude, "Pan_Latitude")
        Me.Pan_Latitude.Name = "Pan_Latitude"
        '
        'Rab_Longitude_East
        '
        resources.ApplyResources(Me.Rab_Longitude_East, "Rab_Longitude_East")
        Me.Rab_Longitude_East.Name = "Rab_Longitude_East"
        Me.Rab_Longitude_East.TabStop = True
        Me.Rab_Longitude_East.UseVisualStyleBackColor = True
        '
        'Rab_Longitude_West
        '
        resources.ApplyResources(Me.Rab_Longitude_West, "Rab_Longitude_West")
        Me.Rab_Longitude_West.Name = "Rab_Longitude_West"
        Me.Rab_Longitude_West.TabStop = True
        Me.Rab_Longitude_West.UseVisualStyleBackColor = True
        '
        'NuD_Coordinates_Latitude
        '
        Me.NuD_Coordinates_Latitude.DecimalPlaces = 2
        resources.ApplyResources(Me.NuD_Coordinates_Latitude, "NuD_Coordinates_Latitude")
        Me.NuD_Coordinates_Latitude.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.NuD_Coordinates_Latitude.Maximum = New Decimal(New Integer() {90, 0, 0, 0})
        Me.NuD_Coordinates_Latitude.Name = "NuD_Coordinates_Latitude"
        Me.NuD_Coordinates_Latitude.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'NuD_Coordinates_Longitude
        '
        Me.NuD_Coordinates_Longitude.DecimalPlaces = 2
        resources.ApplyResources(Me.NuD_Coordinates_Longitude, "NuD_Coordinates_Longitude")
        Me.NuD_Coordinates_Longitude.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.NuD_Coordinates_Longitude.Maximum = New Decimal(New Integer() {180, 0, 0, 0})
        Me.NuD_Coordinates_Longitude.Name = "NuD_Coordinates_Longitude"
        Me.NuD_Coordinates_Longitude.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'Lab_Coordinates_Latitude
        '
        resources.ApplyResources(Me.Lab_Coordinates_Latitude, "Lab_Coordinates_Latitude")
        Me.Lab_Coordinates_Latitude.Name = "Lab_Coordinates_Latitude"
        '
        'Lab_Coordinates_Longitude
        '
        resources.ApplyResources(Me.Lab_Coordinates_Longitude, "Lab_Coordinates_Longitude")
        Me.Lab_Coordinates_Longitude.Name = "Lab_Coordinates_Longitude"
        '
        'Lab_Coordinates
        '
        resources.ApplyResources(Me.Lab_Coordinates, "Lab_Coordinates")
        Me.Lab_Coordinates.Name = "Lab_Coordinates"
        '
        'Lab_Current_Wallpaper_Name
        '
        resources.ApplyResources(Me.Lab_Current_Wallpaper_Name, "Lab_Current_Wallpaper_Name")
        Me.Lab_Current_Wallpaper_Name.Name = "Lab_Current_Wallpaper_Name"
        '
        'Txb_Current_Wallpaper_Name
        '
        resources.ApplyResources(Me.Txb_Current_Wallpaper_Name, "Txb_Current_Wallpaper_Name")
        Me.Txb_Current_Wallpaper_Name.Name = "Txb_Current_Wallpaper_Name"
        Me.Txb_Current_Wallpaper_Name.ReadOnly = True
        '
        'Btn_Previous_Wallpaper
        '
        resources.ApplyResources(Me.Btn_Previous_Wallpaper, "Btn_Previous_Wallpaper")
        Me.Btn_Previous_Wallpaper.Name = "Btn_Previous_Wallpaper"
        Me.Btn_Previous_Wallpaper.UseVisualStyleBackColor = True
        '
        'Btn_Next_Wallpaper
        '
        resources.ApplyResources(Me.Btn_Next_Wallpaper, "Btn_Next_Wallpaper")
        Me.Btn_Next_Wallpaper.Name = "Btn_Next_Wallpaper"
        Me.Btn_Next_Wallpaper.UseVisualStyleBackColor = True
        '
        'Btn_Random_Wallpaper
        '
        resources.ApplyResources(Me.Btn_Random_Wallpaper, "Btn_Random_Wallpaper")
        Me.Btn_Random_Wallpaper.Name = "Btn_Random_Wallpaper"
        Me.Btn_Random_Wallpaper.UseVisualStyleBackColor = True
        '
        'Lab_Current_Moon_Resource_Name
        '
        resources.ApplyResources(Me.Lab_Current_Moon_Resource_Name, "Lab_Current_Moon_Resource_Name")
        Me.Lab_Current_Moon_Resource_Name.Name = "Lab_Current_Moon_Resource_Name"
        '
        'Txb_Current_Moon_Resource_Name
        '
        resources.ApplyResources(Me.Txb_Current_Moon_Resource_Name, "Txb_Current_Moon_Resource_Name")
        Me.Txb_Current_Moon_Resource_Name.Name = "Txb_Current_Moon_Resource_Name"
        Me.Txb_Current_Moon_Resource_Name.ReadOnly = True
        '
        'Pan_Use_Timer
        '
        Me.Pan_Use_Timer.Controls.Add(Me.Rab_Use_No_Timer)
        Me.Pan_Use_Timer.Controls.Add(Me.Rab_Use_Task_Timer)
        Me.Pan_Use_Timer.Controls.Add(Me.Rab_Use_App_Timer)
        resources.ApplyResources(Me.Pan_Use_Timer, "Pan_Use_Timer")
        Me.Pan_Use_Timer.Name = "Pan_Use_Timer"
        '
        'Rab_Use_No_Timer
        '
        resources.ApplyResources(Me.Rab_Use_No_Timer, "Rab_Use_No_Timer")
        Me.Rab_Use_No_Timer.Name = "Rab_Use_No_Timer"
        Me.Rab_Use_No_Timer.TabStop = True
        Me.Rab_Use_No_Timer.UseVisualStyleBackColor = True
        '
        'Rab_Use_Task_Timer
        '
        resources.ApplyResources(Me.Rab_Use_Task_Timer, "Rab_Use_Task_Timer")
        Me.Rab_Use_Task_Timer.Name = "Rab_Use_Task_Timer"
        Me.Rab_Use_Task_Timer.TabStop = True
        Me.Rab_Use_Task_Timer.UseVisualStyleBackColor = True
        '
        'Rab_Use_App_Timer
        '
        resources.ApplyResources(Me.Rab_Use_App_Timer, "Rab_Use_App_Timer")
        Me.Rab_Use_App_Timer.Name = "Rab_Use_App_Timer"
        Me.Rab_Use_App_Timer.TabStop = True
        Me.Rab_Use_App_Timer.UseVisualStyleBackColor = True
        '
        'Pan_Update_Task_Interval
        '
        resources.ApplyResources(Me.Pan_Update_Task_Interval, "Pan_Update_Task_Interval")
        Me.Pan_Update_Task_Interval.Controls.Add(Me.Lab_Task_Timer)
        Me.Pan_Update_Task_Interval.Controls.Add(Me.Cob_Task_Timer)
        Me.Pan_Update_Task_Interval.Controls.Add(Me.Nud_Update_Task_Interval)
        Me.Pan_Update_Task_Interval.Controls.Add(Me.Txb_Task_Timer_Interval)
        Me.Pan_Update_Task_Interval.Controls.Add(Me.Lab_Update_Task_Interval)
        Me.Pan_Update_Task_Interval.Name = "Pan_Update_Task_Interval"
        '
        'Lab_Task_Timer
        '
        resources.ApplyResources(Me.Lab_Task_Timer, "Lab_Task_Timer")
        Me.Lab_Task_Timer.Name = "Lab_Task_Timer"
        '
        'Cob_Task_Timer
        '
        Me.Cob_Task_Timer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cob_Task_Timer.FormattingEnabled = True
        resources.ApplyResources(Me.Cob_Task_Timer, "Cob_Task_Timer")
        Me.Cob_Task_Timer.Name = "Cob_Task_Timer"
        '
        'Nud_Update_Task_Interval
        '
        resources.ApplyResources(Me.Nud_Update_Task_Interval, "Nud_Update_Task_Interval")
        Me.Nud_Update_Task_Interval.Maximum = New Decimal(New Integer() {1440, 0, 0, 0})
        Me.Nud_Update_Task_Interval.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Nud_Update_Task_Interval.Name = "Nud_Update_Task_Interval"
        Me.Nud_Update_Task_Interval.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'Txb_Task_Timer_Interval
        '
        resources.ApplyResources(Me.Txb_Task_Timer_Interval, "Txb_Task_Timer_Interval")
        Me.Txb_Task_Timer_Interval.Name = "Txb_Task_Timer_Interval"
        Me.Txb_Task_Timer_Interval.ReadOnly = True
        '
        'Lab_Update_Task_Interval
        '
        resources.ApplyResources(Me.Lab_Update_Task_Interval, "Lab_Update_Task_Interval")
        Me.Lab_Update_Task_Interval.Name = "Lab_Update_Task_Interval"
        '
        'Lab_Common_Working_Folder
        '
        resources.ApplyResources(Me.Lab_Common_Working_Folder, "Lab_Common_Working_Folder")
        Me.Lab_Common_Working_Folder.Name = "Lab_Common_Working_Folder"
        '
        'Txb_Common_Working_Folder
        '
        resources.ApplyResources(Me.Txb_Common_Working_Folder, "Txb_Common_Working_Folder")
        Me.Txb_Common_Working_Folder.Name = "Txb_Common_Working_Folder"
        Me.Txb_Common_Working_Folder.ReadOnly = True
        '
        'Txb_Moon_Information
        '
        resources.ApplyResources(Me.Txb_Moon_Information, "Txb_Moon_Information")
        Me.Txb_Moon_Information.Name = "Txb_Moon_Information"
        Me.Txb_Moon_Information.ReadOnly = True
        '
        'Lab_Moon_Data
        '
        resources.ApplyResources(Me.Lab_Moon_Data, "Lab_Moon_Data")
        Me.Lab_Moon_Data.Name = "Lab_Moon_Data"
        '
        'Pan_Update_App_Interval
        '
        resources.ApplyResources(Me.Pan_Update_App_Interval, "Pan_Update_App_Interval")
        Me.Pan_Update_App_Interval.Controls.Add(Me.Lab_App_Timer)
        Me.Pan_Update_App_Interval.Controls.Add(Me.Cob_App_Timer)
        Me.Pan_Update_App_Interval.Controls.Add(Me.Nud_Update_App_Interval)
        Me.Pan_Update_App_Interval.Controls.Add(Me.Txb_Update_App_Interval)
        Me.Pan_Update_App_Interval.Controls.Add(Me.Lab_Update_App_Interval)
        Me.Pan_Update_App_Interval.Name = "Pan_Update_App_Interval"
        '
        'Lab_App_Timer
        '
        resources.ApplyResources(Me.Lab_App_Timer, "Lab_App_Timer")
        Me.Lab_App_Timer.Name = "Lab_App_Timer"
        '
        'Cob_App_Timer
        '
        Me.Cob_App_Timer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cob_App_Timer.FormattingEnabled = True
        resources.ApplyResources(Me.Cob_App_Timer, "Cob_App_Timer")
        Me.Cob_App_Timer.Name = "Cob_App_Timer"
        '
        'Nud_Update_App_Interval
        '
        resources.ApplyResources(Me.Nud_Update_App_Interval, "Nud_Update_App_Interval")
        Me.Nud_Update_App_Interval.Maximum = New Decimal(New Integer() {1440, 0, 0, 0})
        Me.Nud_Update_App_Interval.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Nud_Update_App_Interval.Name = "Nud_Update_App_Interval"
        Me.Nud_Update_App_Interval.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'Txb_Update_App_Interval
        '
        resources.ApplyResources(Me.Txb_Update_App_Interval, "Txb_Update_App_Interval")
        Me.Txb_Update_App_Interval.Name = "Txb_Update_App_Interval"
        Me.Txb_Update_App_Interval.ReadOnly = True
        '
        'Lab_Update_App_Interval
        '
        resources.ApplyResources(Me.Lab_Update_App_Interval, "Lab_Update_App_Interval")
        Me.Lab_Update_App_Interval.Name = "Lab_Update_App_Interval"
        '
        'Lab_ManualUpdate
        '
        resources.ApplyResources(Me.Lab_ManualUpdate, "Lab_ManualUpdate")
        Me.Lab_ManualUpdate.Name = "Lab_ManualUpdate"
        '
        'Pan_Interval_Timer_Change
        '
        resources.ApplyResources(Me.Pan_Interval_Timer_Change, "Pan_Interval_Timer_Change")
        Me.Pan_Interval_Timer_Change.Controls.Add(Me.Pan_Use_Interval_Timer_Change)
        Me.Pan_Interval_Timer_Change.Controls.Add(Me.Chb_Use_Interval_Timer_Change)
        Me.Pan_Interval_Timer_Change.Name = "Pan_Interval_Timer_Change"
        '
        'Pan_Use_Interval_Timer_Change
        '
        resources.ApplyResources(Me.Pan_Use_Interval_Timer_Change, "Pan_Use_Interval_Timer_Change")
        Me.Pan_Use_Interval_Timer_Change.Controls.Add(Me.Txb_Interval_Timer_Change)
        Me.Pan_Use_Interval_Timer_Change.Controls.Add(Me.Lab_Intervall_Timer_Change)
        Me.Pan_Use_Interval_Timer_Change.Controls.Add(Me.Cob_Interval_Timer_Change)
        Me.Pan_Use_Interval_Timer_Change.Controls.Add(Me.NuD_Interval_Timer_Change)
        Me.Pan_Use_Interval_Timer_Change.Controls.Add(Me.Lab_Interval_Timer_Change_Timer)
        Me.Pan_Use_Interval_Timer_Change.Name = "Pan_Use_Interval_Timer_Change"
        '
        'Txb_Interval_Timer_Change
        '
        resources.ApplyResources(Me.Txb_Interval_Timer_Change, "Txb_Interval_Timer_Change")
        Me.Txb_Interval_Timer_Change.Name = "Txb_Interval_Timer_Change"
        Me.Txb_Interval_Timer_Change.ReadOnly = True
        '
        'Lab_Intervall_Timer_Change
        '
        resources.ApplyResources(Me.Lab_Intervall_Timer_Change, "Lab_Intervall_Timer_Change")
        Me.Lab_Intervall_Timer_Change.Name = "Lab_Intervall_Timer_Change"
        '
        'Cob_Interval_Timer_Change
        '
        Me.Cob_Interval_Timer_Change.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cob_Interval_Timer_Change.FormattingEnabled = True
        resources.ApplyResources(Me.Cob_Interval_Timer_Change, "Cob_Interval_Timer_Change")
        Me.Cob_Interval_Timer_Change.Name = "Cob_Interval_Timer_Change"
        '
        'NuD_Interval_Timer_Change
        '
        resources.ApplyResources(Me.NuD_Interval_Timer_Change, "NuD_Interval_Timer_Change")
        Me.NuD_Interval_Timer_Change.Maximum = New Decimal(New Integer() {43200, 0, 0, 0})
        Me.NuD_Interval_Timer_Change.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NuD_Interval_Timer_Change.Name = "NuD_Interval_Timer_Change"
        Me.NuD_Interval_Timer_Change.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Lab_Interval_Timer_Change_Timer
        '
        resources.ApplyResources(Me.Lab_Interval_Timer_Change_Timer, "Lab_Interval_Timer_Change_Timer")
        Me.Lab_Interval_Timer_Change_Timer.Name = "Lab_Interval_Timer_Change_Timer"
        '
        'Chb_Use_Interval_Timer_Change
        '
        resources.ApplyResources(Me.Chb_Use_Interval_Timer_Change, "Chb_Use_Interval_Timer_Change")
        Me.Chb_Use_Interval_Timer_Change.Name = "Chb_Use_Interval_Timer_Change"
        Me.Chb_Use_Interval_Timer_Change.UseVisualStyleBackColor = True
        '
        'Lab_Current_Wallpaper_Folder
        '
        resources.ApplyResources(Me.Lab_Current_Wallpaper_Folder, "Lab_Current_Wallpaper_Folder")
        Me.Lab_Current_Wallpaper_Folder.Name = "Lab_Current_Wallpaper_Folder"
        '
        'Txb_Current_Wallpaper_Folder
        '
        resources.ApplyResources(Me.Txb_Current_Wallpaper_Folder, "Txb_Current_Wallpaper_Folder")
        Me.Txb_Current_Wallpaper_Folder.Name = "Txb_Current_Wallpaper_Folder"
        Me.Txb_Current_Wallpaper_Folder.ReadOnly = True
        '
        'TabPage_Image
        '
        Me.TabPage_Image.Controls.Add(Me.Tlp_Preview)
        resources.ApplyResources(Me.TabPage_Image, "TabPage_Image")
        Me.TabPage_Image.Name = "TabPage_Image"
        '
        'Tlp_Preview
        '
        resources.ApplyResources(Me.Tlp_Preview, "Tlp_Preview")
        Me.Tlp_Preview.Controls.Add(Me.Pan_Top_Preview, 0, 0)
        Me.Tlp_Preview.Controls.Add(Me.Pan_Bottom_Preview, 0, 1)
        Me.Tlp_Preview.Name = "Tlp_Preview"
        '
        'Pan_Top_Preview
        '
        resources.ApplyResources(Me.Pan_Top_Preview, "Pan_Top_Preview")
        Me.Pan_Top_Preview.BackColor = System.Drawing.SystemColors.Window
        Me.Pan_Top_Preview.Controls.Add(Me.Pan_Default_Moon_Image)
        Me.Pan_Top_Preview.Controls.Add(Me.Btn_Discard_Change_All)
        Me.Pan_Top_Preview.Controls.Add(Me.Btn_Change_All)
        Me.Pan_Top_Preview.Controls.Add(Me.Btn_Flip_Moon_Image_Vertical)
        Me.Pan_Top_Preview.Controls.Add(Me.Btn_Flip_Moon_Image_Horizontal)
        Me.Pan_Top_Preview.Controls.Add(Me.Btn_Flip_Background_Image_Vertical)
        Me.Pan_Top_Preview.Controls.Add(Me.Btn_Flip_Background_Image_Horizontal)
        Me.Pan_Top_Preview.Controls.Add(Me.Btn_Update_Moon_Display)
        Me.Pan_Top_Preview.Controls.Add(Me.Btn_Reload_Image)
        Me.Pan_Top_Preview.Controls.Add(Me.Chb_Moon_Age)
        Me.Pan_Top_Preview.Controls.Add(Me.NuD_Moon_Hue)
        Me.Pan_Top_Preview.Controls.Add(Me.Lab_Moon_Hue)
        Me.Pan_Top_Preview.Controls.Add(Me.Btn_Set_Preview_As_Wallpaper)
        Me.Pan_Top_Preview.Controls.Add(Me.NuD_Moon_Location_Y)
        Me.Pan_Top_Preview.Controls.Add(Me.Lab_Moon_Location_Y)
        Me.Pan_Top_Preview.Controls.Add(Me.NuD_Moon_Location_X)
        Me.Pan_Top_Preview.Controls.Add(Me.Lab_Moon_Location_X)
        Me.Pan_Top_Preview.Controls.Add(Me.NuD_Moon_Shadow)
        Me.Pan_Top_Preview.Controls.Add(Me.Lab_Moon_Shadow)
        Me.Pan_Top_Preview.Controls.Add(Me.NuD_Moon_Brightness)
        Me.Pan_Top_Preview.Controls.Add(Me.Lab_Moon_Brightness)
        Me.Pan_Top_Preview.Controls.Add(Me.NuD_Moon_Size)
        Me.Pan_Top_Preview.Controls.Add(Me.Lab_Moon_Size)
        Me.Pan_Top_Preview.Controls.Add(Me.Lab_Moon)
        Me.Pan_Top_Preview.Controls.Add(Me.NuD_Wallpaper_Height)
        Me.Pan_Top_Preview.Controls.Add(Me.Lab_Wallpaper_Height)
        Me.Pan_Top_Preview.Controls.Add(Me.NuD_Wallpaper_Width)
        Me.Pan_Top_Preview.Controls.Add(Me.Lab_Wallpaper_Width)
        Me.Pan_Top_Preview.Controls.Add(Me.NuD_Wallpaper_Shadow)
        Me.Pan_Top_Preview.Controls.Add(Me.Lab_Wallpaper_Shadow)
        Me.Pan_Top_Preview.Controls.Add(Me.NuD_Wallpaper_Brightness)
        Me.Pan_Top_Preview.Controls.Add(Me.Lab_Wallpaper_Brightness)
        Me.Pan_Top_Preview.Controls.Add(Me.Lab_Background_Image)
        Me.Pan_Top_Preview.Controls.Add(Me.Btn_Load_Current_Wallpaper)
        Me.Pan_Top_Preview.Controls.Add(Me.Btn_Save_Changes)
        Me.Pan_Top_Preview.Controls.Add(Me.HSc_Fast_Setting)
        Me.Pan_Top_Preview.Controls.Add(Me.Lab_Fast_Setting)
        Me.Pan_Top_Preview.Controls.Add(Me.Chb_Moon_Rotation)
        Me.Pan_Top_Preview.Controls.Add(Me.Txb_Moon_Rotation)
        Me.Pan_Top_Preview.Controls.Add(Me.Txb_Moon_Age)
        Me.Pan_Top_Preview.Controls.Add(Me.NuD_Moon_Rotation)
        Me.Pan_Top_Preview.Controls.Add(Me.NuD_Moon_Age)
        Me.Pan_Top_Preview.Controls.Add(Me.Pan_Default_Moon_Wallpaper)
        Me.Pan_Top_Preview.Controls.Add(Me.Pan_SelectImages)
        Me.Pan_Top_Preview.Name = "Pan_Top_Preview"
        '
        'Pan_Default_Moon_Image
        '
        resources.ApplyResources(Me.Pan_Default_Moon_Image, "Pan_Default_Moon_Image")
        Me.Pan_Default_Moon_Image.Name = "Pan_Default_Moon_Image"
        '
        'Btn_Discard_Change_All
        '
        Me.Btn_Discard_Change_All.BackgroundImage = My.Resources.Resources.Button_Discard_ChangeAll
        resources.ApplyResources(Me.Btn_Discard_Change_All, "Btn_Discard_Change_All")
        Me.Btn_Discard_Change_All.Name = "Btn_Discard_Change_All"
        '
        'Btn_Change_All
        '
        Me.Btn_Change_All.BackgroundImage = My.Resources.Resources.Button_All
        resources.ApplyResources(Me.Btn_Change_All, "Btn_Change_All")
        Me.Btn_Change_All.Name = "Btn_Change_All"
        '
        'Btn_Flip_Moon_Image_Vertical
        '
        resources.ApplyResources(Me.Btn_Flip_Moon_Image_Vertical, "Btn_Flip_Moon_Image_Vertical")
        Me.Btn_Flip_Moon_Image_Vertical.Name = "Btn_Flip_Moon_Image_Vertical"
        '
        'Btn_Flip_Moon_Image_Horizontal
        '
        Me.Btn_Flip_Moon_Image_Horizontal.BackgroundImage = My.Resources.Resources.Button_Image_Mirror_Horizontal
        resources.ApplyResources(Me.Btn_Flip_Moon_Image_Horizontal, "Btn_Flip_Moon_Image_Horizontal")
        Me.Btn_Flip_Moon_Image_Horizontal.Name = "Btn_Flip_Moon_Image_Horizontal"
        '
        'Btn_Flip_Background_Image_Vertical
        '
        resources.ApplyResources(Me.Btn_Flip_Background_Image_Vertical, "Btn_Flip_Background_Image_Vertical")
        Me.Btn_Flip_Background_Image_Vertical.Name = "Btn_Flip_Background_Image_Vertical"
        '
        'Btn_Flip_Background_Image_Horizontal
        '
        Me.Btn_Flip_Background_Image_Horizontal.BackgroundImage = My.Resources.Resources.Button_Image_Mirror_Horizontal
        resources.ApplyResources(Me.Btn_Flip_Background_Image_Horizontal, "Btn_Flip_Background_Image_Horizontal")
        Me.Btn_Flip_Background_Image_Horizontal.Name = "Btn_Flip_Background_Image_Horizontal"
        '
        'Btn_Update_Moon_Display
        '
        resources.ApplyResources(Me.Btn_Update_Moon_Display, "Btn_Update_Moon_Display")
        Me.Btn_Update_Moon_Display.Name = "Btn_Update_Moon_Display"
        Me.Btn_Update_Moon_Display.UseVisualStyleBackColor = True
        '
        'Btn_Reload_Image
        '
        resources.ApplyResources(Me.Btn_Reload_Image, "Btn_Reload_Image")
        Me.Btn_Reload_Image.Name = "Btn_Reload_Image"
        Me.Btn_Reload_Image.UseVisualStyleBackColor = True
        '
        'Chb_Moon_Age
        '
        resources.ApplyResources(Me.Chb_Moon_Age, "Chb_Moon_Age")
        Me.Chb_Moon_Age.Name = "Chb_Moon_Age"
        Me.Chb_Moon_Age.UseVisualStyleBackColor = True
        '
        'NuD_Moon_Hue
        '
        resources.ApplyResources(Me.NuD_Moon_Hue, "NuD_Moon_Hue")
        Me.NuD_Moon_Hue.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NuD_Moon_Hue.Name = "NuD_Moon_Hue"
        '
        'Lab_Moon_Hue
        '
        resources.ApplyResources(Me.Lab_Moon_Hue, "Lab_Moon_Hue")
        Me.Lab_Moon_Hue.Name = "Lab_Moon_Hue"
        '
        'Btn_Set_Preview_As_Wallpaper
        '
        resources.ApplyResources(Me.Btn_Set_Preview_As_Wallpaper, "Btn_Set_Preview_As_Wallpaper")
        Me.Btn_Set_Preview_As_Wallpaper.Name = "Btn_Set_Preview_As_Wallpaper"
        Me.Btn_Set_Preview_As_Wallpaper.UseVisualStyleBackColor = True
        '
        'NuD_Moon_Location_Y
        '
        resources.ApplyResources(Me.NuD_Moon_Location_Y, "NuD_Moon_Location_Y")
        Me.NuD_Moon_Location_Y.Maximum = New Decimal(New Integer() {4000, 0, 0, 0})
        Me.NuD_Moon_Location_Y.Name = "NuD_Moon_Location_Y"
        '
        'Lab_Moon_Location_Y
        '
        resources.ApplyResources(Me.Lab_Moon_Location_Y, "Lab_Moon_Location_Y")
        Me.Lab_Moon_Location_Y.Name = "Lab_Moon_Location_Y"
        '
        'NuD_Moon_Location_X
        '
        resources.ApplyResources(Me.NuD_Moon_Location_X, "NuD_Moon_Location_X")
        Me.NuD_Moon_Location_X.Maximum = New Decimal(New Integer() {4000, 0, 0, 0})
        Me.NuD_Moon_Location_X.Name = "NuD_Moon_Location_X"
        '
        'Lab_Moon_Location_X
        '
        resources.ApplyResources(Me.Lab_Moon_Location_X, "Lab_Moon_Location_X")
        Me.Lab_Moon_Location_X.Name = "Lab_Moon_Location_X"
        '
        'NuD_Moon_Shadow
        '
        resources.ApplyResources(Me.NuD_Moon_Shadow, "NuD_Moon_Shadow")
        Me.NuD_Moon_Shadow.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NuD_Moon_Shadow.Name = "NuD_Moon_Shadow"
        '
        'Lab_Moon_Shadow
        '
        resources.ApplyResources(Me.Lab_Moon_Shadow, "Lab_Moon_Shadow")
        Me.Lab_Moon_Shadow.Name = "Lab_Moon_Shadow"
        '
        'NuD_Moon_Brightness
        '
        resources.ApplyResources(Me.NuD_Moon_Brightness, "NuD_Moon_Brightness")
        Me.NuD_Moon_Brightness.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NuD_Moon_Brightness.Name = "NuD_Moon_Brightness"
        '
        'Lab_Moon_Brightness
        '
        resources.ApplyResources(Me.Lab_Moon_Brightness, "Lab_Moon_Brightness")
        Me.Lab_Moon_Brightness.Name = "Lab_Moon_Brightness"
        '
        'NuD_Moon_Size
        '
        resources.ApplyResources(Me.NuD_Moon_Size, "NuD_Moon_Size")
        Me.NuD_Moon_Size.Maximum = New Decimal(New Integer() {4000, 0, 0, 0})
        Me.NuD_Moon_Size.Minimum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.NuD_Moon_Size.Name = "NuD_Moon_Size"
        Me.NuD_Moon_Size.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'Lab_Moon_Size
        '
        resources.ApplyResources(Me.Lab_Moon_Size, "Lab_Moon_Size")
        Me.Lab_Moon_Size.Name = "Lab_Moon_Size"
        '
        'Lab_Moon
        '
        resources.ApplyResources(Me.Lab_Moon, "Lab_Moon")
        Me.Lab_Moon.Name = "Lab_Moon"
        '
        'NuD_Wallpaper_Height
        '
        resources.ApplyResources(Me.NuD_Wallpaper_Height, "NuD_Wallpaper_Height")
        Me.NuD_Wallpaper_Height.Maximum = New Decimal(New Integer() {4000, 0, 0, 0})
        Me.NuD_Wallpaper_Height.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.NuD_Wallpaper_Height.Name = "NuD_Wallpaper_Height"
        Me.NuD_Wallpaper_Height.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Lab_Wallpaper_Height
        '
        resources.ApplyResources(Me.Lab_Wallpaper_Height, "Lab_Wallpaper_Height")
        Me.Lab_Wallpaper_Height.Name = "Lab_Wallpaper_Height"
        '
        'NuD_Wallpaper_Width
        '
        resources.ApplyResources(Me.NuD_Wallpaper_Width, "NuD_Wallpaper_Width")
        Me.NuD_Wallpaper_Width.Maximum = New Decimal(New Integer() {4000, 0, 0, 0})
        Me.NuD_Wallpaper_Width.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.NuD_Wallpaper_Width.Name = "NuD_Wallpaper_Width"
        Me.NuD_Wallpaper_Width.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Lab_Wallpaper_Width
        '
        resources.ApplyResources(Me.Lab_Wallpaper_Width, "Lab_Wallpaper_Width")
        Me.Lab_Wallpaper_Width.Name = "Lab_Wallpaper_Width"
        '
        'NuD_Wallpaper_Shadow
        '
        resources.ApplyResources(Me.NuD_Wallpaper_Shadow, "NuD_Wallpaper_Shadow")
        Me.NuD_Wallpaper_Shadow.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NuD_Wallpaper_Shadow.Name = "NuD_Wallpaper_Shadow"
        '
        'Lab_Wallpaper_Shadow
        '
        resources.ApplyResources(Me.Lab_Wallpaper_Shadow, "Lab_Wallpaper_Shadow")
        Me.Lab_Wallpaper_Shadow.Name = "Lab_Wallpaper_Shadow"
        '
        'NuD_Wallpaper_Brightness
        '
        resources.ApplyResources(Me.NuD_Wallpaper_Brightness, "NuD_Wallpaper_Brightness")
        Me.NuD_Wallpaper_Brightness.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NuD_Wallpaper_Brightness.Name = "NuD_Wallpaper_Brightness"
        '
        'Lab_Wallpaper_Brightness
        '
        resources.ApplyResources(Me.Lab_Wallpaper_Brightness, "Lab_Wallpaper_Brightness")
        Me.Lab_Wallpaper_Brightness.Name = "Lab_Wallpaper_Brightness"
        '
        'Lab_Background_Image
        '
        resources.ApplyResources(Me.Lab_Background_Image, "Lab_Background_Image")
        Me.Lab_Background_Image.Name = "Lab_Background_Image"
        '
        'Btn_Load_Current_Wallpaper
        '
        resources.ApplyResources(Me.Btn_Load_Current_Wallpaper, "Btn_Load_Current_Wallpaper")
        Me.Btn_Load_Current_Wallpaper.Name = "Btn_Load_Current_Wallpaper"
        Me.Btn_Load_Current_Wallpaper.UseVisualStyleBackColor = True
        '
        'Btn_Save_Changes
        '
        resources.ApplyResources(Me.Btn_Save_Changes, "Btn_Save_Changes")
        Me.Btn_Save_Changes.Name = "Btn_Save_Changes"
        Me.Btn_Save_Changes.UseVisualStyleBackColor = True
        '
        'HSc_Fast_Setting
        '
        resources.ApplyResources(Me.HSc_Fast_Setting, "HSc_Fast_Setting")
        Me.HSc_Fast_Setting.Name = "HSc_Fast_Setting"
        '
        'Lab_Fast_Setting
        '
        resources.ApplyResources(Me.Lab_Fast_Setting, "Lab_Fast_Setting")
        Me.Lab_Fast_Setting.Cursor = System.Windows.Forms.Cursors.Default
        Me.Lab_Fast_Setting.Name = "Lab_Fast_Setting"
        '
        'Chb_Moon_Rotation
        '
        resources.ApplyResources(Me.Chb_Moon_Rotation, "Chb_Moon_Rotation")
        Me.Chb_Moon_Rotation.Name = "Chb_Moon_Rotation"
        Me.Chb_Moon_Rotation.UseVisualStyleBackColor = True
        '
        'Txb_Moon_Rotation
        '
        resources.ApplyResources(Me.Txb_Moon_Rotation, "Txb_Moon_Rotation")
        Me.Txb_Moon_Rotation.Name = "Txb_Moon_Rotation"
        Me.Txb_Moon_Rotation.ReadOnly = True
        '
        'Txb_Moon_Age
        '
        resources.ApplyResources(Me.Txb_Moon_Age, "Txb_Moon_Age")
        Me.Txb_Moon_Age.Name = "Txb_Moon_Age"
        Me.Txb_Moon_Age.ReadOnly = True
        '
        'NuD_Moon_Rotation
        '
        resources.ApplyResources(Me.NuD_Moon_Rotation, "NuD_Moon_Rotation")
        Me.NuD_Moon_Rotation.Maximum = New Decimal(New Integer() {359, 0, 0, 0})
        Me.NuD_Moon_Rotation.Name = "NuD_Moon_Rotation"
        '
        'NuD_Moon_Age
        '
        Me.NuD_Moon_Age.DecimalPlaces = 2
        Me.NuD_Moon_Age.Increment = New Decimal(New Integer() {4, 0, 0, 131072})
        resources.ApplyResources(Me.NuD_Moon_Age, "NuD_Moon_Age")
        Me.NuD_Moon_Age.Maximum = New Decimal(New Integer() {2953, 0, 0, 131072})
        Me.NuD_Moon_Age.Name = "NuD_Moon_Age"
        '
        'Pan_SelectImages
        '
        resources.ApplyResources(Me.Pan_SelectImages, "Pan_SelectImages")
        Me.Pan_SelectImages.Controls.Add(Me.Lab_Integrate_Background_Image)
        Me.Pan_SelectImages.Controls.Add(Me.Cob_Wallpaper_List_Preview)
        Me.Pan_SelectImages.Controls.Add(Me.Btn_Preview_Refresh_Wallpaper_List)
        Me.Pan_SelectImages.Controls.Add(Me.Btn_Preview_First_Wallpaper)
        Me.Pan_SelectImages.Controls.Add(Me.Btn_Preview_Previous_Wallpaper)
        Me.Pan_SelectImages.Controls.Add(Me.Btn_Preview_Next_Wallpaper)
        Me.Pan_SelectImages.Controls.Add(Me.Btn_Preview_Last_Wallpaper)
        Me.Pan_SelectImages.Controls.Add(Me.Btn_Preview_Rename_Image)
        Me.Pan_SelectImages.Controls.Add(Me.Btn_Preview_Delete_Image)
        Me.Pan_SelectImages.Controls.Add(Me.Btn_Preview_Edit_Image)
        Me.Pan_SelectImages.Controls.Add(Me.Chb_Integrate_Background_Image)
        Me.Pan_SelectImages.Name = "Pan_SelectImages"
        '
        'Lab_Integrate_Background_Image
        '
        resources.ApplyResources(Me.Lab_Integrate_Background_Image, "Lab_Integrate_Background_Image")
        Me.Lab_Integrate_Background_Image.Name = "Lab_Integrate_Background_Image"
        '
        'Cob_Wallpaper_List_Preview
        '
        resources.ApplyResources(Me.Cob_Wallpaper_List_Preview, "Cob_Wallpaper_List_Preview")
        Me.Cob_Wallpaper_List_Preview.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cob_Wallpaper_List_Preview.FormattingEnabled = True
        Me.Cob_Wallpaper_List_Preview.Name = "Cob_Wallpaper_List_Preview"
        '
        'Btn_Preview_Refresh_Wallpaper_List
        '
        Me.Btn_Preview_Refresh_Wallpaper_List.BackgroundImage = My.Resources.Resources.Button_Image_Refresh
        resources.ApplyResources(Me.Btn_Preview_Refresh_Wallpaper_List, "Btn_Preview_Refresh_Wallpaper_List")
        Me.Btn_Preview_Refresh_Wallpaper_List.Name = "Btn_Preview_Refresh_Wallpaper_List"
        '
        'Btn_Preview_First_Wallpaper
        '
        resources.ApplyResources(Me.Btn_Preview_First_Wallpaper, "Btn_Preview_First_Wallpaper")
        Me.Btn_Preview_First_Wallpaper.BackgroundImage = My.Resources.Resources.Button_Image_First
        Me.Btn_Preview_First_Wallpaper.Name = "Btn_Preview_First_Wallpaper"
        '
        'Btn_Preview_Previous_Wallpaper
        '
        resources.ApplyResources(Me.Btn_Preview_Previous_Wallpaper, "Btn_Preview_Previous_Wallpaper")
        Me.Btn_Preview_Previous_Wallpaper.BackgroundImage = My.Resources.Resources.Button_Image_Previous
        Me.Btn_Preview_Previous_Wallpaper.Name = "Btn_Preview_Previous_Wallpaper"
        '
        'Btn_Preview_Next_Wallpaper
        '
        resources.ApplyResources(Me.Btn_Preview_Next_Wallpaper, "Btn_Preview_Next_Wallpaper")
        Me.Btn_Preview_Next_Wallpaper.BackgroundImage = My.Resources.Resources.Button_Image_Next
        Me.Btn_Preview_Next_Wallpaper.Name = "Btn_Preview_Next_Wallpaper"
        '
        'Btn_Preview_Last_Wallpaper
        '
        resources.ApplyResources(Me.Btn_Preview_Last_Wallpaper, "Btn_Preview_Last_Wallpaper")
        Me.Btn_Preview_Last_Wallpaper.BackgroundImage = My.Resources.Resources.Button_Image_Last
        Me.Btn_Preview_Last_Wallpaper.Name = "Btn_Preview_Last_Wallpaper"
        '
        'Btn_Preview_Rename_Image
        '
        resources.ApplyResources(Me.Btn_Preview_Rename_Image, "Btn_Preview_Rename_Image")
        Me.Btn_Preview_Rename_Image.BackgroundImage = My.Resources.Resources.Button_Image_Rename
        Me.Btn_Preview_Rename_Image.Name = "Btn_Preview_Rename_Image"
        '
        'Btn_Preview_Delete_Image
        '
        resources.ApplyResources(Me.Btn_Preview_Delete_Image, "Btn_Preview_Delete_Image")
        Me.Btn_Preview_Delete_Image.BackgroundImage = My.Resources.Resources.Button_Image_Delete
        Me.Btn_Preview_Delete_Image.Name = "Btn_Preview_Delete_Image"
        '
        'Btn_Preview_Edit_Image
        '
        resources.ApplyResources(Me.Btn_Preview_Edit_Image, "Btn_Preview_Edit_Image")
        Me.Btn_Preview_Edit_Image.BackgroundImage = My.Resources.Resources.Button_Image_Edit
        Me.Btn_Preview_Edit_Image.Name = "Btn_Preview_Edit_Image"
        '
        'Chb_Integrate_Background_Image
        '
        resources.ApplyResources(Me.Chb_Integrate_Background_Image, "Chb_Integrate_Background_Image")
        Me.Chb_Integrate_Background_Image.Name = "Chb_Integrate_Background_Image"
        Me.Chb_Integrate_Background_Image.UseVisualStyleBackColor = True
        '
        'Pan_Default_Moon_Wallpaper
        '
        resources.ApplyResources(Me.Pan_Default_Moon_Wallpaper, "Pan_Default_Moon_Wallpaper")
        Me.Pan_Default_Moon_Wallpaper.Controls.Add(Me.Lab_Default_Moon_Image)
        Me.Pan_Default_Moon_Wallpaper.Controls.Add(Me.Cob_Default_Moon_Wallpaper)
        Me.Pan_Default_Moon_Wallpaper.Controls.Add(Me.Pan_Default_Moon_Wallpaper_Manual)
        Me.Pan_Default_Moon_Wallpaper.Controls.Add(Me.Txb_Default_Moon_Image)
        Me.Pan_Default_Moon_Wallpaper.Name = "Pan_Default_Moon_Wallpaper"
        '
        'Lab_Default_Moon_Image
        '
        resources.ApplyResources(Me.Lab_Default_Moon_Image, "Lab_Default_Moon_Image")
        Me.Lab_Default_Moon_Image.Name = "Lab_Default_Moon_Image"
        '
        'Cob_Default_Moon_Wallpaper
        '
        resources.ApplyResources(Me.Cob_Default_Moon_Wallpaper, "Cob_Default_Moon_Wallpaper")
        Me.Cob_Default_Moon_Wallpaper.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cob_Default_Moon_Wallpaper.FormattingEnabled = True
        Me.Cob_Default_Moon_Wallpaper.Name = "Cob_Default_Moon_Wallpaper"
        '
        'Pan_Default_Moon_Wallpaper_Manual
        '
        resources.ApplyResources(Me.Pan_Default_Moon_Wallpaper_Manual, "Pan_Default_Moon_Wallpaper_Manual")
        Me.Pan_Default_Moon_Wallpaper_Manual.BackgroundImage = My.Resources.Resources.Button_Folder
        Me.Pan_Default_Moon_Wallpaper_Manual.Name = "Pan_Default_Moon_Wallpaper_Manual"
        '
        'Txb_Default_Moon_Image
        '
        resources.ApplyResources(Me.Txb_Default_Moon_Image, "Txb_Default_Moon_Image")
        Me.Txb_Default_Moon_Image.Name = "Txb_Default_Moon_Image"
        Me.Txb_Default_Moon_Image.ReadOnly = True
        '
        'Pan_Bottom_Preview
        '
        resources.ApplyResources(Me.Pan_Bottom_Preview, "Pan_Bottom_Preview")
        Me.Pan_Bottom_Preview.BackColor = System.Drawing.SystemColors.Window
        Me.Pan_Bottom_Preview.Controls.Add(Me.VScroll_Preview_Moon_Location)
        Me.Pan_Bottom_Preview.Controls.Add(Me.HScroll_Preview_Moon_Location)
        Me.Pan_Bottom_Preview.Controls.Add(Me.PicB_Preview)
        Me.Pan_Bottom_Preview.Controls.Add(Me.Pan_Preview_Image_Please_Wait)
        Me.Pan_Bottom_Preview.Name = "Pan_Bottom_Preview"
        '
        'VScroll_Preview_Moon_Location
        '
        resources.ApplyResources(Me.VScroll_Preview_Moon_Location, "VScroll_Preview_Moon_Location")
        Me.VScroll_Preview_Moon_Location.Name = "VScroll_Preview_Moon_Location"
        '
        'HScroll_Preview_Moon_Location
        '
        resources.ApplyResources(Me.HScroll_Preview_Moon_Location, "HScroll_Preview_Moon_Location")
        Me.HScroll_Preview_Moon_Location.Name = "HScroll_Preview_Moon_Location"
        '
        'PicB_Preview
        '
        resources.ApplyResources(Me.PicB_Preview, "PicB_Preview")
        Me.PicB_Preview.BackColor = System.Drawing.SystemColors.ControlLight
        Me.PicB_Preview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicB_Preview.ContextMenuStrip = Me.Ctm_Preview_Image
        Me.PicB_Preview.Name = "PicB_Preview"
        Me.PicB_Preview.TabStop = False
        '
        'Ctm_Preview_Image
        '
        resources.ApplyResources(Me.Ctm_Preview_Image, "Ctm_Preview_Image")
        Me.Ctm_Preview_Image.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.Ctm_Preview_Image.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Ctm_Preview_Image_Set_Image, Me.Ctm_Preview_Image_Separator_1, Me.Ctm_Preview_Image_Moon_Location_With_Left_Mouse, Me.Ctm_Preview_Image_Separator_2, Me.Ctm_Preview_Image_Change_BackColor})
        Me.Ctm_Preview_Image.Name = "Ctm_SystemTraySymbol"
        '
        'Ctm_Preview_Image_Set_Image
        '
        Me.Ctm_Preview_Image_Set_Image.Name = "Ctm_Preview_Image_Set_Image"
        resources.ApplyResources(Me.Ctm_Preview_Image_Set_Image, "Ctm_Preview_Image_Set_Image")
        '
        'Ctm_Preview_Image_Separator_1
        '
        Me.Ctm_Preview_Image_Separator_1.Name = "Ctm_Preview_Image_Separator_1"
        resources.ApplyResources(Me.Ctm_Preview_Image_Separator_1, "Ctm_Preview_Image_Separator_1")
        '
        'Ctm_Preview_Image_Moon_Location_With_Left_Mouse
        '
        Me.Ctm_Preview_Image_Moon_Location_With_Left_Mouse.Name = "Ctm_Preview_Image_Moon_Location_With_Left_Mouse"
        resources.ApplyResources(Me.Ctm_Preview_Image_Moon_Location_With_Left_Mouse, "Ctm_Preview_Image_Moon_Location_With_Left_Mouse")
        '
        'Ctm_Preview_Image_Separator_2
        '
        Me.Ctm_Preview_Image_Separator_2.Name = "Ctm_Preview_Image_Separator_2"
        resources.ApplyResources(Me.Ctm_Preview_Image_Separator_2, "Ctm_Preview_Image_Separator_2")
        '
        'Ctm_Preview_Image_Change_BackColor
        '
        Me.Ctm_Preview_Image_Change_BackColor.Name = "Ctm_Preview_Image_Change_BackColor"
        resources.ApplyResources(Me.Ctm_Preview_Image_Change_BackColor, "Ctm_Preview_Image_Change_BackColor")
        '
        'Pan_Preview_Image_Please_Wait
        '
        resources.ApplyResources(Me.Pan_Preview_Image_Please_Wait, "Pan_Preview_Image_Please_Wait")
        Me.Pan_Preview_Image_Please_Wait.Controls.Add(Me.Lab_Preview_Image_Please_Wait)
        Me.Pan_Preview_Image_Please_Wait.Name = "Pan_Preview_Image_Please_Wait"
        '
        'Lab_Preview_Image_Please_Wait
        '
        resources.ApplyResources(Me.Lab_Preview_Image_Please_Wait, "Lab_Preview_Image_Please_Wait")
        Me.Lab_Preview_Image_Please_Wait.Name = "Lab_Preview_Image_Please_Wait"
        '
        'TabPage_Activities
        '
        Me.TabPage_Activities.Controls.Add(Me.Pan_Information)
        resources.ApplyResources(Me.TabPage_Activities, "TabPage_Activities")
        Me.TabPage_Activities.Name = "TabPage_Activities"
        '
        'Pan_Information
        '
        resources.ApplyResources(Me.Pan_Information, "Pan_Information")
        Me.Pan_Information.Controls.Add(Me.Chb_AutoUpdate)
        Me.Pan_Information.Controls.Add(Me.Lab_Log_File_Warning_KB)
        Me.Pan_Information.Controls.Add(Me.Lab_Log_File_Warning)
        Me.Pan_Information.Controls.Add(Me.NuD_Log_File_Warning)
        Me.Pan_Information.Controls.Add(Me.Lab_Log_Entries)
        Me.Pan_Information.Controls.Add(Me.Btn_Clear_Log_File)
        Me.Pan_Information.Controls.Add(Me.Btn_Reload_Log_File)
        Me.Pan_Information.Controls.Add(Me.Btn_Clean_Log_File)
        Me.Pan_Information.Controls.Add(Me.Lab_Log)
        Me.Pan_Information.Controls.Add(Me.Txb_Log)
        Me.Pan_Information.Name = "Pan_Information"
        '
        'Chb_AutoUpdate
        '
        resources.ApplyResources(Me.Chb_AutoUpdate, "Chb_AutoUpdate")
        Me.Chb_AutoUpdate.Name = "Chb_AutoUpdate"
        Me.Chb_AutoUpdate.UseVisualStyleBackColor = True
        '
        'Lab_Log_File_Warning_KB
        '
        resources.ApplyResources(Me.Lab_Log_File_Warning_KB, "Lab_Log_File_Warning_KB")
        Me.Lab_Log_File_Warning_KB.Name = "Lab_Log_File_Warning_KB"
        '
        'Lab_Log_File_Warning
        '
        resources.ApplyResources(Me.Lab_Log_File_Warning, "Lab_Log_File_Warning")
        Me.Lab_Log_File_Warning.Name = "Lab_Log_File_Warning"
        '
        'NuD_Log_File_Warning
        '
        resources.ApplyResources(Me.NuD_Log_File_Warning, "NuD_Log_File_Warning")
        Me.NuD_Log_File_Warning.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.NuD_Log_File_Warning.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NuD_Log_File_Warning.Name = "NuD_Log_File_Warning"
        Me.NuD_Log_File_Warning.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Lab_Log_Entries
        '
        resources.ApplyResources(Me.Lab_Log_Entries, "Lab_Log_Entries")
        Me.Lab_Log_Entries.Name = "Lab_Log_Entries"
        '
        'Btn_Clear_Log_File
        '
        resources.ApplyResources(Me.Btn_Clear_Log_File, "Btn_Clear_Log_File")
        Me.Btn_Clear_Log_File.Name = "Btn_Clear_Log_File"
        Me.Btn_Clear_Log_File.UseVisualStyleBackColor = True
        '
        'Btn_Reload_Log_File
        '
        resources.ApplyResources(Me.Btn_Reload_Log_File, "Btn_Reload_Log_File")
        Me.Btn_Reload_Log_File.Name = "Btn_Reload_Log_File"
        Me.Btn_Reload_Log_File.UseVisualStyleBackColor = True
        '
        'Btn_Clean_Log_File
        '
        resources.ApplyResources(Me.Btn_Clean_Log_File, "Btn_Clean_Log_File")
        Me.Btn_Clean_Log_File.Name = "Btn_Clean_Log_File"
        Me.Btn_Clean_Log_File.UseVisualStyleBackColor = True
        '
        'Lab_Log
        '
        resources.ApplyResources(Me.Lab_Log, "Lab_Log")
        Me.Lab_Log.Name = "Lab_Log"
        '
        'Txb_Log
        '
        resources.ApplyResources(Me.Txb_Log, "Txb_Log")
        Me.Txb_Log.Name = "Txb_Log"
        Me.Txb_Log.ReadOnly = True
        '
        'TabPage_Settings
        '
        Me.TabPage_Settings.Controls.Add(Me.Lab_Settings_Also_Create_Single_Moon_Image_Path)
        Me.TabPage_Settings.Controls.Add(Me.Lab_Settings_Also_Create_Default_Moon_Image_Path)
        Me.TabPage_Settings.Controls.Add(Me.Chb_Settings_Autostart_All_Users)
        Me.TabPage_Settings.Controls.Add(Me.Chb_Settings_Autostart_Current_User)
        Me.TabPage_Settings.Controls.Add(Me.Pan_Settings_Language)
        Me.TabPage_Settings.Controls.Add(Me.Pan_Settings_GUI_Mode)
        Me.TabPage_Settings.Controls.Add(Me.Chb_Settings_Show_Menu_Bar)
        Me.TabPage_Settings.Controls.Add(Me.Chb_Settings_Also_Create_Single_Moon_Image)
        Me.TabPage_Settings.Controls.Add(Me.Chb_Settings_Also_Create_Default_Moon_Image)
        Me.TabPage_Settings.Controls.Add(Me.Chb_Settings_Start_As_Administrator)
        Me.TabPage_Settings.Controls.Add(Me.Chb_Settings_Show_ToolTips)
        Me.TabPage_Settings.Controls.Add(Me.Chb_Settings_Use_Log_File)
        Me.TabPage_Settings.Controls.Add(Me.Chb_Settings_Show_Symbols_as_MoonPhases)
        Me.TabPage_Settings.Controls.Add(Me.Chb_Settings_Open_From_Tray_With_Single_Click)
        Me.TabPage_Settings.Controls.Add(Me.Chb_Settings_Minimize_Into_Tray)
        Me.TabPage_Settings.Controls.Add(Me.Chb_Settings_MinimizeAtX)
        Me.TabPage_Settings.Controls.Add(Me.Chb_Settings_StartMinimized)
        resources.ApplyResources(Me.TabPage_Settings, "TabPage_Settings")
        Me.TabPage_Settings.Name = "TabPage_Settings"
        Me.TabPage_Settings.UseVisualStyleBackColor = True
        '
        'Lab_Settings_Also_Create_Single_Moon_Image_Path
        '
        resources.ApplyResources(Me.Lab_Settings_Also_Create_Single_Moon_Image_Path, "Lab_Settings_Also_Create_Single_Moon_Image_Path")
        Me.Lab_Settings_Also_Create_Single_Moon_Image_Path.Name = "Lab_Settings_Also_Create_Single_Moon_Image_Path"
        '
        'Lab_Settings_Also_Create_Default_Moon_Image_Path
        '
        resources.ApplyResources(Me.Lab_Settings_Also_Create_Default_Moon_Image_Path, "Lab_Settings_Also_Create_Default_Moon_Image_Path")
        Me.Lab_Settings_Also_Create_Default_Moon_Image_Path.Name = "Lab_Settings_Also_Create_Default_Moon_Image_Path"
        '
        'Chb_Settings_Autostart_All_Users
        '
        resources.ApplyResources(Me.Chb_Settings_Autostart_All_Users, "Chb_Settings_Autostart_All_Users")
        Me.Chb_Settings_Autostart_All_Users.Name = "Chb_Settings_Autostart_All_Users"
        Me.Chb_Settings_Autostart_All_Users.UseVisualStyleBackColor = True
        '
        'Chb_Settings_Autostart_Current_User
        '
        resources.ApplyResources(Me.Chb_Settings_Autostart_Current_User, "Chb_Settings_Autostart_Current_User")
        Me.Chb_Settings_Autostart_Current_User.Name = "Chb_Settings_Autostart_Current_User"
        Me.Chb_Settings_Autostart_Current_User.UseVisualStyleBackColor = True
        '
        'Pan_Settings_Language
        '
        resources.ApplyResources(Me.Pan_Settings_Language, "Pan_Settings_Language")
        Me.Pan_Settings_Language.Controls.Add(Me.Rab_Settings_LanguageDE)
        Me.Pan_Settings_Language.Controls.Add(Me.Rab_Settings_LanguageEN)
        Me.Pan_Settings_Language.Name = "Pan_Settings_Language"
        '
        'Rab_Settings_LanguageDE
        '
        resources.ApplyResources(Me.Rab_Settings_LanguageDE, "Rab_Settings_LanguageDE")
        Me.Rab_Settings_LanguageDE.Name = "Rab_Settings_LanguageDE"
        Me.Rab_Settings_LanguageDE.TabStop = True
        Me.Rab_Settings_LanguageDE.UseVisualStyleBackColor = True
        '
        'Rab_Settings_LanguageEN
        '
        resources.ApplyResources(Me.Rab_Settings_LanguageEN, "Rab_Settings_LanguageEN")
        Me.Rab_Settings_LanguageEN.Name = "Rab_Settings_LanguageEN"
        Me.Rab_Settings_LanguageEN.TabStop = True
        Me.Rab_Settings_LanguageEN.UseVisualStyleBackColor = True
        '
        'Pan_Settings_GUI_Mode
        '
        resources.ApplyResources(Me.Pan_Settings_GUI_Mode, "Pan_Settings_GUI_Mode")
        Me.Pan_Settings_GUI_Mode.Controls.Add(Me.Rab_Settings_GUI_Bright)
        Me.Pan_Settings_GUI_Mode.Controls.Add(Me.Rab_Settings_GUI_Dark)
        Me.Pan_Settings_GUI_Mode.Controls.Add(Me.Rab_Settings_GUI_System)
        Me.Pan_Settings_GUI_Mode.Name = "Pan_Settings_GUI_Mode"
        '
        'Rab_Settings_GUI_Bright
        '
        resources.ApplyResources(Me.Rab_Settings_GUI_Bright, "Rab_Settings_GUI_Bright")
        Me.Rab_Settings_GUI_Bright.Name = "Rab_Settings_GUI_Bright"
        Me.Rab_Settings_GUI_Bright.TabStop = True
        Me.Rab_Settings_GUI_Bright.UseVisualStyleBackColor = True
        '
        'Rab_Settings_GUI_Dark
        '
        resources.ApplyResources(Me.Rab_Settings_GUI_Dark, "Rab_Settings_GUI_Dark")
        Me.Rab_Settings_GUI_Dark.Name = "Rab_Settings_GUI_Dark"
        Me.Rab_Settings_GUI_Dark.TabStop = True
        Me.Rab_Settings_GUI_Dark.UseVisualStyleBackColor = True
        '
        'Rab_Settings_GUI_System
        '
        resources.ApplyResources(Me.Rab_Settings_GUI_System, "Rab_Settings_GUI_System")
        Me.Rab_Settings_GUI_System.Name = "Rab_Settings_GUI_System"
        Me.Rab_Settings_GUI_System.TabStop = True
        Me.Rab_Settings_GUI_System.UseVisualStyleBackColor = True
        '
        'Chb_Settings_Show_Menu_Bar
        '
        resources.ApplyResources(Me.Chb_Settings_Show_Menu_Bar, "Chb_Settings_Show_Menu_Bar")
        Me.Chb_Settings_Show_Menu_Bar.Name = "Chb_Settings_Show_Menu_Bar"
        Me.Chb_Settings_Show_Menu_Bar.UseVisualStyleBackColor = True
        '
        'Chb_Settings_Also_Create_Single_Moon_Image
        '
        resources.ApplyResources(Me.Chb_Settings_Also_Create_Single_Moon_Image, "Chb_Settings_Also_Create_Single_Moon_Image")
        Me.Chb_Settings_Also_Create_Single_Moon_Image.Name = "Chb_Settings_Also_Create_Single_Moon_Image"
        Me.Chb_Settings_Also_Create_Single_Moon_Image.UseVisualStyleBackColor = True
        '
        'Chb_Settings_Also_Create_Default_Moon_Image
        '
        resources.ApplyResources(Me.Chb_Settings_Also_Create_Default_Moon_Image, "Chb_Settings_Also_Create_Default_Moon_Image")
        Me.Chb_Settings_Also_Create_Default_Moon_Image.Name = "Chb_Settings_Also_Create_Default_Moon_Image"
        Me.Chb_Settings_Also_Create_Default_Moon_Image.UseVisualStyleBackColor = True
        '
        'Chb_Settings_Start_As_Administrator
        '
        resources.ApplyResources(Me.Chb_Settings_Start_As_Administrator, "Chb_Settings_Start_As_Administrator")
        Me.Chb_Settings_Start_As_Administrator.Name = "Chb_Settings_Start_As_Administrator"
        Me.Chb_Settings_Start_As_Administrator.UseVisualStyleBackColor = True
        '
        'Chb_Settings_Show_ToolTips
        '
        resources.ApplyResources(Me.Chb_Settings_Show_ToolTips, "Chb_Settings_Show_ToolTips")
        Me.Chb_Settings_Show_ToolTips.Name = "Chb_Settings_Show_ToolTips"
        Me.Chb_Settings_Show_ToolTips.UseVisualStyleBackColor = True
        '
        'Chb_Settings_Use_Log_File
        '
        resources.ApplyResources(Me.Chb_Settings_Use_Log_File, "Chb_Settings_Use_Log_File")
        Me.Chb_Settings_Use_Log_File.Name = "Chb_Settings_Use_Log_File"
        Me.Chb_Settings_Use_Log_File.UseVisualStyleBackColor = True
        '
        'Chb_Settings_Show_Symbols_as_MoonPhases
        '
        resources.ApplyResources(Me.Chb_Settings_Show_Symbols_as_MoonPhases, "Chb_Settings_Show_Symbols_as_MoonPhases")
        Me.Chb_Settings_Show_Symbols_as_MoonPhases.Name = "Chb_Settings_Show_Symbols_as_MoonPhases"
        Me.Chb_Settings_Show_Symbols_as_MoonPhases.UseVisualStyleBackColor = True
        '
        'Chb_Settings_Open_From_Tray_With_Single_Click
        '
        resources.ApplyResources(Me.Chb_Settings_Open_From_Tray_With_Single_Click, "Chb_Settings_Open_From_Tray_With_Single_Click")
        Me.Chb_Settings_Open_From_Tray_With_Single_Click.Name = "Chb_Settings_Open_From_Tray_With_Single_Click"
        Me.Chb_Settings_Open_From_Tray_With_Single_Click.UseVisualStyleBackColor = True
        '
        'Chb_Settings_Minimize_Into_Tray
        '
        resources.ApplyResources(Me.Chb_Settings_Minimize_Into_Tray, "Chb_Settings_Minimize_Into_Tray")
        Me.Chb_Settings_Minimize_Into_Tray.Name = "Chb_Settings_Minimize_Into_Tray"
        Me.Chb_Settings_Minimize_Into_Tray.UseVisualStyleBackColor = True
        '
        'Chb_Settings_MinimizeAtX
        '
        resources.ApplyResources(Me.Chb_Settings_MinimizeAtX, "Chb_Settings_MinimizeAtX")
        Me.Chb_Settings_MinimizeAtX.Name = "Chb_Settings_MinimizeAtX"
        Me.Chb_Settings_MinimizeAtX.UseVisualStyleBackColor = True
        '
        'Chb_Settings_StartMinimized
        '
        resources.ApplyResources(Me.Chb_Settings_StartMinimized, "Chb_Settings_StartMinimized")
        Me.Chb_Settings_StartMinimized.Name = "Chb_Settings_StartMinimized"
        Me.Chb_Settings_StartMinimized.UseVisualStyleBackColor = True
        '
        'TabPage_Wallpaper
        '
        Me.TabPage_Wallpaper.Controls.Add(Me.Btn_Wallpaper_Wallpaper_Restore_Original_Wallpaper)
        Me.TabPage_Wallpaper.Controls.Add(Me.Btn_Wallpaper_Wallpaper_RestorePath)
        Me.TabPage_Wallpaper.Controls.Add(Me.Btn_Wallpaper_Wallpaper_SavePath)
        resources.ApplyResources(Me.TabPage_Wallpaper, "TabPage_Wallpaper")
        Me.TabPage_Wallpaper.Name = "TabPage_Wallpaper"
        Me.TabPage_Wallpaper.UseVisualStyleBackColor = True
        '
        'Btn_Wallpaper_Wallpaper_Restore_Original_Wallpaper
        '
        resources.ApplyResources(Me.Btn_Wallpaper_Wallpaper_Restore_Original_Wallpaper, "Btn_Wallpaper_Wallpaper_Restore_Original_Wallpaper")
        Me.Btn_Wallpaper_Wallpaper_Restore_Original_Wallpaper.Name = "Btn_Wallpaper_Wallpaper_Restore_Original_Wallpaper"
        Me.Btn_Wallpaper_Wallpaper_Restore_Original_Wallpaper.UseVisualStyleBackColor = True
        '
        'Btn_Wallpaper_Wallpaper_RestorePath
        '
        resources.ApplyResources(Me.Btn_Wallpaper_Wallpaper_RestorePath, "Btn_Wallpaper_Wallpaper_RestorePath")
        Me.Btn_Wallpaper_Wallpaper_RestorePath.Name = "Btn_Wallpaper_Wallpaper_RestorePath"
        Me.Btn_Wallpaper_Wallpaper_RestorePath.UseVisualStyleBackColor = True
        '
        'Btn_Wallpaper_Wallpaper_SavePath
        '
        resources.ApplyResources(Me.Btn_Wallpaper_Wallpaper_SavePath, "Btn_Wallpaper_Wallpaper_SavePath")
        Me.Btn_Wallpaper_Wallpaper_SavePath.Name = "Btn_Wallpaper_Wallpaper_SavePath"
        Me.Btn_Wallpaper_Wallpaper_SavePath.UseVisualStyleBackColor = True
        '
        'TabPage_Tools
        '
        Me.TabPage_Tools.Controls.Add(Me.Btn_Tools_Resize_All_Images)
        resources.ApplyResources(Me.TabPage_Tools, "TabPage_Tools")
        Me.TabPage_Tools.Name = "TabPage_Tools"
        Me.TabPage_Tools.UseVisualStyleBackColor = True
        '
        'Btn_Tools_Resize_All_Images
        '
        resources.ApplyResources(Me.Btn_Tools_Resize_All_Images, "Btn_Tools_Resize_All_Images")
        Me.Btn_Tools_Resize_All_Images.Name = "Btn_Tools_Resize_All_Images"
        Me.Btn_Tools_Resize_All_Images.UseVisualStyleBackColor = True
        '
        'TabPage_Help
        '
        Me.TabPage_Help.Controls.Add(Me.Btn_Help_About)
        Me.TabPage_Help.Controls.Add(Me.Btn_Help_Example_Images)
        Me.TabPage_Help.Controls.Add(Me.Btn_Help_User_Manual)
        resources.ApplyResources(Me.TabPage_Help, "TabPage_Help")
        Me.TabPage_Help.Name = "TabPage_Help"
        Me.TabPage_Help.UseVisualStyleBackColor = True
        '
        'Btn_Help_About
        '
        resources.ApplyResources(Me.Btn_Help_About, "Btn_Help_About")
        Me.Btn_Help_About.Name = "Btn_Help_About"
        Me.Btn_Help_About.UseVisualStyleBackColor = True
        '
        'Btn_Help_Example_Images
        '
        resources.ApplyResources(Me.Btn_Help_Example_Images, "Btn_Help_Example_Images")
        Me.Btn_Help_Example_Images.Name = "Btn_Help_Example_Images"
        Me.Btn_Help_Example_Images.UseVisualStyleBackColor = True
        '
        'Btn_Help_User_Manual
        '
        resources.ApplyResources(Me.Btn_Help_User_Manual, "Btn_Help_User_Manual")
        Me.Btn_Help_User_Manual.Name = "Btn_Help_User_Manual"
        Me.Btn_Help_User_Manual.UseVisualStyleBackColor = True
        '
        'Pan_Disable_GUI
        '
        Me.Pan_Disable_GUI.Controls.Add(Me.Lab_Disable_GUI)
        resources.ApplyResources(Me.Pan_Disable_GUI, "Pan_Disable_GUI")
        Me.Pan_Disable_GUI.Name = "Pan_Disable_GUI"
        '
        'Lab_Disable_GUI
        '
        resources.ApplyResources(Me.Lab_Disable_GUI, "Lab_Disable_GUI")
        Me.Lab_Disable_GUI.Name = "Lab_Disable_GUI"
        '
        'SPC_Mainform
        '
        resources.ApplyResources(Me.SPC_Mainform, "SPC_Mainform")
        Me.SPC_Mainform.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SPC_Mainform.Name = "SPC_Mainform"
        '
        'SPC_Mainform.Panel1
        '
        Me.SPC_Mainform.Panel1.Controls.Add(Me.Pan_Tab_Auswahl)
        '
        'SPC_Mainform.Panel2
        '
        Me.SPC_Mainform.Panel2.Controls.Add(Me.Tbc_Auswahl)
        '
        'Pan_Tab_Auswahl
        '
        Me.Pan_Tab_Auswahl.Controls.Add(Me.Btn_Close_App)
        Me.Pan_Tab_Auswahl.Controls.Add(Me.Pan_Tab_Auswahl_Menus)
        Me.Pan_Tab_Auswahl.Controls.Add(Me.Lab_Tab_Activities)
        Me.Pan_Tab_Auswahl.Controls.Add(Me.Lab_Tab_Image)
        Me.Pan_Tab_Auswahl.Controls.Add(Me.Lab_Tab_Application_Settings)
        resources.ApplyResources(Me.Pan_Tab_Auswahl, "Pan_Tab_Auswahl")
        Me.Pan_Tab_Auswahl.Name = "Pan_Tab_Auswahl"
        '
        'Btn_Close_App
        '
        resources.ApplyResources(Me.Btn_Close_App, "Btn_Close_App")
        Me.Btn_Close_App.Name = "Btn_Close_App"
        Me.Btn_Close_App.UseVisualStyleBackColor = True
        '
        'Pan_Tab_Auswahl_Menus
        '
        resources.ApplyResources(Me.Pan_Tab_Auswahl_Menus, "Pan_Tab_Auswahl_Menus")
        Me.Pan_Tab_Auswahl_Menus.Controls.Add(Me.Lab_Tab_Help)
        Me.Pan_Tab_Auswahl_Menus.Controls.Add(Me.Lab_Tab_Tools)
        Me.Pan_Tab_Auswahl_Menus.Controls.Add(Me.Lab_Tab_Windows)
        Me.Pan_Tab_Auswahl_Menus.Controls.Add(Me.Lab_Tab_Program)
        Me.Pan_Tab_Auswahl_Menus.Name = "Pan_Tab_Auswahl_Menus"
        '
        'Lab_Tab_Help
        '
        resources.ApplyResources(Me.Lab_Tab_Help, "Lab_Tab_Help")
        Me.Lab_Tab_Help.Name = "Lab_Tab_Help"
        '
        'Lab_Tab_Tools
        '
        resources.ApplyResources(Me.Lab_Tab_Tools, "Lab_Tab_Tools")
        Me.Lab_Tab_Tools.Name = "Lab_Tab_Tools"
        '
        'Lab_Tab_Windows
        '
        resources.ApplyResources(Me.Lab_Tab_Windows, "Lab_Tab_Windows")
        Me.Lab_Tab_Windows.Name = "Lab_Tab_Windows"
        '
        'Lab_Tab_Program
        '
        resources.ApplyResources(Me.Lab_Tab_Program, "Lab_Tab_Program")
        Me.Lab_Tab_Program.Name = "Lab_Tab_Program"
        '
        'Lab_Tab_Activities
        '
        resources.ApplyResources(Me.Lab_Tab_Activities, "Lab_Tab_Activities")
        Me.Lab_Tab_Activities.Name = "Lab_Tab_Activities"
        '
        'Lab_Tab_Image
        '
        resources.ApplyResources(Me.Lab_Tab_Image, "Lab_Tab_Image")
        Me.Lab_Tab_Image.Name = "Lab_Tab_Image"
        '
        'Lab_Tab_Application_Settings
        '
        resources.ApplyResources(Me.Lab_Tab_Application_Settings, "Lab_Tab_Application_Settings")
        Me.Lab_Tab_Application_Settings.Name = "Lab_Tab_Application_Settings"
        '
        'Form_Mainform
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.SPC_Mainform)
        Me.Controls.Add(Me.AppMenu)
        Me.Controls.Add(Me.Pan_Disable_GUI)
        Me.MainMenuStrip = Me.AppMenu
        Me.Name = "Form_Mainform"
        Me.Ctm_App_InfoBereichSymbol.ResumeLayout(False)
        Me.AppMenu.ResumeLayout(False)
        Me.AppMenu.PerformLayout()
        Me.Tbc_Auswahl.ResumeLayout(False)
        Me.TabPage_Application.ResumeLayout(False)
        Me.Pan_Settings.ResumeLayout(False)
        Me.Pan_Settings.PerformLayout()
        Me.Pan_Longitude.ResumeLayout(False)
        Me.Pan_Longitude.PerformLayout()
        Me.Pan_Latitude.ResumeLayout(False)
        Me.Pan_Latitude.PerformLayout()
        CType(Me.NuD_Coordinates_Latitude, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NuD_Coordinates_Longitude, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pan_Use_Timer.ResumeLayout(False)
        Me.Pan_Use_Timer.PerformLayout()
        Me.Pan_Update_Task_Interval.ResumeLayout(False)
        Me.Pan_Update_Task_Interval.PerformLayout()
        CType(Me.Nud_Update_Task_Interval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pan_Update_App_Interval.ResumeLayout(False)
        Me.Pan_Update_App_Interval.PerformLayout()
        CType(Me.Nud_Update_App_Interval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pan_Interval_Timer_Change.ResumeLayout(False)
        Me.Pan_Interval_Timer_Change.PerformLayout()
        Me.Pan_Use_Interval_Timer_Change.ResumeLayout(False)
        Me.Pan_Use_Interval_Timer_Change.PerformLayout()
        CType(Me.NuD_Interval_Timer_Change, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage_Image.ResumeLayout(False)
        Me.Tlp_Preview.ResumeLayout(False)
        Me.Pan_Top_Preview.ResumeLayout(False)
        Me.Pan_Top_Preview.PerformLayout()
        CType(Me.NuD_Moon_Hue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NuD_Moon_Location_Y, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NuD_Moon_Location_X, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NuD_Moon_Shadow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NuD_Moon_Brightness, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NuD_Moon_Size, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NuD_Wallpaper_Height, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NuD_Wallpaper_Width, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NuD_Wallpaper_Shadow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NuD_Wallpaper_Brightness, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NuD_Moon_Rotation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NuD_Moon_Age, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pan_SelectImages.ResumeLayout(False)
        Me.Pan_SelectImages.PerformLayout()
        Me.Pan_Default_Moon_Wallpaper.ResumeLayout(False)
        Me.Pan_Default_Moon_Wallpaper.PerformLayout()
        Me.Pan_Bottom_Preview.ResumeLayout(False)
        CType(Me.PicB_Preview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Ctm_Preview_Image.ResumeLayout(False)
        Me.Pan_Preview_Image_Please_Wait.ResumeLayout(False)
        Me.Pan_Preview_Image_Please_Wait.PerformLayout()
        Me.TabPage_Activities.ResumeLayout(False)
        Me.Pan_Information.ResumeLayout(False)
        Me.Pan_Information.PerformLayout()
        CType(Me.NuD_Log_File_Warning, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage_Settings.ResumeLayout(False)
        Me.TabPage_Settings.PerformLayout()
        Me.Pan_Settings_Language.ResumeLayout(False)
        Me.Pan_Settings_Language.PerformLayout()
        Me.Pan_Settings_GUI_Mode.ResumeLayout(False)
        Me.Pan_Settings_GUI_Mode.PerformLayout()
        Me.TabPage_Wallpaper.ResumeLayout(False)
        Me.TabPage_Tools.ResumeLayout(False)
        Me.TabPage_Help.ResumeLayout(False)
        Me.Pan_Disable_GUI.ResumeLayout(False)
        Me.Pan_Disable_GUI.PerformLayout()
        Me.SPC_Mainform.Panel1.ResumeLayout(False)
        Me.SPC_Mainform.Panel2.ResumeLayout(False)
        CType(Me.SPC_Mainform, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SPC_Mainform.ResumeLayout(False)
        Me.Pan_Tab_Auswahl.ResumeLayout(False)
        Me.Pan_Tab_Auswahl.PerformLayout()
        Me.Pan_Tab_Auswahl_Menus.ResumeLayout(False)
        Me.Pan_Tab_Auswahl_Menus.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
