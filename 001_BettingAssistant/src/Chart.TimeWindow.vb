' Works out the time window the chart shows, from the first and last times recorded in tb, the
' chartScale setting and the horizontal scroll bar, and hands it back through the ByRef arguments.
' Beside them it sets the shared fields offset, timeStep and scrollPos and the scroll bar's
' Maximum and Value. When autoScrll is on, the window stays pinned to the latest data. When it is
' off, the window is moved back by the scroll position, and findOffset is given the new end time.
Partial Public Class Chart
    Inherits System.Windows.Forms.UserControl

    Public Sub getTimeInc(ByRef tme As DateTime, ByRef timeInc As Integer, ByRef firstRecordedTime As Date, ByRef lastRecordedTime As Date, ByRef priceCount As Integer, ByVal chartWidth As Integer)

        Try
            firstRecordedTime = tb.firstRecordedTime
            lastRecordedTime = tb.lastRecordedTime
            ' Rebuilding the DateTime from its parts drops any milliseconds, so the window edges
            ' fall on whole seconds.
            tme = New DateTime(lastRecordedTime.Year, lastRecordedTime.Month, lastRecordedTime.Day, lastRecordedTime.Hour, lastRecordedTime.Minute, lastRecordedTime.Second)

            ' timeFrame first holds the whole recorded span in seconds; it is used to size the
            ' scroll bar before it is reused for the visible span.
            Dim timeFrame As Integer = DateDiff(DateInterval.Second, tb.firstRecordedTime, lastRecordedTime)

            If chartScale <> "Fit all" Then
                ' Each case moves the start back from the last time by the scale's length and
                ' clamps it at the first recorded time. priceCount becomes the visible width in
                ' seconds. For example, "5 minutes" over 120 s of data clamps to the data start
                ' and gives 120. A scale text not listed here leaves priceCount as the caller
                ' passed it.
                Select Case chartScale
                    Case "1 minute"
                        firstRecordedTime = DateAdd(DateInterval.Second, -60, tme)
                        If firstRecordedTime < tb.firstRecordedTime Then firstRecordedTime = tb.firstRecordedTime
                        priceCount = DateDiff(DateInterval.Second, firstRecordedTime, tb.lastRecordedTime)
                    Case "2 minutes"
                        firstRecordedTime = DateAdd(DateInterval.Second, -60 * 2, tme)
                        If firstRecordedTime < tb.firstRecordedTime Then firstRecordedTime = tb.firstRecordedTime
                        priceCount = DateDiff(DateInterval.Second, firstRecordedTime, tb.lastRecordedTime)
                    Case "5 minutes"
                        firstRecordedTime = DateAdd(DateInterval.Second, -60 * 5, tme)
                        If firstRecordedTime < tb.firstRecordedTime Then firstRecordedTime = tb.firstRecordedTime
                        priceCount = DateDiff(DateInterval.Second, firstRecordedTime, tb.lastRecordedTime)
                    Case "10 minutes"
                        firstRecordedTime = DateAdd(DateInterval.Second, -60 * 10, tme)
                        If firstRecordedTime < tb.firstRecordedTime Then firstRecordedTime = tb.firstRecordedTime
                        priceCount = DateDiff(DateInterval.Second, firstRecordedTime, tb.lastRecordedTime)
                    Case "20 minutes"
                        firstRecordedTime = DateAdd(DateInterval.Second, -60 * 20, tme)
                        If firstRecordedTime < tb.firstRecordedTime Then firstRecordedTime = tb.firstRecordedTime
                        priceCount = DateDiff(DateInterval.Second, firstRecordedTime, tb.lastRecordedTime)
                    Case "30 minutes"
                        firstRecordedTime = DateAdd(DateInterval.Second, -60 * 30, tme)
                        If firstRecordedTime < tb.firstRecordedTime Then firstRecordedTime = tb.firstRecordedTime
                        priceCount = DateDiff(DateInterval.Second, firstRecordedTime, tb.lastRecordedTime)
                    Case "1 hour"
                        firstRecordedTime = DateAdd(DateInterval.Second, -60 * 60, tme)
                        If firstRecordedTime < tb.firstRecordedTime Then firstRecordedTime = tb.firstRecordedTime
                        priceCount = DateDiff(DateInterval.Second, firstRecordedTime, tb.lastRecordedTime)
                    Case "2 hours"
                        firstRecordedTime = DateAdd(DateInterval.Second, -60 * 60 * 2, tme)
                        If firstRecordedTime < tb.firstRecordedTime Then firstRecordedTime = tb.firstRecordedTime
                        priceCount = DateDiff(DateInterval.Second, firstRecordedTime, tb.lastRecordedTime)
                    Case "5 hours"
                        firstRecordedTime = DateAdd(DateInterval.Second, -60 * 60 * 5, tme)
                        If firstRecordedTime < tb.firstRecordedTime Then firstRecordedTime = tb.firstRecordedTime
                        priceCount = DateDiff(DateInterval.Second, firstRecordedTime, tb.lastRecordedTime)
                    Case "10 hours"
                        firstRecordedTime = DateAdd(DateInterval.Second, -60 * 60 * 10, tme)
                        If firstRecordedTime < tb.firstRecordedTime Then firstRecordedTime = tb.firstRecordedTime
                        priceCount = DateDiff(DateInterval.Second, firstRecordedTime, tb.lastRecordedTime)
                    Case "24 hours"
                        firstRecordedTime = DateAdd(DateInterval.Second, -60 * 60 * 24, tme)
                        If firstRecordedTime < tb.firstRecordedTime Then firstRecordedTime = tb.firstRecordedTime
                        priceCount = DateDiff(DateInterval.Second, firstRecordedTime, tb.lastRecordedTime)
                End Select
                ' The scroll range covers the seconds outside the window. For example, 1000 s
                ' recorded with a 300 s window gives a Maximum of 700.
                HScrollBar1.Maximum = timeFrame - priceCount
                If autoScrll = False And HScrollBar1.Value < HScrollBar1.Maximum Then
                    ' Both edges are shifted back by the same amount, so the window keeps its
                    ' width. With Maximum 700 and scrollPos 500, the window moves 200 s earlier.
                    firstRecordedTime = DateAdd(DateInterval.Second, -(HScrollBar1.Maximum - scrollPos), firstRecordedTime)
                    lastRecordedTime = DateAdd(DateInterval.Second, -(HScrollBar1.Maximum - scrollPos), lastRecordedTime)
                    offset = findOffset(lastRecordedTime)
                Else
                    offset = 0
                End If

                tme = New DateTime(lastRecordedTime.Year, lastRecordedTime.Month, lastRecordedTime.Day, lastRecordedTime.Hour, lastRecordedTime.Minute, lastRecordedTime.Second)
                ' Under auto-scroll the thumb is parked at the right end, so the next call takes
                ' the Else branch again.
                If autoScrll = True Then scrollPos = HScrollBar1.Maximum
                HScrollBar1.Value = scrollPos
            Else
                ' "Fit all" shows the whole recording with no offset and leaves the scroll bar
                ' untouched.
                firstRecordedTime = tb.firstRecordedTime
                priceCount = 0
                offset = 0
            End If

            ' From here timeFrame is the visible span, after any clamping or scroll shift.
            timeFrame = DateDiff(DateInterval.Second, firstRecordedTime, lastRecordedTime)
            ' Int floors the result, giving five labelled increments across the span. For example,
            ' 300 s gives 60, and spans under 5 s are raised to 1.
            timeInc = Int(timeFrame / 5)
            If timeInc < 1 Then timeInc = 1
            ' Ranges are tested in order, so 120 matches the 61 To 120 case first. A span over
            ' 36000 s, or a negative one, falls to 240.
            Select Case timeFrame
                Case 0 To 60
                    timeStep = 1
                Case 61 To 120
                    timeStep = 1
                Case 120 To 300
                    timeStep = 1
                Case 301 To 600
                    timeStep = 2
                Case 601 To 1200
                    timeStep = 5
                Case 1201 To 1800
                    timeStep = 10
                Case 1801 To 3600
                    timeStep = 20
                Case 3601 To 7200
                    timeStep = 30
                Case 7201 To 18000
                    timeStep = 60
                Case 18001 To 36000
                    timeStep = 120
                Case Else
                    timeStep = 240
            End Select

        Catch ex As Exception
            ' A bare Throw rethrows with the original stack trace, so callers see where the
            ' failure arose.
            Throw
        End Try

    End Sub
End Class
