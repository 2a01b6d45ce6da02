Imports System.Threading

Partial Public Class betfairTabPage
    Inherits TabPage

    'values of the "Cancel remaining lays and back when matched" system (Custom1)
    Friend custom1BackOdds As Decimal
    Friend custom1BackStake As Decimal

    Private Delegate Sub stopLossButtonActiveDeleg(ByVal active As Boolean)
    Private Delegate Sub clearBetStatusDelegate(ByVal ref As String)

#Region "Refresh requests"

    ''' <summary>
    ''' Reloads the shared market tree. callBack runs once the load is complete (the start-up
    ''' operations on the first tab); Nothing clears any earlier one.
    ''' </summary>
    Public Sub listMarkets(ByVal background As Boolean, ByVal callBack As MyTreeView.callBackDeleg)
        Try
            Dim tree As MyTreeView = MainForm.selectMarketTreeFrm.selectMarketTree
            tree.callBack = callBack
            tree.listMarkets(background)
        Catch ex As Exception
            logDiagnostic(Me, "listMarkets error: " & ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Starts a prices refresh of the market. Returns False when the previous one is still
    ''' running, so the caller can try again.
    ''' </summary>
    Public Function requestRefresh() As Boolean
        Try
            If currentMarketId = "" Then Return False
            If IsNothing(refreshPricesObj) Then refreshPricesObj = New RefreshPrices(Me)
            ' the market the refresh object fetches is the tab's (as for the bets refresh)
            refreshPricesObj.currentMarketId = currentMarketId
            refreshPricesObj.asianMarket = asianMarket
            refreshPricesObj.ausMarket = ausMarket
            refreshPricesObj.showPlaceMarketSelected = showPlaceMarketSelected
            refreshPricesObj.placeMarketId = placeMarketId
            refreshPricesObj.betfairInterfaceType = betfairInterfaceType
            refreshPricesObj.refreshRate = CInt(refreshRate.Value * 1000)
            Return refreshPricesObj.requestRefresh()
        Catch ex As Exception
            logDiagnostic(Me, "requestRefresh error: " & ex.ToString, Nothing)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Starts a background refresh of the user's bets on the market, without waiting (see
    ''' requestBetsRefreshWaitReady for the waiting form). Also the order stream's handler.
    ''' </summary>
    Public Sub requestBetsRefresh()
        Try
            If Val(currentMarketId) = 0 Then Exit Sub
            If IsNothing(refreshBetsObj) Then refreshBetsObj = New RefreshBets(Me)
            refreshBetsObj.currentMarketId = currentMarketId
            refreshBetsObj.asianmarket = asianMarket
            refreshBetsObj.lineMarket = lineMarket
            refreshBetsObj.ausMarket = ausMarket
            refreshBetsObj.showPlaceMarketSelected = showPlaceMarketSelected
            refreshBetsObj.placeMarketId = placeMarketId
            refreshBetsObj.refreshRate = CInt(refreshRate.Value * 1000)
            refreshBetsObj.requestRefresh(False)
        Catch ex As Exception
            logDiagnostic(Me, "requestBetsRefresh error: " & ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the quick pick list in start time order and repaints it.
    ''' </summary>
    Public Sub sortQuickPickList()
        Try
            quickPickList.sortByDate()
            quickPickList.Refresh()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub requestSilksRefresh()
        refreshSilksTimer_Tick(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Fetches the odds comparison page (when one is set) and repaints the grid with it.
    ''' </summary>
    Private Sub requestOCRefresh()
        Try
            If IsNothing(refreshOCPricesObj) Then refreshOCPricesObj = New RefreshOCPrices(Me, AddressOf ocPricesRefreshed)
            If refreshOCPricesObj.ocUrl <> "" Then refreshOCPricesObj.requestRefresh()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ocPricesRefreshed()
        If Not IsNothing(gridInterface) Then gridInterface.refreshCells()
    End Sub

    ''' <summary>
    ''' Excel refresh of a market whose prices are no longer polled (closed market).
    ''' </summary>
    Private Sub excelUpdate()
        Try
            If excelSheet <> "" And Not IsNothing(xl) Then xl.requestRefresh(False)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Called from Excel (-3/-4 refresh-rate triggers): reloads the market tree and then the
    ''' quick pick list with the options given. False while a reload is still running, so the
    ''' caller retries.
    ''' </summary>
    Public Function completeRefreshMarkets(ByVal separateTabs As Boolean, ByVal altMarket As Integer, ByVal options As String) As Boolean
        Try
            If Not MainForm.selectMarketTreeFrm.selectMarketTree.updateComplete Then Return False
            separateTabs_ = separateTabs
            altMarket_ = altMarket
            excelRefreshQuickPickOption = options
            listMarkets(True, AddressOf completeRefreshMarkets1)
            Return True
        Catch ex As Exception
            logDiagnostic(Me, "completeRefreshMarkets error: " & ex.ToString, Nothing)
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Once a second: the countdown to the off, then the quick pick auto-select (timer thread).
    ''' </summary>
    Private Sub timeBeforeOffCheck(ByVal state As Object)
        Try
            If IsDisposed Or Not IsHandleCreated Then Exit Sub
            BeginInvoke(New MethodInvoker(AddressOf displayTime))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shows the time to the scheduled start (negative once passed) and lets the ladders and
    ''' pop-ups follow through countDownUpdated. The last minute flashes.
    ''' </summary>
    Private Sub displayTime()
        Try
            If eventStart.Year < 2000 Then
                timeFromStart = ""
            Else
                Dim ts As TimeSpan = eventStart - Now
                Dim sign As String = ""
                If ts.Ticks < 0 Then
                    sign = "-"
                    ts = ts.Negate
                End If
                If ts.TotalDays >= 1 Then
                    timeFromStart = sign & Int(ts.TotalDays).ToString & "d " & Format(ts.Hours, "00") & ":" & Format(ts.Minutes, "00") & ":" & Format(ts.Seconds, "00")
                Else
                    timeFromStart = sign & Format(ts.Hours, "00") & ":" & Format(ts.Minutes, "00") & ":" & Format(ts.Seconds, "00")
                End If
                flashCountDown = sign = "" And ts.TotalSeconds < 60 And Not flashCountDown
            End If
            If Not IsNothing(countDownLabel) Then
                countDownLabel.Text = timeFromStart
                If Mid(timeFromStart, 1, 1) = "-" Then
                    countDownLabel.ForeColor = Color.Red
                ElseIf flashCountDown Then
                    countDownLabel.ForeColor = Color.White
                Else
                    countDownLabel.ForeColor = Color.Blue
                End If
            End If
            RaiseEvent countDownUpdated()
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Prices display"

    ''' <summary>
    ''' RefreshPrices has new prices (UI thread): the grid rows get the three best back and lay
    ''' prices with their money, the last price matched and the traded amount; then the grid,
    ''' the ladders (pricesDisplayUpdated), Excel and the COM clients follow.
    ''' </summary>
    Public Sub pricesUpdated()
        Try
            Dim mp As DecompressedMarketPrices = refreshPricesObj.marketPricesDecomp
            If IsNothing(mp) OrElse mp.marketId <> currentMarketId Or marketChanging Then Exit Sub
            lastMarketIdRefreshed = currentMarketId
            marketSuspended = mp.marketSuspended
            marketClosed = mp.marketClosed
            inPlayDelay = mp.inPlayDelay
            If marketInPlay <> mp.marketInPlay Then
                marketInPlay = mp.marketInPlay
                MainForm.TabControl1.Refresh()
            End If
            nonRunners = mp.nonRunners
            If marketClosed Then closedMarketRefreshed = True
            If Not IsNothing(mp.runnerInfo) Then
                For Each rInfo As String In mp.runnerInfo
                    If rInfo = "" Then Continue For
                    Dim parts() As String = Split(rInfo, "|")
                    If parts.Length < 3 Then Continue For
                    Dim runnerData() As String = Split(parts(0), "~")
                    Dim backData() As String = Split(parts(1), "~")
                    Dim layData() As String = Split(parts(2), "~")
                    If betfairInterfaceType = LayoutType.Ladder Then showLadderRunnerPrices(runnerData, backData, layData)
                    For r As Integer = 0 To BetsData.Rows.Count - 1
                        If BetsData.Rows(r)("SelectionId").ToString = runnerData(0) And BetsData.Rows(r)("MarketId").ToString = currentMarketId Then
                            BetsData.Rows(r)("Back Odds 1") = New NumericString(priceText(backData, 0))
                            BetsData.Rows(r)("Back Odds 2") = priceText(backData, 1)
                            BetsData.Rows(r)("Back Odds 3") = priceText(backData, 2)
                            BetsData.Rows(r)("Lay Odds 1") = New NumericString(priceText(layData, 0))
                            BetsData.Rows(r)("Lay Odds 2") = priceText(layData, 1)
                            BetsData.Rows(r)("Lay Odds 3") = priceText(layData, 2)
                            If runnerData.Length > 3 Then
                                BetsData.Rows(r)("totalMatched") = New NumericString(runnerData(2))
                                BetsData.Rows(r)("lastMatched") = runnerData(3)
                            End If
                            Exit For
                        End If
                    Next
                Next
            End If
            ' the favourites' badges (sortedOdds): each runner's best back price, shortest first; none offered, no entry
            sortedOdds.Clear()
            For r As Integer = 0 To BetsData.Rows.Count - 1
                Dim bestBack As Decimal = getRealOdds(BetsData.Rows(r)("Back Odds 1").ToString)
                If bestBack > 0 Then sortedOdds.Add(New SortedOddsEntry(bestBack, r))
            Next
            sortedOdds.Sort()
            ' the charts' samples, at once on lists just made (newPriceHistory), then once a second
            If newPriceHistory Or (Now - lastRecordedTime).TotalSeconds >= 1 Then
                lastRecordedTime = Now
                If newPriceHistory Then firstRecordedTime = lastRecordedTime
                newPriceHistory = False
                addPriceHistory(mp, marketDetails, priceHistory)
                If showPlaceMarketSelected Then addPriceHistory(refreshPricesObj.placeMarketPricesDecomp, placeMarketDetails, priceHistory1)
            End If
            ' the book percentages (lay in running bot, header cells)
            calcOverround(backBookPerc, layBookPerc)
            ' the grid's own choice of green-up figures (standardGrid's hover does the same); prevRow
            ' -1 (the close all buttons' hover) keeps the figures their close routine places
            If My.Settings.gridIndividualLevelProfit Or prevRow = -1 Then calcGreenUpIndividual() Else calcGreenUp()
            If Not IsNothing(gridInterface) Then gridInterface.refreshCells()
            RaiseEvent pricesDisplayUpdated()
            If excelSheet <> "" And Not IsNothing(xl) Then xl.requestRefresh(False)
            updateCOMServerPrices()
        Catch ex As Exception
            logDiagnostic(Me, "pricesUpdated error: " & ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A chart sample for each runner of the prices, into the list of its place in details' runners:
    ''' last price matched, total matched and weight of money (the back offers' share of the money).
    ''' </summary>
    Private Sub addPriceHistory(ByVal prices As DecompressedMarketPrices, ByVal details As Market, ByVal history() As ChartArrayList)
        Try
            For Each rInfo As String In prices.runnerInfo
                Dim parts() As String = Split(rInfo, "|")
                If parts.Length < 3 Then Continue For
                Dim runnerData() As String = Split(parts(0), "~")
                Dim money(1) As Decimal
                For side As Integer = 0 To 1
                    Dim data() As String = Split(parts(side + 1), "~")
                    For i As Integer = 1 To data.Length - 1 Step 4
                        money(side) += getVal(data(i))
                    Next
                Next
                For r As Integer = 0 To details.runners.Length - 1
                    If details.runners(r).selectionId.ToString = runnerData(0) Then
                        history(r).Add(New chartPrice With {.recordedTime = lastRecordedTime, .price = getVal(runnerData(3)), .matchedAmount = getVal(runnerData(2)),
                            .wom = If(money(0) + money(1) = 0, 0, money(0) / (money(0) + money(1))), .selectionId = details.runners(r).selectionId})
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The i-th best offer of a "~" list of four fields per offer (price, amount, ...), as the
    ''' grid shows it: price, line feed, currency and amount; "" when there is none.
    ''' </summary>
    Private Function priceText(ByVal data() As String, ByVal i As Integer) As String
        If data.Length <= i * 4 + 1 OrElse getVal(data(i * 4)) = 0 Then Return ""
        Return data(i * 4) & Chr(10) & currencySymbol & Format(getVal(data(i * 4 + 1)), "0")
    End Function

    ''' <summary>
    ''' Redraws the ladders from the prices held (after a cross-matching or ladder option change).
    ''' </summary>
    Public Sub updatePricesLadder(ByVal refreshLadders As Boolean, ByVal ladderIndex As Integer)
        Try
            If refreshLadders Then RaiseEvent pricesDisplayUpdated()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Last price matched of each runner, in runner order (Nothing before the first prices).
    ''' </summary>
    Public Function getLastPricesMatched() As Decimal()
        Try
            If IsNothing(marketDetails) Then Return Nothing
            Dim res(marketDetails.runners.Length - 1) As Decimal
            For i As Integer = 0 To marketDetails.runners.Length - 1
                For r As Integer = 0 To BetsData.Rows.Count - 1
                    If BetsData.Rows(r)("SelectionId").ToString = marketDetails.runners(i).selectionId.ToString Then
                        res(i) = getVal(BetsData.Rows(r)("lastMatched").ToString)
                        Exit For
                    End If
                Next
            Next
            Return res
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Best back and lay price of a selection from the grid rows (0 when there is none). Any
    ''' marketId fits; a selection shown twice (place market) takes the row of that market. The
    ''' ladder interface has no rows: there the tab's latest prices of its market answer.
    ''' </summary>
    Public Sub getBestOddsBySelecId(ByVal marketId As Integer, ByVal selecId As String, ByRef backOdds As Decimal, ByRef layOdds As Decimal)
        backOdds = 0
        layOdds = 0
        Try
            For r As Integer = 0 To BetsData.Rows.Count - 1
                If BetsData.Rows(r)("SelectionId").ToString = selecId.ToString And (marketId = 0 Or Val(BetsData.Rows(r)("MarketId").ToString) = marketId Or BetsData.Rows(r)("MarketId").ToString = "") Then
                    backOdds = getRealOdds(BetsData.Rows(r)("Back Odds 1").ToString)
                    layOdds = getRealOdds(BetsData.Rows(r)("Lay Odds 1").ToString)
                    Exit For
                End If
            Next
            Dim mp As DecompressedMarketPrices = refreshPricesObj.marketPricesDecomp
            If betfairInterfaceType = LayoutType.Ladder AndAlso (marketId = 0 Or Val(mp.marketId) = marketId) Then
                SyncLock mp.runnerTableSync
                    For Each sp As SelectionPrices In mp.runnerTable.Values
                        If sp.selectionId.ToString = selecId Then backOdds = sp.backOdds(0) : layOdds = sp.layOdds(0) : Exit For
                    Next
                End SyncLock
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The best prices at the moment of a ladder bet, for its description.
    ''' </summary>
    Private Function getAllBestOddsBySelecId(ByVal marketId As String, ByVal selecId As String) As String
        Dim back, lay As Decimal
        getBestOddsBySelecId(CInt(Val(marketId)), selecId, back, lay)
        Return " (best back:" & back.ToString & ", best lay:" & lay.ToString & ")"
    End Function

#End Region

#Region "Bets display"

    ''' <summary>
    ''' After the bets manager rows are rebuilt: the grid rows' bet status, the unmatched flags and
    ''' a repaint.
    ''' </summary>
    Private Sub updateBetsActualRefresh()
        Try
            If InvokeRequired Then
                Invoke(New MethodInvoker(AddressOf updateBetsActualRefresh))
                Exit Sub
            End If
            For r As Integer = 0 To BetsData.Rows.Count - 1
                If r < gridUnmatched.Length Then gridUnmatched(r) = False
            Next
            For Each row As DataRow In BetsManData.Rows
                If row.RowState = DataRowState.Deleted Then Continue For
                If row("Matched").ToString = "U" Then
                    For r As Integer = 0 To BetsData.Rows.Count - 1
                        If BetsData.Rows(r)("SelectionId").ToString = row("SelectionID").ToString And BetsData.Rows(r)("SubMarket").ToString = row("SubMarket").ToString Then
                            If r < gridUnmatched.Length Then gridUnmatched(r) = True
                        End If
                    Next
                End If
            Next
            betsManGrid.Refresh()
            If Not IsNothing(gridInterface) Then gridInterface.refreshCells()
        Catch ex As Exception
            logDiagnostic(Me, "updateBetsActualRefresh error: " & ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' unmatchedOdds holds "odds|selectionId" of every unmatched bet, which the grid uses to mark
    ''' the prices where the user has bets waiting.
    ''' </summary>
    Private Sub updateUnmatchedOddsTable()
        Try
            SyncLock unmatchedOdds
                unmatchedOdds.Clear()
                For Each row As DataRow In BetsManData.Rows
                    If row.RowState = DataRowState.Deleted Then Continue For
                    If row("Matched").ToString = "U" Then
                        Dim key As String = Format(getVal(row("Odds").ToString), "0.00") & "|" & row("SelectionID").ToString
                        If Not unmatchedOdds.Contains(key) Then unmatchedOdds.Add(key, row("ref").ToString)
                    End If
                Next
            End SyncLock
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Asks every ladder of the tab to redraw its bets.
    ''' </summary>
    Public Sub updateAllLadderBets()
        Try
            If InvokeRequired Then
                Invoke(New MethodInvoker(AddressOf updateAllLadderBets))
                Exit Sub
            End If
            RaiseEvent updateLadderBetsReq()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Copies the profit and loss of each runner from the last bets refresh into the grid
    ''' (profit column and Liability), then works out the green-up figures and tells the ladders.
    ''' </summary>
    Public Sub UpdateMyProfit()
        Try
            If IsNothing(refreshBetsObj) OrElse IsNothing(refreshBetsObj.marketProfitAndLoss) Then Exit Sub
            For r As Integer = 0 To BetsData.Rows.Count - 1
                Dim ifWin As Decimal = 0, ifLose As Decimal = 0
                For Each pl As RefreshBets.ProfitAndLoss In refreshBetsObj.marketProfitAndLoss
                    If pl.selectionId.ToString = BetsData.Rows(r)("SelectionId").ToString And pl.handicap.ToString = BetsData.Rows(r)("SubMarket").ToString Then
                        If numberOfWinners = 1 Then
                            ifWin = pl.ifWin
                            ifLose = pl.ifLoss1
                        Else
                            ifWin = pl.ifWin
                            ifLose = pl.ifLoss
                        End If
                        Exit For
                    End If
                Next
                BetsData.Rows(r)("Liability") = Format(ifWin, "0.00")
                If r < gridProfit.Length Then gridProfit(r) = ifWin
                If r < gridLiability.Length Then gridLiability(r) = ifLose
            Next
            If My.Settings.gridIndividualLevelProfit Or prevRow = -1 Then calcGreenUpIndividual() Else calcGreenUp()
            RaiseEvent ladderProfitUpdated()
            If Not IsNothing(gridInterface) Then gridInterface.refreshCells()
        Catch ex As Exception
            logDiagnostic(Me, "UpdateMyProfit error: " & ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Profit if the runner in grid row id wins (the figure calcProfitAndLoss left there).
    ''' </summary>
    Public Function getSelecProfit(ByVal id As Integer) As Decimal
        Try
            If id >= 0 And id < gridProfit.Length Then Return gridProfit(id)
        Catch ex As Exception
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' The bets of the tab for COM clients (RemoteLib.bets), as the COM library's getBets reads
    ''' them: per bet "selection~ref~date~type~stake~odds~U/F~selectionId~subMarket~marketId|".
    ''' </summary>
    Private Sub updateCOMServerBets()
        Try
            If IsNothing(MainForm.server) Then Exit Sub
            Dim sb As New System.Text.StringBuilder
            For Each row As DataRow In BetsManData.Rows
                If row.RowState = DataRowState.Deleted Then Continue For
                sb.Append(row("Selection").ToString & "~" & row("ref").ToString & "~" & row("Date/time").ToString & "~" & row("Type").ToString & "~" & row("Stake").ToString & "~" & row("Odds").ToString & "~" & row("Matched").ToString & "~" & row("SelectionID").ToString & "~" & row("SubMarket").ToString & "~" & row("MarketID").ToString & "|")
            Next
            If comServerTabIndex() >= 0 Then MainForm.server.bets(comServerTabIndex()) = sb.ToString
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Asks the linked workbook for a MyBets update (the next Excel refresh writes the sheet while
    ''' a request is pending). Runs on a background thread.
    ''' </summary>
    Private Sub updateMyBetsExcel()
        Try
            If excelSheet <> "" And Not IsNothing(xl) And excelLogMyBets Then
                Interlocked.Increment(xl.myBetsUpdateReqCount)
                xl.requestRefresh(False)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Trading mode: once a bet on a runner is fully matched, the runner is greened up.
    ''' </summary>
    Private Sub checkOpenBetsStatus()
        Try
            For r As Integer = 0 To BetsData.Rows.Count - 1
                Dim selecId As String = BetsData.Rows(r)("SelectionId").ToString
                Dim hasMatched As Boolean = False, hasUnmatched As Boolean = False
                For Each row As DataRow In BetsManData.Rows
                    If row.RowState = DataRowState.Deleted Then Continue For
                    If row("SelectionID").ToString = selecId Then
                        If row("Matched").ToString = "U" Then hasUnmatched = True Else hasMatched = True
                    End If
                Next
                If hasMatched And Not hasUnmatched And getVal(BetsData.Rows(r)("LevelProfitStake").ToString) >= sessMinStake Then
                    TakeLevelProfit(r, False)
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clears the bet status shown on the grid row of bet ref (its bet is gone).
    ''' </summary>
    Public Sub clearBetStatus(ByVal ref As String)
        Try
            For r As Integer = 0 To BetsData.Rows.Count - 1
                If BetsData.Rows(r)("BetRef").ToString = ref Then
                    BetsData.Rows(r)("BetStatus") = ""
                    BetsData.Rows(r)("BetRef") = ""
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Marks the auto bets (tick offset, stop loss) of bet ref as processed.
    ''' </summary>
    Public Sub removeAutoBet(ByVal ref As String)
        Try
            If IsNothing(AutoBets) Then Exit Sub
            SyncLock AutoBets
                For Each ab As AutoBet In AutoBets
                    If ab.ref = ref Then ab.Processed = True
                Next
            End SyncLock
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The stop loss buttons show whether any stop loss is running on the tab.
    ''' </summary>
    Public Sub setStopLossButtonActive(ByVal active As Boolean)
        Try
            If InvokeRequired Then
                Invoke(New stopLossButtonActiveDeleg(AddressOf setStopLossButtonActive), active)
                Exit Sub
            End If
            If active Then
                stopLossOptionsPanel.Cancel.BackColor = Color.Red
            Else
                stopLossOptionsPanel.Cancel.BackColor = SystemColors.Control
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shows msg in the main window's last action panel, from any thread.
    ''' </summary>
    Public Sub setLastActionLabelText(ByVal t As String, ByVal col As Color)
        Try
            If MainForm.InvokeRequired Then
                MainForm.BeginInvoke(New setLastActionLabelTextDeleg(AddressOf setLastActionLabelText), t, col)
            Else
                updateActionLabel(t, col)
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Bet actions"

    ''' <summary>
    ''' Cancels unmatched bets on the market. cancelAll cancels every bet of the market (and the
    ''' place market) in one request; otherwise the unmatched bets listed, filtered by selection
    ''' and type when given. runInBackground returns at once.
    ''' </summary>
    Public Sub cancelUnmatched(ByVal cancelAll As Boolean, ByVal selecId As String, ByVal betType As String, ByVal runInBackground As Boolean)
        If runInBackground Then
            Dim t As New Thread(Sub() cancelUnmatched(cancelAll, selecId, betType, False)) With {.IsBackground = True}
            t.Start()
            Exit Sub
        End If
        Try
            RaiseEvent cancelUnmatchedInProgress(betType, selecId)
            Dim bfapi As New BetfairAPI(False)
            If cancelAll Then
                bfapi.cancelBetsByMarket(CInt(Val(currentMarketId)), False, 0, ausMarket, Me, 30000)
                If showPlaceMarketSelected And Val(placeMarketId) <> 0 Then bfapi.cancelBetsByMarket(CInt(Val(placeMarketId)), False, 0, ausMarket, Me, 30000)
                setLastActionLabelText("Last action: Cancelled all unmatched bets", Color.White)
            Else
                Dim bets As New ArrayList
                SyncLock BetsManData
                    For Each row As DataRow In BetsManData.Rows
                        If row.RowState = DataRowState.Deleted Then Continue For
                        If row("Matched").ToString = "U" And (selecId = "" Or row("SelectionID").ToString = selecId) And (betType = "" Or row("Type").ToString = betType) Then
                            Dim cb As New CancelBets
                            cb.betId = CLng(Val(row("ref").ToString))
                            cb.marketId = row("MarketID").ToString
                            If cb.betId <> 0 Then bets.Add(cb)
                        End If
                    Next
                End SyncLock
                If bets.Count > 0 Then
                    Dim arr() As CancelBets = CType(bets.ToArray(GetType(CancelBets)), CancelBets())
                    Dim resp As CancelBetsResp = bfapi.cancelBets(arr, currentMarketId, False, 0, ausMarket, 30000)
                    SyncLock transCounter
                        If Not IsNothing(resp.betResults) Then
                            For i As Integer = 0 To resp.betResults.Length - 1
                                transCounter.addTransLog(0, Now, resp.betResults(i).betId.ToString, "Cancel unmatched", resp.betResults(i).resultCode.ToString, bfapi.responseTime)
                            Next
                        End If
                    End SyncLock
                    setLastActionLabelText("Last action: Cancelled " & bets.Count.ToString & " unmatched bet(s)", Color.White)
                End If
            End If
            requestBetsRefresh()
        Catch ex As Exception
            logDiagnostic(Me, "cancelUnmatched error: " & ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Cancels one bet by its reference on a background thread. cancelAutoBet also ends the
    ''' tick offset and stop loss watching it.
    ''' </summary>
    Public Sub cancelBetByRef(ByVal ref As String, ByVal desc As String, ByVal cancelAutoBet As Boolean)
        Try
            Dim p As New PlaceBets With {.tabPage = Me, .ref = ref, .ausMarket = ausMarket, .betDesc = desc, .marketId = currentMarketId}
            If cancelAutoBet Then removeAutoBet(ref)
            Dim t As New Thread(AddressOf p.cancelBetByRef) With {.IsBackground = True}
            t.Start()
        Catch ex As Exception
            logDiagnostic(Me, "cancelBetByRef error: " & ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves an unmatched bet to new odds (and stake when given) and returns the exchange's result
    ''' for it. keepInPlay is the persistence shown in the bets manager ("IP", "SP", "SP-SP").
    ''' </summary>
    Public Function updateBet(ByVal desc As String, ByVal ref As String, ByVal selection As String, ByVal newOdds As String, ByVal newStake As String, ByVal keepInPlay As String, ByVal silent As Boolean, ByVal refreshBets As Boolean) As UpdateBetsResult
        Dim result As New UpdateBetsResult
        Try
            Dim row As DataRow = Nothing
            For Each r As DataRow In BetsManData.Rows
                If r.RowState <> DataRowState.Deleted AndAlso r("ref").ToString = ref And r("Matched").ToString = "U" Then row = r : Exit For
            Next
            If IsNothing(row) Then
                result.betId = CLng(Val(ref))
                result.resultCode = UpdateBetsResultEnum.BET_TAKEN_OR_LAPSED
                Return result
            End If
            Dim u As New UpdateBets
            u.betId = CLng(Val(ref))
            u.selectionId = CInt(Val(row("SelectionID").ToString))
            u.selectionName = selection
            u.handicap = getVal(row("SubMarket").ToString)
            If row("Type").ToString = "B" Then u.betType = BetTypeEnum.B Else u.betType = BetTypeEnum.L
            u.oldPrice = getVal(row("Odds").ToString)
            u.newPrice = getVal(newOdds)
            u.oldSize = getVal(row("Stake").ToString)
            If getVal(newStake) <> 0 Then u.newSize = getVal(newStake) Else u.newSize = u.oldSize
            u.isInPlay = marketInPlay
            Dim persist As BetPersistenceTypeEnum = BetPersistenceTypeEnum.NONE
            If InStr(keepInPlay, "SP") <> 0 Then
                persist = BetPersistenceTypeEnum.SP
            ElseIf InStr(keepInPlay, "IP") <> 0 Or keepInPlay = "True" Then
                persist = BetPersistenceTypeEnum.IP
            End If
            u.oldBetPersistenceType = persist
            u.newBetPersistenceType = persist
            Dim resp As UpdateBetsResp = bf1.updateBets(New UpdateBets() {u}, row("MarketID").ToString, False, 0, ausMarket, Me, 30000)
            If Not IsNothing(resp.betResults) AndAlso resp.betResults.Length > 0 Then result = resp.betResults(0)
            SyncLock transCounter
                transCounter.addTransLog(0, Now, ref, desc, result.resultCode.ToString, bf1.responseTime)
            End SyncLock
            If Not silent Then setLastActionLabelText("Last action: " & desc, Color.White)
            If refreshBets Then requestBetsRefresh()
        Catch ex As Exception
            logDiagnostic(Me, "updateBet error: " & ex.ToString, Nothing)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Matched back stake less matched lay stake on the runner, by name.
    ''' </summary>
    Public Function getNetStake(ByVal selecName As String) As Decimal
        Return netStake("Selection", selecName)
    End Function

    ''' <summary>
    ''' Matched stake of one bet type on a runner, by selection id, less the matched stake of the other type.
    ''' </summary>
    Public Function getNetStakeById(ByVal selecId As String, ByVal betType As String) As Decimal
        Dim net As Decimal = netStake("SelectionID", selecId)
        Return If(betType = "B", net, -net)
    End Function

    ''' <summary>
    ''' Matched back stake less matched lay stake of the bets whose column holds value.
    ''' </summary>
    Private Function netStake(ByVal column As String, ByVal value As String) As Decimal
        Dim net As Decimal = 0
        Try
            For Each row As DataRow In BetsManData.Rows
                If row.RowState = DataRowState.Deleted Then Continue For
                If row(column).ToString = value And row("Matched").ToString <> "U" Then
                    If row("Type").ToString = "B" Then net += getVal(row("Stake").ToString) Else net -= getVal(row("Stake").ToString)
                End If
            Next
        Catch ex As Exception
        End Try
        Return net
    End Function

    ''' <summary>
    ''' True when bet id has nothing left unmatched; price and size get its matched average price
    ''' and matched stake.
    ''' </summary>
    Private Function isFullyMatched(ByVal betId As Long, ByRef price As Decimal, ByRef size As Decimal) As Boolean
        price = 0
        size = 0
        Try
            If IsNothing(refreshBetsObj) OrElse IsNothing(refreshBetsObj.currentBets) Then Return False
            Dim unmatched As Boolean = False, priceSize As Decimal = 0
            For Each b As MUBet In refreshBetsObj.currentBets
                If b.betId = betId Then
                    If b.betStatus = BetStatusEnum.U Then
                        unmatched = True
                    Else
                        size += CDec(b.size)
                        priceSize += CDec(b.size * b.price)
                    End If
                End If
            Next
            If size <> 0 Then price = Math.Round(priceSize / size, 2)
            Return Not unmatched And size <> 0
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The liability the grid would have if this bet were added: the worst outcome over all
    ''' runners, as a positive amount (0 when no outcome loses).
    ''' </summary>
    Private Function getMaxLiability(ByVal id As Integer, ByVal bidType As String, ByVal odds As String, ByVal stake As String, Optional ByVal spBet As Boolean = False, Optional ByVal selecId As String = "") As Decimal
        Try
            Dim o As Decimal = getVal(odds), s As Decimal = getVal(stake)
            Dim worst As Decimal = 0
            For r As Integer = 0 To BetsData.Rows.Count - 1
                Dim ifWin As Decimal = 0
                If r < gridProfit.Length Then ifWin = gridProfit(r)
                Dim outcome As Decimal
                If r = id Then
                    If bidType = "B" Then outcome = ifWin + s * (o - 1) Else outcome = ifWin - s * (o - 1)
                Else
                    If bidType = "B" Then outcome = ifWin - s Else outcome = ifWin + s
                End If
                If outcome < worst Then worst = outcome
            Next
            If BetsData.Rows.Count = 0 Then
                If bidType = "B" Then worst = -s Else worst = -s * (o - 1)
            End If
            Return Math.Round(-worst, 2)
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' The projected profit of every runner if a bet of stake at odds were placed on row id;
    ''' with accumulate the bet is added to the projection already shown (several bets).
    ''' </summary>
    Public Sub calcFuturePosition(ByVal id As Integer, ByVal bidType As String, ByVal stake As Decimal, ByVal odds As Decimal, ByVal accumulate As Boolean)
        Try
            Dim n As Integer = BetsData.Rows.Count
            If IsNothing(futurePosition) OrElse futurePosition.Length <> n Then
                ReDim futurePosition(n - 1)
                ReDim futureIfWin(n - 1)
                ReDim futureIfLose(n - 1)
                accumulate = False
            End If
            For r As Integer = 0 To n - 1
                If Not accumulate Then
                    If r < gridProfit.Length Then futureIfWin(r) = gridProfit(r) Else futureIfWin(r) = 0
                    If r < gridLiability.Length Then futureIfLose(r) = gridLiability(r) Else futureIfLose(r) = 0
                End If
                If r = id Then
                    If bidType = "B" Then futureIfWin(r) += stake * (odds - 1) Else futureIfWin(r) -= stake * (odds - 1)
                Else
                    If bidType = "B" Then futureIfWin(r) -= stake Else futureIfWin(r) += stake
                End If
                If bidType = "B" And r = id Then
                    futureIfLose(r) -= stake
                ElseIf r = id Then
                    futureIfLose(r) += stake
                End If
                futurePosition(r) = Math.Round(futureIfWin(r), 2)
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shows in the grid the position the given green-up bets would give (rows, types, stakes and
    ''' odds side by side; the alt arrays for the alternative level profit).
    ''' </summary>
    Private Sub showFuturePosition(ByVal rowNrs() As Integer, ByVal betTypes() As String, ByVal stakes() As Decimal, ByVal odds() As Decimal, ByVal altOdds() As Decimal, ByVal altStakes() As Decimal, ByVal alt As Boolean)
        Try
            ' The level profit columns get the projection; the what-if arrays of an open verify
            ' dialog are kept.
            Dim fp() As Decimal = futurePosition, fw() As Decimal = futureIfWin, fl() As Decimal = futureIfLose
            For pass As Integer = 0 To 1
                If (pass = 0 And alt) Or (pass = 1 And IsNothing(altStakes)) Then Continue For
                futurePosition = Nothing
                For i As Integer = 0 To rowNrs.Length - 1
                    Dim s As Decimal = stakes(i), o As Decimal = odds(i)
                    If pass = 1 AndAlso i < altStakes.Length Then
                        s = altStakes(i)
                        o = altOdds(i)
                    End If
                    calcFuturePosition(rowNrs(i), betTypes(i), s, o, i > 0)
                Next
                For r As Integer = 0 To BetsData.Rows.Count - 1
                    Dim v As String = Format(futurePosition(r), "0.00")
                    If pass = 0 Then
                        BetsData.Rows(r)("FutureLevelProfit") = v
                    ElseIf alt Then
                        BetsData.Rows(r)("AltFutureLevelProfit") = BetsData.Rows(r)("AltFutureLevelProfit").ToString & "|" & v
                    Else
                        BetsData.Rows(r)("AltFutureLevelProfit") = v
                    End If
                Next
            Next
            futurePosition = fp : futureIfWin = fw : futureIfLose = fl
            If Not IsNothing(gridInterface) Then gridInterface.refreshCells()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The smallest value in the ascending list above lowest, or lowest when there is none.
    ''' </summary>
    Private Function getNextLowest(ByVal lowest As Decimal, ByVal sorted() As Decimal) As Decimal
        For Each v As Decimal In sorted
            If v > lowest Then Return v
        Next
        Return lowest
    End Function

    ''' <summary>
    ''' The pointer on "Close all positions (alt)" works out the close figures as on "Close all
    ''' positions", so the alt button levels the book too.
    ''' </summary>
    Private Sub altCloseAllButton_MouseEnter(sender As Object, e As EventArgs) Handles altCloseAllButton.MouseEnter
        closeAllButton_MouseEnter(sender, e)
    End Sub

    ''' <summary>
    ''' Custom system 1 ("Cancel remaining lays and back when matched"): once a lay of a laid field
    ''' is matched, the remaining unmatched lays are cancelled and the matched runner is backed at
    ''' the system's odds and stake.
    ''' </summary>
    Private Sub processCustomSystem1(ByVal row As DataRow)
        Try
            If Not custom1Active Or Not custom1FieldLayed Then Exit Sub
            If row.RowState = DataRowState.Deleted OrElse row("Matched").ToString = "U" OrElse row("Type").ToString <> "L" OrElse row("SelectionID").ToString = "" Then Exit Sub
            custom1FieldLayed = False
            cancelUnmatched(False, "", "L", True)
            ' placed silently from the window's thread, as the lay bot places its bets
            If custom1BackStake > 0 And custom1BackOdds > 0 Then
                backLaySelection("Custom system 1", 0, "B", custom1BackOdds.ToString, custom1BackStake.ToString, False, True, False, True, True, selectionId:=CInt(Val(row("SelectionID").ToString)))
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Export and race details"

    Private exportWriter As IO.StreamWriter

    ''' <summary>
    ''' Test export: the prices of the market are written to a file in the log folder while the
    ''' market is open.
    ''' </summary>
    Private Sub openExportFiles()
        Try
            closeExportFiles()
            exportWriter = New IO.StreamWriter(IO.Path.Combine(logPath, "export_" & currentMarketId & ".txt"), True)
            exportWriter.WriteLine(Format(Now, "yyyy-MM-dd HH:mm:ss") & " " & currentMarket)
        Catch ex As Exception
            logDiagnostic(Me, "openExportFiles error: " & ex.ToString, Nothing)
        End Try
    End Sub

    Private Sub closeExportFiles()
        Try
            If Not IsNothing(exportWriter) Then
                exportWriter.Close()
                exportWriter = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The race details of the market changed (status such as "off" or "finished"): the ladders
    ''' and grid show it on the next repaint.
    ''' </summary>
    Private Sub raceDetailsUpdated(ByVal marketId As String, ByVal status As String)
        Try
            If marketId <> currentMarketId Then Exit Sub
            refreshLogAdd("Race status: " & status)
            If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf requestBetsRefresh))
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
