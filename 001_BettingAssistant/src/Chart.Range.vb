Partial Public Class Chart
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Narrows minPrice and maxPrice, which the caller has set to the whole history's range, to
    ''' what the chart shows: the samples from firstRecordedTime up to the newest one shown, offset
    ''' samples back from the end. rangeType 0 reads the price samples (and the moving averages when
    ''' they are shown; on the overview chart every selection's samples), 1 and 2 the highs and lows
    ''' of the candles in the window, and 3 the candles with their Bollinger bands. With nothing in
    ''' the window the caller's range stays.
    ''' </summary>
    Private Sub getRange(ByVal firstRecordedTime As Date, ByVal rangeType As Integer)
        Try
            Dim lastShown As Integer = priceHistory(idx).Count - 1 - offset
            If lastShown < 0 Then Exit Sub
            Dim lastTime As Date = priceHistory(idx)(lastShown).recordedTime
            Dim found As Boolean = False
            Dim lo As Decimal
            Dim hi As Decimal

            If rangeType = 0 Then
                Dim first As Integer = 0
                Dim last As Integer = 0
                If graphType = ChartTypeEnum.marketOverview Then last = priceHistory.Length - 1 Else first = idx : last = idx
                For h As Integer = first To last
                    Dim i As Integer = lastShown
                    ' The overview reads every selection at the same index, as getPlotPoints does.
                    If i > priceHistory(h).Count - 1 Then i = priceHistory(h).Count - 1
                    Do While i >= 0
                        Dim p As chartPrice = priceHistory(h)(i)
                        If p.recordedTime < firstRecordedTime Then Exit Do
                        widenRange(p.price, found, lo, hi)
                        If showMovingAverage Then
                            widenRange(p.avgPriceShortTerm, found, lo, hi)
                            widenRange(p.avgPriceMediumTerm, found, lo, hi)
                            widenRange(p.avgPriceLongTerm, found, lo, hi)
                        End If
                        i -= 1
                    Loop
                Next
            Else
                ' The drawing loops leave out the last candle, so it is left out here too.
                For count As Integer = 0 To priceHistory(idx).candles.Count - 2
                    Dim c As Candle = priceHistory(idx).candles(count)
                    If c.closeTime >= firstRecordedTime And c.openTime <= lastTime Then
                        widenRange(c.lowPrice, found, lo, hi)
                        widenRange(c.hiPrice, found, lo, hi)
                        If rangeType = 3 Then
                            widenRange(c.bollLower, found, lo, hi)
                            widenRange(c.bollUpper, found, lo, hi)
                        End If
                    End If
                Next
            End If

            If found Then
                minPrice = lo
                maxPrice = hi
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Narrows minVolume and maxVolume to the volume panel's window from firstRecordedTime. With
    ''' fromCandles each candle's volume counts; otherwise the step volumes the volume line plots
    ''' (the matched amount less the one timeStep samples earlier).
    ''' </summary>
    Private Sub getVolumeRange(ByVal firstRecordedTime As Date, ByVal fromCandles As Boolean)
        Try
            Dim lastShown As Integer = priceHistory(idx).Count - 1 - offset
            If lastShown < 0 Then Exit Sub
            Dim lastTime As Date = priceHistory(idx)(lastShown).recordedTime
            Dim found As Boolean = False
            Dim lo As Decimal
            Dim hi As Decimal

            If fromCandles Then
                For count As Integer = 0 To priceHistory(idx).candles.Count - 2
                    Dim c As Candle = priceHistory(idx).candles(count)
                    If c.closeTime >= firstRecordedTime And c.openTime <= lastTime Then
                        widenRange(c.volume, found, lo, hi)
                    End If
                Next
            Else
                Dim stepSize As Integer = timeStep
                If stepSize < 1 Then stepSize = 1
                Dim i As Integer = lastShown
                Do While i >= 0
                    If priceHistory(idx)(i).recordedTime < firstRecordedTime Then Exit Do
                    If i - stepSize >= 0 Then
                        widenRange(priceHistory(idx)(i).matchedAmount - priceHistory(idx)(i - stepSize).matchedAmount, found, lo, hi)
                    Else
                        widenRange(0D, found, lo, hi)
                    End If
                    i -= 1
                Loop
            End If

            If found Then
                minVolume = lo
                maxVolume = hi
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Shared Sub widenRange(ByVal v As Decimal, ByRef found As Boolean, ByRef lo As Decimal, ByRef hi As Decimal)
        If Not found Then
            lo = v
            hi = v
            found = True
        Else
            If v < lo Then lo = v
            If v > hi Then hi = v
        End If
    End Sub

End Class
