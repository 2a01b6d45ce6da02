' Cancels unmatched bets on three exchange back ends and turns each one's reply into the caller's
' response types. cancelOrdersBetfair builds a JSON cancelOrders request by hand and posts it
' through doPostData. It then maps the overall and per-bet status strings onto CancelBetsErrorEnum
' and CancelBetsResultEnum values. cancelOrdersBatch and cancelOrdersBatchValrenia send order
' handles to their service clients in groups of ten and put the returned order results back in
' input order. All three log problems through logDiagnostic, and the first also writes the shared
' stopWatch and responseTime fields.
Imports System.Collections.Concurrent
Imports System.Threading
Imports System.Globalization
Imports com.betfair.sports.api


Partial Public Class exchAPI

    Private Function cancelOrdersBetfair(marketId As String, ausMarket As Boolean, orders() As CancelBets, timeOut As Integer) As CancelBetsResp
        ' The caller's culture is saved here and put back in the Finally block, so it is restored
        ' on both the success and the exception path.
        Dim currentCI As CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture()
        ' Switching to en-US makes the string concatenation below write decimals with a point.
        ' Under a comma-decimal culture a cancelAmount of 2.5 would be written "2,5" and the JSON
        ' would be wrong.
        System.Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator = "."
        System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator = ","
        Dim postData As String
        Dim result As String = ""
        Dim n As Integer
        Dim order As CancelBets
        Dim resp As New CancelBetsResp
        Dim jResp, report As Object
        Dim sHeader As String
        Dim ok As Boolean = True
        Dim marketIdPrefix As Byte

        Try
            Dim sURL As String
            ' The Australian flag picks both the endpoint base URL and the numeric prefix of the
            ' market id. The prefix is 2 for Australian markets and 1 for all others.
            If ausMarket = True Then
                sURL = apiAusURL
                marketIdPrefix = 2
            Else
                sURL = apiURL
                marketIdPrefix = 1
            End If

            ' With ausMarket False, marketId "123456", and orders (111, amount 0) and (222, amount
            ' 2.5), the request body comes out as
            ' {"marketId":"1.123456","instructions":[{"betId":"111","sizeReduction":null},{"betId":"222","sizeReduction":"2.5"}]}.
            postData = "{""marketId"":""" & marketIdPrefix & "." & marketId & """,""instructions"":["
            ' An empty orders array leaves the loop unentered and ok still True, so a request with
            ' an empty instructions list is posted.
            For n = 0 To (orders.Length - 1)
                order = orders(n)

                ' One zero betId anywhere in the batch stops the whole request from being sent,
                ' not just that instruction.
                If order.betId = 0 Then
                    ok = False
                End If

                ' The first object gets no leading comma so the JSON array stays well formed.
                If n = 0 Then
                    postData = postData & "{"
                Else
                    postData = postData & ",{"
                End If
                postData = postData & """betId"":""" & order.betId & ""","
                ' A zero cancelAmount is sent as a JSON null rather than as a number.
                If order.cancelAmount = 0 Then
                    postData = postData & """sizeReduction"":null}"
                Else
                    postData = postData & """sizeReduction"":""" & order.cancelAmount & """}"
                End If

            Next
            postData = postData & "]}"

            ' Only the HTTP round trip is timed. If it throws, responseTime keeps its previous
            ' value, because the lines after the inner Try are skipped.
            stopWatch.Reset()
            stopWatch.Start()
            Try
                If ok = True Then
                    result = doPostData(sURL & "cancelOrders/", postData, timeOut, True, False, Nothing, "")
                    ' Any occurrence of "FAILURE" in the raw text is logged, but parsing still
                    ' goes on. The per-instruction statuses are decoded below either way.
                    If InStr(result, "FAILURE") <> 0 Then
                        logDiagnostic(Nothing, result, Nothing)
                    End If
                Else
                    logDiagnostic(Nothing, "cancelOrders error. At least one betId is zero.", Nothing)
                    Throw New Exception("At east one bet id is 0")
                End If
            Catch e As Exception
                ' The rethrow passes control to the outer Catch, which logs the error and the raw
                ' response and sets errorCode to API_ERROR.
                Throw e
            End Try
            stopWatch.Stop()
            responseTime = stopWatch.ElapsedMilliseconds

            jResp = JSON.JSON.JsonDecode(result)

            Dim errorCode_json As String
            ' PROCESSED_WITH_ERRORS still counts as an overall OK. The success or failure of each
            ' bet is then decided only by its own instruction report.
            If jResp("status") = "SUCCESS" Or jResp("status") = "PROCESSED_WITH_ERRORS" Then
                resp.errorCode = CancelBetsErrorEnum.OK
                ' The results array is sized from the reports returned, not from the number of
                ' orders sent.
                ReDim resp.betResults(jResp("instructionReports").count - 1)
                For n = 0 To (jResp("instructionReports").count - 1)
                    resp.betResults(n) = New CancelBetsResult
                    report = jResp("instructionReports")(n)
                    resp.betResults(n).betId = report("betId")
                    sHeader = report("status").ToString
                    ' A status other than SUCCESS, FAILURE or TIMEOUT leaves success and
                    ' resultCode at whatever a new CancelBetsResult holds.
                    Select Case sHeader
                        Case "SUCCESS"
                            resp.betResults(n).resultCode = CancelBetsResultEnum.REMAINING_CANCELLED
                            resp.betResults(n).success = True
                        Case "FAILURE", "TIMEOUT"
                            resp.betResults(n).success = False
                            errorCode_json = report("errorCode").ToString
                            ' Most exchange codes fall into UNKNOWN_ERROR, and only a few have a
                            ' matching result value. An unlisted code leaves resultCode unset.
                            Select Case errorCode_json
                                Case "INVALID_BET_SIZE"
                                    resp.betResults(n).resultCode = CancelBetsResultEnum.UNKNOWN_ERROR
                                Case "INVALID_RUNNER"
                                    resp.betResults(n).resultCode = CancelBetsResultEnum.UNKNOWN_ERROR
                                Case "BET_TAKEN_OR_LAPSED"
                                    resp.betResults(n).resultCode = CancelBetsResultEnum.TAKEN_OR_LAPSED
                                Case "BET_IN_PROGRESS"
                                    resp.betResults(n).resultCode = CancelBetsResultEnum.BET_IN_PROGRESS
                                Case "RUNNER_REMOVED"
                                    resp.betResults(n).resultCode = CancelBetsResultEnum.UNKNOWN_ERROR
                                Case "MARKET_NOT_OPEN_FOR_BETTING"
                                    resp.betResults(n).resultCode = CancelBetsResultEnum.UNKNOWN_ERROR
                                Case "LOSS_LIMIT_EXCEEDED"
                                    resp.betResults(n).resultCode = CancelBetsResultEnum.UNKNOWN_ERROR
                                Case "MARKET_NOT_OPEN_FOR_BSP_BETTING"
                                    resp.betResults(n).resultCode = CancelBetsResultEnum.UNKNOWN_ERROR
                                Case "INVALID_PRICE_EDIT"
                                    resp.betResults(n).resultCode = CancelBetsResultEnum.UNKNOWN_ERROR
                                Case "INVALID_ODDS"
                                    resp.betResults(n).resultCode = CancelBetsResultEnum.UNKNOWN_ERROR
                                Case "INSUFFICIENT_FUNDS"
                                    resp.betResults(n).resultCode = CancelBetsResultEnum.UNKNOWN_ERROR
                                Case "INVALID_PERSISTENCE_TYPE"
                                    resp.betResults(n).resultCode = CancelBetsResultEnum.BSP_BETS_CANNOT_BE_CANCELLED
                                Case "ERROR_IN_MATCHER"
                                    resp.betResults(n).resultCode = CancelBetsResultEnum.BBM_DAEMON_NOT_AVAILABLE
                                Case "INVALID_BACK_LAY_COMBINATION"
                                    resp.betResults(n).resultCode = CancelBetsResultEnum.UNKNOWN_ERROR
                                Case "ERROR_IN_ORDER"
                                    resp.betResults(n).resultCode = CancelBetsResultEnum.UNKNOWN_ERROR
                                Case "INVALID_BID_TYPE"
                                    resp.betResults(n).resultCode = CancelBetsResultEnum.UNKNOWN_ERROR
                                Case "INVALID_BET_ID"
                                    resp.betResults(n).resultCode = CancelBetsResultEnum.INVALID_BET_ID
                                Case "CANCELLED_NOT_PLACED"
                                    resp.betResults(n).resultCode = CancelBetsResultEnum.UNKNOWN_ERROR
                                Case "RELATED_ACTION_FAILED"
                                    resp.betResults(n).resultCode = CancelBetsResultEnum.UNKNOWN_ERROR
                                Case "NO_ACTION_REQUIRED"
                                    resp.betResults(n).resultCode = CancelBetsResultEnum.UNKNOWN_ERROR
                                Case "INVALID_PROFIT_RATIO"
                                    resp.betResults(n).resultCode = CancelBetsResultEnum.INVALID_PROFIT_RATIO
                            End Select
                    End Select
                    ' sizeCancelled is read for every report, whatever its status.
                    resp.betResults(n).sizeCancelled = report("sizeCancelled")
                Next
            Else
                ' When the whole request failed, every order gets the same resultCode. A code
                ' missing from this list is reported as API_ERROR.
                Dim resultCode = CancelBetsResultEnum.OK
                resp.errorCode = CancelBetsErrorEnum.OK
                ' In this branch the results array is sized from the orders sent, since no
                ' per-instruction reports are relied on.
                ReDim resp.betResults(orders.Length - 1)
                ' When the reply has no top-level errorCode, the raw response text is searched for
                ' a known message instead.
                If Not IsNothing(jResp("errorCode")) Then
                    sHeader = jResp("errorCode").ToString
                    Select Case sHeader
                        Case "ERROR_IN_MATCHER"
                            resp.errorCode = CancelBetsErrorEnum.BBM_DAEMON_NOT_AVAILABLE
                        Case "BET_ACTION_ERROR"
                            ' Only the first instruction report is read, and its code becomes the
                            ' shared resultCode for every order.
                            If jResp("instructionReports")(0)("errorCode") = "BET_TAKEN_OR_LAPSED" Then
                                resultCode = CancelBetsResultEnum.TAKEN_OR_LAPSED
                            End If
                            If jResp("instructionReports")(0)("errorCode") = "INVALID_PROFIT_RATIO" Then
                                resultCode = CancelBetsResultEnum.BET_NOT_CANCELLED
                                resp.errorCode = CancelBetsErrorEnum.INVALID_PROFIT_RATIO
                            End If
                        Case "INVALID_ACCOUNT_STATE"
                            resp.errorCode = CancelBetsErrorEnum.API_ERROR
                        Case "INVALID_WALLET_STATUS"
                            resp.errorCode = CancelBetsErrorEnum.API_ERROR
                        Case "INSUFFICIENT_FUNDS"
                            resp.errorCode = CancelBetsErrorEnum.API_ERROR
                        Case "LOSS_LIMIT_EXCEEDED"
                            resp.errorCode = CancelBetsErrorEnum.API_ERROR
                        Case "MARKET_SUSPENDED"
                            resp.errorCode = CancelBetsErrorEnum.MARKET_STATUS_INVALID
                            resultCode = CancelBetsResultEnum.BET_NOT_CANCELLED
                        Case "MARKET_NOT_OPEN_FOR_BETTING"
                            resp.errorCode = CancelBetsErrorEnum.MARKET_STATUS_INVALID
                        Case "DUPLICATE_TRANSACTION"
                            resp.errorCode = CancelBetsErrorEnum.API_ERROR
                        Case "INVALID_ORDER"
                            resp.errorCode = CancelBetsErrorEnum.API_ERROR
                        Case "INVALID_MARKET_ID"
                            resp.errorCode = CancelBetsErrorEnum.INVALID_MARKET_ID
                        Case "PERMISSION_DENIED"
                            resp.errorCode = CancelBetsErrorEnum.API_ERROR
                        Case "DUPLICATE_BETIDS"
                            resp.errorCode = CancelBetsErrorEnum.API_ERROR
                        Case "NO_ACTION_REQUIRED"
                            resp.errorCode = CancelBetsErrorEnum.API_ERROR
                        Case "SERVICE_UNAVAILABLE"
                            resp.errorCode = CancelBetsErrorEnum.BBM_DAEMON_NOT_AVAILABLE
                        Case "REJECTED_BY_REGULATOR"
                            resp.errorCode = CancelBetsErrorEnum.API_ERROR
                        ' An unknown top-level code sets both errorCode and resultCode. Most
                        ' listed codes change only errorCode and leave resultCode as OK.
                        Case Else
                            resp.errorCode = CancelBetsErrorEnum.API_ERROR
                            resultCode = CancelBetsResultEnum.UNKNOWN_ERROR
                    End Select
                Else
                    If InStr(result, "market id passed is invalid") <> 0 Then
                        resp.errorCode = CancelBetsErrorEnum.INVALID_MARKET_ID
                        resultCode = CancelBetsResultEnum.INVALID_BET_ID
                    Else
                        resp.errorCode = CancelBetsErrorEnum.API_ERROR
                        resultCode = CancelBetsResultEnum.UNKNOWN_ERROR
                    End If
                End If
                ' Every order is marked unsuccessful with the same resultCode, even when that code
                ' is still OK.
                For n = 0 To (resp.betResults.Length - 1)
                    resp.betResults(n) = New CancelBetsResult
                    resp.betResults(n).success = False
                    resp.betResults(n).resultCode = resultCode
                Next
            End If
        Catch e As Exception
            logDiagnostic(Nothing, "cancelOrders error: " & e.ToString, Nothing)
            logDiagnostic(Nothing, "cancelOrders response json: " & result, Nothing)
            resp.errorCode = CancelBetsErrorEnum.API_ERROR
        Finally
            System.Threading.Thread.CurrentThread.CurrentCulture = currentCI
        End Try
        Return resp
    End Function

    ''' <summary>
    ''' Sends the order handles to betdaqExchSecure in chunks of at most ten. Each chunk's results
    ''' are copied to the same offsets as its handles, so result i matches handle i.
    ''' </summary>
    Private Function cancelOrdersBatch(cancelOrdersReq As betdaq.CancelOrdersRequest) As betdaq.CancelOrdersResponse
        Dim cancelOrdersResp As New betdaq.CancelOrdersResponse
        ' The output array is sized to the full input up front. With an empty input the loop never
        ' runs and ReturnStatus stays unset.
        ReDim cancelOrdersResp.Orders(cancelOrdersReq.OrderHandle.Length - 1)
        Try
            ' The timeout is set on the shared client, in milliseconds.
            betdaqExchSecure.Timeout = 30000
            Dim u, r As Integer
            ' One request object is reused for every chunk, and its OrderHandle array is
            ' reallocated each pass.
            Dim req As New betdaq.CancelOrdersRequest
            Dim resp As betdaq.CancelOrdersResponse
            u = 0
            Do While (u <= cancelOrdersReq.OrderHandle.Length - 1)
                ' r is the last index of the chunk, clamped to the end of the input. For 23
                ' handles the chunks are 0–9, 10–19 and 20–22.
                r = u + 9
                If r > cancelOrdersReq.OrderHandle.Length - 1 Then r = cancelOrdersReq.OrderHandle.Length - 1
                ReDim req.OrderHandle(r - u)
                Array.Copy(cancelOrdersReq.OrderHandle, u, req.OrderHandle, 0, r - u + 1)
                resp = betdaqExchSecure.CancelOrders(req)
                ' ReturnStatus is overwritten on each pass, so after the loop it holds the status
                ' of the last chunk sent.
                cancelOrdersResp.ReturnStatus = resp.ReturnStatus
                ' Only the exact description "Success" counts. Any other description stops the
                ' loop, so later chunks are never sent and their slots in Orders are left as
                ' allocated.
                If resp.ReturnStatus.Description = "Success" Then
                    Array.Copy(resp.Orders, 0, cancelOrdersResp.Orders, u, r - u + 1)
                Else
                    logDiagnostic(Nothing, "Error cancelling bet(s): " & resp.ReturnStatus.Description, Nothing)
                    Exit Do
                End If
                u = r + 1
            Loop
        Catch e As Exception
            ' An exception replaces any status from earlier chunks with a fresh one reading
            ' "API_ERROR". Results already copied stay in Orders.
            cancelOrdersResp.ReturnStatus = New betdaq.ReturnStatus
            cancelOrdersResp.ReturnStatus.Description = "API_ERROR"
        End Try
        Return cancelOrdersResp
    End Function

    ''' <summary>
    ''' Same chunked cancellation as cancelOrdersBatch, but it uses the valrenia request and
    ''' response types and the valreniaExchSecure client.
    ''' </summary>
    Private Function cancelOrdersBatchValrenia(cancelOrdersReq As valrenia.CancelOrdersRequest) As valrenia.CancelOrdersResponse
        Dim cancelOrdersResp As New valrenia.CancelOrdersResponse
        ReDim cancelOrdersResp.Orders(cancelOrdersReq.OrderHandle.Length - 1)
        Try
            valreniaExchSecure.Timeout = 30000
            Dim u, r As Integer
            Dim req As New valrenia.CancelOrdersRequest
            Dim resp As valrenia.CancelOrdersResponse
            u = 0
            Do While (u <= cancelOrdersReq.OrderHandle.Length - 1)
                ' Chunks of at most ten handles, with r clamped to the last index. Each chunk's
                ' results land at offset u in the output.
                r = u + 9
                If r > cancelOrdersReq.OrderHandle.Length - 1 Then r = cancelOrdersReq.OrderHandle.Length - 1
                ReDim req.OrderHandle(r - u)
                Array.Copy(cancelOrdersReq.OrderHandle, u, req.OrderHandle, 0, r - u + 1)
                resp = valreniaExchSecure.CancelOrders(req)
                ' The last chunk's status wins. A non-"Success" description logs and stops sending
                ' the remaining chunks.
                cancelOrdersResp.ReturnStatus = resp.ReturnStatus
                If resp.ReturnStatus.Description = "Success" Then
                    Array.Copy(resp.Orders, 0, cancelOrdersResp.Orders, u, r - u + 1)
                Else
                    logDiagnostic(Nothing, "Error cancelling bet(s): " & resp.ReturnStatus.Description, Nothing)
                    Exit Do
                End If
                u = r + 1
            Loop
        Catch e As Exception
            ' On an exception the caller sees the description "API_ERROR", replacing whatever
            ' status a chunk returned.
            cancelOrdersResp.ReturnStatus = New valrenia.ReturnStatus
            cancelOrdersResp.ReturnStatus.Description = "API_ERROR"
        End Try
        Return cancelOrdersResp
    End Function

End Class
