' Appends log lines to a per-user log file, shows that file in the main form's log text box, and
' trims or empties it on request or after a size warning. Append_Application_LogZeile writes the
' global LogZeile with retries and, only when Started_By equals the Log_File_App resource, calls
' CheckLogFileSize, which may call Clean_Log_File_Except_Last to keep only the last N lines. The
' display side shares lastPosition: LoadLogInitially and LoadLogInitiallyAsync reset it and read
' the file, and Update_Log_In_Textbox appends only the bytes beyond it. After the file is trimmed
' or emptied, the text box is refreshed, Log_File_Entries_Has_Warned is reset and the main form's
' warning info is updated.
Imports System.Environment
Imports System.IO

Module LogFile
    ''' <summary>
    ''' Byte offset in the log file up to which text is already in Txb_Log. Update_Log_In_Textbox
    ''' seeks here and then moves it to the end of what it read. A value larger than the file length
    ''' makes the next refresh clear the box and start again from 0.
    ''' </summary>
    Public lastPosition As Long = 0

    Public Sub Append_Application_LogZeile()
        If App_Json_Config_Manager.Current IsNot Nothing Then
            ' These exits come before the reset at the end, so when logging is off or the line is
            ' empty, LogZeile keeps its text.
            If Not App_Json_Config_Manager.Current.Settings_Use_Log_File Then Exit Sub
            If String.IsNullOrEmpty(LogZeile) Then Exit Sub
            Try

                If Not Directory.Exists(User_AppData_Application_Folder) Then Directory.CreateDirectory(User_AppData_Application_Folder)
                ' Makes up to 100 attempts about 100 ms apart, roughly ten seconds in all. If
                ' every attempt fails, the loop ends without any message.
                For i As Integer = 1 To 100 'error hack, try to wait for close by user
                    Try
                        ' FileMode.Append creates the file if it is missing and writes at its end.
                        ' FileShare.ReadWrite lets the text box reader, which opens with the same
                        ' share mode, read at the same time.
                        Using logstream = New FileStream(AppData_Log_File_Path, FileMode.Append, FileAccess.Write, FileShare.ReadWrite)
                            Using streamwriter = New StreamWriter(logstream)
                                streamwriter.WriteLine(LogZeile)
                            End Using
                        End Using
                        If Started_By = My.Resources.Log_File_App Then
                            CheckLogFileSize()
                        End If
                        Exit Sub
                    Catch ex As IOException
                        Threading.Thread.Sleep(100) '   Wait for file access
                    End Try
                Next
            Catch ex As Exception
                With New Form_MessageBox
                    .Initialisiere(String.Format(My.Resources.Error_File_Can_Not_Be_Written_Info, AppData_Log_File_Path, ex.Message), My.Resources.Error_File_Can_Not_Be_Written_Title, MessageBoxButtons.OK, MessageBoxIcon.Information, 0, False)
                    .Dispose()
                End With
            End Try
        End If
        LogZeile = ""
    End Sub

    Public Sub CheckLogFileSize()
        If File.Exists(AppData_Log_File_Path) Then
            Dim LogFileInfo As New FileInfo(AppData_Log_File_Path)
            Log_File_Size = LogFileInfo.Length / 1024   'kb
            ' The setting is in KB and is multiplied by 1024 to compare bytes. For example, a
            ' setting of 500 warns above 512000 bytes. The flag limits this to one warning until a
            ' trim or clear resets it.
            If Not Log_File_Entries_Has_Warned AndAlso LogFileInfo.Length > App_Json_Config_Manager.Current.Settings_Log_Warn_File_Size * 1024 Then
                With New Form_MessageBox
                    Dim Answer As DialogResult = .Initialisiere(
                        String.Format(My.Resources.Question_Clean_Log_File_Too_Large & vbCrLf & vbCrLf & My.Resources.Question_Clean_Log_File, App_Json_Config_Manager.Current.Settings_Log_Warn_File_Size, App_Json_Config_Manager.Current.Settings_Log_File_Hold_Last_Entries),
                        String.Format(My.Resources.Program_Information_Title, Program_Name),
                        MessageBoxButtons.YesNo, MessageBoxIcon.Information, 0, False)
                    .Dispose()
                    ' Set before the clean, so the reset that the clean makes stands.
                    Log_File_Entries_Has_Warned = True
                    If Answer = DialogResult.Yes Then
                        Clean_Log_File_Except_Last(False)
                    End If
                End With
                ' Runs whether the user answered Yes or No, so the warning display also reflects
                ' the flag that was just set.
                MainInstance.Update_Log_File_Warning_Info()
            End If
        End If
    End Sub

    ''' <summary>
    ''' When askdelete is False, the trim runs without asking, as CheckLogFileSize uses it after its
    ''' own question.
    ''' </summary>
    Public Sub Clean_Log_File_Except_Last(askdelete As Boolean)
        If File.Exists(AppData_Log_File_Path) Then
            Dim answer As DialogResult = DialogResult.Yes
            If askdelete Then
                With New Form_MessageBox
                    answer = .Initialisiere(String.Format(My.Resources.Question_Clean_Log_File, App_Json_Config_Manager.Current.Settings_Log_Warn_File_Size, App_Json_Config_Manager.Current.Settings_Log_File_Hold_Last_Entries), String.Format(My.Resources.Program_Information_Title, Program_Name), MessageBoxButtons.YesNo, MessageBoxIcon.Information, 0, False)
                    .Dispose()
                End With
            End If
            If answer = DialogResult.Yes Then
                Dim newlines As IEnumerable(Of String) = Nothing
                Try
                    ' Reads the whole file into memory and closes it, so the rewrite below can
                    ' open the same path again.
                    Dim lines = File.ReadAllLines(AppData_Log_File_Path)
                    ' Keep the last N lines
                    Dim skipCount As Integer = Math.Max(0, lines.Length - App_Json_Config_Manager.Current.Settings_Log_File_Hold_Last_Entries)
                    ' With 1200 lines and N = 1000, skipCount is 200 and the last 1000 lines
                    ' remain. With 300 lines, Math.Max gives 0 and nothing is dropped. With N = 0,
                    ' no lines are kept.
                    newlines = lines.Skip(skipCount)
                Catch ex As Exception
                    With New Form_MessageBox
                        answer = .Initialisiere(String.Format(My.Resources.Error_File_Can_Not_Be_Read_Info, AppData_Log_File_Path, ex.Message), My.Resources.Error_File_Can_Not_Be_Read_Title, MessageBoxButtons.OK, MessageBoxIcon.Information, 0, False)
                        .Dispose()
                    End With
                    ' On a read failure, the file is left as it was and neither the box nor the
                    ' warning flag is touched.
                    Exit Sub
                End Try
                Try
                    ' Schreibe die letzten N Zeilen zurück
                    File.WriteAllLines(AppData_Log_File_Path, newlines)
                Catch ex As Exception
                    With New Form_MessageBox
                        answer = .Initialisiere(String.Format(My.Resources.Error_File_Can_Not_Be_Written_Info, AppData_Log_File_Path, ex.Message), My.Resources.Error_File_Can_Not_Be_Written_Title, MessageBoxButtons.OK, MessageBoxIcon.Information, 0, False)
                        .Dispose()
                    End With
                    Exit Sub
                End Try
                ' When the rewrite makes the file shorter than lastPosition, this refresh clears
                ' the box and reloads it from offset 0.
                Update_Log_In_Textbox()
                Log_File_Entries_Has_Warned = False
                MainInstance.Update_Log_File_Warning_Info()
            End If
        End If
    End Sub

    Public Sub Clear_Log_File(AskDelete As Boolean)
        Dim answer As DialogResult = DialogResult.Yes
        ' Nothing happens when the file does not exist, not even a refresh.
        If File.Exists(AppData_Log_File_Path) Then
            If AskDelete Then
                With New Form_MessageBox
                    answer = .Initialisiere(My.Resources.Question_Clear_Log_File, String.Format(My.Resources.Program_Information_Title, Program_Name), MessageBoxButtons.YesNo, MessageBoxIcon.Information, 0, False)
                    .Dispose()
                End With
            End If
            If answer = DialogResult.Yes Then  ' Deletion approved or no need to confirm deletion
                Clear_Log_File()
            End If
            ' Runs even when the user declines. On Yes it repeats the refresh that
            ' Clear_Log_File() has already done.
            Update_Log_In_Textbox()
            Log_File_Entries_Has_Warned = False
            MainInstance.Update_Log_File_Warning_Info()
        End If
    End Sub
    Public Sub Clear_Log_File()
        Try
            ' Truncates the file instead of deleting it, and creates it if it is missing. The
            ' following refresh then sees a length below lastPosition and empties the box.
            File.WriteAllText(AppData_Log_File_Path, "") ' Empty file
            Update_Log_In_Textbox()
            Log_File_Entries_Has_Warned = False
            MainInstance.Update_Log_File_Warning_Info()
        Catch ex As Exception
            With New Form_MessageBox
                .Initialisiere(String.Format(My.Resources.Error_File_Can_Not_Be_Written_Info, AppData_Log_File_Path, ex.Message), My.Resources.Error_File_Can_Not_Be_Written_Title, MessageBoxButtons.OK, MessageBoxIcon.Information, 0, False)
                .Dispose()
            End With
        End Try
    End Sub

    ' Call this once, e.g. on start
    Public Sub LoadLogInitially()
        ' Resetting the offset before the refresh makes it read the whole file from the start.
        lastPosition = 0
        MainInstance.Txb_Log.Clear()
        Update_Log_In_Textbox()
        ScrollLogToBottom()
    End Sub

    ' And whenever changes were detected this Sub is to be called
    Public Sub Update_Log_In_Textbox()
        ' A missing file leaves the box, the labels and lastPosition unchanged.
        If Not File.Exists(AppData_Log_File_Path) Then
            Exit Sub
        End If

        Try
            Using fs As New FileStream(AppData_Log_File_Path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                If fs.Length < lastPosition Then
                    'Log file was deleted and is just set up now
                    lastPosition = 0
                    MainInstance.Txb_Log.Clear()
                End If
                ' Only bytes written since the previous call are read, so repeated calls stay
                ' cheap as the file grows.
                fs.Seek(lastPosition, SeekOrigin.Begin)
                Using sr As New StreamReader(fs)
                    Dim newText As String = sr.ReadToEnd()
                    ' After ReadToEnd the stream is at its end. A line being written at that
                    ' moment may therefore appear in two pieces across two calls.
                    lastPosition = fs.Position

                    AppendTextSafe(newText)
                End Using
            End Using
        Catch ex As Exception
            With New Form_MessageBox
                .Initialisiere(String.Format(My.Resources.Error_File_Can_Not_Be_Read_Info, AppData_Log_File_Path, ex.Message), My.Resources.Error_File_Can_Not_Be_Read_Title, MessageBoxButtons.OK, MessageBoxIcon.Information, 0, False)
                .Dispose()
            End With
        End Try
    End Sub

    ' If this Sub is not invoke secured in additon runInvoke might be due
    Private Sub AppendTextSafe(text As String)
        ' Empty text skips the append, but the size and entry labels below are still refreshed.
        If Not String.IsNullOrEmpty(text) Then
            If MainInstance.Txb_Log.InvokeRequired Then
                ' Invoke waits until the UI thread has run the nested call, which does the append
                ' and the label refresh itself.
                MainInstance.Txb_Log.Invoke(Sub() AppendTextSafe(text))
                ' The invoked call also updates the labels below on the UI thread.
                Return
            Else
                MainInstance.Txb_Log.AppendText(text)
            End If
        End If

        Dim LogFileInfo As New FileInfo(AppData_Log_File_Path)
        Log_File_Size = LogFileInfo.Length / 1024   'kb
        MainInstance.Lab_Log.Text = String.Format(My.Resources.Lab_Log, AppData_Log_File_Path)
        MainInstance.NuD_Log_File_Warning.Value = App_Json_Config_Manager.Current.Settings_Log_Warn_File_Size      'kb
        ' The entry count is the number of lines in the text box, not lines counted in the file.
        MainInstance.Lab_Log_Entries.Text = String.Format(My.Resources.Lab_Log_File_Contains_Entries, CStr(MainInstance.Txb_Log.Lines.Count), CStr(Log_File_Size))
        ScrollLogToBottom()
    End Sub

    ' Scroll down
    Public Sub ScrollLogToBottom()
        ' BeginInvoke posts the scroll to the main form's message queue and returns at once, so it
        ' can be called from any thread and runs after work already queued.
        MainInstance.BeginInvoke(New MethodInvoker(Sub()
                                                       MainInstance.Txb_Log.SelectionStart = MainInstance.Txb_Log.TextLength
                                                       MainInstance.Txb_Log.ScrollToCaret()
                                                   End Sub))
    End Sub

    Public Sub Set_Log_File_Hold_Entries()
        Dim NewText As String
        Dim Zahl As Integer = App_Json_Config_Manager.Current.Settings_Log_File_Hold_Last_Entries

        With New Form_InputBox
            ' The input box is prefilled with the current value.
            NewText = .Initialisiere(My.Resources.Log_File_Question_Hold_Entries & "?", My.Resources.Log_File_Question_Hold_Entries_Title, CStr(App_Json_Config_Manager.Current.Settings_Log_File_Hold_Last_Entries), "", 0)
            .Dispose()
        End With
        ' An empty result keeps the current value, but the setting is saved either way.
        If Not String.IsNullOrEmpty(NewText) Then
            Zahl = Extrahiere_Zahl_Aus_String(NewText)
        End If
        App_Json_Config_Manager.Current.Settings_Log_File_Hold_Last_Entries = Zahl
        App_Json_Config_Manager.Save("Set_Log_File_Hold_Entries")
    End Sub

    Public Async Function LoadLogInitiallyAsync() As Task
        ' Resets lastPosition even when the function returns early below, leaving the box's
        ' existing text in place.
        lastPosition = 0
        If Not App_Json_Config_Manager.Current.Settings_Use_Log_File OrElse Not File.Exists(AppData_Log_File_Path) Then
            Exit Function
        Else
            Try
                MainInstance.Txb_Log.Clear()
                MainInstance.Txb_Log.Text = My.Resources.Info_Please_Wait_Loading_Log_File

                ' The file is read on a thread-pool thread. lastPosition is set to the end of what
                ' that read returned.
                Dim logText As String = Await Task.Run(Function()
                                                          Using fs As New FileStream(AppData_Log_File_Path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                                                              Using sr As New StreamReader(fs)
                                                                  Dim content As String = sr.ReadToEnd()
                                                                  lastPosition = fs.Position
                                                                  Return content
                                                              End Using
                                                          End Using
                                                      End Function)

                ' When this is awaited from the UI thread, the continuation resumes there, so the
                ' text box is set on its own thread. The refresh then shows the entries and size.
                MainInstance.Txb_Log.Text = logText
                ' Appends anything written to the file after the background read, then refreshes
                ' the labels and scrolls.
                Update_Log_In_Textbox()
                MainInstance.BeginInvoke(New MethodInvoker(Sub()
                                                               MainInstance.Txb_Log.SelectionStart = MainInstance.Txb_Log.TextLength
                                                               MainInstance.Txb_Log.ScrollToCaret()
                                                           End Sub))
            Catch ex As Exception
                ' On failure only the exception message is shown, and the box may still show the
                ' please-wait text.
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Function
End Module
