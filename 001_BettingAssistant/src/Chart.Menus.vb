' Links the chart's right-click menus to the flags that drive drawing, and paints the
' traded-volume panel under the price chart. loadPrefs reads the saved settings for the current
' graphType into the indicator, volume and grid fields. It enables or hides the menus to suit that
' type, ticks the matching items, then redraws through refreshChart. Each menu handler flips or
' sets one field, re-ticks its item and redraws, so the fields stay the only state the drawing
' code reads. PictureBox2_Paint sizes its axes from getTimeInc and the volume range, then draws
' grid lines, labels and either volume lines or candle-width bars.
Imports System.Drawing.Drawing2D
Imports System.Math

Partial Public Class Chart
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Menu items are reached by fixed position throughout this class. Indicator items 0 to 3 are
    ''' moving average, Bollinger, MACD and WOM. Grid items 0 and 1 are horizontal and vertical.
    ''' Scale items 0 to 11 run from 1 minute to Fit all, so reordering a menu means changing every
    ''' index here and in the handlers.
    ''' </summary>
    Private Sub loadPrefs()

        PictureBox1.BackColor = My.Settings.chartBGColour


        PictureBox2.BackColor = My.Settings.chartBGColour
        Dim i As Integer

        Panel2.Visible = My.Settings.chartShowTimeScrollBar

        ' Types 1, 2 and 3 each have their own saved indicator, volume and grid settings. Types 0
        ' and 4 leave the fields untouched and only disable the menus that do not apply to them.
        Select Case graphType
            Case 0
                indicatorMenu.Enabled = False
                volumeBarsMenu.Enabled = False
                gridLinesMenu.Enabled = False
                chartScaleMenu.Enabled = False

            Case 1
                showMovingAverage = My.Settings.showMovingAverageOnChart
                showBollingerBands = My.Settings.lastPriceBollinger
                ' MACD is always off for last-price charts, and its menu item is disabled two
                ' lines below to match.
                showMACD = False
                showWOM = My.Settings.womLastPriceMatched
                showVolumeBars = My.Settings.chartVolumeBarsVisible
                horizGridLines = My.Settings.chartHorizGridLines
                vertGridLines = My.Settings.chartVertGridLines
                indicatorMenu.Enabled = True
                indicatorMenu.MenuItems(2).Enabled = False
                volumeBarsMenu.Enabled = True
                gridLinesMenu.Enabled = True
                chartScaleMenu.Enabled = True


            Case 2
                showMovingAverage = My.Settings.chartCandleShowMovingAverage
                showBollingerBands = My.Settings.candleBollinger
                showMACD = My.Settings.candleMACD
                showWOM = My.Settings.womCandle
                showVolumeBars = My.Settings.showVolumeBarsCandle
                horizGridLines = My.Settings.horizGridLinesCandle
                vertGridLines = My.Settings.vertGridLinesCandle
                indicatorMenu.Enabled = True
                indicatorMenu.MenuItems(2).Enabled = True
                volumeBarsMenu.Enabled = True
                gridLinesMenu.Enabled = True
                chartScaleMenu.Enabled = True

            Case 3
                showMovingAverage = My.Settings.chartOHLCShowMovingAverage
                showBollingerBands = My.Settings.ohlcBollinger
                showMACD = My.Settings.ohlcMACD
                showWOM = My.Settings.womOHLC
                showVolumeBars = My.Settings.showVolumeBarsOHLC
                horizGridLines = My.Settings.horizGridLinesOHLC
                vertGridLines = My.Settings.vertGridLinesOHLC
                indicatorMenu.Enabled = True
                indicatorMenu.MenuItems(2).Enabled = True
                volumeBarsMenu.Enabled = True
                gridLinesMenu.Enabled = True
                chartScaleMenu.Enabled = True

            Case 4
                indicatorMenu.Enabled = False
                volumeBarsMenu.Enabled = False
                gridLinesMenu.Enabled = False
                chartScaleMenu.Enabled = False

            ' Type 5 clears every indicator and hides the indicator, chart-type, mouse-over and
            ' volume menus instead of disabling them. It keeps grid and scale choices from the
            ' last-price settings.
            Case 5
                showMovingAverage = False
                showBollingerBands = False
                showMACD = False
                showWOM = False
                showVolumeBars = False
                horizGridLines = My.Settings.chartHorizGridLines
                vertGridLines = My.Settings.chartVertGridLines
                indicatorMenu.Visible = False
                chartTypeMenu.Visible = False
                changeWithMouseOverGridMenu.Visible = False
                indicatorMenu.MenuItems(2).Enabled = False
                volumeBarsMenu.Visible = False
                gridLinesMenu.Enabled = True
                chartScaleMenu.Enabled = True

        End Select

        ' Ticks are copied from the fields after the switch, so for types 0 and 4 they show
        ' whatever flag values were already held.
        indicatorMenu.MenuItems(0).Checked = showMovingAverage
        indicatorMenu.MenuItems(1).Checked = showBollingerBands
        indicatorMenu.MenuItems(2).Checked = showMACD
        indicatorMenu.MenuItems(3).Checked = showWOM
        volumeBarsMenu.Checked = showVolumeBars
        ' setVolumeBarsVisible also calls refreshChart, so the chart is redrawn here and again at
        ' the end of this method.
        setVolumeBarsVisible()
        gridLinesMenu.MenuItems(0).Checked = horizGridLines
        gridLinesMenu.MenuItems(1).Checked = vertGridLines

        ' ignoreScaleChange is a one-shot flag set when the chart type is changed from the menu.
        ' That run keeps the scale in use instead of reloading the saved one, then clears the flag
        ' so later calls reload it again.
        If ignoreScaleChange = False Then
            chartScale = My.Settings.chartScale


            For i = 0 To chartScaleMenu.MenuItems.Count - 1
                chartScaleMenu.MenuItems(i).Checked = False
            Next

            ' The saved scale must equal one of these labels exactly. Any other value leaves every
            ' scale item unticked while chartScale still holds it.
            Select Case chartScale
                Case "1 minute"
                    chartScaleMenu.MenuItems(0).Checked = True
                Case "2 minutes"
                    chartScaleMenu.MenuItems(1).Checked = True
                Case "5 minutes"
                    chartScaleMenu.MenuItems(2).Checked = True
                Case "10 minutes"
                    chartScaleMenu.MenuItems(3).Checked = True
                Case "20 minutes"
                    chartScaleMenu.MenuItems(4).Checked = True
                Case "30 minutes"
                    chartScaleMenu.MenuItems(5).Checked = True
                Case "1 hour"
                    chartScaleMenu.MenuItems(6).Checked = True
                Case "2 hours"
                    chartScaleMenu.MenuItems(7).Checked = True
                Case "5 hours"
                    chartScaleMenu.MenuItems(8).Checked = True
                Case "10 hours"
                    chartScaleMenu.MenuItems(9).Checked = True
                Case "24 hours"
                    chartScaleMenu.MenuItems(10).Checked = True
                Case "Fit all"
                    chartScaleMenu.MenuItems(11).Checked = True
            End Select
        Else
            ignoreScaleChange = False
        End If

        If (IsNothing(selecChart)) = False Then
            ' The drop-down is shown only when the setting is on and the chart is not type 5. For
            ' example, the setting on with type 5 gives False.
            selecChart.Panel1.Visible = My.Settings.chartShowSelectionDropDown And graphType <> 5
        End If

        changeChartWithMouseOverGrid = My.Settings.changeChartWithMouseOverGrid
        ' Ladder charts still pick up the setting, but their menu tick is not touched.
        If isLadderChart = False Then changeWithMouseOverGridMenu.Checked = changeChartWithMouseOverGrid




        ' Turns graphType back into a chart-type menu label so the right item can be ticked by
        ' comparing text. Type 0's label depends on compileExchange: 1 gives the price-over-time
        ' label, and 2 or 3 give Traded Summary.
        Dim currText As String = ""
        Select Case graphType
            Case 0
                Select Case compileExchange
                    Case 1
                        currText = "Betfair Price Over Time"
                    Case 2, 3
                        currText = "Traded Summary"
                End Select
            Case 1
                currText = "Last Price Matched"
            Case 2
                currText = "Candlestick"
            Case 3
                currText = "OHLC"
            Case 4
                currText = "Betfair Price Over Time (Chart Image Only)"
        End Select


        For i = 0 To chartTypeMenu.MenuItems.Count - 1
            If chartTypeMenu.MenuItems(i).Text = currText Then
                chartTypeMenu.MenuItems(i).Checked = True
            Else
                chartTypeMenu.MenuItems(i).Checked = False
            End If
        Next

        refreshChart()

    End Sub

    Private Sub prefMenuSelected()

        showChartOptions()

    End Sub

    ''' <summary>
    ''' Clears all ticks, sets ignoreScaleChange so the following preference load keeps the current
    ''' scale, and picks setGraphType from the clicked item's text. It then ticks that item. Both
    ''' type-0 labels map to the same graph type.
    ''' </summary>
    Private Sub chartTypeMenuSelected(sender As Object, e As EventArgs)
        Dim i As Integer
        For i = 0 To chartTypeMenu.MenuItems.Count - 1
            chartTypeMenu.MenuItems(i).Checked = False
        Next

        ignoreScaleChange = True

        Select Case CType(sender, MenuItem).Text
            Case "Betfair Price Over Time"
                setGraphType = 0
            Case "Traded Summary"
                setGraphType = 0
            Case "Last Price Matched"
                setGraphType = 1
            Case "Candlestick"
                setGraphType = 2
            Case "OHLC"
                setGraphType = 3
            Case "Betfair Price Over Time (Chart Image Only)"
                setGraphType = 4
        End Select

        CType(sender, MenuItem).Checked = True
    End Sub

    ''' <summary>
    ''' Each indicator toggle flips its flag, mirrors it on the item at the same fixed index
    ''' loadPrefs uses, and redraws.
    ''' </summary>
    Private Sub movingAverageMenuSelected()
        showMovingAverage = Not showMovingAverage
        indicatorMenu.MenuItems(0).Checked = showMovingAverage
        refreshChart()
    End Sub

    Private Sub bollingerBandsMenuSelected()
        showBollingerBands = Not showBollingerBands
        indicatorMenu.MenuItems(1).Checked = showBollingerBands
        refreshChart()
    End Sub

    Private Sub macdMenuSelected()
        showMACD = Not showMACD
        indicatorMenu.MenuItems(2).Checked = showMACD
        refreshChart()
    End Sub

    Private Sub womMenuSelected()
        showWOM = Not showWOM
        indicatorMenu.MenuItems(3).Checked = showWOM
        refreshChart()
    End Sub

    ''' <summary>
    ''' Redrawing happens inside setVolumeBarsVisible, so this handler does not call refreshChart
    ''' itself.
    ''' </summary>
    Private Sub volumeBarsMenuSelected()
        showVolumeBars = Not showVolumeBars
        volumeBarsMenu.Checked = showVolumeBars
        setVolumeBarsVisible()
    End Sub

    Private Sub setVolumeBarsVisible()

        ' The volume panel stays hidden for type 4 even when volume bars are on. For example,
        ' showVolumeBars True with graphType 4 gives Visible False.
        Panel3.Visible = showVolumeBars And graphType <> 4
        refreshChart()
    End Sub

    Private Sub horizGridLinesMenuSelected()
        horizGridLines = Not horizGridLines
        gridLinesMenu.MenuItems(0).Checked = horizGridLines
        refreshChart()
    End Sub

    Private Sub vertGridLinesMenuSelected()
        vertGridLines = Not vertGridLines
        gridLinesMenu.MenuItems(1).Checked = vertGridLines
        refreshChart()
    End Sub

    ''' <summary>
    ''' Each scale handler clears all ticks, stores the label string, ticks its item and redraws.
    ''' The string must equal the matching case label in loadPrefs, or a saved scale will not
    ''' restore its tick.
    ''' </summary>
    Private Sub scaleMenu1Selected()
        Dim i As Integer
        For i = 0 To chartScaleMenu.MenuItems.Count - 1
            chartScaleMenu.MenuItems(i).Checked = False
        Next
        chartScale = "1 minute"
        chartScaleMenu.MenuItems(0).Checked = True
        refreshChart()
    End Sub
    Private Sub scaleMenu2Selected()
        Dim i As Integer
        For i = 0 To chartScaleMenu.MenuItems.Count - 1
            chartScaleMenu.MenuItems(i).Checked = False
        Next
        chartScale = "2 minutes"
        chartScaleMenu.MenuItems(1).Checked = True
        refreshChart()
    End Sub

    Private Sub scaleMenu5Selected()
        Dim i As Integer
        For i = 0 To chartScaleMenu.MenuItems.Count - 1
            chartScaleMenu.MenuItems(i).Checked = False
        Next
        chartScale = "5 minutes"
        chartScaleMenu.MenuItems(2).Checked = True
        refreshChart()
    End Sub

    Private Sub scaleMenu10Selected()
        Dim i As Integer
        For i = 0 To chartScaleMenu.MenuItems.Count - 1
            chartScaleMenu.MenuItems(i).Checked = False
        Next
        chartScale = "10 minutes"
        chartScaleMenu.MenuItems(3).Checked = True
        refreshChart()
    End Sub

    Private Sub scaleMenu20Selected()
        Dim i As Integer
        For i = 0 To chartScaleMenu.MenuItems.Count - 1
            chartScaleMenu.MenuItems(i).Checked = False
        Next
        chartScale = "20 minutes"
        chartScaleMenu.MenuItems(4).Checked = True
        refreshChart()
    End Sub

    Private Sub scaleMenu30Selected()
        Dim i As Integer
        For i = 0 To chartScaleMenu.MenuItems.Count - 1
            chartScaleMenu.MenuItems(i).Checked = False
        Next
        chartScale = "30 minutes"
        chartScaleMenu.MenuItems(5).Checked = True
        refreshChart()
    End Sub

    Private Sub scaleMenu1hSelected()
        Dim i As Integer
        For i = 0 To chartScaleMenu.MenuItems.Count - 1
            chartScaleMenu.MenuItems(i).Checked = False
        Next
        chartScale = "1 hour"
        chartScaleMenu.MenuItems(6).Checked = True
        refreshChart()
    End Sub

    Private Sub scaleMenu2hSelected()
        Dim i As Integer
        For i = 0 To chartScaleMenu.MenuItems.Count - 1
            chartScaleMenu.MenuItems(i).Checked = False
        Next
        chartScale = "2 hours"
        chartScaleMenu.MenuItems(7).Checked = True
        refreshChart()
    End Sub

    Private Sub scaleMenu5hSelected()
        Dim i As Integer
        For i = 0 To chartScaleMenu.MenuItems.Count - 1
            chartScaleMenu.MenuItems(i).Checked = False
        Next
        chartScale = "5 hours"
        chartScaleMenu.MenuItems(8).Checked = True
        refreshChart()
    End Sub

    Private Sub scaleMenu10hSelected()
        Dim i As Integer
        For i = 0 To chartScaleMenu.MenuItems.Count - 1
            chartScaleMenu.MenuItems(i).Checked = False
        Next
        chartScale = "10 hours"
        chartScaleMenu.MenuItems(9).Checked = True
        refreshChart()
    End Sub

    Private Sub scaleMenu24hSelected()
        Dim i As Integer
        For i = 0 To chartScaleMenu.MenuItems.Count - 1
            chartScaleMenu.MenuItems(i).Checked = False
        Next
        chartScale = "24 hours"
        chartScaleMenu.MenuItems(10).Checked = True
        refreshChart()
    End Sub

    ''' <summary>
    ''' Fit all is item 11, the last one the scale handlers and loadPrefs know about.
    ''' </summary>
    Private Sub scaleMenuFitAllSelected()
        Dim i As Integer
        For i = 0 To chartScaleMenu.MenuItems.Count - 1
            chartScaleMenu.MenuItems(i).Checked = False
        Next
        chartScale = "Fit all"
        chartScaleMenu.MenuItems(11).Checked = True
        refreshChart()
    End Sub

    ''' <summary>
    ''' Only the flag and its tick change here. Nothing is redrawn, because the flag does not affect
    ''' drawing.
    ''' </summary>
    Private Sub changeWithMouseOverGridMenuSelected()
        changeChartWithMouseOverGrid = Not changeChartWithMouseOverGrid
        changeWithMouseOverGridMenu.Checked = changeChartWithMouseOverGrid
    End Sub

    ''' <summary>
    ''' The clicked item's index is taken as the runner's position. With a selection chart present,
    ''' the change goes through its combo's SelectedIndex; otherwise it goes straight to
    ''' setSelection.
    ''' </summary>
    Private Sub runnerMenuSelected(sender As Object, e As EventArgs)
        Dim mI As MenuItem = CType(sender, MenuItem)
        If (IsNothing(selecChart)) = False Then
            selecChart.SelectionCombo.SelectedIndex = mI.Index
        Else

            setSelection = mI.Index

        End If
    End Sub

    ''' <summary>
    ''' Plots traded volume against the same time axis as the price chart. Horizontal spacing comes
    ''' from getTimeInc over the plot width, and vertical scale from the volume range with its floor
    ''' fixed at zero.
    ''' </summary>
    Private Sub PictureBox2_Paint(sender As Object, e As PaintEventArgs) Handles PictureBox2.Paint
        ' The panel is scaled to the whole picture box, not to the part that needs repainting.
        e = New PaintEventArgs(e.Graphics, PictureBox2.ClientRectangle)

        ' The drawing objects are declared before Try so Finally can dispose whichever ones were
        ' created before any failure.
        Dim axisPen As Pen = Nothing, gridPen As Pen = Nothing, volPen As Pen = Nothing, volBorderPen As Pen = Nothing
        Dim axisBrush As SolidBrush = Nothing, volBrush As SolidBrush = Nothing
        Dim labelFont As Font = Nothing
        Try
            axisPen = New Pen(My.Settings.chartAxisColour)
            volPen = New Pen(My.Settings.tradedVolFillColour)
            volBorderPen = New Pen(My.Settings.tradedVolBorderColour)
            axisBrush = New SolidBrush(My.Settings.chartAxisColour)
            volBrush = New SolidBrush(My.Settings.tradedVolFillColour)
            labelFont = New Font("Arial", 7)
            Dim diffSeconds As Integer
            Dim timeA As Date, minTime As Date, maxTime As Date, tempTime As Date
            Dim priceCount As Integer
            Dim widthInc As Decimal
            ' The usable width is the client width less both borders and 5 more pixels.
            getTimeInc(timeA, diffSeconds, minTime, maxTime, priceCount, e.ClipRectangle.Width - (rightBorder + leftBorder + 5))

            ' Without a time step there is nothing to plot. Exit Sub inside Try still runs
            ' Finally, so the objects already created are disposed.
            If diffSeconds = 0 Then Exit Sub
            ' widthInc is pixels per second of the time span. For example, 500 usable pixels over
            ' a 1000-second span gives 0.5.
            widthInc = (e.ClipRectangle.Width - (rightBorder + leftBorder + 5)) / DateDiff(DateInterval.Second, minTime, maxTime)
            Dim heightStep As Decimal
            minVolume = priceHistory(idx).minVolume
            maxVolume = priceHistory(idx).maxVolume

            ' The range is first seeded from the price history, then passed through
            ' getVolumeRange, which gets False for last-price charts and True for the others.
            If graphType = 1 Then
                getVolumeRange(minTime, False)
            Else
                getVolumeRange(minTime, True)
            End If


            ' A flat range would make heightStep zero. It is widened by sessMinStake each way, or
            ' set to 0 to sessMinStake when both ends are zero. For example, 40 and 40 with a
            ' stake of 2 gives 38 to 42.
            If maxVolume = minVolume Then
                If maxVolume <> 0 Then
                    minVolume -= sessMinStake
                    maxVolume += sessMinStake
                Else
                    If tb.binaryMarket = False Then
                        minVolume = 0
                        maxVolume = sessMinStake
                    Else
                        minVolume = 0
                        maxVolume = sessMinStake
                    End If
                End If
            End If

            ' The floor is then pinned to zero so bars and labels start from the axis; the example
            ' above becomes 0 to 42.
            minVolume = 0
            heightStep = maxVolume - minVolume

            ' heightInc is pixels per unit of volume, with 20 pixels held back. For example, a
            ' height of 120 and a range of 42 gives 100 / 42, about 2.38.
            Dim heightInc As Decimal = (e.ClipRectangle.Height - 20) / heightStep

            ' The time axis sits 5 pixels above the bottom edge, and the volume axis is fixed 45
            ' pixels in from the left.
            e.Graphics.DrawLine(axisPen, e.ClipRectangle.Left + leftBorder, e.ClipRectangle.Bottom - 5, e.ClipRectangle.Right - rightBorder, e.ClipRectangle.Bottom - 5)
            e.Graphics.DrawLine(axisPen, e.ClipRectangle.Left + 45, e.ClipRectangle.Bottom - 5, e.ClipRectangle.Left + 45, e.ClipRectangle.Top + topBorder)

            Dim v As Decimal = minVolume


            Dim hStep As Integer
            ' A range of 0.1 or more is split into 10 steps. A smaller range gets one
            ' step per 0.01, e.g. 0.05 gives 5 steps.
            If heightStep >= 0.1D Then
                hStep = 10
            Else
                hStep = CInt(heightStep / 0.01D)
            End If

            gridPen = New Pen(ControlPaint.LightLight(My.Settings.chartAxisColour))

            gridPen.DashStyle = DashStyle.DashDot

            ' Each label step is the range divided by the step count, cut to two decimals and
            ' never below 0.01. For example, 42 / 10 gives 4.2, and 0.05 / 5 gives 0.01.
            Dim labelStep As Decimal = heightStep / hStep
            labelStep = Int(labelStep * 100) / 100
            If labelStep < 0.01D Then labelStep = 0.01D


            Dim bottomFound As Boolean = False
            ' bottomLimit is the y position of maxVolume. Once a label would land above it, the
            ' loop ends.
            Dim bottomLimit As Integer = CInt(e.ClipRectangle.Bottom - (maxVolume - minVolume) * heightInc - 10)
            Dim newV As Decimal
            Dim oldV As Decimal
            ' Values climb from zero, one label step at a time. A label and grid line are drawn
            ' only when at least 20 pixels above the last one, and oldV starting at 0 always lets
            ' the first through. At about 2.38 pixels per unit and a 4.2 step, each step is about
            ' 10 pixels, so roughly every other value is labelled.
            If heightInc <> 0 Then
                Do
                    newV = (e.ClipRectangle.Bottom - ((v - minVolume) * heightInc) - 10)
                    If newV < bottomLimit Then bottomFound = True
                    If (oldV - newV >= 20 Or oldV = 0) And bottomFound = False Then
                        If horizGridLines = True Then e.Graphics.DrawLine(gridPen, e.ClipRectangle.Left + (leftBorder - 5), CSng(newV), e.ClipRectangle.Right - (rightBorder - 5), CSng(newV))

                        ' Values of 10 or more are labelled as whole numbers and smaller ones to
                        ' two decimals. Each label is drawn on both sides of the plot.
                        If v >= 10 Then
                            e.Graphics.DrawString(Format(Math.Round(v, 0, MidpointRounding.AwayFromZero), "0"), labelFont, axisBrush, e.ClipRectangle.Left + topBorder, CSng(newV - 8))
                            e.Graphics.DrawString(Format(Math.Round(v, 0, MidpointRounding.AwayFromZero), "0"), labelFont, axisBrush, e.ClipRectangle.Right - (rightBorder - 5), CSng(newV - 8))
                        Else
                            e.Graphics.DrawString(Format(Math.Round(v, 2, MidpointRounding.AwayFromZero), "0.00"), labelFont, axisBrush, e.ClipRectangle.Left + topBorder, CSng(newV - 8))
                            e.Graphics.DrawString(Format(Math.Round(v, 2, MidpointRounding.AwayFromZero), "0.00"), labelFont, axisBrush, e.ClipRectangle.Right - (rightBorder - 5), CSng(newV - 8))
                        End If
                        oldV = newV
                    End If
                    v += labelStep
                Loop While bottomFound = False
            End If

            ' Steps timeA backwards by diffSeconds from the start time getTimeInc returned. A
            ' vertical line is drawn only when at least 40 pixels left of the previous one. The
            ' walk stops once a time falls before minTime or left of the border.
            Dim hExit As Boolean = False
            Dim oldX As Decimal = 0
            Dim newX As Decimal

            Do

                Dim secs As Decimal = DateDiff(DateInterval.Second, minTime, timeA)
                newX = e.ClipRectangle.Left + (secs * widthInc) + 50
                If secs >= 0 Then

                    If newX >= e.ClipRectangle.Left + (leftBorder + 5) Then
                        If oldX - newX >= 40 Or oldX = 0 Then
                            If vertGridLines = True Then e.Graphics.DrawLine(gridPen, CSng(newX), e.ClipRectangle.Bottom - 5, CSng(newX), e.ClipRectangle.Top + topBorder)
                            oldX = newX
                        End If
                        timeA = DateAdd(DateInterval.Second, -diffSeconds, timeA)
                    Else
                        hExit = True
                    End If
                Else
                    hExit = True
                End If
            Loop Until hExit

            ' Last-price charts draw one anti-aliased segment per index, joining pricePoints(i) to
            ' pricePoints1(i), so both arrays are read by the same index.
            If graphType = 1 Then

                getVolumePlotPoints(e.ClipRectangle, widthInc, heightInc, minTime, priceCount)


                e.Graphics.SmoothingMode = SmoothingMode.AntiAlias

                For i As Integer = 0 To pricePoints.Length - 1
                    e.Graphics.DrawLine(volPen, pricePoints(i), pricePoints1(i))
                Next


            Else


                With priceHistory(idx).candles


                    ' The loop ends at Count - 2, so the last candle in the list is never given a
                    ' bar.
                    For i As Integer = 0 To .Count - 2

                        Dim thisCandle As Candle = .Item(i)

                        Dim secs As Decimal = DateDiff(DateInterval.Second, minTime, thisCandle.closeTime)


                        ' Each bar spans the candle's open to close time, inset by 1 pixel at each
                        ' end so neighbours do not touch. For example, open at 0 s and close at 60
                        ' s with widthInc 0.5 gives left 51 and right 79, a width of 28.
                        Dim rightX As Decimal = Math.Round(e.ClipRectangle.Left + (secs * widthInc) + 50, 0) - 1

                        secs = DateDiff(DateInterval.Second, minTime, thisCandle.openTime)

                        Dim leftx As Decimal = Math.Round(e.ClipRectangle.Left + (secs * widthInc) + 50, 0) + 1


                        ' Both ends are clamped to the plot area. A bar whose width comes out zero
                        ' or less is skipped.
                        If rightX > e.ClipRectangle.Right - rightBorder Then rightX = e.ClipRectangle.Right - rightBorder

                        If leftx < e.ClipRectangle.Left + 50 Then leftx = e.ClipRectangle.Left + 50

                        Dim width As Decimal = rightX - leftx

                        If width > 0 Then

                            newV = (e.ClipRectangle.Bottom - (thisCandle.volume - minVolume) * heightInc - 10)


                            ' Bars run from the volume height down to topBorder pixels above the
                            ' bottom edge, plus one pixel so the border closes.
                            Dim fillTop As Decimal = e.ClipRectangle.Bottom - topBorder

                            e.Graphics.FillRectangle(volBrush, CSng(leftx), CSng(newV), CSng(width), CSng(fillTop - newV + 1))
                            e.Graphics.DrawRectangle(volBorderPen, CSng(leftx), CSng(newV), CSng(width), CSng(fillTop - newV + 1))
                        End If
                    Next
                End With

            End If

        Catch ex As Exception

        Finally
            ' The objects created in Try are disposed here whether drawing finished, left early or
            ' threw.
            If axisPen IsNot Nothing Then axisPen.Dispose()
            If gridPen IsNot Nothing Then gridPen.Dispose()
            If volPen IsNot Nothing Then volPen.Dispose()
            If volBorderPen IsNot Nothing Then volBorderPen.Dispose()
            If axisBrush IsNot Nothing Then axisBrush.Dispose()
            If volBrush IsNot Nothing Then volBrush.Dispose()
            If labelFont IsNot Nothing Then labelFont.Dispose()
        End Try


    End Sub
End Class
