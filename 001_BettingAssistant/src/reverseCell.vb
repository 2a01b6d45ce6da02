''' <summary>
''' Paints a tick box for the row's "Reverse Bet" flag, which updateDisplay caches so that Paint
''' never reads the table. updateDisplay maps the displayed row to its BetsData row when a sort is
''' active, converts the stored value to Boolean, and repaints only when the flag flips.
''' </summary>
Class reverseCell
    Inherits DataGridViewTextBoxCell

    Private reverse As Boolean
    Private prevReverse As Boolean

    Public Sub updateDisplay(rowIndex As Integer)

        Dim i As Integer
        Dim tb = (CType(DataGridView, standardGrid)).tb
        If tb.gridSortOrder.SelectedIndex = 0 Then
            i = rowIndex
        Else
            i = Val(tb.BetsData.DefaultView(rowIndex)("index").ToString())
        End If

        ' The value is converted through its text, so a stored Boolean and a stored "True"/"False"
        ' string give the same result.
        reverse = CBool(tb.BetsData.Rows(i)("Reverse Bet").ToString())
        If reverse <> prevReverse Then
            DataGridView.InvalidateCell(Me)
        End If
        prevReverse = reverse

    End Sub

    Protected Overrides Sub Paint(graphics As Graphics, clipBounds As Rectangle, cellBounds As Rectangle, rowIndex As Integer, cellState As DataGridViewElementStates, value As Object, formattedValue As Object, errorText As String, cellStyle As DataGridViewCellStyle, advancedBorderStyle As DataGridViewAdvancedBorderStyle, paintParts As DataGridViewPaintParts)

        Try
            Using b As New SolidBrush(cellStyle.BackColor)
                graphics.FillRectangle(b, cellBounds)
            End Using

            graphics.DrawRectangle(Pens.Gray, cellBounds)

            ' The box is inset 10 pixels on every side. The tick runs from (X+10, Y+15) down to
            ' (X+15, Y+20) and then up to 7 pixels in from the top-right corner, so it reaches
            ' past the box outline.
            graphics.DrawRectangle(Pens.Black, cellBounds.X + 10, cellBounds.Y + 10, cellBounds.Width - 20, cellBounds.Height - 20)

            If reverse Then
                Using p As New Pen(Color.Green)
                    p.Width = 3
                    graphics.DrawLine(p, cellBounds.X + 10, cellBounds.Y + 15, cellBounds.X + 15, cellBounds.Y + 20)
                    graphics.DrawLine(p, cellBounds.X + 15, cellBounds.Y + 20, cellBounds.X + cellBounds.Width - 7, cellBounds.Y + 7)
                End Using
            End If

            Using gp As New Pen(DataGridView.GridColor)
                graphics.DrawRectangle(gp, cellBounds)
            End Using

        Catch ex As Exception

        End Try

    End Sub

End Class
