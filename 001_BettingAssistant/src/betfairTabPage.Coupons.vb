' Opens coupons, which are sets of markets shown side by side as one grid per market in this page
' and in TabControl2. Most openers follow the same path. Each fetches a node array from the market
' tree and bubble-sorts it by start time, to the minute. It then switches a ladder layout to the
' grid layout and passes the array to loadCouponThread on a background thread. That thread fetches
' market data in batches, loads node 0 into this page, waits on marketLoadBackgroundWait and then
' marshals to loadCouponMainThread, which builds a page for each remaining node. couponIsLoading
' and the loadCouponProgFrm field are shared by these methods, and the guarded openers refuse to
' start while the flag is True.
Imports System.Xml
Imports System.Threading
Imports System.Security

Partial Public Class betfairTabPage
    Inherits TabPage

#Region "Multiples"

    ''' <summary>
    ''' Shifts the start time of nodes whose full path contains the substring shown, mapping listed
    ''' clock times to later ones on one fixed day and logging each change. Because the branches
    ''' form an ElseIf chain, a node is moved at most once per call: a 13:50 start becomes 14:20 and
    ''' is not then matched again as 14:20. Only hour and minute are compared, so seconds are
    ''' ignored, and an unlisted time such as 15:30 is left unchanged.
    ''' </summary>
    Private Sub spoofStartTimes(ndes As eventTreeNode())
        ' Any exception, such as a node whose bfEvent is Nothing, ends the loop silently, and
        ' nodes before it stay shifted.
        Try
            For Each nde In ndes

                If InStr(nde.FullPath, "Catt") <> 0 Then

                    If Hour(nde.bfEvent.startTime) = 13 And Minute(nde.bfEvent.startTime) = 50 Then

                        nde.bfEvent.startTime = New Date(2018, 3, 7, 14, 20, 0)

                        logDiagnostic(Nothing, nde.FullPath + "/" + nde.bfEvent.eventName, Nothing)

                    ElseIf Hour(nde.bfEvent.startTime) = 14 And Minute(nde.bfEvent.startTime) = 20 Then

                        nde.bfEvent.startTime = New Date(2018, 3, 7, 14, 50, 0)

                        logDiagnostic(Nothing, nde.FullPath + "/" + nde.bfEvent.eventName, Nothing)
                    ElseIf Hour(nde.bfEvent.startTime) = 14 And Minute(nde.bfEvent.startTime) = 50 Then

                        nde.bfEvent.startTime = New Date(2018, 3, 7, 15, 20, 0)

                        logDiagnostic(Nothing, nde.FullPath + "/" + nde.bfEvent.eventName, Nothing)
                    ElseIf Hour(nde.bfEvent.startTime) = 15 And Minute(nde.bfEvent.startTime) = 20 Then

                        nde.bfEvent.startTime = New Date(2018, 3, 7, 15, 55, 0)

                        logDiagnostic(Nothing, nde.FullPath + "/" + nde.bfEvent.eventName, Nothing)

                    ElseIf Hour(nde.bfEvent.startTime) = 15 And Minute(nde.bfEvent.startTime) = 50 Then


                        nde.bfEvent.startTime = New Date(2018, 3, 7, 16, 25, 0)

                        logDiagnostic(Nothing, nde.FullPath + "/" + nde.bfEvent.eventName, Nothing)
                    ElseIf Hour(nde.bfEvent.startTime) = 16 And Minute(nde.bfEvent.startTime) = 20 Then

                        nde.bfEvent.startTime = New Date(2018, 3, 7, 17, 0, 0)

                        logDiagnostic(Nothing, nde.FullPath + "/" + nde.bfEvent.eventName, Nothing)
                    ElseIf Hour(nde.bfEvent.startTime) = 16 And Minute(nde.bfEvent.startTime) = 50 Then

                        nde.bfEvent.startTime = New Date(2018, 3, 7, 17, 30, 0)

                        logDiagnostic(Nothing, nde.FullPath + "/" + nde.bfEvent.eventName, Nothing)

                    End If

                End If

            Next
        Catch ex As Exception


        End Try

    End Sub

    ''' <summary>
    ''' Sorts nodes by fullPath_ within each run of adjacent nodes that share the same start minute,
    ''' leaving the runs where they are, so the array must already be ordered by start time, as the
    ''' callers do first. Example: starts 14:00, 14:00, 14:30 with paths B, A, C form a run at
    ''' indices 0 to 1, sorted to A, B, then a one-node run at index 2. The array is reordered in
    ''' place.
    ''' </summary>
    Private Sub sortEventsByFullPath(ByRef marketIds As eventTreeNode())
        Dim cnt As Integer
        Dim cnt2 As Integer
        Dim cnt3 As Integer
        Dim temp As eventTreeNode
        Dim reorder As Boolean
        Dim order As Boolean

        Try

            ' cnt2 starts at 1 so the first comparison is node 0 against node 1.
            cnt2 = 1

            Do

                ' order is False only on the first pass, so the first run starts at 0; afterwards
                ' it is still True from the previous scan and the next run starts at cnt2, the
                ' first node that differed.
                If order = True Then

                    cnt = cnt2

                Else

                    cnt = 0

                End If

                order = False

                ' After this loop cnt2 is one past the run's last node, or equals Length when the
                ' run reaches the end. On later passes cnt equals cnt2 at entry, so the first
                ' comparison is a node with itself, which gives 0 and advances cnt2.
                Do Until order = True

                    If DateDiff(DateInterval.Minute, marketIds(cnt).bfEvent.startTime, marketIds(cnt2).bfEvent.startTime) <> 0 Then
                        order = True
                    Else
                        cnt2 += 1
                    End If

                    If cnt2 > marketIds.Length - 1 Then
                        order = True
                    End If

                Loop

                ' Only runs of two or more nodes need sorting; the bubble sort compares pairs up
                ' to index cnt2 - 1, the run's last node, and repeats until a pass makes no swap.
                If cnt2 > (cnt + 1) Then

                    Do

                        reorder = False

                        For cnt3 = cnt To cnt2 - 2

                            ' A swap happens only when the left path is strictly greater, so nodes
                            ' with equal paths keep their order.
                            If marketIds(cnt3).fullPath_ > marketIds(cnt3 + 1).fullPath_ Then

                                reorder = True

                                temp = marketIds(cnt3)
                                marketIds(cnt3) = marketIds(cnt3 + 1)
                                marketIds(cnt3 + 1) = temp

                            End If

                        Next

                    Loop While reorder = True

                End If

            Loop While cnt2 <= marketIds.Length - 1

        Catch e As Exception


        End Try

    End Sub

    ''' <summary>
    ''' Finds soccer markets matching the filters, orders them by start time and optionally by path
    ''' within each start minute, then starts the background load. couponIsLoading is set here and
    ''' cleared on the no-results and error paths; when the worker thread is started it is left set.
    ''' </summary>
    Public Sub openSoccerInPlayCoupon(ByVal includeHalfTime As Boolean, ByVal includeNotInPlay As Boolean, ByVal includeUnmanaged As Boolean, ByVal onlyUnmanaged As Boolean, ByVal filterByTime As Boolean, fromTime As Date, toTime As Date, ByVal sortByPath As Boolean)

        If couponIsLoading = True Then Exit Sub

        Try

            couponIsLoading = True

            ' The progress form is kept in a field because loadCouponThread closes it through
            ' MainForm.Invoke when loading fails.
            loadCouponProgFrm = New Progress
            loadCouponProgFrm.Text = "Searching for Soccer markets ..."
            loadCouponProgFrm.ProgressBar1.Minimum = 0
            loadCouponProgFrm.Owner = MainForm
            loadCouponProgFrm.Show()

            Dim marketIds() As eventTreeNode = Nothing
            Dim marketsFound As Integer = -1
            Dim count As Integer
            Dim reorder As Boolean
            Dim nde As eventTreeNode

            ' Repaints the main form so the progress form is drawn before the market tree search
            ' begins.
            MainForm.Refresh()

            marketIds = MainForm.selectMarketTreeFrm.selectMarketTree.getAllInPlaySoccer(includeHalfTime, includeNotInPlay, includeUnmanaged, onlyUnmanaged, "", filterByTime, fromTime, toTime)

            If IsNothing(marketIds) = False Then

                ' marketsFound is the last index, not the count: 5 nodes give 4 and an empty array
                ' gives -1, which skips loading; the progress bar maximum uses the same index.
                marketsFound = marketIds.Length - 1

                If marketsFound <> -1 Then

                    loadCouponProgFrm.ProgressBar1.Value = 0

                    loadCouponProgFrm.ProgressBar1.Maximum = marketsFound

                    loadCouponProgFrm.Text = "Opening Soccer markets ..."

                    If marketsFound > 0 Then

                        ' Bubble sort by start time to the minute: a negative DateDiff means the
                        ' next node starts earlier, e.g. 15:00 followed by 14:30 gives -30 and the
                        ' pair is swapped. Passes repeat until one makes no swap, and nodes in the
                        ' same minute keep their relative order.
                        Do
                            reorder = False

                            For count = 0 To marketsFound - 1

                                If DateDiff(DateInterval.Minute, marketIds(count).bfEvent.startTime, marketIds(count + 1).bfEvent.startTime) < 0 Then

                                    reorder = True

                                    nde = marketIds(count)
                                    marketIds(count) = marketIds(count + 1)
                                    marketIds(count + 1) = nde

                                End If

                            Next
                        Loop While reorder = True

                    End If

                    ' Path sorting must follow the time sort because it only reorders nodes inside
                    ' runs of equal start minute.
                    If sortByPath = True Then

                        sortEventsByFullPath(marketIds)

                    End If

                    ' A coupon is shown as grids, so a page in ladder layout is switched on the UI
                    ' thread before the worker starts.
                    If Me.betfairInterfaceType = LayoutType.Ladder Then

                        switchInterfaceClicked()

                    End If

                    ' IsBackground lets the process exit without waiting for this thread. The
                    ' sorted array is the thread's state object, and its node 0 becomes this
                    ' page's market.
                    Dim t As New Thread(AddressOf loadCouponThread) With {.IsBackground = True}

                    t.Start(marketIds)

                End If

            Else

                couponIsLoading = False
                loadCouponProgFrm.Close()

                MsgBox("No in play soccer markets found.")

            End If

        Catch ex As Exception

            couponIsLoading = False
            loadCouponProgFrm.Close()

            MsgBox("Error loading soccer coupon, please try again.")

            logDiagnostic(Me, "Error loading soccer coupon:" + ex.ToString, Nothing)

        End Try


    End Sub

    ''' <summary>
    ''' Loads a caller-supplied set of nodes as a coupon along the same path as the soccer opener,
    ''' without path sorting. The start-time sort works on the caller's own array, since arrays are
    ''' passed by reference even with ByVal, so the caller sees it reordered.
    ''' </summary>
    Public Sub openCustomCoupon(ByVal marketIds As eventTreeNode())

        If couponIsLoading = True Then Exit Sub

        Try

            couponIsLoading = True

            loadCouponProgFrm = New Progress
            loadCouponProgFrm.ProgressBar1.Minimum = 0
            loadCouponProgFrm.Owner = MainForm
            loadCouponProgFrm.Show()

            Dim marketsFound As Integer = -1
            Dim count As Integer
            Dim reorder As Boolean
            Dim nde As eventTreeNode

            MainForm.Refresh()

            ' A Nothing array shows the no-markets message; an empty array gives marketsFound -1
            ' and nothing is started.
            If IsNothing(marketIds) = False Then

                marketsFound = marketIds.Length - 1

                If marketsFound <> -1 Then

                    loadCouponProgFrm.ProgressBar1.Value = 0

                    loadCouponProgFrm.ProgressBar1.Maximum = marketsFound

                    loadCouponProgFrm.Text = "Opening markets ..."

                    If marketsFound > 0 Then

                        Do
                            reorder = False

                            For count = 0 To marketsFound - 1

                                If DateDiff(DateInterval.Minute, marketIds(count).bfEvent.startTime, marketIds(count + 1).bfEvent.startTime) < 0 Then

                                    reorder = True

                                    nde = marketIds(count)
                                    marketIds(count) = marketIds(count + 1)
                                    marketIds(count + 1) = nde

                                End If

                            Next
                        Loop While reorder = True

                    End If

                    If Me.betfairInterfaceType = LayoutType.Ladder Then

                        switchInterfaceClicked()

                    End If

                    Dim t As New Thread(AddressOf loadCouponThread) With {.IsBackground = True}

                    t.Start(marketIds)

                End If

            Else

                couponIsLoading = False
                loadCouponProgFrm.Close()

                MsgBox("No markets found.")

            End If

        Catch ex As Exception

            couponIsLoading = False
            loadCouponProgFrm.Close()

            MsgBox("Error loading custom coupon, please try again.")

            logDiagnostic(Me, "Error loading custom coupon:" + ex.ToString, Nothing)

        End Try


    End Sub

    ''' <summary>
    ''' Runs on a worker thread. It signals loadCouponWait, fetches market data for every node in
    ''' batches, loads node 0 into this page and waits for that load. It then marshals to the UI
    ''' thread to build the other pages. On error it closes the progress form through Invoke and
    ''' clears couponIsLoading.
    ''' </summary>
    Public Sub loadCouponThread(ByVal marketIds As eventTreeNode())

        Try

            Dim x As Integer
            Dim getMarketResps As New Hashtable
            Dim getMarketResp As GetMarketResp

            ' loadCouponWait is signalled as soon as the thread starts, before any network
            ' request.
            loadCouponWait.Set()

            Dim streamMode As Integer = 2

            Select Case streamMode

                Case 1

                    If My.Settings.streamPrices = True Then

                        Dim d As New unsubCouponMarketsDeleg(AddressOf unsubCouponMarkets)

                        MainForm.Invoke(d)

                        exchAPI.bfStream.subscribeMarkets(marketIds, False)

                    End If

                Case 2

                    If My.Settings.streamPrices = True Then
                    End If

            End Select

            ' count is the index within the current batch; it is reset to -1 after each request so
            ' the next id lands at index 0.
            Dim count As Integer = -1
            Dim marketIdstr() As String

            For x = 0 To marketIds.Length - 1

                count += 1

                ' ReDim Preserve also shrinks the array back to one slot after a reset, so ids
                ' from the previous batch are not sent again.
                ReDim Preserve marketIdstr(count)

                ' The id sent is the node's bfEvent.eventId, while responses are keyed below by
                ' market.marketId.
                marketIdstr(count) = marketIds(x).bfEvent.eventId

                ' And binds tighter than Or, so a request is made when the batch index reaches 50,
                ' which is 51 ids, or at the last node. With 120 nodes the batches are nodes 0 to
                ' 50, 51 to 101 and 102 to 119.
                If count Mod 50 = 0 And count <> 0 Or x = marketIds.Length - 1 Then

                    ' Each response is stored under its market id as a string; Hashtable.Add
                    ' throws on a duplicate key, which sends the whole load to the Catch.
                    For Each getMarketResp In bf.getMarkets(marketIdstr, "en", False, 30000)

                        getMarketResps.Add(getMarketResp.market.marketId.ToString, getMarketResp)

                    Next

                    count = -1

                End If

            Next

            ' Node 0 is loaded into this page from the cached responses, and WaitOne blocks this
            ' worker until marketLoadBackgroundWait is signalled, so the other pages are built
            ' only after it.
            goMarketBackground(marketIds(0), True, getMarketResps)

            marketLoadBackgroundWait.WaitOne()

            Dim d2 As New loadCouponMainThreadDeleg(AddressOf loadCouponMainThread)

            ' Invoke runs loadCouponMainThread on the UI thread, where controls can be created,
            ' and blocks this worker until it returns.
            MainForm.Invoke(d2, marketIds, getMarketResps)

        Catch ex As Exception

            ' The progress form belongs to the UI thread, so it is closed through Invoke; the
            ' message box is shown from this worker.
            MainForm.Invoke(New MethodInvoker(AddressOf loadCouponProgFrm.Close))
            couponIsLoading = False

            MsgBox("Error loading coupon, please try again.")

            logDiagnostic(Me, "Error loading coupon:" + ex.ToString, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Unsubscribes from price streaming the current market of the main form's selected tab and of
    ''' each page in TabControl2, each under its own uniqueId. The selected tab is converted to
    ''' betfairTabPage, so a tab of another type raises and the Catch skips the rest.
    ''' </summary>
    Private Sub unsubCouponMarkets()

        Try

            Dim bfTabPg As betfairTabPage = MainForm.TabControl1.SelectedTab
            Dim markId As String = bfTabPg.currentMarketId

            exchAPI.bfStream.unsubscribeMarket(markId, False, bfTabPg.uniqueId)

            For Each bfTabPg In TabControl2.TabPages
                markId = bfTabPg.currentMarketId
                exchAPI.bfStream.unsubscribeMarket(markId, False, bfTabPg.uniqueId)
            Next

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs on the UI thread after node 0 has loaded. For each node from index 1 it creates a page,
    ''' adds it to TabControl2 and its grid to the prices panel, and applies copyOptions to it. Each
    ''' page's market is loaded from the responses that loadCouponThread already fetched.
    ''' </summary>
    Private Sub loadCouponMainThread(ByVal marketIds As eventTreeNode(), ByVal getMarketResps As Hashtable)

        Try

            loadCouponProgFrm.ProgressBar1.Value = 0

            Dim x As Integer
            Dim newNo As Integer
            Dim bftp As betfairTabPage

            For x = 1 To marketIds.Length - 1

                ' The constructor gets the panel's current row count: with rowCount 3, newNo is 4
                ' and the page receives 3 before addGrid adds its grid.
                newNo = pricesPanelTableLayoutPanel.rowCount + 1

                bftp = New betfairTabPage(False, Me, newNo - 1, gridInterface.Width)
                TabControl2.TabPages.Add(bftp)
                pricesPanelTableLayoutPanel.addGrid(bftp.gridInterface)

                copyOptions(bftp)

                bftp.goMarketBackground(marketIds(x), False, getMarketResps)

            Next

            ' Coupon markets are logged to Excel only when a sheet name is set.
            If excelSheet <> "" Then

                MainForm.excelLogCouponMarkets()

            End If

            BetfairBalance.updateBalance(False)

        Catch ex As Exception


        End Try


    End Sub

    ''' <summary>
    ''' Loads every market synchronously on the UI thread with goMarket rather than the worker, and
    ''' gives each page a customExcelRow. It neither checks nor sets couponIsLoading. Instead it
    ''' disables the market tree and quick pick list, and the Finally block re-enables them on every
    ''' path.
    ''' </summary>
    Public Sub openSoccerInPlayCouponCustom(ByVal includeHalfTime As Boolean, ByVal includeNotInPlay As Boolean, ByVal includeUnmanaged As Boolean, ByVal onlyUnmanaged As Boolean, ByVal filterByTime As Boolean, fromTime As Date, toTime As Date)


        ' This local progress form hides the loadCouponProgFrm field, so the field is left
        ' untouched here.
        Dim loadCouponProgFrm As New Progress
        MainForm.selectMarketTreeFrm.selectMarketTree.Enabled = False
        Me.quickPickList.Enabled = False

        Try

            loadCouponProgFrm.Text = "Searching for Soccer markets ..."
            loadCouponProgFrm.ProgressBar1.Minimum = 0
            loadCouponProgFrm.Owner = MainForm
            loadCouponProgFrm.Show()

            Dim marketIds() As eventTreeNode = Nothing
            Dim marketsFound As Integer = -1
            Dim count As Integer
            Dim reorder As Boolean
            Dim nde As eventTreeNode
            Dim newNo As Integer
            ' Excel row bands: Match Odds and Half Time pages stack from row 1, and names
            ' containing 1.5, 2.5, 3.5 or 4.5 start at 2001, 4001, 6001 and 8001, taking 20 rows
            ' each, so 100 pages reach the next band's start.
            Dim xlRow As Integer = 1
            Dim uRow As Integer = 2001
            Dim o3Row As Integer = 4001
            Dim o4Row As Integer = 6001
            Dim o5Row As Integer = 8001

            MainForm.Refresh()

            marketIds = MainForm.selectMarketTreeFrm.selectMarketTree.getAllInPlaySoccerCustom(filterByTime, fromTime, toTime)

            If IsNothing(marketIds) = False Then

                marketsFound = marketIds.Length - 1

                If marketsFound <> -1 Then

                    loadCouponProgFrm.ProgressBar1.Value = 0

                    loadCouponProgFrm.ProgressBar1.Maximum = marketsFound

                    loadCouponProgFrm.Text = "Opening Soccer markets ..."

                    If marketsFound > 0 Then

                        Do
                            reorder = False

                            For count = 0 To marketsFound - 1

                                If DateDiff(DateInterval.Minute, marketIds(count).bfEvent.startTime, marketIds(count + 1).bfEvent.startTime) < 0 Then

                                    reorder = True

                                    nde = marketIds(count)
                                    marketIds(count) = marketIds(count + 1)
                                    marketIds(count + 1) = nde

                                End If

                            Next
                        Loop While reorder = True

                    End If

                    For count = 0 To marketsFound

                        loadCouponProgFrm.ProgressBar1.Value = count

                        ' DoEvents lets the progress bar repaint between the synchronous market
                        ' loads.
                        System.Windows.Forms.Application.DoEvents()

                        ' Node 0 goes into this page and always takes the first Excel block
                        ' whatever its name; every other node gets a new page.
                        If count = 0 Then

                            If Me.betfairInterfaceType = LayoutType.Ladder Then
                                Me.switchInterfaceClicked()
                            End If

                            Me.goMarket(marketIds(0), True, False, False, Nothing)

                            Me.customExcelRow = xlRow

                            ' The next block starts after this page's bet rows plus 7 spare rows:
                            ' with 3 rows in BetsData, row 1 is used and xlRow moves to 11.
                            xlRow = xlRow + (Me.BetsData.Rows.Count + 7)

                        Else

                            newNo = pricesPanelTableLayoutPanel.rowCount + 1

                            Dim bftp As New betfairTabPage(False, Me, newNo - 1, gridInterface.Width)
                            TabControl2.TabPages.Add(bftp)

                            bftp.goMarket(marketIds(count), True, False, False, Nothing)

                            pricesPanelTableLayoutPanel.addGrid(bftp.gridInterface)

                            copyOptions(bftp)

                            ' These checks are separate Ifs, so a name matching several patterns
                            ' advances every matched counter and keeps the row of the last match,
                            ' while a name matching none is given no row here.
                            If marketIds(count).bfEvent.eventName = "Match Odds" Or marketIds(count).bfEvent.eventName = "Half Time" Then

                                bftp.customExcelRow = xlRow

                                xlRow = xlRow + (bftp.BetsData.Rows.Count + 7)

                            End If

                            If InStr(marketIds(count).bfEvent.eventName, "1.5") <> 0 Then

                                bftp.customExcelRow = uRow

                                uRow = uRow + 20

                            End If

                            If InStr(marketIds(count).bfEvent.eventName, "2.5") <> 0 Then

                                bftp.customExcelRow = o3Row

                                o3Row = o3Row + 20

                            End If

                            If InStr(marketIds(count).bfEvent.eventName, "3.5") <> 0 Then

                                bftp.customExcelRow = o4Row

                                o4Row = o4Row + 20

                            End If

                            If InStr(marketIds(count).bfEvent.eventName, "4.5") <> 0 Then

                                bftp.customExcelRow = o5Row

                                o5Row = o5Row + 20

                            End If

                        End If

                    Next

                End If

                ' resizeTableLayout runs once after all grids are added, not once per page.
                loadCouponProgFrm.Close()

                BetfairBalance.updateBalance(False)

                resizeTableLayout()

            Else

                loadCouponProgFrm.Close()

                MsgBox("No in play soccer markets found.")

            End If

        Catch ex As Exception

            loadCouponProgFrm.Close()

            MsgBox("Error loading soccer coupon, please try again.")

            logDiagnostic(Me, "Error loading soccer coupon:" + ex.ToString, Nothing)

        Finally

            MainForm.selectMarketTreeFrm.selectMarketTree.Enabled = True
            Me.quickPickList.Enabled = True

        End Try


    End Sub

    ''' <summary>
    ''' Follows the same path as openSoccerInPlayCoupon without path sorting, searching the tree for
    ''' over/under markets; goals is passed unchanged to getAllOverUnderSoccer. The flag and the
    ''' progress form are set before the Try, so the Catch always has a form to close.
    ''' </summary>
    Public Sub openSoccerOverUnderCoupon(ByVal goals As String, ByVal filterByTime As Boolean, fromTime As Date, toTime As Date)

        If couponIsLoading = True Then Exit Sub

        couponIsLoading = True
        loadCouponProgFrm = New Progress()

        Try

            loadCouponProgFrm.Text = "Searching for Soccer Over/Under markets ..."
            loadCouponProgFrm.ProgressBar1.Minimum = 0
            loadCouponProgFrm.Owner = MainForm
            loadCouponProgFrm.Show()

            Dim marketIds() As eventTreeNode = Nothing
            Dim marketsFound As Integer = -1
            Dim count As Integer
            Dim reorder As Boolean
            Dim nde As eventTreeNode

            MainForm.Refresh()

            marketIds = MainForm.selectMarketTreeFrm.selectMarketTree.getAllOverUnderSoccer(goals, filterByTime, fromTime, toTime)

            If IsNothing(marketIds) = False Then

                marketsFound = marketIds.Length - 1

                If marketsFound <> -1 Then

                    loadCouponProgFrm.ProgressBar1.Value = 0

                    loadCouponProgFrm.ProgressBar1.Maximum = marketsFound

                    loadCouponProgFrm.Text = "Opening Soccer Over/Under markets ..."

                    If marketsFound > 0 Then

                        Do
                            reorder = False

                            For count = 0 To marketsFound - 1

                                If DateDiff(DateInterval.Minute, marketIds(count).bfEvent.startTime, marketIds(count + 1).bfEvent.startTime) < 0 Then

                                    reorder = True

                                    nde = marketIds(count)
                                    marketIds(count) = marketIds(count + 1)
                                    marketIds(count + 1) = nde

                                End If

                            Next
                        Loop While reorder = True

                    End If

                    If Me.betfairInterfaceType = LayoutType.Ladder Then

                        switchInterfaceClicked()

                    End If

                    Dim t As New Thread(AddressOf loadCouponThread) With {.IsBackground = True}

                    t.Start(marketIds)

                End If

            Else

                couponIsLoading = False
                loadCouponProgFrm.Close()

                MsgBox("No in play soccer Over/Under markets found.")

            End If

        Catch ex As Exception

            couponIsLoading = False
            loadCouponProgFrm.Close()

            MsgBox("Error loading soccer Over/Under coupon, please try again.")

            logDiagnostic(Me, "Error loading soccer Over/Under coupon:" + ex.ToString, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Builds a coupon from the nodes that getAllUnsettled returns for this page, then follows the
    ''' same time sort, layout switch and background load as the other openers.
    ''' </summary>
    Public Sub openActiveMarketsCoupon()

        If couponIsLoading = True Then Exit Sub

        couponIsLoading = True
        loadCouponProgFrm = New Progress()

        Try

            loadCouponProgFrm.Text = "Searching for markets containing unsettled bets ..."
            loadCouponProgFrm.ProgressBar1.Minimum = 0
            loadCouponProgFrm.Owner = MainForm
            loadCouponProgFrm.Show()

            Dim marketIds() As eventTreeNode = Nothing
            Dim marketsFound As Integer = -1
            Dim count As Integer
            Dim reorder As Boolean
            Dim nde As eventTreeNode

            MainForm.Refresh()

            marketIds = MainForm.selectMarketTreeFrm.selectMarketTree.getAllUnsettled(Me)

            If IsNothing(marketIds) = False Then

                marketsFound = marketIds.Length - 1

                If marketsFound <> -1 Then

                    loadCouponProgFrm.ProgressBar1.Value = 0

                    loadCouponProgFrm.ProgressBar1.Maximum = marketsFound

                    loadCouponProgFrm.Text = "Opening markets containing unsettled bets ..."

                    If marketsFound > 0 Then

                        Do
                            reorder = False

                            For count = 0 To marketsFound - 1

                                If DateDiff(DateInterval.Minute, marketIds(count).bfEvent.startTime, marketIds(count + 1).bfEvent.startTime) < 0 Then

                                    reorder = True

                                    nde = marketIds(count)
                                    marketIds(count) = marketIds(count + 1)
                                    marketIds(count + 1) = nde

                                End If

                            Next
                        Loop While reorder = True

                    End If

                    If Me.betfairInterfaceType = LayoutType.Ladder Then

                        switchInterfaceClicked()

                    End If

                    Dim t As New Thread(AddressOf loadCouponThread) With {.IsBackground = True}

                    t.Start(marketIds)

                End If

            Else

                couponIsLoading = False
                loadCouponProgFrm.Close()

                MsgBox("No markets containing unsettled bets found.")

            End If

        Catch ex As Exception

            couponIsLoading = False
            loadCouponProgFrm.Close()

            MsgBox("Error loading my active markets.")

            logDiagnostic(Me, "Error loading my active markets coupon:" + ex.ToString, Nothing)

        End Try


    End Sub

#End Region


End Class
