' Handles the field-bet button, saves and restores the trading state of each market, fills the
' quick pick list by drag and drop, and runs the timer that moves between quick pick markets. A
' field bet goes to this page and optionally to every tab of TabControl2, on the UI thread when
' bets are verified and on a background thread otherwise; the abortFieldBetPlacement and
' fieldBetPlacementInProgress flags link that thread to the rest of the page. saveMarketOptions
' copies open trades from BetsData into the marketOptionsSaved array, keyed by market id, and
' restoreMarketOptions writes them back. On each tick selectMarketTimer_Tick does housekeeping,
' then handles at most one spreadsheet trigger, then the auto-select and wait-until-off modes. In
' those modes the market after the selected one is fetched ahead by queueNextQuickPickMarket
' through the locked autoSelectQueue.
Imports System.Threading
Partial Public Class betfairTabPage
    Inherits System.Windows.Forms.TabPage

    'Betfair pane vars

    Private Sub backFieldButton_Click(sender As Object, e As EventArgs) Handles backFieldButton.Click
        ' Sends the field bet either to one page or to every page, depending on the apply-to-all
        ' box and on how many extra tabs exist.
        Try
            ' Only one page gets the bet: selectedLayoutRow 0 is this page, and any other value n
            ' is tab n-1 of TabControl2.
            If Me.TabControl2.TabCount = 0 Or Not Me.fieldBetApplyToAllMarkets.Checked Then
                If selectedLayoutRow = 0 Then
                    backField(True, verifyBetsCheckBox.Checked, 0D, 0D, False)
                Else
                    ' For example, selectedLayoutRow 2 picks TabPages(1).
                    CType(Me.TabControl2.TabPages(selectedLayoutRow - 1), betfairTabPage).backField(True, verifyBetsCheckBox.Checked, 0D, 0D, False)
                End If
            Else
                ' Without verification, this page and all tabs are handled on a worker thread, so
                ' the button returns at once.
                If verifyBetsCheckBox.Checked = False Then
                    Dim backFieldThread As Threading.Thread
                    backFieldThread = New Thread(AddressOf Me.backFieldThread)
                    backFieldThread.IsBackground = True
                    ' Both flags are set before Start, so the worker begins with abort cleared and
                    ' other code sees placement in progress at once.
                    abortFieldBetPlacement = False
                    fieldBetPlacementInProgress = True
                    backFieldThread.Start()

                Else
                    ' With verification, this page and then each tab are handled in order on the
                    ' UI thread, and no abort flag is checked.
                    backField(True, True, 0D, 0D, False)
                    For x As Integer = 0 To Me.TabControl2.TabCount - 1
                        CType(Me.TabControl2.TabPages(x), betfairTabPage).backField(True, True, 0D, 0D, False)
                    Next
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Worker body: this page is always handled first. abortFieldBetPlacement is read before each
    ''' tab, so setting it from elsewhere skips the tabs not yet reached.
    ''' </summary>
    Private Sub backFieldThread()
        Try
            backField(False, False, 0D, 0D, False)
            For x As Integer = 0 To Me.TabControl2.TabCount - 1
                If Not abortFieldBetPlacement Then
                    CType(Me.TabControl2.TabPages(x), betfairTabPage).backField(False, False, 0D, 0D, False)
                End If
            Next
            ' Reached only when the loop ends without an exception, because the Catch below
            ' ignores errors.
            fieldBetPlacementInProgress = False
        Catch ex As Exception
        End Try
    End Sub
    Public Sub saveMarketOptions(ByVal id As String)
        ' Finds the entry for id or appends one, then rebuilds its open-trade list from BetsData.
        Try
            Dim saved As Boolean = False
            Dim marketIndex As Integer
            ' Linear search. The first entry with a matching id is reused.
            If Not marketOptionsSaved.Length = 0 Then
                For a As Integer = 0 To marketOptionsSaved.Length - 1
                    If marketOptionsSaved(a).id = id Then
                        marketIndex = a
                        saved = True
                        Exit For
                    End If
                Next
            End If
            If saved = False Then
                ' ReDim Preserve to the current Length adds one slot. For example, a length of 3
                ' becomes indices 0 to 3, and index 3 takes the new entry.
                ReDim Preserve marketOptionsSaved(marketOptionsSaved.Length)
                marketIndex = marketOptionsSaved.Length - 1
                marketOptionsSaved(marketIndex) = New marketOptions
            End If
            marketOptionsSaved(marketIndex).id = id
            ' The count is reset so a repeat save overwrites from slot 1. The arrays are not
            ' shrunk, but restore reads only up to openTrades.
            marketOptionsSaved(marketIndex).openTrades = 0
            ' Trades are copied only in trading mode with the grid layout. Otherwise the entry is
            ' kept with zero trades.
            If tradingModeCheckBox.Checked And betfairInterfaceType = LayoutType.Grid Then
                For x As Integer = 0 To BetsData.Rows.Count - 1
                    ' A row counts as an open trade when BetStatus is neither "0" nor empty.
                    If BetsData.Rows(x)("BetStatus").ToString <> "0" And BetsData.Rows(x)("BetStatus").ToString <> "" Then
                        marketOptionsSaved(marketIndex).openTrades = marketOptionsSaved(marketIndex).openTrades + 1
                        ' The trade arrays are used from index 1. Slot 0 stays unused, so the
                        ' third open row gives openTrades 3, arrays of length 4 and values at
                        ' index 3.
                        ReDim Preserve marketOptionsSaved(marketIndex).tradeSelection(marketOptionsSaved(marketIndex).openTrades)
                        ReDim Preserve marketOptionsSaved(marketIndex).tradeStatus(marketOptionsSaved(marketIndex).openTrades)
                        ReDim Preserve marketOptionsSaved(marketIndex).tradeReqStake(marketOptionsSaved(marketIndex).openTrades)
                        ReDim Preserve marketOptionsSaved(marketIndex).levelProfitStake(marketOptionsSaved(marketIndex).openTrades)
                        ReDim Preserve marketOptionsSaved(marketIndex).matchedOdds(marketOptionsSaved(marketIndex).openTrades)
                        marketOptionsSaved(marketIndex).tradeSelection(marketOptionsSaved(marketIndex).openTrades) = BetsData.Rows(x)("Selection").ToString
                        marketOptionsSaved(marketIndex).tradeStatus(marketOptionsSaved(marketIndex).openTrades) = BetsData.Rows(x)("BetStatus").ToString
                        marketOptionsSaved(marketIndex).tradeReqStake(marketOptionsSaved(marketIndex).openTrades) = BetsData.Rows(x)("RequestedStake").ToString
                        marketOptionsSaved(marketIndex).levelProfitStake(marketOptionsSaved(marketIndex).openTrades) = BetsData.Rows(x)("TradingModeLevelProfitStake").ToString
                        marketOptionsSaved(marketIndex).matchedOdds(marketOptionsSaved(marketIndex).openTrades) = BetsData.Rows(x)("MatchedOdds").ToString
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub
    Public Sub restoreMarketOptions(ByVal id As String)
        ' Finds the first entry for id and, for each saved trade 1 to openTrades, writes its four
        ' fields onto every BetsData row with the same Selection.
        Try
            If Not marketOptionsSaved.Length = 0 Then
                For x As Integer = 0 To marketOptionsSaved.Length - 1
                    If marketOptionsSaved(x).id = id Then
                        ' An entry with no trades leaves BetsData unchanged.
                        If marketOptionsSaved(x).openTrades = 0 Then Exit For
                        For a As Integer = 1 To marketOptionsSaved(x).openTrades
                            For i As Integer = 0 To BetsData.Rows.Count - 1
                                ' Every row matching the selection is updated, not just the first.
                                If BetsData.Rows(i)("Selection") = marketOptionsSaved(x).tradeSelection(a) Then
                                    BetsData.Rows(i)("BetStatus") = marketOptionsSaved(x).tradeStatus(a)
                                    BetsData.Rows(i)("RequestedStake") = marketOptionsSaved(x).tradeReqStake(a)
                                    BetsData.Rows(i)("TradingModeLevelProfitStake") = marketOptionsSaved(x).levelProfitStake(a)
                                    BetsData.Rows(i)("MatchedOdds") = marketOptionsSaved(x).matchedOdds(a)
                                End If
                            Next
                        Next
                        ' Only the first entry with this id is used.
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub dragDropQuickPickList(ByVal e As DragEventArgs)
        ' Adds a dropped tree node to the quick pick list. A node with a start time goes in alone;
        ' otherwise each of its child nodes with a start time goes in.
        Try
            Dim eventTreeNode As eventTreeNode
            ' The dragged TreeNode's Tag holds the eventTreeNode that is added.
            eventTreeNode = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), System.Windows.Forms.TreeNode).Tag
            e.Effect = DragDropEffects.None
            If Not IsNothing(eventTreeNode.bfEvent.startTime) Then
                quickPickList.addMarket(checkStartTime(eventTreeNode))
                Me.sortQuickPickList()
            Else
                ' A single "+" child is cleared. The loop below then has no children to add.
                If eventTreeNode.Nodes.Count = 1 Then
                    If eventTreeNode.Nodes(0).Text = "+" Then eventTreeNode.Nodes.Clear()
                End If
                Dim childNode As eventTreeNode
                For Each childNode In eventTreeNode.Nodes
                    If Not IsNothing(childNode.bfEvent.startTime) Then
                        ' Children whose event name contains "TBP", in any letter case, are
                        ' skipped.
                        If InStr(childNode.bfEvent.eventName.ToUpper, "TBP") = 0 Then
                            quickPickList.addMarket(checkStartTime(childNode))
                        End If
                    End If
                Next
                ' The list is sorted once, after all children are added.
                Me.sortQuickPickList()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Function checkStartTime(ByVal evnt As eventTreeNode) As eventTreeNode
        ' Returns the same node, after filling in its start time and venue when the start time is
        ' still the default DateTime (year 1).
        Try
            If evnt.bfEvent.startTime.year = 1 Then
                Try
                    ' The response goes into the shared bfGetMarketResp field, with a 30000
                    ' timeout. Any error here leaves the node unchanged.
                    bfGetMarketResp = bf.getMarket(CInt(evnt.bfEvent.eventId), "", (evnt.bfEvent.exchangeId = 2), 30000)
                    If bfGetMarketResp.errorCode = GetMarketErrorEnum.OK Then
                        ' The market time is converted to local time before it is stored.
                        evnt.bfEvent.startTime = bfGetMarketResp.market.marketTime.ToLocalTime
                        If evnt.bfEvent.venue = "" Then
                            Dim menuPathElements() As String
                            ' The venue is the last backslash-separated part of menuPath. For
                            ' example, "A\B\C" gives "C".
                            menuPathElements = Split(bfGetMarketResp.market.menuPath, "\")
                            evnt.bfEvent.venue = menuPathElements(menuPathElements.Length - 1)
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If
            Return evnt
        Catch ex As Exception
            Return evnt
        End Try
    End Function

    Private Sub quickPickList_DragDrop(sender As Object, e As DragEventArgs) Handles quickPickList.DragDrop
        Try
            dragDropQuickPickList(e)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub quickPickList_DragEnter(sender As Object, e As DragEventArgs) Handles quickPickList.DragEnter
        Try
            ' Only a drag carrying the TreeNode format is accepted, as a copy.
            If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub quickPickList_KeyUp(sender As Object, e As KeyEventArgs) Handles quickPickList.KeyUp
        Try
            ' Delete removes the selected entry, but only when the mouse pointer is over a
            ' MyListBox. The window under Cursor.Position is found with WindowFromPoint.
            If e.KeyValue = Keys.Delete And quickPickList.selecIndex <> -1 Then
                Dim pos As POINTSTRUC

                pos.x = Cursor.Position.X
                pos.y = Cursor.Position.Y

                If TypeOf (Control.FromHandle(WindowFromPoint(pos))) Is MyListBox Then
                    quickPickList.Items.RemoveAt(quickPickList.selecIndex)
                    ' The list is checked against the current market after the removal.
                    checkQuickPickList(currentMarketId)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub deleteCurrentQuickPickListEntry()
        ' Removes the selected entry and sets excelTriggerMarketNr to its old index, so the next
        ' timer tick goes to the entry now at that position.
        Try

            Dim x As Integer
            x = quickPickList.selecIndex
            quickPickList.Items.RemoveAt(quickPickList.selecIndex)

            ' For example, removing index 2 of 5 makes the next tick select index 2, which was
            ' index 3. Removing index 4 of 5 is clamped there to index 3.
            excelTriggerMarketNr = x

        Catch ex As Exception
        End Try
    End Sub
    Private Sub autoAdjustRefreshRate(ByVal forceCheck As Boolean)
        ' Switches between the pre-start and default refresh rates when the time to start crosses
        ' secondsBeforeRefreshChange.
        Try
            If My.Settings.separateRefreshBeforeStart = True Then
                Dim secondsToStart As Long
                secondsToStart = DateDiff(DateInterval.Second, Now, CDate(currentMarketNode.bfEvent.startTime))
                ' Acts only within 5 seconds either side of the change point, unless forced. For
                ' example, with 60, 63 seconds sets the pre-start rate, 57 sets the default, and
                ' 300 changes nothing.
                If (secondsToStart <= My.Settings.secondsBeforeRefreshChange + 5 And secondsToStart >= My.Settings.secondsBeforeRefreshChange - 5) Or forceCheck Then
                    If secondsToStart >= My.Settings.secondsBeforeRefreshChange Then
                        setRefreshRate(My.Settings.refreshRateBeforeStart)
                    Else
                        setRefreshRate(My.Settings.defaultRefreshRate)
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub excelHeartBeatRefresh()
        ' While a sheet name is set and xl is set, re-pushes the current market's prices at most
        ' once every 5 seconds.
        Try
            If excelSheet <> "" And Not IsNothing(xl) Then
                Dim lastrefresh As Integer
                ' Zero ticks means no refresh has run yet, so 5 is used and the first call
                ' refreshes at once.
                If fullExcelStartUpdateTime.Ticks <> 0 Then
                    lastrefresh = DateDiff(DateInterval.Second, fullExcelStartUpdateTime, Now)
                Else
                    lastrefresh = 5
                End If
                If lastrefresh >= 5 Then
                    fullExcelStartUpdateTime = Now
                    pricesStreamUpdatedMainThread(currentMarketId, True)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub selectMarketTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles selectMarketTimer.Tick
        ' Runs in two phases. The first does housekeeping and handles at most one trigger before
        ' leaving; the second runs the auto-select and wait modes.
        Dim evnt As eventTreeNode
        Try
            excelHeartBeatRefresh()
            If updateOCPricesEnabled And marketInPlay = False Then requestOCRefresh()
            displayTime()
            autoAdjustRefreshRate(False)
            ' While a switch to pendingMarketId has not yet refreshed, and a live market is shown,
            ' the whole tick is skipped. AndAlso keeps CDbl from running when no id is pending.
            If pendingMarketId <> "" AndAlso (lastMarketIdRefreshed <> pendingMarketId And CDbl(currentMarketId) > 0 And Not marketClosed) Then
                selectMarketAbortCount += 1
                ' Only the 10th to 59th consecutive skipped ticks are logged, so a long wait
                ' cannot flood the log.
                If selectMarketAbortCount < 60 AndAlso selectMarketAbortCount >= 10 Then
                    logDiagnostic(Me, "selectMarketTimer exited. lastMarketIdRefreshed=" & lastMarketIdRefreshed & ", pendingMarketId=" & pendingMarketId & ", currentMarketId=" & currentMarketId, Nothing)
                End If
                Exit Sub
            Else
                selectMarketAbortCount = 0
            End If
            ' A string equal to Nothing includes "", so an empty id counts as no trigger. This
            ' trigger does not end the tick.
            If Not excelTriggerMarketId = Nothing Then
                goMarket(CType(MainForm.selectMarketTreeFrm.selectMarketTree.getNodeByMarketId(excelTriggerMarketId, True), eventTreeNode), True, True, False, Nothing)
            End If
            ' A market to retry takes priority and is opened again with the arguments of the last
            ' goMarket call.
            If Not IsNothing(retryMarketNode) Then
                logDiagnostic(Me, "retried market:" & retryMarketNode.bfEvent.eventName, Nothing)
                goMarket(retryMarketNode, last_clearCoupon, last_autoSelected, last_switchInterfaceOnCoupon, Nothing)
                Exit Sub
            ElseIf excelTriggerNextMarket = True Then
                ' The flag is cleared before the range check, so an out-of-range request is not
                ' retried.
                excelTriggerNextMarket = False
                Dim nodeIndex As Integer = quickPickList.selecIndex
                ' A start of -1 is allowed, so with nothing selected item 0 is chosen. With 5
                ' items and index 4 there is no next item, and the index is logged.
                If nodeIndex >= -1 And nodeIndex < quickPickList.Items.Count - 1 Then
                    evnt = quickPickList.Items(nodeIndex + 1)
                    ' autoselecting is True only while selecIndex is assigned here. goMarket is
                    ' then called explicitly.
                    autoselecting = True
                    quickPickList.selecIndex = nodeIndex + 1
                    autoselecting = False
                    excelActivityLogAdd("Excel trigger next market detected. Calling goMarket()")
                    logDiagnostic(Me, "Excel trigger next market detected. Calling goMarket()", Nothing)
                    goMarket(evnt, True, True, False, Nothing)
                    clearTriggers = True
                Else
                    logDiagnostic(Me, "Selected index outside range of quick pick list. Index = " & CStr(nodeIndex), Nothing)
                End If
                Exit Sub
            ElseIf excelTriggerPrevMarket = True Then
                logDiagnostic(Me, "Excel trigger previous market detected.", Nothing)
                excelTriggerPrevMarket = False
                Dim nodeIndex As Integer
                nodeIndex = quickPickList.selecIndex
                ' Needs a selection above index 0. Otherwise nothing changes.
                If nodeIndex > 0 Then
                    evnt = quickPickList.Items(nodeIndex - 1)
                    autoselecting = True
                    quickPickList.selecIndex = nodeIndex - 1
                    autoselecting = False
                    goMarket(evnt, True, True, False, Nothing)
                    clearTriggers = True
                End If
                Exit Sub
            ElseIf excelTriggerFirstMarket = True Then
                logDiagnostic(Me, "Excel trigger first market detected.", Nothing)
                excelTriggerFirstMarket = False
                ' Item 0 is read first, so an empty list throws and is logged by the Catch below.
                evnt = quickPickList.Items(0)
                If quickPickList.selecIndex <> 0 Then
                    autoselecting = True
                    quickPickList.selecIndex = 0
                    autoselecting = False
                    ' goMarket is skipped when item 0 is already the current market, but the
                    ' selection still moves to 0.
                    If evnt.bfEvent.eventId <> Val(currentMarketId) Then
                        goMarket(evnt, True, True, False, Nothing)
                    End If
                    clearTriggers = True
                End If
                Exit Sub
            ElseIf excelTriggerMarketNr <> -1 Then
                Dim marketNr As Integer
                marketNr = excelTriggerMarketNr
                excelTriggerMarketNr = -1
                ' Too large a number is clamped to the last item. For example, 10 with 4 items
                ' gives 3. Negative numbers and an empty list do nothing.
                If marketNr > quickPickList.Items.Count - 1 Then marketNr = quickPickList.Items.Count - 1
                If marketNr >= 0 And marketNr <= quickPickList.Items.Count - 1 Then
                    evnt = quickPickList.Items(marketNr)
                    autoselecting = True
                    quickPickList.selecIndex = marketNr
                    autoselecting = False
                    goMarket(evnt, True, True, False, Nothing)
                    clearTriggers = True
                End If
                Exit Sub
            End If

        Catch ex As Exception
            ' An error in the first phase is logged and the second phase is skipped for this tick.
            logDiagnostic(Me, ex.ToString, Nothing)
            Exit Sub
        End Try
        Try
            ' seconds until start offseted: used for setting time to start timer before actual start to make sure we select next market while previous is becomming busy
            ' seconds until start: used for waiting until start of race has passed
            If autoSelectMarkets Or waitUntilAfterActualOff Or waitUntilAfterScheduledOff Then
                ' Needs a shown market (id not -1) unless auto-select is on.
                If CDbl(currentMarketId) <> -1 Or autoSelectMarkets = True Then
                    ' Actual off without auto-select: moves to the next item once the countdown is
                    ' at or below zero and the market is suspended, or the market is in play or
                    ' closed.
                    If waitUntilAfterActualOff = True And autoSelectMarkets = False And Not IsNothing(timeFromStart) Then
                        If ((secondsUntilStart <= 0 And marketSuspended) Or marketInPlay = True Or marketClosed) Then
                            Dim nodeIndex As Integer
                            nodeIndex = quickPickList.selecIndex
                            If nodeIndex >= 0 And nodeIndex < quickPickList.Items.Count - 1 Then
                                evnt = quickPickList.Items(nodeIndex + 1)
                                autoselecting = True
                                quickPickList.selecIndex = nodeIndex + 1
                                autoselecting = False
                                goMarket(evnt, True, True, False, Nothing)
                                ' A current id of 0 after goMarket steps the selection back to the
                                ' item it left.
                                If CDbl(currentMarketId) = 0 Then
                                    autoselecting = True
                                    quickPickList.selecIndex -= 1
                                    autoselecting = False
                                End If
                                clearTriggers = True
                            End If
                        End If
                        ' The tick ends here whether or not it moved on.
                        Exit Sub
                    ElseIf waitUntilAfterScheduledOff = True And autoSelectMarkets = False And Not IsNothing(timeFromStart) Then
                        If secondsUntilStart <= 0 Then
                            Dim nodeIndex As Integer
                            nodeIndex = quickPickList.selecIndex
                            If nodeIndex >= 0 And nodeIndex < quickPickList.Items.Count - 1 Then
                                evnt = quickPickList.Items(nodeIndex + 1)
                                autoselecting = True
                                quickPickList.selecIndex = nodeIndex + 1
                                autoselecting = False
                                goMarket(evnt, True, True, False, Nothing)
                                If CDbl(currentMarketId) = 0 Then
                                    autoselecting = True
                                    quickPickList.selecIndex -= 1
                                    autoselecting = False
                                End If
                                clearTriggers = True
                            End If
                        End If
                        Exit Sub
                    ElseIf waitUntilAfterScheduledOff = True And autoSelectMarkets = True And Not IsNothing(timeFromStart) Then
                        If secondsUntilStartOffsetted <= 0 Then
                            Dim nodeIndex As Integer
                            nodeIndex = quickPickList.selecIndex
                            If nodeIndex >= 0 And nodeIndex < quickPickList.Items.Count - 1 Then
                                evnt = quickPickList.Items(nodeIndex + 1)
                                autoselecting = True
                                quickPickList.selecIndex = nodeIndex + 1
                                autoselecting = False
                                goMarket(evnt, True, True, False, Nothing)
                                If CDbl(currentMarketId) = 0 Then
                                    autoselecting = True
                                    quickPickList.selecIndex -= 1
                                    autoselecting = False
                                End If
                                clearTriggers = True
                            End If
                        End If
                        Exit Sub
                    Else
                        ' Time before off: once the offset countdown of the market shown is reached, the
                        ' next item is queued and its market fetched ahead (queueNextQuickPickMarket).
                        If autoSelectMarkets And secondsUntilStartOffsetted <= 0 And autoSelectQueue.Count = 0 Then queueNextQuickPickMarket()
                        If quickPickList.Items.Count <> 0 Then
                            Dim selectQuickPickListIndex As Integer = -1
                            Dim evntDetails As AutoSelectMarketDetails = Nothing
                            ' The queue is locked because the fetch thread removes entries that
                            ' fail.
                            SyncLock autoSelectQueue.SyncRoot
                                If autoSelectQueue.Count > 0 Then
                                    evntDetails = CType(autoSelectQueue.Item(0), AutoSelectMarketDetails)
                                    ' Only the head is taken, and only once its fetch is done and
                                    ' a response exists. Otherwise it stays for a later tick.
                                    If evntDetails.pendingMarketResp = False And Not IsNothing(evntDetails.marketResp) Then
                                        selectQuickPickListIndex = evntDetails.quickPickIndex
                                        autoSelectQueue.RemoveAt(0)
                                    Else
                                        selectQuickPickListIndex = -1
                                    End If
                                End If
                            End SyncLock

                            ' AndAlso keeps evntDetails from being read when nothing was dequeued.
                            ' A market that is already shown is not opened again.
                            If selectQuickPickListIndex <> -1 AndAlso currentMarketId <> evntDetails.bfEvent.eventId Then
                                ' The entry has already left the queue, so if the off has not come
                                ' yet it is dropped here and queued again later with the response
                                ' it holds.
                                If waitUntilAfterActualOff Or waitUntilAfterScheduledOff Then
                                    If waitUntilAfterActualOff Then
                                        ' And binds tighter than Or: (first character "-" and
                                        ' suspended) or in play or closed.
                                        If timeFromStart(0) = "-" And marketSuspended Or marketInPlay = True Or marketClosed Then
                                            autoselecting = True
                                            quickPickList.selecIndex = selectQuickPickListIndex
                                            autoselecting = False
                                            ' The prefetched response is handed to goMarket with
                                            ' the node.
                                            goMarket(CType(quickPickList.Items(evntDetails.quickPickIndex), eventTreeNode), True, True, False, evntDetails.marketResp)
                                            clearTriggers = True
                                        End If
                                    ElseIf waitUntilAfterScheduledOff Then
                                        If timeFromStart(0) = "-" Then
                                            autoselecting = True
                                            quickPickList.selecIndex = selectQuickPickListIndex
                                            autoselecting = False
                                            goMarket(CType(quickPickList.Items(evntDetails.quickPickIndex), eventTreeNode), True, True, False, evntDetails.marketResp)
                                            clearTriggers = True
                                        End If
                                    End If
                                Else
                                    autoselecting = True
                                    ' The log shows a 1-based position. For example, index 2 of 5
                                    ' is logged as item 3 out of 5.
                                    logDiagnostic(Me, "Auto selecting quick pick list item " & (selectQuickPickListIndex + 1) & " out of " & quickPickList.Items.Count, Nothing)
                                    quickPickList.selecIndex = selectQuickPickListIndex
                                    autoselecting = False
                                    Dim goMarketError As String
                                    goMarketError = goMarket(CType(quickPickList.Items(evntDetails.quickPickIndex), eventTreeNode), True, True, False, evntDetails.marketResp)
                                    logDiagnostic(Me, "Market id:" & evntDetails.bfEvent.eventId & " selected, error:" & goMarketError, Nothing)
                                    clearTriggers = True
                                End If
                            End If
                        End If
                    End If
                Else
                    ' Reached with no shown market (id -1) and auto-select off: each tick moves
                    ' straight to the next item.
                    Dim nodeIndex As Integer
                    nodeIndex = quickPickList.selecIndex
                    If nodeIndex >= 0 And nodeIndex < quickPickList.Items.Count - 1 Then
                        evnt = quickPickList.Items(nodeIndex + 1)
                        autoselecting = True
                        quickPickList.selecIndex = nodeIndex + 1
                        autoselecting = False
                        goMarket(evnt, True, True, False, Nothing)

                    End If
                End If
            ElseIf CDbl(currentMarketId) = 0 And CDbl(pendingMarketId) <> Nothing Then
                quickPickListManuallySelected()
            End If
        Catch ex As Exception
            logDiagnostic(Me, "selectMarketTimer error:" & ex.ToString, Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Queues the quick pick item after the one selected (its entry in quickPickList.itemsList) and
    ''' fetches its market on a background thread, as getMarketBackgroundThread does; the entry is
    ''' ready for selectMarketTimer once pendingMarketResp is False. A failed fetch leaves the queue,
    ''' so the next tick queues the item again.
    ''' </summary>
    Private Sub queueNextQuickPickMarket()
        Dim nodeIndex As Integer = quickPickList.selecIndex
        ' Needs a selection with a following entry in itemsList.
        If nodeIndex < 0 Or nodeIndex >= quickPickList.itemsList.Count - 1 Then Exit Sub
        Dim evntDetails As AutoSelectMarketDetails = CType(quickPickList.itemsList(nodeIndex + 1), AutoSelectMarketDetails)
        ' Fetched once: an entry taken off the queue while the tab waits for the actual off is
        ' queued again with the market it holds.
        Dim fetch As Boolean = IsNothing(evntDetails.marketResp)
        ' pendingMarketResp is set before the entry enters the queue, so the tick never takes an
        ' entry that is still being fetched.
        evntDetails.pendingMarketResp = fetch
        SyncLock autoSelectQueue.SyncRoot
            autoSelectQueue.Add(evntDetails)
        End SyncLock
        ' An entry that already holds a response is ready at once, and no thread is started.
        If Not fetch Then Exit Sub
        Dim t As New Thread(Sub()
                                Try
                                    ' marketResp is assigned before pendingMarketResp is cleared,
                                    ' so the tick sees both together.
                                    evntDetails.marketResp = New BetfairAPI(True).getMarket(evntDetails.bfEvent.eventId, "en", False, 30000)
                                Catch ex As Exception
                                    ' A failed fetch is removed under the same lock the tick uses.
                                    SyncLock autoSelectQueue.SyncRoot
                                        autoSelectQueue.Remove(evntDetails)
                                    End SyncLock
                                End Try
                                ' Cleared after both success and failure.
                                evntDetails.pendingMarketResp = False
                            End Sub) With {.IsBackground = True}
        ' As a background thread, the fetch does not keep the process alive on exit.
        t.Start()
    End Sub

End Class
