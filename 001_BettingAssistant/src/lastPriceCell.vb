''' <summary>
''' Shows the last matched price of a selection. updateDisplay reads the "lastMatched" column of the
''' BetsData row behind the displayed row. It invalidates the cell only when that text differs from
''' what was stored before. Paint draws the stored text number-formatted and centred on white, with
''' a grid-coloured border.
''' </summary>
Class lastPriceCell
    Inherits DataGridViewTextBoxCell

    Dim lastPrice As String
    Dim prevLastPrice As String

    Sub updateDisplay(rowIndex As Integer)

        Dim frm As betfairTabPage = CType(Me.DataGridView, StandardGrid).tb
        Dim i As Integer

        ' Sort index 0 means the display row is the BetsData row. Otherwise the view's "index"
        ' column gives the underlying row, so display row 2 with index "7" reads row 7.
        If frm.gridSortOrder.SelectedIndex = 0 Then
            i = rowIndex
        Else
            i = Val(frm.BetsData.DefaultView.Item(rowIndex)("index").ToString())
        End If

        lastPrice = frm.BetsData.Rows(i)("lastMatched").ToString
        ' The values are compared as text, so "2.5" followed by "2.50" counts as a change and
        ' repaints.
        If lastPrice <> prevLastPrice Then
            Me.DataGridView.InvalidateCell(Me)
        End If
        prevLastPrice = lastPrice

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

            ' Paint uses only the stored text, not the value argument, and FormatNumber with -1
            ' uses the regional default decimals. Any exception while drawing is swallowed.
            Using font As New Font("Arial", 8), s As New StringFormat(), borderPen As New Pen(Me.DataGridView.GridColor)
                s.Alignment = StringAlignment.Center
                s.LineAlignment = StringAlignment.Center


                'Erase cell's background.
                graphics.FillRectangle(Brushes.White, cellBounds)

                'Draw text and border of cell.
                graphics.DrawString(FormatNumber(getVal(lastPrice), -1), font, Brushes.Black, cellBounds, s)
                graphics.DrawRectangle(borderPen, cellBounds)
            End Using

        Catch ex As Exception

        End Try

    End Sub

End Class
