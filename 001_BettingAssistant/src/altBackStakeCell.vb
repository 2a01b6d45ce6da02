''' <summary>
''' Paints a grid cell that ignores its own value and shows the altBackStake setting as white text
''' on blue, with a red inner frame while hilite is set. The hilite setter repaints the cell only
''' when the flag actually flips, so assigning the same value again does nothing, and Paint reads
''' the backing field directly.
''' </summary>
Class altBackStakeCell
    Inherits DataGridViewTextBoxCell

    Private hilite_ As Boolean

    Public Property hilite As Boolean
        Get
            Return hilite_
        End Get
        Set(value As Boolean)
            If value <> hilite_ Then
                hilite_ = value
                DataGridView.InvalidateCell(Me)
            End If
        End Set
    End Property

    Protected Overrides Sub Paint(graphics As Graphics, clipBounds As Rectangle, cellBounds As Rectangle, rowIndex As Integer, cellState As DataGridViewElementStates, value As Object, formattedValue As Object, errorText As String, cellStyle As DataGridViewCellStyle, advancedBorderStyle As DataGridViewAdvancedBorderStyle, paintParts As DataGridViewPaintParts)

        Try
            Using f As New Font("Arial", 10), s As New StringFormat
                s.Alignment = StringAlignment.Center
                s.LineAlignment = StringAlignment.Center
                graphics.FillRectangle(Brushes.Blue, cellBounds)
                graphics.DrawString(My.Settings.altBackStake.ToString(), f, Brushes.White, cellBounds, s)
            End Using
            If hilite_ Then
                ' The frame is inset by 2 pixels and shrunk by 3 in width and height, so the
                ' 2-pixel red pen stays inside the cell and the grid line drawn afterwards is
                ' still visible.
                Dim r As New Rectangle(cellBounds.X + 2, cellBounds.Y + 2, cellBounds.Width - 3, cellBounds.Height - 3)
                Using redPen As New Pen(Color.Red, 2)
                    graphics.DrawRectangle(redPen, r)
                End Using
            End If
            Using gridPen As New Pen(DataGridView.GridColor)
                graphics.DrawRectangle(gridPen, cellBounds)
            End Using

        Catch ex As Exception

        End Try

    End Sub

End Class
