' Watches the places Windows launches programs from at logon and raises an alert when a new one
' appears. When monitoring starts, it captures a baseline of registry Run-style values into
' ListView1 and of Startup-folder shortcuts into ListView3. On each Timer1 tick, RegCheck and
' StartMenuCheck take fresh snapshots into ListView2 and ListView4. CompareReg and
' CompareStartMenu then flatten both sides into delimited strings and use CompareArrays to find
' entries present now but absent from the baseline. Each new entry fills MonitorWin with the
' program's version text and icon, and is either handed to MonitorWin.BlockIt when ListBox1 names
' its file, or shown to the user.
Imports System.Runtime.InteropServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Row index read by GoogleItToolStripMenuItem_Click in whichever of ListView5 or startList it
    ''' picks, so it must be a valid row of that list when the menu is clicked.
    ''' </summary>
    Public SelIndex As Integer
    ''' <summary>
    ''' Path of the selected program, used by the explore and properties menu handlers; being an
    ''' Object, it is converted to String implicitly when passed to ShowPropertiesDialog.
    ''' </summary>
    Public FileDirectory As Object
    ''' <summary>
    ''' Set to EntryRoot for each new Startup-folder entry found by CompareStartMenu; CompareReg
    ''' leaves it as it is.
    ''' </summary>
    Public FileChanged As String

    ''' <summary>
    ''' Used as a one-image holder: the compare methods clear it before adding an icon, so that icon
    ''' always sits at index 0 when ProgIcon reads it.
    ''' </summary>
    Friend WithEvents imlLargeListView As System.Windows.Forms.ImageList
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents ListView5 As System.Windows.Forms.ListView

    ''' <summary>
    ''' Adds one checked row per file in the current user's Startup folder, then one per file in the
    ''' all-users Startup folder. Columns are file name, shortcut target, scope label and full
    ''' shortcut path, in the order CompareStartMenu reads by index 3, 2, 1 and 0. ListViewNum is
    ''' not cleared here, so callers clear it first or rows accumulate.
    ''' </summary>
    Sub RecordStartMenu(ByVal ListViewNum As ListView)
        'Loads file/path information for windows selfstart shortcuts
        Dim all As String
        Dim specific As String
        ' Each array has 101 slots (indexes 0 to 100), and the loops below stop at the first empty
        ' slot, so at most 101 names per folder are read.
        Dim UserStartMenu(100), AllStartMenu(100), AllItemPath(100), UserItemPath(100) As String
        Dim username As String
        Dim Scount As Integer
        Dim oItm As ListViewItem
        username = Environment.UserName
        FindFiles("*", Environment.GetFolderPath(Environment.SpecialFolder.Startup), UserStartMenu)
        For Scount = 0 To UserStartMenu.Length - 1
            If UserStartMenu(Scount) = "" Then Exit For
            ' ShellLinkTest.m_Shortcut is a shared field replaced on every pass; the .Path read
            ' inside the With block comes from the shortcut just opened.
            ShellLinkTest.m_Shortcut = New ShellLinkTest.ShellShortcut(Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\" & UserStartMenu(Scount))
            'With the shortcut
            With ShellLinkTest.m_Shortcut
                'Add contents (file info) to the listbox
                oItm = ListViewNum.Items.Add(UserStartMenu(Scount))
                oItm.SubItems.Add(.Path)
                ' The scope label becomes part of the compare key, so the same shortcut in both
                ' folders gives two distinct rows.
                oItm.SubItems.Add("CurrentUser")
                oItm.SubItems.Add(Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\" & UserStartMenu(Scount))
            End With
            oItm.Checked = True
        Next
        ' The all-users Startup folder is located through the Common Start Menu value under the
        ' HKLM Shell Folders key, with Programs\Startup appended below.
        all = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders").GetValue("Common Start Menu")
        ' A blank value ends the method after the current user's rows, so no all-users rows are
        ' added in that case.
        If Trim(all) = "" Then Exit Sub
        FindFiles("*", all & "\Programs\Startup\", AllStartMenu)
        For Scount = 0 To AllStartMenu.Length - 1
            If AllStartMenu(Scount) = "" Then Exit For
            ShellLinkTest.m_Shortcut = New ShellLinkTest.ShellShortcut(all + "\Programs\Startup\" & AllStartMenu(Scount))
            'With the shortcut
            With ShellLinkTest.m_Shortcut
                'Add contents (file info) to the listbox
                oItm = ListViewNum.Items.Add(AllStartMenu(Scount))
                oItm.SubItems.Add(.Path)
                oItm.SubItems.Add("AllUsers")
                oItm.SubItems.Add(all + "\Programs\Startup\" & AllStartMenu(Scount))
            End With
            oItm.Checked = True
        Next
    End Sub
    ''' <summary>
    ''' Takes a fresh snapshot of both Startup folders into ListView4 for CompareStartMenu; clearing
    ''' first keeps rows from an earlier tick out of the comparison.
    ''' </summary>
    Public Sub StartMenuCheck()
        ListView4.Items.Clear()
        RecordStartMenu(ListView4)
    End Sub
    ''' <summary>
    ''' Finds Startup-folder shortcuts present in ListView4 but not in the ListView3 baseline, and
    ''' for each one loads its location, version text and icon into MonitorWin. It then either
    ''' blocks the entry automatically or shows the window.
    ''' </summary>
    Public Sub CompareStartMenu()
        'declare all veriables
        Dim CountWhom As Integer
        Dim FoundEntry As String
        Dim loopcount As Integer
        Dim icon1 As Icon
        Dim RegistryArray As New ArrayList
        Dim RegistryArray2 As New ArrayList
        Dim compareitem As Integer
        '====================================
        'Set to zero
        CountWhom = 0
        compareitem = 0
        compareitem = 0

        '====================================
        'Stop the tick timer while performing the following
        Timer1.Enabled = False
        '====================================
        'Begin the compare
        For CountWhom = 0 To ListView3.Items.Count - 1
            ' Flattens each baseline row into one key in column order 3^2^1^0. For example,
            ' app.lnk pointing at C:\App\app.exe for the current user gives "<startup
            ' folder>\app.lnk^CurrentUser^C:\App\app.exe^app.lnk", so a change in any column, such
            ' as a new target, makes the row count as new.
            RegistryArray.Add(ListView3.Items(CountWhom).SubItems(3).Text & "^" & ListView3.Items(CountWhom).SubItems(2).Text & "^" & ListView3.Items(CountWhom).SubItems(1).Text & "^" & ListView3.Items(CountWhom).SubItems(0).Text)
        Next
        For compareitem = 0 To ListView4.Items.Count - 1
            RegistryArray2.Add(ListView4.Items(compareitem).SubItems(3).Text & "^" & ListView4.Items(compareitem).SubItems(2).Text & "^" & ListView4.Items(compareitem).SubItems(1).Text & "^" & ListView4.Items(compareitem).SubItems(0).Text)
        Next
        ' CompareArrays yields only keys in ListView4 that ListView3 lacks, so removed shortcuts
        ' raise nothing. ListView3 is not updated here, so a new shortcut that stays in the folder
        ' is found again on each tick until the baseline is rebuilt, as
        ' StartMonitoringToolStripMenuItem_Click does.
        For Each FoundEntry In CompareArrays(RegistryArray, RegistryArray2)
            icon1 = SystemIcons.WinLogo
            ' EntryRoot, EntryFileName and EntryProgram are read after StartUpLocationOnly(FoundEntry),
            ' so that call must stay ahead of the Auto Block test and the lines that use them.
            StartUpLocationOnly(FoundEntry)
            '====================================
            'Check the startupcentral file
            For loopcount = 0 To ListBox1.Items.Count - 1
                ' InStr returns a 1-based position or 0, and any nonzero value counts as True, so
                ' a ListBox1 line that merely contains the entry's file name anywhere triggers the
                ' auto block.
                If InStr(ListBox1.Items(loopcount), EntryFileName) Then
                    ' False marks the entry as coming from a Startup folder; CompareReg sets True
                    ' for registry entries.
                    MonitorWin.RegBlock = False
                    FileChanged = EntryRoot

                    MonitorWin.Label2.Text = GetFileVersion(EntryProgram) + vbCr + vbCr + "Has attempted to attach itself to Windows startup"

                    ' The search text is the program's file name alone, as FileOnly returns it
                    ' from EntryProgram.
                    MonitorWin.FileGoogle = FileOnly(EntryProgram)

                    Try
                        ' ExtractAssociatedIcon throws when the target is empty or missing. The
                        ' block goes ahead without a new icon.
                        icon1 = System.Drawing.Icon.ExtractAssociatedIcon(EntryProgram)
                        ' Clearing before adding keeps the new icon at index 0, which the next
                        ' line reads.
                        imlLargeListView.Images.Clear()
                        imlLargeListView.Images.Add(EntryProgram, icon1)
                        MonitorWin.ProgIcon.Image = imlLargeListView.Images.Item(0)
                        MonitorWin.ProgIcon.Visible = True
                    Catch ex As Exception
                    End Try
                    ' BlockIt runs without showing the window, and the GoTo leaves both loops at
                    ' once, so any further new entries in this pass wait for the next tick.
                    MonitorWin.BlockIt()
                    GoTo TimerRestart
                End If
            Next
            ' No ListBox1 line matched, so the entry is shown to the user rather than blocked.
            ' Each further new entry in the same pass rewrites the same MonitorWin fields, so with
            ' several entries the window ends up showing the last one.
            MonitorWin.RegBlock = False
            'unknow file attempting to create registry item - block and show balloon
            FileChanged = EntryRoot
            MonitorWin.Label2.Text = GetFileVersion(EntryProgram) + vbCr + vbCr + "Has attempted to attach itself to Windows startup"

            MonitorWin.FileGoogle = FileOnly(EntryProgram)

            Try
                icon1 = System.Drawing.Icon.ExtractAssociatedIcon(EntryProgram)
                imlLargeListView.Images.Clear()
                imlLargeListView.Images.Add(EntryProgram, icon1)
                MonitorWin.ProgIcon.Image = imlLargeListView.Images.Item(0)
                MonitorWin.ProgIcon.Visible = True
            Catch ex As Exception
            End Try
            MonitorWin.Show()
        Next
        '====================================
        'Start the tick timer again
TimerRestart:
        Timer1.Enabled = True
        ' Empties the image list once the pass is over, whether or not any entry was found.
        imlLargeListView.Images.Clear()
    End Sub
    ''' <summary>
    ''' Appends one row per value from nine registry keys: HKCU Run and RunOnce; HKU\.DEFAULT Run;
    ''' HKLM Run, RunOnce, RunOnceEx and RunServices; and HKLM Wow6432Node Run and RunOnce. Columns
    ''' are value name, value data, subkey path and hive label, the indexes CompareReg reads. A key
    ''' that does not exist makes OpenSubKey return Nothing and is skipped.
    ''' </summary>
    Sub RecordReg(ByVal WhichOne As ListView)
        'This sub loads the listview with window registry entrys
        'If requested then Load the Run Lists
        If WhichOne.ToString = "ListView1" Then
            'Clear the list
            ListView1.Items.Clear()
        End If
        'Set defaults for checking startup
        ModReg.GetRootKeyAndPath("My Computer\HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run\", RootKey, strPath)
        Dim objLI As ListViewItem
        Dim objLSI As ListViewItem.ListViewSubItem
        ' The two HKCU keys are opened writable (second argument True); every later key is opened
        ' read-only.
        Dim key As Microsoft.Win32.RegistryKey = RootKey.OpenSubKey(strPath, True)
        Dim theSubValueNames() As String
        Dim Cou As Integer
        If Not key Is Nothing Then
            theSubValueNames = key.GetValueNames()
            ' The handle is closed as soon as the names are read; each value's data is then
            ' fetched through GetSettingString using RootKey and strPath, not through this handle.
            key.Close()
            ' With no values the upper bound is -1 and the loop does not run.
            For Cou = 0 To theSubValueNames.GetUpperBound(0)
                objLI = WhichOne.Items.Add(theSubValueNames(Cou))
                objLSI = New ListViewItem.ListViewSubItem
                objLSI.Text = ModReg.GetSettingString(RootKey, strPath, theSubValueNames(Cou), False)
                objLI.SubItems.Add(objLSI)
                ' The subkey path and hive label are fixed strings, not read back from the
                ' registry. UpdateRegList writes the same strings, and the two must stay identical
                ' or baseline and fresh rows for the same value would never match.
                objLI.SubItems.Add("Software\Microsoft\Windows\CurrentVersion\Run")
                objLI.SubItems.Add("HKEY_CURRENT_USER\")
            Next
        End If
        'RunOnce Check
        ModReg.GetRootKeyAndPath("My Computer\HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\RunOnce\", RootKey, strPath)
        key = RootKey.OpenSubKey(strPath, True)
        If Not key Is Nothing Then
            theSubValueNames = key.GetValueNames()
            key.Close()
            For Cou = 0 To theSubValueNames.GetUpperBound(0)
                objLI = WhichOne.Items.Add(theSubValueNames(Cou))
                objLSI = New ListViewItem.ListViewSubItem
                objLSI.Text = ModReg.GetSettingString(RootKey, strPath, theSubValueNames(Cou), False)
                objLI.SubItems.Add(objLSI)
                objLI.SubItems.Add("Software\Microsoft\Windows\CurrentVersion\RunOnce")
                objLI.SubItems.Add("HKEY_CURRENT_USER\")
            Next
        End If
        'If requested then Load the Local Machine Run Lists
        'The following allows anyone but admin to change so have unmouted the code for testing
        ModReg.GetRootKeyAndPath("My Computer\HKEY_USERS\.DEFAULT\Software\Microsoft\Windows\CurrentVersion\Run\", RootKey, strPath)
        key = RootKey.OpenSubKey(strPath)
        If Not key Is Nothing Then
            theSubValueNames = key.GetValueNames()
            key.Close()
            For Cou = 0 To theSubValueNames.GetUpperBound(0)
                objLI = WhichOne.Items.Add(theSubValueNames(Cou))
                objLSI = New ListViewItem.ListViewSubItem
                objLSI.Text = ModReg.GetSettingString(RootKey, strPath, theSubValueNames(Cou), False)
                objLI.SubItems.Add(objLSI)
                objLI.SubItems.Add(".DEFAULT\Software\Microsoft\Windows\CurrentVersion\Run")
                ' HKEY_USER\ is only part of the compare key, so changing it in RecordReg or
                ' UpdateRegList alone would make every .DEFAULT row look new.
                objLI.SubItems.Add("HKEY_USER\")
            Next
        End If

            '++++++++++++++HKEY_LOCAL_MACHINE RUN
            'Run HKEY_LOCAL_MACHINE
            ModReg.GetRootKeyAndPath("My Computer\HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Run\", RootKey, strPath)
            key = RootKey.OpenSubKey(strPath)
            If Not key Is Nothing Then
                theSubValueNames = key.GetValueNames()
                key.Close()
                For Cou = 0 To theSubValueNames.GetUpperBound(0)
                    objLI = WhichOne.Items.Add(theSubValueNames(Cou))
                    objLSI = New ListViewItem.ListViewSubItem
                    objLSI.Text = ModReg.GetSettingString(RootKey, strPath, theSubValueNames(Cou), False)
                    objLI.SubItems.Add(objLSI)
                    objLI.SubItems.Add("SOFTWARE\Microsoft\Windows\CurrentVersion\Run")
                    objLI.SubItems.Add("HKEY_LOCAL_MACHINE\")
                Next
            End If
            'RunOnce Check
            ModReg.GetRootKeyAndPath("My Computer\HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce\", RootKey, strPath)
            key = RootKey.OpenSubKey(strPath)
            If Not key Is Nothing Then
                theSubValueNames = key.GetValueNames()
                key.Close()
                For Cou = 0 To theSubValueNames.GetUpperBound(0)
                    objLI = WhichOne.Items.Add(theSubValueNames(Cou))
                    objLSI = New ListViewItem.ListViewSubItem
                    objLSI.Text = ModReg.GetSettingString(RootKey, strPath, theSubValueNames(Cou), False)
                    objLI.SubItems.Add(objLSI)
                    objLI.SubItems.Add("SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce")
                    objLI.SubItems.Add("HKEY_LOCAL_MACHINE\")
                Next
            End If
            '++++++++++++++++++
            '++++++++++++++HKEY_LOCAL_MACHINE RUNOnceEX
            'Run HKEY_LOCAL_MACHINE
            ModReg.GetRootKeyAndPath("My Computer\HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnceEx\", RootKey, strPath)
            key = RootKey.OpenSubKey(strPath)
            If Not key Is Nothing Then
                theSubValueNames = key.GetValueNames()
                key.Close()
                For Cou = 0 To theSubValueNames.GetUpperBound(0)
                    objLI = WhichOne.Items.Add(theSubValueNames(Cou))
                    objLSI = New ListViewItem.ListViewSubItem
                    objLSI.Text = ModReg.GetSettingString(RootKey, strPath, theSubValueNames(Cou), False)
                    objLI.SubItems.Add(objLSI)
                    objLI.SubItems.Add("SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnceEx")
                    objLI.SubItems.Add("HKEY_LOCAL_MACHINE\")
                Next
            End If
            '++++++++++++++++++
            '++++++++++++++HKEY_LOCAL_MACHINE RUNSERVICES()
            'Run HKEY_LOCAL_MACHINE
            ModReg.GetRootKeyAndPath("My Computer\HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\RunServices\", RootKey, strPath)
            key = RootKey.OpenSubKey(strPath)
            If Not key Is Nothing Then
                theSubValueNames = key.GetValueNames()
                key.Close()
                For Cou = 0 To theSubValueNames.GetUpperBound(0)
                    ' This overload also sets each item's ImageIndex to Cou; the earlier blocks
                    ' add no image index.
                    objLI = WhichOne.Items.Add(theSubValueNames(Cou), Cou)
                    objLSI = New ListViewItem.ListViewSubItem
                    objLSI.Text = ModReg.GetSettingString(RootKey, strPath, theSubValueNames(Cou), False)
                    objLI.SubItems.Add(objLSI)
                    objLI.SubItems.Add("SOFTWARE\Microsoft\Windows\CurrentVersion\RunServices")
                    objLI.SubItems.Add("HKEY_LOCAL_MACHINE\")
                Next
            End If
            '++++++++++++++++++
            'If on the 64Bit Version then check registry
            'This is a little un tidy
            '++++++++++++++HKEY_LOCAL_MACHINE RUNServices_X64
            ModReg.GetRootKeyAndPath("My Computer\HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Run\", RootKey, strPath)
            key = RootKey.OpenSubKey(strPath)
            If Not key Is Nothing Then
                theSubValueNames = key.GetValueNames()
                key.Close()
                For Cou = 0 To theSubValueNames.GetUpperBound(0)
                    objLI = WhichOne.Items.Add(theSubValueNames(Cou), Cou)
                    objLSI = New ListViewItem.ListViewSubItem
                    objLSI.Text = ModReg.GetSettingString(RootKey, strPath, theSubValueNames(Cou), False)
                    objLI.SubItems.Add(objLSI)
                    objLI.SubItems.Add("SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Run")
                    objLI.SubItems.Add("HKEY_LOCAL_MACHINE\")
                Next
            End If
            'X64 RunOnce Check
            ModReg.GetRootKeyAndPath("My Computer\HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\RunOnce\", RootKey, strPath)
            key = RootKey.OpenSubKey(strPath)
            If Not key Is Nothing Then
                theSubValueNames = key.GetValueNames()
                key.Close()
                For Cou = 0 To theSubValueNames.GetUpperBound(0)
                    objLI = WhichOne.Items.Add(theSubValueNames(Cou), Cou)
                    objLSI = New ListViewItem.ListViewSubItem
                    objLSI.Text = ModReg.GetSettingString(RootKey, strPath, theSubValueNames(Cou), False)
                    objLI.SubItems.Add(objLSI)
                    objLI.SubItems.Add("SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\RunOnce")
                    objLI.SubItems.Add("HKEY_LOCAL_MACHINE\")
                Next
            End If
            '++++++++++++++++++++

    End Sub
    ''' <summary>
    ''' Fresh registry snapshot into ListView2 for CompareReg, cleared first so only this tick's
    ''' rows are compared.
    ''' </summary>
    Public Sub RegCheck()
        ListView2.Items.Clear()
        RecordReg(ListView2)
    End Sub

    ''' <summary>
    ''' Same flow as CompareStartMenu, applied to registry rows: keys are joined with ";",
    ''' RegLocationOnly fills the Entry fields, and RegBlock is set True so MonitorWin treats the
    ''' entry as a registry value.
    ''' </summary>
    Public Sub CompareReg()
        'declare all veriables
        Dim CountWhom As Integer
        Dim FoundEntry As String
        Dim loopcount As Integer
        Dim icon1 As Icon
        Dim RegistryArray As New ArrayList
        Dim RegistryArray2 As New ArrayList
        Dim compareitem As Integer
        '====================================
        'Set to zero
        CountWhom = 0
        compareitem = 0
        '====================================
        'Stop the tick timer while performing the following
        Timer1.Enabled = False
        '====================================
        'Begin the compare
        For CountWhom = 0 To ListView1.Items.Count - 1
            ' The data column passes through Stripper on both sides, so the two snapshots are
            ' normalized alike. For example, a value MyApp under HKCU Run gives
            ' "HKEY_CURRENT_USER\;Software\Microsoft\Windows\CurrentVersion\Run;<stripped
            ' data>;MyApp", and renaming, moving or editing it yields a new key.
            RegistryArray.Add(ListView1.Items(CountWhom).SubItems(3).Text & ";" & ListView1.Items(CountWhom).SubItems(2).Text & ";" & Stripper(ListView1.Items(CountWhom).SubItems(1).Text) & ";" & ListView1.Items(CountWhom).SubItems(0).Text)
        Next
        For compareitem = 0 To ListView2.Items.Count - 1
            RegistryArray2.Add(ListView2.Items(compareitem).SubItems(3).Text & ";" & ListView2.Items(compareitem).SubItems(2).Text & ";" & Stripper(ListView2.Items(compareitem).SubItems(1).Text) & ";" & ListView2.Items(compareitem).SubItems(0).Text)
        Next
        For Each FoundEntry In CompareArrays(RegistryArray, RegistryArray2)
            icon1 = SystemIcons.WinLogo
            ' EntryFileName and EntryProgram are read after RegLocationOnly(FoundEntry), so that call
            ' must stay ahead of the Auto Block test and the lines that use them.
            RegLocationOnly(FoundEntry)
            '====================================
            'Check the startupcentral file
            For loopcount = 0 To ListBox1.Items.Count - 1
                If InStr(ListBox1.Items(loopcount), EntryFileName) Then
                    MonitorWin.RegBlock = True
                    ' For registry entries the search text is EntryFileName directly, not FileOnly
                    ' of the program path.
                    MonitorWin.FileGoogle = EntryFileName
                    MonitorWin.Label2.Text = GetFileVersion(Stripper(EntryProgram)) + vbCr + vbCr + "Has attempted to attach itself to Windows startup"

                    Try
                        ' The program path also goes through Stripper before the icon and version
                        ' lookups, matching how the data column was keyed.
                        icon1 = System.Drawing.Icon.ExtractAssociatedIcon(Stripper(EntryProgram))
                        imlLargeListView.Images.Clear()
                        imlLargeListView.Images.Add(EntryFileName, icon1)
                        MonitorWin.ProgIcon.Image = imlLargeListView.Images.Item(0)
                        MonitorWin.ProgIcon.Visible = True
                    Catch ex As Exception

                    End Try
                    ' As in CompareStartMenu, the jump ends the pass after the first auto-blocked
                    ' entry.
                    MonitorWin.BlockIt()
                    GoTo TimerRestart
                End If
            Next
            MonitorWin.RegBlock = True
            'unknow file attempting to create registry item - block and show balloon
            MonitorWin.FileGoogle = EntryFileName

            MonitorWin.Label2.Text = GetFileVersion(Stripper(EntryProgram)) + vbCr + vbCr + "Has attempted to attach itself to Windows startup"
            Try
                icon1 = System.Drawing.Icon.ExtractAssociatedIcon(Stripper(EntryProgram))
                imlLargeListView.Images.Clear()
                imlLargeListView.Images.Add(EntryFileName, icon1)
                MonitorWin.ProgIcon.Image = imlLargeListView.Images.Item(0)
                MonitorWin.ProgIcon.Visible = True
            Catch ex As Exception

            End Try
            MonitorWin.Show()
        Next
        '====================================
        'Start the tick timer again
TimerRestart:
        Timer1.Enabled = True
        imlLargeListView.Images.Clear()
    End Sub
    ''' <summary>
    ''' Returns, in Array2's order, each item of Array2 that Array1 does not contain. Contains
    ''' compares strings exactly and case-sensitively, and a duplicate in Array2 is returned once
    ''' per copy: Array1 {"a","b"} with Array2 {"b","c","c"} gives {"c","c"}. Each Contains scans
    ''' Array1, so cost grows with the product of the two counts.
    ''' </summary>
    Private Function CompareArrays(ByVal Array1 As ArrayList, ByVal Array2 As ArrayList) As ArrayList
        Dim NewArray As New ArrayList
        Dim Item As String
        For Each Item In Array2
            If Not Array1.Contains(Item) Then
                NewArray.Add(Item)
            End If
        Next
        Return NewArray
    End Function
    ''' <summary>
    ''' Each snapshot is taken before its compare, because the compare reads the list that snapshot
    ''' fills. The Minimized test has no body and changes nothing.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Me.WindowState = FormWindowState.Minimized Then
        End If
        'Re-load the current windows registry REG_Central file
        RegCheck()
        'Compare the register we have to the current one
        CompareReg()
        'Same for startmenu
        StartMenuCheck()
        CompareStartMenu()
    End Sub
    ''' <summary>
    ''' Rebuilds the ListView1 baseline from only the first three locations RecordReg reads (HKCU
    ''' Run, HKCU RunOnce, HKU .DEFAULT Run), with the same columns and labels. Values in the HKLM
    ''' keys that RecordReg puts in ListView2 are therefore absent from a baseline built here, and
    ''' CompareReg reports them as new.
    ''' </summary>
    Public Sub UpdateRegList()
        ListView1.Items.Clear()
        'Set defaults for checking startup
        ModReg.GetRootKeyAndPath("My Computer\HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run\", RootKey, strPath)
        Dim objLI As ListViewItem
        Dim objLSI As ListViewItem.ListViewSubItem
        Dim key As Microsoft.Win32.RegistryKey = RootKey.OpenSubKey(strPath, True)
        Dim theSubValueNames() As String
        Dim Cou As Integer
        If Not key Is Nothing Then
            theSubValueNames = key.GetValueNames()
            key.Close()
            For Cou = 0 To theSubValueNames.GetUpperBound(0)
                objLI = ListView1.Items.Add(theSubValueNames(Cou))
                objLSI = New ListViewItem.ListViewSubItem
                objLSI.Text = ModReg.GetSettingString(RootKey, strPath, theSubValueNames(Cou), False)
                objLI.SubItems.Add(objLSI)
                objLI.SubItems.Add("Software\Microsoft\Windows\CurrentVersion\Run")
                objLI.SubItems.Add("HKEY_CURRENT_USER\")
            Next
        End If
        'RunOnce Check
        ModReg.GetRootKeyAndPath("My Computer\HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\RunOnce\", RootKey, strPath)
        key = RootKey.OpenSubKey(strPath, True)
        If Not key Is Nothing Then
            theSubValueNames = key.GetValueNames()
            key.Close()
            For Cou = 0 To theSubValueNames.GetUpperBound(0)
                objLI = ListView1.Items.Add(theSubValueNames(Cou))
                objLSI = New ListViewItem.ListViewSubItem
                objLSI.Text = ModReg.GetSettingString(RootKey, strPath, theSubValueNames(Cou), False)
                objLI.SubItems.Add(objLSI)
                objLI.SubItems.Add("Software\Microsoft\Windows\CurrentVersion\RunOnce")
                objLI.SubItems.Add("HKEY_CURRENT_USER\")
            Next
        End If
        'If requested then Load the Local Machine Run Lists
        'The following allows anyone but admin to change so have unmouted the code for testing
        ModReg.GetRootKeyAndPath("My Computer\HKEY_USERS\.DEFAULT\Software\Microsoft\Windows\CurrentVersion\Run\", RootKey, strPath)
        key = RootKey.OpenSubKey(strPath)
        If Not key Is Nothing Then
            theSubValueNames = key.GetValueNames()
            key.Close()
            For Cou = 0 To theSubValueNames.GetUpperBound(0)
                objLI = ListView1.Items.Add(theSubValueNames(Cou))
                objLSI = New ListViewItem.ListViewSubItem
                objLSI.Text = ModReg.GetSettingString(RootKey, strPath, theSubValueNames(Cou), False)
                objLI.SubItems.Add(objLSI)
                objLI.SubItems.Add(".DEFAULT\Software\Microsoft\Windows\CurrentVersion\Run")
                objLI.SubItems.Add("HKEY_USER\")
            Next
        End If
    End Sub
    ''' <summary>
    ''' Setting Minimized raises Form1_Resize, which hides the form; RefreshAll then runs while the
    ''' form is hidden, and the form is shown and restored afterwards.
    ''' </summary>
    Private Sub ShowStartupManagerToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowStartupManagerToolStripMenuItem.Click
        Me.Hide()
        Me.WindowState = FormWindowState.Minimized
        RefreshAll()
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        Me.Focus()
    End Sub
    'Used to show again
    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        If Registered = False Then
        End If
        Me.Hide()
        Me.WindowState = FormWindowState.Minimized
        RefreshAll()
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        ' Setting TopMost and clearing it after BringToFront lifts the window above others once
        ' without keeping it pinned on top.
        Me.TopMost = True
        Me.Focus()
        Me.BringToFront()
        Me.TopMost = False
    End Sub
    ''' <summary>
    ''' Both baselines are captured before Timer1 is enabled. If the timer ran first, a tick could
    ''' compare against empty lists and report every existing entry as new.
    ''' </summary>
    Private Sub StartMonitoringToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartMonitoringToolStripMenuItem.Click
        ' The tray icon is loaded from start.ico beside the executable.
        NotifyIcon1.Icon = New Icon(Application.StartupPath + "\start.ico")
        NotifyIcon1.Text = "Monitoring of startup locations.."
        ToolStripStatusLabel1.Text = "Monitoring startup locations..."
        Monitoring = True
        ' Resets the source flag before the first compare sets it per entry.
        MonitorWin.RegBlock = False
        'Clear all lists and start again
        ListView1.Items.Clear()
        ListView3.Items.Clear()
        'Collect all current data
        RecordReg(ListView1)
        RecordStartMenu(ListView3)
        'Start the timer that checks the startup locations after a specific time period
        Timer1.Enabled = True
        Exit Sub
    End Sub

    ''' <summary>
    ''' Hiding on minimize keeps the form out of view, leaving NotifyIcon1 and its menu to bring it
    ''' back.
    ''' </summary>
    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If Me.WindowState = FormWindowState.Minimized Then
            Me.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Searches for column 0 of row SelIndex, taken from ListView5 when it has focus and from
    ''' startList otherwise; wlist is left pointing at the chosen list.
    ''' </summary>
    Private Sub GoogleItToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GoogleItToolStripMenuItem.Click
        If ListView5.Focused = True Then
            wlist = ListView5
        Else
            wlist = startList
        End If
        GoogleIt(wlist.Items(SelIndex).SubItems(0).Text)
    End Sub

    ''' <summary>
    ''' Repeats the Resize check when a drag-resize ends.
    ''' </summary>
    Private Sub Form1_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        If Me.WindowState = FormWindowState.Minimized Then
            Me.Hide()
        End If
    End Sub

    Private Sub ProgramInfoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProgramInfoToolStripMenuItem.Click
        ProgInfo.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens the folder holding FileDirectory: OpenedOnDesktop handles it off Windows, otherwise
    ''' Explorer opens a new window with the file selected. The doubled quotes put literal quotes
    ''' around the path, so names with spaces stay one argument.
    ''' </summary>
    Private Sub ExploreProgramLocationToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExploreProgramLocationToolStripMenuItem.Click
        ' Off Windows the desktop's file manager, through xdg-open, stands in for Explorer.
        If OpenedOnDesktop(IO.Path.GetDirectoryName(FileDirectory)) Then Exit Sub
        Shell("Explorer /N,/select,""" & FileDirectory & """", AppWinStyle.MaximizedFocus)
    End Sub

    'This will show the program properties for programs or file
    Private Sub OpenProgramPropertiesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenProgramPropertiesToolStripMenuItem.Click
        ShowPropertiesDialog(FileDirectory)
    End Sub

    ''' <summary>
    ''' Opens the shell properties sheet for an existing file or folder. A missing path gets a
    ''' message box instead of a shell call, and on Unix the method stops before touching shell32.
    ''' The Boolean ShellExecuteEX returns is not checked.
    ''' </summary>
    Public Shared Sub ShowPropertiesDialog(ByVal Path As String)
        If IO.File.Exists(Path) Or IO.Directory.Exists(Path) Then
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                MsgBox("The properties sheet needs the Windows shell.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            Dim SEI As New SHELLEXECUTEINFO
            With SEI
                ' cbSize must hold the marshaled size of the structure, which the shell reads to
                ' tell which layout it was given.
                .cbSize = Marshal.SizeOf(GetType(SHELLEXECUTEINFO))
                .lpFile = Path
                ' 5 is the SW_SHOW window command.
                .nShow = 5
                ' This flag lets the Properties verb be run through the item's shell context-menu
                ' handlers, which is what opens the properties sheet.
                .fMask = SEE_MASK_INVOKEIDLIST
                .lpVerb = "Properties"
            End With
            ShellExecuteEX(SEI)
        Else
            MsgBox("There was an error the file can not be found", CType(MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, MsgBoxStyle))
        End If
    End Sub

    Const SEE_MASK_INVOKEIDLIST As Integer = &HC
    ''' <summary>
    ''' Binds directly to the ShellExecuteExW export of shell32.dll, which is why
    ''' ShowPropertiesDialog checks for Unix before calling it.
    ''' </summary>
    Private Declare Function ShellExecuteEX Lib "shell32.dll" Alias "ShellExecuteExW" (ByVal lpExecInfo As SHELLEXECUTEINFO) As Boolean
End Class
