''' <summary>
''' Custom DataGridView cells draw a betting price ladder: back and lay price cells show an odds
''' figure above an amount of money, shaded by side and depth, and two marker cells draw a lettered
''' circle. The grid calls updateDisplay with the displayed row index. That method maps the index to
''' a BetsData row, caches the values it needs in fields and compares them with its prev* copies. It
''' invalidates the cell only when something differs. Paint reads only those cached fields, so a
''' repaint shows whatever the last updateDisplay stored. A flash of the last traded price is
''' cleared 100 ms later by a System.Timers.Timer that marshals a repaint back through
''' MainForm.Invoke.
''' </summary>
Class backOddsCell
    Inherits System.Windows.Forms.DataGridViewTextBoxCell
    ''' <summary>
    ''' Depth 1 to 3. It picks the "Back Odds N" column and indexes the three-element arrays through
    ''' oddsCol - 1, so any other value fails the array access and leaves no brush chosen in Paint.
    ''' </summary>
    Public oddsCol As Byte
    ''' <summary>
    ''' Backing field for hilite. Paint reads it to draw a red inner border.
    ''' </summary>
    Private hilite_ As Boolean
    ''' <summary>
    ''' Raw virtualBet string, read only while cross-match highlighting is enabled. Otherwise it
    ''' keeps its previous value.
    ''' </summary>
    Private vBetType As String
    Private prevVBetType As String
    ''' <summary>
    ''' One two-character code per depth, indexed 0 to 2 for depths 1 to 3.
    ''' </summary>
    Dim virtualBetType(2) As String
    ''' <summary>
    ''' Semi-transparent yellow (alpha 90) overlay for cross-matched prices. It is made once per
    ''' cell and reused by every Paint, so Paint does not dispose it.
    ''' </summary>
    Private cmBrush As New Drawing.SolidBrush(Color.FromArgb(90, 255, 255, 0))
    ''' <summary>
    ''' Unmatched-money flags for all three depths. Only element oddsCol - 1 is compared or painted
    ''' by this cell.
    ''' </summary>
    Private unmatchedAtOdds(2) As Boolean
    ''' <summary>
    ''' The prev* fields hold the values from the previous updateDisplay call, so a cell is
    ''' invalidated only when what it shows has changed.
    ''' </summary>
    Private prevUnmatchedAtOdds(2) As Boolean
    Private reverseBet As Boolean
    Private prevReverseBet As Boolean
    Private odds As Decimal
    Dim moneyAvail As Decimal
    Private prevOdds As Decimal
    Private prevMoneyAvail As Decimal
    Dim flashLastMatched As Boolean
    Dim prevFlashLastMatched As Boolean
    ''' <summary>
    ''' Timers.Timer raises Elapsed on a thread-pool thread, which is why the handler goes through
    ''' MainForm.Invoke instead of touching the grid directly.
    ''' </summary>
    Private WithEvents flashTimer As New Timers.Timer

    ''' <summary>
    ''' Refreshes the cached state for this cell from the row shown at rowIndex. It must run before
    ''' Paint for the cell to show current data, because Paint reads only these fields.
    ''' </summary>
    Public Sub updateDisplay(ByVal rowIndex As Integer)
        Dim r As Integer
        Dim j As Byte
        Dim uoa(2) As Boolean

        With DirectCast(DataGridView, StandardGrid).tb
            ' With the first sort option the display order equals the BetsData order. Otherwise
            ' the displayed row's "index" column gives the underlying row. For example, displayed
            ' row 0 with index "7" reads BetsData row 7.
            If .gridSortOrder.SelectedIndex = 0 Then
                r = rowIndex
            Else
                r = Val(.BetsData.DefaultView(rowIndex).Item("index").ToString)
            End If
            ' All three settings must be on. When any is off, vBetType and virtualBetType keep
            ' their last values, which Paint ignores because it rechecks the same condition.
            If My.Settings.hiliteCrossMatching And .isCrossMatched And My.Settings.crossMatching Then
                vBetType = .BetsData.Rows(r).Item("virtualBet").ToString()
                ' Mid is 1-based and returns a shorter or empty string when vBetType is short.
                ' Back cells take characters 1-2, 3-4 and 5-6 for depths 1 to 3.
                virtualBetType(0) = Mid(vBetType, 1, 2)
                virtualBetType(1) = Mid(vBetType, 3, 2)
                virtualBetType(2) = Mid(vBetType, 5, 2)
            End If

            ' Highlight unmatched odds
            If My.Settings.hiliteGridUnmatchedOdds Then .getUnmatchedAt(r, "Back", uoa)
            For j = 0 To 2
                unmatchedAtOdds(j) = uoa(j)
            Next
            ' The column value is converted implicitly to Boolean, so a null or non-boolean value
            ' throws here.
            reverseBet = .BetsData.Rows(r).Item("Reverse bet")
            ' Reverse bets if alt key is down
            If ((Control.ModifierKeys() = Keys.Alt) Or (Control.ModifierKeys() = (Keys.Alt Or Keys.Shift))) And My.Settings.gridAltReverseOdds Then
                reverseBet = True
            End If
            ' The same column string feeds both getOdds and getMoneyAvailable, so one cell value
            ' carries both the price and the money.
            odds = .getOdds(.BetsData.Rows(r).Item("Back Odds " & oddsCol.ToString).ToString)
            ' "=" binds tighter than And, so the flash needs the odds to equal the last traded
            ' price, the row's increase flag and the setting together.
            flashLastMatched = (odds = .gridLastTradedPrice(r) And .gridLastTradedIncrease(r) _
                                And My.Settings.gridFlashLastPriceMatched)
            ' Hide the row if price is more than the price limit
            If oddsCol = 1 And .hideSelecPrice <> 0 And odds > .hideSelecPrice Then
                DirectCast(DataGridView, StandardGrid).hiddenRows.Add(rowIndex, rowIndex.ToString)
            End If
            moneyAvail = .getMoneyAvailable(.BetsData.Rows(r).Item("Back Odds " & oddsCol.ToString).ToString)
            ' While flashLastMatched stays True the cell is invalidated on every update, even with
            ' nothing else changed, and the timer is re-armed each time.
            If (vBetType <> prevVBetType) _
                        Or (unmatchedAtOdds(oddsCol - 1) <> prevUnmatchedAtOdds(oddsCol - 1)) _
                        Or (reverseBet <> prevReverseBet) _
                        Or (odds <> prevOdds) _
                        Or (moneyAvail <> prevMoneyAvail) _
                        Or (flashLastMatched <> prevFlashLastMatched) _
                        Or flashLastMatched Then
                ' Starts a timer to invalidate this cell back to normal after 100 ms if last matched price needs to be flashed
                If flashLastMatched Then
                    ' One-shot use: the Elapsed handler disables the timer again before clearing
                    ' the flash.
                    flashTimer.Interval = 100
                    flashTimer.Enabled = True
                End If
                DataGridView.InvalidateCell(Me)
            End If
            ' Prev values are stored whether or not the cell was invalidated. Only the element for
            ' this cell's depth is copied into prevUnmatchedAtOdds.
            prevVBetType = vBetType
            prevUnmatchedAtOdds(oddsCol - 1) = unmatchedAtOdds(oddsCol - 1)
            prevReverseBet = reverseBet
            prevOdds = odds
            prevMoneyAvail = moneyAvail
            prevFlashLastMatched = flashLastMatched
        End With
    End Sub

    ''' <summary>
    ''' Red selection border. The setter invalidates only on a real change, so repeated assignments
    ''' cost nothing.
    ''' </summary>
    Public Property hilite() As Boolean
        Get
            Return hilite_
        End Get
        Set(ByVal Value As Boolean)
            If hilite_ <> Value Then
                hilite_ = Value
                DataGridView.InvalidateCell(Me)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Draws from the fields cached by updateDisplay. Layers go background shade, 3D edges, odds,
    ''' cross-match overlay, money, then selection border and grid line. Any exception is logged and
    ''' the cell is left as drawn so far.
    ''' </summary>
    Protected Overrides Sub Paint( _
        ByVal graphics As Graphics, _
        ByVal clipBounds As Rectangle, _
        ByVal cellBounds As Rectangle, _
        ByVal rowIndex As Integer, _
        ByVal cellState As DataGridViewElementStates, _
        ByVal value As Object, _
        ByVal formattedValue As Object, _
        ByVal errorText As String, _
        ByVal cellStyle As DataGridViewCellStyle, _
        ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, _
        ByVal paintParts As DataGridViewPaintParts)
        Try
            Dim moneyBounds As Rectangle
            Dim backOddsBounds As Rectangle
            Dim rect As Rectangle
            Dim cbPen As Pen = Nothing
            ' Dark grey outline for the 3D effect. A new pen is built on every paint and disposed
            ' at the end.
            Dim gridPen As Pen = New Pen(Color.FromArgb(102, 102, 102))
            Dim grGridBrush1 As Drawing.SolidBrush
            Dim grGridBrush2 As Drawing.SolidBrush
            Dim backGridBrush1 As Drawing.SolidBrush
            Dim backGridBrush2 As Drawing.SolidBrush
            Dim backBrush1 As New Drawing.SolidBrush(My.Settings.backOddsColor)
            Dim layBrush1 As New Drawing.SolidBrush(My.Settings.layOddsColor)
            Dim cmRectangle As Rectangle
            Dim smallFont As New Drawing.Font("Arial", 8)
            Dim largerFont As New Drawing.Font("Arial", 10, FontStyle.Bold)
            Dim stringFormat As New StringFormat()
            Dim solidBrush As Drawing.SolidBrush = Nothing
            ' Recomputed at paint time from the same three conditions updateDisplay uses, so
            ' overlays appear only when virtualBetType was filled.
            Dim isCrossMatched As Boolean = (My.Settings.hiliteCrossMatching And DirectCast(DataGridView, StandardGrid).tb.isCrossMatched And My.Settings.crossMatching)

            stringFormat.Alignment = StringAlignment.Center
            stringFormat.LineAlignment = StringAlignment.Center
            ' setting the shaded brushes for price cells
            If My.Settings.backLayPricesShaded Then
                grGridBrush1 = New Drawing.SolidBrush(DirectCast(DataGridView, StandardGrid).tb.lightenColor(layBrush1.Color))
                grGridBrush2 = New Drawing.SolidBrush(DirectCast(DataGridView, StandardGrid).tb.lightenColor(grGridBrush1.Color))
                backGridBrush1 = New Drawing.SolidBrush(DirectCast(DataGridView, StandardGrid).tb.lightenColor(backBrush1.Color))
                backGridBrush2 = New Drawing.SolidBrush(DirectCast(DataGridView, StandardGrid).tb.lightenColor(backGridBrush1.Color))
            Else
                ' Without shading, all three depths share the base brushes, so the Dispose calls
                ' below reach the same objects more than once.
                grGridBrush1 = layBrush1
                grGridBrush2 = layBrush1
                backGridBrush1 = backBrush1
                backGridBrush2 = backBrush1
            End If
            ' The 3D effect insets the fill by 1 pixel on each side to leave room for the outline
            ' and edge lines.
            If My.Settings.pricesGrid3DEffect Then
                rect = New Rectangle(cellBounds.X + 1, cellBounds.Top + 1, cellBounds.Width - 2, cellBounds.Height - 2)
            Else
                rect = New Rectangle(cellBounds.X, cellBounds.Top, cellBounds.Width, cellBounds.Height)
            End If

            ' Top half for odds, bottom half for money. CInt rounds half to even, so a height of
            ' 41 gives 20 and 43 gives 22. The odds box is then moved down 2 pixels but keeps its
            ' height, overlapping the money box.
            backOddsBounds = New Rectangle(rect.X, rect.Y, rect.Width, CInt(rect.Height / 2))
            moneyBounds = New Rectangle(backOddsBounds.X, backOddsBounds.Y + backOddsBounds.Height, backOddsBounds.Width, backOddsBounds.Height)
            backOddsBounds = New Rectangle(backOddsBounds.X, backOddsBounds.Y + 2, backOddsBounds.Width, backOddsBounds.Height)

            ' A reversed back cell is painted in lay colours with a purple edge pen. A normal back
            ' cell uses back colours with a blue edge pen.
            If reverseBet Then ' Lay bet shade for reverse bets
                Select Case oddsCol
                    Case 3
                        solidBrush = grGridBrush2
                    Case 2
                        solidBrush = grGridBrush1
                    Case 1
                        solidBrush = layBrush1
                End Select
                cbPen = New Pen(Color.FromArgb(177, 78, 158))
            Else                                        ' Back bet shade
                Select Case oddsCol
                    Case 3
                        solidBrush = backGridBrush2
                    Case 2
                        solidBrush = backGridBrush1
                    Case 1
                        solidBrush = backBrush1
                End Select
                cbPen = New Pen(Color.FromArgb(113, 139, 192))
            End If

            ' The flash overrides the depth shade with yellow. The brush chosen above is still
            ' released by the separate Dispose calls.
            If flashLastMatched Then
                solidBrush = New Drawing.SolidBrush(Color.Yellow)
            End If
            graphics.FillRectangle(solidBrush, rect)

            ' The outline plus right and bottom lines in the side colour give the raised look.
            If My.Settings.pricesGrid3DEffect Then
                graphics.DrawRectangle(gridPen, rect)
                graphics.DrawLine(cbPen, rect.X + rect.Width - 1, rect.Y + 1, rect.X + rect.Width - 1, rect.Y + rect.Height - 1)
                graphics.DrawLine(cbPen, rect.X + 1, rect.Y + rect.Height - 1, rect.X + rect.Width - 1, rect.Y + rect.Height - 1)
            End If

            ' Odds of 0 mean an empty price level, so only the background and borders are drawn.
            If odds <> 0 Then
                ' The Decimal odds are converted to their default string form for drawing.
                graphics.DrawString(odds, largerFont, Brushes.Black, backOddsBounds, stringFormat)

                If isCrossMatched Then
                    ' On a back cell the "L1" code overlays the odds half only. "L1" or "L2"
                    ' overlays the money half, and only when money is shown.
                    If virtualBetType(oddsCol - 1) = "L1" Then
                        cmRectangle = New Rectangle(backOddsBounds.X + 1, backOddsBounds.Y, backOddsBounds.Width - 2, backOddsBounds.Height - 1)
                        graphics.FillRectangle(cmBrush, cmRectangle)
                    End If
                End If

                If moneyAvail <> 0 Then
                    If unmatchedAtOdds(oddsCol - 1) Then        ' If unmatched money, display in red
                        ' Money is prefixed with currencySymbol and drawn red when this depth has
                        ' unmatched money at these odds.
                        graphics.DrawString(currencySymbol & moneyAvail, smallFont, Brushes.Red, moneyBounds, stringFormat)
                    Else
                        graphics.DrawString(currencySymbol & moneyAvail, smallFont, Brushes.Black, moneyBounds, stringFormat)
                    End If
                    If isCrossMatched Then
                        If virtualBetType(oddsCol - 1) = "L1" Or virtualBetType(oddsCol - 1) = "L2" Then
                            cmRectangle = New Rectangle(moneyBounds.X + 1, moneyBounds.Y + 1, moneyBounds.Width - 2, moneyBounds.Height - 2)
                            graphics.FillRectangle(cmBrush, cmRectangle)
                        End If
                    End If
                End If
            End If

            ' The border is inset 2 pixels with a 2-pixel pen so it sits inside the grid line
            ' drawn next.
            If hilite_ Then
                rect = New Rectangle(rect.X + 2, rect.Y + 2, rect.Width - 3, rect.Height - 3)
                Using hilitePen As New Pen(Color.Red, 2)
                    graphics.DrawRectangle(hilitePen, rect)
                End Using
            End If
            ' The grid line is drawn last so no fill or overlay covers the cell boundary.
            Using gridLinePen As New Pen(DataGridView.GridColor)
                graphics.DrawRectangle(gridLinePen, cellBounds)
            End Using
            ' If an exception is thrown earlier in the Try, these disposals are skipped and the
            ' catch only logs.
            solidBrush.Dispose()
            cbPen.Dispose()
            gridPen.Dispose()
            grGridBrush1.Dispose()
            grGridBrush2.Dispose()
            backGridBrush1.Dispose()
            backGridBrush2.Dispose()
            backBrush1.Dispose()
            layBrush1.Dispose()
            smallFont.Dispose()
            largerFont.Dispose()
            stringFormat.Dispose()
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Stops the timer, then runs invalidateMe on the UI thread through MainForm.Invoke. Any
    ''' failure, such as a closed form, is ignored.
    ''' </summary>
    Private Sub flashTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles flashTimer.Elapsed
        Try
            flashTimer.Enabled = False
            Dim invalidateMeDlgt As New invalidateMeDeleg(AddressOf invalidateMe)
            MainForm.Invoke(invalidateMeDlgt)
        Catch ex As Exception

        End Try
    End Sub

    Private Delegate Sub invalidateMeDeleg()
    ''' <summary>
    ''' Clears the flash and repaints. prevFlashLastMatched is still True, so the next updateDisplay
    ''' that finds no flash invalidates the cell once more.
    ''' </summary>
    Private Sub invalidateMe()
        Try
            flashLastMatched = False
            DataGridView.InvalidateCell(Me)
        Catch ex As Exception

        End Try
    End Sub
End Class

''' <summary>
''' Same scheme as backOddsCell, but for lay prices. It reads "Lay Odds N" and the "Lay" unmatched
''' flags, uses virtualBet characters 7 to 12 and the codes "B1"/"B2", paints lay colours unless
''' reversed, and has no price-limit row hiding.
''' </summary>
Class layOddsCell
    Inherits System.Windows.Forms.DataGridViewTextBoxCell
    Public oddsCol As Byte
    Private hilite_ As Boolean
    Private vBetType As String
    Private prevVBetType As String
    Dim virtualBetType(2) As String
    Private cmBrush As New Drawing.SolidBrush(Color.FromArgb(90, 255, 255, 0))
    Private unmatchedAtOdds(2) As Boolean
    Private prevUnmatchedAtOdds(2) As Boolean
    Private reverseBet As Boolean
    Private prevReverseBet As Boolean
    Private odds As Decimal
    Dim moneyAvail As Decimal
    Private prevOdds As Decimal
    Private prevMoneyAvail As Decimal
    Dim flashLastMatched As Boolean
    Dim prevFlashLastMatched As Boolean
    Private WithEvents flashTimer As New Timers.Timer

    Public Sub updateDisplay(ByVal rowIndex As Integer)
        Dim r As Integer
        Dim j As Byte
        Dim uoa(2) As Boolean

        With DirectCast(DataGridView, StandardGrid).tb
            If .gridSortOrder.SelectedIndex = 0 Then
                r = rowIndex
            Else
                r = Val(.BetsData.DefaultView(rowIndex).Item("index").ToString)
            End If
            If My.Settings.hiliteCrossMatching And .isCrossMatched And My.Settings.crossMatching Then
                vBetType = .BetsData.Rows(r).Item("virtualBet").ToString()
                ' Lay depths 1 to 3 read characters 7-8, 9-10 and 11-12, following the six
                ' characters used by back cells.
                virtualBetType(0) = Mid(vBetType, 7, 2)
                virtualBetType(1) = Mid(vBetType, 9, 2)
                virtualBetType(2) = Mid(vBetType, 11, 2)
            End If
            ' Highlight unmatched odds
            If My.Settings.hiliteGridUnmatchedOdds Then .getUnmatchedAt(r, "Lay", uoa)
            For j = 0 To 2
                unmatchedAtOdds(j) = uoa(j)
            Next
            reverseBet = .BetsData.Rows(r).Item("Reverse bet")
            ' Reverse bets if alt key is down
            If ((Control.ModifierKeys() = Keys.Alt) Or (Control.ModifierKeys() = (Keys.Alt Or Keys.Shift))) And My.Settings.gridAltReverseOdds Then
                reverseBet = True
            End If
            odds = .getOdds(.BetsData.Rows(r).Item("Lay Odds " & oddsCol.ToString).ToString)
            flashLastMatched = (odds = .gridLastTradedPrice(r) And .gridLastTradedIncrease(r) _
                                And My.Settings.gridFlashLastPriceMatched)
            ' Unlike the back cell, there is no hideSelecPrice check here, so row hiding depends
            ' only on the back depth-1 cell.
            moneyAvail = .getMoneyAvailable(.BetsData.Rows(r).Item("Lay Odds " & oddsCol.ToString).ToString)
            ' The same seven-way change test as the back cell. A continuing flash forces a repaint
            ' and re-arms the timer.
            If (vBetType <> prevVBetType) _
                        Or (unmatchedAtOdds(oddsCol - 1) <> prevUnmatchedAtOdds(oddsCol - 1)) _
                        Or (reverseBet <> prevReverseBet) _
                        Or (odds <> prevOdds) _
                        Or (moneyAvail <> prevMoneyAvail) _
                        Or (flashLastMatched <> prevFlashLastMatched) _
                        Or flashLastMatched Then
                ' Starts a timer to invalidate this cell back to normal after 100 ms if last matched price needs to be flashed
                If flashLastMatched Then
                    flashTimer.Interval = 100
                    flashTimer.Enabled = True
                End If
                DataGridView.InvalidateCell(Me)
            End If
            prevVBetType = vBetType
            prevUnmatchedAtOdds(oddsCol - 1) = unmatchedAtOdds(oddsCol - 1)
            prevReverseBet = reverseBet
            prevOdds = odds
            prevMoneyAvail = moneyAvail
            prevFlashLastMatched = flashLastMatched
        End With
    End Sub


    Public Property hilite() As Boolean
        Get
            Return hilite_
        End Get
        Set(ByVal Value As Boolean)
            If hilite_ <> Value Then
                hilite_ = Value
                DataGridView.InvalidateCell(Me)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Mirrors the back cell's Paint, with the side test and the cross-match codes inverted for lay
    ''' prices.
    ''' </summary>
    Protected Overrides Sub Paint( _
        ByVal graphics As Graphics, _
        ByVal clipBounds As Rectangle, _
        ByVal cellBounds As Rectangle, _
        ByVal rowIndex As Integer, _
        ByVal cellState As DataGridViewElementStates, _
        ByVal value As Object, _
        ByVal formattedValue As Object, _
        ByVal errorText As String, _
        ByVal cellStyle As DataGridViewCellStyle, _
        ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, _
        ByVal paintParts As DataGridViewPaintParts)
        Try
            Dim moneyBounds As Rectangle
            Dim backOddsBounds As Rectangle
            Dim rect As Rectangle
            ' Declared without an initial value. Both branches of the side test assign it, so the
            ' Dispose below always has a pen.
            Dim cbPen As Pen
            Dim gridPen As Pen = New Pen(Color.FromArgb(102, 102, 102))
            Dim grGridBrush1 As Drawing.SolidBrush
            Dim grGridBrush2 As Drawing.SolidBrush
            Dim backGridBrush1 As Drawing.SolidBrush
            Dim backGridBrush2 As Drawing.SolidBrush
            Dim backBrush1 As New Drawing.SolidBrush(My.Settings.backOddsColor)
            Dim layBrush1 As New Drawing.SolidBrush(My.Settings.layOddsColor)
            Dim cmRectangle As Rectangle
            Dim smallFont As New Drawing.Font("Arial", 8)
            Dim largerFont As New Drawing.Font("Arial", 10, FontStyle.Bold)
            Dim stringFormat As New StringFormat()
            Dim solidBrush As Drawing.SolidBrush = Nothing
            Dim isCrossMatched As Boolean = (My.Settings.hiliteCrossMatching And DirectCast(DataGridView, StandardGrid).tb.isCrossMatched And My.Settings.crossMatching)

            stringFormat.Alignment = StringAlignment.Center
            stringFormat.LineAlignment = StringAlignment.Center
            ' setting the shaded brushes for price cells
            If My.Settings.backLayPricesShaded Then
                grGridBrush1 = New Drawing.SolidBrush(DirectCast(DataGridView, StandardGrid).tb.lightenColor(layBrush1.Color))
                grGridBrush2 = New Drawing.SolidBrush(DirectCast(DataGridView, StandardGrid).tb.lightenColor(grGridBrush1.Color))
                backGridBrush1 = New Drawing.SolidBrush(DirectCast(DataGridView, StandardGrid).tb.lightenColor(backBrush1.Color))
                backGridBrush2 = New Drawing.SolidBrush(DirectCast(DataGridView, StandardGrid).tb.lightenColor(backGridBrush1.Color))
            Else
                grGridBrush1 = layBrush1
                grGridBrush2 = layBrush1
                backGridBrush1 = backBrush1
                backGridBrush2 = backBrush1
            End If

            If My.Settings.pricesGrid3DEffect Then
                rect = New Rectangle(cellBounds.X + 1, cellBounds.Top + 1, cellBounds.Width - 2, cellBounds.Height - 2)
            Else
                rect = New Rectangle(cellBounds.X, cellBounds.Top, cellBounds.Width, cellBounds.Height)
            End If
            backOddsBounds = New Rectangle(rect.X, rect.Y, rect.Width, CInt(rect.Height / 2))
            moneyBounds = New Rectangle(backOddsBounds.X, backOddsBounds.Y + backOddsBounds.Height, backOddsBounds.Width, backOddsBounds.Height)
            backOddsBounds = New Rectangle(backOddsBounds.X, backOddsBounds.Y + 2, backOddsBounds.Width, backOddsBounds.Height)

            ' The inverse of the back cell: a normal lay cell gets lay shades and a purple edge,
            ' and a reversed one gets back shades and a blue edge.
            If Not reverseBet Then ' Lay bet shade for normal bets, back bet shade for reverse bets
                Select Case oddsCol
                    Case 3
                        solidBrush = grGridBrush2
                    Case 2
                        solidBrush = grGridBrush1
                    Case 1
                        solidBrush = layBrush1
                End Select
                cbPen = New Pen(Color.FromArgb(177, 78, 158))
            Else
                Select Case oddsCol
                    Case 3
                        solidBrush = backGridBrush2
                    Case 2
                        solidBrush = backGridBrush1
                    Case 1
                        solidBrush = backBrush1
                End Select
                cbPen = New Pen(Color.FromArgb(113, 139, 192))
            End If
            If flashLastMatched Then
                solidBrush = New Drawing.SolidBrush(Color.Yellow)
            End If
            graphics.FillRectangle(solidBrush, rect)

            If My.Settings.pricesGrid3DEffect Then
                graphics.DrawRectangle(gridPen, rect)
                graphics.DrawLine(cbPen, rect.X + rect.Width - 1, rect.Y + 1, rect.X + rect.Width - 1, rect.Y + rect.Height - 1)
                graphics.DrawLine(cbPen, rect.X + 1, rect.Y + rect.Height - 1, rect.X + rect.Width - 1, rect.Y + rect.Height - 1)
            End If
            If odds <> 0 Then
                graphics.DrawString(odds, largerFont, Brushes.Black, backOddsBounds, stringFormat)

                If isCrossMatched Then
                    ' On lay cells the overlay codes are "B1" for the odds half, and "B1" or "B2"
                    ' for the money half.
                    If virtualBetType(oddsCol - 1) = "B1" Then
                        cmRectangle = New Rectangle(backOddsBounds.X + 1, backOddsBounds.Y, backOddsBounds.Width - 2, backOddsBounds.Height - 1)
                        graphics.FillRectangle(cmBrush, cmRectangle)
                    End If
                End If
                If moneyAvail <> 0 Then
                    If unmatchedAtOdds(oddsCol - 1) Then
                        graphics.DrawString(currencySymbol & moneyAvail, smallFont, Brushes.Red, moneyBounds, stringFormat)
                    Else
                        graphics.DrawString(currencySymbol & moneyAvail, smallFont, Brushes.Black, moneyBounds, stringFormat)
                    End If
                    If isCrossMatched Then
                        If virtualBetType(oddsCol - 1) = "B1" Or virtualBetType(oddsCol - 1) = "B2" Then
                            cmRectangle = New Rectangle(moneyBounds.X + 1, moneyBounds.Y + 1, moneyBounds.Width - 2, moneyBounds.Height - 2)
                            graphics.FillRectangle(cmBrush, cmRectangle)
                        End If
                    End If
                End If
            End If
            If hilite_ Then
                rect = New Rectangle(rect.X + 2, rect.Y + 2, rect.Width - 3, rect.Height - 3)
                Using hilitePen As New Pen(Color.Red, 2)
                    graphics.DrawRectangle(hilitePen, rect)
                End Using
            End If
            Using gridLinePen As New Pen(DataGridView.GridColor)
                graphics.DrawRectangle(gridLinePen, cellBounds)
            End Using
            solidBrush.Dispose()
            cbPen.Dispose()
            gridPen.Dispose()
            grGridBrush1.Dispose()
            grGridBrush2.Dispose()
            backGridBrush1.Dispose()
            backGridBrush2.Dispose()
            backBrush1.Dispose()
            layBrush1.Dispose()
            smallFont.Dispose()
            largerFont.Dispose()
            stringFormat.Dispose()
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Same one-shot flash reset as in backOddsCell, marshalled to the UI thread.
    ''' </summary>
    Private Sub flashTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles flashTimer.Elapsed
        Try
            flashTimer.Enabled = False
            Dim invalidateMeDlgt As New invalidateMeDeleg(AddressOf invalidateMe)
            MainForm.Invoke(invalidateMeDlgt)
        Catch ex As Exception

        End Try
    End Sub

    Private Delegate Sub invalidateMeDeleg()
    Private Sub invalidateMe()
        Try
            flashLastMatched = False
            DataGridView.InvalidateCell(Me)
        Catch ex As Exception

        End Try
    End Sub
End Class

''' <summary>
''' Stateless marker cell drawing an "A" in a circle using the selection colours from settings.
''' </summary>
Class autoBetCell
    Inherits System.Windows.Forms.DataGridViewTextBoxCell


    Protected Overrides Sub Paint( _
        ByVal graphics As Graphics, _
        ByVal clipBounds As Rectangle, _
        ByVal cellBounds As Rectangle, _
        ByVal rowIndex As Integer, _
        ByVal cellState As DataGridViewElementStates, _
        ByVal value As Object, _
        ByVal formattedValue As Object, _
        ByVal errorText As String, _
        ByVal cellStyle As DataGridViewCellStyle, _
        ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, _
        ByVal paintParts As DataGridViewPaintParts)

        Dim backBrush As New Drawing.SolidBrush(My.Settings.selecBackColor)
        Dim foreBrush As New Drawing.SolidBrush(My.Settings.selecForeColor)
        Dim textFont As New Drawing.Font("Arial", 10)
        Dim stringFormat As New StringFormat()
        stringFormat.Alignment = StringAlignment.Center
        stringFormat.LineAlignment = StringAlignment.Center

        ' The ellipse loses 8 pixels at the top and bottom. A 30-pixel cell gives a 14-pixel-tall
        ' ellipse, and cells of 16 pixels or less give none.
        Dim smallRectangle As New Rectangle(cellBounds.X, cellBounds.Y + 8, cellBounds.Width, cellBounds.Height - 16)
        graphics.FillRectangle(backBrush, cellBounds)
        graphics.FillEllipse(foreBrush, smallRectangle)
        ' The letter uses the background brush, so it appears cut out of the foreground ellipse.
        graphics.DrawString("A", textFont, backBrush, cellBounds, stringFormat)
        ' There is no Try here, unlike the other Paint overrides, so an exception propagates to
        ' the grid.
        Using gridLinePen As New Pen(DataGridView.GridColor)
            graphics.DrawRectangle(gridLinePen, cellBounds)
        End Using
        backBrush.Dispose()
        foreBrush.Dispose()
        textFont.Dispose()
        stringFormat.Dispose()
    End Sub
