''' <summary>
''' The right-arrow button of the grid's odds offset columns ("inc b odds", "inc l odds"). A click
''' moves the row's offset price up one step (betfairTabPage.IncDecOddsClick); the cell only draws
''' the button.
''' </summary>
Class incBackOddsCell
    Inherits DataGridViewTextBoxCell

    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)
        Try
            paintOffsetButton(graphics, cellBounds, cellStyle, True, DataGridView.GridColor)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shared with decBackOddsCell: a raised button with an arrow pointing right (up) or left
    ''' (down), the arrows the tab's BetsData keeps for these buttons.
    ''' </summary>
    Friend Shared Sub paintOffsetButton(ByVal graphics As Graphics, ByVal cellBounds As Rectangle, ByVal cellStyle As DataGridViewCellStyle, ByVal up As Boolean, ByVal gridColor As Color)
        Using backBrush As New SolidBrush(cellStyle.BackColor)
            graphics.FillRectangle(backBrush, cellBounds)
        End Using
        Dim buttonBounds As New Rectangle(cellBounds.X + 2, cellBounds.Y + 2, cellBounds.Width - 4, cellBounds.Height - 4)
        If buttonBounds.Width > 0 And buttonBounds.Height > 0 Then
            ControlPaint.DrawButton(graphics, buttonBounds, ButtonState.Normal)
            Dim size As Integer = Math.Max(2, Math.Min(buttonBounds.Width, buttonBounds.Height) \ 3)
            Dim cx As Integer = buttonBounds.X + buttonBounds.Width \ 2
            Dim cy As Integer = buttonBounds.Y + buttonBounds.Height \ 2
            Dim arrow() As Point
            If up Then
                arrow = New Point() {New Point(cx - size \ 2, cy - size), New Point(cx - size \ 2, cy + size), New Point(cx + size \ 2 + 1, cy)}
            Else
                arrow = New Point() {New Point(cx + size \ 2, cy - size), New Point(cx + size \ 2, cy + size), New Point(cx - size \ 2 - 1, cy)}
            End If
            graphics.FillPolygon(Brushes.Black, arrow)
        End If
        Using gridPen As New Pen(gridColor)
            graphics.DrawRectangle(gridPen, cellBounds)
        End Using
    End Sub
End Class
