' Draws the chart's price plots into PictureBox1 in one of two ways. The Paint handler draws
' straight onto the control's Graphics at high speed. drawChart renders an antialiased off-screen
' bitmap and swaps it into the box. Both pick moving-average colours by whether this is a ladder
' chart, then dispatch on graphType. The last-price-matched path works out the time and price
' scale factors, has getPlotPoints fill the shared point arrays, then paints WOM, axes, Bollinger
' bands, moving averages and the price line in that order. The constructor builds the right-click
' menu, giving ladder charts a reduced set of items.
Imports System.Drawing.Drawing2D

Partial Public Class Chart
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Pixel margins kept clear at each side of the plot; drawLastPriceMatchedChart subtracts both
    ''' plus 5 from the client width, so a 600-pixel box leaves 510 pixels for the time axis.
    ''' </summary>
    Private rightBorder As Integer = 40
    Private leftBorder As Integer = 45
    ''' <summary>
    ''' Each point array starts with one default point rather than Nothing, and is refilled or
    ''' resized on every draw.
    ''' </summary>
    Private pricePoints() As PointF = {New PointF}
    Private pricePoints1() As PointF = {New PointF}
    Private overViewPricePoints() As overViewPricePointsStruc = {New overViewPricePointsStruc}
    Private pricePoints2() As PointF = {New PointF}
    Private pricePoints3() As PointF = {New PointF}
    Private womPointsBack() As PointF = {New PointF}
    Private womPointsBack1() As PointF = {New PointF}
    Private womPointsLay() As PointF = {New PointF}
    Private womPointsLay1() As PointF = {New PointF}
    Private bollUpper1() As PointF = {New PointF}
    Private bollLower1() As PointF = {New PointF}
    Private bollMiddle1() As PointF = {New PointF}
    Private bollPolygon() As PointF = {New PointF}
    Private pricePointsMACD() As PointF = {New PointF}
    Private pricePointsMACDAvg() As PointF = {New PointF}
    Public autoScrll As Boolean = True
    Private bollDevs As Integer = 2

    Private updateBetfairChartSync As New Object()

    Private WithEvents bfChartRefreshTimer As New System.Timers.Timer
    Private WithEvents popupMenu As New ContextMenu

    ''' <summary>
    ''' Plots the MACD line (fast EMA minus slow EMA), its smoothed average (macdEMA) and a
    ''' histogram bar per candle for their difference, scaled between -lowEmaDiff and hiEmaDiff into
    ''' indHeight minus 20 pixels, and records the last plotted average in lastMacdDisplayed.
    ''' </summary>
    Private Sub drawMACDChart(ByVal g As Graphics, ByVal clipRectangle As Rectangle, ByVal firstRecordedTime As Date, ByVal xFactor As Decimal, ByVal indHeight As Integer)
        Dim index As Integer = -1
        Dim tempCandle As Candle
        Dim width As Integer
        Dim left As Decimal
        Dim right As Decimal
        Dim closeY As Decimal
        Dim hiDiff As Decimal = hiEmaDiff
        Dim lowDiff As Decimal = -lowEmaDiff
        Dim rangeDiff As Decimal = hiDiff - lowDiff
        ' With hiEmaDiff 0.5, lowEmaDiff 0.3 and indHeight 100 the range is 0.8 and yFactor 100,
        ' so a value of 0 lands 30 + 20 = 50 pixels above the bottom.
        Dim yFactor As Decimal = (indHeight - 20) / rangeDiff
        Dim hiYPos As Decimal
        Dim lowYPos As Decimal

        ' Stops one short of the last candle, so the newest candle is not plotted here; with fewer
        ' than two candles the loop does not run.
        For i = 0 To priceHistory(idx).candles.Count - 2
            tempCandle = priceHistory(idx).candles(i)
            ' X is seconds since firstRecordedTime times xFactor plus a 50-pixel offset; right is
            ' pulled in and left pushed out by one pixel to leave a gap between neighbours. With
            ' open 60 s, close 120 s and xFactor 2, left is L+171, right L+289, width 118 and the
            ' centre L+230.
            right = Math.Round(clipRectangle.Left + (DateDiff(DateInterval.Second, firstRecordedTime, tempCandle.closeTime) * xFactor) + 50, 0) - 1
            left = Math.Round(clipRectangle.Left + (DateDiff(DateInterval.Second, firstRecordedTime, tempCandle.openTime) * xFactor) + 50, 0) + 1
            If right > clipRectangle.Right - rightBorder Then right = clipRectangle.Right - rightBorder
            If left < clipRectangle.Left + 50 Then left = clipRectangle.Left + 50
            width = right - left
            ' Candles squeezed to no width by the clamps, or with a zero average, add no point and
            ' no bar.
            If width <= 0 OrElse tempCandle.macdEMA = 0 Then Continue For

            index += 1
            ' ReDim Preserve to index gives length index+1, so the first kept candle shrinks any
            ' longer array left from the previous draw back to one element.
            ReDim Preserve pricePointsMACD(index)
            ReDim Preserve pricePointsMACDAvg(index)
            pricePointsMACD(index) = New PointF(left + CInt(width / 2), _
               clipRectangle.Bottom - ((tempCandle.macdEMAFast - tempCandle.macdEMASlow - lowDiff) * yFactor) - 20)
            pricePointsMACDAvg(index) = New PointF(left + CInt(width / 2), _
               clipRectangle.Bottom - ((tempCandle.macdEMA - lowDiff) * yFactor) - 20)
            ' The histogram bar runs from the zero line (lowYPos) to the MACD-minus-average value,
            ' upward when positive and downward when negative.
            closeY = tempCandle.macdEMAFast - tempCandle.macdEMASlow - tempCandle.macdEMA
            hiYPos = clipRectangle.Bottom - ((closeY - lowDiff) * yFactor) - 20
            lowYPos = clipRectangle.Bottom - ((0 - lowDiff) * yFactor) - 20

            Using diffPen As New Pen(My.Settings.macdDiffColour, 2)
                g.DrawLine(diffPen, left + CInt(width / 2), hiYPos, left + CInt(width / 2), lowYPos)
            End Using
            lastMacdDisplayed = tempCandle.macdEMA
        Next

        ' DrawLines needs at least two points, so the lines are only drawn once two candles have
        ' been kept.
        If index >= 1 Then
            g.DrawLines(New Pen(My.Settings.macdColour), pricePointsMACD)
            g.DrawLines(New Pen(My.Settings.macdAverageColour), pricePointsMACDAvg)
        End If
        ' The label shows the three periods from settings and sits at the top of the indicator
        ' panel, offset by topBorder.
        g.DrawString("MACD(" & My.Settings.macdFast.ToString & "," & My.Settings.macdSlow.ToString & "," & My.Settings.macdSmooth.ToString & ")", _
            New Font("Courier", 7), New SolidBrush(My.Settings.chartAxisColour), clipRectangle.X + 47, _
            clipRectangle.Bottom - (indHeight - topBorder) - 20)
    End Sub

    ''' <summary>
    ''' Errors anywhere are logged through logDiagnostic and leave whatever was already drawn in
    ''' place.
    ''' </summary>
    Private Sub drawLastPriceMatchedChart(ByVal g As Graphics, ByVal clipRectangle As Rectangle)
        Dim timeInc As Integer, startDate As Date, firstRecordedTime As Date, _
                endDate As Date, increment As Integer

        Try

            ' getTimeInc fills the five ByRef values; a zero timeInc means no usable time window,
            ' so nothing is drawn.
            getTimeInc(startDate, timeInc, firstRecordedTime, endDate, increment, clipRectangle.Width - (rightBorder + leftBorder + 5))
            If timeInc = 0 Then Exit Sub

            ' Pixels per second: 510 drawable pixels over a 1020-second window gives 0.5.
            Dim xFactor As Decimal = (clipRectangle.Width - (rightBorder + leftBorder + 5)) / _
                            DateDiff(DateInterval.Second, firstRecordedTime, endDate)

            minPrice = priceHistory(idx).minprice
            maxPrice = priceHistory(idx).maxPrice

            If showBollingerBands Then
                getRange(firstRecordedTime, 3)
            Else
                getRange(firstRecordedTime, 0)
            End If

            ' A flat range would make yFactor divide by zero, so one recorded price is widened by
            ' one tick each way, and with no price at all the full odds ladder (1.01 to 1000) or
            ' the binary range (0.1 to 99.9) is used.
            If maxPrice = minPrice Then
                If maxPrice <> 0 Then
                    minPrice = getPrevOdds(minPrice, tb.binaryMarket, tb.asianMarket)
                    maxPrice = getNextOdds(maxPrice, tb.binaryMarket, tb.asianMarket)
                Else
                    If Not tb.binaryMarket Then
                        minPrice = 1.01
                        maxPrice = 1000
                    Else
                        minPrice = 0.1
                        maxPrice = 99.9
                    End If
                End If
            End If

            Dim priceRange As Decimal = maxPrice - minPrice
            Dim yFactor As Decimal = (clipRectangle.Height - 30) / priceRange

            ' getPlotPoints must run before any DrawLines below, because it fills the point arrays
            ' they read.
            getPlotPoints(clipRectangle, xFactor, yFactor, firstRecordedTime, increment, 0)

            ' WOM is painted first so the axes and every line drawn after it appear on top.
            If showWOM Then
                drawWOM(g, 0, clipRectangle)
            End If
            drawAxis(g, clipRectangle, xFactor, yFactor, firstRecordedTime, timeInc, startDate, priceRange, 0)
            If showBollingerBands Then
                drawBollingerBands(g, clipRectangle, firstRecordedTime, xFactor, yFactor, 0)
            End If
            If showMovingAverage Then
                g.DrawLines(New Pen(ma_short_color), pricePoints1)
                g.DrawLines(New Pen(ma_medium_color), pricePoints2)
                g.DrawLines(New Pen(ma_long_color), pricePoints3)
            End If
            g.DrawLines(New Pen(My.Settings.lastPriceMatchedColour), pricePoints)

        Catch ex As Exception
            logDiagnostic(Me.tb, ex.ToString, Nothing)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Shows weight of money either as two gradient-filled polygons from precomputed points (blue
    ''' back, red lay) or as a pie split by lastWOMDisplayed.
    ''' </summary>
    Sub drawWOM(ByVal g As Graphics, ByVal indHeight As Integer, ByVal clipRectangle As Rectangle)
        Dim brsh As LinearGradientBrush

        If My.Settings.womPieChart = False Then
            brsh = New LinearGradientBrush(womBackTopRight, womBackBottomLeft, Color.FromArgb(180, 180, 255), Color.FromArgb(230, 230, 255))
            g.FillPolygon(brsh, womPointsBack)
            brsh = New LinearGradientBrush(womLayTopRight, womLayBottomLeft, Color.FromArgb(255, 230, 230), Color.FromArgb(255, 180, 180))
            g.FillPolygon(brsh, womPointsLay)
        Else

            ' The pie fills the plot area inside the borders, less 25 pixels and indHeight at the
            ' bottom.
            Dim rect As New Rectangle( _
                clipRectangle.Left + leftBorder, _
                clipRectangle.Top + topBorder, _
                clipRectangle.Width - (leftBorder + rightBorder), _
                clipRectangle.Height - (25 + indHeight))

            ' GDI+ angles run clockwise from three o'clock, so starting at -90 puts the red slice
            ' at twelve o'clock; a lastWOMDisplayed of 0.25 gives a 90-degree red slice and a
            ' 270-degree blue one starting at 0.
            Dim startAngle As Single = 360 * lastWOMDisplayed
            Dim sweepAngle As Single

            sweepAngle = 360
            Dim brsh2 As New LinearGradientBrush( _
                        New Point(rect.Left, rect.Top), _
                        New Point(rect.Right, rect.Bottom), _
                        Color.FromArgb(255, 230, 230), _
                        Color.FromArgb(255, 180, 180))

            g.FillPie(brsh2, rect, -90, startAngle)

            Dim brsh1 As New LinearGradientBrush( _
                        New Point(rect.Left, rect.Top), _
                        New Point(rect.Right, rect.Bottom), _
                        Color.FromArgb(180, 180, 255), _
                        Color.FromArgb(230, 230, 255))

            g.FillPie(brsh1, rect, startAngle - 90, sweepAngle - startAngle)
        End If
    End Sub

    ''' <summary>
    ''' Renders into a new bitmap sized to the box so the visible image is replaced in one step; a
    ''' graphType outside 1, 2, 3 and 5 leaves the bitmap blank.
    ''' </summary>
    Private Sub drawChart()
        Dim width As Integer = PictureBox1.ClientSize.Width
        Dim height As Integer = PictureBox1.ClientSize.Height
        Dim bm As New Bitmap(width, height)
        Dim g1 As Graphics = Graphics.FromImage(bm)

        Try
            If Not isLadderChart Then
                ma_short_color = My.Settings.shortMovingAvgColourPopup
                ma_medium_color = My.Settings.mediumMovingAvgColourPopup
                ma_long_color = My.Settings.longMovingAvgColourPopup
            Else
                ma_short_color = My.Settings.shortMovingAvgColourLadder
                ma_medium_color = My.Settings.mediumMovingAvgColourLadder
                ma_long_color = My.Settings.longMovingAvgColourLadder
            End If

            g1.SmoothingMode = SmoothingMode.AntiAlias
            Select Case graphType
                Case 1
                    drawLastPriceMatchedChart(g1, PictureBox1.ClientRectangle)
                Case 2
                    drawCandleStickChart(g1, PictureBox1.ClientRectangle)
                Case 3
                    drawOHLCChart(g1, PictureBox1.ClientRectangle)
                Case 5
                    drawOverviewChart(g1, PictureBox1.ClientRectangle)
            End Select
        Catch ex As Exception

        End Try
        g1.Dispose()
        ' The old image is disposed only after the new one is assigned, so the box never holds a
        ' disposed image.
        Dim oldImage As Image = PictureBox1.Image
        PictureBox1.Image = bm
        If oldImage IsNot Nothing AndAlso oldImage IsNot bm Then oldImage.Dispose()
        PictureBox1.Refresh()
    End Sub

    ''' <summary>
    ''' Repeats the drawChart dispatch directly on the paint surface with HighSpeed smoothing, and
    ''' is run on every repaint of the box.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        Try
            If Not isLadderChart Then
                ma_short_color = My.Settings.shortMovingAvgColourPopup
                ma_medium_color = My.Settings.mediumMovingAvgColourPopup
                ma_long_color = My.Settings.longMovingAvgColourPopup
            Else
                ma_short_color = My.Settings.shortMovingAvgColourLadder
                ma_medium_color = My.Settings.mediumMovingAvgColourLadder
                ma_long_color = My.Settings.longMovingAvgColourLadder
            End If

            e.Graphics.SmoothingMode = SmoothingMode.HighSpeed
            Select Case graphType
                Case 1
                    drawLastPriceMatchedChart(e.Graphics, PictureBox1.ClientRectangle)
                Case 2
                    drawCandleStickChart(e.Graphics, PictureBox1.ClientRectangle)
                Case 3
                    drawOHLCChart(e.Graphics, PictureBox1.ClientRectangle)
                Case 5
                    drawOverviewChart(e.Graphics, PictureBox1.ClientRectangle)
            End Select

        Catch ex As Exception

        End Try
    End Sub

    Public Sub New(Optional ByVal ladder As Boolean = False)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        isLadderChart = ladder
        ' The lower panel takes 30% of the control's height, truncated: a 200-pixel control gives
        ' 60.
        Panel3.Height = Int(Me.Height * 0.3)

        bfChartRefreshTimer.Interval = 5000

        ' Selection, Preferences, Selection Follows Grid and the exchange-specific chart type
        ' exist only on non-ladder charts, so Last Price Matched is the second Chart Type item
        ' there (when compileExchange is 1, 2 or 3) and the first on a ladder chart.
        If Not ladder Then runnerSelectMenu = popupMenu.MenuItems.Add("Selection", AddressOf runnerMenuSelected)
        If Not ladder Then popupMenu.MenuItems.Add("Preferences", AddressOf prefMenuSelected)

        chartTypeMenu = popupMenu.MenuItems.Add("Chart Type")
        If Not ladder Then
            Select Case compileExchange
                Case 1
                    chartTypeMenu.MenuItems.Add("Betfair Price Over Time", AddressOf chartTypeMenuSelected)
                Case 2, 3
                    chartTypeMenu.MenuItems.Add("Traded Summary", AddressOf chartTypeMenuSelected)
            End Select
        End If
        chartTypeMenu.MenuItems.Add("Last Price Matched", AddressOf chartTypeMenuSelected)
        chartTypeMenu.MenuItems.Add("Candlestick", AddressOf chartTypeMenuSelected)
        chartTypeMenu.MenuItems.Add("OHLC", AddressOf chartTypeMenuSelected)

        indicatorMenu = popupMenu.MenuItems.Add("Indicators")
        indicatorMenu.MenuItems.Add("Moving Average", AddressOf movingAverageMenuSelected)
        indicatorMenu.MenuItems.Add("Bollinger Bands", AddressOf bollingerBandsMenuSelected)
        indicatorMenu.MenuItems.Add("MACD", AddressOf macdMenuSelected)
        indicatorMenu.MenuItems.Add("WOM", AddressOf womMenuSelected)

        volumeBarsMenu = popupMenu.MenuItems.Add("Volume Bars", AddressOf volumeBarsMenuSelected)
        gridLinesMenu = popupMenu.MenuItems.Add("Grid Lines")
        gridLinesMenu.MenuItems.Add("Horizontal", AddressOf horizGridLinesMenuSelected)
        gridLinesMenu.MenuItems.Add("Vertical", AddressOf vertGridLinesMenuSelected)
        chartScaleMenu = popupMenu.MenuItems.Add("Scale")
        chartScaleMenu.MenuItems.Add("1 Minute", AddressOf scaleMenu1Selected)
        chartScaleMenu.MenuItems.Add("2 Minutes", AddressOf scaleMenu2Selected)
        chartScaleMenu.MenuItems.Add("5 Minutes", AddressOf scaleMenu5Selected)
        chartScaleMenu.MenuItems.Add("10 Minutes", AddressOf scaleMenu10Selected)
        chartScaleMenu.MenuItems.Add("20 Minutes", AddressOf scaleMenu20Selected)
        chartScaleMenu.MenuItems.Add("30 Minutes", AddressOf scaleMenu30Selected)
        chartScaleMenu.MenuItems.Add("1 Hour", AddressOf scaleMenu1hSelected)
        chartScaleMenu.MenuItems.Add("2 Hours", AddressOf scaleMenu2hSelected)
        chartScaleMenu.MenuItems.Add("5 Hours", AddressOf scaleMenu5hSelected)
        chartScaleMenu.MenuItems.Add("10 Hours", AddressOf scaleMenu10hSelected)
        chartScaleMenu.MenuItems.Add("24 Hours", AddressOf scaleMenu24hSelected)
        chartScaleMenu.MenuItems.Add("Fit All", AddressOf scaleMenuFitAllSelected)

        If Not ladder Then changeWithMouseOverGridMenu = popupMenu.MenuItems.Add("Selection Follows Grid", AddressOf changeWithMouseOverGridMenuSelected)

        AddHandler prefsChanged, AddressOf loadPrefs

    End Sub

    ''' <summary>
    ''' Rebuilds the Selection submenu from the selection combo's items in their order and ticks the
    ''' one at selecChart.idx, which assumes idx indexes that same list.
    ''' </summary>
    Public Sub loadRunnerMenuItems()
        Try
            runnerSelectMenu.MenuItems.Clear()
            For i = 0 To selecChart.SelectionCombo.items.Count - 1
                runnerSelectMenu.MenuItems.Add(selecChart.SelectionCombo.items(i).selecName, AddressOf runnerMenuSelected)
            Next
            ' If idx falls outside the rebuilt list, the exception is swallowed after the items
            ' have already been added, leaving none ticked.
            runnerSelectMenu.MenuItems(selecChart.idx).Checked = True
        Catch ex As Exception

        End Try
    End Sub

End Class
