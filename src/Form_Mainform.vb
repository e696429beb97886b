' Runs the main window of the moon-phase wallpaper program. It turns global hotkey messages into
' wallpaper steps, handles a second start by activating the first instance and exiting, and sets
' up the preview, tooltips and timers once at startup. Resize, move and size-change handlers store
' the window bounds, refresh the visible page and send a minimized window to the tray. Three
' timers drive the countdown, the minute info and the per-second status, and a debounce timer
' copies the shared fast-setting scrollbar into its target control. Shared state lives in
' NativeMethods statics and App_Json_Config_Manager.Current, and the constructor loads the
' configuration before Load and the handlers read it.
Partial Public Class Form_Mainform
    Inherits Form

    ''' <summary>
    ''' Counts down the wallpaper interval in one-second ticks while the app timer type is selected.
    ''' Init_App_Timer starts and stops it.
    ''' </summary>
    Private WithEvents App_Timer As New Timer
    ''' <summary>
    ''' Ticks once a minute, with the interval set in Load, to refresh the moon info and the
    ''' interval display.
    ''' </summary>
    Private WithEvents Minutes_Timer As New Timer
    ''' <summary>
    ''' Ticks every second to refresh the countdown of the configured timer type and to check the
    ''' current wallpaper against the archive.
    ''' </summary>
    Private WithEvents Seconds_Timer As New Timer
    ''' <summary>
    ''' Gate for the resize, location and size handlers. While it is False they do nothing, so
    ''' layout changes during construction and loading are neither saved nor rendered.
    ''' </summary>
    Dim isloaded As Boolean = False
    ''' <summary>
    ''' When True, a repeated Load event returns at once without running setup again.
    ''' </summary>
    Public completedLoadAndShown As Boolean = False
    ''' <summary>
    ''' True between ResizeBegin and ResizeEnd of a drag. SizeChanged skips its per-step work while
    ''' it is set, and ResizeEnd then refreshes once.
    ''' </summary>
    Public isMainformResizing As Boolean = False
    ''' <summary>
    ''' Cleared only on the path that activates an already running instance, so that exit writes no
    ''' closing log line.
    ''' </summary>
    Dim ExitLog_Flag As Boolean = True
    Private _LockUpDate As Boolean = False
    Private systray_clickTimer As New Timer()
    Private systray_clickPending As Boolean = False
    ''' <summary>
    ''' Debounce for the fast-setting scrollbar: each tick stops the timer first, so one start
    ''' produces exactly one application of the bar value.
    ''' </summary>
    Dim WithEvents Scrollbars_UpdateTimer As New System.Windows.Forms.Timer With {
        .Interval = 500 ' Intervall von 500 Millisekunden (0,5 Sek)
    }
    Dim WithEvents Nud_UpdateTimer As New System.Windows.Forms.Timer With {
        .Interval = 500 ' Intervall von 500 Millisekunden (0,5 Sek)
    }
    ' Gehört zum One Instance Check
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' Global hotkeys arrive as messages whose WParam carries the registered ID. Each known ID
        ' plays the confirmation sound with the configured volume and maximum duration, then steps
        ' the wallpaper and logs it as a manual change. The Return keeps every hotkey message,
        ' known or not, away from the base WndProc.
        If m.Msg = CInt(NativeMethods.HOTKEYMESSAGE.WM_HOTKEY_MSG_ID) Then
            Dim hotkeyId As Integer = m.WParam.ToInt32()
            Select Case hotkeyId
                Case CInt(NativeMethods.HOTKEY_MESSAGE_HOTKEY_ID.PreviousWallpaper)
                    NativeMethods.Hotkeys_PlaySound(
                        App_Json_Config_Manager.Current.Hotkeys_Hotkey_PlaySound_Volume,
                        App_Json_Config_Manager.Current.Hotkeys_Hotkey_PlaySound_Max_Duration_MilliSeconds)
                    NativeMethods.MainInstance.Previous_Wallpaper_From_Settings(My.Resources.Resources.Log_File_Manual)

                Case CInt(NativeMethods.HOTKEY_MESSAGE_HOTKEY_ID.NextWallpaper)
                    NativeMethods.Hotkeys_PlaySound(
                        App_Json_Config_Manager.Current.Hotkeys_Hotkey_PlaySound_Volume,
                        App_Json_Config_Manager.Current.Hotkeys_Hotkey_PlaySound_Max_Duration_MilliSeconds)
                    NativeMethods.MainInstance.Next_Wallpaper_From_Settings(My.Resources.Resources.Log_File_Manual)

                Case CInt(NativeMethods.HOTKEY_MESSAGE_HOTKEY_ID.RandomWallpaper)
                    NativeMethods.Hotkeys_PlaySound(
                        App_Json_Config_Manager.Current.Hotkeys_Hotkey_PlaySound_Volume,
                        App_Json_Config_Manager.Current.Hotkeys_Hotkey_PlaySound_Max_Duration_MilliSeconds)
                    NativeMethods.MainInstance.Random_Wallpaper_From_Settings(My.Resources.Resources.Log_File_Manual)

                Case CInt(NativeMethods.HOTKEY_MESSAGE_HOTKEY_ID.DefaultWallpaper)
                    NativeMethods.Hotkeys_PlaySound(
                        App_Json_Config_Manager.Current.Hotkeys_Hotkey_PlaySound_Volume,
                        App_Json_Config_Manager.Current.Hotkeys_Hotkey_PlaySound_Max_Duration_MilliSeconds)
                    NativeMethods.MainInstance.Default_Wallpaper_From_Settings(My.Resources.Resources.Log_File_Manual)

            End Select
            Return
        End If

        ' The WM_SETTINGCHANGE message still falls through to MyBase.WndProc below, because only
        ' WM_COPYDATA is withheld.
        If m.Msg = NativeMethods.WM_SETTINGCHANGE Then
            ' Every WM_SETTINGCHANGE re-runs the dark-mode check, so the look can follow a Windows
            ' setting change while the program runs.
            DarkRenderer.CheckDarkWindowsMode(False, False)
        End If

        ' A WM_COPYDATA message brings the window back and is not passed to the base WndProc.
        If m.Msg = NativeMethods.WM_COPYDATA Then
            ' Instanz wurde über Minimieren in das Systemtray geschoben. 
            ' Zweite Instanz wurde von Windows erneut als Benutzer gestartet: Daher wieder sichtbar machen und minimieren
            Me.Show()
            ' Normal is set after Show so a window that was hidden in the tray while minimized
            ' comes back at its normal size. BringToFront and Activate then give it the
            ' foreground.
            Me.WindowState = FormWindowState.Normal
            Me.BringToFront()
            Me.Activate()
        Else
            MyBase.WndProc(m)
        End If

    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
    End Sub

    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' @ @ 1.0.1.5: hoffentlich das erste und letzte Mal: Im Designer das AutoScaleMode auf Dpi setzen is fast schwerer als nur die zwei oder drei Chevron Controls auszutauschen. Und anscheinend bekommt von denen niemand mehr Updates, daher muss ich selber ran.
            cp.ExStyle = cp.ExStyle Or &H2000000 ' WS_EX_COMPOSITED statt Sub Form_Load aufrufen
            Return cp
        End Get
    End Property

    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        MyBase.OnHandleCreated(e)
        ' Paired with the four UnregisterHotKey calls in OnHandleDestroyed, so each time the
        ' handle is recreated the hotkeys are registered again.
        NativeMethods.Hotkeys_Register() ' First Time Register
    End Sub

    Protected Overrides Sub OnHandleDestroyed(e As EventArgs)
        ' Unregistering runs before the base call, while Me.Handle is still valid. The IDs are the
        ' same four that WndProc dispatches.
        NativeMethods.UnregisterHotKey(Me.Handle, CInt(NativeMethods.HOTKEY_MESSAGE_HOTKEY_ID.PreviousWallpaper))
        NativeMethods.UnregisterHotKey(Me.Handle, CInt(NativeMethods.HOTKEY_MESSAGE_HOTKEY_ID.NextWallpaper))
        NativeMethods.UnregisterHotKey(Me.Handle, CInt(NativeMethods.HOTKEY_MESSAGE_HOTKEY_ID.RandomWallpaper))
        NativeMethods.UnregisterHotKey(Me.Handle, CInt(NativeMethods.HOTKEY_MESSAGE_HOTKEY_ID.DefaultWallpaper))
        MyBase.OnHandleDestroyed(e)
        ' Aufräumen, z. B. Hotkeys deregistrieren
    End Sub

    ''' <summary>
    ''' Order matters here. InitializeComponent creates the controls, MainInstance is published so
    ''' shared helpers and the hotkey dispatch can reach this form, and the configuration loads
    ''' before the culture is applied. Opacity 0 keeps the window invisible until the SizeChanged
    ''' handler sets it to 1.
    ''' </summary>
    Public Sub New()
        InitializeComponent() ' Must be first and only call 
        NativeMethods.MainInstance = Me
        Me.AutoScaleMode = AutoScaleMode.Dpi
        ' Load the configuration
        App_Json_Config_Manager.Load("New-Handler")
        NativeMethods.Set_GUI_Culture()
        ' Send the form inisible until everything is settled
        Me.Opacity = 0
        ' Shorten loading time and reduce flickering by activating double buffering
        Me.DoubleBuffered = True
    End Sub

    ''' <summary>
    ''' Task_Start.Pruefe_TaskStart decides whether any startup work happens; when it returns True
    ''' the whole block is skipped. Otherwise the icons are set, the saved bounds restored, and
    ''' either this run exits in favour of a running instance or the controls are configured. The
    ''' timers only get their intervals here and are not started in this handler.
    ''' </summary>
    Private Sub Form_Mainform_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim Log_Text As String = ""
        ' Mono raises Load again when ShowInTaskbar recreates the handle (into the tray and back);
        ' Windows raises it once.
        If completedLoadAndShown Then Exit Sub
        If Not Task_Start.Pruefe_TaskStart() Then
            ' Log entry for new start: First determine if the aoplication is already running
            NativeMethods.MainInstance.Icn_Mondbild_InfoBereichSymbol.Icon = My.Resources.Real_Moon_Phases_Wallpapers_Grau
            NativeMethods.MainInstance.Icon = My.Resources.Real_Moon_Phases_Wallpapers_Grau
            ' Marks this run as started by the program itself. FormClosing uses this value to
            ' decide whether to check unsaved preview changes and to label the closing log line.
            NativeMethods.Started_By = My.Resources.Log_File_App
            ' Restore the previous window size and location
            App_Json_Config_Manager.RestoreFromSettings()
            ' Check if the Application is already running
            If NativeMethods.ActivateRunningInstance() Then
                ' Another instance was found and activated, so this one shows a notice and logs
                ' the restore. It then clears mainformBeiXMinimieren so FormClosing does not turn
                ' the exit into a minimize, and clears ExitLog_Flag so no closing line follows.
                Dim notice_Window As New Form_MessageBox
                notice_Window.Initialisiere(String.Format(My.Resources.Info_Activate_Running_Instance, NativeMethods.Program_Title), String.Format(My.Resources.Program_Information_Title, NativeMethods.Program_Name), MessageBoxButtons.OK, MessageBoxIcon.Information, 0, False)
                notice_Window.Dispose()
                Log_Text = DateTime.Now & " - " & My.Resources.Log_File_App & ": " & My.Resources.Log_File_App_Restored
                NativeMethods.LogZeile = vbCrLf & Log_Text
                LogFile.Append_Application_LogZeile()
                NativeMethods.mainformBeiXMinimieren = False
                ExitLog_Flag = False
                ' Exit Sub after Application.Exit stops the rest of Load from configuring controls
                ' on a form that is closing.
                Application.Exit()
                Exit Sub
            Else
                ' Log entry for the type of start
                If NativeMethods.IsAdministrator() Then
                    ' Exactly one start line is logged, naming either administrator or user
                    ' rights.
                    Log_Text = DateTime.Now & " - " & My.Resources.Log_File_App & ": " & My.Resources.Log_File_Start_As_Administrator
                    NativeMethods.LogZeile = vbCrLf & Log_Text
                    LogFile.Append_Application_LogZeile()
                Else
                    Log_Text = DateTime.Now & " - " & My.Resources.Log_File_App & ": " & My.Resources.Log_File_Start_As_User
                    NativeMethods.LogZeile = vbCrLf & Log_Text
                    LogFile.Append_Application_LogZeile()
                End If

                'Begin: General questions and tasks during startup.
                ' Set the parameters of the tableanyoutpanel
                Tlp_Preview.RowCount = 2
                ' Row 0 sizes to its content and row 1 takes all the remaining height, so the
                ' preview fills whatever space the window gives it.
                Tlp_Preview.RowStyles(0) = New RowStyle(SizeType.AutoSize)
                Tlp_Preview.RowStyles(1) = New RowStyle(SizeType.Percent, 100)

                ' Preview PictureBox for displaying moon wallpapers in the settings at the right place
                PicB_Preview.SizeMode = PictureBoxSizeMode.Zoom ' The image is scaled to fit the PictureBox, keeping its aspect ratio
                PicB_Preview.BorderStyle = BorderStyle.FixedSingle ' A single-line border is drawn around the PictureBox (Option: PicB_Preview.BorderStyle = BorderStyle.None)
                Preview.DoubleBuffered(PicB_Preview, True) ' Disables flickering
                ' The preview background follows the dark-mode state known at this moment. This
                ' handler sets it only once.
                If NativeMethods.isDarkMode Then
                    PicB_Preview.BackColor = App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_Background_Preview
                Else
                    PicB_Preview.BackColor = App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_Background_Preview
                End If

                ' Get screen size and set parameters for the scrollbar
                HScroll_Preview_Moon_Location.SmallChange = App_Json_Config_Manager.Current.ScrollBars_HScrollbar_SmallChange_Moon_Position_X
                ' Arrow-click steps (SmallChange) and track-click steps (LargeChange) come from
                ' the configuration, separately for each axis.
                HScroll_Preview_Moon_Location.LargeChange = App_Json_Config_Manager.Current.ScrollBars_HScrollbar_LargeChange_Moon_Position_X
                VScroll_Preview_Moon_Location.SmallChange = App_Json_Config_Manager.Current.ScrollBars_VScrollbar_SmallChange_Moon_Position_Y
                VScroll_Preview_Moon_Location.LargeChange = App_Json_Config_Manager.Current.ScrollBars_VScrollbar_LargeChange_Moon_Position_Y


                ' Configure the ToolTip
                NativeMethods.ControlToolTip.Active = True
                ' With ShowAlways False, tooltips appear only while the form is the active window.
                NativeMethods.ControlToolTip.ShowAlways = False
                NativeMethods.ControlToolTip.InitialDelay = 500  ' Delay in milliseconds before showing the tooltip
                NativeMethods.ControlToolTip.ReshowDelay = 200   ' Delay between duplicate displays (after the tooltip has disappeared)
                NativeMethods.ControlToolTip.AutoPopDelay = 5000 ' The tooltip disappears after 5 seconds.

                ' DPI
                NativeMethods.DPIScale = DPICalculator.GetDPI()
                ' Set initial splitter distance (Design with Splitterdistance = 180 on 100% DPI)
                SPC_Mainform.SplitterDistance = CInt(180 * NativeMethods.DPIScale)

                ' Timer
                Minutes_Timer.Interval = 60000  ' 60000 ms = 60 seconds = 1 minute
                ' 1000 ms gives the one-second resolution of the countdown display. Neither timer
                ' is started here.
                Seconds_Timer.Interval = 1000

            'End: General questions and tasks during startup.
            End If
            '@ @ 1.0.2.5: Das im designer definierte cueBanner wird bei dynamisch geänderter Textsize wieder auf Default zurückgesetzt. 
            '             Daher die cuebanner bei jeder Size und jeder veranlassenden Änderung erneut auslösen
            '             Übergang zu TextChanged mit TextLength > 0 funzt nicht, wenn nach vorhandenem Text an der selben Position wieder Text erfasst wird
            '             Übergang zu EnabledChanged, GotFocus und LostFocus Löst nicht in allen Fällen aus und ist insofern unzuverlässig
            AddHandler Txb_Default_Moon_Image.TextChanged, AddressOf Trace_Txb_Default_Moon_Image_TextChanged
            ' Each field gets a handler for both TextChanged and Resize, because its tooltip is
            ' re-applied whenever either one changes.
            AddHandler Txb_Default_Moon_Image.Resize, AddressOf Trace_Txb_Default_Moon_Image_Resize
            AddHandler Cob_Wallpaper_List_Preview.TextChanged, AddressOf Trace_Cob_Wallpaper_List_Preview_TextChanged
            AddHandler Cob_Wallpaper_List_Preview.Resize, AddressOf Trace_Cob_Wallpaper_List_Preview_Resize
            AddHandler Txb_Current_Wallpaper_Folder.TextChanged, AddressOf Trace_Txb_Current_Wallpaper_Folder_TextChanged
            AddHandler Txb_Current_Wallpaper_Folder.Resize, AddressOf Trace_Txb_Current_Wallpaper_Folder_Resize
            AddHandler Txb_Common_Working_Folder.TextChanged, AddressOf Trace_Txb_Common_Working_Folder_TextChanged
            AddHandler Txb_Common_Working_Folder.Resize, AddressOf Trace_Txb_Common_Working_Folder_Resize
            ' These four calls apply the tooltips once at startup, before any text or size change
            ' has fired the handlers above.
            NativeMethods.AktualisiereTooltip(Txb_Default_Moon_Image, My.Resources.ToolTip_Txb_Default_Moon_Image)
            NativeMethods.AktualisiereTooltip(Cob_Wallpaper_List_Preview, My.Resources.ToolTip_Cob_Wallpaper_List_Preview)
            NativeMethods.AktualisiereTooltip(Txb_Current_Wallpaper_Folder, My.Resources.ToolTip_Txb_Current_Wallpaper_Folder)
            NativeMethods.AktualisiereTooltip(Txb_Common_Working_Folder, My.Resources.ToolTip_Txb_Common_Working_Folder)
        End If

    End Sub

    ''' <summary>
    ''' The screen's DPI, as Control.DeviceDpi gives it on Windows; Mono's Windows Forms lacks it.
    ''' </summary>
    Public Shadows ReadOnly Property DeviceDpi As Integer
        Get
            ' GetDPI yields a scale factor, and multiplying it by the 96 DPI baseline gives dots
            ' per inch: 1.25 gives 120 and 1.5 gives 144. CInt rounds to the nearest integer, with
            ' halves going to even. Shadows hides the base property only for code that holds the
            ' form as Form_Mainform.
            Return CInt(DPICalculator.GetDPI() * 96)
        End Get
    End Property

    ''' <summary>
    ''' Each pair of handlers re-applies one control's tooltip with its fixed resource text. Sender
    ''' and arguments are ignored.
    ''' </summary>
    Private Sub Trace_Txb_Default_Moon_Image_TextChanged(sender As Object, e As EventArgs)
        NativeMethods.AktualisiereTooltip(Txb_Default_Moon_Image, My.Resources.ToolTip_Txb_Default_Moon_Image)
    End Sub
    Private Sub Trace_Txb_Default_Moon_Image_Resize(sender As Object, e As EventArgs)
        NativeMethods.AktualisiereTooltip(Txb_Default_Moon_Image, My.Resources.ToolTip_Txb_Default_Moon_Image)
    End Sub
    Private Sub Trace_Cob_Wallpaper_List_Preview_TextChanged(sender As Object, e As EventArgs)
        NativeMethods.AktualisiereTooltip(Cob_Wallpaper_List_Preview, My.Resources.ToolTip_Cob_Wallpaper_List_Preview)
    End Sub
    Private Sub Trace_Cob_Wallpaper_List_Preview_Resize(sender As Object, e As EventArgs)
        NativeMethods.AktualisiereTooltip(Cob_Wallpaper_List_Preview, My.Resources.ToolTip_Cob_Wallpaper_List_Preview)
    End Sub
    Private Sub Trace_Txb_Current_Wallpaper_Folder_TextChanged(sender As Object, e As EventArgs)
        NativeMethods.AktualisiereTooltip(Txb_Current_Wallpaper_Folder, My.Resources.ToolTip_Txb_Current_Wallpaper_Folder)
    End Sub
    Private Sub Trace_Txb_Current_Wallpaper_Folder_Resize(sender As Object, e As EventArgs)
        NativeMethods.AktualisiereTooltip(Txb_Current_Wallpaper_Folder, My.Resources.ToolTip_Txb_Current_Wallpaper_Folder)
    End Sub
    Private Sub Trace_Txb_Common_Working_Folder_TextChanged(sender As Object, e As EventArgs)
        NativeMethods.AktualisiereTooltip(Txb_Common_Working_Folder, My.Resources.ToolTip_Txb_Common_Working_Folder)
    End Sub
    Private Sub Trace_Txb_Common_Working_Folder_Resize(sender As Object, e As EventArgs)
        NativeMethods.AktualisiereTooltip(Txb_Common_Working_Folder, My.Resources.ToolTip_Txb_Common_Working_Folder)
    End Sub

    Private Sub Form_Mainform_ResizeBegin(sender As Object, e As EventArgs) Handles Me.ResizeBegin
        If isloaded Then
            ' Set only after loading, so the SizeChanged handler knows that a drag is in progress.
            isMainformResizing = True
        End If
    End Sub

    Private Sub Form_Mainform_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If isloaded Then
            Me.Invalidate()
        End If
    End Sub

    Private Sub Form_Mainform_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        If isloaded Then
            ' Minimized sizes are not stored, so a restore returns to the last real bounds. Only
            ' the page that is showing is refreshed: the preview for the directory page and the
            ' scroll position for the log page.
            If Me.WindowState <> FormWindowState.Minimized Then
                App_Json_Config_Manager.UpdateWindowState()
                Select Case App_Json_Config_Manager.Current.GUI_Active_Page
                    Case NativeMethods.Form_Mainform_Tbc_Auswahl_Enum.DirectoryTabPage
                        Preview.RenderPreview(False)
                    Case NativeMethods.Form_Mainform_Tbc_Auswahl_Enum.LogTabPage
                        LogFile.ScrollLogToBottom()
                End Select
            End If
            ' Reset even when the window is minimized, so the next SizeChanged is handled again.
            isMainformResizing = False
        End If

    End Sub

    Private Sub Form_Mainform_LocationChanged(sender As Object, e As EventArgs) Handles Me.LocationChanged
        If isloaded Then
            ' Every move is written into the window state at once, not only at ResizeEnd.
            App_Json_Config_Manager.UpdateWindowState()
        End If
    End Sub

    ''' <summary>
    ''' Handles size changes outside a drag. Minimizing hides the form into the tray through
    ''' ApplyTrayVisibility. Any other state is recorded in lastWindowState, and the form is made
    ''' visible and opaque, with the preview re-rendered when tab index 1 is selected. The minimize
    ''' done by FormClosing also arrives here.
    ''' </summary>
    Friend Sub StateChanged_Form_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' WindowState auf Minimized: Hauptfenster nicht nicht Mondbilder neu generieren
        If isloaded AndAlso isMainformResizing = False Then
            ' Hide form on minimy and show it again when maximized
            If Me.WindowState = FormWindowState.Minimized Then
                NativeMethods.ApplyTrayVisibility(True)
            Else
                NativeMethods.lastWindowState = Me.WindowState
                ' Mono still reads Minimized while a restore from the tray is under way, so the SizeChanged
                ' of the restore's Visible = True hid the form again (a hidden form's menu bar lays out no
                ' items); this size change follows once the window manager shows the window.
                If Environment.OSVersion.Platform = PlatformID.Unix Then Me.Visible = True
                ' Setting Opacity to 1 undoes the 0 from the constructor, so the form first
                ' appears when it reaches a non-minimized state.
                NativeMethods.MainInstance.Opacity = 1
                ' The wait panel brackets the preview render below.
                NativeMethods.MainInstance.Show_Panel_Disable_GUI(My.Resources.Info_Please_Wait)
                ' Hauptform ist ohnehin sichtbar: Bei Wechsel von Minimized in Normal oder Maximized, die Vorschau der Scheinwerferposition neu rendern
                If Tbc_Auswahl.SelectedIndex = 1 Then
                    Preview.RenderPreview(True)
                End If
                NativeMethods.MainInstance.Show_Panel_Disable_GUI("")
            End If
        End If
    End Sub

    Private Sub Form_Mainform_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' With minimize-at-X active, the close is cancelled and the form minimized, which leads
        ' through the SizeChanged handler into the tray. Nothing is stopped or saved in that case.
        If NativeMethods.mainformBeiXMinimieren Then
            ' Form wird deaktiviert und erscheint dann als Icon im Systray 
            e.Cancel = True
            Me.WindowState = FormWindowState.Minimized
        Else
            ' Deactivate file system watchers 
            NativeMethods.Deactivate_Config_Json_FileWatcher()
            NativeMethods.Deactivate_Wallpaper_Archieve_FileWatcher()
            NativeMethods.Deactivate_LogFile_FileWatcher()
            ' Stop and dispose all timers
            App_Timer.Stop()
            App_Timer.Dispose()

            Minutes_Timer.Stop()
            Minutes_Timer.Dispose()

            Seconds_Timer.Stop()
            Seconds_Timer.Dispose()
            ' Disposing the NotifyIcon removes its symbol from the notification area right away.
            Icn_Mondbild_InfoBereichSymbol.Dispose()
            'Tasks beenden
            If NativeMethods.Started_By = My.Resources.Log_File_App AndAlso
                NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.SelectedValue IsNot Nothing Then
                ' Unsaved preview changes are checked only when Started_By holds the program's own
                ' marker and a list entry is selected. False is passed through to the check.
                Verify_Preview_Changes_And_Ask_For_Saving(NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.SelectedValue.ToString, False)
            End If
            ' Old moon files are cleaned up on every real exit, including the exit after
            ' activating a running instance, because Application.Exit also raises FormClosing.
            NativeMethods.DeleteOldMoonFiles()

            ' Always generate an application log entry when closing the application, except:
            If ExitLog_Flag Then
                ' Started_By supplies the label, so the closing line names who started this run.
                NativeMethods.LogZeile = DateTime.Now & " - " & NativeMethods.Started_By & ": " & My.Resources.Log_File_App_Closed
                LogFile.Append_Application_LogZeile()
            End If

            ' Save the settings
            App_Json_Config_Manager.Save("Form_Closing - Handler")

        End If
    End Sub

    Private Sub Init_App_Timer()
        ' Starts or stops the countdown according to the configured timer type. Any type other
        ' than the app timer stops it and clears the remaining-time box.
        If App_Json_Config_Manager.Current.Timer_Use_Timer_Type = NativeMethods.TimerType.AppTimer Then
            Start_App_Timer()
        Else
            Stop_App_Timer()
        End If
    End Sub

    Private Sub Start_App_Timer()
        ' Stopping first means a restart always begins from a freshly reset countdown, with no
        ' tick from the previous round in between.
        App_Timer.Stop()

        ' Set App Timer Values
        NativeMethods.Timer_TotalSeconds = App_Json_Config_Manager.Current.Timer_Update_App_Timer_Interval * 60 ' Interval is in minutes, timer needs seconds
        ' Example: an interval of 15 minutes gives 900 seconds, and Update_App_Timer counts that
        ' down by one on each tick.
        NativeMethods.App_Timer_RemainingSeconds = NativeMethods.Timer_TotalSeconds

        ' Set the interval to 1000 ms (1 second)
        App_Timer.Interval = 1000
        App_Timer.Start()
    End Sub

    Private Sub Stop_App_Timer()
        App_Timer.Stop()
        ' The remaining-time box is emptied so no stale countdown stays visible.
        Txb_Update_App_Interval.Text = ""
    End Sub

    Private Sub App_Timer_Tick(sender As Object, e As EventArgs) Handles App_Timer.Tick
        ' InvokeIfRequired runs the update on the form's thread whenever the tick arrives from
        ' another thread.
        NativeMethods.InvokeIfRequired(Me, Sub()
                                               Update_App_Timer()
                                           End Sub)
    End Sub

    Private Sub Update_App_Timer()
        ' Counts down while seconds remain. Reaching zero or below moves to the update branch on
        ' the following tick.
        If NativeMethods.App_Timer_RemainingSeconds > 0 Then
            NativeMethods.App_Timer_RemainingSeconds -= 1
        Else
            ' While a scheduled moon-phase task exists, the count stays at zero or below and is
            ' re-checked on each tick instead of updating. The app timer therefore never changes
            ' the wallpaper alongside the task.
            If Not TaskScheduler.IsExistingMoonPhaseTask() Then
                Dim Force As Boolean = False
                ' A remaining value of exactly -1 requests a forced update. Zero and other values
                ' give a normal one.
                If NativeMethods.App_Timer_RemainingSeconds = -1 Then Force = True
                WallpaperClassic.Update_Wallpaper_Due_Timer(My.Resources.Log_File_Timer, Force)
                ' Starts the next round. With 900, the count runs from 900 down to 0 over 900
                ' ticks, and the update fires on the 901st tick.
                NativeMethods.App_Timer_RemainingSeconds = NativeMethods.Timer_TotalSeconds
            End If
        End If
    End Sub

    Private Sub Minutes_Timer_Tick(sender As Object, e As EventArgs) Handles Minutes_Timer.Tick
        NativeMethods.InvokeIfRequired(Me, Sub()
                                               Update_Minutes_Timer()
                                           End Sub)
    End Sub

    Private Sub Update_Minutes_Timer(Optional MustUpdate As Boolean = False)
        ' The moon info and the interval info are refreshed together once a minute.
        MoonInfo.Display_Moon_Info()
        NativeMethods.Set_Interval_Timer_Info()
    End Sub

    Private Sub Seconds_Timer_Tick(sender As Object, e As EventArgs) Handles Seconds_Timer.Tick
        NativeMethods.InvokeIfRequired(Me, Sub()
                                               ' Only the countdown of the active timer type is
                                               ' refreshed, and other types update nothing here.
                                               ' The archive check below runs every second
                                               ' regardless of the type.
                                               Select Case App_Json_Config_Manager.Current.Timer_Use_Timer_Type
                                                   Case NativeMethods.TimerType.AppTimer
                                                       NativeMethods.Set_App_Timer_Info()
                                                   Case NativeMethods.TimerType.TaskTimer
                                                       NativeMethods.Set_Task_Timer_Info()
                                               End Select
                                               Preview.Check_Current_Wallpaper_Is_In_Image_Archive()
                                           End Sub)
    End Sub

    ''' <summary>
    ''' Applies the value of the shared HSc_Fast_Setting bar to the control it currently edits, then
    ''' refreshes the preview and the change state. It runs on the debounced tick, not on each
    ''' scroll step.
    ''' </summary>
    Private Sub Scrollbars_UpdateTimer_Tick(sender As Object, e As EventArgs) Handles Scrollbars_UpdateTimer.Tick
        ' Timer zurücksetzen, um kontinuierliche Aufrufe zu verhindern
        Scrollbars_UpdateTimer.Stop()
        ' InternalUpdate is True while values are copied between controls. A tick that finds it
        ' already True does nothing, and because the timer is already stopped, that value waits
        ' until the timer is started again.
        If NativeMethods.InternalUpdate = False Then
            ' Setzt den Zustand auf Updating
            NativeMethods.InternalUpdate = True
            NativeMethods.InvokeIfRequired(Me, Sub()
                                                   ' selected_Control names the setting the shared bar
                                                   ' edits, and ActiveNumeric is the numeric field that
                                                   ' receives the value. The case decides which extra
                                                   ' controls must follow.
                                                   Select Case NativeMethods.selected_Control
                                                       Case NativeMethods.Fast_Setting_Control.Hsc_Preview_Moon_Diameter_Adjustment,
                                                            NativeMethods.Fast_Setting_Control.Hsc_Preview_Moon_AI_Refimg_Min_Size_Percent,
                                                            NativeMethods.Fast_Setting_Control.Hsc_Preview_Moon_AI_Refimg_Max_Size_Percent,
                                                            NativeMethods.Fast_Setting_Control.Hsc_Preview_Moon_Edged_Image_Scale,
                                                            NativeMethods.Fast_Setting_Control.Hsc_Preview_Moon_Emboss_Strength,
                                                            NativeMethods.Fast_Setting_Control.Hsc_Preview_Moon_Size_Adjust_Width,
                                                            NativeMethods.Fast_Setting_Control.Hsc_Preview_Moon_Size_Adjust_Height,
                                                            NativeMethods.Fast_Setting_Control.Hsc_Preview_Moon_AI_Refimg_Max_Threads_To_Use_Chance,
                                                            NativeMethods.Fast_Setting_Control.Hsc_Preview_Moon_AI_Refimg_Max_Threads_To_Use_Reduce
                                                           ' Size, percent, scale, strength and thread settings
                                                           ' take the bar value one to one and redraw the
                                                           ' preview.
                                                           NativeMethods.ActiveNumeric.Value = CDec(HSc_Fast_Setting.Value)
                                                           Preview.UpdateWallpaperPreview(False, False)
                                                           Check_Preview_Changed()
                                                       Case NativeMethods.Fast_Setting_Control.Hsc_Preview_Moon_Location_X
                                                           NativeMethods.ActiveNumeric.Value = CDec(HSc_Fast_Setting.Value)
                                                           ' The location cases also move the preview's own
                                                           ' scrollbar and its tooltip, so both controls show
                                                           ' the same position.
                                                           HScroll_Preview_Moon_Location.Value = HSc_Fast_Setting.Value
                                                           Update_HScroll_Preview_Moon_Location_Tooltip()
                                                           Check_Preview_Changed()
                                                           Preview.UpdateWallpaperPreview(False, False)
                                                       Case NativeMethods.Fast_Setting_Control.Hsc_Preview_Moon_Location_Y
                                                           ' Aktualisiere NumUpDown_ Preview_Moon_Location_Y
                                                           NativeMethods.ActiveNumeric.Value = CDec(HSc_Fast_Setting.Value)
                                                           VScroll_Preview_Moon_Location.Value = HSc_Fast_Setting.Value
                                                           Update_VScroll_Preview_Moon_Location_Tooltip()
                                                           Check_Preview_Changed()
                                                           Preview.UpdateWallpaperPreview(False, False)
                                                       Case NativeMethods.Fast_Setting_Control.Hsc_Preview_Moon_Rotation_Angle
                                                           ' The bar holds the angle times 1000 as an integer.
                                                           ' VB's / divides as floating point, so a bar value
                                                           ' of 12500 becomes 12.5.
                                                           NativeMethods.ActiveNumeric.Value = CDec(HSc_Fast_Setting.Value / 1000)
                                                           Preview.UpdateWallpaperPreview(False, False)
                                                           Check_Preview_Changed()
                                                       Case NativeMethods.Fast_Setting_Control.Hsc_Preview_Default_Moon_Image_Index
                                                           ' The bar counts from 1 while the combo box index
                                                           ' counts from 0, so bar value 3 selects index 2
                                                           ' before that image is loaded.
                                                           Cob_Wallpaper_List_Preview.SelectedIndex = HSc_Fast_Setting.Value - 1
                                                           Load_Image_By_Combobox_Index(True)
                                                       Case NativeMethods.Fast_Setting_Control.ChB_Preview_Moon_AI_Refimg_Only_On_Current_Moon_Phase_Changed
                                                           ' The check-box cases carry no value. They only
                                                           ' re-check for changes and redraw the preview.
                                                           Check_Preview_Changed()
                                                           Preview.UpdateWallpaperPreview(False, False)
                                                       Case NativeMethods.Fast_Setting_Control.ChB_Preview_Stars_AI_Refimg_Only_At_Night_Changed
                                                           Check_Preview_Changed()
                                                           Preview.UpdateWallpaperPreview(False, False)
                                                   End Select

                                                   ' Rücksetzen des Updating-Status
                                                   NativeMethods.InternalUpdate = False
                                               End Sub)
        End If

    End Sub

    ''' <summary>
    ''' Copies the configuration into both the main menu items and the matching settings-page check
    ''' boxes, so the two stay in step. It assigns no configuration value itself.
    ''' </summary>
    Public Sub Initialize_Menu_Checked()
        ' Haupt Menü
        Mnu_Settings_StartMinimized.Checked = App_Json_Config_Manager.Current.Settings_Start_App_Minimized
        Mnu_Settings_MinimizeAtX.Checked = App_Json_Config_Manager.Current.Settings_Minimize_At_X
        Mnu_Settings_Minimize_Into_Tray.Checked = App_Json_Config_Manager.Current.Settings_Minimize_IntoTray
        Mnu_Settings_Show_Symbols_as_MoonPhases.Checked = App_Json_Config_Manager.Current.Settings_Program_Symbol_as_MoonPhases
        Mnu_Settings_Use_Log_File.Checked = App_Json_Config_Manager.Current.Settings_Use_Log_File
        Mnu_Settings_Also_Create_Default_Moon_Image.Checked = App_Json_Config_Manager.Current.Settings_Also_Create_Default_Moon_Image
        Mnu_Settings_Also_Create_Single_Moon_Image.Checked = App_Json_Config_Manager.Current.Settings_Also_Create_Single_Moon_Image
        Mnu_Settings_Show_ToolTips.Checked = App_Json_Config_Manager.Current.Settings_Show_ToolTips
        ' The tooltip switch is set here from the menu item and again below from the check box,
        ' both holding the same configured value.
        NativeMethods.ControlToolTip.Active = Mnu_Settings_Show_ToolTips.Checked
        ' The administrator entry reflects the rights of the running process, not a configured
        ' value.
        Mnu_Settings_Start_As_Administrator.Checked = NativeMethods.IsAdministrator()

        ' The two autostart entries are exclusive. Any mode other than the two named ones leaves
        ' both unchecked.
        Select Case App_Json_Config_Manager.Current.Settings_Autostart
            Case NativeMethods.AutoStartMode.AllUsers
                Mnu_Settings_Autostart_All_Users.Checked = True
                Mnu_Settings_Autostart_Current_User.Checked = False
            Case NativeMethods.AutoStartMode.CurrentUser
                Mnu_Settings_Autostart_All_Users.Checked = False
                Mnu_Settings_Autostart_Current_User.Checked = True
            Case Else
                Mnu_Settings_Autostart_All_Users.Checked = False
                Mnu_Settings_Autostart_Current_User.Checked = False
        End Select

        ' The single-click option only concerns the tray. Without minimize-into-tray it is
        ' disabled and unchecked, whatever its saved value.
        If App_Json_Config_Manager.Current.Settings_Minimize_IntoTray Then
            Mnu_Settings_Open_From_Tray_With_Single_Click.Enabled = True
            Mnu_Settings_Open_From_Tray_With_Single_Click.Checked = App_Json_Config_Manager.Current.Settings_Open_From_Tray_With_Single_Click
        Else
            Mnu_Settings_Open_From_Tray_With_Single_Click.Enabled = False
            Mnu_Settings_Open_From_Tray_With_Single_Click.Checked = False
        End If

        ' Popup Menü: Systemtray Moon Phase Symbol
        Ctm_SystemTraySymbol_MondBild_Previous_Wallpaper.Checked = False
        Ctm_SystemTraySymbol_MondBild_Next_Wallpaper.Checked = False
        Ctm_SystemTraySymbol_MondBild_Random_Wallpaper.Checked = False
        Ctm_SystemTraySymbol_MondBild_Default_Wallpaper.Checked = False

        Select Case App_Json_Config_Manager.Current.GUI_Last_Used_Systray_Popup_Selection
            Case NativeMethods.TaskType.PreviousWallpaper
                Ctm_SystemTraySymbol_MondBild_Previous_Wallpaper.Checked = True
            Case NativeMethods.TaskType.NextWallpaper
                Ctm_SystemTraySymbol_MondBild_Next_Wallpaper.Checked = True
            Case NativeMethods.TaskType.RandomWallpaper
                Ctm_SystemTraySymbol_MondBild_Random_Wallpaper.Checked = True
            Case NativeMethods.TaskType.DefaultWallpaper
                Ctm_SystemTraySymbol_MondBild_Default_Wallpaper.Checked = True
        End Select

        ' Popup Menu: Preview PictureBox
        Ctm_Preview_Image_Moon_Location_With_Left_Mouse.Checked = App_Json_Config_Manager.Current.Settings_Preview_Image_Moon_Location_With_Left_Mouse

        ' Settingspage
        Chb_Settings_StartMinimized.Checked = App_Json_Config_Manager.Current.Settings_Start_App_Minimized
        Chb_Settings_MinimizeAtX.Checked = App_Json_Config_Manager.Current.Settings_Minimize_At_X
        Chb_Settings_Minimize_Into_Tray.Checked = App_Json_Config_Manager.Current.Settings_Minimize_IntoTray
        Chb_Settings_Show_Symbols_as_MoonPhases.Checked = App_Json_Config_Manager.Current.Settings_Program_Symbol_as_MoonPhases
        Chb_Settings_Use_Log_File.Checked = App_Json_Config_Manager.Current.Settings_Use_Log_File
        Chb_Settings_Also_Create_Default_Moon_Image.Checked = App_Json_Config_Manager.Current.Settings_Also_Create_Default_Moon_Image
        Chb_Settings_Also_Create_Single_Moon_Image.Checked = App_Json_Config_Manager.Current.Settings_Also_Create_Single_Moon_Image
        Chb_Settings_Show_ToolTips.Checked = App_Json_Config_Manager.Current.Settings_Show_ToolTips
        NativeMethods.ControlToolTip.Active = Chb_Settings_Show_ToolTips.Checked
        Chb_Settings_Start_As_Administrator.Checked = NativeMethods.IsAdministrator()

        Select Case App_Json_Config_Manager.Current.Settings_Autostart
            Case NativeMethods.AutoStartMode.AllUsers
                Chb_Settings_Autostart_All_Users.Checked = True
                Chb_Settings_Autostart_Current_User.Checked = False
            Case NativeMethods.AutoStartMode.CurrentUser
                Chb_Settings_Autostart_All_Users.Checked = False
                Chb_Settings_Autostart_Current_User.Checked = True
            Case Else
                Chb_Settings_Autostart_All_Users.Checked = False
                Chb_Settings_Autostart_Current_User.Checked = False
        End Select

        If App_Json_Config_Manager.Current.Settings_Minimize_IntoTray Then
            Chb_Settings_Open_From_Tray_With_Single_Click.Enabled = True
            Chb_Settings_Open_From_Tray_With_Single_Click.Checked = App_Json_Config_Manager.Current.Settings_Open_From_Tray_With_Single_Click
        Else
            Chb_Settings_Open_From_Tray_With_Single_Click.Enabled = False
            Chb_Settings_Open_From_Tray_With_Single_Click.Checked = False
        End If

        ' All theme entries are cleared before one is checked. Any mode other than Bright or Dark
        ' falls through to System.
        Mnu_Settings_GUI_Bright.Checked = False
        Mnu_Settings_GUI_Dark.Checked = False
        Mnu_Settings_GUI_System.Checked = False

        Rab_Settings_GUI_Dark.Checked = False
        Rab_Settings_GUI_Bright.Checked = False
        Rab_Settings_GUI_System.Checked = False

        ' Menüeinträge aktualisieren durch Aktivieren des entprechenden Punkts
        Select Case App_Json_Config_Manager.Current.Settings_Dark_Mode_Switch
            Case NativeMethods.DarkMode.Bright
                Mnu_Settings_GUI_Bright.Checked = True
                Rab_Settings_GUI_Bright.Checked = True
            Case NativeMethods.DarkMode.Dark
                Mnu_Settings_GUI_Dark.Checked = True
                Rab_Settings_GUI_Dark.Checked = True
            Case Else
                Mnu_Settings_GUI_System.Checked = True
                Rab_Settings_GUI_System.Checked = True
        End Select

        'Begin: Aktivieren oder deaktivieren des Menüpunkts "Originales Hintergrundbild wiederherstellen", je nachdem, ob ein Pfad zum originalen Hintergrundbild gespeichert ist.
        If String.IsNullOrEmpty(App_Json_Config_Manager.Current.Common_Windows_Wallpaper_Backup_Path) Then
            ' Both restore controls are enabled only when a backup path of the original wallpaper
            ' is stored. A null or empty path disables them.
            Mnu_Wallpaper_RestorePath.Enabled = False
            Btn_Wallpaper_Wallpaper_RestorePath.Enabled = False
        Else
            Mnu_Wallpaper_RestorePath.Enabled = True
            Btn_Wallpaper_Wallpaper_RestorePath.Enabled = True
        End If
        'End: Aktivieren oder deaktivieren des Menüpunkts "Originales Hintergrundbild wiederherstellen", je nachdem, ob ein Pfad zum originalen Hintergrundbild gespeichert ist.
    End Sub

End Class
