''' <summary>
''' A row of the older FastGrid. It is the FastGridX row, built for a FastGrid, and its cells are
''' FastGridCells, which FastGrid and its users read back from cells.
''' </summary>
Public Class FastGridRow : Inherits FastGridXRow

    Public Sub New(columns As Collection, fGrid_ As FastGrid)
        MyBase.New(columns, fGrid_)
    End Sub

    Protected Overrides Function newCell(col As FastGridXColumn, defaultBackColor As Color) As FastGridXCell
        Return New FastGridCell(col, Me, defaultBackColor)
    End Function
End Class
