' Works out, for each runner row of the bets table, a bet that would level the position across
' runners. Each bet has a stake, odds and a side, back "B" or lay "L". A second version uses odds
' shifted by a configured tick offset. A first pass over the Liability column finds the biggest
' loss, the smallest and largest non-negative values, and a sorted copy of all values. A second
' pass picks lay or back for each row and writes the LevelProfit and AltLevelProfit columns; two
' later checks in that pass can overwrite the pick when all but one runner share the same value.
' The selected row (prevRow) then goes to showFuturePosition, or the future columns are cleared.
Imports System.Data.OleDb
Imports EO.WebBrowser.DOM
Imports System.Net.Http
Imports BAWebUtility.JSON
Imports EO.WebBrowser

Partial Public Class betfairTabPage
    Inherits TabPage

    ''' <summary>
    ''' All results go into BetsData columns. Any exception is caught and logged, so a failure
    ''' part-way through leaves the rows already written as they are.
    ''' </summary>
    Public Sub calcGreenUp()
        Try
            ' For a place market, no columns are written and no future position is shown.
            If showPlaceMarketSelected Then
                Exit Sub
            End If
            ' Only single-winner, non-Asian markets without the custom green-up column take the
            ' whole-book path below. Every other case is handed to calcGreenUpIndividual.
            If marketDetails.numberOfWinners = 1 And Not asianMarket And Not gridInterface.grid.greenUpCustomColumnVisible Then
                Dim rowIndex, runnerIndex As Integer
                Dim stake, layOdds, backOdds, liability, rowLiability, biggestLoss, lowestProfit, highestProfit As Decimal
                Dim highestProfitCount, lowestProfitCount As Integer
                Dim lowestLiability, highestLiability As Decimal
                ' Holds one Liability per row, grossed up for commission when positive. It is
                ' sorted ascending after the scan and handed to getNextLowest.
                Dim sortedLiabilities(BetsData.Rows.Count - 1) As Decimal
                biggestLoss = 0
                ' 10000000 and -10000000 act as sentinels that any real liability replaces. If
                ' lowestProfit still equals 10000000 later, no row has set it.
                lowestProfit = 10000000
                highestProfit = 0
                lowestLiability = 10000000
                highestLiability = -10000000
                For runnerIndex = 0 To BetsData.Rows.Count - 1
                    ' Liability is stored as text and parsed with getVal. This first pass gathers
                    ' the extremes that every stake below depends on.
                    rowLiability = getVal(BetsData.Rows(runnerIndex)("Liability").ToString())
                    If nettProfitAndLoss And rowLiability > 0 Then
                        ' With net P&L on, positive values are grossed up by 100/(100 -
                        ' commissionRate); for example, a rate of 5 turns 95 into 100. Negative
                        ' values are kept as they are.
                        sortedLiabilities(runnerIndex) = rowLiability * (100 / (100 - commissionRate))
                    Else
                        sortedLiabilities(runnerIndex) = rowLiability
                    End If
                    layOdds = getRealOdds(BetsData.Rows(runnerIndex)("Lay Odds 1").ToString())
                    If rowLiability < biggestLoss Then
                        biggestLoss = rowLiability
                    End If
                    ' Only zero or positive values compete for lowestProfit and highestProfit.
                    ' Negative values feed biggestLoss, which stays 0 when nothing is below zero.
                    If rowLiability >= 0 And rowLiability < lowestProfit Then
                        lowestProfit = rowLiability
                    End If
                    If rowLiability >= 0 And rowLiability > highestProfit Then
                        highestProfit = rowLiability
                    End If
                    If rowLiability < lowestLiability Then
                        lowestLiability = rowLiability
                    End If
                    If rowLiability > highestLiability Then
                        highestLiability = rowLiability
                    End If
                Next
                ' When every runner shows a loss, the range of the losses is used instead. For
                ' example, liabilities -30 and -10 give lowestProfit -30 and highestProfit -10.
                If lowestLiability < 0 And highestLiability < 0 Then
                    lowestProfit = lowestLiability
                    highestProfit = highestLiability
                End If
                ' The array is sorted after its positive entries were grossed up, so it is in the
                ' same units as lowestProfit once that value is grossed up below.
                Array.Sort(sortedLiabilities)
                ' These counts compare raw Liability values with lowestProfit and highestProfit.
                ' That is why they run before those two values are grossed up for commission.
                highestProfitCount = 0
                lowestProfitCount = 0
                For runnerIndex = 0 To BetsData.Rows.Count - 1
                    rowLiability = getVal(BetsData.Rows(runnerIndex)("Liability").ToString())
                    If rowLiability = highestProfit Then
                        highestProfitCount += 1
                    End If
                    If rowLiability = lowestProfit Then
                        lowestProfitCount += 1
                    End If
                Next
                ' The < 10000000 test keeps the sentinel from being scaled, so later checks
                ' against 10000000 still recognise it.
                If lowestProfit > 0 And lowestProfit < 10000000 And nettProfitAndLoss Then
                    lowestProfit = lowestProfit * (100 / (100 - commissionRate))
                End If
                If highestProfit > 0 And highestProfit < 10000000 And nettProfitAndLoss Then
                    highestProfit = highestProfit * (100 / (100 - commissionRate))
                End If
                ' Second pass. A row above the lowest profit is laid and any other row is backed.
                ' The two checks further down may then replace that choice for the same row.
                For rowIndex = 0 To BetsData.Rows.Count - 1
                    If getVal(BetsData.Rows(rowIndex)("Liability").ToString()) > 0 Then
                        If nettProfitAndLoss Then
                            liability = getVal(BetsData.Rows(rowIndex)("Liability").ToString()) * (100 / (100 - commissionRate))
                        Else
                            liability = getVal(BetsData.Rows(rowIndex)("Liability").ToString())
                        End If
                    Else
                        liability = getVal(BetsData.Rows(rowIndex)("Liability").ToString())
                    End If
                    ' And binds tighter than Or, so this reads: above lowestProfit, or equal to it
                    ' while there is a loss that is not this same value.
                    If liability > lowestProfit Or liability = lowestProfit And biggestLoss <> 0 And biggestLoss <> liability Then
                        layOdds = getRealOdds(BetsData.Rows(rowIndex)("Lay Odds 1").ToString())
                        If layOdds <> 0 Then
                            If biggestLoss <> 0 Then
                                ' A lay stake S = (L - P)/O levels the row, because laying S at
                                ' odds O changes this runner by -S(O-1) and every other runner by
                                ' +S. With L = 50, P = 10 and O = 5, S = 8 and both outcomes
                                ' become 18. When a runner is at a loss, L + |loss| equals L -
                                ' loss, so the same formula levels to that loss instead.
                                stake = Math.Round((liability + Math.Abs(biggestLoss)) / layOdds, 2)
                            Else
                                stake = Math.Round((liability - lowestProfit) / layOdds, 2)
                            End If
                            BetsData.Rows(rowIndex)("LevelProfitStake") = stake
                            BetsData.Rows(rowIndex)("LevelProfitOdds") = layOdds.ToString()
                            BetsData.Rows(rowIndex)("LevelProfitBetType") = "L"
                        Else
                            ' Without lay odds the side is still set to L, with a zero stake, and
                            ' the odds column is left as it was.
                            BetsData.Rows(rowIndex)("LevelProfitStake") = "0"
                            BetsData.Rows(rowIndex)("LevelProfitBetType") = "L"
                        End If
                        ' When altLevelProfitOffsetOpposing is on, the alternative lay price
                        ' starts from the back odds and a positive offset goes through addTicks.
                        ' Otherwise it starts from the lay odds and a positive offset goes through
                        ' minusTicks. A negative offset swaps the two calls.
                        If My.Settings.altLevelProfitOffsetOpposing Then
                            layOdds = getRealOdds(BetsData.Rows(rowIndex)("Back Odds 1").ToString())
                        Else
                            layOdds = getRealOdds(BetsData.Rows(rowIndex)("Lay Odds 1").ToString())
                        End If
                        If layOdds <> 0 Then
                            If My.Settings.altLevelProfitOffsetOpposing Then
                                If My.Settings.altLevelProfitTickOffset >= 0 Then
                                    layOdds = addTicks(layOdds, My.Settings.altLevelProfitTickOffset, False)
                                Else
                                    layOdds = minusTicks(layOdds, Math.Abs(My.Settings.altLevelProfitTickOffset), False)
                                End If
                            ElseIf My.Settings.altLevelProfitTickOffset >= 0 Then
                                layOdds = minusTicks(layOdds, My.Settings.altLevelProfitTickOffset, False)
                            Else
                                layOdds = addTicks(layOdds, Math.Abs(My.Settings.altLevelProfitTickOffset), False)
                            End If
                            ' Same formula as the main lay stake, divided by the shifted odds
                            ' instead.
                            If biggestLoss <> 0 Then
                                stake = Math.Round((liability + Math.Abs(biggestLoss)) / layOdds, 2)
                            Else
                                stake = Math.Round((liability - lowestProfit) / layOdds, 2)
                            End If
                            BetsData.Rows(rowIndex)("AltLevelProfitStake") = stake
                            BetsData.Rows(rowIndex)("AltLevelProfitOdds") = layOdds.ToString()
                            BetsData.Rows(rowIndex)("AltLevelProfitBetType") = "L"
                        Else
                            BetsData.Rows(rowIndex)("AltLevelProfitStake") = "0"
                            BetsData.Rows(rowIndex)("AltLevelProfitBetType") = "L"
                        End If
                    Else
                        ' No back stake is computed while lowestProfit is still the sentinel; the
                        ' row gets side B with a zero stake.
                        If lowestProfit <> 10000000 Then
                            backOdds = getRealOdds(BetsData.Rows(rowIndex)("Back Odds 1").ToString())
                            If backOdds <> 0 Then
                                rowLiability = Math.Abs(liability)
                                If liability <> lowestProfit Then
                                    ' A back stake S = (|L| + P)/B backs this runner up: backing S
                                    ' at odds B adds S(B-1) to this runner and takes S from every
                                    ' other one. With L = -20, P = 10 and B = 3, S = 10, and both
                                    ' outcomes end at 0.
                                    stake = Math.Round((rowLiability + lowestProfit) / backOdds, 2)
                                Else
                                    ' A row that is itself the lowest profit is levelled against
                                    ' the value getNextLowest returns from sortedLiabilities, not
                                    ' against itself.
                                    stake = Math.Round((rowLiability + getNextLowest(lowestProfit, sortedLiabilities)) / backOdds, 2)
                                End If
                                ' At back odds of exactly 1000, a stake below sessMinStake is set
                                ' to 0 instead of being shown.
                                If backOdds = 1000 And stake < sessMinStake Then
                                    stake = 0
                                End If
                                BetsData.Rows(rowIndex)("LevelProfitStake") = stake
                                BetsData.Rows(rowIndex)("LevelProfitOdds") = backOdds.ToString()
                                BetsData.Rows(rowIndex)("LevelProfitBetType") = "B"
                            Else
                                BetsData.Rows(rowIndex)("LevelProfitStake") = "0"
                                BetsData.Rows(rowIndex)("LevelProfitBetType") = "B"
                            End If
                        Else
                            BetsData.Rows(rowIndex)("LevelProfitStake") = "0"
                            BetsData.Rows(rowIndex)("LevelProfitBetType") = "B"
                        End If
                        If lowestProfit <> 10000000 Then
                            ' The back-side offset runs the opposite way to the lay side. With the
                            ' opposing option on, the price starts from the lay odds and a
                            ' positive offset goes through minusTicks. Otherwise it starts from
                            ' the back odds and a positive offset goes through addTicks.
                            If My.Settings.altLevelProfitOffsetOpposing Then
                                backOdds = getRealOdds(BetsData.Rows(rowIndex)("Lay Odds 1").ToString())
                            Else
                                backOdds = getRealOdds(BetsData.Rows(rowIndex)("Back Odds 1").ToString())
                            End If
                            If backOdds <> 0 Then
                                If My.Settings.altLevelProfitOffsetOpposing Then
                                    If My.Settings.altLevelProfitTickOffset >= 0 Then
                                        backOdds = minusTicks(backOdds, My.Settings.altLevelProfitTickOffset, False)
                                    Else
                                        backOdds = addTicks(backOdds, Math.Abs(My.Settings.altLevelProfitTickOffset), False)
                                    End If
                                ElseIf My.Settings.altLevelProfitTickOffset >= 0 Then
                                    backOdds = addTicks(backOdds, My.Settings.altLevelProfitTickOffset, False)
                                Else
                                    backOdds = minusTicks(backOdds, Math.Abs(My.Settings.altLevelProfitTickOffset), False)
                                End If
                                rowLiability = Math.Abs(liability)
                                ' Unlike the main back stake, this one does not switch to
                                ' getNextLowest for a row equal to lowestProfit.
                                stake = Math.Round((rowLiability + lowestProfit) / backOdds, 2)
                                If backOdds = 1000 And stake < sessMinStake Then
                                    stake = 0
                                End If
                                BetsData.Rows(rowIndex)("AltLevelProfitStake") = stake
                                BetsData.Rows(rowIndex)("AltLevelProfitOdds") = backOdds.ToString()
                                BetsData.Rows(rowIndex)("AltLevelProfitBetType") = "B"
                            Else
                                BetsData.Rows(rowIndex)("AltLevelProfitStake") = "0"
                                BetsData.Rows(rowIndex)("AltLevelProfitBetType") = "B"
                            End If
                        Else
                            BetsData.Rows(rowIndex)("AltLevelProfitStake") = "0"
                            BetsData.Rows(rowIndex)("AltLevelProfitBetType") = "B"
                        End If
                    End If
                    ' This check runs after the first choice and overwrites it when all rows but
                    ' one sit at highestProfit, counted on raw values. The one lower row is backed
                    ' up to that level. For example, L = 4, highest 10 and B = 3 give S = 2, and
                    ' both outcomes become 8.
                    If liability < highestProfit And liability >= 0 And highestProfit > 0 And highestProfitCount = BetsData.Rows.Count - 1 Then
                        backOdds = getRealOdds(BetsData.Rows(rowIndex)("Back Odds 1").ToString())
                        If backOdds <> 0 Then
                            stake = Math.Round((highestProfit - liability) / backOdds, 2)
                            If backOdds = 1000 And stake < sessMinStake Then
                                stake = 0
                            End If
                            BetsData.Rows(rowIndex)("LevelProfitStake") = stake
                            BetsData.Rows(rowIndex)("LevelProfitOdds") = backOdds.ToString()
                            BetsData.Rows(rowIndex)("LevelProfitBetType") = "B"
                        Else
                            BetsData.Rows(rowIndex)("LevelProfitStake") = "0"
                            BetsData.Rows(rowIndex)("LevelProfitBetType") = "B"
                        End If
                        ' The same tick-offset rules as the earlier back-side alternative apply
                        ' here.
                        If My.Settings.altLevelProfitOffsetOpposing Then
                            backOdds = getRealOdds(BetsData.Rows(rowIndex)("Lay Odds 1").ToString())
                        Else
                            backOdds = getRealOdds(BetsData.Rows(rowIndex)("Back Odds 1").ToString())
                        End If
                        If backOdds <> 0 Then
                            If My.Settings.altLevelProfitOffsetOpposing Then
                                If My.Settings.altLevelProfitTickOffset >= 0 Then
                                    backOdds = minusTicks(backOdds, My.Settings.altLevelProfitTickOffset, False)
                                Else
                                    backOdds = addTicks(backOdds, Math.Abs(My.Settings.altLevelProfitTickOffset), False)
                                End If
                            ElseIf My.Settings.altLevelProfitTickOffset >= 0 Then
                                backOdds = addTicks(backOdds, My.Settings.altLevelProfitTickOffset, False)
                            Else
                                backOdds = minusTicks(backOdds, Math.Abs(My.Settings.altLevelProfitTickOffset), False)
                            End If
                            stake = Math.Round((highestProfit - liability) / backOdds, 2)
                            If backOdds = 1000 And stake < sessMinStake Then
                                stake = 0
                            End If
                            BetsData.Rows(rowIndex)("AltLevelProfitStake") = stake
                            BetsData.Rows(rowIndex)("AltLevelProfitOdds") = backOdds.ToString()
                            BetsData.Rows(rowIndex)("AltLevelProfitBetType") = "B"
                        Else
                            BetsData.Rows(rowIndex)("AltLevelProfitStake") = "0"
                            BetsData.Rows(rowIndex)("AltLevelProfitBetType") = "B"
                        End If
                    End If
                    ' Mirror case: when all rows but one sit at lowestProfit, the single higher
                    ' row is laid down by the gap. For example, highest 30, lowest 10 and O = 4
                    ' give S = 5, and both outcomes become 15.
                    If liability = highestProfit And liability > 0 And highestProfit <> lowestProfit And lowestProfitCount = BetsData.Rows.Count - 1 Then
                        layOdds = getRealOdds(BetsData.Rows(rowIndex)("Lay Odds 1").ToString())
                        If layOdds <> 0 Then
                            stake = Math.Round((highestProfit - lowestProfit) / layOdds, 2)
                            BetsData.Rows(rowIndex)("LevelProfitStake") = stake
                            BetsData.Rows(rowIndex)("LevelProfitOdds") = layOdds.ToString()
                            BetsData.Rows(rowIndex)("LevelProfitBetType") = "L"
                        Else
                            BetsData.Rows(rowIndex)("LevelProfitStake") = "0"
                            BetsData.Rows(rowIndex)("LevelProfitBetType") = "L"
                        End If
                        ' The same tick-offset rules as the earlier lay-side alternative apply
                        ' here.
                        If My.Settings.altLevelProfitOffsetOpposing Then
                            layOdds = getRealOdds(BetsData.Rows(rowIndex)("Back Odds 1").ToString())
                        Else
                            layOdds = getRealOdds(BetsData.Rows(rowIndex)("Lay Odds 1").ToString())
                        End If
                        If layOdds <> 0 Then
                            If My.Settings.altLevelProfitOffsetOpposing Then
                                If My.Settings.altLevelProfitTickOffset >= 0 Then
                                    layOdds = addTicks(layOdds, My.Settings.altLevelProfitTickOffset, False)
                                Else
                                    layOdds = minusTicks(layOdds, Math.Abs(My.Settings.altLevelProfitTickOffset), False)
                                End If
                            ElseIf My.Settings.altLevelProfitTickOffset >= 0 Then
                                layOdds = minusTicks(layOdds, My.Settings.altLevelProfitTickOffset, False)
                            Else
                                layOdds = addTicks(layOdds, Math.Abs(My.Settings.altLevelProfitTickOffset), False)
                            End If
                            stake = Math.Round((highestProfit - lowestProfit) / layOdds, 2)
                            BetsData.Rows(rowIndex)("AltLevelProfitStake") = stake
                            BetsData.Rows(rowIndex)("AltLevelProfitOdds") = layOdds.ToString()
                            BetsData.Rows(rowIndex)("AltLevelProfitBetType") = "L"
                        Else
                            BetsData.Rows(rowIndex)("AltLevelProfitStake") = "0"
                            BetsData.Rows(rowIndex)("AltLevelProfitBetType") = "L"
                        End If
                    End If
                Next
                ' Nothing more happens if prevRow is outside the table. Otherwise, a stake of at
                ' least 0.01 on either version drives showFuturePosition for that one row. Without
                ' such a stake, the future columns of every row are blanked.
                If prevRow >= 0 And prevRow < BetsData.Rows.Count Then
                    If getVal(BetsData.Rows(prevRow)("LevelProfitStake").ToString()) >= 0.01D Or getVal(BetsData.Rows(prevRow)("AltLevelProfitStake").ToString()) >= 0.01 Then
                        ' Each argument is a one-element array read from the columns this pass
                        ' just wrote, so the future position matches the stakes shown.
                        showFuturePosition(New Integer() {prevRow}, New String() {BetsData.Rows(prevRow)("LevelProfitBetType").ToString()}, New Decimal() {getVal(BetsData.Rows(prevRow)("LevelProfitStake").ToString())}, New Decimal() {getVal(BetsData.Rows(prevRow)("LevelProfitOdds").ToString())}, New Decimal() {getVal(BetsData.Rows(prevRow)("AltLevelProfitOdds").ToString())}, New Decimal() {getVal(BetsData.Rows(prevRow)("AltLevelProfitStake").ToString())}, False)
                    Else
                        For runnerIndex = 0 To BetsData.Rows.Count - 1
                            BetsData.Rows(runnerIndex)("FutureLevelProfit") = ""
                            BetsData.Rows(runnerIndex)("AltFutureLevelProfit") = ""
                        Next
                    End If
                End If
            Else
                ' Multi-winner markets, Asian markets and grids showing the custom green-up column
                ' get their stakes from calcGreenUpIndividual instead.
                calcGreenUpIndividual()
            End If
        Catch ex As Exception
            ' Any error ends the rest of the pass. It is only logged, prefixed with the method
            ' name.
            logDiagnostic(Me, "calcGreenUp:" & ex.ToString(), Nothing)
        End Try
    End Sub
End Class
