' Handles teardown of the betting tab, tick arithmetic on odds, and the Lay To Back action run
' from a grid row. Disposal goes through stopAll, which detaches event handlers, releases
' resources and disposes controls and timers, then disposes the base TabPage unless the tab is
' retained. The tick helpers move prices along the odds ladder using getNearestOdds, getNextOdds
' and getPrevOdds. A Lay To Back click computes lay stakes for every other row and hands them to
' placeLayToBackBets, which either sends them through multiBet or loads them into the bets manager
' panel. On the multiBet path, placeLayToBackBetsCallBack records the bet ids, and
' checkLayToBackBetResults turns them into an implied back price once all are fully matched.
Imports System.Threading
Imports Microsoft.Win32
Imports System.Net.Http
Imports System.Web.HttpUtility
Imports EO.WebBrowser
Imports EO.WebEngine
Imports betdaqAPI

Partial Public Class betfairTabPage
    Inherits TabPage

    ''' <summary>
    ''' Handlers are removed before the panels, timers and data objects they touch are disposed. All
    ''' steps share one Try, so the first exception silently skips every later step. When
    ''' retainThisTab is set, the controls are still disposed but the base TabPage is not.
    ''' </summary>
    Private Sub stopAll()
        Try
            RedirectMessageFilter.RemoveMessageFilter()
            If Not IsNothing(autoCloseTimer) Then autoCloseTimer.Dispose()
            closeAllToolTip.Dispose()
            RemoveHandler throttleLimitChanged, AddressOf throttleChanged
            RemoveHandler pricesPanelTableLayoutPanel.gridAddedOrRemoved, AddressOf gridAddedOrRemoved
            RemoveHandler EO.Base.Runtime.Exception, AddressOf webBrowserException
            ' Only the stream handlers attached for the compiled exchange are removed: Betfair
            ' order, price, tennis score and race detail streams in one branch, and the Betdaq
            ' price stream in the other.
            Select Case compileExchange
                Case 1
                    RemoveHandler BetfairOrderStream.ordersUpdated, AddressOf requestBetsRefresh
                    RemoveHandler PricesStream.pricesUpdated, AddressOf pricesStreamUpdated
                    RemoveHandler tennisScoresRefresher.scoresUpdated, AddressOf tennisScoresUpdated
                    RemoveHandler refreshRaceDetailsObj.raceDetailsUpdated, AddressOf raceDetailsUpdated
                Case 2
                    RemoveHandler BetdaqStream.pricesUpdated, AddressOf pricesStreamUpdated
            End Select

            excelSheet = ""
            excelWorkBook = ""

            If Not IsNothing(xl) Then xl.releaseExcel()
            ' This flag tells any running auto-bet processing to stop. It is set after Excel is
            ' released and before the controls are torn down.
            endAutoBetsProcessing = True

            clearChartData()

            removePricesControls()
            betsManagerPanel.Dispose()
            betsManagerMasterPanel.Dispose()
            pricesPanelTableLayoutPanel.Dispose()
            mainTopPanel.Dispose()
            mainFillPanel.Dispose()
            refreshTimer.Dispose()
            selectMarketTimer.Dispose()
            timeBeforeOffCheckTimer.Dispose()
            refreshSilksTimer.Dispose()
            BetsData.Dispose()
            gridInterface.Dispose()
            ' The reference is cleared after disposal so later code can test it for Nothing rather
            ' than use a disposed object.
            gridInterface = Nothing
            quickPickList.Dispose()
            If Not IsNothing(toteDividends) Then toteDividends.Dispose()
            If Not IsNothing(refreshBetsObj) Then refreshBetsObj.dispose()

            If Not retainThisTab Then MyBase.Dispose(True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A disposing call is routed through stopAll, which reaches MyBase.Dispose itself. A
    ''' finalizer-style call with disposing False goes straight to the base class. Exceptions from
    ''' either path are swallowed.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                stopAll()
            Else
                MyBase.Dispose(disposing)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' This only acts when the gridProfitColumnClickUpdatesUnmatched setting is on. It opens an
    ''' UnmatchedBets form owned by MainForm, preset to row r's selection name. The form is placed
    ''' with its right edge at the cursor and centred vertically on it.
    ''' </summary>
    Sub MouseDownProfit(r As Integer)
        Try
            If My.Settings.gridProfitColumnClickUpdatesUnmatched Then
                Dim unmatchedForm As New UnmatchedBets(Me)
                MainForm.AddOwnedForm(unmatchedForm)
                unmatchedForm.selecName = BetsData.Rows(r).Item("Selection")
                unmatchedForm.Top = MousePosition.Y - unmatchedForm.Height / 2
                unmatchedForm.Left = MousePosition.X - unmatchedForm.Width
                unmatchedForm.Show()
            End If
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Zero odds or zero ticks return the input unchanged. In tick mode the price is snapped with
    ''' getNearestOdds (mode 0) and stepped up once per tick. A negative count skips the loop,
    ''' leaving only the snapped price. In percentage mode, odds 3.0 with 10 ticks becomes 3.3 when
    ''' calcTickPercAsDecimal is on, or (3 - 1) * 1.1 + 1 = 3.2 otherwise, before snapping.
    ''' </summary>
    Function addTicks(odds As Decimal, ticks As Integer, ticksAsPerc As Boolean) As Decimal
        Dim tickNo As Integer
        If odds <> 0 AndAlso ticks <> 0 Then
            If Not ticksAsPerc Then
                odds = getNearestOdds(odds, 0, asianMarket)
                For tickNo = 1 To ticks
                    odds = getNextOdds(odds, binaryMarket, asianMarket)
                Next
                Return odds
            Else
                If My.Settings.calcTickPercAsDecimal Then
                    odds = getNearestOdds(odds * (1 + ticks / 100), 0, asianMarket)
                Else
                    odds = getNearestOdds((odds - 1) * (1 + ticks / 100) + 1, 0, asianMarket)
                End If

                ' The percentage path is capped at 1000; the tick-stepping path returns before
                ' this cap.
                If odds > 1000 Then odds = 1000

                Return odds
            End If
        Else
            Return odds
        End If

    End Function

    ''' <summary>
    ''' This mirrors addTicks downward. It snaps with mode 1 and steps with getPrevOdds. In
    ''' percentage mode, odds 3.0 with 10 ticks gives 2.7 (decimal) or (3 - 1) * 0.9 + 1 = 2.8,
    ''' before snapping.
    ''' </summary>
    Function minusTicks(odds As Decimal, ticks As Integer, ticksAsPerc As Boolean) As Decimal
        Dim tickNo As Integer
        If odds <> 0 AndAlso ticks <> 0 Then
            If Not ticksAsPerc Then
                odds = getNearestOdds(odds, 1, asianMarket)
                For tickNo = 1 To ticks
                    odds = getPrevOdds(odds, binaryMarket, asianMarket)
                Next
                Return odds
            Else
                If My.Settings.calcTickPercAsDecimal Then
                    odds = getNearestOdds(odds * (1 - ticks / 100), 1, asianMarket)
                Else
                    odds = getNearestOdds((odds - 1) * (1 - ticks / 100) + 1, 1, asianMarket)
                End If

                ' Only the percentage path is floored at 1.01, so a large percentage cannot go
                ' below the lowest price.
                If odds < 1.01D Then odds = 1.01D

                Return odds
            End If
        Else
            Return odds
        End If
    End Function

    ''' <summary>
    ''' This counts how many getNextOdds steps take the lower price to or past the higher one, so
    ''' argument order does not matter. Equal prices give 0. If the higher price is not a ladder
    ''' value, the count includes the step that passes it.
    ''' </summary>
    Function getTickDiff(odds1 As Decimal, odds2 As Decimal) As Integer
        Dim tickDiff As Integer
        tickDiff = 0

        If odds1 > odds2 Then
            Dim tempOdds As Decimal
            tempOdds = odds1
            odds1 = odds2
            odds2 = tempOdds
        End If

        odds1 = getNearestOdds(odds1, 1, asianMarket)
        ' A snapped value of 0 is replaced with 1.01 so the stepping loop starts from a real
        ' price.
        If odds1 = 0 Then odds1 = 1.01

        Do Until odds1 >= odds2
            tickDiff = tickDiff + 1
            odds1 = getNextOdds(odds1, binaryMarket, asianMarket)
        Loop

        Return tickDiff
    End Function

    ''' <summary>
    ''' Lay to back bets clicked on one of the rows in grid.
    ''' </summary>
    ''' <param name="r">Id of the row in the grid for which the Lay To Back link has been selected</param>
    Sub layToBackBetsClicked(r As Integer)
        Dim selecId As String
        Dim hcap As String
        Dim laySelecId() As String
        Dim laySelecName() As String
        Dim layMarketId() As String
        Dim layHandicap() As String
        Dim layStake() As Decimal
        Dim layOdds() As Decimal
        Dim horsesTotLay As Decimal
        Dim removedHorsesFirstLay As Decimal

        Try
            selecId = BetsData.Rows(r).Item("selectionId").ToString
            hcap = BetsData.Rows(r).Item("handicap").ToString
            Dim backStake As Decimal = getVal(BetsData.Rows(r).Item("Back Stake").ToString)

            ' The arrays hold Rows.Count - 1 entries, which assumes exactly one row matches the
            ' backed selection and handicap. If no row matches, the last row overruns the arrays
            ' and the Catch ends the method without placing anything.
            ReDim layStake(0 To BetsData.Rows.Count - 2)
            ReDim layOdds(0 To BetsData.Rows.Count - 2)
            ReDim laySelecId(0 To BetsData.Rows.Count - 2)
            ReDim layHandicap(0 To BetsData.Rows.Count - 2)
            ReDim layMarketId(0 To BetsData.Rows.Count - 2)
            ReDim laySelecName(0 To BetsData.Rows.Count - 2)

            Dim selecNo2 As Integer
            selecNo2 = -1
            removedHorsesFirstLay = 0
            horsesTotLay = 0
            For i As Integer = 0 To BetsData.Rows.Count - 1
                'place new lay bets (which form the part lays for the back bet that has just won) on every horse except one being backed
                If Not (BetsData.Rows(i).Item("selectionId").ToString = selecId And BetsData.Rows(i).Item("handicap").ToString = hcap) Then
                    selecNo2 = selecNo2 + 1
                    laySelecName(selecNo2) = BetsData.Rows(i).Item("Selection").ToString
                    layMarketId(selecNo2) = BetsData.Rows(i).Item("MarketId").ToString
                    laySelecId(selecNo2) = BetsData.Rows(i).Item("selectionId").ToString
                    layHandicap(selecNo2) = BetsData.Rows(i).Item("handicap").ToString
                    layOdds(selecNo2) = getOdds(BetsData.Rows(i).Item("Lay Odds 1").ToString)
                    ' Each lay stake starts as backStake / layOdds. A lay price that parses to 0
                    ' throws here, and the Catch then skips placement.
                    layStake(selecNo2) = 1 / layOdds(selecNo2) * backStake

                    ' The first non-backed row contributes its liability, stake * (odds - 1).
                    ' Every later row contributes only its stake to horsesTotLay.
                    If selecNo2 = 0 Then
                        removedHorsesFirstLay = layStake(selecNo2) * (layOdds(selecNo2) - 1)
                    Else
                        horsesTotLay = horsesTotLay + layStake(selecNo2)
                    End If
                End If
            Next

            ' Worked example: back stake 10, other rows at lay odds 2, 4 and 5 give stakes 5, 2.5
            ' and 2. The first liability is 5 * 1 = 5 and the remaining stakes sum to 4.5. The
            ' factor is 10 / -(4.5 - 5) = 20, so the rounded stakes become 100, 50 and 40. Equal
            ' totals make the divisor zero, which throws and is caught.
            Dim distFactor As Decimal = backStake / -(horsesTotLay - removedHorsesFirstLay)    'what factor to multiply lay stakes by

            For i As Integer = 0 To selecNo2
                layStake(i) = Math.Round(layStake(i) * distFactor, 2)
            Next

            ' The back stake is passed as the liab argument.
            placeLayToBackBets(selecId, backStake, layMarketId, laySelecId, laySelecName, layHandicap, layOdds, layStake)

        Catch ex As Exception

        End Try

    End Sub

    Sub placeLayToBackBets(selecId As String, liab As Decimal, layMarketId() As String, laySelecId() As String, laySelecName() As String, layHandicap() As String, layOdds() As Decimal, layStake() As Decimal)
        Try
            Dim placeMarketNo As Byte
            Dim marketNo As Byte
            Dim backStrategyname() As String = Nothing
            Dim backSelecName() As String = Nothing
            Dim backSelecId() As String = Nothing
            Dim backHcap() As String = Nothing
            Dim backBetType() As String = Nothing
            Dim backMarketId() As String = Nothing
            Dim placeMarketsText() As String = Nothing
            Dim backMinOddsPerc() As Integer = Nothing
            Dim backMinOddsChange() As Integer = Nothing
            Dim backMinOdds() As Decimal = Nothing
            Dim backMaxOdds() As Decimal = Nothing
            Dim backOdds() As String = Nothing
            Dim backStake() As String = Nothing

            ' The lay arrays already hold the rows of both markets, so a single pass places each lay once.
            placeMarketNo = 1

            Dim placeBet As Boolean = True
            ' The multiBet path is used when the new bets manager is off, verification is
            ' unchecked, or the layout is Ladder. Otherwise the lays are staged in the bets
            ' manager panel for the user to submit.
            If My.Settings.useNewBetsManager = False Or verifyBetsCheckBox.Checked = False _
                Or betfairInterfaceType = LayoutType.Ladder Then
                ' The confirmation lists one "name symbol stake @ odds" line per lay. Any answer
                ' other than Yes leaves placeBet False, so nothing is sent.
                If verifyBetsCheckBox.Checked Then
                    Dim confirmString As String
                    confirmString = ""
                    For i As Integer = 0 To laySelecId.Length - 1
                        confirmString = confirmString & laySelecName(i) & " " & currencySymbol & FormatNumber(layStake(i)) & " @ " & _
                                FormatNumber(layOdds(i))

                        If i < laySelecId.Length - 1 Then confirmString = confirmString & vbLf
                    Next
                    Dim msgBoxRes As MsgBoxResult
                    msgBoxRes = MsgBox("Place Following Lay Bets?" & vbLf & vbLf & confirmString, vbYesNo, "Lay To Back")
                    If msgBoxRes <> MsgBoxResult.Yes Then placeBet = False
                End If

                If placeBet Then
                    refreshBetsActive = True
                    ' placeMarketNo is 1, so this outer loop runs once.
                    For marketNo = 1 To placeMarketNo
                        Dim backBetIndex As Integer
                        backBetIndex = 0
                        For j As Integer = 0 To laySelecId.Length - 1
                            backBetIndex = backBetIndex + 1

                            ' The bet detail arrays are filled from index 1, leaving index 0
                            ' unused. placeMarketsText, lastLayToBackBetIds and the strategy name
                            ' entries are filled from index 0.
                            ReDim Preserve backMarketId(0 To backBetIndex)
                            ReDim Preserve backHcap(0 To backBetIndex)
                            ReDim Preserve backSelecId(0 To backBetIndex)
                            ReDim Preserve backSelecName(0 To backBetIndex)
                            ReDim Preserve backBetType(0 To backBetIndex)
                            ReDim Preserve backOdds(0 To backBetIndex)
                            ReDim Preserve backStake(0 To backBetIndex)
                            ReDim Preserve placeMarketsText(0 To backBetIndex - 1)
                            ReDim Preserve backStrategyname(0 To backBetIndex)
                            ReDim Preserve backMinOddsPerc(0 To backBetIndex)
                            ReDim Preserve backMinOddsChange(0 To backBetIndex)
                            ReDim Preserve backMinOdds(0 To backBetIndex)
                            ReDim Preserve backMaxOdds(0 To backBetIndex)

                            ReDim Preserve lastLayToBackBetIds(0 To backBetIndex - 1)

                            backMarketId(backBetIndex) = layMarketId(j)
                            backHcap(backBetIndex) = layHandicap(j)
                            backSelecId(backBetIndex) = laySelecId(j)
                            backSelecName(backBetIndex) = laySelecName(j)
                            backBetType(backBetIndex) = "L"
                            backOdds(backBetIndex) = layOdds(j)
                            backStake(backBetIndex) = layStake(j)

                            ' Each key is the 0-based position of the lay.
                            ' placeLayToBackBetsCallBack converts result keys with CInt and uses
                            ' them to index lastLayToBackBetIds, so each returned bet id lands in
                            ' its lay's slot.
                            placeMarketsText(backBetIndex - 1) = backBetIndex - 1
                            lastLayToBackBetIds(backBetIndex - 1) = ""
                            backStrategyname(backBetIndex - 1) = "Lay To Back Clicked"

                            backMinOddsPerc(backBetIndex) = 0
                            backMinOddsChange(backBetIndex) = 0
                            backMinOdds(backBetIndex) = 0
                            backMaxOdds(backBetIndex) = -1
                        Next

                        ' These four arrays are reset to Nothing before the call, so multiBet
                        ' receives Nothing for them.
                        backMinOddsPerc = Nothing
                        backMinOddsChange = Nothing
                        backMinOdds = Nothing
                        backMaxOdds = Nothing
                        ' The backed selection id is kept so checkLayToBackBetResults can later
                        ' write the matched price onto that grid row.
                        lastLayToBackSelecId = selecId
                        multiBet(backStrategyname, backMarketId, backHcap, backSelecId, backSelecName, backBetType, backOdds, backStake, Nothing, Nothing, _
                            backMinOddsPerc, backMinOddsChange, backMinOdds, backMaxOdds, Nothing, _
                            "Last action: Placed Lay To Back Bets", True, Nothing, placeMarketsText, True, False, AddressOf placeLayToBackBetsCallBack, False)
                    Next
                End If
            Else
                ' The future position arrays are resized to one entry per runner in the current
                ' market.
                ReDim futurePosition(0 To marketDetails.runners.Length - 1)
                ReDim futureIfWin(0 To marketDetails.runners.Length - 1)
                ReDim futureIfLose(0 To marketDetails.runners.Length - 1)
                ' Later checkboxes override earlier ones. If several are ticked, the mode comes
                ' from the last ticked one in the order 1 to 4, and 0 means none.
                Dim defKeepInPlay As Byte = 0
                If keepInPlayCheckbox.Checked Then defKeepInPlay = 1
                If spInPlayCheckBox.Checked Then defKeepInPlay = 2
                If keepTickOffsetInPlayCB.Checked Then defKeepInPlay = 3
                If keepTickOffsetSPCB.Checked Then defKeepInPlay = 4

                If Not betsManagerDisplayed Then toggleBetsManagerDisplayed()
                Dim ii As Integer
                Dim selecFound As Boolean
                For i As Integer = 0 To laySelecId.Length - 1   'scroll through each new lay bet to place
                    selecFound = False
                    For ii = 0 To marketDetails.runners.Length - 1  'scroll through each runner in the market
                        ' Lays are matched to runners by name. The runner's handicap and index
                        ' come from marketDetails, and a lay whose name is not found is skipped.
                        If laySelecName(i) = marketDetails.runners(ii).name Then
                            selecFound = True
                            Exit For
                        End If
                    Next

                    If selecFound Then
                        betsManagerPanel.addNewBet(CInt(laySelecId(i)), marketDetails.runners(ii).handicap, ii, "L", layOdds(i), layStake(i), _
                            False, False, defKeepInPlay, True, False, False, False, True)
                    End If
                Next

                'the below empty bet added so that points to bottom when new row started
                betsManagerPanel.addNewBet(Nothing, Nothing, Nothing, "", 0, 0, False, False, 0, False, True, True, True, False)
                betsManagerPanel.focusTopNewBet()
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each lay slot is set from the placed bet's id, or from newBetId when an update entry exists
    ''' for that result.
    ''' </summary>
    Public Sub placeLayToBackBetsCallBack(results As MultiBetResults)
        For i As Integer = 0 To results.key.Length - 1
            If IsNothing(results.updateBets(i)) Then
                lastLayToBackBetIds(CInt(results.key(i))) = results.bets(i).betId.ToString
            Else
                lastLayToBackBetIds(CInt(results.key(i))) = results.updateBets(i).newBetId.ToString
            End If
        Next

        checkLayToBackBetResults()
    End Sub

    ''' <summary>
    ''' The check continues only if every stored id reports fully matched. Otherwise the ids are
    ''' kept so a later call can repeat it. otherLiability sums all matched lay sizes.
    ''' </summary>
    Private Sub checkLayToBackBetResults()
        Dim layToBackMatchedOdds1 As Decimal
        Dim layOdds As Decimal
        Dim laySize As Decimal
        Dim partLayOdds As Decimal
        Dim partLaySize As Decimal
        Dim otherLiability As Decimal
        Dim backedHorsesLiability As Decimal
        Dim maxLiability As Decimal
        Dim newLiab As Decimal
        Try
            Dim cont As Boolean
            cont = True

            If Not IsNothing(lastLayToBackBetIds) Then
                For i As Integer = 0 To lastLayToBackBetIds.Length - 1
                    If isFullyMatched(lastLayToBackBetIds(i), layOdds, laySize) Then
                        otherLiability = otherLiability + laySize
                    Else
                        cont = False
                    End If
                Next

                If cont Then
                    For i As Integer = 0 To lastLayToBackBetIds.Length - 1
                        isFullyMatched(lastLayToBackBetIds(i), layOdds, laySize)
                        backedHorsesLiability = 0
                        For j As Integer = 0 To lastLayToBackBetIds.Length - 1
                            If Not j = i Then
                                isFullyMatched(lastLayToBackBetIds(j), partLayOdds, partLaySize)
                                backedHorsesLiability = backedHorsesLiability + partLaySize
                            End If
                        Next

                        ' For each lay, this is its liability minus the sizes of the other lays.
                        ' Because maxLiability starts at 0, only positive values count. Example:
                        ' lays of 10 @ 3 and 5 @ 4 give otherLiability 15, with 2 * 10 - 5 = 15
                        ' and 3 * 5 - 10 = 5. The maximum is 15, so the implied price is 15 / 15 +
                        ' 1 = 2.000.
                        newLiab = (layOdds - 1) * laySize - backedHorsesLiability
                        If newLiab > maxLiability Then
                            maxLiability = newLiab
                            layToBackMatchedOdds1 = Math.Round(otherLiability / maxLiability + 1, 3)
                        End If
                    Next

                    ' Clearing the ids means a completed check runs only once per Lay To Back
                    ' placement.
                    lastLayToBackBetIds = Nothing

                    ' Only rows whose selection id matches the backed selection get the computed
                    ' price; every other row is reset to 0.
                    For i As Integer = 0 To BetsData.Rows.Count - 1
                        If BetsData.Rows.Item(i).Item("selectionId").ToString = lastLayToBackSelecId Then
                            layToBackMatchedOdds(i) = layToBackMatchedOdds1
                        Else
                            layToBackMatchedOdds(i) = 0
                        End If
                    Next
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
