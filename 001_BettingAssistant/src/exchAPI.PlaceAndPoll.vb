Imports System.Collections.Generic
Imports System.Threading

Partial Public Class exchAPI

#Region "Place orders"

    ''' <summary>
    ''' Places the orders on Betdaq with PlaceOrdersNoReceipt, in slices of at most ten. Each
    ''' order handle is the bet id; the bets come into betdaqOrders through the next
    ''' ListOrdersChangedSince poll, so each one is kept as a pending order (pendingId) until
    ''' RefreshBets has seen it.
    ''' </summary>
    Private Function placeOrdersBetdaq(marketId As String, ausMarket As Boolean, orders() As PlaceExchBets, timeOut As Integer, tb As betfairTabPage, pendingId As Long) As PlaceBetsResp
        ' Only the proxy differs from placeOrdersValrenia below: both hand their arguments to
        ' placeOrdersSoap, so any change to how orders are built, sliced or reported belongs
        ' there.
        Return placeOrdersSoap(betdaqExchSecure, marketId, orders, timeOut, tb, pendingId)
    End Function

    ''' <summary>
    ''' The twin of placeOrdersBetdaq, passing valreniaExchSecure to the same shared path.
    ''' </summary>
    Private Function placeOrdersValrenia(marketId As String, ausMarket As Boolean, orders() As PlaceExchBets, timeOut As Integer, tb As betfairTabPage, pendingId As Long) As PlaceBetsResp
        Return placeOrdersSoap(valreniaExchSecure, marketId, orders, timeOut, tb, pendingId)
    End Function

    ''' <summary>
    ''' Builds one SimpleOrderRequest per order and sends them in slices of ten. It collects the
    ''' returned handles into orderIds by position, then turns them into a PlaceBetsResp. Pending
    ''' refs are added only when every slice succeeds; on any other outcome the entries under
    ''' pendingId are removed.
    ''' </summary>
    Private Function placeOrdersSoap(secure As betdaq.SecureService, marketId As String, orders() As PlaceExchBets, timeOut As Integer, tb As betfairTabPage, pendingId As Long) As PlaceBetsResp
        Dim placeBetsResp As New PlaceBetsResp
        Dim req As New betdaq.PlaceOrdersNoReceiptRequest
        Dim status As String = ""
        ' One slot per order, matched to orders by index; a slot left at 0 means no handle came
        ' back, and that bet is later reported as not successful. An empty orders array gives an
        ' empty orderIds, no call is made, status stays "" and the result is API_ERROR with an
        ' empty betResults.
        Dim orderIds(orders.Length - 1) As Long
        ' Without a tab page inPlay is False, so orders with the default persistence get
        ' CancelOnInRunning = True.
        Dim inPlay As Boolean = Not IsNothing(tb) AndAlso tb.marketInPlay
        Try
            req.WantAllOrNothingBehaviour = False
            ' req only holds the full list of built orders and is never sent itself; the slices
            ' below copy from it.
            req.Orders = New betdaq.SimpleOrderRequest(orders.Length - 1) {}
            For i As Integer = 0 To orders.Length - 1
                Dim o As New betdaq.SimpleOrderRequest
                o.SelectionId = orders(i).selectionId
                ' A missing size is sent as a stake of 0, since GetValueOrDefault returns 0 for an
                ' empty Nullable.
                o.Stake = CDec(orders(i).size.GetValueOrDefault)
                o.Price = CDec(orders(i).price)
                ' Polarity 1 is a back (for) order, 2 a lay (against) order.
                If orders(i).betType = BetTypeEnum.B Then o.Polarity = 1 Else o.Polarity = 2
                ' The same persistence flags as updateOrdersBetdaq sends.
                Select Case orders(i).betPersistenceType
                    Case BetPersistenceTypeEnum.IP
                        o.CancelOnInRunning = False
                        o.CancelIfSelectionReset = False
                    Case BetPersistenceTypeEnum.SP
                        o.CancelOnInRunning = True
                        o.CancelIfSelectionReset = True
                    Case Else
                        ' The default persistence cancels at the in-running switch only when the
                        ' tab page does not already show the market in play.
                        o.CancelOnInRunning = Not inPlay
                        o.CancelIfSelectionReset = True
                End Select
                ' Both expected sequence values are read under selecSeqLock, keyed by market id
                ' and, for reset counts, by the selection id as a string; without an entry the
                ' request field keeps its default.
                SyncLock selecSeqLock
                    If selectionResetCounts.ContainsKey(marketId) AndAlso selectionResetCounts(marketId).ContainsKey(orders(i).selectionId.ToString) Then
                        o.ExpectedSelectionResetCount = selectionResetCounts(marketId)(orders(i).selectionId.ToString)
                    End If
                    If withDrawalSeqNumbers.ContainsKey(marketId) Then
                        o.ExpectedWithdrawalSequenceNumber = withDrawalSeqNumbers(marketId)
                    End If
                End SyncLock
                req.Orders(i) = o
            Next

            ' The stopwatch spans every slice and every retry, so responseTime is the total time
            ' for the whole batch.
            stopWatch.Reset()
            stopWatch.Start()
            secure.Timeout = timeOut
            Dim i0 As Integer = 0
            ' Slice example: with 23 orders, i0 takes 0, 10 and 20 and j takes 9, 19 and 22,
            ' giving slices of 10, 10 and 3 orders.
            Do While i0 <= orders.Length - 1
                Dim j As Integer = Math.Min(i0 + 9, orders.Length - 1)
                Dim slice As New betdaq.PlaceOrdersNoReceiptRequest
                slice.WantAllOrNothingBehaviour = False
                slice.Orders = New betdaq.SimpleOrderRequest(j - i0) {}
                ' Copies j - i0 + 1 entries, so the last slice of the 23-order example copies
                ' indexes 20 to 22.
                Array.Copy(req.Orders, i0, slice.Orders, 0, j - i0 + 1)
                Dim resp As betdaq.PlaceOrdersNoReceiptResponse
                ' As with updates, the call is repeated while the exchange is still busy with an
                ' earlier order request.
                Do
                    resp = secure.PlaceOrdersNoReceipt(slice)
                    ' Waits 100 ms before each repeat; the loop ends as soon as the description is
                    ' anything other than "OrderAPIInProgress", success or failure.
                    If resp.ReturnStatus.Description = "OrderAPIInProgress" Then Threading.Thread.Sleep(100)
                Loop Until resp.ReturnStatus.Description <> "OrderAPIInProgress"
                status = resp.ReturnStatus.Description
                ' The first failing slice ends the loop, so later slices are never sent and their
                ' orderIds stay 0, while handles from earlier slices are kept.
                If status <> "Success" Then Exit Do
                For k As Integer = 0 To j - i0
                    ' Handles are matched by position k within the slice and stored at i0 + k.
                    ' OrderHandles is read first and Orders(k).OrderHandle second; if neither has
                    ' an entry at k, the slot stays 0.
                    If Not IsNothing(resp.OrderHandles) AndAlso k < resp.OrderHandles.Length Then
                        orderIds(i0 + k) = resp.OrderHandles(k)
                    ElseIf Not IsNothing(resp.Orders) AndAlso k < resp.Orders.Length Then
                        orderIds(i0 + k) = resp.Orders(k).OrderHandle
                    End If
                Next
                i0 = j + 1
            Loop
            secure.Timeout = 30000
            stopWatch.Stop()
            responseTime = stopWatch.ElapsedMilliseconds

            ' status holds the last slice's result, and the loop stops at the first failure, so
            ' "Success" here means every slice succeeded.
            If status = "Success" Then
                placeBetsResp.errorCode = PlaceBetsErrorEnum.OK
                placeBetsResp.orderSeq = ""
                ReDim placeBetsResp.betResults(orders.Length - 1)
                ' One timestamp is used for every pending ref of this batch.
                Dim placedDate As Date = Now
                For r As Integer = 0 To orders.Length - 1
                    placeBetsResp.betResults(r) = New PlaceBetsResult
                    placeBetsResp.betResults(r).betId = orderIds(r)
                    ' Even when every slice succeeded, a bet counts as successful only if a handle
                    ' was returned for its position.
                    placeBetsResp.betResults(r).success = orderIds(r) <> 0
                    If orderIds(r) <> 0 Then
                        placeBetsResp.betResults(r).resultCode = PlaceBetsResultEnum.OK
                        ' Each handle is registered under the same pendingId and market, keyed by
                        ' the handle as a string.
                        addPendingOrderBetRef(orderIds(r).ToString, pendingId.ToString, marketId, placedDate)
                    Else
                        placeBetsResp.betResults(r).resultCode = PlaceBetsResultEnum.UNKNOWN_ERROR
                    End If
                Next
            Else
                logDiagnostic(Nothing, "PlaceOrdersNoReceipt ReturnStatus = " & status, Nothing)
                ' The defaults are errorCode OK and CANNOT_ACCEPT_BET; cases change one or both.
                ' For example, "SelectionNotActive" keeps errorCode OK and gives INVALID_SELECTION
                ' to bets without a handle.
                Dim resultCode As PlaceBetsResultEnum = PlaceBetsResultEnum.CANNOT_ACCEPT_BET
                placeBetsResp.errorCode = PlaceBetsErrorEnum.OK
                Select Case status
                    Case "MarketNotActive", "MarketNeitherSuspendedNorActive"
                        placeBetsResp.errorCode = PlaceBetsErrorEnum.EVENT_SUSPENDED
                    Case "MarketDoesNotExist"
                        placeBetsResp.errorCode = PlaceBetsErrorEnum.INVALID_MARKET
                        resultCode = PlaceBetsResultEnum.INVALID_MARKET
                    Case "SelectionDoesNotExist", "SelectionNotActive"
                        resultCode = PlaceBetsResultEnum.INVALID_SELECTION
                    Case "InsufficientPunterFunds", "ExposureLimitExceeded"
                        resultCode = PlaceBetsResultEnum.EXPOSURE_OR_AVAILABLE_BALANCE_EXCEEDED
                    Case "PriceInvalid", "InvalidOdds"
                        resultCode = PlaceBetsResultEnum.INVALID_PRICE
                    Case "StakeLessThanMinimum", "InvalidStake", "StakeInvalid"
                        resultCode = PlaceBetsResultEnum.INVALID_SIZE
                    Case "PunterIsBlacklisted", "PunterIsSuspended", "PunterSuspended"
                        placeBetsResp.errorCode = PlaceBetsErrorEnum.ACCOUNT_SUSPENDED
                        resultCode = PlaceBetsResultEnum.ACCOUNT_SUSPENDED
                    Case Else
                        placeBetsResp.errorCode = PlaceBetsErrorEnum.API_ERROR
                End Select
                ' EVENT_SUSPENDED comes only from the two market-state statuses above.
                If placeBetsResp.errorCode = PlaceBetsErrorEnum.EVENT_SUSPENDED Then
                    ' Callers must allow betResults to be Nothing for a suspended market.
                    placeBetsResp.betResults = Nothing
                Else
                    ReDim placeBetsResp.betResults(orders.Length - 1)
                    For r As Integer = 0 To orders.Length - 1
                        placeBetsResp.betResults(r) = New PlaceBetsResult
                        placeBetsResp.betResults(r).betId = orderIds(r)
                        placeBetsResp.betResults(r).success = orderIds(r) <> 0
                        ' Bets that got a handle from an earlier successful slice keep success
                        ' True and their handle; only slots still at 0 get the mapped result code.
                        If orderIds(r) = 0 Then placeBetsResp.betResults(r).resultCode = resultCode
                    Next
                End If
                removePendingOrders(pendingId)
            End If
        Catch ex As Exception
            ' Any exception, including one raised while building requests, ends as API_ERROR with
            ' betResults left unset, and the pending entries for pendingId are removed as in the
            ' failure branch.
            logDiagnostic(Nothing, "PlaceOrdersNoReceipt error: " & ex.ToString, Nothing)
            placeBetsResp.errorCode = PlaceBetsErrorEnum.API_ERROR
            removePendingOrders(pendingId)
        End Try
        Return placeBetsResp
    End Function

#End Region

#Region "Cancel orders and current bets"

    ''' <summary>
    ''' Cancels the given bets on the exchange in use.
    ''' </summary>
    Public Function cancelOrders(marketId As String, ausMarket As Boolean, orders As CancelBets(), timeOut As Integer) As CancelBetsResp
        ' Any compileExchange value other than 1, 2 or 3 falls through to Return Nothing, so
        ' callers must handle a Nothing response.
        Select Case compileExchange
            Case 1
                Return cancelOrdersBetfair(marketId, ausMarket, orders, timeOut)
            Case 2
                Return cancelOrdersBetdaq(marketId, ausMarket, orders, timeOut)
            Case 3
                Return cancelOrdersValrenia(marketId, ausMarket, orders, timeOut)
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' The current bets of a market (all markets for "0") from the exchange in use. The order
    ''' cache of Betdaq and Valrenia is kept by the bets poll, so settledSelecIds and the two
    ''' stream flags only concern the Betfair branch, which this build does not have.
    ''' </summary>
    Public Function getCurrentBets(ByVal marketId As String, ByVal settledSelecIds As Hashtable, ByVal betIds() As Long, ByVal ausMarket As Boolean, ByVal tb As betfairTabPage, ByVal timeout As Integer, ByRef resultCode As String, ByVal waitForNextRefresh As Boolean, ByVal initialBets As Boolean) As MUBet()
        ' Only values 2 and 3 are handled; any other compileExchange returns Nothing and leaves
        ' resultCode as the caller passed it. With waitForNextRefresh, that exchange's wait helper
        ' is called before the cached bets are read.
        Select Case compileExchange
            Case 2
                If waitForNextRefresh Then waitForNextBetdaqListOrders()
                Return getCurrentBetsBetdaq(marketId, betIds, ausMarket, tb, timeout, resultCode)
            Case 3
                If waitForNextRefresh Then waitForNextValreniaListOrders()
                Return getCurrentBetsValrenia(marketId, betIds, ausMarket, tb, timeout, resultCode)
        End Select
        Return Nothing
    End Function

#End Region

#Region "Bets poll"

    ''' <summary>
    ''' Timer callback of the bets poll, started at login (the state is the bootstrap request and
    ''' is not needed).
    ''' </summary>
    Private Shared Sub betsRefreshTimerElapsed(ByVal state As Object)
        ' For any compileExchange other than 2 or 3 nothing runs. The timer is one-shot and is
        ' only rescheduled at the end of the refresh routines, so the poll then stops.
        Select Case compileExchange
            Case 2
                refreshBetdaqBets()
            Case 3
                refreshValreniaBets()
        End Select
    End Sub

    ''' <summary>
    ''' Polls Betdaq for orders changed since the last sequence number and merges them into
    ''' betdaqOrders, as refreshValreniaBets does for Valrenia. It then rebuilds activeMarketIds,
    ''' raises betdaqOrdersUpdated and schedules its own next run.
    ''' </summary>
    Private Shared Sub refreshBetdaqBets()
        Try
            ' Leaving here skips the rescheduling at the end of the method, so without a session
            ' token the poll stops until the timer is started again.
            If exchSessionToken = "" Then
                Exit Sub
            End If
            Dim Updated As Boolean = False
            ' The whole request and merge run under betsRefreshSync, including the network call,
            ' so two runs never merge into betdaqOrders or move betdaqOrdersSeqNr at the same
            ' time.
            SyncLock betsRefreshSync
                Dim requestWatch As Stopwatch = New Stopwatch()
                Dim betdaqListOrdersReq As New betdaq.ListOrdersChangedSinceRequest
                Dim betdaqListOrdersResp As betdaq.ListOrdersChangedSinceResponse
                Dim startTime As DateTime = Now
                betdaqExchSecure.Timeout = My.Settings.betsTimeout
                reqCounter.getRequestDelay(RequestCounter.requestType.getCurrentBets, 0, "")
                requestWatch.Reset()
                requestWatch.Start()
                Try
                    ' The counter grows before the call, so failed requests also count toward the
                    ' every-100th timeout shrink below.
                    betsRequestCount += 1
                    betdaqListOrdersReq.SequenceNumber = betdaqOrdersSeqNr
                    lastListOrdersCallTime = Now
                    betdaqListOrdersResp = betdaqExchSecure.ListOrdersChangedSince(betdaqListOrdersReq)
                Catch ex As Exception
                    ' Whatever the cause, the failure is rethrown as one generic exception. The
                    ' outer Catch logs it, counts it in failedBetsRequestCount and, with
                    ' autoAdjustPerformance, adds 50 ms to betsTimeout.
                    Throw New Exception("listOdersChangedSince timeout")
                Finally
                    SyncLock respCounter
                        ' Runs whether the call succeeded or failed, so every attempt is counted.
                        respCounter.updateExcessCount(Now)
                    End SyncLock
                End Try
                requestWatch.Stop()
                If betdaqListOrdersResp.ReturnStatus.Description = "PunterIsBlacklisted" Then
                    logDiagnostic(Nothing, "Blacklisted: listOrdersChangedSince", Nothing)
                End If
                betsRefreshResponseTime = requestWatch.ElapsedMilliseconds
                betsResponseTimes.addResponseTime(startTime, betsRefreshResponseTime, My.Settings.betsTimeout, ResponseTimesData.reqType.bets, -1, -1, Date.MinValue, Date.MinValue, -1, "", 0)

                If betdaqListOrdersResp.ReturnStatus.Description = "Success" Then
                    Updated = True
                    If Not IsNothing(betdaqListOrdersResp.Orders) Then
                        For Each ord As betdaq.Order In betdaqListOrdersResp.Orders
                            ' Remove then Add keeps one entry per order id, holding the latest
                            ' state the exchange reported.
                            If betdaqOrders.ContainsKey(ord.Id.ToString) Then betdaqOrders.Remove(ord.Id.ToString)
                            betdaqOrders.Add(ord.Id.ToString, ord)
                            ' Example: if the response holds orders with sequence numbers 41 and
                            ' 45 and the stored number is 40, it becomes 45, and the next poll
                            ' asks for changes after 45.
                            If ord.SequenceNumber > betdaqOrdersSeqNr Then betdaqOrdersSeqNr = ord.SequenceNumber
                        Next
                    End If
                    ' Rebuilt from scratch on each successful poll from every cached order with
                    ' Status 1 or 2; each market id appears once.
                    activeMarketIds.Clear()
                    For Each DictEntry As DictionaryEntry In betdaqOrders
                        Dim O As betdaq.Order = DictEntry.Value
                        If O.Status = 1 Or O.Status = 2 Then
                            If Not activeMarketIds.Contains(O.MarketId) Then activeMarketIds.Add(O.MarketId)
                        End If
                    Next
                    If My.Settings.autoAdjustPerformance Then
                        ' On every 100th request that succeeds, betsTimeout shrinks by 10% and is
                        ' truncated, floored at minBetsTimeout. Example: 1555 becomes Int(1399.5)
                        ' = 1399. Each failure adds 50, capped at 20000.
                        If betsRequestCount Mod 100 = 0 Then
                            My.Settings.betsTimeout = Int(My.Settings.betsTimeout * 0.9)
                            If My.Settings.betsTimeout < My.Settings.minBetsTimeout Then My.Settings.betsTimeout = My.Settings.minBetsTimeout
                        End If
                    End If
                Else
                    logDiagnostic(Nothing, "listOrdersChanged since ReturnStatus = " & betdaqListOrdersResp.ReturnStatus.Description, Nothing)
                End If
            End SyncLock
            ' The event is raised after the SyncLock block, so handlers run without
            ' betsRefreshSync being held.
            If Updated Then
                RaiseEvent betdaqOrdersUpdated()
                lastListOrdersSuccessTime = Now
            End If

        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
            failedBetsRequestCount += 1
            If My.Settings.autoAdjustPerformance Then
                My.Settings.betsTimeout += 50
                If My.Settings.betsTimeout > 20000 Then My.Settings.betsTimeout = 20000
            End If
            If verboseDiagnostic Then logDiagnostic(Nothing, "listOrdersChanged since io error: " & ex.ToString, Nothing)
        End Try
        ' The new timer has period -1, so it fires once; each run schedules exactly one next run
        ' after fastestRefreshRate ms. That value is raised to at least 250 ms, and the raise is
        ' kept.
        If Not IsNothing(betsRefreshTimer) Then betsRefreshTimer.Dispose()
        If fastestRefreshRate < 250 Then fastestRefreshRate = 250
        betsRefreshTimer = New System.Threading.Timer(AddressOf betsRefreshTimerElapsed, Nothing, fastestRefreshRate, -1)
    End Sub

