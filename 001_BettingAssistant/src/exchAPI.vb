' Wraps the HTTP traffic for the exchange's betting, account and login endpoints and holds the
' session state that the rest of the program reads. getPage does authenticated GETs, and
' doPostData sends POSTs through one shared HttpClient with a cancellation deadline.
' doPostDataAsync runs doPostData on a background thread, and doPostDataOld does the same POST
' with HttpWebRequest and an abort timer. login picks an exchange by compileExchange, and
' loginBetfair stores the session token, checks API activation and on success starts the
' keep-alive timer and the score, price and order streams. Every request reads the Shared
' exchSessionToken, so requests made before a successful login go out without X-Authentication.
Imports System.Threading
Imports Betting_Assistant.betdaq.ReadOnlyService
Imports Betting_Assistant.valrenia.ReadOnlyService
Imports Betting_Assistant.raldador
Imports System.Net
Imports System.Web
Imports System.IO
Imports System.Text
Imports System.Net.Http
Imports System.Net.Http.Headers

Partial Public Class exchAPI
    ''' <summary>
    ''' REST roots end with a slash so that an operation name can be appended, while the JSON-RPC
    ''' roots are posted to as they are; each kind exists for the international host and for the
    ''' api-au host.
    ''' </summary>
    Private Const apiURL As String = "https://api.betfair.com/exchange/betting/rest/v1.0/"
    Private Const apiScoresURL As String = "https://api.betfair.com/exchange/scores/json-rpc/v1"
    Private Const apiAusURL As String = "https://api-au.betfair.com/exchange/betting/rest/v1.0/"
    Private Const apiRPCURL As String = "https://api.betfair.com/exchange/betting/json-rpc/v1"
    Private Const apiAusRPCURL As String = "https://api-au.betfair.com/exchange/betting/json-rpc/v1"
    Private Const apiAcctsURL As String = "https://api.betfair.com/exchange/account/rest/v1.0/"
    Private Const apiAcctsAusURL As String = "https://api-au.betfair.com/exchange/account/rest/v1.0/"
    Private keepAliveURL As String = "https://identitysso.betfair.com/api/keepAlive"
    ''' <summary>
    ''' Shared, so every instance and the streams built at login use the same token; in this file
    ''' only a successful credential login in loginBetfair sets it, and doPostData adds the header
    ''' only when it is not empty.
    ''' </summary>
    Public Shared exchSessionToken As String
    Public Const appKey As String = "YOUR_APP_KEY"
    ''' <summary>
    ''' 19 * 60 * 1000 = 1,140,000 ms, used as both the first delay and the period of
    ''' keepAliveTimer.
    ''' </summary>
    Private Const keepAliveInterval As Long = 19 * 60 * 1000 'Interval between keep alive calls.
    Private stopWatch As New System.Diagnostics.Stopwatch
    Public responseTime As Long 'Records the time it takes to get Betfair prices.
    Public tradedVolumes As New Hashtable 'Used if we need to display market depth before getting prices.
    Public tradedVolumesPlace As New Hashtable 'Used if we need to display market depth before getting prices.
    Private tradedVolumesHistory As New ArrayList
    Private lastTradedVolumesTicks As Long
    Private recentTradedVolumes As New Hashtable
    Public lastTradedVolumeMarketId As Long
    Public lastMarketDepthMarketId As Long
    Private Shared betdaqExch As New betdaq.ReadOnlyService
    Private Shared betdaqExchSecure As New betdaq.SecureService
    Private Shared valreniaExch As New valrenia.ReadOnlyService
    Private Shared valreniaExchSecure As New valrenia.SecureService
    Public averagePrices As New Hashtable 'Used if market depth required and we do not want to alter the shared MarketDepth structure.
    Public averagePricesPlace As New Hashtable 'Used if market depth required and we do not want to alter the shared MarketDepth structure.
    Private getTradedVolumeBetdaqThread As Threading.Thread
    Public marketDepths As New Hashtable
    Public marketDepthsPlace As New Hashtable
    Public settledSelecIds As New Hashtable
    Private Shared betdaqOrders As New Hashtable 'Used when checking for a sequence or withdrawal exception to determine which orders have been updated without doing another list orders.
    Private Shared valreniaOrders As New Hashtable 'Used when checking for a sequence or withdrawal exception to determine which orders have been updated without doing another list orders.
    Private Shared betdaqOrdersSeqNr As Long = -1
    Private Shared valreniaOrdersSeqNr As Long = -1
    Public Shared activeMarketIds As New ArrayList 'The active market Ids.
    Private Shared withDrawalSeqNumbers As New Hashtable
    Private Shared selectionResetCounts As New Hashtable
    Private Shared selecSeqLock As New Object
    Public allMarketPaths As New Hashtable
    Private currentBets As New Hashtable
    Private currentBets1 As New Hashtable
    Public lastBetsJson As String
    Private lastVolumeText As String
    Private favEventTypes As New Hashtable
    Public marketDepthString As String
    Public tradedVolumeString As String
    Public betsJsonText As String
    Private postDataExcepString As String
    ''' <summary>
    ''' Created by loginBetfair only when the account check returns SUCCESS.
    ''' </summary>
    Private keepAliveTimer As System.Threading.Timer
    Private Shared betsRefreshTimer As System.Threading.Timer
    Private simulateNonRunner As Boolean = False
    Private simulateRunnerOrderChange As Boolean = False
    Private Shared lastListOrdersSuccessTime As Date
    Private Shared lastListOrdersCallTime As Date
    Public getRequestDelayComplete As Boolean
    Public Shared betsRefreshResponseTime As Long 'Records the time it takes to get Betfair prices.
    Public apiCallComplete As Boolean
    Public responseTimeAdded As Boolean
    Public jsonDecoded As Boolean
    Private Shared betsRefreshSync As Object = New Object
    Public pricesJsonText As String
    Private getStartTimesByMarketTokens As New ArrayList
    Public getStartTimesByMarketTokensReset As New ManualResetEvent(False)
    Public Shared pendingOrders As New ArrayList 'List of the pending orders which have been placed but not yet confirmed.
    Public Shared pendingOrdersWithBetRef As New Hashtable 'List of the pending orders that have been moved into the current bets hashtable.
    Public Shared pendingOrdersSync As New Object
    Public Shared pendingOrdersId As Long
    Public Shared betfairRaceIds As New Hashtable
    Public Shared testError As Boolean
    Public Shared testErrorCounter As Integer
    Public Shared betfairTennisScores As BetfairTennisScoresAPI
    Public Shared bfStream As PricesStream
    Public Shared bqStream As BetdaqStream
    Public Shared bfOrderStream As BetfairOrderStream
    Public Shared marketTreeXML As String
    Public Shared startTimesByMarketJSON As String
    Public Shared startTimesByEventJSON As String
    Public Shared marketDataIsDelayed As Boolean
    Private Shared marketDepthErrorLogged As Boolean
    Public Shared betdaqXSPEvents As New Hashtable
    ''' <summary>
    ''' Created lazily on the first doPostData call and then reused by all instances, so later
    ''' requests can reuse an open connection.
    ''' </summary>
    Private Shared betfairHttpClient As HttpClient
    ''' <summary>
    ''' Created at most once, because doPostData builds it only while this field is Nothing.
    ''' </summary>
    Private Shared keepSocketAliveTimer As System.Threading.Timer
    Public Shared pricesResponseTimes As New ResponseTimesData
    Public Shared betsResponseTimes As New ResponseTimesData

    Public Shared Event betdaqOrdersUpdated As betdaqOrdersUpdatedEventHandler
    Public Shared Event valreniaOrdersUpdated As valreniaOrdersUpdatedEventHandler
    Public currentOrdersHistory As New ArrayList 'List of the current orders response in Json format.
    Private testFlag As Boolean

    ''' <summary>
    ''' Sends a GET with the app key and session token headers and returns the body as text,
    ''' following a single redirect when the response has a Location header.
    ''' </summary>
    Public Function getPage(ByVal url As String, ByVal expired As Boolean, Optional timeOut As Integer = 20000) As String
        ' Load a page and return the contents.
        Try
            Dim reply As String
            Dim httpReq As HttpWebRequest = WebRequest.Create(url)
            Dim httpResp As HttpWebResponse
            ' Timeout bounds getting the response and ReadWriteTimeout bounds reading the stream,
            ' both with the same value (20000 ms unless the caller passes one).
            httpReq.Timeout = timeOut
            httpReq.ReadWriteTimeout = timeOut
            httpReq.Accept = "application/json"
            httpReq.AutomaticDecompression = DecompressionMethods.GZip
            httpReq.Headers.Add("X-Application", appKey)
            httpReq.Headers.Add("X-Authentication", exchSessionToken)
            httpResp = httpReq.GetResponse()
            ' In VB a missing header (Nothing) compares equal to "", so the redirect branch runs
            ' only when Location holds text.
            If httpResp.Headers("Location") <> "" Then
                Dim httpReq1 As HttpWebRequest = WebRequest.Create(httpResp.Headers("Location"))
                httpResp.Close()
                httpReq1.Timeout = timeOut
                httpReq1.ReadWriteTimeout = timeOut
                httpResp = httpReq1.GetResponse()
            End If
            Dim reader = New StreamReader(httpResp.GetResponseStream)
            reply = reader.ReadToEnd()
            reader.Close()
            httpResp.Close()
            Return reply
        Catch ex As Exception
            ' Any failure, including an HTTP error status thrown by GetResponse, is logged and
            ' turned into "", so callers see the same value as for an empty body.
            logDiagnostic(Nothing, ex.ToString, Nothing)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Calls the account funds request with a 5000 ms timeout on the timer's thread pool thread;
    ''' the empty Catch keeps an exception there from escaping a thread-pool callback, where it
    ''' would end the process.
    ''' </summary>
    Private Sub keepSocketAliveTimerCallback()
        'This timer ensures that the socket connection to Betfair is not closed and is recreated so that prices are obtained with least delay.
        Try
            getAccountFundsBetfair(False, False, 5000)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the response body, "TIMEOUT_ERROR" when the deadline passed, or "" on any other
    ''' failure, and then, if a callback is given, passes the result to it on the UI thread before
    ''' returning it.
    ''' </summary>
    Private Function doPostData(ByVal url As String, ByVal postData As String, ByVal timeout As Integer, Optional ByVal jsonType As Boolean = True, Optional ByVal xAuthOnly As Boolean = False, Optional callBack As doPostDataCallBack = Nothing, Optional ByVal callBackToken As String = "") As String
        'Should be used in preference to doPostDataOld since it is slightly faster, just occasionally it hangs for several seconds before timing out.
        Dim cancellationSource As Threading.CancellationTokenSource = Nothing
        Dim cancellationStruct As New Threading.CancellationToken
        Dim returnString As String
        Try
            postDataExcepString = ""
            ' The handler decompresses gzip and deflate bodies, and the Accept-Encoding defaults
            ' ask the server for them on every request.
            If IsNothing(betfairHttpClient) Then
                Dim clientHandler As New HttpClientHandler()
                clientHandler.AutomaticDecompression = DecompressionMethods.GZip Or DecompressionMethods.Deflate
                betfairHttpClient = New HttpClient(clientHandler)
                betfairHttpClient.DefaultRequestHeaders.AcceptEncoding.Add(New StringWithQualityHeaderValue("gzip"))
                betfairHttpClient.DefaultRequestHeaders.AcceptEncoding.Add(New StringWithQualityHeaderValue("deflate"))
            End If
            ' And does not short-circuit, so all three conditions are evaluated. The timer starts
            ' at once (due time 0) and repeats every 10000 ms, so a request is always recent and
            ' the connection stays open.
            If betsHttpTimeoutsOnly And IsNothing(keepSocketAliveTimer) And exchSessionToken <> "" Then
                'Ensure that the socket does not close between requests, so that when the next request is called
                'the SSL handshake is avoided. This means that the request is sent quicker.
                keepSocketAliveTimer = New System.Threading.Timer(New System.Threading.TimerCallback(AddressOf keepSocketAliveTimerCallback), Nothing, 0, 10000)
            End If
            Dim httpReq As New HttpRequestMessage(HttpMethod.Post, New Uri(url))
            httpReq.Headers.Accept.Add(New MediaTypeWithQualityHeaderValue("application/json"))

            ' jsonType False is used for the login form body; otherwise the body is sent as JSON.
            If jsonType Then
                httpReq.Content = New StringContent(postData, Encoding.UTF8, "application/json")
            Else
                httpReq.Content = New StringContent(postData, Encoding.UTF8, "application/x-www-form-urlencoded")
            End If
            ' With xAuthOnly True the app key header is left out, and only the session token (if
            ' any) is sent.
            If Not xAuthOnly Then
                httpReq.Headers.Add("X-Application", appKey)
            End If
            If exchSessionToken <> "" Then
                httpReq.Headers.Add("X-Authentication", exchSessionToken)
            End If
            ' cancellationStruct is a default token that never cancels itself, so
            ' CancelAfter(timeout) is the only source of cancellation.
            cancellationSource = Threading.CancellationTokenSource.CreateLinkedTokenSource(cancellationStruct)
            cancellationSource.CancelAfter(timeout)
            ' .Result blocks the calling thread until the body is read. SendAsync does not throw
            ' for non-success status codes, so an error body from the server is returned like a
            ' normal reply.
            returnString = betfairHttpClient.SendAsync(httpReq, cancellationSource.Token).Result.Content.ReadAsStringAsync.Result
            postDataExcepString = ""
        Catch ex As Exception
            If Not IsNothing(cancellationSource) Then
                ' The source is checked rather than the exception type, because .Result wraps
                ' failures in AggregateException. For example, with timeout 5000, a reply still
                ' pending after 5000 ms is cancelled and reported as "TIMEOUT_ERROR". Any failure
                ' that happens after the deadline is also reported that way.
                If cancellationSource.IsCancellationRequested Then
                    logDiagnostic(Nothing, "Request to:" & url & " timed out after " & timeout.ToString & " ms", Nothing)
                    returnString = "TIMEOUT_ERROR"
                Else
                    logDiagnostic(Nothing, "Request to:" & url & " Failed. Exception:" & ex.ToString, Nothing)
                    returnString = ""
                End If
            Else
                logDiagnostic(Nothing, "Request to:" & url & " Failed. Exception:" & ex.ToString, Nothing)
                returnString = ""
            End If
        End Try
        Try
            ' Invoke blocks until the UI thread has run the callback. Exceptions from it are
            ' swallowed, so returnString is still returned to the caller.
            If Not IsNothing(callBack) Then
                MainForm.Invoke(callBack, returnString, callBackToken, url, postData)
            End If
        Catch ex As Exception

        End Try
        Return returnString
    End Function

    ''' <summary>
    ''' Runs doPostData on a new background thread, so the return value is discarded and the result
    ''' arrives only through callBack. Being a background thread, it does not keep the process alive
    ''' at exit.
    ''' </summary>
    Private Sub doPostDataAsync(ByVal url As String, ByVal postData As String, ByVal timeout As Integer, callBack As doPostDataCallBack, ByVal callBackToken As String, Optional ByVal jsonType As Boolean = True, Optional ByVal xAuthOnly As Boolean = False)
        Try
            Dim postDataThread As New Thread(Sub() Me.doPostData(url, postData, timeout, jsonType, xAuthOnly, callBack, callBackToken))
            postDataThread.IsBackground = True
            postDataThread.Start()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same inputs, outputs and callback contract as doPostData, built on HttpWebRequest; failures
    ''' give "" and there is no "TIMEOUT_ERROR" value.
    ''' </summary>
    Private Function doPostDataOld(ByVal url As String, ByVal postData As String, ByVal timeout As Integer, Optional ByVal jsonType As Boolean = True, Optional ByVal xAuthOnly As Boolean = False, Optional callBack As doPostDataCallBack = Nothing, Optional ByVal callBackToken As String = "") As String
        'Post data to a web URL, return the reply.
        Dim httpReq As HttpWebRequest = WebRequest.Create(url)
        Dim httpResp As HttpWebResponse
        Dim responseText As String = ""
        ' A one-shot timer (period -1) that aborts the request through timeOutElapsed. For
        ' example, with timeout 10000: connecting and getting the response are limited to 10000
        ' ms, each read or write to 20000 ms, and the abort fires at 20000 ms.
        Dim timer As New System.Threading.Timer(New System.Threading.TimerCallback(AddressOf timeOutElapsed), httpReq, timeout * 2, -1)
        Try
            postDataExcepString = ""
            httpReq.AutomaticDecompression = DecompressionMethods.GZip
            httpReq.Timeout = timeout
            httpReq.ReadWriteTimeout = timeout * 2
            httpReq.Method = "POST"
            If jsonType = True Then
                httpReq.ContentType = "application/json"
            Else
                httpReq.ContentType = "application/x-www-form-urlencoded"
            End If
            httpReq.Accept = "application/json"
            If xAuthOnly = False Then
                httpReq.Headers.Add("X-Application", appKey)
            End If
            If exchSessionToken <> "" Then
                httpReq.Headers.Add("X-Authentication", exchSessionToken)
            End If
            Dim writer1 As New StreamWriter(httpReq.GetRequestStream)
            writer1.Write(postData)
            writer1.Close()
            Try
                httpResp = httpReq.GetResponse()
            Catch ex As WebException
                postDataExcepString = ex.ToString
                If InStr(url.ToUpper, "PROFIT") <> 0 Then logDiagnostic(Nothing, postDataExcepString, Nothing)
                httpResp = ex.Response
            End Try
            ' When the WebException had no response (for example a connection failure), httpResp
            ' is Nothing here, so this line throws and the outer Catch returns "".
            Dim reader = New StreamReader(httpResp.GetResponseStream)
            responseText = reader.ReadToEnd()
            reader.Close()
        Catch ex As Exception
            logDiagnostic(Nothing, "Request to:" & url & " Failed. Exception:" & ex.ToString, Nothing)
            responseText = ""
        Finally
            ' Disposing the timer in Finally stops a completed request from being aborted later.
            timer.Dispose()
        End Try
        Dim returnText As String = responseText
        Try
            If Not IsNothing(callBack) Then
                ' Like doPostData, this variant passes the text, token, URL and post data.
                MainForm.Invoke(callBack, responseText, callBackToken, url, postData)
            End If
        Catch
        End Try
        Return returnText
    End Function

    ''' <summary>
    ''' Receives the HttpWebRequest as the timer state; Abort makes the blocked GetResponse or read
    ''' throw, which ends doPostDataOld through its Catch.
    ''' </summary>
    Private Sub timeOutElapsed(ByVal state As Object)
        'Timeout handler to abort web requests which are taking too long.
        Try
            Dim httpReq As HttpWebRequest = state
            logDiagnostic(Nothing, "Aborting request to: " & httpReq.Address.AbsolutePath & " because it's taking too long.", Nothing)
            httpReq.Abort()
        Catch ex As Exception
            If verboseDiagnostic Then logDiagnostic(Nothing, "Timeout timer elapsed error: " & ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' compileExchange is 2, so only the Betdaq branch ever runs and Return Nothing is
    ''' never reached.
    ''' </summary>
    Public Function login(ByVal userName As String, ByVal password As String) As LoginResp
        'API login.
        Select Case compileExchange
            Case 1
                Return loginBetfair(userName, password, False)
            Case 2
                Return loginBetdaq(userName, password)
            Case 3
                Return loginValrenia(userName, password)
        End Select
        ' Reached when compileExchange matches none of the three cases.
        Return Nothing
    End Function

    ''' <summary>
    ''' With getAccountDetailsOnly True the credential post is skipped and the existing
    ''' exchSessionToken is reused, so only the activation and account checks run.
    ''' </summary>
    Public Function loginBetfair(userName As String, password As String, getAccountDetailsOnly As Boolean) As LoginResp
        'API login. This API does not require you to send a standard login, saving time when loading or restarting.
        Dim loginResponse As New LoginResp
        Dim replyText As String
        Dim m1 As New raldador.Service1
        Dim subToken As String
        Dim json2 As Object
        Dim errorString As String = ""
        Dim loginUrl As String = ""
        Dim loginResult As String
        Try
            ' When the setting matches none of these cases, loginUrl stays "" and doPostData logs
            ' the failed request and returns "".
            Select Case My.Settings.loginExchange
                Case "International"
                    loginUrl = "https://identitysso.betfair.com/api/login"
                Case "Romanian"
                    loginUrl = "https://identitysso.betfair.ro/api/login"
                Case "Swedish"
                    loginUrl = "https://identitysso.betfair.se/api/login"
            End Select
            ' The body is sent form-urlencoded, so characters such as & or = in the user name and
            ' password must be escaped.
            userName = HttpUtility.UrlEncode(userName)
            password = HttpUtility.UrlEncode(password)
            ' The credential post uses a 30000 ms timeout and form encoding (jsonType False), with
            ' the app key header included.
            If getAccountDetailsOnly = False Then
                replyText = Me.doPostData(loginUrl, "username=" & userName & "&password=" & password, 30000, False, False)
                json2 = JSON.JSON.JsonDecode(replyText)
                loginResult = json2("status")
                logDiagnostic(Nothing, "API login response status:" & loginResult, Nothing)
                If loginResult = "SUCCESS" Then
                    ' Only a status of SUCCESS replaces the shared token; otherwise the raw error
                    ' code is kept for the mapping below.
                    exchSessionToken = json2("token")
                Else
                    errorString = json2("error").ToString
                End If
            Else
                loginResult = "SUCCESS"
            End If
            ' The account check needs at least 3 whole minutes since apiActivationTime: activation
            ' at 10:00:00 and a login at 10:02:00 gives 2 and returns STILL_AWAITING_ACTIVATION,
            ' while 10:03:00 gives 3 and goes on to getAccountDetails.
            If loginResult = "SUCCESS" Then
                'Betfair state that the API should not be accessed for at least 3 minutes after requesting the balance text file.
                If DateDiff(DateInterval.Minute, My.Settings.apiActivationTime, Now) >= 3 Then
                    loginResponse = getAccountDetails()
                    ' An unauthorised account triggers subscription handling, whose outcome
                    ' replaces the account error code, so this path never ends in SUCCESS.
                    If loginResponse.errorCode = LoginErrorEnum.LOGIN_UNAUTHORIZED Then
                        logDiagnostic(Nothing, "API access not authorised", Nothing)
                        Dim clientId As String = getVendorClientId()
                        subToken = m1.getBfSubToken(clientId)
                        ' NOT_FOUND opens the Register dialog modally, then asks for the token
                        ' once more with the same client id.
                        If subToken = "NOT_FOUND" Then
                            Register.ShowDialog()
                            subToken = m1.getBfSubToken(clientId)
                        End If
                        logDiagnostic(Nothing, "Login subToken:" & subToken, Nothing)
                        ' NOT_FOUND (even after registering), an empty value, EXPIRED, or any
                        ' value whose first five characters are ERROR is reported as
                        ' INVALID_VENDOR_SOFTWARE_ID.
                        If subToken = "NOT_FOUND" OrElse subToken = "" OrElse subToken = "EXPIRED" Then
                            loginResponse.errorCode = LoginErrorEnum.INVALID_VENDOR_SOFTWARE_ID
                        Else
                            If Mid(subToken, 1, 5) = "ERROR" Then
                                loginResponse.errorCode = LoginErrorEnum.INVALID_VENDOR_SOFTWARE_ID
                            Else
                                logDiagnostic(Nothing, "Activating subscription token:" & subToken, Nothing)
                                replyText = activateSubscription(subToken)
                                ' A successful activation still gives AWAITING_ACTIVATION, not
                                ' SUCCESS, so the timers and streams below are not started on this
                                ' call.
                                If replyText = "SUCCESS" Then
                                    loginResponse.errorCode = LoginErrorEnum.AWAITING_ACTIVATION
                                Else
                                    loginResponse.errorCode = LoginErrorEnum.INVALID_VENDOR_SOFTWARE_ID
                                End If
                                logDiagnostic(Nothing, "Subscription activation status:" & replyText, Nothing)
                            End If
                        End If
                    End If
                    ' The timers and streams get the token held at this moment; a later change to
                    ' exchSessionToken does not reach the objects already built here.
                    If loginResponse.errorCode = LoginErrorEnum.SUCCESS Then
                        keepAliveTimer = New System.Threading.Timer(New System.Threading.TimerCallback(AddressOf keepAliveCallBack), Nothing, keepAliveInterval, keepAliveInterval)
                        betfairTennisScores = New BetfairTennisScoresAPI(exchSessionToken)
                        bfStream = New PricesStream(appKey, exchSessionToken, False)
                        bfOrderStream = New BetfairOrderStream(appKey, exchSessionToken)
                    End If
                Else
                    loginResponse.errorCode = LoginErrorEnum.STILL_AWAITING_ACTIVATION
                End If
            Else
                ' The raw error text is kept in errorString. ACCOUNT_NOW_LOCKED and SELF_EXCLUDED
                ' both map to LOGIN_FAILED_ACCOUNT_LOCKED, and any code not listed maps to
                ' LOGIN_UNAUTHORIZED.
                loginResponse.errorString = errorString
                Select Case errorString
                    Case "INVALID_USERNAME_OR_PASSWORD"
                        loginResponse.errorCode = LoginErrorEnum.INVALID_USERNAME_OR_PASSWORD
                    Case "ACCOUNT_NOW_LOCKED"
                        loginResponse.errorCode = LoginErrorEnum.LOGIN_FAILED_ACCOUNT_LOCKED
                    Case "CLOSED"
                        loginResponse.errorCode = LoginErrorEnum.ACCOUNT_CLOSED
                    Case "SELF_EXCLUDED"
                        loginResponse.errorCode = LoginErrorEnum.LOGIN_FAILED_ACCOUNT_LOCKED
                    Case "STRONG_AUTH_CODE_REQUIRED"
                        loginResponse.errorCode = LoginErrorEnum.LOGIN_RESTRICTED_LOCATION
                    Case Else
                        loginResponse.errorCode = LoginErrorEnum.LOGIN_UNAUTHORIZED
                End Select
            End If
        Catch ex As Exception
            ' An exception (for example a reply that cannot be decoded or indexed) is logged, and
            ' whatever loginResponse holds at that point is returned instead of the exception
            ' being raised.
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try
        Return loginResponse
    End Function

End Class
