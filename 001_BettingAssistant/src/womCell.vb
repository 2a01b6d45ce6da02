''' <summary>
''' Shows the row's "POM" text on a background chosen by its "POMDirection": the lay colour for "+",
''' the back colour for "-", and white otherwise. updateDisplay reads both columns from the table
''' row, or from the DefaultView row under a sort. It stores them and repaints only when either one
''' has changed. Paint draws purely from the stored pair.
''' </summary>
Class womCell
    Inherits DataGridViewTextBoxCell

    Private pom_ As String
    Private pomDirection_ As String

    Public Sub updateDisplay(rowIndex As Integer)

        Dim p As String, pd As String
        Dim tb = (CType(DataGridView, standardGrid)).tb
        If tb.gridSortOrder.SelectedIndex = 0 Then
            p = tb.BetsData.Rows(rowIndex)("POM").ToString()
            pd = tb.BetsData.Rows(rowIndex)("POMDirection").ToString()
        Else
            p = tb.BetsData.DefaultView(rowIndex)("POM").ToString()
            pd = tb.BetsData.DefaultView(rowIndex)("POMDirection").ToString()
        End If
        ' Both fields start as Nothing, which VB compares as equal to "", so the first call does
        ' not invalidate a row whose two columns are still empty.
        If p <> pom_ Or pd <> pomDirection_ Then
            pom_ = p
            pomDirection_ = pd
            DataGridView.InvalidateCell(Me)
        End If

    End Sub

    Protected Overrides Sub Paint(graphics As Graphics, clipBounds As Rectangle, cellBounds As Rectangle, rowIndex As Integer, cellState As DataGridViewElementStates, value As Object, formattedValue As Object, errorText As String, cellStyle As DataGridViewCellStyle, advancedBorderStyle As DataGridViewAdvancedBorderStyle, paintParts As DataGridViewPaintParts)

        Try
            ' All brushes, the font, the format and the pen are created fresh on each repaint and
            ' disposed at the end of the block, so a change to the colour settings shows on the
            ' next paint.
            Using bBrush As New SolidBrush(My.Settings.backOddsColor), lBrush As New SolidBrush(My.Settings.layOddsColor), f As New Font("Arial", 10), s As New StringFormat, gridPen As New Pen(DataGridView.GridColor)
            s.Alignment = StringAlignment.Center
            s.LineAlignment = StringAlignment.Center

            Select Case pomDirection_
                Case "+"
                    graphics.FillRectangle(lBrush, cellBounds)
                Case "-"
                    graphics.FillRectangle(bBrush, cellBounds)
                Case Else
                    graphics.FillRectangle(Brushes.White, cellBounds)
            End Select
            graphics.DrawString(pom_, f, Brushes.Black, cellBounds, s)
            graphics.DrawRectangle(gridPen, cellBounds)
            End Using

        Catch ex As Exception

        End Try

    End Sub

End Class
