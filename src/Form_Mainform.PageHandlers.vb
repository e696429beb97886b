' Event handlers for the main window: tray clicks, the navigation labels, timer and coordinate
' settings, the preview picture box, the wallpaper combo box, the default-moon panels and the
' preview buttons. Most settings handlers do nothing until isloaded is set, so values assigned
' while the form is being filled don't write back. After that they copy the control value into
' App_Json_Config_Manager.Current, call Save with a tag naming the change, and then refresh the
' panels or timers that depend on it. Preview handlers call
' Verify_Preview_Changes_And_Ask_For_Saving with the current path before switching or reloading
' the image, and use InternalUpdate to suppress nested change events. They usually call
' Check_Preview_Changed before Preview.RenderPreview.
Partial Public Class Form_Mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works together with Systray_DoubleClickAction, which tests the same setting the opposite
    ''' way. Exactly one click kind toggles the window and the other repeats the last tray popup
    ''' action.
    ''' </summary>
    Private Sub Systray_SingleClickAction()
        If App_Json_Config_Manager.Current.Settings_Open_From_Tray_With_Single_Click Then
            ' Before the form has finished loading and been shown, the toggle click is ignored
            ' instead of being queued.
            If completedLoadAndShown Then
                ToggleWindowState()
            End If
        Else
            ' Any stored selection other than the three matched task types falls through to the
            ' default-wallpaper action. Each branch passes the same Log_File_Manual resource that
            ' the wallpaper buttons further down use.
            Select Case App_Json_Config_Manager.Current.GUI_Last_Used_Systray_Popup_Selection
                Case NativeMethods.TaskType.PreviousWallpaper
                    Previous_Wallpaper_From_Settings(My.Resources.Log_File_Manual)

                Case NativeMethods.TaskType.NextWallpaper
                    Next_Wallpaper_From_Settings(My.Resources.Log_File_Manual)

                Case NativeMethods.TaskType.RandomWallpaper
                    Random_Wallpaper_From_Settings(My.Resources.Log_File_Manual)

                Case Else   ' 3 or other
                    Default_Wallpaper_From_Settings(My.Resources.Log_File_Manual)

            End Select
        End If
    End Sub

    Private Sub Systray_DoubleClickAction()
        ' This is the inverse of the single-click test: when single-click opening is off, the
        ' double click toggles the window.
        If Not App_Json_Config_Manager.Current.Settings_Open_From_Tray_With_Single_Click Then
            If completedLoadAndShown Then
                ToggleWindowState()
            End If
        Else
            ' The same four-way dispatch as in the single-click handler; a change to one list has
            ' to be made in both.
            Select Case App_Json_Config_Manager.Current.GUI_Last_Used_Systray_Popup_Selection
                Case NativeMethods.TaskType.PreviousWallpaper
                    Previous_Wallpaper_From_Settings(My.Resources.Log_File_Manual)

                Case NativeMethods.TaskType.NextWallpaper
                    Next_Wallpaper_From_Settings(My.Resources.Log_File_Manual)

                Case NativeMethods.TaskType.RandomWallpaper
                    Random_Wallpaper_From_Settings(My.Resources.Log_File_Manual)

                Case Else   ' 3 or other
                    Default_Wallpaper_From_Settings(My.Resources.Log_File_Manual)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' A fixed size mode with an item size of 0 by 1 and button appearance leaves no usable tab
    ''' strip, so pages can only be switched from code, for example through the label handlers
    ''' below. SuspendLayout and ResumeLayout let the three property changes apply as one layout
    ''' pass.
    ''' </summary>
    Private Sub Tbc_Auswahl_OhneReiter()
        Tbc_Auswahl.SuspendLayout()
        Tbc_Auswahl.SizeMode = TabSizeMode.Fixed
        Tbc_Auswahl.ItemSize = New Size(0, 1)
        Tbc_Auswahl.Appearance = TabAppearance.Buttons
        Tbc_Auswahl.ResumeLayout()
    End Sub

#Region "Labels"

    Private Sub Lab_Tab_Application_Settings_Click(sender As Object, e As EventArgs) Handles Lab_Tab_Application_Settings.Click
        ' The indices 0 to 6 used by these label handlers follow the order of the labels array in
        ' HighlightTab.
        Lab_Tab_Auswahl(0)
    End Sub

    Private Sub Lab_Tab_Image_Click(sender As Object, e As EventArgs) Handles Lab_Tab_Image.Click
        Lab_Tab_Auswahl(1)
    End Sub

    Private Sub Lab_Tab_Activities_Click(sender As Object, e As EventArgs) Handles Lab_Tab_Activities.Click
        Lab_Tab_Auswahl(2)
    End Sub

    Private Sub Lab_Tab_Program_Click(sender As Object, e As EventArgs) Handles Lab_Tab_Program.Click
        Lab_Tab_Auswahl(3)
    End Sub

    Private Sub Lab_Tab_Windows_Click(sender As Object, e As EventArgs) Handles Lab_Tab_Windows.Click
        Lab_Tab_Auswahl(4)
    End Sub

    Private Sub Lab_Tab_Tools_Click(sender As Object, e As EventArgs) Handles Lab_Tab_Tools.Click
        Lab_Tab_Auswahl(5)
    End Sub

    Private Sub Lab_Tab_Help_Click(sender As Object, e As EventArgs) Handles Lab_Tab_Help.Click
        Lab_Tab_Auswahl(6)
    End Sub

    Private Sub Btn_Close_App_Click(sender As Object, e As EventArgs) Handles Btn_Close_App.Click
        ' The flag is reset before Me.Close, so it already reads False when FormClosing fires from
        ' this button.
        mainformBeiXMinimieren = False
        ' Formular schließen
        ' Nicht verstecken, sondern direkt schließen,
        ' damit tatsächlich das FormClosing-Event auslöst.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Every one of the seven navigation labels gets the regular font and colour, then only the
    ''' label at index gets the bold 16-point font and the highlight colour. The index must be 0 to
    ''' 6, otherwise the array access throws. Two new Font objects are created on each call.
    ''' </summary>
    Public Sub HighlightTab(index As Integer)
        Dim font_regular As New Font("Microsoft Sans Serif", 14, FontStyle.Regular)
        Dim font_bold As New Font("Microsoft Sans Serif", 16, FontStyle.Bold)

        Dim forecolor_regular As Color
        Dim forecolor_highlighted As Color
        ' The colour pair comes from the dark or regular GUI colour settings, chosen by isDarkMode
        ' at the time of the call.
        If isDarkMode Then
            forecolor_regular = App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_ForeColor_Left_Labels
            forecolor_highlighted = App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_ForeColor_Left_Labels_Highlighted
        Else
            forecolor_regular = App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_ForeColor_Left_Labels
            forecolor_highlighted = App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_ForeColor_Left_Labels_Highlighted
        End If

        ' Alle labels zurücksetzen
        Dim labels As Label() = {Lab_Tab_Application_Settings, Lab_Tab_Image, Lab_Tab_Activities, Lab_Tab_Program, Lab_Tab_Windows, Lab_Tab_Tools, Lab_Tab_Help}
        ' Resetting all the labels first guarantees that only one label stays highlighted,
        ' whichever one was highlighted before.
        For Each lbl As Label In labels
            lbl.Font = font_regular
            lbl.ForeColor = forecolor_regular
        Next
        ' Label hervorheben
        labels(index).Font = font_bold
        labels(index).ForeColor = forecolor_highlighted
    End Sub

