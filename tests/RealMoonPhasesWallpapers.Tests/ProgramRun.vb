Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading

''' <summary>
''' Runs the built program with Mono as a user starts it, in a home folder of its own (settings,
''' log, archive and documents live there), with the registry seed and the placeholder moon images.
''' </summary>
Public Class ProgramRun

    Public ReadOnly Home As String = Path.Combine(Path.GetTempPath(), "rmpw_home_" & Guid.NewGuid().ToString("N"))
    Public ReadOnly AppData As String = Path.Combine(Home, ".config", "WeldeRio", "Real Moon Phases Wallpapers")
    Public ReadOnly Archive As String = Path.Combine(Home, "Real Moon Phases Wallpapers", "Wallpaper Images Archive")
    Public ReadOnly Desktop As String = Path.Combine(Home, "desktop")

    Public Sub New()
        SeedRegistry(Home)
        MoonImages.MoonImages.Make(MoonImages.MoonImages.DefaultFolder())
    End Sub

    ''' <summary>
    ''' Copies stubs/registry into Mono's registry of the given home folder, as start.sh does.
    ''' </summary>
    Public Shared Sub SeedRegistry(homeFolder As String)
        Dim seed = Path.Combine(RepoRoot(), "stubs", "registry")
        For Each f In Directory.GetFiles(seed, "values.xml", SearchOption.AllDirectories)
            Dim target = Path.Combine(homeFolder, ".mono", "registry", "CurrentUser", f.Substring(seed.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            File.Copy(f, target, True)
        Next
    End Sub

    ''' <summary>The program's text in its default language, German, as the tests read logs and titles.</summary>
    Public Shared Function German(name As String) As String
        Return Real_Moon_Phases_Wallpapers.My.Resources.Resources.ResourceManager.GetString(name, New Globalization.CultureInfo("de"))
    End Function

    ''' <summary>A German text as a window title pattern (xdotool matches bytes, so umlauts match any).</summary>
    Public Shared Function Title(name As String) As String
        Dim text = German(name).Replace(".", "\.").Replace("(", "\(").Replace(")", "\)")
        Return String.Concat(text.Select(Function(c) If(AscW(c) > 127, ".+", c.ToString())))
    End Function

    Public ReadOnly Property LogText As String
        Get
            Dim logFile = Path.Combine(AppData, "Real Moon Phases Wallpapers.log")
            Return If(File.Exists(logFile), File.ReadAllText(logFile), "")
        End Get
    End Property

    Public ReadOnly Property DesktopWallpaper As String
        Get
            Dim stored = Path.Combine(Desktop, "wallpaper")
            Return If(File.Exists(stored), File.ReadAllText(stored), "")
        End Get
    End Property

    Public Function Start(Optional arguments As String = "") As Process
        Dim exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Real Moon Phases Wallpapers.exe")
        Dim info As New ProcessStartInfo("mono", $"""{exe}"" {arguments}") With {.UseShellExecute = False}
        info.EnvironmentVariables("HOME") = Home
        info.EnvironmentVariables.Remove("XDG_CONFIG_HOME")
        info.EnvironmentVariables("USER32_STANDIN_DIR") = Desktop
        info.EnvironmentVariables("TASKSCHEDULER_STANDIN_DIR") = Path.Combine(Home, "tasks")
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        ' The all-users autostart folder (first of XDG_CONFIG_DIRS) inside the run's own home.
        info.EnvironmentVariables("XDG_CONFIG_DIRS") = Path.Combine(Home, "xdg")
        Return Process.Start(info)
    End Function

    ''' <summary>
    ''' Presses a key in the window whose title is given, once it shows (xdotool, as a user would).
    ''' </summary>
    Public Shared Function PressKeyIn(title As String, key As String, Optional seconds As Integer = 60) As Boolean
        Return WindowShows(title, seconds) AndAlso RunTool("xdotool", "key " & key, seconds)
    End Function

    ''' <summary>
    ''' Clicks (button 1 left, 3 right) into the window whose title is given, once it shows.
    ''' </summary>
    Public Shared Function Click(title As String, Optional button As Integer = 1, Optional seconds As Integer = 60) As Boolean
        Return ClickIn(title, 5, 5, button, seconds)
    End Function

    ''' <summary>
    ''' Clicks at x, y inside the window whose title is given, once it shows.
    ''' </summary>
    Public Shared Function ClickIn(title As String, x As Integer, y As Integer, Optional button As Integer = 1, Optional seconds As Integer = 60) As Boolean
        ' Retried: a window that Mono replaces between the search and the click fails the call.
        Return WaitFor(Function() Xdo($"search --sync --onlyvisible --name ""^{title}$"" mousemove --window %1 {x} {y} click {button}", seconds), seconds)
    End Function

    ''' <summary>
    ''' Runs xdotool with the given arguments, as a user's mouse and keyboard would act.
    ''' </summary>
    Public Shared Function Xdo(arguments As String, Optional seconds As Integer = 60) As Boolean
        Return RunTool("xdotool", arguments, seconds)
    End Function

    ''' <summary>
    ''' Posts a window message to the form whose title matches the pattern, through its own message
    ''' loop: Mono's X11 driver reads a ClientMessage of type _SWF_PostMessageAtom as a posted message
    ''' (hwnd, message, wParam, lParam); the form's handle is the only child of its titled X window.
    ''' </summary>
    Public Shared Function PostMessage(title As String, message As Integer, wParam As Integer) As Boolean
        Dim search As New ProcessStartInfo("xdotool", $"search --onlyvisible --name ""{title}""") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Dim found As String
        Using p = Process.Start(search)
            found = p.StandardOutput.ReadToEnd().Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries).FirstOrDefault()
            p.WaitForExit()
        End Using
        If found Is Nothing Then Return False
        Dim display = XOpenDisplay(IntPtr.Zero)
        Try
            Dim root, parent, children As IntPtr, count As Integer
            If XQueryTree(display, New IntPtr(Long.Parse(found)), root, parent, children, count) = 0 OrElse count < 1 Then Return False
            Dim client = Marshal.ReadIntPtr(children)
            XFree(children)
            Dim e As New XClientMessageEvent With {.type = 33, .window = client, .message_type = XInternAtom(display, "_SWF_PostMessageAtom", False),
                .format = 32, .hwnd = client, .message = New IntPtr(message), .wParam = New IntPtr(wParam)}
            Dim sent = XSendEvent(display, client, False, IntPtr.Zero, e) <> 0
            XFlush(display)
            Return sent
        Finally
            XCloseDisplay(display)
        End Try
    End Function

    <StructLayout(LayoutKind.Sequential, Size:=192)>
    Private Structure XClientMessageEvent
        Public type As Integer
        Public serial As IntPtr
        Public send_event As Integer
        Public display As IntPtr
        Public window As IntPtr
        Public message_type As IntPtr
        Public format As Integer
        Public hwnd, message, wParam, lParam, unused As IntPtr
    End Structure

    <DllImport("libX11.so.6")> Private Shared Function XOpenDisplay(name As IntPtr) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XCloseDisplay(display As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XInternAtom(display As IntPtr, name As String, onlyIfExists As Boolean) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XQueryTree(display As IntPtr, window As IntPtr, ByRef root As IntPtr, ByRef parent As IntPtr, ByRef children As IntPtr, ByRef count As Integer) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XFree(data As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XSendEvent(display As IntPtr, window As IntPtr, propagate As Boolean, mask As IntPtr, ByRef e As XClientMessageEvent) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XFlush(display As IntPtr) As Integer
    End Function

    Public Shared Function WindowShows(title As String, Optional seconds As Integer = 60) As Boolean
        Return RunTool("xdotool", $"search --sync --onlyvisible --name ""^{title}$""", seconds)
    End Function

    Private Shared Function RunTool(tool As String, arguments As String, seconds As Integer) As Boolean
        Using p = Process.Start(New ProcessStartInfo(tool, arguments) With {.UseShellExecute = False})
            If Not p.WaitForExit(seconds * 1000) Then
                p.Kill()
                Return False
            End If
            Return p.ExitCode = 0
        End Using
    End Function

    Public Shared Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 60) As Boolean
        Dim limit = DateTime.Now.AddSeconds(seconds)
        While DateTime.Now < limit
            If condition() Then Return True
            Thread.Sleep(200)
        End While
        Return condition()
    End Function

    ''' <summary>
    ''' A window manager and a tray on the test display (openbox, and trayer at the bottom right of the
    ''' 1600x1000 screen), as a desktop has them; ended by Dispose.
    ''' </summary>
    Public Class TrayDesktop
        Implements IDisposable

        Private ReadOnly shell As Process() = {Process.Start("openbox"),
            Process.Start("trayer", "--edge bottom --align right --widthtype pixel --width 200 --height 32")}

        ''' <summary>Clicks the program's icon, the only one in the tray, at its right end; the pointer
        ''' comes from elsewhere, as a hand's does (Mono takes no click on an icon the pointer never entered).</summary>
        Public Shared Function ClickIcon(button As Integer) As Boolean
            Return Xdo($"mousemove 1500 900 sleep 0.3 mousemove 1587 981 click {button}")
        End Function

        ''' <summary>Opens the icon's menu, which opens above it, and clicks the entry at height y.</summary>
        Public Shared Function MenuEntry(y As Integer) As Boolean
            If Not ClickIcon(3) Then Return False
            Thread.Sleep(2000)
            Return Xdo($"mousemove 1382 {y} click 1")
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Waited for, so the next test's openbox and trayer find no running window manager or tray.
            For Each p In shell
                If Not p.HasExited Then p.Kill()
                p.WaitForExit()
                p.Dispose()
            Next
        End Sub
    End Class

    Public Shared Function RepoRoot() As String
        Dim dir = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While Not Directory.Exists(Path.Combine(dir.FullName, "stubs"))
            dir = dir.Parent
        End While
        Return dir.FullName
    End Function

End Class
