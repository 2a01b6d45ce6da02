' Draws a live line chart of request response times from a ResponseTimesData onto PictureBox1, and
' repaints it once a second from a timer as well as on resize and scroll. Each paint runs
' getTimeInc, getRange, getPlotPoints and then drawAxis, in that order, before the lines are
' drawn. getTimeInc picks the visible time window, the label spacing and the record sampling step.
' getRange finds the vertical range of the sampled records, and getPlotPoints turns those records
' into pixel arrays held in fields. setChartType must supply the data, chart type and tab page
' first; until then nothing is plotted. The scroll bar and autoScrll decide whether the window
' follows the newest record or stays at a scrolled position, and a right-click menu exports
' records to a semicolon-separated text file.
Imports System.Drawing.Drawing2D

Public Class ResponseTimesChart
    ''' <summary>
    ''' Width of the visible time window; getTimeInc matches this text exactly against its scale
    ''' names, and "Fit all" shows the whole history.
    ''' </summary>
    Dim chartScale As String = "1 minute"
    ''' <summary>
    ''' When True the window follows the newest record and the scroll bar is pinned to its Maximum;
    ''' HScrollBar1_Scroll clears it when the bar is moved away from Maximum.
    ''' </summary>
    Dim autoScrll As Boolean = True

    Dim scrollPos As Integer
    ''' <summary>
    ''' Index of the newest record to plot, or -1 to start from the last record; set by getTimeInc
    ''' and read by getRange and getPlotPoints.
    ''' </summary>
    Dim offset As Integer
    Dim offsetScroll As Integer
    ''' <summary>
    ''' Sampling stride through the records, chosen in getTimeInc from the window length so that
    ''' long windows plot only every Nth record.
    ''' </summary>
    Dim timeStep As Integer

    Dim firstRecordedTime As Date
    Dim lastRecordedTime As Date
    ''' <summary>
    ''' Window bounds for a scrolled view, kept between paints so that timer refreshes reuse them
    ''' until the scroll position changes.
    ''' </summary>
    Dim firstRecordedTimeScroll As Date
    Dim lastRecordedTimeScroll As Date

    ''' <summary>
    ''' Vertical range in milliseconds used by getPlotPoints and drawAxis; recalculated on each
    ''' paint.
    ''' </summary>
    Dim minRespTime As Integer
    Dim maxRespTime As Integer

    Dim points As Integer
    ''' <summary>
    ''' Pixel arrays built by getPlotPoints and drawn by drawChart; index 0 holds the newest plotted
    ''' record and later indices step back in time. timeOutPoints differs: it leaves index 0 empty
    ''' and keeps its dots from index 1 on.
    ''' </summary>
    Dim respPoints(0) As PointF
    Dim timeOutPoints(0) As PointF
    Dim timeOutSettingPoints(0) As PointF
    Dim actualRefreshPoints(0) As PointF
    Dim actualRefreshRespPoints(0) As PointF
    Dim lastRespTimeDisplayed As Integer

    Dim WithEvents updateTimer As New Timer

    Dim respData As ResponseTimesData
    Dim chartType As ResponseTimesData.reqType

    Dim tb As betfairTabPage
    ''' <summary>
    ''' Starts at -1 so the first scrolled paint always computes a window.
    ''' </summary>
    Dim prevScrollPos As Integer = -1
    Dim WithEvents popupMenu As New ContextMenu

    ''' <summary>
    ''' Pixel margins between the picture box edges and the axis lines drawn by drawAxis.
    ''' </summary>
    Const rightBorder As Integer = 40
    Const leftBorder As Integer = 45
    Const topBorder As Integer = 10
    Const bottomBorder As Integer = 15

    Public Sub setChartType(ByVal chartType_ As ResponseTimesData.reqType,
                            ByVal respData_ As ResponseTimesData,
                            ByVal tb_ As betfairTabPage)
        ' Detach from the previous tab page before attaching, so repeated calls never leave a
        ' stale or duplicate marketLoaded handler.
        If Not IsNothing(tb) Then
            RemoveHandler tb.marketLoaded, AddressOf marketLoaded
        End If
        tb = tb_
        If Not IsNothing(tb) Then
            AddHandler tb.marketLoaded, AddressOf marketLoaded
        End If
        ' The menu is rebuilt on every call so items don't pile up; the all-tabs export is added
        ' only for the per-market chart.
        popupMenu.MenuItems.Clear()
        popupMenu.MenuItems.Add("Export data to file", AddressOf exportData)
        chartType = chartType_
        Select Case chartType
            Case ResponseTimesData.reqType.prices
                Me.Text = "Prices Response Times (ms)"
            Case ResponseTimesData.reqType.bets
                Me.Text = "Bets Response Times (ms)"
            Case ResponseTimesData.reqType.specificMarketPrices
                ' Requires tb to be set, since the title includes its current market.
                Me.Text = "Actual Refresh History: " & tb.currentMarket & " (ms)"
                popupMenu.MenuItems.Add("Export data for all tabs to file", AddressOf exportDataAllTabs)
        End Select
        respData = respData_
        PictureBox1.Refresh()
    End Sub

    Private Sub marketLoaded()
        ' Keeps the title in step when the watched tab page loads another market.
        Me.Text = "Actual Refresh History: " & tb.currentMarket & " (ms)"
    End Sub

    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        ' Only a right click opens the export menu, at the click location.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            showChartPopUpMenu(Me, e)
        End If
    End Sub

    Private Sub PictureBox1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        ' Favours drawing speed over anti-aliasing, since the chart is repainted every second.
        e.Graphics.SmoothingMode = SmoothingMode.HighSpeed
        drawChart(e.Graphics, PictureBox1.ClientRectangle)
    End Sub

    Private Sub drawChart(ByVal g As Graphics, ByVal clipRectangle As Rectangle)
        Try
            Dim timeInc As Integer
            Dim tme As Date
            Dim firstRecordedTime As Date
            Dim lastRecordedTime As Date
            Dim priceCount As Long
            ' Width minus 90 is the plotting width between the 50 pixel left offset and the right
            ' border. getTimeInc also sets offset and timeStep, which the later calls read.
            getTimeInc(tme, timeInc, firstRecordedTime, lastRecordedTime, priceCount, clipRectangle.Width - 90)

            ' timeInc is at least 1 whenever getTimeInc completes, so 0 means it failed, for
            ' instance before setChartType has supplied data.
            If timeInc = 0 Then
                Exit Sub
            End If

            ' Pixels per millisecond. Example: a 1 minute window on a 690 pixel wide box gives 600
            ' / 60000 = 0.01, so each second spans 10 pixels.
            Dim xFactor As Decimal = (clipRectangle.Width - 90) / msecsDiff(firstRecordedTime, lastRecordedTime)
            ' The data's overall extremes are loaded first, but getRange replaces them with those
            ' of the records inside the window.
            minRespTime = respData.minRespTime
            maxRespTime = respData.maxRespTime
            getRange(firstRecordedTime)

            ' A flat range would make respDiff zero. Widening it keeps yFactor finite: all values
            ' at 250 give a 240 to 260 axis, and all zeros give 0 to 10.
            If maxRespTime = minRespTime Then
                If maxRespTime = 0 Then
                    minRespTime = 0
                    maxRespTime = 10
                Else
                    minRespTime -= 10
                    maxRespTime += 10
                End If
            End If
            Dim respDiff As Integer = maxRespTime - minRespTime

            ' Pixels per millisecond of response time over the height less 30 pixels of margin;
            ' for example a height of 330 and a range of 100 to 600 give 300 / 500 = 0.6.
            Dim yFactor As Decimal = (clipRectangle.Height - 30) / respDiff
            getPlotPoints(clipRectangle, xFactor, yFactor, firstRecordedTime, priceCount, 0)
            drawAxis(g, clipRectangle, xFactor, yFactor, firstRecordedTime, timeInc, tme, respDiff, 0)

            ' Prices and bets charts show the timeout setting in blue; the per-market chart
            ' instead shows actual refresh times in blue and total response times in cyan. The
            ' green response line is drawn for every type.
            If chartType = ResponseTimesData.reqType.prices Or chartType = ResponseTimesData.reqType.bets Then
                g.DrawLines(Pens.Blue, timeOutSettingPoints)
            End If
            g.DrawLines(Pens.Green, respPoints)
            If chartType = ResponseTimesData.reqType.specificMarketPrices Then
                g.DrawLines(Pens.Cyan, actualRefreshRespPoints)
                g.DrawLines(Pens.Blue, actualRefreshPoints)
            End If

            Dim ind As Integer
            ' Index 0 of timeOutPoints is never filled, so a length of 1 means there are no
            ' timeouts in the window.
            If timeOutPoints.Length > 1 Then
                For ind = 1 To timeOutPoints.Length - 1
                    Dim pnt As PointF = timeOutPoints(ind)
                    g.FillEllipse(Brushes.Red, pnt.X - 5, pnt.Y - 5, 10, 10)
                Next
            End If
        Catch ex As Exception
            ' Any drawing failure is logged against the tab page and the paint stops, leaving
            ' whatever was already drawn.
            logDiagnostic(tb, ex.ToString, Nothing)
        End Try
    End Sub

    Private Function msecsDiff(ByVal startTime As DateTime, ByVal endTime As DateTime) As Long
        ' Negative when endTime is before startTime; the Double total is converted to a Long on
        ' return.
        Return endTime.Subtract(startTime).TotalMilliseconds
    End Function

    ''' <summary>
    ''' Finds the minimum and maximum of the values that getPlotPoints will plot, walking back from
    ''' offset over the same sampled records, so the vertical axis fits the visible window.
    ''' </summary>
    Private Sub getRange(ByVal firstRecordedTime As DateTime)

        Dim ind As Integer
        Dim firstPoint As Boolean = True
        points = 0

        ' -1 means start at the newest record.
        If offset = -1 Then
            ind = respData.responseTimes.Count - 1
        Else
            ind = offset
        End If

        Dim tme As Date = respData.responseTimes.Item(ind).reqTime
        Dim stopLoop As Boolean = False

        ' Seed values that any real record replaces: max starts at 0 and min at 100000 ms.
        maxRespTime = 0
        minRespTime = 100000

        Do
            ' Only records inside the window count. Depending on chart type, the timeout or the
            ' actual refresh value also joins the range, so those lines stay on screen.
            If firstRecordedTime <= respData.responseTimes.Item(ind).reqTime Then
            If respData.responseTimes.Item(ind).responseTime > maxRespTime Then
                maxRespTime = respData.responseTimes.Item(ind).responseTime
            End If
            If respData.responseTimes.Item(ind).responseTime < minRespTime Then
                minRespTime = respData.responseTimes.Item(ind).responseTime
            End If
            If chartType = ResponseTimesData.reqType.prices Or chartType = ResponseTimesData.reqType.bets Then
                If respData.responseTimes.Item(ind).timeout > maxRespTime Then
                    maxRespTime = respData.responseTimes.Item(ind).timeout
                End If
                If respData.responseTimes.Item(ind).timeout < minRespTime Then
                    minRespTime = respData.responseTimes.Item(ind).timeout
                End If
            End If
            If chartType = ResponseTimesData.reqType.specificMarketPrices Then
                If respData.responseTimes.Item(ind).actualRefreshTime > maxRespTime Then
                    maxRespTime = respData.responseTimes.Item(ind).actualRefreshTime
                End If
                If respData.responseTimes.Item(ind).actualRefreshTime < minRespTime Then
                    minRespTime = respData.responseTimes.Item(ind).actualRefreshTime
                End If
            End If
            End If


            If firstRecordedTime <= respData.responseTimes.Item(ind).reqTime Then
                If Not firstPoint Then
                    points += 1
                Else
                    ' After the newest record, the index is rounded down to a multiple of timeStep
                    ' so later samples land on fixed record positions across repaints. Example:
                    ' timeStep 5 starting at 23 visits 23, then 15, 10, 5 and 0.
                    While ind Mod timeStep <> 0
                        ind -= 1
                    End While
                End If
                firstPoint = False
            Else
                ' Records are walked from newest to oldest, and the first one older than the
                ' window ends the walk.
                stopLoop = True
            End If
            ind -= timeStep
            If ind < 0 Then
                stopLoop = True
            End If
        Loop Until stopLoop

        ' Timeout or refresh values below zero would pull the axis negative, so the minimum is
        ' clamped at 0.
        If minRespTime < 0 Then
            minRespTime = 0
        End If
    End Sub

    ''' <summary>
    ''' Works out the visible window through its ByRef arguments. firstRecordedTime and
    ''' lastRecordedTime become the left and right edges, tme the right edge where time labels
    ''' start, timeInc the label spacing in seconds, and priceCount the milliseconds from the left
    ''' edge to the newest record. It also sets the offset and timeStep fields and moves the scroll
    ''' bar. Exceptions are swallowed, so timeInc can stay at the caller's 0.
    ''' </summary>
    Public Sub getTimeInc(ByRef tme As Date,
                        ByRef timeInc As Integer,
                        ByRef firstRecordedTime As Date,
                        ByRef lastRecordedTime As Date,
                        ByRef priceCount As Long,
                        ByVal chartWidth As Integer)

        Try

            firstRecordedTime = respData.firstRecordedTime
            lastRecordedTime = respData.lastRecordedTime
            ' By default the window ends at the newest record.
            tme = lastRecordedTime

            ' Span of the whole history, used below to scale scroll positions.
            Dim msDiff As Long = msecsDiff(firstRecordedTime, lastRecordedTime)
            If chartScale <> "Fit all" Then
                Dim ind As Integer
                Select Case chartScale
                    Case "1 minute"
                        ' Each scale moves the left edge back from the newest record by its
                        ' length, but never before the first recorded time, so a short history
                        ' fills the chart.
                        firstRecordedTime = tme.AddMilliseconds(-60000)
                        If firstRecordedTime < respData.firstRecordedTime Then
                            firstRecordedTime = respData.firstRecordedTime
                        End If
                    Case "2 minutes"
                        firstRecordedTime = DateAdd(DateInterval.Second, -120, tme)
                        If firstRecordedTime < respData.firstRecordedTime Then
                            firstRecordedTime = respData.firstRecordedTime
                        End If
                    Case "5 minutes"
                        firstRecordedTime = DateAdd(DateInterval.Second, -300, tme)
                        If firstRecordedTime < respData.firstRecordedTime Then
                            firstRecordedTime = respData.firstRecordedTime
                        End If
                    Case "10 minutes"
                        firstRecordedTime = DateAdd(DateInterval.Second, -600, tme)
                        If firstRecordedTime < respData.firstRecordedTime Then
                            firstRecordedTime = respData.firstRecordedTime
                        End If
                    Case "20 minutes"
                        firstRecordedTime = DateAdd(DateInterval.Second, -1200, tme)
                        If firstRecordedTime < respData.firstRecordedTime Then
                            firstRecordedTime = respData.firstRecordedTime
                        End If
                    Case "30 minutes"
                        firstRecordedTime = DateAdd(DateInterval.Second, -1800, tme)
                        If firstRecordedTime < respData.firstRecordedTime Then
                            firstRecordedTime = respData.firstRecordedTime
                        End If
                    Case "1 hour"
                        firstRecordedTime = DateAdd(DateInterval.Second, -3600, tme)
                        If firstRecordedTime < respData.firstRecordedTime Then
                            firstRecordedTime = respData.firstRecordedTime
                        End If
                    Case "2 hours"
                        firstRecordedTime = DateAdd(DateInterval.Second, -7200, tme)
                        If firstRecordedTime < respData.firstRecordedTime Then
                            firstRecordedTime = respData.firstRecordedTime
                        End If
                    Case "5 hours"
                        firstRecordedTime = DateAdd(DateInterval.Second, -18000, tme)
                        If firstRecordedTime < respData.firstRecordedTime Then
                            firstRecordedTime = respData.firstRecordedTime
                        End If
                    Case "10 hours"
                        firstRecordedTime = DateAdd(DateInterval.Second, -36000, tme)
                        If firstRecordedTime < respData.firstRecordedTime Then
                            firstRecordedTime = respData.firstRecordedTime
                        End If
                    Case "24 hours"
                        firstRecordedTime = DateAdd(DateInterval.Second, -86400, tme)
                        If firstRecordedTime < respData.firstRecordedTime Then
                            firstRecordedTime = respData.firstRecordedTime
                        End If
                End Select

                priceCount = msecsDiff(firstRecordedTime, respData.lastRecordedTime)

                ' A scrolled view is used only when auto-scroll is off and the bar is short of its
                ' Maximum; otherwise offset -1 makes the plot start at the newest record.
                If Not autoScrll And HScrollBar1.Value < HScrollBar1.Maximum Then
                    ' The window is recalculated only when the bar has moved, so timer repaints of
                    ' a scrolled chart keep showing the same period while new data arrives.
                    If HScrollBar1.Value <> prevScrollPos Then
                        ' Each scroll unit moves the right edge back by 1/100 of the whole
                        ' history. Example: a 200000 ms history, Maximum 100 and position 90 put
                        ' the right edge 10 × 2000 = 20000 ms before the newest record. The
                        ' scrolled window always spans one minute, whatever the scale.
                        lastRecordedTimeScroll = lastRecordedTime.AddMilliseconds(-((HScrollBar1.Maximum - scrollPos) * (msDiff / 100)))
                        firstRecordedTimeScroll = lastRecordedTimeScroll.AddMilliseconds(-60000)
                        ' findOffset counts the records newer than the right edge, so subtracting
                        ' that count from the last index gives the newest record at or before it.
                        ind = findOffset(lastRecordedTimeScroll)
                        offsetScroll = (respData.responseTimes.Count - 1) - ind
                        ' Near the start of the history the window is pinned to the first record
                        ' and extended forward by a minute, capped at the newest record.
                        If firstRecordedTimeScroll < respData.firstRecordedTime Then
                            firstRecordedTimeScroll = respData.firstRecordedTime
                            lastRecordedTimeScroll = firstRecordedTimeScroll.AddMilliseconds(60000)
                            If lastRecordedTimeScroll > respData.lastRecordedTime Then
                                lastRecordedTimeScroll = respData.lastRecordedTime
                            End If
                            ind = findOffset(lastRecordedTimeScroll)
                            offsetScroll = (respData.responseTimes.Count - 1) - ind
                        End If
                    End If
                    firstRecordedTime = firstRecordedTimeScroll
                    lastRecordedTime = lastRecordedTimeScroll
                    offset = offsetScroll
                    prevScrollPos = HScrollBar1.Value
                Else
                    offset = -1
                End If

                ' Time labels are laid out leftwards from the window's right edge.
                tme = lastRecordedTime
                ' With auto-scroll on, the bar is held at Maximum so the thumb shows the live end.
                If autoScrll Then
                    scrollPos = HScrollBar1.Maximum
                End If
                HScrollBar1.Value = scrollPos
            Else
                ' Fit all shows every record, starting from the newest.
                firstRecordedTime = respData.firstRecordedTime
                priceCount = 0
                offset = -1
            End If

            msDiff = msecsDiff(firstRecordedTime, lastRecordedTime)
            ' Aims for about five labels across the window, in whole seconds: a 60000 ms window
            ' gives 12000 / 1000 = 12 seconds, and windows under 5 seconds still get 1.
            timeInc = Int(msDiff / 5) / 1000
            If timeInc < 1 Then
                timeInc = 1
            End If

            ' Cases are tested in order, so each range effectively starts just above the previous
            ' upper bound. Up to 5 minutes every record is plotted, up to 10 minutes every 2nd,
            ' and beyond 10 hours every 240th. A negative span falls to Case Else.
            Select Case msDiff
                Case 0 To 60000
                    timeStep = 1
                Case 61 To 120000
                    timeStep = 1
                Case 120 To 300000
                    timeStep = 1
                Case 301 To 600000
                    timeStep = 2
                Case 601 To 1200000
                    timeStep = 5
                Case 1201 To 1800000
                    timeStep = 10
                Case 1801 To 3600000
                    timeStep = 20
                Case 3601 To 7200000
                    timeStep = 30
                Case 7201 To 18000000
                    timeStep = 60
                Case 18001 To 36000000
                    timeStep = 120
                Case Else
                    timeStep = 240
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Counts how many records, from the end of the list, have a request time later than dte. Any
    ''' exception during the walk makes it return 0.
    ''' </summary>
    Private Function findOffset(ByVal dte As Date) As Integer

        Dim ind As Integer
        Dim stopLoop As Boolean
        Dim offs As Integer = 0

        Try

            stopLoop = False
            ind = respData.responseTimes.Count - 1
            Do
                If respData.responseTimes.Item(ind).reqTime > dte Then
                    ind -= 1
                    offs += 1
                Else
                    stopLoop = True
                End If
            Loop Until stopLoop
            Return offs

        Catch ex As Exception
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Converts the sampled records in the window into pixel points. It fills respPoints and, by
    ''' chart type, either timeOutSettingPoints or the two actual refresh arrays, plus the red
    ''' timeout dots. It walks exactly like getRange, so it must run after getTimeInc has set offset
    ''' and timeStep, and after getRange has set minRespTime, from which every y position is
    ''' measured.
    ''' </summary>
    Private Sub getPlotPoints(ByVal clipRectangle As Rectangle,
                              ByVal xFactor As Decimal,
                              ByVal yFactor As Decimal,
                              ByVal firstRecordedTime As Date,
                              ByVal priceCount As Integer,
                              ByVal indHeight As Integer)
        Dim xPos As Decimal
        Dim yPos As Decimal
        Dim timeoutYPos As Integer
        Dim actualRefreshYPos As Decimal
        Dim actualRefreshRespYPos As Decimal
        Dim ind As Integer
        Dim firstPoint As Boolean = True
        points = 0
        Dim stopLoop As Boolean
        Dim msDiff As Long

        Dim timeOutCount As Integer = 0

        If offset <> -1 Then
            ind = offset
        Else
            ind = respData.responseTimes.Count - 1
        End If
        stopLoop = False

        ' Timeout dots are rebuilt on every paint; element 0 stays empty.
        ReDim timeOutPoints(0)

        Do
            If firstRecordedTime <= respData.responseTimes.Item(ind).reqTime Then
                msDiff = msecsDiff(firstRecordedTime, respData.responseTimes.Item(ind).reqTime)
                ' x is the time since the window's left edge scaled by xFactor, shifted 50 pixels
                ' right of the box edge to clear the left labels.
                xPos = Math.Round(clipRectangle.Left + (msDiff * xFactor) + 50, 0)
                ' y is measured up from 20 pixels above the bottom edge, so minRespTime sits on
                ' that baseline. Example: bottom 330, min 100, yFactor 0.6 and a 350 ms response
                ' give 330 − 150 − 20 = 160.
                yPos = clipRectangle.Bottom - ((respData.responseTimes.Item(ind).responseTime - minRespTime) * yFactor) - (20 + indHeight)
                If chartType = ResponseTimesData.reqType.prices Or chartType = ResponseTimesData.reqType.bets Then
                    timeoutYPos = clipRectangle.Bottom - ((respData.responseTimes.Item(ind).timeout - minRespTime) * yFactor) - (20 + indHeight)
                End If
                If chartType = ResponseTimesData.reqType.specificMarketPrices Then
                    actualRefreshYPos = clipRectangle.Bottom - ((respData.responseTimes.Item(ind).actualRefreshTime - minRespTime) * yFactor) - (20 + indHeight)
                    actualRefreshRespYPos = clipRectangle.Bottom - ((respData.responseTimes.Item(ind).actualRefreshTotalRespTime - minRespTime) * yFactor) - (20 + indHeight)
                End If
                ' A response time of 0 is treated as a timeout. A red dot is added at the timeout
                ' setting's height, and for prices and bets the response line also goes to that
                ' height instead of to zero.
                If respData.responseTimes.Item(ind).responseTime = 0 Then
                    timeOutCount += 1
                    ReDim Preserve timeOutPoints(timeOutCount)
                    timeOutPoints(timeOutCount) = New PointF(xPos, timeoutYPos)
                End If
                ' Later points are added one slot at a time, so the arrays end up one longer than
                ' the number of points after the first.
                If Not firstPoint Then
                    points = points + 1
                    ReDim Preserve respPoints(points)
                    respPoints(points) = New PointF(xPos, yPos)
                    If chartType = ResponseTimesData.reqType.prices Or chartType = ResponseTimesData.reqType.bets Then
                        ReDim Preserve timeOutSettingPoints(points)
                        timeOutSettingPoints(points) = New PointF(xPos, timeoutYPos)
                        If respData.responseTimes.Item(ind).responseTime = 0 Then
                            respPoints(points) = New PointF(xPos, timeoutYPos)
                        End If
                    End If
                    If chartType = ResponseTimesData.reqType.specificMarketPrices Then
                        ReDim Preserve actualRefreshPoints(points)
                        actualRefreshPoints(points) = New PointF(xPos, actualRefreshYPos)
                        ReDim Preserve actualRefreshRespPoints(points)
                        actualRefreshRespPoints(points) = New PointF(xPos, actualRefreshRespYPos)
                    End If
                Else
                    ' The newest plotted record supplies the value shown in the green tag on the
                    ' right axis; negative values show as 0.
                    lastRespTimeDisplayed = respData.responseTimes.Item(ind).responseTime
                    If lastRespTimeDisplayed < 0 Then
                        lastRespTimeDisplayed = 0
                    End If
                    respPoints(0) = New PointF(xPos, yPos)
                    If chartType = ResponseTimesData.reqType.prices Or chartType = ResponseTimesData.reqType.bets Then
                        timeOutSettingPoints(0) = New PointF(xPos, timeoutYPos)
                        If respData.responseTimes.Item(ind).responseTime = 0 Then
                            respPoints(points) = New PointF(xPos, timeoutYPos)
                        End If
                    End If
                    If chartType = ResponseTimesData.reqType.specificMarketPrices Then
                        actualRefreshPoints(0) = New PointF(xPos, actualRefreshYPos)
                        actualRefreshRespPoints(0) = New PointF(xPos, actualRefreshRespYPos)
                    End If
                    ' Same alignment as getRange, so the computed range covers exactly the plotted
                    ' records.
                    While ind Mod timeStep <> 0
                        ind -= 1
                    End While
                End If
                firstPoint = False
            Else
                stopLoop = True
            End If
            ind -= timeStep
            If ind < 0 Then
                stopLoop = True
            End If
        Loop Until stopLoop

    End Sub

    ''' <summary>
    ''' Draws the frame, the response time labels on both sides, the green tag for the newest value
    ''' and the time labels along the bottom. It uses the scales from drawChart and the minRespTime
    ''' and maxRespTime left by getRange.
    ''' </summary>
    Private Sub drawAxis(ByVal g As Graphics,
                         ByVal clipRectangle As Rectangle,
                         ByVal xFactor As Decimal,
                         ByVal yFactor As Decimal,
                         ByVal firstRecordedTime As Date,
                         ByVal timeInc As Integer,
                         ByVal tme As Date,
                         ByVal respDiff As Decimal,
                         ByVal indHeight As Integer)
        Dim incY As Decimal
        Dim respPos1 As Decimal
        Dim respPos2 As Decimal
        Dim respPos3 As Decimal

        Dim xPos As Decimal
        Dim prevXPos As Decimal
        Dim stringFormat As New System.Drawing.StringFormat()
        stringFormat.LineAlignment = StringAlignment.Center

        'Draw axes lines
        g.DrawLine(Pens.Black, clipRectangle.Left + leftBorder, clipRectangle.Bottom - bottomBorder, clipRectangle.Right - rightBorder, clipRectangle.Bottom - bottomBorder)
        g.DrawLine(Pens.Black, clipRectangle.Left + leftBorder, clipRectangle.Bottom - bottomBorder, clipRectangle.Left + leftBorder, clipRectangle.Top + topBorder)
        g.DrawLine(Pens.Black, clipRectangle.Right - rightBorder, clipRectangle.Bottom - bottomBorder, clipRectangle.Right - rightBorder, clipRectangle.Top + topBorder)

        'Draw response time/axes labels
        Dim tickRespTime As Decimal = minRespTime

        ' Any range of at least 0.1 ms gets ten steps, so incr is a tenth of the range truncated
        ' to hundredths. Example: 100 to 600 gives incr 50 and labels at 100, 150 and so on up to
        ' 600.
        If respDiff >= 0.1D Then
            incY = 10
        Else
            incY = respDiff / 0.01D
        End If
        Dim myPen As Pen = New Pen(ControlPaint.LightLight(Color.Black))
        myPen.DashStyle = Drawing2D.DashStyle.DashDot
        Dim incr As Decimal = respDiff / incY
        incr = Int(incr * 100) / 100
        If incr < 0.01 Then
            incr = 0.01
        End If

        Dim prevPos As Decimal
        Dim stopFlag As Boolean = False

        ' y position of the maximum; a tick above it ends the loop.
        respPos3 = clipRectangle.Bottom - ((maxRespTime - minRespTime) * yFactor) - (20 + indHeight)
        ' The loop ends only when a tick passes the maximum's position, which needs a positive
        ' scale, so labels are drawn only when yFactor is above 0.
        If yFactor > 0 Then
            Do
                respPos1 = clipRectangle.Bottom - ((tickRespTime - minRespTime) * yFactor) - (20 + indHeight)
                If respPos1 < respPos3 Then
                    stopFlag = True
                End If
                ' A label is drawn only if it is the first, or sits at least 20 pixels above the
                ' previous one, so small increments on a short box don't overlap. Each label is
                ' drawn beside both the left and right axes.
                If (prevPos - respPos1 >= 20 Or prevPos = 0) And Not stopFlag Then
                    g.DrawString(Format(Math.Round(tickRespTime, 0, MidpointRounding.AwayFromZero), "0"), New Font("Arial", 7), Brushes.Black, clipRectangle.Left + topBorder, respPos1 - 8)
                    g.DrawString(Format(Math.Round(tickRespTime, 0, MidpointRounding.AwayFromZero), "0"), New Font("Arial", 7), Brushes.Black, clipRectangle.Right - 35, respPos1 - 8)
                    prevPos = respPos1
                End If
                tickRespTime += incr
            Loop Until stopFlag
            ' Green tag pointing at the right axis, at the height of the newest plotted response
            ' time, with the value in white.
            respPos2 = clipRectangle.Bottom - ((lastRespTimeDisplayed - minRespTime) * yFactor) - (20 + indHeight)
            g.FillPolygon(Brushes.Green, {New Point(clipRectangle.Right - rightBorder, respPos2), New Point(clipRectangle.Right - 35, respPos2 - 7), New Point(clipRectangle.Right - 2, respPos2 - 7), New Point(clipRectangle.Right - 2, respPos2 + 7), New Point(clipRectangle.Right - 35, respPos2 + 7)})
            Dim rect As New Rectangle(clipRectangle.Right - 35, respPos2 - 7, clipRectangle.Right - (clipRectangle.Right - 35), 16)
            g.DrawString(Format(Math.Round(lastRespTimeDisplayed, 0, MidpointRounding.AwayFromZero), "0"), New Font("Arial", 7), Brushes.White, rect, stringFormat)
        End If

        'Draw time/axes labels and time gridlines
        Dim stopOutterLoop As Boolean = False
        prevXPos = 0
        Dim msDiff As Long

        ' Time labels start at the right edge and step back by timeInc seconds until the time
        ' falls before the window's left edge.
        Do
            msDiff = msecsDiff(firstRecordedTime, tme)
            xPos = clipRectangle.Left + (msDiff * xFactor) + 50
            If msDiff >= 0 Then
                If xPos >= clipRectangle.Left + 50 Then
                    ' Going leftwards, a tick and label are drawn only when at least 40 pixels
                    ' from the last one, so dense steps skip labels but still advance tme.
                    If (prevXPos - xPos >= 40 Or prevXPos = 0) Then
                        g.DrawLine(Pens.Black, xPos, clipRectangle.Bottom - bottomBorder, xPos, clipRectangle.Bottom - 12)
                        g.DrawString(Format(tme, "HH:mm:ss"), New Font("Arial", 7), Brushes.Black, xPos - 20, clipRectangle.Bottom - topBorder)
                        prevXPos = xPos
                    End If
                    tme = DateAdd(DateInterval.Second, -timeInc, tme)
                Else
                    stopOutterLoop = True
                End If
            Else
                stopOutterLoop = True
            End If
        Loop Until stopOutterLoop

    End Sub

    Private Sub ResponseTimesChart_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' The tab page outlives this form, so its event handler is removed and the timer disposed
        ' to stop further repaints.
        If Not IsNothing(tb) Then
            RemoveHandler tb.marketLoaded, AddressOf marketLoaded
        End If
        updateTimer.Dispose()
    End Sub

    Private Sub ResponseTimesChart_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' One-second refresh; each tick repaints from the live data.
        updateTimer.Interval = 1000
        updateTimer.Start()
    End Sub

    Private Sub updateTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateTimer.Tick
        PictureBox1.Refresh()
    End Sub

    ''' <summary>
    ''' Writes every record of the chart's data, not only the visible window, as semicolon-separated
    ''' lines whose columns depend on the chart type. The request time's milliseconds go in their
    ''' own column beside the time text.
    ''' </summary>
    Private Sub exportData()

        Try
            Dim ofd As New SaveFileDialog()
            Dim respRec As ResponseTimeRec

            ofd.Filter = "Text Files (*.txt)|*.txt"
            ' With no overwrite prompt and OpenMode.Output, choosing an existing file replaces its
            ' contents.
            ofd.OverwritePrompt = False

            If ofd.ShowDialog = DialogResult.OK Then
                ' File number 1 is used by the PrintLine calls below and closed after all rows.
                FileOpen(1, ofd.FileName, OpenMode.Output, OpenAccess.Write, OpenShare.Default)
                Select Case chartType
                    Case ResponseTimesData.reqType.specificMarketPrices
                        PrintLine(1, {"Request Time;Request Time Milliseconds;Response Time;Actual Refresh Time;Total Response Time (Including Timeouts)"})
                        For Each respRec In respData.responseTimes
                            PrintLine(1, {respRec.reqTime.ToString & ";" & Trim(respRec.reqTime.Millisecond.ToString) & ";" & Trim(respRec.responseTime.ToString) & ";" & Trim(respRec.actualRefreshTime.ToString) & ";" & Trim(respRec.actualRefreshTotalRespTime.ToString)})
                        Next
                    Case ResponseTimesData.reqType.prices
                        ' For prices and bets, the Stream Sync column holds actualRefreshTime.
                        PrintLine(1, {"Prices Request Time;Request Time Milliseconds;Response Time;Timeout;Stream Sync"})
                        For Each respRec In respData.responseTimes
                            PrintLine(1, {respRec.reqTime.ToString & ";" & Trim(respRec.reqTime.Millisecond.ToString) & ";" & Trim(respRec.responseTime.ToString) & ";" & Trim(respRec.timeOut.ToString) & ";" & Trim(respRec.actualRefreshTime.ToString)})
                        Next
                    Case ResponseTimesData.reqType.bets
                        PrintLine(1, {"Bets Request Time;Request Time Milliseconds;Response Time;Timeout;Stream Sync"})
                        For Each respRec In respData.responseTimes
                            PrintLine(1, {respRec.reqTime.ToString & ";" & Trim(respRec.reqTime.Millisecond.ToString) & ";" & Trim(respRec.responseTime.ToString) & ";" & Trim(respRec.timeOut.ToString) & ";" & Trim(respRec.actualRefreshTime.ToString)})
                        Next
                End Select
                FileClose(1)
                MsgBox("Data exported to " & ofd.FileName)
            End If
        Catch ex As Exception
            ' Any failure, including a failure to open the file, is reported in a message box.
            MsgBox("Export failed: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Gathers every tab page of the main form's TabControl1 and each sub-tab in their TabControl2.
    ''' It then writes all price refresh records from each page into one file, adding the market id,
    ''' refresh rate and update start, end and status columns.
    ''' </summary>
    Private Sub exportDataAllTabs()

        Try
            Dim tp As betfairTabPage
            Dim tabSubPage As betfairTabPage

            Dim allTabs As New ArrayList
            For Each tp In MainForm.TabControl1.TabPages
                allTabs.Add(tp)
                For Each tabSubPage In tp.TabControl2.TabPages
                    allTabs.Add(tabSubPage)
                Next
            Next

            Dim ofd As New SaveFileDialog()

            ' This local respData hides the field, so each tab's own data is exported rather than
            ' this chart's.
            Dim respData As ResponseTimesData
            Dim respRec As ResponseTimeRec
            ofd.Filter = "Text Files (*.txt)|*.txt"
            ofd.OverwritePrompt = False

            If ofd.ShowDialog = DialogResult.OK Then
                FileOpen(1, ofd.FileName, OpenMode.Output, OpenAccess.Write, OpenShare.Default)
                PrintLine(1, {"Market Id;Refresh Rate;Request Time;ms;Response Time;Actual Refresh Time;Total Response Time (Including Timeouts);Excel update start;ms;Excel update end;ms;Excel update status"})
                For Each tabPage As betfairTabPage In allTabs
                    respData = tabPage.priceRefreshResponseTimes
                    For Each respRec In respData.responseTimes
                        PrintLine(1, {Trim(respRec.marketId) & ";" & Trim(respRec.refreshRate.ToString) & ";" & Trim(respRec.reqTime.ToString) & ";" & Trim(respRec.reqTime.Millisecond.ToString) & ";" & Trim(respRec.responseTime.ToString) & ";" & Trim(respRec.actualRefreshTime.ToString) & ";" & Trim(respRec.actualRefreshTotalRespTime.ToString) & ";" & Trim(respRec.excelUpdateStart.ToString) & ";" & Trim(respRec.excelUpdateStart.Millisecond.ToString) & ";" & Trim(respRec.excelUpdateEnd.ToString) & ";" & Trim(respRec.excelUpdateEnd.Millisecond.ToString) & ";" & Trim(respRec.excelUpdateStatus.ToString)})
                    Next
                Next
                FileClose(1)
                MsgBox("Data exported to " & ofd.FileName)
            End If
        Catch ex As Exception
            MsgBox("Export failed: " & ex.Message)
        End Try

    End Sub

    Public Sub showChartPopUpMenu(ByVal parentControl As Control, e As MouseEventArgs)
        ' The menu opens at the mouse position relative to the given control.
        popupMenu.Show(parentControl, e.Location)
    End Sub

    Private Sub HScrollBar1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar1.Scroll

        ' Moving the bar to Maximum turns auto-scroll back on; any other position freezes the
        ' window at that point.
        scrollPos = e.NewValue
        If e.NewValue = HScrollBar1.Maximum Then
            autoScrll = True
        Else
            autoScrll = False
        End If

        PictureBox1.Refresh()

    End Sub

    Private Sub ResponseTimesChart_Resize(sender As System.Object, e As System.EventArgs) Handles Me.Resize
        ' The scale factors depend on the box size, so a resize redraws the chart.
        PictureBox1.Refresh()
    End Sub

End Class
