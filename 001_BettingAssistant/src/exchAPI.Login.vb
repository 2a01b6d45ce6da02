' Logs in to the betdaq and valrenia services, logs out, keeps a session alive, and tracks orders
' while they are being placed. Each login checks the credentials with an account-balance request
' on the secure service. Only when that succeeds does it set up the read-only client, load the
' current orders into a dictionary and start a one-shot refresh timer. placeOrders records a batch
' in the shared pending list before handing it to the exchange chosen by compileExchange, and
' removePendingOrdersByTime later drops batches through their bet references. Every access to the
' pending collections holds pendingOrdersSync.
Imports System.Collections.Generic
Imports System.Threading
Imports System.Threading.Monitor

Partial Public Class exchAPI

    ''' <summary>
    ''' The balance call doubles as the credential check, so errorCode becomes OK only when its
    ''' ReturnStatus description is exactly "Success". Any other text counts as a login failure, and
    ''' an exception counts as API_ERROR.
    ''' </summary>
    Public Function loginBetdaq(ByVal userName As String, ByVal password As String) As LoginResp
        Dim resp As New LoginResp()

        Try
            ' Trimite login
            Dim req As New betdaq.ListBootstrapOrdersRequest()
            Dim blReq As New betdaq.GetAccountBalancesRequest
            ' The timeout is in milliseconds, so this allows 30 seconds per secure call.
            betdaqExchSecure.Timeout = 30000
            betdaqExchSecure.ExternalApiHeaderValue = New betdaq.ExternalApiHeader()
            betdaqExchSecure.ExternalApiHeaderValue.username = userName
            betdaqExchSecure.ExternalApiHeaderValue.password = password
            betdaqExchSecure.ExternalApiHeaderValue.version = 2
            betdaqExchSecure.ExternalApiHeaderValue.applicationIdentifier = "YOUR_BETDAQ_APP_ID"
            betdaqExchSecure.ExternalApiHeaderValue.languageCode = "en"
            ' The server value ".com2" switches to the B2B base URL with no server suffix. Any
            ' other value is appended to betdaqExchUrl.
            If My.Settings.betdaqServer <> ".com2" Then
                betdaqExchSecure.Url = My.Settings.betdaqExchUrl & My.Settings.betdaqServer & "/v2.0/Secure/SecureService.asmx"
            Else
                betdaqExchSecure.Url = My.Settings.betdaqB2BUrl & "/v2.0/Secure/SecureService.asmx"
            End If
            betdaqExchSecure.EnableDecompression = True
            Dim blResp As betdaq.GetAccountBalancesResponse = betdaqExchSecure.GetAccountBalances(blReq)

            ' The match is exact and case-sensitive, so an unlisted failure text such as a
            ' suspended account falls to LOGIN_UNAUTHORIZED.
            Select Case blResp.ReturnStatus.Description
                Case "Success"
                    ' OK
                    resp.errorCode = LoginErrorEnum.OK
                    resp.currency = blResp.Currency
                Case "InvalidPassword", "InvalidUsername"
                    resp.errorCode = LoginErrorEnum.INVALID_USERNAME_OR_PASSWORD
                Case Else
                    resp.errorCode = LoginErrorEnum.LOGIN_UNAUTHORIZED
            End Select
            If resp.errorCode = LoginErrorEnum.OK Then
                ' exchSessionToken is set only on success. The logout methods test it or clear it.
                exchSessionToken = "betdaq"
                ' The read-only client gets its own header holding the username but no password.
                betdaqExch.ExternalApiHeaderValue = New betdaq.ExternalApiHeader()
                betdaqExch.ExternalApiHeaderValue.username = userName
                betdaqExch.ExternalApiHeaderValue.version = 2
                betdaqExch.ExternalApiHeaderValue.applicationIdentifier = "YOUR_BETDAQ_APP_ID"
                betdaqExch.ExternalApiHeaderValue.languageCode = "en"
                betdaqExch.EnableDecompression = True
                If My.Settings.betdaqServer <> ".com2" Then
                    betdaqExch.Url = My.Settings.betdaqExchUrl & My.Settings.betdaqServer & "/v2.0/ReadOnlyService.asmx"
                Else
                    betdaqExch.Url = My.Settings.betdaqB2BUrl & "/v2.0/Secure/ReadOnlyService.asmx"
                End If
                ' The stored sequence number goes out with the bootstrap request, and the reply's
                ' MaximumSequenceNumber replaces it for later requests.
                req.SequenceNumber = betdaqOrdersSeqNr
                Dim ordResp As betdaq.ListBootstrapOrdersResponse = betdaqExchSecure.ListBootstrapOrders(req)
                betdaqOrdersSeqNr = ordResp.MaximumSequenceNumber
                ' The dictionary is rebuilt from scratch on each successful login. If two orders
                ' share an Id, Add throws, and the catch reports API_ERROR.
                betdaqOrders.Clear()
                If Not IsNothing(ordResp.Orders) Then
                    For Each ord As betdaq.Order In ordResp.Orders
                        betdaqOrders.Add(ord.Id.ToString, ord)
                    Next
                End If

                bqStream = New BetdaqStream()
                ' A due time of 0 with an Infinite period makes betsRefreshTimerElapsed run once
                ' at once, with req as its state. Any repeating has to be scheduled from that
                ' callback.
                betsRefreshTimer = New Timer(AddressOf betsRefreshTimerElapsed, req, 0, Timeout.Infinite)
            End If
        Catch ex As Exception
            ' An exception at any earlier step, such as a network failure or a missing
            ' ReturnStatus, ends up here.
            resp.errorCode = LoginErrorEnum.API_ERROR
        End Try
        Return resp
    End Function

    ''' <summary>
    ''' Follows the same steps as loginBetdaq, but with fixed endpoints, no server setting, and no
    ''' BetdaqStream.
    ''' </summary>
    Public Function loginValrenia(ByVal userName As String, ByVal password As String) As LoginResp
        Dim resp As New LoginResp()

        Try
            ' Trimite login
            Dim req As New valrenia.ListBootstrapOrdersRequest()
            Dim blReq As New valrenia.GetAccountBalancesRequest
            valreniaExchSecure.Timeout = 30000
            valreniaExchSecure.ExternalApiHeaderValue = New valrenia.ExternalApiHeader()
            valreniaExchSecure.ExternalApiHeaderValue.username = userName
            valreniaExchSecure.ExternalApiHeaderValue.password = password
            valreniaExchSecure.ExternalApiHeaderValue.version = 2
            valreniaExchSecure.ExternalApiHeaderValue.applicationIdentifier = "YOUR_VALRENIA_APP_ID"
            valreniaExchSecure.ExternalApiHeaderValue.languageCode = "en"
            valreniaExchSecure.Url = "https://brk0401w01-externalapi-webservice.test03-fimbet.com/v2.0/Secure/SecureService.asmx"
            valreniaExchSecure.EnableDecompression = True
            Dim blResp As valrenia.GetAccountBalancesResponse = valreniaExchSecure.GetAccountBalances(blReq)

            Select Case blResp.ReturnStatus.Description
                Case "Success"
                    ' OK
                    resp.errorCode = LoginErrorEnum.OK
                    resp.currency = blResp.Currency
                Case "InvalidPassword", "InvalidUsername"
                    resp.errorCode = LoginErrorEnum.INVALID_USERNAME_OR_PASSWORD
                Case Else
                    resp.errorCode = LoginErrorEnum.LOGIN_UNAUTHORIZED
            End Select
            If resp.errorCode = LoginErrorEnum.OK Then
                exchSessionToken = "valrenia"
                valreniaExch.ExternalApiHeaderValue = New valrenia.ExternalApiHeader()
                valreniaExch.ExternalApiHeaderValue.username = userName
                valreniaExch.ExternalApiHeaderValue.version = 2
                valreniaExch.ExternalApiHeaderValue.applicationIdentifier = "YOUR_VALRENIA_APP_ID"
                valreniaExch.ExternalApiHeaderValue.languageCode = "en"
                valreniaExch.EnableDecompression = True
                valreniaExch.Url = "https://brk0401w01-externalapi-webservice.test03-fimbet.com/v2.0/ReadOnlyService.asmx"
                req.SequenceNumber = valreniaOrdersSeqNr
                Dim ordResp As valrenia.ListBootstrapOrdersResponse = valreniaExchSecure.ListBootstrapOrders(req)
                valreniaOrdersSeqNr = ordResp.MaximumSequenceNumber
                valreniaOrders.Clear()
                If Not IsNothing(ordResp.Orders) Then
                    For Each ord As valrenia.Order In ordResp.Orders
                        valreniaOrders.Add(ord.Id.ToString, ord)
                    Next
                End If

                betsRefreshTimer = New Timer(AddressOf betsRefreshTimerElapsed, req, 0, Timeout.Infinite)
            End If
        Catch ex As Exception
            resp.errorCode = LoginErrorEnum.API_ERROR
        End Try
        Return resp
    End Function

    Public Sub logout()

        ' Values 1, 2 and 3 select the exchange. Any other value does nothing.
        Select Case compileExchange
            Case 1
                logoutBetfair()
            Case 2
                logoutBetdaq()
            Case 3
                logoutValrenia()
        End Select

    End Sub

    Private Sub logoutBetfair()
        Try
            ' The logout request is posted only while a token is set. Errors are swallowed, and if
            ' the post throws, the token is not cleared.
            If exchSessionToken <> "" Then
                Dim respDecode As Object = JSON.JSON.JsonDecode(doPostData("https://identitysso.betfair.com/api/logout", "", 30000, True, False, Nothing, ""))
                exchSessionToken = ""
                logDiagnostic(Nothing, "Logged out status: " & respDecode("status"), Nothing)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clearing the token is the whole logout for this exchange, since no server call is made.
    ''' </summary>
    Private Sub logoutBetdaq()
        exchSessionToken = ""
    End Sub

    Private Sub logoutValrenia()
        exchSessionToken = ""
    End Sub

    Private Sub keepAliveCallBack(ByVal state As Object)
        Try
            ' If loginExchange matches none of the three cases, keepAliveURL keeps whatever value
            ' it held before.
            Select Case My.Settings.loginExchange
                Case "International"
                    keepAliveURL = "https://identitysso.betfair.com/api/keepAlive"
                Case "Romanian"
                    keepAliveURL = "https://identitysso.betfair.ro/api/keepAlive"
                Case "Swedish"
                    keepAliveURL = "https://identitysso.betfair.se/api/keepAlive"
            End Select

            Dim respDecode As Object = JSON.JSON.JsonDecode(doPostData(keepAliveURL, "", 30000, True, False, Nothing, ""))
            logDiagnostic(Nothing, "Keep alive status: " & respDecode("status"), Nothing)
        Catch ex As Exception
            ' Retry in 5 sec.
            keepAliveTimer.Dispose()
            ' After a failure the old timer is replaced by one that fires after 5000 ms and then
            ' repeats every keepAliveInterval.
            keepAliveTimer = New Timer(AddressOf keepAliveCallBack, Nothing, 5000L, keepAliveInterval)
        End Try
    End Sub

    ''' <summary>
    ''' Every order in the batch gets the same new id from the shared counter. For example, with the
    ''' counter at 4, three orders are all stamped 5 and 5 is returned. The pendingId argument is
    ''' not read.
    ''' </summary>
    Private Shared Function addPendingOrders(ByVal orders() As PlaceExchBets, pendingId As Long) As Long
        SyncLock (pendingOrdersSync)
            pendingOrdersId += 1
            For Each ord As PlaceExchBets In orders
                ord.pendingId = pendingOrdersId
                pendingOrders.Add(ord)
            Next
            Return pendingOrdersId
        End SyncLock
    End Function

    Private Shared Sub removePendingOrders(pendingId As Long)
        SyncLock (pendingOrdersSync)
            ' Matches are gathered first and removed afterwards, because an ArrayList cannot be
            ' changed while For Each walks it.
            Dim tmpOrders As New ArrayList
            For Each ord As PlaceExchBets In pendingOrders
                If ord.pendingId = pendingId Then
                    tmpOrders.Add(ord)
                End If
            Next
            For Each ord As PlaceExchBets In tmpOrders
                pendingOrders.Remove(ord)
            Next
        End SyncLock
    End Sub

    Private Shared Sub addPendingOrderBetRef(ref As String, pendingId As String, marketId As String, timeStamp As DateTime)
        SyncLock (pendingOrdersSync)
            Dim ord As New pendingIdTimeStamped
            ord.pendingId = pendingId
            ord.marketId = marketId
            ord.timeStamp = timeStamp
            ' Keyed by bet reference, so registering a reference that is already present makes Add
            ' throw.
            pendingOrdersWithBetRef.Add(ref.ToString, ord)
        End SyncLock
    End Sub

    Public Shared Sub removePendingOrdersByTime(timeStamp As DateTime, marketId As String)
        SyncLock (pendingOrdersSync)
            Dim ord As pendingIdTimeStamped
            Dim tmpOrders As New ArrayList
            Dim diff As Long

            For Each order As DictionaryEntry In pendingOrdersWithBetRef
                ord = order.Value
                diff = DateDiff(DateInterval.Second, ord.timeStamp, timeStamp)
                ' And binds tighter than Or, so an entry goes when it is no later than timeStamp
                ' on the same market, or when it is at least 30 seconds old on any market. For
                ' example, an entry stamped at 10:00:00 on another market survives a call at
                ' 10:00:10 but is removed at 10:00:31.
                If ord.timeStamp.Ticks <= timeStamp.Ticks And ord.marketId = marketId Or diff >= 30 Then
                    tmpOrders.Add(order.Key)
                End If
            Next
            For Each ordNr As String In tmpOrders
                Dim tmpOrder As pendingIdTimeStamped = pendingOrdersWithBetRef.Item(ordNr)
                ' removePendingOrders takes pendingOrdersSync again. Monitor locks are re-entrant
                ' for the same thread, so this nested lock does not block.
                removePendingOrders(tmpOrder.pendingId)
                pendingOrdersWithBetRef.Remove(ordNr)
            Next
        End SyncLock
    End Sub

    Public Function placeOrders(ByVal marketId As String, ausMarket As Boolean, ByVal orders() As PlaceExchBets, ByVal timeOut As Integer, tb As betfairTabPage) As PlaceBetsResp
        Dim pendingId As Long

        ' The batch is listed as pending before any exchange call starts, so other threads can see
        ' it while the request is in flight.
        pendingId = addPendingOrders(orders, pendingOrdersId)
        Select Case compileExchange
            Case 1
                Return placeOrdersBetfair(marketId, ausMarket, orders, timeOut, pendingId)
            Case 2
                Return placeOrdersBetdaq(marketId, ausMarket, orders, timeOut, tb, pendingId)
            Case 3
                Return placeOrdersValrenia(marketId, ausMarket, orders, timeOut, tb, pendingId)
        End Select
        ' Reached only when compileExchange is not 1, 2 or 3. The batch stays in the pending list.
        Return Nothing
    End Function
End Class
