' Handles the startup-entry list on the main form: enabling, disabling and deleting entries,
' showing file details for the selected one, running it, searching for its name, and refilling the
' list. Selecting an item stores its index in SelIndex, and DeleteIt, EditInfo,
' RunProgramNowToolStripMenuItem_Click and startList_MouseUp all read that index.
' startList_ItemCheck acts only when startList_MouseUp has set MouseClicked and Loading is False,
' and RefreshAll keeps Loading True while it refills the list. The item's group picks the storage
' that gets changed: the Winlogon Shell value, an auto-block key's Enabled value, a startup-folder
' file, or a registry value. Column 3 holds the entry's file path or registry location.
Imports System.Management
Imports Microsoft.Win32
Imports System.Security
Imports System.Security.Permissions
Imports System.ServiceProcess
Imports System
Imports System.IO
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.VisualBasic.FileIO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs before the check state flips, so Checked here is the old state: False means the user is
    ''' ticking (enabling) the item and True means unticking (disabling) it. Nothing happens while
    ''' RestoreItem is True.
    ''' </summary>
    Private Sub startList_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles startList.ItemCheck
        If RestoreItem = True Then Exit Sub
        Try
            Dim username As String = Environment.UserName
            ' The all-users Start Menu folder is read from HKLM Shell Folders; its
            ' Programs\Startup subfolder is the shared startup folder used below.
            Dim ShellFolders As RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders")
            Dim path As String = CStr(ShellFolders.GetValue("Common Start Menu"))
            ShellFolders.Close()
            ' Loading guards against check changes made while the list is being filled, and
            ' MouseClicked limits changes to ones that follow a mouse click on the list, so
            ' programmatic check changes touch neither files nor registry.
            If Loading = False And MouseClicked = True Then
                Dim mygroup = startList.Items(e.Index).Group
                If mygroup.ToString = "Auto Block Programs" Then
                    If startList.Items(e.Index).Checked = False Then
                        ' Column 3 holds the HKLM subkey of the auto-block rule; ticking writes
                        ' Enabled "1" and unticking writes "0".
                        SaveSettingString(Microsoft.Win32.Registry.LocalMachine, startList.Items(e.Index).SubItems(3).Text, "Enabled", "1", Startup_Defender.SaveStringType.REG_SZ)
                        ' The list is filled again once the check has ended, since the item being
                        ' checked must still be in the list then.
                        BeginInvoke(New MethodInvoker(AddressOf RefreshAll))
                    Else
                        SaveSettingString(Microsoft.Win32.Registry.LocalMachine, startList.Items(e.Index).SubItems(3).Text, "Enabled", "0", Startup_Defender.SaveStringType.REG_SZ)
                        BeginInvoke(New MethodInvoker(AddressOf RefreshAll))
                    End If
                ElseIf mygroup.ToString = "Windows Shell - Registry Entries" Then
                    ' The command in column 1 is matched case-insensitively, so any entry
                    ' containing explorer.exe can never be toggled.
                    If InStr(LCase(startList.Items(e.Index).SubItems(1).Text), "explorer.exe") Then
                        MsgBox("This is the Windows shell if you disable it Windows may not work properly so the option to disable it is not available", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                    GetRootKeyAndPath(("My Computer\HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion\Winlogon\"), RootKey, strPath)
                    Dim ShellValue As String = GetSettingString(RootKey, strPath, "Shell")
                    Dim k As Integer
                    Dim Arry As String()
                    ' The Shell value is split on single spaces, so tokens are compared whole; l
                    ' ends up as the token count, e.g. "explorer.exe tool.exe" gives l = 2, and an
                    ' empty value gives one empty token, so l = 1.
                    Arry = ShellValue.Split(" ")
                    Dim l As Integer = 0
                    For k = 0 To Arry.GetUpperBound(0)
                        l += 1
                    Next k
                    If startList.Items(e.Index).Checked = False Then
                        ' Re-enabling appends the command to the Shell value and trims it, e.g.
                        ' "explorer.exe" plus "tool.exe" gives "explorer.exe tool.exe".
                        Dim OrigValue As String = ShellValue & " " & startList.Items(e.Index).SubItems(1).Text
                        My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion\Winlogon", "Shell", Trim(OrigValue))
                        Dim UserReg As Object
                        Dim objStartup As Object
                        UserReg = Microsoft.Win32.Registry.CurrentUser
                        ' The WinLog subkey under HKCU keeps disabled shell commands, one value
                        ' per command with the command as both name and data; re-enabling removes
                        ' that record. If the subkey is absent, nothing is removed.
                        objStartup = UserReg.OpenSubKey("Software\Startup Defender\WinLog", True)
                        If objStartup Is Nothing Then
                        Else
                            Try
                                objStartup.DeleteValue(startList.Items(e.Index).SubItems(1).Text)
                            Catch myerror As Exception
                                MsgBox("There was an error and the entry could not be removed", MsgBoxStyle.Exclamation)
                            End Try
                            objStartup.Close()
                        End If
                    Else
                        ' Disabling happens only when the Shell value has more than one token, so
                        ' a single-token Shell value is never emptied or rewritten.
                        If l <> 1 Then
                            If InStr(LCase(startList.Items(e.Index).SubItems(1).Text), "explorer.exe") Then
                            Else
                                ' The command is first recorded under WinLog so it can be listed
                                ' and re-enabled later.
                                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Startup Defender\WinLog", startList.Items(e.Index).SubItems(1).Text, startList.Items(e.Index).SubItems(1).Text)
                            End If
                            Dim NewVal As String = ""
                            Dim h As Integer
                            ' The Shell value is rebuilt without the entry's command. Each kept
                            ' token is appended, so the order stays: "a b c" with b removed
                            ' becomes "a c".
                            For h = 0 To Arry.GetUpperBound(0)
                                If Arry(h) = startList.Items(e.Index).SubItems(1).Text Then
                                Else
                                    NewVal = NewVal & " " & Arry(h)
                                End If
                            Next h
                            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion\Winlogon", "Shell", Trim(NewVal))
                        End If
                    End If
                Else
                    If startList.Items(e.Index).Checked = False Then
                        ' A full file path in column 3 (a drive, or "/" off Windows) marks a file in
                        ' a startup folder. Any other entry is a registry value and is handled by
                        ' ReEnable or Disable.
                        If IO.Path.IsPathRooted(startList.Items(e.Index).SubItems(3).Text) Then
                            ' A path that contains the current user name is treated as the
                            ' per-user startup folder; any other path as the all-users one.
                            If InStr(startList.Items(e.Index).SubItems(3).Text, username) Then
                                ' If a file with the same name is already in the startup folder,
                                ' the copy being enabled is deleted rather than moved over it;
                                ' otherwise it moves back, column 3 takes its new path and the
                                ' text turns black.
                                If System.IO.File.Exists(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Startup) & "\" & startList.Items(e.Index).Text) Then
                                    My.Computer.FileSystem.DeleteFile(startList.Items(e.Index).SubItems(3).Text)
                                Else
                                    My.Computer.FileSystem.MoveFile(startList.Items(e.Index).SubItems(3).Text, System.Environment.GetFolderPath(System.Environment.SpecialFolder.Startup) & "\" & startList.Items(e.Index).Text)
                                    startList.Items(e.Index).SubItems(3).Text = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Startup) & "\" & startList.Items(e.Index).Text
                                    startList.Items(e.Index).ForeColor = Color.Black
                                    startList.Update()
                                End If
                            Else
                                If System.IO.File.Exists(path & "\Programs\Startup\" & startList.Items(e.Index).Text) Then
                                    My.Computer.FileSystem.DeleteFile(startList.Items(e.Index).SubItems(3).Text)
                                Else
                                    My.Computer.FileSystem.MoveFile(startList.Items(e.Index).SubItems(3).Text, path & "\Programs\Startup\" & startList.Items(e.Index).Text)
                                    startList.Items(e.Index).SubItems(3).Text = path & "\Programs\Startup\" & startList.Items(e.Index).Text
                                    startList.Items(e.Index).ForeColor = Color.Black
                                    startList.Update()
                                End If
                            End If
                        Else
                            ReEnable(startList, e.Index)
                        End If
                    Else
                        If IO.Path.IsPathRooted(startList.Items(e.Index).SubItems(3).Text) Then
                            If InStr(startList.Items(e.Index).SubItems(3).Text, username) Then
                                ' Disabling moves the file into a Disabled subfolder of the same
                                ' startup folder, marks that folder hidden and greys the item. If
                                ' a file with that name is already in Disabled, the active file is
                                ' deleted instead.
                                If System.IO.File.Exists(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Startup) & "\Disabled\" & startList.Items(e.Index).Text) Then
                                    My.Computer.FileSystem.DeleteFile(startList.Items(e.Index).SubItems(3).Text)
                                Else
                                    My.Computer.FileSystem.MoveFile(startList.Items(e.Index).SubItems(3).Text, System.Environment.GetFolderPath(System.Environment.SpecialFolder.Startup) & "\Disabled\" & startList.Items(e.Index).Text)
                                    System.IO.File.SetAttributes((System.Environment.GetFolderPath(System.Environment.SpecialFolder.Startup) & "\Disabled\"), IO.FileAttributes.Hidden)
                                    startList.Items(e.Index).SubItems(3).Text = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Startup) & "\Disabled\" & startList.Items(e.Index).Text
                                    startList.Items(e.Index).ForeColor = Color.Gray
                                    startList.Update()
                                End If
                            Else
                                If System.IO.File.Exists(path & "\Programs\Startup\Disabled\" & startList.Items(e.Index).Text) Then
                                    My.Computer.FileSystem.DeleteFile(startList.Items(e.Index).SubItems(3).Text)
                                Else
                                    My.Computer.FileSystem.MoveFile(startList.Items(e.Index).SubItems(3).Text, path & "\Programs\Startup\Disabled\" & startList.Items(e.Index).Text)
                                    System.IO.File.SetAttributes((path & "\Programs\Startup\Disabled\"), IO.FileAttributes.Hidden)
                                    startList.Items(e.Index).SubItems(3).Text = path & "\Programs\Startup\Disabled\" & startList.Items(e.Index).Text
                                    startList.Items(e.Index).ForeColor = Color.Gray
                                    startList.Update()
                                End If
                            End If
                        Else
                            Disable(startList, e.Index)
                        End If
                    End If
                End If
                ' After any handled change, ListView1 and ListView3 are cleared and handed back to
                ' RecordReg and RecordStartMenu.
                ListView1.Items.Clear()
                ListView3.Items.Clear()
                RecordReg(ListView1)
                RecordStartMenu(ListView3)
            End If
            MouseClicked = False
        Catch myerror As Exception
            ' Any failure in the steps above lands here; the same two views are rebuilt and
            ' MouseClicked is cleared, so the next programmatic check change is ignored.
            MsgBox("Sorry there was an error and the action could not be completed.", MsgBoxStyle.Exclamation)
            ListView1.Items.Clear()
            ListView3.Items.Clear()
            RecordReg(ListView1)
            RecordStartMenu(ListView3)
            MouseClicked = False
        End Try
    End Sub

    Private Sub startList_ItemChecked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles startList.ItemChecked

    End Sub

    Private Sub startList_ItemMouseHover(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemMouseHoverEventArgs) Handles startList.ItemMouseHover

    End Sub

    ''' <summary>
    ''' MouseClicked is set before the Try, so it stays set even when SelIndex points at no item and
    ''' the lookup throws; that error is swallowed.
    ''' </summary>
    Private Sub startList_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles startList.MouseUp
        MouseClicked = True
        Try
            If Trim(startList.Items(SelIndex).SubItems(0).Text) = "" Then
                MsgBox("Select an item in the list below before pressing the Google button", MsgBoxStyle.Information)
                Exit Sub
            End If
            ' The first column of the selected item becomes the text GoogleIt searches for.
            GoogleItem = startList.Items(SelIndex).SubItems(0).Text
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Resolves a shortcut through the Shell32 COM objects: NameSpace opens the folder, ParseName
    ''' finds the file in it, and GetLink exposes the link whose Path is the target. Nothing here
    ''' catches errors, so a failure at any step reaches the caller.
    ''' </summary>
    Function getShortcutTarget(ByVal shortcutPath As String, ByVal shortcutName As String) As String

        Dim Shell As New Shell32.Shell
        Dim oFolder As Shell32.Folder
        Dim oFolderItem As Shell32.FolderItem
        Dim oLink As Shell32.ShellLinkObject

        oFolder = Shell.NameSpace(shortcutPath)

        oFolderItem = oFolder.ParseName(shortcutName)

        oLink = oFolderItem.GetLink

        Return oLink.Path

    End Function

    ''' <summary>
    ''' Fills the details panel for one item of the given list. A file that cannot be read throws
    ''' from GetVersionInfo, and the catch then shows "N/A" in every field and hides the icon.
    ''' </summary>
    Sub ReadInfo(ByVal wlist As System.Windows.Forms.ListView, ByVal SelIndex As Integer)
        Try
            Dim item
            Dim objIcon As System.Drawing.Icon
            ' The file to inspect comes from JustTheExe applied to the column 1 command; it is
            ' also kept in FileDirectory.
            item = JustTheExe(wlist.Items(SelIndex).SubItems(1).Text)
            FileDirectory = item
            Dim myFileVersionInfo As FileVersionInfo =
            FileVersionInfo.GetVersionInfo(item)
            objIcon = System.Drawing.SystemIcons.WinLogo
            TextBox1.Text = myFileVersionInfo.ProductName
            ' Each empty version field shows "N/A"; only ProductVersion is trimmed first, so a
            ' blank-only version also becomes "N/A".
            If TextBox1.Text = "" Then TextBox1.Text = "N/A"
            TextBox2.Text = myFileVersionInfo.ProductVersion
            If Trim(TextBox2.Text) = "" Then TextBox2.Text = "N/A"
            TextBox3.Text = myFileVersionInfo.LegalCopyright
            If TextBox3.Text = "" Then TextBox3.Text = "N/A"
            TextBox4.Text = myFileVersionInfo.Comments
            If TextBox4.Text = "" Then TextBox4.Text = "N/A"
            TextBox5.Text = myFileVersionInfo.CompanyName
            If TextBox5.Text = "" Then TextBox5.Text = "N/A"
            TextBox6.Text = myFileVersionInfo.OriginalFilename
            If TextBox6.Text = "" Then TextBox6.Text = "N/A"

            If System.IO.File.Exists(item) Then
                objIcon = System.Drawing.Icon.ExtractAssociatedIcon(CStr(item))
                ' The image list is cleared before the icon is added, so the new icon is always at
                ' index 0 for SProgIcon.
                LargeListView.Images.Clear()
                LargeListView.Images.Add(CStr(item), objIcon)
                SProgIcon.Image = LargeListView.Images(0)
                SProgIcon.Visible = True
            End If
            ' PictureBox5 shows for a ticked (enabled) item and PictureBox6 for an unticked one;
            ' exactly one is visible.
            If wlist.Items(SelIndex).Checked Then
                PictureBox5.Visible = True
                PictureBox6.Visible = False
            Else
                PictureBox5.Visible = False
                PictureBox6.Visible = True
            End If
        Catch ex As Exception
            TextBox1.Text = "N/A"
            TextBox2.Text = "N/A"
            TextBox3.Text = "N/A"
            TextBox4.Text = "N/A"
            TextBox5.Text = "N/A"
            TextBox6.Text = "N/A"
            LargeListView.Images.Clear()
            SProgIcon.Visible = False
        End Try
    End Sub

    Private Sub startList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles startList.SelectedIndexChanged
        ' With a selection, the first selected index becomes SelIndex and the item context menu is
        ' attached; with none, ContextMenuStrip3 is used instead.
        If startList.SelectedIndices.Count > 0 Then
            Dim SelIn = startList.SelectedIndices.Item(0)
            If SelIn >= 0 Then
                SelIndex = SelIn
                startList.ContextMenuStrip = ContextMenuStrip1
                ReadInfo(startList, SelIn)
            End If
        Else
            startList.ContextMenuStrip = ContextMenuStrip3
        End If
    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EditInfo()
    End Sub

    ''' <summary>
    ''' Removes the entry at SelIndex from the list that has focus: the search results in ListView5
    ''' if focused, otherwise startList.
    ''' </summary>
    Function DeleteIt()
        If ListView5.Focused Then
            wlist = ListView5
        Else
            wlist = startList
        End If
        Dim GroupName = wlist.Items(SelIndex).Group
        If GroupName.ToString = "Windows Shell - Registry Entries" Then
            If InStr(LCase(wlist.Items(SelIndex).SubItems(1).Text), "explorer.exe") Then
                MsgBox("This is the Windows shell if you delete it Windows may not work properly so the option to disable it is not available", MsgBoxStyle.Exclamation)
                Exit Function
            End If
            ' An unticked shell entry exists only as its record under WinLog, so deleting it
            ' removes that record; a ticked one is removed from the Shell value.
            If wlist.Items(SelIndex).Checked = False Then
                Dim UserReg As Object
                Dim objStartup As Object
                UserReg = Microsoft.Win32.Registry.CurrentUser
                objStartup = UserReg.OpenSubKey("Software\Startup Defender\WinLog", True)
                If objStartup Is Nothing Then
                Else
                    Try
                        objStartup.DeleteValue(wlist.Items(SelIndex).SubItems(1).Text)
                        objStartup.Close()
                    Catch myerror As Exception
                        MsgBox("There was an error and the entry could not be removed", MsgBoxStyle.Exclamation)
                    End Try
                End If
            Else
                    Dim OrigValue As String = ""
                    GetRootKeyAndPath(("My Computer\HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion\Winlogon\"), RootKey, strPath)
                    Dim ShellValue As String = GetSettingString(RootKey, strPath, "Shell")
                    Dim Arry As Object()
                    Arry = ShellValue.Split(" ")
                    Dim h As Object
                    ' Same filter as when disabling: the entry's command is dropped, and the
                    ' kept tokens stay in their order.
                    For h = 0 To Arry.GetUpperBound(0)
                        If Arry(h) = wlist.Items(SelIndex).SubItems(1).Text Then
                        Else
                            OrigValue = OrigValue & " " & Arry(h)
                        End If
                    Next h
                    My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion\Winlogon", "Shell", Trim(OrigValue))
            End If
            RefreshAll()
            ListView1.Items.Clear()
            RecordReg(ListView1)
        ElseIf GroupName.ToString = "Auto Block Programs" Then
            Try
                Dim MyRest As RegistryKey
                MyRest = Microsoft.Win32.Registry.LocalMachine
                ' For auto-block entries the whole HKLM subkey named in column 3 is passed to
                ' DeleteKey.
                DeleteKey(MyRest, wlist.Items(SelIndex).SubItems(3).Text)
            Catch myerror As Exception
                MsgBox("Error, unable to remove auto block entry.", MsgBoxStyle.Exclamation)
            End Try
                RefreshAll()
                ListView1.Items.Clear()
                RecordReg(ListView1)
        Else
            ' A rooted column 3 is a startup-folder file and is deleted only if it still exists;
            ' otherwise the value named in column 0 is deleted from the subkey in column 2.
            If IO.Path.IsPathRooted(wlist.Items(SelIndex).SubItems(3).Text) Then
                If System.IO.File.Exists(wlist.Items(SelIndex).SubItems(3).Text) Then
                    My.Computer.FileSystem.DeleteFile(wlist.Items(SelIndex).SubItems(3).Text)
                Else
                    MsgBox("File could not be removed", MsgBoxStyle.Exclamation)
                End If
            Else
                Dim WholeReg As String
                WholeReg = wlist.Items(SelIndex).SubItems(3).Text
                ' A key this account may not write is reported, and the list is read again.
                Try
                ' An unticked registry entry is always looked up under HKCU, whatever hive column
                ' 3 names.
                If wlist.Items(SelIndex).Checked = False Then
                    Dim UserReg As RegistryKey
                    Dim objStartup As RegistryKey
                    UserReg = Microsoft.Win32.Registry.CurrentUser
                    objStartup = UserReg.OpenSubKey(wlist.Items(SelIndex).SubItems(2).Text, True)
                    If objStartup Is Nothing Then
                        MsgBox("Error, unable to remove registry entry.", MsgBoxStyle.Exclamation)
                    Else
                        ' Passing False means a value that is already gone raises no error.
                        objStartup.DeleteValue(wlist.Items(SelIndex).SubItems(0).Text, False)
                        objStartup.Close()
                    End If
                Else
                    ' For a ticked entry the hive comes from substrings of column 3, tested in
                    ' order; "HKEY_CURRENT_USER\..." matches the first test, and text matching
                    ' none of the three deletes nothing.
                    If InStr(WholeReg, "CURRENT") Then
                        Dim UserReg As RegistryKey
                        Dim objStartup As RegistryKey
                        UserReg = Microsoft.Win32.Registry.CurrentUser
                        objStartup = UserReg.OpenSubKey(wlist.Items(SelIndex).SubItems(2).Text, True)
                        If objStartup Is Nothing Then
                            MsgBox("Error, unable to remove registry entry.", MsgBoxStyle.Exclamation)
                        Else
                            objStartup.DeleteValue(wlist.Items(SelIndex).SubItems(0).Text, False)
                            objStartup.Close()
                        End If
                    ElseIf InStr(WholeReg, "MACHINE") Then
                        Dim UserReg As RegistryKey
                        Dim objStartup As RegistryKey
                        UserReg = Microsoft.Win32.Registry.LocalMachine
                        objStartup = UserReg.OpenSubKey(wlist.Items(SelIndex).SubItems(2).Text, True)
                        If objStartup Is Nothing Then
                            MsgBox("Error, unable to remove registry entry.", MsgBoxStyle.Exclamation)
                        Else
                            objStartup.DeleteValue(wlist.Items(SelIndex).SubItems(0).Text, False)
                            objStartup.Close()
                        End If
                    ElseIf InStr(WholeReg, "HKEY_USER") Then
                        Dim UserReg As RegistryKey
                        Dim objStartup As RegistryKey
                        UserReg = Microsoft.Win32.Registry.Users
                        objStartup = UserReg.OpenSubKey(wlist.Items(SelIndex).SubItems(2).Text, True)
                        If objStartup Is Nothing Then
                            MsgBox("Error, unable to remove registry entry.", MsgBoxStyle.Exclamation)
                        Else
                            objStartup.DeleteValue(wlist.Items(SelIndex).SubItems(0).Text, False)
                            objStartup.Close()
                        End If
                    End If
                End If
                Catch myerror As Exception
                    MsgBox("Error, unable to remove registry entry.", MsgBoxStyle.Exclamation)
                End Try
            End If
            ' After deletion the list and both views are rebuilt.
            RefreshAll()
            ListView1.Items.Clear()
            RecordReg(ListView1)
            ListView3.Items.Clear()
            RecordStartMenu(ListView3)

            ' With search text in TextBox10, the results list is brought forward and FindEntry
            ' runs again with that text; otherwise startList is shown and refilled.
            If TextBox10.Text <> "" Then
                startList.SendToBack()
                ListView5.BringToFront()
                FindEntry(TextBox10.Text)
                imlSmall.Images.Clear()
                MyGetIcon(ListView5, imlSmall)
            Else
                startList.BringToFront()
                ListView5.SendToBack()
                RefreshAll()
            End If
        End If
    End Function

    Private Sub DeleteToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem1.Click
        DeleteIt()
    End Sub

    Private Sub EditToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EditInfo()
    End Sub

    Private Sub RunProgramNowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RunProgramNowToolStripMenuItem.Click
        If ListView5.Focused Then
            wlist = ListView5
        Else
            wlist = startList
        End If
        Try
            If Trim(wlist.Items(SelIndex).Text) = "" Then Exit Sub
            ' Runs the column 1 command in a normal window without focus and returns at once; an
            ' item with a blank name runs nothing.
            Shell(wlist.Items(SelIndex).SubItems(1).Text, AppWinStyle.NormalNoFocus, False)
        Catch ex As Exception
            MsgBox("FIle could not be run", MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds startList from each source in a fixed order: GetLM, GetCU, auto-block rules,
    ''' disabled entries, then startup folders. Icons are loaded only after all items exist.
    ''' </summary>
    Sub RefreshAll()
        startList.Items.Clear()
        ' Loading stays True until the end so startList_ItemCheck ignores the check states set
        ' while items are added; BeginUpdate and EndUpdate hold off repainting until the list is
        ' complete.
        Loading = True
        startList.BeginUpdate()
        GetLM()
        GetCU()
        GetAutoBlocked()
        GetDisabled("Software\Startup Defender")
        GetStartup()
        imlSmall.Images.Clear()
        MyGetIcon(startList, imlSmall)
        startList.EndUpdate()
        startList.Update()
        Loading = False
    End Sub

    ''' <summary>
    ''' Fills startList from GetLM, GetCU and the disabled entries only, without auto-block rules or
    ''' startup folders, and without suspending repainting.
    ''' </summary>
    Sub DoLoad()
        startList.Items.Clear()
        imlSmall.Images.Clear()
        Loading = True
        GetLM()
        GetCU()
        GetDisabled("Software\Startup Defender")
        MyGetIcon(startList, imlSmall)
        Loading = False
    End Sub

    Private Sub refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles refreshit.Click
        ' While TextBox10 holds search text, the button does nothing, so the search results are
        ' not replaced.
        If Trim(TextBox10.Text) <> "" Then Exit Sub
        RefreshAll()
    End Sub

    Sub GoogleIt(ByVal GWhat As String)
        ' The query is percent-encoded first, e.g. "my app.exe" becomes "my%20app.exe". Off
        ' Windows, OpenedOnDesktop opens the search; on Windows the URL goes to Process.Start
        ' instead.
        If OpenedOnDesktop("http://www.google.com.au/search?q=" & Uri.EscapeDataString(GWhat)) Then Exit Sub
        System.Diagnostics.Process.Start("http://www.google.com.au/search?q=" & Uri.EscapeDataString(GWhat))
    End Sub

    ''' <summary>
    ''' Off Windows a URL or folder goes to the desktop's opener, xdg-open, as its one argument,
    ''' and True is returned. On Windows nothing is done.
    ''' </summary>
    Function OpenedOnDesktop(ByVal Target As String) As Boolean
        If Environment.OSVersion.Platform <> PlatformID.Unix Then Return False
        Process.Start("xdg-open", """" & Target & """")
        Return True
    End Function

    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The flags are set before ShellLinkTest opens so it starts as an add, not an edit.
        NewEntry = True
        EditEntry = False
        AddEntry()
    End Sub

    ''' <summary>
    ''' Prepares ShellLinkTest to edit the item at SelIndex by setting the edit flags, the type
    ''' "registry", the list and the index. Nothing opens unless that item is selected.
    ''' </summary>
    Sub EditInfo()
        NewEntry = False
        EditEntry = True
        If Trim(startList.Items(SelIndex).Selected) Then
            StartupType = "registry"
            PassList = startList
            PassIndex = SelIndex
            ShellLinkTest.Show()
        End If
    End Sub

    Sub AddEntry()
        ShellLinkTest.Show()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ' The tray icon is hidden first because End stops the process at once and gives the icon
        ' no other chance to be removed.
        NotifyIcon1.Visible = False
        End
    End Sub

    Private Sub StopMonitoringToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopMonitoringToolStripMenuItem.Click
        ' The tray icon is loaded from stop.ico in the program folder; clearing Monitoring and
        ' disabling Timer1 stops the monitoring checks.
        NotifyIcon1.Icon = New Icon(Application.StartupPath & "\stop.ico")
        NotifyIcon1.Text = "Monitoring of startup locations has stopped.."
        ToolStripStatusLabel1.Text = "Monitoring of startup locations has stopped..."
        Monitoring = False
        Timer1.Enabled = False
    End Sub

    Private Sub PauseMonitorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Opens the MonitorWin form.
        MonitorWin.Show()
    End Sub


End Class
