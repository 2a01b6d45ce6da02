''' <summary>
''' The left-arrow button of the grid's odds offset columns ("dec b odds", "dec l odds"). A click
''' moves the row's offset price down one step (betfairTabPage.IncDecOddsClick); the cell only draws
''' the button.
''' </summary>
Class decBackOddsCell
    Inherits DataGridViewTextBoxCell

    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)
        Try
            incBackOddsCell.paintOffsetButton(graphics, cellBounds, cellStyle, False, DataGridView.GridColor)
        Catch ex As Exception
        End Try
    End Sub
End Class
