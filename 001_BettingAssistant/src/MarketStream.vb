' Keeps a live cache of exchange market prices by reading a line-delimited JSON stream over TLS
' and applying each market change message to an in-memory tree of hashtables. A reader thread
' splits incoming text into lines and queues them, and a single processing thread drains the queue
' in batches, updates the cache and raises pricesUpdated once per changed market. Connecting,
' authenticating and subscribing run on another background thread that holds the cache lock while
' it waits for the authentication reply. Any socket close or read failure clears the connected
' flag and reruns the subscribe path, which reconnects and resubscribes from an empty cache.
Imports System.Threading
Imports System.Net.Security
Imports System.Text
''' <summary>
''' Instances start their own background threads in the constructor, so creating one opens the
''' stream at once whenever the streamPrices setting is on.
''' </summary>
Public Class MarketStream
    Private Const apiURL As String = "stream-api.betfair.com"

    Private clientSocket As Net.Sockets.TcpClient
    Private serverStream As SslStream

    Private connected As Boolean
    ''' <summary>
    ''' Reset before each connection attempt and set either when the server confirms authentication,
    ''' when streaming is switched off, or when the link drops, so a waiter in
    ''' subscribeAllMarketsThread is always released.
    ''' </summary>
    Private connecting As New ManualResetEvent(False)

    Private appKey_, sessToken_ As String
    ''' <summary>
    ''' Incremented before each request sent; reset to 0 on disconnect so the next authentication
    ''' goes out with id 1, which is the only id processJson accepts as a successful login.
    ''' </summary>
    Private requestId As Integer

    ''' <summary>
    ''' Keyed by the full market id from the stream; each value is the market's mc hashtable with an
    ''' added runners table. Must only be changed while marketCacheSync is held or while the stream
    ''' is not yet connected.
    ''' </summary>
    Private marketCache As New Hashtable
    Private marketCacheSync As New Object
    ''' <summary>
    ''' Complete JSON lines waiting to be processed, filled by the reader thread and emptied by
    ''' processStream, both under streamQueueSync.
    ''' </summary>
    Private streamQueue As New ArrayList
    Private streamQueueSync As New Object
    ''' <summary>
    ''' Signals processStream that streamQueue holds at least one line; set and reset only under
    ''' streamQueueSync so a signal raised after a drain is not lost.
    ''' </summary>
    Private dataInQueue As New ManualResetEvent(False)

    Private subdMarkets As New Hashtable
    ''' <summary>
    ''' Clock tokens from the latest change messages; clk is overwritten by every mcm and initialClk
    ''' only when a message carries one.
    ''' </summary>
    Private clk, initialClk As String

    ''' <summary>
    ''' Accumulates raw text from the socket; any incomplete trailing line stays here until the rest
    ''' of it arrives in a later read.
    ''' </summary>
    Private sb As New System.Text.StringBuilder

    Private popUpChartVisible As Boolean

    Private fullMarketDepth As Boolean
    Private tradedVolume As Boolean
    Private ladderLevels As Integer = 3
    Private currencies As Hashtable
    Private bfExch As New exchAPI
    Private simulateNonRunner, test As Boolean

    Private streamSW As New Stopwatch
    Private syncSW As New Stopwatch
    ''' <summary>
    ''' Seconds between the publish time of the current message and the local clock, or 0 when the
    ''' message has no publish time.
    ''' </summary>
    Private age As Integer
    ''' <summary>
    ''' Publish time of the previous message in milliseconds, used only to detect out-of-order
    ''' messages; 0 means none seen yet.
    ''' </summary>
    Private previousPT As Long

    ''' <summary>
    ''' Market ids, without their first two characters, touched in the current batch; a hashtable so
    ''' each market fires pricesUpdated at most once per batch.
    ''' </summary>
    Dim marketsUpdated As New Hashtable

    ''' <summary>
    ''' Shared, so a handler attached once receives updates raised by any instance; the argument is
    ''' the market id with its first two characters removed.
    ''' </summary>
    Public Shared Event pricesUpdated(ByVal marketId As Integer)

    Public Sub New(ByVal appKey As String, ByVal sessToken As String)

        appKey_ = appKey
        sessToken_ = sessToken

        ' The processing thread must be running before subscription starts, because the
        ' authentication reply that releases the subscribe thread is handled by processStream.
        Dim thr As New Thread(AddressOf processStream)
        thr.IsBackground = True
        thr.Start()

        subscribeAllMarkets()

    End Sub

    ''' <summary>
    ''' Loops until a connection and authentication request have been written, or until streaming is
    ''' found switched off. Success here only means the request was sent; connected becomes True
    ''' later when processJson sees the status reply.
    ''' </summary>
    Private Sub connect()

        Dim connectedOK As Boolean
        Dim retryCount As Integer
        Dim wait As Integer

        Do
            Try
                If My.Settings.streamPrices = True Then
                    clientSocket = New Net.Sockets.TcpClient()

                    ' Reset before the attempt so that the caller's wait in
                    ' subscribeAllMarketsThread blocks until the reply or a failure sets it again.
                    connecting.Reset()

                    clientSocket.Connect(apiURL, 443)
                    serverStream = New SslStream(clientSocket.GetStream())
                    serverStream.AuthenticateAsClient(apiURL)
                    ' A read that gets no data for 8 seconds throws, which readStreamThread treats
                    ' like a lost connection and reconnects.
                    serverStream.ReadTimeout = 8000

                    requestId += 1
                    ' Requests are CRLF-terminated because the reader splits the stream on CRLF
                    ' and the server is sent the same framing.
                    Dim authString As String = "{" & Chr(34) & "op" & Chr(34) & ":" & Chr(34) & "authentication" & Chr(34) & "," & _
                        Chr(34) & "id" & Chr(34) & ":" & requestId.ToString & "," & _
                        Chr(34) & "appKey" & Chr(34) & ":" & Chr(34) & appKey_ & Chr(34) & "," & _
                        Chr(34) & "session" & Chr(34) & ":" & Chr(34) & sessToken_ & Chr(34) & "}" & vbCrLf
                    Dim buffer As Byte() = Encoding.ASCII.GetBytes(authString)
                    serverStream.Write(buffer, 0, buffer.Length)
                    serverStream.Flush()

                    ' Discards any partial line left from the previous connection so it cannot be
                    ' joined to the first line of the new stream.
                    sb.Length = 0
                    Dim thr As New Thread(AddressOf readStreamThread)
                    thr.IsBackground = True
                    thr.Start()

                    connectedOK = True
                Else
                    connecting.Set()
                    Exit Do
                End If
            Catch ex As Exception
                ' Retry delays are 5 seconds for the first 59 failures and 30 seconds from the
                ' 60th onward; retryCount is never reset inside one call, so after a long outage
                ' every further retry waits 30 seconds.
                If clientSocket IsNot Nothing Then clientSocket.Close()
                retryCount = retryCount + 1
                If retryCount >= 60 Then
                    wait = 30
                Else
                    wait = 5
                End If

                logDiagnostic(Nothing, "Market stream connection failed. Retrying in " & wait & " seconds.", Nothing)
                Thread.Sleep(wait * 1000)
            End Try
        Loop Until connectedOK

    End Sub

    ''' <summary>
    ''' Runs one per connection, reading blocks of up to 8192 bytes and turning them into complete
    ''' lines for processStream. On end of stream or any exception it marks the link down and calls
    ''' subscribeAllMarketsThread on this same thread, which reconnects and starts a new reader
    ''' before this one returns.
    ''' </summary>
    Private Sub readStreamThread()

        Try

            Dim readBuffer(8191) As Byte
            Dim size As Integer

            Do
                size = serverStream.Read(readBuffer, 0, readBuffer.Length)

                If size > 0 Then

                    sb.Append(System.Text.Encoding.ASCII.GetString(readBuffer, 0, size))


                    Dim tempStr As String = sb.ToString
                    ' Each pass takes one line. For "abc" followed by CRLF, InStr returns 4, the
                    ' line is Mid(1, 3) = "abc", and Remove(0, 5) drops the three characters plus
                    ' CR and LF.
                    While InStr(tempStr, vbCrLf) <> 0
                        Dim p As Integer = InStr(tempStr, vbCrLf)

                        Dim line As String = Mid(tempStr, 1, p - 1)

                        sb.Remove(0, p + 1)
                        tempStr = sb.ToString


                        streamSW.Stop()
                        Dim ms As Long = streamSW.ElapsedMilliseconds

                        SyncLock streamQueueSync
                            streamQueue.Add(line)
                        End SyncLock

                        streamSW.Reset()
                        streamSW.Start()

                    End While

                    ' Signals once per read, after all complete lines from that read are queued,
                    ' so processStream tends to get them as one batch.
                    If streamQueue.Count > 0 Then
                        SyncLock streamQueueSync
                            dataInQueue.Set()
                        End SyncLock
                    End If

                Else
                    ' A zero-byte read means the server closed the stream; the loop ends after the
                    ' reconnect path below returns.
                    logDiagnostic(Nothing, "No more data from socket on market stream", Nothing)
                    clientSocket.Close()
                    connected = False
                    requestId = 0
                    ' Releases any thread waiting in subscribeAllMarketsThread, which then finds
                    ' connected False and gives up that attempt.
                    connecting.Set()
                    subscribeAllMarketsThread()
                End If

            Loop Until size = 0

        Catch ex As Exception

            ' Closing the socket from stopStreaming lands here; with streamPrices still True the
            ' reconnect below runs, while with it False subscribeAllMarketsThread returns at once
            ' and the stream stays closed.
            If My.Settings.streamPrices = True Then
                logDiagnostic(Nothing, "Market stream read error. Reconnecting.", Nothing)
            Else
                logDiagnostic(Nothing, "Market stream closed. Prices streaming disabled by user.", Nothing)
            End If

            clientSocket.Close()
            connected = False
            requestId = 0
            connecting.Set()
            subscribeAllMarketsThread()
        End Try

    End Sub

    ''' <summary>
    ''' Single consumer loop: waits for queued lines, takes the whole queue as one batch, applies
    ''' every line in order, logs timing, then notifies listeners once per market changed in the
    ''' batch. An exception in one batch is logged and the loop carries on with the next.
    ''' </summary>
    Private Sub processStream()
        Try
            Dim jsonToProcess As New ArrayList
            Dim sw As New Stopwatch

            Do
              Try
                dataInQueue.WaitOne()

                ' The queue is copied and cleared under its lock so the reader can keep appending
                ' while this batch is processed without the lock.
                SyncLock streamQueueSync
                    jsonToProcess.Clear()
                    Do While streamQueue.Count > 0
                        jsonToProcess.Add(streamQueue(0))
                        streamQueue.RemoveAt(0)
                    Loop
                    dataInQueue.Reset()
                End SyncLock

                ' Cleared per batch; processMcm adds to it and the loop below raises one event per
                ' entry.
                marketsUpdated.Clear()

                ' While connected, the whole batch runs under the cache lock so a resubscribe
                ' cannot clear the cache mid-batch. When not connected the lock is skipped,
                ' because subscribeAllMarketsThread holds it while waiting for the status reply
                ' that only this thread can process; taking it here would leave both threads
                ' waiting forever.
                If connected = True Then

                    syncSW.Reset()
                    syncSW.Start()
                    sw.Reset()
                    sw.Start()
                    ' The lock is waited for in short steps so that, if the connection drops
                    ' meanwhile, the batch goes on without it as in the not-connected case.
                    Dim lockTaken As Boolean = False
                    ' TryEnter with a 100 ms timeout in a loop; if the lock is still not held when
                    ' connected turns False, the batch runs unlocked and the Finally does not
                    ' release it.
                    Do Until lockTaken OrElse connected = False
                        lockTaken = Monitor.TryEnter(marketCacheSync, 100)
                    Loop
                    Try
                        ' syncSW therefore records how long this thread waited for the cache lock,
                        ' logged beside the total batch time from sw.
                        syncSW.Stop()
                        For Each t As String In jsonToProcess
                            processJson(t)
                        Next
                    Finally
                        If lockTaken Then Monitor.Exit(marketCacheSync)
                    End Try
                    sw.Stop()
                Else
                    For Each t As String In jsonToProcess
                        processJson(t)
                    Next
                End If

                If connected = True Then
                    exchAPI.pricesResponseTimes.addResponseTime(Now, sw.ElapsedMilliseconds, age, ResponseTimesData.reqType.bets, syncSW.ElapsedMilliseconds, -1, #12:00:00 AM#, #12:00:00 AM#, -1, "", 0)
                End If

                For Each d As DictionaryEntry In marketsUpdated
                    ' Val turns the stored id text back into a number for the event; with the two
                    ' characters removed, "1.123456" is raised as 123456.
                    RaiseEvent pricesUpdated(Val(d.Value))
                Next
              Catch ex As Exception
                logDiagnostic(Nothing, ex.ToString, Nothing)
              End Try
            Loop
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs the subscribe path on its own background thread so the constructor does not block on
    ''' the network or the retry sleeps in connect.
    ''' </summary>
    Private Sub subscribeAllMarkets()
        Try
            Dim thr As New Thread(AddressOf subscribeAllMarketsThread)
            thr.IsBackground = True
            thr.Start()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clears the cache and, if needed, connects and waits for the authentication reply, then sends
    ''' a subscription for market definitions only. Holding marketCacheSync throughout stops
    ''' processStream from applying a connected batch to a cache that is being reset; fresh market
    ''' images then rebuild the cache.
    ''' </summary>
    Private Sub subscribeAllMarketsThread()
        Try
            If My.Settings.streamPrices = False Then Exit Sub

            ' subscribes to all horse racing markets

            SyncLock marketCacheSync

                Dim marketSubString As String = ""
                ' Cleared before resubscribing so no market survives from an earlier connection;
                ' every market must arrive again as a full image before deltas apply to it.
                marketCache.Clear()

                If connected = False Then
                    logDiagnostic(Nothing, "Connecting to Betfair market stream", Nothing)
                    connect()
                    ' Blocks until processJson sees the status reply with id 1, or until a failure
                    ' or the disabled setting sets the event; connected is then checked to tell
                    ' which happened.
                    connecting.WaitOne()
                    If connected = False Then Exit Sub
                    logDiagnostic(Nothing, "Betfair market stream connected", Nothing)
                End If

                requestId += 1

                ' list any markets we may already have some orders, matched bets or subscribed screens for
                Dim mkts As String = ""
                Dim count As Integer
                For Each de As DictionaryEntry In subdMarkets
                    count += 1
                    mkts &= Chr(34) & "1." & de.Value & Chr(34)
                    If count < subdMarkets.Count Then mkts &= ","
                Next
                Dim x As String = clk
                Dim y As String = initialClk

                logDiagnostic(Nothing, "Subscribing to all markets for additions/updates.", Nothing)

                ' The subscription sends segmentationEnabled, an eventTypeIds filter and a single
                ' data field, EX_MARKET_DEF, with the next requestId; it is written while still
                ' holding the cache lock.
                marketSubString = "{" & Chr(34) & "op" & Chr(34) & ":" & Chr(34) & "marketSubscription" & Chr(34) & "," & _
                    Chr(34) & "id" & Chr(34) & ":" & requestId.ToString & "," & _
                    Chr(34) & "segmentationEnabled" & Chr(34) & ":" & Chr(34) & "true" & Chr(34) & "," & _
                    Chr(34) & "marketFilter" & Chr(34) & ":{" & Chr(34) & "eventTypeIds" & Chr(34) & ":[" & Chr(34) & "7" & Chr(34) & "]}" & "," & _
                    Chr(34) & "marketDataFilter" & Chr(34) & ":{" & Chr(34) & "fields" & Chr(34) & ":[" & Chr(34) & "EX_MARKET_DEF" & Chr(34) & "]}}" & vbCrLf

                Dim buffer As Byte() = Encoding.ASCII.GetBytes(marketSubString)
                serverStream.Write(buffer, 0, buffer.Length)
                serverStream.Flush()

            End SyncLock

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Closing the socket makes the blocked read in readStreamThread throw; whether streaming then
    ''' restarts depends on the streamPrices setting at that moment.
    ''' </summary>
    Public Sub stopStreaming()
        Try
            clientSocket.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Decodes one JSON line, tracks publish time and message age, and routes it: status replies
    ''' may complete the login and market change messages go to processMcm. Any failure, including
    ''' an undecodable line, is logged with the raw text and the line is dropped.
    ''' </summary>
    Private Sub processJson(ByVal t As String)
        Try
            logDiagnostic(Nothing, t, Nothing)
            Dim jsonObj As Hashtable = JSON.JSON.JsonDecode(t)

            If IsNothing(jsonObj.Item("pt")) = False Then
                ' pt is milliseconds since the Unix epoch; fromUnixTime builds a UTC-based time
                ' and ToLocalTime shifts it so it can be compared with Now.
                Dim ptd As Date = fromUnixTime(jsonObj.Item("pt")).ToLocalTime
                age = DateDiff(DateInterval.Second, ptd, Now)
                If previousPT <> 0 Then
                    ' Only logged; an out-of-order message is still processed and becomes the new
                    ' previousPT.
                    If jsonObj.Item("pt") < previousPT Then
                        logDiagnostic(Nothing, "Market stream publish time out of sequence.", Nothing)
                    End If
                End If
                previousPT = jsonObj.Item("pt")
            Else
                age = 0
            End If

            Select Case CStr(jsonObj.Item("op"))
                Case "status"
                    ' Only the reply to request id 1, which is the authentication request after a
                    ' reset of requestId, marks the stream as connected; replies to the
                    ' subscription or other ids change nothing here.
                    If jsonObj.Item("id") = "1" And jsonObj.Item("statusCode") = "SUCCESS" Then
                        connected = True
                        connecting.Set()
                        logDiagnostic(Nothing, "Betfair market stream connected", Nothing)
                    End If
                Case "mcm"
                    processMcm(jsonObj, t, age)
            End Select
        Catch ex As Exception
            logDiagnostic(Nothing, "Error processing JSON in prices stream:" & t, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Drops the milliseconds by flooring to whole seconds before adding to 1 January 1970; for
    ''' example "1500" gives 1970-01-01 00:00:01. The returned date has no kind set, so the caller's
    ''' ToLocalTime treats it as UTC.
    ''' </summary>
    Private Function fromUnixTime(ByVal t As String) As Date
        Dim epoch As New Date
        epoch = DateSerial(1970, 1, 1)
        Return DateAdd(DateInterval.Second, Int(Val(t) / 1000), epoch)
    End Function

    ''' <summary>
    ''' Applies one market change message to marketCache. A market with img True is rebuilt from
    ''' scratch from its definition and runner changes; any other market already in the cache gets
    ''' its changes applied in place, and markets that are neither are ignored. Each changed market
    ''' id is recorded in marketsUpdated for the event raised by processStream.
    ''' </summary>
    Private Sub processMcm(ByVal mcm As Hashtable, ByVal mcmText As String, ByVal age As Integer)

        Try
            Dim sw As New Stopwatch
            Dim hc As String

            ' add a new price offer to the market cache
            Dim c As New streamOfferComparer

            sw.Reset()
            sw.Start()

            ' process market change message
            clk = mcm.Item("clk")

            ' Clock values are stored before the heartbeat check, so a heartbeat still advances
            ' clk.
            If mcm.Contains("initialClk") Then
                initialClk = mcm.Item("initialClk")
            End If

            If mcm.Item("ct") = "HEARTBEAT" Then Exit Sub

            If mcm.ContainsKey("segmentType") Then
                logDiagnostic(Nothing, "Segment type:" & mcm("segmentType"), Nothing)
            End If
            If mcm.ContainsKey("segmentationType") Then
                logDiagnostic(Nothing, "Segment type:" & mcm("segmentationType"), Nothing)
            End If

            If mcm.ContainsKey("mc") Then
                For Each mc As Hashtable In mcm.Item("mc")

                    If mc("img") = "True" Then

                        ' new market (clear any existing market data)
                        logDiagnostic(Nothing, "New market image, id:" & mc.Item("id"), Nothing)
                        ' Mid from position 3 drops the first two characters of the market id, so
                        ' "1.123456" is recorded as "123456".
                        If marketsUpdated.ContainsKey(Mid(mc.Item("id"), 3)) = False Then marketsUpdated.Add(Mid(mc.Item("id"), 3), Mid(mc.Item("id"), 3))

                        If marketCache.Contains(mc.Item("id")) = True Then
                            marketCache.Remove(mc.Item("id"))
                        End If

                        ' process selections
                        mc.Add("runners", New Hashtable)

                        ' Runner entries from the market definition become the selection objects,
                        ' keyed by id and handicap joined with an underscore; a runner 47972 with
                        ' no hc gets the key "47972_0". A repeated key keeps the first entry.
                        For Each selection As Hashtable In mc("marketDefinition")("runners")
                            If IsNothing(selection("hc")) = False Then
                                hc = selection("hc").ToString
                            Else
                                hc = "0"
                            End If
                            ' The price containers are added to the same hashtable that sits in
                            ' the market definition, so those runner entries and the runners table
                            ' share their state until a later definition replaces the definition's
                            ' list.
                            If Not mc("runners").ContainsKey(selection.Item("id").ToString & "_" & hc) Then
                                mc("runners").Add(selection.Item("id").ToString & "_" & hc, selection)
                                selection.Add("toBack", New Hashtable)
                                selection.Add("toLay", New Hashtable)
                                selection.Add("toBackF", New ArrayList)
                                selection.Add("toLayF", New ArrayList)
                                selection.Add("traded", New ArrayList)
                                selection.Add("spb", New Hashtable)
                                selection.Add("spl", New Hashtable)
                                selection.Add("ltp", 0.0)
                                selection.Add("tv", 0.0)
                                selection.Add("spn", 0.0)
                                selection.Add("spf", 0.0)
                            End If
                        Next

                        If mc.ContainsKey("rc") Then

                            For Each runner As Hashtable In mc("rc")
                                If IsNothing(runner("hc")) = False Then
                                    hc = runner("hc").ToString
                                Else
                                    hc = "0"
                                End If
                                ' Runner changes for selections not in the definition are skipped,
                                ' since there is nowhere to store them.
                                Dim selection As Hashtable = mc("runners")(runner("id") & "_" & hc)
                                If IsNothing(selection) Then Continue For

                                ' process last traded price and volume
                                If runner.Contains("ltp") = True Then selection("ltp") = runner("ltp")
                                If runner.Contains("tv") = True Then selection("tv") = runner("tv")
                                If runner.Contains("spn") = True Then selection("spn") = runner("spn")
                                If runner.Contains("spf") = True Then selection("spf") = runner("spf")

                                ' process best offers
                                If runner.Contains("batb") = True Then
                                    For Each batb As ArrayList In runner("batb")
                                        ' Best-offer ladders are keyed by the first element of
                                        ' each entry as text, so each key holds one entry; an
                                        ' image is expected to list each key only once.
                                        selection("toBack").add(batb(0).ToString, batb)
                                    Next
                                End If
                                If runner.Contains("batl") = True Then
                                    For Each batl As ArrayList In runner("batl")
                                        selection("toLay").add(batl(0).ToString, batl)
                                    Next
                                End If

                                'process distributed best offers
                                If runner.Contains("bdatb") = True Then
                                    For Each bdatb As ArrayList In runner("bdatb")
                                        selection("toBack").add(bdatb(0).ToString, bdatb)
                                    Next
                                End If
                                If runner.Contains("bdatl") = True Then
                                    For Each bdatl As ArrayList In runner("bdatl")
                                        selection("toLay").add(bdatl(0).ToString, bdatl)
                                    Next
                                End If

                                ' process full market depth offers
                                If runner.Contains("atb") = True Then
                                    For Each atb As ArrayList In runner("atb")
                                        ' Full-depth entries are kept in a list sorted by comparer
                                        ' c, because the update path finds existing entries with
                                        ' BinarySearch, which only works on a list in that order.
                                        selection("toBackF").add(atb)
                                    Next
                                End If
                                ' have to sort by price, volume but sort will not guarantee the order of duplicate price values, maintaining time priority order
                                selection("toBackF").Sort(0, selection("toBackF").count, c)

                                If runner.Contains("atl") = True Then
                                    For Each atl As ArrayList In runner("atl")
                                        selection("toLayF").add(atl)
                                    Next
                                End If
                                selection("toLayF").Sort(0, selection("toLayF").count, c)

                                ' process matched volumes
                                If runner.Contains("trd") = True Then
                                    For Each trd As ArrayList In runner("trd")
                                        selection("traded").add(trd)
                                    Next
                                End If
                                selection("traded").Sort(0, selection("traded").count, c)

                                ' process sp available
                                If runner.Contains("spb") = True Then
                                    For Each spb As ArrayList In runner("spb")
                                        selection("spb").add(spb(0).ToString, spb)
                                    Next
                                End If
                                If runner.Contains("spl") = True Then
                                    For Each spl As ArrayList In runner("spl")
                                        selection("spl").add(spl(0).ToString, spl)
                                    Next
                                End If
                            Next
                        End If

                        ' Added only after every runner is filled in, so the cache never holds a
                        ' half-built image from this pass; an exception before here leaves the
                        ' market out of the cache.
                        marketCache.Add(mc.Item("id"), mc)

                    ElseIf marketCache.ContainsKey(mc.Item("id")) = True Then

                        If marketsUpdated.ContainsKey(Mid(mc.Item("id"), 3)) = False Then marketsUpdated.Add(Mid(mc.Item("id"), 3), Mid(mc.Item("id"), 3))

                        ' update to existing market
                        ' process market change message

                        Dim cachedMarket As Hashtable = marketCache(mc.Item("id"))
                        Dim selection As Hashtable

                        ' The market-level tv is written onto the cached mc hashtable, replacing
                        ' the value from the image.
                        If mc.Contains("tv") = True Then cachedMarket("tv") = mc("tv")

                        ' replace market definition
                        If mc.Contains("marketDefinition") = True Then
                            ' The new definition replaces the old one, but price state lives in
                            ' the separate runners table, so replacing the definition does not
                            ' lose any ladder or traded data.
                            cachedMarket("marketDefinition") = mc("marketDefinition")

                            ' Once the definition reports bspReconciled, each runner's bsp is
                            ' copied onto the cached selection the first time it is seen and not
                            ' overwritten afterwards.
                            If mc("marketDefinition")("bspReconciled") Then
                                For Each runner As Hashtable In mc("marketDefinition")("runners")
                                    If IsNothing(runner("hc")) = False Then
                                        hc = runner("hc").ToString
                                    Else
                                        hc = "0"
                                    End If
                                    selection = cachedMarket("runners")(runner("id").ToString & "_" & hc)
                                    If selection.Contains("bsp") = False Then
                                        selection.Add("bsp", runner("bsp"))
                                    End If
                                Next
                            End If
                        End If


                        ' process selections
                        If mc.Contains("rc") = True Then

                            ' process selections
                            For Each runner As Hashtable In mc("rc")
                                If IsNothing(runner("hc")) = False Then
                                    hc = runner("hc").ToString
                                Else
                                    hc = "0"
                                End If
                                selection = cachedMarket("runners")(runner("id").ToString & "_" & hc)
                                If IsNothing(selection) Then Continue For

                                ' process last traded price and volume
                                If runner.Contains("ltp") = True Then selection("ltp") = runner("ltp")
                                If runner.Contains("tv") = True Then selection("tv") = runner("tv")
                                If runner.Contains("spn") = True Then selection("spn") = runner("spn")
                                If runner.Contains("spf") = True Then selection("spf") = runner("spf")


                                ' process toBack
                                If runner.Contains("batb") = True Then
                                    For Each bidd As ArrayList In runner("batb")
                                        selection("toBack").remove(bidd(0).ToString)
                                        If bidd(2) <> 0 Then
                                            selection("toBack").add(bidd(0).ToString, bidd)
                                        End If
                                    Next
                                End If

                                ' process toLay
                                If runner.Contains("batl") = True Then
                                    For Each bidl As ArrayList In runner("batl")
                                        selection("toLay").remove(bidl(0).ToString)
                                        If bidl(2) <> 0 Then
                                            selection("toLay").add(bidl(0).ToString, bidl)
                                        End If
                                    Next
                                End If


                                ' distributed best offer market data
                                ' process toBack
                                If runner.Contains("bdatb") = True Then
                                    For Each bidb As ArrayList In runner("bdatb")
                                        selection("toBack").remove(bidb(0).ToString)
                                        If bidb(2) <> 0 Then
                                            selection("toBack").add(bidb(0).ToString, bidb)
                                        End If
                                    Next
                                End If

                                ' process toLay
                                If runner.Contains("bdatl") = True Then
                                    For Each bidl As ArrayList In runner("bdatl")
                                        selection("toLay").remove(bidl(0).ToString)
                                        If bidl(2) <> 0 Then
                                            selection("toLay").add(bidl(0).ToString, bidl)
                                        End If
                                    Next
                                End If


                                ' full market depth
                                ' process toBack
                                If runner.Contains("atb") = True Then
                                    For Each atb As ArrayList In runner("atb")
                                        ' The entry found is whichever one comparer c treats as
                                        ' equal to the update, if any. It is removed and the
                                        ' update added back only when its second element is
                                        ' nonzero, so a zero there deletes that entry; the list is
                                        ' re-sorted after each change so the next BinarySearch
                                        ' stays valid.
                                        Dim i As Integer = selection("toBackF").BinarySearch(atb, c)
                                        If i >= 0 Then
                                            selection("toBackF").RemoveAt(i)
                                        End If
                                        If atb(1) <> 0 Then
                                            selection("toBackF").add(atb)
                                        End If
                                        selection("toBackF").Sort(0, selection("toBackF").count, c)
                                    Next
                                End If


                                ' process toLay
                                If runner.Contains("atl") = True Then
                                    For Each atl As ArrayList In runner("atl")
                                        Dim i As Integer = selection("toLayF").BinarySearch(atl, c)
                                        If i >= 0 Then
                                            selection("toLayF").RemoveAt(i)
                                        End If
                                        If atl(1) <> 0 Then
                                            selection("toLayF").add(atl)
                                        End If
                                        selection("toLayF").Sort(0, selection("toLayF").count, c)
                                    Next
                                End If


                                ' process matched volume
                                If runner.Contains("trd") = True Then
                                    For Each trd As ArrayList In runner("trd")
                                        ' Traded volume follows the same remove, conditional add
                                        ' and re-sort rule as the full-depth ladders, with a
                                        ' second element of 0 removing the entry.
                                        Dim i As Integer = selection("traded").BinarySearch(trd, c)
                                        If i >= 0 Then
                                            selection("traded").RemoveAt(i)
                                        End If
                                        If trd(1) <> 0 Then
                                            selection("traded").add(trd)
                                        End If
                                        selection("traded").Sort(0, selection("traded").count, c)
                                    Next
                                End If

                                ' sp available
                                ' process toBack
                                If runner.Contains("spb") = True Then
                                    ' Unlike the other ladders, SP entries have no zero check:
                                    ' each one always replaces the entry with the same key.
                                    For Each bids As ArrayList In runner("spb")
                                        selection("spb").remove(bids(0).ToString)
                                        selection("spb").add(bids(0).ToString, bids)
                                    Next
                                End If

                                ' process toLay
                                If runner.Contains("spl") = True Then
                                    For Each bidl As ArrayList In runner("spl")
                                        selection("spl").remove(bidl(0).ToString)
                                        selection("spl").add(bidl(0).ToString, bidl)
                                    Next
                                End If

                            Next
                        End If

                    End If

                Next
            End If

            sw.Stop()

        Catch ex As Exception
            ' Changes already applied to the cache before the failure stay in place; the raw
            ' message is logged alongside the exception so the failing update can be inspected.
            logDiagnostic(Nothing, ex.ToString, Nothing)
            logDiagnostic(Nothing, "Price stream raw data:" & mcmText, Nothing)
        End Try

    End Sub
End Class
