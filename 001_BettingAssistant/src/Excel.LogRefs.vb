' Keeps a list of bet references per workbook and sheet, persists it to a pipe-delimited text
' file, and writes the outcome of each bet to a results worksheet in Excel. Refs enter the list
' through addLogRef, both from callers and from loadLogRefs, which replays a saved file line by
' line. logBetOutcomes merges results already on the sheet with fresh bet data from the exchange
' API and writes the whole grid back in one call. getLogRefsSelecNames fills in missing selection
' names, and clearBetOutcomes blanks the sheet rows and empties the list. All of these share
' logRefs, tb and the cached Excel objects.
Imports System.Runtime.InteropServices.Marshal
Imports System.Threading
Imports IRemoteLib
Imports BAIBetDaqServer
Imports System.Runtime.InteropServices
Imports System.IO

Partial Public Class Excel

    ''' <summary>
    ''' Adds a ref only if it is not already present, so a repeated ref keeps the market, selection
    ''' and region flag it was first added with.
    ''' </summary>
    Public Sub addLogRef(ByVal ref As String, ByVal marketId As String, ByVal ausMarket As Boolean, ByVal selecName As String)
        ' Any exception here is swallowed, so a failed add is silent to the caller.
        Try
            If Not logRefs.Contains(ref) Then
                logRefs.Add(ref, New ExcelResultBetId(ref, marketId, "", selecName, ausMarket))
            End If
            ' Walks the whole list by enumerator when result logging is on, collecting each item's
            ' id followed by a space.
            If tb.logResults Then
                Dim str As String = ""
                Dim dictEntry As DictionaryEntry
                Dim itm As ExcelResultBetId
                Dim enumerator As IDictionaryEnumerator = logRefs.GetEnumerator()

                While enumerator.MoveNext()
                    dictEntry = CType(enumerator.Current, DictionaryEntry)
                    itm = DirectCast(dictEntry.Value, ExcelResultBetId)
                    str = str & itm.id & " "
                End While
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes one line per ref as id|marketName|selectionName|Y or N|marketId, the same layout
    ''' loadLogRefs splits on "|". Nothing is written until tb exists.
    ''' </summary>
    Public Sub saveLogRefs()
        Try
            If Not IsNothing(tb) Then
                Dim ausFlag As String
                Dim itm As ExcelResultBetId
                Dim c1 As Integer
                Dim logFile As String
                ' The Default profile leaves the profile out of the file name. For profile P1,
                ' workbook Book1 and sheet Sheet1 the name is Excel_P1_BetRefs_Book1_Sheet1.txt
                ' under logPath.
                If currentProfile = "Default" Then
                    logFile = logPath & "\" & "Excel_" & "BetRefs" & "_" & tb.excelWorkBook & "_" & tb.excelSheet & ".txt"
                Else
                    logFile = logPath & "\" & "Excel_" & currentProfile & "_" & "BetRefs" & "_" & tb.excelWorkBook & "_" & tb.excelSheet & ".txt"
                End If

                ' Without both a workbook and a sheet name there is no file to write, so the step
                ' is skipped.
                If tb.excelWorkBook <> "" And tb.excelSheet <> "" Then
                    ' Output mode replaces any earlier file, so the file always mirrors the
                    ' current list. File number 1 is also used by loadLogRefs.
                    FileOpen(1, logFile, OpenMode.Output, OpenAccess.Write)
                    For c1 = 0 To logRefs.Count - 1
                        itm = logRefs.GetByIndex(c1)
                        If itm.ausMarket Then
                            ausFlag = "Y"
                        Else
                            ausFlag = "N"
                        End If
                        PrintLine(1, itm.id & "|" & itm.marketName & "|" & itm.selectionName & "|" & ausFlag & "|" & itm.marketId)
                    Next
                    FileClose(1)
                End If
            End If
        Catch ex As Exception
            logDiagnostic(tb, "Error saving bet refs:" & ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds logRefs from the file saveLogRefs wrote, using the same profile, workbook and sheet
    ''' naming.
    ''' </summary>
    Public Sub loadLogRefs()
        Try
            Dim mktId As String
            Dim logFile As String
            Dim w As String() = Nothing
            Dim ausFlag As String = ""
            Dim ausMarket As Boolean
            Dim selecName As String = ""
            If currentProfile = "Default" Then
                logFile = logPath & "\" & "Excel_" & "BetRefs" & "_" & tb.excelWorkBook & "_" & tb.excelSheet & ".txt"
            Else
                logFile = logPath & "\" & "Excel_" & currentProfile & "_" & "BetRefs" & "_" & tb.excelWorkBook & "_" & tb.excelSheet & ".txt"
            End If
            mktId = ""
            ' The list is cleared only when a saved file exists. Otherwise the refs already in
            ' memory are kept.
            If File.Exists(logFile) Then
                logRefs.Clear()
                FileOpen(1, logFile, OpenMode.Input, OpenAccess.Read)
                Do While Not EOF(1)
                    ' Every field after the ref is optional. Only the selection name is reset to
                    ' empty when its field is missing.
                    w = Split(LineInput(1), "|")
                    Dim ref As String = w(0)
                    If w.Length >= 2 Then
                        Dim marketName As String = w(1)
                    End If
                    If w.Length >= 3 Then
                        selecName = w(2)
                    Else
                        selecName = ""
                    End If
                    If w.Length >= 4 Then
                        ausFlag = w(3)
                    End If
                    If w.Length >= 5 Then
                        mktId = w(4)
                    End If
                    ' Any flag other than "Y", including an empty one, loads the bet as
                    ' non-Australian.
                    If ausFlag = "Y" Then
                        ausMarket = True
                    Else
                        ausMarket = False
                    End If
                    ' Routing through addLogRef means a ref that appears twice in the file is
                    ' added once.
                    addLogRef(ref, mktId, ausMarket, selecName)
                Loop
                FileClose(1)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs only when refs exist. It leaves the header row on the sheet and empties the list, so
    ''' the next logBetOutcomes starts with no rows.
    ''' </summary>
    Private Sub clearBetOutcomes()
        Try
            If logRefs.Count > 0 Then
                ' Six result columns (index 0 to 5), or ten when pre-settled odds and stakes are
                ' included. This matches the layout logBetOutcomes writes.
                Dim lastResultColumn As Integer = 5
                If tb.excelIncludePreSettled Then
                    lastResultColumn = 9
                End If
                Dim xlRange As Object
                ' The array has Count rows and lastResultColumn+1 columns, all Nothing. For 3 refs
                ' without pre-settled columns that is 3 x 6, matching the range from A2, so
                ' writing it blanks the data rows and leaves the header.
                Dim outcomeResults(logRefs.Count - 1, lastResultColumn) As Object

                ' The range starts at A2, below the header, and ends at row Count+1, so it covers
                ' exactly the rows logBetOutcomes filled.
                xlRange = getXLRange("A2", rowColToExcelRef(logRefs.Count + 1, lastResultColumn + 1), "Getting bet results range", Me.xlResultsWS)
                setCells(xlRange, outcomeResults, "Clearing bet results")
                ' The list is cleared only after the sheet write, so a failed write keeps the
                ' refs.
                logRefs.Clear()
                logDiagnostic(tb, "Bet results cleared. Workbook:" & tb.excelWorkBook & ", Worksheet:" & tb.excelSheet, Nothing)
            End If
        Catch ex As Exception
            logDiagnostic(tb, "Error clearing bet results:" & ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a full results grid with a header row and one row per ref, then writes it to the
    ''' results sheet. Values come from rows the sheet already shows as settled and, on top of
    ''' those, from an exchange API query. logBetOutcomeFailed tells callers whether the last run
    ''' failed.
    ''' </summary>
    Private Sub logBetOutcomes()
        Try
            Dim sw As New Stopwatch
            sw.Reset()
            sw.Start()
            logBetOutcomeFailed = False
            Dim c1 As Integer
            Dim c2 As Integer
            Dim c3 As Integer
            Dim refs As String = ""
            Dim betIds() As String = Nothing
            Dim betsIndexed As New Hashtable
            Dim betIx As Integer = -1
            Dim lastResultColumn As Integer
            Dim xlRange As Object
            Dim itm As ExcelResultBetId
            Dim getBetsReq() As String = Nothing
            Dim getBetsReqIx As Integer = -1
            Dim getBetsReqAus() As String = Nothing
            Dim getBetsReqAusIx As Integer = -1
            Dim outcomeResults(,) As Object, results(,) As Object
            Dim xlResp() As GetBetResp = Nothing
            ' Builds a ";"-separated list of ids for the diagnostic log only. For ids 11, 12 and
            ' 13 it logs "11;12;13".
            For c1 = 0 To logRefs.Count - 1
                itm = logRefs.GetByIndex(c1)
                If c1 < logRefs.Count - 1 Then
                    refs = refs & itm.id & ";"
                Else
                    refs = refs & itm.id
                End If
            Next
            logDiagnostic(tb, "Logging Excel bet results for:" & tb.currentMarket & ", refs:" & refs, Nothing)
            lastResultColumn = 5
            If tb.excelIncludePreSettled Then
                lastResultColumn = 9
            End If

            ' Row 0 is the header and rows 1..Count hold the bets. lastResultColumn is the last column
            ' index, so there are 6 or 10 columns.
            ReDim outcomeResults(logRefs.Count, lastResultColumn)
            ReDim results(logRefs.Count, lastResultColumn)
            Dim rslt() As GetBetResp = Nothing

            ' Attaches to a running Excel instance, or to the instance holding tb.excelFileName
            ' when one is set. The instance is cached in Me.xl for later calls.
            If IsNothing(Me.xl) Then
                If tb.excelFileName = "" Then
                    Me.xl = GetObject(, "Excel.Application")
                Else
                    Me.xl = GetObject(tb.excelFileName, ).Application
                End If
            End If

            If IsNothing(Me.xlWB) Then
                ' Workbook names are compared case-insensitively. When several match, the last one
                ' found is kept.
                For c1 = 1 To Me.xl.Workbooks.Count
                    If UCase(Me.xl.Workbooks(c1).Name) = UCase(tb.excelWorkBook) Then
                        Me.xlWB = Me.xl.Workbooks(c1)
                        xlWSCount = Me.xlWB.Worksheets.Count
                    End If
                Next
            End If

            ' The results sheet is looked up once and cached. If it is not found, a diagnostic is
            ' logged and the later range calls get a missing sheet.
            If IsNothing(Me.xlResultsWS) Then
                Dim wsCount As Integer = Me.xlWB.Worksheets.Count
                For c1 = 1 To wsCount
                    If UCase(Me.xlWB.Worksheets(c1).name) = UCase(tb.resultsSheet) Then
                        Me.xlResultsWS = Me.xlWB.Worksheets(c1)
                    End If
                Next
                If IsNothing(Me.xlResultsWS) Then
                    logDiagnostic(tb, "Could not find results sheet:" & tb.resultsSheet & " in workbook", Nothing)
                End If

            End If
            c2 = 0
            outcomeResults(0, 0) = "Bet ref"
            outcomeResults(0, 1) = "Selection name"
            outcomeResults(0, 2) = "Bet type"
            outcomeResults(0, 3) = "Amount"
            outcomeResults(0, 4) = "Average Odds"
            outcomeResults(0, 5) = "Result"
            If tb.excelIncludePreSettled Then
                outcomeResults(0, 6) = "Req Odds"
                outcomeResults(0, 7) = "Req Stake"
                outcomeResults(0, 8) = "Matched Odds"
                outcomeResults(0, 9) = "Matched Stake"
            End If
            ' The grid spans row 1 to row Count+1 and column 1 to lastResultColumn+1. For three
            ' refs without pre-settled data that is 4 rows by 6 columns, the same shape as
            ' outcomeResults.
            xlRange = getXLRange("A1", rowColToExcelRef(logRefs.Count + 1, lastResultColumn + 1), "Getting bet results range", Me.xlResultsWS)
            If IsNothing(xlRange) Then
                logDiagnostic(tb, "logBetOutcomes(). Failed to get bet results range", Nothing)
            End If

            Dim retryErrorMsg As String = ""
            ' The read-back grid is addressed from index 1. Row 1 is the header, so the loop below
            ' scans rows 2 to Count+1 and reads the ref in column 1 and the result in column 6.
            results = getCells(xlRange, retryErrorMsg, "Reading current bet results")
            Dim betId As String
            Dim betRslt As String
            Dim s As String
            betsIndexed.Clear()
            ' The list is walked from its last item to its first, while c2 counts up from 1. With
            ' three refs, index 2 goes to row 1, index 1 to row 2 and index 0 to row 3.
            For c1 = logRefs.Count - 1 To 0 Step -1
                itm = logRefs.GetByIndex(c1)
                c2 = c2 + 1
                betId = itm.id
                outcomeResults(c2, 0) = betId
                For c3 = 2 To logRefs.Count + 1
                    If Str1(results(c3, 1)) = betId Then
                        betRslt = Str1(results(c3, 6))
                        ' Values already on the sheet are carried over only when that row shows a
                        ' final result. Rows with any other result start blank apart from the ref.
                        If betRslt = "RESULT_WON" Or betRslt = "RESULT_LOST" Or betRslt = "CANCELLED" Then
                            outcomeResults(c2, 1) = results(c3, 2)
                            outcomeResults(c2, 2) = results(c3, 3)
                            outcomeResults(c2, 3) = results(c3, 4)
                            outcomeResults(c2, 4) = results(c3, 5)
                            outcomeResults(c2, 5) = betRslt
                            If tb.excelIncludePreSettled Then
                                outcomeResults(c2, 6) = results(c3, 7)
                                outcomeResults(c2, 7) = results(c3, 8)
                                outcomeResults(c2, 8) = results(c3, 9)
                                outcomeResults(c2, 9) = results(c3, 10)
                            End If
                        End If
                        Exit For
                    End If
                Next
                betIx = betIx + 1
                ReDim Preserve betIds(betIx)
                betIds(betIx) = betId
                ' betsIndexed maps each bet id to its grid row, so API responses, which come back
                ' in their own order, can be placed in the right row.
                betsIndexed.Add(betId, c2)
                ' Ids are split into two requests by the ausMarket flag, because getBets takes
                ' that flag as a separate argument.
                If itm.ausMarket Then
                    getBetsReqAusIx = getBetsReqAusIx + 1
                    ReDim Preserve getBetsReqAus(getBetsReqAusIx)
                    getBetsReqAus(getBetsReqAusIx) = betId
                Else
                    getBetsReqIx = getBetsReqIx + 1
                    ReDim Preserve getBetsReq(getBetsReqIx)
                    getBetsReq(getBetsReqIx) = betId
                End If
            Next

            'query the logged bets with the exchange API
            If betIx <> -1 Then
                Try
                    Dim rsltAus() As GetBetResp = Nothing
                    If getBetsReqIx <> -1 Then
                        rslt = Me.exchAPI.getBets(getBetsReq, False, True)
                    End If
                    If getBetsReqAusIx <> -1 Then
                        rsltAus = Me.exchAPI.getBets(getBetsReqAus, True, True)
                    End If
                    ' The two responses are joined into one array, standard results first. With 2
                    ' standard and 1 Australian response, tempRslt has 3 slots: indexes 0 and 1
                    ' hold the standard ones and index 2 the Australian one.
                    If Not IsNothing(rslt) Or Not IsNothing(rsltAus) Then
                        Dim tempRslt(-1) As GetBetResp
                        c1 = 0
                        If Not IsNothing(rslt) Then c1 = c1 + rslt.Length
                        If Not IsNothing(rsltAus) Then c1 = c1 + rsltAus.Length
                        ReDim tempRslt(c1 - 1)
                        c1 = -1
                        If Not IsNothing(rslt) Then
                            For c2 = 0 To rslt.Length - 1
                                c1 = c1 + 1
                                tempRslt(c1) = rslt(c2)
                            Next
                        End If
                        If Not IsNothing(rsltAus) Then
                            For c2 = 0 To rsltAus.Length - 1
                                c1 = c1 + 1
                                tempRslt(c1) = rsltAus(c2)
                            Next
                        End If
                        xlResp = tempRslt
                    Else
                        xlResp = Nothing
                    End If
                Catch ex As Exception
                    xlResp = Nothing
                End Try
                If Not IsNothing(xlResp) Then
                    'use the Exchange API query result
                    For c2 = 0 To xlResp.Length - 1
                        ' A response without a bet is skipped, so that row keeps whatever was
                        ' copied from the sheet.
                        If IsNothing(xlResp(c2).bet) Then Continue For
                        c1 = betsIndexed.Item(xlResp(c2).bet.betId.ToString)
                        ' The selection name comes from the stored ref rather than the response,
                        ' so it reflects what getLogRefsSelecNames filled in.
                        outcomeResults(c1, 1) = logRefs.Item(xlResp(c2).bet.betId.ToString).selectionName
                        outcomeResults(c1, 2) = xlResp(c2).bet.betType.ToString
                        outcomeResults(c1, 3) = xlResp(c2).bet.profitAndLoss
                        outcomeResults(c1, 4) = xlResp(c2).bet.avgPrice
                        ' Status S is reported as won only when profit and loss is above zero. A
                        ' zero or negative result is reported as lost.
                        If xlResp(c2).bet.betStatus = BetStatusEnum.S Then
                            If xlResp(c2).bet.profitAndLoss > 0 Then
                                outcomeResults(c1, 5) = "RESULT_WON"
                            Else
                                outcomeResults(c1, 5) = "RESULT_LOST"
                            End If
                        ElseIf xlResp(c2).bet.betStatus = BetStatusEnum.C Or xlResp(c2).bet.betStatus = BetStatusEnum.L Or xlResp(c2).bet.betStatus = BetStatusEnum.V Then
                            outcomeResults(c1, 5) = "CANCELLED"
                        Else
                            outcomeResults(c1, 5) = "RESULT_NOT_AVAILABLE"
                        End If
                        If tb.excelIncludePreSettled Then
                            outcomeResults(c1, 6) = xlResp(c2).bet.price
                            outcomeResults(c1, 7) = xlResp(c2).bet.requestedSize
                            outcomeResults(c1, 8) = xlResp(c2).bet.avgPrice
                            outcomeResults(c1, 9) = xlResp(c2).bet.matchedSize
                        End If
                    Next
                Else
                    'the Exchange API could not be queried: mark bets without a result as not available
                    For c2 = 0 To betIx
                        c1 = betsIndexed.Item(betIds(c2))
                        If outcomeResults(c1, 5) <> "RESULT_WON" And outcomeResults(c1, 5) <> "RESULT_LOST" And outcomeResults(c1, 5) <> "CANCELLED" Then
                            outcomeResults(c1, 5) = "RESULT_NOT_AVAILABLE"
                        End If
                    Next
                End If
            End If
            ' setCells returns an error message, or an empty string on success. Any message marks
            ' the run as failed and pauses 500 ms before returning.
            s = setCells(xlRange, outcomeResults, "Updating bet results")
            If s <> "" Then
                logDiagnostic(tb, "Error logging bet results:" & s, Nothing)
                logBetOutcomeFailed = True
                Thread.Sleep(500) 'delay a bit...
            End If
            sw.Stop()
            logDiagnostic(tb, "Logging bet results took " & CStr(sw.ElapsedMilliseconds) & "ms", Nothing)
        Catch ex As Exception
            logDiagnostic(tb, "Error logging bet results:" & ex.ToString & "(" & tb.currentMarket & ")", Nothing)
            excelLog("Update bet results", ex.ToString)
            logBetOutcomeFailed = True
            Thread.Sleep(500) 'delay a bit...
        End Try
    End Sub

    ''' <summary>
    ''' Fills in empty selection names in two passes, first for non-Australian bets and then for
    ''' Australian ones. Names the bet query returns directly are used as they are. For the rest,
    ''' the runner names of each market involved are fetched and matched on selection id plus
    ''' handicap.
    ''' </summary>
    Private Sub getLogRefsSelecNames()
        Try
            Dim getBetsReq() As String = Nothing
            Dim betSelectionsHt As New Hashtable
            Dim runnerNamesHt As New Hashtable
            Dim MktResp As GetMarketResp
            Dim betsResp() As GetBetResp
            Dim ix As Integer
            Dim selecId As String
            Dim selecName As String
            Dim marketDetails As String
            Dim a As New ArrayList
            Dim marketFields() As String
            Dim ausMarket As Boolean
            Dim itm As ExcelResultBetId
            Dim c1, c3 As Integer
            For c3 = 1 To 2
                If c3 = 2 Then
                    ausMarket = True
                Else
                    ausMarket = False
                End If
                ' getBetsReq is reused across both passes. Resetting ix makes each pass overwrite
                ' it from index 0, and ReDim Preserve trims it to that pass's size.
                ix = -1
                For c1 = 0 To logRefs.Count - 1
                    itm = logRefs.GetByIndex(c1)
                    If itm.selectionName = "" And itm.ausMarket = ausMarket Then
                        ix = ix + 1
                        ReDim Preserve getBetsReq(ix)
                        getBetsReq(ix) = itm.id
                    End If
                Next
                If ix <> -1 Then
                    betsResp = exchAPI.getBets(getBetsReq, ausMarket, False)
                    For c1 = 0 To betsResp.Length - 1
                        If Not IsNothing(betsResp(c1)) Then
                            If Not IsNothing(betsResp(c1).bet) Then
                                If betsResp(c1).bet.selectionName <> "" Then
                                    logRefs.Item(betsResp(c1).bet.betId.ToString).selectionName = betsResp(c1).bet.selectionName
                                Else
                                    ' The key selectionId_handicap matches the key built for
                                    ' runner names below. For example, selection 123 with handicap
                                    ' 0 looks up "123_0".
                                    betSelectionsHt.Add(betsResp(c1).bet.betId.ToString, betsResp(c1).bet.selectionId.ToString & "_" & betsResp(c1).bet.handicap.ToString)
                                    ' Markets are collected as marketId_True or marketId_False,
                                    ' and only once each, so every market is fetched a single time
                                    ' later.
                                    marketDetails = logRefs.Item(betsResp(c1).bet.betId.ToString).marketId & "_" & logRefs.Item(betsResp(c1).bet.betId.ToString).ausMarket.ToString
                                    If Not a.Contains(marketDetails) Then
                                        a.Add(marketDetails)
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If

            Next
            If a.Count > 0 Then
                For Each marketDetails In a
                    marketFields = Split(marketDetails, "_")
                    ' Field 0 is the market id and field 1 is the Boolean text written by ToString
                    ' above.
                    ausMarket = marketFields(1) = "True"
                    MktResp = exchAPI.getMarket(marketFields(0), ausMarket, "en", 30000)
                    If Not IsNothing(MktResp) Then
                        If Not IsNothing(MktResp.market) Then
                            If Not IsNothing(MktResp.market.runners) Then
                                For Each runnr As Runner In MktResp.market.runners
                                    ' Assignment by key, rather than Add, lets a runner seen in
                                    ' more than one market overwrite its earlier entry without an
                                    ' error.
                                    runnerNamesHt(runnr.selectionId.ToString & "_" & runnr.handicap.ToString) = runnr.name
                                Next
                            End If
                        End If
                    End If
                Next
                For c1 = 0 To logRefs.Count - 1
                    itm = logRefs.GetByIndex(c1)
                    ' A bet whose selection has no matching runner keeps its empty name and is
                    ' tried again on the next call.
                    If itm.selectionName = "" Then
                        selecId = betSelectionsHt.Item(itm.id.ToString)
                        selecName = Nothing
                        If Not IsNothing(selecId) Then selecName = runnerNamesHt.Item(selecId)
                        If Not IsNothing(selecName) Then
                            itm.selectionName = selecName
                        End If
                    End If
                Next

            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Starts the market-selection check on a background thread. While an earlier run is still
    ''' going, nothing new is started.
    ''' </summary>
    Public Sub checkMarketSelect()
        Try
            If Not IsNothing(excelThread1) Then
                Try
                    ' Join(0) returns at once and is False while the thread is still running, so
                    ' at most one check runs at a time.
                    If Not excelThread1.Join(0) Then Exit Sub
                Catch ex As Exception
                End Try
            End If
            excelThread1 = New Thread(AddressOf checkMarketSelectThread)
            ' As a background thread, it does not keep the process alive when the application
            ' exits.
            excelThread1.IsBackground = True
            excelThread1.Start()
        Catch ex As Exception
        End Try
    End Sub
End Class
