Module ModGen
    Private Declare Function GetShortPathName Lib "kernel32" Alias "GetShortPathNameA" (ByVal lpszLongPath As String, ByVal lpszShortPath As String, ByVal cchBuffer As Integer) As Integer
    Private Declare Function PathFileExists Lib "shlwapi.dll" Alias "PathFileExistsA" (ByVal pszPath As String) As Integer
    Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" _
    (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, _
    ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
    Public StringValueEditReturn As String
    Public DWORDValueEditReturn As Integer
    ''' <summary>
    ''' RegLocationOnly and StartUpLocationOnly return their results only through the fields below,
    ''' so each call overwrites the previous results.
    ''' </summary>
    Public FirstSeparator As String
    Public EntryRoot As Object
    Public SecondSeparator As Object
    Public EntryKey As Object
    Public AfterRoot As Object
    Public AfterKey As Object
    Public EntryFileName As Object
    Public ThirdSeparator As Object
    Public EntryProgram As Object
    Public EntryName As Object
    Public Function ShowMissingElementErrorAndRemove(ByVal mElementName As String, ByVal IsKeyMissing As Boolean) As Boolean
        Dim DataString As String
        If IsKeyMissing Then
            DataString = "key"
        Else
            DataString = "value"
        End If
        ' The result is True only for Yes. Any other answer falls through to the default False.
        If MessageBox.Show("Error while opening the " & DataString & ". Would you like to remove this " & DataString & " from the editor ?", "Veltatia RegEdit", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Return True
        End If
    End Function

    Public Function IsImportBinary(ByVal sInFile As String) As Boolean
        Dim RegString As String
        Dim sr As New System.IO.StreamReader(sInFile)
        RegString = sr.ReadLine
        sr.Close()
        ' Only the first line is checked. An empty file makes ReadLine return Nothing, so the
        ' result is False.
        If InStr(1, RegString, CStr(ChrW(0)), CompareMethod.Binary) <> 0 Then
            Return True
        End If
    End Function
    Public Function AddBackSlash(ByVal mPath As String) As String

        If mPath.EndsWith("\") = True Then
            Return mPath
        Else
            Return mPath & "\"
        End If

    End Function
    Function JustTheExe(ByVal filepath As String) As String
        If InStr(LCase(filepath), ".exe") Then
            Dim path As String = PathOnly(filepath)
            Dim file As String = FileOnly(filepath)
            ' This keeps the name up to the end of its ".exe". For "x.exe /s", removeamt is
            ' 2+3=5, leaving "x.exe"; a name with more dots, "my.app.exe", keeps them all.
            Dim removeamt = InStr(LCase(file), ".exe") + 3
            Dim newfile = file.Remove(removeamt, Len(file) - removeamt)
            JustTheExe = path & "\" & newfile
            ' If ':' is not the second character, the first character is dropped. This strips the
            ' leading quote of "\"C:\p\x.exe\"".
            If InStr(filepath, ":") <> 2 Then
                JustTheExe = JustTheExe.Remove(0, 1)
            End If
        End If

    End Function
    Public Function FileOnly(ByVal filepath As String) As String

        Dim tmp() As String
        Try
            If filepath.IndexOf("\") <> -1 Then
                tmp = filepath.Split("\")
                Return tmp(tmp.GetUpperBound(0))

            Else
                Return filepath
            End If
        Catch ex As Exception
            Return filepath
        End Try

    End Function
    Public Function IconFileOnly(ByVal filepath As String) As String

        Dim tmp() As String
        Dim minusamount As Integer
        Dim shortname As String
        If filepath.IndexOf("\") <> -1 Then
            tmp = filepath.Split("\")
            IconFileOnly = tmp(tmp.GetUpperBound(0))
            minusamount = Len(FileOnly(IconFileOnly))
            ' This drops the last segment and its backslash. For "C:\a\b.ico", minusamount is 5
            ' and the result is "C:\a".
            shortname = filepath.Remove(Len(filepath) - minusamount - 1, minusamount + 1)
            Return shortname

        Else
            Return filepath
        End If

    End Function
    Public Sub RegLocationOnly(ByVal filepath As String)


        ' The first two fields are cut outside the Try, so a string with fewer than two ';' makes
        ' Remove throw to the caller.
        FirstSeparator = InStr(filepath, ";")
        EntryRoot = filepath.Remove(FirstSeparator - 1, Len(filepath) - FirstSeparator + 1)
        AfterRoot = filepath.Remove(0, Len(EntryRoot) + 1)
        SecondSeparator = InStr(AfterRoot, ";")
        EntryKey = AfterRoot.Remove(SecondSeparator - 1, (Len(AfterRoot) - SecondSeparator) + 1)
        AfterKey = AfterRoot.remove(0, Len(EntryKey) + 1)
        ThirdSeparator = InStr(AfterKey, ";")
        Try

            ' With no third ';', ThirdSeparator is 0 and Remove throws, so the Catch sets
            ' "Unknown.exe". A field without ".exe" makes JustTheExe return Nothing, which also ends
            ' as "Unknown.exe".
            EntryProgram = JustTheExe(AfterKey.remove(ThirdSeparator - 1, ((Len(AfterKey) - ThirdSeparator) + 1)))

            If InStr(LCase(EntryProgram), ".exe") < 1 Then
                EntryProgram = "Unknown.exe"
            End If
        Catch ex As Exception
            EntryProgram = "Unknown.exe"
        End Try
        ' Everything after the third ';'. For "A;B;C:\p\x.exe /s;D", AfterKey is
        ' "C:\p\x.exe /s;D", EntryProgram is "C:\p\x.exe" and EntryName is "D".
        EntryName = AfterKey.remove(0, ThirdSeparator)
        EntryFileName = FileOnly(EntryProgram)

    End Sub
    Public Sub StartUpLocationOnly(ByVal filepath As String)


        ' This is the same split as RegLocationOnly, but on '^'. There is no Try and no ".exe"
        ' trimming, so a missing '^' always throws.
        FirstSeparator = InStr(filepath, "^")
        EntryRoot = filepath.Remove(FirstSeparator - 1, Len(filepath) - FirstSeparator + 1)
        AfterRoot = filepath.Remove(0, Len(EntryRoot) + 1)
        SecondSeparator = InStr(AfterRoot, "^")
        EntryKey = AfterRoot.Remove(SecondSeparator - 1, (Len(AfterRoot) - SecondSeparator) + 1)
        AfterKey = AfterRoot.remove(0, Len(EntryKey) + 1)
        ThirdSeparator = InStr(AfterKey, "^")
        EntryProgram = AfterKey.remove(ThirdSeparator - 1, ((Len(AfterKey) - ThirdSeparator) + 1))
        EntryName = AfterKey.remove(0, Len(EntryProgram) + 1)
        EntryFileName = FileOnly(EntryProgram)

    End Sub
    Public Function SplitItUp(ByVal filepath As String) As String

        Dim tmp() As String
        If filepath.IndexOf("-") <> -1 Then
            tmp = filepath.Split("-")
            ' For "HKLM-Run" this returns "Run". SplitItUpRegType returns "HKLM".
            SplitItUp = tmp(tmp.GetUpperBound(0))

        Else
            Return filepath
        End If

    End Function
    Public Function SplitItUpRegType(ByVal filepath As String) As String

        Dim tmp() As String
        If filepath.IndexOf("-") <> -1 Then
            tmp = filepath.Split("-")
            SplitItUpRegType = tmp(tmp.GetLowerBound(0))

        Else
            Return filepath
        End If

    End Function

    Public Function PathOnly(ByVal filepath As String) As String

        Dim filenameonly As String = FileOnly(filepath)
        ' For "C:\p\x.exe" this gives "C:\p". A path without '\' gives an empty string.
        Dim pathPart As String = filepath.Remove(filepath.Length - filenameonly.Length, filenameonly.Length)
        PathOnly = RemoveBackSlash(pathPart)

    End Function

    ''' <summary>
    ''' Removes the trailing backslash (if one exists) from a path
    ''' </summary>
    ''' <param name="mPath">String representing a path</param>
    ''' <returns>The path with the backslash removed or the path that was passed if no backslash was found.</returns>
    Public Function RemoveBackSlash(ByVal mPath As String) As String

        If mPath.EndsWith("\") = True Then
            Return mPath.Remove(mPath.Length - 1, 1)
        Else
            Return mPath
        End If

    End Function

    ''' <summary>
    ''' Determines if a file exists and can be seen by the user
    ''' </summary>
    ''' <param name="mPath">The string representing the path to check</param>
    ''' <returns>Returns true if file exists</returns>
    Public Function FileExists(ByVal mPath As String) As Boolean
        FileExists = PathFileExists(mPath)
    End Function

    ''' <summary>
    ''' Retrieves the short filename for a long filename</summary>
    ''' <param name="LongPath">The long filename to convert</param>
    ''' <returns>The DOS filename.</returns>
    Public Function GetDosPath(ByVal LongPath As String) As String
        Dim mLen, temp As Integer
        Dim ShortPath As String
        mLen = LongPath.Length + 1
        ShortPath = New String(CChar(""), mLen)
        temp = GetShortPathName(LongPath, ShortPath, mLen)
        GetDosPath = StripTerminator(ShortPath)
    End Function

    ''' <summary>
    ''' Strips the tailing terminator for a string.
    ''' </summary>
    ''' <param name="mString">The string to strip</param>
    ''' <returns>Stripped string or the original string if no terminator was found.</returns>
    Public Function StripTerminator(ByVal mString As String) As String

        Dim mPos As Integer
        'Find the first instance of a chr(0)
        mPos = mString.IndexOf(CChar(ChrW(0)))
        If mPos > -1 Then
            'If one was found, return everything up to that point
            Return mString.Remove(mPos, mString.Length - mPos)
        Else
            'If one was not found, return the original string
            Return mString
        End If

    End Function

    ''<summary>
    ''Quick and dirty little function to append text to a Ascii file
    ''</summary>
    ''<param name="mFile">The file we want to append text to.</param>
    ''<param name="mText">The text we want to append to the file.</param>
    ''<returns>None</returns>
    Public Sub FileAppend(ByVal mFile As String, ByVal mText As String)

        Dim Fs As New IO.FileStream(mFile, IO.FileMode.OpenOrCreate)
        Dim Sw As New IO.StreamWriter(Fs)
        'Seek to the end of the file
        Sw.BaseStream.Seek(0, IO.SeekOrigin.End)
        Sw.Write(mText)
        Sw.Flush()
        Sw.Close()

    End Sub

    ''<summary>
    ''Wrapper function around ShellExcuate that abstracts the unmanaged API
    ''</summary>
    Public Function ShellFile(ByVal mfile As String, ByVal mParams As String, ByVal ShowStyle As Integer) As Integer

        ' ShellExecute returns a value greater than 32 on success. The working directory is the
        ' current directory at call time.
        Return ShellExecute(0, "", mfile, mParams, CurDir(), ShowStyle)

    End Function

    ''' <summary>
    ''' Determines if a given character is a digit.
    ''' </summary>
    ''' <param name="cH">The character to check</param>
    ''' <returns>True if the character is a digit, false if not</returns>
    Public Function IsCharDigit(ByVal cH As Char) As Boolean

        Return Char.IsDigit(cH)

    End Function

    ''' <summary>
    ''' Determines if a given character is a hex digit (16) or not.
    ''' </summary>
    ''' <param name="cH">Character to check</param>
    ''' <returns>True if the character is a hexidecimal digit, false if not</returns>
    Public Function IsCharHex(ByVal cH As Char) As Boolean
        Return Char.ToString(cH) Like "[A-Fa-f0-9]"
    End Function

    ''' <summary>
    ''' Determines if a given character is a letter.
    ''' </summary>
    ''' <param name="cH">The character to check</param>
    ''' <returns>True if the given character is a letter, false if not</returns>
    Public Function IsCharLetter(ByVal cH As Char) As Boolean
        Return Char.IsLetter(cH)
    End Function

    Public Function PrevInstance() As Boolean
        'determine if we already have an instance of this application running
        If UBound(Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)) > 0 Then
            Return True
        End If
    End Function

    Public Function Stripper(ByVal FilePath As String) As String
        Try
            Dim file As Object = Len(FilePath) ' Find the length
            Dim ext As Object = Len(FilePath) - InStr(LCase(FilePath), ".exe")
            Dim path As Object = ext - 3
            If InStr(FilePath, "\") = 0 Then Return Environment.SystemDirectory + "\shell32.dll"
            ' The kept length works out to the position of ".exe" plus 3, so the cut ends right
            ' after ".exe". For "\"C:\x.exe\"" this is Substring(1, 8), which gives "C:\x.exe"
            ' without the quote.
            If InStr(FilePath, "\") <> 3 Then Stripper = (FilePath.Substring(1, (file - path) - 1))
            ' A drive path keeps its first character. "C:\x.exe /s" gives Substring(0, 8), which
            ' is "C:\x.exe".
            If InStr(FilePath, "\") = 3 Then Stripper = (FilePath.Substring(0, file - path)) ' Cut off the file name
        Catch ex As Exception
            Return Application.StartupPath + "\Startup Defender.exe"
        End Try
    End Function

    Public FavoritePaths As New Collection

    Public FavoriteNames As New Collection 'use FavoritePaths.count to know how much object
End Module
