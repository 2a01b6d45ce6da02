Imports System.Collections.Generic
Imports System.Threading

''' <summary>
''' One bet, or one batch of bets on a market, on its way to the exchange. The caller fills the
''' fields, then runs backLaySelection (grid and helpers), placeBet (ladder), layField or multiBet,
''' usually on a background thread. The result goes back through callBack or multiBetCallBack,
''' the multiBetComplete event and the tab's bets display. cancelBetByRef cancels the bet whose
''' reference is in ref.
''' </summary>
Public Class PlaceBets

    ''' <summary>
    ''' backLaySelection calls this with the bet's reference and matched figures, or with reference
    ''' 0 and zero amounts when no per-bet result came back. token is passed through unchanged, and
    ''' tabIndex is -1 when there is no tab.
    ''' </summary>
    Public Delegate Sub callBackDeleg(ByVal ref As Long, ByVal selecId As Integer, ByVal avgPriceMatched As Decimal, ByVal sizeMatched As Decimal, ByVal resultCode As String, ByVal token As String, ByVal tabIndex As Integer)
    ''' <summary>
    ''' Called at the end of multiBet, right after multiBetComplete, with the same MultiBetResults
    ''' object.
    ''' </summary>
    Public Delegate Sub multiBetCallBackDeleg(ByVal results As MultiBetResults)

    ''' <summary>
    ''' Shared, so a handler receives the cancellations made through every PlaceBets instance. id is
    ''' the cancelled bet's reference.
    ''' </summary>
    Public Shared Event betCancelled(ByVal id As Long)
    ''' <summary>
    ''' Raised at the end of every multiBet call on the calling thread, including when nothing was
    ''' sent or an exception was caught.
    ''' </summary>
    Public Event multiBetComplete(ByVal results As MultiBetResults)

    'the bet
    Public tabPage As betfairTabPage
    Public id As Integer
    ''' <summary>
    ''' "B" makes a back bet in makeOrder and betText. Any other value, including "", is treated as
    ''' a lay.
    ''' </summary>
    Public bidType As String = ""
    ''' <summary>
    ''' odds and stake are text parsed with getVal. A stake of 0 makes backLaySelection return ""
    ''' before anything is sent, and layField replaces a zero value with the input text fields.
    ''' </summary>
    Public odds As String = "0"
    Public stake As String = "0"
    Public closeTrade As Boolean
    Public tickTrade As Boolean
    Public ausMarket As Boolean
    Public asianMarket As Boolean
    Public marketId As String = ""
    ''' <summary>
    ''' Parsed with Val into the selection id, so only the leading number counts: "123,456" gives
    ''' 123.
    ''' </summary>
    Public selecIds As String = ""
    ''' <summary>
    ''' When non-empty (and the bet is not a mirror bet), unmatched bets on this selection are
    ''' cancelled before the new bet is sent.
    ''' </summary>
    Public currentSelectionId As String = ""
    Public selection As String = ""
    Public marketType As String = ""
    Public subMarket As String = ""
    Public betsManDataRowCount As Integer
    Public betsDataRowCount As Integer
    ''' <summary>
    ''' Kept at one element so backLaySelection can read index 0 as the single bet's note. layField
    ''' resizes it for a batch.
    ''' </summary>
    Public multiBetDescription(0) As String
    ''' <summary>
    ''' The bets manager row shown while the bet is pending. setPendingRow fills in the reference on
    ''' success or removes the row on failure.
    ''' </summary>
    Public betsManagerDataRow As DataRow
    ''' <summary>
    ''' When set, it receives the placed bet's reference as text.
    ''' </summary>
    Public autoBetUpdate As AutoBet
    ''' <summary>
    ''' Suppresses every status message except the red failure ones.
    ''' </summary>
    Public silent As Boolean
    ''' <summary>
    ''' Only single bets can be SP. multiBet always passes False to makeOrder.
    ''' </summary>
    Public spBet As Boolean
    Public limitOdds As Boolean
    ''' <summary>
    ''' 1 keeps the bet in play, 2 turns it to SP, and any other value lets it lapse. It is also the
    ''' default for batch bets whose keep type is 3 or missing.
    ''' </summary>
    Public inPlayBetType As Byte
    Public tradingMode As Boolean
    Public callBack As callBackDeleg
    Public token As String = ""
    ''' <summary>
    ''' Mirror bets skip the cancel-unmatched step, fill liability and the tick offset monitor, and
    ''' they pass mirrorBetId to the API.
    ''' </summary>
    Public mirrorBet As Boolean
    Public mirrorBetId As Byte
    ''' <summary>
    ''' With this set, sendOrders retries an EVENT_SUSPENDED reply once a second, for up to 60
    ''' attempts.
    ''' </summary>
    Public resubmitOnSuspended As Boolean

    'trading options applied once the bet is placed
    Public tickOffsetValue As Integer
    Public ticksAsPerc As Boolean
    Public autoLevel As Boolean
    ''' <summary>
    ''' The batch default when multiTickOffsetDelay has no entry for a bet.
    ''' </summary>
    Public tickOffsetDelay As Decimal
    Public dontWaitOffsetMatch As Boolean
    ''' <summary>
    ''' A non-zero value alone is enough to start the tick offset monitor, even with no offset and
    ''' no stop loss.
    ''' </summary>
    Public tickOffsetFixedOdds As Decimal
    Public tickOffsetFillPerc As Integer
    ''' <summary>
    ''' Batch bets can override this per bet through multiFillKill.
    ''' </summary>
    Public fillKillCheckBoxChecked As Boolean
    ''' <summary>
    ''' Given in seconds and multiplied by 1000 before FillOrKill or FillLiability gets it. A
    ''' negative value stops fill-or-kill from starting.
    ''' </summary>
    Public fillKillDelayValue As Decimal
    ''' <summary>
    ''' Takes precedence over fill-or-kill when both are set, except on mirror bets.
    ''' </summary>
    Public fillLiability As Boolean
    Public stopLoss As Integer
    Public stopLossOdds As Decimal
    Public ticksAsPercStopLoss As Boolean
    Public slidingStopLoss As Boolean
    Public stopLossLevelLoss As Boolean
    Public chaseStopLoss As Boolean
    Public chaseStopLossDelay As Decimal
    ''' <summary>
    ''' Passed to tickOffset negated.
    ''' </summary>
    Public stopLossCancelAtInPlay As Boolean
    ''' <summary>
    ''' Honoured only when a batch placed more than one bet and every one of them succeeded.
    ''' </summary>
    Public cancelAfterMatched As Boolean

    'lay the field
    Public showPlaceMarketSelected As Boolean
    Public currentMarketId As String = ""
    Public placeMarketId As String = ""
    Public oddsInputText As String = ""
    Public backOddsInputText As String = ""
    Public stakeInputText As String = ""
    ''' <summary>
    ''' Compared with each runner's selectionId. That runner is left out of the lay field.
    ''' </summary>
    Public layFieldExcludeSelecId As Integer
    ''' <summary>
    ''' For a single bet this holds the per-bet result code, or the request's error code when there
    ''' was none. layField writes a comma-joined list of the distinct codes, or the exception
    ''' message.
    ''' </summary>
    Public resultCode As String = ""

    'multi bets: per-bet arrays start at index 1, multiBetDescription and multiKeys at 0
    Public multiSelec() As String
    Public multiSelecName() As String
    Public multiSubMarket() As String
    Public multiBetType() As String
    Public multiOdds() As String
    Public multiStake() As String
    Public multiTickOffset() As Integer
    Public multiTickOffsetDelay() As Decimal
    Public multiStopLoss() As Integer
    Public multiStopLossOdds() As Decimal
    ''' <summary>
    ''' -2 turns fill-or-kill off for that bet, and 0 or more turns it on with that delay in
    ''' seconds. Other negative values, including the -1 default for a missing entry, keep the batch
    ''' setting.
    ''' </summary>
    Public multiFillKill() As Decimal
    Public multiTickOffsetOriginRef() As String
    ''' <summary>
    ''' An entry of 3, or a missing one, means inPlayBetType (see keepType).
    ''' </summary>
    Public multiKeepBetType() As Byte
    ''' <summary>
    ''' A False entry drops the bet from the request when the tab's market is in play. A missing
    ''' entry counts as True.
    ''' </summary>
    Public multiAllowInPlay() As Boolean
    ''' <summary>
    ''' Copied into res.key by position so the caller can match results to its own rows.
    ''' </summary>
    Public multiKeys() As String
    ''' <summary>
    ''' When set, and excel is assigned, each placed batch bet is logged to Excel by reference.
    ''' </summary>
    Public recordBets As Boolean
    ''' <summary>
    ''' Shown only when the whole batch succeeded.
    ''' </summary>
    Public betPlacedMessage As String = ""
    Public excelApplyTickOffset As Boolean
    Public fieldBetNr As Integer
    Public multiBetCallBack As multiBetCallBackDeleg
    Public excel As Excel

    'cancel by reference
    Public ref As String = ""
    ''' <summary>
    ''' Used in the status text and the transaction log entry.
    ''' </summary>
    Public betDesc As String = ""
    Public cancelBetSuccess As Boolean


    ''' <summary>
    ''' One API client per instance. Placement, the cancel-when-matched thread and cancelBetByRef
    ''' all use it, and its responseTime goes into the transaction log.
    ''' </summary>
    Private bf As New BetfairAPI(False)
    ''' <summary>
    ''' Milliseconds, passed to every API call made here.
    ''' </summary>
    Private Const placeTimeout As Integer = 30000

    ''' <summary>
    ''' Matches setPendingRow's signature so that method can marshal itself onto the UI thread.
    ''' </summary>
    Private Delegate Sub pendingRowDeleg(ByVal row As DataRow, ByVal ref As Long, ByVal placed As Boolean)

