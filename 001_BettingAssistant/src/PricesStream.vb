' Keeps a TLS connection to the exchange's price stream, subscribes to the markets in subdMarkets
' and hands each received line to processJson on a separate worker thread. The constructor starts
' processStream, which sleeps until readStreamThread queues complete lines and signals
' dataInQueue. subscribeAllMarketsThread connects on demand through connect(), which starts a
' fresh reader thread after authenticating. Read failures and closed sockets lead back to
' subscribeAllMarketsThread after a 5 s delay, so reconnection and resubscription share one path.
' marketCacheSync is held while a subscription is built and while a batch is processed, so the two
' never overlap while connected.
Imports System.IO
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Cryptography.X509Certificates
Imports System.Text

Partial Public Class PricesStream

    Private clientSocket As TcpClient
    Private serverStream As SslStream
    Private connected As Boolean
    ''' <summary>
    ''' Reset by connect() before each attempt and set on read failure or when connecting is
    ''' impossible; subscribeAllMarketsThread blocks on it after calling connect().
    ''' </summary>
    Private connecting As New Threading.ManualResetEvent(False)
    Private appKey_ As String
    Private sessToken_ As String
    Private requestId As Integer
    ''' <summary>
    ''' Cleared on every (re)subscription so the cache is rebuilt from the new subscription's data;
    ''' guarded by marketCacheSync.
    ''' </summary>
    Private marketCache As New Hashtable
    Private marketCacheSync As Object = New Object
    ''' <summary>
    ''' Complete lines from readStreamThread wait here until processStream drains them; every access
    ''' except one Count check is under streamQueueSync.
    ''' </summary>
    Private streamQueue As New ArrayList
    Private streamQueueSync As Object = New Object
    Private dataInQueue As New Threading.ManualResetEvent(False)
    ''' <summary>
    ''' Entries' values are the market numbers without the "1." prefix, which
    ''' subscribeAllMarketsThread adds when building the id list.
    ''' </summary>
    Private subdMarkets As New Hashtable
    Private clk As String
    Private initialClk As String
    ''' <summary>
    ''' Holds bytes received but not yet ended by CRLF, so a line split across two reads is joined
    ''' before it is queued.
    ''' </summary>
    Private sb As New System.Text.StringBuilder
    Private popUpChartVisible As Boolean
    Private fullMarketDepth As Boolean
    Private tradedVolume As Boolean
    ''' <summary>
    ''' 3 is the minimum depth that checkIncludeMarketDepth resets to before applying the user's
    ''' ladderDepth setting.
    ''' </summary>
    Private ladderLevels As Integer = 3
    Private currencies As Hashtable
    Private bfExch As exchAPI = New exchAPI
    Private simulateNonRunner As Boolean
    Private includesAsianHandicap As Boolean
    Private test As Boolean
    Private streamSW As Stopwatch = New Stopwatch
    Private syncSW As Stopwatch = New Stopwatch
    Private age As Integer
    Private previousPT As Int64
    ''' <summary>
    ''' Cleared at the start of each batch in processStream; each entry left after the batch raises
    ''' one pricesUpdated event.
    ''' </summary>
    Private marketsUpdated As Hashtable = New Hashtable
    Private mrketDefsOnly As Boolean
    ''' <summary>
    ''' One-shot timer that getCurrencies replaces on every run; while it is Nothing, connect()
    ''' fetches rates before connecting.
    ''' </summary>
    Private getCurrencyTimer As Threading.Timer
    Private invalidAppKey As Boolean
    Private recordStreamData As Boolean = False
    Private streamDataWriter As StreamWriter
    Private exceededConnectionsMessageVisible As Boolean

    Public Shared Event pricesUpdated As pricesUpdatedEventHandler
    Public Shared Event streamConnecting As streamConnectingEventHandler
    ''' <summary>
    ''' Shared backing field, so every instance sees the same COM state; when True it forces full
    ''' depth and traded volume into subscriptions.
    ''' </summary>
    Public Shared comInterfaceConnected_ As Boolean
    Private Const apiURL = "stream-api.betfair.com"
    Private pricesSB As New System.Text.StringBuilder
    Private tradedVolSB As New System.Text.StringBuilder

    ''' <summary>
    ''' Only the processing thread is started here; no connection is made until a subscription is
    ''' requested with at least one market in subdMarkets.
    ''' </summary>
    Public Sub New(ByVal appKey As String, ByVal sessToken As String, Optional ByVal marketDefsOnly As Boolean = False)

        mrketDefsOnly = marketDefsOnly

        appKey_ = appKey
        sessToken_ = sessToken

        'create a thread to process the stream
        Dim processStreamThread As New Threading.Thread(AddressOf processStream)
        processStreamThread.IsBackground = True
        processStreamThread.Start()

    End Sub

    Public Property comInterfaceConnected() As Boolean
        Get
            Return comInterfaceConnected_
        End Get
        Set(ByVal value As Boolean)
            ' Only a real change resubscribes, because the COM state alters the fields requested
            ' by checkIncludeMarketDepth and checkIncludeTradedVolume.
            If comInterfaceConnected_ <> value Then
                comInterfaceConnected_ = value
                subscribeAllMarkets()
            End If
        End Set
    End Property


    ''' <summary>
    ''' Called from background threads; the event is marshalled onto the main form's thread with
    ''' Invoke, and any failure of that call is ignored.
    ''' </summary>
    Private Sub raiseConnectingEvent(ByVal connected As Boolean)
        'raise event to indicate if stream disconnected / reconnected
        Try
            Call MainForm.Invoke(New raiseConnectingEventDeleg(AddressOf raiseConnectingEventMainThread), connected)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub raiseConnectingEventMainThread(ByVal connected As Boolean)
        RaiseEvent streamConnecting(connected)
    End Sub

    ''' <summary>
    ''' Returns after the authentication message is written and a reader thread is started, or at
    ''' once when streaming is off, the app key is invalid or there is no session token.
    ''' Failures are retried after a pause.
    ''' </summary>
    Private Sub connect()

        ' Stays False through failures, so the loop repeats until one attempt gets as far as
        ' starting the reader thread, or the Else branch exits.
        Dim connectSucess As Boolean
        Dim attempts As Integer
        Dim connectHandle As Threading.WaitHandle = Nothing

        Do Until connectSucess
            Try
                If My.Settings.streamPrices And invalidAppKey = False And sessToken_ <> "" Then
                    raiseConnectingEvent(False)
                    ' With fewer than two stream connections available the attempt is delayed 5
                    ' minutes (300000 ms) before connecting.
                    If streamConnectionsAvailable < 2 Then
                        logDiagnostic(Nothing, "Stream connections available are " & streamConnectionsAvailable & ". Waiting 5 minutes before connecting prices stream.", Nothing)
                        Threading.Thread.Sleep(300000)
                    End If
                    ' Currency rates are fetched only the first time; after that getCurrencies
                    ' keeps itself refreshed through its own timer.
                    If getCurrencyTimer Is Nothing Then getCurrencies()
                    clientSocket = New TcpClient
                    connecting.Reset()
                    ' Port 443 with an asynchronous connect so the wait below can be limited to 5
                    ' s instead of the socket's default timeout.
                    connectHandle = clientSocket.BeginConnect(apiURL, 443, Nothing, Nothing).AsyncWaitHandle

                    'Wait 5s for connect call to complete.
                    If Not connectHandle.WaitOne(5000, False) Then
                        clientSocket.Close()
                        Throw New TimeoutException()
                    End If

                    'Connection should be open at this point
                    serverStream = New SslStream(clientSocket.GetStream)
                    ' An 8 s read timeout makes a silent stream raise an exception in
                    ' readStreamThread, which then reconnects.
                    serverStream.ReadTimeout = 8000
                    serverStream.WriteTimeout = 8000

                    'authenticate against the specified server
                    serverStream.AuthenticateAsClient(apiURL)

                    logDiagnostic(Nothing, "Sending authentication to prices stream.", Nothing)

                    'Send the authentication message out
                    requestId += 1
                    ' Each request gets the next requestId; the message is one JSON object ended
                    ' by CRLF, carrying the app key and session token given to the constructor.
                    Dim msg = "{""op"":""authentication"",""id"":" & requestId.ToString & ",""appKey"":""" & appKey_ & """,""session"":""" & sessToken_ & """}" & vbCrLf
                    Dim byteBuf As Byte() = Encoding.ASCII.GetBytes(msg)
                    serverStream.Write(byteBuf, 0, byteBuf.Length)
                    serverStream.Flush()
                    ' Drops any partial line left from a previous connection so it cannot be glued
                    ' onto the first line of the new one.
                    sb.Clear()
                    'create a thread to read the stream
                    Dim readThread As New Threading.Thread(AddressOf readStreamThread)
                    readThread.IsBackground = True
                    readThread.Start()
                    connectSucess = True
                Else
                    ' Nothing can connect now; release the waiter in subscribeAllMarketsThread.
                    connecting.Set()
                    Exit Do
                End If
            Catch ex As Exception
                If Not IsNothing(clientSocket) Then
                    clientSocket.Close()
                End If
                ' Retry pause: attempts 1 to 59 wait 5 s each, so the first 59 failures take about
                ' 5 minutes; from the 60th failure on, each wait is 30 s.
                attempts += 1
                Dim retryTime As Integer
                If attempts >= 60 Then
                    retryTime = 30
                Else
                    retryTime = 5
                End If
                logDiagnostic(Nothing, "Price stream connection failed. Retrying in " & retryTime & " seconds.", Nothing)
                Threading.Thread.Sleep(retryTime * 1000)
            Finally
                ' Closes the wait handle from BeginConnect after every attempt, whether it
                ' succeeded or failed.
                If Not IsNothing(connectHandle) Then
                    connectHandle.Close()
                End If
            End Try
        Loop
    End Sub

    Private Sub createLogFile()
        Try
            ' recordStreamData starts as False, so nothing below runs unless that field is
            ' changed.
            If recordStreamData = True Then

                'Create folder if necessary
                Dim path As String = logPath & "\StreamLog"
                If Not Directory.Exists(path) Then
                    Directory.CreateDirectory(path)
                End If

                ' One file per day, e.g. StreamLog_20240105.txt for 5 January 2024, under
                ' logPath\StreamLog.
                path = path & "\StreamLog_" & Format(Now, "yyyyMMdd") & ".txt"

                'Create file if necessary then close it
                If Not File.Exists(path) Then File.Create(path).Close()

                'Open the file for reading
                streamDataWriter = My.Computer.FileSystem.OpenTextFileWriter(path, True)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub readStreamThread()
        Try
            ' Reads up to 8192 bytes at a time; a line may end in the middle of one read and be
            ' finished by the next.
            Dim buffer(8191) As Byte
            Dim bytesRead As Integer
            Do
                bytesRead = serverStream.Read(buffer, 0, buffer.Length)
                If bytesRead > 0 Then
                    ' ASCII decoding matches the ASCII encoding used for outgoing messages.
                    sb.Append(Encoding.ASCII.GetString(buffer, 0, bytesRead))
                    Dim data As String = sb.ToString
                    'split the received data into complete lines
                    Do While InStr(data, vbCrLf) <> 0
                        ' Worked example: if sb holds "A" & vbCrLf & "B", InStr gives 2, line
                        ' becomes "A", Remove(0, 3) drops "A" and the CRLF, and "B" stays buffered
                        ' for the next read.
                        Dim pos As Integer = InStr(data, vbCrLf)
                        Dim line As String = Mid(data, 1, pos - 1)
                        sb.Remove(0, pos + 1)
                        data = sb.ToString
                        ' streamSW is restarted after every queued line, so it times the gap
                        ' between consecutive complete lines.
                        streamSW.Stop()
                        Dim elapsedMs As Long = streamSW.ElapsedMilliseconds
                        SyncLock streamQueueSync
                            streamQueue.Add(line)
                        End SyncLock
                        streamSW.Reset()
                        streamSW.Start()
                    Loop
                    If streamQueue.Count > 0 Then
                        ' Set under the same lock that processStream uses to drain and reset, so a
                        ' line added after the drain sets the event again rather than being
                        ' missed.
                        SyncLock streamQueueSync
                            dataInQueue.Set()
                        End SyncLock
                    End If
                Else
                    ' Read returning 0 means the server closed the connection; the loop ends after
                    ' the resubscription below.
                    logDiagnostic(Nothing, "No more data from socket. Retrying in 5 seconds.", Nothing)
                    clientSocket.Close()
                    raiseConnectingEvent(False)
                    connected = False
                    ' requestId restarts at zero for each new connection.
                    requestId = 0
                    connecting.Set()
                    ' Runs on this thread: after the 5 s delay it reconnects, which starts a new
                    ' reader thread, and then this one returns.
                    subscribeAllMarketsThread(5000)
                End If
            Loop While bytesRead <> 0
        Catch ex As Exception
            ' Reached on read timeouts, TLS errors and any other read failure; the partial line is
            ' discarded since the connection it came from is gone.
            sb.Clear()
            If My.Settings.streamPrices Then
                If sessToken_ <> "" Then
                    logDiagnostic(Nothing, "Prices stream read error. Reconnecting in 5 seconds.", Nothing)
                End If
            Else
                logDiagnostic(Nothing, "Prices stream closed. Prices streaming disabled by user.", Nothing)
            End If
            clientSocket.Close()
            raiseConnectingEvent(False)
            connected = False
            requestId = 0
            ' With no session token nothing reconnects, so the stream stays closed until a
            ' subscription is requested again.
            If sessToken_ <> "" Then
                connecting.Set()
                subscribeAllMarketsThread(5000)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs for the life of the object on the background thread started by the constructor; each
    ''' wake-up processes everything queued since the last one as a single batch.
    ''' </summary>
    Private Sub processStream()
        Try
            Dim messages As New ArrayList
            Dim processSW As New Stopwatch
            Do
                Try
                dataInQueue.WaitOne()
                'take everything that is queued
                SyncLock streamQueueSync
                    messages.Clear()
                    Do While streamQueue.Count > 0
                        messages.Add(streamQueue(0))
                        streamQueue.RemoveAt(0)
                    Loop
                    ' Reset inside the lock, after the queue is emptied, so the event stays set
                    ' only while unprocessed lines remain.
                    dataInQueue.Reset()
                End SyncLock
                marketsUpdated.Clear()
                ' While connected, the batch runs under marketCacheSync and the time spent waiting
                ' for the lock is measured in syncSW.
                If connected Then
                    syncSW.Reset()
                    syncSW.Start()
                    processSW.Reset()
                    processSW.Start()
                    ' The lock is waited for in short steps so that, if the connection drops
                    ' meanwhile, the batch goes on without it as in the not-connected case.
                    Dim lockTaken As Boolean = False
                    ' subscribeAllMarketsThread holds marketCacheSync through its delay and
                    ' reconnect, so a batch arriving then stops waiting once connected turns
                    ' False.
                    Do Until lockTaken OrElse Not connected
                        lockTaken = Threading.Monitor.TryEnter(marketCacheSync, 100)
                    Loop
                    Try
                        syncSW.Stop()
                        For Each message As String In messages
                            processJson(message)
                        Next
                    Finally
                        ' Released only if acquired, because the batch may run without the lock
                        ' when the connection dropped during the wait.
                        If lockTaken Then Threading.Monitor.Exit(marketCacheSync)
                    End Try
                    processSW.Stop()
                Else
                    For Each message As String In messages
                        processJson(message)
                    Next
                End If
                If connected Then
                    ' Records the lock-wait time from syncSW as a response time, along with age;
                    ' the remaining arguments are fixed placeholder values.
                    exchAPI.pricesResponseTimes.addResponseTime(Now, -1, age, ResponseTimesData.reqType.bets, CInt(syncSW.ElapsedMilliseconds), -1, DateTime.MinValue, DateTime.MinValue, -1, "", 0)
                End If
                ' Each marketsUpdated entry's value goes through Val to an Integer and is raised
                ' as pricesUpdated, except in market-definitions-only mode.
                For Each marketEntry As DictionaryEntry In marketsUpdated
                    If Not mrketDefsOnly Then
                        RaiseEvent pricesUpdated(CInt(Val(marketEntry.Value)))
                    Else
                        Dim marketId As String = CStr("1." & marketEntry.Value)
                        marketCache.ContainsKey(marketId)
                    End If
                Next
                Catch batchEx As Exception
                    ' A batch that throws is logged and dropped, and the loop goes on.
                    logDiagnostic(Nothing, batchEx.ToString, Nothing)
                End Try
            Loop
        Catch ex As Exception
            ' It is only logged.
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Also used as the timer callback, which is why it takes a state argument; the timer is
    ''' one-shot (period -1), so each run schedules the next.
    ''' </summary>
    Private Sub getCurrencies(Optional ByVal state As Object = Nothing)
        Try
            ' Rates are requested relative to GBP; a result counts only if it contains the
            ' session's currency.
            Dim rates As Hashtable = bfExch.listCurrencyRatesBetfair("GBP")
            If rates.ContainsKey(sessionCurrency) Then
                SyncLock marketCacheSync
                    ' A copy is swapped in under marketCacheSync so a batch being processed never
                    ' sees the table change partway through.
                    currencies = CType(rates.Clone, Hashtable)
                End SyncLock
                'refresh the rates every hour
                getCurrencyTimer = New Threading.Timer(AddressOf getCurrencies, Nothing, 3600000, -1)
            Else
                logDiagnostic(Nothing, "Could not get currency conversion rates. Trying again in one second.", Nothing)
                getCurrencyTimer = New Threading.Timer(AddressOf getCurrencies, Nothing, 1000, -1)
            End If
        Catch ex As Exception
            logDiagnostic(Nothing, "Could not get currency conversion rates. Trying again in one second. Exception follows:" & vbCrLf & ex.ToString, Nothing)
            getCurrencyTimer = New Threading.Timer(AddressOf getCurrencies, Nothing, 1000, -1)
        End Try
    End Sub

    ''' <summary>
    ''' Safe to call from any thread: the work, including any blocking connect, runs on a new
    ''' background thread with no delay.
    ''' </summary>
    Public Sub subscribeAllMarkets()
        logDiagnostic(Nothing, "Subscribing all markets", Nothing)
        Try
            'create a thread 
            Dim subscribeAllMarketsThread As New Threading.Thread(AddressOf Me.subscribeAllMarketsThread)
            subscribeAllMarketsThread.IsBackground = True
            subscribeAllMarketsThread.Start(0)
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Also called directly from readStreamThread with 5000 to pause before reconnecting; with
    ''' delayMs 0 there is no pause.
    ''' </summary>
    Private Sub subscribeAllMarketsThread(ByVal delayMs As Integer)
        Try
            If My.Settings.streamPrices Then
                SyncLock marketCacheSync
                    ' With no subscribed markets nothing is sent and no connection is opened.
                    If subdMarkets.Count > 0 Then
                        Dim msg As String = ""
                        Dim bestOffers As String
                        Dim allOffers As String = ",""EX_ALL_OFFERS"""
                        Dim traded As String = ",""EX_TRADED"""
                        ' Cleared before the delay and reconnect so no stale prices survive into
                        ' the new subscription.
                        marketCache.Clear()
                        If delayMs <> 0 Then
                            Threading.Thread.Sleep(delayMs)
                        End If
                        If Not connected Then
                            logDiagnostic(Nothing, "Connecting to Betfair stream", Nothing)
                            connect()
                            ' connect() returns once the reader is started, or at once when
                            ' streaming cannot start; the subscription goes on only if connected
                            ' is True after connecting is signalled.
                            connecting.WaitOne()
                            If Not connected Then
                                Exit Sub
                            End If
                            logDiagnostic(Nothing, "Betfair stream connected", Nothing)
                        End If
                        requestId += 1
                        Dim marketIds As String = ""
                        Dim count As Integer = 0
                        ' Worked example: values 123 and 456 give "1.123","1.456"; the count check
                        ' keeps a comma off the last id.
                        For Each market As DictionaryEntry In subdMarkets
                            count += 1
                            marketIds = CStr(marketIds & """1." & market.Value & """")
                            If count < subdMarkets.Count Then
                                marketIds &= ","
                            End If
                        Next
                        Dim clock As String = clk
                        Dim initialClock As String = initialClk
                        clock = ""
                        ' Must be reset before checkIncludeMarketDepth, which only ever sets it to
                        ' True, and before checkIncludeTradedVolume, which reads popUpChartVisible
                        ' set by the depth check.
                        includesAsianHandicap = False
                        checkIncludeMarketDepth()
                        checkIncludeTradedVolume()
                        ' With cross matching and no Asian handicap markets, plain best offers are
                        ' used even when virtual prices are shown; otherwise showVirtualPrices
                        ' picks the display variant.
                        If My.Settings.crossMatching And Not includesAsianHandicap Then
                            bestOffers = """EX_BEST_OFFERS"""
                        ElseIf My.Settings.showVirtualPrices Then
                            bestOffers = """EX_BEST_OFFERS_DISP"""
                        Else
                            bestOffers = """EX_BEST_OFFERS"""
                        End If
                        If Not fullMarketDepth Then
                            allOffers = ""
                        End If
                        If Not tradedVolume Then
                            traded = ""
                        End If
                        If Not mrketDefsOnly Then
                            logDiagnostic(Nothing, "Subscribing to " & subdMarkets.Count & " markets. Full market depth:" & fullMarketDepth.ToString & ", Ladder levels:" & ladderLevels & ", Traded volume:" & tradedVolume.ToString, Nothing)
                            If clock <> "" Then
                                msg = "{""op"":""marketSubscription"",""id"":" & requestId.ToString & ",""clk"":""" & clock & """,""initialClk"":""" & initialClock & """,""marketFilter"":{""marketIds"":[" & marketIds & "]},""marketDataFilter"":{""fields"":[""EX_BEST_OFFERS_DISP"",""EX_BEST_OFFERS"",""EX_ALL_OFFERS"",""EX_TRADED"",""EX_TRADED_VOL"",""EX_LTP"",""EX_MARKET_DEF"",""SP_TRADED"",""SP_PROJECTED""],""ladderLevels"":" & ladderLevels.ToString & "}}" & vbCrLf
                            ElseIf My.Settings.conflateStreamMs = 0 Then
                                msg = "{""op"":""marketSubscription"",""id"":" & requestId.ToString & ",""segmentationEnabled"":""false"",""marketFilter"":{""marketIds"":[" & marketIds & "]},""marketDataFilter"":{""fields"":[" & bestOffers & allOffers & traded & ",""EX_TRADED_VOL"",""EX_LTP"",""EX_MARKET_DEF"",""SP_TRADED"",""SP_PROJECTED""],""ladderLevels"":" & ladderLevels.ToString & "}}" & vbCrLf
                            Else
                                msg = "{""op"":""marketSubscription"",""id"":" & requestId.ToString & ",""segmentationEnabled"":""false"",""conflateMs"":" & My.Settings.conflateStreamMs.ToString & ",""marketFilter"":{""marketIds"":[" & marketIds & "]},""marketDataFilter"":{""fields"":[" & bestOffers & allOffers & traded & ",""EX_TRADED_VOL"",""EX_LTP"",""EX_MARKET_DEF"",""SP_TRADED"",""SP_PROJECTED""],""ladderLevels"":" & ladderLevels.ToString & "}}" & vbCrLf
                            End If
                        Else
                            logDiagnostic(Nothing, "Subscribing to " & subdMarkets.Count & ". Market definitions only.", Nothing)
                            ' Definitions-only subscriptions ask for just EX_MARKET_DEF, with
                            ' segmentation enabled and no ladder or price fields.
                            msg = "{""op"":""marketSubscription"",""id"":" & requestId.ToString & ",""segmentationEnabled"":""true"",""marketFilter"":{""marketIds"":[" & marketIds & "]},""marketDataFilter"":{""fields"":[""EX_MARKET_DEF""]}}" & vbCrLf
                        End If
                        Dim byteBuf As Byte() = Encoding.ASCII.GetBytes(msg)
                        ' Written while still holding marketCacheSync, so no batch is processed
                        ' between clearing the cache and sending the new subscription.
                        serverStream.Write(byteBuf, 0, byteBuf.Length)
                        serverStream.Flush()
                    End If
                End SyncLock
            End If
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Derives fullMarketDepth, ladderLevels, popUpChartVisible and includesAsianHandicap from
    ''' every tab page, including those in each page's TabControl2.
    ''' </summary>
    Private Sub checkIncludeMarketDepth()
        Dim includeFullMarketDepth As Boolean

        Dim betfairTabPages As New ArrayList

        popUpChartVisible = False
        ladderLevels = 3 'reset ladder depth to minimum


        'Collect all tab pages, including nested ones
        For Each mainFormTabPages As betfairTabPage In MainForm.TabControl1.TabPages
            betfairTabPages.Add(mainFormTabPages)
            For Each mainFormTabPages2 As betfairTabPage In mainFormTabPages.TabControl2.TabPages
                betfairTabPages.Add(mainFormTabPages2)
            Next
        Next

        If betfairTabPages.Count > 0 Then
            For Each mainFormTab As betfairTabPage In betfairTabPages

                'Check if Asian handicap market before determining if full book depth required
                If mainFormTab.numberOfWinners = 0 Then
                    includesAsianHandicap = True
                End If

                If mainFormTab.popUpCharts.Count <> 0 Then popUpChartVisible = True

                ' Once any tab has pop-up charts, every later tab skips the ladder checks, since
                ' full depth is already required.
                If popUpChartVisible = False Then

                    If mainFormTab.betfairInterfaceType = MainForm.betfairInterfaceTypes.Ladder Then
                        'Ladder
                        'If full depth required
                        If mainFormTab.ladderPopUpInstances > 0 And My.Settings.refreshLadderFullDepth = True Then
                            includeFullMarketDepth = True
                        End If

                        ' Ladder tabs raise depth to the user setting only when a ladder pop-up is
                        ' open; every other tab type always does, so one such tab is enough.
                        If mainFormTab.ladderPopUpInstances <> 0 Then
                            ladderLevels = My.Settings.ladderDepth
                        End If
                    Else
                        If My.Settings.refreshLadderFullDepth = True Then
                            includeFullMarketDepth = True
                        End If
                        ladderLevels = My.Settings.ladderDepth
                    End If

                Else 'PopUpChartVisible = True
                    'we need full market depth
                    includeFullMarketDepth = True
                End If
            Next
        End If


        'Do we need full market depth for COM interface
        If comInterfaceConnected_ = True Then
            includeFullMarketDepth = True
        End If

        fullMarketDepth = includeFullMarketDepth
    End Sub

    ''' <summary>
    ''' Must run after checkIncludeMarketDepth, because it reads the popUpChartVisible value that
    ''' method has just computed.
    ''' </summary>
    Private Sub checkIncludeTradedVolume()
        Dim includeTradedVolume As Boolean
        Dim betfairTabPages As New ArrayList


        'Collect all tab pages, including nested ones
        For Each mainFormTabPages As betfairTabPage In MainForm.TabControl1.TabPages
            betfairTabPages.Add(mainFormTabPages)
            For Each mainFormTabPages2 As betfairTabPage In mainFormTabPages.TabControl2.TabPages
                betfairTabPages.Add(mainFormTabPages2)
            Next
        Next

        If betfairTabPages.Count > 0 Then
            For Each mainFormTab As betfairTabPage In betfairTabPages
                If mainFormTab.betfairInterfaceType = MainForm.betfairInterfaceTypes.Ladder Then
                    'Ladder

                    'If traded volume required
                    If mainFormTab.ladderPopUpInstances > 0 And My.Settings.refreshLadderMarketVolume = True Then
                        includeTradedVolume = True
                    End If

                    'If avg matched price is required for excel
                    If mainFormTab.excelSheet <> "" And mainFormTab.includeAvgLastMatchedPriceInExcel = True Then
                        includeTradedVolume = True
                    End If

                    'If avg matched price is displayed on ladder
                    If My.Settings.avgMatchedPriceColVisible Then
                        includeTradedVolume = True
                    End If
                Else
                    'Chart
                    If My.Settings.refreshLadderMarketVolume = True Then
                        includeTradedVolume = True
                    End If
                End If

                If popUpChartVisible Then
                    includeTradedVolume = True
                End If

            Next
        End If

        'Require traded volume for COM interface
        If comInterfaceConnected_ = True Then
            includeTradedVolume = True
        End If

        tradedVolume = includeTradedVolume
    End Sub

    ''' <summary>
    ''' Resubscribes only when depth, traded volume or ladder levels change; e.g. opening the first
    ''' ladder pop-up with ladderDepth 10 moves ladderLevels from 3 to 10 and triggers a
    ''' resubscription. Exceptions are ignored.
    ''' </summary>
    Public Sub checkResubRequired()
        Try
            Dim currFullMarketDepth As Boolean = fullMarketDepth
            Dim currTradedVolume As Boolean = tradedVolume
            Dim currLadderLevels As Integer = ladderLevels
            checkIncludeMarketDepth()
            checkIncludeTradedVolume()
            If fullMarketDepth <> currFullMarketDepth Or tradedVolume <> currTradedVolume Or ladderLevels <> currLadderLevels Then
                subscribeAllMarkets()
            End If
        Catch
        End Try
    End Sub

End Class
