''' <summary>
''' Paints a dutching tick box from five cached values: the row's "Dutch" flag, the table's per-row
''' dutchHedge and dutchPL, and its shared dutchOK and dutchTicked flags. updateDisplay resolves the
''' BetsData row, reloads all five, repaints if any of them differs from the previous snapshot, and
''' then saves the snapshot. Paint draws only from these cached fields. While dutchTicked is set,
''' the box shrinks to leave room on the right for a profit/loss figure.
''' </summary>
Class dutchCell
    Inherits DataGridViewTextBoxCell

    Private dutch As Boolean
    Private dutchHedge As Boolean
    Private dutchOK As Boolean
    Private dutchTicked As Boolean
    Private dutchPL As Decimal

    Private prevDutch As Boolean
    Private prevDutchHedge As Boolean
    Private prevDutchOK As Boolean
    Private prevDutchTicked As Boolean
    Private prevDutchPL As Decimal

    Public Sub updateDisplay(rowIndex As Integer)

        Dim i As Integer
        Dim tb = (CType(DataGridView, standardGrid)).tb
        If tb.gridSortOrder.SelectedIndex = 0 Then
            i = rowIndex
        Else
            i = Val(tb.BetsData.DefaultView(rowIndex)("index").ToString())
        End If

        dutch = CBool(tb.BetsData.Rows(i)("Dutch"))
        dutchHedge = tb.dutchHedge(i)
        dutchOK = tb.dutchOK
        dutchTicked = tb.dutchTicked
        dutchPL = tb.dutchPL(i)

        ' A change in any one of the five values is enough to repaint; the snapshot below is saved
        ' whether or not anything changed.
        If dutch <> prevDutch Or dutchHedge <> prevDutchHedge Or dutchOK <> prevDutchOK Or dutchTicked <> prevDutchTicked Or dutchPL <> prevDutchPL Then
            DataGridView.InvalidateCell(Me)
        End If
        prevDutch = dutch
        prevDutchHedge = dutchHedge
        prevDutchOK = dutchOK
        prevDutchTicked = dutchTicked
        prevDutchPL = dutchPL

    End Sub

    Protected Overrides Sub Paint(graphics As Graphics, clipBounds As Rectangle, cellBounds As Rectangle, rowIndex As Integer, cellState As DataGridViewElementStates, value As Object, formattedValue As Object, errorText As String, cellStyle As DataGridViewCellStyle, advancedBorderStyle As DataGridViewAdvancedBorderStyle, paintParts As DataGridViewPaintParts)

        Try
            Using f As New Font("Arial", 7)
            Dim arect As Rectangle, bRect As Rectangle
            Using backBrush As New SolidBrush(cellStyle.BackColor)
                graphics.FillRectangle(backBrush, cellBounds)
            End Using

            If Not dutchTicked Then
                arect = cellBounds
                graphics.DrawRectangle(Pens.Gray, arect)
            Else
                ' When ticked, the box area gives up a 70-pixel strip on the right, and bRect is a
                ' 15-pixel-high slot at the bottom of that strip. For example, a cell at X=0 with
                ' width 150 gives a box 80 wide, and the P/L text goes at X=80 to 150.
                arect = New Rectangle(cellBounds.X, cellBounds.Top, cellBounds.Width - 70, cellBounds.Height)
                bRect = New Rectangle(arect.Right, arect.Bottom - 15, 70, 15)
                If dutchHedge Then
                    graphics.FillRectangle(Brushes.PaleGreen, cellBounds)
                End If
            End If

            graphics.DrawRectangle(Pens.Black, arect.X + 10, arect.Y + 10, arect.Width - 20, arect.Height - 20)

            If dutch Then
                Using p As New Pen(Color.Green)
                p.Width = 3
                graphics.DrawLine(p, arect.X + 10, arect.Y + 15, arect.X + 15, arect.Y + 20)
                graphics.DrawLine(p, arect.X + 15, arect.Y + 20, arect.X + arect.Width - 7, arect.Y + 7)
                End Using
            End If

            ' bRect is only set in the ticked branch, so the P/L text relies on this dutchTicked
            ' guard. A negative P/L is drawn in red; zero or positive is drawn in green.
            If dutchTicked And dutchOK Then
                If dutchPL >= 0 Then
                    graphics.DrawString(FormatNumber(dutchPL), f, Brushes.Green, bRect)
                Else
                    graphics.DrawString(FormatNumber(dutchPL), f, Brushes.Red, bRect)
                End If
            End If

            Using gridPen As New Pen(DataGridView.GridColor)
                graphics.DrawRectangle(gridPen, cellBounds)
            End Using
            End Using

        Catch ex As Exception

        End Try

    End Sub

End Class
