' Opens multi-market coupons and switches this page between its grid and ladder layouts. Four
' entry points (a coupon id, in-play tennis, in-play soccer correct score, all in-play) follow the
' same path: a market-tree query returns event nodes, which are sorted by start time. The page is
' forced to the grid layout, and the sorted array is handed to loadCouponThread on a background
' thread. The couponIsLoading flag blocks overlapping loads, and loadCouponProgFrm is the shared
' progress window for the load in progress. The rest keeps grid stakes, Dutch selections, runner
' highlights and unmatched bets in BetsManData in step across layout switches.
Imports Betting_Assistant.bfAPI
Imports System.Threading
Imports System.Threading.Thread
Imports Microsoft.Win32
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Math
Imports System.Media
Imports System.Web
Imports System.Security.Cryptography
Imports System.Threading.Timer
Imports IRemoteLib
Imports IRemoteLib.IProtocols
Imports GrussRecordIRemote
Imports EO.WebBrowser

Partial Public Class betfairTabPage
    Inherits TabPage

    ''' <summary>
    ''' Loads the events of one coupon. The flag is set before any work, and this method clears it
    ''' only on the "nothing returned" and exception paths. On success it is left set, so a second
    ''' coupon cannot start while the background thread is still loading.
    ''' </summary>
    Public Sub openBetfairCoupon(couponId As String, ausMarket As Boolean)
        ' Re-entry guard: a click made while a coupon is already loading is ignored.
        If couponIsLoading = True Then
            Exit Sub
        End If
        couponIsLoading = True

        ' A new progress window is created for each load and kept in a field, so later code can
        ' move and close it.
        loadCouponProgFrm = New Progress
        Try

            loadCouponProgFrm.Text = "Fetching coupon markets ..."
            loadCouponProgFrm.ProgressBar1.Minimum = 0
            loadCouponProgFrm.Owner = MainForm
            loadCouponProgFrm.Show()

            Dim thisObject As eventTreeNode()

            Dim indexNo As Integer = -1
            MainForm.Refresh()
            thisObject = MainForm.selectMarketTreeFrm.selectMarketTree.getCouponEvents(couponId, ausMarket)
            If IsNothing(thisObject) = False Then
                Dim i As Integer
                ' indexNo is the last array index, so it also sets the bar range. For example, 5
                ' events give a range of 0..4.
                indexNo = thisObject.Length - 1
                If indexNo <> -1 Then
                    loadCouponProgFrm.ProgressBar1.Value = 0
                    loadCouponProgFrm.ProgressBar1.Maximum = indexNo
                    loadCouponProgFrm.Text = "Opening Coupon markets ..."
                    If indexNo > 0 Then
                        Dim notSorted As Boolean
                        ' Bubble sort into ascending start time at minute resolution.
                        ' DateDiff(Minute, a, b) is negative only when b starts earlier than a.
                        ' For example, 15:30 followed by 15:10 gives -20 and the pair is swapped.
                        ' Events in the same minute give 0 and keep their order. Passes repeat
                        ' until one pass makes no swap.
                        Do
                            notSorted = False
                            For i = 0 To indexNo - 1
                                If DateDiff(DateInterval.Minute, CDate(thisObject(i).bfEvent.startTime), CDate(thisObject(i + 1).bfEvent.startTime)) < 0 Then
                                    notSorted = True
                                    Dim thisEvent As eventTreeNode = thisObject(i)
                                    thisObject(i) = thisObject(i + 1)
                                    thisObject(i + 1) = thisEvent
                                End If
                            Next
                        Loop Until notSorted = False
                    End If

                    ' Coupons are laid out as grids, so a page showing the ladder is switched over
                    ' before the markets are added.
                    If betfairInterfaceType = LayoutType.Ladder Then
                        switchInterfaceClicked()
                    End If
                    ' The markets load off the UI thread. IsBackground keeps this thread from
                    ' holding the process open when the application exits.
                    Dim initThread As New System.Threading.Thread(AddressOf Me.loadCouponThread)
                    initThread.IsBackground = True
                    initThread.Start(thisObject)
                End If
            Else
                couponIsLoading = False
                loadCouponProgFrm.Close()

                MsgBox("No coupon markets found.")
            End If
        Catch ex As Exception
            couponIsLoading = False
            loadCouponProgFrm.Close()

            MsgBox("Error loading coupon, please try again.")
            logDiagnostic(Me, "Error coupon:" & ex.ToString, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as openBetfairCoupon, but the events come from the in-play tennis query. The score
    ''' and time-window options are passed to that query unchanged.
    ''' </summary>
    Public Sub openTennisInPlayCoupon(withScores As Boolean, filterByTime As Boolean, fromTime As DateTime, toTime As DateTime)
        If couponIsLoading = True Then
            Exit Sub
        End If
        couponIsLoading = True

        loadCouponProgFrm = New Progress
        Try

            loadCouponProgFrm.Text = "Searching for Tennis markets ..."
            loadCouponProgFrm.ProgressBar1.Minimum = 0
            loadCouponProgFrm.Owner = MainForm
            loadCouponProgFrm.Show()

            Dim thisObject As eventTreeNode()

            Dim indexNo As Integer = -1
            MainForm.Refresh()
            thisObject = MainForm.selectMarketTreeFrm.selectMarketTree.getAllInPlayTennis(withScores, filterByTime, fromTime, toTime)
            If IsNothing(thisObject) = False Then
                Dim i As Integer
                indexNo = thisObject.Length - 1
                If indexNo <> -1 Then
                    loadCouponProgFrm.ProgressBar1.Value = 0
                    loadCouponProgFrm.ProgressBar1.Maximum = indexNo
                    loadCouponProgFrm.Text = "Opening Tennis markets ..."
                    If indexNo > 0 Then
                        Dim notSorted As Boolean
                        Do
                            notSorted = False
                            For i = 0 To indexNo - 1
                                ' Same minute-resolution bubble sort as in openBetfairCoupon,
                                ' earliest start first.
                                If DateDiff(DateInterval.Minute, CDate(thisObject(i).bfEvent.startTime), CDate(thisObject(i + 1).bfEvent.startTime)) < 0 Then
                                    notSorted = True
                                    Dim thisEvent As eventTreeNode = thisObject(i)
                                    thisObject(i) = thisObject(i + 1)
                                    thisObject(i + 1) = thisEvent
                                End If
                            Next
                        Loop Until notSorted = False
                    End If

                    If betfairInterfaceType = LayoutType.Ladder Then
                        switchInterfaceClicked()
                    End If
                    Dim initThread As New System.Threading.Thread(AddressOf Me.loadCouponThread)
                    initThread.IsBackground = True
                    initThread.Start(thisObject)
                End If
            Else
                couponIsLoading = False
                loadCouponProgFrm.Close()

                MsgBox("No in play tennis matches found.")
            End If
        Catch ex As Exception
            couponIsLoading = False
            loadCouponProgFrm.Close()

            MsgBox("Error loading tennis coupon, please try again.")
            logDiagnostic(Me, "Error loading tennis coupon:" & ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as openBetfairCoupon, for in-play soccer correct score markets, optionally limited
    ''' to the fromTime..toTime window.
    ''' </summary>
    Public Sub openSoccerCorrectScoreInPlayCoupon(filterByTime As Boolean, fromTime As DateTime, toTime As DateTime)
        If couponIsLoading = True Then
            Exit Sub
        End If
        couponIsLoading = True

        loadCouponProgFrm = New Progress
        Try

            loadCouponProgFrm.Text = "Searching for Soccer Correct Score Markets ..."
            loadCouponProgFrm.ProgressBar1.Minimum = 0
            loadCouponProgFrm.Owner = MainForm
            loadCouponProgFrm.Show()

            Dim thisObject As eventTreeNode()

            Dim indexNo As Integer = -1
            MainForm.Refresh()
            thisObject = MainForm.selectMarketTreeFrm.selectMarketTree.getAllInSoccerCorrectScore("", filterByTime, fromTime, toTime)
            If IsNothing(thisObject) = False Then
                Dim i As Integer
                indexNo = thisObject.Length - 1
                If indexNo <> -1 Then
                    loadCouponProgFrm.ProgressBar1.Value = 0
                    loadCouponProgFrm.ProgressBar1.Maximum = indexNo
                    loadCouponProgFrm.Text = "Opening Soccer Correct Score Markets ..."
                    If indexNo > 0 Then
                        Dim notSorted As Boolean
                        Do
                            notSorted = False
                            For i = 0 To indexNo - 1
                                ' Earliest start first, at minute resolution. Swaps repeat until a
                                ' full pass is clean.
                                If DateDiff(DateInterval.Minute, CDate(thisObject(i).bfEvent.startTime), CDate(thisObject(i + 1).bfEvent.startTime)) < 0 Then
                                    notSorted = True
                                    Dim thisEvent As eventTreeNode = thisObject(i)
                                    thisObject(i) = thisObject(i + 1)
                                    thisObject(i + 1) = thisEvent
                                End If
                            Next
                        Loop Until notSorted = False
                    End If

                    If betfairInterfaceType = LayoutType.Ladder Then
                        switchInterfaceClicked()
                    End If
                    Dim initThread As New System.Threading.Thread(AddressOf Me.loadCouponThread)
                    initThread.IsBackground = True
                    initThread.Start(thisObject)
                End If
            Else
                couponIsLoading = False
                loadCouponProgFrm.Close()

                MsgBox("No in play soccer correct score markets found.")
            End If
        Catch ex As Exception
            couponIsLoading = False
            loadCouponProgFrm.Close()

            MsgBox("Error loading soccer correct score coupon, please try again.")
            logDiagnostic(Me, "Error loading soccer correct score coupon:" & ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as openBetfairCoupon, for every in-play market. Here the guard flag is set inside
    ''' the Try, so the catch below releases it on every failure.
    ''' </summary>
    Public Sub openInPlay()
        If couponIsLoading = True Then
            Exit Sub
        End If
        Try
            couponIsLoading = True

            loadCouponProgFrm = New Progress

            loadCouponProgFrm.Text = "Searching for in play markets ..."
            loadCouponProgFrm.ProgressBar1.Minimum = 0
            loadCouponProgFrm.Owner = MainForm
            loadCouponProgFrm.Show()

            Dim thisObject As eventTreeNode()

            Dim indexNo As Integer = -1
            MainForm.Refresh()
            thisObject = MainForm.selectMarketTreeFrm.selectMarketTree.getAllInPlay("")
            If IsNothing(thisObject) = False Then
                Dim i As Integer
                indexNo = thisObject.Length - 1
                If indexNo <> -1 Then
                    loadCouponProgFrm.ProgressBar1.Value = 0
                    loadCouponProgFrm.ProgressBar1.Maximum = indexNo
                    loadCouponProgFrm.Text = "Opening in play markets ..."
                    If indexNo > 0 Then
                        Dim notSorted As Boolean
                        Do
                            notSorted = False
                            For i = 0 To indexNo - 1
                                ' Same start-time bubble sort as the other coupon loaders.
                                If DateDiff(DateInterval.Minute, CDate(thisObject(i).bfEvent.startTime), CDate(thisObject(i + 1).bfEvent.startTime)) < 0 Then
                                    notSorted = True
                                    Dim thisEvent As eventTreeNode = thisObject(i)
                                    thisObject(i) = thisObject(i + 1)
                                    thisObject(i + 1) = thisEvent
                                End If
                            Next
                        Loop Until notSorted = False
                    End If

                    If betfairInterfaceType = LayoutType.Ladder Then
                        switchInterfaceClicked()
                    End If
                    Dim initThread As New System.Threading.Thread(AddressOf Me.loadCouponThread)
                    initThread.IsBackground = True
                    initThread.Start(thisObject)
                End If
            Else
                couponIsLoading = False
                loadCouponProgFrm.Close()

                MsgBox("No in play markets found.")
            End If
        Catch ex As Exception
            couponIsLoading = False
            loadCouponProgFrm.Close()

            MsgBox("Error loading in play coupon, please try again.")
            logDiagnostic(Me, "Error loading in play coupon:" & ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes every market held in TabControl2 from this coupon. Any exception is swallowed, so a
    ''' partial clear leaves the remaining pages in place.
    ''' </summary>
    Private Sub clearCouponMarkets()

        Dim demoWatch As Boolean = False
        Try
            If demoWatch = True And My.Settings.streamPrices Then
                exchAPI.bfStream.unsubscribeMarket(currentMarketId, False, thisTabIndex)
            End If

            If TabControl2.TabCount <> 0 Then
                Dim i As Integer
                Dim thisTabPage As betfairTabPage
                Dim thisMarket(TabControl2.TabCount - 1) As String
                ' Walks from the last page down to index 0. If deleteCouponMarket removes the
                ' page, the lower indexes still to be visited keep their positions.
                For i = TabControl2.TabCount - 1 To 0 Step -1
                    thisTabPage = TabControl2.TabPages(i)
                    thisMarket(i) = thisTabPage.currentMarketId
                    ' The two flags passed to deleteCouponMarket depend on compileExchange: 1 uses
                    ' (True, False), and 2 or 3 use (False, True). Any other value deletes
                    ' nothing.
                    Select Case compileExchange
                        Case 1
                            thisTabPage.deleteCouponMarket(True, False)
                        Case 2, 3
                            thisTabPage.deleteCouponMarket(False, True)
                    End Select
                Next

            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Starts a fresh, empty set of recorded bet references.
    ''' </summary>
    Public Sub createNewRecordedBets()
        recordedBetRefs = New Collection
    End Sub

    ''' <summary>
    ''' The reference is both the value and the key, so each reference is stored once. A duplicate
    ''' key throws, and the catch swallows it. So does a call made before createNewRecordedBets.
    ''' </summary>
    Public Sub addRecordedBetRef(ref As String)
        Try
            recordedBetRefs.Add(ref, ref)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Up to three highlighted ladder runners are remembered in hilitedLadderRunners. An argument
    ''' of -1 means "keep the stored value for this slot". Any other value replaces it. For example,
    ''' after (1,2,3), a call with (4,-1,-1) stores {4,2,3}. Every runner-name control then receives
    ''' setSelected(4,2,3).
    ''' </summary>
    Public Sub hiliteLadderRunner(ladder1 As Integer, ladder2 As Integer, ladder3 As Integer)
        Try
            If IsNothing(ladderRunnerName) = False Then
                If ladder1 <> -1 Then
                    hilitedLadderRunners(0) = ladder1
                Else
                    ladder1 = hilitedLadderRunners(0)
                End If
                If ladder2 <> -1 Then
                    hilitedLadderRunners(1) = ladder2
                Else
                    ladder2 = hilitedLadderRunners(1)
                End If
                If ladder3 <> -1 Then
                    hilitedLadderRunners(2) = ladder3
                Else
                    ladder3 = hilitedLadderRunners(2)
                End If
                Dim i As Integer
                For i = 0 To ladderRunnerName.Length - 1
                    ladderRunnerName(i).setSelected(ladder1, ladder2, ladder3)
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Looks up the unmatched bet by the composite key (ref, "U") and returns its odds moved by
    ''' offset ticks. Back bets move down with minusTicks and lay bets move up with addTicks. The
    ''' result is 0 when no unmatched row is found, when the row's type differs from betType, or on
    ''' any error.
    ''' </summary>
    Public Function getTickOffsetOdds(ref As String, offset As Integer, betType As String, ticksAsPerc As Boolean) As Decimal
        Try
            Dim findrow(1) As Object
            findrow(0) = ref
            findrow(1) = "U"
            Dim thisRow As DataRow = BetsManData.Rows.Find(findrow)
            getTickOffsetOdds = 0.0
            If IsNothing(thisRow) = False Then
                If thisRow.Item("type") = betType Then
                    getTickOffsetOdds = getVal(thisRow.Item("odds").ToString)
                    If thisRow.Item("type") = "B" Then
                        getTickOffsetOdds = minusTicks(getTickOffsetOdds, offset, ticksAsPerc)
                    Else
                        getTickOffsetOdds = addTicks(getTickOffsetOdds, offset, ticksAsPerc)
                    End If
                End If
            End If
        Catch ex As Exception
            getTickOffsetOdds = 0.0
        End Try
    End Function

    ''' <summary>
    ''' Counts how many ticks the given odds lie away from the unmatched bet's odds, on the side
    ''' that applies to that bet. For a back bet with odds below the bet's price, it steps up with
    ''' getNextOdds until reaching the price. For example, 2.04 stepping through 2.06 and 2.08 to
    ''' 2.10 gives 3. Lay bets mirror this downward with getPrevOdds. Odds on the other side, a
    ''' missing row, or an error all give 0.
    ''' </summary>
    Public Function getNewTickOffset(ref As String, odds As Decimal) As Decimal
        Try
            Dim findrow(1) As Object
            findrow(0) = ref
            findrow(1) = "U"
            Dim thisRow As DataRow = BetsManData.Rows.Find(findrow)
            getNewTickOffset = 0
            Dim thisOdds As Decimal
            Dim thisTickOffset As Integer
            thisTickOffset = 0
            If IsNothing(thisRow) = False Then
                thisOdds = getVal(thisRow.Item("odds").ToString)
                If thisRow.Item("type") = "B" Then
                    If odds < thisOdds Then
                        thisTickOffset = 0
                        ' The loop stops once the odds reach or pass the bet's price, so a price
                        ' that falls between ticks still ends the loop.
                        Do While odds < thisOdds
                            thisTickOffset += 1
                            odds = getNextOdds(odds, binaryMarket, asianMarket)
                        Loop
                    End If
                Else
                    If odds > thisOdds Then
                        thisTickOffset = 0
                        Do While odds > thisOdds
                            thisTickOffset += 1
                            odds = getPrevOdds(odds, binaryMarket, asianMarket)
                        Loop
                    End If
                End If
            End If
            getNewTickOffset = thisTickOffset
        Catch ex As Exception
            getNewTickOffset = 0
        End Try
    End Function

    ''' <summary>
    ''' Any change to a bets-manager column other than "refreshed" runs the custom system on that
    ''' row and flags the profit display for recalculation. Changes to "refreshed" alone do neither.
    ''' </summary>
    Private Sub BetsManData_ColumnChanged(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs) Handles BetsManData.ColumnChanged
        Try
            If e.Column.ColumnName <> "refreshed" Then
                processCustomSystem1(e.Row)
                doProfitRefresh = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Removes the unmatched ("U") bets-manager row for this reference. Its selection id and
    ''' sub-market are read before Delete, because the row's values can no longer be read normally
    ''' once it is deleted.
    ''' </summary>
    Public Sub deleteBetsManRow(ref As String)
        Try
            Dim findrow(1) As Object
            findrow(0) = ref
            'find by status, if unmatched
            findrow(1) = "U"
            Dim thisRow As DataRow = BetsManData.Rows.Find(findrow)
            Dim selectionId As String = ""
            Dim subMarket As String = ""
            If IsNothing(thisRow) = False Then
                selectionId = thisRow.Item("SelectionId")
                subMarket = thisRow.Item("SubMarket")
                thisRow.Delete()
            End If
            If betfairInterfaceType = LayoutType.Grid Then
                findrow(0) = selectionId
                findrow(1) = subMarket
                thisRow = BetsData.Rows.Find(findrow)
                If IsNothing(thisRow) = False Then
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the coupon layout. This runs only on the first tab, which hosts the coupon. That
    ''' page returns to the main coupon market if it has moved away and one is set. Each child
    ''' page's grid is added to the prices layout panel, and the selection is restored. Resizing
    ''' runs whether or not this is the first tab.
    ''' </summary>
    Private Sub loadCouponMarkets()
        Try

            If isFirstTab Then
                If currentMarketId <> mainCouponMarketId And mainCouponMarketId <> "" Then
                    goMarket(Me.mainCouponMarketNode, False, False, False, Nothing)
                End If
                If TabControl2.TabCount <> 0 Then
                    Dim i As Integer
                    Dim thisTabPage As betfairTabPage
                    For i = 0 To TabControl2.TabCount - 1
                        thisTabPage = TabControl2.TabPages(i)
                        pricesPanelTableLayoutPanel.addGrid(thisTabPage.gridInterface)
                    Next
                End If
                ' selectedLayoutRow 0 means this page. A value of n means page n-1 of TabControl2.
                If selectedLayoutRow = 0 Then
                    selectCouponMarket(False)
                Else
                    CType(TabControl2.TabPages(selectedLayoutRow - 1), betfairTabPage).selectCouponMarket(False)
                End If
            End If
            resizeTableLayout()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Toggles between layouts. Going to the grid reloads the market, rebuilds the coupon layout
    ''' and restores the stakes saved when the ladder was entered.
    ''' </summary>
    Public Sub changeInterface(marketId As String)
        Try

            If betfairInterfaceType = LayoutType.Ladder Then
                betfairInterfaceType = LayoutType.Grid
                MainForm.MenuItem41.Checked = True
                MainForm.MenuItem42.Checked = False
                getMarketDetails(marketId, currentMarketNode, False, Nothing)
                If hasSilks And showSilksPref Then
                    getSilks()
                End If
                Me.suspendPlayed = False
                loadCouponMarkets()
                requestRefresh()
                restoreGridStakes()
                pricesHeaderPanel.Visible = My.Settings.gridStakeButtonsVisible
                gridInterface.stakeButtonsVisible = My.Settings.gridStakeButtonsVisible
            ElseIf Me.asianMarket = False And Me.rangeMarket = False And Me.lineMarket = False Or Me.binaryMarket Then
                If xlLinkActive Or xlLinkActive1 Then
                    MsgBox("Cannot display ladder interface when Excel logging is active.")
                    Exit Sub
                End If
                If showPlaceMarketSelected Then
                    MsgBox("Cannot display ladder interface when place market is displayed.")
                    Exit Sub
                End If
                ' Dutch stakes are cleared first, so the stakes saved next are the plain pre-Dutch
                ' ones that restoreGridStakes will put back.
                clearDutchSelections()
                saveGridStakes()
                betfairInterfaceType = LayoutType.Ladder
                MainForm.MenuItem42.Checked = True
                MainForm.MenuItem41.Checked = False
                getMarketDetails(marketId, currentMarketNode, False, Nothing)
                If hasSilks And My.Settings.showSilksOnLadder Then
                    getSilks()
                End If
                Me.suspendPlayed = False
                updateAllLadderBets()
                requestRefresh()
                UpdateMyProfit()
                pricesHeaderPanel.Visible = True

            Else
                MsgBox("Cannot display ladder for this market type.")
            End If

        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Copies the back and lay stakes of every grid row by row index. These are taken before the
    ''' switch to the ladder, so returning to the grid can restore them.
    ''' </summary>
    Private Sub saveGridStakes()
        Try
            ReDim gridToLadderSaveBackStake(BetsData.Rows.Count - 1)
            ReDim gridToLadderSaveLayStake(BetsData.Rows.Count - 1)
            Dim i As Integer
            For i = 0 To BetsData.Rows.Count - 1
                gridToLadderSaveBackStake(i) = BetsData.Rows(i).Item("Back Stake")
                gridToLadderSaveLayStake(i) = BetsData.Rows(i).Item("Lay Stake")
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stakes are restored only when the saved arrays match the current row count. If the runner
    ''' list changed in between, the saved values are discarded. In both cases the arrays shrink to
    ''' one element afterwards.
    ''' </summary>
    Private Sub restoreGridStakes()
        Try
            If gridToLadderSaveBackStake.Length = BetsData.Rows.Count Then
                Dim i As Integer
                For i = 0 To BetsData.Rows.Count - 1
                    BetsData.Rows(i).Item("Back Stake") = gridToLadderSaveBackStake(i)
                    BetsData.Rows(i).Item("Lay Stake") = gridToLadderSaveLayStake(i)
                Next
            End If
            ReDim gridToLadderSaveBackStake(0)
            ReDim gridToLadderSaveLayStake(0)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Switches the layout of the selected coupon row. Row 0 is this page, and row n is TabControl2
    ''' page n-1. Unlike changeInterface, there is no exception here for binary markets: any Asian,
    ''' range or line market is refused.
    ''' </summary>
    Public Sub switchInterfaceClicked()

        Try

            Dim thisMarket As betfairTabPage
            If Me.selectedLayoutRow = 0 Then
                thisMarket = Me
            Else
                thisMarket = Me.TabControl2.TabPages(Me.selectedLayoutRow - 1)
            End If

            If thisMarket.asianMarket = False And thisMarket.rangeMarket = False And thisMarket.lineMarket = False Then
                If selectedLayoutRow = 0 Then
                    switchInterfaceCoupon()
                Else
                    CType(TabControl2.TabPages(selectedLayoutRow - 1), betfairTabPage).switchInterfaceCoupon()
                End If
            Else
                MsgBox("Cannot display ladder interface for this market type.")
            End If
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' For each grid row ticked for Dutching, this unticks it and restores its back and lay stakes
    ''' from gridSaveBackStake and gridSaveLayStake. Those arrays are indexed by the same row
    ''' positions. The row's dutchHedge flag and the page's dutchTicked flag are cleared, then the
    ''' grid is redrawn.
    ''' </summary>
    Public Sub clearDutchSelections()
        Try
            Dim i As Integer
            For i = 0 To BetsData.Rows.Count - 1
                If BetsData.Rows(i).Item("Dutch") Then
                    BetsData.Rows(i).Item("Dutch") = False
                    BetsData.Rows(i).Item("Back Stake") = gridSaveBackStake(i)
                    BetsData.Rows(i).Item("Lay Stake") = gridSaveLayStake(i)
                    dutchHedge(i) = False
                End If
            Next
            dutchTicked = False
            Me.gridInterface.refreshCells()
        Catch ex As Exception

        End Try
    End Sub

End Class
