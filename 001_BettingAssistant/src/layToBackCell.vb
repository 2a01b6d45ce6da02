''' <summary>
''' Shows a lay-to-back odds and stake pair for a selection, with an optional red highlight.
''' updateDisplay parses both numbers from the row's "layToBackOdds" text and invalidates the cell
''' only when either one changes; the hilite property does the same for its flag. Paint fills the
''' cell with the backOddsColor setting and draws the odds bold in the top half. It draws the stake
''' with currencySymbol in the bottom half and frames the cell when highlighted.
''' </summary>
Class layToBackCell
    Inherits DataGridViewTextBoxCell

    ''' <summary>
    ''' These hold the values from the last updateDisplay call; Paint draws them and never the
    ''' cell's Value.
    ''' </summary>
    Dim odds, stake, prevOdds, prevStake As Decimal
    Dim hilite_ As Boolean
    Property hilite() As Boolean
        Get
            Return hilite_
        End Get
        Set(ByVal value As Boolean)
            ' Repaints only when the flag actually changes.
            If hilite_ <> value Then
                hilite_ = value
                Me.DataGridView.InvalidateCell(Me)
            End If
        End Set
    End Property

    Sub updateDisplay(rowIndex As Integer)

        Dim frm As betfairTabPage = CType(Me.DataGridView, StandardGrid).tb

        Dim i As Integer
        ' Sort index 0 means display row equals BetsData row; otherwise the view's "index" column
        ' is used.
        If frm.gridSortOrder.SelectedIndex = 0 Then
            i = rowIndex
        Else
            i = Val(frm.BetsData.DefaultView.Item(rowIndex)("index").ToString())
        End If
        ' The text must have the form "odds_stake"; for example, "3.45_20" gives odds 3.45 and
        ' stake 20. Without an underscore index 1 does not exist, and because this method has no
        ' Try, the exception leaves it.
        Dim odds_() As String = Split(frm.BetsData.Rows(i)("layToBackOdds").ToString, "_")
        odds = getVal(odds_(0))
        stake = getVal(odds_(1))

        If (odds <> prevOdds) Or (stake <> prevStake) Then

            Me.DataGridView.InvalidateCell(Me)
        End If
        prevOdds = odds
        prevStake = stake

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

            Using font As New Font("Arial", 8), font2 As New Font("Arial", 10, FontStyle.Bold), s As New StringFormat()
            s.Alignment = StringAlignment.Center
            s.LineAlignment = StringAlignment.Center

            ' Calculate the area in which to draw the string.
            Dim r1 As New Rectangle(cellBounds.X, cellBounds.Y, cellBounds.Width, cellBounds.Height / 2)
            ' The halves come from Height / 2 rounded to an integer; for example, a 24 px cell
            ' gives two 12 px bands.
            Dim r2 As New Rectangle(r1.X, r1.Y + r1.Height, r1.Width, r1.Height)

            'Erase cell's background.
            Using backBrush As New System.Drawing.SolidBrush(My.Settings("backOddsColor"))
                graphics.FillRectangle(backBrush, cellBounds)
            End Using

            'Draw odds in the top half and stake in the bottom half of cell.

            graphics.DrawString(odds, font2, Brushes.Black, r1, s)
            graphics.DrawString(currencySymbol & stake.ToString, font, Brushes.Black, r2, s)

            If hilite_ Then
                ' The frame is inset by 2 px and drawn before the grid border, so both stay
                ' visible.
                Dim rec As New Rectangle(cellBounds.X + 2, cellBounds.Y + 2, cellBounds.Width - 3, cellBounds.Height - 3)
                Using redPen As New Pen(Color.Red, 2)
                    graphics.DrawRectangle(redPen, rec)
                End Using
            End If

            Using gridPen As New Pen(Me.DataGridView.GridColor)
                graphics.DrawRectangle(gridPen, cellBounds)
            End Using

            End Using

        Catch ex As Exception

        End Try

    End Sub

End Class
