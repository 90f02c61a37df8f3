' Reads and writes Windows registry keys and values for the rest of the program, addressing each
' one by a root RegistryKey plus a path relative to it. Most helpers open the key through
' Microsoft.Win32.RegistryKey and close it before returning. Those that need a specific value
' type, an unexpanded string or an empty binary value instead map the root to its predefined Win32
' handle and call the ANSI advapi32 functions directly. GetValueType lets GetSettingString choose
' between the two routes, and SaveSettingString uses IsKey and CreateKey to make a missing key
' before writing. GetRootKeyAndPath turns a full display path into the root and relative path that
' the other helpers take.
Imports System.IO
Imports System.Diagnostics.Process
Imports System.Runtime.InteropServices
Imports Microsoft.Win32.Registry
Imports Microsoft.Win32

Module ModReg

    ' *********************************************
    '  For the best results all registry
    '  modifications need to be done using the
    '  registry classes in the Microsoft.Win32.
    '  This is the preferred method for all new
    '  developments.
    ' *********************************************

#Region "Decrlarations"

    ''' <summary>
    ''' Values match the Win32 registry type codes, so SaveSettingString passes them straight to
    ''' RegSetValueEx as dwType.
    ''' </summary>
    Public Enum SaveStringType
        REG_SZ = 1
        REG_EXPAND_SZ = 2
        REG_MULTI_SZ = 7
    End Enum

    ''' <summary>
    ''' The A-suffixed aliases are the ANSI entry points, so strings are marshalled as single-byte
    ''' text. Root handles come from the mappings in each method, not from a RegistryKey.
    ''' </summary>
    Private Declare Ansi Function RegCloseKey Lib "advapi32.dll" (ByVal hKey As IntPtr) As Integer
    ''' <summary>
    ''' lpData is a String buffer. Passing Nothing sends a null pointer, so the call reports only
    ''' the type and the byte size it needs in lpcbData.
    ''' </summary>
    Private Declare Ansi Function RegQueryValueEx Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As IntPtr, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByVal lpData As String, ByRef lpcbData As Integer) As Integer
    Private Declare Ansi Function RegOpenKey Lib "advapi32.dll" Alias "RegOpenKeyA" (ByVal hKey As IntPtr, ByVal lpSubKey As String, ByRef phkResult As IntPtr) As Integer
    Private Declare Ansi Function RegCreateKey Lib "advapi32.dll" Alias "RegCreateKeyA" (ByVal hKey As IntPtr, ByVal lpSubKey As String, ByRef phkResult As IntPtr) As Integer
    Private Declare Ansi Function RegSetValueEx Lib "advapi32.dll" Alias "RegSetValueExA" (ByVal hKey As IntPtr, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByVal lpData As String, ByVal cbData As Integer) As Integer

