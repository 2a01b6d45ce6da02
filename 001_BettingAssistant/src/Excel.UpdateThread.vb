' Refreshes an Excel worksheet from the current betting market. ExcelUpdateThread writes headers
' and odds into a block anchored at tb.excelCell, reads the trigger columns to its right, updates
' each runner's references, P&L and status, and then places or updates any bets the triggers
' collected. Each refresh runs under tb.excelSync, so only one refresh at a time touches the
' workbook. The first refresh after a market change is skipped, and failed result or bet-reference
' logging is retried before any other work. The MyBets methods write the user's bets to a separate
' sheet, either for one market or combined across tab pages through excelMyBetsM.
Imports System.Threading

Partial Public Class Excel

    ''' <summary>
    ''' Refreshes the balance first, then writes one row one sheet row below the origin, across
    ''' origin columns +7 to +11. For an origin at row 5, column 3, that is row 6, columns 10 to 14.
    ''' </summary>
    Private Sub updateBalanceCells()
        BetfairBalance.updateBalanceThread()
        ' VB bounds are inclusive, so this is 1 row by 5 columns. Index 2 is never set, which
        ' leaves a gap between the balance value and the exposure label.
        Dim balanceValues(0, 4)
        Dim originRow As Integer
        Dim originColumn As Integer
        balanceValues(0, 0) = "Balance:"
        balanceValues(0, 1) = BetfairBalance.UKBalance
        balanceValues(0, 3) = "Exposure:"
        balanceValues(0, 4) = BetfairBalance.UKExposure
        excelRefToRowCol(tb.excelCell, originRow, originColumn)
        Dim balanceRange As Object = getXLRange(rowColToExcelRef(originRow + 1, originColumn + 7), rowColToExcelRef(originRow + 1, originColumn + 11), "Getting balance range*", Nothing)
        setCells(balanceRange, balanceValues, "Update Balance")
        NAR(balanceRange)
    End Sub

    ''' <summary>
    ''' With triggersOnly True the odds block and QuickPick export are skipped and only the trigger
    ''' columns are processed. The flag also decides which waiting-thread counter is decremented at
    ''' the end.
    ''' </summary>
    Private Sub ExcelUpdateThread(triggersOnly As Boolean)
        ' Holding tb.excelSync for the whole refresh stops a second refresh from rewriting the
        ' sheet while bets are read, placed and logged.
        SyncLock tb.excelSync
            Dim triggerError As Boolean = False
            Dim offsetMatchedFlag As String = ""
            Dim xlrange As Object = Nothing
            Dim xlrangeBelowSelection As Object = Nothing
            Dim triggersRange As Object = Nothing
            Dim bottomRange As Object = Nothing
            Dim triggerRefreshRange As Object = Nothing
            Dim newBets As ExcelBetParams = Nothing
            Dim updateBetParams As ExcelUpdateBetParams = Nothing
            Dim updateBetNo As Integer = 0
            Try
                ' Exit Try still runs the Finally block, so the counters are decremented even
                ' though no ranges were fetched.
                If tb.excelSheet = "" Then
                    tb.excelActivityLogAdd("Excel not updated. sheet name is blank.")
                    Exit Try
                End If
                ' stopWatch is a shared field that is reset on every run; its elapsed time is
                ' logged in the Finally block.
                If allowFastRefresh Then
                    stopWatch.Reset()
                    stopWatch.Start()
                End If
                Dim startTime As DateTime = Now
                If logExcelDiagnosticData Then
                    logDiagnostic(tb, "****************** Begin Excel Update ******************", Nothing)
                End If
                Dim placeBetsAllowed As Boolean = False
                ' prevMarketId is overwritten just below, so only the first refresh after a change
                ' sees marketChanged as True.
                Dim marketChanged As Boolean = currentMarketId <> prevMarketId
                Dim retryErrorMsg As String = ""
                ' Number-to-text conversions on this thread then use en-US formatting whatever the
                ' machine's regional settings are.
                Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.CreateSpecificCulture("en-US")
                prevMarketId = currentMarketId
                ' On a market change the refresh only resets per-market state and logs the
                ' previous market's outcomes, then stops. The next refresh does the real work with
                ' updateAfterMarketChanged True, which also fetches the row below the last
                ' selection.
                If marketChanged Then
                    logDiagnostic(tb, "Excel first update after market changed. Id:" & tb.currentMarketId & ", Name:" & tb.currentMarket, Nothing)
                    SyncLock tickOffsetBetRefs
                        tickOffsetBetRefs = New Collection
                    End SyncLock
                    updateAfterMarketChanged = True
                    If tb.logResults Then
                        logDiagnostic(tb, "Logging results after market changed.", Nothing)
                        logBetOutcomes()
                    End If
                    ' The greater-than-zero check keeps the count from going below zero.
                    If tb.logRefreshCount > 0 Then
                        tb.logRefreshCount -= 1
                        logDiagnostic(tb, "Excel refresh aborted. Market changed (" & tb.currentMarket & ")", Nothing)
                    End If
                    tb.excelActivityLogAdd("Excel update skipped. First update after market changed.")
                    Exit Try
                Else
                    ' closedMarketRefreshed limits result logging to the first refresh that sees
                    ' this market closed.
                    If tb.marketClosed And closedMarketRefreshed = False Then
                        closedMarketRefreshed = True
                        If tb.logResults Then
                            logBetOutcomes()
                        End If
                    End If
                End If
                ' While the retry keeps failing, every refresh stops here, so the sheet is not
                ' updated until the results are logged.
                If logBetOutcomeFailed And tb.logResults Then
                    logDiagnostic(tb, "Previous attempt to log results failed. Trying again.", Nothing)
                    logBetOutcomes()
                    If logBetOutcomeFailed Then
                        excelLog("Log bet results", "Failed")
                        tb.excelActivityLogAdd("Excel not updated. Log bet results failed.")
                        Exit Try
                    End If
                End If
                ' The flag is cleared before the retry and checked straight after it, so only a
                ' failure in this retry stops the refresh.
                If betRefUpdateFailed Then
                    logDiagnostic(tb, "Log bet refs retried.", Nothing)
                    betRefUpdateFailed = False
                    logLatestRefs(lastBetParams)
                    If betRefUpdateFailed Then
                        excelLog("Update bet references", "Failed")
                        tb.excelActivityLogAdd("Excel not updated. Log bet refs failed.")
                        Exit Try
                    End If
                End If
                If tb.excelSheet <> "" Then
                    ' The trigger block spans origin columns +16 to +23, which is eight columns
                    ' because the end offset is inclusive.
                    Dim numberTriggerColumns As Integer = 7
                    Dim triggersArray As Object = Nothing
                    Try
                        triggersRange = Nothing
                        numberRunners = pricesData.Count
                        getWorksheets()
                        If IsNothing(xlWB) Then
                            tb.excelActivityLogAdd("Excel not updated. xlWB is nothing.")
                            ' A Return inside Try still runs both Finally blocks, but "Excel
                            ' updated" and processTime are not recorded.
                            Return
                        End If
                        If tb.excelLogMyBets And Not IsNothing(myBetsWS) And (myBetsUpdateReqCount > 0 Or updateAfterMarketChanged) And IsNothing(tb.parentTabPage) Then
                            logMyBets()
                        End If
                        If tb.excelExportQuickPick And Not IsNothing(quickPickWS) And Not triggersOnly Then
                            exportQuickPick()
                        End If
                        Dim originRow As Integer
                        Dim originColumn As Integer
                        excelRefToRowCol(tb.excelCell, originRow, originColumn)
                        If originRow = 0 Or originColumn = 0 Then
                            tb.excelActivityLogAdd("Excel not updated. Origin cell is blank.")
                            Return
                        End If
                        ' This gives (numberRunners + 4) rows by 16 columns, matching xlrange
                        ' below. For 10 runners that is rows 0 to 13 and columns 0 to 15, which is
                        ' origin rows +0 to +13.
                        Dim arrayData(numberRunners + 3, 15)

                        If triggersOnly = False Then
                            ' When the range cannot be fetched, releaseExcel is called but the
                            ' steps below still run.
                            xlrange = getXLRange(tb.excelCell, rowColToExcelRef(originRow + (numberRunners + 3), originColumn + 15), "Getting selection range*", Nothing)
                            If IsNothing(xlrange) Then
                                releaseExcel()
                            End If
                            If updateAfterMarketChanged Then
                                ' Fetched only on the first full refresh after a market change and
                                ' passed to removeSurplusRows.
                                xlrangeBelowSelection = getXLRange(rowColToExcelRef(originRow + (numberRunners + 4), originColumn), rowColToExcelRef(originRow + (numberRunners + 4), originColumn + 15), "Getting selection range below last selection", Nothing)
                            End If
                            setColumnHeaders(arrayData, xlrange)
                        End If
                        If tb.enableTriggeredBetting Then
                            ' The trigger headers are set before the trigger cells are read
                            ' further down.
                            setTriggerColumnHeaders(triggersArray, triggersRange, originRow, originColumn, numberTriggerColumns, retryErrorMsg)
                            ' This single cell at origin row +1, column +16 goes to
                            ' processSpecialTriggers.
                            triggerRefreshRange = getXLRange(rowColToExcelRef(originRow + 1, originColumn + 16), rowColToExcelRef(originRow + 1, originColumn + 16), "Getting refresh rate cell", Nothing)
                            processSpecialTriggers(triggerRefreshRange, retryErrorMsg)
                        End If
                        If triggersOnly = False Then
                            setOddsCells(arrayData)
                            removeSurplusRows(xlrangeBelowSelection, numberTriggerColumns, originRow, originColumn, retryErrorMsg)
                            If tb.enableTriggeredBetting Then
                                blankSupplementaryColumns(bottomRange, arrayData, numberTriggerColumns, retryErrorMsg)
                            End If
                        End If
                        If triggersOnly = False Then
                            ' setCells returns error text rather than throwing. A non-empty result
                            ' is raised here so that the inner Catch logs it and the Finally block
                            ' runs with placeBetsAllowed still False.
                            retryErrorMsg = setCells(xlrange, arrayData, "Writing odds")
                            If retryErrorMsg <> "" Then
                                Throw New Exception(retryErrorMsg)
                            End If
                        End If

                        Dim sw As New Stopwatch

                        If tb.enableTriggeredBetting Then
                            Dim betArray(,)
                            excelRefToRowCol(tb.excelCell, originRow, originColumn)
                            sw.Reset()
                            sw.Start()
                            ' This holds numberRunners rows by 5 columns. The loop below fills it
                            ' from index 1 to match the 1-based array read from the range.
                            betArray = xlCreateRangeArray(GetType(Object), numberRunners, numberTriggerColumns - 2)
                            ' Reads origin columns +16 to +23 for every runner row, starting 4
                            ' rows below the origin. The loop copies range columns 4 to 8 into
                            ' betArray columns 1 to 5. With the origin in column 1, that is sheet
                            ' columns 20 to 24.
                            triggersRange = getXLRange(rowColToExcelRef(originRow + 4, originColumn + 16), rowColToExcelRef(originRow + 4 + (numberRunners - 1), originColumn + 16 + numberTriggerColumns), "Reading triggers, bet ref, bet time, matched odds, matched stake, P&L and additional columns", Nothing)
                            triggersArray = getCells(triggersRange, retryErrorMsg, "Reading triggers, bet ref, bet time, matched odds, matched stake, P&L and additional columns")
                            If retryErrorMsg <> "" Then
                                Throw New Exception(retryErrorMsg)
                            Else
                                For ctr = 1 To numberRunners
                                    For ctr2 = 4 To numberTriggerColumns + 1
                                        betArray(ctr, ctr2 - 3) = triggersArray(ctr, ctr2)
                                    Next
                                Next
                            End If
                            ' These are the same five columns that were copied into betArray
                            ' (origin +19 to +23), so the write-back covers exactly the columns
                            ' the runner loop changes.
                            triggersRange = getXLRange(rowColToExcelRef(originRow + 4, originColumn + 19), rowColToExcelRef(originRow + 4 + (numberRunners - 1), originColumn + 16 + numberTriggerColumns), "Getting range for bet ref, bet time, matched odds, matched stake, P&L and additional columns", Nothing)
                            If retryErrorMsg <> "" Then
                                Throw New Exception(retryErrorMsg)
                            Else
                                Dim betNo As Integer = 0
                                ' -1 means no update is pending. processTrigger may change it, and
                                ' the Finally block only calls updateBets when it is not -1.
                                updateBetNo = -1
                                For runnerCtr As Integer = 0 To numberRunners - 1
                                    clearRefsAfterMarketChange(betArray, runnerCtr)
                                    Dim xlRef As String = ""
                                    ' checkIfBetCancelled runs first because it fills xlRef, which the steps that
                                    ' follow take as input.
                                    checkIfBetCancelled(betArray, runnerCtr, xlRef)
                                    updateAverageOddsMatched(betArray, runnerCtr, xlRef)
                                    ' The same runner index is passed as two separate arguments to
                                    ' each of these steps.
                                    updateProfitAndLoss(betArray, runnerCtr, runnerCtr)
                                    updateClosingStatus(betArray, runnerCtr, runnerCtr)
                                    updateSupplementaryData(betArray, runnerCtr, runnerCtr, xlRef, offsetMatchedFlag)
                                    ' processTrigger collects new bets into newBets and updates
                                    ' into updateBetParams. It sets triggerError on a failure,
                                    ' which blocks placement below.
                                    processTrigger(betArray, triggersArray, runnerCtr, runnerCtr, triggerError, newBets, updateBetParams, betNo, updateBetNo, offsetMatchedFlag)
                                Next
                                retryErrorMsg = setCells(triggersRange, betArray, "Writing ref, bet time, matched odds, matched stake, P&L and additional columns")
                                If retryErrorMsg <> "" Then
                                    Throw New Exception("Writing ref, bet time, matched odds, matched stake and P&L columns." & vbCrLf & retryErrorMsg)
                                End If
                                ' placeBetsAllowed only allows the Finally block to place newBets once
                                ' the trigger columns were written and no trigger raised an error.
                                If triggerError = False Then
                                    placeBetsAllowed = True
                                End If
                                ' This flag is only cleared after the trigger columns are written.
                                ' With triggered betting off, nothing in this method clears it.
                                If updateAfterMarketChanged Then
                                    tb.clearTriggers = False
                                    updateAfterMarketChanged = False
                                End If
                            End If
                        End If
                        sw.Stop()
                        ' Cleared only when the inner Try completes without an exception.
                        firstRefreshAfterLinked = False
                    Catch ex As Exception
                        Try
                            tb.excelActivityLogAdd("Severe error:" & ex.ToString)
                            logDiagnostic(tb, ex.ToString, Nothing)
                        Catch
                        End Try
                    Finally
                        ' This runs even after an exception above. In that case placeBetsAllowed is still
                        ' False, so no bets are placed and no reprice is sent.
                        Try
                            If Not IsNothing(newBets) Then
                                ' newBets.betType must have a Length above 1. The order is: fetch
                                ' the latest refs, place the bets, clear the ref-failure flag, log
                                ' refs (immediately unless the async setting is on), refresh, then
                                ' retry ref logging if it failed.
                                If newBets.betType.Length > 1 And placeBetsAllowed = True Then
                                    tb.refreshBetsActive = True    '01/01/2015. Added to try to prevent logLatestRefsImmediate failing with Red X after betting
                                    getLatestBetRefs(newBets)
                                    placeMultiBets(newBets)
                                    betRefUpdateFailed = False
                                    If Not My.Settings.excelBetsAsync Then
                                        logLatestRefsImmediate(newBets)
                                    End If
                                    refreshBets()        '01/01/2015. Added to try to prevent logLatestRefsImmediate failing with Red X after betting
                                    If betRefUpdateFailed = True Then
                                        betRefUpdateFailed = False
                                        logLatestRefs(newBets)
                                    End If
                                End If
                            End If
                            ' Bet updates follow the same rule as new bets: they are sent only
                            ' when the trigger columns were written and no trigger error occurred.
                            If Not updateBetNo = -1 And placeBetsAllowed = True Then
                                updateBets(updateBetParams)
                            End If
                        Catch ex As Exception
                            logDiagnostic(tb, ex.ToString, Nothing)
                        End Try
                    End Try
                End If
                Dim endTime As DateTime = Now
                Dim processTimeSpan As TimeSpan = endTime.Subtract(startTime)
                ' processTime is the wall-clock duration of this refresh in milliseconds, measured
                ' from just after the sheet-name check.
                processTime = processTimeSpan.TotalMilliseconds
                Me.lastRefreshedMarketId = currentMarketId
                tb.excelActivityLogAdd("Excel updated.")
                If logExcelDiagnosticData Then
                    logDiagnostic(tb, "****************** End Excel Update ******************", Nothing)
                End If
            Catch ex As Exception
                tb.excelActivityLogAdd("Excel not updated. Check BA_Diagnostic.txt log.")
                logDiagnostic(tb, ex.ToString, Nothing)
                ' Status 10 is set only for failures that reach this outer Catch; errors in the
                ' inner block are swallowed earlier.
                tb.excelUpdateStatus = 10
            Finally
                ' Every range is passed to NAR, including ones that were never fetched and are
                ' still Nothing.
                NAR(xlrange)
                NAR(xlrangeBelowSelection)
                NAR(triggerRefreshRange)
                NAR(triggersRange)
                NAR(bottomRange)
                If allowFastRefresh Then
                    stopWatch.Stop()
                    logDiagnostic(tb, "Excel update time:" & stopWatch.ElapsedMilliseconds.ToString, Nothing)
                End If
                lastExcelUpdateTime = Now
                If triggersOnly = False Then
                    ' The counter is decremented and then clamped, so a decrement from 0 ends at 0
                    ' rather than -1.
                    Threading.Interlocked.Decrement(threadsWaiting)
                    If threadsWaiting < 0 Then
                        Threading.Interlocked.Exchange(threadsWaiting, 0)
                    End If
                Else
                    Threading.Interlocked.Decrement(threadsWaitingTriggersOnly)
                    If threadsWaitingTriggersOnly < 0 Then
                        Threading.Interlocked.Exchange(threadsWaitingTriggersOnly, 0)
                    End If
                End If
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Scans column 1 of the MyBets sheet from row 2 down to the first blank cell. If rows 2 to 4
    ''' hold bets, the loop stops with myBetsRow = 5 and the count is 3. Any exception leaves
    ''' myBetsPrevRowCount as it was.
    ''' </summary>
    Private Sub findLastMyBetsRow()
        Try
            Dim myBetsRow As Integer = 1
            Dim cellData As Object
            Dim excelRange As Object
            Do
                myBetsRow += 1
                excelRange = getXLRange(rowColToExcelRef(myBetsRow, 1), rowColToExcelRef(myBetsRow, 1), "Getting MyBets range", myBetsWS)
                cellData = getCellValue(excelRange, 1, 1, "Getting my bets cell value")
                NAR(excelRange)
            Loop Until Str1(cellData) = ""
            myBetsPrevRowCount = myBetsRow - 2
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' With no tab pages, this market writes its own bets. Otherwise the combined store is cleared,
    ''' this market adds its bets without writing, and each tab page's Excel object fetches its data
    ''' and adds its bets. Only the last tab writes the combined table.
    ''' </summary>
    Private Sub logMyBets()
        If tb.TabControl2.TabCount = 0 Then
            logMyBetsThisMarket(True)
        Else
            excelMyBetsM.clearMyBets()
            logMyBetsThisMarket(False)
            For tabCounter = 0 To tb.TabControl2.TabCount - 1
                CType(tb.TabControl2.TabPages(tabCounter), betfairTabPage).xl.logMyBetsThisMarket(tabCounter = tb.TabControl2.TabCount - 1, True)
            Next
        End If
        ' This is one pending MyBets request consumed, clamped at 0 like the thread counters.
        Interlocked.Decrement(myBetsUpdateReqCount)
        If myBetsUpdateReqCount < 0 Then
            Interlocked.Exchange(myBetsUpdateReqCount, 0)
        End If
    End Sub

    ''' <summary>
    ''' dataReq makes the market fetch fresh data before logging, which the tab-page calls in
    ''' logMyBets rely on.
    ''' </summary>
    Private Sub logMyBetsThisMarket(lastMarket As Boolean, Optional dataReq As Boolean = False)
        Try
            If dataReq Then
                getData()
            End If
            ' After a market change, the row count is re-read from the sheet so that the next
            ' write covers the rows already there.
            If updateAfterMarketChanged Then
                findLastMyBetsRow()
            End If

            ' The combined path is also used when layoutRow is nonzero, even with no tab pages.
            If tb.TabControl2.TabPages.Count <> 0 Or tb.layoutRow <> 0 Then
                logMyBetsMulti(lastMarket)
            ElseIf Not IsNothing(betsData) Then
                ' The sheet is still written with no bets when earlier rows exist, so the range
                ' covers those rows.
                If betsData.Count <> 0 Or myBetsPrevRowCount <> 0 Then
                    Dim xlRange As Object
                    Dim maxCount As Integer = betsData.Count
                    Dim myBet As MUBet
                    ' The range spans the larger of the current and previous counts. With 5
                    ' previous rows and 3 bets, it covers sheet rows 1 to 6. For Each assigns
                    ' array rows 1 to 3 only, and rows 4 to 5 stay unassigned.
                    If maxCount < myBetsPrevRowCount Then maxCount = myBetsPrevRowCount
                    Dim myBetsArray(maxCount, 5)
                    myBetsArray(0, 0) = "Ref"
                    myBetsArray(0, 1) = "Selection"
                    myBetsArray(0, 2) = "Stake"
                    myBetsArray(0, 3) = "Odds"
                    myBetsArray(0, 4) = "Matched"
                    myBetsArray(0, 5) = "Type"
                    Dim myBetCount As Object = -1
                    For Each myBetEntry As DictionaryEntry In betsData
                        myBetCount += 1
                        myBet = myBetEntry.Value
                        If myBetCount < betsData.Count Then
                            myBetsArray(myBetCount + 1, 0) = myBet.betId.ToString
                            myBetsArray(myBetCount + 1, 1) = myBet.selectionName
                            myBetsArray(myBetCount + 1, 2) = myBet.size
                            myBetsArray(myBetCount + 1, 3) = myBet.price
                            ' A bet with status M is shown as "F"; any other status is shown as
                            ' "U".
                            If myBet.betStatus = BetStatusEnum.M Then
                                myBetsArray(myBetCount + 1, 4) = "F"
                            Else
                                myBetsArray(myBetCount + 1, 4) = "U"
                            End If
                            myBetsArray(myBetCount + 1, 5) = myBet.betType.ToString
                        Else
                            myBetsArray(myBetCount + 1, 0) = ""
                            myBetsArray(myBetCount + 1, 1) = ""
                            myBetsArray(myBetCount + 1, 2) = ""
                            myBetsArray(myBetCount + 1, 3) = ""
                            myBetsArray(myBetCount + 1, 4) = ""
                            myBetsArray(myBetCount + 1, 5) = ""
                        End If
                    Next
                    ' Stores the current count so that the next call knows how many old rows its
                    ' range must cover.
                    myBetsPrevRowCount = betsData.Count
                    xlRange = getXLRange(rowColToExcelRef(1, 1), rowColToExcelRef(maxCount + 1, 6), "Get MyBets range", myBetsWS)
                    setCells(xlRange, myBetsArray, "Update MyBets")
                    NAR(xlRange)
                End If
            End If
        Catch ex As Exception
            logDiagnostic(tb, "Error writing MyBets to Excel: " & ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The lock on excelMyBetsM keeps markets from adding bets while the combined table is being
    ''' built. Only the call with lastMarket True writes, and that call also adds a seventh Market
    ''' column.
    ''' </summary>
    Private Sub logMyBetsMulti(lastMarket As Boolean)
        Dim xlRange
        SyncLock excelMyBetsM
            ' When betsData is Nothing, this market adds nothing and the table is not written,
            ' even on the last market.
            If Not IsNothing(betsData) Then
                excelMyBetsM.addMyBets(betsData, tb.currentMarketId, tb.currentMarket)
                If lastMarket Then
                    Dim myBetCount As Integer = excelMyBetsM.allRowsCount
                    Dim maxCount As Integer = myBetCount
                    ' Rows past allRowsCount, up to the previous count, are filled with "". With 6
                    ' previous rows and 4 bets now, rows 5 and 6 are blanked.
                    If maxCount < myBetsPrevRowCount Then maxCount = myBetsPrevRowCount
                    Dim myBetsArray(maxCount, 6)
                    myBetsArray(0, 0) = "Ref"
                    myBetsArray(0, 1) = "Selection"
                    myBetsArray(0, 2) = "Stake"
                    myBetsArray(0, 3) = "Odds"
                    myBetsArray(0, 4) = "Matched"
                    myBetsArray(0, 5) = "Type"
                    myBetsArray(0, 6) = "Market"
                    For betCount = 0 To maxCount - 1
                        If betCount < myBetCount Then
                            myBetsArray(betCount + 1, 0) = excelMyBetsM.allRows(betCount).betId.ToString
                            myBetsArray(betCount + 1, 1) = excelMyBetsM.allRows(betCount).selectionName
                            myBetsArray(betCount + 1, 2) = excelMyBetsM.allRows(betCount).size
                            myBetsArray(betCount + 1, 3) = excelMyBetsM.allRows(betCount).price
                            If excelMyBetsM.allRows(betCount).betStatus = BetStatusEnum.M Then
                                myBetsArray(betCount + 1, 4) = "F"
                            Else
                                myBetsArray(betCount + 1, 4) = "U"
                            End If
                            myBetsArray(betCount + 1, 5) = excelMyBetsM.allRows(betCount).betType.ToString
                            myBetsArray(betCount + 1, 6) = excelMyBetsM.marketName(betCount)
                        Else
                            myBetsArray(betCount + 1, 0) = ""
                            myBetsArray(betCount + 1, 1) = ""
                            myBetsArray(betCount + 1, 2) = ""
                            myBetsArray(betCount + 1, 3) = ""
                            myBetsArray(betCount + 1, 4) = ""
                            myBetsArray(betCount + 1, 5) = ""
                            myBetsArray(betCount + 1, 6) = ""
                        End If
                    Next
                    ' Stores the combined count, not this market's count, for the next
                    ' multi-market write.
                    myBetsPrevRowCount = excelMyBetsM.allRowsCount
                    xlRange = getXLRange(rowColToExcelRef(1, 1), rowColToExcelRef(maxCount + 1, 7), "Get MyBets range (multi market)", myBetsWS)
                    setCells(xlRange, myBetsArray, "Update MyBets (multi market)")
                    NAR(xlRange)
                End If
            End If
        End SyncLock
    End Sub

End Class
