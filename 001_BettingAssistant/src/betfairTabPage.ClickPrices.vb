' Turns a click on a market grid cell into bet requests sent to backLaySelection. ClickPrices
' reads the row's six ladder prices from BetsData and picks the clicked one. It then applies an
' override price or tick offset and settles the side from the column, the Reverse bet flag, a
' right click and Alt. Clicks on custom columns go to processCustomColClick instead. That method
' places a bet for the clicked column and for every custom column sharing its master column, each
' built from per-column My.Settings arrays indexed by column number minus one. Both methods read
' the form's controls and mirrorUserName, and report failures with MsgBox.
Imports System.Web
Imports System.Runtime.InteropServices


Partial Public Class betfairTabPage
    Inherits TabPage

#Region "marketGrid"



    ''' <summary>
    ''' Turns a click on a price cell into one bet. Reverse bet, a right click or Alt flips the
    ''' side, so a back column places a lay and a lay column places a back. Any exception ends the
    ''' click with no bet and shows the error message.
    ''' </summary>
    Sub ClickPrices(ByVal colName As String, ByVal r As Integer, ByVal rightClick As Boolean)
        Try

            Dim lineFeedPos As Integer

            Dim oddsToBet As String, roundedoddsToBet As String
            Dim backPrices(2), layPrices(2) As String
            Dim pricesAndStarts As String
            Dim offsetApplied As Boolean

            Dim altKeyPressed As Boolean

            ' ModifierKeys is compared for equality, so altKeyPressed is true only for Alt alone
            ' or Shift+Alt; Ctrl+Alt counts as no Alt. altShift is true only for exactly
            ' Shift+Alt, so it always implies altKeyPressed.
            altKeyPressed = (Control.ModifierKeys = Keys.Alt Or Control.ModifierKeys = (Keys.Shift Or Keys.Alt))
            Dim altShift As Boolean = (Control.ModifierKeys = (Keys.Shift Or Keys.Alt))

            ' With gridAltReverseOdds off, both flags are forced false, so Alt neither flips the
            ' side nor nudges the price.
            If Not My.Settings.gridAltReverseOdds Then
                altKeyPressed = False
                altShift = False
            End If


            ' A row with Dutch ticked gets no grid bet at all; nothing else in the row is read.
            If BetsData.Rows(r).Item("Dutch") Then
                MsgBox("Dutching is selected. Please untick the dutch option and try again.")
                Exit Sub
            End If

            oddsToBet = ""
            ' The back levels are stored in the order 3, 2, 1 and the lay levels in the order 1,
            ' 2, 3, so the joined string runs from Back Odds 3 to Lay Odds 3. An example is
            ' "~2.5|2.52|2.54|2.56|2.58|2.6~". Only standard price clicks append it to the
            ' description given to backLaySelection.
            backPrices(0) = BetsData.Rows(r).Item("Back Odds 3").ToString
            backPrices(1) = BetsData.Rows(r).Item("Back Odds 2").ToString
            backPrices(2) = BetsData.Rows(r).Item("Back Odds 1").ToString
            layPrices(0) = BetsData.Rows(r).Item("Lay Odds 1").ToString
            layPrices(1) = BetsData.Rows(r).Item("Lay Odds 2").ToString
            layPrices(2) = BetsData.Rows(r).Item("Lay Odds 3").ToString
            pricesAndStarts = "~" & backPrices(0) & "|" & backPrices(1) & "|" & backPrices(2) & "|" & layPrices(0) & "|" & layPrices(1) & "|" & layPrices(2) & "~"

            ' colName is matched in lower case. Any column not listed here, including custom
            ' columns, leaves oddsToBet empty, so roundedoddsToBet becomes "0".
            Select Case colName

                Case "alt back stake"

                    oddsToBet = BetsData.Rows(r).Item("Back Odds 1").ToString

                Case "alt lay stake"

                    oddsToBet = BetsData.Rows(r).Item("Lay Odds 1").ToString

                Case "back odds 3"

                    oddsToBet = BetsData.Rows(r).Item("Back Odds 3").ToString

                Case "back odds 2"

                    oddsToBet = BetsData.Rows(r).Item("Back Odds 2").ToString

                Case "back odds 1"

                    oddsToBet = BetsData.Rows(r).Item("Back Odds 1").ToString

                Case "lay odds 1"

                    oddsToBet = BetsData.Rows(r).Item("Lay Odds 1").ToString

                Case "lay odds 2"

                    oddsToBet = BetsData.Rows(r).Item("Lay Odds 2").ToString

                Case "lay odds 3"

                    oddsToBet = BetsData.Rows(r).Item("Lay Odds 3").ToString

                Case "lay @ 1000"

                    oddsToBet = "1000"

            End Select

            If oddsToBet <> "" Then

                ' A cell may hold the price followed by a line feed and more text, and only the
                ' part before the first line feed is kept. For example, "2.54" & vbLf & "120"
                ' gives "2.54". InStr returns 0 when there is no line feed, and If treats that as
                ' False.
                lineFeedPos = InStr(oddsToBet, vbLf)
                If lineFeedPos Then
                    roundedoddsToBet = Mid(oddsToBet, 1, lineFeedPos - 1)
                Else
                    roundedoddsToBet = oddsToBet
                End If
            Else
                ' An empty price level becomes "0"; the standard price path later swaps "0" for an
                ' edge price.
                roundedoddsToBet = "0"
            End If

            ' "alt back stake" takes this back-side branch. Every other column takes the lay-side
            ' branch, including "lay @ 1000" and custom columns, although neither of those uses
            ' roundedoddsToBet afterwards.
            If Mid(colName, 1, 4) = "back" Or Mid(colName, 1, 7) = "alt bac" Then

                offsetApplied = False


                ' The two override tests are mutually exclusive. A normal click uses the back
                ' override text, while a flipped click (Reverse bet, right click or Alt) uses the
                ' lay override, because the bet becomes a lay. The text replaces the price
                ' outright, and offsetApplied then blocks any tick offset.
                If overrideOddsCheckBox.Checked And Not BetsData.Rows(r).Item("Reverse bet") And Not rightClick And Not altKeyPressed Then
                    roundedoddsToBet = overrideBackOddsTB.Text
                    offsetApplied = True
                End If

                If overrideLayOddsCheckbox.Checked And (BetsData.Rows(r).Item("Reverse bet") Or rightClick Or altKeyPressed) Then
                    roundedoddsToBet = overrideLayOddsTB.Text
                    offsetApplied = True
                End If


                ' Tick offsets apply only when no override was used. If offsetRequestRightClickCB
                ' is ticked, they also require a right click.
                If Not offsetApplied AndAlso ((Not offsetRequestRightClickCB.Checked) Or (offsetRequestRightClickCB.Checked And rightClick)) Then

                    ' An unflipped back click uses backOffsetUpDown. A positive value adds that
                    ' many ticks, and a negative one subtracts its absolute value; for example, -2
                    ' on 2.5 calls minusTicks(2.5, 2).
                    If Not BetsData.Rows(r).Item("Reverse bet") And Not altKeyPressed And Not rightClick Then
                        If backOffsetUpDown.Value >= 0 Then
                            roundedoddsToBet = addTicks(getVal(roundedoddsToBet), backOffsetUpDown.Value, False).ToString
                        Else
                            roundedoddsToBet = minusTicks(getVal(roundedoddsToBet), Math.Abs(backOffsetUpDown.Value), False).ToString
                        End If
                    Else

                        ' Shift+Alt raises the price by exactly one tick for the resulting lay
                        ' bet, ignoring layOffsetUpDown. Other flipped clicks use the lay offset.
                        If altShift And altKeyPressed Then
                            roundedoddsToBet = addTicks(getVal(roundedoddsToBet), 1, False)

                        Else
                            If layOffsetUpDown.Value >= 0 Then
                                roundedoddsToBet = addTicks(getVal(roundedoddsToBet), layOffsetUpDown.Value, False).ToString
                            Else
                                roundedoddsToBet = minusTicks(getVal(roundedoddsToBet), Math.Abs(layOffsetUpDown.Value), False).ToString
                            End If
                        End If

                    End If

                End If

            Else

                ' This mirrors the back branch for lay-side columns. An unflipped click uses the
                ' lay override or offset, and a flipped click (now a back) uses the back override
                ' or offset.
                offsetApplied = False

                If overrideLayOddsCheckbox.Checked And Not BetsData.Rows(r).Item("Reverse bet") And Not rightClick And Not altKeyPressed Then
                    roundedoddsToBet = overrideLayOddsTB.Text
                    offsetApplied = True
                End If

                If overrideOddsCheckBox.Checked And (BetsData.Rows(r).Item("Reverse bet") Or rightClick Or altKeyPressed) Then
                    roundedoddsToBet = overrideBackOddsTB.Text
                    offsetApplied = True
                End If

                If Not offsetApplied AndAlso ((Not offsetRequestRightClickCB.Checked) Or (offsetRequestRightClickCB.Checked And rightClick)) Then

                    If Not BetsData.Rows(r).Item("Reverse bet") And Not altKeyPressed And Not rightClick Then
                        If layOffsetUpDown.Value >= 0 Then
                            roundedoddsToBet = addTicks(getVal(roundedoddsToBet), layOffsetUpDown.Value, False).ToString
                        Else
                            roundedoddsToBet = minusTicks(getVal(roundedoddsToBet), Math.Abs(layOffsetUpDown.Value), False).ToString
                        End If
                    Else

                        ' Shift+Alt lowers the price by one tick for the resulting back bet.
                        If altShift And altKeyPressed Then
                            roundedoddsToBet = minusTicks(getVal(roundedoddsToBet), 1, False)
                        Else
                            If backOffsetUpDown.Value >= 0 Then
                                roundedoddsToBet = addTicks(getVal(roundedoddsToBet), backOffsetUpDown.Value, False).ToString
                            Else
                                roundedoddsToBet = minusTicks(getVal(roundedoddsToBet), Math.Abs(backOffsetUpDown.Value), False).ToString
                            End If
                        End If

                    End If


                End If

            End If

            ' "lay @ 1000" ignores the computed odds and sends a lay at "1000" with
            ' layAt1000Stake, and it does so only while layAt1000Enabled is set.
            If colName = "lay @ 1000" Then
                If layAt1000Enabled Then
                    backLaySelection("Standard grid clicked", r, "L", "1000", layAt1000Stake, False, False, False, False, True, False, False, -1D, -1, -1, False, False, False, mirrorUserName(0) <> "", 0D, False, 0D, False, False, Nothing, "", False, "", 0, False)
                Else
                    MsgBox("This option is disabled because it's just too dangerous!" & vbLf & "It was included to accommodate a user's request." & vbLf & "If you want to use it then email the author.")
                End If

            ElseIf colName = "alt back stake" Or colName = "alt lay stake" Then

                ' The alt stake columns use the level-1 price after any override or offset, with a
                ' fixed stake (altBackStake, or the altLayStake setting) instead of calcStake.
                ' Their side is fixed here, even when a right click or Alt above made the opposite
                ' side's override or offset set the price.
                If colName = "alt back stake" Then
                    backLaySelection("Standard grid clicked", r, "B", roundedoddsToBet, altBackStake, False, False, False, False, True, False, False, -1D, -1, -1, False, False, False, mirrorUserName(0) <> "", 0D, False, 0D, False, False, Nothing, "", False, "", 0, False)
                Else
                    backLaySelection("Standard grid clicked", r, "L", roundedoddsToBet, My.Settings.altLayStake.ToString, False, False, False, False, True, False, False, -1D, -1, -1, False, False, False, mirrorUserName(0) <> "", 0D, False, 0D, False, False, Nothing, "", False, "", 0, False)
                End If

            ElseIf Mid(colName, 1, 6) = "custom" Then

                ' Custom columns build their own odds and stakes; nothing computed above is passed
                ' on.
                processCustomColClick(r, colName, rightClick)

            Else


                ' The button text and pricesAndStarts both go into the description string of the
                ' bet.
                Dim mouseButton As String
                If rightClick Then
                    mouseButton = "right button"
                Else
                    mouseButton = "left button"
                End If

                ' A back column gives a lay when flipped and a back otherwise; a lay column does
                ' the reverse. A missing price ("0") becomes 1.01 for a lay and 1000 for a back,
                ' or 0.5 and 999.5 on a line market.
                If Mid(colName, 1, 4) = "back" Then
                    If BetsData.Rows(r).Item("Reverse bet") Or rightClick Or altKeyPressed Then
                        If roundedoddsToBet = "0" And Not lineMarket Then
                            roundedoddsToBet = "1.01"
                        End If

                        If roundedoddsToBet = "0" And lineMarket Then
                            roundedoddsToBet = "0.5"
                        End If

                        ' A flipped back column takes its base stake from the row's Lay Stake,
                        ' because calcStake is given the side actually placed, "L".
                        backLaySelection("Standard grid clicked - " & mouseButton & pricesAndStarts, r, "L", roundedoddsToBet, calcStake("L", getVal(roundedoddsToBet), getVal(BetsData.Rows(r).Item("Lay Stake").ToString)), False, False, True, False, True, False, False, -1D, -1, -1, False, False, False, mirrorUserName(0) <> "", 0D, False, 0D, False, False, Nothing, "", False, "", 0, False)
                    Else
                        If roundedoddsToBet = "0" And Not lineMarket Then
                            roundedoddsToBet = "1000"
                        End If

                        If roundedoddsToBet = "0" And lineMarket Then
                            roundedoddsToBet = "999.5"
                        End If

                        backLaySelection("Standard grid clicked - " & mouseButton & pricesAndStarts, r, "B", roundedoddsToBet, calcStake("B", getVal(roundedoddsToBet), getVal(BetsData.Rows(r).Item("Back Stake").ToString)), False, False, True, False, True, False, False, -1D, -1, -1, False, False, False, mirrorUserName(0) <> "", 0D, False, 0D, False, False, Nothing, "", False, "", 0, False)
                    End If
                Else
                    ' On a lay column, a flipped click places a back sized from Back Stake, and a
                    ' normal click places a lay sized from Lay Stake.
                    If BetsData.Rows(r).Item("Reverse bet") Or rightClick Or altKeyPressed Then
                        If roundedoddsToBet = "0" And Not lineMarket Then
                            roundedoddsToBet = "1000"
                        End If

                        If roundedoddsToBet = "0" And lineMarket Then
                            roundedoddsToBet = "999.5"
                        End If

                        backLaySelection("Standard grid clicked - " & mouseButton & pricesAndStarts, r, "B", roundedoddsToBet, calcStake("B", getVal(roundedoddsToBet), getVal(BetsData.Rows(r).Item("Back Stake").ToString)), False, False, True, False, True, False, False, -1D, -1, -1, False, False, False, mirrorUserName(0) <> "", 0D, False, 0D, False, False, Nothing, "", False, "", 0, False)
                    Else
                        If roundedoddsToBet = "0" And Not lineMarket Then
                            roundedoddsToBet = "1.01"
                        End If

                        If roundedoddsToBet = "0" And lineMarket Then
                            roundedoddsToBet = "0.5"
                        End If
                        backLaySelection("Standard grid clicked - " & mouseButton & pricesAndStarts, r, "L", roundedoddsToBet, calcStake("L", getVal(roundedoddsToBet), getVal(BetsData.Rows(r).Item("Lay Stake").ToString)), False, False, True, False, True, False, False, -1D, -1, -1, False, False, False, mirrorUserName(0) <> "", 0D, False, 0D, False, False, Nothing, "", False, "", 0, False)
                    End If
                End If
            End If


        Catch ex As Exception
            MsgBox("The bet could not be placed: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Bets for a custom column are built from its settings at index x - 1. A right click flips B
    ''' and L. Each grouped column runs in its own Try, so one bad column is reported and the loop
    ''' moves on. An Exit Sub inside the loop ends all remaining columns as well.
    ''' </summary>
    Private Sub processCustomColClick(ByVal r As Integer, ByVal colName As String, ByVal rightClick As Boolean)
        Try


            'custom columns

            Dim stake As Decimal
            Dim odds As String
            Dim betType As String = ""
            Dim fillKill As Decimal
            Dim tickOffset As Integer
            Dim stopLoss As Integer
            Dim stopLossSlide As Boolean
            Dim autoLevel As Boolean
            Dim verify As Boolean
            Dim offsetOdds As Decimal
            Dim slAutoLevel As Boolean
            Dim stopLossOdds As Decimal
            Dim TOPerc As Boolean
            Dim SLPerc As Boolean

            Dim fillLiab As Boolean

            ' colName is "custom" plus the column number, so "custom3" gives colNum 3 and settings
            ' index 2. A non-numeric suffix gives 0, the index -1 then throws, and the outer
            ' handler reports it.
            Dim colNum As Integer = Val(Mid(colName, 7))
            Dim masterCol As String
            Dim x As Integer
            Dim entryIdx As Integer

            masterCol = My.Settings.customColMasterCol(colNum - 1)

            For x = 1 To My.Settings.customColMasterCol.Count
                Try

                ' x is the 1-based column number. A master column of "0", or one that is not
                ' numeric, forms no group, so only the clicked column fires.

                ' find customColMasterCol that matches the clicked colNum
                If colNum = x Or (My.Settings.customColMasterCol(x - 1) = masterCol And Val(masterCol) <> 0) Then

                    ' Any type other than "B", including "G", starts out as "L"; the "G" case
                    ' below replaces it.
                    If My.Settings.customColBetTypeArray(x - 1) = "B" Then
                        betType = "B"
                    Else
                        betType = "L"
                    End If

                    ' Odds of 0 in the settings mean a price relative to the market. Normally that
                    ' is the best price on the same side, but when the opposing flag is not "0" it
                    ' is the best price on the other side. The tick offset then shifts it. For
                    ' example, a lay column with an offset of -1 and Lay Odds 1 of 3.0 calls
                    ' minusTicks(3.0, 1).
                    odds = My.Settings.customColOddsArray(x - 1)
                    'deal with the case when odds = 0 -> hence need to find what the odds field is set to (either add or minus ticks)
                    If getVal(odds) = 0 Then
                        'findout the backLaySelected and add/minus ticks from the backLayed Odds
                        Dim offsetTicks As Integer = Val(My.Settings.customColumnOddsOffsetArray(x - 1))
                        If betType = "B" Then
                            If My.Settings.customColumnOffsetOpposingArray(x - 1) = "0" Then
                                odds = getRealOdds(BetsData.Rows(r).Item("Back Odds 1").ToString)
                            Else
                                odds = getRealOdds(BetsData.Rows(r).Item("Lay Odds 1").ToString)
                            End If
                        Else
                            If My.Settings.customColumnOffsetOpposingArray(x - 1) = "0" Then
                                odds = getRealOdds(BetsData.Rows(r).Item("Lay Odds 1").ToString)
                            Else
                                odds = getRealOdds(BetsData.Rows(r).Item("Back Odds 1").ToString)
                            End If
                        End If

                        'apply the tick offset
                        If offsetTicks > 0 Then
                            odds = addTicks(getVal(odds), offsetTicks, False).ToString
                        End If

                        If offsetTicks < 0 Then
                            odds = minusTicks(getVal(odds), Math.Abs(offsetTicks), False).ToString
                        End If

                    End If

                    ' A stake of 0 in the settings falls back to the row's Back Stake or Lay
                    ' Stake, chosen by betType.
                    stake = getVal(My.Settings.customColStakeArray(x - 1))
                    If stake = 0 Then
                        If betType = "B" Then
                            stake = getVal(BetsData.Rows(r).Item("Back Stake").ToString)
                        Else
                            stake = getVal(BetsData.Rows(r).Item("Lay Stake").ToString)
                        End If
                    End If


                    ' "G" columns act on left clicks only. Their stake, odds and side come from
                    ' the row's AltLevelProfit fields, and they start from 0 so that a missing
                    ' entry skips the bet.
                    If My.Settings.customColBetTypeArray(x - 1) = "G" Then
                        If rightClick Then Exit Sub
                        stake = 0
                        odds = "0"

                        'need to deal with masterCol being different, we can also take the stake from the level
                        'profit column if there is one.  We in fact just need to get the stake, odds and betType from any level
                        'profit column that has the same master column.


                        Dim lvlPrftBetType() As String
                        Dim lvlPrftStakes() As String
                        Dim altLvlOdds() As String
                        Dim lvlPrftOdds As Decimal
                        Dim betCount As Integer = -1

                        ' AltLevelProfitBetType is split on "|" and entry 0 is skipped. An entry
                        ' matches when its leading number equals x, and its last character gives
                        ' the side. For example, with "|3B|5L" and x = 5, Val("5L") is 5, so
                        ' betCount is 2 and betType is "L".
                        lvlPrftBetType = Split(BetsData.Rows(r).Item("AltLevelProfitBetType").ToString, "|")

                        If lvlPrftBetType.Length > 1 Then
                            For entryIdx = 1 To lvlPrftBetType.Length - 1
                                If Val(lvlPrftBetType(entryIdx)) = x.ToString Then
                                    betCount = entryIdx
                                    Exit For
                                End If
                            Next

                            If betCount <> -1 Then
                                betType = Mid(lvlPrftBetType(betCount), Len(lvlPrftBetType(betCount)), 1)
                            End If

                            If betCount <> -1 And (betType = "B" Or betType = "L") Then

                                ' The stake and odds fields are read at the same index as the
                                ' matched bet type entry.
                                lvlPrftStakes = Split(BetsData.Rows(r).Item("AltLevelProfitStake").ToString, "|")
                                altLvlOdds = Split(BetsData.Rows(r).Item("AltLevelProfitOdds").ToString, "|")
                                ' If either field is too short, the stake stays 0 and the odds and
                                ' stake check further down skips this column.
                                If altLvlOdds.Length >= (betCount + 1) And lvlPrftStakes.Length >= (betCount + 1) Then
                                    odds = altLvlOdds(betCount)
                                    stake = getVal(lvlPrftStakes(betCount))
                                End If
                            End If
                        End If


                        ' The target odds are compared with the best current price on the same
                        ' side. The method exits when there is no price, when a back would be
                        ' below the best back price, or when a lay would be above the best lay
                        ' price.
                        If betType = "B" Then
                            lvlPrftOdds = getRealOdds(BetsData.Rows(r).Item("Back Odds 1").ToString)
                        Else
                            lvlPrftOdds = getRealOdds(BetsData.Rows(r).Item("Lay Odds 1").ToString)
                        End If

                        If lvlPrftOdds = 0 Then Exit Sub
                        If betType = "B" And lvlPrftOdds > odds Then Exit Sub
                        If betType = "L" And lvlPrftOdds < odds Then Exit Sub


                    End If


                    ' Only a column with both a nonzero price and a nonzero stake places a bet.
                    If getVal(odds) <> 0 And stake <> 0 Then

                        ' In liability mode the stored stake is a lay liability, and it is
                        ' converted to a lay stake as liability / (odds - 1), rounded to 2 places.
                        ' For example, 10 at 3.0 gives 5.
                        If My.Settings.customColLayLiabArray(x - 1) = "1" And betType = "L" And My.Settings.customColBetTypeArray(x - 1) <> "G" Then
                            stake = Math.Round(stake / (getVal(odds) - 1), 2).ToString
                        End If


                        ' fillKill is -2 when fill-or-kill is inactive for the column; otherwise
                        ' it is the configured value.
                        If My.Settings.customColFillKillActiveArray(x - 1) = "1" Then
                            fillKill = getVal(My.Settings.customColFillKillArray(x - 1))
                        Else
                            fillKill = -2
                        End If
                        ' The remaining settings are read from parallel arrays at the same index,
                        ' and a flag is true only when its entry is "1".
                        tickOffset = Val(My.Settings.customColTickOffsetArray(x - 1))
                        offsetOdds = getVal(My.Settings.customColOffsetOddsArray(x - 1))
                        stopLoss = Val(My.Settings.customColStopLossArray(x - 1))
                        stopLossOdds = getVal(My.Settings.customColStopLossOddsArray(x - 1))
                        stopLossSlide = (My.Settings.customColStopLossSlidingArray(x - 1) = "1")
                        autoLevel = (My.Settings.customColAutoLevelArray(x - 1) = "1")
                        slAutoLevel = (My.Settings.SLcustomColAutoLevelArray(x - 1) = "1")
                        verify = (My.Settings.customColVerifyArray(x - 1) = "1")
                        TOPerc = (My.Settings.customColTOPercArray(x - 1) = "1")
                        SLPerc = (My.Settings.customColSLPercArray(x - 1) = "1")
                        fillLiab = (My.Settings.customColFillLiabArray(x - 1) = "1")

                        ' The right-click flip comes after the liability conversion, so that
                        ' conversion was already decided by the configured side.
                        If betType = "B" And rightClick Then
                            betType = "L"
                        ElseIf betType = "L" And rightClick Then
                            betType = "B"
                        End If


                        ' For non-"G" columns with offsetOdds set, a back stops the method when
                        ' its odds are at or below offsetOdds, and a lay stops it when its odds
                        ' are at or above offsetOdds.
                        If My.Settings.customColBetTypeArray(x - 1) <> "G" And offsetOdds <> 0 Then
                            If betType = "B" And odds <= offsetOdds Then Exit Sub
                            If betType = "L" And odds >= offsetOdds Then Exit Sub
                        End If

                        ' The stake is sent as text with two decimals, together with every
                        ' per-column setting read above.
                        backLaySelection("Custom column clicked", r, betType, odds, Format(stake, "0.00"), False, True, True, False, True, False, False, fillKill, tickOffset, stopLoss, stopLossSlide, autoLevel, verify, mirrorUserName(0) <> "", offsetOdds, slAutoLevel, stopLossOdds, TOPerc, SLPerc, Nothing, "", fillLiab, "", 0, False)
                        ' After a back, a column with lay-field odds also calls layField while
                        ' enableCustomColLayField is set. That call uses those odds, the same
                        ' stake, the row's selectionId and fillKill.
                        If betType = "B" And getVal(My.Settings.customColLayFieldOddsArray(x - 1)) <> 0 And enableCustomColLayField Then
                            layField(Format(getVal(My.Settings.customColLayFieldOddsArray(x - 1)), "0.00"), Format(stake, "0.00"), True, 3, Val(BetsData.Rows(r).Item("selectionId").ToString), fillKill)
                        End If
                    End If
                End If

                Catch exCol As Exception
                    ' Catching here lets the other columns of the group still be processed.
                    MsgBox("Custom column " & x & " could not be processed: " & exCol.Message)
                End Try
            Next


        Catch ex As Exception
            ' This catches failures outside the loop, such as an unusable column number.
            MsgBox("Custom column click could not be processed: " & ex.Message)
        End Try
    End Sub


#End Region

End Class