#Region "Single bet"

    ''' <summary>
    ''' Places the bet held in the fields and returns its reference, or "" when it was not placed.
    ''' Runs on the caller's thread (usually a background one). Unmatched bets on
    ''' currentSelectionId are cancelled first, as for a green up.
    ''' </summary>
    Public Function backLaySelection() As String
        ' Stays 0 unless the exchange reports success; the final line turns 0 into "".
        Dim ref As Long = 0
        Try
            ' On a zero or unparsable stake, no callback runs and the pending row is left as it
            ' is.
            If getVal(stake) = 0 Then Return ""
            If currentSelectionId <> "" And Not IsNothing(tabPage) And Not mirrorBet Then
                tabPage.cancelUnmatched(False, currentSelectionId, "", False)
            End If

            ' Single-element arrays let a single bet go through the same sendOrders path as a
            ' batch.
            Dim orders(0) As PlaceExchBets
            orders(0) = makeOrder(marketId, selecIds, subMarket, bidType, odds, stake, inPlayBetType, spBet)
            Dim desc(0) As String
            desc(0) = betText(bidType, selection, odds, stake, multiBetDescription(0))

            Dim resp As PlaceBetsResp = sendOrders(orders, desc)
            Dim result As PlaceBetsResult = Nothing
            ' result stays Nothing when the reply has no per-bet results, for example an API_ERROR
            ' made by sendOrders. The request-level errorCode is then used.
            If Not IsNothing(resp.betResults) AndAlso resp.betResults.Length > 0 Then result = resp.betResults(0)

            If Not IsNothing(result) AndAlso result.success Then
                ref = result.betId
                resultCode = result.resultCode.ToString
                ' The order matters: the pending row gets its reference and AutoBet its ref before
                ' fill-or-kill and the tick offset start watching the bet.
                setPendingRow(betsManagerDataRow, ref, True)
                setStatus(desc(0), Color.White)
                If Not IsNothing(autoBetUpdate) Then autoBetUpdate.ref = ref.ToString
                ' applyOffset is always True here; startFollowUps decides from the offset, fixed
                ' odds and stop loss values whether a monitor is started.
                startFollowUps(ref, CInt(Val(selecIds)), selection, bidType, getVal(odds), getVal(stake), inPlayBetType, True,
                               fillKillCheckBoxChecked, fillKillDelayValue, tickTrade, tickOffsetValue, tickOffsetDelay, stopLoss, stopLossOdds)
            Else
                ' Falls back to the request-level code when the exchange returned no per-bet
                ' result.
                If Not IsNothing(result) Then resultCode = result.resultCode.ToString Else resultCode = resp.errorCode.ToString
                setPendingRow(betsManagerDataRow, 0, False)
                setStatus("Bet not placed (" & resultCode & "): " & desc(0), Color.Red)
            End If

            If Not IsNothing(callBack) Then
                If Not IsNothing(result) Then
                    ' When a per-bet result exists the callback gets its matched figures even on
                    ' failure, with ref still 0.
                    callBack(ref, CInt(Val(selecIds)), CDec(result.averagePriceMatched), CDec(result.sizeMatched), resultCode, token, tabIndex())
                Else
                    callBack(0, CInt(Val(selecIds)), 0, 0, resultCode, token, tabIndex())
                End If
            End If
            requestBetsRefresh()
        Catch ex As Exception
            ' After an exception the pending row is removed and no callback runs. If the exception
            ' came after a successful placement, the reference is still returned below.
            logDiagnostic(tabPage, "PlaceBets.backLaySelection error: " & ex.ToString, Nothing)
            setPendingRow(betsManagerDataRow, 0, False)
        End Try
        If ref <> 0 Then Return ref.ToString Else Return ""
    End Function

    ''' <summary>
    ''' The ladder's entry point: the same placement as backLaySelection, run as a thread start.
    ''' </summary>
    Public Sub placeBet()
        ' The return value is dropped because a thread start needs a Sub.
        backLaySelection()
    End Sub

