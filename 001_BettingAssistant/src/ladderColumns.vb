' Custom DataGridView cells that owner-draw each column of a price ladder grid. Each Paint
' override casts its DataGridView to myLadderGrid and reads its row from that grid's ladderData
' DataTable rather than from the value argument, then picks colours from the row, grid fields and
' My.Settings. It fills the cell, draws a grid-coloured border and sometimes text, and none of
' them calls the base Paint. Most wrap the work in a Try that swallows exceptions, so a bad row
' leaves a partly drawn cell instead of an error. ladderMoneyColumn alone keeps per-cell state:
' highlight flags, plus brushes built once in its constructor.
Imports System.Drawing.Drawing2D

Friend Class totalTradedColumn
    Inherits DataGridViewTextBoxCell


    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)


        ' Any failure here, such as a cast error on the row value, ends painting silently and
        ' leaves whatever was already drawn.
        Try

            ' The field holds three ';'-separated parts: part 0 scales the overall bar, part 1 is
            ' the volume shown as text, and part 2 scales the recent-volume bar.
            Dim src As String = CType(CType(DataGridView, myLadderGrid).ladderData.Rows(rowIndex).Item("totalTraded"), String)

            ' One pixel narrower than the cell, so the border drawn with this rectangle ends on
            ' the cell's last pixel column.
            Dim r As Rectangle = New Rectangle(cellBounds.X, cellBounds.Y, cellBounds.Width - 1, cellBounds.Height)

            graphics.SmoothingMode = SmoothingMode.HighSpeed
            graphics.PixelOffsetMode = PixelOffsetMode.HighSpeed

            Dim ar() As String = Split(src, ";")

            ' Any other part count, including an empty string, paints the cell plain white with
            ' only the border.
            If ar.Length = 3 Then

                ' Part 0 is treated as a fraction of the width, e.g. r.Width 59 and a value of 0.5
                ' give Int(29.5) = a 29 pixel bar.
                Dim val As Integer = CInt(Int(r.Width * getVal(ar(0))))

                graphics.FillRectangle(Brushes.White, r)

                ' With the setting off only the yellow overall bar appears; with it on, a green
                ' bar for part 2 is layered over it.
                If Not My.Settings.highlightLast60SecsTradedVolLadder Then

                    'Just layer traded vol
                    '*********************

                    graphics.FillRectangle(Brushes.Yellow, New Rectangle(r.Left, r.Top, val, r.Height))

                Else

                    'Layer overall traded vol
                    '************************

                    graphics.FillRectangle(Brushes.Yellow, New Rectangle(r.Left, r.Top, val, r.Height))

                    'Traded in last 60 seconds
                    '*************************

                    val = CInt(Int(r.Width * getVal(ar(2))))
                    ' The green bar starts at the same left edge over the yellow one, so where
                    ' part 2 is smaller the yellow remainder shows to its right.
                    Using greenBrush As New SolidBrush(Color.FromArgb(150, 255, 150))
                        graphics.FillRectangle(greenBrush, New Rectangle(r.Left, r.Top, val, r.Height))
                    End Using

                End If

                Dim tvol As String
                ' Volumes of 1000 and above are shown in thousands, e.g. 1500 gives "1.5K" while
                ' 999 gives "999".
                If getVal(ar(1)) >= 1000 Then
                    tvol = Format(getVal(ar(1)) / 1000, "0.0K")
                Else
                    tvol = Format(getVal(ar(1)), "0")
                End If
                ' A volume of zero, or any value under 0.5 that rounds to "0", draws no text at
                ' all.
                If tvol <> "0" Then
                    ' The font and brush are created on each paint and disposed straight after
                    ' drawing.
                    Using volFont As New Font(My.Settings.ladderFont, 8, FontStyle.Bold), volBrush As New SolidBrush(Color.FromArgb(50, 50, 50))
                        ' No StringFormat is passed, so the text sits at the top-left of the bar
                        ' area.
                        graphics.DrawString(tvol, volFont, volBrush, r)
                    End Using
                End If

            Else

                graphics.FillRectangle(Brushes.White, r)

            End If

            Using gridPen As New Pen(DataGridView.GridColor)
                graphics.DrawRectangle(gridPen, r)
            End Using

        Catch ex As Exception
        End Try

    End Sub

