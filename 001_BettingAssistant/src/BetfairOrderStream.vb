' Keeps a local cache of the account's unmatched and matched bets by holding a TLS socket open to
' the exchange order stream and folding each order change message into that cache. subscribeOrders
' starts a background thread that calls connect. connect sends the authentication line and starts
' readStreamThread, which splits the incoming text on CRLF and passes each JSON line to
' processJson. processJson marks the stream connected when the authentication status reply
' succeeds, and hands order change messages to processOcm, which updates marketCache, rebuilds the
' per-price totals and seeds matched bets once through a REST poll. The readers (getCurrentBets,
' getUnmatchedAtOdds and the wait methods) share the orderCacheSync lock with that writer. A read
' error or end of stream closes the socket and resubscribes after five seconds.
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.IO
Imports System.Security.Authentication
Imports System.Threading
Imports System.Text
Public Class BetfairOrderStream
    Private clientSocket As TcpClient
    ''' <summary>
    ''' The TLS stream is written by connect and subscribeOrdersThread and read only by the current
    ''' readStreamThread.
    ''' </summary>
    Private serverStream As SslStream
    ''' <summary>
    ''' Set True only by a status reply to request id "1" with SUCCESS. It is cleared when a read
    ''' fails or the socket returns no data.
    ''' </summary>
    Private connected As Boolean
    ''' <summary>
    ''' False until a REST poll of matched bets succeeds. Each subscription clears it, so the first
    ''' order message after subscribing reseeds the "M" tables.
    ''' </summary>
    Private initialMatchedPolled As Boolean
    ''' <summary>
    ''' Reset on every (re)connect. The first order message afterwards sets it and raises
    ''' streamConnecting(True).
    ''' </summary>
    Private initialBetsLoaded As Boolean
    ''' <summary>
    ''' Signalled when a connect attempt has ended in any way: success reply, connect declining to
    ''' connect, or a failed read. subscribeOrdersThread blocks on it.
    ''' </summary>
    Private connecting As New ManualResetEvent(False)
    Private appKey_ As String
    Private sessToken_ As String
    ''' <summary>
    ''' Incremented before each request and reset to 0 after a failed read. The authentication
    ''' request that follows therefore carries id 1, which is the id processJson checks for success.
    ''' </summary>
    Private requestId As Integer
    ''' <summary>
    ''' Maps market id plus "U" to a Hashtable of unmatched MUBet keyed by bet id, and market id
    ''' plus "M" to the matched ones. For example, market "234" uses "234U" and "234M". An empty
    ''' table is removed rather than kept.
    ''' </summary>
    Private marketCache As New Hashtable
    ''' <summary>
    ''' Guards marketCache, unmatchedByOdds, clk and initialMatchedPolled across the stream thread
    ''' and caller threads.
    ''' </summary>
    Private orderCacheSync As New Object
    ''' <summary>
    ''' Sums remaining unmatched size under keys of the form market_selection_side_price. It is
    ''' rebuilt from the "U" tables after each order message.
    ''' </summary>
    Private unmatchedByOdds As New Hashtable
    ''' <summary>
    ''' Latest clk and initialClk values taken from order messages while the cache lock is held.
    ''' </summary>
    Private clk As String
    Private initialClk As String
    ''' <summary>
    ''' Holds text received but not yet ended by CRLF, so a JSON line split across two reads is
    ''' joined before parsing.
    ''' </summary>
    Private sb As New StringBuilder
    ''' <summary>
    ''' One pending injected message. readStreamThread consumes it on its next successful read.
    ''' </summary>
    Private simulatedStreamData As String
    ''' <summary>
    ''' Writer for the raw stream log. It stays Nothing when recording is off or the file could not
    ''' be opened.
    ''' </summary>
    Private streamDataWriter As StreamWriter
    Private bfExch As New exchAPI
    ''' <summary>
    ''' Once set by an authentication error reply, connect stops trying to connect for the life of
    ''' this object.
    ''' </summary>
    Private invalidAppKey As Boolean
    ''' <summary>
    ''' When True, processJson blanks the op value, so no message reaches the status or order
    ''' handling.
    ''' </summary>
    Private testFail As Boolean
    ''' <summary>
    ''' Stops a second connection-limit message box from opening while one is already shown.
    ''' </summary>
    Private exceededConnectionsMessageVisible As Boolean

    ''' <summary>
    ''' Raised after every order message is processed (even one that failed) and whenever a runner
    ''' is settled.
    ''' </summary>
    Public Shared Event ordersUpdated()
    ''' <summary>
    ''' Raised on the main form's thread: False while connecting or after a drop, True once the
    ''' first order message has arrived.
    ''' </summary>
    Public Shared Event streamConnecting(ByVal connected As Boolean)

    Private Const apiURL As String = "stream-api.betfair.com"

    ''' <summary>
    ''' Hooks settlement notifications before subscribing. The subscription runs on its own thread,
    ''' so the constructor returns without waiting for the connection.
    ''' </summary>
    Public Sub New(ByVal appKey As String, ByVal sessToken As String)
        appKey_ = appKey
        sessToken_ = sessToken
        AddHandler Module1.runnerSettled, AddressOf runnerSettled
        If My.Settings.streamOrders Then
            subscribeOrders()
        End If
    End Sub

    Private Delegate Sub raiseConnectingEventDeleg(ByVal connected As Boolean)
    ''' <summary>
    ''' Control.Invoke runs the event on the UI thread and blocks the calling stream thread until
    ''' every handler has returned.
    ''' </summary>
    Private Sub raiseConnectingEvent(ByVal connected As Boolean)
        Dim d As New raiseConnectingEventDeleg(AddressOf raiseConnectingEventMainThread)
        Dim args(0) As Object
        args(0) = connected
        Module1.MainForm.Invoke(d, args)
    End Sub

    Private Sub raiseConnectingEventMainThread(ByVal connected As Boolean)
        RaiseEvent streamConnecting(connected)
    End Sub

    ''' <summary>
    ''' Loops until a socket is open, TLS is negotiated, authentication is sent and a read thread is
    ''' started. If streaming is off, the app key was rejected or there is no session token, it
    ''' signals connecting and returns without connecting. Returning does not mean authentication
    ''' succeeded; processJson decides that from the reply.
    ''' </summary>
    Private Sub connect()
        Dim connectingToSecureStream As Boolean
        Dim connectionAttempt As Integer
        Dim waitHandle As WaitHandle = Nothing
        Do
            Try
                createLogFile()
                ' This condition is re-checked on every retry, so clearing the session token or
                ' the setting ends an ongoing retry loop.
                If My.Settings.streamOrders And Me.invalidAppKey = False And sessToken_ <> "" Then
                    initialBetsLoaded = False
                    raiseConnectingEvent(False)
                    If streamConnectionsAvailable < 2 Then
                        'if there are no more connections available, wait 5 mins before connecting
                        'this is to stop a race condition since a connection may be being closed elsewhere and we shouldn't connect
                        'a new stream until one is surely free
                        logDiagnostic(Nothing, "Stream connections available are " & streamConnectionsAvailable & ". Waiting 5 minutes before connecting order stream.", Nothing)
                        Thread.Sleep(300000)
                    End If
                    clientSocket = New TcpClient()
                    ' Reset so that subscribeOrdersThread's WaitOne blocks until this attempt's
                    ' outcome is known.
                    connecting.Reset()
                    ' The connect is asynchronous so it can be bounded by a 5-second wait. On
                    ' timeout the socket is closed and the exception routes into the retry branch.
                    waitHandle = clientSocket.BeginConnect(apiURL, 443, Nothing, Nothing).AsyncWaitHandle
                    If Not waitHandle.WaitOne(5000, False) Then
                        clientSocket.Close()
                        Throw New TimeoutException
                    End If
                    serverStream = New SslStream(clientSocket.GetStream())
                    ' A read that gets no data for 8 seconds throws. readStreamThread treats that
                    ' like any other failure and reconnects.
                    serverStream.ReadTimeout = 8000
                    serverStream.WriteTimeout = 8000
                    ' Authenticates the server certificate against the same host name that was
                    ' used to connect.
                    serverStream.AuthenticateAsClient(apiURL)
                    requestId += 1
                    logDiagnostic(Nothing, "Sending authentication to order stream.", Nothing)
                    ' The protocol is line delimited, so the request ends with CRLF, the same
                    ' terminator readStreamThread splits on. After a reset, requestId becomes 1
                    ' here.
                    Dim str As String = "{""op"":""authentication"",""id"":" & requestId.ToString & ",""appKey"":""" & appKey_ & """,""session"":""" & sessToken_ & """}" & vbCrLf
                    Dim data() As Byte = System.Text.ASCIIEncoding.ASCII.GetBytes(str)
                    serverStream.Write(data, 0, data.Length)
                    serverStream.Flush()
                    ' The reader starts only after authentication is written, and it is the reader
                    ' that receives the status reply which sets connected and connecting.
                    Dim readThread As New Thread(AddressOf readStreamThread)
                    readThread.IsBackground = True
                    readThread.Start()
                    connectingToSecureStream = True
                Else
                    connecting.Set()
                    Exit Do
                End If
            Catch ex As Exception
                If clientSocket IsNot Nothing Then clientSocket.Close()
                ' The first 59 failures retry after 5 seconds. From the 60th failure on, each
                ' retry waits 30 seconds.
                connectionAttempt += 1
                Dim pause As Integer
                If connectionAttempt >= 60 Then
                    pause = 30
                Else
                    pause = 5
                End If
                logDiagnostic(Nothing, "Order stream connection failed. Retrying in " & pause & " seconds.", Nothing)
                Thread.Sleep(pause * 1000)
            Finally
                ' Runs on success, failure and early exit, so each attempt's wait handle is
                ' released.
                If Not IsNothing(waitHandle) Then waitHandle.Close()
            End Try
        Loop Until connectingToSecureStream
    End Sub

    ''' <summary>
    ''' When recording is on, makes sure the StreamLog folder and that day's per-profile file (named
    ''' with a yyyyMMdd stamp) exist, then opens the file for appending. Any error is swallowed and
    ''' leaves streamDataWriter unchanged.
    ''' </summary>
    Private Sub createLogFile()
        Try
            If My.Settings.recordAPICurrentOrders Then
                Dim logDir As String = logPath & "\StreamLog"
                If Not Directory.Exists(logDir) Then Directory.CreateDirectory(logDir)
                logDir = logDir & "\OrderStreamLog_" & currentProfile & "_" & Format(Now, "yyyyMMdd") & ".txt"
                Dim logFile As FileStream
                If File.Exists(logDir) Then
                    logFile = File.OpenWrite(logDir)
                Else
                    logFile = File.Create(logDir)
                End If
                logFile.Close()
                streamDataWriter = My.Computer.FileSystem.OpenTextFileWriter(logDir, True)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs the subscription on a background thread because connecting can block for minutes (a
    ''' 5-minute wait, retries and the reply wait).
    ''' </summary>
    Public Sub subscribeOrders()
        Try
            Dim subscribeThread As New Thread(AddressOf subscribeOrdersThread)
            subscribeThread.IsBackground = True
            subscribeThread.Start()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Under the cache lock, empties marketCache and clears initialMatchedPolled so the coming full
    ''' image rebuilds the cache. It connects if needed, waits for the authentication outcome and
    ''' then sends orderSubscription. The lock is held through the connect wait, so cache readers
    ''' block until the request is written.
    ''' </summary>
    Private Sub subscribeOrdersThread()
        Try
            If My.Settings.streamOrders Then
                SyncLock orderCacheSync
                    marketCache.Clear()
                    initialMatchedPolled = False
                    Dim req As String = ""
                    If Not connected Then
                        logDiagnostic(Nothing, "Connecting to Betfair order stream", Nothing)
                        connect()
                        ' Has no timeout. It returns when the success reply arrives, when connect
                        ' declines to connect, or when a failing read thread signals.
                        connecting.WaitOne()
                        If connected = False Then
                            logDiagnostic(Nothing, "Order stream not connected.", Nothing)
                            Exit Sub
                        End If
                        logDiagnostic(Nothing, "Betfair order stream connected", Nothing)
                    End If
                    requestId += 1
                    Dim clkCopy As String = clk
                    Dim initialClkCopy As String = initialClk
                    clkCopy = ""
                    logDiagnostic(Nothing, "Subscribing to orders", Nothing)
                    If clkCopy <> "" Then
                        req = "{""op"":""orderSubscription"",""id"":" & requestId.ToString & ",""clk"":""" & clkCopy & """,""initialClk"":""" & initialClkCopy & """}" & vbCrLf
                    Else
                        ' Sends a subscription request with segmentation set to false and no clock
                        ' values.
                        req = "{""op"":""orderSubscription"",""id"":" & requestId.ToString & ",""segmentationEnabled"":""false""}" & vbCrLf
                    End If
                    logDiagnostic(Nothing, req, Nothing)
                    Dim data() As Byte = Encoding.ASCII.GetBytes(req)
                    serverStream.Write(data, 0, data.Length)
                    serverStream.Flush()
                End SyncLock
            End If
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Polls every 10 ms, outside the lock between checks, until the bet id shows up in the
    ''' market's unmatched or matched table. There is no time limit, so it returns only once the bet
    ''' is seen or an exception occurs.
    ''' </summary>
    Public Sub waitForBetsInStream(ByVal marketId As String, ByVal betId As String)
        Try
            logDiagnostic(Nothing, "Waiting bet id:" & betId & " to appear in stream", Nothing)
            Dim betFound As Boolean
            Do
                betFound = False
                SyncLock orderCacheSync
                    If marketCache.Contains(marketId & "U") Then
                        If DirectCast(marketCache(marketId & "U"), Hashtable).ContainsKey(betId) Then betFound = True
                    End If
                    If marketCache.Contains(marketId & "M") Then
                        If DirectCast(marketCache(marketId & "M"), Hashtable).ContainsKey(betId) Then betFound = True
                    End If
                End SyncLock
                If betFound = False Then
                    Thread.Sleep(10)
                End If
            Loop Until betFound
            logDiagnostic(Nothing, "Bet id:" & betId & " found in stream", Nothing)
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns once the market has no matching unmatched bet. With no selection and no ref, any bet
    ''' in the "U" table counts. With a ref, only that bet id counts. Otherwise selection, handicap
    ''' and (unless betType is empty) side must all match. For example, selecId "" with ref "123"
    ''' waits only for bet 123.
    ''' </summary>
    Public Sub waitForNoUnmatched(ByVal marketId As String, ByVal selecId As String, ByVal handicap As Double, ByVal ref As String, ByVal betType As String)
        Try
            If selecId = "" Then
                logDiagnostic(Nothing, "Waiting for no unmatched for market id:" & marketId, Nothing)
            Else
                logDiagnostic(Nothing, "Waiting for no unmatched for market id:" & marketId & ", selecId:" & selecId.ToString & ", handicap:" & handicap.ToString, Nothing)
            End If
            Dim unmatchedFound As Boolean
            Dim betsHashTable As Hashtable
            Dim mubet As MUBet
            Do
                unmatchedFound = False
                SyncLock orderCacheSync
                    If marketCache.Contains(marketId & "U") Then
                        betsHashTable = DirectCast(marketCache(marketId & "U"), Hashtable)
                        If betsHashTable.Count > 0 Then
                            If selecId = "" And ref = "" Then
                                unmatchedFound = True
                            Else
                                Dim dEnum As IDictionaryEnumerator = betsHashTable.GetEnumerator
                                Dim DE As DictionaryEntry
                                Do While dEnum.MoveNext
                                    DE = CType(dEnum.Current, DictionaryEntry)
                                    mubet = CType(DE.Value, MUBet)
                                    If ref = "" Then
                                        ' Bets in the "U" tables are always stored with status U
                                        ' by processOcm, so in practice the selection, handicap
                                        ' and side tests decide the match.
                                        If mubet.betStatus = BetStatusEnum.U And mubet.selectionId.ToString = selecId And mubet.handicap = handicap And (mubet.betType.ToString = betType Or betType = "") Then
                                            unmatchedFound = True
                                        End If
                                    Else
                                        If mubet.betStatus = BetStatusEnum.U And mubet.betId.ToString = ref Then
                                            unmatchedFound = True
                                        End If
                                    End If
                                Loop
                            End If
                        End If
                    End If
                End SyncLock
                ' The wait and log line run once per polling round while matching bets remain.
                If unmatchedFound = True Then
                    Thread.Sleep(10)
                    logDiagnostic(Nothing, "Still unmatched bets remaining", Nothing)
                End If
            Loop While unmatchedFound
            logDiagnostic(Nothing, "No unmatched bets remain", Nothing)
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The settlement arguments are ignored. It only prompts listeners to re-read the bets.
    ''' </summary>
    Private Sub runnerSettled(ByVal selecId As String, ByVal handicap As String)
        RaiseEvent ordersUpdated()
    End Sub

    ''' <summary>
    ''' Closing the socket makes the blocked read throw, so readStreamThread's failure path runs.
    ''' With closingDown the session token is blanked first, which stops that path from
    ''' resubscribing and stops connect from connecting. Without it, the stream resubscribes after 5
    ''' seconds if streamOrders is set.
    ''' </summary>
    Public Sub stopStreaming(Optional ByVal closingDown As Boolean = False)
        Try
            If closingDown = True Then sessToken_ = ""
            clientSocket.Close()
            closeStreamLog()
            initialBetsLoaded = False
            raiseConnectingEvent(False)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub closeStreamLog()
        Try
            If Not IsNothing(streamDataWriter) Then
                streamDataWriter.Close()
                streamDataWriter = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reads up to 8 KB at a time as ASCII text and processes every complete CRLF-ended line in
    ''' order. For example, buffer "A" CR LF "B" gives pos 2, jsonMsg "A", and Remove(0, 3) leaves
    ''' "B" to be completed by later reads.
    ''' </summary>
    Private Sub readStreamThread()
        Try
            Dim bytes(8191) As Byte
            Dim bytesRead As Integer
            Do
                bytesRead = serverStream.Read(bytes, 0, bytes.Length)
                If bytesRead > 0 Then
                    sb.Append(Encoding.ASCII.GetString(bytes, 0, bytesRead))
                    Dim msg As String = sb.ToString
                    ' A simulated message is added only when the current read has returned data,
                    ' and only once before it is cleared.
                    If simulatedStreamData <> "" Then
                        ' Injected data is put in the buffer ahead of the lines read and is
                        ' processed as if received, but only after the next Read returns data.
                        sb.Insert(0, simulatedStreamData & vbCrLf)
                        msg = sb.ToString
                        simulatedStreamData = ""
                    End If
                    ' pos is 1-based from InStr, so removing pos + 1 characters takes away the
                    ' message and its two-character CRLF.
                    Do While InStr(msg, vbCrLf) > 0
                        Dim pos As Integer = InStr(msg, vbCrLf)
                        Dim jsonMsg As String = Mid(msg, 1, pos - 1)
                        sb.Remove(0, pos + 1)
                        msg = sb.ToString
                        processJson(jsonMsg)
                    Loop
                Else
                    ' Zero bytes means the server ended the stream. The state is reset and this
                    ' thread resubscribes itself. That starts a new reader, and then this loop
                    ' ends because bytesRead is 0.
                    logDiagnostic(Nothing, "no more data from socket. Retrying in 5 seconds.", Nothing)
                    sb.Clear()
                    clientSocket.Close()
                    connected = False
                    requestId = 0
                    ' Releases any subscribeOrdersThread still waiting on the previous attempt.
                    connecting.Set()
                    initialBetsLoaded = False
                    raiseConnectingEvent(False)
                    Thread.Sleep(5000)
                    subscribeOrdersThread()
                End If
            Loop Until bytesRead = 0
        Catch ex As Exception
            ' Any failure, including the 8-second read timeout or a socket closed by
            ' stopStreaming, ends up here. Partial text is discarded because the new connection
            ' starts a fresh line stream.
            sb.Clear()
            If My.Settings.streamOrders Then
                If sessToken_ <> "" Then logDiagnostic(Nothing, "Order stream read error. Reconnecting in 5 seconds.", Nothing)
            Else
                logDiagnostic(Nothing, "Order stream closed. Order streaming disabled by user.", Nothing)
            End If
            clientSocket.Close()
            connected = False
            requestId = 0
            ' A blank session token (set when closing down) stops the reconnect. Otherwise this
            ' thread sleeps 5 seconds and subscribes again, and that starts a new reader.
            If sessToken_ <> "" Then
                connecting.Set()
                initialBetsLoaded = False
                raiseConnectingEvent(False)
                Thread.Sleep(5000)
                subscribeOrdersThread()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reopens the log if the writer was closed, and prefixes each line with the local HH:mm:ss
    ''' time. Write errors are ignored.
    ''' </summary>
    Private Sub logStreamData(ByVal t As String)
        Try
            If IsNothing(streamDataWriter) Then
                createLogFile()
            End If
            t = Format(Now, "HH:mm:ss") & " " & t
            streamDataWriter.WriteLine(t)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Decodes one JSON line and acts on its op. Lines are echoed to the diagnostic log until the
    ''' stream counts as connected. age is whole seconds from the message's publish time to now, so
    ''' a message published 2 s ago gives 2, which is recorded in the response-time statistics.
    ''' </summary>
    Private Sub processJson(ByVal t As String)
        Try
            If connected = False Then logDiagnostic(Nothing, t, Nothing)
            If My.Settings.recordAPICurrentOrders Then
                logStreamData(t)
            End If
            Dim jsonHashTable As Hashtable = JSON.JSON.JsonDecode(t)
            If jsonHashTable.ContainsKey("connectionsAvailable") Then
                ' Updates the shared count that connect checks before opening a new stream.
                streamConnectionsAvailable = jsonHashTable("connectionsAvailable")
            End If
            Dim pt As Date = fromUnixTime(jsonHashTable("pt"))
            ' fromUnixTime returns a Date of unspecified kind, which ToLocalTime treats as UTC
            ' before converting.
            pt = pt.ToLocalTime
            Dim age As Integer = DateDiff(DateInterval.Second, pt, Now)
            Dim op As String = jsonHashTable("op")
            If testFail Then op = ""
            Select Case op
                Case "status"
                    ' Only the reply to request id 1 (the authentication sent by connect) marks
                    ' success, and it releases the waiting subscriber.
                    If jsonHashTable("id") = "1" And jsonHashTable("statusCode") = "SUCCESS" Then
                        connected = True
                        connecting.Set()
                        logDiagnostic(Nothing, "Betfair order stream subscribed.", Nothing)
                    ElseIf jsonHashTable("errorCode") = "INVALID_APP_KEY" Or jsonHashTable("errorCode") = "INVALID_SESSION_INFORMATION" Then
                        ' After the server drops this connection, the reconnect reaches connect,
                        ' which now declines, so subscribeOrdersThread logs "not connected" and
                        ' stops.
                        invalidAppKey = True
                        logDiagnostic(Nothing, "Failed to connect to stream. Error code:" & jsonHashTable("errorCode"), Nothing)
                    ElseIf jsonHashTable("errorCode") = "MAX_CONNECTION_LIMIT_EXCEEDED" Then
                        ' Invoke waits for the modal box to close, and the sleep then pauses this
                        ' reader for another minute. No stream data is processed during that time.
                        Module1.MainForm.Invoke(New displayErrorMessageMainThreadDeleg(AddressOf displayErrorMessageMainThread), "You have exceeded your max connection limit. Will try again in 1 minute. Please contact developer at support@developer.example to resolve this issue.")
                        Thread.Sleep(60000)
                    End If
                Case "ocm"
                    processOcm(jsonHashTable, t, age)
                    ' Only the first order message after a (re)connect changes the connection
                    ' state shown to listeners.
                    If Not initialBetsLoaded Then
                        initialBetsLoaded = True
                        raiseConnectingEvent(True)
                    End If
            End Select
        Catch ex As Exception
            ' A line that fails to decode or process is logged raw and dropped. Reading continues
            ' with the next line.
            logDiagnostic(Nothing, t, Nothing)
        End Try
    End Sub

    Private Delegate Sub displayErrorMessageMainThreadDeleg(ByVal msg As String)
    ''' <summary>
    ''' Runs on the UI thread. The flag stays set while the modal box is open, so repeated error
    ''' replies show it only once.
    ''' </summary>
    Private Sub displayErrorMessageMainThread(ByVal msg As String)
        Try
            If exceededConnectionsMessageVisible Then Exit Sub
            exceededConnectionsMessageVisible = True
            MsgBox(msg, vbCritical, "Stream API Error")
            exceededConnectionsMessageVisible = False
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills the market, selection and bet id into a fixed order change message and leaves it for
    ''' readStreamThread to inject on its next read. The market id is written after the "1." prefix
    ''' that processOcm strips, so "234" becomes "1.234" and is read back as "234".
    ''' </summary>
    Public Sub simulateNonRunner(ByVal marketId As String, ByVal selecId As String, ByVal betRef As String)
        Dim testCacheUpdate As String
        SyncLock orderCacheSync
            testCacheUpdate = "{""op"" : ""ocm"",""id"":2,""clk"":""AK0CAJACALsC"",""pt"":1467219376611,""oc"":[{""id"":""1.$marketId$"",""orc"":[{""id"":$selecId$,""uo"":[{""id"":""$betRef$"",""p"":12,""s"":2,""side"":""B"",""status"":""EC"",""pt"":""L"",""ot"":""L"",""pd"":1467219304000,""md"":1467219316000,""avp"":9.47,""sm"":2,""sr"":0,""sl"":0,""sc"":0,""sv"":0}],""mb"":[[9.47,2],[12,0]]}]}]}"
            testCacheUpdate = Replace(testCacheUpdate, "$marketId$", marketId)
            testCacheUpdate = Replace(testCacheUpdate, "$selecId$", selecId)
            testCacheUpdate = Replace(testCacheUpdate, "$betRef$", betRef)
            simulatedStreamData = testCacheUpdate
        End SyncLock
    End Sub

    ''' <summary>
    ''' Applies one order change message to marketCache while holding the lock. For each order it
    ''' builds an unmatched record, replaces any earlier one for that bet id, and keeps it only if
    ''' size remains. A matched record under the same bet id carries the matched size and average
    ''' price. For example, sr 0, sm 5 and avp 3.1 removes the bet from "U" (dropping the table if
    ''' it is now empty) and stores size 5 at 3.1 in "M".
    ''' </summary>
    Private Sub processOcm(ByVal ocm As Hashtable, ByVal ocmText As String, ByVal age As Integer)
        Dim processTimer, lockTimer As New Stopwatch
        processTimer.Reset()
        processTimer.Start()
        Try
            lockTimer.Reset()
            ' lockTimer measures only the wait to enter the lock, and that wait is what gets
            ' reported in the statistics.
            lockTimer.Start()
            SyncLock orderCacheSync
                lockTimer.Stop()
                clk = ocm("clk")
                If ocm.Contains("initialClk") Then
                    initialClk = ocm("initialClk")
                End If
                If ocm.ContainsKey("segmentType") Then
                    logDiagnostic(Nothing, "Segment type:" & ocm("segmentType"), Nothing)
                End If
                If ocm.ContainsKey("segmentationType") Then
                    logDiagnostic(Nothing, "Segment type:" & ocm("segmentationType"), Nothing)
                End If
                If ocm.ContainsKey("oc") Then
                    For Each oc As Hashtable In ocm("oc")
                        ' Drops the first two characters of the market id, for example "1.234"
                        ' becomes "234". The rest must be numeric because it goes through CInt
                        ' below.
                        Dim marketIdStr As String = Mid(oc("id"), 3)
                        Dim isVoiding As Boolean = False
                        ' A closed market loses both tables before any runner changes in the same
                        ' message are applied, so those changes can recreate them.
                        If oc.ContainsKey("closed") AndAlso oc("closed") Then
                            If marketCache.ContainsKey(marketIdStr & "U") Then marketCache.Remove(marketIdStr & "U")
                            If marketCache.ContainsKey(marketIdStr & "M") Then marketCache.Remove(marketIdStr & "M")
                        End If
                        If oc.ContainsKey("orc") Then
                            For Each orc As Hashtable In oc("orc")
                                Dim selecIdStr As String = CStr(orc("id"))
                                Dim hc As String
                                If orc.ContainsKey("hc") Then
                                    hc = CStr(orc("hc"))
                                Else
                                    ' Runners without a handicap are stored with handicap 0, and
                                    ' that value forms part of the settled-selection key in
                                    ' getCurrentBets.
                                    hc = "0"
                                End If
                                If orc.ContainsKey("uo") Then
                                    For Each uo As Hashtable In orc("uo")
                                        Dim mubet As New MUBet
                                        Dim amountLapsedErrorMessage As Boolean = False
                                        Select Case uo("ot").ToString
                                            Case "L"
                                                mubet.betCategoryType = BetCategoryTypeEnum.E
                                            Case "MOC"
                                                mubet.betCategoryType = BetCategoryTypeEnum.M
                                            Case "LOC"
                                                mubet.betCategoryType = BetCategoryTypeEnum.L
                                        End Select
                                        mubet.betId = uo("id")
                                        mubet.orderSeq = Val(uo("rfo"))
                                        If uo.ContainsKey("pt") Then
                                            Select Case uo("pt").ToString
                                                Case "L"
                                                    mubet.betPersistenceType = BetPersistenceTypeEnum.NONE
                                                Case "P"
                                                    mubet.betPersistenceType = BetPersistenceTypeEnum.IP
                                                Case "MOC"
                                                    mubet.betPersistenceType = BetPersistenceTypeEnum.SP
                                            End Select
                                        Else
                                            mubet.betPersistenceType = BetPersistenceTypeEnum.NONE
                                        End If
                                        mubet.betStatus = BetStatusEnum.U
                                        Select Case uo("side").ToString
                                            Case "B"
                                                mubet.betType = BetTypeEnum.B
                                            Case "L"
                                                mubet.betType = BetTypeEnum.L
                                        End Select
                                        If uo.Contains("bsp") Then
                                            mubet.bspLiability = uo("bsp")
                                            If uo.ContainsKey("ld") Then
                                                amountLapsedErrorMessage = True
                                            End If
                                        Else
                                            mubet.bspLiability = 0
                                        End If
                                        mubet.handicap = CDbl(hc)
                                        mubet.marketId = CInt(marketIdStr)
                                        mubet.matchedDate = Nothing
                                        mubet.placedDate = fromUnixTime(uo("pd"))
                                        mubet.price = uo("p")
                                        mubet.selectionId = CInt(selecIdStr)
                                        mubet.selectionName = ""
                                        mubet.size = uo("sr")
                                        mubet.transactionId = 0
                                        ' The old unmatched entry is removed before deciding
                                        ' whether to re-add it, so each update replaces rather
                                        ' than duplicates. An emptied table is dropped so the wait
                                        ' methods see the market as having no unmatched bets.
                                        Dim marketData As Hashtable = DirectCast(marketCache(marketIdStr & "U"), Hashtable)
                                        If Not IsNothing(marketData) Then
                                            If marketData.ContainsKey(mubet.betId.ToString) Then
                                                marketData.Remove(mubet.betId.ToString)
                                            End If
                                            If marketData.Count = 0 Then
                                                marketCache.Remove(marketIdStr & "U")
                                            End If
                                        End If
                                        ' Kept as unmatched if size remains, or if it is a BSP bet
                                        ' with liability, nothing matched and no lapse. For
                                        ' example, bsp 10, sr 0, sm 0 and no "ld" stays in "U".
                                        If uo("sr") <> 0 Or (mubet.bspLiability <> 0 And uo("sm") = 0 And amountLapsedErrorMessage = False) Then
                                            If Not marketCache.ContainsKey(marketIdStr & "U") Then
                                                marketCache.Add(marketIdStr & "U", New Hashtable)
                                            End If
                                            marketData = DirectCast(marketCache(marketIdStr & "U"), Hashtable)
                                            marketData.Add(mubet.betId.ToString, mubet)
                                        End If
                                        ' A matched record is rebuilt whenever matched, voided or
                                        ' lapsed amounts are non-zero. One with zero matched size
                                        ' is not stored, and an emptied "M" table is removed.
                                        If uo("sm") <> 0 Or uo("sv") <> 0 Or uo("sl") <> 0 Then
                                            Dim mubetMatched As New MUBet
                                            mubetMatched.betCategoryType = mubet.betCategoryType
                                            mubetMatched.betId = mubet.betId
                                            mubetMatched.betPersistenceType = mubet.betPersistenceType
                                            mubetMatched.betStatus = BetStatusEnum.M
                                            mubetMatched.betType = mubet.betType
                                            mubetMatched.bspLiability = mubet.bspLiability
                                            mubetMatched.handicap = mubet.handicap
                                            mubetMatched.marketId = mubet.marketId
                                            mubetMatched.matchedDate = fromUnixTime(uo("md"))
                                            mubetMatched.placedDate = mubet.placedDate
                                            mubetMatched.price = uo("avp")
                                            mubetMatched.selectionId = mubet.selectionId
                                            mubetMatched.selectionName = mubetMatched.selectionName
                                            mubetMatched.size = uo("sm")
                                            mubetMatched.transactionId = mubetMatched.transactionId
                                            If Not marketCache.ContainsKey(marketIdStr & "M") Then marketCache.Add(marketIdStr & "M", New Hashtable)
                                            marketData = DirectCast(marketCache(marketIdStr & "M"), Hashtable)
                                            If marketData.ContainsKey(mubetMatched.betId.ToString) Then marketData.Remove(mubetMatched.betId.ToString)
                                            ' Voided amounts are not reflected in the stream
                                            ' fields used here, so the market's matched bets are
                                            ' re-polled once all its runners are applied.
                                            If uo("sv") <> 0 Then
                                                isVoiding = True
                                            End If
                                            If mubetMatched.size <> 0 Then
                                                marketData.Add(mubetMatched.betId.ToString, mubetMatched)
                                            Else
                                                If marketData.Count = 0 Then
                                                    marketCache.Remove(marketIdStr & "M")
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                            Next
                        End If
                        If isVoiding Then
                            logDiagnostic(Nothing, "Voided (repoll required):" & ocmText, Nothing)
                            getInitialMatchedBets(marketIdStr)
                        End If
                    Next
                    ' Totals are rebuilt once per message, after every market in it has been
                    ' applied.
                    calculateUnmatchedByOdds()
                End If
                ' The first order message after each subscription triggers a full matched-bet poll
                ' while the lock is still held. A failed poll leaves the flag False and is
                ' repeated on the next message.
                If Not initialMatchedPolled Then
                    getInitialMatchedBets("0")
                End If
            End SyncLock
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        Finally
            processTimer.Stop()
            exchAPI.betsResponseTimes.addResponseTime(Now, -1, age, ResponseTimesData.reqType.bets, lockTimer.ElapsedMilliseconds, -1, Nothing, Nothing, -1, "", 0)
            ' Raised from Finally, so listeners are told even when processing threw partway
            ' through.
            RaiseEvent ordersUpdated()
        End Try
    End Sub

    ''' <summary>
    ''' Must run with orderCacheSync held. It rebuilds the totals from scratch using only "U"
    ''' tables. For example, back bets of 2 and 3 on market 234, selection 55 at price 3.5 give
    ''' "234_55_B_3.5" = 5. Price and side are formatted with ToString, so lookups must use the same
    ''' text.
    ''' </summary>
    Private Sub calculateUnmatchedByOdds()
        Dim mId As String
        Dim betsHashtable As Hashtable
        Try
            unmatchedByOdds.Clear()
            Dim mDEnum As IDictionaryEnumerator = marketCache.GetEnumerator
            Dim bEnum As IDictionaryEnumerator
            Dim mDE, bDE As DictionaryEntry
            Dim mubet As MUBet
            Dim key As String
            Do While mDEnum.MoveNext
                mDE = CType(mDEnum.Current, DictionaryEntry)
                mId = mDE.Key
                ' The last character of each cache key selects unmatched tables, and it is trimmed
                ' off to get the market id.
                If Strings.Mid(mId, Len(mId), 1) = "U" Then
                    betsHashtable = CType(mDE.Value, Hashtable)
                    mId = Strings.Mid(mId, 1, Len(mId) - 1)
                    bEnum = betsHashtable.GetEnumerator
                    Do While bEnum.MoveNext
                        bDE = CType(bEnum.Current, DictionaryEntry)
                        mubet = CType(bDE.Value, MUBet)
                        key = mId & "_" & mubet.selectionId.ToString & "_" & mubet.betType.ToString & "_" & mubet.price.ToString
                        If unmatchedByOdds.ContainsKey(key) Then
                            unmatchedByOdds(key) = unmatchedByOdds(key) + mubet.size
                        Else
                            unmatchedByOdds.Add(key, mubet.size)
                        End If
                    Loop
                End If
            Loop
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns 0 when no unmatched size is recorded at that price. The odds text must match the
    ''' price's ToString form exactly, for example "3.5" rather than "3.50".
    ''' </summary>
    Public Function getUnmatchedAtOdds(ByVal marketId As String, ByVal selectionId As String, ByVal betType As String, ByVal odds As String) As Decimal
        getUnmatchedAtOdds = 0
        SyncLock orderCacheSync
            Dim key As String = marketId & "_" & selectionId & "_" & betType & "_" & odds
            If unmatchedByOdds.ContainsKey(key) Then getUnmatchedAtOdds = unmatchedByOdds(key)
        End SyncLock
    End Function

    ''' <summary>
    ''' Replaces the cached matched bets with a REST poll of current bets, where "0" asks for all
    ''' markets. It is called from processOcm with the cache lock held. Only results with status M
    ''' are stored, and a bet id already present is not overwritten.
    ''' </summary>
    Private Sub getInitialMatchedBets(ByVal marketId As String)
        Try
            Dim reqStatus As String = ""
            Dim initialMatchedBets() As MUBet = bfExch.getCurrentBets(marketId, Nothing, Nothing, False, Nothing, 30000, reqStatus, False, True)
            Dim marketCacheSelecIds As New ArrayList
            ' A failed request (a status other than OK, or NO_RESULTS for no bets) leaves the
            ' matched tables and initialMatchedPolled as they were, so a failed first poll is made
            ' again at the next order message.
            If reqStatus <> "OK" And reqStatus <> "NO_RESULTS" Then Exit Sub
            ' With "0", every "M" table is removed. Otherwise only that market's table is removed.
            If marketId <> "0" Then
                If marketCache.ContainsKey(marketId & "M") Then marketCache.Remove(marketId & "M")
            Else
                Dim EMD As IDictionaryEnumerator = marketCache.GetEnumerator
                Dim DE As DictionaryEntry
                Do While EMD.MoveNext
                    DE = CType(EMD.Current, DictionaryEntry)
                    If Right(DE.Key, 1) = "M" Then marketCacheSelecIds.Add(DE.Key)
                Loop
                For Each mId As String In marketCacheSelecIds
                    marketCache.Remove(mId)
                Next
            End If
            If reqStatus = "OK" Then
                Dim marketData As Hashtable
                For Each mubet As MUBet In initialMatchedBets
                    If mubet.betStatus = BetStatusEnum.M Then
                        If Not marketCache.ContainsKey(mubet.marketId.ToString & "M") Then
                            marketCache.Add(mubet.marketId.ToString & "M", New Hashtable)
                        End If
                        marketData = DirectCast(marketCache(mubet.marketId.ToString & "M"), Hashtable)
                        If Not marketData.ContainsKey(mubet.betId.ToString) Then marketData.Add(mubet.betId.ToString, mubet)
                    End If
                Next
            End If
            ' A successful single-market re-poll also sets this flag.
            initialMatchedPolled = True
        Catch ex As Exception
            ' An exception leaves the flag False, so the next order message polls all markets
            ' again.
            initialMatchedPolled = False
        End Try
    End Sub

    ''' <summary>
    ''' Converts epoch milliseconds to a Date, truncating to whole seconds: "1500" gives one second
    ''' past the epoch. Text that Val cannot read gives 0, which is the epoch itself.
    ''' </summary>
    Private Function fromUnixTime(ByVal t As String) As Date
        fromUnixTime = Nothing
        fromUnixTime = DateSerial(1970, 1, 1)
        fromUnixTime = DateAdd(DateInterval.Second, Int(Val(t) / 1000), fromUnixTime)
    End Function

    ''' <summary>
    ''' Returns clones of the cached bets. If marketId is numeric and non-zero only that market is
    ''' read, otherwise every cached market is. Bets whose selection_handicap key (such as "55_0")
    ''' is in settledSelecIds are left out. Each unmatched bet is followed by its matched record if
    ''' one exists, then matched bets with no unmatched part are added. It returns Nothing when no
    ''' bets qualify.
    ''' </summary>
    Public Function getCurrentBets(ByVal marketId As String, ByVal settledSelecIds As Hashtable) As MUBet()
        getCurrentBets = Nothing
        Try
            SyncLock orderCacheSync
                Dim marketIdX As Integer = -1
                Dim marketData As Hashtable = Nothing, marketMatched As Hashtable = Nothing
                Dim mubet As MUBet
                Dim mubetMatched As Boolean
                Dim marketIdsToPoll As New ArrayList
                If IsNothing(settledSelecIds) Then settledSelecIds = New Hashtable
                If Val(marketId) <> 0 Then
                    marketIdsToPoll.Add(marketId)
                Else
                    Dim mDEnum As IDictionaryEnumerator = marketCache.GetEnumerator()
                    Dim mDE As DictionaryEntry
                    Do While mDEnum.MoveNext
                        mDE = CType(mDEnum.Current, DictionaryEntry)
                        ' Strips the trailing "U" or "M" from the key. A market with both tables
                        ' is listed once.
                        marketId = Left(mDE.Key, Len(mDE.Key) - 1)
                        If Not marketIdsToPoll.Contains(marketId) Then
                            marketIdsToPoll.Add(marketId)
                        End If
                    Loop
                End If
                For Each marketId In marketIdsToPoll
                    marketData = Nothing
                    marketMatched = Nothing
                    If marketCache.ContainsKey(marketId & "U") Then marketData = DirectCast(marketCache(marketId & "U"), Hashtable)
                    If marketCache.ContainsKey(marketId & "M") Then marketMatched = DirectCast(marketCache(marketId & "M"), Hashtable)
                    If Not IsNothing(marketData) Then
                        Dim dEnum As IDictionaryEnumerator = marketData.GetEnumerator()
                        Dim DE As DictionaryEntry
                        Do While dEnum.MoveNext
                            DE = CType(dEnum.Current, DictionaryEntry)
                            mubet = DE.Value
                            If Not settledSelecIds.ContainsKey(mubet.selectionId.ToString & "_" & mubet.handicap.ToString) Then
                                marketIdX += 1
                                ' The array grows by one slot per bet, and marketIdX is the index
                                ' of the last slot filled.
                                ReDim Preserve getCurrentBets(marketIdX)
                                getCurrentBets.SetValue(mubet.getClone, marketIdX)
                                If Not IsNothing(marketMatched) Then
                                    If marketMatched.ContainsKey(mubet.betId.ToString) Then
                                        marketIdX += 1
                                        ReDim Preserve getCurrentBets(marketIdX)
                                        getCurrentBets.SetValue(marketMatched(mubet.betId.ToString).getClone, marketIdX)
                                    End If
                                End If
                            End If
                        Loop
                    End If
                    If Not IsNothing(marketMatched) Then
                        Dim dEnum As IDictionaryEnumerator = marketMatched.GetEnumerator()
                        Dim DE As DictionaryEntry
                        Do While dEnum.MoveNext
                            DE = CType(dEnum.Current, DictionaryEntry)
                            mubet = DE.Value
                            ' Matched records whose bet is also in the unmatched table were
                            ' already added after their unmatched part, so they are skipped here
                            ' to avoid adding them twice.
                            If Not settledSelecIds.ContainsKey(mubet.selectionId.ToString & "_" & mubet.handicap.ToString) Then
                                mubetMatched = False
                                If Not IsNothing(marketData) Then
                                    If marketData.ContainsKey(mubet.betId.ToString) Then
                                        mubetMatched = True
                                    End If
                                End If
                                If mubetMatched = False Then
                                    marketIdX += 1
                                    ReDim Preserve getCurrentBets(marketIdX)
                                    getCurrentBets.SetValue(mubet.getClone, marketIdX)
                                End If
                            End If
                        Loop
                    End If
                Next
            End SyncLock
        Catch ex As Exception
        End Try
        If Not IsNothing(getCurrentBets) Then
            ' Sorted with the default comparer, so the order is whatever MUBet's own comparison
            ' defines. This runs outside the lock and the Try.
            Array.Sort(getCurrentBets)
        End If
    End Function

End Class
