' Draws the chart's axes, price and indicator scales, time ticks and Bollinger bands onto a
' Graphics surface, and handles mouse hover over candles. All of it reads shared chart state: the
' candle list for the selected price history, the price range (minPrice, maxPrice), the border
' sizes and the display settings. The drawing routines take pixel scale factors and the clip
' rectangle from their caller. Prices are mapped to Y with bottom - (price - minPrice) * yFactor -
' (20 + indHeight), so the price area sits above an indicator band indHeight pixels tall. The
' hover handler stores tooltip text, the tooltip rectangle and the hovered candle index in fields,
' and repaints only when the hovered candle changes.
Imports EO.WebBrowser
Imports Betting_Assistant.JSON
Imports System.Net.Http
Imports System.Web
Imports System.Drawing.Drawing2D

Partial Public Class Chart
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Margin in pixels between the bottom of the clip rectangle and the time axis; time tick marks
    ''' run from this line down to Bottom - 12, so they are 3 pixels long.
    ''' </summary>
    Const bottomBorder As Integer = 15

    ''' <summary>
    ''' Hit-tests the pointer against each candle's stored region and keeps candleInfoDisplayed (the
    ''' index, or -1 for none), candleInfo and candleInfoRect current. Any exception is swallowed,
    ''' so a bad candle or index leaves the hover state as it was.
    ''' </summary>
    Private Sub PictureBox1_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseMove
        Try
            ' Mouse move events can repeat at the same position; skipping them avoids a rescan of
            ' every candle.
            If e.X <> mouseMovePrevX Or e.Y <> mouseMovePrevY Then
                Dim i As Integer
                Dim tempCandle As Candle
                Dim candleFound As Boolean
                Dim tempX, tempY As Integer

                ' The last candle in the list is never hit-tested, matching the Bollinger loop
                ' below, which also stops at Count - 2.
                For i = 0 To priceHistory(idx).candles.Count - 2
                    tempCandle = (priceHistory(idx).candles(i))
                    If e.X >= tempCandle.region.X And e.X <= tempCandle.region.X + tempCandle.region.Width And e.Y >= tempCandle.region.Y And e.Y <= tempCandle.region.Y + tempCandle.region.Height Then
                        ' Worked out before the index is overwritten, so the repaint below fires
                        ' only when the pointer moves onto a different candle.
                        Dim candleChanged As Boolean = candleInfoDisplayed <> i
                        candleInfoDisplayed = i
                        candleFound = True
                        ' The 120x100 tooltip sits 5 px right of and 70 px above the pointer,
                        ' clamped inside the box. Example: pointer (700, 40) with Bounds.Right 780
                        ' and Bounds.Y 0 gives 705, but 705 + 120 > 780, so X becomes 660; Y would
                        ' be -30, so it becomes 0.
                        tempX = e.X + 5
                        tempY = e.Y - 70

                        If tempX + 120 > PictureBox1.Bounds.Right Then
                            tempX = PictureBox1.Bounds.Right - 120
                        End If

                        If tempY < PictureBox1.Bounds.Y Then
                            tempY = PictureBox1.Bounds.Y
                        End If

                        candleInfoRect = New Rectangle(tempX, tempY, 120, 100)
                        candleInfo = Format(tempCandle.openTime, "HH:mm:ss") & " to " & Format(tempCandle.closeTime, "HH:mm:ss") & vbLf & "Open:" & tempCandle.openPrice & vbLf & "Close:" & tempCandle.closePrice & vbLf & "High:" & tempCandle.hiPrice & vbLf & "Low:" & tempCandle.lowPrice
                        ' And binds tighter than Or, so MACD lines are added for candle charts
                        ' (type 2) with candleMACD on, or for OHLC charts (type 3) with ohlcMACD
                        ' on. The MACD value is the fast EMA minus the slow EMA.
                        If My.Settings.candleMACD And graphType = 2 Or My.Settings.ohlcMACD And graphType = 3 Then
                            candleInfo = candleInfo & vbLf & "MACD:" & Format(Math.Round(tempCandle.macdEMAFast - tempCandle.macdEMASlow, 3), "0.000") & vbLf & "MACD AVG:" & Format(Math.Round(tempCandle.macdEMA, 3), "0.000")
                        End If

                        ' The text is rebuilt on every move, but the control is repainted only on
                        ' a change of candle, which keeps repaints down while the pointer stays
                        ' inside one candle.
                        If candleChanged Then
                            PictureBox1.Refresh()
                        End If
                        Exit For
                    End If
                Next

                ' When no candle is hit, the tooltip is cleared and repainted once. Later moves
                ' over empty space see -1 and do nothing.
                If candleFound = False Then
                    If candleInfoDisplayed <> -1 Then
                        candleInfoDisplayed = -1
                        candleInfo = ""
                        PictureBox1.Refresh()
                    End If
                End If



            End If

            ' Updated even when the position is unchanged, so the guard above always compares
            ' against the last event.
            mouseMovePrevX = e.X
            mouseMovePrevY = e.Y
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds middle, lower and upper band points at the horizontal centre of each candle, then
    ''' fills the band as one polygon and draws the three lines. The point arrays are class fields
    ''' that are resized to this call's point count.
    ''' </summary>
    Private Sub drawBollingerBands(ByVal g As Graphics, ByVal clipRectangle As Rectangle, firstRecordedTime As Date, ByVal xFactor As Decimal, ByVal yFactor As Decimal, indHeight As Integer)
        Dim tempCandle As Candle
        Dim counter As Integer = -1
        Dim i As Integer
        Dim w As Integer
        Dim x1, x2 As Decimal
        Dim tempHeight As Integer

        For i = 0 To priceHistory(idx).candles.Count - 2

            tempCandle = priceHistory(idx).candles(i)
            ' Right edge of the candle: seconds from the first recorded time to close, times
            ' xFactor, plus the 50 px left offset, minus 1 px, clamped to the right border.
            x1 = Math.Round(clipRectangle.Left + (DateDiff(DateInterval.Second, firstRecordedTime, tempCandle.closeTime) * xFactor) + 50, 0) - 1
            If x1 > clipRectangle.Right - rightBorder Then
                x1 = clipRectangle.Right - rightBorder
            End If

            ' Left edge from the open time, plus 1 px, clamped so it never starts left of the 50
            ' px plot offset.
            x2 = Math.Round(clipRectangle.Left + (DateDiff(DateInterval.Second, firstRecordedTime, tempCandle.openTime)) * xFactor + 50, 0) + 1
            If x2 < clipRectangle.Left + 50 Then
                x2 = clipRectangle.Left + 50
            End If


            ' Candles squeezed to zero or negative width by clamping are skipped, and so are
            ' candles whose moving average is still zero, which keeps the band from dropping to
            ' the bottom for those candles.
            w = x1 - x2
            If w > 0 Then
                If tempCandle.movingAverage <> 0 Then
                    counter += 1
                    ' Each accepted candle grows the four arrays by one. Because the resize is to
                    ' counter, entries left over from an earlier, longer call are truncated.
                    ReDim Preserve bollMiddle1(counter), bollLower1(counter), bollUpper1(counter), bollPolygon(counter)
                    ' Same price-to-Y mapping as the axis, so the bands line up with the price
                    ' labels. bollPolygon starts as a copy of the upper points.
                    bollMiddle1(counter) = New PointF(x2 + CInt(w / 2), (clipRectangle.Bottom - ((tempCandle.movingAverage - minPrice) * yFactor)) - (20 + indHeight))
                    bollLower1(counter) = New PointF(x2 + CInt(w / 2), (clipRectangle.Bottom - ((tempCandle.bollLower - minPrice) * yFactor)) - (20 + indHeight))
                    bollUpper1(counter) = New PointF(x2 + CInt(w / 2), (clipRectangle.Bottom - ((tempCandle.bollUpper - minPrice) * yFactor)) - (20 + indHeight))
                    bollPolygon(counter) = New PointF(x2 + CInt(w / 2), (clipRectangle.Bottom - ((tempCandle.bollUpper - minPrice) * yFactor)) - (20 + indHeight))

                End If
            End If
        Next

        ' At least two points are needed, because DrawLines rejects shorter arrays.
        If counter >= 1 Then
            tempHeight = bollPolygon.Length
            ' The polygon doubles in length and the lower points are appended in reverse, so the
            ' outline runs along the upper band left to right and back along the lower band.
            ' Example: 3 points gives length 6, and lower(2), lower(1), lower(0) land at 3, 4, 5.
            ReDim Preserve bollPolygon(tempHeight * 2 - 1)
            For i = bollLower1.Length - 1 To 0 Step -1
                bollPolygon(tempHeight) = bollLower1(i)
                tempHeight += 1
            Next

            If Not My.Settings.bollingerNoFill Then
                ' Alpha 100 of 255 keeps the candles visible through the fill.
                Using fillBrush As New SolidBrush(Color.FromArgb(100, My.Settings.bollingerFillColour.R, My.Settings.bollingerFillColour.G, My.Settings.bollingerFillColour.B))
                    g.FillPolygon(fillBrush, bollPolygon)
                End Using
            End If
            Dim p As New Pen(My.Settings.chartBollingerBandsColour)
            p.DashStyle = Drawing2D.DashStyle.Dash
            g.DrawLines(p, bollMiddle1)
            p.Dispose()
            Using outerPen As New Pen(My.Settings.bollingerOuterColour)
                g.DrawLines(outerPen, bollLower1)
                g.DrawLines(outerPen, bollUpper1)
            End Using

        End If

    End Sub

    ''' <summary>
    ''' Draws the axis frame, price labels with optional horizontal grid lines, the last-price
    ''' marker, the indicator scale when indHeight is nonzero, and time labels stepping back from
    ''' tme. The priceDiff argument is overwritten for the indicator scale, which does not affect
    ''' the caller because it is passed ByVal.
    ''' </summary>
    Private Sub drawAxis(ByVal g As Graphics, ByVal clipRectangle As Rectangle, ByVal xFactor As Decimal, ByVal yFactor As Decimal, ByVal firstRecordedTime As Date, ByVal timeInc As Integer, ByVal tme As Date, ByVal priceDiff As Decimal, indHeight As Integer)
        Dim incrementer As Integer
        Dim increment As Decimal
        Dim prevIncreY As Decimal = 0
        Dim newTimeDiff As Decimal
        Dim nudgedTimeX As Decimal
        Dim prevIncreX As Decimal = 0
        Dim priceIncrement As Decimal
        Dim passedZero As Boolean = False
        Dim increY As Decimal
        Dim increX As Decimal
        Dim fillRectangle As Rectangle
        Dim sFormat As New StringFormat
        sFormat.LineAlignment = StringAlignment.Center

        ' Bottom axis, then the left vertical axis at a fixed 45 px and the right vertical axis at
        ' the right border.
        g.DrawLine(New Pen(My.Settings.chartAxisColour), clipRectangle.Left + leftBorder, clipRectangle.Bottom - bottomBorder, clipRectangle.Right - rightBorder, clipRectangle.Bottom - bottomBorder)
        g.DrawLine(New Pen(My.Settings.chartAxisColour), clipRectangle.Left + 45, clipRectangle.Bottom - bottomBorder, clipRectangle.Left + 45, clipRectangle.Top + topBorder)
        g.DrawLine(New Pen(My.Settings.chartAxisColour), clipRectangle.Right - rightBorder, clipRectangle.Bottom - bottomBorder, clipRectangle.Right - rightBorder, clipRectangle.Top + topBorder)

        Dim useMinPrice As Decimal = minPrice

        ' Aims for about 10 labels. Below a 0.1 range it uses one step per cent of range.
        If priceDiff >= 0.1D Then
            increment = 10
        Else
            increment = priceDiff / 0.01D
        End If

        Dim pen2 As New Pen(ControlPaint.LightLight(My.Settings.chartAxisColour))
        pen2.DashStyle = Drawing2D.DashStyle.DashDot
        priceIncrement = (priceDiff / increment)
        ' The step is truncated to 2 decimals with a floor of 0.01. Example: a range of 0.35 gives
        ' 0.035, which truncates to 0.03; a range of 0.05 gives 5 steps of 0.01.
        priceIncrement = Int(priceIncrement * 100) / 100

        If priceIncrement < 0.01D Then priceIncrement = 0.01D

        ' Nothing for a Decimal is zero, so the spacing test below passes for the first label.
        Dim prevIncreYDrawn As Decimal = Nothing
        Dim loopEnded As Boolean = False
        ' Despite its name, this is the Y of maxPrice, the top of the price area; the loop ends
        ' once a label would rise above it.
        Dim bottomCoOrds As Decimal = (clipRectangle.Bottom - ((maxPrice - minPrice) * yFactor)) - (20 + indHeight)

        ' With a zero yFactor every label would land on the same Y and the exit test would never
        ' fire, so the loop is skipped.
        If yFactor > 0 Then

            Do
                increY = (clipRectangle.Bottom - ((useMinPrice - minPrice) * yFactor)) - (20 + indHeight)
                If increY < bottomCoOrds Then
                    loopEnded = True
                End If

                ' A label is drawn only if it is at least 20 px above the last one drawn, so dense
                ' steps thin themselves out while useMinPrice keeps advancing.
                If (prevIncreYDrawn - increY >= 20 Or prevIncreYDrawn = Nothing) And loopEnded = False Then
                    If horizGridLines Then g.DrawLine(pen2, clipRectangle.Left + leftBorder - 5, increY, clipRectangle.Right - (rightBorder - 5), increY) ' horizontal lines

                    Using labelFont As New Font("Arial", 7), labelBrush As New SolidBrush(My.Settings.chartAxisColour)
                        g.DrawString(Format(Math.Round(useMinPrice, 2, MidpointRounding.AwayFromZero), "0.00"), labelFont, labelBrush, clipRectangle.Left + topBorder, increY - 8)
                        g.DrawString(Format(Math.Round(useMinPrice, 2, MidpointRounding.AwayFromZero), "0.00"), labelFont, labelBrush, clipRectangle.Right - (rightBorder - 5), increY - 8)
                    End Using
                    prevIncreYDrawn = increY
                End If
                useMinPrice += priceIncrement

            Loop Until loopEnded

            ' Pentagon marker at the right axis, pointing left to the last price. Its body runs
            ' from 5 px inside the border to 2 px from the edge, 14 px tall. The label rectangle
            ' is rightBorder - 5 wide and is centred vertically by sFormat.
            If graphType <> 5 Then
                ' draw the current price indicator
                increY = (clipRectangle.Bottom - ((lastPriceDisplayed - minPrice) * yFactor)) - (20 + indHeight)
                g.FillPolygon(New SolidBrush(My.Settings.lastPriceMatchedColour), New Point() {New Point(clipRectangle.Right - rightBorder, increY), New Point(clipRectangle.Right - (rightBorder - 5), increY - 7), New Point(clipRectangle.Right - 2, increY - 7), New Point(clipRectangle.Right - 2, increY + 7), New Point(clipRectangle.Right - (rightBorder - 5), increY + 7)})
                fillRectangle = New Rectangle(clipRectangle.Right - (rightBorder - 5), increY - 7, clipRectangle.Right - (clipRectangle.Right - (rightBorder - 5)), 16)
                g.DrawString(Format(Math.Round(lastPriceDisplayed, 2, MidpointRounding.AwayFromZero), "0.00"), New Font("Arial", 7), Brushes.White, fillRectangle, sFormat)


            Else
                ' this is an overview chart
                For incrementer = 0 To overViewPricePoints.Length - 1

                    ' Overview charts (type 5) draw one marker per visible series, each in its own
                    ' selection colour. The body extends to Right - 202 rather than Right - 2.
                    If overViewPricePoints(incrementer).show Then
                        increY = (clipRectangle.Bottom - ((overViewPricePoints(incrementer).lastPriceDisplayed - minPrice) * yFactor)) - (20 + indHeight)
                        g.FillPolygon(New SolidBrush(getOverviewSelecColour(incrementer)), New Point() {New Point(clipRectangle.Right - rightBorder, increY), New Point(clipRectangle.Right - (rightBorder - 5), increY - 7), New Point(clipRectangle.Right - 202, increY - 7), New Point(clipRectangle.Right - 202, increY + 7), New Point(clipRectangle.Right - (rightBorder - 5), increY + 7)})
                        fillRectangle = New Rectangle(clipRectangle.Right - (rightBorder - 5), increY - 7, clipRectangle.Right - (clipRectangle.Right - (rightBorder - 5)), 16)
                        g.DrawString(Format(Math.Round(overViewPricePoints(incrementer).lastPriceDisplayed, 2, MidpointRounding.AwayFromZero), "0.00"), New Font("Arial", 7), Brushes.White, fillRectangle, sFormat)
                    End If
                Next incrementer
            End If
        End If

        ' The indicator band has its own scale, from -lowEmaDiff up to hiEmaDiff, measured up from
        ' 20 px above the bottom.
        If indHeight <> 0 Then
            ' draw the ema indicators
            Dim useLowEma As Decimal = 0 - lowEmaDiff
            Dim useHighEma As Decimal = hiEmaDiff
            priceDiff = useHighEma - useLowEma
            useMinPrice = useLowEma

            ' Aims for 5 labels, with 4-decimal steps truncated and floored at 0.0001, mirroring
            ' the price scale at finer precision.
            If priceDiff >= 0.0001D Then
                increment = 5
            Else
                increment = priceDiff / 0.0001D
            End If


            priceIncrement = (priceDiff / increment)
            priceIncrement = Int(priceIncrement * 10000) / 10000

            If priceIncrement < 0.0001D Then priceIncrement = 0.0001D

            passedZero = False
            prevIncreY = Nothing
            ' Pixels per indicator unit, despite the X name. Example: lowEmaDiff 0.002, hiEmaDiff
            ' 0.003 and indHeight 120 give 100 / 0.005 = 20000, so zero sits at Bottom - 60.
            increX = (indHeight - 20) / priceDiff
            Dim topCoOrds As Decimal

            If increX > 0 Then

                topCoOrds = (clipRectangle.Bottom - ((useHighEma - useLowEma) * (increX))) - 20

                Do
                    increY = (clipRectangle.Bottom - ((useMinPrice - useLowEma) * (increX))) - 20
                    If increY < topCoOrds Then
                        passedZero = True
                    End If

                    ' Same 20 px thinning as the price labels. prevIncreY was reset to Nothing
                    ' (zero) so the first label is drawn.
                    If (prevIncreY - increY >= 20 Or prevIncreY = Nothing) And passedZero = False Then

                        If horizGridLines Then g.DrawLine(pen2, clipRectangle.Left + leftBorder - 5, increY, clipRectangle.Right - (rightBorder - 5), increY) ' horizontal lines
                        g.DrawString(Format(Math.Round(useMinPrice, 4, MidpointRounding.AwayFromZero), "0.0000"), New Font("Arial", 6.5), New SolidBrush(My.Settings.chartAxisColour), clipRectangle.Left + topBorder, increY - 8)
                        g.DrawString(Format(Math.Round(useMinPrice, 4, MidpointRounding.AwayFromZero), "0.0000"), New Font("Arial", 6.5), New SolidBrush(My.Settings.chartAxisColour), clipRectangle.Right - (rightBorder - 5), increY - 8)
                        prevIncreY = increY
                    End If
                    useMinPrice += priceIncrement
                Loop Until passedZero = True

                ' Marker for the latest MACD value, drawn like the last-price marker but in the
                ' MACD average colour.
                increY = (clipRectangle.Bottom - ((lastMacdDisplayed - useLowEma) * (increX))) - 20
                g.FillPolygon(New SolidBrush(My.Settings.macdAverageColour), New Point() {New Point(clipRectangle.Right - rightBorder, increY), New Point(clipRectangle.Right - (rightBorder - 5), increY - 7), New Point(clipRectangle.Right - 2, increY - 7), New Point(clipRectangle.Right - 2, increY + 7), New Point(clipRectangle.Right - (rightBorder - 5), increY + 7)})
                fillRectangle = New Rectangle(clipRectangle.Right - (rightBorder - 5), increY - 7, clipRectangle.Right - (clipRectangle.Right - (rightBorder - 5)), 16)
                g.DrawString(Format(Math.Round(lastMacdDisplayed, 4, MidpointRounding.AwayFromZero), "0.0000"), New Font("Arial", 6.5), Brushes.White, fillRectangle, sFormat)

                ' Full-width separator between the price area and the indicator band.
                increY = clipRectangle.Bottom - (indHeight - topBorder) - 20
                g.DrawLine(New Pen(My.Settings.chartAxisColour), clipRectangle.Left, increY, clipRectangle.Right, increY)
                ' Horizontal line at indicator value zero.
                increY = (clipRectangle.Bottom - ((0 - useLowEma) * (increX))) - 20
                g.DrawLine(New Pen(My.Settings.chartAxisColour), clipRectangle.Left + leftBorder, increY, clipRectangle.Right - rightBorder, increY)

            End If


        End If

        ' Time labels walk backwards from tme in timeInc-second steps until the time precedes
        ' firstRecordedTime or its X falls left of leftBorder + 5.
        passedZero = False
        prevIncreX = Nothing
        Do
            newTimeDiff = DateDiff(DateInterval.Second, firstRecordedTime, tme)
            nudgedTimeX = clipRectangle.Left + (newTimeDiff * xFactor) + 50
            If newTimeDiff >= 0 Then
                If nudgedTimeX >= clipRectangle.Left + (leftBorder + 5) Then
                    ' X decreases as time steps back, so this keeps labels at least 40 px apart.
                    ' Skipped steps still advance tme.
                    If prevIncreX - nudgedTimeX >= 40 Or prevIncreX = Nothing Then
                        If vertGridLines Then g.DrawLine(pen2, nudgedTimeX, clipRectangle.Bottom - bottomBorder, nudgedTimeX, clipRectangle.Top + topBorder) 'vertical lines
                        g.DrawLine(New Pen(My.Settings.chartAxisColour), nudgedTimeX, clipRectangle.Bottom - bottomBorder, nudgedTimeX, clipRectangle.Bottom - 12)
                        g.DrawString(Format(tme, "HH:mm:ss"), New Font("Arial", 7), New SolidBrush(My.Settings.chartAxisColour), nudgedTimeX - 20, clipRectangle.Bottom - topBorder)
                        prevIncreX = nudgedTimeX
                    End If
                    ' DateAdd with a negative interval moves one step earlier.
                    tme = DateAdd(DateInterval.Second, 0 - timeInc, tme)
                Else
                    passedZero = True
                End If

            Else
                passedZero = True
            End If
        Loop Until passedZero

    End Sub

End Class
