' Paces outgoing requests per wall-clock second. getRequestDelay runs under a lock that callers
' can share, and it blocks the calling thread on a timed wait until a slot opens in the current
' second or a minimum gap has passed, then counts the request. When a new second begins on a
' main-throttle instance, the finished second's count minus pending responses is recorded. Any
' amount over 20 adds to an excess total and triggers a log dump, and a background thread pushes
' the figures to MainForm. Main-throttle requests also feed a rolling 100-entry history and raise
' respCounter.pendingReq.
Imports System.Threading
Imports System.Collections


Public Class RequestCounter

	Private _ReqCount As New ArrayList

	Private _Cost As Decimal

	''' <summary>
	''' Six slots, indices 0 to 5, one cumulative tally per request type that logRequestTime
	''' recognises.
	''' </summary>
	Dim counts(5) As Integer
	Dim currentRequestCount As Integer
	Dim firstRequest As Boolean = True
	''' <summary>
	''' Starts at the default DateTime, so the first call sees a huge gap and skips the minimum-gap
	''' wait.
	''' </summary>
	Dim lastReq As DateTime

	'request/responses
	Dim lastSecReqCount As Integer

	'/request/responses
	Public lastSecExcessCount As Integer

	''' <summary>
	''' Nothing in this private class sets the event, so each WaitOne simply sleeps for its timeout.
	''' </summary>
	Dim autoEvent As New AutoResetEvent(False)

	Public Enum requestType As Integer
		getMarketPricesCompressed = 1
		getMarketTradedVolume = 2
		getMarketAvailableDepth = 3
		getCurrentBets = 4
		getMUBets = 5
		getBet = 6
		getMUBetsMultiMarket = 7
		listSelectionTrades = 8
		listTopLevelEvents = 9
		getEventSubTreeNoSelections = 10
		getAccountBalances = 11
		getMarketInformation = 12
	End Enum

	Dim reqHistory As New ArrayList

	Dim excessLogCount As Integer

	Dim mainThrottle As Boolean

	Dim marketId As String

	''' <summary>
	''' Replaced by the constructor's object, so every instance given the same object is serialised
	''' through one lock.
	''' </summary>
	Dim syncObject As New Object

	''' <summary>
	''' Applies its delay by blocking rather than through the return value, which is 0 normally and
	''' 100 after the exception path's wait.
	''' </summary>
	Public Function getRequestDelay(reqType As requestType, throttleLimit As Integer, Optional market As String = "") As Integer


		' Non-main instances are throttled only for listSelectionTrades.
		If Not mainThrottle And reqType <> requestType.listSelectionTrades Then
			Return 0
		End If

		SyncLock syncObject

			Try

				Dim timeNow As DateTime = Now()
				Dim timeDif As TimeSpan
				Dim timeDifMSecs As Long
				Dim minDelay As Integer

				Dim throttleWaitDelay As Integer
				If throttleLimit <> 0 Then
					' The Double result is rounded into an Integer: a limit of 5 gives 200 ms, and
					' a limit of 3 gives 333 ms.
					throttleWaitDelay = 1000 / throttleLimit
				Else
					throttleWaitDelay = 0
				End If

				Dim throttle As Boolean
				If (My.Settings.throttleRequests Or Not requestChargesAccepted Or Not mainThrottle) And throttleLimit <> 0 Then
					throttle = True
				End If

				timeDif = timeNow.Subtract(lastReq)

				timeDifMSecs = timeDif.TotalMilliseconds

				' Only hour, minute and second are compared. If the limit is already used in this
				' second, the call waits into the next one: at .750 it waits 251 ms.
				If currentRequestCount + 1 > throttleLimit And throttle And timeNow.Hour = lastReq.Hour And timeNow.Minute = lastReq.Minute And timeNow.Second = lastReq.Second Then
					autoEvent.WaitOne(1000 - timeNow.Millisecond + 1, False)

				Else
					' Otherwise it enforces the minimum gap. With a gap of 200 ms and 120 ms
					' elapsed, it waits 80 ms.
					If timeDifMSecs < throttleWaitDelay And throttle Then


						autoEvent.WaitOne(throttleWaitDelay - timeDifMSecs, False)

					End If
				End If

				' The time is read again because the wait may have moved the request into a new
				' second.
				timeNow = Now()

				If timeNow.Hour = lastReq.Hour And timeNow.Minute = lastReq.Minute And timeNow.Second = lastReq.Second Then
					currentRequestCount += 1
				Else
					If mainThrottle Then
						'new second for request/response time
						updateRequestCount()
					End If

					If mainThrottle Then
						' Unanswered requests count against the new second's limit, plus one for
						' this request.
						currentRequestCount = respCounter.pendingReq + 1
					Else
						currentRequestCount = 0
					End If

					If throttle And mainThrottle Then
						' With 25 pending and a limit of 10, the count is capped at 20. It stays
						' above the limit, so further calls in this second still wait.
						If currentRequestCount > 20 Then
							If throttleLimit <= 20 Then
								currentRequestCount = 20
							End If
						End If
					End If
				End If

				lastReq = timeNow

				If mainThrottle Then
					logRequestTime(reqType, throttleLimit)
				End If

				If mainThrottle Then
					'log a response expected
					SyncLock respCounter
						respCounter.pendingReq += 1
					End SyncLock
				End If


				Return 0

			Catch ex As Exception

				'this is needed in case i misjudge lock between threads and accidently call wait at a time when it has already
				'been released. If i dont use a timeout value then this causes the thread to wait indefinitely
				autoEvent.WaitOne(100, False)

				' Tells the caller that 100 ms was spent waiting.
				Return 100


			End Try

		End SyncLock


	End Function

	Private Sub updateRequestCount()

		Dim requestCountThread As New Thread(AddressOf updateRequestCountThread)
		requestCountThread.IsBackground = True

		' Runs before currentRequestCount is reset, so it describes the finished second. Example:
		' a count of 24 with 1 pending gives 23, which adds 3 to the excess.
		lastSecReqCount = currentRequestCount - respCounter.pendingReq

		'update excess counter
		If lastSecReqCount > 20 Then
			lastSecExcessCount += lastSecReqCount - 20
			logExcessRequestTimes()
		End If

        ' Started only after both values are computed, so the display thread reads the updated
        ' figures.
        requestCountThread.Start()

	End Sub

	Private Delegate Sub updateReqCountDisplay(ByVal count As Integer, ByVal excessCount As Integer)
	Private Sub updateRequestCountThread()

		Try
			Dim z As New updateReqCountDisplay(AddressOf MainForm.updateRequestDisplay)
			' Invoke marshals the call onto the form's thread, and any failure is swallowed.
			MainForm.Invoke(z, lastSecReqCount, lastSecExcessCount)
		Catch ex As Exception
		End Try


	End Sub

	Public Sub logRequestTime(reqType As requestType, throttleLimit As Integer)

		Try

			Select Case reqType
				Case requestType.getBet
					counts(0) += 1
				Case requestType.getCurrentBets
					counts(1) += 1
				Case requestType.getMarketAvailableDepth
					counts(2) += 1
				Case requestType.getMarketPricesCompressed
					counts(3) += 1
				Case requestType.getMarketTradedVolume
					counts(4) += 1
				Case requestType.getMUBets
					counts(5) += 1
			End Select

			' Each entry holds the time with milliseconds, the six cumulative counts, pending
			' responses, the throttle setting and the limit.
			reqHistory.Add(Format(Now(), "HH:mm:ss") & ":" & Format(Now().Millisecond, "000") &
						   "," & counts(0) & "," & counts(1) & "," & counts(2) & "," & counts(3) & "," & counts(4) & "," & counts(5) &
						   ": Pending responses:" & respCounter.pendingReq & ", Throttling enabled:" & My.Settings.throttleRequests.ToString & ", throttle limit:" & throttleLimit)

			'do this to prevent build up of memory if its a while last excess message
			If reqHistory.Count > 100 Then reqHistory.RemoveAt(0)
		Catch

		End Try

	End Sub

	Private Sub logExcessRequestTimes()

		Try
			' Writes at most 10 dumps per instance, always through file number 1.
			If excessLogCount < 10 Then
				FileOpen(1, logPath & "\request_times.txt", OpenMode.Append, OpenAccess.Write)
				PrintLine(1, "***Excess requests, previous 100 requests listed below***")
				For i = 0 To reqHistory.Count - 1
					PrintLine(1, reqHistory(i))
				Next
				FileClose(1)
				excessLogCount += 1
			End If

		Catch ex As Exception
		End Try

	End Sub

	Public Sub New(mainThrottle_ As Boolean, marketId_ As String, syncObject_ As Object)

		mainThrottle = mainThrottle_
		marketId = marketId_
		syncObject = syncObject_

	End Sub

End Class
