' Stand-in for "Real Moon Phases Wallpapers - Launcher.exe", the product's restart helper (as
' administrator or as normal user), which is not in this repository. It waits until the program
' that started it has ended, then starts "Real Moon Phases Wallpapers.exe" from its own folder again.
Imports System.IO

Module Launcher

    Sub Main()
        Try
            ' Field 4 of /proc/self/stat is the parent's process id (Linux).
            Dim parentId = CInt(File.ReadAllText("/proc/self/stat").Split(")"c).Last().Trim().Split(" "c)(1))
            Process.GetProcessById(parentId).WaitForExit(15000)
        Catch
        End Try
        Dim exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Real Moon Phases Wallpapers.exe")
        Process.Start(New ProcessStartInfo(exe) With {.UseShellExecute = False})
    End Sub

End Module
