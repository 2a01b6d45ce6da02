''' <summary>
''' Repeatedly cancels the unmatched part of a bet and re-places the remainder at the current best
''' price, or, for a green-up, places the bet that levels the selection's profit and loss. The
''' constructor starts a timer, and each tick runs checkBet. checkBet cancels through cancelBet,
''' sizes the next bet with calculateStake or calcGreenUpStake, and places it through
''' backLaySelection on a background thread. The betPlaced callback stores the new bet id in ref and
''' restarts the timer, which closes the loop. The loop ends when nothing is left to cancel, when
''' the stake drops below 0.01, or after the tab raises marketLoaded.
''' </summary>
Public Class FillOrUpdate
    Dim tb As betfairTabPage
    Private WithEvents checkBetTimer As Timers.Timer

    ''' <summary>
    ''' Id of the bet being watched. It is cleared to 0 just before a replacement is placed and set
    ''' again by betPlaced.
    ''' </summary>
    Dim ref As Long
    Dim betType As String
    Dim delaySec As Decimal
    Dim originalBetRef As Long
    ''' <summary>
    ''' Refs, keyed by their string form, of bets with matched stake that calculateStake nets
    ''' against the original bet. When the caller supplies a table, that same table is read and
    ''' updated.
    ''' </summary>
    Dim offsetBetRefs As Hashtable
    ''' <summary>
    ''' Makes cancelBet log only its first error for this instance.
    ''' </summary>
    Dim errorLogged As Boolean
    Dim bf As New BetfairAPI(True)
    ''' <summary>
    ''' Lock that stops two timer ticks from running checkBet at once.
    ''' </summary>
    Dim checkBetSync As New Object
    ''' <summary>
    ''' Stake of the next bet. calculateStake and calcGreenUpStake write it, and checkBet reads it.
    ''' </summary>
    Dim stake As Decimal
    ''' <summary>
    ''' Set by marketLoaded. Once it is true, checkBet places no further bet and ends the loop.
    ''' </summary>
    Dim marketChanged As Boolean
    Dim ausMarket As Boolean

    'green up details. If a green up then a bet will also be placed here
    Dim greenUpSelecId As Integer
    Dim greenUpMarketId As Integer
    Dim greenUpHandicap As Double
    Dim greenUpSelecName As String
    ''' <summary>
    ''' True until the first full pass of checkBet. It lets a green-up place its bet without first
    ''' cancelling one.
    ''' </summary>
    Dim initialGreenUpBet As Boolean

    'fill or update details
    Dim selecId As Integer
    Dim marketId As Integer
    Dim handicap As Double
    Dim killDelay_ As Integer
    Dim keepInPlay As Byte
    Public filled As Boolean

    ''' <summary>
    ''' A green-up argument of 0 means none. A non-zero green-up market, selection or handicap
    ''' pre-fills the fields that checkBet would otherwise read from the bet.
    ''' </summary>
    Public Sub New(ref_ As Long, greenUpSelecId_ As Integer, greenUpSelecName_ As String, greenUpMarketId_ As Integer, greenUpHandicap_ As Double, killDelay As Integer, ausMarket_ As Boolean, keepInPlay_ As Byte, betType_ As String, originalBetRef_ As Long, offsetBetRefs_ As Hashtable, tb_ As betfairTabPage)

        Try

            filled = False
            tb = tb_

            ref = ref_
            greenUpSelecId = greenUpSelecId_
            greenUpSelecName = greenUpSelecName_
            greenUpMarketId = greenUpMarketId_
            greenUpHandicap = greenUpHandicap_

            If greenUpMarketId <> 0 Then
                marketId = greenUpMarketId
            End If

            If greenUpSelecId <> 0 Then
                selecId = greenUpSelecId
            End If

            If greenUpHandicap <> 0 Then
                handicap = greenUpHandicap
            End If

            initialGreenUpBet = greenUpSelecId <> 0

            ausMarket = ausMarket_
            keepInPlay = keepInPlay_
            betType = betType_
            originalBetRef = originalBetRef_

            offsetBetRefs = offsetBetRefs_
            If IsNothing(offsetBetRefs) Then
                offsetBetRefs = New Hashtable()
            End If

            If killDelay > 0 Then
                ' Used only in transaction log text; for example, killDelay 2500 gives 2.5
                ' seconds.
                delaySec = killDelay / 1000
            Else
                delaySec = 0
            End If

            AddHandler tb.marketLoaded, AddressOf marketLoaded

            killDelay_ = killDelay
            checkBetTimer = New Timers.Timer

            ' Only an existing bet waits the full kill delay before its first cancel. A green-up
            ' with no bet, or a zero delay, ticks after 1 ms, and the Elapsed handler then
            ' restores the kill delay.
            If killDelay > 0 And ref <> 0 Then
                checkBetTimer.Interval = killDelay
            Else
                checkBetTimer.Interval = 1
            End If

            checkBetTimer.Start()


        Catch ex As Exception
            logDiagnostic(tb, "Error creating fill or update timer for ref:" & ref_ & vbLf & ex.ToString, Nothing)
        End Try

    End Sub

    Private Sub marketLoaded()
        marketChanged = True
    End Sub

    ''' <summary>
    ''' One cycle of the loop, run on a thread-pool thread because the timer has no synchronizing
    ''' object. A positive cancelled size means part of the bet was unmatched, so a replacement is
    ''' sized and placed. A cancelled size of 0 marks the instance filled. A result of -1 is
    ''' rethrown so that the catch retries.
    ''' </summary>
    Private Sub checkBet()

        SyncLock checkBetSync

            Dim betDetailsResp As GetBetResp
            Dim oddsChanged As Boolean
            Dim unmatchedOdds As Decimal
            Dim bestOdds As Decimal
            Dim bestLayOdds As Decimal
            Dim cancelResult As Decimal
            Dim matchedSize As Decimal
            Dim avgPriceMatched As Decimal
            Dim iv As Double

            Try
                If (ref <> 0 Or initialGreenUpBet) And Not tb.marketSuspended Then

                    ' When no market was supplied, market, selection and handicap come from the
                    ' bet itself. handicap is the handicap given to the replacement bet.
                    If marketId = 0 And ref <> 0 Then
                        betDetailsResp = bf.getBet(ref, tb.ausMarket, False, 30000, False)
                        marketId = betDetailsResp.bet.marketId
                        selecId = betDetailsResp.bet.selectionId
                        handicap = betDetailsResp.bet.handicap
                    End If

                    ' A green-up's first pass has no bet to cancel, so cancelResult stays 0 and
                    ' initialGreenUpBet carries the next condition.
                    If Not initialGreenUpBet Then
                        logDiagnostic(tb, "Fill or update. Cancelling bet ref:" & ref.ToString, Nothing)
                        cancelResult = cancelBet()
                    End If

                    If (cancelResult > 0 Or initialGreenUpBet) And marketId <> 0 Then

                        If ref <> 0 Then
                            ' The bet is read again after the cancel, so its matched size and
                            ' price are final. A bet with any matched stake joins offsetBetRefs,
                            ' and one with none is removed.
                            betDetailsResp = bf.getBet(ref, tb.ausMarket, False, 30000, False)

                            If betDetailsResp.bet.matchedSize > 0 Then

                                If Not offsetBetRefs.Contains(ref.ToString) Then
                                    offsetBetRefs.Add(ref.ToString, ref)
                                End If

                            ElseIf offsetBetRefs.Contains(ref.ToString) Then

                                offsetBetRefs.Remove(ref.ToString)

                            End If

                            Dim bMargin As Decimal
                            Dim lMargin As Decimal

                            tb.getBestOddsBySelecId(marketId, selecId.ToString, bMargin, lMargin)
                            bestOdds = bMargin
                            bestLayOdds = lMargin
                            matchedSize = betDetailsResp.bet.matchedSize
                            avgPriceMatched = betDetailsResp.bet.avgPrice

                        Else

                            Dim bMargin As Decimal
                            Dim lMargin As Decimal

                            tb.getBestOddsBySelecId(greenUpMarketId, greenUpSelecId, bMargin, lMargin)
                            bestOdds = bMargin
                            bestLayOdds = lMargin

                            ' This runs before the price is chosen below, because it sets betType
                            ' to back or lay.
                            calcGreenUpStake(bestOdds, bestLayOdds)

                        End If

                        If betType = "B" Then
                            unmatchedOdds = bestOdds
                        Else
                            unmatchedOdds = bestLayOdds
                        End If

                        ' False means there is no price or the bets manager data is incomplete,
                        ' and the timer is simply re-armed.
                        oddsChanged = calculateStake(matchedSize, avgPriceMatched, unmatchedOdds, bestOdds, bestLayOdds)

                        If oddsChanged Then

                            If stake >= 0.01D And Not marketChanged Then

                                logDiagnostic(tb, "Placing fill or update bet. Stake:" & stake.ToString & ", Odds:" & unmatchedOdds.ToString, Nothing)

                                ' ref is cleared so that it holds only the id betPlaced later
                                ' supplies. betPlaced, not this code, restarts the timer.
                                ref = 0
                                backLaySelection(selecId, marketId, handicap, "Fill or update", unmatchedOdds, stake, betType, AddressOf betPlaced, "")
                            Else
                                logDiagnostic(tb, "Fill or update complete. Stake < 0.01", Nothing)
                                ' Assigning Nothing to the WithEvents timer detaches its Elapsed
                                ' handler, so no further tick reaches checkBet.
                                checkBetTimer = Nothing
                                RemoveHandler tb.marketLoaded, AddressOf marketLoaded
                            End If
                        Else
                            checkBetTimer.Start()
                        End If

                    ElseIf cancelResult = -1 And marketId <> 0 Then
                        Throw New Exception("Bet cancellation error")
                    Else

                        logDiagnostic(tb, "Fill or update filled!", Nothing)
                        filled = True
                        checkBetTimer = Nothing
                        RemoveHandler tb.marketLoaded, AddressOf marketLoaded

                    End If

                ElseIf ref <> 0 Or initialGreenUpBet Then
                    ' Market suspended: check again on the next tick.
                    checkBetTimer.Start()
                    ' Returning here keeps initialGreenUpBet set, so the green-up is tried again
                    ' once the suspension lifts.
                    Return
                Else
                    checkBetTimer = Nothing
                    RemoveHandler tb.marketLoaded, AddressOf marketLoaded
                End If

                initialGreenUpBet = False

            Catch ex As Exception
                logDiagnostic(tb, "Fill or update checkBet() error:" & ex.ToString, Nothing)
                'retry
                If ref <> 0 Then
                    checkBetTimer.Start()
                Else
                    checkBetTimer = Nothing
                    RemoveHandler tb.marketLoaded, AddressOf marketLoaded
                End If
            End Try

        End SyncLock

    End Sub

    ''' <summary>
    ''' Returns True once stake is set, and a green-up always does. For an ordinary bet it sums
    ''' matched size and size×(odds−1) over offsetBetRefs, taking figures from the bets manager
    ''' table. The current ref is the exception: its matched figures come from the API, and its
    ''' unmatched part counts as 0 because it was just cancelled. It returns False when the price is
    ''' 0, when a listed bet shows no matched stake, or when a listed bet shows some unmatched
    ''' stake.
    ''' </summary>
    Private Function calculateStake(currentMStake As Decimal, currentMOdds As Decimal, bestOdds As Decimal, backOdds As Decimal, layOdds As Decimal) As Boolean

        Dim allMSize As Decimal
        Dim allMayErr As Decimal
        Dim oMSize As Decimal
        Dim oMOdds As Decimal
        Dim oUSize As Decimal
        Dim oUOdds As Decimal
        Dim foundDets As Boolean = True

        If greenUpSelecId = 0 Then

            If bestOdds <> 0 Then

                If offsetBetRefs.Count <> 0 Then

                    allMSize = 0
                    allMayErr = 0

                    For Each i As DictionaryEntry In offsetBetRefs

                        If i.Value <> ref Then

                            getMatchedAndUnmatched(i.Value, oMSize, oMOdds, oUSize, oUOdds)

                            If oMSize = 0 Then
                                foundDets = False
                            End If

                        Else

                            oMSize = currentMStake
                            oMOdds = currentMOdds
                            oUSize = 0
                            oUOdds = 0

                        End If

                        If oMSize > 0 Then
                            allMSize += oMSize
                            allMayErr += (oMSize * (oMOdds - 1))
                        End If

                        If oUSize > 0 Then
                            foundDets = False
                        End If

                    Next

                End If

                ' If the original bet is missing, oMSize and oMOdds are 0 and the stake comes out
                ' non-positive, which checkBet treats as complete.
                getMatchedAndUnmatched(originalBetRef, oMSize, oMOdds, oUSize, oUOdds)

                Dim originalMayErr As Decimal = ((oMOdds) - 1) * oMSize

                If foundDets Then

                    ' Example: an original bet of 10 matched at 3.0 gives 20, and one offset of 5
                    ' at 2.5 gives allMSize 5 and allMayErr 7.5. The stake is ((20 − 7.5) − (5 −
                    ' 10)) / 3.5 = 5.00. With no offsets it reduces to original size × original
                    ' odds / best price.
                    stake = Math.Round(((originalMayErr - allMayErr) - (allMSize - oMSize)) / (bestOdds), 2)
                    calculateStake = True

                Else
                    logDiagnostic(tb, "Fill or update. Stake not calculated. Not all bets found in bets manager.", Nothing)
                    stake = 0
                    calculateStake = False
                End If

            Else
                calculateStake = False
            End If

        Else
            calcGreenUpStake(backOdds, layOdds)
            calculateStake = True
        End If
    End Function

    ''' <summary>
    ''' Reads the green-up selection's win and loss figures from the tab's market profit and loss.
    ''' It then sizes a lay of diff/layOdds when win is higher, or a back of diff/backOdds when loss
    ''' is higher, and sets betType to match. An exception is swallowed and leaves stake as it
    ''' stood.
    ''' </summary>
    Private Sub calcGreenUpStake(backOdds As Decimal, layOdds As Decimal)

        Dim greenUpWin As Decimal
        Dim greenUpLoss As Decimal

        Dim diff As Decimal
        Dim ia As Integer

        Try

            ' If the selection is absent, both figures stay 0 and the stake is 0.
            For ia = 0 To tb.refreshBetsObj.marketProfitAndLoss.Length - 1

                If tb.refreshBetsObj.marketProfitAndLoss(ia).selectionId = greenUpSelecId Then

                    If tb.numberOfWinners = 1 Then
                        greenUpWin = tb.refreshBetsObj.marketProfitAndLoss(ia).ifWin1
                        greenUpLoss = tb.refreshBetsObj.marketProfitAndLoss(ia).ifLoss1
                    Else
                        greenUpWin = tb.refreshBetsObj.marketProfitAndLoss(ia).ifWin
                        greenUpLoss = tb.refreshBetsObj.marketProfitAndLoss(ia).ifLoss
                    End If

                    Exit For
                End If

            Next

            ' With nettProfitAndLoss set, positive figures are grossed up for commission: a win of
            ' 9.50 at 5% becomes 9.50 × 100/95 = 10.00.
            If greenUpWin > 0 And nettProfitAndLoss Then
                greenUpWin = Math.Round(greenUpWin * (100 / (100 - tb.commissionRate)), 2)
            End If

            If greenUpLoss > 0 And nettProfitAndLoss Then
                greenUpLoss = Math.Round(greenUpLoss * (100 / (100 - tb.commissionRate)), 2)
            End If

            If greenUpWin = greenUpLoss Then
                stake = 0
                betType = "L"
            ElseIf greenUpWin > greenUpLoss Then

                ' Example: win 12, loss 2 and a lay price of 2.5 give diff 10 and a lay stake of
                ' 4.00.
                diff = greenUpWin - greenUpLoss

                If layOdds <> 0 Then
                    stake = diff / layOdds
                Else
                    stake = 0
                End If

                betType = "L"
            Else

                diff = greenUpLoss - greenUpWin

                If backOdds <> 0 Then
                    stake = diff / backOdds
                Else
                    stake = 0
                End If

                betType = "B"
            End If

            If stake >= 0.01D Then
                stake = Math.Round(stake, 2)
            Else
                stake = 0
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Finds rows by the key pair (ref, "U") for unmatched stake and (ref, "F") for matched stake,
    ''' so BetsManData needs that two-column primary key. A missing row leaves its outputs at 0. The
    ''' ref parameter shadows the field of the same name.
    ''' </summary>
    Private Sub getMatchedAndUnmatched(ref As Long, ByRef mStake As Decimal, ByRef mOdds As Decimal, ByRef uStake As Decimal, ByRef uOdds As Decimal)

        Dim dr As DataRow = tb.BetsManData.Rows.Find({ref, "U"})

        uStake = 0
        uOdds = 0

        If Not IsNothing(dr) Then

            uStake = getVal(dr.Item("Stake").ToString)
            uOdds = getVal(dr.Item("Odds").ToString)

        End If

        dr = tb.BetsManData.Rows.Find({ref, "F"})

        mStake = 0
        mOdds = 0

        If Not IsNothing(dr) Then

            mStake = getVal(dr.Item("Stake").ToString)
            mOdds = getVal(dr.Item("Odds").ToString)

        End If

    End Sub

#Region "Bet functions"

    ''' <summary>
    ''' Takes the placed bet's id as the new ref and records it through tb.xl when that exists. It
    ''' then restarts the timer, so the new bet is checked after the kill delay.
    ''' </summary>
    Private Sub betPlaced(betRef As Long, selecId As Integer, avgPriceMatched As Decimal, sizeMatched As Decimal, resultCode As String, token As String, tabIndex As Integer)
        ref = betRef

        If Not IsNothing(tb) AndAlso Not IsNothing(tb.xl) Then
            tb.xl.addLogRef(betRef.ToString, tb.currentMarketId, tb.ausMarket, greenUpSelecName)
        End If

        checkBetTimer.Start()

    End Sub

    Private Delegate Sub clearBetStatusDeleg(ref As String)
    Private Delegate Sub setLastActionLabelTextDeleg(t As String, col As Color)

    ''' <summary>
    ''' Returns the size cancelled, or -1 when an exception is caught. A missing result list raises
    ''' such an exception, and so do the codes daemon not available, bet in progress, bet not
    ''' cancelled and unknown error. Any other unsuccessful code leaves the result at 0, which
    ''' checkBet reads as filled.
    ''' </summary>
    Private Function cancelBet() As Decimal

        Try

            Dim cancelRequest As CancelBets() = New CancelBets(0) {}
            Dim cancelSW As New Stopwatch

            cancelRequest(0) = New CancelBets()
            cancelRequest(0).betId = ref

            cancelSW.Reset()
            cancelSW.Start()

            Dim res As CancelBetsResp = bf.cancelBets(cancelRequest, marketId, False, 0, tb.ausMarket, 10000)

            cancelSW.Stop()

            If Not IsNothing(res.betResults) Then

                If Not res.betResults(0).success Then
                    logDiagnostic(tb, "Cancel bet result:" & res.betResults(0).resultCode.ToString, Nothing)

                    If res.betResults(0).resultCode = CancelBetsResultEnum.BBM_DAEMON_NOT_AVAILABLE Or
                        res.betResults(0).resultCode = CancelBetsResultEnum.BET_IN_PROGRESS Or
                        res.betResults(0).resultCode = CancelBetsResultEnum.BET_NOT_CANCELLED Or
                        res.betResults(0).resultCode = CancelBetsResultEnum.UNKNOWN_ERROR Then

                        Throw New Exception("Bet not cancelled")

                    End If

                Else

                    ' The label is set through tb.Invoke because this code runs on a timer thread.
                    Dim betCancelledLabelText As New setLastActionLabelTextDeleg(AddressOf tb.updateActionLabel)
                    tb.Invoke(betCancelledLabelText, "Last action: Fill or update, ref:" & ref.ToString & ", cancelled stake:" & Format(res.betResults(0).sizeCancelled, "0.00"), Color.White)

                    cancelBet = CDec(res.betResults(0).sizeCancelled)

                End If

            Else
                Throw New Exception("Bet not cancelled")
            End If

            SyncLock transCounter
                transCounter.addTransLog({0, Now, ref.ToString, "Fill or update after " & delaySec.ToString & " second(s), remaining cancelled, cancelled stake:" & res.betResults(0).sizeCancelled.ToString, res.betResults(0).resultCode.ToString, cancelSW.ElapsedMilliseconds})
            End SyncLock

            ' With order streaming on, the stream's waitForNoUnmatched runs for this bet before
            ' checkBet reads the bet again.
            If My.Settings.streamOrders Then
                exchAPI.bfOrderStream.waitForNoUnmatched(marketId.ToString, "", 0, ref.ToString, "")
            End If

            ' For a green-up, this refreshes the bets object whose profit and loss
            ' calcGreenUpStake reads.
            If greenUpSelecId <> 0 Then
                tb.refreshBetsObj.requestRefreshWait("", "")
            End If


        Catch ex As Exception
            If Not errorLogged Then
                errorLogged = True
                logDiagnostic(tb, "Fill or update error. Ref:" & ref.ToString & ", " & ex.ToString, Nothing)
            End If
            cancelBet = -1
        End Try

    End Function

    ''' <summary>
    ''' Packs the PlaceBets request on the calling thread, then runs it on a background thread, and
    ''' the outcome reaches callBack. The parameters stake, marketId, handicap and betType shadow
    ''' the fields of the same names.
    ''' </summary>
    Private Sub backLaySelection(selectionId As Long, marketId As Integer, handicap As Double, desc As String, odds As Decimal,
                                 stake As Decimal, betType As String, callBack As PlaceBets.callBackDeleg, token As String)

        'this is a background thread. tb can't be accessed safely here so grab all of the place bet variables first

        Dim pb As New PlaceBets

        pb.id = 0
        pb.selection = ""

        ' If no runner matches the selection id, index 0 and an empty name are sent.
        For i = 0 To tb.marketDetails.runners.Length - 1
            If tb.marketDetails.runners(i).selectionId = selectionId Then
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

        ' The keepInPlay setting applies only before the market turns in-play; after that, 0 is
        ' sent.
        If Not tb.marketInPlay Then
            pb.inPlayBetType = keepInPlay
        Else
            pb.inPlayBetType = 0
        End If

        pb.callBack = callBack
        pb.token = token

        Dim pbThread As New Threading.Thread(AddressOf pb.backLaySelection)
        pbThread.IsBackground = True
        pbThread.Start()

    End Sub
#End Region

    ''' <summary>
    ''' Stopping first keeps ticks from piling up while checkBet runs, and checkBet or betPlaced
    ''' restarts the timer.
    ''' </summary>
    Private Sub checkBetTimer_Elapsed(sender As Object, e As Timers.ElapsedEventArgs) Handles checkBetTimer.Elapsed
        'this might shortened the killDelay
        checkBetTimer.Stop()
        ' Restores the kill delay after a first tick that may have used 1 ms, kept at least 1
        ' because a timer interval must be positive.
        checkBetTimer.Interval = Math.Max(killDelay_, 1)
        checkBet()
    End Sub

End Class
