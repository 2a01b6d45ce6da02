' Tracks which markets the price stream is subscribed to and handles the messages the stream sends
' back. Subscribe and unsubscribe requests update the shared subdMarkets collection under
' marketCacheSync, and they call subscribeAllMarkets outside the lock, only when that set actually
' changed. Before a market is unsubscribed, the open tab pages are checked so that a market still
' shown on another tab stays subscribed. processJson decodes each message, records publish time
' and age, marks the connection live on a successful status reply, and passes market change
' messages to processMcm.
Imports System.Threading
Imports System.Net.Sockets
Imports System.Security.Authentication
Imports System.Net.Security
Imports System.IO


Partial Public Class PricesStream


    ''' <summary>
    ''' Flattens the top-level tabs and each one's nested tabs into one list, then returns True if
    ''' any tab other than ignoreTabId shows marketId and is not closing; the loop keeps going after
    ''' the first match.
    ''' </summary>
    Private Function checkMarketInUse(ByVal marketId As String, ByVal ignoreTabId As Integer) As Boolean
        Dim tabPages As New ArrayList
        Dim possBusyTab As betfairTabPage

        For Each possBusyTab In MainForm.TabControl1.TabPages
            tabPages.Add(possBusyTab)
            For Each possBusyTab2 As betfairTabPage In possBusyTab.TabControl2.TabPages
                tabPages.Add(possBusyTab2)
            Next
        Next

        checkMarketInUse = False
        For Each possBusyTab3 As betfairTabPage In tabPages
            If possBusyTab3.currentMarketId = marketId And possBusyTab3.closing = False And ignoreTabId <> possBusyTab3.uniqueId Then
                checkMarketInUse = True
            End If
        Next

    End Function

    Public Sub subscribeMarket(ByVal marketId As String)
        Try
            Dim subThread As Thread = New Thread(AddressOf subscribeMarketThread)
            subThread.IsBackground = True
            subThread.Start(marketId)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub subscribeMarketThread(ByVal marketId As String)
        Dim doSub As Boolean
        Try
            ' The check and the add share one lock, so two threads adding the same id cannot both
            ' trigger a resubscription.
            SyncLock marketCacheSync
                If subdMarkets.Contains(marketId) = False Then
                    logDiagnostic(Nothing, "Subscribing market id:" & marketId, Nothing)
                    subdMarkets.Add(marketId, marketId)
                    doSub = True
                End If
            End SyncLock

            ' Only a newly added id causes a resubscription, so a repeated request for a market
            ' that is already subscribed sends nothing.
            If doSub Then subscribeAllMarkets()
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the caller's thread. With unsubExisting, the subscribed set and cached data are
    ''' emptied first; if marketIds is then empty, doSub stays False and no resubscription is sent.
    ''' </summary>
    Public Sub subscribeMarkets(ByVal marketIds() As eventTreeNode, ByVal unsubExisting As Boolean)
        Dim doSub As Boolean
        Try
            logDiagnostic(Nothing, "Subscribing to:" & marketIds.Length & " markets.", Nothing)
            SyncLock marketCacheSync
                If unsubExisting = True Then
                    subdMarkets.Clear()
                    marketCache.Clear()
                End If
                For Each etn As eventTreeNode In marketIds
                    ' Each node's event id is used as both key and value.
                    If subdMarkets.Contains(etn.bfEvent.eventId.ToString) = False Then
                        subdMarkets.Add(etn.bfEvent.eventId.ToString, etn.bfEvent.eventId.ToString)
                        doSub = True
                    End If
                Next
            End SyncLock
            If doSub Then subscribeAllMarkets()
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try

    End Sub

    Public Sub unsubscribeMarket(ByVal marketId As String, ByVal unsubStream As Boolean, Optional ByVal ignoreTabId As Integer = -1)
        If Not IsNothing(marketId) Then
            ' The tab pages are UI controls, so this check runs here on the calling thread and the
            ' worker receives only its result.
            Dim marketInUse As Boolean = checkMarketInUse(marketId, ignoreTabId)

            Dim subThread As Thread = New Thread(AddressOf unsubscribeMarketThread)
            subThread.IsBackground = True
            ' Thread.Start takes a single argument, so three values are packed into one
            ' pipe-separated string, e.g. "123|True|False"; Boolean.ToString gives "True"/"False",
            ' which CBool parses back.
            subThread.Start(marketId & "|" & unsubStream.ToString & "|" & marketInUse.ToString)
        End If

    End Sub

    Private Sub unsubscribeMarketThread(ByVal params As String)
        Dim doUnsub As Boolean
        Try
            Dim [paramArray]() As String = Split(params, "|")
            Dim marketId As String = [paramArray](0)
            Dim unsubStream As Boolean = CBool([paramArray](1))
            Dim marketInUse As Boolean = CBool([paramArray](2))

            SyncLock marketCacheSync
                ' A market still shown on another tab keeps both its subscription and its cache
                ' entry.
                If marketInUse = False Then
                    If subdMarkets.ContainsKey(marketId) Then
                        subdMarkets.Remove(marketId)
                        doUnsub = True
                        logDiagnostic(Nothing, marketId & " unsubbed.", Nothing)
                    End If
                    ' marketCache keys carry a "1." prefix that subdMarkets keys lack, so id 123
                    ' is cached under "1.123".
                    If marketCache.ContainsKey("1." & marketId) Then marketCache.Remove("1." & marketId)
                End If
            End SyncLock

            ' Resubscribes only when the caller asked for a stream update and an id was actually
            ' removed.
            If unsubStream And doUnsub Then subscribeAllMarkets()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The session token is emptied only when closingDown. If closing the socket throws, the catch
    ''' skips both the event and the writer close.
    ''' </summary>
    Public Sub stopStreaming(Optional ByVal closingDown As Boolean = False)
        Try
            If closingDown Then sessToken_ = ""
            clientSocket.Close()
            raiseConnectingEvent(False)
            If Not IsNothing(streamDataWriter) Then streamDataWriter.Close()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub processJson(ByVal t As String)
        Try
            ' Until the connection is confirmed, each raw message is logged.
            If Not connected Then logDiagnostic(Nothing, t, Nothing)

            Dim jsonDictionary As Hashtable = CType(JSON.JSON.JsonDecode(t), Hashtable)
            If jsonDictionary.ContainsKey("connectionsAvailable") Then
                streamConnectionsAvailable = jsonDictionary("connectionsAvailable")
            End If

            If recordStreamData Then streamDataWriter.WriteLine(t)

            ' pt is Unix time in milliseconds, and age is whole seconds from it, in local time, to
            ' now. A pt lower than the previous one is logged but still stored.
            If Not IsNothing(jsonDictionary("pt")) Then
                Dim pubTime As DateTime = fromUnixTime(jsonDictionary("pt"))
                Dim localTime As DateTime = pubTime.ToLocalTime
                age = DateAndTime.DateDiff(DateInterval.Second, localTime, DateAndTime.Now)
                If previousPT <> 0 AndAlso jsonDictionary("pt") < previousPT Then logDiagnostic(Nothing, "Price stream publish time out of sequence.", Nothing)
                previousPT = jsonDictionary("pt")
            Else
                age = 0
            End If

            Select Case CStr(jsonDictionary("op"))
                Case "status"
                    ' The connection counts as established only for a SUCCESS status with id "1";
                    ' setting connecting releases threads waiting on it.
                    If jsonDictionary("id") = "1" And jsonDictionary("statusCode") = "SUCCESS" Then
                        connected = True
                        connecting.Set()
                        raiseConnectingEvent(True)
                        logDiagnostic(Nothing, "Betfair prices stream connected", Nothing)
                    Else
                        If jsonDictionary("errorCode") = "INVALID_APP_KEY" Or jsonDictionary("errorCode") = "INVALID_SESSION_INFORMATION" Then
                            logDiagnostic(Nothing, "Failed to connect to stream. Error code:" & jsonDictionary("errorCode"), Nothing)
                            invalidAppKey = True
                        End If
                        If jsonDictionary("errorCode") = "MAX_CONNECTION_LIMIT_EXCEEDED" Then
                            ' Invoke is synchronous, so this thread waits until the dialog is
                            ' closed and then sleeps another minute before reading further
                            ' messages.
                            Dim d As New displayErrorMessageMainThreadDeleg(AddressOf displayErrorMessageMainThread)
                            Dim params(0) As String
                            params(0) = "You have exceeded your max connection limit. Will try again in 1 minute. Please contact developer at support@vendor.example to resolve this issue."
                            MainForm.Invoke(d, params)
                            Thread.Sleep(60000)
                        End If
                    End If

                Case "mcm"
                    processMcm(jsonDictionary, t, age)
            End Select

        Catch ex As Exception
            ' Any failure, including a message that is not a JSON object, is logged with the raw
            ' text and the message is dropped.
            logDiagnostic(Nothing, "Error processing JSON in prices stream:" & t, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' MsgBox keeps pumping UI messages, so another Invoke can arrive while a dialog is open; the
    ''' flag drops that second message.
    ''' </summary>
    Private Sub displayErrorMessageMainThread(ByVal msg As String)
        Try
            ' See if an instance of this message is already visible. If so bin this one.
            If exceededConnectionsMessageVisible Then Exit Sub

            exceededConnectionsMessageVisible = True
            MsgBox(msg, MsgBoxStyle.Critical, "Stream API Error")
            exceededConnectionsMessageVisible = False
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Val parses the digits, and dividing by 1000 with Int truncates to whole seconds, so "1500"
    ''' gives 1970-01-01 00:00:01. The result has Unspecified kind, which ToLocalTime treats as UTC.
    ''' </summary>
    Private Function fromUnixTime(ByVal t As String) As DateTime
        Dim returnDate As DateTime = New DateTime

        returnDate = DateSerial(1970, 1, 1)

        Return DateAdd(DateInterval.Second, Int(Val(t) / 1000), returnDate)

    End Function

End Class 'PricesStream
