Imports System.ServiceProcess

' Stand-in for System.Management (WMI), which this host cannot have: only its Win32_Service
' class, whose instances are the services of stubs/ServiceProcess.vb and whose methods start,
' stop, pause and resume them as the Windows service manager does.
Namespace System.Management

    Public Class ManagementPath
        ' The namespace of a ManagementClass made from a class name alone.
        Public Shared DefaultPath As ManagementPath
        Public ReadOnly Path As String

        Public Sub New(ByVal Path As String)
            Me.Path = Path
        End Sub
    End Class

    Public Class ManagementClass
        Private ReadOnly ClassName As String

        Public Sub New(ByVal ClassName As String)
            Me.ClassName = ClassName
        End Sub

        Public Function GetInstances() As ManagementObject()
            If StrComp(ClassName, "Win32_Service", CompareMethod.Text) <> 0 Then
                Throw New NotSupportedException("Only the WMI class Win32_Service is here, not " & ClassName & ".")
            End If
            Return Array.ConvertAll(ServiceController.GetServices(), Function(s) New ManagementObject(s.ServiceName))
        End Function
    End Class

    Public Class PropertyData
        Public Value As Object
    End Class

    Public Class ManagementObject
        Public ReadOnly Properties As New Dictionary(Of String, PropertyData)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(ByVal Name As String)
            Properties("Name") = New PropertyData With {.Value = Name}
        End Sub

        ' A service pauses only when running and resumes only when paused; one that cannot take
        ' the call keeps its state, as Windows answers it with an error code and no exception.
        Public Sub InvokeMethod(ByVal MethodName As String, ByVal InParameters As Object, ByVal Options As Object)
            Dim Name As String = Properties("Name").Value
            Dim Status As ServiceControllerStatus = ServiceController.States(Name)
            Select Case MethodName
                Case "StartService"
                    If Status = ServiceControllerStatus.Stopped Then Status = ServiceControllerStatus.Running
                Case "StopService"
                    Status = ServiceControllerStatus.Stopped
                Case "PauseService"
                    If Status = ServiceControllerStatus.Running Then Status = ServiceControllerStatus.Paused
                Case "ResumeService"
                    If Status = ServiceControllerStatus.Paused Then Status = ServiceControllerStatus.Running
            End Select
            ServiceController.States(Name) = Status
        End Sub
    End Class

End Namespace
