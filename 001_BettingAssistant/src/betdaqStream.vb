' Keeps a live price feed over a websocket: it logs on, subscribes the markets open in the main
' form's tabs, and caches each market's prices, market and selection details, metadata and matched
' amounts. sendRequest queues outgoing text for one output thread. A read thread assembles whole
' frames into an input queue, which an input thread parses under marketCacheSync before raising
' pricesUpdated once for each market touched. marketCacheSync guards the cache, the subscribed set
' and the request table, and also serialises connect starts and throttling. Subscribing calls
' waitForConnection, which starts connect when needed and returns once a logon reply succeeds. If
' a stream thread ends without stopStreaming, all state is cleared and markets are resubscribed
' after five seconds, which reconnects.
Imports System.Threading
Imports System.Net.WebSockets
Imports System.Text
Imports System.IO

Public Class BetdaqStream

	''' <summary>
	''' A new socket is created for every connect attempt, and the old one is disposed first.
	''' </summary>
	Private betdaqSocket As ClientWebSocket
	''' <summary>
	''' The credentials are filled in by the logon dialog. They are blanked after any logon error,
	''' and blank credentials make the next logon prompt again.
	''' </summary>
	Dim userName As String
	Dim password As String
	''' <summary>
	''' connect sets this to a default token, which can never be cancelled, so receive and close
	''' calls that use it end only when they complete or fail.
	''' </summary>
	Dim cancelToken As CancellationToken
	''' <summary>
	''' Holds the text of a frame that arrives across several receives, until the receive marked
	''' EndOfMessage; connect clears it so no partial frame carries over to a new socket.
	''' </summary>
	Dim sb As New StringBuilder
	''' <summary>
	''' Holds whole received messages in arrival order. It is filled by readStreamThread and drained
	''' by processInputStream, both under inputStreamQueueSync.
	''' </summary>
	Private inputStreamQueue As New ArrayList
	Private inputStreamQueueSync As New Object
	''' <summary>
	''' Set by the reader while the input queue has data; the consumer resets it under the same lock
	''' after draining, so a wake-up cannot be lost between the drain and the reset.
	''' </summary>
	Private dataInInputQueue As New ManualResetEvent(False)
	''' <summary>
	''' Holds outgoing message strings. The output thread sends each as one text frame in queue
	''' order.
	''' </summary>
	Private outputStreamQueue As New ArrayList
	Private outputStreamQueueSync As New Object
	Private dataInOutputQueue As New ManualResetEvent(False)
	''' <summary>
	''' Set only by a successful logon reply. It is reset when a stream thread ends or on logoff,
	''' and waitForConnection blocks on it.
	''' </summary>
	Private connected As New ManualResetEvent(False)
	''' <summary>
	''' Set by the first caller that starts a connect so that others only wait; it is cleared on
	''' logon success and whenever the stream ends.
	''' </summary>
	Private connecting As Boolean
	Private requestId As Integer
	''' <summary>
	''' initBetdaqMessage adds one before each outgoing message, and connect resets it to -1, so the
	''' first message after a connect (the logon) carries id 0.
	''' </summary>
	Private correlationId As Integer
	''' <summary>
	''' Maps a market id string to its AAPI_MarketPrices entry. Entries are created by the first
	''' image message for a market and removed on unsubscribe or disconnect.
	''' </summary>
	Private marketCache As New Hashtable
	Private marketCacheSync As New Object
	''' <summary>
	''' Holds the market ids touched by the current input batch, so each market raises pricesUpdated
	''' once per batch. Only the input thread uses it.
	''' </summary>
	Private marketsUpdated As New Hashtable
	''' <summary>
	''' Maps a correlation id string to the AAPI_request sent with it. Only subscribe and
	''' unsubscribe commands (9, 10, 14, 20) are stored, so their responses can be matched.
	''' </summary>
	Private requests As New Hashtable
	''' <summary>
	''' Holds the market ids currently subscribed. Price, info, selection and matched messages for
	''' any other market are ignored.
	''' </summary>
	Private subdMarkets As New Hashtable
	Private comInterfaceConnected_ As Boolean
	''' <summary>
	''' Each stopwatch times the gap since the last request of its kind, to space those requests at
	''' least one second apart.
	''' </summary>
	Private subscribeSW As New Stopwatch
	Private unSubscribeSW As New Stopwatch
	Private Const apiBetdaqB2BUrl As String = "wss://aapi-service.betdaqb2b.com/AAPI/websocket"
	Private Const apiBetdaqPublicURL As String = "wss://aapi-service.betdaq.com/AAPI/websocket"
	''' <summary>
	''' These flags let connect start a processing thread only after the previous one has ended, so
	''' reconnects never run two consumers on one queue.
	''' </summary>
	Private processInputStreamThreadEnded As Boolean = True
	Private processOutputStreamThreadEnded As Boolean = True
	''' <summary>
	''' The event is Shared, so its handlers receive updates from every instance, and they run on
	''' the input thread after the cache lock is released.
	''' </summary>
	Public Shared Event pricesUpdated(ByVal marketId As Integer)
	''' <summary>
	''' When True, a stream thread that ends does not trigger the automatic resubscribe and
	''' reconnect.
	''' </summary>
	Private userClosedStream As Boolean

	Public Property comInterfaceConnected As Boolean
		Set(ByVal value As Boolean)
			' Assigning the current value again does nothing; any real change resubscribes every
			' market shown in the tabs.
			If value = comInterfaceConnected_ Then Exit Property
			comInterfaceConnected_ = value
			subscribeAllMarkets()

		End Set
		Get
			Return comInterfaceConnected_
		End Get
	End Property

	''' <summary>
	''' Returns once the stream is connected. Only a caller that finds no connect under way starts
	''' one; the others wait for it.
	''' </summary>
	Private Sub waitForConnection()
		' A zero timeout makes this a non-blocking check of whether logon has already succeeded.
		If connected.WaitOne(0) = False Then
			Dim startConnect As Boolean = False
			' The test and set of connecting happen together under the lock, so only one of
			' several concurrent callers runs connect.
			SyncLock marketCacheSync
				If connecting = False Then
					connecting = True
					startConnect = True
				End If
			End SyncLock
			If startConnect Then connect()
			' Both the starter and the other waiters block here, with no timeout, until a logon
			' reply sets connected.
			connected.WaitOne()
		End If
	End Sub

	''' <summary>
	''' Runs on the caller's thread. It starts the two queue threads if they are not running,
	''' retries the socket connect every five seconds until it succeeds, then sends the logon and
	''' starts the reader. It returns once the logon is queued, before any reply arrives.
	''' </summary>
	Private Sub connect()
		Try
			userClosedStream = False

			' The queue threads outlive a single socket; a thread that ended after an exception is
			' restarted here.
			If processInputStreamThreadEnded = True Then
				processInputStreamThreadEnded = False
				Dim procIpStrThread As New Thread(AddressOf processInputStream)
				procIpStrThread.IsBackground = True
				procIpStrThread.Start()
			End If
			If processOutputStreamThreadEnded = True Then
				processOutputStreamThreadEnded = False
				Dim procOpStrThread As New Thread(AddressOf processOutputStream)
				procOpStrThread.IsBackground = True
				procOpStrThread.Start()
			End If
			Dim keepTrying As Boolean
			Do
				keepTrying = False
				If betdaqSocket IsNot Nothing Then betdaqSocket.Dispose()
				betdaqSocket = New ClientWebSocket()

				cancelToken = New CancellationToken()
				Dim t As Task

					Try
						' Picks one of the two endpoints by the user name held in Module1; one
						' fixed name uses the public endpoint and every other name uses the other.
						If Module1.userName <> "SampleUser" Then
							logDiagnostic(Nothing, String.Format("Connecting to:{0}", apiBetdaqB2BUrl))
							t = betdaqSocket.ConnectAsync(New Uri(apiBetdaqB2BUrl), cancelToken)
						Else
							logDiagnostic(Nothing, String.Format("Connecting to:{0}", apiBetdaqPublicURL))
							t = betdaqSocket.ConnectAsync(New Uri(apiBetdaqPublicURL), cancelToken)
						End If

						' A connect that has not finished within five seconds counts as failed,
						' and the loop makes a new socket after a five-second pause.
						If t.Wait(5000) = False Then
							logDiagnostic(Nothing, "betdaqSocket.ConnectAsync timed out. Trying again in 5 seconds.")
							keepTrying = True
						End If
					Catch ex As Exception
						keepTrying = True
						logDiagnostic(Nothing, "betdaqSocket.ConnectedAsync failed. Trying again in 5 seconds.")
					End Try

					If keepTrying Then
						Thread.Sleep(5000)
				End If

			Loop While keepTrying
			' A new connection restarts correlation ids at 0 and drops any partial frame left from
			' the previous socket.
			correlationId = -1
			sb.Clear()
			' The logon goes out before the reader starts. Its reply waits on the socket until
			' readStreamThread begins receiving.
			logonPunter()
			Dim readThread As New Thread(AddressOf readStreamThread)
			readThread.IsBackground = True
			readThread.Start()
		Catch ex As Exception
			logDiagnostic(Nothing, ex.ToString)
		End Try
	End Sub
	''' <summary>
	''' The logoff runs on a background thread, so the caller never blocks on the lock or the
	''' socket.
	''' </summary>
	Public Sub stopStreaming()
		Try
			Dim stopThread As New Thread(AddressOf stopStreamingThread)
			stopThread.IsBackground = True
			stopThread.Start()
		Catch ex As Exception

		End Try
	End Sub
	Private Sub stopStreamingThread()
		Try
			' Does nothing unless logon has succeeded; a connect still in progress is left to
			' finish.
			If connected.WaitOne(0) Then
				SyncLock marketCacheSync
					' Set before logging off, so the stream threads that end as the socket closes
					' do not reconnect.
					userClosedStream = True
					logOffPunter()
					marketCache.Clear()
					subdMarkets.Clear()
					requests.Clear()
					requestId = 0
				End SyncLock
			End If
		Catch ex As Exception

		End Try
	End Sub

	''' <summary>
	''' Receives into an 8 KB buffer with one UTF-8 decoder that is kept across reads, so a
	''' character split between two reads still decodes. Parts of a frame collect in sb, and the
	''' whole text is queued at EndOfMessage. The loop stops after any read of zero bytes, then
	''' clears state and, unless the user closed the stream, resubscribes, which reconnects.
	''' </summary>
	Private Sub readStreamThread()
		Dim result As Task(Of WebSocketReceiveResult)
		Dim l As Integer
		Try

			Dim buffer = New Byte(8191) {}
			Dim arrayBuff As New ArraySegment(Of Byte)(buffer)
			Dim utf8Dec As Decoder = Encoding.UTF8.GetDecoder()
			Do
				result = betdaqSocket.ReceiveAsync(arrayBuff, cancelToken)
				result.Wait()
				' The array holds the decoder's worst case: 8192 bytes give GetMaxCharCount 8193,
				' and the VB upper bound makes it 8194 chars long.
				Dim rChars As Char() = New Char(Encoding.UTF8.GetMaxCharCount(result.Result.Count)) {}
				' Passing EndOfMessage as the flush flag empties the decoder's carried state at
				' each message end, ready for the next message.
				Dim rStr As String = New String(rChars, 0, utf8Dec.GetChars(buffer, 0, result.Result.Count, rChars, 0, result.Result.EndOfMessage))
				l = result.Result.Count
				' A read with bytes that ends a message completes it. A read that does not end a
				' message and carries no close status is a part to keep. Anything else is the
				' server's close.
				If l > 0 And result.Result.EndOfMessage Then
					sb.Append(rStr)
					rStr = sb.ToString
					SyncLock inputStreamQueueSync
						inputStreamQueue.Add(rStr)
					End SyncLock
					sb.Clear()
					' The event is set under the queue lock, so it cannot be lost between the
					' consumer's drain and its Reset.
					If inputStreamQueue.Count > 0 Then
						SyncLock inputStreamQueueSync
							dataInInputQueue.Set()
						End SyncLock
					End If
				ElseIf IsNothing(result.Result.CloseStatus) Then
					sb.Append(rStr)
				Else
					logDiagnostic(Nothing, "No more data from socket")
					' Answers the server's close handshake if our side is still open.
					If betdaqSocket.State = WebSocketState.Open Then
						betdaqSocket.CloseAsync(result.Result.CloseStatus, "closed", cancelToken).Wait(5000)
					End If
				End If

			Loop While l <> 0

		Catch ex As Exception
			logDiagnostic(Nothing, ex.ToString)
			Try
				If betdaqSocket.State = WebSocketState.Open Then
					betdaqSocket.CloseAsync(result.Result.CloseStatus, "closed", cancelToken).Wait(5000)
				End If
			Catch ex2 As Exception

			End Try

		End Try
		' Once reading stops the connection is unusable, so connected is reset and every
		' subscription record dropped; the next waitForConnection starts a fresh connect.
		connected.Reset()
		connecting = False
		requestId = 0
		SyncLock marketCacheSync
			marketCache.Clear()
			subdMarkets.Clear()
			requests.Clear()
		End SyncLock

		' subdMarkets is now empty, so every market in the tabs counts as new. subscribeMarket
		' calls waitForConnection, which reconnects.
		If userClosedStream = False Then
			logDiagnostic(Nothing, "Betdaq stream closed unexpectedly. Reconnecting in 5 seconds.")
			Thread.Sleep(5000)
			subscribeAllMarkets()
		End If
	End Sub
	''' <summary>
	''' Loops forever: it waits for data, moves the whole queue into a local batch, parses the batch
	''' under marketCacheSync, then raises pricesUpdated after the lock is released. Handlers such
	''' as getPricesString can then take the lock themselves.
	''' </summary>
	Private Sub processInputStream()
		Try
			Dim tempAL As New ArrayList
			Dim sw As New Stopwatch
			Dim s As String
			Do
				dataInInputQueue.WaitOne()
				SyncLock inputStreamQueueSync
					tempAL.Clear()
					Do While inputStreamQueue.Count > 0
						tempAL.Add(inputStreamQueue(0))
						inputStreamQueue.RemoveAt(0)
					Loop
					' The reset happens only after the queue is empty and under the same lock as
					' the reader's Set.
					dataInInputQueue.Reset()
				End SyncLock

				' The process* handlers fill this only on this thread, so clearing it here needs
				' no lock.
				marketsUpdated.Clear()
				SyncLock marketCacheSync
					For Each s In tempAL
						processMessage(s)
					Next
				End SyncLock

				For Each de As DictionaryEntry In marketsUpdated
					' Val turns the market id key into a number for the Integer parameter, so
					' "12345" is raised as 12345.
					RaiseEvent pricesUpdated(Val(de.Value))
				Next

			Loop

		Catch exception As Exception
			logDiagnostic(Nothing, exception.ToString)
		End Try
		processInputStreamThreadEnded = True
	End Sub
	''' <summary>
	''' Sends each queued string as one complete text frame, in order. The "###CLOSE###" sentinel
	''' closes the socket instead. A send or close that does not finish within five seconds is
	''' queued again at the tail, so it is retried after items queued in the meantime.
	''' </summary>
	Private Sub processOutputStream()
		Try

			Dim tempAL As New ArrayList
			Do
				dataInOutputQueue.WaitOne()
				SyncLock outputStreamQueueSync
					tempAL.Clear()
					Do While outputStreamQueue.Count > 0
						tempAL.Add(outputStreamQueue(0))
						outputStreamQueue.RemoveAt(0)
					Loop
					dataInOutputQueue.Reset()
				End SyncLock

				For Each s As String In tempAL
					If s = "###CLOSE###" Then
						If Not betdaqSocket.CloseAsync(WebSocketCloseStatus.NormalClosure, "", CancellationToken.None).Wait(5000) Then
							sendRequest(s)
						End If
					Else
						Dim outputBuff As Byte() = System.Text.Encoding.UTF8.GetBytes(s)
						If Not betdaqSocket.SendAsync(New ArraySegment(Of Byte)(outputBuff), WebSocketMessageType.Text, True, CancellationToken.None).Wait(5000) Then
							sendRequest(s)
						End If

					End If
				Next
			Loop
		Catch ex As Exception
			logDiagnostic(Nothing, ex.ToString)
		End Try
		' The loop has no exit, so this cleanup runs only after an exception ends it. It clears
		' state just as readStreamThread does and lets connect start a new output thread later.
		connected.Reset()
		connecting = False
		requestId = 0
		SyncLock marketCacheSync
			marketCache.Clear()
			subdMarkets.Clear()
			requests.Clear()
		End SyncLock

		processOutputStreamThreadEnded = True

		If userClosedStream = False Then
			logDiagnostic(Nothing, "Betdaq stream closed unexpectedly. Reconnecting in 5 seconds.")
			Thread.Sleep(5000)
			subscribeAllMarkets()
		End If
	End Sub
	''' <summary>
	''' Callable from any thread, including with marketCacheSync held, since it takes only the
	''' output queue lock.
	''' </summary>
	Private Sub sendRequest(ByVal t As String)
		Try
			SyncLock outputStreamQueueSync
				outputStreamQueue.Add(t)
				dataInOutputQueue.Set()
			End SyncLock
		Catch ex As Exception

		End Try
	End Sub
	''' <summary>
	''' Splits a message at its first SOH into header and body. The header's STX fields give a
	''' topic, a response code and a message kind such as T or F. A non-empty code marks a reply to
	''' one of our commands; an empty code marks a topic push, routed by topic text. For example,
	''' header "A&lt;STX&gt;2&lt;STX&gt;" gives code "2" and goes to processLogonResponse.
	''' </summary>
	Private Sub processMessage(ByVal m As String)
		Try
			' A message with no SOH is ignored. A header with fewer than three STX fields throws,
			' and the exception is logged and the message dropped.
			Dim j As Integer = InStr(m, vbSoh)
			If j <> 0 Then
				Dim hStr As String = Mid(m, 1, j - 1)
				Dim bStr As String = Mid(m, j + 1)
				Dim headStr As String = Replace(Replace(hStr, vbSoh, "#"), vbStx, "~")
				' The copy with control characters shown as # and ~ is used only to log code 60
				' replies.
				Dim bodyStr As String = Replace(bStr, vbSoh, "#")
				bodyStr = Replace(bodyStr, vbStx, "~")
				Dim headStrs As String() = Split(hStr, vbStx)
				Dim messageType As String = headStrs(0)
				Dim msgTypeCode As String = headStrs(1)
				Dim messageContents As String = headStrs(2)
				' Codes 9, 10 and 14 are the three requests that subscribeMarket sends, and all
				' three share one response handler.
				Select Case msgTypeCode
					Case "2"
						processLogonResponse(bStr)
					Case "9"
						processMarketSubscriptionResponse(bStr)
					Case "10"
						processMarketSubscriptionResponse(bStr)
					Case "14"
						processMarketSubscriptionResponse(bStr)
					Case "20"
						processMarketUnsubscribeResponse(bStr)
					Case "60"
						logDiagnostic(Nothing, bodyStr)
					Case "61"
						processGetRefreshPeriodResponse(bStr)
					' MEI/MDP topics are handled only as prices. The other four topic tests are
					' independent, so one topic may reach more than one handler.
					Case ""
						If InStr(messageType, "MEI/MDP") <> 0 Then
							processMarketPrices(bStr, messageType, messageContents)
						Else
							If Right(messageType, 3) = "MEI" Then
								processMarketInformation(bStr, messageType, messageContents)
							End If
							If Right(messageType, 3) = "SEI" Then
								processSExchangeInfo(bStr, messageType, messageContents)
							End If
							If InStr(messageType, "MEI/MMA") <> 0 Then
								processMarketMatched(bStr, messageType, messageContents)
							End If
							If InStr(messageType, "SEI/SEL") <> 0 Then
								processMetaData(bStr, messageType, messageContents)
							End If
						End If
				End Select
			End If
		Catch ex As Exception
			logDiagnostic(Nothing, ex.ToString)
		End Try
	End Sub
	''' <summary>
	''' Takes the market id between "M/E_" and the next "/", and skips markets not subscribed. A T
	''' message builds or reuses the cache entry and resets each selection's ladders; an F message
	''' updates the entry already cached. Each body field has an ordinal of the form "a-b-c". The
	''' first character of b picks a selection record (1), a back level (2) or a lay level (3), and
	''' c picks the price (1) or the amount (2).
	''' </summary>
	Private Sub processMarketPrices(ByVal m As String, ByVal topic As String, ByVal messageType As String)
		Try
			Dim mktNo As Integer
			Dim stakeScale As Integer
			Dim mIdp As Integer
			Dim j As Integer
			Dim marketId As String = ""
			Dim selectionId As String
			Dim priceStrs As String()
			Dim priceStr As String
			Dim priceStrs2 As String()
			Dim oddsCount As Integer
			Dim l As AAPI_odds = Nothing
			Dim searchRecord As New AAPI_odds
			Dim prices As AAPI_MarketPrices = Nothing
			Dim selection As AAPI_Selection = Nothing
			Dim oddsComparer As New AAPI_oddsComparer
			Dim price As Decimal
			Dim sw As New Stopwatch
			sw.Reset()
			sw.Start()
			mIdp = InStr(topic, "MEI/MDP", CompareMethod.Binary)
			j = InStr(topic, "M/E_", CompareMethod.Binary)
			If j <> 0 Then
				j = j + 4
				Dim k As Integer = InStr(j, topic, "/", CompareMethod.Binary)
				' For a topic containing "M/E_123/", j first points at "M", and j+4 at the "1". k
				' finds the next "/", and Mid takes k-j characters, which gives "123".
				marketId = Mid(topic, j, k - j)
				If subdMarkets.ContainsKey(marketId) Then
					If marketsUpdated.ContainsKey(marketId) = False Then marketsUpdated.Add(marketId, marketId)

					' Mid from mIdp+8 starts one character past the seven-character tag, and the
					' rest is split on "_".
					Dim topicStrs As String() = Split(Mid(topic, mIdp + 8), "_")
					mktNo = Val(topicStrs(0))
					stakeScale = Val(topicStrs(1))

					Select Case messageType
						Case "T" ' Betdaq stream image message
							If marketCache.ContainsKey(marketId) = False Then
								prices = New AAPI_MarketPrices
								prices.marketId = marketId
								marketCache.Remove(marketId)
								marketCache.Add(marketId, prices)
							Else
								prices = marketCache.Item(marketId)
							End If
							' Marks the price image as received; updates before this point have no
							' entry to apply to.
							prices.pricesLoaded = True
						Case "F" ' Betdaq stream update message
							prices = marketCache.Item(marketId)
					End Select

					Dim messageFields As String() = Split(m, vbSoh)

					For Each priceStr In messageFields
						If priceStr <> "" Then
							priceStrs = Split(priceStr, vbStx)
							' An ordinal such as "x-2-1" gives priceStrs2(1) = "2" (back) and
							' priceStrs2(2) = "1" (price). Only the first character of the middle
							' part is tested.
							priceStrs2 = Split(priceStrs(0), "-")
							Select Case Mid(priceStrs2(1), 1, 1)
								Case "1"
									selectionId = priceStrs(1)
									' An image replaces the ladders of each selection it names. An
									' update keeps existing levels and creates only selections not
									' yet seen.
									If messageType = "T" Then
										If prices.selections.ContainsKey(selectionId) Then
											selection = prices.selections(selectionId)
										Else
											selection = New AAPI_Selection
											selection.selectionId = selectionId
											prices.selections.Add(selectionId, selection)
										End If
										selection.backOdds.Clear()
										selection.layOdds.Clear()
									Else
										If prices.selections.ContainsKey(selectionId) Then
											selection = prices.selections(selectionId)
										Else
											selection = New AAPI_Selection
											selection.selectionId = selectionId
											selection.backOdds.Clear()
											selection.layOdds.Clear()
											prices.selections.Add(selectionId, selection)
										End If
									End If
								Case "2"
									Select Case priceStrs2(2)
										Case "1"
											price = getVal(priceStrs(1))
											searchRecord.odds = price
											' BinarySearch needs the list sorted by this same
											' comparer, which the Sort after each Add keeps. A hit
											' removes that level so the amount field can put it
											' back with its new amount, and a miss starts a new
											' level.
											oddsCount = selection.backOdds.BinarySearch(searchRecord, oddsComparer)
											If oddsCount < 0 Then
												l = New AAPI_odds
												l.odds = price
											Else
												l = selection.backOdds(oddsCount)
												selection.backOdds.RemoveAt(oddsCount)
												selection.backOdds.Sort(oddsComparer)
											End If
										Case "2"
											' The level chosen by the preceding price field is
											' carried in l, so each amount field must follow its
											' price field; the level is then added back and the
											' list re-sorted.
											l.amount = getVal(priceStrs(1))
											selection.backOdds.Add(l)
											selection.backOdds.Sort(oddsComparer)
									End Select
								Case "3"
									Select Case priceStrs2(2)
										Case "1"
											price = getVal(priceStrs(1))
											searchRecord.odds = price
											oddsCount = selection.layOdds.BinarySearch(searchRecord, oddsComparer)
											If oddsCount < 0 Then
												l = New AAPI_odds
												l.odds = price
											Else
												l = selection.layOdds(oddsCount)
												selection.layOdds.RemoveAt(oddsCount)
												selection.layOdds.Sort(oddsComparer)
											End If
										Case "2"
											l.amount = getVal(priceStrs(1))
											selection.layOdds.Add(l)
											selection.layOdds.Sort(oddsComparer)
									End Select
							End Select
						End If
					Next
					' Logged only for image messages, once per market image.
					If messageType = "T" Then
						logDiagnostic(Nothing, "Market id:" & marketId & " added to Betdaq stream market cache.")
					End If
				End If
			End If
			sw.[Stop]()
		Catch ex As Exception
			logDiagnostic(Nothing, ex.ToString)
		End Try
	End Sub
	''' <summary>
	''' Reads body fields in order. Field 0 finds our request by correlation id, field 1 is the
	''' status (non-zero is logged by name), and field 2 stores the server's subscription id on the
	''' request. An unknown correlation id leaves request empty, so no subscription id is stored.
	''' </summary>
	Private Sub processMarketSubscriptionResponse(ByVal m As String)
		Try
			Dim messageFields As String() = Split(m, vbSoh)
			Dim splits As String()
			Dim headStr As String
			Dim request As AAPI_request = Nothing
			' The caller already holds this lock. Monitor locks are re-entrant on one thread, so
			' taking it again does not block.
			SyncLock marketCacheSync
				For Each s As String In messageFields
					splits = Split(s, vbStx)
					headStr = splits(0)
					Select Case headStr
						Case "0"
							Dim correlationId As String = splits(1)
							If requests.ContainsKey(correlationId) Then
								request = requests(correlationId)
							End If
						Case "1"
							If splits(1) <> "0" Then
								Dim errorStr As String = ""
								' A code not in this list leaves errorStr empty, and the failure
								' is still logged with the market ids.
								Select Case splits(1)
									Case "1"
										errorStr = "ResourceError"
									Case "2"
										errorStr = "SystemError"
									Case "5"
										errorStr = "EventClassifierDoesNotExist"
									Case "113"
										errorStr = "ParameterFormatError"
									Case "134"
										errorStr = "ParameterMissingError"
									Case "406"
										errorStr = "PunterIsBlackListed"
									Case "672"
										errorStr = "ConnectionInInvalidState"
									Case "673"
										errorStr = "PunterNotAuthorisedForAAPI"
									Case "701"
										errorStr = "AAPINotSupported"
									Case "961"
										errorStr = "MaximumSubscribedMarketsReached"
								End Select
								logDiagnostic(Nothing, "Subscription to market ids:" & request.marketId & " failed. " & errorStr)
							End If
						Case "2"
							If Not IsNothing(request) Then request.subscriptionId = CLng(splits(1))
					End Select
				Next

			End SyncLock

		Catch ex As Exception
			logDiagnostic(Nothing, ex.ToString)
		End Try
	End Sub
	''' <summary>
	''' Handles the reply to an unsubscribe. For command 20 the request's marketId holds the
	''' "~"-joined subscription ids that were sent. On status 0 every request whose subscription id
	''' is in that list is dropped, then the unsubscribe request itself.
	''' </summary>
	Private Sub processMarketUnsubscribeResponse(ByVal m As String)
		Try
			Dim messageFields As String() = Split(m, vbSoh)
			Dim splits As String()
			Dim headStr As String
			Dim request As AAPI_request = Nothing
			Dim requestsToRemove As New ArrayList
			Dim correlationId As String = ""
			SyncLock marketCacheSync
				For Each s As String In messageFields
					splits = Split(s, vbStx)
					headStr = splits(0)
					Select Case headStr
						Case "0"
							correlationId = splits(1)
							' Indexing a Hashtable with a missing key yields Nothing, not an
							' exception.
							request = requests(correlationId)
						Case "1"
							If splits(1) = "0" Then
								Dim marketIds As String() = Split(request.marketId, "~")
								For Each marketId As String In marketIds
									' Keys are collected first and removed after the loop, since
									' removing from a Hashtable while enumerating it would break
									' the For Each.
									For Each d As DictionaryEntry In requests
										' This overwrites request, so it no longer refers to the
										' unsubscribe request once these loops have run.
										request = d.Value
										If request.subscriptionId = marketId Then
											requestsToRemove.Add(d.Key)
										End If
									Next
								Next
								For Each c As String In requestsToRemove
									requests.Remove(c)
								Next
								requests.Remove(correlationId)
								' The +1 counts the unsubscribe request removed just above.
								logDiagnostic(Nothing, CStr(requestsToRemove.Count + 1) & " requests removed. New count: " & CStr(requests.Count))
							End If
					End Select
				Next
			End SyncLock
		Catch ex As Exception
			logDiagnostic(Nothing, ex.ToString)
		End Try
	End Sub
	''' <summary>
	''' Field 2 of the reply is the refresh period in milliseconds; zero means updates are pushed as
	''' they happen, and any other value warns the user.
	''' </summary>
	Private Sub processGetRefreshPeriodResponse(ByVal m As String)
		Try
			Dim messageFields As String() = Split(m, vbSoh)
			Dim splits As String()
			Dim rPeriod As Integer
			For Each s As String In messageFields
				splits = Split(s, vbStx)
				Select Case splits(0)
					Case "2"
						rPeriod = Val(splits(1))
						If rPeriod <> 0 Then
							' This dialog is posted to the UI thread, so the input thread does not
							' wait for it to be dismissed.
							Dim rMsg As String = "Data will not be pushed instantly. The refresh period is " & rPeriod & " ms"
							MainForm.BeginInvoke(Sub() MsgBox(rMsg, MsgBoxStyle.Exclamation))
						End If
				End Select
			Next
		Catch ex As Exception
			logDiagnostic(Nothing, ex.ToString)
		End Try
	End Sub
	''' <summary>
	''' Updates market-level details for a subscribed market. A T message creates or reuses the
	''' entry and marks info as loaded; other kinds need the entry to exist. Flags 3 to 9 are True
	''' only for the text "T". getPricesString reads status 2 as active and 3 as suspended.
	''' </summary>
	Private Sub processMarketInformation(ByVal m As String, ByVal topic As String, ByVal messageType As String)
		Try
			Dim marketId As String = ""
			Dim splits As String()
			Dim messageInf As String
			Dim j As Integer
			Dim mIdp As Integer
			Dim prices As AAPI_MarketPrices = Nothing
			j = InStr(topic, "M/E_", CompareMethod.Binary)
			If j <> 0 Then
				j = j + 4
				Dim k As Integer = InStr(j, topic, "/", CompareMethod.Binary)
				marketId = Mid(topic, j, k - j)
			End If
			If subdMarkets.ContainsKey(marketId) Then
				If messageType = "T" Then
					If marketCache.ContainsKey(marketId) Then
						prices = marketCache.Item(marketId)
					Else
						prices = New AAPI_MarketPrices
						prices.marketId = marketId
						marketCache.Add(marketId, prices)
					End If
					prices.infoLoaded = True
				Else
					prices = marketCache.Item(marketId)
				End If
				If marketsUpdated.ContainsKey(marketId) = False Then marketsUpdated.Add(marketId, marketId)
				Dim messageFields As String() = Split(m, vbSoh)
				For Each messageInf In messageFields
					If messageInf <> "" Then
						splits = Split(messageInf, vbStx)
						Select Case splits(0)
							Case "2"
								' CInt or Date.Parse on a malformed value throws, so the fields
								' already applied stay and the rest of this message is skipped.
								prices.marketType = CInt(splits(1))
							Case "3"
								prices.isPlayMarket = (splits(1) = "T")
							Case "4"
								prices.canBeInRunning = (splits(1) = "T")
							Case "5"
								prices.managedWhenInRunning = (splits(1) = "T")
							Case "6"
								prices.isVisibleAsTradingMarket = (splits(1) = "T")
							Case "7"
								prices.isVisibleAsPricedMarket = (splits(1) = "T")
							Case "8"
								prices.isEnabledForMultiples = (splits(1) = "T")
							Case "9"
								prices.isCurrentlyInRunning = (splits(1) = "T")
							Case "10"
								prices.status = CInt(splits(1))
							Case "14"
								prices.startTime = Date.Parse(splits(1))
							Case "15"
								prices.delayFactor = CInt(splits(1))
							Case "16"
								prices.numberOfWinningSelections = CInt(splits(1))
							Case "17"
								prices.withDrawalSequenceNumber = CInt(splits(1))
							Case "18"
								prices.numberOfSelections = CInt(splits(1))
						End Select
					End If
				Next
			End If
		Catch ex As Exception
			logDiagnostic(Nothing, ex.ToString)
		End Try
	End Sub
	''' <summary>
	''' Updates one selection of a subscribed market, taken from the "S/E_" part of the topic in the
	''' same way as the market id. The selection is created if missing, even on an update.
	''' selectionStatus decides how getPricesString lists it, and status 4 puts it among the
	''' non-runners.
	''' </summary>
	Private Sub processSExchangeInfo(ByVal m As String, ByVal topic As String, ByVal messageType As String)
		Try
			Dim marketId As String = ""
			Dim selectionId As String = ""
			Dim splits As String()
			Dim messageInf As String
			Dim j As Integer
			Dim l As Integer
			Dim prices As AAPI_MarketPrices = Nothing
			Dim selection As AAPI_Selection = Nothing
			j = InStr(topic, "M/E_", CompareMethod.Binary)
			If j <> 0 Then
				j = j + 4
				l = InStr(j, topic, "/", CompareMethod.Binary)
				marketId = Mid(topic, j, l - j)
			End If
			If subdMarkets.ContainsKey(marketId) Then
				j = InStr(topic, "S/E_", CompareMethod.Binary)
				If j <> 0 Then
					j = j + 4
					l = InStr(j, topic, "/", CompareMethod.Binary)
					selectionId = Mid(topic, j, l - j)
				End If
				If messageType = "T" Then
					If marketCache.ContainsKey(marketId) Then
						prices = marketCache.Item(marketId)
					Else
						prices = New AAPI_MarketPrices
						prices.marketId = marketId
						marketCache.Add(marketId, prices)
					End If
				Else
					prices = marketCache.Item(marketId)
				End If
				If prices.selections.ContainsKey(selectionId) Then
					selection = prices.selections(selectionId)
				Else
					selection = New AAPI_Selection
					selection.selectionId = selectionId
					prices.selections.Add(selectionId, selection)
				End If
				If marketsUpdated.ContainsKey(marketId) = False Then marketsUpdated.Add(marketId, marketId)
				Dim messageFields As String() = Split(m, vbSoh)
				For Each messageInf In messageFields
					If messageInf <> "" Then
						splits = Split(messageInf, vbStx)
						Select Case splits(0)
							Case "2"
								selection.selectionStatus = CInt(splits(1))
							Case "3"
								selection.selectionResetCount = CInt(splits(1))
							Case "4"
								selection.withdrawalFactor = getVal(splits(1))
							Case "5"
								selection.settledTime = Date.Parse(splits(1))
							Case "6"
								selection.resultString = splits(1)
							Case "7"
								selection.voidPercentage = getVal(splits(1))
							Case "8"
								selection.leftSideFactor = getVal(splits(1))
							Case "9"
								selection.rightSideFactor = getVal(splits(1))
						End Select
					End If
				Next
			End If
		Catch ex As Exception
			logDiagnostic(Nothing, ex.ToString)
		End Try
	End Sub
	''' <summary>
	''' Stores a selection's name and its metadata pairs. Unlike the other topic handlers it does
	''' not check subdMarkets, so it creates a cache entry for whichever market its topic names.
	''' </summary>
	Private Sub processMetaData(ByVal m As String, ByVal topic As String, ByVal messageType As String)
		Try
			Dim marketId As String = ""
			Dim selectionId As String = ""
			Dim splits As String()
			Dim splits1 As String()
			Dim messageInf As String
			Dim j As Integer
			Dim l As Integer
			Dim prices As AAPI_MarketPrices = Nothing
			Dim selection As AAPI_Selection = Nothing
			j = InStr(topic, "M/E_", CompareMethod.Binary)
			If j <> 0 Then
				j = j + 4
				l = InStr(j, topic, "/", CompareMethod.Binary)
				marketId = Mid(topic, j, l - j)
			End If
			j = InStr(topic, "S/E_", CompareMethod.Binary)
			If j <> 0 Then
				j = j + 4
				l = InStr(j, topic, "/", CompareMethod.Binary)
				selectionId = Mid(topic, j, l - j)
			End If
			If messageType = "T" Then
				If marketCache.ContainsKey(marketId) Then
					prices = marketCache.Item(marketId)
				Else
					prices = New AAPI_MarketPrices
					prices.marketId = marketId
					marketCache.Add(marketId, prices)
				End If
			Else
				prices = marketCache.Item(marketId)
			End If
			If prices.selections.ContainsKey(selectionId) Then
				selection = prices.selections(selectionId)
			Else
				selection = New AAPI_Selection
				selection.selectionId = selectionId
				prices.selections.Add(selectionId, selection)
			End If
			Dim messageFields As String() = Split(m, vbSoh)
			If marketsUpdated.ContainsKey(marketId) = False Then marketsUpdated.Add(marketId, marketId)
			For Each messageInf In messageFields
				If messageInf <> "" Then
					splits = Split(messageInf, vbStx)
					Select Case splits(0)
						Case "1"
							selection.name = Trim(splits(1))
						Case "2"
							' Field 2 is a "~"-separated list of key=value pairs.
							' "Age=5~Weight=60" gives the entries Age = "5" and Weight = "60",
							' replacing all earlier metadata for the selection.
							selection.metaData.Clear()
							If splits.Length >= 2 Then
								splits1 = Split(splits(1), "~")
								For Each s As String In splits1
									' A pair with no "=" makes splits2(1) out of range. The
									' exception is logged, and the rest of the message and
									' checkAllMetaDataLoaded are skipped.
									Dim splits2 As String() = Split(s, "=")
									selection.metaData.Add(splits2(0), splits2(1))
								Next
							End If
					End Select
				End If
			Next
			' Runs after every metadata message; waitMetaDataLoaded waits on the entry's
			' allMetaDataLoaded event.
			prices.checkAllMetaDataLoaded()
		Catch ex As Exception
			logDiagnostic(Nothing, ex.ToString)
		End Try
	End Sub
	''' <summary>
	''' Stores the matched amounts of the two sides for a subscribed market; getTotalMatched returns
	''' their sum.
	''' </summary>
	Private Sub processMarketMatched(ByVal m As String, ByVal topic As String, ByVal messageType As String)
		Try
			Dim marketId As String = ""
			Dim splits As String()
			Dim messageInf As String
			Dim j As Integer
			Dim l As Integer
			Dim prices As AAPI_MarketPrices = Nothing
			j = InStr(topic, "M/E_", CompareMethod.Binary)
			If j <> 0 Then
				j = j + 4
				l = InStr(j, topic, "/", CompareMethod.Binary)
				marketId = Mid(topic, j, l - j)
			End If
			If subdMarkets.ContainsKey(marketId) Then
				If messageType = "T" Then
					If marketCache.ContainsKey(marketId) Then
						prices = marketCache.Item(marketId)
					Else
						prices = New AAPI_MarketPrices
						prices.marketId = marketId
						marketCache.Add(marketId, prices)
					End If
				Else
					prices = marketCache.Item(marketId)
				End If
				If marketsUpdated.ContainsKey(marketId) = False Then marketsUpdated.Add(marketId, marketId)
				prices.matchedLoaded = True
				Dim messageFields As String() = Split(m, vbSoh)
				For Each messageInf In messageFields
					If messageInf <> "" Then
						splits = Split(messageInf, vbStx)
						Select Case splits(0)
							Case "1"
								prices.forSideAmountMatched = getVal(splits(1))
							Case "2"
								prices.againstSideAmountMatched = getVal(splits(1))
						End Select
					End If
				Next
			End If
		Catch ex As Exception
			logDiagnostic(Nothing, ex.ToString)
		End Try
	End Sub
	''' <summary>
	''' Field 1 holds the logon result. Code 0 asks for the refresh period, then sets connected to
	''' release every caller in waitForConnection. Any other code is reported by name, or as "Error
	''' code N" if not listed.
	''' </summary>
	Private Sub processLogonResponse(ByVal m As String)
		Try
			Dim messageFields As String() = Split(m, vbSoh)
			Dim splits As String()
			Dim errorString As String = ""
			For Each s As String In messageFields
				splits = Split(s, vbStx)
				Select Case splits(0)
					Case "1"
						Select Case splits(1)
							Case "0"
								logDiagnostic(Nothing, "Betdaq stream logon success.")
								' The refresh request is queued before connected is set, so it
								' goes out ahead of the subscriptions that the released waiters
								' queue.
								getRefreshPeriod()
								connected.Set()
								connecting = False
							Case "1"
								errorString = "ResourceError"
							Case "2"
								errorString = "SystemError"
							Case "113"
								errorString = "ParameterFormatError"
							Case "134"
								errorString = "ParameterMissingError"
							Case "208"
								errorString = "PunterSuspended"
							Case "308"
								errorString = "IncorrectVersionNumber"
							Case "437"
								errorString = "UnacceptableIPAddress"
							Case "500"
								errorString = "PunterNotRegisteredToIntegrationPartner"
							Case "504"
								errorString = "IntegrationPartnerDoesNotExist"
							Case "511"
								errorString = "PartnerTokenNotAuthenticated"
							Case "512"
								errorString = "SessionTokenNotAuthenticated"
							Case "513"
								errorString = "PunterIntegrationPartnerMismatch"
							Case "514"
								errorString = "SessionTokenNoLongerValid"
							Case "518"
								errorString = "UserNameDoesNotExist"
							Case "521"
								errorString = "PasswordAuthenticationNotAllowed"
							Case "531"
								errorString = "DeprecatedAPIVersion"
							Case "612"
								errorString = "PunterNotAuthenticated"
							Case "671"
								errorString = "ConcurrentSessionLimitReached"
							Case "672"
								errorString = "ConnectionInvalidState"
							Case "675"
								errorString = "PunterIsBanned"
							Case "701"
								errorString = "AAPINotSupported"
							Case Else
								errorString = "Error code " & splits(1)
						End Select
						' Any error code clears the credentials so the next logon prompts again.
						' Closing the socket ends the read loop, which reconnects.
						If errorString <> "" Then
							userName = ""
							password = ""
							betdaqSocket.CloseAsync(WebSocketCloseStatus.NormalClosure, "", CancellationToken.None)
							Dim logonMsg As String = "Response: " & errorString
							MainForm.BeginInvoke(Sub() MsgBox(logonMsg, MsgBoxStyle.OkOnly, "Betdaq Stream Logon Error."))
						End If
				End Select
			Next
		Catch ex As Exception

		End Try
	End Sub
	''' <summary>
	''' Sends the logon request, asking for credentials first when either is blank. If streaming is
	''' not registered it turns off the streamPrices setting and sends nothing. Invoke blocks this
	''' thread until the dialog closes.
	''' </summary>
	Private Sub logonPunter()
		Try
			If betdaqStreamingRegistered = False Then
				My.Settings.streamPrices = False
				Exit Sub
			End If
			If userName = "" Or password = "" Then
				' The dialog must run on the UI thread. This thread waits for it before it takes
				' marketCacheSync.
				MainForm.Invoke(Sub() showLoginDialog())
			End If
			SyncLock marketCacheSync
				If userName <> "" And password <> "" Then
					' Command 2 with the user name and password as fields 4 and 5; field 9 is a
					' fresh GUID for each logon.
					Dim message As String = initBetdaqMessage(2, "")
					message = addRecordToBetdaqMessage(message, 4, userName)
					message = addRecordToBetdaqMessage(message, 5, password)
					message = addRecordToBetdaqMessage(message, 6, "GBP")
					message = addRecordToBetdaqMessage(message, 8, "2.0")
					message = addRecordToBetdaqMessage(message, 9, System.Guid.NewGuid.ToString)
					message = addRecordToBetdaqMessage(message, 10, "6")
					sendRequest(message)
				Else
					' The logon dialog was cancelled. The socket is closed as after a failed logon
					' but with no reconnect: the read loop's end resets connecting, so the next
					' subscribe connects again and prompts once more.
					userClosedStream = True
					betdaqSocket.CloseAsync(WebSocketCloseStatus.NormalClosure, "", CancellationToken.None)
				End If
			End SyncLock

		Catch ex As Exception
			logDiagnostic(Nothing, ex.ToString)
		End Try
	End Sub

	''' <summary>
	''' Runs on the UI thread through Invoke. Only an OK result stores the entered credentials, so a
	''' cancel leaves them blank.
	''' </summary>
	Private Sub showLoginDialog()
		Try
			Dim dlg As New BetdaqStreamLogon
			If dlg.ShowDialog = DialogResult.OK Then
				userName = dlg.UserName.Text
				password = dlg.Password.Text
			End If
		Catch ex As Exception

		End Try
	End Sub
	''' <summary>
	''' Queues the logoff command and then the close sentinel. The output thread sends in queue
	''' order, so the logoff is sent before the socket closes. connected is reset at once, without
	''' waiting for the send.
	''' </summary>
	Private Sub logOffPunter()
		Try
			Dim message As String = initBetdaqMessage(3, "")
			sendRequest(message)
			sendRequest("###CLOSE###")
			logDiagnostic(Nothing, "Logged off Betdaq stream and closed socket.")
		Catch ex As Exception
			logDiagnostic(Nothing, ex.ToString)
		End Try
		connected.Reset()
		connecting = False
	End Sub
	''' <summary>
	''' Does nothing unless streaming is registered. The work runs on a background thread because it
	''' can wait for a connection and for throttling sleeps.
	''' </summary>
	Public Sub subscribeAllMarkets()
		Try
			If betdaqStreamingRegistered = False Then Exit Sub
			Dim subAllMarketsThread As New Thread(AddressOf subscribeAllMarketsThread)
			subAllMarketsThread.IsBackground = True
			subAllMarketsThread.Start()
		Catch ex As Exception

		End Try
	End Sub
	''' <summary>
	''' If connected, first unsubscribes every currently subscribed market. It then gathers the
	''' current market of every top-level tab page and of each page nested in its TabControl2, and
	''' subscribes all those not already subscribed in one request.
	''' </summary>
	Private Sub subscribeAllMarketsThread()
		Try
			logDiagnostic(Nothing, "Subscribing all markets.")
			Dim marketIds As String() = Nothing
			Dim unSubMarketIds As String() = Nothing
			Dim i As Integer = -1
			Dim tabPages As New ArrayList
			Dim raTabPage As betfairTabPage
			If connected.WaitOne(0) Then
				SyncLock marketCacheSync
					For Each de As DictionaryEntry In subdMarkets
						i = i + 1
						' Each ReDim Preserve grows the array by one, and i is the last filled
						' index, so -1 means nothing was found.
						ReDim Preserve unSubMarketIds(i)
						unSubMarketIds(i) = de.Key
					Next
				End SyncLock
				If i <> -1 Then unSubscribeMarket(unSubMarketIds)
			End If
			i = -1
			For Each bfTabTab As betfairTabPage In MainForm.TabControl1.TabPages
				tabPages.Add(bfTabTab)
				For Each raTabTab As betfairTabPage In bfTabTab.TabControl2.TabPages
					tabPages.Add(raTabTab)
				Next
			Next
			For Each raTabTab As betfairTabPage In tabPages
				' A market still in subdMarkets, for example because no unsubscribe could be sent
				' for it, is skipped, so it is never subscribed twice.
				If raTabTab.currentMarketId <> "" AndAlso subdMarkets.ContainsKey(raTabTab.currentMarketId) = False Then
					i = i + 1
					ReDim Preserve marketIds(i)
					marketIds(i) = raTabTab.currentMarketId
				End If
			Next

			If i <> -1 Then
				subscribeMarket(marketIds)
			End If

		Catch ex As Exception
			logDiagnostic(Nothing, ex.ToString)
		End Try
	End Sub
	''' <summary>
	''' Sends command 61; processGetRefreshPeriodResponse handles the reply.
	''' </summary>
	Private Sub getRefreshPeriod()
		Try
			Dim message As String = initBetdaqMessage(61, "")
			sendRequest(message)
		Catch ex As Exception

		End Try
	End Sub
	''' <summary>
	''' Sends command 60 with the period as field 1; processMessage logs the reply to code 60.
	''' </summary>
	Private Sub setRefreshPeriod(ByVal rPeriod As Integer)
		Try
			Dim message As String = initBetdaqMessage(60, "")
			message = addRecordToBetdaqMessage(message, 1, rPeriod)
			sendRequest(message)
		Catch ex As Exception

		End Try
	End Sub
	''' <summary>
	''' Adds each new id to subdMarkets before sending, so data arriving for it is accepted straight
	''' away. It then joins the new ids with "~", waits for the connection, throttles, and sends
	''' requests 10, 9 and 14 for that list. With ["11","12"] and "12" already subscribed, only "11"
	''' is sent.
	''' </summary>
	Private Sub subscribeMarket(ByVal marketId() As String)
		Try
			If betdaqStreamingRegistered = False Then Exit Sub
			Dim marketIds As String = ""
			Dim w As Long
			SyncLock marketCacheSync
				For Each m As String In marketId
					If subdMarkets.ContainsKey(m) = False Then
						If subdMarkets.ContainsKey(m) = False Then
							subdMarkets.Add(m, m)
						End If
						marketIds = marketIds & m & "~"
					End If
				Next
			End SyncLock
			If marketIds <> "" Then
				' Drops the trailing "~": "11~12~" becomes "11~12".
				marketIds = Mid(marketIds, 1, Len(marketIds) - 1)
				waitForConnection()

				' throtling. Do not send more than 1 subscription request per second
				SyncLock marketCacheSync
					' The first call only starts the watch. Later calls sleep for the rest of one
					' second since the previous request: 300 ms elapsed gives a 700 ms sleep. The
					' sleep happens with marketCacheSync held, so concurrent subscribers and input
					' parsing wait for it as well.
					If subscribeSW.IsRunning = False Then
						subscribeSW.Reset()
						subscribeSW.Start()
					Else
						subscribeSW.Stop()
						w = subscribeSW.ElapsedMilliseconds
						If w < 1000 Then Thread.Sleep(1000 - w)
						subscribeSW.Reset()
						subscribeSW.Start()
					End If
				End SyncLock

				logDiagnostic(Nothing, "Subscribing market id:" & marketIds)
				' initBetdaqMessage records each of the three requests with this id list, so
				' failures can name the markets and unSubscribeMarket can find the subscription
				' ids later.
				Dim m2 As String = initBetdaqMessage(10, marketIds)

				m2 = addRecordToBetdaqMessage(m2, 5, marketIds)
				m2 = addRecordToBetdaqMessage(m2, 6, "3")
				m2 = addRecordToBetdaqMessage(m2, 7, "3")
				m2 = addRecordToBetdaqMessage(m2, 8, "1.00")
				m2 = addRecordToBetdaqMessage(m2, 11, "F")
				sendRequest(m2)

				m2 = initBetdaqMessage(9, marketIds)
				m2 = addRecordToBetdaqMessage(m2, 6, marketIds)
				m2 = addRecordToBetdaqMessage(m2, 7, "F")
				sendRequest(m2)

				m2 = initBetdaqMessage(14, marketIds)
				m2 = addRecordToBetdaqMessage(m2, 5, marketIds)
				m2 = addRecordToBetdaqMessage(m2, 7, "F")
				sendRequest(m2)

			End If

		Catch ex As Exception
			logDiagnostic(Nothing, ex.ToString)
		End Try
	End Sub
	''' <summary>
	''' For each market it polls every 50 ms, up to 200 times (about ten seconds), until the cached
	''' entry reports initialImageLoaded. It then collects the subscription ids of every request
	''' that contains the market. If none are found nothing is sent and the markets stay subscribed.
	''' Otherwise it sends command 20 with the joined ids and drops the markets from subdMarkets and
	''' the cache.
	''' </summary>
	Private Sub unSubscribeMarket(ByVal marketId() As String)
		Try
			If betdaqStreamingRegistered = False Then Exit Sub
			Dim m As String = ""
			Dim request As AAPI_request
			Dim marketsLoaded As Boolean
			Dim usedSubscriptions As New Hashtable
			Dim k As Integer
			Dim w As Long
			For Each mId As String In marketId
				marketsLoaded = False
				k = 0
				Do
					SyncLock marketCacheSync
						If marketCache.ContainsKey(mId) Then
							If CType(marketCache(mId), AAPI_MarketPrices).initialImageLoaded = True Then
								marketsLoaded = True
								logDiagnostic(Nothing, "unsubbing market id:" & mId)
							End If
						End If
					End SyncLock
					If marketsLoaded Then
						SyncLock marketCacheSync
							For Each d As DictionaryEntry In requests
								request = d.Value
								If request.containsMarketId(mId) Then
									' One subscribe sends three requests that may cover several
									' markets, so the same subscription id can turn up for many
									' markets; this table keeps each id once.
									If Not usedSubscriptions.ContainsKey(request.subscriptionId.ToString) Then
										m = m & request.subscriptionId.ToString & "~"
										usedSubscriptions.Add(request.subscriptionId.ToString, request.subscriptionId.ToString)
									End If
								End If
							Next
						End SyncLock
					End If
					k = k + 1
					If marketsLoaded = False Then Thread.Sleep(50)
				Loop Until marketsLoaded Or k = 200
			Next
			If m <> "" Then
				waitForConnection()

				' throtling. Do not send more than 1 unsubscription request per second
				SyncLock marketCacheSync
					If unSubscribeSW.IsRunning = False Then
						unSubscribeSW.Reset()
						unSubscribeSW.Start()
					Else
						unSubscribeSW.Stop()
						w = unSubscribeSW.ElapsedMilliseconds
						If w < 1000 Then Thread.Sleep(1000 - w)
						unSubscribeSW.Reset()
						unSubscribeSW.Start()
					End If
				End SyncLock
				' Drops the trailing "~" before the ids are sent.
				m = Mid(m, 1, Len(m) - 1)
				Dim m2 As String = initBetdaqMessage(20, m)

				m2 = addRecordToBetdaqMessage(m2, 1, m)
				sendRequest(m2)

				' Removed only after the request is queued; later price messages for these markets
				' fail the subdMarkets check and are ignored.
				For Each mId As String In marketId
					SyncLock marketCacheSync
						subdMarkets.Remove(mId)
						marketCache.Remove(mId)
					End SyncLock
				Next
			End If
		Catch ex As Exception
			logDiagnostic(Nothing, ex.ToString)
		End Try
	End Sub

	''' <summary>
	''' Starts a message with STX and the command number, then adds record 0 holding the next
	''' correlation id. The first message after connect, the logon, is
	''' "&lt;STX&gt;2&lt;SOH&gt;0&lt;STX&gt;0". Subscribe and unsubscribe commands are also stored
	''' in requests under that id so their responses can be matched.
	''' </summary>
	Private Function initBetdaqMessage(ByVal commandId As Integer, ByVal marketId As String) As String
		Dim r As String
		r = vbStx & commandId.ToString
		Dim request As New AAPI_request()
		SyncLock marketCacheSync
			correlationId += 1
			request.correlationId = correlationId
			request.commandId = commandId
			request.marketId = marketId
			If commandId = 9 Or commandId = 10 Or commandId = 14 Or commandId = 20 Then
				requests.Add(correlationId.ToString, request)
			End If
			Return addRecordToBetdaqMessage(r, 0, correlationId.ToString)
		End SyncLock
	End Function
	''' <summary>
	''' Appends one record as SOH, ordinal, STX, value; ordinal 5 with "11~12" appends
	''' "&lt;SOH&gt;5&lt;STX&gt;11~12".
	''' </summary>
	Private Function addRecordToBetdaqMessage(ByVal m As String, ByVal ordinal As Integer, ByVal v As String) As String
		Return m & vbSoh & ordinal.ToString & vbStx & v
	End Function
	''' <summary>
	''' Reads without the cache lock, and returns 0 when the market is not cached or an exception is
	''' logged.
	''' </summary>
	Public Function getTotalMatched(ByVal marketId As String) As Decimal
		Try
			Dim prices As AAPI_MarketPrices = Nothing
			If marketCache.ContainsKey(marketId) Then
				prices = marketCache(marketId)
				Return prices.forSideAmountMatched + prices.againstSideAmountMatched
			End If
		Catch ex As Exception
			logDiagnostic(Nothing, ex.ToString)
		End Try
		Return 0
	End Function
	''' <summary>
	''' Polls every 50 ms, up to 100 times (about five seconds), for the market's cache entry, then
	''' waits up to five more seconds for its metadata to finish loading. It returns either way,
	''' after about ten seconds at most.
	''' </summary>
	Public Sub waitMetaDataLoaded(ByVal marketId As String)
		Try
			Dim prices As AAPI_MarketPrices = Nothing
			Dim i As Integer
			Do
				SyncLock marketCacheSync
					If marketCache.ContainsKey(marketId) Then
						prices = marketCache(marketId)
					End If
				End SyncLock
				If IsNothing(prices) Then
					Thread.Sleep(50)
					i = i + 1
				End If
			Loop Until IsNothing(prices) = False Or i = 100
			If IsNothing(prices) = False Then prices.allMetaDataLoaded.WaitOne(5000)

		Catch ex As Exception
			logDiagnostic(Nothing, ex.ToString)
		End Try
	End Sub

	''' <summary>
	''' Copies the known metadata keys into the caller's table under the names listed here. A "-"
	''' stall number or days-since-last-run is rewritten as "0" in the cache too. mData.Add throws
	''' if the caller's table already has a key, and the remaining keys are then skipped.
	''' </summary>
	Public Sub getMetaData(ByVal marketId As String, ByVal selectionId As String, ByVal mData As Hashtable)
		Try
			SyncLock marketCacheSync
				If marketCache.ContainsKey(marketId) And IsNothing(mData) = False Then
					Dim prices As AAPI_MarketPrices = marketCache(marketId)
					If prices.selections.ContainsKey(selectionId) Then
						Dim selection As AAPI_Selection = prices.selections(selectionId)
						If selection.metaData.ContainsKey("JockeyColours") Then mData.Add("COLOURS_DESCRIPTION", selection.metaData("JockeyColours"))
						If selection.metaData.ContainsKey("StallNumber") Then
							If Trim(selection.metaData("StallNumber")) = "-" Then selection.metaData("StallNumber") = "0"
							mData.Add("STALL_DRAW", selection.metaData("StallNumber"))
						End If
						If selection.metaData.ContainsKey("TrainerName") Then mData.Add("TRAINER_NAME", selection.metaData("TrainerName"))
						If selection.metaData.ContainsKey("Jockey") Then mData.Add("JOCKEY_NAME", selection.metaData("Jockey"))
						If selection.metaData.ContainsKey("Age") Then mData.Add("AGE", selection.metaData("Age"))
						If selection.metaData.ContainsKey("Weight") Then mData.Add("WEIGHT_VALUE", selection.metaData("Weight"))
						If selection.metaData.ContainsKey("DaysSinceLastRun") Then
							If Trim(selection.metaData("DaysSinceLastRun")) = "-" Then selection.metaData("DaysSinceLastRun") = "0"
							mData.Add("DAYS_SINCE_LAST_RUN", selection.metaData("DaysSinceLastRun"))
						End If
						If selection.metaData.ContainsKey("Form") Then mData.Add("FORM", selection.metaData("Form"))
						If selection.metaData.ContainsKey("JockeyClaim") Then mData.Add("JOCKEY_CLAIM", selection.metaData("JockeyClaim"))
						If selection.metaData.ContainsKey("Wearing") Then mData.Add("WEARING", selection.metaData("Wearing"))
					End If
				End If
			End SyncLock
		Catch ex As Exception
			logDiagnostic(Nothing, ex.ToString)
		End Try
	End Sub

	''' <summary>
	''' Builds the market's price text from the cache: a header of id, currency, status, in-running
	''' value and winner count, then, for each active selection, ":" and its fields, "|", up to
	''' three back levels, "|" and up to three lay levels. The result is empty when the market is
	''' not cached or its image is not loaded.
	''' </summary>
	Public Function getPricesString(ByVal marketId As String, ByRef tradedVolStr As String) As String
		Dim prices As AAPI_MarketPrices = Nothing
		Dim pricesStr As New StringBuilder
		Dim w As New StringBuilder
		Dim odds As ArrayList
		Dim j As Integer
		Dim price As String
		Dim selection As AAPI_Selection
		Dim status As String
		Dim layPrices As ArrayList
		Dim backStk As Decimal
		Dim layStk As Decimal
		Dim oddsCount As Integer
		Dim totalMatched As Decimal
		Dim lastPriceMatchedStr As String
		Dim reductionFactorString As String = ""
		Dim nonRunners As String = ""
		Dim rollUpStakes As Integer = My.Settings.rollUpStakes
		Dim rStakesActive As Boolean = My.Settings.rollUpStakesActive
		' A roll-up threshold of 0 falls back to the session's minimum stake.
		If rollUpStakes = 0 Then rollUpStakes = Convert.ToInt32(sessMinStake)
		Try
			SyncLock marketCacheSync
				If marketCache.ContainsKey(marketId) Then
					prices = marketCache(marketId)
				End If
				If IsNothing(prices) = False Then
					' Exit Function inside SyncLock still releases the lock.
					If prices.initialImageLoaded = False Then
						getPricesString = ""
						Exit Function
					End If
					exchAPI.updateResetCountsFromStream(prices)
					status = "CLOSED"
					' Status 2 maps to ACTIVE, 3 to SUSPENDED and every other value to CLOSED; a
					' CLOSED market lists no selections.
					If prices.status = 2 Then status = "ACTIVE"
					If prices.status = 3 Then status = "SUSPENDED"
					Dim inRunning As Integer
					' In running gives the delay factor, or -1 when that factor is 0; not in
					' running gives 0.
					If prices.isCurrentlyInRunning Then
						inRunning = prices.delayFactor
						If inRunning = 0 Then inRunning = -1
					Else
						inRunning = 0
					End If
					pricesStr.Append(marketId & _
									 "~" & sessionCurrency & _
									 "~" & status & _
									 "~" & inRunning & _
									 "~" & prices.numberOfWinningSelections & _
									 "~" & _
									 "~false~0~0~" & _
									 "[NON_RUNNERS]" & _
									 "~N")
					Dim runnerCount As Integer = -1
					If status <> "CLOSED" Then
						For Each sd As DictionaryEntry In prices.selections
							selection = sd.Value
							Select Case selection.selectionStatus
								' These statuses are listed with ladders, status 4 goes to the
								' non-runner list, and any other status is left out. runnerCount
								' starts at -1, so the first listed selection is numbered 0.
								Case 1, 2, 3, 5, 6, 8, 9
									runnerCount = runnerCount + 1
									backStk = 0
									layStk = 0
									reductionFactorString = ""
									lastPriceMatchedStr = ""
									pricesStr.Append(":" & selection.selectionId & _
													 "~" & runnerCount & _
													 "~" & selection.totalMatched & _
													 "~" & selection.lastPriceMatched & _
													 "~" & lastPriceMatchedStr & _
													 "~" & selection.withdrawalFactor & _
													 "~" & "false" & _
													 "~" & backStk.ToString & _
													 "~" & layStk.ToString & _
													 "~" & reductionFactorString)
									pricesStr.Append("|")
									oddsCount = 0
									backStk = 0
									odds = selection.backOdds
									If Not IsNothing(odds) Then
										' Back levels are read from the end of the sorted list and
										' lay levels from the start, so each side starts from the
										' opposite end of the comparer's order.
										For j = odds.Count - 1 To 0 Step -1
											totalMatched = odds(j).amount + backStk
											' With roll-up on, amounts below the threshold are
											' carried into the next level. With threshold 10 and
											' amounts 4, 3, 8, the carry grows to 4 and then 7,
											' and the third level is shown with 15. Any carry left
											' when the list ends is not shown.
											If rStakesActive Then
												If totalMatched < rollUpStakes Then
													backStk = totalMatched
												Else
													backStk = 0
													oddsCount = oddsCount + 1
													pricesStr.Append(odds(j).odds & _
																	 "~" & totalMatched & _
																	 "~" & "L~" & _
																	 oddsCount & _
																	 "~")
												End If
											Else
												oddsCount = oddsCount + 1
												pricesStr.Append(odds(j).odds & _
																 "~" & totalMatched & _
																 "~" & "L~" & _
																	  oddsCount & _
																	  "~")
											End If

											' Stops once three levels are written; levels merged
											' by roll-up do not count.
											If oddsCount = 3 Then Exit For
										Next
									End If
									pricesStr.Append("|")
									oddsCount = 0
									layStk = 0
									layPrices = selection.layOdds
									If Not IsNothing(layPrices) Then
										For j = 0 To layPrices.Count - 1
											totalMatched = layPrices(j).amount + layStk
											If rStakesActive Then
												If totalMatched < rollUpStakes Then
													layStk = totalMatched
												Else
													layStk = 0
													oddsCount = oddsCount + 1
													pricesStr.Append(layPrices(j).odds & _
																	 "~" & totalMatched & _
																	 "~" & "B~" & _
																	  oddsCount & _
																	  "~")
												End If
											Else
												oddsCount = oddsCount + 1
												pricesStr.Append(layPrices(j).odds & _
																		"~" & totalMatched & _
																		"~" & "B~" & _
																	oddsCount & _
																		 "~")
											End If
											If oddsCount = 3 Then Exit For
										Next
									End If
								Case 4
									Dim timeStr As DateTime = Now
									' Each non-runner adds "id_,HH.mm,factor;", where the time is
									' the local clock when the string is built.
									nonRunners = nonRunners & selection.selectionId & "_" & _
														 "," & Format(timeStr, "HH.mm") & _
														 "," & selection.withdrawalFactor & ";"
							End Select

						Next
					End If
					' The placeholder is filled after the loop, and it is left empty when the
					' market is CLOSED or has no non-runners.
					pricesStr.Replace("[NON_RUNNERS]", nonRunners)
				End If
			End SyncLock
			getPricesString = pricesStr.ToString
		Catch ex As Exception
			logDiagnostic(Nothing, ex.ToString)
			getPricesString = ""
		End Try
	End Function

End Class
