''' <summary>
''' Stores the registration key the user types where Form1_Load reads it. Whether the key is
''' right is decided only by Form1_Load at the next start; this form does not check it.
''' </summary>
Public Class Register

    Private Sub RegisterButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisterButton.Click
        If Trim(KeyBox.Text) = "" Then
            MsgBox("Type your registration key first.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Try
            ' SetValue creates the key when it is missing. The key name carries the major version,
            ' the same as in Form1_Load.
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\Drasara" & My.Application.Info.Version.Major, "Registered", Trim(KeyBox.Text))
            MsgBox("The registration key was saved. It is checked the next time the program starts.", MsgBoxStyle.Information)
            KeyBox.Text = ""
            Me.Close()
        Catch ex As Exception
            MsgBox("There was an error and the registration key could not be saved.", MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub
End Class
