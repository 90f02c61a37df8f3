' Lists programs that Windows starts from registry Run-type keys and from the Winlogon Shell
' value, shows them in startList groups, and copies entries to and from keys under
' HKEY_CURRENT_USER. Form1_Load ends the process if another copy is running, reads a stored
' registration flag, records start-menu and registry snapshots, starts Timer1 and refreshes.
' GetLM, GetCU and GetDisabled share one row layout: value name, command, key path and hive label
' in columns 0 to 3. RemoveEnabled, ReEnable and RemoveDisabled read those columns back by index.
' RootKey and strPath are shared scratch fields, so whichever method sets them last decides what
' the next registry call sees.
Imports Microsoft.Win32
Imports System.IO
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripButton32 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton33 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Shared scratch state. Each listing section hands RootKey and strPath to GetRootKeyAndPath
    ''' and then opens RootKey at strPath. ReEnable and RemoveEnabled overwrite strPath with a
    ''' derived key path, so no earlier value survives those calls.
    ''' </summary>
    Private RootKey As RegistryKey, strPath As String
    ''' <summary>
    ''' Set in Form1_Load: Registered from the stored registration string, Monitoring to True and
    ''' MainfrmShowTaskbar to False.
    ''' </summary>
    Public Registered, Monitoring, MainfrmShowTaskbar As Boolean
    Public wlist As System.Windows.Forms.ListView
    ''' <summary>
    ''' Filled from GetOsDir in Form1_Load. GetLM's Winlogon branch declares locals with the same
    ''' names, and they leave these fields unchanged.
    ''' </summary>
    Private sysFileWin As String
    Private sysFileDrive As String

    Friend WithEvents imlSmall As System.Windows.Forms.ImageList
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents startList As System.Windows.Forms.ListView
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ListView4 As System.Windows.Forms.ListView
    Friend WithEvents ListView3 As System.Windows.Forms.ListView
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox

    ''' <summary>
    ''' Message value for a session-end query, matched in WndProc.
    ''' </summary>
    Private Shared WM_QUERYENDSESSION As Integer = &H11

    ''' <summary>
    ''' On a session-end query the process is ended with End before the base handler runs, so the
    ''' hide-on-close handler in Form1_FormClosing cannot cancel the close and hold up logoff or
    ''' shutdown. Every other message goes to the base WndProc.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = WM_QUERYENDSESSION Then
            Application.Exit()
            Me.Close()
            End
        End If
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Adds the CS_DROPSHADOW class style so the window is created with a drop shadow; OR-ing keeps
    ''' the base class styles.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Const CS_DROPSHADOW As Int32 = &H20000
            Dim cp As CreateParams = MyBase.CreateParams
            cp.ClassStyle = cp.ClassStyle Or CS_DROPSHADOW
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' Hides the tray icon when the form really closes, so no stale icon stays in the notification
    ''' area after the process exits.
    ''' </summary>
    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.ShowIcon = False
        Me.NotifyIcon1.Visible = False
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing the window only hides it, and the process keeps running in the tray.
        e.Cancel = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' GetProcessesByName includes this process. With one running copy the array has one element,
    ''' UBound is 0 and the result is False; a second copy gives UBound 1 and True. Matching is by
    ''' process name alone, so any process with the same name counts.
    ''' </summary>
    Public Function PrevInstance() As Boolean
        If UBound(Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)) > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Order matters here. The second-instance check ends the process before any state is touched,
    ''' and the lists are cleared before RecordStartMenu and RecordReg fill ListView3 and ListView1.
    ''' Timer1 is enabled only after both snapshots exist, and RefreshAll runs last, after imlSmall
    ''' has been emptied.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If PrevInstance() Then End
        Me.Hide()
        startList.Height = startList.Height
        startList.Left = 0
        startList.Top = 60
        ' The key name carries the major version, e.g. version 2 reads "SOFTWARE\Drasara2", so
        ' each major version keeps its own flag. Registered is set only on an exact match with the
        ' stored string.
        Dim sKeyString As String = GetSettingString(Microsoft.Win32.Registry.CurrentUser, "SOFTWARE\Drasara" & My.Application.Info.Version.Major, "Registered", False)
        If sKeyString = "X11-15302" Then
            Registered = True
        Else
            Registered = False
        End If
        MainfrmShowTaskbar = False
        sysFileWin = GetOsDir(Environment.SystemDirectory, sysFileDrive)
        ToolStripStatusLabel1.Text = "Monitoring startup locations..."
        NotifyIcon1.Text = "Monitoring of startup locations.."
        Monitoring = True
        MonitorWin.RegBlock = False
        ListView1.Items.Clear()
        ListView3.Items.Clear()
        ListView4.Items.Clear()
        RecordStartMenu(ListView3)
        RecordReg(ListView1)
        Timer1.Enabled = True
        load_ban()
        imlSmall.Images.Clear()
        PictureBox5.Visible = False
        PictureBox6.Visible = True
        RefreshAll()
    End Sub

    ''' <summary>
    ''' Returns the product name from the file's version resource. A blank input, or a resource with
    ''' a blank product name, falls back to FileOnly of the path. Any failure returns "unknown",
    ''' e.g. a missing file makes GetVersionInfo throw FileNotFoundException.
    ''' </summary>
    Public Function GetFileVersion(ByVal FileDisc As String) As String
        Try
            If Trim(FileDisc) = "" Then
                GetFileVersion = FileOnly(FileDisc)
                Exit Function
            Else
                Dim VersionInfo As System.Diagnostics.FileVersionInfo = FileVersionInfo.GetVersionInfo(FileDisc)
                GetFileVersion = VersionInfo.ProductName
                If Trim(GetFileVersion) = "" Then GetFileVersion = FileOnly(FileDisc)
            End If
        Catch ex As Exception
            GetFileVersion = "unknown"
        End Try
    End Function

    ''' <summary>
    ''' Lists the AutoBlock filters in group 4; each subkey holds PathToFile, NameToFilter and
    ''' Enabled strings. These rows use column 1 for the file path, a blank column 2 and the
    ''' filter's key path in column 3, unlike the startup rows. A row is checked, and its name added
    ''' to ListBox1, only when Enabled is exactly "1", so "0" or "true" leave it unchecked. An
    ''' exception ends the loop silently and keeps the rows already added.
    ''' </summary>
    Public Sub GetAutoBlocked()
        ' Groups.Item(4) needs at least five groups on startList, or this line throws before the
        ' Try is reached.
        Dim StartupGroup As ListViewGroup = startList.Groups.Item(4)
        Dim lvitem As ListViewItem
        ' The 257-slot array is replaced by whatever GetAllKeys returns, so the size declared here
        ' has no effect.
        Dim FilterKeys(256) As Object
        ' ListBox1 is rebuilt on each call, but startList is not cleared here, so a repeated call
        ' adds the filter rows again.
        ListBox1.Items.Clear()
        GetRootKeyAndPath("My Computer\HKEY_LOCAL_MACHINE\SOFTWARE\Drasara\AutoBlock\", RootKey, strPath)
        FilterKeys = GetAllKeys(RootKey, strPath)
        Try
            Dim x As Integer
            For x = 0 To FilterKeys.GetUpperBound(0)
                Dim FilterPath As String
                Dim FilterName As String
                Dim FilterEnabled As String
                GetRootKeyAndPath("My Computer\HKEY_LOCAL_MACHINE\SOFTWARE\Drasara\AutoBlock\" + FilterKeys(x), RootKey, strPath)
                FilterPath = GetSettingString(RootKey, strPath, "PathToFile", False)
                FilterName = GetSettingString(RootKey, strPath, "NameToFilter", False)
                FilterEnabled = GetSettingString(RootKey, strPath, "Enabled", False)
                lvitem = startList.Items.Add(FilterName)
                lvitem.Group = StartupGroup
                Dim l As New ListViewItem.ListViewSubItem
                l.Text = FilterPath
                lvitem.SubItems.Add(l)
                lvitem.SubItems.Add("")
                lvitem.SubItems.Add("SOFTWARE\Drasara\AutoBlock\" + FilterKeys(x))
                If FilterEnabled = "1" Then
                    lvitem.Checked = True
                    ListBox1.Items.Add(FilterName)
                Else
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Adds every value under the machine-wide Run, RunOnce, RunOnceEx, RunServices and 32-bit Run
    ''' keys to group 0, and each token of the Winlogon Shell value to group 2. All rows are
    ''' checked, with the key path in column 2 and "HKEY_LOCAL_MACHINE\" in column 3. The sections
    ''' are independent: an absent key is skipped by its GoTo or Else branch, and On Error Resume
    ''' Next lets later sections run after a failure.
    ''' </summary>
    Private Function GetLM() As Integer
        On Error Resume Next
        Dim StartupGroup As ListViewGroup = startList.Groups.Item(0)
        GetRootKeyAndPath("My Computer\HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Run\", RootKey, strPath)
        Dim lvitem As ListViewItem
        Dim l As ListViewItem.ListViewSubItem
        ' The key is opened for reading only, which is all that listing needs. When the key is
        ' absent, Nothing is returned and the section is skipped.
        Dim Skey As Microsoft.Win32.RegistryKey = RootKey.OpenSubKey(strPath)
        Dim Svalue() As String
        ' Value names are read and the key is closed before the loop. Each command is then read
        ' again through GetSettingString, using the RootKey and strPath still set for this
        ' section.
        If Not Skey Is Nothing Then
            Svalue = Skey.GetValueNames
            Skey.Close()
        Else
            GoTo nextstep1
        End If
        Dim t As Integer
        ' An empty key gives an empty array whose GetUpperBound(0) is -1, so the loop body never
        ' runs.
        For t = 0 To Svalue.GetUpperBound(0)
            lvitem = startList.Items.Add(Svalue(t))
            lvitem.Checked = True
            l = New ListViewItem.ListViewSubItem
            l.Text = GetSettingString(RootKey, strPath, Svalue(t))
            lvitem.Group = StartupGroup
            lvitem.SubItems.Add(l)
            lvitem.SubItems.Add("SOFTWARE\Microsoft\Windows\CurrentVersion\Run")
            lvitem.SubItems.Add("HKEY_LOCAL_MACHINE\")
        Next t
nextstep1:
        GetRootKeyAndPath("My Computer\HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce\", RootKey, strPath)
        Skey = RootKey.OpenSubKey(strPath)
        If Not Skey Is Nothing Then
            Svalue = Skey.GetValueNames
            Skey.Close()
        Else
            GoTo Skip1
        End If
        For t = 0 To Svalue.GetUpperBound(0)
            lvitem = startList.Items.Add(Svalue(t))
            lvitem.Checked = True
            l = New ListViewItem.ListViewSubItem
            l.Text = GetSettingString(RootKey, strPath, Svalue(t))
            lvitem.Group = StartupGroup
            lvitem.SubItems.Add(l)
            lvitem.SubItems.Add("SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce")
            lvitem.SubItems.Add("HKEY_LOCAL_MACHINE\")
        Next t
Skip1:
        GetRootKeyAndPath("My Computer\HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnceEx\", RootKey, strPath)
        Skey = RootKey.OpenSubKey(strPath)
        If Not Skey Is Nothing Then
            Svalue = Skey.GetValueNames
            Skey.Close()
        Else
            GoTo Skip2
        End If
        For t = 0 To Svalue.GetUpperBound(0)
            lvitem = startList.Items.Add(Svalue(t))
            lvitem.Checked = True
            l = New ListViewItem.ListViewSubItem
            l.Text = GetSettingString(RootKey, strPath, Svalue(t))
            lvitem.Group = StartupGroup
            lvitem.SubItems.Add(l)
            lvitem.SubItems.Add("SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnceEx")
            lvitem.SubItems.Add("HKEY_LOCAL_MACHINE\")
        Next t
Skip2:
        GetRootKeyAndPath("My Computer\HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\RunServices\", RootKey, strPath)
        Skey = RootKey.OpenSubKey(strPath)
        If Not Skey Is Nothing Then
            Dim RunServicesValues() As String
            RunServicesValues = Skey.GetValueNames
            Skey.Close()
            For t = 0 To RunServicesValues.GetUpperBound(0)
                ' From here on, Items.Add gets the value's position as its second argument, which
                ' it uses as an image index into the list's image list.
                lvitem = startList.Items.Add(RunServicesValues(t), t)
                lvitem.Checked = True
                l = New ListViewItem.ListViewSubItem
                l.Text = GetSettingString(RootKey, strPath, RunServicesValues(t))
                lvitem.Group = StartupGroup
                lvitem.SubItems.Add(l)
                lvitem.SubItems.Add("SOFTWARE\Microsoft\Windows\CurrentVersion\RunServices")
                lvitem.SubItems.Add("HKEY_LOCAL_MACHINE\")
            Next t
        Else
            GoTo skip3
        End If
skip3:
        GetRootKeyAndPath("My Computer\HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion\Winlogon\", RootKey, strPath)
        Skey = RootKey.OpenSubKey(strPath)
        If Not Skey Is Nothing Then
            Dim WinlogonValues() As String
            WinlogonValues = Skey.GetValueNames
            Skey.Close()
            For t = 0 To WinlogonValues.GetUpperBound(0)
                ' Only the value named Shell, compared case-insensitively, is listed; other
                ' Winlogon values are passed over.
                If LCase(WinlogonValues(t)) = "shell" Then
                    Dim StartupGroupa As ListViewGroup = startList.Groups.Item(2)
                    Dim ShellValue As String = GetSettingString(RootKey, strPath, WinlogonValues(t))
                    ' The Shell value is split on single spaces, so each token, arguments
                    ' included, becomes its own row; "explorer.exe /x" gives two rows.
                    Dim keyMatch() As String = ShellValue.Split(" ")
                    Dim i As Integer
                    For i = 0 To keyMatch.GetUpperBound(0)
                        ' A token containing explorer.exe is shown as a path on the system root
                        ' drive: with a system directory of C:\Windows\System32 the root is "C:\",
                        ' and the path becomes "C:\Windows\explorer.exe". Other tokens keep the
                        ' raw token as the path and FileOnly of it as the name.
                        If InStr(LCase(keyMatch(i)), "explorer.exe") Then
                            Dim sysFileWin As String = Environment.SystemDirectory
                            Dim nFo As New DirectoryInfo(sysFileWin)
                            Dim sysFileDrive As String = nFo.Root.ToString
                            lvitem = startList.Items.Add(keyMatch(i), t)
                            lvitem.Checked = True
                            l = New ListViewItem.ListViewSubItem
                            l.Text = sysFileDrive & "Windows\" & keyMatch(i)
                            lvitem.Group = StartupGroupa
                            lvitem.SubItems.Add(l)
                            lvitem.SubItems.Add("SOFTWARE\Microsoft\Windows NT\CurrentVersion\Winlogon")
                            lvitem.SubItems.Add("HKEY_LOCAL_MACHINE\")
                        Else
                            lvitem = startList.Items.Add(FileOnly(keyMatch(i)), t)
                            lvitem.Checked = True
                            l = New ListViewItem.ListViewSubItem
                            l.Text = keyMatch(i)
                            lvitem.Group = StartupGroupa
                            lvitem.SubItems.Add(l)
                            lvitem.SubItems.Add("SOFTWARE\Microsoft\Windows NT\CurrentVersion\Winlogon")
                            lvitem.SubItems.Add("HKEY_LOCAL_MACHINE\")
                        End If
                    Next i
                Else
                End If
            Next t
        Else
            GoTo Skip4
        End If
Skip4:
        GetRootKeyAndPath("My Computer\HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Run\", RootKey, strPath)
        Skey = RootKey.OpenSubKey(strPath)
        If Not Skey Is Nothing Then
            Svalue = Skey.GetValueNames
            Skey.Close()
            For t = 0 To Svalue.GetUpperBound(0)
                lvitem = startList.Items.Add(Svalue(t), t)
                lvitem.Checked = True
                l = New ListViewItem.ListViewSubItem
                l.Text = GetSettingString(RootKey, strPath, Svalue(t))
                lvitem.Group = StartupGroup
                lvitem.SubItems.Add(l)
                lvitem.SubItems.Add("SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Run")
                lvitem.SubItems.Add("HKEY_LOCAL_MACHINE\")
            Next t
        Else
        End If
    End Function

    ''' <summary>
    ''' Adds, all checked, to group 1 the values from the current user's Run and RunOnce keys and
    ''' from the HKEY_USERS\.DEFAULT Run key. The .DEFAULT rows get the label "HKEY_USER\". ReEnable
    ''' and RemoveEnabled match it in their third branch, since it contains neither CURRENT nor
    ''' MACHINE.
    ''' </summary>
    Private Function GetCU() As Integer
        On Error Resume Next
        Dim StartupGroup As ListViewGroup = startList.Groups.Item(1)
        GetRootKeyAndPath("My Computer\HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run\", RootKey, strPath)
        Dim lvitem As ListViewItem
        Dim l As ListViewItem.ListViewSubItem
        Dim Skey As Microsoft.Win32.RegistryKey = RootKey.OpenSubKey(strPath, True)
        Dim Svalue() As String
        If Not Skey Is Nothing Then
            Svalue = Skey.GetValueNames
            Skey.Close()
        Else
            GoTo skip2
        End If
        Dim t As Integer
        For t = 0 To Svalue.GetUpperBound(0)
            lvitem = startList.Items.Add(Svalue(t))
            lvitem.Checked = True
            l = New ListViewItem.ListViewSubItem
            l.Text = GetSettingString(RootKey, strPath, Svalue(t))
            lvitem.Group = StartupGroup
            ' The command is kept as stored, as for the other locations: Disable copies column 1
            ' and ReEnable writes it back, so a stripped command would lose its arguments.
            lvitem.SubItems.Add(l)
            lvitem.SubItems.Add("Software\Microsoft\Windows\CurrentVersion\Run")
            lvitem.SubItems.Add("HKEY_CURRENT_USER\")
        Next t
skip2:
        GetRootKeyAndPath("My Computer\HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\RunOnce\", RootKey, strPath)
        Skey = RootKey.OpenSubKey(strPath, True)
        If Not Skey Is Nothing Then
            Svalue = Skey.GetValueNames
            Skey.Close()
        Else
            GoTo skip3
        End If
        For t = 0 To Svalue.GetUpperBound(0)
            lvitem = startList.Items.Add(Svalue(t))
            lvitem.Checked = True
            l = New ListViewItem.ListViewSubItem
            l.Text = GetSettingString(RootKey, strPath, Svalue(t))
            lvitem.Group = StartupGroup
            lvitem.SubItems.Add(l)
            lvitem.SubItems.Add("Software\Microsoft\Windows\CurrentVersion\RunOnce")
            lvitem.SubItems.Add("HKEY_CURRENT_USER\")
        Next t
skip3:
        ' Reads the default profile's Run key under HKEY_USERS; the listed path starts with
        ' ".DEFAULT" so it can be written back under Registry.Users.
        GetRootKeyAndPath("My Computer\HKEY_USERS\.DEFAULT\Software\Microsoft\Windows\CurrentVersion\Run\", RootKey, strPath)
        Skey = RootKey.OpenSubKey(strPath)
        If Not Skey Is Nothing Then
            Svalue = Skey.GetValueNames
            Skey.Close()
        Else
            GoTo theend
        End If
        For t = 0 To Svalue.GetUpperBound(0)
            lvitem = startList.Items.Add(Svalue(t))
            lvitem.Group = StartupGroup
            lvitem.Checked = True
            l = New ListViewItem.ListViewSubItem
            l.Text = GetSettingString(RootKey, strPath, Svalue(t))
            lvitem.SubItems.Add(l)
            lvitem.SubItems.Add(".DEFAULT\Software\Microsoft\Windows\CurrentVersion\Run")
            lvitem.SubItems.Add("HKEY_USER\")
        Next t
theend:
    End Function

    ''' <summary>
    ''' Walks the HKEY_CURRENT_USER key at vall depth first, calling itself for each subkey, and
    ''' lists values only from leaf keys. Those values become unchecked grey rows, with column 2
    ''' holding vall (the leaf's full HKCU path) and column 3 a hive label taken from that path. A
    ''' missing vall makes OpenSubKey return Nothing; GetSubKeyNames then throws and the Catch ends
    ''' the call with nothing added. Each recursive call has its own Try, so one failing branch does
    ''' not stop its siblings.
    ''' </summary>
    Private Function GetDisabled(ByVal vall As String) As Integer
        Try
            Dim StartupGroupa As ListViewGroup
            Dim StartupGroupb As ListViewGroup
            Dim StartupGroupc As ListViewGroup
            Dim lvitem As ListViewItem
            Dim l As ListViewItem.ListViewSubItem
            Dim Rootz As String
            Dim rootKeyc As Microsoft.Win32.RegistryKey
            Dim strPathc As String
            Dim Svalueb() As String
            Dim c As Object
            strPathc = "Software\Startup Defender"
            rootKeyc = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(vall, True)
            For Each regset As String In rootKeyc.GetSubKeyNames
                GetDisabled(vall & "\" & regset)
            Next
            ' A key with subkeys is only recursed into; none of its own values are listed.
            If rootKeyc.SubKeyCount = 0 Then
                rootKeyc.Close()
                ' Reopened because the handle was just closed. If the key vanished in between, the
                ' Nothing check skips it.
                rootKeyc = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(vall, True)
                If Not rootKeyc Is Nothing Then
                    Svalueb = rootKeyc.GetValueNames
                    rootKeyc.Close()
                    ' c is an Object loop variable and also serves as the image index for
                    ' Items.Add; CInt(c) turns it back into an array index.
                    For c = 0 To Svalueb.GetUpperBound(0)
                        lvitem = startList.Items.Add(Svalueb(c), c)
                        lvitem.Checked = False
                        l = New ListViewItem.ListViewSubItem
                        l.Text = GetSettingString(Microsoft.Win32.Registry.CurrentUser, vall, Svalueb(CInt(c)), False)
                        lvitem.ForeColor = Color.DarkGray
                        lvitem.SubItems.Add(l)
                        lvitem.SubItems.Add(vall)
                        ' The group follows from the key path text, tested in this order and in
                        ' upper case, since a registry may give subkey names in lower case.
                        If InStr(UCase(vall), "CURRENT_USER") Then
                            StartupGroupa = startList.Groups.Item(1)
                            lvitem.Group = StartupGroupa
                            Rootz = "HKEY_CURRENT_USER\"
                            lvitem.SubItems.Add(Rootz)
                        ElseIf InStr(UCase(vall), "LOCAL_MACHINE") Then
                            StartupGroupb = startList.Groups.Item(0)
                            lvitem.Group = StartupGroupb
                            Rootz = "HKEY_LOCAL_MACHINE\"
                            lvitem.SubItems.Add(Rootz)
                        ElseIf InStr(UCase(vall), "HKEY_USER") Then
                            ' .DEFAULT rows are listed with HKCU, as GetCU lists them.
                            lvitem.Group = startList.Groups.Item(1)
                            Rootz = "HKEY_USER\"
                            lvitem.SubItems.Add(Rootz)
                        ElseIf InStr(UCase(vall), "WINLOG") Then
                            StartupGroupc = startList.Groups.Item(2)
                            lvitem.Group = StartupGroupc
                            Rootz = "HKEY_LOCAL_MACHINE\"
                            lvitem.SubItems.Add(Rootz)
                        Else
                        End If
                    Next c
                End If
            Else
                rootKeyc.Close()
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Restores the row at SeleNdx. The hive comes from column 3, and the original key path is
    ''' column 2 with a fixed-length prefix dropped. The value name and command come from columns 0
    ''' and 1 and are written as REG_SZ. The HKCU copy is deleted only after that write succeeds,
    ''' while column 2 still holds the copy's path; the row then takes the restored path and black
    ''' text.
    ''' </summary>
    Public Sub ReEnable(ByVal wlist As ListView, ByVal SeleNdx As Integer)
        Dim REnable As String = wlist.Items(SeleNdx).SubItems(3).Text
        Dim HiveKey As RegistryKey
        Dim ValueName As String
        Dim StoredCommand As String
        ' InStr returns 0 when the text is absent, which VB treats as False. CURRENT is tested
        ' first, so "HKEY_CURRENT_USER\" takes the first branch and "HKEY_LOCAL_MACHINE\" the
        ' second.
        If InStr(REnable, "CURRENT") Then
            ' The prefix length differs by hive: 44 characters for CURRENT, 45 for MACHINE and 36
            ' for HKEY_USER. A 60-character column 2 in this branch keeps its last 16 characters.
            ' A text shorter than the prefix makes Substring throw ArgumentOutOfRangeException,
            ' and nothing is written.
            strPath = wlist.Items(SeleNdx).SubItems(2).Text.Substring(44, (Len(wlist.Items(SeleNdx).SubItems(2).Text) - 44))
            HiveKey = Microsoft.Win32.Registry.CurrentUser
            ValueName = wlist.Items(SeleNdx).SubItems(0).Text
            StoredCommand = wlist.Items(SeleNdx).SubItems(1).Text
            SaveSettingString(HiveKey, strPath, ValueName, StoredCommand, SaveStringType.REG_SZ)
        ElseIf InStr(REnable, "MACHINE") Then
            strPath = wlist.Items(SeleNdx).SubItems(2).Text.Substring(45, (Len(wlist.Items(SeleNdx).SubItems(2).Text) - 45))
            HiveKey = Microsoft.Win32.Registry.LocalMachine
            ValueName = wlist.Items(SeleNdx).SubItems(0).Text
            StoredCommand = wlist.Items(SeleNdx).SubItems(1).Text
            SaveSettingString(HiveKey, strPath, ValueName, StoredCommand, SaveStringType.REG_SZ)
        ElseIf InStr(REnable, "HKEY_USER") Then
            strPath = wlist.Items(SeleNdx).SubItems(2).Text.Substring(36, (Len(wlist.Items(SeleNdx).SubItems(2).Text) - 36))
            HiveKey = Microsoft.Win32.Registry.Users
            ValueName = wlist.Items(SeleNdx).SubItems(0).Text
            StoredCommand = wlist.Items(SeleNdx).SubItems(1).Text
            SaveSettingString(HiveKey, strPath, ValueName, StoredCommand, SaveStringType.REG_SZ)
        Else
            ' No hive to write back to, so the disabled copy and the row stay as they are.
            Exit Sub
        End If
        ' Must come before the next line: RemoveDisabled reads column 2 to find the HKCU copy, and
        ' the next line overwrites column 2 with the restored path.
        RemoveDisabled(wlist, SeleNdx)
        wlist.Items(SeleNdx).SubItems(2).Text = strPath
        wlist.Items(SeleNdx).ForeColor = Color.Black
        wlist.Update()
    End Sub

    ''' <summary>
    ''' Deletes the value named in column 0 from the HKEY_CURRENT_USER key whose path is in column
    ''' 2. Dkey is late-bound, so if that key is absent, OpenSubKey returns Nothing and the
    ''' DeleteValue call throws to the caller. A missing value also throws, since DeleteValue(name)
    ''' does so by default.
    ''' </summary>
    Public Sub RemoveDisabled(ByVal wlist As ListView, ByVal SelectIndex As Integer)
        Dim DPath As String = wlist.Items(SelectIndex).SubItems(2).Text
        Dim RRoot As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
        Dim Dkey As Object = RRoot.OpenSubKey(DPath, True)
        Dkey.DeleteValue(wlist.Items(SelectIndex).SubItems(0).Text)
        Dkey.Close()
    End Sub

    ''' <summary>
    ''' Copies the row's value name and command into HKEY_CURRENT_USER, under the path derived from
    ''' column 2 with ReEnable's hive tests and prefix lengths. The original value, the row and its
    ''' colour are left as they are, but the shared strPath field is overwritten.
    ''' </summary>
    Public Sub RemoveEnabled(ByVal wlist As ListView, ByVal SeleNdx As Integer)
        Dim REnable As String = wlist.Items(SeleNdx).SubItems(3).Text
        Dim HiveKey As RegistryKey
        If InStr(REnable, "CURRENT") Then
            strPath = wlist.Items(SeleNdx).SubItems(2).Text.Substring(44, (Len(wlist.Items(SeleNdx).SubItems(2).Text) - 44))
            HiveKey = Microsoft.Win32.Registry.CurrentUser
        ElseIf InStr(REnable, "MACHINE") Then
            strPath = wlist.Items(SeleNdx).SubItems(2).Text.Substring(45, (Len(wlist.Items(SeleNdx).SubItems(2).Text) - 45))
            HiveKey = Microsoft.Win32.Registry.LocalMachine
        ElseIf InStr(REnable, "HKEY_USER") Then
            strPath = wlist.Items(SeleNdx).SubItems(2).Text.Substring(36, (Len(wlist.Items(SeleNdx).SubItems(2).Text) - 36))
            HiveKey = Microsoft.Win32.Registry.Users
        End If
        Dim ValueName As String = wlist.Items(SeleNdx).SubItems(0).Text
        Dim StoredCommand As String = wlist.Items(SeleNdx).SubItems(1).Text
        SaveSettingString(Microsoft.Win32.Registry.CurrentUser, strPath, ValueName, StoredCommand, SaveStringType.REG_SZ)
    End Sub
End Class
