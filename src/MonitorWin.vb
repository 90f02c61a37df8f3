Imports Microsoft.Win32

''' <summary>
''' The alert shown while monitoring when a program adds itself to Windows startup. Form1 fills
''' RegBlock, Label2, FileGoogle and ProgIcon and leaves the entry itself in ModGen's Entry fields
''' (RegLocationOnly or StartUpLocationOnly), then calls Show to ask the user or BlockIt to block
''' without asking.
''' </summary>
Public Class MonitorWin
    ' True when a registry value raised the alert, False for a startup folder shortcut.
    Public RegBlock As Boolean
    ' File name of the program, used for Google and as the Auto Block filter name.
    Public FileGoogle As String

    ' The entry this window is asking about, taken from the Entry fields when it is shown. A later
    ' alert or auto block overwrites the Entry fields, so the buttons use these copies.
    Private ShownRegBlock As Boolean
    Private ShownRoot As String
    Private ShownKey As String
    Private ShownValue As String
    Private ShownShortcut As String
    Private ShownProgram As String
    Private ShownName As String

    ''' <summary>
    ''' Form1 calls Show for every alert, also while the window is already open, so the entry is
    ''' taken from the Entry fields here each time and matches what the window shows.
    ''' </summary>
    Public Shadows Sub Show()
        ShownRegBlock = RegBlock
        If RegBlock = True Then
            ' After RegLocationOnly: EntryRoot is the root label, EntryKey the subkey, EntryProgram
            ' the program and AfterKey "command;value name".
            ShownRoot = CStr(EntryRoot)
            ShownKey = CStr(EntryKey)
            ShownValue = ValueNameOf()
            ShownShortcut = ""
        Else
            ' After StartUpLocationOnly: EntryRoot is the shortcut's full path.
            ShownRoot = ""
            ShownKey = ""
            ShownValue = ""
            ShownShortcut = CStr(EntryRoot)
        End If
        ShownProgram = CStr(EntryProgram)
        ShownName = FileGoogle
        MyBase.Show()
    End Sub

    ''' <summary>
    ''' Blocks the entry in the Entry fields without asking. Form1 calls this for an entry that
    ''' matches an enabled Auto Block filter, so nothing is shown and no message box waits for
    ''' the user.
    ''' </summary>
    Public Sub BlockIt()
        If RegBlock = True Then
            RemoveEntry(True, CStr(EntryRoot), CStr(EntryKey), ValueNameOf(), "", False)
        Else
            RemoveEntry(False, "", "", "", CStr(EntryRoot), False)
        End If
    End Sub

    ''' <summary>
    ''' The value name from the last RegLocationOnly: the last field of AfterKey (command;value name).
    ''' </summary>
    Private Function ValueNameOf() As String
        Return Mid(CStr(AfterKey), InStrRev(CStr(AfterKey), ";") + 1)
    End Function

    ''' <summary>
    ''' Deletes the value from its key, or the shortcut file, and hides the window. The baselines
    ''' stay as they are, so another new entry still waiting is asked about on the next check.
    ''' Messages are shown only when the user asked for the block from this window.
    ''' </summary>
    Private Function RemoveEntry(ByVal IsReg As Boolean, ByVal RootLabel As String, ByVal KeyPath As String, ByVal ValueName As String, ByVal Shortcut As String, ByVal ShowErrors As Boolean) As Boolean
        Try
            If IsReg = True Then
                ' The root labels are the ones RecordReg writes in column 3.
                Dim Hive As RegistryKey
                Select Case RootLabel
                    Case "HKEY_LOCAL_MACHINE\"
                        Hive = Registry.LocalMachine
                    Case "HKEY_USER\"
                        ' The subkey already starts with ".DEFAULT\".
                        Hive = Registry.Users
                    Case Else
                        Hive = Registry.CurrentUser
                End Select
                RemoveEntry = DeleteValue(Hive, KeyPath, ValueName)
            Else
                If System.IO.File.Exists(Shortcut) Then
                    System.IO.File.Delete(Shortcut)
                    RemoveEntry = True
                End If
            End If
        Catch ex As Exception
            RemoveEntry = False
        End Try
        If RemoveEntry = False And ShowErrors = True Then
            MsgBox("The startup entry could not be removed.", MsgBoxStyle.Exclamation)
        End If
        If Me.Visible = True Then Me.Hide()
    End Function

    Private Sub Allow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Allow.Click
        ' The entry stays, and only it joins the baseline, from the last check's snapshot, so it
        ' is not reported again while another new entry still waiting is.
        If ShownRegBlock = True Then
            For Each Item As ListViewItem In Form1.ListView2.Items
                If Item.SubItems(3).Text = ShownRoot And Item.SubItems(2).Text = ShownKey And Item.Text = ShownValue Then Form1.ListView1.Items.Add(CType(Item.Clone(), ListViewItem))
            Next
        Else
            For Each Item As ListViewItem In Form1.ListView4.Items
                If Item.SubItems(3).Text = ShownShortcut Then Form1.ListView3.Items.Add(CType(Item.Clone(), ListViewItem))
            Next
        End If
        Me.Hide()
    End Sub

    Private Sub Block_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Block.Click
        RemoveEntry(ShownRegBlock, ShownRoot, ShownKey, ShownValue, ShownShortcut, True)
    End Sub

    Private Sub AlwaysBlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlwaysBlock.Click
        RemoveEntry(ShownRegBlock, ShownRoot, ShownKey, ShownValue, ShownShortcut, True)
        If Trim(ShownName) = "" Then
            MsgBox("There is no file name to add to the auto block list.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Try
            ' One subkey per file name, read back by Form1.GetAutoBlocked. Blocking the same file
            ' again only rewrites its entry.
            Dim AutoKey As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Drasara\AutoBlock\" & ShownName)
            AutoKey.SetValue("PathToFile", ShownProgram)
            AutoKey.SetValue("NameToFilter", ShownName)
            AutoKey.SetValue("Enabled", "1")
            AutoKey.Close()
        Catch ex As Exception
            MsgBox("There was an error and the program could not be added to the auto block list.", MsgBoxStyle.Exclamation)
        End Try
        ' Lists it under Auto Block and puts its name in ListBox1, which the monitor checks.
        Form1.RefreshAll()
    End Sub

    Private Sub Google_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Google.Click
        Form1.GoogleIt(ShownName)
    End Sub
End Class