#End Region

#Region "Multi bets"

    ''' <summary>
    ''' Lays every runner of the market (and of the place market when it is shown) at odds for
    ''' stake, leaving out layFieldExcludeSelecId and non-runners. resultCode gets the outcome.
    ''' </summary>
    Public Sub layField()
        Try
            ' A zero or unparsable odds or stake falls back to the text typed in the tab.
            If getVal(odds) = 0 Then odds = oddsInputText
            If getVal(stake) = 0 Then stake = stakeInputText
            Dim markets() As Market
            Dim marketIds() As String
            ' And evaluates both sides, so tabPage must be set even when the place market is not
            ' shown. A missing tab throws and ends up in resultCode.
            If showPlaceMarketSelected And Not IsNothing(tabPage.placeMarketDetails) Then
                markets = {tabPage.marketDetails, tabPage.placeMarketDetails}
                marketIds = {currentMarketId, placeMarketId}
            Else
                markets = {tabPage.marketDetails}
                marketIds = {currentMarketId}
            End If
            ' Distinct result codes collected across both markets.
            Dim results As New List(Of String)
            For m As Integer = 0 To markets.Length - 1
                Dim c As Integer = 0
                Dim runners As New List(Of Runner)
                For Each r As Runner In markets(m).runners
                    ' Runners whose name contains "(NR)" are treated as non-runners and skipped.
                    If r.selectionId <> layFieldExcludeSelecId And InStr(r.name, "(NR)") = 0 Then runners.Add(r)
                Next
                ' A market with no runners left sends nothing and adds nothing to resultCode.
                If runners.Count = 0 Then Continue For
                ' Sized count + 1 because multiBet reads bets from slot 1; slot 0 stays empty.
                ReDim multiSelec(runners.Count) : ReDim multiSelecName(runners.Count) : ReDim multiSubMarket(runners.Count)
                ReDim multiBetType(runners.Count) : ReDim multiOdds(runners.Count) : ReDim multiStake(runners.Count)
                ReDim multiKeepBetType(runners.Count) : ReDim multiFillKill(runners.Count) : ReDim multiAllowInPlay(runners.Count)
                ReDim multiBetDescription(runners.Count)
                For Each r As Runner In runners
                    c += 1
                    multiSelec(c) = r.selectionId.ToString
                    multiSelecName(c) = r.name
                    multiSubMarket(c) = r.handicap.ToString
                    multiBetType(c) = "L"
                    multiOdds(c) = odds
                    multiStake(c) = stake
                    ' Keep type 3 means the batch's inPlayBetType in keepType.
                    multiKeepBetType(c) = 3
                    ' Because multiBet treats any value of 0 or more as "on", every laid runner
                    ' gets fill-or-kill at fillKillDelayValue whatever the checkbox says, unless
                    ' the value is negative.
                    multiFillKill(c) = fillKillDelayValue
                    multiAllowInPlay(c) = True
                    ' Written at c - 1 because multiBet reads descriptions from index 0.
                    multiBetDescription(c - 1) = "Lay field"
                Next
                ' Clearing these keeps a previous batch's offsets, stop losses and keys from being
                ' applied; arrItem then supplies the defaults.
                multiTickOffset = Nothing : multiTickOffsetDelay = Nothing : multiStopLoss = Nothing
                multiStopLossOdds = Nothing : multiTickOffsetOriginRef = Nothing : multiKeys = Nothing
                ' multiBet reads marketId from the field, so it is switched before each market's
                ' batch.
                marketId = marketIds(m)
                betPlacedMessage = "Last action: Layed field @ odds " & odds & " for " & currencySymbol & stake
                ' Each market is a separate request, and multiBetComplete and multiBetCallBack
                ' fire once per market.
                Dim res As MultiBetResults = multiBet()
                If res.execError <> "" Then
                    ' execError can be an exception's full text, which is then copied into
                    ' resultCode as it is.
                    If Not results.Contains(res.execError) Then results.Add(res.execError)
                ElseIf Not IsNothing(res.results) Then
                    For Each e As PlaceBetsErrorEnum In res.results
                        If Not results.Contains(e.ToString) Then results.Add(e.ToString)
                    Next
                End If
            Next
            ' For example, a win market placed OK and a suspended place market give
            ' "OK,EVENT_SUSPENDED".
            resultCode = String.Join(",", results.ToArray)
        Catch ex As Exception
            resultCode = ex.Message
            logDiagnostic(tabPage, "PlaceBets.layField error: " & ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Places the batch in the multi arrays (slot 0 unused; multiBetDescription and multiKeys from
    ''' 0) on marketId as one request, starts each bet's fill-or-kill and tick offset, and reports
    ''' through multiBetComplete and multiBetCallBack.
    ''' </summary>
    Public Function multiBet() As MultiBetResults
        Dim res As New MultiBetResults
        res.processedTime = Now
        res.tabIndex = tabIndex()
        res.execError = ""
        Try
            ' With multiSelec.Length = 4, n = 3 and bets sit in slots 1 to 3.
            Dim n As Integer = multiSelec.Length - 1
            Dim idx As New List(Of Integer)
            Dim orders As New List(Of PlaceExchBets)
            Dim desc As New List(Of String)
            ' Read once, so every bet in the batch is judged against the market state at this
            ' moment.
            Dim inPlay As Boolean = Not IsNothing(tabPage) AndAlso tabPage.marketInPlay
            ' The result arrays are zero-based, so bet i is reported at index i - 1.
            ReDim res.key(n - 1)
            ReDim res.results(n - 1)
            ReDim res.bets(n - 1)
            ReDim res.selecId(n - 1)
            ReDim res.updateBets(n - 1)
            For i As Integer = 1 To n
                res.key(i - 1) = arrItem(multiKeys, i - 1, "")
                res.selecId(i - 1) = CInt(Val(multiSelec(i)))
                ' Bets that are not sent keep OK here and Nothing in res.bets.
                res.results(i - 1) = PlaceBetsErrorEnum.OK
                ' A bet goes out only with a positive stake, and only if it is allowed in play or
                ' the market is not in play.
                If getVal(multiStake(i)) > 0 And (arrItem(multiAllowInPlay, i, True) Or Not inPlay) Then
                    ' idx maps position k in the request back to slot i, because the reply's
                    ' betResults are read by position.
                    idx.Add(i)
                    orders.Add(makeOrder(marketId, multiSelec(i), multiSubMarket(i), multiBetType(i), multiOdds(i), multiStake(i), keepType(i), False))
                    desc.Add(betText(multiBetType(i), multiSelecName(i), multiOdds(i), multiStake(i), arrItem(multiBetDescription, i - 1, "")))
                End If
            Next
            If orders.Count = 0 Then
                res.execError = "No bets to place"
            Else
                Dim resp As PlaceBetsResp = sendOrders(orders.ToArray, desc.ToArray)
                res.orderSeq = resp.orderSeq
                ' Starts from the request-level code; any missing, failed or zero-reference
                ' per-bet result clears it.
                Dim allOK As Boolean = resp.errorCode = PlaceBetsErrorEnum.OK
                For k As Integer = 0 To idx.Count - 1
                    Dim i As Integer = idx(k)
                    ' Each sent bet is given the request-level code, not its own per-bet code.
                    res.results(i - 1) = resp.errorCode
                    Dim r As PlaceBetsResult = arrItem(resp.betResults, k, Nothing)
                    res.bets(i - 1) = r
                    If Not IsNothing(r) AndAlso r.success AndAlso r.betId <> 0 Then
                        Dim fk As Decimal = arrItem(multiFillKill, i, -1D)
                        Dim fkOn As Boolean = fillKillCheckBoxChecked
                        Dim fkDelay As Decimal = fillKillDelayValue
                        ' For example, fk = 5 turns fill-or-kill on with a 5 second delay whatever
                        ' the checkbox says, while fk = -1 keeps the checkbox and
                        ' fillKillDelayValue.
                        If fk = -2 Then fkOn = False
                        If fk >= 0 Then
                            fkOn = True
                            fkDelay = fk
                        End If
                        Dim offset As Integer = arrItem(multiTickOffset, i, 0)
                        ' A per-bet offset of 0 with excelApplyTickOffset set takes the batch's
                        ' tickOffsetValue.
                        If offset = 0 And excelApplyTickOffset Then offset = tickOffsetValue
                        startFollowUps(r.betId, CInt(Val(multiSelec(i))), multiSelecName(i), multiBetType(i), getVal(multiOdds(i)), getVal(multiStake(i)),
                                       keepType(i), arrItem(multiAllowInPlay, i, True), fkOn, fkDelay, True, offset,
                                       arrItem(multiTickOffsetDelay, i, tickOffsetDelay), arrItem(multiStopLoss, i, 0), arrItem(multiStopLossOdds, i, 0D))
                        ' Logged only for bets the exchange accepted with a reference.
                        If recordBets And Not IsNothing(excel) Then excel.addLogRef(r.betId.ToString, marketId, ausMarket, multiSelecName(i))
                    Else
                        allOK = False
                    End If
                Next
                If allOK Then
                    If betPlacedMessage <> "" Then setStatus(betPlacedMessage, Color.White)
                    ' Only checked when the whole batch succeeded, so every entry in
                    ' resp.betResults has a reference.
                    If cancelAfterMatched And idx.Count > 1 Then
                        Dim refs As New List(Of Long)
                        For Each r As PlaceBetsResult In resp.betResults
                            refs.Add(r.betId)
                        Next
                        ' A background thread, so multiBet returns at once and the watcher does
                        ' not keep the process alive.
                        Dim watch As New Thread(AddressOf cancelRemainingWhenMatched) With {.IsBackground = True}
                        watch.Start(refs)
                    End If
                Else
                    ' When the request succeeded but a single bet failed, execError holds "OK",
                    ' the request-level code.
                    res.execError = resp.errorCode.ToString
                    setStatus("Multi bet error: " & resp.errorCode.ToString, Color.Red)
                End If
            End If
            requestBetsRefresh()
        Catch ex As Exception
            ' The full exception text, not just the message.
            res.execError = ex.ToString
            logDiagnostic(tabPage, "PlaceBets.multiBet error: " & ex.ToString, Nothing)
        End Try
        RaiseEvent multiBetComplete(res)
        If Not IsNothing(multiBetCallBack) Then multiBetCallBack(res)
        Return res
    End Function

    ''' <summary>
    ''' For "cancel remaining when matched": watches the batch and, once one bet has any matched
    ''' stake, cancels the unmatched rest. Stops when nothing of the batch is left unmatched.
    ''' </summary>
    Private Sub cancelRemainingWhenMatched(ByVal state As Object)
        Dim refs As List(Of Long) = state
        Try
            Do
                ' Polls once a second with one getBet per bet and has no time limit: it keeps
                ' polling while some bet is open and none has matched.
                Thread.Sleep(1000)
                Dim matched As Boolean = False
                Dim open As New List(Of Long)
                For Each r As Long In refs
                    Dim b As GetBetResp = bf.getBet(r, False, False, placeTimeout, False)
                    ' A bet that cannot be fetched counts neither as matched nor as open.
                    If Not IsNothing(b) AndAlso Not IsNothing(b.bet) Then
                        If b.bet.matchedSize > 0 Then matched = True
                        If b.bet.remainingSize > 0 Then open.Add(r)
                    End If
                Next
                ' Everything is matched, lapsed or cancelled, so there is nothing left to cancel.
                If open.Count = 0 Then Exit Do
                If matched Then
                    ' Only bets with stake still unmatched are cancelled, all in one request.
                    Dim cb(open.Count - 1) As CancelBets
                    For i As Integer = 0 To open.Count - 1
                        cb(i) = New CancelBets
                        cb(i).betId = open(i)
                        cb(i).marketId = marketId
                    Next
                    ' The cancel reply is not checked; the watcher makes this one attempt and
                    ' stops.
                    bf.cancelBets(cb, marketId, mirrorBet, mirrorBetId, ausMarket, placeTimeout)
                    setStatus("Cancelled remaining field bets after a match", Color.White)
                    requestBetsRefresh()
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            logDiagnostic(tabPage, "Cancel remaining when matched error: " & ex.ToString, Nothing)
        End Try
    End Sub

#End Region

#Region "Cancel by reference"

    ''' <summary>
    ''' Cancels the bet whose reference is in ref (digits first; Excel may append status letters).
    ''' cancelBetSuccess tells whether the bet is gone; betCancelled is raised so that tick
    ''' offsets and stop losses watching it stop.
    ''' </summary>
    Public Sub cancelBetByRef()
        ' Cleared first so an early exit or an exception reports failure.
        cancelBetSuccess = False
        Try
            Dim betId As Long = CLng(Val(ref))
            ' A zero reference exits without a status message, a log entry or an event.
            If betId = 0 Then Exit Sub
            Dim cb(0) As CancelBets
            cb(0) = New CancelBets
            cb(0).betId = betId
            ' With a tab, the tab's current market is used rather than the marketId field.
            If Not IsNothing(tabPage) Then cb(0).marketId = tabPage.currentMarketId Else cb(0).marketId = marketId
            Dim resp As CancelBetsResp = bf.cancelBets(cb, cb(0).marketId, mirrorBet, mirrorBetId, ausMarket, placeTimeout)
            ' The request-level code, replaced below by the per-bet code when one is returned.
            Dim code As String = resp.errorCode.ToString
            If Not IsNothing(resp.betResults) AndAlso resp.betResults.Length > 0 Then
                code = resp.betResults(0).resultCode.ToString
                ' Counts as gone when the exchange flags success or reports OK or
                ' REMAINING_CANCELLED.
                cancelBetSuccess = resp.betResults(0).success Or resp.betResults(0).resultCode = CancelBetsResultEnum.OK Or resp.betResults(0).resultCode = CancelBetsResultEnum.REMAINING_CANCELLED
            End If
            ' transCounter is shared, and placement threads write to it too, so access is locked.
            SyncLock transCounter
                transCounter.addTransLog(0, Now, betId.ToString, betDesc, code, bf.responseTime)
            End SyncLock
            If cancelBetSuccess Then
                ' The event is raised only on success, so monitors keep watching a bet that failed
                ' to cancel.
                RaiseEvent betCancelled(betId)
                setStatus("Cancelled bet ref:" & betId.ToString & " (" & betDesc & ")", Color.White)
            Else
                setStatus("Bet ref:" & betId.ToString & " not cancelled: " & code & " (" & betDesc & ")", Color.Red)
            End If
            requestBetsRefresh()
        Catch ex As Exception
            logDiagnostic(tabPage, "cancelBetByRef error, ref:" & ref & ", " & ex.ToString, Nothing)
        End Try
    End Sub

#End Region

#Region "Helpers"

    ''' <summary>
    ''' Sends the orders through the exchange API and logs them in the transaction log. With
    ''' resubmitOnSuspended a suspended market is retried once a second, for up to a minute.
    ''' </summary>
    Private Function sendOrders(ByVal orders() As PlaceExchBets, ByVal desc() As String) As PlaceBetsResp
        Dim resp As PlaceBetsResp = Nothing
        Dim tries As Integer = 0
        ' Each pass sends the whole request again; only the last reply is kept.
        Do
            Try
                resp = bf.placeBets(orders, mirrorBet, mirrorBetId, ausMarket, tabPage, placeTimeout)
            Catch ex As Exception
                logDiagnostic(tabPage, ex.ToString, Nothing)
                resp = New PlaceBetsResp
                resp.errorCode = PlaceBetsErrorEnum.API_ERROR
            End Try
            tries += 1
            ' Without resubmitOnSuspended, or on any code other than EVENT_SUSPENDED, one attempt
            ' is made. Otherwise at most 60 attempts are made, about 59 seconds of sleeping.
            If resp.errorCode <> PlaceBetsErrorEnum.EVENT_SUSPENDED Or Not resubmitOnSuspended Or tries >= 60 Then Exit Do
            Thread.Sleep(1000)
        Loop
        ' A failure in the transaction log is ignored so it cannot lose the placement reply.
        Try
            SyncLock transCounter
                transCounter.updateTransCount(resp, orders, tabPage, desc, bf.responseTime)
            End SyncLock
        Catch ex As Exception
        End Try
        Return resp
    End Function

    ''' <summary>
    ''' keepType 1 keeps the bet in play, 2 turns it to SP; 0, 3 and 4 let it lapse at the off
    ''' (3 and 4 concern the tick offset bet only). An SP bet is a limit-on-close bet when
    ''' limitOdds is set, otherwise a market-on-close bet.
    ''' </summary>
    Private Function makeOrder(ByVal market As String, ByVal selecId As String, ByVal handicap As String, ByVal betType As String, ByVal price As String, ByVal size As String, ByVal keepType As Byte, ByVal sp As Boolean) As PlaceExchBets
        Dim o As New PlaceExchBets
        ' Text is read with Val, so text without a leading number becomes 0.
        o.marketId = CInt(Val(market))
        o.selectionId = CInt(Val(selecId))
        o.handicap = getVal(handicap)
        If betType = "B" Then o.betType = BetTypeEnum.B Else o.betType = BetTypeEnum.L
        o.price = getVal(price)
        ' The stake is rounded to two decimals, so 12.3456 is sent as 12.35.
        o.size = Math.Round(getVal(size), 2)
        o.betCategoryType = BetCategoryTypeEnum.E
        o.bspLiability = 0
        Select Case keepType
            Case 1 : o.betPersistenceType = BetPersistenceTypeEnum.IP
            Case 2 : o.betPersistenceType = BetPersistenceTypeEnum.SP
            Case Else : o.betPersistenceType = BetPersistenceTypeEnum.NONE
        End Select
        If sp Then
            ' For an SP bet the liability equals the stake, and the category switches from
            ' exchange to limit-on-close or market-on-close.
            o.bspLiability = o.size
            If limitOdds Then o.betCategoryType = BetCategoryTypeEnum.L Else o.betCategoryType = BetCategoryTypeEnum.M
        End If
        Return o
    End Function

    ''' <summary>
    ''' A per-bet keep type of 3 in a batch means "as the batch" (inPlayBetType).
    ''' </summary>
    Private Function keepType(ByVal i As Integer) As Byte
        ' With multiKeepBetType left as Nothing, every bet in the batch takes inPlayBetType.
        Dim k As Byte = arrItem(multiKeepBetType, i, CByte(3))
        If k = 3 Then Return inPlayBetType
        Return k
    End Function

    ''' <summary>
    ''' Starts what follows a placed bet: fill-or-kill (or fill liability) and the tick offset /
    ''' stop loss monitor; none of them for bets without a tab, and no offset for mirror bets.
    ''' </summary>
    Private Sub startFollowUps(ByVal ref As Long, ByVal selecId As Integer, ByVal selecName As String, ByVal betType As String, ByVal price As Decimal, ByVal size As Decimal,
                               ByVal keepInPlay As Byte, ByVal allowInPlay As Boolean, ByVal fillKillOn As Boolean, ByVal fillKillDelay As Decimal, ByVal applyOffset As Boolean,
                               ByVal offset As Integer, ByVal offsetDelay As Decimal, ByVal sl As Integer, ByVal slOdds As Decimal)
        ' Or evaluates both sides here; with no tab or no reference, nothing follows the bet.
        If IsNothing(tabPage) Or ref = 0 Then Exit Sub
        Try
            ' A mirror bet with fillLiability set falls through to the fill-or-kill branch
            ' instead.
            If fillLiability And Not mirrorBet Then
                Dim liab As Decimal = size
                ' A lay's liability is stake × (odds − 1), so 10 at 3.0 gives 20; a back's
                ' liability is its stake.
                If betType = "L" Then liab = size * (price - 1)
                ' The objects are not kept here, so their work does not depend on this method
                ' holding them.
                Dim fl As New FillLiability(ref, selecId, CInt(Val(marketId)), CInt(fillKillDelay * 1000), liab, tabPage)
            ElseIf fillKillOn And fillKillDelay >= 0 Then
                Dim fk As New FillOrKill(ref, marketId, ausMarket, CInt(fillKillDelay * 1000), tabPage, mirrorBet, mirrorBetId)
            End If
            ' The monitor starts when any one of offset, fixed odds, stop loss ticks or stop loss
            ' odds is non-zero.
            If Not mirrorBet And applyOffset And (offset <> 0 Or tickOffsetFixedOdds <> 0 Or sl <> 0 Or slOdds <> 0) Then
                Dim t As New tickOffset(ref, selecId, selecName, betType, offset, 100, 100, offsetDelay, tickOffsetFillPerc, ticksAsPerc, keepInPlay, allowInPlay,
                                        Not stopLossCancelAtInPlay, tickOffsetFixedOdds, autoLevel, sl, stopLossLevelLoss, slidingStopLoss, ticksAsPercStopLoss, slOdds,
                                        chaseStopLoss, chaseStopLossDelay, tabPage)
            End If
        Catch ex As Exception
            logDiagnostic(tabPage, "Error starting bet options for ref:" & ref.ToString & ", " & ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' For example: "Backed Name @ odds:2.5, stake:10 (Lay field)". Any type other than "B" reads
    ''' "Layed".
    ''' </summary>
    Private Function betText(ByVal betType As String, ByVal selecName As String, ByVal price As String, ByVal size As String, ByVal desc As String) As String
        Dim t As String
        If betType = "B" Then t = "Backed " Else t = "Layed "
        t &= selecName & " @ odds:" & price & ", stake:" & size
        If desc <> "" Then t &= " (" & desc & ")"
        Return t
    End Function

    ''' <summary>
    ''' Returns dflt for a Nothing array or an out-of-range index, which lets optional per-bet
    ''' arrays be left unset.
    ''' </summary>
    Private Function arrItem(Of T)(ByVal arr() As T, ByVal i As Integer, ByVal dflt As T) As T
        If IsNothing(arr) OrElse i < 0 OrElse i >= arr.Length Then Return dflt
        Return arr(i)
    End Function

    ''' <summary>
    ''' -1 stands for "no tab" in callbacks and results.
    ''' </summary>
    Private Function tabIndex() As Integer
        If IsNothing(tabPage) Then Return -1
        Return tabPage.thisTabIndex
    End Function

    ''' <summary>
    ''' Silent bets report failures only.
    ''' </summary>
    Private Sub setStatus(ByVal t As String, ByVal col As Color)
        ' Red messages still show for silent bets; nothing shows without a tab.
        If IsNothing(tabPage) OrElse (silent And col <> Color.Red) Then Exit Sub
        Try
            tabPage.setLastActionLabelText(t, col)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Errors from the tab are ignored so a refresh problem cannot fail a placement or a cancel.
    ''' </summary>
    Private Sub requestBetsRefresh()
        If IsNothing(tabPage) Then Exit Sub
        Try
            tabPage.requestBetsRefresh()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The bets manager's pending row gets the new reference, or goes when the bet failed. The
    ''' grid belongs to the UI thread.
    ''' </summary>
    Private Sub setPendingRow(ByVal row As DataRow, ByVal ref As Long, ByVal placed As Boolean)
        ' With no row or no tab there is nothing to update.
        If IsNothing(row) Or IsNothing(tabPage) Then Exit Sub
        Try
            ' Invoke runs this same method on the UI thread and blocks until it has finished
            ' there.
            If tabPage.InvokeRequired Then
                tabPage.Invoke(New pendingRowDeleg(AddressOf setPendingRow), row, ref, placed)
            ElseIf placed Then
                tabPage.betsManGrid.setPendingBetRef(row, ref)
            Else
                tabPage.betsManGrid.removePendingBet(row)
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
