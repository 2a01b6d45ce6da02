Public Class FastGridXRow
    Public cells As New Collection
    Private rowHeight_ As Integer
    ' The FastGridX, or the older FastGrid whose FastGridRow builds on this class.
    Private fGrid As Object
    Public Property rowHeight As Integer
        Get
            Return rowHeight_
        End Get
        Set(value As Integer)
            ' The grid is redrawn only when the height really changes, so setting the same height
            ' again costs nothing.
            If rowHeight_ <> value Then
                rowHeight_ = value
                fGrid.refreshGrid()
            Else
                rowHeight_ = value
            End If

        End Set
    End Property
    Public Sub New(columns As Collection, fGrid_ As Object)
        fGrid = fGrid_
        ' The backing field is written directly, so building a row never triggers a redraw.
        rowHeight_ = fGrid.rowHeight
        For Each col As FastGridXColumn In columns
            ' Cells are keyed by colName. A duplicate column name makes Collection.Add throw.
            cells.Add(newCell(col, fGrid.defaultBackCol), col.colName)
        Next
    End Sub
    ''' <summary>
    ''' The cell made for each column. FastGridRow makes the older grid's FastGridCell.
    ''' </summary>
    Protected Overridable Function newCell(col As FastGridXColumn, defaultBackColor As Color) As FastGridXCell
        Return New FastGridXCell(col.colType, col, Me, col.defaultImage, col.subRowCount, defaultBackColor)
    End Function
End Class
