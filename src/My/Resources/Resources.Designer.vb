Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Real_Moon_Phases_Wallpapers.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend ReadOnly Property About_MoonImage_Info() As String
            Get
                Return ResourceManager.GetString("About_MoonImage_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property About_MoonImage_Title() As String
            Get
                Return ResourceManager.GetString("About_MoonImage_Title", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Administrator() As String
            Get
                Return ResourceManager.GetString("Administrator", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Backup_Wallpaper_Info() As String
            Get
                Return ResourceManager.GetString("Backup_Wallpaper_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Btn_Cancel() As String
            Get
                Return ResourceManager.GetString("Btn_Cancel", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Btn_Clean_Log_File() As String
            Get
                Return ResourceManager.GetString("Btn_Clean_Log_File", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Btn_Clear_Log_File() As String
            Get
                Return ResourceManager.GetString("Btn_Clear_Log_File", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Btn_Close_Application() As String
            Get
                Return ResourceManager.GetString("Btn_Close_Application", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Btn_Ignore() As String
            Get
                Return ResourceManager.GetString("Btn_Ignore", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Btn_Load_Wallpaper() As String
            Get
                Return ResourceManager.GetString("Btn_Load_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Btn_No() As String
            Get
                Return ResourceManager.GetString("Btn_No", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Btn_OK() As String
            Get
                Return ResourceManager.GetString("Btn_OK", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Btn_Reload_Image() As String
            Get
                Return ResourceManager.GetString("Btn_Reload_Image", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Btn_Reload_Log_File() As String
            Get
                Return ResourceManager.GetString("Btn_Reload_Log_File", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Btn_Retry() As String
            Get
                Return ResourceManager.GetString("Btn_Retry", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Btn_Save_Changes() As String
            Get
                Return ResourceManager.GetString("Btn_Save_Changes", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Btn_Set_As_Wallpaper() As String
            Get
                Return ResourceManager.GetString("Btn_Set_As_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Btn_Size_From_Screen() As String
            Get
                Return ResourceManager.GetString("Btn_Size_From_Screen", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Btn_Update_Moon_Display() As String
            Get
                Return ResourceManager.GetString("Btn_Update_Moon_Display", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Btn_Update_Wallpaper_List() As String
            Get
                Return ResourceManager.GetString("Btn_Update_Wallpaper_List", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Btn_Yes() As String
            Get
                Return ResourceManager.GetString("Btn_Yes", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Button_All() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Button_All", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Button_All_Disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Button_All_Disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Button_Discard_ChangeAll() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Button_Discard_ChangeAll", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Button_Discard_ChangeAll_Disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Button_Discard_ChangeAll_Disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Button_Folder() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Button_Folder", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Button_Image_Delete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Button_Image_Delete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Button_Image_Delete_Disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Button_Image_Delete_Disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Button_Image_Edit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Button_Image_Edit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Button_Image_Edit_Disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Button_Image_Edit_Disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Button_Image_First() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Button_Image_First", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Button_Image_First_Disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Button_Image_First_Disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Button_Image_Last() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Button_Image_Last", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Button_Image_Last_Disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Button_Image_Last_Disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Button_Image_Mirror_Horizontal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Button_Image_Mirror_Horizontal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Button_Image_Mirror_Horizontal_Disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Button_Image_Mirror_Horizontal_Disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Button_Image_Mirror_Vertical() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Button_Image_Mirror_Vertical", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Button_Image_Mirror_Vertical_Disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Button_Image_Mirror_Vertical_Disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Button_Image_Next() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Button_Image_Next", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Button_Image_Next_Disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Button_Image_Next_Disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Button_Image_Previous() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Button_Image_Previous", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Button_Image_Previous_Disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Button_Image_Previous_Disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Button_Image_Refresh() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Button_Image_Refresh", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Button_Image_Refresh_Disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Button_Image_Refresh_Disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Button_Image_Rename() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Button_Image_Rename", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Button_Image_Rename_Disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Button_Image_Rename_Disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Button_Moon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Button_Moon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Button_Moon_Disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Button_Moon_Disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Button_Select_Folder() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Button_Select_Folder", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ButtonRightClick() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("ButtonRightClick", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property Chb_AutoUpdate() As String
            Get
                Return ResourceManager.GetString("Chb_AutoUpdate", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chb_Moon_Age() As String
            Get
                Return ResourceManager.GetString("Chb_Moon_Age", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chb_Moon_Age_Manual() As String
            Get
                Return ResourceManager.GetString("Chb_Moon_Age_Manual", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chb_Moon_Age_Switch() As String
            Get
                Return ResourceManager.GetString("Chb_Moon_Age_Switch", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chb_Moon_Age_Value() As String
            Get
                Return ResourceManager.GetString("Chb_Moon_Age_Value", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chb_Moon_Rotation() As String
            Get
                Return ResourceManager.GetString("Chb_Moon_Rotation", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chb_Moon_Rotation_Manual() As String
            Get
                Return ResourceManager.GetString("Chb_Moon_Rotation_Manual", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chb_Moon_Rotation_Switch() As String
            Get
                Return ResourceManager.GetString("Chb_Moon_Rotation_Switch", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chb_Moon_Rotation_Value() As String
            Get
                Return ResourceManager.GetString("Chb_Moon_Rotation_Value", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chb_Select_Background_Image() As String
            Get
                Return ResourceManager.GetString("Chb_Select_Background_Image", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Chb_Use_Interval_Timer_Change() As String
            Get
                Return ResourceManager.GetString("Chb_Use_Interval_Timer_Change", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Choose_Next() As String
            Get
                Return ResourceManager.GetString("Choose_Next", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Choose_Previous() As String
            Get
                Return ResourceManager.GetString("Choose_Previous", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Choose_Random() As String
            Get
                Return ResourceManager.GetString("Choose_Random", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Cob_Default_Moon_Wallpaper_Image_1() As String
            Get
                Return ResourceManager.GetString("Cob_Default_Moon_Wallpaper_Image_1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Cob_Default_Moon_Wallpaper_Image_2() As String
            Get
                Return ResourceManager.GetString("Cob_Default_Moon_Wallpaper_Image_2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Cob_Default_Moon_Wallpaper_Image_3() As String
            Get
                Return ResourceManager.GetString("Cob_Default_Moon_Wallpaper_Image_3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Cob_Default_Moon_Wallpaper_Image_4() As String
            Get
                Return ResourceManager.GetString("Cob_Default_Moon_Wallpaper_Image_4", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Cob_Default_Moon_Wallpaper_Manual_Selection() As String
            Get
                Return ResourceManager.GetString("Cob_Default_Moon_Wallpaper_Manual_Selection", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Cob_Intervall_Default_Wallpaper() As String
            Get
                Return ResourceManager.GetString("Cob_Intervall_Default_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Cob_Intervall_Wallpaper_Next() As String
            Get
                Return ResourceManager.GetString("Cob_Intervall_Wallpaper_Next", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Cob_Intervall_Wallpaper_Previous() As String
            Get
                Return ResourceManager.GetString("Cob_Intervall_Wallpaper_Previous", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Cob_Intervall_Wallpaper_Random() As String
            Get
                Return ResourceManager.GetString("Cob_Intervall_Wallpaper_Random", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Cob_Timer_Also_Default_Moon_Wallpaper() As String
            Get
                Return ResourceManager.GetString("Cob_Timer_Also_Default_Moon_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Cob_Timer_Also_Next_Wallpaper() As String
            Get
                Return ResourceManager.GetString("Cob_Timer_Also_Next_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Cob_Timer_Also_Previous_Wallpaper() As String
            Get
                Return ResourceManager.GetString("Cob_Timer_Also_Previous_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Cob_Timer_Also_Random_Wallpaper() As String
            Get
                Return ResourceManager.GetString("Cob_Timer_Also_Random_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Cob_Timer_Only_Moon() As String
            Get
                Return ResourceManager.GetString("Cob_Timer_Only_Moon", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ColorDialog_Preview_Background() As String
            Get
                Return ResourceManager.GetString("ColorDialog_Preview_Background", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Common_Cancel() As String
            Get
                Return ResourceManager.GetString("Common_Cancel", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Common_Default_Moon_Wallpaper() As String
            Get
                Return ResourceManager.GetString("Common_Default_Moon_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Common_With() As String
            Get
                Return ResourceManager.GetString("Common_With", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Ctm_Preview_Image_Moon_Location_With_Left_Mouse() As String
            Get
                Return ResourceManager.GetString("Ctm_Preview_Image_Moon_Location_With_Left_Mouse", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Ctm_Preview_Image_Set_As_Default_Moon_Wallpaper() As String
            Get
                Return ResourceManager.GetString("Ctm_Preview_Image_Set_As_Default_Moon_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Ctm_Preview_Image_Set_Origin_Default_Moon_Wallpaper() As String
            Get
                Return ResourceManager.GetString("Ctm_Preview_Image_Set_Origin_Default_Moon_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Ctm_SystemTraySymbol_Restore_App() As String
            Get
                Return ResourceManager.GetString("Ctm_SystemTraySymbol_Restore_App", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Default_Moon_Background_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Default_Moon_Background_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Default_Moon_Background_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Default_Moon_Background_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Default_Moon_Background_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Default_Moon_Background_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Default_Moon_Background_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Default_Moon_Background_4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Error_AdministratorRights() As String
            Get
                Return ResourceManager.GetString("Error_AdministratorRights", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Background_Image_Cant_Opened() As String
            Get
                Return ResourceManager.GetString("Error_Background_Image_Cant_Opened", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Background_Image_Not_Found() As String
            Get
                Return ResourceManager.GetString("Error_Background_Image_Not_Found", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Backup_Wallpaper() As String
            Get
                Return ResourceManager.GetString("Error_Backup_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Backup_Wallpaper_Path_Not_Found() As String
            Get
                Return ResourceManager.GetString("Error_Backup_Wallpaper_Path_Not_Found", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Backup_Wallpaper_RegKey_Not_Found() As String
            Get
                Return ResourceManager.GetString("Error_Backup_Wallpaper_RegKey_Not_Found", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Common_Moon_Images_Missing() As String
            Get
                Return ResourceManager.GetString("Error_Common_Moon_Images_Missing", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Config_File_Not_Exists() As String
            Get
                Return ResourceManager.GetString("Error_Config_File_Not_Exists", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Construct_Default_Image_Title() As String
            Get
                Return ResourceManager.GetString("Error_Construct_Default_Image_Title", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Default_Moon_Image_Background_Image_Info() As String
            Get
                Return ResourceManager.GetString("Error_Default_Moon_Image_Background_Image_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Default_Moon_Image_Moon_Image_Info() As String
            Get
                Return ResourceManager.GetString("Error_Default_Moon_Image_Moon_Image_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Deleting_Source_Folder() As String
            Get
                Return ResourceManager.GetString("Error_Deleting_Source_Folder", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Discard_ChangesAll_Images_To_Control_Setting_Info() As String
            Get
                Return ResourceManager.GetString("Error_Discard_ChangesAll_Images_To_Control_Setting_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Drive_Not_Available() As String
            Get
                Return ResourceManager.GetString("Error_Drive_Not_Available", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_File_Can_Not_Be_Read_Info() As String
            Get
                Return ResourceManager.GetString("Error_File_Can_Not_Be_Read_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_File_Can_Not_Be_Read_Title() As String
            Get
                Return ResourceManager.GetString("Error_File_Can_Not_Be_Read_Title", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_File_Can_Not_Be_Written_Info() As String
            Get
                Return ResourceManager.GetString("Error_File_Can_Not_Be_Written_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_File_Can_Not_Be_Written_Title() As String
            Get
                Return ResourceManager.GetString("Error_File_Can_Not_Be_Written_Title", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_File_Not_Found_Info() As String
            Get
                Return ResourceManager.GetString("Error_File_Not_Found_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Folder_Can_Not_Be_Created_Title() As String
            Get
                Return ResourceManager.GetString("Error_Folder_Can_Not_Be_Created_Title", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Folder_Can_Not_Be_Deleted_Title() As String
            Get
                Return ResourceManager.GetString("Error_Folder_Can_Not_Be_Deleted_Title", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Folder_Cannot_Be_Created_Info() As String
            Get
                Return ResourceManager.GetString("Error_Folder_Cannot_Be_Created_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Folder_Cannot_Be_Deleted_Info() As String
            Get
                Return ResourceManager.GetString("Error_Folder_Cannot_Be_Deleted_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Moving_File() As String
            Get
                Return ResourceManager.GetString("Error_Moving_File", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_No_Image_Editor_Defined_Info() As String
            Get
                Return ResourceManager.GetString("Error_No_Image_Editor_Defined_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_No_Image_Editor_Defined_Title() As String
            Get
                Return ResourceManager.GetString("Error_No_Image_Editor_Defined_Title", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_No_Images_in_Archive() As String
            Get
                Return ResourceManager.GetString("Error_No_Images_in_Archive", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_PDF_Example_Images_Open_Exception() As String
            Get
                Return ResourceManager.GetString("Error_PDF_Example_Images_Open_Exception", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_PDF_Example_Images_Open_FileNotFound() As String
            Get
                Return ResourceManager.GetString("Error_PDF_Example_Images_Open_FileNotFound", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_PDF_Manual_Name_Open_Exception() As String
            Get
                Return ResourceManager.GetString("Error_PDF_Manual_Name_Open_Exception", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_PDF_Manual_Name_Open_FileNotFound() As String
            Get
                Return ResourceManager.GetString("Error_PDF_Manual_Name_Open_FileNotFound", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Preview_Background_Image_Info() As String
            Get
                Return ResourceManager.GetString("Error_Preview_Background_Image_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Preview_Image_Title() As String
            Get
                Return ResourceManager.GetString("Error_Preview_Image_Title", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Preview_Moon_Image_Info() As String
            Get
                Return ResourceManager.GetString("Error_Preview_Moon_Image_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Rename_Image_File_Exists_Info() As String
            Get
                Return ResourceManager.GetString("Error_Rename_Image_File_Exists_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Rename_Image_Info() As String
            Get
                Return ResourceManager.GetString("Error_Rename_Image_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Rename_Image_Title() As String
            Get
                Return ResourceManager.GetString("Error_Rename_Image_Title", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Resource_Not_Found() As String
            Get
                Return ResourceManager.GetString("Error_Resource_Not_Found", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Restore_Wallpaper_Exception() As String
            Get
                Return ResourceManager.GetString("Error_Restore_Wallpaper_Exception", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Restore_Wallpaper_NotExist() As String
            Get
                Return ResourceManager.GetString("Error_Restore_Wallpaper_NotExist", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Save_LogFile_DirEmpty() As String
            Get
                Return ResourceManager.GetString("Error_Save_LogFile_DirEmpty", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Save_LogFile_DirNotFound() As String
            Get
                Return ResourceManager.GetString("Error_Save_LogFile_DirNotFound", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Save_Values_To_Json_Info() As String
            Get
                Return ResourceManager.GetString("Error_Save_Values_To_Json_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Save_Values_To_Json_Title() As String
            Get
                Return ResourceManager.GetString("Error_Save_Values_To_Json_Title", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Saving_New_Wallpaper_To_Temp() As String
            Get
                Return ResourceManager.GetString("Error_Saving_New_Wallpaper_To_Temp", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Saving_Wallpaper_Json() As String
            Get
                Return ResourceManager.GetString("Error_Saving_Wallpaper_Json", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Set_Wallpaper_Exception() As String
            Get
                Return ResourceManager.GetString("Error_Set_Wallpaper_Exception", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Source_Folder_Not_Found() As String
            Get
                Return ResourceManager.GetString("Error_Source_Folder_Not_Found", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Start_With_User_Rights() As String
            Get
                Return ResourceManager.GetString("Error_Start_With_User_Rights", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Target_Folder_May_Not_In_Source_Folder() As String
            Get
                Return ResourceManager.GetString("Error_Target_Folder_May_Not_In_Source_Folder", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Task_Can_Not_Be_Started() As String
            Get
                Return ResourceManager.GetString("Error_Task_Can_Not_Be_Started", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Unassigned() As String
            Get
                Return ResourceManager.GetString("Error_Unassigned", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Update_Moon_Image_Exception() As String
            Get
                Return ResourceManager.GetString("Error_Update_Moon_Image_Exception", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Update_Moon_Image_Source_File_NotFound() As String
            Get
                Return ResourceManager.GetString("Error_Update_Moon_Image_Source_File_NotFound", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Update_Moon_Image_Target_Folder_NotFound() As String
            Get
                Return ResourceManager.GetString("Error_Update_Moon_Image_Target_Folder_NotFound", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Wallpaper_Background_Image_Info() As String
            Get
                Return ResourceManager.GetString("Error_Wallpaper_Background_Image_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Wallpaper_Image_Archive_Not_Found_Info() As String
            Get
                Return ResourceManager.GetString("Error_Wallpaper_Image_Archive_Not_Found_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Wallpaper_Image_Archive_Not_Found_Title() As String
            Get
                Return ResourceManager.GetString("Error_Wallpaper_Image_Archive_Not_Found_Title", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Wallpaper_Image_Title() As String
            Get
                Return ResourceManager.GetString("Error_Wallpaper_Image_Title", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Wallpaper_Moon_Image_Info() As String
            Get
                Return ResourceManager.GetString("Error_Wallpaper_Moon_Image_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Error_Wallpaper_Not_Exists_In_Archive() As String
            Get
                Return ResourceManager.GetString("Error_Wallpaper_Not_Exists_In_Archive", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Image() As String
            Get
                Return ResourceManager.GetString("Image", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Image_Resource_Is_No_Bitmap() As String
            Get
                Return ResourceManager.GetString("Image_Resource_Is_No_Bitmap", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Image_Resource_Not_Found() As String
            Get
                Return ResourceManager.GetString("Image_Resource_Not_Found", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Info_Activate_Running_Instance() As String
            Get
                Return ResourceManager.GetString("Info_Activate_Running_Instance", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Info_Change_All() As String
            Get
                Return ResourceManager.GetString("Info_Change_All", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Info_Flip_No() As String
            Get
                Return ResourceManager.GetString("Info_Flip_No", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Info_Flip_Yes() As String
            Get
                Return ResourceManager.GetString("Info_Flip_Yes", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Info_Move_Directory() As String
            Get
                Return ResourceManager.GetString("Info_Move_Directory", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Info_Please_Wait() As String
            Get
                Return ResourceManager.GetString("Info_Please_Wait", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Info_Please_Wait_Application_Start() As String
            Get
                Return ResourceManager.GetString("Info_Please_Wait_Application_Start", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Info_Please_Wait_Changing_Image_Settings_Changed() As String
            Get
                Return ResourceManager.GetString("Info_Please_Wait_Changing_Image_Settings_Changed", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Info_Please_Wait_Changing_Image_Settings_Created() As String
            Get
                Return ResourceManager.GetString("Info_Please_Wait_Changing_Image_Settings_Created", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Info_Please_Wait_Changing_Image_Settings_Error() As String
            Get
                Return ResourceManager.GetString("Info_Please_Wait_Changing_Image_Settings_Error", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Info_Please_Wait_Changing_Image_Settings_Info() As String
            Get
                Return ResourceManager.GetString("Info_Please_Wait_Changing_Image_Settings_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Info_Please_Wait_Changing_Image_Settings_Log_Error() As String
            Get
                Return ResourceManager.GetString("Info_Please_Wait_Changing_Image_Settings_Log_Error", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Info_Please_Wait_Changing_Image_Settings_Log_Info() As String
            Get
                Return ResourceManager.GetString("Info_Please_Wait_Changing_Image_Settings_Log_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Info_Please_Wait_Changing_Image_Settings_Remains() As String
            Get
                Return ResourceManager.GetString("Info_Please_Wait_Changing_Image_Settings_Remains", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Info_Please_Wait_GUI_Language() As String
            Get
                Return ResourceManager.GetString("Info_Please_Wait_GUI_Language", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Info_Please_Wait_GUI_Update() As String
            Get
                Return ResourceManager.GetString("Info_Please_Wait_GUI_Update", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Info_Please_Wait_Loading_Log_File() As String
            Get
                Return ResourceManager.GetString("Info_Please_Wait_Loading_Log_File", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Interval() As String
            Get
                Return ResourceManager.GetString("Interval", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Background_Image() As String
            Get
                Return ResourceManager.GetString("Lab_Background_Image", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Brightness() As String
            Get
                Return ResourceManager.GetString("Lab_Brightness", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Current_Moon_Resource_Name() As String
            Get
                Return ResourceManager.GetString("Lab_Current_Moon_Resource_Name", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Current_Wallpaper_Folder() As String
            Get
                Return ResourceManager.GetString("Lab_Current_Wallpaper_Folder", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Current_Wallpaper_Name() As String
            Get
                Return ResourceManager.GetString("Lab_Current_Wallpaper_Name", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Default_Moon_Wallpaper() As String
            Get
                Return ResourceManager.GetString("Lab_Default_Moon_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Fast_Setting() As String
            Get
                Return ResourceManager.GetString("Lab_Fast_Setting", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_GUI_Update_App_Interval_Minutes() As String
            Get
                Return ResourceManager.GetString("Lab_GUI_Update_App_Interval_Minutes", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Image_Default_Moon_Image_Background() As String
            Get
                Return ResourceManager.GetString("Lab_Image_Default_Moon_Image_Background", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Interval_Timer_Change_Timer() As String
            Get
                Return ResourceManager.GetString("Lab_Interval_Timer_Change_Timer", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Latitude_Degrees() As String
            Get
                Return ResourceManager.GetString("Lab_Latitude_Degrees", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Log() As String
            Get
                Return ResourceManager.GetString("Lab_Log", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Log_File_Contains_Entries() As String
            Get
                Return ResourceManager.GetString("Lab_Log_File_Contains_Entries", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Log_File_NoWarning() As String
            Get
                Return ResourceManager.GetString("Lab_Log_File_NoWarning", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Log_File_Warning() As String
            Get
                Return ResourceManager.GetString("Lab_Log_File_Warning", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Longitude_Degrees() As String
            Get
                Return ResourceManager.GetString("Lab_Longitude_Degrees", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Moon() As String
            Get
                Return ResourceManager.GetString("Lab_Moon", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Moon_Coordinates() As String
            Get
                Return ResourceManager.GetString("Lab_Moon_Coordinates", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Moon_Coordinates_Latitude() As String
            Get
                Return ResourceManager.GetString("Lab_Moon_Coordinates_Latitude", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Moon_Coordinates_Longitude() As String
            Get
                Return ResourceManager.GetString("Lab_Moon_Coordinates_Longitude", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Moon_Flip_Horizontal() As String
            Get
                Return ResourceManager.GetString("Lab_Moon_Flip_Horizontal", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Moon_Flip_Vertical() As String
            Get
                Return ResourceManager.GetString("Lab_Moon_Flip_Vertical", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Moon_Hue() As String
            Get
                Return ResourceManager.GetString("Lab_Moon_Hue", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Moon_Location_X() As String
            Get
                Return ResourceManager.GetString("Lab_Moon_Location_X", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Moon_Location_Y() As String
            Get
                Return ResourceManager.GetString("Lab_Moon_Location_Y", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Moon_Size() As String
            Get
                Return ResourceManager.GetString("Lab_Moon_Size", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Moonimages_Folder() As String
            Get
                Return ResourceManager.GetString("Lab_Moonimages_Folder", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Preview_Image_Please_Wait() As String
            Get
                Return ResourceManager.GetString("Lab_Preview_Image_Please_Wait", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Select_Background_Image() As String
            Get
                Return ResourceManager.GetString("Lab_Select_Background_Image", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Shadow() As String
            Get
                Return ResourceManager.GetString("Lab_Shadow", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Wallpaper_Height() As String
            Get
                Return ResourceManager.GetString("Lab_Wallpaper_Height", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Wallpaper_Width() As String
            Get
                Return ResourceManager.GetString("Lab_Wallpaper_Width", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Lab_Working_Folder() As String
            Get
                Return ResourceManager.GetString("Lab_Working_Folder", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_App() As String
            Get
                Return ResourceManager.GetString("Log_File_App", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_App_Closed() As String
            Get
                Return ResourceManager.GetString("Log_File_App_Closed", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_App_Restored() As String
            Get
                Return ResourceManager.GetString("Log_File_App_Restored", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_App_Started_By_Task() As String
            Get
                Return ResourceManager.GetString("Log_File_App_Started_By_Task", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_App_Started_By_Timer() As String
            Get
                Return ResourceManager.GetString("Log_File_App_Started_By_Timer", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Create_Background_Image_Change_Manual() As String
            Get
                Return ResourceManager.GetString("Log_File_Create_Background_Image_Change_Manual", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Create_Background_Image_Change_Not_Necessary() As String
            Get
                Return ResourceManager.GetString("Log_File_Create_Background_Image_Change_Not_Necessary", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Create_Background_Image_Change_Task() As String
            Get
                Return ResourceManager.GetString("Log_File_Create_Background_Image_Change_Task", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Create_Background_Image_Change_Timer() As String
            Get
                Return ResourceManager.GetString("Log_File_Create_Background_Image_Change_Timer", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Created_And_Saved_Current_Wallpaper() As String
            Get
                Return ResourceManager.GetString("Log_File_Created_And_Saved_Current_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Created_And_Saved_Current_Wallpaper_Error() As String
            Get
                Return ResourceManager.GetString("Log_File_Created_And_Saved_Current_Wallpaper_Error", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Created_And_Saved_Default_Wallpaper() As String
            Get
                Return ResourceManager.GetString("Log_File_Created_And_Saved_Default_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Created_And_Saved_Default_Wallpaper_Error() As String
            Get
                Return ResourceManager.GetString("Log_File_Created_And_Saved_Default_Wallpaper_Error", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Created_In_Preview() As String
            Get
                Return ResourceManager.GetString("Log_File_Created_In_Preview", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Created_In_Preview_Cause_Age_Change() As String
            Get
                Return ResourceManager.GetString("Log_File_Created_In_Preview_Cause_Age_Change", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Created_In_Preview_Due_Changes() As String
            Get
                Return ResourceManager.GetString("Log_File_Created_In_Preview_Due_Changes", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Created_In_Temp() As String
            Get
                Return ResourceManager.GetString("Log_File_Created_In_Temp", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Created_Moon_Image_Changed() As String
            Get
                Return ResourceManager.GetString("Log_File_Created_Moon_Image_Changed", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Created_Moon_Image_Unchanged() As String
            Get
                Return ResourceManager.GetString("Log_File_Created_Moon_Image_Unchanged", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Created_Not_Required() As String
            Get
                Return ResourceManager.GetString("Log_File_Created_Not_Required", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Created_Wallpaper_Change_DefaultMoonWallpaper() As String
            Get
                Return ResourceManager.GetString("Log_File_Created_Wallpaper_Change_DefaultMoonWallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Created_Wallpaper_Change_Done() As String
            Get
                Return ResourceManager.GetString("Log_File_Created_Wallpaper_Change_Done", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Created_Wallpaper_Change_Error_Defined() As String
            Get
                Return ResourceManager.GetString("Log_File_Created_Wallpaper_Change_Error_Defined", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Created_Wallpaper_Change_Error_Undefined() As String
            Get
                Return ResourceManager.GetString("Log_File_Created_Wallpaper_Change_Error_Undefined", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Created_Wallpaper_Change_Next() As String
            Get
                Return ResourceManager.GetString("Log_File_Created_Wallpaper_Change_Next", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Created_Wallpaper_Change_Previous() As String
            Get
                Return ResourceManager.GetString("Log_File_Created_Wallpaper_Change_Previous", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Created_Wallpaper_Change_Random() As String
            Get
                Return ResourceManager.GetString("Log_File_Created_Wallpaper_Change_Random", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Created_Wallpaper_Default_Image() As String
            Get
                Return ResourceManager.GetString("Log_File_Created_Wallpaper_Default_Image", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Delete_Image() As String
            Get
                Return ResourceManager.GetString("Log_File_Delete_Image", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Error_Config_Deserialize_Error() As String
            Get
                Return ResourceManager.GetString("Log_File_Error_Config_Deserialize_Error", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Error_Config_Not_Found() As String
            Get
                Return ResourceManager.GetString("Log_File_Error_Config_Not_Found", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Error_Config_Save_Error() As String
            Get
                Return ResourceManager.GetString("Log_File_Error_Config_Save_Error", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Error_New_Config() As String
            Get
                Return ResourceManager.GetString("Log_File_Error_New_Config", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_FileWatcher() As String
            Get
                Return ResourceManager.GetString("Log_File_FileWatcher", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Load_Current_Wallpaper() As String
            Get
                Return ResourceManager.GetString("Log_File_Load_Current_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Loaded_in_Preview() As String
            Get
                Return ResourceManager.GetString("Log_File_Loaded_in_Preview", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Manual() As String
            Get
                Return ResourceManager.GetString("Log_File_Manual", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Open_Image_In_External_App() As String
            Get
                Return ResourceManager.GetString("Log_File_Open_Image_In_External_App", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Preview_First_Wallpaper() As String
            Get
                Return ResourceManager.GetString("Log_File_Preview_First_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Preview_Image_Changed() As String
            Get
                Return ResourceManager.GetString("Log_File_Preview_Image_Changed", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Preview_Image_Settings_Error_Default() As String
            Get
                Return ResourceManager.GetString("Log_File_Preview_Image_Settings_Error_Default", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Preview_Image_Settings_Loaded() As String
            Get
                Return ResourceManager.GetString("Log_File_Preview_Image_Settings_Loaded", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Preview_Image_Settings_New_Default() As String
            Get
                Return ResourceManager.GetString("Log_File_Preview_Image_Settings_New_Default", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Preview_Image_Settings_Saved() As String
            Get
                Return ResourceManager.GetString("Log_File_Preview_Image_Settings_Saved", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Preview_Last_Wallpaper() As String
            Get
                Return ResourceManager.GetString("Log_File_Preview_Last_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Preview_Next_Wallpaper() As String
            Get
                Return ResourceManager.GetString("Log_File_Preview_Next_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Preview_Previous_Wallpaper() As String
            Get
                Return ResourceManager.GetString("Log_File_Preview_Previous_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Question_Hold_Entries() As String
            Get
                Return ResourceManager.GetString("Log_File_Question_Hold_Entries", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Question_Hold_Entries_Title() As String
            Get
                Return ResourceManager.GetString("Log_File_Question_Hold_Entries_Title", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Refresh_WallpaperList() As String
            Get
                Return ResourceManager.GetString("Log_File_Refresh_WallpaperList", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Reload_Image() As String
            Get
                Return ResourceManager.GetString("Log_File_Reload_Image", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Rename_File() As String
            Get
                Return ResourceManager.GetString("Log_File_Rename_File", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Save_Changes() As String
            Get
                Return ResourceManager.GetString("Log_File_Save_Changes", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Save_Wallpaper_From_Preview() As String
            Get
                Return ResourceManager.GetString("Log_File_Save_Wallpaper_From_Preview", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Set_Preview_As_Wallpaper() As String
            Get
                Return ResourceManager.GetString("Log_File_Set_Preview_As_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Set_Wallpaper_From_Preview() As String
            Get
                Return ResourceManager.GetString("Log_File_Set_Wallpaper_From_Preview", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Start_As_Administrator() As String
            Get
                Return ResourceManager.GetString("Log_File_Start_As_Administrator", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Start_As_User() As String
            Get
                Return ResourceManager.GetString("Log_File_Start_As_User", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Task() As String
            Get
                Return ResourceManager.GetString("Log_File_Task", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Timer() As String
            Get
                Return ResourceManager.GetString("Log_File_Timer", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Timer_All_Off() As String
            Get
                Return ResourceManager.GetString("Log_File_Timer_All_Off", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Timer_App_Off() As String
            Get
                Return ResourceManager.GetString("Log_File_Timer_App_Off", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Timer_App_On() As String
            Get
                Return ResourceManager.GetString("Log_File_Timer_App_On", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Timer_Task_Off() As String
            Get
                Return ResourceManager.GetString("Log_File_Timer_Task_Off", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Timer_Task_On() As String
            Get
                Return ResourceManager.GetString("Log_File_Timer_Task_On", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Log_File_Update_Moon_Display() As String
            Get
                Return ResourceManager.GetString("Log_File_Update_Moon_Display", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Logo_GalmeVan_Software_Rund() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Logo_GalmeVan_Software_Rund", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Logo_WeldeRio_Rund() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Logo_WeldeRio_Rund", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Main_DriveType0() As String
            Get
                Return ResourceManager.GetString("Main_DriveType0", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Main_DriveType1() As String
            Get
                Return ResourceManager.GetString("Main_DriveType1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Main_DriveType2() As String
            Get
                Return ResourceManager.GetString("Main_DriveType2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Main_DriveType3() As String
            Get
                Return ResourceManager.GetString("Main_DriveType3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Main_DriveType4() As String
            Get
                Return ResourceManager.GetString("Main_DriveType4", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Main_DriveType5() As String
            Get
                Return ResourceManager.GetString("Main_DriveType5", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Main_DriveType6() As String
            Get
                Return ResourceManager.GetString("Main_DriveType6", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Main_Filterlist_All() As String
            Get
                Return ResourceManager.GetString("Main_Filterlist_All", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Main_Filterlist00() As String
            Get
                Return ResourceManager.GetString("Main_Filterlist00", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Main_Filterlist01() As String
            Get
                Return ResourceManager.GetString("Main_Filterlist01", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Main_Filterlist02() As String
            Get
                Return ResourceManager.GetString("Main_Filterlist02", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Main_Filterlist04() As String
            Get
                Return ResourceManager.GetString("Main_Filterlist04", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Main_Filterlist08() As String
            Get
                Return ResourceManager.GetString("Main_Filterlist08", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Main_Filterlist0X() As String
            Get
                Return ResourceManager.GetString("Main_Filterlist0X", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Main_Filterlist16() As String
            Get
                Return ResourceManager.GetString("Main_Filterlist16", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Main_Filterlist32() As String
            Get
                Return ResourceManager.GetString("Main_Filterlist32", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Main_License_Rejected_Error() As String
            Get
                Return ResourceManager.GetString("Main_License_Rejected_Error", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Main_License_Rejected_Reason0() As String
            Get
                Return ResourceManager.GetString("Main_License_Rejected_Reason0", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Main_License_Rejected_Reason1() As String
            Get
                Return ResourceManager.GetString("Main_License_Rejected_Reason1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Main_License_Rejected_Reason2() As String
            Get
                Return ResourceManager.GetString("Main_License_Rejected_Reason2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Main_License_Rejected_Reason3() As String
            Get
                Return ResourceManager.GetString("Main_License_Rejected_Reason3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Main_License_Rejected_Reason4() As String
            Get
                Return ResourceManager.GetString("Main_License_Rejected_Reason4", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Main_License_Rejected_Reason5() As String
            Get
                Return ResourceManager.GetString("Main_License_Rejected_Reason5", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Main_Version_Shareware1() As String
            Get
                Return ResourceManager.GetString("Main_Version_Shareware1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Main_Version_Shareware2() As String
            Get
                Return ResourceManager.GetString("Main_Version_Shareware2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Main_Version_Shareware3() As String
            Get
                Return ResourceManager.GetString("Main_Version_Shareware3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Main_Version_Shareware4() As String
            Get
                Return ResourceManager.GetString("Main_Version_Shareware4", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Main_WaitingWindow_Release_Drive() As String
            Get
                Return ResourceManager.GetString("Main_WaitingWindow_Release_Drive", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Manual_Wallpaper_Change() As String
            Get
                Return ResourceManager.GetString("Manual_Wallpaper_Change", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mnu_Help_About() As String
            Get
                Return ResourceManager.GetString("Mnu_Help_About", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mnu_Help_Open_PDF() As String
            Get
                Return ResourceManager.GetString("Mnu_Help_Open_PDF", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mnu_Program_Also_Create_Default_Moon_Image() As String
            Get
                Return ResourceManager.GetString("Mnu_Program_Also_Create_Default_Moon_Image", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mnu_Program_Also_Create_Single_Moon_Image() As String
            Get
                Return ResourceManager.GetString("Mnu_Program_Also_Create_Single_Moon_Image", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mnu_Program_Close_App() As String
            Get
                Return ResourceManager.GetString("Mnu_Program_Close_App", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mnu_Program_GUI_Bright() As String
            Get
                Return ResourceManager.GetString("Mnu_Program_GUI_Bright", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mnu_Program_GUI_Dark() As String
            Get
                Return ResourceManager.GetString("Mnu_Program_GUI_Dark", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mnu_Program_GUI_System() As String
            Get
                Return ResourceManager.GetString("Mnu_Program_GUI_System", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mnu_Program_Hide_Menu_Bar() As String
            Get
                Return ResourceManager.GetString("Mnu_Program_Hide_Menu_Bar", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mnu_Program_Minimize_Into_Tray() As String
            Get
                Return ResourceManager.GetString("Mnu_Program_Minimize_Into_Tray", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mnu_Program_MinimizeAtX() As String
            Get
                Return ResourceManager.GetString("Mnu_Program_MinimizeAtX", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mnu_Program_Open_From_Systray_With_Single_Click() As String
            Get
                Return ResourceManager.GetString("Mnu_Program_Open_From_Systray_With_Single_Click", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mnu_Program_OpenFromSystray_LanguageDE() As String
            Get
                Return ResourceManager.GetString("Mnu_Program_OpenFromSystray_LanguageDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mnu_Program_OpenFromSystray_LanguageEN() As String
            Get
                Return ResourceManager.GetString("Mnu_Program_OpenFromSystray_LanguageEN", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mnu_Program_Settings_Autostart_All_Users() As String
            Get
                Return ResourceManager.GetString("Mnu_Program_Settings_Autostart_All_Users", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mnu_Program_Settings_Autostart_Current_User() As String
            Get
                Return ResourceManager.GetString("Mnu_Program_Settings_Autostart_Current_User", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mnu_Program_Settings_Start_As_Administrator() As String
            Get
                Return ResourceManager.GetString("Mnu_Program_Settings_Start_As_Administrator", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mnu_Program_Show_Menu_Bar() As String
            Get
                Return ResourceManager.GetString("Mnu_Program_Show_Menu_Bar", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mnu_Program_Show_Symbols_as_MoonPhases() As String
            Get
                Return ResourceManager.GetString("Mnu_Program_Show_Symbols_as_MoonPhases", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mnu_Program_Show_ToolTips() As String
            Get
                Return ResourceManager.GetString("Mnu_Program_Show_ToolTips", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mnu_Program_StartMinimized() As String
            Get
                Return ResourceManager.GetString("Mnu_Program_StartMinimized", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mnu_Program_Use_Log_File() As String
            Get
                Return ResourceManager.GetString("Mnu_Program_Use_Log_File", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mnu_Tools_Resize_All_Images() As String
            Get
                Return ResourceManager.GetString("Mnu_Tools_Resize_All_Images", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mnu_Windows_Wallpaper_Restore_Original_Wallpaper() As String
            Get
                Return ResourceManager.GetString("Mnu_Windows_Wallpaper_Restore_Original_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mnu_Windows_Wallpaper_RestoreWallpaper() As String
            Get
                Return ResourceManager.GetString("Mnu_Windows_Wallpaper_RestoreWallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mnu_Windows_Wallpaper_SaveWallpaper() As String
            Get
                Return ResourceManager.GetString("Mnu_Windows_Wallpaper_SaveWallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Moon_01() As String
            Get
                Return ResourceManager.GetString("Moon_01", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Moon_02() As String
            Get
                Return ResourceManager.GetString("Moon_02", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Moon_03() As String
            Get
                Return ResourceManager.GetString("Moon_03", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Moon_04() As String
            Get
                Return ResourceManager.GetString("Moon_04", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Moon_05() As String
            Get
                Return ResourceManager.GetString("Moon_05", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Moon_06() As String
            Get
                Return ResourceManager.GetString("Moon_06", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Moon_07() As String
            Get
                Return ResourceManager.GetString("Moon_07", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Moon_08() As String
            Get
                Return ResourceManager.GetString("Moon_08", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Moon_09() As String
            Get
                Return ResourceManager.GetString("Moon_09", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Moon_10() As String
            Get
                Return ResourceManager.GetString("Moon_10", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Moon_11() As String
            Get
                Return ResourceManager.GetString("Moon_11", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Moon_12() As String
            Get
                Return ResourceManager.GetString("Moon_12", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Moon_13() As String
            Get
                Return ResourceManager.GetString("Moon_13", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Moon_14() As String
            Get
                Return ResourceManager.GetString("Moon_14", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Moon_Data() As String
            Get
                Return ResourceManager.GetString("Moon_Data", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Moon_Details() As String
            Get
                Return ResourceManager.GetString("Moon_Details", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Moon_IsWaning() As String
            Get
                Return ResourceManager.GetString("Moon_IsWaning", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Moon_IsWaxing() As String
            Get
                Return ResourceManager.GetString("Moon_IsWaxing", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Moon_Next() As String
            Get
                Return ResourceManager.GetString("Moon_Next", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Moon_Next_Full_Moon() As String
            Get
                Return ResourceManager.GetString("Moon_Next_Full_Moon", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Moon_Next_New_Moon() As String
            Get
                Return ResourceManager.GetString("Moon_Next_New_Moon", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Moon_Rotation() As String
            Get
                Return ResourceManager.GetString("Moon_Rotation", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Moon_Status() As String
            Get
                Return ResourceManager.GetString("Moon_Status", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Moon_Symbol_Info() As String
            Get
                Return ResourceManager.GetString("Moon_Symbol_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PDF_Example_Images_Name() As String
            Get
                Return ResourceManager.GetString("PDF_Example_Images_Name", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PDF_Manual_Name() As String
            Get
                Return ResourceManager.GetString("PDF_Manual_Name", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Program_Information_Title() As String
            Get
                Return ResourceManager.GetString("Program_Information_Title", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Question_Clean_Log_File() As String
            Get
                Return ResourceManager.GetString("Question_Clean_Log_File", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Question_Clean_Log_File_Too_Large() As String
            Get
                Return ResourceManager.GetString("Question_Clean_Log_File_Too_Large", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Question_Clear_Log_File() As String
            Get
                Return ResourceManager.GetString("Question_Clear_Log_File", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Question_Delete_Image_Info() As String
            Get
                Return ResourceManager.GetString("Question_Delete_Image_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Question_Delete_Image_Title() As String
            Get
                Return ResourceManager.GetString("Question_Delete_Image_Title", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Question_Discard_ChangesAll_Images_To_Control_Setting_Info() As String
            Get
                Return ResourceManager.GetString("Question_Discard_ChangesAll_Images_To_Control_Setting_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Question_Move_Directory() As String
            Get
                Return ResourceManager.GetString("Question_Move_Directory", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Question_Move_Directory_Title() As String
            Get
                Return ResourceManager.GetString("Question_Move_Directory_Title", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Question_Preview_Changed_Default_Moon_Wallpaper_Info() As String
            Get
                Return ResourceManager.GetString("Question_Preview_Changed_Default_Moon_Wallpaper_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Question_Preview_Changed_Info() As String
            Get
                Return ResourceManager.GetString("Question_Preview_Changed_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Question_Preview_Changed_Info1() As String
            Get
                Return ResourceManager.GetString("Question_Preview_Changed_Info1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Question_Preview_Changed_Title() As String
            Get
                Return ResourceManager.GetString("Question_Preview_Changed_Title", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Question_Preview_Changed_Wallpaper_Archieve_Image_Info() As String
            Get
                Return ResourceManager.GetString("Question_Preview_Changed_Wallpaper_Archieve_Image_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Question_Reload_Preview_Image() As String
            Get
                Return ResourceManager.GetString("Question_Reload_Preview_Image", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Question_Reload_Preview_Image_Title() As String
            Get
                Return ResourceManager.GetString("Question_Reload_Preview_Image_Title", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Question_Rename_Image_Info() As String
            Get
                Return ResourceManager.GetString("Question_Rename_Image_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Question_Rename_Image_Title() As String
            Get
                Return ResourceManager.GetString("Question_Rename_Image_Title", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Question_Reset_Default_Moon_Image_Info() As String
            Get
                Return ResourceManager.GetString("Question_Reset_Default_Moon_Image_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Question_Reset_Default_Moon_Image_Title() As String
            Get
                Return ResourceManager.GetString("Question_Reset_Default_Moon_Image_Title", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Question_Select_Default_Moon_Image_Filter() As String
            Get
                Return ResourceManager.GetString("Question_Select_Default_Moon_Image_Filter", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Question_Select_Default_Moon_Wallpaper_Title() As String
            Get
                Return ResourceManager.GetString("Question_Select_Default_Moon_Wallpaper_Title", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Question_Set_All_Images_To_Control_Setting_Info_0() As String
            Get
                Return ResourceManager.GetString("Question_Set_All_Images_To_Control_Setting_Info_0", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Question_Set_All_Images_To_Control_Setting_Info_Offset() As String
            Get
                Return ResourceManager.GetString("Question_Set_All_Images_To_Control_Setting_Info_Offset", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Question_Set_All_Images_To_Control_Setting_Title() As String
            Get
                Return ResourceManager.GetString("Question_Set_All_Images_To_Control_Setting_Title", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Question_Use_Offset_Info() As String
            Get
                Return ResourceManager.GetString("Question_Use_Offset_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Question_Use_Offset_Title() As String
            Get
                Return ResourceManager.GetString("Question_Use_Offset_Title", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Question_Wallpaper_As_Default_Moon_Image_Info() As String
            Get
                Return ResourceManager.GetString("Question_Wallpaper_As_Default_Moon_Image_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Question_Wallpaper_As_Default_Moon_Image_Title() As String
            Get
                Return ResourceManager.GetString("Question_Wallpaper_As_Default_Moon_Image_Title", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Question_WorkingFolder_Changed_Title() As String
            Get
                Return ResourceManager.GetString("Question_WorkingFolder_Changed_Title", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Rab_Latitude_East() As String
            Get
                Return ResourceManager.GetString("Rab_Latitude_East", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Rab_Latitude_West() As String
            Get
                Return ResourceManager.GetString("Rab_Latitude_West", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Rab_Longitude_North() As String
            Get
                Return ResourceManager.GetString("Rab_Longitude_North", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Rab_Longitude_South() As String
            Get
                Return ResourceManager.GetString("Rab_Longitude_South", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Rab_Use_App_Timer() As String
            Get
                Return ResourceManager.GetString("Rab_Use_App_Timer", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Rab_Use_No_Timer() As String
            Get
                Return ResourceManager.GetString("Rab_Use_No_Timer", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Rab_Use_Task_Timer() As String
            Get
                Return ResourceManager.GetString("Rab_Use_Task_Timer", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Real_Moon_Phases_Wallpapers() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Real_Moon_Phases_Wallpapers", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property Real_Moon_Phases_Wallpapers_Grau() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Real_Moon_Phases_Wallpapers_Grau", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property Restart_Required_Title() As String
            Get
                Return ResourceManager.GetString("Restart_Required_Title", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Restart_With_Administrator_Privilegs_Menu_Question() As String
            Get
                Return ResourceManager.GetString("Restart_With_Administrator_Privilegs_Menu_Question", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Restart_With_Administrator_Privilegs_Question() As String
            Get
                Return ResourceManager.GetString("Restart_With_Administrator_Privilegs_Question", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Restart_With_Administrator_Privilegs_Title() As String
            Get
                Return ResourceManager.GetString("Restart_With_Administrator_Privilegs_Title", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Restart_With_User_Privilegs_Menu_Question() As String
            Get
                Return ResourceManager.GetString("Restart_With_User_Privilegs_Menu_Question", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Restore_Wallpaper_Info() As String
            Get
                Return ResourceManager.GetString("Restore_Wallpaper_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Sanduhr() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Sanduhr", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Select_Image_Editor() As String
            Get
                Return ResourceManager.GetString("Select_Image_Editor", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Select_Images_Archive_Folder() As String
            Get
                Return ResourceManager.GetString("Select_Images_Archive_Folder", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Select_LogFile_Folder() As String
            Get
                Return ResourceManager.GetString("Select_LogFile_Folder", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Select_Working_Folder() As String
            Get
                Return ResourceManager.GetString("Select_Working_Folder", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Set_Wallpaper_NotRequired() As String
            Get
                Return ResourceManager.GetString("Set_Wallpaper_NotRequired", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Set_Wallpaper_Success() As String
            Get
                Return ResourceManager.GetString("Set_Wallpaper_Success", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Tab_Page_Activities() As String
            Get
                Return ResourceManager.GetString("Tab_Page_Activities", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Tab_Page_Application() As String
            Get
                Return ResourceManager.GetString("Tab_Page_Application", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Tab_Page_Help() As String
            Get
                Return ResourceManager.GetString("Tab_Page_Help", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Tab_Page_Preview() As String
            Get
                Return ResourceManager.GetString("Tab_Page_Preview", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Tab_Page_Program() As String
            Get
                Return ResourceManager.GetString("Tab_Page_Program", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Tab_Page_Tools() As String
            Get
                Return ResourceManager.GetString("Tab_Page_Tools", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Tab_Page_Wallpaper() As String
            Get
                Return ResourceManager.GetString("Tab_Page_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TaskScheduler_Task_Description() As String
            Get
                Return ResourceManager.GetString("TaskScheduler_Task_Description", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TaskScheduler_Task_Name() As String
            Get
                Return ResourceManager.GetString("TaskScheduler_Task_Name", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Timer_Update_Interval_Timer_Count() As String
            Get
                Return ResourceManager.GetString("Timer_Update_Interval_Timer_Count", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Timer_Update_Interval_Timer_Next() As String
            Get
                Return ResourceManager.GetString("Timer_Update_Interval_Timer_Next", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Timer_Update_Minutes() As String
            Get
                Return ResourceManager.GetString("Timer_Update_Minutes", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Tools_Resize_Image_Alignment_Landscape() As String
            Get
                Return ResourceManager.GetString("Tools_Resize_Image_Alignment_Landscape", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Tools_Resize_Image_Alignment_Portrait() As String
            Get
                Return ResourceManager.GetString("Tools_Resize_Image_Alignment_Portrait", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Tools_Resize_Image_Error() As String
            Get
                Return ResourceManager.GetString("Tools_Resize_Image_Error", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Tools_Resize_Image_Finish() As String
            Get
                Return ResourceManager.GetString("Tools_Resize_Image_Finish", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Tools_Resize_Image_Info() As String
            Get
                Return ResourceManager.GetString("Tools_Resize_Image_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Tools_Resize_Image_Log_Info() As String
            Get
                Return ResourceManager.GetString("Tools_Resize_Image_Log_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Tools_Resize_Image_Log_No() As String
            Get
                Return ResourceManager.GetString("Tools_Resize_Image_Log_No", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Tools_Resize_Image_Log_Yes() As String
            Get
                Return ResourceManager.GetString("Tools_Resize_Image_Log_Yes", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Tools_Resize_Image_No() As String
            Get
                Return ResourceManager.GetString("Tools_Resize_Image_No", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Tools_Resize_Image_Yes() As String
            Get
                Return ResourceManager.GetString("Tools_Resize_Image_Yes", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Tools_Resize_Images_Question() As String
            Get
                Return ResourceManager.GetString("Tools_Resize_Images_Question", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Tools_Resize_Images_Question_Title() As String
            Get
                Return ResourceManager.GetString("Tools_Resize_Images_Question_Title", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Btn_Change_All() As String
            Get
                Return ResourceManager.GetString("ToolTip_Btn_Change_All", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Btn_Clean_Log_File() As String
            Get
                Return ResourceManager.GetString("ToolTip_Btn_Clean_Log_File", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Btn_Clear_Log_File() As String
            Get
                Return ResourceManager.GetString("ToolTip_Btn_Clear_Log_File", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Btn_Default_Moon_Image_Default_Moon_Image() As String
            Get
                Return ResourceManager.GetString("ToolTip_Btn_Default_Moon_Image_Default_Moon_Image", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Btn_Default_Moon_Image_Wallpaper_Image_Archive() As String
            Get
                Return ResourceManager.GetString("ToolTip_Btn_Default_Moon_Image_Wallpaper_Image_Archive", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Btn_Discard_Change_All() As String
            Get
                Return ResourceManager.GetString("ToolTip_Btn_Discard_Change_All", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Btn_Flip_Background_Image_Horizontal() As String
            Get
                Return ResourceManager.GetString("ToolTip_Btn_Flip_Background_Image_Horizontal", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Btn_Flip_Background_Image_Vertical() As String
            Get
                Return ResourceManager.GetString("ToolTip_Btn_Flip_Background_Image_Vertical", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Btn_Flip_Moon_Image_Horizontal() As String
            Get
                Return ResourceManager.GetString("ToolTip_Btn_Flip_Moon_Image_Horizontal", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Btn_Flip_Moon_Image_Vertical() As String
            Get
                Return ResourceManager.GetString("ToolTip_Btn_Flip_Moon_Image_Vertical", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Btn_Get_Wallpaper() As String
            Get
                Return ResourceManager.GetString("ToolTip_Btn_Get_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Btn_Next_Wallpaper() As String
            Get
                Return ResourceManager.GetString("ToolTip_Btn_Next_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Btn_Preview_Delete_Image() As String
            Get
                Return ResourceManager.GetString("ToolTip_Btn_Preview_Delete_Image", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Btn_Preview_Edit_Image() As String
            Get
                Return ResourceManager.GetString("ToolTip_Btn_Preview_Edit_Image", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Btn_Preview_First_Wallpaper() As String
            Get
                Return ResourceManager.GetString("ToolTip_Btn_Preview_First_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Btn_Preview_Last_Wallpaper() As String
            Get
                Return ResourceManager.GetString("ToolTip_Btn_Preview_Last_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Btn_Preview_Next_Wallpaper() As String
            Get
                Return ResourceManager.GetString("ToolTip_Btn_Preview_Next_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Btn_Preview_Previous_Wallpaper() As String
            Get
                Return ResourceManager.GetString("ToolTip_Btn_Preview_Previous_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Tooltip_Btn_Preview_Rename_Image() As String
            Get
                Return ResourceManager.GetString("Tooltip_Btn_Preview_Rename_Image", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Btn_Previous_Wallpaper() As String
            Get
                Return ResourceManager.GetString("ToolTip_Btn_Previous_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Btn_Random_Wallpaper() As String
            Get
                Return ResourceManager.GetString("ToolTip_Btn_Random_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Btn_Reload_Image() As String
            Get
                Return ResourceManager.GetString("ToolTip_Btn_Reload_Image", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Btn_Reload_Log_File() As String
            Get
                Return ResourceManager.GetString("ToolTip_Btn_Reload_Log_File", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Btn_Save_Changes() As String
            Get
                Return ResourceManager.GetString("ToolTip_Btn_Save_Changes", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Btn_Select_Common_Wallpaper_Images_Folder() As String
            Get
                Return ResourceManager.GetString("ToolTip_Btn_Select_Common_Wallpaper_Images_Folder", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Btn_Select_Common_Working_Folder() As String
            Get
                Return ResourceManager.GetString("ToolTip_Btn_Select_Common_Working_Folder", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Btn_Set_Preview_As_Wallpaper() As String
            Get
                Return ResourceManager.GetString("ToolTip_Btn_Set_Preview_As_Wallpaper", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Btn_Set_Wallpaper_From_Preview() As String
            Get
                Return ResourceManager.GetString("ToolTip_Btn_Set_Wallpaper_From_Preview", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Btn_Update_Default_Moon_Image() As String
            Get
                Return ResourceManager.GetString("ToolTip_Btn_Update_Default_Moon_Image", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Btn_Update_Moon_Display() As String
            Get
                Return ResourceManager.GetString("ToolTip_Btn_Update_Moon_Display", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Btn_Update_Wallpaper_List() As String
            Get
                Return ResourceManager.GetString("ToolTip_Btn_Update_Wallpaper_List", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Chb_Moon_Age() As String
            Get
                Return ResourceManager.GetString("ToolTip_Chb_Moon_Age", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Chb_Moon_Rotation() As String
            Get
                Return ResourceManager.GetString("ToolTip_Chb_Moon_Rotation", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Chb_Select_Background_Image() As String
            Get
                Return ResourceManager.GetString("ToolTip_Chb_Select_Background_Image", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Chb_Use_Interval_Timer_Change() As String
            Get
                Return ResourceManager.GetString("ToolTip_Chb_Use_Interval_Timer_Change", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Chb_Use_Log_File() As String
            Get
                Return ResourceManager.GetString("ToolTip_Chb_Use_Log_File", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Cob_App_Timer() As String
            Get
                Return ResourceManager.GetString("ToolTip_Cob_App_Timer", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Cob_Interval_Timer_Change() As String
            Get
                Return ResourceManager.GetString("ToolTip_Cob_Interval_Timer_Change", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Cob_Task_Timer() As String
            Get
                Return ResourceManager.GetString("ToolTip_Cob_Task_Timer", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Cob_Wallpaper_List_Preview() As String
            Get
                Return ResourceManager.GetString("ToolTip_Cob_Wallpaper_List_Preview", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Coordinates() As String
            Get
                Return ResourceManager.GetString("ToolTip_Coordinates", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_HSc_Fast_Setting() As String
            Get
                Return ResourceManager.GetString("ToolTip_HSc_Fast_Setting", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_HSc_Info() As String
            Get
                Return ResourceManager.GetString("ToolTip_HSc_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_HScroll_Preview_Moon_Location() As String
            Get
                Return ResourceManager.GetString("ToolTip_HScroll_Preview_Moon_Location", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Lab_Tab_Application_Settings() As String
            Get
                Return ResourceManager.GetString("ToolTip_Lab_Tab_Application_Settings", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Lab_Tab_Image_Settings() As String
            Get
                Return ResourceManager.GetString("ToolTip_Lab_Tab_Image_Settings", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Lab_Tab_Informations() As String
            Get
                Return ResourceManager.GetString("ToolTip_Lab_Tab_Informations", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_NuD_Interval_Timer_Change() As String
            Get
                Return ResourceManager.GetString("ToolTip_NuD_Interval_Timer_Change", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_NuD_Log_File_Warning() As String
            Get
                Return ResourceManager.GetString("ToolTip_NuD_Log_File_Warning", resourceCulture)
            End Get
        End property
        
        Friend ReadOnly Property ToolTip_NuD_Moon_Age() As String
            Get
                Return ResourceManager.GetString("ToolTip_NuD_Moon_Age", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_NuD_Moon_Brightness() As String
            Get
                Return ResourceManager.GetString("ToolTip_NuD_Moon_Brightness", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_NuD_Moon_Hue() As String
            Get
                Return ResourceManager.GetString("ToolTip_NuD_Moon_Hue", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_NuD_Moon_Location_X() As String
            Get
                Return ResourceManager.GetString("ToolTip_NuD_Moon_Location_X", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_NuD_Moon_Location_Y() As String
            Get
                Return ResourceManager.GetString("ToolTip_NuD_Moon_Location_Y", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_NuD_Moon_Rotation() As String
            Get
                Return ResourceManager.GetString("ToolTip_NuD_Moon_Rotation", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_NuD_Moon_Shadow() As String
            Get
                Return ResourceManager.GetString("ToolTip_NuD_Moon_Shadow", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_NuD_Moon_Size() As String
            Get
                Return ResourceManager.GetString("ToolTip_NuD_Moon_Size", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Nud_Update_App_Interval() As String
            Get
                Return ResourceManager.GetString("ToolTip_Nud_Update_App_Interval", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Nud_Update_Task_Interval() As String
            Get
                Return ResourceManager.GetString("ToolTip_Nud_Update_Task_Interval", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_NuD_Wallpaper_Brightness() As String
            Get
                Return ResourceManager.GetString("ToolTip_NuD_Wallpaper_Brightness", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_NuD_Wallpaper_Height() As String
            Get
                Return ResourceManager.GetString("ToolTip_NuD_Wallpaper_Height", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_NuD_Wallpaper_Shadow() As String
            Get
                Return ResourceManager.GetString("ToolTip_NuD_Wallpaper_Shadow", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_NuD_Wallpaper_Width() As String
            Get
                Return ResourceManager.GetString("ToolTip_NuD_Wallpaper_Width", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Rab_Use_App_Timer() As String
            Get
                Return ResourceManager.GetString("ToolTip_Rab_Use_App_Timer", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Rab_Use_No_Timer() As String
            Get
                Return ResourceManager.GetString("ToolTip_Rab_Use_No_Timer", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Rab_Use_Task_Timer() As String
            Get
                Return ResourceManager.GetString("ToolTip_Rab_Use_Task_Timer", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Txb_Application_Status_Info() As String
            Get
                Return ResourceManager.GetString("ToolTip_Txb_Application_Status_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Txb_Common_Working_Folder() As String
            Get
                Return ResourceManager.GetString("ToolTip_Txb_Common_Working_Folder", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Txb_Copy_Moon_Image_Info() As String
            Get
                Return ResourceManager.GetString("ToolTip_Txb_Copy_Moon_Image_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Txb_Current_Moon_Resource_Name() As String
            Get
                Return ResourceManager.GetString("ToolTip_Txb_Current_Moon_Resource_Name", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Txb_Current_Moon_Rotation_Angle() As String
            Get
                Return ResourceManager.GetString("ToolTip_Txb_Current_Moon_Rotation_Angle", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Txb_Current_Wallpaper_Folder() As String
            Get
                Return ResourceManager.GetString("ToolTip_Txb_Current_Wallpaper_Folder", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Txb_Current_Wallpaper_Name() As String
            Get
                Return ResourceManager.GetString("ToolTip_Txb_Current_Wallpaper_Name", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Txb_Default_Moon_Image() As String
            Get
                Return ResourceManager.GetString("ToolTip_Txb_Default_Moon_Image", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Txb_Interval_Timer_Change() As String
            Get
                Return ResourceManager.GetString("ToolTip_Txb_Interval_Timer_Change", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Txb_LogFile() As String
            Get
                Return ResourceManager.GetString("ToolTip_Txb_LogFile", resourceCulture)
            End Get
        End property
        
        Friend ReadOnly Property ToolTip_Txb_Moon_Age() As String
            Get
                Return ResourceManager.GetString("ToolTip_Txb_Moon_Age", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Txb_Moon_Information() As String
            Get
                Return ResourceManager.GetString("ToolTip_Txb_Moon_Information", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Txb_Moon_Rotation() As String
            Get
                Return ResourceManager.GetString("ToolTip_Txb_Moon_Rotation", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Txb_Task_Timer_Interval() As String
            Get
                Return ResourceManager.GetString("ToolTip_Txb_Task_Timer_Interval", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Txb_Update_App_Interval() As String
            Get
                Return ResourceManager.GetString("ToolTip_Txb_Update_App_Interval", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Txb_Wallpaper_Copy_Info() As String
            Get
                Return ResourceManager.GetString("ToolTip_Txb_Wallpaper_Copy_Info", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_VScroll_Preview_Moon_Location() As String
            Get
                Return ResourceManager.GetString("ToolTip_VScroll_Preview_Moon_Location", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Txb_Current_Moon_Resource_Name() As String
            Get
                Return ResourceManager.GetString("Txb_Current_Moon_Resource_Name", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Wallpaper_Restore_Question() As String
            Get
                Return ResourceManager.GetString("Wallpaper_Restore_Question", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Wallpaper_Restore_Title() As String
            Get
                Return ResourceManager.GetString("Wallpaper_Restore_Title", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Wallpaper_Save_Question() As String
            Get
                Return ResourceManager.GetString("Wallpaper_Save_Question", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Wallpaper_Save_Title() As String
            Get
                Return ResourceManager.GetString("Wallpaper_Save_Title", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
