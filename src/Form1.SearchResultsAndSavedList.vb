' Lets the user switch startup entries on and off from ListView5. Depending on the row's group,
' ticking or unticking a row changes one of four things: an Enabled flag for an auto-block entry,
' a token in the Winlogon Shell value, a file moved between a Startup folder and its hidden
' Disabled subfolder, or a registry entry passed to ReEnable or Disable. After each change
' ListView1 and ListView3 are cleared and rebuilt through RecordReg and RecordStartMenu. The
' shared MouseClicked flag is set on mouse-up and cleared at the end of ItemCheck, so a check
' change acts only after a click and while Loading is False. Button1 applies the same restore
' logic to every checked row of startList. IconHandler fills image lists with shell icons and
' remembers each added key, so repeated requests return the existing image index.
Imports System.Security.Cryptography
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Text.RegularExpressions
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Button2 As System.Windows.Forms.Button

    ''' <summary>
    ''' Set to True by ListView5_MouseUp and back to False at the end of ItemCheck and in each pass
    ''' of Button1's loop; ItemCheck does nothing unless this is True.
    ''' </summary>
    Public MouseClicked As Boolean
    ''' <summary>
    ''' Field layout of the Win32 SHFILEINFO structure, with the display name and type name
    ''' marshalled inline as fixed strings of 260 and 80 characters.
    ''' </summary>
    Private Structure SHFileInfo
        Public hIcon As IntPtr ' : icon
        Public iIcon As Integer ' : icon index
        Public dwAttributes As Integer ' : SFGAO_ flags
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=260)> Public szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=80)> Public szTypeName As String
    End Structure
    ''' <summary>
    ''' Sequential layout so the fields marshal in declaration order, as ShellExecuteEx reads them;
    ''' the Win32 call expects cbSize to hold the structure's size.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Private Class SHELLEXECUTEINFO
        Public cbSize As Integer
        Public fMask As Integer
        Public hwnd As Integer
        <MarshalAs(UnmanagedType.LPWStr), VBFixedString(255)> Public lpVerb As String = ""
        <MarshalAs(UnmanagedType.LPWStr), VBFixedString(255)> Public lpFile As String = ""
        <MarshalAs(UnmanagedType.LPWStr), VBFixedString(255)> Public lpParameters As String = ""
        <MarshalAs(UnmanagedType.LPWStr), VBFixedString(255)> Public lpDirectory As String = ""
        Public nShow As Integer
        Public hInstApp As Integer
        Public lpIDList As Integer
        Public lpClass As String
        Public hkeyClass As Integer
        Public dwHotKey As Integer
        Public hIcon As Integer
        Public hProcess As Integer
    End Class
    Private Enum BanType
        CloseMainWindow
        Kill
    End Enum
    ''' <summary>
    ''' Inside ItemCheck the row's Checked property still holds the state from before the click, so
    ''' Checked = False means the row is being ticked (enable) and True means it is being unticked
    ''' (disable).
    ''' </summary>
    Private Sub ListView5_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ListView5.ItemCheck
        Dim UserName As String = Environment.UserName
        Dim CommonStartFolder As String
        ' The Common Start Menu folder read here is the base for the common Startup and
        ' Startup\Disabled paths used below.
        Dim ShellFolders As RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders")
        CommonStartFolder = ShellFolders.GetValue("Common Start Menu")
        ShellFolders.Close()
        Dim CheckCount As Integer

        ' Outside loading and without a preceding mouse-up, nothing changes on disk or in the
        ' registry; only the flag reset at the end runs.
        If Loading = False And MouseClicked = True Then

            ' The group caption picks the kind of entry; any group other than the two named ones
            ' is treated as a startup-folder file or a registry entry.
            Select Case ListView5.Items(e.Index).Group.ToString()
                Case "Auto Block Programs"
                    ' The key path in column 3 is under HKLM, and its Enabled value becomes "1"
                    ' when the row is ticked and "0" when it is unticked; RefreshAll then redraws.
                    If ListView5.Items(e.Index).Checked = False Then
                        SaveSettingString(Registry.LocalMachine, ListView5.Items(e.Index).SubItems(3).Text, "Enabled", "1", SaveStringType.REG_SZ)
                        RefreshAll()
                    Else
                        SaveSettingString(Registry.LocalMachine, ListView5.Items(e.Index).SubItems(3).Text, "Enabled", "0", SaveStringType.REG_SZ)
                        RefreshAll()
                    End If
                Case "Windows Shell - Registry Entries"
                    ' Any command containing explorer.exe, in any letter case, cannot be toggled;
                    ' Exit Sub leaves before the list refresh and before MouseClicked is reset.
                    If InStr(LCase(ListView5.Items(e.Index).SubItems(1).Text), "explorer.exe") Then
                        MsgBox("This is the Windows shell if you disable it Windows may not work properly so the option to disable it is not available", vbExclamation)
                        Exit Sub
                    Else


                        ' The Winlogon key path is handed to GetRootKeyAndPath together with
                        ' RootKey and strPath, which the next line then reads the Shell value
                        ' from.
                        GetRootKeyAndPath("My Computer\HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion\Winlogon\", RootKey, strPath)
                        Dim OldEntry As String
                        OldEntry = GetSettingString(RootKey, strPath, "Shell", False)
                        Dim CheckTasks() As String
                        Dim GetTasks As Integer
                        CheckCount = 0

                        ' The value is split on single spaces, so CheckCount ends as the token
                        ' count: "explorer.exe app.exe" gives 2, and an empty value gives 1. A
                        ' command whose path contains spaces counts as several tokens.
                        CheckTasks = OldEntry.Split(" ")
                        For GetTasks = 0 To CheckTasks.GetUpperBound(0)
                            CheckCount = CheckCount + 1
                        Next

                        ' When ticking, the command from column 1 is appended after a space and
                        ' the result is trimmed: "explorer.exe" plus "app.exe" gives "explorer.exe
                        ' app.exe".
                        If ListView5.Items(e.Index).Checked = False Then
                            Dim NewEntry As String
                            NewEntry = (OldEntry & " " & ListView5.Items(e.Index).SubItems(1).Text)
                            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion\Winlogon", "Shell", Trim(NewEntry))

                            Dim AddHiddenMem As Object
                            AddHiddenMem = Registry.CurrentUser
                            Dim findkey As Object
                            ' Opened writable so that DeleteValue can run; when the WinLog key
                            ' does not exist, the result is Nothing and no copy is removed.
                            findkey = AddHiddenMem.OpenSubKey("Software\Startup Defender\WinLog", True)

                            If findkey Is Nothing Then
                            Else
                                Try
                                    ' The value name is the command text itself, the same name the
                                    ' unticking branch writes.
                                    findkey.DeleteValue(ListView5.Items(e.Index).SubItems(1).Text)

                                Catch ex As Exception
                                    MsgBox("There was an error and the entry could not be removed", vbExclamation)

                                End Try
                                findkey.Close()
                            End If

                        Else

                            ' The Shell value is rewritten only when it holds more than one token,
                            ' so a single remaining shell is never removed, though the row's tick
                            ' still clears.
                            If Not CheckCount = 1 Then

                                If InStr(LCase(ListView5.Items(e.Index).SubItems(1).Text), "explorer.exe") Then

                                Else
                                    ' Unless the command contains explorer.exe, it is recorded
                                    ' under HKCU WinLog, with the command text as both name and
                                    ' data; ticking the row again deletes this copy.
                                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Startup Defender\WinLog", ListView5.Items(e.Index).SubItems(1).Text, ListView5.Items(e.Index).SubItems(1).Text)

                                End If

                                Dim NewEntry As String
                                NewEntry = ""

                                For GetTasks = 0 To CheckTasks.GetUpperBound(0)

                                    ' The token that is the command in column 1 is dropped.
                                    ' Appending keeps the order: "a b c" with b removed becomes
                                    ' " a c" and then "a c" after Trim.
                                    If CheckTasks(GetTasks) = ListView5.Items(e.Index).SubItems(1).Text Then
                                    Else
                                        NewEntry = NewEntry & " " & CheckTasks(GetTasks)
                                    End If

                                Next
                                ' The rebuilt, trimmed list replaces the Shell value in one write.
                                My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion\Winlogon", "Shell", Trim(NewEntry))

                            End If
                        End If

                    End If

                Case Else

                    If ListView5.Items(e.Index).Checked = False Then
                        ' A full file path in column 3 marks a startup-folder file; anything else is
                        ' a registry entry handled by ReEnable or Disable.
                        If IO.Path.IsPathRooted(ListView5.Items(e.Index).SubItems(3).Text) Then
                            If InStr(ListView5.Items(e.Index).SubItems(3).Text, UserName) Then
                                ' If a file with the same name already sits in Startup, the copy
                                ' at column 3 is deleted instead of moved, and the row's path and
                                ' colour stay as they were.
                                If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\" & ListView5.Items(e.Index).Text) Then
                                    My.Computer.FileSystem.DeleteFile(ListView5.Items(e.Index).SubItems(3).Text)
                                Else
                                    ' After the move, column 3 is pointed at the new location and
                                    ' the row turns black, so the next toggle moves the file from
                                    ' the right place.
                                    My.Computer.FileSystem.MoveFile(ListView5.Items(e.Index).SubItems(3).Text, Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\" & ListView5.Items(e.Index).Text)
                                    ListView5.Items(e.Index).SubItems(3).Text = Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\" & ListView5.Items(e.Index).Text
                                    ListView5.Items(e.Index).ForeColor = Color.Black
                                    ListView5.Update()

                                End If
                            Else
                                ' This is the same delete-or-move rule as in the per-user branch,
                                ' applied to the common Startup folder.
                                If File.Exists(CommonStartFolder & "\Programs\Startup\" & ListView5.Items(e.Index).Text) Then
                                    My.Computer.FileSystem.DeleteFile(ListView5.Items(e.Index).SubItems(3).Text)

                                Else
                                    My.Computer.FileSystem.MoveFile(ListView5.Items(e.Index).SubItems(3).Text, CommonStartFolder & "\Programs\Startup\" & ListView5.Items(e.Index).Text)
                                    ListView5.Items(e.Index).SubItems(3).Text = CommonStartFolder & "\Programs\Startup\" & ListView5.Items(e.Index).Text
                                    ListView5.Items(e.Index).ForeColor = Color.Black
                                    ListView5.Update()
                                End If
                            End If
                        Else

                            ' Non-file rows are re-enabled by ReEnable, which is given the list
                            ' and the row index.
                            ReEnable(ListView5, e.Index)

                        End If
                    Else
                        If IO.Path.IsPathRooted(ListView5.Items(e.Index).SubItems(3).Text) Then
                            If InStr(ListView5.Items(e.Index).SubItems(3).Text, UserName) Then
                                ' A same-named file already in Disabled causes the live copy to be
                                ' deleted rather than moved.
                                If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\Disabled\" & ListView5.Items(e.Index).Text) Then
                                    My.Computer.FileSystem.DeleteFile(ListView5.Items(e.Index).SubItems(3).Text)

                                Else
                                    My.Computer.FileSystem.MoveFile(ListView5.Items(e.Index).SubItems(3).Text, Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\Disabled\" & ListView5.Items(e.Index).Text)
                                    ' This sets the Disabled folder's attributes to Hidden alone,
                                    ' replacing any others it had.
                                    File.SetAttributes(Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\Disabled\", FileAttributes.Hidden)
                                    ListView5.Items(e.Index).SubItems(3).Text = Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\Disabled\" & ListView5.Items(e.Index).Text
                                    ' Grey marks the row as disabled; column 3 now holds the path
                                    ' inside Disabled.
                                    ListView5.Items(e.Index).ForeColor = Color.Gray
                                    ListView5.Update()

                                End If
                            Else
                                If File.Exists(CommonStartFolder & "\Programs\Startup\Disabled\" & ListView5.Items(e.Index).Text) Then
                                    My.Computer.FileSystem.DeleteFile(ListView5.Items(e.Index).SubItems(3).Text)

                                Else
                                    My.Computer.FileSystem.MoveFile(ListView5.Items(e.Index).SubItems(3).Text, CommonStartFolder & "\Programs\Startup\Disabled\" & ListView5.Items(e.Index).Text)
                                    ' This applies the same hiding and row update as in the
                                    ' per-user branch, for the common Startup\Disabled folder.
                                    File.SetAttributes(CommonStartFolder & "\Programs\Startup\Disabled\", FileAttributes.Hidden)
                                    ListView5.Items(e.Index).SubItems(3).Text = CommonStartFolder & "\Programs\Startup\Disabled\" & ListView5.Items(e.Index).Text
                                    ListView5.Items(e.Index).ForeColor = Color.Gray
                                    ListView5.Update()
                                End If

                            End If
                        Else

                            ' Non-file rows are handed to Disable, which is given the list and the
                            ' row index.
                            Disable(ListView5, e.Index)

                        End If
                    End If

            End Select
            ' Both lists are rebuilt from scratch after every handled change, so they reflect what
            ' is now on disk and in the registry.
            ListView1.Items.Clear()
            ListView3.Items.Clear()
            RecordReg(ListView1)
            RecordStartMenu(ListView3)
        End If

        ' Resetting the flag makes the next ItemCheck wait for a new mouse-up.
        MouseClicked = False

    End Sub

    ''' <summary>
    ''' Besides arming MouseClicked, this sets GoogleItem from the row's first column, which is what
    ''' the two Google toolbar buttons search for.
    ''' </summary>
    Private Sub ListView5_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView5.MouseUp
        MouseClicked = True

        ' SelIndex comes from the last selection in ListView5, and GoogleItem is read from
        ' ListView5 at that index; an out-of-range index is swallowed and GoogleItem keeps its old
        ' value.
        Try
            If Trim(ListView5.Items(SelIndex).SubItems(0).Text) = "" Then
                MsgBox("Select an item in the list below before pressing the Google button", vbInformation)
                Exit Sub
            Else


                GoogleItem = ListView5.Items.Item(SelIndex).SubItems(0).Text

            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' With nothing selected, ContextMenuStrip3 is attached and the handler returns; otherwise the
    ''' first selected index is stored in SelIndex, ContextMenuStrip1 is attached, and ReadInfo
    ''' shows that row's details.
    ''' </summary>
    Private Sub ListView5_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListView5.SelectedIndexChanged
        If ListView5.SelectedIndices.Count <= 0 Then
            ListView5.ContextMenuStrip = ContextMenuStrip3
            Exit Sub
        End If

        ' Held as Object, so the comparison and the assignment below are resolved at run time.
        Dim idx As Object = ListView5.SelectedIndices.Item(0)

        If idx >= 0 Then
            SelIndex = idx
            ListView5.ContextMenuStrip = ContextMenuStrip1
            ReadInfo(ListView5, idx)
        End If
    End Sub

    ''' <summary>
    ''' This runs the same action as the Edit Entry menu item by clicking it.
    ''' </summary>
    Private Sub ToolStripButton30_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton30.Click
        EditEntryToolStripMenuItem.PerformClick()
    End Sub

    ''' <summary>
    ''' The caption records the next action, so clicks alternate between ticking and clearing every
    ''' startList row; a caption other than the two shown does nothing.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        startList.MultiSelect = True

        Select Case Button2.Text
            Case "Select All"
                For Each item As ListViewItem In startList.Items
                    item.Checked = True
                Next
                Button2.Text = "Deselect All"
            Case "Deselect All"
                For Each item As ListViewItem In startList.Items
                    item.Checked = False
                Next
                Button2.Text = "Select All"
        End Select

    End Sub

    ''' <summary>
    ''' Each ticked row in startList is restored in turn: files go back into a Startup folder,
    ''' registry rows are written back to their own key, and all other rows go to ReEnable.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        Dim CommonStartFolder As String
        Dim UserName As String

        For Each item As ListViewItem In startList.Items
            If item.Checked = True Then
                UserName = Environment.UserName
                ' The Common Start Menu path is re-read from HKLM for every ticked row.
                CommonStartFolder = My.Computer.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders").GetValue("Common Start Menu")


                If Loading = False Then
                    MsgBox(startList.Items.Item(item.Index).SubItems(3).Text)
                    ' Rooted paths use the same delete-or-move rule as ticking a file row in
                    ' ListView5, choosing the per-user or common Startup folder by the user name
                    ' in the path.
                    If IO.Path.IsPathRooted(startList.Items.Item(item.Index).SubItems(3).Text) Then
                        If InStr(startList.Items.Item(item.Index).SubItems(3).Text, UserName) Then
                            If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\" & startList.Items.Item(item.Index).Text) Then
                                My.Computer.FileSystem.DeleteFile(startList.Items.Item(item.Index).SubItems(3).Text)

                            Else
                                My.Computer.FileSystem.MoveFile(startList.Items.Item(item.Index).SubItems(3).Text, Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\" & startList.Items.Item(item.Index).Text)
                                startList.Items.Item(item.Index).SubItems(3).Text = Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\" & startList.Items.Item(item.Index).Text
                                startList.Items.Item(item.Index).ForeColor = Color.Black
                                startList.Update()
                            End If
                        Else
                            If File.Exists(CommonStartFolder & "\Programs\Startup\" & startList.Items.Item(item.Index).Text) Then
                                My.Computer.FileSystem.DeleteFile(startList.Items.Item(item.Index).SubItems(3).Text)

                            Else
                                My.Computer.FileSystem.MoveFile(startList.Items.Item(item.Index).SubItems(3).Text, CommonStartFolder & "\Programs\Startup\" & startList.Items.Item(item.Index).Text)
                                startList.Items.Item(item.Index).SubItems(3).Text = CommonStartFolder & "\Programs\Startup\" & startList.Items.Item(item.Index).Text
                                startList.Items.Item(item.Index).ForeColor = Color.Black
                                startList.Update()
                            End If
                        End If


                    ElseIf InStr(item.SubItems(3).Text, "HKEY_") = 1 And InStr(item.SubItems(2).Text, "Startup Defender") = 0 Then
                        ' A row saved while enabled holds its own key: its saved command goes back
                        ' there, and a disabled copy of it, if any, is removed.
                        GetRootKeyAndPath("My Computer\" & Replace(item.SubItems(3).Text, "HKEY_USER\", "HKEY_USERS\") & item.SubItems(2).Text, RootKey, strPath)
                        ' The value named by column 0 receives the command in column 1 as REG_SZ,
                        ' under the key formed from column 3's hive prefix and column 2's subkey,
                        ' for example "HKEY_CURRENT_USER\" followed by a Run key path.
                        SaveSettingString(RootKey, strPath, item.Text, item.SubItems(1).Text, SaveStringType.REG_SZ)
                        ' The disabled copy sits under HKCU\Software\Startup Defender\ followed by
                        ' the same hive and subkey text; with False, DeleteValue does not raise an
                        ' error when the value is absent.
                        Dim Copy As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Startup Defender\" & item.SubItems(3).Text & item.SubItems(2).Text, True)
                        If Not Copy Is Nothing Then Copy.DeleteValue(item.Text, False)
                    Else

                        ReEnable(startList, item.Index)

                    End If
                    ' The two lists are rebuilt once for each ticked row, not once after the loop.
                    ListView1.Items.Clear()
                    ListView3.Items.Clear()
                    RecordReg(ListView1)
                    RecordStartMenu(ListView3)
                End If
                MouseClicked = False

            End If
        Next
    End Sub

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button3.Click
        ' RestoreItem is cleared before ToolStripButton11 runs, so that handler sees it as False.
        RestoreItem = False
        ' Grows the list by 40 pixels and moves it to the top-left before running
        ' ToolStripButton11. A list already at top 60 keeps its height.
        If startList.Top <> 60 Then startList.Height = startList.Height + 40
        startList.Left = 0
        startList.Top = 60
        ToolStripButton11.PerformClick()
    End Sub

    Private Sub ToolStripButton33_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton33.Click
        ' GoogleItem is filled by ListView5_MouseUp; a blank or all-space value stops with a
        ' prompt before GoogleIt is called.
        If Trim(GoogleItem) = "" Then
            MsgBox("Select an item in the list below before pressing the Google button", vbInformation)
            Exit Sub
        Else
            GoogleIt(GoogleItem)

        End If

    End Sub

    Private Sub ToolStripButton32_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton32.Click
        ' This uses the same check and call as ToolStripButton33, reading the same GoogleItem
        ' field.
        If Trim(GoogleItem) = "" Then
            MsgBox("Select an item in the list below before pressing the Google button", vbInformation)
            Exit Sub
        Else
            GoogleIt(GoogleItem)

        End If

    End Sub

#Region "Icons"

    ''' <summary>
    ''' Each add appends one image to SmallImageList (and LargeImageList, when given) and one key to
    ''' ExtArray, so a key's position in ExtArray equals its image index when the lists are filled
    ''' only through this object.
    ''' </summary>
    Public Class IconHandler

        Private Declare Function ExtractIcon Lib "shell32.dll" (ByVal hIcon As IntPtr, ByVal lpszExeFileName As String, ByVal nIconIndex As Integer) As IntPtr
        Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

        ''' <summary>
        ''' Holds file names, extensions, or "folder", in the order their images were added.
        ''' </summary>
        Public ExtArray As New ArrayList

        Public Function AddIconByFile(ByVal Filename As String, ByVal IconIndex As Integer, ByRef SmallImageList As ImageList, Optional ByVal LargeImageList As ImageList = Nothing, Optional ByVal Generic As Boolean = False) As Integer
            ' Unless Generic is set, a file name already present returns its first index. With
            ' Generic, a new image is always added and the name is appended again, so later
            ' lookups still find the first entry.
            If Not Generic And ExtArray.IndexOf(Filename) >= 0 Then Return ExtArray.IndexOf(Filename) ' pas générique et déjà ajouté
            Dim ico As IntPtr
            ico = ExtractIcon(IntPtr.Zero, Filename, IconIndex) ' ajouter icone
            ' ExtractIcon yields 0 when the file has no icon at that index and 1 when the file is
            ' not an executable, DLL, or icon file; either case falls back to Shell32.dll icon 0.
            If ico.ToInt32 <= 1 Then ' si erreur alors icone d'erreur
                ico = ExtractIcon(IntPtr.Zero, "Shell32.dll", 0)
            End If
            Dim FileIcon As System.Drawing.Icon = System.Drawing.Icon.FromHandle(ico)
            SmallImageList.Images.Add(FileIcon)
            If Not LargeImageList Is Nothing Then LargeImageList.Images.Add(FileIcon)
            ' The handle is released only after both image lists have taken the icon;
            ' Icon.FromHandle does not own the handle, so it must be destroyed here.
            DestroyIcon(ico)
            ExtArray.Add(Filename)
            ' Returns the index of the image just added to the small list.
            Return SmallImageList.Images.Count - 1
        End Function

        ''' <summary>
        ''' The extension's default value under HKCR gives a class name, and that class's
        ''' DefaultIcon value gives "file,index": "C:\x\app.exe,2" yields file "C:\x\app.exe" and
        ''' index 2.
        ''' </summary>
        Public Function AddIconByExt(ByVal Ext As String, ByRef SmallImageList As ImageList, Optional ByVal LargeImageList As ImageList = Nothing) As Integer
            If ExtArray.IndexOf(Ext) >= 0 Then Return ExtArray.IndexOf(Ext) ' déjà ajouter
            Dim Ico As IntPtr
            Dim Filename As String
            Dim IconIndex As Integer
            Try
                Filename = Registry.ClassesRoot.OpenSubKey(Ext).GetValue("") ' récupérer informations pour l'icone
                Filename = Registry.ClassesRoot.OpenSubKey(Filename).OpenSubKey("DefaultIcon").GetValue("")
                IconIndex = Filename.Split(",")(1)
                Filename = Filename.Split(",")(0)
                Ico = ExtractIcon(IntPtr.Zero, Filename, IconIndex)
                SmallImageList.Images.Add(System.Drawing.Icon.FromHandle(Ico))
                If Not LargeImageList Is Nothing Then LargeImageList.Images.Add(System.Drawing.Icon.FromHandle(Ico))
            Catch ' toutes erreurs, utilisé l'icone d'erreur ( la premiére )
                Filename = "Shell32.dll"
                IconIndex = 0
                Ico = ExtractIcon(IntPtr.Zero, Filename, IconIndex)
                SmallImageList.Images.Add(System.Drawing.Icon.FromHandle(Ico))
                If Not LargeImageList Is Nothing Then LargeImageList.Images.Add(System.Drawing.Icon.FromHandle(Ico))
            End Try
            DestroyIcon(Ico)
            ' The extension is cached whether its own icon or the fallback was used, so later
            ' calls return the same index.
            ExtArray.Add(Ext)
            Return SmallImageList.Images.Count - 1
        End Function

        ''' <summary>
        ''' Adds Shell32.dll icon 3 and appends "folder" without a duplicate check, so each call
        ''' adds one more image.
        ''' </summary>
        Public Sub AddFolder(ByRef SmallImageList As ImageList, Optional ByVal LargeImageList As ImageList = Nothing)
            Dim Ico As IntPtr
            Ico = ExtractIcon(IntPtr.Zero, "Shell32.dll", 3)
            SmallImageList.Images.Add(System.Drawing.Icon.FromHandle(Ico))
            If Not LargeImageList Is Nothing Then LargeImageList.Images.Add(System.Drawing.Icon.FromHandle(Ico))
            DestroyIcon(Ico)
            ExtArray.Add("folder")
        End Sub
    End Class

#End Region

End Class
