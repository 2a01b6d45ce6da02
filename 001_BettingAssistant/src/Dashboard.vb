' Shows the user's betting portfolio in three grids: markets with fixed and floating profit and
' loss, unmatched bets, and selections with their prices and outcomes. All three are rebuilt from
' the PortfolioSummary1 widget each time it raises summaryUpdated. Each update method keeps a
' Hashtable from a key to its grid row, so it can reuse existing rows, add rows for new keys and
' remove rows whose keys have gone from the widget. Clicking a cell can cash in a market or
' selection, open a market tab, or cancel a bet. A cancel runs on a background thread and hands
' the row removal back to the UI thread through MainForm.Invoke.
Imports System.Threading

Public Class Dashboard
    ''' <summary>
    ''' Maps each marketInfo key to its PortfolioMarkets row, so updateMarkets updates that row in
    ''' place rather than adding a duplicate.
    ''' </summary>
    Dim marketsData As New Hashtable
    ''' <summary>
    ''' Maps a betId, as a string, to its UnmatchedGrid row; updateUnmatched and removeCancelledBet
    ''' both read and change it.
    ''' </summary>
    Dim unmatchedBets As New Hashtable
    ''' <summary>
    ''' Maps the combined "marketKey_selectionKey" string built in updateSelections to its SelecGrid
    ''' row.
    ''' </summary>
    Dim selections As New Hashtable
    ''' <summary>
    ''' API client used only by cancelBetThread, which runs on background threads rather than the UI
    ''' thread.
    ''' </summary>
    Dim bf As New BetfairAPI(False)
    Dim inPlayImg As Image
    ''' <summary>
    ''' Copied from the widget on every summary and passed to the cancel and getBet calls, so a
    ''' cancel uses the wallet flag from the latest summary.
    ''' </summary>
    Dim ausWallet As Boolean
    ''' <summary>
    ''' Bet ids, stored as both key and value, that this form cancelled with nothing matched;
    ''' updateUnmatched skips them even while the widget still lists them as unmatched. Entries are
    ''' only added, in removeCancelledBet.
    ''' </summary>
    Dim cancelledBetRefs As New Hashtable

    Private Sub Dashboard_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Quickly initialise all variables etc so that the user can view data
        Dim a As Reflection.Assembly = Reflection.Assembly.LoadFrom(Application.ExecutablePath)

        Me.Icon = Main.appIcon

        Me.PortfolioMarkets.rowHeight = 40
        Me.PortfolioMarkets.gridLinesColor = Color.White

        Dim imgStream As IO.Stream

        imgStream = a.GetManifestResourceStream(appNameSpace & ".icon_inplay_on.gif")
        Me.inPlayImg = Image.FromStream(imgStream)
        ' An image column with no default image; updateMarkets sets or clears the picture on each
        ' row depending on whether the market is in play.
        Me.PortfolioMarkets.addColumn("inPlay", "", 30, 1, FastGrid.columnType.imageColumn, FastGrid.columnAlignment.alignCentre, Color.DarkBlue, Color.White)
        Me.PortfolioMarkets.addColumn("market", "Markets", 200, 1, , FastGrid.columnAlignment.alignLeft, Color.DarkBlue, Color.White)
        Me.PortfolioMarkets.addColumn("fixedPL", "Fixed P&L", 100, 1, , FastGrid.columnAlignment.alignRight, Color.DarkBlue, Color.White)
        Me.PortfolioMarkets.addColumn("floatPL", "Floating P&L", 100, 1, , FastGrid.columnAlignment.alignRight, Color.DarkBlue, Color.White)

        ' Each grid starts with no rows; rows are added one per key as summaries arrive.
        Me.PortfolioMarkets.addRows(0)

        imgStream = a.GetManifestResourceStream(appNameSpace & ".cancel.bmp")
        Dim img As Image = Image.FromStream(imgStream)

        Me.UnmatchedGrid.gridLinesColor = Color.White
        Me.UnmatchedGrid.rowHeight = 40
        ' The cancel column carries the cancel bitmap as its image. Each row's related object on
        ' this column is the MUBet, which UnmatchedGrid_cellClicked reads back.
        Me.UnmatchedGrid.addColumn("cancel", "", 40, 1, FastGrid.columnType.imageColumn, FastGrid.columnAlignment.alignLeft, Color.DarkBlue, Color.White, img)
        Me.UnmatchedGrid.addColumn("unmatched", "Unmatched", 150, 1, , FastGrid.columnAlignment.alignLeft, Color.DarkBlue, Color.White)
        Me.UnmatchedGrid.addColumn("market", "Market", 200, 1, , FastGrid.columnAlignment.alignLeft, Color.DarkBlue, Color.White)
        Me.UnmatchedGrid.addColumn("type", "", 10, 1, , FastGrid.columnAlignment.alignRight, Color.DarkBlue, Color.White)
        Me.UnmatchedGrid.addColumn("stake", "Stake", 75, 1, , FastGrid.columnAlignment.alignRight, Color.DarkBlue, Color.White)
        Me.UnmatchedGrid.addColumn("odds", "Odds", 75, 1, , FastGrid.columnAlignment.alignRight, Color.DarkBlue, Color.White)
        Me.UnmatchedGrid.addColumn("ref", "Reference", 80, 1, , FastGrid.columnAlignment.alignLeft, Color.DarkBlue, Color.White)
        Me.UnmatchedGrid.addColumn("timePlaced", "Time Placed", 120, 1, , FastGrid.columnAlignment.alignLeft, Color.DarkBlue, Color.White)

        Me.UnmatchedGrid.addRows(0)

        Me.SelecGrid.rowHeight = 40
        Me.SelecGrid.gridLinesColor = Color.White

        Me.SelecGrid.addColumn("selection", "Selection", 200, 1, , FastGrid.columnAlignment.alignLeft, Color.DarkBlue, Color.White)
        Me.SelecGrid.addColumn("backOdds", "Back", 50, 1, , FastGrid.columnAlignment.alignCentre, Color.DarkBlue, Color.White)
        Me.SelecGrid.addColumn("layOdds", "Lay", 50, 1, , FastGrid.columnAlignment.alignCentre, Color.DarkBlue, Color.White)
        Me.SelecGrid.addColumn("pl", "P&L", 75, 2, , FastGrid.columnAlignment.alignRight, Color.DarkBlue, Color.White)
        Me.SelecGrid.addColumn("levelProfit", "Level Profit", 75, 2, , FastGrid.columnAlignment.alignRight, Color.DarkBlue, Color.White)

        Me.SelecGrid.addRows(0)

        ' Subscribed last, after every column exists, so the first summary never writes to a grid
        ' that has no columns yet.
        AddHandler Me.PortfolioSummary1.summaryUpdated, AddressOf summaryUpdated
    End Sub

    Private Sub summaryUpdated()
        ' New portfolio data received from the dashboard widget, process it
        ausWallet = Me.PortfolioSummary1.ausWallet
        updateMarkets()
        updateUnmatched()
        updateSelections()
    End Sub

    Private Sub updateMarkets()
        ' Update the market rows
        Try
            ' Any exception ends the whole pass silently in the empty Catch, which can leave the
            ' grid partly updated until the next summary.
            Dim market As Market
            Dim marketRow As FastGridRow
            Dim marketsToRemove As New ArrayList
            Dim marketNameSplit() As String
            Dim c As Color

            ' Each entry is keyed by market id, with a MarketPortfolioTotals as its value.
            For Each d As DictionaryEntry In Me.PortfolioSummary1.marketInfo
                Dim portfolioTotal As MarketPortfolioTotals = d.Value

                market = portfolioTotal.market

                If Not Me.marketsData.ContainsKey(d.Key) Then
                    ' Haven't seen this market before, make a new row
                    Me.PortfolioMarkets.addRows(1)
                    marketRow = Me.PortfolioMarkets.getLastRow
                    Me.marketsData.Add(d.Key, marketRow)
                    ' The label is local start time, the last backslash-separated segment of
                    ' menuPath, then the market name in brackets. For example, a menuPath ending
                    ' in "\Ascot" at 14:30 local gives "14:30 Ascot (name)". The label is written
                    ' only when the row is created.
                    marketNameSplit = Split(market.menuPath, "\")
                    Me.PortfolioMarkets.setCellData(marketRow, "market", 0, Format(market.marketTime.ToLocalTime, "HH:mm") & " " & marketNameSplit(marketNameSplit.Length - 1) & " (" & market.name & ")", Color.AliceBlue, Color.Black)
                Else
                    marketRow = Me.marketsData.Item(d.Key)
                End If

                ' Zero counts as a profit and is shown in green; the floating figure below follows
                ' the same rule.
                If portfolioTotal.lockedInPL >= 0 Then
                    c = Color.Green
                Else
                    c = Color.Red
                End If

                Me.PortfolioMarkets.setCellData(marketRow, "fixedPL", 0, FormatNumber(portfolioTotal.lockedInPL, 2), Color.AliceBlue, c)

                If portfolioTotal.floatingPL >= 0 Then
                    c = Color.Green
                Else
                    c = Color.Red
                End If

                Me.PortfolioMarkets.setCellData(marketRow, "floatPL", 0, FormatNumber(portfolioTotal.floatingPL, 2), Color.AliceBlue, c)

                ' The market key is stored on both clickable cells; PortfolioMarkets_cellClicked
                ' turns it back into a number with Val.
                Me.PortfolioMarkets.setCellRelatedObject(marketRow, "market", d.Key)
                Me.PortfolioMarkets.setCellRelatedObject(marketRow, "floatPL", d.Key)

                If portfolioTotal.inPlay Then
                    Me.PortfolioMarkets.setCellImage(marketRow, "inPlay", Me.inPlayImg, "inPlay")
                Else
                    Me.PortfolioMarkets.setCellImage(marketRow, "inPlay", Nothing, "notInPlay")
                End If
            Next

            ' Check for any markets in the grid that are not in the dashboard widget anymore (maybe the position was cashed in), if so mark them for removal
            For Each d As DictionaryEntry In Me.marketsData
                If Not Me.PortfolioSummary1.marketInfo.ContainsKey(d.Key) Then
                    ' This market is not in the dashboard widget anymore, set to remove
                    marketsToRemove.Add(d.Key)
                End If
            Next

            ' Remove all the marketRows that are not in the widget anymore
            For Each s As String In marketsToRemove
                Me.PortfolioMarkets.removeRow(Me.marketsData(s))
                Me.marketsData.Remove(s)
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub updateUnmatched()
        ' Update the unmatched bets rows
        Try
            Dim unmatchedRow As FastGridRow
            Dim rowsToRemove As New ArrayList
            Dim thisMarket As Market
            Dim bets() As MUBet
            Dim bet As MUBet
            Dim nameSplit() As String
            Dim currentBets As New ArrayList

            ' When currentBets is Nothing, this block is skipped and currentBets stays empty. The
            ' removal pass then deletes every unmatched row.
            If Not IsNothing(Me.PortfolioSummary1.refreshBetsObj.currentBets) Then
                bets = Me.PortfolioSummary1.refreshBetsObj.currentBets

                For Each bet In bets
                    ' Only bets with status U that this form has not cancelled are shown. The
                    ' `And` evaluates both conditions every time.
                    If bet.betStatus = BetStatusEnum.U And Not Me.cancelledBetRefs.ContainsKey(bet.betId.ToString) Then
                        ' Good to show
                        ' Add to list of those still valid
                        currentBets.Add(bet.betId.ToString)

                        If Not Me.unmatchedBets.ContainsKey(bet.betId.ToString) Then
                            ' First time we've seen this bet, add a row for it
                            Me.UnmatchedGrid.addRows(1)
                            unmatchedRow = Me.UnmatchedGrid.getLastRow()
                            Me.unmatchedBets.Add(bet.betId.ToString, unmatchedRow)
                            ' The bet object is attached only when the row is first created; the
                            ' cancel uses its betId and marketId.
                            Me.UnmatchedGrid.setCellRelatedObject(unmatchedRow, "cancel", bet)
                        Else
                            unmatchedRow = Me.unmatchedBets.Item(bet.betId.ToString)
                        End If

                        ' Got the marketId, is it an active market for trading
                        If Me.PortfolioSummary1.marketInfo.ContainsKey(bet.marketId.ToString) Then
                            ' marketInfo is keyed by the market id as a string, the same key
                            ' updateMarkets uses.
                            thisMarket = Me.PortfolioSummary1.marketInfo.Item(bet.marketId.ToString).market
                            nameSplit = Split(thisMarket.menuPath, "\")
                            ' The runner is looked up by "selectionId_handicap", the same form
                            ' that getSelectionNameFromId builds for each runner.
                            Me.UnmatchedGrid.setCellData(unmatchedRow, "unmatched", 0, getSelectionNameFromId(thisMarket, bet.selectionId.ToString & "_" & bet.handicap.ToString), Color.AliceBlue, Color.Black)
                            Me.UnmatchedGrid.setCellData(unmatchedRow, "market", 0, Format(thisMarket.marketTime.ToLocalTime, "HH:mm") & " " & nameSplit(nameSplit.Length - 1) & " (" & thisMarket.name & ")", Color.AliceBlue, Color.Black)
                        Else
                            ' The market is no longer available for trading, (Maybe recently settled), still need to be able to cancel. Just display marketId's
                            ' and selectionId's until we can figure out the event name etc.
                            Me.UnmatchedGrid.setCellData(unmatchedRow, "unmatched", 0, bet.marketId.ToString, Color.AliceBlue, Color.Black)
                            ' Without market details, the raw marketId and selectionId are shown
                            ' instead, so the bet can still be cancelled from this row.
                            Me.UnmatchedGrid.setCellData(unmatchedRow, "market", 0, bet.selectionId.ToString, Color.AliceBlue, Color.Black)
                        End If

                        ' Any bet type other than B is labelled L with the lay colour.
                        If bet.betType = BetTypeEnum.B Then
                            Me.UnmatchedGrid.setCellData(unmatchedRow, "type", 0, "B", My.Settings.backOddsColor, Color.Black)
                        Else
                            Me.UnmatchedGrid.setCellData(unmatchedRow, "type", 0, "L", My.Settings.layOddsColor, Color.Black)
                        End If

                        Me.UnmatchedGrid.setCellData(unmatchedRow, "stake", 0, FormatNumber(bet.size, 2), Color.AliceBlue, Color.Black)
                        Me.UnmatchedGrid.setCellData(unmatchedRow, "odds", 0, FormatNumber(bet.price, 2), Color.AliceBlue, Color.Black)
                        Me.UnmatchedGrid.setCellData(unmatchedRow, "ref", 0, bet.betId.ToString, Color.AliceBlue, Color.Black)
                        ' Shown as day, abbreviated month, two-digit year and time to the second,
                        ' in local time.
                        Me.UnmatchedGrid.setCellData(unmatchedRow, "timePlaced", 0, Format(bet.placedDate.ToLocalTime, "ddMMMyy HH:mm:ss"), Color.AliceBlue, Color.Black)
                    End If
                Next
            End If

            ' Check for any bets in the grid that are not in the dashboard widget anymore (maybe the bet was cancelled)
            For Each d As DictionaryEntry In Me.unmatchedBets
                ' currentBets holds only the bets shown in this pass, so rows for bets that are
                ' now matched, cancelled or no longer reported are dropped.
                If Not currentBets.Contains(d.Key) Then
                    ' This bet is not there anymore, mark for removal
                    rowsToRemove.Add(d.Key)
                End If
            Next

            For Each d As String In rowsToRemove
                Me.UnmatchedGrid.removeRow(Me.unmatchedBets(d))
                Me.unmatchedBets.Remove(d)
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub updateSelections()
        ' Update the selections rows
        Try
            Dim selectRow As FastGridRow
            Dim rowsToRemove As New ArrayList
            Dim combinedSelectionId As String
            Dim thisMarket As Market
            Dim nameSplit() As String
            Dim currentSelections As New ArrayList

            ' This guard tests the widget's current bets, yet the loop reads marketSelections.
            ' When the bets are Nothing, every selection row is removed by the pass below.
            If Not IsNothing(Me.PortfolioSummary1.refreshBetsObj.currentBets) Then
                For Each d As DictionaryEntry In Me.PortfolioSummary1.marketSelections
                    For Each s As DictionaryEntry In d.Value
                        ' Builds the row key from the market key and the selection key; market "M"
                        ' and selection "S" give "M_S". The selection key already has the
                        ' "selectionId_handicap" form, as the call to getSelectionNameFromId below
                        ' shows.
                        combinedSelectionId = d.Key & "_" & s.Key
                        currentSelections.Add(combinedSelectionId)

                        If Not Me.selections.ContainsKey(combinedSelectionId) Then
                            ' First time we've seen this selection, add a row for it
                            Me.SelecGrid.addRows(1)
                            selectRow = Me.SelecGrid.getLastRow()
                            Me.selections.Add(combinedSelectionId, selectRow)
                        Else
                            selectRow = Me.selections(combinedSelectionId)
                        End If

                        ' Got the selectionId, is it an active selection for trading
                        If Me.PortfolioSummary1.marketInfo.ContainsKey(d.Key) Then
                            thisMarket = Me.PortfolioSummary1.marketInfo.Item(d.Key).market
                            nameSplit = Split(thisMarket.menuPath, "\")
                            ' Two lines, the market label and then the runner name after vbLf,
                            ' fill the 40-pixel row set up in Dashboard_Load.
                            Me.SelecGrid.setCellData(selectRow, "selection", 0, Format(thisMarket.marketTime.ToLocalTime, "HH:mm") & " " & nameSplit(nameSplit.Length - 1) & " (" & thisMarket.name & ")" & vbLf & getSelectionNameFromId(thisMarket, s.Key), Color.AliceBlue, Color.Black)
                        Else
                            ' The selection is no longer available for trading, (Maybe recently settled), still need to be able to cash in. Just display selectionId's
                            ' until we can figure out the event name etc
                            Me.SelecGrid.setCellData(selectRow, "selection", 0, combinedSelectionId, Color.AliceBlue, Color.Black)
                        End If

                        ' The four figures fill the two-line cells: pl gets ifWin1 and ifLoss1,
                        ' and levelProfit gets futureIfWin1 and futureIfLoss1. Each is green when
                        ' zero or above and red when below.
                        If s.Value.ifWin1 >= 0 Then
                            Me.SelecGrid.setCellData(selectRow, "pl", 0, FormatNumber(s.Value.ifWin1, 2), Color.AliceBlue, Color.Green)

                        Else
                            Me.SelecGrid.setCellData(selectRow, "pl", 0, FormatNumber(s.Value.ifWin1, 2), Color.AliceBlue, Color.Red)
                        End If

                        If s.Value.ifLoss1 >= 0 Then
                            Me.SelecGrid.setCellData(selectRow, "pl", 1, FormatNumber(s.Value.ifLoss1, 2), Color.AliceBlue, Color.Green)
                        Else
                            Me.SelecGrid.setCellData(selectRow, "pl", 1, FormatNumber(s.Value.ifLoss1, 2), Color.AliceBlue, Color.Red)
                        End If

                        If s.Value.futureIfWin1 >= 0 Then
                            Me.SelecGrid.setCellData(selectRow, "levelProfit", 0, FormatNumber(s.Value.futureIfWin1, 2), Color.AliceBlue, Color.Green)
                        Else
                            Me.SelecGrid.setCellData(selectRow, "levelProfit", 0, FormatNumber(s.Value.futureIfWin1, 2), Color.AliceBlue, Color.Red)
                        End If

                        If s.Value.futureIfLoss1 >= 0 Then
                            Me.SelecGrid.setCellData(selectRow, "levelProfit", 1, FormatNumber(s.Value.futureIfLoss1, 2), Color.AliceBlue, Color.Green)
                        Else
                            Me.SelecGrid.setCellData(selectRow, "levelProfit", 1, FormatNumber(s.Value.futureIfLoss1, 2), Color.AliceBlue, Color.Red)
                        End If

                        ' SelecGrid_cellClicked splits this stored key on "_" to get back the
                        ' market and selection numbers.
                        Me.SelecGrid.setCellRelatedObject(selectRow, "levelProfit", combinedSelectionId)

                        Dim backPrice, layPrice As Decimal

                        ' get back/lay odds
                        If Me.PortfolioSummary1.backPrices(d.Key).ContainsKey(s.Key) Then
                            backPrice = Me.PortfolioSummary1.backPrices(d.Key)(s.Key)
                        Else
                            backPrice = 0
                        End If

                        If Me.PortfolioSummary1.layPrices(d.Key).ContainsKey(s.Key) Then
                            layPrice = Me.PortfolioSummary1.layPrices(d.Key)(s.Key)
                        Else
                            layPrice = 0
                        End If

                        Me.SelecGrid.setCellData(selectRow, "backOdds", 0, FormatNumber(backPrice, 2), My.Settings.backOddsColor, Color.Black)
                        Me.SelecGrid.setCellData(selectRow, "layOdds", 0, FormatNumber(layPrice, 2), My.Settings.layOddsColor, Color.Black)
                    Next
                Next
            End If

            ' As with unmatched bets, any selection not seen in this pass has its row removed
            ' after the scan.
            For Each d As DictionaryEntry In Me.selections
                If Not currentSelections.Contains(d.Key) Then
                    ' This selection is not there anymore, mark for removal
                    rowsToRemove.Add(d.Key)
                End If
            Next

            For Each d As String In rowsToRemove
                Me.SelecGrid.removeRow(Me.selections(d))
                Me.selections.Remove(d)
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Scans the runners in order and returns the first one whose "selectionId_handicap" matches.
    ''' For market type A the handicap is added to the name. It returns an empty string when nothing
    ''' matches, which leaves the cell blank.
    ''' </summary>
    Private Function getSelectionNameFromId(market As Market, selecId As String) As String
        ' Returns the runner name from a selection id
        For Each r As Runner In market.runners
            If (r.selectionId.ToString & "_" & r.handicap.ToString = selecId) Then
                If market.marketType = MarketTypeEnum.A Then
                    Return r.name & " " & r.handicap.ToString
                Else
                    Return r.name
                End If
            End If
        Next

        Return ""
    End Function

    Private Sub PortfolioMarkets_cellClicked(cell As FastGridCell) Handles PortfolioMarkets.cellClicked
        ' A cell was clicked on the portfolio markets grid
        Try
            Dim market As Integer
            Dim marketName As String
            Dim tree As eventTreeNode

            Select Case cell.column.colName
                Case "floatPL"
                    ' Val reads the leading numeric part of the stored market key. The
                    ' confirmation prompt uses the label text from the same row's market cell.
                    market = Val(cell.relatedObject) ' The reference ID to the marketsData HashTable
                    marketName = cell.row.cells.Item("market").stringValue(0) ' The market name stored in column "market"
                    If MsgBox("Are you sure you want to cash in market " & marketName, MsgBoxStyle.YesNo, "Cash in portfolio") = MsgBoxResult.Yes Then
                        ' Passing 0 as the second argument cashes in the whole market, whereas
                        ' SelecGrid_cellClicked passes a selection number. It runs only after the
                        ' user answers Yes.
                        Me.PortfolioSummary1.greenUpIndividualMarket(market, 0)
                    End If
                Case "market" ' A market was clicked.
                    market = Val(cell.relatedObject) ' The reference ID to the marketsData HashTable
                    ' If the market tree has no node for this id, the click does nothing.
                    tree = MainForm.selectMarketTreeFrm.selectMarketTree.getNodeByMarketId(market)

                    If Not IsNothing(tree) Then
                        ' See if this market is already open...
                        MainForm.openMarketInNewTab(tree)
                    End If

            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only the cancel column reacts; clicks on the other columns are ignored.
    ''' </summary>
    Private Sub UnmatchedGrid_cellClicked(cell As FastGridCell) Handles UnmatchedGrid.cellClicked
        ' A cell was clicked on the portfolio unmatched bets grid
        Try
            Dim bet As MUBet

            Select Case cell.column.colName
                Case "cancel"
                    ' The cancel icon was clicked, do the cancel
                    bet = cell.relatedObject
                    cancelBet(bet.betId, bet.marketId)
            End Select

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Lets the background cancel thread run removeCancelledBet on the UI thread through Invoke,
    ''' because grid rows must be changed on that thread.
    ''' </summary>
    Private Delegate Sub removeCancelledBetDeleg(id As Long)

    ''' <summary>
    ''' Wraps the single bet in a one-element array and sends it to a background thread, so the API
    ''' calls never block the form. IsBackground keeps the thread from holding the process open on
    ''' exit.
    ''' </summary>
    Private Sub cancelBet(id As Long, marketId As String)
        Try
            Dim cancelBets(0) As CancelBets

            cancelBets(0) = New CancelBets
            cancelBets(0).betId = id
            cancelBets(0).marketId = marketId

            Dim bet As New Thread(AddressOf cancelBetThread)
            bet.IsBackground = True

            ' The array reaches cancelBetThread as the object that Thread.Start passes to it.
            bet.Start(cancelBets)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cancelBetThread(bets() As CancelBets)
        ' Asyncronous method that groups together bets on the same market and posts them off the API to be cancelled
        Try
            Dim removeCancelledBetD As removeCancelledBetDeleg

            ' The cancel request is sent for the first bet's market, and the first bet is then
            ' fetched again to see how much of it was matched.
            Me.bf.cancelBets(bets, bets(0).marketId, False, 0, ausWallet, 30000)

            ' The row is removed only when nothing was matched. A partly matched bet keeps its row
            ' until updateUnmatched stops seeing it as unmatched.
            If Me.bf.getBet(bets(0).betId, ausWallet, False, 30000, False).bet.matchedSize = 0 Then
                ' If didn't get matched at all, lets remove it from the dashboard
                removeCancelledBetD = AddressOf removeCancelledBet
                ' Invoke waits for the UI thread to finish the removal before this thread ends.
                MainForm.Invoke(removeCancelledBetD, bets(0).betId)
            End If
        Catch ex As Exception
            ' A failure in either the cancel or the check is reported from this background thread.
            ' The row and the cancelled list are left as they were.
            MsgBox("Could not cancel bet " & bets(0).betId.ToString & ", or could not confirm that it was cancelled. It may still be unmatched." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Cancel bet")
        End Try
    End Sub

    ''' <summary>
    ''' Removes the row and its map entry, then records the id so later summaries that still list
    ''' the bet as unmatched do not add it back. The Add comes last, so an exception in the removal
    ''' skips it. An id that is already recorded makes Add throw into the empty Catch.
    ''' </summary>
    Private Sub removeCancelledBet(id As Long)
        ' A bet was canceled, so remove it from the unmatched bets grid
        Try
            Me.UnmatchedGrid.removeRow(Me.unmatchedBets(id.ToString))
            Me.unmatchedBets.Remove(id.ToString)
            Me.cancelledBetRefs.Add(id.ToString, id.ToString)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SelecGrid_cellClicked(cell As FastGridCell) Handles SelecGrid.cellClicked
        ' A cell was clicked on the portfolio selections grid
        Try
            Dim a As Integer
            Dim b As Integer
            Dim selection As String

            Select Case cell.column.colName
                Case "levelProfit"
                    ' The confirmation prompt shows the selection label, which is the two-line
                    ' market and runner text or the raw combined id.
                    selection = cell.row.cells.Item("selection").stringValue(0) ' The selection name stored in column "selection"
                    ' Contains the "marketId_selectionId"
                    Dim stringArray() As String = Split(cell.relatedObject, "_")
                    a = Val(stringArray(0))
                    b = Val(stringArray(1))

                    If MsgBox("Are you sure you want to level up " & selection, MsgBoxStyle.YesNo, "Take level profit on selection") = MsgBoxResult.Yes Then
                        Me.PortfolioSummary1.greenUpIndividualMarket(a, b)
                    End If
            End Select
        Catch ex As Exception

        End Try
    End Sub
End Class
