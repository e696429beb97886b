' Stand-in for the TaskScheduler NuGet package (Microsoft.Win32.TaskScheduler), which drives the Windows
' Task Scheduler service through COM and does not work under Mono. This file holds what a task is made
' of: definition, settings, principal, triggers, the program to start, and the enums the program uses.
' Each part can write itself to and read itself from the XML file TaskService.vb keeps per task.
Option Strict On

Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.Linq
Imports System.Xml
Imports System.Xml.Linq

Namespace Microsoft.Win32.TaskScheduler

    ' Where a value matches a documented Windows Task Scheduler constant, that number is used.
    Public Enum TaskInstancesPolicy
        IgnoreNew = 2
    End Enum

    Public Enum TaskLogonType
        InteractiveToken = 3
    End Enum

    ''' <summary>0 (unnamed) is the default, least privilege.</summary>
    Public Enum TaskRunLevel
        Highest = 1
    End Enum

    Public Enum TaskCreation
        Update = 4
        CreateOrUpdate = 6
    End Enum

    Public Enum TaskState
        Disabled = 1
        Ready = 3
        Running = 4
    End Enum

    Public Class TaskDefinition
        Public ReadOnly Property RegistrationInfo As New TaskRegistrationInfo
        Public ReadOnly Property Settings As New TaskSettings
        Public ReadOnly Property Principal As New TaskPrincipal
        Public ReadOnly Property Triggers As New List(Of Trigger)
        Public ReadOnly Property Actions As New List(Of ExecAction)

        Friend Sub New()
        End Sub

        Friend Function ToXml() As XElement
            Return <Definition Description=<%= RegistrationInfo.Description %>>
                       <Settings Enabled=<%= Settings.Enabled %>
                           AllowDemandStart=<%= Settings.AllowDemandStart %>
                           StartWhenAvailable=<%= Settings.StartWhenAvailable %>
                           DisallowStartIfOnBatteries=<%= Settings.DisallowStartIfOnBatteries %>
                           StopIfGoingOnBatteries=<%= Settings.StopIfGoingOnBatteries %>
                           ExecutionTimeLimit=<%= Settings.ExecutionTimeLimit %>
                           MultipleInstances=<%= Settings.MultipleInstances %>/>
                       <Principal LogonType=<%= Principal.LogonType %> RunLevel=<%= Principal.RunLevel %>
                           UserId=<%= Principal.UserId %>/>
                       <Triggers><%= Triggers.Select(Function(t) t.ToXml()) %></Triggers>
                       <Actions><%= Actions.Select(Function(a) a.ToXml()) %></Actions>
                   </Definition>
        End Function

        Friend Shared Function FromXml(x As XElement) As TaskDefinition
            Dim d As New TaskDefinition
            d.RegistrationInfo.Description = x.@Description
            Dim s As XElement = x.<Settings>(0)
            With d.Settings
                .Enabled = XmlConvert.ToBoolean(s.@Enabled)
                .AllowDemandStart = XmlConvert.ToBoolean(s.@AllowDemandStart)
                .StartWhenAvailable = XmlConvert.ToBoolean(s.@StartWhenAvailable)
                .DisallowStartIfOnBatteries = XmlConvert.ToBoolean(s.@DisallowStartIfOnBatteries)
                .StopIfGoingOnBatteries = XmlConvert.ToBoolean(s.@StopIfGoingOnBatteries)
                .ExecutionTimeLimit = XmlConvert.ToTimeSpan(s.@ExecutionTimeLimit)
                .MultipleInstances = ParseEnum(Of TaskInstancesPolicy)(s.@MultipleInstances)
            End With
            Dim p As XElement = x.<Principal>(0)
            d.Principal.LogonType = ParseEnum(Of TaskLogonType)(p.@LogonType)
            d.Principal.RunLevel = ParseEnum(Of TaskRunLevel)(p.@RunLevel)
            d.Principal.UserId = p.@UserId
            d.Triggers.AddRange(From t In x.<Triggers>.Elements() Select Trigger.FromXml(t))
            d.Actions.AddRange(From a In x.<Actions>.<Exec> Select ExecAction.FromXml(a))
            Return d
        End Function

        Private Shared Function ParseEnum(Of T)(text As String) As T
            Return CType([Enum].Parse(GetType(T), text), T)
        End Function
    End Class

    Public Class TaskRegistrationInfo
        Public Property Description As String
    End Class

    ''' <summary>Defaults are those Windows gives a new task.</summary>
    Public Class TaskSettings
        Public Property Enabled As Boolean = True
        Public Property AllowDemandStart As Boolean = True
        Public Property StartWhenAvailable As Boolean
        Public Property DisallowStartIfOnBatteries As Boolean = True
        Public Property StopIfGoingOnBatteries As Boolean = True
        ''' <summary>TimeSpan.Zero means unlimited. Kept, not enforced.</summary>
        Public Property ExecutionTimeLimit As TimeSpan = TimeSpan.FromHours(72)
        Public Property MultipleInstances As TaskInstancesPolicy = TaskInstancesPolicy.IgnoreNew
    End Class

    Public Class TaskPrincipal
        Public Property LogonType As TaskLogonType
        Public Property RunLevel As TaskRunLevel
        ''' <summary>The user name given at registration, Nothing when none was given.</summary>
        Friend Property UserId As String
    End Class

    Public MustInherit Class Trigger
        Friend Sub New()
        End Sub

        Friend MustOverride Function ToXml() As XElement

        Friend Shared Function FromXml(x As XElement) As Trigger
            Select Case x.Name.LocalName
                Case "Daily"
                    Dim d As New DailyTrigger With {
                        .StartBoundary = XmlConvert.ToDateTime(x.@StartBoundary, XmlDateTimeSerializationMode.RoundtripKind),
                        .DaysInterval = XmlConvert.ToInt32(x.@DaysInterval)}
                    d.Repetition.Interval = XmlConvert.ToTimeSpan(x.@Interval)
                    d.Repetition.Duration = XmlConvert.ToTimeSpan(x.@Duration)
                    Return d
                Case "Boot" : Return New BootTrigger()
                Case "Logon" : Return New LogonTrigger()
                Case "Event" : Return New EventTrigger() With {.Subscription = x.@Subscription}
                Case Else : Throw New FormatException("Unknown trigger element <" & x.Name.LocalName & ">.")
            End Select
        End Function
    End Class

    Public Class RepetitionPattern
        Public Property Interval As TimeSpan
        ''' <summary>How long after each daily start the repetitions go on; zero means the whole day.</summary>
        Public Property Duration As TimeSpan
    End Class

    Public Class DailyTrigger
        Inherits Trigger

        Public Property StartBoundary As DateTime
        Public Property DaysInterval As Integer = 1
        Public ReadOnly Property Repetition As New RepetitionPattern

        Friend Overrides Function ToXml() As XElement
            Return <Daily StartBoundary=<%= StartBoundary %> DaysInterval=<%= DaysInterval %>
                       Interval=<%= Repetition.Interval %> Duration=<%= Repetition.Duration %>/>
        End Function

        ''' <summary>
        ''' The first moment after <paramref name="now"/> of StartBoundary + k * DaysInterval days
        ''' + j * Repetition.Interval, with j * Interval inside the repetition duration.
        ''' </summary>
        Friend Function NextRunAfter(now As DateTime) As DateTime
            If now < StartBoundary Then Return StartBoundary
            Dim period As Long = TimeSpan.TicksPerDay * Math.Max(1, DaysInterval)
            Dim interval As Long = Repetition.Interval.Ticks
            ' Unlike Windows Task Scheduler, where a repetition duration of zero repeats the task
            ' indefinitely, this stub treats zero as one day from each daily start.
            Dim duration As Long = If(Repetition.Duration > TimeSpan.Zero, Repetition.Duration.Ticks, TimeSpan.TicksPerDay)
            Dim start As Long = StartBoundary.Ticks
            Dim current As Long = (now.Ticks - start) \ period
            ' The start of the next period is always a candidate; repetitions of this period (and of
            ' earlier ones when the duration is longer than the period) may come before it.
            Dim best As Long = start + (current + 1) * period
            If interval > 0 Then
                For k As Long = Math.Max(0, current - duration \ period) To current
                    Dim periodStart As Long = start + k * period
                    Dim j As Long = (now.Ticks - periodStart) \ interval + 1
                    If j * interval < duration Then best = Math.Min(best, periodStart + j * interval)
                Next
            End If
            Return New DateTime(best, StartBoundary.Kind)
        End Function
    End Class

    Public Class BootTrigger
        Inherits Trigger

        Friend Overrides Function ToXml() As XElement
            Return <Boot/>
        End Function
    End Class

    Public Class LogonTrigger
        Inherits Trigger

        Friend Overrides Function ToXml() As XElement
            Return <Logon/>
        End Function
    End Class

    ''' <summary>Kept only; nothing here watches an event log.</summary>
    Public Class EventTrigger
        Inherits Trigger

        Public Property Subscription As String

        Friend Overrides Function ToXml() As XElement
            Return <Event Subscription=<%= Subscription %>/>
        End Function
    End Class

    Public Class ExecAction
        Friend ReadOnly FilePath As String
        Friend ReadOnly Arguments As String
        Friend ReadOnly WorkingFolder As String

        Public Sub New(path As String, arguments As String, workingDirectory As String)
            FilePath = path
            Me.Arguments = arguments
            WorkingFolder = workingDirectory
        End Sub

        Friend Function ToXml() As XElement
            Return <Exec Path=<%= FilePath %> Arguments=<%= Arguments %> WorkingDirectory=<%= WorkingFolder %>/>
        End Function

        Friend Shared Function FromXml(x As XElement) As ExecAction
            Return New ExecAction(x.@Path, x.@Arguments, x.@WorkingDirectory)
        End Function

        ''' <summary>Starts the program; off Windows a .exe is started through mono when mono is on PATH.</summary>
        Friend Function Start() As Process
            ' The principal's logon type and run level are not applied here: the process starts as
            ' a child of the caller with the caller's rights, while the Windows service starts it
            ' under the task's principal and elevated for Highest.
            Dim info As New ProcessStartInfo(FilePath, If(Arguments, "")) With {.UseShellExecute = False}
            If Not String.IsNullOrEmpty(WorkingFolder) Then info.WorkingDirectory = WorkingFolder
            Dim platform As PlatformID = Environment.OSVersion.Platform
            If (platform = PlatformID.Unix OrElse platform = PlatformID.MacOSX) AndAlso
               FilePath.EndsWith(".exe", StringComparison.OrdinalIgnoreCase) Then
                Dim mono As String = (From folder In If(Environment.GetEnvironmentVariable("PATH"), "").Split(IO.Path.PathSeparator)
                                      Where folder <> ""
                                      Select IO.Path.Combine(folder, "mono")).FirstOrDefault(AddressOf IO.File.Exists)
                If mono IsNot Nothing Then
                    info.FileName = mono
                    info.Arguments = ("""" & FilePath & """ " & info.Arguments).TrimEnd()
                End If
            End If
            Return Process.Start(info)
        End Function
    End Class

End Namespace
