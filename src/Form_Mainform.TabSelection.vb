' Switches the main form's tab control to a requested page and persists the choice to the JSON
' config. Before switching, it may prompt about unsaved preview changes and resets the default
' moon preview, then runs page-specific work: it focuses a button, loads the preview or clears the
' stored path, or scrolls the log.
Imports System.Drawing.Text
Imports System.Security.Cryptography

Partial Public Class Form_Mainform
    Inherits System.Windows.Forms.Form

#Region "Tabs"

    'Tab auswahl
    Public Async Sub Lab_Tab_Auswahl(ByVal aktIndex As Integer)
        ' Nothing happens before the form is loaded, and choosing the already selected tab returns
        ' early, so no side effects repeat.
        If isloaded Then
            If Tbc_Auswahl.SelectedIndex = aktIndex Then
                Exit Sub
            End If

            ' Leaving for any page except the directory page first checks for unsaved preview
            ' changes on the selected wallpaper.
            If aktIndex <> NativeMethods.Form_Mainform_Tbc_Auswahl_Enum.DirectoryTabPage Then
                If NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.SelectedValue IsNot Nothing Then
                    Verify_Preview_Changes_And_Ask_For_Saving(NativeMethods.MainInstance.Cob_Wallpaper_List_Preview.SelectedValue.ToString, False)
                End If
            End If
            NativeMethods.Preview_Shows_Default_Moon_Wallpaper = False
            Preview_Default_Moon_Image(NativeMethods.Preview_Shows_Default_Moon_Wallpaper)

            Select Case aktIndex
                Case 0
                    Btn_Random_Wallpaper.Focus()
                Case NativeMethods.Form_Mainform_Tbc_Auswahl_Enum.DirectoryTabPage
                    If NativeMethods.WallpaperImagesList.Count > 0 Then
                        ' BeginInvoke queues the preview load, so it runs only after this method
                        ' yields at the Await below, once the tab has switched.
                        Me.BeginInvoke(Sub() LoadPreview(True))
                    Else
                        ' With no images loaded, the stored preview path is cleared and saved.
                        App_Json_Config_Manager.Current.Current_Preview_Image_Source_Path = ""
                        App_Json_Config_Manager.Save("Tbc_Auswahl_SelectedIndexChanged")
                    End If
                Case NativeMethods.Form_Mainform_Tbc_Auswahl_Enum.LogTabPage
                    LogFile.ScrollLogToBottom()
            End Select

            HighlightTab(aktIndex)

            Tbc_Auswahl.SelectedIndex = aktIndex

            Refresh()

            ' Yielding here lets queued messages, such as the deferred preview load, run before
            ' the active page is saved.
            Await Task.Delay(1)

            App_Json_Config_Manager.Current.GUI_Active_Page = aktIndex
            App_Json_Config_Manager.Save("Tbc_Auswahl_SelectedIndexChanged")

            Invalidate()
        End If
    End Sub

#End Region

End Class
