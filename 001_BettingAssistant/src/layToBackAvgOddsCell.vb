''' <summary>
''' Shows a decimal odds figure that the owning betfairTabPage computes through layToBackMatchedOdds
''' for the selection's BetsData row. updateDisplay fetches the figure, keeps the previous one and
''' repaints only when it changes. Paint fills the cell with the backOddsColor setting and draws the
''' figure bold and centred.
''' </summary>
Class layToBackAvgOddsCell
    Inherits DataGridViewTextBoxCell

    Dim odds, prevOdds As Decimal

    Sub updateDisplay(rowIndex As Integer)

        Dim frm As betfairTabPage = CType(Me.DataGridView, StandardGrid).tb

        Dim i As Integer
        ' Sort index 0 means display and BetsData rows match. Any other sort maps through the
        ' view's "index" column, so display row 0 with index "4" uses row 4.
        If frm.gridSortOrder.SelectedIndex = 0 Then
            i = rowIndex
        Else
            i = Val(frm.BetsData.DefaultView.Item(rowIndex)("index").ToString())
        End If
        ' The underlying row index is handed straight to the tab page. updateDisplay has no Try,
        ' so an exception from this call reaches the caller.
        odds = frm.layToBackMatchedOdds(i)

        If (odds <> prevOdds) Then
            Me.DataGridView.InvalidateCell(Me)
        End If
        prevOdds = odds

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

            ' A zero figure is still drawn, as "0", since nothing here hides it. Drawing errors
            ' are swallowed by the catch.
            Using font As New Font("Arial", 8), font2 As New Font("Arial", 10, FontStyle.Bold), s As New StringFormat()
            s.Alignment = StringAlignment.Center
            s.LineAlignment = StringAlignment.Center

            'Erase cell's background.
            Using backBrush As New System.Drawing.SolidBrush(My.Settings("backOddsColor"))
                graphics.FillRectangle(backBrush, cellBounds)
            End Using

            'Draw text and border of cell.

            graphics.DrawString(odds, font2, Brushes.Black, cellBounds, s)

            Using borderPen As New Pen(Me.DataGridView.GridColor)
                graphics.DrawRectangle(borderPen, cellBounds)
            End Using
            End Using

        Catch ex As Exception

        End Try

    End Sub

End Class
