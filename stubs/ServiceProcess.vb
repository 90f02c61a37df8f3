Imports Microsoft.Win32

' Stand-in for System.ServiceProcess (the Windows service manager), which this host cannot have.
' The services are read as Windows keeps them, from HKLM\SYSTEM\CurrentControlSet\Services: each
' subkey whose Type is 16 or 32, named by the subkey (Mono gives it in lower case) and shown by
' its DisplayName. One whose Start is 2 (automatic) begins Running, any other Stopped; WMI's
' Win32_Service (stubs/Management.vb) changes that state for as long as the program runs.
Namespace System.ServiceProcess

    Public Enum ServiceControllerStatus
        Stopped = 1
        StartPending = 2
        StopPending = 3
        Running = 4
        ContinuePending = 5
        PausePending = 6
        Paused = 7
    End Enum

    Public Enum ServiceType
        Win32OwnProcess = 16
        Win32ShareProcess = 32
    End Enum

    Public Class ServiceController
        ' The state of every service seen so far, by its name.
        Friend Shared ReadOnly States As New Dictionary(Of String, ServiceControllerStatus)(StringComparer.OrdinalIgnoreCase)
        Public ReadOnly ServiceName As String
        Public ReadOnly DisplayName As String
        Public ReadOnly ServiceType As ServiceType
        Public ReadOnly Status As ServiceControllerStatus

        Private Sub New(ByVal Name As String, ByVal Key As RegistryKey)
            ServiceName = Name
            DisplayName = Key.GetValue("DisplayName", Name)
            ServiceType = Key.GetValue("Type")
            If Not States.ContainsKey(Name) Then
                States(Name) = If(CStr(Key.GetValue("Start")) = "2", ServiceControllerStatus.Running, ServiceControllerStatus.Stopped)
            End If
            Status = States(Name)
        End Sub

        Public Shared Function GetServices() As ServiceController()
            Dim Found As New List(Of ServiceController)
            Dim Services As RegistryKey = Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services")
            If Services Is Nothing Then Return Found.ToArray()
            For Each Name As String In Services.GetSubKeyNames()
                Dim Key As RegistryKey = Services.OpenSubKey(Name)
                Select Case CStr(Key.GetValue("Type"))
                    Case "16", "32"
                        Found.Add(New ServiceController(Name, Key))
                End Select
                Key.Close()
            Next
            Services.Close()
            Return Found.ToArray()
        End Function
    End Class

End Namespace