End Class


Friend Class tickOffsetColumn
    Inherits DataGridViewTextBoxCell

    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)

        Try

            ' The value is read from the ladderData column with the same name as this grid column,
            ' so one cell class can serve several columns.
            Dim tickOffset As Decimal = CType(CType(DataGridView, myLadderGrid).ladderData.Rows(rowIndex).Item(DataGridView.Columns(ColumnIndex).Name), Decimal)

            graphics.SmoothingMode = SmoothingMode.HighSpeed
            graphics.PixelOffsetMode = PixelOffsetMode.HighSpeed

            Dim bgBrush As SolidBrush

            ' Only the colour carries meaning: blue for any non-zero offset, white for zero, and
            ' no text is drawn.
            If tickOffset <> 0 Then

                ' Brushes.Blue is a SolidBrush instance, so the cast succeeds; shared system
                ' brushes like this are not disposed.
                bgBrush = CType(Brushes.Blue, SolidBrush)

            Else

                bgBrush = CType(Brushes.White, SolidBrush)

            End If

            graphics.FillRectangle(bgBrush, cellBounds)
            Using gridPen As New Pen(DataGridView.GridColor)
                graphics.DrawRectangle(gridPen, cellBounds)
            End Using

        Catch ex As Exception
        End Try

    End Sub

End Class


Friend Class stopLossColumn
    Inherits DataGridViewTextBoxCell


    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)

        Try

            Dim dt As DataTable = CType(DataGridView, myLadderGrid).ladderData
            ' The stop loss value comes from the column with this cell's own name.
            Dim stopLoss As Decimal = CType(dt.Rows(rowIndex).Item(DataGridView.Columns(ColumnIndex).Name), Decimal)

            Dim cbCol As String
            ' The flag column is paired by name: "stopLossBack" reads "cbBack", and every other
            ' column name reads "cbLay".
            If DataGridView.Columns(ColumnIndex).Name = "stopLossBack" Then
                cbCol = "cbBack"
            Else
                cbCol = "cbLay"
            End If
            Dim cb As Decimal = CType(dt.Rows(rowIndex).Item(cbCol), Decimal)

            graphics.SmoothingMode = SmoothingMode.HighSpeed
            graphics.PixelOffsetMode = PixelOffsetMode.HighSpeed

            Dim bgBrush As SolidBrush

            ' A stop loss takes precedence over the flag: -1 is dark orange and any other non-zero
            ' value is red. Only a zero stop loss lets a non-zero flag show green.
            If stopLoss <> 0 Then
                If stopLoss <> -1 Then
                    bgBrush = CType(Brushes.Red, SolidBrush)
                Else
                    bgBrush = CType(Brushes.DarkOrange, SolidBrush)
                End If
            Else
                If cb <> 0 Then
                    bgBrush = CType(Brushes.Green, SolidBrush)
                Else
                    bgBrush = CType(Brushes.White, SolidBrush)
                End If
            End If

            graphics.FillRectangle(bgBrush, cellBounds)
            Using gridPen As New Pen(DataGridView.GridColor)
                graphics.DrawRectangle(gridPen, cellBounds)
            End Using

        Catch ex As Exception
        End Try

    End Sub

End Class


