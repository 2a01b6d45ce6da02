' Closes a market tab, hides grid columns from a context menu, keeps small timestamped logs, and
' drives the periodic price and bet refreshes for the tab. Stream notifications only set
' fullStreamRefreshReq through pricesStreamUpdated. fullstreamRefreshTimer_Tick later polls that
' flag and runs pricesStreamUpdatedMainThread, using pricesStreamrefreshInProgress to keep calls
' from overlapping. refreshTimer_Tick is the main periodic driver: it either restores an interval
' saved by adjustRefresh, or decides between polled price requests, Excel-triggered refreshes and
' bet requests. Flags such as closedMarketRefreshed and closedMarketRequestUpdated are shared
' between both refresh paths.
Imports System.Threading
Imports System.Diagnostics
Imports System.Net
Imports System.Collections.Generic
Imports System.IO
Partial Public Class betfairTabPage
    Inherits TabPage





    ''' <summary>
    ''' Acts only when the main tab control holds more than one tab, so the last market tab cannot
    ''' be closed this way. Child tabs are torn down first, then this page is removed or disposed,
    ''' and only then are the market tree and stream subscriptions refreshed. Any exception ends the
    ''' close silently part way through.
    ''' </summary>
    Public Sub closeMarket()
        Dim bError As Boolean = True
        Try
            Dim closedMarketIds As New ArrayList
            If MainForm.TabControl1.TabCount > 1 Then
                If testExport Then closeExportFiles()
                ' Set before tabClosing is raised and before any page is disposed.
                closing = True

                RaiseEvent tabClosing()

                '** This code closes the bf market stream
                Dim stopAllType As Integer = 2
                ' With stopAllType fixed at 2, the market stream subscription for currentMarketId
                ' stays open; case 1 would unsubscribe it.
                Select Case stopAllType
                    Case 1
                        exchAPI.bfStream.unsubscribeMarket(currentMarketId, True, -1)

                    Case 2 '** Leave open
                End Select

                Dim nextSelect As Boolean = False
                ' Raised before the selected tab is changed below; this method never sets it back.
                MainForm.ignoreMarketSelect = True
                If isFirstTab = False Then
                    Dim currentIndex As Integer = CType(MainForm.TabControl1.SelectedTab, betfairTabPage).thisTabIndex
                    Dim thisIndex As Integer = thisTabIndex
                End If
                ' Marks page 0 as the first tab before this page leaves, so the first position
                ' stays flagged.
                CType(MainForm.TabControl1.TabPages.Item(0), betfairTabPage).isFirstTab = True

                ' Always takes page 0, because disposing a WinForms control removes it from its
                ' parent, which lowers TabCount until the loop ends. Each child's market id is
                ' collected before it is disposed.
                Do Until TabControl2.TabCount = 0
                    closedMarketIds.Add(CType(TabControl2.TabPages(0), betfairTabPage).currentMarketId)
                    CType(TabControl2.TabPages(0), betfairTabPage).Dispose(True)
                Loop
                ' If the closing page is the selected one, selection moves to index 1. For tabs A,
                ' B, C with A selected and closing, B becomes selected and then moves to index 0
                ' once A is removed.
                If CType(MainForm.TabControl1.SelectedTab, betfairTabPage).thisTabIndex = thisTabIndex Then nextSelect = True
                If nextSelect Then MainForm.TabControl1.SelectedIndex = 1

                ' A closing first tab passes its isFirstTab flag to whichever page is now
                ' selected.
                If isFirstTab Then CType(MainForm.TabControl1.SelectedTab, betfairTabPage).isFirstTab = True

                ' A retained page is stopped and detached but not disposed, so the object can be
                ' shown again later. Otherwise it is disposed, which also detaches it.
                If retainThisTab Then
                    stopAll()
                    MainForm.TabControl1.TabPages.Remove(Me)

                Else
                    Me.Dispose(True)
                End If
                ' Runs after this page has left the tab control.
                MainForm.saveMarketTree()
                MainForm.resetMarketTree()

                ' bError is never cleared in this method, so resubscribing depends only on the
                ' streamPrices setting.
                If bError And My.Settings.streamPrices Then
                    exchAPI.bqStream.subscribeAllMarkets()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Dispatches on closeMenuItem.action. "Close" closes the market. Each "Hide ..." action clears
    ''' one visibility flag, held either in colVisible or in My.Settings. The flag must be cleared
    ''' before savePrefs stores it and before setColumnVisibility reads it; resizeTableLayout then
    ''' reflows the grid.
    ''' </summary>
    Private Sub closeMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closeMenuItem.Click
        Try
            ' The caption is reset to "Close" whichever action runs.
            closeMenuItem.Text = "Close"
            Select Case closeMenuItem.action
                Case "Close"
                    closeMarket()

                Case "Hide silk"
                    showSilksPref = False
                    savePrefs()
                    gridInterface.setColumnVisibility()
                    resizeTableLayout()
                Case "Hide reverse"
                    colVisible(1) = False
                    savePrefs()
                    gridInterface.setColumnVisibility()
                    resizeTableLayout()
                Case "Hide dutch"
                    colVisible(2) = False
                    savePrefs()
                    gridInterface.setColumnVisibility()
                    resizeTableLayout()

                Case "Hide price history"
                    colVisible(3) = False
                    savePrefs()
                    gridInterface.setColumnVisibility()
                    resizeTableLayout()

                Case "Hide wom"
                    colVisible(4) = False
                    savePrefs()
                    gridInterface.setColumnVisibility()
                    resizeTableLayout()

                ' Both odds-direction captions share column slot 5.
                Case "Hide dec b odds", "Hide inc b odds"
                    colVisible(5) = False
                    savePrefs()
                    gridInterface.setColumnVisibility()
                    resizeTableLayout()

                Case "Hide alt back stake"
                    colVisible(6) = False
                    savePrefs()
                    gridInterface.setColumnVisibility()
                    resizeTableLayout()

                ' This column's visibility is kept only in My.Settings, not in colVisible.
                Case "Hide alt lay stake"
                    My.Settings.altLayStakeVisible = False
                    savePrefs()
                    gridInterface.setColumnVisibility()
                    resizeTableLayout()

                Case "Hide back odds 3"
                    colVisible(7) = False
                    savePrefs()
                    gridInterface.setColumnVisibility()
                    resizeTableLayout()

                Case "Hide back odds 2"
                    colVisible(8) = False
                    savePrefs()
                    gridInterface.setColumnVisibility()
                    resizeTableLayout()

                Case "Hide lay odds 2"
                    colVisible(9) = False
                    savePrefs()
                    gridInterface.setColumnVisibility()
                    resizeTableLayout()

                Case "Hide lay odds 3"
                    colVisible(10) = False
                    savePrefs()
                    gridInterface.setColumnVisibility()
                    resizeTableLayout()

                Case "Hide lay @ 1000"
                    colVisible(11) = False
                    savePrefs()
                    gridInterface.setColumnVisibility()
                    resizeTableLayout()

                Case "Hide dec l odds", "Hide inc l odds"
                    colVisible(12) = False
                    savePrefs()
                    gridInterface.setColumnVisibility()
                    resizeTableLayout()

                Case "Hide level profit", "Hide alt level profit"
                    colVisible(13) = False
                    savePrefs()
                    gridInterface.setColumnVisibility()
                    resizeTableLayout()

                ' Clears both the colVisible slot and the matching setting.
                Case "Hide reduction factor"
                    colVisible(14) = False
                    My.Settings.reductionFactorVisible = False
                    savePrefs()
                    gridInterface.setColumnVisibility()
                    resizeTableLayout()

                Case "Hide last price matched"
                    colVisible(15) = False
                    My.Settings.lastPriceMatchedVisible = False
                    savePrefs()
                    gridInterface.setColumnVisibility()
                    resizeTableLayout()

                Case "Hide total matched"
                    colVisible(16) = False
                    My.Settings.totalMatchedVisible = False
                    savePrefs()
                    gridInterface.setColumnVisibility()
                    resizeTableLayout()
                ' From here on, each column is tracked only by a My.Settings flag.
                Case "Hide projected SP"
                    My.Settings.projectedSPVisible = False
                    savePrefs()
                    gridInterface.setColumnVisibility()
                    resizeTableLayout()


                Case "Hide AutoBet"
                    My.Settings.autoBetColVisible = False
                    savePrefs()
                    gridInterface.setColumnVisibility()
                    resizeTableLayout()

                Case "Hide conditional bet"
                    My.Settings.conditionalBetsVisible = False
                    savePrefs()
                    gridInterface.setColumnVisibility()
                    resizeTableLayout()

                Case "Hide stall draw"
                    My.Settings.stallDrawColVisible = False
                    savePrefs()
                    gridInterface.setColumnVisibility()
                    resizeTableLayout()

                Case "Hide avg price matched"
                    My.Settings.avgMatchedPriceColVisible = False
                    savePrefs()
                    gridInterface.setColumnVisibility()
                    resizeTableLayout()

                Case "Hide horseNotes"
                    My.Settings.horseNotesColumnVisible = False
                    savePrefs()
                    gridInterface.setColumnVisibility()
                    resizeTableLayout()

                Case "Hide layToBack"
                    My.Settings.layToBackColVisible = False
                    savePrefs()
                    gridInterface.setColumnVisibility()
                    resizeTableLayout()

            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Removes trailing zeros after the decimal point, then a dangling point. "2.50" gives "2.5"
    ''' and "3.00" gives "3". "10.0" gives "10" because the loop stops at the point before it can
    ''' reach the zero in 10. Strings with no point, including the empty string, come back
    ''' unchanged. An exception gives "".
    ''' </summary>
    Private Function roundOdds(ByVal odds As String) As String
        Try
            If InStr(odds, ".") <> 0 Then
                Do Until Mid(odds, Len(odds), 1) <> "0"
                    odds = Mid(odds, 1, Len(odds) - 1)
                Loop
                If Mid(odds, Len(odds), 1) = "." Then odds = Mid(odds, 1, Len(odds) - 1)
            End If
            Return odds
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Downloads the page at refreshURL once and writes it to \temp\test.txt on the current drive.
    ''' The file is created or truncated even when refreshURL is blank.
    ''' </summary>
    Private Sub testButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles testButton.Click

        Dim objClient As New WebClient
        Dim FS As New FileStream("\temp\test.txt", FileMode.Create, FileAccess.Write)

        Dim s As New StreamWriter(FS)

        Dim aStream As IO.Stream
        Dim sLine As String

        If refreshURL <> "" Then
            aStream = objClient.OpenRead(refreshURL)

            Dim aReader As StreamReader = New StreamReader(aStream)
            sLine = aReader.ReadToEnd
            s.WriteLine(sLine)

            aReader.Close()

        End If
        s.Close()
        objClient.Dispose()
    End Sub

    ''' <summary>
    ''' The value goes straight into Timer.Interval, so it is in milliseconds, not seconds.
    ''' Timer.Interval must be above zero. The interval in force before the first call since the
    ''' last restore is saved so the next tick can restore it.
    ''' </summary>
    Public Sub adjustRefresh(ByVal sec As Integer)
        ' Example: with an interval of 1000, adjustRefresh(300) saves 1000. A further
        ' adjustRefresh(200) before the next tick leaves 1000 saved.
        If Me.refreshAdjusting = 0 Then Me.refreshAdjusting = refreshTimer.Interval
        ' Stopping and restarting makes the new interval count from now rather than from the last
        ' tick.
        refreshTimer.Stop()
        refreshTimer.Interval = sec
        refreshTimer.Start()
    End Sub

    ''' <summary>
    ''' Records only when logBetsRefreshInfo is set. The millisecond part is not padded, so 5 ms
    ''' reads "12:03:07:5: msg".
    ''' </summary>
    Public Sub refreshLogAdd(ByVal m As String)
        Try
            If logBetsRefreshInfo Then
                ' Locks the list's SyncRoot, so adds are serialised with any other code that locks
                ' the same object.
                SyncLock refreshLog.SyncRoot
                    refreshLog.Add(Format(Now, "HH:mm:ss:") & Now.Millisecond.ToString & ": " & m)
                    ' Removes one oldest entry per add, so the list holds at most 10000 entries.
                    If refreshLog.Count > 10000 Then refreshLog.RemoveAt(0)
                End SyncLock
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same format and 10000-entry cap as refreshLogAdd, but always records.
    ''' </summary>
    Public Sub excelActivityLogAdd(ByVal m As String)
        Try
            SyncLock excelActivityLog.SyncRoot
                excelActivityLog.Add(Format(Now, "HH:mm:ss:") & Now.Millisecond.ToString & ": " & m)
                If excelActivityLog.Count > 10000 Then excelActivityLog.RemoveAt(0)
            End SyncLock
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs only when the scored event is the parent of the current market's event, prices are
    ''' streaming, tennis scores go to Excel and a sheet is set. A match is handled like a price
    ''' update for the current market id.
    ''' </summary>
    Private Sub tennisScoresUpdated(ByVal tEvent As TennisEvent)
        Try
            If tEvent.eventId.ToString = currentMarketNode.bfEvent.parentId And My.Settings.streamPrices And includeTennisScoresInExcel And excelSheet <> "" Then
                pricesStreamUpdated(CInt(Val(currentMarketId)))
            End If
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Only sets the flag and never clears it. The refresh itself happens later in
    ''' fullstreamRefreshTimer_Tick. Ids are compared as strings, so either the shown market or the
    ''' pending one qualifies.
    ''' </summary>
    Private Sub pricesStreamUpdated(ByVal marketId As Integer)
        If marketId.ToString = currentMarketId Or marketId.ToString = pendingMarketId Then
            fullStreamRefreshReq = True
        End If

    End Sub

    ''' <summary>
    ''' excelFlag is set when an attached Excel link last refreshed a different market. In that case
    ''' stream-driven refreshes are skipped, leaving refreshTimer_Tick to poll until Excel catches
    ''' up. A heartbeat call with a sheet set returns at once.
    ''' </summary>
    Private Sub pricesStreamUpdatedMainThread(ByVal marketId As Integer, ByVal heartBeat As Boolean)
        Try
            Dim excelFlag As Boolean = False
            If excelSheet <> "" Then
                If Not IsNothing(xl) Then
                    If xl.lastRefreshedMarketId <> currentMarketId Then
                        excelFlag = True
                    End If
                End If
                If heartBeat Then Exit Sub
            End If
            If fullStreamCheckBox.Checked And My.Settings.streamPrices And autoRefreshTickBox.Checked And excelFlag = False Then
                If marketId.ToString = currentMarketId Or marketId.ToString = pendingMarketId Then
                    ' Open market: request prices now. Closed market: update Excel from the grid
                    ' and the request display instead of asking for prices.
                    If closedMarketRefreshed = False Then
                        refreshLogAdd("Request prices refresh. Prices stream updated.")
                        Dim refreshStatus As Boolean = requestRefresh()
                        ' The flag is cleared only when requestRefresh reports success; otherwise
                        ' it stays set, and the next timer tick tries again.
                        fullStreamRefreshReq = Not refreshStatus
                    Else
                        refreshLogAdd("Market not refreshed because market is closed. Prices stream updated.")
                        If verboseDiagnostic Then logDiagnostic(Me, "Market not refreshed because market is closed. Market id:" & currentMarketId, Nothing)
                        If betfairInterfaceType = LayoutType.Grid Then
                            excelUpdate()
                        End If
                        ' Updates the request display once per closed period; refreshTimer_Tick
                        ' clears closedMarketRequestUpdated when an open-market tick runs.
                        If closedMarketRequestUpdated = False Then
                            closedMarketRequestUpdated = True
                            MainForm.updateRequestDisplay(0, reqCounter.lastSecExcessCount)
                        End If
                    End If
                End If

            End If
        Catch ex As Exception

        End Try
        ' Placed outside the Try, so it runs after a caught exception too and lets the next timer
        ' tick dispatch again.
        pricesStreamrefreshInProgress = False
    End Sub

    ''' <summary>
    ''' Polls the flag set by stream callbacks. The in-progress flag blocks a new dispatch until the
    ''' previous one has reset it.
    ''' </summary>
    Private Sub fullstreamRefreshTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fullStreamRefreshTimer.Tick
        Try

            If pricesStreamrefreshInProgress = False Then
                If fullStreamRefreshReq Then
                    pricesStreamrefreshInProgress = True
                    pricesStreamUpdatedMainThread(CInt(currentMarketId), False)

                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Main periodic refresh. Skipped entirely while marketChanging is set, apart from repainting
    ''' cells. A tick that finds a saved interval only restores it. Other ticks request prices and
    ''' bets for an open market, or feed Excel only for a closed one.
    ''' </summary>
    Private Sub refreshTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles refreshTimer.Tick

        ' Bet age is reported in whole seconds since refreshBetsObj.lastUpdateTime.
        If IsNothing(refreshBetsObj) = False Then refreshLogAdd("Refresh timer tick. Market:" & currentMarket & ". Timeout:" & CType(My.Settings.betsTimeout, String) & ". Bets last updated " & DateDiff(DateInterval.Second, refreshBetsObj.lastUpdateTime, Now, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1).ToString & " seconds ago")
        If verboseDiagnostic Then logDiagnostic(Me, "Refresh timer tick:" & currentMarketId, Nothing)
        If marketChanging Then
            If verboseDiagnostic Then logDiagnostic(Me, "Refresh aborted due to market changing flag still set." & currentMarketId, Nothing)
            If IsNothing(gridInterface) = False Then gridInterface.refreshCells()
            Exit Sub
        End If
        Try
            Try
                lastRefreshTick = Now


                '** refresh adjust time is a value used when the timer is paused at run-time whilst the values from excelActivation scripts are being updated.
                '** The script needs to subtract it's run time from the curreent time before the next refresh. The execution time of the scipt is added to the refresAdjust time
                '** the timer is adjusted to by the handling sub
                '** If an erro occurs whilst pausing or restarting a pause, the value in refreshAdjusting is automatically restored to the timer interval when the second (or subsequent)
                '** pause or error is called.

                If refreshAdjusting <> 0 Then
                    If verboseDiagnostic Then logDiagnostic(Me, currentMarket & ": refresh adjusted", Nothing)
                    ' Restores the saved interval and returns without refreshing. Example:
                    ' interval 1000, adjustRefresh(300); the tick at 300 ms restores 1000, and the
                    ' next refresh comes 1000 ms after that.
                    refreshTimer.Stop()
                    refreshTimer.Interval = refreshAdjusting
                    refreshAdjusting = 0
                    refreshTimer.Start()
                    Exit Sub
                End If

                If autoRefreshTickBox.Checked And closedMarketRefreshed = False Then
                    If currentMarketId <> "" Then

                        ' True when a decoded prices object exists but carries an empty market id;
                        ' this forces a polled request.
                        Dim pricesMarketIdBlank As Boolean = False
                        If Not IsNothing(refreshPricesObj) Then
                            If Not IsNothing(refreshPricesObj.marketPricesDecomp) Then
                                If refreshPricesObj.marketPricesDecomp.marketId = "" Then
                                    pricesMarketIdBlank = True
                                End If
                            End If
                        End If

                        If verboseDiagnostic Then logDiagnostic(Me, "tab page requestRefresh():" & currentMarketId, Nothing)
                        Dim excelFlag As Boolean = False

                        If excelSheet <> "" Then
                            If Not IsNothing(xl) Then
                                If xl.lastRefreshedMarketId <> currentMarketId Then
                                    excelFlag = True
                                End If
                            End If
                        End If



                        ' Polls prices when streaming cannot be relied on: the full-stream box is
                        ' unchecked, streaming is off, the market is suspended, the decoded id is
                        ' blank, or Excel is behind. Otherwise the stream supplies prices, and
                        ' this tick can only trigger Excel.
                        If fullStreamCheckBox.Checked = False Or My.Settings.streamPrices = False Or marketSuspended Or pricesMarketIdBlank Or excelFlag Then
                            refreshLogAdd("Request prices refresh")
                            requestRefresh()

                        Else
                            ' Throttles Excel to one request per timer interval, measured from
                            ' excelStartUpdateTime. A zero value counts as a full interval, so the
                            ' first check fires. With an interval of 1000, a start 600 ms ago
                            ' skips; one 1000 ms or more ago fires and restamps the time.
                            If fullStreamCheckBox.Checked And My.Settings.streamPrices And excelSheet <> "" And Not IsNothing(xl) And excelProcessFullStreamTriggers Then
                                Dim elapsedMs As Integer
                                If Not excelStartUpdateTime.Ticks = 0 Then
                                    elapsedMs = CInt((Now - excelStartUpdateTime).TotalMilliseconds)
                                Else
                                    elapsedMs = refreshTimer.Interval
                                End If

                                If elapsedMs >= refreshTimer.Interval Then
                                    excelStartUpdateTime = Now
                                    xl.requestRefresh(True)
                                End If

                            End If

                        End If
                        ' Bets are requested on every tick while refreshBetsActive is set,
                        ' otherwise at most every 10 seconds.
                        If refreshBetsActive Then
                            lastBetsRefresh = Now
                            refreshLogAdd("Request bets refresh")
                            If verboseDiagnostic Then logDiagnostic(Me, "Request bets refresh", Nothing)
                            ' The condition includes 1 = 1, so requestBetsRefresh runs whenever
                            ' this point is reached, whatever the order stream state.
                            If My.Settings.streamOrders = False Or orderStreamConnected = False Or 1 = 1 Or False Then
                                requestBetsRefresh()
                            End If
                        Else
                            ' Year 1 is the default Date value, meaning no bets request has been
                            ' made yet, so the else branch requests immediately.
                            If lastBetsRefresh.Year <> 1 Then
                                ' Example: last request at 12:00:00. At 12:00:09 the difference is
                                ' 9, so nothing happens; at 12:00:10 it is 10, so a request is
                                ' sent.
                                If DateDiff(DateInterval.Second, lastBetsRefresh, Now, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) >= 10 Then
                                    lastBetsRefresh = Now
                                    refreshLogAdd("Request bets refresh")
                                    If verboseDiagnostic Then logDiagnostic(Me, "Request bets refresh", Nothing)
                                    If My.Settings.streamOrders = False Or orderStreamConnected = False Or 1 = 1 Or False Then
                                        requestBetsRefresh()
                                    End If
                                End If
                            Else
                                lastBetsRefresh = Now
                                refreshLogAdd("Request bets refresh")
                                If verboseDiagnostic Then logDiagnostic(Me, "Request bets refresh", Nothing)
                                If My.Settings.streamOrders = False Or orderStreamConnected = False Or 1 = 1 Or False Then
                                    requestBetsRefresh()
                                End If
                            End If

                        End If
                    Else
                        If verboseDiagnostic Then logDiagnostic(Me, "Refresh aborted because currentMarketId is blank.", Nothing)
                    End If
                    ' Clearing this lets the closed-market paths update the request display again
                    ' the next time the market closes.
                    closedMarketRequestUpdated = False

                Else
                    ' A closed market is never asked for prices. When polling conditions hold or
                    ' marketClosed is set, the grid layout still pushes data to Excel, and the
                    ' request display is updated once.
                    If autoRefreshTickBox.Checked And closedMarketRefreshed Then
                        If fullStreamCheckBox.Checked = False Or My.Settings.streamPrices = False Or marketSuspended Or marketClosed Then
                            refreshLogAdd("Market not refreshed because market is closed")

                            If verboseDiagnostic Then logDiagnostic(Me, "Market not refreshed because market is closed. Market id:" & currentMarketId, Nothing)
                            If betfairInterfaceType = LayoutType.Grid Then
                                excelUpdate()
                            End If
                            If closedMarketRequestUpdated = False Then
                                closedMarketRequestUpdated = True
                                MainForm.updateRequestDisplay(0, reqCounter.lastSecExcessCount)
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                ' Both handlers only log, and only under verboseDiagnostic; a failing tick is
                ' otherwise silent.
                If verboseDiagnostic Then logDiagnostic(Me, "refreshTimer error" & vbCrLf & ex.ToString, Nothing)
            End Try
        Catch ex As Exception
            If verboseDiagnostic Then logDiagnostic(Me, "refreshTimer error" & vbCrLf & ex.ToString, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' ReDim leaves each history array with a single element at index 0, discarding its previous
    ''' contents.
    ''' </summary>
    Private Sub clearChartData()
        Try
            ReDim priceHistory(0)
            ReDim priceHistory1(0)
        Catch

        End Try
    End Sub


End Class
