''' <summary>
''' A column of the older FastGrid. It is the FastGridX column; FastGrid's own columnType and
''' columnAlignment enums hold the same members in the same order, so their values carry over.
''' </summary>
Public Class FastGridColumn : Inherits FastGridXColumn

    Public Sub New(colName_ As String, headerText_ As String, colIndex_ As Integer, colWidth_ As Integer, subRowCount_ As Integer, _
                   colType_ As FastGrid.columnType, colAlignment_ As FastGrid.columnAlignment, _
                   headerBackColor_ As Color, headerForeColor_ As Color, defaultImage_ As Image, _
                   numericUpDownMin_ As Decimal, numericUpDownMax_ As Decimal, numericUpDownIncrement_ As Decimal, numericUpDownDecimals_ As Byte)
        MyBase.New(colName_, headerText_, colIndex_, colWidth_, subRowCount_, _
                   CType(colType_, FastGridX.columnType), CType(colAlignment_, FastGridX.columnAlignment), _
                   headerBackColor_, headerForeColor_, defaultImage_, _
                   numericUpDownMin_, numericUpDownMax_, numericUpDownIncrement_, numericUpDownDecimals_)
    End Sub
End Class
