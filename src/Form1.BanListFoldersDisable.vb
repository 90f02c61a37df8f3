' Keeps a list of banned process names in a text file and, on a timer, closes or kills any running
' process whose name is on it. It also fills the startup list with shortcuts from the current
' user's and all users' Startup folders and their Disabled subfolders, gives each list row a shell
' icon, and disables a registry startup entry by deleting its value and writing a copy under the
' program's own key in HKCU. The ban list lives both in the file and in BanHash with the Ban_list
' view. add_ban and remove_ban rewrite the file and then call load_ban to rebuild the other two.
' GetStartup gathers shortcut names through FindFiles, and MyGetIcon finds shell32.dll through
' GetOsDir.
Imports Microsoft.Win32
Imports System.Management
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.ServiceProcess

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''''''''''''''''''' FileFolderLists _  Modules
    Public FolFocus As Boolean

    Friend WithEvents lnk As LinkLabel

    'Security
    Private Const SHGFI_ICON As Int32 = &H100
    ''' <summary>
    ''' Used together with SHGFI_ICON, this makes SHGetFileInfo return the small icon rather than
    ''' the large one.
    ''' </summary>
    Private Const SHGFI_SMALLICON As Int32 = &H1

    ''' <summary>
    ''' Win32 shell call that fills the SHFileInfo structure for a path. With the icon flags set,
    ''' hIcon receives a new icon handle that the caller must release with DestroyIcon.
    ''' </summary>
    Private Declare Auto Function SHGetFileInfo Lib "shell32.dll" ( _
     ByVal pszPath As String, _
     ByVal dwFileAttributes As Int32, _
     ByRef psfi As SHFileInfo, _
     ByVal cbFileInfo As Int32, _
     ByVal uFlags As Int32) As IntPtr

