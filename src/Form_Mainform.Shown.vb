Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading

Partial Public Class Form_Mainform
    Inherits Form

    Private Async Sub Form_Mainform_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Mono raises Shown even for a form closed in Load (the /task start), Windows does not.
        If IsDisposed Then Exit Sub
        DarkRenderer.CheckDarkWindowsMode(True, False) ' This line activates Darkmode. In this stage because we have a TabControl Menu and that would other way not drawn with darkmode.
        Set_Settings_GUI_Language(False) ' Set GuiLanguage
        Check_Exists_Folders_And_File_Names()


        ' Setzen der Zustände und Instanzvariablen vor Aufruf der Routinen
        lastWindowState = CType(Current.Application_Window_Settings.WindowState, FormWindowState)

        ' Set application state stored at App_Json_Config_Manager
        If Current.Settings_Start_App_Minimized Then
            ' Setze Fenster auf minimiert (start_minimized)
            If Environment.OSVersion.Platform = PlatformID.Unix AndAlso Current.Settings_Minimize_IntoTray Then
                ' Under Mono the window that minimizing or ShowInTaskbar leaves with the window manager
                ' comes back as an empty frame when Application.Run activates the form after Shown.
                ' Only hidden, the window is withdrawn and stays away until the tray restores it.
                Icn_Mondbild_InfoBereichSymbol.Visible = True
                Me.Visible = False
            Else
                Me.WindowState = FormWindowState.Minimized
                ApplyTrayVisibility(True)
            End If
        Else
            ' Versuche den gespeicherten WindowState zu lesen, sonst Fallback Normal
            Dim savedWindowState As Integer = Current.Application_Window_Settings.WindowState
            If [Enum].IsDefined(GetType(FormWindowState), savedWindowState) Then
                Me.WindowState = CType(savedWindowState, FormWindowState)
            Else
                Me.WindowState = FormWindowState.Normal
            End If
            lastWindowState = Me.WindowState
            ApplyTrayVisibility(False)
        End If


        ' Set PleaseWaitPanels
        MainInstance.Show_Panel_Disable_GUI(My.Resources.Info_Please_Wait_Application_Start)
        Me.Opacity = 1
        Lab_Log.Text = String.Format(My.Resources.Lab_Log, AppData_Log_File_Path)
        NuD_Log_File_Warning.Value = Current.Settings_Log_Warn_File_Size
        Temp_Current_Wallpaper_Image_Source_Path = Current.Current_Wallpaper_Image_Source_Path

        ' Default-Werte setzen, wenn sie noch fehlen oder -1 sind (etwa von early main startup)
        If Current.Common_Wallpaper_Image_Size_Width = -1 OrElse Current.Common_Wallpaper_Image_Size_Height = -1 Then
            Current.Common_Wallpaper_Image_Size_Width = 1920
            Current.Common_Wallpaper_Image_Size_Height = 1200
        End If

        Select Case Current.Timer_Use_Timer_Type
            Case NativeMethods.TimerType.AppTimer
                ' Überprüfen, ob die Task tatsächlich existiert
                If TaskScheduler.IsExistingMoonPhaseTask() Then
                    Current.Timer_Use_Timer_Type = NativeMethods.TimerType.TaskTimer
                End If
            Case NativeMethods.TimerType.TaskTimer
                ' Überprüfen, ob die Task tatsächlich nicht mehr existiert
                If Not TaskScheduler.IsExistingMoonPhaseTask() Then
                    Current.Timer_Use_Timer_Type = 0
                End If
            Case Else
                Current.Timer_Use_Timer_Type = 0
        End Select


        ' Set GUI Wallpaper sizes
        NuD_Wallpaper_Width.Value = Current.Common_Wallpaper_Image_Size_Width
        NuD_Wallpaper_Height.Value = Current.Common_Wallpaper_Image_Size_Height
        NuD_Moon_Location_X.Maximum = Current.Common_Wallpaper_Image_Size_Width
        NuD_Moon_Location_Y.Maximum = Current.Common_Wallpaper_Image_Size_Height

        ' Set GUI geo-location settings
        If Current.Common_User_Latitude < 0 Then ' Auf Einstellungsdatei die negativen Zahlen beachten, siehe Allgemein/Standort/Breite
            Rab_Latitude_South.Checked = True
        Else
            Rab_Latitude_North.Checked = True
        End If
        NuD_Coordinates_Latitude.Value = System.Math.Abs(Current.Common_User_Latitude)
        If Current.Common_User_Longitude < 0 Then ' Auf Einstellungsdatei die negativen Zahlen beachten, siehe Allgemein/Standort/Länge
            Rab_Longitude_West.Checked = True
        Else
            Rab_Longitude_East.Checked = True
        End If
        NuD_Coordinates_Longitude.Value = System.Math.Abs(Current.Common_User_Longitude)

        ' Set GUI app update timer
        If Current.Timer_Update_App_Timer_Interval < Nud_Update_App_Interval.Minimum OrElse Current.Timer_Update_App_Timer_Interval > Nud_Update_App_Interval.Maximum Then
            Current.Timer_Update_App_Timer_Interval = CInt(Nud_Update_App_Interval.Minimum + ((Nud_Update_App_Interval.Maximum - Nud_Update_App_Interval.Minimum) / 2))
        End If
        Nud_Update_App_Interval.Value = Current.Timer_Update_App_Timer_Interval
        ' Set GUI task scheduler timer
        Dim taskIntervalNullable As Integer? = TaskScheduler.GetCurrentTaskInterval(My.Resources.TaskScheduler_Task_Name)
        If Not taskIntervalNullable.HasValue Then
            taskIntervalNullable = Current.Timer_Update_Task_Timer_Interval
        Else
            Current.Timer_Update_Task_Timer_Interval = taskIntervalNullable.Value
        End If

        Nud_Update_Task_Interval.Value = taskIntervalNullable.Value

        ' Set GUI special timer settings
        Chb_Use_Interval_Timer_Change.Checked = Current.Timer_Use_Interval_Timer
        Pan_Use_Interval_Timer_Change.Visible = Chb_Use_Interval_Timer_Change.Checked
        If Current.Timer_Update_Interval_Timer_Interval < NuD_Interval_Timer_Change.Minimum OrElse Current.Timer_Update_Interval_Timer_Interval > NuD_Interval_Timer_Change.Maximum Then
            Current.Timer_Update_Interval_Timer_Interval = CInt(NuD_Interval_Timer_Change.Minimum + ((NuD_Interval_Timer_Change.Maximum - NuD_Interval_Timer_Change.Minimum) / 2))
        End If
        NuD_Interval_Timer_Change.Value = Current.Timer_Update_Interval_Timer_Interval

        ' Set GUI log file settings
        Chb_AutoUpdate.Checked = Current.Settings_Log_File_AutoUpdate

        ' GUI Controll
        Tbc_Auswahl_OhneReiter()
        Update_Preview_Cob_Images_List()
        RegisterNumericUpDownBoxes()
        Initialize_Menu_Checked()
        Update_Tab_Auswahl() ' ends also with Select_Wallpaper_Type_Page

        ' Check actual Wallpaper
        Check_WallpaperOnAppStart()

        ' Init App timer but without starting
        Init_App_Timer()

        ' We have to add there, because when the control is hidden for whatever reason, the user has to change the setting and save.
        Initialize_Menu_Checked()

        Update_Timer_Panels() ' Initialize Labels and Panels depending on strings above, order in code is important.
        Update_Timer_Type_Buttons()

        ' Udate GUI current wallpaper Textbox
        Update_Textbox_Current_Wallpaper()

        ' Await the asynchronous loading of the log file content
        Await LogFile.LoadLogInitiallyAsync()


        ' early activate reduced user access check to restart with admin rights
        isloaded = True

        ' Start minutes timer BEFORE initial check so unlock/lock can trigger check_wallpaperchange
        Minutes_Timer.Start()
        Update_Minutes_Timer(True)

        ' Initialize systray click timer interval
        systray_clickTimer.Interval = SystemInformation.DoubleClickTime

        ' Set event handler for system tray click timer
        AddHandler systray_clickTimer.Tick, AddressOf Systray_ClickTimer_Tick

        ' Perform wallpaper change check
        Current_Moon_Information = Get_Moon_Information()
        Check_Current_Moon_Image_Changes(My.Resources.Log_File_App)

        Seconds_Timer.Start()

        ' Called here because in Check_Current_Moon_Image_Changes original settings will be displayed and it set settings_changes_saved = false
        ' And it is dependently moon information and settings and must done after Check_WallpaperOnAppStart()
        Init_Config_Json_FileWatcher()
        Init_LogFile_FileWatcher()

        ' Delete old moon timer files if exists
        DeleteOldMoonFiles()

        ' Save stores everything with maybe inital old datas, depending on wallpaper not changed
        App_Json_Config_Manager.Save("Form_Mainform_Shown - Handler")

        ' Wiederherstellen der letzten aktivien Page vom Menu
        Dim GUI_Active_Page As Integer = Current.GUI_Active_Page
        If GUI_Active_Page > Tbc_Auswahl.TabPages.Count - 1 Then GUI_Active_Page = Tbc_Auswahl.TabPages.Count - 1

        ' Doppeltes Ausführen weil Der Wechsel  zwischen zwei identischen Werten nicht erkannt wird, sonst würde der Text nicht richtig sein...
        ' Mono leaves the page shown when the selection goes to -1, so it is hidden first.
        Tbc_Auswahl.SelectedTab?.Hide()
        Tbc_Auswahl.SelectedIndex = -1
        Lab_Tab_Auswahl(GUI_Active_Page)

        ' Register hotkeys
        Hotkeys_Register()

        Dim logFilePath As String = Path.Combine(Current.Common_Working_Folder, Program_Title & ".log")
        LogFile.CheckLogFileSize()

        MainInstance.Show_Panel_Disable_GUI("")

        ' Initialize Moon information serarch page
        Display_Moon_Info() 'We have to add there, because when called before, under my.resource the following error message displayed: "Eigenschaft Moon_Error_Code_1901 der Klasse Resources kann nicht gelesen werden."


        ' Sets all timers to zero after operations.
        SetAppAndTaskTimerToZero()

        ' Set the flag to indicate that everything is completed
        completedLoadAndShown = True

    End Sub

