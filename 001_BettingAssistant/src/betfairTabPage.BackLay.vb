' Places back or lay bets for a runner on the market shown by this tab page, and provides small
' helpers that read and write the grid's bet tables and the status label. backLaySelection finds
' the runner row, then either shows a PlaceBetForm for confirmation or hands the bet to the bets
' manager panel. While the form is open it previews the resulting position in the grid. It then
' checks the maximum liability and fills a PlaceBets object from its arguments or from the tab's
' controls, and runs it, usually on a background thread, optionally with scaled mirror copies.
' backLaySelectionById does the same liability check and background submission for a row found by
' selection id, with offsets, fill-kill and stop loss turned off. The same id indexes both
' marketDetails.runners and the BetsData rows.
Imports System.Threading

Partial Class betfairTabPage
    Inherits TabPage



#Region "Bets Manager"

    'bets manager data

#End Region

#Region "What if positions"

#End Region



    ''' <summary>
    ''' Returns a Byte: 1 once a bet passes the liability check, otherwise 0, because False converts
    ''' to 0 and an exception leaves the default value. Passing -1 for customFillKill,
    ''' customTickOffset or customStopLoss means the tab's own controls are used instead of the
    ''' custom arguments.
    ''' </summary>
    Public Function backLaySelection(ByVal desc As String, ByVal id As Integer, ByVal bidType As String, ByVal odds As String, ByVal Stake As String, ByVal closeTrade As Boolean, ByVal silent As Boolean, ByVal tickTrade As Boolean, ByVal ignoreMaxLiability As Boolean, Optional ByVal runInBackground As Boolean = True, Optional ByVal SPAsDefaultBet As Boolean = False, Optional ByVal ignoreNewBetsManager As Boolean = False, Optional ByVal customFillKill As Decimal = -1, Optional ByVal customTickOffset As Integer = -1, Optional ByVal customStopLoss As Integer = -1, Optional customStopLossSliding As Boolean = False, Optional customAutoLevel As Boolean = False, Optional ByVal customVerify As Boolean = False, Optional ByVal mirrorBet As Boolean = False, Optional customOffsetOdds As Decimal = 0, Optional ByVal customSLAutoLevel As Boolean = False, Optional customStopLossOdds As Decimal = 0, Optional ByVal customTOPerc As Boolean = False, Optional customSLPerc As Boolean = False, Optional ByVal callBack As PlaceBets.callBackDeleg = Nothing, Optional cancelSelecId As String = "", Optional customFillLiab As Boolean = False, Optional ByVal token As String = "", Optional ByVal selectionId As Integer = 0, Optional ByVal resubmitOnSuspended As Boolean = False) As Byte

        Try
            Dim betUpdate As Boolean
            Dim dialogUpdate As Boolean
            Dim keepInPlayBetUpdate As Boolean
            Dim spBetUpdate As Boolean
            Dim inPlayTickUpdate As Boolean
            Dim inPlaySPUpdate As Boolean
            Dim spCheckBoxUpdate As Boolean
            Dim limitOddsUpdate As Boolean

            ' A non-zero selectionId overrides id. The runner array is searched, and id stays -1
            ' when no runner matches, so nothing is placed and 0 is returned.
            If selectionId <> 0 Then
                id = -1
                For f = 0 To marketDetails.runners.Length - 1
                    If marketDetails.runners(f).selectionId = selectionId Then id = f : Exit For
                Next
            End If

            If id <> -1 Then

                ' betUpdate starts true so that the no-dialog path still reaches ExecuteBet; only
                ' a cancelled dialog clears it.
                betUpdate = True
                selectCouponMarket(False)
                ' And binds tighter than Or. So the dialog is wanted when the verify box is
                ' ticked, the call is not silent and Ctrl is not held, or when odds is zero, SP is
                ' the default or verification is forced. Holding Ctrl only skips the first of
                ' these cases.
                If verifyBetsCheckBox.Checked And silent = False And My.Computer.Keyboard.CtrlKeyDown = False Or odds = 0 Or SPAsDefaultBet Or customVerify = True Then

                    ' The confirmation form is used unless the new bets manager is enabled. SP
                    ' default, the ignore flag, forced verify, binary markets and mirror bets
                    ' still go through the form.
                    If My.Settings.useNewBetsManager = False Or SPAsDefaultBet = True Or ignoreNewBetsManager = True Or customVerify Or binaryMarket Or mirrorBet Then
                        ' The form is owned by the main form and given this tab, and its odds
                        ' control gets the market flags before its range is set.
                        Dim verify As New PlaceBetForm
                        MainForm.AddOwnedForm(verify)
                        verify.currentTab = Me

                        verify.oddsInput.binaryMarket = binaryMarket
                        verify.oddsInput.asianMarket = asianMarket
                        verify.oddsInput.tb = Me
                        ' Binary markets allow 0.1 to 99.9 in steps of 0.1 and Asian markets 1.01
                        ' to 1000 in steps of 0.01; other markets keep the control's own range.
                        If binaryMarket Or asianMarket Then
                            If binaryMarket Then
                                verify.oddsInput.Minimum = 0.1
                                verify.oddsInput.Maximum = 99.9
                                verify.oddsInput.Increment = 0.1
                            Else
                                verify.oddsInput.Minimum = 1.01
                                verify.oddsInput.Maximum = 1000
                                verify.oddsInput.Increment = 0.01
                            End If
                        End If

                        ' Line markets override any range set above with the market's unit bounds
                        ' and interval. The starting value is clamped to them, so bounds of 0.5 to
                        ' 200 turn a requested 250 into 200.
                        If lineMarket Then
                            verify.oddsInput.Minimum = lineMarketMinUnit
                            verify.oddsInput.Maximum = lineMarketMaxUnit
                            verify.oddsInput.Increment = lineMarketInterval
                        End If

                        Dim curOdds As Decimal = getVal(odds)
                        If lineMarket Then
                            If curOdds < lineMarketMinUnit Then
                                curOdds = lineMarketMinUnit
                            End If
                            If curOdds > lineMarketMaxUnit Then
                                curOdds = lineMarketMaxUnit
                            End If
                        End If

                        verify.oddsInput.Value = curOdds
                        verify.stakeInput.Text = Stake
                        ' selecId receives the row index, not a Betfair selection id.
                        verify.selecId = id

                        ' The form's persistence options start from the tab's checkboxes, so the
                        ' user sees the current defaults.
                        verify.KeepBetInPlay.Checked = keepInPlayCheckbox.Checked

                        verify.KeepOffsetInPlay.Checked = keepTickOffsetInPlayCB.Checked


                        verify.KeepOffsetSP.Checked = keepTickOffsetSPCB.Checked

                        verify.PlaceBetAtSP.Checked = spInPlayCheckBox.Checked
                        verify.inPlay = marketInPlay

                        ' In play, the SP and limit-odds options are hidden.
                        If marketInPlay Then
                            verify.SPCheckBox.Visible = False
                            verify.LimitOddsCheckbox.Visible = False

                            If (My.Settings.allowKeepBetsPlacedInPlay = False) Or True Or False Then
                                verify.GroupBox1.Visible = False
                            End If

                        End If


                        ' Without BSP on this market, no SP choice can be offered.
                        If bspMarket = False Then
                            verify.SPCheckBox.Visible = False
                            verify.PlaceBetAtSP.Visible = False
                        End If


                        ' L gives a lay form in the lay colour; any other bidType is treated as a
                        ' back. Line markets label the sides Over and Under instead of using the
                        ' runner name.
                        If bidType = "L" Then
                            If Not lineMarket Then
                                verify.Text = "Laying " & BetsData.Rows(id).Item("Selection")
                            Else
                                verify.Text = "Over"

                            End If
                            verify.BackColor = My.Settings.layOddsColor
                            verify.GroupBox1.BackColor = My.Settings.layOddsColor
                            verify.betType = "L"
                        Else
                            If Not lineMarket Then
                                verify.Text = "Backing " & BetsData.Rows(id).Item("Selection")
                            Else
                                verify.Text = "Under"
                            End If
                            verify.BackColor = My.Settings.backOddsColor
                            verify.GroupBox1.BackColor = My.Settings.backOddsColor
                            verify.betType = "B"
                        End If
                        ' The future-position arrays are resized to one slot per BetsData row
                        ' before calcFuturePosition fills in the preview for this stake and odds,
                        ' which the grid shows while the form is open.
                        ReDim futurePosition(BetsData.Rows.Count - 1)
                        ReDim futureIfWin(BetsData.Rows.Count - 1)
                        ReDim futureIfLose(BetsData.Rows.Count - 1)
                        calcFuturePosition(id, bidType, Stake, odds, False)
                        gridInterface.refreshCells()
                        ' whatIf stays off when the bet defaults to SP. It is cleared and the grid
                        ' refreshed again after the form closes, so the preview never outlives the
                        ' form.
                        If SPAsDefaultBet = False Then
                            whatIf = True

                        End If
                        gridInterface.refreshCells()

                        verify.SPCheckBox.Checked = SPAsDefaultBet
                        ' On OK the bet is rebuilt from the form: odds rounded to two decimals,
                        ' the typed stake, and the persistence, SP and limit-odds choices. Because
                        ' dialogUpdate is set, these choices later replace the tab's checkbox
                        ' settings.
                        If verify.ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim unitOdds As Decimal
                            unitOdds = verify.oddsInput.Value
                            odds = Math.Round(getVal(unitOdds.ToString), 2)
                            Stake = getVal(verify.stakeInput.Text)
                            dialogUpdate = True
                            keepInPlayBetUpdate = verify.KeepBetInPlay.Checked
                            inPlayTickUpdate = verify.KeepOffsetInPlay.Checked

                            inPlaySPUpdate = verify.KeepOffsetSP.Checked

                            spBetUpdate = verify.PlaceBetAtSP.Checked
                            spCheckBoxUpdate = verify.SPCheckBox.Checked
                            limitOddsUpdate = verify.LimitOddsCheckbox.Checked

                        Else
                            ' Cancel clears betUpdate, so ExecuteBet does nothing and the function
                            ' ends with 0.
                            betUpdate = False
                            backLaySelection = False
                        End If
                        ' The form is disposed only after all its values have been read.
                        verify.Dispose()

                        whatIf = False
                        gridInterface.refreshCells()
                        'auto bet update
                        If getVal(Stake) = 0 Then
                            ' A zero stake ends the call here with 0, before any liability check.
                            Return False
                        Else
                            ' ExecuteBet is the very next label, so this jump only skips the
                            ' bets-manager branch.
                            GoTo ExecuteBet
                        End If
                    Else


                        'submit directly to new bets manager
                        ReDim futurePosition(BetsData.Rows.Count - 1)
                        ' The preview arrays are reset to fresh default slots per row here too,
                        ' but no preview is computed on this path.
                        ReDim futureIfWin(BetsData.Rows.Count - 1)
                        ReDim futureIfLose(BetsData.Rows.Count - 1)

                        ' Persistence code taken from the tab: keep-in-play gives 1, SP in play 2,
                        ' tick offset in play 3 and offset as SP 4. The checks run in this order,
                        ' so the last ticked box wins; with keep-in-play and offset-as-SP both
                        ' ticked, the code is 4.
                        Dim inPlayBetType As Byte = 0
                        If keepInPlayCheckbox.Checked Then inPlayBetType = 1
                        If spInPlayCheckBox.Checked Then inPlayBetType = 2
                        If keepTickOffsetInPlayCB.Checked Then inPlayBetType = 3
                        If keepTickOffsetSPCB.Checked Then inPlayBetType = 4

                        ' The panel is shown first so that the bet added below is visible in it.
                        If betsManagerDisplayed = False Then
                            toggleBetsManagerDisplayed()
                        End If
                        If showPlaceMarketSelected = False Then
                            ' Without the place market, id is the runner index directly, and the
                            ' two Not lineMarket arguments become false on line markets.
                            betsManagerPanel.addNewBet(marketDetails.runners(id).selectionId, marketDetails.runners(id).handicap, id, bidType, getVal(odds), getVal(Stake), False, True, inPlayBetType, False, Not lineMarket, Not lineMarket, True, False)
                        Else
                            ' With the place market shown, grid rows alternate: even ids are
                            ' win-market runners at id/2 and odd ids are place-market runners at
                            ' (id-1)/2. For example, id 5 is place runner 2, and only odd rows
                            ' pass True as the seventh argument.
                            If id Mod 2 = 0 Then
                                betsManagerPanel.addNewBet(marketDetails.runners(id / 2).selectionId, marketDetails.runners(id / 2).handicap, id, bidType, getVal(odds), getVal(Stake), False, True, inPlayBetType, False, True, True, True, False)
                            Else
                                betsManagerPanel.addNewBet(placeMarketDetails.runners((id - 1) / 2).selectionId, marketDetails.runners((id - 1) / 2).handicap, id, bidType, getVal(odds), getVal(Stake), True, True, inPlayBetType, False, True, True, True, False)
                            End If
                        End If

                        ' The bets manager takes over from here; this path returns 0 with no
                        ' liability check or submission.
                        Return False

                    End If
                End If
