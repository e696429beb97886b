' Handles the main form's actions for timers, folders, help files and scroll bar tooltips.
' Choose_Timer_Selection reads the three timer radio buttons and stores the chosen type in
' App_Json_Config_Manager.Current. It creates or removes the scheduled task through TaskScheduler
' and asks for an administrator restart when rights are missing. It relies on
' Set_Deactivated_Timer to log or remove the old timer, and on Restore_Timer_Selection to put the
' buttons back. The folder selectors and the default moon image picker store paths in the same
' config object, save it after each change and then refresh the dependent controls. Log entries
' are written by setting NativeMethods.LogZeile and then calling
' LogFile.Append_Application_LogZeile.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Threading


Partial Public Class Form_Mainform
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.

    Sub Default_Wallpaper_From_Settings(source As String)
        ' Change_Wallpaper returns the new wallpaper name or Nothing. On Nothing the method ends
        ' with no change, no save and no log entry.
        Dim newWallpaper_Name As String = WallpaperClassic.Change_Wallpaper(source, 4)

        If newWallpaper_Name IsNot Nothing Then
            ' The temp file path must be non-blank and must exist on disk before the wallpaper is
            ' applied. A blank or missing result also ends the method silently.
            Dim tempfile As String = WallpaperClassic.Create_And_Save_Wallpaper_To_Temp_Folder(source, newWallpaper_Name, True, True)
            If String.IsNullOrWhiteSpace(tempfile) = False AndAlso File.Exists(tempfile) Then
                WallpaperClassic.Update_Wallpaper_Manual(source, tempfile)
                ' The config value is copied from NativeMethods after Update_Wallpaper_Manual has
                ' run, and it is saved before Update_Textbox_Current_Wallpaper is called.
                App_Json_Config_Manager.Current.Current_Wallpaper_Image_Source_Path = NativeMethods.Temp_Current_Wallpaper_Image_Source_Path
                App_Json_Config_Manager.Save("Default_Wallpaper_From_Settings")
                Update_Textbox_Current_Wallpaper()

                ' The log line holds the time, the app label and only the file name of the temp
                ' file. For example, a temp file C:\Temp\moon_12.png is logged as moon_12.png.
                NativeMethods.LogZeile = Date.Now & " - " & My.Resources.Resources.Log_File_App & ": " & String.Format(My.Resources.Resources.Log_File_Created_Wallpaper_Change_Done, My.Resources.Resources.Log_File_Created_Wallpaper_Change_DefaultMoonWallpaper, Path.GetFileName(tempfile))
                Debug.Print(NativeMethods.LogZeile)
                LogFile.Append_Application_LogZeile()
            End If
        End If

    End Sub


    ''' <summary>
    ''' Branches on whichever radio button is checked. The stored Timer_Use_Timer_Type is changed
    ''' only inside the branches, so it still holds the previous type when each branch starts.
    ''' Removing an existing scheduled task, or creating one, needs administrator rights. Without
    ''' them the user is asked to restart, and a False answer puts the buttons back through
    ''' Restore_Timer_Selection while the stored type stays as it was.
    ''' </summary>
    Private Sub Choose_Timer_Selection()
        Dim Log_Text As String = ""

        If Me.Rab_Use_No_Timer.Checked = True Then
            If TaskScheduler.IsExistingMoonPhaseTask = True Then
                If NativeMethods.IsAdministrator = True Then
                    ' With the task present and admin rights, the type is set to 0 first and the
                    ' task is then disabled and deleted. The task-off entry below and the all-off
                    ' entry that follows are the log entries on this path.
                    App_Json_Config_Manager.Current.Timer_Use_Timer_Type = 0
                    TaskScheduler.DisableMoonPhaseTask()
                    TaskScheduler.DeleteMoonPhaseTask()

                    Log_Text = Date.Now & " - " & My.Resources.Resources.Log_File_Manual & ": " & My.Resources.Resources.Log_File_Timer_Task_Off
                    NativeMethods.LogZeile = vbCrLf & Log_Text
                    Debug.Print(NativeMethods.LogZeile)
                    LogFile.Append_Application_LogZeile()
                Else
                    Dim n As Boolean = NativeMethods.Ask_Restart_As_Administrator(My.Resources.Resources.Restart_With_Administrator_Privilegs_Question, My.Resources.Resources.Restart_With_Administrator_Privilegs_Title)
                    If n = False Then
                        Restore_Timer_Selection()
                    End If
                End If
            Else
                ' No task exists, so no rights are needed. The old type goes to
                ' Set_Deactivated_Timer while it still holds the previous value, and only then is
                ' it overwritten with 0.
                Set_Deactivated_Timer(App_Json_Config_Manager.Current.Timer_Use_Timer_Type)
                App_Json_Config_Manager.Current.Timer_Use_Timer_Type = 0
            End If

            ' Logged only when the switch took place, not after a refused restart.
            If App_Json_Config_Manager.Current.Timer_Use_Timer_Type = 0 Then
                Log_Text = Date.Now & " - " & My.Resources.Resources.Log_File_Manual & ": " & My.Resources.Resources.Log_File_Timer_All_Off
                NativeMethods.LogZeile = vbCrLf & Log_Text
                Debug.Print(NativeMethods.LogZeile)
                LogFile.Append_Application_LogZeile()
            End If

        ElseIf Me.Rab_Use_App_Timer.Checked = True Then
            If TaskScheduler.IsExistingMoonPhaseTask = True Then
                If NativeMethods.IsAdministrator = True Then
                    ' Same steps as the no-timer branch, but the stored type becomes AppTimer, so
                    ' the app-on check below passes.
                    App_Json_Config_Manager.Current.Timer_Use_Timer_Type = NativeMethods.TimerType.AppTimer
                    TaskScheduler.DisableMoonPhaseTask()
                    TaskScheduler.DeleteMoonPhaseTask()

                    Log_Text = Date.Now & " - " & My.Resources.Resources.Log_File_Manual & ": " & My.Resources.Resources.Log_File_Timer_Task_Off
                    NativeMethods.LogZeile = vbCrLf & Log_Text
                    Debug.Print(NativeMethods.LogZeile)
                    LogFile.Append_Application_LogZeile()
                Else
                    Dim n As Boolean = NativeMethods.Ask_Restart_As_Administrator(My.Resources.Resources.Restart_With_Administrator_Privilegs_Question, My.Resources.Resources.Restart_With_Administrator_Privilegs_Title)
                    If n = False Then
                        Restore_Timer_Selection()
                    End If
                End If
            Else
                ' Example: switching from TaskTimer with no task left logs nothing in
                ' Set_Deactivated_Timer. The method then stores AppTimer and writes the app-on
                ' entry.
                Set_Deactivated_Timer(App_Json_Config_Manager.Current.Timer_Use_Timer_Type)
                App_Json_Config_Manager.Current.Timer_Use_Timer_Type = NativeMethods.TimerType.AppTimer
            End If

            ' Logged only when the switch took place, not after a refused restart.
            If App_Json_Config_Manager.Current.Timer_Use_Timer_Type = NativeMethods.TimerType.AppTimer Then
                Log_Text = Date.Now & " - " & My.Resources.Resources.Log_File_Manual & ": " & My.Resources.Resources.Log_File_Timer_App_On
                NativeMethods.LogZeile = vbCrLf & Log_Text
                Debug.Print(NativeMethods.LogZeile)
                LogFile.Append_Application_LogZeile()
            End If

        ElseIf Me.Rab_Use_Task_Timer.Checked = True Then
            ' Admin rights are checked before anything else here, because this branch creates the
            ' task whenever it is missing.
            If NativeMethods.IsAdministrator = True Then
                ' If the previous type was TaskTimer and the task exists, Set_Deactivated_Timer
                ' deletes it, so the check below finds no task and creates it again. Example:
                ' AppTimer to TaskTimer logs app-off, then creates and enables the task and logs
                ' task-on.
                Set_Deactivated_Timer(App_Json_Config_Manager.Current.Timer_Use_Timer_Type)
                App_Json_Config_Manager.Current.Timer_Use_Timer_Type = NativeMethods.TimerType.TaskTimer
                If TaskScheduler.IsExistingMoonPhaseTask = False Then
                    TaskScheduler.CreateMoonPhaseTask()
                    TaskScheduler.EnableMoonPhaseTask()

                    Log_Text = Date.Now & " - " & My.Resources.Resources.Log_File_Manual & ": " & My.Resources.Resources.Log_File_Timer_Task_On
                    NativeMethods.LogZeile = vbCrLf & Log_Text
                    Debug.Print(NativeMethods.LogZeile)
                    LogFile.Append_Application_LogZeile()
                End If
            Else
                Dim n As Boolean = NativeMethods.Ask_Restart_As_Administrator(My.Resources.Resources.Restart_With_Administrator_Privilegs_Question, My.Resources.Resources.Restart_With_Administrator_Privilegs_Title)
                If n = False Then
                    Restore_Timer_Selection()
                End If
            End If
        End If

        ' The config is saved on every path, including after a refused restart, when the stored
        ' values have not changed.
        App_Json_Config_Manager.Save("Choose_Timer_Selection")

        ' The panels are refreshed last, after the stored type is final and saved.
        Update_Timer_Panels()
    End Sub

    ''' <summary>
    ''' Receives the timer type being left. The app timer only writes a log entry. The task timer
    ''' removes the task if it exists. Any other value does nothing.
    ''' </summary>
    Private Sub Set_Deactivated_Timer(previous_Timer_Type As Integer)
        Dim Log_Text As String = ""
        Select Case previous_Timer_Type
            Case NativeMethods.TimerType.AppTimer
                Log_Text = Date.Now & " - " & My.Resources.Resources.Log_File_Manual & ": " & My.Resources.Resources.Log_File_Timer_App_Off
                NativeMethods.LogZeile = vbCrLf & Log_Text
                Debug.Print(NativeMethods.LogZeile)
                LogFile.Append_Application_LogZeile()

            Case NativeMethods.TimerType.TaskTimer
                If TaskScheduler.IsExistingMoonPhaseTask = True Then
                    TaskScheduler.DisableMoonPhaseTask()
                    TaskScheduler.DeleteMoonPhaseTask()

                    Log_Text = Date.Now & " - " & My.Resources.Resources.Log_File_Manual & ": " & My.Resources.Resources.Log_File_Timer_Task_Off
                    NativeMethods.LogZeile = vbCrLf & Log_Text
                    Debug.Print(NativeMethods.LogZeile)
                    LogFile.Append_Application_LogZeile()
                End If
        End Select
    End Sub

    Private Sub Restore_Timer_Selection()
        ' isloaded is False only while the buttons are being set, so anything that reads it during
        ' these Checked changes sees the form as not loaded. It is set back to True afterwards.
        isloaded = False

        ' A stored type other than 0, AppTimer or TaskTimer leaves all three buttons as they are.
        Select Case App_Json_Config_Manager.Current.Timer_Use_Timer_Type
            Case 0
                Me.Rab_Use_No_Timer.Checked = True
            Case NativeMethods.TimerType.AppTimer
                Me.Rab_Use_App_Timer.Checked = True
            Case NativeMethods.TimerType.TaskTimer
                Me.Rab_Use_Task_Timer.Checked = True
        End Select

        isloaded = True
    End Sub

    Public Sub Select_Working_Folder()
        Try
            ' Pending window messages are processed before the dialog opens.
            Application.DoEvents()
            ' The dialog starts at the stored working folder, and its owner is
            ' NativeMethods.MainInstance.
            Dim folder = New FolderBrowserDialog() With {
                    .SelectedPath = App_Json_Config_Manager.Current.Common_Working_Folder,
                    .Description = My.Resources.ResourceManager.GetString("Select_Working_Folder", System.Threading.Thread.CurrentThread.CurrentUICulture)}
            If folder.ShowDialog(NativeMethods.MainInstance) = DialogResult.OK Then
                ' The text box shows the chosen path only when the setting takes it, not after Cancel.
                Dim result = NativeMethods.Check_Move_Folders_And_Files(App_Json_Config_Manager.Current.Common_Working_Folder, folder.SelectedPath)

                ' Any DialogResult other than Cancel from Check_Move_Folders_And_Files makes the
                ' chosen folder the stored one, and the config is saved.
                If result <> DialogResult.Cancel Then
                    Txb_Common_Working_Folder.Text = folder.SelectedPath
                    App_Json_Config_Manager.Current.Common_Working_Folder = folder.SelectedPath
                    App_Json_Config_Manager.Save("Select_Working_Folder - Handler")
                End If

                ' Init_App_Timer runs after every OK in the folder dialog. This includes the case
                ' where the move check returned Cancel and the setting kept its old folder.
                Init_App_Timer()

            End If
            folder.Dispose()
        Catch ex As Exception
            ' Any exception, from the dialog or from the move check, is shown with its full text
            ' including the stack trace.
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Public Sub Select_Wallpaper_Images_Archive_Folder()
        Try
            ' When a scheduled task exists, changing the archive rebuilds that task below, so a
            ' non-admin user is asked to restart first. A False answer leaves before any dialog
            ' opens.
            If TaskScheduler.IsExistingMoonPhaseTask = True AndAlso NativeMethods.IsAdministrator = False Then
                If NativeMethods.Ask_Restart_As_Administrator(My.Resources.Resources.Restart_With_Administrator_Privilegs_Question, My.Resources.Resources.Restart_With_Administrator_Privilegs_Title) = False Then Exit Sub
            End If

            Dim folder = New FolderBrowserDialog() With {
                        .SelectedPath = App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive,
                        .Description = My.Resources.ResourceManager.GetString("Select_Images_Archive_Folder", System.Threading.Thread.CurrentThread.CurrentUICulture)}

            Application.DoEvents()
            If folder.ShowDialog(NativeMethods.MainInstance) = DialogResult.OK Then
                ' The flag is set before the move check and is set back to False further down if
                ' that check returns Cancel.
                NativeMethods.Common_Wallpaper_Images_Folder_Exists = True

                Dim result = NativeMethods.Check_Move_Folders_And_Files(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive, folder.SelectedPath)
                If result <> DialogResult.Cancel Then
                    ' The task is disabled, deleted, created and enabled again, with a 500 ms
                    ' pause between each pair of scheduler calls. Together the pauses block the UI
                    ' thread for about 1.5 s.
                    If TaskScheduler.IsExistingMoonPhaseTask = True Then
                        TaskScheduler.DisableMoonPhaseTask()
                        Thread.Sleep(500)
                        TaskScheduler.DeleteMoonPhaseTask()
                        Thread.Sleep(500)
                        TaskScheduler.CreateMoonPhaseTask()
                        Thread.Sleep(500)
                        TaskScheduler.EnableMoonPhaseTask()
                    End If

                    Txb_Current_Wallpaper_Folder.Text = folder.SelectedPath
                    App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive = folder.SelectedPath

                    ' The preview source path is cleared and saved together with the new archive
                    ' path before the preview list is updated.
                    App_Json_Config_Manager.Current.Current_Preview_Image_Source_Path = ""
                    App_Json_Config_Manager.Save("Select_Wallpaper_Images_Archive_Folder - Handler1")

                    Update_Preview_Cob_Images_List()


                    ' WallpaperImagesList is read after Update_Preview_Cob_Images_List has run.
                    ' When the list has entries, the first entry becomes the current wallpaper
                    ' only if the stored wallpaper file is missing and that entry's file exists.
                    ' An existing current wallpaper is kept.
                    If WallpaperImagesList.Count > 0 Then
                        If File.Exists(App_Json_Config_Manager.Current.Current_Wallpaper_Image_Path) = False AndAlso File.Exists(WallpaperImagesList(0).FullPath) Then
                            App_Json_Config_Manager.Current.Current_Wallpaper_Image_Path = WallpaperImagesList(0).FullPath

                            App_Json_Config_Manager.Current.Current_Wallpaper_Image_Source_Path = WallpaperImagesList(0).FullPath

                            App_Json_Config_Manager.Save("Select_Wallpaper_Images_Archive_Folder - Handler2")
                        End If
                    Else
                        ' An empty list clears both wallpaper paths and the combo box selection.
                        ' InternalUpdate is False while SelectedIndex changes to -1 and is set to
                        ' True again afterwards.
                        App_Json_Config_Manager.Current.Current_Wallpaper_Image_Path = ""
                        App_Json_Config_Manager.Current.Current_Wallpaper_Image_Source_Path = ""
                        App_Json_Config_Manager.Save("Select_Wallpaper_Images_Archive_Folder")

                        InternalUpdate = False
                        Cob_Wallpaper_List_Preview.SelectedIndex = -1
                        InternalUpdate = True
                    End If

                    Reset_Nuds()
                    Update_Textbox_Current_Wallpaper()

                    NativeMethods.MainInstance.Update_WallpaperImagesList_Count()

                    UpdateWallpaperPreview(True, True)
                    Update_Timer_Type_Buttons()
                    Update_Timer_Panels()

                    ' The archive file watcher is deactivated before it is initialized again, and
                    ' both happen after the new archive path is stored.
                    Deactivate_Wallpaper_Archieve_FileWatcher()
                    Init_Wallpaper_Archieve_FileWatcher()
                Else
                    NativeMethods.Common_Wallpaper_Images_Folder_Exists = False
                End If
            Else
                ' On dialog Cancel the flag turns False only if the text box is blank or its
                ' parent directory is missing. GetDirectoryName returns the parent, so for
                ' D:\Moon\Archive the test is on D:\Moon. This path never sets the flag to True.
                If String.IsNullOrWhiteSpace(Txb_Current_Wallpaper_Folder.Text) OrElse Directory.Exists(Path.GetDirectoryName(Txb_Current_Wallpaper_Folder.Text)) = False Then
                    NativeMethods.Common_Wallpaper_Images_Folder_Exists = False
                End If
            End If
            folder.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub Select_Default_Moon_Image_Wallpaper()
        ' The Using block disposes the dialog on every path.
        Using dialog_OpenFileDialog As New OpenFileDialog
            Dim ini_Dir As String = Nothing
            Dim ini_File As String = Nothing

            ' The starting folder is the folder of the last chosen default moon image when that
            ' folder exists. Otherwise it is NativeMethods.User_Documents_Folder.
            If String.IsNullOrWhiteSpace(App_Json_Config_Manager.Current.Current_Preview_Last_Selected_Default_Moon_Image_Path) = False AndAlso Directory.Exists(Path.GetDirectoryName(App_Json_Config_Manager.Current.Current_Preview_Last_Selected_Default_Moon_Image_Path)) Then
                ini_Dir = Path.GetDirectoryName(App_Json_Config_Manager.Current.Current_Preview_Last_Selected_Default_Moon_Image_Path)
            Else
                ini_Dir = NativeMethods.User_Documents_Folder
            End If

            ' The file name is filled in only when the file itself still exists. For example, for
            ' D:\Pics\moon.png with moon.png deleted, the dialog opens in D:\Pics with an empty
            ' name.
            If String.IsNullOrWhiteSpace(App_Json_Config_Manager.Current.Current_Preview_Last_Selected_Default_Moon_Image_Path) = False AndAlso File.Exists(App_Json_Config_Manager.Current.Current_Preview_Last_Selected_Default_Moon_Image_Path) Then
                ini_File = Path.GetFileName(App_Json_Config_Manager.Current.Current_Preview_Last_Selected_Default_Moon_Image_Path)
            End If

            dialog_OpenFileDialog.Title = My.Resources.Resources.Question_Select_Default_Moon_Wallpaper_Title
            ' The filter has a single entry, the localized label plus eight extensions, so
            ' FilterIndex 1 selects it.
            dialog_OpenFileDialog.Filter = My.Resources.Resources.Question_Select_Default_Moon_Image_Filter & " (*.jpg, *.jpeg, *.png, *.bmp, *.gif, *.tif, *.tiff, *.webp)|*.jpg; *.jpeg; *.png; *.bmp; *.gif; *.tif; *.tiff; *.webp"
            dialog_OpenFileDialog.FilterIndex = 1
            dialog_OpenFileDialog.InitialDirectory = ini_Dir
            dialog_OpenFileDialog.FileName = ini_File
            dialog_OpenFileDialog.Multiselect = False
            dialog_OpenFileDialog.CheckFileExists = True
            dialog_OpenFileDialog.RestoreDirectory = True

            If dialog_OpenFileDialog.ShowDialog() = DialogResult.OK Then
                ' The chosen path is stored both in NativeMethods and in the config. Cancel leaves
                ' both unchanged.
                NativeMethods.Current_Preview_Last_Selected_Default_Moon_Image_Path = dialog_OpenFileDialog.FileName
                App_Json_Config_Manager.Current.Current_Preview_Last_Selected_Default_Moon_Image_Path = dialog_OpenFileDialog.FileName
                App_Json_Config_Manager.Save("Select_Default_Moon_Image_Wallpaper")
            End If

        End Using
    End Sub

    Private Sub Set_UpdateInterval()
        ' Convert.ToInt32 rounds the Decimal value to the nearest whole number, sending halves to
        ' the even neighbour. For example, 2.5 becomes 2 and 3.5 becomes 4.
        App_Json_Config_Manager.Current.Timer_Update_App_Timer_Interval = Convert.ToInt32(Me.Nud_Update_App_Interval.Value)
        App_Json_Config_Manager.Save("Set_UpdateInterval")
        ' Init_App_Timer runs after the save, when the config already holds the new interval.
        Init_App_Timer()
    End Sub

    Private Sub Show_Help_Window()
        ' The manual is looked up in the executable's folder under the resource name with .pdf
        ' appended.
        Dim PDF_Manual = Path.Combine(NativeMethods.Executable_Dir, My.Resources.Resources.PDF_Manual_Name & ".pdf")

        If File.Exists(PDF_Manual) Then
            Try
                ' The PDF opens in the program associated with .pdf. A missing file shows an error;
                ' a launch failure shows a warning with the exception message.
                Process.Start(Open_Document_Info(PDF_Manual))
            Catch ex As Exception
                ' A Form_MessageBox is created, Initialisiere is called with the formatted message
                ' and title, the buttons and the icon, and the form is disposed once that call
                ' returns.
                Dim m = New Form_MessageBox
                m.Initialisiere(String.Format(My.Resources.Resources.Error_PDF_Manual_Name_Open_Exception, PDF_Manual, ex.Message), String.Format(My.Resources.Resources.Program_Information_Title, NativeMethods.Program_Name),
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation, 0, False)
                m.Dispose()
            End Try
        Else
            Dim m = New Form_MessageBox
            m.Initialisiere(String.Format(My.Resources.Resources.Error_PDF_Manual_Name_Open_FileNotFound, PDF_Manual), String.Format(My.Resources.Resources.Program_Information_Title, NativeMethods.Program_Name),
                                MessageBoxButtons.OK, MessageBoxIcon.Error, 0, False)
            m.Dispose()
        End If
    End Sub

    Private Sub Show_Example_Images()
        ' The path is built like the manual's, but from PDF_Example_Images_Name.
        Dim PDF_Images = Path.Combine(NativeMethods.Executable_Dir, My.Resources.Resources.PDF_Example_Images_Name & ".pdf")

        If File.Exists(PDF_Images) Then
            Try
                ' Same error handling as the manual.
                Process.Start(Open_Document_Info(PDF_Images))
            Catch ex As Exception
                Dim m = New Form_MessageBox
                m.Initialisiere(String.Format(My.Resources.Resources.Error_PDF_Example_Images_Open_Exception, PDF_Images, ex.Message), String.Format(My.Resources.Resources.Program_Information_Title, NativeMethods.Program_Name),
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation, 0, False)
                m.Dispose()
            End Try
        Else
            Dim m = New Form_MessageBox
            m.Initialisiere(String.Format(My.Resources.Resources.Error_PDF_Example_Images_Open_FileNotFound, PDF_Images), String.Format(My.Resources.Resources.Program_Information_Title, NativeMethods.Program_Name),
                                MessageBoxButtons.OK, MessageBoxIcon.Error, 0, False)
            m.Dispose()
        End If
    End Sub

    ' Mono (since 6.6) no longer hands a document to the desktop's opener, so off Windows the file
    ' goes to xdg-open, the desktop's opener, itself.
    Private Function Open_Document_Info(file As String) As ProcessStartInfo
        ' The path is wrapped in double quotes so that a name with spaces reaches xdg-open as one
        ' argument, for example /opt/moon app/Manual.pdf.
        If Environment.OSVersion.Platform = PlatformID.Unix Then Return New ProcessStartInfo("xdg-open", """" & file & """")
        ' On every other platform the document path itself is the file to start.
        Return New ProcessStartInfo(file)
    End Function

    Private Sub Show_About_Window()
        Dim t As String = ""
        ' The title gets the localized Administrator suffix in brackets only when the program runs
        ' with admin rights.
        If NativeMethods.IsAdministrator = True Then
            t = " (" & My.Resources.Resources.Administrator & ")"
        End If
        ' DllCheck.LizenzPruefen(False) is called before the DllCheck fields are read into the
        ' text below.
        Call DllCheck.LizenzPruefen(False)
        Dim s As String = """" & NativeMethods.Program_Title & """" & t & " - Version: " & NativeMethods.Executable_Version & vbCrLf & vbCrLf &
                    DllCheck.lTrenner & vbCrLf & DllCheck.lTitel & vbCrLf & vbCrLf &
                    DllCheck.lName & " - (" & DllCheck.lMail & ")" & vbCrLf & DllCheck.lTrenner & vbCrLf & vbCrLf &
                   String.Format(My.Resources.Resources.About_MoonImage_Info, NativeMethods.Program_Company, NativeMethods.Program_Copyright)

        Dim m = New Form_MessageBox
        m.Initialisiere(s, String.Format(My.Resources.Resources.About_MoonImage_Title, NativeMethods.Program_Title),
                        MessageBoxButtons.OK, MessageBoxIcon.Information, 0, True)
        m.Dispose()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The click runs ConvertGifs.ExtractMoonCircleFromFolder directly, with no confirmation
        ' and no arguments.
        ConvertGifs.ExtractMoonCircleFromFolder()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' The click runs CryptoHelper.CryptImages directly, with no confirmation and no arguments.
        CryptoHelper.CryptImages()
    End Sub

    Private Sub Update_HSc_Fast_Settings_Tooltip(control_Name As String)
        ' The values start as the scroll bar's raw integers, turned into text.
        Dim currentValue As String = Me.HSc_Fast_Setting.Value.ToString
        ' By user input a scroll bar's Value can reach only Maximum - LargeChange + 1, so that
        ' value is shown as the maximum. For example, Maximum 109 and LargeChange 10 give 100.
        Dim maxValue As String = (Me.HSc_Fast_Setting.Maximum - (Me.HSc_Fast_Setting.LargeChange - 1)).ToString
        Dim smallChange As String = Me.HSc_Fast_Setting.SmallChange.ToString
        Dim largeChange As String = Me.HSc_Fast_Setting.LargeChange.ToString

        ' For the moon age control the scroll bar holds thousandths, so these four values are
        ' divided by 1000 and shown with two decimals in the current culture. For example, Value
        ' 14750 shows as 14.75.
        If ActiveNumeric IsNot Nothing AndAlso ActiveNumeric.Name = "NuD_Moon_Age" Then
            currentValue = Math.Round(Me.HSc_Fast_Setting.Value / 1000, 2).ToString("F2")
            maxValue = ((Me.HSc_Fast_Setting.Maximum - (Me.HSc_Fast_Setting.LargeChange - 1)) / 1000).ToString("F2")
            smallChange = (Me.HSc_Fast_Setting.SmallChange / 1000).ToString("F2")
            largeChange = (Me.HSc_Fast_Setting.LargeChange / 1000).ToString("F2")

        End If

        ' The arguments fill ToolTip_HSc_Info in the order minimum, current, maximum, small
        ' change, large change. The label text is put in front.
        HSc_Scrollbar_ToolTip_Text = MainInstance.Lab_Fast_Setting.Text & " " & String.Format(My.Resources.Resources.ToolTip_HSc_Info,
                                                                            Me.HSc_Fast_Setting.Minimum,
                                                                            currentValue,
                                                                            maxValue,
                                                                            smallChange,
                                                                            largeChange)

        ControlToolTip.SetToolTip(MainInstance.HSc_Fast_Setting, HSc_Scrollbar_ToolTip_Text)
    End Sub

    Public Sub Update_HScroll_Preview_Moon_Location_Tooltip()
        ' Uses the same maximum calculation as the fast-setting tooltip, with no scaling. The
        ' Double values come from integer properties, so they print as whole numbers.
        Dim currentValue As Double = Me.HScroll_Preview_Moon_Location.Value
        Dim maxValue As Double = Me.HScroll_Preview_Moon_Location.Maximum - (Me.HScroll_Preview_Moon_Location.LargeChange - 1)
        Dim smallChange As Double = Me.HScroll_Preview_Moon_Location.SmallChange
        Dim largeChange As Double = Me.HScroll_Preview_Moon_Location.LargeChange

        HScroll_Preview_Moon_Location_ToolTip_Text = MainInstance.Lab_Moon_Location_X.Text & " " & String.Format(My.Resources.Resources.ToolTip_HSc_Info,
                                                                              Me.HScroll_Preview_Moon_Location.Minimum.ToString,
                                                                              currentValue.ToString,
                                                                              maxValue.ToString,
                                                                              smallChange.ToString,
                                                                              largeChange.ToString)

        ControlToolTip.SetToolTip(MainInstance.HScroll_Preview_Moon_Location, HScroll_Preview_Moon_Location_ToolTip_Text)
    End Sub

    Public Sub Update_VScroll_Preview_Moon_Location_Tooltip()
        ' Same as the horizontal tooltip, but using the vertical scroll bar and the Y label.
        Dim currentValue As Double = Me.VScroll_Preview_Moon_Location.Value
        Dim maxValue As Double = Me.VScroll_Preview_Moon_Location.Maximum - (Me.VScroll_Preview_Moon_Location.LargeChange - 1)
        Dim smallChange As Double = Me.VScroll_Preview_Moon_Location.SmallChange
        Dim largeChange As Double = Me.VScroll_Preview_Moon_Location.LargeChange

        VScroll_Preview_Moon_Location_ToolTip_Text = MainInstance.Lab_Moon_Location_Y.Text & " " & String.Format(My.Resources.Resources.ToolTip_HSc_Info,
                                                                              Me.VScroll_Preview_Moon_Location.Minimum.ToString,
                                                                              currentValue.ToString,
                                                                              maxValue.ToString,
                                                                              smallChange.ToString,
                                                                              largeChange.ToString)

        ControlToolTip.SetToolTip(MainInstance.VScroll_Preview_Moon_Location, VScroll_Preview_Moon_Location_ToolTip_Text)
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' The click passes the stored archive folder to Wallpaper_Json_Manager.Clean_All.
        Wallpaper_Json_Manager.Clean_All(App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Designer components are disposed only on an explicit Dispose call (disposing True),
            ' not during finalization. The base Dispose sits in Finally, so it runs even if
            ' components.Dispose throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
