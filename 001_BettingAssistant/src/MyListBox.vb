' Keeps a per-tab "quick pick" list of event tree nodes in an owner-drawn list box that has its
' own selection model: one highlighted row (selecIndex) and a Ctrl/Shift multi-selection held in
' selectedIndexes, both painted in OnPaint instead of the built-in selection. WndProc watches the
' native add, insert, delete and reset messages, so each change to Items rebuilds itemsList, a
' locked list of AutoSelectMarketDetails that the background start-time timer copies before
' reading. That one-shot Threading.Timer books its own next run at the start of each minute and
' asks exAPI for the start times of markets that have just crossed a countdown threshold. When a
' time has changed it writes it back and marshals a resort onto MainForm. The context menu opens,
' adds, deletes, saves and restores markets, lists related events, and builds custom coupons from
' My.Settings.customTreeCoupons, a '#'-separated list of "meeting|name|part~part" entries in which
' a leading '*' marks a meeting's default action.
Imports System.Threading

Public Class MyListBox : Inherits ListBox

    ''' <summary>
    ''' Row under the mouse pointer, used for the hover highlight. OnMouseMove sets it and
    ''' OnMouseLeave resets it; -1 means no row.
    ''' </summary>
    Private mouseOverIndex As Integer = -1
    ''' <summary>
    ''' Filled by OnMouseDown on a right click, so the context menu handlers know which row they act
    ''' on. SelectionMode is None, so the built-in selection can't tell them.
    ''' </summary>
    Public rightClickIndex As Integer
    Public rightClickItem As Object

    ''' <summary>
    ''' Set when a right click lands on a row, so the mouse-leave that follows as the context menu
    ''' opens keeps the hover highlight. The next leave consumes the flag.
    ''' </summary>
    Private ignoreMouseLeave As Boolean

    ''' <summary>
    ''' Native list box message codes. WndProc compares them after base processing, so Items already
    ''' shows the change when the checks run.
    ''' </summary>
    Private Const LB_ADDSTRING As Integer = &H180
    Private Const LB_INSERTSTRING As Integer = &H181
    Private Const LB_DELETESTRING As Integer = &H182
    Private Const LB_RESETCONTENT As Integer = &H184
    Public Event itemsChanged()
    ''' <summary>
    ''' Rows below the highlighted one. With 10 items and selecIndex 3 it is (10 - 1) - 3 = 6; with
    ''' no highlight (-1) it equals Items.Count.
    ''' </summary>
    Public remainingCount As Integer

    ''' <summary>
    ''' Multi-selection, keyed by the row index as a string with the item as the value, so Contains
    ''' and Remove work by key. OnPaint draws these rows green, and the menu actions iterate the
    ''' item values.
    ''' </summary>
    Public selectedIndexes As New Collection
    Private prevSelectedIndex As Integer
    ''' <summary>
    ''' Backing field for selecIndex; -1 means no highlighted row.
    ''' </summary>
    Private selecIndex_ As Integer = -1

    ''' <summary>
    ''' Rebuilt by createItemsList under its SyncRoot on every content change. The timer thread
    ''' reads only a copy taken under the same lock.
    ''' </summary>
    Public itemsList As New ArrayList
    ''' <summary>
    ''' Owning tab page. The menu handlers, saveList/loadList and the timer's diagnostics all go
    ''' through it, so it has to be set before they run.
    ''' </summary>
    Public tb As betfairTabPage

    ''' <summary>
    ''' Calls the base first, so the message has already been applied to Items. The counters and
    ''' snapshot below are then computed from the new contents.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)

        If m.Msg = LB_ADDSTRING Or m.Msg = LB_INSERTSTRING Or m.Msg = LB_DELETESTRING Or m.Msg = LB_RESETCONTENT Then
            If Items.Count > 0 Then
                ' Keeps the count in step with the new size. After adding a fifth item with
                ' selecIndex 1, it becomes (5 - 1) - 1 = 3.
                remainingCount = (Items.Count - 1) - selecIndex_
            Else
                remainingCount = 0
                ' Emptying the list clears the highlight through the property, which also raises
                ' selecIndexChanged when the value was not -1 already.
                selecIndex = -1
            End If
            ' A reset also clears the highlight, but through the field, so no selecIndexChanged is
            ' raised for it.
            If m.Msg = LB_RESETCONTENT Then
                remainingCount = 0
                selecIndex_ = -1
            End If
            ' Rebuilds the snapshot before contentChanged is raised, so subscribers and the next
            ' timer run see the current contents.
            createItemsList()

            RaiseEvent contentChanged()
        End If

    End Sub

    ''' <summary>
    ''' Declared WithEvents so that quickPickPopupMenu_Popup can rebuild its dynamic parts each time
    ''' the menu opens.
    ''' </summary>
    Private WithEvents quickPickPopupMenu As New ContextMenu
    Private WithEvents quickPickRelatedItems As New MenuItem

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseMove(e)

        ' IndexFromPoint gives -1 over empty space below the last row. Refreshing on every move
        ' repaints the hover highlight at once.
        mouseOverIndex = IndexFromPoint(e.Location)
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Clears the hover highlight unless the leave was caused by a right-click menu opening; in
    ''' that case it only resets the flag.
    ''' </summary>
    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        MyBase.OnMouseLeave(e)
        If Not ignoreMouseLeave Then
            mouseOverIndex = -1
            Me.Refresh()
        Else
            ignoreMouseLeave = False
        End If
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            ' The row is found before the base handler runs, and the same index is used for every
            ' branch below.
            Dim clickedIndex As Integer = IndexFromPoint(e.Location)
            MyBase.OnMouseDown(e)

            ' A right click only records the row and its item; it leaves the highlight and the
            ' multi-selection as they are.
            If e.Button = Windows.Forms.MouseButtons.Right Then
                rightClickIndex = clickedIndex
                If rightClickIndex <> -1 Then
                    rightClickItem = Items(rightClickIndex)
                    ignoreMouseLeave = True
                Else
                    rightClickItem = Nothing
                End If
            End If

            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' A plain left click drops the multi-selection and moves the single highlight.
                ' Clicking empty space gives -1, which clears the highlight.
                If Control.ModifierKeys = Keys.None Then
                    selectedIndexes.Clear()
                    selecIndex = clickedIndex
                Else
                    ' Ctrl toggles one row in or out of the multi-selection, keyed by its index
                    ' string.
                    If Control.ModifierKeys = Keys.Control Then
                        If Not selectedIndexes.Contains(clickedIndex.ToString) Then
                            selectedIndexes.Add(Items(clickedIndex), clickedIndex.ToString)
                        Else
                            selectedIndexes.Remove(clickedIndex.ToString)
                        End If
                    End If
                    ' Shift walks upward from the clicked row. If the clicked row is selected, it
                    ' clears the unbroken selected run ending there: with {2,3,4}, a Shift-click
                    ' on 4 stops at 1 and removes 2..4. Otherwise it fills the gap up to the
                    ' nearest selected row above: with {2}, a Shift-click on 5 stops at 2 and adds
                    ' 3, 4 and 5.
                    If Control.ModifierKeys = Keys.Shift And selectedIndexes.Count > 0 Then
                        Dim i As Integer = clickedIndex
                        If selectedIndexes.Contains(i.ToString) Then
                            Do While selectedIndexes.Contains(i.ToString) And i >= 0
                                i = i - 1
                            Loop
                            For c As Integer = i + 1 To clickedIndex
                                selectedIndexes.Remove(c.ToString)
                            Next
                        Else
                            Do While Not selectedIndexes.Contains(i.ToString) And i >= 0
                                i = i - 1
                            Loop
                            For c As Integer = i + 1 To clickedIndex
                                selectedIndexes.Add(Items(c), c.ToString)
                            Next
                        End If
                    End If
                End If
            End If

            ' Repaints the new selection state and rebuilds the snapshot after every mouse-down.
            Me.Refresh()
            createItemsList()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' UserPaint is set, so this draws every row itself. Multi-selected rows are green with white
    ''' text and take precedence over the single highlight (blue, white text). Other rows get black
    ''' text, on light blue only for the hovered row and only when the mouseOverHilitesQuickPick
    ''' setting is on.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim itemRect As Rectangle
        Dim textBrush As SolidBrush
        Dim backBrush As SolidBrush

        For i As Integer = 0 To Items.Count - 1
            itemRect = GetItemRectangle(i)
            If selecIndex = i Or selectedIndexes.Contains(i.ToString) Then
                If selectedIndexes.Contains(i.ToString) Then
                    backBrush = Brushes.Green
                Else
                    backBrush = New SolidBrush(Color.FromArgb(51, 153, 255))
                End If
                e.Graphics.FillRectangle(backBrush, itemRect)
                ' Only the blue brush is created here. The shared Brushes.Green instance is left
                ' undisposed because other code uses it.
                If Not selectedIndexes.Contains(i.ToString) Then backBrush.Dispose()
                textBrush = Brushes.White
            Else
                textBrush = Brushes.Black
                If i = mouseOverIndex And My.Settings.mouseOverHilitesQuickPick Then
                    e.Graphics.FillRectangle(Brushes.LightBlue, itemRect)
                End If
            End If
            ' Each row's text is the item's ToString, drawn at the top-left of its rectangle with
            ' the control's font.
            e.Graphics.DrawString(Items(i).ToString, Font, textBrush, itemRect.X, itemRect.Y)
        Next
    End Sub

    ''' <summary>
    ''' Raised by the selecIndex setter only when the value actually changes.
    ''' </summary>
    Public Event selecIndexChanged(ByVal selectedIndex As Integer)

    ''' <summary>
    ''' Runs on the UI thread through MainForm.Invoke. It has the tab resort its quick pick list,
    ''' then refreshes the market tree form so changed times show.
    ''' </summary>
    Private Sub startTimesChangedSort()
        Try
            tb.sortQuickPickList()
            MainForm.selectMarketTreeFrm.Refresh()
        Catch ex As Exception

        End Try
    End Sub

    Public Event contentChanged()
    ''' <summary>
    ''' One-shot timer that is replaced on every run. checkStartTimesTimerSync serialises that
    ''' replacement against Dispose, and the stopped flag tells the callback not to book another
    ''' run.
    ''' </summary>
    Private WithEvents checkStartTimesTimer As Threading.Timer
    Private ReadOnly checkStartTimesTimerSync As New Object
    Private checkStartTimesTimerStopped As Boolean
    ''' <summary>
    ''' Shared by every instance, so only one list box at a time runs the start-time query and
    ''' applies its results.
    ''' </summary>
    Private Shared checkStartTimesSync = New Object
    ''' <summary>
    ''' Per-instance API helper; allMarketPaths holds the markets to query and receives their
    ''' results.
    ''' </summary>
    Private exAPI As exchAPI = New exchAPI
    ''' <summary>
    ''' Timer thread entry point. It does nothing unless the autoCheckStartTimes setting is on, and
    ''' the finally block books the next run either way.
    ''' </summary>
    Private Sub checkStartTimesTimerCallBack(ByVal state As Object)
        Try
            If My.Settings.autoCheckStartTimes Then
                Dim marketsToCheck As New Hashtable
                Dim refreshNodes As Boolean = False

                ' Clears the previous request and resets the completion signal before queuing, so
                ' the WaitOne below waits for this run's reply only.
                exAPI.allMarketPaths.Clear()
                exAPI.getStartTimesByMarketTokensReset.Reset()

                Dim itemsSnapshot As Object()
                ' Copies the list under its lock, so the UI thread can keep rebuilding itemsList
                ' while this loop runs.
                SyncLock itemsList.SyncRoot
                    itemsSnapshot = itemsList.ToArray()
                End SyncLock

                SyncLock checkStartTimesSync
                    For Each checkMarket As AutoSelectMarketDetails In itemsSnapshot
                        ' isTimeCheckRequired also sets the market's threshold flags, so each
                        ' countdown threshold triggers at most one query per market.
                        If isTimeCheckRequired(checkMarket.bfEvent) Then
                            ' Each query key is "1." followed by the eventId. The results are
                            ' matched back by dropping those two characters with Mid(id, 3), for
                            ' example "1.12345" back to "12345".
                            Dim newPath As New MarketPath("1." & checkMarket.bfEvent.eventId, "", "", "", False, False, False, 0, False)
                            exAPI.allMarketPaths.Add("1." & checkMarket.bfEvent.eventId, newPath)
                            marketsToCheck.Add(checkMarket.bfEvent.eventId, checkMarket)
                        End If
                    Next

                    If marketsToCheck.Count > 0 Then

                        ' Blocks the timer thread until exAPI signals the reset event, so
                        ' allMarketPaths holds the returned values before it is read.
                        exAPI.getStartTimesByMarket(50)
                        exAPI.getStartTimesByMarketTokensReset.WaitOne()

                        For Each pathEntry As DictionaryEntry In exAPI.allMarketPaths

                            Dim market As MarketPath = pathEntry.Value()

                            If marketsToCheck.ContainsKey(Mid(market.id, 3)) Then
                                Dim marketChecked As AutoSelectMarketDetails = marketsToCheck(Mid(market.id, 3))
                                ' startTime comes back as milliseconds from 1970-01-01. An empty
                                ' value of 0 gives year 1970, so both updates below skip a result
                                ' with that year as carrying no time.
                                Dim returnedTime As Date = New Date(1970, 1, 1).AddMilliseconds(market.startTime)
                                If returnedTime <> marketChecked.bfEvent.startTime And returnedTime.Year <> 1970 Then
                                    logDiagnostic(tb, "Start time changed. " & marketChecked.bfEvent.eventName & " from " & marketChecked.bfEvent.startTime.ToString & " to " & returnedTime.ToString, Nothing)
                                    ' The new time is written into the checked bfEvent, and every
                                    ' tree node in the three node tables with the same eventId has
                                    ' its text refreshed.
                                    marketChecked.bfEvent.startTime = returnedTime

                                    'update nodes in select market tree
                                    For Each treeNode As DictionaryEntry In allNodes
                                        Dim eventNode As eventTreeNode = treeNode.Value
                                        If eventNode.bfEvent.eventId = marketChecked.bfEvent.eventId Then
                                            eventNode.refreshText()
                                        End If
                                    Next

                                    For Each treeNode As DictionaryEntry In horseRacingTodaysCardNodes
                                        Dim eventNode As eventTreeNode = treeNode.Value
                                        If eventNode.bfEvent.eventId = marketChecked.bfEvent.eventId Then
                                            eventNode.refreshText()
                                        End If
                                    Next

                                    For Each treeNode As DictionaryEntry In greyhoundsTodaysCardNodes
                                        Dim eventNode As eventTreeNode = treeNode.Value
                                        If eventNode.bfEvent.eventId = marketChecked.bfEvent.eventId Then
                                            eventNode.refreshText()
                                        End If
                                    Next

                                    ' Any change in start time leads to a UI-thread resort once
                                    ' the shared lock is released.
                                    refreshNodes = True

                                End If
                                ' Updates totalMatched from the same result, again only when a
                                ' real time came back.
                                If getVal(market.totalMatched) <> marketChecked.bfEvent.totalMatched And returnedTime.Year <> 1970 Then
                                    marketChecked.bfEvent.totalMatched = getVal(market.totalMatched)
                                End If
                            End If
                        Next
                    End If
                End SyncLock

                ' The resort touches controls, so it is marshalled with MainForm.Invoke. The timer
                ' thread waits until it has finished.
                If refreshNodes Then
                    Dim sortDeleg As startTimesChangedSortDeleg
                    sortDeleg = New startTimesChangedSortDeleg(AddressOf startTimesChangedSort)
                    MainForm.Invoke(sortDeleg)
                End If

            End If

        Catch ex As Exception

        Finally
            ' The timer fires once, so each run books the next run for the start of the next
            ' minute. At 10:15:42 it waits 18 s. No run is booked once the control is disposed.
            SyncLock checkStartTimesTimerSync
                If Not checkStartTimesTimerStopped Then
                    Dim secsToWait As Integer = 60 - Now.Second
                    checkStartTimesTimer.Dispose()
                    checkStartTimesTimer = New Threading.Timer(AddressOf checkStartTimesTimerCallBack, Nothing, CInt(TimeSpan.FromSeconds(secsToWait).TotalMilliseconds), -1)
                End If
            End SyncLock
        End Try
    End Sub
    ''' <summary>
    ''' Tests thresholds at 2, 5, 15 and 30 minutes and at 1 to 5 hours before the start, nearest
    ''' first. Crossing a threshold sets its flag and the flags of every wider one, then returns
    ''' True once. For a start at 10:40 seen at 10:15 (25 minutes), the 30-minute test fires; at 24
    ''' minutes all flags from 30 minutes up are set and it returns False; it fires again at 15, 5
    ''' and 2 minutes.
    ''' </summary>
    Private Function isTimeCheckRequired(ByVal market As BetfairEvent) As Boolean

        ' DateDiff in minutes counts minute boundaries crossed, not elapsed minutes rounded. The
        ' result is 0 or less once the start time is reached, and no check is asked for after
        ' that.
        Dim minsBeforeOff As Integer = DateDiff(DateInterval.Minute, Now, market.startTime)

        If minsBeforeOff <= 0 Then Return False
        If minsBeforeOff <= 2 And market.checkStart2Minute = False Then
            market.checkStart2Minute = True
            market.checkStart5Minute = True
            market.checkStart15Minute = True
            market.checkStart30Minute = True
            market.checkStart1Hour = True
            market.checkStart2Hour = True
            market.checkStart3Hour = True
            market.checkStart4Hour = True
            market.checkStart5Hour = True

            Return True
        End If
        If minsBeforeOff <= 5 And market.checkStart5Minute = False Then
            market.checkStart5Minute = True
            market.checkStart15Minute = True
            market.checkStart30Minute = True
            market.checkStart1Hour = True
            market.checkStart2Hour = True
            market.checkStart3Hour = True
            market.checkStart4Hour = True
            market.checkStart5Hour = True

            Return True
        End If
        If minsBeforeOff <= 15 And market.checkStart15Minute = False Then
            market.checkStart15Minute = True
            market.checkStart30Minute = True
            market.checkStart1Hour = True
            market.checkStart2Hour = True
            market.checkStart3Hour = True
            market.checkStart4Hour = True
            market.checkStart5Hour = True

            Return True
        End If
        If minsBeforeOff <= 30 And market.checkStart30Minute = False Then
            market.checkStart30Minute = True
            market.checkStart1Hour = True
            market.checkStart2Hour = True
            market.checkStart3Hour = True
            market.checkStart4Hour = True
            market.checkStart5Hour = True

            Return True
        End If
        If minsBeforeOff <= 60 And market.checkStart1Hour = False Then
            market.checkStart1Hour = True
            market.checkStart2Hour = True
            market.checkStart3Hour = True
            market.checkStart4Hour = True
            market.checkStart5Hour = True

            Return True
        End If
        If minsBeforeOff <= (60 * 2) And market.checkStart2Hour = False Then
            market.checkStart2Hour = True
            market.checkStart3Hour = True
            market.checkStart4Hour = True
            market.checkStart5Hour = True

            Return True
        End If
        If minsBeforeOff <= (60 * 3) And market.checkStart3Hour = False Then
            market.checkStart3Hour = True
            market.checkStart4Hour = True
            market.checkStart5Hour = True

            Return True
        End If
        If minsBeforeOff <= (60 * 4) And market.checkStart4Hour = False Then
            market.checkStart4Hour = True
            market.checkStart5Hour = True

            Return True
        End If
        If minsBeforeOff <= (60 * 5) And market.checkStart5Hour = False Then
            market.checkStart5Hour = True

            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Rebuilds the "Related markets" submenu and the custom coupon items each time the menu opens,
    ''' from the row captured by the last right click. Right-clicking empty space hides the related
    ''' submenu.
    ''' </summary>
    Private Sub quickPickPopupMenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles quickPickPopupMenu.Popup
        If IsNothing(rightClickItem) = False Then

            quickPickRelatedItems.MenuItems.Clear()

            ' Items are expected to be eventTreeNode. The tree's two addRelated calls run first,
            ' so the relatedEvents and relatedEventsByJockey counts below are read after them.
            Dim nde As eventTreeNode = rightClickItem

            MainForm.selectMarketTreeFrm.selectMarketTree.addRelatedEvents(nde)
            MainForm.selectMarketTreeFrm.selectMarketTree.addRelatedEventsByJockey(nde)

            If nde.relatedEvents.Count <> 0 Or nde.relatedEventsByJockey.Count <> 0 Then

                For rel As Integer = 0 To nde.relatedEvents.Count - 1
                    Dim jockeyMenu As New MenuItem(nde.relatedEvents(rel).ToString)
                    jockeyMenu.Tag = nde.relatedEvents(rel)
                    jockeyMenu.MenuItems.Add("Open")
                    jockeyMenu.MenuItems.Add("Open in new tab")
                    jockeyMenu.MenuItems.Add("Add to current tab")
                    jockeyMenu.MenuItems.Add("Add all markets to current tab")
                    ' The four action items all share one handler. It tells them apart by Text and
                    ' finds the event through the parent item's Tag.
                    AddHandler jockeyMenu.MenuItems(0).Click, AddressOf quickPickRelatedItem_Click
                    AddHandler jockeyMenu.MenuItems(1).Click, AddressOf quickPickRelatedItem_Click
                    AddHandler jockeyMenu.MenuItems(2).Click, AddressOf quickPickRelatedItem_Click
                    AddHandler jockeyMenu.MenuItems(3).Click, AddressOf quickPickRelatedItem_Click
                    quickPickRelatedItems.MenuItems.Add(jockeyMenu)

                Next

                Dim jockeyMenus As MenuItem = Nothing
                If nde.relatedEventsByJockey.Count <> 0 Then
                    ' The "Same Jockey(s)" container is created only when jockey-related events
                    ' exist. Otherwise the loop below has nothing to add to it.
                    jockeyMenus = quickPickRelatedItems.MenuItems.Add("Same Jockey(s)")
                End If

                For Each rel As eventTreeNode In nde.relatedEventsByJockey
                    Dim jockeyMenu As New MenuItem(rel.ToString)
                    jockeyMenu.Tag = rel
                    jockeyMenu.MenuItems.Add("Open")
                    jockeyMenu.MenuItems.Add("Open in new tab")
                    jockeyMenu.MenuItems.Add("Add to current tab")
                    jockeyMenu.MenuItems.Add("Add all markets to current tab")
                    AddHandler jockeyMenu.MenuItems(0).Click, AddressOf quickPickRelatedItem_Click
                    AddHandler jockeyMenu.MenuItems(1).Click, AddressOf quickPickRelatedItem_Click
                    AddHandler jockeyMenu.MenuItems(2).Click, AddressOf quickPickRelatedItem_Click
                    AddHandler jockeyMenu.MenuItems(3).Click, AddressOf quickPickRelatedItem_Click
                    jockeyMenus.MenuItems.Add(jockeyMenu)
                Next

                quickPickRelatedItems.Visible = True
            Else
                quickPickRelatedItems.Visible = False
            End If

            ' The coupon items are built for the event node above the right-clicked market, since
            ' coupons group that event's child markets.
            Dim parentNode As eventTreeNode = nde.Parent
            addCustomCouponMenuItems(parentNode)

        Else
            quickPickRelatedItems.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' When the market's parent event has child markets and a '*'-marked coupon exists for its
    ''' meeting, opens that coupon instead of the single market. The meeting is the second
    ''' backslash-separated part of the node path, and "SOCCER - FIXTURES" is treated as "soccer".
    ''' Any other case opens the market with goMarket.
    ''' </summary>
    Public Sub openMarketOrCoupon(ByVal nde As eventTreeNode)
        Try

            ' Does nothing while the tab is still loading a coupon, so two loads never overlap.
            If tb.couponIsLoading Then Exit Sub

            Dim bits As String()
            Dim customCoupons As String() = Split(My.Settings.customTreeCoupons, "#")
            Dim date1 As String
            Dim meeting1 As String
            Dim meeting2 As String
            Dim isDefaultAction As Boolean
            Dim eventNode As eventTreeNode = nde.Parent

            If eventNode.Nodes.Count = 0 Then
                'if no child markets then open as normal markets
                tb.goMarket(nde, True, False, False, Nothing)
                Exit Sub
            End If

            bits = Split(nde.path, "\")

            meeting1 = bits(1)

            If meeting1.ToUpper = "SOCCER - FIXTURES" Then meeting1 = "soccer"

            For Each customCoupon As String In customCoupons

                bits = Split(customCoupon, "|")

                meeting2 = bits(0)

                ' A leading '*' marks the entry as the meeting's default action; it is removed
                ' before the name is compared.
                If Mid(meeting2, 1, 1) = "*" Then
                    isDefaultAction = True
                    meeting2 = Mid(meeting2, 2)
                Else
                    isDefaultAction = False
                End If

                ' The meeting names are compared case-insensitively, and the first default entry
                ' for the meeting wins. Its third field, the '~'-separated parts, is passed to
                ' openCoupon.
                If meeting1.ToUpper = meeting2.ToUpper And isDefaultAction Then
                    openCoupon(bits(2), nde.Parent)
                    Exit Sub
                End If
            Next

            'coupon did not open
            tb.goMarket(nde, True, False, False, Nothing)


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Items added to the shared context menu for the current event, kept so the next popup can
    ''' remove exactly those before adding fresh ones.
    ''' </summary>
    Private customMenuItems As New ArrayList
    ''' <summary>
    ''' Builds one submenu per stored coupon whose meeting matches the event's, then adds "Add
    ''' custom coupon". An event with no child markets gets none of these items.
    ''' </summary>
    Private Sub addCustomCouponMenuItems(ByVal nde As eventTreeNode)
        Try
            Dim pnt As String
            Dim dat As String
            Dim bits As String()
            Dim customCoupons As String() = Split(My.Settings.customTreeCoupons, "#")
            Dim meeting1 As String
            Dim meeting2 As String
            Dim coupon As String
            Dim isDefaultAction As Boolean

            For Each existingMenuItem As MenuItem In customMenuItems
                Me.ContextMenu.MenuItems.Remove(existingMenuItem)
            Next
            customMenuItems.Clear()

            If nde.Nodes.Count = 0 Then Exit Sub

            bits = Split(nde.path, "\")
            meeting1 = bits(1)

            If meeting1.ToUpper = "SOCCER - FIXTURES" Then meeting1 = "soccer"

            If My.Settings.customTreeCoupons <> "" Then
                For Each customCoupon As String In customCoupons

                    If customCoupon <> "" Then
                        bits = Split(customCoupon, "|")

                        meeting2 = bits(0)
                        If Mid(meeting2, 1, 1) = "*" Then
                            isDefaultAction = True
                            meeting2 = Mid(meeting2, 2)
                        Else
                            isDefaultAction = False
                        End If

                        ' Doubles '&' so the menu shows a literal ampersand rather than a
                        ' mnemonic. Set-default and delete collapse "&&" back to '&' when they
                        ' match against the setting.
                        coupon = Replace(bits(1), "&", "&&")
                        pnt = bits(2)
                        If meeting1.ToUpper = meeting2.ToUpper Then
                            Dim couponItem As New MenuItem(coupon)

                            couponItem.MenuItems.Add("Open", AddressOf customMenuItems_Click)
                            couponItem.MenuItems.Add("Open in new tab", AddressOf customMenuItems_Click)
                            couponItem.MenuItems.Add("Edit", AddressOf customMenuItems_Click)
                            ' The check mark shows whether this coupon's entry has the '*' default
                            ' marker.
                            couponItem.MenuItems.Add("Set as default action", AddressOf customMenuItems_Click).Checked = isDefaultAction
                            couponItem.MenuItems.Add("Delete", AddressOf customMenuItems_Click)
                            ' The Tag holds the meeting without '*' and the parts as
                            ' "meeting|parts", and the name stays in the item text; open, edit,
                            ' set-default and delete read it back from there.
                            couponItem.Tag = meeting2 & "|" & pnt

                            Me.ContextMenu.MenuItems.Add(couponItem)

                            customMenuItems.Add(couponItem)
                        End If
                    End If
                Next
            End If

            ' This item's Tag holds only the meeting, so editCouponMenuItem finds a single field
            ' and opens the form with a blank name and blank parts.
            Dim newItem As New MenuItem("Add custom coupon", AddressOf customMenuItems_Click)
            newItem.Tag = meeting1
            Me.ContextMenu.MenuItems.Add(newItem)
            customMenuItems.Add(newItem)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Dispatches on the clicked item's text. For the submenu entries the parent item is the
    ''' coupon, whose Tag holds "meeting|parts".
    ''' </summary>
    Private Sub customMenuItems_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim clickedItem As MenuItem = sender
            ' Uses the parent of the last right-clicked row as the event whose child markets the
            ' coupon selects.
            Dim nde As eventTreeNode = CType(rightClickItem, eventTreeNode).Parent

            Select Case clickedItem.Text

                Case "Open" : openCoupon(clickedItem.Parent.Tag, nde)
                Case "Open in new tab" : openCouponInNewTab(clickedItem.Parent)
                Case "Edit" : editCouponMenuItem(clickedItem.Parent)
                Case "Delete" : deleteCouponMenuItem(clickedItem.Parent)
                Case "Add custom coupon" : editCouponMenuItem(clickedItem)
                Case "Set as default action" : setCouponMenuItemAsDefaultAction(clickedItem.Parent)
            End Select

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Works on the currently selected tab. Each '~'-separated part is matched case-insensitively
    ''' against the child nodes' text with the time prefix removed, and the first match per part is
    ''' kept, so the markets load in coupon order. Parts without a match are skipped, and nothing
    ''' loads if no part matches.
    ''' </summary>
    Private Sub openCoupon(ByVal customCoupon As String, ByVal eventNode As eventTreeNode)

        Try
            Dim tb As betfairTabPage
            tb = MainForm.TabControl1.SelectedTab

            Dim bits As String()
            Dim marketsToOpen As New ArrayList

            ' Accepts either a full "meeting|parts" Tag or bare parts from openMarketOrCoupon, by
            ' dropping everything up to the first '|'.
            If InStr(customCoupon, "|") <> 0 Then
                customCoupon = Mid(customCoupon, InStr(customCoupon, "|") + 1)
            End If

            bits = Split(customCoupon, "~")

            For Each customCouponPart As String In bits
                For Each childNode As eventTreeNode In eventNode.Nodes
                    If removeTime(childNode.Text.ToUpper) = customCouponPart.ToUpper Then
                        'if child node w/o time matches with part, add child node
                        marketsToOpen.Add(childNode)
                        Exit For
                    End If
                Next
            Next

            If marketsToOpen.Count > 0 Then
                Dim marketsToOpenArr(marketsToOpen.Count - 1) As eventTreeNode
                marketsToOpen.CopyTo(marketsToOpenArr)
                loadCoupon(tb, marketsToOpenArr)
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Creates and selects a new tab, applies the default interface and the optional quick pick
    ''' auto-load, then loads into that tab the child markets that match the coupon's parts.
    ''' </summary>
    Private Sub openCouponInNewTab(ByVal menuItm As MenuItem)
        Try
            Dim t As New betfairTabPage(False, Nothing, 0, 0)
            Dim eventNode As eventTreeNode = CType(rightClickItem, eventTreeNode).Parent

            MainForm.TabControl1.TabPages.Add(t)
            MainForm.TabControl1.SelectTab(t)
            If My.Settings.defaultInterface = 1 Then t.switchInterfaceClicked()

            MainForm.setBettingOptionsBackColor()

            If My.Settings.autoLoadQuickPickOnNewTab Then
                t.autoLoadMarkets(False, My.Settings.autoLoadMarketsList, "")
            End If

            Dim marketsToOpen As New ArrayList

            ' The Tag is "meeting|parts", so the second field is split on '~' into the market
            ' names to find.
            Dim bits As String() = Split(Split(menuItm.Tag, "|")(1), "~")

            For Each customCouponPart As String In bits
                For Each childNode As eventTreeNode In eventNode.Nodes
                    If removeTime(childNode.Text.ToUpper) = customCouponPart.ToUpper Then
                        'if child node w/o time matches with part, add child node
                        marketsToOpen.Add(childNode)
                        Exit For
                    End If
                Next
            Next

            If marketsToOpen.Count > 0 Then
                Dim marketsToOpenArr(marketsToOpen.Count - 1) As eventTreeNode
                marketsToOpen.CopyTo(marketsToOpenArr)
                loadCoupon(t, marketsToOpenArr)
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A coupon item's Tag has two fields, which fill the form with its name (the menu text) and
    ''' its parts. The "Add custom coupon" item's Tag has one field, so the form opens blank apart
    ''' from the meeting. The form is shown before its fields are filled.
    ''' </summary>
    Private Sub editCouponMenuItem(ByVal menuItm As MenuItem)
        Try
            Dim editForm As New EditCustomCouponMenu
            Dim pnt As String
            Dim dat As String
            Dim bits As String()
            Dim coupon As String

            bits = Split(menuItm.Tag, "|")
            pnt = bits(0)
            If bits.Length > 1 Then
                dat = menuItm.Text
                coupon = bits(1)

            Else
                dat = ""
                coupon = ""
            End If

            editForm.Show()

            editForm.editMenuItems(pnt, dat, coupon)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rewrites the stored coupon list so that the chosen entry carries '*', and removes '*' from
    ''' other entries of the same meeting. With "SOCCER|A|x#*SOCCER|B|y", choosing A gives
    ''' "*SOCCER|A|x#SOCCER|B|y". Empty entries are dropped.
    ''' </summary>
    Private Sub setCouponMenuItemAsDefaultAction(ByVal menuItm As MenuItem)
        Try
            Dim s As String
            Dim pnt As String
            Dim coupon As String = ""
            Dim dat As String
            Dim bits As String()

            Dim menuItems As String() = Split(My.Settings.customTreeCoupons, "#")

            bits = Split(menuItm.Tag, "|")
            pnt = bits(0)
            If Mid(pnt, 1, 1) = "*" Then pnt = Mid(pnt, 2)
            dat = menuItm.Text

            Dim isDefaultAction As Boolean
            Dim bits2 As String()
            For i As Integer = 0 To menuItems.Length - 1
                If menuItems(i) <> "" Then
                    bits2 = Split(menuItems(i), "|")
                    ' The meeting and name are compared case-insensitively, and the menu text's
                    ' doubled "&&" is collapsed to match the stored name.
                    If bits2(0).ToUpper = pnt.ToUpper And bits2(1).ToUpper = Replace(dat.ToUpper, "&&", "&") Then
                        isDefaultAction = True
                    Else
                        isDefaultAction = False
                    End If
                    If isDefaultAction Then
                        ' Only matching entries end up with "*". Other entries for the same
                        ' meeting lose it.
                        If Mid(menuItems(i), 1, 1) <> "*" Then menuItems(i) = "*" & menuItems(i)
                        coupon = coupon & menuItems(i) & "#"
                    Else
                        If Mid(menuItems(i), 1, 1) = "*" And Mid(bits2(0), 2).ToUpper = pnt.ToUpper Then menuItems(i) = Mid(menuItems(i), 2)
                        coupon = coupon & menuItems(i) & "#"
                    End If
                End If
            Next
            ' Removes the trailing '#' left by the join; no entries leave an empty setting.
            If coupon <> "" Then coupon = Mid(coupon, 1, Len(coupon) - 1)

            My.Settings.customTreeCoupons = coupon

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' After a Yes answer, rebuilds the setting without each entry whose meeting (with or without
    ''' '*') and name both match. From "A|x|p#*A|y|q", deleting y from meeting A leaves "A|x|p".
    ''' </summary>
    Private Sub deleteCouponMenuItem(ByVal menuItm As MenuItem)
        Try
            Dim s As String
            Dim pnt As String
            Dim coupon As String = ""
            Dim dat As String
            Dim bits As String()

            Dim menuItems As String() = Split(My.Settings.customTreeCoupons, "#")

            bits = Split(menuItm.Tag, "|")
            pnt = bits(0)
            dat = menuItm.Text

            If MsgBox("Are you sure you want to delete " & dat, vbYesNo, "Delete menu item") = vbYes Then

                Dim bits2 As String()
                Dim deleteMenuItem As Boolean
                For i As Integer = 0 To menuItems.Length - 1
                    bits2 = Split(menuItems(i), "|")
                    If (bits2(0).ToUpper = pnt.ToUpper Or bits2(0).ToUpper = "*" & pnt.ToUpper) And bits2(1).ToUpper = Replace(dat.ToUpper, "&&", "&") Then
                        deleteMenuItem = True
                    Else
                        deleteMenuItem = False
                    End If
                    If deleteMenuItem = False Then
                        coupon = coupon & menuItems(i) & "#"
                    End If
                Next

                If coupon <> "" Then coupon = Mid(coupon, 1, Len(coupon) - 1)

                My.Settings.customTreeCoupons = coupon
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Marks the tab as loading, shows a progress form whose maximum is the last index (3 markets
    ''' give 2), and starts the tab's loadCouponThread on a background thread with the node array.
    ''' If setup throws, the flag is cleared and the form closed so a later attempt can start.
    ''' </summary>
    Private Sub loadCoupon(ByVal tb As betfairTabPage, ByVal marketIds() As eventTreeNode)
        Try

            If tb.couponIsLoading Then Exit Sub

            tb.couponIsLoading = True

            tb.loadCouponProgFrm = New Progress
            tb.loadCouponProgFrm.Text = "Opening Coupon ..."
            tb.loadCouponProgFrm.ProgressBar1.Minimum = 0
            tb.loadCouponProgFrm.Owner = MainForm
            tb.loadCouponProgFrm.Show()

            Dim up As Integer = -1
            MainForm.Refresh()

            ' Both callers in this class pass a non-empty array. A Nothing array closes the
            ' progress form and reports that no markets were found.
            If IsNothing(marketIds) = False Then
                up = marketIds.Length - 1

                If up <> -1 Then
                    tb.loadCouponProgFrm.ProgressBar1.Value = 0
                    tb.loadCouponProgFrm.ProgressBar1.Maximum = up
                    tb.loadCouponProgFrm.Text = "Opening Coupon ..."

                    ' Multi-market loads need the grid layout, so a tab in ladder view is switched
                    ' first.
                    If tb.betfairInterfaceType = LayoutType.Ladder Then tb.switchInterfaceClicked()

                    ' Background thread, so it does not keep the process alive. The node array is
                    ' passed as the start parameter.
                    Dim t As New Thread(AddressOf tb.loadCouponThread)
                    t.IsBackground = True
                    t.Start(marketIds)

                End If
            Else
                tb.loadCouponProgFrm.Close()
                MsgBox("No markets found.")
            End If

        Catch ex As Exception
            tb.couponIsLoading = False
            tb.loadCouponProgFrm.Close()
            MsgBox("Error loading custom coupon, please try again.")
            logDiagnostic(tb, "Error loading custom coupon:" & ex.ToString, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Removes a leading "HH:MM " time from node text before coupon matching. "14:30 R1 5F HCAP"
    ''' has ':' at position 3, so Mid from 7 gives "R1 5F HCAP"; text with no ':' there is returned
    ''' unchanged.
    ''' </summary>
    Private Function removeTime(ByVal s As String) As String

        If Mid(s, 3, 1) = ":" Then
            removeTime = Trim(Mid(s, 7))
        Else
            removeTime = s
        End If
    End Function

    ''' <summary>
    ''' Handles every fixed quick pick menu item by its text. Actions with a multi-selection apply
    ''' to the selection; without one they apply to the right-clicked row.
    ''' </summary>
    Private Sub quickPickMenuPopupItemSelected(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If TypeOf sender Is MenuItem Then
                Select Case CType(sender, MenuItem).Text

                    Case Is = "Open market in new tab"

                        If IsNothing(rightClickItem) = False Then
                            ' With nothing multi-selected only the right-clicked market opens.
                            ' Otherwise the selection is fetched in batches and opened together.
                            If selectedIndexes.Count = 0 Then
                                MainForm.openMarketInNewTab(rightClickItem, Nothing)
                            Else
                                openMultipleMarkets(False)
                            End If

                            ' Cleared once used, so a stale item is not acted on again before the
                            ' next right click sets it.
                            rightClickItem = Nothing
                        End If

                    Case Is = "Add market to current tab"

                        'open multiple market/ladder interface issues
                        If tb.betfairInterfaceType = LayoutType.Grid Then
                            ' Reached only in grid layout; the ladder view shows one market per
                            ' tab, so the else branch refuses the action.
                            If IsNothing(rightClickItem) = False Then
                                If selectedIndexes.Count = 0 Then
                                    MainForm.addCouponMarket(rightClickItem, Nothing)
                                Else
                                    openMultipleMarkets(True)
                                    tb.resizeTableLayout()
                                End If

                                rightClickItem = Nothing
                            End If
                        Else
                            MsgBox("You cannot open multiple markets on the same tab when viewing the ladder interface.")
                        End If

                    Case Is = "Open all markets in current tab"
                        If tb.betfairInterfaceType = LayoutType.Grid Then
                            openAllQuickPickMarkets()
                        Else
                            MsgBox("You cannot open multiple markets on the same tab when viewing the ladder interface.")
                        End If

                    Case Is = "Delete market"
                        If rightClickIndex <> -1 Then

                            ' Keeps the scroll position across the removal, and scrolls to the top
                            ' if that row no longer exists.
                            Dim selectedIndex As Integer = TopIndex

                            If selectedIndexes.Count = 0 Then
                                Me.Items.RemoveAt(rightClickIndex)
                            Else
                                ' The multi-selection values are the items themselves, so they are
                                ' removed by object. The index keys are cleared after that.
                                For Each nde As eventTreeNode In selectedIndexes
                                    Me.Items.Remove(nde)
                                Next
                                selectedIndexes.Clear()
                            End If

                            ' Has the tab recheck its quick pick list against the market it is
                            ' showing after the removal.
                            tb.checkQuickPickList(tb.currentMarketId)

                            If selectedIndex > Items.Count - 1 Then selectedIndex = 0

                            TopIndex = selectedIndex
                        End If
                    Case Is = "Clear quick pick list"
                        If (MsgBox("Are you sure you want to clear the quick pick list?", MsgBoxStyle.YesNo)) = MsgBoxResult.Yes Then
                            clearList()
                        End If

                    Case Is = "Save quick pick list"
                        ' InputBox returns an empty string on Cancel, so nothing is saved then.
                        Dim s As String = InputBox("Please enter name to save quick pick list under", "Save quick pick list")
                        If s <> "" Then
                            saveList(tb, s)
                        End If

                    Case Is = "Restore quick pick list"
                        Dim _openFileDialog As New System.Windows.Forms.OpenFileDialog()
                        _openFileDialog.Filter = "Quick pick list files|*.qpl"
                        _openFileDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Raldador Software"
                        If _openFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            ' A restore replaces the list: the current items are cleared before
                            ' the chosen file is loaded.
                            clearList()
                            loadList(tb, _openFileDialog.FileName)
                        End If

                    ' Replaces the hour and minute of a single event's start time and keeps its
                    ' date. The input must be two ':'-separated parts, and Val reads each from its
                    ' leading digits, so "9:5" gives 09:05:00.
                    Case Is = "Change event time"
                        If rightClickIndex <> -1 Then
                            If selectedIndexes.Count = 0 Then
                                Dim nde As eventTreeNode = Me.Items(rightClickIndex)
                                Dim message As String = "Please enter time for " & nde.bfEvent.eventName
                                Dim title As String = "Change event time"
                                Dim e2 = InputBox(message, title, nde.bfEvent.startTime.Hour.ToString("00") & ":" & nde.bfEvent.startTime.Minute.ToString("00"))
                                If e2 <> "" Then
                                    Dim bits() As String = Split(e2, ":")
                                    If bits.Length = 2 Then
                                        nde.bfEvent.startTime = New Date(nde.bfEvent.startTime.Year,
                                                                         nde.bfEvent.startTime.Month,
                                                                         nde.bfEvent.startTime.Day,
                                                                         Val(bits(0)),
                                                                         Val(bits(1)),
                                                                         0)

                                        Me.Refresh()
                                    End If
                                End If
                            End If
                        End If
                End Select
            End If

        Catch ex As Exception
            logDiagnostic(tb, ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the multi-selection in collection order and requests the market data in batches. A
    ''' batch is sent when c is a nonzero multiple of 50 or the last index, so 120 markets go as 51,
    ''' 50 and 19 ids. Each node is then paired with the response at the same position, which relies
    ''' on one response per id, in request order.
    ''' </summary>
    Private Sub openMultipleMarkets(ByVal addToCurrentTab As Boolean)
        Try
            Dim nde As eventTreeNode
            Dim thisMarkets(selectedIndexes.Count - 1) As eventTreeNode
            Dim i As Integer = -1
            Dim ids() As String
            Dim requestMarketsResponse() As GetMarketResp
            Dim marketResponses(selectedIndexes.Count - 1) As GetMarketResp
            Dim api As New BetfairAPI(False)

            For Each nde In selectedIndexes
                i = i + 1
                thisMarkets(i) = nde
            Next

            Dim count As Integer = -1
            Dim countTotal As Integer = -1
            For c = 0 To thisMarkets.Length - 1
                count = count + 1
                ' count starts again at -1 after each batch, so ReDim Preserve shrinks ids back to
                ' one slot for the next batch.
                ReDim Preserve ids(count)
                ids(count) = thisMarkets(c).bfEvent.eventId
                If c Mod 50 = 0 And c <> 0 Or c = thisMarkets.Length - 1 Then

                    requestMarketsResponse = api.getMarkets(ids, "en", False, 30000)

                    For i2 = 0 To requestMarketsResponse.Length - 1
                        countTotal = countTotal + 1
                        marketResponses(countTotal) = requestMarketsResponse(i2)
                    Next
                    count = -1
                End If
            Next


            If addToCurrentTab Then
                For c = 0 To thisMarkets.Length - 1
                    MainForm.addCouponMarket(thisMarkets(c), marketResponses(c))
                Next
            Else
                MainForm.openMarketsInNewTab(thisMarkets, marketResponses)
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Ignored while the tab is adding markets or autoselecting. The sender is late-bound: its
    ''' parent is the related-event item whose Tag is the target node. "Open" skips the market
    ''' already shown and saves the current market's options before switching, then restores the new
    ''' one's.
    ''' </summary>
    Private Sub quickPickRelatedItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If tb.addingMarkets = False And tb.autoselecting = False Then
                Dim nde As eventTreeNode = sender.parent.Tag
                Select Case CType(sender, Object).Text
                    Case Is = "Open"
                        If tb.currentMarketId <> nde.bfEvent.eventId Then
                            tb.saveMarketOptions(tb.currentMarketId)
                            tb.goMarket(nde, True, False, False, Nothing)
                            tb.restoreMarketOptions(nde.bfEvent.eventId)
                        End If
                    Case Is = "Open in new tab"
                        MainForm.openMarketInNewTab(nde, Nothing)
                    Case Is = "Add to current tab"
                        MainForm.addCouponMarket(nde, Nothing)
                    Case Is = "Add all markets to current tab"
                        ' sender.parent.parent is the container that holds every related-event
                        ' item in this group, so each sibling's Tag is added to the current tab.
                        Dim jockeyMenus = sender.parent.parent.menuItems
                        For c = 0 To jockeyMenus.count - 1
                            MainForm.addCouponMarket(jockeyMenus(c).Tag, Nothing)
                        Next
                End Select
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Loads every quick pick row into the current tab through the same background loadCouponThread
    ''' as coupons. The loading flag is set before the Try, so the error path can clear it and close
    ''' any progress form.
    ''' </summary>
    Private Sub openAllQuickPickMarkets()

        If tb.couponIsLoading Then Exit Sub

        tb.couponIsLoading = True
        Try
            Dim thisMarkets(Items.Count - 1) As eventTreeNode
            For c = 0 To Items.Count - 1
                thisMarkets(c) = Items(c)
            Next

            tb.loadCouponProgFrm = New Progress
            tb.loadCouponProgFrm.Text = "Opening all markets on quick pick list ..."
            tb.loadCouponProgFrm.ProgressBar1.Minimum = 0
            tb.loadCouponProgFrm.ProgressBar1.Maximum = Items.Count - 1
            tb.loadCouponProgFrm.Owner = MainForm
            tb.loadCouponProgFrm.Show()

            If tb.betfairInterfaceType = LayoutType.Ladder Then tb.switchInterfaceClicked()

            Dim t As New Thread(AddressOf tb.loadCouponThread)
            t.IsBackground = True
            t.Start(thisMarkets)

            ' Called straight after the thread starts; it does not wait for the load to finish.
            tb.checkQuickPickList(tb.currentMarketId)

        Catch ex As Exception
            tb.couponIsLoading = False
            logDiagnostic(tb, ex.ToString, Nothing)
            If IsNothing(tb.loadCouponProgFrm) = False Then tb.loadCouponProgFrm.Close()
            MsgBox("Error opening markets. Please try again.")
        End Try
    End Sub

    ''' <summary>
    ''' OwnerDrawFixed together with UserPaint and double buffering lets OnPaint draw every row
    ''' without flicker. SelectionMode None turns off the native selection, so selecIndex and
    ''' selectedIndexes are the only selection state. The first timer run is one minute later than a
    ''' normal one: at 10:15:42 it waits 18 + 60 = 78 s and fires at 10:17:00.
    ''' </summary>
    Sub New()

        Try
            Me.Dock = DockStyle.Fill
            Me.Sorted = False
            Me.ScrollAlwaysVisible = True
            Me.DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed
            Me.AllowDrop = True
            Me.Font = New Font("Microsoft Sans Serif", 7)

            ' The fixed items come first and the "Related markets" submenu last; the popup handler
            ' appends custom coupon items after these.
            Me.ContextMenu = quickPickPopupMenu
            quickPickPopupMenu.MenuItems.Add("Open market in new tab", AddressOf quickPickMenuPopupItemSelected)
            quickPickPopupMenu.MenuItems.Add("Add market to current tab", AddressOf quickPickMenuPopupItemSelected)
            quickPickPopupMenu.MenuItems.Add("Open all markets in current tab", AddressOf quickPickMenuPopupItemSelected)
            quickPickPopupMenu.MenuItems.Add("Delete market", AddressOf quickPickMenuPopupItemSelected)
            quickPickPopupMenu.MenuItems.Add("Clear quick pick list", AddressOf quickPickMenuPopupItemSelected)
            quickPickPopupMenu.MenuItems.Add("Save quick pick list", AddressOf quickPickMenuPopupItemSelected)
            quickPickPopupMenu.MenuItems.Add("Restore quick pick list", AddressOf quickPickMenuPopupItemSelected)
            quickPickRelatedItems.Text = "Related markets"
            quickPickPopupMenu.MenuItems.Add(quickPickRelatedItems)

            Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
            Me.SetStyle(ControlStyles.UserPaint, True)
            Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)

            Me.UpdateStyles()

            Me.SelectionMode = Windows.Forms.SelectionMode.None

            Dim secsToWait As Integer = 60 - Now.Second

            ' A period of -1 makes the timer fire once; each callback books the next run in its
            ' finally block.
            checkStartTimesTimer = New Threading.Timer(AddressOf checkStartTimesTimerCallBack, Nothing, CInt(TimeSpan.FromSeconds(secsToWait + 60).TotalMilliseconds), -1)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Setting the same value does nothing. A new value updates remainingCount and scrolls the row
    ''' into view. The visible area is taken as the top row's rectangle stretched to the client
    ''' height; a highlighted row outside it becomes TopIndex. selecIndexChanged is raised only on a
    ''' change.
    ''' </summary>
    Public Property selecIndex As Integer
        Get
            selecIndex = selecIndex_
        End Get
        Set(ByVal value As Integer)
            If (selecIndex_ <> value) Then

                selecIndex_ = value

                remainingCount = (Items.Count - 1) - selecIndex_

                If selecIndex_ <> -1 Then

                    Dim topItemRect As Rectangle = GetItemRectangle(Me.TopIndex)
                    Dim selectedItemRect As Rectangle = GetItemRectangle(selecIndex_)
                    Dim visibleRect As New Rectangle(topItemRect.X, topItemRect.Y, topItemRect.Width, Me.ClientRectangle.Height)

                    If (selectedItemRect.IntersectsWith(visibleRect) = False) Then
                        Me.TopIndex = selecIndex_
                    End If
                End If

                RaiseEvent selecIndexChanged(selecIndex_)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sorts Items in place, then rebuilds itemsList because the rows have moved.
    ''' </summary>
    Public Sub sortByDate()
        If Items.Count > 0 Then quickSort(0, Items.Count - 1)
        createItemsList()
    End Sub

    ''' <summary>
    ''' Compares the marketTime in a market definition with the start time of the matching tree
    ''' node. It logs when they differ by more than one second, and logs the time taken in
    ''' milliseconds.
    ''' </summary>
    Private Sub marketDefChanged(ByVal marketId As String, ByVal marketDef As Hashtable)
        Dim sw As New Stopwatch
        sw.Reset()
        sw.Start()

        Try

            Dim marketTime As Date = marketDef("marketTime")

            Dim nde As eventTreeNode = MainForm.selectMarketTreeFrm.selectMarketTree.getNodeByMarketId(CInt(marketId), True)
            If IsNothing(nde) = False Then
                If Math.Abs(DateDiff(DateInterval.Second, marketTime, nde.bfEvent.startTime)) > 1 Then
                    logDiagnostic(Nothing, "market time changed", Nothing)
                End If
            End If

            sw.Stop()
            logDiagnostic(Nothing, "marketDefChanged processing ms: " & sw.ElapsedMilliseconds, Nothing)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' In-place Hoare partition around the middle item, ordered by eventTreeNode.isLessThan. With A
    ''' &lt; B &lt; C, [C,A,B] takes pivot A, swaps to [A,C,B], then sorts range 1..2 with pivot C
    ''' into [A,B,C]. The scans stop at the range ends, and items equal to the pivot are swapped so
    ''' both sides shrink.
    ''' </summary>
    Private Sub quickSort(ByVal inLow As Integer, ByVal inHi As Integer)
        Dim pivot As eventTreeNode
        Dim tmpSwap As eventTreeNode
        Dim tmpLow As Long
        Dim tmpHi As Long

        tmpLow = inLow
        tmpHi = inHi

        pivot = Items((inLow + inHi) \ 2)

        Do While (tmpLow <= tmpHi)
            Do While ((Items(tmpLow).isLessThan(pivot)) And (tmpLow < inHi))
                tmpLow = tmpLow + 1
            Loop
            Do While ((pivot.isLessThan(Items(tmpHi))) And (tmpHi > inLow))
                tmpHi = tmpHi - 1
            Loop

            If (tmpLow <= tmpHi) Then
                tmpSwap = Items(tmpLow)
                Items(tmpLow) = Items(tmpHi)
                Items(tmpHi) = tmpSwap
                tmpLow = tmpLow + 1
                tmpHi = tmpHi - 1
            End If
        Loop

        If (inLow < tmpHi) Then quickSort(inLow, tmpHi)
        If (tmpLow < inHi) Then quickSort(tmpLow, inHi)

    End Sub

    ''' <summary>
    ''' Uses the same partitioning but compares bfEvent.startTime directly. Its recursive calls go
    ''' to quickSort, so only the outermost pass compares by startTime.
    ''' </summary>
    Public Sub quickSortOld(ByVal inLow As Integer, ByVal inHi As Integer)
        Dim pivot As eventTreeNode
        Dim tmpSwap As eventTreeNode
        Dim tmpLow As Long
        Dim tmpHi As Long

        tmpLow = inLow
        tmpHi = inHi

        pivot = Items((inLow + inHi) \ 2)

        Do While (tmpLow <= tmpHi)
            Do While ((Items(tmpLow).bfEvent.startTime < pivot.bfEvent.startTime) And (tmpLow < inHi))
                tmpLow = tmpLow + 1
            Loop
            Do While ((pivot.bfEvent.startTime < Items(tmpHi).bfEvent.startTime) And (tmpHi > inLow))
                tmpHi = tmpHi - 1
            Loop

            If (tmpLow <= tmpHi) Then
                tmpSwap = Items(tmpLow)
                Items(tmpLow) = Items(tmpHi)
                Items(tmpHi) = tmpSwap
                tmpLow = tmpLow + 1
                tmpHi = tmpHi - 1
            End If
        Loop

        If (inLow < tmpHi) Then quickSort(inLow, tmpHi)
        If (tmpLow < inHi) Then quickSort(tmpLow, inHi)

    End Sub

    Public Sub addMarket(ByVal nde As eventTreeNode)

        ''Check if market is already in list and remove it if required
        Dim aMatch As eventTreeNode = Nothing
        For c = 0 To Items.Count - 1
            If CType(Items(c), eventTreeNode).bfEvent.eventId = nde.bfEvent.eventId Then
                aMatch = Items(c)
            End If
        Next

        If IsNothing(aMatch) = False Then
            Items.Remove(aMatch)
        End If

        Items.Add(nde)

        createItemsList()

    End Sub

    ''' <summary>
    ''' Removes the items one at a time from the front. Each removal triggers WndProc's bookkeeping,
    ''' and the final rebuild leaves itemsList empty.
    ''' </summary>
    Public Sub clearList()
        Try
            Do While Me.Items.Count > 0
                Me.Items.RemoveAt(0)
            Loop

            createItemsList()

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Without a name, the file is the per-profile, per-tab default list for the running app mode.
    ''' With a name, it is that name plus ".qpl". Each line holds one eventId in list order, and
    ''' Output mode replaces any earlier file of the same name.
    ''' </summary>
    Public Sub saveList(ByVal tb As betfairTabPage, Optional saveName As String = "")
        Try
            Dim fileName As String = ""
            If saveName = "" Then
                Select Case appMode.thisApp
                    Case 1 : fileName = "BA_QuickPickList_" & currentProfile & "_" & tb.thisTabIndex.ToString & ".txt"
                    Case 2 : fileName = "BA_Betdaq_QuickPickList_" & currentProfile & "_" & tb.thisTabIndex.ToString & ".txt"
                    Case 3 : fileName = "BA_Valrenia_QuickPickList_" & currentProfile & "_" & tb.thisTabIndex.ToString & ".txt"
                End Select
            Else
                fileName = saveName & ".qpl"
            End If

            FileOpen(1, Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Raldador Software\" & fileName, OpenMode.Output, OpenAccess.Write)

            For Each nde As eventTreeNode In Items
                Select Case appMode.thisApp
                    Case 1 : PrintLine(1, nde.bfEvent.eventId.ToString)
                    Case 2 : PrintLine(1, nde.bfEvent.eventId.ToString)
                    Case 3 : PrintLine(1, nde.bfEvent.eventId.ToString)
                End Select
            Next

            FileClose(1)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads one eventId per line, looks up its tree node and appends the nodes found. Ids with no
    ''' node are skipped, and lines are appended without the duplicate check that addMarket makes.
    ''' </summary>
    Public Sub loadList(ByVal tb As betfairTabPage, Optional saveName As String = "")
        Try

            Dim fileName As String = ""
            If saveName = "" Then
                Select Case appMode.thisApp
                    Case 1 : fileName = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Raldador Software\BA_QuickPickList_" & currentProfile & "_" & tb.thisTabIndex.ToString & ".txt"
                    Case 2 : fileName = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Raldador Software\BA_Betdaq_QuickPickList_" & currentProfile & "_" & tb.thisTabIndex.ToString & ".txt"
                    Case 3 : fileName = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Raldador Software\BA_Valrenia_QuickPickList_" & currentProfile & "_" & tb.thisTabIndex.ToString & ".txt"
                End Select
            Else
                fileName = saveName
            End If

            FileOpen(1, fileName, OpenMode.Input, OpenAccess.Read)

            Do While EOF(1) = False
                ' Val reads the leading digits and gives 0 for a blank line.
                Dim marketId As Integer = Val(LineInput(1))
                Dim nde As eventTreeNode = MainForm.selectMarketTreeFrm.selectMarketTree.getNodeByMarketId(marketId, True)
                If IsNothing(nde) = False Then
                    Me.Items.Add(nde)
                End If
            Loop

            FileClose(1)

            createItemsList()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Up and Down move the single highlight by one row and drop the multi-selection, and never go
    ''' past the first or last row. From no highlight (-1), Down selects row 0.
    ''' </summary>
    Private Sub MyListBox_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Try
            Select Case e.KeyCode
                Case Keys.Up
                    If selecIndex > 0 Then
                        selectedIndexes.Clear()
                        selecIndex = selecIndex - 1
                    End If
                Case Keys.Down
                    If selecIndex < Items.Count - 1 Then
                        selectedIndexes.Clear()
                        selecIndex = selecIndex + 1
                    End If
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the timer's snapshot under its lock, one AutoSelectMarketDetails per row. Each
    ''' carries the row's bfEvent and its position as quickPickIndex.
    ''' </summary>
    Private Sub createItemsList()
        Try
            Dim itm As AutoSelectMarketDetails
            Dim counter As Integer = -1
            SyncLock itemsList.SyncRoot
                itemsList.Clear()

                For Each nde As eventTreeNode In Items
                    counter = counter + 1
                    itm = New AutoSelectMarketDetails
                    itm.bfEvent = nde.bfEvent
                    itm.quickPickIndex = counter
                    itemsList.Add(itm)
                Next
            End SyncLock


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Marks every key handled so the native list box does not act on it. The KeyUp event still
    ''' reaches MyListBox_KeyUp, which does the arrow navigation.
    ''' </summary>
    Protected Overrides Sub OnKeyUp(e As KeyEventArgs)
        e.Handled = True
        MyBase.OnKeyUp(e)
    End Sub
    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        e.Handled = True
        MyBase.OnKeyDown(e)
    End Sub
    Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
        e.Handled = True
        MyBase.OnKeyPress(e)
    End Sub


    ''' <summary>
    ''' Sets the stopped flag under the same lock as the callback's finally block, so a run in
    ''' progress cannot book another timer after this one is disposed.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        SyncLock checkStartTimesTimerSync
            checkStartTimesTimerStopped = True
            checkStartTimesTimer.Dispose()
        End SyncLock
        MyBase.Dispose(disposing)
    End Sub

    Private Sub MyListBox_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
    End Sub

    ''' <summary>
    ''' Delegate type used with MainForm.Invoke to run startTimesChangedSort on the UI thread.
    ''' </summary>
    Private Delegate Sub startTimesChangedSortDeleg()

End Class
