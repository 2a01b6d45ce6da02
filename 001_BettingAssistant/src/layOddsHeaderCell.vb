''' <summary>
''' Column header showing the lay book percentage, the lay-side counterpart of backOddsHeaderCell.
''' </summary>
Class layOddsHeaderCell
    Inherits DataGridViewColumnHeaderCell

    Dim bookPerc As Decimal
    Dim prevBookPerc As Decimal

    Sub updateDisplay()

        ' The grid must be a StandardGrid, or this cast throws uncaught. The page it exposes
        ' supplies layBookPerc.
        Dim frm As betfairTabPage = CType(Me.DataGridView, StandardGrid).tb

        bookPerc = frm.layBookPerc
        ' Both fields start at zero, so an initial zero does not repaint. The previous value is
        ' saved after the compare.
        If bookPerc <> prevBookPerc Then
            Me.DataGridView.InvalidateCell(Me)
        End If
        prevBookPerc = bookPerc

    End Sub

    Protected Overrides Sub Paint(
                                ByVal graphics As System.Drawing.Graphics,
                                ByVal clipBounds As System.Drawing.Rectangle,
                                ByVal cellBounds As System.Drawing.Rectangle,
                                ByVal rowIndex As Integer,
                                ByVal dataGridViewElementState As DataGridViewElementStates,
                                ByVal value As Object,
                                ByVal formattedValue As Object,
                                ByVal errorText As String,
                                ByVal cellStyle As DataGridViewCellStyle,
                                ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle,
                                ByVal paintParts As DataGridViewPaintParts)

        Try

            Using font As New Font("Arial", 8), s As New StringFormat()
            Dim r1 As New Rectangle(cellBounds.X, cellBounds.Y + 2, cellBounds.Width - 1, cellBounds.Height - 5)
            Dim r2 As New Rectangle(r1.X - 1, r1.Top - 1, r1.Width + 1, r1.Height + 1)
            s.Alignment = StringAlignment.Center
            s.LineAlignment = StringAlignment.Center

            'Erase cell's background.
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex,
                         dataGridViewElementState, value, formattedValue,
                         errorText, cellStyle, advancedBorderStyle,
                         DataGridViewPaintParts.Background Or DataGridViewPaintParts.Border)

            ' Only background and border came from the base call. Zero shows no text at all.
            If bookPerc <> 0 Then
                graphics.DrawString(bookPerc & "%", font, Brushes.Black, r1, s)
            End If
            End Using

        Catch ex As Exception

        End Try

    End Sub

End Class
