' Fetches the current state of a set of bets from the exchange chosen by compileExchange and turns
' each one into a Bet wrapped in a GetBetResp, with results in the same order as the requested
' ids. In getBetsBetfair the ids go out in batches of up to 100. For each batch, getBetsBatch
' queries listCurrentOrders, and listClearedOrders too unless every id came back, then parses the
' JSON into Bet fields. The other two branches wait for the next order listing and then convert
' each id under betsRefreshSync. The getOrderDetail functions map one GetOrderDetails response
' onto a Bet, throttled through reqCounter and counted in respCounter.
Imports System.Threading
Imports System.Globalization
Imports System.Text

Partial Public Class exchAPI

    ''' <summary>
    ''' Builds a Bet for one order id from a GetOrderDetails response. It returns Nothing if the
    ''' call or the mapping throws, and a Bet holding only betId and status C if the returned status
    ''' is not "Success".
    ''' </summary>
    Private Function getOrderDetailBetdaq(ByVal betId As String, ByVal getSelecName As Boolean) As Bet
        Dim orderBet As New Bet
        ' This conversion sits outside the Try, so a non-numeric betId throws to the caller
        ' instead of returning Nothing.
        orderBet.betId = CType(betId, Long)

        Try
            Dim req As New betdaq.GetOrderDetailsRequest
            req.OrderId = CType(betId, Long)
            req.OrderIdSpecified = True

            ' Waits as needed to stay under My.Settings.throttleLimit before the request goes out;
            ' the request is counted under the getMarketPricesCompressed type.
            reqCounter.getRequestDelay(RequestCounter.requestType.getMarketPricesCompressed, My.Settings.throttleLimit, "")

            ' The timeout is in milliseconds, so 10000 is ten seconds. The Finally below sets it
            ' back to 30000 whether the call succeeds or fails.
            betdaqExch.Timeout = 10000    ' set short timeout

            ' stopWatch is a shared field restarted for this call; its elapsed time is not read in
            ' this function.
            stopWatch.Reset()
            stopWatch.Start()

            Dim response As betdaq.GetOrderDetailsResponse

            Try

                response = betdaqExchSecure.GetOrderDetails(req)

            Catch ex As Exception
                ' Any failure of the call, timeout or not, is rethrown under this message. The
                ' outer Catch then returns Nothing, as for any other failure.
                Throw New Exception("GetOrderDetails timeout")

            Finally
                ' respCounter is locked because other code shares it. Being in Finally,
                ' updateExcessCount runs after every attempt, failed or not.
                SyncLock respCounter
                    respCounter.updateExcessCount(Now)
                End SyncLock

                betdaqExch.Timeout = 30000    ' restore normal timeout
            End Try

            ' The mapping depends only on the description text; any status other than "Success"
            ' falls to Case Else.
            Select Case response.ReturnStatus.Description
                Case "Success"


                    orderBet.avgPrice = CType(response.AveragePrice, Double)
                    orderBet.betCategoryType = BetCategoryTypeEnum.NONE
                    ' Both branches set category E. Only persistence differs: cancel-on-in-running
                    ' gives NONE, otherwise IP.
                    If response.CancelOnInRunning Then
                        orderBet.betPersistenceType = BetPersistenceTypeEnum.NONE
                        orderBet.betCategoryType = BetCategoryTypeEnum.E
                    Else
                        orderBet.betPersistenceType = BetPersistenceTypeEnum.IP
                        orderBet.betCategoryType = BetCategoryTypeEnum.E
                    End If

                    Select Case response.OrderStatus      ' http://www.lusis.com/Lists/Archived/footprn_l/1589_0_1_0_C/
                        Case 1              ' unmatched/unsettled
                            ' Matched stake is requested minus unmatched. With requested 10 and
                            ' unmatched 10 the difference is 0, so the status is U and matchedSize
                            ' is 0. With unmatched 4 it is 6, so the status is M, matchedSize is 6
                            ' and requestedSize stays 10.
                            If (response.RequestedStake - response.UnmatchedStake) = 0 Then
                                orderBet.betStatus = BetStatusEnum.U

                                orderBet.price = CType(response.RequestedPrice, Double)
                                orderBet.remainingSize = CType(response.UnmatchedStake, Double)
                                orderBet.matchedSize = 0
                                orderBet.requestedSize = CType(response.RequestedStake, Double)
                            Else
                                orderBet.betStatus = BetStatusEnum.M

                                orderBet.matchedDate = response.IssuedAt
                                orderBet.price = CType(response.RequestedPrice, Double)
                                orderBet.remainingSize = CType(response.UnmatchedStake, Double)
                                orderBet.matchedSize = CType(response.RequestedStake - response.UnmatchedStake, Double)
                                orderBet.requestedSize = CType(response.RequestedStake, Double)
                            End If

                        Case 2              ' partly matched, unsettled
                            ' Here price is the average matched price and requestedSize is only
                            ' the matched part. With requested 10 and unmatched 4, matchedSize and
                            ' requestedSize are 6 and remainingSize is 4.
                            orderBet.betStatus = BetStatusEnum.M

                            orderBet.matchedDate = response.IssuedAt
                            orderBet.price = CType(response.AveragePrice, Double)
                            orderBet.matchedSize = CType(response.RequestedStake - response.UnmatchedStake, Double)
                            orderBet.remainingSize = CType(response.UnmatchedStake, Double)
                            orderBet.requestedSize = CType(response.RequestedStake - response.UnmatchedStake, Double)

                        Case 3              ' cancelled
                            ' A cancelled order with no fill becomes C. One with a fill becomes M
                            ' with remainingSize 0, since its unmatched part no longer stands;
                            ' requested 10 and unmatched 3 give matched and requested size 7.
                            If (response.RequestedStake - response.UnmatchedStake) = 0 Then
                                orderBet.betStatus = BetStatusEnum.C
                            Else
                                orderBet.betStatus = BetStatusEnum.M

                                orderBet.matchedDate = response.IssuedAt
                                orderBet.price = CType(response.AveragePrice, Double)
                                orderBet.matchedSize = CType(response.RequestedStake - response.UnmatchedStake, Double)
                                orderBet.remainingSize = 0
                                orderBet.requestedSize = CType(response.RequestedStake - response.UnmatchedStake, Double)
                            End If

                        Case 4              ' lapsed
                            ' Statuses 4 to 6 set only betStatus, so price and sizes keep their
                            ' Bet defaults. Any status outside 1 to 6 leaves betStatus unset.
                            orderBet.betStatus = BetStatusEnum.S

                        Case 5              ' voided
                            orderBet.betStatus = BetStatusEnum.V

                        Case 6              ' expired (at turn-in-play)
                            orderBet.betStatus = BetStatusEnum.C

                    End Select

                    ' Polarity 1 maps to B and 2 to L; any other value leaves betType at its
                    ' default.
                    Select Case response.Polarity
                        Case 1
                            orderBet.betType = BetTypeEnum.B
                        Case 2
                            orderBet.betType = BetTypeEnum.L
                    End Select
                    ' BSP liability and handicap are fixed at 0 for these orders rather than read
                    ' from the response.
                    orderBet.bspLiability = New Nullable(Of Double)(0)

                    orderBet.handicap = 0
                    ' MarketId and SelectionId are narrowed to Integer. A value outside Integer
                    ' range makes CType throw, which the outer Catch turns into Nothing.
                    orderBet.marketId = CType(response.MarketId, Integer)
                    orderBet.placedDate = response.IssuedAt
                    orderBet.selectionId = CType(response.SelectionId, Integer)
                    ' The name lookup is an extra call and runs only when the caller asks for it
                    ' and the Bet holds no name yet.
                    If getSelecName And orderBet.selectionName = "" Then
                        orderBet.selectionName = getNameBySelecId(orderBet.marketId, orderBet.selectionId, False)
                    End If

                    ' Without settlement information, profitAndLoss is 0 and settledDate keeps its
                    ' default.
                    If Not IsNothing(response.OrderSettlementInformation) Then
                        orderBet.profitAndLoss = CType(response.OrderSettlementInformation.GrossSettlementAmount, Double)
                        orderBet.settledDate = response.OrderSettlementInformation.MarketSettledDate
                    Else
                        orderBet.profitAndLoss = 0
                    End If

                Case Else
                    orderBet.betStatus = BetStatusEnum.C
            End Select

        Catch ex As Exception
            ' Any exception, including the rethrown call failure, discards the partly filled Bet.
            Return Nothing
        End Try

        Return orderBet
    End Function

    ''' <summary>
    ''' Does the same mapping as getOrderDetailBetdaq, step for step, through the valrenia request
    ''' and response types and valreniaExch / valreniaExchSecure.
    ''' </summary>
    Private Function getOrderDetailValrenia(ByVal betId As String, ByVal getSelecName As Boolean) As Bet
        Dim orderBet As New Bet
        ' As in the betdaq version, a non-numeric betId throws here to the caller rather than
        ' giving Nothing.
        orderBet.betId = CType(betId, Long)

        Try
            Dim req As New valrenia.GetOrderDetailsRequest
            req.OrderId = CType(betId, Long)
            req.OrderIdSpecified = True

            reqCounter.getRequestDelay(RequestCounter.requestType.getMarketPricesCompressed, My.Settings.throttleLimit, "")

            valreniaExch.Timeout = 10000    ' set short timeout

            stopWatch.Reset()
            stopWatch.Start()

            Dim response As valrenia.GetOrderDetailsResponse

            Try

                response = valreniaExchSecure.GetOrderDetails(req)

            Catch ex As Exception
                ' Any failure of the call, timeout or not, is rethrown under this message. The
                ' outer Catch then returns Nothing, as for any other failure.
                Throw New Exception("GetOrderDetails timeout")

            Finally
                SyncLock respCounter
                    respCounter.updateExcessCount(Now)
                End SyncLock

                ' The timeout goes back to 30000 ms after every attempt, matching the 10000 ms set
                ' before the call.
                valreniaExch.Timeout = 30000    ' restore normal timeout
            End Try

            Select Case response.ReturnStatus.Description
                Case "Success"


                    orderBet.avgPrice = CType(response.AveragePrice, Double)
                    orderBet.betCategoryType = BetCategoryTypeEnum.NONE
                    If response.CancelOnInRunning Then
                        orderBet.betPersistenceType = BetPersistenceTypeEnum.NONE
                        orderBet.betCategoryType = BetCategoryTypeEnum.E
                    Else
                        orderBet.betPersistenceType = BetPersistenceTypeEnum.IP
                        orderBet.betCategoryType = BetCategoryTypeEnum.E
                    End If

                    Select Case response.OrderStatus      ' http://www.lusis.com/Lists/Archived/footprn_l/1589_0_1_0_C/
                        Case 1              ' unmatched/unsettled
                            If (response.RequestedStake - response.UnmatchedStake) = 0 Then
                                orderBet.betStatus = BetStatusEnum.U

                                orderBet.price = CType(response.RequestedPrice, Double)
                                orderBet.remainingSize = CType(response.UnmatchedStake, Double)
                                orderBet.matchedSize = 0
                                orderBet.requestedSize = CType(response.RequestedStake, Double)
                            Else
                                orderBet.betStatus = BetStatusEnum.M

                                orderBet.matchedDate = response.IssuedAt
                                orderBet.price = CType(response.RequestedPrice, Double)
                                orderBet.remainingSize = CType(response.UnmatchedStake, Double)
                                orderBet.matchedSize = CType(response.RequestedStake - response.UnmatchedStake, Double)
                                orderBet.requestedSize = CType(response.RequestedStake, Double)
                            End If

                        Case 2              ' partly matched, unsettled
                            orderBet.betStatus = BetStatusEnum.M

                            orderBet.matchedDate = response.IssuedAt
                            orderBet.price = CType(response.AveragePrice, Double)
                            orderBet.matchedSize = CType(response.RequestedStake - response.UnmatchedStake, Double)
                            orderBet.remainingSize = CType(response.UnmatchedStake, Double)
                            orderBet.requestedSize = CType(response.RequestedStake - response.UnmatchedStake, Double)

                        Case 3              ' cancelled
                            If (response.RequestedStake - response.UnmatchedStake) = 0 Then
                                orderBet.betStatus = BetStatusEnum.C
                            Else
                                orderBet.betStatus = BetStatusEnum.M

                                orderBet.matchedDate = response.IssuedAt
                                orderBet.price = CType(response.AveragePrice, Double)
                                orderBet.matchedSize = CType(response.RequestedStake - response.UnmatchedStake, Double)
                                orderBet.remainingSize = 0
                                orderBet.requestedSize = CType(response.RequestedStake - response.UnmatchedStake, Double)
                            End If

                        Case 4              ' lapsed
                            orderBet.betStatus = BetStatusEnum.S

                        Case 5              ' voided
                            orderBet.betStatus = BetStatusEnum.V

                        Case 6              ' expired (at turn-in-play)
                            orderBet.betStatus = BetStatusEnum.C

                    End Select

                    Select Case response.Polarity
                        Case 1
                            orderBet.betType = BetTypeEnum.B
                        Case 2
                            orderBet.betType = BetTypeEnum.L
                    End Select
                    orderBet.bspLiability = New Nullable(Of Double)(0)

                    orderBet.handicap = 0
                    orderBet.marketId = CType(response.MarketId, Integer)
                    orderBet.placedDate = response.IssuedAt
                    orderBet.selectionId = CType(response.SelectionId, Integer)
                    If getSelecName And orderBet.selectionName = "" Then
                        orderBet.selectionName = getNameBySelecId(orderBet.marketId, orderBet.selectionId, False)
                    End If

                    If Not IsNothing(response.OrderSettlementInformation) Then
                        orderBet.profitAndLoss = CType(response.OrderSettlementInformation.GrossSettlementAmount, Double)
                        orderBet.settledDate = response.OrderSettlementInformation.MarketSettledDate
                    Else
                        orderBet.profitAndLoss = 0
                    End If

                Case Else
                    orderBet.betStatus = BetStatusEnum.C
            End Select

        Catch ex As Exception
            Return Nothing
        End Try

        Return orderBet
    End Function

    ''' <summary>
    ''' Returns one GetBetResp per id in betIds order, each bet filled by getBetdaqOrderAsBet
    ''' without selection names.
    ''' </summary>
    Private Function getBetsBetdaq(ByVal betIds() As String) As GetBetResp()
        ' Every slot gets a GetBetResp up front, so the array has no Nothing entries. If the
        ' refresh below fails, Nothing is returned instead of a partial array.
        Dim betResps(betIds.Length - 1) As GetBetResp
        Dim i As Integer
        For i = 0 To betIds.Length - 1
            betResps(i) = New GetBetResp
        Next
        Try
            ' Blocks until the next order listing before reading. The lock keeps the per-id
            ' conversions from interleaving with other code that takes betsRefreshSync.
            waitForNextBetdaqListOrders()
            SyncLock betsRefreshSync
                For i = 0 To betResps.Length - 1
                    betResps(i).bet = getBetdaqOrderAsBet(betIds(i), False)
                Next
            End SyncLock
        Catch ex As Exception
            ' The full exception text, stack included, goes to the diagnostic log before the
            ' caller gets Nothing.
            logDiagnostic(Nothing, "getBetsBetdaq error: " & ex.ToString, Nothing)
            Return Nothing
        End Try
        Return betResps
    End Function

    ''' <summary>
    ''' Has the same shape as getBetsBetdaq, but an exception is swallowed and the array is still
    ''' returned. Slots not reached keep the bet of a fresh GetBetResp.
    ''' </summary>
    Private Function getBetsValrenia(ByVal betIds() As String) As GetBetResp()
        Dim betResps(betIds.Length - 1) As GetBetResp
        Dim i As Integer
        For i = 0 To betIds.Length - 1
            betResps(i) = New GetBetResp
        Next
        Try
            waitForNextValreniaListOrders()
            SyncLock betsRefreshSync
                For i = 0 To betResps.Length - 1
                    betResps(i).bet = getValreniaOrderAsBet(betIds(i), False)
                Next
            End SyncLock
        Catch ex As Exception
        End Try
        Return betResps
    End Function

    ''' <summary>
    ''' Joins the items with commas, with no spaces or brackets. With inclQuotes, each item is
    ''' wrapped in double quotes without escaping. For {"1","2"} this gives 1,2 or "1","2"; an empty
    ''' array gives an empty string.
    ''' </summary>
    Private Function makeJsonList(ByVal list() As String, ByVal inclQuotes As Boolean) As String
        Dim i As Integer
        Dim j As New StringBuilder
        For i = 0 To list.Length - 1
            If Not inclQuotes Then
                If i = list.Length - 1 Then
                    j.Append(list(i))
                Else
                    j.Append(list(i) + ",")
                End If
            Else
                If i = list.Length - 1 Then
                    j.Append("""" + list(i) + """")
                Else
                    j.Append("""" + list(i) + """,")
                End If
            End If
        Next
        Return j.ToString
    End Function

    ''' <summary>
    ''' ausMarket and logJson only matter to the betfair branch, and the matchbook id is served by
    ''' getBetsValrenia. A compileExchange value outside these three returns Nothing.
    ''' </summary>
    Public Function getBets(ByVal betIds() As String, ByVal ausMarket As Boolean, Optional ByVal logJson As Boolean = False) As GetBetResp()

        Select Case compileExchange
            Case exchId.betfair
                Return getBetsBetfair(betIds, ausMarket, logJson, False)
            Case exchId.betdaq
                Return getBetsBetdaq(betIds)
            Case exchId.matchbook
                Return getBetsValrenia(betIds)
        End Select

        Return Nothing

    End Function

    ''' <summary>
    ''' Splits betIds into batches of at most 100 and calls getBetsBatch for each. The results are
    ''' copied in order into one array the size of betIds; an empty betIds gives an empty array.
    ''' </summary>
    Private Function getBetsBetfair(ByVal betIds() As String, ByVal ausMarket As Boolean, ByVal logJson As Boolean, ByVal Optional betIdsAreCustomerRefs As Boolean = False) As GetBetResp()
        ' The thread culture is switched to en-US with "." decimals so that the conversions of
        ' JSON values parse the same under any user locale. Finally restores the saved culture on
        ' every exit.
        Dim currentThreadCulture As CultureInfo = Thread.CurrentThread.CurrentCulture ' get the current culture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator = "."
        Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator = ","

        Try
            Dim i, j, k As Integer
            Dim tempList() As String
            Dim betResps(betIds.Length - 1) As GetBetResp
            k = -1
            Dim l As Integer = -1
            For i = 0 To betIds.Length - 1
                k += 1
                ' ReDim Preserve resizes to exactly k+1 elements. After k is reset to -1, the next
                ' id shrinks the array back to one element, so each batch carries only its own
                ' ids.
                ReDim Preserve tempList(k)
                tempList(k) = betIds(i)

                ' A batch goes out after every 100th id and at the last id. With 250 ids it is
                ' sent at i = 99, 199 and 249, giving batches of 100, 100 and 50.
                If (i + 1) Mod 100 = 0 Or i = betIds.Length - 1 Then
                    Dim tempGetBetResp() As GetBetResp = getBetsBatch(tempList, ausMarket, logJson, betIdsAreCustomerRefs)

                    ' One failed batch discards the results of all batches, including ones already
                    ' fetched.
                    If IsNothing(tempGetBetResp) Then
                        Return Nothing
                    End If

                    ' l runs on across batches. This relies on getBetsBatch returning exactly one
                    ' entry per id it was given.
                    For j = 0 To tempGetBetResp.Length - 1
                        l += 1
                        betResps(l) = tempGetBetResp(j)
                    Next
                    k = -1
                End If

            Next

            Return betResps

        Catch ex As Exception
            Return Nothing
        Finally
            Thread.CurrentThread.CurrentCulture = currentThreadCulture ' restore the previous thread's culture
        End Try

    End Function

    ''' <summary>
    ''' Builds a placeholder response for each id, then overwrites the fields of the ids found in
    ''' listCurrentOrders. If not every id was returned there, it also fills in matches from
    ''' listClearedOrders.
    ''' </summary>
    Private Function getBetsBatch(ByVal betIds() As String, ByVal ausMarket As Boolean, ByVal logJson As Boolean, ByVal betIdsAreCustomerRefs As Boolean) As GetBetResp()
        Dim betResps(betIds.Length - 1) As GetBetResp
        ' These hold the raw response texts outside the Try so the Catch can log them. Each stays
        ' empty if its request was never reached.
        Dim itemData_c As String = ""
        Dim itemData_cl As String = ""

        Try
            Dim item As Bet
            Dim i As Integer
            Dim isWantedOrder As Boolean


            Dim requestedStake As Decimal

            Dim allFound As Boolean = False
            For i = 0 To betIds.Length - 1
                betResps(i) = New GetBetResp
                betResps(i).bet = New Bet
                ' Ids are either numeric bet ids or customer order refs; lookups later match on
                ' whichever field is set here.
                If Not betIdsAreCustomerRefs Then
                    betResps(i).bet.betId = CType(betIds(i), Long)
                Else
                    betResps(i).bet.customerOrderRef = betIds(i)
                End If
                betResps(i).bet.selectionName = ""
                ' Status C and errorCode OK are defaults. An id found in neither list is returned
                ' with them unchanged.
                betResps(i).bet.betStatus = BetStatusEnum.C
                betResps(i).errorCode = GetBetErrorEnum.OK
            Next

            Dim responseText As String
            Dim postData As String
            Dim jsonData As Hashtable
            Dim responseItem As Hashtable
            Dim URL As String

            If ausMarket Then
                URL = apiAusURL
            Else
                URL = apiURL
            End If


            If Not betIdsAreCustomerRefs Then
                ' For ids 1 and 2 the body is {"betIds":[1,2],"orderProjection":"ALL"}; customer
                ' refs are sent quoted, under customerOrderRefs.
                postData = "{""betIds"":[" & makeJsonList(betIds, False) & "],""orderProjection"":""ALL""}"
            Else
                postData = "{""customerOrderRefs"":[" & makeJsonList(betIds, True) & "],""orderProjection"":""ALL""}"
            End If

            responseText = doPostData(URL & "listCurrentOrders/", postData, 10000, True, False, Nothing, "")
            itemData_c = responseText

            If logJson Then
                logDiagnostic(Nothing, responseText, Nothing)
            End If

            jsonData = JSON.JSON.JsonDecode(responseText)

            ' allFound compares only counts: three orders returned for three ids counts as all
            ' found, and the cleared-orders request is skipped.
            If (jsonData("currentOrders").count > 0) Then
                allFound = (jsonData("currentOrders").count = betIds.Length)
                For Each responseItem In jsonData("currentOrders")

                    For i = 0 To betResps.Length - 1
                        isWantedOrder = False
                        If Not betIdsAreCustomerRefs Then
                            If betResps(i).bet.betId = responseItem("betId") Then
                                isWantedOrder = True
                            End If
                        Else
                            If betResps(i).bet.customerOrderRef = responseItem("customerOrderRef") Then
                                isWantedOrder = True
                            End If
                        End If
                        If isWantedOrder Then

                            item = betResps(i).bet
                            ' betId is taken from the response, so a lookup by customer ref also
                            ' ends up with the real bet id.
                            item.betId = CType(responseItem("betId"), Long)
                            Exit For
                        End If
                    Next

                    ' Requested stake is the placed size less cancelled, voided and lapsed
                    ' amounts: size 10 with 3 cancelled and nothing voided or lapsed gives 7.
                    requestedStake = CType(responseItem("priceSize")("size") - responseItem("sizeCancelled") - responseItem("sizeVoided") - responseItem("sizeLapsed"), Decimal)
                    item.avgPrice = CType(responseItem("averagePriceMatched"), Double)
                    item.matchedSize = CType(responseItem("sizeMatched"), Double)
                    item.remainingSize = CType(responseItem("sizeRemaining"), Double)
                    item.price = CType(responseItem("priceSize")("price"), Double)
                    item.requestedSize = CType(requestedStake, Double)
                    item.matchedDate = CType(responseItem("matchedDate"), Date)
                    item.placedDate = CType(responseItem("placedDate"), Date)
                    item.customerOrderRef = CType(responseItem("customerOrderRef"), String)

                    Select Case responseItem("persistenceType").ToString
                        Case "LAPSE"
                            item.betCategoryType = BetCategoryTypeEnum.E
                            item.betPersistenceType = BetPersistenceTypeEnum.NONE
                        Case "PERSIST"
                            item.betCategoryType = BetCategoryTypeEnum.E
                            item.betPersistenceType = BetPersistenceTypeEnum.IP
                        Case "MARKET_ON_CLOSE"
                            item.betCategoryType = BetCategoryTypeEnum.E
                            item.betPersistenceType = BetPersistenceTypeEnum.SP
                    End Select
                    ' An executable order with its whole requested stake still remaining is U,
                    ' otherwise M: with requested 7, remaining 7 gives U and remaining 5 gives M.
                    ' EXECUTION_COMPLETE maps to M, and any other status leaves the default C.
                    Select Case responseItem("status").ToString
                        Case "EXECUTABLE"  ' matched or unmatched
                            If requestedStake = responseItem("sizeRemaining") Then
                                item.betStatus = BetStatusEnum.U
                            Else
                                item.betStatus = BetStatusEnum.M
                            End If
                        Case "EXECUTION_COMPLETE"   ' cancelled
                            item.betStatus = BetStatusEnum.M
                    End Select
                    Select Case responseItem("side").ToString
                        Case "BACK"
                            item.betType = BetTypeEnum.B
                        Case "LAY"
                            item.betType = BetTypeEnum.L
                    End Select
                    item.bspLiability = CType(responseItem("bspLiability"), Nullable(Of Double))
                    item.handicap = CType(responseItem("handicap"), Double)
                    ' Mid from position 3 drops the first two characters of the market id string
                    ' before the Integer conversion, so "x.123" becomes 123.
                    item.marketId = CType(Mid(CType(responseItem("marketId"), String), 3), Integer)
                    item.selectionId = CType(responseItem("selectionId"), Integer)
                Next

            End If
            If Not allFound Then
                ' This request always sends the values as betIds, even when they are customer
                ' refs, and asks for item descriptions so the runner name can be filled in.
                postData = "{""betIds"":[" & makeJsonList(betIds, False) & "],""betStatus"":""SETTLED"",""includeItemDescription"":""true""}"
                responseText = doPostData(URL & "listClearedOrders/", postData, 10000, True, False, Nothing, "")
                itemData_cl = responseText

                If logJson Then
                    logDiagnostic(Nothing, responseText, Nothing)
                End If

                jsonData = JSON.JSON.JsonDecode(responseText)

                If (jsonData("clearedOrders").count > 0) Then

                    For Each responseItem In jsonData("clearedOrders")

                        For i = 0 To betResps.Length - 1
                            ' Cleared orders are matched by betId only.
                            If betResps(i).bet.betId = responseItem("betId") Then
                                item = betResps(i).bet
                                Exit For
                            End If
                        Next

                        item.avgPrice = CType(responseItem("priceMatched"), Double)

                        Select Case responseItem("persistenceType").ToString
                            Case "LAPSE"
                                item.betCategoryType = BetCategoryTypeEnum.E
                                item.betPersistenceType = BetPersistenceTypeEnum.NONE
                            Case "PERSIST"
                                item.betCategoryType = BetCategoryTypeEnum.E
                                item.betPersistenceType = BetPersistenceTypeEnum.IP
                            Case "MARKET_ON_CLOSE"
                                item.betCategoryType = BetCategoryTypeEnum.E
                                item.betPersistenceType = BetPersistenceTypeEnum.SP
                        End Select

                        ' Any bet found among the cleared orders is marked S, overriding whatever
                        ' status listCurrentOrders gave it.
                        item.betStatus = BetStatusEnum.S

                        Select Case responseItem("side").ToString
                            Case "BACK"
                                item.betType = BetTypeEnum.B
                            Case "LAY"
                                item.betType = BetTypeEnum.L
                        End Select
                        item.handicap = CType(responseItem("handicap"), Double)
                        item.marketId = CType(Mid(CType(responseItem("marketId"), String), 3), Integer)
                        ' Matched and requested size both come from the settled size, so they are
                        ' equal for a cleared bet.
                        item.matchedSize = CType(responseItem("sizeSettled"), Double)
                        item.placedDate = CType(responseItem("placedDate"), Date)
                        item.price = CType(responseItem("priceRequested"), Double)
                        item.profitAndLoss = CType(responseItem("profit"), Double)
                        item.requestedSize = CType(responseItem("sizeSettled"), Double)
                        item.selectionId = CType(responseItem("selectionId"), Integer)
                        item.settledDate = CType(responseItem("settledDate"), Date)
                        item.selectionName = CType(responseItem("itemDescription")("runnerDesc"), String)

                    Next

                End If
            End If


        Catch ex As Exception
            ' The exception and both raw response texts are logged so that a parse failure can be
            ' traced to the JSON that caused it.
            logDiagnostic(Nothing, "getBetsBatch error: " & ex.ToString, Nothing)
            logDiagnostic(Nothing, "listCurrentOrders data: " & itemData_c, Nothing)
            logDiagnostic(Nothing, "listClearedOrders data: " & itemData_cl, Nothing)
            Return Nothing
        End Try

        ' Every slot is filled: either from one of the two lists or with the placeholder values
        ' set at the start.
        Return betResps
    End Function

End Class
