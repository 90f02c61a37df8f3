Imports System.Reflection
Imports Microsoft.Win32
Imports Startup_Defender
Imports StartupDefender.Tests.Harness

''' <summary>One test for each job in JOBS.md, through Form1 as My.Application runs it.</summary>
Public Module JobTests

    ''' <summary>
    ''' Disabled HKCU Run values are kept under this key. Unticking CuApp in Test04 removes it from
    ''' the Run key and writes the same command here under the same value name. Ticking it again
    ''' moves the command back and deletes this copy.
    ''' </summary>
    Private Const CuBackup As String = "Software\Startup Defender\HKEY_CURRENT_USER\" & RunKey

    ' The program's own exe as a Windows path ("\tmp\...\StartupDefender.exe"); MONO_IOMAP maps it.
    Private Function ProgramExe() As String
        ' Joining and then swapping separators turns a Mono start path such as
        ' "/tmp/t/StartupDefender.exe" into "\tmp\t\StartupDefender.exe". Test13 expects exactly
        ' this string after "File: ".
        Return IO.Path.Combine(Application.StartupPath, "StartupDefender.exe").Replace("/", "\")
    End Function

    ' Raises a control's event through its protected On... method, as Windows Forms does.
    Private Sub Raise(ByVal Target As Object, ByVal Method As String, ByVal Args As EventArgs)
        ' The method is looked up by name among non-public instance members with one parameter
        ' whose type is the runtime type of Args. So a ColumnClickEventArgs finds OnColumnClick,
        ' and EventArgs.Empty finds OnLoad or OnClick, and the handlers attached to the control
        ' then run. If no such method exists, GetMethod returns Nothing and the Invoke call
        ' throws, failing the test.
        Target.GetType().GetMethod(Method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, New Type() {Args.GetType()}, Nothing).Invoke(Target, New Object() {Args})
    End Sub

    Private Function Mouse() As MouseEventArgs
        ' The arguments describe the left button, one click, at client point (1, 1), with no wheel
        ' delta. Nothing is hit-tested against the control's rows when these are raised through
        ' Raise.
        Return New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)
    End Function

    ' Runs the test exe as a second copy of the program in a harness child mode.
    Private Function RunChild(ByVal Mode As String) As Integer
        ' The test exe is started again under mono with its own path in quotes, so a path with
        ' spaces stays one argument, and Mode follows as the next argument.
        Dim Info As New ProcessStartInfo("mono", """" & Application.ExecutablePath & """ " & Mode)
        ' With UseShellExecute off, the process is created directly and "mono" is found on the
        ' search path.
        Info.UseShellExecute = False
        Dim p As Process = Process.Start(Info)
        ' The wait is capped at 120000 ms, and the check fails if the child has not ended within
        ' two minutes.
        Check(p.WaitForExit(120000), Mode & " child ended")
        Return p.ExitCode
    End Function

    ' The all-users Startup folder that FreshWindows gives, joined as the program joins it.
    Private Function AllUsersStartup() As String
        ' The Shell Folders value gives the all-users Start Menu. The trailing backslash lets
        ' callers append a file name directly, as in "...\Programs\Startup\" & "Tool.lnk" or &
        ' "Disabled\Tool.lnk".
        Return CStr(Read(Registry.LocalMachine, "Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders", "Common Start Menu")) & "\Programs\Startup\"
    End Function

    ' A shortcut to the program's own exe in the all-users Startup folder; returns its path.
    Private Function Shortcut(ByVal Name As String) As String
        ' WshShell.CreateShortcut only builds the shortcut object, and no file exists until Save
        ' is called. The late-bound Object lets TargetPath, Save and FullName be used without
        ' typed members.
        Dim Lnk As Object = New IWshRuntimeLibrary.WshShell().CreateShortcut(AllUsersStartup() & Name)
        Lnk.TargetPath = ProgramExe()
        Lnk.Save()
        ' FullName is the path the shortcut was saved under, and callers delete that path in their
        ' cleanup.
        Return Lnk.FullName
    End Function

    ' Puts rows of its own in the Services list and returns it.
    Private Function FillServices(ByVal ParamArray Rows As String()()) As ListView
        Dim L As ListView = Defender.ListView6
        ' Items and columns are both cleared so earlier contents cannot mix with the given rows.
        ' Each row is a two-element array, name then number, such as {"Time Service", "2"}.
        L.Items.Clear()
        L.Columns.Clear()
        L.Columns.Add("Service") : L.Columns.Add("Number")
        ' Reading Handle makes Windows Forms create the list's native control before any row is
        ' added. The value itself is not used afterwards.
        Dim Handle As IntPtr = L.Handle
        For Each r As String() In Rows
            ' The first element becomes the item text, which Row and SelectRow look up, and the
            ' second becomes its first subitem.
            L.Items.Add(r(0)).SubItems.Add(r(1))
        Next
        Return L
    End Function

    ' Shows the Processes tab and selects the row of this process id.
    Private Function SelectProcess(ByVal Id As Integer) As ListViewItem
        ' Index 1 is the Processes tab, and the tests that use it set the index back to 0 in
        ' Finally.
        Defender.TabControl1.SelectedIndex = 1
        Defender.ToolStripButton22.PerformClick()
        ' Column 4 holds the process id as text. Rows with fewer than five subitems are skipped,
        ' so SubItems(4) is never read past the end.
        For Each Item As ListViewItem In Defender.ListW.Items
            If Item.SubItems.Count > 4 AndAlso Item.SubItems(4).Text = CStr(Id) Then
                ' Clearing first leaves exactly one selected row, so buttons that act on the
                ' selection act on this process only.
                Defender.ListW.SelectedItems.Clear()
                Item.Selected = True
                ' DoEvents lets the selection-change messages be handled before the caller clicks
                ' a button.
                Application.DoEvents()
                Return Item
            End If
        Next
        ' Nothing means the id is not listed, and Test17 relies on this after killing a process.
        Return Nothing
    End Function

    Public Sub Test01_Start()
        ' Form1_Load again, as the Load event runs it, with a Run entry and a ban file in place.
        SetRun(Registry.LocalMachine, "LmApp", "C:\Tools\lm.exe")
        ' BanFile lines take the form "name = action". The value 1 shows as Kill, as Test18
        ' confirms, and action 0 shows as CloseMainWindow.
        IO.File.WriteAllText(BanFile, "zzbanned = 1" & vbCrLf)
        ' ListView1 is emptied so that the baseline check below proves the load filled it again.
        Defender.ListView1.Items.Clear()
        Try
            Raise(Defender, "OnLoad", EventArgs.Empty)
            Dim App As Object = Global.Startup_Defender.My.MyProject.Application
            ' MainForm is a protected property of the My application object, which is why
            ' NonPublic reflection is needed. It must be the same Form1 instance that the tests
            ' drive.
            Check(App.GetType().GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(App) Is Defender, "Form1 is the main window")
            ' This group order fixes the indexes GroupOf returns in every later test: 0 HKLM
            ' registry, 1 HKCU registry, 2 Windows Shell, 3 Startup Folders, 4 Auto Block.
            Same("HKEY_LOCAL_MACHINE - Registry Entries|HKEY_CURRENT_USER - Registry Entries|Windows Shell - Registry Entries|Startup Folders - Shortcut Entries|Auto Block Programs", String.Join("|", Defender.startList.Groups.Cast(Of ListViewGroup).Select(Function(g) g.Header)))
            Same(0, GroupOf(Defender.startList, "LmApp"))
            Check(Defender.Monitoring And Defender.Timer1.Enabled, "monitoring started")
            Check(Row(Defender.ListView1, "LmApp") IsNot Nothing, "baseline recorded")
            Same("Kill", Row(Defender.Ban_list, "zzbanned").SubItems(1).Text, "ban list loaded")
            Check(Defender.T_Ban.Enabled, "ban timer on")
            ' PrevInstance returning False shows that no other running copy of the program is
            ' seen.
            Check(Not Defender.PrevInstance(), "single instance")
        Finally
            ' Button6 on the Processes tab empties the ban list and its file, as Test18 checks, so
            ' the zzbanned entry does not reach later tests.
            Defender.TabControl1.SelectedIndex = 1
            Defender.Button6.PerformClick()
            Defender.TabControl1.SelectedIndex = 0
            ' Both timers are stopped so that monitoring and ban checks do not run during the
            ' tests that follow.
            Defender.Timer1.Enabled = False
            Defender.T_Ban.Enabled = False
        End Try
    End Sub

    Public Sub Test02_ListEntries()
        Dim Lm As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\"
        ' The test creates these three keys and removes them in Finally. DeleteSubKeyTree with
        ' False does not throw when a key is already absent.
        Dim Extra As String() = {Lm & "RunOnceEx", Lm & "RunServices", "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Run"}
        Try
            SetRun(Registry.LocalMachine, "LmApp", "C:\Tools\lm.exe")
            Put(Registry.LocalMachine, Lm & "RunOnce", "LmOnce", "C:\Tools\once.exe")
            Put(Registry.LocalMachine, Extra(0), "LmOnceEx", "C:\Tools\ex.exe")
            Put(Registry.LocalMachine, Extra(1), "LmService", "C:\Tools\svc.exe")
            Put(Registry.LocalMachine, Extra(2), "LmWow", "C:\Tools\wow.exe")
            SetRun(Registry.CurrentUser, "CuApp", "C:\Tools\cu.exe /s")
            Put(Registry.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\RunOnce", "CuOnce", "C:\Tools\cuonce.exe")
            Put(Registry.Users, ".DEFAULT\" & RunKey, "DefApp", "C:\Tools\def.exe")
            ' Two commands in one Shell value become two rows in group 2, one per command.
            Put(Registry.LocalMachine, WinlogonKey, "Shell", "explorer.exe other.exe")
            ' A value in the backup key is listed as a disabled HKCU row, unticked.
            Put(Registry.CurrentUser, CuBackup, "OffApp", "C:\Tools\off.exe")
            ' The WinLog key holds unticked shell commands by name. Such a row shows in group 2,
            ' with its command in column 1 and "HKEY_LOCAL_MACHINE\" in column 3.
            Put(Registry.CurrentUser, "Software\Startup Defender\WinLog", "offsh.exe", "offsh.exe")
            ' An Enabled value of "1" makes the filter a ticked row in group 4 and adds it to
            ' ListBox1.
            AutoBlock("evil.exe", "1")
            Defender.refreshit.PerformClick()
            ' All five HKLM places, including RunOnceEx, RunServices and the Wow6432Node Run key,
            ' must land in group 0.
            For Each Name As String In {"LmApp", "LmOnce", "LmOnceEx", "LmService", "LmWow"}
                Same(0, GroupOf(Defender.startList, Name), Name)
            Next
            ' HKU .DEFAULT Run values are listed with HKCU, in group 1.
            For Each Name As String In {"CuApp", "CuOnce", "DefApp", "OffApp"}
                Same(1, GroupOf(Defender.startList, Name), Name)
            Next
            Same(2, GroupOf(Defender.startList, "explorer.exe"))
            Same(2, GroupOf(Defender.startList, "other.exe"))
            Same(2, GroupOf(Defender.startList, "offsh.exe"))
            Same("offsh.exe|HKEY_LOCAL_MACHINE\", Row(Defender.startList, "offsh.exe").SubItems(1).Text & "|" & Row(Defender.startList, "offsh.exe").SubItems(3).Text, "disabled shell row")
            Same(4, GroupOf(Defender.startList, "evil.exe"))
            Check(Row(Defender.startList, "LmApp").Checked And Not Row(Defender.startList, "OffApp").Checked, "disabled entry unticked")
            Check(Row(Defender.startList, "evil.exe").Checked And Defender.ListBox1.Items.Contains("evil.exe"), "enabled filter")
            ' Refresh (ToolStripButton11) follows a removal.
            Registry.LocalMachine.OpenSubKey(RunKey, True).DeleteValue("LmApp")
            ' The value was removed behind the program's back just before, so the row can
            ' disappear only if this refresh reads the registry again.
            Defender.ToolStripButton11.PerformClick()
            Check(Row(Defender.startList, "LmApp") Is Nothing, "refreshed")
        Finally
            For Each k As String In Extra
                Registry.LocalMachine.DeleteSubKeyTree(k, False)
            Next
        End Try
    End Sub

    Public Sub Test03_Details()
        ' The command is a quoted path followed by an argument. The details come from the file's
        ' version data, so the argument must be cut off before the file is read.
        SetRun(Registry.LocalMachine, "Prog", """" & ProgramExe() & """ /x")
        SetRun(Registry.LocalMachine, "Gone", "C:\Missing\gone.exe")
        Put(Registry.CurrentUser, CuBackup, "ProgOff", """" & ProgramExe() & """")
        Defender.RefreshAll()
        ' Selecting a row fills TextBox1 to TextBox6 and sets the icon and the state pictures.
        SelectRow(Defender.startList, "Prog")
        Same("StartupDefender", Defender.TextBox1.Text)
        Check(Defender.TextBox2.Text.StartsWith("1.0.0"), "version")
        Same("N/A", Defender.TextBox4.Text)
        Same("StartupDefender", Defender.TextBox5.Text)
        Same("StartupDefender.exe", Defender.TextBox6.Text)
        Check(Defender.SProgIcon.Visible And Defender.PictureBox5.Visible And Not Defender.PictureBox6.Visible, "icon, enabled picture")
        ' A value in the backup key counts as disabled, so only PictureBox6 shows.
        SelectRow(Defender.startList, "ProgOff")
        Check(Defender.PictureBox6.Visible And Not Defender.PictureBox5.Visible, "disabled picture")
        SelectRow(Defender.startList, "Gone")
        ' For a file that does not exist, all six fields read "N/A".
        Same("N/A|N/A|N/A|N/A|N/A|N/A", String.Join("|", {Defender.TextBox1.Text, Defender.TextBox2.Text, Defender.TextBox3.Text, Defender.TextBox4.Text, Defender.TextBox5.Text, Defender.TextBox6.Text}))
        Check(Not Defender.SProgIcon.Visible, "no icon for a missing file")
    End Sub

    Public Sub Test04_DisableEnable()
        ' A registry value keeps its whole command through disable and enable.
        Dim Command As String = """C:\Program Files\Cu\cu.exe"" /min"
        SetRun(Registry.CurrentUser, "CuApp", Command)
        Put(Registry.LocalMachine, WinlogonKey, "Shell", "explorer.exe other.exe")
        AutoBlock("evil.exe", "1")
        Defender.RefreshAll()
        ' Unticking an HKCU Run row moves its value into the backup key under the same name.
        Tick(Defender.startList, "CuApp", False)
        Check(GetRun(Registry.CurrentUser, "CuApp") Is Nothing, "value removed")
        Same(Command, Read(Registry.CurrentUser, CuBackup, "CuApp"), "kept while disabled")
        Tick(Defender.startList, "CuApp", True)
        Same(Command, GetRun(Registry.CurrentUser, "CuApp"), "enabled again")
        Check(Read(Registry.CurrentUser, CuBackup, "CuApp") Is Nothing, "disabled copy gone")
        ' A Winlogon shell command.
        Tick(Defender.startList, "other.exe", False)
        ' Unticking removes "other.exe" from the Shell value, leaving "explorer.exe", and records
        ' the command by name under WinLog.
        Same("explorer.exe", Read(Registry.LocalMachine, WinlogonKey, "Shell"))
        Same("other.exe", Read(Registry.CurrentUser, "Software\Startup Defender\WinLog", "other.exe"))
        ' The list is rebuilt so that the row ticked next is the disabled one, read back from
        ' WinLog.
        Defender.RefreshAll()
        Tick(Defender.startList, "other.exe", True)
        ' Ticking appends the command again after a space, which restores "explorer.exe
        ' other.exe".
        Same("explorer.exe other.exe", Read(Registry.LocalMachine, WinlogonKey, "Shell"))
        Check(Read(Registry.CurrentUser, "Software\Startup Defender\WinLog", "other.exe") Is Nothing, "shell record gone")
        ' A startup-folder shortcut moves into Disabled and back.
        Dim Lnk As String = Shortcut("Tool.lnk")
        Try
            Defender.RefreshAll()
            Tick(Defender.startList, "Tool.lnk", False)
            ' A disabled shortcut lives in a Disabled subfolder of the same Startup folder.
            Check(IO.File.Exists(AllUsersStartup() & "Disabled\Tool.lnk") And Not IO.File.Exists(Lnk), "moved into Disabled")
            Tick(Defender.startList, "Tool.lnk", True)
            Check(IO.File.Exists(Lnk) And Not IO.File.Exists(AllUsersStartup() & "Disabled\Tool.lnk"), "moved back")
        Finally
            ' File.Delete does nothing for a missing file, so both possible locations can be
            ' cleared whichever one the test reached.
            IO.File.Delete(Lnk)
            IO.File.Delete(AllUsersStartup() & "Disabled\Tool.lnk")
        End Try
        ' An Auto Block filter.
        Tick(Defender.startList, "evil.exe", False)
        ' The filter's state is the string "0" or "1" in its Enabled value under HKLM.
        Same("0", Read(Registry.LocalMachine, "SOFTWARE\Drasara\AutoBlock\evil.exe", "Enabled"))
        ' Pending window messages are handled before the second change is made.
        Application.DoEvents()
        Tick(Defender.startList, "evil.exe", True)
        Same("1", Read(Registry.LocalMachine, "SOFTWARE\Drasara\AutoBlock\evil.exe", "Enabled"))
        ' Seen collects what the program showed, so an empty list means none of these steps raised
        ' a message.
        Check(Dialogs.Seen.Count = 0, "no error message: " & String.Join("; ", Dialogs.Seen))
    End Sub

    Public Sub Test05_Delete()
        SetRun(Registry.CurrentUser, "CuApp", "C:\Tools\cu.exe")
        Defender.RefreshAll()
        SelectRow(Defender.startList, "CuApp")
        ' ToolStripButton13 deletes the selected entry, which for a Run row means its registry
        ' value.
        Defender.ToolStripButton13.PerformClick()
        Check(GetRun(Registry.CurrentUser, "CuApp") Is Nothing, "value deleted")
        Check(Row(Defender.startList, "CuApp") Is Nothing, "row gone")
        ' A startup-folder shortcut: its file goes.
        Dim Lnk As String = Shortcut("Tool.lnk")
        ' For a startup-folder row, the same delete removes the shortcut file itself.
        Defender.RefreshAll()
        SelectRow(Defender.startList, "Tool.lnk")
        Defender.ToolStripButton13.PerformClick()
        Check(Not IO.File.Exists(Lnk), "shortcut deleted")
        ' This cleanup covers the case where the delete left the file; a missing file raises
        ' nothing.
        IO.File.Delete(Lnk)
    End Sub

    Public Sub Test06_RunNow()
        ' The name is the exe path with "ran.mark" appended, so the file sits beside the exe.
        ' Deleting it first means only this run can make it exist.
        Dim Mark As String = Application.ExecutablePath & "ran.mark"
        IO.File.Delete(Mark)
        ' /bin/touch creates the mark file, so its appearance proves the stored command was
        ' started.
        SetRun(Registry.LocalMachine, "Runner", "/bin/touch " & Mark)
        SetRun(Registry.LocalMachine, "NoSuch", "/no/such/program")
        Defender.RefreshAll()
        SelectRow(Defender.startList, "Runner")
        Defender.ToolStripButton12.PerformClick()
        Check(WaitFor(Function() IO.File.Exists(Mark)), "program ran")
        IO.File.Delete(Mark)
        SelectRow(Defender.startList, "NoSuch")
        ' The context-menu item acts like the button. A command that cannot start gives a message
        ' containing "could not be run".
        Defender.RunProgramNowToolStripMenuItem.PerformClick()
        Check(Dialogs.Seen.Count = 1 AndAlso Dialogs.Seen(0).Contains("could not be run"), "failure reported")
        ' In the search results the button runs the result's own program.
        Defender.TextBox10.Text = "NoSuch"
        SelectRow(Defender.ListView5, "NoSuch")
        ' Giving ListView5 the focus makes the button act on the search result rather than on
        ' startList's selection.
        Defender.ListView5.Focus()
        Defender.ToolStripButton12.PerformClick()
        ' A second argument of 1 gives the mark only a short chance to appear, and it must not
        ' appear. The last message must also use the "could not start" wording rather than the
        ' main list's wording.
        Check(Not WaitFor(Function() IO.File.Exists(Mark), 1) And Dialogs.Seen.Last().Contains("could not start"), "the result's program, not the main list's")
        ' Clearing the search brings back the normal list for the later tests.
        Defender.TextBox10.Text = ""
    End Sub

    Public Sub Test07_Create()
        Defender.ToolStripButton14.PerformClick()
        Dim C As Create = Global.Startup_Defender.My.MyProject.Forms.Create
        ' A new-entry dialog labels Button4 "Create Startup", while Test08 shows it reads "Save
        ' Edit" in edit mode.
        Check(C.Visible And C.Button4.Text = "Create Startup", "dialog shown")
        ' Refusals: no target, then no name.
        C.StartPlace.Text = "Registry: HKEY_CURRENT_USER\Run\"
        ' An empty target with a name given is refused with a message about the target path.
        C.TextBox4.Text = "" : C.TextBox6.Text = "NewApp"
        C.Button4.PerformClick()
        C.StartPlace.Text = "Registry: HKEY_CURRENT_USER\Run\"
        ' A name of one space is refused the same way as an empty one.
        C.TextBox4.Text = "C:\Tools\new.exe" : C.TextBox6.Text = " "
        C.Button4.PerformClick()
        ' Seen grows across the whole test, so these indexes rely on the messages arriving in this
        ' order. Any extra message earlier in the test shifts them.
        Check(Dialogs.Seen(0).Contains("target path") And Dialogs.Seen(1).Contains("name for"), "refused")
        Check(GetRun(Registry.CurrentUser, "NewApp") Is Nothing, "nothing written")
        ' A start-menu shortcut cannot be saved here; the dialog says so.
        C.StartPlace.Text = "Start menu: CURRENT USER"
        C.TextBox4.Text = "C:\Tools\new.exe" : C.TextBox6.Text = "NewLink"
        C.Button4.PerformClick()
        ' This message is the third one the test has seen, at index 2.
        Check(Dialogs.Seen(2).Contains("could not be created"), "shortcut error")
        ' Browse picks the target, then the entry is created in HKLM Run.
        Dim Exe As String = IO.Path.Combine(Application.StartupPath, "StartupDefender.exe")
        ' Answer registers an action that runs on the next form shown. Here that form is the
        ' open-file dialog, whose editable DropDown combo box is the file-name field, and the
        ' action then clicks its Open button.
        Dialogs.Answer(New Action(Of Form)(Sub(f)
                                               f.Controls.OfType(Of ComboBox).First(Function(b) b.DropDownStyle = ComboBoxStyle.DropDown).Text = Exe
                                               f.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
                                           End Sub))
        ' Button5 opens the browse dialog. The chosen path fills TextBox4, and its bare file name
        ' fills TextBox6.
        C.Button5.PerformClick()
        Same(Exe, C.TextBox4.Text)
        Same("StartupDefender.exe", C.TextBox6.Text)
        C.TextBox6.Text = "NewApp" : C.TextBox8.Text = "/quiet"
        C.StartPlace.Text = "Registry: HKEY_LOCAL_MACHINE\Run\"
        C.Button4.PerformClick()
        ' The stored command is the target, one space, then the arguments from TextBox8.
        Same(Exe & " /quiet", GetRun(Registry.LocalMachine, "NewApp"))
        ' Success shows a message containing "successfully created" and hides the dialog.
        Check(Dialogs.Seen.Last().Contains("successfully created") And Not C.Visible, "created and closed")
        Check(Row(Defender.startList, "NewApp") IsNot Nothing, "listed")
    End Sub

    Public Sub Test08_Edit()
        SetRun(Registry.CurrentUser, "EdApp", "C:\Tools\old.exe")
        Defender.RefreshAll()
        ' Shown receives what the edit dialog displayed, captured inside the Answer actions.
        Dim Shown As String = ""
        ' Rename and retarget.
        SelectRow(Defender.startList, "EdApp")
        Dialogs.Answer(New Action(Of Form)(Sub(f)
                                               Dim C As Create = CType(f, Create)
                                               ' The button text, selected place, name and target
                                               ' are captured before any field is changed, joined
                                               ' with "|".
                                               Shown = C.Button4.Text & "|" & CStr(C.StartPlace.SelectedItem) & "|" & C.TextBox6.Text & "|" & C.TextBox4.Text
                                               C.TextBox6.Text = "EdApp2" : C.TextBox4.Text = "C:\Tools\new.exe"
                                               C.Button4.PerformClick()
                                           End Sub))
        ' ToolStripButton30 opens the dialog in edit mode for the selected row, and the Answer
        ' action runs while it is open.
        Defender.ToolStripButton30.PerformClick()
        Same("Save Edit|Registry: HKEY_CURRENT_USER\Run\|EdApp|C:\Tools\old.exe", Shown)
        ' The arguments box is empty, so the target joined with a space leaves the command ending
        ' in a single space, as the exact string here shows.
        Same("C:\Tools\new.exe ", GetRun(Registry.CurrentUser, "EdApp2"))
        ' Renaming writes the new value and deletes the old one.
        Check(GetRun(Registry.CurrentUser, "EdApp") Is Nothing, "old entry deleted")
        ' Keep the name and place, change only the target: the entry stays, retargeted.
        SelectRow(Defender.startList, "EdApp2")
        Dialogs.Answer(New Action(Of Form)(Sub(f)
                                               CType(f, Create).TextBox4.Text = "C:\Tools\new2.exe"
                                               CType(f, Create).Button4.PerformClick()
                                           End Sub))
        Defender.ToolStripButton30.PerformClick()
        ' With the same name and place, the value is overwritten in place rather than deleted.
        Same("C:\Tools\new2.exe ", GetRun(Registry.CurrentUser, "EdApp2"))
        Check(Row(Defender.startList, "EdApp2") IsNot Nothing, "still listed")
        ' A user's startup-folder shortcut opens on its own place (its row as GetStartup adds it).
        Dim Lnk As ListViewItem = Defender.startList.Items.Add("tool.lnk")
        Lnk.SubItems.Add("C:\Tools\tool.exe") : Lnk.SubItems.Add("CurrentUser") : Lnk.SubItems.Add("C:\Users\me\Startup\tool.lnk")
        SelectRow(Defender.startList, "tool.lnk")
        ' This action only reads the selected place and clicks nothing.
        Dialogs.Answer(New Action(Of Form)(Sub(f) Shown = CStr(CType(f, Create).StartPlace.SelectedItem)))
        Defender.ToolStripButton30.PerformClick()
        Same("Start menu: CURRENT USER", Shown)
        ' A row that cannot be read: the message, and no dialog.
        Defender.startList.Items.Add("bare").SubItems.Add("C:\Tools\bare.exe")
        SelectRow(Defender.startList, "bare")
        ' Seen is cleared so that the single expected message is the only one counted.
        Dialogs.Seen.Clear()
        Defender.ToolStripButton30.PerformClick()
        ' DoEvents lets any deferred message or dialog appear before the count is taken.
        Application.DoEvents()
        Check(Dialogs.Seen.Count = 1 AndAlso Dialogs.Seen(0).Contains("Can not edit"), "refused: " & String.Join("; ", Dialogs.Seen))
        Check(Not Defender.EditIt, "not left in edit mode")
        ' That edit was closed by the dialog's X: New Entry creates, and the selected row stays.
        SelectRow(Defender.startList, "EdApp2")
        Defender.ToolStripButton14.PerformClick()
        Dim NewEntry As Create = Global.Startup_Defender.My.MyProject.Forms.Create
        NewEntry.StartPlace.Text = "Registry: HKEY_CURRENT_USER\Run\"
        NewEntry.TextBox4.Text = "C:\Fresh\fresh.exe" : NewEntry.TextBox6.Text = "Fresh"
        Same("Create Startup", NewEntry.Button4.Text)
        NewEntry.Button4.PerformClick()
        ' In edit mode, saving deletes the old entry, as it did with EdApp above. EdApp2 surviving
        ' shows this save was a plain create.
        Check(GetRun(Registry.CurrentUser, "Fresh") IsNot Nothing And GetRun(Registry.CurrentUser, "EdApp2") IsNot Nothing, "created, selected row kept")
    End Sub

    Public Sub Test09_Search()
        SetRun(Registry.CurrentUser, "FindA", "C:\Tools\a.exe")
        SetRun(Registry.CurrentUser, "FindB", "C:\Tools\b.exe")
        SetRun(Registry.CurrentUser, "Other", "C:\Tools\o.exe")
        Put(Registry.Users, ".DEFAULT\" & RunKey, "FindHu", "C:\Tools\h.exe")
        Defender.RefreshAll()
        ' Matching ignores case: "find" picks FindA, FindB and FindHu but not Other, which gives
        ' three results.
        Defender.TextBox10.Text = "find"
        Same(3, Defender.ListView5.Items.Count)
        Same(1, GroupOf(Defender.ListView5, "FindA"))
        ' An HKU .DEFAULT entry sits with HKCU, as in the main list, and unticks there.
        Same(1, GroupOf(Defender.ListView5, "FindHu"))
        ' Unticking in the results deletes the value from HKU itself.
        Tick(Defender.ListView5, "FindHu", False)
        Check(Read(Registry.Users, ".DEFAULT\" & RunKey, "FindHu") Is Nothing, "HKU entry unticked in results")
        Tick(Defender.ListView5, "FindA", False)
        Check(GetRun(Registry.CurrentUser, "FindA") Is Nothing, "unticked in results")
        SelectRow(Defender.ListView5, "FindB")
        Defender.ListView5.Focus()
        ' With ListView5 focused, the delete acts on the result row.
        Defender.ToolStripButton13.PerformClick()
        Check(GetRun(Registry.CurrentUser, "FindB") Is Nothing And GetRun(Registry.CurrentUser, "Other") IsNot Nothing, "deleted in results")
        ' After the delete the search runs again. FindB drops out, while FindA stays listed even
        ' though it is unticked.
        Check(Row(Defender.ListView5, "FindB") Is Nothing And Row(Defender.ListView5, "FindA") IsNot Nothing, "search run again")
        ' A click on a blank part of either list, with SelIndex past its end, leaves the window.
        Defender.SelIndex = Defender.startList.Items.Count
        Raise(Defender.ListView5, "OnMouseUp", Mouse())
        Raise(Defender.startList, "OnMouseUp", Mouse())
        ' The click on PictureBox3 clears TextBox10, bringing back the full list including Other.
        Raise(Defender.PictureBox3, "OnClick", EventArgs.Empty)
        Check(Defender.TextBox10.Text = "" And Row(Defender.startList, "Other") IsNot Nothing, "search cleared")
        Check(Dialogs.Seen.Count = 0, "no error message: " & String.Join("; ", Dialogs.Seen))
    End Sub

    Public Sub Test10_Google()
        ' With nothing picked, each Google button asks for a selection.
        Defender.GoogleItem = ""
        ' Each of the three buttons must show its own "Select an item" message.
        Defender.ToolStripButton15.PerformClick()
        Defender.ToolStripButton32.PerformClick()
        Defender.ToolStripButton33.PerformClick()
        Same(3, Dialogs.Seen.Where(Function(s) s.StartsWith("Select an item")).Count())
        ' The search term follows the pick in each list.
        SetRun(Registry.LocalMachine, "GoA", "C:\Tools\a.exe")
        ' A name containing a space checks that the search term is URL-encoded.
        SetRun(Registry.LocalMachine, "Go B", "C:\Tools\b.exe")
        Defender.RefreshAll()
        SelectRow(Defender.startList, "Go B")
        ' A mouse-up on a list copies the selected row's text into GoogleItem.
        Raise(Defender.startList, "OnMouseUp", Mouse())
        Same("Go B", Defender.GoogleItem)
        ' The URL goes to the desktop's opener as one argument: here a script that notes them.
        Dim Bin As String = IO.Path.Combine(IO.Path.GetTempPath(), "opener")
        IO.Directory.CreateDirectory(Bin)
        ' The script writes the argument count and then each argument, each followed by "|", to a
        ' temporary file, then renames it to args. So WaitFor never sees a half-written file; one
        ' URL gives "1|<url>|".
        IO.File.WriteAllText(Bin & "/xdg-open", "#!/bin/sh" & vbLf & "printf '%s|' ""$#"" ""$@"" > """ & Bin & "/a"" && mv """ & Bin & "/a"" """ & Bin & "/args""" & vbLf)
        ' The script must be executable for the opener to start it.
        Process.Start("chmod", "+x """ & Bin & "/xdg-open""").WaitForExit()
        ' Prepending Bin puts this xdg-open ahead of any other on the search path for this process
        ' and its children.
        Environment.SetEnvironmentVariable("PATH", Bin & ":" & Environment.GetEnvironmentVariable("PATH"))
        Defender.ToolStripButton15.PerformClick()
        Check(WaitFor(Function() IO.File.Exists(Bin & "/args")), "opener started")
        ' A count of one, with the space turned into %20, proves the whole URL reaches the opener
        ' as a single argument.
        Same("1|http://www.google.com.au/search?q=Go%20B|", IO.File.ReadAllText(Bin & "/args"))
        ' The one search result is not startList's first row.
        Dim Found As String = If(Defender.startList.Items(0).Text = "GoA", "Go B", "GoA")
        Defender.TextBox10.Text = Found
        SelectRow(Defender.ListView5, Found)
        Raise(Defender.ListView5, "OnMouseUp", Mouse())
        Same(Found, Defender.GoogleItem, "from search results")
        Defender.TextBox10.Text = ""
        ' The test's own process is used because it is surely in the list.
        Dim Me1 As ListViewItem = SelectProcess(Process.GetCurrentProcess().Id)
        Raise(Defender.ListW, "OnMouseUp", Mouse())
        Same(Me1.Text, Defender.GoogleItem, "from processes")
        Defender.TabControl1.SelectedIndex = 0
        ' The test supplies its own rows, so this step needs no real services.
        FillServices({"Print Spooler", "1"}, {"Time Service", "2"})
        SelectRow(Defender.ListView6, "Time Service")
        Raise(Defender.ListView6, "OnMouseUp", Mouse())
        Same("Time Service", Defender.GoogleItem, "from services")
        ' MouseClicked is set back to False so later tests start with it unset.
        Defender.MouseClicked = False
    End Sub

    Public Sub Test11_ExploreLocation()
        ' Explorer is not here; the path it would be given is the selected program's file.
        SetRun(Registry.LocalMachine, "Quoted", """C:\Program Files\Tool\tool.exe"" /min")
        SetRun(Registry.LocalMachine, "Plain", "C:\Tools\t.exe -x")
        Defender.RefreshAll()
        SelectRow(Defender.startList, "Quoted")
        ' For a quoted command, the file path is the text between the quotes.
        Same("C:\Program Files\Tool\tool.exe", Defender.FileDirectory)
        SelectRow(Defender.startList, "Plain")
        ' For an unquoted command, the path ends at the first space, which drops "-x".
        Same("C:\Tools\t.exe", Defender.FileDirectory)
    End Sub

    Public Sub Test12_Properties()
        ' The shell's sheet is not here; a missing file gets the program's own message.
        SetRun(Registry.LocalMachine, "Gone", "C:\Missing\gone.exe")
        Defender.RefreshAll()
        SelectRow(Defender.startList, "Gone")
        Defender.OpenProgramPropertiesToolStripMenuItem.PerformClick()
        ' A count of one shows that the missing-file message is the only thing shown.
        Check(Dialogs.Seen.Count = 1 AndAlso Dialogs.Seen(0).Contains("can not be found"), "missing file reported")
    End Sub

    Public Sub Test13_ProgramInfo()
        SetRun(Registry.LocalMachine, "Prog", """" & ProgramExe() & """ /x")
        SetRun(Registry.LocalMachine, "Gone", "C:\Missing\gone.exe")
        Defender.RefreshAll()
        Dim Info As String = ""
        ' Each time ProgInfo opens, this action copies its InfoBox text out.
        Dim Read As New Action(Of Form)(Sub(f) Info = CType(f, ProgInfo).InfoBox.Text)
        SelectRow(Defender.startList, "Prog")
        Dialogs.Answer(Read)
        Defender.ProgramInfoToolStripMenuItem.PerformClick()
        ' The text starts with "File: " and the backslashed path, then gives the product and
        ' original file name from the version data. If the check fails, the whole text becomes its
        ' message.
        Check(Info.StartsWith("File: " & ProgramExe()) And Info.Contains("Product: StartupDefender") And Info.Contains("Original file name: StartupDefender.exe"), Info)
        SelectRow(Defender.startList, "Gone")
        Dialogs.Answer(Read)
        Defender.ProgramInfoToolStripMenuItem.PerformClick()
        Same("No file information is available.", Info)
        ' Seen records each ProgInfo opening by its form name, twice here, with no message boxes.
        Same("ProgInfo|ProgInfo", String.Join("|", Dialogs.Seen))
    End Sub

    Public Sub Test14_SavedList()
        ' The saved list goes beside the exe, named by appending "list.se" to its path.
        Dim ListFile As String = Application.ExecutablePath & "list.se"
        SetRun(Registry.CurrentUser, "KeepMe", "C:\Tools\keep.exe")
        SetRun(Registry.CurrentUser, "OffMe", "C:\Tools\off.exe")
        SetRun(Registry.LocalMachine, "LmMe", "C:\Tools\lm.exe /bg")
        Defender.RefreshAll()
        ' OffMe is disabled before saving, so the saved list records it unticked.
        Tick(Defender.startList, "OffMe", False)
        Defender.RefreshAll()
        Try
            ' ToolStripButton19 saves the list with KeepMe and LmMe enabled and OffMe disabled.
            Defender.ToolStripButton19.PerformClick()
            Check(IO.File.Exists(ListFile), "list saved")
            SetRun(Registry.CurrentUser, "Later", "C:\Tools\later.exe")
            ' Saved while enabled, then deleted and disabled.
            Registry.LocalMachine.OpenSubKey(RunKey, True).DeleteValue("LmMe")
            ' KeepMe is unticked after saving, so the saved list and the live registry now
            ' disagree about it and about LmMe.
            Tick(Defender.startList, "KeepMe", False)
            ' ToolStripButton20 shows the saved list instead of the registry, so Later, added
            ' after saving, is absent.
            Defender.ToolStripButton20.PerformClick()
            Check(Row(Defender.startList, "Later") Is Nothing, "saved list shown")
            Same(1, GroupOf(Defender.startList, "KeepMe"))
            Same(1, GroupOf(Defender.startList, "OffMe"))
            ' Button2 toggles. The first click ticks every row and renames the button "Deselect
            ' All"; the next click unticks all and renames it back to "Select All".
            Defender.Button2.PerformClick()
            Check(Defender.startList.Items.Cast(Of ListViewItem).All(Function(i) i.Checked) And Defender.Button2.Text = "Deselect All", "all ticked")
            Defender.Button2.PerformClick()
            Check(Defender.startList.Items.Cast(Of ListViewItem).All(Function(i) Not i.Checked) And Defender.Button2.Text = "Select All", "all unticked")
            For Each Name As String In {"OffMe", "KeepMe", "LmMe"}
                Row(Defender.startList, Name).Checked = True
            Next
            ' Button1 applies the ticks. OffMe and KeepMe return to Run from the backup key, and
            ' LmMe, deleted from the registry, is written again with its saved arguments.
            Defender.Button1.PerformClick()
            Same("C:\Tools\off.exe", GetRun(Registry.CurrentUser, "OffMe"), "ticked row enabled")
            Same("C:\Tools\keep.exe", GetRun(Registry.CurrentUser, "KeepMe"), "saved enabled row enabled")
            Check(Read(Registry.CurrentUser, CuBackup, "KeepMe") Is Nothing, "its disabled copy removed")
            Same("C:\Tools\lm.exe /bg", GetRun(Registry.LocalMachine, "LmMe"), "saved enabled row restored")
        Finally
            ' Button3 returns to the live registry list, and the file is removed whatever
            ' happened.
            Defender.Button3.PerformClick()
            IO.File.Delete(ListFile)
        End Try
        ' Back on the live list, Later shows, and OffMe is ticked because Button1 enabled it.
        Check(Row(Defender.startList, "Later") IsNot Nothing And Row(Defender.startList, "OffMe").Checked, "live list back")
    End Sub

    Public Sub Test15_Monitoring()
        Dim MW As MonitorWin = Global.Startup_Defender.My.MyProject.Forms.MonitorWin
        Try
            Defender.ToolStripButton16.PerformClick()
            ' Starting monitoring hides the main window, so it is shown again for the clicks
            ' below.
            Check(Defender.Monitoring And Defender.Timer1.Enabled And Not Defender.Visible, "started, window hidden")
            Defender.Show()
            ' A 100 ms interval lets WaitFor see each reaction quickly, and Finally restores 3000.
            Defender.Timer1.Interval = 100
            ' A new entry is asked about; Allow keeps it.
            SetRun(Registry.CurrentUser, "Sneaky", "C:\Tools\sneaky.exe")
            ' A new Run value that is not in the baseline brings up the MonitorWin prompt.
            Check(WaitFor(Function() MW.Visible), "asked")
            Check(MW.Label2.Text.Contains("Has attempted to attach itself"), MW.Label2.Text)
            ' Allow hides the prompt and leaves the value in place.
            MW.Allow.PerformClick()
            Check(Not MW.Visible And GetRun(Registry.CurrentUser, "Sneaky") IsNot Nothing, "allowed")
            ' An entry matching an enabled Auto Block filter is removed without asking.
            AutoBlock("evil.exe", "1")
            ' The list is rebuilt after the filter is stored and before Evil appears.
            Defender.RefreshAll()
            SetRun(Registry.CurrentUser, "Evil", "C:\Tools\evil.exe")
            ' A value matching an enabled filter is deleted on a timer tick without the prompt.
            Check(WaitFor(Function() GetRun(Registry.CurrentUser, "Evil") Is Nothing), "blocked")
            Check(Not MW.Visible, "not asked")
            ' ToolStripButton17 stops monitoring, and the tray menu items then start and stop it
            ' the same way.
            Defender.ToolStripButton17.PerformClick()
            Check(Not Defender.Monitoring And Not Defender.Timer1.Enabled, "stopped")
            Defender.StartMonitoringToolStripMenuItem.PerformClick()
            Check(Defender.Monitoring And Defender.Timer1.Enabled, "started from the tray")
            Defender.StopMonitoringToolStripMenuItem.PerformClick()
            Check(Not Defender.Monitoring And Not Defender.Timer1.Enabled, "stopped from the tray")
        Finally
            Defender.Timer1.Enabled = False
            Defender.Timer1.Interval = 3000
            ' The prompt is hidden in Finally so that one left open by a failed step does not
            ' reach later tests.
            MW.Hide()
        End Try
    End Sub

    Public Sub Test16_TrayAndExit()
        ' Close only hides the form; it stays undisposed and can be reached from the tray.
        Defender.Close()
        Check(Not Defender.Visible And Not Defender.IsDisposed, "closing hides")
        Defender.ShowStartupManagerToolStripMenuItem.PerformClick()
        Check(Defender.Visible And Defender.WindowState = FormWindowState.Normal, "shown from the tray")
        ' Three No answers, one for each exit button's confirmation, keep the program running in
        ' this process.
        Dialogs.Answer(MsgBoxResult.No, MsgBoxResult.No, MsgBoxResult.No)
        Defender.ToolStripButton18.PerformClick()
        Defender.ToolStripButton23.PerformClick()
        Defender.ToolStripButton26.PerformClick()
        Same(3, Dialogs.Seen.Where(Function(s) s.Contains("are you sure")).Count(), "each exit asks")
        ' The real exit runs in a child copy because a Yes here would end the tests. Exit code 0
        ' means the child ended normally.
        Same(0, RunChild("exit"), "exit answered Yes ends the program")
    End Sub

    Public Sub Test17_Processes()
        ' The test starts its own sleep process to get a row that can be changed and killed.
        Dim p As Process = Process.Start("sleep", "120")
        Try
            Dim Item As ListViewItem = SelectProcess(p.Id)
            ' The process list has six columns, with the name in 0, the priority in 3 and the id
            ' in 4.
            Same(6, Defender.ListW.Columns.Count)
            Same("sleep", Item.Text)
            Defender.BelowNormalToolStripMenuItem.PerformClick()
            ' Refresh discards cached process data so that PriorityClass is read again.
            p.Refresh()
            Same(ProcessPriorityClass.BelowNormal, p.PriorityClass)
            Same("BelowNormal", SelectProcess(p.Id).SubItems(3).Text)
            ' Sorting by the ID column, then the other way.
            Raise(Defender.ListW, "OnColumnClick", New ColumnClickEventArgs(4))
            Dim Ids As List(Of Integer) = Defender.ListW.Items.Cast(Of ListViewItem).Select(Function(i) CInt(i.SubItems(4).Text)).ToList()
            ' The first click's direction is not assumed. It is read from the first and last ids,
            ' and the whole list must then be ordered that way.
            Dim Up As Boolean = Ids(0) < Ids(Ids.Count - 1)
            Check(Ids.SequenceEqual(If(Up, Ids.OrderBy(Function(i) i), Ids.OrderByDescending(Function(i) i))), "sorted by ID")
            Raise(Defender.ListW, "OnColumnClick", New ColumnClickEventArgs(4))
            ' The second click reverses the order: if the ids were ascending, for example 12, 40,
            ' 95, the first row is now 95.
            Check(CInt(Defender.ListW.Items(0).SubItems(4).Text) = If(Up, Ids.Max, Ids.Min), "order reversed")
            SelectProcess(p.Id)
            Defender.ToolStripButton21.PerformClick()
            Check(p.WaitForExit(5000), "killed")
            Check(Dialogs.Seen.Last().Contains("has been killed"), "told")
            Check(SelectProcess(p.Id) Is Nothing, "gone from the list")
        Finally
            ' This cleanup covers the case where the kill step failed.
            If Not p.HasExited Then p.Kill()
            Defender.TabControl1.SelectedIndex = 0
        End Try
    End Sub

    Public Sub Test18_BanList()
        ' A copy of sleep under a name of its own, so the ban touches no other process.
        Dim Probe As String = IO.Path.Combine(Application.StartupPath, "sdbanprobe")
        ' Both copies go beside the exe, and True overwrites copies left by an earlier run. The
        ' second name lets two bans exist side by side.
        IO.File.Copy("/bin/sleep", Probe, True)
        IO.File.Copy("/bin/sleep", Probe & "2", True)
        Dim p As Process = Process.Start(Probe, "120")
        ' q and r stay Nothing until they are started, which the Finally loop checks.
        Dim q, r As Process
        Try
            Defender.TabControl1.SelectedIndex = 1
            ' Button6 empties the ban list first, so the file holds only this test's entries.
            Defender.Button6.PerformClick()
            SelectProcess(p.Id)
            ' ComboBox1 index 1 is the Kill action, written to the file as "= 1".
            Defender.ComboBox1.SelectedIndex = 1
            ' Button12 bans the name of the selected process.
            Defender.Button12.PerformClick()
            Same("sdbanprobe = 1" & vbCrLf, IO.File.ReadAllText(BanFile))
            Same("Kill", Row(Defender.Ban_list, "sdbanprobe").SubItems(1).Text)
            ' The longer wait gives T_Ban time to find the banned process and kill it.
            Check(WaitFor(Function() p.HasExited, 10), "banned process killed")
            SelectRow(Defender.Ban_list, "sdbanprobe")
            ' Button13 removes the selected ban and rewrites the file empty.
            Defender.Button13.PerformClick()
            Check(Defender.Ban_list.Items.Count = 0 And IO.File.ReadAllText(BanFile) = "", "removed")
            q = Process.Start(Probe, "120")
            r = Process.Start(Probe & "2", "120")
            Defender.ComboBox1.SelectedIndex = 0
            ' Both new processes are banned under index 0, and this step checks only the list
            ' entries.
            For Each x As Process In {q, r}
                SelectProcess(x.Id)
                Defender.Button12.PerformClick()
            Next
            Same("CloseMainWindow", Row(Defender.Ban_list, "sdbanprobe2").SubItems(1).Text)
            Same(2, Defender.Ban_list.Items.Count)
            ' Button6 clears the whole list and empties the file.
            Defender.Button6.PerformClick()
            Check(Defender.Ban_list.Items.Count = 0 And IO.File.ReadAllText(BanFile) = "", "cleared")
        Finally
            Defender.T_Ban.Enabled = False
            Defender.TabControl1.SelectedIndex = 0
            For Each x As Process In {p, q, r}
                If x IsNot Nothing AndAlso Not x.HasExited Then x.Kill()
            Next
        End Try
    End Sub

    ' A service of the test's own, as Windows keeps it.
    Public Sub Test19_Services()
        ' The two services that a fresh Windows has.
        Dim L As ListView = Defender.ListView6
        ' Shown gives the row's colour name and its status column, for example "Green Running".
        Dim Shown As Func(Of String, String) = Function(n) Row(L, n).ForeColor.Name & " " & Row(L, n).SubItems(2).Text
        Try
            Defender.TabControl1.SelectedIndex = 2
            ' Tab 2 shows the services as FreshWindows leaves them.
            Same("Green Running", Shown("Print Spooler"))
            Same("Win32OwnProcess", Row(L, "Print Spooler").SubItems(3).Text)
            Same("Red Stopped", Shown("Windows Time"))
            Same("Win32ShareProcess", Row(L, "Windows Time").SubItems(3).Text)
            ' Each button acts on the service's name, not on the display name shown.
            SelectRow(L, "Windows Time")
            ' ToolStripButton24 starts the service, 27 pauses it, 28 resumes it and 29 stops it.
            ' Each button is clicked with the target row freshly selected.
            Defender.ToolStripButton24.PerformClick()
            Same("Green Running", Shown("Windows Time"), "started")
            SelectRow(L, "Print Spooler")
            Defender.ToolStripButton27.PerformClick()
            Same("Orange Paused", Shown("Print Spooler"), "paused")
            SelectRow(L, "Print Spooler")
            Defender.ToolStripButton28.PerformClick()
            Same("Green Running", Shown("Print Spooler"), "resumed")
            SelectRow(L, "Print Spooler")
            Defender.ToolStripButton29.PerformClick()
            Same("Red Stopped", Shown("Print Spooler"), "stopped")
            ' Names joins the display names in the order they are shown.
            Dim Names As Func(Of String) = Function() String.Join(",", L.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
            ' The first click on column 0 sorts the names ascending, and the next click reverses
            ' them.
            Raise(L, "OnColumnClick", New ColumnClickEventArgs(0))
            Same("Print Spooler,Windows Time", Names())
            Raise(L, "OnColumnClick", New ColumnClickEventArgs(0))
            Same("Windows Time,Print Spooler", Names(), "reversed")
            ' A click with the stored row past the list's end leaves the window.
            Defender.ServSelIndex = L.Items.Count
            Raise(L, "OnMouseUp", Mouse())
        Finally
            Defender.TabControl1.SelectedIndex = 0
        End Try
    End Sub

    Public Sub Test20_AboutAndRegister()
        ' Info holds the program's own assembly information.
        Dim Info = Global.Startup_Defender.My.MyProject.Application.Info
        Defender.ToolStripSplitButton1.PerformButtonClick()
        Dim A As AboutBox1 = Global.Startup_Defender.My.MyProject.Forms.AboutBox1
        ' The label shows "Version " followed by the full version string.
        Check(A.Visible And A.LabelVersion.Text = "Version " & Info.Version.ToString(), "about shown")
        A.OKButton.PerformClick()
        Check(Not A.Visible, "about closed")
        Defender.ToolStripMenuItem1.PerformClick()
        A = Global.Startup_Defender.My.MyProject.Forms.AboutBox1
        Check(A.Visible And A.LabelProductName.Text <> "", "about from the menu")
        A.OKButton.PerformClick()
        ' Register stores what is typed (not a valid key) and asks for a key when empty.
        Dim Key As String = "SOFTWARE\Drasara" & Info.Version.Major
        Try
            Defender.ToolStripMenuItem7.PerformClick()
            Dim R As Register = Global.Startup_Defender.My.MyProject.Forms.Register
            Check(R.Visible, "register shown")
            ' An empty key brings up the "Type your registration key" message and leaves the form
            ' open.
            R.KeyBox.Text = ""
            R.RegisterButton.PerformClick()
            R.KeyBox.Text = "NOT-A-KEY"
            R.RegisterButton.PerformClick()
            ' The typed text is stored exactly as typed under Registered.
            Same("NOT-A-KEY", Read(Registry.CurrentUser, Key, "Registered"))
            Check(Dialogs.Seen(0).Contains("Type your registration key") And Dialogs.Seen(1).Contains("was saved") And Not R.Visible, "register messages")
        Finally
            ' False stops the delete from throwing if the key was never made.
            Registry.CurrentUser.DeleteSubKeyTree(Key, False)
        End Try
    End Sub

    Public Sub Test21_EndSession()
        ' The child handles a query-end-session message and must exit with code 0.
        Same(0, RunChild("endsession"), "WM_QUERYENDSESSION ends the program")
    End Sub

    Public Sub Test22_Shortcut()
        ' Create writes an all-users shortcut; the list reads it back with its target.
        Dim Lnk As String = AllUsersStartup() & "Clock.lnk"
        Dim Exe As String = IO.Path.Combine(Application.StartupPath, "StartupDefender.exe")
        Try
            Defender.ToolStripButton14.PerformClick()
            Dim C As Create = Global.Startup_Defender.My.MyProject.Forms.Create
            C.StartPlace.Text = "Start menu: ALL USERS"
            C.TextBox4.Text = Exe : C.TextBox6.Text = "Clock"
            C.Button4.PerformClick()
            ' Group 3 is Startup Folders, and column 1 holds the shortcut's target as read back
            ' from the file.
            Same(3, GroupOf(Defender.startList, "Clock.lnk"))
            Same(Exe, Row(Defender.startList, "Clock.lnk").SubItems(1).Text)
        Finally
            ' The file is removed whether or not the create succeeded.
            IO.File.Delete(Lnk)
        End Try
    End Sub

    Public Sub Test23_StartWithShortcut()
        ' The shortcut's target is the program's own exe.
        Dim Lnk As String = Shortcut("Clock.lnk")
        Try
            ' The child starts with that shortcut present and must still end with code 0.
            Same(0, RunChild("exit"), "started with a shortcut in the startup folder")
        Finally
            IO.File.Delete(Lnk)
        End Try
    End Sub
End Module
