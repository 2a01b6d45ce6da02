' Part of the Excel stand-in (see Application.vb): a block of cells, with the members 001 calls: Value (read
' and set, one value or a 2-D array as Excel gives and takes it), Item(row, column) (the default member), Row,
' Column, Rows.Count and Columns.Count. Values are taken the way Excel takes them: numbers are kept as Double,
' text that reads as a number becomes one, "" or Nothing empties the cell.
Imports System.Globalization
Imports OfficeOpenXml

Namespace ExcelStub

    Public Class Range
        Private Enum Counting
            Cells
            Rows
            Columns
        End Enum

        ' What Excel shows in cells an array does not reach (kept as text: EPPlus makes no error values).
        Private Const notAvailable As String = "'#N/A"

        Private ReadOnly ws As Worksheet
        Private ReadOnly row1, col1, row2, col2 As Integer
        Private ReadOnly counts As Counting

        Friend Sub New(ws As Worksheet, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer)
            Me.New(ws, row1, col1, row2, col2, Counting.Cells)
        End Sub

        Private Sub New(ws As Worksheet, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer, counts As Counting)
            Me.ws = ws
            Me.row1 = row1 : Me.col1 = col1 : Me.row2 = row2 : Me.col2 = col2
            Me.counts = counts
        End Sub

        Public ReadOnly Property Row As Integer
            Get
                Return row1
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return col1
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(ws, row1, col1, row2, col2, Counting.Rows)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(ws, row1, col1, row2, col2, Counting.Columns)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Select Case counts
                    Case Counting.Rows
                        Return row2 - row1 + 1
                    Case Counting.Columns
                        Return col2 - col1 + 1
                    Case Else
                        Return (row2 - row1 + 1) * (col2 - col1 + 1)
                End Select
            End Get
        End Property

        ''' <summary>
        ''' The cell at RowIndex, ColumnIndex counted from this range's top left cell (1, 1).
        ''' </summary>
        Default Public ReadOnly Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Range
            Get
                Dim r, c As Integer
                If ColumnIndex Is Nothing Then
                    ' One index counts the cells row by row.
                    Dim n = CInt(RowIndex) - 1
                    Dim width = col2 - col1 + 1
                    r = row1 + n \ width
                    c = col1 + n Mod width
                Else
                    r = row1 + CInt(RowIndex) - 1
                    c = col1 + CInt(ColumnIndex) - 1
                End If
                Return New Range(ws, r, c, r, c)
            End Get
        End Property

        ''' <summary>
        ''' One cell gives its value (Nothing when empty); more give an array indexed from (1, 1).
        ''' Setting takes one value for every cell, or an array laid over the range from its top left
        ''' (a 1-D array is one row); cells the array does not reach get #N/A, as in Excel.
        ''' </summary>
        Public Property Value As Object
            Get
                SyncLock Application.sync
                    Dim sheet = ws.Sheet()
                    If row1 = row2 AndAlso col1 = col2 Then Return readCell(sheet.Cells(row1, col1))
                    Dim values = DirectCast(Array.CreateInstance(GetType(Object), New Integer() {row2 - row1 + 1, col2 - col1 + 1}, New Integer() {1, 1}), Object(,))
                    For r = row1 To row2
                        For c = col1 To col2
                            values(r - row1 + 1, c - col1 + 1) = readCell(sheet.Cells(r, c))
                        Next
                    Next
                    Return values
                End SyncLock
            End Get
            Set(v As Object)
                SyncLock Application.sync
                    Dim sheet = ws.Sheet()
                    Dim a = TryCast(v, Array)
                    For r = 0 To row2 - row1
                        For c = 0 To col2 - col1
                            Dim x As Object = v
                            If a IsNot Nothing AndAlso a.Rank = 2 Then
                                If r < a.GetLength(0) AndAlso c < a.GetLength(1) Then
                                    x = a.GetValue(a.GetLowerBound(0) + r, a.GetLowerBound(1) + c)
                                Else
                                    x = notAvailable
                                End If
                            ElseIf a IsNot Nothing Then
                                If c < a.Length Then x = a.GetValue(a.GetLowerBound(0) + c) Else x = notAvailable
                            End If
                            writeCell(sheet.Cells(row1 + r, col1 + c), x)
                        Next
                    Next
                    ws.book.Changed()
                End SyncLock
            End Set
        End Property

        Private Shared Function readCell(cell As ExcelRange) As Object
            Dim v = cell.Value
            If TypeOf v Is ExcelErrorValue Then Return v.ToString()
            If TypeOf v Is Double AndAlso isDateFormat(cell.Style.Numberformat.Format) Then Return DateTime.FromOADate(CDbl(v))
            Return v
        End Function

        Private Shared Sub writeCell(cell As ExcelRange, v As Object)
            If v Is Nothing OrElse TypeOf v Is DBNull Then
                cell.Value = Nothing
            ElseIf TypeOf v Is String Then
                Dim s = CStr(v)
                Dim d As Double
                If s = "" Then
                    cell.Value = Nothing
                ElseIf s.StartsWith("'") Then
                    cell.Value = s.Substring(1)
                ElseIf Double.TryParse(s, NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.CurrentCulture, d) Then
                    cell.Value = d
                Else
                    cell.Value = s
                End If
            ElseIf TypeOf v Is Boolean OrElse TypeOf v Is ExcelErrorValue Then
                cell.Value = v
            ElseIf TypeOf v Is DateTime Then
                cell.Value = v
                If Not isDateFormat(cell.Style.Numberformat.Format) Then cell.Style.Numberformat.Format = "yyyy-mm-dd hh:mm:ss"
            ElseIf IsNumeric(v) Then
                cell.Value = CDbl(v)
            Else
                cell.Value = v.ToString()
            End If
        End Sub

        ' A number format that shows a date or time ("General" and plain number formats do not).
        Private Shared Function isDateFormat(format As String) As Boolean
            If String.IsNullOrEmpty(format) Then Return False
            Dim f = format.ToLowerInvariant()
            If f = "general" Then Return False
            Return f.Contains("yy") OrElse f.Contains("d") OrElse f.Contains("h") OrElse f.Contains("m/") OrElse f.Contains("mmm")
        End Function
    End Class

End Namespace
