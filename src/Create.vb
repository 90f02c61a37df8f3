' Lets the user create or edit one Windows startup entry. The entry is either a string value under
' a Run or RunOnce registry key of the local machine or current user, or a .lnk shortcut in a
' startup folder. Picking a target file fills the path and name fields and shows the file's shell
' icon through AddImages. On save, any nonzero delay switches the key name from Run to sdRun, or
' the shortcut folder to one under the program's own folder. The form shares state with Form1:
' EditIt picks create or edit mode, SelIndex marks the entry being edited, and after a save Form1
' either deletes the old entry or reloads its lists.
Imports System
Imports System.Runtime.InteropServices
Imports IWshRuntimeLibrary

Public Class Create
    ' Lets do all this runtime stuff
    ' CONSTANT DEFINED IN <shellapi.h>

    Private Const FO_DELETE = &H3

    Private Const FOF_ALLOWUNDO As Integer = &H40 ' preserve undo information, if possible.

    ''' <summary>
    ''' Length of the display-name buffer in SHFILEINFO; AddImages pads that string to this same
    ''' size before the call.
    ''' </summary>
    Private Const MAX_PATH = 260
    ''' <summary>
    ''' Flags for SHGetFileInfo; SHGFI_ICON asks for an icon handle, which the caller then releases
    ''' with DestroyIcon.
    ''' </summary>
    Private Const SHGFI_ICON = &H100 'get icon
    Private Const SHGFI_SMALLICON = &H1 '    get small icon
    Private Const SHGFI_LARGEICON = &H0 '    get large icon
    'STRUCTURE DEFINITION FOR SHFILEOPSTRUCT
    Private Structure SHFILEOPSTRUCT
        Public hwnd As Integer
        Public wFunc As Integer
        Public pFrom As String
        Public pTo As String
        Public fFlags As Short
        Public fAnyOperationsAborted As Boolean
        Public hNameMappings As Integer
        Public lpszProgressTitle As String
    End Structure

    Private Declare Function SHFileOperation Lib "shell32.dll" Alias "SHFileOperationA" (ByRef lpFileOp As SHFILEOPSTRUCT) As Integer
    ''' <summary>
    ''' Receives the SHGetFileInfo output. The two ByValTStr fields are fixed inline buffers of 260
    ''' and 80 characters, so Marshal.SizeOf gives a fixed size for the call.
    ''' </summary>
    Private Structure SHFILEINFO
        Public hIcon As IntPtr
        Public iIcon As Integer
        Public dwAttributes As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MAX_PATH)> _
                Public szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> _
                Public szTypeName As String
    End Structure
    Private Declare Auto Function SHGetFileInfo Lib "shell32.dll" (ByVal pszPath As String, ByVal dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Int32, ByVal uFlags As Int32) As IntPtr
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean
    ''' <summary>
    ''' Key name for the current save: Run when hours, minutes and seconds are all zero, sdRun
    ''' otherwise.
    ''' </summary>
    Public DelayedStart As String

    ''' <summary>
    ''' Labels the save button by mode, so Form1.EditIt must be set before this form loads.
    ''' </summary>
    Private Sub Create_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Form1.EditIt = True Then
            Button4.Text = "Save Edit"
        Else
            Button4.Text = "Create Startup"
        End If
    End Sub
    ' However the dialog is closed, it opens next in create mode, as its Close button leaves it.
    Private Sub Create_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Form1.EditIt = False
    End Sub
    ''' <summary>
    ''' Keeps the folder field ending in a backslash: text without one gets it appended, and an
    ''' empty field stays empty.
    ''' </summary>
    Private Sub TextBox5_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        If TextBox5.Text = "" Then Exit Sub
        If Microsoft.VisualBasic.Right(TextBox5.Text, 1) <> "\" Then
            TextBox5.Text = TextBox5.Text & "\"
        End If
    End Sub
    ''' <summary>
    ''' Validates the fields, writes the entry to the place chosen in StartPlace and then, in edit
    ''' mode, removes the old entry unless the new one has the same place and name. Pos holds
    ''' Form1.SelIndex as it was on entry and is written back before Form1.DeleteIt.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim Pos As Integer = Form1.SelIndex
        Try
            ' Tries all of the next steps unless there is an error
            If Seconds.Value = 0 And minutes.Value = 0 And hours.Value = 0 Then
                DelayedStart = "Run"
            Else
                DelayedStart = "sdRun"
            End If
            ' Both checks trim spaces, so a target or name made only of spaces is refused and the
            ' dialog stays open with its fields kept.
            If Trim$(TextBox4.Text) = "" Then
                MsgBox("You need to enter a target path for your new startup entry.", MsgBoxStyle.Exclamation)
                Exit Sub
            ElseIf Trim$(TextBox6.Text) = "" Then
                MsgBox("You need to enter a name for your new startup entry.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            Dim objShell As WshShell = New WshShell
            ' The place and name of the entry written below, to tell it from the one edited.
            Dim Written As String = ""
            ' With nothing selected, SelectedItem is Nothing and ToString throws, which lands in
            ' the Catch below.
            Dim Selected As String = StartPlace.SelectedItem.ToString
            Select Case Selected
                Case "Registry: HKEY_LOCAL_MACHINE\Run\"
                    ' The value data is the target, one space, then the arguments; target
                    ' C:\Tools\app.exe with arguments -min gives C:\Tools\app.exe -min. Written
                    ' keeps the key path plus value name for the edit comparison.
                    SaveSettingString(Global.Microsoft.Win32.Registry.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\" & DelayedStart, TextBox6.Text, TextBox4.Text & " " & TextBox8.Text, SaveStringType.REG_SZ)
                    Written = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\" & DelayedStart & "\" & TextBox6.Text
                Case "Registry: HKEY_LOCAL_MACHINE\RunOnce\"
                    SaveSettingString(Global.Microsoft.Win32.Registry.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\" & DelayedStart & "Once", TextBox6.Text, TextBox4.Text & " " & TextBox8.Text, SaveStringType.REG_SZ)
                    Written = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\" & DelayedStart & "Once\" & TextBox6.Text
                Case "Registry: HKEY_CURRENT_USER\Run\"
                    SaveSettingString(Global.Microsoft.Win32.Registry.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\" & DelayedStart, TextBox6.Text, TextBox4.Text & " " & TextBox8.Text, SaveStringType.REG_SZ)
                    Written = "HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\" & DelayedStart & "\" & TextBox6.Text
                Case "Registry: HKEY_CURRENT_USER\RunOnce\"
                    SaveSettingString(Global.Microsoft.Win32.Registry.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\" & DelayedStart & "Once", TextBox6.Text, TextBox4.Text & " " & TextBox8.Text, SaveStringType.REG_SZ)
                    Written = "HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\" & DelayedStart & "Once\" & TextBox6.Text
                Case "Start menu: ALL USERS"
                    Dim allusersfolder
                    If TextBox6.Text = "" Then Exit Sub
                    ' Forces a .lnk name. Text with no period gets .lnk added, so Backup becomes
                    ' Backup.lnk; otherwise everything from the first period on is replaced, so
                    ' My.Tool becomes My.lnk.
                    If Microsoft.VisualBasic.Right(TextBox6.Text, 4) <> ".lnk" Then
                        If InStr(TextBox6.Text, ".") = 0 Then
                            ' Has no period - anywhere
                            TextBox6.Text = TextBox6.Text & ".lnk"
                        Else
                            ' Has either a bad extension or a period is used within filename.
                            Dim FirstBit As String
                            FirstBit = Microsoft.VisualBasic.Left(TextBox6.Text, InStr(TextBox6.Text, ".") - 1)
                            TextBox6.Text = FirstBit & ".lnk"
                        End If
                    End If
                    ' If the Shell Folders key is absent, OpenSubKey returns Nothing and the next
                    ' line throws into the Catch.
                    Dim ShellFolders As Global.Microsoft.Win32.RegistryKey = Global.Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders")
                    allusersfolder = CStr(ShellFolders.GetValue("Common Start Menu"))
                    ShellFolders.Close()
                    ' Without a delay the shortcut goes in the common Startup folder; with one it
                    ' goes in an AllUsers folder under the program's folder. Both paths end in a
                    ' backslash, so the name is appended directly.
                    If Seconds.Value = 0 And minutes.Value = 0 And hours.Value = 0 Then
                        allusersfolder &= "\Programs\Startup\"
                    Else
                        allusersfolder = Application.StartupPath & "\AllUsers\"
                    End If
                    Dim oLink As IWshRuntimeLibrary.IWshShortcut
                    Written = allusersfolder & TextBox6.Text
                    ' The shortcut takes its icon from the target itself and passes TextBox8 as
                    ' its arguments.
                    oLink = CType(objShell.CreateShortcut(Written), IWshRuntimeLibrary.IWshShortcut)
                    oLink.IconLocation = TextBox4.Text
                    oLink.TargetPath = TextBox4.Text
                    oLink.Arguments = TextBox8.Text
                    oLink.Save()
                Case "Start menu: CURRENT USER"
                    If TextBox6.Text = "" Then Exit Sub
                    Dim startupfolder
                    ' Same .lnk naming rule as the all-users branch.
                    If Microsoft.VisualBasic.Right(TextBox6.Text, 4) <> ".lnk" Then
                        If InStr(TextBox6.Text, ".") = 0 Then
                            ' Has no period - anywhere
                            TextBox6.Text = TextBox6.Text & ".lnk"
                        Else
                            ' Has either a bad extension or a period is used within filename.
                            Dim FirstBit As String
                            FirstBit = Microsoft.VisualBasic.Left(TextBox6.Text, InStr(TextBox6.Text, ".") - 1)
                            TextBox6.Text = FirstBit & ".lnk"
                        End If
                    End If
                    ' Get the folder location.
                    startupfolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Startup)
                    ' With no delay the user's own Startup folder is kept; with one, a CurUser
                    ' folder under the program's folder is used. Neither ends in a backslash, so
                    ' one is added below.
                    If Seconds.Value = 0 And minutes.Value = 0 And hours.Value = 0 Then

                    Else
                        startupfolder = Application.StartupPath & "\CurUser"
                    End If

                    Dim oLink As IWshRuntimeLibrary.IWshShortcut
                    Written = startupfolder & "\" & TextBox6.Text
                    oLink = CType(objShell.CreateShortcut(Written), IWshRuntimeLibrary.IWshShortcut)
                    oLink.IconLocation = TextBox4.Text
                    oLink.TargetPath = TextBox4.Text
                    oLink.Arguments = TextBox8.Text
                    oLink.Save()
            End Select

            ' The new entry is written before the old one is deleted. If the write throws,
            ' execution jumps to Catch and the old entry survives. An edit that kept the name and
            ' place has just overwritten the old entry, so nothing is deleted.
            Dim Kept As Boolean = False
            ' Uses the row at Pos in whichever list has focus, ListView5 or else startList. The
            ' match ignores case and compares Written with column 3 alone, or with column 3,
            ' column 2, a backslash and the item text joined.
            If Form1.EditIt = True Then
                With If(Form1.ListView5.Focused, Form1.ListView5, Form1.startList).Items(Pos)
                    Kept = LCase(Written) = LCase(.SubItems(3).Text) Or LCase(Written) = LCase(.SubItems(3).Text & .SubItems(2).Text & "\" & .Text)
                End With
            End If
            ' An edit that changed the place or name calls Form1.DeleteIt with SelIndex set back
            ' to Pos. Otherwise Form1 refreshes, clears ListView1 and ListView3, and refills them
            ' through RecordReg and RecordStartMenu.
            If Form1.EditIt = True And Not Kept Then
                Form1.EditIt = False
                Form1.SelIndex = Pos
                Form1.DeleteIt()
            Else
                Form1.EditIt = False
                Form1.RefreshAll()
                Form1.ListView1.Items.Clear()
                Form1.ListView3.Items.Clear()
                Form1.RecordReg(Form1.ListView1)
                Form1.RecordStartMenu(Form1.ListView3)
            End If
            MsgBox("Startup entry was successfully created.", MsgBoxStyle.Information)
            ' Resets the folder field to the user's Desktop path plus a backslash; if the Shell
            ' Folders key is missing, GetValue returns Nothing and the field becomes a lone
            ' backslash.
            TextBox5.Text = My.Computer.Registry.GetValue _
                       ("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders", _
                        "Desktop", "") & "\"
            TextBox4.Text = ""
            TextBox6.Text = ""
            TextBox8.Text = ""
            imlLargeListView.Images.Clear()
            picIcon.Visible = False
            Me.Close()
        Catch ex As Exception  ' If there were any errors
            ' The fields are cleared and edit mode is dropped, but the dialog stays open.
            MsgBox("There was an error and the startup entry could not be created.", MsgBoxStyle.Exclamation)
            TextBox5.Text = My.Computer.Registry.GetValue _
                        ("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders", _
                         "Desktop", "") & "\"
            TextBox4.Text = ""
            TextBox6.Text = ""
            TextBox8.Text = ""
            imlLargeListView.Images.Clear()
            picIcon.Visible = False
            Form1.EditIt = False
        End Try

    End Sub
    ''' <summary>
    ''' Fills the target field with the picked file, the name field with its version InternalName,
    ''' and shows its icon.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        TargetFileD.Filter = "Application Files|*.exe|All Files|*.*"
        ' A cancelled dialog, or an empty FileName, means no file was picked, so the icon and
        ' fields are left unchanged.
        If TargetFileD.ShowDialog() <> DialogResult.OK Then Exit Sub
        If TargetFileD.FileName = "" Then Exit Sub
        Dim thisVersion As FileVersionInfo = FileVersionInfo.GetVersionInfo(TargetFileD.FileName)
        ' The image list is emptied first, so the icon that AddImages adds sits at index 0, which
        ' picIcon then shows.
        imlLargeListView.Images.Clear()
        TextBox4.Text = TargetFileD.FileName
        TextBox6.Text = thisVersion.InternalName
        AddImages(TargetFileD.FileName, False)
        picIcon.Image = imlLargeListView.Images.Item(0)
        picIcon.Visible = True
    End Sub

    ''' <summary>
    ''' Adds one bitmap of the file's shell icon to imlLargeListView, keyed by the file name.
    ''' </summary>
    Public Sub AddImages(ByVal strFileName As String, ByVal IsFolder As Boolean)
        Dim shfi As SHFILEINFO
        Dim bmpIcon As Bitmap
        With shfi
            ' The buffers are filled to their marshalled sizes before the call.
            .szDisplayName = New String(Chr(0), MAX_PATH)
            .szTypeName = New String(Chr(0), 80)
        End With
        ' SHGFI_LARGEICON is 0, so the flags come to &H100. The icon is still the large one.
        ' Where the shell gives no icon (no file, or no shell32 on this host) a blank image is
        ' added instead, so the list still holds one image.
        Try
            SHGetFileInfo(strFileName, 0, shfi, Marshal.SizeOf(shfi), SHGFI_ICON Or SHGFI_LARGEICON)
            ' The bitmap is a copy, so the icon and the shell's handle are freed.
            Dim ShellIcon As Icon = System.Drawing.Icon.FromHandle(shfi.hIcon)
            bmpIcon = ShellIcon.ToBitmap
            ShellIcon.Dispose()
            DestroyIcon(shfi.hIcon)
        Catch ex As Exception
            bmpIcon = New Bitmap(32, 32)
        End Try
        imlLargeListView.Images.Add(strFileName, bmpIcon)
    End Sub
    ''' <summary>
    ''' Cancels: clears the fields, leaves edit mode and closes without writing anything.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        picIcon.Visible = False
        TextBox5.Text = My.Computer.Registry.GetValue _
   ("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders", _
    "Desktop", "") & "\"
        TextBox4.Text = ""
        TextBox6.Text = ""
        TextBox8.Text = ""
        imlLargeListView.Images.Clear()
        picIcon.Visible = False
        Form1.EditIt = False
        Me.Close()
    End Sub
    Private Sub hours_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles hours.KeyUp
        ' A typed value above 59 is clamped once the key is released, so 75 becomes 59; this check
        ' runs only on KeyUp.
        If hours.Value > 59 Then
            hours.Value = 59
        End If
    End Sub

    Private Sub minutes_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles minutes.KeyUp
        ' Same clamp to 59 as for hours.
        If minutes.Value > 59 Then
            minutes.Value = 59
        End If
    End Sub

    Private Sub Seconds_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Seconds.KeyUp
        ' Same clamp to 59 as for hours.
        If Seconds.Value > 59 Then
            Seconds.Value = 59
        End If
    End Sub
    ''' <summary>
    ''' In edit mode, deletes the selected entry through Form1.DeleteIt after writing Pos back to
    ''' SelIndex, then turns edit mode back on. Pos is a String here and is converted on both
    ''' assignments.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Pos As String = Form1.SelIndex
        If Form1.EditIt = True Then

            Form1.SelIndex = Pos
            Form1.DeleteIt()
            Form1.EditIt = True
        End If

    End Sub


End Class
