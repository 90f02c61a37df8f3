' Fills the form's process, service and network lists and handles the controls that act on them.
' LoadProcesses and LoadServices each clear their ListView, rebuild its columns and add one row
' per running process or installed service; tab selection triggers these reloads. Selecting a
' process row stores its index in ProcSelIndex, and the ban button, the priority menu items and
' the mouse-up handler later read the process ID or name from that row. Other members change a
' service's state through WMI, read and write semicolon-separated list files, prompt on
' file-watcher events and parse a generated network log into ListView1.
Imports System.IO
Imports System.Management

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the handle from ExtractIcon until DestroyIcon frees it; it is reset to IntPtr.Zero
    ''' after each successful add, so the call after the loop only sees a handle left by a failed
    ''' add.
    ''' </summary>
    Private myicon As IntPtr
    Private theicon As Icon
    ''' <summary>
    ''' Set by ListW_MouseUp to the first-column text of the row at ProcSelIndex.
    ''' </summary>
    Public GoogleItem As String
    ''' <summary>
    ''' While True, SaveList returns without opening or writing the file.
    ''' </summary>
    Public Loading As Boolean
    ''' <summary>
    ''' Index of the last selected ListW row; LoadProcesses does not reset it, so after a reload it
    ''' points at whatever row now has that position.
    ''' </summary>
    Public ProcSelIndex As Integer
    ''' <summary>
    ''' Returns a handle to the icon at the given index in the file, which the caller must free with
    ''' DestroyIcon.
    ''' </summary>
    Private Declare Function ExtractIcon Lib "shell32.dll" (ByVal hIcon As IntPtr, ByVal lpszExeFileName As String, ByVal nIconIndex As Integer) As IntPtr
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean
    ''' <summary>
    ''' Shared by both load methods for the row being filled.
    ''' </summary>
    Private ListRow As ListViewItem
    ''' <summary>
    ''' Created on the first column click and kept, so the same sorter object serves every later
    ''' click.
    ''' </summary>
    Private ProcessSorter As ListviewItemSorterClass

    Friend WithEvents ContextMenuStrip3 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ListView6 As System.Windows.Forms.ListView

    ''' <summary>
    ''' Subitem order is relied on elsewhere: index 4 holds the process ID that Button12_Click and
    ''' SetPriority read.
    ''' </summary>
    Public Sub LoadProcesses()
        Cursor = Cursors.WaitCursor
        ' Redraw stays suspended until EndUpdate after the loop, so the rows appear together.
        ListW.BeginUpdate()
        Dim ProList() As System.Diagnostics.Process = _
              System.Diagnostics.Process.GetProcesses()
        ListW.Visible = True
        ListW.Items.Clear()
        ' The icons of the last load go with its rows.
        processImg.Images.Clear()
        ListW.Columns.Clear()
        ListW.Columns.Add("Process Name", 100, HorizontalAlignment.Left)
        ListW.Columns.Add("Memory Used", 100, HorizontalAlignment.Right)
        ListW.Columns.Add("Responding", 80, HorizontalAlignment.Left)
        ListW.Columns.Add("Priority", 100, HorizontalAlignment.Left)
        ListW.Columns.Add("ID", 70, HorizontalAlignment.Left)
        ListW.Columns.Add("Program location", 200, HorizontalAlignment.Left)
        ' Repaints the form so the new headers show before the slower per-process loop.
        Me.Update()

        For Each proc As System.Diagnostics.Process In ProList
          ' Cleared so the outer Catch removes only a row added for this process.
          ListRow = Nothing
          Try
            ' Image 54 stays when no icon can be extracted for the process.
            ListRow = ListW.Items.Add(proc.ProcessName, 54)
            Dim SD As String

            ' Working set in bytes, scaled in steps of 1000: 52,428,800 is above 100000, so it is
            ' divided by 1,000,000 and shown as "52.43 MB"; 45,000 gives "45.00 KB"; 512 gives
            ' "512.00 B".
            SD = proc.WorkingSet64.ToString
            If SD <> "" Then
                If CDbl(SD) < 1000 Then
                    SD = FormatNumber(CStr(SD), 2).ToString
                    SD &= " B"
                ElseIf CDbl(SD) > 1000 And CDbl(SD) < 100000 Then
                    SD = FormatNumber(CDbl(SD) / 1000, 2).ToString
                    SD &= " KB"
                ElseIf CDbl(SD) > 100000 Then
                    SD = FormatNumber(CDbl(SD) / 1000000, 2).ToString
                    SD &= " MB"
                End If


            End If
            ListRow.Tag = proc.ProcessName
            ListRow.SubItems.Add(SD)
            ' The Boolean is added as its text, "True" or "False".
            ListRow.SubItems.Add(proc.Responding)
            ' Reading PriorityClass throws for processes that can't be opened; "Unknown" keeps the
            ' columns aligned.
            Try
                ListRow.SubItems.Add(proc.PriorityClass.ToString)

            Catch ex As Exception
                ListRow.SubItems.Add("Unknown")
            End Try
            ListRow.SubItems.Add(proc.Id)
            ' MainModule throws for processes whose module can't be read; the row is then kept
            ' without a location or icon.
            Try
                ListRow.SubItems.Add((proc.MainModule.FileName))

                myicon = ExtractIcon(IntPtr.Zero, proc.MainModule.FileName, 0)
                ' The Icon wraps the handle; processImg stores its own image, as the comment below
                ' relies on.
                theicon = Icon.FromHandle(Me.myicon)
                processImg.Images.Add(theicon)
                ' The icon just added is the last image.
                ListRow.ImageIndex = processImg.Images.Count - 1
                ' The list keeps its own copy, so each handle is freed once it is added.
                DestroyIcon(Me.myicon)
                myicon = IntPtr.Zero

            Catch ex As Exception
            End Try
          Catch ex As Exception
            ' The process ended while the list was read (Mono reads it only now): it is left out.
            If ListRow IsNot Nothing Then ListW.Items.Remove(ListRow)
          End Try
        Next
        ListW.EndUpdate()
        ' user32 is missing on some hosts (Mono); the list is complete without freeing the handle.
        Try
            DestroyIcon(Me.myicon)
        Catch ex As Exception
        End Try
        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Rebuilds ListView6 with four columns and one row per service, coloured by its current
    ''' status.
    ''' </summary>
    Public Sub LoadServices()

        Dim Services() As System.ServiceProcess.ServiceController


        Dim y As Integer = 1

        Services = ServiceProcess.ServiceController.GetServices


        ListView6.Visible = True
        ListView6.Items.Clear()
        ListView6.Columns.Clear()
        ListView6.Columns.Add("Service", 315, HorizontalAlignment.Left)
        ListView6.Columns.Add("Name", 175, HorizontalAlignment.Left)
        ListView6.Columns.Add("Status", 100, HorizontalAlignment.Left)

        ListView6.Columns.Add("Service Type", 250, HorizontalAlignment.Left)

        Dim service As ServiceProcess.ServiceController
        ' y is zero-based here; y + 1 is added as a fifth subitem, a 1-based position beyond the
        ' four header columns.
        For y = 0 To Services.Length - 1

            service = Services(y)

            ListRow = ListView6.Items.Add((service.DisplayName), 83)
            ' The status enum name is lowercased before matching, e.g. Running gives "running" and
            ' green; pending states such as StartPending fall to black.
            Select Case LCase(service.Status.ToString)
                Case "stopped"
                    ListRow.ForeColor = Color.Red

                Case "running"
                    ListRow.ForeColor = Color.Green

                Case "paused"
                    ListRow.ForeColor = Color.Orange

                Case Else
                    ListRow.ForeColor = Color.Black
            End Select
            ListRow.SubItems.Add(service.ServiceName)

            ListRow.SubItems.Add(service.Status.ToString)

            ListRow.SubItems.Add(service.ServiceType.ToString)

            ListRow.SubItems.Add(y + 1)
        Next

        Cursor = Cursors.Default
        ListView6.Update()

    End Sub

    ''' <summary>
    ''' Each selection of tab 1 or 2 reloads its list from scratch; other tab indexes change
    ''' nothing.
    ''' </summary>
    Private Sub TabControl1_Selected(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles TabControl1.Selected
        If e.TabPageIndex = 1 Then
            SplitContainer1.Panel2Collapsed = True
            LoadProcesses()
        ElseIf e.TabPageIndex = 2 Then
            SplitContainer1.Panel2Collapsed = True
            LoadServices()
        ElseIf e.TabPageIndex = 0 Then
            SplitContainer1.Panel2Collapsed = False
        End If
    End Sub


    Private Sub ListW_ColumnClick(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.ColumnClickEventArgs) _
    Handles ListW.ColumnClick

        ' On the first click the sorter property is cleared so the check below assigns it, and
        ' assigning a ListViewItemSorter sorts the list; later clicks call Sort explicitly.
        If ProcessSorter Is Nothing Then
            ProcessSorter = New ListviewItemSorterClass
            ListW.ListViewItemSorter = Nothing
        End If
        ProcessSorter.CultureInfoName = "iv"
        ProcessSorter.Column = e.Column
        ' The column type is detected from the clicked column's current contents on every click.
        ProcessSorter.ColumnType = ProcessSorter.DetectColumnType(ListW, e.Column)
        ProcessSorter.CompareMethod = CompareMethod.Text
        ProcessSorter.CompareFromLeftToDiff = False
        ProcessSorter.InvertSortOrder()

        If (ListW.ListViewItemSorter Is Nothing) Then
            ListW.ListViewItemSorter = ProcessSorter
        Else
            ListW.Sort()
        End If
    End Sub

    ''' <summary>
    ''' Uses the row at ProcSelIndex, not the row under the pointer; a blank name shows a message
    ''' and leaves GoogleItem unchanged.
    ''' </summary>
    Private Sub ListW_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListW.MouseUp

        If Trim(ListW.Items(ProcSelIndex).SubItems(0).Text) = "" Then
            MsgBox("Select an item in the list below before pressing the Google button", MsgBoxStyle.Information)
            Exit Sub
        End If
        GoogleItem = ListW.Items(ProcSelIndex).SubItems(0).Text

    End Sub

    ''' <summary>
    ''' With a selection, the first selected index is stored and the row menu is shown; with none,
    ''' ProcSelIndex keeps its old value and the list-level menu is used.
    ''' </summary>
    Private Sub ListW_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListW.SelectedIndexChanged
        If ListW.SelectedIndices.Count > 0 Then

            Dim indexx As Object
            indexx = ListW.SelectedIndices(0)
            If indexx >= 0 Then
                ProcSelIndex = indexx
                ListW.ContextMenuStrip = ContextMenuStrip4
            End If
        Else
            ListW.ContextMenuStrip = ContextMenuStrip3
        End If

    End Sub
    ''' <summary>
    ''' strState must be exactly "Start", "Stop", "Pause" or "Resume", matched case-sensitively.
    ''' strServiceName is compared with the WMI Name property, which is the service's key name, not
    ''' its display name. True is returned once the call is made on the named service.
    ''' </summary>
    Function ServicesState(ByVal strState As String, ByVal strServiceName As String) As Boolean
        ' Setting DefaultPath changes the default for every later management object in the
        ' process, and lets the unqualified ManagementClass bind to the local root\CIMV2.
        ' Instances are scanned until one matches; an exception on an instance shows a message and
        ' the scan goes on, and no match leaves the result False.
        Const SERVICE_CLASS As String = "Win32_Service"
        ManagementPath.DefaultPath = _
                    New ManagementPath(String.Format("\\{0}\root\CIMV2", Environment.MachineName))

        Dim ServiceClass As New ManagementClass(SERVICE_CLASS)
        Dim ServiceObject As ManagementObject
        For Each ServiceObject In ServiceClass.GetInstances

            Try

                If ServiceObject.Properties("Name").Value = strServiceName Then
                    Select Case strState
                        Case "Start"
                            ServiceObject.InvokeMethod("StartService", Nothing, Nothing)
                        Case "Stop"
                            ServiceObject.InvokeMethod("StopService", Nothing, Nothing)
                        Case "Pause"
                            ServiceObject.InvokeMethod("PauseService", Nothing, Nothing)
                        Case "Resume"
                            ServiceObject.InvokeMethod("ResumeService", Nothing, Nothing)

                    End Select
                    ServicesState = True

                    Exit For
                End If

            Catch

                MsgBox("Service could not change state.")


            End Try

        Next


    End Function

    ''' <summary>
    ''' Reads startList from the file; each line is split on ";", field 0 becomes the item text and
    ''' fields 1 to Columns.Count - 1 its subitems. The group is chosen from field 3, checking
    ''' HKEY_CURRENT_USER, then the fixed SOFTWARE subkey, then HKEY_LOCAL_MACHINE, then a
    ''' "\startup\" folder; when none matches, the previous line's group is kept. A line with fewer
    ''' fields than needed raises, the message is shown and rows read so far stay.
    ''' </summary>
    Public Sub LoadBasic(ByRef lvwView As ListView, ByVal sFileName As String)

        Dim intFileNumber As Integer

        Dim intIndex As Integer
        Dim lvwGroup As ListViewGroup
        Dim strLine As String
        Dim vntLineParts As Object


        Dim x As Integer

        intFileNumber = FreeFile()
        intIndex = 0
        ' Group 0 applies until a line matches another rule.
        lvwGroup = startList.Groups.Item(0)

        Try
            With startList

                .View = View.Details
                .Items.Clear()
                .BeginUpdate()
                FileOpen(intFileNumber, sFileName, OpenMode.Input)

                While Not EOF(intFileNumber)
                    Input(intFileNumber, strLine)
                    vntLineParts = Split(strLine, ";")

                    .Items.Add(vntLineParts(0))
                    For x = 1 To .Columns.Count - 1
                        If InStr(vntLineParts(3).ToString, "HKEY_CURRENT_USER\") Then
                            lvwGroup = startList.Groups.Item(1)

                        ElseIf InStr(vntLineParts(3).ToString, "SOFTWARE\Drasara\AutoBlock\") Then
                            lvwGroup = startList.Groups.Item(4)

                        ElseIf InStr(vntLineParts(3).ToString, "HKEY_LOCAL_MACHINE\") Then
                            lvwGroup = startList.Groups.Item(0)

                        ElseIf InStr(LCase(vntLineParts(3).ToString), "\startup\") Then
                            lvwGroup = startList.Groups.Item(3)


                        End If

                        .Items(intIndex).SubItems.Add(vntLineParts(x))

                    Next
                    .Items(intIndex).Group = lvwGroup

                    intIndex += 1
                End While

                .EndUpdate()
            End With

            FileClose(intFileNumber)

        Catch ex As Exception
            startList.EndUpdate()
            MessageBox.Show("Error loading file", "File Error", MessageBoxButtons.OK)

        Finally
            ' Runs on both paths, so the file number is released even after an error.
            FileClose(intFileNumber)

        End Try

    End Sub
    ''' <summary>
    ''' Writes each item as its text followed by subitems 1 to x, each ending in ";": item "a" with
    ''' subitems "b" and "c" in a three-column list becomes "a;b;c;". Output mode replaces the file,
    ''' and LoadBasic reads the trailing ";" as an empty last field.
    ''' </summary>
    Public Sub SaveList(ByRef lvwView As ListView, ByVal sFileName As String)

        Dim intFileNumber As Integer
        Dim intIndex As Integer, iCount As Integer
        Dim x As Long
        Dim strLine As String
        intFileNumber = FreeFile()

        If Loading = True Then Exit Sub

        x = lvwView.Columns.Count - 1
        ' At least subitem 1 is written, even for a one-column list.
        If x < 1 Then x = 1

        FileOpen(intFileNumber, sFileName, OpenMode.Output)

        For iCount = 0 To lvwView.Items.Count - 1

            strLine = lvwView.Items(iCount).Text & ";"
            For intIndex = 1 To x
                strLine = strLine & lvwView.Items(iCount).SubItems(intIndex).Text & ";"
            Next
            Print(intFileNumber, strLine & vbCrLf)
            strLine = ""
        Next

        FileClose(intFileNumber)

    End Sub

    ''' <summary>
    ''' Looks up the live process by the ID in column 4 and bans it by name; any failure, such as
    ''' the process having exited, is ignored silently.
    ''' </summary>
    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click

        If Trim(ListW.Items(ProcSelIndex).SubItems(4).Text) = "" Then
            MsgBox("You need to select a process in the process list first", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim proc As Process
        Try
            proc = Process.GetProcessById(ListW.Items(ProcSelIndex).SubItems(4).Text)
            Dim arg As BanType
            ' The combo position is used directly as the BanType value, so the item order must
            ' follow the enum order.
            arg = ComboBox1.SelectedIndex
            add_ban(proc.ProcessName, arg)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click

        If Ban_list.SelectedItems.Count > 0 Then

            ' remove_ban reloads Ban_list, so the loop walks a copy of the selection.
            For Each proc As ListViewItem In New ArrayList(Ban_list.SelectedItems)

                remove_ban(proc.Tag)

            Next
        End If

    End Sub

    ''' <summary>
    ''' Pending messages are processed and the form repainted before the list is rebuilt.
    ''' </summary>
    Private Sub TabPage2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage2.GotFocus
        Application.DoEvents()
        Me.Update()
        LoadProcesses()
    End Sub

    ''' <summary>
    ''' Walks a copy of all items because remove_ban reloads Ban_list; an exception ends the loop
    ''' without a message.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Try
            For Each proc As ListViewItem In New ArrayList(Ban_list.Items)
                remove_ban(proc.Tag)
            Next

        Catch ex As Exception

        End Try
    End Sub

    Private Sub BelowNormalToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BelowNormalToolStripMenuItem.Click
        SetPriority(ProcessPriorityClass.BelowNormal)

    End Sub

    Private Sub NormalToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NormalToolStripMenuItem.Click

        SetPriority(ProcessPriorityClass.Normal)

    End Sub

    Private Sub AboveNormalToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AboveNormalToolStripMenuItem.Click

        SetPriority(ProcessPriorityClass.AboveNormal)
    End Sub

    Private Sub IdleToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IdleToolStripMenuItem.Click
        SetPriority(ProcessPriorityClass.Idle)

    End Sub

    Private Sub HighToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HighToolStripMenuItem.Click
        SetPriority(ProcessPriorityClass.High)

    End Sub

    Private Sub RealTimeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RealTimeToolStripMenuItem.Click
        SetPriority(ProcessPriorityClass.RealTime)

    End Sub

    ''' <summary>
    ''' Takes the process ID from column 4 of the row at ProcSelIndex. The list is reloaded whether
    ''' or not the change succeeded, so the Priority column shows the actual current value.
    ''' </summary>
    Private Sub SetPriority(ByVal ProClass As ProcessPriorityClass)

        Dim proc As Process
        Try
            proc = Process.GetProcessById(ListW.Items(ProcSelIndex).SubItems(4).Text)
            ' If the process has exited or can't be opened, the exception is caught and a message
            ' is shown.
            proc.PriorityClass = ProClass

        Catch ex As Exception
            MsgBox("Could not change process priority.", MsgBoxStyle.Information)
        Finally
            proc = Nothing
        End Try

        LoadProcesses()
    End Sub

    Private Sub TextBox9_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.MouseEnter
        TextBox9.Enabled = True
        TextBox9.Text = "ww"
    End Sub


    ''' <summary>
    ''' Each watcher event asks a yes/no question; any answer other than Yes shows a second message,
    ''' and the handlers do nothing else.
    ''' </summary>
    Private Sub FileSystemWatcher2_Changed(ByVal sender As System.Object, ByVal e As System.IO.FileSystemEventArgs) Handles FileSystemWatcher2.Changed
        If MsgBox(TimeOfDay.ToString("HH:mm:ss") & vbNewLine & "-- " & e.Name & " --" & "has been changed, would you like to undo the change ? ", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
            MsgBox("Change Blocked.", MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub FileSystemWatcher2_Created(ByVal sender As System.Object, ByVal e As System.IO.FileSystemEventArgs) Handles FileSystemWatcher2.Created
        If MsgBox(TimeOfDay.ToString(" HH:mm:ss") & " " & e.FullPath & " has been changed, would you like to undo the change ? ", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
            MsgBox("Change Blocked.", MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub FileSystemWatcher2_Deleted(ByVal sender As System.Object, ByVal e As System.IO.FileSystemEventArgs) Handles FileSystemWatcher2.Deleted
        If MsgBox(TimeOfDay.ToString("HH:mm:ss") & " " & e.FullPath & " has been changed, would you like to undo the change ? ", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
            MsgBox("Change Blocked.", MsgBoxStyle.Information)
        End If

    End Sub

    Private Sub FileSystemWatcher2_Renamed(ByVal sender As System.Object, ByVal e As System.IO.RenamedEventArgs) Handles FileSystemWatcher2.Renamed
        If MsgBox(TimeOfDay.ToString("HH:mm:ss") & " " & e.FullPath & " has been changed, would you like to undo the change ? ", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
            MsgBox("Change Blocked.", MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub Button10_Click(ByVal sender As Object, ByVal e As EventArgs)

        Dim proc As Integer
        ' Waiting for net.bat to finish means net.log is complete before ListConnections reads it.
        proc = Shell("net.bat", AppWinStyle.MinimizedFocus, True)
        ListConnections()
    End Sub
    ''' <summary>
    ''' After the four header lines, each TCP line gives one row: PID first, then protocol, local
    ''' address, remote address, state and process name. Columns are cut from fixed offsets at the
    ''' line end: for an 80-character line the PID is characters 76–80, the state 60–74 and the
    ''' remote address 35–56. The first non-blank line that is not TCP ends the read.
    ''' </summary>
    Private Function ListConnections()
        Dim ary() As String

        ListView1.Items.Clear()
        Dim filenum As Integer = FreeFile()
        FileOpen(filenum, "net.log", OpenMode.Input)
        ' The first four lines are treated as headers and skipped. A log shorter than that ends
        ' the read, and the file is still closed.
        On Error GoTo finished
        Dim header1 As String = LineInput(filenum)
        Dim header2 As String = LineInput(filenum)
        Dim cols As String = LineInput(filenum)
        Dim lines As String = LineInput(filenum)
        While Not EOF(filenum)

            Dim line As String = LineInput(filenum)

            If line = "" Then
                Continue While
            End If

            ' From here a failing statement is skipped instead of jumping to finished, so an
            ' unknown PID only drops the name column and the row is still added.
            On Error Resume Next
            ary = Split(Trim(line), " ")
            Dim proto As String = ary(0)
            Select Case proto
                Case "TCP" ' we currently only want TCP

                    Dim local_address As String = Trim(ary(4))
                    Dim state As String = Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Right(line, 21), 15)
                    Dim remote_address As String = Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Right(line, 46), 22)
                    Dim pid As String = Microsoft.VisualBasic.Right(line, 5)
                    Dim item As New ListViewItem(Trim(pid), 0)
                    item.SubItems.Add(Trim(proto))
                    item.SubItems.Add(Trim(local_address))
                    item.SubItems.Add(Trim(remote_address))
                    item.SubItems.Add(Trim(state))
                    item.SubItems.Add(Process.GetProcessById(pid).ProcessName)
                    ListView1.Items.AddRange(New ListViewItem() {item})

                Case Else
                    GoTo finished
            End Select

        End While
finished:

        FileClose(filenum)
    End Function

End Class
