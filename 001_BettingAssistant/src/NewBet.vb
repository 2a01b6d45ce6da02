''' <summary>
''' A single bet-entry row for the bets manager. It holds the odds, stake and keep-in-play choice
''' for one back or lay selection, shows the derived profit and book percentage, and sends each
''' change on to the owning BetsManager. While a fixed liability, payout, stake or target is active
''' there, every odds change asks the manager to recalculate first. External callers push current
''' values in through setOdds, setStake and setKeepBetType. The change handlers compare the controls
''' against those stored values and colour a control red while the user's entry differs from them.
''' Pressing Enter or clicking the selection name hands off to the manager to submit or place bets.
''' </summary>
Public Class NewBet

    ''' <summary>
    ''' Bet reference passed in at construction and replaceable through setbetRef; index is derived
    ''' from it once, in the constructor.
    ''' </summary>
    Public ref As Long
    Public betType As Byte
    Public matched As Boolean
    Public newBet As Boolean
    Public tb As betfairTabPage
    ''' <summary>
    ''' Odds value seen by the previous ValueChanged, recorded after any snapping. It is how the
    ''' handler tells that a step came down from a band boundary.
    ''' </summary>
    Private oldValue As Decimal
    ''' <summary>
    ''' True while the user's entry in the matching control differs from the value last pushed in by
    ''' setOdds, setStake or setKeepBetType; the control is drawn red during that time.
    ''' </summary>
    Public editingOdds, editingStake, editingKeepType As Boolean
    ''' <summary>
    ''' Last odds and stake supplied from outside; the change handlers compare the controls against
    ''' these to decide whether an edit is pending.
    ''' </summary>
    Private currentOdds, currentStake As Decimal
    Private currentKeepType As Byte
    ''' <summary>
    ''' Stay True until the first setOdds/setStake call, so values loaded during construction are
    ''' never marked as user edits.
    ''' </summary>
    Private initialOdds As Boolean = True
    Private initialStake As Boolean = True
    ''' <summary>
    ''' Row key passed to BetsManager.placeBets: ref for back rows, ref plus a large fixed offset
    ''' for lay rows, so a back and a lay row built from the same ref get different keys.
    ''' </summary>
    Public index As Long
    Public selectionId As Integer
    Public selecNo As Integer
    Public handicap As Double 'used for asian markets
    Public isDeleted As Boolean
    Public placeMarket As Boolean
    Public asianMarket As Boolean
    Public fieldBet As Boolean
    Public allowTickOffset As Boolean
    Public allowStopLoss As Boolean
    Public allowFillOrKill As Boolean
    Private betsManagerPanel As BetsManager
    ''' <summary>
    ''' Numeric value of the last profit text shown, without its currency prefix; set by setProfit.
    ''' </summary>
    Public profit As Decimal


    ''' <summary>
    ''' Marks the row deleted rather than removing it, then makes the manager recompute. The
    ''' four-way choice below is also used by the odds handlers. Lay rows recalculate max liability
    ''' or, in payout mode, max payout. Back rows recalculate max liability or, in target mode, the
    ''' target. Each call passes 0, and nothing runs unless the matching fixed flag is set.
    ''' </summary>
    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        isDeleted = True
        betsManagerPanel.Focus()
        betsManagerPanel.updateMyBetsManager(0, 0, 0)
        If betType = 1 Then 'LAY
            If betsManagerPanel.fixedLayLiability And Not tb.newBetPayoutMode Then
                betsManagerPanel.calcMaxLiab(0, betType)
            End If
            If betsManagerPanel.fixedLayLiability And tb.newBetPayoutMode Then
                betsManagerPanel.calcMaxPayout(0, betType)
            End If
        Else 'BACK
            If betsManagerPanel.fixedBackLiability And Not tb.newBetTargetMode Then
                betsManagerPanel.calcMaxLiab(0, betType)
            End If
            If betsManagerPanel.fixedBackLiability And tb.newBetTargetMode Then
                betsManagerPanel.calcTarget(0, 0)
            End If
        End If
        updateProfit()
        tb.gridInterface.refreshCells()
    End Sub

    ''' <summary>
    ''' betsManagerPanel and tb are assigned before InitializeComponent because the handlers read
    ''' both. Any handler raised while the designer code sets control properties would otherwise
    ''' find them Nothing. Setting Payout.Checked below, for example, runs Payout_CheckedChanged,
    ''' which calls setLabel4.
    ''' </summary>
    Public Sub New(ByVal bType As Byte, ByVal tabPage As betfairTabPage, ByVal betsManagerPanel_ As BetsManager, ByVal betRef As Long, ByVal plceMarket As Boolean, ByVal keepType As Byte, ByVal asianMarket_ As Boolean, Optional ByVal fieldBet_ As Boolean = False, Optional ByVal allowTickOffset_ As Boolean = True, Optional ByVal allowStopLoss_ As Boolean = True, Optional ByVal allowFillOrKill_ As Boolean = True)
        ' This call is required by the designer.
        betsManagerPanel = betsManagerPanel_
        tb = tabPage
        InitializeComponent()

        asianMarket = asianMarket_
        OddsSelect.asianMarket = asianMarket
        OddsSelect.tb = tabPage

        ' Line markets use the tab's own unit range and interval instead of the odds ladder;
        ' ValueChanged keeps the increment at lineMarketInterval later.
        If tb.lineMarket Then
            OddsSelect.Minimum = tb.lineMarketMinUnit
            OddsSelect.Maximum = tb.lineMarketMaxUnit
            OddsSelect.Increment = tb.lineMarketInterval
        End If

        fieldBet = fieldBet_
        allowTickOffset = allowTickOffset_
        allowStopLoss = allowStopLoss_
        allowFillOrKill = allowFillOrKill_
        Me.Name = "NewBet"
        ' The SP keep options are shown only on markets with a starting-price pool, and the
        ' keep/cancel options only on keep-bet markets.
        If Not tb.bspMarket Then
            SPinPlay.Visible = False
            KeepOffsetSP.Visible = False
        End If

        If Not tb.keepBetMarket Then
            KeepInPlay.Visible = False
            CancelInPlay.Visible = False
            Label5.Visible = False
        End If

        editingOdds = False
        betType = bType
        ref = betRef

        ' Lay rows get an index offset so they never collide with back rows of the same ref; a
        ' betType other than 0 or 1 leaves colour, newBet and index unset.
        Select Case bType
            Case 0 'back
                setBackColor(My.Settings.backOddsColor)
                newBet = True
                index = ref
                Payout.Tag = True
                Liability.Tag = True
            Case 1 'lay
                setBackColor(My.Settings.layOddsColor)
                newBet = True
                index = ref + 100000000000000
                Payout.Tag = True
                Liability.Tag = True
        End Select
        placeMarket = plceMarket

        ' Payout.Checked selects the alternative mode: payout for lay rows, target for back rows,
        ' following the tab's current mode.
        If bType = 1 Then 'for LAY bets
            If tb.newBetPayoutMode Then
                Payout.Checked = True
            End If
        Else
            If tb.newBetTargetMode Then
                Payout.Checked = True
            End If
        End If

        ' Keep type codes: 0 cancel in play, 1 keep in play, 2 take SP in play, 3 keep with
        ' offset, 4 offset with SP. Any other value leaves every option unchecked.
        Select Case keepType
            Case 0
                CancelInPlay.Checked = True
            Case 1
                KeepInPlay.Checked = True
            Case 2
                SPinPlay.Checked = True
            Case 3
                KeepOffsetInPlay.Checked = True
            Case 4
                KeepOffsetSP.Checked = True
        End Select

        ' Tab order is kept to the odds and stake fields; the option buttons are taken out of it.
        CancelInPlay.TabStop = False
        Payout.TabStop = False
        Liability.TabStop = False

        SPinPlay.TabStop = False
        KeepInPlay.TabStop = False
        KeepOffsetInPlay.TabStop = False
        KeepOffsetSP.TabStop = False

        ' Line markets have no profit or book percentage, so those labels are hidden and the units
        ' label shows the market's unit name.
        If tb.lineMarket Then
            ProfitLabel.Visible = False
            Label4.Visible = False
            PercLabel.Visible = False
            totalPercLabel.Visible = False
            Label2.Text = tb.lineMarketUnit
        End If

    End Sub

    ''' <summary>
    ''' Only the reference is stored; s is not used, and index keeps the value derived in the
    ''' constructor.
    ''' </summary>
    Public Sub setbetRef(ByVal s As String, ByVal betRef As Long)
        ref = betRef
    End Sub

    ''' <summary>
    ''' Pushes the odds supplied from outside into the row. When the user is not editing, the
    ''' control is overwritten. When they are, the edit is left in place, and the red mark clears
    ''' only once the incoming odds equal what the user entered.
    ''' </summary>
    Public Sub setOdds(ByVal odds As Decimal)
        currentOdds = odds
        If editingOdds = False Then
            If Not OddsSelect.Value = odds Then
                OddsSelect.Value = odds
            End If
        Else
            If OddsSelect.Value = odds Then
                editingOdds = False
                OddsSelect.ForeColor = Color.Black
            End If
        End If
        ' Odds are stored before the control is updated. The first call runs with initialOdds still
        ' True, so it is not flagged as a user edit.
        initialOdds = False
    End Sub

    ''' <summary>
    ''' Same pattern as setOdds for the stake text. currentStake is stored before the text is
    ''' written, so StakeSelect_TextChanged sees matching values and does not flag an edit.
    ''' </summary>
    Public Sub setStake(ByVal stake As String)
        currentStake = getVal(stake)
        If editingStake = False Then
            If Not StakeSelect.Text = stake Then
                StakeSelect.Text = stake
            End If
        Else
            If StakeSelect.Text = stake Then
                editingStake = False
                StakeSelect.ForeColor = Color.Black
            End If
        End If
        initialStake = False
    End Sub

    ''' <summary>
    ''' Pushes the current keep type in. Without a pending user change, the matching option is
    ''' checked. With one, the red mark clears only when the incoming type equals the option the
    ''' user picked. Checked is written only when it differs, to avoid raising CheckedChanged
    ''' needlessly.
    ''' </summary>
    Public Sub setKeepBetType(ByVal keep As Byte)
        If editingKeepType = False Then
            Select Case keep
                Case 0
                    If Not CancelInPlay.Checked Then CancelInPlay.Checked = True
                Case 1
                    If Not KeepInPlay.Checked Then KeepInPlay.Checked = True
                Case 2
                    If Not SPinPlay.Checked Then SPinPlay.Checked = True
                Case 3
                    If Not KeepOffsetInPlay.Checked Then KeepOffsetInPlay.Checked = True
                Case 4
                    If Not KeepOffsetSP.Checked Then KeepOffsetSP.Checked = True
            End Select
        Else
            Select Case keep
                Case 0
                    If CancelInPlay.Checked Then
                        editingKeepType = False
                        CancelInPlay.ForeColor = Color.Black
                    End If
                Case 1
                    If KeepInPlay.Checked Then
                        editingKeepType = False
                        KeepInPlay.ForeColor = Color.Black
                    End If
                Case 2
                    If SPinPlay.Checked Then
                        editingKeepType = False
                        SPinPlay.ForeColor = Color.Black
                    End If
                Case 3
                    If KeepOffsetInPlay.Checked Then
                        editingKeepType = False
                        KeepOffsetInPlay.ForeColor = Color.Black
                    End If
                Case 4
                    If KeepOffsetSP.Checked Then
                        editingKeepType = False
                        KeepOffsetSP.ForeColor = Color.Black
                    End If
            End Select
        End If
        currentKeepType = keep
    End Sub

    ''' <summary>
    ''' Mid(s, 2) drops the first character, the currency symbol that updateProfit prefixes, before
    ''' the number is parsed into profit.
    ''' </summary>
    Public Sub setProfit(ByVal s As String)
        ProfitLabel.Text = s
        profit = getVal(Mid(s, 2))
    End Sub

    Public Function getTopPanel() As Panel
        Return TopPanel
    End Function

    ''' <summary>
    ''' Height depends on whether the keep options row can appear and whether the top panel is
    ''' shown. The top panel adds 36 pixels in both layouts: 90/54 with keep options, 66/30 without.
    ''' Showing the panel also copies the FixLiability checkbox into the manager's fixed flag for
    ''' this bet side.
    ''' </summary>
    Public Sub setTopPanelVisible(ByVal v As Boolean)
        TopPanel.Visible = v
        If My.Settings.displayKeepBetOptions And (tb.keepBetMarket Or tb.bspMarket) Then
            If v Then
                Me.Height = 90
            Else
                Me.Height = 54
            End If
        Else
            If v Then
                Me.Height = 66
            Else
                Me.Height = 30
            End If
        End If
        If v Then
            If betType = 1 Then
                betsManagerPanel.fixedLayLiability = FixLiability.Checked
            Else
                betsManagerPanel.fixedBackLiability = FixLiability.Checked
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reports the height the row would have with the top panel showing: when it is hidden, the
    ''' panel's height is added back on.
    ''' </summary>
    Public Function getHeight() As Integer
        If TopPanel.Visible Then
            getHeight = Me.Height
        Else
            getHeight = Me.Height + TopPanel.Height
        End If
    End Function


    ''' <summary>
    ''' Height is written only when it changes, so repeated layout passes do not trigger a resize.
    ''' </summary>
    Public Sub setHeight(ByVal h As Integer)
        If Me.Height <> h Then
            Me.Height = h
        End If
    End Sub

    Public Sub setBackColor(ByVal c As Color)
        Me.BackColor = c
    End Sub

    Public Sub setLabel1(ByVal s As String)
        Label1.Text = s
    End Sub

    Public Sub setLabel2(ByVal s As String)
        Label2.Text = s
    End Sub

    Public Sub setLabel3(ByVal s As String)
        Label3.Text = s
    End Sub

    ''' <summary>
    ''' Appends a second line with the fixed amount when one is active. Lay rows show F: with max
    ''' liability, or max payout in payout mode. Back rows show T: with the target when Payout is
    ''' checked, otherwise S: with the max stake. Example: lay, liability mode, maxLiab 50 gives
    ''' "Liability" then "F:" plus the currency symbol and 50.00.
    ''' </summary>
    Public Sub setLabel4(ByVal s As String)
        If betType = 1 Then
            If betsManagerPanel.fixedLayLiability And Not tb.newBetPayoutMode Then
                s &= vbLf & "F:" & currencySymbol & FormatNumber(betsManagerPanel.maxLiab)
            End If
            If betsManagerPanel.fixedLayLiability And tb.newBetPayoutMode Then
                s &= vbLf & "F:" & currencySymbol & FormatNumber(betsManagerPanel.maxPayout)
            End If
        Else
            If betsManagerPanel.fixedBackLiability And Payout.Checked Then
                s &= vbLf & "T:" & currencySymbol & FormatNumber(betsManagerPanel.maxTarget)
            End If
            If betsManagerPanel.fixedBackLiability And Not Payout.Checked Then
                s &= vbLf & "S:" & currencySymbol & FormatNumber(betsManagerPanel.maxStake)
            End If

        End If
        Label4.Text = s
    End Sub

    Public Sub setSelectionName(ByVal s As String)
        SelectionName.Text = s
    End Sub

    Public Function getSelectionName() As String
        Return SelectionName.Text
    End Function

    Public Function getTop() As Integer
        Return Me.Top
    End Function

    ''' <summary>
    ''' Positions the row at t minus the scroll offset ofs, writing only on change; t 120 with ofs
    ''' 20 puts it at 100.
    ''' </summary>
    Public Sub setTop(ByVal t As Integer, ByVal ofs As Integer)
        If Me.Top <> t - ofs Then
            Me.Top = t - ofs
        End If
    End Sub

    ''' <summary>
    ''' Runs when the odds text box is typed into. It triggers the same fixed-amount recalculation
    ''' and profit update as a value change, then marks the odds red if they now differ from the
    ''' last supplied currentOdds.
    ''' </summary>
    Private Sub OddsSelect_textBoxChanged() Handles OddsSelect.textBoxChanged

        If betType = 1 Then 'LAY
            If betsManagerPanel.fixedLayLiability And Not tb.newBetPayoutMode Then
                betsManagerPanel.calcMaxLiab(0, betType)
            End If
            If betsManagerPanel.fixedLayLiability And tb.newBetPayoutMode Then
                betsManagerPanel.calcMaxPayout(0, betType)
            End If
        Else 'BACK
            If betsManagerPanel.fixedBackLiability And Not tb.newBetTargetMode Then
                betsManagerPanel.calcMaxLiab(0, betType)
            End If
            If betsManagerPanel.fixedBackLiability And tb.newBetTargetMode Then
                betsManagerPanel.calcTarget(0, 0)
            End If
        End If
        updateProfit()
        If initialOdds = False Then
            If Not OddsSelect.Value = currentOdds Then
                editingOdds = True
                OddsSelect.ForeColor = Color.Red
            Else
                editingOdds = False
                OddsSelect.ForeColor = Color.Black
            End If
        End If
    End Sub


    ''' <summary>
    ''' Keeps the step size in line with the odds band the value is in. compileExchange 1 uses one
    ''' ladder, and 2 or 3 use another. A value between two bands, such as 1.995 on the first
    ''' ladder, matches no case and keeps the previous increment.
    ''' </summary>
    Private Sub OddsSelect_ValueChanged(sender As Object, e As EventArgs) Handles OddsSelect.ValueChanged
        If Not asianMarket And Not tb.lineMarket Then
            Select Case compileExchange
                Case 1 'OLD VERSION
                    Select Case OddsSelect.Value
                        Case 1 To 1.99D
                            OddsSelect.Increment = 0.01
                        Case 2 To 2.98D
                            OddsSelect.Increment = 0.02
                        Case 3 To 3.95D
                            OddsSelect.Increment = 0.05
                        Case 4 To 5.9D
                            OddsSelect.Increment = 0.1
                        Case 6 To 9.8D
                            OddsSelect.Increment = 0.2
                        Case 10 To 19.5D
                            OddsSelect.Increment = 0.5
                        Case 20 To 29
                            OddsSelect.Increment = 1
                        Case 30 To 48
                            OddsSelect.Increment = 2
                        Case 50 To 95
                            OddsSelect.Increment = 5
                        Case 100 To 1000
                            OddsSelect.Increment = 10
                    End Select
                Case 2, 3 'NEW VERSION
                    Select Case OddsSelect.Value
                        Case 1 To 2.99D
                            OddsSelect.Increment = 0.01
                        Case 3 To 3.95D
                            OddsSelect.Increment = 0.05
                        Case 4 To 9.9D
                            OddsSelect.Increment = 0.1
                        Case 10 To 19.5D
                            OddsSelect.Increment = 0.5
                        Case 20 To 49
                            OddsSelect.Increment = 1
                        Case 50 To 198
                            OddsSelect.Increment = 2
                        Case 200 To 1000
                            OddsSelect.Increment = 5
                    End Select

            End Select

            ' Corrects the step down across a band edge. At 2.00 on ladder 1 the increment is
            ' 0.02, so a down step gives 1.98. That value sits in the 0.01 band, and since
            ' oldValue was 2 it is moved to 1.99, the top of the lower band. On ladder 2/3, a step
            ' down from 3.00 by 0.05 gives 2.95, which becomes 2.99. The same value reached from
            ' any other start is left alone.
            Select Case compileExchange
                Case 1 'vecchia versione
                    Select Case OddsSelect.Value
                        Case 1.98D
                            If oldValue = 2 Then
                                OddsSelect.Value = 1.99
                            End If

                        Case 2.95D
                            If oldValue = 3 Then
                                OddsSelect.Value = 2.98
                            End If

                        Case 3.9D
                            If oldValue = 4 Then
                                OddsSelect.Value = 3.95
                            End If

                        Case 5.8D
                            If oldValue = 6 Then
                                OddsSelect.Value = 5.9
                            End If

                        Case 9.5D
                            If oldValue = 10 Then
                                OddsSelect.Value = 9.8
                            End If

                        Case 19
                            If oldValue = 20 Then
                                OddsSelect.Value = 19.5
                            End If

                        Case 28
                            If oldValue = 30 Then
                                OddsSelect.Value = 29
                            End If

                        Case 45
                            If oldValue = 50 Then
                                OddsSelect.Value = 48
                            End If

                        Case 90
                            If oldValue = 100 Then
                                OddsSelect.Value = 95
                            End If

                    End Select

                Case 2, 3 'nuova versione
                    Select Case OddsSelect.Value
                        Case 2.95D
                            If oldValue = 3 Then
                                OddsSelect.Value = 2.99
                            End If

                        Case 3.9D
                            If oldValue = 4 Then
                                OddsSelect.Value = 3.95
                            End If

                        Case 9.5D
                            If oldValue = 10 Then
                                OddsSelect.Value = 9.9
                            End If

                        Case 19
                            If oldValue = 20 Then
                                OddsSelect.Value = 19.5
                            End If

                        Case 48
                            If oldValue = 50 Then
                                OddsSelect.Value = 49
                            End If

                        Case 195
                            If oldValue = 200 Then
                                OddsSelect.Value = 198
                            End If
                    End Select
            End Select
        End If
        ' Asian and line markets skip the ladder: Asian handicaps step by 0.01 and line markets by
        ' the market interval.
        If asianMarket Then
            OddsSelect.Increment = 0.01
        End If
        If tb.lineMarket Then
            OddsSelect.Increment = tb.lineMarketInterval
        End If
        ' Recorded after any snapping above, so the next step compares against the value actually
        ' shown.
        oldValue = OddsSelect.Value

        If betType = 1 Then 'LAY
            If betsManagerPanel.fixedLayLiability And Not tb.newBetPayoutMode Then
                betsManagerPanel.calcMaxLiab(0, betType)
            End If
            If betsManagerPanel.fixedLayLiability And tb.newBetPayoutMode Then
                betsManagerPanel.calcMaxPayout(0, betType)
            End If
        Else 'BACK
            If betsManagerPanel.fixedBackLiability And Not tb.newBetTargetMode Then
                betsManagerPanel.calcMaxLiab(0, betType)
            End If
            If betsManagerPanel.fixedBackLiability And tb.newBetTargetMode Then
                betsManagerPanel.calcTarget(0, 0)
            End If
        End If
        updateProfit()

        ' After the first setOdds, any difference from currentOdds marks the odds as a user edit;
        ' returning to the supplied value clears the mark.
        If initialOdds = False Then
            If Not OddsSelect.Value = currentOdds Then
                editingOdds = True
                OddsSelect.ForeColor = Color.Red
            Else
                editingOdds = False
                OddsSelect.ForeColor = Color.Black
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter in the stake box submits every pending bet in the manager, not just this row.
    ''' </summary>
    Private Sub StakeSelect_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles StakeSelect.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            betsManagerPanel.submitAll()
        End If
    End Sub

    ''' <summary>
    ''' Same edit marking as the odds: the stake text is parsed and compared with currentStake, so
    ''' "10" and "10.00" count as equal if getVal returns the same number for both.
    ''' </summary>
    Private Sub StakeSelect_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles StakeSelect.TextChanged
        updateProfit()
        If initialStake = False Then
            If Not getVal(StakeSelect.Text) = currentStake Then
                StakeSelect.ForeColor = Color.Red
                editingStake = True
            Else
                StakeSelect.ForeColor = Color.Black
                editingStake = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Back profit and lay liability are both (odds − 1) × stake; lay payout adds the stake back,
    ''' giving odds × stake. Example: odds 3.5, stake 10 gives 25.00, or 35.00 in payout mode.
    ''' PercLabel is the implied chance 1/odds, 28.57% at 3.5, and the manager then totals the book
    ''' percentage for this side.
    ''' </summary>
    Public Sub updateProfit()
        If betType = 0 Then
            setProfit(currencySymbol & Format((OddsSelect.Value - 1) * getVal(StakeSelect.Text), "0.00"))
        Else
            If Not tb.newBetPayoutMode Then
                setProfit(currencySymbol & Format((OddsSelect.Value - 1) * getVal(StakeSelect.Text), "0.00"))
            Else
                setProfit(currencySymbol & Format(((OddsSelect.Value - 1) * getVal(StakeSelect.Text)) + getVal(StakeSelect.Text), "0.00"))
            End If
        End If
        PercLabel.Text = Format((1 / OddsSelect.Value) * 100, "0.00") & "%"
        betsManagerPanel.calcBookPerc(betType)
    End Sub

    ''' <summary>
    ''' For existing bets only, picking an option other than the last supplied keep type marks it
    ''' red as a pending change. Unchecking an option only clears its colour; the option that
    ''' becomes checked raises its own handler, which sets the flag.
    ''' </summary>
    Private Sub CancelInPlay_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CancelInPlay.CheckedChanged

        If Not newBet Then
            If CancelInPlay.Checked Then
                If currentKeepType <> 0 Then
                    editingKeepType = True
                    CancelInPlay.ForeColor = Color.Red
                Else
                    editingKeepType = False
                    CancelInPlay.ForeColor = Color.Black
                End If
            Else
                CancelInPlay.ForeColor = Color.Black
            End If
        End If

        CancelInPlay.TabStop = False
        KeepInPlay.TabStop = False
        SPinPlay.TabStop = False
        KeepOffsetInPlay.TabStop = False
        KeepOffsetSP.TabStop = False
    End Sub

    Private Sub KeepInPlay_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles KeepInPlay.CheckedChanged

        If Not newBet Then
            If KeepInPlay.Checked Then
                If currentKeepType <> 1 Then
                    KeepInPlay.ForeColor = Color.Red
                    editingKeepType = True
                Else
                    KeepInPlay.ForeColor = Color.Black
                    editingKeepType = False
                End If
            Else
                KeepInPlay.ForeColor = Color.Black
            End If
        End If

        CancelInPlay.TabStop = False
        KeepInPlay.TabStop = False
        SPinPlay.TabStop = False
        KeepOffsetInPlay.TabStop = False
        KeepOffsetSP.TabStop = False
    End Sub

    Private Sub SPinPlay_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SPinPlay.CheckedChanged

        If Not newBet Then
            If SPinPlay.Checked Then
                If currentKeepType <> 2 Then
                    editingKeepType = True
                    SPinPlay.ForeColor = Color.Red
                Else
                    SPinPlay.ForeColor = Color.Black
                    editingKeepType = False
                End If
            Else
                SPinPlay.ForeColor = Color.Black
            End If
        End If
        CancelInPlay.TabStop = False
        KeepInPlay.TabStop = False
        SPinPlay.TabStop = False
        KeepOffsetInPlay.TabStop = False
        KeepOffsetSP.TabStop = False
    End Sub

    ''' <summary>
    ''' Only lay rows relabel Label4; a toggle fires this and Liability_CheckedChanged, and both
    ''' write the same text.
    ''' </summary>
    Private Sub Payout_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Payout.CheckedChanged

        If betType = 1 Then
            If Payout.Checked Then
                setLabel4("Payout")
            Else
                setLabel4("Liability")
            End If
        End If

    End Sub

    Private Sub Liability_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Liability.CheckedChanged
        If betType = 1 Then
            If Liability.Checked Then
                setLabel4("Liability")
            Else
                setLabel4("Payout")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Acts only when the click lands 10 or more pixels past Payout.Left, the same zone where the
    ''' mouse handlers show a hand cursor. Lay rows ask for a max payout. Back rows open the target
    ''' dialog, using mode 1 for a per-selection target and 2 otherwise. A zero entry does nothing,
    ''' and a click whose EventArgs is not a MouseEventArgs ends in the empty Catch.
    ''' </summary>
    Private Sub Payout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Payout.Click
        Try
            If (CType(e, MouseEventArgs).X - Payout.Left) >= 10 Then
                If betType = 1 Then
                    Dim r As Decimal = getMaxPayoutFromUser()
                    If r <> 0 Then betsManagerPanel.calcMaxPayout(r, betType)
                Else
                    Dim perSelec As Boolean
                    Dim t As Decimal = getTargetFromUser(perSelec)
                    If t <> 0 Then
                        If perSelec Then
                            betsManagerPanel.calcTarget(t, 1)
                        Else
                            betsManagerPanel.calcTarget(t, 2)
                        End If

                    End If
                End If

            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Function getMaxPayoutFromUser() As Decimal
        Try
            Return getVal(InputBox("Please enter maximum payout"))
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Private Function getTotalStakeFromUser() As Decimal
        Try

            Return getVal(InputBox("Please enter total stake for all selections"))
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' perSelec is written only when the dialog returns OK; a cancelled dialog returns 0, which
    ''' callers treat as no value.
    ''' </summary>
    Private Function getTargetFromUser(ByRef perSelec As Boolean) As Decimal
        Try
            Dim targetForm As ProfitTargetForm = New ProfitTargetForm()
            Dim t As Decimal
            If targetForm.ShowDialog = DialogResult.OK Then

                perSelec = targetForm.PerSelection.Checked

                t = getVal(targetForm.Target.Text)
            End If
            Return t
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Private Sub Payout_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles Payout.MouseEnter
        If (Control.MousePosition.X - Payout.Left) >= 10 Then
            Me.Cursor = Cursors.Hand
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub Payout_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles Payout.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Payout_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Payout.MouseMove
        If (e.X - Payout.Left) >= 10 Then
            Me.Cursor = Cursors.Hand
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Same click zone rule as Payout_Click; the entered amount goes to calcMaxLiab as a liability
    ''' for lay rows and as a total stake for back rows.
    ''' </summary>
    Private Sub Liability_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Liability.Click
        Try
            If (CType(e, MouseEventArgs).X - Liability.Left) >= 10 Then
                Dim r As Decimal = getMaxLiabFromUser()
                If r <> 0 Then betsManagerPanel.calcMaxLiab(r, betType)
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The prompt differs by side: lay rows ask for maximum liability, back rows for total stake,
    ''' and both feed calcMaxLiab.
    ''' </summary>
    Private Function getMaxLiabFromUser() As Decimal
        Try
            If betType = 1 Then
                Return getVal(InputBox("Please enter maximum liability"))
            Else
                Return getVal(InputBox("Please enter total stake"))
            End If
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Private Sub Liability_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles Liability.MouseEnter
        If (Control.MousePosition.X - Liability.Left) >= 10 Then
            Me.Cursor = Cursors.Hand
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub Liability_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles Liability.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Liability_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Liability.MouseMove
        If (e.X - Liability.Left) >= 10 Then
            Me.Cursor = Cursors.Hand
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' When the setting allows it, clicking the selection name places bets for this row's index.
    ''' </summary>
    Private Sub SelectionName_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles SelectionName.MouseDown
        If My.Settings.myBetsSelectionNameClickPlacesBet Then betsManagerPanel.placeBets(index)
    End Sub

    ''' <summary>
    ''' A prompt for the amount appears only when the manager holds no amount yet for the mode
    ''' selected on this row, and it comes before the fixed flag is written, whichever way the box
    ''' was toggled. The flag then decides whether any recalculation runs. For lay rows the
    ''' calculation follows the tab's payout mode rather than the radio that chose the prompt.
    ''' </summary>
    Private Sub FixLiability_CheckedChanged(sender As Object, e As EventArgs) Handles FixLiability.CheckedChanged
        Try
            Dim max As Decimal
            Dim perSelec As Boolean
            max = 0
            If betType = 1 Then
                If betsManagerPanel.maxLiab = 0 And Liability.Checked Then max = getMaxLiabFromUser()
                If betsManagerPanel.maxPayout = 0 And Payout.Checked Then max = getMaxPayoutFromUser()

                betsManagerPanel.fixedLayLiability = FixLiability.Checked

                If betsManagerPanel.fixedLayLiability And Not tb.newBetPayoutMode Then
                    betsManagerPanel.calcMaxLiab(max, betType)
                End If
                If betsManagerPanel.fixedLayLiability And tb.newBetPayoutMode Then
                    betsManagerPanel.calcMaxPayout(max, betType)
                End If
            Else
                If betsManagerPanel.maxTarget = 0 And Payout.Checked Then max = getTargetFromUser(perSelec)
                If betsManagerPanel.maxStake = 0 And Liability.Checked Then max = getTotalStakeFromUser()

                betsManagerPanel.fixedBackLiability = FixLiability.Checked

                If betsManagerPanel.fixedBackLiability And Not tb.newBetTargetMode Then
                    betsManagerPanel.calcMaxLiab(max, betType)
                End If
                ' Target mode 1 spreads a per-selection target and mode 2 a total target; with no
                ' entered value mode 0 is passed, the same plain recalculation used after odds
                ' changes.
                If betsManagerPanel.fixedBackLiability And tb.newBetTargetMode Then
                    If max <> 0 Then
                        If perSelec Then
                            betsManagerPanel.calcTarget(max, 1)
                        Else
                            betsManagerPanel.calcTarget(max, 2)
                        End If
                    Else
                        betsManagerPanel.calcTarget(max, 0)
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same pending-change marking as CancelInPlay_CheckedChanged, for keep type 3.
    ''' </summary>
    Private Sub KeepOffsetInPlay_CheckedChanged(sender As Object, e As EventArgs) Handles KeepOffsetInPlay.CheckedChanged
        If Not newBet Then
            If KeepOffsetInPlay.Checked Then
                If currentKeepType <> 3 Then
                    editingKeepType = True
                    KeepOffsetInPlay.ForeColor = Color.Red
                Else
                    editingKeepType = False
                    KeepOffsetInPlay.ForeColor = Color.Black
                End If
            Else
                KeepOffsetInPlay.ForeColor = Color.Black
            End If
        End If

        CancelInPlay.TabStop = False
        KeepInPlay.TabStop = False
        SPinPlay.TabStop = False
        KeepOffsetInPlay.TabStop = False
        KeepOffsetSP.TabStop = False
    End Sub

    ''' <summary>
    ''' Same pending-change marking as CancelInPlay_CheckedChanged, for keep type 4.
    ''' </summary>
    Private Sub KeepOffsetSP_CheckedChanged(sender As Object, e As EventArgs) Handles KeepOffsetSP.CheckedChanged
        If Not newBet Then
            If KeepOffsetSP.Checked Then
                If currentKeepType <> 4 Then
                    editingKeepType = True
                    KeepOffsetSP.ForeColor = Color.Red
                Else
                    editingKeepType = False
                    KeepOffsetSP.ForeColor = Color.Black
                End If
            Else
                KeepOffsetSP.ForeColor = Color.Black
            End If
        End If

        CancelInPlay.TabStop = False
        KeepInPlay.TabStop = False
        SPinPlay.TabStop = False
        KeepOffsetInPlay.TabStop = False
        KeepOffsetSP.TabStop = False
    End Sub

    ''' <summary>
    ''' Enter in the odds box submits every pending bet, matching the stake box's KeyPress handler.
    ''' </summary>
    Private Sub OddsSelect_KeyUp(sender As Object, e As KeyEventArgs) Handles OddsSelect.KeyUp

        If e.KeyCode = Keys.Enter Then

            betsManagerPanel.submitAll()
        End If
    End Sub

    ''' <summary>
    ''' Selects the whole odds text on focus so typing replaces the value instead of appending to
    ''' it.
    ''' </summary>
    Private Sub OddsSelect_GotFocus(sender As Object, e As EventArgs) Handles OddsSelect.GotFocus
        OddsSelect.Select(0, OddsSelect.textValue.Length)
    End Sub


End Class
