' Stand-in for the TaskScheduler NuGet package (Microsoft.Win32.TaskScheduler), which drives the Windows
' Task Scheduler service through COM and does not work under Mono. Registered tasks are kept as one XML
' file per task in a folder, so a later start and other processes see them: the folder named by the
' environment variable TASKSCHEDULER_STANDIN_DIR, else <LocalApplicationData>/TaskSchedulerStandIn.
' Nothing starts a task on its schedule; NextRunTime is computed from the daily trigger, and Run starts
' the program at once.
Option Strict On

Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.IO
Imports System.Linq
Imports System.Xml.Linq

Namespace Microsoft.Win32.TaskScheduler

    Public Class TaskService
        Implements IDisposable

        Public ReadOnly Property RootFolder As New TaskFolder

        ''' <summary>The registered task, or Nothing when there is none of that name.</summary>
        Public Function GetTask(taskPath As String) As Task
            Dim x As XElement = TaskStore.Load(taskPath)
            Return If(x Is Nothing, Nothing, New Task(taskPath, TaskDefinition.FromXml(x.<Definition>(0))))
        End Function

        Public Function NewTask() As TaskDefinition
            Return New TaskDefinition()
        End Function

        ''' <summary>There is no connection to close.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class TaskFolder
        Friend Sub New()
        End Sub

        Public Sub DeleteTask(name As String, exceptionOnNotExists As Boolean)
            If Not TaskStore.Delete(name) AndAlso exceptionOnNotExists Then
                Throw New FileNotFoundException("The task does not exist.", name)
            End If
        End Sub

        ''' <summary>
        ''' Stores the definition under the name, replacing what was there. userId (when given) and
        ''' logonType go into the principal; the password is not kept.
        ''' </summary>
        Public Function RegisterTaskDefinition(taskPath As String, definition As TaskDefinition, createType As TaskCreation,
                                               userId As String, password As String, logonType As TaskLogonType) As Task
            Dim old As XElement = TaskStore.Load(taskPath)
            If old Is Nothing AndAlso createType = TaskCreation.Update Then
                Throw New FileNotFoundException("The task to update does not exist.", taskPath)
            End If
            definition.Principal.LogonType = logonType
            If userId IsNot Nothing Then definition.Principal.UserId = userId
            ' Instances still running stay known, so State and Stop keep working after an update.
            Dim x As XElement = <Task Name=<%= taskPath %>><%= definition.ToXml() %><%= old?.<Instances>(0) %></Task>
            TaskStore.Save(taskPath, x)
            Return New Task(taskPath, TaskDefinition.FromXml(x.<Definition>(0)))
        End Function
    End Class

    ''' <summary>A registered task. Enabled, NextRunTime and State read the stored task each time.</summary>
    Public Class Task
        Private ReadOnly name As String

        ''' <summary>A copy as it was when the task was fetched; changes count once registered again.</summary>
        Public ReadOnly Property Definition As TaskDefinition

        Friend Sub New(name As String, definition As TaskDefinition)
            Me.name = name
            Me.Definition = definition
        End Sub

        Private Function Stored() As TaskDefinition
            Dim x As XElement = TaskStore.Load(name)
            Return If(x Is Nothing, Nothing, TaskDefinition.FromXml(x.<Definition>(0)))
        End Function

        ''' <summary>Setting it changes the stored task at once.</summary>
        Public Property Enabled As Boolean
            Get
                Dim d As TaskDefinition = Stored()
                Return d IsNot Nothing AndAlso d.Settings.Enabled
            End Get
            Set(value As Boolean)
                Dim x As XElement = TaskStore.Load(name)
                If x Is Nothing Then Throw New FileNotFoundException("The task does not exist.", name)
                x.<Definition>.<Settings>(0).SetAttributeValue("Enabled", value)
                TaskStore.Save(name, x)
                Definition.Settings.Enabled = value
            End Set
        End Property

        ''' <summary>The next daily-trigger run after now; DateTime.MinValue when disabled or without one.</summary>
        Public ReadOnly Property NextRunTime As DateTime
            Get
                Dim d As TaskDefinition = Stored()
                If d Is Nothing OrElse Not d.Settings.Enabled Then Return DateTime.MinValue
                Dim now As DateTime = DateTime.Now
                Dim runs = From t In d.Triggers.OfType(Of DailyTrigger)() Select t.NextRunAfter(now)
                Return If(runs.Any(), runs.Min(), DateTime.MinValue)
            End Get
        End Property

        ''' <summary>Running while a process started by Run is alive, else Ready or Disabled.</summary>
        Public ReadOnly Property State As TaskState
            Get
                Dim x As XElement = TaskStore.Load(name)
                If x Is Nothing Then Return TaskState.Disabled
                If LiveInstances(x).Count > 0 Then Return TaskState.Running
                Return If(TaskDefinition.FromXml(x.<Definition>(0)).Settings.Enabled, TaskState.Ready, TaskState.Disabled)
            End Get
        End Property

        ''' <summary>Starts the actions now, as stored; refused when disabled or demand start is not allowed.</summary>
        Public Sub Run()
            Dim x As XElement = TaskStore.Load(name)
            If x Is Nothing Then Throw New FileNotFoundException("The task does not exist.", name)
            Dim d As TaskDefinition = TaskDefinition.FromXml(x.<Definition>(0))
            If Not d.Settings.Enabled Then Throw New InvalidOperationException("The task is disabled.")
            If Not d.Settings.AllowDemandStart Then Throw New InvalidOperationException("The task does not allow starting on demand.")
            Dim live As List(Of Process) = LiveInstances(x)
            If live.Count > 0 AndAlso d.Settings.MultipleInstances = TaskInstancesPolicy.IgnoreNew Then Return
            For Each action As ExecAction In d.Actions
                Dim p As Process = action.Start()
                If p IsNot Nothing Then live.Add(p)
            Next
            SaveInstances(x, live)
        End Sub

        ''' <summary>Ends the processes started by Run that are still running.</summary>
        Public Sub [Stop]()
            Dim x As XElement = TaskStore.Load(name)
            If x Is Nothing Then Return
            For Each p As Process In LiveInstances(x)
                Try
                    p.Kill()
                Catch ex As Exception When TypeOf ex Is InvalidOperationException OrElse TypeOf ex Is ComponentModel.Win32Exception
                    ' It ended in the meantime, or may not be ended by this user.
                End Try
            Next
            SaveInstances(x, New List(Of Process))
        End Sub

        Private Sub SaveInstances(x As XElement, processes As List(Of Process))
            x.<Instances>.Remove()
            x.Add(<Instances><%= From p In processes Select <Process Id=<%= p.Id %> Started=<%= StartTicks(p) %>/> %></Instances>)
            TaskStore.Save(name, x)
        End Sub

        ''' <summary>Recorded processes still alive; the start time guards against a reused process id.</summary>
        Private Shared Function LiveInstances(x As XElement) As List(Of Process)
            Dim live As New List(Of Process)
            For Each e As XElement In x.<Instances>.<Process>
                Try
                    Dim p As Process = Process.GetProcessById(CInt(e.@Id))
                    Dim started As Long = CLng(e.@Started)
                    If Not p.HasExited AndAlso (started = 0 OrElse Math.Abs(StartTicks(p) - started) < TimeSpan.TicksPerSecond) Then live.Add(p)
                Catch ex As Exception When TypeOf ex Is ArgumentException OrElse TypeOf ex Is InvalidOperationException
                    ' No such process any more.
                End Try
            Next
            Return live
        End Function

        Private Shared Function StartTicks(p As Process) As Long
            Try
                Return p.StartTime.Ticks
            Catch ex As Exception
                Return 0
            End Try
        End Function
    End Class

    ''' <summary>One XML file per task, named by the escaped task name.</summary>
    Friend Module TaskStore
        Private Function FileOf(name As String) As String
            Dim folder As String = Environment.GetEnvironmentVariable("TASKSCHEDULER_STANDIN_DIR")
            If String.IsNullOrEmpty(folder) Then
                folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "TaskSchedulerStandIn")
            End If
            ' "\Name" and "Name" are the same task in the root folder.
            Return Path.Combine(folder, Uri.EscapeDataString(name.TrimStart("\"c)) & ".xml")
        End Function

        Function Load(name As String) As XElement
            Dim file As String = FileOf(name)
            Return If(IO.File.Exists(file), XElement.Load(file), Nothing)
        End Function

        Sub Save(name As String, x As XElement)
            Dim file As String = FileOf(name)
            Directory.CreateDirectory(Path.GetDirectoryName(file))
            ' Written beside and then moved in, so a reader never sees half a file.
            Dim temp As String = file & "." & Process.GetCurrentProcess().Id & ".tmp"
            x.Save(temp)
            If IO.File.Exists(file) Then IO.File.Delete(file)
            IO.File.Move(temp, file)
        End Sub

        Function Delete(name As String) As Boolean
            Dim file As String = FileOf(name)
            If Not IO.File.Exists(file) Then Return False
            IO.File.Delete(file)
            Return True
        End Function
    End Module

End Namespace
