Imports System.Globalization
Imports Real_Moon_Phases_Wallpapers
Imports Xunit
Imports Res = Real_Moon_Phases_Wallpapers.My.Resources.Resources

''' <summary>
''' Checks the program's resource strings in German and English: that the generated properties
''' follow the Culture setting, that every format string listed in FormatArguments accepts the
''' argument count its callers pass, and that a few strings looked for in logs and task files are
''' the same in both languages and differ from each other.
''' </summary>
Public Class ResourceTests

    ''' <summary>
    ''' Each format string with the fewest arguments any of its callers passes.
    ''' </summary>
    Private Shared ReadOnly FormatArguments As New Dictionary(Of String, Integer) From {
            {"About_MoonImage_Info", 2}, {"About_MoonImage_Title", 1}, {"Backup_Wallpaper_Info", 1},
            {"Ctm_SystemTraySymbol_Restore_App", 1}, {"Error_Background_Image_Cant_Opened", 1},
            {"Error_Background_Image_Not_Found", 1}, {"Error_Backup_Wallpaper", 1},
            {"Error_Common_Moon_Images_Missing", 1}, {"Error_Default_Moon_Image_Background_Image_Info", 1},
            {"Error_Default_Moon_Image_Moon_Image_Info", 1}, {"Error_Deleting_Source_Folder", 2},
            {"Error_Drive_Not_Available", 1}, {"Error_File_Can_Not_Be_Read_Info", 2},
            {"Error_File_Can_Not_Be_Written_Info", 2}, {"Error_File_Not_Found_Info", 1},
            {"Error_Folder_Cannot_Be_Created_Info", 1}, {"Error_Moving_File", 2},
            {"Error_PDF_Example_Images_Open_Exception", 2}, {"Error_PDF_Example_Images_Open_FileNotFound", 1},
            {"Error_PDF_Manual_Name_Open_Exception", 2}, {"Error_PDF_Manual_Name_Open_FileNotFound", 1},
            {"Error_Preview_Background_Image_Info", 1}, {"Error_Rename_Image_File_Exists_Info", 2},
            {"Error_Rename_Image_Info", 3}, {"Error_Restore_Wallpaper_Exception", 1},
            {"Error_Restore_Wallpaper_NotExist", 1}, {"Error_Saving_New_Wallpaper_To_Temp", 2},
            {"Error_Saving_Wallpaper_Json", 2}, {"Error_Set_Wallpaper_Exception", 1},
            {"Error_Source_Folder_Not_Found", 1}, {"Error_Wallpaper_Background_Image_Info", 1},
            {"Error_Wallpaper_Image_Archive_Not_Found_Info", 2}, {"Error_Wallpaper_Not_Exists_In_Archive", 3},
            {"Info_Activate_Running_Instance", 1}, {"Info_Change_All", 1}, {"Info_Move_Directory", 2},
            {"Info_Please_Wait_Changing_Image_Settings_Error", 2}, {"Info_Please_Wait_Changing_Image_Settings_Info", 2},
            {"Info_Please_Wait_Changing_Image_Settings_Log_Error", 2},
            {"Info_Please_Wait_Changing_Image_Settings_Log_Info", 2}, {"Lab_Current_Wallpaper_Folder", 1},
            {"Lab_Log", 1}, {"Lab_Log_File_Contains_Entries", 2}, {"Lab_Select_Background_Image", 2},
            {"Log_File_Create_Background_Image_Change_Manual", 2},
            {"Log_File_Create_Background_Image_Change_Not_Necessary", 1},
            {"Log_File_Create_Background_Image_Change_Task", 2}, {"Log_File_Create_Background_Image_Change_Timer", 2},
            {"Log_File_Created_And_Saved_Current_Wallpaper", 1},
            {"Log_File_Created_And_Saved_Current_Wallpaper_Error", 1},
            {"Log_File_Created_And_Saved_Default_Wallpaper", 1},
            {"Log_File_Created_And_Saved_Default_Wallpaper_Error", 1}, {"Log_File_Created_In_Preview_Due_Changes", 1},
            {"Log_File_Created_In_Temp", 1}, {"Log_File_Created_Moon_Image_Changed", 2},
            {"Log_File_Created_Moon_Image_Unchanged", 2}, {"Log_File_Created_Wallpaper_Change_Done", 2},
            {"Log_File_Created_Wallpaper_Change_Error_Undefined", 1}, {"Log_File_Delete_Image", 1},
            {"Log_File_Error_Config_Deserialize_Error", 1}, {"Log_File_Error_Config_Not_Found", 1},
            {"Log_File_Error_Config_Save_Error", 1}, {"Log_File_Error_New_Config", 1}, {"Log_File_Loaded_in_Preview", 1},
            {"Log_File_Open_Image_In_External_App", 2}, {"Log_File_Preview_Image_Settings_Error_Default", 1},
            {"Log_File_Preview_Image_Settings_Loaded", 1}, {"Log_File_Preview_Image_Settings_New_Default", 1},
            {"Log_File_Preview_Image_Settings_Saved", 1}, {"Log_File_Rename_File", 2},
            {"Log_File_Save_Wallpaper_From_Preview", 1}, {"Log_File_Set_Preview_As_Wallpaper", 1},
            {"Log_File_Set_Wallpaper_From_Preview", 1}, {"Main_License_Rejected_Error", 2},
            {"Main_WaitingWindow_Release_Drive", 2}, {"Mnu_Help_About", 1}, {"Mnu_Help_Open_PDF", 1},
            {"Mnu_Program_Close_App", 1}, {"Moon_Next_Full_Moon", 4}, {"Moon_Next_New_Moon", 4}, {"Moon_Status", 15},
            {"Moon_Symbol_Info", 2}, {"Program_Information_Title", 1}, {"Question_Clean_Log_File", 2},
            {"Question_Clean_Log_File_Too_Large", 2}, {"Question_Delete_Image_Info", 2},
            {"Question_Discard_ChangesAll_Images_To_Control_Setting_Info", 1}, {"Question_Move_Directory", 2},
            {"Question_Preview_Changed_Info", 3}, {"Question_Preview_Changed_Info1", 2},
            {"Question_Reload_Preview_Image", 1}, {"Question_Rename_Image_Info", 1},
            {"Question_Set_All_Images_To_Control_Setting_Info_0", 3},
            {"Question_Set_All_Images_To_Control_Setting_Info_Offset", 3}, {"Restore_Wallpaper_Info", 1},
            {"Set_Wallpaper_Success", 1}, {"TaskScheduler_Task_Description", 1},
            {"Timer_Update_Interval_Timer_Count", 1}, {"Timer_Update_Minutes", 1}, {"ToolTip_HSc_Info", 5},
            {"Tools_Resize_Image_Error", 2}, {"Tools_Resize_Image_Finish", 4}, {"Tools_Resize_Image_Info", 6},
            {"Tools_Resize_Image_Log_Info", 4}, {"Tools_Resize_Image_Log_Yes", 2}, {"Tools_Resize_Image_Yes", 2},
            {"Tools_Resize_Images_Question", 4}, {"Wallpaper_Restore_Question", 1}, {"Wallpaper_Save_Question", 1}
        }

    <Fact>
    Public Sub Strings_FollowTheGuiLanguage()
        ' Res.Culture is shared by the whole test process, so it is saved here and put back in
        ' Finally. Other tests that read Res properties then keep their language even when an
        ' assertion here fails.
        Dim saved = Res.Culture
        Try
            Res.Culture = New CultureInfo("de")
            ' The generated property reads through ResourceManager with Res.Culture, so changing
            ' that one setting changes the returned text without touching the thread's culture.
            Assert.Equal("Abbrechen", Res.Btn_Cancel)
            Res.Culture = New CultureInfo("en")
            Assert.Equal("Cancel", Res.Btn_Cancel)
        Finally
            Res.Culture = saved
        End Try
    End Sub

    <Theory>
    <InlineData("de")>
    <InlineData("en")>
    Public Sub FormatStrings_AreFilledByTheirCallers(language As String)
        ' The same table is checked once per language, because a translation can add or drop
        ' placeholders on its own.
        Dim culture As New CultureInfo(language)
        For Each entry In FormatArguments
            Dim text = Res.ResourceManager.GetString(entry.Key, culture)
            ' Nothing means the key is found neither for this culture nor in its fallback
            ' resources. Passing the key as the message names it in the failure.
            Assert.False(text Is Nothing, entry.Key)
            ' Builds entry.Value distinct arguments. For example, 2 gives {"x0", "x1"}, so a text
            ' using {0} and {1} passes but one using {2} throws FormatException. Arguments the
            ' text never uses are allowed, so only placeholders beyond the count fail.
            Dim args = Enumerable.Range(0, entry.Value).Select(Function(i) CObj("x" & i)).ToArray()
            Try
                String.Format(text, args)
            Catch ex As FormatException
                ' Turns the exception into a failed assertion that names the key and the format
                ' error. The first bad key ends the loop for this language.
                Assert.True(False, entry.Key & ": " & ex.Message)
            End Try
        Next
    End Sub

    <Fact>
    Public Sub ComparedStrings_AreDistinctAndLanguageIndependent()
        ' Tests look for these texts in log lines, for example "Log_File_Task: …", and in the
        ' registered task file. A change of GUI language must therefore leave them as they are.
        Dim names = {"Log_File_App", "Log_File_Task", "Log_File_Timer", "Log_File_Manual", "TaskScheduler_Task_Name"}
        Dim de = names.Select(Function(n) Res.ResourceManager.GetString(n, New CultureInfo("de"))).ToArray()
        Dim en = names.Select(Function(n) Res.ResourceManager.GetString(n, New CultureInfo("en"))).ToArray()
        ' Assert.Equal on two arrays compares them element by element in order, so each name must
        ' give the same text in German and English.
        Assert.Equal(de, en)
        ' Five distinct texts for the five names means no two share a value. A log line written by
        ' the task can then never match the marker of the timer, the app or a manual change.
        Assert.Equal(names.Length, de.Distinct().Count())
    End Sub

End Class
