' Lists the startList entries whose first column contains the search text, ignoring case, in
' ListView5. Each match keeps its other three columns and its tick, and is put in a group by its
' location text.
Imports IWshRuntimeLibrary

Imports Microsoft.Win32
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set as the Tag of every row that FindEntry adds to ListView5.
    ''' </summary>
    Public Displayicon As String

    Function FindEntry(ByVal mySearchText As String) As Boolean
        ' Clearing comes before the blank-text exit, so an empty search leaves no rows from an
        ' earlier search.
        ListView5.Items.Clear()
        FindEntry = False
        If Trim(mySearchText) = "" Then
            Exit Function
        End If
        ' Lowercasing once and lowercasing each name gives a case-insensitive match; "UP" finds
        ' "Updater".
        mySearchText = LCase(mySearchText)
        ' The rows are ticked below as RefreshAll ticks startList's, not by the user.
        Loading = True
        Dim I As Object
        Dim NewRow As ListViewItem
        Dim NewSubRow As ListViewItem.ListViewSubItem
        For I = 0 To startList.Items.Count - 1
            If InStr(LCase(startList.Items.Item(I).SubItems.Item(0).Text), mySearchText) >= 1 Then
                NewRow = ListView5.Items.Add(startList.Items.Item(I).SubItems.Item(0).Text)
                NewRow.Tag = Displayicon
                ' An entry with an empty third column goes to group 4, whatever its location says.
                If Trim(startList.Items.Item(I).SubItems(2).Text) = "" Then
                    NewRow.Group = ListView5.Groups.Item(4)
                Else
                    ' Checks run in order, so a location containing "local" wins over "current" or
                    ' "menu"; HKU .DEFAULT rows go with HKCU, as in startList.
                    If InStr(LCase(startList.Items.Item(I).SubItems(3).Text), "local") >= 1 Then
                        NewRow.Group = ListView5.Groups.Item(0)
                    Else
                        If InStr(LCase(startList.Items.Item(I).SubItems(3).Text), "current") >= 1 Or InStr(LCase(startList.Items.Item(I).SubItems(3).Text), "hkey_user\") >= 1 Then
                            NewRow.Group = ListView5.Groups.Item(1)
                        Else
                            ' A location matching none of the three words leaves the row with no
                            ' group.
                            If InStr(LCase(startList.Items.Item(I).SubItems(3).Text), "menu") >= 1 Then
                                NewRow.Group = ListView5.Groups.Item(3)
                            End If
                        End If
                    End If
                End If
                ' Columns 1 to 3 are copied in order, so the result columns line up with
                ' startList's.
                NewSubRow = New ListViewItem.ListViewSubItem
                NewSubRow.Text = startList.Items.Item(I).SubItems(1).Text
                NewRow.SubItems.Add(NewSubRow)
                NewSubRow = New ListViewItem.ListViewSubItem
                NewSubRow.Text = startList.Items.Item(I).SubItems(2).Text
                NewRow.SubItems.Add(NewSubRow)
                NewSubRow = New ListViewItem.ListViewSubItem
                NewSubRow.Text = startList.Items.Item(I).SubItems(3).Text
                NewRow.SubItems.Add(NewSubRow)
                ' Unticked entries stay unticked and are greyed out.
                If startList.Items.Item(I).checked = True Then
                    NewRow.Checked = True
                Else
                    NewRow.ForeColor = Color.DimGray
                End If
            End If
        Next
        Loading = False
    End Function
End Class
