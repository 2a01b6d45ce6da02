Partial Public Class betfairTabPage
    Inherits System.Windows.Forms.TabPage

    Public WithEvents quickPickList As New MyListBox()
    Friend label3 As New Label()
    Friend betsManagerMasterPanel As New Panel()
    Friend masterBottomPanel As New Panel()
    Public WithEvents masterTopPanel As New CollapsibleGroupBox()
    Public WithEvents masterTopLeftPanel As New Panel()
    Public WithEvents masterTopRightPanel As New TabControl()
    Friend fieldBetOptionsPanel As New Panel()
    Friend tickOffsetOptionsPanel As New Panel()
    Friend stopLossPanel As New Panel()
    Friend offsetRequestOptionsPanel As New Panel()
    Friend altLevelProfitOptionsPanel As New Panel()
    Friend fillOrKillOptionsPanel As New Panel()
    Friend dutchOptionsPanel As New Panel()
    Friend stopLossOptionsPanel As New StopLossOptionsPanel()
    Friend mnuItems(0) As MenuItem
    Public WithEvents closeMenuItem As New MyMenuItem("Close")
    Friend autoSelectQueue As New ArrayList()
    Friend actualRefreshStopWatch As New Stopwatch()
    Public WithEvents totalMatchedLabel As New Label()
    Friend layAt1000Enabled As Boolean = False
    Friend xlLinkActive As Boolean = False
    Friend xlLinkActive1 As Boolean = False
    Friend showPlaceMarketSelected_ As Boolean = False
    Friend layFavouritePlace As Boolean = False
    Friend customExcelRow As Integer = -1
    Friend layFront3Active As Boolean = False
    Friend layFront3StopLossActive As Boolean = False
    Friend autoSelectMarkets As Boolean = False
    Friend selectMarketOffset As Decimal = 1
    Friend clearTriggerClearsOdds As Boolean = True
    Friend hideSelecPrice As Decimal = 0
    Friend clearTriggers As Boolean = False
    Friend refreshRaceDetailsObj As New UpdateRaceDetails()
    Friend repaintSelection As Boolean = True
    Friend areSilks As Boolean = False
    Friend betsDataKey(1) As DataColumn
    Public WithEvents pricesHeaderPanel As New Panel()
    Friend quickPickPanel As New GroupBox()
    Friend pricesHeaderRightPanel As New Panel()
    Public WithEvents pricesPanel As New ToolStripContainer()
    Public WithEvents toolStrp As New ToolStrip()
    Public WithEvents myBetsToolStripButton As New ToolStripButton()
    Public WithEvents myBetsOptionsToolStripButton As New ToolStripButton()
    Friend mirrorSessionToken(5) As String
    Private WithEvents selectMarketClose As New Label()
    Friend selectMarketBottomPanel As New Panel()
    Friend selectMarketBottomPanel1 As New Panel()
    Friend selectMarketBottomPanel3 As New Panel()
    Public WithEvents selectMarketBottomPanel2 As New Panel()
    Friend waitUntilAfterScheduledOff As Boolean = False
    Friend waitUntilAfterActualOff As Boolean = False
    Friend custom1Active As Boolean = False
    Friend betfairInterfaceType As Integer = 0
    Public WithEvents fillKillCheckBox As New CheckBox()
    Public WithEvents fillKillDelay As New NumericUpDown()
    Friend activityLog As New Collection()
    Friend hilitedLabels As New Collection()
    Friend savedTickOffset As Integer = 1
    Friend stdPresetBackStake(5) As MyButton
    Friend stdPresetLayStake(5) As MyButton
    Public WithEvents pricesPanelTableLayoutPanel As New GridPanel(Me)
    Friend betsManagerPanel As New BetsManager(Me)
    Friend silksDesc(0) As String
    Friend horseForm(0) As String
    Friend marketOptionsSaved(0) As marketOptions
    Private WithEvents betsSplitter As New Splitter()
    Private WithEvents marketsSplitter As New Splitter()
    Private WithEvents quickPickSplitter As New Splitter()
    Friend laddersContainer As New MySplitContainer()
    Friend sortedOdds As New ArrayList()
    Friend sortedDividends As New ArrayList()
    Friend sortedDividends2 As New ArrayList()
    Friend sortedDividendsPlace As New ArrayList()
    Friend sortedDividendsPlace2 As New ArrayList()
    Friend suspendedWhileNotVisible As Boolean = False
    Friend matchedWhileNotVisible As Boolean = False
    Friend layFavSystemActive As Boolean = False
    Friend layFavSystemLayed As Boolean = False
    Friend layFavSystemRandom As Boolean = False
    Friend randomClass As New Random()
    Public WithEvents gridInterface As New StandardGridPanel(Me)
    Friend priceColX(50) As Integer
    Friend priceColName(50) As String
    Friend priceColY(0) As Integer
    Friend priceColWidth(50) As Integer
    Friend priceColHeight(0) As Integer
    Friend gridProfit(0) As Decimal
    Friend gridLiability(0) As Decimal
    Friend gridNrWinners(0) As Byte
    Friend gridUnmatched(0) As Boolean
    Friend gridSaveBackStake(0) As String
    Friend gridSaveLayStake(0) As String
    Friend gridToLadderSaveBackStake(0) As String
    Friend gridToLadderSaveLayStake(0) As String
    Friend gridHiddenRow(0) As Boolean
    Friend gridLastTradedPrice(0) As Decimal
    Friend gridLastTradedIncrease(0) As Boolean
    Friend headerHeight As Integer = 16
    Friend dutchPL(0) As Decimal
    Friend dutchHedge(0) As Boolean
    Friend excelTriggerMarketNr As Integer = -1
    Friend excelTriggerMarketId As Integer = 0
    Private WithEvents marketsRefreshButton As New MyButton()
    Private WithEvents autoRefreshTickBox As New CheckBox()
    Public WithEvents overrideBackOddsTB As New TextBox()
    Public WithEvents overrideLayOddsTB As New TextBox()
    Friend stopLossSelection As New ComboBox()
    Private WithEvents stopLossComp As New ComboBox()
    Friend stopLossPrice As New ComboBox()
    Friend stopLossBetTypeLabel As New Label()
    Friend stopLossStake As New TextBox()
    Private WithEvents stopLossOffset As New OffsetNumericUpDown()
    Private WithEvents stopLossSubmitButton As New Button()
    Friend stopLBets As New StopLossBets()
    Friend betsManagerDisplayed As Boolean = False
    Friend priceHistory(0) As ChartArrayList
    Friend priceHistory1(0) As ChartArrayList
    Friend pricesGridColDrag As String = ""
    Friend pricesGridColResize As String = ""
    Friend pricesGridColResizeX As Integer = -1
    Friend excelSync As Object = New Object()
    Friend overrideLayLabel As New Label()
    Friend overrideBackLabel As New Label()
    Public WithEvents tickOffsetDelay As New NumericUpDown()
    Public WithEvents gridSortOrder As New MyComboBox()
    Friend sortOrderLabel As New Label()
    Public WithEvents backOffsetUpDown As New OffsetNumericUpDown()
    Public WithEvents layOffsetUpDown As New OffsetNumericUpDown()
    Friend greyHoundSystem As New GreyhoundSystemStruc()
    Friend layFieldWhenLayMatchedStake(4) As Decimal
    Friend layFieldWhenLayMatchedOdds(4) As Decimal
    Friend laySelecWhenBackMatchedStake(4) As Decimal
    Friend laySelecWhenBackMatchedOdds(4) As Decimal
    Friend excelLogTable As New DataTable()
    Private WithEvents popupLadderButton As New MyButton()
    Private WithEvents ladderXMButton As New MyButton()
    Friend bfWeb As New BetfairWeb()
    Private WithEvents marketSearchButton As New MyButton()
    Private WithEvents marketFavsButton As New MyButton()
    Friend stopWatch As New Stopwatch()
    Friend marketLoadedFlag As New Threading.AutoResetEvent(False)
    Friend unmatchedOdds As New Hashtable()
    Friend bf As New BetfairAPI(True)
    Friend bf1 As New BetfairAPI(True)
    Public WithEvents closeAllButton As New MyButton()
    Public WithEvents altCloseAllButton As New MyButton()
    Friend autoCloseCountDown As New Label()
    Public WithEvents autoCloseCancelButton As New PictureBox()
    Friend closeAllToolTip As New ToolTip()
    Friend endAutoBetsProcessing As Boolean = False
    Friend refreshLog As New ArrayList()
    Friend excelActivityLog As New ArrayList()
    Friend hilitedLadderRunners(2) As Integer
    Friend popUpCharts As New ArrayList()
    Friend priceRefreshResponseTimes As New ResponseTimesData()
    Friend priceMoves As New Collection()
    Friend zTradedVols As New Collection()
    Friend loadCouponWait As New Threading.ManualResetEvent(False)
    Friend marketLoadBackgroundWait As New Threading.ManualResetEvent(False)
    Friend layToBackPrices As New Hashtable()
    Friend selecIdNames As New Hashtable()
    Friend customColGreenUpBets As New Hashtable()
    Friend testExport As Boolean = False
    Friend webBrowser As New EO.WinForm.WebControl()
    Private WithEvents webView1 As New EO.WebBrowser.WebView()
    Friend TabControl2 As New TabControl()
    Friend closeTbsExcelLinks As New ArrayList()
    Private WithEvents fullStreamRefreshTimer As New Timer()

    Public Sub New(firstTab As Boolean, parentTabPage_ As betfairTabPage, layoutRow_ As Integer, Optional pricesWidth As Integer = 0)
        Try
            beingCreated = True

            greyHoundSystem.selec = New Boolean(5) {}
            layFieldWhenLayMatchedStake(0) = 0
            layFieldWhenLayMatchedOdds(0) = 0
            laySelecWhenBackMatchedStake(0) = 0
            laySelecWhenBackMatchedOdds(0) = 0
            tabPageId += 1
            uniqueId = tabPageId
            pricesImageWidth = pricesWidth
            isFirstTab = firstTab
            ' If it's the first tab then retain it by default so that it doesn't get closed when all bets are closed.
            ' Otherwise the markets won't reload.
            retainThisTab = firstTab
            greyHoundSystem.active = False
            dutchProfit = True
            parentTabPage = parentTabPage_
            layoutRow = layoutRow_
            stopLBets.tb = Me
            mnuItems(0) = closeMenuItem
            ctxMenu = New ContextMenu(mnuItems)

            Text = "No market"
            currentSelectionCount = 0
            BetsData = New DataTable()
            BetsManData = New DataTable()
            ' Disable row insertion by users.
            BetsData.DefaultView.AllowNew = False
            BetsManData.DefaultView.AllowNew = False

            ' Create DataTable sortedBets.
            sortedBets = New DataTable()

            sortedBets.Columns.AddRange( _
              New DataColumn() {New DataColumn("Ref"), New DataColumn("Selection"), New DataColumn("Stake"), New DataColumn("Odds"), New DataColumn("Matched"), New DataColumn("Type")})

            ' Apply sort to the default view.
            sortedBets.DefaultView.Sort = "Ref DESC"

            mainTopPanel = New Panel()
            mainTopPanel.Dock = System.Windows.Forms.DockStyle.Top
            masterTopPanel.title = "Betting options"
            masterTopPanel.orientation = CollapsibleGroupBox.orientationType.horizontal
            masterTopLeftPanel.Dock = DockStyle.Left
            masterTopLeftPanel.Width = 400
            masterTopRightPanel.Dock = DockStyle.Fill
            masterTopRightPanel.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
            masterTopRightPanel.ItemSize = New System.Drawing.Size(90, 20)
            masterTopRightPanel.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
            masterTopRightPanel.SuspendLayout()
            masterTopRightPanel.TabPages.AddRange(New TabPage() {New TabPage("Field bets"), New TabPage("Tick offset"), New TabPage("Stop loss"), New TabPage("Fill Or kill"), New TabPage("Dutch betting"), New TabPage("Offset requests"), New TabPage("Alt Level profit")})
            masterTopRightPanel.ResumeLayout()

            mainTopPanel.Height = Screen.PrimaryScreen.Bounds.Height * 0.65
            Dim availablePanel As New Panel()
            availablePanel.Dock = DockStyle.Fill
            availablePanel.AutoScroll = True

            pricesHeaderPanel.Dock = DockStyle.Top
            pricesHeaderPanel.Height = 84
            quickPickPanel.Dock = DockStyle.Left
            quickPickPanel.Text = "Quick pick list"
            quickPickPanel.Width = 200
            quickPickList.tb = Me

            pricesHeaderRightPanel.Dock = DockStyle.Fill

            pricesHeaderPanel.Controls.Add(pricesHeaderRightPanel)
            If Not My.Settings.quickPickAboveMarketsTree Then
                pricesHeaderPanel.Controls.Add(quickPickPanel)
                quickPickSplitter.Visible = False
            End If


            pricesPanel.Dock = DockStyle.Fill
            pricesPanel.AllowDrop = True
            availablePanel.Controls.Add(pricesPanel)
            availablePanel.Controls.Add(pricesHeaderPanel)

            pricesPanel.AutoScroll = True
            pricesPanel.ContentPanel.AutoScroll = True
            optionsPanel = New Panel()
            optionsPanel.AutoScroll = False
            optionsPanel.Height = 180
            Dim stakeLabel As New Label()
            stakeLabel.Left = 0
            stakeLabel.Top = 3
            stakeLabel.Width = 40
            stakeLabel.Height = 16
            stakeLabel.Text = "Stake"
            label2 = New Label()
            label2.Left = 113
            label2.Top = 3
            label2.Width = 55
            label2.Height = 16
            label2.Text = "Lay odds"
            label5 = New Label()
            label5.Left = 234
            label5.Top = 3
            label5.Width = 62
            label5.Height = 16
            label5.Text = "Back odds"

            stakeInput = New TextBox()
            stakeInput.Width = 56
            stakeInput.Height = 20
            stakeInput.Left = 41
            stakeInput.Top = 0
            stakeInput.Text = defaultLayStake
            stakeInput.Multiline = False
            stakeInput.AcceptsReturn = False
            oddsInput = New TextBox()
            oddsInput.Width = 56
            oddsInput.Height = 20
            oddsInput.Left = 169
            oddsInput.Top = 0
            oddsInput.Text = "1.01"
            backOddsInput = New TextBox()
            backOddsInput.Width = 56
            backOddsInput.Height = 20
            backOddsInput.Left = 297
            backOddsInput.Top = 0
            backOddsInput.Text = "1000"
            button1 = New MyButton()
            button1.Left = 75
            button1.Top = 25
            button1.Width = 70
            button1.Height = 23
            button1.Text = "Lay field"
            button1.BackColor = My.Settings.layOddsColor
            button1.twoTone = True
            button1.TabIndex = 0
            button1.TabStop = False
            backFieldButton = New MyButton()
            backFieldButton.Left = 2
            backFieldButton.Top = 25
            backFieldButton.Width = 70
            backFieldButton.Height = 23
            backFieldButton.Text = "Back field"
            backFieldButton.twoTone = True
            backFieldButton.TabIndex = 0
            backFieldButton.TabStop = False
            backFieldButton.BackColor = My.Settings.backOddsColor
            cancelAfterMatchCheckBox = New CheckBox()
            cancelAfterMatchCheckBox.Left = 150
            cancelAfterMatchCheckBox.Top = 29
            cancelAfterMatchCheckBox.Checked = False
            cancelAfterMatchCheckBox.AutoSize = True
            cancelAfterMatchCheckBox.Text = "Cancel remaining When matched"

            fieldBetEnableTickOffset = New CheckBox()
            fieldBetEnableTickOffset.Left = 380
            fieldBetEnableTickOffset.Top = 2
            fieldBetEnableTickOffset.AutoSize = True
            fieldBetEnableTickOffset.Text = "Enable tick offset"
            fieldBetEnableTickOffset.Checked = My.Settings.fieldBetEnableTickOffset
            fieldBetEnableStopLoss = New CheckBox()
            fieldBetEnableStopLoss.Left = 380
            fieldBetEnableStopLoss.Top = 20
            fieldBetEnableStopLoss.AutoSize = True
            fieldBetEnableStopLoss.Text = "Enable Stop loss"
            fieldBetEnableStopLoss.Checked = My.Settings.fieldBetEnableStopLoss
            fieldBetEnableFillOrKill = New CheckBox()
            fieldBetEnableFillOrKill.Left = 380
            fieldBetEnableFillOrKill.Top = 38
            fieldBetEnableFillOrKill.AutoSize = True
            fieldBetEnableFillOrKill.Text = "Enable fill Or kill"
            fieldBetEnableFillOrKill.Checked = My.Settings.fieldBetEnableFillOrKill

            fieldBetApplyToAllMarkets = New CheckBox()
            fieldBetApplyToAllMarkets.Left = 500
            fieldBetApplyToAllMarkets.Top = 2
            fieldBetApplyToAllMarkets.AutoSize = True
            fieldBetApplyToAllMarkets.Text = "Apply To all markets"
            fieldBetApplyToAllMarkets.Checked = False
            fieldBetApplyToAllMarkets.Visible = False

            fieldBetOptionsPanel.Controls.AddRange(New Control() {stakeLabel, label2, label5, stakeInput, oddsInput, backOddsInput, button1, backFieldButton, cancelAfterMatchCheckBox, fieldBetEnableTickOffset, fieldBetEnableStopLoss, fieldBetEnableFillOrKill, fieldBetApplyToAllMarkets})

            dutchLabel = New Label()
            dutchLabel.Left = 0
            dutchLabel.Top = 0
            dutchLabel.Width = 64
            dutchLabel.Height = 26
            dutchLabel.Text = "Dutch profit required"

            PlaceDutchBetButton = New MyButton()
            PlaceDutchBetButton.Left = 135
            PlaceDutchBetButton.Top = 5
            PlaceDutchBetButton.Width = 136
            PlaceDutchBetButton.Height = 41
            PlaceDutchBetButton.Text = "Dutch bet"
            PlaceDutchBetButton.BackColor = Color.LightGray
            PlaceDutchBetButton.twoTone = True
            PlaceDutchBetButton.Enabled = False
            dutchBackRadio = New RadioButton()
            dutchBackRadio.AutoSize = True
            dutchBackRadio.Text = "Back"
            dutchBackRadio.Left = PlaceDutchBetButton.Right + 10
            dutchBackRadio.Top = 5
            dutchBackRadio.Checked = True
            dutchLayRadio = New RadioButton()
            dutchLayRadio.AutoSize = True
            dutchLayRadio.Text = "Lay"
            dutchLayRadio.Left = PlaceDutchBetButton.Right + 10
            dutchLayRadio.Top = 30

            dutchWarningLabel = New Label()
            dutchWarningLabel.AutoSize = True
            dutchWarningLabel.BackColor = Color.White
            dutchWarningLabel.ForeColor = Color.Red
            dutchWarningLabel.Left = dutchBackRadio.Right + 10
            dutchWarningLabel.Top = 5

            dutchProfitInput = New TextBox()
            dutchProfitInput.Width = 64
            dutchProfitInput.Height = 23
            dutchProfitInput.Left = 65
            dutchProfitInput.Top = 0
            dutchProfitInput.Text = defaultDutchProfit

            dutchOptionsPanel.Controls.AddRange(New Control() {dutchLabel, PlaceDutchBetButton, dutchBackRadio, dutchLayRadio, dutchWarningLabel, dutchProfitInput})


            verifyBetsCheckBox = New CheckBox()
            verifyBetsCheckBox.Checked = True
            verifyBetsCheckBox.AutoSize = True
            verifyBetsCheckBox.Left = 2
            verifyBetsCheckBox.Top = 5
            verifyBetsCheckBox.Checked = verifyBetsByDefault
            verifyBetsCheckBox.Text = "Verify bets"

            fullStreamCheckBox = New CheckBox()
            fullStreamCheckBox.AutoSize = True
            fullStreamCheckBox.Left = 2
            fullStreamCheckBox.Top = 35
            fullStreamCheckBox.Checked = My.Settings.fullStreamByDefault
            fullStreamCheckBox.Text = "Full Stream"
            fullStreamCheckBox.Visible = My.Settings.streamPrices
            fullStreamingEnabled = fullStreamCheckBox.Checked

            keepInPlayCheckbox = New CheckBox()
            keepInPlayCheckbox.AutoSize = True
            keepInPlayCheckbox.Left = 110
            keepInPlayCheckbox.Top = 0
            keepInPlayCheckbox.Checked = My.Settings.keepInPlayByDefault
            keepInPlayCheckbox.Text = "Keep In Play"

            spInPlayCheckBox = New CheckBox()
            spInPlayCheckBox.AutoSize = True
            spInPlayCheckBox.Left = 110
            spInPlayCheckBox.Top = 16
            spInPlayCheckBox.Checked = My.Settings.SPInPlayByDefault
            spInPlayCheckBox.Text = "SP In Play"
            spInPlayCheckBox.Visible = False


            keepTickOffsetInPlayCB = New CheckBox()
            keepTickOffsetInPlayCB.AutoSize = True
            keepTickOffsetInPlayCB.Left = 110
            keepTickOffsetInPlayCB.Top = 32
            keepTickOffsetInPlayCB.Checked = My.Settings.keepOffsetInPlayByDefault
            keepTickOffsetInPlayCB.Text = "Keep Offset IP"

            keepTickOffsetSPCB = New CheckBox()
            keepTickOffsetSPCB.AutoSize = True
            keepTickOffsetSPCB.Left = 110
            keepTickOffsetSPCB.Top = 48
            keepTickOffsetSPCB.Checked = My.Settings.keepOffsetSPByDefault
            keepTickOffsetSPCB.Text = "Keep Offset SP"
            keepTickOffsetSPCB.Visible = False


            tradingModeCheckBox = New CheckBox()
            tradingModeCheckBox.Checked = False
            tradingModeCheckBox.AutoSize = True
            tradingModeCheckBox.Left = 2
            tradingModeCheckBox.Top = 32
            tradingModeCheckBox.Text = "Trading mode"
            tradingModeCheckBox.Visible = False

            Dim overrideOddsGroupBox As New GroupBox()
            overrideOddsGroupBox.Text = "Override odds"
            overrideOddsGroupBox.Width = 180
            overrideOddsGroupBox.Height = 80
            overrideOddsGroupBox.Left = 210
            overrideOddsGroupBox.Top = 0

            overrideBackLabel.Text = "Back Odds"
            overrideBackLabel.Left = 5
            overrideBackLabel.Top = 18
            overrideBackLabel.AutoSize = True
            overrideOddsGroupBox.Controls.Add(overrideBackLabel)
            overrideLayLabel.Text = "Lay Odds"
            overrideLayLabel.Left = 5
            overrideLayLabel.Top = 48
            overrideLayLabel.AutoSize = True
            overrideOddsGroupBox.Controls.Add(overrideLayLabel)

            overrideBackOddsTB.Width = 50
            overrideBackOddsTB.Height = 16
            overrideBackOddsTB.Left = 65
            overrideBackOddsTB.Top = 15
            overrideBackOddsTB.Text = "1000"
            overrideOddsGroupBox.Controls.Add(overrideBackOddsTB)

            overrideLayOddsTB.Width = 50
            overrideLayOddsTB.Height = 16
            overrideLayOddsTB.Left = 65
            overrideLayOddsTB.Top = 45
            overrideLayOddsTB.Text = "1.01"
            overrideOddsGroupBox.Controls.Add(overrideLayOddsTB)

            overrideOddsCheckBox = New CheckBox()
            overrideOddsCheckBox.Checked = False
            overrideOddsCheckBox.Left = 120
            overrideOddsCheckBox.Top = 18
            overrideOddsCheckBox.AutoSize = True
            overrideOddsCheckBox.Text = "Active"
            overrideOddsGroupBox.Controls.Add(overrideOddsCheckBox)
            overrideLayOddsCheckbox = New CheckBox()
            overrideLayOddsCheckbox.Checked = False
            overrideLayOddsCheckbox.Left = 120
            overrideLayOddsCheckbox.Top = 48
            overrideLayOddsCheckbox.AutoSize = True
            overrideLayOddsCheckbox.Text = "Active"
            overrideOddsGroupBox.Controls.Add(overrideLayOddsCheckbox)

            label3.Left = 2
            label3.Top = 62
            label3.AutoSize = True
            label3.Text = "Refresh"

            refreshRate = New NumericUpDown()
            refreshRate.Left = 50
            refreshRate.Top = 60
            refreshRate.Width = 48
            refreshRate.Height = 20
            If Not allowFastRefresh Then
                refreshRate.DecimalPlaces = 1
            Else
                refreshRate.DecimalPlaces = 2
            End If
            If Not allowFastRefresh Then refreshRate.Minimum = 0.2 Else refreshRate.Minimum = 0.05
            refreshRate.Maximum = 1000
            If Not allowFastRefresh Then
                If CDbl(defaultRefreshRate) < 0.2 Then defaultRefreshRate = 0.2
                If defaultRefreshRate > 1000 Then defaultRefreshRate = 1000
            Else
                If CDbl(defaultRefreshRate) < 0.05 Or defaultRefreshRate > 1000 Then defaultRefreshRate = 1
            End If
            refreshRate.Value = defaultRefreshRate
            currentRefreshRate = defaultRefreshRate
            If Not allowFastRefresh Then
                refreshRate.Increment = 0.1
            Else
                refreshRate.Increment = 0.05
            End If
            If My.Settings.streamPrices And My.Settings.fullStreamByDefault Then refreshRate.Visible = False 'turn off refresh rate box when streaming is on.

            autoRefreshTickBox.Left = 100
            autoRefreshTickBox.Top = 65
            autoRefreshTickBox.Width = 70
            autoRefreshTickBox.Height = 16
            autoRefreshTickBox.Checked = True
            autoRefreshTickBox.Text = "Auto"


            masterTopLeftPanel.Controls.AddRange(New Control() {verifyBetsCheckBox, fullStreamCheckBox, keepInPlayCheckbox, spInPlayCheckBox, keepTickOffsetInPlayCB, keepTickOffsetSPCB, tradingModeCheckBox, overrideOddsGroupBox, label3, refreshRate, autoRefreshTickBox})

            tickOffset = New NumericUpDown
            tickOffset.Left = 61
            tickOffset.Top = 0
            tickOffset.Minimum = 0
            tickOffset.Maximum = 1000
            tickOffset.Value = 0
            tickOffset.Increment = 1
            tickOffset.Width = 50
            tickOffset.Height = 20
            Dim tickOffsetLabel As New Label()
            tickOffsetLabel.Text = "Tick offset"
            tickOffsetLabel.Width = 60
            tickOffsetLabel.Left = 0
            tickOffsetLabel.Top = 3
            tickOffsetLabel.Height = 20

            tickOffsetFillPerc = New NumericUpDown
            tickOffsetFillPerc.Left = 163
            tickOffsetFillPerc.Top = 0
            tickOffsetFillPerc.Minimum = 0
            tickOffsetFillPerc.Maximum = 100
            tickOffsetFillPerc.Value = 100
            tickOffsetFillPerc.Increment = 10
            tickOffsetFillPerc.Width = 50
            tickOffsetFillPerc.Height = 20
            Dim tickOffsetPercLabel As New Label()
            tickOffsetPercLabel.Text = "Fill %"
            tickOffsetPercLabel.Width = 40
            tickOffsetPercLabel.Left = 132
            tickOffsetPercLabel.Top = 4
            tickOffsetPercLabel.Height = 20
            Dim tickOffsetDelayLabel As New Label()
            tickOffsetDelayLabel.Text = "Delay"
            tickOffsetDelayLabel.Left = 132
            tickOffsetDelayLabel.Top = 31
            tickOffsetDelayLabel.Width = 38
            tickOffsetDelayLabel.Height = 20

            tickOffsetDelay.Minimum = 0
            tickOffsetDelay.Maximum = 9999
            tickOffsetDelay.Increment = 0.1
            tickOffsetDelay.DecimalPlaces = 1
            tickOffsetDelay.Value = 0
            tickOffsetDelay.Left = 171
            tickOffsetDelay.Top = 28
            tickOffsetDelay.Width = 50
            tickOffsetDelay.Height = 20
            Dim label7 As New Label()
            label7.Text = "second(s)"
            label7.Left = 223
            label7.Top = 30
            label7.Width = 60
            label7.Height = 20

            calcTicksAsPercCB = New CheckBox()
            calcTicksAsPercCB.AutoSize = True
            calcTicksAsPercCB.Text = "Ticks = %"
            calcTicksAsPercCB.Left = 300
            calcTicksAsPercCB.Top = 2
            calcTicksAsPercCB.Checked = False

            dontWaitOffsetMatchCB = New CheckBox()
            dontWaitOffsetMatchCB.AutoSize = True
            dontWaitOffsetMatchCB.Text = "Do not wait for match"
            dontWaitOffsetMatchCB.Left = 300
            dontWaitOffsetMatchCB.Top = 30
            dontWaitOffsetMatchCB.Checked = False
            dontWaitOffsetMatchCB.Visible = False



            AutoGreenCB = New CheckBox()
            AutoGreenCB.Left = 0
            AutoGreenCB.Top = 25
            AutoGreenCB.Width = 80
            AutoGreenCB.Height = 16
            AutoGreenCB.Text = "Auto level"
            AutoGreenCB.Checked = My.Settings.autoLevelTickOffsetDefault


            tickOffsetOptionsPanel.Controls.AddRange(New Control() {tickOffset, tickOffsetLabel, tickOffsetFillPerc, tickOffsetPercLabel, tickOffsetDelayLabel, tickOffsetDelay, label7, calcTicksAsPercCB, dontWaitOffsetMatchCB, AutoGreenCB})

            fillKillCheckBox.Text = "Fill or Kill"
            fillKillCheckBox.Left = 10
            fillKillCheckBox.Top = 3
            fillKillCheckBox.AutoSize = True
            fillKillCheckBox.ThreeState = False
            fillKillCheckBox.Checked = False
            Dim fillKillDelayLabel As System.Windows.Forms.Label = New System.Windows.Forms.Label()
            Dim fillKillDropLabel As System.Windows.Forms.Label = New System.Windows.Forms.Label()
            fillKillDelayLabel.Text = "after"
            fillKillDelayLabel.Left = 81
            fillKillDelayLabel.Top = 4
            fillKillDelayLabel.Height = 12
            fillKillDelayLabel.Width = 30
            fillKillDropLabel = New System.Windows.Forms.Label()
            fillKillDropLabel.Text = "seconds"
            fillKillDropLabel.Left = 163
            fillKillDropLabel.Top = 4
            fillKillDropLabel.Height = 12
            fillKillDropLabel.Width = 70
            fillKillDelay.Width = 50
            fillKillDelay.Height = 20
            fillKillDelay.Left = 112
            fillKillDelay.Top = 2
            fillKillDelay.Minimum = 0
            fillKillDelay.Maximum = 9999
            fillKillDelay.Increment = 0.1
            fillKillDelay.DecimalPlaces = 1
            fillKillDelay.Value = 0


            fillOrKillOptionsPanel.Controls.AddRange(New Control() {fillKillCheckBox, fillKillDelayLabel, fillKillDropLabel, fillKillDelay})

            Dim backOffsetLabel As New Label()
            backOffsetLabel.Text = "Back offset"
            backOffsetLabel.Width = 65
            backOffsetLabel.Height = 15
            backOffsetLabel.Left = 2
            backOffsetLabel.Top = 4
            Dim backTicksLabel As New Label()
            backTicksLabel.Text = "ticks"
            backTicksLabel.Width = 65
            backTicksLabel.Height = 15
            backTicksLabel.Left = 122
            backTicksLabel.Top = 4
            backOffsetUpDown.Left = 70
            backOffsetUpDown.Top = 2
            backOffsetUpDown.Width = 50
            backOffsetUpDown.Height = 20
            backOffsetUpDown.Minimum = -1000
            backOffsetUpDown.Maximum = 1000
            backOffsetUpDown.Increment = 1
            backOffsetUpDown.Value = 0
            Dim label6 As New Label()
            label6.Text = "Lay offset"
            label6.Width = 65
            label6.Height = 15
            label6.Left = 2
            label6.Top = 32
            Dim label8 As New Label()
            label8.Text = "ticks"
            label8.Width = 65
            label8.Height = 15
            label8.Left = 122
            label8.Top = 32
            layOffsetUpDown.Left = 70
            layOffsetUpDown.Top = 30
            layOffsetUpDown.Width = 50
            layOffsetUpDown.Height = 20
            layOffsetUpDown.Minimum = -1000
            layOffsetUpDown.Maximum = 1000
            layOffsetUpDown.Increment = 1
            layOffsetUpDown.Value = 0

            offsetRequestRightClickCB = New CheckBox()
            offsetRequestRightClickCB.AutoSize = True
            offsetRequestRightClickCB.Left = 200
            offsetRequestRightClickCB.Top = 4
            offsetRequestRightClickCB.Text = "Right Click Reverse Bets Only"
            offsetRequestOptionsPanel.Controls.AddRange(New Control() {backOffsetLabel, backTicksLabel, backOffsetUpDown, label6, label8, layOffsetUpDown, offsetRequestRightClickCB})

            Dim altLevelProfitTickOffsetLabel As New Label()
            With altLevelProfitTickOffsetLabel
                .Left = 2
                .Top = 4
                .Width = 60
                .Height = 12
                .Text = "Tick offset"
            End With
            altLevelProfitTickOffset = New OffsetNumericUpDown
            With altLevelProfitTickOffset
                .Left = 62
                .Top = 2
                .Width = 50
                .Height = 20
                .Minimum = -1000
                .Maximum = 1000
                .Increment = 1
                .Value = My.Settings.altLevelProfitTickOffset
            End With
            altLevelProfitOffsetOpposing = New CheckBox()
            With altLevelProfitOffsetOpposing
                .Left = 2
                .Top = 30
                .AutoSize = True
                .Text = "Offset opposing price"
                .CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
                .Checked = My.Settings.altLevelProfitOffsetOpposing
            End With
            altLevelProfitVisible = New CheckBox()
            With altLevelProfitVisible
                .Left = 150
                .Top = 20
                .AutoSize = True
                .Text = "Enabled"
                .CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
                .Checked = My.Settings.altLevelProfitEnabled
            End With
            altLevelProfitOptionsPanel.Controls.AddRange(New Control() {altLevelProfitTickOffsetLabel, altLevelProfitTickOffset, altLevelProfitOffsetOpposing, altLevelProfitVisible})


            mainTopPanel.Controls.Add(availablePanel)
            fieldBetOptionsPanel.Dock = DockStyle.Fill
            tickOffsetOptionsPanel.Dock = DockStyle.Fill
            stopLossOptionsPanel.Dock = DockStyle.Fill
            fillOrKillOptionsPanel.Dock = DockStyle.Fill
            dutchOptionsPanel.Dock = DockStyle.Fill
            stopLossPanel.Dock = DockStyle.Fill
            offsetRequestOptionsPanel.Dock = DockStyle.Fill
            altLevelProfitOptionsPanel.Dock = DockStyle.Fill
            masterTopRightPanel.TabPages(0).Controls.Add(fieldBetOptionsPanel)
            masterTopRightPanel.TabPages(1).Controls.Add(tickOffsetOptionsPanel)
            masterTopRightPanel.TabPages(2).Controls.Add(stopLossOptionsPanel)
            masterTopRightPanel.TabPages(3).Controls.Add(fillOrKillOptionsPanel)
            masterTopRightPanel.TabPages(4).Controls.Add(dutchOptionsPanel)
            masterTopRightPanel.TabPages(5).Controls.Add(offsetRequestOptionsPanel)
            masterTopRightPanel.TabPages(6).Controls.Add(altLevelProfitOptionsPanel)
            optionsPanel.Dock = DockStyle.Fill


            mainFillPanel = New CollapsibleGroupBox()
            mainFillPanel.title = "Bets Manager"
            mainFillPanel.Dock = System.Windows.Forms.DockStyle.Fill
            betsManGrid = New BetsManagerGrid()
            betsManGrid.Tag = Me
            betsManGrid.ReadOnly = True
            mainBetsManGrid = betsManGrid
            mainBetsManagerPanel = betsManagerMasterPanel
            betsManGrid.Name = "BetsManGrid"
            betsManGrid.CaptionVisible = False
            betsManGrid.Dock = System.Windows.Forms.DockStyle.Fill
            betsManGrid.BackgroundColor = Color.LightGray

            betsTopPanel = New Panel()
            betsTopPanel.Dock = DockStyle.Top
            betsTopPanel.Height = 25
            betsBottomPanel = New Panel()
            betsBottomPanel.Dock = DockStyle.Fill
            betsBottomPanel.Controls.Add(betsManGrid)
            mainFillPanel.Controls.AddRange(New Control() {betsBottomPanel, betsTopPanel})
            cancelBetsButton = New MyButton()
            cancelBetsButton.Left = 300
            cancelBetsButton.Top = 1
            cancelBetsButton.Width = 100
            cancelBetsButton.Height = 23
            cancelBetsButton.twoTone = True
            cancelBetsButton.BackColor = Color.LightGray
            cancelBetsButton.Text = "Cancel all bets"
            refreshBetsButton = New MyButton()
            refreshBetsButton.Left = 205
            refreshBetsButton.Top = 1
            refreshBetsButton.Width = 90
            refreshBetsButton.Height = 23
            refreshBetsButton.twoTone = True
            refreshBetsButton.BackColor = Color.LightGray
            refreshBetsButton.Text = "Refresh bets"

            filterUnmatchedBetsManager = New CheckBox()
            filterUnmatchedBetsManager.Text = "Display unmatched only"
            filterUnmatchedBetsManager.AutoSize = True
            filterUnmatchedBetsManager.Top = 3
            filterUnmatchedBetsManager.Left = 410

            lastBetsUpdateLabel = New Label()
            lastBetsUpdateLabel.Width = 200
            lastBetsUpdateLabel.Height = 16
            lastBetsUpdateLabel.Left = 10
            lastBetsUpdateLabel.Top = 6
            betsTopPanel.Controls.AddRange(New Control() {cancelBetsButton, refreshBetsButton, filterUnmatchedBetsManager, lastBetsUpdateLabel})


            leftPanel = New CollapsibleGroupBox()
            leftPanel.title = "Markets"
            leftPanel.orientation = CollapsibleGroupBox.orientationType.vertical
            leftPanel.Width = My.Settings.marketTreeWidth
            rightPanel = New Panel()
            rightPanel.Controls.AddRange(New Control() {mainFillPanel, betsSplitter})
            betsSplitter.Width = 2
            betsSplitter.BackColor = Color.DarkGray
            betsSplitter.Dock = DockStyle.Top
            rightPanel.Controls.Add(mainTopPanel)
            mainTopPanel.Name = "mainTopPanel"

            selectMarketTopPanel = New Panel()
            selectMarketTopPanel.Dock = DockStyle.Top
            selectMarketTopPanel.Height = 24
            selectMarketBottomPanel.Dock = DockStyle.Fill
            marketsRefreshButton.Text = "Refresh"
            marketsRefreshButton.Dock = DockStyle.Fill
            Dim searchStream, favsStream As IO.Stream
            Dim myAssembly_ As Reflection.Assembly = Reflection.Assembly.LoadFrom(Application.ExecutablePath)
            searchStream = myAssembly_.GetManifestResourceStream(appNameSpace & ".search_icon.png")
            favsStream = myAssembly_.GetManifestResourceStream(appNameSpace & ".FavsIcon.png")
            marketSearchButton.Image = Image.FromStream(searchStream)
            marketSearchButton.Dock = DockStyle.Right
            marketSearchButton.Width = 50
            marketFavsButton.BackgroundImage = Image.FromStream(favsStream)
            marketFavsButton.BackgroundImageLayout = ImageLayout.Stretch
            marketFavsButton.Dock = DockStyle.Fill
            marketFavsButton.Width = 30

            selectMarketBottomPanel3.Dock = DockStyle.Right
            selectMarketBottomPanel3.Width = 80
            selectMarketBottomPanel3.Controls.Add(marketFavsButton)
            selectMarketBottomPanel3.Controls.Add(marketSearchButton)
            selectMarketBottomPanel1.Controls.Add(marketsRefreshButton)
            selectMarketBottomPanel1.Controls.Add(selectMarketBottomPanel3)
            If My.Settings.selectMarketTopPanelHeight > (Screen.PrimaryScreen.Bounds.Height - 324) Then My.Settings.selectMarketTopPanelHeight = Screen.PrimaryScreen.Bounds.Height - 324
            If My.Settings.selectMarketTopPanelHeight = 0 Then My.Settings.selectMarketTopPanelHeight = Int(Screen.PrimaryScreen.Bounds.Height * 0.3)
            selectMarketTopPanel.Height = My.Settings.selectMarketTopPanelHeight
            selectMarketTopPanel.Visible = False
            If My.Settings.quickPickAboveMarketsTree Then
                quickPickPanel.Dock = DockStyle.Fill
                selectMarketTopPanel.Controls.Add(quickPickPanel)
                selectMarketTopPanel.Visible = True
            End If

            selectMarketBottomPanel1.Dock = DockStyle.Top
            selectMarketBottomPanel2.Dock = DockStyle.Fill
            selectMarketBottomPanel1.Height = 24
            selectMarketBottomPanel.Controls.AddRange(New Control() {selectMarketBottomPanel2, selectMarketBottomPanel1})
            leftPanel.Controls.AddRange(New Control() {selectMarketBottomPanel, quickPickSplitter, selectMarketTopPanel})


            quickPickSplitter.Dock = DockStyle.Top
            masterTopPanel.Dock = DockStyle.Top
            masterTopPanel.BackColor = My.Settings.bettingOptionsBackColor
            quickPickPanel.Controls.Add(quickPickList)
            quickPickPanel.Padding = New Padding(1, 1, 1, 1)
            masterBottomPanel.Dock = DockStyle.Fill
            masterTopPanel.Height = 100

            If IsNothing(parentTabPage_) Then Controls.AddRange(New Control() {masterBottomPanel, masterTopPanel}) 'don't want to display these controls on multiple grids tabs.
            masterTopPanel.Controls.AddRange(New Control() {masterTopRightPanel, masterTopLeftPanel})
            masterBottomPanel.Controls.Add(rightPanel)
            rightPanel.Dock = DockStyle.Fill
            masterBottomPanel.Controls.Add(marketsSplitter)
            marketsSplitter.Dock = DockStyle.Left
            marketsSplitter.Width = 2
            marketsSplitter.BackColor = Color.DarkGray
            masterBottomPanel.Controls.Add(leftPanel)
            leftPanel.Dock = DockStyle.Left

            BetsData.TableName = "BetsData"
            BetsData.Columns.AddRange( _
            New DataColumn() {New DataColumn("Selection"), New DataColumn("Back Odds 3"), New DataColumn("Back Odds 2"), _
            New DataColumn("Back Odds 1", GetType(NumericString)), New DataColumn("Lay Odds 1", GetType(NumericString)), New DataColumn("Lay Odds 2"), New DataColumn("Lay Odds 3"), _
            New DataColumn("Back Stake"), New DataColumn("Lay Stake"), New DataColumn("Liability"), _
            New DataColumn("LevelProfitStake"), New DataColumn("FutureLevelProfit"), New DataColumn("LevelProfitBetType"), _
            New DataColumn("BetRef"), New DataColumn("projectedSP"), New DataColumn("TradingModeLevelProfitStake"), _
            New DataColumn("LevelProfitOdds"), New DataColumn("Reverse bet", GetType(System.Boolean)), New DataColumn("BetStatus"), _
            New DataColumn("BetsDetail"), New DataColumn("RequestedStake"), New DataColumn("MatchedOdds"), New DataColumn("MatchedStake"), _
            New DataColumn("BackPrices"), New DataColumn("LayPrices"), New DataColumn("PriceHistory"), _
            New DataColumn("Dutch", GetType(Boolean)), New DataColumn("POM"), New DataColumn("POMDirection"), _
            New DataColumn("SelectionId"), New DataColumn("MarketId"), New DataColumn("MarketType"), New DataColumn("SubMarket"), _
            New DataColumn("decreaseBackOddsButton"), New DataColumn("increaseBackOddsButton"), New DataColumn("decreaseLayOddsButton"), New DataColumn("increaseLayOddsButton"), _
            New DataColumn("layOddsOffset"), New DataColumn("backOddsOffset"), New DataColumn("customSortIndex", GetType(Integer)), _
            New DataColumn("layToBackOdds"), _
            New DataColumn("virtualBet"), _
            New DataColumn("backAlternativeStake"), New DataColumn("lay1000"), New DataColumn("silk"), _
            New DataColumn("raceCardNo", GetType(NumericString)), New DataColumn("reductionFactor"), New DataColumn("lastMatched"), _
            New DataColumn("totalMatched", GetType(NumericString)), New DataColumn("index"), New DataColumn("updated", GetType(Boolean)), New DataColumn("handicap"), _
            New DataColumn("AltLevelProfitStake"), New DataColumn("AltFutureLevelProfit"), New DataColumn("AltLevelProfitBetType"), _
            New DataColumn("AltLevelProfitOdds"), New DataColumn("AltTradingModeLevelProfitStake"), _
            New DataColumn("LevelProfitClosed"), New DataColumn("AltLevelProfitClosed")})
            betsDataKey(0) = BetsData.Columns("SelectionID")
            betsDataKey(1) = BetsData.Columns("handicap")
            BetsData.PrimaryKey = betsDataKey

            Dim tableStyleBets As DataGridTableStyle = New DataGridTableStyle
            BetsManData.TableName = "betsManData"
            BetsManData.Columns.AddRange( _
            New DataColumn() {New DataColumn("Delete"), New DataColumn("Date/time", GetType(System.DateTime)), New DataColumn("ref"), New DataColumn("Selection"), _
                New DataColumn("Type"), New DataColumn("Stake", GetType(MyString)), New DataColumn("Odds", GetType(MyString)), New DataColumn("Profit", GetType(MyString)), New DataColumn("Matched"), New DataColumn("SelectionID"),
                   New DataColumn("SubMarket"), New DataColumn("MarketID"), New DataColumn("refreshed", GetType(Boolean)),
                   New DataColumn("keepInPlay", GetType(Boolean)), New DataColumn("SPInPlay", GetType(Boolean))
                })
            Dim textbox1 As betsTextBoxColumn
            Dim boolColumn As DataGridBoolColumn
            Dim priceKey(1) As DataColumn
            priceKey(0) = BetsManData.Columns("ref")
            priceKey(1) = BetsManData.Columns("Matched")
            BetsManData.PrimaryKey = priceKey
            betsManGrid.DataSource = BetsManData
            betsManGrid.HeaderBackColor = Color.Blue
            betsManGrid.HeaderForeColor = Color.Yellow
            tableStyleBets.AllowSorting = True 'turn sorting On
            tableStyleBets.ReadOnly = True
            tableStyleBets.RowHeadersVisible = False
            tableStyleBets.PreferredRowHeight = 15
            tableStyleBets.HeaderBackColor = Color.Blue
            tableStyleBets.HeaderForeColor = Color.White
            tableStyleBets.MappingName = "BetsManData"

            textbox1 = New betsTextBoxColumn()
            textbox1.MappingName = "Delete"
            textbox1.HeaderText = "X"
            textbox1.Width = 16
            textbox1.ReadOnly = True
            tableStyleBets.GridColumnStyles.Add(textbox1)

            textbox1 = New betsTextBoxColumn()
            textbox1.MappingName = "Date/time"
            textbox1.HeaderText = "Date/time"
            textbox1.Width = 110
            textbox1.ReadOnly = True
            tableStyleBets.GridColumnStyles.Add(textbox1)

            textbox1 = New betsTextBoxColumn()
            textbox1.MappingName = "Ref"
            textbox1.HeaderText = "Bet ref"
            textbox1.Width = 90
            textbox1.ReadOnly = True
            tableStyleBets.GridColumnStyles.Add(textbox1)

            boolColumn = New DataGridBoolColumn()
            boolColumn.MappingName = "keepInPlay"
            boolColumn.HeaderText = "IP"
            boolColumn.Width = 20
            boolColumn.ReadOnly = True
            tableStyleBets.GridColumnStyles.Add(boolColumn)
            boolColumn = New DataGridBoolColumn()
            boolColumn.MappingName = "SPInPlay"
            boolColumn.HeaderText = "SP"
            boolColumn.Width = 20
            boolColumn.ReadOnly = True
            tableStyleBets.GridColumnStyles.Add(boolColumn)


            textbox1 = New betsTextBoxColumn()
            textbox1.MappingName = "Selection"
            textbox1.HeaderText = "Selection"
            textbox1.Width = 150
            textbox1.ReadOnly = True
            tableStyleBets.GridColumnStyles.Add(textbox1)

            textbox1 = New betsTextBoxColumn()
            textbox1.MappingName = "Type"
            textbox1.HeaderText = "Bet Type"
            textbox1.Width = 70
            textbox1.ReadOnly = True
            tableStyleBets.GridColumnStyles.Add(textbox1)

            textbox1 = New betsTextBoxColumn()
            textbox1.MappingName = "Stake"
            textbox1.HeaderText = "Stake"
            textbox1.Width = 70
            textbox1.ReadOnly = True
            tableStyleBets.GridColumnStyles.Add(textbox1)

            textbox1 = New betsTextBoxColumn()
            textbox1.MappingName = "Odds"
            textbox1.HeaderText = "Odds"
            textbox1.Width = 70
            textbox1.ReadOnly = True
            tableStyleBets.GridColumnStyles.Add(textbox1)

            textbox1 = New betsTextBoxColumn()
            textbox1.MappingName = "Profit"
            textbox1.HeaderText = "Profit/Liability"
            textbox1.Width = 100
            textbox1.ReadOnly = True
            tableStyleBets.GridColumnStyles.Add(textbox1)


            textbox1 = New betsTextBoxColumn()
            textbox1.MappingName = "Matched"
            textbox1.HeaderText = "Matched status"
            textbox1.Width = 100
            textbox1.ReadOnly = True
            tableStyleBets.GridColumnStyles.Add(textbox1)

            betsManGrid.TableStyles.Add(tableStyleBets)


            ClearMarket()

            RefreshRateChanged = True

            currentMarket = "No market"
            suspendPlayed = False
            Dim prGridTableStyle As DataGridTableStyle = New DataGridTableStyle
            prGridTableStyle.AllowSorting = False
            prGridTableStyle.RowHeadersVisible = False
            prGridTableStyle.PreferredRowHeight = 30
            prGridTableStyle.MappingName = "BetsData"


            refreshURL = ""

            refreshTimer = New Timer()
            refreshTimer.Interval = Convert.ToInt32(refreshRate.Value * 1000)
            'handles timers for really fast refresh rates (eg 0.05)
            If refreshTimer.Interval < 200 Then refreshTimer.Interval = 100
            refreshTimer.Enabled = True
            BetsManData.DefaultView.Sort = "Matched DESC"

            eventStart = #12:00:00 AM#

            BetsData.Rows(0).Item("decreaseBackOddsButton") = Chr(231)
            BetsData.Rows(0).Item("increaseBackoddsbutton") = Chr(232)
            BetsData.Rows(0).Item("decreaseLayOddsButton") = Chr(231)
            BetsData.Rows(0).Item("increaseLayoddsbutton") = Chr(232)

            selectMarketTimer = New Timer()
            selectMarketTimer.Interval = 1000
            selectMarketTimer.Start()


            timeBeforeOffCheckTimer = New Threading.Timer(New Threading.TimerCallback(AddressOf timeBeforeOffCheck), Nothing, 0, 1000)

            refreshSilksTimer = New Timer()
            refreshSilksTimer.Interval = 300000

            If firstTab Then listMarkets(True, AddressOf MainForm.autoStartUpOperations)
            refreshSilksTimer.Start()

            'if the screen is at least 1280 wide set options panel to 150 to make sure all fits in
            If Screen.PrimaryScreen.Bounds.Width >= 1280 Then
                optionsPanel.Height = 150
            End If

            AddHandler EO.Base.Runtime.Exception, AddressOf webBrowserException

            If firstTab Then
                webBrowser.WebView = webView1
                Select Case bettingExchange
                    Case bettingExchanges.Betfair
                        webBrowser.WebView.Url = "https://www.vendor-news.example/news/BA_Beta_News.htm"
                    Case bettingExchanges.Betdaq
                        webBrowser.WebView.Url = "https://www.vendor-news.example/news/BA_Betdaq_News.htm"
                    Case bettingExchanges.Smarkets

                    Case bettingExchanges.MatchBook
                        webBrowser.WebView.Url = "https://www.vendor-news.example/news/BA_Valrenia_News.htm"
                End Select
            End If

            webBrowser.Dock = DockStyle.Fill
            pricesPanel.ContentPanel.Controls.Add(webBrowser)

            If My.Settings.prefBetsGridHeight <> 0 Then
                mainTopPanel.Height = My.Settings.prefBetsGridHeight
            Else
                My.Settings.prefBetsGridHeight = mainTopPanel.Height
            End If
            If mainTopPanel.Height > (Screen.PrimaryScreen.Bounds.Height - 300) Then
                mainTopPanel.Height = Screen.PrimaryScreen.Bounds.Height - 300
                My.Settings.prefBetsGridHeight = mainTopPanel.Height
            End If
            mainTopPanelHeightSaved = mainTopPanel.Height

            Dim iStream As IO.Stream
            iStream = myAssembly_.GetManifestResourceStream(appNameSpace & ".LeftArrow.bmp")
            leftArrow = Image.FromStream(iStream)
            iStream = myAssembly_.GetManifestResourceStream(appNameSpace & ".RightArrow.bmp")
            rightArrow = Image.FromStream(iStream)
            iStream = myAssembly_.GetManifestResourceStream(appNameSpace & ".NotesIcon.bmp")
            notesIcon = Image.FromStream(iStream)

            iStream = myAssembly_.GetManifestResourceStream(appNameSpace & ".cancel.bmp")
            Dim img4 As Bitmap = Bitmap.FromStream(iStream)
            img4.MakeTransparent(Color.FromArgb(255, 255, 255))
            autoCloseCancelButton.Image = img4

            toolStrp.Items.AddRange(New ToolStripItem() {myBetsToolStripButton, myBetsOptionsToolStripButton})
            toolStrp.GripStyle = ToolStripGripStyle.Hidden
            myBetsToolStripButton.DisplayStyle = ToolStripItemDisplayStyle.Text
            myBetsToolStripButton.Text = "My Bets"
            myBetsToolStripButton.TextDirection = ToolStripTextDirection.Vertical90
            myBetsOptionsToolStripButton.DisplayStyle = ToolStripItemDisplayStyle.Text
            myBetsOptionsToolStripButton.Text = "(Options)"
            myBetsOptionsToolStripButton.Font = New Font("Courier", 8)
            myBetsOptionsToolStripButton.TextDirection = ToolStripTextDirection.Vertical90

            stopLossOptionsPanel.tb_ = Me
            stopLossOptionsPanel.ChaseDelay.Value = My.Settings.stopLossChaseDelay
            stopLossOptionsPanel.LevelLoss.Checked = My.Settings.autoLevelStopLossDefault

            If My.Settings.ShadedMarketTree Then quickPickList.BackColor = quickPickList.Parent.BackColor

            If Not My.Settings.marketTreeVisibleByDefault Then leftPanel.collapsed = True

            Dim throttleLimit As Integer = My.Settings.throttleLimit
            throttleUpDown = New NumericUpDown()
            throttleUpDown.Minimum = 1
            throttleUpDown.Maximum = 500
            throttleUpDown.Increment = 1
            throttleUpDown.Value = throttleLimit
            AddHandler Module1.throttleLimitChanged, AddressOf throttleChanged

            AddHandler pricesPanelTableLayoutPanel.gridAddedOrRemoved, AddressOf gridAddedOrRemoved

            Select Case bettingExchange

                Case bettingExchanges.Betfair
                    AddHandler BetfairOrderStream.ordersUpdated, AddressOf requestBetsRefresh
                    AddHandler PricesStream.pricesUpdated, AddressOf pricesStreamUpdated
                    AddHandler tennisScoresRefresher.scoresUpdated, AddressOf tennisScoresUpdated
                    AddHandler refreshRaceDetailsObj.raceDetailsUpdated, AddressOf raceDetailsUpdated
                Case bettingExchanges.Betdaq
                    AddHandler BetdaqStream.pricesUpdated, AddressOf pricesStreamUpdated
                Case bettingExchanges.Smarkets


                Case bettingExchanges.MatchBook

            End Select


            If MainForm.displayBetsManagerMenuItem.Checked Then
                mainFillPanel.collapsed = False
            Else
                mainFillPanel.collapsed = True
            End If

            If MainForm.displayBettingOptionsMenuItem.Checked Then
                toggleOptionsPanel(True, True)
            Else
                toggleOptionsPanel(True, False)
            End If

            'if this isn't a duplicate grid tab
            If IsNothing(parentTabPage) Then
                gridInterface.columnHeadersVisible = My.Settings.gridColumnHeadersVisible
                pricesHeaderPanel.Visible = My.Settings.gridStakeButtonsVisible
                gridInterface.stakeButtonsVisible = My.Settings.gridStakeButtonsVisible
            Else
                'otherwise assume that the parent tab page is displaying the grid and stake buttons and don't display on duplicates
                gridInterface.columnHeadersVisible = parentTabPage.gridInterface.columnHeadersVisible
                gridInterface.stakeButtonsVisible = parentTabPage.pricesHeaderPanel.Visible
            End If

            If toteDividendEnabled Then toteDividends = New RefreshToteDividend(Me, AddressOf totePoolInfoRefreshed)
            beingCreated = False


            positionMarketTree()

            soundNotificationsEnabled = My.Settings.soundAlertEnabledOnEachTabByDefault

        Catch ex As Exception
            MsgBox("Unexpected error. Please report the following message to the developer." + vbLf + ex.ToString)
            logDiagnostic(Me, "Create tab page", ex)
        End Try

    End Sub


End Class
