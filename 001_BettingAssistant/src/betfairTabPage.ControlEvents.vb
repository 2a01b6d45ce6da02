' Event handlers for a market tab page: settings controls, the bets manager, stop loss entry,
' market search, layout switching and the close-all commands. A top-level page (parentTabPage is
' Nothing) owns child pages in TabControl2 and copies its control values down to them. Some
' settings are also written to My.Settings and pushed to the other top-level pages in
' MainForm.TabControl1. Auto close-all is a chain. A right click arms a one-shot
' System.Threading.Timer; autoCloseAll runs on a pool thread, cancels and waits, then marshals
' through MainForm.Invoke to place green-up bets. Their callback re-arms a 500 ms timer while
' unmatched bets remain before the off.
Imports System.Threading
Imports System.Web.HttpUtility
Imports Betting_Assistant.bHandler
Imports Betting_Assistant.PlaceBets
Imports Betting_Assistant.BetfairGeneric
Imports Betting_Assistant.BetFairObjectModels
Imports BetfairOrderStreamAPI
Imports BetfairOrderStreamAPI.Models
Imports System.Drawing.Drawing2D
Partial Public Class betfairTabPage
    Inherits TabPage

    ''' <summary>
    ''' Only a top-level page pushes its text down. A child page's own handler stops at the
    ''' parentTabPage check, so the copy does not echo back. Errors are swallowed.
    ''' </summary>
    Private Sub overrideLayOddsTB_TextChanged(sender As Object, e As EventArgs) Handles overrideLayOddsTB.TextChanged
        Try
            If IsNothing(parentTabPage) Then
                If TabControl2.TabCount <> 0 Then
                    For tabIdx As Integer = 0 To TabControl2.TabCount - 1
                        Dim TP As betfairTabPage = TabControl2.TabPages(tabIdx)
                        ' Only children whose parent is the tab currently selected in
                        ' MainForm.TabControl1 receive the value.
                        If TP.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                            TP.overrideLayOddsTB.Text = overrideLayOddsTB.Text
                        End If
                    Next
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub quickPickSplitter_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles quickPickSplitter.SplitterMoved
        ' Persists the top panel height in user settings each time the splitter is dropped.
        My.Settings.selectMarketTopPanelHeight = selectMarketTopPanel.Height
    End Sub

    ''' <summary>
    ''' "&gt;" selects a Lay stop loss and any other text selects Back, the same mapping
    ''' stopLossSubmitButton_Click turns into betType 0 or 1.
    ''' </summary>
    Private Sub stopLossComp_SelectedValueChanged(sender As Object, e As EventArgs) Handles stopLossComp.SelectedValueChanged
        If stopLossComp.Text = ">" Then
            stopLossBetTypeLabel.Text = "Lay"
            stopLossBetTypeLabel.BackColor = My.Settings.layOddsColor
        Else
            stopLossBetTypeLabel.Text = "Back"
            stopLossBetTypeLabel.BackColor = My.Settings.backOddsColor
        End If
    End Sub

    Private Sub betsManGrid_MouseEnter(sender As Object, e As EventArgs) Handles betsManGrid.MouseEnter
        ' The grid's handle is registered with RedirectMessageFilter only while the pointer is
        ' over the grid; MouseLeave removes it, so the two handlers must stay paired.
        RedirectMessageFilter.AddMessageFilter(betsManGrid.Handle)
    End Sub

    Private Sub betsManGrid_MouseLeave(sender As Object, e As EventArgs) Handles betsManGrid.MouseLeave
        RedirectMessageFilter.RemoveMessageFilter()
    End Sub

    ''' <summary>
    ''' A click on the "X" column of an unmatched bet cancels that bet. The row is read through the
    ''' grid, so a sorted or filtered view still gives the bet under the pointer.
    ''' </summary>
    Private Sub betsManGrid_MouseDown(sender As Object, e As MouseEventArgs) Handles betsManGrid.MouseDown
        Try
            Dim hti As DataGrid.HitTestInfo = betsManGrid.HitTest(e.X, e.Y)
            ' Column 0 is "Delete" (header "X") and column 2 is "Ref", as the designer adds them.
            If hti.Type = DataGrid.HitTestType.Cell And hti.Column = 0 Then
                ' A row whose Delete cell does not hold "X" is ignored.
                If betsManGrid(hti.Row, 0).ToString = "X" Then
                    cancelBetByRef(betsManGrid(hti.Row, 2).ToString, "Bets manager", True)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cancelBetsButton_Click(sender As Object, e As EventArgs) Handles cancelBetsButton.Click
        Try
            ' Uses the same cancel routine as autoCloseAll, but passes False first and True last
            ' where autoCloseAll passes True and False.
            cancelUnmatched(False, "", "", True)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Every timer interval (5 minutes) a market with silks has its race card fetched again, so late
    ''' changes such as jockeys reach the grid and ladders. RefreshSilks calls getSilks on this
    ''' page's thread when the fetch ends; a fetch still running is left alone.
    ''' </summary>
    Private Sub refreshSilksTimer_Tick(sender As Object, e As EventArgs) Handles refreshSilksTimer.Tick
        Try
            ' The runner count read below comes from marketDetails, so nothing is requested until
            ' market details exist.
            If Not hasSilks Or IsNothing(marketDetails) Then Exit Sub
            ' The refresher is created once and reused. Each tick copies the current market id,
            ' Australian flag and runner count, so a page that has changed market fetches the
            ' right card.
            If IsNothing(refreshSilksObj) Then
                refreshSilksObj = New RefreshSilks(Me, AddressOf getSilks)
                refreshSilksObj.tb = Me
            End If
            If refreshSilksObj.silksUpdating Then Exit Sub
            refreshSilksObj.currentMarketId = currentMarketId
            refreshSilksObj.ausMarket = ausMarket
            refreshSilksObj.selecCount = marketDetails.runners.Length
            refreshSilksObj.requestRefresh()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Closes the markets panel to its bar; expandLeftPanel opens it again.
    ''' </summary>
    Private Sub selectMarketClose_Click(sender As Object, e As EventArgs) Handles selectMarketClose.Click
        leftPanel.collapsed = True
    End Sub

    ''' <summary>
    ''' The total matched figure sits beside the manual refresh icon in both header layouts, and a
    ''' double click on it refreshes the same way.
    ''' </summary>
    Private Sub totalMatchedLabel_DoubleClick(sender As Object, e As EventArgs) Handles totalMatchedLabel.DoubleClick
        manualRefreshIcon_Click(sender, e)
    End Sub

    ''' <summary>
    ''' stopAll disposes the other timers. The full-stream timer ticks every 20 ms while full
    ''' streaming is on, and would go on calling into the closed page.
    ''' </summary>
    Private Sub betfairTabPage_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        Try
            fullStreamRefreshTimer.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Resolves the selection by matching runner names against the combo text, and the first match
    ''' wins. selectionId starts at 0, and 0 means no runner matched, so nothing is added. With no
    ''' marketDetails the exception is swallowed and no stop loss is added.
    ''' </summary>
    Private Sub stopLossSubmitButton_Click(sender As Object, e As EventArgs) Handles stopLossSubmitButton.Click
        Try
            Dim selectionId As Integer
            For My_Counter = 0 To marketDetails.runners.Length - 1
                If marketDetails.runners(My_Counter).name = stopLossSelection.Text Then
                    selectionId = marketDetails.runners(My_Counter).selectionId
                    Exit For
                End If
            Next
            If selectionId = 0 Then
                Exit Sub
            End If
            ' betType 0 pairs with ">" (shown as Lay) and 1 with anything else (shown as Back).
            ' Price and stake are parsed with getVal, and the tick offset is converted from the
            ' up-down's Decimal.
            Dim betType As Byte
            If stopLossComp.Text = ">" Then
                betType = 0
            Else
                betType = 1
            End If
            stopLBets.add(selectionId, betType, getVal(stopLossPrice.Text), getVal(stopLossStake.Text), Convert.ToInt32(stopLossOffset.Value))
        Catch ex As Exception

        End Try

    End Sub

    Private Sub myBetsToolStripButton_Click(sender As Object, e As EventArgs) Handles myBetsToolStripButton.Click
        toggleBetsManagerDisplayed()
    End Sub
    ''' <summary>
    ''' Always acts on the top-level page, whether called from it or from a child. It flips the flag
    ''' and saves it as the default. The master panel is set to 378 pixels when shown and 25 when
    ''' collapsed. It fills or clears the bets panel, then repeats the same steps for each child of
    ''' the selected main tab.
    ''' </summary>
    Sub toggleBetsManagerDisplayed()
        Dim BTP As betfairTabPage
        If IsNothing(parentTabPage) Then
            BTP = Me
        Else
            BTP = parentTabPage
        End If
        BTP.betsManagerDisplayed = Not BTP.betsManagerDisplayed
        My.Settings.myBetsDisplayed = BTP.betsManagerDisplayed
        If BTP.betsManagerDisplayed Then
            BTP.betsManagerMasterPanel.Width = 378
        Else
            BTP.betsManagerMasterPanel.Width = 25
        End If
        If BTP.betsManagerDisplayed Then
            BTP.betsManagerPanel.updateMyBetsManager(0, 0, 0)
        Else
            BTP.betsManagerPanel.clearBets(False)
        End If
        If BTP.TabControl2.TabCount <> 0 Then
            For tabIdx As Integer = 0 To BTP.TabControl2.TabCount - 1
                Dim TP As betfairTabPage = BTP.TabControl2.TabPages(tabIdx)
                ' Children are matched to the selected main tab here by window handle rather than
                ' by uniqueId.
                If TP.parentTabPage.Handle = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).Handle Then
                    TP.betsManagerDisplayed = BTP.betsManagerDisplayed
                    If TP.betsManagerDisplayed Then
                        TP.betsManagerMasterPanel.Width = 378
                    Else
                        TP.betsManagerMasterPanel.Width = 25
                    End If
                    If TP.betsManagerDisplayed Then
                        TP.betsManagerPanel.updateMyBetsManager(0, 0, 0)
                    Else
                        TP.betsManagerPanel.clearBets(False)
                    End If
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' The bets panel is rebuilt only if the dialog returns OK, the panel is showing and the dialog
    ''' reports that a refresh is required. The Using block disposes the dialog form.
    ''' </summary>
    Private Sub myBetsOptionsToolStripButton_Click(sender As Object, e As EventArgs) Handles myBetsOptionsToolStripButton.Click
        Using MBTO As New MyBetsOptions()
            If MBTO.ShowDialog = Windows.Forms.DialogResult.OK Then
                If betsManagerDisplayed And MBTO.refreshRequired Then
                    betsManagerPanel.clearBets(True)
                    betsManagerPanel.updateMyBetsManager(0, 0, 0)
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Only the top-level page enforces the rule and propagates. Values above 0 but below
    ''' refreshRate are not allowed. A rising value snaps up to refreshRate and a falling one snaps
    ''' to 0. Example with refreshRate 200: stepping from 0 to 50 gives 200, and stepping from 200
    ''' to 150 gives 0. A refreshRate of 0 never snaps.
    ''' </summary>
    Private Sub tickOffsetDelay_ValueChanged(sender As Object, e As EventArgs) Handles tickOffsetDelay.ValueChanged
        Try
            If IsNothing(parentTabPage) Then
                If tickOffsetDelay.Value < refreshRate.Value Then
                    ' Direction is judged against the value recorded on the previous change.
                    ' Assigning Value here raises ValueChanged again, and the nested call leaves
                    ' the snapped value as it is, records it and propagates it.
                    If prevTickOffsetDelay < tickOffsetDelay.Value Then
                        tickOffsetDelay.Value = refreshRate.Value
                    Else
                        tickOffsetDelay.Value = 0
                    End If
                End If
                ' Recorded after snapping, so the next change compares against the snapped value.
                prevTickOffsetDelay = tickOffsetDelay.Value
                If TabControl2.TabCount <> 0 Then
                    For tabIdx As Integer = 0 To TabControl2.TabCount - 1
                        Dim TP As betfairTabPage = TabControl2.TabPages(tabIdx)
                        If TP.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                            TP.tickOffsetDelay.Value = tickOffsetDelay.Value
                        End If
                    Next
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' ignoreSortOrderChange is a one-shot flag. When it is set, the next index change is consumed
    ''' and the flag is cleared without re-sorting.
    ''' </summary>
    Private Sub gridSortOrder_SelectedIndexChanged(sender As Object, e As EventArgs) Handles gridSortOrder.SelectedIndexChanged
        Try
            If ignoreSortOrderChange Then
                ignoreSortOrderChange = False
            Else
                runnerOrder = gridSortOrder.SelectedIndex
                requestRefresh()
                ' Silks are redrawn for the new runner order, and the stake edit box is hidden
                ' because the row it belonged to may have moved.
                gridInterface.refreshSilks()
                gridInterface.editStakeBox.Visible = False
                If TabControl2.TabCount <> 0 Then
                    For tabIdx As Integer = 0 To TabControl2.TabCount - 1
                        Dim TP As betfairTabPage = TabControl2.TabPages(tabIdx)
                        If TP.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                            ' Setting a child's index also runs that child's own handler.
                            ' requestRefresh is then called on the child once more.
                            TP.gridSortOrder.SelectedIndex = gridSortOrder.SelectedIndex
                            TP.requestRefresh()
                        End If
                    Next
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Saves the setting and pushes it to every other top-level page, skipping this page by
    ''' uniqueId. It also pushes it to all of this page's children, whichever main tab is selected.
    ''' Each receiving page runs this handler in turn. The cascade ends because setting Checked to
    ''' its current value raises no CheckedChanged.
    ''' </summary>
    Private Sub altLevelProfitOffsetOpposing_CheckedChanged(sender As Object, e As EventArgs) Handles altLevelProfitOffsetOpposing.CheckedChanged
        My.Settings.altLevelProfitOffsetOpposing = altLevelProfitOffsetOpposing.Checked
        If MainForm.TabControl1.TabCount > 1 Then
            Dim TP As betfairTabPage
            For tIdx As Integer = 0 To MainForm.TabControl1.TabCount - 1
                TP = MainForm.TabControl1.TabPages(tIdx)
                If TP.uniqueId <> uniqueId Then
                    TP.altLevelProfitOffsetOpposing.Checked = My.Settings.altLevelProfitOffsetOpposing
                End If
            Next
        End If
        If TabControl2.TabCount > 0 Then
            Dim TP As betfairTabPage
            For tIdx As Integer = 0 To TabControl2.TabCount - 1
                TP = TabControl2.TabPages(tIdx)
                TP.altLevelProfitOffsetOpposing.Checked = My.Settings.altLevelProfitOffsetOpposing
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same fan-out as the opposing-offset checkbox. The Decimal value is stored as an Int32, and
    ''' the same value is written back into the other pages' up-downs.
    ''' </summary>
    Private Sub altLevelProfitTickOffset_ValueChanged(sender As Object, e As EventArgs) Handles altLevelProfitTickOffset.ValueChanged
        My.Settings.altLevelProfitTickOffset = Convert.ToInt32(altLevelProfitTickOffset.Value)
        If MainForm.TabControl1.TabCount > 1 Then
            Dim TP As betfairTabPage
            For tIdx As Integer = 0 To MainForm.TabControl1.TabCount - 1
                TP = MainForm.TabControl1.TabPages(tIdx)
                If TP.uniqueId <> uniqueId Then
                    TP.altLevelProfitTickOffset.Value = My.Settings.altLevelProfitTickOffset
                End If
            Next
        End If
        If TabControl2.TabCount > 0 Then
            Dim TP As betfairTabPage
            For tIdx As Integer = 0 To TabControl2.TabCount - 1
                TP = TabControl2.TabPages(tIdx)
                TP.altLevelProfitTickOffset.Value = My.Settings.altLevelProfitTickOffset
            Next
        End If
    End Sub

    ''' <summary>
    ''' Besides saving the setting, this shows or hides the alt close-all button and updates the
    ''' grid's column visibility on every page. Other top-level pages also re-lay out their tables,
    ''' and this page does so last, after its children are updated. Children get no
    ''' resizeTableLayout call here.
    ''' </summary>
    Private Sub altLevelProfitVisible_CheckedChanged(sender As Object, e As EventArgs) Handles altLevelProfitVisible.CheckedChanged
        Try
            My.Settings.altLevelProfitEnabled = altLevelProfitVisible.Checked
            altCloseAllButton.Visible = altLevelProfitVisible.Checked
            gridInterface.setColumnVisibility()

            If MainForm.TabControl1.TabCount > 1 Then
                Dim TP As betfairTabPage
                For tIdx As Integer = 0 To MainForm.TabControl1.TabCount - 1
                    TP = MainForm.TabControl1.TabPages(tIdx)
                    If TP.uniqueId <> uniqueId Then
                        TP.altLevelProfitVisible.Checked = My.Settings.altLevelProfitEnabled
                        TP.gridInterface.setColumnVisibility()
                        TP.resizeTableLayout()
                    End If
                Next
            End If
            If TabControl2.TabCount > 0 Then
                Dim TP As betfairTabPage
                For tIdx As Integer = 0 To TabControl2.TabCount - 1
                    TP = TabControl2.TabPages(tIdx)
                    TP.altLevelProfitVisible.Checked = My.Settings.altLevelProfitEnabled
                    TP.gridInterface.setColumnVisibility()
                Next
            End If

            resizeTableLayout()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Copied to every child page, with no check on which main tab is selected.
    ''' </summary>
    Private Sub backOffsetUpDown_ValueChanged(sender As Object, e As EventArgs) Handles backOffsetUpDown.ValueChanged
        If TabControl2.TabCount > 0 Then
            Dim TP As betfairTabPage
            For tIdx As Integer = 0 To TabControl2.TabCount - 1
                TP = TabControl2.TabPages(tIdx)
                TP.backOffsetUpDown.Value = backOffsetUpDown.Value
            Next
        End If
    End Sub

    ''' <summary>
    ''' Copied to every child page, with no check on which main tab is selected.
    ''' </summary>
    Private Sub layOffsetUpDown_ValueChanged(sender As Object, e As EventArgs) Handles layOffsetUpDown.ValueChanged
        If TabControl2.TabCount > 0 Then
            Dim TP As betfairTabPage
            For tIdx As Integer = 0 To TabControl2.TabCount - 1
                TP = TabControl2.TabPages(tIdx)
                TP.layOffsetUpDown.Value = layOffsetUpDown.Value
            Next
        End If
    End Sub

    ''' <summary>
    ''' Mirrored to every child page, with no parentTabPage or selected-tab check.
    ''' </summary>
    Private Sub calcTicksAsPercCB_CheckedChanged(sender As Object, e As EventArgs) Handles calcTicksAsPercCB.CheckedChanged
        Try
            If TabControl2.TabCount <> 0 Then
                For tabIdx As Integer = 0 To TabControl2.TabCount - 1
                    Dim TP As betfairTabPage = TabControl2.TabPages(tabIdx)
                    TP.calcTicksAsPercCB.Checked = calcTicksAsPercCB.Checked
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only the top-level page saves the setting and pushes it to all its children. Because of the
    ''' parentTabPage check, a change made on a child page is neither saved nor propagated.
    ''' </summary>
    Private Sub fieldBetEnableTickOffset_CheckedChanged(sender As Object, e As EventArgs) Handles fieldBetEnableTickOffset.CheckedChanged
        Try
            If IsNothing(parentTabPage) Then
                My.Settings.fieldBetEnableTickOffset = fieldBetEnableTickOffset.Checked
                If TabControl2.TabCount <> 0 Then
                    For tabIdx As Integer = 0 To TabControl2.TabCount - 1
                        Dim TP As betfairTabPage = TabControl2.TabPages(tabIdx)
                        TP.fieldBetEnableTickOffset.Checked = fieldBetEnableTickOffset.Checked
                    Next
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same rule as the tick-offset option: only the top-level page saves and propagates.
    ''' </summary>
    Private Sub fieldBetEnableStopLoss_CheckedChanged(sender As Object, e As EventArgs) Handles fieldBetEnableStopLoss.CheckedChanged
        Try
            If IsNothing(parentTabPage) Then
                My.Settings.fieldBetEnableStopLoss = fieldBetEnableStopLoss.Checked
                If TabControl2.TabCount <> 0 Then
                    For tabIdx As Integer = 0 To TabControl2.TabCount - 1
                        Dim TP As betfairTabPage = TabControl2.TabPages(tabIdx)
                        TP.fieldBetEnableStopLoss.Checked = fieldBetEnableStopLoss.Checked
                    Next
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same rule as the tick-offset option: only the top-level page saves and propagates.
    ''' </summary>
    Private Sub fieldBetEnableFillOrKill_CheckedChanged(sender As Object, e As EventArgs) Handles fieldBetEnableFillOrKill.CheckedChanged
        Try
            If IsNothing(parentTabPage) Then
                My.Settings.fieldBetEnableFillOrKill = fieldBetEnableFillOrKill.Checked
                If TabControl2.TabCount <> 0 Then
                    For tabIdx As Integer = 0 To TabControl2.TabCount - 1
                        Dim TP As betfairTabPage = TabControl2.TabPages(tabIdx)
                        TP.fieldBetEnableFillOrKill.Checked = fieldBetEnableFillOrKill.Checked
                    Next
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub marketSearchButton_Click(sender As Object, e As EventArgs) Handles marketSearchButton.Click
        Dim searchFor As String
        ' Application-level keyboard handling is suspended while the input box is open, so typed
        ' characters are not also treated as shortcuts.
        ApplicationLevelKeyboardEvents.ignore = True
        searchFor = UCase(InputBox("Search for", "Market search"))
        ApplicationLevelKeyboardEvents.ignore = False
        ' InputBox returns an empty string on Cancel as well as on a blank entry, and either one
        ' ends the search.
        If searchFor = "" Then
            Return
        End If
        ' The query is upper-cased before matching. A result of Nothing means no market matched.
        Dim foundMarkets() As eventTreeNode = MainForm.selectMarketTreeFrm.selectMarketTree.findMarket(searchFor)
        If Not IsNothing(foundMarkets) Then
            For eIdx As Integer = 0 To foundMarkets.Length - 1
                ' Each match is assigned in turn, so the last element of the array is the node
                ' left selected.
                MainForm.selectMarketTreeFrm.selectMarketTree.mySelectedNode = foundMarkets(eIdx)
            Next
        Else
            MsgBox(searchFor & " not found.")
        End If
        MainForm.selectMarketTreeFrm.selectMarketTree.Refresh()
        ' The tree is repainted and its mouse-up suppression is cleared whether or not anything
        ' was found.
        MainForm.ignoreTreeMouseUp = False
    End Sub

    Private Sub marketsSplitter_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles marketsSplitter.SplitterMoved
        ' Repaints the market tree after its container is resized by the splitter.
        MainForm.selectMarketTreeFrm.selectMarketTree.Invalidate()
    End Sub

    ''' <summary>
    ''' Owner-drawn tab headers. The text rectangle is inset 4 pixels left and 2 top, and narrowed
    ''' by 6 and shortened by 2. For example, bounds (0,0,80,20) give (4,2,74,18). Only the selected
    ''' tab gets the bettingOptionsBackColor fill, and the text is black in both cases.
    ''' </summary>
    Private Sub masterTopRightPanel_DrawItem(sender As Object, e As DrawItemEventArgs) Handles masterTopRightPanel.DrawItem
        Dim r As New Rectangle(e.Bounds.X + 4, e.Bounds.Y + 2, e.Bounds.Width - 6, e.Bounds.Height - 2)
        If masterTopRightPanel.SelectedIndex = e.Index Then
            Using backBrush As New SolidBrush(My.Settings.bettingOptionsBackColor)
                e.Graphics.FillRectangle(backBrush, r)
            End Using

            e.Graphics.DrawString(masterTopRightPanel.TabPages(e.Index).Text, e.Font, Brushes.Black, r)
        Else
            e.Graphics.DrawString(masterTopRightPanel.TabPages(e.Index).Text, e.Font, Brushes.Black, r)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the checkbox the same way as the override text box: from the top-level page, to
    ''' children of the selected main tab only.
    ''' </summary>
    Private Sub overrideLayOddsCheckbox_CheckedChanged(sender As Object, e As EventArgs) Handles overrideLayOddsCheckbox.CheckedChanged
        Try
            If IsNothing(parentTabPage) Then
                If TabControl2.TabCount <> 0 Then
                    For tabIdx As Integer = 0 To TabControl2.TabCount - 1
                        Dim TP As betfairTabPage = TabControl2.TabPages(tabIdx)
                        If TP.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                            TP.overrideLayOddsCheckbox.Checked = overrideLayOddsCheckbox.Checked
                        End If
                    Next
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub closeAllButton_Click(sender As Object, e As EventArgs) Handles closeAllButton.Click
        ' selectedLayoutRow 0 is this page's own row, and row n above 0 is child TabControl2 page
        ' n-1. For example, row 2 closes on TabPages(1). The first argument is False here and True
        ' for the alt button.
        If selectedLayoutRow = 0 Then
            placeMultiGreenUpBets(False, False, Nothing)
        Else
            CType(TabControl2.TabPages(selectedLayoutRow - 1), betfairTabPage).placeMultiGreenUpBets(False, False, Nothing)
        End If
    End Sub

    Private Sub closeAllButton_MouseDown(sender As Object, e As MouseEventArgs) Handles closeAllButton.MouseDown
        Try
            If e.Button = MouseButtons.Right Then
                Dim primaryBetTabPage As betfairTabPage
                ' A child page always targets itself; only the first tab routes to its selected
                ' child row.
                If selectedLayoutRow = 0 Or isFirstTab = False Then
                    primaryBetTabPage = Me
                Else
                    primaryBetTabPage = CType(TabControl2.TabPages(selectedLayoutRow - 1), betfairTabPage)
                End If

                Dim maxSeconds As String = InputBox("Please enter number of seconds before start of event to auto close at.", "Auto Close All")

                ' Val reads the leading number, so "30s" gives 30 and text with no number gives 0,
                ' which is accepted. An empty entry or Cancel is rejected, as is a negative value.
                If Val(maxSeconds) >= 0 And maxSeconds <> "" Then
                    ' Any pending auto close on the target page is disposed, so only one can be
                    ' armed at a time.
                    If Not IsNothing(primaryBetTabPage.autoCloseTimer) Then
                        primaryBetTabPage.autoCloseTimer.Dispose()
                    End If
                    ' The countdown and cancel controls belong to this page, even when the timer
                    ' is armed on a child.
                    autoCloseCountDown.Visible = True
                    autoCloseCancelButton.Visible = True
                    Dim CB As New TimerCallback(AddressOf primaryBetTabPage.autoCloseAll)
                    ' For example, eventStart 14:00:00 with 30 entered gives an autoCloseTime of
                    ' 13:59:30. CInt rounds a fractional entry such as 30.6 to 31.
                    primaryBetTabPage.autoCloseTime = primaryBetTabPage.eventStart.Subtract(New TimeSpan(0, 0, CInt(Val(maxSeconds))))
                    Dim timeTillStart As TimeSpan = primaryBetTabPage.autoCloseTime.Subtract(Now)
                    If timeTillStart.TotalMilliseconds > 0 Then
                        ' The Int32 due time is capped at Integer.MaxValue ms, about 24.8 days. If
                        ' the close time lies further off, autoCloseAll re-arms itself for the
                        ' remainder when this timer fires.
                        primaryBetTabPage.autoCloseTimer = New Timer(CB, Nothing, CInt(Math.Min(timeTillStart.TotalMilliseconds, Integer.MaxValue)), Timeout.Infinite)
                    Else
                        primaryBetTabPage.autoCloseTime = Nothing
                        autoCloseCountDown.Visible = False
                        autoCloseCancelButton.Visible = False
                        MsgBox(maxSeconds & " seconds before the start has already passed. You must specify a time that is in the future.")
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Picks the same target page as the right-click handler, then hides this page's controls and
    ''' clears and disposes the pending auto close.
    ''' </summary>
    Private Sub autoCloseCancelButton_Click(sender As Object, e As EventArgs) Handles autoCloseCancelButton.Click
        Try
            Dim primaryBetTabPage As betfairTabPage
            If selectedLayoutRow = 0 Or isFirstTab = False Then
                primaryBetTabPage = Me
            Else
                primaryBetTabPage = CType(TabControl2.TabPages(selectedLayoutRow - 1), betfairTabPage)
            End If
            autoCloseCountDown.Visible = False
            autoCloseCancelButton.Visible = False
            primaryBetTabPage.autoCloseTime = Nothing
            If Not IsNothing(primaryBetTabPage.autoCloseTimer) Then
                primaryBetTabPage.autoCloseTimer.Dispose()
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Timer callback, so it runs on a thread-pool thread. The timer is one-shot and is disposed on
    ''' entry. If the close time has not yet arrived because the due time was capped, it re-arms for
    ''' the remaining time and returns. On the 500 ms retry, autoCloseTime has been reset to
    ''' Nothing, which is DateTime.MinValue, so the remainder is negative and the close runs at
    ''' once.
    ''' </summary>
    Private Sub autoCloseAll(ByVal state As Object)
        Try
            autoCloseTimer.Dispose()
            Dim timeTillClose As TimeSpan = autoCloseTime.Subtract(Now)
            If timeTillClose.TotalMilliseconds > 0 Then
                autoCloseTimer = New Timer(AddressOf autoCloseAll, Nothing, CInt(Math.Min(timeTillClose.TotalMilliseconds, Integer.MaxValue)), Timeout.Infinite)
                Return
            End If
            ' Unmatched bets are cancelled first. When orders are streamed, it waits for the
            ' stream to show none left. It then waits for fresh bets and prices, so the green-up
            ' figures worked out next use current positions.
            cancelUnmatched(True, "", "", False)
            If My.Settings.streamOrders Then
                exchAPI.bfOrderStream.waitForNoUnmatched(currentMarketId, "", 0, "", "")
            End If
            refreshBetsObj.requestRefreshWait("", "")
            refreshPricesObj.requestRefreshWait()
            Dim delegat As New autoCloseAllMainThreadDeleg(AddressOf autoCloseAllMainThread)
            ' Placing bets and touching controls continues on the UI thread through Invoke, which
            ' blocks this pool thread until it returns.
            MainForm.Invoke(delegat)
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Hides the countdown on the top-level page only if this page's row is the one selected there.
    ''' It resets prevRow to -1, recomputes green-up figures and refreshes the grid, the same
    ''' sequence the close-all button runs on mouse enter, then places every green-up bet with a
    ''' completion callback.
    ''' </summary>
    Private Sub autoCloseAllMainThread()
        Try
            Dim betTabPage As betfairTabPage
            If IsNothing(parentTabPage) Then
                betTabPage = Me
            Else
                betTabPage = parentTabPage
            End If

            If layoutRow = betTabPage.selectedLayoutRow Then
                betTabPage.autoCloseCountDown.Visible = False
                betTabPage.autoCloseCancelButton.Visible = False
            End If
            autoCloseTime = Nothing
            prevRow = -1
            calcGreenUpIndividual()
            gridInterface.refreshCells()
            placeMultiGreenUpBets(False, True, AddressOf autoCloseAllCallBack)
            logDiagnostic(Me, "Auto closed all positions for market:" & currentMarket, Nothing)
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Picks one bet id to wait for. If the first update entry is Nothing, it uses the first placed
    ''' bet's betId; otherwise it uses the new id from the first update. It then waits for the bets
    ''' refresh to show that id and for a prices refresh before returning to the UI thread.
    ''' </summary>
    Private Sub autoCloseAllCallBack(ByVal results As MultiBetResults)
        Try
            logDiagnostic(Me, "Waiting for orders to appear in stream", Nothing)
            Dim waitForNewBetId As String
            If IsNothing(results.updateBets(0)) Then
                waitForNewBetId = results.bets(0).betId.ToString
            Else
                waitForNewBetId = results.updateBets(0).newBetId.ToString
            End If
            refreshBetsObj.requestRefreshWait(currentMarketId, waitForNewBetId)
            refreshPricesObj.requestRefreshWait()
            Dim delegat As New autoCloseAllCallBackMainThreadDeleg(AddressOf autoCloseAllCallBackMainThread)
            MainForm.Invoke(delegat)
        Catch ex As Exception
            logDiagnostic(Me, ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Scans the bets data for the first row marked "U". If one exists and the market is not in
    ''' play, a new one-shot 500 ms timer calls autoCloseAll again. The cycle of cancel, wait and
    ''' re-close repeats until no unmatched row remains or the market goes in play. Only the first
    ''' unmatched row is logged.
    ''' </summary>
    Private Sub autoCloseAllCallBackMainThread()
        Try
            logDiagnostic(Me, "Close all positions bet placed call back.", Nothing)
            Dim foundUnmatched As Boolean
            For My_Counter = 0 To BetsManData.Rows.Count - 1
                If (BetsManData.Rows(My_Counter)("Matched").ToString = "U") Then
                    foundUnmatched = True
                    prevRow = -1
                    logDiagnostic(Me, "Auto close positions bet unmatched: ref:" & BetsManData.Rows(My_Counter)("Ref").ToString & ", Type:" & BetsManData.Rows(My_Counter)("Type").ToString & ", Stake:" & BetsManData.Rows(My_Counter)("Stake").ToString & ", Odds:" & BetsManData.Rows(My_Counter)("Odds").ToString, Nothing)
                    If Not marketInPlay Then
                        logDiagnostic(Me, "Auto closing again.", Nothing)
                        autoCloseTimer = New Timer(AddressOf autoCloseAll, Nothing, 500, Timeout.Infinite)
                    Else
                        logDiagnostic(Me, "Auto close finished processing because market is in play.", Nothing)
                    End If
                    Exit For
                End If
            Next
            If foundUnmatched = False Then
                logDiagnostic(Me, "Auto close: no remaining unmatched bets.", Nothing)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Grid layout only. It recomputes green-up figures and repaints the cells of the page the
    ''' close-all button targets, choosing that page by selectedLayoutRow in the same way as the
    ''' click.
    ''' </summary>
    Private Sub closeAllButton_MouseEnter(sender As Object, e As EventArgs) Handles closeAllButton.MouseEnter
        Try
            If betfairInterfaceType = LayoutType.Grid Then
                If selectedLayoutRow = 0 Then
                    prevRow = -1
                    calcGreenUpIndividual()
                    gridInterface.refreshCells()
                Else
                    Dim BTP As betfairTabPage = CType(TabControl2.TabPages(selectedLayoutRow - 1), betfairTabPage)
                    BTP.prevRow = -1
                    BTP.calcGreenUpIndividual()
                    BTP.gridInterface.refreshCells()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same row routing as closeAllButton_Click, but the first argument is True.
    ''' </summary>
    Private Sub altCloseAllButton_Click(sender As Object, e As EventArgs) Handles altCloseAllButton.Click
        If selectedLayoutRow = 0 Then
            placeMultiGreenUpBets(True, False, Nothing)
        Else
            CType(TabControl2.TabPages(selectedLayoutRow - 1), betfairTabPage).placeMultiGreenUpBets(True, False, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Mirrored to every child page without a selected-tab check.
    ''' </summary>
    Private Sub dontWaitOffsetMatchCB_CheckedChanged(sender As Object, e As EventArgs) Handles dontWaitOffsetMatchCB.CheckedChanged
        Try
            If TabControl2.TabCount <> 0 Then
                For tabIdx As Integer = 0 To TabControl2.TabCount - 1
                    Dim TP As betfairTabPage = TabControl2.TabPages(tabIdx)
                    TP.dontWaitOffsetMatchCB.Checked = dontWaitOffsetMatchCB.Checked
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Both switch buttons call the same toggle.
    ''' </summary>
    Private Sub ladderToGridButton_Click(sender As Object, e As EventArgs) Handles ladderToGridButton.Click
        switchInterfaceClicked()
    End Sub

    Private Sub manualRefreshIcon_Click(sender As Object, e As EventArgs) Handles manualRefreshIcon.Click
        Try
            ' Focus is moved off the clicked control to the header panel. A refresh of prices,
            ' then bets, is made only when a market is loaded.
            pricesHeaderRightPanel.Focus()
            If currentMarketId <> "" Then
                requestRefresh()
                requestBetsRefreshWaitReady()
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub leftPanel_Resize(sender As Object, e As EventArgs) Handles leftPanel.Resize
        ' A width of 12 is not saved; any other width is persisted as the market tree width.
        If leftPanel.Width <> 12 Then
            My.Settings.marketTreeWidth = leftPanel.Width
        End If

    End Sub


    ''' <summary>
    ''' Same toggle as ladderToGridButton_Click.
    ''' </summary>
    Private Sub gridToLadderButton_Click(sender As Object, e As EventArgs) Handles gridToLadderButton.Click
        switchInterfaceClicked()
    End Sub

End Class