Friend Class ladderStakeColumn
    Inherits DataGridViewTextBoxCell


    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)


        ' This class has no Try, so an exception raised here reaches the grid.
        Dim sf As StringFormat = New StringFormat()

        Dim dt As DataTable = CType(DataGridView, myLadderGrid).ladderData
        Dim lg As myLadderGrid = CType(DataGridView, myLadderGrid)
        Dim stake As Decimal
        Dim thisPrice As Decimal
        Dim colName As String = DataGridView.Columns(ColumnIndex).Name
        Dim fill As SolidBrush = CType(Brushes.White, SolidBrush)

        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center

        ' Back-side banding applies only when backLowRisk is set. Bands are tested in order and
        ' the first match wins: pale green in [backLowRisk, backSafe], pale red in [backRisky,
        ' backHighRisk], amber strictly between backHighRisk and backLowRisk. Prices outside every
        ' band stay white.
        If colName = "backStake" And lg.backLowRisk <> 0 Then
            thisPrice = CType(lg.ladderData.Rows(rowIndex).Item("price"), Decimal)
            If thisPrice >= lg.backLowRisk And thisPrice <= lg.backSafe Then
                fill = New SolidBrush(Color.FromArgb(220, 255, 220))
            ElseIf thisPrice >= lg.backRisky And thisPrice <= lg.backHighRisk Then
                fill = New SolidBrush(Color.FromArgb(255, 220, 220))
            ElseIf thisPrice > lg.backHighRisk And thisPrice < lg.backLowRisk Then
                fill = New SolidBrush(Color.FromArgb(255, 234, 132))
            End If
        End If
        ' The lay side mirrors this with its own limits: pale green in [laySafe, layLowRisk], pale
        ' red in [layHighRisk, layRisky], amber strictly between layLowRisk and layHighRisk.
        If colName = "layStake" And lg.layLowRisk <> 0 Then
            thisPrice = CType(lg.ladderData.Rows(rowIndex).Item("price"), Decimal)
            If thisPrice >= lg.laySafe And thisPrice <= lg.layLowRisk Then
                fill = New SolidBrush(Color.FromArgb(220, 255, 220))
            ElseIf thisPrice >= lg.layHighRisk And thisPrice <= lg.layRisky Then
                fill = New SolidBrush(Color.FromArgb(255, 220, 220))
            ElseIf thisPrice > lg.layLowRisk And thisPrice < lg.layHighRisk Then
                fill = New SolidBrush(Color.FromArgb(255, 234, 132))
            End If
        End If

        graphics.FillRectangle(fill, cellBounds)
        ' Only brushes created above are disposed; the shared Brushes.White must stay usable for
        ' later paints.
        If fill IsNot Brushes.White Then fill.Dispose()
        Using gridPen As New Pen(DataGridView.GridColor)
            graphics.DrawRectangle(gridPen, cellBounds)
        End Using

        ' The stake is read after the background and border, so the text lands on top of them.
        stake = CType(dt.Rows(rowIndex).Item(colName), Decimal)

        ' A zero stake draws an empty string, so the cell looks blank.
        If stake <> 0 Then
            graphics.DrawString(stake.ToString, cellStyle.Font, Brushes.Black, cellBounds, sf)
        Else
            graphics.DrawString("", cellStyle.Font, Brushes.Black, cellBounds, sf)
        End If

    End Sub


End Class


