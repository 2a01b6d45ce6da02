' Fills the Preferences form from My.Settings when it loads. One Load handler first hides,
' disables, removes or relabels controls and tab pages and rebuilds the auto-load markets list. It
' then copies each stored setting into its matching control. Order matters in several places: the
' ladder chart list loses its first item before the saved index is mapped onto it, and the market
' list is rebuilt before saved names are matched against it. Some visibility choices also read
' controls set earlier in the handler. A few settings that are zero or not allowed are given
' defaults and written back into My.Settings during the load.
Imports IRemoteLib
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.IO.Compression
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Web
Imports System.Xml.Serialization
Imports System.Windows.Forms.ComponentModel.Com2Interop
Imports System.Web.Services.Protocols
Imports RaldadorRecordIRemote

Partial Public Class Preferences
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs once per opening of the form. It moves values from My.Settings into controls and, in a
    ''' few places, changes My.Settings in memory. It never calls My.Settings.Save itself.
    ''' </summary>
    Private Sub Preferences_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles MyBase.Load

        ' Any exception ends loading at the failing line, and the Catch shows a message saying
        ' so. Controls after that line keep their designer values, and later settings,
        ' including defaults written back into My.Settings, are not applied.
        Try

            ' Set before anything else, so it is already in force for the whole load. Nothing in
            ' this handler sets it back to False.
            ApplicationLevelKeyboardEvents.ignore = True
            ' Runs before the tab-specific setup below. If it throws, none of the following lines
            ' run and every control keeps its designer value.
            loadGeneralPrefs()

            '==================================================================================================================================
            '
            ' Betfair Tab (now hidden)
            '
            '==================================================================================================================================

            TabControl1.TabPages.Remove(TabPage10)

            ' TabPage12 is kept only when userName is exactly "SampleDeveloper". For every other
            ' user the page is taken out of the tab control for this instance of the form.
            If userName <> "SampleDeveloper" Then
                TabControl1.TabPages.Remove(TabPage12)
            End If


            ' These three controls are hidden or disabled without being given values anywhere else
            ' in this handler.
            Label12.Visible = False
            comIPAddressTB.Visible = False
            nettProfitLossCheckBox.Enabled = False


            '==================================================================================================================================
            '
            ' Market Grid Tab (Avalibility Amount Grid Preference)
            '
            '==================================================================================================================================

            ShowCrossMatchedPrices.Visible = False
            ' Hiding a control does not stop it being filled. DisplayRaceStatusCB and
            ' ShowCrossMatchedPrices still get their checked state from My.Settings further down,
            ' so only what the user sees changes.
            DisplayRaceStatusCB.Visible = False

            '==================================================================================================================================
            '
            ' Exchange Behaviour Tab
            '
            '==================================================================================================================================

            CrossMatching.Visible = False
            ' F4TogglesCrossMatching is hidden here but still gets its Checked value from
            ' My.Settings further down.
            F4TogglesCrossMatching.Visible = False
            ' The item indexes are fixed positions. The list must hold at least 23 items, or
            ' SetItemCheckState throws and the Catch stops the load here. Indeterminate shows both
            ' items as greyed, neither checked nor unchecked.
            CheckedListBox1.SetItemCheckState(9, CheckState.Indeterminate)
            CheckedListBox1.SetItemCheckState(22, CheckState.Indeterminate)

            ' HiliteCrossMatching is hidden but still checked from My.Settings.hiliteCrossMatching
            ' later on.
            HiliteCrossMatching.Visible = False

            '==================================================================================================================================
            '
            '  Market Schedule Tab
            '
            '==================================================================================================================================

            ExcludeBelowMatchedLabel.Visible = False
            ' ExcludeBelowTotal is hidden, but its Text is still set from excludeBelowTotalMatched
            ' further down.
            ExcludeBelowTotal.Visible = False

            ' MarketInfoOnTab is hidden but still gets its Checked value from
            ' marketInfoButtonOnTab further down.
            MarketInfoOnTab.Visible = False

            '==================================================================================================================================
            '
            ' Market Tree Tab (Market in Play Stream Preference - removed)
            '
            '==================================================================================================================================

            StreamPricesCB.Visible = False
            StreamOrdersCB.Visible = False
            ' The streaming option boxes are hidden. FullPricesStreamByDefaultCheckBox is still
            ' checked from fullStreamByDefault later, and the stream settings are also captured as
            ' initial values near the end.
            FullPricesStreamByDefaultCheckBox.Visible = False


            ' The captions are replaced at run time. RollUpStakes is moved to the same Top as
            ' Label60 so the value control lines up with its new label.
            NoRollUpCB.Text = "Do not roll up stakes"
            Label60.Text = "Roll up stake"
            RollUpStakes.Top = Label60.Top


            ' The list is cleared and rebuilt in a fixed order before the saved selections are
            ' applied further down. Matching is by item text, so changing any caption here means
            ' the saved names no longer find it.
            AutoLoadMarketsList.Items.Clear()
            AutoLoadMarketsList.Items.Add("All UK Win (Horse Racing)")
            AutoLoadMarketsList.Items.Add("All UK Place (Horse Racing)")
            AutoLoadMarketsList.Items.Add("All IRE Win (Horse Racing)")
            AutoLoadMarketsList.Items.Add("All IRE Place (Horse Racing)")
            AutoLoadMarketsList.Items.Add("All AUS Win (Horse Racing)")
            AutoLoadMarketsList.Items.Add("All AUS Place (Horse Racing)")
            AutoLoadMarketsList.Items.Add("All NZL Win (Horse Racing)")
            AutoLoadMarketsList.Items.Add("All NZL Place (Horse Racing)")
            AutoLoadMarketsList.Items.Add("All US Win (Horse Racing)")
            AutoLoadMarketsList.Items.Add("All US Place (Horse Racing)")
            AutoLoadMarketsList.Items.Add("All RSA Win (Horse Racing)")
            AutoLoadMarketsList.Items.Add("All RSA Place (Horse Racing)")
            AutoLoadMarketsList.Items.Add("All UAE Win (Horse Racing)")
            AutoLoadMarketsList.Items.Add("All UAE Place (Horse Racing)")
            AutoLoadMarketsList.Items.Add("All FRA Win (Horse Racing)")
            AutoLoadMarketsList.Items.Add("All FRA Place (Horse Racing)")
            AutoLoadMarketsList.Items.Add("All UK Win (Greyhounds)")
            AutoLoadMarketsList.Items.Add("All UK Place (Greyhounds)")
            AutoLoadMarketsList.Items.Add("All UK Forecast (Greyhounds)")
            AutoLoadMarketsList.Items.Add("All IRE Win (Greyhounds)")
            AutoLoadMarketsList.Items.Add("All IRE Place (Greyhounds)")
            AutoLoadMarketsList.Items.Add("All AUS Win (Greyhounds)")
            AutoLoadMarketsList.Items.Add("All AUS Place (Greyhounds)")
            AutoLoadMarketsList.Items.Add("All in play soccer match odds")
            AutoLoadMarketsList.Items.Add("All in play soccer correct score")
            AutoLoadMarketsList.Items.Add("All in play soccer over/under 2.5 goals")
            AutoLoadMarketsList.Items.Add("All in play tennis match odds")
            AutoLoadMarketsList.Items.Add("All in play MLB Baseball match odds")

            ' Removing the first entry shifts every remaining item down by one. The saved
            ' defaultLadderChart value is mapped onto this shorter list further down.
            DefaultLadderChart.Items.RemoveAt(0)

            ' TabPage13 is taken out of the tab control for every user, unlike TabPage12 above.
            TabControl1.TabPages.Remove(TabPage13)

            ' The throttle checkbox cannot be changed by the user, and the warning label is shown
            ' next to it instead.
            ThrottleReqCB.Enabled = False
            ThrottleWarningLabel.Visible = True


            WithdDrawalRepriceOptions.Visible = True


            '==================================================================================================================================
            '
            ' Bet Tab
            '
            '==================================================================================================================================

            AllowKeepBetsInPlayCB.Visible = False

            ' Values 1, 2 and 3 each check one radio button. Any other stored value, including 0,
            ' matches no Case and leaves all three at their designer state.
            Dim repriceSetting As Integer = My.Settings.withdrawRepriceOption
            Select Case repriceSetting
                Case 1
                    WithdrawalReprice.Checked = True
                Case 2
                    WithdrawalCancel.Checked = True
                Case 3
                    WithdrawalDontReprice.Checked = True
            End Select

            '==================================================================================================================================
            '
            ' Live Video Widget Page or Screen Recorder Tab
            '
            '==================================================================================================================================

            RecordCurrentOrdersCB.Visible = False
            ' LiveVideoScrollBarsCB and RecordCurrentOrdersCB are hidden but still get their
            ' checked state from My.Settings near the end of the handler.
            LiveVideoScrollBarsCB.Visible = False

            '==================================================================================================================================
            '
            ' Video Page Tab
            '
            '==================================================================================================================================


            AutoCheckStartTimesCB.Visible = False
            ' GroupBox10 is hidden with everything inside it. AutoCheckStartTimesCB is hidden on
            ' its own as well.
            GroupBox10.Visible = False


            Dim count As Integer

            ' Unchecks every item first, so only names found in the saved list end up checked.
            For count = 0 To AutoLoadMarketsList.Items.Count - 1
                AutoLoadMarketsList.SetItemChecked(count, False)
            Next

            Dim i As Integer
            ' For each saved name, the inner loop finds the first list item with the same text and
            ' checks it, then stops. For example, a saved "All UK Win (Horse Racing)" checks index
            ' 0. Saved names with no matching item are skipped, and a duplicated name only checks
            ' the same item again.
            For count = 0 To My.Settings.autoLoadMarketsList.Count - 1
                For i = 0 To AutoLoadMarketsList.Items.Count - 1
                    If AutoLoadMarketsList.Items(i) = My.Settings.autoLoadMarketsList(count) Then
                        AutoLoadMarketsList.SetItemChecked(i, True)
                        Exit For
                    End If
                Next

            Next


            If Not requestChargesAccepted = True And False Then
                ThrottleReqCB.Enabled = False
                ThrottleReqCB.Checked = True
                My.Settings.throttleRequests = True
                ThrottleLimitUpDown.Maximum = 20
            End If

            ' These lines copy stored values straight into controls without changing My.Settings.
            HorseNotesFolder.Text = My.Settings.horseNotesFolder
            Prices_API.Checked = My.Settings.prices_API
            ListBets_API.Checked = My.Settings.listBets_API
            PlaceBets_API.Checked = My.Settings.placeBets_API

            ' Select Case compileExchange always takes the Case 2, 3 branch, so the one-based mapping below is
            ' the one in force.
            Select Case compileExchange
                Case 1
                    ' Here the stored number is used directly as the list index, with no shift for
                    ' the item removed earlier.
                    DefaultLadderChart.SelectedIndex = My.Settings.defaultLadderChart
                Case 2, 3
                    ' A stored 0 is first raised to 1, and that change is written back to
                    ' My.Settings. Subtracting 1 then gives the index in the shortened list:
                    ' stored 1 selects index 0, and stored 3 selects index 2.
                    If My.Settings.defaultLadderChart = 0 Then
                        My.Settings.defaultLadderChart = 1
                    End If
                    DefaultLadderChart.SelectedIndex = My.Settings.defaultLadderChart - 1
            End Select

            ShowSilksOnLadder.Checked = My.Settings.showSilksOnLadder
            CentreLadderAt.Text = My.Settings.centreLadderAtOdds.ToString
            CentreLadderAtOddsByDefault.Checked = My.Settings.centreLadderAtOddsByDefault

            ' When greyhound info is disabled, both boxes keep their designer visibility. Their
            ' settings are also forced to False in My.Settings, so a True saved earlier is lost
            ' for this session.
            If enableGreyhoundInfo Then
                ShowBelowMin.Visible = True
                ShowGreyhoundInfo.Visible = True
                ShowBelowMin.Checked = My.Settings.showBelowMinOnLadder
                ShowGreyhoundInfo.Checked = My.Settings.showGreyhoundInfo
            Else
                My.Settings.showBelowMinOnLadder = False
                My.Settings.showGreyhoundInfo = False

            End If


            BetfairWebServer.Text = My.Settings.betfairWebServer
            WinAndPlaceCheckBox.Checked = My.Settings.loadWinAndPlaceInPairs
            ' LoadSepVenuesCB is not assigned anywhere in this handler. WinAndPlaceCheckBox
            ' therefore shows or hides according to whatever state that box has when this line
            ' runs.
            If LoadSepVenuesCB.Checked Then
                WinAndPlaceCheckBox.Visible = True
            Else
                WinAndPlaceCheckBox.Visible = False
            End If

            IncludeBelowMinInMarketDepth.Checked = My.Settings.includeBelowMinInMarketDepth

            ' A stored height of 0 counts as unset. It becomes 15 when compressedLadder is True
            ' and 22 otherwise, and the default is written back to My.Settings before the control
            ' reads it.
            If My.Settings.ladderRowHeight = 0 Then
                If My.Settings.compressedLadder Then
                    My.Settings.ladderRowHeight = 15
                Else
                    My.Settings.ladderRowHeight = 22
                End If
            End If

            ' The Value setters on these numeric controls throw when the stored number is outside
            ' the control's Minimum to Maximum range. That sends the load to the Catch and leaves
            ' every later control unset.
            LadderRowHeight.Value = My.Settings.ladderRowHeight

            FontButton.Text = My.Settings.ladderFont
            ' The setting name laddderFontSize is spelled with three d's and must stay that way to
            ' read the stored value.
            LadderFontSize.Text = My.Settings.laddderFontSize.ToString

            comPort.Text = My.Settings.comPort
            COMServerEnabledCB.Checked = My.Settings.enableCOM



            AutoSelectFirstPresetStake.Checked = My.Settings.ladderAutoSelectFirstPresetStake
            UnmatchedBetsInLiab.Checked = My.Settings.unmatchedBetsInLiab

            ' MaxLiabPerClickCB is not set in this handler, so UnmatchedBetsInLiab is hidden or
            ' shown according to that box's state at this point.
            If MaxLiabPerClickCB.Checked Then
                UnmatchedBetsInLiab.Visible = False
            Else
                UnmatchedBetsInLiab.Visible = True
            End If


            SuspendSoundEnabled.Checked = My.Settings.playSuspendedSound
            ThirtySecondSoundEnabled.Checked = My.Settings.play30SecondSound


            StopLossOffset.Value = My.Settings.rightClickStopLossOffset
            AutoLoadOnNewPage.Checked = My.Settings.autoLoadQuickPickOnNewTab

            ChartMaxHours.Value = My.Settings.chartMaxHours

            HighlightUnmatchedOdds.Checked = My.Settings.hiliteGridUnmatchedOdds
            Prices3DEffect.Checked = My.Settings.pricesGrid3DEffect
            SpaceBarTogglesOverrideOdds.Checked = My.Settings.spaceBarTogglesOverrideOdds

            MouseOverHighlightsSelection.Checked = My.Settings.gridMouseOverHighlightsSelection
            KeepInPlay.Checked = My.Settings.keepInPlayByDefault
            SPInPlay.Checked = My.Settings.SPInPlayByDefault
            KeepOffsetInPlay.Checked = My.Settings.keepOffsetInPlayByDefault
            KeepOffsetAtSP.Checked = My.Settings.keepOffsetSPByDefault
            SingleLevelProfit.Checked = My.Settings.gridIndividualLevelProfit
            ReverseLadder.Checked = My.Settings.reverseLadder
            BettingOptionsVisible.Checked = My.Settings.displayBettingOptionsDefault
            BetsManagerVisible.Checked = My.Settings.displayBetsManagerDefault

            ' Only 0 selects the grid. Every other stored value, whether negative or above 1,
            ' selects the ladder.
            If My.Settings.defaultInterface = 0 Then
                GridIsDefault.Checked = True
            Else
                LadderIsDefault.Checked = True
            End If

            PriceMoveChart.Checked = My.Settings.levelProfitChart

            CancelBetsOnLevelProfitGrid.Checked = My.Settings.cancelBetsOnLevelProfitGrid
            CancelBetsOnLevelProfitLadder.Checked = My.Settings.cancelBetsOnLevelProfitLadder
            ShadedMarketTree.Checked = My.Settings.ShadedMarketTree
            BackLayPricesShaded.Checked = My.Settings.backLayPricesShaded
            MultiRowTabs.Checked = My.Settings.multiLineTabs
            MarketTreeVisible.Checked = My.Settings.marketTreeVisibleByDefault
            HideTreeTimes.Checked = My.Settings.hideMarketTreeTimes

            RightClickReversesBets.Checked = My.Settings.rightClickReversesBets

            NrLadders.Value = My.Settings.NrLadders
            GridRowHeight.Value = My.Settings.gridCellHeight
            ThrottleLimitAdjust.Checked = My.Settings.displayThrottleOnLadder


            AutoCentre.Checked = My.Settings.ladderAutoCentre
            LadderDisplayJockey.Checked = My.Settings.ladderDisplayJockey
            ExcludePlaceMarkets.Checked = My.Settings.excludePlaceMarkets
            ExcludeGreyhoundPlaceMarkets.Checked = My.Settings.excludeGreyhoundPlaceMarkets
            PlaceBeforeWin.Checked = My.Settings.placeBeforeWin
            MarketInfoOnTab.Checked = My.Settings.marketInfoButtonOnTab
            ' Exactly one of the two radio buttons is checked, depending on closeButtonOnTab. The
            ' other one keeps its designer state.
            If My.Settings.closeButtonOnTab Then
                CloseButtonOnTab.Checked = True
            Else
                RightClickCloseTab.Checked = True
            End If

            TwoLineTabTitle.Checked = My.Settings.tabTwoLineTitle
            TabWidth.Value = My.Settings.tabWidth

            CrossMatching.Checked = My.Settings.crossMatching
            HiliteCrossMatching.Checked = My.Settings.hiliteCrossMatching
            CalcTickPercOnDecimal.Checked = My.Settings.calcTickPercAsDecimal
            F3CancelsUnmatched.Checked = My.Settings.F3CancelsUnmatched
            ToggleTickOffset.Checked = My.Settings.F11TogglesTickOffset
            ToggleStopLoss.Checked = My.Settings.F12TogglesStopLoss
            ZCancelsLayBets.Checked = My.Settings.ladderCancelLayBetsHotKeyEnabled
            XCancelsBackBets.Checked = My.Settings.ladderCancelBackBetsHotKeyEnabled
            CClosesPosition.Checked = My.Settings.ladderTakeLevelProfitHotKeyEnabled

            TickOffsetWaitMatch.Checked = My.Settings.tickOffsetWaitFullMatch


            MouseWheelScrollsGrid.Checked = My.Settings.mouseWheelScrollsGrid
            HiliteQuickPickOnMouseOver.Checked = My.Settings.mouseOverHilitesQuickPick
            SelecToolTipDelay.Value = My.Settings.formToolTipDelay
            StretchSilksImage.Checked = My.Settings.stretchSilksImage
            RetainQuickPickList.Checked = My.Settings.retainQuickPickList
            BalanceRefreshRate.Value = My.Settings.balanceRefreshRate
            TitleBarSubInfo.Checked = My.Settings.titleBarSubInfo

            BackWomPerc1.Value = My.Settings.backWomPerc1
            BackWomPerc2.Value = My.Settings.backWomPerc2
            BackWomPerc3.Value = My.Settings.backWomPerc3
            LayWomPerc1.Value = My.Settings.layWomPerc1
            LayWomPerc2.Value = My.Settings.layWomPerc2
            LayWomPerc3.Value = My.Settings.layWomPerc3

            ToolTipInitialDelay.Value = My.Settings.formToolTipInitialDelay
            FlashLastTraded.Checked = My.Settings.gridFlashLastPriceMatched
            F4TogglesCrossMatching.Checked = My.Settings.F4TogglesCrossMatching

            MyBetsDisplayedByDefault.Checked = My.Settings.myBetsDisplayedByDefault
            LadderRightClickConditionalBet.Checked = My.Settings.ladderRightClickConditionalBet
            SaveTransLogOnExit.Checked = My.Settings.saveTransactionLog
            SingleClickRedCursor.Checked = My.Settings.singleClickRedCursor
            SingleClickRedCursorLadder.Checked = My.Settings.singleClickRedCursorLadder
            DisplayMarketPathInHeader.Checked = My.Settings.displayPathOnGridHeader
            gridCancelBackBetsHotKeyEnabled.Checked = My.Settings.gridCancelBackBetsHotKeyEnabled
            gridCancelLayBetsHotKeyEnabled.Checked = My.Settings.gridCancelLayBetsHotKeyEnabled


            SeparateRefreshBeforeStart.Checked = My.Settings.separateRefreshBeforeStart
            RefreshRateBeforeStart.Value = My.Settings.refreshRateBeforeStart
            SecondsBeforeRefreshChange.Value = My.Settings.secondsBeforeRefreshChange


            MatchedBetAlertWAV.Text = My.Settings.matchedBetAlertWAV
            MatchedBetAlertEnabled.Checked = My.Settings.matchedBetAlertWAVEnabled

            hiliteUnselectedTabsOnBetMatch.Checked = My.Settings.hiliteUnselectedTabsOnBetMatch
            RememberPlaceBetPosition.Checked = My.Settings.rememberPlaceBetPosition

            ExcludeBelowTotal.Text = My.Settings.excludeBelowTotalMatched.ToString

            RightClickReverseBetsIncludeCustomCols.Checked = My.Settings.rightClickReverseBetsCustomColumns
            ' This depends on RightClickReversesBets having been checked from My.Settings a few
            ' lines earlier. Moving this line above that assignment would base visibility on the
            ' designer value.
            RightClickReverseBetsIncludeCustomCols.Visible = RightClickReversesBets.Checked

            KeepSelectionNameVisibleWhenHiding.Checked = My.Settings.keepSelecNameVisibleWhenHiding
            LadderStakeHotKeysEnabled.Checked = My.Settings.ladderStakeHotKeysEnabled
            LadderPopUpMinimiseWithMainWindow.Checked = My.Settings.ladderPopUpMinimiseWithMainWindow

            IgnoreRedLevelProfit.Checked = My.Settings.ignoreRedLevelProfit

            SolidSelectionHilite.Checked = My.Settings.solidSelectionHilite

            GridColumnHeadersVisible.Checked = My.Settings.gridColumnHeadersVisible
            GridStakeButtonsVisible.Checked = My.Settings.gridStakeButtonsVisible

            LadderDisplayStakeChangingOdds.Checked = My.Settings.ladderDisplayStakesChangingOdds
            SortSoccerFixturesByTime.Checked = My.Settings.sortSoccerFixturesByTime

            StaggerStartTimes.Checked = My.Settings.staggerStartTimes


            DisplayStallDrawLadder.Checked = My.Settings.displayStallDrawOnLadder
            DisplaySaddleClothLadder.Checked = My.Settings.displaySaddleClothLadder
            ' Visibility follows the stored showSilksOnLadder setting, not the ShowSilksOnLadder
            ' checkbox. If the user changes that box later, these two lines are not re-run.
            DisplayStallDrawLadder.Visible = My.Settings.showSilksOnLadder
            DisplaySaddleClothLadder.Visible = My.Settings.showSilksOnLadder

            GridPageUpDownKeys.Checked = My.Settings.pageUpDownCouponKey
            GridDeleteKey.Checked = My.Settings.deleteKeyCloseCouponMarket

            MaxDiagLogFileSize.Value = My.Settings.maxDiagFileSize
            GridAmountDecimals.Value = My.Settings.gridAmountDecimals

            TradedVolRatioOfLargestAmount.Checked = My.Settings.ladderTradedVolRatioOfLargestAmount
            LevelProfitChartInLevelProfitColumn.Checked = My.Settings.levelProfitChartInLevelProfit
            TradedVolNextToLastPriceMatched.Checked = My.Settings.ladderTradedVolNextToLastPriceMatchedChart

            Highlight60SecsTradedVolCB.Checked = My.Settings.highlightLast60SecsTradedVolLadder
            Highlight60SecsTradedVolValue.Value = My.Settings.highlightLast60SecsTradedVolLadderValue


            LadderLastPriceMatchedChartWidth.Value = My.Settings.ladderLastPriceChartLineWidth

            GridAltKeyReversesOdds.Checked = My.Settings.gridAltReverseOdds

            RollUpStakes.Value = My.Settings.rollUpStakes

            LadderDepth.Value = My.Settings.ladderDepth

            '==================================================================================================================================
            '
            ' Market Grid Tab
            '
            '==================================================================================================================================

            ShowCrossMatchedPrices.Checked = My.Settings.showVirtualPrices
            HiliteCrossover.Checked = My.Settings.ladderHiliteCrossover

            MaxLiabPopupEnabled.Checked = My.Settings.maxLiabPopupEnabled

            ShowJockeyOnGrid.Checked = My.Settings.showJockeyOnGrid

            AllowUnmatchedSPInPlay.Checked = My.Settings.allowUnmatchedSPInPlay
            PlaceOrderWaitMatch.Checked = My.Settings.placeOrderWaitForMatch

            ' show initial staking mode
            For count = 0 To StakingMode.Items.Count - 1
                ' Compares each item's text with the stored mode name and selects the first match.
                ' If nothing matches, SelectedIndex keeps its designer value.
                If StakingMode.Items(count) = My.Settings.defaultStakingMode Then
                    StakingMode.SelectedIndex = count
                    Exit For
                End If
            Next

            '==================================================================================================================================
            '
            ' Bookmaker Tab
            '
            '==================================================================================================================================

            If Not IsNothing(My.Settings.quickPickExcludeText) Then
                ' Joins the stored lines with CRLF and adds no newline after the last one. For
                ' example, "abc" and "xyz" become "abc", a line break, then "xyz". AppendText adds
                ' to whatever text the box already holds, and a Nothing collection is skipped by
                ' the check above.
                For count = 0 To My.Settings.quickPickExcludeText.Count - 1
                    QuickPickExcludeText.AppendText(My.Settings.quickPickExcludeText.Item(count))
                    If count < My.Settings.quickPickExcludeText.Count - 1 Then QuickPickExcludeText.AppendText(vbCrLf)
                Next
            End If

            ' =================================================
            ' Live stream feed
            ' =================================================

            proxyServerChanged = False
            ' The three change flags start False on every opening of the form.
            streamPricesChanged = False
            streamOrdersChanged = False

            ' These record the stream and virtual-price settings as they stood when the form
            ' opened. They are kept separately from the controls that the user may change.
            streamPricesInitial = My.Settings.streamPrices
            streamOrdersInitial = My.Settings.streamOrders
            streamConflateMsInitial = My.Settings.conflateStreamMs
            showVirtualPricesInitial = My.Settings.showVirtualPrices

            FullPricesStreamByDefaultCheckBox.Checked = My.Settings.fullStreamByDefault


            StreamConflationMs.Value = My.Settings.conflateStreamMs

            NotesPopUpMaxWidth.Value = My.Settings.maxNotesPopUpWidth

            MCentresAllLaddersCheckBox.Checked = My.Settings.mCentresAllLadders

            ' Selection tool tip font button
            SelecToolTipFontButton.Text = My.Settings.selectionToolTipFont.Name & " (" & My.Settings.selectionToolTipFont.Size.ToString & ")"

            IgnoreMinPayoutCB.Checked = My.Settings.ignoreMinPayout


            ' NoRollUpCB had its caption replaced earlier. Here its checked state comes from
            ' disableRollUpStakes.
            NoRollUpCB.Checked = My.Settings.disableRollUpStakes

            DisplayRaceStatusCB.Checked = My.Settings.displayRaceStatus

            RecordCurrentOrdersCB.Checked = My.Settings.recordAPICurrentOrders

            AutoCheckStartTimesCB.Checked = My.Settings.autoCheckStartTimes

            SSortsLaddersCB.Checked = My.Settings.SSortsLadders

            LadderWhiteBackgroundNoOffersCB.Checked = My.Settings.ladderNoOffersWhiteBackground

            LadderHighlightAllOffersCB.Checked = My.Settings.ladderHighlightAllOffers

            LiveVideoScrollBarsCB.Checked = My.Settings.liveVideoScrollBars

            SoundAlertEnabledOnEachTabCB.Checked = My.Settings.soundAlertEnabledOnEachTabByDefault

            SecondsFromEventStartUD.Value = My.Settings.secondsFromEventStartAlert

            ClickingProfitColumnUpdatesUnmatchedCB.Checked = My.Settings.gridProfitColumnClickUpdatesUnmatched

            AutoSelectLadderOnTabSelect.Checked = My.Settings.autoSelectLadderOnTabSelect

            StartStopRecordingCB.Checked = My.Settings.recordHotKeyEnabled

            ShowSelecToolTipCB.Checked = My.Settings.ladderSelecToolTipEnabled

            ScreenRecordingLimit.Value = My.Settings.screenRecordingLimit

            AutoLevelTickOffsetDefault.Checked = My.Settings.autoLevelTickOffsetDefault
            AutoLevelStopLossDefault.Checked = My.Settings.autoLevelStopLossDefault

            ScreenRecordMainAndLadder.Checked = My.Settings.screenRecordMainAndLadder

            GridStakeHotKeysCB.Checked = My.Settings.gridStakeHotKeysEnabled

            LoadTodaysPlusHours.Value = My.Settings.loadTodaysEventsPlusHours

            AllowKeepBetsInPlayCB.Checked = My.Settings.allowKeepBetsPlacedInPlay

            ' Exactly one browser radio button is checked, depending on
            ' displayLiveVideoPopUpFromChromeBrowser. The other keeps its designer state.
            If My.Settings.displayLiveVideoPopUpFromChromeBrowser Then
                ExternalBrowserRB.Checked = True
            Else
                BuiltInBrowserRB.Checked = True
            End If

            ExternalBrowserOnTopCB.Checked = My.Settings.externalBrowserLiveVideoAlwaysOnTop

            LiveVideoExternalChromeSize.Value = My.Settings.liveVideoChromePopUpSizePerc


        Catch ex As Exception
            ' The message includes the exception text. The form stays open with whatever mix of
            ' loaded and designer values was reached.
            MsgBox("Some preferences could not be loaded and are showing default values:" & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, Me.Text)
        End Try

    End Sub


End Class
