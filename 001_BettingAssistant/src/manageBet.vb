''' <summary>
''' A WinForms control that shows one bet row and lets the user edit its odds, stake and in-play
''' option. Outside code pushes confirmed values through setOdds, setStake and setKeepBetType, which
''' store them as the current* baseline. The change handlers compare the control values with that
''' baseline, set the matching editing* flag and turn the text red when they differ. While a flag is
''' set, the setters leave the user's value in place and only clear the flag once the pushed value
''' matches it. Return in the odds or stake box calls betsManagerPanel.submitAll, and the cancel
''' button goes through tb.cancelBetByRef.
''' </summary>
Public Class ManageBet
    Public ref As Long
    Public betType As Byte        'betOrder.Back_ (0) / Lay (1)
    Public matched As Boolean
    ''' <summary>
    ''' When True, the three in-play option handlers skip the red/black edit marking entirely.
    ''' </summary>
    Public newBet As Boolean
    Public tb As betfairTabPage
    ''' <summary>
    ''' Odds value left by the previous ValueChanged pass; it tells whether a step down came from a
    ''' ladder band boundary.
    ''' </summary>
    Private oldValue As Decimal

    ''' <summary>
    ''' Each flag is set when the user's value differs from the last pushed value. While it is set,
    ''' the matching setter does not overwrite the control.
    ''' </summary>
    Public editingOdds, editingStake, editingKeepType As Boolean
    ''' <summary>
    ''' Baselines from the last setOdds and setStake calls; the change handlers compare the controls
    ''' against these.
    ''' </summary>
    Private currentOdds, currentStake As Decimal
    Private currentKeepType As Byte
    ''' <summary>
    ''' Both flags stay True until the first setOdds or setStake call, so value changes made while
    ''' the row is built are never marked as edits.
    ''' </summary>
    Private initialOdds As Boolean = True
    Private initialStake As Boolean = True
    ''' <summary>
    ''' Both values are filled only for betType 0 or 1 in the constructor; any other betType leaves
    ''' them at zero.
    ''' </summary>
    Public index As Long
    Public indexNoSort As Long
    Public selectionId As Integer
    Public selecNo As Integer
    Public isDeleted As Boolean
    Public marketId As Integer
    Private binaryMarket As Boolean
    Private asianMarket As Boolean
    Private lineMarket As Boolean
    Private lineMarketInterval As Decimal
    Private betsManagerPanel As BetsManager

    ''' <summary>
    ''' The market flags are stored before InitializeComponent, but OddsSelect can only be
    ''' configured after it, because the designer creates the controls.
    ''' </summary>
    Public Sub New(ByVal bType As Byte, ByVal rf As Long, ByVal newB As Boolean, ByVal tabPage As betfairTabPage, ByVal betsManagerPanel_ As BetsManager, ByVal mktId As Integer, ByVal binaryMarket_ As Boolean, ByVal asianMarket_ As Boolean, ByVal selecNo_ As Integer, ByVal lineMarket_ As Boolean, ByVal lineMarketInterval_ As Decimal)

        Me.binaryMarket = binaryMarket_
        Me.asianMarket = asianMarket_
        Me.lineMarket = lineMarket_
        Me.lineMarketInterval = lineMarketInterval_
        Me.selecNo = selecNo_
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.OddsSelect.binaryMarket = binaryMarket_
        Me.OddsSelect.asianMarket = asianMarket_

        Me.OddsSelect.tb = tabPage
        ' Line markets take their odds range and step size from the tab page instead of using a
        ' price ladder.
        If lineMarket Then
            Me.OddsSelect.Minimum = tabPage.lineMarketMinUnit
            Me.OddsSelect.Maximum = tabPage.lineMarketMaxUnit
            Me.OddsSelect.Increment = tabPage.lineMarketInterval
        End If

        Me.tb = tabPage
        Me.betsManagerPanel = betsManagerPanel_

        Me.Name = "UnmatchedBet"

        ' The SP option is hidden when tb.bspMarket is off. The keep and cancel options and their
        ' label are hidden when tb.keepBetMarket is off.
        If tb.bspMarket = False Then SPinPlay.Visible = False
        If tb.keepBetMarket = False Then
            KeepInPlay.Visible = False
            CancelInPlay.Visible = False
            Label5.Visible = False
        End If
        Me.editingOdds = False
        Me.betType = bType
        Me.ref = rf


        ' Binary markets swap the colours, so a back row uses the lay colour and a lay row uses
        ' the back colour.
        Select Case bType
            Case 0
                If binaryMarket = False Then
                    Me.setBackColor(My.Settings.backOddsColor)
                Else : Me.setBackColor(My.Settings.layOddsColor)
                End If

                Me.newBet = newB
                Me.index = Me.ref
                ' Example: selecNo_ 2 and ref 7 give indexNoSort = 3 * 1000000000000 + 7 =
                ' 3000000000007, while index stays 7.
                Me.indexNoSort = (selecNo_ + 1) * 1000000000000 + Me.ref
            Case 1
                If binaryMarket = False Then
                    Me.setBackColor(My.Settings.layOddsColor)
                Else : Me.setBackColor(My.Settings.backOddsColor)
                End If

                Me.newBet = newB
                ' Lay rows add 100000000000000, so ref 7 gives index 100000000000007. With
                ' selecNo_ 0, indexNoSort gets the same value.
                Me.index = Me.ref + 100000000000000
                Me.indexNoSort = (selecNo_ + 1) * 100000000000000 + Me.ref
                ' These tags are set False only for lay rows; nothing in this class reads them.
                Me.Payout.Tag = False
                Me.Liability.Tag = False

        End Select
        ' Checking Payout here raises Payout_CheckedChanged, which relabels Label4 for lay rows.
        If tb.unmatchedBetPayoutMode Then Me.Payout.Checked = True

        Me.marketId = mktId
        Me.CancelInPlay.TabStop = False
        Me.KeepInPlay.TabStop = False
        Me.SPinPlay.TabStop = False

        ' Binary rows never show the payout or liability choice.
        If binaryMarket Then
            Payout.Visible = False
            Liability.Visible = False
        End If

        If lineMarket Then
            ProfitLabel.Visible = False
            Label4.Visible = False
        End If

        ' Overrides the designer size of the odds box after all other setup.
        OddsSelect.Size = New System.Drawing.Size(61, 25)

    End Sub

    ''' <summary>
    ''' Stores the numeric ref that the cancel button uses and sets the label text separately. index
    ''' and indexNoSort are not recomputed from the new ref.
    ''' </summary>
    Public Sub setbetRef(ByVal s As String, ByVal betRef As Long)
        Me.ref = betRef
        Me.BetRefLabel.Text = s


    End Sub
    ''' <summary>
    ''' Resets only the odds and stake edit state; editingKeepType and the option colours are left
    ''' as they are.
    ''' </summary>
    Public Sub clearEditFlag()
        Me.editingOdds = False
        Me.OddsSelect.ForeColor = Color.Black
        Me.editingStake = False
        Me.StakeSelect.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' Shows pushed odds unless the user is editing. During an edit, the user's value stays and the
    ''' flag clears only when the pushed odds equal it.
    ''' </summary>
    Public Sub setOdds(ByVal odds As Decimal)

        If Me.editingOdds = False Then
            If Me.OddsSelect.Value <> odds Then

                ' Minimum is lowered before the assignment so that a value of 0 lies inside the
                ' allowed range.
                If odds = 0 Then
                    Me.OddsSelect.Minimum = 0
                End If

                ' The baseline is set before Value, so the change handler fired by the assignment
                ' sees a match and does not mark the change as a user edit.
                Me.currentOdds = odds
                Me.OddsSelect.Value = odds
            End If
        Else
            If Me.OddsSelect.Value = odds Then
                Me.editingOdds = False
                Me.OddsSelect.ForeColor = Color.Black
            End If

        End If
        ' Zero odds lock the row: the inputs are disabled and the options hidden. Nothing in this
        ' class enables them again.
        If odds = 0 And Me.OddsSelect.Enabled = True Then
            Me.OddsSelect.Enabled = False
            Me.StakeSelect.Enabled = False
            Me.KeepInPlay.Visible = False
            Me.SPinPlay.Visible = False
            Me.CancelInPlay.Visible = False
        End If
        ' The baseline is updated even while the user is editing, and initialOdds is cleared so
        ' later changes are compared against it.
        Me.currentOdds = odds
        Me.initialOdds = False
    End Sub

    ''' <summary>
    ''' The stake arrives as text and is compared as text, but the baseline is stored through
    ''' getVal. For example, "2" against a shown "2.00" still replaces the text.
    ''' </summary>
    Public Sub setStake(ByVal stake As String)
        If Me.editingStake = False Then
            If Me.StakeSelect.Text <> stake Then
                Me.StakeSelect.Text = stake
                Me.editingStake = False
                Me.StakeSelect.ForeColor = Color.Black
            End If
        Else
            If Me.StakeSelect.Text = stake Then
                Me.editingStake = False
                Me.StakeSelect.ForeColor = Color.Black
            End If

        End If
        Me.currentStake = getVal(stake)
        Me.initialStake = False
    End Sub

    ''' <summary>
    ''' 0, 1 and 2 map to CancelInPlay, KeepInPlay and SPinPlay. The baseline is stored first, so a
    ''' CheckedChanged raised by the setter compares against the new value.
    ''' </summary>
    Public Sub setKeepBetType(ByVal keep As Byte)
        Me.currentKeepType = keep
        If Me.editingKeepType = False Then

            Select Case keep
                Case 0
                    If Me.CancelInPlay.Checked = False Then
                        Me.CancelInPlay.Checked = True
                    End If
                Case 1
                    If Me.KeepInPlay.Checked = False Then
                        Me.KeepInPlay.Checked = True
                    End If

                Case 2

                    If Me.SPinPlay.Checked = False Then
                        Me.SPinPlay.Checked = True
                    End If
            End Select
        Else
            ' During an edit, the flag clears only once the checkbox that matches the pushed type
            ' is checked, and only that checkbox turns black.
            Select Case keep
                Case 0
                    If Me.CancelInPlay.Checked = True Then
                        Me.editingKeepType = False
                        Me.CancelInPlay.ForeColor = Color.Black
                    End If
                Case 1
                    If Me.KeepInPlay.Checked = True Then
                        Me.editingKeepType = False
                        Me.KeepInPlay.ForeColor = Color.Black
                    End If
                Case 2
                    If Me.SPinPlay.Checked = True Then
                        Me.editingKeepType = False
                        Me.SPinPlay.ForeColor = Color.Black
                    End If
            End Select
        End If
        ' Reapplied after every Checked change so that these options stay out of the Tab order.
        Me.CancelInPlay.TabStop = False
        Me.KeepInPlay.TabStop = False
        Me.SPinPlay.TabStop = False

    End Sub
    Public Sub setProfit(ByVal s As String)

        Me.ProfitLabel.Text = s

    End Sub
    Public Function getTopPanel() As Panel
        Return Me.TopPanel
    End Function

    ''' <summary>
    ''' The heights are 112/76 with in-play options and 68/32 without. Each pair differs by 36,
    ''' which is the space the top panel takes when shown.
    ''' </summary>
    Public Sub setTopPanelVisible(ByVal v As Boolean)

        Me.TopPanel.Visible = v

        If My.Settings.displayKeepBetOptions And (tb.keepBetMarket Or tb.bspMarket) Then
            If v = True Then
                Me.Height = 112
            Else : Me.Height = 76
            End If

        Else
            If v = True Then Me.Height = 68 Else Me.Height = 32
        End If

    End Sub

    ''' <summary>
    ''' Returns the height as if the top panel were shown, by adding the panel height back while the
    ''' panel is hidden.
    ''' </summary>
    Public Function getHeight() As Integer
        If Me.TopPanel.Visible = True Then
            Return Me.Height
        Else : Return Me.Height + Me.TopPanel.Height
        End If

    End Function
    Public Sub setHeight(ByVal h As Integer)
        If Me.Height <> h Then
            Me.Height = h
        End If
    End Sub

    Public Sub setBackColor(ByVal c As Color)
        Me.BackColor = c
    End Sub

    Public Sub setLabel1(ByVal s As String)
        Me.Label1.Text = s
    End Sub
    Public Sub setLabel2(ByVal s As String)
        Me.Label2.Text = s
    End Sub
    Public Sub setLabel3(ByVal s As String)
        Me.Label3.Text = s
    End Sub
    Public Sub setLabel4(ByVal s As String)
        Me.Label4.Text = s
    End Sub

    Public Sub setSelectionName(ByVal s As String)
        Me.SelectionName.Text = s
    End Sub
    Public Function getTop() As Integer
        Return Me.Top
    End Function

    ''' <summary>
    ''' Example: t 200 and ofs 50 place the row at Top 150. Top is assigned only on a change, to
    ''' avoid needless layout work.
    ''' </summary>
    Public Sub setTop(ByVal t As Integer, ByVal ofs As Integer)
        If Me.Top <> t - ofs Then
            Me.Top = t - ofs
        End If
    End Sub


    ''' <summary>
    ''' Cancels by the numeric ref, which setbetRef may have replaced, then refreshes the grid so
    ''' the cancellation shows there.
    ''' </summary>
    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click

        tb.cancelBetByRef(ref.ToString, "My bets", True)
        tb.gridInterface.refreshCells()

    End Sub

    ''' <summary>
    ''' Selects all the text on focus, so typing replaces the odds instead of adding to them.
    ''' </summary>
    Private Sub OddsSelect_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles OddsSelect.GotFocus
        Me.OddsSelect.Select(0, Me.OddsSelect.textValue.Length)

    End Sub

    ''' <summary>
    ''' Fires while the user types, before a value is committed, so uncommitted text is marked as an
    ''' edit in the same way as ValueChanged.
    ''' </summary>
    Private Sub OddsSelect_textBoxChanged() Handles OddsSelect.textBoxChanged


        updateProfit()

        If Me.initialOdds = False Then
            If Me.OddsSelect.Value <> currentOdds Then
                Me.editingOdds = True
                Me.OddsSelect.ForeColor = Color.Red

            Else
                Me.editingOdds = False
                Me.OddsSelect.ForeColor = Color.Black

            End If

        End If
    End Sub


    ''' <summary>
    ''' In plain markets, the step size follows odds bands so that the up and down arrows walk a
    ''' price ladder. Asian and binary markets step by 0.01, and line markets step by their
    ''' interval.
    ''' </summary>
    Private Sub OddsSelect_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OddsSelect.ValueChanged

        If Me.binaryMarket = False Then
            If Me.asianMarket = False And Me.lineMarket = False Then

                'This could be done in 1 of 3 ways, according to the setting of the logicType variable below

                Dim logicType As Integer = 2


                ' logicType is fixed at 2 above, so the Case 2, 3 band table is the one that
                ' applies.
                Select Case logicType
                    Case 1
                        'In this case behaviour consistent with default decimal field behaviour
                        'i.e odds less then 100 follow the Betfair ladder progression and the numbers 100 and above we just add 10's
                        Dim currentOdds As Decimal = OddsSelect.Value

                        If (currentOdds >= 1 And currentOdds <= 1.99) Then OddsSelect.Increment = 0.01
                        If (currentOdds >= 2 And currentOdds <= 2.98) Then OddsSelect.Increment = 0.02
                        If (currentOdds >= 3 And currentOdds <= 3.95) Then OddsSelect.Increment = 0.05
                        If (currentOdds >= 4 And currentOdds <= 5.9) Then OddsSelect.Increment = 0.1
                        If (currentOdds >= 6 And currentOdds <= 9.8) Then OddsSelect.Increment = 0.2
                        If (currentOdds >= 10 And currentOdds <= 19.5) Then OddsSelect.Increment = 0.5
                        If (currentOdds >= 20 And currentOdds <= 29) Then OddsSelect.Increment = 1
                        If (currentOdds >= 30 And currentOdds <= 48) Then OddsSelect.Increment = 2
                        If (currentOdds >= 50 And currentOdds <= 95) Then OddsSelect.Increment = 5
                        If (currentOdds >= 100 And currentOdds <= 1000) Then OddsSelect.Increment = 10
                    Case 2, 3

                        Dim currentOdds As Decimal = OddsSelect.Value

                        ' Example: at 5.0 the step is 0.1, so up gives 5.1. A value that falls
                        ' between two bands keeps the previous step size.
                        If (currentOdds >= 1 And currentOdds <= 2.99) Then OddsSelect.Increment = 0.01
                        If (currentOdds >= 3 And currentOdds <= 3.95) Then OddsSelect.Increment = 0.05
                        If (currentOdds >= 4 And currentOdds <= 9.9) Then OddsSelect.Increment = 0.1
                        If (currentOdds >= 10 And currentOdds <= 19.5) Then OddsSelect.Increment = 0.5
                        If (currentOdds >= 20 And currentOdds <= 49) Then OddsSelect.Increment = 1
                        If (currentOdds >= 50 And currentOdds <= 198) Then OddsSelect.Increment = 2
                        If (currentOdds >= 200 And currentOdds <= 1000) Then OddsSelect.Increment = 5
                End Select


                Select Case logicType
                    Case 1
                        Select Case OddsSelect.Value
                            Case 1.98
                                If Me.oldValue = 2 Then OddsSelect.Value = 1.99
                            Case 2.95
                                If Me.oldValue = 3 Then OddsSelect.Value = 2.98
                            Case 3.9
                                If Me.oldValue = 4 Then OddsSelect.Value = 3.95
                            Case 5.8
                                If Me.oldValue = 6 Then OddsSelect.Value = 5.9
                            Case 9.5
                                If Me.oldValue = 10 Then OddsSelect.Value = 9.8
                            Case 19
                                If Me.oldValue = 20 Then OddsSelect.Value = 19.5
                            Case 28
                                If Me.oldValue = 30 Then OddsSelect.Value = 29
                            Case 45
                                If Me.oldValue = 50 Then OddsSelect.Value = 48
                            Case 90
                                If Me.oldValue = 100 Then OddsSelect.Value = 95
                        End Select
                    Case 2, 3
                        ' Stepping down from a band start uses that band's larger step. From 3,
                        ' the 0.05 step gives 2.95, which is snapped to 2.99, the top of the 0.01
                        ' band. From 50, the 2 step gives 48, which becomes 49. Setting Value here
                        ' runs this handler again, but the snapped value matches no Case, so the
                        ' handler does not loop.
                        Select Case OddsSelect.Value
                            Case 2.95
                                If Me.oldValue = 3 Then OddsSelect.Value = 2.99
                            Case 3.9
                                If Me.oldValue = 4 Then OddsSelect.Value = 3.95
                            Case 9.5
                                If Me.oldValue = 10 Then OddsSelect.Value = 9.9
                            Case 19
                                If Me.oldValue = 20 Then OddsSelect.Value = 19.5
                            Case 48
                                If Me.oldValue = 50 Then OddsSelect.Value = 49
                            Case 195
                                If Me.oldValue = 200 Then OddsSelect.Value = 198
                        End Select

                End Select
            End If
            ' These overrides sit inside the non-binary branch. Line markets reapply the interval
            ' each time, even though the constructor already set it.
            If Me.asianMarket Then Me.OddsSelect.Increment = 0.01
            If Me.lineMarket Then Me.OddsSelect.Increment = Me.lineMarketInterval
        Else : Me.OddsSelect.Increment = 0.01
        End If
        ' Recorded after any snapping, so the next step down compares against the value actually
        ' shown.
        Me.oldValue = OddsSelect.Value
        updateProfit()

        ' The currentOdds declared inside the Case blocks is local to them, so this compares
        ' against the field baseline.
        If Me.initialOdds = False Then
            If Me.OddsSelect.Value <> currentOdds Then
                Me.editingOdds = True
                Me.OddsSelect.ForeColor = Color.Red

            Else
                Me.editingOdds = False
                Me.OddsSelect.ForeColor = Color.Black

            End If

        End If

    End Sub


    ''' <summary>
    ''' Return submits every bet in the manager panel, not only this row.
    ''' </summary>
    Private Sub StakeSelect_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles StakeSelect.KeyPress

        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            Me.betsManagerPanel.submitAll()

        End If

    End Sub

    ''' <summary>
    ''' The stake is compared through getVal rather than as text, unlike in setStake. The check is
    ''' skipped until the first setStake call.
    ''' </summary>
    Private Sub StakeSelect_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles StakeSelect.TextChanged
        updateProfit()

        If Me.initialStake = False Then
            If getVal(StakeSelect.Text) <> currentStake Then
                StakeSelect.ForeColor = Color.Red
                Me.editingStake = True
            Else
                StakeSelect.ForeColor = Color.Black
                Me.editingStake = False
            End If
        End If


    End Sub
    ''' <summary>
    ''' Back rows show (odds - 1) * stake, so 3.5 at 10 gives 25.00. Binary back rows show odds *
    ''' stake. Lay rows show the same figure as liability, or add the stake in payout mode (35.00).
    ''' Binary lay rows show (100 - odds) * stake, so 40 at 2 gives 120.00. Zero odds show a blank.
    ''' </summary>
    Public Sub updateProfit()

        If Me.OddsSelect.Value <> 0 Then
            If Me.betType = 0 Then
                If Me.binaryMarket = False Then

                    Me.setProfit(currencySymbol + Format((Me.OddsSelect.Value - 1) * getVal(Me.StakeSelect.Text), "0.00"))
                Else : Me.setProfit(currencySymbol + Format((Me.OddsSelect.Value) * getVal(Me.StakeSelect.Text), "0.00"))
                End If
            Else
                If Me.binaryMarket = False Then

                    ' The mode comes from tb.unmatchedBetPayoutMode, not from this row's Payout or
                    ' Liability choice.
                    If Me.tb.unmatchedBetPayoutMode = False Then 'liability
                        Me.setProfit(currencySymbol + Format((Me.OddsSelect.Value - 1) * getVal(Me.StakeSelect.Text), "0.00"))
                    Else
                        Me.setProfit(currencySymbol + Format(((Me.OddsSelect.Value - 1) * getVal(Me.StakeSelect.Text)) + getVal(Me.StakeSelect.Text), "0.00"))
                    End If
                Else
                    Me.setProfit(currencySymbol + Format((100 - Me.OddsSelect.Value) * getVal(Me.StakeSelect.Text), "0.00"))
                End If
            End If

        Else
            Me.setProfit("")
        End If

    End Sub

    ''' <summary>
    ''' For existing bets, checking this option turns it red when the pushed type was not 0. When it
    ''' is unchecked, it only turns black, and the newly checked option's handler sets
    ''' editingKeepType.
    ''' </summary>
    Private Sub CancelInPlay_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelInPlay.CheckedChanged

        If Me.newBet = False Then
            If Me.CancelInPlay.Checked Then
                If Me.currentKeepType <> 0 Then
                    Me.editingKeepType = True
                    Me.CancelInPlay.ForeColor = Color.Red
                Else
                    Me.editingKeepType = False
                    Me.CancelInPlay.ForeColor = Color.Black
                End If
            Else
                Me.CancelInPlay.ForeColor = Color.Black
            End If
        End If
        Me.CancelInPlay.TabStop = False
        Me.KeepInPlay.TabStop = False
        Me.SPinPlay.TabStop = False

    End Sub

    ''' <summary>
    ''' Same rule as CancelInPlay, with the baseline type 1.
    ''' </summary>
    Private Sub KeepInPlay_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KeepInPlay.CheckedChanged

        If Me.newBet = False Then
            If Me.KeepInPlay.Checked Then
                If Me.currentKeepType <> 1 Then
                    Me.KeepInPlay.ForeColor = Color.Red
                    Me.editingKeepType = True
                Else
                    Me.KeepInPlay.ForeColor = Color.Black
                    Me.editingKeepType = False
                End If
            Else : Me.KeepInPlay.ForeColor = Color.Black
            End If
        End If
        Me.CancelInPlay.TabStop = False
        Me.KeepInPlay.TabStop = False
        Me.SPinPlay.TabStop = False

    End Sub

    ''' <summary>
    ''' Same rule as CancelInPlay, with the baseline type 2.
    ''' </summary>
    Private Sub SPinPlay_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SPinPlay.CheckedChanged

        If Me.newBet = False Then
            If Me.SPinPlay.Checked Then
                If Me.currentKeepType <> 2 Then
                    Me.editingKeepType = True
                    Me.SPinPlay.ForeColor = Color.Red
                Else
                    Me.SPinPlay.ForeColor = Color.Black
                    Me.editingKeepType = False
                End If
            Else
                Me.SPinPlay.ForeColor = Color.Black
            End If
        End If
        Me.CancelInPlay.TabStop = False
        Me.KeepInPlay.TabStop = False
        Me.SPinPlay.TabStop = False

    End Sub

    ''' <summary>
    ''' Only lay rows relabel Label4; back rows keep their label whichever choice is made.
    ''' </summary>
    Private Sub Payout_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Payout.CheckedChanged


        If Me.betType = 1 Then
            If Me.Payout.Checked Then
                Me.Label4.Text = "Payout"
            Else : Label4.Text = "Liability"
            End If
        End If


    End Sub

    ''' <summary>
    ''' Mirrors Payout_CheckedChanged, since checking one of the two choices unchecks the other.
    ''' </summary>
    Private Sub Liability_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Liability.CheckedChanged

        If Me.betType = 1 Then
            If Me.Liability.Checked Then
                Me.Label4.Text = "Liability"
            Else : Label4.Text = "Payout"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Return in the odds box submits everything, like in the stake box, but it is caught on KeyUp
    ''' rather than KeyPress.
    ''' </summary>
    Private Sub OddsSelect_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles OddsSelect.KeyUp

        If e.KeyCode = Keys.Return Then
            Me.betsManagerPanel.submitAll()

        End If

    End Sub

End Class
