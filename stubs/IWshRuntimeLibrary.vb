' Stand-in for the COM library IWshRuntimeLibrary (Windows Script Host), which this host cannot
' have. A shortcut reads its target, arguments and icon from an existing .lnk file, and Save
' writes them in the shell link layout: a 76-byte header, then the relative path (the target),
' the arguments and the icon location as counted UTF-16 strings.
Namespace IWshRuntimeLibrary

    Public Class WshShell
        Public Function CreateShortcut(ByVal PathLink As String) As Object
            Return New IWshShortcut(PathLink)
        End Function
    End Class

    Public Class IWshShortcut
        Public ReadOnly FullName As String
        Public TargetPath As String = ""
        Public Arguments As String = ""
        Public IconLocation As String = ""

        Public Sub New(ByVal PathLink As String)
            FullName = PathLink
            If IO.File.Exists(PathLink) Then Load()
        End Sub

        ' LinkFlags: 1 target ID list, 2 link info, then the strings NAME 4, RELATIVE_PATH 8,
        ' WORKING_DIR &H10, COMMAND_LINE_ARGUMENTS &H20, ICON_LOCATION &H40; &H80 Unicode strings.
        Private Sub Load()
            Dim r As New IO.BinaryReader(IO.File.OpenRead(FullName))
            Try
                r.BaseStream.Position = &H14
                Dim Flags As Integer = r.ReadInt32()
                r.BaseStream.Position = &H4C
                If (Flags And 1) <> 0 Then r.BaseStream.Seek(r.ReadUInt16(), IO.SeekOrigin.Current)
                Dim LocalPath As String = ""
                If (Flags And 2) <> 0 Then
                    ' LinkInfo after its size; the local base path offset stands at +16 of it.
                    Dim Info() As Byte = r.ReadBytes(r.ReadInt32() - 4)
                    Dim Offset As Integer = BitConverter.ToInt32(Info, 12) - 4
                    If Offset >= 0 Then LocalPath = Text.Encoding.Default.GetString(Info, Offset, Array.IndexOf(Info, CByte(0), Offset) - Offset)
                End If
                Dim Texts() As String = {"", "", "", "", ""}
                For i As Integer = 0 To 4
                    If (Flags And (4 << i)) <> 0 Then
                        Dim n As Integer = r.ReadUInt16()
                        If (Flags And &H80) <> 0 Then Texts(i) = Text.Encoding.Unicode.GetString(r.ReadBytes(n * 2)) Else Texts(i) = Text.Encoding.Default.GetString(r.ReadBytes(n))
                    End If
                Next
                TargetPath = If(LocalPath <> "", LocalPath, Texts(1))
                Arguments = Texts(3)
                IconLocation = Texts(4)
            Finally
                r.Close()
            End Try
        End Sub

        Public Sub Save()
            ' Mono gives "" for the user's own Startup folder: nothing is written at the root.
            If FullName.LastIndexOf("\"c) = 0 Then Throw New IO.DirectoryNotFoundException("No folder for " & FullName & ".")
            Dim w As New IO.BinaryWriter(IO.File.Create(FullName))
            Try
                w.Write(&H4C)
                w.Write(New Guid("00021401-0000-0000-C000-000000000046").ToByteArray())
                w.Write(&HE8)
                ' File attributes, three times, file size and icon index stay zero.
                w.Write(New Byte(35) {})
                w.Write(1)
                ' Hot key and the reserved bytes.
                w.Write(New Byte(11) {})
                For Each s As String In New String() {TargetPath, Arguments, IconLocation}
                    w.Write(CUShort(Len(s)))
                    w.Write(Text.Encoding.Unicode.GetBytes(s & ""))
                Next
            Finally
                w.Close()
            End Try
        End Sub
    End Class

End Namespace
