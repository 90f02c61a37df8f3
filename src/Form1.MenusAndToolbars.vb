' Handles the main form's context menu, toolbar, services list and search box. Most handlers act
' on shared form state: the startup list in use (`wlist`, either the search results in ListView5
' or `startList`) and the row in `SelIndex`, the service row in `ServSelIndex`, and the name in
' `GoogleItem`. Starting monitoring records fresh registry and start-menu snapshots before
' `Timer1` is enabled. Stopping monitoring only disables the timer. Typing in `TextBox10` swaps
' which startup list is in front, and clearing it rebuilds the normal view through `RefreshAll`.
Imports System.Management
Imports System.Runtime.InteropServices
Imports IWshRuntimeLibrary
Imports Microsoft.Win32
Imports System.ServiceProcess
Imports System.Drawing.Imaging

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents DeleteToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox

#Region "Global variables:"
    ''' <summary>
    ''' Row index into ListView6, set by `ListView6_SelectedIndexChanged` and read by every service
    ''' button and by the mouse-up handler. It keeps its old value when the list is deselected or
    ''' reloaded.
    ''' </summary>
    Public ServSelIndex As Integer
    ''' <summary>
    ''' Set to True just before the Create dialog opens for an existing entry, and set back to False
    ''' when reading the entry fails.
    ''' </summary>
    Public EditIt As Boolean
    Public StartupType As String
    Public PassList As ListView
    Public PassIndex, FolderIndex As Integer
    Public NewEntry, EditEntry As Boolean
    ''' <summary>
    ''' Set to True when a saved list is loaded back into `startList`.
    ''' </summary>
    Private RestoreItem As Boolean
#End Region

#Region "ContextMenu Actions:"
    ''' <summary>
    ''' Copies the name (text) and command (column 1) of row `SelIndex` into Create, then picks the
    ''' `StartPlace` label from column 2 (location) and column 3 (hive). For example, "RunOnce" in
    ''' column 2 with "LOCAL" in column 3 gives "Registry: HKEY_LOCAL_MACHINE\RunOnce\". Each
    ''' matching branch shows the dialog modally and returns.
    ''' </summary>
    Private Sub EditEntryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditEntryToolStripMenuItem.Click
        If ListView5.Focused = True Then
            wlist = ListView5
        Else
            wlist = startList
        End If
        Try
            ' A blank name means no usable row. An index past the list's end throws, which is
            ' caught below.
            If Trim(wlist.Items(SelIndex).Text) = "" Then : Exit Sub : End If
            EditIt = True
            Create.TextBox6.Text = wlist.Items(SelIndex).Text
            Create.TextBox4.Text = wlist.Items(SelIndex).SubItems(1).Text
            Create.AddImages(Create.TargetFileD.FileName, False)
            Create.picIcon.Image = SProgIcon.Image
            Create.picIcon.Visible = True
            Create.Text = "Edit Startup Item."
            ' `InStr` returns 0 when the text is absent, and 0 converts to False, so any position
            ' above 0 acts as "contains".
            If InStr(wlist.Items(SelIndex).SubItems(2).Text, "RunOnce") Then
                If InStr(wlist.Items(SelIndex).SubItems(3).Text, "LOCAL") Then
                    Create.StartPlace.Text = "Registry: HKEY_LOCAL_MACHINE\RunOnce\"
                    Create.ShowDialog()
                    Exit Sub
                ElseIf InStr(wlist.Items(SelIndex).SubItems(3).Text, "CURRENT") Then
                    Create.StartPlace.Text = "Registry: HKEY_CURRENT_USER\RunOnce\"
                    Create.ShowDialog()
                    Exit Sub
                End If
            Else
                If InStr(wlist.Items(SelIndex).SubItems(3).Text, "LOCAL") Then
                    Create.StartPlace.Text = "Registry: HKEY_LOCAL_MACHINE\Run\"
                    Create.ShowDialog()
                    Exit Sub
                ElseIf InStr(wlist.Items(SelIndex).SubItems(3).Text, "CURRENT") Then
                    Create.StartPlace.Text = "Registry: HKEY_CURRENT_USER\Run\"
                    Create.ShowDialog()
                    Exit Sub
                End If
            End If
            ' Reached only when column 3 contained neither "LOCAL" nor "CURRENT". Start-menu
            ' entries are then recognised by column 2.
            If InStr(wlist.Items(SelIndex).SubItems(2).Text, "CurrentUser") Then
                Create.StartPlace.Text = "Start menu: CURRENT USER"
                Create.ShowDialog()
                Exit Sub
            ElseIf InStr(wlist.Items(SelIndex).SubItems(2).Text, "AllUsers") Then
                Create.StartPlace.Text = "Start menu: ALL USERS"
                Create.ShowDialog()
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("Can not edit the entry.", MsgBoxStyle.Exclamation)
            EditIt = False
            Exit Sub
        End Try

        ' Reached when no location matched, so the dialog opens with whatever `StartPlace` text it
        ' already had.
        EditIt = True
        Create.ShowDialog()
    End Sub
    'ABOUT BOX
    Private Sub ToolStripSplitButton1_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripSplitButton1.ButtonClick
        AboutBox1.Show()
    End Sub
    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        AboutBox1.Show()
    End Sub
    Private Sub ToolStripMenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem5.Click
        ' When `OpenedOnDesktop` returns True the page is not opened a second time. Otherwise
        ' `Process.Start` hands the URL to the default handler.
        If OpenedOnDesktop("http://www.vendor-site.example") Then Exit Sub
        Process.Start("http://www.vendor-site.example")
    End Sub
    Private Sub ToolStripMenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem6.Click
        If OpenedOnDesktop("http://www.vendor-site.example/forum/index.asp") Then Exit Sub
        Process.Start("http://www.vendor-site.example/forum/index.asp")
    End Sub
    Private Sub ToolStripMenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem7.Click
        Register.Show()
    End Sub

