' Cancels whatever part of a bet is still unmatched once a delay has passed, or straight away when
' the delay is zero. The tracked reference follows bet replacements announced through the
' betsUpdated event. A failed cancel is retried every five seconds. A finished cancel records the
' cancelled stake and reports the matched size to an optional callback. When nothing at all
' matched, it also clears the bet's status, marks its automatic bets processed and raises
' betFillOrKilled.
Imports System.Timers
Public Class FillOrKill
    Private WithEvents killTimer As Timers.Timer
    Private tb As betfairTabPage
    Private ref As Long
    Private marketId As String
    Private ausMarket As Boolean
    Private delaySec As Decimal
    Private mirrorBet As Boolean
    Private mirrorId As Byte
    Private bf As New BetfairAPI(True)
    ''' <summary>
    ''' Optional; after a cancel it receives the bet ref and its matched size, or -1 when the bet
    ''' was already taken or lapsed.
    ''' </summary>
    Public callBack As callBackDeleg

    Public Delegate Sub callBackDeleg(ByVal ref As Long, ByVal sizeMatched As Decimal)

    ''' <summary>
    ''' Shared across all instances, so one subscriber hears about every bet this class kills,
    ''' identified by its ref.
    ''' </summary>
    Public Shared Event betFillOrKilled(ByVal id As Long)

    Public Sub New(ref_ As Long, marketId_ As String, ausMarket_ As Boolean, killDelay As Integer, tb_ As betfairTabPage, Optional mirrorBet_ As Boolean = False, Optional mirrorId_ As Byte = 0, Optional callBack_ As callBackDeleg = Nothing)
        Try
            If ref_ <> 0 Then 'Stops running null
                tb = tb_
                callBack = callBack_
                ref = ref_
                marketId = marketId_
                ausMarket = ausMarket_
                mirrorBet = mirrorBet_
                mirrorId = mirrorId_
                delaySec = killDelay / 1000
                killTimer = New Timers.Timer
                If killDelay > 0 Then 'kill delay of 0 is used to indicate kill all matched   
                    killTimer.Interval = killDelay
                    killTimer.Start()
                Else
                    cancelBet()
                End If
                ' Subscribed so that ref can follow a replacement bet until the kill runs;
                ' killTimer_Elapsed removes the subscription afterwards.
                AddHandler betsUpdated, AddressOf betsUpdatedHandler
            End If
        Catch ex As Exception
            logDiagnostic(tb, "Error creating fill or kill timer for ref:" & ref_)
        End Try
    End Sub

    ''' <summary>
    ''' Only the first update matching ref is used; a nonzero newBetId replaces ref so the cancel
    ''' targets the bet that now holds the stake. Errors here are ignored.
    ''' </summary>
    Private Sub betsUpdatedHandler(ByVal bets() As UpdateBetsResult)
        Try
            For i As Integer = 0 To bets.Length - 1
                If bets(i).betId = ref Then
                    If bets(i).newBetId Then
                        ref = bets(i).newBetId '3>win rounding problem. Win reduced to 2.95. Bet partial cancelled. New bet created to cover rounding problem. 
                    End If
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cancelBet()
        Try
            Dim betsToCancel(0) As CancelBets
            betsToCancel(0) = New CancelBets
            betsToCancel(0).betId = ref
            Dim bStart As DateTime = Now
            Dim cBetsResp As CancelBetsResp = bf.cancelBets(betsToCancel, marketId, mirrorBet, mirrorId, ausMarket, 10000)
            Dim bEnd As DateTime = Now
            If Not IsNothing(cBetsResp.betResults) Then
                If Not cBetsResp.betResults(0).success Then
                    ' Only BET_NOT_CANCELLED triggers a retry; other failure codes are logged and
                    ' the rest of the method runs as if the cancel had completed.
                    If cBetsResp.betResults(0).resultCode = CancelBetsResultEnum.BET_NOT_CANCELLED Then
                        Throw New Exception("Bet not cancelled")
                    Else
                        logDiagnostic(tb, "Fill or kill cancelled. cancelOrders error code: " + cBetsResp.errorCode.ToString)
                    End If
                Else
                    Dim setTextDeleg As New setLastActionLabelTextDeleg(AddressOf tb.updateActionLabel)
                    tb.Invoke(setTextDeleg, New Object() {"Last action: Fill or kill, ref:" + ref.ToString + ", cancelled stake:" + Format(cBetsResp.betResults(0).sizeCancelled, "0.00"), Color.White})
                    ExcelPersistBet.removeBet(ref, cBetsResp.betResults(0).sizeCancelled)
                End If

                SyncLock transCounter
                    If Not IsNothing(cBetsResp.betResults) Then
                        transCounter.addTransLog(New Object() {0, Now, ref.ToString, "Fill or kill after " + delaySec.ToString + " second(s), remaining cancelled, cancelled stake:" + cBetsResp.betResults(0).sizeCancelled.ToString, cBetsResp.betResults(0).resultCode.ToString, getElapsedTime(bStart, bEnd)})
                    Else
                        transCounter.addTransLog(New Object() {0, Now, ref.ToString, "Fill or kill after " + delaySec.ToString + " second(s), remaining cancelled, cancelled stake:0", cBetsResp.errorCode.ToString, getElapsedTime(bStart, bEnd)})
                    End If
                End SyncLock

                ' Fetches the bet after the cancel so the callback and the zero-matched test use
                ' the matched size as it stands now.
                Dim getBetResp As GetBetResp = bf.getBet(ref, ausMarket, False, 30000, False)

                If Not IsNothing(callBack) Then
                    ' TAKEN_OR_LAPSED means nothing was left to cancel, so the callback gets -1
                    ' instead of a matched size.
                    If Not cBetsResp.betResults(0).resultCode = CancelBetsResultEnum.TAKEN_OR_LAPSED Then
                        callBack.Invoke(ref, getBetResp.bet.matchedSize)
                    Else
                        callBack.Invoke(ref, -1)
                    End If
                End If

                ' Only a bet with no matched stake counts as fully killed. For example, 5
                ' requested, 0 matched and 5 cancelled clears its status, flags its automatic bets
                ' and raises betFillOrKilled, while a bet with 2 matched keeps them.
                If getBetResp.bet.matchedSize = 0 AndAlso Not cBetsResp.betResults(0).resultCode = CancelBetsResultEnum.TAKEN_OR_LAPSED Then
                    Dim cbsDeleg As New clearBetStatusDeleg(AddressOf tb.clearBetStatus)
                    tb.Invoke(cbsDeleg, New Object() {ref.ToString})
                    removeAutoBet(ref.ToString, True)
                    RaiseEvent betFillOrKilled(ref)
                End If
            Else
                ' An error response with no per-bet results is logged and retried by the catch.
                Throw New Exception("cancelOrders error code: " + cBetsResp.errorCode.ToString)
            End If

            ' Dropping the timer marks the job complete; this line is reached only when nothing
            ' above threw.
            killTimer = Nothing
        Catch ex As Exception
            logDiagnostic(tb, "Fill or kill error. Ref:" + ref.ToString + ", " + ex.ToString)
            ' Retries use a fixed five-second interval whatever the original delay was.
            killTimer.Interval = 5000  'try again in 5 sec
            ' killTimer_Elapsed removes one subscription after cancelBet returns, so adding one
            ' here keeps ref following bet replacements while a retry is pending.
            AddHandler betsUpdated, AddressOf betsUpdatedHandler
            killTimer.Start()
        End Try
    End Sub

    Private Delegate Sub clearBetStatusDeleg(ByVal ref As String)
    Private Delegate Sub setLastActionLabelTextDeleg(ByVal t As String, ByVal col As Color)

    Private Sub killTimer_Elapsed(sender As Object, e As Timers.ElapsedEventArgs) Handles killTimer.Elapsed
        ' Stopped first so a slow cancel call can't overlap the next tick; cancelBet restarts the
        ' timer only on failure.
        killTimer.Stop()
        cancelBet()
        RemoveHandler betsUpdated, AddressOf betsUpdatedHandler
    End Sub

    ''' <summary>
    ''' Matching entries are flagged Processed rather than removed, which leaves the loop over the
    ''' list's indices unaffected. Stop-loss entries are skipped only when removeStopLoss is False,
    ''' and errors are ignored.
    ''' </summary>
    Private Sub removeAutoBet(ref As String, removeStopLoss As Boolean) 'Ref is betfair ref
        Try
            ' The list is shared with other code, so it is locked while entries are flagged.
            SyncLock tb.AutoBets
                For i As Integer = 0 To tb.AutoBets.Count - 1
                    If tb.AutoBets(i).ref = ref Then
                        If Not removeStopLoss And tb.AutoBets(i).betType = "Stop Loss" Then

                        Else
                            tb.AutoBets(i).Processed = True
                        End If
                    End If
                Next
            End SyncLock
        Catch ex As Exception
        End Try
    End Sub
End Class
