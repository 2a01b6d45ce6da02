Imports System
Imports System.Collections.Generic
Imports System.Web.HttpUtility
Imports System.Web

Imports Betting_Assistant.Betfair.API_NG.Response
Imports Betting_Assistant.Betfair.API_NG.Enums

Partial Public Class exchAPI

#Region "Definitions"

#End Region

#Region "public methods"
#Region "betdaq"


#Region "Orders helper functions"
    '//active order list is used so that we can run through only those Markets
    '//for which we have active bets. While it also stores
    '//those marketids which are closed but still have active bets, this is not
    '//a problem as the total number of such markets will be finite and quite small,
    '//so will have no significant effect on performance
#End Region
#End Region

    ''' <summary>
    ''' Polls Valrenia for orders changed since the last sequence number and merges them into
    ''' valreniaOrders. It then rebuilds activeMarketIds, raises valreniaOrdersUpdated and schedules
    ''' its own next run. Every exit except the empty-token one reschedules the timer.
    ''' </summary>
    Private Shared Sub refreshValreniaBets()
        Try
            ' Without a session token the sub leaves before the timer is recreated, so polling
            ' stops until betsRefreshTimer is started again.
            If exchSessionToken = "" Then
                Exit Sub
            End If
            Dim Updated As Boolean = False
            ' getCurrentBetsBetdaq and getCurrentBetsValrenia take the same lock, so a reader
            ' never walks the order cache while it is being merged or rebuilt.
            SyncLock betsRefreshSync
                Dim requestWatch As Stopwatch = New Stopwatch()
                Dim valreniaListOrdersReq As New valrenia.ListOrdersChangedSinceRequest
                Dim valreniaListOrdersResp As valrenia.ListOrdersChangedSinceResponse
                Dim startTime As DateTime = Now
                valreniaExchSecure.Timeout = My.Settings.betsTimeout
                reqCounter.getRequestDelay(RequestCounter.requestType.getCurrentBets, 0, "")
                requestWatch.Reset()
                requestWatch.Start()
                Try
                    betsRequestCount += 1
                    valreniaListOrdersReq.SequenceNumber = valreniaOrdersSeqNr
                    ' This is stamped before the call, so it moves forward even when the call
                    ' fails. The wait methods need both this and the success stamp to pass their
                    ' start time.
                    lastListOrdersCallTime = Now
                    valreniaListOrdersResp = valreniaExchSecure.ListOrdersChangedSince(valreniaListOrdersReq)
                Catch ex As Exception
                    ' Any failure of the call is rethrown with this exact text. The catch blocks
                    ' of getCurrentBetsBetdaq and getCurrentBetsValrenia compare ex.Message with
                    ' the same text to pick "TIMEOUT" over "ERROR", so the two must stay
                    ' identical.
                    Throw New Exception("listOdersChangedSince timeout")
                Finally
                    ' Runs in Finally so the response counter is updated for failed calls as well
                    ' as successful ones.
                    SyncLock respCounter
                        respCounter.updateExcessCount(Now)
                    End SyncLock
                End Try
                requestWatch.Stop()
                ' A blacklisted status is only logged here. It is not "Success", so the Else
                ' branch below logs it again and the cache is left unchanged.
                If valreniaListOrdersResp.ReturnStatus.Description = "PunterIsBlacklisted" Then
                    logDiagnostic(Nothing, "Blacklisted: listOrdersChangedSince", Nothing)
                End If
                betsRefreshResponseTime = requestWatch.ElapsedMilliseconds
                ' The response time is recorded for every completed call, whatever its
                ' ReturnStatus.
                betsResponseTimes.addResponseTime(startTime, betsRefreshResponseTime, My.Settings.betsTimeout, ResponseTimesData.reqType.bets, -1, -1, Date.MinValue, Date.MinValue, -1, "", 0)

                If valreniaListOrdersResp.ReturnStatus.Description = "Success" Then
                    Updated = True
                    If Not IsNothing(valreniaListOrdersResp.Orders) Then
                        Dim ord As valrenia.Order
                        For Each ord In valreniaListOrdersResp.Orders
                            ' Hashtable.Add throws on a duplicate key, so any cached copy of the
                            ' order is removed first and the newer one replaces it.
                            If valreniaOrders.ContainsKey(ord.Id.ToString) Then valreniaOrders.Remove(ord.Id.ToString)
                            valreniaOrders.Add(ord.Id.ToString, ord)
                            ' The sequence number moves to the highest value in the batch, not the
                            ' last one, so out-of-order results cannot make it go backwards.
                            If ord.SequenceNumber > valreniaOrdersSeqNr Then valreniaOrdersSeqNr = ord.SequenceNumber
                        Next
                    End If
                    ' Rebuilt from the whole cache on every success. This code only adds or
                    ' replaces orders and never removes them, so markets of older orders are
                    ' listed while those orders keep status 1 or 2.
                    activeMarketIds.Clear()
                    Dim DictEntry As System.Collections.DictionaryEntry
                    Dim O As valrenia.Order
                    For Each DictEntry In valreniaOrders
                        O = DictEntry.Value
                        If (O.Status = 1 Or O.Status = 2) = True Then
                            If Not activeMarketIds.Contains(O.MarketId) Then
                                activeMarketIds.Add(O.MarketId)
                            End If
                        End If
                    Next
                    If My.Settings.autoAdjustPerformance Then
                        ' On every 100th bets request the timeout shrinks by 10%, truncated, and
                        ' does not go below minBetsTimeout. For example 5000 becomes 4500, and
                        ' 1111 becomes 999.
                        If betsRequestCount Mod 100 = 0 Then
                            My.Settings.betsTimeout = Int(My.Settings.betsTimeout * 0.9)
                            If My.Settings.betsTimeout < My.Settings.minBetsTimeout Then My.Settings.betsTimeout = My.Settings.minBetsTimeout
                        End If
                    End If
                Else
                    logDiagnostic(Nothing, "listOrdersChanged since ReturnStatus = " & valreniaListOrdersResp.ReturnStatus.Description, Nothing)
                End If
            End SyncLock
            ' Raised after the lock is released, so handlers run without holding betsRefreshSync.
            If Updated Then
                RaiseEvent valreniaOrdersUpdated()
                ' Stamped after the handlers have returned, so a caller leaving a wait method sees
                ' a cache the handlers have already processed.
                lastListOrdersSuccessTime = Now
            End If

        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
            failedBetsRequestCount += 1
            If My.Settings.autoAdjustPerformance Then
                ' Each failure lengthens the timeout by 50 ms, capped at 20000 ms. For example
                ' 19980 becomes 20000, not 20030.
                My.Settings.betsTimeout += 50
                If My.Settings.betsTimeout > 20000 Then My.Settings.betsTimeout = 20000
            End If
            If verboseDiagnostic Then logDiagnostic(Nothing, "listOrdersChanged since io error: " & ex.ToString, Nothing)
        End Try
        ' The timer is one-shot (period -1) and is recreated only after the run finishes, so two
        ' refreshes never overlap. The delay is at least 250 ms, and a lower fastestRefreshRate is
        ' raised to 250 for good.
        betsRefreshTimer.Dispose()
        If fastestRefreshRate < 250 Then fastestRefreshRate = 250
        betsRefreshTimer = New System.Threading.Timer(AddressOf betsRefreshTimerElapsed, Nothing, fastestRefreshRate, -1)
    End Sub

    ''' <summary>
    ''' Blocks in 10 ms sleeps until a refresh both starts and succeeds after this call. It reads
    ''' the same timestamps as waitForNextValreniaListOrders and has no time limit: if no later
    ''' refresh succeeds, it does not return.
    ''' </summary>
    Public Sub waitForNextBetdaqListOrders()
        Dim callTime As DateTime = Now
        Do
            If (lastListOrdersSuccessTime.Ticks < callTime.Ticks) Or (lastListOrdersCallTime.Ticks < callTime.Ticks) Then
                Threading.Thread.Sleep(10)
            End If
        Loop Until (lastListOrdersSuccessTime.Ticks >= callTime.Ticks) And (lastListOrdersCallTime.Ticks >= callTime.Ticks)
    End Sub
    Public Sub waitForNextValreniaListOrders()
        Dim callTime As DateTime = Now
        Do
            If (lastListOrdersSuccessTime.Ticks < callTime.Ticks) Or (lastListOrdersCallTime.Ticks < callTime.Ticks) Then
                Threading.Thread.Sleep(10)
            End If
        Loop Until (lastListOrdersSuccessTime.Ticks >= callTime.Ticks) And (lastListOrdersCallTime.Ticks >= callTime.Ticks)
    End Sub


    ''' <summary>
    ''' Builds MUBets only from the cached betdaqOrders and makes no request itself. Only marketId
    ''' filters the orders. The comparison with 0 converts marketId to a number, so it must be
    ''' numeric text, and "0" selects every order.
    ''' </summary>
    Private Function getCurrentBetsBetdaq(ByVal marketId As String, ByVal betIds() As Long, ByVal ausMarket As Boolean, ByVal tb As betfairTabPage, ByVal timeout As Integer, ByRef resultCode As String) As MUBet()
        'returns all current bets if marketId not specified, marketId can be the Betdaq MarketId or
        'the Betfair MarketId as long as tb (the betfairTabPage) is specified (if not specified, 
        'bets requested for market not
        'displayed in a tab will not be returned), similarly if betIds are supplied then orders requested for those bets
        'are returned and marketId not required; marketId can also be supplied as an integer e.g. "1" corresponding to 
        'the events.id value in a WC (auss) race-type where there are multiple markets 
        'returns a Mubet array, if cancel request rejected or excption thrown will return nothing and set resultCode accordingly

        Try
            SyncLock betsRefreshSync
                Dim mubets() As MUBet = Nothing
                Dim ind As Integer

                Dim startTime As DateTime = Now

                Dim O As betdaq.Order
                Dim DictEntry As System.Collections.DictionaryEntry
                ind = -1
                For Each DictEntry In betdaqOrders
                    O = DictEntry.Value
                    If O.MarketId.ToString = marketId Or marketId = 0 Then
                        ind += 1
                        ' The array grows one slot per bet, so mubets stays Nothing when no order
                        ' matches.
                        ReDim Preserve mubets(ind)
                        mubets(ind) = New MUBet
                        mubets(ind).isInPlay = O.IsCurrentlyInRunning
                        mubets(ind).betCategoryType = BetCategoryTypeEnum.NONE
                        mubets(ind).betId = O.Id
                        ' Persistence: a pre-race order that cancels at in-running, or an
                        ' in-running order that cancels on selection reset, gets NONE. Otherwise
                        ' it gets IP. Category is always E.
                        If O.IsCurrentlyInRunning = False Then
                            If O.CancelOnInRunning = True Then
                                mubets(ind).betPersistenceType = BetPersistenceTypeEnum.NONE
                                mubets(ind).betCategoryType = BetCategoryTypeEnum.E
                            Else
                                mubets(ind).betPersistenceType = BetPersistenceTypeEnum.IP
                                mubets(ind).betCategoryType = BetCategoryTypeEnum.E
                            End If
                        Else
                            If O.CancelIfSelectionReset = True Then
                                mubets(ind).betPersistenceType = BetPersistenceTypeEnum.NONE
                                mubets(ind).betCategoryType = BetCategoryTypeEnum.E
                            Else
                                mubets(ind).betPersistenceType = BetPersistenceTypeEnum.IP
                                mubets(ind).betCategoryType = BetCategoryTypeEnum.E
                            End If
                        End If
                        ' Fill type 5 overrides the persistence set above with SP.
                        If O.OrderFillType = 5 Then
                            mubets(ind).betPersistenceType = BetPersistenceTypeEnum.SP
                            mubets(ind).betCategoryType = BetCategoryTypeEnum.E
                        End If
                        '//status of returned order:
                        'Active = 1,
                        'Cancelled = 2,
                        'Matched = 3,
                        'Fully_Matched = 4,
                        'Voided = 5
                        '//need to map these to Mubet enums 
                        Select Case O.Status
                            Case 1 ' 1 = order active
                                mubets(ind).betStatus = BetStatusEnum.U
                                mubets(ind).price = O.RequestedPrice
                                mubets(ind).size = O.UnmatchedStake
                            Case 2 ' 2 = order cancelled and remaining unmatched stake refunded to account
                                mubets(ind).betStatus = BetStatusEnum.M
                                mubets(ind).matchedDate = O.IssuedAt
                                mubets(ind).price = O.MatchedPrice
                                mubets(ind).size = O.MatchedStake
                            Case 3 ' 3 = all of the order has been matched
                                mubets(ind).betStatus = BetStatusEnum.C
                            Case 4 ' 4 = some of the order has been matched; unmatched stake cancelled and refunded to account
                                mubets(ind).betStatus = BetStatusEnum.S
                            Case 5 ' order voided and refunded
                                mubets(ind).betStatus = BetStatusEnum.V
                            Case 6 ' order cancelled
                                mubets(ind).betStatus = BetStatusEnum.C
                        End Select
                        Select Case O.Polarity
                            Case 1
                                mubets(ind).betType = BetTypeEnum.B
                            Case 2
                                mubets(ind).betType = BetTypeEnum.L
                        End Select
                        mubets(ind).bspLiability = 0
                        mubets(ind).handicap = 0
                        mubets(ind).marketId = O.MarketId
                        mubets(ind).placedDate = O.IssuedAt
                        mubets(ind).selectionId = O.SelectionId
                        mubets(ind).transactionId = 0 'not relevant for Betdaq or Valrenia
                        'betdaq has 1 Order for both the matched and unmatched portions of a Bet, so need to split
                        'these generating 2 mubets if there is any matched portion
                        If (O.Status = 1 Or O.Status = 3) And O.MatchedStake > 0 Then
                            ind += 1
                            ReDim Preserve mubets(ind)
                            mubets(ind) = New MUBet
                            mubets(ind).betCategoryType = mubets(ind - 1).betCategoryType
                            mubets(ind).betId = O.Id
                            mubets(ind).betPersistenceType = mubets(ind - 1).betPersistenceType
                            mubets(ind).betStatus = BetStatusEnum.M
                            mubets(ind).matchedDate = O.IssuedAt
                            mubets(ind).price = O.MatchedPrice
                            mubets(ind).size = O.MatchedStake
                            mubets(ind).betType = mubets(ind - 1).betType
                            mubets(ind).bspLiability = 0
                            mubets(ind).handicap = 0
                            mubets(ind).marketId = O.MarketId
                            mubets(ind).placedDate = O.IssuedAt
                            mubets(ind).selectionId = O.SelectionId
                            mubets(ind).transactionId = 0 'not relevant for Betdaq or Valrenia
                        End If
                    End If
                Next
                ' An empty result is returned as Nothing with "NO_RESULTS", not as an empty array.
                If IsNothing(mubets) Then
                    resultCode = "NO_RESULTS"
                Else
                    resultCode = "OK"
                End If
                getCurrentBetsBetdaq = mubets
            End SyncLock
        Catch ex As Exception
            If ex.Message <> "listOdersChangedSince timeout" Then
                resultCode = "ERROR"
            Else
                resultCode = "TIMEOUT"
            End If
            getCurrentBetsBetdaq = Nothing
        End Try
        Exit Function
    End Function
    ''' <summary>
    ''' Same mapping as getCurrentBetsBetdaq, but reads valreniaOrders, the cache
    ''' refreshValreniaBets keeps. It has the same marketId rules, and a matched portion is split
    ''' out the same way.
    ''' </summary>
    Private Function getCurrentBetsValrenia(ByVal marketId As String, ByVal betIds() As Long, ByVal ausMarket As Boolean, ByVal tb As betfairTabPage, ByVal timeout As Integer, ByRef resultCode As String) As MUBet()
        'returns all current bets if marketId not specified, marketId can be the Valrenia MarketId or
        'the Betfair MarketId as long as tb (the betfairTabPage) is specified (if not specified, 
        'bets requested for market not
        'displayed in a tab will not be returned), similarly if betIds are supplied then orders requested for those bets
        'are returned and marketId not required; marketId can also be supplied as an integer e.g. "1" corresponding to 
        'the events.id value in a WC (auss) race-type where there are multiple markets 
        'returns a Mubet array, if cancel request rejected or excption thrown will return nothing and set resultCode accordingly

        Try
            SyncLock betsRefreshSync
                Dim mubets() As MUBet = Nothing
                Dim ind As Integer

                Dim startTime As DateTime = Now

                Dim O As valrenia.Order
                Dim DictEntry As System.Collections.DictionaryEntry
                ind = -1
                For Each DictEntry In valreniaOrders
                    O = DictEntry.Value
                    If O.MarketId.ToString = marketId Or marketId = 0 Then
                        ind += 1
                        ReDim Preserve mubets(ind)
                        mubets(ind) = New MUBet
                        mubets(ind).isInPlay = O.IsCurrentlyInRunning
                        mubets(ind).betCategoryType = BetCategoryTypeEnum.NONE
                        mubets(ind).betId = O.Id
                        If O.IsCurrentlyInRunning = False Then
                            If O.CancelOnInRunning = True Then
                                mubets(ind).betPersistenceType = BetPersistenceTypeEnum.NONE
                                mubets(ind).betCategoryType = BetCategoryTypeEnum.E
                            Else
                                mubets(ind).betPersistenceType = BetPersistenceTypeEnum.IP
                                mubets(ind).betCategoryType = BetCategoryTypeEnum.E
                            End If
                        Else
                            If O.CancelIfSelectionReset = True Then
                                mubets(ind).betPersistenceType = BetPersistenceTypeEnum.NONE
                                mubets(ind).betCategoryType = BetCategoryTypeEnum.E
                            Else
                                mubets(ind).betPersistenceType = BetPersistenceTypeEnum.IP
                                mubets(ind).betCategoryType = BetCategoryTypeEnum.E
                            End If
                        End If
                        If O.OrderFillType = 5 Then
                            mubets(ind).betPersistenceType = BetPersistenceTypeEnum.SP
                            mubets(ind).betCategoryType = BetCategoryTypeEnum.E
                        End If
                        '//status of returned order:
                        'Active = 1,
                        'Cancelled = 2,
                        'Matched = 3,
                        'Fully_Matched = 4
                        'Voided = 5
                        '//need to map these to Mubet enums 
                        Select Case O.Status
                            Case 1 ' 1 = order active
                                mubets(ind).betStatus = BetStatusEnum.U
                                mubets(ind).price = O.RequestedPrice
                                mubets(ind).size = O.UnmatchedStake
                            Case 2 ' 2 = order cancelled and remaining unmatched stake refunded to account
                                mubets(ind).betStatus = BetStatusEnum.M
                                mubets(ind).matchedDate = O.IssuedAt
                                mubets(ind).price = O.MatchedPrice
                                mubets(ind).size = O.MatchedStake
                            Case 3 ' 3 = all of the order has been matched
                                mubets(ind).betStatus = BetStatusEnum.C
                            Case 4 ' 4 = some of the order has been matched; unmatched stake cancelled and refunded to account
                                mubets(ind).betStatus = BetStatusEnum.S
                            Case 5 ' order voided and refunded
                                mubets(ind).betStatus = BetStatusEnum.V
                            Case 6 ' order cancelled
                                mubets(ind).betStatus = BetStatusEnum.C

                        End Select
                        Select Case O.Polarity
                            Case 1
                                mubets(ind).betType = BetTypeEnum.B
                            Case 2
                                mubets(ind).betType = BetTypeEnum.L
                        End Select
                        mubets(ind).bspLiability = 0
                        mubets(ind).handicap = 0
                        mubets(ind).marketId = O.MarketId
                        mubets(ind).placedDate = O.IssuedAt
                        mubets(ind).selectionId = O.SelectionId
                        mubets(ind).transactionId = 0 'not relevant for Betdaq or Valrenia
                        'betdaq has 1 Order for both the matched and unmatched portions of a Bet, so need to split
                        'these generating 2 mubets if there is any matched portion
                        If (O.Status = 1 Or O.Status = 3) And O.MatchedStake > 0 Then
                            ind += 1
                            ReDim Preserve mubets(ind)
                            mubets(ind) = New MUBet
                            mubets(ind).betCategoryType = mubets(ind - 1).betCategoryType
                            mubets(ind).betId = O.Id
                            mubets(ind).betPersistenceType = mubets(ind - 1).betPersistenceType
                            mubets(ind).betStatus = BetStatusEnum.M
                            mubets(ind).matchedDate = O.IssuedAt
                            mubets(ind).price = O.MatchedPrice
                            mubets(ind).size = O.MatchedStake
                            mubets(ind).betType = mubets(ind - 1).betType
                            mubets(ind).bspLiability = 0
                            mubets(ind).handicap = 0
                            mubets(ind).marketId = O.MarketId
                            mubets(ind).placedDate = O.IssuedAt
                            mubets(ind).selectionId = O.SelectionId
                            mubets(ind).transactionId = 0 'not relevant for Betdaq or Valrenia
                        End If
                    End If
                Next
                If IsNothing(mubets) Then
                    resultCode = "NO_RESULTS"
                Else
                    resultCode = "OK"
                End If
                getCurrentBetsValrenia = mubets
            End SyncLock
        Catch ex As Exception
            If ex.Message <> "listOdersChangedSince timeout" Then
                resultCode = "ERROR"
            Else
                resultCode = "TIMEOUT"
            End If
            getCurrentBetsValrenia = Nothing
        End Try
        Exit Function
    End Function


    ''' <summary>
    ''' The Select uses compileExchange, which is 2, so this always returns getAccountFundsBetdaq(). ausWallet
    ''' and logResponse only affect the Betfair branch.
    ''' </summary>
    Public Function getAccountFunds(ByVal ausWallet As Boolean, Optional ByVal logResponse As Boolean = False) As GetAccountFundsResp
        'amendments to wallet balances occur instantaneously for Betfair, so out-of-step with
        'exposure taken from listClearedOrders and listCurrentOrders - this makes the 
        'notional balance figure calculated as exposure (returned here) and liability (summed
        'from current open positions, that cannot be matched on exchange against other unmatched bets) 
        'a more useful figure for setting stakes.
        'With Betdaq and Valrenia, amendments to balances are only every update at help centre processing times,
        'so the balance - liability figure is more useful in determining stake size

        Select Case compileExchange ' 1 = Betfair, 2 = Betdaq, 3 = Valrenia
            Case 1
                Return getAccountFundsBetfair(ausWallet, logResponse, 30000)
            Case 2
                Return getAccountFundsBetdaq()
            Case 3
                Return getAccountFundsValrenia()
            Case Else
                Return Nothing
        End Select

    End Function

    Public Function getAccountFundsBetfair(ByVal ausWallet As Boolean, ByVal logResponse As Boolean, Optional ByVal timeout As Integer = 30000) As GetAccountFundsResp
        getAccountFundsBetfair = New GetAccountFundsResp
        Dim response As String = ""
        Try
            Dim jsonResponse As String
            Dim funds As Object
            Dim requestJson As String
            Dim params As String

            ' The wallet choice sets both the wallet name in the body and the endpoint: the api-au
            ' host for AUSTRALIAN, the api host for UK.
            If ausWallet = True Then
                params = """" & "AUSTRALIAN" & """"
            Else
                params = """" & "UK" & """"
            End If
            requestJson = "{""wallet"":" & params & "}"
            If ausWallet = False Then
                jsonResponse = doPostData("https://api.betfair.com/exchange/account/rest/v1.0/getAccountFunds/", requestJson, timeout, True, False, Nothing, "")
            Else
                jsonResponse = doPostData("https://api-au.betfair.com/exchange/account/rest/v1.0/getAccountFunds/", requestJson, timeout, True, False, Nothing, "")
            End If
            response = jsonResponse
            If logResponse Then
                logDiagnostic(Nothing, "getAccountFunds json response: " & jsonResponse, Nothing)
            End If
            funds = JSON.JSON.JsonDecode(jsonResponse)


            getAccountFundsBetfair.errorCode = GetAccountFundsErrorEnum.OK
            ' Both availBalance and balance are taken from availableToBetBalance. Betfair gives no
            ' separate credit limit or withdraw balance, so those are 0.
            getAccountFundsBetfair.availBalance = funds("availableToBetBalance")
            getAccountFundsBetfair.balance = funds("availableToBetBalance")
            getAccountFundsBetfair.commissionRetain = funds("retainedCommission")
            getAccountFundsBetfair.creditLimit = 0
            getAccountFundsBetfair.currentBetfairPoints = funds("pointsBalance")
            getAccountFundsBetfair.expoLimit = funds("exposureLimit")
            getAccountFundsBetfair.exposure = funds("exposure")
            getAccountFundsBetfair.nextDiscount = funds("discountRate")
            getAccountFundsBetfair.withdrawBalance = 0
        Catch ex As Exception
            getAccountFundsBetfair.errorCode = GetAccountFundsErrorEnum.API_ERROR
        End Try
        ' The raw response is logged whenever availBalance is 0. That covers a genuine zero
        ' balance and any failure before the balance was set, in which case response may still be
        ' empty.
        If getAccountFundsBetfair.availBalance = 0 Then
            logDiagnostic(Nothing, response, Nothing)
        End If
    End Function

    Public Function listRaceDetailsBetfair(ByVal marketId As String) As String
        listRaceDetailsBetfair = ""
        Try
            Dim jsonParams As String
            Dim response As Collections.Hashtable
            ' Race ids are keyed by the market id with a "1." prefix. A missing key gives Nothing,
            ' which VB compares equal to "", so it gives MISSING_RACEID.
            Dim raceId As String = betfairRaceIds.Item("1." & marketId)
            If raceId <> "" Then
                jsonParams = "{""jsonrpc"": ""2.0"", ""method"": ""ScoresAPING/v1.0/listRaceDetails"", ""params"": {""raceIds"":[""" & raceId & """]}, ""id"": 1}"
                response = JSON.JSON.JsonDecode(doPostData(apiScoresURL, jsonParams, 5000, True, False, Nothing, ""))
                ' Only the first result is read. With a race status the text is the status plus
                ' the update time, e.g. "<status> (14:05:09)". Without one the responseCode is
                ' returned. Any failure gives "ERROR".
                If Not IsNothing(response("result")(0)("raceStatus")) Then
                    Dim updateTime As Date = response("result")(0)("lastUpdated")
                    listRaceDetailsBetfair = response("result")(0)("raceStatus") & " (" & Format(updateTime, "HH:mm:ss") & ")"
                Else
                    listRaceDetailsBetfair = response("result")(0)("responseCode")
                End If
            Else
                listRaceDetailsBetfair = "MISSING_RACEID"
            End If
        Catch ex As Exception
            listRaceDetailsBetfair = "ERROR"
        End Try


    End Function
    ''' <summary>
    ''' Returns currency code to rate. Any failure is swallowed, so the table can be empty or
    ''' partial. Add throws on a repeated code, which ends the loop with the rates read so far.
    ''' </summary>
    Public Function listCurrencyRatesBetfair(ByVal fromCurrency As String) As Collections.Hashtable
        listCurrencyRatesBetfair = New Collections.Hashtable
        Try
            Dim jsonParams As String
            Dim response As Collections.ArrayList
            jsonParams = "{""fromCurrency"":""" & fromCurrency & """}"
            response = JSON.JSON.JsonDecode(doPostData("https://api.betfair.com/exchange/account/rest/v1.0/listCurrencyRates/", jsonParams, 30000, True, False, Nothing, ""))
            Dim i As Integer
            For i = 0 To response.Count - 1
                listCurrencyRatesBetfair.Add(response(i)("currencyCode"), response(i)("rate"))
            Next
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' A failed GetAccountBalances call leaves the response Nothing, so no field is filled and
    ''' errorCode is set to API_ERROR, as it is if something else in the block throws.
    ''' </summary>
    Public Function getAccountFundsBetdaq() As GetAccountFundsResp
        getAccountFundsBetdaq = New GetAccountFundsResp
        Try
            Dim betdaqGetAccBalsReq As betdaq.GetAccountBalancesRequest = New betdaq.GetAccountBalancesRequest
            Dim betdaqGetAccBalsResp As betdaq.GetAccountBalancesResponse
            betdaqExchSecure.Timeout = 30000
            ' This passes the throttle limit from settings, while the bets poll passes 0.
            reqCounter.getRequestDelay(RequestCounter.requestType.getAccountBalances, My.Settings.throttleLimit, "")
            Try
                betdaqGetAccBalsResp = betdaqExchSecure.GetAccountBalances(betdaqGetAccBalsReq)
            Catch ex As Exception
                betdaqGetAccBalsResp = Nothing
                getAccountFundsBetdaq.errorCode = GetAccountFundsErrorEnum.API_ERROR
            End Try
            ' Updated whether or not the call succeeded.
            SyncLock respCounter
                respCounter.updateExcessCount(Now)
            End SyncLock
            If Not IsNothing(betdaqGetAccBalsResp) Then
                getAccountFundsBetdaq.errorCode = GetAccountFundsErrorEnum.OK
                getAccountFundsBetdaq.availBalance = betdaqGetAccBalsResp.AvailableFunds
                getAccountFundsBetdaq.balance = betdaqGetAccBalsResp.Balance
                getAccountFundsBetdaq.commissionRetain = 0
                getAccountFundsBetdaq.creditLimit = betdaqGetAccBalsResp.Credit
                getAccountFundsBetdaq.currentBetfairPoints = 0
                getAccountFundsBetdaq.expoLimit = 0
                getAccountFundsBetdaq.exposure = CDec(betdaqGetAccBalsResp.Exposure)
                getAccountFundsBetdaq.holidaysAvailable = 0
                getAccountFundsBetdaq.nextDiscount = 0
                getAccountFundsBetdaq.withdrawBalance = 0
            End If
        Catch ex As Exception
            getAccountFundsBetdaq.errorCode = GetAccountFundsErrorEnum.API_ERROR
        End Try
    End Function


#End Region

End Class
