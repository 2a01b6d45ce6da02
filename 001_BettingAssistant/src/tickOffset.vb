' Watches one placed bet, identified by betRef, and once any of it matches places an opposite
' offsetting bet a set number of ticks away or at fixed odds, optionally resized for level profit.
' It can also run a stop loss that cancels outstanding stakes and places a closing bet when the
' best price crosses a tick or fixed threshold. The constructor subscribes to tab, ladder, Excel,
' cancellation and price events, then runs one bets update at once. Bets-manager updates go to a
' background thread and back onto the main form thread, where betsUpdatedMainThread reads matched
' and unmatched stakes and calls processTickOffset, which places offset bets and then calls
' processStopLoss; price refreshes go to pricesUpdated, which can call fireStopLoss. Handlers that
' end monitoring only set processed; the next bets update clears the ladder indicators, removes
' the handlers it added and lowers the tab's shared stop loss count that drives its stop loss
' button.
Option Strict Off
Imports System.Windows.Forms
Public Class TickOffset
    ''' <summary>
    ''' Shared by all instances: pricesUpdated only evaluates a stop loss while this is True, and
    ''' testBet uses it to choose whether a fake bet also gets a matched stake and odds.
    ''' </summary>
    Public Shared enableTestStopLoss As Boolean = True
    ''' <summary>
    ''' Started in the constructor. Its elapsed time lets betsUpdatedMainThread tolerate a bet
    ''' missing from the bets manager for the first second, and IsRunning also marks "not yet
    ''' finalised", because finalisation stops it.
    ''' </summary>
    Private sw As New Stopwatch
    ''' <summary>
    ''' offsetBetIds holds the ref of every bet placed through betPlaced, stop loss bets included;
    ''' pendingOffsetBetIds holds those not yet seen in the bets manager; pendingBets counts
    ''' placements started but not yet called back. placedStake and placedOdds are the original
    ''' bet's matched stake and odds already covered by offset bets, and stopLossOdds is the
    ''' reference price that the stop loss ticks are measured from.
    ''' </summary>
    Private betType As String, offsetBetType As String, offset As Integer, offsetIfWinPerc As Integer, offsetIfLosePerc As Integer, offsetDelay As Decimal, offsetDelayStarted As Boolean, fillPerc As Integer, stopLoss As Integer, levelLoss As Boolean, slidingStopLoss As Boolean, stopLossTicksAsPerc As Boolean, stopLossPlaceOdds As Decimal, chaseStopLoss As Boolean, chaseStopLossDelay As Decimal, asPerc As Boolean, levelProfit As Boolean, keepInPlay As Byte, allowInPlay As Boolean, allowStopLossInPlay As Boolean, placedStake As Decimal, placedOdds As Decimal, fixedOdds As Decimal, fixedStopLossOdds As Decimal, processed_ As Boolean, tickOffsetProcessed As Boolean, stopLossOdds As Decimal, selecId As Integer, marketId As Integer, handicap As Double, selecName As String, tb As betfairTabPage, betRef As Long, offsetBetIds As New ArrayList, pendingOffsetBetIds As New ArrayList, matchedOffsetBetIds As New Hashtable, offsetFullyMatched As Boolean, stopLossTriggered As Boolean, stopLossIsCancelled As Boolean, pendingBets As Integer
    ''' <summary>
    ''' Set True in the constructor; pricesUpdated evaluates the stop loss only while it is True.
    ''' </summary>
    Public enableStopLoss As Boolean
    Private rnd As New Random
    ''' <summary>
    ''' The lastLadder odds hold the price last drawn on the ladder, with 0 meaning nothing is
    ''' drawn. The matched and unmatched fields are the latest read of the original bet. betFound
    ''' turns True the first time either stake reads nonzero, and updateInProgress pauses processing
    ''' while an Excel bet update runs.
    ''' </summary>
    Private lastLadderIndicatorOdds As Decimal, lastLadderStopLossIndicatorOdds As Decimal, unmatchedStake As Decimal, unmatchedOdds As Decimal, matchedStake As Decimal, matchedOdds As Decimal, betFound As Boolean = False, updateInProgress As Boolean
    ''' <summary>
    ''' Listeners get the selection, market, odds, stake and the original bet type; a stake of 0 is
    ''' sent to remove the marker at those odds, and a nonzero stake to draw one.
    ''' </summary>
    Public Shared Event tickOffsetIndicatorUpdated(ByVal selecId As Integer, ByVal marketId As Integer, ByVal odds As Decimal, ByVal stake As Decimal, ByVal betType As String)
    Public Shared Event stopLossIndicatorUpdated(ByVal selecId As Integer, ByVal marketId As Integer, ByVal odds As Decimal, ByVal stake As Decimal, ByVal betType As String)
    ''' <summary>
    ''' betMatchedTime keeps the default DateTime (year 1) until the original bet is first seen
    ''' matched, so the offset delay starts only once. currentProfit and currentLiab are assigned
    ''' when a stop loss bet is placed.
    ''' </summary>
    Private betMatchedTime As DateTime, currentProfit As Decimal, currentLiab As Decimal, ausMarket As Boolean
    ''' <summary>
    ''' Monitoring is only ended through this flag: once True, every processing path skips work and
    ''' the next run of betsUpdatedMainThread unsubscribes this instance.
    ''' </summary>
    Private Property processed As Boolean
        Set(ByVal val As Boolean)
            processed_ = val
        End Set
        Get
            Return processed_
        End Get
    End Property
    ''' <summary>
    ''' tb.stopLossCount is shared by every instance on the same tab. Interlocked keeps concurrent
    ''' increments from being lost, and the call that takes the count from 0 to 1 turns the tab's
    ''' stop loss button on.
    ''' </summary>
    Private Sub incStopLossCount()
        Threading.Interlocked.Increment(tb.stopLossCount)
        If tb.stopLossCount = 1 Then
            setStopLossButtonActive(True)
        End If
    End Sub
    ''' <summary>
    ''' Mirror of incStopLossCount: the decrement that brings the count to 0 turns the button off.
    ''' Finalisation calls it only under the same condition that made the constructor call
    ''' incStopLossCount.
    ''' </summary>
    Private Sub decStopLossCount()
        Threading.Interlocked.Decrement(tb.stopLossCount)
        If tb.stopLossCount = 0 Then
            setStopLossButtonActive(False)
        End If
    End Sub
    ''' <summary>
    ''' ref is the original bet. selecId_ may be 0, in which case getMatchedAndUnmatched fills the
    ''' selection from the bets data; marketId is never passed in and is first set there too.
    ''' Exceptions are swallowed.
    ''' </summary>
    Sub New(ByVal ref As Long, ByVal selecId_ As Integer, ByVal selecName_ As String, ByVal betType_ As String, ByVal offset_ As Integer, ByVal offsetIfWinPerc_ As Integer, ByVal offsetIfLosePerc_ As Integer, ByVal offsetDelay_ As Decimal, ByVal fillPerc_ As Integer, ByVal asPerc_ As Boolean, ByVal keepInPlay_ As Byte, ByVal allowInPlay_ As Boolean, ByVal allowStopLossInPlay_ As Boolean, ByVal fixedOdds_ As Decimal, ByVal levelProfit_ As Boolean, ByVal stopLoss_ As Integer, ByVal levelLoss_ As Boolean, ByVal slidingStopLoss_ As Boolean, ByVal stopLossTicksAsPerc_ As Boolean, ByVal fixedStopLossOdds_ As Decimal, ByVal chaseStopLoss_ As Boolean, ByVal chaseStopLossDelay_ As Decimal, ByVal tb_ As betfairTabPage)
        'add handler to monitor bets manager updates 
        Try
            ' Elapsed time counts from creation; see the 1000 ms check in betsUpdatedMainThread.
            sw.Reset()
            sw.Start()
            betRef = ref
            betType = betType_
            selecId = selecId_
            selecName = selecName_
            tb = tb_
            offset = offset_
            offsetIfWinPerc = offsetIfWinPerc_
            offsetIfLosePerc = offsetIfLosePerc_
            offsetDelay = offsetDelay_
            fillPerc = fillPerc_
            stopLoss = stopLoss_
            enableStopLoss = True
            levelLoss = levelLoss_
            slidingStopLoss = slidingStopLoss_
            stopLossTicksAsPerc = stopLossTicksAsPerc_
            fixedStopLossOdds = fixedStopLossOdds_
            chaseStopLoss = chaseStopLoss_
            chaseStopLossDelay = chaseStopLossDelay_
            asPerc = asPerc_
            levelProfit = levelProfit_
            keepInPlay = keepInPlay_
            allowInPlay = allowInPlay_
            allowStopLossInPlay = allowStopLossInPlay_
            fixedOdds = fixedOdds_
            ausMarket = tb.ausMarket
            'Call betsUpdated() subroutine when tb bets collection updated
            AddHandler tb.betsUpdated, AddressOf betsUpdated
            'Call tickOffsetChanged() subroutine when tick offset changed on displayed ladder
            AddHandler myLadderGrid.tickOffsetChanged, AddressOf tickOffsetChanged
            'Call stopLossChanged() subroutine when stop loss changed on displayed ladder
            AddHandler myLadderGrid.stopLossChanged, AddressOf stopLossChanged
            ' Stop loss handlers are attached only when a tick or fixed stop loss is set. Later
            ' code only swaps one nonzero setting for another (fixed odds for a positive tick
            ' count), so the same test at finalisation removes exactly these handlers and matches
            ' this incStopLossCount with decStopLossCount.
            If stopLoss <> 0 Or fixedStopLossOdds <> 0 Then
                AddHandler tb.stopLossCancelled, AddressOf stopLossCancelled
            End If
            'Call marketLoaded() on unload of market
            AddHandler tb.marketLoaded, AddressOf marketLoaded
            ' These events are shared across all bets, so each handler filters by betRef or by
            ' selection and market.
            AddHandler PlaceBets.betCancelled, AddressOf betCancelled
            AddHandler Excel.betCancelled, AddressOf excelBetCancelled
            AddHandler Excel.updateBetBegin, AddressOf updateBetBegin
            AddHandler Excel.updateBetEnd, AddressOf updateBetEnd
            AddHandler FillOrKill.betFillOrKilled, AddressOf betFillOrKilled
            AddHandler ManualStopLoss.manualStopLossFired, AddressOf manualStopLossFired
            AddHandler LadderPanel.newLadderCreated, AddressOf newLadderCreated
            AddHandler LadderPanel.ladderSelectionChanged, AddressOf ladderSelectionChanged
            If stopLoss <> 0 Or fixedStopLossOdds <> 0 Then
                'Call pricesUpdated() subroutine when prices updated
                AddHandler tb.pricesDisplayUpdated, AddressOf pricesUpdated
                incStopLossCount()
            End If
            ' Invoke runs betsUpdated on the main form's thread and waits for it, but betsUpdated
            ' only starts a background thread, so the first real processing happens when that
            ' thread invokes back.
            Dim d As New betsUpdatedDeleg(AddressOf betsUpdated)
            MainForm.Invoke(d, New Object() {True})
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Runs on the thread that raised the event; Invoke moves the work onto the main form thread,
    ''' where updateInProgress is also read.
    ''' </summary>
    Private Sub updateBetBegin(ByVal oldRef As Long)
        'raised by update bet function to warn that update in progress and tick offset should wait until it has completed
        Try
            Dim d As New updateBeginDeleg(AddressOf updateBetBeginMainThread)
            MainForm.Invoke(d, New Object() {oldRef})
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' A match on the original ref or on any offset ref pauses both betsUpdatedMainThread and
    ''' pricesUpdated until updateBetEndMainThread clears the flag.
    ''' </summary>
    Private Sub updateBetBeginMainThread(ByVal oldRef As Long)
        If oldRef = betRef Then
            updateInProgress = True
        Else
            'Check whether tick offset bet is being updated
            For i = 0 To offsetBetIds.Count - 1
                If offsetBetIds(i) = oldRef Then
                    updateInProgress = True
                    Exit For
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Same marshalling as updateBetBegin, with all five arguments boxed into the Object array
    ''' Invoke requires.
    ''' </summary>
    Private Sub updateBetEnd(ByVal oldRef As Long, ByVal newRef As Long, ByVal newRefselecName As String, ByVal stakeIncreased As Boolean, ByVal persistenceChanged As Boolean)
        'raised by update bet function if tick offset/stop loss bet candidate is updated
        Try
            Dim d As New updateBetEndDeleg(AddressOf updateBetEndMainThread)
            MainForm.Invoke(d, New Object() {oldRef, newRef, newRefselecName, stakeIncreased, persistenceChanged})
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Ends the wait started by updateBetBeginMainThread. updateInProgress is cleared on every path
    ''' except a changed ref that matches neither the original nor any offset bet.
    ''' </summary>
    Private Sub updateBetEndMainThread(ByVal oldRef As Long, ByVal newRef As Long, ByVal newRefselecName As String, ByVal stakeIncreased As Boolean, ByVal persistenceChanged As Boolean)
        ' An update that keeps the bet's ref (as Betdaq's does) only ends the wait; a new ref gets
        ' a monitor of its own.
        If oldRef = betRef Then
            ' A nonzero, different ref means the bet was replaced. A fresh TickOffset with the
            ' same settings takes over the new ref; it is not stored here, and the handlers it
            ' registers reference it. Passing selection id 0 makes it read the selection from the
            ' bets data.
            If newRef <> 0 And newRef <> oldRef Then
                updateInProgress = False
                'Update bet reasserted - create another tick offset instance to monitor the new bet
                Dim t As New TickOffset(newRef, 0, newRefselecName, betType, offset, offsetIfWinPerc, offsetIfLosePerc, offsetDelay, fillPerc, asPerc, keepInPlay, allowInPlay, allowStopLossInPlay, fixedOdds, levelProfit, stopLoss, levelLoss, slidingStopLoss, stopLossTicksAsPerc, fixedStopLossOdds, chaseStopLoss, chaseStopLossDelay, tb)
                updateLadderIndicator(False)
                logDiagnostic(tb, "New tick offset ref:" & newRef.ToString & " created after bet ref:" & betRef.ToString & " updated.")
            Else
                ' Clearing betFound forces betsUpdatedMainThread to reread the bet on the next
                ' update even if that update reports no change.
                If persistenceChanged Then
                    betFound = False
                    logDiagnostic(tb, "Tick offset bet ref:" & oldRef.ToString & " persistence changed")
                End If
                updateInProgress = False
            End If
        Else
            Dim i As Integer
            Dim mS As Decimal, mO As Decimal, uS As Decimal, uO As Decimal
            ' An offset bet changed ref: offsetBetIds is searched for oldRef so the new ref is
            ' tracked either in its place or alongside it.
            If newRef <> 0 And newRef <> oldRef Then
                'Check whether tick offset bet is being updated
                For i = 0 To offsetBetIds.Count - 1
                    If offsetBetIds(i) = oldRef Then
                        updateInProgress = False
                        ' Example: a moved offset with nothing matched has its id replaced in
                        ' place. One with 2 of 5 matched keeps its old id in the list, so that
                        ' matched 2 is still counted by processStopLoss, and the new ref is
                        ' appended.
                        If Not stakeIncreased Then
                            getMatchedAndUnmatched(oldRef, mS, mO, uS, uO)
                            If mS = 0 Then
                                'If bet replace then simply update the offsetBetId
                                logDiagnostic(tb, "Tick offset bet ref:" & oldRef.ToString & " updated to:" & newRef.ToString)
                                offsetBetIds(i) = newRef
                            Else
                                'Bet fully or partially matched (and so replaced with new ref) - create a new offset bet with new ref
                                logDiagnostic(tb, "New tick offset bet added due to partially matched offset bet update. Old ref:" & oldRef.ToString & ", new ref:" & newRef.ToString)
                                offsetBetIds.Add(newRef)
                            End If
                        Else
                            'Stake added to tick offset bet - create a new offset bet with new ref
                            logDiagnostic(tb, "New tick offset bet added due to stake increase. Old ref:" & oldRef.ToString & ", new ref:" & newRef.ToString)
                            offsetBetIds.Add(newRef)
                        End If
                        Exit For
                    End If
                Next
            Else
                If persistenceChanged Then
                    betFound = False
                    logDiagnostic(tb, "Tick offset bet ref:" & oldRef.ToString & " persistence changed")
                End If
                updateInProgress = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' All four cancellation handlers only set processed. Unsubscribing and clearing the indicators
    ''' wait for the next run of betsUpdatedMainThread.
    ''' </summary>
    Private Sub betCancelled(ByVal id As Long)
        If id = betRef Then
            'Tick offset bet ref cancelled - cancel and monitoring
            processed = True
            logDiagnostic(tb, "Tick offset/stop loss cancelled for ref:" & betRef.ToString & " due to bet cancellation.")
        End If
    End Sub
    Private Sub excelBetCancelled(ByVal id As Long)
        If id = betRef Then
            'Tick offset bet ref cancelled by Excel instruction - cancel and monitoring
            processed = True
            logDiagnostic(tb, "Tick offset/stop loss cancelled for ref:" & betRef.ToString & " due to bet cancellation by Excel trigger.")
        End If
    End Sub
    Private Sub betFillOrKilled(ByVal id As Long)
        If id = betRef Then
            'Tick offset bet ref killed by fill or kill - cancel and monitoring
            processed = True
            logDiagnostic(tb, "Tick offset/stop loss cancelled for ref:" & betRef.ToString & " due to fill or kill.")
        End If
    End Sub
    ''' <summary>
    ''' marketId arrives as an Integer and is compared with tb.currentMarketId through its text
    ''' form.
    ''' </summary>
    Private Sub manualStopLossFired(ByVal selecId_ As Integer, ByVal marketId As Integer)
        If selecId_ = selecId And marketId.ToString = tb.currentMarketId Then
            'Manual stop loss fired - cancel and monitoring
            processed = True
            logDiagnostic(tb, "Tick offset/stop loss cancelled for ref:" & betRef.ToString & " due to manual stop loss firing.")
        End If
    End Sub
    ''' <summary>
    ''' tb.Invoke runs the tab's own setter on the tab control's thread and waits for it to finish.
    ''' </summary>
    Private Sub setStopLossButtonActive(ByVal active As Boolean)
        'Activate/deactivate stop loss buttons on ladder in main thread
        Dim d As New setStopLossButtonActiveDeleg(AddressOf tb.setStopLossButtonActive)
        tb.Invoke(d, New Object() {active})
    End Sub
    ''' <summary>
    ''' Once a stop loss has triggered, the instance keeps running across a market load so the
    ''' triggered stop loss is still followed through.
    ''' </summary>
    Private Sub marketLoaded()
        'If a new market is loaded (the market being monitored has been unloaded) then cancel the tick offset monitoring
        If Not stopLossTriggered Then
            logDiagnostic(tb, "Tick offset/stop loss cancelled for ref:" & betRef.ToString & " due to new market loading.")
            processed = True
        End If
    End Sub
    ''' <summary>
    ''' Zeroing the remembered odds before redrawing means no removal event is raised for the old
    ''' view's markers, and the current markers are drawn afresh.
    ''' </summary>
    Private Sub ladderSelectionChanged()
        lastLadderIndicatorOdds = 0
        lastLadderStopLossIndicatorOdds = 0
        updateLadderIndicator(False)
    End Sub
    ''' <summary>
    ''' tb.getBestOddsBySelecId fills two ByRef values for the current marketId and selecId: the
    ''' first is returned here as the back price, and the second by getBestLayPrice.
    ''' </summary>
    Private Function getBestBackPrice() As Decimal
        'Get the best available back price for the selectionId
        Dim odds As Decimal, oddsLimit As Decimal
        tb.getBestOddsBySelecId(marketId, selecId, odds, oddsLimit)
        Return odds
    End Function
    Private Function getBestLayPrice() As Decimal
        'Get the best available lay price for the selectionId
        Dim odds As Decimal, oddsLimit As Decimal
        tb.getBestOddsBySelecId(marketId, selecId, odds, oddsLimit)
        Return oddsLimit
    End Function
    ''' <summary>
    ''' Reads the bet's unmatched ("U") and matched ("F") rows from the tab's bets manager table
    ''' when that table was last refreshed for this market, or when the market is still unknown (0).
    ''' Otherwise, if checkAPI is True, it asks the exchange API for the bet. If neither source is
    ''' used, the ByRef outputs keep whatever the caller passed in.
    ''' </summary>
    Private Sub getMatchedAndUnmatched(ByVal ref As Long, ByRef mStake As Decimal, ByRef mOdds As Decimal, ByRef uStake As Decimal, ByRef uOdds As Decimal, Optional ByVal checkAPI As Boolean = True)
        'Checkbets manager data for stakes/odds of both matched and unmatched portion of bet
        'Update selecId, marketId, selecName if not already set
        Dim key(1) As Object, r As DataRow
        If tb.lastBetsRefreshMarketId = marketId Or marketId = 0 Then
            key(0) = ref
            key(1) = "U"
            r = tb.BetsManData.Rows.Find(key)
            ' Each output pair is reset before its lookup, so a missing row reads as 0 stake and 0
            ' odds.
            uStake = 0
            uOdds = 0
            If Not IsNothing(r) Then
                uStake = getVal(r("Stake").ToString)
                uOdds = getVal(r("Odds").ToString)
                ' Selection id and name are filled only when unset, but handicap and market id are
                ' overwritten from every row found.
                If selecId = 0 Then selecId = CInt(getVal(r("SelectionId").ToString))
                If selecName = "" Then selecName = r("Selection").ToString
                handicap = CDbl(getVal(r("SubMarket").ToString))
                marketId = CInt(getVal(r("MarketId").ToString))
            End If
            key(1) = "F"
            r = tb.BetsManData.Rows.Find(key)
            mStake = 0
            mOdds = 0
            If Not IsNothing(r) Then
                mStake = getVal(r("Stake").ToString)
                mOdds = getVal(r("Odds").ToString)
                If selecId = 0 Then selecId = CInt(getVal(r("SelectionId").ToString))
                If selecName = "" Then selecName = r("Selection").ToString
                handicap = CDbl(getVal(r("SubMarket").ToString))
                marketId = CInt(getVal(r("MarketId").ToString))
            End If
        ElseIf checkAPI Then
            'bets manager data is not current - check API instead
            Dim betApi As New BetfairAPI(False), bet As GetBetResp, e As Exception
            uStake = 0
            uOdds = 0
            mStake = 0
            mOdds = 0
            Try
                bet = betApi.getBet(ref, ausMarket, False, 30000, True)
                If Not IsNothing(bet.bet) Then
                    ' Stakes are set only for these statuses. For any other status, or if the API
                    ' call throws, the ByRef outputs read as 0.
                    If bet.bet.betStatus = BetStatusEnum.M Or bet.bet.betStatus = BetStatusEnum.U Or bet.bet.betStatus = BetStatusEnum.MU Then
                        uStake = bet.bet.remainingSize
                        uOdds = bet.bet.price
                        mStake = bet.bet.matchedSize
                        mOdds = bet.bet.avgPrice
                    End If
                    selecId = bet.bet.selectionId
                    handicap = bet.bet.handicap
                    marketId = bet.bet.marketId
                End If
            Catch e
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Walks pendingOffsetBetIds from the front, removing each ref that now shows a matched or
    ''' unmatched stake in the bets table (checkAPI False, so the API is never asked), and stops at
    ''' the first ref not yet visible. Item(0) is read before any count check, so callers must pass
    ''' a non-empty list. Example: [A, B, C] with A and B visible and C not leaves [C] and logs that
    ''' it was not found.
    ''' </summary>
    Private Sub checkPendingOffsetBets()
        'Remove old pending bet ids (where the offset bets have either been fully matched or cancelled - but should no longer appear in the bets manager data)
        Dim mS As Decimal, mO As Decimal, uS As Decimal, uO As Decimal, a As Boolean
        Do
            getMatchedAndUnmatched(pendingOffsetBetIds.Item(0), mS, mO, uS, uO, False)
            If uS <> 0 Or mS <> 0 Then
                a = True
                pendingOffsetBetIds.RemoveAt(0)
            Else
                a = False
            End If
        Loop Until pendingOffsetBetIds.Count = 0 Or Not a
        If Not a Then
            logDiagnostic(tb, "***tick offset bet not found***")
        End If
    End Sub
    ''' <summary>
    ''' Handler for tb.betsUpdated. It returns at once and hands the work to a background thread, so
    ''' the code that raised the event does not wait for the main thread.
    ''' </summary>
    Private Sub betsUpdated(ByVal betsChanged As Boolean)
        Try
            Dim t As New Threading.Thread(AddressOf betsUpdatedThread)
            t.IsBackground = True
            t.Start(betsChanged)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub betsUpdatedThread(ByVal betsChanged As Boolean)
        Try
            Dim d As New betsUpdatedMainThreadDelg(AddressOf betsUpdatedMainThread)
            MainForm.Invoke(d, New Object() {betsChanged})
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Core step, always on the main form thread. While not processed it rereads the original bet
    ''' when bets changed, before it is first found, on the update where the last pending offset ref
    ''' appears, while an offset delay runs, or after a stop loss triggers. The last two make it
    ''' re-evaluate on every update, not only on changes.
    ''' </summary>
    Private Sub betsUpdatedMainThread(ByVal betsChanged As Boolean)
        'raised when tb bets updated - check for completed state
        Try
            Dim betsComplete = False
            ' betsComplete is True only on the update where the last pending offset ref appears in
            ' the bets data.
            If pendingOffsetBetIds.Count > 0 Then
                checkPendingOffsetBets()
                If pendingOffsetBetIds.Count = 0 Then
                    betsComplete = True
                End If
            End If
            If Not processed And (betsChanged Or Not betFound Or betsComplete Or offsetDelayStarted Or stopLossTriggered) Then
                unmatchedStake = 0
                unmatchedOdds = 0
                matchedStake = 0
                matchedOdds = 0
                getMatchedAndUnmatched(betRef, matchedStake, matchedOdds, unmatchedStake, unmatchedOdds)
                If matchedStake <> 0 Or unmatchedStake <> 0 Then
                    betFound = True
                End If
                ' First sighting of a matched stake: the time is recorded once and, if an offset
                ' delay is configured, processTickOffset is held back until the delay has passed.
                If matchedStake <> 0 AndAlso betMatchedTime.Year = 1 Then
                    betMatchedTime = Now
                    If offsetDelay <> 0 Then
                        'Offset delay is set - start delay
                        offsetDelayStarted = True
                    End If
                End If
                ' A found bet whose stakes now read 0 is only acted on 1000 ms or more after
                ' creation, so a just-placed bet missing from the bets manager is not treated as
                ' gone. processTickOffset then marks such a bet processed.
                If betFound And Not updateInProgress Then
                    Dim ms As Integer = CInt(sw.ElapsedMilliseconds)
                    If unmatchedStake <> 0 Or matchedStake <> 0 Or ms >= 1000 Then
                        Dim t As TimeSpan, delayMs As Long = 0
                        If offsetDelayStarted Then
                            t = Now.Subtract(betMatchedTime)
                            delayMs = CLng(t.TotalMilliseconds)
                        End If
                        ' Example: offsetDelay 2.5 with a first match at time T runs
                        ' processTickOffset on the first update at or after T plus 2500 ms;
                        ' earlier updates do nothing.
                        If delayMs >= offsetDelay * 1000 And offsetDelayStarted Then
                            offsetDelayStarted = False
                        End If
                        If Not offsetDelayStarted Then
                            processTickOffset()
                        End If
                    Else
                        'Bets manager data not updated yet - tick offset/ stop loss will be checked again when this occurs
                        logDiagnostic(Nothing, "Tick offset/stop loss not processed for " & betRef & " because bet is missing from bets manager and was added " & ms & " ms ago")
                    End If
                End If
            ElseIf processed And sw.IsRunning Then
                ' True removes both markers from the ladder before the handlers are detached.
                updateLadderIndicator(True)
                logDiagnostic(tb, "Finalising tick offset ref:" & betRef.ToString)
                'Bet cancelled or filled or kill or stop loss triggered - de-activate monitoring
                sw.Stop()
                RemoveHandler tb.betsUpdated, AddressOf betsUpdated
                RemoveHandler myLadderGrid.tickOffsetChanged, AddressOf tickOffsetChanged
                RemoveHandler myLadderGrid.stopLossChanged, AddressOf stopLossChanged
                RemoveHandler tb.marketLoaded, AddressOf marketLoaded
                RemoveHandler PlaceBets.betCancelled, AddressOf betCancelled
                RemoveHandler Excel.betCancelled, AddressOf excelBetCancelled
                RemoveHandler Excel.updateBetBegin, AddressOf updateBetBegin
                RemoveHandler Excel.updateBetEnd, AddressOf updateBetEnd
                RemoveHandler FillOrKill.betFillOrKilled, AddressOf betFillOrKilled
                RemoveHandler ManualStopLoss.manualStopLossFired, AddressOf manualStopLossFired
                RemoveHandler LadderPanel.newLadderCreated, AddressOf newLadderCreated
                RemoveHandler LadderPanel.ladderSelectionChanged, AddressOf ladderSelectionChanged
                If stopLoss <> 0 Or fixedStopLossOdds <> 0 Then
                    logDiagnostic(tb, "Finalising stop loss ref:" & betRef.ToString)
                    RemoveHandler tb.pricesDisplayUpdated, AddressOf pricesUpdated
                    RemoveHandler tb.stopLossCancelled, AddressOf stopLossCancelled
                    decStopLossCount()
                End If
            End If
        Catch ex As Exception
            logDiagnostic(tb, "Error processing tick offset/stop loss:" & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Stop loss check on each price refresh. It waits while an update runs, before the bet is
    ''' found, while placements are in flight or not yet seen, and until processTickOffset has
    ''' recorded a matched stake in placedStake.
    ''' </summary>
    Private Sub pricesUpdated()
        'Raised when prices display is updated in a tab - check whether stop loss triggered
        Try
            If updateInProgress Or Not betFound Or pendingBets > 0 Or pendingOffsetBetIds.Count > 0 Then Exit Sub
            If Not stopLossTriggered And enableStopLoss And Not stopLossIsCancelled And enableTestStopLoss AndAlso placedStake > 0 Then
                Dim sl As Decimal, bl As Decimal, maxLiability As Decimal
                ' A sliding stop loss given as fixed odds is converted once into a tick distance
                ' from the original bet's matched odds, and from then on it slides like a tick
                ' stop loss. A result of 0 ticks (fixed odds not beyond the matched price, or no
                ' matched row) keeps the fixed odds.
                If fixedStopLossOdds <> 0 And slidingStopLoss Then
                    Dim ticks As Integer = getNewStopLossTicks(betRef.ToString, fixedStopLossOdds)
                    If ticks > 0 Then
                        stopLoss = ticks
                        fixedStopLossOdds = 0
                        stopLossTicksAsPerc = False
                    End If
                End If
                ' offsetBetType "B" means the original was a lay. The trigger is stopLoss ticks
                ' below stopLossOdds, tested against the best lay price, and firing places the
                ' closing bet one tick below that price. A sliding stop loss lifts stopLossOdds
                ' whenever that price rises above it, so the trigger follows the price up and
                ' never moves down.
                If offsetBetType = "B" Then
                    If fixedStopLossOdds = 0 Then
                        sl = tb.minusTicks(getNearestOdds(stopLossOdds, 1, tb.asianMarket), stopLoss, stopLossTicksAsPerc)
                    Else
                        sl = fixedStopLossOdds
                    End If
                    bl = getBestLayPrice()
                    If bl <= sl And bl <> 0 Then
                        fireStopLoss(tb.minusTicks(bl, 1, False))
                    ElseIf bl > stopLossOdds And slidingStopLoss Then
                        stopLossOdds = bl
                        updateStopLossIndicator(False)
                    End If
                Else
                    ' Original was a back. A best back price above maxLiability does not fire:
                    ' with levelLoss the cap is 1000, otherwise ((stopLossOdds - 1) * 2) + 1, for
                    ' example 5 when stopLossOdds is 3.0.
                    If levelLoss Then
                        maxLiability = 1000
                    Else
                        maxLiability = ((stopLossOdds - 1) * 2) + 1
                    End If
                    If fixedStopLossOdds = 0 Then
                        sl = tb.addTicks(getNearestOdds(stopLossOdds, 2, tb.asianMarket), stopLoss, stopLossTicksAsPerc)
                    Else
                        sl = fixedStopLossOdds
                    End If
                    ' Fires at one tick above a nonzero best back price that has reached stopLoss
                    ' ticks above stopLossOdds (or the fixed odds). Sliding only ever lowers
                    ' stopLossOdds to a lower nonzero price, so the trigger follows the price down
                    ' and never back up.
                    bl = getBestBackPrice()
                    If bl >= sl And bl <> 0 And bl <= maxLiability Then
                        fireStopLoss(tb.addTicks(bl, 1, False))
                    ElseIf bl < stopLossOdds And bl <> 0 And slidingStopLoss Then
                        stopLossOdds = bl
                        updateStopLossIndicator(False)
                    End If
                End If
            End If
        Catch ex As Exception
            logDiagnostic(tb, "Error monitoring stop loss price update:" & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Marks the stop loss as triggered, records the closing price, and cancels every offset bet
    ''' still showing unmatched stake and the original's unmatched remainder. Because
    ''' stopLossTriggered keeps betsUpdatedMainThread reprocessing on every update, processStopLoss
    ''' later places the closing bet once nothing is left unmatched.
    ''' </summary>
    Private Sub fireStopLoss(ByVal odds As Decimal)
        Try
            Dim i As Integer, matchedStake_ As Decimal, matchedOdds_ As Decimal, unmatched_ As Decimal, unmatchedOdds_ As Decimal
            stopLossPlaceOdds = odds
            stopLossTriggered = True
            logDiagnostic(tb, "Stop loss triggered for bet id:" & betRef.ToString & " at odds:" & odds.ToString)
            For i = 0 To offsetBetIds.Count - 1
                getMatchedAndUnmatched(offsetBetIds(i), matchedStake_, matchedOdds_, unmatched_, unmatchedOdds_)
                If unmatched_ > 0 Then
                    logDiagnostic(tb, "Firing stop loss. Cancelling offset order:" & offsetBetIds(i).ToString)
                    tb.cancelBetByRef(offsetBetIds(i).ToString, "Stop loss cancel offset bet", False)
                End If
            Next
            If unmatchedStake > 0 Then
                logDiagnostic(tb, "Firing stop loss. Cancelling order:" & betRef.ToString)
                tb.cancelBetByRef(betRef.ToString, "Stop loss cancel original order", False)
            Else
                logDiagnostic(tb, "Firing stop loss. order:" & betRef.ToString & " not cancelled because fully matched.")
                ' With no offset configured and the original fully matched there is nothing to
                ' cancel first, so the closing bet is attempted straight away.
                If offset = 0 And fixedOdds = 0 And Not stopLossIsCancelled Then
                    processStopLoss()
                End If
            End If
        Catch ex As Exception
            logDiagnostic(tb, "Error firing stop loss:" & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Turns newly matched stake on the original bet into an offset bet, then hands over to
    ''' processStopLoss. stake is the matched stake not yet covered (matchedStake - placedStake), so
    ''' repeated calls only offset each increase.
    ''' </summary>
    Private Sub processTickOffset()
        Try
            logDiagnostic(tb, "Processing tick offset for ref:" & betRef.ToString & ", ticks:" & offset & ", fixed odds:" & fixedOdds.ToString & ", level profit:" & levelProfit)
            Dim stake_ As String = "P", odds As Decimal, stake As Decimal, pMatched As Decimal
            If matchedStake > 0 Then
                ' Example: 6 matched and 4 unmatched gives pMatched 60.
                pMatched = (matchedStake / (matchedStake + unmatchedStake)) * 100
            Else
                pMatched = 0
            End If
            stake = matchedStake - placedStake
            If betType = "B" Then
                offsetBetType = "L"
            Else
                offsetBetType = "B"
            End If
            If stake > 0 And (offset <> 0 Or fixedOdds <> 0) Then
                'Check whether offset bet fully matched (or fill percentage reached or set to wait for full match before placing) - if filled then cancel offset bet (won't cancel if fully matched)
                If pMatched >= fillPerc And fillPerc < 100 Then
                    tb.cancelBetByRef(betRef.ToString, "Remainder of tick offset bet cancelled because fill percentage " & fillPerc.ToString & "% reached.", False)
                End If
                ' And binds tighter than Or. Without the wait-for-full-match setting, any newly
                ' matched stake is offset at once; with it, only after pMatched reaches fillPerc.
                If stake > 0 And Not My.Settings.tickOffsetWaitFullMatch Or (stake > 0 And My.Settings.tickOffsetWaitFullMatch And pMatched >= fillPerc) Then
                    'Some of bet matched - definitely add offset bet 
                    'Calculate required odds
                    If placedStake > 0 Then
                        ' Average odds of just the newly matched slice, taken from the difference
                        ' of the (odds - 1) * stake totals. Example: 10 already offset at 3.0, now
                        ' 15 matched at an average of 2.8: (15 * 1.8 - 10 * 2.0) / 5 + 1 = 2.4.
                        odds = Math.Round((((matchedStake * (matchedOdds - 1)) - (placedStake * (placedOdds - 1))) / stake) + 1, 2)
                    Else
                        odds = Math.Round(matchedOdds, 2)
                    End If
                    ' l_odds keeps that entry price for the level profit sizing below.
                    Dim l_odds As Decimal = odds
                    If fixedOdds = 0 Then
                        'Calculate offset bet odds using offset from odds parameter
                        If betType = "L" Then
                            odds = tb.addTicks(getNearestOdds(odds, 1, tb.asianMarket), offset, asPerc)
                        Else
                            odds = tb.minusTicks(getNearestOdds(odds, 2, tb.asianMarket), offset, asPerc)
                        End If
                    ElseIf betType = "L" Then
                        'Use offset odds explicitly
                        odds = getNearestOdds(fixedOdds, 1, tb.asianMarket)
                    Else
                        odds = getNearestOdds(fixedOdds, 2, tb.asianMarket)
                    End If
                    ' Once the original is fully matched this is the last offset. Token "" instead
                    ' of "P" tells betPlaced it is not partial, and without a stop loss there is
                    ' nothing left to monitor.
                    If unmatchedStake = 0 Then
                        tickOffsetProcessed = True
                        stake_ = ""
                        If stopLoss = 0 And fixedStopLossOdds = 0 Then
                            processed = True
                        End If
                    End If
                    If stake >= 0.01 Then
                        'Place offset bet
                        placedStake = matchedStake
                        If stopLossOdds = 0 Then
                            stopLossOdds = matchedOdds
                        End If
                        placedOdds = matchedOdds
                        If levelProfit Then
                            ' Level profit scales the stake by the price ratio, weighted by
                            ' offsetIfLosePerc. Example: stake 10, l_odds 3.0, odds 2.8 and
                            ' offsetIfLosePerc 100 give 10 + (10.714 - 10) = 10.71.
                            stake = Math.Round(stake + ((l_odds / odds * stake) - stake) * (offsetIfLosePerc / 100), 2)
                        End If
                        logDiagnostic(tb, "Placing offset bet (orig ref:" & betRef.ToString & "): odds:" & odds & ",stake:" & stake & ",placed stake:" & placedStake & ",placed odds:" & placedOdds & ",unmatched stake:" & unmatchedStake & ",processed:" & processed)
                        ' pendingBets is raised before the asynchronous placement and lowered in
                        ' betPlaced, or in backLaySelectionThread when it skips the bet.
                        ' pricesUpdated and processStopLoss wait while it is above 0.
                        If allowInPlay Or (Not allowInPlay And Not tb.marketInPlay) Then
                            pendingBets += 1
                            backLaySelection(selecId, "Tick offset (orig ref:" & betRef.ToString & ")", odds, stake, offsetBetType, AddressOf betPlaced, stake_)
                        End If
                    End If
                End If
            ElseIf offset = 0 And fixedOdds = 0 Then
                If stopLossOdds = 0 Then
                    stopLossOdds = matchedOdds
                End If
                placedStake = matchedStake
            ElseIf unmatchedStake = 0 Then
                tickOffsetProcessed = True
                setExcelTickOffsetRef(betRef, "F")
                If stopLoss = 0 And fixedStopLossOdds = 0 Then
                    processed = True
                End If
            End If
            If (stopLoss <> 0 Or fixedStopLossOdds <> 0) And Not stopLossIsCancelled Then
                processStopLoss()
            End If
            ' Both stakes at 0 means the original no longer shows any stake. The 1000 ms guard in
            ' betsUpdatedMainThread keeps this from being reached for a just-placed bet.
            If unmatchedStake = 0 And matchedStake = 0 Then
                logDiagnostic(tb, "Tick offset/stop loss deactivated because ref:" & betRef.ToString & " is cancelled.")
                processed = True
            End If
            updateLadderIndicator(False)
        Catch ex As Exception
            logDiagnostic(tb, "Error processing tick offset bet: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Only acts once offset bets exist and all of them have been seen in the bets data, or when no
    ''' offset is configured. It totals the matched offset stake and its (odds - 1) cost, and goes
    ''' no further while any offset or the original still has unmatched stake or a placement is in
    ''' flight.
    ''' </summary>
    Private Sub processStopLoss()
        'Stop loss created or moved - ensure stop loss bet and offset bet are adjusted/placed/cancelled accordingly
        Try
            Dim i As Integer, stake As Decimal, profit As Decimal, read As Boolean, originalStake As Decimal, originalLoss As Decimal, marketMakingProfit As Decimal
            Dim matchedStake_ As Decimal, matchedOdds_ As Decimal, unmatchedStake_ As Decimal, unmatchedOdds_ As Decimal
            read = True
            logDiagnostic(tb, "Processing stop loss for ref:" & betRef.ToString & ", ticks:" & stopLoss & ", fixed odds:" & fixedStopLossOdds.ToString & ", level loss:" & levelLoss & ", sliding:" & slidingStopLoss & ", chase:" & chaseStopLoss & ", allow in play:" & allowStopLossInPlay)
            If (offsetBetIds.Count > 0 And pendingOffsetBetIds.Count = 0) Or (offset = 0 And fixedOdds = 0) Then
                ' Rebuilt on each call, keyed by the ref text. betPlaced hands it to FillOrUpdate
                ' when a chased stop loss bet is placed.
                matchedOffsetBetIds.Clear()
                marketMakingProfit = 0
                originalLoss = 0
                If offsetBetIds.Count <> 0 Then
                    For i = 0 To offsetBetIds.Count - 1
                        getMatchedAndUnmatched(offsetBetIds(i), matchedStake_, matchedOdds_, unmatchedStake_, unmatchedOdds_)
                        If matchedStake_ > 0 Then
                            'Tally profit on bets matched on offset bet since tick offset created
                            marketMakingProfit = marketMakingProfit + matchedStake_
                            originalLoss = originalLoss + (matchedStake_ * (matchedOdds_ - 1))
                            matchedOffsetBetIds.Add(offsetBetIds(i).ToString, offsetBetIds(i))
                        End If
                        If unmatchedStake_ > 0 Then
                            read = False
                        End If
                    Next
                End If
                ' originalStake is the original bet's (odds - 1) * matched stake, and stake is its
                ' matched stake.
                originalStake = (matchedOdds - 1) * matchedStake
                stake = matchedStake
                If unmatchedStake > 0 Then
                    read = False
                End If
                If read And pendingBets = 0 Then
                    If stopLossTriggered Then
                        processed = True
                        ' profit is the matched stake not yet offset by matched offset bets; with
                        ' levelLoss it is resized against the closing price. Example: back 10 at
                        ' 3.0 (originalStake 20) with 4 matched on an offset lay at 2.5
                        ' (originalLoss 6, marketMakingProfit 4) and closing odds 3.5: plain stake
                        ' 6, or with level loss ((20 - 6) - (4 - 10)) / 3.5 = 5.71.
                        profit = placedStake - marketMakingProfit
                        If profit > 0 Then
                            'Tally liability on bets matched on offset bet since tick offset created
                            If levelLoss Then
                                profit = Math.Round(((originalStake - originalLoss) - (marketMakingProfit - stake)) / stopLossPlaceOdds, 2)
                            End If
                            If profit >= 0.01 Then
                                ' currentProfit and currentLiab get the same two totals, swapped
                                ' according to the direction of the closing bet.
                                If offsetBetType = "B" Then
                                    currentProfit = originalLoss
                                    currentLiab = originalStake
                                Else
                                    currentProfit = originalStake
                                    currentLiab = originalLoss
                                End If
                                logDiagnostic(tb, "Placing stop loss bet for ref:" & betRef.ToString & ". Stake:" & profit & ", odds:" & stopLossPlaceOdds)
                                ' The closing bet uses offsetBetType and token "S", so betPlaced
                                ' records it among the offset refs and may chase it.
                                If allowStopLossInPlay Or (Not allowStopLossInPlay And Not tb.marketInPlay) Then
                                    pendingBets += 1
                                    backLaySelection(selecId, "Stop loss", stopLossPlaceOdds, profit, offsetBetType, AddressOf betPlaced, "S")
                                End If
                            Else
                                logDiagnostic(tb, "Could not place stop loss for ref:" & betRef.ToString & " because stake of " & profit.ToString & " is less than 0.01")
                            End If
                        End If
                    ElseIf offset <> 0 Or fixedOdds <> 0 Then
                        logDiagnostic(tb, "Stop loss for ref:" & betRef.ToString & " cancelled because offset bet fully matched or cancelled.")
                        processed = True
                    End If
                End If
            End If
        Catch ex As Exception
            logDiagnostic(tb, "Error processing stop loss:" & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Does nothing without an Excel link. Otherwise it hands the write to a background thread,
    ''' passing the current selection id and name in a tickOffsetRefParams.
    ''' </summary>
    Private Sub setExcelTickOffsetRef(ByVal ref As String, ByVal tickOffsetRef As String, Optional ByVal partialOffsetBet As Boolean = False)
        Try
            If Not IsNothing(tb.xl) Then
                Dim t As New Threading.Thread(AddressOf setExcelTickOffsetRefThread)
                t.IsBackground = True
                Dim params As New tickOffsetRefParams
                params.ref = ref
                params.selecId = selecId
                params.selecName = selecName
                params.tickOffsetRef = tickOffsetRef
                params.partialOffsetBet = partialOffsetBet
                t.Start(params)
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub setExcelTickOffsetRefThread(ByVal offsetParams As tickOffsetRefParams)
        Try
            tb.xl.addTickOffsetBetRef(offsetParams.ref, offsetParams.tickOffsetRef, offsetParams.selecName, offsetParams.partialOffsetBet)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub newLadderCreated()
        'Delete existing ladder indicators and stop loss odds from last displayed ladder
        lastLadderIndicatorOdds = 0
        lastLadderStopLossIndicatorOdds = 0
        updateLadderIndicator(False)
    End Sub
    ''' <summary>
    ''' Draws the price the offset bet would get, but only for tick offsets (fixed odds draw
    ''' nothing) and only while the original has no matched and some unmatched stake. A price change
    ''' first removes the old marker and then draws the new one; clearIndicator True removes
    ''' whatever is shown. The stop loss marker is handled afterwards in every case.
    ''' </summary>
    Private Sub updateLadderIndicator(ByVal clearIndicator As Boolean)
        Try
            If offset <> 0 Then
                'Add ladder tick offset display
                If matchedStake = 0 And unmatchedStake > 0 And Not clearIndicator Then
                    Dim indOdds As Decimal
                    'Calculate tick offset odds
                    If betType = "L" Then
                        indOdds = tb.addTicks(getNearestOdds(unmatchedOdds, 2, tb.asianMarket), offset, asPerc)
                    Else
                        indOdds = tb.minusTicks(getNearestOdds(unmatchedOdds, 1, tb.asianMarket), offset, asPerc)
                    End If
                    If lastLadderIndicatorOdds <> 0 And lastLadderIndicatorOdds <> indOdds Then
                        'Delete existing tick offset indicator if tick offset bet is cancelled
                        RaiseEvent tickOffsetIndicatorUpdated(selecId, tb.currentMarketId, lastLadderIndicatorOdds, 0, betType)
                    End If
                    If lastLadderIndicatorOdds <> indOdds Then
                        'Add new tick offset indicator if odds are changed on displayed ladder
                        RaiseEvent tickOffsetIndicatorUpdated(selecId, tb.currentMarketId, indOdds, unmatchedStake, betType)
                    End If
                    lastLadderIndicatorOdds = indOdds
                ElseIf lastLadderIndicatorOdds <> 0 Then
                    'Remove tick offset indicator
                    RaiseEvent tickOffsetIndicatorUpdated(selecId, tb.currentMarketId, lastLadderIndicatorOdds, 0, betType)
                    lastLadderIndicatorOdds = 0
                End If
            End If
            'Add ladder stop loss placement price indicator
            updateStopLossIndicator(clearIndicator)
        Catch ex As Exception
            logDiagnostic(tb, "Error updating ladder tick offset indicator:" & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' The marker sits stopLoss ticks beyond stopLossOdds (below for a lay, above for a back) or at
    ''' the fixed odds. It is removed when its price changes or on clearing, and drawn when nonzero
    ''' and changed; with stopLossOdds still 0 and no fixed odds, nothing is drawn.
    ''' </summary>
    Private Sub updateStopLossIndicator(ByVal clearIndicator As Boolean)
        Try
            If stopLoss <> 0 Or fixedStopLossOdds <> 0 Then
                Dim indOdds As Decimal
                If fixedStopLossOdds = 0 Then
                    indOdds = stopLossOdds
                Else
                    indOdds = fixedStopLossOdds
                End If
                If indOdds <> 0 And fixedStopLossOdds = 0 Then
                    If betType = "L" Then
                        indOdds = tb.minusTicks(getNearestOdds(indOdds, 1, tb.asianMarket), stopLoss, stopLossTicksAsPerc)
                    Else
                        indOdds = tb.addTicks(getNearestOdds(indOdds, 2, tb.asianMarket), stopLoss, stopLossTicksAsPerc)
                    End If
                End If
                If lastLadderStopLossIndicatorOdds <> 0 And (indOdds <> lastLadderStopLossIndicatorOdds Or clearIndicator) Then
                    'Delete existing stop loss indicator if stop loss bet is cancelled
                    RaiseEvent stopLossIndicatorUpdated(selecId, tb.currentMarketId, lastLadderStopLossIndicatorOdds, 0, betType)
                End If
                If indOdds <> 0 And Not clearIndicator And indOdds <> lastLadderStopLossIndicatorOdds Then
                    'Add new stop loss indicator if odds are changed on displayed ladder
                    RaiseEvent stopLossIndicatorUpdated(selecId, tb.currentMarketId, indOdds, placedStake, betType)
                End If
                lastLadderStopLossIndicatorOdds = indOdds
            End If
        Catch ex As Exception
            logDiagnostic(tb, "Error updating stop loss indicator:" & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Follows a drag of the offset marker on the ladder; events whose type equals the original
    ''' bet's type are ignored. The marker's price is recomputed from the unmatched odds, and if it
    ''' equals oldPrice on the same selection, the drop price becomes an absolute tick count and
    ''' asPerc is switched off.
    ''' </summary>
    Private Sub tickOffsetChanged(ByVal offsetBetType As String, ByVal oldPrice As Decimal, ByVal newPrice As Decimal, ByVal marketId As Integer, ByVal selecId_ As Long)
        Try
            If offsetBetType = betType Then Exit Sub
            If matchedStake = 0 And unmatchedStake > 0 Then
                Dim curPrice As Decimal
                'Calculate current price of unmatched tick offset bet
                If betType = "L" Then
                    curPrice = tb.addTicks(getNearestOdds(unmatchedOdds, 2, tb.asianMarket), offset, asPerc)
                Else
                    curPrice = tb.minusTicks(getNearestOdds(unmatchedOdds, 1, tb.asianMarket), offset, asPerc)
                End If
                If curPrice = oldPrice And selecId_ = selecId Then
                    'Tick offset bet price changed on screen - move bet ticks to follow move
                    Dim ticks As Integer = getNewTickOffset(betRef.ToString, newPrice)
                    If ticks > 0 Then
                        offset = ticks
                        asPerc = False
                        updateLadderIndicator(False)
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same as tickOffsetChanged but for the stop loss marker. It works whether or not the bet has
    ''' matched, and a fixed stop loss is replaced by the new tick count.
    ''' </summary>
    Private Sub stopLossChanged(ByVal offsetBetType As String, ByVal oldPrice As Decimal, ByVal newPrice As Decimal, ByVal marketId As Integer, ByVal selecId_ As Long)
        Try
            If offsetBetType = betType Then Exit Sub
            Dim ticks As Integer
            Dim curPrice As Decimal
            If fixedStopLossOdds = 0 Then
                curPrice = stopLossOdds
            Else
                curPrice = fixedStopLossOdds
            End If
            If fixedStopLossOdds = 0 Then
                'Calculate current price of stop loss bet
                If betType = "L" Then
                    curPrice = tb.minusTicks(getNearestOdds(curPrice, 1, tb.asianMarket), stopLoss, stopLossTicksAsPerc)
                Else
                    curPrice = tb.addTicks(getNearestOdds(curPrice, 2, tb.asianMarket), stopLoss, stopLossTicksAsPerc)
                End If
            End If
            If curPrice = oldPrice And selecId_ = selecId Then
                'Stop loss bet price changed on screen - move bet ticks to follow move
                ticks = getNewStopLossTicks(betRef.ToString, newPrice)
                If ticks > 0 Then
                    stopLoss = ticks
                    stopLossTicksAsPerc = False
                    fixedStopLossOdds = 0
                    updateStopLossIndicator(False)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' selecId_ 0 applies to every instance that has a stop loss. The stop loss stops at once. The
    ''' instance itself also ends when there is no offset side or that side has finished; otherwise
    ''' it goes on managing offsets.
    ''' </summary>
    Private Sub stopLossCancelled(ByVal selecId_ As Integer)
        Try
            If (selecId_ = 0 Or selecId_ = selecId) And (stopLoss <> 0 Or fixedStopLossOdds <> 0) Then
                stopLossIsCancelled = True
                If (offset = 0 And fixedOdds = 0) Or tickOffsetProcessed Then
                    processed = True
                End If
                If betRef <> 0 Then
                    logDiagnostic(tb, "Stop loss cancelled, order id:" & betRef.ToString)
                Else
                    logDiagnostic(tb, "Stop loss cancelled, order id:N/A")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Counts ladder steps from odds back to the original bet's matched odds from its "F" row. For
    ''' a back, higher odds are stepped down with getPrevOdds; for a lay, lower odds are stepped up
    ''' with getNextOdds. Any other case, a missing row or an error returns 0. Example: if two
    ''' getPrevOdds steps bring the odds to or below the matched odds, the result is 2. The local
    ''' stopLoss hides the field.
    ''' </summary>
    Private Function getNewStopLossTicks(ByVal ref As String, ByVal odds As Decimal) As Integer
        Try
            Dim key(1) As Object, r As DataRow, stopLoss As Decimal, tick As Integer = 0
            key(0) = ref
            key(1) = "F"
            r = tb.BetsManData.Rows.Find(key)
            If Not IsNothing(r) Then
                stopLoss = getVal(r("odds").ToString)
                If r("type") = "B" Then
                    If odds > stopLoss Then
                        tick = 0
                        Do While odds > stopLoss
                            tick += 1
                            odds = getPrevOdds(odds, tb.binaryMarket, tb.asianMarket)
                        Loop
                    End If
                ElseIf odds < stopLoss Then
                    tick = 0
                    Do While odds < stopLoss
                        tick += 1
                        odds = getNextOdds(odds, tb.binaryMarket, tb.asianMarket)
                    Loop
                End If
            End If
            Return tick
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Like getNewStopLossTicks, but measured against the odds in the unmatched "U" row and in the
    ''' other direction: for a back, a lower price is stepped up to the bet's odds; for a lay, a
    ''' higher price is stepped down.
    ''' </summary>
    Private Function getNewTickOffset(ByVal ref As String, ByVal odds As Decimal) As Integer
        'Calculate the number of ticks by which to move the tick offset bet given the size of the limit order move
        Try
            Dim key(1) As Object, r As DataRow, originalOdds As Decimal, ticks As Integer = 0
            key(0) = ref
            key(1) = "U"
            r = tb.BetsManData.Rows.Find(key)
            If Not IsNothing(r) Then
                originalOdds = getVal(r("odds").ToString)
                If r("type") = "B" Then
                    If odds < originalOdds Then
                        ticks = 0
                        Do While odds < originalOdds
                            ticks += 1
                            odds = getNextOdds(odds, tb.binaryMarket, tb.asianMarket)
                        Loop
                    End If
                ElseIf odds > originalOdds Then
                    ticks = 0
                    Do While odds > originalOdds
                        ticks += 1
                        odds = getPrevOdds(odds, tb.binaryMarket, tb.asianMarket)
                    Loop
                End If
            End If
            Return ticks
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Placement callback. The ref goes into both lists, so processStopLoss waits until
    ''' checkPendingOffsetBets sees it. Token "P" marks a partial offset, "" a final offset and "S"
    ''' a stop loss bet, which is reported to Excel under the original ref with "S" appended.
    ''' </summary>
    Private Sub betPlaced(ByVal ref As Long, ByVal selecId As Integer, ByVal avgPriceMatched As Decimal, ByVal sizeMatched As Decimal, ByVal resultCode As String, ByVal token As String, ByVal tabIndex As Integer)
        'Add new offset bet Id to the tick offset bet's collection of bets.  
        pendingBets -= 1
        offsetBetIds.Add(ref)
        pendingOffsetBetIds.Add(ref)
        If token <> "S" Then
            setExcelTickOffsetRef(betRef.ToString, ref.ToString, token = "P")
        Else
            setExcelTickOffsetRef(betRef.ToString & "S", ref.ToString)
            ' A chased level-loss stop loss gets a FillOrUpdate with the chase delay in
            ' milliseconds (1.5 becomes 1500) and the matched offset refs. It is created only when
            ' this market is the one last refreshed.
            If chaseStopLoss And levelLoss Then
                'Place fill or update bet to replace stop loss bet while unfilled
                logDiagnostic(tb, "Creating fill or update bet for stop loss bet ref:" & ref.ToString)
                If marketId = tb.lastMarketIdRefreshed Then
                    Dim fillOrUpdateInst As New FillOrUpdate(ref, 0, selecName, 0, 0, CInt(chaseStopLossDelay * 1000), ausMarket, keepInPlay, offsetBetType, betRef, matchedOffsetBetIds, tb)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds a PlaceBets request. The runner index and name are looked up by the selecId field,
    ''' and the selectionId argument only fills selecIds. keepInPlay is passed only before the
    ''' market goes in play. With allowInPlay the bet is placed at once on a background thread;
    ''' otherwise backLaySelectionThread checks in-play status first.
    ''' </summary>
    Private Sub backLaySelection(ByVal selectionId As Long, ByVal desc As String, ByVal odds As Decimal, ByVal stake As Decimal, ByVal betType As String, ByVal callBack As PlaceBets.callBackDeleg, ByVal token As String)
        Dim pb As New PlaceBets, i As Integer
        pb.id = 0
        pb.selection = ""
        For i = 0 To tb.marketDetails.runners.Length - 1
            If tb.marketDetails.runners(i).selectionId = selecId Then
                pb.id = i
                pb.selection = tb.marketDetails.runners(i).name
                Exit For
            End If
        Next
        pb.tabPage = tb
        pb.bidType = betType
        pb.odds = odds.ToString
        pb.stake = stake.ToString
        pb.closeTrade = False
        pb.tickTrade = False
        pb.ausMarket = ausMarket
        pb.marketId = marketId.ToString
        pb.selecIds = selectionId.ToString
        pb.subMarket = handicap.ToString
        pb.marketType = ""
        pb.multiBetDescription(0) = desc
        pb.autoBetUpdate = Nothing
        pb.silent = True
        pb.tradingMode = False
        pb.mirrorBet = False
        pb.resubmitOnSuspended = True
        If Not tb.marketInPlay Then
            pb.inPlayBetType = keepInPlay
        Else
            pb.inPlayBetType = 0
        End If
        pb.callBack = callBack
        pb.token = token
        If allowInPlay Then
            'Place offset bet immediately in play
            Dim t As New Threading.Thread(AddressOf pb.backLaySelection)
            t.IsBackground = True
            t.Start()
        Else
            'Create thread to check whether market in play before placing offset bet
            Dim t As New Threading.Thread(AddressOf backLaySelectionThread)
            t.IsBackground = True
            t.Start(pb)
        End If
    End Sub
    ''' <summary>
    ''' Runs on a background thread. It waits for one price refresh, then reads in-play status from
    ''' the refresh object when that object covers this market, or from the API otherwise. If the
    ''' market is in play the bet is skipped and pendingBets is lowered here instead of in
    ''' betPlaced. Otherwise it places the bet, waits two more refreshes and cancels the new ref if
    ''' the market has gone in play.
    ''' </summary>
    Private Sub backLaySelectionThread(ByVal pb)
        Try
            'Wait for next price refresh to complete to ensure in-play status updated
            waitForNextPriceRefresh()
            Dim offsetRef As String, inPlay As Boolean
            If Val(tb.refreshPricesObj.currentMarketId) = marketId Then
                inPlay = tb.refreshPricesObj.marketPricesDecomp.marketInPlay
            Else
                inPlay = checkMarketInPlay()
            End If
            'Cancel offset bet if market found to be in play (has been started in play)
            If inPlay Then
                pendingBets -= 1
                logDiagnostic(tb, "Offset bet not placed for bet ref:" & betRef.ToString & " because -IPX Excel trigger modifier specified and market is in play.")
            Else
                offsetRef = pb.backLaySelection()
                logDiagnostic(tb, "Waiting for next price refresh to complete after tick offset ref:" & offsetRef & " placed.")
                waitForNextPriceRefresh()
                waitForNextPriceRefresh()
                If Val(tb.refreshPricesObj.currentMarketId) = marketId Then
                    inPlay = tb.refreshPricesObj.marketPricesDecomp.marketInPlay
                Else
                    inPlay = checkMarketInPlay()
                End If
                If inPlay And offsetRef <> "" Then
                    logDiagnostic(tb, "Cancelling offset bet ref:" & offsetRef.ToString & " because -IPX Excel trigger modifier specified and market detected in play after bet placed.")
                    cancelBet(offsetRef)
                End If
            End If
        Catch

        End Try
    End Sub
    ''' <summary>
    ''' Blocks the calling thread until the refresh object signals the event it handed out, then
    ''' deregisters that event; here it is only called from background threads. Any error returns at
    ''' once.
    ''' </summary>
    Private Sub waitForNextPriceRefresh()
        Try
            Dim mre As Threading.ManualResetEvent
            mre = tb.refreshPricesObj.getPriceRefreshWaitEvent
            mre.WaitOne()
            tb.refreshPricesObj.removePriceRefreshWaitEvent(mre)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Retries getPrices once a second for as long as it throws. A returned error other than "OK"
    ''' is read as not in play.
    ''' </summary>
    Private Function checkMarketInPlay() As Boolean
        'Check whether market in play - for use when placing offset bet ref with -IPX modifier
        Dim api As New exchAPI, mp As New DecompressedMarketPrices, response As String, err As String = ""
        Do
            Try
                'Get latest prices
                response = api.getPrices(marketId, ausMarket, False, False, Nothing, My.Settings.pricesTimeout, err, 3, False)
                Exit Do
            Catch ex As Exception
                Threading.Thread.Sleep(1000)
            End Try
        Loop
        If err = "OK" Then
            'Decompress prices data
            mp.decompressMarketPrices(response, Nothing, tb.asianMarket)
            Return mp.marketInPlay
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Cancels a single bet ref through the API with a 30000 timeout; failures are ignored.
    ''' </summary>
    Private Sub cancelBet(ByVal ref As String)
        'Cancel offset bet by reference
        Try
            Dim bfapi As New BetfairAPI(False), betsToCancel(0) As CancelBets
            betsToCancel(0) = New CancelBets
            betsToCancel(0).betId = CLng(Val(ref))
            bfapi.cancelBets(betsToCancel, marketId, False, 0, ausMarket, 30000)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Test path mirroring betPlaced: registers a fake bet with the refresh object and records its
    ''' id. With enableTestStopLoss True, the stake and odds are passed again in the next two
    ''' arguments; otherwise zeros are passed there.
    ''' </summary>
    Private Sub testBet(ByVal params)
        Dim id As Long
        If Not enableTestStopLoss Then
            id = tb.refreshBetsObj.addFakeBet(0, params.betType, params.stake, params.odds, 0, 0, 0, 0)
        Else
            id = tb.refreshBetsObj.addFakeBet(0, params.betType, params.stake, params.odds, params.stake, params.odds, 0, 0)
        End If
        pendingBets -= 1
        offsetBetIds.Add(id)
        pendingOffsetBetIds.Add(id)
    End Sub
    ''' <summary>
    ''' Cancels the fake bet on a background thread so the caller does not wait.
    ''' </summary>
    Private Sub cancelFakeBet(ByVal id As Long)
        Dim t As New Threading.Thread(AddressOf cancelFakeBetThread)
        t.IsBackground = True
        t.Start(id)
    End Sub
    Private Sub cancelFakeBetThread(ByVal id As Object)
        tb.refreshBetsObj.cancelFakeBet(CLng(id))
    End Sub
    ''' <summary>
    ''' Typed delegates for Invoke, which takes a delegate and an Object array of arguments.
    ''' </summary>
    Private Delegate Sub betsUpdatedDeleg(ByVal betsChanged As Boolean)
    Private Delegate Sub betsUpdatedMainThreadDelg(ByVal betsChanged As Boolean)
    Private Delegate Sub updateBeginDeleg(ByVal oldRef As Long)
    Private Delegate Sub updateBetEndDeleg(ByVal oldRef As Long, ByVal newRef As Long, ByVal newRefselecName As String, ByVal stakeIncreased As Boolean, ByVal persistenceChanged As Boolean)
    Private Delegate Sub processTickOffsetDeleg()
    Private Delegate Sub updateLadderIndicatorDeleg(ByVal clearIndicator As Boolean)
    Private Delegate Sub setStopLossButtonActiveDeleg(ByVal active As Boolean)
End Class
