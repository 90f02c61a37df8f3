' Stand-in for the COM library IWshRuntimeLibrary (Windows Script Host), which this host cannot
' have. It holds what Create sets on a shortcut, and Save refuses: shell links need Windows.
Namespace IWshRuntimeLibrary

    Public Class WshShell
        Public Function CreateShortcut(ByVal PathLink As String) As Object
            Return New IWshShortcut(PathLink)
        End Function
    End Class

    Public Class IWshShortcut
        Public ReadOnly FullName As String
        Public TargetPath As String
        Public Arguments As String
        Public IconLocation As String

        Public Sub New(ByVal PathLink As String)
            FullName = PathLink
        End Sub

        Public Sub Save()
            Throw New PlatformNotSupportedException("Shell links need Windows: " & FullName & " was not written.")
        End Sub
    End Class

End Namespace