#End Region

#Region "ToolStrip Actions:"
    Private Sub ToolStripButton11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton11.Click
        ' Refresh is ignored while the search box holds text, because ListView5 is showing search
        ' results. Clearing the box triggers the refresh instead.
        If Trim(TextBox10.Text) <> "" Then : Exit Sub : End If
        RefreshAll()
    End Sub
    Private Sub ToolStripButton12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton12.Click
        If ListView5.Focused Then
            wlist = ListView5
        Else
            wlist = startList
        End If
        Try
            If Trim(wlist.Items(SelIndex).Text) = "" Then : Exit Sub : End If
            ' Runs the command text in column 1 with `NormalNoFocus`, so this form keeps focus. A
            ' command that cannot start raises an error and shows the message below.
            Shell(wlist.Items(SelIndex).SubItems(1).Text, AppWinStyle.NormalNoFocus)
        Catch ex As Exception
            MsgBox("Program could not start", MsgBoxStyle.Exclamation)
        End Try
    End Sub
    Private Sub ToolStripButton13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton13.Click
        ' Routes through the Delete menu item so the toolbar and context menu share one delete
        ' path.
        DeleteToolStripMenuItem1.PerformClick()
    End Sub
    Private Sub ToolStripButton14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton14.Click
        Create.Text = "Create Startup Item."
        ' Opened modeless and without setting `EditIt`, unlike the modal edit path above.
        Create.Show()
    End Sub
    Private Sub ToolStripButton15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton15.Click
        ' `GoogleItem` is filled when a row of ListView6 is released with the mouse.
        If Trim(GoogleItem) = "" Then
            MsgBox("Select an item in the list below before pressing the Google button", MsgBoxStyle.Information)
            Exit Sub
        End If
        GoogleIt(GoogleItem)
    End Sub
    Private Sub ToolStripButton16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton16.Click
        Try
            ' A missing or unreadable icon is ignored and the tray keeps its current icon.
            NotifyIcon1.Icon = New Icon(Application.StartupPath & "\start.ico")
        Catch
        End Try

        NotifyIcon1.Text = "Monitoring of startup locations.."
        ToolStripStatusLabel1.Text = "Monitoring startup locations..."
        Monitoring = True
        MonitorWin.RegBlock = False
        ' The snapshot lists are cleared and refilled before `Timer1` starts, so monitoring
        ' compares against the state at this moment. ListView4 is emptied but not refilled here.
        ' The form then hides, leaving only the tray icon.
        ListView1.Items.Clear()
        ListView3.Items.Clear()
        ListView4.Items.Clear()
        RecordReg(ListView1)
        RecordStartMenu(ListView3)
        Timer1.Enabled = True
        Me.Hide()
    End Sub
    Private Sub ToolStripButton17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton17.Click
        ' Stopping leaves the snapshot lists as they are. Only the timer and the `Monitoring` flag
        ' change.
        NotifyIcon1.Icon = New Icon(Application.StartupPath & "\stop.ico")
        NotifyIcon1.Text = "Monitoring of startup locations has stopped.."
        ToolStripStatusLabel1.Text = "Monitoring of startup locations has stopped..."
        Monitoring = False
        Timer1.Enabled = False
    End Sub
    Private Sub ToolStripButton18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton18.Click
        ' The `End` statement terminates the process at once, skipping closing events. The tray
        ' icon is hidden first so it is not left behind.
        If MsgBox("This will exit Startup Defender and leave your startup process unprotected" & vbCr & "" & _
                  " are you sure you wish to exit ?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Me.ShowIcon = False
            NotifyIcon1.Visible = False
            End
        End If
    End Sub
    Private Sub ToolStripButton19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton19.Click
        ' The file name is appended straight to the executable path, so "C:\x\app.exe" becomes
        ' "C:\x\app.exelist.se", next to the program.
        SaveList(startList, Application.ExecutablePath & "list.se")
    End Sub
    Private Sub ToolStripButton20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton20.Click
        RestoreItem = True
        ' Shrinks the list by 40 pixels and moves it to top 100 to make room while restored items
        ' are shown. A list already at top 100 keeps its height.
        If startList.Top <> 100 Then startList.Height = startList.Height - 40
        startList.Left = 0
        startList.Top = 100
        ' Reads back the same file that `ToolStripButton19` writes.
        LoadBasic(startList, Application.ExecutablePath & "list.se")
    End Sub
    Private Sub ToolStripButton21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton21.Click
        Dim proc As Process
        Try
            ' Column 4 holds the process ID as text, converted implicitly to Integer. Non-numeric
            ' text or a process that has already exited raises an error, and the list is reloaded
            ' either way.
            proc = Process.GetProcessById(ListW.Items(ProcSelIndex).SubItems(4).Text)
            proc.Kill()
            MsgBox("Process has been killed", MsgBoxStyle.Information)
        Catch ex As Exception
            MsgBox("Could not kill process", MsgBoxStyle.Information)
        Finally
            proc = Nothing
        End Try
        LoadProcesses()
    End Sub
    Private Sub ToolStripButton22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton22.Click
        LoadProcesses()
    End Sub

#End Region

#Region "Services:"

    ''' <summary>
    ''' Has no `Handles` clause, so it runs only if wired up elsewhere. It passes column 0, whereas
    ''' the toolbar service buttons pass column 1.
    ''' </summary>
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Trim(ListView6.Items(ServSelIndex).SubItems(0).Text) = "" Then
            Exit Sub
        End If
        ServicesState("Stop", ListView6.Items(ServSelIndex).SubItems(0).Text)
        LoadServices()

    End Sub
    ''' <summary>
    ''' Created on the first column click and reused for every later sort.
    ''' </summary>
    Private ServiceSorter As ListviewItemSorterClass
    Private Sub ListView6_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView6.ColumnClick

        ' If it's first time we create the comparer create it.
        If ServiceSorter Is Nothing Then
            ServiceSorter = New ListviewItemSorterClass()
            ' The sorter stays Nothing on the first click so the branch below assigns it, and
            ' assigning a sorter sorts the list. Later clicks call `Sort` directly.
            ListView6.ListViewItemSorter = Nothing
        End If

        ' Prepare listview item sorter
        ' InvariantCulture seems to be good culture for 'iv' as well.
        ServiceSorter.CultureInfoName = "iv"
        ServiceSorter.[Column] = e.Column
        ServiceSorter.ColumnType = ServiceSorter.DetectColumnType(ListView6, e.Column)

        ' NOTE! This is my little experiment to find algorith
        ' that sorts by putting both equals at the end..
        ServiceSorter.CompareFromLeftToDiff = False

        ' Called before every sort, after the column and its detected type are set.
        ServiceSorter.InvertSortOrder()
        ' If this was already set there is no need to set it
        ' but I left this code here just to show what is used.
        If ListView6.ListViewItemSorter Is Nothing Then
            ListView6.ListViewItemSorter = ServiceSorter
        Else
            ListView6.Sort()
        End If
    End Sub
    ''' <summary>
    ''' Remembers the clicked service's column-0 name for the Google button. Errors, such as an
    ''' empty list, are swallowed.
    ''' </summary>
    Private Sub ListView6_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView6.MouseUp
        Try
            If Trim(ListView6.Items(ServSelIndex).SubItems(0).Text) = "" Then
                MsgBox("Select an item in the list below before pressing the Google button", MsgBoxStyle.Information)
                Exit Sub
            End If
            GoogleItem = ListView6.Items(ServSelIndex).SubItems(0).Text
        Catch ex As Exception
        End Try
    End Sub
    Private Sub ListView6_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView6.SelectedIndexChanged
        If ListView6.SelectedIndices.Count > 0 Then
            ' Held as Object and compared late-bound. Deselection raises this event with a count
            ' of 0, which leaves `ServSelIndex` unchanged.
            Dim index As Object = ListView6.SelectedIndices(0)
            If index >= 0 Then
                ServSelIndex = index
            End If
        End If
    End Sub
    Private Sub TabPage3_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage3.GotFocus
        ' Lets the tab paint before `LoadProcesses` fills the process list.
        Application.DoEvents()
        Me.Update()
        LoadProcesses()
    End Sub
    Private Sub ToolStripButton24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton24.Click
        If Trim(ListView6.Items(ServSelIndex).SubItems(0).Text) = "" Then
            Exit Sub
        End If
        ' Start, pause, resume and stop all check column 0 for a blank, pass column 1 to
        ' `ServicesState`, then reload the list to show the new state.
        ServicesState("Start", ListView6.Items(ServSelIndex).SubItems(1).Text)
        LoadServices()
    End Sub
    Private Sub ToolStripButton27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton27.Click
        If Trim(ListView6.Items(ServSelIndex).SubItems(0).Text) = "" Then
            Exit Sub
        End If
        ServicesState("Pause", ListView6.Items(ServSelIndex).SubItems(1).Text)
        LoadServices()
    End Sub
    Private Sub ToolStripButton28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton28.Click
        If Trim(ListView6.Items(ServSelIndex).SubItems(0).Text) = "" Then
            Exit Sub
        End If
        ServicesState("Resume", ListView6.Items(ServSelIndex).SubItems(1).Text)
        LoadServices()
    End Sub
    Private Sub ToolStripButton29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton29.Click
        If Trim(ListView6.Items(ServSelIndex).SubItems(0).Text) = "" Then
            Exit Sub
        End If
        ServicesState("Stop", ListView6.Items(ServSelIndex).SubItems(1).Text)
        LoadServices()
    End Sub
    Private Sub ToolStripButton25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton25.Click
        LoadServices()
    End Sub
    Private Sub ToolStripButton26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton26.Click
        ' Same confirmation and shutdown as `ToolStripButton18`.
        If MsgBox("This will exit Startup Defender and leave your startup process unprotected" & vbCr & "" & _
                  " are you sure you wish to exit ?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Me.ShowIcon = False
            NotifyIcon1.Visible = False
            End
        End If
    End Sub

#End Region

    Private Sub ToolStripButton23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton23.Click
        If MsgBox("This will exit Startup Defender and leave your startup process unprotected" & vbCr & "" & _
                  " are you sure you wish to exit ?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Me.ShowIcon = False
            NotifyIcon1.Visible = False
            End
        End If
    End Sub
    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        ' Emptying a non-empty box also fires `TextBox10_TextChanged`, which calls `RefreshAll`,
        ' so the list refreshes twice. An already empty box raises no event, leaving only this
        ' call.
        TextBox10.Text = ""
        RefreshAll()
    End Sub
    ''' <summary>
    ''' The two picture boxes swap on hover: PictureBox4 is the idle image, and PictureBox3 is the
    ''' hover image that takes the click.
    ''' </summary>
    Private Sub PictureBox4_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox4.MouseEnter
        PictureBox4.Visible = False
        PictureBox3.Visible = True
    End Sub
    Private Sub PictureBox3_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.MouseLeave
        PictureBox3.Visible = False
        PictureBox4.Visible = True
    End Sub
    Private Sub TextBox10_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox10.TextChanged
        ' Non-empty text brings ListView5 forward, fills it through `FindEntry` and rebuilds its
        ' icons in `imlSmall`. Empty text puts `startList` back in front. The edit and run
        ' handlers pick whichever of the two lists has focus.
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
    End Sub


End Class
