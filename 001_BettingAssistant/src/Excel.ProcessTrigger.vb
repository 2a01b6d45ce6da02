' Interprets one spreadsheet trigger row and turns it into pending work: new back or lay bets,
' stake or price updates, cancellations, a lay-the-field request or a close-out, with the row's
' status cell recording progress. The trigger text in column 1 of wCellsT has its suffixes
' stripped one by one, each setting an option such as in-play handling, stop loss, fill-or-kill or
' tick offset, until only the base keyword is left for the Select Case. New bets and updates are
' not placed here; they are appended to the ByRef betParams and updateBetParams arrays, with betNo
' and updateBetNo as running counts, so one set of parameters can collect rows across successive
' calls. Cancels, lay-field and close requests act at once through the class's helpers. The status
' and time cells in wCellsT1 are rewritten so that a later evaluation of the same row meets
' PENDING, CLOSING or a cleared ref and its guards skip the action.
Imports EO.WebBrowser
Imports Newtonsoft.Json
Imports System.Security.Cryptography
Imports System.Dynamic
Imports EO.Base.UI

Partial Public Class Excel
    ''' <summary>
    ''' Row r of the trigger block is read through index r + 1, and status is written to the same
    ''' offset in wCellsT1. Column 1 of wCellsT holds the trigger, column 2 the odds (or a
    ''' "|"-separated list), column 3 the stake(s). In wCellsT1, column 1 is the bet ref or status,
    ''' column 2 a time stamp. The id argument selects the prices grid row that supplies market,
    ''' selection and name. Errors are reported through triggerError and the status cell rather than
    ''' thrown, because the whole body sits inside a Try that only logs.
    ''' </summary>
    Private Sub processTrigger(wCellsT1 As Object, ByRef wCellsT As Object, r As Integer, id As Integer, ByRef triggerError As Boolean,
                               ByRef betParams As ExcelBetParams, ByRef updateBetParams As ExcelUpdateBetParams, ByRef betNo As Integer, ByRef updateBetNo As Integer,
                               ByRef offsetMatchedFlag As String)
        Try
            ' Holds the keep mode copied into each new bet and passed to layField. The suffixes
            ' parsed below set it to 1 (-IP), 3 (-IPC), 2 (-SP) or 4 (-SPC); it stays 0 when none
            ' is present.
            Dim Keep As Byte = 0 '0=allow unmatched bets 1=keep IP bets 3=keep IP Cont bets
            ' trigger is shortened as each suffix is parsed, so fullTrigger keeps the untouched
            ' text for log lines and bet descriptions.
            Dim trigger As String = Str1(wCellsT(r + 1, 1))

            Dim fullTrigger As String
            Dim cancelBetSuccess As Boolean
            Dim p As Integer
            Dim d As String

            fullTrigger = trigger

            cancelBetSuccess = True
            Dim trigTickPercent As Boolean = False

            Dim selecs() As String = Nothing
            Dim sizes() As String = Nothing
            Dim FCflag As String
            Dim j As Integer

            ' FCflag is the current content of the status cell: a bet ref, possibly carrying "P"
            ' or "N" markers, or a word such as PENDING, CLOSING or ERROR_… . Tests for "P"
            ' therefore also reject any status that begins with PENDING.
            FCflag = Str1(wCellsT1(r + 1, 1))

            ' A plain BACK, LAY or LAYFIELD trigger is acted on only when column 4 of the row is
            ' empty. CLEAR, UPDATE, UPDATESTAKE, the BACKR/LAYR replace forms and anything
            ' containing CANCEL or CLOSE pass whatever column 4 holds.
            If Str1(wCellsT(r + 1, 4)) = "" Or trigger = "CLEAR" Or trigger = "UPDATE" Or trigger = "UPDATESTAKE" _
                Or Mid(trigger, 1, 5) = "BACKR" Or Mid(trigger, 1, 4) = "LAYR" Or InStr(trigger, "CANCEL") <> 0 Or InStr(trigger, "CLOSE") <> 0 Then  'trigger present

                ' CLEAR gets past the outer test but not this one. It is handled after the whole
                ' block, and it never reaches the suffix stripping below.
                If Mid(trigger, 1, 4) = "BACK" Or Mid(trigger, 1, 3) = "LAY" Or trigger = "LAYFIELD" Or trigger = "UPDATE" Or trigger = "UPDATESTAKE" _
                    Or InStr(trigger, "CANCEL") <> 0 Or InStr(trigger, "CLOSE") <> 0 Then
                    ' Replace triggers (BACKR…, LAYR…) first cancel the bet whose ref sits in the
                    ' status cell. Only a plain ref qualifies, one with no P or N marker that is
                    ' not empty. If the ref is not found in betsData, or the cancel reports
                    ' failure, cancelBetSuccess becomes False and the BACK/LAY case below places
                    ' nothing.
                    If (Mid(trigger, 1, 5) = "BACKR" Or Mid(trigger, 1, 4) = "LAYR") And InStr(FCflag, "P") = 0 And InStr(FCflag, "N") = 0 AndAlso FCflag <> "" Then
                        Dim betref As String = FCflag & "U"
                        Dim bet As MUBet
                        ' betsData is keyed by the ref with "U" appended. The lookup goes through
                        ' ContainsKey, so a missing ref gives Nothing and no exception.
                        If betsData.ContainsKey(betref) Then bet = betsData(betref) Else bet = Nothing
                        If Not IsNothing(bet) Then
                            Dim placeBets As PlaceBets = New PlaceBets With {.tabPage = tb, .ref = FCflag, .ausMarket = tb.ausMarket, .betDesc = "Excel cancel bet before replace"}
                            placeBets.cancelBetByRef()
                            cancelBetSuccess = placeBets.cancelBetSuccess
                        Else
                            cancelBetSuccess = False
                        End If
                    End If

                    ' Marks the row as in progress before any parsing, so that a later pass sees
                    ' the status and the P or N guards stop a second placement.
                    If InStr(trigger, "CANCEL") = 0 And InStr(trigger, "CLOSE") = 0 Then ' only do for direct bet
                        If (Mid(trigger, 1, 5) = "BACKR" Or Mid(trigger, 1, 4) = "LAYR") Then
                            ' PENDINGR is written only when the cancel-before-replace above
                            ' succeeded, or when there was no ref to cancel. Otherwise the old ref
                            ' stays visible in the cell.
                            If InStr(FCflag, "P") = 0 And InStr(FCflag, "N") = 0 And cancelBetSuccess Then wCellsT1(r + 1, 1) = "PENDINGR"
                        ElseIf (Mid(trigger, 1, 6) = "UPDATE") Then
                            ' Mid(trigger, 1, 6) = "UPDATE" matches UPDATESTAKE as well. With
                            ' async Excel bets on, the ref is kept inside the status, for example
                            ' ref 123 becomes "PENDING_123".
                            If My.Settings.excelBetsAsync And InStr(FCflag, "N") = 0 And FCflag <> "" Then _
                                wCellsT1(r + 1, 1) = "PENDING_" & FCflag
                        Else
                            ' Reached by plain BACK, BACKSP, LAY, LAYSP and LAYFIELD triggers, and
                            ' by any other text that begins BACK or LAY.
                            wCellsT1(r + 1, 1) = "PENDING"
                        End If
                    End If

                    ' Per-trigger options, each copied into every bet this row produces. 100 in
                    ' the two auto-level percentages means the condition is off, and 0 stop-loss
                    ' ticks or odds means no stop loss.
                    Dim ticks As Integer = 0
                    Dim trigFillKill As Decimal = Nothing
                    Dim trigAutoLevel As Boolean = Nothing
                    Dim trigAutoLevelIfWinPerc As Integer = 100 ' 100 is off
                    Dim trigAutoLevelIfLosePerc As Integer = 100 ' 100 is off
                    Dim trigStopLossTicks As Integer = 0
                    Dim trigStopLossOdds As Decimal = 0
                    Dim trigStopLossSliding As Boolean = False
                    Dim trigStopLossLevel As Boolean = False
                    Dim trigStopLossChase As Boolean = False
                    Dim trigStopLossChaseDelay As Decimal = 1
                    Dim trigInPlay As Boolean = True
                    Dim trigStopLossTicksAsPerc As Boolean = False

                    ' -1 stands for no fill-or-kill when no -F suffix is given.
                    trigFillKill = -1
                    ticks = 0
                    trigAutoLevel = False

                    ' -IPX is removed before the -IP test, so its text cannot be mistaken for -IP.
                    ' A cleared trigInPlay later stops bets from being added while the market is
                    ' in play.
                    p = InStr(trigger, "-IPX")
                    If p <> 0 Then
                        trigInPlay = False
                        trigger = Replace(trigger, "-IPX", "")
                    End If

                    ' -IPC is checked first because "-IP" is a prefix of it; otherwise Keep would
                    ' be 1 and a stray "C" would remain in the trigger.
                    p = InStr(trigger, "-IPC") ' cancel in play bets as well as contingency bets
                    If p <> 0 Then
                        Keep = 3 ' keep IP Contigency bets
                        trigger = Replace(trigger, "-IPC", "")
                    Else
                        p = InStr(trigger, "-IP") ' cancel in play bets
                        If p <> 0 Then
                            Keep = 1 ' keep IP bets
                            trigger = Replace(trigger, "-IP", "")
                        End If
                    End If

                    ' -SPC and -SP follow the same longest-first rule as the in-play pair. A later
                    ' -SPC/-SP suffix overrides any Keep value set by -IP/-IPC.
                    p = InStr(trigger, "-SPC")
                    If p <> 0 Then
                        Keep = 4
                        trigger = Replace(trigger, "-SPC", "")
                    Else
                        p = InStr(trigger, "-SP")
                        If p <> 0 Then
                            Keep = 2
                            trigger = Replace(trigger, "-SP", "")
                        End If
                    End If

                    ' The stop-loss section takes everything from the first "-SL" to the end of
                    ' the text, so it must be the last suffix. -T, -TL and -F have to come before
                    ' it, or they are swallowed into the stop-loss value.
                    If InStr(trigger, "-SL") <> 0 Then
                        p = InStr(trigger, "-SL") + 3

                        ' s is the text after the first "-SL". For "BACK-T2-SL10-S" it is "10-S",
                        ' and the trigger is cut back to "BACK-T2" at the end of this block.
                        Dim s As String = Mid(trigger, p)

                        ' getParam pulls the chase-delay value that goes with -SLC. When it
                        ' returns nothing, the delay keeps its default of 1.
                        If InStr(s, "-SLC") <> 0 Then
                            Dim ps As String = getParam(s, "-SLC")
                            If ps <> "" Then trigStopLossChaseDelay = getVal(ps)
                            s = Replace(s, "-SLC", "")
                            trigStopLossChase = True
                        End If

                        ' The mode flags are tested in a fixed order and a later match overrides
                        ' an earlier one. -S gives sliding only, -LC and -L give level without
                        ' sliding, and -LC also turns on chase.
                        If InStr(s, "-SL") <> 0 Then
                            s = Replace(s, "-SL", "")
                            trigStopLossLevel = True
                            trigStopLossSliding = True
                        End If
                        If InStr(s, "-S") <> 0 Then
                            s = Replace(s, "-S", "")
                            trigStopLossSliding = True
                            trigStopLossLevel = False
                        End If


                        ' -LC is removed before the -L test so that its "C" is not left in s and
                        ' its "-L" is not read twice.
                        If InStr(s, "-LC") <> 0 Then
                            s = Replace(s, "-LC", "")
                            trigStopLossSliding = False
                            trigStopLossLevel = True
                            trigStopLossChase = True
                        End If
                        If InStr(s, "-L") <> 0 Then
                            s = Replace(s, "-L", "")
                            trigStopLossSliding = False
                            trigStopLossLevel = True
                        End If

                        ' A trailing P makes the tick count a percentage. Every P in s is then
                        ' removed, for example "5P" becomes 5 ticks as a percent.
                        If Right(s, 1) = "P" Then
                            trigStopLossTicksAsPerc = True
                            s = Replace(s, "P", "")
                        End If

                        ' A leading F gives a fixed stop-loss price instead of ticks, for example
                        ' "F2.5" becomes trigStopLossOdds 2.5. Otherwise Val reads the leading
                        ' number of what is left.
                        If Mid(s, 1, 1) = "F" Then
                            trigStopLossOdds = getVal(Mid(s, 2))
                        Else
                            trigStopLossTicks = Val(s)
                        End If

                        ' p was the "-SL" position plus 3, so p - 4 characters keeps exactly the
                        ' text before the "-"; "BACK-T2-SL10" becomes "BACK-T2".
                        trigger = Mid(trigger, 1, p - 4)

                        ' A percentage flag without a tick count (for example a fixed-odds stop
                        ' loss) is cleared so that it cannot affect the bet.
                        If trigStopLossTicks = 0 Then trigStopLossTicksAsPerc = False

                    End If

                    ' Fill-or-kill takes everything after "-F", so it must follow any tick suffix.
                    ' "BACK-T2-F5" gives trigFillKill 5 and leaves "BACK-T2" for the tick parsing
                    ' below.
                    p = InStr(trigger, "-F")

                    If p <> 0 Then
                        p = p + 2
                        ' The substring is converted implicitly to Decimal, so anything that is
                        ' not numeric after "-F" raises and falls into the outer Catch.
                        trigFillKill = Mid(trigger, p, Len(trigger) - p + 1)
                        trigger = Mid(trigger, 1, p - 3)
                    End If

                    Dim trigTickFixedPart As Decimal = Nothing

                    ' -TL/-PL (tick or percent offset with auto-level) are tested before -T/-P,
                    ' because InStr would also find "-T" inside "-TL".
                    If InStr(trigger, "-TL") <> 0 Or InStr(trigger, "-PL") <> 0 Then
                        ' The optional IFL and IFW numbers are cut out before the offset is read,
                        ' so they do not end up in tickText.
                        p = InStr(trigger, "IFL")
                        If p <> 0 Then
                            ' remove IFL
                            p = p + 3
                            Dim p1 As Integer = p - 1

                            ' Walks right over the digits after IFL. p1 stops on the first
                            ' non-digit, or at the last character. When it stops at the end, it is
                            ' moved one past so that the final digit is included.
                            Do
                                p1 = p1 + 1
                            Loop Until p1 = Len(trigger) Or Not Char.IsNumber(trigger.Chars(p1 - 1))
                            If p1 = Len(trigger) Then p1 = p1 + 1

                            ' Worked case "BACK-TL3IFL50IFW20": IFL is found at 9, p = 12, the
                            ' scan stops at 14 on "I", and Val(Mid(trigger, 12, 2)) gives 50.
                            trigAutoLevelIfLosePerc = Val(Mid(trigger, p, p1 - p))
                            ' Remove is zero-based. Start p - 4 is the "I" of IFL and length p1 -
                            ' p + 3 covers "IFL" plus its digits, leaving "BACK-TL3IFW20" in the
                            ' worked case.
                            trigger = trigger.Remove(p - 4, p1 - p + 3)

                        End If

                        ' Same scan for IFW. In the worked case it yields 20 and leaves
                        ' "BACK-TL3".
                        p = InStr(trigger, "IFW")
                        If p <> 0 Then
                            ' remove IFW
                            p = p + 3
                            Dim p1 As Integer = p - 1

                            Do
                                p1 = p1 + 1
                            Loop Until p1 = Len(trigger) Or Not Char.IsNumber(trigger.Chars(p1 - 1))
                            If p1 = Len(trigger) Then p1 = p1 + 1

                            trigAutoLevelIfWinPerc = Val(Mid(trigger, p, p1 - p))
                            trigger = trigger.Remove(p - 4, p1 - p + 3)


                        End If

                        ' Without -TL the trigger must contain -PL, which makes the offset a
                        ' percentage instead of ticks.
                        p = InStr(trigger, "-TL")
                        If p = 0 Then
                            p = InStr(trigger, "-PL")
                            trigTickPercent = True
                        End If

                        ' The offset text runs to the end of the string, for example "BACK-TL3"
                        ' gives tickText "3" and ticks 3. An "F" prefix gives a fixed price offset
                        ' through getVal instead.
                        p = p + 3
                        Dim tickText As String = Mid(trigger, p, Len(trigger) - p + 1)
                        Dim ps_LHS As String = Mid(tickText, 1, 1)
                        If ps_LHS = "F" Then
                            trigTickFixedPart = getVal(Mid(tickText, 2))
                        Else
                            ticks = Val(tickText)
                        End If

                        ' Cuts the trigger back to the text before "-TL"/"-PL", so that only the
                        ' keyword remains for Select Case.
                        trigger = Mid(trigger, 1, p - 4)
                        trigAutoLevel = True

                    ElseIf InStr(trigger, "-T") <> 0 Or InStr(trigger, "-P") <> 0 Then
                        ' Plain -T/-P without auto-level: the same parsing with a two-character
                        ' marker, so the cut uses p - 3 instead of p - 4.
                        p = InStr(trigger, "-T")
                        If p = 0 Then
                            p = InStr(trigger, "-P")
                            trigTickPercent = True
                        End If

                        p = p + 2
                        Dim tickText As String = Mid(trigger, p, Len(trigger) - p + 1)
                        Dim ps_LHS As String = Mid(tickText, 1, 1)
                        If ps_LHS = "F" Then
                            trigTickFixedPart = getVal(Mid(tickText, 2))
                        Else
                            ticks = Val(tickText)
                        End If
                        trigger = Mid(trigger, 1, p - 3)
                    End If

                    ' On line markets every tick, fixed-offset and stop-loss setting is zeroed
                    ' whatever the suffixes said; fill-or-kill and the keep mode are kept.
                    If tb.lineMarket Then
                        ticks = 0
                        trigStopLossTicks = 0
                        trigStopLossOdds = 0
                        trigTickFixedPart = 0
                    End If

                    ' for cancel all trig    
                    Dim cancelAll As Boolean = False
                    Dim cancelAllMarket As Boolean = False
                    Dim cancelAllIPEx As Boolean = False
                    Dim cancelAllBack As Boolean = False
                    Dim cancelAllLay As Boolean = False
                    Dim cancelBetKO As Boolean = False

                    ' -KO is stripped only when it ends a CANCEL trigger. Its flag is passed
                    ' negated as the last argument of each cancel helper.
                    If Mid(trigger, 1, 6) = "CANCEL" And Right(trigger, 3) = "-KO" Then
                        trigger = Replace(trigger, "-KO", "")
                        cancelBetKO = True
                    End If

                    ' if trigger is cancel-all but not direct only
                    If trigger = "CANCEL-ALL" Then
                        cancelAll = True
                        trigger = "CANCEL"
                    End If

                    ' Each CANCEL-ALL-… form becomes the plain CANCEL keyword plus a flag, and the
                    ' flags decide below between single-ref, per-selection and whole-market
                    ' cancels.
                    If trigger = "CANCEL-ALL-MARKET" Then
                        cancelAllMarket = True
                        trigger = "CANCEL"
                    End If

                    If trigger = "CANCEL-ALL-EXIP" Then
                        cancelAll = True
                        cancelAllIPEx = True
                        trigger = "CANCEL"
                    End If

                    If trigger = "CANCEL-ALL-BACK" Then
                        cancelAllBack = True
                        trigger = "CANCEL"
                    End If

                    If trigger = "CANCEL-ALL-LAY" Then
                        cancelAllLay = True
                        trigger = "CANCEL"
                    End If

                    ' By now trigger is only the base keyword. Any text that still carries
                    ' unparsed characters matches no case, and the row keeps whatever status was
                    ' written above.
                    Select Case trigger
                        Case "BACK", "BACKR", "BACKSP"
                            ' PENDING, PENDINGR and refs marked P or N all contain P or N and are
                            ' skipped, as is a replace whose cancel failed. This stops a row from
                            ' placing again on each pass.
                            If InStr(FCflag, "P") = 0 And InStr(FCflag, "N") = 0 And cancelBetSuccess Then
                                ' place new bet - can be empty after cancel
                                Try
                                    ' Odds and stakes can hold several values joined with "|", and
                                    ' the two lists are paired by position, so "2.0|3.0" with
                                    ' "10|5" gives two bets.
                                    selecs = Split(wCellsT(r + 1, 2).ToString, "|")
                                    sizes = Split(wCellsT(r + 1, 3).ToString, "|")
                                Catch ex As Exception
                                    triggerError = True
                                    wCellsT1(r + 1, 1) = "ERROR_READING_ODDS_OR_STAKE"
                                End Try

                                ' Lists of different lengths place nothing and mark the row as an
                                ' error. The stake and odds checks below then apply to each pair
                                ' on its own.
                                If selecs.Length = sizes.Length Then
                                    If IsNothing(betParams) Then betParams = New ExcelBetParams
                                    For j = 0 To selecs.Length - 1
                                        Dim stake As Decimal = getVal(sizes(j))
                                        ' This rounding, with no nearest-odds option, is only used
                                        ' for the range check. The odds actually stored come from
                                        ' the second getNearestOdds call, which uses the
                                        ' excelTriggerRoundNearestOdds setting.
                                        Dim odds As Decimal = getVal(getNearestOdds(getVal(selecs(j)), 2, tb.asianMarket, False, tb.lineMarket, tb.lineMarketMinUnit, tb.lineMarketMaxUnit, tb.lineMarketInterval))

                                        ' A pair is accepted when the market is not in play, or
                                        ' in-play bets are allowed, and the stake is at least 0.01
                                        ' and the odds are between 1.01 and 1000. A rejected pair
                                        ' clears the status cell, so no time stamp is written for
                                        ' it.
                                        If (Not tb.marketInPlay Or (tb.marketInPlay And trigInPlay)) And (stake >= 0.01D And odds >= 1.01D And odds <= 1000) Then
                                            ' betNo is shared through ByRef across calls, and
                                            ' resizeParams grows every array to the new count
                                            ' before the slot is filled. Slot numbers therefore
                                            ' run on from any earlier rows gathered into the same
                                            ' betParams.
                                            betNo = betNo + 1
                                            betParams.resizeParams(betNo)
                                            betParams.trigSP(betNo) = False
                                            If trigger = "BACK" Or trigger = "BACKSP" Then
                                                betParams.newRefs(betNo) = "PENDING"
                                                If trigger = "BACKSP" Then betParams.trigSP(betNo) = True
                                            Else
                                                betParams.newRefs(betNo) = "PENDINGR"
                                            End If
                                            ' A grid market that differs from currentMarketId
                                            ' flags triggerError, but the bet is still recorded.
                                            betParams.Market(betNo) = getPricesGridItem(id, "MarketId")
                                            If betParams.Market(betNo) <> currentMarketId Then triggerError = True
                                            betParams.subMarket(betNo) = getPricesGridItem(id, "SubMarket")
                                            betParams.selec(betNo) = getPricesGridItem(id, "SelectionId")
                                            betParams.lastBetType(betNo) = "B"
                                            betParams.selecName(betNo) = getPricesGridItem(id, "Selection")
                                            betParams.trigRowNr(betNo) = id
                                            betParams.betType(betNo) = "B"
                                            betParams.trigOdds(betNo) = getNearestOdds(getVal(selecs(j)), 2, tb.asianMarket, My.Settings.excelTriggerRoundNearestOdds, tb.lineMarket, tb.lineMarketMinUnit, tb.lineMarketMaxUnit, tb.lineMarketInterval)
                                            betParams.trigStake(betNo) = sizes(j)
                                            betParams.trigTickOffset(betNo) = ticks
                                            betParams.trigTickAsPerc(betNo) = trigTickPercent
                                            betParams.trigFixedOffset(betNo) = trigTickFixedPart
                                            betParams.trigAutoLevelIfLosePerc(betNo) = trigAutoLevelIfLosePerc
                                            betParams.trigAutoLevelIfWinPerc(betNo) = trigAutoLevelIfWinPerc
                                            betParams.trigFillKill(betNo) = trigFillKill
                                            betParams.trigAutoLevel(betNo) = trigAutoLevel
                                            betParams.trigStopLossTicks(betNo) = trigStopLossTicks
                                            betParams.trigStopLossOdds(betNo) = trigStopLossOdds
                                            betParams.trigStopLossSliding(betNo) = trigStopLossSliding
                                            betParams.trigStopLossLevel(betNo) = trigStopLossLevel
                                            betParams.trigStopLossChase(betNo) = trigStopLossChase
                                            betParams.trigStopLossChaseDelay(betNo) = trigStopLossChaseDelay
                                            betParams.trigStopLossTicksAsPerc(betNo) = trigStopLossTicksAsPerc
                                            betParams.keepBet(betNo) = Keep
                                            betParams.trigInPlayAllowed(betNo) = trigInPlay
                                            betParams.trigBetDescription(betNo - 1) = "Excel trigger:" & fullTrigger & ", Odds:" & betParams.trigOdds(betNo) & " Stake:" & betParams.trigStake(betNo) & " Tick offset:" & betParams.trigTickOffset(betNo) & " Fill or kill:" & betParams.trigFillKill(betNo)
                                            logDiagnostic(tb, "Excel bet triggered:" & fullTrigger & ", Odds:" & betParams.trigOdds(betNo) & ", Stake:" & betParams.trigStake(betNo) & ", Selection:" & betParams.selecName(betNo), Nothing)
                                        Else
                                            ' no trades placed - odds or stake not valid
                                            wCellsT1(r + 1, 1) = ""
                                        End If
                                    Next
                                Else
                                    triggerError = True
                                    wCellsT1(r + 1, 1) = "ERROR_READING_ODDS_OR_STAKE"
                                End If
                            End If

                        ' Mirror of the BACK case with "L" types and the lay direction argument to
                        ' getNearestOdds; the guard, list pairing, validity range and field
                        ' copying are identical.
                        Case "LAY", "LAYR", "LAYSP"
                            If InStr(FCflag, "P") = 0 And InStr(FCflag, "N") = 0 And cancelBetSuccess Then
                                'place new bet

                                Try
                                    selecs = Split(wCellsT(r + 1, 2).ToString, "|")
                                    sizes = Split(wCellsT(r + 1, 3).ToString, "|")
                                Catch ex As Exception
                                    triggerError = True
                                    wCellsT1(r + 1, 1) = "ERROR_READING_ODDS_OR_STAKE"
                                End Try


                                If selecs.Length = sizes.Length Then
                                    If IsNothing(betParams) Then betParams = New ExcelBetParams
                                    For j = 0 To selecs.Length - 1
                                        Dim stake As Decimal = getVal(sizes(j))
                                        Dim odds As Decimal = getVal(getNearestOdds(getVal(selecs(j)), 1, tb.asianMarket, False, tb.lineMarket, tb.lineMarketMinUnit, tb.lineMarketMaxUnit, tb.lineMarketInterval))

                                        If (Not tb.marketInPlay Or (tb.marketInPlay And trigInPlay)) And (stake >= 0.01D And odds >= 1.01D And odds <= 1000) Then
                                            betNo = betNo + 1
                                            betParams.resizeParams(betNo)
                                            betParams.trigSP(betNo) = False
                                            If trigger = "LAY" Or trigger = "LAYSP" Then
                                                betParams.newRefs(betNo) = "PENDING"
                                                If trigger = "LAYSP" Then betParams.trigSP(betNo) = True
                                            Else
                                                betParams.newRefs(betNo) = "PENDINGR"
                                            End If
                                            betParams.Market(betNo) = getPricesGridItem(id, "MarketId")
                                            If betParams.Market(betNo) <> currentMarketId Then triggerError = True
                                            betParams.subMarket(betNo) = getPricesGridItem(id, "SubMarket")
                                            betParams.selec(betNo) = getPricesGridItem(id, "SelectionId")
                                            betParams.lastBetType(betNo) = "L"
                                            betParams.selecName(betNo) = getPricesGridItem(id, "Selection")
                                            betParams.trigRowNr(betNo) = id
                                            betParams.betType(betNo) = "L"
                                            betParams.trigOdds(betNo) = getNearestOdds(getVal(selecs(j)), 1, tb.asianMarket, My.Settings.excelTriggerRoundNearestOdds, tb.lineMarket, tb.lineMarketMinUnit, tb.lineMarketMaxUnit, tb.lineMarketInterval)
                                            betParams.trigStake(betNo) = sizes(j)
                                            betParams.trigTickOffset(betNo) = ticks
                                            betParams.trigTickAsPerc(betNo) = trigTickPercent
                                            betParams.trigFixedOffset(betNo) = trigTickFixedPart
                                            betParams.trigAutoLevelIfLosePerc(betNo) = trigAutoLevelIfLosePerc
                                            betParams.trigAutoLevelIfWinPerc(betNo) = trigAutoLevelIfWinPerc
                                            betParams.trigFillKill(betNo) = trigFillKill
                                            betParams.trigAutoLevel(betNo) = trigAutoLevel
                                            betParams.trigStopLossTicks(betNo) = trigStopLossTicks
                                            betParams.trigStopLossOdds(betNo) = trigStopLossOdds
                                            betParams.trigStopLossSliding(betNo) = trigStopLossSliding
                                            betParams.trigStopLossLevel(betNo) = trigStopLossLevel
                                            betParams.trigStopLossChase(betNo) = trigStopLossChase
                                            betParams.trigStopLossChaseDelay(betNo) = trigStopLossChaseDelay
                                            betParams.trigStopLossTicksAsPerc(betNo) = trigStopLossTicksAsPerc
                                            betParams.keepBet(betNo) = Keep
                                            betParams.trigInPlayAllowed(betNo) = trigInPlay
                                            betParams.trigBetDescription(betNo - 1) = "Excel trigger:" & fullTrigger & ", Odds:" & betParams.trigOdds(betNo) & " Stake:" & betParams.trigStake(betNo) & " Tick offset:" & betParams.trigTickOffset(betNo) & " Fill or kill:" & betParams.trigFillKill(betNo)
                                            logDiagnostic(tb, "Excel bet triggered:" & fullTrigger & ", Odds:" & betParams.trigOdds(betNo) & ", Stake:" & betParams.trigStake(betNo) & ", Selection:" & betParams.selecName(betNo), Nothing)
                                        Else
                                            ' no trades placed - odds or stake not valid
                                            wCellsT1(r + 1, 1) = ""
                                        End If


                                    Next

                                Else
                                    triggerError = True
                                    wCellsT1(r + 1, 1) = "ERROR_READING_ODDS_OR_STAKE"
                                End If
                            End If

                        ' Only the first value of columns 2 and 3 is used; there is no "|"
                        ' splitting here. UPDATE is queued even when the status carries P or N,
                        ' while UPDATESTAKE needs a ref with neither.
                        Case "UPDATE", "UPDATESTAKE"
                            'update stake/odds of existing unmatched bet

                            If trigger = "UPDATE" Or (trigger = "UPDATESTAKE" And InStr(FCflag, "N") = 0 And InStr(FCflag, "P") = 0) Then
                                If IsNothing(updateBetParams) Then updateBetParams = New ExcelUpdateBetParams
                                updateBetNo = updateBetNo + 1
                                updateBetParams.resizeParams(updateBetNo)

                                ' The P marker is removed so that the update targets the bare ref.
                                updateBetParams.upd_ref(updateBetNo) = Replace(FCflag, "P", "")

                                updateBetParams.upd_newPrice(updateBetNo) = getNearestOdds(getVal(wCellsT(r + 1, 2)), 1, tb.asianMarket, False, tb.lineMarket, tb.lineMarketMinUnit, tb.lineMarketMaxUnit, tb.lineMarketInterval)
                                updateBetParams.upd_newSize(updateBetNo) = wCellsT(r + 1, 3)
                                updateBetParams.upd_selec(updateBetNo) = getPricesGridItem(id, "SelectionId")
                                updateBetParams.upd_selecName(updateBetNo) = getPricesGridItem(id, "Selection")
                                ' Records whether only the stake should change: True for
                                ' UPDATESTAKE, False for UPDATE.
                                updateBetParams.upd_stakeFlag(updateBetNo) = trigger = "UPDATESTAKE"
                            End If

                        ' Cancels need a real ref in the status cell. Empty, PENDING… and ERROR…
                        ' statuses do nothing, so cancel-all variants also need the row to have a
                        ' ref.
                        Case "CANCEL"

                            ' The single-ref path runs when no cancel-all flag is set.
                            ' CANCEL-ALL-EXIP sets cancelAll, so it goes to the bulk path.
                            If FCflag <> "" And Mid(FCflag, 1, 7) <> "PENDING" And Mid(FCflag, 1, 5) <> "ERROR" Then
                                If Not cancelAll And Not cancelAllMarket And Not cancelAllLay And Not cancelAllBack Then
                                    ' cancel one ref only

                                    Dim IPflag As Boolean = InStr(FCflag, "P")
                                    ' The P and N markers are stripped and "U" is added to build
                                    ' the betsData key. For example "123P" is looked up as "123U"
                                    ' and cancelled as "123".
                                    Dim betref As String = Replace(Replace(FCflag, "P", ""), "N", "") & "U"
                                    Dim bet As MUBet
                                    If betsData.ContainsKey(betref) Then bet = betsData(betref) Else bet = Nothing
                                    If Not IsNothing(bet) Then
                                        logDiagnostic(tb, "Excel cancel triggered: " & fullTrigger & ", Ref:" & FCflag, Nothing)
                                        ' The bet's current size is passed to cancelBetByRef. The
                                        ' balance cells are refreshed after the call only when the
                                        ' tab asks for it.
                                        cancelBetSuccess = cancelBetByRef(Replace(Replace(FCflag, "P", ""), "N", ""), bet.size, Not cancelBetKO)
                                        If tb.excelUpdateBalanceOnTrigger Then updateBalanceCells()
                                    Else
                                        cancelBetSuccess = False
                                    End If

                                    ' After a successful cancel a ref without P is cleared from
                                    ' the row. A ref that ends in P keeps its number without the
                                    ' marker, so a later CANCEL on the same row can act on it
                                    ' again.
                                    If cancelBetSuccess Then
                                        If Not IPflag Then
                                            wCellsT1(r + 1, 1) = ""
                                            wCellsT1(r + 1, 2) = ""
                                        ElseIf IPflag Then
                                            If Mid(FCflag, Len(FCflag), 1) = "P" Then
                                                wCellsT1(r + 1, 1) = Replace(FCflag, "P", "")   ' rename the ref to allow cancel
                                            End If
                                        End If
                                    End If
                                Else
                                    ' r1 filters the selection-wide cancel: "" for all, "B" backs,
                                    ' "L" lays, "EXIP" for the EXIP form. Because the assignments
                                    ' run in order, the last flag set wins.
                                    Dim r1 As String = ""

                                    If cancelAll Then r1 = ""
                                    If cancelAllBack Then r1 = "B"
                                    If cancelAllLay Then r1 = "L"
                                    If cancelAllIPEx Then r1 = "EXIP"

                                    ' CANCEL-ALL-MARKET cancels across the market, while the other
                                    ' bulk forms cancel only on this row's selection.
                                    If cancelAllMarket Then
                                        logDiagnostic(tb, "Excel cancel all market bets triggered: " & fullTrigger, Nothing)
                                        cancelBetSuccess = cancelAllMarketBets(Not cancelBetKO)
                                    Else
                                        logDiagnostic(tb, "Excel cancel bets for selection triggered: " & fullTrigger & ", Selection:" & getPricesGridItem(id, "Selection"), Nothing)
                                        cancelBetSuccess = cancelBetBySelection(getPricesGridItem(id, "Selection"), r1, Not cancelBetKO)
                                    End If

                                    If tb.excelUpdateBalanceOnTrigger Then updateBalanceCells()

                                    ' if none cancelled dont clear - can be for example getting residual when some bets cancelled
                                    If cancelBetSuccess Then
                                        wCellsT1(r + 1, 1) = ""
                                        wCellsT1(r + 1, 2) = ""
                                    End If
                                End If
                            End If

                        Case "LAYFIELD"

                            ' LAYFIELD uses the rounded odds from column 2 and the stake from
                            ' column 3 together with the keep mode. "OK" becomes the status
                            ' VARIOUS, and any other reply is shown in the status cell as it is.
                            d = layField(getNearestOdds(getVal(wCellsT(r + 1, 2)), 1, tb.asianMarket, False, tb.lineMarket, tb.lineMarketMinUnit, tb.lineMarketMaxUnit, tb.lineMarketInterval), wCellsT(r + 1, 3), Keep)
                            If d = "OK" Then
                                wCellsT1(r + 1, 1) = "VARIOUS"

                            Else
                                wCellsT1(r + 1, 1) = d
                            End If

                        ' CLOSEC first cancels every bet on the selection (filter "" and the third
                        ' argument True), then both forms start a close-out.
                        Case "CLOSE", "CLOSEC"
                            ' Writing CLOSING before the FillOrUpdate is created makes this guard
                            ' reject the row on later passes, so one row does not queue several
                            ' close-outs.
                            If FCflag <> "" And Mid(FCflag, 1, 7) <> "PENDING" And FCflag <> "CLOSING" And FCflag <> "CLOSED" And Mid(FCflag, 1, 5) <> "ERROR" Then
                                wCellsT1(r + 1, 1) = "CLOSING"
                                wCellsT1(r + 1, 2) = ""

                                If trigger = "CLOSEC" Then cancelBetBySelection(getPricesGridItem(id, "Selection"), "", True)

                                logDiagnostic(tb, "FillOrUpdate created for Excel CLOSE trigger", Nothing)
                                ' The close-out object is built from the grid row's selection and
                                ' sub-market and the tab's market id, and it is stored in
                                ' closingIdxs under the grid row id as a string.
                                Dim fu As FillOrUpdate = New FillOrUpdate(0, getPricesGridItem(id, "SelectionId"), getPricesGridItem(id, "Selection"),
                                                                          Val(tb.currentMarketId), getPricesGridItem(id, "SubMarket"), 1000, tb.ausMarket, 0,
                                                                          "", 0, Nothing, tb)
                                closingIdxs.Add(id.ToString, fu)

                            End If
                    End Select

                    ' Every PENDING form (PENDING, PENDINGR, PENDING_ref) gets the current time in
                    ' column 2; CLOSING, VARIOUS and cleared rows do not.
                    If Mid(Str1(wCellsT1(r + 1, 1)), 1, 7) = "PENDING" Then wCellsT1(r + 1, 2) = Format(Now, "HH:mm:ss")
                End If

            End If

            ' CLEAR runs outside the main block and has its own Try, so a failure here is logged
            ' without affecting the work done above.
            Try
                If trigger = "CLEAR" Then
                    ' The old ref and offsetMatchedFlag are logged only when there was a ref to
                    ' clear and the tab includes the offset flag in Excel.
                    If Str1(wCellsT1(r + 1, 1)) <> "" And tb.includeOffsetMatchedFlagInExcel Then logDiagnostic(tb, "Excel clearing bet ref:" & Str1(wCellsT1(r + 1, 1)) & ", offset matched flag:" & offsetMatchedFlag, Nothing)
                    wCellsT1(r + 1, 1) = ""
                    wCellsT1(r + 1, 2) = ""
                    ' The optional reset writes 0 into columns 3 and 4 of wCellsT1, in addition to
                    ' clearing the ref and time.
                    If tb.clearTriggerClearsOdds Then
                        wCellsT1(r + 1, 3) = 0
                        wCellsT1(r + 1, 4) = 0
                    End If
                End If
            Catch ex As Exception
                logDiagnostic(tb, ex.ToString, Nothing)
            End Try

        Catch ex As Exception
            ' An exception anywhere above only gets logged, so cells written before the failure
            ' keep their new values and betParams may already hold slots from this row.
            logDiagnostic(tb, ex.ToString, Nothing)
        End Try
    End Sub

End Class
