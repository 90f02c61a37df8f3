Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32
Imports Startup_Defender
Imports StartupDefender.Tests.Harness

''' <summary>The rules the jobs rest on, one test per group of related cases.</summary>
Public Module RuleTests

    Private Const HuRunKey As String = ".DEFAULT\Software\Microsoft\Windows\CurrentVersion\Run"
    Private Const WinLogKey As String = "Software\Startup Defender\WinLog"
    Private Const Store As String = "Software\Startup Defender\"

    Private ReadOnly Property Win As MonitorWin
        Get
            Return Global.Startup_Defender.My.MyProject.Forms.MonitorWin
        End Get
    End Property

    Private Function ShellValue() As String
        Return CStr(Read(Registry.LocalMachine, WinlogonKey, "Shell"))
    End Function

    Private Sub SetShell(ByVal Value As String)
        Put(Registry.LocalMachine, WinlogonKey, "Shell", Value)
        Defender.RefreshAll()
    End Sub

    Private Sub Delete(ByVal Name As String)
        SelectRow(Defender.startList, Name)
        Defender.DeleteToolStripMenuItem1.PerformClick()
    End Sub

    ''' <summary>Takes the Run keys as they are now as the monitor's baseline.</summary>
    Private Sub Baseline()
        Defender.ListView1.Items.Clear()
        Defender.RecordReg(Defender.ListView1)
    End Sub

    ''' <summary>One monitoring pass over the registry, as Timer1_Tick makes it.</summary>
    Private Sub Scan()
        Defender.RegCheck()
        Defender.CompareReg()
        ' CompareReg switches the timer back on; the tests drive the passes themselves.
        Defender.Timer1.Enabled = False
        Application.DoEvents()
    End Sub

    Private Sub HideAlert()
        If Win.Visible Then Win.Hide()
    End Sub

    Private Function SeenText(ByVal Part As String) As Boolean
        Return Dialogs.Seen.Exists(Function(s) s IsNot Nothing AndAlso s.Contains(Part))
    End Function

    ' ---------------------------------------------------------------- Disable / ReEnable

    Public Sub TestDisableAndReEnableOffsets()
        ' hive, root label, key path, value name, command, prefix ReEnable cuts
        Dim Cases As Object()() = {
            New Object() {Registry.CurrentUser, "HKEY_CURRENT_USER\", RunKey, "CuApp", "C:\Tools\cu.exe /s", 44},
            New Object() {Registry.LocalMachine, "HKEY_LOCAL_MACHINE\", "SOFTWARE\Microsoft\Windows\CurrentVersion\Run", "LmApp", "C:\Tools\lm.exe -q", 45},
            New Object() {Registry.Users, "HKEY_USER\", HuRunKey, "HuApp", "C:\Tools\hu.exe", 36}}
        For Each c As Object() In Cases
            Put(c(0), c(2), c(3), c(4))
        Next
        Defender.RefreshAll()
        For Each c As Object() In Cases
            Dim Name As String = c(3), Label As String = c(1), Key As String = c(2)
            Same(c(5), Len(Store & Label), Name & " prefix")
            ' Unticking moves the value into the store, keyed by label and path joined.
            Tick(Defender.startList, Name, False)
            Check(Read(c(0), Key, Name) Is Nothing, Name & " left its key")
            Same(c(4), Read(Registry.CurrentUser, Store & Label & Key, Name), Name & " copy in the store")
            Dim r As ListViewItem = Row(Defender.startList, Name)
            Same(Store & Label & Key, r.SubItems(2).Text, Name & " row points at the store")
            Same(Color.Gray, r.ForeColor, Name & " grayed")
            ' Ticking the same row cuts the prefix off again and writes the value back.
            Tick(Defender.startList, Name, True)
            Same(c(4), Read(c(0), Key, Name), Name & " back in its key")
            Check(Read(Registry.CurrentUser, Store & Label & Key, Name) Is Nothing, Name & " store copy removed")
            Same(Key, r.SubItems(2).Text, Name & " row points at its key")
            Same(Color.Black, r.ForeColor, Name & " black again")
        Next
        ' Disabled entries read back by GetDisabled (subkeys may come back in lower case).
        For Each c As Object() In Cases
            Tick(Defender.startList, c(3), False)
        Next
        Defender.RefreshAll()
        For Each c As Object() In Cases
            Dim r As ListViewItem = Row(Defender.startList, c(3))
            Check(Not r.Checked, c(3) & " listed unticked")
            Same(Color.DarkGray, r.ForeColor, c(3) & " dark gray")
            Same(c(1), r.SubItems(3).Text, c(3) & " root label")
            Same(c(4), r.SubItems(1).Text, c(3) & " command")
            Same(LCase(Store & c(1) & c(2)), LCase(r.SubItems(2).Text), c(3) & " store path")
        Next
        Same(1, GroupOf(Defender.startList, "CuApp"))
        Same(0, GroupOf(Defender.startList, "LmApp"))
        Same(1, GroupOf(Defender.startList, "HuApp"), "listed with HKCU, as GetCU lists it")
        For Each c As Object() In Cases
            Dialogs.Seen.Clear()
            Tick(Defender.startList, c(3), True)
            Check(Dialogs.Seen.Count = 0, c(3) & " enabled without error: " & String.Join("|", Dialogs.Seen))
            Same(c(4), Read(c(0), c(2), c(3)), c(3) & " enabled from the refreshed list")
            Check(Read(Registry.CurrentUser, Store & c(1) & c(2), c(3)) Is Nothing, c(3) & " store emptied")
        Next
        ' A row whose root label names no hive is left as it is, its store copy kept.
        Put(Registry.CurrentUser, Store & "HKEY_CURRENT_USER\" & RunKey, "NoHive", "C:\Tools\no.exe")
        Dim NoHive As ListViewItem = Defender.startList.Items.Add("NoHive")
        NoHive.SubItems.Add("C:\Tools\no.exe") : NoHive.SubItems.Add(Store & "HKEY_CURRENT_USER\" & RunKey) : NoHive.SubItems.Add("WinLog")
        Defender.ReEnable(Defender.startList, NoHive.Index)
        Same("C:\Tools\no.exe", Read(Registry.CurrentUser, Store & "HKEY_CURRENT_USER\" & RunKey, "NoHive"), "store copy kept")
        Same(Store & "HKEY_CURRENT_USER\" & RunKey, NoHive.SubItems(2).Text, "row unchanged")
        ' A row already pointing at the store is only deleted from there.
        Tick(Defender.startList, "LmApp", False)
        Defender.RefreshAll()
        Dim Lm As ListViewItem = Row(Defender.startList, "LmApp")
        Defender.Disable(Defender.startList, Lm.Index)
        Check(Read(Registry.CurrentUser, Store & "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Run", "LmApp") Is Nothing, "store copy deleted")
        Check(Read(Registry.LocalMachine, RunKey, "LmApp") Is Nothing, "nothing written to HKLM")
    End Sub

    ' ---------------------------------------------------------------- DeleteIt

    Public Sub TestDeleteItRegistryBranches()
        Put(Registry.LocalMachine, RunKey, "LmDel", "C:\p\lm.exe")
        Put(Registry.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce", "OnceDel", "C:\p\once.exe")
        Put(Registry.Users, HuRunKey, "HuDel", "C:\p\hu.exe")
        SetRun(Registry.CurrentUser, "CuOff", "C:\p\off.exe")
        Defender.RefreshAll()
        ' Ticked rows: the hive follows column 3.
        Delete("LmDel")
        Check(Read(Registry.LocalMachine, RunKey, "LmDel") Is Nothing, "HKLM value deleted")
        Delete("HuDel")
        Check(Read(Registry.Users, HuRunKey, "HuDel") Is Nothing, "HKU value deleted")
        Check(Row(Defender.startList, "HuDel") Is Nothing, "list refreshed")
        ' An unticked row is deleted from its copy in the store, and stays gone.
        Tick(Defender.startList, "CuOff", False)
        Defender.RefreshAll()
        Delete("CuOff")
        Check(Read(Registry.CurrentUser, Store & "HKEY_CURRENT_USER\" & RunKey, "CuOff") Is Nothing, "store copy deleted")
        Check(GetRun(Registry.CurrentUser, "CuOff") Is Nothing, "not put back")
        Check(Row(Defender.startList, "CuOff") Is Nothing, "disabled row gone")
        ' A ticked row whose value is gone already: the list is read again.
        SetRun(Registry.CurrentUser, "GoneCu", "C:\p\gone.exe")
        Defender.RefreshAll()
        Registry.CurrentUser.OpenSubKey(RunKey, True).DeleteValue("GoneCu")
        Delete("GoneCu")
        Check(Row(Defender.startList, "GoneCu") Is Nothing, "row of a gone value removed")
        ' A ticked row whose key is gone: a message, nothing else.
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce")
        Delete("OnceDel")
        Check(SeenText("unable to remove registry entry"), "missing key reported")
        ' A startup-folder row (a full file path in column 3) whose file is gone, added as
        ' GetStartup adds it.
        Dim Lnk As ListViewItem = Defender.startList.Items.Add("gone.lnk")
        Lnk.SubItems.Add("C:\p\gone.exe")
        Lnk.SubItems.Add("CurrentUser")
        Lnk.SubItems.Add(Path.GetTempPath() & "Startup\gone.lnk")
        Lnk.Group = Defender.startList.Groups(3)
        Delete("gone.lnk")
        Check(SeenText("File could not be removed"), "missing file reported")
        ' With a search in the box, the results are searched again after the delete.
        SetRun(Registry.CurrentUser, "FindA", "C:\p\a.exe")
        SetRun(Registry.CurrentUser, "FindB", "C:\p\b.exe")
        Defender.RefreshAll()
        Defender.TextBox10.Text = "find"
        Same(2, Defender.ListView5.Items.Count)
        Delete("FindA")
        Check(GetRun(Registry.CurrentUser, "FindA") Is Nothing, "deleted during a search")
        Same(1, Defender.ListView5.Items.Count, "results searched again")
        Same("FindB", Defender.ListView5.Items(0).Text)
        Defender.TextBox10.Text = ""
    End Sub

    Public Sub TestDeleteItShellAndAutoBlock()
        Put(Registry.CurrentUser, WinLogKey, "C:\old\z.exe", "C:\old\z.exe")
        AutoBlock("blk.exe", "1")
        SetShell("explorer.exe C:\p\a.exe C:\q\b.exe C:\r\c.exe")
        Delete("explorer.exe")
        Check(SeenText("Windows shell"), "explorer.exe refused")
        Same("explorer.exe C:\p\a.exe C:\q\b.exe C:\r\c.exe", ShellValue())
        ' A ticked shell row leaves Shell; the kept tokens keep their order.
        Delete("b.exe")
        Same("explorer.exe C:\p\a.exe C:\r\c.exe", ShellValue())
        Check(Read(Registry.CurrentUser, WinLogKey, "C:\q\b.exe") Is Nothing, "deleting records nothing")
        ' An unticked shell row exists only as its WinLog record.
        Delete("C:\old\z.exe")
        Check(Read(Registry.CurrentUser, WinLogKey, "C:\old\z.exe") Is Nothing, "WinLog record deleted")
        Same("explorer.exe C:\p\a.exe C:\r\c.exe", ShellValue())
        ' An Auto Block row: its HKLM key goes, and the monitor no longer filters it.
        Check(Defender.ListBox1.Items.Contains("blk.exe"), "filter listed")
        Delete("blk.exe")
        Check(Registry.LocalMachine.OpenSubKey("SOFTWARE\Drasara\AutoBlock\blk.exe") Is Nothing, "filter key deleted")
        Check(Row(Defender.startList, "blk.exe") Is Nothing, "filter row gone")
        Check(Not Defender.ListBox1.Items.Contains("blk.exe"), "filter no longer checked")
    End Sub

    ' ---------------------------------------------------------------- Winlogon Shell

    Public Sub TestWinlogonShellRebuild()
        SetShell("explorer.exe C:\p\a.exe C:\q\b.exe C:\r\c.exe D:\b.exe")
        ' explorer.exe cannot be disabled.
        Tick(Defender.startList, "explorer.exe", False)
        Check(SeenText("Windows shell"), "explorer.exe refused with a message")
        Same("explorer.exe C:\p\a.exe C:\q\b.exe C:\r\c.exe D:\b.exe", ShellValue())
        ' Disabling drops only the row's own command and keeps the others in their order.
        Defender.RefreshAll()
        Tick(Defender.startList, "b.exe", False)
        Same("explorer.exe C:\p\a.exe C:\r\c.exe D:\b.exe", ShellValue())
        Same("C:\q\b.exe", Read(Registry.CurrentUser, WinLogKey, "C:\q\b.exe"), "recorded in WinLog")
        Check(Read(Registry.CurrentUser, WinLogKey, "D:\b.exe") Is Nothing, "only the unticked row recorded")
        ' Enabling the WinLog row appends it and removes the record.
        Defender.RefreshAll()
        Same(2, GroupOf(Defender.startList, "C:\q\b.exe"))
        Tick(Defender.startList, "C:\q\b.exe", True)
        Same("explorer.exe C:\p\a.exe C:\r\c.exe D:\b.exe C:\q\b.exe", ShellValue())
        Check(Read(Registry.CurrentUser, WinLogKey, "C:\q\b.exe") Is Nothing, "record removed")
        ' A single token is never removed.
        SetShell("C:\p\a.exe")
        Tick(Defender.startList, "a.exe", False)
        Same("C:\p\a.exe", ShellValue())
        Check(Read(Registry.CurrentUser, WinLogKey, "C:\p\a.exe") Is Nothing, "single token not recorded")
    End Sub

    ' ---------------------------------------------------------------- CompareArrays

    Public Sub TestCompareArrays()
        ' Duplicates and case cannot come from the registry, so those are asked directly.
        Dim m As MethodInfo = GetType(Form1).GetMethod("CompareArrays", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim r As ArrayList = m.Invoke(Defender, New Object() {New ArrayList({"a", "b"}), New ArrayList({"b", "c", "c", "A"})})
        Same("c,c,A", String.Join(",", r.ToArray()), "new entries, in order, duplicates kept, case-sensitive")
        ' Through CompareReg: a removed value raises nothing, a changed command does.
        HideAlert()
        SetRun(Registry.CurrentUser, "Keep", "C:\p\keep.exe")
        SetRun(Registry.CurrentUser, "Gone", "C:\p\gone.exe")
        Baseline()
        Registry.CurrentUser.OpenSubKey(RunKey, True).DeleteValue("Gone")
        Scan()
        Check(Not Win.Visible, "a removed entry is no alert")
        SetRun(Registry.CurrentUser, "Keep", "C:\p\keep2.exe")
        Scan()
        Check(Win.Visible, "a changed command is an alert")
        Same("keep2.exe", Win.FileGoogle)
        HideAlert()
    End Sub

    ' ---------------------------------------------------------------- ModGen and ModReg

    Public Sub TestRegLocationOnlyAndStartUpLocationOnly()
        ModGen.RegLocationOnly("HKEY_CURRENT_USER\;" & RunKey & ";C:\p\x.exe;App")
        Same("HKEY_CURRENT_USER\", ModGen.EntryRoot)
        Same(RunKey, ModGen.EntryKey)
        Same("C:\p\x.exe", ModGen.EntryProgram)
        Same("App", ModGen.EntryName)
        Same("x.exe", ModGen.EntryFileName)
        ' A quoted command with arguments: the value name is still the last field.
        ModGen.RegLocationOnly("A;B;""C:\p q\x.exe"" /s;App")
        Same("C:\p q\x.exe", ModGen.EntryProgram)
        Same("App", ModGen.EntryName)
        ' No .exe in the command: Unknown.exe.
        ModGen.RegLocationOnly("A;B;C:\p\run.bat;App")
        Same("Unknown.exe", ModGen.EntryProgram)
        Same("Unknown.exe", ModGen.EntryFileName)
        ' An upper-case .EXE is the program all the same.
        ModGen.RegLocationOnly("A;B;C:\P\UP.EXE /s;App")
        Same("C:\P\UP.EXE", ModGen.EntryProgram)
        Same("UP.EXE", ModGen.EntryFileName)
        Dim Threw As Boolean = False
        Try
            ModGen.RegLocationOnly("A;B")
        Catch ex As Exception
            Threw = True
        End Try
        Check(Threw, "fewer than two ';' throws")
        ModGen.StartUpLocationOnly("C:\S\x.lnk^AllUsers^C:\p\x.exe^x.lnk")
        Same("C:\S\x.lnk", ModGen.EntryRoot)
        Same("AllUsers", ModGen.EntryKey)
        Same("C:\p\x.exe", ModGen.EntryProgram)
        Same("x.lnk", ModGen.EntryName)
        Same("x.exe", ModGen.EntryFileName)
        Threw = False
        Try
            ModGen.StartUpLocationOnly("C:\S\x.lnk;AllUsers")
        Catch ex As Exception
            Threw = True
        End Try
        Check(Threw, "no '^' throws")
    End Sub

    Public Sub TestStripper()
        Same("C:\x.exe", ModGen.Stripper("C:\x.exe /s"), "drive path")
        Same("C:\Program Files\x.exe", ModGen.Stripper("""C:\Program Files\x.exe"" /s"), "quoted path")
        Same("C:\P\X.EXE", ModGen.Stripper("C:\P\X.EXE -a"), "upper-case .EXE")
        Same(Environment.SystemDirectory & "\shell32.dll", ModGen.Stripper("notepad.exe"), "no folder")
    End Sub

    Public Sub TestJustTheExe()
        Same("C:\p\x.exe", ModGen.JustTheExe("C:\p\x.exe /s"))
        Same("C:\p q\x.exe", ModGen.JustTheExe("""C:\p q\x.exe"" -a"))
        Same("x.exe", ModGen.JustTheExe("x.exe"))
        Same("C:\p\my.app.exe", ModGen.JustTheExe("C:\p\my.app.exe /s"), "a name with more dots")
        Check(ModGen.JustTheExe("C:\p\run.bat") Is Nothing, "no .exe gives Nothing")
    End Sub

    Public Sub TestFileOnlyAndPathOnly()
        Same("x.exe", ModGen.FileOnly("C:\p\x.exe"))
        Same("x.exe", ModGen.FileOnly("x.exe"))
        Same("", ModGen.FileOnly("C:\p\"))
        Check(ModGen.FileOnly(Nothing) Is Nothing, "Nothing passes through")
        Same("C:\p", ModGen.PathOnly("C:\p\x.exe"))
        Same("", ModGen.PathOnly("x.exe"))
        Same("C:\p\q", ModGen.PathOnly("C:\p\q\"))
    End Sub

    Public Sub TestGetRootKeyAndPath()
        Dim Root As RegistryKey = Nothing, Path As String = Nothing
        ModReg.GetRootKeyAndPath("My Computer\HKEY_CURRENT_USER\" & RunKey & "\", Root, Path)
        Check(Root Is Registry.CurrentUser, "HKEY_CURRENT_USER")
        Same(RunKey, Path.TrimEnd("\"c))
        Check(Root.OpenSubKey(Path) IsNot Nothing, "the pair opens the key")
        ModReg.GetRootKeyAndPath("My Computer\HKEY_LOCAL_MACHINE\SOFTWARE", Root, Path)
        Check(Root Is Registry.LocalMachine, "HKEY_LOCAL_MACHINE")
        Same("SOFTWARE", Path.TrimEnd("\"c))
        ModReg.GetRootKeyAndPath("My Computer\HKEY_USERS\.DEFAULT", Root, Path)
        Check(Root Is Registry.Users, "HKEY_USERS")
        ModReg.GetRootKeyAndPath("My Computer\HKEY_CLASSES_ROOT\x", Root, Path)
        Check(Root Is Registry.ClassesRoot, "HKEY_CLASSES_ROOT")
        ' An unknown root leaves the caller's key; no "\" or an empty path leaves both.
        Root = Registry.Users
        ModReg.GetRootKeyAndPath("My Computer\HKEY_NONE\A", Root, Path)
        Check(Root Is Registry.Users, "unknown root keeps the key")
        Same("A", Path.TrimEnd("\"c))
        ModReg.GetRootKeyAndPath("NoBackslash", Root, Path)
        ModReg.GetRootKeyAndPath("", Root, Path)
        Check(Root Is Registry.Users, "untouched key")
        Same("A", Path.TrimEnd("\"c), "untouched path")
        ' Every copy of the first two segments is removed.
        ModReg.GetRootKeyAndPath("C\HKEY_LOCAL_MACHINE\A\C\HKEY_LOCAL_MACHINE\B", Root, Path)
        Same("A\B", Path.TrimEnd("\"c))
    End Sub

    Public Sub TestGetSettingByte()
        ' A binary value reads back as its bytes; a value the key does not hold, as Nothing.
        Dim k As RegistryKey = Registry.CurrentUser.CreateSubKey(RunKey)
        k.SetValue("Bin", New Byte() {1, 2, 3})
        k.Close()
        Same("1,2,3", String.Join(",", ModReg.GetSettingByte(Registry.CurrentUser, RunKey, "Bin")))
        Check(ModReg.GetSettingByte(Registry.CurrentUser, RunKey, "NoSuch") Is Nothing, "missing value")
    End Sub

    ' ---------------------------------------------------------------- SaveList / LoadBasic

    Public Sub TestSaveListLoadBasicRoundTrip()
        Dim ListFile As String = Application.ExecutablePath & "list.se"
        SetRun(Registry.LocalMachine, "LmSave", "C:\p\lm.exe")
        SetRun(Registry.CurrentUser, "CuSave", "C:\p\cu.exe")
        Put(Registry.Users, HuRunKey, "HuSave", "C:\p\hu.exe")
        AutoBlock("ab.exe", "1")
        Defender.RefreshAll()
        Dim Before As New List(Of String)
        For Each r As ListViewItem In Defender.startList.Items
            Before.Add(r.Text & ";" & r.SubItems(1).Text & ";" & r.SubItems(2).Text & ";" & r.SubItems(3).Text & ";")
        Next
        Try
            ' Nothing is written while the list is loading.
            Defender.Loading = True
            File.Delete(ListFile)
            Defender.ToolStripButton19.PerformClick()
            Defender.Loading = False
            Check(Not File.Exists(ListFile), "not saved while loading")
            Defender.ToolStripButton19.PerformClick()
            Same(String.Join(vbCrLf, Before) & vbCrLf, File.ReadAllText(ListFile), "one ';'-ended line per row")
            Defender.ToolStripButton20.PerformClick()
            Dim After As New List(Of String)
            For Each r As ListViewItem In Defender.startList.Items
                After.Add(r.Text & ";" & r.SubItems(1).Text & ";" & r.SubItems(2).Text & ";" & r.SubItems(3).Text & ";")
            Next
            Same(String.Join("|", Before), String.Join("|", After), "rows and columns")
            Same(0, GroupOf(Defender.startList, "LmSave"))
            Same(1, GroupOf(Defender.startList, "CuSave"))
            Same(4, GroupOf(Defender.startList, "ab.exe"))
            ' HKEY_LOCAL_MACHINE\ puts the shell row in group 0; HKEY_USER\ matches no check and
            ' keeps the previous line's group.
            Same(0, GroupOf(Defender.startList, "explorer.exe"))
            Dim Hu As ListViewItem = Row(Defender.startList, "HuSave")
            Same(Defender.startList.Groups.IndexOf(Defender.startList.Items(Hu.Index - 1).Group), GroupOf(Defender.startList, "HuSave"))
        Finally
            Defender.Loading = False
            Defender.Button3.PerformClick()
            File.Delete(ListFile)
        End Try
        Check(Row(Defender.startList, "LmSave").Checked, "back to the live list")
        ' A saved line with too few fields is reported, and the list draws again.
        File.WriteAllText(ListFile, "Short;C:\p\s.exe" & vbCrLf)
        Try
            Defender.ToolStripButton20.PerformClick()
            Check(SeenText("Error loading file"), "reported")
            Check(Not CBool(GetType(ListView).GetField("updating", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Defender.startList)), "list not left frozen")
        Finally
            Defender.Button3.PerformClick()
            File.Delete(ListFile)
        End Try
    End Sub

    ' ---------------------------------------------------------------- ShellLinkTest

    Public Sub TestShellLinkTestRegistryPlaces()
        ' A new entry for HKCU RunOnceEx, picked after HKCU Run, is written to RunOnceEx.
        Const OnceEx As String = "Software\Microsoft\Windows\CurrentVersion\RunOnceEx"
        Dim F As ShellLinkTest = Global.Startup_Defender.My.MyProject.Forms.ShellLinkTest
        Dim Find As Func(Of String, Control) = Function(n) F.Controls.Find(n, True)(0)
        Try
            Defender.NewEntry = True
            F.Show()
            F.StartPlace.Text = "Registry: HKEY_CURRENT_USER\Run\"
            F.StartPlace.Text = "Registry: HKEY_CURRENT_USER\RunOnceEx\"
            Find("txtProgName").Text = "OnceExApp"
            Find("txtTarget").Text = "C:\p\oncex.exe"
            CType(Find("btnSave"), Button).PerformClick()
            Same("C:\p\oncex.exe ", Read(Registry.CurrentUser, OnceEx, "OnceExApp"))
            Check(GetRun(Registry.CurrentUser, "OnceExApp") Is Nothing, "not written to Run")
        Finally
            Defender.NewEntry = False
            Defender.StartupType = Nothing
            If Not F.IsDisposed Then F.Close()
            Registry.CurrentUser.DeleteSubKeyTree(OnceEx, False)
        End Try
    End Sub

    ' ---------------------------------------------------------------- Ban file

    ''' <summary>Selects the process's row in ListW and presses Ban with the ban type.</summary>
    Private Sub Ban(ByVal Id As Integer, ByVal BanType As Integer)
        Dim r As ListViewItem = Nothing
        For Each i As ListViewItem In Defender.ListW.Items
            If i.SubItems.Count > 4 AndAlso i.SubItems(4).Text = CStr(Id) Then r = i
        Next
        Check(r IsNot Nothing, "process " & Id & " listed")
        Defender.ListW.SelectedItems.Clear()
        r.Selected = True
        Same(r.Index, Defender.ProcSelIndex, "process selected")
        Defender.ComboBox1.SelectedIndex = BanType
        Defender.Button12.PerformClick()
    End Sub

    Private Sub EndHelper(ByVal p As Process)
        Try
            If Not p.HasExited Then p.Kill()
        Catch ex As InvalidOperationException
            ' It has ended already.
        End Try
    End Sub

    Public Sub TestBanFile()
        Dim Sleeper As Process = Process.Start("sleep", "60")
        Dim Tail As Process = Process.Start("tail", "-f /dev/null")
        Try
            Defender.TabControl1.SelectedIndex = 1
            Defender.LoadProcesses()
            Defender.Button6.PerformClick()
            ' Add: one CrLf-ended "name = number" line, one row.
            Ban(Sleeper.Id, 0)
            Same("sleep = 0" & vbCrLf, File.ReadAllText(BanFile))
            Same(1, Defender.Ban_list.Items.Count)
            Same("sleep", Defender.Ban_list.Items(0).Text)
            Same("CloseMainWindow", Defender.Ban_list.Items(0).SubItems(1).Text)
            ' A repeated name is appended and listed once.
            Ban(Sleeper.Id, 0)
            Same("sleep = 0" & vbCrLf & "sleep = 0" & vbCrLf, File.ReadAllText(BanFile))
            Same(1, Defender.Ban_list.Items.Count)
            ' The program's own process is refused.
            Ban(Process.GetCurrentProcess().Id, 1)
            Check(SeenText("can't add Startup Defender"), "own process refused")
            Same("sleep = 0" & vbCrLf & "sleep = 0" & vbCrLf, File.ReadAllText(BanFile))
            ' Remove: every copy of its line goes, and the name is no longer banned.
            Defender.Ban_list.Items(0).Selected = True
            Defender.Button13.PerformClick()
            Same(0, Defender.Ban_list.Items.Count, "removed from the list")
            Check(Not File.ReadAllText(BanFile).Contains("sleep"), "removed from the file")
            ' Clear all.
            Ban(Sleeper.Id, 0)
            Ban(Tail.Id, 0)
            Same(2, Defender.Ban_list.Items.Count)
            Defender.Button6.PerformClick()
            Same(0, Defender.Ban_list.Items.Count, "all cleared from the list")
            Same("", File.ReadAllText(BanFile), "all cleared from the file")
        Finally
            EndHelper(Sleeper)
            EndHelper(Tail)
            Defender.TabControl1.SelectedIndex = 0
        End Try
    End Sub

    ' ---------------------------------------------------------------- FindEntry

    Public Sub TestFindEntryGroups()
        SetRun(Registry.LocalMachine, "FindLm", "C:\p\lm.exe")
        SetRun(Registry.CurrentUser, "FindCu", "C:\p\cu.exe")
        SetRun(Registry.CurrentUser, "FindOff", "C:\p\off.exe")
        AutoBlock("findab.exe", "1")
        SetShell("explorer.exe C:\p\findsh.exe")
        Tick(Defender.startList, "FindOff", False)
        Defender.RefreshAll()
        ' A startup-folder row as GetStartup adds it (no .lnk can be read on this host).
        Dim Lnk As ListViewItem = Defender.startList.Items.Add("FindLnk.lnk")
        Lnk.SubItems.Add("C:\p\lnk.exe")
        Lnk.SubItems.Add("AllUsers")
        Lnk.SubItems.Add("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Startup\FindLnk.lnk")
        Lnk.Checked = True
        Try
            Defender.TextBox10.Text = "FIND"
            Dim L As ListView = Defender.ListView5
            Same(6, L.Items.Count, "every name containing the text, any case")
            Same(0, GroupOf(L, "FindLm"))
            Same(1, GroupOf(L, "FindCu"))
            Same(4, GroupOf(L, "findab.exe"), "empty column 2")
            Same(0, GroupOf(L, "findsh.exe"), "local wins")
            Same(3, GroupOf(L, "FindLnk.lnk"), "menu")
            Same(1, GroupOf(L, "FindOff"))
            Check(Row(L, "FindCu").Checked, "ticked stays ticked")
            Check(Not Row(L, "FindOff").Checked, "unticked stays unticked")
            Same(Color.DimGray, Row(L, "FindOff").ForeColor)
            Dim Src As ListViewItem = Row(Defender.startList, "FindLm"), Res As ListViewItem = Row(L, "FindLm")
            For c As Integer = 1 To 3
                Same(Src.SubItems(c).Text, Res.SubItems(c).Text, "column " & c)
            Next
            ' A blank search leaves the results empty.
            Defender.TextBox10.Text = "   "
            Same(0, L.Items.Count)
        Finally
            Defender.TextBox10.Text = ""
        End Try
    End Sub

    ' ---------------------------------------------------------------- MonitorWin

    Public Sub TestMonitorWinAllowAndBlock()
        HideAlert()
        ' Allow: the entry stays and is not reported again.
        SetRun(Registry.CurrentUser, "AllowMe", "C:\p\allow.exe /x")
        Scan()
        Check(Win.Visible, "alert shown")
        Same("allow.exe", Win.FileGoogle)
        Win.Allow.PerformClick()
        Check(Not Win.Visible, "hidden after Allow")
        Same("C:\p\allow.exe /x", GetRun(Registry.CurrentUser, "AllowMe"))
        Scan()
        Check(Not Win.Visible, "allowed entry not reported again")
        ' Block: the value leaves its own hive, without a message.
        SetRun(Registry.LocalMachine, "BlockLm", "C:\p\blocklm.exe")
        Scan()
        Check(Win.Visible, "HKLM alert")
        Win.Block.PerformClick()
        Check(Not Win.Visible, "hidden after Block")
        Check(GetRun(Registry.LocalMachine, "BlockLm") Is Nothing, "HKLM value blocked")
        ' An HKU .DEFAULT value leaves HKEY_USERS.
        Put(Registry.Users, HuRunKey, "BlockHu", "C:\p\blockhu.exe")
        Scan()
        Check(Win.Visible, "HKU alert")
        Win.Block.PerformClick()
        Check(Read(Registry.Users, HuRunKey, "BlockHu") Is Nothing, "HKU value blocked")
        ' Two new entries in one check, without a drive letter: each is asked about in turn and
        ' blocked by its value name.
        SetRun(Registry.CurrentUser, "Env Path App", "%ProgramFiles%\EnvApp\envapp.exe /start")
        SetRun(Registry.CurrentUser, "Rel App", """..\tools\mcs.exe"" /nologo")
        For Each Round As Integer In {1, 2}
            Scan()
            Check(Win.Visible, "asked, round " & Round)
            Win.Block.PerformClick()
        Next
        Check(GetRun(Registry.CurrentUser, "Env Path App") Is Nothing And GetRun(Registry.CurrentUser, "Rel App") Is Nothing, "both blocked")
        ' Allow takes only its own entry into the baseline; the twin is asked about next.
        SetRun(Registry.LocalMachine, "Twin One", "C:\p\twin1.exe")
        SetRun(Registry.LocalMachine, "Twin Two", "C:\p\twin2.exe")
        For Each Round As Integer In {1, 2}
            Scan()
            Check(Win.Visible, "twin asked, round " & Round)
            Win.Allow.PerformClick()
        Next
        Check(GetRun(Registry.LocalMachine, "Twin One") IsNot Nothing And GetRun(Registry.LocalMachine, "Twin Two") IsNot Nothing, "both allowed")
        Check(Dialogs.Seen.Count = 0, "no message: " & String.Join("|", Dialogs.Seen))
        Scan()
        Check(Not Win.Visible, "blocked entries not reported again")
        Same("C:\p\allow.exe /x", GetRun(Registry.CurrentUser, "AllowMe"))
    End Sub

    Public Sub TestMonitorWinAlwaysBlock()
        HideAlert()
        SetRun(Registry.CurrentUser, "Bad1", "C:\p\bad.exe /x")
        Scan()
        Check(Win.Visible, "alert shown")
        Win.AlwaysBlock.PerformClick()
        Check(Not Win.Visible, "hidden")
        Check(GetRun(Registry.CurrentUser, "Bad1") Is Nothing, "value blocked")
        Const Key As String = "SOFTWARE\Drasara\AutoBlock\bad.exe"
        Same("C:\p\bad.exe", Read(Registry.LocalMachine, Key, "PathToFile"))
        Same("bad.exe", Read(Registry.LocalMachine, Key, "NameToFilter"))
        Same("1", Read(Registry.LocalMachine, Key, "Enabled"))
        Same(4, GroupOf(Defender.startList, "bad.exe"))
        Check(Row(Defender.startList, "bad.exe").Checked, "filter listed ticked")
        Check(Defender.ListBox1.Items.Contains("bad.exe"), "filter active")
        ' The next value for that file is blocked without a window.
        SetRun(Registry.LocalMachine, "Bad2", "D:\other\bad.exe")
        Scan()
        Check(Not Win.Visible, "no window")
        Check(GetRun(Registry.LocalMachine, "Bad2") Is Nothing, "blocked without asking")
        ' A command without a drive letter is removed by its value name too.
        SetRun(Registry.CurrentUser, "Env Bad", "%ProgramFiles%\EnvBad\envbad.exe /start")
        Scan()
        Win.AlwaysBlock.PerformClick()
        Check(GetRun(Registry.CurrentUser, "Env Bad") Is Nothing, "env value blocked")
        Same("1", Read(Registry.LocalMachine, "SOFTWARE\Drasara\AutoBlock\envbad.exe", "Enabled"))
        Check(Dialogs.Seen.Count = 0, "no message")
    End Sub

    ' ---------------------------------------------------------------- Monitoring

    Public Sub TestMonitoringAutoBlockPlacesAndStop()
        HideAlert()
        AutoBlock("listed.exe", "1")
        Defender.RefreshAll()
        ' The listed program is blocked without asking.
        SetRun(Registry.CurrentUser, "Listed", "C:\p\listed.exe")
        Scan()
        Check(Not Win.Visible, "listed program not asked about")
        Check(GetRun(Registry.CurrentUser, "Listed") Is Nothing, "listed program blocked")
        ' Another program is asked about, and stays until answered.
        SetRun(Registry.CurrentUser, "Other", "C:\p\other.exe")
        Scan()
        Check(Win.Visible, "other program asked about")
        Same("other.exe", Win.FileGoogle)
        Same("C:\p\other.exe", GetRun(Registry.CurrentUser, "Other"))
        Win.Allow.PerformClick()
        ' Without the HKU .DEFAULT Run key, the machine-wide keys are still watched.
        Registry.Users.DeleteSubKeyTree(HuRunKey)
        Baseline()
        SetRun(Registry.LocalMachine, "LmNew", "C:\p\lmnew.exe")
        Scan()
        Check(Win.Visible And Win.FileGoogle = "lmnew.exe", "machine-wide entry asked about")
        Win.Allow.PerformClick()
        ' A new shortcut whose target is missing is asked about, and the timer runs again.
        Dim Lnk As Object = New IWshRuntimeLibrary.WshShell().CreateShortcut(CStr(Read(Registry.LocalMachine, "Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders", "Common Start Menu")) & "\Programs\Startup\gone.lnk")
        Lnk.TargetPath = "C:\gone\gone.exe"
        Lnk.Save()
        Try
            Defender.StartMenuCheck()
            Defender.CompareStartMenu()
            Check(Win.Visible And Defender.Timer1.Enabled, "shortcut asked about, timer on")
        Finally
            Defender.Timer1.Enabled = False
            File.Delete(Lnk.FullName)
            HideAlert()
        End Try
        ' After Stop Monitoring from the tray menu nothing is reported.
        Try
            Defender.StartMonitoringToolStripMenuItem.PerformClick()
            Defender.Timer1.Interval = 200
            SetRun(Registry.CurrentUser, "Live", "C:\p\live.exe")
            Check(WaitFor(Function() Win.Visible, 3), "monitoring reports while on")
            Win.Allow.PerformClick()
            Defender.StopMonitoringToolStripMenuItem.PerformClick()
            SetRun(Registry.CurrentUser, "After", "C:\p\after.exe")
            Check(Not WaitFor(Function() Win.Visible, 1.5), "no alert after Stop Monitoring")
            Check(Not Defender.Timer1.Enabled, "timer stopped")
            Same("C:\p\after.exe", GetRun(Registry.CurrentUser, "After"))
        Finally
            Defender.Timer1.Enabled = False
            Defender.Timer1.Interval = 3000
            HideAlert()
        End Try
    End Sub

    ' ---------------------------------------------------------------- sorter

    Private Sub ClickColumn(ByVal Column As Integer)
        GetType(ListView).GetMethod("OnColumnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Defender.ListW, New Object() {New ColumnClickEventArgs(Column)})
    End Sub

    ''' <summary>1 when the column reads ascending, -1 descending, 0 when out of order.</summary>
    Private Function Direction(ByVal Column As Integer, ByVal AsNumbers As Boolean) As Integer
        Dim Up As Boolean = True, Down As Boolean = True
        Dim Items As ListView.ListViewItemCollection = Defender.ListW.Items
        For i As Integer = 0 To Items.Count - 2
            Dim a As String = Items(i).SubItems(Column).Text, b As String = Items(i + 1).SubItems(Column).Text
            Dim c As Integer = If(AsNumbers, CDbl(a).CompareTo(CDbl(b)), String.Compare(a, b, True, Globalization.CultureInfo.InvariantCulture))
            If c > 0 Then Up = False
            If c < 0 Then Down = False
        Next
        Return If(Up, 1, If(Down, -1, 0))
    End Function

    Public Sub TestSorterColumnKindsAndOrder()
        Try
            Defender.TabControl1.SelectedIndex = 1
            Defender.LoadProcesses()
            Check(Defender.ListW.Items.Count > 3, "processes listed")
            ' The ID column sorts as numbers (1 before 10 before 9 would be text order).
            ClickColumn(4)
            Dim First As Integer = Direction(4, True)
            Check(First <> 0, "IDs in numeric order")
            ClickColumn(4)
            Same(-First, Direction(4, True), "second click reverses")
            ' The name column sorts as text.
            ClickColumn(0)
            Dim Names As Integer = Direction(0, False)
            Check(Names <> 0, "names in text order")
            ClickColumn(0)
            Same(-Names, Direction(0, False), "second click reverses")
        Finally
            Defender.TabControl1.SelectedIndex = 0
        End Try
    End Sub
End Module
