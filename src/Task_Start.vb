Module Task_Start

    ' Wird benoetigt, wenn das Programm als Task gestartet wird. Es wird dann nur aktualisiert und sich wieder beendet.
    Public Function Pruefe_TaskStart() As Boolean
        Dim args As String() = Environment.GetCommandLineArgs()

        mainformBeiXMinimieren = App_Json_Config_Manager.Current.Settings_Minimize_At_X

        ' The match is case-insensitive. A scheduled start only refreshes the wallpaper and then
        ' closes.
        If args.Any(Function(a) a.Equals("/task", StringComparison.OrdinalIgnoreCase)) Then
            Started_By = My.Resources.Log_File_Task

            Check_Exists_Folders_And_File_Names()

            WallpaperClassic.Update_Wallpaper_Due_Timer(My.Resources.Log_File_Task, False)
            ' Cleared so that Close ends the program instead of minimizing it.
            mainformBeiXMinimieren = False
            MainInstance.Close()
            Return True
        End If

        Return False
    End Function


End Module
