' Places bets and refreshes bet data for a trading tab page, and adjusts its field-bet controls
' for binary markets. Values from controls, grids and caller arrays are copied into PlaceBets or
' RefreshBets objects, which then run on background threads or on the calling thread. A page with
' a parentTabPage uses the parent's controls and wait handle rather than its own.
' requestBetsRefreshWaitReady creates refreshBetsObj before it starts
' requestBetsRefreshWaitReadyThread, which needs that object to exist. layField sends one
' lay-the-field job, and multiBet splits many bets into batches per market.
Imports System.Threading
Partial Public Class betfairTabPage
    Inherits System.Windows.Forms.TabPage



    ''' <summary>
    ''' Releases whoever waits on loadCouponWait. A page with a parentTabPage sets the parent's
    ''' event instead of its own, so every page under one parent shares one wait handle. Any
    ''' exception is swallowed, so a failed Set goes unnoticed.
    ''' </summary>
    Private Sub signalCouponWaitThread()
        Try
            If IsNothing(parentTabPage) Then
                loadCouponWait.Set()
            Else
                parentTabPage.loadCouponWait.Set()
            End If
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Adapts the field-bet controls on the page that owns them, which is the parent when there is
    ''' one. Nothing happens unless this page's layoutRow equals that page's selectedLayoutRow, so a
    ''' page in another row leaves the controls alone.
    ''' </summary>
    Private Sub checkFieldButtonsAvailable()
        Dim thisPage As betfairTabPage

        If IsNothing(parentTabPage) Then
            thisPage = Me
        Else
            thisPage = parentTabPage
        End If


        Dim selectedTabLayoutRow As Integer
        selectedTabLayoutRow = thisPage.selectedLayoutRow
        If layoutRow = selectedTabLayoutRow Then
            If Not binaryMarket Then
                thisPage.button1.Enabled = True
                thisPage.backFieldButton.Enabled = True
                thisPage.overrideLayLabel.Text = "Lay Odds"
                thisPage.overrideBackLabel.Text = "Back Odds"
                ' Length is used as a Boolean, so any nonzero count counts as True. Null slots in
                ' the preset arrays are skipped.
                If thisPage.stdPresetBackStake.Length Then
                    For s = 0 To thisPage.stdPresetBackStake.Length - 1
                        If Not IsNothing(thisPage.stdPresetBackStake(s)) Then
                            thisPage.stdPresetBackStake(s).BackColor = My.Settings.backOddsColor
                        End If
                    Next
                End If

                If thisPage.stdPresetLayStake.Length Then
                    For s = 0 To thisPage.stdPresetLayStake.Length - 1
                        If Not IsNothing(thisPage.stdPresetLayStake(s)) Then
                            thisPage.stdPresetLayStake(s).BackColor = My.Settings.layOddsColor
                        End If
                    Next
                End If
                thisPage.AutoGreenCB.Visible = True

            Else
                ' In a binary market the field buttons are disabled and the labels become
                ' Buy/Sell. The trading-mode and auto-green boxes are hidden.
                thisPage.button1.Enabled = False
                thisPage.backFieldButton.Enabled = False
                thisPage.overrideLayLabel.Text = "Buy Price"
                thisPage.overrideBackLabel.Text = "Sell Price"
                thisPage.tradingModeCheckBox.Visible = False


                ' The preset colours are the reverse of the other branch: back presets take the
                ' lay colour and lay presets take the back colour.
                If thisPage.stdPresetBackStake.Length Then
                    For s = 0 To thisPage.stdPresetBackStake.Length - 1
                        If Not IsNothing(thisPage.stdPresetBackStake(s)) Then
                            thisPage.stdPresetBackStake(s).BackColor = My.Settings.layOddsColor
                        End If
                    Next
                End If

                If thisPage.stdPresetLayStake.Length Then
                    For s = 0 To thisPage.stdPresetLayStake.Length - 1
                        If Not IsNothing(thisPage.stdPresetLayStake(s)) Then
                            thisPage.stdPresetLayStake(s).BackColor = My.Settings.backOddsColor
                        End If
                    Next
                End If
                thisPage.AutoGreenCB.Visible = False
            End If
        End If

    End Sub
    ''' <summary>
    ''' Starts a bets refresh for the current market without blocking the caller. Val gives 0 for an
    ''' ID with no leading number, such as "abc", and such IDs start nothing. refreshBetsObj is
    ''' created once, on first use, and reused by later calls. It is created here, before the thread
    ''' starts, because the thread method reads it straight away.
    ''' </summary>
    Public Sub requestBetsRefreshWaitReady()
        Try
            If Val(currentMarketId) = 0 Then

            Else
                If IsNothing(refreshBetsObj) Then
                    refreshBetsObj = New RefreshBets(Me)
                End If

                ' The worker is a background thread, so it does not keep the process alive on
                ' exit.
                Dim requestBetsRefreshThread As New Thread(AddressOf requestBetsRefreshWaitReadyThread)
                requestBetsRefreshThread.IsBackground = True
                requestBetsRefreshThread.Start()
            End If
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Runs on the worker thread. It copies this page's market state into refreshBetsObj and then
    ''' calls requestRefreshWait. updateMyBetsFailed is set True first, so if any later step throws,
    ''' this method leaves it True. The exception is swallowed. Calling this method directly before
    ''' refreshBetsObj exists also ends in that silent catch.
    ''' </summary>
    Public Sub requestBetsRefreshWaitReadyThread()
        Try
            updateMyBetsFailed = True
            refreshBetsObj.currentMarketId = currentMarketId

            refreshBetsObj.asianmarket = asianMarket
            refreshBetsObj.lineMarket = lineMarket
            refreshBetsObj.ausMarket = ausMarket
            refreshBetsObj.showPlaceMarketSelected = showPlaceMarketSelected
            refreshBetsObj.placeMarketId = placeMarketId

            ' refreshRate is in seconds and is converted to milliseconds; for example, 1.5 becomes
            ' 1500. CInt rounds to the nearest integer, with ties going to the even value.
            refreshBetsObj.refreshRate = CInt(refreshRate.Value * 1000)
            refreshBetsObj.requestRefreshWait("", "")
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Sends a lay-the-field bet through a new PlaceBets object. The input texts, grid row counts
    ''' and market IDs are copied on the calling thread, so the worker does not read the controls
    ''' for them. In background mode the method returns "" at once and reports no outcome. In
    ''' foreground mode it returns myBets.resultCode. An exception during setup or during a
    ''' foreground run comes back as its text instead of being thrown, so callers must inspect the
    ''' string.
    ''' </summary>
    Public Function layField(ByVal odds As String, ByVal stake As String, Optional runInBackground As Boolean = True, Optional keepBet As Byte = 3, Optional excludeSelecId As Integer = 0, Optional fillOrKill As Decimal = -2) As String

        Try
            Dim myBets As New PlaceBets
            myBets.tabPage = Me
            myBets.odds = odds
            myBets.stake = stake
            myBets.showPlaceMarketSelected = showPlaceMarketSelected
            myBets.currentMarketId = currentMarketId
            myBets.placeMarketId = placeMarketId

            myBets.oddsInputText = oddsInput.Text
            myBets.backOddsInputText = backOddsInput.Text
            myBets.stakeInputText = stakeInput.Text
            myBets.ausMarket = ausMarket

            myBets.betsDataRowCount = BetsData.Rows.Count
            myBets.betsManDataRowCount = BetsManData.Rows.Count
            myBets.inPlayBetType = 0
            myBets.layFieldExcludeSelecId = excludeSelecId
            myBets.fillKillDelayValue = fillOrKill

            ' The keep-in-play boxes are tested in order, and a later checked box overwrites an
            ' earlier one. For example, keepInPlay and keepTickOffsetSP both checked give 4.
            ' Unlike multiBet, this check ignores marketInPlay and bspMarket.
            If keepInPlayCheckbox.Checked = True Then
                myBets.inPlayBetType = 1
            End If
            If spInPlayCheckBox.Checked = True Then
                myBets.inPlayBetType = 2
            End If
            If keepTickOffsetInPlayCB.Checked Then
                myBets.inPlayBetType = 3
            End If
            If keepTickOffsetSPCB.Checked Then
                myBets.inPlayBetType = 4

            End If
            ' A keepBet of 3 (the default) keeps the checkbox result. Any other value replaces it;
            ' for example, keepBet 1 gives type 1 even when no box is checked, and 0 clears the
            ' type.
            If keepBet <> 3 Then
                myBets.inPlayBetType = keepBet
            End If

            ' Set True in both modes; nothing in this method resets it.
            refreshBetsActive = True
            If runInBackground Then
                Dim layThread As New Thread(AddressOf myBets.layField)
                layThread.IsBackground = True
                layThread.Start()
                Return ""
            Else
                myBets.layField()
                Return myBets.resultCode
            End If
        Catch ex As Exception
            Return ex.ToString
        End Try

    End Function
    ''' <summary>
    ''' Splits bets given as parallel arrays into PlaceBets batches. The first pass takes entries on
    ''' currentMarketId and the second takes entries on placeMarketId, and each entry needs a stake
    ''' above zero. The arrays are read from index 1 to market.Length - 1, so index 0 is ignored,
    ''' except that desc and keys are read at s - 1. A batch is sent as soon as it reaches
    ''' lowBetLimit entries or the last index is reached. Any exception returns Nothing, but batches
    ''' already started keep running.
    ''' </summary>
    Public Function multiBet(ByVal desc() As String, ByVal market() As String, ByVal subMarket() As String, ByVal selec() As String, ByVal selecName() As String, ByVal betType() As String, ByVal betOdds() As String, ByVal betStake() As String, ByVal tickOffSetOriginRef() As String, ByVal keepBets() As Byte, ByVal tickOffsets() As Integer, ByVal stopLosses() As Integer, ByVal stopLossOdds() As Decimal, ByVal fillKill() As Decimal, ByVal allowInPlay() As Boolean, ByVal betPlacedMessage As String, ByVal recordBets As Boolean, Optional ByVal stopLForm As StopLossBetsForm = Nothing, Optional ByVal keys() As String = Nothing, Optional ByVal runInBackground As Boolean = True, Optional ByVal resubmitOnSuspend As Boolean = False, Optional ByVal callBack As PlaceBets.multiBetCallBackDeleg = Nothing, Optional ByVal dontOverrideKeepBet As Boolean = False) As MultiBetResults

        Try
            ' With this setting on, the caller's keep-bet types are kept even for an in-play
            ' market (see the place-market check below).
            If My.Settings.allowKeepBetsPlacedInPlay Then
                dontOverrideKeepBet = True
            End If
            Dim backBets As PlaceBets
            Dim layBets As PlaceBets
            backBets = Nothing
            layBets = Nothing

            Dim actualLayBetCount, s As Integer

            Dim resultBets As MultiBetResults
            Dim lowBetLimit As Byte
            Dim lowStakeBets As Boolean
            Dim lowStakeandLowOdds As Boolean

            resultBets = Nothing
            actualLayBetCount = 0
            ' lowBetLimit is the largest batch size. It is 60 normally, 5 when any entry's stake
            ' is below sessMinStake, and 1 when such an entry also has odds of exactly 1.01 or
            ' 1000. For example, 130 normal entries go out as batches of 60, 60 and 10. One entry
            ' staking 0.5 against a minimum of 1 drops the limit to 5 for both passes of this
            ' call.
            lowBetLimit = 60
            lowStakeBets = False
            lowStakeandLowOdds = False
            ' if any stakes is below the betfair minimum lower the bet limit
            ' cant mix minimum stake bets and normal stake bets
            For s = 1 To market.Length - 1
                ' Every index is tested here, whatever its market, so an entry for either market
                ' sets the limit for both passes.
                If getVal(betStake(s)) < sessMinStake Then
                    lowStakeBets = True
                    If getVal(betOdds(s)) = 1.01D Or getVal(betOdds(s)) = 1000 Then
                        lowStakeandLowOdds = True
                    End If
                End If
            Next
            If (lowStakeBets) Then
                lowBetLimit = 5
            End If

            If (lowStakeandLowOdds) Then
                lowBetLimit = 1
            End If

            For s = 1 To market.Length - 1
                'If lower than odds is a "dummy bet" exclude it from the bet selection
                If market(s) = currentMarketId And getVal(betStake(s)) > 0 Then

                    ' The count is also this entry's slot in the current batch. A new PlaceBets is
                    ' created whenever the count returns to 1, which happens for the first entry
                    ' and after each dispatch.
                    actualLayBetCount = actualLayBetCount + 1
                    If actualLayBetCount = 1 Then
                        layBets = New PlaceBets
                        layBets.tabPage = Me
                    End If
                    ' ReDim Preserve grows each array by one slot and keeps earlier values. The
                    ' per-bet arrays use slots 1 to count and leave slot 0 empty.
                    ' multiBetDescription and multiKeys are filled from slot 0, at count - 1.
                    ReDim Preserve layBets.multiSelec(actualLayBetCount)
                    ReDim Preserve layBets.multiSelecName(actualLayBetCount)
                    ReDim Preserve layBets.multiSubMarket(actualLayBetCount)
                    ReDim Preserve layBets.multiBetType(actualLayBetCount)
                    ReDim Preserve layBets.multiOdds(actualLayBetCount)
                    ReDim Preserve layBets.multiStake(actualLayBetCount)
                    ReDim Preserve layBets.multiTickOffset(actualLayBetCount)
                    ReDim Preserve layBets.multiTickOffsetDelay(actualLayBetCount)
                    ReDim Preserve layBets.multiStopLoss(actualLayBetCount)
                    ReDim Preserve layBets.multiStopLossOdds(actualLayBetCount)
                    ReDim Preserve layBets.multiFillKill(actualLayBetCount)
                    ReDim Preserve layBets.multiTickOffsetOriginRef(actualLayBetCount)
                    ReDim Preserve layBets.multiKeepBetType(actualLayBetCount)
                    ReDim Preserve layBets.multiBetDescription(actualLayBetCount)
                    ReDim Preserve layBets.multiAllowInPlay(actualLayBetCount)
                    If Not IsNothing(keys) Then
                        ' Sizing to count - 1 gives multiKeys exactly count elements, indexed from
                        ' 0.
                        ReDim Preserve layBets.multiKeys(actualLayBetCount - 1)
                    End If

                    ' desc(s - 1) describes bet s; a shorter desc (one text for all bets) gives its last text.
                    layBets.multiBetDescription(actualLayBetCount - 1) = desc(Math.Min(s, desc.Length) - 1)
                    ' selec, selecName, subMarket, betType, betOdds and betStake need an element
                    ' at every index up to market.Length - 1. A shorter array throws, and the
                    ' catch returns Nothing.
                    layBets.multiSelec(actualLayBetCount) = selec(s)
                    layBets.multiSelecName(actualLayBetCount) = selecName(s)
                    layBets.multiSubMarket(actualLayBetCount) = subMarket(s)
                    layBets.multiBetType(actualLayBetCount) = betType(s)
                    layBets.multiOdds(actualLayBetCount) = betOdds(s)
                    layBets.multiStake(actualLayBetCount) = betStake(s)
                    ' The tickOffsetDelay control value reaches an entry only when tickOffsets is
                    ' passed. Without tickOffsets, both the offset and the delay are 0.
                    If Not IsNothing(tickOffsets) Then
                        layBets.multiTickOffset(actualLayBetCount) = tickOffsets(s)
                        layBets.multiTickOffsetDelay(actualLayBetCount) = tickOffsetDelay.Value
                    Else
                        layBets.multiTickOffset(actualLayBetCount) = 0
                        layBets.multiTickOffsetDelay(actualLayBetCount) = 0
                    End If
                    ' These batch-wide options are rewritten with the same control values for each
                    ' entry; only the last write matters.
                    layBets.dontWaitOffsetMatch = dontWaitOffsetMatchCB.Checked
                    layBets.ticksAsPerc = calcTicksAsPercCB.Checked
                    layBets.ticksAsPercStopLoss = Me.stopLossOptionsPanel.TicksAsPerc.Checked
                    layBets.stopLossLevelLoss = Me.stopLossOptionsPanel.LevelLoss.Checked
                    layBets.slidingStopLoss = Me.stopLossOptionsPanel.Sliding.Checked
                    layBets.chaseStopLoss = Me.stopLossOptionsPanel.ChaseIfUnmatched.Checked
                    layBets.chaseStopLossDelay = Me.stopLossOptionsPanel.ChaseDelay.Value
                    If Not Me.marketInPlay Then
                        ' only allow cancelAtInPlay for pre-play bets
                        layBets.stopLossCancelAtInPlay = Me.stopLossOptionsPanel.CancelAtInPlay.Checked
                    Else
                        layBets.stopLossCancelAtInPlay = False
                    End If

                    ' When an optional array is Nothing, the entry gets these defaults: stop loss
                    ' 0, stop-loss odds 0, fill-or-kill -1, origin reference "", keep type 3 and
                    ' in-play allowed.
                    If Not IsNothing(stopLosses) Then
                        layBets.multiStopLoss(actualLayBetCount) = stopLosses(s)
                    Else
                        layBets.multiStopLoss(actualLayBetCount) = 0
                    End If
                    If Not IsNothing(stopLossOdds) Then
                        layBets.multiStopLossOdds(actualLayBetCount) = stopLossOdds(s)
                    Else
                        layBets.multiStopLossOdds(actualLayBetCount) = 0
                    End If
                    If Not IsNothing(fillKill) Then
                        layBets.multiFillKill(actualLayBetCount) = fillKill(s)
                    Else
                        layBets.multiFillKill(actualLayBetCount) = -1
                    End If
                    If Not IsNothing(tickOffSetOriginRef) Then
                        layBets.multiTickOffsetOriginRef(actualLayBetCount) = tickOffSetOriginRef(s)
                    Else
                        layBets.multiTickOffsetOriginRef(actualLayBetCount) = ""

                    End If

                    If Not IsNothing(keepBets) Then
                        If Not Me.marketInPlay Or True Or False Or dontOverrideKeepBet Then
                            layBets.multiKeepBetType(actualLayBetCount) = keepBets(s)
                        Else
                            layBets.multiKeepBetType(actualLayBetCount) = 3
                        End If

                    Else
                        layBets.multiKeepBetType(actualLayBetCount) = 3
                    End If
                    layBets.recordBets = recordBets
                    ' keys is indexed from 0: keys(s - 1) belongs to entry s, so keys needs at
                    ' least market.Length - 1 elements.
                    If (Not IsNothing(keys)) Then
                        layBets.multiKeys(actualLayBetCount - 1) = keys(s - 1)
                    End If

                    If Not IsNothing(allowInPlay) Then
                        layBets.multiAllowInPlay(actualLayBetCount) = allowInPlay(s)
                    Else
                        layBets.multiAllowInPlay(actualLayBetCount) = True

                    End If

                End If
                ' This test runs at every index, even one that added no entry. The final partial
                ' batch is therefore sent at the last index, whichever market that index belongs
                ' to. The count <> 0 test stops an empty batch from being sent and guarantees
                ' layBets exists at that point.
                If (actualLayBetCount = lowBetLimit Or s = market.Length - 1) And actualLayBetCount <> 0 Then
                    layBets.showPlaceMarketSelected = showPlaceMarketSelected


                    layBets.marketId = currentMarketId

                    layBets.ausMarket = ausMarket
                    layBets.asianMarket = asianMarket

                    layBets.betsDataRowCount = BetsData.Rows.Count
                    layBets.betsManDataRowCount = BetsManData.Rows.Count
                    layBets.betPlacedMessage = betPlacedMessage
                    layBets.excelApplyTickOffset = excelApplyTickOffset
                    layBets.tickOffsetValue = tickOffset.Value
                    layBets.tickOffsetFillPerc = tickOffsetFillPerc.Value
                    layBets.fillKillCheckBoxChecked = fillKillCheckBox.Checked
                    layBets.fillKillDelayValue = fillKillDelay.Value
                    layBets.cancelAfterMatched = cancelAfterMatchCheckBox.Checked
                    ' The in-play type starts at 0 and stays 0 when the market is already in play.
                    layBets.inPlayBetType = 0
                    layBets.autoLevel = AutoGreenCB.Checked
                    layBets.tradingMode = tradingModeCheckBox.Checked
                    layBets.fieldBetNr = fieldBetId
                    layBets.multiBetCallBack = callBack
                    ' the keep bets in play checkboxes only apply when the market is not yet in play
                    If Not Me.marketInPlay Then
                        ' Later checked boxes overwrite earlier ones (1, then 3, then 4). The SP
                        ' box is tested last, so when it is checked it decides alone: 2 on a BSP
                        ' market, otherwise 0, which clears any value set above. For example,
                        ' keepInPlay and spInPlay checked on a non-BSP market give 0.
                        If keepInPlayCheckbox.Checked = True Then
                            layBets.inPlayBetType = 1
                        End If
                        If keepTickOffsetInPlayCB.Checked Then
                            layBets.inPlayBetType = 3
                        End If
                        If keepTickOffsetSPCB.Checked Then
                            layBets.inPlayBetType = 4

                        End If
                        If spInPlayCheckBox.Checked = True Then
                            ' only keepsp in play bets if it is a bsp market
                            If bspMarket Then
                                layBets.inPlayBetType = 2
                            Else
                                layBets.inPlayBetType = 0
                            End If
                        End If
                    End If

                    layBets.excel = xl
                    layBets.resubmitOnSuspended = resubmitOnSuspend
                    ' The handler is added to each batch sent in this call, so the form is wired
                    ' to every batch object.
                    If (Not IsNothing(stopLForm)) Then
                        AddHandler layBets.multiBetComplete, AddressOf stopLForm.multiBetComplete
                    End If
                    ' In background mode each batch gets its own thread, so batches from one call
                    ' run at the same time. In foreground mode each batch overwrites resultBets,
                    ' so only the last current-market batch's result is returned.
                    If (runInBackground) Then
                        Dim layThread As New Thread(AddressOf layBets.multiBet)
                        layThread.IsBackground = True
                        layThread.Start()
                    Else
                        resultBets = layBets.multiBet

                    End If
                    ' Resetting the count makes the next qualifying entry create a fresh
                    ' PlaceBets. The batch just sent is not touched again here.
                    actualLayBetCount = 0
                End If
            Next

            Dim actualBackBetCount As Integer
            actualBackBetCount = 0
            ' This pass mirrors the first but takes entries whose market is placeMarketId, and its
            ' batches are sent with marketId set to placeMarketId. An entry whose market matches
            ' neither ID goes into no batch.
            For s = 1 To market.Length - 1
                'If lower than odds is a "dummy bet" exclude it from the bet selection
                If market(s) = placeMarketId And getVal(betStake(s)) > 0 Then

                    actualBackBetCount = actualBackBetCount + 1
                    If actualBackBetCount = 1 Then
                        backBets = New PlaceBets
                        backBets.tabPage = Me
                    End If
                    ReDim Preserve backBets.multiSelec(actualBackBetCount)
                    ReDim Preserve backBets.multiSelecName(actualBackBetCount)
                    ReDim Preserve backBets.multiSubMarket(actualBackBetCount)
                    ReDim Preserve backBets.multiBetType(actualBackBetCount)
                    ReDim Preserve backBets.multiOdds(actualBackBetCount)
                    ReDim Preserve backBets.multiStake(actualBackBetCount)
                    ReDim Preserve backBets.multiTickOffset(actualBackBetCount)
                    ReDim Preserve backBets.multiTickOffsetDelay(actualBackBetCount)
                    ReDim Preserve backBets.multiStopLoss(actualBackBetCount)
                    ReDim Preserve backBets.multiStopLossOdds(actualBackBetCount)
                    ReDim Preserve backBets.multiFillKill(actualBackBetCount)
                    ReDim Preserve backBets.multiTickOffsetOriginRef(actualBackBetCount)
                    ReDim Preserve backBets.multiKeepBetType(actualBackBetCount)
                    ReDim Preserve backBets.multiBetDescription(actualBackBetCount)
                    ReDim Preserve backBets.multiAllowInPlay(actualBackBetCount)
                    If Not IsNothing(keys) Then
                        ReDim Preserve backBets.multiKeys(actualBackBetCount - 1)
                    End If
                    backBets.multiBetDescription(actualBackBetCount - 1) = desc(Math.Min(s, desc.Length) - 1)

                    backBets.multiSelec(actualBackBetCount) = selec(s)
                    backBets.multiSelecName(actualBackBetCount) = selecName(s)
                    backBets.multiSubMarket(actualBackBetCount) = subMarket(s)
                    backBets.multiBetType(actualBackBetCount) = betType(s)
                    backBets.multiOdds(actualBackBetCount) = betOdds(s)
                    backBets.multiStake(actualBackBetCount) = betStake(s)
                    If Not IsNothing(tickOffsets) Then
                        backBets.multiTickOffset(actualBackBetCount) = tickOffsets(s)
                        backBets.multiTickOffsetDelay(actualBackBetCount) = tickOffsetDelay.Value
                    Else
                        backBets.multiTickOffset(actualBackBetCount) = 0
                        backBets.multiTickOffsetDelay(actualBackBetCount) = 0
                    End If
                    backBets.ticksAsPerc = calcTicksAsPercCB.Checked
                    backBets.dontWaitOffsetMatch = dontWaitOffsetMatchCB.Checked
                    backBets.ticksAsPercStopLoss = Me.stopLossOptionsPanel.TicksAsPerc.Checked
                    backBets.stopLossLevelLoss = Me.stopLossOptionsPanel.LevelLoss.Checked
                    backBets.slidingStopLoss = Me.stopLossOptionsPanel.Sliding.Checked
                    backBets.chaseStopLoss = Me.stopLossOptionsPanel.ChaseIfUnmatched.Checked
                    backBets.chaseStopLossDelay = Me.stopLossOptionsPanel.ChaseDelay.Value
                    If Not Me.marketInPlay Then
                        ' only allow cancelAtInPlay for pre-play bets
                        backBets.stopLossCancelAtInPlay = Me.stopLossOptionsPanel.CancelAtInPlay.Checked
                    Else
                        backBets.stopLossCancelAtInPlay = False
                    End If
                    If Not IsNothing(stopLosses) Then
                        backBets.multiStopLoss(actualBackBetCount) = stopLosses(s)
                    Else
                        backBets.multiStopLoss(actualBackBetCount) = 0
                    End If
                    If Not IsNothing(stopLossOdds) Then
                        backBets.multiStopLossOdds(actualBackBetCount) = stopLossOdds(s)
                    Else
                        backBets.multiStopLossOdds(actualBackBetCount) = 0
                    End If
                    If Not IsNothing(fillKill) Then
                        backBets.multiFillKill(actualBackBetCount) = fillKill(s)
                    Else
                        backBets.multiFillKill(actualBackBetCount) = -1
                    End If
                    If Not IsNothing(tickOffSetOriginRef) Then
                        backBets.multiTickOffsetOriginRef(actualBackBetCount) = tickOffSetOriginRef(s)
                    Else
                        backBets.multiTickOffsetOriginRef(actualBackBetCount) = ""


                    End If
                    If Not IsNothing(keepBets) Then
                        ' On this side an in-play market replaces the caller's keep type with 3.
                        ' That does not happen when dontOverrideKeepBet is set, either by the
                        ' caller or by the allowKeepBetsPlacedInPlay setting.
                        If Not Me.marketInPlay Or dontOverrideKeepBet Then
                            backBets.multiKeepBetType(actualBackBetCount) = keepBets(s)
                        Else
                            backBets.multiKeepBetType(actualBackBetCount) = 3
                        End If

                    Else
                        backBets.multiKeepBetType(actualBackBetCount) = 3
                    End If

                    If Not IsNothing(keys) Then
                        backBets.multiKeys(actualBackBetCount - 1) = keys(s - 1)
                    End If
                    If Not IsNothing(allowInPlay) Then
                        backBets.multiAllowInPlay(actualBackBetCount) = allowInPlay(s)
                    Else
                        backBets.multiAllowInPlay(actualBackBetCount) = True

                    End If


                End If
                ' The dispatch rule is the same as in the first pass: the batch goes when it is
                ' full or at the last index, and never when it is empty.
                If (actualBackBetCount = lowBetLimit Or s = market.Length - 1) And actualBackBetCount <> 0 Then
                    backBets.showPlaceMarketSelected = showPlaceMarketSelected


                    backBets.marketId = placeMarketId
                    backBets.ausMarket = ausMarket
                    backBets.asianMarket = asianMarket

                    backBets.betsDataRowCount = BetsData.Rows.Count
                    backBets.betsManDataRowCount = BetsManData.Rows.Count
                    backBets.betPlacedMessage = betPlacedMessage
                    backBets.excelApplyTickOffset = excelApplyTickOffset
                    backBets.tickOffsetValue = tickOffset.Value
                    backBets.tickOffsetFillPerc = tickOffsetFillPerc.Value
                    backBets.fillKillCheckBoxChecked = fillKillCheckBox.Checked
                    backBets.fillKillDelayValue = fillKillDelay.Value
                    backBets.cancelAfterMatched = cancelAfterMatchCheckBox.Checked
                    backBets.inPlayBetType = 0
                    backBets.autoLevel = AutoGreenCB.Checked
                    backBets.tradingMode = tradingModeCheckBox.Checked
                    backBets.fieldBetNr = fieldBetId
                    backBets.multiBetCallBack = callBack
                    backBets.resubmitOnSuspended = resubmitOnSuspend



                    ' As in the first pass, the boxes only matter before the market goes in play,
                    ' and a later checked box overwrites an earlier one.
                    If Not marketInPlay Then
                        If keepInPlayCheckbox.Checked = True Then
                            backBets.inPlayBetType = 1
                        End If
                        If keepTickOffsetInPlayCB.Checked Then
                            backBets.inPlayBetType = 3
                        End If
                        If keepTickOffsetSPCB.Checked Then
                            backBets.inPlayBetType = 4

                        End If
                        ' When the SP box is checked it sets 0, which clears any type chosen by
                        ' the boxes above.
                        If spInPlayCheckBox.Checked = True Then
                            ' have to use stop loss bets to bet on line markets anyway
                            backBets.inPlayBetType = 0
                        End If
                    End If
                    If (Not IsNothing(stopLForm)) Then
                        AddHandler backBets.multiBetComplete, AddressOf stopLForm.multiBetComplete
                    End If
                    If (runInBackground) Then
                        Dim layThread As New Thread(AddressOf backBets.multiBet)
                        layThread.IsBackground = True
                        layThread.Start()
                    Else
                        ' The result of this foreground run is not kept; only current-market batch
                        ' results can be returned.
                        backBets.multiBet()


                    End If
                    actualBackBetCount = 0
                End If
            Next

            ' Returns Nothing when runInBackground is True or when no current-market batch ran in
            ' the foreground.
            Return resultBets
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
End Class
