''' <summary>
''' Shows the program information of the entry selected in Form1: its file (Form1.FileDirectory,
''' set by ReadInfo) and that file's version details.
''' </summary>
Public Class ProgInfo

    ''' <summary>
    ''' Filled each time the dialog opens, because the default instance is reused and Load runs
    ''' only once.
    ''' </summary>
    Private Sub ProgInfo_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then Exit Sub
        Dim FilePath As String = ""
        If Form1.FileDirectory IsNot Nothing Then FilePath = Form1.FileDirectory.ToString
        If Trim(FilePath) = "" Or Not System.IO.File.Exists(FilePath) Then
            InfoBox.Text = "No file information is available."
            Exit Sub
        End If
        Try
            Dim Info As FileVersionInfo = FileVersionInfo.GetVersionInfo(FilePath)
            InfoBox.Text = "File: " & FilePath & vbCrLf & vbCrLf & _
                "Product: " & NotBlank(Info.ProductName) & vbCrLf & _
                "Version: " & NotBlank(Info.ProductVersion) & vbCrLf & _
                "Company: " & NotBlank(Info.CompanyName) & vbCrLf & _
                "Description: " & NotBlank(Info.FileDescription) & vbCrLf & _
                "Copyright: " & NotBlank(Info.LegalCopyright) & vbCrLf & _
                "Original file name: " & NotBlank(Info.OriginalFilename)
        Catch ex As Exception
            InfoBox.Text = "File: " & FilePath & vbCrLf & vbCrLf & "No file information is available."
        End Try
    End Sub

    ' Empty version fields show "N/A", as in Form1's detail boxes.
    Private Function NotBlank(ByVal Text As String) As String
        If Trim(Text) = "" Then Return "N/A"
        Return Text
    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.Close()
    End Sub
End Class
