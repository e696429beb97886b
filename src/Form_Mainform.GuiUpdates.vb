' Keeps the main form's controls in step with the wallpaper list, the persisted configuration and
' the chosen timer type. Update_Buttons_Preview is the central switch: it derives one enabled
' state from whether any wallpapers are listed, applies it to the preview controls and hands it on
' to Update_Can_Change_All_Buttons_Enabled and Enable_Button_Load_Current_Wallpaper_In_Preview.
' Update_Timer_Panels sets up the timer area in the same way and then re-initialises the
' application timer. Several routines write values into App_Json_Config_Manager.Current and call
' Save at once, so a UI refresh can also change the stored settings. Show_Panel_Disable_GUI and
' Show_Text_In_Disable_GUI_Panel lay a full-size overlay panel with centred text over the form, or
' push it behind the other controls.
Imports System.IO

Partial Public Class Form_Mainform
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Chooses one of two resource texts depending on Log_File_Entries_Has_Warned. Only the text
  ''' chosen when the flag is set gets a trailing colon.
  ''' </summary>
  Public Sub Update_Log_File_Warning_Info()
    If Log_File_Entries_Has_Warned Then
      MainInstance.Lab_Log_File_Warning.Text = My.Resources.Resources.Lab_Log_File_NoWarning & ":"
    Else
      MainInstance.Lab_Log_File_Warning.Text = My.Resources.Resources.Lab_Log_File_Warning
    End If
  End Sub

  ''' <summary>
  ''' Does nothing when the main form does not exist or has been disposed, so it can be called
  ''' during start-up or shutdown without touching dead controls.
  ''' </summary>
  Public Sub Update_Textbox_Current_Wallpaper()
    If (MainInstance IsNot Nothing AndAlso Not MainInstance.IsDisposed) Then
      ' With at least one wallpaper listed, the box shows only the file name of the stored current
      ' wallpaper path. For example, "C:\Archive\a.jpg" is shown as "a.jpg".
      If WallpaperImagesList.Count > 0 Then
        MainInstance.Txb_Current_Wallpaper_Name.Text = Path.GetFileName(App_Json_Config_Manager.Current.Current_Wallpaper_Image_Source_Path)
      Else
        ' With an empty list, the stored preview path is cleared and written to disk before the
        ' text box is blanked.
        App_Json_Config_Manager.Current.Current_Preview_Image_Source_Path = ""
        App_Json_Config_Manager.Save("Update_Textbox_Current_Wallpaper")
        MainInstance.Txb_Current_Wallpaper_Name.Text = ""
      End If
    End If
  End Sub

  ''' <summary>
  ''' Sets the timer-type radio button that matches the stored value. A value that matches none of
  ''' the three cases leaves every radio button as it was.
  ''' </summary>
  Private Sub Update_Timer_Type_Buttons()
    Select Case App_Json_Config_Manager.Current.Timer_Use_Timer_Type
      Case 0
        Rab_Use_No_Timer.Checked = True
      Case NativeMethods.TimerType.AppTimer
        Rab_Use_App_Timer.Checked = True
      Case NativeMethods.TimerType.TaskTimer
        Rab_Use_Task_Timer.Checked = True
    End Select
  End Sub

  ''' <summary>
  ''' The enabled state is true only when the list has entries and the caller has not passed
  ''' deactivate. Every control below follows that single flag, so adding a preview control means
  ''' handling it in both branches and in the Enabled block.
  ''' </summary>
  Public Sub Update_Buttons_Preview(Optional deactivate As Boolean = False)
    Dim IsEnabled As Boolean = False

    Btn_Preview_Refresh_Wallpaper_List.BackgroundImage = My.Resources.Button_Image_Refresh

    If WallpaperImagesList.Count > 0 AndAlso Not deactivate Then
      Btn_Preview_First_Wallpaper.BackgroundImage = My.Resources.Button_Image_First
      Btn_Preview_Previous_Wallpaper.BackgroundImage = My.Resources.Button_Image_Previous
      Btn_Preview_Next_Wallpaper.BackgroundImage = My.Resources.Button_Image_Next
      Btn_Preview_Last_Wallpaper.BackgroundImage = My.Resources.Button_Image_Last

      Btn_Preview_Edit_Image.BackgroundImage = My.Resources.Button_Image_Edit
      Btn_Preview_Delete_Image.BackgroundImage = My.Resources.Button_Image_Delete
      Btn_Preview_Rename_Image.BackgroundImage = My.Resources.Button_Image_Rename

      ' Update_Can_Change_All_Buttons_Enabled later replaces this image according to
      ' Can_Change_All_Flag, so this assignment does not decide the final look of the button.
      Btn_Change_All.BackgroundImage = My.Resources.Button_All
      Btn_Flip_Background_Image_Horizontal.BackgroundImage = My.Resources.Button_Image_Mirror_Horizontal
      Btn_Flip_Background_Image_Vertical.BackgroundImage = My.Resources.Button_Image_Mirror_Vertical
      Btn_Flip_Moon_Image_Horizontal.BackgroundImage = My.Resources.Button_Image_Mirror_Horizontal
      Btn_Flip_Moon_Image_Vertical.BackgroundImage = My.Resources.Button_Image_Mirror_Vertical

      ' Exactly one of each numeric/text pair is visible: the numeric box when its manual checkbox
      ' is ticked, the read-only text box otherwise.
      NuD_Moon_Rotation.Visible = Chb_Moon_Rotation.Checked
      Txb_Moon_Rotation.Visible = Not Chb_Moon_Rotation.Checked
      NuD_Moon_Age.Visible = Chb_Moon_Age.Checked
      Txb_Moon_Age.Visible = Not Chb_Moon_Age.Checked

      IsEnabled = True
    Else
      Btn_Preview_First_Wallpaper.BackgroundImage = My.Resources.Button_Image_First_Disabled
      Btn_Preview_Previous_Wallpaper.BackgroundImage = My.Resources.Button_Image_Previous_Disabled
      Btn_Preview_Next_Wallpaper.BackgroundImage = My.Resources.Button_Image_Next_Disabled
      Btn_Preview_Last_Wallpaper.BackgroundImage = My.Resources.Button_Image_Last_Disabled

      Btn_Preview_Delete_Image.BackgroundImage = My.Resources.Button_Image_Delete_Disabled
      Btn_Preview_Edit_Image.BackgroundImage = My.Resources.Button_Image_Edit_Disabled

      Btn_Change_All.BackgroundImage = My.Resources.Button_All_Disabled
      Btn_Flip_Background_Image_Horizontal.BackgroundImage = My.Resources.Button_Image_Mirror_Horizontal_Disabled
      Btn_Flip_Background_Image_Vertical.BackgroundImage = My.Resources.Button_Image_Mirror_Vertical_Disabled
      Btn_Flip_Moon_Image_Horizontal.BackgroundImage = My.Resources.Button_Image_Mirror_Horizontal_Disabled
      Btn_Flip_Moon_Image_Vertical.BackgroundImage = My.Resources.Button_Image_Mirror_Vertical_Disabled

      Btn_Preview_Rename_Image.BackgroundImage = My.Resources.Button_Image_Rename_Disabled

      NuD_Moon_Rotation.Visible = False
      Txb_Moon_Rotation.Visible = True
      NuD_Moon_Age.Visible = False
      Txb_Moon_Age.Visible = True

      IsEnabled = False
      ' The flag is cleared before Update_Can_Change_All_Buttons_Enabled runs below, so the Change
      ' All button ends up disabled in this branch.
      Can_Change_All_Flag = False

      ' Disabling the preview also discards the stored preview path and saves the configuration
      ' immediately.
      App_Json_Config_Manager.Current.Current_Preview_Image_Source_Path = ""
      App_Json_Config_Manager.Save("Update_Buttons_Preview")
    End If

    Cob_Wallpaper_List_Preview.Enabled = IsEnabled
    HSc_Fast_Setting.Enabled = IsEnabled
    HScroll_Preview_Moon_Location.Enabled = IsEnabled
    VScroll_Preview_Moon_Location.Enabled = IsEnabled

    Btn_Preview_First_Wallpaper.Enabled = IsEnabled
    Btn_Preview_Previous_Wallpaper.Enabled = IsEnabled
    Btn_Preview_Next_Wallpaper.Enabled = IsEnabled
    Btn_Preview_Last_Wallpaper.Enabled = IsEnabled
    Btn_Preview_Delete_Image.Enabled = IsEnabled
    Btn_Preview_Rename_Image.Enabled = IsEnabled
    Btn_Preview_Edit_Image.Enabled = IsEnabled

    ' When enabled, Save Changes becomes available only if the preview image has actually been
    ' edited. Otherwise it stays off.
    If IsEnabled Then
      Btn_Save_Changes.Enabled = Preview_Image_Has_Been_Changed
    Else
      Btn_Save_Changes.Enabled = IsEnabled
    End If

    ' The same flag is passed for both arguments. Discard is therefore tied to the list state, and
    ' Change All also needs Can_Change_All_Flag.
    Update_Can_Change_All_Buttons_Enabled(IsEnabled, IsEnabled)

    Btn_Flip_Background_Image_Horizontal.Enabled = IsEnabled
    Btn_Flip_Background_Image_Vertical.Enabled = IsEnabled
    Btn_Flip_Moon_Image_Horizontal.Enabled = IsEnabled
    Btn_Flip_Moon_Image_Vertical.Enabled = IsEnabled

    Btn_Reload_Image.Enabled = IsEnabled
    Btn_Update_Moon_Display.Enabled = IsEnabled
    Btn_Set_Preview_As_Wallpaper.Enabled = IsEnabled

    Enable_Button_Load_Current_Wallpaper_In_Preview(IsEnabled)

    ' The red label background follows only the integrate checkbox and ignores the enabled state.
    If Chb_Integrate_Background_Image.Checked Then
      Lab_Integrate_Background_Image.BackColor = Pan_Top_Preview.BackColor
    Else
      Lab_Integrate_Background_Image.BackColor = Color.Red
    End If

    NuD_Wallpaper_Brightness.Enabled = IsEnabled
    NuD_Wallpaper_Shadow.Enabled = IsEnabled
    NuD_Moon_Brightness.Enabled = IsEnabled
    NuD_Moon_Shadow.Enabled = IsEnabled
    NuD_Moon_Location_X.Enabled = IsEnabled
    NuD_Moon_Location_Y.Enabled = IsEnabled
    NuD_Moon_Size.Enabled = IsEnabled
    NuD_Moon_Hue.Enabled = IsEnabled

    Chb_Moon_Age.Enabled = IsEnabled
    NuD_Moon_Age.Enabled = IsEnabled
    Chb_Moon_Rotation.Enabled = IsEnabled
    NuD_Moon_Rotation.Enabled = IsEnabled

    ' Refresh repaints at once, and Invalidate queues a further repaint after the changes above.
    MainInstance.Refresh()
    MainInstance.Invalidate()
  End Sub

  Public Sub Enable_Button_Load_Current_Wallpaper_In_Preview(switch As Boolean)
    ' The button can be enabled only when the preview is not showing the default moon wallpaper
    ' and the current wallpaper lies in the archive. In every other case it is forced off,
    ' whatever the switch says.
    If Preview_Shows_Default_Moon_Wallpaper = False AndAlso Current_Wallpaper_Is_In_Archive Then
      Btn_Load_Current_Wallpaper.Enabled = switch
    Else
      Btn_Load_Current_Wallpaper.Enabled = False
    End If
  End Sub

  ''' <summary>
  ''' Change All is enabled only when both Can_Change_All and Can_Change_All_Flag are true. Discard
  ''' follows can_Discard_Changes alone. For example, (True, True) with the flag False gives a
  ''' disabled Change All and an enabled Discard. The background images always follow the resulting
  ''' enabled states.
  ''' </summary>
  Public Sub Update_Can_Change_All_Buttons_Enabled(Can_Change_All As Boolean, can_Discard_Changes As Boolean)
    Dim Change_All_Enabled As Boolean = False

    If Can_Change_All Then
      Change_All_Enabled = Can_Change_All_Flag
    End If

    Btn_Change_All.Enabled = Change_All_Enabled
    If Change_All_Enabled Then
      Btn_Change_All.BackgroundImage = My.Resources.Button_All
    Else
      Btn_Change_All.BackgroundImage = My.Resources.Button_All_Disabled
    End If

    Btn_Discard_Change_All.Enabled = can_Discard_Changes
    If can_Discard_Changes Then
      Btn_Discard_Change_All.BackgroundImage = My.Resources.Button_Discard_ChangeAll
    Else
      Btn_Discard_Change_All.BackgroundImage = My.Resources.Button_Discard_ChangeAll_Disabled
    End If
  End Sub

  Friend Sub Update_Timer_Panels()
    ' With no wallpapers, the timer type is forced to 0 in the current configuration without
    ' saving it. The radio buttons are re-synced from that value, every timer panel and navigation
    ' button is hidden or disabled, and the application timer is stopped.
    If WallpaperImagesList.Count = 0 Then
      App_Json_Config_Manager.Current.Timer_Use_Timer_Type = 0
      Update_Timer_Type_Buttons()
      Pan_Use_Timer.Enabled = False
      Pan_Interval_Timer_Change.Visible = False
      Pan_Update_App_Interval.Visible = False
      Pan_Update_Task_Interval.Visible = False
      Txb_Update_App_Interval.Text = ""
      Txb_Task_Timer_Interval.Text = ""
      Btn_Previous_Wallpaper.Enabled = False
      Btn_Next_Wallpaper.Enabled = False
      Btn_Random_Wallpaper.Enabled = False
      Txb_Current_Wallpaper_Name.Text = ""

      Me.Stop_App_Timer()
    Else
      Pan_Use_Timer.Enabled = True

      Update_Daily_Wallpaper_Check()

      Btn_Previous_Wallpaper.Enabled = True
      Btn_Next_Wallpaper.Enabled = True
      Btn_Random_Wallpaper.Enabled = True

      ' The interval panel shown depends on the stored timer type. The AppTimer case clears both
      ' interval boxes, the TaskTimer case clears only the task box, and the Else case clears only
      ' the app box.
      Select Case App_Json_Config_Manager.Current.Timer_Use_Timer_Type
        Case NativeMethods.TimerType.AppTimer
          Pan_Update_App_Interval.Visible = True
          Pan_Update_Task_Interval.Visible = False
          Txb_Update_App_Interval.Text = ""
          Txb_Task_Timer_Interval.Text = ""

        Case NativeMethods.TimerType.TaskTimer
          Pan_Update_App_Interval.Visible = False
          Pan_Update_Task_Interval.Visible = True
          Txb_Task_Timer_Interval.Text = ""

        Case Else
          Pan_Update_App_Interval.Visible = False
          Pan_Update_Task_Interval.Visible = False
          Txb_Update_App_Interval.Text = ""

      End Select
      ' Runs after the panels are set, so the timer is rebuilt and its info texts are filled from
      ' the current timer type.
      Init_App_Timer()
      Set_App_Timer_Info()
      Set_Task_Timer_Info()
    End If
  End Sub

  Private Sub Update_Daily_Wallpaper_Check()
    ' The daily-change panel is shown only when the active timer type has job 0. A job of 0 on the
    ' timer type that is not selected does not count.
    If (App_Json_Config_Manager.Current.Timer_Use_Timer_Type = NativeMethods.TimerType.AppTimer AndAlso App_Json_Config_Manager.Current.Timer_Use_App_Timer_Job = 0) OrElse
           (App_Json_Config_Manager.Current.Timer_Use_Timer_Type = NativeMethods.TimerType.TaskTimer AndAlso App_Json_Config_Manager.Current.Timer_Use_Task_Timer_Job = 0) Then
      Pan_Interval_Timer_Change.Visible = True
    Else
      Pan_Interval_Timer_Change.Visible = False
    End If
  End Sub

  ''' <summary>
  ''' Re-applies the settings GUI texts and then rebuilds the moon info and the timer info, so that
  ''' texts produced at run time are regenerated in the new language.
  ''' </summary>
  Private Sub Update_mnu_Language()
    Set_Settings_GUI_Language(True)

    MoonInfo.Display_Moon_Info()
    Init_App_Timer()
    Set_App_Timer_Info()
    Set_Task_Timer_Info()
  End Sub

  Public Sub Update_WallpaperImagesList_Count()
    If Me.Lab_Integrate_Background_Image IsNot Nothing Then
      ' The first number is 1-based: selected index 2 of 5 items gives "3" and "5". With no
      ' selection the index of -1 is shown as "0".
      Me.Lab_Integrate_Background_Image.Text = String.Format(My.Resources.Resources.Lab_Select_Background_Image, CStr(Me.Cob_Wallpaper_List_Preview.SelectedIndex + 1), CStr(WallpaperImagesList.Count))
      Me.Lab_Integrate_Background_Image.Refresh()
      Me.Lab_Integrate_Background_Image.Invalidate()
    End If
  End Sub

  ''' <summary>
  ''' Both location limits come from the wallpaper width and height controls. All four location
  ''' controls get their bounds before any value is clamped, so each clamp works against the new
  ''' range.
  ''' </summary>
  Public Sub Update_NuD_Moon_Location_And_Scrollbars_Moon_Location()
    ' Get the maximum coordinate values and cast to Int32
    Dim maxX As Int32 = Convert.ToInt32(MainInstance.NuD_Wallpaper_Width.Value)
    Dim maxY As Int32 = Convert.ToInt32(MainInstance.NuD_Wallpaper_Height.Value)

    ' Set the InternalUpdate flag to avoid loop when updating NumericUpDowns and ScrollBars for moon location
    InternalUpdate = True

    ' Update the maximum values all 4 controls before any value
    MainInstance.NuD_Moon_Location_X.Minimum = 0D
    MainInstance.NuD_Moon_Location_X.Maximum = maxX

    MainInstance.NuD_Moon_Location_Y.Minimum = 0D
    MainInstance.NuD_Moon_Location_Y.Maximum = maxY

    ' Set the maximum values of the scrollbars
    MainInstance.HScroll_Preview_Moon_Location.Minimum = 0
    ' A WinForms scrollbar can be moved by the user only up to Maximum - LargeChange + 1, so
    ' LargeChange - 1 is added. For example, maxX 1920 with LargeChange 10 gives Maximum 1929, and
    ' the reachable value is 1920.
    MainInstance.HScroll_Preview_Moon_Location.Maximum = maxX + MainInstance.HScroll_Preview_Moon_Location.LargeChange - 1

    MainInstance.VScroll_Preview_Moon_Location.Minimum = 0
    MainInstance.VScroll_Preview_Moon_Location.Maximum = maxY + MainInstance.VScroll_Preview_Moon_Location.LargeChange - 1

    If MainInstance.NuD_Moon_Location_X.Value < 0D Then
      MainInstance.NuD_Moon_Location_X.Value = 0D
    End If

    If MainInstance.NuD_Moon_Location_X.Value > maxX Then
      MainInstance.NuD_Moon_Location_X.Value = maxX
    End If

    If MainInstance.NuD_Moon_Location_Y.Value < 0D Then
      MainInstance.NuD_Moon_Location_Y.Value = 0D
    End If

    If MainInstance.NuD_Moon_Location_Y.Value > maxY Then
      MainInstance.NuD_Moon_Location_Y.Value = maxY
    End If

    If MainInstance.HScroll_Preview_Moon_Location.Value < 0 Then
      MainInstance.HScroll_Preview_Moon_Location.Value = 0
    End If

    ' A scrollbar value can exceed maxX here because its Maximum lies LargeChange - 1 above it, so
    ' the value is clamped back to maxX.
    If MainInstance.HScroll_Preview_Moon_Location.Value > maxX Then
      MainInstance.HScroll_Preview_Moon_Location.Value = maxX
    End If

    If MainInstance.VScroll_Preview_Moon_Location.Value < 0 Then
      MainInstance.VScroll_Preview_Moon_Location.Value = 0
    End If

    If MainInstance.VScroll_Preview_Moon_Location.Value > maxY Then
      MainInstance.VScroll_Preview_Moon_Location.Value = maxY
    End If

    ' Reset the InternalUpdate flag
    InternalUpdate = False

    ' The tooltips are updated after InternalUpdate is reset, so they reflect the final clamped
    ' values.
    MainInstance.Update_HScroll_Preview_Moon_Location_Tooltip()
    MainInstance.Update_VScroll_Preview_Moon_Location_Tooltip()
  End Sub

  Private Sub Preview_Image_Change_BackColor()
    ' Opens a colour picker preset to the current preview background.
    Using colorDialog As New ColorDialogWithTitle() With {.Color = Me.PicB_Preview.BackColor, .Title = My.Resources.ColorDialog_Preview_Background}
      colorDialog.FullOpen = True
      'erste benutzte Farbe
      colorDialog.Color = Me.PicB_Preview.BackColor

      If colorDialog.ShowDialog() = DialogResult.OK Then
        'erste benutzte Farbe wird durch neue Farbe überschieben (Farbe kann ggfs. bei gleicher Farbe verschwinden)
        PicB_Preview.BackColor = colorDialog.Color

        ' The chosen colour is stored under the dark or the regular theme key depending on
        ' isDarkMode, so each theme keeps its own preview background.
        If isDarkMode Then
          App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_Background_Preview = PicB_Preview.BackColor
        Else
          App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_Background_Preview = PicB_Preview.BackColor
        End If

        App_Json_Config_Manager.Save("PicB_Preview_MouseUp")

        ' The preview is re-rendered only after a colour has been accepted and saved.
        Preview.RenderPreview(False)
      End If
    End Using

    ' Runs whether the dialog was accepted or cancelled.
    Select_Cob_Wallpaper_List_Preview()
  End Sub

  Private Sub Reset_Default_Moon_Image()
    Dim returncode As DialogResult

    Dim messageForm As New Form_MessageBox()

    ' Nothing changes unless the user answers Yes.
    returncode = messageForm.Initialisiere(My.Resources.Resources.Question_Reset_Default_Moon_Image_Info & "?", My.Resources.Resources.Question_Reset_Default_Moon_Image_Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question, 0, False)
    If returncode = DialogResult.Yes Then
      'restore configs
      App_Json_Config_Manager.Current.Default_Moon_Image_Image_Size_Width = Reset_Default_Moon_Image_Image_Size_Width
      App_Json_Config_Manager.Current.Default_Moon_Image_Image_Size_Height = Reset_Default_Moon_Image_Image_Size_Height

      App_Json_Config_Manager.Current.Default_Moon_Image_Background_Image_Path = Reset_Default_Moon_Image_Background_Image_Path
      App_Json_Config_Manager.Current.Default_Moon_Image_Use_Resources_Background = Reset_Default_Moon_Image_Use_Resources_Background
      App_Json_Config_Manager.Current.Default_Moon_Image_FlipHorizontal = Reset_Default_Moon_Image_FlipHorizontal
      App_Json_Config_Manager.Current.Default_Moon_Image_FlipVertical = Reset_Default_Moon_Image_FlipVertical
      App_Json_Config_Manager.Current.Default_Moon_Image_Wallpaper_Brightness = Reset_Default_Moon_Image_Wallpaper_Brightness
      App_Json_Config_Manager.Current.Default_Moon_Image_Wallpaper_Shadow = Reset_Default_Moon_Image_Wallpaper_Shadow

      App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Location_X = Reset_Default_Moon_Image_Moon_Location_X
      App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Location_Y = Reset_Default_Moon_Image_Moon_Location_Y
      App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Size = Reset_Default_Moon_Image_Moon_Size
      App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Brightness = Reset_Default_Moon_Image_Moon_Brightness
      App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Shadow = Reset_Default_Moon_Image_Moon_Shadow
      App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Hue = Reset_Default_Moon_Image_Moon_Hue

      App_Json_Config_Manager.Current.Default_Moon_Image_Manual_Moon_Rotation = Reset_Default_Moon_Image_Manual_Moon_Rotation
      App_Json_Config_Manager.Current.Default_Moon_Image_Manual_Moon_Age = Reset_Default_Moon_Image_Manual_Moon_Age
      App_Json_Config_Manager.Current.Default_Moon_Image_Use_Manual_Moon_Rotation = Reset_Default_Moon_Image_Use_Manual_Moon_Rotation
      App_Json_Config_Manager.Current.Default_Moon_Image_Use_Manual_Moon_Age = Reset_Default_Moon_Image_Use_Manual_Moon_Age
      App_Json_Config_Manager.Save("Reset_Default_Moon_Image")
      ' Saves before re-rendering, then redraws the default moon preview with the current value of
      ' Preview_Shows_Default_Moon_Wallpaper.
      Preview_Default_Moon_Image(Preview_Shows_Default_Moon_Wallpaper)
    End If
  End Sub


  Private Sub Wallpaper_To_Default_Moon_Image()
    Dim returncode As DialogResult

    Dim messageForm As New Form_MessageBox()

    returncode = messageForm.Initialisiere(My.Resources.Resources.Question_Wallpaper_As_Default_Moon_Image_Info & "?", My.Resources.Resources.Question_Wallpaper_As_Default_Moon_Image_Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question, 0, False)
    If returncode = DialogResult.Yes Then
      'Sicherung
      App_Json_Config_Manager.Current.Default_Moon_Image_Background_Image_Path = Path.Combine(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive, MainInstance.Cob_Wallpaper_List_Preview.Text)
      ' Set to 0 so that the file path above is used as the background.
      App_Json_Config_Manager.Current.Default_Moon_Image_Use_Resources_Background = 0
      App_Json_Config_Manager.Current.Default_Moon_Image_FlipHorizontal = Preview_Flip_Background_Horizontal
      App_Json_Config_Manager.Current.Default_Moon_Image_FlipVertical = Preview_Flip_Background_Vertical

      ' Convert.ToInt32 on a Decimal rounds to the nearest even integer, so 2.5 becomes 2 and 3.5
      ' becomes 4.
      App_Json_Config_Manager.Current.Default_Moon_Image_Image_Size_Width = Convert.ToInt32(MainInstance.NuD_Wallpaper_Width.Value)
      App_Json_Config_Manager.Current.Default_Moon_Image_Image_Size_Height = Convert.ToInt32(MainInstance.NuD_Wallpaper_Height.Value)

      App_Json_Config_Manager.Current.Default_Moon_Image_Wallpaper_Brightness = Convert.ToInt32(MainInstance.NuD_Wallpaper_Brightness.Value)
      App_Json_Config_Manager.Current.Default_Moon_Image_Wallpaper_Shadow = Convert.ToInt32(MainInstance.NuD_Wallpaper_Shadow.Value)

      App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Location_X = Convert.ToInt32(MainInstance.NuD_Moon_Location_X.Value)
      App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Location_Y = Convert.ToInt32(MainInstance.NuD_Moon_Location_Y.Value)
      App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Size = Convert.ToInt32(MainInstance.NuD_Moon_Size.Value)
      App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Brightness = Convert.ToInt32(MainInstance.NuD_Moon_Brightness.Value)
      App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Shadow = Convert.ToInt32(MainInstance.NuD_Moon_Shadow.Value)
      App_Json_Config_Manager.Current.Default_Moon_Image_Moon_Hue = Convert.ToInt32(MainInstance.NuD_Moon_Hue.Value)

      ' Rotation and age keep their fractional part as Double, unlike the integer settings above.
      App_Json_Config_Manager.Current.Default_Moon_Image_Manual_Moon_Rotation = Convert.ToDouble(MainInstance.NuD_Moon_Rotation.Value)
      App_Json_Config_Manager.Current.Default_Moon_Image_Manual_Moon_Age = Convert.ToDouble(MainInstance.NuD_Moon_Age.Value)
      App_Json_Config_Manager.Current.Default_Moon_Image_Use_Manual_Moon_Rotation = MainInstance.Chb_Moon_Rotation.Checked
      App_Json_Config_Manager.Current.Default_Moon_Image_Use_Manual_Moon_Age = MainInstance.Chb_Moon_Age.Checked
      ' Only the configuration is saved. The preview is not re-rendered here.
      App_Json_Config_Manager.Save("Wallpaper_To_Default_Moon_Image")
    End If
  End Sub

  Public Sub Fülle_Txb_Default_Moon_Image()
    ' Index 0 stands for a manually chosen image and is the only case that shows the manual panel.
    If Cob_Default_Moon_Wallpaper.SelectedIndex = 0 Then
      Pan_Default_Moon_Wallpaper_Manual.Visible = True
      ' The remembered path is shown only if the file still exists. Otherwise the unassigned error
      ' text is shown.
      If File.Exists(Current_Preview_Last_Selected_Default_Moon_Image_Path) Then
        MainInstance.Txb_Default_Moon_Image.Text = Current_Preview_Last_Selected_Default_Moon_Image_Path
      Else
        MainInstance.Txb_Default_Moon_Image.Text = My.Resources.Resources.Error_Unassigned
      End If
    Else
      Pan_Default_Moon_Wallpaper_Manual.Visible = False
      ' For any other entry, the text box shows the combo box text itself.
      MainInstance.Txb_Default_Moon_Image.Text = Cob_Default_Moon_Wallpaper.Text
    End If
  End Sub

  Public Sub Show_Panel_Disable_GUI(ByVal infotext As String)
    ' A null or empty text hides the overlay by sending it behind the other controls. It stays in
    ' the control collection.
    If String.IsNullOrEmpty(infotext) Then
      MainInstance.Pan_Disable_GUI.SendToBack()
    Else
      ' Panel and label take the right-side GUI colours of the active theme.
      MainInstance.Pan_Disable_GUI.BackColor = If(isDarkMode, App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_BackColor_Right, App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_BackColor_Right)
      MainInstance.Pan_Disable_GUI.ForeColor = If(isDarkMode, App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_ForeColor_Right, App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_ForeColor_Right)

      MainInstance.Lab_Disable_GUI.BackColor = If(isDarkMode, App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_BackColor_Right, App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_BackColor_Right)
      MainInstance.Lab_Disable_GUI.ForeColor = If(isDarkMode, App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_ForeColor_Right, App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_ForeColor_Right)

      ' Sized to the form's outer Size at call time, so a later resize of the form does not resize
      ' the overlay.
      MainInstance.Pan_Disable_GUI.Left = 0
      MainInstance.Pan_Disable_GUI.Top = 0
      MainInstance.Pan_Disable_GUI.Width = MainInstance.Size.Width
      MainInstance.Pan_Disable_GUI.Height = MainInstance.Size.Height

      ' The text is centred after the panel is sized, because the centring uses the panel's width
      ' and height.
      Show_Text_In_Disable_GUI_Panel(infotext)

      MainInstance.Pan_Disable_GUI.BringToFront()
    End If

    ' DoEvents processes pending messages, including paint and input, so the overlay change can
    ' appear before the caller continues on the UI thread.
    System.Windows.Forms.Application.DoEvents()
    MainInstance.Refresh()
    MainInstance.Invalidate()
  End Sub

  ''' <summary>
  ''' Each call creates a new Font at the given size, 28 by default.
  ''' </summary>
  Public Sub Show_Text_In_Disable_GUI_Panel(ByVal Infotext As String, Optional ByVal newFontSize As Single = 28)
    MainInstance.Lab_Disable_GUI.Font = New Drawing.Font("Microsoft Sans Serif", newFontSize)
    MainInstance.Lab_Disable_GUI.Text = Infotext
    ' The label's Width and Height after the text is set are used, so the label lands centred only
    ' if it resizes to its text. For example, a panel 800 wide with a label 300 wide gives Left =
    ' 250, using integer division.
    MainInstance.Lab_Disable_GUI.Left = (MainInstance.Pan_Disable_GUI.Width - MainInstance.Lab_Disable_GUI.Width) \ 2
    MainInstance.Lab_Disable_GUI.Top = (MainInstance.Pan_Disable_GUI.Height - MainInstance.Lab_Disable_GUI.Height) \ 2
    MainInstance.Lab_Disable_GUI.Refresh()
  End Sub

End Class
