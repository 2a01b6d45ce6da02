' Handles market loading and manual bet placement for one tab page of the betting assistant.
' goMarket resets per-market state, loads the market through getMarketDetails, rebuilds the
' per-runner price histories from marketDetails.runners and then requests price, bet and silks
' refreshes. backLaySelectionLadder turns a ladder action into a PlaceBets job, which runs on a
' background thread after an optional confirmation dialog and a liability check. Refresh-rate
' changes go to whichever tab owns the timer: the parent tab for child pages, or the child tab
' picked by the selected layout row. Fields such as currentMarketId, marketLoading and the quick
' pick selection index are shared by all these methods.
Imports System.Web
Imports System.Net.NetworkInformation
Imports System.Threading
Imports EO.WebBrowser
Imports EO.WebEngine
Imports System.IO.Compression
Imports System.IO
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json
Imports Betfair
Imports System.Net.Http

Partial Public Class betfairTabPage
    Inherits System.Windows.Forms.TabPage

    ''' <summary>
    ''' Places one back or lay bet on the selection whose selectionId equals id. idx is passed
    ''' through as PlaceBets.id. A bidType of "L" is treated as lay and any other value as back.
    ''' ignoreOptions drops the tab's tick offset, fill-kill and stop loss settings. A nonzero
    ''' betPersist overrides the in-play persistence type, but only before the market goes in play.
    ''' cancelSelecId is passed on as PlaceBets.currentSelectionId.
    ''' </summary>
    Function backLaySelectionLadder(id As String, idx As Integer, bidType As String, odds As String, Stake As String, tickTrade As Boolean, ignoreOptions As Boolean, updateAutoBet As AutoBet, Optional betPersist As Byte = 0, Optional desc As String = "Ladder interface", Optional cancelSelecId As String = "") As Byte 'MARKET ITEM
        Try
            If Me.Cursor <> Cursors.Default Then
                Me.Cursor = Cursors.Default
            End If
            Dim x As Integer
            Dim runnerName As String = ""
            ' The best-odds text for this selection is appended to the description, which later
            ' becomes the bet's multiBetDescription.
            desc = desc & getAllBestOddsBySelecId(currentMarketId, id)
            Dim rowIdx As Integer
            ' Linear scan for the runner. If no runner matches, rowIdx stays 0 and runnerName
            ' stays empty, so the liability check uses the first runner's row. If several runners
            ' match, the last one wins.
            For x = 0 To marketDetails.runners.Length - 1
                If marketDetails.runners(x).selectionId = id Then
                    rowIdx = x
                    runnerName = marketDetails.runners(x).name
                End If
            Next
            Dim placeBet As Boolean = True
            ' The confirmation dialog appears only when verification is on, and holding Ctrl while
            ' acting skips it.
            If verifyBetsCheckBox.Checked And Not My.Computer.Keyboard.CtrlKeyDown Then
                Dim betForm As New UpdateBetForm
                mainform.AddOwnedForm(betForm)

                betForm.betType = bidType
                betForm.oddsInput.tb = Me

                ' Binary markets are priced from 0.1 to 99.9 in steps of 0.1, and the dialog shows
                ' the close-at-0 and close-at-100 profit fields instead of the normal profit
                ' label.
                If binaryMarket Then
                    betForm.oddsInput.Minimum = 0.1D
                    betForm.oddsInput.Maximum = 99.9D
                    betForm.oddsInput.Increment = 0.1D
                    betForm.binaryMarket = True
                    betForm.oddsInput.binaryMarket = binaryMarket
                    betForm.Label4.Visible = True
                    betForm.Label5.Visible = True
                    betForm.Close0Profit.Visible = True
                    betForm.Close100Profit.Visible = True
                    betForm.profitLabel.Visible = False
                End If

                ' If more than one market-type flag is set, the later block overwrites the earlier
                ' limits. The line-market range below has the final say.
                If asianMarket Then
                    betForm.oddsInput.Minimum = 1.01D
                    betForm.oddsInput.Maximum = 1000
                    betForm.oddsInput.Increment = 0.01D
                    betForm.asianMarket = True
                    betForm.oddsInput.asianMarket = asianMarket
                End If
                ' Line markets take their limits and step from the market's own unit settings
                ' rather than odds ticks.
                If lineMarket Then
                    betForm.oddsInput.Minimum = lineMarketMinUnit
                    betForm.oddsInput.Maximum = lineMarketMaxUnit
                    betForm.oddsInput.Increment = lineMarketInterval
                    betForm.lineMarket = lineMarket
                    betForm.lineMarketInterval = lineMarketInterval
                    betForm.Label2.Text = lineMarketUnit
                    betForm.profitLabel.Visible = False
                End If

                ' The incoming odds string is converted to a Decimal before it goes into the odds
                ' control. The stake is passed as text unchanged.
                Dim oddsD As Decimal = getVal(odds)
                betForm.oddsInput.Value = oddsD
                betForm.stakeInput.Text = Stake

                ' Title and colour choice. A lay shows "Laying" in the lay colour, or "Over" on a
                ' line market. On a binary market the colours swap, so a lay is "Buying" in the
                ' back colour and a back is "Selling" in the lay colour.
                If bidType = "L" Then
                    If Not binaryMarket Then
                        If Not lineMarket Then
                            betForm.Text = "Laying " & runnerName
                        Else
                            betForm.Text = "Over"
                        End If
                        betForm.BackColor = My.Settings.layOddsColor
                    Else
                        betForm.Text = "Buying " & binaryMarketName
                        betForm.BackColor = My.Settings.backOddsColor
                    End If
                Else
                    If Not binaryMarket Then
                        If Not lineMarket Then
                            betForm.Text = "Backing " & runnerName
                        Else
                            betForm.Text = "Under"
                        End If
                        betForm.BackColor = My.Settings.backOddsColor
                    Else
                        betForm.Text = "Selling " & binaryMarketName
                        betForm.BackColor = My.Settings.layOddsColor
                    End If
                End If

                betForm.Button2.Text = "OK"
                betForm.Label1.Visible = False
                betForm.stakeInput.ReadOnly = False
                ' On OK, the edited odds are rounded to two decimals and stored back into the
                ' string parameter, so 3.456 becomes "3.46". Any other dialog result cancels the
                ' bet.
                If betForm.ShowDialog() = DialogResult.OK Then
                    odds = Math.Round(getVal(betForm.oddsInput.Value.ToString), 2)
                    Stake = betForm.stakeInput.Text

                Else
                    placeBet = False
                End If
                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' here explicitly.
                betForm.Dispose()
            End If

            If placeBet Then
                ' A maximumLiability of 0 means no limit. Otherwise the bet goes ahead only if the
                ' liability from getMaxLiability for this row, side, odds and stake is at or below
                ' the limit, and the message below reports both values.
                If getMaxLiability(rowIdx, bidType, odds, Stake) <= maximumLiability Or maximumLiability = 0 Then
                    refreshBetsActive = True
                    Dim placeBets As New PlaceBets
                    placeBets.tabPage = Me
                    placeBets.id = idx
                    placeBets.bidType = bidType
                    placeBets.odds = odds
                    placeBets.stake = Stake
                    placeBets.tickTrade = tickTrade
                    ' Tick trading is never used on line markets, whatever the caller asked for.
                    If lineMarket Then
                        placeBets.tickTrade = False
                    End If
                    placeBets.closeTrade = False
                    placeBets.ausMarket = ausMarket
                    placeBets.marketId = currentMarketId
                    placeBets.selecIds = id
                    placeBets.currentSelectionId = cancelSelecId

                    placeBets.selection = runnerName
                    ' Bets from this path are always tagged with market type "O" and sub-market
                    ' "0".
                    placeBets.marketType = "O"
                    placeBets.subMarket = "0"
                    placeBets.betsDataRowCount = Me.BetsData.Rows.Count
                    placeBets.betsManDataRowCount = Me.BetsManData.Rows.Count
                    placeBets.autoBetUpdate = updateAutoBet
                    placeBets.inPlayBetType = 0

                    placeBets.autoLevel = AutoGreenCB.Checked

                    placeBets.slidingStopLoss = stopLossOptionsPanel.Sliding.Checked
                    placeBets.chaseStopLoss = stopLossOptionsPanel.ChaseIfUnmatched.Checked
                    placeBets.chaseStopLossDelay = stopLossOptionsPanel.ChaseDelay.Value

                    ' The stop-loss cancel-at-in-play option only means something before the off,
                    ' so it is forced off once the market is in play.
                    If Not marketInPlay Then
                        placeBets.stopLossCancelAtInPlay = stopLossOptionsPanel.CancelAtInPlay.Checked
                    Else
                        placeBets.stopLossCancelAtInPlay = False
                    End If

                    ' Persistence type is chosen only before the market is in play, and later
                    ' checks override earlier ones: 1 keep, 3 keep tick offset, 4 tick offset at
                    ' SP, then SP, which gives 2 on a BSP market and resets to 0 otherwise. For
                    ' example, with keep and SP both checked on a BSP market the result is 2. A
                    ' nonzero betPersist then replaces the result.
                    If Not marketInPlay Then
                        If keepInPlayCheckbox.Checked Then
                            placeBets.inPlayBetType = 1
                        End If

                        If keepTickOffsetInPlayCB.Checked Then
                            placeBets.inPlayBetType = 3
                        End If

                        If keepTickOffsetSPCB.Checked Then
                            placeBets.inPlayBetType = 4
                        End If

                        If spInPlayCheckBox.Checked Then
                            If bspMarket Then
                                placeBets.inPlayBetType = 2
                            Else
                                placeBets.inPlayBetType = 0
                            End If
                        End If

                        If betPersist <> 0 Then
                            placeBets.inPlayBetType = betPersist
                        End If
                    End If
                    ' With ignoreOptions, the trading, tick offset, fill-kill and stop-loss values
                    ' are zeroed so the bet is placed plain.
                    If Not ignoreOptions Then
                        placeBets.tradingMode = tradingModeCheckBox.Checked
                        placeBets.tickOffsetValue = tickOffset.Value
                        placeBets.ticksAsPerc = calcTicksAsPercCB.Checked
                        placeBets.ticksAsPercStopLoss = stopLossOptionsPanel.TicksAsPerc.Checked
                        placeBets.tickOffsetDelay = tickOffsetDelay.Value
                        placeBets.tickOffsetFillPerc = tickOffsetFillPerc.Value
                        placeBets.fillKillCheckBoxChecked = fillKillCheckBox.Checked
                        placeBets.fillKillDelayValue = fillKillDelay.Value
                        placeBets.stopLossLevelLoss = stopLossOptionsPanel.LevelLoss.Checked
                        ' RadioButton1 selects a tick-based stop loss and the other choice selects
                        ' an odds-based one. The unused one is set to 0, so only one applies.
                        If stopLossOptionsPanel.RadioButton1.Checked Then
                            placeBets.stopLoss = stopLossOptionsPanel.stopLoss
                            placeBets.stopLossOdds = 0
                        Else
                            placeBets.stopLossOdds = stopLossOptionsPanel.stopLossOdds
                            placeBets.stopLoss = 0
                        End If
                    Else
                        placeBets.tradingMode = False
                        placeBets.tickOffsetValue = 0
                        placeBets.tickOffsetDelay = 0
                        placeBets.tickOffsetFillPerc = 0
                        placeBets.fillKillCheckBoxChecked = False
                        placeBets.fillKillDelayValue = 0
                        placeBets.stopLoss = 0
                    End If

                    placeBets.multiBetDescription = {desc}
                    ' Type 1 (keep in play) is cleared on markets where keeping is not offered,
                    ' even when it came from betPersist. Types 2, 3 and 4 are not affected by this
                    ' check.
                    If Not keepBetMarket And placeBets.inPlayBetType = 1 Then
                        placeBets.inPlayBetType = 0
                    End If

                    ' A zero stake places nothing and adds no pending row. The stake is a string
                    ' compared with a number, so text that cannot convert throws and ends in the
                    ' catch below.
                    If placeBets.stake <> 0 Then
                        ' The pending row is added to the bets manager grid before the thread
                        ' starts, so it shows at once. The returned row goes with the job so the
                        ' job can find it.
                        placeBets.betsManagerDataRow = betsManGrid.addPendingBet(placeBets.selection, placeBets.bidType, placeBets.stake, placeBets.odds, placeBets.selecIds, placeBets.marketId, placeBets.inPlayBetType)

                        ' Placement runs on a background thread so the UI is not blocked by the
                        ' request. IsBackground keeps the thread from holding the process open on
                        ' exit.
                        Dim placeBetThread = New Thread(AddressOf placeBets.placeBet)
                        placeBetThread.IsBackground = True
                        placeBetThread.Start()
                    End If
                Else
                    MsgBox("Bet not placed." & vbLf & "Would exceed max liability of " & currencySymbol & maximumLiability & vbLf & " at " & currencySymbol & getMaxLiability(rowIdx, bidType, odds, Stake))
                End If

            End If

        Catch ex As Exception
            ' Errors are logged and not rethrown, so callers get the default return value.
            logDiagnostic(Me, "backLaySelectionLadder error: " & ex.ToString, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Applies a change of the refresh-rate control. currentRefreshRate is updated, and the refresh
    ''' timer of the owning tab is updated too.
    ''' </summary>
    Private Sub DoRefreshRateChange()
        Dim tabPage As betfairTabPage
        Try
            If beingCreated Then Return

            ' This test runs before currentRefreshRate is overwritten below, so it checks the
            ' previous rate.
            If currentRefreshRate > 100 Then logRefreshCount = 10

            Dim st As New System.Diagnostics.StackTrace(True)
            For x As Integer = 0 To st.FrameCount - 1
                Dim sf As StackFrame = st.GetFrame(x)
            Next

            currentRefreshRate = refreshRate.Value

            If 0 = 1 And Not IsNothing(exchAPI.betfairTennisScores) Then
                Dim allSelectionId1 As Integer = marketDetails.runners(0).selectionId
                Dim allSelectionId2 As Integer = marketDetails.runners(1).selectionId
                exchAPI.betfairTennisScores.subscribeEvent(currentMarketNode.bfEvent.parentId, allSelectionId1, allSelectionId2, currentRefreshRate)
            End If

            ' A nonzero tick offset delay is raised to at least the refresh rate. A delay of 1
            ' with a refresh rate of 2 becomes 2, while 0 stays 0.
            If tickOffsetDelay.Value < refreshRate.Value And tickOffsetDelay.Value <> 0 Then
                tickOffsetDelay.Value = refreshRate.Value
            End If

            ' Picks the target tab. Start from the root tab (this one, or the parent for a child
            ' page). A nonzero layout row then selects child tab row-1 of the root, and row 0
            ' keeps the root.
            If IsNothing(parentTabPage) Then
                tabPage = Me
            Else
                tabPage = parentTabPage
            End If
            Dim row As Integer = tabPage.selectedLayoutRow

            If row <> 0 Then
                tabPage = tabPage.TabControl2.TabPages(row - 1)
            Else
                If IsNothing(parentTabPage) Then
                    tabPage = Me
                Else
                    tabPage = parentTabPage
                End If

            End If

            ' Automatic change: the flag is consumed and this tab's timer is set in milliseconds.
            ' Anything under 200 ms becomes 100, so 0.15 s gives 150 ms, which is then set to 100.
            ' The target tab's rate is then copied back into the parent's control, or into this
            ' tab's own control.
            If refreshRateChangedAutomatically Then
                refreshRateChangedAutomatically = False
                RefreshRateChanged = True
                refreshTimer.Interval = refreshRate.Value * 1000
                If refreshTimer.Interval < 200 Then refreshTimer.Interval = 100
                If Not IsNothing(parentTabPage) Then
                    parentTabPage.refreshRate.Value = tabPage.refreshRate.Value
                Else
                    refreshRate.Value = tabPage.refreshRate.Value
                End If
            Else
                ' Manual change: only a root tab updates a timer here, and it uses this tab's
                ' control value. The under-200 ms clamp is skipped when allowFastRefresh is set.
                If IsNothing(parentTabPage) Then
                    tabPage.RefreshRateChanged = True

                    If Not IsNothing(tabPage.refreshTimer) Then
                        tabPage.refreshTimer.Interval = refreshRate.Value * 1000
                        If Not allowFastRefresh Then
                            If tabPage.refreshTimer.Interval < 200 Then tabPage.refreshTimer.Interval = 100
                        End If
                    End If
                End If
            End If

            MainForm.getFastestRefreshRate()

        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Selects the quick pick item whose event id equals the given market id and whose id is above
    ''' 0, or sets the selection to -1 if none matches. An empty list is left untouched. A
    ''' non-numeric id makes the Double conversion throw, and the error is swallowed with the
    ''' selection unchanged.
    ''' </summary>
    Sub checkQuickPickList(currentMarketID As String)
        Try
            If Not quickPickList.Items.Count = 0 Then
                Dim z As Integer
                Dim result As Boolean

                For z = 0 To quickPickList.Items.Count - 1
                    If CType(quickPickList.Items(z), eventTreeNode).bfEvent.eventId = currentMarketID And CType(currentMarketID, Double) > 0 Then
                        quickPickList.selecIndex = z
                        result = True
                        Exit For
                    End If
                Next z
                If Not result Then
                    quickPickList.selecIndex = -1
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub clearForm()
        Try
            Dim x As Integer
            ' Loops over silksDesc's length and also indexes horseForm, so horseForm must be at
            ' least as long. Otherwise the clearing stops early and the exception is swallowed.
            For x = 0 To silksDesc.Length - 1
                silksDesc(x) = ""
                horseForm(x) = ""
            Next x
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Loads the item after the current quick pick selection, or the first item when nothing is
    ''' selected (-1). The selected item must not be the last one, because there is no bounds check
    ''' before Items(idx).
    ''' </summary>
    Sub goNextMarket()
        Dim idx As Integer = quickPickList.selecIndex + 1
        Dim nde As eventTreeNode
        nde = CType(quickPickList.Items(idx), eventTreeNode)
        goMarket(nde, True, True, False)
    End Sub

    ''' <summary>
    ''' Unsubscribes the event's tennis scores only when no other tab or child tab shows the current
    ''' market. The top-level loop skips this tab by thisTabIndex, but the child-tab loop compares
    ''' only market ids.
    ''' </summary>
    Private Sub unsubTennisScores(nde As eventTreeNode)
        Try
            Dim found As Boolean
            For Each obj As betfairTabPage In mainform.TabControl1.TabPages
                If obj.thisTabIndex <> thisTabIndex And obj.currentMarketId = currentMarketId Then
                    found = True
                End If
                For Each obj2 As betfairTabPage In obj.TabControl2.TabPages
                    If obj2.currentMarketId = currentMarketId Then
                        found = True
                    End If
                Next
            Next
            If Not found Then
                exchAPI.betfairTennisScores.unsubscribeEvent(nde.bfEvent.parentId, True)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Switches this tab to the market in nde. Returns "" on success and also when the change is
    ''' deferred because requests are pending. It returns "Market still loading" on re-entry, the
    ''' status text on a load error, and the exception text on failure.
    ''' </summary>
    Function goMarket(nde As eventTreeNode, clearCoupon As Boolean, autoSelected As Boolean, switchInterfaceOnCoupon As Boolean, Optional marketResp As GetMarketResp = Nothing) As String
        Try
            Dim sw As New Stopwatch
            sw.Reset()
            sw.Start()
            initialSort = True
            ' Any embedded browser is torn down first: removed from the panel, its engine stopped,
            ' then the view and control disposed. A grid layout may then switch back to the
            ' ladder, depending on the setting.
            If Not IsNothing(webBrowser) Then
                pricesPanel.ContentPanel.Controls.Remove(webBrowser)
                If Not IsNothing(webBrowser.WebView) Then
                    webBrowser.WebView.Engine.Stop(False)
                    webBrowser.WebView.Dispose()
                End If
                webBrowser.Dispose()
                webBrowser = Nothing
                If My.Settings.autoSelectLadderOnTabSelect And betfairInterfaceType = LayoutType.Grid Then
                    switchInterfaceClicked()
                End If
            End If
            ' This node text marks a market that was not in the tree. The market list is refreshed
            ' and the node is looked up again by event id. If it is still missing, the thrown
            ' exception goes to the catch and its text is returned.
            If nde.Text = "COM_INVALID_MARKETID" Then
                logDiagnostic(Me, "COM goMarket node not found in market tree. Refreshing markets.")
                listMarkets(False, Nothing)
                nde = mainform.selectMarketTreeFrm.selectMarketTree.getNodeByMarketId(nde.bfEvent.eventId, True)
                If IsNothing(nde) Then
                    logDiagnostic(Me, "COM goMarket node not found after refreshing market tree.")
                    Throw New Exception("COM goMarket node not found.")
                End If
            End If

            If Not IsNothing(currentMarketNode) And 0 = 1 And Not IsNothing(exchAPI.betfairTennisScores) Then
                unsubTennisScores(currentMarketNode)
            End If


            last_clearCoupon = clearCoupon
            last_autoSelected = autoSelected
            last_switchInterfaceOnCoupon = switchInterfaceOnCoupon
            ' Threads waiting on marketLoadedFlag block from here until it is set after the
            ' marketLoaded event near the end of a successful load.
            marketLoadedFlag.Reset()
            marketChanging = True
            Dim waiting As Boolean = False

            ' The change is deferred while the Excel link has threads waiting or a test is busy.
            ' In that case the node is kept in retryMarketNode and currentMarketId is set to "0".
            If Not IsNothing(xl) And Not excelSheet = "" Then
                If xl.threadsWaiting > 0 Or xl.threadsWaitingTriggersOnly > 0 Then
                    waiting = True
                End If
            End If
            If testBusy = True Then
                waiting = True
            End If
            If Not waiting Then
                ' marketLoading is the re-entry guard. Every return path after it is set,
                ' including the catch, clears it again.
                If marketLoading Then

                    logDiagnostic(Me, "goMarket(): Market still loading flag is set.")
                    Return "Market still loading"
                Else
                    marketLoading = True
                    betsManGrid.Visible = False
                    If Not IsNothing(stopLBetsForm) Then stopLBetsForm.clear()
                    If Not IsNothing(autoCloseTimer) Then autoCloseTimer.Dispose()
                    autoCloseTime = Nothing

                    If Not IsNothing(refreshSilksObj) Then
                        refreshSilksObj.clearImages()
                    End If
                    If Not IsNothing(gridInterface) And Not IsNothing(refreshPricesObj) Then
                        gridInterface.refreshCells()
                    End If
                    pendingMarketId = nde.bfEvent.eventId
                    ' Coupon markets are cleared only by a root tab, and only when the caller asks
                    ' for it.
                    If IsNothing(parentTabPage) And clearCoupon Then
                        clearCouponMarkets()
                    End If
                    If Not IsNothing(nde.Parent) Then
                        marketsTree = nde.Parent.FirstNode
                    End If
                    prevRow = 0

                    marketChanged = True
                    customColGreenUpBets.Clear()
                    marketInfoDisplayed = False
                    RefreshRateChanged = True
                    eventStart = Nothing
                    ' A new synchronized wrapper replaces the auto-bet list, so each individual
                    ' call on it is locked.
                    AutoBets = ArrayList.Synchronized(New ArrayList)

                    Text = "Loading"

                    ' ausMarket is True only for exchangeId 2.
                    ausMarket = If(nde.bfEvent.exchangeId = 2, True, False)
                    Dim marketId As String = nde.bfEvent.eventId
                    Dim parent As String = Split(nde.Text, " ")(0)
                    commissionRate = 0
                    custom1FieldLayed = False
                    dutchBetPlaced = False
                    layEvensSystemActivated = False
                    lastActionSendError = False
                    excelMarketClosedLogged = False
                    updateActionLabel("", Color.White)
                    ' currentMarketId is set before the details are loaded. Network and API errors
                    ' reset it to "0" and keep the node for a retry. INVALID_MARKET sets it to
                    ' "-1" with no retry node.
                    currentMarketId = marketId
                    Dim statusDesc As String = getMarketDetails(marketId, nde, True, marketResp)
                    If statusDesc = "NET ERROR" Or statusDesc = "API_ERROR" Then
                        retryMarketNode = nde
                        currentMarketId = "0"
                        placeMarketId = "0"
                        logDiagnostic(Me, "Failed to load market. " & statusDesc)
                        marketLoading = False
                        Return statusDesc
                    End If
                    If statusDesc = "INVALID_MARKET" Then
                        currentMarketId = "-1"
                        placeMarketId = "0"
                        marketLoading = False
                        logDiagnostic(Me, "Invalid market, skipping.")
                        Return statusDesc
                    End If

                    displayTime()
                    clearForm()

                    If bspMarket Then
                        spInPlayCheckBox.Visible = True
                        keepTickOffsetSPCB.Visible = True
                    Else
                        spInPlayCheckBox.Visible = False
                        keepTickOffsetSPCB.Visible = False
                    End If

                    ' Keep-in-play options follow IPMarket, except for market names containing
                    ' "Total Goals" or "Asian Handicap". InStr returns 0 when the text is absent,
                    ' so any found position turns keeping off.
                    keepBetMarket = IPMarket

                    If InStr(currentMarket, "Total Goals") Or InStr(currentMarket, "Asian Handicap") Then
                        keepBetMarket = False
                    End If
                    If keepBetMarket Then
                        keepInPlayCheckbox.Visible = True
                        keepTickOffsetInPlayCB.Visible = True
                    Else
                        keepInPlayCheckbox.Visible = False
                        keepTickOffsetInPlayCB.Visible = False
                    End If

                    If IsNothing(parentTabPage) Then
                        BetfairBalance.updateBalance()
                    End If

                    lastBetsRefreshMarketId = 0

                    BetsManData.Rows.Clear()
                    ' Val gives 0 for an empty or non-numeric unit, so cross matching is switched
                    ' off for such horse racing markets.
                    If Val(marketDetails.unit) = 0 And horseRacing And isCrossMatched Then
                        isCrossMatched = False
                    End If


                    If IsNothing(parentTabPage) Then
                        mainform.selectMarketTreeFrm.selectMarketTree.selectedNode_ = nde
                    End If
                    ' The main coupon market is remembered only when this load is not an interface
                    ' switch on a coupon.
                    If Not switchInterfaceOnCoupon Then
                        mainCouponMarketId = currentMarketId
                        mainCouponMarketNode = currentMarketNode
                    End If
                    suspendPlayed = False
                    marketSuspended = False
                    marketClosed = False
                    closedMarketRefreshed = False
                    closedMarketRequestUpdated = False
                    marketInPlay = False
                    raceInPlayStartTime = Nothing
                    If IsNothing(parentTabPage) Then
                        Main.TabControl1.Refresh()
                    End If

                    countDownWAVPlayed = False
                    If IsNothing(parentTabPage) Then
                        checkQuickPickList(currentMarketId)
                    End If

                    refreshRate.Value = defaultRefreshRate

                    refreshBetsActive = False
                    If Not IsNothing(betsManagerPanel) Then
                        betsManagerPanel.clearBets(True)
                    End If

                    ' Asian, range and line markets that are not binary trigger changeInterface
                    ' when the current layout is the ladder.
                    If (asianMarket Or rangeMarket Or lineMarket) And Not binaryMarket And betfairInterfaceType = LayoutType.Ladder Then
                        changeInterface(marketId)
                    End If
                    layFavSystemLayed = False
                    greyHoundSystem.betPlaced = False

                    betsManGrid.Visible = True
                    marketLoading = False

                    binaryMarket = nde.bfEvent.binaryMarket
                    betsManGrid.TableStyles(0).GridColumnStyles("Profit").HeaderText = "Profit/Liability"

                    Dim j, k As Integer
                    ' The old per-runner charts are disposed and the arrays are resized to the new
                    ' runner count, with a fresh ChartArrayList for each slot. Five runners give
                    ' slots 0 to 4 in both arrays.
                    If Not IsNothing(priceHistory) Then
                        For j = 0 To priceHistory.Length - 1
                            If Not IsNothing(priceHistory(j)) Then
                                priceHistory(j).dispose()
                            End If
                        Next j
                    End If
                    If Not IsNothing(priceHistory1) Then
                        For j = 0 To priceHistory1.Length - 1
                            If Not IsNothing(priceHistory1(j)) Then
                                priceHistory1(j).dispose()
                            End If
                        Next j
                    End If
                    ReDim priceHistory(marketDetails.runners.Length - 1)
                    ReDim priceHistory1(marketDetails.runners.Length - 1)
                    For k = 0 To priceHistory.Length - 1
                        priceHistory(k) = New ChartArrayList()
                        priceHistory1(k) = New ChartArrayList()
                    Next

                    newPriceHistory = True

                    priceMoves.Clear()
                    checkFieldButtonsAvailable()

                    zTradedVols.Clear()
                    RaiseEvent marketLoaded()
                    marketChanging = False
                    ' With 10 items and index 9, last is True and first is False. A selection of
                    ' -1 makes both False unless the list is empty, in which case last is True.
                    lastQuickPickMarket = quickPickList.selecIndex = quickPickList.Items.Count - 1
                    firstQuickPickMarket = quickPickList.selecIndex = 0

                    ' Waiters are released only after the marketLoaded event handlers have run.
                    marketLoadedFlag.Set()

                    requestRefresh()

                    requestBetsRefreshWaitReady()
                    If hasSilks Then
                        requestSilksRefresh()
                    End If


                    excelTriggerMarketId = 0
                    retryMarketNode = Nothing


                    updateDutchWarning()

                    ' Sort option 8 never survives a market change and falls back to option 0.
                    If gridSortOrder.SelectedIndex = 8 Then gridSortOrder.SelectedIndex = 0

                    ' Mid(..., 2) drops the first character of the path. fullPath_ is used
                    ' whenever it is not empty.
                    If nde.fullPath_ = "" Then
                        marketPath = Mid(nde.path, 2)
                    Else
                        marketPath = Mid(nde.fullPath_, 2)
                    End If

                    If 0 = 1 And Not IsNothing(exchAPI.betfairTennisScores) And marketDetails.runners.Length = 2 Then
                        Dim allSelectionId1 As Integer = marketDetails.runners(0).selectionId
                        Dim allSelectionId2 As Integer = marketDetails.runners(1).selectionId
                        exchAPI.betfairTennisScores.subscribeEvent(nde.bfEvent.parentId, allSelectionId1, allSelectionId2, currentRefreshRate)
                    End If
                    autoAdjustRefreshRate(True)

                    sw.Stop()

                    ' Advances the coupon-loading progress for this load.
                    signalCouponWait()

                    If testExport Then openExportFiles()


                    Return ""
                End If
            Else
                logDiagnostic(Me, "Attempted market change, but requests are pending. Current market id:" & currentMarketId)
                retryMarketNode = nde
                currentMarketId = "0"
                marketLoading = False

                Return ""
            End If
        Catch ex As Exception
            ' On failure the ids are reset to "0", the quick pick selection is cleared and the
            ' loading guard is released, so the next goMarket call is not refused as still
            ' loading.
            currentMarketId = "0"
            placeMarketId = "0"
            quickPickList.selecIndex = -1
            marketLoading = False
            logDiagnostic(Me, "goMarket", ex)
            Return ex.ToString
        End Try
    End Function

    ''' <summary>
    ''' Counts one loaded market toward the root tab's coupon progress form. When the bar reaches
    ''' its maximum, the form closes, couponIsLoading is cleared and, if the streamPrices setting is
    ''' on, all markets are subscribed to streaming. With a maximum of 4 and a value of 3, the next
    ''' call closes the form. signalCouponWaitThread is then started on a background thread on every
    ''' call, with or without a progress form.
    ''' </summary>
    Private Sub signalCouponWait()

        Dim tb As betfairTabPage
        Dim streamPrices As Boolean = True
        Try
            Dim pr As Progress = Nothing
            If IsNothing(parentTabPage) Then
                tb = Me
            Else
                tb = parentTabPage
            End If
            If Not IsNothing(tb.loadCouponProgFrm) Then pr = tb.loadCouponProgFrm

            If Not IsNothing(pr) Then
                Dim x = pr.ProgressBar1.Value
                x = x + 1
                If x >= pr.ProgressBar1.Maximum Then
                    pr.Close()
                    tb.couponIsLoading = False
                    If streamPrices And My.Settings.streamPrices Then
                        exchAPI.bqStream.subscribeAllMarkets()
                    End If
                Else
                    pr.ProgressBar1.Value = x
                End If
            End If

            Dim refreshThread = New Thread(AddressOf signalCouponWaitThread)
            refreshThread.IsBackground = True
            refreshThread.Start()
        Catch ex As Exception
        End Try
    End Sub

End Class
