' Keeps the late-bound Excel objects for one market tab and handles the exchange side of bet
' cancellation and tick-offset tracking. Three cancel paths share one pattern: by selection (in
' batches of 20), by whole market, and by single bet ref. Each logs results to
' Module1.transCounter, shows the outcome on the action label and calls refreshBets in Finally, so
' the sheet is redrawn whether the request worked or not. Tick-offset bookkeeping lives in
' tickOffsetBetRefs and is read against betsData. Every access to tickOffsetBetRefs is done under
' SyncLock on that collection.
Imports System.Threading
Imports System.IO
Imports Betting_Assistant.BetfairAPI

Partial Public Class Excel
    Private xl_ As Object
    Public xlWS_ As Object
    Public myBetsWS As Object
    Public xlWSCount As Integer
    Public quickPickWS As Object
    Public xlWB As Object, xlWBs As Object
    Public xlWBTemp As Object, xlWSTemp As Object, xlWSTemp1 As Object
    Public currentWBName As String, currentWSName As String, currentExcelCell As String
    Public xlWStb As Object
    Private xlResultsWS As Object
    Private tb_ As betfairTabPage
    Public excelThread1 As System.Threading.Thread
    Public totalMatched As Decimal

    Private Const maxNrBets = 199

    Private numberRunners As Integer
    Private betRefUpdateFailed As Boolean

    Private pb As PlaceBets


    Private currentMarketId As String, prevMarketId As String
    Private updateAfterMarketChanged As Boolean

    Public logRefs As New SortedList

    Private logBetOutcomeFailed As Boolean

    Private myBetsPrevRowCount As Integer
    Private myBetsPrevMarketId As String

    Private lastExcelLogTime As Date
    Private processTime As Integer

    ''' <summary>
    ''' Maps a parent bet ref (the key) to a semicolon-terminated string of offset refs, each ending
    ''' in a marker letter P, F or S, e.g. "111F;222P;". Entries are only ever replaced by Remove
    ''' then Add, because Collection.Add throws on a duplicate key.
    ''' </summary>
    Private tickOffsetBetRefs As New Collection

    Public Shared Event betCancelled As betCancelledEventHandler
    Public Shared Event updateBetBegin As updateBetBeginEventHandler
    Public Shared Event updateBetEnd As updateBetEndEventHandler

    Dim stopWatch As New Stopwatch
    Dim bf As BetfairAPI = New BetfairAPI(True)

    Dim exchAPI As New exchAPI

    Private shouldChangeQuickPickWS As Boolean = True

    Private pricesData As New ArrayList
    ''' <summary>
    ''' Bets keyed by string, with MUBet values. isOffsetBetFullyMatched looks up keys made of a bet
    ''' ref plus "F" or "U", and the cancel methods enumerate it to find the bets to cancel.
    ''' </summary>
    Private betsData As New Hashtable


    Private closingIdxs As New Hashtable

    Public firstRefreshAfterLinked As Boolean = True
    Public lastRefreshedMarketId As String

    Public lastExcelUpdateTime As Date

    Private lastBetParams As ExcelBetParams

    Private closedMarketRefreshed As Boolean
    Public myBetsUpdateReqCount As Integer

    ''' <summary>
    ''' Setting this property removes and then re-adds the contentChanged handler, so assigning the
    ''' same tab again does not subscribe twice. Any exception, such as one from a tab with no
    ''' quickPickList, is swallowed and leaves tb_ already set.
    ''' </summary>
    Public Property tb() As betfairTabPage
        Get
            Return tb_
        End Get
        Set(ByVal value As betfairTabPage)
            tb_ = value
            Try
                RemoveHandler tb_.quickPickList.contentChanged, AddressOf quickPickListChanged
                AddHandler tb_.quickPickList.contentChanged, AddressOf quickPickListChanged
            Catch ex As Exception
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Only raises a flag; the quick-pick worksheet is rebuilt later by whichever code reads
    ''' shouldChangeQuickPickWS.
    ''' </summary>
    Private Sub quickPickListChanged()
        shouldChangeQuickPickWS = True
    End Sub

    Public Property xl() As Object
        Get
            Return xl_
        End Get
        Set(ByVal value As Object)
            xl_ = value
        End Set
    End Property

    Public Property xlWS() As Object
        Get
            Return xlWS_
        End Get
        Set(ByVal value As Object)
            xlWS_ = value
        End Set
    End Property


    ''' <summary>
    ''' Appends a timestamped line to a per-market text file named after tb.currentMarketId. It uses
    ''' the fixed VB file number 1, so two calls must not overlap. Milliseconds are not zero-padded:
    ''' 5 ms after 12:00:01 prints "12:00:01.5". Any I/O error is silently dropped.
    ''' </summary>
    Private Sub logDiag(ByVal t As String)
        Try
            If Not File.Exists("\temp\Betting Assistant Logs\" & tb.currentMarketId & ".txt") Then
                FileOpen(1, "\temp\Betting Assistant Logs\" & tb.currentMarketId & ".txt", OpenMode.Output, OpenAccess.Write)
                FileClose(1)
            End If
            FileOpen(1, "\temp\Betting Assistant Logs\" & tb.currentMarketId & ".txt", OpenMode.Append, OpenAccess.Write)
            PrintLine(1, Format(Now, "HH:mm:ss.") & Now.Millisecond & ": " & t)
            FileClose(1)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Excel's numeric value for manual calculation mode, written as a literal because the workbook
    ''' objects are late-bound As Object and have no typed enums.
    ''' </summary>
    Private Const xlCalculationManual = -4135
    Public threadsWaiting As Integer
    Public threadsWaitingTriggersOnly As Integer
    Private excelWSEventsRegistered As Boolean

    ''' <summary>
    ''' These tables and the lock object are Shared, so every Excel instance in the process sees the
    ''' same contents.
    ''' </summary>
    Shared workBooksEventsRegistered As New Hashtable
    Shared allLinkedWorkBooks As New Hashtable
    Shared registerSync As New Object

    ''' <summary>
    ''' Records that offsetRef was placed against ref. A ref with no "S" gets "P;" (partial) or "F;"
    ''' appended. The special offsetRef "F" appends nothing and instead turns a trailing "P;" into
    ''' "F;", e.g. "111P;" becomes "111F;". A ref containing "S" loses its last character and gets
    ''' offsetRef plus "S;".
    ''' </summary>
    Public Sub addTickOffsetBetRef(ByVal ref As String, ByVal offsetRef As String, ByVal selecName As String,
                                   partialOffsetBet As Boolean)
        SyncLock (tickOffsetBetRefs)
            logDiagnostic(tb, "Excel tick offset matched column status updated. ref:" & ref & ", offsetRef:" & offsetRef & ", partialOffsetBet:" & partialOffsetBet.ToString, Nothing)
            Dim currentValue As Object = ""
            ' Plain refs take this branch. A ref such as "123S" goes to the Else branch, where the
            ' trailing letter is dropped so both forms share one key.
            If InStr(ref, "S") = 0 Then
                If tickOffsetBetRefs.Contains(ref) Then
                    currentValue = tickOffsetBetRefs(ref)
                    tickOffsetBetRefs.Remove(ref)
                End If
                If offsetRef <> "F" Then
                    If partialOffsetBet Then
                        currentValue = currentValue & CStr(offsetRef) & "P;"
                    Else
                        currentValue = currentValue & CStr(offsetRef) & "F;"
                    End If

                    'UKAUS

                ElseIf Mid(currentValue, Len(currentValue) - 1, 2) = "P;" Then
                    currentValue = Mid(currentValue, 1, Len(currentValue) - 2) & "F;"
                End If
                ' Re-added even when nothing was appended, because the old entry was removed
                ' above.
                tickOffsetBetRefs.Add(currentValue, ref, Nothing, Nothing)
                ' The marker value "F" is not a real bet, so it is never registered with
                ' addLogRef.
                If offsetRef <> "F" Then
                    addLogRef(offsetRef, tb.currentMarketId, tb.ausMarket, selecName)
                End If
            Else
                ref = Mid(ref, 1, Len(ref) - 1)
                If tickOffsetBetRefs.Contains(ref) Then
                    currentValue = tickOffsetBetRefs(ref)
                    tickOffsetBetRefs.Remove(ref)
                End If
                currentValue = currentValue & CStr(offsetRef) & "S;" 'UKAUS
                tickOffsetBetRefs.Add(currentValue, ref, Nothing, Nothing)
                addLogRef(offsetRef, tb.currentMarketId, tb.ausMarket, selecName)
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Decides whether every tracked offset bet of a parent is fully matched. Each offset counts as
    ''' fully matched only when betsData has "&lt;id&gt;F" and no "&lt;id&gt;U". The result is False
    ''' for an unknown ref or for a list that holds only P entries.
    ''' </summary>
    Private Function isOffsetBetFullyMatched(ByVal ref As String) As Boolean
        Dim refVal As String
        SyncLock (tickOffsetBetRefs)
            ' Strips P and N from the incoming ref so that decorated refs find the same key that
            ' addTickOffsetBetRef stored.
            ref = Replace(Replace(ref, "P", ""), "N", "")
            If tickOffsetBetRefs.Contains(ref) Then
                Dim bets As Object
                bets = tickOffsetBetRefs(ref)
                Dim parts() As String = Nothing
                Dim i As Integer
                Dim fullyMatched = True
                ' Without any S entry, every part is checked. Because the stored string ends with
                ' ";", Split leaves an empty last element, which is why the loop stops at Length -
                ' 2.
                If InStr(bets, "F") <> 0 And InStr(bets, "S") = 0 Then
                    parts = Split(bets, ";")
                    For i = 0 To parts.Length - 2
                        ' Example: part "222P" becomes "222F" for the lookup.
                        refVal = Replace(Replace(parts(i), "P", ""), "F", "") & "F"
                        If betsData.ContainsKey(refVal) Then
                            refVal = Replace(refVal, "F", "U")
                            If betsData.ContainsKey(refVal) Then
                                fullyMatched = False
                            End If
                        Else
                            fullyMatched = False
                        End If
                    Next
                    Return fullyMatched
                ElseIf InStr(bets, "S") <> 0 Then
                    parts = Split(bets, ";")
                    For i = 0 To parts.Length - 2
                        If InStr(parts(i), "S") <> 0 Then
                            refVal = Mid(parts(i), 1, Len(parts(i)) - 1) & "F"
                            If betsData.ContainsKey(refVal) Then
                                refVal = Replace(refVal, "F", "U")
                                If betsData.ContainsKey(refVal) Then
                                    fullyMatched = False
                                End If
                            Else
                                fullyMatched = False
                            End If
                        End If
                    Next
                Else
                    Return False
                End If
                Return fullyMatched
            Else
                Return False
            End If
        End SyncLock
    End Function

    ''' <summary>
    ''' Returns the stored offset list without its final semicolon, e.g. "111F;222P;" comes back as
    ''' "111F;222P". Returns "" when ref is not tracked. The key is used as given, unlike
    ''' isOffsetBetFullyMatched, which strips letters first.
    ''' </summary>
    Private Function getTickOffsetBets(ByVal ref As String) As String
        SyncLock (tickOffsetBetRefs)
        If tickOffsetBetRefs.Contains(ref) Then
            Dim bets As String
            bets = tickOffsetBetRefs(ref)
            If Right(bets, 1) = ";" Then bets = Left(bets, Len(bets) - 1)
            Return bets
        Else
            Return ""
        End If
        End SyncLock
    End Function

    ''' <summary>
    ''' Cancels unmatched bets on one selection by name. betType "" means all bets, "B" back only,
    ''' "L" lay only, and "EXIP" every bet whose persistence is not IP. Matched bets are not sent to
    ''' the exchange; they only raise betCancelled when cancelAutoBet is set. The return value is
    ''' True only if no batch came back with a non-zero errorCode.
    ''' </summary>
    Private Function cancelBetBySelection(selection As String, Optional betType As String = "", Optional cancelAutoBet As Boolean = True) As Boolean
        Dim allBetsMatched As Boolean
        Dim selectionId As String = ""
        Dim handicap As Double
        Dim advancedBetFilter As Boolean
        Try
            Dim i As Integer
            Dim cancelResp As CancelBetsResp
            Dim cancelBetReqs(0) As CancelBets
            Dim cancelBetRes(0) As CancelBets
            Dim selecName As String = ""
            ' Starts at -1 so the first bet fills the slot that already exists at index 0. If no
            ' bet qualifies, that slot stays Nothing, which the check further down uses to mean
            ' there is nothing to cancel.
            Dim betCnt = -1
            Dim j As Integer
            Dim loopCnt As Integer
            Dim b As Integer

            If betsData.Count <> 0 Then
                Try
                    For Each entry As DictionaryEntry In betsData
                        Dim bet As MUBet = entry.Value
                        If betType = "" Then
                            advancedBetFilter = True
                        Else
                            If betType = "B" Then advancedBetFilter = (bet.betType = BetTypeEnum.B)
                            If betType = "L" Then advancedBetFilter = (bet.betType = BetTypeEnum.L)
                            If betType = "EXIP" Then advancedBetFilter = (Not bet.betPersistenceType = BetPersistenceTypeEnum.IP)
                        End If
                        If bet.selectionName = selection And bet.betStatus = BetStatusEnum.U And advancedBetFilter Then
                            selecName = bet.selectionName
                            Dim betPrice As String = CStr(bet.price)
                            Dim betSize As Decimal = CDec(bet.size)
                            betCnt += 1
                            ReDim Preserve cancelBetReqs(betCnt)
                            cancelBetReqs(betCnt) = New CancelBets
                            cancelBetReqs(betCnt).betId = bet.betId
                            selectionId = bet.selectionId
                            handicap = bet.handicap
                            If cancelAutoBet Then RaiseEvent betCancelled(bet.betId)
                        ElseIf bet.selectionName = selection And bet.betStatus = BetStatusEnum.M And advancedBetFilter Then
                            'hold position open for matching bet
                            If cancelAutoBet Then RaiseEvent betCancelled(bet.betId)
                        End If
                    Next
                Catch ex As Exception
                    logDiagnostic(tb, ex.ToString, Nothing)
                End Try
            End If

            ' Works out the number of batches of at most 20 by rounding up. Example: 45 requests
            ' give Int(2.25) = 2, and the remainder of 5 adds one more, so 3 batches.
            loopCnt = Int(cancelBetReqs.Length / 20)

            If cancelBetReqs.Length Mod 20 <> 0 Then loopCnt += 1
            b = 0
            allBetsMatched = True
            If Not IsNothing(cancelBetReqs(0)) Then


                For j = 1 To loopCnt
                    For i = 0 To 19
                        ' ReDim Preserve resizes the batch array to exactly i+1 each time, so a
                        ' short final batch (5 of 45) sends only its own 5 bets and none left over
                        ' from the previous batch.
                        ReDim Preserve cancelBetRes(i)
                        cancelBetRes(i) = cancelBetReqs(b)
                        b += 1
                        If b > cancelBetReqs.Length - 1 Then
                            Exit For
                        End If
                    Next

                    cancelResp = bf.cancelBets(cancelBetRes, tb.currentMarketId, False, 0, tb.ausMarket, 30000)
                    ' When the response has no per-bet results, every bet in the batch is logged
                    ' with the overall error code instead.
                    If Not IsNothing(cancelResp.betResults) Then
                        For Each res As CancelBetsResult In cancelResp.betResults
                            SyncLock (Module1.transCounter)
                                Module1.transCounter.addTransLog(0, Now, res.betId.ToString, "Cancel bet (Excel CANCEL-ALL trigger)", res.resultCode.ToString, bf.responseTime)
                            End SyncLock
                        Next
                    Else
                        For Each rw As CancelBets In cancelBetRes
                            SyncLock (Module1.transCounter)
                                Module1.transCounter.addTransLog(0, Now, rw.betId.ToString, "Cancel bet (Excel CANCEL-ALL trigger)", cancelResp.errorCode.ToString, bf.responseTime)
                            End SyncLock
                        Next
                    End If
                    ' A single failing batch marks the whole call as failed, but the remaining
                    ' batches are still sent.
                    Select Case cancelResp.errorCode
                        Case 0
                            updateActionLabel("Last action: Cancelled all bets for selection:" & selecName & " (response time: " & bf.responseTime & " ms)", Color.White)
                        Case Else
                            If Not IsNothing(cancelResp.betResults) Then
                                updateActionLabel("Bet not cancelled: " & cancelResp.betResults(0).resultCode.ToString, Color.Red)
                            Else
                                updateActionLabel("Bet not cancelled: " & cancelResp.errorCode.ToString, Color.Red)
                            End If

                            allBetsMatched = False
                    End Select

                Next
            Else
                logDiagnostic(Nothing, "EXCEL CANCEL-ALL. No bets to cancel for selection:" & selection & ", bet type:" & betType, Nothing)
            End If
        Catch ex As Exception
            allBetsMatched = False
            logDiagnostic(tb, "Excel cancelBetBySelection errror: " & ex.ToString, Nothing)
        Finally
            cancelBetBySelection = allBetsMatched
            ' When orders are streamed, after a successful call it waits until the stream shows no
            ' unmatched bets. It uses the selectionId and handicap of the last bet collected, so
            ' that refreshBets sees the cancellations.
            If My.Settings.streamOrders And allBetsMatched And selectionId <> "" Then
                exchAPI.bfOrderStream.waitForNoUnmatched(tb.currentMarketId, selectionId, handicap, "", betType)
            End If
            refreshBets()
        End Try

    End Function

    ''' <summary>
    ''' Despite the name, returns the market lookup's error code as a string. A market found but
    ''' CLOSED is reported as INVALID_MARKET. An exception returns "API_ERROR".
    ''' </summary>
    Private Function marketIdExists(goMarketId As String) As String
        Dim marketId As String
        Dim marketResp As GetMarketResp = Nothing
        Try
            marketResp = exchAPI.getMarket(goMarketId, False, "en", 30000)

            If Not IsNothing(marketResp.market) Then
                If marketResp.market.marketStatus = MarketStatusEnum.CLOSED Then marketResp.errorCode = GetMarketErrorEnum.INVALID_MARKET
            End If
            marketId = marketResp.errorCode.ToString
        Catch ex As Exception
            marketId = "API_ERROR"

        End Try
        Return marketId
    End Function

    ''' <summary>
    ''' Raises betCancelled for every bet with status 0 when cancelAutoBet is set, then cancels the
    ''' whole market in one request. It uses the class field currentMarketId rather than
    ''' tb.currentMarketId. Returns True only on an OK error code; an exception returns False.
    ''' </summary>
    Private Function cancelAllMarketBets(cancelAutoBet As Boolean) As Boolean
        Try
            Dim bet As MUBet
            For Each entry As DictionaryEntry In betsData
                bet = entry.Value
                If bet.betStatus = 0 Then
                    If cancelAutoBet Then RaiseEvent betCancelled(bet.betId)
                End If
            Next
            Return bf.cancelBetsByMarket(currentMarketId, False, 0, tb.ausMarket, tb, 30000).errorCode = CancelBetsByMarketErrorEnum.OK
        Catch ex As Exception
            cancelAllMarketBets = False
        End Try
    End Function

    ''' <summary>
    ''' Cancels one bet, using Val(ref) as the bet id, so only the leading digits of ref count. When
    ''' cancelAutoBet is set, betCancelled is raised before the request is sent.
    ''' </summary>
    Private Function cancelBetByRef(ref As String, originalStake As Decimal, cancelAutoBet As Boolean) As Boolean
        Dim cancelBetReqs(0) As CancelBets
        Dim cancelResp As CancelBetsResp
        cancelBetReqs(0) = New CancelBets

        cancelBetReqs(0).betId = Val(ref)
        If cancelAutoBet Then RaiseEvent betCancelled(Val(ref))
        Try
            cancelResp = bf.cancelBets(cancelBetReqs, tb.currentMarketId, False, 0, tb.ausMarket, 30000)
            ' Without per-bet results there is nothing to index, so the failure is logged with the
            ' overall error code and the method returns early. Finally still runs refreshBets.
            If IsNothing(cancelResp.betResults) Then
                updateActionLabel("Bet not cancelled: " & cancelResp.errorCode.ToString, Color.Red)
                SyncLock (Module1.transCounter)
                    Module1.transCounter.addTransLog(0, Now, ref, "Cancel bet (Excel CANCEL trigger)", cancelResp.errorCode.ToString, bf.responseTime)
                End SyncLock
                Return False
            Else
                updateActionLabel("Last action: Cancelled bet ref:" & ref & ", result:" & cancelResp.betResults(0).resultCode.ToString & " (response time: " & bf.responseTime & " ms)", Color.White)
            End If

            SyncLock (Module1.transCounter)
                Module1.transCounter.addTransLog(0, Now, cancelBetReqs(0).betId.ToString, "Cancel bet (Excel CANCEL trigger)", cancelResp.betResults(0).resultCode.ToString, bf.responseTime)
            End SyncLock
            If cancelResp.errorCode = CancelBetsErrorEnum.OK And cancelResp.betResults(0).success Then
                ' When removeBet returns True, the event is raised unless the bet was already
                ' taken or lapsed. Otherwise it is raised only if the whole original stake was
                ' cancelled. Example: a stake of 10 with 4 cancelled raises nothing in the second
                ' case. Both cases apply only when cancelAutoBet is False, since the event was
                ' raised earlier otherwise.
                If ExcelPersistBet.removeBet(ref, cancelResp.betResults(0).sizeCancelled) Then
                    If Not cancelResp.betResults(0).resultCode = CancelBetsResultEnum.TAKEN_OR_LAPSED And Not cancelAutoBet Then
                        RaiseEvent betCancelled(Val(ref))
                    End If
                ElseIf Not cancelAutoBet And cancelResp.betResults(0).sizeCancelled = CDbl(originalStake) Then
                    RaiseEvent betCancelled(Val(ref))
                End If
                If My.Settings.streamOrders Then exchAPI.bfOrderStream.waitForNoUnmatched(tb.currentMarketId, "", 0, ref, "")
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            ' Network or parsing exceptions land here; the method reports False and still
            ' refreshes the bets in Finally.
            updateActionLabel("Bet ref:" & ref & " not cancelled. Request failed.", Color.Red)
            Return False
        Finally
            refreshBets()
        End Try
    End Function
End Class
