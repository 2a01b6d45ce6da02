' Builds batches of bets for one market tab and places them: backing every runner in the field at
' one price and stake, and closing (greening up) positions from the grid's level-profit columns or
' from a shared table of hedge bets. Each routine collects parallel arrays of market, selection,
' bet type, odds, stake and comment, plus optional tick offset, stop loss and fill-or-kill
' settings, and hands them to multiBet in one call. When the new bets manager applies, the bets
' are queued as entries in betsManagerPanel instead of being sent at once. Settings arrays for
' options that are switched off are set to Nothing before multiBet is called. The ladder hedge
' runs on its own background thread and reads the shared hedge table under a lock.
Imports System.Threading
Imports Betting_Assistant.TwoPlusTwoData
Imports System.Net.Http
Imports Newtonsoft.Json
Imports System.Web.Script.Serialization
Imports System.Text.Encoding

Partial Public Class betfairTabPage
    Inherits TabPage


    'backs the selected field, placing the same odds and stake on each runner. The code doesn't account for reduced bet sizes due to partial matching.
    Public Sub backField(runInBackground As Boolean, verifyBetsChecked As Boolean, Optional odds1 As Decimal = 0, Optional stake1 As Decimal = 0, Optional comFunction As Boolean = False)
        ' Declared outside the Try. selecCount counts the bets collected so far and is also the
        ' upper bound of every parallel array.
        Dim runnerCount As Integer
        Dim selecCount As Integer
        Try
            ' Byte pass counter for the grid branch: 1 is the win market, 2 is the place market.
            Dim i As Byte

            ' Parallel arrays for multiBet. The data arrays are filled from index 1, so element 0
            ' stays Nothing, while comtypes is filled from index 0. For three runners each array
            ' has length 4: marketIds(1..3) hold data and comtypes(0..2) hold the comments.
            Dim marketIds() As String = Nothing
            Dim marketTypes() As String = Nothing
            Dim selectionIds() As String = Nothing
            Dim selectionNames() As String = Nothing
            Dim betTypes() As String = Nothing
            Dim odds() As String = Nothing
            Dim stakes() As String = Nothing
            Dim comtypes() As String = Nothing
            Dim multiBetTickOffsets() As Integer = Nothing
            Dim multiBetStopLossOffsets() As Integer = Nothing
            Dim multiBetStopLossOdds() As Decimal = Nothing
            Dim multiBetFillKillDelay() As Decimal = Nothing
            Dim placeInPlays() As Byte = Nothing

            Dim totalMarkets As Byte

            ' With the place market shown, the grid branch makes a second pass over the place
            ' rows, and the liability figure is doubled.
            If showPlaceMarketSelected = True Then
                totalMarkets = 2
            Else
                totalMarkets = 1
            End If

            Dim proceed As Boolean = True

            Dim liability As Decimal

            ' Later checkboxes override earlier ones, so the last ticked option wins. In this path
            ' that gives 5 for keepTickOffsetSPCB, 4 for keepTickOffsetInPlayCB, 2 for
            ' spInPlayCheckBox, 1 for keepInPlayCheckbox and 0 for none.
            Dim inPlayType As Byte = 0
            If keepInPlayCheckbox.Checked = True Then
                inPlayType = 1
            End If
            If spInPlayCheckBox.Checked = True Then
                inPlayType = 2
            End If
            If keepTickOffsetInPlayCB.Checked = True Then
                inPlayType = 4
            End If
            If keepTickOffsetSPCB.Checked = True Then
                inPlayType = 5
            End If

            ' Advanced on every call, before confirmation and on either path, so a cancelled call
            ' still uses up a value.
            fieldBetId += 1

            ' Worked example: stake input 2.50, 8 runners and the place market shown gives 2.50 *
            ' 8 * 2 = 40.00. The full runner count is used, so runners later skipped as "(NR)"
            ' still count towards this figure.
            liability = getVal(stakeInput.Text) * marketDetails.runners.Length * totalMarkets

            ' The direct path is taken when the new-manager setting is off, when no verification
            ' is asked for, or on the Ladder layout. The new bets manager is used only with the
            ' setting on, verification requested and a layout other than Ladder.
            If Not My.Settings.useNewBetsManager = True Or verifyBetsChecked = False Or betfairInterfaceType = LayoutType.Ladder Then
                'old bets manager
                If verifyBetsChecked = True Then
                    ' The prompt shows the text boxes, not odds1 and stake1. Answering anything
                    ' but Yes leaves proceed False, and nothing is placed.
                    If MsgBox("Odds " & backOddsInput.Text & ", stake " & currencySymbol & stakeInput.Text & " (Liability: " & currencySymbol & (Format(liability, "0.00")) & ")" & vbLf & "Place bets?", MsgBoxStyle.YesNo, "Back the field") <> MsgBoxResult.Yes Then
                        proceed = False
                    End If
                End If

                If proceed = True Then
                    'ensures the click event waits for the refresh button to perform a full update (and so prevents incorrect get bet data throwing up error messages)
                    refreshBetsActive = True
                    ' Grid layout builds the batch from BetsData rows; any other layout uses the
                    ' runners flagged in ladderRunnerUpdated.
                    If betfairInterfaceType = LayoutType.Grid Then
                        For i = 1 To totalMarkets
                            ' selecCount restarts for each pass, so the place pass overwrites the
                            ' same arrays from index 1, and ReDim Preserve resizes them to that
                            ' pass's own count.
                            selecCount = 0
                            For runnerCount = 0 To BetsData.Rows.Count - 1
                                ' The first pass backs the win rows of the current market and the
                                ' second pass backs the rows whose selection text ends in
                                ' " (place)". Non-runners marked "(NR)" in their selection text
                                ' are skipped.
                                If ((i = 1 And BetsData.Rows(runnerCount)("MarketId") = currentMarketId And Not BetsData.Rows(runnerCount)("Selection").ToString.EndsWith(" (place)")) Or (i = 2 And BetsData.Rows(runnerCount)("Selection").ToString.EndsWith(" (place)"))) And InStr(BetsData.Rows(runnerCount)("Selection").ToString, "(NR)") = 0 Then
                                    selecCount = selecCount + 1
                                    ReDim Preserve marketIds(selecCount)
                                    ReDim Preserve marketTypes(selecCount)
                                    ReDim Preserve selectionIds(selecCount)
                                    ReDim Preserve selectionNames(selecCount)
                                    ReDim Preserve betTypes(selecCount)
                                    ReDim Preserve odds(selecCount)
                                    ReDim Preserve stakes(selecCount)
                                    ReDim Preserve comtypes(selecCount)
                                    ReDim Preserve multiBetTickOffsets(selecCount)
                                    ReDim Preserve multiBetStopLossOffsets(selecCount)
                                    ReDim Preserve multiBetStopLossOdds(selecCount)
                                    ReDim Preserve multiBetFillKillDelay(selecCount)
                                    ReDim Preserve placeInPlays(selecCount)

                                    ' The comment records the source of the call, the button or
                                    ' the COM entry point, and then appends each active option.
                                    If comFunction = False Then
                                        comtypes(selecCount - 1) = "Back field clicked"
                                    Else
                                        comtypes(selecCount - 1) = "COM backField()"
                                    End If

                                    If cancelAfterMatchCheckBox.Checked = True Then
                                        comtypes(selecCount - 1) += ", cancel after matched"
                                    End If

                                    If fieldBetEnableTickOffset.Checked = True And tickOffset.Value <> 0 Then
                                        comtypes(selecCount - 1) += ", tick offset:" & tickOffset.Value.ToString
                                    End If

                                    ' A non-zero stop loss offset takes precedence; stop loss odds
                                    ' are noted only when the offset is 0.
                                    If fieldBetEnableStopLoss.Checked = True And stopLossOptionsPanel.stopLoss <> 0 Then
                                        comtypes(selecCount - 1) += ", stop loss:" & stopLossOptionsPanel.stopLoss.ToString
                                    End If

                                    If fieldBetEnableStopLoss.Checked = True And stopLossOptionsPanel.stopLoss = 0 And stopLossOptionsPanel.stopLossOdds <> 0 Then
                                        comtypes(selecCount - 1) += ", stop loss odds:" & stopLossOptionsPanel.stopLossOdds.ToString
                                    End If

                                    If fieldBetEnableFillOrKill.Checked = True And fillKillCheckBox.Checked = True Then
                                        comtypes(selecCount - 1) += ", fill or kill:" & fillKillDelay.Value.ToString & " sec(s)"
                                    End If

                                    ' The market id comes from the row itself, so place rows carry
                                    ' the place market's id.
                                    marketIds(selecCount) = BetsData.Rows(runnerCount)("MarketId").ToString
                                    marketTypes(selecCount) = BetsData.Rows(runnerCount)("SubMarket")
                                    selectionIds(selecCount) = BetsData.Rows(runnerCount)("SelectionId")
                                    selectionNames(selecCount) = BetsData.Rows(runnerCount)("Selection")
                                    betTypes(selecCount) = "B"
                                    ' odds1 = 0 means the odds and stake come from the text boxes.
                                    ' Any other value uses odds1 and stake1 as passed, even if
                                    ' stake1 was left at 0.
                                    If odds1 = 0 Then
                                        odds(selecCount) = getVal(backOddsInput.Text)
                                        stakes(selecCount) = getVal(stakeInput.Text)
                                    Else
                                        odds(selecCount) = odds1
                                        stakes(selecCount) = stake1
                                    End If
                                    ' The settings are stored for every row whatever the
                                    ' checkboxes say; the arrays for disabled options are
                                    ' discarded after the pass.
                                    multiBetTickOffsets(selecCount) = tickOffset.Value
                                    multiBetStopLossOffsets(selecCount) = stopLossOptionsPanel.stopLoss
                                    multiBetStopLossOdds(selecCount) = stopLossOptionsPanel.stopLossOdds
                                    placeInPlays(selecCount) = inPlayType
                                    ' -1 marks a bet with no fill-or-kill delay.
                                    If fillKillCheckBox.Checked = True Then
                                        multiBetFillKillDelay(selecCount) = fillKillDelay.Value
                                    Else
                                        multiBetFillKillDelay(selecCount) = -1
                                    End If

                                End If
                            Next
                            ' After each pass, a disabled option, or any call with explicit odds1,
                            ' drops its whole array to Nothing, so multiBet gets no tick offset,
                            ' stop loss or fill-or-kill. The next pass's ReDim Preserve then
                            ' builds a new array from scratch.
                            If fieldBetEnableTickOffset.Checked = False Or odds1 <> 0 Then
                                multiBetTickOffsets = Nothing
                            End If
                            If fieldBetEnableStopLoss.Checked = False Or odds1 <> 0 Then
                                multiBetStopLossOffsets = Nothing
                                multiBetStopLossOdds = Nothing
                            End If
                            If fieldBetEnableFillOrKill.Checked = False Or odds1 <> 0 Then
                                multiBetFillKillDelay = Nothing
                            End If

                            ' The last-action text reports whichever odds and stake were actually
                            ' used. A pass that found no rows (no place rows) places nothing.
                            If selecCount > 0 And odds1 = 0 Then
                                multiBet(comtypes, marketIds, marketTypes, selectionIds, selectionNames, betTypes, odds, stakes, Nothing, Nothing, multiBetTickOffsets, multiBetStopLossOffsets, multiBetStopLossOdds, multiBetFillKillDelay, Nothing, "Last action: Backed field @ odds " & backOddsInput.Text & " for " & currencySymbol & stakeInput.Text, False, Nothing, Nothing, runInBackground, False, Nothing, False)
                            ElseIf selecCount > 0 Then
                                multiBet(comtypes, marketIds, marketTypes, selectionIds, selectionNames, betTypes, odds, stakes, Nothing, Nothing, multiBetTickOffsets, multiBetStopLossOffsets, multiBetStopLossOdds, multiBetFillKillDelay, Nothing, "Last action: Backed field @ odds " & odds1 & " for " & currencySymbol & stake1, False, Nothing, Nothing, runInBackground, False, Nothing, False)
                            End If

                        Next
                    Else
                        ' This branch uses only runners flagged in ladderRunnerUpdated and always
                        ' reads the text boxes, so odds1, stake1 and comFunction have no effect
                        ' here.
                        For runnerCount = 0 To marketDetails.runners.Length - 1
                            If ladderRunnerUpdated(runnerCount) = True Then
                                selecCount += 1
                                ReDim Preserve marketIds(selecCount)
                                ReDim Preserve marketTypes(selecCount)
                                ReDim Preserve selectionIds(selecCount)
                                ReDim Preserve selectionNames(selecCount)
                                ReDim Preserve betTypes(selecCount)
                                ReDim Preserve odds(selecCount)
                                ReDim Preserve stakes(selecCount)
                                ReDim Preserve comtypes(selecCount)
                                ReDim Preserve multiBetTickOffsets(selecCount)
                                ReDim Preserve multiBetStopLossOffsets(selecCount)
                                ReDim Preserve multiBetStopLossOdds(selecCount)
                                ReDim Preserve multiBetFillKillDelay(selecCount)
                                ReDim Preserve placeInPlays(selecCount)

                                comtypes(selecCount - 1) = "Back field clicked"

                                marketIds(selecCount) = currentMarketId
                                ' The runner's handicap is what goes into the marketTypes slot.
                                marketTypes(selecCount) = marketDetails.runners(runnerCount).handicap
                                selectionIds(selecCount) = marketDetails.runners(runnerCount).selectionId
                                selectionNames(selecCount) = marketDetails.runners(runnerCount).name
                                betTypes(selecCount) = "B"
                                odds(selecCount) = getVal(backOddsInput.Text)
                                stakes(selecCount) = getVal(stakeInput.Text)
                                multiBetTickOffsets(selecCount) = tickOffset.Value
                                multiBetStopLossOffsets(selecCount) = stopLossOptionsPanel.stopLoss
                                multiBetStopLossOdds(selecCount) = stopLossOptionsPanel.stopLossOdds
                                placeInPlays(selecCount) = inPlayType
                                If fillKillCheckBox.Checked = True Then
                                    multiBetFillKillDelay(selecCount) = fillKillDelay.Value
                                Else
                                    multiBetFillKillDelay(selecCount) = -1
                                End If
                            End If
                        Next
                        ' Here only the checkboxes decide which settings arrays reach multiBet.
                        If fieldBetEnableTickOffset.Checked = False Then
                            multiBetTickOffsets = Nothing
                        End If
                        If fieldBetEnableStopLoss.Checked = False Then
                            multiBetStopLossOffsets = Nothing
                            multiBetStopLossOdds = Nothing
                        End If
                        If fieldBetEnableFillOrKill.Checked = False Then
                            multiBetFillKillDelay = Nothing
                        End If
                        ' This call has no selecCount > 0 guard, so with no flagged runner the
                        ' arrays reach multiBet as Nothing.
                        multiBet(comtypes, marketIds, marketTypes, selectionIds, selectionNames, betTypes, odds, stakes, Nothing, Nothing, multiBetTickOffsets, multiBetStopLossOffsets, multiBetStopLossOdds, multiBetFillKillDelay, Nothing, "Last action: Backed field @ odds " & backOddsInput.Text & " for " & currencySymbol & stakeInput.Text, False, Nothing, Nothing, runInBackground, False, Nothing, False)

                    End If

                End If
            Else
                'use new bets manager

                ReDim futurePosition(marketDetails.runners.Length - 1)
                ' futurePosition, futureIfWin and futureIfLose are recreated with one empty slot
                ' per runner before any bet is queued.
                ReDim futureIfWin(marketDetails.runners.Length - 1)
                ReDim futureIfLose(marketDetails.runners.Length - 1)

                ' The panel is opened if hidden, so the queued bets are visible for confirmation.
                If betsManagerDisplayed = False Then
                    toggleBetsManagerDisplayed()
                End If

                ' inPlayType is recomputed with the same precedence, but here the two tick-offset
                ' options give 3 and 4 instead of 4 and 5.
                If keepInPlayCheckbox.Checked = True Then
                    inPlayType = 1
                End If
                If spInPlayCheckBox.Checked = True Then
                    inPlayType = 2
                End If
                If keepTickOffsetInPlayCB.Checked = True Then
                    inPlayType = 3
                End If
                If keepTickOffsetSPCB.Checked = True Then
                    inPlayType = 4
                End If

                Dim runnerIndex As Integer
                Dim add As Boolean

                For runnerIndex = 0 To marketDetails.runners.Length - 1

                    ' On the grid a runner is queued only if its name exactly equals some row's
                    ' Selection text; every other layout queues all runners.
                    If betfairInterfaceType = LayoutType.Grid Then
                        add = False
                        For runnerCount = 0 To BetsData.Rows.Count - 1
                            If BetsData.Rows(runnerCount)("Selection").ToString = marketDetails.runners(runnerIndex).name Then
                                add = True
                                Exit For
                            End If
                        Next
                    Else
                        add = True
                    End If

                    If add = True Then
                        ' In the win market, tick offset and stop loss are switched off for line
                        ' markets; the place call below passes the checkbox states unchanged.
                        betsManagerPanel.addNewBet(marketDetails.runners(runnerIndex).selectionId, marketDetails.runners(runnerIndex).handicap, runnerIndex, "B", getVal(backOddsInput.Text), getVal(stakeInput.Text), False, False, inPlayType, True, fieldBetEnableTickOffset.Checked And Not lineMarket, fieldBetEnableStopLoss.Checked And Not lineMarket, fieldBetEnableFillOrKill.Checked, True)
                    End If

                Next

                If showPlaceMarketSelected = True And betfairInterfaceType = LayoutType.Grid Then

                    ' The place runner at each index is matched by the win runner's name at the
                    ' same index plus " (place)". Its selection id comes from placeMarketDetails
                    ' and its handicap from marketDetails.
                    For runnerIndex = 0 To placeMarketDetails.runners.Length - 1

                        add = False
                        For runnerCount = 0 To BetsData.Rows.Count - 1
                            If BetsData.Rows(runnerCount)("Selection").ToString = marketDetails.runners(runnerIndex).name & " (place)" Then
                                add = True
                                Exit For
                            End If
                        Next

                        If add = True Then
                            betsManagerPanel.addNewBet(placeMarketDetails.runners(runnerIndex).selectionId, marketDetails.runners(runnerIndex).handicap, runnerIndex, "B", getVal(backOddsInput.Text), getVal(stakeInput.Text), True, False, inPlayType, True, fieldBetEnableTickOffset.Checked, fieldBetEnableStopLoss.Checked, fieldBetEnableFillOrKill.Checked, True)
                        End If

                    Next

                End If

                ' A blank entry, with zero ids, no bet type and zero odds and stake, is added
                ' after the real bets on every call.
                betsManagerPanel.addNewBet(0, 0, 0, "", 0, 0, False, False, 0, False, True, True, True, False)

                ' Focus moves to the newest entry at the top, so the user can check the queued
                ' bets straight away.
                betsManagerPanel.focusTopNewBet()

            End If

        Catch ex As Exception
            ' Any exception ends the routine and is shown in a message box titled "Back the
            ' field".
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Back the field")
        End Try

    End Sub

        Public Sub placeMultiGreenUpBets(alt As Boolean, Optional disableVerify As Boolean = False, Optional callBack As PlaceBets.multiBetCallBackDeleg = Nothing)
            'used both for 'close positions' and 'alt close positions', with the alt variable determining which profit and loss column to use for greening up
            Try
                ' Nothing at all is done while the place market is shown, on either path.
                If showPlaceMarketSelected = True Then
                    Exit Sub
                End If
                Dim selecCount As Integer
                Dim i As Integer
                Dim marketIds() As String = Nothing
                Dim marketTypes() As String = Nothing
                Dim selectionIds() As String = Nothing
                Dim selectionNames() As String = Nothing
                Dim betTypes() As String = Nothing
                Dim odds() As String = Nothing
                Dim stakes() As String = Nothing
                Dim comtypes() As String = Nothing
                Dim multiBetTickOffsets() As Integer = Nothing
                Dim multiBetStopLossOffsets() As Integer = Nothing
                Dim multiBetStopLossOdds() As Decimal = Nothing
                Dim fillKillDelay() As Decimal = Nothing
                Dim repetitions() As String = Nothing

                Dim stake As Decimal = 0
                Dim odd As Decimal = 0

                ' Bets are placed directly when verification is unchecked or the caller passes
                ' disableVerify; otherwise they are queued in the new bets manager.
                If verifyBetsCheckBox.Checked = False Or disableVerify = True Then
                    'ensures the click event waits for the refresh button to perform a full update (and so waits for the Bet IDs to be obtained before using the method)
                    refreshBetsActive = True

                    selecCount = 0

                    ' Worked example: rows with stakes 0, 5.20 and 3 give selecCount 2. The first
                    ' row is skipped, and repetitions becomes {"1", "2"}.
                    For i = 0 To BetsData.Rows.Count - 1
                        If alt = False Then
                            stake = getVal(BetsData.Rows(i)("LevelProfitStake").ToString)
                            odd = getVal(BetsData.Rows(i)("LevelProfitOdds").ToString)
                        Else
                            stake = getVal(BetsData.Rows(i)("AltLevelProfitStake").ToString)
                            odd = getVal(BetsData.Rows(i)("AltLevelProfitOdds").ToString)
                        End If

                        ' A zero stake in the chosen column means the row has no position to
                        ' close, so it is skipped.
                        If stake <> 0 Then

                            selecCount += 1

                            ReDim Preserve marketIds(selecCount)
                            ReDim Preserve marketTypes(selecCount)
                            ReDim Preserve selectionIds(selecCount)
                            ReDim Preserve selectionNames(selecCount)
                            ReDim Preserve betTypes(selecCount)
                            ReDim Preserve odds(selecCount)
                            ReDim Preserve stakes(selecCount)
                            ReDim Preserve comtypes(selecCount)
                            ReDim Preserve multiBetTickOffsets(selecCount)
                            ReDim Preserve multiBetStopLossOffsets(selecCount)
                            ReDim Preserve multiBetStopLossOdds(selecCount)
                            ReDim Preserve fillKillDelay(selecCount)

                            ' repetitions is 0-based like comtypes, sized one smaller than the
                            ' data arrays, and holds each bet's sequence number as text.
                            ReDim Preserve repetitions(selecCount - 1)

                            If alt = False Then
                                comtypes(selecCount - 1) = "Close positions clicked"
                            Else
                                comtypes(selecCount - 1) = "Alt close positions clicked"
                            End If
                            ' Every bet uses the current market id, not the row's own MarketId.
                            marketIds(selecCount) = currentMarketId
                            marketTypes(selecCount) = BetsData.Rows(i)("SubMarket").ToString
                            selectionIds(selecCount) = BetsData.Rows(i)("SelectionId").ToString
                            selectionNames(selecCount) = BetsData.Rows(i)("Selection").ToString
                            If alt = False Then
                                betTypes(selecCount) = BetsData.Rows(i)("LevelProfitBetType").ToString
                            Else
                                betTypes(selecCount) = BetsData.Rows(i)("AltLevelProfitBetType").ToString
                            End If
                            odds(selecCount) = odd
                            stakes(selecCount) = stake
                            ' Neutral settings are filled in here, but these arrays are all
                            ' discarded below, so closing bets never carry a tick offset, stop
                            ' loss or fill-or-kill.
                            multiBetTickOffsets(selecCount) = 0
                            multiBetStopLossOffsets(selecCount) = 0
                            multiBetStopLossOdds(selecCount) = 0
                            fillKillDelay(selecCount) = -1
                            repetitions(selecCount - 1) = selecCount.ToString

                        End If

                    Next

                    multiBetTickOffsets = Nothing
                    multiBetStopLossOffsets = Nothing
                    multiBetStopLossOdds = Nothing
                    fillKillDelay = Nothing

                    ' Only called if at least one row had a stake. The bets are sent in the
                    ' background with repetitions and the caller's callBack.
                    If selecCount > 0 Then
                        multiBet(comtypes, marketIds, marketTypes, selectionIds, selectionNames, betTypes, odds, stakes, Nothing, Nothing, multiBetTickOffsets, multiBetStopLossOffsets, multiBetStopLossOdds, fillKillDelay, Nothing, "Last action: Closed all positions", True, Nothing, repetitions, True, False, callBack, False)
                    End If

                Else 'new bets manager

                    ReDim futurePosition(marketDetails.runners.Length - 1)
                    ReDim futureIfWin(marketDetails.runners.Length - 1)
                    ReDim futureIfLose(marketDetails.runners.Length - 1)

                    ' Only the keep-in-play and SP options are considered here, so inPlayType is
                    ' 0, 1 or 2.
                    Dim inPlayType As Byte = 0
                    Dim add As Boolean = False

                    If keepInPlayCheckbox.Checked = True Then
                        inPlayType = 1
                    End If
                    If spInPlayCheckBox.Checked = True Then
                        inPlayType = 2
                    End If

                    ' This first scan only finds whether any row has a stake, so the panel is
                    ' opened only when there is something to queue.
                    For i = 0 To BetsData.Rows.Count - 1
                        If alt = False Then
                            If getVal(BetsData.Rows(i)("LevelProfitStake").ToString) <> 0 Then
                                add = True
                            End If
                        Else
                            If getVal(BetsData.Rows(i)("AltLevelProfitStake").ToString) <> 0 Then
                                add = True
                            End If
                        End If
                    Next

                    If betsManagerDisplayed = False And add = True Then
                        toggleBetsManagerDisplayed()
                    End If

                    ' Each row's index is passed as the runner index. The odds, stake and bet type
                    ' come from the same column set chosen by alt.
                    For i = 0 To BetsData.Rows.Count - 1
                        If alt = False Then
                            If getVal(BetsData.Rows(i)("LevelProfitStake").ToString) <> 0 Then
                                betsManagerPanel.addNewBet(BetsData.Rows(i)("SelectionId").ToString, BetsData.Rows(i)("SubMarket").ToString, i, BetsData.Rows(i)("LevelProfitBetType").ToString, getVal(BetsData.Rows(i)("LevelProfitOdds").ToString), getVal(BetsData.Rows(i)("LevelProfitStake").ToString), False, False, inPlayType, True, False, False, False, True)
                            End If
                        Else
                            If getVal(BetsData.Rows(i)("AltLevelProfitStake").ToString) <> 0 Then
                                betsManagerPanel.addNewBet(BetsData.Rows(i)("SelectionId").ToString, BetsData.Rows(i)("SubMarket").ToString, i, BetsData.Rows(i)("AltLevelProfitBetType").ToString, getVal(BetsData.Rows(i)("AltLevelProfitOdds").ToString), getVal(BetsData.Rows(i)("AltLevelProfitStake").ToString), False, False, inPlayType, True, False, False, False, True)
                            End If
                        End If
                    Next

                    ' The blank entry is added even when no row had a stake; focus moves only if
                    ' something was queued.
                    betsManagerPanel.addNewBet(0, 0, 0, "", 0, 0, False, False, 0, False, True, True, True, False)

                    If add = True Then
                        betsManagerPanel.focusTopNewBet()
                    End If

                End If

            Catch ex As Exception

            End Try
        End Sub

        Public Sub placeLadderHedgeAllBets()

            Try
                ' The work runs on a new thread, so the caller returns at once. IsBackground means
                ' the thread doesn't keep the process alive on exit.
                Dim thr As New System.Threading.Thread(AddressOf placeLadderHedgeAllBetsThread)
                thr.IsBackground = True
                thr.Start()
            Catch ex As Exception

            End Try

        End Sub

        Private Sub placeLadderHedgeAllBetsThread()

            Try
                Dim selecCount As Integer
                Dim marketIds() As String = Nothing
                Dim marketTypes() As String = Nothing
                Dim selectionIds() As String = Nothing
                Dim selectionNames() As String = Nothing
                Dim betTypes() As String = Nothing
                Dim odds() As String = Nothing
                Dim stakes() As String = Nothing
                Dim comtypes() As String = Nothing
                Dim multiBetTickOffsets() As Integer = Nothing
                Dim multiBetStopLossOffsets() As Integer = Nothing
                Dim multiBetStopLossOdds() As Decimal = Nothing
                Dim fillKillDelay() As Decimal = Nothing

                'ensures the click event waits for the refresh button to perform a full update (and so waits for the Bet IDs to be obtained before using the method)
                refreshBetsActive = True

                selecCount = 0

                Dim greenBet As GreenUpBet

                ' greenUpBets is read while holding profitAndLossSync, so code that locks the same
                ' object can't change the table mid-scan. multiBet is called only after the lock
                ' is released.
                SyncLock refreshBetsObj.profitAndLossSync

                    For Each aBet As DictionaryEntry In refreshBetsObj.greenUpBets

                        greenBet = aBet.Value

                        ' Entries with a zero stake have no position to hedge and are skipped.
                        If greenBet.stake <> 0 Then

                            selecCount += 1

                            ReDim Preserve marketIds(selecCount)
                            ReDim Preserve marketTypes(selecCount)
                            ReDim Preserve selectionIds(selecCount)
                            ReDim Preserve selectionNames(selecCount)
                            ReDim Preserve betTypes(selecCount)
                            ReDim Preserve odds(selecCount)
                            ReDim Preserve stakes(selecCount)
                            ReDim Preserve comtypes(selecCount)
                            ReDim Preserve multiBetTickOffsets(selecCount)
                            ReDim Preserve multiBetStopLossOffsets(selecCount)
                            ReDim Preserve multiBetStopLossOdds(selecCount)
                            ReDim Preserve fillKillDelay(selecCount)

                            ' Every bet gets the same fixed comment, and the market id is always
                            ' the current market's.
                            comtypes(selecCount - 1) = "Hedge all ladder bets clicked"
                            marketIds(selecCount) = currentMarketId
                            marketTypes(selecCount) = greenBet.handicap
                            selectionIds(selecCount) = greenBet.selecId
                            selectionNames(selecCount) = greenBet.selecName
                            betTypes(selecCount) = greenBet.betType
                            odds(selecCount) = greenBet.odds
                            stakes(selecCount) = greenBet.stake
                            multiBetTickOffsets(selecCount) = 0
                            multiBetStopLossOffsets(selecCount) = 0
                            multiBetStopLossOdds(selecCount) = 0
                            fillKillDelay(selecCount) = -1

                        End If
                    Next

                End SyncLock

                ' The neutral settings arrays are discarded, so hedge bets carry no tick offset,
                ' stop loss or fill-or-kill.
                multiBetTickOffsets = Nothing
                multiBetStopLossOffsets = Nothing
                multiBetStopLossOdds = Nothing
                fillKillDelay = Nothing

                ' Only called if some entry had a stake. It runs in the background with no
                ' repetitions and no callback.
                If selecCount > 0 Then
                    multiBet(comtypes, marketIds, marketTypes, selectionIds, selectionNames, betTypes, odds, stakes, Nothing, Nothing, multiBetTickOffsets, multiBetStopLossOffsets, multiBetStopLossOdds, fillKillDelay, Nothing, "Last action: Closed all positions", True, Nothing, Nothing, True, False, Nothing, False)
                End If

            Catch ex As Exception
                ' Errors are shown in a message box raised from this background thread.
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Hedge all ladder bets")
            End Try

        End Sub

    End Class
