' Keeps the per-runner bookkeeping block of the Excel trigger sheet up to date. In that block,
' column 1 holds the bet reference or a status word, and columns 2 to 5 hold bet time, average
' matched odds, matched stake and P&L. All methods except blankSupplementaryColumns take a 2-D
' cell array and a runner index r, and rewrite row r+1 of that array in place; reading and writing
' the sheet is left to the caller. blankSupplementaryColumns does its own range read and write,
' and runs only after a market change. All of them share tb settings and flags, plus betsData,
' which is keyed by bet id followed by "U" or "F". Column 1 can carry the markers "P", "N" and a
' "_" suffix, or the words PENDING, ERROR, CANCELLED, CLOSING and CLOSED.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports System.Runtime.InteropServices

Imports Betting_Assistant.MarketResp
Imports BAIme
Imports EO.WebBrowser
Imports System.Net.Http
Imports System.Security.Cryptography.X509Certificates

Partial Public Class Excel

    ''' <summary>
    ''' Does nothing unless updateAfterMarketChanged is set. Otherwise it reads the whole
    ''' bookkeeping block for every runner, blanks each enabled additional column, recomputes
    ''' P&amp;L and writes the block back. In wCells, runner r's name is in row r+4, column 0.
    ''' </summary>
    Private Sub blankSupplementaryColumns(ByRef xlRange3 As Object, wCells As Object, ByRef triggColCount As Integer, ByRef retryErrorMsg As String)
        Dim r As Integer, c1 As Integer = Nothing, c As Integer = Nothing

        If updateAfterMarketChanged Then
            ' c1 is used as the row and c as the column of tb.excelCell in the rowColToExcelRef
            ' calls below.
            excelRefToRowCol(tb.excelCell, c1, c)
            '-------------------------------------------------------------------------------------------------------------
            'following array will contain the cell refs/bet times, matched odds, matched stake, P and L and additional cols
            '-------------------------------------------------------------------------------------------------------------
            Dim wCellsS(numberRunners - 1, 4 + (triggColCount - 7)) As Object
            Dim i, j As Integer

            ' The block is numberRunners rows tall and triggColCount-2 columns wide; for example,
            ' triggColCount 10 with c 0 spans columns 19 to 26.
            xlRange3 = getXLRange(rowColToExcelRef(c1 + 4, c + 19), rowColToExcelRef(c1 + 4 + (numberRunners - 1), c + 16 + triggColCount), "Getting trigger range", Nothing)

            ' The sheet read replaces the array dimensioned above. Read and write failures are
            ' turned into exceptions so that a partial update is never written.
            wCellsS = getCells(xlRange3, retryErrorMsg, "Reading ref, bet time, matched odds, matched stake and P&L columns")
            If retryErrorMsg <> "" Then
                Throw New Exception(retryErrorMsg)
            End If

            For r = 0 To numberRunners - 1
                ' Column 5 is P&L, so the first enabled additional column lands in 6. Each enabled
                ' option takes the next column, so the order of these checks must match the
                ' sheet's column order.
                c = 5
                'following ensures that the supplementary additional column data is displayed as blank (and not as NA)
                'this avoids the error with double quotes being treated as empty strings (instead of missing)
                If tb.includeSPInExcel Then
                    c += 1
                    wCellsS(r + 1, c) = " "
                End If
                If tb.includeRaceCardNrInExcel Then
                    c += 1
                    wCellsS(r + 1, c) = " "
                End If
                If tb.includeFormInExcel Then
                    c += 1
                    wCellsS(r + 1, c) = " "
                End If
                If tb.includeDaysSinceLastRunInExcel Then
                    c += 1
                    wCellsS(r + 1, c) = " "
                End If
                If tb.includeJockeyInExcel Then
                    c += 1
                    wCellsS(r + 1, c) = " "
                End If
                If tb.includeTrainerInExcel Then
                    c += 1
                    wCellsS(r + 1, c) = " "
                End If
                If tb.includeOwnerInExcel Then
                    c += 1
                    wCellsS(r + 1, c) = " "
                End If
                If tb.includeAgeWeightInExcel Then
                    c += 1
                    wCellsS(r + 1, c) = " "
                End If
                If tb.includeBredInExcel Then
                    c += 1
                    wCellsS(r + 1, c) = " "
                End If
                If tb.includeDamInExcel Then
                    c += 1
                    wCellsS(r + 1, c) = " "
                End If
                If tb.includeSireInExcel Then
                    c += 1
                    wCellsS(r + 1, c) = " "
                End If
                If tb.includeDamSireInExcel Then
                    c += 1
                    wCellsS(r + 1, c) = " "
                End If
                If tb.includeColourSexInExcel Then
                    c += 1
                    wCellsS(r + 1, c) = " "
                End If
                If tb.includeOfficialRatingInExcel Then
                    c += 1
                    wCellsS(r + 1, c) = " "
                End If
                If tb.includeForecastPriceInExcel Then
                    c += 1
                    wCellsS(r + 1, c) = " "
                End If
                If tb.includeJockeyClaimInExcel Then
                    c += 1
                    wCellsS(r + 1, c) = " "
                End If
                If tb.includeWearingInExcel Then
                    c += 1
                    wCellsS(r + 1, c) = " "
                End If
                If tb.includeStallDrawInExcel Then
                    c += 1
                    wCellsS(r + 1, c) = " "
                End If
                If tb.includeOffsetMatchedFlagInExcel Then
                    c += 1
                    wCellsS(r + 1, c) = " "
                End If
                If tb.includeOffsetBetRefsInExcel Then
                    c += 1
                    wCellsS(r + 1, c) = " "
                End If
                If tb.includeAvgLastMatchedPriceInExcel Then
                    c += 1
                    wCellsS(r + 1, c) = " "
                End If
                If tb.includeDogMFInExcel Then
                    c += 1
                    wCellsS(r + 1, c) = " "
                End If
                If tb.includeSelecIdInExcel Then
                    c += 1
                    wCellsS(r + 1, c) = " "
                End If
                If tb.includeSilksURLInExcel Then
                    c += 1
                    wCellsS(r + 1, c) = " "
                End If
                If tb.includeSilksDescInExcel Then
                    c += 1
                    wCellsS(r + 1, c) = " "
                End If
                If tb.includeLevelProfitInExcel Then
                    c += 1
                    wCellsS(r + 1, c) = " "
                End If
                ' Tennis scores occupy six consecutive columns, so enabling them shifts every
                ' later column by six.
                If tb.includeTennisScoresInExcel Then
                    c += 1
                    wCellsS(r + 1, c) = " "
                    c += 1
                    wCellsS(r + 1, c) = " "
                    c += 1
                    wCellsS(r + 1, c) = " "
                    c += 1
                    wCellsS(r + 1, c) = " "
                    c += 1
                    wCellsS(r + 1, c) = " "
                    c += 1
                    wCellsS(r + 1, c) = " "
                End If
                If tb.includeRaceStatusInExcel Then
                    c += 1
                    wCellsS(r + 1, c) = " "
                End If
                If tb.includeResultInExcel Then
                    c += 1
                    wCellsS(r + 1, c) = " "
                End If

                ' i stays -1 when no price entry matches the runner's name. The loop does not exit
                ' early, so with duplicate names the last match wins.
                i = -1
                For j = 0 To pricesData.Count - 1
                    ' Mid(..., 2) drops the first character of the name cell before comparing it
                    ' with selectionName.
                    If pricesData.Item(j).selectionName = Mid(wCells(r + 4, 0), 2) Then
                        i = j
                    End If
                Next

                ' Win markets follow excelWinPandL and other markets follow excelPlacePandL. With
                ' the flag set, the cell gets text such as "12.5;-4" (profit;liability); otherwise
                ' it gets the plain profit number. Runners with no price entry get 0.
                If tb.numberOfWinners = 1 Then
                    If Not tb.excelWinPandL Then
                        If i <> -1 Then
                            wCellsS(r + 1, 5) = tb.gridProfit(i)
                        Else
                            wCellsS(r + 1, 5) = 0
                        End If
                    Else
                        If i <> -1 Then
                            wCellsS(r + 1, 5) = tb.gridProfit(i).ToString & ";" & tb.gridLiability(i).ToString
                        Else
                            wCellsS(r + 1, 5) = 0
                        End If
                    End If
                Else
                    If Not tb.excelPlacePandL Then
                        If i <> -1 Then
                            wCellsS(r + 1, 5) = tb.gridProfit(i)
                        Else
                            wCellsS(r + 1, 5) = 0
                        End If
                    Else
                        If i <> -1 Then
                            wCellsS(r + 1, 5) = tb.gridProfit(i).ToString & ";" & tb.gridLiability(i).ToString
                        Else
                            wCellsS(r + 1, 5) = 0
                        End If
                    End If
                End If
            Next r
            ' Writes back the same range that was read, so cells of disabled columns are returned
            ' unchanged.
            retryErrorMsg = setCells(xlRange3, wCellsS, "Writing ref, bet time, matched odds, matched stake, P&L and additional columns (after market changed)")
            If retryErrorMsg <> "" Then
                Throw New Exception(retryErrorMsg)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Refreshes columns 3 and 4 from getAverageOddsMatched for the reference in column 1. It adds
    ''' the "P" marker once a matching bet has stake matched. xlRef is returned with any "_" suffix
    ''' and "P" removed.
    ''' </summary>
    Private Sub updateAverageOddsMatched(wCellsT1 As Object, r As Integer, ByRef xlRef As String)
        Dim ret, orig As String
        Dim calcOddsMatched, calcStakeMatched As Decimal

        ' Skipped for blank cells, for cells starting with PENDING or ERROR, and while
        ' clearTriggers is set.
        If Str1(wCellsT1(r + 1, 1)) <> "" And
            Mid(Str1(wCellsT1(r + 1, 1)), 1, 7) <> "PENDING" And
            Mid(Str1(wCellsT1(r + 1, 1)), 1, 5) <> "ERROR" And
            tb.clearTriggers = False Then
            'this will update the average odds matched (if set and a trigger behind the same excel cell ref has matched)
            ret = ""
            xlRef = wCellsT1(r + 1, 1)
            ' Splits at the first underscore: "123N_5" gives ret "5" and xlRef "123N".
            If InStr(xlRef, "_") <> 0 Then
                ret = Mid(xlRef, InStr(xlRef, "_") + 1)
                xlRef = Left(xlRef, InStr(xlRef, "_") - 1)
            End If
            ' Removing "P" first stops the marker from being doubled when it is re-appended below.
            ' "N" stays in xlRef but is dropped for the lookups.
            xlRef = Replace(xlRef, "P", "")
            getAverageOddsMatched(Replace(xlRef, "N", ""), calcOddsMatched, calcStakeMatched)
            wCellsT1(r + 1, 3) = calcOddsMatched
            wCellsT1(r + 1, 4) = calcStakeMatched
            ' Bets are looked up under the numeric id plus "U", e.g. "123U".
            orig = Replace(xlRef, "N", "") & "U"
            Dim b As MUBet
            If betsData.ContainsKey(orig) Then
                b = CType(betsData(orig), MUBet)
            Else
                b = Nothing
            End If
            ' With a "123U" bet present and stake above 0, "123N_5" becomes "123NP_5". Without a
            ' bet or matched stake, column 1 is left as it was.
            If Not IsNothing(b) And calcStakeMatched > 0 Then
                If ret = "" Then
                    wCellsT1(r + 1, 1) = xlRef & "P"
                Else
                    wCellsT1(r + 1, 1) = xlRef & "P_" & ret
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the same win/place P&amp;L format rule as blankSupplementaryColumns. id must be a
    ''' valid index into tb.gridProfit and tb.gridLiability.
    ''' </summary>
    Private Sub updateProfitAndLoss(wCellsT1 As Object, r As Integer, id As Integer)

        If tb.numberOfWinners = 1 Then
            'assumes number of winners is never changed mid-play(i.e. number of winners will stay the same)
            If Not tb.excelWinPandL Then
                wCellsT1(r + 1, 5) = tb.gridProfit(id)
            Else
                wCellsT1(r + 1, 5) = tb.gridProfit(id).ToString & ";" & tb.gridLiability(id).ToString
            End If
        Else
            If Not tb.excelPlacePandL Then
                wCellsT1(r + 1, 5) = tb.gridProfit(id)
            Else
                wCellsT1(r + 1, 5) = tb.gridProfit(id).ToString & ";" & tb.gridLiability(id).ToString
            End If
        End If
    End Sub

    ''' <summary>
    ''' Acts only when column 1 starts with a positive number and has no "_" suffix. Val reads
    ''' leading digits, so "456P" qualifies while "CANCELLED" does not.
    ''' </summary>
    Private Sub checkIfBetCancelled(wCellsT1 As Object, r As Integer, ByRef xlRef As String)
        'required for partial back/lays(e.g. EAW_5  N&P)
        If Val(Trim(Str1(wCellsT1(r + 1, 1)))) > 0 AndAlso InStr(Str1(wCellsT1(r + 1, 1)), "_") = 0 Then
            'the following will assign the cell ref to string "xlRef" (this will have "P" appended for partial back/lays)
            xlRef = Trim(Str1(wCellsT1(r + 1, 1)))
            Dim b As MUBet
            ' Strips both markers to get the plain id, then tries the "U" key, e.g. "456NP" gives
            ' "456U".
            Dim orig As String = Replace(Replace(xlRef, "P", ""), "N", "") & "U"
            If betsData.ContainsKey(orig) Then
                b = CType(betsData(orig), MUBet)
            Else
                b = Nothing
            End If
            If IsNothing(b) Then
                'the following requires changing bet type from U to F
                orig = Replace(orig, "U", "F")
                If betsData.ContainsKey(orig) Then
                    b = CType(betsData(orig), MUBet)
                Else
                    b = Nothing
                End If
                If IsNothing(b) Then
                    'following will be run on very first pass only
                    'this avoids bets coming back as unmatched on the very first pass even though they are matched (bets from previous session)
                    Dim bresp As GetBetResp = getBet(Replace(orig, "F", ""))
                    If Not IsNothing(bresp) Then
                        If Not IsNothing(bresp.bet) Then
                            ' Only for these four statuses is the cell marked CANCELLED. If
                            ' ExcelPersistBet still knows the bet id, a diagnostic is logged
                            ' instead and the cell is left alone.
                            If bresp.bet.betStatus = BetStatusEnum.C Or bresp.bet.betStatus = BetStatusEnum.L Or bresp.bet.betStatus = BetStatusEnum.S Or bresp.bet.betStatus = BetStatusEnum.V Then
                                'n.b. bet may be partial so don't append "C" to any number in column A!
                                If Not ExcelPersistBet.betExists(CStr(bresp.bet.betId)) Then wCellsT1(r + 1, 1) = "CANCELLED" Else logDiagnostic(tb, CStr(bresp.bet.betId) & " slow to appear in listCurrentOrders", Nothing)
                            End If
                        End If
                    End If
                Else
                    ' When the bet exists under the "F" key, a trailing "P" marker is removed,
                    ' e.g. "456P" becomes "456". Replace drops every "P" in the reference.
                    If Mid(xlRef, Len(xlRef), 1) = "P" Then
                        wCellsT1(r + 1, 1) = Replace(xlRef, "P", "")
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the row only after a market change. With clearTriggers set, this depends on
    ''' autoSelectClearsTriggers; without it, it depends on manualSelectClearsTriggers.
    ''' </summary>
    Private Sub clearRefsAfterMarketChange(wCellsT1 As Object, r As Integer)
        If (tb.clearTriggers And updateAfterMarketChanged And tb.autoSelectClearsTriggers = True) Or
            (tb.clearTriggers = False And updateAfterMarketChanged And tb.manualSelectClearsTriggers = True) Then
            ' Text columns reset to "" and odds and stake reset to 0, matching the types the other
            ' methods write.
            wCellsT1(r + 1, 1) = ""
            wCellsT1(r + 1, 2) = ""
            wCellsT1(r + 1, 3) = 0
            wCellsT1(r + 1, 4) = 0
            wCellsT1(r + 1, 5) = ""
        End If
    End Sub

    ''' <summary>
    ''' Turns CLOSING into CLOSED once the closing entry for this runner index is filled. AndAlso
    ''' makes sure the CType cast runs only when the key exists. Removing the entry means each
    ''' closing is reported once.
    ''' </summary>
    Private Sub updateClosingStatus(wCellsT1 As Object, r As Integer, id As Integer)
        If Str1(wCellsT1(r + 1, 1)) = "CLOSING" AndAlso closingIdxs.ContainsKey(id.ToString) AndAlso CType(closingIdxs(id.ToString), FillOrUpdate).filled Then
            wCellsT1(r + 1, 1) = "CLOSED"
            closingIdxs.Remove(id.ToString)
        End If
    End Sub
End Class
