''' <summary>
''' A settings form that loads chart preferences from My.Settings into its controls when it opens
''' and writes them all back when Button1 is clicked. Any edit to an indicator input sets a flag:
''' moving-average lengths and type, candle period, Bollinger or MACD parameters. The shared
''' chartOptionsChanged event is raised on save only when that flag is set, so listeners recompute
''' indicators only then. The flag is ignored during Load, because assigning control values there
''' fires the same change handlers as a user edit. Colour swatches store their colour in BackColor,
''' which selectColor sets from a ColorDialog and Button1 reads back.
''' </summary>
Public Class ChartOptions
    ''' <summary>
    ''' Set by the indicator ValueChanged/CheckedChanged handlers and never cleared in this form, so
    ''' it decides whether Button1 raises chartOptionsChanged.
    ''' </summary>
    Dim indParamsChanged As Boolean
    ''' <summary>
    ''' Starts True so that the control assignments in ChartOptions_Load, which raise ValueChanged
    ''' and CheckedChanged, are not counted as user edits; Load sets it False once the indicator
    ''' controls are filled.
    ''' </summary>
    Dim ignoreIndParamsChange As Boolean = True

    ''' <summary>
    ''' Shared, so listeners can subscribe without holding this form instance; it carries no
    ''' arguments, so handlers must read the new values from My.Settings.
    ''' </summary>
    Public Shared Event chartOptionsChanged()

    Private Sub ChartOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Icon = Main.appIcon

        'add in more-graphical Traded Summary
        ChartType.Items.RemoveAt(ChartType.Items.Count - 1)
        ChartType.Items(0) = "Traded Summary"

        ChartType.SelectedIndex = My.Settings.defaultChart

        ' Setting either radio can raise smaRadio_CheckedChanged; it is ignored because
        ' ignoreIndParamsChange is still True at this point.
        If My.Settings.simpleMovingAverage Then Me.smaRadio.Checked = True Else Me.emaRadio.Checked = True
        ' Each saved value must lie within the control's allowed range, otherwise assigning Value
        ' throws and the rest of Load does not run.
        Me.MovingAverageShort.Value = My.Settings.shortMovingAvg
        Me.MovingAverageMedium.Value = My.Settings.mediumMovingAvg
        Me.MovingAverageLong.Value = My.Settings.longMovingAvg

        Me.CandlePeriod.Value = My.Settings.candlePeriod

        Me.ShowMovingAverage.Checked = My.Settings.showMovingAverageOnChart
        Me.ShowVolume.Checked = My.Settings.chartVolumeBarsVisible

        ' Finds the first item equal to the saved scale text and selects it; if nothing matches,
        ' the combo keeps its designer selection.
        For i As Integer = 0 To Me.ScaleCombo.Items.Count - 1
            If Me.ScaleCombo.Items(i) = My.Settings.chartScale Then
                Me.ScaleCombo.SelectedIndex = i
                Exit For
            End If
        Next
        ' Swatches hold their colour only in BackColor; Button1_Click reads BackColor back, so the
        ' two methods must use the same controls for each setting.
        Me.ShortMovingAvgPopup.BackColor = My.Settings.shortMovingAvgColourPopup
        Me.MediumMovingAvgPopup.BackColor = My.Settings.mediumMovingAvgColourPopup
        Me.LongMovingAvgPopup.BackColor = My.Settings.longMovingAvgColourPopup
        Me.ChartBGColour.BackColor = My.Settings.chartBGColour
        Me.ChartAxisColour.BackColor = My.Settings.chartAxisColour
        Me.HorizGridLines.Checked = My.Settings.chartHorizGridLines
        Me.VertGridLines.Checked = My.Settings.chartVertGridLines
        Me.ShowSelectionDropDown.Checked = My.Settings.chartShowSelectionDropDown
        Me.ShowTimeScrollBar.Checked = My.Settings.chartShowTimeScrollBar
        Me.CandleStickShowMovingAverage.Checked = My.Settings.chartCandleShowMovingAverage
        Me.LastPriceShowBollingerBands.Checked = My.Settings.lastPriceBollinger
        Me.CandleShowBollingerBands.Checked = My.Settings.candleBollinger
        Me.OHLCShowBollingerBands.Checked = My.Settings.ohlcBollinger
        Me.OHLCShowMovingAverage.Checked = My.Settings.chartOHLCShowMovingAverage
        Me.HorizGridLinesCandle.Checked = My.Settings.horizGridLinesCandle
        Me.VertGridLinesCandle.Checked = My.Settings.vertGridLinesCandle
        Me.HorizGridLinesOHLC.Checked = My.Settings.horizGridLinesOHLC
        Me.VertGridLinesOHLC.Checked = My.Settings.vertGridLinesOHLC
        Me.ShowVolumeBarsCandle.Checked = My.Settings.showVolumeBarsCandle
        Me.ShowVolumeBarsOHLC.Checked = My.Settings.showVolumeBarsOHLC
        Me.WomLastPriceMatched.Checked = My.Settings.womLastPriceMatched
        Me.WomCandleStick.Checked = My.Settings.womCandle
        Me.WomOHLC.Checked = My.Settings.womOHLC
        Me.CandleRiseBorderColour.BackColor = My.Settings.candleRiseBorderColour
        Me.CandleRiseFillColour.BackColor = My.Settings.candleRiseFillColour
        Me.CandleFallBorderColour.BackColor = My.Settings.candleFallBorderColour
        Me.CandleFallFillColour.BackColor = My.Settings.candleFallFillColour
        Me.candleMACD.Checked = My.Settings.candleMACD
        Me.LastPriceMatchedColour.BackColor = My.Settings.lastPriceMatchedColour
        Me.TradedVolBorderColour.BackColor = My.Settings.tradedVolBorderColour
        Me.TradedVolFillColour.BackColor = My.Settings.tradedVolFillColour
        Me.MacdColour.BackColor = My.Settings.macdColour
        Me.MacdAverageColour.BackColor = My.Settings.macdAverageColour
        Me.MacdDiffColour.BackColor = My.Settings.macdDiffColour
        Me.MacdOHLC.Checked = My.Settings.ohlcMACD
        Me.BollingerPeriod.Value = My.Settings.bollingerPeriod
        Me.BollingerStdDevs.Value = My.Settings.bollingerStdDevs
        Me.MACDSlow.Value = My.Settings.macdSlow
        Me.MACDFast.Value = My.Settings.macdFast
        Me.MACDSmooth.Value = My.Settings.macdSmooth
        Me.BollingerMiddleColour.BackColor = My.Settings.chartBollingerBandsColour
        Me.BollingerOuterColour.BackColor = My.Settings.bollingerOuterColour
        Me.BollingerFillColour.BackColor = My.Settings.bollingerFillColour
        Me.BollingerNoFill.Checked = My.Settings.bollingerNoFill
        Me.SelectionFollowsGrid.Checked = My.Settings.changeChartWithMouseOverGrid
        Me.WOMPie.Checked = My.Settings.womPieChart
        ' Only after every indicator control has been filled is it safe to start tracking edits;
        ' an indicator assignment placed after this line would mark the options changed each time
        ' the form opens.
        ignoreIndParamsChange = False

        ' RememberChartPosition has no change handler, so loading it after the flag is cleared has
        ' no effect on indParamsChanged.
        Me.RememberChartPosition.Checked = My.Settings.rememberChartPosition

    End Sub

    ''' <summary>
    ''' Mirrors ChartOptions_Load in reverse, copying each control into My.Settings; the event at
    ''' the end is raised only after all settings are written, so listeners see the new values.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' SMA when smaRadio is checked; any other state is saved as EMA.
        If Me.smaRadio.Checked Then My.Settings.simpleMovingAverage = True Else My.Settings.simpleMovingAverage = False
        My.Settings.shortMovingAvg = Me.MovingAverageShort.Value
        My.Settings.mediumMovingAvg = Me.MovingAverageMedium.Value
        My.Settings.longMovingAvg = Me.MovingAverageLong.Value
        My.Settings.candlePeriod = Me.CandlePeriod.Value

        ' Saved as an index into the trimmed ChartType list built in ChartOptions_Load, which is
        ' how Load restores it.
        My.Settings.defaultChart = Me.ChartType.SelectedIndex
        My.Settings.showMovingAverageOnChart = Me.ShowMovingAverage.Checked
        My.Settings.chartVolumeBarsVisible = Me.ShowVolume.Checked
        ' Stores the displayed text rather than the index; Load reselects by comparing this text
        ' with each item, so text that matches no item leaves the saved selection unrestored.
        My.Settings.chartScale = Me.ScaleCombo.Text
        My.Settings.shortMovingAvgColourPopup = Me.ShortMovingAvgPopup.BackColor
        My.Settings.mediumMovingAvgColourPopup = Me.MediumMovingAvgPopup.BackColor
        My.Settings.longMovingAvgColourPopup = Me.LongMovingAvgPopup.BackColor
        My.Settings.chartAxisColour = Me.ChartAxisColour.BackColor
        My.Settings.chartBGColour = Me.ChartBGColour.BackColor
        My.Settings.chartHorizGridLines = Me.HorizGridLines.Checked
        My.Settings.chartVertGridLines = Me.VertGridLines.Checked
        My.Settings.chartShowSelectionDropDown = Me.ShowSelectionDropDown.Checked
        My.Settings.chartShowTimeScrollBar = Me.ShowTimeScrollBar.Checked
        My.Settings.chartCandleShowMovingAverage = Me.CandleStickShowMovingAverage.Checked
        My.Settings.lastPriceBollinger = Me.LastPriceShowBollingerBands.Checked
        My.Settings.candleBollinger = Me.CandleShowBollingerBands.Checked
        My.Settings.ohlcBollinger = Me.OHLCShowBollingerBands.Checked
        My.Settings.chartOHLCShowMovingAverage = Me.OHLCShowMovingAverage.Checked
        My.Settings.horizGridLinesCandle = Me.HorizGridLinesCandle.Checked
        My.Settings.vertGridLinesCandle = Me.VertGridLinesCandle.Checked
        My.Settings.horizGridLinesOHLC = Me.HorizGridLinesOHLC.Checked
        My.Settings.vertGridLinesOHLC = Me.VertGridLinesOHLC.Checked
        My.Settings.showVolumeBarsCandle = Me.ShowVolumeBarsCandle.Checked
        My.Settings.showVolumeBarsOHLC = Me.ShowVolumeBarsOHLC.Checked
        My.Settings.womLastPriceMatched = Me.WomLastPriceMatched.Checked
        My.Settings.womCandle = Me.WomCandleStick.Checked
        My.Settings.womOHLC = Me.WomOHLC.Checked
        My.Settings.candleRiseBorderColour = Me.CandleRiseBorderColour.BackColor
        My.Settings.candleRiseFillColour = Me.CandleRiseFillColour.BackColor
        My.Settings.candleFallBorderColour = Me.CandleFallBorderColour.BackColor
        My.Settings.candleFallFillColour = Me.CandleFallFillColour.BackColor
        My.Settings.candleMACD = Me.candleMACD.Checked
        My.Settings.lastPriceMatchedColour = Me.LastPriceMatchedColour.BackColor
        My.Settings.tradedVolBorderColour = Me.TradedVolBorderColour.BackColor
        My.Settings.tradedVolFillColour = Me.TradedVolFillColour.BackColor
        My.Settings.macdColour = Me.MacdColour.BackColor
        My.Settings.macdAverageColour = Me.MacdAverageColour.BackColor
        My.Settings.macdDiffColour = Me.MacdDiffColour.BackColor
        My.Settings.ohlcMACD = Me.MacdOHLC.Checked
        My.Settings.bollingerPeriod = Me.BollingerPeriod.Value
        My.Settings.bollingerStdDevs = Me.BollingerStdDevs.Value
        My.Settings.macdSlow = Me.MACDSlow.Value
        My.Settings.macdFast = Me.MACDFast.Value
        My.Settings.macdSmooth = Me.MACDSmooth.Value
        My.Settings.chartBollingerBandsColour = Me.BollingerMiddleColour.BackColor
        My.Settings.bollingerOuterColour = Me.BollingerOuterColour.BackColor
        My.Settings.bollingerFillColour = Me.BollingerFillColour.BackColor
        My.Settings.bollingerNoFill = Me.BollingerNoFill.Checked
        My.Settings.changeChartWithMouseOverGrid = Me.SelectionFollowsGrid.Checked
        My.Settings.womPieChart = Me.WOMPie.Checked
        My.Settings.rememberChartPosition = Me.RememberChartPosition.Checked

        ' Colour, grid, volume and visibility changes are saved without raising the event; only
        ' indicator parameter edits trigger it. Because the flag is never reset, clicking Button1
        ' again in the same session raises the event again.
        If indParamsChanged Then
            RaiseEvent chartOptionsChanged()
        End If

    End Sub

    ''' <summary>
    ''' sender is late-bound, so any control with a BackColor property works here. Cancelling the
    ''' dialog leaves the colour unchanged. ColorDialog1 keeps its last Color between calls, so the
    ''' dialog opens on the previous pick rather than the clicked swatch's current colour.
    ''' </summary>
    Private Sub selectColor(sender As Object)
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            sender.backColor = ColorDialog1.Color
        End If
    End Sub

    ''' <summary>
    ''' Every swatch click handler forwards to selectColor; colour choices never set
    ''' indParamsChanged, so they do not raise chartOptionsChanged.
    ''' </summary>
    Private Sub ShortMovingAvgPopup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShortMovingAvgPopup.Click
        selectColor(sender)
    End Sub

    Private Sub MediumMovingAvgPopup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MediumMovingAvgPopup.Click
        selectColor(sender)
    End Sub

    Private Sub LongMovingAvgPopup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LongMovingAvgPopup.Click
        selectColor(sender)
    End Sub

    Private Sub ChartAxisColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChartAxisColour.Click
        selectColor(sender)
    End Sub

    Private Sub ChartBGColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChartBGColour.Click
        selectColor(sender)
    End Sub

    Private Sub CandleRiseWickColour_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        selectColor(sender)
    End Sub
    Private Sub CandleRiseBorderColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CandleRiseBorderColour.Click
        selectColor(sender)
    End Sub
    Private Sub CandleRiseFillColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CandleRiseFillColour.Click
        selectColor(sender)
    End Sub
    Private Sub CandleFallWickColour_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        selectColor(sender)
    End Sub
    Private Sub CandleFallBorderColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CandleFallBorderColour.Click
        selectColor(sender)
    End Sub
    Private Sub CandleFallFillColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CandleFallFillColour.Click
        selectColor(sender)
    End Sub

    Private Sub LastPriceMatchedColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LastPriceMatchedColour.Click
        selectColor(sender)
    End Sub

    Private Sub TradedVolBorderColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TradedVolBorderColour.Click
        selectColor(sender)
    End Sub

    Private Sub TradedVolFillColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TradedVolFillColour.Click
        selectColor(sender)
    End Sub

    Private Sub MacdColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MacdColour.Click
        selectColor(sender)
    End Sub

    Private Sub MacdAverageColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MacdAverageColour.Click
        selectColor(sender)
    End Sub

    Private Sub MacdDiffColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MacdDiffColour.Click
        selectColor(sender)
    End Sub

    Private Sub BollingerMiddleColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BollingerMiddleColour.Click
        selectColor(sender)
    End Sub

    Private Sub BollingerOuterColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BollingerOuterColour.Click
        selectColor(sender)
    End Sub

    Private Sub BollingerFillColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BollingerFillColour.Click
        selectColor(sender)
    End Sub

    ''' <summary>
    ''' Any user change counts, even one that is later undone: moving 20 to 21 and back to 20 still
    ''' leaves indParamsChanged True, so saving raises the event.
    ''' </summary>
    Private Sub MovingAverageShort_ValueChanged(sender As Object, e As EventArgs) Handles MovingAverageShort.ValueChanged
        If Not ignoreIndParamsChange Then indParamsChanged = True
    End Sub

    Private Sub MovingAverageMedium_ValueChanged(sender As Object, e As EventArgs) Handles MovingAverageMedium.ValueChanged
        If Not ignoreIndParamsChange Then indParamsChanged = True
    End Sub

    Private Sub MovingAverageLong_ValueChanged(sender As Object, e As EventArgs) Handles MovingAverageLong.ValueChanged
        If Not ignoreIndParamsChange Then indParamsChanged = True
    End Sub

    ''' <summary>
    ''' One handler covers both radios, because choosing emaRadio unchecks smaRadio when they share
    ''' a container, which raises this event too.
    ''' </summary>
    Private Sub smaRadio_CheckedChanged(sender As Object, e As EventArgs) Handles smaRadio.CheckedChanged
        If Not ignoreIndParamsChange Then indParamsChanged = True
    End Sub

    ''' <summary>
    ''' The candle period is treated as an indicator parameter, so changing it also makes listeners
    ''' recompute on save.
    ''' </summary>
    Private Sub CandlePeriod_ValueChanged(sender As Object, e As EventArgs) Handles CandlePeriod.ValueChanged
        If Not ignoreIndParamsChange Then indParamsChanged = True
    End Sub

    ''' <summary>
    ''' Bollinger period and standard-deviation count follow the same rule as the moving averages:
    ''' any user edit after load sets the flag.
    ''' </summary>
    Private Sub BollingerPeriod_ValueChanged(sender As Object, e As EventArgs) Handles BollingerPeriod.ValueChanged
        If Not ignoreIndParamsChange Then indParamsChanged = True
    End Sub

    Private Sub BollingerStdDevs_ValueChanged(sender As Object, e As EventArgs) Handles BollingerStdDevs.ValueChanged
        If Not ignoreIndParamsChange Then indParamsChanged = True
    End Sub

    ''' <summary>
    ''' The MACD slow, fast and smoothing inputs are tracked separately, so editing any one of the
    ''' three is enough to raise chartOptionsChanged on save.
    ''' </summary>
    Private Sub MACDSlow_ValueChanged(sender As Object, e As EventArgs) Handles MACDSlow.ValueChanged
        If Not ignoreIndParamsChange Then indParamsChanged = True
    End Sub

    Private Sub MACDFast_ValueChanged(sender As Object, e As EventArgs) Handles MACDFast.ValueChanged
        If Not ignoreIndParamsChange Then indParamsChanged = True
    End Sub

    Private Sub MACDSmooth_ValueChanged(sender As Object, e As EventArgs) Handles MACDSmooth.ValueChanged
        If Not ignoreIndParamsChange Then indParamsChanged = True
    End Sub

End Class
