' Wraps each exchange operation of an exchAPI instance in a method that times the call, checks the
' per-bet results and turns any failure into a new exception. Every method follows one order:
' reset and start stopWatch, call exchangeApi, stop the watch into responseTime, then return the
' response. That response also stays in a private field until the next call of the same kind. The
' market and bet reads also consult reqCounter before the call, and afterwards update respCounter
' under a lock whether or not the call succeeded. The order methods round their amounts to two
' decimals before sending and log any result code outside an accepted set, while other errors are
' logged only when verboseDiagnostic is set and then rethrown as "<method> timed out" with the
' original as InnerException.
Imports System.Threading
Public Class BetfairAPI
    'this class provides a layer of abstraction between the exchAPI class and the rest of the betting engine
    'it adds a layer of diagnostic, ensures orders comply with all rules, ensures request throttling
    'and ensures orders are executed with appropriate retries where necessary
    Dim exchangeApi As New exchAPI
    ''' <summary>
    ''' One Stopwatch serves every method of the instance; each call resets it before starting, so
    ''' it never carries time over from an earlier request.
    ''' </summary>
    Dim stopWatch As New Stopwatch
    ''' <summary>
    ''' Elapsed milliseconds of the most recent call that returned normally; when a call throws, the
    ''' stopwatch is never read and the previous value stays.
    ''' </summary>
    Public responseTime As Long

    'private variables for updates
    Private bfGetMarketResp As GetMarketResp
    Private bfGetMarketResps() As GetMarketResp
    Private bfAccountFundsResp As GetAccountFundsResp
    Private bfGetBetResp As GetBetResp
    Private bfCancelBetsResp As CancelBetsResp
    Private bfUpdateBetsresp As UpdateBetsResp
    Private bfPlaceBetsResp As New PlaceBetsResp
    Private bfCancelBetsByMarketReq As CancelBetsByMarketReq
    Private bfCancelBetsByMarketResp As CancelBetsByMarketResp
    Public bfGetMarketProfitAndLossResp As GetMarketProfitAndLossResp
    Private bfGetEventTypesResp As GetEventTypesResp

    Private Sub timeOutElapsed(ByVal state As Object)

    End Sub
    ''' <summary>
    ''' Returns the exchange's market response for marketId; the request counter is consulted after
    ''' the stopwatch starts, so responseTime here includes any time spent in getRequestDelay.
    ''' </summary>
    Public Function getMarket(ByVal marketId As Integer, ByVal locale As String, ByVal ausMarket As Boolean, ByVal timeout As Integer) As GetMarketResp
        Try
            stopWatch.Reset()
            stopWatch.Start()
            'now we approach the api

            reqCounter.getRequestDelay(RequestCounter.requestType.getMarketPricesCompressed, My.Settings.throttleLimit, "")
            Try
                bfGetMarketResp = exchangeApi.getMarket(marketId, ausMarket, locale, timeout)
            Catch ex As Exception
                Throw ex
            Finally
                ' Runs in Finally, so the response counter is updated for every attempted request,
                ' including ones that failed; the lock serializes callers that share respCounter.
                SyncLock respCounter
                    respCounter.updateExcessCount(Now)
                End SyncLock
            End Try
            stopWatch.Stop()
            responseTime = stopWatch.ElapsedMilliseconds
            getMarket = bfGetMarketResp
        Catch ex As Exception
            If verboseDiagnostic Then logDiagnostic(vbNullString, "getMarket error" & ControlChars.Lf & ex.ToString, Nothing)
            Throw New Exception("getMarket timed out", ex)

        End Try
    End Function
    ''' <summary>
    ''' Batch form of getMarket for several ids at once: the request counter is consulted once and
    ''' the response counter updated once per batch, whatever the number of ids, and failures are
    ''' logged with the getMarket wording.
    ''' </summary>
    Public Function getMarkets(ByVal marketId() As String, ByVal locale As String, ByVal ausMarket As Boolean, ByVal timeout As Integer) As GetMarketResp()
        Try
            stopWatch.Reset()
            stopWatch.Start()
            'now we approach the api

            reqCounter.getRequestDelay(RequestCounter.requestType.getMarketPricesCompressed, My.Settings.throttleLimit, "")
            Try
                bfGetMarketResps = exchangeApi.getMarkets(marketId, ausMarket, locale, timeout)
            Catch ex As Exception
                Throw ex
            Finally
                SyncLock respCounter
                    respCounter.updateExcessCount(Now)
                End SyncLock
            End Try
            stopWatch.Stop()
            responseTime = stopWatch.ElapsedMilliseconds
            getMarkets = bfGetMarketResps
        Catch ex As Exception
            If verboseDiagnostic Then logDiagnostic(vbNullString, "getMarket error" & ControlChars.Lf & ex.ToString, Nothing)
            Throw New Exception("getMarket timed out", ex)

        End Try
    End Function
    ''' <summary>
    ''' Unlike the market and bet reads, this call goes through neither the request counter nor the
    ''' response counter.
    ''' </summary>
    Public Function getAccountFunds(ByVal ausMarket As Boolean, ByVal timeout As Integer, ByVal mainThread As Boolean, Optional ByVal logResponse As Boolean = False) As GetAccountFundsResp
        Try
            stopWatch.Reset()
            stopWatch.Start()
            'now we approach the api
            Try
                bfAccountFundsResp = exchangeApi.getAccountFunds(ausMarket, logResponse)

            Catch ex As Exception
                Throw ex
            End Try
            stopWatch.Stop()
            responseTime = stopWatch.ElapsedMilliseconds
            getAccountFunds = bfAccountFundsResp
        Catch ex As Exception
            If verboseDiagnostic Then logDiagnostic(vbNullString, "getAccountFunds error" & ControlChars.Lf & ex.ToString, Nothing)
            Throw New Exception("getAccountFunds timed out", ex)

        End Try
    End Function
    ''' <summary>
    ''' Here the request counter is consulted before the stopwatch starts, so responseTime covers
    ''' only the exchange call, unlike getMarket.
    ''' </summary>
    Public Function getBet(ByVal betId As Long, ByVal comInterface As Boolean, ByVal getSelecName As Boolean, ByVal timeout As Integer, ByVal mainThread As Boolean) As GetBetResp
        Try
            reqCounter.getRequestDelay(RequestCounter.requestType.getBet, My.Settings.throttleLimit, "")
            stopWatch.Reset()
            stopWatch.Start()
            'now we approach the api
            Try
                bfGetBetResp = exchangeApi.getBet(betId, comInterface, getSelecName)
            Catch ex As Exception
                Throw ex
            Finally
                SyncLock respCounter
                    respCounter.updateExcessCount(Now)
                End SyncLock
            End Try
            stopWatch.Stop()
            responseTime = stopWatch.ElapsedMilliseconds
            getBet = bfGetBetResp
        Catch ex As Exception
            If verboseDiagnostic Then logDiagnostic(vbNullString, "getBet error" & ControlChars.Lf & ex.ToString, Nothing)
            Throw New Exception("getBet timed out", ex)

        End Try
    End Function
    ''' <summary>
    ''' Cancels the given bets in one market and returns the exchange response even when some bets
    ''' fail; those failures are only logged.
    ''' </summary>
    Public Function cancelBets(ByVal bets() As CancelBets, ByVal marketId As String, ByVal mirrorBet As Boolean, ByVal mirrorBetId As Byte, ByVal ausMarket As Boolean, ByVal timeout As Integer) As CancelBetsResp
        Try
            'dummy code to fix late binding warnng...
            For Each bet In bets
                ' Amounts are rounded to two decimals before the request, e.g. 3.456 becomes 3.46.
                bet.cancelAmount = Math.Round(bet.cancelAmount, 2)
            Next
            stopWatch.Reset()
            stopWatch.Start()
            'now we approach the api
            Try
                bfCancelBetsResp = exchangeApi.cancelOrders(marketId, ausMarket, bets, timeout)
            Catch ex As Exception
                Throw ex
            End Try
            stopWatch.Stop()
            responseTime = stopWatch.ElapsedMilliseconds
            ' betResults can be Nothing, in which case no per-bet check is made.
            If Not IsNothing(bfCancelBetsResp.betResults) Then
                For i As Integer = 0 To bfCancelBetsResp.betResults.Length - 1
                    ' OK, REMAINING_CANCELLED and TAKEN_OR_LAPSED count as success; any other code
                    ' is logged with the bet id whether or not verboseDiagnostic is set.
                    If bfCancelBetsResp.betResults(i).resultCode <> CancelBetsResultEnum.OK And Not bfCancelBetsResp.betResults(i).resultCode = CancelBetsResultEnum.REMAINING_CANCELLED And Not bfCancelBetsResp.betResults(i).resultCode = CancelBetsResultEnum.TAKEN_OR_LAPSED Then
                        logDiagnostic(vbNullString, "cancelBets error, ref: " & bfCancelBetsResp.betResults(i).betId.ToString & ", result code:" & bfCancelBetsResp.betResults(i).resultCode.ToString, Nothing)
                    End If
                Next
            End If
            cancelBets = bfCancelBetsResp
        Catch ex As Exception
            If verboseDiagnostic Then logDiagnostic(vbNullString, "cancelBets error" & ControlChars.Lf & ex.ToString, Nothing)
            Throw New Exception("cancelBets timed out", ex)

        End Try
    End Function
    Public Function updateBets(ByVal bets() As UpdateBets, ByVal marketId As String, ByVal mirrorBet As Boolean, ByVal mirrorBetId As Byte, ByVal ausMarket As Boolean, ByVal tb As betfairTabPage, ByVal timeout As Integer) As UpdateBetsResp
        'updates bets in dual odds increment markets
        Try
            For Each bet In bets
                ' Both old and new sizes are rounded to two decimals, e.g. 10.004 becomes 10.
                bet.oldSize = Math.Round(bet.oldSize, 2)
                bet.newSize = Math.Round(bet.newSize, 2)
            Next

            stopWatch.Reset()
            stopWatch.Start()
            'now we approach the api
            Try
                bfUpdateBetsresp = exchangeApi.updateOrders(marketId, ausMarket, bets, timeout)
            Catch ex As Exception
                Throw ex
            End Try
            stopWatch.Stop()
            responseTime = stopWatch.ElapsedMilliseconds
            If Not IsNothing(bfUpdateBetsresp.betResults) Then
                For i As Integer = 0 To bfUpdateBetsresp.betResults.Length - 1
                    ' Five codes count as success here, including the modification and
                    ' partial-cancel outcomes; anything else is logged with the bet id.
                    If bfUpdateBetsresp.betResults(i).resultCode <> UpdateBetsResultEnum.OK And Not bfUpdateBetsresp.betResults(i).resultCode = UpdateBetsResultEnum.NEW_BET_SUBMITTED_SUCCESSFULLY And Not bfUpdateBetsresp.betResults(i).resultCode = UpdateBetsResultEnum.OK_REMAINING_CANCELLED And Not bfUpdateBetsresp.betResults(i).resultCode = UpdateBetsResultEnum.REMAINING_SIZE_CANCELLED And Not bfUpdateBetsresp.betResults(i).resultCode = UpdateBetsResultEnum.PERSISTENCE_MODIFICATION_SUCCESS Then
                        logDiagnostic(vbNullString, "updateBets error, ref: " & bfUpdateBetsresp.betResults(i).betId.ToString & ", result code:" & bfUpdateBetsresp.betResults(i).resultCode.ToString, Nothing)
                    End If
                Next
            End If
            ' The updated-bets event receives the whole result array, including entries just
            ' logged as failures, whenever the exchange returned results.
            If Not IsNothing(bfUpdateBetsresp.betResults) Then raiseBetsUpdatedEvent(bfUpdateBetsresp.betResults)

            updateBets = bfUpdateBetsresp

        Catch ex As Exception
            If verboseDiagnostic Then logDiagnostic(vbNullString, "updateBets error" & ControlChars.Lf & ex.ToString, Nothing)
            Throw New Exception("updateBets timed out", ex)
        End Try

    End Function
    ''' <summary>
    ''' All bets go to the market of bets(0), so the batch is expected to share one market; an empty
    ''' array fails at bets(0) and surfaces as "placeBets timed out".
    ''' </summary>
    Public Function placeBets(ByVal bets() As PlaceExchBets, ByVal mirrorBet As Boolean, ByVal mirrorBetId As Byte, ByVal ausMarket As Boolean, ByVal tb As betfairTabPage, ByVal timeout As Integer) As PlaceBetsResp
        Try
            'dummy code to fix late binding warning
            For Each bet In bets
                ' size is converted to Double and rounded to two decimals before sending.
                bet.size = Math.Round(CDbl(bet.size), 2)
            Next


            stopWatch.Reset()
            stopWatch.Start()
            'now we approach the api
            Try
                bfPlaceBetsResp = exchangeApi.placeOrders(bets(0).marketId, ausMarket, bets, timeout, tb)

            Catch ex As Exception
                Throw ex
            End Try
            stopWatch.Stop()
            responseTime = stopWatch.ElapsedMilliseconds


            If Not IsNothing(bfPlaceBetsResp.betResults) Then
                For i As Integer = 0 To bfPlaceBetsResp.betResults.Length - 1
                    ' Results are matched to bets by position, so result i reports
                    ' bets(i).selectionId; any non-OK result also dumps every bet in the batch to
                    ' the log.
                    If bfPlaceBetsResp.betResults(i).resultCode <> PlaceBetsResultEnum.OK Then
                        logDiagnostic(vbNullString, "placeBets error, ref: " & bfPlaceBetsResp.betResults(i).betId.ToString & ",selection id:" & bets(i).selectionId.ToString & ", result code:" & bfPlaceBetsResp.betResults(i).resultCode.ToString, Nothing)
                        For n As Integer = 0 To bets.Length - 1
                            logDiagnostic(vbNullString, "Bet object:", bets(n))
                        Next
                    End If
                Next
            ElseIf Not bfPlaceBetsResp.errorCode = APIErrorEnum.OK Then
                logDiagnostic(vbNullString, "placeBets error: " & bfPlaceBetsResp.errorCode.ToString, Nothing)
            End If
            placeBets = bfPlaceBetsResp

        Catch ex As Exception
            If verboseDiagnostic Then logDiagnostic(vbNullString, "placeBets error" & ControlChars.Lf & ex.ToString, Nothing)
            Throw New Exception("placeBets timed out", ex)

        End Try
    End Function
    ''' <summary>
    ''' Cancels all bets in one market by wrapping marketId in a one-element nullable Integer array
    ''' inside a fresh request object.
    ''' </summary>
    Public Function cancelBetsByMarket(ByVal marketId As Integer, ByVal mirrorBet As Boolean, ByVal mirrorBetId As Byte, ByVal ausMarket As Boolean, ByVal tb As betfairTabPage, ByVal timeout As Integer) As CancelBetsByMarketResp
        Try
            Dim markets(0) As Integer?
            markets(0) = marketId
            bfCancelBetsByMarketReq = New CancelBetsByMarketReq
            bfCancelBetsByMarketReq.markets = markets

            stopWatch.Reset()
            stopWatch.Start()
            'now we approach the api
            Try
                ' The exchange gets twice the caller's timeout, e.g. 5000 becomes 10000.
                bfCancelBetsByMarketResp = exchangeApi.cancelOrdersByMarket(bfCancelBetsByMarketReq, ausMarket, timeout * 2)
            Catch ex As Exception
                Throw ex
            End Try
            stopWatch.Stop()
            responseTime = stopWatch.ElapsedMilliseconds

            cancelBetsByMarket = bfCancelBetsByMarketResp
        Catch ex As Exception
            If verboseDiagnostic Then logDiagnostic(vbNullString, "cancelBetsByMarket error" & ControlChars.Lf & ex.ToString, Nothing)
            Throw New Exception("cancelBetsByMarket timed out", ex)

        End Try
    End Function
    ''' <summary>
    ''' Fetches profit and loss for one market; the result also stays in the public
    ''' bfGetMarketProfitAndLossResp field.
    ''' </summary>
    Public Function getMarketProfitAndLoss(ByVal marketId As Integer, ByVal ausMarket As Boolean, ByVal tb As betfairTabPage, ByVal timeout As Integer) As GetMarketProfitAndLossResp
        Try

            stopWatch.Reset()
            stopWatch.Start()
            'now we approach the api
            Try
                bfGetMarketProfitAndLossResp = exchangeApi.getMarketProfitAndLoss(marketId, ausMarket, timeout)
            Catch ex As Exception
                Throw ex
            End Try
            stopWatch.Stop()
            responseTime = stopWatch.ElapsedMilliseconds

            getMarketProfitAndLoss = bfGetMarketProfitAndLossResp
        Catch ex As Exception
            If verboseDiagnostic Then logDiagnostic(vbNullString, "getMarketProfitAndLoss error" & ControlChars.Lf & ex.ToString, Nothing)
            Throw New Exception("getMarketProfitAndLoss timed out", ex)

        End Try
    End Function
    ''' <summary>
    ''' Fetches the event type list with the locale fixed to "en"; no counter is involved.
    ''' </summary>
    Public Function getActiveEventTypes(ByVal timeout As Integer) As GetEventTypesResp
        Try

            stopWatch.Reset()
            stopWatch.Start()
            'now we approach the api
            bfGetEventTypesResp = exchangeApi.getEventTypes("en")

            stopWatch.Stop()
            responseTime = stopWatch.ElapsedMilliseconds
            Return bfGetEventTypesResp
        Catch ex As Exception
            If verboseDiagnostic Then logDiagnostic(vbNullString, "getActiveEventTypes error" & ControlChars.Lf & ex.ToString, Nothing)
            Throw New Exception("getActiveEventTypes timed out", ex)

        End Try
    End Function
    Public Sub New(ByVal keepAlive As Boolean)

    End Sub
End Class