#End Region ' "Labels"

#Region "Initialisation of dialog settings from json config file"

    ''' <summary>
    ''' The combo's SelectedIndex is stored directly as the app timer job setting, so the item order
    ''' in the combo must match the stored values. After saving, the panels are refreshed and both
    ''' the app and task timers are reset to zero.
    ''' </summary>
    Private Sub Cob_App_Timer_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cob_App_Timer.SelectedIndexChanged
        If isloaded Then
            App_Json_Config_Manager.Current.Timer_Use_App_Timer_Job = Cob_App_Timer.SelectedIndex
            App_Json_Config_Manager.Save("Cob_App_Timer_SelectedIndexChanged")
            Update_Timer_Panels()
            SetAppAndTaskTimerToZero()
        End If
    End Sub

    Private Sub Cob_Task_Timer_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cob_Task_Timer.SelectedIndexChanged
        If isloaded Then
            ' Same pattern as the app timer combo: store the index, save, refresh the panels and
            ' reset both timers.
            App_Json_Config_Manager.Current.Timer_Use_Task_Timer_Job = Cob_Task_Timer.SelectedIndex
            App_Json_Config_Manager.Save("Cob_Task_Timer_SelectedIndexChanged")
            Update_Timer_Panels()
            SetAppAndTaskTimerToZero()
        End If
    End Sub

    Private Sub Cob_Interval_Timer_Change_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cob_Interval_Timer_Change.SelectedIndexChanged
        If isloaded Then
            ' Unlike the two combos above, this one resets only the interval timer and leaves the
            ' app and task timers alone.
            App_Json_Config_Manager.Current.Timer_Use_Interval_Timer_Job = Cob_Interval_Timer_Change.SelectedIndex
            App_Json_Config_Manager.Save("Cob_Interval_Timer_Change_SelectedIndexChanged")
            Update_Timer_Panels()
            SetIntervalTimerToZero(My.Resources.Log_File_Manual)
        End If
    End Sub

    Private Sub Chb_Use_Interval_Timer_Change_Click(sender As Object, e As EventArgs) Handles Chb_Use_Interval_Timer_Change.Click
        If isloaded Then
            ' The panel's visibility follows the checkbox before the value is saved, so the panel
            ' and the stored flag always change together.
            Pan_Use_Interval_Timer_Change.Visible = Chb_Use_Interval_Timer_Change.Checked
            App_Json_Config_Manager.Current.Timer_Use_Interval_Timer = Chb_Use_Interval_Timer_Change.Checked
            App_Json_Config_Manager.Save("Chb_Use_Interval_Timer_Change_Click")
            SetIntervalTimerToZero(My.Resources.Log_File_Manual)
        End If
    End Sub

#End Region 'Initialization of dialog settings from json config file

#Region "Initialisation of buttons"

    Private Sub Btn_Common_Wallpaper_Images_Folder_Click(sender As Object, e As EventArgs) Handles Btn_Common_Wallpaper_Images_Folder.Click
        Select_Wallpaper_Images_Archive_Folder()
    End Sub

    Private Sub Btn_Common_Working_Folder_Click(sender As Object, e As EventArgs) Handles Btn_Common_Working_Folder.Click
        Select_Working_Folder()
    End Sub

    Private Sub Btn_Previous_Wallpaper_Click(sender As Object, e As EventArgs) Handles Btn_Previous_Wallpaper.Click
        Previous_Wallpaper_From_Settings(My.Resources.Log_File_Manual)
    End Sub

    Private Sub Btn_Next_Wallpaper_Click(sender As Object, e As EventArgs) Handles Btn_Next_Wallpaper.Click
        Next_Wallpaper_From_Settings(My.Resources.Log_File_Manual)
    End Sub

    Private Sub Btn_Random_Wallpaper_Click(sender As Object, e As EventArgs) Handles Btn_Random_Wallpaper.Click
        Random_Wallpaper_From_Settings(My.Resources.Log_File_Manual)
    End Sub

    Private Sub Btn_Default_Wallpaper_Click(sender As Object, e As EventArgs) Handles Btn_Default_Wallpaper.Click
        Default_Wallpaper_From_Settings(My.Resources.Log_File_Manual)
    End Sub

#End Region 'Initialisierung der Buttons

    Private Sub Rab_Use_No_Timer_Click(sender As Object, e As EventArgs) Handles Rab_Use_No_Timer.Click
        ' Click is handled rather than CheckedChanged, and only a radio that ends up checked acts.
        ' All three radios defer to Choose_Timer_Selection, which runs once per user selection.
        If isloaded AndAlso Rab_Use_No_Timer.Checked Then
            Choose_Timer_Selection()
        End If
    End Sub

    Private Sub Rab_Use_App_Timer_Click(sender As Object, e As EventArgs) Handles Rab_Use_App_Timer.Click
        If isloaded AndAlso Rab_Use_App_Timer.Checked Then
            Choose_Timer_Selection()
        End If
    End Sub

    Private Sub Rab_Use_Task_Timer_Click(sender As Object, e As EventArgs) Handles Rab_Use_Task_Timer.Click
        If isloaded AndAlso Rab_Use_Task_Timer.Checked Then
            Choose_Timer_Selection()
        End If
    End Sub

    Private Sub Rab_Longitude_West_Click(sender As Object, e As EventArgs) Handles Rab_Longitude_West.Click
        If isloaded Then
            If Rab_Longitude_West.Checked Then
                ' West is stored as a negative decimal degree. For example, 13.4 in the numeric
                ' box with West checked saves -13.4. The Decimal product is converted with CDbl.
                App_Json_Config_Manager.Current.Common_User_Longitude = CDbl(NuD_Coordinates_Longitude.Value * (-1))
            Else
                App_Json_Config_Manager.Current.Common_User_Longitude = CDbl(NuD_Coordinates_Longitude.Value)
            End If
            App_Json_Config_Manager.Save("NuD_Coordinates_Longitude_ValueChanged")
        End If
    End Sub

    Private Sub Rab_Longitude_East_Click(sender As Object, e As EventArgs) Handles Rab_Longitude_East.Click
        If isloaded Then
            ' The East handler also reads Rab_Longitude_West. Because WinForms sets Checked before
            ' raising Click, the group has already unchecked West here, so the positive branch
            ' runs.
            If Rab_Longitude_West.Checked Then
                App_Json_Config_Manager.Current.Common_User_Longitude = CDbl(NuD_Coordinates_Longitude.Value * (-1))
            Else
                App_Json_Config_Manager.Current.Common_User_Longitude = CDbl(NuD_Coordinates_Longitude.Value)
            End If
            App_Json_Config_Manager.Save("NuD_Coordinates_Longitude_ValueChanged")
        End If
    End Sub

    Private Sub Rab_Latitude_South_Click(sender As Object, e As EventArgs) Handles Rab_Latitude_South.Click
        If isloaded Then
            ' South is stored as a negative latitude. For example, 48.2 with South checked saves
            ' -48.2, and with North checked it saves 48.2.
            If Rab_Latitude_South.Checked Then
                App_Json_Config_Manager.Current.Common_User_Latitude = CDbl(NuD_Coordinates_Latitude.Value * (-1))
            Else
                App_Json_Config_Manager.Current.Common_User_Latitude = CDbl(NuD_Coordinates_Latitude.Value)
            End If
            App_Json_Config_Manager.Save("NuD_Coordinates_Latitude_ValueChanged")
        End If
    End Sub

    Private Sub Rab_Latitude_North_Click(sender As Object, e As EventArgs) Handles Rab_Latitude_North.Click
        If isloaded Then
            ' The North handler tests Rab_Latitude_South. After the group unchecks South, the
            ' unsigned value is stored.
            If Rab_Latitude_South.Checked Then
                App_Json_Config_Manager.Current.Common_User_Latitude = CDbl(NuD_Coordinates_Latitude.Value * (-1))
            Else
                App_Json_Config_Manager.Current.Common_User_Latitude = CDbl(NuD_Coordinates_Latitude.Value)
            End If
            App_Json_Config_Manager.Save("NuD_Coordinates_Latitude_ValueChanged")
        End If
    End Sub

    Private Sub NuD_Coordinates_Longitude_ValueChanged(sender As Object, e As EventArgs) Handles NuD_Coordinates_Longitude.ValueChanged
        If isloaded Then
            ' A change to the magnitude reuses the hemisphere radio to apply the sign, so the
            ' stored coordinate matches whichever of the radio or the numeric box changed last.
            If Rab_Longitude_West.Checked Then
                App_Json_Config_Manager.Current.Common_User_Longitude = CDbl(NuD_Coordinates_Longitude.Value * (-1))
            Else
                App_Json_Config_Manager.Current.Common_User_Longitude = CDbl(NuD_Coordinates_Longitude.Value)
            End If
            App_Json_Config_Manager.Save("NuD_Coordinates_Longitude_ValueChanged")
        End If
    End Sub

    Private Sub NuD_Coordinates_Latitude_ValueChanged(sender As Object, e As EventArgs) Handles NuD_Coordinates_Latitude.ValueChanged
        If isloaded Then
            If Rab_Latitude_South.Checked Then
                App_Json_Config_Manager.Current.Common_User_Latitude = CDbl(NuD_Coordinates_Latitude.Value * (-1))
            Else
                App_Json_Config_Manager.Current.Common_User_Latitude = CDbl(NuD_Coordinates_Latitude.Value)
            End If
            App_Json_Config_Manager.Save("NuD_Coordinates_Latitude_ValueChanged")
        End If
    End Sub

    Private Sub Nud_Update_App_Interval_ValueChanged(sender As Object, e As EventArgs) Handles Nud_Update_App_Interval.ValueChanged
        If isloaded Then
            ' The new interval is applied first and then the app timer is initialised again, so
            ' the timer picks up the updated value.
            Set_UpdateInterval()
            Init_App_Timer()
        End If
    End Sub

    Private Sub Nud_Update_Task_Interval_ValueChanged(sender As Object, e As EventArgs) Handles Nud_Update_Task_Interval.ValueChanged
        If isloaded Then
            Dim newValue As Integer
            ' The old value is taken from the saved configuration, not from the control, because
            ' the control already shows the new value when ValueChanged fires.
            newValue = Convert.ToInt32(Nud_Update_Task_Interval.Value)
            ' Save the old value for a possible revert.
            Dim oldValue As Integer = App_Json_Config_Manager.Current.Timer_Update_Task_Timer_Interval

            ' Changing the scheduled task's interval is done only with administrator rights.
            ' Without them, nothing is written to the configuration in this handler, whatever the
            ' user answers.
            If IsAdministrator() Then
                ' Running as administrator:
                App_Json_Config_Manager.Current.Timer_Update_Task_Timer_Interval = newValue
                App_Json_Config_Manager.Save("Nud_Update_Task_Interval_ValueChanged")
                Set_Task_Timer_Info()
                ' The configuration is saved before TaskScheduler.SetCurrentTaskInterval runs, and
                ' the task receives the value just stored.
                Call TaskScheduler.SetCurrentTaskInterval(My.Resources.TaskScheduler_Task_Name, App_Json_Config_Manager.Current.Timer_Update_Task_Timer_Interval)

            Else
                ' Not running as administrator.
                If Not Ask_Restart_As_Administrator(My.Resources.Restart_With_Administrator_Privilegs_Question, My.Resources.Restart_With_Administrator_Privilegs_Title) Then
                    ' User chose not to restart as admin.
                    ' Revert the NumericUpDown value to its old value.
                    RemoveHandler Nud_Update_Task_Interval.ValueChanged, AddressOf Nud_Update_Task_Interval_ValueChanged
                    ' The handler is detached while the old value is put back, so this assignment
                    ' doesn't re-enter the handler and ask about restarting a second time.
                    Nud_Update_Task_Interval.Value = oldValue
                    AddHandler Nud_Update_Task_Interval.ValueChanged, AddressOf Nud_Update_Task_Interval_ValueChanged
                End If
            End If
        End If
    End Sub

    Private Sub NuD_Interval_Timer_Change_ValueChanged(sender As Object, e As EventArgs) Handles NuD_Interval_Timer_Change.ValueChanged
        If isloaded Then
            ' The comparison counter is set to the new interval as well. For example, choosing 30
            ' stores 30 in both the interval setting and Compare_Interval_Timer_Counter, so
            ' counting starts over from the full new interval.
            App_Json_Config_Manager.Current.Timer_Update_Interval_Timer_Interval = Convert.ToInt32(NuD_Interval_Timer_Change.Value)
            ' Set counter to new interval value
            App_Json_Config_Manager.Current.Compare_Interval_Timer_Counter = App_Json_Config_Manager.Current.Timer_Update_Interval_Timer_Interval
            App_Json_Config_Manager.Save("NuD_Interval_Wallpaper_Change")
            Set_Interval_Timer_Info()
        End If
    End Sub

    Private Sub PicB_Preview_MouseDown(sender As Object, e As MouseEventArgs) Handles PicB_Preview.MouseDown
        Call Set_HSc_Fast_Settings_Label_From_Number(24)
    End Sub

    Private Sub PicB_Preview_MouseMove(sender As Object, e As MouseEventArgs) Handles PicB_Preview.MouseMove
        ' Cursor als Crosshair anzeigen, sobald der Mauszeiger über dem tatsächlichen Bild ist
        ' und der Maus die Einstellung zur Kontrolle siehe Moving moon settings / Bewegen der Mondeinstellungen
        Dim trans = Preview.currentTransform
        If App_Json_Config_Manager.Current.Settings_Preview_Image_Moon_Location_With_Left_Mouse Then
            ' Check if mouse is outside of drawing area
            If e.X < trans.OffsetX OrElse e.Y < trans.OffsetY OrElse
            e.X >= trans.OffsetX + trans.DrawWidth OrElse e.Y >= trans.OffsetY + trans.DrawHeight Then
                PicB_Preview.Cursor = Cursors.Default
                Return
            End If
            PicB_Preview.Cursor = Cursors.Cross
        Else
            PicB_Preview.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub PicB_Preview_MouseClick(sender As Object, e As MouseEventArgs) Handles PicB_Preview.MouseClick
        ' Move moon location to the position of click
        If App_Json_Config_Manager.Current.Settings_Preview_Image_Moon_Location_With_Left_Mouse Then
            ' Only a left click counts, and only while both a shown image and a loaded preview
            ' wallpaper exist; otherwise the click does nothing.
            If e.Button = MouseButtons.Left AndAlso PicB_Preview.Image IsNot Nothing AndAlso Preview.current_Preview_Wallpaper IsNot Nothing Then
                Dim trans = Preview.currentTransform
                ' Nur reagieren, wenn der Klick innerhalb des gezeichneten Bildbereichs erfolgt
                If e.X >= trans.OffsetX AndAlso e.Y >= trans.OffsetY AndAlso
                e.X < trans.OffsetX + trans.DrawWidth AndAlso e.Y < trans.OffsetY + trans.DrawHeight Then
                    ' Umrechnung: Klickkoordinaten → Originalbildkoordinaten (auf ganze Zahl abrunden)
                    Dim moonLocX As Integer = CInt(Math.Floor((e.X - trans.OffsetX) / trans.ScaleFactor))
                    Dim moonLocY As Integer = CInt(Math.Floor((e.Y - trans.OffsetY) / trans.ScaleFactor))
                    ' InternalUpdate stays raised while the four controls are set, and the block
                    ' is skipped if it is already raised. The results must fall within each
                    ' control's Minimum and Maximum, or the assignments throw.
                    If Preview.isLoaded AndAlso Not InternalUpdate Then
                        InternalUpdate = True
                        NuD_Moon_Location_X.Value = moonLocX
                        HScroll_Preview_Moon_Location.Value = moonLocX
                        NuD_Moon_Location_Y.Value = moonLocY
                        VScroll_Preview_Moon_Location.Value = moonLocY
                        InternalUpdate = False
                        ' Change detection and rendering run only after InternalUpdate is cleared,
                        ' so they see all four new coordinates at once.
                        Check_Preview_Changed()
                        Preview.RenderPreview(False)
                    End If
                End If
            End If
        Else
            ' When left-click moon placement is off, a click on the preview selects the wallpaper
            ' combo instead.
            Select_Cob_Wallpaper_List_Preview()
        End If
    End Sub

#Region "Labels"

    Private Sub Lab_Integrate_Background_Image_Click(sender As Object, e As EventArgs) Handles Lab_Integrate_Background_Image.Click
        If isloaded Then
            ' The handler uses the fixed control number 15, the same number the combo handlers
            ' pass for the label, so the fast-settings scrollbar shows the wallpaper selection.
            selected_Control = 15
            Select_Cob_Wallpaper_List_Preview()
            Set_HSc_Fast_Settings_Label_From_Number(selected_Control)
            Check_Preview_Changed()
        End If
    End Sub

    Private Sub Lab_Select_Background_Image_Click(sender As Object, e As EventArgs)
        ' Only moves the selection to the wallpaper combo; it doesn't update selected_Control or
        ' the fast-settings label.
        Select_Cob_Wallpaper_List_Preview()
    End Sub

#End Region 'Labels

#Region "ComboBoxen"

    Private Sub Cob_Wallpaper_List_Preview_Click(sender As Object, e As EventArgs) Handles Cob_Wallpaper_List_Preview.Click
        If isloaded Then
            ' The control number comes from the sender's name, so the cast requires the sender to
            ' be a ComboBox. The Enter handler below does the same steps.
            selected_Control = Get_Control_Number_From_Name(CType(sender, ComboBox).Name)
            Set_HSc_Fast_Settings_Label_From_Number(15)
            Update_HSc_Fast_Setting_Scrollbar(sender)
            Select_Cob_Wallpaper_List_Preview()
        End If
    End Sub

    Private Sub Cob_Wallpaper_List_Preview_Enter(sender As Object, e As EventArgs) Handles Cob_Wallpaper_List_Preview.Enter
        If isloaded Then
            selected_Control = Get_Control_Number_From_Name(CType(sender, ComboBox).Name)
            Set_HSc_Fast_Settings_Label_From_Number(15)
            Update_HSc_Fast_Setting_Scrollbar(sender)
            Select_Cob_Wallpaper_List_Preview()
        End If
    End Sub

    Private Sub Cob_Wallpaper_List_Preview_DropDown(sender As Object, e As EventArgs) Handles Cob_Wallpaper_List_Preview.DropDown
        If isloaded Then
            Select_Cob_Wallpaper_List_Preview()
        End If
    End Sub

    Private Sub Cob_Wallpaper_List_Preview_SelectedIndexChanged() Handles Cob_Wallpaper_List_Preview.SelectedIndexChanged
        If isloaded Then
            ' Three guards must all pass: the form is loaded, combo-driven preview updates are
            ' enabled, and no internal update is running.
            If Update_Cob_Preview Then
                If Not InternalUpdate Then
                    ' The image is loaded only when the selected path differs from the last
                    ' remembered one. The previous path is passed to
                    ' Verify_Preview_Changes_And_Ask_For_Saving before the new image is loaded.
                    ' SelectedValue must be set whenever these guards pass, because ToString is
                    ' called on it.
                    If Last_Cob_List_Preview_Selected_Path <> Cob_Wallpaper_List_Preview.SelectedValue.ToString Then
                        Verify_Preview_Changes_And_Ask_For_Saving(Last_Cob_List_Preview_Selected_Path, False)
                        Load_Image_By_Combobox_Index(delayed:=False)
                        Update_HSc_Fast_Setting_Scrollbar(Cob_Wallpaper_List_Preview)
                    End If
                    ' The remembered path is updated after loading, so the next change is compared
                    ' against the image now shown.
                    Last_Cob_List_Preview_Selected_Path = Cob_Wallpaper_List_Preview.SelectedValue.ToString()
                End If
            End If
        End If
    End Sub

    Private Sub Load_Image_By_Combobox_Index(delayed As Boolean)
        ' An empty combo text skips everything, including the list count refresh. The delayed flag
        ' chooses between the delayed and the immediate preview update.
        If Not String.IsNullOrEmpty(Cob_Wallpaper_List_Preview.Text) Then
            Update_WallpaperImagesList_Count()
            If delayed Then
                Preview.UpdateWallpaperPreview_Delayed(True)
            Else
                Preview.UpdateWallpaperPreview(True, True)
            End If
            Select_Cob_Wallpaper_List_Preview()
        End If
    End Sub

    Private Sub Cob_Default_Moon_Wallpaper_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cob_Default_Moon_Wallpaper.SelectedIndexChanged
        ' The order matters: the change check runs first, then the text box is filled, then the
        ' selected default moon image is written to a temp file from the configured background
        ' path, and finally the preview is rendered.
        Check_Preview_Changed()
        Fülle_Txb_Default_Moon_Image()
        Save_Default_Moon_Image_To_Temp(mainInstance.Cob_Default_Moon_Wallpaper.SelectedIndex, App_Json_Config_Manager.Current.Default_Moon_Image_Background_Image_Path)
        Preview.RenderPreview(True)
    End Sub

#End Region 'ComboBoxen

#Region "Checkboxes"

    Private Sub Chb_Integrate_Background_Image_Click(sender As Object, e As EventArgs) Handles Chb_Integrate_Background_Image.Click
        If isloaded Then
            selected_Control = 15
            Select_Cob_Wallpaper_List_Preview()
            Set_HSc_Fast_Settings_Label_From_Number(selected_Control)
            Check_Preview_Changed()
        End If
    End Sub

    Private Sub Chb_Moon_Age_Click(sender As Object, e As EventArgs) Handles Chb_Moon_Age.Click
        If isloaded Then
            selected_Control = Get_Control_Number_From_Name(CType(sender, CheckBox).Name)
            Set_HSc_Fast_Settings_Label_From_Number(selected_Control)
            Check_Preview_Changed()
            Preview.RenderPreview(False)
        End If
    End Sub

    Private Sub Chb_Moon_Rotation_Click(sender As Object, e As EventArgs) Handles Chb_Moon_Rotation.Click
        If isloaded Then
            selected_Control = Get_Control_Number_From_Name(CType(sender, CheckBox).Name)
            Set_HSc_Fast_Settings_Label_From_Number(selected_Control)
            Update_Buttons_Preview(False)
            Check_Preview_Changed()
            Preview.RenderPreview(False)
        End If
    End Sub

#End Region 'Checkboxes

#Region "Moon Panels"

    Private Sub Pan_Default_Moon_Wallpaper_Manual_Click(sender As Object, e As EventArgs) Handles Pan_Default_Moon_Wallpaper_Manual.Click
        ' The actions below run only when Limiter equals -1. For any other value, a message box is
        ' shown instead.
        If Limiter = -1 Then
            'Get Default Moon Wallpaper from Filename in Combobox
            Select_Default_Moon_Image_Wallpaper()
            Check_Preview_Changed()
            'Save Default Moon Wallpaper as temporary file
            Save_Default_Moon_Image_To_Temp(mainInstance.Cob_Default_Moon_Wallpaper.SelectedIndex, Current_Preview_Last_Selected_Default_Moon_Image_Path)
            Preview.RenderPreview(True)
            Fülle_Txb_Default_Moon_Image()

        Else
            Dim caption As String = My.Resources.Question_Preview_Changed_Title
            ' The message form is created, filled through Initialisiere with a single OK button,
            ' and disposed straight after that call.
            Dim inst2 As New Form_MessageBox()
            inst2.Initialisiere(String.Format(My.Resources.Question_Preview_Changed_Info1, My.Resources.Common_Default_Moon_Wallpaper, App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive), caption, MessageBoxButtons.OK, MessageBoxIcon.Information, 0, False)
            inst2.Dispose()
        End If
    End Sub

    Private Sub Pan_Default_Moon_Image_Click(sender As Object, e As EventArgs) Handles Pan_Default_Moon_Image.Click
        ' Display new preview
        If mainInstance.Cob_Wallpaper_List_Preview.SelectedValue IsNot Nothing Then
            ' Pending edits for the current image are checked before the view flips. Nothing
            ' happens at all when no wallpaper is selected.
            Verify_Preview_Changes_And_Ask_For_Saving(mainInstance.Cob_Wallpaper_List_Preview.SelectedValue.ToString, False)
            ' Toggle between default moon image and default moon wallpaper
            Preview_Shows_Default_Moon_Wallpaper = Not Preview_Shows_Default_Moon_Wallpaper
            If Preview_Shows_Default_Moon_Wallpaper Then
                ControlToolTip.SetToolTip(mainInstance.Pan_Default_Moon_Image, My.Resources.ToolTip_Btn_Default_Moon_Image_Wallpaper_Image_Archive)
                mainInstance.Ctm_Preview_Image_Set_Image.Text = My.Resources.Ctm_Preview_Image_Set_Origin_Default_Moon_Wallpaper
            Else
                ControlToolTip.SetToolTip(mainInstance.Pan_Default_Moon_Image, My.Resources.ToolTip_Btn_Default_Moon_Image_Default_Moon_Image)
                mainInstance.Ctm_Preview_Image_Set_Image.Text = My.Resources.Ctm_Preview_Image_Set_As_Default_Moon_Wallpaper
            End If
            Update_Buttons_Preview(False)
            Preview_Default_Moon_Image(Preview_Shows_Default_Moon_Wallpaper)
        End If
    End Sub

    Private Sub Preview_Default_Moon_Image(anzeigen As Boolean)
        ' True raises the default-moon-wallpaper panel, loads its values from the default moon
        ' JSON, renders, and moves focus and the fast-settings scrollbar to brightness. False
        ' raises the image-selection panel and reloads the selected combo image at once.
        If anzeigen Then
            Pan_Default_Moon_Wallpaper.BringToFront()
            Pan_Default_Moon_Image.BackgroundImage = My.Resources.Button_Moon_Disabled
            Update_Values_From_Default_Moon_Json()
            Preview.RenderPreview(True)
            NuD_Wallpaper_Brightness.Focus()
            Update_HSc_Fast_Setting_Scrollbar(NuD_Wallpaper_Brightness)
        Else
            ' Make preview visible
            Pan_SelectImages.BringToFront()
            Pan_Default_Moon_Image.BackgroundImage = My.Resources.Button_Moon

            Select_Cob_Wallpaper_List_Preview()
            Load_Image_By_Combobox_Index(delayed:=False)
            Update_HSc_Fast_Setting_Scrollbar(Cob_Wallpaper_List_Preview)
        End If
        ' The toggle button is raised last, so it stays on top of whichever panel was just brought
        ' to the front.
        Pan_Default_Moon_Image.BringToFront()
    End Sub

#End Region 'Moon Panels

#Region "Buttons"

    Private Sub Btn_Preview_Refresh_Wallpaper_List_Click(sender As Object, e As EventArgs) Handles Btn_Preview_Refresh_Wallpaper_List.Click
        If mainInstance.Cob_Wallpaper_List_Preview.SelectedValue IsNot Nothing Then
            Verify_Preview_Changes_And_Ask_For_Saving(mainInstance.Cob_Wallpaper_List_Preview.SelectedValue.ToString, False)
            ' Refresh Wallpaper-List
            Dim logstring As String = Date.Now & " - " & My.Resources.Log_File_Manual & ": " & My.Resources.Log_File_Refresh_WallpaperList
            ' Append_Application_LogZeile takes no argument, so LogZeile must be assigned just
            ' before it. Every logging button here follows this order, with a leading line break
            ' and a timestamp.
            LogZeile = vbCrLf & logstring
            LogFile.Append_Application_LogZeile()
            ' The combo list is rebuilt before the selection is moved back to it.
            Preview.Update_Preview_Cob_Images_List()
            Select_Cob_Wallpaper_List_Preview()
        End If
    End Sub

    Private Sub Btn_Reload_Image_Click(sender As Object, e As EventArgs) Handles Btn_Reload_Image.Click
        ' Reload preview image
        If mainInstance.Cob_Wallpaper_List_Preview.SelectedValue IsNot Nothing Then
            Verify_Preview_Changes_And_Ask_For_Saving(mainInstance.Cob_Wallpaper_List_Preview.SelectedValue.ToString, False)
            ' Reload image
            Preview._cachedBackground = Nothing
            Preview._cachedBackgroundPath = ""
            Dim logstring As String = Date.Now & " - " & My.Resources.Log_File_Manual & ": " & My.Resources.Log_File_Reload_Image
            LogZeile = vbCrLf & logstring
            LogFile.Append_Application_LogZeile()
            Preview.UpdateWallpaperPreview(True, False)
        End If
    End Sub

    Private Sub Btn_Load_Current_Wallpaper_Click(sender As Object, e As EventArgs) Handles Btn_Load_Current_Wallpaper.Click
        If mainInstance.Cob_Wallpaper_List_Preview.SelectedValue IsNot Nothing Then
            Verify_Preview_Changes_And_Ask_For_Saving(mainInstance.Cob_Wallpaper_List_Preview.SelectedValue.ToString, False)
            ' The default-moon view flag is cleared first. If the current wallpaper isn't in the
            ' archive, only a message is shown and nothing is logged.
            Preview_Shows_Default_Moon_Wallpaper = False
            Current_Wallpaper_Is_In_Archive = Preview.Check_Current_Wallpaper_Is_In_Image_Archive()
            If Current_Wallpaper_Is_In_Archive Then
                ' The current wallpaper's source path is looked up in the combo, and the scrollbar
                ' and focus then follow the selected entry.
                Preview.Find_Image_Name_In_Combobox(App_Json_Config_Manager.Current.Current_Wallpaper_Image_Source_Path, True)
                Update_HSc_Fast_Setting_Scrollbar(Cob_Wallpaper_List_Preview)
                Select_Cob_Wallpaper_List_Preview()
                Dim logstring As String = Date.Now & " - " & My.Resources.Log_File_Manual & ": " & My.Resources.Log_File_Load_Current_Wallpaper
                LogZeile = vbCrLf & logstring
                LogFile.Append_Application_LogZeile()
            Else
                Preview.Message_Current_Wallpaper_Is_Not_In_Image_Archive()
            End If
        End If
    End Sub

    Private Sub Btn_Save_Changes_Click(sender As Object, e As EventArgs) Handles Btn_Save_Changes.Click
        Dim logstring As String = Date.Now & " - " & My.Resources.Log_File_Manual & ": " & My.Resources.Log_File_Save_Changes
        LogZeile = vbCrLf & logstring
        LogFile.Append_Application_LogZeile()
        ' Unlike the other buttons, there is no SelectedValue guard here. The ?. operator passes
        ' Nothing when no entry is selected instead of throwing, and the log line is written
        ' before saving.
        Save_Values_To_Json(My.Resources.Log_File_Manual, mainInstance.Cob_Wallpaper_List_Preview.SelectedValue?.ToString)
    End Sub

    Private Sub Btn_Update_Moon_Display_Click(sender As Object, e As EventArgs) Handles Btn_Update_Moon_Display.Click
        If mainInstance.Cob_Wallpaper_List_Preview.SelectedValue IsNot Nothing Then
            Verify_Preview_Changes_And_Ask_For_Saving(mainInstance.Cob_Wallpaper_List_Preview.SelectedValue.ToString, False)
            ' Refresh image
            Dim logstring As String = Date.Now & " - " & My.Resources.Log_File_Manual & ": " & My.Resources.Log_File_Update_Moon_Display
            LogZeile = vbCrLf & logstring
            LogFile.Append_Application_LogZeile()
            ' RenderPreview(False) is called only after pending changes for the selected path have
            ' been checked and the action has been logged.
            Preview.RenderPreview(False)
        End If
    End Sub

#End Region 'Buttons

End Class
