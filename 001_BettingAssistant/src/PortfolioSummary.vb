Imports System.Threading

Public Class PortfolioSummary

    Public refreshBetsObj As RefreshBets

    Dim WithEvents refreshTimer As System.Windows.Forms.Timer
    Dim balanceRefreshing As Boolean
    Dim bfAccountFundsResp As GetAccountFundsResp
    Public marketPLMatched As New Hashtable
    Public marketPLAll As New Hashtable 'All bets (matched, unmatched, etc)
    Public marketInfo As New Hashtable
    Dim marketPLSync As New Object
    Dim marketInfoSync As New Object
    Public backPrices As New Hashtable
    Public layPrices As New Hashtable
    Dim pricesSync As New Object
    Public marketSelections As New Hashtable
    Dim greenUpBets As New ArrayList
    Dim marketUpdating As New ArrayList

    Public Event summaryUpdated()

    Private Sub requestBetsRefresh()
        'The refreshBets object manages which bets to show on this page, how to sort/filter them and also the page setting and order.
        Try

            ' Stays visible until a display update or the empty-portfolio path hides it.
            RefreshIcon.Visible = True

            If IsNothing(refreshBetsObj) Then
                refreshBetsObj = New RefreshBets(Me)
            End If
            refreshBetsObj.currentMarketId = 0
            refreshBetsObj.requestRefresh(False)
        Catch ex As Exception

        End Try
    End Sub
    Public Sub betsUpdated()
        'When the Refresh Bets code has completed its' refresh this sub is called.
        Try

            Dim hasPrices As Boolean = False

            ' Rebuild only when every market thread from the last round has finished. Each thread
            ' removes its own id in its Finally, so an unfinished round makes this tick do
            ' nothing.
            If marketUpdating.Count = 0 Then
                'The order of the bets data has changed or a new update has been requested, reset the prices and data
                If Not IsNothing(refreshBetsObj.currentBets) Then
                    marketPLMatched.Clear()
                    marketPLAll.Clear()
                    marketUpdating.Clear()
                    marketSelections.Clear()
                    For Each bet As MUBet In refreshBetsObj.currentBets
                        'Work out the markets that are not closed and populate the list
                        If Not marketUpdating.Contains(bet.marketId.ToString) And bet.betStatus <> BetStatusEnum.S Then
                            ' A plain Object marks the market as pending. The thread replaces it
                            ' with an Array, and the TypeOf check further down treats any leftover
                            ' Object as not yet calculated.
                            marketPLMatched.Add(bet.marketId.ToString, New Object)
                            hasPrices = True
                            marketUpdating.Add(bet.marketId.ToString)

                        End If
                    Next

                    ' Holding marketPLSync while starting the threads keeps them from touching
                    ' marketUpdating during this loop, since each thread locks it before writing
                    ' its results and again in its Finally. Removing an item from an ArrayList
                    ' mid-enumeration would throw.
                    SyncLock marketPLSync
                        For Each sCount As String In marketUpdating
                            calculatePL(Val(sCount))
                        Next
                    End SyncLock
                End If

                ' False when currentBets is Nothing or every bet has betStatus S. All figures are
                ' then zeroed and the caches emptied, because no thread will run to update them.
                If hasPrices = False Then
                    'There are no open markets so end
                    setLabelCurrency(FundsAvailableToBet, 0)
                    setLabelCurrency(MatchedExposureText, 0)
                    setLabelCurrency(TotalPotentialExposure, 0)
                    setLabelCurrency(FundsTiedUp, 0)
                    setLabelCurrency(LockedInPLFixedText, 0)
                    setLabelCurrency(FloatingPLText, 0)
                    setLabelCurrency(PortfolioValueText, 0)
                    marketPLMatched.Clear()
                    marketPLAll.Clear()
                    marketInfo.Clear()
                    backPrices.Clear()
                    layPrices.Clear()
                    marketSelections.Clear()
                    LastUpdatedLabel.Text = "Last updated:" & Format(Now, "HH:mm:ss")
                    RefreshIcon.Visible = False
                    RaiseEvent summaryUpdated()
                End If

            End If

        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try
    End Sub
    Private Sub calculatePL(marketId As Integer)
        Try
            ' A background thread won't keep the process alive on exit.
            Dim PLThread As New Thread(AddressOf calculatePLThread) With {.IsBackground = True}
            PLThread.Start(marketId)
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try

    End Sub
    Private Sub calculatePLThread(marketId As Integer)
        Try

            Dim apiObj As New BetfairAPI(False)
            Dim newAPIObj As New exchAPI
            Dim marketFromServer As GetMarketResp
            Dim marketObj As Market
            Dim decompPrices As New DecompressedMarketPrices
            Dim runnerInfo() As String
            Dim runnerPrice() As String
            Dim runnerAttribs() As String
            Dim i As Integer
            Dim selectionId As String
            Dim handicap As String
            Dim existingPL As MarketPortfolioTotals
            Dim marketDetailsResp As String
            Dim errString As String = ""

            ' Market details are fetched once and cached, but prices are fetched on every pass.
            If marketInfo.ContainsKey(marketId.ToString) = False Then
                'Only request the market data if we don't have it
                marketFromServer = apiObj.getMarket(marketId, "en", ausWallet, 5000)
                If IsNothing(marketFromServer) OrElse IsNothing(marketFromServer.market) Then Exit Sub
                SyncLock marketInfoSync
                    ' Remove then Add acts as a replace. Remove is a no-op on a missing key, while
                    ' Add would throw if another thread had added it in between.
                    marketInfo.Remove(marketId.ToString)
                    Dim newMarketPL As New MarketPortfolioTotals
                    newMarketPL.market = marketFromServer.market
                    'Update the market info with whether it's cross matched or not
                    Dim thisTreeNode As eventTreeNode

                    thisTreeNode = MainForm.selectMarketTreeFrm.selectMarketTree.getNodeByMarketId(marketId, True)
                    If Not IsNothing(thisTreeNode) Then
                        ' If no tree node is found, crossMatched keeps its default and the plain
                        ' runnerInfo prices are used.
                        newMarketPL.crossMatched = thisTreeNode.bfEvent.isCrossMatched
                    End If
                    marketInfo.Add(marketId.ToString, newMarketPL)
                End SyncLock
            End If
            existingPL = marketInfo(marketId.ToString)
            marketObj = existingPL.market
            'Make sure we are using the latest prices object, otherwise we won't spot any changes
            marketDetailsResp = newAPIObj.getPrices(marketId, ausWallet, False, False, Nothing, 5000, errString, 3, False)
            decompPrices.decompressMarketPrices(marketDetailsResp, Nothing, (marketObj.marketType = MarketTypeEnum.A))

            existingPL.inPlay = decompPrices.marketInPlay
            SyncLock pricesSync
                If existingPL.crossMatched = True Then
                    runnerInfo = decompPrices.runnerInfoV
                Else
                    runnerInfo = decompPrices.runnerInfo
                End If


                'Add prices into the arrays
                backPrices.Remove(marketId.ToString)
                layPrices.Remove(marketId.ToString)
                backPrices.Add(marketId.ToString, New Hashtable)
                layPrices.Add(marketId.ToString, New Hashtable)
                ' A closed market leaves both price tables empty, so every lookup later falls back
                ' to price 0 and no hedge is queued.
                If decompPrices.marketClosed = False Then
                    For i = 0 To runnerInfo.Length - 1
                        'Each runner data is separated by a pipe symbol
                        runnerAttribs = runnerInfo(i).Split("|")
                        'The code location has the selectionId and handicap separated with a tilda, plus it's in a sub array of the first element
                        runnerPrice = runnerAttribs(0).Split("~")
                        selectionId = runnerPrice(0)
                        ' The key is selectionId_handicap, with an empty handicap stored as "0".
                        ' getLargestExposure builds the same key from plItm, so both must stay in
                        ' the same format.
                        If runnerPrice(4) = "" Then
                            handicap = "0"
                        Else
                            handicap = runnerPrice(4)
                        End If
                        'There are 3 price arrays in the array.   Back, Lay and Last.
                        backPrices(marketId.ToString).Remove(selectionId & "_" & handicap)
                        layPrices(marketId.ToString).Remove(selectionId & "_" & handicap)
                        runnerPrice = runnerAttribs(1).Split("~")
                        ' Only the first entry of each price list is kept, as the current best
                        ' price.
                        backPrices(marketId.ToString).Add(selectionId & "_" & handicap, getVal(runnerPrice(0)))

                        runnerPrice = runnerAttribs(2).Split("~")
                        layPrices(marketId.ToString).Add(selectionId & "_" & handicap, getVal(runnerPrice(0)))
                    Next

                End If
            End SyncLock

            'Now we have the prices, work out the PL
            Dim bFullPriceProcessing As Boolean = True
            SyncLock marketPLSync
                marketPLMatched.Remove(marketId.ToString)
                marketPLMatched.Add(marketId.ToString, refreshBetsObj.calcProfitAndLoss(refreshBetsObj.currentBets, marketObj, marketObj.numberOfWinners, 0, False, False, False, False))
                marketPLAll.Remove(marketId.ToString)
                ' This is the same call as above with the seventh argument set to True. It goes
                ' into marketPLAll, which covers unmatched bets as well as matched ones.
                marketPLAll.Add(marketId.ToString, refreshBetsObj.calcProfitAndLoss(refreshBetsObj.currentBets, marketObj, marketObj.numberOfWinners, 0, False, False, True, False))
                'Check to see if the full PL has been calculated before updating the total exposure and matched figures
                For Each plEntry As DictionaryEntry In marketPLMatched
                    ' Only the thread that finds no pending markets left fetches funds and
                    ' redraws, so totals are never shown with some markets missing.
                    If Not TypeOf plEntry.Value Is System.Array Then
                        bFullPriceProcessing = False
                    End If

                Next
            End SyncLock
            If bFullPriceProcessing = True Then
                bfAccountFundsResp = apiObj.getAccountFunds(ausWallet, 30000, True, False)

                If bfAccountFundsResp.errorCode = ReturnedErrorCodeEnum.OK Then
                    ' The labels belong to the UI thread, so the redraw is marshalled there
                    ' instead of running on this worker.
                    MainForm.Invoke(New updateExposureDisplayDeleg(AddressOf updateExposureDisplay))
                End If
            End If

        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        Finally
            ' Runs even after an exception, so one failed market can't block every later rebuild
            ' in betsUpdated.
            SyncLock marketPLSync
                If marketUpdating.Contains(marketId.ToString) Then
                    marketUpdating.Remove(marketId.ToString)
                End If
            End SyncLock
        End Try
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        refreshTimer = New System.Windows.Forms.Timer()
        ' 10000 ms is the ten-second refresh. One refresh is requested straight away so the panel
        ' fills before the first tick.
        refreshTimer.Interval = 10000
        requestBetsRefresh()
        refreshTimer.Start()

    End Sub
    Private Sub refreshTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles refreshTimer.Tick
        requestBetsRefresh()
    End Sub


    Private Delegate Sub updateExposureDisplayDeleg()
    Private Sub updateExposureDisplay()
        'Calculate the total PL for each market in the market total array
        Try
            Dim exposureSum As Decimal = 0
            Dim potentialExposureSum As Decimal = 0
            Dim removeList As New ArrayList
            Dim lockedInPLSum As Decimal = 0
            Dim lockedInPL As Decimal = 0
            Dim floatingPL As Decimal = 0
            Dim floatingPLSum As Decimal = 0

            For Each plEntry As DictionaryEntry In marketPLMatched


                Dim marketPL As MarketPortfolioTotals = marketInfo(plEntry.Key)
                exposureSum += Math.Abs(getLargestExposure(plEntry, lockedInPL, floatingPL))
                lockedInPLSum += lockedInPL
                ' floatingPL from getLargestExposure already includes the locked-in amount, so it
                ' is subtracted to keep the two totals separate.
                floatingPLSum += floatingPL - lockedInPL
                marketPL.lockedInPL = lockedInPL
                marketPL.floatingPL = floatingPL - lockedInPL

            Next

            'Only need floating and locked-in PL figures for matched bets
            'Need exposures for both matched and unmatched bets (because if an unmatched bet gets matched, you need the cash available to cover it)
            'See comments for RefreshBets.calcProfitAndLoss() function
            greenUpBets.Clear()
            ' greenUpBets was cleared after the matched loop, so the hedge bets left queued are
            ' the ones built from marketPLAll. The locked-in and floating values set by this loop
            ' are not used.
            For Each plEntry As DictionaryEntry In marketPLAll
                potentialExposureSum += Math.Abs(getLargestExposure(plEntry, lockedInPL, floatingPL))
            Next

            ' Exposures are displayed as negative amounts.
            setLabelCurrency(MatchedExposureText, -exposureSum)
            setLabelCurrency(TotalPotentialExposure, -potentialExposureSum)
            setLabelCurrency(LockedInPLFixedText, lockedInPLSum)
            setLabelCurrency(FloatingPLText, floatingPLSum)
            setLabelCurrency(PortfolioValueText, lockedInPLSum + floatingPLSum)


            setLabelCurrency(FundsAvailableToBet, bfAccountFundsResp.availBalance)
            setLabelCurrency(FundsTiedUp, bfAccountFundsResp.exposure)

            ' Markets that are cached but no longer in marketPLAll get their info and prices
            ' dropped.
            For Each plEntry As DictionaryEntry In marketInfo
                If Not marketPLAll.ContainsKey(plEntry.Key) Then
                    'If we get here then there's a market in marketInfo that's not being shown
                    'in the portfolio page.
                    removeList.Add(plEntry.Key)
                End If

            Next
            'Remove all cached prices for markets of orders that are not being shown
            For Each removeString As String In removeList
                marketInfo.Remove(removeString)
                backPrices.Remove(removeString)
                layPrices.Remove(removeString)
            Next
            LastUpdatedLabel.Text = "Last updated:" & Format(Now, "HH:mm:ss")
            RefreshIcon.Visible = False
            RaiseEvent summaryUpdated()
        Catch ex As Exception
        End Try
    End Sub
    Private Function getLargestExposure(plEntry As DictionaryEntry, ByRef lockedInPL As Decimal, ByRef floatingPL As Decimal) As Decimal
        'Returns the largest exposure from the selection information in the array and adds to the totals
        Try
            Dim returnVal As Decimal = 0
            Dim thisPLInfo As Array
            Dim j As Integer
            Dim plItm As RefreshBets.ProfitAndLoss
            Dim marketId As String
            Dim layPrice As Decimal
            Dim backPrice As Decimal
            Dim liability As Decimal
            Dim stake As Decimal
            Dim hedgeReturn As Decimal
            Dim futureIfWin As Decimal
            Dim futureIfLoss As Decimal
            Dim floatingPLDelta As Decimal
            Dim lockedInPLDelta As Decimal

            thisPLInfo = DirectCast(plEntry.Value, Array)

            'Get the total for this market only
            returnVal = 0
            'Add a collection to get the amount the selection would win or lose each selection matched.

            marketId = plEntry.Key
            Dim selections As New Hashtable
            lockedInPL = 0
            floatingPL = 0
            ' Only the first call per market after marketSelections is cleared stores its table,
            ' and that is the matched pass.
            If marketSelections.ContainsKey(marketId) = False Then
                marketSelections.Add(marketId, selections)
            End If

            For j = 0 To thisPLInfo.Length - 1
                plItm = thisPLInfo(j)
                lockedInPLDelta = 0
                ' With a single winner, exposure is the worst ifWin across selections, capped at
                ' 0. For example, ifWin values of -5, 3 and 2 give -5. Otherwise each selection
                ' adds the lower of ifWin1 and ifLoss1.
                If plItm.numberOfWinners = 1 Then
                    If plItm.ifWin < returnVal Then
                        returnVal = plItm.ifWin
                    End If
                Else
                    If plItm.ifWin1 < plItm.ifLoss1 Then
                        returnVal += plItm.ifWin1
                    Else
                        returnVal += plItm.ifLoss1
                    End If
                End If
                ' When both outcomes are losses, the one nearer zero is taken: -4 and -6 give -4.
                ' When both are wins, the smaller is taken: 5 and 3 give 3.
                If plItm.ifWin1 < 0 And plItm.ifLoss1 < 0 Then
                    'We have a loss so add it to the closed/locked-in figure
                    If Math.Abs(plItm.ifWin1) < Math.Abs(plItm.ifLoss1) Then
                        lockedInPLDelta = plItm.ifWin1
                    Else
                        lockedInPLDelta = plItm.ifLoss1
                    End If
                    lockedInPL += lockedInPLDelta
                End If
                If plItm.ifWin1 > 0 And plItm.ifLoss1 > 0 Then
                    'We have a win so add it to the closed/locked-in figure
                    If plItm.ifWin1 < plItm.ifLoss1 Then
                        lockedInPLDelta = plItm.ifWin1
                    Else
                        lockedInPLDelta = plItm.ifLoss1
                    End If
                    lockedInPL += lockedInPLDelta
                End If

                stake = 0

                ' Lay stake = (ifWin1 - ifLoss1) / layPrice. For example, 10 and -2 at 3.0 give 12
                ' / 3 = 4.00 and a hedgeReturn of 8, so both future outcomes become 2.
                If plItm.ifWin1 > plItm.ifLoss1 Then
                    'This means we have a win on the current market from laying the selection
                    'Work out the amount needed to be bet at the current best price to neutralise the remaining exposure
                    'Our loss is ifWin - ifLoss

                    If layPrices(marketId).ContainsKey(plItm.selectionId.ToString & "_" & plItm.handicap.ToString) Then
                        layPrice = layPrices(marketId)(plItm.selectionId.ToString & "_" & plItm.handicap.ToString)
                    Else
                        layPrice = 0
                    End If


                    'backstake = (ifWin - ifLoss) / layPrice
                    liability = plItm.ifWin1 - plItm.ifLoss1
                    If layPrice <> 0 Then
                        stake = liability / layPrice
                    Else
                        stake = 0
                    End If

                    ' Stakes below 0.02 are dropped, and the rest are rounded to 2 decimals. A
                    ' missing price gives stake 0, so no bet is queued and the futures equal the
                    ' current values.
                    If stake >= 0.02D Then
                        stake = Math.Round(stake, 2)
                    Else
                        stake = 0
                    End If

                    'Neutralise our liability by betting on the opposite outcome
                    If stake <> 0 Then addBet(CInt(Val(marketId)), plItm.selectionId, plItm.handicap, "L", layPrice, stake)

                    'Calculate how much we will win or lose if this bet goes ahead
                    hedgeReturn = Math.Round((stake * (layPrice - 1)), 2)
                    'Update the win and loss total after we meet the neutralising bet

                    futureIfWin = plItm.ifWin1 - hedgeReturn
                    futureIfLoss = plItm.ifLoss1 + stake
                    plItm.futureIfWin1 = futureIfWin
                    plItm.futureIfLoss1 = futureIfLoss
                    If futureIfWin < futureIfLoss Then
                        floatingPLDelta = futureIfWin
                    Else
                        floatingPLDelta = futureIfLoss
                    End If
                    floatingPL += floatingPLDelta
                End If
                ' Back stake = (ifLoss1 - ifWin1) / backPrice. For example, -2 and 10 at 3.0 give
                ' stake 4 and a hedgeReturn of 8, so both future outcomes become 6.
                If plItm.ifWin1 < plItm.ifLoss1 Then
                    'Work out the amount needed to be bet at the current best price to neutralise the remaining exposure
                    'Our loss is ifWin - ifLoss

                    'layStake = (ifWin - ifLoss) / backPrice
                    If backPrices(marketId).ContainsKey(plItm.selectionId.ToString & "_" & plItm.handicap.ToString) Then
                        backPrice = backPrices(marketId)(plItm.selectionId.ToString & "_" & plItm.handicap.ToString)
                    Else
                        backPrice = 0
                    End If

                    liability = plItm.ifLoss1 - plItm.ifWin1
                    If backPrice <> 0 Then
                        stake = liability / backPrice
                    Else
                        stake = 0
                    End If
                    If stake >= 0.02D Then
                        stake = Math.Round(stake, 2)
                    Else
                        stake = 0
                    End If

                    'Neutralise our liability by laying the opposite outcome
                    If stake <> 0 Then addBet(CInt(Val(marketId)), plItm.selectionId, plItm.handicap, "B", backPrice, stake)

                    'Calculate how much we will win or lose if this bet goes ahead
                    hedgeReturn = Math.Round((stake * (backPrice - 1)), 2)
                    'Update the win and loss total after we meet the neutralising bet
                    futureIfWin = plItm.ifWin1 + hedgeReturn
                    futureIfLoss = plItm.ifLoss1 - stake
                    plItm.futureIfWin1 = futureIfWin
                    plItm.futureIfLoss1 = futureIfLoss
                    If futureIfWin < futureIfLoss Then
                        floatingPLDelta = futureIfWin
                    Else
                        floatingPLDelta = futureIfLoss
                    End If
                    floatingPL += floatingPLDelta
                End If
                ' A balanced selection adds its locked-in part to floatingPL as well, and
                ' updateExposureDisplay subtracts it again.
                If plItm.ifLoss1 = plItm.ifWin1 Then
                    'We have no bets to neutralise the exposure
                    floatingPL += lockedInPLDelta
                    plItm.futureIfWin1 = plItm.ifWin1
                    plItm.futureIfLoss1 = plItm.ifLoss1
                End If
                'Add to the current selection collection
                If plItm.totalBackStake <> 0 Or plItm.totalLayStake <> 0 Then
                    ' Selections with no stake on either side are left out.
                    selections.Add(plItm.selectionId.ToString & "_" & plItm.handicap.ToString, plItm)
                End If

            Next


            getLargestExposure = returnVal

        Catch ex As Exception
        End Try

    End Function
    ''' <summary>
    ''' The bet is only queued here. Nothing is sent until the portfolio is cashed in or
    ''' greenUpIndividualMarket is called.
    ''' </summary>
    Private Sub addBet(marketId As Integer, selectionId As Integer, handicap As Double, betType As String, odds As Decimal, stake As Decimal)
        Dim newBet As New PlaceBets

        newBet.id = 0
        newBet.selection = ""
        newBet.tabPage = Nothing
        newBet.bidType = betType
        newBet.odds = odds.ToString
        newBet.stake = stake.ToString
        newBet.closeTrade = False
        newBet.tickTrade = False
        newBet.ausMarket = ausWallet
        newBet.marketId = marketId.ToString
        newBet.selecIds = selectionId.ToString
        newBet.subMarket = handicap.ToString
        newBet.marketType = ""
        newBet.multiBetDescription(0) = "Cash in portfolio"
        newBet.autoBetUpdate = Nothing
        newBet.silent = True
        newBet.tradingMode = False
        newBet.mirrorBet = False
        newBet.resubmitOnSuspended = True
        newBet.inPlayBetType = 0
        greenUpBets.Add(newBet)
    End Sub
    Private Sub setLabelCurrency(lbl As Label, ByVal v As Decimal)
        ' Two decimals, shown in red when negative.
        lbl.Text = FormatNumber(v, 2)
        If v < 0 Then
            lbl.ForeColor = Color.Red
        Else
            lbl.ForeColor = Color.Black
        End If
    End Sub
    Private Sub PortfolioSummary_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Stops the ticks once the control is gone.
        refreshTimer.Dispose()
    End Sub
    Private Sub PortfolioValueText_Click(sender As Object, e As EventArgs) Handles PortfolioValueText.Click
        Try


            If MsgBox("Are you sure you want to cash in portfolio?", MsgBoxStyle.YesNo, "Cash in portfolio") = vbYes Then
                For Each newBet As PlaceBets In greenUpBets
                    ' Each bet is placed on its own background thread, so no order of placement is
                    ' guaranteed.
                    Dim placeOrderThread As New Thread(AddressOf newBet.backLaySelection) With {.IsBackground = True}
                    placeOrderThread.Start()
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub
    Public Sub greenUpIndividualMarket(marketId As Integer, selecId As Integer)
        Try
            For Each newBet As PlaceBets In greenUpBets
                ' And binds tighter than Or, so selecId 0 matches every queued bet in the market,
                ' and any other value matches only that selection.
                If Val(newBet.marketId) = marketId And selecId = 0 Or (Val(newBet.marketId) = marketId And Val(newBet.selecIds) = selecId) Then
                    Dim placeOrderThread As New Thread(AddressOf newBet.backLaySelection) With {.IsBackground = True}
                    placeOrderThread.Start()
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    Private Sub MainWalletRB_CheckedChanged(sender As Object, e As EventArgs)
        Try

            ' Switching wallet empties every cache and clears currentBets so figures from the
            ' other wallet are not mixed in before the next refresh.
            ausWallet = False
            refreshBetsObj.ausMarket = ausWallet
            setLabelCurrency(FundsAvailableToBet, 0)
            setLabelCurrency(MatchedExposureText, 0)
            setLabelCurrency(TotalPotentialExposure, 0)
            setLabelCurrency(FundsTiedUp, 0)
            setLabelCurrency(LockedInPLFixedText, 0)
            setLabelCurrency(FloatingPLText, 0)
            setLabelCurrency(PortfolioValueText, 0)
            SyncLock marketPLSync
                marketPLMatched.Clear()
                marketPLAll.Clear()
            End SyncLock
            SyncLock marketInfoSync
                marketInfo.Clear()
            End SyncLock
            SyncLock pricesSync
                backPrices.Clear()
                layPrices.Clear()
            End SyncLock
            marketSelections.Clear()

            refreshBetsObj.currentBets = Nothing
            RaiseEvent summaryUpdated()
            requestBetsRefresh()
        Catch ex As Exception

        End Try
    End Sub
    Dim test As Boolean = True
    Public ausWallet As Boolean
End Class
