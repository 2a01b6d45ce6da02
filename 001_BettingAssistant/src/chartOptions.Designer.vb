<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChartOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ChartOptions))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.RememberChartPosition = New System.Windows.Forms.CheckBox()
        Me.SelectionFollowsGrid = New System.Windows.Forms.CheckBox()
        Me.ShowTimeScrollBar = New System.Windows.Forms.CheckBox()
        Me.ShowSelectionDropDown = New System.Windows.Forms.CheckBox()
        Me.ScaleCombo = New System.Windows.Forms.ComboBox()
        Me.ScaleLabel = New System.Windows.Forms.Label()
        Me.ChartType = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.WomLastPriceMatched = New System.Windows.Forms.CheckBox()
        Me.LastPriceShowBollingerBands = New System.Windows.Forms.CheckBox()
        Me.VertGridLines = New System.Windows.Forms.CheckBox()
        Me.HorizGridLines = New System.Windows.Forms.CheckBox()
        Me.ShowVolume = New System.Windows.Forms.CheckBox()
        Me.ShowMovingAverage = New System.Windows.Forms.CheckBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.candleMACD = New System.Windows.Forms.CheckBox()
        Me.WomCandleStick = New System.Windows.Forms.CheckBox()
        Me.CandleShowBollingerBands = New System.Windows.Forms.CheckBox()
        Me.VertGridLinesCandle = New System.Windows.Forms.CheckBox()
        Me.HorizGridLinesCandle = New System.Windows.Forms.CheckBox()
        Me.ShowVolumeBarsCandle = New System.Windows.Forms.CheckBox()
        Me.CandleStickShowMovingAverage = New System.Windows.Forms.CheckBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.MacdOHLC = New System.Windows.Forms.CheckBox()
        Me.WomOHLC = New System.Windows.Forms.CheckBox()
        Me.OHLCShowBollingerBands = New System.Windows.Forms.CheckBox()
        Me.VertGridLinesOHLC = New System.Windows.Forms.CheckBox()
        Me.HorizGridLinesOHLC = New System.Windows.Forms.CheckBox()
        Me.ShowVolumeBarsOHLC = New System.Windows.Forms.CheckBox()
        Me.OHLCShowMovingAverage = New System.Windows.Forms.CheckBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.BollingerNoFill = New System.Windows.Forms.CheckBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.BollingerFillColour = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.BollingerOuterColour = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.BollingerMiddleColour = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.MacdDiffColour = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.MacdAverageColour = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.MacdColour = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TradedVolFillColour = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TradedVolBorderColour = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.LastPriceMatchedColour = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CandleFallFillColour = New System.Windows.Forms.Label()
        Me.CandleFallBorderColour = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CandleRiseFillColour = New System.Windows.Forms.Label()
        Me.CandleRiseBorderColour = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.ChartAxisColour = New System.Windows.Forms.Label()
        Me.ChartBGColour = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.LongMovingAvgPopup = New System.Windows.Forms.Label()
        Me.MediumMovingAvgPopup = New System.Windows.Forms.Label()
        Me.ShortMovingAvgPopup = New System.Windows.Forms.Label()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.WOMPie = New System.Windows.Forms.CheckBox()
        Me.MACDSmooth = New System.Windows.Forms.NumericUpDown()
        Me.MACDFast = New System.Windows.Forms.NumericUpDown()
        Me.MACDSlow = New System.Windows.Forms.NumericUpDown()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.BollingerStdDevs = New System.Windows.Forms.NumericUpDown()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.BollingerPeriod = New System.Windows.Forms.NumericUpDown()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CandlePeriod = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.emaRadio = New System.Windows.Forms.RadioButton()
        Me.smaRadio = New System.Windows.Forms.RadioButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.MovingAverageLong = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.MovingAverageMedium = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.MovingAverageShort = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        CType(Me.MACDSmooth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MACDFast, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MACDSlow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BollingerStdDevs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BollingerPeriod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CandlePeriod, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.MovingAverageLong, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MovingAverageMedium, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MovingAverageShort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button1.Location = New System.Drawing.Point(255, 445)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(353, 445)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 10
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Location = New System.Drawing.Point(8, 2)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(503, 437)
        Me.TabControl1.TabIndex = 35
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.RememberChartPosition)
        Me.TabPage1.Controls.Add(Me.SelectionFollowsGrid)
        Me.TabPage1.Controls.Add(Me.ShowTimeScrollBar)
        Me.TabPage1.Controls.Add(Me.ShowSelectionDropDown)
        Me.TabPage1.Controls.Add(Me.ScaleCombo)
        Me.TabPage1.Controls.Add(Me.ScaleLabel)
        Me.TabPage1.Controls.Add(Me.ChartType)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(495, 411)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'RememberChartPosition
        '
        Me.RememberChartPosition.AutoSize = True
        Me.RememberChartPosition.Location = New System.Drawing.Point(15, 175)
        Me.RememberChartPosition.Name = "RememberChartPosition"
        Me.RememberChartPosition.Size = New System.Drawing.Size(145, 17)
        Me.RememberChartPosition.TabIndex = 53
        Me.RememberChartPosition.Text = "Remember Chart Position"
        Me.RememberChartPosition.UseVisualStyleBackColor = True
        '
        'SelectionFollowsGrid
        '
        Me.SelectionFollowsGrid.AutoSize = True
        Me.SelectionFollowsGrid.Location = New System.Drawing.Point(15, 129)
        Me.SelectionFollowsGrid.Name = "SelectionFollowsGrid"
        Me.SelectionFollowsGrid.Size = New System.Drawing.Size(130, 17)
        Me.SelectionFollowsGrid.TabIndex = 52
        Me.SelectionFollowsGrid.Text = "Selection Follows Grid"
        Me.SelectionFollowsGrid.UseVisualStyleBackColor = True
        '
        'ShowTimeScrollBar
        '
        Me.ShowTimeScrollBar.AutoSize = True
        Me.ShowTimeScrollBar.Location = New System.Drawing.Point(15, 152)
        Me.ShowTimeScrollBar.Name = "ShowTimeScrollBar"
        Me.ShowTimeScrollBar.Size = New System.Drawing.Size(127, 17)
        Me.ShowTimeScrollBar.TabIndex = 51
        Me.ShowTimeScrollBar.Text = "Show Time Scroll Bar"
        Me.ShowTimeScrollBar.UseVisualStyleBackColor = True
        '
        'ShowSelectionDropDown
        '
        Me.ShowSelectionDropDown.AutoSize = True
        Me.ShowSelectionDropDown.Location = New System.Drawing.Point(15, 106)
        Me.ShowSelectionDropDown.Name = "ShowSelectionDropDown"
        Me.ShowSelectionDropDown.Size = New System.Drawing.Size(176, 17)
        Me.ShowSelectionDropDown.TabIndex = 50
        Me.ShowSelectionDropDown.Text = "Show Selection Drop Down List"
        Me.ShowSelectionDropDown.UseVisualStyleBackColor = True
        '
        'ScaleCombo
        '
        Me.ScaleCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ScaleCombo.FormattingEnabled = True
        Me.ScaleCombo.Items.AddRange(New Object() {"1 minute", "2 minutes", "5 minutes", "10 minutes", "20 minutes", "30 minutes", "1 hour", "2 hours", "5 hours", "10 hours", "24 hours", "Fit all"})
        Me.ScaleCombo.Location = New System.Drawing.Point(52, 50)
        Me.ScaleCombo.Name = "ScaleCombo"
        Me.ScaleCombo.Size = New System.Drawing.Size(326, 21)
        Me.ScaleCombo.TabIndex = 41
        '
        'ScaleLabel
        '
        Me.ScaleLabel.AutoSize = True
        Me.ScaleLabel.Location = New System.Drawing.Point(12, 53)
        Me.ScaleLabel.Name = "ScaleLabel"
        Me.ScaleLabel.Size = New System.Drawing.Size(34, 13)
        Me.ScaleLabel.TabIndex = 40
        Me.ScaleLabel.Text = "Scale"
        '
        'ChartType
        '
        Me.ChartType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ChartType.FormattingEnabled = True
        Me.ChartType.Items.AddRange(New Object() {"Price Over Time (from Betfair website)", "Last Price Matched", "Candlestick", "OHLC", "Price Over Time Chart Image Only (from Betfair website)"})
        Me.ChartType.Location = New System.Drawing.Point(52, 23)
        Me.ChartType.Name = "ChartType"
        Me.ChartType.Size = New System.Drawing.Size(326, 21)
        Me.ChartType.TabIndex = 17
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(15, 26)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(31, 13)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Type"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.WomLastPriceMatched)
        Me.TabPage2.Controls.Add(Me.LastPriceShowBollingerBands)
        Me.TabPage2.Controls.Add(Me.VertGridLines)
        Me.TabPage2.Controls.Add(Me.HorizGridLines)
        Me.TabPage2.Controls.Add(Me.ShowVolume)
        Me.TabPage2.Controls.Add(Me.ShowMovingAverage)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(495, 411)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Last Price Matched"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'WomLastPriceMatched
        '
        Me.WomLastPriceMatched.AutoSize = True
        Me.WomLastPriceMatched.Location = New System.Drawing.Point(6, 121)
        Me.WomLastPriceMatched.Name = "WomLastPriceMatched"
        Me.WomLastPriceMatched.Size = New System.Drawing.Size(84, 17)
        Me.WomLastPriceMatched.TabIndex = 40
        Me.WomLastPriceMatched.Text = "Show WOM"
        Me.WomLastPriceMatched.UseVisualStyleBackColor = True
        '
        'LastPriceShowBollingerBands
        '
        Me.LastPriceShowBollingerBands.AutoSize = True
        Me.LastPriceShowBollingerBands.Location = New System.Drawing.Point(6, 51)
        Me.LastPriceShowBollingerBands.Name = "LastPriceShowBollingerBands"
        Me.LastPriceShowBollingerBands.Size = New System.Drawing.Size(129, 17)
        Me.LastPriceShowBollingerBands.TabIndex = 39
        Me.LastPriceShowBollingerBands.Text = "Show Bollinger Bands"
        Me.LastPriceShowBollingerBands.UseVisualStyleBackColor = True
        '
        'VertGridLines
        '
        Me.VertGridLines.AutoSize = True
        Me.VertGridLines.Location = New System.Drawing.Point(6, 201)
        Me.VertGridLines.Name = "VertGridLines"
        Me.VertGridLines.Size = New System.Drawing.Size(105, 17)
        Me.VertGridLines.TabIndex = 38
        Me.VertGridLines.Text = "Vertical grid lines"
        Me.VertGridLines.UseVisualStyleBackColor = True
        '
        'HorizGridLines
        '
        Me.HorizGridLines.AutoSize = True
        Me.HorizGridLines.Location = New System.Drawing.Point(6, 163)
        Me.HorizGridLines.Name = "HorizGridLines"
        Me.HorizGridLines.Size = New System.Drawing.Size(117, 17)
        Me.HorizGridLines.TabIndex = 37
        Me.HorizGridLines.Text = "Horizontal grid lines"
        Me.HorizGridLines.UseVisualStyleBackColor = True
        '
        'ShowVolume
        '
        Me.ShowVolume.AutoSize = True
        Me.ShowVolume.Location = New System.Drawing.Point(6, 84)
        Me.ShowVolume.Name = "ShowVolume"
        Me.ShowVolume.Size = New System.Drawing.Size(113, 17)
        Me.ShowVolume.TabIndex = 21
        Me.ShowVolume.Text = "Show volume bars"
        Me.ShowVolume.UseVisualStyleBackColor = True
        '
        'ShowMovingAverage
        '
        Me.ShowMovingAverage.AutoSize = True
        Me.ShowMovingAverage.Location = New System.Drawing.Point(6, 16)
        Me.ShowMovingAverage.Name = "ShowMovingAverage"
        Me.ShowMovingAverage.Size = New System.Drawing.Size(132, 17)
        Me.ShowMovingAverage.TabIndex = 20
        Me.ShowMovingAverage.Text = "Show moving average"
        Me.ShowMovingAverage.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.candleMACD)
        Me.TabPage3.Controls.Add(Me.WomCandleStick)
        Me.TabPage3.Controls.Add(Me.CandleShowBollingerBands)
        Me.TabPage3.Controls.Add(Me.VertGridLinesCandle)
        Me.TabPage3.Controls.Add(Me.HorizGridLinesCandle)
        Me.TabPage3.Controls.Add(Me.ShowVolumeBarsCandle)
        Me.TabPage3.Controls.Add(Me.CandleStickShowMovingAverage)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(495, 411)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Candlestick"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'candleMACD
        '
        Me.candleMACD.AutoSize = True
        Me.candleMACD.Location = New System.Drawing.Point(6, 85)
        Me.candleMACD.Name = "candleMACD"
        Me.candleMACD.Size = New System.Drawing.Size(87, 17)
        Me.candleMACD.TabIndex = 50
        Me.candleMACD.Text = "Show MACD"
        Me.candleMACD.UseVisualStyleBackColor = True
        '
        'WomCandleStick
        '
        Me.WomCandleStick.AutoSize = True
        Me.WomCandleStick.Location = New System.Drawing.Point(6, 160)
        Me.WomCandleStick.Name = "WomCandleStick"
        Me.WomCandleStick.Size = New System.Drawing.Size(84, 17)
        Me.WomCandleStick.TabIndex = 49
        Me.WomCandleStick.Text = "Show WOM"
        Me.WomCandleStick.UseVisualStyleBackColor = True
        '
        'CandleShowBollingerBands
        '
        Me.CandleShowBollingerBands.AutoSize = True
        Me.CandleShowBollingerBands.Location = New System.Drawing.Point(6, 46)
        Me.CandleShowBollingerBands.Name = "CandleShowBollingerBands"
        Me.CandleShowBollingerBands.Size = New System.Drawing.Size(129, 17)
        Me.CandleShowBollingerBands.TabIndex = 48
        Me.CandleShowBollingerBands.Text = "Show Bollinger Bands"
        Me.CandleShowBollingerBands.UseVisualStyleBackColor = True
        '
        'VertGridLinesCandle
        '
        Me.VertGridLinesCandle.AutoSize = True
        Me.VertGridLinesCandle.Location = New System.Drawing.Point(6, 235)
        Me.VertGridLinesCandle.Name = "VertGridLinesCandle"
        Me.VertGridLinesCandle.Size = New System.Drawing.Size(105, 17)
        Me.VertGridLinesCandle.TabIndex = 47
        Me.VertGridLinesCandle.Text = "Vertical grid lines"
        Me.VertGridLinesCandle.UseVisualStyleBackColor = True
        '
        'HorizGridLinesCandle
        '
        Me.HorizGridLinesCandle.AutoSize = True
        Me.HorizGridLinesCandle.Location = New System.Drawing.Point(6, 199)
        Me.HorizGridLinesCandle.Name = "HorizGridLinesCandle"
        Me.HorizGridLinesCandle.Size = New System.Drawing.Size(117, 17)
        Me.HorizGridLinesCandle.TabIndex = 46
        Me.HorizGridLinesCandle.Text = "Horizontal grid lines"
        Me.HorizGridLinesCandle.UseVisualStyleBackColor = True
        '
        'ShowVolumeBarsCandle
        '
        Me.ShowVolumeBarsCandle.AutoSize = True
        Me.ShowVolumeBarsCandle.Location = New System.Drawing.Point(6, 123)
        Me.ShowVolumeBarsCandle.Name = "ShowVolumeBarsCandle"
        Me.ShowVolumeBarsCandle.Size = New System.Drawing.Size(113, 17)
        Me.ShowVolumeBarsCandle.TabIndex = 45
        Me.ShowVolumeBarsCandle.Text = "Show volume bars"
        Me.ShowVolumeBarsCandle.UseVisualStyleBackColor = True
        '
        'CandleStickShowMovingAverage
        '
        Me.CandleStickShowMovingAverage.AutoSize = True
        Me.CandleStickShowMovingAverage.Location = New System.Drawing.Point(6, 12)
        Me.CandleStickShowMovingAverage.Name = "CandleStickShowMovingAverage"
        Me.CandleStickShowMovingAverage.Size = New System.Drawing.Size(132, 17)
        Me.CandleStickShowMovingAverage.TabIndex = 43
        Me.CandleStickShowMovingAverage.Text = "Show moving average"
        Me.CandleStickShowMovingAverage.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.MacdOHLC)
        Me.TabPage4.Controls.Add(Me.WomOHLC)
        Me.TabPage4.Controls.Add(Me.OHLCShowBollingerBands)
        Me.TabPage4.Controls.Add(Me.VertGridLinesOHLC)
        Me.TabPage4.Controls.Add(Me.HorizGridLinesOHLC)
        Me.TabPage4.Controls.Add(Me.ShowVolumeBarsOHLC)
        Me.TabPage4.Controls.Add(Me.OHLCShowMovingAverage)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(495, 411)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "OHLC"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'MacdOHLC
        '
        Me.MacdOHLC.AutoSize = True
        Me.MacdOHLC.Location = New System.Drawing.Point(12, 89)
        Me.MacdOHLC.Name = "MacdOHLC"
        Me.MacdOHLC.Size = New System.Drawing.Size(87, 17)
        Me.MacdOHLC.TabIndex = 51
        Me.MacdOHLC.Text = "Show MACD"
        Me.MacdOHLC.UseVisualStyleBackColor = True
        '
        'WomOHLC
        '
        Me.WomOHLC.AutoSize = True
        Me.WomOHLC.Location = New System.Drawing.Point(12, 171)
        Me.WomOHLC.Name = "WomOHLC"
        Me.WomOHLC.Size = New System.Drawing.Size(84, 17)
        Me.WomOHLC.TabIndex = 50
        Me.WomOHLC.Text = "Show WOM"
        Me.WomOHLC.UseVisualStyleBackColor = True
        '
        'OHLCShowBollingerBands
        '
        Me.OHLCShowBollingerBands.AutoSize = True
        Me.OHLCShowBollingerBands.Location = New System.Drawing.Point(12, 53)
        Me.OHLCShowBollingerBands.Name = "OHLCShowBollingerBands"
        Me.OHLCShowBollingerBands.Size = New System.Drawing.Size(129, 17)
        Me.OHLCShowBollingerBands.TabIndex = 49
        Me.OHLCShowBollingerBands.Text = "Show Bollinger Bands"
        Me.OHLCShowBollingerBands.UseVisualStyleBackColor = True
        '
        'VertGridLinesOHLC
        '
        Me.VertGridLinesOHLC.AutoSize = True
        Me.VertGridLinesOHLC.Location = New System.Drawing.Point(12, 256)
        Me.VertGridLinesOHLC.Name = "VertGridLinesOHLC"
        Me.VertGridLinesOHLC.Size = New System.Drawing.Size(105, 17)
        Me.VertGridLinesOHLC.TabIndex = 48
        Me.VertGridLinesOHLC.Text = "Vertical grid lines"
        Me.VertGridLinesOHLC.UseVisualStyleBackColor = True
        '
        'HorizGridLinesOHLC
        '
        Me.HorizGridLinesOHLC.AutoSize = True
        Me.HorizGridLinesOHLC.Location = New System.Drawing.Point(12, 215)
        Me.HorizGridLinesOHLC.Name = "HorizGridLinesOHLC"
        Me.HorizGridLinesOHLC.Size = New System.Drawing.Size(117, 17)
        Me.HorizGridLinesOHLC.TabIndex = 47
        Me.HorizGridLinesOHLC.Text = "Horizontal grid lines"
        Me.HorizGridLinesOHLC.UseVisualStyleBackColor = True
        '
        'ShowVolumeBarsOHLC
        '
        Me.ShowVolumeBarsOHLC.AutoSize = True
        Me.ShowVolumeBarsOHLC.Location = New System.Drawing.Point(12, 131)
        Me.ShowVolumeBarsOHLC.Name = "ShowVolumeBarsOHLC"
        Me.ShowVolumeBarsOHLC.Size = New System.Drawing.Size(113, 17)
        Me.ShowVolumeBarsOHLC.TabIndex = 46
        Me.ShowVolumeBarsOHLC.Text = "Show volume bars"
        Me.ShowVolumeBarsOHLC.UseVisualStyleBackColor = True
        '
        'OHLCShowMovingAverage
        '
        Me.OHLCShowMovingAverage.AutoSize = True
        Me.OHLCShowMovingAverage.Location = New System.Drawing.Point(12, 15)
        Me.OHLCShowMovingAverage.Name = "OHLCShowMovingAverage"
        Me.OHLCShowMovingAverage.Size = New System.Drawing.Size(132, 17)
        Me.OHLCShowMovingAverage.TabIndex = 23
        Me.OHLCShowMovingAverage.Text = "Show moving average"
        Me.OHLCShowMovingAverage.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.BollingerNoFill)
        Me.TabPage5.Controls.Add(Me.Label35)
        Me.TabPage5.Controls.Add(Me.BollingerFillColour)
        Me.TabPage5.Controls.Add(Me.Label33)
        Me.TabPage5.Controls.Add(Me.BollingerOuterColour)
        Me.TabPage5.Controls.Add(Me.Label31)
        Me.TabPage5.Controls.Add(Me.BollingerMiddleColour)
        Me.TabPage5.Controls.Add(Me.Label26)
        Me.TabPage5.Controls.Add(Me.MacdDiffColour)
        Me.TabPage5.Controls.Add(Me.Label22)
        Me.TabPage5.Controls.Add(Me.MacdAverageColour)
        Me.TabPage5.Controls.Add(Me.Label19)
        Me.TabPage5.Controls.Add(Me.MacdColour)
        Me.TabPage5.Controls.Add(Me.Label20)
        Me.TabPage5.Controls.Add(Me.TradedVolFillColour)
        Me.TabPage5.Controls.Add(Me.Label18)
        Me.TabPage5.Controls.Add(Me.TradedVolBorderColour)
        Me.TabPage5.Controls.Add(Me.Label15)
        Me.TabPage5.Controls.Add(Me.LastPriceMatchedColour)
        Me.TabPage5.Controls.Add(Me.GroupBox2)
        Me.TabPage5.Controls.Add(Me.ChartAxisColour)
        Me.TabPage5.Controls.Add(Me.ChartBGColour)
        Me.TabPage5.Controls.Add(Me.Label13)
        Me.TabPage5.Controls.Add(Me.Label12)
        Me.TabPage5.Controls.Add(Me.Label14)
        Me.TabPage5.Controls.Add(Me.Label11)
        Me.TabPage5.Controls.Add(Me.Label10)
        Me.TabPage5.Controls.Add(Me.LongMovingAvgPopup)
        Me.TabPage5.Controls.Add(Me.MediumMovingAvgPopup)
        Me.TabPage5.Controls.Add(Me.ShortMovingAvgPopup)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(495, 411)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Colours"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'BollingerNoFill
        '
        Me.BollingerNoFill.AutoSize = True
        Me.BollingerNoFill.Location = New System.Drawing.Point(363, 178)
        Me.BollingerNoFill.Name = "BollingerNoFill"
        Me.BollingerNoFill.Size = New System.Drawing.Size(55, 17)
        Me.BollingerNoFill.TabIndex = 75
        Me.BollingerNoFill.Text = "No Fill"
        Me.BollingerNoFill.UseVisualStyleBackColor = True
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(237, 175)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(62, 13)
        Me.Label35.TabIndex = 74
        Me.Label35.Text = "Bollinger Fill"
        '
        'BollingerFillColour
        '
        Me.BollingerFillColour.BackColor = System.Drawing.Color.Blue
        Me.BollingerFillColour.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.BollingerFillColour.Location = New System.Drawing.Point(324, 174)
        Me.BollingerFillColour.Name = "BollingerFillColour"
        Me.BollingerFillColour.Size = New System.Drawing.Size(33, 23)
        Me.BollingerFillColour.TabIndex = 73
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(237, 152)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(76, 13)
        Me.Label33.TabIndex = 72
        Me.Label33.Text = "Bollinger Outer"
        '
        'BollingerOuterColour
        '
        Me.BollingerOuterColour.BackColor = System.Drawing.Color.Blue
        Me.BollingerOuterColour.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.BollingerOuterColour.Location = New System.Drawing.Point(324, 151)
        Me.BollingerOuterColour.Name = "BollingerOuterColour"
        Me.BollingerOuterColour.Size = New System.Drawing.Size(33, 23)
        Me.BollingerOuterColour.TabIndex = 71
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(237, 129)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(81, 13)
        Me.Label31.TabIndex = 70
        Me.Label31.Text = "Bollinger Middle"
        '
        'BollingerMiddleColour
        '
        Me.BollingerMiddleColour.BackColor = System.Drawing.Color.Blue
        Me.BollingerMiddleColour.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.BollingerMiddleColour.Location = New System.Drawing.Point(324, 128)
        Me.BollingerMiddleColour.Name = "BollingerMiddleColour"
        Me.BollingerMiddleColour.Size = New System.Drawing.Size(33, 23)
        Me.BollingerMiddleColour.TabIndex = 69
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(228, 106)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(90, 13)
        Me.Label26.TabIndex = 68
        Me.Label26.Text = "MACD Difference"
        '
        'MacdDiffColour
        '
        Me.MacdDiffColour.BackColor = System.Drawing.Color.Blue
        Me.MacdDiffColour.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MacdDiffColour.Location = New System.Drawing.Point(324, 105)
        Me.MacdDiffColour.Name = "MacdDiffColour"
        Me.MacdDiffColour.Size = New System.Drawing.Size(33, 23)
        Me.MacdDiffColour.TabIndex = 67
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(237, 83)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(81, 13)
        Me.Label22.TabIndex = 66
        Me.Label22.Text = "MACD Average"
        '
        'MacdAverageColour
        '
        Me.MacdAverageColour.BackColor = System.Drawing.Color.Magenta
        Me.MacdAverageColour.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MacdAverageColour.Location = New System.Drawing.Point(324, 82)
        Me.MacdAverageColour.Name = "MacdAverageColour"
        Me.MacdAverageColour.Size = New System.Drawing.Size(33, 23)
        Me.MacdAverageColour.TabIndex = 65
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(280, 60)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(38, 13)
        Me.Label19.TabIndex = 64
        Me.Label19.Text = "MACD"
        '
        'MacdColour
        '
        Me.MacdColour.BackColor = System.Drawing.Color.Green
        Me.MacdColour.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MacdColour.Location = New System.Drawing.Point(324, 59)
        Me.MacdColour.Name = "MacdColour"
        Me.MacdColour.Size = New System.Drawing.Size(33, 23)
        Me.MacdColour.TabIndex = 63
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(225, 36)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(94, 13)
        Me.Label20.TabIndex = 62
        Me.Label20.Text = "Traded Volume Fill"
        '
        'TradedVolFillColour
        '
        Me.TradedVolFillColour.BackColor = System.Drawing.Color.CadetBlue
        Me.TradedVolFillColour.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TradedVolFillColour.Location = New System.Drawing.Point(324, 35)
        Me.TradedVolFillColour.Name = "TradedVolFillColour"
        Me.TradedVolFillColour.Size = New System.Drawing.Size(33, 23)
        Me.TradedVolFillColour.TabIndex = 61
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(206, 12)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(113, 13)
        Me.Label18.TabIndex = 60
        Me.Label18.Text = "Traded Volume Border"
        '
        'TradedVolBorderColour
        '
        Me.TradedVolBorderColour.BackColor = System.Drawing.Color.Black
        Me.TradedVolBorderColour.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TradedVolBorderColour.Location = New System.Drawing.Point(324, 11)
        Me.TradedVolBorderColour.Name = "TradedVolBorderColour"
        Me.TradedVolBorderColour.Size = New System.Drawing.Size(33, 23)
        Me.TradedVolBorderColour.TabIndex = 59
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(24, 12)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(99, 13)
        Me.Label15.TabIndex = 58
        Me.Label15.Text = "Last Price Matched"
        '
        'LastPriceMatchedColour
        '
        Me.LastPriceMatchedColour.BackColor = System.Drawing.Color.Lime
        Me.LastPriceMatchedColour.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LastPriceMatchedColour.Location = New System.Drawing.Point(129, 11)
        Me.LastPriceMatchedColour.Name = "LastPriceMatchedColour"
        Me.LastPriceMatchedColour.Size = New System.Drawing.Size(33, 23)
        Me.LastPriceMatchedColour.TabIndex = 57
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GroupBox4)
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Location = New System.Drawing.Point(19, 248)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(302, 152)
        Me.GroupBox2.TabIndex = 56
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Candle"
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.Color.White
        Me.GroupBox4.Controls.Add(Me.CandleFallFillColour)
        Me.GroupBox4.Controls.Add(Me.CandleFallBorderColour)
        Me.GroupBox4.Controls.Add(Me.Label24)
        Me.GroupBox4.Controls.Add(Me.Label25)
        Me.GroupBox4.Location = New System.Drawing.Point(160, 19)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(108, 95)
        Me.GroupBox4.TabIndex = 1
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Price decrease"
        '
        'CandleFallFillColour
        '
        Me.CandleFallFillColour.BackColor = System.Drawing.Color.Red
        Me.CandleFallFillColour.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CandleFallFillColour.Location = New System.Drawing.Point(59, 57)
        Me.CandleFallFillColour.Name = "CandleFallFillColour"
        Me.CandleFallFillColour.Size = New System.Drawing.Size(33, 23)
        Me.CandleFallFillColour.TabIndex = 59
        '
        'CandleFallBorderColour
        '
        Me.CandleFallBorderColour.BackColor = System.Drawing.Color.Red
        Me.CandleFallBorderColour.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CandleFallBorderColour.Location = New System.Drawing.Point(59, 26)
        Me.CandleFallBorderColour.Name = "CandleFallBorderColour"
        Me.CandleFallBorderColour.Size = New System.Drawing.Size(33, 23)
        Me.CandleFallBorderColour.TabIndex = 58
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(6, 58)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(19, 13)
        Me.Label24.TabIndex = 56
        Me.Label24.Text = "Fill"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(6, 27)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(38, 13)
        Me.Label25.TabIndex = 55
        Me.Label25.Text = "Border"
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.White
        Me.GroupBox3.Controls.Add(Me.CandleRiseFillColour)
        Me.GroupBox3.Controls.Add(Me.CandleRiseBorderColour)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Location = New System.Drawing.Point(16, 19)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(108, 95)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Price increase"
        '
        'CandleRiseFillColour
        '
        Me.CandleRiseFillColour.BackColor = System.Drawing.Color.DimGray
        Me.CandleRiseFillColour.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CandleRiseFillColour.Location = New System.Drawing.Point(60, 57)
        Me.CandleRiseFillColour.Name = "CandleRiseFillColour"
        Me.CandleRiseFillColour.Size = New System.Drawing.Size(33, 23)
        Me.CandleRiseFillColour.TabIndex = 59
        '
        'CandleRiseBorderColour
        '
        Me.CandleRiseBorderColour.BackColor = System.Drawing.Color.Lime
        Me.CandleRiseBorderColour.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CandleRiseBorderColour.Location = New System.Drawing.Point(60, 26)
        Me.CandleRiseBorderColour.Name = "CandleRiseBorderColour"
        Me.CandleRiseBorderColour.Size = New System.Drawing.Size(33, 23)
        Me.CandleRiseBorderColour.TabIndex = 58
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(7, 58)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(19, 13)
        Me.Label17.TabIndex = 56
        Me.Label17.Text = "Fill"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(7, 27)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(38, 13)
        Me.Label16.TabIndex = 55
        Me.Label16.Text = "Border"
        '
        'ChartAxisColour
        '
        Me.ChartAxisColour.BackColor = System.Drawing.Color.Black
        Me.ChartAxisColour.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ChartAxisColour.Location = New System.Drawing.Point(129, 212)
        Me.ChartAxisColour.Name = "ChartAxisColour"
        Me.ChartAxisColour.Size = New System.Drawing.Size(33, 23)
        Me.ChartAxisColour.TabIndex = 55
        '
        'ChartBGColour
        '
        Me.ChartBGColour.BackColor = System.Drawing.Color.White
        Me.ChartBGColour.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ChartBGColour.Location = New System.Drawing.Point(129, 175)
        Me.ChartBGColour.Name = "ChartBGColour"
        Me.ChartBGColour.Size = New System.Drawing.Size(33, 23)
        Me.ChartBGColour.TabIndex = 54
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(41, 213)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(85, 13)
        Me.Label13.TabIndex = 53
        Me.Label13.Text = "Chart axis colour"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(2, 178)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(124, 13)
        Me.Label12.TabIndex = 52
        Me.Label12.Text = "Chart background colour"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(45, 107)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(77, 13)
        Me.Label14.TabIndex = 51
        Me.Label14.Text = "Long Term MA"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(33, 84)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(90, 13)
        Me.Label11.TabIndex = 50
        Me.Label11.Text = "Medium Term MA"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(45, 59)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(78, 13)
        Me.Label10.TabIndex = 49
        Me.Label10.Text = "Short Term MA"
        '
        'LongMovingAvgPopup
        '
        Me.LongMovingAvgPopup.BackColor = System.Drawing.Color.Magenta
        Me.LongMovingAvgPopup.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LongMovingAvgPopup.Location = New System.Drawing.Point(128, 106)
        Me.LongMovingAvgPopup.Name = "LongMovingAvgPopup"
        Me.LongMovingAvgPopup.Size = New System.Drawing.Size(33, 23)
        Me.LongMovingAvgPopup.TabIndex = 48
        '
        'MediumMovingAvgPopup
        '
        Me.MediumMovingAvgPopup.BackColor = System.Drawing.Color.Yellow
        Me.MediumMovingAvgPopup.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MediumMovingAvgPopup.Location = New System.Drawing.Point(128, 81)
        Me.MediumMovingAvgPopup.Name = "MediumMovingAvgPopup"
        Me.MediumMovingAvgPopup.Size = New System.Drawing.Size(33, 23)
        Me.MediumMovingAvgPopup.TabIndex = 47
        '
        'ShortMovingAvgPopup
        '
        Me.ShortMovingAvgPopup.BackColor = System.Drawing.Color.Lime
        Me.ShortMovingAvgPopup.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShortMovingAvgPopup.Location = New System.Drawing.Point(128, 58)
        Me.ShortMovingAvgPopup.Name = "ShortMovingAvgPopup"
        Me.ShortMovingAvgPopup.Size = New System.Drawing.Size(33, 23)
        Me.ShortMovingAvgPopup.TabIndex = 46
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.Label36)
        Me.TabPage6.Controls.Add(Me.Label34)
        Me.TabPage6.Controls.Add(Me.Label32)
        Me.TabPage6.Controls.Add(Me.WOMPie)
        Me.TabPage6.Controls.Add(Me.MACDSmooth)
        Me.TabPage6.Controls.Add(Me.MACDFast)
        Me.TabPage6.Controls.Add(Me.MACDSlow)
        Me.TabPage6.Controls.Add(Me.Label30)
        Me.TabPage6.Controls.Add(Me.Label29)
        Me.TabPage6.Controls.Add(Me.Label28)
        Me.TabPage6.Controls.Add(Me.BollingerStdDevs)
        Me.TabPage6.Controls.Add(Me.Label27)
        Me.TabPage6.Controls.Add(Me.BollingerPeriod)
        Me.TabPage6.Controls.Add(Me.Label23)
        Me.TabPage6.Controls.Add(Me.Label21)
        Me.TabPage6.Controls.Add(Me.Label8)
        Me.TabPage6.Controls.Add(Me.CandlePeriod)
        Me.TabPage6.Controls.Add(Me.Label7)
        Me.TabPage6.Controls.Add(Me.GroupBox1)
        Me.TabPage6.Controls.Add(Me.Label6)
        Me.TabPage6.Controls.Add(Me.MovingAverageLong)
        Me.TabPage6.Controls.Add(Me.Label5)
        Me.TabPage6.Controls.Add(Me.MovingAverageMedium)
        Me.TabPage6.Controls.Add(Me.Label4)
        Me.TabPage6.Controls.Add(Me.MovingAverageShort)
        Me.TabPage6.Controls.Add(Me.Label3)
        Me.TabPage6.Controls.Add(Me.Label2)
        Me.TabPage6.Controls.Add(Me.Label1)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(495, 411)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "Indicator Parameters"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(169, 363)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(50, 13)
        Me.Label36.TabIndex = 80
        Me.Label36.Text = "refreshes"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(169, 337)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(50, 13)
        Me.Label34.TabIndex = 79
        Me.Label34.Text = "refreshes"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(169, 311)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(50, 13)
        Me.Label32.TabIndex = 78
        Me.Label32.Text = "refreshes"
        '
        'WOMPie
        '
        Me.WOMPie.AutoSize = True
        Me.WOMPie.Location = New System.Drawing.Point(321, 13)
        Me.WOMPie.Name = "WOMPie"
        Me.WOMPie.Size = New System.Drawing.Size(144, 17)
        Me.WOMPie.TabIndex = 77
        Me.WOMPie.Text = "Show WOM as Pie Chart"
        Me.WOMPie.UseVisualStyleBackColor = True
        '
        'MACDSmooth
        '
        Me.MACDSmooth.Location = New System.Drawing.Point(88, 361)
        Me.MACDSmooth.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.MACDSmooth.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.MACDSmooth.Name = "MACDSmooth"
        Me.MACDSmooth.Size = New System.Drawing.Size(75, 20)
        Me.MACDSmooth.TabIndex = 76
        Me.MACDSmooth.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'MACDFast
        '
        Me.MACDFast.Location = New System.Drawing.Point(88, 335)
        Me.MACDFast.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.MACDFast.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.MACDFast.Name = "MACDFast"
        Me.MACDFast.Size = New System.Drawing.Size(75, 20)
        Me.MACDFast.TabIndex = 75
        Me.MACDFast.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'MACDSlow
        '
        Me.MACDSlow.Location = New System.Drawing.Point(88, 309)
        Me.MACDSlow.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.MACDSlow.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.MACDSlow.Name = "MACDSlow"
        Me.MACDSlow.Size = New System.Drawing.Size(75, 20)
        Me.MACDSlow.TabIndex = 74
        Me.MACDSlow.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(3, 363)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(77, 13)
        Me.Label30.TabIndex = 73
        Me.Label30.Text = "MACD Smooth"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(19, 337)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(61, 13)
        Me.Label29.TabIndex = 72
        Me.Label29.Text = "MACD Fast"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(16, 311)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(64, 13)
        Me.Label28.TabIndex = 71
        Me.Label28.Text = "MACD Slow"
        '
        'BollingerStdDevs
        '
        Me.BollingerStdDevs.Location = New System.Drawing.Point(155, 274)
        Me.BollingerStdDevs.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.BollingerStdDevs.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.BollingerStdDevs.Name = "BollingerStdDevs"
        Me.BollingerStdDevs.Size = New System.Drawing.Size(75, 20)
        Me.BollingerStdDevs.TabIndex = 70
        Me.BollingerStdDevs.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(236, 250)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(50, 13)
        Me.Label27.TabIndex = 69
        Me.Label27.Text = "refreshes"
        '
        'BollingerPeriod
        '
        Me.BollingerPeriod.Location = New System.Drawing.Point(155, 248)
        Me.BollingerPeriod.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.BollingerPeriod.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.BollingerPeriod.Name = "BollingerPeriod"
        Me.BollingerPeriod.Size = New System.Drawing.Size(75, 20)
        Me.BollingerPeriod.TabIndex = 68
        Me.BollingerPeriod.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(3, 276)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(146, 13)
        Me.Label23.TabIndex = 67
        Me.Label23.Text = "Bollinger Standard Deviations"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(69, 250)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(80, 13)
        Me.Label21.TabIndex = 66
        Me.Label21.Text = "Bollinger Period"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(197, 202)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(47, 13)
        Me.Label8.TabIndex = 65
        Me.Label8.Text = "seconds"
        '
        'CandlePeriod
        '
        Me.CandlePeriod.Location = New System.Drawing.Point(116, 200)
        Me.CandlePeriod.Maximum = New Decimal(New Integer() {3600, 0, 0, 0})
        Me.CandlePeriod.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.CandlePeriod.Name = "CandlePeriod"
        Me.CandlePeriod.Size = New System.Drawing.Size(75, 20)
        Me.CandlePeriod.TabIndex = 64
        Me.CandlePeriod.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 202)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(107, 13)
        Me.Label7.TabIndex = 63
        Me.Label7.Text = "Candle/OHLC Period"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.emaRadio)
        Me.GroupBox1.Controls.Add(Me.smaRadio)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 125)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(210, 58)
        Me.GroupBox1.TabIndex = 62
        Me.GroupBox1.TabStop = False
        '
        'emaRadio
        '
        Me.emaRadio.AutoSize = True
        Me.emaRadio.Location = New System.Drawing.Point(22, 33)
        Me.emaRadio.Name = "emaRadio"
        Me.emaRadio.Size = New System.Drawing.Size(171, 17)
        Me.emaRadio.TabIndex = 1
        Me.emaRadio.Text = "Exponentional moving average"
        Me.emaRadio.UseVisualStyleBackColor = True
        '
        'smaRadio
        '
        Me.smaRadio.AutoSize = True
        Me.smaRadio.Checked = True
        Me.smaRadio.Location = New System.Drawing.Point(22, 10)
        Me.smaRadio.Name = "smaRadio"
        Me.smaRadio.Size = New System.Drawing.Size(135, 17)
        Me.smaRadio.TabIndex = 0
        Me.smaRadio.TabStop = True
        Me.smaRadio.Text = "Simple moving average"
        Me.smaRadio.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(233, 92)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(50, 13)
        Me.Label6.TabIndex = 61
        Me.Label6.Text = "refreshes"
        '
        'MovingAverageLong
        '
        Me.MovingAverageLong.Location = New System.Drawing.Point(152, 90)
        Me.MovingAverageLong.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.MovingAverageLong.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.MovingAverageLong.Name = "MovingAverageLong"
        Me.MovingAverageLong.Size = New System.Drawing.Size(75, 20)
        Me.MovingAverageLong.TabIndex = 60
        Me.MovingAverageLong.Value = New Decimal(New Integer() {500, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(233, 51)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(50, 13)
        Me.Label5.TabIndex = 59
        Me.Label5.Text = "refreshes"
        '
        'MovingAverageMedium
        '
        Me.MovingAverageMedium.Location = New System.Drawing.Point(152, 49)
        Me.MovingAverageMedium.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.MovingAverageMedium.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.MovingAverageMedium.Name = "MovingAverageMedium"
        Me.MovingAverageMedium.Size = New System.Drawing.Size(75, 20)
        Me.MovingAverageMedium.TabIndex = 58
        Me.MovingAverageMedium.Value = New Decimal(New Integer() {200, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(233, 12)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 13)
        Me.Label4.TabIndex = 57
        Me.Label4.Text = "refreshes"
        '
        'MovingAverageShort
        '
        Me.MovingAverageShort.Location = New System.Drawing.Point(152, 10)
        Me.MovingAverageShort.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.MovingAverageShort.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.MovingAverageShort.Name = "MovingAverageShort"
        Me.MovingAverageShort.Size = New System.Drawing.Size(75, 20)
        Me.MovingAverageShort.TabIndex = 56
        Me.MovingAverageShort.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 92)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(133, 13)
        Me.Label3.TabIndex = 55
        Me.Label3.Text = "Long term moving average"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(146, 13)
        Me.Label2.TabIndex = 54
        Me.Label2.Text = "Medium term moving average"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(134, 13)
        Me.Label1.TabIndex = 53
        Me.Label1.Text = "Short term moving average"
        '
        'ChartOptions
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(516, 472)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ChartOptions"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Charting Preferences"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        CType(Me.MACDSmooth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MACDFast, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MACDSlow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BollingerStdDevs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BollingerPeriod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CandlePeriod, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.MovingAverageLong, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MovingAverageMedium, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MovingAverageShort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents ChartType As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents ScaleCombo As System.Windows.Forms.ComboBox
    Friend WithEvents ScaleLabel As System.Windows.Forms.Label
    Friend WithEvents ShowVolume As System.Windows.Forms.CheckBox
    Friend WithEvents ShowMovingAverage As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents CandleStickShowMovingAverage As System.Windows.Forms.CheckBox
    Friend WithEvents ShowVolumeBarsCandle As System.Windows.Forms.CheckBox
    Friend WithEvents ShowVolumeBarsOHLC As System.Windows.Forms.CheckBox
    Friend WithEvents OHLCShowMovingAverage As System.Windows.Forms.CheckBox
    Friend WithEvents VertGridLines As System.Windows.Forms.CheckBox
    Friend WithEvents HorizGridLines As System.Windows.Forms.CheckBox
    Friend WithEvents VertGridLinesCandle As System.Windows.Forms.CheckBox
    Friend WithEvents HorizGridLinesCandle As System.Windows.Forms.CheckBox
    Friend WithEvents VertGridLinesOHLC As System.Windows.Forms.CheckBox
    Friend WithEvents HorizGridLinesOHLC As System.Windows.Forms.CheckBox
    Friend WithEvents ShowSelectionDropDown As System.Windows.Forms.CheckBox
    Friend WithEvents ShowTimeScrollBar As System.Windows.Forms.CheckBox
    Friend WithEvents LastPriceShowBollingerBands As System.Windows.Forms.CheckBox
    Friend WithEvents CandleShowBollingerBands As System.Windows.Forms.CheckBox
    Friend WithEvents OHLCShowBollingerBands As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents LongMovingAvgPopup As System.Windows.Forms.Label
    Friend WithEvents MediumMovingAvgPopup As System.Windows.Forms.Label
    Friend WithEvents ShortMovingAvgPopup As System.Windows.Forms.Label
    Friend WithEvents ChartAxisColour As System.Windows.Forms.Label
    Friend WithEvents ChartBGColour As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents WomLastPriceMatched As System.Windows.Forms.CheckBox
    Friend WithEvents WomCandleStick As System.Windows.Forms.CheckBox
    Friend WithEvents WomOHLC As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CandleFallFillColour As System.Windows.Forms.Label
    Friend WithEvents CandleFallBorderColour As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CandleRiseFillColour As System.Windows.Forms.Label
    Friend WithEvents CandleRiseBorderColour As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents candleMACD As System.Windows.Forms.CheckBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents LastPriceMatchedColour As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TradedVolFillColour As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TradedVolBorderColour As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents MacdAverageColour As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents MacdColour As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents MacdDiffColour As System.Windows.Forms.Label
    Friend WithEvents MacdOHLC As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents BollingerStdDevs As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents BollingerPeriod As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CandlePeriod As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents emaRadio As System.Windows.Forms.RadioButton
    Friend WithEvents smaRadio As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents MovingAverageLong As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents MovingAverageMedium As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents MovingAverageShort As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MACDSmooth As System.Windows.Forms.NumericUpDown
    Friend WithEvents MACDFast As System.Windows.Forms.NumericUpDown
    Friend WithEvents MACDSlow As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents BollingerNoFill As System.Windows.Forms.CheckBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents BollingerFillColour As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents BollingerOuterColour As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents BollingerMiddleColour As System.Windows.Forms.Label
    Friend WithEvents SelectionFollowsGrid As System.Windows.Forms.CheckBox
    Friend WithEvents WOMPie As System.Windows.Forms.CheckBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents RememberChartPosition As System.Windows.Forms.CheckBox
End Class
