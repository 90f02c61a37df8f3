Imports System.Globalization

''' <summary>
''' The IComparer that ListW and ListView6 sort with: rows are compared by the text of one column,
''' as numbers, dates or text, whichever DetectColumnType found the column to hold.
''' </summary>
Public Class ListviewItemSorterClass
    Implements IComparer

    Public Enum ColumnTypes
        Text
        Number
        DateTime
    End Enum

    ' "iv" names the invariant culture; any other name is a culture name such as "en-US".
    Public CultureInfoName As String = "iv"
    Public Column As Integer
    Public ColumnType As ColumnTypes
    Public CompareMethod As CompareMethod = CompareMethod.Text
    ' Only the plain comparison (False) is offered.
    Public CompareFromLeftToDiff As Boolean
    ' 1 sorts ascending and -1 descending. It starts at -1, so the first InvertSortOrder ascends.
    Private SortOrder As Integer = -1

    Public Sub InvertSortOrder()
        SortOrder = -SortOrder
    End Sub

    Private Function Culture() As CultureInfo
        If CultureInfoName = "iv" Then Return CultureInfo.InvariantCulture
        Return New CultureInfo(CultureInfoName)
    End Function

    Private Function CellText(ByVal Item As ListViewItem, ByVal ColumnIndex As Integer) As String
        If ColumnIndex < Item.SubItems.Count Then Return Item.SubItems(ColumnIndex).Text
        Return ""
    End Function

    ''' <summary>
    ''' A column holds numbers, or dates, only when every filled cell reads as one; otherwise it
    ''' holds text.
    ''' </summary>
    Public Function DetectColumnType(ByVal List As ListView, ByVal ColumnIndex As Integer) As ColumnTypes
        Dim IsNumber As Boolean = True
        Dim IsDate As Boolean = True
        Dim Filled As Boolean = False
        Dim d As Double
        Dim dt As Date
        For Each Item As ListViewItem In List.Items
            Dim Cell As String = CellText(Item, ColumnIndex)
            If Trim(Cell) <> "" Then
                Filled = True
                If Not Double.TryParse(Cell, NumberStyles.Float, Culture, d) Then IsNumber = False
                If Not Date.TryParse(Cell, Culture, DateTimeStyles.None, dt) Then IsDate = False
            End If
        Next
        If Filled And IsNumber Then Return ColumnTypes.Number
        If Filled And IsDate Then Return ColumnTypes.DateTime
        Return ColumnTypes.Text
    End Function

    ''' <summary>
    ''' The value a cell sorts by in a number or date column. A cell that does not read as one (an
    ''' empty cell, or a row still being filled) sorts first.
    ''' </summary>
    Private Function SortKey(ByVal Cell As String) As IComparable
        Dim d As Double
        Dim dt As Date
        If ColumnType = ColumnTypes.Number Then
            Double.TryParse(Cell, NumberStyles.Float, Culture, d)
            Return d
        End If
        Date.TryParse(Cell, Culture, DateTimeStyles.None, dt)
        Return dt
    End Function

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim a As String = CellText(x, Column)
        Dim b As String = CellText(y, Column)
        If ColumnType = ColumnTypes.Text Then
            Return String.Compare(a, b, CompareMethod = CompareMethod.Text, Culture) * SortOrder
        End If
        Return SortKey(a).CompareTo(SortKey(b)) * SortOrder
    End Function
End Class
