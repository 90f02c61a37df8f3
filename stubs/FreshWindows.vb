Imports Microsoft.Win32

' Stand-in for the registry of a fresh Windows: Mono's registry starts empty, and the program
' reads these values without a check. Each is written only where it is missing, never over one
' that is there.
Public Module FreshWindows

    Public Sub Main()
        Apply()
    End Sub

    Public Sub Apply()
        ' The all-users Start Menu: an existing empty folder that holds Programs\Startup, in the
        ' machine-wide temporary folder, not under the home: the program takes a path that holds
        ' the user's name for the user's own Startup folder.
        Dim StartMenu As String = IO.Path.Combine(IO.Path.GetTempPath(), "Start Menu")
        Dim ShellFolders As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders")
        If ShellFolders.GetValue("Common Start Menu") Is Nothing Then
            IO.Directory.CreateDirectory(IO.Path.Combine(StartMenu, "Programs", "Startup"))
            ShellFolders.SetValue("Common Start Menu", StartMenu)
        End If
        ShellFolders.Close()
        Dim Winlogon As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion\Winlogon")
        If Winlogon.GetValue("Shell") Is Nothing Then Winlogon.SetValue("Shell", "explorer.exe")
        Winlogon.Close()
        Registry.Users.CreateSubKey(".DEFAULT\Software\Microsoft\Windows\CurrentVersion\Run").Close()
    End Sub

End Module
