Imports Betting_Assistant.Module1
Imports System.Windows.Forms

Partial Public Class Preferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies every control on the dialog into the settings, saves them, then raises
    ''' preferencesChanged. Any exception ends the copy at that point and is shown to the user, so later
    ''' settings keep their old values, the save call is skipped and listeners are never notified.
    ''' Settings already assigned stay changed in memory.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Values go either into module variables that loadGeneralPrefs reads back, such as the
        ' stake defaults and colVisible, or straight into My.Settings.
        Try
            Dim i As Integer

            suspendWAVFileName = suspendWAVfileInput.Text
            My.Settings.eventStartWAV = eventStartWAV.Text
            defaultBackStake = backStake.Text
            defaultLayStake = layStake.Text
            defaultDutchProfit = dutchProfit.Text
            ' Module1 is named because revBetsByDefault is also a check box on this form, and
            ' without the module name it would refer to the control.
            Module1.revBetsByDefault = revBetsByDefault.Checked
            verifyBetsByDefault = verifyBetsByDefaultCheckBox.Checked
            fillMissingPricesReq = fillMissingPricesCheckBox.Checked
            maximumLiability = maxLiability.Text
            ' Checked-list positions do not match colVisible indexes. Positions 6, 9 and 10 go to
            ' My.Settings instead, so colVisible(7) onward use shifted positions, and
            ' colVisible(0) is never set here.
            colVisible(1) = isColumnSelected(0)
            colVisible(2) = isColumnSelected(1)
            colVisible(3) = isColumnSelected(2)
            colVisible(4) = isColumnSelected(3)
            colVisible(5) = isColumnSelected(4)
            colVisible(6) = isColumnSelected(5)
            My.Settings.altLayStakeVisible = isColumnSelected(6)
            colVisible(7) = isColumnSelected(7)
            colVisible(8) = isColumnSelected(8)
            ' An Indeterminate item gives False through isColumnSelected, so projectedSPVisible is
            ' saved as False while item 9 stays in that state.
            My.Settings.projectedSPVisible = isColumnSelected(9)
            My.Settings.conditionalBetsVisible = isColumnSelected(10)
            ' From here colVisible runs two behind the list position, because positions 9 and 10
            ' went to settings. Position 11 sets colVisible(9), and position 18 sets
            ' colVisible(16).
            colVisible(9) = isColumnSelected(11)
            colVisible(10) = isColumnSelected(12)
            colVisible(11) = isColumnSelected(13)
            colVisible(12) = isColumnSelected(14)
            colVisible(13) = isColumnSelected(15)
            colVisible(14) = isColumnSelected(16)
            colVisible(15) = isColumnSelected(17)
            colVisible(16) = isColumnSelected(18)
            ' Position 19 pairs with showSilksPref, which loadGeneralPrefs puts back at the same
            ' position.
            showSilksPref = isColumnSelected(19)
            ' List positions 16 to 18 are also copied into colVisible(14) to colVisible(16) above.
            ' Each of those three items therefore sets two flags.
            My.Settings.reductionFactorVisible = isColumnSelected(16)
            My.Settings.lastPriceMatchedVisible = isColumnSelected(17)
            My.Settings.totalMatchedVisible = isColumnSelected(18)
            My.Settings.backStakeColVisible = isColumnSelected(20)
            My.Settings.layStakeColVisible = isColumnSelected(21)
            ' Position 22 works like position 9: stallDrawColVisible is False whenever the item is
            ' Indeterminate, and loadGeneralPrefs never changes that item.
            My.Settings.stallDrawColVisible = isColumnSelected(22)
            My.Settings.avgMatchedPriceColVisible = isColumnSelected(23)
            My.Settings.horseNotesColumnVisible = isColumnSelected(24)
            ' CDec throws on empty or non-numeric text. That ends the method here, before anything
            ' is saved or the event is raised.
            altBackStake = CDec(altBackStakeTB.Text)
            layAt1000Stake = getVal(layAt1000TB.Text)
            nettProfitAndLoss = nettProfitLossCheckBox.Checked
            defaultRefreshRate = RefreshRate.Value
            maxLiabPerClick = MaxLiabPerClickCB.Checked
            My.Settings.enableCOM = COMServerEnabledCB.Checked
            My.Settings.comIPAddress = comIPAddressTB.Text
            My.Settings.hiliteFavs = HiliteFavsCB.Checked
            ' Read back from the setting just assigned, so the module copy and the setting hold
            ' the same address text.
            comIPAddress = My.Settings.comIPAddress
            My.Settings.refreshLadderFullDepth = IncludeMarketDepthCB.Checked
            My.Settings.refreshLadderMarketVolume = IncludeTradedVolumeCB.Checked
            My.Settings.autoLoadMarketsVenuesSeparate = LoadSepVenuesCB.Checked
            My.Settings.quickPickAboveMarketsTree = quickPickAboveMarketsTreeCB.Checked
            My.Settings.NrLadders = NrLadders.Value
            My.Settings.compressedLadder = CompressedLadder.Checked
            My.Settings.throttleRequests = ThrottleReqCB.Checked
            My.Settings.throttleLimit = ThrottleLimitUpDown.Value
            ' Listeners are told about the new limit here, before the save. If a later step
            ' throws, they keep the new limit even though it was never saved.
            raiseThrottleChangeEvent(My.Settings.throttleLimit)
            My.Settings.useNewBetsManager = UseBetsManagerCB.Checked
            ' The alternative lay stake goes to My.Settings directly, while the alternative back
            ' stake above goes to a module variable. loadGeneralPrefs reads each one from the same
            ' place it is written.
            My.Settings.altLayStake = getVal(altLayStakeTB.Text)
            My.Settings.showGraphOnLadder = DisplayGraph.Checked
            My.Settings.ladderLevelProfitEnabled = displayLevelProfitColumn.Checked
            My.Settings.quickPickOnlyToday = OnlyToday.Checked
            My.Settings.horseNotesFolder = HorseNotesFolder.Text
            My.Settings.prices_API = Prices_API.Checked
            My.Settings.listBets_API = ListBets_API.Checked
            My.Settings.placeBets_API = PlaceBets_API.Checked
            ' compileExchange is 2, so only the Case 2, 3 branch runs. The stored chart
            ' number is always one above the list index, so the first entry (index 0) is saved as
            ' 1.
            Select Case compileExchange
                Case 1
                    My.Settings.defaultLadderChart = DefaultLadderChart.SelectedIndex
                Case 2, 3
                    My.Settings.defaultLadderChart = DefaultLadderChart.SelectedIndex + 1
            End Select
            My.Settings.showSilksOnLadder = ShowSilksOnLadder.Checked
            My.Settings.centreLadderAtOdds = getVal(CentreLadderAt.Text)
            My.Settings.centreLadderAtOddsByDefault = CentreLadderAtOddsByDefault.Checked
            ' The ladder form or its button may not exist. The label is refreshed only when both
            ' do, and otherwise it picks up the value when next built.
            If Not IsNothing(tb) AndAlso Not IsNothing(tb.centreAllLaddersAtButton) Then
                ' The text is built from the value just stored after getVal's conversion, not from
                ' the raw box text. With centreLadderAtOdds of 3.5 the button reads Centre all @
                ' 3.5.
                tb.centreAllLaddersAtButton.Text = "Centre all @ " & My.Settings.centreLadderAtOdds.ToString
            End If
            My.Settings.showBelowMinOnLadder = ShowBelowMin.Checked
            My.Settings.showGreyhoundInfo = ShowGreyhoundInfo.Checked
            'setup autoLoadMarketsList
            My.Settings.autoLoadMarketsList.Clear()
            ' Only checked entries are kept, in list order. An unchecked entry is dropped from the
            ' setting rather than stored as off.
            For i = 0 To AutoLoadMarketsList.Items.Count - 1
                If AutoLoadMarketsList.GetItemChecked(i) Then
                    My.Settings.autoLoadMarketsList.Add(AutoLoadMarketsList.Items(i))
                End If
            Next
            My.Settings.betfairWebServer = BetfairWebServer.Text
            My.Settings.loadWinAndPlaceInPairs = WinAndPlaceCheckBox.Checked
            My.Settings.includeBelowMinInMarketDepth = IncludeBelowMinInMarketDepth.Checked
            My.Settings.ladderRowHeight = LadderRowHeight.Value
            My.Settings.ladderFont = FontButton.Text
            ' The result of getVal is converted again with CDbl, so the font size is stored as a
            ' Double.
            My.Settings.laddderFontSize = CDbl(getVal(LadderFontSize.Text))
            My.Settings.comPort = comPort.Text
            My.Settings.ladderAutoSelectFirstPresetStake = AutoSelectFirstPresetStake.Checked
            My.Settings.unmatchedBetsInLiab = UnmatchedBetsInLiab.Checked
            My.Settings.playSuspendedSound = SuspendSoundEnabled.Checked
            My.Settings.play30SecondSound = ThirtySecondSoundEnabled.Checked
            My.Settings.rightClickStopLossOffset = StopLossOffset.Value
            My.Settings.autoLoadQuickPickOnNewTab = AutoLoadOnNewPage.Checked
            My.Settings.chartMaxHours = ChartMaxHours.Value
            My.Settings.hiliteGridUnmatchedOdds = HighlightUnmatchedOdds.Checked
            My.Settings.pricesGrid3DEffect = Prices3DEffect.Checked
            My.Settings.spaceBarTogglesOverrideOdds = SpaceBarTogglesOverrideOdds.Checked
            My.Settings.gridMouseOverHighlightsSelection = MouseOverHighlightsSelection.Checked
            My.Settings.keepInPlayByDefault = KeepInPlay.Checked
            My.Settings.SPInPlayByDefault = SPInPlay.Checked
            My.Settings.keepOffsetInPlayByDefault = KeepOffsetInPlay.Checked
            My.Settings.keepOffsetSPByDefault = KeepOffsetAtSP.Checked
            My.Settings.gridIndividualLevelProfit = SingleLevelProfit.Checked
            My.Settings.reverseLadder = ReverseLadder.Checked
            My.Settings.displayBettingOptionsDefault = BettingOptionsVisible.Checked
            My.Settings.displayBetsManagerDefault = BetsManagerVisible.Checked
            ' 0 means the grid interface and 1 means the other one. Any unchecked state falls to
            ' 1.
            If GridIsDefault.Checked Then
                My.Settings.defaultInterface = 0
            Else
                My.Settings.defaultInterface = 1
            End If
            ' Always saved as False, whatever the dialog shows.
            My.Settings.includeAusMarkets = False
            My.Settings.levelProfitChart = PriceMoveChart.Checked
            My.Settings.cancelBetsOnLevelProfitGrid = CancelBetsOnLevelProfitGrid.Checked
            My.Settings.cancelBetsOnLevelProfitLadder = CancelBetsOnLevelProfitLadder.Checked
            '*** New preferences ***
            My.Settings.ShadedMarketTree = ShadedMarketTree.Checked
            My.Settings.backLayPricesShaded = BackLayPricesShaded.Checked
            My.Settings.multiLineTabs = MultiRowTabs.Checked
            My.Settings.marketTreeVisibleByDefault = MarketTreeVisible.Checked
            My.Settings.hideMarketTreeTimes = HideTreeTimes.Checked
            My.Settings.rightClickReversesBets = RightClickReversesBets.Checked
            My.Settings.gridCellHeight = GridRowHeight.Value
            My.Settings.displayThrottleOnLadder = ThrottleLimitAdjust.Checked
            My.Settings.ladderAutoCentre = AutoCentre.Checked
            My.Settings.ladderDisplayJockey = LadderDisplayJockey.Checked
            My.Settings.excludePlaceMarkets = ExcludePlaceMarkets.Checked
            My.Settings.excludeGreyhoundPlaceMarkets = ExcludeGreyhoundPlaceMarkets.Checked
            My.Settings.placeBeforeWin = PlaceBeforeWin.Checked
            My.Settings.marketInfoButtonOnTab = MarketInfoOnTab.Checked
            My.Settings.closeButtonOnTab = CloseButtonOnTab.Checked
            My.Settings.tabTwoLineTitle = TwoLineTabTitle.Checked
            My.Settings.tabWidth = TabWidth.Value
            My.Settings.crossMatching = CrossMatching.Checked
            My.Settings.hiliteCrossMatching = HiliteCrossMatching.Checked
            My.Settings.calcTickPercAsDecimal = CalcTickPercOnDecimal.Checked
            My.Settings.F3CancelsUnmatched = F3CancelsUnmatched.Checked
            My.Settings.F11TogglesTickOffset = ToggleTickOffset.Checked
            My.Settings.F12TogglesStopLoss = ToggleStopLoss.Checked
            My.Settings.ladderCancelBackBetsHotKeyEnabled = XCancelsBackBets.Checked
            My.Settings.ladderCancelLayBetsHotKeyEnabled = ZCancelsLayBets.Checked
            My.Settings.ladderTakeLevelProfitHotKeyEnabled = CClosesPosition.Checked
            My.Settings.tickOffsetWaitFullMatch = TickOffsetWaitMatch.Checked
            My.Settings.mouseWheelScrollsGrid = MouseWheelScrollsGrid.Checked
            My.Settings.mouseOverHilitesQuickPick = HiliteQuickPickOnMouseOver.Checked
            My.Settings.formToolTipDelay = SelecToolTipDelay.Value
            My.Settings.stretchSilksImage = StretchSilksImage.Checked
            My.Settings.retainQuickPickList = RetainQuickPickList.Checked
            My.Settings.balanceRefreshRate = BalanceRefreshRate.Value
            My.Settings.titleBarSubInfo = TitleBarSubInfo.Checked
            ' The three back and three lay percentage boxes map one to one by their number.
            ' Nothing here checks one value against another.
            My.Settings.backWomPerc1 = BackWomPerc1.Value
            My.Settings.backWomPerc2 = BackWomPerc2.Value
            My.Settings.backWomPerc3 = BackWomPerc3.Value
            My.Settings.layWomPerc1 = LayWomPerc1.Value
            My.Settings.layWomPerc2 = LayWomPerc2.Value
            My.Settings.layWomPerc3 = LayWomPerc3.Value
            My.Settings.formToolTipInitialDelay = ToolTipInitialDelay.Value
            My.Settings.gridFlashLastPriceMatched = FlashLastTraded.Checked
            ' The combo box text is stored rather than an index, so the saved value is the item's
            ' wording.
            My.Settings.defaultStakingMode = StakingMode.Text
            My.Settings.F4TogglesCrossMatching = F4TogglesCrossMatching.Checked
            My.Settings.myBetsDisplayedByDefault = MyBetsDisplayedByDefault.Checked
            My.Settings.ladderRightClickConditionalBet = LadderRightClickConditionalBet.Checked
            My.Settings.saveTransactionLog = SaveTransLogOnExit.Checked
            My.Settings.singleClickRedCursor = SingleClickRedCursor.Checked
            My.Settings.singleClickRedCursorLadder = SingleClickRedCursorLadder.Checked
            My.Settings.displayPathOnGridHeader = DisplayMarketPathInHeader.Checked
            My.Settings.gridCancelBackBetsHotKeyEnabled = gridCancelBackBetsHotKeyEnabled.Checked
            My.Settings.gridCancelLayBetsHotKeyEnabled = gridCancelLayBetsHotKeyEnabled.Checked
            My.Settings.separateRefreshBeforeStart = SeparateRefreshBeforeStart.Checked
            ' The before-start refresh rate and the seconds value are stored whether or not
            ' SeparateRefreshBeforeStart is checked.
            My.Settings.refreshRateBeforeStart = RefreshRateBeforeStart.Value
            My.Settings.secondsBeforeRefreshChange = SecondsBeforeRefreshChange.Value

            My.Settings.matchedBetAlertWAV = MatchedBetAlertWAV.Text
            My.Settings.matchedBetAlertWAVEnabled = MatchedBetAlertEnabled.Checked
            My.Settings.hiliteUnselectedTabsOnBetMatch = hiliteUnselectedTabsOnBetMatch.Checked
            My.Settings.rememberPlaceBetPosition = RememberPlaceBetPosition.Checked
            My.Settings.excludeBelowTotalMatched = getVal(ExcludeBelowTotal.Text)
            My.Settings.rightClickReverseBetsCustomColumns = RightClickReverseBetsIncludeCustomCols.Checked
            My.Settings.keepSelecNameVisibleWhenHiding = KeepSelectionNameVisibleWhenHiding.Checked
            My.Settings.ladderStakeHotKeysEnabled = LadderStakeHotKeysEnabled.Checked
            My.Settings.ladderPopUpMinimiseWithMainWindow = LadderPopUpMinimiseWithMainWindow.Checked
            My.Settings.ignoreRedLevelProfit = IgnoreRedLevelProfit.Checked
            My.Settings.solidSelectionHilite = SolidSelectionHilite.Checked
            My.Settings.gridColumnHeadersVisible = GridColumnHeadersVisible.Checked
            My.Settings.gridStakeButtonsVisible = GridStakeButtonsVisible.Checked
            My.Settings.ladderDisplayStakesChangingOdds = LadderDisplayStakeChangingOdds.Checked
            My.Settings.sortSoccerFixturesByTime = SortSoccerFixturesByTime.Checked
            My.Settings.staggerStartTimes = StaggerStartTimes.Checked
            My.Settings.displayStallDrawOnLadder = DisplayStallDrawLadder.Checked
            My.Settings.displaySaddleClothLadder = DisplaySaddleClothLadder.Checked
            My.Settings.pageUpDownCouponKey = GridPageUpDownKeys.Checked
            My.Settings.deleteKeyCloseCouponMarket = GridDeleteKey.Checked
            My.Settings.maxDiagFileSize = MaxDiagLogFileSize.Value
            My.Settings.gridAmountDecimals = GridAmountDecimals.Value
            My.Settings.ladderTradedVolRatioOfLargestAmount = TradedVolRatioOfLargestAmount.Checked
            My.Settings.levelProfitChartInLevelProfit = LevelProfitChartInLevelProfitColumn.Checked
            My.Settings.ladderTradedVolNextToLastPriceMatchedChart = TradedVolNextToLastPriceMatched.Checked
            My.Settings.highlightLast60SecsTradedVolLadder = Highlight60SecsTradedVolCB.Checked
            ' The highlight amount is stored even when the check box on the line above is
            ' unchecked.
            My.Settings.highlightLast60SecsTradedVolLadderValue = Highlight60SecsTradedVolValue.Value
            My.Settings.ladderLastPriceChartLineWidth = LadderLastPriceMatchedChartWidth.Value
            My.Settings.gridAltReverseOdds = GridAltKeyReversesOdds.Checked
            ' Only the roll-up amount is stored here. Its on/off switch, NoRollUpCB, is assigned
            ' further down, after savePrefs.
            My.Settings.rollUpStakes = RollUpStakes.Value
            My.Settings.ladderDepth = LadderDepth.Value
            My.Settings.showVirtualPrices = ShowCrossMatchedPrices.Checked
            My.Settings.ladderHiliteCrossover = HiliteCrossover.Checked
            My.Settings.maxLiabPopupEnabled = MaxLiabPopupEnabled.Checked
            ' If several of these boxes are checked, the last one wins (3 over 2 over 1). If none
            ' is checked, the previous option is kept.
            If WithdrawalReprice.Checked Then My.Settings.withdrawRepriceOption = 1
            If WithdrawalCancel.Checked Then My.Settings.withdrawRepriceOption = 2
            If WithdrawalDontReprice.Checked Then My.Settings.withdrawRepriceOption = 3
            'Quick Pick exclusion list
            My.Settings.quickPickExcludeText = New System.Collections.Specialized.StringCollection
            For i = 0 To QuickPickExcludeText.Lines.Length - 1
                My.Settings.quickPickExcludeText.Add(QuickPickExcludeText.Lines(i))
            Next
            My.Settings.showJockeyOnGrid = ShowJockeyOnGrid.Checked
            My.Settings.allowUnmatchedSPInPlay = AllowUnmatchedSPInPlay.Checked
            My.Settings.placeOrderWaitForMatch = PlaceOrderWaitMatch.Checked

            ' Order streaming is always saved as off, whatever the dialog shows.
            My.Settings.streamOrders = False
            My.Settings.conflateStreamMs = StreamConflationMs.Value
            ' If savePrefs throws, the stream flags below are not recalculated and
            ' preferencesChanged is not raised.
            savePrefs()
            ' This must run after showVirtualPrices (set from ShowCrossMatchedPrices) and
            ' conflateStreamMs are assigned above. Virtual prices and conflation changes count
            ' only while price streaming is on. For example, a conflation change from 0 to 100
            ' with streamPrices False leaves this False.
            streamPricesChanged = (My.Settings.streamPrices <> streamPricesInitial) Or _
                (My.Settings.streamPrices And (showVirtualPricesInitial <> My.Settings.showVirtualPrices)) Or _
                (My.Settings.streamPrices And (streamConflateMsInitial <> My.Settings.conflateStreamMs))
            ' streamOrders is forced to False just above, so this is True only when
            ' streamOrdersInitial was True.
            streamOrdersChanged = (My.Settings.streamOrders <> streamOrdersInitial)
            ' These settings are assigned after savePrefs has already run.
            My.Settings.fullStreamByDefault = FullPricesStreamByDefaultCheckBox.Checked
            My.Settings.maxNotesPopUpWidth = NotesPopUpMaxWidth.Value
            My.Settings.mCentresAllLadders = MCentresAllLaddersCheckBox.Checked
            My.Settings.ignoreMinPayout = IgnoreMinPayoutCB.Checked
            My.Settings.disableRollUpStakes = NoRollUpCB.Checked
            My.Settings.displayRaceStatus = DisplayRaceStatusCB.Checked
            My.Settings.recordAPICurrentOrders = RecordCurrentOrdersCB.Checked
            My.Settings.autoCheckStartTimes = AutoCheckStartTimesCB.Checked
            My.Settings.SSortsLadders = SSortsLaddersCB.Checked
            My.Settings.ladderNoOffersWhiteBackground = LadderWhiteBackgroundNoOffersCB.Checked
            My.Settings.ladderHighlightAllOffers = LadderHighlightAllOffersCB.Checked
            My.Settings.liveVideoScrollBars = LiveVideoScrollBarsCB.Checked
            My.Settings.soundAlertEnabledOnEachTabByDefault = SoundAlertEnabledOnEachTabCB.Checked
            My.Settings.secondsFromEventStartAlert = SecondsFromEventStartUD.Value
            My.Settings.gridProfitColumnClickUpdatesUnmatched = ClickingProfitColumnUpdatesUnmatchedCB.Checked
            My.Settings.autoSelectLadderOnTabSelect = AutoSelectLadderOnTabSelect.Checked
            My.Settings.recordHotKeyEnabled = StartStopRecordingCB.Checked
            My.Settings.ladderSelecToolTipEnabled = ShowSelecToolTipCB.Checked
            My.Settings.screenRecordingLimit = ScreenRecordingLimit.Value
            My.Settings.autoLevelTickOffsetDefault = AutoLevelTickOffsetDefault.Checked
            My.Settings.autoLevelStopLossDefault = AutoLevelStopLossDefault.Checked
            My.Settings.screenRecordMainAndLadder = ScreenRecordMainAndLadder.Checked
            My.Settings.gridStakeHotKeysEnabled = GridStakeHotKeysCB.Checked
            My.Settings.loadTodaysEventsPlusHours = LoadTodaysPlusHours.Value
            ' Only ExternalBrowserRB is read. When it is unchecked, the setting is False,
            ' whichever other option is selected.
            My.Settings.displayLiveVideoPopUpFromChromeBrowser = ExternalBrowserRB.Checked
            My.Settings.externalBrowserLiveVideoAlwaysOnTop = ExternalBrowserOnTopCB.Checked
            My.Settings.allowKeepBetsPlacedInPlay = AllowKeepBetsInPlayCB.Checked
            ' This is the last value copied. The event below is raised after it, so listeners see
            ' all of these in-memory values, including those assigned after savePrefs.
            My.Settings.liveVideoChromePopUpSizePerc = LiveVideoExternalChromeSize.Value
            ' Reached only when every step above completed without an exception.
            RaiseEvent preferencesChanged()
        Catch ex As Exception
            ' Only ex.Message is shown, with no stack trace or log entry, unlike loadGeneralPrefs,
            ' which logs the whole exception.
            MsgBox(ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub


    ''' <summary>
    ''' Plays whatever path is in the box now, not the saved setting, so a sound can be tried before
    ''' it is saved.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' The Boolean from PlayWav is ignored, so a path that fails to play gives no message. The
        ' dialog does not respond until the sound ends.
        PlayWav(suspendWAVfileInput.Text)
    End Sub
End Class
