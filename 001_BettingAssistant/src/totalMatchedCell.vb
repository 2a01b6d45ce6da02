''' <summary>
''' Shows the total amount matched on a selection. updateDisplay reads the "totalMatched" text of
''' the BetsData row behind the displayed row, stores it and invalidates the cell only when the text
''' changes. Paint draws the stored text number-formatted and centred on white, with a grid-coloured
''' border.
''' </summary>
Class totalMatchedCell
    Inherits DataGridViewTextBoxCell

    Dim totalMatched As String
    Dim prevTotalMatched As String

    Sub updateDisplay(rowIndex As Integer)

        Dim frm As betfairTabPage = CType(Me.DataGridView, StandardGrid).tb
        Dim i As Integer
        ' Sort index 0 means grid rows line up with BetsData rows. Any other sort goes through the
        ' view's "index" column, so display row 1 with index "5" reads BetsData.Rows(5).
        If frm.gridSortOrder.SelectedIndex = 0 Then
            i = rowIndex
        Else
            i = Val(frm.BetsData.DefaultView.Item(rowIndex)("index").ToString())
        End If

        totalMatched = frm.BetsData.Rows(i)("totalMatched").ToString
        ' In VB a blank first value compares equal to the initial Nothing, so it causes no
        ' repaint.
        If totalMatched <> prevTotalMatched Then
            Me.DataGridView.InvalidateCell(Me)
        End If
        prevTotalMatched = totalMatched

    End Sub

    Protected Overrides Sub Paint(
                                ByVal graphics As System.Drawing.Graphics,
                                ByVal clipBounds As System.Drawing.Rectangle,
                                ByVal cellBounds As System.Drawing.Rectangle,
                                ByVal rowIndex As Integer,
                                ByVal cellState As DataGridViewElementStates,
                                 ByVal value As Object,
                                ByVal formattedValue As Object,
                                ByVal errorText As String,
                                 ByVal cellStyle As DataGridViewCellStyle,
                                ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle,
                                 ByVal paintParts As DataGridViewPaintParts)

        Try

            ' Any exception during drawing is swallowed, so a failing step can leave the cell
            ' partly drawn instead of raising an error in the grid's paint.
            Using font As New Font("Arial", 8), s As New StringFormat()
            s.Alignment = StringAlignment.Center
            s.LineAlignment = StringAlignment.Center

            'Erase cell's background.
            graphics.FillRectangle(Brushes.White, cellBounds)

            'Draw text and border of cell.

            graphics.DrawString(FormatNumber(getVal(totalMatched), -1), font, Brushes.Black, cellBounds, s)

            Using borderPen As New Pen(Me.DataGridView.GridColor)
                graphics.DrawRectangle(borderPen, cellBounds)
            End Using
            End Using

        Catch ex As Exception

        End Try

    End Sub

End Class
