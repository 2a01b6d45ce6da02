''' <summary>
''' Tops up a bet's matched position until it reaches a target liability. After a delay it checks
''' the bet, cancels any unmatched remainder, and lays the same runner at the best lay odds for the
''' shortfall. Each lay bet placed becomes the tracked bet through the placement callback, which
''' restarts the timer. Checks therefore repeat until the matched profit covers what is left. A zero
''' delay cancels the remainder at once without starting the timer.
''' </summary>
Public Class FillLiability
    ''' <summary>
    ''' No synchronizing object is set, so Elapsed runs on a thread-pool thread; that is why UI
    ''' updates below go through tb.Invoke.
    ''' </summary>
    Private WithEvents checkBetTimer As Timers.Timer
    Private tb As betfairTabPage
    Private ref As Long
    Private selecId As Integer
    Private marketId As Integer
    Private delaySec As Decimal
    ''' <summary>
    ''' Target still to be covered; checkBet subtracts each matched profit before sizing the next
    ''' lay, so it shrinks as fills arrive.
    ''' </summary>
    Private liability As Decimal
    ''' <summary>
    ''' Latches after the first cancellation failure so repeated retries log it only once.
    ''' </summary>
    Private errorLogged As Boolean
    Private bf As New BetfairAPI(True)

    Public Sub New(ref_ As Long, selecId_ As Integer, marketId_ As Integer, killDelay As Integer, liability_ As Decimal, tb_ As betfairTabPage)
        Try
            tb = tb_
            ref = ref_
            selecId = selecId_
            marketId = marketId_
            liability = liability_
            ' Seconds, used only in the transaction log text; for example 2500 ms gives 2.5.
            delaySec = killDelay / 1000
            checkBetTimer = New Timers.Timer
            If killDelay > 0 Then 'kill delay of 0 is used to indicate kill all matched   
                checkBetTimer.Interval = killDelay
                checkBetTimer.Start()
            Else
                ' A zero or negative delay cancels the unmatched part immediately; the timer is
                ' created but not started.
                cancelBet()
            End If
        Catch ex As Exception
            logDiagnostic(tb, "Error creating fill or kill timer for ref:" & ref_)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on each timer tick and skips all work while ref is zero or the market is suspended.
    ''' </summary>
    Private Sub checkBet()
        Try
            If ref <> 0 And Not tb.marketSuspended Then
                Dim betResp As GetBetResp = bf.getBet(ref, tb.ausMarket, False, 30000, False)
                ' Matched size times (average price − 1), rounded to two decimals: 10 matched at
                ' 3.0 gives 20.00.
                Dim profit As Decimal = Math.Round(betResp.bet.matchedSize * (betResp.bet.avgPrice - 1), 2)
                If profit < liability Then 'bet might be fully matched but position could come back
                    ' Cancels only when some stake is still unmatched and the status isn't C; the
                    ' bet is then fetched again so profit reflects the final matched amount.
                    If betResp.bet.requestedSize > betResp.bet.matchedSize And Not betResp.bet.betStatus = BetStatusEnum.C Then
                        'IF bet partially matched kill it.
                        If Not cancelBet() Then
                            ' The throw goes to the catch, which restarts the timer so the whole
                            ' check is retried after another interval.
                            Throw New Exception("Bet cancellation error")
                        End If
                        betResp = bf.getBet(ref, tb.ausMarket, False, 30000, False)
                        profit = Math.Round(betResp.bet.matchedSize * (betResp.bet.avgPrice - 1), 2)
                    End If
                    'place bet to fill liability.
                    Dim layOdds As Decimal
                    Dim layStake As Decimal
                    ' Fills layOdds by reference with the best lay price for this selection; the
                    ' back price argument is left as Nothing.
                    tb.getBestOddsBySelecId(marketId, selecId.ToString, Nothing, layOdds)
                    If layOdds = 0 Then
                        Throw New Exception("Lay odds not available")
                    End If
                    Dim runnerInd As Integer = -1
                    ' backLaySelection takes a runner index rather than a selection id, so the
                    ' runner's position in the market list is found first; -1 means not found and
                    ' no bet is placed.
                    For i As Integer = 0 To tb.marketDetails.runners.Length - 1
                        If tb.marketDetails.runners(i).selectionId = selecId Then
                            runnerInd = i
                            Exit For
                        End If
                    Next
                    If runnerInd <> -1 And profit < liability Then
                        liability -= profit
                        ' Stake where stake × (odds − 1) equals the remaining liability. With
                        ' liability 50 and profit 20, 30 is left, and at lay odds 4 that gives 30
                        ' / 3 = 10.00.
                        layStake = Math.Round(liability / (layOdds - 1), 2)
                        If liability >= 0.01D Then
                            If layStake >= 0.01D Then
                                logDiagnostic(tb, "Placing lay bet to fill liability. " + currencySymbol + layStake.ToString + " @ " + layOdds.ToString)
                                ' The result arrives through betPlaced, which makes the new lay
                                ' bet the tracked ref. The next check then measures that bet's
                                ' matched profit against the reduced liability.
                                tb.backLaySelection("Lay fill liability", runnerInd, "L", layOdds, layStake, False, True, False, True, True, False, False, -1, -1, -1, False, False, False, False, 0, False, 0, False, False, AddressOf betPlaced, "", False, "", 0, False)
                            Else
                                ' A stake below 0.01 can't be placed, so the subtraction is undone
                                ' and the check runs again on the next tick with the same figures.
                                liability += profit
                                checkBetTimer.Start()
                            End If
                        Else
                            logDiagnostic(tb, "Liability filled!")
                        End If
                    Else
                        If profit >= liability Then
                            logDiagnostic(tb, "Liability filled!")
                        End If
                    End If
                Else
                    logDiagnostic(tb, "Liability filled!")
                    ' Dropping the timer ends the checking cycle once the matched profit covers
                    ' the liability.
                    checkBetTimer = Nothing
                End If
            End If
        Catch ex As Exception
            ' Any failure, including a failed cancel or missing lay odds, schedules another check
            ' after the same interval.
            checkBetTimer.Start()
        End Try
    End Sub

    ''' <summary>
    ''' Callback from backLaySelection; only the new bet reference is used, and restarting the timer
    ''' begins checking that bet.
    ''' </summary>
    Private Sub betPlaced(betRef As Long, selecId As Integer, avgPriceMatched As Decimal, sizeMatched As Decimal, resultCode As String, token As String, tabIndex As Integer)
        ref = betRef
        checkBetTimer.Start()
    End Sub

    Private Delegate Sub clearBetStatusDeleg(ByVal ref As String)
    Private Delegate Sub setLastActionLabelTextDeleg(ByVal t As String, ByVal col As Color)

    ''' <summary>
    ''' Returns False instead of throwing, so checkBet can turn a failed cancel into a retry.
    ''' </summary>
    Private Function cancelBet() As Boolean
        Try
            Dim betsToCancel(0) As CancelBets
            betsToCancel(0) = New CancelBets
            betsToCancel(0).betId = ref
            Dim bStart As DateTime = Now
            Dim cBetsResp As CancelBetsResp = bf.cancelBets(betsToCancel, marketId, False, 0, tb.ausMarket, 10000)
            Dim bEnd As DateTime = Now
            ' A response without per-bet results counts as a failure. Among unsuccessful results
            ' only the four codes below throw; any other failure code falls through, is logged and
            ' is reported as cancelled.
            If Not IsNothing(cBetsResp.betResults) Then
                If Not cBetsResp.betResults(0).success Then
                    If cBetsResp.betResults(0).resultCode = CancelBetsResultEnum.BBM_DAEMON_NOT_AVAILABLE Or _
                        cBetsResp.betResults(0).resultCode = CancelBetsResultEnum.BET_IN_PROGRESS Or _
                        cBetsResp.betResults(0).resultCode = CancelBetsResultEnum.BET_NOT_CANCELLED Or _
                        cBetsResp.betResults(0).resultCode = CancelBetsResultEnum.UNKNOWN_ERROR Then

                        Throw New Exception("Bet not cancelled")
                    End If
                Else
                    ' The label belongs to the UI thread, so the update is marshalled there with
                    ' Invoke from the timer thread.
                    Dim setTextDeleg As New setLastActionLabelTextDeleg(AddressOf tb.updateActionLabel)
                    tb.Invoke(setTextDeleg, New Object() {"Last action: Fill or kill, ref:" + ref.ToString + ", cancelled stake:" + Format(cBetsResp.betResults(0).sizeCancelled, "0.00"), Color.White})
                End If
            Else
                Throw New Exception("Bet not cancelled")
            End If

            ' transCounter is shared, so appends to its log are serialised with a lock.
            SyncLock transCounter
                ' The log row carries the delay in seconds, the cancelled size, the result code
                ' and how long the cancel call took.
                transCounter.addTransLog(New Object() {0, Now, ref.ToString, "Fill or kill after " + delaySec.ToString + " second(s), remaining cancelled, cancelled stake:" + cBetsResp.betResults(0).sizeCancelled.ToString, cBetsResp.betResults(0).resultCode.ToString, getElapsedTime(bStart, bEnd)})
            End SyncLock
            Return True
        Catch ex As Exception
            If Not errorLogged Then
                errorLogged = True
                logDiagnostic(tb, "Fill or kill error. Ref:" + ref.ToString + ", " + ex.ToString)
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Stopping first keeps ticks from overlapping while checkBet runs; checkBet decides itself
    ''' whether to restart the timer.
    ''' </summary>
    Private Sub checkBetTimer_Elapsed(sender As Object, e As Timers.ElapsedEventArgs) Handles checkBetTimer.Elapsed
        checkBetTimer.Stop()
        checkBet()
    End Sub
End Class
