''' <summary>
''' Holds one grid cell's data: its column, row, type, image and layout rectangles, plus text and
''' colours for each sub-row, kept in parallel arrays that the constructor sizes from the sub-row
''' count.
''' </summary>
Public Class FastGridXCell
    Public stringValue() As String
    Public bounds As Rectangle
    Public incBounds As Rectangle
    Public decBounds As Rectangle
    Public backColor() As Color
    Public foreColor() As Color
    Public cellImage As Image
    Public cellImageDesc As String
    Public cellType As FastGridX.columnType
    Public relatedObject As Object
    Public row As FastGridXRow
    Public column As FastGridXColumn
    Public numericUpDownValue As Decimal
    Public subRowCount As Integer
    Public spanRows As Boolean
    Public spanned As Boolean

    Public Sub New(cellType_ As FastGridX.columnType, column_ As FastGridXColumn, row_ As FastGridXRow, img As Image, subRowCount_ As Integer, defaultBackColor As Color)
        Me.cellImage = img
        Me.cellType = cellType_
        Me.column = column_
        Me.row = row_
        Me.subRowCount = subRowCount_
        ' The upper bound is the count minus one, so a subRowCount of 3 gives indices 0 to 2, and
        ' a count of 0 gives empty arrays.
        ReDim Me.stringValue(subRowCount_ - 1)
        ReDim Me.backColor(subRowCount_ - 1)
        ReDim Me.foreColor(subRowCount_ - 1)
        For i As Integer = 0 To subRowCount_ - 1
            Me.backColor(i) = defaultBackColor
            Me.foreColor(i) = Color.Black
        Next
    End Sub
End Class