ExecuteBet:
                If betUpdate Then

                    ' The check passes when the projected liability is within maximumLiability,
                    ' when maximumLiability is 0 (no limit), or when the caller asked to ignore
                    ' it.
                    Dim maxLiab As Decimal = getMaxLiability(id, bidType, odds, Stake, spCheckBoxUpdate, "")
                    If maxLiab <= maximumLiability Or maximumLiability = 0 Or ignoreMaxLiability Then
                        refreshBetsActive = True
                        Dim p As New PlaceBets
                        p.tabPage = Me
                        p.id = id
                        p.bidType = bidType
                        p.odds = odds
                        p.stake = Stake
                        p.closeTrade = closeTrade
                        p.tickTrade = tickTrade
                        ' Tick trading is turned off for line markets, whatever the caller passed.
                        If lineMarket Then p.tickTrade = False
                        p.ausMarket = ausMarket
                        p.asianMarket = asianMarket
                        ' Market, selection and type come from the BetsData row at id.
                        p.marketId = BetsData.Rows(id).Item("MarketId")
                        ' A selectionId named by the caller is sent as given; otherwise the row's
                        ' SelectionId column is used.
                        If selectionId = 0 Then
                            p.selecIds = BetsData.Rows(id).Item("SelectionId")
                        Else
                            p.selecIds = selectionId.ToString
                        End If
                        p.currentSelectionId = cancelSelecId
                        p.selection = BetsData.Rows(id).Item("Selection")
                        p.marketType = BetsData.Rows(id).Item("MarketType")
                        p.betsManDataRowCount = BetsManData.Rows.Count
                        p.betsDataRowCount = BetsData.Rows.Count
                        p.multiBetDescription(0) = desc
                        ' With customTickOffset at -1, the offset, percentage, auto-level, delay
                        ' and don't-wait settings come from the tab. Any other value uses the
                        ' custom arguments, with a delay of 0 and dontWaitOffsetMatch off.
                        If customTickOffset = -1 Then
                            p.tickOffsetValue = tickOffset.Value
                            p.ticksAsPerc = calcTicksAsPercCB.Checked
                            p.autoLevel = AutoGreenCB.Checked
                            p.tickOffsetDelay = tickOffsetDelay.Value
                            p.dontWaitOffsetMatch = dontWaitOffsetMatchCB.Checked
                        Else
                            p.tickOffsetValue = customTickOffset
                            p.ticksAsPerc = customTOPerc
                            p.autoLevel = customAutoLevel
                            p.tickOffsetDelay = 0
                            p.dontWaitOffsetMatch = False
                        End If
                        ' The fixed offset odds and the fill percentage are set in both cases.
                        p.tickOffsetFixedOdds = customOffsetOdds
                        p.tickOffsetFillPerc = tickOffsetFillPerc.Value
                        ' customFillKill -1 uses the tab's fill-kill box and delay, -2 turns
                        ' fill-kill off, and any other value enables it with that value as the
                        ' delay; for example, 5 enables fill-kill with a delay of 5.
                        If customFillKill = -1 Then
                            p.fillKillCheckBoxChecked = fillKillCheckBox.Checked
                            p.fillKillDelayValue = fillKillDelay.Value
                        ElseIf customFillKill = -2 Then
                            p.fillKillCheckBoxChecked = False
                            p.fillKillDelayValue = 0

                        Else
                            p.fillKillCheckBoxChecked = True
                            p.fillKillDelayValue = customFillKill
                        End If
                        ' With customStopLoss at -1 the stop loss panel decides. RadioButton1
                        ' selects stopLoss and any other choice selects stopLossOdds, and the
                        ' unused field is zeroed, so only one of the two is set.
                        If customStopLoss = -1 Then
                            If stopLossOptionsPanel.RadioButton1.Checked Then

                                p.stopLoss = stopLossOptionsPanel.stopLoss
                                p.stopLossOdds = 0
                            Else
                                p.stopLossOdds = stopLossOptionsPanel.stopLossOdds
                                p.stopLoss = 0
                            End If

                            p.ticksAsPercStopLoss = stopLossOptionsPanel.TicksAsPerc.Checked
                            p.slidingStopLoss = stopLossOptionsPanel.Sliding.Checked
                            p.stopLossLevelLoss = stopLossOptionsPanel.LevelLoss.Checked
                            p.chaseStopLoss = stopLossOptionsPanel.ChaseIfUnmatched.Checked
                            p.chaseStopLossDelay = stopLossOptionsPanel.ChaseDelay.Value
                            ' Cancel-at-in-play is only taken from the panel for bets placed
                            ' before the market is in play.
                            If marketInPlay = False Then

                                p.stopLossCancelAtInPlay = stopLossOptionsPanel.CancelAtInPlay.Checked
                            Else
                                p.stopLossCancelAtInPlay = False
                            End If
                        Else
                            ' A custom stop loss leaves the chase settings at their defaults and
                            ' never cancels at in play.
                            p.stopLoss = customStopLoss
                            p.slidingStopLoss = customStopLossSliding
                            p.ticksAsPercStopLoss = customSLPerc
                            p.stopLossLevelLoss = customSLAutoLevel
                            p.stopLossCancelAtInPlay = False
                            p.stopLossOdds = customStopLossOdds
                        End If
                        p.fillLiability = customFillLiab
                        p.autoBetUpdate = Nothing
                        p.silent = silent
                        If marketInPlay = 0 Or True Or False Or My.Settings.allowKeepBetsPlacedInPlay Then
                            ' spCheckBoxUpdate and limitOddsUpdate are only set by an OK from the
                            ' form, so bets placed without the form are neither SP nor limit-odds
                            ' bets.
                            p.spBet = spCheckBoxUpdate
                            p.limitOdds = limitOddsUpdate
                            p.inPlayBetType = 0
                            ' Without the form, the tab's checkboxes pick the persistence code;
                            ' with it, the form's choices do. The checks run 1, 3, 4 and then SP,
                            ' so SP in play overrides the rest but becomes 0 on a non-BSP market.
                            ' For example, keep-in-play plus SP in play on a non-BSP market ends
                            ' at 0.
                            If Not dialogUpdate Then
                                If keepInPlayCheckbox.Checked Then p.inPlayBetType = 1
                                If keepTickOffsetInPlayCB.Checked Then p.inPlayBetType = 3
                                If keepTickOffsetSPCB.Checked Then p.inPlayBetType = 4
                                If spInPlayCheckBox.Checked Then
                                    If bspMarket Then
                                        p.inPlayBetType = 2
                                    Else
                                        p.inPlayBetType = 0
                                    End If
                                End If
                            Else
                                If keepInPlayBetUpdate Then p.inPlayBetType = 1
                                If inPlayTickUpdate Then p.inPlayBetType = 3
                                If inPlaySPUpdate Then p.inPlayBetType = 4
                                If spBetUpdate Then
                                    If bspMarket Then
                                        p.inPlayBetType = 2
                                    Else
                                        p.inPlayBetType = 0
                                    End If
                                End If
                            End If
                            ' An SP bet clears any persistence code.
                            If spCheckBoxUpdate Then p.inPlayBetType = 0
                        Else
                            p.spBet = False
                            p.limitOdds = False
                            p.inPlayBetType = 0
                        End If

                        ' SubMarket is copied when the row has one and set to an empty string
                        ' otherwise.
                        If BetsData.Rows(id).Item("SubMarket") <> "" Then p.subMarket = BetsData.Rows(id).Item("SubMarket") Else p.subMarket = ""

                        p.tradingMode = tradingModeCheckBox.Checked
                        p.callBack = callBack
                        ' The main bet is never flagged as a mirror; mirror copies are built
                        ' separately below.
                        p.mirrorBet = False
                        p.token = token
                        p.resubmitOnSuspended = resubmitOnSuspended

                        ' Keep-in-play (code 1) is dropped when keepBetMarket is false; the other
                        ' codes stand.
                        If keepBetMarket = False And p.inPlayBetType = 1 Then
                            p.inPlayBetType = 0
                        End If
                        Dim pMirror As PlaceBets = Nothing
                        ' A zero stake skips submission, but the function still returns 1.
                        If p.stake <> 0 Then

                            If runInBackground Then
                                ' The placement runs on a background thread, which does not keep
                                ' the process alive. A pending row is added to the bets manager
                                ' grid, and its reference is stored on p.
                                Dim betThread As New Threading.Thread(Sub() p.backLaySelection()) With {.IsBackground = True}
                                betThread.Start()

                                p.betsManagerDataRow = betsManGrid.addPendingBet(p.selection, p.bidType, p.stake, p.odds, p.selecIds, p.marketId, p.inPlayBetType)

                                'handle mirror bets now
                                If mirrorBet Then
                                    ' A mirror copy is sent for each of the six mirror slots that
                                    ' holds a session token, and only on the background path.
                                    For m As Byte = 0 To 5
                                        If mirrorSessionToken(m) <> "" Then
                                            'submit a bet in pMirror in the background
                                            pMirror = New PlaceBets
                                            pMirror.mirrorBet = True
                                            pMirror.mirrorBetId = m
                                            pMirror.id = p.id
                                            pMirror.bidType = p.bidType
                                            pMirror.odds = p.odds
                                            pMirror.closeTrade = False
                                            pMirror.tickTrade = False
                                            pMirror.ausMarket = p.ausMarket
                                            pMirror.asianMarket = asianMarket
                                            pMirror.marketId = p.marketId
                                            pMirror.selecIds = p.selecIds
                                            pMirror.currentSelectionId = cancelSelecId
                                            pMirror.selection = p.selection
                                            pMirror.marketType = p.marketType
                                            pMirror.betsManDataRowCount = p.betsManDataRowCount
                                            pMirror.betsDataRowCount = p.betsDataRowCount
                                            pMirror.multiBetDescription = p.multiBetDescription
                                            ' Copies carry no tick offset, stop loss, SP or
                                            ' trading mode, but share the main bet's fill-kill
                                            ' rule.
                                            pMirror.tickOffsetValue = 0
                                            pMirror.tickOffsetFixedOdds = 0
                                            If customFillKill = -1 Then
                                                pMirror.fillKillCheckBoxChecked = fillKillCheckBox.Checked
                                                pMirror.fillKillDelayValue = fillKillDelay.Value
                                            ElseIf customFillKill = -2 Then
                                                pMirror.fillKillCheckBoxChecked = False
                                                pMirror.fillKillDelayValue = 0

                                            Else
                                                pMirror.fillKillCheckBoxChecked = True
                                                pMirror.fillKillDelayValue = customFillKill
                                            End If
                                            pMirror.stopLoss = 0
                                            pMirror.autoBetUpdate = Nothing
                                            pMirror.silent = p.silent
                                            pMirror.spBet = False
                                            pMirror.subMarket = p.subMarket
                                            pMirror.tradingMode = False
                                            pMirror.tabPage = Me
                                            pMirror.resubmitOnSuspended = resubmitOnSuspended

                                            ' Each copy's stake is the main stake scaled by the
                                            ' slot's back or lay percentage and raised to at least
                                            ' 2. For example, a stake of 10 at 15 percent gives
                                            ' 1.5, which is sent as 2.
                                            If pMirror.bidType = "B" Then
                                                pMirror.stake = p.stake * (mirrorBackPerc(m) / 100)
                                            Else
                                                pMirror.stake = p.stake * (mirrorLayPerc(m) / 100)
                                            End If
                                            If getVal(pMirror.stake) < 2 Then pMirror.stake = "2"
                                            ' A fresh local in each iteration is captured by the
                                            ' thread's lambda, so reassigning pMirror in later
                                            ' iterations cannot change which object an earlier
                                            ' thread places.
                                            Dim mirrorBetToPlace As PlaceBets = pMirror
                                            Dim mirrorThread As New Threading.Thread(Sub() mirrorBetToPlace.backLaySelection()) With {.IsBackground = True}
                                            mirrorThread.Start()


                                        End If
                                    Next

                                End If
                            Else
                                ' Otherwise the placement runs on the calling thread and returns
                                ' only when it finishes, with no mirror copies and no pending grid
                                ' row.
                                p.backLaySelection()
                            End If

                        End If


                        ' 1 means the bet passed the liability check, not that it was matched or
                        ' even sent.
                        Return 1
                    Else
                        ' maxLiabPopupEnabled chooses between a message box and red text on the
                        ' last action label. Either way the message quotes the limit and the
                        ' projected liability, which getMaxLiability computes again.
                        If My.Settings.maxLiabPopupEnabled Then
                            MsgBox("Bet not placed." & vbLf & "Would exceed max liability of " & currencySymbol & maximumLiability & vbLf & " at " & currencySymbol & getMaxLiability(id, bidType, odds, Stake, spCheckBoxUpdate, ""))
                        Else
                            setLastActionLabelText("Bet not placed. Would exceed max liability of " & currencySymbol & maximumLiability & " at " & currencySymbol & getMaxLiability(id, bidType, odds, Stake, spCheckBoxUpdate, ""), Color.Red)
                        End If
                        Return False
                    End If
                End If
            End If

        Catch ex As Exception
            ' Any exception is logged and the function returns 0.
            logDiagnostic(Me, ex.ToString, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Places a bet for the BetsData row whose SelectionId matches selecId, always on a background
    ''' thread, with tick offset, fill-kill and stop loss off, and passes updateAutoBet through to
    ''' the placement. Returns 1 when the liability check passes, and 0 when no row matches, the
    ''' check fails or an exception is swallowed.
    ''' </summary>
    Private Function backLaySelectionById(ByVal selecId As String, ByVal bidType As String, ByVal odds As String, ByVal Stake As String, ByVal closeTrade As Boolean, ByVal silent As Boolean, ByVal tickTrade As Boolean, ByVal updateAutoBet As AutoBet, Optional ByVal betPersist As Byte = 0) As Byte
        Try
            Dim id As Integer = -1

            ' The first matching row wins, and later rows with the same selection id are never
            ' used.
            For f = 0 To BetsData.Rows.Count - 1
                If BetsData.Rows(f).Item("SelectionId") = selecId Then id = f : Exit For
            Next
            If id = -1 Then Return 0

            'check if max liability hit
            If getMaxLiability(id, bidType, odds, Stake, False, "") <= maximumLiability Or maximumLiability = 0 Then
                ' There is no override here: a limit of 0 means no limit, otherwise the projected
                ' liability must be within it, computed as a non-SP bet.
                refreshBetsActive = True

                Dim p As New PlaceBets
                p.tabPage = Me

                p.id = id
                p.bidType = bidType
                p.odds = odds
                p.stake = Stake
                p.closeTrade = closeTrade
                p.tickTrade = tickTrade
                ' Line markets never tick trade.
                If lineMarket Then p.tickTrade = False
                p.ausMarket = ausMarket
                p.marketId = BetsData.Rows(id).Item("MarketId")
                p.selecIds = BetsData.Rows(id).Item("SelectionId")
                p.selection = BetsData.Rows(id).Item("Selection")
                p.marketType = BetsData.Rows(id).Item("MarketType")
                p.betsManDataRowCount = BetsManData.Rows.Count()
                p.betsDataRowCount = BetsData.Rows.Count
                ' Offset, fill, fill-kill and stop loss are all zeroed, so the bet is placed with
                ' no follow-up strategy.
                p.tickOffsetValue = 0
                p.tickOffsetFillPerc = 0
                p.fillKillCheckBoxChecked = False
                p.fillKillDelayValue = 0
                p.stopLoss = 0
                p.autoBetUpdate = updateAutoBet
                p.silent = silent

                p.inPlayBetType = 0


                ' Persistence is only set before the market is in play, using the same checkbox
                ' order as backLaySelection. A non-zero betPersist then overrides it; for example,
                ' betPersist 3 with keep-in-play ticked gives 3.
                If marketInPlay = 0 Then
                    If keepInPlayCheckbox.Checked Then p.inPlayBetType = 1
                    If keepTickOffsetInPlayCB.Checked Then p.inPlayBetType = 3
                    If keepTickOffsetSPCB.Checked Then p.inPlayBetType = 4
                    If spInPlayCheckBox.Checked Then
                        If bspMarket Then
                            p.inPlayBetType = 2
                        Else
                            p.inPlayBetType = 0
                        End If
                    End If

                    If betPersist <> 0 Then p.inPlayBetType = betPersist


                End If

                If BetsData.Rows(id).Item("SubMarket") <> "" Then p.subMarket = BetsData.Rows(id).Item("SubMarket") Else p.subMarket = ""

                ' Trading mode is always off here, whereas backLaySelection takes it from the tab.
                p.tradingMode = False

                ' A zero stake starts no thread, though 1 is still returned.
                If p.stake <> 0 Then
                    Dim betThread As New Threading.Thread(Sub() p.backLaySelection()) With {.IsBackground = True}
                    betThread.Start()
                End If

                Return 1
            Else
                ' The refusal is reported the same way as in backLaySelection.
                If My.Settings.maxLiabPopupEnabled Then
                    MsgBox("Bet not placed." & vbLf & "Would exceed max liability of " & currencySymbol & maximumLiability & vbLf & " at " & currencySymbol & getMaxLiability(id, bidType, odds, Stake, False, ""))
                Else
                    setLastActionLabelText("Bet not placed. Would exceed max liability of " & currencySymbol & maximumLiability & " at " & currencySymbol & getMaxLiability(id, bidType, odds, Stake, False, ""), Color.Red)
                End If
                Return False
            End If
        Catch ex As Exception

        End Try
    End Function


    ''' <summary>
    ''' Stores the colour in the Tag of the first status panel before setting its text; any
    ''' exception is ignored.
    ''' </summary>
    Public Sub updateActionLabel(msg As String, foreCol As Color)
        Try
            MainForm.LastAction.Panels(0).Tag = foreCol
            MainForm.LastAction.Panels(0).Text = msg
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes column id of row r only in the Grid layout. In other layouts the call does nothing,
    ''' and errors such as an out-of-range row are ignored.
    ''' </summary>
    Public Sub updateBetsData(r As Integer, id As String, v As String)
        Try
            If betfairInterfaceType = LayoutType.Grid Then
                BetsData.Rows(r).Item(id) = v
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the cell as text in the Grid layout, and an empty string in other layouts or on any
    ''' error, so callers cannot tell a blank cell from a failure.
    ''' </summary>
    Public Function getBetsData(r As Integer, id As String) As String

        Try
            If betfairInterfaceType = LayoutType.Grid Then
                Return BetsData.Rows(r).Item(id).ToString
            Else
                Return ""
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Reads through DefaultView, so r is a position in the view's current sort and filter order
    ''' rather than in BetsManData.Rows; any error yields an empty string.
    ''' </summary>
    Public Function getBetsManData(r As Integer, id As String) As String

        Try
            Return BetsManData.DefaultView.Item(r).Item(id).ToString
        Catch ex As Exception
            Return ""
        End Try

    End Function

End Class
