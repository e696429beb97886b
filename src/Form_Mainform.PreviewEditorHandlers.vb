' Event handlers for the main form's preview editor, which turn button, mouse, key and scrollbar
' input into changes to the previewed moon wallpaper, its files and the app settings. Before the
' list selection moves or the image is renamed or edited, the handlers call
' Verify_Preview_Changes_And_Ask_For_Saving for the selected list entry. Edits are compared with
' Check_Preview_Changed, and redraws go through RenderPreview either directly or through
' Nud_UpdateTimer and Scrollbars_UpdateTimer. The shared InternalUpdate flag is raised around
' every value the code sets itself, so the ValueChanged handlers of the linked controls ignore
' those changes. selected_Control holds a control number that links the fast-setting scrollbar,
' its label and the apply-to-all buttons.
Partial Public Class Form_Mainform
    Inherits Form

    '=======================================================
    '---------------Tab - One / Two / Three-----------------
    '=======================================================

    Private Sub Btn_Set_Preview_As_Wallpaper_Click(sender As Object, e As EventArgs) Handles Btn_Set_Preview_As_Wallpaper.Click

        ' Without a selected list entry the path is Nothing; the default moon needs none, as it
        ' saves into the app config. The values are saved before the wallpaper is created.
        Save_Values_To_Json(My.Resources.Resources.Log_File_Manual, MainInstance.Cob_Wallpaper_List_Preview.SelectedValue?.ToString())

        ' Starts empty and is overwritten by each log line this handler builds.
        Dim Log_Text As String = Nothing

        ' An archive image logs the preview source path; the default moon its background path.
        If Not Preview_Shows_Default_Moon_Wallpaper Then
            ' DateTime.Now is joined as text, so the timestamp takes the format of the current
            ' culture.
            Log_Text = DateTime.Now & " - " & My.Resources.Resources.Log_File_Manual & ": " & String.Format(My.Resources.Resources.Log_File_Set_Preview_As_Wallpaper, App_Json_Config_Manager.Current.Current_Preview_Image_Source_Path)
        Else
            Log_Text = DateTime.Now & " - " & My.Resources.Resources.Log_File_Manual & ": " & String.Format(My.Resources.Resources.Log_File_Set_Preview_As_Wallpaper, App_Json_Config_Manager.Current.Default_Moon_Image_Background_Image_Path)
        End If

        ' The leading line break starts this manual action on its own log line; the text is passed
        ' through the shared NativeMethods.LogZeile field, which is set just before each
        ' Append_Application_LogZeile call.
        NativeMethods.LogZeile = vbCrLf & Log_Text
        Append_Application_LogZeile()
        ' Create wallpaper
        If CreateMoonWallpaper.Create_Moon_Wallpaper_From_Preview_And_Save_To_Temp() Then

            ' Load wallpaper
            If WallpaperClassic.Set_Wallpaper(App_Json_Config_Manager.Current.Current_Wallpaper_Image_Path) Then

                ' Save as curent wallpaper source image
                Log_Text = DateTime.Now & " - " & My.Resources.Resources.Log_File_Manual & ": " & String.Format(My.Resources.Resources.Log_File_Set_Wallpaper_From_Preview, System.IO.Path.GetFileName(App_Json_Config_Manager.Current.Current_Wallpaper_Image_Path))
                ' This second entry has no leading line break, so it follows the first entry
                ' directly.
                NativeMethods.LogZeile = Log_Text
                Append_Application_LogZeile()

                ' The current-wallpaper source is replaced only when the previewed file exists on
                ' disk; otherwise the previous source path and its textbox stay unchanged.
                If IO.File.Exists(App_Json_Config_Manager.Current.Current_Preview_Image_Source_Path) Then
                    App_Json_Config_Manager.Current.Current_Wallpaper_Image_Source_Path = App_Json_Config_Manager.Current.Current_Preview_Image_Source_Path
                    Update_Textbox_Current_Wallpaper()
                End If

            Else
                ' On failure the entry logs the target wallpaper path with the error text, and the
                ' source path is left as it was.
                Log_Text = DateTime.Now & " - " & My.Resources.Resources.Log_File_Manual & ": " & String.Format(My.Resources.Resources.Error_Set_Wallpaper_Exception, App_Json_Config_Manager.Current.Current_Wallpaper_Image_Path)

                NativeMethods.LogZeile = Log_Text
                Append_Application_LogZeile()
            End If
        End If

        ' Runs whether creation and setting succeeded or not, followed by selecting the preview
        ' list again.
        Update_Buttons_Preview(False)
        Select_Cob_Wallpaper_List_Preview()
    End Sub

    ' Tab_One - Select first 
    Private Sub Btn_Preview_First_Wallpaper_Click(sender As Object, e As EventArgs) Handles Btn_Preview_First_Wallpaper.Click
        ' Without a list selection the button does nothing, because both the save check and the
        ' navigation need the current entry's value.
        If MainInstance.Cob_Wallpaper_List_Preview.SelectedValue IsNot Nothing Then
            ' Pending edits of the current entry are handled before the selection moves, since
            ' afterwards the preview shows another entry.
            Verify_Preview_Changes_And_Ask_For_Saving(MainInstance.Cob_Wallpaper_List_Preview.SelectedValue.ToString(), False)
            ' Makes the wallpaper list the selected control again, so the fast-setting scrollbar
            ' and the apply-to-all buttons refer to it after navigation.
            selected_Control = Get_Control_Number_From_Name("Cob_Wallpaper_List_Preview")
            Preview_Select_First_Wallpaper()
        End If
    End Sub
    ' Tab_One - Select previous
    Private Sub Btn_Preview_Previous_Wallpaper_Click(sender As Object, e As EventArgs) Handles Btn_Preview_Previous_Wallpaper.Click
        ' Same guard, save check and control selection as the first-wallpaper button, but it steps
        ' back one entry.
        If MainInstance.Cob_Wallpaper_List_Preview.SelectedValue IsNot Nothing Then
            Verify_Preview_Changes_And_Ask_For_Saving(MainInstance.Cob_Wallpaper_List_Preview.SelectedValue.ToString(), False)
            selected_Control = Get_Control_Number_From_Name("Cob_Wallpaper_List_Preview")
            Preview_Select_Previous_Wallpaper()
        End If
    End Sub
    ' Tab_One - Select next
    Private Sub Btn_Preview_Next_Wallpaper_Click(sender As Object, e As EventArgs) Handles Btn_Preview_Next_Wallpaper.Click
        ' Same sequence as the other navigation buttons, but it steps forward one entry.
        If MainInstance.Cob_Wallpaper_List_Preview.SelectedValue IsNot Nothing Then
            Verify_Preview_Changes_And_Ask_For_Saving(MainInstance.Cob_Wallpaper_List_Preview.SelectedValue.ToString(), False)
            selected_Control = Get_Control_Number_From_Name("Cob_Wallpaper_List_Preview")
            Preview_Select_Next_Wallpaper()
        End If
    End Sub
    ' Tab_One - Select last 
    Private Sub Btn_Preview_Last_Wallpaper_Click(sender As Object, e As EventArgs) Handles Btn_Preview_Last_Wallpaper.Click
        ' Same sequence as the other navigation buttons, but it jumps to the last entry.
        If MainInstance.Cob_Wallpaper_List_Preview.SelectedValue IsNot Nothing Then
            Verify_Preview_Changes_And_Ask_For_Saving(MainInstance.Cob_Wallpaper_List_Preview.SelectedValue.ToString(), False)
            selected_Control = Get_Control_Number_From_Name("Cob_Wallpaper_List_Preview")
            Preview_Select_Last_Wallpaper()
        End If
    End Sub
    ' Tab_One - Rename image
    Private Sub Btn_Preview_Rename_Image_Click(sender As Object, e As EventArgs) Handles Btn_Preview_Rename_Image.Click
        If MainInstance.Cob_Wallpaper_List_Preview.SelectedValue IsNot Nothing Then
            ' Unsaved edits are handled while the entry still has its old name, before
            ' Rename_Image changes it.
            Verify_Preview_Changes_And_Ask_For_Saving(MainInstance.Cob_Wallpaper_List_Preview.SelectedValue.ToString(), False)
            Rename_Image()
            Select_Cob_Wallpaper_List_Preview()
        End If
    End Sub
    ' Tab_One - Delete image
    Private Sub Btn_Preview_Delete_Image_Click(sender As Object, e As EventArgs) Handles Btn_Preview_Delete_Image.Click
        ' The list is selected again after the deletion, so keyboard focus stays on the preview
        ' list.
        Delete_Image()
        Select_Cob_Wallpaper_List_Preview()
    End Sub

    ''' <summary>
    ''' Handled on MouseUp rather than Click so left and right buttons can be told apart: left opens
    ''' the image, right only picks the editor program.
    ''' </summary>
    Private Sub Btn_Preview_Edit_Image_MouseUp(sender As Object, e As MouseEventArgs) Handles Btn_Preview_Edit_Image.MouseUp
        If e.Button = MouseButtons.Left Then
            ' left click
            If MainInstance.Cob_Wallpaper_List_Preview.SelectedValue Is Nothing Then Exit Sub
            ' Pending changes are handled first, so the external editor gets the image as last
            ' saved.
            Verify_Preview_Changes_And_Ask_For_Saving(MainInstance.Cob_Wallpaper_List_Preview.SelectedValue.ToString(), False)
            If Not IO.File.Exists(App_Json_Config_Manager.Current.Common_External_Image_Editor_Path) Then
                Dim No_Valid_Image_EditorEXE_ErrorMessage As New Form_MessageBox
                ' The dialog returns the user's answer; it is disposed once the result has been
                ' read.
                Dim result As DialogResult = No_Valid_Image_EditorEXE_ErrorMessage.Initialisiere(My.Resources.Resources.Error_No_Image_Editor_Defined_Info, My.Resources.Resources.Error_No_Image_Editor_Defined_Title, MessageBoxButtons.YesNo, MessageBoxIcon.Information, 0, False)
                No_Valid_Image_EditorEXE_ErrorMessage.Dispose()
                If result = DialogResult.Yes Then
                    ' Cancelling the editor selection leaves the handler at once, which also skips
                    ' reselecting the list.
                    If Not Select_Image_Editor() Then Exit Sub
                End If
            End If
            ' Checked again because Select_Image_Editor may have stored a new path; after a No
            ' answer the path is still missing and nothing opens.
            If IO.File.Exists(App_Json_Config_Manager.Current.Common_External_Image_Editor_Path) Then
                ' open image
                Open_Image_In_App()
            End If
        ElseIf e.Button = MouseButtons.Right Then
            ' right click
            Select_Image_Editor()
        End If
        ' Reached after both left and right clicks, except on the early exits above.
        Select_Cob_Wallpaper_List_Preview()
    End Sub

    Private Sub Btn_Flip_Background_Image_Horizontal_Click(sender As Object, e As EventArgs) Handles Btn_Flip_Background_Image_Horizontal.Click
        ' Records the pressed button as the current control before anything else, even when the
        ' file check below fails.
        Current_Control = CType(sender, Control)
        If IO.File.Exists(App_Json_Config_Manager.Current.Current_Preview_Image_Source_Path) Then
            ' Toggles the flip, so a second press restores the original orientation. This only
            ' works when the previewed image's file exists.
            Preview_Flip_Background_Horizontal = Not Preview_Flip_Background_Horizontal
            ' The changed-state check runs before the redraw, so the preview and the change state
            ' agree on the new flip value.
            Check_Preview_Changed()
            RenderPreview(False)
        End If
    End Sub

    Private Sub Btn_Flip_Background_Image_Vertical_Click(sender As Object, e As EventArgs) Handles Btn_Flip_Background_Image_Vertical.Click
        Current_Control = CType(sender, Control)
        ' Same toggle as the horizontal flip, applied to the vertical flag.
        If IO.File.Exists(App_Json_Config_Manager.Current.Current_Preview_Image_Source_Path) Then
            Preview_Flip_Background_Vertical = Not Preview_Flip_Background_Vertical
            Check_Preview_Changed()
            RenderPreview(False)
        End If
    End Sub

    Private Sub Btn_Flip_Moon_Image_Horizontal_Click(sender As Object, e As EventArgs) Handles Btn_Flip_Moon_Image_Horizontal.Click
        Current_Control = CType(sender, Control)
        If IO.File.Exists(App_Json_Config_Manager.Current.Current_Preview_Image_Source_Path) Then
            ' InternalUpdate keeps the ValueChanged handlers of the numeric box and the scrollbar
            ' from reacting to the two assignments below.
            InternalUpdate = True
            ' Mirrors the moon's X position across the wallpaper width. Example: width 1920 and X
            ' 500 give 1420, and a second press gives 500 again. The result must lie within the
            ' ranges of both target controls, because NumericUpDown.Value and ScrollBar.Value
            ' throw outside them.
            Dim Numeric_Value As Integer = CInt(NuD_Wallpaper_Width.Value - MainInstance.NuD_Moon_Location_X.Value)
            MainInstance.NuD_Moon_Location_X.Value = Numeric_Value
            MainInstance.HScroll_Preview_Moon_Location.Value = Numeric_Value
            ' Cleared before Check_Preview_Changed, so the following check and render run as a
            ' normal user change.
            InternalUpdate = False
            Check_Preview_Changed()
            RenderPreview(False)
        End If
    End Sub

    Private Sub Btn_Flip_Moon_Image_Vertical_Click(sender As Object, e As EventArgs) Handles Btn_Flip_Moon_Image_Vertical.Click
        Current_Control = CType(sender, Control)
        If IO.File.Exists(App_Json_Config_Manager.Current.Current_Preview_Image_Source_Path) Then
            InternalUpdate = True
            ' Mirrors the Y position across the wallpaper height. Example: height 1080 and Y 200
            ' give 880, and pressing again returns 200.
            Dim Numeric_Value As Integer = CInt(NuD_Wallpaper_Height.Value - MainInstance.NuD_Moon_Location_Y.Value)
            MainInstance.NuD_Moon_Location_Y.Value = Numeric_Value
            MainInstance.VScroll_Preview_Moon_Location.Value = Numeric_Value
            InternalUpdate = False
            Check_Preview_Changed()
            RenderPreview(False)
        End If
    End Sub

    '=======================================================
    '--------------------Tab - Four-------------------------
    '=======================================================
    Private Sub Btn_Change_All_Click(sender As Object, e As EventArgs) Handles Btn_Change_All.Click
        ' Anwenden einer Einstellung für alle Wallpaper |Auswahl einer Zahl

        If selected_Control > 0 Then

            ' Only runs when a control number has been selected (greater than zero); it applies
            ' that single setting across the JSON files of the wallpaper archive folder.
            Update_Single_NUD_Setting_In_JsonFiles(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive, selected_Control)

            ' Vorschau neu rendern
            Check_Preview_Changed()
            ' The preview is checked and rendered again, because the archive change can also
            ' affect the entry being shown.
            RenderPreview(True)

        End If
        ' Runs whether or not anything was applied.
        Select_Cob_Wallpaper_List_Preview()

    End Sub

    Private Sub Btn_Discard_Change_All_Click(sender As Object, e As EventArgs) Handles Btn_Discard_Change_All.Click
        ' Aufheben einer Einstellung für alle Wallpaper |Auswahl einer Zahl

        If selected_Control > 0 Then

            ' Counterpart of the apply-to-all button: it removes the setting of the selected
            ' control number from the archive's JSON files.
            Discard_Single_NUD_Setting_In_JsonFiles(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive, selected_Control)

            ' Vorschau neu rendern
            Check_Preview_Changed()
            RenderPreview(True)

        End If

        ' Like the apply button, it selects the list again even when no control number was set.
        Select_Cob_Wallpaper_List_Preview()
    End Sub

    '=======================================================
    '------------------Vorschau Funktions-------------------
    '=======================================================

    Private Sub RegisterNumericUpDownBoxes()

        ' Necessary because button or scrollbar actions end in value changed events anyway

        ' List of all numericupdown controls
        LinkedNumerics = New List(Of NumericUpDown) From {
                        NuD_Wallpaper_Brightness,
                        NuD_Wallpaper_Shadow,
                        NuD_Wallpaper_Width,
                        NuD_Wallpaper_Height,
                        NuD_Moon_Size,
                        NuD_Moon_Brightness,
                        NuD_Moon_Shadow,
                        NuD_Moon_Age,
                        NuD_Moon_Rotation,
                        NuD_Moon_Location_X,
                        NuD_Moon_Location_Y,
                        NuD_Moon_Hue
        }
        ' Register events
        For Each nud As NumericUpDown In LinkedNumerics
            ' Each call adds the handlers again, so this setup must run once; a second call would
            ' run every handler twice per event.
            AddHandler nud.Enter, AddressOf Numeric_Enter
            ' Comes on top of any Handles clauses for the same controls, so a ValueChanged event
            ' may reach more than one handler.
            AddHandler nud.ValueChanged, AddressOf Numeric_ValueChanged
        Next

    End Sub

    Private Sub Numeric_Enter(sender As Object, e As EventArgs)

        ' The current control is recorded even during internal updates; the selection state below
        ' changes only when the user enters the box.
        Current_Control = CType(sender, Control)

        If Not InternalUpdate Then
            ' The control number is looked up from the box's name, so renaming a control changes
            ' which number is stored.
            selected_Control = Get_Control_Number_From_Name(CType(sender, NumericUpDown).Name)
            ' Remembered for Update_HSc_Fast_Setting_Scrollbar, which reads most of its values
            ' from ActiveNumeric instead of the sender.
            ActiveNumeric = CType(sender, NumericUpDown)
            ' Update the fast setting scrollbar for the entered control
            Update_HSc_Fast_Setting_Scrollbar(sender)
        End If
    End Sub

    ''' <summary>
    ''' Only compares the preview for changes and does not render; rendering comes from the MouseUp,
    ''' KeyDown and timer paths.
    ''' </summary>
    Private Sub Numeric_ValueChanged(sender As Object, e As EventArgs)

        Current_Control = CType(sender, Control)

        'If non App related change, check preview for changes
        If isloaded Then
            ' isloaded blocks changes made during form start-up, and InternalUpdate blocks values
            ' set by the code, so only user edits reach the check.
            If Not InternalUpdate Then
                Check_Preview_Changed()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fires after the up/down arrows are clicked. Wallpaper width and height are not in this list;
    ''' their own ValueChanged handler saves and renders them.
    ''' </summary>
    Private Sub Tab_Two_Json_NumericUpDown_MouseUp(sender As Object, e As MouseEventArgs) Handles NuD_Moon_Hue.MouseUp, NuD_Moon_Rotation.MouseUp, NuD_Moon_Brightness.MouseUp, NuD_Moon_Shadow.MouseUp, NuD_Moon_Age.MouseUp, NuD_Moon_Location_X.MouseUp, NuD_Moon_Location_Y.MouseUp, NuD_Moon_Size.MouseUp, NuD_Wallpaper_Shadow.MouseUp, NuD_Wallpaper_Brightness.MouseUp

        Current_Control = CType(sender, Control)

        ' Don't use on init
        If Preview.isLoaded AndAlso Not InternalUpdate Then
            Check_Preview_Changed()
            Update_HSc_Fast_Setting_Scrollbar(sender)
            ' UpdateTimer for Preview rendering
            Nud_UpdateTimer.Stop()
            ' Restarting the timer resets its interval, so a burst of clicks leads to a single
            ' render after the last one.
            Nud_UpdateTimer.Start()
        End If

    End Sub
    Private Sub Tab_Two_Json_NumericUpDown_KeyDown(sender As Object, e As KeyEventArgs) Handles NuD_Moon_Hue.KeyDown, NuD_Moon_Rotation.KeyDown, NuD_Moon_Brightness.KeyDown, NuD_Moon_Shadow.KeyDown, NuD_Moon_Age.KeyDown, NuD_Moon_Location_X.KeyDown, NuD_Moon_Location_Y.KeyDown, NuD_Moon_Size.KeyDown, NuD_Wallpaper_Shadow.KeyDown, NuD_Wallpaper_Brightness.KeyDown

        Current_Control = CType(sender, Control)

        ' Enter acts as the commit key for these boxes; other keys pass through unchanged.
        If e.KeyCode = Keys.Enter Then
            If Preview.isLoaded Then
                ' During an internal update the sub exits before the key is suppressed, so Enter
                ' then reaches the control as usual.
                If InternalUpdate Then Exit Sub

                Check_Preview_Changed()
                Update_HSc_Fast_Setting_Scrollbar(sender)
                ' UpdateTimer for Preview rendering
                Nud_UpdateTimer.Stop()
                Nud_UpdateTimer.Start()
            End If
            ' SuppressKeyPress stops the KeyPress event for Enter, so the key does not reach the
            ' control any further.
            e.SuppressKeyPress = True
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' These boxes only swallow Enter; no change check or render is started from here.
    ''' </summary>
    Private Sub Tab_One_Two_Three_NumericUpDown_KeyDown(sender As Object, e As KeyEventArgs) Handles NuD_Log_File_Warning.KeyDown, NuD_Coordinates_Longitude.KeyDown, NuD_Coordinates_Latitude.KeyDown, Nud_Update_App_Interval.KeyDown, NuD_Interval_Timer_Change.KeyDown, Nud_Update_Task_Interval.KeyDown, NuD_Wallpaper_Width.KeyDown, NuD_Wallpaper_Height.KeyDown

        Current_Control = CType(sender, Control)

        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            e.Handled = True
        End If

    End Sub


    ''' <summary>
    ''' Stopping first makes the timer fire once per restart, so the preview renders a single time
    ''' after input pauses.
    ''' </summary>
    Private Sub Nud_UpdateTimer_Tick(sender As Object, e As EventArgs) Handles Nud_UpdateTimer.Tick
        ' Action executed when tick time is reached
        Nud_UpdateTimer.Stop()
        ' Render preview
        RenderPreview(False)
    End Sub

    ''' <summary>
    ''' Width and height share this handler, and both values are written each time either one
    ''' changes.
    ''' </summary>
    Private Sub NuD_Wallpaper_Size_ValueChanged(sender As Object, e As EventArgs) Handles NuD_Wallpaper_Width.ValueChanged, NuD_Wallpaper_Height.ValueChanged

        ' Verhindern dass Events andere als Nutzereingaben ausführen
        If Not isloaded Then Return

        ' Update Var ・ Json ・ NuD_Moon_Location
        App_Json_Config_Manager.Current.Common_Wallpaper_Image_Size_Width = Convert.ToInt32(NuD_Wallpaper_Width.Value)
        App_Json_Config_Manager.Current.Common_Wallpaper_Image_Size_Height = Convert.ToInt32(NuD_Wallpaper_Height.Value)
        ' The string passed to Save is a label for this save call.
        App_Json_Config_Manager.Save("UpdateNUD_Wallpaper_SizeValue")
        ' The moon location controls are updated before rendering, so the render uses the new
        ' width and height.
        Update_NuD_Moon_Location_And_Scrollbars_Moon_Location()
        RenderPreview(False)

    End Sub

    Private Sub HSc_Fast_Setting_Scroll(sender As Object, e As ScrollEventArgs) Handles HSc_Fast_Setting.Scroll
    End Sub

    Private Sub HSc_Fast_Setting_ValueChanged(sender As Object, e As EventArgs) Handles HSc_Fast_Setting.ValueChanged

        ' Skip event when changed by program
        If InternalUpdate Then Return

        ' When selected_Control is 15, the change state is checked and pending edits of the
        ' selected entry are handled before the scrollbar continues. With no selected entry the
        ' handler returns here, and the tooltip and timer are skipped.
        If selected_Control = 15 Then
            Check_Preview_Changed()
            If MainInstance.Cob_Wallpaper_List_Preview.SelectedValue Is Nothing Then Return
            Verify_Preview_Changes_And_Ask_For_Saving(MainInstance.Cob_Wallpaper_List_Preview.SelectedValue.ToString(), False)
        End If

        ' The tooltip is updated right away, while the costlier work waits for
        ' Scrollbars_UpdateTimer.
        Update_HSc_Fast_Settings_Tooltip("HSc_Fast_Setting")

        ' Restarting the timer lets continuous dragging produce one follow-up action after
        ' movement stops.
        Scrollbars_UpdateTimer.Stop()
        Scrollbars_UpdateTimer.Start()

    End Sub

    ''' <summary>
    ''' Sets the fast-setting scrollbar's range, step sizes and position to match the control in
    ''' sender, using the step sizes stored in the app config for that control.
    ''' </summary>
    Private Sub Update_HSc_Fast_Setting_Scrollbar(sender As Object)
        ' Workaround: When a key is pressed the first time (single move step up/down) it should change the value instantly
        ' This workaround assigns the increase and decrease values to the lagrge change settings

        ' Check json state for active Json file
        If Preview.isLoaded Then

            ' Skip SPC_Mainform
            If CType(sender, Control).Name <> "SPC_Mainform" Then

                ' Update HSc_Fast_Setting label and tooltip
                Dim selected_Control_Name As String = CType(sender, Control).Name
                ' Defaults used by every case that does not set its own value: steps of 1 and a
                ' range of 0 to 255.
                Dim set_smallchange As Integer = 1
                Dim set_largechange As Integer = 1
                Dim set_value As Double = 0
                Dim set_minimum As Integer = 0
                Dim set_maximum As Integer = 255

                ' Raised so the assignments to HSc_Fast_Setting and the location scrollbars below
                ' do not trigger their own ValueChanged handlers.
                InternalUpdate = True

                ' The label comes from the stored control number, not from the sender's name.
                Set_HSc_Fast_Settings_Label_From_Number(selected_Control)

                Select Case selected_Control_Name
                    Case "Cob_Wallpaper_List_Preview"
                        set_smallchange = App_Json_Config_Manager.Current.Scrollbars_FastScrollBar_SmallChange_Cob_Wallpaper_List_Preview
                        set_largechange = App_Json_Config_Manager.Current.Scrollbars_FastScrollBar_LargeChange_Cob_Wallpaper_List_Preview
                        ' The scrollbar position counts from one. Example: the third entry (index
                        ' 2) gives 3; with no selection the index -1 gives 0, which the guard
                        ' further down skips.
                        set_value = CType(sender, ComboBox).SelectedIndex + 1
                        set_minimum = 1
                        set_maximum = WallpaperImagesList.Count
                    Case "NuD_Wallpaper_Brightness"
                        set_smallchange = App_Json_Config_Manager.Current.Scrollbars_FastScrollBar_SmallChange_NuD_Wallpaper_Brightness
                        set_largechange = App_Json_Config_Manager.Current.Scrollbars_FastScrollBar_LargeChange_NuD_Wallpaper_Brightness
                        set_value = Convert.ToInt32(ActiveNumeric.Value)
                    Case "NuD_Wallpaper_Shadow"
                        set_smallchange = App_Json_Config_Manager.Current.Scrollbars_FastScrollBar_SmallChange_NuD_Wallpaper_Shadow
                        set_largechange = App_Json_Config_Manager.Current.Scrollbars_FastScrollBar_LargeChange_NuD_Wallpaper_Shadow
                        set_value = Convert.ToInt32(ActiveNumeric.Value)
                    Case "NuD_Wallpaper_Width"
                        set_smallchange = App_Json_Config_Manager.Current.Scrollbars_FastScrollBar_SmallChange_NuD_Wallpaper_Width
                        set_largechange = App_Json_Config_Manager.Current.Scrollbars_FastScrollBar_LargeChange_NuD_Wallpaper_Width
                        set_value = Convert.ToInt32(NuD_Wallpaper_Width.Value)
                        set_minimum = Convert.ToInt32(NuD_Wallpaper_Width.Minimum)
                        set_maximum = Convert.ToInt32(NuD_Wallpaper_Width.Maximum)
                    Case "NuD_Wallpaper_Height"
                        set_smallchange = App_Json_Config_Manager.Current.Scrollbars_FastScrollBar_SmallChange_NuD_Wallpaper_Height
                        set_largechange = App_Json_Config_Manager.Current.Scrollbars_FastScrollBar_LargeChange_NuD_Wallpaper_Height
                        set_value = Convert.ToInt32(NuD_Wallpaper_Height.Value)
                        set_minimum = Convert.ToInt32(NuD_Wallpaper_Height.Minimum)
                        set_maximum = Convert.ToInt32(NuD_Wallpaper_Height.Maximum)
                    Case "NuD_Moon_Brightness"
                        set_smallchange = App_Json_Config_Manager.Current.Scrollbars_FastScrollBar_SmallChange_NuD_Moon_Brightness
                        set_largechange = App_Json_Config_Manager.Current.Scrollbars_FastScrollBar_LargeChange_NuD_Moon_Brightness
                        set_value = Convert.ToInt32(ActiveNumeric.Value)
                    Case "NuD_Moon_Shadow"
                        ' No small change is set for this control, so it keeps the default of 1.
                        set_largechange = App_Json_Config_Manager.Current.Scrollbars_FastScrollBar_LargeChange_NuD_Moon_Shadow
                        set_value = Convert.ToInt32(ActiveNumeric.Value)
                    Case "NuD_Moon_Location_X"
                        set_smallchange = App_Json_Config_Manager.Current.Scrollbars_FastScrollBar_SmallChange_NuD_Moon_LocationX
                        set_largechange = App_Json_Config_Manager.Current.Scrollbars_FastScrollBar_LargeChange_NuD_Moon_LocationX
                        set_value = Convert.ToInt32(ActiveNumeric.Value)
                        set_minimum = Convert.ToInt32(ActiveNumeric.Minimum)
                        set_maximum = Convert.ToInt32(ActiveNumeric.Maximum)
                        ' Update ScrollBars
                        HScroll_Preview_Moon_Location.Value = Convert.ToInt32(ActiveNumeric.Value)
                    Case "NuD_Moon_Location_Y"
                        set_smallchange = App_Json_Config_Manager.Current.Scrollbars_FastScrollBar_SmallChange_NuD_Moon_LocationY
                        set_largechange = App_Json_Config_Manager.Current.Scrollbars_FastScrollBar_LargeChange_NuD_Moon_LocationY
                        set_value = Convert.ToInt32(ActiveNumeric.Value)
                        set_minimum = Convert.ToInt32(ActiveNumeric.Minimum)
                        set_maximum = Convert.ToInt32(ActiveNumeric.Maximum)
                        ' Update ScrollBars
                        VScroll_Preview_Moon_Location.Value = Convert.ToInt32(ActiveNumeric.Value)
                    Case "NuD_Moon_Size"
                        set_smallchange = App_Json_Config_Manager.Current.Scrollbars_FastScrollBar_SmallChange_NuD_Moon_Size
                        set_largechange = App_Json_Config_Manager.Current.Scrollbars_FastScrollBar_LargeChange_NuD_Moon_Size
                        set_value = Convert.ToInt32(ActiveNumeric.Value)
                        set_minimum = Convert.ToInt32(ActiveNumeric.Minimum)
                        set_maximum = Convert.ToInt32(ActiveNumeric.Maximum)
                    Case "NuD_Moon_Hue"
                        set_smallchange = App_Json_Config_Manager.Current.Scrollbars_FastScrollBar_SmallChange_NuD_Moon_Hue
                        set_largechange = App_Json_Config_Manager.Current.Scrollbars_FastScrollBar_LargeChange_NuD_Moon_Hue
                        set_value = Convert.ToInt32(ActiveNumeric.Value)
                    Case "NuD_Moon_Age"
                        ' The moon age is scaled by 1000 so its fractional steps fit the integer
                        ' scrollbar. Example: an age of 14.765 sets the position 14765, and a step
                        ' of 0.5 becomes 500.
                        set_smallchange = CInt(App_Json_Config_Manager.Current.Scrollbars_FastScrollBar_SmallChange_NuD_Moon_Age * 1000)
                        set_largechange = CInt(App_Json_Config_Manager.Current.Scrollbars_FastScrollBar_LargeChange_NuD_Moon_Age * 1000)
                        set_value = Convert.ToDouble(ActiveNumeric.Value * 1000)
                        set_minimum = Convert.ToInt32(ActiveNumeric.Minimum)
                        ' Only the maximum is scaled by 1000 here; the minimum is taken from the
                        ' box unchanged.
                        set_maximum = Convert.ToInt32(ActiveNumeric.Maximum * 1000)
                    Case "NuD_Moon_Rotation"
                        set_smallchange = App_Json_Config_Manager.Current.Scrollbars_FastScrollBar_SmallChange_NuD_Moon_Rotation
                        set_largechange = App_Json_Config_Manager.Current.Scrollbars_FastScrollBar_LargeChange_NuD_Moon_Rotation
                        set_value = Convert.ToInt32(ActiveNumeric.Value)
                        set_minimum = Convert.ToInt32(ActiveNumeric.Minimum)
                        set_maximum = Convert.ToInt32(ActiveNumeric.Maximum)
                End Select

                ' Set scrollbar values
                If set_value > 0 Then
                    HSc_Fast_Setting.SmallChange = set_smallchange
                    HSc_Fast_Setting.LargeChange = set_largechange
                    ' Minimum is set before Maximum, and Value is set last, so the new position is
                    ' checked against the new range.
                    HSc_Fast_Setting.Minimum = set_minimum
                    ' A WinForms scrollbar can only be moved by the user up to Maximum -
                    ' LargeChange + 1, so LargeChange - 1 is added. Example: a top value of 255
                    ' with a large change of 10 gives Maximum 264, and the thumb still stops at
                    ' 255.
                    HSc_Fast_Setting.Maximum = set_maximum + set_largechange - 1
                    HSc_Fast_Setting.Value = CInt(set_value)
                End If

                ' Cleared before the tooltip update, so the tooltip call runs as normal code.
                InternalUpdate = False

                ' Update tooltip
                Update_HSc_Fast_Settings_Tooltip(selected_Control_Name)
            End If
        End If

    End Sub

    Private Sub HScroll_Preview_Moon_Location_Scroll(sender As Object, e As ScrollEventArgs) Handles HScroll_Preview_Moon_Location.Scroll

        ' Update selected control
        Dim previous_selected_control As Integer = selected_Control

        ' For a user scroll, control number 20 is set only long enough to update the label.
        If Not InternalUpdate Then
            selected_Control = 20
            ' If the previous number was 15, it is not restored and selected_Control stays 20,
            ' which then decides what the apply-to-all buttons act on.
            Set_HSc_Fast_Settings_Label_From_Number(selected_Control)

            ' Restore previous selected control for accurate btn_change_all_click
            If previous_selected_control <> 15 Then selected_Control = previous_selected_control

        End If

    End Sub

    Private Sub HScroll_Preview_Moon_Location_ValueChanged(sender As Object, e As EventArgs) Handles HScroll_Preview_Moon_Location.ValueChanged

        ' Only run if value changed by user
        If Not InternalUpdate Then

            ' Runs only for user changes, because the code's own moves of this scrollbar happen
            ' while InternalUpdate is raised.
            Update_HScroll_Preview_Moon_Location_Tooltip()

            ' Keeps Numeric_ValueChanged from reacting to the copy into the X box; the single
            ' Check_Preview_Changed call below covers it. The scrollbar value must be inside the
            ' box's range, or NumericUpDown.Value throws.
            InternalUpdate = True
            NuD_Moon_Location_X.Value = HScroll_Preview_Moon_Location.Value
            InternalUpdate = False

            Check_Preview_Changed()

            'UpdateTimer
            Scrollbars_UpdateTimer.Stop()
            ' Rendering is deferred to Scrollbars_UpdateTimer so dragging does not redraw on every
            ' step.
            Scrollbars_UpdateTimer.Start()
        End If

    End Sub

    Private Sub VScroll_Preview_Moon_Location_Scroll(sender As Object, e As ScrollEventArgs) Handles VScroll_Preview_Moon_Location.Scroll

        ' Update selected control
        Dim previous_selected_control As Integer = selected_Control

        If Not InternalUpdate Then
            ' Same temporary label switch as the horizontal scrollbar, using control number 21.
            selected_Control = 21
            Set_HSc_Fast_Settings_Label_From_Number(selected_Control)

            ' Restore previous selected control for accurate btn_change_all_click
            If previous_selected_control <> 15 Then selected_Control = previous_selected_control

        End If

    End Sub

    Private Sub VScroll_Preview_Moon_Location_ValueChanged(sender As Object, e As EventArgs) Handles VScroll_Preview_Moon_Location.ValueChanged

        ' Only run if value changed by user
        If Not InternalUpdate Then

            Update_VScroll_Preview_Moon_Location_Tooltip()

            ' Same guarded copy as the horizontal scrollbar, here into the Y box.
            InternalUpdate = True
            NuD_Moon_Location_Y.Value = VScroll_Preview_Moon_Location.Value
            InternalUpdate = False

            Check_Preview_Changed()

            'UpdateTimer
            Scrollbars_UpdateTimer.Stop()
            Scrollbars_UpdateTimer.Start()
        End If

    End Sub


    '=======================================================
    '------------------Tab Five - Log_File------------------
    '=======================================================

    Private Sub NuD_Log_File_Warning_ValueChanged(sender As Object, e As EventArgs) Handles NuD_Log_File_Warning.ValueChanged
        ' Verhindern dass Events andere als Nutzereingaben ausführen
        If Not isloaded Then Return

        ' Set value
        App_Json_Config_Manager.Current.Settings_Log_Warn_File_Size = Convert.ToInt32(NuD_Log_File_Warning.Value)
        ' Saved on every change after loading, so each arrow step writes the app config.
        App_Json_Config_Manager.Save("NuD_Log_File_Warning_ValueChanged")

    End Sub

    ''' <summary>
    ''' Click is raised only by the user, not by code setting Checked, so loading the saved state
    ''' does not save it again.
    ''' </summary>
    Private Sub Chb_AutoUpdate_Click(sender As Object, e As EventArgs) Handles Chb_AutoUpdate.Click
        App_Json_Config_Manager.Current.Settings_Log_File_AutoUpdate = Chb_AutoUpdate.Checked
        ' The save runs before the refresh, and the log textbox is reloaded only when auto update
        ' has just been turned on.
        App_Json_Config_Manager.Save("Chb_AutoUpdate_CheckedChanged")
        ' Update log
        If App_Json_Config_Manager.Current.Settings_Log_File_AutoUpdate Then Update_Log_In_Textbox()
    End Sub

    Private Sub Btn_Reload_Log_File_Click(sender As Object, e As EventArgs) Handles Btn_Reload_Log_File.Click
        ' Reloads the log textbox on demand, whatever the auto-update setting is.
        Update_Log_In_Textbox()
    End Sub

    Private Sub Btn_Clean_Log_File_MouseUp(sender As Object, e As MouseEventArgs) Handles Btn_Clean_Log_File.MouseUp
        If e.Button = MouseButtons.Left Then
            ' A left click cleans the log down to the entries to hold; the True argument is passed
            ' to both log cleaners.
            Clean_Log_File_Except_Last(True)
        ElseIf e.Button = MouseButtons.Right Then
            ' A right click only opens the setting for how many entries to hold, and cleans
            ' nothing.
            Set_Log_File_Hold_Entries()
        End If
    End Sub

    Private Sub Btn_Clear_Log_File_Click(sender As Object, e As EventArgs) Handles Btn_Clear_Log_File.Click
        Clear_Log_File(True)
    End Sub

    '=======================================================
    '----------------------Tab Auswahl----------------------
    '=======================================================

    Private Sub Update_Tab_Auswahl()
        ' Auswahl des Menüs die angezeigt wird
        ' ・Menüleiste links
        ' ・Menüleiste oben (Default)

        If App_Json_Config_Manager.Current.Settings_Show_Menu_Bar Then
            ' Menüleiste oben
            If App_Json_Config_Manager.Current.GUI_Active_Page > 2 Then Lab_Tab_Auswahl(0)
            ' The top menu and the left panel are shown in turn, so only one of them is visible at
            ' a time.
            AppMenu.Visible = True
            Pan_Tab_Auswahl_Menus.Visible = False
        Else
            ' Menüleiste links (Auswahlliste)
            Tbc_Auswahl.SelectedIndex = App_Json_Config_Manager.Current.GUI_Active_Page
            ' GUI_Active_Page is used directly as the tab index, so it must be below the tab
            ' count, because TabControl.SelectedIndex throws for a larger index.
            AppMenu.Visible = False
            Pan_Tab_Auswahl_Menus.Visible = True
        End If
    End Sub


End Class
