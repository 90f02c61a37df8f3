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
        ' Two services of every fresh Windows, as Windows keeps them, where there is none yet.
        Dim Services As RegistryKey = Registry.LocalMachine.CreateSubKey("SYSTEM\CurrentControlSet\Services")
        If Services.SubKeyCount = 0 Then
            AddService(Services, "Spooler", "Print Spooler", 16, 2)
            AddService(Services, "W32Time", "Windows Time", 32, 3)
        End If
        Services.Close()
    End Sub

    ' A service key as Windows keeps it: its display name, and its type and start mode as DWORDs.
    Private Sub AddService(ByVal Services As RegistryKey, ByVal Name As String, ByVal Display As String, ByVal Type As Integer, ByVal Start As Integer)
        Dim Key As RegistryKey = Services.CreateSubKey(Name)
        Key.SetValue("DisplayName", Display)
        Key.SetValue("Type", Type, RegistryValueKind.DWord)
        Key.SetValue("Start", Start, RegistryValueKind.DWord)
        Key.Close()
    End Sub

End Module
