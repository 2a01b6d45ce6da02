Imports System.Net

''' <summary>
''' Wraps the exchange scores JSON-RPC endpoint: it lists tennis events and keeps one refresher per
''' refresh interval, with each parent event subscribed to at most one of them.
''' </summary>
Public Class BetfairTennisScoresAPI
    Private exchSessionToken As String
    Private apiURL As String = "https://api.betfair.com/exchange/scores/json-rpc/v1/"
    Public availableEvents As New Hashtable
    Public scoresSync As New Object
    Private scoreRefreshers As New Hashtable
    Private scoreRefreshersSync As New Object
    Public Event marketSubscribed()


    ''' <summary>
    ''' url is appended to apiURL. Returns the response body, even for an HTTP error status,
    ''' "TIMEOUT" when the request times out or is aborted, and "" on any other failure.
    ''' </summary>
    Public Function doPostData(url As String, postData As String, timeout As Integer, Optional jsonType As Boolean = True, Optional xAuthOnly As Boolean = False) As String
        Dim myRequest As HttpWebRequest = WebRequest.Create(apiURL & url)
        Dim response As HttpWebResponse
        Dim readStream As IO.StreamReader
        Dim requestStream As IO.StreamWriter
        Dim responseStr As String
        Dim timedOut As Boolean
        ' Backup one-shot timer (period -1) that aborts the request at twice the timeout, e.g.
        ' 30000 gives 60000 ms. The abort surfaces as RequestCanceled and is turned into
        ' "TIMEOUT".
        Dim requestTimeout As New Threading.Timer(AddressOf timeOutElapsed, myRequest, timeout * 2, -1)

        responseStr = ""

        Try
            myRequest.AutomaticDecompression = DecompressionMethods.GZip
            myRequest.Timeout = timeout
            myRequest.ReadWriteTimeout = timeout * 2
            myRequest.Method = "POST"
            If jsonType Then myRequest.ContentType = "application/json" Else myRequest.ContentType = "application/x-www-form-urlencoded"
            myRequest.Accept = "application/json"

            If Not xAuthOnly Then
                myRequest.Headers.Add("X-Application", "YOUR_APP_KEY")
            End If
            If exchSessionToken <> "" Then
                myRequest.Headers.Add("X-Authentication", exchSessionToken) 'dont use session token for login or re-auth requests
            End If

            requestStream = New IO.StreamWriter(myRequest.GetRequestStream)
            requestStream.Write(postData)
            requestStream.Close()

            Try
                response = myRequest.GetResponse
            Catch ex As System.Net.WebException
                If ex.Status = WebExceptionStatus.Timeout Or ex.Status = WebExceptionStatus.RequestCanceled Then
                    timedOut = True
                End If

                ' With no server reply, ex.Response is Nothing, so reading it below throws and the
                ' outer Catch returns "".
                response = ex.Response
            End Try

            If Not timedOut Then
                readStream = New IO.StreamReader(response.GetResponseStream)
                responseStr = readStream.ReadToEnd
                readStream.Close()
            Else
                responseStr = "TIMEOUT"
            End If
        Catch ex As Exception
            responseStr = ""
            If TypeOf ex Is System.Net.WebException Then
                If DirectCast(ex, WebException).Status = WebExceptionStatus.RequestCanceled Or DirectCast(ex, WebException).Status = WebExceptionStatus.Timeout Then
                    responseStr = "TIMEOUT"
                End If
            End If
        Finally
            ' Disposing stops the timer from aborting this request after it has already returned.
            requestTimeout.Dispose()
        End Try

        Return responseStr
    End Function

    ''' <summary>
    ''' Runs on a thread-pool thread, so it must not throw; errors are only logged.
    ''' </summary>
    Private Sub timeOutElapsed(state As Object)
        'Used to abort api requests that time out.
        Try
            Dim timedOutRequest As System.Net.HttpWebRequest = state
            logDiagnostic(Nothing, "Aborting request to: " & timedOutRequest.Address.AbsolutePath & " because it's taking too long.", Nothing)
            timedOutRequest.Abort()

        Catch ex As Exception
            If verboseDiagnostic Then logDiagnostic(Nothing, "Timeout timer elapsed error: " & ex.ToString, Nothing)
        End Try
    End Sub

    Public Sub New(exchSessionToken_ As String)
        exchSessionToken = exchSessionToken_
    End Sub

    Public Sub listAvailableEvents()
        'read any available events (in progress or pending [starting within 1 hour] only). We subscribe to ongoing events by parentId (e.g. tomorrow's US Open)
        'THEN NOTE BOTH EVENTS AND MATCHES IN PROGRESS ARE RETURNED, WE ONLY WANT THE EVENTS (THE HIGHER LEVEL PARENT EVENT), NOT THE INDIVIDUAL MATCHES. (MATCHES WILL MOVE TO A COMPLETED STATUS)
        'WE SUBSCRIBE TO SCORES USING THE EVENTID OF THE PARENT e.g. (24088204 US Open Tennis), YOU CAN LOOK THIS ID UP ON BOF STREAM FOR EVENT TYPE 2 or ON NODE/API
        'Response example:
        '[{"jsonrpc": "2.0",
        '  "result": [
        '              {"eventId":"24088204","eventTypeId":2,"eventName":"US Open","eventStatus":"IN_PROGRESS"}
        '            ], 
        '  "id": 1
        '  }]

        Try
            ' The lock is held through the whole request, up to 30 s. Readers locking scoresSync
            ' wait rather than see the cleared table.
            SyncLock scoresSync
                logDiagnostic(Nothing, "Requesting Tennis scores available events.", Nothing)
                availableEvents.Clear()
                Dim responseStr, reqStr As String
                Dim res As Object
                Dim rets As Integer
                Dim eventHash As Hashtable
                Dim tourney As TennisEvent

                reqStr = "[{""jsonrpc"": ""2.0"", ""method"": ""ScoresAPING/v1.0/listAvailableEvents"", ""params"": {""eventStatus"":[""IN_PROGRESS"",""PENDING""]}}]" 'PENDING required for ongoing 'retirement' events in pending (in an hour).

                responseStr = doPostData("listAvailableEvents/", reqStr, 30000)
                ' The reply is a JSON array; only its first element is used.
                res = JSON.JSON.JsonDecode(responseStr)(0)
                Dim events As ArrayList = JSON.JSON.JsonDecode(responseStr)(0)("result")

                ' On an API error the table stays empty.
                If IsNothing(res("error")) Then
                    For rets = 0 To events.Count - 1
                        eventHash = events(rets)
                        tourney = New TennisEvent
                        ' Non-numeric ids are skipped. Only events found in the tennis market tree
                        ' are kept. A duplicate eventId makes Add throw, which leaves a partial
                        ' table and gets logged.
                        If IsNumeric(eventHash("eventId")) Then
                            tourney.eventId = eventHash("eventId")
                            tourney.eventTypeId = eventHash("eventTypeId")
                            tourney.eventStatus = eventHash("eventStatus")
                            tourney.marketTreeNode = MainForm.selectMarketTreeFrm.selectMarketTree.getTennisNodeById(tourney.eventId)
                            If Not IsNothing(tourney.marketTreeNode) Then
                                availableEvents.Add(tourney.eventId.ToString, tourney)
                            End If
                        End If
                    Next
                Else
                    logDiagnostic(Nothing, "Tennis Scores API Error: listAvailableEvents: " & res("error")("data")("APINGException")("errorCode"), Nothing)
                End If
            End SyncLock
        Catch ex As Exception
            logDiagnostic(Nothing, "Tennis Scores API Error: listAvailableEvents: " & ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns at once; the work runs on a background thread. A failure to start that thread is
    ''' silently ignored.
    ''' </summary>
    Public Sub subscribeEvent(parentId As Integer, player1Id As Integer, player2Id As Integer, refreshInterval As Integer)
        'adds event to those being refreshed and frequency at which it needs to be refreshed
        'groups events by refresh rate
        'also calls unsubscribe first to prevent any already subscribed events being resubscribed at a faster rate leading to multiple
        'instances of the same event subscribed by different refreshers and therefore too frequent api calls.

        Try
            Dim params As New subscribeParams With {.parentId = parentId, .player1Id = player1Id, .player2Id = player2Id,
                                                   .refreshInterval = refreshInterval}
            Dim t As New Threading.Thread(AddressOf subscribeEventThread)

            t.IsBackground = True
            t.Start(params)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub subscribeEventThread(params As subscribeParams)
        'adds event to those being refreshed and frequency at which it needs to be refreshed
        'groups events by refresh rate
        'also calls unsubscribe first to prevent any already subscribed events being resubscribed at a faster rate leading to multiple
        'instances of the same event subscribed by different refreshers and therefore too frequent api calls.
        Try
            SyncLock scoreRefreshersSync
                Dim refresher As tennisScoresRefresher
                Dim intervalMs As String
                Dim unsubParams As unsubscribeParams
                Dim raiseMarketSubscribedDeleg As New raiseMarketSubscribedDeleg(AddressOf raiseMarketSubscribed)

                ' Refreshers are keyed by the interval in milliseconds as a string, e.g. 5 s gives
                ' "5000". Events with the same rate therefore share one refresher.
                intervalMs = CStr(CInt(params.refreshInterval * 1000))

                ' unsubOnly False stops the unsubscribe from raising marketSubscribed itself, so
                ' it is raised once below. Calling it inside the lock is fine because SyncLock is
                ' re-entrant on the same thread.
                unsubParams = New unsubscribeParams With {.parentId = params.parentId, .unsubOnly = False}
                unsubscribeEventThread(unsubParams)

                ' An event that is not currently available is only unsubscribed, but
                ' marketSubscribed is still raised.
                Dim isAvailable As Boolean
                SyncLock scoresSync
                    isAvailable = availableEvents.ContainsKey(params.parentId.ToString)
                End SyncLock
                If isAvailable Then
                    If scoreRefreshers.Contains(intervalMs) Then
                        refresher = scoreRefreshers(intervalMs)
                    Else
                        refresher = New tennisScoresRefresher(Val(intervalMs))
                        scoreRefreshers.Add(intervalMs, refresher)
                    End If

                    refresher.addEvent(params.parentId, params.player1Id, params.player2Id)
                End If
            End SyncLock

            ' Invoke blocks until the UI thread runs the handler. It is made after the lock is
            ' released, so a UI handler taking scoreRefreshersSync does not wait on this thread.
            MainForm.Invoke(New raiseMarketSubscribedDeleg(AddressOf raiseMarketSubscribed))
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Asynchronous like subscribeEvent. With unsubOnly True, marketSubscribed is raised when done.
    ''' </summary>
    Public Sub unsubscribeEvent(parentId As Integer, unsubOnly As Boolean)
        Try
            Dim params As New unsubscribeParams With {.parentId = parentId, .unsubOnly = unsubOnly}
            Dim t As New Threading.Thread(AddressOf unsubscribeEventThread)

            t.IsBackground = True
            t.Start(params)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Removes the event from every refresher and disposes any refresher left with no events.
    ''' </summary>
    Private Sub unsubscribeEventThread(params As unsubscribeParams)
        'edited 19/03/2018 to remove convoluted raise event issue that led to crash
        'edited 11/05/2018 to re-add raise event, potential fix for persistent issue
        'raiseMarketUnSubscribed was often reporting event unsubscribed on a reserved thread, but reacting to it with a second
        'invoke to the main thread. This was potentially causing some odd issues when starting to listen to scores due to
        'a flag instructing not to process any unwanted events lingering despite the events being unsubscribed orderly by the
        'unsubscribe event delegate.

        Try
            SyncLock scoreRefreshersSync
                Dim refresher As tennisScoresRefresher
                Dim kvp As DictionaryEntry
                Dim d As System.Collections.IDictionaryEnumerator
                Dim toRemove As New ArrayList

                d = scoreRefreshers.GetEnumerator
                While d.MoveNext
                    kvp = d.Current
                    refresher = kvp.Value

                    refresher.removeEvent(params.parentId)

                    'if refresher has no events subscribed remove it
                    If refresher.eventIds.Count = 0 Then
                        refresher.dispose()
                        toRemove.Add(kvp.Key)
                    End If
                End While

                ' Keys are removed after enumeration because changing a Hashtable while
                ' enumerating it throws.
                For Each key As String In toRemove
                    scoreRefreshers.Remove(key)
                Next
            End SyncLock

            If params.unsubOnly Then
                Dim raiseMarketSubscribedDeleg As New raiseMarketSubscribedDeleg(AddressOf raiseMarketSubscribed)
                MainForm.Invoke(raiseMarketSubscribedDeleg)
            End If
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try
    End Sub

    Private Sub raiseMarketSubscribed()
        RaiseEvent marketSubscribed()
    End Sub

    Private Delegate Sub raiseMarketSubscribedDeleg()

    ''' <summary>
    ''' Passed boxed as the thread start argument.
    ''' </summary>
    Private Structure subscribeParams
        Public parentId As Integer
        Public player1Id As Integer
        Public player2Id As Integer
        Public refreshInterval As Integer
    End Structure

    Private Structure unsubscribeParams
        Public parentId As Integer
        Public unsubOnly As Boolean
    End Structure
End Class
