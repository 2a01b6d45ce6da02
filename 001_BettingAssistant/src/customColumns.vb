''' <summary>
''' Edits per-column betting settings that are kept in My.Settings as parallel string collections,
''' where column number N always lives at index N-1 of every collection. updateDisplay copies one
''' column's entries into the controls, or fills defaults when the collections are too short, and
''' saveValues writes the controls back after checkArraySize grows every collection in step.
''' Switching ColumnNr validates the shown column, saves it under the previous number and then
''' reloads. The OK button saves, validates and requests a close, and FormClosing cancels that close
''' unless allowClose is still True. displayUpdating mutes the Odds1 handlers while controls are
''' filled in code, colNrChanging stops ColumnNr from re-entering its own handler, and
''' ApplicationLevelKeyboardEvents.ignore is set on Load and cleared on Closed.
''' </summary>
Public Class CustomColumns

    ''' <summary>
    ''' allowClose is the only gate FormClosing checks. prevCol holds the column number whose values
    ''' the controls currently show; it is 0 until the first ColumnNr change.
    ''' </summary>
    Private allowClose As Boolean, prevCol As Integer
    ''' <summary>
    ''' colNrChanging is True while ColumnNr_ValueChanged runs, so a Value reset made inside it is
    ''' ignored. prevOddsIndex is the last Odds1 index accepted, which Odds1_SelectedIndexChanged
    ''' restores on rejection.
    ''' </summary>
    Private colNrChanging As Boolean, prevOddsIndex As Integer
    ''' <summary>
    ''' True while updateDisplay assigns controls, so Odds1_TextChanged and
    ''' Odds1_SelectedIndexChanged do no work during that time.
    ''' </summary>
    Private displayUpdating As Boolean

    Private Const CP_NOCLOSE_BUTTON As Integer = &H200

    ''' <summary>
    ''' Read when the window handle is created; it ORs the no-close class style into the existing
    ''' style so the window's close box is disabled.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim myCp As CreateParams = MyBase.CreateParams
            myCp.ClassStyle = myCp.ClassStyle Or CP_NOCLOSE_BUTTON
            Return myCp
        End Get
    End Property

    ''' <summary>
    ''' Button2's Click sets DialogResult OK after its check, so clicking it always starts a close. This
    ''' handler cancels that close when validateSettings has set allowClose back to False.
    ''' </summary>
    Private Sub CustomColumns_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' only allow to close with OK button.
        If allowClose = False Then
            ' Cancelling here also stops any other close attempt made while allowClose is False,
            ' not only the one started by Button2.
            e.Cancel = True
        End If
    End Sub


    Private Sub CustomColumns_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ApplicationLevelKeyboardEvents.ignore = True
            UseAllLiability.Visible = enableFillLiability
            ' A Decimal assigned Nothing is 0, so the three offset-type combos get "0.00" at index
            ' 0, which stands for "not set"; Odds1 gets "Current odds" there instead.
            Dim odds As Decimal = Nothing
            Icon = Main.appIcon
            OffsetOdds1.Items.Add(Format(odds, "0.00"))
            StopLossOdds1.Items.Add(Format(odds, "0.00"))
            LayFieldOdds.Items.Add(Format(odds, "0.00"))
            Odds1.Items.Add("Current odds")
            ' The first pass turns 0 into 1.01 and the later passes step through getNextOdds, so
            ' index 1 onward holds the same ladder in all four combos. The loop stops only when a
            ' step lands exactly on 1000.
            Do
                If odds = 0 Then
                    odds = 1.01D
                Else
                    odds = getNextOdds(odds, False, False)
                End If
                Odds1.Items.Add(Format(odds, "0.00"))
                OffsetOdds1.Items.Add(Format(odds, "0.00"))
                StopLossOdds1.Items.Add(Format(odds, "0.00"))
                LayFieldOdds.Items.Add(Format(odds, "0.00"))
            Loop Until odds = 1000
            ' Runs after the lists are filled, so assigning Text can match an existing item.
            updateDisplay()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub updateDisplay()
        Try
            ' colNr stays a string and is turned back into a number with Val on each index.
            Dim colNr As String = ColumnNr.Value.ToString
            displayUpdating = True
            ' Only the odds collection is measured; the others are assumed to be the same length
            ' because checkArraySize grows them together. For example, with Count 3 and column 3,
            ' index 2 is read, while column 4 takes the defaults branch.
            If My.Settings.customColOddsArray.Count >= Val(colNr) Then
                ' saveValues stores "Current odds" as "0", so a zero here maps back to that item.
                If getVal(My.Settings.customColOddsArray(Val(colNr) - 1)) <> 0 Then
                    Odds1.Text = Format(getVal(My.Settings.customColOddsArray(Val(colNr) - 1)), "0.00")
                Else
                    Odds1.Text = "Current odds"
                End If
                OffsetOdds1.Text = Format(getVal(My.Settings.customColOffsetOddsArray(Val(colNr) - 1)), "0.00")
                LayFieldOdds.Text = Format(getVal(My.Settings.customColLayFieldOddsArray(Val(colNr) - 1)), "0.00")
                Stake1.Text = My.Settings.customColStakeArray(Val(colNr) - 1)
                ' The colour is stored as the ARGB integer text written by saveValues.
                Color1.BackColor = Drawing.Color.FromArgb(Val(My.Settings.customColColorArray.Item(Val(colNr - 1))))
                Enabled1.Checked = IIf(My.Settings.customColEnabledArray(Val(colNr) - 1) = "1", True, False)
                ' Any stored code other than B, L or G leaves the bet-type radios as they were.
                Select Case My.Settings.customColBetTypeArray(Val(colNr) - 1)
                    Case "B"
                        Back1.Checked = True
                    Case "L"
                        Lay1.Checked = True
                    Case "G"
                        LevelProfitRB.Checked = True
                End Select
                FillKillEnable1.Checked = IIf(My.Settings.customColFillKillActiveArray(Val(colNr) - 1) = "1", True, False)
                FillKill1.Value = getVal(My.Settings.customColFillKillArray(Val(colNr) - 1))
                TickOffset1.Value = Val(My.Settings.customColTickOffsetArray(Val(colNr) - 1))
                StopLossOffset1.Value = Val(My.Settings.customColStopLossArray(Val(colNr) - 1))
                StopLossOdds1.Text = Format(getVal(My.Settings.customColStopLossOddsArray(Val(colNr) - 1)), "0.00")
                Sliding1.Checked = IIf(My.Settings.customColStopLossSlidingArray(Val(colNr) - 1) = "1", True, False)
                AutoLevel1.Checked = IIf(My.Settings.customColAutoLevelArray(Val(colNr) - 1) = "1", True, False)
                SLAutoLevel1.Checked = IIf(My.Settings.SLcustomColAutoLevelArray(Val(colNr) - 1) = "1", True, False)
                TickOffsetPerc1.Checked = IIf(My.Settings.customColTOPercArray(Val(colNr) - 1) = "1", True, False)
                StopLossPerc1.Checked = IIf(My.Settings.customColSLPercArray(Val(colNr) - 1) = "1", True, False)
                Verify1.Checked = IIf(My.Settings.customColVerifyArray(Val(colNr) - 1) = "1", True, False)
                ColumnHeader1.Text = My.Settings.customColHeaderArray(Val(colNr) - 1)
                ' The offset mode is not stored on its own; a nonzero offset odds selects odds
                ' mode. Checking the radio fires the handler that swaps which control is visible.
                If getVal(My.Settings.customColOffsetOddsArray(Val(colNr) - 1)) <> 0 Then
                    OddsRadio1.Checked = True
                Else
                    TickOffsetRadio1.Checked = True
                End If
                If getVal(My.Settings.customColStopLossOddsArray(Val(colNr) - 1)) <> 0 Then
                    StopLossOddsRadio1.Checked = True
                Else
                    StopLossRadio1.Checked = True
                End If
                LayLiability.Checked = IIf(My.Settings.customColLayLiabArray(Val(colNr) - 1) = "1", True, False)
                If enableFillLiability Then
                    UseAllLiability.Checked = IIf(My.Settings.customColFillLiabArray(Val(colNr) - 1) = "1", True, False)
                Else
                    UseAllLiability.Checked = False
                End If
                OffsetOpposing.Checked = IIf(My.Settings.customColumnOffsetOpposingArray(Val(colNr) - 1) = "1", True, False)
                OffsetOddsByTicks.Value = getVal(My.Settings.customColumnOddsOffsetArray(Val(colNr) - 1))
                MasterColumnNr.Value = Val(My.Settings.customColMasterCol.Item(colNr - 1))
            Else
                ' Defaults for a column with no saved entry yet; nothing is written until
                ' saveValues runs.
                Odds1.Text = "1.01"
                OffsetOdds1.Text = "0.00"
                LayFieldOdds.Text = "0.00"
                Stake1.Text = "2"
                Color1.BackColor = Drawing.Color.Red
                Enabled1.Checked = False
                Back1.Checked = True
                FillKillEnable1.Checked = False
                FillKill1.Value = 0
                TickOffset1.Value = 0
                StopLossOffset1.Value = 0
                StopLossOdds1.Text = "0.00"
                Sliding1.Checked = False
                AutoLevel1.Checked = False
                SLAutoLevel1.Checked = False
                TickOffsetPerc1.Checked = False
                StopLossPerc1.Checked = False
                Verify1.Checked = True
                ColumnHeader1.Text = ""
                TickOffsetRadio1.Checked = True
                StopLossRadio1.Checked = True
                LayLiability.Checked = False
                UseAllLiability.Checked = False
                OffsetOpposing.Checked = False
                OffsetOddsByTicks.Value = 0
                MasterColumnNr.Value = 0
            End If
            ' A stored stake of "0" is shown as an empty box.
            If Stake1.Text = "0" Then
                Stake1.Text = ""
            End If
            checkLayLiabilityVisible()
            checkOffsetOddsVisible()
            ' This only hides the lay-field controls; nothing in this class makes them visible
            ' again.
            If enableCustomColLayField = False Then
                LayFieldLabel.Visible = False
                LayFieldOdds.Visible = False
            End If
            ' The two checks run in order, so when Odds1 sits on index 0 ("Current odds") the
            ' radio ends up disabled even if it is checked.
            If LevelProfitRB.Checked = True Then
                LevelProfitRB.Enabled = True
            End If
            If Odds1.SelectedIndex = 0 Then
                LevelProfitRB.Enabled = False
            End If
            ' Sets the baseline Odds1_SelectedIndexChanged reverts to, because that handler
            ' skipped the programmatic change above.
            prevOddsIndex = Odds1.SelectedIndex
        Catch ex As Exception
        End Try
        ' Placed outside the Try, so the flag is cleared even when a missing entry throws part-way
        ' through.
        displayUpdating = False
    End Sub

    ''' <summary>
    ''' Appends "" to every collection in each pass until the odds collection reaches colNr entries.
    ''' For example, with Count 2 and column 5 there are three passes, creating indexes 2 to 4 so
    ''' the writes in saveValues stay in range.
    ''' </summary>
    Private Sub checkArraySize(ByVal colNr As Integer)
        Do While My.Settings.customColOddsArray.Count < Val(colNr)
            My.Settings.customColOddsArray.Add("")
            My.Settings.customColOffsetOddsArray.Add("")
            My.Settings.customColLayFieldOddsArray.Add("")
            My.Settings.customColStakeArray.Add("")
            My.Settings.customColColorArray.Add("")
            My.Settings.customColEnabledArray.Add("")
            My.Settings.customColBetTypeArray.Add("")
            My.Settings.customColFillKillActiveArray.Add("")
            My.Settings.customColFillKillArray.Add("")
            My.Settings.customColTickOffsetArray.Add("")
            My.Settings.customColStopLossArray.Add("")
            My.Settings.customColStopLossOddsArray.Add("")
            My.Settings.customColStopLossSlidingArray.Add("")
            My.Settings.customColAutoLevelArray.Add("")
            My.Settings.SLcustomColAutoLevelArray.Add("")
            My.Settings.customColTOPercArray.Add("")
            My.Settings.customColSLPercArray.Add("")
            My.Settings.customColVerifyArray.Add("")
            My.Settings.customColHeaderArray.Add("")
            My.Settings.customColLayLiabArray.Add("")
            My.Settings.customColFillLiabArray.Add("")
            My.Settings.customColumnOffsetOpposingArray.Add("")
            My.Settings.customColumnOddsOffsetArray.Add("")
            My.Settings.customColMasterCol.Add("")
        Loop
    End Sub

    Private Sub saveValues(ByVal colNr As String)
        Try
            ' Must run before any indexed write, or a new column number would index past the end
            ' of the collections.
            checkArraySize(colNr)
            ' "Current odds" is stored as "0", which updateDisplay turns back into that item.
            If Odds1.Text <> "Current odds" Then
                My.Settings.customColOddsArray(Val(colNr) - 1) = Odds1.Text
            Else
                My.Settings.customColOddsArray(Val(colNr) - 1) = "0"
            End If
            My.Settings.customColOffsetOddsArray(Val(colNr) - 1) = OffsetOdds1.Text
            My.Settings.customColLayFieldOddsArray(Val(colNr) - 1) = LayFieldOdds.Text
            My.Settings.customColStakeArray(Val(colNr) - 1) = Stake1.Text
            My.Settings.customColColorArray.Item(Val(colNr) - 1) = Color1.BackColor.ToArgb.ToString
            If Enabled1.Checked Then
                My.Settings.customColEnabledArray(Val(colNr) - 1) = "1"
            Else
                My.Settings.customColEnabledArray(Val(colNr) - 1) = "0"
            End If
            ' The bet-type checks run in sequence, so the last checked one wins. Level profit
            ' ("G") also blanks the stake, since that column has no stake of its own.
            If Back1.Checked Then
                My.Settings.customColBetTypeArray(Val(colNr) - 1) = "B"
            End If
            If Lay1.Checked Then
                My.Settings.customColBetTypeArray(Val(colNr) - 1) = "L"
            End If
            If LevelProfitRB.Checked = True Then
                My.Settings.customColBetTypeArray(Val(colNr) - 1) = "G"
                My.Settings.customColStakeArray(Val(colNr) - 1) = ""
            End If

            If FillKillEnable1.Checked Then
                My.Settings.customColFillKillActiveArray(Val(colNr) - 1) = "1"
            Else
                My.Settings.customColFillKillActiveArray(Val(colNr) - 1) = "0"
            End If
            My.Settings.customColFillKillArray(Val(colNr) - 1) = FillKill1.Value.ToString
            My.Settings.customColTickOffsetArray(Val(colNr) - 1) = TickOffset1.Value.ToString
            My.Settings.customColStopLossArray(Val(colNr) - 1) = StopLossOffset1.Value.ToString
            My.Settings.customColStopLossOddsArray(Val(colNr) - 1) = StopLossOdds1.Text
            If Sliding1.Checked Then
                My.Settings.customColStopLossSlidingArray(Val(colNr) - 1) = "1"
            Else
                My.Settings.customColStopLossSlidingArray(Val(colNr) - 1) = "0"
            End If
            If AutoLevel1.Checked Then
                My.Settings.customColAutoLevelArray(Val(colNr) - 1) = "1"
            Else
                My.Settings.customColAutoLevelArray(Val(colNr) - 1) = "0"
            End If
            If SLAutoLevel1.Checked Then
                My.Settings.SLcustomColAutoLevelArray(Val(colNr) - 1) = "1"
            Else
                My.Settings.SLcustomColAutoLevelArray(Val(colNr) - 1) = "0"
            End If
            If TickOffsetPerc1.Checked Then
                My.Settings.customColTOPercArray(Val(colNr) - 1) = "1"
            Else
                My.Settings.customColTOPercArray(Val(colNr) - 1) = "0"
            End If
            If StopLossPerc1.Checked Then
                My.Settings.customColSLPercArray(Val(colNr) - 1) = "1"
            Else
                My.Settings.customColSLPercArray(Val(colNr) - 1) = "0"
            End If
            If Verify1.Checked Then
                My.Settings.customColVerifyArray(Val(colNr) - 1) = "1"
            Else
                My.Settings.customColVerifyArray(Val(colNr) - 1) = "0"
            End If
            My.Settings.customColHeaderArray(Val(colNr) - 1) = ColumnHeader1.Text
            If LayLiability.Checked Then
                My.Settings.customColLayLiabArray(Val(colNr) - 1) = "1"
            Else
                My.Settings.customColLayLiabArray(Val(colNr) - 1) = "0"
            End If
            ' With fill liability turned off the value is forced to "0", whatever the hidden
            ' checkbox holds.
            If enableFillLiability Then
                If UseAllLiability.Checked Then
                    My.Settings.customColFillLiabArray(Val(colNr) - 1) = "1"
                Else
                    My.Settings.customColFillLiabArray(Val(colNr) - 1) = "0"
                End If
            Else
                My.Settings.customColFillLiabArray(Val(colNr) - 1) = "0"
            End If
            If OffsetOpposing.Checked Then
                My.Settings.customColumnOffsetOpposingArray(Val(colNr) - 1) = "1"
            Else
                My.Settings.customColumnOffsetOpposingArray(Val(colNr) - 1) = "0"
            End If
            My.Settings.customColumnOddsOffsetArray(Val(colNr) - 1) = OffsetOddsByTicks.Value.ToString
            ' colNr - 1 relies on implicit conversion of the string. If an earlier write throws,
            ' the fields already written keep their new values.
            My.Settings.customColMasterCol(colNr - 1) = MasterColumnNr.Value
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The swatch's BackColor is the value saveValues persists, so the picked colour only takes
    ''' effect through it.
    ''' </summary>
    Private Sub Color1_Click(sender As System.Object, e As System.EventArgs) Handles Color1.Click
        If ColorDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Color1.BackColor = ColorDialog1.Color
        End If
    End Sub

    ''' <summary>
    ''' Shows one of the two offset inputs and clears the other: odds mode zeroes the ticks, and
    ''' tick mode selects index 0 ("0.00"). Because the other input is cleared, the radio that
    ''' updateDisplay derives from nonzero odds matches what was saved. The Items.Count test skips
    ''' the work until Load has filled the combo.
    ''' </summary>
    Private Sub offsetOddsSet(ByVal OddsRadio As RadioButton, ByVal TickOffset As NumericUpDown, ByVal OffsetOdds As ComboBox)
        Try
            If OffsetOdds.Items.Count Then
                If OddsRadio.Checked Then
                    TickOffset.Visible = False
                    OffsetOdds.Visible = True
                    TickOffset.Value = 0
                Else
                    TickOffset.Visible = True
                    OffsetOdds.Visible = False
                    OffsetOdds.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same switching and clearing as offsetOddsSet, applied to the stop-loss tick offset and the
    ''' stop-loss odds.
    ''' </summary>
    Private Sub stopLossOddsSet(ByVal OddsRadio As RadioButton, ByVal TickOffset As NumericUpDown, ByVal OffsetOdds As ComboBox)
        Try
            If OffsetOdds.Items.Count Then
                If OddsRadio.Checked Then
                    TickOffset.Visible = False
                    OffsetOdds.Visible = True
                    TickOffset.Value = 0
                Else
                    TickOffset.Visible = True
                    OffsetOdds.Visible = False
                    OffsetOdds.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' CheckedChanged fires on both checking and unchecking, so choosing TickOffsetRadio1 also
    ''' reaches offsetOddsSet through this handler.
    ''' </summary>
    Private Sub OddsRadio1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles OddsRadio1.CheckedChanged
        offsetOddsSet(OddsRadio1, TickOffset1, OffsetOdds1)
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ' Set first so that validateSettings can only turn it off. Values are saved before
        ' validation runs, and the DialogResult assignment then starts a close that FormClosing
        ' cancels if validation failed.
        allowClose = True
        saveValues(ColumnNr.Value.ToString)
        validateSettings(Back1.Checked, Odds1, OffsetOdds1, StopLossOdds1)
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Zero odds mean "not set" and are skipped. For a back bet at 3.00, an offset at 3.50 or a
    ''' stop loss at 2.50 is rejected; the lay rules are the reverse. A level-profit column has
    ''' Back1 unchecked, so it follows the lay rules. Each failed check shows its own message box.
    ''' </summary>
    Private Sub validateSettings(ByVal isBackBet As Boolean, ByVal Odds As ComboBox, ByVal OffsetOdds As ComboBox, ByVal stopLossOdds As ComboBox)
        If Odds1.Text <> "Current odds" Then   ' no need for checking if current odds used.
            If isBackBet Then
                If getVal(OffsetOdds.Text) >= getVal(Odds.Text) And getVal(OffsetOdds.Text) <> 0 Then
                    allowClose = False
                    MsgBox("Odds of lay offset bet @ " & OffsetOdds.Text & " cannot be equal or greater than the back odds @ " & Odds.Text)
                End If
                If getVal(stopLossOdds.Text) <= getVal(Odds.Text) And getVal(stopLossOdds.Text) <> 0 Then
                    allowClose = False
                    MsgBox("Odds of lay stop loss @ " & stopLossOdds.Text & " cannot be equal or less than the back odds @ " & Odds.Text)
                    Exit Sub
                End If
            Else
                If getVal(OffsetOdds.Text) <= getVal(Odds.Text) And getVal(OffsetOdds.Text) <> 0 Then
                    allowClose = False
                    MsgBox("Odds of back offset bet @ " & OffsetOdds.Text & " cannot be equal or less than the lay odds @ " & Odds.Text)
                End If
                If getVal(stopLossOdds.Text) >= getVal(Odds.Text) And getVal(stopLossOdds.Text) <> 0 Then
                    allowClose = False
                    MsgBox("Odds of back stop loss @ " & stopLossOdds.Text & " cannot be equal or greater than the back odds @ " & Odds.Text)
                End If
            End If
        End If
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs)
        allowClose = True
    End Sub

    Private Sub ColumnNr_ValueChanged(sender As System.Object, e As System.EventArgs) Handles ColumnNr.ValueChanged
        ' columnnr changing is flag to stop infinite loop of the value changed reset from within the value changed sub as can only record one valuechanged event and may not be first valuechanged ? 
        If colNrChanging = False Then
            ' The revert below sets ColumnNr.Value, which raises this event again; the flag makes
            ' that nested call do nothing.
            colNrChanging = True
            Try
                If prevCol <> 0 Then
                    ' Reset so that after validateSettings a False result can only mean the shown
                    ' column failed.
                    allowClose = True
                    validateSettings(Back1.Checked, Odds1, OffsetOdds1, StopLossOdds1)
                    If allowClose Then
                        ' Saved under prevCol because the controls still hold that column's
                        ' values, and only then is the new column loaded.
                        saveValues(prevCol.ToString)
                        updateDisplay()
                    Else
                        ' Jumps back to the invalid column. For example, on column 2 with a bad
                        ' offset, stepping to 3 returns to 2, and prevCol stays 2 after the next
                        ' line.
                        ColumnNr.Value = prevCol
                    End If
                End If
                prevCol = ColumnNr.Value
            Catch ex As Exception
            End Try
            colNrChanging = False
        End If
    End Sub

    Private Sub StopLossOddsRadio1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles StopLossOddsRadio1.CheckedChanged
        stopLossOddsSet(StopLossOddsRadio1, StopLossOffset1, StopLossOdds1)
    End Sub

    Private Sub Back1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Back1.CheckedChanged
        checkLayLiabilityVisible()
    End Sub

    ''' <summary>
    ''' The lay liability options apply only to a non-back column priced at "Current odds". In every
    ''' other case they are unchecked as well as hidden, so saveValues stores "0" for both.
    ''' </summary>
    Private Sub checkLayLiabilityVisible()
        If Back1.Checked Then
            LayLiability.Visible = False
            LayLiability.Checked = False
            UseAllLiability.Checked = False
            UseAllLiability.Visible = False
        Else
            If Odds1.Text = "Current odds" Then
                LayLiability.Visible = True
                ' UseAllLiability is shown only when fill liability is enabled and LayLiability is
                ' already ticked.
                If LayLiability.Checked And enableFillLiability Then
                    UseAllLiability.Visible = True
                End If
            Else
                LayLiability.Visible = False
                LayLiability.Checked = False
                UseAllLiability.Checked = False
                UseAllLiability.Visible = False
            End If
        End If
    End Sub


    ''' <summary>
    ''' The opposing-offset controls and Label7 apply only to a column that uses "Current odds".
    ''' </summary>
    Private Sub checkOffsetOddsVisible()
        If Odds1.Text = "Current odds" Then
            OffsetOpposing.Visible = True
            OffsetOddsByTicks.Visible = True
            Label7.Visible = True
        Else
            OffsetOpposing.Visible = False
            OffsetOddsByTicks.Visible = False
            Label7.Visible = False
        End If
    End Sub

    Private Sub Odds1_TextChanged(sender As System.Object, e As System.EventArgs) Handles Odds1.TextChanged
        ' Skipped during updateDisplay, which calls the same checks itself and sets
        ' LevelProfitRB's enabled state from SelectedIndex.
        If displayUpdating = False Then
            checkLayLiabilityVisible()
            checkOffsetOddsVisible()
            If Odds1.Text = "Current odds" Then
                LevelProfitRB.Enabled = False
            Else
                LevelProfitRB.Enabled = True
            End If
        End If
    End Sub

    Private Sub LayLiability_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles LayLiability.CheckedChanged
        If LayLiability.Visible And LayLiability.Checked And enableFillLiability Then
            UseAllLiability.Visible = True
        End If
    End Sub

    Private Sub Odds1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles Odds1.SelectedIndexChanged
        If displayUpdating = False Then
            ' A level-profit column needs fixed odds, so choosing index 0 is undone. The reset
            ' raises this event again, but with a nonzero index it only records prevOddsIndex.
            If LevelProfitRB.Checked = True And Odds1.SelectedIndex = 0 Then
                MsgBox("Level profit column must have fixed odds.")
                Odds1.SelectedIndex = prevOddsIndex
            Else
                prevOddsIndex = Odds1.SelectedIndex
            End If
        End If
    End Sub

    Private Sub CustomColumns_Closed(sender As Object, e As System.EventArgs) Handles Me.Closed
        ' Undoes the flag set in CustomColumns_Load, which stays set for the whole time the dialog
        ' is open.
        ApplicationLevelKeyboardEvents.ignore = False
    End Sub

End Class
