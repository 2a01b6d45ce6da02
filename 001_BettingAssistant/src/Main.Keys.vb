''' <summary>
''' The hot keys of the main window, seen through the application-wide keyboard filter
''' (ApplicationLevelKeyboardEvents). Each one works only while its preference is ticked.
''' </summary>
Partial Public Class Main

    ''' <summary>
    ''' Nothing while no recording runs. toggleRecording creates it on the first R and clears it on
    ''' the next, so whether it is set is the recording state.
    ''' </summary>
    Private screenRecorder As ScreenRecord

    'Q, W, E, A, S, D pick the stake presets 0 to 5 (top row, then bottom row)
    Private Shared ReadOnly stakeKeys() As Keys = {Keys.Q, Keys.W, Keys.E, Keys.A, Keys.S, Keys.D}

    ''' <summary>
    ''' The F-keys, Space and R are checked first and act the same in both interfaces. Only the
    ''' remaining keys split by the selected tab's interface. Any exception from an action is logged
    ''' here, so it never reaches the keyboard filter.
    ''' </summary>
    Private Sub keyboardEvents_keyDown(ByVal sender As Object, ByVal keyCode As Integer, ByVal shiftDown As Boolean, ByVal ctrlDown As Boolean) Handles keyboardEvents.keyDown
        Try
            If Not hotKeysApply() Then Exit Sub
            Dim key As Keys = CType(keyCode, Keys)
            Dim tb As betfairTabPage = TabControl1.SelectedTab
            ' For a grid tab this is the coupon row page the user has selected; otherwise it is
            ' the tab itself.
            Dim rowPage As betfairTabPage = selectedRowPage(tb)
            ' Gives -1 for any key outside the six. For example W gives 1 and D gives 5, and those
            ' numbers index the preset arrays below.
            Dim preset As Integer = Array.IndexOf(stakeKeys, key)

            If key = Keys.F4 Then
                If My.Settings.F4TogglesCrossMatching Then
                    My.Settings.crossMatching = Not My.Settings.crossMatching
                End If
            ElseIf key = Keys.F3 Then
                ' Acts on the selected coupon row or the tab, with an empty side argument where
                ' the Z and X keys pass "B" or "L".
                If My.Settings.F3CancelsUnmatched Then rowPage.cancelUnmatched(False, "", "", True)
            ElseIf key = Keys.F11 Then
                'off keeps the offset in the box's Tag for the next F11 (1 tick when there was none)
                If My.Settings.F11TogglesTickOffset Then
                    ' For example, an offset of 3 goes to 0 and keeps 3 in the Tag, and the next
                    ' F11 puts 3 back.
                    If tb.tickOffset.Value > 0 Then
                        tb.tickOffset.Tag = tb.tickOffset.Value
                        tb.tickOffset.Value = 0
                    Else
                        tb.tickOffset.Value = If(IsNothing(tb.tickOffset.Tag), 1, tb.tickOffset.Tag)
                    End If
                End If
            ElseIf key = Keys.F12 Then
                If My.Settings.F12TogglesStopLoss Then tb.stopLossOptionsPanel.StopLossEnabled.Checked = Not tb.stopLossOptionsPanel.StopLossEnabled.Checked
            ElseIf key = Keys.Space Then
                'the back and the lay box go on together, and off together when either is on
                If My.Settings.spaceBarTogglesOverrideOdds Then
                    ' If either box is ticked, both become unticked; if both are unticked, both
                    ' become ticked.
                    tb.overrideOddsCheckBox.Checked = Not (tb.overrideOddsCheckBox.Checked Or tb.overrideLayOddsCheckbox.Checked)
                    tb.overrideLayOddsCheckbox.Checked = tb.overrideOddsCheckBox.Checked
                End If
            ElseIf key = Keys.R Then
                If My.Settings.recordHotKeyEnabled Then toggleRecording()
            ElseIf tb.betfairInterfaceType = betfairInterfaceTypes.Grid Then
                If preset <> -1 And My.Settings.gridStakeHotKeysEnabled Then
                    ' With Ctrl the lay preset button of that column is clicked, otherwise the
                    ' back one; for example Ctrl+E clicks stdPresetLayStake(2).
                    If ctrlDown Then
                        ' The button goes in as the sender, so the shared click handler can tell
                        ' which preset was chosen.
                        tb.stdPresetStakesClick(tb.stdPresetLayStake(preset), EventArgs.Empty)
                    Else
                        tb.stdPresetStakesClick(tb.stdPresetBackStake(preset), EventArgs.Empty)
                    End If
                ElseIf key = Keys.Z And My.Settings.gridCancelBackBetsHotKeyEnabled Then
                    ' In the grid, Z cancels back bets and X cancels lay bets; the ladder branch
                    ' below swaps the two keys.
                    rowPage.cancelUnmatched(False, "", "B", True)
                ElseIf key = Keys.X And My.Settings.gridCancelLayBetsHotKeyEnabled Then
                    rowPage.cancelUnmatched(False, "", "L", True)
                ElseIf (key = Keys.Up Or key = Keys.PageUp) And My.Settings.pageUpDownCouponKey Then
                    ' Row 0 is the tab's own market and rows 1 to n are its coupon pages.
                    ' selectCouponRow ignores a move past either end, so Up on row 0 does nothing.
                    selectCouponRow(tb, tb.selectedLayoutRow - 1)
                ElseIf (key = Keys.Down Or key = Keys.PageDown) And My.Settings.pageUpDownCouponKey Then
                    selectCouponRow(tb, tb.selectedLayoutRow + 1)
                ElseIf key = Keys.Delete And My.Settings.deleteKeyCloseCouponMarket Then
                    ' This only checks that the tab has coupon rows; the delete acts on the
                    ' selected row page.
                    If tb.TabControl2.TabCount > 0 Then rowPage.deleteCouponMarket()
                End If
            Else
                If preset <> -1 And My.Settings.ladderStakeHotKeysEnabled Then
                    ' The stake goes to the ladder under the mouse pointer rather than a focused
                    ' one. If the pointer is over no ladder, nothing happens.
                    Dim ladder As LadderPanel = ladderUnderMouse(tb)
                    ' CByte cannot overflow here because preset is 0 to 5 in this branch.
                    If Not IsNothing(ladder) Then ladder.presetStakeSelected(CByte(preset))
                ElseIf key = Keys.X And My.Settings.ladderCancelBackBetsHotKeyEnabled Then
                    tb.cancelUnmatched(False, "", "B", True)
                ElseIf key = Keys.Z And My.Settings.ladderCancelLayBetsHotKeyEnabled Then
                    tb.cancelUnmatched(False, "", "L", True)
                ElseIf key = Keys.C And My.Settings.ladderTakeLevelProfitHotKeyEnabled Then
                    ' The hedge is placed on the tab as a whole, not on the ladder under the
                    ' mouse.
                    tb.placeLadderHedgeAllBets()
                End If
            End If
        Catch ex As Exception
            logDiagnostic(Nothing, "Hot key: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Hot keys act on the selected market tab while this window has the focus and no text is being
    ''' typed into a box.
    ''' </summary>
    Private Function hotKeysApply() As Boolean
        ' Hot keys stay off before login and while another application or window has the focus.
        ' ContainsFocus is also true when a child control has it.
        If Not loggedIn Or Not Me.ContainsFocus Then Return False
        ' The poker tab is not a betfairTabPage, and the handler casts the selected tab to one.
        If TabControl1.SelectedTab Is Nothing OrElse TabControl1.SelectedTab.Name = "PokerTabPage" Then Return False
        Dim c As Control = Me.ActiveControl
        ' Walks down through nested containers such as user controls, because Me.ActiveControl may
        ' only be the outer container of the focused box.
        Do While TypeOf c Is ContainerControl AndAlso Not IsNothing(CType(c, ContainerControl).ActiveControl)
            c = CType(c, ContainerControl).ActiveControl
        Loop
        ' These controls take letters, Space and arrows as typing, so a stake key there must not
        ' also act.
        If TypeOf c Is TextBoxBase Or TypeOf c Is ComboBox Or TypeOf c Is UpDownBase Then Return False
        ' The edit box inside a numeric or domain up-down is a child of the UpDownBase, not one
        ' itself, so its parent is checked.
        If Not IsNothing(c) AndAlso TypeOf c.Parent Is UpDownBase Then Return False
        Return True
    End Function

    Private Function selectedRowPage(ByVal tb As betfairTabPage) As betfairTabPage
        ' Out-of-range rows fall back to the tab. For example, row 2 with three coupon pages gives
        ' TabPages(1).
        If tb.selectedLayoutRow = 0 Or tb.selectedLayoutRow > tb.TabControl2.TabCount Then Return tb
        Return tb.TabControl2.TabPages(tb.selectedLayoutRow - 1)
    End Function

    Private Sub selectCouponRow(ByVal tb As betfairTabPage, ByVal row As Integer)
        ' A tab without coupon rows has nothing to move between.
        If tb.TabControl2.TabCount = 0 Then Exit Sub
        ' Valid rows are 0 to TabCount; row 0 selects the tab's own market.
        If row < 0 Or row > tb.TabControl2.TabCount Then Exit Sub
        If row = 0 Then
            tb.selectCouponMarket(True)
        Else
            CType(tb.TabControl2.TabPages(row - 1), betfairTabPage).selectCouponMarket(True)
        End If
    End Sub

    ''' <summary>
    ''' Searches the control tree depth-first and returns the first visible LadderPanel containing
    ''' the pointer.
    ''' </summary>
    Private Function ladderUnderMouse(ByVal parent As Control) As LadderPanel
        For Each c As Control In parent.Controls
            ' RectangleToScreen turns the client area into screen coordinates, the same space as
            ' Cursor.Position.
            If TypeOf c Is LadderPanel AndAlso c.Visible AndAlso c.RectangleToScreen(c.ClientRectangle).Contains(Cursor.Position) Then
                Return c
            End If
            Dim found As LadderPanel = ladderUnderMouse(c)
            If Not IsNothing(found) Then Return found
        Next
        Return Nothing
    End Function

    Private Sub toggleRecording()
        If IsNothing(screenRecorder) Then
            screenRecorder = New ScreenRecord
            screenRecorder.startRecording()
            ' LastAction_DrawItem paints the panel text in the Color held in its Tag, so the
            ' message shows red while recording and black after.
            LastAction.Panels(0).Tag = Color.Red
            LastAction.Panels(0).Text = "Screen recording started"
        Else
            screenRecorder.stopRecording()
            screenRecorder = Nothing
            LastAction.Panels(0).Tag = Color.Black
            LastAction.Panels(0).Text = "Screen recording stopped"
        End If
    End Sub

End Class
