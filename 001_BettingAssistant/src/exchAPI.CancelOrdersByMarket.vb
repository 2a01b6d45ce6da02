' Cancels exchange orders, either a batch of individual bets or everything on one market, and
' forwards order updates, choosing a back end from Constants.apiInUse. The public entry points
' cancelOrdersByMarket and updateOrders only dispatch. Each private variant builds its
' exchange-specific request, times the call with the class-level stopWatch and stores the duration
' in responseTime. It then maps the reply onto the common CancelBetsResp or CancelBetsByMarketResp
' types. Every variant catches its own exceptions and reports them through errorCode as API_ERROR
' instead of throwing, and responseTime holds the duration of whichever request last completed.
Imports System.Security.Cryptography.X509Certificates

Imports Betting_Assistant.JSON.JSON

Imports System.Threading
Imports System.Web
Imports System.Net.Http
Imports System.Xml.Serialization

Imports Betting_Assistant.Constants
Imports IRemoteLib


Partial Public Class exchAPI

#Region "Variables"
#Region "Betfair API URLs"


#End Region

#Region "Class-wide variables"

#End Region

#Region "Betdaq Variables"

#End Region


#Region "Valrenia Variables"

#End Region

#End Region


#Region "Public Methods"


#Region "Cancel Orders"

    ''' <summary>
    ''' Sends one batch cancel for the given bet ids through cancelOrdersBatch and turns the reply
    ''' into per-bet results. A zero betId anywhere in the list blocks the whole batch: nothing is
    ''' sent, the error is logged, errorCode becomes API_ERROR and betResults stays Nothing.
    ''' Example: ids {101, 0} send nothing, while ids {101, 202} go out together in one request. An
    ''' empty orders array builds a zero-length handle array and still makes the call.
    ''' </summary>
    Private Function cancelOrdersBetdaq(marketId As String, ausMarket As Boolean, orders As CancelBets(), timeOut As Integer) As CancelBetsResp

        Dim cancelReq As New betdaq.CancelOrdersRequest
        Dim responseJSON As String = ""
        Dim betNum As Integer
        Dim CancelResp As New CancelBetsResp
        Dim noBetIdZero = True

        Try

            'Create batch of bet ids to cancel orders
            Dim orderHandles(0 To orders.Length - 1) As Long
            noBetIdZero = True

            ' Copies ids in request order while checking for zero. The loop always runs to the
            ' end, so every id is copied even after a zero has been seen.
            For betNum = 0 To orders.Length - 1
                orderHandles(betNum) = orders(betNum).betId
                If orders(betNum).betId = 0 Then
                    noBetIdZero = False
                End If
            Next
            cancelReq.OrderHandle = orderHandles

            Dim tmpCancelResp As betdaq.CancelOrdersResponse

            ' The timeout is set on the class-level betdaqExchSecure client, which keeps this
            ' value for any later call made through it.
            betdaqExchSecure.Timeout = timeOut


            ' Timing covers only the exchange request. If the request throws, control jumps to the
            ' outer Catch before Stop, so responseTime keeps its previous value.
            stopWatch.Reset()
            stopWatch.Start()

            Try
                If noBetIdZero = True Then
                    tmpCancelResp = cancelOrdersBatch(cancelReq)
                Else
                    logDiagnostic(Nothing, "cancelOrders error. At least one betId is zero.", Nothing)
                    Throw New Exception("At east one bet id is 0")
                End If

            Catch ex As Exception
                ' Rethrown exceptions, including the zero-id one raised just above, reach the
                ' outer Catch, which logs them and returns API_ERROR.
                Throw ex
            End Try

            stopWatch.Stop()
            responseTime = stopWatch.ElapsedMilliseconds

            ' The array is sized from the request, but slots are filled by position in the reply.
            ' Slots beyond the reply's order count stay Nothing, and each betId comes from the
            ' reply's OrderHandle rather than from the request.
            ReDim CancelResp.betResults(0 To orders.Length - 1)
            For betNum = 0 To tmpCancelResp.Orders.Length - 1
                CancelResp.betResults(betNum) = New CancelBetsResult
            Next

            'Check for errors
            If tmpCancelResp.ReturnStatus.Description = "Success" Then
                ' Only the exact Description "Success" counts as OK. Any other text yields
                ' API_ERROR, with the result objects already created but left unpopulated.
                CancelResp.errorCode = CancelBetsErrorEnum.OK
                For betNum = 0 To tmpCancelResp.Orders.Length - 1
                    CancelResp.betResults(betNum).betId = tmpCancelResp.Orders(betNum).OrderHandle
                    CancelResp.betResults(betNum).sizeCancelled = Convert.ToDouble(tmpCancelResp.Orders(betNum).cancelledForSideStake)
                    ' A positive cancelledForSideStake means some unmatched stake was removed. For
                    ' example, 5.0 gives success True and REMAINING_CANCELLED, while 0 means
                    ' nothing was left to cancel and gives TAKEN_OR_LAPSED.
                    If CancelResp.betResults(betNum).sizeCancelled > 0 Then
                        CancelResp.betResults(betNum).success = True
                        CancelResp.betResults(betNum).resultCode = CancelBetsResultEnum.REMAINING_CANCELLED
                    Else
                        CancelResp.betResults(betNum).success = False
                        CancelResp.betResults(betNum).resultCode = CancelBetsResultEnum.TAKEN_OR_LAPSED
                    End If
                Next

            Else
                CancelResp.errorCode = CancelBetsErrorEnum.API_ERROR

            End If

        Catch ex As Exception
            ' Failures are logged with full exception detail. Depending on where the failure
            ' happened, betResults may be Nothing or only partly filled when API_ERROR is
            ' returned.
            logDiagnostic(Nothing, "cancelOrders error: " & ex.ToString, Nothing)
            logDiagnostic(Nothing, "cancelOrders response json: " & responseJSON, Nothing)
            CancelResp.errorCode = CancelBetsErrorEnum.API_ERROR

        End Try
        Return CancelResp

    End Function

    ''' <summary>
    ''' Valrenia counterpart of cancelOrdersBetdaq, with the same zero-id check, positional result
    ''' mapping and error handling.
    ''' </summary>
    Private Function cancelOrdersValrenia(marketId As String, ausMarket As Boolean, orders As CancelBets(), timeOut As Integer) As CancelBetsResp

        Dim cancelReq As New valrenia.CancelOrdersRequest
        Dim responseJSON As String = ""
        Dim betNum As Integer
        Dim CancelResp As New CancelBetsResp
        Dim noBetIdZero = True

        Try

            'Create batch of bet ids to cancel orders
            Dim orderHandles(0 To orders.Length - 1) As Long
            noBetIdZero = True

            For betNum = 0 To orders.Length - 1
                orderHandles(betNum) = orders(betNum).betId
                If orders(betNum).betId = 0 Then
                    noBetIdZero = False
                End If
            Next
            cancelReq.OrderHandle = orderHandles

            Dim tmpCancelResp As valrenia.CancelOrdersResponse

            ' The same class-level stopWatch and responseTime used by the other cancel variants
            ' record this call's duration.
            stopWatch.Reset()
            stopWatch.Start()

            Try
                If noBetIdZero = True Then
                    tmpCancelResp = cancelOrdersBatchValrenia(cancelReq)
                Else
                    logDiagnostic(Nothing, "cancelOrders error. At least one betId is zero.", Nothing)
                    Throw New Exception("At east one bet id is 0")
                End If

            Catch ex As Exception
                Throw ex
            End Try

            stopWatch.Stop()
            responseTime = stopWatch.ElapsedMilliseconds

            ReDim CancelResp.betResults(0 To orders.Length - 1)
            For betNum = 0 To tmpCancelResp.Orders.Length - 1
                CancelResp.betResults(betNum) = New CancelBetsResult
            Next

            'Check for errors
            If tmpCancelResp.ReturnStatus.Description = "Success" Then
                CancelResp.errorCode = CancelBetsErrorEnum.OK
                For betNum = 0 To tmpCancelResp.Orders.Length - 1
                    CancelResp.betResults(betNum).betId = tmpCancelResp.Orders(betNum).OrderHandle
                    CancelResp.betResults(betNum).sizeCancelled = Convert.ToDouble(tmpCancelResp.Orders(betNum).cancelledForSideStake)
                    If CancelResp.betResults(betNum).sizeCancelled > 0 Then
                        CancelResp.betResults(betNum).success = True
                        CancelResp.betResults(betNum).resultCode = CancelBetsResultEnum.REMAINING_CANCELLED
                    Else
                        CancelResp.betResults(betNum).success = False
                        CancelResp.betResults(betNum).resultCode = CancelBetsResultEnum.TAKEN_OR_LAPSED
                    End If
                Next

            Else
                CancelResp.errorCode = CancelBetsErrorEnum.API_ERROR

            End If

        Catch ex As Exception
            logDiagnostic(Nothing, "cancelOrders error: " & ex.ToString, Nothing)
            logDiagnostic(Nothing, "cancelOrders response json: " & responseJSON, Nothing)
            CancelResp.errorCode = CancelBetsErrorEnum.API_ERROR

        End Try
        Return CancelResp

    End Function

#End Region

#Region "Cancel Orders By Market"


    ''' <summary>
    ''' Dispatches on Constants.apiInUse. If it matches none of the three constants, Nothing is
    ''' returned rather than a response carrying an error code.
    ''' </summary>
    Public Function cancelOrdersByMarket(cancelReq As CancelBetsByMarketReq, ausMarket As Boolean, timeOut As Integer) As CancelBetsByMarketResp

        Select Case Constants.apiInUse
            Case Constants.BETFAIR_API_USED
                Return cancelOrdersByMarketBetfair(cancelReq, ausMarket, timeOut)
            Case Constants.BETDAQ_API_USED
                Return cancelOrdersByMarketBetdaq(cancelReq, ausMarket, timeOut)
            Case Constants.VALRENIA_API_USED
                Return cancelOrdersByMarketValrenia(cancelReq, ausMarket, timeOut)

        End Select
        Return Nothing

    End Function

    ''' <summary>
    ''' Posts a market-wide cancel as a JSON body to the cancelOrders/ endpoint through doPostData,
    ''' then reads status and instructionReports from the decoded reply. Only the first entry of
    ''' cancelReq.markets is used, and an empty list throws and is reported as API_ERROR. Unlike the
    ''' batch cancel variants, exceptions here are not logged.
    ''' </summary>
    Private Function cancelOrdersByMarketBetfair(cancelReq As CancelBetsByMarketReq, ausMarket As Boolean, timeOut As Integer) As CancelBetsByMarketResp

        Dim betfairReq As String
        Dim betfairResp As String
        Dim decodeResp As Object
        Dim x As Integer
        Dim btObj As Object
        Dim reportStatus As String
        Dim errorCode As String
        Dim CancelBetsByMarketResp As New CancelBetsByMarketResp
        Dim markStr As String
        Dim thisURL As String
        Dim marketIdPrefix As Byte

        Try
            ' ausMarket picks both the base URL and the market id prefix. Example: ausMarket False
            ' with market value "12345" posts {"marketId":"1.12345"} to apiURL & "cancelOrders/",
            ' while True posts "2.12345" to apiAusURL. The value is inserted into the JSON text
            ' as-is.
            If ausMarket = True Then
                thisURL = apiAusURL
                marketIdPrefix = 2
            Else
                thisURL = apiURL
                marketIdPrefix = 1
            End If

            ' markStr is the bare market value without the prefix, and this bare form is what gets
            ' echoed back in results(0).marketId.
            markStr = cancelReq.markets(0).Value
            betfairReq = "{" & _
                            """marketId"":""" & marketIdPrefix & "." & markStr & """" & _
                            "}"


            stopWatch.Reset()
            stopWatch.Start()
            Try
                ' A transport failure skips the timing Stop and ends in the outer Catch as
                ' API_ERROR.
                betfairResp = doPostData(thisURL & "cancelOrders/", betfairReq, timeOut, True, False, Nothing, "")
            Catch ex As Exception
                Throw ex
            End Try
            stopWatch.Stop()
            responseTime = stopWatch.ElapsedMilliseconds


            ' decodeResp is an Object, so every key lookup below is late-bound. Any exception
            ' raised while reading the reply ends as API_ERROR.
            decodeResp = JsonDecode(betfairResp)

            ' PROCESSED_WITH_ERRORS is still treated as a top-level OK, and the per-instruction
            ' reports below decide resultCode. Because Or is used rather than OrElse, both status
            ' comparisons are always evaluated.
            If decodeResp("status") = "SUCCESS" Or decodeResp("status") = "PROCESSED_WITH_ERRORS" Then
                CancelBetsByMarketResp.errorCode = CancelBetsByMarketErrorEnum.OK
                ReDim CancelBetsByMarketResp.results(0)
                CancelBetsByMarketResp.results(0) = New CancelBetsByMarketResult
                CancelBetsByMarketResp.results(0).marketId = markStr

                ' Every report writes to the same single results(0), so with several reports the
                ' last one whose status and code are matched decides resultCode. A report whose
                ' status is not SUCCESS, FAILURE or TIMEOUT, or whose errorCode is not listed,
                ' leaves the earlier value. With zero reports, resultCode keeps its default.
                For x = 0 To decodeResp("instructionReports").count - 1
                    btObj = decodeResp("instructionReports")(x)

                    reportStatus = btObj("status").ToString
                    Select Case reportStatus
                        Case "SUCCESS"
                            CancelBetsByMarketResp.results(0).resultCode = CancelBetsByMarketResultEnum.OK
                        Case "FAILURE", "TIMEOUT"
                            errorCode = btObj("errorCode").ToString
                            ' Only two codes get a distinct result: BET_TAKEN_OR_LAPSED becomes
                            ' NO_UNMATCHED_BETS and INVALID_PERSISTENCE_TYPE becomes
                            ' BET_NOT_CANCELLED. Every other listed code maps to UNKNOWN_ERROR.
                            ' Example: a FAILURE report carrying BET_TAKEN_OR_LAPSED yields
                            ' errorCode OK with resultCode NO_UNMATCHED_BETS.
                            Select Case errorCode
                                Case "INVALID_BET_SIZE"
                                    CancelBetsByMarketResp.results(0).resultCode = CancelBetsByMarketResultEnum.UNKNOWN_ERROR
                                Case "INVALID_RUNNER"
                                    CancelBetsByMarketResp.results(0).resultCode = CancelBetsByMarketResultEnum.UNKNOWN_ERROR
                                Case "BET_TAKEN_OR_LAPSED"
                                    CancelBetsByMarketResp.results(0).resultCode = CancelBetsByMarketResultEnum.NO_UNMATCHED_BETS
                                Case "BET_IN_PROGRESS"
                                    CancelBetsByMarketResp.results(0).resultCode = CancelBetsByMarketResultEnum.UNKNOWN_ERROR
                                Case "RUNNER_REMOVED"
                                    CancelBetsByMarketResp.results(0).resultCode = CancelBetsByMarketResultEnum.UNKNOWN_ERROR
                                Case "MARKET_NOT_OPEN_FOR_BETTING"
                                    CancelBetsByMarketResp.results(0).resultCode = CancelBetsByMarketResultEnum.UNKNOWN_ERROR
                                Case "LOSS_LIMIT_EXCEEDED"
                                    CancelBetsByMarketResp.results(0).resultCode = CancelBetsByMarketResultEnum.UNKNOWN_ERROR
                                Case "MARKET_NOT_OPEN_FOR_BSP_BETTING"
                                    CancelBetsByMarketResp.results(0).resultCode = CancelBetsByMarketResultEnum.UNKNOWN_ERROR
                                Case "INVALID_PRICE_EDIT"
                                    CancelBetsByMarketResp.results(0).resultCode = CancelBetsByMarketResultEnum.UNKNOWN_ERROR
                                Case "INVALID_ODDS"
                                    CancelBetsByMarketResp.results(0).resultCode = CancelBetsByMarketResultEnum.UNKNOWN_ERROR
                                Case "INSUFFICIENT_FUNDS"
                                    CancelBetsByMarketResp.results(0).resultCode = CancelBetsByMarketResultEnum.UNKNOWN_ERROR
                                Case "INVALID_PERSISTENCE_TYPE"
                                    CancelBetsByMarketResp.results(0).resultCode = CancelBetsByMarketResultEnum.BET_NOT_CANCELLED
                                Case "ERROR_IN_MATCHER"
                                    CancelBetsByMarketResp.results(0).resultCode = CancelBetsByMarketResultEnum.UNKNOWN_ERROR
                                Case "INVALID_BACK_LAY_COMBINATION"
                                    CancelBetsByMarketResp.results(0).resultCode = CancelBetsByMarketResultEnum.UNKNOWN_ERROR
                                Case "ERROR_IN_ORDER"
                                    CancelBetsByMarketResp.results(0).resultCode = CancelBetsByMarketResultEnum.UNKNOWN_ERROR
                                Case "INVALID_BID_TYPE"
                                    CancelBetsByMarketResp.results(0).resultCode = CancelBetsByMarketResultEnum.UNKNOWN_ERROR
                                Case "INVALID_BET_ID"
                                    CancelBetsByMarketResp.results(0).resultCode = CancelBetsByMarketResultEnum.UNKNOWN_ERROR
                                Case "CANCELLED_NOT_PLACED"
                                    CancelBetsByMarketResp.results(0).resultCode = CancelBetsByMarketResultEnum.UNKNOWN_ERROR
                                Case "RELATED_ACTION_FAILED"
                                    CancelBetsByMarketResp.results(0).resultCode = CancelBetsByMarketResultEnum.UNKNOWN_ERROR
                                Case "NO_ACTION_REQUIRED"
                                    CancelBetsByMarketResp.results(0).resultCode = CancelBetsByMarketResultEnum.UNKNOWN_ERROR
                            End Select
                    End Select
                Next
            Else

                ' A response without an errorCode key throws and lands in the Catch as API_ERROR.
                ' A code not listed here is reported as API_ERROR.
                Select Case decodeResp("errorCode").ToString
                    ' Every listed code gives the same API_ERROR as Case Else. In this branch
                    ' results is never allocated, so it stays Nothing.
                    Case "ERROR_IN_MATCHER"
                        CancelBetsByMarketResp.errorCode = CancelBetsByMarketErrorEnum.API_ERROR
                    Case "BET_IN_ACTION_ERROR"
                        CancelBetsByMarketResp.errorCode = CancelBetsByMarketErrorEnum.API_ERROR
                    Case "INVALID_ACCOUNT_STATE"
                        CancelBetsByMarketResp.errorCode = CancelBetsByMarketErrorEnum.API_ERROR
                    Case "INVALID_WALLET_STATUS"
                        CancelBetsByMarketResp.errorCode = CancelBetsByMarketErrorEnum.API_ERROR
                    Case "INSUFFICIENT_FUNDS"
                        CancelBetsByMarketResp.errorCode = CancelBetsByMarketErrorEnum.API_ERROR
                    Case "LOSS_LIMIT_EXCEEDED"
                        CancelBetsByMarketResp.errorCode = CancelBetsByMarketErrorEnum.API_ERROR
                    Case "MARKET_SUSPENDED"
                        CancelBetsByMarketResp.errorCode = CancelBetsByMarketErrorEnum.API_ERROR
                    Case "MARKET_NOT_OPEN_FOR_BETTING"
                        CancelBetsByMarketResp.errorCode = CancelBetsByMarketErrorEnum.API_ERROR
                    Case "DUPLICATE_TRANSACTION"
                        CancelBetsByMarketResp.errorCode = CancelBetsByMarketErrorEnum.API_ERROR
                    Case "INVALID_ORDER"
                        CancelBetsByMarketResp.errorCode = CancelBetsByMarketErrorEnum.API_ERROR
                    Case "INVALID_MARKET_ID"
                        CancelBetsByMarketResp.errorCode = CancelBetsByMarketErrorEnum.API_ERROR
                    Case "PERMISSION_DENIED"
                        CancelBetsByMarketResp.errorCode = CancelBetsByMarketErrorEnum.API_ERROR
                    Case "DUPLICATE_BETIDS"
                        CancelBetsByMarketResp.errorCode = CancelBetsByMarketErrorEnum.API_ERROR
                    Case "NO_ACTION_REQUIRED"
                        CancelBetsByMarketResp.errorCode = CancelBetsByMarketErrorEnum.API_ERROR
                    Case "SERVICE_UNAVAILABLE"
                        CancelBetsByMarketResp.errorCode = CancelBetsByMarketErrorEnum.API_ERROR
                    Case "REJECTED_BY_REGULATOR"
                        CancelBetsByMarketResp.errorCode = CancelBetsByMarketErrorEnum.API_ERROR
                    Case Else
                        CancelBetsByMarketResp.errorCode = CancelBetsByMarketErrorEnum.API_ERROR
                End Select

            End If

        Catch ex As Exception
            ' Reached for transport, decoding and lookup failures. Depending on how far processing
            ' got, results may be Nothing or hold one partly filled entry.
            CancelBetsByMarketResp.errorCode = CancelBetsByMarketErrorEnum.API_ERROR

        End Try

        Return CancelBetsByMarketResp

    End Function


    ''' <summary>
    ''' Cancels all orders on one market through betdaqExchSecure.CancelAllOrdersOnMarket. The
    ''' market value must convert to a Long: CLng("12345") gives 12345, while a non-numeric value
    ''' throws before any request is sent and is reported as API_ERROR with results left Nothing.
    ''' </summary>
    Private Function cancelOrdersByMarketBetdaq(cancelReq As CancelBetsByMarketReq, ausMarket As Boolean, timeOut As Integer) As CancelBetsByMarketResp

        Dim betdaqCancelMarReq As New betdaq.CancelAllOrdersOnMarketRequest
        Dim CancelBetsByMarketResp As New CancelBetsByMarketResp
        Dim markStr As String

        Try

            markStr = cancelReq.markets(0).Value
            betdaqCancelMarReq.MarketIds = {CLng(markStr)}

            Dim betdaqCancelMarResp As betdaq.CancelAllOrdersOnMarketResponse


            stopWatch.Reset()
            stopWatch.Start()
            Try
                ' The timeout is assigned on the class-level client inside the timed block, and it
                ' stays in force for later calls made through betdaqExchSecure.
                betdaqExchSecure.Timeout = timeOut
                betdaqCancelMarResp = betdaqExchSecure.CancelAllOrdersOnMarket(betdaqCancelMarReq)
            Catch ex As Exception
                Throw ex
            End Try
            stopWatch.Stop()
            responseTime = stopWatch.ElapsedMilliseconds


            ' results is built only after the call returns. A thrown call therefore leaves results
            ' Nothing, while a non-success reply still yields one entry.
            ReDim CancelBetsByMarketResp.results(0)
            CancelBetsByMarketResp.results(0) = New CancelBetsByMarketResult

            CancelBetsByMarketResp.results(0).marketId = markStr

            Dim retStatus As String = betdaqCancelMarResp.ReturnStatus.Description

            ' Success gives OK at both levels. Any other Description gives API_ERROR overall and
            ' BET_NOT_CANCELLED for the market; for example, a failed reply for "12345" returns
            ' one result with marketId "12345" and resultCode BET_NOT_CANCELLED.
            If retStatus = "Success" Then
                CancelBetsByMarketResp.errorCode = CancelBetsByMarketErrorEnum.OK
                CancelBetsByMarketResp.results(0).resultCode = CancelBetsByMarketResultEnum.OK

            Else
                CancelBetsByMarketResp.errorCode = CancelBetsByMarketErrorEnum.API_ERROR
                CancelBetsByMarketResp.results(0).resultCode = CancelBetsByMarketResultEnum.BET_NOT_CANCELLED

            End If

        Catch ex As Exception
            CancelBetsByMarketResp.errorCode = CancelBetsByMarketErrorEnum.API_ERROR

        End Try

        Return CancelBetsByMarketResp


    End Function

    ''' <summary>
    ''' Valrenia counterpart of cancelOrdersByMarketBetdaq, with the same single-market rule and
    ''' status mapping.
    ''' </summary>
    Private Function cancelOrdersByMarketValrenia(cancelReq As CancelBetsByMarketReq, ausMarket As Boolean, timeOut As Integer) As CancelBetsByMarketResp

        Dim valreniaCancelMarReq As New valrenia.CancelAllOrdersOnMarketRequest
        Dim CancelBetsByMarketResp As New CancelBetsByMarketResp
        Dim markStr As String

        Try

            markStr = cancelReq.markets(0).Value
            valreniaCancelMarReq.MarketIds = {CLng(markStr)}

            Dim valreniaCancelMarResp As valrenia.CancelAllOrdersOnMarketResponse


            stopWatch.Reset()
            stopWatch.Start()
            Try
                ' The timeout is set on the class-level valreniaExchSecure client and stays in
                ' force for its later calls.
                valreniaExchSecure.Timeout = timeOut
                valreniaCancelMarResp = valreniaExchSecure.CancelAllOrdersOnMarket(valreniaCancelMarReq)
            Catch ex As Exception
                Throw ex
            End Try
            stopWatch.Stop()
            responseTime = stopWatch.ElapsedMilliseconds


            ' As in the other market variant, the single result entry exists only when the call
            ' returned, so an exception leaves results Nothing.
            ReDim CancelBetsByMarketResp.results(0)
            CancelBetsByMarketResp.results(0) = New CancelBetsByMarketResult

            CancelBetsByMarketResp.results(0).marketId = markStr

            Dim retStatus As String = valreniaCancelMarResp.ReturnStatus.Description

            If retStatus = "Success" Then
                CancelBetsByMarketResp.errorCode = CancelBetsByMarketErrorEnum.OK
                CancelBetsByMarketResp.results(0).resultCode = CancelBetsByMarketResultEnum.OK

            Else
                CancelBetsByMarketResp.errorCode = CancelBetsByMarketErrorEnum.API_ERROR
                CancelBetsByMarketResp.results(0).resultCode = CancelBetsByMarketResultEnum.BET_NOT_CANCELLED

            End If

        Catch ex As Exception
            CancelBetsByMarketResp.errorCode = CancelBetsByMarketErrorEnum.API_ERROR

        End Try

        Return CancelBetsByMarketResp


    End Function


#End Region

#Region "Order Updates"

    ''' <summary>
    ''' Follows the same dispatch rule as cancelOrdersByMarket: an unmatched Constants.apiInUse
    ''' returns Nothing, and each branch receives all four arguments unchanged.
    ''' </summary>
    Public Function updateOrders(marketId As String, ausMarket As Boolean, orders As UpdateBets(), timeOut As Integer) As UpdateBetsResp

        Select Case Constants.apiInUse
            Case Constants.BETFAIR_API_USED
                Return updateOrdersBetfair(marketId, ausMarket, orders, timeOut)
            Case Constants.BETDAQ_API_USED
                Return updateOrdersBetdaq(marketId, ausMarket, orders, timeOut)
            Case Constants.VALRENIA_API_USED
                Return updateOrdersValrenia(marketId, ausMarket, orders, timeOut)

        End Select
        Return Nothing

    End Function

#End Region

#End Region

End Class
