' Builds a hand-made JSON placeOrders request from an array of order descriptions, posts it and
' turns the reply into a PlaceBetsResp. Each order is given a fresh customer reference, so that
' after a timeout the same bets can be looked up with getBetsBetfair and reported as placed. Each
' successfully placed bet id is recorded through addPendingOrderBetRef against pendingId, and an
' exception inside the main Try calls removePendingOrders(pendingId). A failed request maps the
' exchange's top-level error code onto a PlaceBetsErrorEnum plus one result code shared by every
' order. The thread culture is switched to en-US while numbers are written into the JSON and is
' restored in the Finally block on every path.
Partial Public Class exchAPI

    ''' <summary>
    ''' The result's errorCode describes the request as a whole and betResults holds the outcome of
    ''' each instruction. Any exception raised inside the main Try is caught and reported as
    ''' API_ERROR rather than passed to the caller.
    ''' </summary>
    Private Function placeOrdersBetfair(marketId As String, ausMarket As Boolean, orders() As PlaceExchBets,
                   timeOut As Integer, pendingId As Long) As PlaceBetsResp
        ' sets number format to en-US to ensure decimal places separated by period
        Dim savedNumberFormat As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
        System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator = "."
        System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator = ","

        Dim postData As String = ""
        Dim httpResp As String = ""
        Dim placeBetsResp As New PlaceBetsResp
        Dim i As Integer

        Dim jsonDecoded As Object
        Dim instructionReport As Object
        Dim success As Boolean
        Dim failureReason As String = ""
        Dim r As Integer
        ' This stays Nothing unless the timeout path below runs, and the SUCCESS_BUT_TIMEOUT
        ' branch is the only place that reads it.
        Dim recheckedBets As GetBetResp() = Nothing
        Try
            ' One reference per order, indexed like orders. An empty orders array gives a
            ' zero-length array here and an empty instructions list in the request.
            Dim customerRefs(orders.Length - 1) As String
            Dim placedDate As Date

            Dim httpURL As String = apiURL

            ' The market id is sent with this server number as a prefix, so a marketId of "123" is
            ' posted as "1.123".
            Dim marketServer As Byte = 1

            ' Instructions are separated by commas: the first is opened with "{" and each later
            ' one with ",{", so that the closing "]}" yields a valid array.
            postData = "{""marketId"":""" & marketServer & "." & marketId & """,""instructions"":["
            For i = 0 To orders.Length - 1
                ' These references are kept in customerRefs because they are the only key the
                ' timeout recheck has for finding the bets.
                customerRefs(i) = getUniqueId()
                Dim order As PlaceExchBets = orders(i)
                If i = 0 Then
                    postData &= "{"
                Else
                    postData &= ",{"
                End If
                ' E and NONE become LIMIT orders, L becomes LIMIT_ON_CLOSE and M becomes
                ' MARKET_ON_CLOSE. Any other category adds no orderType and no order body.
                Select Case order.betCategoryType
                    Case BetCategoryTypeEnum.E, BetCategoryTypeEnum.NONE
                        postData &= """orderType"":""LIMIT"","
                    Case BetCategoryTypeEnum.L
                        postData &= """orderType"":""LIMIT_ON_CLOSE"","
                    Case BetCategoryTypeEnum.M
                        postData &= """orderType"":""MARKET_ON_CLOSE"","
                End Select
                postData &= """selectionId"":" & order.selectionId & ","
                postData &= """customerOrderRef"":""" & customerRefs(i) & ""","
                postData &= """handicap"":" & order.handicap & ","
                If order.betType = BetTypeEnum.B Then
                    postData &= """side"":""BACK"","
                Else
                    postData &= """side"":""LAY"","
                End If
                ' For a limit order, order.size is sent as the stake. For both on-close kinds the
                ' same field is sent as liability, and the market-on-close kind sends no price.
                Select Case order.betCategoryType
                    Case BetCategoryTypeEnum.E, BetCategoryTypeEnum.NONE
                        postData &= """limitOrder"":{""size"":" & order.size & ",""price"":" & order.price & ",""persistenceType"":"
                        ' Persistence IP maps to PERSIST, SP to MARKET_ON_CLOSE and NONE to LAPSE.
                        Select Case order.betPersistenceType
                            Case BetPersistenceTypeEnum.IP
                                postData &= """PERSIST""}}"
                            Case BetPersistenceTypeEnum.SP
                                postData &= """MARKET_ON_CLOSE""}}"
                            Case BetPersistenceTypeEnum.NONE
                                postData &= """LAPSE""}}"
                        End Select
                    Case BetCategoryTypeEnum.L
                        postData &= """limitOnCloseOrder"":{""liability"":" & order.size & ",""price"":" & order.price & "}}"
                    Case BetCategoryTypeEnum.M
                        postData &= """marketOnCloseOrder"":{""liability"":" & order.size & "}}"
                End Select
            Next
            postData &= "]}"

            ' The stopwatch times only the HTTP round trip, and the result is kept in
            ' responseTime.
            stopWatch.Reset()
            stopWatch.Start()
            Try
                ' doPostData returns the response text. The literal "TIMEOUT_ERROR" acts as a
                ' transport-timeout marker and is tested for below.
                httpResp = doPostData(httpURL & "placeOrders/", postData, timeOut, True, False, Nothing, "")
            Catch ex As Exception
                Throw ex
            End Try
            stopWatch.Stop()
            responseTime = stopWatch.ElapsedMilliseconds
            ' JsonDecode may give Nothing (for example for the TIMEOUT_ERROR marker), so the
            ' top-level status is read only after that check. Otherwise failureReason is left
            ' empty, which sends control to the error branch.
            jsonDecoded = JSON.JSON.JsonDecode(httpResp)
            If Not IsNothing(jsonDecoded) AndAlso Not IsNothing(jsonDecoded("status")) Then
                failureReason = CStr(jsonDecoded("status"))
            Else
                failureReason = ""
            End If
            ' Either a transport timeout or an exchange TIMEOUT status leads to a 15-second wait
            ' and a lookup by customerRefs. If fewer bets come back, or the first has an error,
            ' failureReason keeps its old value and the error branch reports every order as
            ' failed.
            If httpResp = "TIMEOUT_ERROR" Or failureReason = "TIMEOUT" Then
                System.Threading.Thread.Sleep(15000)
                recheckedBets = getBetsBetfair(customerRefs, False, False, True)
                ' if all the original bets are found, assume they were placed despite the timeout
                If Not IsNothing(recheckedBets) AndAlso
                recheckedBets.Length = orders.Length AndAlso recheckedBets(0).errorCode = GetBetsErrorEnum.OK Then
                    ' This is an internal marker, not an exchange status. It tells the code below
                    ' to build the results from recheckedBets instead of from the JSON.
                    failureReason = "SUCCESS_BUT_TIMEOUT"
                End If
            End If

            ' These three statuses give per-instruction results with an overall errorCode of OK.
            ' PROCESSED_WITH_ERRORS is also logged, because some of its instructions may have
            ' failed.
            If failureReason = "SUCCESS" Or failureReason = "PROCESSED_WITH_ERRORS" Or failureReason = "SUCCESS_BUT_TIMEOUT" Then
                ' PROCESSED_WITH_ERRORS probably caused by cancel error with persistence type, so check individually
                If failureReason = "PROCESSED_WITH_ERRORS" Then
                    logDiagnostic(Nothing, "Bet place error json:" & httpResp, Nothing)
                End If
                placeBetsResp.errorCode = PlaceBetsErrorEnum.OK
                If failureReason <> "SUCCESS_BUT_TIMEOUT" Then
                    ' One result slot is made for each instruction report, or for each rechecked
                    ' bet, not for each order sent.
                    ReDim placeBetsResp.betResults(jsonDecoded("instructionReports").count - 1)
                Else
                    ReDim placeBetsResp.betResults(recheckedBets.Length - 1)
                End If

                ' The time is taken once, so every bet ref recorded in this call shares the same
                ' placedDate.
                placedDate = Now
                If failureReason <> "SUCCESS_BUT_TIMEOUT" Then
                    For r = 0 To jsonDecoded("instructionReports").count - 1
                        placeBetsResp.betResults(r) = New PlaceBetsResult
                        instructionReport = jsonDecoded("instructionReports")(r)

                        ' Each instruction report's own status decides success, whatever the
                        ' top-level status was.
                        success = instructionReport("status").ToString = "SUCCESS"
                        If success Then
                            placeBetsResp.betResults(r).success = True
                            placeBetsResp.betResults(r).resultCode = PlaceBetsResultEnum.OK
                            placeBetsResp.betResults(r).averagePriceMatched = CDbl(instructionReport("averagePriceMatched"))
                            placeBetsResp.betResults(r).betId = CLng(instructionReport("betId"))
                            ' The new bet id is linked to pendingId. The catch block's
                            ' removePendingOrders(pendingId) depends on this link.
                            addPendingOrderBetRef(CStr(instructionReport("betId")),
                                              pendingId.ToString,
                                              marketId, placedDate)
                            ' orderSeq is overwritten on every report, so it ends up holding the
                            ' last report's reference. For reports [success "A", failure], it ends
                            ' as "".
                            placeBetsResp.orderSeq = CStr(instructionReport("instruction")("customerOrderRef"))
                            placeBetsResp.betResults(r).sizeMatched = CDbl(instructionReport("sizeMatched"))
                        Else
                            placeBetsResp.betResults(r).success = False
                            placeBetsResp.orderSeq = ""
                            ' Instruction error codes with no close equivalent map to
                            ' UNKNOWN_ERROR. A code not listed leaves resultCode at
                            ' PlaceBetsResult's default.
                            Select Case instructionReport("errorCode").ToString
                                Case "INVALID_BET_SIZE"
                                    placeBetsResp.betResults(r).resultCode = PlaceBetsResultEnum.INVALID_SIZE
                                Case "INVALID_RUNNER"
                                    placeBetsResp.betResults(r).resultCode = PlaceBetsResultEnum.INVALID_SELECTION
                                Case "BET_TAKEN_OR_LAPSED"
                                    placeBetsResp.betResults(r).resultCode = PlaceBetsResultEnum.UNKNOWN_ERROR
                                Case "BET_IN_PROGRESS"
                                    placeBetsResp.betResults(r).resultCode = PlaceBetsResultEnum.BET_IN_PROGRESS
                                Case "RUNNER_REMOVED"
                                    placeBetsResp.betResults(r).resultCode = PlaceBetsResultEnum.SELECTION_REMOVED
                                Case "MARKET_NOT_OPEN_FOR_BETTING"
                                    placeBetsResp.betResults(r).resultCode = PlaceBetsResultEnum.CANNOT_ACCEPT_BET
                                Case "LOSS_LIMIT_EXCEEDED"
                                    placeBetsResp.betResults(r).resultCode = PlaceBetsResultEnum.LOSS_LIMIT_EXCEEDED
                                Case "MARKET_NOT_OPEN_FOR_BSP_BETTING"
                                    placeBetsResp.betResults(r).resultCode = PlaceBetsResultEnum.BSP_BETTING_NOT_ALLOWED
                                Case "INVALID_PRICE_EDIT"
                                    placeBetsResp.betResults(r).resultCode = PlaceBetsResultEnum.UNKNOWN_ERROR
                                Case "INVALID_ODDS"
                                    placeBetsResp.betResults(r).resultCode = PlaceBetsResultEnum.INVALID_PRICE
                                Case "INSUFFICIENT_FUNDS"
                                    placeBetsResp.betResults(r).resultCode = PlaceBetsResultEnum.EXPOSURE_OR_AVAILABLE_BALANCE_EXCEEDED
                                Case "INVALID_PERSISTENCE_TYPE"
                                    placeBetsResp.betResults(r).resultCode = PlaceBetsResultEnum.INVALID_PERSISTENCE
                                Case "ERROR_IN_MATCHER"
                                    placeBetsResp.betResults(r).resultCode = PlaceBetsResultEnum.BBM_DAEMON_NOT_AVAILABLE
                                Case "INVALID_BACK_LAY_COMBINATION"
                                    placeBetsResp.betResults(r).resultCode = PlaceBetsResultEnum.UNKNOWN_ERROR
                                Case "ERROR_IN_ORDER"
                                    placeBetsResp.betResults(r).resultCode = PlaceBetsResultEnum.UNKNOWN_ERROR
                                Case "INVALID_BID_TYPE"
                                    placeBetsResp.betResults(r).resultCode = PlaceBetsResultEnum.INVALID_BET_TYPE
                                Case "INVALID_BET_ID"
                                    placeBetsResp.betResults(r).resultCode = PlaceBetsResultEnum.UNKNOWN_ERROR
                                Case "CANCELLED_NOT_PLACED"
                                    placeBetsResp.betResults(r).resultCode = PlaceBetsResultEnum.UNKNOWN_ERROR
                                Case "RELATED_ACTION_FAILED"
                                    placeBetsResp.betResults(r).resultCode = PlaceBetsResultEnum.UNKNOWN_ERROR
                                Case "NO_ACTION_REQUIRED"
                                    placeBetsResp.betResults(r).resultCode = PlaceBetsResultEnum.UNKNOWN_ERROR
                            End Select
                        End If
                    Next
                Else
                    ' Results follow the order in which getBetsBetfair returned the bets. Bet id,
                    ' price and matched size come from the exchange's record instead of the JSON
                    ' reply.
                    For r = 0 To recheckedBets.Length - 1
                        placeBetsResp.betResults(r) = New PlaceBetsResult
                        placeBetsResp.betResults(r).success = True
                        placeBetsResp.betResults(r).resultCode = PlaceBetsResultEnum.OK
                        placeBetsResp.betResults(r).averagePriceMatched = recheckedBets(r).bet.avgPrice
                        placeBetsResp.betResults(r).betId = recheckedBets(r).bet.betId
                        addPendingOrderBetRef(CStr(recheckedBets(r).bet.betId),
                                                  pendingId.ToString,
                                                  marketId, placedDate)
                        placeBetsResp.orderSeq = recheckedBets(r).bet.customerOrderRef
                        placeBetsResp.betResults(r).sizeMatched = recheckedBets(r).bet.matchedSize
                    Next
                End If
            Else
                ' The whole request failed, so the raw response is logged before it is mapped to a
                ' single error.
                logDiagnostic(Nothing, "Bet place error json:" & httpResp, Nothing)
                ' Here betResults is sized by orders, not by any reply, so the caller still gets
                ' one failed entry per order.
                ReDim placeBetsResp.betResults(orders.Length - 1)
                placeBetsResp.orderSeq = ""
                Dim errorCode As String
                ' The error code comes from the JSON errorCode when there is one. With no JSON,
                ' the timeout marker passes through as TIMEOUT_ERROR, and anything else falls back
                ' to INVALID_ORDER.
                If Not IsNothing(jsonDecoded) Then
                    If Not IsNothing(jsonDecoded("errorCode")) Then
                        errorCode = jsonDecoded("errorCode").ToString
                    Else
                        errorCode = "INVALID_ORDER"
                    End If
                Else
                    If httpResp = "TIMEOUT_ERROR" Then
                        errorCode = httpResp
                    Else
                        errorCode = "INVALID_ORDER"
                    End If
                End If
                ' Each order and the request body are logged, so a rejected request can be rebuilt
                ' from the log.
                For r = 0 To orders.Length - 1
                    logDiagnostic(Nothing, "order " & r, orders(r))
                Next
                logDiagnostic(Nothing, "Request json: " & postData, Nothing)
                ' This default is given to every order unless a case below overrides it. Codes not
                ' listed leave placeBetsResp.errorCode at its initial value.
                Dim resultCode As PlaceBetsResultEnum = PlaceBetsResultEnum.CANNOT_ACCEPT_BET
                Select Case errorCode
                    Case "ERROR_IN_MATCHER"
                        placeBetsResp.errorCode = PlaceBetsErrorEnum.BBM_DAEMON_NOT_AVAILABLE
                    Case "BET_ACTION_ERROR"
                        placeBetsResp.errorCode = PlaceBetsErrorEnum.OK
                        ' BET_ACTION_ERROR is refined using only the first instruction report's
                        ' errorCode. The request-level errorCode stays OK, so callers look at the
                        ' per-order results.
                        If jsonDecoded("instructionReports")(0)("errorCode") = "INVALID_PERSISTENCE_TYPE" Then
                            resultCode = PlaceBetsResultEnum.INVALID_PERSISTENCE
                        End If
                        If jsonDecoded("instructionReports")(0)("errorCode") = "INVALID_RUNNER" Then
                            resultCode = PlaceBetsResultEnum.INVALID_SELECTION
                        End If
                    Case "INVALID_ACCOUNT_STATE"
                        placeBetsResp.errorCode = PlaceBetsErrorEnum.ACCOUNT_SUSPENDED
                        resultCode = PlaceBetsResultEnum.ACCOUNT_SUSPENDED
                    Case "INVALID_WALLET_STATUS"
                        placeBetsResp.errorCode = PlaceBetsErrorEnum.ACCOUNT_SUSPENDED
                        resultCode = PlaceBetsResultEnum.ACCOUNT_SUSPENDED
                    Case "INSUFFICIENT_FUNDS"
                        placeBetsResp.errorCode = PlaceBetsErrorEnum.OK
                        resultCode = PlaceBetsResultEnum.EXPOSURE_OR_AVAILABLE_BALANCE_EXCEEDED
                    Case "LOSS_LIMIT_EXCEEDED"
                        placeBetsResp.errorCode = PlaceBetsErrorEnum.API_ERROR
                        resultCode = PlaceBetsResultEnum.LOSS_LIMIT_EXCEEDED
                    Case "MARKET_SUSPENDED"
                        placeBetsResp.errorCode = PlaceBetsErrorEnum.EVENT_SUSPENDED
                    Case "MARKET_NOT_OPEN_FOR_BETTING"
                        placeBetsResp.errorCode = PlaceBetsErrorEnum.EVENT_INACTIVE
                        resultCode = PlaceBetsResultEnum.EVENT_CLOSED
                    Case "DUPLICATE_TRANSACTION"
                        placeBetsResp.errorCode = PlaceBetsErrorEnum.API_ERROR
                    Case "INVALID_ORDER"
                        placeBetsResp.errorCode = PlaceBetsErrorEnum.API_ERROR
                    Case "INVALID_MARKET_ID"
                        placeBetsResp.errorCode = PlaceBetsErrorEnum.INVALID_MARKET
                        resultCode = PlaceBetsResultEnum.INVALID_MARKET
                    Case "PERMISSION_DENIED"
                        placeBetsResp.errorCode = PlaceBetsErrorEnum.API_ERROR
                    Case "DUPLICATE_BETIDS"
                        placeBetsResp.errorCode = PlaceBetsErrorEnum.API_ERROR
                    Case "NO_ACTION_REQUIRED"
                        placeBetsResp.errorCode = PlaceBetsErrorEnum.API_ERROR
                    Case "SERVICE_UNAVAILABLE"
                        placeBetsResp.errorCode = PlaceBetsErrorEnum.BBM_DAEMON_NOT_AVAILABLE
                    Case "REJECTED_BY_REGULATOR"
                        placeBetsResp.errorCode = PlaceBetsErrorEnum.API_ERROR
                    Case "TIMEOUT_ERROR"
                        placeBetsResp.errorCode = PlaceBetsErrorEnum.TIMEOUT_ERROR
                        resultCode = PlaceBetsResultEnum.TIMEOUT_ERROR
                End Select

                ' Every order gets the same failed result carrying the shared resultCode.
                For i = 0 To placeBetsResp.betResults.Length - 1
                    placeBetsResp.betResults(i) = New PlaceBetsResult
                    placeBetsResp.betResults(i).success = False
                    placeBetsResp.betResults(i).resultCode = resultCode
                Next
                ' On EVENT_SUSPENDED, betResults is set back to Nothing, so callers must check for
                ' Nothing before they iterate.
                If placeBetsResp.errorCode = PlaceBetsErrorEnum.EVENT_SUSPENDED Then
                    logDiagnostic(Nothing, "placeBets EVENT_SUSPENDED", Nothing)
                    placeBetsResp.betResults = Nothing
                End If
            End If
        Catch ex As Exception
            ' The exception is logged and reported as API_ERROR. Any pending bet refs already
            ' recorded for pendingId are removed, so a partly built response leaves no orphan
            ' refs.
            logDiagnostic(Nothing, ex.ToString, Nothing)
            placeBetsResp.errorCode = PlaceBetsErrorEnum.API_ERROR
            ' clean up pending refs
            removePendingOrders(pendingId)
        Finally
            ' The culture is restored here, so the caller's thread keeps its own number format
            ' even after an exception.
            System.Threading.Thread.CurrentThread.CurrentCulture = savedNumberFormat
        End Try
        ' log specific error details if we are returning a generic api error
        If placeBetsResp.errorCode = PlaceBetsErrorEnum.API_ERROR Then
            logDiagnostic(Nothing, "Raw request: " & postData, Nothing)
            logDiagnostic(Nothing, "Raw response: " & httpResp, Nothing)
            logDiagnostic(Nothing, "doPostData exception:" & postDataExcepString, Nothing)
        End If
        Return placeBetsResp
    End Function
End Class
