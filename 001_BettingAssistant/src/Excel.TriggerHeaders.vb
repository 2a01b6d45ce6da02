' Lays out parts of a market sheet in Excel: the trigger header row, the per-runner price block,
' and blanking of leftover rows below the last runner. Settings come from flags on tb, and header
' writing and row clearing both run only while updateAfterMarketChanged is set. setOddsCells fills
' array columns 0 to 15, and the trigger headers start at sheet column col + 16, immediately to
' their right. removeSurplusRows sizes its clearing ranges from a trigger column count like the
' one setTriggerColumnHeaders builds up. Any non-empty message returned by setCells is stored in
' retryErrorMsg and then thrown as an exception.
Imports BAUtils
Imports JSON
Imports System.Threading
Imports EO.WebBrowser

Partial Public Class Excel

    ''' <summary>
    ''' Adds one to triggColCount for each enabled optional column and six for tennis scores, even
    ''' when headers are not rewritten, so the caller gets the count either way. The fixed headers
    ''' fill indices 0 to 7, so the last header index equals triggColCount only if the caller passes
    ''' in 7. For example, 7 plus SP and Form gives 9, an array of columns 0 to 9, and a sheet range
    ''' from col + 16 to col + 25.
    ''' </summary>
    Private Sub setTriggerColumnHeaders(ByRef wCellsT As Object, ByRef xlRange2 As Object, ByVal row As Integer, ByVal col As Integer, ByRef triggColCount As Integer, ByRef retryErrorMsg As String) ' header row
        ' 13/08/2015 - moved this into a procedure called by both markets changed and selection changed. Added new code to find last column, clear down extra triggers and branch for automatic selection of greyhound triggers when market races.
        If (tb.includeSPInExcel = True) Then triggColCount += 1
        If (tb.includeRaceCardNrInExcel = True) Then triggColCount += 1
        If (tb.includeFormInExcel = True) Then triggColCount += 1
        If (tb.includeDaysSinceLastRunInExcel = True) Then triggColCount += 1
        If (tb.includeJockeyInExcel = True) Then triggColCount += 1
        If (tb.includeTrainerInExcel = True) Then triggColCount += 1
        If (tb.includeOwnerInExcel = True) Then triggColCount += 1
        If (tb.includeAgeWeightInExcel = True) Then triggColCount += 1
        If (tb.includeBredInExcel = True) Then triggColCount += 1
        If (tb.includeDamInExcel = True) Then triggColCount += 1
        If (tb.includeSireInExcel = True) Then triggColCount += 1
        If (tb.includeDamSireInExcel = True) Then triggColCount += 1
        If (tb.includeColourSexInExcel = True) Then triggColCount += 1
        If (tb.includeOfficialRatingInExcel = True) Then triggColCount += 1
        If (tb.includeForecastPriceInExcel = True) Then triggColCount += 1
        If (tb.includeJockeyClaimInExcel = True) Then triggColCount += 1
        If (tb.includeWearingInExcel = True) Then triggColCount += 1
        If (tb.includeStallDrawInExcel = True) Then triggColCount += 1
        If (tb.includeOffsetMatchedFlagInExcel = True) Then triggColCount += 1
        If (tb.includeOffsetBetRefsInExcel = True) Then triggColCount += 1
        If (tb.includeAvgLastMatchedPriceInExcel = True) Then triggColCount += 1
        If (tb.includeDogMFInExcel = True) Then triggColCount += 1
        If (tb.includeSelecIdInExcel = True) Then triggColCount += 1
        If (tb.includeSilksURLInExcel = True) Then triggColCount += 1
        If (tb.includeSilksDescInExcel = True) Then triggColCount += 1
        If (tb.includeLevelProfitInExcel = True) Then triggColCount += 1
        ' Six columns, matching the six tennis headers written below.
        If (tb.includeTennisScoresInExcel = True) Then triggColCount += 6
        If (tb.includeRaceStatusInExcel = True) Then triggColCount += 1
        If (tb.includeResultInExcel = True) Then triggColCount += 1
        If updateAfterMarketChanged Then ' 13/08/2015 put this entire procedure in this wrapper => can now clear triggers for existing rows when selection is changed. Also updates all columns rather than just the Odds column; necessary in case a changed number of couplings has shifted them.
            ' ReDim replaces the caller's array, because wCellsT is ByRef. Its upper bound
            ' triggColCount gives triggColCount + 1 header cells.
            ReDim wCellsT(0, triggColCount) ' lateral array of trigger headings
            wCellsT(0, 0) = "Trigger"
            wCellsT(0, 1) = "Odds"
            wCellsT(0, 2) = "Stake"
            wCellsT(0, 3) = "Bet ref"
            wCellsT(0, 4) = "Bet time"
            wCellsT(0, 5) = "Avg matched odds" ' 14/02/2024
            wCellsT(0, 6) = "Matched stake" ' 14/02/2024
            wCellsT(0, 7) = "Profit / Loss"
            ' i starts at the last fixed header index. Each enabled flag advances it by exactly
            ' the amount it added to the count above, so the order of these lines sets the column
            ' order of the optional fields.
            Dim i = 7
            If (tb.includeSPInExcel = True) Then i += 1 : wCellsT(0, i) = "SP"
            If (tb.includeRaceCardNrInExcel = True) Then i += 1 : wCellsT(0, i) = "Saddle cloth"
            If (tb.includeFormInExcel = True) Then i += 1 : wCellsT(0, i) = "Form"
            If (tb.includeDaysSinceLastRunInExcel = True) Then i += 1 : wCellsT(0, i) = "Days since last run"
            If (tb.includeJockeyInExcel = True) Then i += 1 : wCellsT(0, i) = "Jockey"
            If (tb.includeTrainerInExcel = True) Then i += 1 : wCellsT(0, i) = "Trainer"
            If (tb.includeOwnerInExcel = True) Then i += 1 : wCellsT(0, i) = "Owner"
            If (tb.includeAgeWeightInExcel = True) Then i += 1 : wCellsT(0, i) = "Age/Weight"
            If (tb.includeBredInExcel = True) Then i += 1 : wCellsT(0, i) = "Bred"
            If (tb.includeDamInExcel = True) Then i += 1 : wCellsT(0, i) = "Dam"
            If (tb.includeSireInExcel = True) Then i += 1 : wCellsT(0, i) = "Sire"
            If (tb.includeDamSireInExcel = True) Then i += 1 : wCellsT(0, i) = "Dam Sire"
            If (tb.includeColourSexInExcel = True) Then i += 1 : wCellsT(0, i) = "Colour/Sex"
            If (tb.includeOfficialRatingInExcel = True) Then i += 1 : wCellsT(0, i) = "Official Rating"
            If (tb.includeForecastPriceInExcel = True) Then i += 1 : wCellsT(0, i) = "Forecast Price"
            If (tb.includeJockeyClaimInExcel = True) Then i += 1 : wCellsT(0, i) = "Jockey claim"
            If (tb.includeWearingInExcel = True) Then i += 1 : wCellsT(0, i) = "Wearing"
            If (tb.includeStallDrawInExcel = True) Then i += 1 : wCellsT(0, i) = "Stall draw"
            If (tb.includeOffsetMatchedFlagInExcel = True) Then i += 1 : wCellsT(0, i) = "Offset bet matched"
            If (tb.includeOffsetBetRefsInExcel = True) Then i += 1 : wCellsT(0, i) = "Offset bet references"
            If (tb.includeAvgLastMatchedPriceInExcel = True) Then i += 1 : wCellsT(0, i) = "Average last price matched" ' 09/07/2014
            If (tb.includeDogMFInExcel = True) Then i += 1 : wCellsT(0, i) = "MR"
            If (tb.includeSelecIdInExcel = True) Then i += 1 : wCellsT(0, i) = "Selection ID"
            If (tb.includeSilksURLInExcel = True) Then i += 1 : wCellsT(0, i) = "Silks URL"
            If (tb.includeSilksDescInExcel = True) Then i += 1 : wCellsT(0, i) = "Silks Description"
            If (tb.includeLevelProfitInExcel = True) Then i += 1 : wCellsT(0, i) = "Close Profit/Loss" ' 17/03/2025
            If (tb.includeTennisScoresInExcel = True) Then
                i += 1 : wCellsT(0, i) = "Sets"
                i += 1 : wCellsT(0, i) = "Games"
                i += 1 : wCellsT(0, i) = "Points"
                i += 1 : wCellsT(0, i) = "Server"
                i += 1 : wCellsT(0, i) = "Incident"
                i += 1 : wCellsT(0, i) = "Set Scores"
            End If
            If (tb.includeRaceStatusInExcel = True) Then i += 1 : wCellsT(0, i) = "Race Status" ' 01/06/2022
            If (tb.includeResultInExcel = True) Then i += 1 : wCellsT(0, i) = "Result" ' 04/06/2023
            ' write trigger column headers
            xlRange2 = getXLRange(rowColToExcelRef(row + 3, col + 16), rowColToExcelRef(row + 3, col + 16 + triggColCount), "Getting trigger column header range", Nothing)
            ' The message is kept in the ByRef argument as well as thrown, so the caller can read
            ' it after catching.
            retryErrorMsg = setCells(xlRange2, wCellsT, "Writing trigger column headers")
            If retryErrorMsg <> "" Then
                Throw New System.Exception(retryErrorMsg)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Writes runner labels and prices into the caller's array, starting at array row 4. If any
    ''' exception occurs, it sleeps 10 ms and rebuilds every row from the first, with no limit on
    ''' attempts. An empty BetsData writes nothing and exits on the first pass.
    ''' </summary>
    Private Sub setOddsCells(ByVal wCells As Object)
        ' 17/05/2015: new procedure created by extracting code from createRunnerRows.
        Dim setOddsCellsTooFast As Boolean
        Do
            setOddsCellsTooFast = False
            Try
                For r As Integer = 0 To tb.BetsData.Rows.Count - 1
                    'spin runner info and odds
                    Dim pricesDataRow As Integer = r + 4 ' allowing for title and header rows
                    ' A leading quote makes Excel store the name as text. When race card numbers
                    ' are shown but the row has none, the bare selection name is written without a
                    ' quote.
                    If (Not tb.showRaceCardNrsInExcel) Then
                        wCells(pricesDataRow, 0) = "'" & tb.BetsData.Rows(r).Item("Selection") ' if we put a quote mark at the start we must take it off when reading back
                    ElseIf (tb.BetsData.Rows(r).Item("raceCardNo").ToString = "") Then
                        wCells(pricesDataRow, 0) = tb.BetsData.Rows(r).Item("Selection")
                    Else
                        ' For example, raceCardNo 3 and selection Alpha give "3. Alpha".
                        wCells(pricesDataRow, 0) = tb.BetsData.Rows(r).Item("raceCardNo").ToString & ". " & tb.BetsData.Rows(r).Item("Selection") ' "." here stops Excel autocorrecting to a date
                    End If
                    ' Columns 1 to 12 hold odds/amount pairs: back levels 3, 2, 1, then lay levels
                    ' 1, 2, 3. Odds go in odd columns and the money available in the following
                    ' even column.
                    wCells(pricesDataRow, 1) = getOdds(tb.BetsData.Rows(r).Item("Back Odds 3").ToString)
                    wCells(pricesDataRow, 2) = getMoneyAvailable(tb.BetsData.Rows(r).Item("Back Odds 3").ToString)
                    If (wCells(pricesDataRow, 2) = 0) Then wCells(pricesDataRow, 1) = 0 'as otherwise Excel will not interpret as numeric cell
                    wCells(pricesDataRow, 3) = getOdds(tb.BetsData.Rows(r).Item("Back Odds 2").ToString)
                    wCells(pricesDataRow, 4) = getMoneyAvailable(tb.BetsData.Rows(r).Item("Back Odds 2").ToString)
                    If (wCells(pricesDataRow, 4) = 0) Then wCells(pricesDataRow, 3) = 0
                    wCells(pricesDataRow, 5) = getOdds(tb.BetsData.Rows(r).Item("Back Odds 1").ToString)
                    wCells(pricesDataRow, 6) = getMoneyAvailable(tb.BetsData.Rows(r).Item("Back Odds 1").ToString)
                    If (wCells(pricesDataRow, 6) = 0) Then wCells(pricesDataRow, 5) = 0
                    wCells(pricesDataRow, 7) = getOdds(tb.BetsData.Rows(r).Item("Lay Odds 1").ToString)
                    wCells(pricesDataRow, 8) = getMoneyAvailable(tb.BetsData.Rows(r).Item("Lay Odds 1").ToString)
                    If (wCells(pricesDataRow, 8) = 0) Then wCells(pricesDataRow, 7) = 0
                    wCells(pricesDataRow, 9) = getOdds(tb.BetsData.Rows(r).Item("Lay Odds 2").ToString)
                    wCells(pricesDataRow, 10) = getMoneyAvailable(tb.BetsData.Rows(r).Item("Lay Odds 2").ToString)
                    If (wCells(pricesDataRow, 10) = 0) Then wCells(pricesDataRow, 9) = 0
                    wCells(pricesDataRow, 11) = getOdds(tb.BetsData.Rows(r).Item("Lay Odds 3").ToString)
                    wCells(pricesDataRow, 12) = getMoneyAvailable(tb.BetsData.Rows(r).Item("Lay Odds 3").ToString)
                    If (wCells(pricesDataRow, 12) = 0) Then wCells(pricesDataRow, 11) = 0
                    ' Columns 13 to 15 hold reduction factor, last matched and total matched,
                    ' which are the last of the 16 price-block columns.
                    wCells(pricesDataRow, 13) = getVal(tb.BetsData.Rows(r).Item("reductionFactor").ToString) ' 17/05/2015
                    wCells(pricesDataRow, 14) = getVal(tb.BetsData.Rows(r).Item("lastMatched").ToString) ' 17/05/2015
                    wCells(pricesDataRow, 15) = getVal(tb.BetsData.Rows(r).Item("totalMatched").ToString) ' 17/05/2015
                Next
            Catch ex As Exception 'Probably selections not loaded yet - try again
                Thread.Sleep(10)
                ' Forces another full pass. Rows already written are overwritten, so a partial
                ' earlier pass leaves no stale values.
                setOddsCellsTooFast = True
            End Try
        Loop While setOddsCellsTooFast
    End Sub

    ''' <summary>
    ''' When the market has fewer runners than before, this blanks the old rows left below the new
    ''' last runner. The first cleared row is row2 + pricesData.Count + 4, which is the row after
    ''' the last runner given the four title and header rows.
    ''' </summary>
    Private Sub removeSurplusRows(ByRef xlRange1 As Object, ByRef triggColCount As Integer, ByRef row2 As Integer, ByRef col As Integer, ByRef retryErrorMsg As String) ' 21/01/2020 - Clear potential uncleared rows below last selection if selection number reduced
        If updateAfterMarketChanged Then
            Dim j As Integer
            Dim cellBelow As Object = getCellValue(xlRange1, 1, 1, "Reading cell below last selection")
            ' An empty cell directly below the last runner is taken to mean nothing is left to
            ' clear.
            If (Str1(cellBelow) <> "") Then ' we can assume there are a whole lot of terms to be deleted
                ' find out how many there are
                j = 1
                ' j stops at the first index whose cell reads empty. The blank ranges below cover
                ' j rows, from the first row under the runners down.
                While Str1(getCellValue(xlRange1, j, 1, "")) <> ""
                    j += 1
                End While
                ' A new Object array holds only Nothing, so writing it blanks the 16 price-block
                ' columns.
                Dim wCells2(j, 15) As Object
                xlRange1 = getXLRange(rowColToExcelRef(row2 + (pricesData.Count + 4), col), rowColToExcelRef(row2 + (pricesData.Count + 4 + (j - 1)), col + 15), "Getting cell range below last selection", Nothing)
                retryErrorMsg = setCells(xlRange1, wCells2, "Writing blank cells below last selection")
                If retryErrorMsg <> "" Then
                    Throw New System.Exception(retryErrorMsg)
                End If
                ' And binds tighter than Or, so this reads as (clearTriggers And
                ' autoSelectClearsTriggers) Or (Not clearTriggers And manualSelectClearsTriggers).
                If tb.clearTriggers And tb.autoSelectClearsTriggers Or Not tb.clearTriggers And tb.manualSelectClearsTriggers Then ' 23/02/2018
                    ' Trigger column k sits at sheet column col + 16 + k. Starting at col + 19 (k
                    ' = 3, Bet ref) keeps Trigger, Odds and Stake and blanks everything from Bet
                    ' ref to the last trigger column.
                    ReDim wCells2(j, triggColCount - 2) ' 0 = blank 1 is the bet ref which needs to be cleared 2 is the matched stake changed 14/02/2024
                    xlRange1 = getXLRange(rowColToExcelRef(row2 + (pricesData.Count + 4), col + 19), rowColToExcelRef(row2 + (pricesData.Count + 4 + (j - 1)), col + 16 + triggColCount), "Getting trigger range", Nothing)
                    retryErrorMsg = setCells(xlRange1, wCells2, "Clearing bet refs")
                    If retryErrorMsg <> "" Then
                        Throw New System.Exception(retryErrorMsg)
                    End If
                Else
                    ' Starting at col + 23 (k = 7, Profit / Loss) keeps the first seven trigger
                    ' columns, Trigger through Matched stake. For example, with triggColCount 9,
                    ' columns col + 23 to col + 25 are blanked.
                    ReDim wCells2(j, triggColCount - 6) ' 20/09/2023 from -4 to -6
                    xlRange1 = getXLRange(rowColToExcelRef(row2 + (pricesData.Count + 4), col + 23), rowColToExcelRef(row2 + (pricesData.Count + 4 + (j - 1)), col + 16 + triggColCount), "Getting trigger range", Nothing) ' 07/01/2022 changed from 17 to 23
                    retryErrorMsg = setCells(xlRange1, wCells2, "Clearing bet refs")
                    If retryErrorMsg <> "" Then
                        Throw New System.Exception(retryErrorMsg)
                    End If
                End If
            End If
        End If
    End Sub

End Class
