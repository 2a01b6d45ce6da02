''' <summary>
''' A cell of the older FastGrid. It is the FastGridX cell, made for its column and row.
''' </summary>
Public Class FastGridCell : Inherits FastGridXCell

    Public Sub New(column_ As FastGridXColumn, row_ As FastGridXRow, defaultBackColor As Color)
        MyBase.New(column_.colType, column_, row_, column_.defaultImage, column_.subRowCount, defaultBackColor)
    End Sub
End Class