#End Region

#Region "Traded volume"

    ''' <summary>
    ''' Fetches the trades of every selection of the market (ListSelectionTrades) since the last
    ''' trade already counted, and adds them per price into tradedVolumes (myVolumeInfo arrays by
    ''' selection id, as extractTradedVolume keeps them) and averagePrices, and writes them into
    ''' tradedVolumeString for the COM library. A new market starts
    ''' from scratch. Runs on its own thread from getPricesBetdaq, or inline.
    ''' </summary>
    Private Sub getTradedVolumeBetdaq(ByVal marketPrices As Object)
        Try
            ' marketPrices comes in as Object so the method can also be a thread start target.
            Dim mp As betdaq.MarketTypeWithPrices = marketPrices
            If IsNothing(mp.Selections) Then Exit Sub
            ' Switching to another market drops both caches. For the same market, trades keep
            ' accumulating from the last trade id counted.
            If lastTradedVolumeMarketId <> mp.Id Then
                tradedVolumes.Clear()
                averagePrices.Clear()
            End If
            Dim req As New betdaq.ListSelectionTradesRequest
            Dim items As New List(Of betdaq.SelectionTradesRequestItem)
            For Each s As betdaq.SelectionTypeWithPrices In mp.Selections
                Dim item As New betdaq.SelectionTradesRequestItem
                item.selectionId = s.Id
                item.fromTradeId = 0
                Dim known As myVolumeInfo() = tradedVolumes(s.Id.ToString)
                If Not IsNothing(known) Then
                    For Each v As myVolumeInfo In known
                        If v.maxTradeId > item.fromTradeId Then item.fromTradeId = v.maxTradeId
                    Next
                End If
                ' For a selection with nothing counted yet, fromTradeIdSpecified stays False and
                ' no starting trade id is sent.
                item.fromTradeIdSpecified = item.fromTradeId > 0
                items.Add(item)
            Next
            req.selectionRequests = items.ToArray
            req.currency = sessionCurrency
            listSelecTradesReqCounter.getRequestDelay(RequestCounter.requestType.listSelectionTrades, My.Settings.throttleLimit, "")
            Dim resp As betdaq.ListSelectionTradesResponse
            Try
                resp = betdaqExch.ListSelectionTrades(req)
            Finally
                SyncLock respCounter
                    respCounter.updateExcessCount(Now)
                End SyncLock
            End Try
            ' A failed request leaves tradedVolumeString and lastTradedVolumeMarketId unchanged.
            ' If the caches were just cleared for a new market, the next call clears them again
            ' and starts from trade 0.
            If resp.ReturnStatus.Description <> "Success" Then
                logDiagnostic(Nothing, "ListSelectionTrades ReturnStatus = " & resp.ReturnStatus.Description, Nothing)
                Exit Sub
            End If
            If Not IsNothing(resp.SelectionTrades) Then
                For Each st As betdaq.ListSelectionTradesResponseItem In resp.SelectionTrades
                    Dim key As String = st.selectionId.ToString
                    Dim vols As New List(Of myVolumeInfo)
                    If Not IsNothing(tradedVolumes(key)) Then vols.AddRange(CType(tradedVolumes(key), myVolumeInfo()))
                    If Not IsNothing(st.TradeItems) Then
                        For Each tr As betdaq.TradeItemType In st.TradeItems
                            ' Trades are bucketed by exact price equality, and each trade's
                            ' backersStake is rounded to 2 places before it is added.
                            Dim v As myVolumeInfo = vols.Find(Function(x) x.odds = tr.price)
                            If IsNothing(v) Then
                                v = New myVolumeInfo
                                v.selecId = key
                                v.odds = tr.price
                                vols.Add(v)
                            End If
                            v.totalMatchedAmount += Math.Round(tr.backersStake, 2)
                        Next
                    End If
                    ' The next request asks only for trades after the last one counted here.
                    For Each v As myVolumeInfo In vols
                        ' Every price entry of the selection gets the newest trade id, including
                        ' prices with no new trades.
                        If st.maxTradeIdReturned > v.maxTradeId Then v.maxTradeId = st.maxTradeIdReturned
                    Next
                    ' Sorted before storing, so the stored array and tradedVolumeString list
                    ' prices in myVolumeInfo's sort order.
                    vols.Sort()
                    Dim amount As Decimal = 0, amountP As Decimal = 0
                    For Each v As myVolumeInfo In vols
                        amount += v.totalMatchedAmount
                        ' The average is weighted in (odds - 1) terms. Example: 10 matched at 2.0
                        ' and 30 at 3.0 give amount 40 and amountP 10*1 + 30*2 = 70, so
                        ' averagePrices is 70/40 + 1 = 2.75.
                        amountP += (v.odds - 1) * v.totalMatchedAmount
                    Next
                    If vols.Count > 0 Then tradedVolumes(key) = vols.ToArray
                    ' A selection with no matched amount gets an average price of 0.
                    If amount <> 0 Then averagePrices(key) = Math.Round((amountP / amount) + 1, 2) Else averagePrices(key) = 0D
                Next
            End If
            ' The text getAllTradedVolume returns, as the Betfair branch writes it: for each selection
            ' ":id~0~actual SP~BSP back~BSP liability" and "|price~amount" for each price traded.
            Dim vs As New System.Text.StringBuilder
            For Each s As betdaq.SelectionTypeWithPrices In mp.Selections
                ' The three SP fields are always written as 0 in this branch.
                vs.Append(":" & s.Id & "~0~0~0~0")
                If Not IsNothing(tradedVolumes(s.Id.ToString)) Then
                    For Each v As myVolumeInfo In tradedVolumes(s.Id.ToString)
                        ' Numbers are joined with &, which formats them in the current culture.
                        vs.Append("|" & v.odds & "~" & v.totalMatchedAmount)
                    Next
                End If
            Next
            tradedVolumeString = vs.ToString
            addTradedVolHistory(mp.Id)
            lastTradedVolumeMarketId = mp.Id
        Catch ex As Exception
            logDiagnostic(Nothing, "Error getting Betdaq traded volume: " & ex.ToString, Nothing)
        End Try
    End Sub

#End Region

#Region "Twins of the other exchanges' branches"

    ''' <summary>
    ''' One market from the Betfair catalogue (the dispatcher's Betfair branch).
    ''' </summary>
    Private Function getMarketBetfair(ByVal marketId As String, ByVal ausMarket As Boolean, ByVal locale As String, ByVal timeout As Integer) As GetMarketResp
        ' Wraps the list fetch for a single id; Nothing or an empty result gives Nothing, and any
        ' extra entries are ignored.
        Dim resps() As GetMarketResp = getMarketsBetfair(New String() {marketId}, ausMarket, locale, timeout)
        If IsNothing(resps) OrElse resps.Length = 0 Then Return Nothing
        Return resps(0)
    End Function

    ''' <summary>
    ''' Moves Betfair bets to their new prices with replaceOrders. Each bet's replacement gets a
    ''' new bet id, which is reported as newBetId.
    ''' </summary>
    Private Function updateOrdersBetfair(ByVal marketId As String, ByVal ausMarket As Boolean, ByVal orders() As UpdateBets, ByVal timeOut As Integer) As UpdateBetsResp
        Dim currentCI As System.Globalization.CultureInfo = Thread.CurrentThread.CurrentCulture
        ' en-US makes the prices concatenated into the JSON use "." as the decimal separator.
        ' Under a comma culture 2.5 would become "2,5" and break the body. The Finally restores
        ' the thread's own culture.
        Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
        Dim resp As New UpdateBetsResp
        Try
            Dim sURL As String = apiURL
            ' Prefix 1, or 2 for ausMarket, is put before the id: marketId "12345" is sent as
            ' "1.12345", or "2.12345" for the Australian endpoint.
            Dim marketIdPrefix As Byte = 1
            If ausMarket Then
                sURL = apiAusURL
                marketIdPrefix = 2
            End If
            Dim postData As String = "{""marketId"":""" & marketIdPrefix & "." & marketId & """,""instructions"":["
            For n As Integer = 0 To orders.Length - 1
                If n > 0 Then postData &= ","
                ' The bet id is quoted as a string, while the price is a bare number; a missing
                ' newPrice is sent as 0.
                postData &= "{""betId"":""" & orders(n).betId & """,""newPrice"":" & orders(n).newPrice.GetValueOrDefault & "}"
            Next
            postData &= "]}"
            stopWatch.Reset()
            stopWatch.Start()
            Dim result As String = doPostData(sURL & "replaceOrders/", postData, timeOut, True, False, Nothing, "")
            stopWatch.Stop()
            responseTime = stopWatch.ElapsedMilliseconds
            Dim jResp As Object = JSON.JSON.JsonDecode(result)
            ' "PROCESSED_WITH_ERRORS" still gives errorCode OK; success is then decided per
            ' instruction report.
            If jResp("status") = "SUCCESS" Or jResp("status") = "PROCESSED_WITH_ERRORS" Then
                resp.errorCode = UpdateBetsErrorEnum.OK
                ReDim resp.betResults(orders.Length - 1)
                For n As Integer = 0 To orders.Length - 1
                    resp.betResults(n) = New UpdateBetsResult
                    resp.betResults(n).betId = orders(n).betId
                    ' Reports are matched to orders by index n, in the order the instructions were
                    ' written into postData.
                    Dim report As Object = jResp("instructionReports")(n)
                    If report("status").ToString = "SUCCESS" Then
                        resp.betResults(n).success = True
                        resp.betResults(n).resultCode = UpdateBetsResultEnum.OK
                        ' The replacement's id is read from the nested placeInstructionReport and
                        ' returned as newBetId. The original betId is kept in betId.
                        resp.betResults(n).newBetId = CLng(report("placeInstructionReport")("betId"))
                        resp.betResults(n).newPrice = orders(n).newPrice
                        resp.betResults(n).newSize = orders(n).newSize
                    Else
                        resp.betResults(n).success = False
                        ' Any instruction status other than "SUCCESS" is reported as
                        ' BET_TAKEN_OR_LAPSED.
                        resp.betResults(n).resultCode = UpdateBetsResultEnum.BET_TAKEN_OR_LAPSED
                    End If
                Next
            Else
                logDiagnostic(Nothing, "replaceOrders error json:" & result, Nothing)
                resp.errorCode = UpdateBetsErrorEnum.API_ERROR
            End If
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
            resp.errorCode = UpdateBetsErrorEnum.API_ERROR
        Finally
            Thread.CurrentThread.CurrentCulture = currentCI
        End Try
        Return resp
    End Function

    ''' <summary>
    ''' Prices of a Valrenia market from GetPrices, compressed like the Betdaq ones (the Valrenia
    ''' twin of getPricesBetdaq; Valrenia has no price stream and no traded volume here).
    ''' </summary>
    Private Function getPricesValrenia(marketId As Integer, ausMarket As Boolean, includeFullDepth As Boolean, includeTradedVol As Boolean, tb As betfairTabPage,
                                       timeout As Integer, ByRef resultCode As String, ladderDepth As Integer, waitForTradedVolume As Boolean) As String
        Try
            Dim startTime As Date = Now
            Dim getPricesReq As New valrenia.GetPricesRequest
            ' Only one market is requested, and its Integer id is widened to Long.
            getPricesReq.MarketIds = New Long() {CLng(marketId)}
            getPricesReq.NumberAgainstPricesRequired = ladderDepth
            getPricesReq.NumberForPricesRequired = ladderDepth
            If includeFullDepth Then
                ' Full depth overrides ladderDepth with -1 on both sides.
                getPricesReq.NumberAgainstPricesRequired = -1
                getPricesReq.NumberForPricesRequired = -1
            End If
            getPricesReq.ThresholdAmount = 0
            getPricesReq.WantMarketMatchedAmount = True
            ' The request proxy sends an optional value field only when its Specified flag is
            ' True, so each Want flag is paired with its Specified flag.
            getPricesReq.WantMarketMatchedAmountSpecified = True
            getPricesReq.WantSelectionMatchedDetails = True
            getPricesReq.WantSelectionMatchedDetailsSpecified = True
            getPricesReq.WantSelectionsMatchedAmounts = True
            getPricesReq.WantSelectionsMatchedAmountsSpecified = True
            If Not IsNothing(tb) Then
                ' With a tab page, its current market is passed to the throttle; otherwise an
                ' empty key is passed.
                reqCounter.getRequestDelay(RequestCounter.requestType.getMarketPricesCompressed, My.Settings.throttleLimit, tb.currentMarket)
            Else
                reqCounter.getRequestDelay(RequestCounter.requestType.getMarketPricesCompressed, My.Settings.throttleLimit, "")
            End If
            valreniaExch.Timeout = timeout
            stopWatch.Reset()
            stopWatch.Start()
            Dim getPricesResp As valrenia.GetPricesResponse
            Try
                getPricesResp = valreniaExch.GetPrices(getPricesReq)
            Catch ex As Exception
                ' Any failure of the call is rethrown as one generic exception. The outer Catch
                ' turns it into resultCode "API_ERROR" and an empty string, and the Finally always
                ' restores the 30000 ms timeout.
                Throw New Exception("GetPrices timeout")
            Finally
                SyncLock respCounter
                    respCounter.updateExcessCount(Now)
                End SyncLock
                valreniaExch.Timeout = 30000
            End Try
            stopWatch.Stop()
            responseTime = stopWatch.ElapsedMilliseconds
            ' The prices response time is recorded against the caller's timeout, not the restored
            ' 30000.
            pricesResponseTimes.addResponseTime(startTime, CInt(responseTime), timeout, ResponseTimesData.reqType.prices, -1, -1, Date.MinValue, Date.MinValue, -1, "", 0)
            ' Depth compression runs only for full depth or more than 3 levels, and only on the
            ' first market in the response.
            If includeFullDepth Or ladderDepth > 3 Then compressMarketDepthValrenia(getPricesResp.MarketPrices(0), tb)
            Return compressValreniaPrices(getPricesResp, includeTradedVol, tb)
        Catch ex As Exception
            ' Errors give an empty string and set resultCode to "API_ERROR"; on success resultCode
            ' is left unchanged here.
            resultCode = "API_ERROR"
        End Try
        Return ""
    End Function

#End Region

End Class
