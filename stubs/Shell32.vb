' Stand-in for the COM library Shell32 (Microsoft Shell Controls And Automation), which this host
' cannot have. Reading a shell link needs Windows, so each member says so.
Namespace Shell32

    Public Class Shell
        Public Function [NameSpace](ByVal vDir As Object) As Folder
            Throw New PlatformNotSupportedException("The Windows shell namespace needs Windows.")
        End Function
    End Class

    Public Class Folder
        Public Function ParseName(ByVal bName As String) As FolderItem
            Throw New PlatformNotSupportedException("The Windows shell namespace needs Windows.")
        End Function
    End Class

    Public Class FolderItem
        Public ReadOnly Property GetLink() As Object
            Get
                Throw New PlatformNotSupportedException("Shell links need Windows.")
            End Get
        End Property
    End Class

    Public Class ShellLinkObject
        Public ReadOnly Property Path() As String
            Get
                Throw New PlatformNotSupportedException("Shell links need Windows.")
            End Get
        End Property
    End Class

End Namespace
