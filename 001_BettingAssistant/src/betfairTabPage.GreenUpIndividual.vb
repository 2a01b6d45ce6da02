' Works out, for each selection row of BetsData, the single lay or back bet that would leave the
' same profit whichever way that selection finishes, and writes its odds, stake and resulting
' profit back into the row. calcGreenUpIndividual takes the per-selection profit and loss held by
' refreshBetsObj and computes one stake at the Lay Odds 1 or Back Odds 1 price. It computes a
' second stake at a tick-offset price and one more for each visible custom column whose bet type
' setting is "G", storing these alternatives as pipe-separated strings. The stakes are then passed
' to showFuturePosition, either for the single row in prevRow or, when prevRow is -1, for every
' row with a stake of at least 0.01, and the future profit columns are cleared when nothing
' qualifies.
Partial Public Class betfairTabPage
    Inherits TabPage

    'This routine calculates greenup details for the Betfair grid
    Public Sub calcGreenUpIndividual()

        ' An exception raised while working through the rows ends the routine without any message,
        ' so rows already handled keep their new values and later rows keep the old ones.
        Try

            'ensure that required conditions are met before calculation process commences
            If Not canGreenUp Or showPlaceMarketSelected Then Exit Sub

            'if unable to retrieve the latest betfair profit and loss values then don't proceed
            If IsNothing(refreshBetsObj.marketProfitAndLoss) Then Exit Sub

            ' i walks the BetsData rows and a walks the profit and loss entries; both are reused
            ' by the later loops over prevRow data and over all rows.
            Dim i, a As Integer

            For i = 0 To BetsData.Rows.Count - 1

                ' Blanking these first means a row that takes the equal-outcome branch, which
                ' never writes AltLevelProfitOdds, ends up with an empty value instead of the
                ' previous run's odds.
                BetsData.Rows(i).Item("AltLevelProfitOdds") = ""
                BetsData.Rows(i).Item("AltLevelProfitStake") = ""
                BetsData.Rows(i).Item("AltLevelProfitBetType") = ""

                'this for loop retrieves the betfair profit and loss value for the market selection (which is unique by its selection id and handicap value)
                Dim ifWin As Decimal = 0, ifLose As Decimal = 0
                ' ifWin and ifLose stay 0 when no entry matches the row, which makes them equal
                ' and sends the row down the no-bet branch below.
                For a = 0 To refreshBetsObj.marketProfitAndLoss.Length - 1

                    ' A match needs both the selection id and the handicap, compared as text
                    ' against the row's SelectionId and SubMarket; the first match wins because of
                    ' the Exit For.
                    If refreshBetsObj.marketProfitAndLoss(a).selectionId.ToString = BetsData.Rows(i).Item("SelectionId").ToString _
                    And refreshBetsObj.marketProfitAndLoss(a).handicap.ToString = BetsData.Rows(i).Item("SubMarket").ToString Then

                        ' With numberOfWinners equal to 1 the ifWin1 and ifLoss1 figures are used;
                        ' any other count takes ifWin and ifLoss.
                        If numberOfWinners = 1 Then
                            ifWin = refreshBetsObj.marketProfitAndLoss(a).ifWin1
                            ifLose = refreshBetsObj.marketProfitAndLoss(a).ifLoss1
                        Else
                            ifWin = refreshBetsObj.marketProfitAndLoss(a).ifWin
                            ifLose = refreshBetsObj.marketProfitAndLoss(a).ifLoss
                        End If

                        Exit For

                    End If

                Next

                ' When nettProfitAndLoss is set, positive figures are grossed up to the
                ' pre-commission amount, e.g. 9.50 at a 5 percent commission becomes 9.50 * 100 /
                ' 95 = 10.00; zero and losses are left as they are. Commission is taken off again
                ' after the stake is worked out.
                If ifWin > 0 And nettProfitAndLoss Then ifWin = Math.Round(ifWin * (100 / (100 - commissionRate)), 2)
                If ifLose > 0 And nettProfitAndLoss Then ifLose = Math.Round(ifLose * (100 / (100 - commissionRate)), 2)

                ' Equal outcomes, including a selection with no matching entry, need no balancing
                ' bet: stakes and closed profit are set to zero, and the custom-column lists are
                ' filled with zeros so their segment count still matches the "G" columns.
                If ifWin = ifLose Then

                    ' altProfitClosed and altProfitStake start at "0" for the offset price and
                    ' gain one "|0" per "G" column, e.g. columns 2 and 5 give bet type "|2|5" and
                    ' stakes "0|0|0".
                    Dim betType As String = "", altProfitClosed As String = "0", altProfitStake As String = "0"

                    For Each j As Integer In gridInterface.grid.visibleCustomColNrs

                        ' Custom column numbers are 1-based, hence j - 1 into the settings arrays;
                        ' only columns whose bet type setting is "G" take part.
                        If My.Settings.customColBetTypeArray(j - 1) = "G" Then
                            betType = betType & "|" & j.ToString
                            altProfitClosed = altProfitClosed & "|0"
                            altProfitStake = altProfitStake & "|0"
                        End If

                    Next

                    BetsData.Rows(i).Item("AltLevelProfitBetType") = betType
                    BetsData.Rows(i).Item("LevelProfitStake") = "0"
                    BetsData.Rows(i).Item("AltLevelProfitStake") = altProfitStake
                    BetsData.Rows(i).Item("LevelProfitClosed") = "0"
                    BetsData.Rows(i).Item("AltLevelProfitClosed") = altProfitClosed

                    ' Continue For skips the final LevelProfitStake write, so the zero written
                    ' above remains.
                    Continue For

                End If

                Dim betOdds, stakeVal As Decimal

                ' More is won if the selection wins than if it loses, so a lay bet evens the
                ' outcomes; the Else branch mirrors this with a back bet.
                If ifWin > ifLose Then 'if the stored ifWin value is greater than the ifLose value then progress with the calculations

                    betOdds = getRealOdds(BetsData.Rows(i).Item("Lay Odds 1").ToString) 'obtain the current best lay odds from the betfair market

                    ' The lay stake is this gap divided by the lay odds. Example: ifWin 30, ifLose
                    ' -10, lay odds 2.0 give a gap of 40 and a stake of 20; the liability 20 * (2
                    ' - 1) = 20 leaves 30 - 20 = 10 if it wins and -10 + 20 = 10 if it loses.
                    Dim subDiff As Decimal = ifWin - ifLose

                    Dim altStakeVal As Decimal

                    ' Missing odds read as 0 give a zero stake rather than a division by zero.
                    If betOdds <> 0 Then
                        stakeVal = subDiff / betOdds
                    Else
                        stakeVal = 0
                    End If

                    ' Stakes under 0.01 are treated as no bet; anything larger is rounded to two
                    ' decimals.
                    If stakeVal >= 0.01D Then
                        stakeVal = Math.Round(stakeVal, 2)
                    Else
                        stakeVal = 0
                    End If

                    BetsData.Rows(i).Item("LevelProfitBetType") = "L"
                    BetsData.Rows(i).Item("LevelProfitOdds") = betOdds.ToString

                    Dim profitClosed As Decimal

                    If stakeVal <> 0 Then

                        ' cashOutVal1 is the lay liability; cashOutVal2 and cashOutVal3 are the
                        ' win and lose outcomes after the lay, and the smaller one is reported so
                        ' that rounding of the stake never overstates the profit.
                        Dim cashOutVal1 As Decimal = Math.Round(stakeVal * (betOdds - 1), 2)

                        Dim cashOutVal2 As Decimal = ifWin - cashOutVal1
                        Dim cashOutVal3 As Decimal = ifLose + stakeVal

                        Dim tempVal As Decimal

                        If cashOutVal2 < cashOutVal3 Then
                            tempVal = cashOutVal2
                        Else
                            tempVal = cashOutVal3
                        End If

                        ' Positive profit has commission removed again, e.g. 10.00 at 5 percent
                        ' becomes 9.50; a loss is shown unchanged.
                        If tempVal > 0 And nettProfitAndLoss Then tempVal = tempVal * (1 - (commissionRate / 100))

                        profitClosed = tempVal

                        BetsData.Rows(i).Item("LevelProfitClosed") = Format(profitClosed, "0.00")

                    Else

                        BetsData.Rows(i).Item("LevelProfitClosed") = "0"

                    End If

                    'alternative level stake

                    If My.Settings.altLevelProfitOffsetOpposing Then

                        ' With the opposing-side setting the lay price is taken from Back Odds 1
                        ' and a positive tick offset goes through addTicks; otherwise Lay Odds 1
                        ' is used and a positive offset goes through minusTicks. A negative
                        ' setting swaps the two calls and passes its absolute value.
                        betOdds = getRealOdds(BetsData.Rows(i).Item("Back Odds 1").ToString)

                        ' Zero odds are left at zero, so the alternative stake below also becomes
                        ' zero.
                        If betOdds <> 0 Then

                            If My.Settings.altLevelProfitTickOffset >= 0 Then
                                betOdds = addTicks(betOdds, My.Settings.altLevelProfitTickOffset, False)
                            Else
                                betOdds = minusTicks(betOdds, Math.Abs(My.Settings.altLevelProfitTickOffset), False)
                            End If

                        End If

                    Else

                        betOdds = getRealOdds(BetsData.Rows(i).Item("Lay Odds 1").ToString)

                        If betOdds <> 0 Then

                            If My.Settings.altLevelProfitTickOffset >= 0 Then
                                betOdds = minusTicks(betOdds, My.Settings.altLevelProfitTickOffset, False)
                            Else
                                betOdds = addTicks(betOdds, Math.Abs(My.Settings.altLevelProfitTickOffset), False)
                            End If

                        End If

                    End If

                    ' The alternative stake uses the same gap as the main one, only divided by the
                    ' offset odds, and is zeroed or rounded by the same 0.01 rule.
                    If betOdds <> 0 Then
                        altStakeVal = subDiff / betOdds
                    Else
                        altStakeVal = 0
                    End If

                    If altStakeVal >= 0.01D Then
                        altStakeVal = Math.Round(altStakeVal, 2)
                    Else
                        altStakeVal = 0
                    End If

                    BetsData.Rows(i).Item("AltLevelProfitBetType") = "L"
                    BetsData.Rows(i).Item("AltLevelProfitOdds") = betOdds.ToString

                    Dim altProfitClosed As Decimal

                    ' Closed profit at the offset price follows the same lay arithmetic as the
                    ' main bet, keeping the smaller of the two outcomes.
                    If altStakeVal <> 0 Then

                        Dim altCashOutVal1 As Decimal = Math.Round(altStakeVal * (betOdds - 1), 2)

                        Dim altCashOutVal2 As Decimal = ifWin - altCashOutVal1
                        Dim altCashOutVal3 As Decimal = ifLose + altStakeVal

                        Dim tempVal As Decimal

                        If altCashOutVal2 < altCashOutVal3 Then
                            tempVal = altCashOutVal2
                        Else
                            tempVal = altCashOutVal3
                        End If

                        If tempVal > 0 And nettProfitAndLoss Then tempVal = tempVal * (1 - (commissionRate / 100))

                        altProfitClosed = tempVal

                        BetsData.Rows(i).Item("AltLevelProfitClosed") = Format(altProfitClosed, "0.00")

                    Else

                        BetsData.Rows(i).Item("AltLevelProfitClosed") = "0"

                    End If

                    ' The offset stake is written before the custom-column loop, which reuses
                    ' altStakeVal and betOdds as scratch variables; the loop's results are
                    ' appended after it, so segment 0 of each pipe list is the offset price.
                    BetsData.Rows(i).Item("AltLevelProfitStake") = altStakeVal.ToString

                    ' Each "G" column adds its own lay at the odds stored in customColOddsArray,
                    ' with the same stake and profit arithmetic; a column whose odds read as 0
                    ' adds "|0" to both stakes and profit.
                    If gridInterface.grid.visibleCustomColNrs.Count > 0 Then

                        Dim betType As String = "", odds As String = "", stakes As String = "", profit As String = ""

                        For Each j As Integer In gridInterface.grid.visibleCustomColNrs

                            If My.Settings.customColBetTypeArray(j - 1) = "G" Then

                                ' Bet type segments carry the column number plus the side, e.g.
                                ' "|3L" for column 3.
                                betType = betType & "|" & j.ToString & "L"
                                betOdds = getVal(My.Settings.customColOddsArray(j - 1))
                                odds = odds & "|" & betOdds.ToString
                                If betOdds <> 0 Then altStakeVal = subDiff / betOdds Else altStakeVal = 0

                                If altStakeVal >= 0.01D Then
                                    altStakeVal = Math.Round(altStakeVal, 2)
                                Else
                                    altStakeVal = 0
                                End If

                                stakes = stakes & "|" & altStakeVal.ToString

                                If altStakeVal <> 0 Then

                                    Dim altCashOutVal1 As Decimal = Math.Round(altStakeVal * (betOdds - 1), 2)

                                    Dim altCashOutVal2 As Decimal = ifWin - altCashOutVal1
                                    Dim altCashOutVal3 As Decimal = ifLose + altStakeVal

                                    Dim tempVal As Decimal

                                    If altCashOutVal2 < altCashOutVal3 Then
                                        tempVal = altCashOutVal2
                                    Else
                                        tempVal = altCashOutVal3
                                    End If

                                    If tempVal > 0 And nettProfitAndLoss Then tempVal = tempVal * (1 - (commissionRate / 100))

                                    profit = profit & "|" & Format(tempVal, "0.00")

                                Else

                                    profit = profit & "|0"

                                End If

                            End If

                        Next

                        ' Appending to the values written above yields lists such as odds
                        ' "2.02|1.9|2.1", one segment per price, which the prevRow step later
                        ' splits on "|".
                        BetsData.Rows(i).Item("AltLevelProfitBetType") = BetsData.Rows(i).Item("AltLevelProfitBetType") & betType
                        BetsData.Rows(i).Item("AltLevelProfitOdds") = BetsData.Rows(i).Item("AltLevelProfitOdds") & odds
                        BetsData.Rows(i).Item("AltLevelProfitStake") = BetsData.Rows(i).Item("AltLevelProfitStake") & stakes
                        BetsData.Rows(i).Item("AltLevelProfitClosed") = BetsData.Rows(i).Item("AltLevelProfitClosed") & profit

                    End If

                Else

                    ' The selection shows more profit if it loses, so backing it evens the
                    ' outcomes. Example: ifWin -10, ifLose 30, back odds 2.0 give a gap of 40 and
                    ' a stake of 20; winnings of 20 * (2 - 1) = 20 make the win outcome -10 + 20 =
                    ' 10 and the lose outcome 30 - 20 = 10.
                    betOdds = getRealOdds(BetsData.Rows(i).Item("Back Odds 1").ToString)

                    Dim subDiff As Decimal = ifLose - ifWin

                    Dim altStakeVal As Decimal

                    If betOdds <> 0 Then
                        stakeVal = subDiff / betOdds
                    Else
                        stakeVal = 0
                    End If

                    If stakeVal >= 0.01D Then
                        stakeVal = Math.Round(stakeVal, 2)
                    Else
                        stakeVal = 0
                    End If

                    ' At odds of 1000 a stake below sessMinStake is dropped to zero; this check
                    ' appears only in the back branch, for the main and offset stakes but not the
                    ' custom columns.
                    If betOdds = 1000 And stakeVal < sessMinStake Then
                        stakeVal = 0
                    End If

                    BetsData.Rows(i).Item("LevelProfitBetType") = "B"
                    BetsData.Rows(i).Item("LevelProfitOdds") = betOdds.ToString

                    Dim profitClosed As Decimal

                    If stakeVal <> 0 Then

                        ' Here cashOutVal1 is the back winnings, added to the win outcome, while
                        ' the stake comes off the lose outcome; again the smaller result is kept.
                        Dim cashOutVal1 As Decimal = Math.Round(stakeVal * (betOdds - 1), 2)

                        Dim cashOutVal2 As Decimal = ifWin + cashOutVal1
                        Dim cashOutVal3 As Decimal = ifLose - stakeVal

                        Dim tempVal As Decimal

                        If cashOutVal2 < cashOutVal3 Then
                            tempVal = cashOutVal2
                        Else
                            tempVal = cashOutVal3
                        End If

                        If tempVal > 0 And nettProfitAndLoss Then tempVal = tempVal * (1 - (commissionRate / 100))

                        profitClosed = tempVal

                        BetsData.Rows(i).Item("LevelProfitClosed") = Format(profitClosed, "0.00")

                    Else

                        BetsData.Rows(i).Item("LevelProfitClosed") = "0"

                    End If

                    'alternative level stake

                    If My.Settings.altLevelProfitOffsetOpposing Then

                        ' Mirror of the lay case: the opposing setting takes Lay Odds 1 and moves
                        ' a positive offset through minusTicks, otherwise Back Odds 1 with
                        ' addTicks, and a negative setting swaps the two.
                        betOdds = getRealOdds(BetsData.Rows(i).Item("Lay Odds 1").ToString)

                        If betOdds <> 0 Then

                            If My.Settings.altLevelProfitTickOffset >= 0 Then
                                betOdds = minusTicks(betOdds, My.Settings.altLevelProfitTickOffset, False)
                            Else
                                betOdds = addTicks(betOdds, Math.Abs(My.Settings.altLevelProfitTickOffset), False)
                            End If

                        End If

                    Else

                        betOdds = getRealOdds(BetsData.Rows(i).Item("Back Odds 1").ToString)

                        If betOdds <> 0 Then

                            If My.Settings.altLevelProfitTickOffset >= 0 Then
                                betOdds = addTicks(betOdds, My.Settings.altLevelProfitTickOffset, False)
                            Else
                                betOdds = minusTicks(betOdds, Math.Abs(My.Settings.altLevelProfitTickOffset), False)
                            End If

                        End If

                    End If

                    If betOdds <> 0 Then
                        altStakeVal = subDiff / betOdds
                    Else
                        altStakeVal = 0
                    End If

                    If altStakeVal >= 0.01D Then
                        altStakeVal = Math.Round(altStakeVal, 2)
                    Else
                        altStakeVal = 0
                    End If

                    If betOdds = 1000 And altStakeVal < sessMinStake Then
                        altStakeVal = 0
                    End If

                    BetsData.Rows(i).Item("AltLevelProfitBetType") = "B"
                    BetsData.Rows(i).Item("AltLevelProfitOdds") = betOdds.ToString

                    Dim altProfitClosed As Decimal

                    If altStakeVal <> 0 Then

                        Dim altCashOutVal1 As Decimal = Math.Round(altStakeVal * (betOdds - 1), 2)

                        Dim altCashOutVal2 As Decimal = ifWin + altCashOutVal1
                        Dim altCashOutVal3 As Decimal = ifLose - altStakeVal

                        Dim tempVal As Decimal

                        If altCashOutVal2 < altCashOutVal3 Then
                            tempVal = altCashOutVal2
                        Else
                            tempVal = altCashOutVal3
                        End If

                        If tempVal > 0 And nettProfitAndLoss Then tempVal = tempVal * (1 - (commissionRate / 100))

                        altProfitClosed = tempVal

                        BetsData.Rows(i).Item("AltLevelProfitClosed") = Format(altProfitClosed, "0.00")

                    Else

                        BetsData.Rows(i).Item("AltLevelProfitClosed") = "0"

                    End If

                    BetsData.Rows(i).Item("AltLevelProfitStake") = altStakeVal.ToString

                    ' Same custom-column step as in the lay branch, tagged "B" and using the back
                    ' arithmetic.
                    If gridInterface.grid.visibleCustomColNrs.Count > 0 Then

                        Dim betType As String = "", odds As String = "", stakes As String = "", profit As String = ""

                        For Each j As Integer In gridInterface.grid.visibleCustomColNrs

                            If My.Settings.customColBetTypeArray(j - 1) = "G" Then

                                betType = betType & "|" & j.ToString & "B"
                                betOdds = getVal(My.Settings.customColOddsArray(j - 1))
                                odds = odds & "|" & betOdds.ToString
                                If betOdds <> 0 Then altStakeVal = subDiff / betOdds Else altStakeVal = 0

                                If altStakeVal >= 0.01D Then
                                    altStakeVal = Math.Round(altStakeVal, 2)
                                Else
                                    altStakeVal = 0
                                End If

                                stakes = stakes & "|" & altStakeVal.ToString

                                If altStakeVal <> 0 Then

                                    Dim altCashOutVal1 As Decimal = Math.Round(altStakeVal * (betOdds - 1), 2)

                                    Dim altCashOutVal2 As Decimal = ifWin + altCashOutVal1
                                    Dim altCashOutVal3 As Decimal = ifLose - altStakeVal

                                    Dim tempVal As Decimal

                                    If altCashOutVal2 < altCashOutVal3 Then
                                        tempVal = altCashOutVal2
                                    Else
                                        tempVal = altCashOutVal3
                                    End If

                                    If tempVal > 0 And nettProfitAndLoss Then tempVal = tempVal * (1 - (commissionRate / 100))

                                    profit = profit & "|" & Format(tempVal, "0.00")

                                Else

                                    profit = profit & "|0"

                                End If

                            End If

                        Next

                        BetsData.Rows(i).Item("AltLevelProfitBetType") = BetsData.Rows(i).Item("AltLevelProfitBetType") & betType
                        BetsData.Rows(i).Item("AltLevelProfitOdds") = BetsData.Rows(i).Item("AltLevelProfitOdds") & odds
                        BetsData.Rows(i).Item("AltLevelProfitStake") = BetsData.Rows(i).Item("AltLevelProfitStake") & stakes
                        BetsData.Rows(i).Item("AltLevelProfitClosed") = BetsData.Rows(i).Item("AltLevelProfitClosed") & profit

                    End If

                End If

                ' Reached by both betting branches; the equal-outcome branch skips it.
                BetsData.Rows(i).Item("LevelProfitStake") = stakeVal.ToString

            Next

            ' A selected row within range gets its future position shown for the main stake paired
            ' with each alternative price in turn.
            If prevRow >= 0 And prevRow < BetsData.Rows.Count Then

                Dim altLevelProfitStakes() As String, altLevelProfitOdds() As String

                ' flag records whether any alternative price, offset or custom column, has a stake
                ' of at least 0.01.
                altLevelProfitStakes = Split(BetsData.Rows(prevRow).Item("AltLevelProfitStake").ToString, "|")

                Dim flag As Boolean = False

                For a = 0 To altLevelProfitStakes.Length - 1
                    If getVal(altLevelProfitStakes(a)) >= 0.01D Then
                        flag = True
                        Exit For
                    End If
                Next

                ' The future position is shown when either the main stake or some alternative
                ' stake is worth placing; otherwise the future profit columns are cleared for
                ' every row.
                If getVal(BetsData.Rows(prevRow).Item("LevelProfitStake").ToString) >= 0.01D Or flag Then

                    altLevelProfitOdds = Split(BetsData.Rows(prevRow).Item("AltLevelProfitOdds").ToString, "|")

                    ' The first call uses segment 0, the offset price, with False as its last
                    ' argument; each further segment, one per "G" column, goes in a separate call
                    ' with True.
                    showFuturePosition(New Integer() {prevRow},
                    New String() {BetsData.Rows(prevRow).Item("LevelProfitBetType").ToString},
                    New Decimal() {getVal(BetsData.Rows(prevRow).Item("LevelProfitStake").ToString)},
                    New Decimal() {getVal(BetsData.Rows(prevRow).Item("LevelProfitOdds").ToString)},
                    New Decimal() {getVal(altLevelProfitOdds(0))},
                    New Decimal() {getVal(altLevelProfitStakes(0))},
                    False)

                    If altLevelProfitOdds.Length > 1 Then

                        For a = 1 To altLevelProfitOdds.Length - 1

                            showFuturePosition(New Integer() {prevRow},
                            New String() {BetsData.Rows(prevRow).Item("LevelProfitBetType").ToString},
                            New Decimal() {getVal(BetsData.Rows(prevRow).Item("LevelProfitStake").ToString)},
                            New Decimal() {getVal(BetsData.Rows(prevRow).Item("LevelProfitOdds").ToString)},
                            New Decimal() {getVal(altLevelProfitOdds(a))},
                            New Decimal() {getVal(altLevelProfitStakes(a))},
                            True)

                        Next

                    End If

                Else

                    'disable futureProfit calculations for all rows

                    For i = 0 To BetsData.Rows.Count - 1
                        BetsData.Rows(i).Item("FutureLevelProfit") = ""
                        ' AltLevelProfitBetType is cleared here too, so the custom-column tags
                        ' just built are dropped when the selected row has nothing to place.
                        BetsData.Rows(i).Item("AltLevelProfitBetType") = ""
                        BetsData.Rows(i).Item("AltFutureLevelProfit") = ""
                    Next

                End If

            End If

            'perform this section for all rows if prevRow value is -1

            If prevRow = -1 Then

                ' A prevRow of -1 means every row is considered; counter is the last filled index,
                ' so -1 marks that no row qualified.
                Dim counter As Integer = -1

                ' The arrays start with one slot and grow by ReDim Preserve to counter + 1,
                ' keeping all six aligned so entry k describes the same row in each.
                Dim rowNrs(0) As Integer
                Dim betTypes(0) As String
                Dim stakes(0) As Decimal
                Dim odds(0) As Decimal
                Dim altStakes(0) As Decimal
                Dim altOdds(0) As Decimal

                For i = 0 To BetsData.Rows.Count - 1

                    ' A row qualifies when its main or alternative stake reaches 0.01; rows below
                    ' that are left out of the batch.
                    If getVal(BetsData.Rows(i).Item("LevelProfitStake").ToString) >= 0.01D Or getVal(BetsData.Rows(i).Item("AltLevelProfitStake").ToString) >= 0.01D Then

                        counter = counter + 1

                        ReDim Preserve rowNrs(counter), betTypes(counter), stakes(counter), odds(counter), altStakes(counter), altOdds(counter)

                        rowNrs(counter) = i
                        betTypes(counter) = BetsData.Rows(i).Item("LevelProfitBetType").ToString
                        stakes(counter) = getVal(BetsData.Rows(i).Item("LevelProfitStake").ToString)
                        odds(counter) = getVal(BetsData.Rows(i).Item("LevelProfitOdds").ToString)
                        altStakes(counter) = getVal(BetsData.Rows(i).Item("AltLevelProfitStake").ToString)
                        altOdds(counter) = getVal(BetsData.Rows(i).Item("AltLevelProfitOdds").ToString)

                    End If

                Next

                If counter <> -1 Then

                    ' All qualifying rows go to showFuturePosition in a single call, with the last
                    ' argument False.
                    showFuturePosition(rowNrs, betTypes, stakes, odds, altOdds, altStakes, False)

                Else

                    ' No row has a stake worth placing, so both future profit columns are emptied
                    ' for every row.
                    For i = 0 To BetsData.Rows.Count - 1
                        BetsData.Rows(i).Item("FutureLevelProfit") = ""
                        BetsData.Rows(i).Item("AltFutureLevelProfit") = ""
                    Next

                End If

            End If

        Catch ex As Exception

        End Try

    End Sub

End Class
