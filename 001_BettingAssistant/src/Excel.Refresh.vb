' Builds an in-memory snapshot of the current market's runner prices and the user's current bets,
' hands it to a background Excel update thread, and writes bet references back into the worksheet
' after bets are placed. requestRefresh starts a thread that runs startRefresh, which throttles
' waiting refreshes with interlocked counters, calls getData under tb.excelSync to fill pricesData
' and betsData, and then starts ExcelUpdateThread. Prices and bets are matched on selection id and
' handicap joined by an underscore, and betsData keys are a bet id plus "U" or "F". Calls that
' touch the form go through MainForm.Invoke so they run on the UI thread.
Imports System.Runtime.InteropServices
Imports System.Threading

Partial Public Class Excel

    ''' <summary>
    ''' Rebuilds pricesData (one entry per runner, in runner order) and betsData (current bets keyed
    ''' by bet id and status) from the price and bet refresh objects, holding each object's lock
    ''' only while reading from it.
    ''' </summary>
    Private Sub getData()
        Dim exHap As Boolean

        ' Any exception, such as a duplicate key in a Hashtable Add, throws away the partial pass
        ' and runs the whole rebuild again after a 10 ms pause, so the loop ends only on a pass
        ' with no exceptions.
        Do
            exHap = False
            Try
                ' Maps each "selectionId_handicap" key to the display name, so that bets read
                ' later under the bets lock can be named without going back into the runner
                ' tables.
                Dim handicapSelections As New Hashtable
                Dim i As Integer
                Dim id As String
                Dim tempPrices As SelectionPrices
                Dim tempTable As Hashtable
                SyncLock tb.refreshPricesObj.marketPricesDecomp.runnerTableSync
                    If Not IsNothing(tb.BetsData) Then
                        ' The cross-matched table is used only when the user setting and the
                        ' market flag are both on; otherwise the plain runner table is read.
                        If My.Settings.crossMatching And tb.isCrossMatched Then
                            tempTable = tb.refreshPricesObj.marketPricesDecomp.runnerVTable
                        Else
                            tempTable = tb.refreshPricesObj.marketPricesDecomp.runnerTable
                        End If
                        ' Both collections are cleared inside the runner lock before refilling.
                        ' When tb.BetsData is Nothing only pricesData is cleared, and
                        ' handicapSelections stays empty, so the bets section below is skipped and
                        ' betsData keeps its earlier contents.
                        pricesData.Clear()
                        betsData.Clear()
                        For i = 0 To tb.marketDetails.runners.Length - 1
                            ' Example: selection 4711 with handicap 0 gives key "4711_0". A
                            ' nonzero handicap such as -1.5 also gives the name "Runner -1.5".
                            id = tb.marketDetails.runners(i).selectionId.ToString & "_" & tb.marketDetails.runners(i).handicap.ToString
                            If tb.marketDetails.runners(i).handicap = 0 Then
                                handicapSelections.Add(id, tb.marketDetails.runners(i).name)
                            Else
                                handicapSelections.Add(id, tb.marketDetails.runners(i).name & " " & tb.marketDetails.runners(i).handicap.ToString)
                            End If
                            ' A runner with no entry in the price table still gets a row. It has
                            ' three zero price levels on each side, and its name ends in "(NR)",
                            ' so rows stay in step with marketDetails.runners.
                            If tempTable.ContainsKey(id) Then
                                tempPrices = tempTable(id)
                                If tb.marketDetails.runners(i).handicap = 0 Then
                                    tempPrices.selectionName = tb.marketDetails.runners(i).name
                                Else
                                    tempPrices.selectionName = tb.marketDetails.runners(i).name & " " & tb.marketDetails.runners(i).handicap.ToString
                                End If
                            Else
                                tempPrices = New SelectionPrices
                                For j = 0 To 2
                                    tempPrices.backOdds.Add(CDec(0))
                                    tempPrices.backAmounts.Add(CDec(0))
                                    tempPrices.layOdds.Add(CDec(0))
                                    tempPrices.layAmounts.Add(CDec(0))
                                Next
                                If tb.marketDetails.runners(i).handicap = 0 Then
                                    tempPrices.selectionName = tb.marketDetails.runners(i).name & " (NR)"
                                Else
                                    tempPrices.selectionName = tb.marketDetails.runners(i).name & " " & tb.marketDetails.runners(i).handicap.ToString & " (NR)"
                                End If
                            End If

                            ' raceCardNo is set only when metaData exists. It is the cloth number
                            ' when present and an empty string otherwise.
                            If Not IsNothing(tb.marketDetails.runners(i).metaData) Then
                                If tb.marketDetails.runners(i).metaData.ContainsKey("CLOTH_NUMBER_ALPHA") Then
                                    tempPrices.raceCardNo = tb.marketDetails.runners(i).metaData("CLOTH_NUMBER_ALPHA")
                                Else
                                    tempPrices.raceCardNo = ""
                                End If
                            End If

                            pricesData.Add(tempPrices)
                        Next
                    Else
                        pricesData.Clear()
                    End If
                End SyncLock

                ' Bets are read only when at least one runner was processed above, because the
                ' names come from handicapSelections.
                If handicapSelections.Count > 0 Then
                    Dim searchId As String
                    Dim tempBet2 As MUBet
                    SyncLock tb.refreshBetsObj.betsSync
                        If Not IsNothing(tb.refreshBetsObj.currentBets) Then
                            For Each bet In tb.refreshBetsObj.currentBets
                                ' Each bet is copied field by field into a new MUBet, so betsData
                                ' keeps its own objects that carry a selectionName, separate from
                                ' the list the bet refresh object keeps replacing.
                                tempBet2 = New MUBet
                                tempBet2.betCategoryType = bet.betCategoryType
                                tempBet2.betId = bet.betId
                                tempBet2.betPersistenceType = bet.betPersistenceType
                                tempBet2.betStatus = bet.betStatus
                                tempBet2.betType = bet.betType
                                tempBet2.bspLiability = bet.bspLiability
                                tempBet2.handicap = bet.handicap
                                tempBet2.isInPlay = bet.isInPlay
                                tempBet2.marketId = bet.marketId
                                tempBet2.matchedDate = bet.matchedDate
                                tempBet2.orderSeq = bet.orderSeq
                                tempBet2.placedDate = bet.placedDate
                                tempBet2.price = bet.price
                                tempBet2.selectionId = bet.selectionId
                                tempBet2.size = bet.size
                                tempBet2.transactionId = bet.transactionId

                                id = bet.selectionId.ToString & "_" & bet.handicap.ToString
                                ' Hashtable returns Nothing for a missing key, so a bet on a
                                ' runner not in marketDetails gets a Nothing selectionName instead
                                ' of an exception.
                                tempBet2.selectionName = handicapSelections(id)
                                ' Unmatched bets are stored under id & "U" and matched bets under
                                ' id & "F". getAverageOddsMatched looks up the "F" form. Bets with
                                ' any other status are left out.
                                Select Case bet.betStatus
                                    Case BetStatusEnum.U
                                        searchId = bet.betId.ToString & "U"
                                        betsData.Add(searchId, tempBet2)
                                    Case BetStatusEnum.M
                                        searchId = bet.betId.ToString & "F"
                                        betsData.Add(searchId, tempBet2)
                                End Select
                            Next
                        End If
                    End SyncLock
                End If
            Catch ex As Exception
                exHap = True
                Thread.Sleep(10)
                logDiagnostic(Nothing, ex.ToString, Nothing)
            End Try
        Loop While exHap
    End Sub

    ''' <summary>
    ''' Returns at once. The refresh runs on a background thread, and any failure to start that
    ''' thread is ignored.
    ''' </summary>
    Public Sub requestRefresh(Optional triggersOnly As Boolean = False)
        Try
            Dim myThread As New Thread(New ParameterizedThreadStart(AddressOf startRefresh))
            myThread.IsBackground = True
            myThread.Start(triggersOnly)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on its own thread. It takes one of the limited waiting slots, rebuilds the data and
    ''' launches the Excel writer.
    ''' </summary>
    Private Sub startRefresh(triggersOnly As Boolean)
        Try
            If Not triggersOnly Then
                ' At most two full refreshes may be waiting or running at once. Example: with two
                ' already counted, a third call raises the count to 3, puts it back to 2 and
                ' exits. Triggers-only requests have a separate limit of one.
                If Interlocked.Increment(threadsWaiting) > 2 Then
                    Interlocked.Decrement(threadsWaiting)
                    Exit Sub
                End If
            Else
                If Interlocked.Increment(threadsWaitingTriggersOnly) > 1 Then
                    Interlocked.Decrement(threadsWaitingTriggersOnly)
                    Exit Sub
                End If
            End If

            ' tb.excelSync holds up the next refresh until this one has rebuilt its data and
            ' started its update thread.
            SyncLock tb.excelSync
                getData()

                Dim myThread As New Thread(New ParameterizedThreadStart(AddressOf ExcelUpdateThread))
                myThread.IsBackground = True
                ' currentMarketId is set before the update thread starts, so that thread sees the
                ' market these data were built for.
                currentMarketId = tb.lastMarketIdRefreshed
                myThread.Start(triggersOnly)
            End SyncLock
        Catch ex As Exception
            ' After a failure both waiting counters are forced back to 0, so later requests are
            ' not turned away by slots that were never given back.
            threadsWaiting = 0
            threadsWaitingTriggersOnly = 0
            logDiagnostic(tb, ex.ToString, Nothing)
            tb.excelActivityLogAdd("Excel not updated. Check BA_Diagnostic.txt log.")
            tb.excelUpdateStatus = 8
        End Try
    End Sub

    ''' <summary>
    ''' For each placed leg (index 1 upward), records the highest bet id already in betsData for
    ''' that leg's selection and handicap. logLatestRefs later treats only ids above this value as
    ''' new.
    ''' </summary>
    Private Sub getLatestBetRefs(betParams As ExcelBetParams)
        Try
            For i As Integer = 1 To betParams.Market.Length - 1
                Dim latestBetRef As String = ""
                Dim thisBet As MUBet
                If betsData.Count <> 0 Then
                    For Each kv As DictionaryEntry In betsData
                        thisBet = kv.Value
                        ' Ids are compared as strings, so the order is numeric only when the ids
                        ' have the same number of digits. An empty latestBetRef is below any id,
                        ' so the first match always replaces it.
                        If thisBet.selectionId.ToString = betParams.selec(i) And _
                                thisBet.handicap.ToString = betParams.subMarket(i) _
                                    AndAlso thisBet.betId.ToString > latestBetRef Then
                            latestBetRef = thisBet.betId.ToString
                        End If
                    Next
                End If
                ' A leg with no bets on its selection gets an empty string, and later comparisons
                ' then accept any bet id. Any exception is ignored and leaves the remaining legs
                ' as they were.
                betParams.latestBetRefs(i) = latestBetRef
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Changes the refresh rate only when it differs from the current one. The change is logged,
    ''' then tb.setRefreshRate is run on the UI thread.
    ''' </summary>
    Private Sub setRefreshRate(rate As Decimal)
        Try
            If rate <> tb.currentRefreshRate Then
                tb.excelActivityLogAdd("Refresh rate changed by Excel trigger from " & tb.currentRefreshRate.ToString & " to " & rate.ToString & " (" & tb.currentMarket & ")")

                Dim d As setRefreshRateDeleg = AddressOf tb.setRefreshRate
                Dim args(0) As Object
                args(0) = rate

                ' MainForm.Invoke blocks until the UI thread finishes the call. The begin and end
                ' log lines bracket it, so a stalled call shows a begin with no end.
                tb.excelActivityLogAdd("setRefreshRate invokeBegin")
                MainForm.Invoke(d, args)
                tb.excelActivityLogAdd("setRefreshRate invokeEnd")
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' ab is late bound: whatever object is passed must have a Value member, which is set to the
    ''' bet reference before the object is queued.
    ''' </summary>
    Public Sub addAutoBet(ab As Object, ref As String)
        Try
            ab.Value = ref
            ' tb.AutoBets is locked on itself while adding, so other code that locks the same list
            ' sees each addition whole.
            SyncLock tb.AutoBets
                tb.AutoBets.Add(ab)
            End SyncLock
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Sets the status label text and colour on the UI thread through MainForm.Invoke. Failures are
    ''' ignored.
    ''' </summary>
    Private Sub updateActionLabel(msg As String, foreCol As Color)
        Try
            Dim d As updateActionLabelDeleg = AddressOf tb.updateActionLabel
            Dim args(1) As Object
            args(0) = msg
            args(1) = foreCol

            tb.excelActivityLogAdd("updateActionLabel invokeBegin")
            MainForm.Invoke(d, args)
            tb.excelActivityLogAdd("updateActionLabel invokeEnd")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Linear search of the market profit and loss list. Returns ifWin for the first entry whose
    ''' selection id and handicap text match, and 0 when none does.
    ''' </summary>
    Private Function getPLBySelecId(selecId As String, subMarket As String) As Decimal
        For i As Integer = 0 To tb.refreshBetsObj.marketProfitAndLoss.Length - 1
            If tb.refreshBetsObj.marketProfitAndLoss(i).selectionId.ToString = selecId And _
                    tb.refreshBetsObj.marketProfitAndLoss(i).handicap.ToString = subMarket Then
                Return tb.refreshBetsObj.marketProfitAndLoss(i).ifWin
            End If
        Next
        Return 0
    End Function


    ''' <summary>
    ''' Writes the bet references returned by placement into the worksheet's ref block, along with
    ''' matched price and stake. It marks betRefUpdateFailed so the caller can fall back to
    ''' logLatestRefs.
    ''' </summary>
    Private Sub logLatestRefsImmediate(betParams As ExcelBetParams)
        Try
            Dim i As Integer
            Dim latestRefsFull As Boolean = True
            Dim pendingReduceSizeMatched As Boolean = False
            Dim retryErrorMsg As String = ""
            Dim currRow As Integer
            Dim currCol As Integer
            ' The runner block starts four rows below the anchor cell tb.excelCell. Selection
            ' names are in the anchor column and the four ref columns are 19 to 22 columns to its
            ' right. Example: anchor row 1, column 1, three runners gives names in rows 5 to 7,
            ' column 1, and refs in columns 20 to 23.
            excelRefToRowCol(tb.excelCell, currRow, currCol)
            Dim selecRange, refsRange As Object
            If numberRunners > 1 Then
                selecRange = getXLRange(rowColToExcelRef(currRow + 4, currCol), rowColToExcelRef(currRow + 4 + (numberRunners - 1), currCol), "Getting selection range", Nothing)
                refsRange = getXLRange(rowColToExcelRef(currRow + 4, currCol + 1 + 18), rowColToExcelRef(currRow + 4 + (numberRunners - 1), currCol + 1 + 21), "Getting bet ref range", Nothing)
            Else
                ' With a single runner both ranges cover numberRunners + 1 rows, so one runner
                ' reads two rows instead of one.
                selecRange = getXLRange(rowColToExcelRef(currRow + 4, currCol), rowColToExcelRef(currRow + 4 + numberRunners, currCol), "Getting selection range", Nothing)
                refsRange = getXLRange(rowColToExcelRef(currRow + 4, currCol + 1 + 18), rowColToExcelRef(currRow + 4 + numberRunners, currCol + 1 + 21), "Getting bet ref range", Nothing)
            End If
            Dim latestRefs(numberRunners, 4) As Object
            Dim selecValues(numberRunners, 1) As Object
            ' getCells returns a 1-based array and puts any error text in retryErrorMsg. An empty
            ' retryErrorMsg means the read worked.
            selecValues = getCells(selecRange, retryErrorMsg, "Log bet refs (reading selections)")
            If retryErrorMsg <> "" Then
                Throw New Exception("Log bet refs (error reading selections)")
            End If
            latestRefs = getCells(refsRange, retryErrorMsg, "Log bet refs (reading bet ref cells)")
            If retryErrorMsg <> "" Then
                Throw New Exception("Log bet refs (error reading bet ref cells)")
            End If

            Dim setCellsVal As String
            ' Only legs that got a nonzero reference or an error message are written. Any other
            ' leg clears latestRefsFull, which later sets betRefUpdateFailed.
            For i = 1 To betParams.Market.Length - 1
                If Val(betParams.newRefs(i)) <> 0 Or betParams.multiErrorMsg(i) <> "" Then
                    ' selecValues has one column, so its Length equals its row count and the loop
                    ' covers every runner row.
                    For j As Integer = 1 To selecValues.Length
                        If selecValues(j, 1) = betParams.selecName(i) Then
                            ' A row is written only while its ref cell still holds "PENDING" or
                            ' "PENDINGR". The search ends at the first row with a matching name
                            ' either way.
                            If IsNothing(latestRefs(j, 1)) OrElse (latestRefs(j, 1).ToString <> "PENDING" And latestRefs(j, 1).ToString <> "PENDINGR") Then
                                Exit For
                            Else
                                pendingReduceSizeMatched = latestRefs(j, 1).ToString = "PENDINGR"
                                If betParams.multiErrorMsg(i) = "" Then
                                    ' A "P" suffix marks a part match: matched stake above zero
                                    ' but below the trigger stake. Example: trigger 10 and matched
                                    ' 4 give "12345P", while matched 10 or matched 0 give plain
                                    ' "12345". A "PENDINGR" row adds "N" before the P, giving "N"
                                    ' or "NP".
                                    If betParams.matchedStakes(i) < getVal(betParams.trigStake(i)) And betParams.matchedStakes(i) <> 0 Then
                                        If Not pendingReduceSizeMatched Then
                                            latestRefs(j, 1) = betParams.newRefs(i) & "P"
                                        Else
                                            latestRefs(j, 1) = betParams.newRefs(i) & "NP"
                                        End If
                                    Else
                                        If Not pendingReduceSizeMatched Then
                                            latestRefs(j, 1) = betParams.newRefs(i)
                                        Else
                                            latestRefs(j, 1) = betParams.newRefs(i) & "N"
                                        End If
                                    End If
                                    latestRefs(j, 3) = betParams.matchedPrices(i)
                                    latestRefs(j, 4) = betParams.matchedStakes(i)
                                Else
                                    ' A placement error replaces the reference with the message
                                    ' and zeroes the price and stake columns.
                                    latestRefs(j, 1) = betParams.multiErrorMsg(i)
                                    latestRefs(j, 3) = 0
                                    latestRefs(j, 4) = 0
                                End If
                                Exit For
                            End If
                        End If
                    Next
                Else
                    latestRefsFull = False
                End If
            Next
            ' All four columns are written back in one call. A non-empty return from setCells
            ' means the write failed.
            setCellsVal = setCells(refsRange, latestRefs, "Logging bet ref(s) after bet placement")
            If Not latestRefsFull Or setCellsVal <> "" Then
                logDiagnostic(tb, "Could not log refs from bet placement results. Fetching list of latest bets to compare.", Nothing)
                betRefUpdateFailed = True
            End If
        Catch ex As Exception
            excelLog("Logging bet ref(s) after bet placement", ex.ToString)
            logDiagnostic(tb, "Error logging bet ref(s) after bet placement. " & ex.ToString, Nothing)
            betRefUpdateFailed = True
        End Try
    End Sub

    ''' <summary>
    ''' Fallback when immediate logging failed. It refreshes the bet list, finds for each leg a bet
    ''' newer than the ref recorded before placement, and writes that id or an error into the single
    ''' ref column.
    ''' </summary>
    Private Sub logLatestRefs(betParams As ExcelBetParams)
        Try
            updateActionLabel("Excel bet placement error. Attempted to log bets from latest list.", Color.Red)
            Dim i, j, k As Integer
            Dim retryErrorMsg As String = ""
            Dim matchedBets As New Hashtable
            Dim unmatchedBets As New Hashtable
            Dim currRow As Integer
            Dim currCol As Integer
            excelRefToRowCol(tb.excelCell, currRow, currCol)
            Dim selecRange, refsRange As Object
            If numberRunners > 1 Then
                selecRange = getXLRange(rowColToExcelRef(currRow + 4, currCol), rowColToExcelRef(currRow + 4 + (numberRunners - 1), currCol), "Getting selection range", Nothing)
                refsRange = getXLRange(rowColToExcelRef(currRow + 4, currCol + 1 + 18), rowColToExcelRef(currRow + 4 + (numberRunners - 1), currCol + 1 + 18), "Getting bet ref range", Nothing)
            Else
                selecRange = getXLRange(rowColToExcelRef(currRow + 4, currCol), rowColToExcelRef(currRow + 4 + numberRunners, currCol), "Getting selection range", Nothing)
                refsRange = getXLRange(rowColToExcelRef(currRow + 4, currCol + 1 + 18), rowColToExcelRef(currRow + 4 + numberRunners, currCol + 1 + 18), "Getting bet ref range", Nothing)
            End If

            ' Only the first ref column is read and written here. Price and stake columns are not
            ' touched.
            Dim latestRefs(numberRunners, 1) As Object
            Dim selecValues(numberRunners, 1) As Object
            selecValues = getCells(selecRange, retryErrorMsg, "Log bet refs (reading selections)")
            If retryErrorMsg <> "" Then
                Throw New Exception("Log bet refs (error reading selections)")
            End If
            latestRefs = getCells(refsRange, retryErrorMsg, "Log bet refs (reading bet ref cells)")
            If retryErrorMsg <> "" Then
                Throw New Exception("Log bet refs (error reading bet ref cells)")
            End If

            Dim newBetFullRow, pendingReduceSizeMatched As Boolean

            ' Empty cells come back as Nothing. They are turned into "" so the ToString checks
            ' below cannot throw.
            For j = 1 To numberRunners
                If IsNothing(latestRefs(j, 1)) Then
                    latestRefs(j, 1) = ""
                End If
            Next

            ' Called before currentBets is read, so the search below works on the list produced by
            ' that call.
            tb.refreshBetsObj.requestRefreshWait("", "")
            If Not IsNothing(tb.refreshBetsObj.currentBets) Then
                ' matchedBets holds matched (M) bets and unmatchedBets unmatched (U) ones, both keyed
                ' by bet id.
                For Each bet In tb.refreshBetsObj.currentBets
                    If bet.betStatus = BetStatusEnum.M Then
                        matchedBets.Add(bet.betId.ToString, bet)
                    End If
                    If bet.betStatus = BetStatusEnum.U Then
                        unmatchedBets.Add(bet.betId.ToString, bet)
                    End If
                Next
            End If
            Dim setCellsVal As String

            ' The search for a leg runs only when its selection name is found in pricesData, and
            ' only the first such entry is used. A leg whose name is absent gets an error written
            ' below.
            For i = 1 To betParams.Market.Length - 1
                newBetFullRow = False
                For j = 0 To pricesData.Count - 1
                    If CType(pricesData(j), SelectionPrices).selectionName = betParams.selecName(i) Then
                        If Not IsNothing(tb.refreshBetsObj.currentBets) Then
                            For Each bet In tb.refreshBetsObj.currentBets
                                ' A bet id listed both as M and as U has been part matched, so
                                ' leaving out unmatchedBets keeps this pass to fully matched bets.
                                ' Handicap is not compared here. Selection id, bet type and an id
                                ' above the latest ref from before placement decide the match, and
                                ' an empty latestBetRefs lets any id qualify.
                                If bet.selectionId = CDbl(betParams.selec(i)) And _
                                (bet.betStatus = BetStatusEnum.M) And _
                                    Not unmatchedBets.ContainsKey(bet.betId.ToString) _
                                    AndAlso (bet.betId.ToString > betParams.latestBetRefs(i) And
                                            bet.betType.ToString = betParams.lastBetType(i)) Then
                                    For k = 1 To selecValues.Length
                                        If selecValues(k, 1) = betParams.selecName(i) Then
                                            If latestRefs(k, 1).ToString <> "PENDING" And latestRefs(k, 1).ToString <> "PENDINGR" Then
                                                Exit For
                                            Else
                                                If latestRefs(k, 1).ToString = "PENDING" Then
                                                    latestRefs(k, 1) = bet.betId.ToString
                                                Else
                                                    latestRefs(k, 1) = bet.betId.ToString & "N"
                                                End If
                                                ' Each reference found is also recorded through
                                                ' addLogRef. When placement returned no ref for this
                                                ' leg, the found id is stored in newRefs and an auto
                                                ' bet is created from it.
                                                addLogRef(bet.betId.ToString, tb.currentMarketId, tb.ausMarket, betParams.selecName(i))
                                                If Val(betParams.newRefs(i)) = 0 Then
                                                    betParams.newRefs(i) = bet.betId.ToString
                                                    createAutoBet(betParams, i)
                                                End If
                                                Exit For
                                            End If
                                        End If
                                    Next
                                    ' newBetFullRow is set even when the row was no longer
                                    ' pending. The leg then counts as handled and no error text is
                                    ' written over that row.
                                    newBetFullRow = True
                                    Exit For
                                End If
                            Next
                        End If
                        ' Second pass over unmatched bets for legs that had no fully matched bet.
                        ' An id that also appears in matchedBets is part matched and gets the "P"
                        ' suffix, combined with "N" for "PENDINGR" rows as in
                        ' logLatestRefsImmediate.
                        If Not newBetFullRow Then
                            If Not IsNothing(tb.refreshBetsObj.currentBets) Then
                                For Each bet In tb.refreshBetsObj.currentBets
                                    If bet.selectionId = CDbl(betParams.selec(i)) And _
                                    bet.betStatus = BetStatusEnum.U _
                                            AndAlso (bet.betId.ToString > betParams.latestBetRefs(i) And
                                                    bet.betType.ToString = betParams.lastBetType(i)) Then
                                        For k = 1 To selecValues.Length
                                            If selecValues(k, 1) = betParams.selecName(i) Then
                                                If latestRefs(k, 1).ToString <> "PENDING" And latestRefs(k, 1).ToString <> "PENDINGR" Then
                                                    Exit For
                                                Else
                                                    pendingReduceSizeMatched = latestRefs(k, 1).ToString = "PENDINGR"
                                                    If matchedBets.ContainsKey(bet.betId.ToString) Then
                                                        If Not pendingReduceSizeMatched Then
                                                            latestRefs(k, 1) = bet.betId.ToString & "P"
                                                        Else
                                                            latestRefs(k, 1) = bet.betId.ToString & "NP"
                                                        End If
                                                    Else
                                                        If Not pendingReduceSizeMatched Then
                                                            latestRefs(k, 1) = bet.betId.ToString
                                                        Else
                                                            latestRefs(k, 1) = bet.betId.ToString & "N"
                                                        End If
                                                    End If
                                                    addLogRef(bet.betId.ToString, tb.currentMarketId, tb.ausMarket, betParams.selecName(i))
                                                    If Val(betParams.newRefs(i)) = 0 Then
                                                        betParams.newRefs(i) = bet.betId.ToString
                                                        createAutoBet(betParams, i)
                                                    End If
                                                    Exit For
                                                End If
                                            End If
                                        Next

                                        newBetFullRow = True
                                        ' Leaves the bet loop once a qualifying unmatched bet has
                                        ' been handled, jumping to the label just below.
                                        GoTo nextRow
                                    End If
                                Next
                            End If
nextRow:
                        End If
                        Exit For
                    End If
                Next
                ' When no bet was found the leg's row is overwritten whatever it held: with the
                ' placement error message if there is one, otherwise "ERROR_LOGGING_REF".
                If Not newBetFullRow Then
                    For k = 1 To selecValues.Length
                        If selecValues(k, 1) = betParams.selecName(i) Then
                            If betParams.multiErrorMsg(i) <> "" Then
                                latestRefs(k, 1) = betParams.multiErrorMsg(i)
                            Else
                                latestRefs(k, 1) = "ERROR_LOGGING_REF"
                            End If
                        End If
                    Next
                End If
            Next
            ' Writes every row back, including rows that were only changed from Nothing to "". A
            ' failed write sets betRefUpdateFailed.
            setCellsVal = setCells(refsRange, latestRefs, "Logging bet ref(s) after bet placement (immediate update failed)")
            If setCellsVal <> "" Then
                betRefUpdateFailed = True
            End If
        Catch ex As Exception
            excelLog("Logging bet ref(s) after bet placement (immediate update failed)", ex.ToString)
            logDiagnostic(tb, "Error logging bet ref(s) after bet placement (immediate upddate failed). " & ex.ToString, Nothing)
            betRefUpdateFailed = True
        End Try
    End Sub

    ''' <summary>
    ''' Runs tb.layField on the UI thread with odds, stake, a fixed False and keepBet, and returns
    ''' its text result. On an exception the exception text is returned instead, so callers always
    ''' get a string.
    ''' </summary>
    Private Function layField(odds As String, stake As String, keepBet As Byte) As String
        Try
            Dim d As layFieldDeleg = AddressOf tb.layField
            Dim args(3) As Object
            args(0) = odds
            args(1) = stake
            args(2) = False
            args(3) = keepBet

            Dim cellValue As String
            tb.excelActivityLogAdd("layField invokeBegin")
            cellValue = MainForm.Invoke(d, args)
            tb.excelActivityLogAdd("layField invokeEnd")

            Return cellValue
        Catch ex As Exception
            Return ex.ToString
        End Try
    End Function

    ''' <summary>
    ''' Returns the price and size of a matched bet from the last getData snapshot. Example: ref
    ''' "12345" looks up key "12345F".
    ''' </summary>
    Private Sub getAverageOddsMatched(ref As String, ByRef odds As Decimal, ByRef stake As Decimal)
        Try
            ref = ref & "F"
            If betsData.ContainsKey(ref) Then
                Dim bet As MUBet = betsData(ref)
                odds = bet.price
                stake = bet.size
            Else
                ' Assigning Nothing to a Decimal gives 0, so a missing bet or an error leaves both
                ' odds and stake at zero.
                odds = Nothing
                stake = Nothing
            End If
        Catch ex As Exception
            odds = Nothing
            stake = Nothing
        End Try
    End Sub


End Class
