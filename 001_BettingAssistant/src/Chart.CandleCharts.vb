' Draws a runner's price history as a candlestick chart, an OHLC bar chart, or a multi-runner
' overview chart, and handles scrolling, clicks and the chart options dialog. Each draw routine
' works in the same order. getTimeInc fixes the visible time window, and getRange adjusts the
' shared minPrice and maxPrice fields. A flat range is then widened, pixel scales are computed,
' and getPlotPoints and drawAxis run before the candles and overlays are painted. The shared
' fields pricePoints1/2/3, pricePoints, candleInfo and candleInfoRect are read during painting.
' Scroll and options changes update scrollPos, autoScrll and offset before the chart is redrawn.
Partial Public Class Chart
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Pixel gap kept above the plot. It is subtracted from the height when scaley is computed, so
    ''' the highest price lands topBorder pixels below the top edge.
    ''' </summary>
    Private Const topBorder As Integer = 10

    'drawCandleStickChart
    'draws chart representing OHCL data using candlesticks.
    Private Sub drawCandleStickChart(ByVal g As Graphics, ByVal clipRectangle As Rectangle)
        Dim timeInc As Integer
        Dim topDate, bottomDate As Date
        Dim periodStart As Date
        Dim inc As Integer
        ' getTimeInc fills periodStart, timeInc, topDate, bottomDate and inc by reference from the
        ' usable width, which is the width minus both borders and a 5 pixel margin. A zero timeInc
        ' means there is no window to draw, so the routine exits before any division.
        getTimeInc(periodStart, timeInc, topDate, bottomDate, inc, clipRectangle.Width - (rightBorder + leftBorder + 5))
        If timeInc = 0 Then Exit Sub
        ' scalex is pixels per second. For example, 600 usable pixels over a 3600 second window
        ' gives about 0.167 px/s, so a candle opening 600 seconds after topDate starts 100 px
        ' right of the plot origin.
        Dim scalex As Decimal = (clipRectangle.Width - (rightBorder + leftBorder + 5)) / DateDiff(DateInterval.Second, topDate, bottomDate)
        ' The stored extremes of the history are the starting point. getRange then adjusts
        ' minPrice and maxPrice from topDate, using mode 3 when Bollinger bands are shown and mode
        ' 1 otherwise.
        minPrice = priceHistory(idx).minPrice
        maxPrice = priceHistory(idx).maxPrice
        If showBollingerBands = True Then
            getRange(topDate, 3)
        Else
            getRange(topDate, 1)
        End If
        ' A flat range would make priceRange zero and scaley a division by zero. The range is
        ' therefore widened by one odds step each way using the market type. With no price at all,
        ' it falls back to 1.01–1000, or 0.1–99.9 for binary markets.
        If maxPrice = minPrice Then
            If maxPrice <> 0 Then
                minPrice = getPrevOdds(minPrice, tb.binaryMarket, tb.asianMarket)
                maxPrice = getNextOdds(maxPrice, tb.binaryMarket, tb.asianMarket)
            Else
                If tb.binaryMarket = False Then
                    minPrice = 1.01
                    maxPrice = 1000
                Else
                    minPrice = 0.1
                    maxPrice = 99.9
                End If
            End If
        End If
        Dim priceRange As Decimal = maxPrice - minPrice
        Dim MACD_ChartHeight As Integer
        ' The MACD panel takes a third of the height below the price area. Otherwise
        ' MACD_ChartHeight stays 0 and every vertical offset below collapses to the 20 px axis
        ' strip.
        If showMACD = True Then
            MACD_ChartHeight = clipRectangle.Height / 3
            Dim macdScale As Decimal = MACD_ChartHeight / priceRange
            drawMACDChart(g, clipRectangle, topDate, scalex, MACD_ChartHeight)
        End If
        ' scaley is pixels per price unit over the height left after topBorder, the 20 px bottom
        ' strip and the MACD panel. For example, height 330 with no MACD and a range of 2.0 to 4.0
        ' gives 300/2 = 150 px per unit, so price 3.0 plots at Bottom − 150 − 20.
        Dim scaley As Decimal = (clipRectangle.Height - (topBorder + (20 + MACD_ChartHeight))) / priceRange
        ' Must run before the moving averages are drawn, because it fills the point arrays using
        ' these same scales and offsets.
        getPlotPoints(clipRectangle, scalex, scaley, topDate, inc, MACD_ChartHeight)
        If showWOM = True Then
            drawWOM(g, MACD_ChartHeight, clipRectangle)
        End If
        ' The axis is drawn before the candles, so candle bodies paint over the grid.
        drawAxis(g, clipRectangle, scalex, scaley, topDate, timeInc, periodStart, priceRange, MACD_ChartHeight)
        ' At least two candles are required. The loop stops at Count − 2, so the last candle in
        ' the list is not drawn.
        If priceHistory(idx).candles.Count > 1 Then
            Dim count As Integer
            Dim fromY As Decimal
            Dim pricehighPoint, priceLowPoint, priceOpenPoint, priceClosePoint As Integer
            Dim candle As Candle
            Dim candleRight As Integer
            Dim tempX As Decimal
            Dim w, h As Integer
            Dim pricePoint As Integer

            For count = 0 To priceHistory(idx).candles.Count - 2
                candle = priceHistory(idx).candles(count)
                ' The body spans from one pixel right of the open-time x to one pixel left of the
                ' close-time x, leaving a 2 px gap between neighbours; 50 is the plot's left
                ' offset. Both edges are clipped to the plot, and w ≤ 0 means the candle is
                ' off-screen or too narrow, so it is skipped.
                candleRight = CInt(Math.Round(clipRectangle.Left + (DateDiff(DateInterval.Second, topDate, candle.closeTime) * scalex) + 50, 0) - 1)
                tempX = Math.Round(clipRectangle.Left + (DateDiff(DateInterval.Second, topDate, candle.openTime) * scalex) + 50, 0) + 1
                If candleRight > clipRectangle.Right - rightBorder Then candleRight = clipRectangle.Right - rightBorder
                If tempX < (clipRectangle.Left + 50) Then tempX = clipRectangle.Left + 50
                w = candleRight - tempX
                If w > 0 Then
                    ' A rising candle has its body top at close and bottom at open. Screen y grows
                    ' downward, so a higher price gives a smaller y.
                    If candle.closePrice > candle.openPrice Then
                        fromY = clipRectangle.Bottom - ((candle.closePrice - minPrice) * scaley) - (20 + MACD_ChartHeight)
                        priceOpenPoint = clipRectangle.Bottom - ((candle.openPrice - minPrice) * scaley) - (20 + MACD_ChartHeight)
                        h = priceOpenPoint - fromY
                        ' h is kept at least 1 so a doji still gets a region, which is stored on
                        ' the candle.
                        If h < 1 Then h = 1
                        candle.region = New Rectangle(tempX, fromY, w, h)
                        ' The body is filled only when it is taller than 2 px. A 1 px body is
                        ' drawn as a single line instead of a rectangle.
                        If h > 2 Then
                            Using riseFill As New SolidBrush(My.Settings.candleRiseFillColour)
                                g.FillRectangle(riseFill, tempX, fromY, w, h)
                            End Using
                        End If
                        Using risePen As New Pen(My.Settings.candleRiseBorderColour)
                            If h > 1 Then g.DrawRectangle(risePen, tempX, fromY, w, h) Else g.DrawLine(risePen, tempX, fromY, tempX + (w - 1), fromY + (h - 1))
                        ' tempX moves to the body centre and becomes the x for both wicks. Wicks
                        ' are skipped when the centre lies left of the plot edge.
                        tempX = Int(tempX + (w / 2))

                        ' The upper wick runs from the body top (close) up to the high, and the
                        ' lower wick from the open down to the low. Each is drawn only if it
                        ' extends beyond the body.
                        If candle.hiPrice > candle.closePrice Then
                            pricehighPoint = clipRectangle.Bottom - ((candle.hiPrice - minPrice) * scaley) - (20 + MACD_ChartHeight)
                            If tempX >= clipRectangle.Left + 50 Then g.DrawLine(risePen, tempX, fromY, tempX, pricehighPoint)
                        End If
                        If candle.lowPrice < candle.openPrice Then
                            fromY = clipRectangle.Bottom - ((candle.openPrice - minPrice) * scaley) - (20 + MACD_ChartHeight)
                            priceLowPoint = clipRectangle.Bottom - ((candle.lowPrice - minPrice) * scaley) - (20 + MACD_ChartHeight)
                            If tempX >= clipRectangle.Left + 50 Then g.DrawLine(risePen, tempX, fromY, tempX, priceLowPoint)
                        End If
                        End Using
                    Else
                        ' A falling candle has its body top at open and bottom at close.
                        fromY = clipRectangle.Bottom - ((candle.openPrice - minPrice) * scaley) - (20 + MACD_ChartHeight)
                        priceClosePoint = clipRectangle.Bottom - ((candle.closePrice - minPrice) * scaley) - (20 + MACD_ChartHeight)
                        h = priceClosePoint - fromY
                        If h < 1 Then h = 1
                        candle.region = New Rectangle(tempX, fromY, w, h)
                        If h > 2 Then
                            Using fallFill As New SolidBrush(My.Settings.candleFallFillColour)
                                g.FillRectangle(fallFill, tempX, fromY, w, h)
                            End Using
                        End If
                        Using fallPen As New Pen(My.Settings.candleFallBorderColour)
                            If h > 1 Then g.DrawRectangle(fallPen, tempX, fromY, w, h) Else g.DrawLine(fallPen, tempX, fromY, tempX + (w - 1), fromY + (h - 1))

                        tempX = Int(tempX + (w / 2))

                        ' The lower wick runs from the low up to the body bottom at close, and the
                        ' upper wick from the high down to the body top at open.
                        If candle.lowPrice < candle.closePrice Then
                            fromY = clipRectangle.Bottom - ((candle.lowPrice - minPrice) * scaley) - (20 + MACD_ChartHeight)
                            If tempX >= clipRectangle.Left + 50 Then g.DrawLine(fallPen, tempX, fromY, tempX, priceClosePoint)
                        End If
                        If candle.hiPrice > candle.openPrice Then
                            fromY = clipRectangle.Bottom - ((candle.hiPrice - minPrice) * scaley) - (20 + MACD_ChartHeight)
                            pricePoint = clipRectangle.Bottom - ((candle.openPrice - minPrice) * scaley) - (20 + MACD_ChartHeight)
                            If tempX >= clipRectangle.Left + 50 Then g.DrawLine(fallPen, tempX, fromY, tempX, pricePoint)
                        End If
                        End Using
                    End If
                End If
            Next count
        End If
        If showBollingerBands = True Then drawBollingerBands(g, clipRectangle, topDate, scalex, scaley, MACD_ChartHeight)
        ' These arrays come from getPlotPoints. The combined series is drawn in cyan after the
        ' three averages, so it sits on top.
        If showMovingAverage = True Then
            g.DrawLines(New Pen(ma_short_color), pricePoints1)
            g.DrawLines(New Pen(ma_medium_color), pricePoints2)
            g.DrawLines(New Pen(ma_long_color), pricePoints3)
            g.DrawLines(Pens.Cyan, pricePoints)
        End If
        ' The info box is drawn last so it overlays everything. Its border and text are black or
        ' white to contrast with the axis colour. Inflate(−3) pads the text, and Inflate(3)
        ' restores the shared rectangle for the next paint.
        If candleInfo <> "" Then
            g.FillRectangle(New SolidBrush(My.Settings.chartAxisColour), candleInfoRect)
            If My.Settings.chartAxisColour <> Color.Black Then g.DrawRectangle(Pens.Black, candleInfoRect) Else g.DrawRectangle(Pens.White, candleInfoRect)
            candleInfoRect.Inflate(-3, -3)
            If My.Settings.chartAxisColour <> Color.Black Then g.DrawString(candleInfo, New Font("Arial", 8), Brushes.Black, candleInfoRect) Else g.DrawString(candleInfo, New Font("Arial", 8), Brushes.White, candleInfoRect)
            candleInfoRect.Inflate(3, 3)
        End If
    End Sub

    'drawOHLCChart
    'draws chart representing OHCL data using a bar chart.
    Private Sub drawOHLCChart(ByVal g As Graphics, ByVal clipRectangle As Rectangle)

        Dim timeInc As Integer
        Dim topDate, bottomDate As Date
        Dim periodStart As Date
        Dim inc As Integer
        getTimeInc(periodStart, timeInc, topDate, bottomDate, inc, clipRectangle.Width - (rightBorder + leftBorder + 5))
        If timeInc = 0 Then Exit Sub
        Dim scalex As Decimal = (clipRectangle.Width - (rightBorder + leftBorder + 5)) / DateDiff(DateInterval.Second, topDate, bottomDate)
        minPrice = priceHistory(idx).minPrice
        maxPrice = priceHistory(idx).maxPrice
        If showBollingerBands = True Then
            getRange(topDate, 3)
        Else
            ' The OHLC chart uses range mode 2 instead of 1 when Bollinger bands are off.
            getRange(topDate, 2)
        End If
        If maxPrice = minPrice Then
            If maxPrice <> 0 Then
                minPrice = getPrevOdds(minPrice, tb.binaryMarket, tb.asianMarket)
                maxPrice = getNextOdds(maxPrice, tb.binaryMarket, tb.asianMarket)
            Else
                If tb.binaryMarket = False Then
                    minPrice = 1.01
                    maxPrice = 1000
                Else
                    minPrice = 0.1
                    maxPrice = 99.9
                End If
            End If
        End If
        Dim priceRange As Decimal = maxPrice - minPrice
        Dim MACD_ChartHeight As Integer
        If showMACD = True Then
            MACD_ChartHeight = clipRectangle.Height / 3
            Dim macdScale As Decimal = MACD_ChartHeight / priceRange
            drawMACDChart(g, clipRectangle, topDate, scalex, MACD_ChartHeight)
        End If
        Dim scaley As Decimal = (clipRectangle.Height - (topBorder + (20 + MACD_ChartHeight))) / priceRange
        getPlotPoints(clipRectangle, scalex, scaley, topDate, inc, MACD_ChartHeight)
        If showWOM = True Then
            drawWOM(g, MACD_ChartHeight, clipRectangle)
        End If
        drawAxis(g, clipRectangle, scalex, scaley, topDate, timeInc, periodStart, priceRange, MACD_ChartHeight)
        If priceHistory(idx).candles.Count > 1 Then
            Dim count As Integer
            Dim fromY As Decimal
            Dim priceOpenPoint, priceClosePoint As Integer
            Dim candle As Candle
            Dim candleRight As Integer
            Dim tempX As Decimal
            Dim w, h As Integer
            Dim pricePoint As Integer

            For count = 0 To priceHistory(idx).candles.Count - 2
                candle = priceHistory(idx).candles(count)
                candleRight = CInt(Math.Round(clipRectangle.Left + (DateDiff(DateInterval.Second, topDate, candle.closeTime) * scalex) + 50, 0) - 1)
                tempX = Math.Round(clipRectangle.Left + (DateDiff(DateInterval.Second, topDate, candle.openTime) * scalex) + 50, 0) + 1
                If candleRight > clipRectangle.Right - rightBorder Then candleRight = clipRectangle.Right - rightBorder
                If tempX < (clipRectangle.Left + 50) Then tempX = clipRectangle.Left + 50
                w = candleRight - tempX
                If w > 0 Then
                    ' Bars use one pen in the axis colour, with no rise/fall colouring. Both
                    ' branches draw a vertical high-to-low line at the bar centre and store that
                    ' span as the candle's region.
                    Dim drawPen As New Pen(My.Settings.chartAxisColour)
                    If candle.closePrice > candle.openPrice Then

                        fromY = clipRectangle.Bottom - ((candle.hiPrice - minPrice) * scaley) - (20 + MACD_ChartHeight)
                        priceOpenPoint = clipRectangle.Bottom - ((candle.lowPrice - minPrice) * scaley) - (20 + MACD_ChartHeight)
                        h = priceOpenPoint - fromY
                        If h < 1 Then h = 1
                        ' CInt rounds halves to even, so for w = 5 the centre offset is CInt(2.5)
                        ' = 2, and for w = 7 it is CInt(3.5) = 4.
                        g.DrawLine(drawPen, tempX + CInt(w / 2), fromY, tempX + CInt(w / 2), fromY + (h - 1))
                        candle.region = New Rectangle(tempX, fromY, w, h)
                    Else

                        fromY = clipRectangle.Bottom - ((candle.hiPrice - minPrice) * scaley) - (20 + MACD_ChartHeight)
                        priceClosePoint = clipRectangle.Bottom - ((candle.lowPrice - minPrice) * scaley) - (20 + MACD_ChartHeight)
                        h = priceClosePoint - fromY
                        If h < 1 Then h = 1
                        g.DrawLine(drawPen, tempX + CInt(w / 2), fromY, tempX + CInt(w / 2), fromY + (h - 1))
                        candle.region = New Rectangle(tempX, fromY, w, h)
                    End If
                    ' The open tick runs from the left edge to the centre, and the close tick from
                    ' the centre to the right edge.
                    pricePoint = clipRectangle.Bottom - ((candle.openPrice - minPrice) * scaley) - (20 + MACD_ChartHeight)
                    g.DrawLine(drawPen, tempX, pricePoint, tempX + CInt(w / 2), pricePoint)
                    pricePoint = clipRectangle.Bottom - ((candle.closePrice - minPrice) * scaley) - (20 + MACD_ChartHeight)
                    g.DrawLine(drawPen, tempX + CInt(w / 2), pricePoint, candleRight, pricePoint)
                    drawPen.Dispose()
                End If
            Next count
        End If
        If showBollingerBands = True Then drawBollingerBands(g, clipRectangle, topDate, scalex, scaley, MACD_ChartHeight)
        If showMovingAverage = True Then
            g.DrawLines(New Pen(ma_short_color), pricePoints1)
            g.DrawLines(New Pen(ma_medium_color), pricePoints2)
            g.DrawLines(New Pen(ma_long_color), pricePoints3)
            g.DrawLines(Pens.Cyan, pricePoints)
        End If
        If candleInfo <> "" Then
            g.FillRectangle(New SolidBrush(My.Settings.chartAxisColour), candleInfoRect)
            If My.Settings.chartAxisColour <> Color.Black Then g.DrawRectangle(Pens.Black, candleInfoRect) Else g.DrawRectangle(Pens.White, candleInfoRect)
            candleInfoRect.Inflate(-3, -3)
            If My.Settings.chartAxisColour <> Color.Black Then g.DrawString(candleInfo, New Font("Arial", 8), Brushes.Black, candleInfoRect) Else g.DrawString(candleInfo, New Font("Arial", 8), Brushes.White, candleInfoRect)
            candleInfoRect.Inflate(3, 3)
        End If

    End Sub

    'drawOverviewChart
    'draws overview chart. Overview charts allows multiple selections.
    Private Sub drawOverviewChart(ByVal g As Graphics, ByVal clipRectangle As Rectangle)
        Dim timeInc As Integer
        Dim topDate, bottomDate As Date
        Dim periodStart As Date
        Dim inc As Integer
        Try
            Dim idx As Integer
            Dim c As System.Drawing.Color
            Dim x, y As Integer
            Dim key As String
            Dim font As Font
            Dim tempPoints(overViewPricePoints.Length - 1) As overViewPricePointsStruc
            Dim tickRect As System.Drawing.Pen = New System.Drawing.Pen(Color.White, 2)
            ' rightBorder is widened to 240 to leave room for the legend drawn at Right − 180. It
            ' is a shared field, so the value remains after this call.
            rightBorder = 240
            getTimeInc(periodStart, timeInc, topDate, bottomDate, inc, clipRectangle.Width - (rightBorder + leftBorder + 5))
            If timeInc = 0 Then Exit Sub
            Dim scalex As Decimal = (clipRectangle.Width - (rightBorder + leftBorder + 5)) / DateDiff(DateInterval.Second, topDate, bottomDate)
            ' The overview takes its starting range from the first history entry and uses range
            ' mode 0. A flat zero range falls back to 1.01–1000 whatever the market type.
            minPrice = priceHistory(0).minPrice
            maxPrice = priceHistory(0).maxPrice
            getRange(topDate, 0)
            If maxPrice = minPrice Then
                If maxPrice <> 0 Then
                    minPrice = getPrevOdds(minPrice, tb.binaryMarket, tb.asianMarket)
                    maxPrice = getNextOdds(maxPrice, tb.binaryMarket, tb.asianMarket)
                Else
                    minPrice = 1.01
                    maxPrice = 1000
                End If
            End If
            Dim priceRange As Decimal = maxPrice - minPrice
            ' 30 px are reserved for the axis strip and margin, and the MACD offset passed on is
            ' 0.
            Dim scaley As Decimal = (clipRectangle.Height - 30) / priceRange
            getPlotPoints(clipRectangle, scalex, scaley, topDate, inc, 0)
            drawAxis(g, clipRectangle, scalex, scaley, topDate, timeInc, periodStart, priceRange, 0)
            'sort array of points so that selected items are drawn last
            For idx = 0 To overViewPricePoints.Length - 1
                tempPoints(idx) = overViewPricePoints(idx)
            Next idx
            ' Ordering comes from overViewPricePointsStruc's own comparison.
            Array.Sort(tempPoints)
            y = 5
            For idx = 0 To tempPoints.Length - 1
                ' The colour is keyed by runner index, not sorted position, so each runner keeps
                ' its colour whatever the order.
                c = getOverviewSelecColour(tempPoints(idx).idx)
                If tempPoints(idx).show = True Then g.DrawLines(New Pen(c), tempPoints(idx).pricePoints)
                ' Each legend row is a 20×20 colour swatch at Right − 180, stacked every 25 px
                ' from y = 5, with the runner name to its right. Shown series get a white
                ' two-stroke check mark drawn on the swatch.
                key = tabPage.marketDetails.runners(tempPoints(idx).idx).name
                font = New Font("Arial", 8)
                Dim w As Integer = CInt(g.MeasureString(key, font).Width)
                x = clipRectangle.Right - 180
                tempPoints(idx).tickRect = New Rectangle(x, y, 20, 20)
                g.FillRectangle(New SolidBrush(c), tempPoints(idx).tickRect)
                If tempPoints(idx).show = True Then
                    g.DrawLine(tickRect, x + 17, y, x + 10, y + 17)
                    g.DrawLine(tickRect, x + 10, y + 17, x, y + 10)
                End If
                g.DrawString(key, font, New SolidBrush(My.Settings.chartAxisColour), x + 22, y + 4)
                font.Dispose()
                y += 25
            Next idx
        Catch ex As Exception
            ' Any failure is logged through logDiagnostic, and whatever was drawn so far stays on
            ' screen.
            logDiagnostic(tb, ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Colours cycle every ten runners, so index 13 uses setting entry 3. The setting list
    ''' therefore needs at least ten colour names.
    ''' </summary>
    Private Function getOverviewSelecColour(ByVal idx As Integer) As Color
        If idx > 9 Then
            idx = idx Mod 10
        End If
        Return Color.FromName(My.Settings.overviewChartSelecColours(idx))
    End Function

    ''' <summary>
    ''' Dragging to the maximum turns auto-scroll on so the view follows new data. Any other
    ''' position pins the view at scrollPos.
    ''' </summary>
    Private Sub HScrollBar1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar1.Scroll
        scrollPos = e.NewValue
        If e.NewValue = HScrollBar1.Maximum Then
            autoScrll = True
        Else
            autoScrll = False
        End If
        refreshChart()
    End Sub

    ''' <summary>
    ''' A right click opens the popup menu. A left click only matters in graph type 5, the overview,
    ''' where it is tested against the legend boxes.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick
        If e.Button = MouseButtons.Right Then
            showChartPopUpMenu(Me, e)
        Else
            If graphType = 5 Then
                checkOverViewSelectionTicked(e.Location)
            End If
        End If
    End Sub

    Private Sub checkOverViewSelectionTicked(ByVal p As Point)
        Try
            ' Each series' tickRect is compared with the click point. On a hit, show is flipped
            ' and the picture box repaints. Exceptions here are swallowed without logging.
            For Each pricePoint As overViewPricePointsStruc In overViewPricePoints
                If pricePoint.tickRect.Contains(p.X, p.Y) = True Then
                    pricePoint.show = Not pricePoint.show
                    PictureBox1.Refresh()
                End If
            Next pricePoint
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The menu opens at the click location relative to parentControl. The method is public, so
    ''' other controls can raise the same menu.
    ''' </summary>
    Public Sub showChartPopUpMenu(ByVal parentControl As Control, ByVal e As MouseEventArgs)
        popupMenu.Show(parentControl, e.Location)
    End Sub

    ''' <summary>
    ''' Settings are snapshotted before the dialog, but only chartScale is compared afterwards. If
    ''' it changed after OK, offset resets, auto-scroll turns on and the scroll bar jumps to its
    ''' right end.
    ''' </summary>
    Private Sub showChartOptions()
        Dim old_chartScale As String = My.Settings.chartScale
        Dim old_candlePeriod As Integer = My.Settings.candlePeriod
        Dim old_bollinger_period As Integer = My.Settings.bollingerPeriod
        Dim old_bollinger_stddevs As Integer = My.Settings.bollingerStdDevs
        Dim old_macd_slow As Integer = My.Settings.macdSlow
        Dim old_macd_fast As Integer = My.Settings.macdFast
        Dim old_macd_smooth As Integer = My.Settings.macdSmooth
        Dim old_ma_short As Integer = My.Settings.shortMovingAvg
        Dim old_ma_medium As Integer = My.Settings.mediumMovingAvg
        Dim old_ma_long As Integer = My.Settings.longMovingAvg

        Dim chartOpt As New ChartOptions
        ' The closing handler is attached on each open and removes itself in chartOptionsClosing,
        ' so repeated opens do not stack handlers.
        AddHandler chartOpt.FormClosing, AddressOf chartOptionsClosing
        If chartOpt.ShowDialog = DialogResult.OK Then
            If My.Settings.chartScale <> old_chartScale Then
                offset = 0
                autoScrll = True
                scrollPos = HScrollBar1.Maximum
                HScrollBar1.Value = scrollPos
            End If
        End If
    End Sub

    Private Sub chartOptionsClosing(sender As Object, e As FormClosingEventArgs)
        ' prefsChanged is raised on every close, including Cancel, so listeners refresh even when
        ' nothing was saved.
        RemoveHandler CType(sender, ChartOptions).FormClosing, AddressOf chartOptionsClosing
        RaiseEvent prefsChanged()
    End Sub

End Class
