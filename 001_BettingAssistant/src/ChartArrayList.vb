' Keeps a rolling series of price points for charting and works out indicators as each point
' arrives. Each point added through Add is trimmed to a time window, gets short, medium and long
' moving averages, and updates running price and volume extremes. The same price stream also
' builds fixed-length candles, and each closed candle gets Bollinger bands and MACD values. Every
' indicator keeps its own window list, running total and EMA seed in fields, and these fields
' persist across calls. When chart options change, recalcAll resets all of that state and replays
' the stored points through Add.
Imports System.Windows.Forms.DataVisualization.Charting
Imports Betting_Assistant.EO.WebBrowser
Imports EO.Base
Imports System.Math

Public Class ChartArrayList
    Inherits ArrayList
    ''' <summary>
    ''' Price extremes over the stored points, reset to the first point's price when the list holds
    ''' one item.
    ''' </summary>
    Public maxPrice, minprice As Decimal
    ''' <summary>
    ''' Extremes of per-point volume; both restart at 0 on the first point, so minVolume never rises
    ''' above 0 and maxVolume never falls below it.
    ''' </summary>
    Public maxVolume, minVolume As Decimal
    ''' <summary>
    ''' Sliding windows for each indicator, each paired with the running total of the same index, so
    ''' an average costs one add and one subtract instead of a full sum.
    ''' </summary>
    Private prevPrices1, prevPrices2, prevPrices3, prevPrices4, prevPrices5, prevPrices6, prevPrices7 As New ArrayList
    Private totPrice1, totPrice2, totPrice3, totPrice4, totPrice5, totPrice6, totPrice7 As Decimal
    ''' <summary>
    ''' The last element is always the candle still being filled; newCandle appends a fresh one
    ''' whenever the current one closes.
    ''' </summary>
    Public candles As New ArrayList
    ''' <summary>
    ''' Read once here and again in recalcAll, so a settings change takes effect only after a
    ''' recalculation.
    ''' </summary>
    Public candlePeriod As Integer = My.Settings.candlePeriod
    ''' <summary>
    ''' -1 marks an EMA that has not been seeded yet; each EMA routine seeds itself on its first use
    ''' after construction or recalcAll.
    ''' </summary>
    Private prevEMA1, prevEMA2, prevEMA3, prevEMA4, prevEMA5, prevEMA6 As Decimal
    Private maxSeconds As Integer

    Public Sub New()
        prevEMA1 = -1
        prevEMA2 = -1
        prevEMA3 = -1
        prevEMA4 = -1
        prevEMA5 = -1
        prevEMA6 = -1
        maxPrice = 0
        minprice = 1001
        totPrice1 = 0
        totPrice2 = 0
        totPrice3 = 0
        ' Starts with one empty candle so updateCandle always has a last candle to open.
        candles.Add(New Candle())
        ' Subscribes to a shared event, so the instance stays reachable until dispose removes the
        ' handler.
        AddHandler ChartOptions.chartOptionsChanged, AddressOf recalcAll
    End Sub

    Public Overrides Function Add(value As Object) As Integer
        ' Set before the averages run, because updateCandle uses maxSeconds to cap the candle
        ' count.
        maxSeconds = (My.Settings.chartMaxHours * 3600)
        ' Drops the oldest point before adding, so the list holds at most maxSeconds + 1 items;
        ' with chartMaxHours = 2 the cap is 7201.
        If Me.Count > maxSeconds Then Me.RemoveAt(0)
        ' The averages are computed before the base add. The short-term call also advances the
        ' candles, so every point passes through the candle logic exactly once.
        value.avgPriceShortTerm = getAvgPriceShortTerm(value.price, value.matchedAmount, value.recordedTime)
        value.avgPriceMediumTerm = getAvgPriceMediumTerm(value.price, value.recordedTime)
        value.avgPriceLongTerm = getAvgPriceLongTerm(value.price, value.recordedTime)
        Dim i = MyBase.Add(value)
        If Me.Count = 1 Then
            minprice = value.price
            maxPrice = value.price
            maxVolume = 0
            minVolume = 0
        Else
            If value.price < minprice Then minprice = value.price
            If value.price > maxPrice Then maxPrice = value.price
            ' The new point is now last, so Count - 2 is the previous point; volume is the growth
            ' in matched amount since that point.
            value.volume = value.matchedAmount - Me(Me.Count - 2).matchedAmount
            If value.volume < minVolume Then minVolume = value.volume
            If value.volume > maxVolume Then maxVolume = value.volume
        End If
        Return i
    End Function

    Public Function getFirstRecordedTime() As Date
        If Me.Count <> 0 Then
            Return Me(0).recordedTime
        Else
            ' An empty series reports the current time, so callers always get a date.
            Return Now
        End If
    End Function

    ''' <summary>
    ''' For the first N prices (N = shortMovingAvg), returns the plain mean of what it has so far.
    ''' After that, it returns either a simple moving average or an EMA seeded from the mean of the
    ''' previous N prices. With N = 3 and prices 1, 2, 3, 4, it returns 1, 1.5, 2 and then 3 under
    ''' both modes: the EMA uses k = 0.5 with seed 2, and the SMA uses (6 - 1 + 4) / 3.
    ''' </summary>
    Private Function getAvgPriceShortTerm(price As Decimal, matchedAmount As Decimal, tme As Date) As Decimal
        Dim maxMovingAvg As Integer = My.Settings.shortMovingAvg
        updateCandle(price, matchedAmount, tme)
        If prevPrices1.Count < maxMovingAvg Then
            prevPrices1.Add(New ChartPrice1(price))
            If prevPrices1.Count = 1 Then
                totPrice1 = price
                Return price
            Else
                totPrice1 += price
                Return totPrice1 / prevPrices1.Count
            End If
        Else
            Dim k As Decimal
            If My.Settings.simpleMovingAverage = False Then
                k = 2 / (maxMovingAvg + 1)
                ' The seed is taken before this price is added to the window, so the EMA starts
                ' from the average of the N prices before it.
                If prevEMA1 = -1 Then prevEMA1 = totPrice1 / maxMovingAvg
                prevEMA1 = (price * k) + (prevEMA1 * (1 - k))
            End If
            ' The oldest price leaves the total before the newest is added, keeping totPrice1
            ' equal to the sum of exactly N window entries.
            totPrice1 -= prevPrices1(0).price
            prevPrices1.Add(New ChartPrice1(price))
            prevPrices1.RemoveAt(0)
            totPrice1 += price
            If My.Settings.simpleMovingAverage = True Then
                Return totPrice1 / maxMovingAvg
            Else
                Return prevEMA1
            End If
        End If
    End Function

    Private Function getShortTermDev(average As Decimal) As Decimal
        Dim p1 As Decimal
        Dim tot As Decimal
        For i As Integer = 0 To prevPrices1.Count - 1
            p1 = prevPrices1(i) - average
            tot += (p1 * p1)
        Next
        Return tot / prevPrices1.Count
    End Function

    ''' <summary>
    ''' Works the same way as the short-term average but over mediumMovingAvg prices with its own
    ''' window, total and EMA; it does not touch the candles.
    ''' </summary>
    Private Function getAvgPriceMediumTerm(price As Decimal, tme As Date) As Decimal
        Dim maxMovingAvg As Integer = CInt(My.Settings.mediumMovingAvg)
        If prevPrices2.Count < maxMovingAvg Then
            prevPrices2.Add(New ChartPrice1(price))
            If prevPrices2.Count = 1 Then
                totPrice2 = price
                Return price
            Else
                totPrice2 += price
                Return totPrice2 / prevPrices2.Count
            End If
        Else
            Dim k As Decimal
            If My.Settings.simpleMovingAverage = False Then
                k = 2 / (maxMovingAvg + 1)
                If prevEMA2 = -1 Then prevEMA2 = totPrice2 / maxMovingAvg
                prevEMA2 = (price * k) + (prevEMA2 * (1 - k))
            End If
            totPrice2 -= prevPrices2(0).price
            prevPrices2.Add(New ChartPrice1(price))
            prevPrices2.RemoveAt(0)
            totPrice2 += price
            If My.Settings.simpleMovingAverage = True Then
                Return totPrice2 / maxMovingAvg
            Else
                Return prevEMA2
            End If
        End If
    End Function

    ''' <summary>
    ''' Works the same way again over longMovingAvg prices, using prevPrices3, totPrice3 and
    ''' prevEMA3.
    ''' </summary>
    Private Function getAvgPriceLongTerm(price As Decimal, tme As Date) As Decimal
        Dim maxMovingAvg As Integer = CInt(My.Settings.longMovingAvg)
        If prevPrices3.Count < maxMovingAvg Then
            prevPrices3.Add(New ChartPrice1(price))
            If prevPrices3.Count = 1 Then
                totPrice3 = price
                Return price
            Else
                totPrice3 += price
                Return totPrice3 / prevPrices3.Count
            End If
        Else
            Dim k As Decimal
            If My.Settings.simpleMovingAverage = False Then
                k = 2 / (maxMovingAvg + 1)
                If prevEMA3 = -1 Then prevEMA3 = totPrice3 / maxMovingAvg
                prevEMA3 = (price * k) + (prevEMA3 * (1 - k))
            End If
            totPrice3 -= prevPrices3(0).price
            prevPrices3.Add(New ChartPrice1(price))
            prevPrices3.RemoveAt(0)
            totPrice3 += price
            If My.Settings.simpleMovingAverage = True Then
                Return totPrice3 / maxMovingAvg
            Else
                Return prevEMA3
            End If
        End If
    End Function

    ''' <summary>
    ''' The first price after a candle is created sets its open, high, low, open matched amount and
    ''' open time. Later prices only widen the high and low.
    ''' </summary>
    Private Sub updateCandle(price As Decimal, matchedAmount As Decimal, tme As Date)
        Dim myCandleIndex As Integer = candles.Count - 1
        If Not candles(myCandleIndex).opened Then
            candles(myCandleIndex).opened = True
            candles(myCandleIndex).openPrice = price
            candles(myCandleIndex).lowPrice = price
            candles(myCandleIndex).hiPrice = price
            candles(myCandleIndex).openMatchedAmount = matchedAmount
            candles(myCandleIndex).openTime = tme
        Else
            If price > candles(myCandleIndex).HiPrice Then candles(myCandleIndex).HiPrice = price
            If price < candles(myCandleIndex).lowprice Then candles(myCandleIndex).lowPrice = price
        End If
        ' Closes the candle once the tick's time is at least candlePeriod - 1 seconds after the
        ' open. With candlePeriod = 60, a tick 59 seconds after the open closes it and becomes the
        ' close price.
        If CInt(DateDiff(DateInterval.Second, candles(myCandleIndex).openTime, tme)) >= candlePeriod - 1 Then
            newCandle(price, matchedAmount, tme)
        End If
        ' Caps candles at the number that fit in the window plus the open one: 7200 / 60 gives
        ' 120, so at most 121 are kept.
        If candles.Count > Int(maxSeconds / candlePeriod) + 1 Then candles.RemoveAt(0)
    End Sub

    ''' <summary>
    ''' Fills the closing fields of the current candle, appends a new empty candle, then works out
    ''' that closed candle's Bollinger bands and MACD values. Any exception is caught and dropped,
    ''' so the remaining steps for that candle are skipped.
    ''' </summary>
    Private Sub newCandle(price As Decimal, matchedAmount As Decimal, tme As Date)
        Dim myCandleIndex As Integer
        Dim i As Integer
        Dim iMax As Integer
        Dim imp As Decimal
        Dim tot As Decimal

        Try

            myCandleIndex = candles.Count - 1
            candles(myCandleIndex).closePrice = price
            candles(myCandleIndex).closeMatchedAmount = matchedAmount
            candles(myCandleIndex).volume = matchedAmount - candles(myCandleIndex).openMatchedAmount
            candles(myCandleIndex).closeTime = tme
            candles.Add(New Candle())

            iMax = My.Settings.bollingerPeriod

            totPrice4 += candles(myCandleIndex).closePrice
            prevPrices4.Add(New ChartPrice1(candles(myCandleIndex).closePrice))

            ' After the append, candles.Count - 1 is the number of closed candles. Until that
            ' reaches bollingerPeriod, the average stays 0 and the bands are left unset.
            If candles.Count - 1 < iMax Then
                candles(myCandleIndex).movingAverage = 0D
            Else
                If prevPrices4.Count > iMax Then
                    totPrice4 -= prevPrices4(0).price
                    prevPrices4.RemoveAt(0)
                End If
                ' The mean is rounded to 2 places before the deviations are taken from it.
                candles(myCandleIndex).movingAverage = Math.Round(totPrice4 / iMax, 2)


                For i = 0 To iMax - 1
                    imp = prevPrices4(i).price - candles(myCandleIndex).movingAverage
                    tot += imp * imp
                Next

                ' Population standard deviation, dividing by iMax rather than iMax - 1; for
                ' example, closes 1, 2, 3 give a mean of 2 and sqrt(2/3), which rounds to 0.82.
                Dim st As Decimal = Math.Round(Math.Sqrt(tot / iMax), 2)

                candles(myCandleIndex).bollUpper = Math.Round(candles(myCandleIndex).movingAverage + (st * My.Settings.bollingerStdDevs), 2)
                candles(myCandleIndex).bollLower = Math.Round(candles(myCandleIndex).movingAverage - (st * My.Settings.bollingerStdDevs), 2)

            End If

            ' Fast and slow must be set before calcCandleMacdEma, because that routine reads both
            ' from the same candle.
            calcCandleMacdEmaSlow(candles(myCandleIndex))
            calcCandleMacdEmaFast(candles(myCandleIndex))
            calcCandleMacdEma(candles(myCandleIndex))

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' k always uses the full macdSlow period. When the window is shorter, the divisor falls to the
    ''' count, so the very first call seeds the EMA with the first close itself. After that, each
    ''' closed candle updates the EMA.
    ''' </summary>
    Private Sub calcCandleMacdEmaSlow(cndle As Candle)
        Dim emaPeriods As Integer = My.Settings.macdSlow
        Dim k As Decimal

        totPrice5 += cndle.closePrice
        prevPrices5.Add(New ChartPrice1(cndle.closePrice))
        If prevPrices5.Count > emaPeriods Then
            totPrice5 -= prevPrices5(0).price
            prevPrices5.RemoveAt(0)
        End If

        k = 2 / (emaPeriods + 1)

        If prevPrices5.Count < emaPeriods Then
            emaPeriods = prevPrices5.Count
        End If

        If prevEMA4 = -1 Then
            prevEMA4 = totPrice5 / emaPeriods
        Else
            prevEMA4 = (cndle.closePrice * k) + (prevEMA4 * (1 - k))
        End If

        cndle.macdEMASlow = Math.Round(prevEMA4, 4, MidpointRounding.AwayFromZero)
    End Sub

    ''' <summary>
    ''' Same as the slow EMA but over macdFast candles, storing into macdEMAFast.
    ''' </summary>
    Private Sub calcCandleMacdEmaFast(cndle As Candle)
        Dim emaPeriods As Integer = My.Settings.macdFast
        Dim k As Decimal

        totPrice6 += cndle.closePrice
        prevPrices6.Add(New ChartPrice1(cndle.closePrice))
        If prevPrices6.Count > emaPeriods Then
            totPrice6 -= prevPrices6(0).price
            prevPrices6.RemoveAt(0)
        End If

        k = 2 / (emaPeriods + 1)

        If prevPrices6.Count < emaPeriods Then
            emaPeriods = prevPrices6.Count
        End If

        If prevEMA5 = -1 Then
            prevEMA5 = totPrice6 / emaPeriods
        Else
            prevEMA5 = (cndle.closePrice * k) + (prevEMA5 * (1 - k))
        End If

        cndle.macdEMAFast = Math.Round(prevEMA5, 4, MidpointRounding.AwayFromZero)
    End Sub

    ''' <summary>
    ''' The MACD line, fast minus slow, is fed into an EMA over macdSmooth candles, seeded the same
    ''' way from its first value.
    ''' </summary>
    Private Sub calcCandleMacdEma(cndle As Candle)
        Dim emaPeriods As Integer = My.Settings.macdSmooth
        Dim price As Decimal
        Dim k As Decimal

        price = cndle.macdEMAFast - cndle.macdEMASlow

        totPrice7 += price
        prevPrices7.Add(New ChartPrice1(price))
        If prevPrices7.Count > emaPeriods Then
            totPrice7 -= prevPrices7(0).price
            prevPrices7.RemoveAt(0)
        End If

        k = 2 / (emaPeriods + 1)

        If prevPrices7.Count < emaPeriods Then
            emaPeriods = prevPrices7.Count
        End If

        If prevEMA6 = -1 Then
            prevEMA6 = totPrice7 / emaPeriods
        Else
            prevEMA6 = (price * k) + (prevEMA6 * (1 - k))
        End If

        cndle.macdEMA = Math.Round(prevEMA6, 4, MidpointRounding.AwayFromZero)

    End Sub

    ''' <summary>
    ''' Copies the stored points out, resets every window, total, EMA seed, extreme and candle to
    ''' the constructor's values, then replays each point through Add. Averages and candles are
    ''' rebuilt under the current settings using the points' own recorded times. Any exception stops
    ''' the replay partway and is dropped.
    ''' </summary>
    Private Sub recalcAll()
        Dim i As Integer
        ' With an empty list this declares params(-1), which is a zero-length array, so the replay
        ' loop does nothing.
        Dim params(Me.Count - 1) As Object

        Try

            Me.CopyTo(params)
            Me.Clear()

            candlePeriod = My.Settings.candlePeriod

            For i = 0 To candles.Count - 1
                candles(i) = Nothing
            Next
            candles.Clear()

            prevPrices1.Clear()
            prevPrices2.Clear()
            prevPrices3.Clear()
            prevPrices4.Clear()
            prevPrices5.Clear()
            prevPrices6.Clear()
            prevPrices7.Clear()

            totPrice1 = 0
            totPrice2 = 0
            totPrice3 = 0
            totPrice4 = 0
            totPrice5 = 0
            totPrice6 = 0
            totPrice7 = 0

            prevEMA1 = -1
            prevEMA2 = -1
            prevEMA3 = -1
            prevEMA4 = -1
            prevEMA5 = -1
            prevEMA6 = -1

            maxPrice = 0
            minprice = 1001
            minVolume = 0
            maxVolume = 0

            ' Restores the always-present open candle before the replay.
            candles.Add(New Candle())

            For i = 0 To params.Length - 1
                Me.Add(params(i))
            Next

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Removes the handler from the shared options event, which drops the event's reference to this
    ''' instance. It then empties every indicator window and the candle list.
    ''' </summary>
    Public Sub dispose()
        RemoveHandler ChartOptions.chartOptionsChanged, AddressOf recalcAll
        Dim i As Integer
        For i = 0 To prevPrices1.Count - 1
            prevPrices1(i) = Nothing
        Next
        prevPrices1.Clear()
        For i = 0 To prevPrices2.Count - 1
            prevPrices2(i) = Nothing
        Next
        prevPrices2.Clear()
        For i = 0 To prevPrices3.Count - 1
            prevPrices3(i) = Nothing
        Next
        prevPrices3.Clear()
        For i = 0 To prevPrices4.Count - 1
            prevPrices4(i) = Nothing
        Next
        prevPrices4.Clear()
        For i = 0 To prevPrices5.Count - 1
            prevPrices5(i) = Nothing
        Next
        prevPrices5.Clear()
        For i = 0 To prevPrices6.Count - 1
            prevPrices6(i) = Nothing
        Next
        prevPrices6.Clear()
        For i = 0 To prevPrices7.Count - 1
            prevPrices7(i) = Nothing
        Next
        prevPrices7.Clear()
        For i = 0 To candles.Count - 1
            candles(i) = Nothing
        Next
        candles.Clear()
    End Sub

End Class
