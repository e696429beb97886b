' Manages the single Windows scheduled task that relaunches this application with the /task
' argument, using the Task Scheduler managed wrapper. CreateMoonPhaseTask builds the whole
' definition from the current configuration. EnsureTaskSchedulerIsUpToDate compares the configured
' repetition interval with the one stored on the task's daily trigger, and rewrites only that
' interval when the two differ. Each routine opens its own TaskService and looks the task up by
' the name from the resources. Apart from CreateMoonPhaseTask, the routines return without changes
' when the task is absent. Intervals are clamped to 1 through 1440 minutes, one day, before they
' reach a trigger.
Imports System.IO
Imports Microsoft.Win32.TaskScheduler

Module TaskScheduler


    ''' <summary>
    ''' Rebuilds the task from scratch. Any existing registration is deleted first, so triggers from
    ''' earlier settings, such as a boot trigger that has since been switched off, do not survive.
    ''' </summary>
    Public Sub CreateMoonPhaseTask()
        Using ts As New TaskService()

            ' Prüfe die Existenz der Task
            Dim taskName As String = My.Resources.TaskScheduler_Task_Name
            Dim task As Task = ts.GetTask(taskName)

            If task IsNot Nothing Then
                ts.RootFolder.DeleteTask(taskName, True)
            End If

            ' Erstelle die aufgabe
            Dim td As TaskDefinition = ts.NewTask()
            td.RegistrationInfo.Description = String.Format(My.Resources.TaskScheduler_Task_Description, App_Json_Config_Manager.Current.Common_Wallpaper_Images_Archive)

            ' Einstellungen
            td.Settings.Enabled = True
            ' Demand start has to stay allowed, because RunTaskNow starts the task through
            ' task.Run().
            td.Settings.AllowDemandStart = True
            ' StartWhenAvailable lets a run that was missed while the machine was off start as
            ' soon as possible afterwards.
            td.Settings.StartWhenAvailable = True
            td.Settings.DisallowStartIfOnBatteries = False
            td.Settings.StopIfGoingOnBatteries = False
            td.Settings.ExecutionTimeLimit = TimeSpan.Zero ' Unlimited
            ' If the previous run is still active when a trigger fires, the new start is dropped
            ' rather than queued or run in parallel.
            td.Settings.MultipleInstances = TaskInstancesPolicy.IgnoreNew

            ' Ausfuehrung mit dem angemeldeten Benutzer und hoechsten Rechten. Administratorrechte werden benoetigt
            td.Principal.LogonType = TaskLogonType.InteractiveToken
            td.Principal.RunLevel = TaskRunLevel.Highest


            ' Erstelle die erste Datierung
            Dim dailyTrigger As New DailyTrigger()
            ' Starting at today's midnight makes the daily trigger active on the same day the task
            ' is registered.
            dailyTrigger.StartBoundary = DateTime.Today
            dailyTrigger.DaysInterval = 1

            ' Aktiviere die Aufgabentrigger in Abhängigkeit der Nutzereinstellungen
            If (App_Json_Config_Manager.Current.Timer_Trigger_Task_Timer_At_Boot) Then
                td.Triggers.Add(New BootTrigger())
            End If
            If (App_Json_Config_Manager.Current.Timer_Trigger_Task_Timer_At_LogOn) Then
                td.Triggers.Add(New LogonTrigger())
            End If

            ' Haengt die Aufgabentrigger und aktivert die wiederholte Aufgabe
            With dailyTrigger

                ' The daily trigger is always added. With a one-day duration, its repetition
                ' covers the whole day until the next daily start. Example: with the interval
                ' option on and 30 minutes configured, this gives 48 runs per day.
                .Repetition.Duration = TimeSpan.FromDays(1)
                If (App_Json_Config_Manager.Current.Timer_Trigger_Task_Timer_At_Scheduler_Interval) Then
                    Dim minutes As Integer = App_Json_Config_Manager.Current.Timer_Update_Task_Timer_Interval
                    ' The same 1..1440 clamp is used in EnsureTaskSchedulerIsUpToDate, so the
                    ' stored interval and the clamped setting compare equal. Example: a setting of
                    ' 2000 becomes 1440.
                    If minutes < 1 Then minutes = 1
                    If minutes > 1440 Then minutes = 1440

                    .Repetition.Interval = TimeSpan.FromMinutes(minutes)
                End If

            End With
            td.Triggers.Add(dailyTrigger)

            ' Aktiviert das Aufwachen des Systems
            ' Verwendet eine XPath-Abfrage auf Power-Troubleshooter Event ID 1 (resume from sleep) in Windows Event Log
            If (App_Json_Config_Manager.Current.Timer_Trigger_Task_Timer_At_WakeUp) Then
                ' This trigger fires on each System log event that matches the XPath subscription,
                ' not on a schedule.
                Dim wakeUpTrigger As New EventTrigger() With {
                    .Subscription = "<QueryList>" &
                                    "  <Query Id='0' Path='System'>" &
                                    "    <Select Path='System'>" &
                                    "      *[System[Provider[@Name='Microsoft-Windows-Power-Troubleshooter']" &
                                    "       and (EventID=1)]]" &
                                    "    </Select>" &
                                    "  </Query>" &
                                    "</QueryList>"
                }

                td.Triggers.Add(wakeUpTrigger)
            End If


            ' Wird aufgerufen, wenn der Aufgabentermin fällig ist. Die Action selbst ist, dass die Anwendung selbst ausgeführt wird.
            Dim folder As String = Path.GetDirectoryName(Executable_Path)
            ' The action starts this executable with /task and with its own folder as working
            ' directory. Pruefe_TaskStart recognizes /task, runs a single wallpaper update and
            ' closes the main form.
            td.Actions.Add(New ExecAction(Executable_Path, "/task", folder))

            ' Architekturbedingt schreibt die eigene Aufgabe das jeweilige Log. Aus diesem Grund werden keine Windows Event Log Eintraege benoetigt.

            ts.RootFolder.RegisterTaskDefinition(taskName,
                                                 td,
                                                 TaskCreation.CreateOrUpdate,
                                                 Nothing, Nothing,
                                                 TaskLogonType.InteractiveToken)

        End Using
    End Sub


    ''' <summary>
    ''' Brings an existing task in line with the configured interval and changes only the daily
    ''' trigger's repetition. Rewriting the registered task needs administrator rights, so without
    ''' them the user is offered a restart with elevation instead.
    ''' </summary>
    Sub EnsureTaskSchedulerIsUpToDate()

        If IsExistingMoonPhaseTask() Then

            ' Prüfen auf Intervall-Änderung
            Dim taskName As String = My.Resources.TaskScheduler_Task_Name
            Dim newInterval As Integer = App_Json_Config_Manager.Current.Timer_Update_Task_Timer_Interval
            ' The clamp matches CreateMoonPhaseTask, so an out-of-range setting compares equal to
            ' what the task already stores. Example: a setting of 0 compares as 1.
            If newInterval < 1 Then newInterval = 1
            If newInterval > 1440 Then newInterval = 1440

            ' No value means that either the task is gone or none of its daily triggers repeats,
            ' and in both cases the update is skipped.
            Dim currentInterval As Integer? = GetCurrentTaskInterval(taskName)

            ' Ist das Intervall anders, dann Task neu erstellen (neue Definition)
            ' A task without a repetition interval (interval option off) has nothing to compare.
            If currentInterval.HasValue AndAlso currentInterval.Value <> newInterval Then
                ' Erstellung erfordert Administratorrechte
                If (IsAdministrator()) Then
                    ' UpdateTaskInterval does not clamp its input, so it relies on newInterval
                    ' having been clamped above.
                    UpdateTaskInterval(taskName, newInterval)
                Else
                    Ask_Restart_As_Administrator(My.Resources.Restart_With_Administrator_Privilegs_Question, My.Resources.Restart_With_Administrator_Privilegs_Title)
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns Nothing, which for a DateTime is DateTime.MinValue, when the task is missing or has
    ''' no next run time. Callers have to test for that value.
    ''' </summary>
    Function GetNextTaskRunTime(taskName As String) As DateTime
        Using ts As New TaskService()
            Dim task As Task = ts.GetTask(taskName)
            If task Is Nothing Then
                Return Nothing
            End If
            If task.NextRunTime = Nothing Then
                Return Nothing
            End If
            Return task.NextRunTime
        End Using
    End Function

    ''' <summary>
    ''' Starts the task immediately, independent of its triggers. A missing task is ignored.
    ''' </summary>
    Sub RunTaskNow(taskName As String)
        Using ts As New TaskService()
            Dim task As Task = ts.GetTask(taskName)
            If task Is Nothing Then
                Return
            End If

            task.Run()
        End Using
    End Sub

    ''' <summary>
    ''' Reads the repetition interval in minutes from the first daily trigger that has one. CInt
    ''' rounds fractional minutes, so 90 seconds reads as 2.
    ''' </summary>
    Function GetCurrentTaskInterval(taskName As String) As Integer?
        Using ts As New TaskService()
            Dim task As Task = ts.GetTask(taskName)
            If task Is Nothing Then
                Return Nothing
            End If

            ' Suche das erste DailyTrigger mit Repetition definiert ist
            For Each triggerObj As Object In task.Definition.Triggers
                Dim dailyTrigger As DailyTrigger = TryCast(triggerObj, DailyTrigger)
                If dailyTrigger IsNot Nothing Then
                    ' A zero interval means this trigger does not repeat, so the search moves on
                    ' to the next trigger.
                    If dailyTrigger.Repetition.Interval <> TimeSpan.Zero Then
                        Return CInt(dailyTrigger.Repetition.Interval.TotalMinutes)
                    End If
                End If
            Next

            Return Nothing
        End Using
    End Function

    ''' <summary>
    ''' Writes the clamped interval into the first daily trigger, whether or not that trigger
    ''' already repeats. The task is then re-registered under the current user name.
    ''' </summary>
    Sub SetCurrentTaskInterval(taskName As String, minutes As Integer)
        If minutes < 1 Then minutes = 1
        If minutes > 1440 Then minutes = 1440

        Using ts As New TaskService()
            Dim task As Task = ts.GetTask(taskName)
            If task Is Nothing Then
                Return
            End If

            Dim def As TaskDefinition = task.Definition
            Dim dailyTrigger As DailyTrigger = Nothing

            For Each triggerObj As Object In def.Triggers
                Dim t As DailyTrigger = TryCast(triggerObj, DailyTrigger)
                If t IsNot Nothing Then
                    dailyTrigger = t
                    Exit For
                End If
            Next

            If dailyTrigger Is Nothing Then
                Return
            End If

            dailyTrigger.Repetition.Interval = TimeSpan.FromMinutes(minutes)

            ' A zero duration, which is what Nothing means for a TimeSpan, is set to one day, the
            ' same duration that CreateMoonPhaseTask uses.
            If dailyTrigger.Repetition.Duration = Nothing Then
                dailyTrigger.Repetition.Duration = TimeSpan.FromDays(1)
            End If


            ts.RootFolder.RegisterTaskDefinition(taskName, def, _
                TaskCreation.Update, _
                Environment.UserName, _
                Nothing, _
                TaskLogonType.InteractiveToken)
        End Using
    End Sub

    ''' <summary>
    ''' Changes only the interval of the first daily trigger and saves the definition back. Unlike
    ''' SetCurrentTaskInterval, it neither clamps the minutes nor sets a duration, and it passes no
    ''' user name.
    ''' </summary>
    Private Sub UpdateTaskInterval(taskName As String, minutes As Integer)
        Using ts As New TaskService()
            Dim task As Task = ts.GetTask(taskName)
            If task Is Nothing Then
                Return
            End If

            Dim def As TaskDefinition = task.Definition
            Dim dailyTrigger As DailyTrigger = Nothing

            ' Finde den DailyTrigger
            For Each triggerObj As Object In def.Triggers
                dailyTrigger = TryCast(triggerObj, DailyTrigger)
                If dailyTrigger IsNot Nothing Then
                    Exit For
                End If
            Next

            If dailyTrigger Is Nothing Then
                Return
            End If

            ' Intervall nur im Trigger anpassen 
            dailyTrigger.Repetition.Interval = TimeSpan.FromMinutes(minutes)

            ' Rest nicht ändern! Nur speichern
            ts.RootFolder.RegisterTaskDefinition(
            taskName,
            def,
            TaskCreation.Update,
            Nothing,      ' Benutzer nicht ändern!
            Nothing,      ' Passwort nicht ändern!
            TaskLogonType.InteractiveToken ' Logon-Typ nicht ändern             
        )
        End Using
    End Sub

    ''' <summary>
    ''' The Return inside Using still disposes the TaskService before True reaches the caller.
    ''' </summary>
    Public Function IsExistingMoonPhaseTask() As Boolean
        Using ts As New TaskService()
            Dim task As Task = ts.GetTask(My.Resources.TaskScheduler_Task_Name)

            If task IsNot Nothing Then
                Return True
            End If
        End Using
        Return False
    End Function

    Public Sub DeleteMoonPhaseTask()
        Using ts As New TaskService()
            Dim task As Task = ts.GetTask(My.Resources.TaskScheduler_Task_Name)
            If task IsNot Nothing Then
                ts.RootFolder.DeleteTask(My.Resources.TaskScheduler_Task_Name, False)
            End If
        End Using

    End Sub

    ''' <summary>
    ''' Turns back on a task that DisableMoonPhaseTask switched off. Its definition and triggers
    ''' stay as they are.
    ''' </summary>
    Public Sub EnableMoonPhaseTask()
        Using ts As New TaskService()
            Dim task As Task = ts.GetTask(My.Resources.TaskScheduler_Task_Name)
            If task IsNot Nothing Then
                task.Enabled = True
            End If
        End Using
    End Sub


    ''' <summary>
    ''' Stops a running instance first, then disables the task, so no trigger starts it again until
    ''' EnableMoonPhaseTask is called.
    ''' </summary>
    Public Sub DisableMoonPhaseTask()
        Using ts As New TaskService()
            Dim task As Task = ts.GetTask(My.Resources.TaskScheduler_Task_Name)

            ' Task stoppen, falls sie gerade läuft
            If task IsNot Nothing AndAlso task.State = TaskState.Running Then
                task.Stop()
            End If

            If task IsNot Nothing Then
                task.Enabled = False
            End If
            
        End Using
    End Sub
End Module
