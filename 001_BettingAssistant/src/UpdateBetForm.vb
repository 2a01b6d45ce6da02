''' <summary>
''' Lets the user change a bet's odds and stake: whenever the odds change, the step size for the
''' up/down buttons is matched to the price band. A step down out of a band is snapped to the top of
''' the lower band, and the profit, liability or payout text is recalculated. The caller sets the
''' market-kind flags and betType before showing the form, because both handlers read them on every
''' change. The window position is saved on closing and restored on load when the setting asks for
''' it.
''' </summary>
Public Class UpdateBetForm
    ''' <summary>
    ''' Odds as they stood after the last change, so the next change can tell that it came down from
    ''' a band's lower edge.
    ''' </summary>
    Dim oldValue As Decimal
    Dim currentTab As betfairTabPage
    ''' <summary>
    ''' "B" marks a back bet, and every other value is treated as a lay bet in the label text.
    ''' </summary>
    Public betType As String

    Public binaryMarket As Boolean
    Public asianMarket As Boolean
    Public lineMarket As Boolean
    ''' <summary>
    ''' Step size used for line markets when lineMarket is set.
    ''' </summary>
    Public lineMarketInterval As Integer

    Private Sub oddsInput_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles oddsInput.ValueChanged
        ' Binary markets take precedence over the other flags and always step by 0.1.
        If binaryMarket = False Then
            If Not asianMarket And Not lineMarket Then
                '**** odds +- logic ****
                Const NORMAL = 1, TIERS = 2, SIMPLIFIED_LADDER = 3
                ' TIERS selects the ladder used for both the step-size and the trim blocks below.
                Select Case TIERS
                    Case 1 'betfair standard ladders
                        Dim val As Decimal
                        val = oddsInput.Value
                        If val >= 1 And val <= 1.99 Then
                            oddsInput.Increment = 0.01
                        ElseIf val >= 2 And val <= 2.98 Then
                            oddsInput.Increment = 0.02
                        ElseIf val >= 3 And val <= 3.95 Then
                            oddsInput.Increment = 0.05
                        ElseIf val >= 4 And val <= 5.9 Then
                            oddsInput.Increment = 0.1
                        ElseIf val >= 6 And val <= 9.8 Then
                            oddsInput.Increment = 0.2
                        ElseIf val >= 10 And val <= 19.5 Then
                            oddsInput.Increment = 0.5
                        ElseIf val >= 20 And val <= 29 Then
                            oddsInput.Increment = 1
                        ElseIf val >= 30 And val <= 48 Then
                            oddsInput.Increment = 2
                        ElseIf val >= 50 And val <= 95 Then
                            oddsInput.Increment = 5
                        ElseIf val >= 100 And val <= 1000 Then
                            oddsInput.Increment = 10
                        End If
                    ' The band the current value sits in sets the next step, e.g. at 12 the step
                    ' is 0.5, so one click up reaches 12.5. A value between two bands, such as
                    ' 2.995, matches no case and keeps the previous increment.
                    Case 2, 3 'betfair market tiers or simplified ladder
                        Dim val As Decimal
                        val = oddsInput.Value
                        If val >= 1 And val <= 2.99 Then
                            Me.oddsInput.Increment = 0.01
                        ElseIf val >= 3 And val <= 3.95 Then
                            Me.oddsInput.Increment = 0.05
                        ElseIf val >= 4 And val <= 9.9 Then
                            Me.oddsInput.Increment = 0.1
                        ElseIf val >= 10 And val <= 19.5 Then
                            Me.oddsInput.Increment = 0.5
                        ElseIf val >= 20 And val <= 49 Then
                            Me.oddsInput.Increment = 1
                        ElseIf val >= 50 And val <= 198 Then
                            Me.oddsInput.Increment = 2
                        ElseIf val >= 200 And val <= 1000 Then
                            Me.oddsInput.Increment = 5
                        End If
                End Select

                '**** trim values (mainly betfair simplified ladder) ****
                Select Case TIERS
                    Case 1
                        Dim val As Decimal
                        val = oddsInput.Value
                        If val = 1.98 Then
                            If oldValue = 2.0 Then
                                oddsInput.Value = 1.99
                            End If
                        ElseIf val = 2.95 Then
                            If oldValue = 3.0 Then
                                oddsInput.Value = 2.98
                            End If
                        ElseIf val = 3.9 Then
                            If oldValue = 4 Then
                                oddsInput.Value = 3.95
                            End If
                        ElseIf val = 5.8 Then
                            If oldValue = 6.0 Then
                                oddsInput.Value = 5.9
                            End If
                        ElseIf val = 9.5 Then
                            If oldValue = 10.0 Then
                                oddsInput.Value = 9.8
                            End If
                        ElseIf val = 19 Then
                            If oldValue = 20 Then
                                oddsInput.Value = 19.5
                            End If
                        ElseIf val = 28 Then
                            If oldValue = 30 Then
                                oddsInput.Value = 29
                            End If
                        ElseIf val = 45 Then
                            If oldValue = 50 Then
                                oddsInput.Value = 48
                            End If
                        ElseIf val = 90 Then
                            If oldValue = 100 Then
                                oddsInput.Value = 95
                            End If
                        End If
                    ' A step down from a band's lower edge still uses the upper band's larger
                    ' increment, so it lands inside the lower band off its grid. Example: from 10
                    ' with step 0.5 the value becomes 9.5, and since oldValue is 10 it is snapped
                    ' to 9.9, the top of the 4–9.9 band. Landing on 9.5 from anywhere other than
                    ' 10 is left alone.
                    Case 2, 3
                        Dim val As Decimal
                        val = oddsInput.Value
                        If val = 2.95 Then
                            If oldValue = 3.0 Then
                                oddsInput.Value = 2.99
                            End If
                        ElseIf val = 3.9 Then
                            If oldValue = 4 Then
                                oddsInput.Value = 3.95
                            End If
                        ElseIf val = 9.5 Then
                            If oldValue = 10.0 Then
                                oddsInput.Value = 9.9
                            End If
                        ElseIf val = 19 Then
                            If oldValue = 20 Then
                                oddsInput.Value = 19.5
                            End If
                        ElseIf val = 48 Then
                            If oldValue = 50 Then
                                oddsInput.Value = 49
                            End If
                        ElseIf val = 195 Then
                            If oldValue = 200 Then
                                oddsInput.Value = 198
                            End If
                        End If
                End Select
            End If

            ' Asian handicap odds step by a flat 0.01 and skip the ladder and trimming.
            If asianMarket = True Then
                oddsInput.Increment = 0.01
            End If

            If lineMarket Then
                Me.oddsInput.Increment = lineMarketInterval
            End If
        Else
            '* binary market
            oddsInput.Increment = 0.1
        End If

        ' Recorded after any trim, so the snapped value (e.g. 9.9, not 9.5) is what the next
        ' change compares against.
        oldValue = oddsInput.Value
        updateProfitLabel()
    End Sub

    Private Sub updateProfitLabel()
        If binaryMarket = False Then
            Dim profit As Decimal
            ' Profit for a back bet, or liability for a lay bet, is stake × (odds − 1); stake 10
            ' at odds 3.5 gives 25.00.
            profit = getVal(Me.stakeInput.Text) * (Me.oddsInput.Value - 1)

            Dim payout As Decimal
            ' Payout adds the stake back, so stake 10 at odds 3.5 gives 35.00.
            payout = getVal(Me.stakeInput.Text) * (Me.oddsInput.Value - 1) + getVal(Me.stakeInput.Text)

            ' Only staking mode 2 on a lay bet shows the payout; every other combination shows
            ' profit/liability.
            If stakingMode <> 2 Then
                profitLabel.Text = "Profit/Liability: " & Format(profit, "0.00")
            Else
                If betType = "B" Then
                    profitLabel.Text = "Profit/Liability: " & Format(profit, "0.00")
                Else
                    profitLabel.Text = "Payout: " & Format(payout, "0.00")
                End If
            End If
        Else
            ' In binary markets the price sits between 0 and 100. A back bet gains stake × price
            ' if the market closes at 0 and loses stake × (100 − price) if it closes at 100; stake
            ' 2 at price 40 gives 80.00 and −120.00.
            If betType = "B" Then
                Close0Profit.Text = currencySymbol & FormatNumber(getVal(stakeInput.Text) * oddsInput.Value)
                Close0Profit.ForeColor = Color.Black
                Close100Profit.Text = currencySymbol & "-" & FormatNumber(getVal(stakeInput.Text) * (100 - oddsInput.Value))
                Close100Profit.ForeColor = Color.Red
            Else
                '* betType L
                Close0Profit.Text = currencySymbol & "-" & FormatNumber(getVal(stakeInput.Text) * oddsInput.Value)
                Close0Profit.ForeColor = Color.Red
                Close100Profit.Text = currencySymbol & FormatNumber(getVal(stakeInput.Text) * (100 - oddsInput.Value))
                Close100Profit.ForeColor = Color.Black
            End If
        End If
    End Sub

    Private Sub UpdateBetForm_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' The main window's selected tab is captured each time this form is activated.
        currentTab = MainForm.TabControl1.SelectedTab
        updateProfitLabel()
        ' The whole odds text is selected, so typing replaces it rather than appending.
        oddsInput.Select(0, oddsInput.Text.Length)
    End Sub

    Private Sub stakeInput_TextChanged(sender As Object, e As EventArgs) Handles stakeInput.TextChanged
        updateProfitLabel()
    End Sub

    Private Sub UpdateBetForm_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Position is saved on every close, whether or not rememberPlaceBetPosition is on.
        My.Settings.updateBetFormX = Me.Left
        My.Settings.updateBetFormY = Me.Top
    End Sub

    Private Sub UpdateBetForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        If My.Settings.rememberPlaceBetPosition Then
            Me.Left = My.Settings.updateBetFormX
            Me.Top = My.Settings.updateBetFormY

            ' If the saved spot is off every screen, the form moves to the top-left and the saved
            ' coordinates are reset so the next load starts there.
            If checkFormIsOnScreen(Me) = False Then
                My.Settings.updateBetFormX = 0
                My.Settings.updateBetFormY = 0
                Me.Location = New Point(0, 0)
            End If

        End If
    End Sub

    Private Sub oddsInput_textBoxChanged() Handles oddsInput.textBoxChanged
        ' Val returns 0 for empty or non-numeric text, so partial typing such as "." resets the
        ' label to zero instead of computing with a zero price.
        If Val(Me.oddsInput.textValue) <> 0 Then
            updateProfitLabel()
        Else
            profitLabel.Text = "Profit/Liability: 0.00"
        End If
    End Sub
End Class