Friend Class ladderMoneyColumn
    Inherits DataGridViewTextBoxCell


    ''' <summary>
    ''' Public fields that the properties wrap; writing them directly does not invalidate the cell,
    ''' so no repaint follows.
    ''' </summary>
    Public bOdds As Boolean
    Public fBestOdds As Boolean

    Public Property bestOdds() As Boolean
        Get
            Return bOdds
        End Get
        Set(ByVal value As Boolean)
            ' The cell is invalidated only on a real change, and the cell must belong to a grid at
            ' that point. Clearing bestOdds also clears firstBestOdds, so the red inner border
            ' goes with it.
            If bOdds <> value Then
                If Not value Then
                    fBestOdds = False
                End If
                bOdds = value
                DataGridView.InvalidateCell(Me)
            End If
        End Set
    End Property

    Public Property firstBestOdds() As Boolean
        Get
            Return fBestOdds
        End Get
        Set(ByVal value As Boolean)
            ' firstBestOdds can be set on its own, even while bestOdds is False.
            If fBestOdds <> value Then
                fBestOdds = value
                DataGridView.InvalidateCell(Me)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Colours are read from My.Settings once, so a cell keeps the colours that were current when
    ''' it was created. fmt is already built because field initializers run before this body.
    ''' </summary>
    Public Sub New()
        backOddsColor = My.Settings.backOddsColor
        layOddsColor = My.Settings.layOddsColor
        darkBackOddsColor = darkenColor(My.Settings.backOddsColor)
        darkLayOddsColor = darkenColor(My.Settings.layOddsColor)
        backOddsBrush = New SolidBrush(My.Settings.backOddsColor)
        layOddsBrush = New SolidBrush(My.Settings.layOddsColor)
        darkBackOddsBrush = New SolidBrush(darkenColor(My.Settings.backOddsColor))
        darkLayOddsBrush = New SolidBrush(darkenColor(My.Settings.layOddsColor))
        fmt.Alignment = StringAlignment.Center
        fmt.LineAlignment = StringAlignment.Center
    End Sub

    Private backOddsBrush As Brush
    Private darkBackOddsBrush As Brush
    Private layOddsBrush As Brush
    Private darkLayOddsBrush As Brush
    Private backOddsColor As Color
    Private layOddsColor As Color
    Private darkBackOddsColor As Color
    Private darkLayOddsColor As Color
    Private borderPen As Pen
    Private fmt As New StringFormat()

    ''' <summary>
    ''' Each channel of 50 or more is lowered by 50, and lower channels are left as they are so the
    ''' Byte cannot underflow. The result is opaque whatever the input alpha, e.g. (200, 30, 120)
    ''' becomes (150, 30, 70).
    ''' </summary>
    Public Function darkenColor(ByVal col As Color) As Color
        Dim r As Byte = col.R
        Dim g As Byte = col.G
        Dim b As Byte = col.B
        If r >= 50 Then r -= 50
        If g >= 50 Then g -= 50
        If b >= 50 Then b -= 50
        Return Color.FromArgb(r, g, b)
    End Function

    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)

        Try

            graphics.SmoothingMode = SmoothingMode.HighSpeed
            graphics.PixelOffsetMode = PixelOffsetMode.HighSpeed

            Dim lg As myLadderGrid = CType(DataGridView, myLadderGrid)
            Dim dt As DataTable = CType(DataGridView, myLadderGrid).ladderData
            Dim thisBrush As SolidBrush
            ' Despite its name, vol holds the row's price; money is the amount in this cell's own
            ' column.
            Dim vol As Decimal = CType(dt.Rows(rowIndex).Item("price"), Decimal)
            Dim money As Decimal = CType(dt.Rows(rowIndex).Item(DataGridView.Columns(ColumnIndex).Name), Decimal)

            ' Only "backMoneyAvail" takes the back branch; any other column name is painted with
            ' the lay colours.
            If DataGridView.Columns(ColumnIndex).Name = "backMoneyAvail" Then

                ' With the setting on, back cells priced below the best lay price
                ' (best3LayPrices(0)) are shown white.
                If vol < lg.best3LayPrices(0) And My.Settings.ladderNoOffersWhiteBackground Then

                    thisBrush = CType(Brushes.White, SolidBrush)

                Else

                    ' When bestOdds is set the cell is always dark. Otherwise it is dark only when
                    ' it has money and the highlight-all setting is on, and plain otherwise.
                    If Not bOdds Then

                        If money <> 0 And My.Settings.ladderHighlightAllOffers Then
                            thisBrush = CType(darkBackOddsBrush, SolidBrush)
                        Else
                            thisBrush = CType(backOddsBrush, SolidBrush)
                        End If

                    Else

                        thisBrush = CType(darkBackOddsBrush, SolidBrush)

                    End If

                End If

            Else

                ' Mirror of the back side: lay cells priced above the best back price
                ' (best3BackPrices(0)) go white when the setting is on.
                If vol > lg.best3BackPrices(0) And My.Settings.ladderNoOffersWhiteBackground Then

                    thisBrush = CType(Brushes.White, SolidBrush)

                Else

                    If Not bOdds Then

                        If money <> 0 And My.Settings.ladderHighlightAllOffers Then
                            thisBrush = CType(darkLayOddsBrush, SolidBrush)
                        Else
                            thisBrush = CType(layOddsBrush, SolidBrush)
                        End If

                    Else

                        thisBrush = CType(darkLayOddsBrush, SolidBrush)

                    End If

                End If

            End If

            graphics.FillRectangle(thisBrush, cellBounds)

            ' Zero amounts leave the coloured cell without text.
            If money <> 0 Then
                graphics.DrawString(money.ToString, cellStyle.Font, Brushes.Black, cellBounds, fmt)
            End If

            ' The pen is built on the first paint from the GridColor at that moment and reused, so
            ' a later GridColor change does not reach this cell.
            If IsNothing(borderPen) Then borderPen = New Pen(DataGridView.GridColor)
            graphics.DrawRectangle(borderPen, cellBounds)

            If fBestOdds Then
                ' The red marker is inset one pixel on every side, so it sits inside the grid
                ' border instead of over it.
                Dim r As Rectangle = New Rectangle(cellBounds.X + 1, cellBounds.Y + 1, cellBounds.Width - 2, cellBounds.Height - 2)
                graphics.DrawRectangle(Pens.Red, r)
            End If


        Catch ex As Exception
        End Try

    End Sub

End Class


Friend Class ladderPriceColumn
    Inherits DataGridViewTextBoxCell


    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)


        ' This class has no Try, so an exception raised here reaches the grid.
        Dim dt As DataTable = CType(DataGridView, myLadderGrid).ladderData
        Dim vol As Decimal
        Dim sf As StringFormat = New StringFormat()
        Dim cellFont As Font
        Dim foreCol As Color = My.Settings.ladderPricesForeColour

        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center

        vol = CType(dt.Rows(rowIndex).Item("price"), Decimal)

        graphics.SmoothingMode = SmoothingMode.HighSpeed
        graphics.PixelOffsetMode = PixelOffsetMode.HighSpeed

        Dim fill As Color
        Dim lg As myLadderGrid = CType(DataGridView, myLadderGrid)

        ' The last matched price is green when priceDirection is 0 and red for any other
        ' direction. Every other price uses the configured background.
        If vol = lg.lastPriceMatched Then
            If lg.priceDirection = 0 Then
                fill = Color.Green
            Else
                fill = Color.Red
            End If
        Else
            fill = My.Settings.ladderPricesBackColour
        End If

        '***** Highlight crossover

        cellFont = cellStyle.Font

        If My.Settings.ladderHiliteCrossover Then

            ' t is fixed at 2, so the second list below applies; the first list is reached only
            ' when t is 1.
            Dim t As Integer = 2
            Select Case t
                Case 1
                    'Boldens prices 2,3,4,6,10,20,30,50,100 and swaps back and fore colours
                    Select Case vol
                        Case 2, 3, 4, 6, 10, 20, 30, 50, 100
                            ' The bold font is made from the style font. The fore and back colours
                            ' are swapped, so the swap also inverts a green or red last-matched
                            ' highlight.
                            cellFont = New Font(cellStyle.Font, FontStyle.Bold)
                            Dim tmp As Color = foreCol
                            foreCol = fill
                            fill = tmp
                        Case Else
                            cellFont = cellStyle.Font
                    End Select
                Case 2, 3
                    'Boldens prices 3,4,10,20,50,200 and swaps back and fore colours
                    Select Case vol
                        ' Decimal prices are compared with whole numbers, so 3.00 matches 3. For
                        ' example a price of 10 shows bold text in the background colour on the
                        ' fore colour.
                        Case 3, 4, 10, 20, 50, 200
                            cellFont = New Font(cellStyle.Font, FontStyle.Bold)
                            Dim tmp As Color = foreCol
                            foreCol = fill
                            fill = tmp
                        Case Else
                            cellFont = cellStyle.Font
                    End Select
            End Select

        End If

        Using fillBrush As New SolidBrush(fill), gridPen As New Pen(DataGridView.GridColor), foreBrush As New SolidBrush(foreCol)
            graphics.FillRectangle(fillBrush, cellBounds)
            graphics.DrawRectangle(gridPen, cellBounds)

            graphics.DrawString(vol.ToString, cellFont, foreBrush, cellBounds, sf)
        End Using
        ' Only a bold font created above is disposed; the style's own font belongs to the grid.
        If cellFont IsNot cellStyle.Font Then cellFont.Dispose()


    End Sub

End Class

Public Class ladderLevelProfitColumn
    Inherits DataGridViewTextBoxCell


    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)


        Try

            Dim lg As myLadderGrid = CType(DataGridView, myLadderGrid)
            Dim sf As StringFormat = New StringFormat()
            Dim dt As DataTable = CType(DataGridView, myLadderGrid).ladderData
            Dim tb As betfairTabPage = CType(DataGridView, myLadderGrid).tb
            ' The cell value is a LevelProfitCellValue whose levelProfit string is parsed with
            ' getVal for both colour and display.
            Dim lpcv As LevelProfitCellValue = CType(dt.Rows(rowIndex).Item(DataGridView.Columns(ColumnIndex).Name), LevelProfitCellValue)
            Dim fontBrush As SolidBrush
            Dim lineWidth As Integer = My.Settings.ladderLastPriceChartLineWidth

            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center

            graphics.SmoothingMode = SmoothingMode.HighSpeed
            graphics.PixelOffsetMode = PixelOffsetMode.HighSpeed

            fontBrush = CType(Brushes.Black, SolidBrush)
            ' Text is green for positive profit, red for negative, and black for zero.
            If getVal(lpcv.levelProfit) > 0 Then
                fontBrush = CType(Brushes.Green, SolidBrush)
            End If
            If getVal(lpcv.levelProfit) < 0 Then
                fontBrush = CType(Brushes.Red, SolidBrush)
            End If

            graphics.FillRectangle(Brushes.White, cellBounds)

            ' The price-history chart is drawn only when both chart settings are on and the tab's
            ' priceMoves contains this grid's selecId.
            If My.Settings.levelProfitChart And My.Settings.levelProfitChartInLevelProfit Then

                If tb.priceMoves.Contains(lg.selecId) Then

                    Dim x As Integer
                    Dim pChartPen, upPen, dnPen As Pen

                    ' With level profit shown, pale pens keep the chart behind the text; otherwise
                    ' stronger colours are used.
                    If My.Settings.ladderLevelProfitEnabled Then
                        pChartPen = New Pen(Color.FromArgb(180, 180, 255), lineWidth)
                        upPen = New Pen(Color.FromArgb(180, 255, 180), lineWidth)
                        dnPen = New Pen(Color.FromArgb(255, 180, 180), lineWidth)
                    Else
                        pChartPen = New Pen(Color.Black, lineWidth)
                        upPen = New Pen(Color.Green, lineWidth)
                        dnPen = New Pen(Color.Red, lineWidth)
                    End If

                    ' Finally disposes the three pens even if a history entry fails to read.
                    Try
                    Dim i, offset As Integer

                    ' History is keyed by the price formatted to two decimals, e.g. 2 becomes
                    ' "2.00".
                    Dim pr As String = Format(dt.Rows(rowIndex).Item("price"), "0.00")

                    If lg.priceHistory.ContainsKey(pr) Then

                        Dim priceArray As ArrayList = CType(lg.priceHistory(pr), ArrayList)

                        If priceArray.Count <> 0 Then

                            ' Entries are walked from last to first, and each entry's offset
                            ' places its line a whole number of line widths left of the right
                            ' edge.
                            For i = priceArray.Count - 1 To 0 Step -1

                                offset = CType(priceArray(i).offset, Integer)
                                ' Example: Right 100, lineWidth 2 and offset 3 give x = 100 - 6 -
                                ' 2 = 92.
                                x = cellBounds.Right - (offset * lineWidth) - lineWidth

                                ' The loop stops at the first entry that would fall past the left
                                ' edge, so no earlier entries are drawn either.
                                If x < cellBounds.Left + (lineWidth - 1) Then Exit For

                                graphics.DrawLine(pChartPen, x, cellBounds.Top + 1, x, cellBounds.Bottom)
                                ' Each line gets a marker: direction 0 adds a short green tick at
                                ' the top, and any other direction adds a red tick at the bottom.
                                If priceArray(i).direction = 0 Then
                                    graphics.DrawLine(upPen, x, cellBounds.Top + 1, x, cellBounds.Top + 6)
                                Else
                                    graphics.DrawLine(dnPen, x, cellBounds.Bottom - 1, x, cellBounds.Bottom - 6)
                                End If

                            Next

                        End If

                    End If
                    Finally
                        pChartPen.Dispose()
                        upPen.Dispose()
                        dnPen.Dispose()
                    End Try

                End If


            End If

            ' An empty levelProfit draws no figure. Text is drawn after the chart with the grid's
            ' font, so it sits on top.
            If lpcv.levelProfit <> "" Then
                graphics.DrawString(Format(getVal(lpcv.levelProfit), "0.00"), lg.Font, fontBrush, cellBounds, sf)
            End If

            ' The border is drawn last so neither the chart nor the text covers it.
            Using gridPen As New Pen(DataGridView.GridColor)
                graphics.DrawRectangle(gridPen, cellBounds)
            End Using

        Catch ex As Exception
        End Try

    End Sub

End Class