#Region "Banlist Methods"

    ' The ban file lies beside the program, as the saved list does.
    Private banfile As String = Application.ExecutablePath & "ban.se"
    ''' <summary>
    ''' Maps each banned process name to its BanType. Keys are unique: when the file holds the same
    ''' name twice, load_ban keeps only the first line.
    ''' </summary>
    Private BanHash As New Hashtable

    ''' <summary>
    ''' Rebuilds BanHash and the Ban_list view from the file. It enables the ban timer once the file
    ''' has been read, and creates an empty file when none exists.
    ''' </summary>
    Private Sub load_ban()
        If File.Exists(banfile) Then
            Dim file As New StreamReader(banfile)
            Dim contents = file.ReadToEnd()
            file.Close()
            BanHash.Clear()
            Ban_list.Items.Clear()
            ' Each line has the form "name = number". For example, "notepad = 1" splits into kv(0)
            ' "notepad" and kv(1) "1". Any line without exactly one " = " separator, including the
            ' empty text after the last CrLf, gives a different UBound and is skipped.
            Dim entries = Split(contents, vbCrLf)
            For Each entry In entries
                Dim kv = Split(entry, " = ")
                If UBound(kv) = 1 AndAlso Not BanHash.Contains(kv(0)) Then
                    ' The numeric text converts to the enum implicitly. ToString below then shows
                    ' the enum's name in the list, not the stored number.
                    Dim BanType As BanType = kv(1)
                    BanHash.Add(kv(0), BanType)
                    Dim lvi = New ListViewItem(kv(0))
                    lvi.SubItems.Add(BanType.ToString())
                    ' The Tag holds the bare process name, so a selected row can be passed to
                    ' remove_ban.
                    lvi.Tag = kv(0)
                    Ban_list.Items.Add(lvi)
                End If
            Next
            If UBound(entries) > -1 Then
                T_Ban.Enabled = True
            Else
                T_Ban.Enabled = False
            End If
        Else
            T_Ban.Enabled = False
            File.Create(banfile).Close()
        End If
    End Sub

    ''' <summary>
    ''' Appends one line to the ban file and reloads. The name of this program's own process is
    ''' refused, so the timer can never kill the program itself.
    ''' </summary>
    Private Sub add_ban(ByVal ProcessName As String, ByVal BanType As BanType)
        Dim currentProc As Process = Process.GetCurrentProcess()
        If ProcessName <> currentProc.ProcessName Then
            Dim file As New StreamWriter(banfile, True)
            ' CStr on an enum writes its underlying number, which is the form load_ban converts
            ' back.
            file.Write(ProcessName + " = " + CStr(BanType) + vbCrLf)
            file.Close()
            load_ban()
        Else
            MsgBox("You can't add Startup Defender to ban list")
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the exact "name = number" line from the type stored in BanHash, deletes it from the
    ''' file text, rewrites the file and reloads. Names that are not in BanHash leave the file
    ''' untouched.
    ''' </summary>
    Private Sub remove_ban(ByVal ProcessName As String)
        If BanHash.Contains(ProcessName) Then
            Dim BanType As BanType = BanHash(ProcessName)
            BanHash.Remove(ProcessName)
            Dim contents As String
            Dim temp As String = ""
            Dim toremove As String = ProcessName + " = " + CStr(BanType)
            Dim reader As New StreamReader(banfile)
            contents = reader.ReadToEnd()
            reader.Close()
            ' Every copy of the line is removed, including duplicates that load_ban had ignored;
            ' add_ban ends each line with CrLf, which this pattern relies on.
            contents = Replace(contents, toremove + vbCrLf, "")
            File.Delete(banfile)
            Dim writer As New StreamWriter(File.Create(banfile))
            writer.Write(contents)
            writer.Close()
            load_ban()
        End If
    End Sub

    ''' <summary>
    ''' Runs on each timer tick. It checks every process against BanHash and, for a match, asks the
    ''' process to close its main window or kills it outright, depending on its BanType.
    ''' </summary>
    Private Sub T_Ban_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T_Ban.Tick
        Dim processes As Process() = Process.GetProcesses()
        For Each p As Process In processes
            Dim proc = p
            ' Process id 0 is the system idle process, which has no usable name and cannot be
            ' closed.
            If proc.Id <> 0 Then
                Try
                    ' And evaluates both sides, so HasExited is read even for processes that are
                    ' not banned. HasExited can throw for protected processes, and the outer Catch
                    ' skips them.
                    If BanHash.Contains(proc.ProcessName) And Not proc.HasExited Then
                        Dim BanType As BanType = BanHash(proc.ProcessName)
                        ' CloseMainWindow only posts a close request, so a process without a
                        ' window, or one that ignores the request, keeps running and is tried
                        ' again on the next tick.
                        If BanType = BanType.CloseMainWindow Then
                            Try
                                proc.CloseMainWindow()
                                LoadProcesses()
                            Catch ex As Exception
                                proc = Nothing
                            End Try
                        Else
                            Try
                                proc.Kill()
                                ' The process view is refreshed after each close or kill, so
                                ' several banned processes in one tick cause several refreshes.
                                LoadProcesses()
                            Catch ex As Exception
                            Finally
                                proc = Nothing
                            End Try
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If
        Next
    End Sub

#End Region

#Region "File and Folder List"

    ''' <summary>
    ''' Adds each shortcut found in four folders to startList group 3. The folders are the current
    ''' user's Startup folder and its Disabled subfolder, then the all-users Startup folder and its
    ''' Disabled subfolder. Enabled entries are checked. Disabled ones are unchecked and shown in
    ''' dark gray. The sub-items are the target path, the scope and the full shortcut path. Nothing
    ''' is ever assigned as the return value.
    ''' </summary>
    Private Function GetStartup() As Integer
        Dim CurrUser, CommonPath As String
        Dim Lnks(100) As String
        Dim stLnks(100) As String
        Dim DisLnks(100) As String
        Dim stDisLnks(100) As String
        Dim liGPS = startList.Groups.Item(3)

        ' From here any runtime error moves on to the next statement, so an unreadable shortcut or
        ' a missing registry key does not stop the scan.
        On Error Resume Next


        '****** CurrentUserStartup Folder lnks**********
        CurrUser = Environment.UserName
        FindFiles("*", Environment.GetFolderPath(Environment.SpecialFolder.Startup), Lnks)

        ' FindFiles fills names from index 0 with no gaps, so the first empty slot marks the end
        ' of the list.
        For i As Integer = 0 To Lnks.Length - 1
            If Lnks(i) = "" Then Exit For
            ShellLinkTest.m_Shortcut = New ShellLinkTest.ShellShortcut(Environment.GetFolderPath(Environment.SpecialFolder.Startup) + "\" + Lnks(i))
            With ShellLinkTest.m_Shortcut
                Dim liStart As ListViewItem
                ' A shortcut is listed only when its target file exists. Broken links are left
                ' out.
                If IO.File.Exists(.Path) Then
                    liStart = startList.Items.Add(Lnks(i))
                    liStart.Group() = liGPS
                    liStart.SubItems.Add(.Path)
                    liStart.SubItems.Add("CurrentUser")
                    liStart.SubItems.Add(Environment.GetFolderPath(Environment.SpecialFolder.Startup) + "\" + Lnks(i))
                    liStart.Checked = True
                End If
            End With
        Next

        '****** CurrentUserStartup\Disabled Folder lnks***********
        ' Emptied first, as FindFiles leaves the names of the Startup folder in place.
        ReDim Lnks(100)
        FindFiles("*", Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\Disabled\", Lnks)
        For i As Integer = 0 To Lnks.Length - 1
            If Lnks(i) = "" Then Exit For
            ShellLinkTest.m_Shortcut = New ShellLinkTest.ShellShortcut(Environment.GetFolderPath(Environment.SpecialFolder.Startup) + "\Disabled\" + Lnks(i))
            With ShellLinkTest.m_Shortcut
                Dim liStart As ListViewItem
                If IO.File.Exists(.Path) Then
                    liStart = startList.Items.Add(Lnks(i))
                    liStart.Group() = liGPS
                    liStart.ForeColor = Color.DarkGray
                    liStart.SubItems.Add(.Path)
                    liStart.SubItems.Add("CurrentUser")
                    liStart.SubItems.Add(Environment.GetFolderPath(Environment.SpecialFolder.Startup) + "\Disabled\" + Lnks(i))
                    liStart.Checked = False
                End If
            End With
        Next

        '****** AllUsers Startup Folder lnks**********
        CommonPath = CStr(Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders").GetValue("Common Start Menu"))


        FindFiles("*", CommonPath + "\Programs\Startup\", stLnks)
        For i As Integer = 0 To stLnks.Length - 1
            If stLnks(i) = "" Then Exit For
            ShellLinkTest.m_Shortcut = New ShellLinkTest.ShellShortcut(CommonPath + "\Programs\Startup\" + stLnks(i))
            With ShellLinkTest.m_Shortcut
                Dim liStart As ListViewItem
                If IO.File.Exists(.Path) Then
                    liStart = startList.Items.Add(stLnks(i))
                    liStart.Group() = liGPS
                    liStart.SubItems.Add(.Path)
                    liStart.SubItems.Add("AllUsers")
                    liStart.SubItems.Add(CommonPath + "\Programs\Startup\" + stLnks(i))
                    liStart.Checked = True
                End If
            End With
        Next


        '****** startupAllUsers\Disabled Folder lnks*******
        CommonPath = CStr(Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders").GetValue("Common Start Menu"))

        FindFiles("*", CommonPath & "\Programs\Startup\Disabled\", DisLnks)
        For i As Integer = 0 To DisLnks.Length - 1
            ' This is the last folder, so the first empty slot ends the whole function instead of
            ' just the loop.
            If DisLnks(i) = "" Then Exit Function
            ShellLinkTest.m_Shortcut = New ShellLinkTest.ShellShortcut(CommonPath + "\Programs\Startup\Disabled\" + DisLnks(i))
            With ShellLinkTest.m_Shortcut
                Dim liStart As ListViewItem
                If IO.File.Exists(.Path) Then
                    liStart = startList.Items.Add(DisLnks(i))
                    liStart.Group() = liGPS
                    liStart.ForeColor = Color.DarkGray
                    liStart.SubItems.Add(.Path)
                    liStart.SubItems.Add("AllUsers")
                    liStart.SubItems.Add(CommonPath + "\Programs\Startup\Disabled\" + DisLnks(i))
                    liStart.Checked = False
                End If
            End With
        Next

    End Function

    ''' <summary>
    ''' Records that the folder list has focus through the FolFocus flag.
    ''' </summary>
    Private Sub FolderList_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        FolFocus = True
    End Sub

    ''' <summary>
    ''' Stores the names (not paths) of the .lnk files in FilePath into FileNames from index 0
    ''' upward. Every other file is ignored. A missing or unreadable folder, or more than 101
    ''' shortcuts, throws an exception that is caught, leaving the array as filled so far.
    ''' </summary>
    Public Sub FindFiles(ByVal Ext As String, ByVal FilePath As String, ByRef FileNames() As String)
        Try
            Dim di As New IO.DirectoryInfo(FilePath)
            Dim aryFi As IO.FileInfo() = di.GetFiles()
            Dim fi As IO.FileInfo
            Dim num As Integer = 0
            'Dir Filenames in target
            For Each fi In aryFi
                If fi.Extension = ".lnk" Then
                    FileNames(num) = fi.Name
                    num += 1
                End If
            Next

        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Returns the path up to its second backslash and sets OsDrive to the part up to the first.
    ''' Example: "C:\Windows\system32" gives OsDrive "C:\" and returns "C:\Windows\". The input must
    ''' contain at least two backslashes; without them the whole path is returned.
    ''' </summary>
    Private Function GetOsDir(ByVal PathIn As String, ByRef OsDrive As String) As String
        Dim i As Integer = 0
        Dim Order As Char = "*"
        ' Mid is 1-based. The loop ends with i on the first backslash, so Mid(PathIn, 1, i)
        ' includes that backslash.
        Do While Order <> "\" And i <= Len(PathIn)
            i += 1
            Order = CChar(Mid(PathIn, i, 1))
        Loop
        OsDrive = Mid(PathIn, 1, i)
        Order = "*"
        ' Continues from the first backslash to the next one.
        Do While Order <> "\" And i <= Len(PathIn)
            i += 1
            Order = CChar(Mid(PathIn, i, 1))
        Loop
        Return Mid(PathIn, 1, i)
    End Function

    Public Function FileExists(ByVal mPath As String) As Boolean
        Return File.Exists(mPath)
    End Function

    ''' <summary>
    ''' Builds imlFolders from scratch and sets it as the list view's small image list. Each row's
    ''' ImageIndex is its position in that list. Rows whose column-1 path is not an existing file
    ''' get the icon of the system shell32.dll.
    ''' </summary>
    Public Function MyGetIcon(ByVal ListV As ListView, ByVal imlFolders As ImageList) As Object
        Dim Cnt As Integer
        Dim Res As IntPtr
        Dim MySmall As New ImageList
        Dim IconObj As Object
        Dim SFI As New SHFileInfo
        Cnt = 0
        MySmall.Dispose()
        imlFolders.Dispose()
        MySmall.ImageSize() = New Size(16, 16)
        MySmall.ColorDepth = ColorDepth.Depth32Bit

        On Error Resume Next

        Dim MyView = ListV
        MySmall.Images.Clear()
        imlFolders.Images.Clear()
        MyView.SmallImageList = imlFolders
        Cnt = 0
        For Each SelectedItem As ListViewItem In MyView.Items
            If File.Exists(ModGen.Stripper(SelectedItem.SubItems.Item(1).Text)) Then
                ' Cnt advances in both branches, so the image added for a row always sits at the
                ' index given to that row.
                Res = SHGetFileInfo(ModGen.Stripper(SelectedItem.SubItems.Item(1).Text), 0, SFI, Marshal.SizeOf(SFI), SHGFI_ICON Or SHGFI_SMALLICON)
                IconObj = Icon.FromHandle(SFI.hIcon)
                imlFolders.Images.Add(IconObj)
                ' The list keeps its own copy, so the shell's handle is freed.
                DestroyIcon(SFI.hIcon)
                SelectedItem.ImageIndex = Cnt
                Cnt += 1
            Else
                ' The Windows folder is derived from the system directory. "C:\Windows\system32"
                ' gives "C:\Windows\", and "system32\shell32.dll" is then appended to it.
                sysFileWin = GetOsDir(Environment.SystemDirectory, sysFileDrive)
                'shell32
                Res = SHGetFileInfo(sysFileWin + "system32\shell32.dll", 0, SFI, Marshal.SizeOf(SFI), SHGFI_ICON Or SHGFI_SMALLICON)
                IconObj = Icon.FromHandle(SFI.hIcon)
                imlFolders.Images.Add(IconObj)
                ' The list keeps its own copy, so the shell's handle is freed.
                DestroyIcon(SFI.hIcon)
                SelectedItem.ImageIndex = Cnt
                Cnt += 1
            End If
        Next
        MyView = Nothing
        IconObj = Icon.FromHandle(SFI.hIcon)
        MySmall.Images.Clear()
        Return IconObj

    End Function

#End Region   'Module

#Region "Disable Entry"

    ''' <summary>
    ''' Disables the startup registry entry in row SeliNdx. Column 3 names the hive, column 2 holds
    ''' the subkey, column 0 the value name and column 1 its data. The value is deleted from its
    ''' key, copied under HKCU\Software\&lt;program key&gt;\ + hive + subkey, and column 2 is
    ''' rewritten to that path so that later actions find the copy.
    ''' </summary>
    Public Sub Disable(ByVal wlist As ListView, ByVal SeliNdx As Integer)
        Dim rKey, rKeyU As RegistryKey
        Dim Selected As String

        With wlist
            Selected = wlist.Items(SeliNdx).SubItems.Item(3).Text

            ' The hive is matched by substring, so "HKEY_LOCAL_MACHINE" selects this branch and
            ' any text containing "USER" selects the later one.
            If InStr(Selected, "LOCAL_MACHINE") <> 0 Then
                rKeyU = Registry.LocalMachine
                ' A subkey path that already contains the program's key means the entry was
                ' already moved into HKCU, so that copy is opened under HKCU and deleted.
                If InStr(wlist.Items(SeliNdx).SubItems.Item(2).Text, "Startup Defender") <> 0 Then
                    rKeyU = Registry.CurrentUser
                    rKey = rKeyU.OpenSubKey(wlist.Items(SeliNdx).SubItems.Item(2).Text.ToString, True)
                    'Delete
                    If rKey IsNot Nothing Then
                        Try
                            rKey.DeleteValue(wlist.Items(SeliNdx).SubItems.Item(0).Text)

                        Catch ex As Exception
                            MsgBox("There was an error and the entry could not be removed", MsgBoxStyle.Exclamation)
                        End Try
                        rKey.Close()
                        'Create disabled Key
                        wlist.Items.Item(SeliNdx).SubItems.Item(2).Text = "Software\Startup Defender\" + Selected + wlist.Items(SeliNdx).SubItems.Item(2).Text.ToString
                        wlist.Items.Item(SeliNdx).ForeColor = Color.Gray
                        wlist.Update()
                    End If
                Else
                    ' Opens the original key for writing. Without rights to HKLM it returns
                    ' Nothing or throws, and in either case the value is not deleted.
                    rKey = rKeyU.OpenSubKey(wlist.Items(SeliNdx).SubItems.Item(2).Text.ToString, True)
                    'Delete
                    If rKey IsNot Nothing Then
                        Try
                            rKey.DeleteValue(wlist.Items(SeliNdx).SubItems.Item(0).Text)
                        Catch ex As Exception
                            MsgBox("There was an error and the entry could not be removed", MsgBoxStyle.Exclamation)
                        End Try
                        rKey.Close()
                    End If
                    'add Disabled DisabledKey
                    If ShellLinkTest.SaveEdit = False Then
                        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Startup Defender\" + Selected + wlist.Items(SeliNdx).SubItems.Item(2).Text.ToString, wlist.Items.Item(SeliNdx).SubItems.Item(0).Text, wlist.Items.Item(SeliNdx).SubItems.Item(1).Text)
                        wlist.Items.Item(SeliNdx).SubItems.Item(2).Text = "Software\Startup Defender\" + Selected + wlist.Items(SeliNdx).SubItems.Item(2).Text.ToString
                        wlist.Items.Item(SeliNdx).ForeColor = Color.Gray
                        wlist.Update()
                    End If
                End If
            End If

            If InStr(Selected, "USER") <> 0 Then
                ' "CURRENT" picks HKEY_CURRENT_USER. Any other user hive, for example
                ' "HKEY_USERS", opens under Registry.Users.
                If InStr(Selected, "CURRENT") <> 0 Then
                    rKeyU = Registry.CurrentUser
                Else : rKeyU = Registry.Users
                End If
                'Disable Key
                If InStr(wlist.Items(SeliNdx).SubItems.Item(2).Text, "Startup Defender") <> 0 Then
                    rKeyU = Registry.CurrentUser
                    ' Copies that were already moved always live in HKCU, whichever user hive the
                    ' row names.
                    rKey = rKeyU.OpenSubKey(wlist.Items(SeliNdx).SubItems.Item(2).Text.ToString, True)
                    If rKey IsNot Nothing Then
                        'Delete Entry (a copy already gone is no error)
                        rKey.DeleteValue(wlist.Items(SeliNdx).SubItems.Item(0).Text, False)
                        rKey.Close()
                    Else
                        MsgBox("There was an error and the entry could not be removed", MsgBoxStyle.Exclamation)
                    End If
                    wlist.Items.Item(SeliNdx).SubItems.Item(2).Text = "Software\Startup Defender\" + Selected + wlist.Items(SeliNdx).SubItems.Item(2).Text.ToString
                    wlist.Items.Item(SeliNdx).ForeColor = Color.Gray
                    wlist.Update()
                Else
                    'Delete
                    rKey = rKeyU.OpenSubKey(wlist.Items(SeliNdx).SubItems.Item(2).Text.ToString, True)
                    If rKey IsNot Nothing Then
                        Try
                            ' Without the False argument, DeleteValue throws when the value is
                            ' missing, which is reported here as a failed removal.
                            rKey.DeleteValue(wlist.Items(SeliNdx).SubItems.Item(0).Text)
                        Catch ex As Exception
                            MsgBox("There was an error and the entry could not be removed", MsgBoxStyle.Exclamation)
                        End Try
                        rKey.Close()
                    End If
                    'Disable
                    If ShellLinkTest.SaveEdit = False Then
                        ' The copy is written only after the original value has been deleted.
                        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Startup Defender\" + Selected + wlist.Items(SeliNdx).SubItems.Item(2).Text.ToString, wlist.Items.Item(SeliNdx).SubItems.Item(0).Text, wlist.Items.Item(SeliNdx).SubItems.Item(1).Text)
                        wlist.Items.Item(SeliNdx).SubItems.Item(2).Text = "Software\Startup Defender\" + Selected + wlist.Items(SeliNdx).SubItems.Item(2).Text.ToString
                        wlist.Items.Item(SeliNdx).ForeColor = Color.Gray
                        wlist.Update()
                    End If
                End If
            End If
        End With

    End Sub

#End Region  'Entry

End Class
