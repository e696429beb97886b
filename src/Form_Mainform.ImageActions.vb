' Manages the wallpaper preview area: a "please wait" overlay, change detection against stored
' settings, a save prompt, renaming and deleting archive images with their .json and .bak side
' files, an external editor, manual wallpaper switching and the timer combo boxes.
' Check_Preview_Changed compares the preview controls either with the stored default moon
' wallpaper settings in Current or with the per-image values in Current_Preview, and sets
' Preview_Image_Has_Been_Changed. Verify_Preview_Changes_And_Ask_For_Saving reads that flag,
' resets it and sets Asked_Save_Image. It must therefore run after Check_Preview_Changed for the
' prompt to reflect the controls.
Option Strict On
Option Explicit On
Imports System.Threading

Partial Public Class Form_Mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' LoadPreview is the only method here that sets this field, and nothing in this file clears
    ''' it.
    ''' </summary>
    Dim PreviewGeladen As Boolean                                       ' Vorschau Start in Controls Enter schon mal ausgelöst

    ''' <summary>
    ''' True themes the overlay panel and label, places the panel over the preview picture box and
    ''' brings it to the front. False only sends it behind, so it keeps its size and position for
    ''' the next call.
    ''' </summary>
    Public Sub Show_Panel_Load_Image(ByVal anzeigen As Boolean)

        If anzeigen Then
            MainInstance.Pan_Preview_Image_Please_Wait.BackColor = If(isDarkMode, Current.GUI_Color_Dark_GUI_BackColor_Right, Current.GUI_Color_Regular_GUI_BackColor_Right)
            MainInstance.Pan_Preview_Image_Please_Wait.ForeColor = If(isDarkMode, Current.GUI_Color_Dark_GUI_ForeColor_Right, Current.GUI_Color_Regular_GUI_ForeColor_Right)
            MainInstance.Lab_Preview_Image_Please_Wait.BackColor = If(isDarkMode, Current.GUI_Color_Dark_GUI_BackColor_Right, Current.GUI_Color_Regular_GUI_BackColor_Right)
            MainInstance.Lab_Preview_Image_Please_Wait.ForeColor = If(isDarkMode, Current.GUI_Color_Dark_GUI_ForeColor_Right, Current.GUI_Color_Regular_GUI_ForeColor_Right)

            ' Copying all four bounds of PicB_Preview makes the overlay cover exactly the area of
            ' the preview image.
            MainInstance.Pan_Preview_Image_Please_Wait.Left = PicB_Preview.Left
            MainInstance.Pan_Preview_Image_Please_Wait.Top = PicB_Preview.Top
            MainInstance.Pan_Preview_Image_Please_Wait.Width = PicB_Preview.Width
            MainInstance.Pan_Preview_Image_Please_Wait.Height = PicB_Preview.Height
            MainInstance.Lab_Preview_Image_Please_Wait.Text = My.Resources.Lab_Preview_Image_Please_Wait
            ' Integer division centres the label. For example, a 400 pixel panel and a 120 pixel
            ' label give Left = (400 - 120) \ 2 = 140.
            MainInstance.Lab_Preview_Image_Please_Wait.Left = (MainInstance.Pan_Preview_Image_Please_Wait.Width - MainInstance.Lab_Preview_Image_Please_Wait.Width) \ 2
            MainInstance.Lab_Preview_Image_Please_Wait.Top = (MainInstance.Pan_Preview_Image_Please_Wait.Height - MainInstance.Lab_Preview_Image_Please_Wait.Height) \ 2
            ' The label is refreshed after its text is set, so the text is painted at once rather
            ' than on a later paint pass.
            MainInstance.Lab_Preview_Image_Please_Wait.Refresh()
            MainInstance.Pan_Preview_Image_Please_Wait.BringToFront()
        Else
            MainInstance.Pan_Preview_Image_Please_Wait.SendToBack()
        End If
        ' DoEvents processes pending window messages so the overlay change is drawn before the
        ' caller goes on with work on the UI thread. Other queued event handlers can also run at
        ' this point.
        Application.DoEvents()
        MainInstance.Refresh()
        MainInstance.Invalidate()
    End Sub

    ''' <summary>
    ''' Sets PreviewGeladen and then rebuilds the preview, passing ShowWait through as the second
    ''' argument. It then syncs the combo box, shows the image name when the image lies in the
    ''' archive folder, and leaves keyboard focus on the combo box.
    ''' </summary>
    Private Sub LoadPreview(Optional ByVal ShowWait As Boolean = False)

        PreviewGeladen = True
        UpdateWallpaperPreview(True, ShowWait)
        Select_Cob_Wallpaper_List_Preview()
        ' Whole directory strings are compared, ignoring case. An image in a subfolder of the
        ' archive therefore does not match, and the combo box text is left as
        ' Select_Cob_Wallpaper_List_Preview set it.
        If String.Equals(System.IO.Path.GetDirectoryName(Current.Current_Preview_Image_Source_Path), Current.Common_Wallpaper_Images_Archive, StringComparison.OrdinalIgnoreCase) Then
            Cob_Wallpaper_List_Preview.Text = System.IO.Path.GetFileName(Current.Current_Preview_Image_Source_Path)
        End If
        Cob_Wallpaper_List_Preview.Focus()
        Cob_Wallpaper_List_Preview.Select()
    End Sub

    ''' <summary>
    ''' The flag is cleared first, so it stays False when there is no Current_Preview, the image
    ''' list is empty or Limiter is not -1. Only with Limiter = -1 is any control compared, and a
    ''' single differing value is enough to set the flag.
    ''' </summary>
    Public Sub Check_Preview_Changed()

        Preview_Image_Has_Been_Changed = False

        If Current_Preview IsNot Nothing Then
            If WallpaperImagesList.Count <> 0 Then
                If Limiter = -1 Then
                    ' Default moon mode compares against the global Default_Moon_Image_* settings
                    ' instead of the per-image values in Current_Preview.
                    If Preview_Shows_Default_Moon_Wallpaper Then                                                                                            ' Vorschau zeigt default Moon Wallpaper
                        Dim DefaultImageChanged As Boolean = False
                        ' Index 0 of the combo box is manual file selection, filled in by
                        ' Fill_Cobs_Timers. A manual pick counts as changed only if the remembered
                        ' file still exists and its path differs, case-sensitively, from the
                        ' stored path. A missing file leaves DefaultImageChanged False.
                        If Cob_Default_Moon_Wallpaper.SelectedIndex = 0 Then                                                                                ' Bild wurde manuel ausgewählt
                            If System.IO.File.Exists(Current_Preview_Last_Selected_Default_Moon_Image_Path) Then
                                DefaultImageChanged = Current_Preview_Last_Selected_Default_Moon_Image_Path <> Current.Default_Moon_Image_Background_Image_Path
                            End If
                        Else                                                                                                                                ' Bild wurde in den Ressourcen ausgewählt
                            ' For indexes 1 to 4 (built-in images), any index different from the
                            ' stored resource index counts as a change.
                            DefaultImageChanged = Not (Cob_Default_Moon_Wallpaper.SelectedIndex = Current.Default_Moon_Image_Use_Resources_Background)
                        End If
                        ' CInt rounds the Decimal values of the up-down controls to the nearest
                        ' integer, with halves going to the even number, so 2.5 compares as 2.
                        ' Moon age and rotation use CDbl and keep their fractions.
                        If DefaultImageChanged OrElse Preview_Flip_Background_Horizontal <> Current.Default_Moon_Image_FlipHorizontal OrElse Preview_Flip_Background_Vertical <> Current.Default_Moon_Image_FlipVertical OrElse CInt(NuD_Wallpaper_Brightness.Value) <> Current.Default_Moon_Image_Wallpaper_Brightness OrElse CInt(NuD_Wallpaper_Shadow.Value) <> Current.Default_Moon_Image_Wallpaper_Shadow OrElse CInt(NuD_Moon_Brightness.Value) <> Current.Default_Moon_Image_Moon_Brightness OrElse CInt(NuD_Moon_Shadow.Value) <> Current.Default_Moon_Image_Moon_Shadow OrElse CInt(NuD_Moon_Location_X.Value) <> Current.Default_Moon_Image_Moon_Location_X OrElse CInt(NuD_Moon_Location_Y.Value) <> Current.Default_Moon_Image_Moon_Location_Y OrElse CInt(NuD_Moon_Size.Value) <> Current.Default_Moon_Image_Moon_Size OrElse CInt(NuD_Moon_Hue.Value) <> Current.Default_Moon_Image_Moon_Hue OrElse
                        CDbl(NuD_Moon_Age.Value) <> Current.Default_Moon_Image_Manual_Moon_Age OrElse CDbl(NuD_Moon_Rotation.Value) <> Current.Default_Moon_Image_Manual_Moon_Rotation OrElse Chb_Moon_Age.Checked <> Current.Default_Moon_Image_Use_Manual_Moon_Age OrElse Chb_Moon_Rotation.Checked <> Current.Default_Moon_Image_Use_Manual_Moon_Rotation Then
                            Preview_Image_Has_Been_Changed = True
                        End If
                    Else
                        ' For an archive image, the checkbox for integrating the background is
                        ' also compared with Use_This_Wallpaper. The default moon branch has no
                        ' such check.
                        If Chb_Integrate_Background_Image.Checked <> Current_Preview.Use_This_Wallpaper OrElse Preview_Flip_Background_Horizontal <> Current_Preview.Wallpaper_Image_FlipHorizontal OrElse Preview_Flip_Background_Vertical <> Current_Preview.Wallpaper_Image_FlipVertical OrElse CInt(NuD_Wallpaper_Brightness.Value) <> Current_Preview.Wallpaper_Image_Brightness OrElse CInt(NuD_Wallpaper_Shadow.Value) <> Current_Preview.Wallpaper_Image_Shadow OrElse CInt(NuD_Moon_Brightness.Value) <> Current_Preview.Moon_Image_Moon_Brightness OrElse CInt(NuD_Moon_Shadow.Value) <> Current_Preview.Moon_Image_Moon_Shadow OrElse CInt(NuD_Moon_Location_X.Value) <> Current_Preview.Moon_Image_Moon_Location_X OrElse CInt(NuD_Moon_Location_Y.Value) <> Current_Preview.Moon_Image_Moon_Location_Y OrElse CInt(NuD_Moon_Size.Value) <> Current_Preview.Moon_Image_Moon_Size OrElse CInt(NuD_Moon_Hue.Value) <> Current_Preview.Moon_Image_Moon_Hue OrElse
                        CDbl(NuD_Moon_Age.Value) <> Current_Preview.Manual_Moon_Image_Moon_Age OrElse CDbl(NuD_Moon_Rotation.Value) <> Current_Preview.Manual_Moon_Image_Moon_Rotation OrElse Chb_Moon_Age.Checked <> Current_Preview.Use_Manual_Moon_Age OrElse Chb_Moon_Rotation.Checked <> Current_Preview.Use_Manual_Moon_Rotation Then
                            Preview_Image_Has_Been_Changed = True
                        End If
                    End If
                End If
                ' The preview buttons are updated whenever a preview and images exist, even when
                ' Limiter skipped the comparison.
                Update_Buttons_Preview(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the name shown in the prompt. A regular image is only handled if its file exists and
    ''' no prompt has been shown yet. The default moon branch does not check Asked_Save_Image, so it
    ''' can prompt again.
    ''' </summary>
    Public Sub Verify_Preview_Changes_And_Ask_For_Saving(ByVal ImageFile_path As String, Optional ByVal ImageArchive As Boolean = False)

        Dim DefaultFilePath As String = ""
        If Preview_Shows_Default_Moon_Wallpaper Then
            If Cob_Default_Moon_Wallpaper.SelectedIndex = 0 Then
                DefaultFilePath = Current_Preview_Last_Selected_Default_Moon_Image_Path
            Else
                ' A built-in image has no file, so a label is used instead. With index 2 the label
                ' is "Resource 2", which GetFileName later returns unchanged because it holds no
                ' path separator.
                DefaultFilePath = "Resource " & CStr(Cob_Default_Moon_Wallpaper.SelectedIndex)
            End If
        Else
            If System.IO.File.Exists(ImageFile_path) = False OrElse Asked_Save_Image Then
                Return
            End If
            DefaultFilePath = ImageFile_path
        End If
        Dim Title As String = My.Resources.Question_Preview_Changed_Title
        ' ImageArchive changes only the dialog title. The message text stays the same.
        If ImageArchive Then
            Title = My.Resources.Question_WorkingFolder_Changed_Title
        End If
        If Preview_Image_Has_Been_Changed Then
            If Limiter = -1 Then
                Dim msgbo As New Form_MessageBox
                Dim Result As DialogResult
                If Preview_Shows_Default_Moon_Wallpaper Then
                    ' The two Yes/No messages differ only in the explanatory sentence placed into
                    ' Question_Preview_Changed_Info.
                    Result = msgbo.Initialisiere(String.Format(My.Resources.Question_Preview_Changed_Info, My.Resources.Question_Preview_Changed_Default_Moon_Wallpaper_Info, System.IO.Path.GetFileName(DefaultFilePath), Current.Common_Wallpaper_Images_Archive), Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question, 0, False)
                Else
                    Result = msgbo.Initialisiere(String.Format(My.Resources.Question_Preview_Changed_Info, My.Resources.Question_Preview_Changed_Wallpaper_Archieve_Image_Info, System.IO.Path.GetFileName(DefaultFilePath), Current.Common_Wallpaper_Images_Archive), Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question, 0, False)
                End If
                msgbo.Dispose()
                ' Saving always receives the caller's ImageFile_path. DefaultFilePath is used only
                ' for the message text.
                If Result = DialogResult.Yes Then Save_Values_To_Json(My.Resources.Log_File_Manual, ImageFile_path)
            Else
                ' When Limiter is not -1, no save is offered. The information box shows the full
                ' DefaultFilePath rather than only its file name.
                Dim msgbo As New Form_MessageBox
                msgbo.Initialisiere(String.Format(My.Resources.Question_Preview_Changed_Info1, DefaultFilePath, Current.Common_Wallpaper_Images_Archive), Title, MessageBoxButtons.OK, MessageBoxIcon.Information, 0, False)
                msgbo.Dispose()
            End If
            ' Both outcomes reset the change flag and mark the prompt as shown, so the next call
            ' for a regular image returns at the early check.
            Preview_Image_Has_Been_Changed = False
            Asked_Save_Image = True
        End If
    End Sub

    ''' <summary>
    ''' The input box is pre-filled with the current name without extension, and an empty result
    ''' means the user cancelled. The new file always goes into the archive folder. The .json and
    ''' .bak side files are looked up there by the old base name and renamed to match.
    ''' </summary>
    Private Sub Rename_Image()

        Dim ImageFile_path As String = Current.Current_Preview_Image_Source_Path
        Dim ImageFile_Name As String = System.IO.Path.GetFileNameWithoutExtension(Current.Current_Preview_Image_Source_Path)
        Dim inputForm As New Form_InputBox
        Dim NewFileName As String = inputForm.Initialisiere(String.Format(My.Resources.Question_Rename_Image_Info, ImageFile_Name), My.Resources.Question_Rename_Image_Title, ImageFile_Name, "", 0)
        inputForm.Dispose()
        If String.IsNullOrEmpty(NewFileName) = False Then
            ' Any extension or folder the user typed is removed, and the original extension is
            ' kept. For example, typing "night.png" for "moon.jpg" gives "night.jpg".
            NewFileName = System.IO.Path.GetFileNameWithoutExtension(NewFileName)
            Dim AlteJsonDatei As String = System.IO.Path.Combine(Current.Common_Wallpaper_Images_Archive, System.IO.Path.GetFileNameWithoutExtension(Current.Current_Preview_Image_Source_Path) & ".json")
            Dim AlteBAKDatei As String = System.IO.Path.Combine(Current.Common_Wallpaper_Images_Archive, System.IO.Path.GetFileNameWithoutExtension(Current.Current_Preview_Image_Source_Path) & ".bak")
            Try
                Dim NewImageFile_Path As String = System.IO.Path.Combine(Current.Common_Wallpaper_Images_Archive, NewFileName & System.IO.Path.GetExtension(ImageFile_path))
                ' The comparison ignores case, so renaming "Moon" to "moon" is treated as no
                ' change and nothing happens.
                If String.Equals(System.IO.Path.GetFileNameWithoutExtension(NewImageFile_Path), ImageFile_Name, StringComparison.OrdinalIgnoreCase) Then
                    Return
                End If
                ' An existing target is reported and left untouched, because File.Move does not
                ' overwrite.
                If System.IO.File.Exists(NewImageFile_Path) Then
                    Dim errorBox As New Form_MessageBox
                    errorBox.Initialisiere(String.Format(My.Resources.Error_Rename_Image_File_Exists_Info, System.IO.Path.GetFileName(NewImageFile_Path), System.IO.Path.GetDirectoryName(NewImageFile_Path)), My.Resources.Error_Rename_Image_Title, MessageBoxButtons.OK, MessageBoxIcon.Asterisk, 0, False)
                    errorBox.Dispose()
                    Exit Sub
                End If
                ' The log line is written before the move, so a failed move still leaves a log
                ' entry.
                Dim Log_Text As String = System.DateTime.Now & " - " & My.Resources.Log_File_Manual & ": " & String.Format(My.Resources.Log_File_Rename_File, ImageFile_Name, NewImageFile_Path)
                LogZeile = vbCrLf & Log_Text
                Append_Application_LogZeile()
                System.IO.File.Move(ImageFile_path, NewImageFile_Path)
                ' The config is saved right after the image moves, so the stored preview path
                ' points to the new name before the side files are handled.
                Current.Current_Preview_Image_Source_Path = System.IO.Path.Combine(Current.Common_Wallpaper_Images_Archive, NewFileName & System.IO.Path.GetExtension(ImageFile_path))
                App_Json_Config_Manager.Save("Rename_Image")
                Dim NeueJsonDatei As String = System.IO.Path.Combine(Current.Common_Wallpaper_Images_Archive, NewFileName & ".json")
                If System.IO.File.Exists(AlteJsonDatei) Then System.IO.File.Move(AlteJsonDatei, NeueJsonDatei)
                Dim NeueBAKDatei As String = System.IO.Path.Combine(Current.Common_Wallpaper_Images_Archive, NewFileName & ".bak")
                If System.IO.File.Exists(AlteBAKDatei) Then System.IO.File.Move(AlteBAKDatei, NeueBAKDatei)
                ' isloaded is held False while the image list is rebuilt, so code that checks it
                ' treats the rebuild as not yet loaded.
                isloaded = False
                Update_Preview_Cob_Images_List()
                isloaded = True
                Update_WallpaperImagesList_Count()
            Catch ex As Exception
                Dim errorBox As New Form_MessageBox
                errorBox.Initialisiere(String.Format(My.Resources.Error_Rename_Image_Info, ImageFile_Name, NewFileName, ex.Message), My.Resources.Error_Rename_Image_Title, MessageBoxButtons.OK, MessageBoxIcon.Asterisk, 0, False)
                errorBox.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Runs only after a Yes answer and only when the preview list has entries. The image, then its
    ''' .json, then its .bak are deleted from the archive folder by the image's base name.
    ''' </summary>
    Private Sub Delete_Image()

        Dim msgbo As New Form_MessageBox
        Dim Result As DialogResult = msgbo.Initialisiere(String.Format(My.Resources.Question_Delete_Image_Info, Current.Current_Preview_Image_Source_Path, Current.Common_Wallpaper_Images_Archive), My.Resources.Question_Delete_Image_Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question, 0, False)
        msgbo.Dispose()
        If Result = DialogResult.Yes Then
            If Cob_Wallpaper_List_Preview.Items.Count > 0 Then
                ' The shown bitmap is disposed and cleared before the file is removed, so the
                ' picture box does not keep drawing a disposed image.
                If PicB_Preview.Image IsNot Nothing Then
                    PicB_Preview.Image.Dispose()
                    PicB_Preview.Image = Nothing
                End If
                Dim Image_path As String = System.IO.Path.Combine({Current.Current_Preview_Image_Source_Path})
                Dim Json_path As String = System.IO.Path.Combine(Current.Common_Wallpaper_Images_Archive, System.IO.Path.GetFileNameWithoutExtension(Current.Current_Preview_Image_Source_Path) & ".json")
                Dim bak_path As String = System.IO.Path.Combine(Current.Common_Wallpaper_Images_Archive, System.IO.Path.GetFileNameWithoutExtension(Current.Current_Preview_Image_Source_Path) & ".bak")
                Dim Log_Text As String
                ' A missing image file is skipped silently, but its side files are still deleted.
                ' A failure on the image ends the method: the side files stay and the list is not
                ' refreshed, even though the preview was already cleared.
                Try
                    If System.IO.File.Exists(Image_path) Then
                        Log_Text = System.DateTime.Now & " - " & My.Resources.Log_File_Manual & ": " & String.Format(My.Resources.Log_File_Delete_Image, System.IO.Path.GetFileName(Image_path))
                        LogZeile = vbCrLf & Log_Text
                        Append_Application_LogZeile()
                        System.IO.File.Delete(Image_path)
                    End If
                Catch ex As Exception
                    msgbo = New Form_MessageBox
                    msgbo.Initialisiere(String.Format(My.Resources.Error_File_Can_Not_Be_Written_Info, Image_path, ex.Message), My.Resources.Error_File_Can_Not_Be_Written_Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, 0, False)
                    msgbo.Dispose()
                    Exit Sub
                End Try
                ' Failures on the .json or .bak file are reported one by one, and the method still
                ' goes on to refresh the list.
                Try
                    If System.IO.File.Exists(Json_path) Then
                        System.IO.File.Delete(Json_path)
                    End If
                Catch ex As Exception
                    msgbo = New Form_MessageBox
                    msgbo.Initialisiere(String.Format(My.Resources.Error_File_Can_Not_Be_Written_Info, Json_path, ex.Message), My.Resources.Error_File_Can_Not_Be_Written_Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, 0, False)
                    msgbo.Dispose()
                End Try
                Try
                    If System.IO.File.Exists(bak_path) Then
                        System.IO.File.Delete(bak_path)
                    End If
                Catch ex As Exception
                    msgbo = New Form_MessageBox
                    msgbo.Initialisiere(String.Format(My.Resources.Error_File_Can_Not_Be_Written_Info, bak_path, ex.Message), My.Resources.Error_File_Can_Not_Be_Written_Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, 0, False)
                    msgbo.Dispose()
                End Try
                Update_Preview_Cob_Images_List()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns silently when no editor is set, the editor file is missing or the preview image is
    ''' missing. Each launch is logged before the process starts.
    ''' </summary>
    Private Sub Open_Image_In_App()
        Dim ImageEditor As String = Current.Common_External_Image_Editor_Path
        Dim Image_Path As String = Current.Current_Preview_Image_Source_Path
        If String.IsNullOrEmpty(ImageEditor) OrElse System.IO.File.Exists(ImageEditor) = False OrElse System.IO.File.Exists(Image_Path) = False Then Exit Sub
        Dim Log_Text As String = System.DateTime.Now & " - " & My.Resources.Log_File_Manual & ": " & String.Format(My.Resources.Log_File_Open_Image_In_External_App, Current.Current_Preview_Image_Source_Path, System.IO.Path.GetFileName(ImageEditor))
        LogZeile = vbCrLf & Log_Text
        Append_Application_LogZeile()
        ' The argument is quoted so paths containing spaces reach the editor intact.
        Dim Psi As New ProcessStartInfo With {.FileName = ImageEditor, .Arguments = """" & Image_Path & """", .UseShellExecute = True}
        Process.Start(Psi)
    End Sub

    ''' <summary>
    ''' Returns True only when the user confirms a file. The path is then stored and the config
    ''' saved at once. If the user cancels, the stored editor stays unchanged.
    ''' </summary>
    Private Function Select_Image_Editor() As Boolean
        Dim Image_Editor_path As String = Current.Common_External_Image_Editor_Path
        ' When the stored editor no longer exists, the dialog starts from Executable_Dir.
        If System.IO.File.Exists(Image_Editor_path) = False Then
            Image_Editor_path = Executable_Dir
        End If
        Dim editorDialog As New OpenFileDialog With {
            .InitialDirectory = System.IO.Path.GetDirectoryName(Image_Editor_path),
            .FileName = System.IO.Path.GetFileName(Image_Editor_path),
            .Title = My.Resources.ResourceManager.GetString("Select_Image_Editor", Thread.CurrentThread.CurrentUICulture),
            .Filter = ErstelleEinzelFilterliste(16) & ErstelleFilterliste(16, True),
            .FilterIndex = 12,
            .CheckFileExists = True
        }
        If editorDialog.ShowDialog() = DialogResult.OK Then
            Current.Common_External_Image_Editor_Path = editorDialog.FileName
            App_Json_Config_Manager.Save("Select_Image_Editor")
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Change_Wallpaper is called with mode 1, which this method pairs with the "previous" log
    ''' text. A Nothing result means no change. Otherwise the wallpaper is rendered to the temp
    ''' folder, and it is applied and logged only if the rendered file exists.
    ''' </summary>
    Public Sub Previous_Wallpaper_From_Settings(ByVal source As String)
        Dim Wallpaperimg As String = Change_Wallpaper(source, 1)
        If Wallpaperimg IsNot Nothing Then
            Dim Wallpaper_Path As String = Create_And_Save_Wallpaper_To_Temp_Folder(source, Wallpaperimg, True, False)
            If Wallpaperimg IsNot Nothing AndAlso System.IO.File.Exists(Wallpaper_Path) Then
                Update_Wallpaper_Manual(source, Wallpaper_Path)
                LogZeile = System.DateTime.Now & " - " & My.Resources.Log_File_App & ": " & String.Format(My.Resources.Log_File_Created_Wallpaper_Change_Done, My.Resources.Log_File_Created_Wallpaper_Change_Previous, Wallpaperimg)
                Append_Application_LogZeile()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Follows the same flow as Previous_Wallpaper_From_Settings, with mode 2 and the "next" log
    ''' text.
    ''' </summary>
    Public Sub Next_Wallpaper_From_Settings(ByVal source As String)
        Dim Wallpaperimg As String = Change_Wallpaper(source, 2)
        If Wallpaperimg IsNot Nothing Then
            Dim Wallpaper_Path As String = Create_And_Save_Wallpaper_To_Temp_Folder(source, Wallpaperimg, True, False)
            If Wallpaperimg IsNot Nothing AndAlso System.IO.File.Exists(Wallpaper_Path) Then
                Update_Wallpaper_Manual(source, Wallpaper_Path)
                LogZeile = System.DateTime.Now & " - " & My.Resources.Log_File_App & ": " & String.Format(My.Resources.Log_File_Created_Wallpaper_Change_Done, My.Resources.Log_File_Created_Wallpaper_Change_Next, Wallpaperimg)
                Append_Application_LogZeile()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Follows the same flow as Previous_Wallpaper_From_Settings, with mode 3 and the "random" log
    ''' text.
    ''' </summary>
    Public Sub Random_Wallpaper_From_Settings(ByVal source As String)
        Dim Wallpaperimg As String = Change_Wallpaper(source, 3)
        If Wallpaperimg IsNot Nothing Then
            Dim Wallpaper_Path As String = Create_And_Save_Wallpaper_To_Temp_Folder(source, Wallpaperimg, True, False)
            If Wallpaperimg IsNot Nothing AndAlso System.IO.File.Exists(Wallpaper_Path) Then
                Update_Wallpaper_Manual(source, Wallpaper_Path)
                LogZeile = System.DateTime.Now & " - " & My.Resources.Log_File_App & ": " & String.Format(My.Resources.Log_File_Created_Wallpaper_Change_Done, My.Resources.Log_File_Created_Wallpaper_Change_Random, Wallpaperimg)
                Append_Application_LogZeile()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each combo box is cleared and refilled in a fixed order, and the stored setting is applied
    ''' as an index. The order of the Add calls therefore defines what a saved index means, and
    ''' reordering them changes what saved settings select. A stored index outside -1 to count - 1
    ''' makes SelectedIndex throw ArgumentOutOfRangeException.
    ''' </summary>
    Public Sub Fill_Cobs_Timers()

        'App Timer

        Cob_App_Timer.Items.Clear()
        Cob_App_Timer.Items.Add(My.Resources.Cob_Timer_Only_Moon)
        Cob_App_Timer.Items.Add(My.Resources.Cob_Timer_Also_Previous_Wallpaper)
        Cob_App_Timer.Items.Add(My.Resources.Cob_Timer_Also_Next_Wallpaper)
        Cob_App_Timer.Items.Add(My.Resources.Cob_Timer_Also_Random_Wallpaper)
        Cob_App_Timer.Items.Add(My.Resources.Cob_Timer_Also_Default_Moon_Wallpaper)
        ' Valid values here are -1 to 4, because the App timer has five entries.
        MainInstance.Cob_App_Timer.SelectedIndex = Current.Timer_Use_App_Timer_Job

        'Task Timer

        Cob_Task_Timer.Items.Clear()
        Cob_Task_Timer.Items.Add(My.Resources.Cob_Timer_Only_Moon)
        Cob_Task_Timer.Items.Add(My.Resources.Cob_Timer_Also_Previous_Wallpaper)
        Cob_Task_Timer.Items.Add(My.Resources.Cob_Timer_Also_Next_Wallpaper)
        Cob_Task_Timer.Items.Add(My.Resources.Cob_Timer_Also_Random_Wallpaper)
        Cob_Task_Timer.Items.Add(My.Resources.Cob_Timer_Also_Default_Moon_Wallpaper)
        ' The Task timer uses the same five entries as the App timer, so one saved index means the
        ' same job for both.
        MainInstance.Cob_Task_Timer.SelectedIndex = Current.Timer_Use_Task_Timer_Job

        'Interval Timer

        Cob_Interval_Timer_Change.Items.Clear()
        Cob_Interval_Timer_Change.Items.Add(My.Resources.Cob_Intervall_Wallpaper_Previous)
        Cob_Interval_Timer_Change.Items.Add(My.Resources.Cob_Intervall_Wallpaper_Next)
        Cob_Interval_Timer_Change.Items.Add(My.Resources.Cob_Intervall_Wallpaper_Random)
        Cob_Interval_Timer_Change.Items.Add(My.Resources.Cob_Intervall_Default_Wallpaper)
        ' The interval timer has only four entries and no "only moon" choice. Its valid indexes
        ' are -1 to 3, and 0 means "previous" here rather than "only moon".
        MainInstance.Cob_Interval_Timer_Change.SelectedIndex = Current.Timer_Use_Interval_Timer_Job

        'Default Moon Wallpaper

        Cob_Default_Moon_Wallpaper.Items.Clear()
        ' Index 0 is manual selection and indexes 1 to 4 are the built-in images.
        ' Check_Preview_Changed and Verify_Preview_Changes_And_Ask_For_Saving depend on this
        ' layout.
        Cob_Default_Moon_Wallpaper.Items.Add(My.Resources.Cob_Default_Moon_Wallpaper_Manual_Selection)
        Cob_Default_Moon_Wallpaper.Items.Add(My.Resources.Cob_Default_Moon_Wallpaper_Image_1)
        Cob_Default_Moon_Wallpaper.Items.Add(My.Resources.Cob_Default_Moon_Wallpaper_Image_2)
        Cob_Default_Moon_Wallpaper.Items.Add(My.Resources.Cob_Default_Moon_Wallpaper_Image_3)
        Cob_Default_Moon_Wallpaper.Items.Add(My.Resources.Cob_Default_Moon_Wallpaper_Image_4)
        ' No SelectedIndex is set for this combo box here. Fülle_Txb_Default_Moon_Image runs after
        ' the items exist.
        Fülle_Txb_Default_Moon_Image()
    End Sub

End Class
