''' <summary>
''' Holds the stop-loss settings for one betfairTabPage and mirrors each change from a top-level tab
''' onto the panels of its child tabs. The stop loss can be set as a tick count (RadioButton1) or an
''' odds level (RadioButton2), and StopLossEnabled switches it on or off. A top-level tab is one
''' whose parentTabPage is Nothing, and its children are the pages of TabControl2. Most handlers
''' copy the new value only to children whose parent uniqueId matches the tab selected in
''' MainForm.TabControl1. updateStopLossStatBar writes the main form's status text and pushes the
''' tick value to every child.
''' </summary>
Public Class StopLossOptionsPanel
    ''' <summary>
    ''' Owning tab page, which must be assigned before the handlers run. While it is Nothing,
    ''' showOptions and updateStopLossStatBar skip propagation, and the other handlers throw inside
    ''' their Try blocks.
    ''' </summary>
    Public tb_ As betfairTabPage

    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged
        showOptions()
    End Sub

    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton2.CheckedChanged
        showOptions()
    End Sub

    ''' <summary>
    ''' Shows the Ticks input in tick mode or the Odds input in odds mode. Switching to odds mode
    ''' also turns the stop loss off when no odds are entered, and clears TicksAsPerc, which has no
    ''' meaning for an odds level.
    ''' </summary>
    Private Sub showOptions()
        If Me.RadioButton1.Checked = True Then
            Me.Label1.Visible = True
            Me.Ticks.Visible = True

            Me.Label2.Visible = False
            Me.Odds.Visible = False
        Else
            Me.Label1.Visible = False
            Me.Ticks.Visible = False

            Me.Label2.Visible = True
            Me.Odds.Visible = True

            If getVal(Odds.Text) = 0 Then
                StopLossEnabled.Checked = False
            End If
            Me.TicksAsPerc.Checked = False
        End If

        Try
            If Not IsNothing(tb_) Then

                If IsNothing(tb_.parentTabPage) Then
                    If Not tb_.TabControl2.TabCount = 0 Then

                        ' Every child whose parent matches the selected main tab gets both radio
                        ' states copied, so its own showOptions runs and applies the same
                        ' visibility rules.
                        For c = 0 To tb_.TabControl2.TabCount - 1
                            Dim tb As betfairTabPage = tb_.TabControl2.TabPages(c)

                            If tb.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                                tb.stopLossOptionsPanel.RadioButton1.Checked = tb_.stopLossOptionsPanel.RadioButton1.Checked
                                tb.stopLossOptionsPanel.RadioButton2.Checked = tb_.stopLossOptionsPanel.RadioButton2.Checked
                            End If

                        Next
                    End If


                End If

            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' A value of 0 means the stop loss is off. Reading returns Ticks.Value only while
    ''' StopLossEnabled is checked. Writing 0 unchecks it and leaves Ticks unchanged. For example,
    ''' writing 5 sets Ticks to 5 and checks the box, and reading it back gives 5.
    ''' </summary>
    Public Property stopLoss As Integer
        Get
            Dim c As Integer

            If StopLossEnabled.Checked = True Then
                c = Ticks.Value
            Else
                c = 0
            End If

            Return c
        End Get
        Set(value As Integer)
            If value = 0 Then
                StopLossEnabled.Checked = False
            Else
                ' Ticks is set before the box is checked, so the status bar update raised by
                ' either change already sees the new count.
                Ticks.Value = value
                StopLossEnabled.Checked = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The odds text converted with getVal, or 0 while the stop loss is disabled.
    ''' </summary>
    Public ReadOnly Property stopLossOdds As Decimal
        Get
            Dim odds As Decimal

            If StopLossEnabled.Checked = True Then
                odds = getVal(Me.Odds.Text)
            Else
                odds = 0
            End If

            Return odds
        End Get
    End Property


    Private Sub Enabled_CheckedChanged(sender As Object, e As EventArgs) Handles StopLossEnabled.CheckedChanged
        If StopLossEnabled.Checked = True Then
            ' Enabling in odds mode with zero odds is refused. Unchecking the box raises this
            ' handler again, and on that pass it only refreshes the status bar.
            If RadioButton2.Checked = True And getVal(Odds.Text) = 0 Then
                StopLossEnabled.Checked = False
                MsgBox("Cannot enable stop loss. Odds not entered.")
            End If
        End If

        updateStopLossStatBar()
    End Sub

    Private Sub Odds_TextChanged(sender As Object, e As EventArgs) Handles Odds.TextChanged
        ' Clearing or zeroing the odds turns the stop loss off, so it is never active with no
        ' level.
        If getVal(Odds.Text) = 0 Then
            StopLossEnabled.Checked = False
        End If


        Try
            If IsNothing(tb_.parentTabPage) Then
                If Not tb_.TabControl2.TabCount = 0 Then

                    For c = 0 To tb_.TabControl2.TabCount - 1
                        Dim tb As betfairTabPage = tb_.TabControl2.TabPages(c)

                        If tb.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                            tb.stopLossOptionsPanel.Odds.Text = tb_.stopLossOptionsPanel.Odds.Text
                        End If

                    Next
                End If
            End If


        Catch ex As Exception

        End Try

    End Sub

    Private Sub Cancel_Click(sender As Object, e As EventArgs) Handles Cancel.Click
        Try

            ' Row 0 is this tab itself, and row n is child tab n-1. For example, row 3 clears the
            ' stop loss on TabControl2.TabPages(2).
            If tb_.selectedLayoutRow = 0 Then
                tb_.clearStopLoss("")
            Else
                Dim tb As betfairTabPage = tb_.TabControl2.TabPages(tb_.selectedLayoutRow - 1)
                tb.clearStopLoss("")

            End If

            ' Focus goes back to the owning tab's top-right panel after the clear.
            tb_.masterTopRightPanel.Focus()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Ticks_ValueChanged(sender As Object, e As EventArgs) Handles Ticks.ValueChanged
        updateStopLossStatBar()
    End Sub

    ''' <summary>
    ''' Copies the Sliding option to the matching children, using the same filter as showOptions.
    ''' </summary>
    Private Sub Sliding_CheckedChanged(sender As Object, e As EventArgs) Handles Sliding.CheckedChanged
        Try

            If IsNothing(tb_.parentTabPage) Then
                If Not tb_.TabControl2.TabCount = 0 Then

                    For c = 0 To tb_.TabControl2.TabCount - 1
                        Dim tb As betfairTabPage = tb_.TabControl2.TabPages(c)

                        If tb.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                            tb.stopLossOptionsPanel.Sliding.Checked = tb_.stopLossOptionsPanel.Sliding.Checked
                        End If

                    Next
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TicksAsPerc_CheckedChanged(sender As Object, e As EventArgs) Handles TicksAsPerc.CheckedChanged
        ' Percent ticks cannot be combined with odds mode, so the box is unchecked again at once.
        ' The second event that this raises finds the box unchecked and falls through to
        ' propagation.
        If RadioButton2.Checked = True And TicksAsPerc.Checked = True Then
            TicksAsPerc.Checked = False
            Exit Sub
        End If


        If IsNothing(tb_.parentTabPage) Then
            If Not tb_.TabControl2.TabCount = 0 Then

                For c = 0 To tb_.TabControl2.TabCount - 1
                    Dim tb As betfairTabPage = tb_.TabControl2.TabPages(c)

                    If tb.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                        tb.stopLossOptionsPanel.TicksAsPerc.Checked = tb_.stopLossOptionsPanel.TicksAsPerc.Checked
                    End If

                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs only for a top-level tab. In tick mode with stop loss enabled and Ticks at 4, the text
    ''' reads "Stop loss: 4". The test uses stopLoss in both modes, so odds mode also needs a
    ''' nonzero Ticks value to show the odds.
    ''' </summary>
    Private Sub updateStopLossStatBar()

        Try
            If Not IsNothing(tb_) Then

                If IsNothing(tb_.parentTabPage) Then
                    ' In odds mode this shows the odds level instead of the tick count.
                    If tb_.stopLossOptionsPanel.stopLoss <> 0 Then
                        If tb_.stopLossOptionsPanel.RadioButton2.Checked = True Then
                            MainForm.StatusBarPanel5.Text = "Stop loss: " & tb_.stopLossOptionsPanel.stopLossOdds
                        Else
                            MainForm.StatusBarPanel5.Text = "Stop loss: " & tb_.stopLossOptionsPanel.stopLoss
                        End If
                    Else
                        MainForm.StatusBarPanel5.Text = "Stop loss: off"
                    End If

                    ' Unlike the other handlers, this pushes the tick value to every child without
                    ' the uniqueId filter. A master value of 0 therefore disables the stop loss on
                    ' all children.
                    If Not tb_.TabControl2.TabCount = 0 Then
                        For c = 0 To tb_.TabControl2.TabCount - 1
                            Dim tb As betfairTabPage = tb_.TabControl2.TabPages(c)
                            tb.stopLossOptionsPanel.stopLoss = tb_.stopLossOptionsPanel.stopLoss
                        Next
                    End If
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Copies the LevelLoss option to the matching children. Unlike most handlers here, it has no
    ''' Try block.
    ''' </summary>
    Private Sub LevelLoss_CheckedChanged(sender As Object, e As EventArgs) Handles LevelLoss.CheckedChanged
        If IsNothing(tb_.parentTabPage) Then
            If Not tb_.TabControl2.TabCount = 0 Then

                For c = 0 To tb_.TabControl2.TabCount - 1
                    Dim tb As betfairTabPage = tb_.TabControl2.TabPages(c)

                    If tb.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                        tb.stopLossOptionsPanel.LevelLoss.Checked = tb_.stopLossOptionsPanel.LevelLoss.Checked
                    End If

                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the chase-if-unmatched setting to the matching children.
    ''' </summary>
    Private Sub ChaseIfUnmatched_CheckedChanged(sender As Object, e As EventArgs) Handles ChaseIfUnmatched.CheckedChanged
        Try

            If IsNothing(tb_.parentTabPage) Then
                If Not tb_.TabControl2.TabCount = 0 Then

                    For c = 0 To tb_.TabControl2.TabCount - 1
                        Dim tb As betfairTabPage = tb_.TabControl2.TabPages(c)

                        If tb.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                            tb.stopLossOptionsPanel.ChaseIfUnmatched.Checked = tb_.stopLossOptionsPanel.ChaseIfUnmatched.Checked
                        End If

                    Next
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Copies the chase delay to the matching children. Setting a child's numeric value raises that
    ''' child's own ValueChanged handler.
    ''' </summary>
    Private Sub ChaseDelay_ValueChanged(sender As Object, e As EventArgs) Handles ChaseDelay.ValueChanged
        Try

            If IsNothing(tb_.parentTabPage) Then
                If Not tb_.TabControl2.TabCount = 0 Then

                    For c = 0 To tb_.TabControl2.TabCount - 1
                        Dim tb As betfairTabPage = tb_.TabControl2.TabPages(c)

                        If tb.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                            tb.stopLossOptionsPanel.ChaseDelay.Value = tb_.stopLossOptionsPanel.ChaseDelay.Value
                        End If

                    Next
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Copies the cancel-at-in-play setting to the matching children. Any error is discarded by the
    ''' empty Catch.
    ''' </summary>
    Private Sub CancelAtInPlay_CheckedChanged(sender As Object, e As EventArgs) Handles CancelAtInPlay.CheckedChanged
        Try

            If IsNothing(tb_.parentTabPage) Then
                If Not tb_.TabControl2.TabCount = 0 Then

                    For c = 0 To tb_.TabControl2.TabCount - 1
                        Dim tb As betfairTabPage = tb_.TabControl2.TabPages(c)

                        If tb.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                            tb.stopLossOptionsPanel.CancelAtInPlay.Checked = tb_.stopLossOptionsPanel.CancelAtInPlay.Checked
                        End If

                    Next
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub
End Class