#End Region

    ' For root keys - The string path does not have the root at the start I.e "Software\"
    Public Function GetSettingString(ByVal hKey As Microsoft.Win32.RegistryKey, ByVal strPath As String, ByVal strValue As String, Optional ByVal DontExpand As Boolean = False) As String

        ' GetValueType returns the Win32 type code of the value, such as 2 for REG_EXPAND_SZ.
        Dim ValueType As Integer = GetValueType(hKey, strPath, strValue)

        ' Expandable strings are read natively when DontExpand is set, because
        ' RegistryKey.GetValue expands %VAR% references by default. Types above 2 (binary,
        ' multi-string) are also read natively, but a DWORD (4) goes to the managed branch, which
        ' gives its number as text. A missing value reports type 0 and falls through to the
        ' managed branch, which returns "".
        If DontExpand Or (ValueType > 2 And ValueType <> 4) Then

            Dim lResult As Integer, lHandle As IntPtr, lResLen As Integer
            Dim Buffer As String
            Dim lType As Integer
            Dim lRootkey As IntPtr

            ' The seven root keys map to their predefined Win32 handles. Any other key, such as an
            ' already opened subkey, matches none and leaves lRootkey at zero, so strPath must be
            ' relative to one of these roots.
            If hKey Is Microsoft.Win32.Registry.ClassesRoot Then
                lRootkey = &H80000000
            ElseIf hKey Is Registry.CurrentUser Then
                lRootkey = &H80000001
            ElseIf hKey Is Registry.LocalMachine Then
                lRootkey = &H80000002
            ElseIf hKey Is Registry.Users Then
                lRootkey = &H80000003
            ElseIf hKey Is Registry.CurrentConfig Then
                lRootkey = &H80000005
            ElseIf hKey Is Registry.DynData Then
                lRootkey = &H80000006
            ElseIf hKey Is Registry.PerformanceData Then
                lRootkey = &H80000004
            End If

            ' lHandle receives the opened key and is released by RegCloseKey further down,
            ' whatever the query returns.
            lResult = RegOpenKey(lRootkey, strPath, lHandle)
            ' First pass: Buffer is still Nothing, so only the data size in bytes comes back in
            ' lResLen, with the terminators included.
            lResult = RegQueryValueEx(lHandle, strValue, 0, lType, Buffer, lResLen)

            ' If the first pass fails, nothing is assigned, and the function returns Nothing
            ' rather than an empty string.
            If lResult = 0 Then
                ' Second pass with a buffer of exactly lResLen characters. For a REG_EXPAND_SZ
                ' value holding %TEMP%\x, lResLen is 9 (eight characters plus the null), and the
                ' trim leaves the eight unexpanded characters.
                Buffer = New String(" "c, lResLen)
                lResult = RegQueryValueEx(lHandle, strValue, 0, 0, Buffer, lResLen)
                ' The data ends in its terminating null(s), which are not part of the text.
                GetSettingString = Buffer.TrimEnd(Chr(0))
            End If

            lResult = RegCloseKey(lHandle)

        Else

            ' Opened read-only, so a read needs only read access to the key.
            Dim regkey As RegistryKey = hKey.OpenSubKey(strPath)
            ' A missing key skips the read, so the result is Nothing, not an empty string.
            If Not regkey Is Nothing Then
                GetSettingString = regkey.GetValue(strValue, "")
                If GetSettingString.Length = 0 And strValue.Length = 0 Then GetSettingString = "" ' (value not set)
                regkey.Close()
            End If

        End If

    End Function

    ''' <summary>
    ''' Reads a value as an Integer through a key opened writable. A missing key gives -1, while a
    ''' missing value in an existing key gives the default 0, so -1 tells the two cases apart.
    ''' </summary>
    Public Function GetSettingInteger(ByRef hKey As Microsoft.Win32.RegistryKey, ByRef strPath As String, ByRef strValue As String) As Integer

        Dim regkey As RegistryKey
        regkey = hKey.OpenSubKey(strPath, True)
        If Not regkey Is Nothing Then
            GetSettingInteger = CInt(regkey.GetValue(strValue, 0))
            regkey.Close()
        Else
            GetSettingInteger = -1
        End If

    End Function

    ''' <summary>
    ''' SetValue stores an Integer as a DWORD. The key must already exist: a missing key writes
    ''' nothing and leaves the result False. Flush commits the change before the handle is closed.
    ''' </summary>
    Public Function SaveSettingInteger(ByVal hKey As Microsoft.Win32.RegistryKey, ByVal strPath As String, ByVal strValue As String, ByVal intData As Integer) As Boolean

        Dim regkey As RegistryKey

        regkey = hKey.OpenSubKey(strPath, True)
        If Not regkey Is Nothing Then
            regkey.SetValue(strValue, intData)
            regkey.Flush()
            regkey.Close()
            SaveSettingInteger = True
        End If

    End Function

    Public Function GetSettingByte(ByRef hKey As Microsoft.Win32.RegistryKey, ByRef strPath As String, ByRef strValue As String) As Byte()

        Dim regkey As RegistryKey

        regkey = hKey.OpenSubKey(strPath, True)
        If Not regkey Is Nothing Then
            ' A missing value, like a missing key, returns Nothing. A non-binary value throws.
            GetSettingByte = CType(regkey.GetValue(strValue, Nothing), Byte())
            regkey.Close()
        Else
            GetSettingByte = Nothing
        End If

    End Function

    ''' <summary>
    ''' SetValue stores a String array as a multi-string. With SetEmpty set, Data is ignored and the
    ''' Integer 0 is written instead, which SetValue stores as a DWORD. A missing key writes
    ''' nothing.
    ''' </summary>
    Public Function SaveSettingMultiString(ByVal hKey As Microsoft.Win32.RegistryKey, ByVal strPath As String, ByVal strValue As String, ByVal Data() As String, Optional ByVal SetEmpty As Boolean = False) As Boolean

        Dim regkey As RegistryKey

        regkey = hKey.OpenSubKey(strPath, True)
        If Not regkey Is Nothing Then
            If SetEmpty = True Then
                regkey.SetValue(strValue, 0)
            Else
                regkey.SetValue(strValue, Data)
            End If
            regkey.Flush()
            regkey.Close()
        End If

    End Function

    ''' <summary>
    ''' Creates the key if needed and gives it a binary value with no data. Type 3 is REG_BINARY,
    ''' and with cbData 0 none of the text passed as lpData is written, so the value exists but
    ''' holds zero bytes. RegCreateKey opens a key that already exists, so repeated calls simply
    ''' overwrite the value.
    ''' </summary>
    Public Sub SaveSettingEmptyByte(ByVal hKey As Microsoft.Win32.RegistryKey, ByVal strPath As String, ByVal strValueName As String)

        Dim lResult As Integer, lHandle As IntPtr

        Dim lRootkey As IntPtr

        ' Same root mapping as in GetSettingString; any other key leaves the handle at zero.
        If hKey Is Microsoft.Win32.Registry.ClassesRoot Then
            lRootkey = &H80000000
        ElseIf hKey Is Registry.CurrentUser Then
            lRootkey = &H80000001
        ElseIf hKey Is Registry.LocalMachine Then
            lRootkey = &H80000002
        ElseIf hKey Is Registry.Users Then
            lRootkey = &H80000003
        ElseIf hKey Is Registry.CurrentConfig Then
            lRootkey = &H80000005
        ElseIf hKey Is Registry.DynData Then
            lRootkey = &H80000006
        ElseIf hKey Is Registry.PerformanceData Then
            lRootkey = &H80000004
        End If

        lResult = RegCreateKey(lRootkey, strPath, lHandle)
        lResult = RegSetValueEx(lHandle, strValueName, 0, 3, CStr(0), 0)
        lResult = RegCloseKey(lHandle)

    End Sub

    Public Function DeleteValue(ByVal hKey As Microsoft.Win32.RegistryKey, ByVal strPath As String, ByVal strValue As String) As Boolean

        Dim regkey As RegistryKey

        regkey = hKey.OpenSubKey(strPath, True)
        If Not regkey Is Nothing Then
            ' RegistryKey.DeleteValue throws when the value is missing; the key is closed all the
            ' same. A missing key returns False without throwing.
            Try
                regkey.DeleteValue(strValue)
            Finally
                regkey.Close()
            End Try
            DeleteValue = True
        End If

    End Function

    ''' <summary>
    ''' Returns False both when the key is missing and when it has no children.
    ''' </summary>
    Public Function HasSubKeys(ByVal hKey As Microsoft.Win32.RegistryKey, ByVal strPath As String) As Boolean

        Dim Regkey As Microsoft.Win32.RegistryKey
        Regkey = hKey.OpenSubKey(strPath, True)

        If Not Regkey Is Nothing Then  'Check that the key exists
            HasSubKeys = (Regkey.SubKeyCount <> 0) ' Check for SubKeys
            Regkey.Close()
        End If

    End Function

    ''' <summary>
    ''' The key is opened with write access and closed straight away; only whether it opened is
    ''' reported.
    ''' </summary>
    Public Function IsKey(ByVal hKey As Microsoft.Win32.RegistryKey, ByVal strPath As String) As Boolean

        Dim Regkey As Microsoft.Win32.RegistryKey

        Regkey = hKey.OpenSubKey(strPath, True)

        If Not Regkey Is Nothing Then  'Check that the key exists
            IsKey = True
            Regkey.Close()
        End If

    End Function

    ''' <summary>
    ''' Picks a subkey name under strPath that no existing subkey uses. A missing parent key returns
    ''' Nothing.
    ''' </summary>
    Public Function GetSafeKeyName(ByVal hKey As Microsoft.Win32.RegistryKey, ByVal strPath As String, ByVal NewName As String, Optional ByVal AsNew As Boolean = False) As String

        '    This returns Safe Key names preventing duplicates

        Dim i As Integer = 1
        Dim AllSubKeys() As String
        Dim Found As Boolean
        Dim TestForName As String

        TestForName = NewName
        If AsNew Then
            TestForName = "New Key"
            NewName = "New Key #1"
        End If

        Dim Regkey As Microsoft.Win32.RegistryKey
        Regkey = hKey.OpenSubKey(strPath, True)

        If Not Regkey Is Nothing Then  'Check that the key exists
            If Regkey.SubKeyCount <> 0 Then  'Check for SubKeys
                AllSubKeys = Regkey.GetSubKeyNames
                ' Each pass scans every name for an exact match. NewName is tried first, then
                ' TestForName with #2, #3 and so on. Example: with subkeys Foo and Foo #2, asking
                ' for Foo tries Foo, then Foo #2, and returns Foo #3.
                Do
                    For j As Integer = 0 To Regkey.SubKeyCount - 1
                        If AllSubKeys(j) = NewName Then
                            Found = True
                            Exit For
                        End If
                    Next
                    If Found = False Then
                        GetSafeKeyName = NewName
                        Exit Do
                    End If
                    i += 1
                    Found = False
                    NewName = TestForName & " #" & i
                Loop
            Else
                ' With no subkeys at all, NewName (or New Key #1) is free as given.
                GetSafeKeyName = NewName
            End If
            Regkey.Close()
        End If

    End Function

    ''' <summary>
    ''' Uses the same numbering scheme as GetSafeKeyName, applied to value names. With AsNew and
    ''' existing values New Value #1 and New Value #2, it tries #1, then #2, and returns New Value
    ''' #3.
    ''' </summary>
    Public Function GetSafeValueName(ByVal hKey As Microsoft.Win32.RegistryKey, ByVal strPath As String, ByVal NewName As String, Optional ByVal AsNew As Boolean = False) As String

        '   This returns Safe Value names preventing duplicates

        Dim i As Integer = 1
        Dim AllValueNames() As String
        Dim Found As Boolean
        Dim TestForName As String

        TestForName = NewName
        If AsNew Then
            TestForName = "New Value"
            NewName = "New Value #1"
        End If

        Dim Regkey As Microsoft.Win32.RegistryKey
        Regkey = hKey.OpenSubKey(strPath, True)

        If Not Regkey Is Nothing Then ' Check that the key exists
            If Regkey.ValueCount <> 0 Then ' Check for ValueNames
                AllValueNames = Regkey.GetValueNames
                Do
                    For j As Integer = 0 To Regkey.ValueCount - 1
                        If AllValueNames(j) = NewName Then
                            Found = True
                            Exit For
                        End If
                    Next
                    If Not Found Then
                        GetSafeValueName = NewName
                        Exit Do
                    End If
                    i += 1
                    Found = False
                    NewName = TestForName & " #" & i
                Loop
            Else
                GetSafeValueName = NewName
            End If
            Regkey.Close()
        End If

    End Function

    ''' <summary>
    ''' Removes the key and every key beneath it. The result is True whenever the call returns; for
    ''' a missing key, DeleteSubKeyTree throws instead of the method returning False.
    ''' </summary>
    Public Function DeleteKey(ByVal hKey As Microsoft.Win32.RegistryKey, ByVal strPath As String) As Boolean

        hKey.DeleteSubKeyTree(strPath)
        DeleteKey = True

    End Function

    ''' <summary>
    ''' strPath is the parent and NewKeyName the child created under it. CreateSubKey opens a child
    ''' that already exists, so an existing name still returns True. A missing parent returns False.
    ''' </summary>
    Public Function CreateKey(ByVal hKey As Microsoft.Win32.RegistryKey, ByVal strPath As String, ByVal NewKeyName As String) As Boolean

        Dim Regkey As Microsoft.Win32.RegistryKey
        Regkey = hKey.OpenSubKey(strPath, True)

        If Not Regkey Is Nothing Then
            Regkey.CreateSubKey(NewKeyName)
            Regkey.Close()
            CreateKey = True
        End If

    End Function

    ''' <summary>
    ''' Walks strPath and every key beneath it, depth first. Each child path is built as strPath, a
    ''' backslash and the child name, so Software\App with child Sub recurses into Software\App\Sub.
    ''' Each level stays open while its children are visited and is closed afterwards.
    ''' </summary>
    Public Sub RecurseAllSubKeyValues(ByVal hKey As Microsoft.Win32.RegistryKey, ByVal strPath As String, ByRef ValuesColl() As String)

        Dim SubKeys As Integer
        Dim i As Integer
        Dim SubKeysArray() As String
        Dim Regkey As Microsoft.Win32.RegistryKey
        ' The walk opens under hKey, which is passed along to the recursive calls.
        Regkey = hKey.OpenSubKey(strPath, True)

        If Not Regkey Is Nothing Then
            Dim Values As Integer = Regkey.ValueCount
            SubKeys = Regkey.SubKeyCount
            If SubKeys <> 0 Then  'Check for SubKeys
                SubKeysArray = Regkey.GetSubKeyNames
                For i = 0 To SubKeys - 1
                    RecurseAllSubKeyValues(hKey, strPath & "\" & SubKeysArray(i), ValuesColl)
                Next
            End If
            Regkey.Close()
        End If

    End Sub

    ''' <summary>
    ''' With On Error Resume Next, any failure leaves the result Nothing, as a missing key does. The
    ''' key is opened read-only.
    ''' </summary>
    Public Function GetAllKeys(ByVal hKey As Microsoft.Win32.RegistryKey, ByVal strPath As String) As String()

        On Error Resume Next
        Dim Regkey As Microsoft.Win32.RegistryKey
        Regkey = hKey.OpenSubKey(strPath)

        If Not Regkey Is Nothing Then
            GetAllKeys = Regkey.GetSubKeyNames
            Regkey.Close()
        End If
    End Function

    ''' <summary>
    ''' Fills mNames with the key's value names and returns True. When the key is missing, mNames
    ''' keeps whatever the caller passed, and the result is False.
    ''' </summary>
    Public Function GetAllValues(ByVal hKey As Microsoft.Win32.RegistryKey, ByVal strPath As String, ByRef mNames() As String) As Boolean

        Dim regkey As Microsoft.Win32.RegistryKey

        Regkey = hKey.OpenSubKey(strPath, True)
        If Not Regkey Is Nothing Then
            mNames = Regkey.GetValueNames
            GetAllValues = True
            Regkey.Close()
        End If

    End Function

    ''' <summary>
    ''' Returns the Win32 type code of one value as the native call reports it: for example 1
    ''' REG_SZ, 2 REG_EXPAND_SZ, 3 REG_BINARY, 4 REG_DWORD or 7 REG_MULTI_SZ.
    ''' </summary>
    Public Function GetValueType(ByVal hKey As Microsoft.Win32.RegistryKey, ByVal strPath As String, ByVal strValueName As String) As Integer

        Dim lResult As Integer, lHandle As IntPtr
        Dim lResLen As Integer
        Dim ltype As Integer
        Dim lRootkey As IntPtr
        ' Where advapi32 is missing (Mono) the native calls fail and are skipped, so the type stays
        ' 0 and GetSettingString reads the value through its managed branch.
        On Error Resume Next

        If hKey Is Microsoft.Win32.Registry.ClassesRoot Then
            lRootkey = &H80000000
        ElseIf hKey Is Microsoft.Win32.Registry.CurrentUser Then
            lRootkey = &H80000001
        ElseIf hKey Is Microsoft.Win32.Registry.LocalMachine Then
            lRootkey = &H80000002
        ElseIf hKey Is Microsoft.Win32.Registry.Users Then
            lRootkey = &H80000003
        ElseIf hKey Is Microsoft.Win32.Registry.CurrentConfig Then
            lRootkey = &H80000005
        ElseIf hKey Is Microsoft.Win32.Registry.DynData Then
            lRootkey = &H80000006
        ElseIf hKey Is Microsoft.Win32.Registry.PerformanceData Then
            lRootkey = &H80000004
        End If

        strPath = Startup_Defender.ModGen.RemoveBackSlash(strPath)

        lResult = RegOpenKey(lRootkey, strPath, lHandle)
        ' lResLen is 0, so no data is copied into the text passed as lpData; the call is made for
        ' the type it writes to ltype.
        lResult = RegQueryValueEx(lHandle, strValueName, 0, ltype, CStr(0), lResLen)
        lResult = RegCloseKey(lHandle)

        GetValueType = ltype

    End Function

    Public Sub GetRootKeyAndPath(ByVal FullPath As String, ByRef Rootkey As Microsoft.Win32.RegistryKey, ByRef strPath As String)

        ' Deconstruct a registry path to the root key
        ' and the path for use in Open_SubKey() Methods.
        ' The root key name is taken from the second
        ' segment of the path.

        Dim Paths() As String
        Dim Pth As String

        ' An empty path, or one without a backslash, returns at once and leaves both ByRef
        ' arguments as the caller passed them.
        If FullPath.Length = 0 Then Exit Sub
        If FullPath.IndexOf("\") = -1 Then Exit Sub

        ' Example: for X\HKEY_CURRENT_USER\Software\App, Paths(1) is HKEY_CURRENT_USER, so Rootkey
        ' becomes CurrentUser, and the first two segments with their separators are cut from the
        ' path. A root name not listed below leaves Rootkey unchanged, but strPath is still set.
        Paths = Split(FullPath, "\")
        Pth = Startup_Defender.ModGen.AddBackSlash(FullPath)
        strPath = Pth.Replace(Paths(0) + "\" + Paths(1) + "\", "")

        Select Case Paths(1)

            Case "HKEY_CLASSES_ROOT"
                Rootkey = ClassesRoot

            Case "HKEY_CURRENT_USER"
                Rootkey = CurrentUser

            Case "HKEY_LOCAL_MACHINE"
                Rootkey = LocalMachine

            Case "HKEY_USERS"
                Rootkey = Users

            Case "HKEY_CURRENT_CONFIG"
                Rootkey = CurrentConfig

            Case "HKEY_DYNDATA"
                Rootkey = DynData

            Case "HKEY_PERFORMANCE_DATA"
                Rootkey = PerformanceData

        End Select

        strPath = Startup_Defender.ModGen.RemoveBackSlash(strPath)

    End Sub

    ''' <summary>
    ''' Needs at least one backslash: a path without one has a single segment, and reading Paths(1)
    ''' then throws.
    ''' </summary>
    Public Function GetRootKeyString(ByVal FullPath As String) As String

        ' Returns the root key name, taken from the
        ' second segment of the path.

        Dim Paths() As String

        Paths = Split(FullPath, "\")
        GetRootKeyString = Paths(1)

    End Function

    ''' <summary>
    ''' regedit imports the .reg file named by sInFile. /S suppresses its prompts, so the import
    ''' happens without confirmation.
    ''' </summary>
    Public Sub ImportKey(ByVal sInFile As String)
        Startup_Defender.ModGen.ShellFile("regedit.exe", "/I /S " & Startup_Defender.ModGen.GetDosPath(sInFile), 0)
    End Sub

    ''' <summary>
    ''' Path.GetDirectoryName drops the last segment of mPath, and ModGen.FileOnly is applied to the
    ''' folder that remains.
    ''' </summary>
    Public Function FolderNameOnly(ByVal mPath As String) As String
        Return Startup_Defender.ModGen.FileOnly(Path.GetDirectoryName(mPath))
    End Function

    ''' <summary>
    ''' Writes a string value of the requested type. A missing key is first passed to CreateKey,
    ''' which creates nothing and returns False when the parent it is given does not exist.
    ''' </summary>
    Public Function SaveSettingString(ByVal hKey As Microsoft.Win32.RegistryKey, ByVal strPath As String, ByVal strValue As String, ByVal strData As String, ByVal sType As SaveStringType) As Boolean
        If Not IsKey(hKey, strPath) Then CreateKey(hKey, Startup_Defender.ModGen.PathOnly(strPath), Startup_Defender.ModGen.FileOnly(strPath))
        ' An empty value name with empty data stores the literal text (value not set) as the key's
        ' default value.
        If strValue.Length = 0 And strData.Length = 0 Then strData = "(value not set)"
        ' Expandable and multi-string types go through RegSetValueEx so the value keeps the
        ' requested type. Each branch returns True once the value is written.
        If sType <> SaveStringType.REG_SZ Then
            Dim lResult As Integer, lHandle As IntPtr, lRootkey As IntPtr
            If hKey Is Microsoft.Win32.Registry.ClassesRoot Then
                lRootkey = &H80000000
            ElseIf hKey Is Registry.CurrentUser Then
                lRootkey = &H80000001
            ElseIf hKey Is Registry.LocalMachine Then
                lRootkey = &H80000002
            ElseIf hKey Is Registry.Users Then
                lRootkey = &H80000003
            ElseIf hKey Is Registry.CurrentConfig Then
                lRootkey = &H80000005
            ElseIf hKey Is Registry.DynData Then
                lRootkey = &H80000006
            ElseIf hKey Is Registry.PerformanceData Then
                lRootkey = &H80000004
            End If
            ' RegCreateKey opens the key when it already exists, so this branch also works for a
            ' key that CreateKey made just above.
            lResult = RegCreateKey(lRootkey, strPath, lHandle)
            ' The data size counts the terminating null that the string is passed with; a
            ' multi-string ends in a second one.
            If sType = SaveStringType.REG_MULTI_SZ Then strData &= Chr(0)
            ' Example: REG_EXPAND_SZ data %TEMP% gives cbData 7, six characters plus the null. As
            ' REG_MULTI_SZ, abc becomes abc plus a null, length 4, and cbData 5 covers both nulls.
            lResult = RegSetValueEx(lHandle, strValue, 0, CInt(sType), strData, strData.Length + 1)
            SaveSettingString = (lResult = 0)
            lResult = RegCloseKey(lHandle)
        Else
            Dim regkey As Microsoft.Win32.RegistryKey
            ' SetValue with a String stores REG_SZ. A key that still cannot be opened leaves the
            ' result False and writes nothing.
            regkey = hKey.OpenSubKey(strPath, True)
            If Not regkey Is Nothing Then
                regkey.SetValue(strValue, strData)
                regkey.Flush()
                regkey.Close()
                SaveSettingString = True
            End If
        End If
    End Function

End Module
