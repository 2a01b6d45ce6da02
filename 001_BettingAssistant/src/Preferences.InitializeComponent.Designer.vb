Partial Class Preferences
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Preferences))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.IgnoreMinPayoutCB = New System.Windows.Forms.CheckBox()
        Me.MaxLiabPopupEnabled = New System.Windows.Forms.CheckBox()
        Me.UnmatchedBetsInLiab = New System.Windows.Forms.CheckBox()
        Me.altLayStakeTB = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.MaxLiabPerClickCB = New System.Windows.Forms.CheckBox()
        Me.layAt1000TB = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.altBackStakeTB = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.maxLiability = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.dutchProfit = New System.Windows.Forms.TextBox()
        Me.layStake = New System.Windows.Forms.TextBox()
        Me.backStake = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.ClickingProfitColumnUpdatesUnmatchedCB = New System.Windows.Forms.CheckBox()
        Me.ShowJockeyOnGrid = New System.Windows.Forms.CheckBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.GridAmountDecimals = New System.Windows.Forms.NumericUpDown()
        Me.GridStakeButtonsVisible = New System.Windows.Forms.CheckBox()
        Me.GridColumnHeadersVisible = New System.Windows.Forms.CheckBox()
        Me.SolidSelectionHilite = New System.Windows.Forms.CheckBox()
        Me.IgnoreRedLevelProfit = New System.Windows.Forms.CheckBox()
        Me.KeepSelectionNameVisibleWhenHiding = New System.Windows.Forms.CheckBox()
        Me.RightClickReverseBetsIncludeCustomCols = New System.Windows.Forms.CheckBox()
        Me.DisplayMarketPathInHeader = New System.Windows.Forms.CheckBox()
        Me.SingleClickRedCursor = New System.Windows.Forms.CheckBox()
        Me.FlashLastTraded = New System.Windows.Forms.CheckBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.ToolTipInitialDelay = New System.Windows.Forms.NumericUpDown()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.StretchSilksImage = New System.Windows.Forms.CheckBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.SelecToolTipDelay = New System.Windows.Forms.NumericUpDown()
        Me.MouseWheelScrollsGrid = New System.Windows.Forms.CheckBox()
        Me.HiliteCrossMatching = New System.Windows.Forms.CheckBox()
        Me.GridRowHeight = New System.Windows.Forms.NumericUpDown()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.CancelBetsOnLevelProfitGrid = New System.Windows.Forms.CheckBox()
        Me.RightClickReversesBets = New System.Windows.Forms.CheckBox()
        Me.BackLayPricesShaded = New System.Windows.Forms.CheckBox()
        Me.SingleLevelProfit = New System.Windows.Forms.CheckBox()
        Me.MouseOverHighlightsSelection = New System.Windows.Forms.CheckBox()
        Me.Prices3DEffect = New System.Windows.Forms.CheckBox()
        Me.HighlightUnmatchedOdds = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.UseBetsManagerCB = New System.Windows.Forms.CheckBox()
        Me.HiliteFavsCB = New System.Windows.Forms.CheckBox()
        Me.fillMissingPricesCheckBox = New System.Windows.Forms.CheckBox()
        Me.revBetsByDefault = New System.Windows.Forms.CheckBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.LoadTodaysPlusHours = New Betting_Assistant.NumericUpDownNoMouseWheel()
        Me.AutoCheckStartTimesCB = New System.Windows.Forms.CheckBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.QuickPickExcludeText = New System.Windows.Forms.TextBox()
        Me.StaggerStartTimes = New System.Windows.Forms.CheckBox()
        Me.SortSoccerFixturesByTime = New System.Windows.Forms.CheckBox()
        Me.ExcludeBelowTotal = New System.Windows.Forms.TextBox()
        Me.ExcludeBelowMatchedLabel = New System.Windows.Forms.Label()
        Me.ExcludeGreyhoundPlaceMarkets = New System.Windows.Forms.CheckBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.RetainQuickPickList = New System.Windows.Forms.CheckBox()
        Me.HiliteQuickPickOnMouseOver = New System.Windows.Forms.CheckBox()
        Me.PlaceBeforeWin = New System.Windows.Forms.CheckBox()
        Me.ExcludePlaceMarkets = New System.Windows.Forms.CheckBox()
        Me.HideTreeTimes = New System.Windows.Forms.CheckBox()
        Me.ShadedMarketTree = New System.Windows.Forms.CheckBox()
        Me.AutoLoadOnNewPage = New System.Windows.Forms.CheckBox()
        Me.WinAndPlaceCheckBox = New System.Windows.Forms.CheckBox()
        Me.AutoLoadMarketsList = New System.Windows.Forms.CheckedListBox()
        Me.OnlyToday = New System.Windows.Forms.CheckBox()
        Me.quickPickAboveMarketsTreeCB = New System.Windows.Forms.CheckBox()
        Me.LoadSepVenuesCB = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.comPort = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.comIPAddressTB = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.COMServerEnabledCB = New System.Windows.Forms.CheckBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.ShowSelecToolTipCB = New System.Windows.Forms.CheckBox()
        Me.LadderHighlightAllOffersCB = New System.Windows.Forms.CheckBox()
        Me.LadderWhiteBackgroundNoOffersCB = New System.Windows.Forms.CheckBox()
        Me.DisplaySaddleClothLadder = New System.Windows.Forms.CheckBox()
        Me.HiliteCrossover = New System.Windows.Forms.CheckBox()
        Me.LadderDepth = New System.Windows.Forms.NumericUpDown()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.LadderLastPriceMatchedChartWidth = New System.Windows.Forms.NumericUpDown()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Highlight60SecsTradedVolLabel = New System.Windows.Forms.Label()
        Me.Highlight60SecsTradedVolValue = New System.Windows.Forms.NumericUpDown()
        Me.Highlight60SecsTradedVolCB = New System.Windows.Forms.CheckBox()
        Me.TradedVolNextToLastPriceMatched = New System.Windows.Forms.CheckBox()
        Me.LevelProfitChartInLevelProfitColumn = New System.Windows.Forms.CheckBox()
        Me.TradedVolRatioOfLargestAmount = New System.Windows.Forms.CheckBox()
        Me.DisplayStallDrawLadder = New System.Windows.Forms.CheckBox()
        Me.LadderDisplayStakeChangingOdds = New System.Windows.Forms.CheckBox()
        Me.LadderPopUpMinimiseWithMainWindow = New System.Windows.Forms.CheckBox()
        Me.SingleClickRedCursorLadder = New System.Windows.Forms.CheckBox()
        Me.LadderRightClickConditionalBet = New System.Windows.Forms.CheckBox()
        Me.LadderDisplayJockey = New System.Windows.Forms.CheckBox()
        Me.AutoCentre = New System.Windows.Forms.CheckBox()
        Me.ThrottleLimitAdjust = New System.Windows.Forms.CheckBox()
        Me.CancelBetsOnLevelProfitLadder = New System.Windows.Forms.CheckBox()
        Me.NrLadders = New System.Windows.Forms.NumericUpDown()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.PriceMoveChart = New System.Windows.Forms.CheckBox()
        Me.ReverseLadder = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.StopLossOffset = New System.Windows.Forms.NumericUpDown()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.AutoSelectFirstPresetStake = New System.Windows.Forms.CheckBox()
        Me.LadderFontSize = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.FontButton = New System.Windows.Forms.Button()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.LadderRowHeight = New System.Windows.Forms.NumericUpDown()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.IncludeBelowMinInMarketDepth = New System.Windows.Forms.CheckBox()
        Me.ShowGreyhoundInfo = New System.Windows.Forms.CheckBox()
        Me.ShowBelowMin = New System.Windows.Forms.CheckBox()
        Me.CentreLadderAtOddsByDefault = New System.Windows.Forms.CheckBox()
        Me.CentreLadderAt = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.ShowSilksOnLadder = New System.Windows.Forms.CheckBox()
        Me.DefaultLadderChart = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.displayLevelProfitColumn = New System.Windows.Forms.CheckBox()
        Me.DisplayGraph = New System.Windows.Forms.CheckBox()
        Me.CompressedLadder = New System.Windows.Forms.CheckBox()
        Me.IncludeTradedVolumeCB = New System.Windows.Forms.CheckBox()
        Me.IncludeMarketDepthCB = New System.Windows.Forms.CheckBox()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.StreamConflationMs = New System.Windows.Forms.NumericUpDown()
        Me.ThrottleWarningLabel = New System.Windows.Forms.Label()
        Me.SecondsBeforeRefreshChange = New System.Windows.Forms.NumericUpDown()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.RefreshRateBeforeStart = New System.Windows.Forms.NumericUpDown()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.SeparateRefreshBeforeStart = New System.Windows.Forms.CheckBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.ThrottleLimitUpDown = New System.Windows.Forms.NumericUpDown()
        Me.ThrottleReqCB = New System.Windows.Forms.CheckBox()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.SelecToolTipFontButton = New System.Windows.Forms.Button()
        Me.NotesPopUpMaxWidth = New System.Windows.Forms.NumericUpDown()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.MaxDiagLogFileSize = New System.Windows.Forms.NumericUpDown()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.SaveTransLogOnExit = New System.Windows.Forms.CheckBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.HorseNotesFolder = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.SecondsFromEventStartUD = New System.Windows.Forms.NumericUpDown()
        Me.SoundAlertEnabledOnEachTabCB = New System.Windows.Forms.CheckBox()
        Me.MatchedBetAlertEnabled = New System.Windows.Forms.CheckBox()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.MatchedBetAlertWAV = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.ThirtySecondSoundEnabled = New System.Windows.Forms.CheckBox()
        Me.SuspendSoundEnabled = New System.Windows.Forms.CheckBox()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.eventStartWAV = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.suspendWAVfileInput = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.AllowKeepBetsInPlayCB = New System.Windows.Forms.CheckBox()
        Me.AutoLevelStopLossDefault = New System.Windows.Forms.CheckBox()
        Me.AutoLevelTickOffsetDefault = New System.Windows.Forms.CheckBox()
        Me.AutoSelectLadderOnTabSelect = New System.Windows.Forms.CheckBox()
        Me.RecordCurrentOrdersCB = New System.Windows.Forms.CheckBox()
        Me.DisplayRaceStatusCB = New System.Windows.Forms.CheckBox()
        Me.NoRollUpCB = New System.Windows.Forms.CheckBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.FullPricesStreamByDefaultCheckBox = New System.Windows.Forms.CheckBox()
        Me.StreamOrdersCB = New System.Windows.Forms.CheckBox()
        Me.StreamPricesCB = New System.Windows.Forms.CheckBox()
        Me.PlaceOrderWaitMatch = New System.Windows.Forms.CheckBox()
        Me.AllowUnmatchedSPInPlay = New System.Windows.Forms.CheckBox()
        Me.WithdDrawalRepriceOptions = New System.Windows.Forms.GroupBox()
        Me.WithdrawalDontReprice = New System.Windows.Forms.RadioButton()
        Me.WithdrawalCancel = New System.Windows.Forms.RadioButton()
        Me.WithdrawalReprice = New System.Windows.Forms.RadioButton()
        Me.ShowCrossMatchedPrices = New System.Windows.Forms.CheckBox()
        Me.RollUpStakes = New System.Windows.Forms.NumericUpDown()
        Me.RememberPlaceBetPosition = New System.Windows.Forms.CheckBox()
        Me.hiliteUnselectedTabsOnBetMatch = New System.Windows.Forms.CheckBox()
        Me.MyBetsDisplayedByDefault = New System.Windows.Forms.CheckBox()
        Me.StakingMode = New System.Windows.Forms.ComboBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.TitleBarSubInfo = New System.Windows.Forms.CheckBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.BalanceRefreshRate = New System.Windows.Forms.NumericUpDown()
        Me.TickOffsetWaitMatch = New System.Windows.Forms.CheckBox()
        Me.CalcTickPercOnDecimal = New System.Windows.Forms.CheckBox()
        Me.CrossMatching = New System.Windows.Forms.CheckBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.TabWidth = New System.Windows.Forms.NumericUpDown()
        Me.TwoLineTabTitle = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.RightClickCloseTab = New System.Windows.Forms.RadioButton()
        Me.CloseButtonOnTab = New System.Windows.Forms.RadioButton()
        Me.MarketInfoOnTab = New System.Windows.Forms.CheckBox()
        Me.MarketTreeVisible = New System.Windows.Forms.CheckBox()
        Me.MultiRowTabs = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.KeepOffsetAtSP = New System.Windows.Forms.RadioButton()
        Me.KeepOffsetInPlay = New System.Windows.Forms.RadioButton()
        Me.CancelInPlay = New System.Windows.Forms.RadioButton()
        Me.SPInPlay = New System.Windows.Forms.RadioButton()
        Me.KeepInPlay = New System.Windows.Forms.RadioButton()
        Me.BetsManagerVisible = New System.Windows.Forms.CheckBox()
        Me.BettingOptionsVisible = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.LadderIsDefault = New System.Windows.Forms.RadioButton()
        Me.GridIsDefault = New System.Windows.Forms.RadioButton()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.ChartMaxHours = New System.Windows.Forms.NumericUpDown()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.nettProfitLossCheckBox = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.RefreshRate = New System.Windows.Forms.NumericUpDown()
        Me.verifyBetsByDefaultCheckBox = New System.Windows.Forms.CheckBox()
        Me.TabPage10 = New System.Windows.Forms.TabPage()
        Me.BetfairWebServer = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.PlaceBets_API = New System.Windows.Forms.CheckBox()
        Me.ListBets_API = New System.Windows.Forms.CheckBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Prices_API = New System.Windows.Forms.CheckBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TabPage11 = New System.Windows.Forms.TabPage()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.ScreenRecordMainAndLadder = New System.Windows.Forms.CheckBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.ScreenRecordingLimit = New System.Windows.Forms.NumericUpDown()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.StartStopRecordingCB = New System.Windows.Forms.CheckBox()
        Me.F4TogglesCrossMatching = New System.Windows.Forms.CheckBox()
        Me.F3CancelsUnmatched = New System.Windows.Forms.CheckBox()
        Me.ToggleStopLoss = New System.Windows.Forms.CheckBox()
        Me.ToggleTickOffset = New System.Windows.Forms.CheckBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.GridStakeHotKeysCB = New System.Windows.Forms.CheckBox()
        Me.GridAltKeyReversesOdds = New System.Windows.Forms.CheckBox()
        Me.GridDeleteKey = New System.Windows.Forms.CheckBox()
        Me.GridPageUpDownKeys = New System.Windows.Forms.CheckBox()
        Me.gridCancelLayBetsHotKeyEnabled = New System.Windows.Forms.CheckBox()
        Me.gridCancelBackBetsHotKeyEnabled = New System.Windows.Forms.CheckBox()
        Me.SpaceBarTogglesOverrideOdds = New System.Windows.Forms.CheckBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.SSortsLaddersCB = New System.Windows.Forms.CheckBox()
        Me.MCentresAllLaddersCheckBox = New System.Windows.Forms.CheckBox()
        Me.LadderStakeHotKeysEnabled = New System.Windows.Forms.CheckBox()
        Me.CClosesPosition = New System.Windows.Forms.CheckBox()
        Me.ZCancelsLayBets = New System.Windows.Forms.CheckBox()
        Me.XCancelsBackBets = New System.Windows.Forms.CheckBox()
        Me.TabPage12 = New System.Windows.Forms.TabPage()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.LayWomPerc3 = New System.Windows.Forms.NumericUpDown()
        Me.LayWomPerc2 = New System.Windows.Forms.NumericUpDown()
        Me.LayWomPerc1 = New System.Windows.Forms.NumericUpDown()
        Me.BackWomPerc3 = New System.Windows.Forms.NumericUpDown()
        Me.BackWomPerc2 = New System.Windows.Forms.NumericUpDown()
        Me.BackWomPerc1 = New System.Windows.Forms.NumericUpDown()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.TabPage13 = New System.Windows.Forms.TabPage()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.ExternalBrowserOnTopCB = New System.Windows.Forms.CheckBox()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.ExternalBrowserRB = New System.Windows.Forms.RadioButton()
        Me.BuiltInBrowserRB = New System.Windows.Forms.RadioButton()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.LiveVideoScrollBarsCB = New System.Windows.Forms.CheckBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.LiveVideoExternalChromeSize = New System.Windows.Forms.NumericUpDown()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.GridAmountDecimals, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ToolTipInitialDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SelecToolTipDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridRowHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.LoadTodaysPlusHours, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        CType(Me.LadderDepth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LadderLastPriceMatchedChartWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Highlight60SecsTradedVolValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NrLadders, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.StopLossOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LadderRowHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage6.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        CType(Me.StreamConflationMs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SecondsBeforeRefreshChange, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RefreshRateBeforeStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ThrottleLimitUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage7.SuspendLayout()
        CType(Me.NotesPopUpMaxWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaxDiagLogFileSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage8.SuspendLayout()
        CType(Me.SecondsFromEventStartUD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage9.SuspendLayout()
        Me.WithdDrawalRepriceOptions.SuspendLayout()
        CType(Me.RollUpStakes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BalanceRefreshRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.ChartMaxHours, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RefreshRate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage10.SuspendLayout()
        Me.TabPage11.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        CType(Me.ScreenRecordingLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.TabPage12.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        CType(Me.LayWomPerc3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayWomPerc2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayWomPerc1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BackWomPerc3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BackWomPerc2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BackWomPerc1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage13.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        CType(Me.LiveVideoExternalChromeSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "wav"
        Me.OpenFileDialog1.Filter = "WAV Files|*.WAV"
        Me.OpenFileDialog1.Title = "Please choose WAV file to play when market is suspended"
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button2.Location = New System.Drawing.Point(679, 509)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "OK"
        '
        'Button3
        '
        Me.Button3.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button3.Location = New System.Drawing.Point(789, 509)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 4
        Me.Button3.Text = "Cancel"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Controls.Add(Me.TabPage9)
        Me.TabControl1.Controls.Add(Me.TabPage10)
        Me.TabControl1.Controls.Add(Me.TabPage11)
        Me.TabControl1.Controls.Add(Me.TabPage12)
        Me.TabControl1.Controls.Add(Me.TabPage13)
        Me.TabControl1.Location = New System.Drawing.Point(21, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(895, 491)
        Me.TabControl1.TabIndex = 48
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.IgnoreMinPayoutCB)
        Me.TabPage1.Controls.Add(Me.MaxLiabPopupEnabled)
        Me.TabPage1.Controls.Add(Me.UnmatchedBetsInLiab)
        Me.TabPage1.Controls.Add(Me.altLayStakeTB)
        Me.TabPage1.Controls.Add(Me.Label16)
        Me.TabPage1.Controls.Add(Me.MaxLiabPerClickCB)
        Me.TabPage1.Controls.Add(Me.layAt1000TB)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.altBackStakeTB)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.maxLiability)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.dutchProfit)
        Me.TabPage1.Controls.Add(Me.layStake)
        Me.TabPage1.Controls.Add(Me.backStake)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(887, 465)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Staking"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'IgnoreMinPayoutCB
        '
        Me.IgnoreMinPayoutCB.AutoSize = True
        Me.IgnoreMinPayoutCB.Location = New System.Drawing.Point(10, 217)
        Me.IgnoreMinPayoutCB.Name = "IgnoreMinPayoutCB"
        Me.IgnoreMinPayoutCB.Size = New System.Drawing.Size(579, 17)
        Me.IgnoreMinPayoutCB.TabIndex = 62
        Me.IgnoreMinPayoutCB.Text = "Ignore minimum payout when placing below minimum stakes (2 transactions will alway" & _
    "s be used when below minimum)"
        Me.IgnoreMinPayoutCB.UseVisualStyleBackColor = True
        '
        'MaxLiabPopupEnabled
        '
        Me.MaxLiabPopupEnabled.AutoSize = True
        Me.MaxLiabPopupEnabled.Location = New System.Drawing.Point(246, 94)
        Me.MaxLiabPopupEnabled.Name = "MaxLiabPopupEnabled"
        Me.MaxLiabPopupEnabled.Size = New System.Drawing.Size(113, 17)
        Me.MaxLiabPopupEnabled.TabIndex = 61
        Me.MaxLiabPopupEnabled.Text = "Warning as popup"
        Me.MaxLiabPopupEnabled.UseVisualStyleBackColor = True
        '
        'UnmatchedBetsInLiab
        '
        Me.UnmatchedBetsInLiab.AutoSize = True
        Me.UnmatchedBetsInLiab.Location = New System.Drawing.Point(374, 94)
        Me.UnmatchedBetsInLiab.Name = "UnmatchedBetsInLiab"
        Me.UnmatchedBetsInLiab.Size = New System.Drawing.Size(184, 17)
        Me.UnmatchedBetsInLiab.TabIndex = 60
        Me.UnmatchedBetsInLiab.Text = "Include unmatched bets in liability"
        Me.UnmatchedBetsInLiab.UseVisualStyleBackColor = True
        '
        'altLayStakeTB
        '
        Me.altLayStakeTB.Location = New System.Drawing.Point(111, 150)
        Me.altLayStakeTB.Name = "altLayStakeTB"
        Me.altLayStakeTB.Size = New System.Drawing.Size(56, 20)
        Me.altLayStakeTB.TabIndex = 59
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(7, 147)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(88, 32)
        Me.Label16.TabIndex = 58
        Me.Label16.Text = "Alternative lay stake"
        '
        'MaxLiabPerClickCB
        '
        Me.MaxLiabPerClickCB.AutoSize = True
        Me.MaxLiabPerClickCB.Location = New System.Drawing.Point(173, 95)
        Me.MaxLiabPerClickCB.Name = "MaxLiabPerClickCB"
        Me.MaxLiabPerClickCB.Size = New System.Drawing.Size(67, 17)
        Me.MaxLiabPerClickCB.TabIndex = 57
        Me.MaxLiabPerClickCB.Text = "Per click"
        Me.MaxLiabPerClickCB.UseVisualStyleBackColor = True
        '
        'layAt1000TB
        '
        Me.layAt1000TB.Location = New System.Drawing.Point(111, 182)
        Me.layAt1000TB.Name = "layAt1000TB"
        Me.layAt1000TB.Size = New System.Drawing.Size(56, 20)
        Me.layAt1000TB.TabIndex = 56
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(7, 182)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(88, 32)
        Me.Label9.TabIndex = 55
        Me.Label9.Text = "Lay @ 1000 stake"
        '
        'altBackStakeTB
        '
        Me.altBackStakeTB.Location = New System.Drawing.Point(111, 118)
        Me.altBackStakeTB.Name = "altBackStakeTB"
        Me.altBackStakeTB.Size = New System.Drawing.Size(56, 20)
        Me.altBackStakeTB.TabIndex = 54
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(7, 115)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(88, 32)
        Me.Label8.TabIndex = 53
        Me.Label8.Text = "Alternative back stake"
        '
        'maxLiability
        '
        Me.maxLiability.Location = New System.Drawing.Point(111, 92)
        Me.maxLiability.Name = "maxLiability"
        Me.maxLiability.Size = New System.Drawing.Size(56, 20)
        Me.maxLiability.TabIndex = 52
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(7, 92)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(96, 23)
        Me.Label7.TabIndex = 51
        Me.Label7.Text = "Maximum liability"
        '
        'dutchProfit
        '
        Me.dutchProfit.Location = New System.Drawing.Point(111, 65)
        Me.dutchProfit.Name = "dutchProfit"
        Me.dutchProfit.Size = New System.Drawing.Size(56, 20)
        Me.dutchProfit.TabIndex = 50
        '
        'layStake
        '
        Me.layStake.Location = New System.Drawing.Point(111, 39)
        Me.layStake.Name = "layStake"
        Me.layStake.Size = New System.Drawing.Size(56, 20)
        Me.layStake.TabIndex = 49
        '
        'backStake
        '
        Me.backStake.Location = New System.Drawing.Point(111, 13)
        Me.backStake.Name = "backStake"
        Me.backStake.Size = New System.Drawing.Size(56, 20)
        Me.backStake.TabIndex = 48
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(7, 65)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 23)
        Me.Label4.TabIndex = 47
        Me.Label4.Text = "Default dutch profit"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(7, 39)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 23)
        Me.Label3.TabIndex = 46
        Me.Label3.Text = "Default lay stake"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(7, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 23)
        Me.Label2.TabIndex = 45
        Me.Label2.Text = "Default back stake"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.ClickingProfitColumnUpdatesUnmatchedCB)
        Me.TabPage2.Controls.Add(Me.ShowJockeyOnGrid)
        Me.TabPage2.Controls.Add(Me.Label54)
        Me.TabPage2.Controls.Add(Me.Label53)
        Me.TabPage2.Controls.Add(Me.GridAmountDecimals)
        Me.TabPage2.Controls.Add(Me.GridStakeButtonsVisible)
        Me.TabPage2.Controls.Add(Me.GridColumnHeadersVisible)
        Me.TabPage2.Controls.Add(Me.SolidSelectionHilite)
        Me.TabPage2.Controls.Add(Me.IgnoreRedLevelProfit)
        Me.TabPage2.Controls.Add(Me.KeepSelectionNameVisibleWhenHiding)
        Me.TabPage2.Controls.Add(Me.RightClickReverseBetsIncludeCustomCols)
        Me.TabPage2.Controls.Add(Me.DisplayMarketPathInHeader)
        Me.TabPage2.Controls.Add(Me.SingleClickRedCursor)
        Me.TabPage2.Controls.Add(Me.FlashLastTraded)
        Me.TabPage2.Controls.Add(Me.Label45)
        Me.TabPage2.Controls.Add(Me.ToolTipInitialDelay)
        Me.TabPage2.Controls.Add(Me.Label44)
        Me.TabPage2.Controls.Add(Me.StretchSilksImage)
        Me.TabPage2.Controls.Add(Me.Label37)
        Me.TabPage2.Controls.Add(Me.Label36)
        Me.TabPage2.Controls.Add(Me.SelecToolTipDelay)
        Me.TabPage2.Controls.Add(Me.MouseWheelScrollsGrid)
        Me.TabPage2.Controls.Add(Me.HiliteCrossMatching)
        Me.TabPage2.Controls.Add(Me.GridRowHeight)
        Me.TabPage2.Controls.Add(Me.Label33)
        Me.TabPage2.Controls.Add(Me.CancelBetsOnLevelProfitGrid)
        Me.TabPage2.Controls.Add(Me.RightClickReversesBets)
        Me.TabPage2.Controls.Add(Me.BackLayPricesShaded)
        Me.TabPage2.Controls.Add(Me.SingleLevelProfit)
        Me.TabPage2.Controls.Add(Me.MouseOverHighlightsSelection)
        Me.TabPage2.Controls.Add(Me.Prices3DEffect)
        Me.TabPage2.Controls.Add(Me.HighlightUnmatchedOdds)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.UseBetsManagerCB)
        Me.TabPage2.Controls.Add(Me.HiliteFavsCB)
        Me.TabPage2.Controls.Add(Me.fillMissingPricesCheckBox)
        Me.TabPage2.Controls.Add(Me.revBetsByDefault)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(887, 465)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Grid interface"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'ClickingProfitColumnUpdatesUnmatchedCB
        '
        Me.ClickingProfitColumnUpdatesUnmatchedCB.AutoSize = True
        Me.ClickingProfitColumnUpdatesUnmatchedCB.Location = New System.Drawing.Point(7, 436)
        Me.ClickingProfitColumnUpdatesUnmatchedCB.Name = "ClickingProfitColumnUpdatesUnmatchedCB"
        Me.ClickingProfitColumnUpdatesUnmatchedCB.Size = New System.Drawing.Size(223, 17)
        Me.ClickingProfitColumnUpdatesUnmatchedCB.TabIndex = 87
        Me.ClickingProfitColumnUpdatesUnmatchedCB.Text = "Clicking profit column updates unmatched"
        Me.ClickingProfitColumnUpdatesUnmatchedCB.UseVisualStyleBackColor = True
        '
        'ShowJockeyOnGrid
        '
        Me.ShowJockeyOnGrid.AutoSize = True
        Me.ShowJockeyOnGrid.Location = New System.Drawing.Point(515, 195)
        Me.ShowJockeyOnGrid.Name = "ShowJockeyOnGrid"
        Me.ShowJockeyOnGrid.Size = New System.Drawing.Size(203, 17)
        Me.ShowJockeyOnGrid.TabIndex = 86
        Me.ShowJockeyOnGrid.Text = "Display jockey/trainer beneath runner"
        Me.ShowJockeyOnGrid.UseVisualStyleBackColor = True
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(696, 253)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(77, 13)
        Me.Label54.TabIndex = 84
        Me.Label54.Text = "decimal places"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(512, 253)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(132, 13)
        Me.Label53.TabIndex = 83
        Me.Label53.Text = "Display amounts offered to"
        '
        'GridAmountDecimals
        '
        Me.GridAmountDecimals.Location = New System.Drawing.Point(647, 251)
        Me.GridAmountDecimals.Maximum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.GridAmountDecimals.Name = "GridAmountDecimals"
        Me.GridAmountDecimals.Size = New System.Drawing.Size(43, 20)
        Me.GridAmountDecimals.TabIndex = 82
        '
        'GridStakeButtonsVisible
        '
        Me.GridStakeButtonsVisible.AutoSize = True
        Me.GridStakeButtonsVisible.Location = New System.Drawing.Point(7, 413)
        Me.GridStakeButtonsVisible.Name = "GridStakeButtonsVisible"
        Me.GridStakeButtonsVisible.Size = New System.Drawing.Size(173, 17)
        Me.GridStakeButtonsVisible.TabIndex = 81
        Me.GridStakeButtonsVisible.Text = "Stake buttons visible by default"
        Me.GridStakeButtonsVisible.UseVisualStyleBackColor = True
        '
        'GridColumnHeadersVisible
        '
        Me.GridColumnHeadersVisible.AutoSize = True
        Me.GridColumnHeadersVisible.Location = New System.Drawing.Point(7, 390)
        Me.GridColumnHeadersVisible.Name = "GridColumnHeadersVisible"
        Me.GridColumnHeadersVisible.Size = New System.Drawing.Size(183, 17)
        Me.GridColumnHeadersVisible.TabIndex = 80
        Me.GridColumnHeadersVisible.Text = "Column headers visible by default"
        Me.GridColumnHeadersVisible.UseVisualStyleBackColor = True
        '
        'SolidSelectionHilite
        '
        Me.SolidSelectionHilite.AutoSize = True
        Me.SolidSelectionHilite.Location = New System.Drawing.Point(187, 142)
        Me.SolidSelectionHilite.Name = "SolidSelectionHilite"
        Me.SolidSelectionHilite.Size = New System.Drawing.Size(75, 17)
        Me.SolidSelectionHilite.TabIndex = 79
        Me.SolidSelectionHilite.Text = "Solid Hilite"
        Me.SolidSelectionHilite.UseVisualStyleBackColor = True
        '
        'IgnoreRedLevelProfit
        '
        Me.IgnoreRedLevelProfit.Location = New System.Drawing.Point(6, 180)
        Me.IgnoreRedLevelProfit.Name = "IgnoreRedLevelProfit"
        Me.IgnoreRedLevelProfit.Size = New System.Drawing.Size(204, 32)
        Me.IgnoreRedLevelProfit.TabIndex = 78
        Me.IgnoreRedLevelProfit.Text = "Ignore level profit click unless green (right click overrides)"
        Me.IgnoreRedLevelProfit.UseVisualStyleBackColor = True
        '
        'KeepSelectionNameVisibleWhenHiding
        '
        Me.KeepSelectionNameVisibleWhenHiding.Location = New System.Drawing.Point(7, 352)
        Me.KeepSelectionNameVisibleWhenHiding.Name = "KeepSelectionNameVisibleWhenHiding"
        Me.KeepSelectionNameVisibleWhenHiding.Size = New System.Drawing.Size(268, 41)
        Me.KeepSelectionNameVisibleWhenHiding.TabIndex = 77
        Me.KeepSelectionNameVisibleWhenHiding.Text = "Keep selection name visible when hiding selections over specific price"
        Me.KeepSelectionNameVisibleWhenHiding.UseVisualStyleBackColor = True
        '
        'RightClickReverseBetsIncludeCustomCols
        '
        Me.RightClickReverseBetsIncludeCustomCols.AutoSize = True
        Me.RightClickReverseBetsIncludeCustomCols.Location = New System.Drawing.Point(155, 218)
        Me.RightClickReverseBetsIncludeCustomCols.Name = "RightClickReverseBetsIncludeCustomCols"
        Me.RightClickReverseBetsIncludeCustomCols.Size = New System.Drawing.Size(120, 17)
        Me.RightClickReverseBetsIncludeCustomCols.TabIndex = 76
        Me.RightClickReverseBetsIncludeCustomCols.Text = "Include custom cols"
        Me.RightClickReverseBetsIncludeCustomCols.UseVisualStyleBackColor = True
        '
        'DisplayMarketPathInHeader
        '
        Me.DisplayMarketPathInHeader.AutoSize = True
        Me.DisplayMarketPathInHeader.Location = New System.Drawing.Point(7, 338)
        Me.DisplayMarketPathInHeader.Name = "DisplayMarketPathInHeader"
        Me.DisplayMarketPathInHeader.Size = New System.Drawing.Size(166, 17)
        Me.DisplayMarketPathInHeader.TabIndex = 75
        Me.DisplayMarketPathInHeader.Text = "Display market path in header"
        Me.DisplayMarketPathInHeader.UseVisualStyleBackColor = True
        '
        'SingleClickRedCursor
        '
        Me.SingleClickRedCursor.AutoSize = True
        Me.SingleClickRedCursor.Location = New System.Drawing.Point(7, 318)
        Me.SingleClickRedCursor.Name = "SingleClickRedCursor"
        Me.SingleClickRedCursor.Size = New System.Drawing.Size(137, 17)
        Me.SingleClickRedCursor.TabIndex = 74
        Me.SingleClickRedCursor.Text = "Single Click Red Cursor"
        Me.SingleClickRedCursor.UseVisualStyleBackColor = True
        '
        'FlashLastTraded
        '
        Me.FlashLastTraded.AutoSize = True
        Me.FlashLastTraded.Location = New System.Drawing.Point(7, 298)
        Me.FlashLastTraded.Name = "FlashLastTraded"
        Me.FlashLastTraded.Size = New System.Drawing.Size(138, 17)
        Me.FlashLastTraded.TabIndex = 73
        Me.FlashLastTraded.Text = "Flash Last Traded Price"
        Me.FlashLastTraded.UseVisualStyleBackColor = True
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(618, 145)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(179, 13)
        Me.Label45.TabIndex = 72
        Me.Label45.Text = "milliseconds before displaying tool tip"
        '
        'ToolTipInitialDelay
        '
        Me.ToolTipInitialDelay.Location = New System.Drawing.Point(544, 142)
        Me.ToolTipInitialDelay.Maximum = New Decimal(New Integer() {60000, 0, 0, 0})
        Me.ToolTipInitialDelay.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ToolTipInitialDelay.Name = "ToolTipInitialDelay"
        Me.ToolTipInitialDelay.Size = New System.Drawing.Size(68, 20)
        Me.ToolTipInitialDelay.TabIndex = 71
        Me.ToolTipInitialDelay.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(512, 145)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(26, 13)
        Me.Label44.TabIndex = 70
        Me.Label44.Text = "wait"
        '
        'StretchSilksImage
        '
        Me.StretchSilksImage.AutoSize = True
        Me.StretchSilksImage.Location = New System.Drawing.Point(515, 67)
        Me.StretchSilksImage.Name = "StretchSilksImage"
        Me.StretchSilksImage.Size = New System.Drawing.Size(185, 17)
        Me.StretchSilksImage.TabIndex = 69
        Me.StretchSilksImage.Text = "Stretch silks image to fill container"
        Me.StretchSilksImage.UseVisualStyleBackColor = True
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(705, 116)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(47, 13)
        Me.Label37.TabIndex = 68
        Me.Label37.Text = "seconds"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(512, 116)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(135, 13)
        Me.Label36.TabIndex = 67
        Me.Label36.Text = "Display selection tool tip for"
        '
        'SelecToolTipDelay
        '
        Me.SelecToolTipDelay.Location = New System.Drawing.Point(650, 114)
        Me.SelecToolTipDelay.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SelecToolTipDelay.Name = "SelecToolTipDelay"
        Me.SelecToolTipDelay.Size = New System.Drawing.Size(49, 20)
        Me.SelecToolTipDelay.TabIndex = 66
        Me.SelecToolTipDelay.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'MouseWheelScrollsGrid
        '
        Me.MouseWheelScrollsGrid.AutoSize = True
        Me.MouseWheelScrollsGrid.Location = New System.Drawing.Point(7, 278)
        Me.MouseWheelScrollsGrid.Name = "MouseWheelScrollsGrid"
        Me.MouseWheelScrollsGrid.Size = New System.Drawing.Size(141, 17)
        Me.MouseWheelScrollsGrid.TabIndex = 65
        Me.MouseWheelScrollsGrid.Text = "Mouse wheel scrolls grid"
        Me.MouseWheelScrollsGrid.UseVisualStyleBackColor = True
        '
        'HiliteCrossMatching
        '
        Me.HiliteCrossMatching.AutoSize = True
        Me.HiliteCrossMatching.Location = New System.Drawing.Point(7, 258)
        Me.HiliteCrossMatching.Name = "HiliteCrossMatching"
        Me.HiliteCrossMatching.Size = New System.Drawing.Size(231, 17)
        Me.HiliteCrossMatching.TabIndex = 64
        Me.HiliteCrossMatching.Text = "Highlight liquidity created by cross matching"
        Me.HiliteCrossMatching.UseVisualStyleBackColor = True
        '
        'GridRowHeight
        '
        Me.GridRowHeight.Location = New System.Drawing.Point(579, 23)
        Me.GridRowHeight.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.GridRowHeight.Minimum = New Decimal(New Integer() {28, 0, 0, 0})
        Me.GridRowHeight.Name = "GridRowHeight"
        Me.GridRowHeight.Size = New System.Drawing.Size(53, 20)
        Me.GridRowHeight.TabIndex = 63
        Me.GridRowHeight.Value = New Decimal(New Integer() {28, 0, 0, 0})
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(512, 25)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(61, 13)
        Me.Label33.TabIndex = 62
        Me.Label33.Text = "Row height"
        '
        'CancelBetsOnLevelProfitGrid
        '
        Me.CancelBetsOnLevelProfitGrid.AutoSize = True
        Me.CancelBetsOnLevelProfitGrid.Location = New System.Drawing.Point(7, 238)
        Me.CancelBetsOnLevelProfitGrid.Name = "CancelBetsOnLevelProfitGrid"
        Me.CancelBetsOnLevelProfitGrid.Size = New System.Drawing.Size(148, 17)
        Me.CancelBetsOnLevelProfitGrid.TabIndex = 61
        Me.CancelBetsOnLevelProfitGrid.Text = "Cancel bets on level profit"
        Me.CancelBetsOnLevelProfitGrid.UseVisualStyleBackColor = True
        '
        'RightClickReversesBets
        '
        Me.RightClickReversesBets.AutoSize = True
        Me.RightClickReversesBets.Location = New System.Drawing.Point(7, 218)
        Me.RightClickReversesBets.Name = "RightClickReversesBets"
        Me.RightClickReversesBets.Size = New System.Drawing.Size(142, 17)
        Me.RightClickReversesBets.TabIndex = 59
        Me.RightClickReversesBets.Text = "Right click reverses bets"
        Me.RightClickReversesBets.UseVisualStyleBackColor = True
        '
        'BackLayPricesShaded
        '
        Me.BackLayPricesShaded.Location = New System.Drawing.Point(6, 120)
        Me.BackLayPricesShaded.Name = "BackLayPricesShaded"
        Me.BackLayPricesShaded.Size = New System.Drawing.Size(164, 20)
        Me.BackLayPricesShaded.TabIndex = 58
        Me.BackLayPricesShaded.Text = "Back/lay prices shaded"
        Me.BackLayPricesShaded.UseVisualStyleBackColor = True
        '
        'SingleLevelProfit
        '
        Me.SingleLevelProfit.Location = New System.Drawing.Point(6, 160)
        Me.SingleLevelProfit.Name = "SingleLevelProfit"
        Me.SingleLevelProfit.Size = New System.Drawing.Size(223, 20)
        Me.SingleLevelProfit.TabIndex = 57
        Me.SingleLevelProfit.Text = "Level profit based on individual selection"
        Me.SingleLevelProfit.UseVisualStyleBackColor = True
        '
        'MouseOverHighlightsSelection
        '
        Me.MouseOverHighlightsSelection.Location = New System.Drawing.Point(6, 140)
        Me.MouseOverHighlightsSelection.Name = "MouseOverHighlightsSelection"
        Me.MouseOverHighlightsSelection.Size = New System.Drawing.Size(190, 20)
        Me.MouseOverHighlightsSelection.TabIndex = 56
        Me.MouseOverHighlightsSelection.Text = "Mouse over highlights selection"
        Me.MouseOverHighlightsSelection.UseVisualStyleBackColor = True
        '
        'Prices3DEffect
        '
        Me.Prices3DEffect.Location = New System.Drawing.Point(6, 100)
        Me.Prices3DEffect.Name = "Prices3DEffect"
        Me.Prices3DEffect.Size = New System.Drawing.Size(164, 20)
        Me.Prices3DEffect.TabIndex = 55
        Me.Prices3DEffect.Text = "Back/lay prices 3D effect"
        Me.Prices3DEffect.UseVisualStyleBackColor = True
        '
        'HighlightUnmatchedOdds
        '
        Me.HighlightUnmatchedOdds.Location = New System.Drawing.Point(6, 80)
        Me.HighlightUnmatchedOdds.Name = "HighlightUnmatchedOdds"
        Me.HighlightUnmatchedOdds.Size = New System.Drawing.Size(164, 20)
        Me.HighlightUnmatchedOdds.TabIndex = 54
        Me.HighlightUnmatchedOdds.Text = "Highlight unmatched odds"
        Me.HighlightUnmatchedOdds.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckedListBox1)
        Me.GroupBox2.Location = New System.Drawing.Point(294, 15)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(188, 351)
        Me.GroupBox2.TabIndex = 53
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Display columns"
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.CheckOnClick = True
        Me.CheckedListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckedListBox1.FormattingEnabled = True
        Me.CheckedListBox1.Items.AddRange(New Object() {"Reverse", "Dutch", "Price History", "WOM", "Inc/Dec Back Odds", "Alt Back Stake", "Alt Lay Stake", "Back 3", "Back 2", "Projected SP", "Conditional Bets", "Lay 2", "Lay 3", "Lay @ 1000", "Inc/Dec Lay Odds", "Level Profit", "Reduction Factor", "Last Price Matched", "Total Matched", "Show Silks", "Back Stake", "Lay Stake", "Stall Draw", "Average Price Matched", "Horse Notes (First Line)"})
        Me.CheckedListBox1.Location = New System.Drawing.Point(3, 16)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(182, 332)
        Me.CheckedListBox1.TabIndex = 0
        Me.CheckedListBox1.ThreeDCheckBoxes = True
        '
        'UseBetsManagerCB
        '
        Me.UseBetsManagerCB.Location = New System.Drawing.Point(6, 60)
        Me.UseBetsManagerCB.Name = "UseBetsManagerCB"
        Me.UseBetsManagerCB.Size = New System.Drawing.Size(236, 20)
        Me.UseBetsManagerCB.TabIndex = 48
        Me.UseBetsManagerCB.Text = "Use bets manager when placing new bets"
        Me.UseBetsManagerCB.UseVisualStyleBackColor = True
        '
        'HiliteFavsCB
        '
        Me.HiliteFavsCB.AutoSize = True
        Me.HiliteFavsCB.Location = New System.Drawing.Point(6, 40)
        Me.HiliteFavsCB.Name = "HiliteFavsCB"
        Me.HiliteFavsCB.Size = New System.Drawing.Size(143, 17)
        Me.HiliteFavsCB.TabIndex = 47
        Me.HiliteFavsCB.Text = "Highlight top 3 favourites"
        Me.HiliteFavsCB.UseVisualStyleBackColor = True
        '
        'fillMissingPricesCheckBox
        '
        Me.fillMissingPricesCheckBox.Location = New System.Drawing.Point(6, 20)
        Me.fillMissingPricesCheckBox.Name = "fillMissingPricesCheckBox"
        Me.fillMissingPricesCheckBox.Size = New System.Drawing.Size(143, 20)
        Me.fillMissingPricesCheckBox.TabIndex = 45
        Me.fillMissingPricesCheckBox.Text = "Fill missing prices"
        '
        'revBetsByDefault
        '
        Me.revBetsByDefault.Location = New System.Drawing.Point(6, 0)
        Me.revBetsByDefault.Name = "revBetsByDefault"
        Me.revBetsByDefault.Size = New System.Drawing.Size(143, 20)
        Me.revBetsByDefault.TabIndex = 43
        Me.revBetsByDefault.Text = "Reverse bets by default"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label65)
        Me.TabPage3.Controls.Add(Me.LoadTodaysPlusHours)
        Me.TabPage3.Controls.Add(Me.AutoCheckStartTimesCB)
        Me.TabPage3.Controls.Add(Me.Label57)
        Me.TabPage3.Controls.Add(Me.Label50)
        Me.TabPage3.Controls.Add(Me.QuickPickExcludeText)
        Me.TabPage3.Controls.Add(Me.StaggerStartTimes)
        Me.TabPage3.Controls.Add(Me.SortSoccerFixturesByTime)
        Me.TabPage3.Controls.Add(Me.ExcludeBelowTotal)
        Me.TabPage3.Controls.Add(Me.ExcludeBelowMatchedLabel)
        Me.TabPage3.Controls.Add(Me.ExcludeGreyhoundPlaceMarkets)
        Me.TabPage3.Controls.Add(Me.Label38)
        Me.TabPage3.Controls.Add(Me.RetainQuickPickList)
        Me.TabPage3.Controls.Add(Me.HiliteQuickPickOnMouseOver)
        Me.TabPage3.Controls.Add(Me.PlaceBeforeWin)
        Me.TabPage3.Controls.Add(Me.ExcludePlaceMarkets)
        Me.TabPage3.Controls.Add(Me.HideTreeTimes)
        Me.TabPage3.Controls.Add(Me.ShadedMarketTree)
        Me.TabPage3.Controls.Add(Me.AutoLoadOnNewPage)
        Me.TabPage3.Controls.Add(Me.WinAndPlaceCheckBox)
        Me.TabPage3.Controls.Add(Me.AutoLoadMarketsList)
        Me.TabPage3.Controls.Add(Me.OnlyToday)
        Me.TabPage3.Controls.Add(Me.quickPickAboveMarketsTreeCB)
        Me.TabPage3.Controls.Add(Me.LoadSepVenuesCB)
        Me.TabPage3.Controls.Add(Me.Label13)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(887, 465)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Quick pick list / markets"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(498, 95)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(33, 13)
        Me.Label65.TabIndex = 68
        Me.Label65.Text = "hours"
        '
        'LoadTodaysPlusHours
        '
        Me.LoadTodaysPlusHours.Location = New System.Drawing.Point(450, 91)
        Me.LoadTodaysPlusHours.Maximum = New Decimal(New Integer() {120, 0, 0, 0})
        Me.LoadTodaysPlusHours.Name = "LoadTodaysPlusHours"
        Me.LoadTodaysPlusHours.Size = New System.Drawing.Size(42, 20)
        Me.LoadTodaysPlusHours.TabIndex = 67
        Me.LoadTodaysPlusHours.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'AutoCheckStartTimesCB
        '
        Me.AutoCheckStartTimesCB.AutoSize = True
        Me.AutoCheckStartTimesCB.Location = New System.Drawing.Point(288, 445)
        Me.AutoCheckStartTimesCB.Name = "AutoCheckStartTimesCB"
        Me.AutoCheckStartTimesCB.Size = New System.Drawing.Size(255, 17)
        Me.AutoCheckStartTimesCB.TabIndex = 66
        Me.AutoCheckStartTimesCB.Text = "Periodically check start times (order can change)"
        Me.AutoCheckStartTimesCB.UseVisualStyleBackColor = True
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(591, 177)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(226, 13)
        Me.Label57.TabIndex = 65
        Me.Label57.Text = "(Applies to horse racing and greyhound racing)"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(591, 158)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(263, 13)
        Me.Label50.TabIndex = 64
        Me.Label50.Text = "Exclude names including (each string on separate line)"
        '
        'QuickPickExcludeText
        '
        Me.QuickPickExcludeText.AcceptsReturn = True
        Me.QuickPickExcludeText.Location = New System.Drawing.Point(594, 193)
        Me.QuickPickExcludeText.Multiline = True
        Me.QuickPickExcludeText.Name = "QuickPickExcludeText"
        Me.QuickPickExcludeText.Size = New System.Drawing.Size(178, 109)
        Me.QuickPickExcludeText.TabIndex = 63
        Me.QuickPickExcludeText.WordWrap = False
        '
        'StaggerStartTimes
        '
        Me.StaggerStartTimes.AutoSize = True
        Me.StaggerStartTimes.Location = New System.Drawing.Point(288, 415)
        Me.StaggerStartTimes.Name = "StaggerStartTimes"
        Me.StaggerStartTimes.Size = New System.Drawing.Size(344, 17)
        Me.StaggerStartTimes.TabIndex = 62
        Me.StaggerStartTimes.Text = "Stagger conflicting event start times by 30 seconds in quick pick list"
        Me.StaggerStartTimes.UseVisualStyleBackColor = True
        '
        'SortSoccerFixturesByTime
        '
        Me.SortSoccerFixturesByTime.AutoSize = True
        Me.SortSoccerFixturesByTime.Location = New System.Drawing.Point(288, 285)
        Me.SortSoccerFixturesByTime.Name = "SortSoccerFixturesByTime"
        Me.SortSoccerFixturesByTime.Size = New System.Drawing.Size(162, 17)
        Me.SortSoccerFixturesByTime.TabIndex = 61
        Me.SortSoccerFixturesByTime.Text = "Sort Soccer Fixtures By Time"
        Me.SortSoccerFixturesByTime.UseVisualStyleBackColor = True
        '
        'ExcludeBelowTotal
        '
        Me.ExcludeBelowTotal.Location = New System.Drawing.Point(594, 114)
        Me.ExcludeBelowTotal.Name = "ExcludeBelowTotal"
        Me.ExcludeBelowTotal.Size = New System.Drawing.Size(100, 20)
        Me.ExcludeBelowTotal.TabIndex = 60
        '
        'ExcludeBelowMatchedLabel
        '
        Me.ExcludeBelowMatchedLabel.AutoSize = True
        Me.ExcludeBelowMatchedLabel.Location = New System.Drawing.Point(591, 98)
        Me.ExcludeBelowMatchedLabel.Name = "ExcludeBelowMatchedLabel"
        Me.ExcludeBelowMatchedLabel.Size = New System.Drawing.Size(217, 13)
        Me.ExcludeBelowMatchedLabel.TabIndex = 59
        Me.ExcludeBelowMatchedLabel.Text = "Exclude below total matched (0 = include all)"
        '
        'ExcludeGreyhoundPlaceMarkets
        '
        Me.ExcludeGreyhoundPlaceMarkets.AutoSize = True
        Me.ExcludeGreyhoundPlaceMarkets.Location = New System.Drawing.Point(514, 317)
        Me.ExcludeGreyhoundPlaceMarkets.Name = "ExcludeGreyhoundPlaceMarkets"
        Me.ExcludeGreyhoundPlaceMarkets.Size = New System.Drawing.Size(218, 17)
        Me.ExcludeGreyhoundPlaceMarkets.TabIndex = 58
        Me.ExcludeGreyhoundPlaceMarkets.Text = "Exclude greyhound racing place markets"
        Me.ExcludeGreyhoundPlaceMarkets.UseVisualStyleBackColor = True
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(591, 51)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(164, 13)
        Me.Label38.TabIndex = 57
        Me.Label38.Text = "(auto load options will be ignored)"
        '
        'RetainQuickPickList
        '
        Me.RetainQuickPickList.AutoSize = True
        Me.RetainQuickPickList.Location = New System.Drawing.Point(594, 31)
        Me.RetainQuickPickList.Name = "RetainQuickPickList"
        Me.RetainQuickPickList.Size = New System.Drawing.Size(124, 17)
        Me.RetainQuickPickList.TabIndex = 56
        Me.RetainQuickPickList.Text = "Retain quick pick list"
        Me.RetainQuickPickList.UseVisualStyleBackColor = True
        '
        'HiliteQuickPickOnMouseOver
        '
        Me.HiliteQuickPickOnMouseOver.AutoSize = True
        Me.HiliteQuickPickOnMouseOver.Location = New System.Drawing.Point(288, 381)
        Me.HiliteQuickPickOnMouseOver.Name = "HiliteQuickPickOnMouseOver"
        Me.HiliteQuickPickOnMouseOver.Size = New System.Drawing.Size(237, 17)
        Me.HiliteQuickPickOnMouseOver.TabIndex = 55
        Me.HiliteQuickPickOnMouseOver.Text = "Highlight quick pick selection on mouse over"
        Me.HiliteQuickPickOnMouseOver.UseVisualStyleBackColor = True
        '
        'PlaceBeforeWin
        '
        Me.PlaceBeforeWin.AutoSize = True
        Me.PlaceBeforeWin.Location = New System.Drawing.Point(288, 349)
        Me.PlaceBeforeWin.Name = "PlaceBeforeWin"
        Me.PlaceBeforeWin.Size = New System.Drawing.Size(292, 17)
        Me.PlaceBeforeWin.TabIndex = 54
        Me.PlaceBeforeWin.Text = "Show place markets before win markets in quick pick list"
        Me.PlaceBeforeWin.UseVisualStyleBackColor = True
        '
        'ExcludePlaceMarkets
        '
        Me.ExcludePlaceMarkets.AutoSize = True
        Me.ExcludePlaceMarkets.Location = New System.Drawing.Point(288, 317)
        Me.ExcludePlaceMarkets.Name = "ExcludePlaceMarkets"
        Me.ExcludePlaceMarkets.Size = New System.Drawing.Size(194, 17)
        Me.ExcludePlaceMarkets.TabIndex = 53
        Me.ExcludePlaceMarkets.Text = "Exclude horse racing place markets"
        Me.ExcludePlaceMarkets.UseVisualStyleBackColor = True
        '
        'HideTreeTimes
        '
        Me.HideTreeTimes.AutoSize = True
        Me.HideTreeTimes.Location = New System.Drawing.Point(288, 253)
        Me.HideTreeTimes.Name = "HideTreeTimes"
        Me.HideTreeTimes.Size = New System.Drawing.Size(291, 17)
        Me.HideTreeTimes.TabIndex = 52
        Me.HideTreeTimes.Text = "Hide times on tree (except Horse and Greyhound racing)"
        Me.HideTreeTimes.UseVisualStyleBackColor = True
        '
        'ShadedMarketTree
        '
        Me.ShadedMarketTree.AutoSize = True
        Me.ShadedMarketTree.Location = New System.Drawing.Point(288, 221)
        Me.ShadedMarketTree.Name = "ShadedMarketTree"
        Me.ShadedMarketTree.Size = New System.Drawing.Size(119, 17)
        Me.ShadedMarketTree.TabIndex = 51
        Me.ShadedMarketTree.Text = "Shaded market tree"
        Me.ShadedMarketTree.UseVisualStyleBackColor = True
        '
        'AutoLoadOnNewPage
        '
        Me.AutoLoadOnNewPage.AutoSize = True
        Me.AutoLoadOnNewPage.Location = New System.Drawing.Point(288, 158)
        Me.AutoLoadOnNewPage.Name = "AutoLoadOnNewPage"
        Me.AutoLoadOnNewPage.Size = New System.Drawing.Size(253, 17)
        Me.AutoLoadOnNewPage.TabIndex = 49
        Me.AutoLoadOnNewPage.Text = "Auto load quick pick when new tab page added"
        Me.AutoLoadOnNewPage.UseVisualStyleBackColor = True
        '
        'WinAndPlaceCheckBox
        '
        Me.WinAndPlaceCheckBox.AutoSize = True
        Me.WinAndPlaceCheckBox.Location = New System.Drawing.Point(288, 126)
        Me.WinAndPlaceCheckBox.Name = "WinAndPlaceCheckBox"
        Me.WinAndPlaceCheckBox.Size = New System.Drawing.Size(155, 17)
        Me.WinAndPlaceCheckBox.TabIndex = 48
        Me.WinAndPlaceCheckBox.Text = "Load win and place in pairs"
        Me.WinAndPlaceCheckBox.UseVisualStyleBackColor = True
        '
        'AutoLoadMarketsList
        '
        Me.AutoLoadMarketsList.CheckOnClick = True
        Me.AutoLoadMarketsList.FormattingEnabled = True
        Me.AutoLoadMarketsList.Items.AddRange(New Object() {"All UK Win (Horse Racing)", "All UK Place (Horse Racing)", "All IRE Win (Horse Racing)", "All IRE Place (Horse Racing)", "All US Win (Horse Racing)", "All US 3 TBP (Horse Racing)", "All US 2 TBP (Horse Racing)", "All AUS Win (Horse Racing)", "All AUS Place (Horse Racing)", "All AUS Win Gallops (Horse Racing)", "All AUS Win Harness (Horse Racing)", "All AUS Place Gallops (Horse Racing)", "All AUS Place Harness (Horse Racing)", "All NZL Win (Horse Racing)", "All NZL Place (Horse Racing)", "All NZL Win Gallops (Horse Racing)", "All NZL Win Harness (Horse Racing)", "All RSA Win (Horse Racing)", "All RSA Place (Horse Racing)", "All UAE Win (Horse Racing)", "All UAE Place (Horse Racing)", "All FRA Win (Horse Racing)", "All FRA Place (Horse Racing)", "All GER Win (Horse Racing)", "All GER Place (Horse Racing)", "All SWE Win (Horse Racing)", "All SWE Place (Horse Racing)", "All SIN Win (Horse Racing)", "All SIN Place (Horse Racing)", "All UK Win (Greyhounds)", "All UK Place (Greyhounds)", "All UK Win (Greyhounds Morning)", "All UK Win (Greyhounds Afternoon)", "All UK Win (Greyhounds BAGS)", "All UK Win (Greyhounds Evening)", "All UK Win (Greyhounds Televised)", "All AUS Win (Greyhounds)", "All AUS Place (Greyhounds)", "All NZ Win (Greyhounds)", "All NZ Place (Greyhounds)", "All UK Forecast (Greyhounds)", "All in play soccer match odds", "All in play soccer correct score", "All in play soccer over/under 2.5 goals", "All in play tennis match odds", "All in play tennis match odds (scores available)", "All in play MLB Baseball match odds"})
        Me.AutoLoadMarketsList.Location = New System.Drawing.Point(15, 31)
        Me.AutoLoadMarketsList.Name = "AutoLoadMarketsList"
        Me.AutoLoadMarketsList.Size = New System.Drawing.Size(245, 319)
        Me.AutoLoadMarketsList.TabIndex = 47
        '
        'OnlyToday
        '
        Me.OnlyToday.AutoSize = True
        Me.OnlyToday.Location = New System.Drawing.Point(288, 94)
        Me.OnlyToday.Name = "OnlyToday"
        Me.OnlyToday.Size = New System.Drawing.Size(163, 17)
        Me.OnlyToday.TabIndex = 46
        Me.OnlyToday.Text = "Only load today's events plus"
        Me.OnlyToday.UseVisualStyleBackColor = True
        '
        'quickPickAboveMarketsTreeCB
        '
        Me.quickPickAboveMarketsTreeCB.Location = New System.Drawing.Point(288, 54)
        Me.quickPickAboveMarketsTreeCB.Name = "quickPickAboveMarketsTreeCB"
        Me.quickPickAboveMarketsTreeCB.Size = New System.Drawing.Size(222, 34)
        Me.quickPickAboveMarketsTreeCB.TabIndex = 45
        Me.quickPickAboveMarketsTreeCB.Text = "Show quick pick list above markets tree"
        Me.quickPickAboveMarketsTreeCB.UseVisualStyleBackColor = True
        '
        'LoadSepVenuesCB
        '
        Me.LoadSepVenuesCB.AutoSize = True
        Me.LoadSepVenuesCB.Location = New System.Drawing.Point(288, 31)
        Me.LoadSepVenuesCB.Name = "LoadSepVenuesCB"
        Me.LoadSepVenuesCB.Size = New System.Drawing.Size(234, 17)
        Me.LoadSepVenuesCB.TabIndex = 44
        Me.LoadSepVenuesCB.Text = "Load different venues in separate tab pages"
        Me.LoadSepVenuesCB.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(12, 14)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(183, 13)
        Me.Label13.TabIndex = 42
        Me.Label13.Text = "Auto load quick pick on program start"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.comPort)
        Me.TabPage4.Controls.Add(Me.Label28)
        Me.TabPage4.Controls.Add(Me.comIPAddressTB)
        Me.TabPage4.Controls.Add(Me.Label12)
        Me.TabPage4.Controls.Add(Me.COMServerEnabledCB)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(887, 465)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "COM server"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'comPort
        '
        Me.comPort.Location = New System.Drawing.Point(40, 55)
        Me.comPort.Name = "comPort"
        Me.comPort.Size = New System.Drawing.Size(60, 20)
        Me.comPort.TabIndex = 7
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(7, 58)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(26, 13)
        Me.Label28.TabIndex = 6
        Me.Label28.Text = "Port"
        '
        'comIPAddressTB
        '
        Me.comIPAddressTB.Location = New System.Drawing.Point(190, 103)
        Me.comIPAddressTB.Name = "comIPAddressTB"
        Me.comIPAddressTB.Size = New System.Drawing.Size(151, 20)
        Me.comIPAddressTB.TabIndex = 5
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 106)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(178, 13)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "Accept connections from IP address"
        '
        'COMServerEnabledCB
        '
        Me.COMServerEnabledCB.AutoSize = True
        Me.COMServerEnabledCB.Location = New System.Drawing.Point(10, 16)
        Me.COMServerEnabledCB.Name = "COMServerEnabledCB"
        Me.COMServerEnabledCB.Size = New System.Drawing.Size(65, 17)
        Me.COMServerEnabledCB.TabIndex = 3
        Me.COMServerEnabledCB.Text = "Enabled"
        Me.COMServerEnabledCB.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.ShowSelecToolTipCB)
        Me.TabPage5.Controls.Add(Me.LadderHighlightAllOffersCB)
        Me.TabPage5.Controls.Add(Me.LadderWhiteBackgroundNoOffersCB)
        Me.TabPage5.Controls.Add(Me.DisplaySaddleClothLadder)
        Me.TabPage5.Controls.Add(Me.HiliteCrossover)
        Me.TabPage5.Controls.Add(Me.LadderDepth)
        Me.TabPage5.Controls.Add(Me.Label56)
        Me.TabPage5.Controls.Add(Me.LadderLastPriceMatchedChartWidth)
        Me.TabPage5.Controls.Add(Me.Label55)
        Me.TabPage5.Controls.Add(Me.Highlight60SecsTradedVolLabel)
        Me.TabPage5.Controls.Add(Me.Highlight60SecsTradedVolValue)
        Me.TabPage5.Controls.Add(Me.Highlight60SecsTradedVolCB)
        Me.TabPage5.Controls.Add(Me.TradedVolNextToLastPriceMatched)
        Me.TabPage5.Controls.Add(Me.LevelProfitChartInLevelProfitColumn)
        Me.TabPage5.Controls.Add(Me.TradedVolRatioOfLargestAmount)
        Me.TabPage5.Controls.Add(Me.DisplayStallDrawLadder)
        Me.TabPage5.Controls.Add(Me.LadderDisplayStakeChangingOdds)
        Me.TabPage5.Controls.Add(Me.LadderPopUpMinimiseWithMainWindow)
        Me.TabPage5.Controls.Add(Me.SingleClickRedCursorLadder)
        Me.TabPage5.Controls.Add(Me.LadderRightClickConditionalBet)
        Me.TabPage5.Controls.Add(Me.LadderDisplayJockey)
        Me.TabPage5.Controls.Add(Me.AutoCentre)
        Me.TabPage5.Controls.Add(Me.ThrottleLimitAdjust)
        Me.TabPage5.Controls.Add(Me.CancelBetsOnLevelProfitLadder)
        Me.TabPage5.Controls.Add(Me.NrLadders)
        Me.TabPage5.Controls.Add(Me.Label32)
        Me.TabPage5.Controls.Add(Me.PriceMoveChart)
        Me.TabPage5.Controls.Add(Me.ReverseLadder)
        Me.TabPage5.Controls.Add(Me.GroupBox1)
        Me.TabPage5.Controls.Add(Me.AutoSelectFirstPresetStake)
        Me.TabPage5.Controls.Add(Me.LadderFontSize)
        Me.TabPage5.Controls.Add(Me.Label27)
        Me.TabPage5.Controls.Add(Me.FontButton)
        Me.TabPage5.Controls.Add(Me.Label26)
        Me.TabPage5.Controls.Add(Me.LadderRowHeight)
        Me.TabPage5.Controls.Add(Me.Label25)
        Me.TabPage5.Controls.Add(Me.IncludeBelowMinInMarketDepth)
        Me.TabPage5.Controls.Add(Me.ShowGreyhoundInfo)
        Me.TabPage5.Controls.Add(Me.ShowBelowMin)
        Me.TabPage5.Controls.Add(Me.CentreLadderAtOddsByDefault)
        Me.TabPage5.Controls.Add(Me.CentreLadderAt)
        Me.TabPage5.Controls.Add(Me.Label23)
        Me.TabPage5.Controls.Add(Me.ShowSilksOnLadder)
        Me.TabPage5.Controls.Add(Me.DefaultLadderChart)
        Me.TabPage5.Controls.Add(Me.Label22)
        Me.TabPage5.Controls.Add(Me.displayLevelProfitColumn)
        Me.TabPage5.Controls.Add(Me.DisplayGraph)
        Me.TabPage5.Controls.Add(Me.CompressedLadder)
        Me.TabPage5.Controls.Add(Me.IncludeTradedVolumeCB)
        Me.TabPage5.Controls.Add(Me.IncludeMarketDepthCB)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(887, 465)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Ladder interface"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'ShowSelecToolTipCB
        '
        Me.ShowSelecToolTipCB.AutoSize = True
        Me.ShowSelecToolTipCB.Location = New System.Drawing.Point(10, 343)
        Me.ShowSelecToolTipCB.Name = "ShowSelecToolTipCB"
        Me.ShowSelecToolTipCB.Size = New System.Drawing.Size(129, 17)
        Me.ShowSelecToolTipCB.TabIndex = 93
        Me.ShowSelecToolTipCB.Text = "Show selection tooltip"
        Me.ShowSelecToolTipCB.UseVisualStyleBackColor = True
        '
        'LadderHighlightAllOffersCB
        '
        Me.LadderHighlightAllOffersCB.AutoSize = True
        Me.LadderHighlightAllOffersCB.Location = New System.Drawing.Point(537, 389)
        Me.LadderHighlightAllOffersCB.Name = "LadderHighlightAllOffersCB"
        Me.LadderHighlightAllOffersCB.Size = New System.Drawing.Size(109, 17)
        Me.LadderHighlightAllOffersCB.TabIndex = 92
        Me.LadderHighlightAllOffersCB.Text = "Highlight all offers"
        Me.LadderHighlightAllOffersCB.UseVisualStyleBackColor = True
        '
        'LadderWhiteBackgroundNoOffersCB
        '
        Me.LadderWhiteBackgroundNoOffersCB.AutoSize = True
        Me.LadderWhiteBackgroundNoOffersCB.Location = New System.Drawing.Point(537, 366)
        Me.LadderWhiteBackgroundNoOffersCB.Name = "LadderWhiteBackgroundNoOffersCB"
        Me.LadderWhiteBackgroundNoOffersCB.Size = New System.Drawing.Size(190, 17)
        Me.LadderWhiteBackgroundNoOffersCB.TabIndex = 91
        Me.LadderWhiteBackgroundNoOffersCB.Text = "White background where no offers"
        Me.LadderWhiteBackgroundNoOffersCB.UseVisualStyleBackColor = True
        '
        'DisplaySaddleClothLadder
        '
        Me.DisplaySaddleClothLadder.AutoSize = True
        Me.DisplaySaddleClothLadder.Location = New System.Drawing.Point(130, 102)
        Me.DisplaySaddleClothLadder.Name = "DisplaySaddleClothLadder"
        Me.DisplaySaddleClothLadder.Size = New System.Drawing.Size(120, 17)
        Me.DisplaySaddleClothLadder.TabIndex = 90
        Me.DisplaySaddleClothLadder.Text = "Display saddle cloth"
        Me.DisplaySaddleClothLadder.UseVisualStyleBackColor = True
        '
        'HiliteCrossover
        '
        Me.HiliteCrossover.AutoSize = True
        Me.HiliteCrossover.Location = New System.Drawing.Point(10, 323)
        Me.HiliteCrossover.Name = "HiliteCrossover"
        Me.HiliteCrossover.Size = New System.Drawing.Size(150, 17)
        Me.HiliteCrossover.TabIndex = 89
        Me.HiliteCrossover.Text = "Highlight Cross Over Odds"
        Me.HiliteCrossover.UseVisualStyleBackColor = True
        '
        'LadderDepth
        '
        Me.LadderDepth.Location = New System.Drawing.Point(633, 44)
        Me.LadderDepth.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.LadderDepth.Minimum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.LadderDepth.Name = "LadderDepth"
        Me.LadderDepth.Size = New System.Drawing.Size(46, 20)
        Me.LadderDepth.TabIndex = 88
        Me.LadderDepth.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(529, 51)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(66, 13)
        Me.Label56.TabIndex = 87
        Me.Label56.Text = "Prices depth"
        '
        'LadderLastPriceMatchedChartWidth
        '
        Me.LadderLastPriceMatchedChartWidth.Location = New System.Drawing.Point(230, 155)
        Me.LadderLastPriceMatchedChartWidth.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.LadderLastPriceMatchedChartWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.LadderLastPriceMatchedChartWidth.Name = "LadderLastPriceMatchedChartWidth"
        Me.LadderLastPriceMatchedChartWidth.Size = New System.Drawing.Size(40, 20)
        Me.LadderLastPriceMatchedChartWidth.TabIndex = 86
        Me.LadderLastPriceMatchedChartWidth.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(192, 157)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(35, 13)
        Me.Label55.TabIndex = 85
        Me.Label55.Text = "Width"
        '
        'Highlight60SecsTradedVolLabel
        '
        Me.Highlight60SecsTradedVolLabel.AutoSize = True
        Me.Highlight60SecsTradedVolLabel.Location = New System.Drawing.Point(438, 301)
        Me.Highlight60SecsTradedVolLabel.Name = "Highlight60SecsTradedVolLabel"
        Me.Highlight60SecsTradedVolLabel.Size = New System.Drawing.Size(47, 13)
        Me.Highlight60SecsTradedVolLabel.TabIndex = 84
        Me.Highlight60SecsTradedVolLabel.Text = "seconds"
        '
        'Highlight60SecsTradedVolValue
        '
        Me.Highlight60SecsTradedVolValue.Location = New System.Drawing.Point(383, 299)
        Me.Highlight60SecsTradedVolValue.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.Highlight60SecsTradedVolValue.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Highlight60SecsTradedVolValue.Name = "Highlight60SecsTradedVolValue"
        Me.Highlight60SecsTradedVolValue.Size = New System.Drawing.Size(49, 20)
        Me.Highlight60SecsTradedVolValue.TabIndex = 83
        Me.Highlight60SecsTradedVolValue.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'Highlight60SecsTradedVolCB
        '
        Me.Highlight60SecsTradedVolCB.AutoSize = True
        Me.Highlight60SecsTradedVolCB.Location = New System.Drawing.Point(301, 300)
        Me.Highlight60SecsTradedVolCB.Name = "Highlight60SecsTradedVolCB"
        Me.Highlight60SecsTradedVolCB.Size = New System.Drawing.Size(86, 17)
        Me.Highlight60SecsTradedVolCB.TabIndex = 82
        Me.Highlight60SecsTradedVolCB.Text = "Highlight last"
        Me.Highlight60SecsTradedVolCB.UseVisualStyleBackColor = True
        '
        'TradedVolNextToLastPriceMatched
        '
        Me.TradedVolNextToLastPriceMatched.AutoSize = True
        Me.TradedVolNextToLastPriceMatched.Location = New System.Drawing.Point(170, 33)
        Me.TradedVolNextToLastPriceMatched.Name = "TradedVolNextToLastPriceMatched"
        Me.TradedVolNextToLastPriceMatched.Size = New System.Drawing.Size(174, 17)
        Me.TradedVolNextToLastPriceMatched.TabIndex = 81
        Me.TradedVolNextToLastPriceMatched.Text = "next to last price matched chart"
        Me.TradedVolNextToLastPriceMatched.UseVisualStyleBackColor = True
        '
        'LevelProfitChartInLevelProfitColumn
        '
        Me.LevelProfitChartInLevelProfitColumn.AutoSize = True
        Me.LevelProfitChartInLevelProfitColumn.Location = New System.Drawing.Point(281, 156)
        Me.LevelProfitChartInLevelProfitColumn.Name = "LevelProfitChartInLevelProfitColumn"
        Me.LevelProfitChartInLevelProfitColumn.Size = New System.Drawing.Size(159, 17)
        Me.LevelProfitChartInLevelProfitColumn.TabIndex = 80
        Me.LevelProfitChartInLevelProfitColumn.Text = "Display in level profit column"
        Me.LevelProfitChartInLevelProfitColumn.UseVisualStyleBackColor = True
        '
        'TradedVolRatioOfLargestAmount
        '
        Me.TradedVolRatioOfLargestAmount.AutoSize = True
        Me.TradedVolRatioOfLargestAmount.Location = New System.Drawing.Point(10, 300)
        Me.TradedVolRatioOfLargestAmount.Name = "TradedVolRatioOfLargestAmount"
        Me.TradedVolRatioOfLargestAmount.Size = New System.Drawing.Size(282, 17)
        Me.TradedVolRatioOfLargestAmount.TabIndex = 79
        Me.TradedVolRatioOfLargestAmount.Text = "Show Traded Volume as ratio of largest traded amount"
        Me.TradedVolRatioOfLargestAmount.UseVisualStyleBackColor = True
        '
        'DisplayStallDrawLadder
        '
        Me.DisplayStallDrawLadder.AutoSize = True
        Me.DisplayStallDrawLadder.Location = New System.Drawing.Point(281, 102)
        Me.DisplayStallDrawLadder.Name = "DisplayStallDrawLadder"
        Me.DisplayStallDrawLadder.Size = New System.Drawing.Size(107, 17)
        Me.DisplayStallDrawLadder.TabIndex = 78
        Me.DisplayStallDrawLadder.Text = "Display stall draw"
        Me.DisplayStallDrawLadder.UseVisualStyleBackColor = True
        '
        'LadderDisplayStakeChangingOdds
        '
        Me.LadderDisplayStakeChangingOdds.AutoSize = True
        Me.LadderDisplayStakeChangingOdds.Location = New System.Drawing.Point(10, 282)
        Me.LadderDisplayStakeChangingOdds.Name = "LadderDisplayStakeChangingOdds"
        Me.LadderDisplayStakeChangingOdds.Size = New System.Drawing.Size(239, 17)
        Me.LadderDisplayStakeChangingOdds.TabIndex = 77
        Me.LadderDisplayStakeChangingOdds.Text = "Display stake when dragging to change odds"
        Me.LadderDisplayStakeChangingOdds.UseVisualStyleBackColor = True
        '
        'LadderPopUpMinimiseWithMainWindow
        '
        Me.LadderPopUpMinimiseWithMainWindow.AutoSize = True
        Me.LadderPopUpMinimiseWithMainWindow.Location = New System.Drawing.Point(537, 304)
        Me.LadderPopUpMinimiseWithMainWindow.Name = "LadderPopUpMinimiseWithMainWindow"
        Me.LadderPopUpMinimiseWithMainWindow.Size = New System.Drawing.Size(222, 17)
        Me.LadderPopUpMinimiseWithMainWindow.TabIndex = 76
        Me.LadderPopUpMinimiseWithMainWindow.Text = "Popup ladder minimises with main window"
        Me.LadderPopUpMinimiseWithMainWindow.UseVisualStyleBackColor = True
        '
        'SingleClickRedCursorLadder
        '
        Me.SingleClickRedCursorLadder.AutoSize = True
        Me.SingleClickRedCursorLadder.Location = New System.Drawing.Point(10, 264)
        Me.SingleClickRedCursorLadder.Name = "SingleClickRedCursorLadder"
        Me.SingleClickRedCursorLadder.Size = New System.Drawing.Size(137, 17)
        Me.SingleClickRedCursorLadder.TabIndex = 75
        Me.SingleClickRedCursorLadder.Text = "Single Click Red Cursor"
        Me.SingleClickRedCursorLadder.UseVisualStyleBackColor = True
        '
        'LadderRightClickConditionalBet
        '
        Me.LadderRightClickConditionalBet.AutoSize = True
        Me.LadderRightClickConditionalBet.Location = New System.Drawing.Point(10, 246)
        Me.LadderRightClickConditionalBet.Name = "LadderRightClickConditionalBet"
        Me.LadderRightClickConditionalBet.Size = New System.Drawing.Size(179, 17)
        Me.LadderRightClickConditionalBet.TabIndex = 66
        Me.LadderRightClickConditionalBet.Text = "Enable right click conditional bet"
        Me.LadderRightClickConditionalBet.UseVisualStyleBackColor = True
        '
        'LadderDisplayJockey
        '
        Me.LadderDisplayJockey.AutoSize = True
        Me.LadderDisplayJockey.Location = New System.Drawing.Point(10, 119)
        Me.LadderDisplayJockey.Name = "LadderDisplayJockey"
        Me.LadderDisplayJockey.Size = New System.Drawing.Size(135, 17)
        Me.LadderDisplayJockey.TabIndex = 65
        Me.LadderDisplayJockey.Text = "Display jockey && trainer"
        Me.LadderDisplayJockey.UseVisualStyleBackColor = True
        '
        'AutoCentre
        '
        Me.AutoCentre.AutoSize = True
        Me.AutoCentre.Location = New System.Drawing.Point(10, 228)
        Me.AutoCentre.Name = "AutoCentre"
        Me.AutoCentre.Size = New System.Drawing.Size(81, 17)
        Me.AutoCentre.TabIndex = 64
        Me.AutoCentre.Text = "Auto centre"
        Me.AutoCentre.UseVisualStyleBackColor = True
        '
        'ThrottleLimitAdjust
        '
        Me.ThrottleLimitAdjust.AutoSize = True
        Me.ThrottleLimitAdjust.Location = New System.Drawing.Point(10, 210)
        Me.ThrottleLimitAdjust.Name = "ThrottleLimitAdjust"
        Me.ThrottleLimitAdjust.Size = New System.Drawing.Size(148, 17)
        Me.ThrottleLimitAdjust.TabIndex = 63
        Me.ThrottleLimitAdjust.Text = "Show throttle limit adjuster"
        Me.ThrottleLimitAdjust.UseVisualStyleBackColor = True
        '
        'CancelBetsOnLevelProfitLadder
        '
        Me.CancelBetsOnLevelProfitLadder.AutoSize = True
        Me.CancelBetsOnLevelProfitLadder.Location = New System.Drawing.Point(10, 192)
        Me.CancelBetsOnLevelProfitLadder.Name = "CancelBetsOnLevelProfitLadder"
        Me.CancelBetsOnLevelProfitLadder.Size = New System.Drawing.Size(148, 17)
        Me.CancelBetsOnLevelProfitLadder.TabIndex = 62
        Me.CancelBetsOnLevelProfitLadder.Text = "Cancel bets on level profit"
        Me.CancelBetsOnLevelProfitLadder.UseVisualStyleBackColor = True
        '
        'NrLadders
        '
        Me.NrLadders.Location = New System.Drawing.Point(633, 9)
        Me.NrLadders.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.NrLadders.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NrLadders.Name = "NrLadders"
        Me.NrLadders.Size = New System.Drawing.Size(46, 20)
        Me.NrLadders.TabIndex = 36
        Me.NrLadders.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(529, 16)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(67, 13)
        Me.Label32.TabIndex = 35
        Me.Label32.Text = "Nr of ladders"
        '
        'PriceMoveChart
        '
        Me.PriceMoveChart.AutoSize = True
        Me.PriceMoveChart.Location = New System.Drawing.Point(10, 156)
        Me.PriceMoveChart.Name = "PriceMoveChart"
        Me.PriceMoveChart.Size = New System.Drawing.Size(176, 17)
        Me.PriceMoveChart.TabIndex = 34
        Me.PriceMoveChart.Text = "Display last price matched chart"
        Me.PriceMoveChart.UseVisualStyleBackColor = True
        '
        'ReverseLadder
        '
        Me.ReverseLadder.AutoSize = True
        Me.ReverseLadder.Location = New System.Drawing.Point(10, 138)
        Me.ReverseLadder.Name = "ReverseLadder"
        Me.ReverseLadder.Size = New System.Drawing.Size(98, 17)
        Me.ReverseLadder.TabIndex = 33
        Me.ReverseLadder.Text = "Reverse ladder"
        Me.ReverseLadder.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.StopLossOffset)
        Me.GroupBox1.Controls.Add(Me.Label29)
        Me.GroupBox1.Location = New System.Drawing.Point(532, 144)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(200, 53)
        Me.GroupBox1.TabIndex = 32
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Right click stop loss"
        '
        'StopLossOffset
        '
        Me.StopLossOffset.Location = New System.Drawing.Point(47, 22)
        Me.StopLossOffset.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.StopLossOffset.Name = "StopLossOffset"
        Me.StopLossOffset.Size = New System.Drawing.Size(58, 20)
        Me.StopLossOffset.TabIndex = 1
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(6, 24)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(35, 13)
        Me.Label29.TabIndex = 0
        Me.Label29.Text = "Offset"
        '
        'AutoSelectFirstPresetStake
        '
        Me.AutoSelectFirstPresetStake.AutoSize = True
        Me.AutoSelectFirstPresetStake.Location = New System.Drawing.Point(10, 174)
        Me.AutoSelectFirstPresetStake.Name = "AutoSelectFirstPresetStake"
        Me.AutoSelectFirstPresetStake.Size = New System.Drawing.Size(159, 17)
        Me.AutoSelectFirstPresetStake.TabIndex = 31
        Me.AutoSelectFirstPresetStake.Text = "Auto select first preset stake"
        Me.AutoSelectFirstPresetStake.UseVisualStyleBackColor = True
        '
        'LadderFontSize
        '
        Me.LadderFontSize.Location = New System.Drawing.Point(568, 271)
        Me.LadderFontSize.Name = "LadderFontSize"
        Me.LadderFontSize.Size = New System.Drawing.Size(62, 20)
        Me.LadderFontSize.TabIndex = 30
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(534, 274)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(27, 13)
        Me.Label27.TabIndex = 29
        Me.Label27.Text = "Size"
        '
        'FontButton
        '
        Me.FontButton.Location = New System.Drawing.Point(568, 247)
        Me.FontButton.Name = "FontButton"
        Me.FontButton.Size = New System.Drawing.Size(127, 23)
        Me.FontButton.TabIndex = 28
        Me.FontButton.Text = "Courier"
        Me.FontButton.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(534, 251)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(28, 13)
        Me.Label26.TabIndex = 27
        Me.Label26.Text = "Font"
        '
        'LadderRowHeight
        '
        Me.LadderRowHeight.Location = New System.Drawing.Point(633, 215)
        Me.LadderRowHeight.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.LadderRowHeight.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.LadderRowHeight.Name = "LadderRowHeight"
        Me.LadderRowHeight.Size = New System.Drawing.Size(62, 20)
        Me.LadderRowHeight.TabIndex = 26
        Me.LadderRowHeight.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(534, 220)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(96, 13)
        Me.Label25.TabIndex = 25
        Me.Label25.Text = "Row height (pixels)"
        '
        'IncludeBelowMinInMarketDepth
        '
        Me.IncludeBelowMinInMarketDepth.AutoSize = True
        Me.IncludeBelowMinInMarketDepth.Location = New System.Drawing.Point(10, 412)
        Me.IncludeBelowMinInMarketDepth.Name = "IncludeBelowMinInMarketDepth"
        Me.IncludeBelowMinInMarketDepth.Size = New System.Drawing.Size(240, 17)
        Me.IncludeBelowMinInMarketDepth.TabIndex = 24
        Me.IncludeBelowMinInMarketDepth.Text = "Include below minimum stake in market depth"
        Me.IncludeBelowMinInMarketDepth.UseVisualStyleBackColor = True
        Me.IncludeBelowMinInMarketDepth.Visible = False
        '
        'ShowGreyhoundInfo
        '
        Me.ShowGreyhoundInfo.AutoSize = True
        Me.ShowGreyhoundInfo.Location = New System.Drawing.Point(10, 389)
        Me.ShowGreyhoundInfo.Name = "ShowGreyhoundInfo"
        Me.ShowGreyhoundInfo.Size = New System.Drawing.Size(128, 17)
        Me.ShowGreyhoundInfo.TabIndex = 23
        Me.ShowGreyhoundInfo.Text = "Show Greyhound info"
        Me.ShowGreyhoundInfo.UseVisualStyleBackColor = True
        Me.ShowGreyhoundInfo.Visible = False
        '
        'ShowBelowMin
        '
        Me.ShowBelowMin.AutoSize = True
        Me.ShowBelowMin.Location = New System.Drawing.Point(10, 366)
        Me.ShowBelowMin.Name = "ShowBelowMin"
        Me.ShowBelowMin.Size = New System.Drawing.Size(161, 17)
        Me.ShowBelowMin.TabIndex = 22
        Me.ShowBelowMin.Text = "Show below minimum stakes"
        Me.ShowBelowMin.UseVisualStyleBackColor = True
        Me.ShowBelowMin.Visible = False
        '
        'CentreLadderAtOddsByDefault
        '
        Me.CentreLadderAtOddsByDefault.AutoSize = True
        Me.CentreLadderAtOddsByDefault.Location = New System.Drawing.Point(712, 85)
        Me.CentreLadderAtOddsByDefault.Name = "CentreLadderAtOddsByDefault"
        Me.CentreLadderAtOddsByDefault.Size = New System.Drawing.Size(73, 17)
        Me.CentreLadderAtOddsByDefault.TabIndex = 21
        Me.CentreLadderAtOddsByDefault.Text = "By default"
        Me.CentreLadderAtOddsByDefault.UseVisualStyleBackColor = True
        '
        'CentreLadderAt
        '
        Me.CentreLadderAt.Location = New System.Drawing.Point(645, 82)
        Me.CentreLadderAt.Name = "CentreLadderAt"
        Me.CentreLadderAt.Size = New System.Drawing.Size(61, 20)
        Me.CentreLadderAt.TabIndex = 20
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(529, 85)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(110, 13)
        Me.Label23.TabIndex = 19
        Me.Label23.Text = "Centre ladder @ odds"
        '
        'ShowSilksOnLadder
        '
        Me.ShowSilksOnLadder.AutoSize = True
        Me.ShowSilksOnLadder.Location = New System.Drawing.Point(10, 102)
        Me.ShowSilksOnLadder.Name = "ShowSilksOnLadder"
        Me.ShowSilksOnLadder.Size = New System.Drawing.Size(76, 17)
        Me.ShowSilksOnLadder.TabIndex = 18
        Me.ShowSilksOnLadder.Text = "Show silks"
        Me.ShowSilksOnLadder.UseVisualStyleBackColor = True
        '
        'DefaultLadderChart
        '
        Me.DefaultLadderChart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DefaultLadderChart.FormattingEnabled = True
        Me.DefaultLadderChart.Items.AddRange(New Object() {"Betfair Chart", "Last Price Matched", "Candlestick", "OHLC"})
        Me.DefaultLadderChart.Location = New System.Drawing.Point(623, 108)
        Me.DefaultLadderChart.Name = "DefaultLadderChart"
        Me.DefaultLadderChart.Size = New System.Drawing.Size(216, 21)
        Me.DefaultLadderChart.TabIndex = 17
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(529, 111)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(91, 13)
        Me.Label22.TabIndex = 16
        Me.Label22.Text = "Default chart type"
        '
        'displayLevelProfitColumn
        '
        Me.displayLevelProfitColumn.AutoSize = True
        Me.displayLevelProfitColumn.Location = New System.Drawing.Point(10, 85)
        Me.displayLevelProfitColumn.Name = "displayLevelProfitColumn"
        Me.displayLevelProfitColumn.Size = New System.Drawing.Size(130, 17)
        Me.displayLevelProfitColumn.TabIndex = 15
        Me.displayLevelProfitColumn.Text = "Display level profit col'"
        Me.displayLevelProfitColumn.UseVisualStyleBackColor = True
        '
        'DisplayGraph
        '
        Me.DisplayGraph.AutoSize = True
        Me.DisplayGraph.Location = New System.Drawing.Point(10, 68)
        Me.DisplayGraph.Name = "DisplayGraph"
        Me.DisplayGraph.Size = New System.Drawing.Size(87, 17)
        Me.DisplayGraph.TabIndex = 14
        Me.DisplayGraph.Text = "Display chart"
        Me.DisplayGraph.UseVisualStyleBackColor = True
        '
        'CompressedLadder
        '
        Me.CompressedLadder.AutoSize = True
        Me.CompressedLadder.Location = New System.Drawing.Point(10, 51)
        Me.CompressedLadder.Name = "CompressedLadder"
        Me.CompressedLadder.Size = New System.Drawing.Size(116, 17)
        Me.CompressedLadder.TabIndex = 13
        Me.CompressedLadder.Text = "Compressed ladder"
        Me.CompressedLadder.UseVisualStyleBackColor = True
        '
        'IncludeTradedVolumeCB
        '
        Me.IncludeTradedVolumeCB.AutoSize = True
        Me.IncludeTradedVolumeCB.Location = New System.Drawing.Point(10, 33)
        Me.IncludeTradedVolumeCB.Name = "IncludeTradedVolumeCB"
        Me.IncludeTradedVolumeCB.Size = New System.Drawing.Size(131, 17)
        Me.IncludeTradedVolumeCB.TabIndex = 9
        Me.IncludeTradedVolumeCB.Text = "Include traded volume"
        Me.IncludeTradedVolumeCB.UseVisualStyleBackColor = True
        '
        'IncludeMarketDepthCB
        '
        Me.IncludeMarketDepthCB.AutoSize = True
        Me.IncludeMarketDepthCB.Location = New System.Drawing.Point(10, 16)
        Me.IncludeMarketDepthCB.Name = "IncludeMarketDepthCB"
        Me.IncludeMarketDepthCB.Size = New System.Drawing.Size(142, 17)
        Me.IncludeMarketDepthCB.TabIndex = 8
        Me.IncludeMarketDepthCB.Text = "Include full market depth"
        Me.IncludeMarketDepthCB.UseVisualStyleBackColor = True
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.GroupBox10)
        Me.TabPage6.Controls.Add(Me.ThrottleWarningLabel)
        Me.TabPage6.Controls.Add(Me.SecondsBeforeRefreshChange)
        Me.TabPage6.Controls.Add(Me.Label48)
        Me.TabPage6.Controls.Add(Me.RefreshRateBeforeStart)
        Me.TabPage6.Controls.Add(Me.Label47)
        Me.TabPage6.Controls.Add(Me.SeparateRefreshBeforeStart)
        Me.TabPage6.Controls.Add(Me.Label15)
        Me.TabPage6.Controls.Add(Me.Label14)
        Me.TabPage6.Controls.Add(Me.ThrottleLimitUpDown)
        Me.TabPage6.Controls.Add(Me.ThrottleReqCB)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(887, 465)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "Throttling"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.Label59)
        Me.GroupBox10.Controls.Add(Me.Label58)
        Me.GroupBox10.Controls.Add(Me.StreamConflationMs)
        Me.GroupBox10.Location = New System.Drawing.Point(9, 280)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(830, 148)
        Me.GroupBox10.TabIndex = 52
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Streaming API"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(191, 62)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(276, 13)
        Me.Label59.TabIndex = 47
        Me.Label59.Text = "(Delays streamed data. Multiple updates are aggregated.)"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(6, 62)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(70, 13)
        Me.Label58.TabIndex = 46
        Me.Label58.Text = "Conflation ms"
        '
        'StreamConflationMs
        '
        Me.StreamConflationMs.Location = New System.Drawing.Point(82, 60)
        Me.StreamConflationMs.Maximum = New Decimal(New Integer() {60000, 0, 0, 0})
        Me.StreamConflationMs.Name = "StreamConflationMs"
        Me.StreamConflationMs.Size = New System.Drawing.Size(103, 20)
        Me.StreamConflationMs.TabIndex = 45
        '
        'ThrottleWarningLabel
        '
        Me.ThrottleWarningLabel.AutoSize = True
        Me.ThrottleWarningLabel.Location = New System.Drawing.Point(235, 79)
        Me.ThrottleWarningLabel.Name = "ThrottleWarningLabel"
        Me.ThrottleWarningLabel.Size = New System.Drawing.Size(626, 13)
        Me.ThrottleWarningLabel.TabIndex = 51
        Me.ThrottleWarningLabel.Text = "It is not recommended that you increase this above 15 as you could experience poo" & _
    "r performance due to the API rejecting requests."
        Me.ThrottleWarningLabel.Visible = False
        '
        'SecondsBeforeRefreshChange
        '
        Me.SecondsBeforeRefreshChange.Location = New System.Drawing.Point(449, 139)
        Me.SecondsBeforeRefreshChange.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.SecondsBeforeRefreshChange.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SecondsBeforeRefreshChange.Name = "SecondsBeforeRefreshChange"
        Me.SecondsBeforeRefreshChange.Size = New System.Drawing.Size(62, 20)
        Me.SecondsBeforeRefreshChange.TabIndex = 50
        Me.SecondsBeforeRefreshChange.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(313, 141)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(130, 13)
        Me.Label48.TabIndex = 49
        Me.Label48.Text = "requests per second up to"
        '
        'RefreshRateBeforeStart
        '
        Me.RefreshRateBeforeStart.DecimalPlaces = 1
        Me.RefreshRateBeforeStart.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.RefreshRateBeforeStart.Location = New System.Drawing.Point(238, 139)
        Me.RefreshRateBeforeStart.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.RefreshRateBeforeStart.Minimum = New Decimal(New Integer() {2, 0, 0, 65536})
        Me.RefreshRateBeforeStart.Name = "RefreshRateBeforeStart"
        Me.RefreshRateBeforeStart.Size = New System.Drawing.Size(69, 20)
        Me.RefreshRateBeforeStart.TabIndex = 48
        Me.RefreshRateBeforeStart.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(520, 141)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(103, 13)
        Me.Label47.TabIndex = 47
        Me.Label47.Text = "seconds before start"
        '
        'SeparateRefreshBeforeStart
        '
        Me.SeparateRefreshBeforeStart.AutoSize = True
        Me.SeparateRefreshBeforeStart.Location = New System.Drawing.Point(9, 140)
        Me.SeparateRefreshBeforeStart.Name = "SeparateRefreshBeforeStart"
        Me.SeparateRefreshBeforeStart.Size = New System.Drawing.Size(223, 17)
        Me.SeparateRefreshBeforeStart.TabIndex = 46
        Me.SeparateRefreshBeforeStart.Text = "Separate refresh rate before start of event"
        Me.SeparateRefreshBeforeStart.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(126, 79)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(103, 13)
        Me.Label15.TabIndex = 45
        Me.Label15.Text = "requests per second"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 79)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(63, 13)
        Me.Label14.TabIndex = 44
        Me.Label14.Text = "Throttle limit"
        '
        'ThrottleLimitUpDown
        '
        Me.ThrottleLimitUpDown.Location = New System.Drawing.Point(71, 76)
        Me.ThrottleLimitUpDown.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.ThrottleLimitUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ThrottleLimitUpDown.Name = "ThrottleLimitUpDown"
        Me.ThrottleLimitUpDown.Size = New System.Drawing.Size(49, 20)
        Me.ThrottleLimitUpDown.TabIndex = 43
        Me.ThrottleLimitUpDown.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'ThrottleReqCB
        '
        Me.ThrottleReqCB.AutoSize = True
        Me.ThrottleReqCB.Location = New System.Drawing.Point(9, 31)
        Me.ThrottleReqCB.Name = "ThrottleReqCB"
        Me.ThrottleReqCB.Size = New System.Drawing.Size(105, 17)
        Me.ThrottleReqCB.TabIndex = 42
        Me.ThrottleReqCB.Text = "Throttle requests"
        Me.ThrottleReqCB.UseVisualStyleBackColor = True
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.Label62)
        Me.TabPage7.Controls.Add(Me.SelecToolTipFontButton)
        Me.TabPage7.Controls.Add(Me.NotesPopUpMaxWidth)
        Me.TabPage7.Controls.Add(Me.Label61)
        Me.TabPage7.Controls.Add(Me.Label52)
        Me.TabPage7.Controls.Add(Me.MaxDiagLogFileSize)
        Me.TabPage7.Controls.Add(Me.Label51)
        Me.TabPage7.Controls.Add(Me.SaveTransLogOnExit)
        Me.TabPage7.Controls.Add(Me.Button5)
        Me.TabPage7.Controls.Add(Me.HorseNotesFolder)
        Me.TabPage7.Controls.Add(Me.Label5)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(887, 465)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = "Files"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(271, 63)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(103, 13)
        Me.Label62.TabIndex = 58
        Me.Label62.Text = "Selection tooltip font"
        '
        'SelecToolTipFontButton
        '
        Me.SelecToolTipFontButton.Location = New System.Drawing.Point(395, 58)
        Me.SelecToolTipFontButton.Name = "SelecToolTipFontButton"
        Me.SelecToolTipFontButton.Size = New System.Drawing.Size(198, 23)
        Me.SelecToolTipFontButton.TabIndex = 57
        Me.SelecToolTipFontButton.Text = "Button10"
        Me.SelecToolTipFontButton.UseVisualStyleBackColor = True
        '
        'NotesPopUpMaxWidth
        '
        Me.NotesPopUpMaxWidth.Location = New System.Drawing.Point(169, 61)
        Me.NotesPopUpMaxWidth.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.NotesPopUpMaxWidth.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.NotesPopUpMaxWidth.Name = "NotesPopUpMaxWidth"
        Me.NotesPopUpMaxWidth.Size = New System.Drawing.Size(82, 20)
        Me.NotesPopUpMaxWidth.TabIndex = 56
        Me.NotesPopUpMaxWidth.Value = New Decimal(New Integer() {300, 0, 0, 0})
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(7, 63)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(132, 13)
        Me.Label61.TabIndex = 55
        Me.Label61.Text = "Selection tooltip max width"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(308, 216)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(162, 13)
        Me.Label52.TabIndex = 54
        Me.Label52.Text = "(restart application to take effect)"
        '
        'MaxDiagLogFileSize
        '
        Me.MaxDiagLogFileSize.Location = New System.Drawing.Point(203, 214)
        Me.MaxDiagLogFileSize.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.MaxDiagLogFileSize.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.MaxDiagLogFileSize.Name = "MaxDiagLogFileSize"
        Me.MaxDiagLogFileSize.Size = New System.Drawing.Size(99, 20)
        Me.MaxDiagLogFileSize.TabIndex = 53
        Me.MaxDiagLogFileSize.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(7, 216)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(181, 13)
        Me.Label51.TabIndex = 52
        Me.Label51.Text = "Maximum diagnostic log file size (MB)"
        '
        'SaveTransLogOnExit
        '
        Me.SaveTransLogOnExit.AutoSize = True
        Me.SaveTransLogOnExit.Location = New System.Drawing.Point(10, 169)
        Me.SaveTransLogOnExit.Name = "SaveTransLogOnExit"
        Me.SaveTransLogOnExit.Size = New System.Drawing.Size(223, 17)
        Me.SaveTransLogOnExit.TabIndex = 51
        Me.SaveTransLogOnExit.Text = "Save Transaction Log On Application Exit"
        Me.SaveTransLogOnExit.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5.Location = New System.Drawing.Point(529, 18)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(64, 23)
        Me.Button5.TabIndex = 50
        Me.Button5.Text = "Browse"
        '
        'HorseNotesFolder
        '
        Me.HorseNotesFolder.Location = New System.Drawing.Point(169, 20)
        Me.HorseNotesFolder.Name = "HorseNotesFolder"
        Me.HorseNotesFolder.Size = New System.Drawing.Size(352, 20)
        Me.HorseNotesFolder.TabIndex = 49
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(7, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(156, 13)
        Me.Label5.TabIndex = 48
        Me.Label5.Text = "Selection notes database folder"
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.SecondsFromEventStartUD)
        Me.TabPage8.Controls.Add(Me.SoundAlertEnabledOnEachTabCB)
        Me.TabPage8.Controls.Add(Me.MatchedBetAlertEnabled)
        Me.TabPage8.Controls.Add(Me.Button8)
        Me.TabPage8.Controls.Add(Me.Button9)
        Me.TabPage8.Controls.Add(Me.MatchedBetAlertWAV)
        Me.TabPage8.Controls.Add(Me.Label49)
        Me.TabPage8.Controls.Add(Me.ThirtySecondSoundEnabled)
        Me.TabPage8.Controls.Add(Me.SuspendSoundEnabled)
        Me.TabPage8.Controls.Add(Me.Button6)
        Me.TabPage8.Controls.Add(Me.Button7)
        Me.TabPage8.Controls.Add(Me.eventStartWAV)
        Me.TabPage8.Controls.Add(Me.Label17)
        Me.TabPage8.Controls.Add(Me.Label6)
        Me.TabPage8.Controls.Add(Me.Button4)
        Me.TabPage8.Controls.Add(Me.Button1)
        Me.TabPage8.Controls.Add(Me.suspendWAVfileInput)
        Me.TabPage8.Controls.Add(Me.Label1)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(887, 465)
        Me.TabPage8.TabIndex = 7
        Me.TabPage8.Text = "Sound alerts"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'SecondsFromEventStartUD
        '
        Me.SecondsFromEventStartUD.Location = New System.Drawing.Point(16, 86)
        Me.SecondsFromEventStartUD.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.SecondsFromEventStartUD.Name = "SecondsFromEventStartUD"
        Me.SecondsFromEventStartUD.Size = New System.Drawing.Size(43, 20)
        Me.SecondsFromEventStartUD.TabIndex = 23
        Me.SecondsFromEventStartUD.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.SecondsFromEventStartUD.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'SoundAlertEnabledOnEachTabCB
        '
        Me.SoundAlertEnabledOnEachTabCB.AutoSize = True
        Me.SoundAlertEnabledOnEachTabCB.Location = New System.Drawing.Point(16, 270)
        Me.SoundAlertEnabledOnEachTabCB.Name = "SoundAlertEnabledOnEachTabCB"
        Me.SoundAlertEnabledOnEachTabCB.Size = New System.Drawing.Size(174, 17)
        Me.SoundAlertEnabledOnEachTabCB.TabIndex = 22
        Me.SoundAlertEnabledOnEachTabCB.Text = "Enabled on each tab by default"
        Me.SoundAlertEnabledOnEachTabCB.UseVisualStyleBackColor = True
        '
        'MatchedBetAlertEnabled
        '
        Me.MatchedBetAlertEnabled.AutoSize = True
        Me.MatchedBetAlertEnabled.Location = New System.Drawing.Point(630, 129)
        Me.MatchedBetAlertEnabled.Name = "MatchedBetAlertEnabled"
        Me.MatchedBetAlertEnabled.Size = New System.Drawing.Size(65, 17)
        Me.MatchedBetAlertEnabled.TabIndex = 21
        Me.MatchedBetAlertEnabled.Text = "Enabled"
        Me.MatchedBetAlertEnabled.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(549, 125)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(75, 23)
        Me.Button8.TabIndex = 20
        Me.Button8.Text = "Preview"
        '
        'Button9
        '
        Me.Button9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button9.Location = New System.Drawing.Point(479, 125)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(64, 23)
        Me.Button9.TabIndex = 19
        Me.Button9.Text = "Browse"
        '
        'MatchedBetAlertWAV
        '
        Me.MatchedBetAlertWAV.Location = New System.Drawing.Point(182, 127)
        Me.MatchedBetAlertWAV.Name = "MatchedBetAlertWAV"
        Me.MatchedBetAlertWAV.Size = New System.Drawing.Size(291, 20)
        Me.MatchedBetAlertWAV.TabIndex = 18
        '
        'Label49
        '
        Me.Label49.Location = New System.Drawing.Point(13, 127)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(146, 23)
        Me.Label49.TabIndex = 17
        Me.Label49.Text = "Matched bet alert"
        '
        'ThirtySecondSoundEnabled
        '
        Me.ThirtySecondSoundEnabled.AutoSize = True
        Me.ThirtySecondSoundEnabled.Location = New System.Drawing.Point(630, 90)
        Me.ThirtySecondSoundEnabled.Name = "ThirtySecondSoundEnabled"
        Me.ThirtySecondSoundEnabled.Size = New System.Drawing.Size(65, 17)
        Me.ThirtySecondSoundEnabled.TabIndex = 16
        Me.ThirtySecondSoundEnabled.Text = "Enabled"
        Me.ThirtySecondSoundEnabled.UseVisualStyleBackColor = True
        '
        'SuspendSoundEnabled
        '
        Me.SuspendSoundEnabled.AutoSize = True
        Me.SuspendSoundEnabled.Location = New System.Drawing.Point(630, 56)
        Me.SuspendSoundEnabled.Name = "SuspendSoundEnabled"
        Me.SuspendSoundEnabled.Size = New System.Drawing.Size(65, 17)
        Me.SuspendSoundEnabled.TabIndex = 15
        Me.SuspendSoundEnabled.Text = "Enabled"
        Me.SuspendSoundEnabled.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(549, 86)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(75, 23)
        Me.Button6.TabIndex = 14
        Me.Button6.Text = "Preview"
        '
        'Button7
        '
        Me.Button7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button7.Location = New System.Drawing.Point(479, 86)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(64, 23)
        Me.Button7.TabIndex = 13
        Me.Button7.Text = "Browse"
        '
        'eventStartWAV
        '
        Me.eventStartWAV.Location = New System.Drawing.Point(182, 88)
        Me.eventStartWAV.Name = "eventStartWAV"
        Me.eventStartWAV.Size = New System.Drawing.Size(291, 20)
        Me.eventStartWAV.TabIndex = 12
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(58, 91)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(146, 23)
        Me.Label17.TabIndex = 11
        Me.Label17.Text = "seconds from event start"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(13, 15)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(160, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Assign WAV files to events"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(549, 51)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(75, 23)
        Me.Button4.TabIndex = 9
        Me.Button4.Text = "Preview"
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(479, 51)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(64, 23)
        Me.Button1.TabIndex = 8
        Me.Button1.Text = "Browse"
        '
        'suspendWAVfileInput
        '
        Me.suspendWAVfileInput.Location = New System.Drawing.Point(182, 53)
        Me.suspendWAVfileInput.Name = "suspendWAVfileInput"
        Me.suspendWAVfileInput.Size = New System.Drawing.Size(291, 20)
        Me.suspendWAVfileInput.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(13, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(101, 23)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Market suspended"
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.AllowKeepBetsInPlayCB)
        Me.TabPage9.Controls.Add(Me.AutoLevelStopLossDefault)
        Me.TabPage9.Controls.Add(Me.AutoLevelTickOffsetDefault)
        Me.TabPage9.Controls.Add(Me.AutoSelectLadderOnTabSelect)
        Me.TabPage9.Controls.Add(Me.RecordCurrentOrdersCB)
        Me.TabPage9.Controls.Add(Me.DisplayRaceStatusCB)
        Me.TabPage9.Controls.Add(Me.NoRollUpCB)
        Me.TabPage9.Controls.Add(Me.Label60)
        Me.TabPage9.Controls.Add(Me.FullPricesStreamByDefaultCheckBox)
        Me.TabPage9.Controls.Add(Me.StreamOrdersCB)
        Me.TabPage9.Controls.Add(Me.StreamPricesCB)
        Me.TabPage9.Controls.Add(Me.PlaceOrderWaitMatch)
        Me.TabPage9.Controls.Add(Me.AllowUnmatchedSPInPlay)
        Me.TabPage9.Controls.Add(Me.WithdDrawalRepriceOptions)
        Me.TabPage9.Controls.Add(Me.ShowCrossMatchedPrices)
        Me.TabPage9.Controls.Add(Me.RollUpStakes)
        Me.TabPage9.Controls.Add(Me.RememberPlaceBetPosition)
        Me.TabPage9.Controls.Add(Me.hiliteUnselectedTabsOnBetMatch)
        Me.TabPage9.Controls.Add(Me.MyBetsDisplayedByDefault)
        Me.TabPage9.Controls.Add(Me.StakingMode)
        Me.TabPage9.Controls.Add(Me.Label46)
        Me.TabPage9.Controls.Add(Me.TitleBarSubInfo)
        Me.TabPage9.Controls.Add(Me.Label39)
        Me.TabPage9.Controls.Add(Me.Label40)
        Me.TabPage9.Controls.Add(Me.BalanceRefreshRate)
        Me.TabPage9.Controls.Add(Me.TickOffsetWaitMatch)
        Me.TabPage9.Controls.Add(Me.CalcTickPercOnDecimal)
        Me.TabPage9.Controls.Add(Me.CrossMatching)
        Me.TabPage9.Controls.Add(Me.Label35)
        Me.TabPage9.Controls.Add(Me.Label34)
        Me.TabPage9.Controls.Add(Me.TabWidth)
        Me.TabPage9.Controls.Add(Me.TwoLineTabTitle)
        Me.TabPage9.Controls.Add(Me.GroupBox5)
        Me.TabPage9.Controls.Add(Me.MarketInfoOnTab)
        Me.TabPage9.Controls.Add(Me.MarketTreeVisible)
        Me.TabPage9.Controls.Add(Me.MultiRowTabs)
        Me.TabPage9.Controls.Add(Me.GroupBox4)
        Me.TabPage9.Controls.Add(Me.BetsManagerVisible)
        Me.TabPage9.Controls.Add(Me.BettingOptionsVisible)
        Me.TabPage9.Controls.Add(Me.GroupBox3)
        Me.TabPage9.Controls.Add(Me.Label31)
        Me.TabPage9.Controls.Add(Me.ChartMaxHours)
        Me.TabPage9.Controls.Add(Me.Label30)
        Me.TabPage9.Controls.Add(Me.nettProfitLossCheckBox)
        Me.TabPage9.Controls.Add(Me.Label11)
        Me.TabPage9.Controls.Add(Me.Label10)
        Me.TabPage9.Controls.Add(Me.RefreshRate)
        Me.TabPage9.Controls.Add(Me.verifyBetsByDefaultCheckBox)
        Me.TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Size = New System.Drawing.Size(887, 465)
        Me.TabPage9.TabIndex = 8
        Me.TabPage9.Text = "General"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'AllowKeepBetsInPlayCB
        '
        Me.AllowKeepBetsInPlayCB.AutoSize = True
        Me.AllowKeepBetsInPlayCB.Location = New System.Drawing.Point(547, 412)
        Me.AllowKeepBetsInPlayCB.Name = "AllowKeepBetsInPlayCB"
        Me.AllowKeepBetsInPlayCB.Size = New System.Drawing.Size(196, 17)
        Me.AllowKeepBetsInPlayCB.TabIndex = 108
        Me.AllowKeepBetsInPlayCB.Text = "Allow keep bets to be placed in play"
        Me.AllowKeepBetsInPlayCB.UseVisualStyleBackColor = True
        '
        'AutoLevelStopLossDefault
        '
        Me.AutoLevelStopLossDefault.AutoSize = True
        Me.AutoLevelStopLossDefault.Location = New System.Drawing.Point(305, 201)
        Me.AutoLevelStopLossDefault.Name = "AutoLevelStopLossDefault"
        Me.AutoLevelStopLossDefault.Size = New System.Drawing.Size(166, 17)
        Me.AutoLevelStopLossDefault.TabIndex = 107
        Me.AutoLevelStopLossDefault.Text = "Auto level stop loss by default"
        Me.AutoLevelStopLossDefault.UseVisualStyleBackColor = True
        '
        'AutoLevelTickOffsetDefault
        '
        Me.AutoLevelTickOffsetDefault.AutoSize = True
        Me.AutoLevelTickOffsetDefault.Location = New System.Drawing.Point(305, 183)
        Me.AutoLevelTickOffsetDefault.Name = "AutoLevelTickOffsetDefault"
        Me.AutoLevelTickOffsetDefault.Size = New System.Drawing.Size(171, 17)
        Me.AutoLevelTickOffsetDefault.TabIndex = 106
        Me.AutoLevelTickOffsetDefault.Text = "Auto level tick offset by default"
        Me.AutoLevelTickOffsetDefault.UseVisualStyleBackColor = True
        '
        'AutoSelectLadderOnTabSelect
        '
        Me.AutoSelectLadderOnTabSelect.Location = New System.Drawing.Point(421, 312)
        Me.AutoSelectLadderOnTabSelect.Name = "AutoSelectLadderOnTabSelect"
        Me.AutoSelectLadderOnTabSelect.Size = New System.Drawing.Size(105, 67)
        Me.AutoSelectLadderOnTabSelect.TabIndex = 105
        Me.AutoSelectLadderOnTabSelect.Text = "Auto select ladder on tab select (grid interface only)"
        '
        'RecordCurrentOrdersCB
        '
        Me.RecordCurrentOrdersCB.AutoSize = True
        Me.RecordCurrentOrdersCB.Location = New System.Drawing.Point(547, 267)
        Me.RecordCurrentOrdersCB.Name = "RecordCurrentOrdersCB"
        Me.RecordCurrentOrdersCB.Size = New System.Drawing.Size(189, 17)
        Me.RecordCurrentOrdersCB.TabIndex = 103
        Me.RecordCurrentOrdersCB.Text = "Record Current Orders (diagnostic)"
        '
        'DisplayRaceStatusCB
        '
        Me.DisplayRaceStatusCB.Location = New System.Drawing.Point(304, 419)
        Me.DisplayRaceStatusCB.Name = "DisplayRaceStatusCB"
        Me.DisplayRaceStatusCB.Size = New System.Drawing.Size(174, 43)
        Me.DisplayRaceStatusCB.TabIndex = 102
        Me.DisplayRaceStatusCB.Text = "Display Race Status (UK/IRE Horse/Greyhound Racing)"
        '
        'NoRollUpCB
        '
        Me.NoRollUpCB.Location = New System.Drawing.Point(14, 201)
        Me.NoRollUpCB.Name = "NoRollUpCB"
        Me.NoRollUpCB.Size = New System.Drawing.Size(237, 34)
        Me.NoRollUpCB.TabIndex = 101
        Me.NoRollUpCB.Text = "Do not roll up stakes when streaming disabled (warning: even £0.01 will display)"
        Me.NoRollUpCB.UseVisualStyleBackColor = True
        '
        'Label60
        '
        Me.Label60.Location = New System.Drawing.Point(11, 159)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(120, 59)
        Me.Label60.TabIndex = 100
        Me.Label60.Text = "Roll up stake (does not apply to stream prices where 1 always applied)"
        '
        'FullPricesStreamByDefaultCheckBox
        '
        Me.FullPricesStreamByDefaultCheckBox.Location = New System.Drawing.Point(14, 73)
        Me.FullPricesStreamByDefaultCheckBox.Name = "FullPricesStreamByDefaultCheckBox"
        Me.FullPricesStreamByDefaultCheckBox.Size = New System.Drawing.Size(168, 33)
        Me.FullPricesStreamByDefaultCheckBox.TabIndex = 99
        Me.FullPricesStreamByDefaultCheckBox.Text = "Full prices stream by default"
        '
        'StreamOrdersCB
        '
        Me.StreamOrdersCB.AutoSize = True
        Me.StreamOrdersCB.Location = New System.Drawing.Point(304, 396)
        Me.StreamOrdersCB.Name = "StreamOrdersCB"
        Me.StreamOrdersCB.Size = New System.Drawing.Size(91, 17)
        Me.StreamOrdersCB.TabIndex = 98
        Me.StreamOrdersCB.Text = "Stream orders"
        '
        'StreamPricesCB
        '
        Me.StreamPricesCB.AutoSize = True
        Me.StreamPricesCB.Location = New System.Drawing.Point(304, 379)
        Me.StreamPricesCB.Name = "StreamPricesCB"
        Me.StreamPricesCB.Size = New System.Drawing.Size(90, 17)
        Me.StreamPricesCB.TabIndex = 97
        Me.StreamPricesCB.Text = "Stream prices"
        '
        'PlaceOrderWaitMatch
        '
        Me.PlaceOrderWaitMatch.AutoSize = True
        Me.PlaceOrderWaitMatch.Location = New System.Drawing.Point(547, 435)
        Me.PlaceOrderWaitMatch.Name = "PlaceOrderWaitMatch"
        Me.PlaceOrderWaitMatch.Size = New System.Drawing.Size(234, 17)
        Me.PlaceOrderWaitMatch.TabIndex = 96
        Me.PlaceOrderWaitMatch.Text = "Wait for match processing on bet placement"
        Me.PlaceOrderWaitMatch.UseVisualStyleBackColor = True
        '
        'AllowUnmatchedSPInPlay
        '
        Me.AllowUnmatchedSPInPlay.AutoSize = True
        Me.AllowUnmatchedSPInPlay.Location = New System.Drawing.Point(547, 389)
        Me.AllowUnmatchedSPInPlay.Name = "AllowUnmatchedSPInPlay"
        Me.AllowUnmatchedSPInPlay.Size = New System.Drawing.Size(236, 17)
        Me.AllowUnmatchedSPInPlay.TabIndex = 95
        Me.AllowUnmatchedSPInPlay.Text = "Allow unmatched SP portion to match in play"
        Me.AllowUnmatchedSPInPlay.UseVisualStyleBackColor = True
        '
        'WithdDrawalRepriceOptions
        '
        Me.WithdDrawalRepriceOptions.Controls.Add(Me.WithdrawalDontReprice)
        Me.WithdDrawalRepriceOptions.Controls.Add(Me.WithdrawalCancel)
        Me.WithdDrawalRepriceOptions.Controls.Add(Me.WithdrawalReprice)
        Me.WithdDrawalRepriceOptions.Location = New System.Drawing.Point(547, 293)
        Me.WithdDrawalRepriceOptions.Name = "WithdDrawalRepriceOptions"
        Me.WithdDrawalRepriceOptions.Size = New System.Drawing.Size(152, 90)
        Me.WithdDrawalRepriceOptions.TabIndex = 94
        Me.WithdDrawalRepriceOptions.TabStop = False
        Me.WithdDrawalRepriceOptions.Text = "Withdrawal Reprice Option"
        Me.WithdDrawalRepriceOptions.Visible = False
        '
        'WithdrawalDontReprice
        '
        Me.WithdrawalDontReprice.AutoSize = True
        Me.WithdrawalDontReprice.Location = New System.Drawing.Point(6, 64)
        Me.WithdrawalDontReprice.Name = "WithdrawalDontReprice"
        Me.WithdrawalDontReprice.Size = New System.Drawing.Size(90, 17)
        Me.WithdrawalDontReprice.TabIndex = 2
        Me.WithdrawalDontReprice.Text = "Don't Reprice"
        Me.WithdrawalDontReprice.UseVisualStyleBackColor = True
        '
        'WithdrawalCancel
        '
        Me.WithdrawalCancel.AutoSize = True
        Me.WithdrawalCancel.Location = New System.Drawing.Point(6, 39)
        Me.WithdrawalCancel.Name = "WithdrawalCancel"
        Me.WithdrawalCancel.Size = New System.Drawing.Size(58, 17)
        Me.WithdrawalCancel.TabIndex = 1
        Me.WithdrawalCancel.Text = "Cancel"
        Me.WithdrawalCancel.UseVisualStyleBackColor = True
        '
        'WithdrawalReprice
        '
        Me.WithdrawalReprice.AutoSize = True
        Me.WithdrawalReprice.Checked = True
        Me.WithdrawalReprice.Location = New System.Drawing.Point(6, 16)
        Me.WithdrawalReprice.Name = "WithdrawalReprice"
        Me.WithdrawalReprice.Size = New System.Drawing.Size(62, 17)
        Me.WithdrawalReprice.TabIndex = 0
        Me.WithdrawalReprice.TabStop = True
        Me.WithdrawalReprice.Text = "Reprice"
        Me.WithdrawalReprice.UseVisualStyleBackColor = True
        '
        'ShowCrossMatchedPrices
        '
        Me.ShowCrossMatchedPrices.AutoSize = True
        Me.ShowCrossMatchedPrices.Location = New System.Drawing.Point(14, 350)
        Me.ShowCrossMatchedPrices.Name = "ShowCrossMatchedPrices"
        Me.ShowCrossMatchedPrices.Size = New System.Drawing.Size(159, 17)
        Me.ShowCrossMatchedPrices.TabIndex = 93
        Me.ShowCrossMatchedPrices.Text = "Show Cross Matched Prices"
        Me.ShowCrossMatchedPrices.UseVisualStyleBackColor = True
        '
        'RollUpStakes
        '
        Me.RollUpStakes.Location = New System.Drawing.Point(139, 175)
        Me.RollUpStakes.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.RollUpStakes.Name = "RollUpStakes"
        Me.RollUpStakes.Size = New System.Drawing.Size(56, 20)
        Me.RollUpStakes.TabIndex = 91
        '
        'RememberPlaceBetPosition
        '
        Me.RememberPlaceBetPosition.AutoSize = True
        Me.RememberPlaceBetPosition.Location = New System.Drawing.Point(14, 442)
        Me.RememberPlaceBetPosition.Name = "RememberPlaceBetPosition"
        Me.RememberPlaceBetPosition.Size = New System.Drawing.Size(196, 17)
        Me.RememberPlaceBetPosition.TabIndex = 90
        Me.RememberPlaceBetPosition.Text = "Remember place bet popup position"
        Me.RememberPlaceBetPosition.UseVisualStyleBackColor = True
        '
        'hiliteUnselectedTabsOnBetMatch
        '
        Me.hiliteUnselectedTabsOnBetMatch.AutoSize = True
        Me.hiliteUnselectedTabsOnBetMatch.Location = New System.Drawing.Point(14, 419)
        Me.hiliteUnselectedTabsOnBetMatch.Name = "hiliteUnselectedTabsOnBetMatch"
        Me.hiliteUnselectedTabsOnBetMatch.Size = New System.Drawing.Size(241, 17)
        Me.hiliteUnselectedTabsOnBetMatch.TabIndex = 89
        Me.hiliteUnselectedTabsOnBetMatch.Text = "Highlight unselected tabs when bets matched"
        Me.hiliteUnselectedTabsOnBetMatch.UseVisualStyleBackColor = True
        '
        'MyBetsDisplayedByDefault
        '
        Me.MyBetsDisplayedByDefault.AutoSize = True
        Me.MyBetsDisplayedByDefault.Location = New System.Drawing.Point(305, 281)
        Me.MyBetsDisplayedByDefault.Name = "MyBetsDisplayedByDefault"
        Me.MyBetsDisplayedByDefault.Size = New System.Drawing.Size(145, 17)
        Me.MyBetsDisplayedByDefault.TabIndex = 88
        Me.MyBetsDisplayedByDefault.Text = "My Bets visible by default"
        Me.MyBetsDisplayedByDefault.UseVisualStyleBackColor = True
        '
        'StakingMode
        '
        Me.StakingMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.StakingMode.FormattingEnabled = True
        Me.StakingMode.Items.AddRange(New Object() {"Stake", "Liability", "Payout"})
        Me.StakingMode.Location = New System.Drawing.Point(408, 156)
        Me.StakingMode.Name = "StakingMode"
        Me.StakingMode.Size = New System.Drawing.Size(87, 21)
        Me.StakingMode.TabIndex = 87
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(302, 159)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(107, 13)
        Me.Label46.TabIndex = 86
        Me.Label46.Text = "Default staking mode"
        '
        'TitleBarSubInfo
        '
        Me.TitleBarSubInfo.AutoSize = True
        Me.TitleBarSubInfo.Location = New System.Drawing.Point(14, 396)
        Me.TitleBarSubInfo.Name = "TitleBarSubInfo"
        Me.TitleBarSubInfo.Size = New System.Drawing.Size(191, 17)
        Me.TitleBarSubInfo.TabIndex = 84
        Me.TitleBarSubInfo.Text = "Show subscription status in title bar"
        Me.TitleBarSubInfo.UseVisualStyleBackColor = True
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(206, 120)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(77, 32)
        Me.Label39.TabIndex = 83
        Me.Label39.Text = "seconds (0 to disable)"
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(11, 120)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(120, 23)
        Me.Label40.TabIndex = 82
        Me.Label40.Text = "Balance refresh rate"
        '
        'BalanceRefreshRate
        '
        Me.BalanceRefreshRate.Location = New System.Drawing.Point(139, 120)
        Me.BalanceRefreshRate.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.BalanceRefreshRate.Name = "BalanceRefreshRate"
        Me.BalanceRefreshRate.Size = New System.Drawing.Size(56, 20)
        Me.BalanceRefreshRate.TabIndex = 81
        '
        'TickOffsetWaitMatch
        '
        Me.TickOffsetWaitMatch.Location = New System.Drawing.Point(14, 312)
        Me.TickOffsetWaitMatch.Name = "TickOffsetWaitMatch"
        Me.TickOffsetWaitMatch.Size = New System.Drawing.Size(181, 32)
        Me.TickOffsetWaitMatch.TabIndex = 79
        Me.TickOffsetWaitMatch.Text = "Wait for full match before placing tick offset bet"
        '
        'CalcTickPercOnDecimal
        '
        Me.CalcTickPercOnDecimal.Location = New System.Drawing.Point(14, 275)
        Me.CalcTickPercOnDecimal.Name = "CalcTickPercOnDecimal"
        Me.CalcTickPercOnDecimal.Size = New System.Drawing.Size(240, 32)
        Me.CalcTickPercOnDecimal.TabIndex = 78
        Me.CalcTickPercOnDecimal.Text = "Calculate tick % on decimal odds" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Applies to tick offset and stop loss " & _
    "bets)"
        '
        'CrossMatching
        '
        Me.CrossMatching.AutoSize = True
        Me.CrossMatching.Location = New System.Drawing.Point(14, 373)
        Me.CrossMatching.Name = "CrossMatching"
        Me.CrossMatching.Size = New System.Drawing.Size(269, 17)
        Me.CrossMatching.TabIndex = 77
        Me.CrossMatching.Text = "Apply cross matching formula in recognised markets"
        Me.CrossMatching.UseVisualStyleBackColor = True
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(656, 182)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(33, 13)
        Me.Label35.TabIndex = 76
        Me.Label35.Text = "pixels"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(544, 182)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(54, 13)
        Me.Label34.TabIndex = 75
        Me.Label34.Text = "Tab width"
        '
        'TabWidth
        '
        Me.TabWidth.Location = New System.Drawing.Point(604, 180)
        Me.TabWidth.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.TabWidth.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.TabWidth.Name = "TabWidth"
        Me.TabWidth.Size = New System.Drawing.Size(46, 20)
        Me.TabWidth.TabIndex = 74
        Me.TabWidth.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'TwoLineTabTitle
        '
        Me.TwoLineTabTitle.AutoSize = True
        Me.TwoLineTabTitle.Location = New System.Drawing.Point(547, 73)
        Me.TwoLineTabTitle.Name = "TwoLineTabTitle"
        Me.TwoLineTabTitle.Size = New System.Drawing.Size(103, 17)
        Me.TwoLineTabTitle.TabIndex = 73
        Me.TwoLineTabTitle.Text = "Two line tab title"
        Me.TwoLineTabTitle.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.RightClickCloseTab)
        Me.GroupBox5.Controls.Add(Me.CloseButtonOnTab)
        Me.GroupBox5.Location = New System.Drawing.Point(547, 96)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(161, 78)
        Me.GroupBox5.TabIndex = 72
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Tab page close method"
        '
        'RightClickCloseTab
        '
        Me.RightClickCloseTab.AutoSize = True
        Me.RightClickCloseTab.Location = New System.Drawing.Point(6, 45)
        Me.RightClickCloseTab.Name = "RightClickCloseTab"
        Me.RightClickCloseTab.Size = New System.Drawing.Size(137, 17)
        Me.RightClickCloseTab.TabIndex = 1
        Me.RightClickCloseTab.TabStop = True
        Me.RightClickCloseTab.Text = "Right click on tab name"
        Me.RightClickCloseTab.UseVisualStyleBackColor = True
        '
        'CloseButtonOnTab
        '
        Me.CloseButtonOnTab.AutoSize = True
        Me.CloseButtonOnTab.Location = New System.Drawing.Point(6, 22)
        Me.CloseButtonOnTab.Name = "CloseButtonOnTab"
        Me.CloseButtonOnTab.Size = New System.Drawing.Size(146, 17)
        Me.CloseButtonOnTab.TabIndex = 0
        Me.CloseButtonOnTab.TabStop = True
        Me.CloseButtonOnTab.Text = "Close button on tab name"
        Me.CloseButtonOnTab.UseVisualStyleBackColor = True
        '
        'MarketInfoOnTab
        '
        Me.MarketInfoOnTab.AutoSize = True
        Me.MarketInfoOnTab.Location = New System.Drawing.Point(547, 48)
        Me.MarketInfoOnTab.Name = "MarketInfoOnTab"
        Me.MarketInfoOnTab.Size = New System.Drawing.Size(243, 17)
        Me.MarketInfoOnTab.TabIndex = 71
        Me.MarketInfoOnTab.Text = "Enable market information button on tab name"
        Me.MarketInfoOnTab.UseVisualStyleBackColor = True
        '
        'MarketTreeVisible
        '
        Me.MarketTreeVisible.AutoSize = True
        Me.MarketTreeVisible.Location = New System.Drawing.Point(305, 264)
        Me.MarketTreeVisible.Name = "MarketTreeVisible"
        Me.MarketTreeVisible.Size = New System.Drawing.Size(161, 17)
        Me.MarketTreeVisible.TabIndex = 69
        Me.MarketTreeVisible.Text = "Market tree visible by default"
        Me.MarketTreeVisible.UseVisualStyleBackColor = True
        '
        'MultiRowTabs
        '
        Me.MultiRowTabs.AutoSize = True
        Me.MultiRowTabs.Location = New System.Drawing.Point(547, 25)
        Me.MultiRowTabs.Name = "MultiRowTabs"
        Me.MultiRowTabs.Size = New System.Drawing.Size(161, 17)
        Me.MultiRowTabs.TabIndex = 68
        Me.MultiRowTabs.Text = "Display tabs on multiple rows"
        Me.MultiRowTabs.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.KeepOffsetAtSP)
        Me.GroupBox4.Controls.Add(Me.KeepOffsetInPlay)
        Me.GroupBox4.Controls.Add(Me.CancelInPlay)
        Me.GroupBox4.Controls.Add(Me.SPInPlay)
        Me.GroupBox4.Controls.Add(Me.KeepInPlay)
        Me.GroupBox4.Location = New System.Drawing.Point(305, 17)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(190, 135)
        Me.GroupBox4.TabIndex = 66
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Default action if unmatched before turned in play"
        '
        'KeepOffsetAtSP
        '
        Me.KeepOffsetAtSP.AutoSize = True
        Me.KeepOffsetAtSP.Location = New System.Drawing.Point(6, 104)
        Me.KeepOffsetAtSP.Name = "KeepOffsetAtSP"
        Me.KeepOffsetAtSP.Size = New System.Drawing.Size(108, 17)
        Me.KeepOffsetAtSP.TabIndex = 4
        Me.KeepOffsetAtSP.Text = "Keep offset at SP"
        Me.KeepOffsetAtSP.UseVisualStyleBackColor = True
        '
        'KeepOffsetInPlay
        '
        Me.KeepOffsetInPlay.AutoSize = True
        Me.KeepOffsetInPlay.Location = New System.Drawing.Point(6, 86)
        Me.KeepOffsetInPlay.Name = "KeepOffsetInPlay"
        Me.KeepOffsetInPlay.Size = New System.Drawing.Size(112, 17)
        Me.KeepOffsetInPlay.TabIndex = 3
        Me.KeepOffsetInPlay.Text = "Keep offset in play"
        Me.KeepOffsetInPlay.UseVisualStyleBackColor = True
        '
        'CancelInPlay
        '
        Me.CancelInPlay.AutoSize = True
        Me.CancelInPlay.Checked = True
        Me.CancelInPlay.Location = New System.Drawing.Point(6, 32)
        Me.CancelInPlay.Name = "CancelInPlay"
        Me.CancelInPlay.Size = New System.Drawing.Size(58, 17)
        Me.CancelInPlay.TabIndex = 2
        Me.CancelInPlay.TabStop = True
        Me.CancelInPlay.Text = "Cancel"
        Me.CancelInPlay.UseVisualStyleBackColor = True
        '
        'SPInPlay
        '
        Me.SPInPlay.AutoSize = True
        Me.SPInPlay.Location = New System.Drawing.Point(6, 68)
        Me.SPInPlay.Name = "SPInPlay"
        Me.SPInPlay.Size = New System.Drawing.Size(91, 17)
        Me.SPInPlay.TabIndex = 1
        Me.SPInPlay.Text = "Convert to SP"
        Me.SPInPlay.UseVisualStyleBackColor = True
        '
        'KeepInPlay
        '
        Me.KeepInPlay.AutoSize = True
        Me.KeepInPlay.Location = New System.Drawing.Point(6, 50)
        Me.KeepInPlay.Name = "KeepInPlay"
        Me.KeepInPlay.Size = New System.Drawing.Size(83, 17)
        Me.KeepInPlay.TabIndex = 0
        Me.KeepInPlay.Text = "Keep in play"
        Me.KeepInPlay.UseVisualStyleBackColor = True
        '
        'BetsManagerVisible
        '
        Me.BetsManagerVisible.AutoSize = True
        Me.BetsManagerVisible.Location = New System.Drawing.Point(305, 247)
        Me.BetsManagerVisible.Name = "BetsManagerVisible"
        Me.BetsManagerVisible.Size = New System.Drawing.Size(172, 17)
        Me.BetsManagerVisible.TabIndex = 65
        Me.BetsManagerVisible.Text = "Bets manager visible by default"
        Me.BetsManagerVisible.UseVisualStyleBackColor = True
        '
        'BettingOptionsVisible
        '
        Me.BettingOptionsVisible.AutoSize = True
        Me.BettingOptionsVisible.Location = New System.Drawing.Point(305, 230)
        Me.BettingOptionsVisible.Name = "BettingOptionsVisible"
        Me.BettingOptionsVisible.Size = New System.Drawing.Size(177, 17)
        Me.BettingOptionsVisible.TabIndex = 64
        Me.BettingOptionsVisible.Text = "Betting options visible by default"
        Me.BettingOptionsVisible.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.LadderIsDefault)
        Me.GroupBox3.Controls.Add(Me.GridIsDefault)
        Me.GroupBox3.Location = New System.Drawing.Point(305, 312)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(110, 61)
        Me.GroupBox3.TabIndex = 63
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Default interface"
        '
        'LadderIsDefault
        '
        Me.LadderIsDefault.AutoSize = True
        Me.LadderIsDefault.Location = New System.Drawing.Point(6, 39)
        Me.LadderIsDefault.Name = "LadderIsDefault"
        Me.LadderIsDefault.Size = New System.Drawing.Size(58, 17)
        Me.LadderIsDefault.TabIndex = 1
        Me.LadderIsDefault.Text = "Ladder"
        Me.LadderIsDefault.UseVisualStyleBackColor = True
        '
        'GridIsDefault
        '
        Me.GridIsDefault.AutoSize = True
        Me.GridIsDefault.Checked = True
        Me.GridIsDefault.Location = New System.Drawing.Point(6, 16)
        Me.GridIsDefault.Name = "GridIsDefault"
        Me.GridIsDefault.Size = New System.Drawing.Size(44, 17)
        Me.GridIsDefault.TabIndex = 0
        Me.GridIsDefault.TabStop = True
        Me.GridIsDefault.Text = "Grid"
        Me.GridIsDefault.UseVisualStyleBackColor = True
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(670, 243)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(105, 13)
        Me.Label31.TabIndex = 61
        Me.Label31.Text = "hours of chart history"
        '
        'ChartMaxHours
        '
        Me.ChartMaxHours.Location = New System.Drawing.Point(612, 241)
        Me.ChartMaxHours.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.ChartMaxHours.Name = "ChartMaxHours"
        Me.ChartMaxHours.Size = New System.Drawing.Size(54, 20)
        Me.ChartMaxHours.TabIndex = 60
        Me.ChartMaxHours.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(544, 243)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(69, 13)
        Me.Label30.TabIndex = 59
        Me.Label30.Text = "Record up to"
        '
        'nettProfitLossCheckBox
        '
        Me.nettProfitLossCheckBox.Location = New System.Drawing.Point(14, 243)
        Me.nettProfitLossCheckBox.Name = "nettProfitLossCheckBox"
        Me.nettProfitLossCheckBox.Size = New System.Drawing.Size(181, 32)
        Me.nettProfitLossCheckBox.TabIndex = 58
        Me.nettProfitLossCheckBox.Text = "Show P&&L net of commission"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(203, 51)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(48, 23)
        Me.Label11.TabIndex = 57
        Me.Label11.Text = "seconds"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(11, 51)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(120, 23)
        Me.Label10.TabIndex = 56
        Me.Label10.Text = "Default refresh rate"
        '
        'RefreshRate
        '
        Me.RefreshRate.DecimalPlaces = 1
        Me.RefreshRate.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.RefreshRate.Location = New System.Drawing.Point(139, 51)
        Me.RefreshRate.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.RefreshRate.Minimum = New Decimal(New Integer() {2, 0, 0, 65536})
        Me.RefreshRate.Name = "RefreshRate"
        Me.RefreshRate.Size = New System.Drawing.Size(56, 20)
        Me.RefreshRate.TabIndex = 55
        Me.RefreshRate.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'verifyBetsByDefaultCheckBox
        '
        Me.verifyBetsByDefaultCheckBox.Location = New System.Drawing.Point(14, 9)
        Me.verifyBetsByDefaultCheckBox.Name = "verifyBetsByDefaultCheckBox"
        Me.verifyBetsByDefaultCheckBox.Size = New System.Drawing.Size(168, 33)
        Me.verifyBetsByDefaultCheckBox.TabIndex = 54
        Me.verifyBetsByDefaultCheckBox.Text = "Verify bets by default"
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.BetfairWebServer)
        Me.TabPage10.Controls.Add(Me.Label24)
        Me.TabPage10.Controls.Add(Me.PlaceBets_API)
        Me.TabPage10.Controls.Add(Me.ListBets_API)
        Me.TabPage10.Controls.Add(Me.Label21)
        Me.TabPage10.Controls.Add(Me.Label20)
        Me.TabPage10.Controls.Add(Me.Label18)
        Me.TabPage10.Controls.Add(Me.Prices_API)
        Me.TabPage10.Controls.Add(Me.Label19)
        Me.TabPage10.Location = New System.Drawing.Point(4, 22)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Size = New System.Drawing.Size(887, 465)
        Me.TabPage10.TabIndex = 9
        Me.TabPage10.Text = "API"
        Me.TabPage10.UseVisualStyleBackColor = True
        '
        'BetfairWebServer
        '
        Me.BetfairWebServer.Location = New System.Drawing.Point(360, 44)
        Me.BetfairWebServer.Name = "BetfairWebServer"
        Me.BetfairWebServer.Size = New System.Drawing.Size(290, 20)
        Me.BetfairWebServer.TabIndex = 9
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(262, 50)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(92, 13)
        Me.Label24.TabIndex = 8
        Me.Label24.Text = "Betfair web server"
        '
        'PlaceBets_API
        '
        Me.PlaceBets_API.AutoSize = True
        Me.PlaceBets_API.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.PlaceBets_API.Location = New System.Drawing.Point(167, 113)
        Me.PlaceBets_API.Name = "PlaceBets_API"
        Me.PlaceBets_API.Size = New System.Drawing.Size(15, 14)
        Me.PlaceBets_API.TabIndex = 7
        Me.PlaceBets_API.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.PlaceBets_API.UseVisualStyleBackColor = True
        Me.PlaceBets_API.Visible = False
        '
        'ListBets_API
        '
        Me.ListBets_API.AutoSize = True
        Me.ListBets_API.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ListBets_API.Location = New System.Drawing.Point(167, 80)
        Me.ListBets_API.Name = "ListBets_API"
        Me.ListBets_API.Size = New System.Drawing.Size(15, 14)
        Me.ListBets_API.TabIndex = 6
        Me.ListBets_API.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ListBets_API.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(81, 113)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(57, 13)
        Me.Label21.TabIndex = 5
        Me.Label21.Text = "Place bets"
        Me.Label21.Visible = False
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(81, 80)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(46, 13)
        Me.Label20.TabIndex = 4
        Me.Label20.Text = "List bets"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(81, 51)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(36, 13)
        Me.Label18.TabIndex = 3
        Me.Label18.Text = "Prices"
        '
        'Prices_API
        '
        Me.Prices_API.AutoSize = True
        Me.Prices_API.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Prices_API.Location = New System.Drawing.Point(167, 51)
        Me.Prices_API.Name = "Prices_API"
        Me.Prices_API.Size = New System.Drawing.Size(15, 14)
        Me.Prices_API.TabIndex = 2
        Me.Prices_API.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Prices_API.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(152, 25)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(52, 13)
        Me.Label19.TabIndex = 1
        Me.Label19.Text = "Use API?"
        '
        'TabPage11
        '
        Me.TabPage11.Controls.Add(Me.GroupBox8)
        Me.TabPage11.Controls.Add(Me.GroupBox7)
        Me.TabPage11.Controls.Add(Me.GroupBox6)
        Me.TabPage11.Location = New System.Drawing.Point(4, 22)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Size = New System.Drawing.Size(887, 465)
        Me.TabPage11.TabIndex = 10
        Me.TabPage11.Text = "Hot keys"
        Me.TabPage11.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.BackColor = System.Drawing.Color.LightGray
        Me.GroupBox8.Controls.Add(Me.ScreenRecordMainAndLadder)
        Me.GroupBox8.Controls.Add(Me.Label64)
        Me.GroupBox8.Controls.Add(Me.ScreenRecordingLimit)
        Me.GroupBox8.Controls.Add(Me.Label63)
        Me.GroupBox8.Controls.Add(Me.StartStopRecordingCB)
        Me.GroupBox8.Controls.Add(Me.F4TogglesCrossMatching)
        Me.GroupBox8.Controls.Add(Me.F3CancelsUnmatched)
        Me.GroupBox8.Controls.Add(Me.ToggleStopLoss)
        Me.GroupBox8.Controls.Add(Me.ToggleTickOffset)
        Me.GroupBox8.Location = New System.Drawing.Point(20, 20)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(363, 200)
        Me.GroupBox8.TabIndex = 6
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Global"
        '
        'ScreenRecordMainAndLadder
        '
        Me.ScreenRecordMainAndLadder.AutoSize = True
        Me.ScreenRecordMainAndLadder.Location = New System.Drawing.Point(25, 155)
        Me.ScreenRecordMainAndLadder.Name = "ScreenRecordMainAndLadder"
        Me.ScreenRecordMainAndLadder.Size = New System.Drawing.Size(282, 17)
        Me.ScreenRecordMainAndLadder.TabIndex = 12
        Me.ScreenRecordMainAndLadder.Text = "Record main window and ladder popup simultaneously"
        Me.ScreenRecordMainAndLadder.UseVisualStyleBackColor = True
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(167, 131)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(43, 13)
        Me.Label64.TabIndex = 11
        Me.Label64.Text = "minutes"
        '
        'ScreenRecordingLimit
        '
        Me.ScreenRecordingLimit.Location = New System.Drawing.Point(108, 129)
        Me.ScreenRecordingLimit.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ScreenRecordingLimit.Name = "ScreenRecordingLimit"
        Me.ScreenRecordingLimit.Size = New System.Drawing.Size(55, 20)
        Me.ScreenRecordingLimit.TabIndex = 10
        Me.ScreenRecordingLimit.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(23, 131)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(87, 13)
        Me.Label63.TabIndex = 9
        Me.Label63.Text = "Limit recording to"
        '
        'StartStopRecordingCB
        '
        Me.StartStopRecordingCB.AutoSize = True
        Me.StartStopRecordingCB.Location = New System.Drawing.Point(6, 111)
        Me.StartStopRecordingCB.Name = "StartStopRecordingCB"
        Me.StartStopRecordingCB.Size = New System.Drawing.Size(185, 17)
        Me.StartStopRecordingCB.TabIndex = 8
        Me.StartStopRecordingCB.Text = "R Starts/Stops Screen Recording"
        Me.StartStopRecordingCB.UseVisualStyleBackColor = True
        '
        'F4TogglesCrossMatching
        '
        Me.F4TogglesCrossMatching.AutoSize = True
        Me.F4TogglesCrossMatching.Location = New System.Drawing.Point(6, 42)
        Me.F4TogglesCrossMatching.Name = "F4TogglesCrossMatching"
        Me.F4TogglesCrossMatching.Size = New System.Drawing.Size(210, 17)
        Me.F4TogglesCrossMatching.TabIndex = 7
        Me.F4TogglesCrossMatching.Text = "F4 Toggles Cross Matching Calculation"
        Me.F4TogglesCrossMatching.UseVisualStyleBackColor = True
        '
        'F3CancelsUnmatched
        '
        Me.F3CancelsUnmatched.AutoSize = True
        Me.F3CancelsUnmatched.Location = New System.Drawing.Point(6, 19)
        Me.F3CancelsUnmatched.Name = "F3CancelsUnmatched"
        Me.F3CancelsUnmatched.Size = New System.Drawing.Size(157, 17)
        Me.F3CancelsUnmatched.TabIndex = 6
        Me.F3CancelsUnmatched.Text = "F3 cancels unmatched bets"
        Me.F3CancelsUnmatched.UseVisualStyleBackColor = True
        '
        'ToggleStopLoss
        '
        Me.ToggleStopLoss.AutoSize = True
        Me.ToggleStopLoss.Location = New System.Drawing.Point(6, 88)
        Me.ToggleStopLoss.Name = "ToggleStopLoss"
        Me.ToggleStopLoss.Size = New System.Drawing.Size(125, 17)
        Me.ToggleStopLoss.TabIndex = 5
        Me.ToggleStopLoss.Text = "F12 toggles stop loss"
        Me.ToggleStopLoss.UseVisualStyleBackColor = True
        '
        'ToggleTickOffset
        '
        Me.ToggleTickOffset.AutoSize = True
        Me.ToggleTickOffset.Location = New System.Drawing.Point(6, 65)
        Me.ToggleTickOffset.Name = "ToggleTickOffset"
        Me.ToggleTickOffset.Size = New System.Drawing.Size(130, 17)
        Me.ToggleTickOffset.TabIndex = 4
        Me.ToggleTickOffset.Text = "F11 toggles tick offset"
        Me.ToggleTickOffset.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.BackColor = System.Drawing.Color.LightGray
        Me.GroupBox7.Controls.Add(Me.GridStakeHotKeysCB)
        Me.GroupBox7.Controls.Add(Me.GridAltKeyReversesOdds)
        Me.GroupBox7.Controls.Add(Me.GridDeleteKey)
        Me.GroupBox7.Controls.Add(Me.GridPageUpDownKeys)
        Me.GroupBox7.Controls.Add(Me.gridCancelLayBetsHotKeyEnabled)
        Me.GroupBox7.Controls.Add(Me.gridCancelBackBetsHotKeyEnabled)
        Me.GroupBox7.Controls.Add(Me.SpaceBarTogglesOverrideOdds)
        Me.GroupBox7.Location = New System.Drawing.Point(20, 244)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(363, 200)
        Me.GroupBox7.TabIndex = 5
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Grid interface"
        '
        'GridStakeHotKeysCB
        '
        Me.GridStakeHotKeysCB.AutoSize = True
        Me.GridStakeHotKeysCB.Location = New System.Drawing.Point(6, 157)
        Me.GridStakeHotKeysCB.Name = "GridStakeHotKeysCB"
        Me.GridStakeHotKeysCB.Size = New System.Drawing.Size(272, 17)
        Me.GridStakeHotKeysCB.TabIndex = 10
        Me.GridStakeHotKeysCB.Text = "Q,W,E,A,S,D select stakes. (+Ctrl key for lay stakes)"
        Me.GridStakeHotKeysCB.UseVisualStyleBackColor = True
        '
        'GridAltKeyReversesOdds
        '
        Me.GridAltKeyReversesOdds.AutoSize = True
        Me.GridAltKeyReversesOdds.Location = New System.Drawing.Point(6, 134)
        Me.GridAltKeyReversesOdds.Name = "GridAltKeyReversesOdds"
        Me.GridAltKeyReversesOdds.Size = New System.Drawing.Size(127, 17)
        Me.GridAltKeyReversesOdds.TabIndex = 9
        Me.GridAltKeyReversesOdds.Text = "Alt key reverses odds"
        Me.GridAltKeyReversesOdds.UseVisualStyleBackColor = True
        '
        'GridDeleteKey
        '
        Me.GridDeleteKey.AutoSize = True
        Me.GridDeleteKey.Location = New System.Drawing.Point(6, 111)
        Me.GridDeleteKey.Name = "GridDeleteKey"
        Me.GridDeleteKey.Size = New System.Drawing.Size(225, 17)
        Me.GridDeleteKey.TabIndex = 8
        Me.GridDeleteKey.Text = "Delete key closes markets in coupon view"
        Me.GridDeleteKey.UseVisualStyleBackColor = True
        '
        'GridPageUpDownKeys
        '
        Me.GridPageUpDownKeys.AutoSize = True
        Me.GridPageUpDownKeys.Location = New System.Drawing.Point(6, 88)
        Me.GridPageUpDownKeys.Name = "GridPageUpDownKeys"
        Me.GridPageUpDownKeys.Size = New System.Drawing.Size(292, 17)
        Me.GridPageUpDownKeys.TabIndex = 7
        Me.GridPageUpDownKeys.Text = "Up/Pg Up && Down/Pg Down navigates coupon markets"
        Me.GridPageUpDownKeys.UseVisualStyleBackColor = True
        '
        'gridCancelLayBetsHotKeyEnabled
        '
        Me.gridCancelLayBetsHotKeyEnabled.AutoSize = True
        Me.gridCancelLayBetsHotKeyEnabled.Location = New System.Drawing.Point(6, 65)
        Me.gridCancelLayBetsHotKeyEnabled.Name = "gridCancelLayBetsHotKeyEnabled"
        Me.gridCancelLayBetsHotKeyEnabled.Size = New System.Drawing.Size(112, 17)
        Me.gridCancelLayBetsHotKeyEnabled.TabIndex = 6
        Me.gridCancelLayBetsHotKeyEnabled.Text = "X cancels lay bets"
        Me.gridCancelLayBetsHotKeyEnabled.UseVisualStyleBackColor = True
        '
        'gridCancelBackBetsHotKeyEnabled
        '
        Me.gridCancelBackBetsHotKeyEnabled.AutoSize = True
        Me.gridCancelBackBetsHotKeyEnabled.Location = New System.Drawing.Point(6, 42)
        Me.gridCancelBackBetsHotKeyEnabled.Name = "gridCancelBackBetsHotKeyEnabled"
        Me.gridCancelBackBetsHotKeyEnabled.Size = New System.Drawing.Size(123, 17)
        Me.gridCancelBackBetsHotKeyEnabled.TabIndex = 5
        Me.gridCancelBackBetsHotKeyEnabled.Text = "Z cancels back bets"
        Me.gridCancelBackBetsHotKeyEnabled.UseVisualStyleBackColor = True
        '
        'SpaceBarTogglesOverrideOdds
        '
        Me.SpaceBarTogglesOverrideOdds.AutoSize = True
        Me.SpaceBarTogglesOverrideOdds.Location = New System.Drawing.Point(6, 19)
        Me.SpaceBarTogglesOverrideOdds.Name = "SpaceBarTogglesOverrideOdds"
        Me.SpaceBarTogglesOverrideOdds.Size = New System.Drawing.Size(179, 17)
        Me.SpaceBarTogglesOverrideOdds.TabIndex = 1
        Me.SpaceBarTogglesOverrideOdds.Text = "Space bar toggles override odds"
        Me.SpaceBarTogglesOverrideOdds.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.Color.LightGray
        Me.GroupBox6.Controls.Add(Me.SSortsLaddersCB)
        Me.GroupBox6.Controls.Add(Me.MCentresAllLaddersCheckBox)
        Me.GroupBox6.Controls.Add(Me.LadderStakeHotKeysEnabled)
        Me.GroupBox6.Controls.Add(Me.CClosesPosition)
        Me.GroupBox6.Controls.Add(Me.ZCancelsLayBets)
        Me.GroupBox6.Controls.Add(Me.XCancelsBackBets)
        Me.GroupBox6.Location = New System.Drawing.Point(504, 20)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(363, 200)
        Me.GroupBox6.TabIndex = 4
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Ladder interface"
        '
        'SSortsLaddersCB
        '
        Me.SSortsLaddersCB.AutoSize = True
        Me.SSortsLaddersCB.Location = New System.Drawing.Point(6, 134)
        Me.SSortsLaddersCB.Name = "SSortsLaddersCB"
        Me.SSortsLaddersCB.Size = New System.Drawing.Size(165, 17)
        Me.SSortsLaddersCB.TabIndex = 8
        Me.SSortsLaddersCB.Text = "F Sorts ladders (favourite first)"
        Me.SSortsLaddersCB.UseVisualStyleBackColor = True
        '
        'MCentresAllLaddersCheckBox
        '
        Me.MCentresAllLaddersCheckBox.AutoSize = True
        Me.MCentresAllLaddersCheckBox.Location = New System.Drawing.Point(6, 111)
        Me.MCentresAllLaddersCheckBox.Name = "MCentresAllLaddersCheckBox"
        Me.MCentresAllLaddersCheckBox.Size = New System.Drawing.Size(123, 17)
        Me.MCentresAllLaddersCheckBox.TabIndex = 7
        Me.MCentresAllLaddersCheckBox.Text = "M centres all ladders"
        Me.MCentresAllLaddersCheckBox.UseVisualStyleBackColor = True
        '
        'LadderStakeHotKeysEnabled
        '
        Me.LadderStakeHotKeysEnabled.AutoSize = True
        Me.LadderStakeHotKeysEnabled.Location = New System.Drawing.Point(6, 88)
        Me.LadderStakeHotKeysEnabled.Name = "LadderStakeHotKeysEnabled"
        Me.LadderStakeHotKeysEnabled.Size = New System.Drawing.Size(154, 17)
        Me.LadderStakeHotKeysEnabled.TabIndex = 6
        Me.LadderStakeHotKeysEnabled.Text = "Q,W,E,A,S,D select stakes"
        Me.LadderStakeHotKeysEnabled.UseVisualStyleBackColor = True
        '
        'CClosesPosition
        '
        Me.CClosesPosition.AutoSize = True
        Me.CClosesPosition.Location = New System.Drawing.Point(6, 65)
        Me.CClosesPosition.Name = "CClosesPosition"
        Me.CClosesPosition.Size = New System.Drawing.Size(105, 17)
        Me.CClosesPosition.TabIndex = 5
        Me.CClosesPosition.Text = "C closes position"
        Me.CClosesPosition.UseVisualStyleBackColor = True
        '
        'ZCancelsLayBets
        '
        Me.ZCancelsLayBets.AutoSize = True
        Me.ZCancelsLayBets.Location = New System.Drawing.Point(6, 42)
        Me.ZCancelsLayBets.Name = "ZCancelsLayBets"
        Me.ZCancelsLayBets.Size = New System.Drawing.Size(112, 17)
        Me.ZCancelsLayBets.TabIndex = 4
        Me.ZCancelsLayBets.Text = "Z cancels lay bets"
        Me.ZCancelsLayBets.UseVisualStyleBackColor = True
        '
        'XCancelsBackBets
        '
        Me.XCancelsBackBets.AutoSize = True
        Me.XCancelsBackBets.Location = New System.Drawing.Point(6, 19)
        Me.XCancelsBackBets.Name = "XCancelsBackBets"
        Me.XCancelsBackBets.Size = New System.Drawing.Size(123, 17)
        Me.XCancelsBackBets.TabIndex = 3
        Me.XCancelsBackBets.Text = "X cancels back bets"
        Me.XCancelsBackBets.UseVisualStyleBackColor = True
        '
        'TabPage12
        '
        Me.TabPage12.Controls.Add(Me.GroupBox9)
        Me.TabPage12.Location = New System.Drawing.Point(4, 22)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Size = New System.Drawing.Size(887, 465)
        Me.TabPage12.TabIndex = 11
        Me.TabPage12.Text = "Calculations"
        Me.TabPage12.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Label43)
        Me.GroupBox9.Controls.Add(Me.LayWomPerc3)
        Me.GroupBox9.Controls.Add(Me.LayWomPerc2)
        Me.GroupBox9.Controls.Add(Me.LayWomPerc1)
        Me.GroupBox9.Controls.Add(Me.BackWomPerc3)
        Me.GroupBox9.Controls.Add(Me.BackWomPerc2)
        Me.GroupBox9.Controls.Add(Me.BackWomPerc1)
        Me.GroupBox9.Controls.Add(Me.Label42)
        Me.GroupBox9.Controls.Add(Me.Label41)
        Me.GroupBox9.Location = New System.Drawing.Point(15, 17)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(330, 147)
        Me.GroupBox9.TabIndex = 0
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Weight of Money"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(17, 32)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(287, 13)
        Me.Label43.TabIndex = 8
        Me.Label43.Text = "Adjust stakes before calculation (100% means not adjusted)"
        '
        'LayWomPerc3
        '
        Me.LayWomPerc3.Location = New System.Drawing.Point(261, 106)
        Me.LayWomPerc3.Name = "LayWomPerc3"
        Me.LayWomPerc3.Size = New System.Drawing.Size(51, 20)
        Me.LayWomPerc3.TabIndex = 7
        Me.LayWomPerc3.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'LayWomPerc2
        '
        Me.LayWomPerc2.Location = New System.Drawing.Point(183, 106)
        Me.LayWomPerc2.Name = "LayWomPerc2"
        Me.LayWomPerc2.Size = New System.Drawing.Size(51, 20)
        Me.LayWomPerc2.TabIndex = 6
        Me.LayWomPerc2.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'LayWomPerc1
        '
        Me.LayWomPerc1.Location = New System.Drawing.Point(105, 106)
        Me.LayWomPerc1.Name = "LayWomPerc1"
        Me.LayWomPerc1.Size = New System.Drawing.Size(51, 20)
        Me.LayWomPerc1.TabIndex = 5
        Me.LayWomPerc1.Value = New Decimal(New Integer() {70, 0, 0, 0})
        '
        'BackWomPerc3
        '
        Me.BackWomPerc3.Location = New System.Drawing.Point(261, 70)
        Me.BackWomPerc3.Name = "BackWomPerc3"
        Me.BackWomPerc3.Size = New System.Drawing.Size(51, 20)
        Me.BackWomPerc3.TabIndex = 4
        Me.BackWomPerc3.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'BackWomPerc2
        '
        Me.BackWomPerc2.Location = New System.Drawing.Point(183, 70)
        Me.BackWomPerc2.Name = "BackWomPerc2"
        Me.BackWomPerc2.Size = New System.Drawing.Size(51, 20)
        Me.BackWomPerc2.TabIndex = 3
        Me.BackWomPerc2.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'BackWomPerc1
        '
        Me.BackWomPerc1.Location = New System.Drawing.Point(105, 70)
        Me.BackWomPerc1.Name = "BackWomPerc1"
        Me.BackWomPerc1.Size = New System.Drawing.Size(51, 20)
        Me.BackWomPerc1.TabIndex = 2
        Me.BackWomPerc1.Value = New Decimal(New Integer() {70, 0, 0, 0})
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(24, 108)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(71, 13)
        Me.Label42.TabIndex = 1
        Me.Label42.Text = "Lay Stakes %"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(16, 72)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(79, 13)
        Me.Label41.TabIndex = 0
        Me.Label41.Text = "Back Stakes %"
        '
        'TabPage13
        '
        Me.TabPage13.Controls.Add(Me.Label68)
        Me.TabPage13.Controls.Add(Me.LiveVideoExternalChromeSize)
        Me.TabPage13.Controls.Add(Me.Label67)
        Me.TabPage13.Controls.Add(Me.LiveVideoScrollBarsCB)
        Me.TabPage13.Controls.Add(Me.Label66)
        Me.TabPage13.Controls.Add(Me.ExternalBrowserOnTopCB)
        Me.TabPage13.Controls.Add(Me.GroupBox11)
        Me.TabPage13.Location = New System.Drawing.Point(4, 22)
        Me.TabPage13.Name = "TabPage13"
        Me.TabPage13.Size = New System.Drawing.Size(887, 465)
        Me.TabPage13.TabIndex = 12
        Me.TabPage13.Text = "Live Video"
        Me.TabPage13.UseVisualStyleBackColor = True
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label66.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label66.Location = New System.Drawing.Point(196, 60)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(662, 16)
        Me.Label66.TabIndex = 2
        Me.Label66.Text = "You need to be logged into Betfair in Google Chrome for the external browser opti" & _
    "on to function."
        '
        'ExternalBrowserOnTopCB
        '
        Me.ExternalBrowserOnTopCB.AutoSize = True
        Me.ExternalBrowserOnTopCB.Location = New System.Drawing.Point(22, 168)
        Me.ExternalBrowserOnTopCB.Name = "ExternalBrowserOnTopCB"
        Me.ExternalBrowserOnTopCB.Size = New System.Drawing.Size(180, 17)
        Me.ExternalBrowserOnTopCB.TabIndex = 1
        Me.ExternalBrowserOnTopCB.Text = "External Browser Always On Top"
        Me.ExternalBrowserOnTopCB.UseVisualStyleBackColor = True
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.ExternalBrowserRB)
        Me.GroupBox11.Controls.Add(Me.BuiltInBrowserRB)
        Me.GroupBox11.Location = New System.Drawing.Point(22, 16)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(168, 74)
        Me.GroupBox11.TabIndex = 0
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Web Browser"
        '
        'ExternalBrowserRB
        '
        Me.ExternalBrowserRB.AutoSize = True
        Me.ExternalBrowserRB.Location = New System.Drawing.Point(6, 42)
        Me.ExternalBrowserRB.Name = "ExternalBrowserRB"
        Me.ExternalBrowserRB.Size = New System.Drawing.Size(143, 17)
        Me.ExternalBrowserRB.TabIndex = 1
        Me.ExternalBrowserRB.TabStop = True
        Me.ExternalBrowserRB.Text = "External Chrome Browser"
        Me.ExternalBrowserRB.UseVisualStyleBackColor = True
        '
        'BuiltInBrowserRB
        '
        Me.BuiltInBrowserRB.AutoSize = True
        Me.BuiltInBrowserRB.Location = New System.Drawing.Point(6, 19)
        Me.BuiltInBrowserRB.Name = "BuiltInBrowserRB"
        Me.BuiltInBrowserRB.Size = New System.Drawing.Size(57, 17)
        Me.BuiltInBrowserRB.TabIndex = 0
        Me.BuiltInBrowserRB.TabStop = True
        Me.BuiltInBrowserRB.Text = "Built In"
        Me.BuiltInBrowserRB.UseVisualStyleBackColor = True
        '
        'LiveVideoScrollBarsCB
        '
        Me.LiveVideoScrollBarsCB.AutoSize = True
        Me.LiveVideoScrollBarsCB.Location = New System.Drawing.Point(22, 118)
        Me.LiveVideoScrollBarsCB.Name = "LiveVideoScrollBarsCB"
        Me.LiveVideoScrollBarsCB.Size = New System.Drawing.Size(197, 17)
        Me.LiveVideoScrollBarsCB.TabIndex = 105
        Me.LiveVideoScrollBarsCB.Text = "Enable scroll bars on built in browser"
        Me.LiveVideoScrollBarsCB.UseVisualStyleBackColor = True
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(19, 213)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(145, 13)
        Me.Label67.TabIndex = 106
        Me.Label67.Text = "External Chrome browser size"
        '
        'LiveVideoExternalChromeSize
        '
        Me.LiveVideoExternalChromeSize.Location = New System.Drawing.Point(170, 211)
        Me.LiveVideoExternalChromeSize.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.LiveVideoExternalChromeSize.Minimum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.LiveVideoExternalChromeSize.Name = "LiveVideoExternalChromeSize"
        Me.LiveVideoExternalChromeSize.Size = New System.Drawing.Size(49, 20)
        Me.LiveVideoExternalChromeSize.TabIndex = 107
        Me.LiveVideoExternalChromeSize.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(222, 215)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(15, 13)
        Me.Label68.TabIndex = 108
        Me.Label68.Text = "%"
        '
        'Preferences
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(928, 544)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Preferences"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Preferences"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.GridAmountDecimals, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ToolTipInitialDelay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SelecToolTipDelay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridRowHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.LoadTodaysPlusHours, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        CType(Me.LadderDepth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LadderLastPriceMatchedChartWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Highlight60SecsTradedVolValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NrLadders, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.StopLossOffset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LadderRowHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        CType(Me.StreamConflationMs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SecondsBeforeRefreshChange, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RefreshRateBeforeStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ThrottleLimitUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        CType(Me.NotesPopUpMaxWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaxDiagLogFileSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage8.PerformLayout()
        CType(Me.SecondsFromEventStartUD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage9.ResumeLayout(False)
        Me.TabPage9.PerformLayout()
        Me.WithdDrawalRepriceOptions.ResumeLayout(False)
        Me.WithdDrawalRepriceOptions.PerformLayout()
        CType(Me.RollUpStakes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BalanceRefreshRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.ChartMaxHours, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RefreshRate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage10.ResumeLayout(False)
        Me.TabPage10.PerformLayout()
        Me.TabPage11.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        CType(Me.ScreenRecordingLimit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.TabPage12.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        CType(Me.LayWomPerc3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayWomPerc2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayWomPerc1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BackWomPerc3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BackWomPerc2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BackWomPerc1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage13.ResumeLayout(False)
        Me.TabPage13.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        CType(Me.LiveVideoExternalChromeSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