End Class

''' <summary>
''' Marker cell drawing a red "C" circle. Its background turns to the selection colour while the
''' row's stop-loss is active.
''' </summary>
Class conditionalBetCell
    Inherits System.Windows.Forms.DataGridViewTextBoxCell
    ''' <summary>
    ''' Current and previous stop-loss states, compared so the cell repaints only when the state
    ''' flips.
    ''' </summary>
    Private stopLActive As Boolean = False
    Private prevStopLActive As Boolean = False

    Public Sub updateDisplay(ByVal rowIndex As Integer)
        Dim r As Integer

        ' Uses the same displayed-to-underlying row mapping as the price cells.
        With DirectCast(DataGridView, StandardGrid).tb
            If .gridSortOrder.SelectedIndex = 0 Then
                r = rowIndex
            Else
                r = Val(.BetsData.DefaultView(rowIndex).Item("index").ToString)
            End If
            ' Stop Loss Conditional tracking for the bet
            If Not IsNothing(.stopLBetsForm) Then
                If .stopLBetsForm.stopLossActive.Length - 1 >= r Then
                    stopLActive = .stopLBetsForm.stopLossActive(r)
                End If
            End If
            ' test for stoplossactive

            If stopLActive <> prevStopLActive Then
                DataGridView.InvalidateCell(Me)
            End If
            prevStopLActive = stopLActive
        End With
    End Sub

    Protected Overrides Sub Paint( _
        ByVal graphics As Graphics, _
        ByVal clipBounds As Rectangle, _
        ByVal cellBounds As Rectangle, _
        ByVal rowIndex As Integer, _
        ByVal cellState As DataGridViewElementStates, _
        ByVal value As Object, _
        ByVal formattedValue As Object, _
        ByVal errorText As String, _
        ByVal cellStyle As DataGridViewCellStyle, _
        ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, _
        ByVal paintParts As DataGridViewPaintParts)
        Try
            Dim textFont As New Drawing.Font("Arial", 10)
            Dim stringFormat As New StringFormat()
            Dim smallRectangle As Rectangle

            With DirectCast(DataGridView, StandardGrid).tb
                stringFormat.Alignment = StringAlignment.Center
                stringFormat.LineAlignment = StringAlignment.Center

                smallRectangle = New Rectangle(cellBounds.X, cellBounds.Y + 8, cellBounds.Width, cellBounds.Height - 16)

                ' White means no active stop-loss, and the selection colour means active. The red
                ' circle and white "C" are drawn in both states.
                If Not stopLActive Then
                    graphics.FillRectangle(Brushes.White, cellBounds)
                Else
                    Using selBrush As New Drawing.SolidBrush(My.Settings.selecBackColor)
                        graphics.FillRectangle(selBrush, cellBounds)
                    End Using
                End If
                graphics.FillEllipse(Brushes.Red, smallRectangle)
                graphics.DrawString("C", textFont, Brushes.White, cellBounds, stringFormat)
                Using gridLinePen As New Pen(DataGridView.GridColor)
                    graphics.DrawRectangle(gridLinePen, cellBounds)
                End Using
            End With
            textFont.Dispose()
            stringFormat.Dispose()
        Catch ex As Exception

        End Try
    End Sub
End Class
