' Keeps a betting tab page and the child market pages in its TabControl2 in step. When a page with
' no parentTabPage changes an option, it copies the new value onto each child whose parentTabPage
' has the same uniqueId as the tab selected in MainForm.TabControl1. A child page does not pass
' the change on, so a copied value never bounces back. selectCouponMarket moves the chosen
' market's bets grid and bets manager panel into the host page's panels and records the selected
' layout row; the value 0 means the host itself and n means TabControl2 page n-1, which
' toggleDutchProfit relies on. The other handlers cover dragging markets in from a tree,
' mouse-wheel redirection, the options panel and manual refreshes, and most of them wrap their
' work in a Try whose Catch is empty.
Imports System.Net.Http
Imports Newtonsoft.Json
Imports EO.WebBrowser
Imports EO.WinForm

Partial Public Class betfairTabPage : Inherits TabPage

    ''' <summary>
    ''' Makes this page's market the active one in the page that hosts it. That host is the parent
    ''' page for a child market and the page itself otherwise. The method swaps the displayed bets
    ''' grid and bets manager, refreshes every grid, and then updates the controls that depend on
    ''' the selected market.
    ''' </summary>
    Public Sub selectCouponMarket(Optional ByVal scrollIntoView As Boolean = False)
        ' The page that owns the SP and keep option checkboxes: the parent for a child market,
        ' otherwise this page.
        Dim tempParent As betfairTabPage
        ' Starts as False, the Visual Basic default, and becomes True only when the selected row
        ' actually changes, so the refresh block below runs only on a real switch.
        Dim marketRowSelected As Boolean

        Try

            ' Child market: its grid and bets manager are shown inside the parent's panels, and
            ' the parent's selectedLayoutRow is set to this page's row.
            If Not IsNothing(parentTabPage) Then
                If parentTabPage.selectedLayoutRow <> layoutRow Then
                    parentTabPage.selectedLayoutRow = layoutRow
                    ' Removes whatever control sits first in the parent's bottom bets panel, so
                    ' the panel is expected to hold exactly one grid. If the panel is empty,
                    ' Controls(0) throws and the Catch ends the method with the row already
                    ' recorded as selected.
                    parentTabPage.betsBottomPanel.Controls.Remove(parentTabPage.betsBottomPanel.Controls(0))
                    parentTabPage.betsBottomPanel.Controls.Add(betsManGrid)

                    ' The count is taken once before the loop; this is sound only because the loop
                    ' exits straight after its single removal, so shifted indices are never read.
                    Dim pricesCount As Integer = parentTabPage.pricesPanel.ContentPanel.Controls.Count - 1
                    Dim indPrice = 0
                    While indPrice <= pricesCount
                        ' Only the first control named "BetsManager" is removed, and this page's
                        ' panel is then added in its place.
                        If parentTabPage.pricesPanel.ContentPanel.Controls(indPrice).Name = "BetsManager" Then
                            parentTabPage.pricesPanel.ContentPanel.Controls.Remove(parentTabPage.pricesPanel.ContentPanel.Controls(indPrice))
                            Exit While
                        End If
                        indPrice = indPrice + 1
                    End While

                    parentTabPage.pricesPanel.ContentPanel.Controls.Add(betsManagerMasterPanel)
                    ' The timer interval is in milliseconds and the rate control shows seconds, so
                    ' an interval of 2000 displays as 2.
                    parentTabPage.refreshRate.Value = refreshTimer.Interval / 1000
                    parentTabPage.Text = currentMarket
                    marketRowSelected = True
                End If
            Else
                ' Top-level page: puts back its own main grid and bets manager panel in place of
                ' whichever child market was shown.
                If selectedLayoutRow <> layoutRow Then
                    betsBottomPanel.Controls.Remove(betsBottomPanel.Controls(0))
                    betsBottomPanel.Controls.Add(mainBetsManGrid)

                    Dim pricesCount As Integer = pricesPanel.ContentPanel.Controls.Count - 1
                    Dim indPrice = 0
                    While indPrice <= pricesCount
                        If pricesPanel.ContentPanel.Controls(indPrice).Name = "BetsManager" Then
                            pricesPanel.ContentPanel.Controls.Remove(pricesPanel.ContentPanel.Controls(indPrice))
                            Exit While
                        End If
                        indPrice = indPrice + 1
                    End While

                    pricesPanel.ContentPanel.Controls.Add(mainBetsManagerPanel)
                    ' Row 0 stands for the top-level page's own market.
                    selectedLayoutRow = 0
                    marketRowSelected = True
                    Me.Text = currentMarket
                    refreshRate.Value = refreshTimer.Interval / 1000
                End If
            End If

            ' Refreshes the parent first, then this page, then every child page, so all grids and
            ' bets managers redraw against the new selection.
            If marketRowSelected Then
                If Not IsNothing(parentTabPage) Then
                    parentTabPage.gridInterface.refreshCells()
                    parentTabPage.betsManagerPanel.updateMyBetsManager(0, 0, 0)
                End If

                betsManagerPanel.updateMyBetsManager(0, 0, 0)
                gridInterface.refreshCells()

                If Not IsNothing(parentTabPage) Then
                    ' Every child in the host's TabControl2 is refreshed, not only the selected
                    ' one. The CType throws if a tab page there is not a betfairTabPage.
                    If parentTabPage.TabControl2.TabCount <> 0 Then
                        Dim indTab = 0
                        While indTab <= parentTabPage.TabControl2.TabCount - 1
                            Dim ourTab = CType(parentTabPage.TabControl2.TabPages(indTab), betfairTabPage)
                            ourTab.betsManagerPanel.updateMyBetsManager(0, 0, 0)
                            ourTab.gridInterface.refreshCells()
                            indTab = indTab + 1
                        End While
                    End If
                Else

                    If TabControl2.TabCount <> 0 Then
                        Dim indTab = 0
                        While indTab <= TabControl2.TabCount - 1
                            Dim ourTab = CType(TabControl2.TabPages(indTab), betfairTabPage)
                            ourTab.betsManagerPanel.updateMyBetsManager(0, 0, 0)
                            ourTab.gridInterface.refreshCells()
                            indTab = indTab + 1
                        End While
                    End If
                End If

                If Not IsNothing(parentTabPage) Then
                    tempParent = parentTabPage
                Else
                    tempParent = Me
                End If
                ' The SP and keep option controls follow this market's bspMarket and keepBetMarket
                ' flags, so switching markets shows or hides them on the host.
                If bspMarket Then
                    tempParent.spInPlayCheckBox.Visible = True
                    tempParent.keepTickOffsetSPCB.Visible = True
                Else
                    tempParent.spInPlayCheckBox.Visible = False
                    tempParent.keepTickOffsetSPCB.Visible = False
                End If
                If keepBetMarket Then
                    tempParent.keepInPlayCheckbox.Visible = True
                    tempParent.keepTickOffsetInPlayCB.Visible = True
                Else
                    tempParent.keepInPlayCheckbox.Visible = False
                    tempParent.keepTickOffsetInPlayCB.Visible = False
                End If
            End If

            ' Scrolls the host's layout panel, because a child page's row is drawn there and not
            ' in its own panel.
            If scrollIntoView Then
                If Not IsNothing(parentTabPage) Then
                    parentTabPage.pricesPanelTableLayoutPanel.scrollGridIntoView(layoutRow)
                Else
                    pricesPanelTableLayoutPanel.scrollGridIntoView(layoutRow)
                End If

            End If

            ' These updates run on every call, even when the row was already selected and nothing
            ' above changed.
            BetfairBalance.updateDisplay()
            checkFieldButtonsAvailable()
            calculateDutchStakes()

            ' The stop-loss button is active exactly when at least one stop loss is counted; zero
            ' or a negative count turns it off.
            If stopLossCount > 0 Then
                setStopLossButtonActive(True)
            Else
                setStopLossButtonActive(False)
            End If

            displayTime()

            highlightGridPresetStakes()

            MainForm.setSoundNotificationsIcon()
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Copies this checkbox to the child pages of the selected main tab. Setting a child's checkbox
    ''' fires the child's own copy of this handler, which copies nothing because the child has a
    ''' parentTabPage. The same guard and copy loop appear in the option handlers that follow.
    ''' </summary>
    Private Sub cancelAfterMatchCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles cancelAfterMatchCheckBox.CheckedChanged

        Try

            If IsNothing(parentTabPage) Then
                If TabControl2.TabCount <> 0 Then
                    Dim indTab = 0
                    While indTab <= TabControl2.TabCount - 1
                        Dim ourTab = CType(TabControl2.TabPages(indTab), betfairTabPage)
                        ' The selected main tab is looked up on every pass. Only children whose
                        ' parentTabPage has the same uniqueId as that tab are changed, so a page
                        ' that is not currently selected copies to no children.
                        If ourTab.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                            ourTab.cancelAfterMatchCheckBox.Checked = cancelAfterMatchCheckBox.Checked
                        End If
                        indTab = indTab + 1
                    End While
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Copies the dutch target to the child pages, then recalculates stakes on this page.
    ''' </summary>
    Private Sub dutchProfitInput_TextChanged(sender As Object, e As EventArgs) Handles dutchProfitInput.TextChanged

        Try

            If IsNothing(parentTabPage) Then
                If TabControl2.TabCount <> 0 Then
                    Dim indTab = 0
                    While indTab <= TabControl2.TabCount - 1
                        Dim ourTab = CType(TabControl2.TabPages(indTab), betfairTabPage)
                        If ourTab.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                            ourTab.dutchProfitInput.Text = dutchProfitInput.Text
                        End If
                        indTab = indTab + 1
                    End While
                End If
            End If

            ' Runs on the child pages too, because a copied value fires their handler, so each
            ' page recalculates its dutch stakes from the new figure.
            calculateDutchStakes()
            gridInterface.refreshCells()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Copies the fill-or-kill checkbox to the child pages of the selected main tab.
    ''' </summary>
    Private Sub fillKillCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles fillKillCheckBox.CheckedChanged
        Try
            If IsNothing(parentTabPage) Then
                If TabControl2.TabCount <> 0 Then
                    Dim indTab = 0
                    While indTab <= TabControl2.TabCount - 1
                        Dim ourTab = CType(TabControl2.TabPages(indTab), betfairTabPage)
                        If ourTab.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                            ourTab.fillKillCheckBox.Checked = fillKillCheckBox.Checked
                        End If
                        indTab = indTab + 1
                    End While
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Copies the fill-or-kill delay value to the child pages in the same way.
    ''' </summary>
    Private Sub fillKillDelay_ValueChanged(sender As Object, e As EventArgs) Handles fillKillDelay.ValueChanged

        Try

            If IsNothing(parentTabPage) Then
                If TabControl2.TabCount <> 0 Then
                    Dim indTab = 0
                    While indTab <= TabControl2.TabCount - 1
                        Dim ourTab = CType(TabControl2.TabPages(indTab), betfairTabPage)
                        If ourTab.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                            ourTab.fillKillDelay.Value = fillKillDelay.Value
                        End If
                        indTab = indTab + 1
                    End While
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Copies the tick offset fill percentage to the child pages.
    ''' </summary>
    Private Sub tickOffsetFillPerc_ValueChanged(sender As Object, e As EventArgs) Handles tickOffsetFillPerc.ValueChanged
        Try
            If IsNothing(parentTabPage) Then
                If TabControl2.TabCount <> 0 Then
                    Dim indTab = 0
                    While indTab <= TabControl2.TabCount - 1
                        Dim ourTab = CType(TabControl2.TabPages(indTab), betfairTabPage)
                        If ourTab.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                            ourTab.tickOffsetFillPerc.Value = tickOffsetFillPerc.Value
                        End If
                        indTab = indTab + 1
                    End While
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Copies the auto-green setting to the child pages.
    ''' </summary>
    Private Sub AutoGreenCB_CheckedChanged(sender As Object, e As EventArgs) Handles AutoGreenCB.CheckedChanged
        Try
            If IsNothing(parentTabPage) Then
                If TabControl2.TabCount <> 0 Then
                    Dim indTab = 0
                    While indTab <= TabControl2.TabCount - 1
                        Dim ourTab = CType(TabControl2.TabPages(indTab), betfairTabPage)
                        If ourTab.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                            ourTab.AutoGreenCB.Checked = AutoGreenCB.Checked
                        End If
                        indTab = indTab + 1
                    End While
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Copies the verify-bets setting to the child pages.
    ''' </summary>
    Private Sub verifyBetsCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles verifyBetsCheckBox.CheckedChanged

        Try

            If IsNothing(parentTabPage) Then
                If TabControl2.TabCount <> 0 Then
                    Dim indTab = 0
                    While indTab <= TabControl2.TabCount - 1
                        Dim ourTab = CType(TabControl2.TabPages(indTab), betfairTabPage)
                        If ourTab.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                            ourTab.verifyBetsCheckBox.Checked = verifyBetsCheckBox.Checked
                        End If
                        indTab = indTab + 1
                    End While
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Copies the override-odds checkbox to the child pages.
    ''' </summary>
    Private Sub overrideOddsCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles overrideOddsCheckBox.CheckedChanged
        Try
            If IsNothing(parentTabPage) Then
                If TabControl2.TabCount <> 0 Then
                    Dim indTab = 0
                    While indTab <= TabControl2.TabCount - 1
                        Dim ourTab = CType(TabControl2.TabPages(indTab), betfairTabPage)
                        If ourTab.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                            ourTab.overrideOddsCheckBox.Checked = overrideOddsCheckBox.Checked
                        End If
                        indTab = indTab + 1
                    End While
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Copies the stake text to the child pages as it is typed, including partial or non-numeric
    ''' text.
    ''' </summary>
    Private Sub stakeInput_TextChanged(sender As Object, e As EventArgs) Handles stakeInput.TextChanged
        Try
            If IsNothing(parentTabPage) Then
                If TabControl2.TabCount <> 0 Then
                    Dim indTab = 0
                    While indTab <= TabControl2.TabCount - 1
                        Dim ourTab = CType(TabControl2.TabPages(indTab), betfairTabPage)
                        If ourTab.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                            ourTab.stakeInput.Text = stakeInput.Text
                        End If
                        indTab = indTab + 1
                    End While
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Copies the odds text to the child pages.
    ''' </summary>
    Private Sub oddsInput_TextChanged(sender As Object, e As EventArgs) Handles oddsInput.TextChanged

        Try

            If IsNothing(parentTabPage) Then
                If TabControl2.TabCount <> 0 Then
                    Dim indTab = 0
                    While indTab <= TabControl2.TabCount - 1
                        Dim ourTab = CType(TabControl2.TabPages(indTab), betfairTabPage)
                        If ourTab.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                            ourTab.oddsInput.Text = oddsInput.Text
                        End If
                        indTab = indTab + 1
                    End While
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Copies the back odds text to the child pages.
    ''' </summary>
    Private Sub backOddsInput_TextChanged(sender As Object, e As EventArgs) Handles backOddsInput.TextChanged

        Try

            If IsNothing(parentTabPage) Then
                If TabControl2.TabCount <> 0 Then
                    Dim indTab = 0
                    While indTab <= TabControl2.TabCount - 1
                        Dim ourTab = CType(TabControl2.TabPages(indTab), betfairTabPage)
                        If ourTab.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                            ourTab.backOddsInput.Text = backOddsInput.Text
                        End If
                        indTab = indTab + 1
                    End While
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Accepts a market dragged from a tree. The node's Tag is read as an eventTreeNode and handed
    ''' to MainForm.addCouponMarket, which adds it as a coupon market.
    ''' </summary>
    Private Sub pricesPanelTableLayoutPanel_DragDrop(sender As Object, e As DragEventArgs) Handles pricesPanelTableLayoutPanel.DragDrop

        Try
            ' If the dropped data is not a TreeNode, treeNode is Nothing and reading its Tag
            ' throws, so the drop is ignored through the Catch.
            Dim treeNode As TreeNode = e.Data.GetData("System.Windows.Forms.TreeNode")
            Dim markettoadd As eventTreeNode = treeNode.Tag
            e.Effect = DragDropEffects.None
            MainForm.addCouponMarket(markettoadd, Nothing)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Shows the copy cursor only when the drag carries a TreeNode. The True argument also accepts
    ''' data that can be converted to that format.
    ''' </summary>
    Private Sub pricesPanelTableLayoutPanel_DragEnter(sender As Object, e As DragEventArgs) Handles pricesPanelTableLayoutPanel.DragEnter

        Try

            If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' While the pointer is over the grid area, the space bar is ignored by the application-level
    ''' keyboard handling. If the user setting allows it, mouse-wheel messages are also redirected
    ''' to the grid.
    ''' </summary>
    Private Sub pricesPanelTableLayoutPanel_MouseEnter(sender As Object, e As EventArgs) Handles pricesPanelTableLayoutPanel.MouseEnter

        Try
            ApplicationLevelKeyboardEvents.ignoreSpaceBar = True
            If My.Settings.mouseWheelScrollsGrid Then
                Dim ourTab As betfairTabPage
                If IsNothing(parentTabPage) Then
                    ourTab = Me
                Else
                    ourTab = parentTabPage
                End If
                ' The filter targets the host page's layout panel, so over a child page's panel
                ' the wheel scrolls the host grid that actually shows the rows.
                RedirectMessageFilter.AddMessageFilter(ourTab.pricesPanelTableLayoutPanel.Handle)
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Undoes MouseEnter. The filter is removed without naming a handle, so it must pair with the
    ''' filter added on entry.
    ''' </summary>
    Private Sub pricesPanelTableLayoutPanel_MouseLeave(sender As Object, e As EventArgs) Handles pricesPanelTableLayoutPanel.MouseLeave
        Try

            ApplicationLevelKeyboardEvents.ignoreSpaceBar = False

            If My.Settings.mouseWheelScrollsGrid Then
                RedirectMessageFilter.RemoveMessageFilter()
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub pricesPanelTableLayoutPanel_Paint(sender As Object, e As PaintEventArgs) Handles pricesPanelTableLayoutPanel.Paint

        Try
            If betfairInterfaceType = BFInterfaceType.WEB_ONLY Then

                If marketClosed Then
                    Dim drawFont As Font
                    Dim drawFontFamily = New FontFamily("Courier")
                    Dim drawFontEmSize As Single = 90
                    drawFont = New Font(drawFontFamily, drawFontEmSize)
                    Dim stringSize As SizeF
                    stringSize = e.Graphics.MeasureString("Market Closed", drawFont)

                    Dim xVal As Integer = CType((CType(e.Graphics.VisibleClipBounds.Width, Single) / 2 - stringSize.Width / 2), Integer)
                    Dim yVal As Integer = CType((CType(e.Graphics.VisibleClipBounds.Height, Single) / 2 - stringSize.Height / 2), Integer)
                    drawFont.Dispose()
                    drawFontFamily.Dispose()

                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Redirects wheel messages to the quick pick list while the pointer is over it, so the list
    ''' scrolls under the mouse.
    ''' </summary>
    Private Sub quickPickList_MouseEnter(sender As Object, e As EventArgs) Handles quickPickList.MouseEnter
        RedirectMessageFilter.AddMessageFilter(quickPickList.Handle)
    End Sub

    Private Sub quickPickList_MouseLeave(sender As Object, e As EventArgs) Handles quickPickList.MouseLeave
        RedirectMessageFilter.RemoveMessageFilter()
    End Sub

    ''' <summary>
    ''' Switches market when the user picks a different entry in the quick pick list, carrying each
    ''' market's options with it.
    ''' </summary>
    Private Sub quickPickListManuallySelected()

        'if the quick selection list selection has be changed manually
        Try

            ' Selections made while markets are being added or auto-selected are ignored, as is a
            ' selecIndex of -1 (nothing selected). Or and And here evaluate every operand.
            If Not (addingMarkets Or autoselecting) And Not quickPickList.selecIndex = -1 Then
                Dim refEvent As eventTreeNode = quickPickList.Items(quickPickList.selecIndex)
                ' Picking the market that is already open does nothing, so its options are not
                ' saved and reloaded needlessly.
                If Not currentMarketId = refEvent.bfEvent.eventId Then
                    ' Options are saved under the outgoing currentMarketId before the new market
                    ' opens, then restored under the incoming event id, so each market keeps its
                    ' own settings.
                    saveMarketOptions(currentMarketId)
                    quickPickList.openMarketOrCoupon(refEvent)
                    restoreMarketOptions(refEvent.bfEvent.eventId)
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Writes the commission settings and every current bet to the diagnostic log, then forces a
    ''' fresh bets refresh.
    ''' </summary>
    Private Sub refreshBetsButton_Click(sender As Object, e As EventArgs) Handles refreshBetsButton.Click

        Try

            logDiagnostic(Me, "Commission rate:" & commissionRate & ", Net applied:" & nettProfitAndLoss, Nothing)
            For Each bet As MUBet In refreshBetsObj.currentBets
                logDiagnostic(Me, "MUBet:", bet)
            Next
            ' The flag is set before the request, so the refresh that follows runs with the
            ' previous update marked as failed.
            updateMyBetsFailed = True
            requestBetsRefreshWaitReady()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Saves the new height of the top panel as a user preference and in mainTopPanelHeightSaved.
    ''' It then resizes the ladders to fit the remaining space and notifies listeners.
    ''' </summary>
    Private Sub betsSplitter_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles betsSplitter.SplitterMoved

        My.Settings.prefBetsGridHeight = mainTopPanel.Height
        mainTopPanelHeightSaved = mainTopPanel.Height
        ' The ladders container is sized to the prices content height less 20 pixels.
        laddersContainer.Height = pricesPanel.ContentPanel.Height - 20
        RaiseEvent betsManagerResized()

    End Sub

    Private Sub dutchLabel_Click(sender As Object, e As EventArgs) Handles dutchLabel.Click
        toggleDutchProfit()
    End Sub

    ''' <summary>
    ''' Switches dutching between a profit target and a liability target, then recalculates stakes
    ''' for whichever market is selected.
    ''' </summary>
    Private Sub toggleDutchProfit()

        dutchProfit = Not dutchProfit
        If dutchProfit Then
            dutchLabel.Text = "Dutch profit required"
        Else
            dutchLabel.Text = "Dutch liability required"
        End If

        Try
            Dim updatePage As betfairTabPage

            ' Maps the layout row to a page: row 0 is this page, and row 3 gives
            ' TabControl2.TabPages(2).
            If selectedLayoutRow = 0 Then
                updatePage = Me
            Else
                updatePage = CType(TabControl2.TabPages(selectedLayoutRow - 1), betfairTabPage)
            End If

            updatePage.calculateDutchStakes()
            updatePage.gridInterface.refreshCells()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'betfairTabPage
        '
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' With specific False the options panel toggles. With specific True it is collapsed unless
    ''' visble is True.
    ''' </summary>
    Public Sub toggleOptionsPanel(ByVal specific As Boolean, Optional ByVal visble As Boolean = False)

        If specific = False Then
            masterTopPanel.collapsed = Not masterTopPanel.collapsed
        Else
            If visble = False Then
                masterTopPanel.collapsed = True
            Else
                masterTopPanel.collapsed = False
            End If

        End If
        ' positionBetsManager can also run from the collapsedChanged handler when collapsed
        ' changes, so it may run twice for one toggle.
        positionBetsManager()

    End Sub

    ''' <summary>
    ''' Keeps the main form's menu check mark in step with whether the options panel is showing.
    ''' </summary>
    Private Sub optionsPanel_collapsedChanged() Handles masterTopPanel.collapsedChanged
        MainForm.displayBettingOptionsMenuItem.Checked = Not masterTopPanel.collapsed
        positionBetsManager()
    End Sub

    Private Sub marketsRefreshButton_Click(sender As Object, e As EventArgs) Handles marketsRefreshButton.Click
        ' Reloads the market list. The True and Nothing arguments are passed to listMarkets as
        ' they stand.
        listMarkets(True, Nothing)
    End Sub

    Public Sub expandLeftPanel()
        leftPanel.collapsed = False
    End Sub

    Private Sub manualRefreshButton_Click(sender As Object, e As EventArgs) Handles manualRefreshButton.Click

        'manually refresh prices and bets
        Try
            ' Skipped when no market is loaded, as an empty currentMarketId means there is nothing
            ' to refresh.
            If Not currentMarketId = "" Then
                requestRefresh()
                requestBetsRefreshWaitReady()
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub autoRefreshTickBox_CheckedChanged(sender As Object, e As EventArgs) Handles autoRefreshTickBox.CheckedChanged

        Try
            ' The autoRefresh field is set on every page, the child pages included, when the
            ' copied value fires their handler.
            autoRefresh = autoRefreshTickBox.Checked
            If IsNothing(parentTabPage) Then
                If TabControl2.TabCount <> 0 Then
                    Dim indTab = 0
                    While indTab <= TabControl2.TabCount - 1
                        Dim ourTab = CType(TabControl2.TabPages(indTab), betfairTabPage)
                        If ourTab.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                            ourTab.autoRefreshTickBox.Checked = autoRefreshTickBox.Checked
                        End If
                        indTab = indTab + 1
                    End While
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Makes keep-in-play and SP-in-play mutually exclusive. Checking this box clears SP-in-play
    ''' and both tick-offset boxes, while unchecking it leaves them alone.
    ''' </summary>
    Private Sub keepInPlayCheckbox_CheckedChanged(sender As Object, e As EventArgs) Handles keepInPlayCheckbox.CheckedChanged

        Try

            ' Plain And evaluates both sides, but only IsNothing reads the control, so a missing
            ' checkbox is just skipped.
            If keepInPlayCheckbox.Checked = True And Not IsNothing(spInPlayCheckBox) Then
                spInPlayCheckBox.Checked = False
            End If
            If keepInPlayCheckbox.Checked = True And Not IsNothing(keepTickOffsetInPlayCB) Then
                keepTickOffsetInPlayCB.Checked = False
            End If
            If keepInPlayCheckbox.Checked = True And Not IsNothing(keepTickOffsetSPCB) Then
                keepTickOffsetSPCB.Checked = False
            End If

            ' All four checkbox states are copied, not just this one, because the step above may
            ' have cleared the other three.
            If IsNothing(parentTabPage) Then
                If TabControl2.TabCount <> 0 Then
                    Dim indTab = 0
                    While indTab <= TabControl2.TabCount - 1
                        Dim ourTab = CType(TabControl2.TabPages(indTab), betfairTabPage)
                        If ourTab.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                            ourTab.keepInPlayCheckbox.Checked = keepInPlayCheckbox.Checked
                            ourTab.keepTickOffsetInPlayCB.Checked = keepTickOffsetInPlayCB.Checked
                            ourTab.keepTickOffsetSPCB.Checked = keepTickOffsetSPCB.Checked
                            ourTab.spInPlayCheckBox.Checked = spInPlayCheckBox.Checked
                        End If
                        indTab = indTab + 1
                    End While
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Mirror of keepInPlayCheckbox_CheckedChanged. Checking SP-in-play clears keep-in-play and
    ''' both tick-offset boxes, then copies all four states to the child pages.
    ''' </summary>
    Private Sub spInPlayCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles spInPlayCheckBox.CheckedChanged

        Try

            If spInPlayCheckBox.Checked = True AndAlso Not IsNothing(keepInPlayCheckbox) Then
                keepInPlayCheckbox.Checked = False
            End If
            If spInPlayCheckBox.Checked = True AndAlso Not IsNothing(keepTickOffsetInPlayCB) Then
                keepTickOffsetInPlayCB.Checked = False
            End If
            If spInPlayCheckBox.Checked = True AndAlso Not IsNothing(keepTickOffsetSPCB) Then
                keepTickOffsetSPCB.Checked = False
            End If

            If IsNothing(parentTabPage) Then
                If TabControl2.TabCount <> 0 Then
                    Dim indTab = 0
                    While indTab <= TabControl2.TabCount - 1
                        Dim ourTab = CType(TabControl2.TabPages(indTab), betfairTabPage)
                        If ourTab.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                            ourTab.keepInPlayCheckbox.Checked = keepInPlayCheckbox.Checked
                            ourTab.keepTickOffsetInPlayCB.Checked = keepTickOffsetInPlayCB.Checked
                            ourTab.keepTickOffsetSPCB.Checked = keepTickOffsetSPCB.Checked
                            ourTab.spInPlayCheckBox.Checked = spInPlayCheckBox.Checked
                        End If
                        indTab = indTab + 1
                    End While
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Copies the override back odds text to the child pages of the selected main tab.
    ''' </summary>
    Private Sub overrideBackOddsTB_TextChanged(sender As Object, e As EventArgs) Handles overrideBackOddsTB.TextChanged
        Try
            If IsNothing(parentTabPage) Then
                If TabControl2.TabCount <> 0 Then
                    Dim indTab = 0
                    While indTab <= TabControl2.TabCount - 1
                        Dim ourTab = CType(TabControl2.TabPages(indTab), betfairTabPage)
                        If ourTab.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                            ourTab.overrideBackOddsTB.Text = overrideBackOddsTB.Text
                        End If
                        indTab = indTab + 1
                    End While
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub
End Class