End Class


Module DllCheck
    ' -------------------------------------------------------------------------------------------------------------
    ' Dieser Teil MUSS in der Module DllCheck stehen.
    ' -------------------------------------------------------------------------------------------------------------
    Public EncKeyPW As String = "YOUR_LICENSE_KEY_PASSWORD"
    Public lTrenner As String = "------------------------------------------------"
    Public lTitel As String = My.Resources.Main_Version_Shareware4 '         ' Medienmeldung, Version aus Lizenzdatei
    Public lName As String = My.Resources.Main_Version_Shareware2 ' "Shareware" ' Lizenzinhabere aus Lizenzdatei
    Public lMail As String = My.Resources.Main_Version_Shareware1 '    '' E-Mail eines Lizenzinhabers aus Lizenzdatei
    Public lVersion As Integer = -1 ' Versions-Nummer aus Lizenzdatei, -1 Kennung für KEINE LIZENZ vorhanden
    Public sVersion As Integer = -1 ' Versions-Nummer aus Lizenzdatei, -1 Kennung für KEINE LIZENZ vorhanden.
    Public Beende_Bild_Operation As Boolean = False
    ' ANMERKUNG: in Shareware Version ist  lVersion immer -1 bzw. kein Zugriff Formverlagerung möglich.
    Public lDatei As String = Path.Combine(Executable_Dir, Executable_FileName_WithoutExtension & ".lic") ' hier ist der Dateiname der Lizenzdatei zu setzen!

    '
    ' Funktion zur Lizenzprüfung, ist die Funktion definiert, so wird sie auch genutzt.
    '
    ' Beispiel für Aufruf: If LizenzPruefen() Then ' Lizenzprüfung
    ' ===================================================================================================================
    Public Function LizenzPruefen(Optional Fehler_Anzeigen As Boolean = True) As Boolean


        Dim i As Integer = 0
        Dim lDaten As String() = Nothing
        Dim lInhalt As String
        Dim lCode As String

        Dim lastName As String = My.Resources.Main_Version_Shareware1 ' Name ohne Lizenz
        Dim lastMail As String = My.Resources.Main_Version_Shareware2 ' Begründung bzw. Angabe ohne Lizenz
        Try

            ' Lizenzdatei vorhanden ?
            If File.Exists(lDatei) = True Then
                ' Datei lesen, alle zeilen sollen in das Feld lDaten() eingelesen werden
                For Each line As String In File.ReadLines(lDatei)
                    ReDim Preserve lDaten(i)
                    lDaten(i) = line ' Zeile einlesen

                    i = i + 1 ' eine Zeile weiter
                Next

                ' Anzahl Zeilen überprüfen (MUSS im Moment GLEICH 3 Zeilen sein)
                If lDaten.Count = 3 Then ' nur wenn die Lizenzdatei aus 3 Zeilen besteht!

                    Dim dateiName As String = lDaten(0) ' erste Zeile in Name
                    Dim dateiMail As String = lDaten(1) ' zweite Zeile in Mail

                    ' dritte Zeile ist der Verschlüsselte block
                    lCode = lDaten(2) '(mit lCode)

                    ' dieser nun entschlüsseln!
                    lInhalt = DecryptText(lCode, EncKeyPW.Substring(current_Offset))

                    ' mit | getrennt --- ist fehlerfreie Entschlüsselung! sonst -|-
                    If lInhalt <> "-|-" Then


                        ' Name + Mail + Versionsnummer in Dataset
                        Dim lInhaltGesplittet As String() = lInhalt.Split("|"c)
                        If lInhaltGesplittet.Count = 5 Then

                            lVersion = CInt(lInhaltGesplittet(0))
                            lName = lInhaltGesplittet(1)
                            lMail = lInhaltGesplittet(2)

                            'Prüfen ob Name und Email in Lizenzdatei und Assembly übereinstimmen.
                            If dateiName <> lName Then
                                lastMail = LizenzAbgelehnt(0, Fehler_Anzeigen)
                                Return False
                            End If
                            If dateiMail <> lMail Then
                                lastMail = LizenzAbgelehnt(1, Fehler_Anzeigen)
                                Return False
                            End If
                            If lVersion <> 0 Then
                                If lVersion < CInt(Application.ProductVersion.Substring(0, 1)) Then
                                    lastMail = LizenzAbgelehnt(2, Fehler_Anzeigen)
                                    Return False
                                End If
                            End If

                            lTitel = My.Resources.Main_Version_Shareware3 ' "Vollversion" ' Medienmeldung, Version aus Lizenzdatei
                            Limiter = -1
                            Return True
                        Else
                            ' keine 5 Felder
                            lastMail = LizenzAbgelehnt(3, Fehler_Anzeigen)
                        End If
                    Else
                        ' Fehler bei DE-Crypt
                        lastMail = LizenzAbgelehnt(5, Fehler_Anzeigen)
                    End If

                Else ' NICHT 3 Zeilen --> FEHLER
                    lastMail = LizenzAbgelehnt(4, Fehler_Anzeigen)
                End If

            End If

        Catch ex As Exception

        End Try

        lName = lastName
        lMail = lastMail
        lVersion = sVersion '  Versions-Nummer aus Lizenzdatei, -1 Kennung für KEINE LIZENZ vorhanden
        Return False

    End Function

    Private Function LizenzAbgelehnt(Fehler As Integer, Fehler_Anzeigen As Boolean) As String
        Dim Begruendung As String = ""

        Select Case Fehler
            Case 0
                Begruendung = My.Resources.Main_License_Rejected_Reason0
            Case 1
                Begruendung = My.Resources.Main_License_Rejected_Reason1
            Case 2
                Begruendung = My.Resources.Main_License_Rejected_Reason2
            Case 3
                Begruendung = My.Resources.Main_License_Rejected_Reason3
            Case 4
                Begruendung = My.Resources.Main_License_Rejected_Reason4
            Case 5
                Begruendung = My.Resources.Main_License_Rejected_Reason5
        End Select

        If Fehler_Anzeigen Then
            Dim sMessage As String = String.Format(My.Resources.Main_License_Rejected_Error, Begruendung, lDatei)
            ' Form_MessageBox erlaubt andere Formatierung
            Dim mBox As New Form_MessageBox
            mBox.Initialisiere(sMessage, String.Format(My.Resources.Program_Information_Title, Program_Name), MessageBoxButtons.OK, MessageBoxIcon.Information, 0, False)
            mBox.Dispose()
        End If
        Return Begruendung
    End Function

    '
    ' Funktion zum Entschlüsseln eines Strings-nennt man auch d e c r y p t o r :
    '

    Public Function DecryptText(ByVal cipherText As String, ByVal encKey As String) As String
        Try

            If cipherText IsNot Nothing And cipherText <> "" Then
                Dim encBytes() As Byte = Convert.FromBase64String(cipherText)
                Using encryptor As Aes = Aes.Create
                    ' Platzhalter für den Salt
                    Dim pdb As New Rfc2898DeriveBytes(encKey, _
                               New Byte() {&H0, &H0, &H0, &H0, _
                                           &H0, &H0, &H0, &H0, _
                                           &H0, &H0, &H0, &H0, _
                                           &H0, &H0, &H0, &H0})
                    encryptor.Key = pdb.GetBytes(32)
                    encryptor.IV = pdb.GetBytes(16)
                    Using ms As New MemoryStream
                        Using cs As New CryptoStream(ms, encryptor.CreateDecryptor(), CryptoStreamMode.Write)
                            cs.Write(encBytes, 0, encBytes.Length)
                            cs.Close()
                        End Using
                        cipherText = Encoding.Unicode.GetString(ms.ToArray)
                    End Using
                End Using
            End If
            Return cipherText
        Catch
            Return "-|-"
        End Try
    End Function

End Module
