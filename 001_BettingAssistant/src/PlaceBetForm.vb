''' <summary>
''' A floating dialog for entering the odds and stake of one back ("B") or lay ("L") bet on
''' selection selecId of currentTab, with a live preview of the outcome. Each change to odds or
''' stake goes to updateProfitLabel for the on-form preview and to currentTab.calcFuturePosition,
''' followed by a grid refresh, so the tab's projected position follows the inputs. For lay bets,
''' sMode selects whether the amount entered is a stake (0), a liability (1) or a payout (2); in
''' modes 1 and 2 the stake box is locked and the stake is recomputed from requiredLiab whenever the
''' odds change. currentTab, selecId, betType and inPlay must be set before the form loads, because
''' Load reads currentTab without a null check. Load sets the staking mode and quick-stake buttons
''' and then calls updateSPOptions, which switches control layouts for starting-price, binary and
''' line markets.
''' </summary>
Public Class PlaceBetForm
    ''' <summary>
    ''' Odds value left by the previous ValueChanged pass, after any snapping. It lets the next pass
    ''' tell that a spin down started exactly on a band boundary.
    ''' </summary>
    Dim oldValue As Decimal
    Public currentTab As betfairTabPage
    ''' <summary>
    ''' False until the first quick-stake click or Clear. The first click replaces the amount; later
    ''' clicks add to it.
    ''' </summary>
    Dim cleared As Boolean
    Public selecId As Int32
    Public betType As String ' either L or B
    ''' <summary>
    ''' Target amount the lay stake is derived from: a liability in sMode 1 or a payout in sMode 2.
    ''' In sMode 0 it mirrors the typed stake, so switching mode reuses that figure.
    ''' </summary>
    Dim requiredLiab As Decimal
    ''' <summary>
    ''' 0 = stake, 1 = liability, 2 = payout. Load forces it to 0 for back bets.
    ''' </summary>
    Dim sMode As Byte
    Public inPlay As Boolean

    ''' <summary>
    ''' Recomputes the lay stake from requiredLiab when oddsChanged is True in sMode 1 or 2, then
    ''' writes either the profit/liability/payout label or, on binary markets, the two close-out
    ''' labels.
    ''' </summary>
    Private Sub updateProfitLabel(oddsChanged As Boolean)
        Dim profit As Decimal
        Dim odds As Decimal
        Dim payout As Decimal

        odds = oddsInput.Value

        If currentTab.binaryMarket = False Then
            If oddsChanged = True And betType = "L" Then
                If sMode = 1 Then
                    If odds <> 0 And odds <> 1 Then
                        ' Liability mode, e.g. requiredLiab 50 at odds 3.5 gives stake 50 / 2.5 =
                        ' 20. Odds of 1 would divide by zero, so the box is blanked instead.
                        ' Writing Text raises stakeInput_TextChanged, which recalculates the
                        ' position but leaves requiredLiab alone because sMode is not 0.
                        stakeInput.Text = Math.Round(requiredLiab / (odds - 1), 2)
                    Else
                        stakeInput.Text = ""
                    End If

                ElseIf sMode = 2 Then
                    If odds <> 0 Then
                        ' Payout mode, e.g. requiredLiab 50 at odds 3.5 gives 14.29, since stake ×
                        ' odds is the payout.
                        stakeInput.Text = Math.Round(requiredLiab / (odds), 2)
                    Else
                        stakeInput.Text = ""
                    End If

                End If
            End If

            ' For a back bet this is the profit and for a lay bet it is the liability. Stake 20 at
            ' odds 3.5 gives 50, and the payout is 70.
            profit = getVal(stakeInput.Text) * (odds - 1)
            payout = profit + getVal(stakeInput.Text)

            ' An empty or zero odds or stake shows 0.00 rather than a negative figure such as
            ' stake × (0 − 1).
            If odds = 0 Or getVal(stakeInput.Text) = 0 Then
                profit = 0
                payout = 0
            End If

            ' The payout figure replaces profit/liability only for a lay bet in payout mode.
            If sMode <> 2 Or betType = "B" Then
                profitLabel.Text = "Profit/Liability: " & Format(profit, "0.00")
            Else
                profitLabel.Text = "Payout: " & Format(payout, "0.00")
            End If

        Else
            ' Binary market, where the stake is per point and odds is a price from 0 to 100.
            ' Backing 2 at 40 shows 80 if the market settles at 0 (CloseProfit0) and −120 if it
            ' settles at 100. The lay branch flips the signs and colours. FormatNumber's −1 uses
            ' the regional default for decimal places.
            If betType = "B" Then
                CloseProfit0.Text = currencySymbol & FormatNumber(getVal(stakeInput.Text) * odds, -1)
                CloseProfit0.ForeColor = Color.Black
                CloseProfit100.Text = currencySymbol & "-" & FormatNumber(getVal(stakeInput.Text) * (100 - odds), -1)
                CloseProfit100.ForeColor = Color.Red
            Else
                CloseProfit0.Text = currencySymbol & "-" & FormatNumber(getVal(stakeInput.Text) * odds, -1)
                CloseProfit0.ForeColor = Color.Red
                CloseProfit100.Text = currencySymbol & FormatNumber(getVal(stakeInput.Text) * (100 - odds), -1)
                CloseProfit100.ForeColor = Color.Black
            End If

        End If

    End Sub

    ''' <summary>
    ''' Raised by the odds control while its text is being typed, before Value settles. A text that
    ''' parses to 0 resets the label directly instead of running the calculation. Any exception is
    ''' caught and ignored, so partial input leaves the last preview in place.
    ''' </summary>
    Private Sub oddsInput_textBoxChanged() Handles oddsInput.textBoxChanged
        Try
            If Val(oddsInput.textValue) <> 0 Then
                updateProfitLabel(True)
            Else
                profitLabel.Text = "Profit/Liability: 0.00"
            End If

            currentTab.calcFuturePosition(selecId, betType, getVal(stakeInput.Text), oddsInput.Value, False)
            currentTab.gridInterface.refreshCells()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on every committed odds change. It picks the spinner increment for the current band,
    ''' snaps back a step down that overshot a band boundary, records oldValue, and then refreshes
    ''' the preview and the tab's projected position.
    ''' </summary>
    Private Sub oddsInput_ValueChanged(sender As Object, e As EventArgs) Handles oddsInput.ValueChanged
        If IsNothing(currentTab) Then
            Exit Sub
        End If

        ' Binary markets step by 0.1 and Asian markets by 0.01. Line markets use the tab's own
        ' interval, which wins if both the Asian and line flags are set.
        If currentTab.binaryMarket = False Then
            If currentTab.asianMarket = False And currentTab.lineMarket = False Then
                ' compileExchange is 2, so only the Case 2, 3 ladder runs. The step size
                ' is chosen from the value before the next spin, e.g. 0.05 anywhere from 3 to
                ' 3.95.
                Select Case compileExchange
                    Case 1
                        Select Case oddsInput.Value
                            Case 1 To 1.99D
                                oddsInput.Increment = 0.01
                            Case 2 To 2.98D
                                oddsInput.Increment = 0.02
                            Case 3 To 3.95D
                                oddsInput.Increment = 0.05
                            Case 4 To 5.9D
                                oddsInput.Increment = 0.1
                            Case 6 To 9.8D
                                oddsInput.Increment = 0.2
                            Case 10 To 19.5D
                                oddsInput.Increment = 0.5
                            Case 20 To 29
                                oddsInput.Increment = 1
                            Case 30 To 48
                                oddsInput.Increment = 2
                            Case 50 To 95
                                oddsInput.Increment = 5
                            Case 100 To 1000
                                oddsInput.Increment = 10
                        End Select
                    Case 2, 3
                        Select Case oddsInput.Value
                            Case 1 To 2.99D
                                oddsInput.Increment = 0.01
                            Case 3 To 3.95D
                                oddsInput.Increment = 0.05
                            Case 4 To 9.9D
                                oddsInput.Increment = 0.1
                            Case 10 To 19.5D
                                oddsInput.Increment = 0.5
                            Case 20 To 49
                                oddsInput.Increment = 1
                            Case 50 To 198
                                oddsInput.Increment = 2
                            Case 200 To 1000
                                oddsInput.Increment = 5
                        End Select
                End Select
            Else
                If currentTab.asianMarket = True Then
                    oddsInput.Increment = 0.01
                End If
                If currentTab.lineMarket = True Then
                    oddsInput.Increment = currentTab.lineMarketInterval
                End If
            End If
        Else
            oddsInput.Increment = 0.1
        End If

        ' A step down from a band's lowest value still uses that band's larger increment, which
        ' lands off the lower band's ladder. Each case moves the value to the top of the lower
        ' band. For example, under Case 2, 3, 10 − 0.5 = 9.5 with oldValue 10 becomes 9.9. Line
        ' markets are not excluded here. Setting Value re-enters this handler, which then picks
        ' the lower band's increment.
        If currentTab.binaryMarket = False And currentTab.asianMarket = False Then
            Select Case compileExchange
                Case 1
                    Select Case oddsInput.Value
                        Case 1.98D
                            If oldValue = 2 Then
                                oddsInput.Value = 1.99
                            End If
                        Case 2.95D
                            If oldValue = 3 Then
                                oddsInput.Value = 2.98
                            End If
                        Case 3.9D
                            If oldValue = 4 Then
                                oddsInput.Value = 3.95
                            End If
                        Case 5.8D
                            If oldValue = 6 Then
                                oddsInput.Value = 5.9
                            End If
                        Case 9.5D
                            If oldValue = 10 Then
                                oddsInput.Value = 9.8
                            End If
                        Case 19
                            If oldValue = 20 Then
                                oddsInput.Value = 19.5
                            End If
                        Case 28
                            If oldValue = 30 Then
                                oddsInput.Value = 29
                            End If
                        Case 45
                            If oldValue = 50 Then
                                oddsInput.Value = 48
                            End If
                        Case 90
                            If oldValue = 100 Then
                                oddsInput.Value = 95
                            End If
                    End Select
                Case 2, 3
                    Select Case oddsInput.Value
                        Case 2.95D
                            If oldValue = 3 Then
                                oddsInput.Value = 2.99
                            End If
                        Case 3.9D
                            If oldValue = 4 Then
                                oddsInput.Value = 3.95
                            End If
                        Case 9.5D
                            If oldValue = 10 Then
                                oddsInput.Value = 9.9
                            End If

                        Case 19
                            If oldValue = 20 Then
                                oddsInput.Value = 19.5
                            End If
                        Case 48
                            If oldValue = 50 Then
                                oddsInput.Value = 49
                            End If
                        Case 195
                            If oldValue = 200 Then
                                oddsInput.Value = 198
                            End If
                    End Select
            End Select
        End If

        ' Stored after snapping, so the next change is compared with the value actually shown.
        oldValue = oddsInput.Value

        ' Passing True makes lay stakes in liability or payout mode follow the new odds.
        updateProfitLabel(True)

        currentTab.calcFuturePosition(selecId, betType, getVal(stakeInput.Text), oddsInput.Value, False)
        currentTab.gridInterface.refreshCells()

    End Sub

    ''' <summary>
    ''' Refreshes the preview without recomputing the stake. It selects all the odds text so that
    ''' typing replaces it.
    ''' </summary>
    Private Sub PlaceBetForm_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        updateProfitLabel(False)
        Me.oddsInput.Select(0, oddsInput.Text.Length)
    End Sub

    ''' <summary>
    ''' Every stake edit updates the preview and the projected position. Here the odds come from the
    ''' control's text rather than its Value.
    ''' </summary>
    Private Sub stakeInput_TextChanged(sender As Object, e As EventArgs) Handles stakeInput.TextChanged
        Try

            updateProfitLabel(False)
            currentTab.calcFuturePosition(selecId, betType, getVal(stakeInput.Text), getVal(oddsInput.textValue), False)

            ' Keeping requiredLiab equal to the stake means that a switch to liability mode treats
            ' the old stake as the liability. For example, stake 20 at odds 3 becomes stake 10
            ' with liability 20.
            If sMode = 0 Then
                requiredLiab = getVal(stakeInput.Text)
            End If

            ' Under starting price, Button2 stays disabled while the amount is below the session
            ' minimum. Back bets use sessMinStake, and lay bets, whose amount is labelled
            ' Liability under SP, use sessMinSPLayStake.
            If SPCheckBox.Checked = True Then
                If betType = "B" Then
                    If getVal(stakeInput.Text) < sessMinStake Then
                        Button2.Enabled = False
                    Else
                        Button2.Enabled = True
                    End If
                End If
                If betType = "L" Then
                    If getVal(stakeInput.Text) < sessMinSPLayStake Then
                        Button2.Enabled = False
                    Else
                        Button2.Enabled = True
                    End If
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Saves the position. Load reads it back only when rememberPlaceBetPosition is set.
    ''' </summary>
    Private Sub PlaceBetForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        My.Settings.updateBetFormX = Me.Left
        My.Settings.updateBetFormY = Me.Top

    End Sub

    ''' <summary>
    ''' Sets up the window, the quick-stake buttons and the staking mode. The order matters:
    ''' requiredLiab is computed before the radio button is checked, and the later visibility
    ''' changes override what updateSPOptions chose.
    ''' </summary>
    Private Sub PlaceBetForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim tempMode As Integer = stakingMode

        ' Line markets always start in stake mode, whatever the saved stakingMode is.
        If currentTab.lineMarket = True Then
            tempMode = 0
        End If

        Me.TopMost = True
        Me.BringToFront()

        If My.Settings.rememberPlaceBetPosition = True Then
            Me.Left = My.Settings.updateBetFormX
            Me.Top = My.Settings.updateBetFormY
        End If

        ' A saved position that is off screen is reset to the top-left corner and also saved as
        ' 0,0.
        If checkFormIsOnScreen(Me) = False Then
            My.Settings.updateBetFormX = 0
            My.Settings.updateBetFormY = 0
            Me.Location = New Point(0, 0)
        End If

        ' A saved value of 0 means unset, so each of the eight buttons falls back to a fixed
        ' default from 5 up to 1000. inputAltStake never saves 0.
        If My.Settings.AutoStake1 <> 0 Then
            Me.Stake1.Text = My.Settings.AutoStake1.ToString
        Else
            Me.Stake1.Text = "5"
        End If

        If My.Settings.AutoStake2 <> 0 Then
            Me.Stake2.Text = My.Settings.AutoStake2.ToString
        Else
            Me.Stake2.Text = "10"
        End If

        If My.Settings.AutoStake3 <> 0 Then
            Me.Stake3.Text = My.Settings.AutoStake3.ToString
        Else
            Me.Stake3.Text = "20"
        End If

        If My.Settings.AutoStake4 <> 0 Then
            Me.Stake4.Text = My.Settings.AutoStake4.ToString
        Else
            Me.Stake4.Text = "50"
        End If

        If My.Settings.AutoStake5 <> 0 Then
            Me.Stake5.Text = My.Settings.AutoStake5.ToString
        Else
            Me.Stake5.Text = "100"
        End If

        If My.Settings.AutoStake6 <> 0 Then
            Me.Stake6.Text = My.Settings.AutoStake6.ToString
        Else
            Me.Stake6.Text = "200"
        End If

        If My.Settings.AutoStake7 <> 0 Then
            Me.Stake7.Text = My.Settings.AutoStake7.ToString
        Else
            Me.Stake7.Text = "500"
        End If

        If My.Settings.AutoStake8 <> 0 Then
            Me.Stake8.Text = My.Settings.AutoStake8.ToString
        Else
            Me.Stake8.Text = "1000"
        End If

        ' The pre-filled stake is converted into the equivalent target at the current odds. For
        ' example, stake 10 at odds 4 gives liability 30 or payout 40. Checking a radio button
        ' raises its handler, which reads this requiredLiab.
        If betType = "L" Then
            Select Case tempMode
                Case 0 'stake
                    requiredLiab = getVal(stakeInput.Text)
                    RadioButton1.Checked = True

                Case 1 'Lib
                    requiredLiab = (oddsInput.Value - 1) * getVal(stakeInput.Text)
                    RadioButton2.Checked = True
                    stakeInput.Enabled = False

                Case 2 'pay
                    requiredLiab = oddsInput.Value * getVal(stakeInput.Text)
                    RadioButton3.Checked = True
                    stakeInput.Enabled = False

            End Select
        Else
            RadioButton1.Visible = False
            RadioButton2.Visible = False
            RadioButton3.Visible = False
        End If

        ' Overrides the sMode set by the radio handlers, and back bets are forced to stake mode.
        sMode = tempMode

        If betType = "B" Then
            sMode = 0
        End If

        updateSPOptions()

        If currentTab.bspMarket = False Or 1 Or 0 Then
            KeepOffsetSP.Visible = False
            SPCheckBox.Visible = False
        End If

        If currentTab.keepBetMarket = False Then
            KeepBetInPlay.Visible = False
            KeepOffsetInPlay.Visible = False
        End If

        ' KeepOffsetSP is hidden for every market.
        KeepOffsetSP.Visible = False

        ' Line markets enter runs instead of odds, and the profit label is hidden because its odds
        ' arithmetic does not apply.
        If currentTab.lineMarket = True Then
            Me.OddsLabel.Text = "Runs"
            profitLabel.Visible = False
        End If

    End Sub


    ''' <summary>
    ''' Switches between two layouts. With SPCheckBox checked, the options group and profit label
    ''' are hidden and odds appear only as an optional limit. Otherwise the normal odds layout or
    ''' the binary close-out layout is shown.
    ''' </summary>
    Private Sub updateSPOptions()
        If SPCheckBox.Checked = True Then
            GroupBox1.Visible = False
            profitLabel.Visible = False

            ' Under starting price, the odds box shows only when LimitOddsCheckbox is ticked. It
            ' is then a minimum for backs and a maximum for lays.
            LimitOddsCheckbox.Visible = True
            If LimitOddsCheckbox.Checked Then
                OddsLabel.Visible = True
                oddsInput.Visible = True
            Else
                OddsLabel.Visible = False
                oddsInput.Visible = False

            End If
            If betType = "B" Then
                OddsLabel.Text = "Min odds"

            Else
                OddsLabel.Text = "Max Odds"
                ' A lay at starting price is entered as a liability, so the staking-mode buttons
                ' are hidden.
                StakeLabel.Text = "Liability"
                RadioButton1.Visible = False
                RadioButton2.Visible = False
                RadioButton3.Visible = False
            End If

            Label1.Visible = False
            Label2.Visible = False
        Else
            ' Binary markets show the two close-out labels in place of the profit label. They
            ' match the branch updateProfitLabel takes for binary markets.
            If currentTab.binaryMarket = False Then
                OddsLabel.Text = "Odds"
                StakeLabel.Text = "Stake"
                profitLabel.Visible = True

                CloseProfit0.Visible = False
                CloseProfit100.Visible = False
                Label1.Visible = False
                Label2.Visible = False
            Else
                OddsLabel.Text = "Binary price"
                StakeLabel.Text = "Stake per point"
                profitLabel.Visible = False
                CloseProfit0.Visible = True
                CloseProfit100.Visible = True
                Label1.Visible = True
                Label2.Visible = True
            End If

            OddsLabel.Visible = True
            oddsInput.Visible = True

            If (inPlay = False Or 1 Or 0 Or My.Settings.allowKeepBetsPlacedInPlay = True) And (currentTab.keepBetMarket = True Or currentTab.bspMarket = True) Then
                GroupBox1.Visible = True
            Else
                GroupBox1.Visible = False
            End If

            If currentTab.keepBetMarket = False Then
                KeepBetInPlay.Visible = False
            End If

            LimitOddsCheckbox.Visible = False
            ' Re-enabled because the SP minimum-stake check may have disabled it, and that check
            ' no longer applies.
            Button2.Enabled = True

            If betType = "L" Then
                RadioButton1.Visible = True
                RadioButton2.Visible = True
                RadioButton3.Visible = True
            End If

            ' updateProfitLabel's binary branch ignores sMode, and line markets are forced to
            ' stake mode, so the mode buttons are hidden for both.
            If currentTab.binaryMarket = True Or currentTab.lineMarket = True Then
                RadioButton1.Visible = False
                RadioButton2.Visible = False
                RadioButton3.Visible = False

            End If

        End If

    End Sub

    ''' <summary>
    ''' Clear. Setting cleared to True makes later quick-stake clicks add to the empty amount
    ''' instead of replacing it.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        stakeInput.Text = ""
        requiredLiab = 0
        cleared = True
    End Sub

    ''' <summary>
    ''' Reassigns quick-stake button n from user input and saves it to the matching AutoStake
    ''' setting. A result of 0 leaves both the button and the setting unchanged.
    ''' </summary>
    Private Sub inputAltStake(n As Byte)

        Dim newStake As Int32 = getVal(InputBox("Please enter new stake", "Change default stake", ""))

        If newStake <> 0 Then
            Select Case n
                Case 1
                    Me.Stake1.Text = newStake.ToString
                    My.Settings.AutoStake1 = newStake
                Case 2
                    Me.Stake2.Text = newStake.ToString
                    My.Settings.AutoStake2 = newStake
                Case 3
                    Me.Stake3.Text = newStake.ToString
                    My.Settings.AutoStake3 = newStake
                Case 4
                    Me.Stake4.Text = newStake.ToString
                    My.Settings.AutoStake4 = newStake
                Case 5
                    Me.Stake5.Text = newStake.ToString
                    My.Settings.AutoStake5 = newStake
                Case 6
                    Me.Stake6.Text = newStake.ToString
                    My.Settings.AutoStake6 = newStake
                Case 7
                    Me.Stake7.Text = newStake.ToString
                    My.Settings.AutoStake7 = newStake
                Case 8
                    Me.Stake8.Text = newStake.ToString
                    My.Settings.AutoStake8 = newStake
            End Select
        End If

    End Sub

    ''' <summary>
    ''' A left click applies the button's amount and any other mouse button edits it. In stake mode
    ''' the amount goes into the stake box. For example, with 7 pre-filled, clicking 5 gives 5 and
    ''' then clicking 10 gives 15. In liability or payout mode it is added to requiredLiab instead,
    ''' and the stake is re-derived.
    ''' </summary>
    Private Sub Stake1_Click(sender As Object, e As EventArgs) Handles Stake1.Click
        If CType(e, MouseEventArgs).Button = MouseButtons.Left Then
            If sMode = 0 Then
                If cleared = True Then
                    stakeInput.Text = getVal(stakeInput.Text) + getVal(Stake1.Text)
                Else
                    stakeInput.Text = getVal(Stake1.Text)
                    cleared = True
                End If

                Exit Sub
            End If
            If cleared = True Then
                requiredLiab += getVal(Stake1.Text)
            Else
                requiredLiab = getVal(Stake1.Text)
                cleared = True
            End If

            ' Needed because stakeInput is disabled in these modes and would not otherwise pick up
            ' the new requiredLiab.
            updateProfitLabel(True)
        Else
            inputAltStake(1)
        End If

    End Sub

    ''' <summary>
    ''' Same replace-then-add behaviour as Stake1_Click, for button 2 and its AutoStake2 slot.
    ''' </summary>
    Private Sub Stake2_Click(sender As Object, e As EventArgs) Handles Stake2.Click
        If CType(e, MouseEventArgs).Button = MouseButtons.Left Then
            If sMode = 0 Then
                If cleared = True Then
                    stakeInput.Text = getVal(stakeInput.Text) + getVal(Stake2.Text)
                Else
                    stakeInput.Text = getVal(Stake2.Text)
                    cleared = True
                End If

                Exit Sub
            End If
            If cleared = True Then
                requiredLiab += getVal(Stake2.Text)
            Else
                requiredLiab = getVal(Stake2.Text)
                cleared = True
            End If

            updateProfitLabel(True)
        Else
            inputAltStake(2)
        End If
    End Sub

    ''' <summary>
    ''' Same behaviour as Stake1_Click, for button 3.
    ''' </summary>
    Private Sub Stake3_Click(sender As Object, e As EventArgs) Handles Stake3.Click
        If CType(e, MouseEventArgs).Button = MouseButtons.Left Then
            If sMode = 0 Then
                If cleared = True Then
                    stakeInput.Text = getVal(stakeInput.Text) + getVal(Stake3.Text)
                Else
                    stakeInput.Text = getVal(Stake3.Text)
                    cleared = True
                End If

                Exit Sub
            End If

            If cleared = True Then
                requiredLiab += getVal(Stake3.Text)
            Else
                requiredLiab = getVal(Stake3.Text)
                cleared = True
            End If

            updateProfitLabel(True)
        Else
            inputAltStake(3)
        End If
    End Sub

    ''' <summary>
    ''' Same behaviour as Stake1_Click, for button 4.
    ''' </summary>
    Private Sub Stake4_Click(sender As Object, e As EventArgs) Handles Stake4.Click
        If CType(e, MouseEventArgs).Button = MouseButtons.Left Then
            If sMode = 0 Then
                If cleared = True Then
                    stakeInput.Text = getVal(stakeInput.Text) + getVal(Stake4.Text)
                Else
                    stakeInput.Text = getVal(Stake4.Text)
                    cleared = True
                End If

                Exit Sub
            End If

            If cleared = True Then
                requiredLiab += getVal(Stake4.Text)
            Else
                requiredLiab = getVal(Stake4.Text)
                cleared = True
            End If

            updateProfitLabel(True)
        Else
            inputAltStake(4)
        End If
    End Sub

    ''' <summary>
    ''' Same behaviour as Stake1_Click, for button 5.
    ''' </summary>
    Private Sub Stake5_Click(sender As Object, e As EventArgs) Handles Stake5.Click
        If CType(e, MouseEventArgs).Button = MouseButtons.Left Then
            If sMode = 0 Then
                If cleared = True Then
                    stakeInput.Text = getVal(stakeInput.Text) + getVal(Stake5.Text)
                Else
                    stakeInput.Text = getVal(Stake5.Text)
                    cleared = True
                End If

                Exit Sub
            End If

            If cleared = True Then
                requiredLiab += getVal(Stake5.Text)
            Else
                requiredLiab = getVal(Stake5.Text)
                cleared = True
            End If

            updateProfitLabel(True)
        Else
            inputAltStake(5)
        End If

    End Sub

    ''' <summary>
    ''' Same behaviour as Stake1_Click, for button 6.
    ''' </summary>
    Private Sub Stake6_Click(sender As Object, e As EventArgs) Handles Stake6.Click
        If CType(e, MouseEventArgs).Button = MouseButtons.Left Then
            If sMode = 0 Then
                If cleared = True Then
                    stakeInput.Text = getVal(stakeInput.Text) + getVal(Stake6.Text)
                Else
                    stakeInput.Text = getVal(Stake6.Text)
                    cleared = True
                End If

                Exit Sub
            End If

            If cleared = True Then
                requiredLiab += getVal(Stake6.Text)
            Else
                requiredLiab = getVal(Stake6.Text)
                cleared = True
            End If

            updateProfitLabel(True)
        Else
            inputAltStake(6)
        End If
    End Sub

    ''' <summary>
    ''' Same behaviour as Stake1_Click, for button 7.
    ''' </summary>
    Private Sub Stake7_Click(sender As Object, e As EventArgs) Handles Stake7.Click
        If CType(e, MouseEventArgs).Button = MouseButtons.Left Then
            If sMode = 0 Then
                If cleared = True Then
                    stakeInput.Text = getVal(stakeInput.Text) + getVal(Stake7.Text)
                Else
                    stakeInput.Text = getVal(Stake7.Text)
                    cleared = True
                End If

                Exit Sub
            End If

            If cleared = True Then
                requiredLiab += getVal(Stake7.Text)
            Else
                requiredLiab = getVal(Stake7.Text)
                cleared = True
            End If

            updateProfitLabel(True)
        Else
            inputAltStake(7)
        End If

    End Sub

    ''' <summary>
    ''' Same behaviour as Stake1_Click, for button 8.
    ''' </summary>
    Private Sub Stake8_Click(sender As Object, e As EventArgs) Handles Stake8.Click
        If CType(e, MouseEventArgs).Button = MouseButtons.Left Then
            If sMode = 0 Then
                If cleared = True Then
                    stakeInput.Text = getVal(stakeInput.Text) + getVal(Stake8.Text)
                Else
                    stakeInput.Text = getVal(Stake8.Text)
                    cleared = True
                End If

                Exit Sub
            End If

            If cleared = True Then
                requiredLiab += getVal(Stake8.Text)
            Else
                requiredLiab = getVal(Stake8.Text)
                cleared = True
            End If

            updateProfitLabel(True)
        Else
            inputAltStake(8)
        End If
    End Sub

    ''' <summary>
    ''' Stake mode unlocks the stake box. updateProfitLabel then changes only the label, because
    ''' stake mode does not re-derive the stake.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked = True Then
            sMode = 0
            updateProfitLabel(True)
            stakeInput.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Liability mode locks the stake box and re-derives the stake from requiredLiab at the current
    ''' odds.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked = True Then
            Me.sMode = 1
            updateProfitLabel(True)
            stakeInput.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Payout mode re-derives the stake as requiredLiab / odds.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked = True Then
            sMode = 2
            updateProfitLabel(True)
            stakeInput.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' KeepBetInPlay, PlaceBetAtSP, KeepOffsetInPlay and KeepOffsetSP behave as one exclusive
    ''' group. Checking one unchecks the other three, and unchecking one changes nothing else.
    ''' </summary>
    Private Sub KeepBetInPlay_CheckedChanged(sender As Object, e As EventArgs) Handles KeepBetInPlay.CheckedChanged
        If KeepBetInPlay.Checked = True Then
            PlaceBetAtSP.Checked = False
            KeepOffsetInPlay.Checked = False
            KeepOffsetSP.Checked = False

        End If

    End Sub


    ''' <summary>
    ''' Same exclusive-group rule as KeepBetInPlay_CheckedChanged.
    ''' </summary>
    Private Sub PlaceBetAtSP_CheckedChanged(sender As Object, e As EventArgs) Handles PlaceBetAtSP.CheckedChanged
        If PlaceBetAtSP.Checked = True Then
            KeepBetInPlay.Checked = False
            KeepOffsetInPlay.Checked = False
            KeepOffsetSP.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Checking it turns off the tab's whatIf projection and applies the SP minimum-stake check.
    ''' Unchecking it restores the projection from the current inputs. Either way the layout is then
    ''' rebuilt.
    ''' </summary>
    Private Sub SPCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles SPCheckBox.CheckedChanged

        If SPCheckBox.Checked Then
            If Not IsNothing(currentTab) Then
                currentTab.whatIf = False
                currentTab.gridInterface.refreshCells()
            End If

            If betType = "B" Then
                If getVal(stakeInput.Text) < sessMinStake Then
                    Button2.Enabled = False
                Else
                    Button2.Enabled = True
                End If
            End If
            If betType = "L" Then
                If getVal(stakeInput.Text) < sessMinSPLayStake Then
                    Button2.Enabled = False
                Else
                    Button2.Enabled = True
                End If
            End If
        Else
            currentTab.whatIf = True
            currentTab.calcFuturePosition(selecId, betType, getVal(stakeInput.Text), getVal(oddsInput.textValue), False)
            currentTab.gridInterface.refreshCells()
            updateProfitLabel(False)
        End If
        updateSPOptions()

    End Sub

    ''' <summary>
    ''' Shows or hides the odds limit under starting price.
    ''' </summary>
    Private Sub LimitOddsCheckbox_CheckedChanged(sender As Object, e As EventArgs) Handles LimitOddsCheckbox.CheckedChanged
        updateSPOptions()
    End Sub

    ''' <summary>
    ''' Copies the selection's best current price from the tab's BetsData into the odds box, using
    ''' row index selecId, the "Back Odds 1" column for backs and "Lay Odds 1" for lays. Setting
    ''' Value raises ValueChanged, which refreshes the stake and preview.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        If IsNothing(currentTab) = True Then
            Exit Sub
        End If

        If betType = "B" Then
            oddsInput.Value = currentTab.getRealOdds(currentTab.BetsData.Rows(selecId).Item("Back Odds 1").ToString)
        Else
            oddsInput.Value = currentTab.getRealOdds(currentTab.BetsData.Rows(selecId).Item("Lay Odds 1").ToString)
        End If

    End Sub

    ''' <summary>
    ''' Same exclusive-group rule as KeepBetInPlay_CheckedChanged.
    ''' </summary>
    Private Sub KeepOffsetInPlay_CheckedChanged(sender As Object, e As EventArgs) Handles KeepOffsetInPlay.CheckedChanged
        If KeepOffsetInPlay.Checked = True Then
            PlaceBetAtSP.Checked = False
            KeepBetInPlay.Checked = False
            KeepOffsetSP.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Same exclusive-group rule as KeepBetInPlay_CheckedChanged.
    ''' </summary>
    Private Sub KeepOffsetSP_CheckedChanged(sender As Object, e As EventArgs) Handles KeepOffsetSP.CheckedChanged
        If KeepOffsetSP.Checked = True Then
            PlaceBetAtSP.Checked = False
            KeepBetInPlay.Checked = False
            KeepOffsetInPlay.Checked = False
        End If
    End Sub


End Class
