' Draws and drives a price ladder for one runner as a DataGridView. The constructor builds
' ladderData with one row per price tick, from 1000 down to 1.01, keyed on price. Its "index"
' column equals the grid row number, so Rows.Find(price) leads straight to the grid row. Tab-page
' and shared events call updatePrices and updateLadderBets. updatePrices reads the runner's feed
' text and fills available money, market depth, traded volume, green-up and level-profit figures;
' updateLadderBets lays unmatched stakes over the grid. Only visible rows are written: per-row
' flag arrays sized to the visible window mark which cells a pass touched, and untouched cells are
' then cleared. Mouse down records what was pressed, mouse up finishes drags that move bets, stop
' losses and tick offsets, and Dispose removes the handlers the constructor added.
Imports betfair.ESAClient.Protocol
Imports Betting_Assistant.GDIWrapper
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Runtime.InteropServices

Public Class myLadderGrid
    Inherits DataGridView
    ''' <summary>
    ''' When True, OnPaint skips the base grid painting but still draws the Non Runner / Suspended /
    ''' Market Closed overlay text.
    ''' </summary>
    Public suspendPaint As Boolean
    ''' <summary>
    ''' Detaches every handler the constructor attached, including those on Shared events. A Shared
    ''' event keeps a delegate to this instance alive, so a grid left attached would stay reachable
    ''' and keep receiving price and indicator calls. The detach runs only once Parent is Nothing,
    ''' and any exception there is swallowed so base disposal still happens.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            Try
                If IsNothing(Parent) Then
                    RemoveHandler tb.pricesDisplayUpdated, AddressOf Me.pricesUpdated
                    RemoveHandler MainForm.preferencesChanged, AddressOf Me.preferencesChanged
                    RemoveHandler tb.updateLadderBetsReq, AddressOf Me.updateLadderBets
                    RemoveHandler TickOffset.tickOffsetIndicatorUpdated, AddressOf Me.tickOffsetIndicatorUpdated
                    RemoveHandler TickOffset.stopLossIndicatorUpdated, AddressOf Me.stopLossIndicatorUpdated
                    RemoveHandler ManualStopLoss.stopLossIndicatorUpdated, AddressOf Me.stopLossIndicatorUpdated
                    RemoveHandler LadderConditionalBet.indicatorUpdated, AddressOf Me.conditionalBetIndicatorUpdated
                    RemoveHandler ColorPrefs.colorPrefsChanged, AddressOf Me.colorPrefsChanged
                    RemoveMessageFilter()
                End If
            Catch ex As Exception

            End Try
        End If

        MyBase.Dispose(disposing)
    End Sub
    ''' <summary>
    ''' Most recent traded price for this runner, set through setLastPriceMatched. Zero means no
    ''' price has been seen yet; centerPricesInLadder and the averageTradedPrice colour both test
    ''' for that.
    ''' </summary>
    Public lastPriceMatched As Decimal
    Public prevLastPriceMatched As Decimal
    ''' <summary>
    ''' 0 when the last price moved up and 1 when it moved down; it is stored into each new
    ''' PriceMovement for the chart.
    ''' </summary>
    Public priceDirection As Byte
    Public useNetStake As Boolean
    Public ladderStake As Decimal
    ''' <summary>
    ''' After the back loop in updatePrices this holds the price of the last back level read, i.e.
    ''' the deepest one returned, while firstBestBackPrice keeps the first. updateMarketDepth only
    ''' writes depth rows priced beyond these values.
    ''' </summary>
    Public bestBackPrice As Decimal
    Public bestLayPrice As Decimal
    ''' <summary>
    ''' Prices at positions 0, 4 and 8 of the back feed data; a slot is 0 when the feed has fewer
    ''' than three levels.
    ''' </summary>
    Public best3BackPrices(2) As Decimal
    Public best3LayPrices(2) As Decimal
    ''' <summary>
    ''' Best back/lay prices from the previous updatePrices pass. blankCellsInPricesGap compares
    ''' them with the new ones to find rows the spread has moved across, and updatePrices sets them
    ''' again at its very end.
    ''' </summary>
    Private prevBestBackPrice As Decimal
    Private prevBestLayPrice As Decimal
    Public firstBestBackPrice As Decimal
    Public firstBestLayPrice As Decimal
    Private popUp As Boolean
    Public priceChanged As Boolean
    ''' <summary>
    ''' Weight-of-money shares (fractions 0..1) shown as the header text of the money columns; see
    ''' the calculation near the end of updatePrices.
    ''' </summary>
    Public backPerc As Decimal
    Public layPerc As Decimal
    ''' <summary>
    ''' Set when this runner's id is missing from the feed. OnPaint then draws only the Non Runner
    ''' overlay, and the mouse handlers ignore clicks.
    ''' </summary>
    Public nonRunner As Boolean

    Private marketClosed_ As Boolean
    Private marketSuspended_ As Boolean
    ''' <summary>
    ''' The setter repaints the whole control, but only when the value actually changes, so
    ''' updatePrices can assign it on every pass without extra redraws. marketClosed below works the
    ''' same way.
    ''' </summary>
    Public Property marketSuspended As Boolean
        Get
            Return marketSuspended_
        End Get
        Set(ByVal value As Boolean)
            If value <> marketSuspended_ Then
                marketSuspended_ = value
                Refresh()
            End If
        End Set
    End Property

    Public Property marketClosed As Boolean
        Get
            Return marketClosed_
        End Get
        Set(ByVal value As Boolean)
            If value <> marketClosed_ Then
                marketClosed_ = value
                Refresh()
            End If
        End Set
    End Property

    Private areBackBets_ As Boolean
    Private areLayBets_ As Boolean

    ''' <summary>
    ''' Drives the highlighted header on the backStake column in CellPainting. InvalidateCell with
    ''' row -1 repaints just that header cell when the flag flips; areLayBets does the same for
    ''' layStake.
    ''' </summary>
    Private Property areBackBets As Boolean
        Get
            Return areBackBets_
        End Get
        Set(ByVal value As Boolean)
            If areBackBets_ <> value Then
                areBackBets_ = value
                InvalidateCell(Columns("backStake").Index, -1)
            End If
        End Set
    End Property

    Private Property areLayBets As Boolean
        Get
            Return areLayBets_
        End Get
        Set(ByVal value As Boolean)
            If areLayBets_ <> value Then
                areLayBets_ = value
                InvalidateCell(Columns("layStake").Index, -1)
            End If
        End Set
    End Property

    ' fired by datagridview when cell clicked
    Public Event myMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
    ''' <summary>
    ''' Raised from OnMouseUp instead of the base handling; myOnScroll is likewise raised from
    ''' OnScroll.
    ''' </summary>
    Public Event myMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Event myOnScroll(ByVal sender As Object, ByVal e As ScrollEventArgs)
    ''' <summary>
    ''' Copied from settings in the constructor; the constructor itself reads the setting directly
    ''' when it mirrors the column order.
    ''' </summary>
    Public reverseLadder As Boolean
    Dim backBuffer As Bitmap
    Private backBufferCreated As Boolean
    Dim drawingArea As Graphics

    ''' <summary>
    ''' Names the Windows mouse-wheel message.
    ''' </summary>
    Private Enum WindowsMessages As Integer
        WM_MOUSEWHEEL = &H20A
    End Enum

    ''' <summary>
    ''' Switches money rounding to one decimal place in updateMarketDepth and the profit formulas in
    ''' showFuturePositionLadder to the 100-based price form.
    ''' </summary>
    Public binaryMarket As Boolean
    Public backLowRisk, backMediumRisk, backHighRisk As Decimal
    Public layLowRisk, layMediumRisk, layHighRisk As Decimal
    Public backSafe As Decimal
    Public laySafe As Decimal
    Public backRisky As Decimal
    Public layRisky As Decimal

    ''' <summary>
    ''' Position of this runner among tb.marketDetails.runners; showFuturePositionLadder fills only
    ''' this slot of its arrays.
    ''' </summary>
    Public selectionIndex As Integer
    Public selecId, selecName, handicap As String

    Private averageTradedPrice_ As Decimal
    Private averageTradedPriceColor As Color

    ''' <summary>
    ''' The setter stores the volume-weighted average price and picks the header colour by comparing
    ''' it with lastPriceMatched: blue when zero or equal, green above, red below. For example, with
    ''' last price 3.5 and value 3.6 the colour is green. The header is repainted only when the
    ''' value changes, so a colour change caused solely by a new lastPriceMatched waits for the next
    ''' repaint.
    ''' </summary>
    Public Property averageTradedPrice As Decimal
        Get
            Return averageTradedPrice_
        End Get
        Set(ByVal value As Decimal)

            Dim refreshTotalTraded As Boolean

            If averageTradedPrice_ <> value Then
                refreshTotalTraded = True
            Else
                refreshTotalTraded = False
            End If

            averageTradedPrice_ = value
            If value = 0 Then
                averageTradedPriceColor = Color.Blue
            Else
                If value = lastPriceMatched Then
                    averageTradedPriceColor = Color.Blue
                End If
                If value > lastPriceMatched Then
                    averageTradedPriceColor = Color.Green
                End If
                If value < lastPriceMatched Then
                    averageTradedPriceColor = Color.Red
                End If

            End If

            If refreshTotalTraded Then InvalidateCell(Me.Columns("totalTraded").Index, -1)

        End Set
    End Property

    Public netStakeSelected As Boolean
    Dim priceMoves1 As New Collection
    ''' <summary>
    ''' Shared by every ladder. It caps price history length: updatePriceMoveChart keeps at most
    ''' levelProfitColWidth - 1 moves per selection, and setLastPriceMatched drops movements whose
    ''' offset passes levelProfitColWidth - 1. The constructor sets it to 1000 whenever a chart or
    ''' level-profit column is created.
    ''' </summary>
    Public Shared levelProfitColWidth As Integer
    Dim ladderStopWatch As New Stopwatch
    Public moveStakeLabel As New Label
    Public tb As betfairTabPage
    ''' <summary>
    ''' One row per price tick, with the price as primary key. The "index" column holds the row's
    ''' position, which is also the grid row number because the constructor adds the same number of
    ''' grid rows. Higher index means lower price.
    ''' </summary>
    Public ladderData As New DataTable
    Public totalMatched As Decimal
    ''' <summary>
    ''' Per-runner records from the feed, either the normal or the cross-matched set; each is parsed
    ''' in updatePrices.
    ''' </summary>
    Public runnerInfo() As String
    ''' <summary>
    ''' Row where the left button went down on a non-zero tick-offset or stop-loss cell, or -1.
    ''' ladderGridMouseDown resets all four to -1 before checking the pressed column, and
    ''' ladderGridMouseUp moves the indicator when the release row differs.
    ''' </summary>
    Dim tickOffsetLayMouseDown As Integer
    Dim tickOffsetBackMouseDown As Integer
    Dim stopLossLayMouseDown As Integer
    Dim stopLossBackMouseDown As Integer
    ''' <summary>
    ''' Row where a drag of unmatched stake began, or -1. On release, the same row cancels those
    ''' bets and a different row moves them.
    ''' </summary>
    Dim ladderMouseDownRow As Integer

    Public parentPanel As LadderPanel
    ''' <summary>
    ''' True from construction. pricesUpdated centres the ladder once, on the first update where
    ''' updatePrices succeeds, and then clears it.
    ''' </summary>
    Public centerLadder As Boolean

    Public greenUpStake As Decimal
    Public greenUpBetType As String
    Public greenUpOdds As Decimal
    ''' <summary>
    ''' Price chart history keyed by price formatted "0.00". Each value is an ArrayList of
    ''' PriceMovement whose offset counts how many price changes ago that move happened, 0 being the
    ''' newest.
    ''' </summary>
    Public priceHistory As New Hashtable

    Public ladderAutoCentre As Boolean
    Public fontLeft As Integer
    Public fontRight As Integer
    Public fontCentre As Integer

    ''' <summary>
    ''' Starts the visual part of a stake drag. The floating label shows the stake only when the
    ''' setting asks for it, but the cursor always switches to a crosshair (the app's own if
    ''' loaded).
    ''' </summary>
    Sub setMoveStake(ByVal s As String)
        If My.Settings.ladderDisplayStakesChangingOdds Then
            moveStakeLabel.BackColor = Color.White
            moveStakeLabel.ForeColor = Color.Blue
            moveStakeLabel.Text = s
            moveStakeLabel.Visible = True
            moveStakeLabel.BringToFront()
        End If
        If Not IsNothing(MainForm.crossHairCursor) Then
            Me.Cursor = MainForm.crossHairCursor
        Else
            Me.Cursor = Cursors.Cross
        End If
    End Sub

    ''' <summary>
    ''' Ends a drag. The cursor goes back to the one-click cursor only when single-click mode is on
    ''' and bet verification is off; otherwise it becomes the default arrow.
    ''' </summary>
    Sub clearMoveStake()
        moveStakeLabel.Visible = False
        If My.Settings.singleClickRedCursorLadder And Not tb.verifyBetsCheckBox.Checked Then
            Me.Cursor = oneClickCursor
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Takes screen coordinates (MouseMove passes Cursor.Position) and converts them against
    ''' Parent, placing the label 5 pixels right of and 5 pixels above the pointer.
    ''' </summary>
    Sub setMoveStakePos(ByVal x As Integer, ByVal y As Integer)
        Dim p As Point

        If My.Settings.ladderDisplayStakesChangingOdds Then
            p = Parent.PointToClient(New Point(x, y))
            moveStakeLabel.Left = p.X + 5
            moveStakeLabel.Top = p.Y - 5
        End If
    End Sub

    ''' <summary>
    ''' Appends to the per-selection move list in tb_.priceMoves, creating it on first use. The
    ''' first entry always gets direction 0; later ones are added only when the price differs from
    ''' the last entry, with 0 for up and 1 for down. The oldest entry is dropped once the count
    ''' exceeds levelProfitColWidth - 1: with 1000 the list keeps 999 moves, and with 0 each new
    ''' move pushes out the oldest so one entry remains.
    ''' </summary>
    Public Shared Sub updatePriceMoveChart(ByVal tb_ As betfairTabPage, ByVal price As Decimal, ByVal selecId As String)
        Dim priceMoves As priceMovesArrayList
        Dim numOfItems As Integer
        Dim lastPrice As Decimal
        Dim newPriceDirection As Byte

        If Not tb_.priceMoves.Contains(selecId) Then
            tb_.priceMoves.Add(New priceMovesArrayList, selecId)
        End If

        priceMoves = tb_.priceMoves(selecId)
        numOfItems = priceMoves.Count


        If numOfItems = 0 Then
            priceMoves.Add(New PriceMovement(price, 0, 0))
        Else
            lastPrice = priceMoves(numOfItems - 1).price
            If price <> lastPrice Then
                If price > lastPrice Then
                    newPriceDirection = 0
                Else
                    newPriceDirection = 1
                End If
                priceMoves.Add(New PriceMovement(price, newPriceDirection, 0))
                If priceMoves.Count > levelProfitColWidth - 1 Then
                    priceMoves.RemoveAt(0)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handler for tb.pricesDisplayUpdated. It centres the ladder once, after the first update that
    ''' returns True, either on the market-derived price or on the fixed odds chosen in settings.
    ''' </summary>
    Public Sub pricesUpdated()

        Dim LPriceU As Boolean

        LPriceU = updatePrices(True)

        If centerLadder And LPriceU Then
            centerLadder = False
            If Not My.Settings.centreLadderAtOddsByDefault Then
                centerPricesInLadder()
            Else
                centerPricesInLadder(My.Settings.centreLadderAtOdds)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Per visible row flags set during one updatePrices pass, indexed by row - firstVisibleRow.
    ''' They are redimensioned every pass, and rows still False afterwards have their cells cleared.
    ''' updateMarketDepth and updateTradedVolumes index into them, so they must run inside
    ''' updatePrices after the ReDim.
    ''' </summary>
    Private backMoneyChanged() As Boolean
    Private layMoneyChanged() As Boolean
    Private tradedVolumeChanged() As Boolean

    ''' <summary>
    ''' Refreshes all price-driven cells for the visible rows and returns True when the feed data
    ''' was accepted. It returns False while ladders are being created, when no rows are visible, or
    ''' when the data belongs to another market or the market is changing. It returns True after a
    ''' closed market, missing runner data or an exception, which is logged. The two optional flags
    ''' are passed to updateTradedVolumes to set or clear the traded-volume baseline. refreshLadder
    ''' is not read here.
    ''' </summary>
    Private Function updatePrices(ByVal refreshLadder As Boolean, Optional ByVal zeroiseTradedVolClicked As Boolean = False, Optional ByVal unZeroiseTradedVolClicked As Boolean = False) As Boolean

        Dim c1, c2, price1 As Decimal
        Dim px As Object() = New Object(0) {}
        Dim i2 As Integer
        Dim row1 As DataRow
        Dim newValue As Decimal
        Dim i As Integer
        Dim backStr, layStr As String
        Dim runnerData() As String
        Dim backData() As String
        Dim layData() As String
        Dim backAmount As Decimal
        Dim layAmount As Decimal
        Dim tempAmount As Decimal
        Dim c4 As Decimal
        Dim c5 As Decimal
        Dim pos As Integer
        Dim runnerIndex As Integer
        Dim tradedVolume() As VolumeInfo = Nothing
        Dim recentTradedVolume As Hashtable = Nothing
        Dim totalMatchedChanged As Boolean
        Dim tStr2 As String
        Dim firstVisibleRow, lastVisibleRow As Integer
        Dim averageTradedPriceChanged As Boolean
        Dim useVirtualRunnerInfo As Boolean

        Try

            ' If the ladders are being created then just get out
            If tb.laddersBeingCreated Then
                Return False
            End If

            Dim backMoney, backMoneyAll As Decimal
            Dim layMoney, layMoneyAll As Decimal

            ' Cross-matched (virtual) prices are used only when both the global setting and the
            ' tab ask for them.
            useVirtualRunnerInfo = My.Settings.crossMatching And tb.isCrossMatched

            Dim strFormat As New StringFormat
            strFormat.Alignment = StringAlignment.Center
            strFormat.LineAlignment = StringAlignment.Center

            ' Traded volume comes from exchAPI keyed by selection id; any missing level leaves
            ' both volume sources Nothing, and updateTradedVolumes then does nothing.
            If Not IsNothing(tb.refreshPricesObj) Then
                If Not IsNothing(tb.refreshPricesObj.exchAPI.tradedVolumes) Then
                    If tb.refreshPricesObj.exchAPI.tradedVolumes.Contains(selecId) Then
                        tradedVolume = tb.refreshPricesObj.exchAPI.tradedVolumes(selecId)
                        recentTradedVolume = tb.refreshPricesObj.exchAPI.getRecentTradedVolumes(selecId)
                    Else
                        tradedVolume = Nothing
                        recentTradedVolume = Nothing
                    End If
                Else
                    tradedVolume = Nothing
                    recentTradedVolume = Nothing
                End If
            Else
                tradedVolume = Nothing
                recentTradedVolume = Nothing
            End If

            ' Rebuilt below from this runner's own data only.
            totalMatched = 0

            firstVisibleRow = getFirstVisibleRow()
            lastVisibleRow = getLastVisibleRow()

            ' FirstDisplayedScrollingRowIndex is clamped to 0, so this catches an empty display;
            ' Exit Function returns the default False.
            If firstVisibleRow < 0 Or lastVisibleRow < 0 Then Exit Function

            Dim displayedRows As Integer = lastVisibleRow - firstVisibleRow + 1
            ' Sized to the visible window: ten rows shown from row 200 give indexes 0..9 covering
            ' rows 200..209.
            ReDim backMoneyChanged(displayedRows - 1)
            ReDim layMoneyChanged(displayedRows - 1)
            ReDim tradedVolumeChanged(displayedRows - 1)

            tb.nonRunners = tb.refreshPricesObj.marketPricesDecomp.nonRunners

            ' A closed flag counts only if the decoded data is for the market currently shown;
            ' otherwise it belongs to a market the tab has left.
            If tb.refreshPricesObj.marketPricesDecomp.marketClosed And tb.refreshPricesObj.marketPricesDecomp.marketId = tb.currentMarketId Then
                marketClosed = True
                Refresh()
                Return True
            End If

            ' No runner data decoded yet: repaint the current overlay state and report success so
            ' nothing else runs.
            If IsNothing(tb.refreshPricesObj.marketPricesDecomp.runnerInfo) Then
                Refresh()
                Return True
            End If
            marketClosed = False

            If useVirtualRunnerInfo Then
                runnerInfo = tb.refreshPricesObj.marketPricesDecomp.runnerInfoV
            Else
                runnerInfo = tb.refreshPricesObj.marketPricesDecomp.runnerInfo
            End If

            ' Stop before any state is touched when the data is for a different market or a switch
            ' is under way, so old prices never land on the new ladder.
            If tb.refreshPricesObj.marketPricesDecomp.marketId <> tb.currentMarketId Or tb.marketChanging Then
                updatePrices = False
                Exit Function
            End If
            marketSuspended = tb.refreshPricesObj.marketPricesDecomp.marketSuspended
            marketClosed = tb.refreshPricesObj.marketPricesDecomp.marketClosed

            ' tb.suspendPlayed latches so the sound plays once per suspension and is re-armed when
            ' the market resumes.
            If marketSuspended Then
                If Not tb.suspendPlayed Then
                    tb.suspendPlayed = True
                    If My.Settings.playSuspendedSound Then
                        tb.PlayWav(suspendWAVFileName)
                    End If
                End If
            Else
                If tb.suspendPlayed Then
                    tb.suspendPlayed = False
                End If
                marketSuspended = False
            End If
            ' Despite its name, this holds the previous in-play flag; the tab strip is repainted
            ' only when the new value differs.
            Dim inPlayChanged As Boolean = tb.marketInPlay

            tb.inPlayDelay = tb.refreshPricesObj.marketPricesDecomp.inPlayDelay
            tb.marketInPlay = tb.refreshPricesObj.marketPricesDecomp.marketInPlay
            If inPlayChanged <> tb.marketInPlay Then MainForm.TabControl1.Refresh()

            tb.marketSuspended = marketSuspended
            tb.marketClosed = marketClosed

            Dim tempRunnerInfo() As String
            runnerIndex = -1

            ' search thru the runners array to find the corresponding pricearray.  
            For i = 0 To runnerInfo.Length - 1
                pos = InStr(runnerInfo(i), "~")
                If Val(Mid(runnerInfo(i), 1, pos - 1)) = selecId Then
                    runnerIndex = i
                    Exit For
                End If
            Next
            If runnerIndex <> -1 Then
                nonRunner = False
                ' The record has three "|" parts: runner fields, back levels and lay levels.
                ' Runner field 2 is total matched and field 3 is the last traded price. Back and
                ' lay levels come in groups of four "~" fields, with the price first and the
                ' amount second.
                tempRunnerInfo = Split(runnerInfo(runnerIndex), "|")
                backData = Split(tempRunnerInfo(1), "~")
                layData = Split(tempRunnerInfo(2), "~")

                layAmount = 0
                backAmount = 0
                tempAmount = 0
                runnerData = Split(tempRunnerInfo(0), "~")

                totalMatched += getVal(runnerData(2))

                setLastPriceMatched(getVal(runnerData(3)))


                firstBestBackPrice = 0
                firstBestLayPrice = 0

                ' Level k starts at field k*4, so the three best prices sit at 0, 4 and 8.
                For i = 0 To 2
                    If i * 4 <= backData.Length - 1 Then
                        best3BackPrices(i) = getVal(backData(i * 4))
                    Else
                        best3BackPrices(i) = 0
                    End If
                    If i * 4 <= layData.Length - 1 Then
                        best3LayPrices(i) = getVal(layData(i * 4))
                    Else
                        best3LayPrices(i) = 0
                    End If
                Next


                '**************************************************************************************
                ' Build back money
                '**************************************************************************************
                i2 = 0

                Dim backCount As Byte = 0

                ' Walks the back levels four fields at a time. A trailing price without an amount
                ' field only sets firstBestBackPrice and is otherwise skipped.
                Do While i2 <= backData.Length - 1
                    newValue = getVal(backData(i2))
                    If firstBestBackPrice = 0 Then firstBestBackPrice = newValue

                    If i2 + 1 <= backData.Length - 1 Then
                        backMoney = getVal(backData(i2 + 1))
                        px(0) = newValue
                        ' The price must be a tick on this ladder. If it is not, Find returns
                        ' Nothing and the indexer below throws into the outer Catch, abandoning
                        ' the rest of this pass.
                        row1 = ladderData.Rows.Find(px)

                        ' Amounts are shown in whole units, except when roll-up is disabled and
                        ' the amount is below sessMinStake, where two decimals stay visible. With
                        ' sessMinStake 2, 1.456 becomes "1.46" and 150.4 becomes "150".
                        If (My.Settings.disableRollUpStakes) Then
                            If backMoney >= sessMinStake Then
                                backStr = CStr(Math.Round(backMoney, 0))
                            Else
                                backStr = CStr(Math.Round(backMoney, 2))
                            End If
                        Else
                            backStr = CStr(Math.Round(backMoney, 0))
                        End If


                        ' Money offered on the back side is written to the layMoneyAvail column
                        ' and flagged in layMoneyChanged; the lay loop does the mirror image into
                        ' backMoneyAvail. Only the first level gets firstBestOdds, and rows
                        ' outside the visible window are skipped.
                        If row1("index") >= firstVisibleRow And row1("index") <= lastVisibleRow Then
                            layMoneyChanged(CType(row1("index") - firstVisibleRow, Integer)) = True
                            CType(Rows(CType(row1("index"), Integer)).Cells("layMoneyAvail"), ladderMoneyColumn).bestOdds = True
                            If backCount = 0 Then
                                CType(Rows(CType(row1("index"), Integer)).Cells("layMoneyAvail"), ladderMoneyColumn).firstBestOdds = True
                            Else
                                CType(Rows(CType(row1("index"), Integer)).Cells("layMoneyAvail"), ladderMoneyColumn).firstBestOdds = False
                            End If
                            ' Compare first so a cell is invalidated only when its value changed,
                            ' keeping repaint cost to the cells that moved.
                            If ladderData.Rows(CType(row1("index"), Integer)).Item("layMoneyAvail") <> getVal(backStr) Then
                                ladderData.Rows(CType(row1("index"), Integer)).Item("layMoneyAvail") = getVal(backStr)
                                InvalidateCell(Me.Columns("layMoneyAvail").Index, row1("index"))
                            End If
                        End If

                        ' Weight of money uses only the first three levels, each scaled by its own
                        ' percentage setting; deeper levels add nothing. tempAmount collects both
                        ' sides for the share below.
                        Select Case backCount
                            Case 0
                                backMoneyAll += backMoney * (My.Settings.backWomPerc1 / 100)
                                tempAmount += backMoney * (My.Settings.backWomPerc1 / 100)
                            Case 1
                                backMoneyAll += backMoney * (My.Settings.backWomPerc2 / 100)
                                tempAmount += backMoney * (My.Settings.backWomPerc2 / 100)
                            Case 2
                                backMoneyAll += backMoney * (My.Settings.backWomPerc3 / 100)
                                tempAmount += backMoney * (My.Settings.backWomPerc3 / 100)
                        End Select


                        bestBackPrice = newValue
                        backCount += 1
                    End If
                    i2 += 4
                Loop

                '**************************************************************************************
                ' Build lay money
                '**************************************************************************************
                i2 = 0

                Dim layCount As Byte = 0

                ' Lay levels, handled like the back loop but written to backMoneyAvail.
                Do While i2 <= layData.Length - 1
                    newValue = getVal(layData(i2))
                    If firstBestLayPrice = 0 Then firstBestLayPrice = newValue
                    If i2 + 1 <= layData.Length - 1 Then
                        layMoney = getVal(layData(i2 + 1))
                        px(0) = newValue
                        row1 = ladderData.Rows.Find(px)


                        If (My.Settings.disableRollUpStakes) Then
                            If layMoney >= sessMinStake Then
                                layStr = CStr(Math.Round(layMoney, 0))
                            Else
                                layStr = CStr(Math.Round(layMoney, 2))
                            End If
                        Else
                            layStr = CStr(Math.Round(layMoney, 0))
                        End If

                        If row1("index") >= firstVisibleRow And row1("index") <= lastVisibleRow Then
                            backMoneyChanged(CType(row1("index") - firstVisibleRow, Integer)) = True
                            CType(Rows(CType(row1("index"), Integer)).Cells("backMoneyAvail"), ladderMoneyColumn).bestOdds = True
                            If layCount = 0 Then
                                CType(Rows(CType(row1("index"), Integer)).Cells("backMoneyAvail"), ladderMoneyColumn).firstBestOdds = True
                            Else
                                CType(Rows(CType(row1("index"), Integer)).Cells("backMoneyAvail"), ladderMoneyColumn).firstBestOdds = False
                            End If
                            If ladderData.Rows(CType(row1("index"), Integer)).Item("backMoneyAvail") <> getVal(layStr) Then
                                ladderData.Rows(CType(row1("index"), Integer)).Item("backMoneyAvail") = getVal(layStr)
                                InvalidateCell(Me.Columns("backMoneyAvail").Index, row1("index"))
                            End If
                        End If
                        Select Case layCount
                            Case 0
                                layMoneyAll += layMoney * (My.Settings.layWomPerc1 / 100)
                                tempAmount += layMoney * (My.Settings.layWomPerc1 / 100)
                            Case 1
                                layMoneyAll += layMoney * (My.Settings.layWomPerc2 / 100)
                                tempAmount += layMoney * (My.Settings.layWomPerc2 / 100)
                            Case 2
                                layMoneyAll += layMoney * (My.Settings.layWomPerc3 / 100)
                                tempAmount += layMoney * (My.Settings.layWomPerc3 / 100)
                        End Select
                        bestLayPrice = newValue
                        layCount += 1

                    End If
                    i2 += 4
                Loop

                ' Shares are computed only when something was weighted, which avoids dividing by
                ' zero and leaves the previous headers in place. For example, weighted back 150
                ' and lay 50 give tempAmount 200, layPerc 0.75 shown as "75.0%" on layMoneyAvail,
                ' and backPerc 0.25 on backMoneyAvail.
                If tempAmount <> 0 Then
                    c4 = layMoneyAll / tempAmount
                    c5 = backMoneyAll / tempAmount
                    If c5 <> Me.layPerc Then
                        Me.layPerc = c5
                        Me.Columns("layMoneyAvail").HeaderText = Format(layPerc, "0.0%")
                    End If
                    If c4 <> Me.backPerc Then
                        Me.backPerc = c4
                        Me.Columns("backMoneyAvail").HeaderText = Format(backPerc, "0.0%")
                    End If
                End If

                ' Runs after both loops because it compares against the bestBackPrice,
                ' bestLayPrice and best3 values just set, and it marks further rows in the changed
                ' arrays before the clearing loop.
                Call updateMarketDepth(firstVisibleRow, lastVisibleRow)

                ' for each change backmoney[]/laymoney[] (m/bto false.  Do thise regardless of refresh method i.e. marketdepth or womupdate
                ' very important as price arrays only update very 15-30 secs, so it is in between the marketdepth updates that traded volume needs to flash
                For i = firstVisibleRow To lastVisibleRow
                    ' Cells not written by the feed or by depth this pass are reset to 0 and lose
                    ' their best-odds marking, which removes money from prices that are no longer
                    ' offered.
                    If Not layMoneyChanged(i - firstVisibleRow) Then
                        CType(Rows(i).Cells("layMoneyAvail"), ladderMoneyColumn).bestOdds = False

                        If ladderData.Rows(i).Item("layMoneyAvail") <> 0 Then
                            ladderData.Rows(i).Item("layMoneyAvail") = 0D
                            InvalidateCell(Me.Columns("layMoneyAvail").Index, i)
                        End If
                    End If
                    If Not backMoneyChanged(i - firstVisibleRow) Then
                        CType(Rows(i).Cells("backMoneyAvail"), ladderMoneyColumn).bestOdds = False

                        If ladderData.Rows(i).Item("backMoneyAvail") <> 0 Then
                            ladderData.Rows(i).Item("backMoneyAvail") = 0D
                            InvalidateCell(Me.Columns("backMoneyAvail").Index, i)
                        End If
                    End If
                Next

                ' Also fills tradedVolumeChanged and blanks visible rows that no longer have
                ' volume.
                Call updateTradedVolumes(tradedVolume, recentTradedVolume, firstVisibleRow, lastVisibleRow, zeroiseTradedVolClicked, unZeroiseTradedVolClicked)

                ' A digit count of -1 in FormatNumber uses the locale's default number of
                ' decimals.
                tStr2 = currencySymbol & FormatNumber(totalMatched, -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                If parentPanel.matchedLabel.Text <> tStr2 Then
                    parentPanel.matchedLabel.Text = tStr2
                End If

                ' 01/12/06 moved here as used to rely on prices in back/laymoney array whh only updated every 15 secs rather than 5 secs like mins/lis.
                Call calcGreenUp()

                ' should start after bestBack/Lay price
                Call blankCellsInPricesGap(firstVisibleRow, lastVisibleRow)

                ' Must stay after blankCellsInPricesGap, which needs the previous pass's values.
                prevBestBackPrice = best3BackPrices(0)
                prevBestLayPrice = best3LayPrices(0)

            Else
                ' The runner is absent from the feed; a full repaint shows the Non Runner overlay.
                nonRunner = True
                Refresh()
            End If

        Catch ex As Exception
            logDiagnostic(tb, "Error updating ladder prices:" & ex.ToString, Nothing)
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Repaints the money cells the best price has moved across, so their background can change
    ''' when the spread widens or shrinks. Rows are ordered from high price at index 0 to low price,
    ''' so moving to a lower price means increasing the index. Each of the four blocks starts at the
    ''' previous best row and walks toward the new best, invalidating visible cells until it reaches
    ''' the new price or the ladder edge. Any exception, such as a previous price not on the ladder,
    ''' is swallowed.
    ''' </summary>
    Private Sub blankCellsInPricesGap(ByVal firstVisibleRow As Integer, ByVal lastVisibleRow As Integer)
        If My.Settings.ladderNoOffersWhiteBackground Then
            Try

                Dim changed As Boolean
                Dim px(0) As Object
                Dim ladderIndex As Integer
                Dim NoOfRows As Integer = ladderData.Rows.Count - 1

                ' Best back fell. Example: previous 3.50, new 3.40, with 3.45 between them; the
                ' cells for 3.50 and 3.45 are repainted and the walk stops on 3.40.
                If prevBestBackPrice > best3BackPrices(0) And prevBestBackPrice <> 0 Then
                    ' the spread has shrunk, so work from firstbestoddsdisplayed down to bestoddsdisplayed +1 & reset lay qty background cells
                    px(0) = prevBestBackPrice
                    ladderIndex = ladderData.Rows.Find(px).Item("index")
                    If ladderIndex >= firstVisibleRow And ladderIndex <= lastVisibleRow Then
                        InvalidateCell(Me.Columns("layMoneyAvail").Index, ladderIndex)
                    End If
                    changed = False
                    Do While Not changed
                        ladderIndex += 1
                        If ladderIndex >= 0 And ladderIndex <= NoOfRows Then
                            If ladderData.Rows(ladderIndex).Item("price") > best3BackPrices(0) Then
                                If ladderIndex >= firstVisibleRow And ladderIndex <= lastVisibleRow Then
                                    InvalidateCell(Me.Columns("layMoneyAvail").Index, ladderIndex)
                                End If
                            Else
                                changed = True
                            End If
                        Else
                            changed = True
                        End If
                    Loop
                End If

                ' Best back rose: walk toward higher prices (decreasing index) while the row's
                ' price is still below the new best.
                If prevBestBackPrice < best3BackPrices(0) And prevBestBackPrice <> 0 Then
                    ' the spread has shrunk, so work from firstbestoddsdisplayed down to bestoddsdisplayed +1 & reset lay qty background cells
                    px(0) = prevBestBackPrice
                    ladderIndex = ladderData.Rows.Find(px).Item("index")
                    If ladderIndex >= firstVisibleRow And ladderIndex <= lastVisibleRow Then
                        InvalidateCell(Me.Columns("layMoneyAvail").Index, ladderIndex)
                    End If
                    changed = False
                    Do While Not changed
                        ladderIndex -= 1
                        If ladderIndex >= 0 And ladderIndex <= NoOfRows Then
                            If ladderData.Rows(ladderIndex).Item("price") < best3BackPrices(0) Then
                                If ladderIndex >= firstVisibleRow And ladderIndex <= lastVisibleRow Then
                                    InvalidateCell(Me.Columns("layMoneyAvail").Index, ladderIndex)
                                End If
                            Else
                                changed = True
                            End If
                        Else
                            changed = True
                        End If
                    Loop
                End If

                ' Same two cases for the best lay price, on the backMoneyAvail column; this block
                ' handles a rise.
                If prevBestLayPrice < best3LayPrices(0) And prevBestLayPrice <> 0 Then
                    ' the spread has shrunk, so work from firstbestoddsdisplayed down to bestoddsdisplayed +1 & reset lay qty background cells
                    px(0) = prevBestLayPrice
                    ladderIndex = ladderData.Rows.Find(px).Item("index")
                    If ladderIndex >= firstVisibleRow And ladderIndex <= lastVisibleRow Then
                        InvalidateCell(Me.Columns("backMoneyAvail").Index, ladderIndex)
                    End If
                    changed = False

                    Do While Not changed
                        ladderIndex -= 1
                        If ladderIndex >= 0 And ladderIndex <= NoOfRows Then
                            If ladderData.Rows(ladderIndex).Item("price") < best3LayPrices(0) Then
                                If ladderIndex >= firstVisibleRow And ladderIndex <= lastVisibleRow Then
                                    InvalidateCell(Me.Columns("backMoneyAvail").Index, ladderIndex)
                                End If
                            Else
                                changed = True
                            End If
                        Else
                            changed = True
                        End If
                    Loop

                End If

                ' Best lay fell: walk toward lower prices (increasing index).
                If prevBestLayPrice > best3LayPrices(0) And prevBestLayPrice <> 0 Then
                    ' the spread has shrunk, so work from firstbestoddsdisplayed down to bestoddsdisplayed +1 & reset lay qty background cells
                    px(0) = prevBestLayPrice
                    ladderIndex = ladderData.Rows.Find(px).Item("index")
                    If ladderIndex >= firstVisibleRow And ladderIndex <= lastVisibleRow Then
                        InvalidateCell(Me.Columns("backMoneyAvail").Index, ladderIndex)
                    End If
                    changed = False
                    Do While Not changed
                        ladderIndex += 1
                        If ladderIndex >= 0 And ladderIndex <= NoOfRows Then
                            If ladderData.Rows(ladderIndex).Item("price") > best3LayPrices(0) Then
                                If ladderIndex >= firstVisibleRow And ladderIndex <= lastVisibleRow Then
                                    InvalidateCell(Me.Columns("backMoneyAvail").Index, ladderIndex)
                                End If
                            Else
                                changed = True
                            End If
                        Else
                            changed = True
                        End If
                    Loop
                End If

            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Adds depth beyond the levels in the price record. It runs only when full-depth refresh is on
    ''' or the depth setting is above 3. For each depth price that exists on the ladder and is
    ''' visible, lay amounts go to backMoneyAvail and back amounts to layMoneyAvail, and the
    ''' matching changed flag is set so the later clearing loop keeps the cell.
    ''' </summary>
    Private Sub updateMarketDepth(ByVal firstVisibleRow As Integer, ByVal lastVisibleRow As Integer)
        Dim availabilityList() As AvailabilityInfo = Nothing
        Dim px(0) As Object
        Dim i As Integer
        Dim row1 As DataRow
        Dim sortOrder As Boolean
        Dim removeAll As Boolean = True

        If Not IsNothing(tb.refreshPricesObj) And (My.Settings.refreshLadderFullDepth Or My.Settings.ladderDepth > 3) Then
            If Not IsNothing(tb.refreshPricesObj.exchAPI.marketDepths) Then
                If tb.refreshPricesObj.exchAPI.marketDepths.Contains(selecId) Then
                    availabilityList = tb.refreshPricesObj.exchAPI.marketDepths.Item(selecId).marketDepth
                End If
                Try

                    If Not IsNothing(availabilityList) Then
                        If availabilityList.Length > 0 Then
                            For i = 0 To availabilityList.Length - 1
                                px(0) = availabilityList(i).odds
                                row1 = ladderData.Rows.Find(px)
                                If Not IsNothing(row1) Then
                                    ' True when this price is one of the three best lay prices,
                                    ' which the record already filled. The below-minimum rule in
                                    ' the next condition skips those rows so it does not overwrite
                                    ' them.
                                    If availabilityList(i).odds = best3LayPrices(0) Or availabilityList(i).odds = best3LayPrices(1) Or availabilityList(i).odds = best3LayPrices(2) Then
                                        sortOrder = True
                                    Else
                                        sortOrder = False
                                    End If
                                    ' as the ladder may already display the data above (it done on slightly different timings)
                                    ' only set if the layMoneyavail not already = to the best lay price and hte odds have changed

                                    If ((availabilityList(i).odds > bestLayPrice) Or (My.Settings.showBelowMinOnLadder And availabilityList(i).totalAvailableLayAmount < sessMinStake And Not sortOrder)) AndAlso (row1.Item("index") >= firstVisibleRow And row1.Item("index") <= lastVisibleRow) Then
                                        ' A row is written when its price lies beyond the best lay
                                        ' level, or when below-minimum display is on and the
                                        ' amount is under sessMinStake.
                                        CType(Rows(CType(row1.Item("index"), Integer)).Cells("backMoneyAvail"), ladderMoneyColumn).bestOdds = False
                                        backMoneyChanged(CType(row1.Item("index") - firstVisibleRow, Integer)) = True
                                        ' Rounding follows the feed loops: whole units at or above
                                        ' sessMinStake, two decimals below it (removeAll is True,
                                        ' so below-minimum amounts are shown), and one decimal on
                                        ' binary markets. A zero amount clears the cell.
                                        If availabilityList(i).totalAvailableLayAmount > 0 Then
                                            If Not binaryMarket Then
                                                If availabilityList(i).totalAvailableLayAmount >= sessMinStake Then
                                                    If ladderData.Rows(CType(row1.Item("index"), Integer)).Item("backMoneyAvail") <> Math.Round(availabilityList(i).totalAvailableLayAmount, 0) Then
                                                        ladderData.Rows(CType(row1.Item("index"), Integer)).Item("backMoneyAvail") = Math.Round(availabilityList(i).totalAvailableLayAmount, 0)
                                                        InvalidateCell(Me.Columns("backMoneyAvail").Index, row1.Item("index"))
                                                    End If
                                                Else
                                                    If My.Settings.showBelowMinOnLadder Or My.Settings.includeBelowMinInMarketDepth Or removeAll Then
                                                        If ladderData.Rows(CType(row1.Item("index"), Integer)).Item("backMoneyAvail") <> Math.Round(availabilityList(i).totalAvailableLayAmount, 2) Then
                                                            ladderData.Rows(CType(row1.Item("index"), Integer)).Item("backMoneyAvail") = Math.Round(availabilityList(i).totalAvailableLayAmount, 2)
                                                            InvalidateCell(Me.Columns("backMoneyAvail").Index, row1.Item("index"))
                                                        End If
                                                    Else
                                                        If ladderData.Rows(CType(row1.Item("index"), Integer)).Item("backMoneyAvail") <> 0 Then
                                                            ladderData.Rows(CType(row1.Item("index"), Integer)).Item("backMoneyAvail") = 0D
                                                            InvalidateCell(Me.Columns("backMoneyAvail").Index, row1.Item("index"))
                                                        End If
                                                    End If

                                                End If
                                            Else
                                                If ladderData.Rows(CType(row1.Item("index"), Integer)).Item("backMoneyAvail") <> Math.Round(availabilityList(i).totalAvailableLayAmount, 1) Then
                                                    ladderData.Rows(CType(row1.Item("index"), Integer)).Item("backMoneyAvail") = Math.Round(availabilityList(i).totalAvailableLayAmount, 1)
                                                    InvalidateCell(Me.Columns("backMoneyAvail").Index, row1.Item("index"))
                                                End If
                                            End If
                                        Else
                                            If ladderData.Rows(CType(row1.Item("index"), Integer)).Item("backMoneyAvail") <> 0 Then
                                                ladderData.Rows(CType(row1.Item("index"), Integer)).Item("backMoneyAvail") = 0D
                                                InvalidateCell(Me.Columns("backMoneyAvail").Index, row1.Item("index"))
                                            End If
                                        End If
                                    End If

                                    ' Back-side mirror: rows priced below bestBackPrice, or
                                    ' below-minimum amounts, go into layMoneyAvail.
                                    If availabilityList(i).odds = best3BackPrices(0) Or availabilityList(i).odds = best3BackPrices(1) Or availabilityList(i).odds = best3BackPrices(2) Then
                                        sortOrder = True
                                    Else
                                        sortOrder = False
                                    End If
                                    If ((availabilityList(i).odds < bestBackPrice) Or (My.Settings.showBelowMinOnLadder And availabilityList(i).totalAvailableBackAmount < sessMinStake And Not sortOrder)) AndAlso (row1.Item("index") >= firstVisibleRow And row1.Item("index") <= lastVisibleRow) Then
                                        CType(Rows(CType(row1.Item("index"), Integer)).Cells("layMoneyAvail"), ladderMoneyColumn).bestOdds = False
                                        layMoneyChanged(CType(row1.Item("index") - firstVisibleRow, Integer)) = True
                                        If availabilityList(i).totalAvailableBackAmount > 0 Then
                                            If Not binaryMarket Then
                                                If availabilityList(i).totalAvailableBackAmount >= sessMinStake Then
                                                    If ladderData.Rows(CType(row1.Item("index"), Integer)).Item("layMoneyAvail") <> Math.Round(availabilityList(i).totalAvailableBackAmount, 0) Then
                                                        ladderData.Rows(CType(row1.Item("index"), Integer)).Item("layMoneyAvail") = Math.Round(availabilityList(i).totalAvailableBackAmount, 0)
                                                        InvalidateCell(Me.Columns("layMoneyAvail").Index, row1.Item("index"))
                                                    End If
                                                Else
                                                    If My.Settings.showBelowMinOnLadder Or My.Settings.includeBelowMinInMarketDepth Or removeAll Then
                                                        If ladderData.Rows(CType(row1.Item("index"), Integer)).Item("layMoneyAvail") <> Math.Round(availabilityList(i).totalAvailableBackAmount, 2) Then
                                                            ladderData.Rows(CType(row1.Item("index"), Integer)).Item("layMoneyAvail") = Math.Round(availabilityList(i).totalAvailableBackAmount, 2)
                                                            InvalidateCell(Me.Columns("layMoneyAvail").Index, row1.Item("index"))
                                                        End If
                                                    Else
                                                        If ladderData.Rows(CType(row1.Item("index"), Integer)).Item("layMoneyAvail") <> 0 Then
                                                            ladderData.Rows(CType(row1.Item("index"), Integer)).Item("layMoneyAvail") = 0D
                                                            InvalidateCell(Me.Columns("layMoneyAvail").Index, row1.Item("index"))
                                                        End If
                                                    End If
                                                End If
                                            Else
                                                If ladderData.Rows(CType(row1.Item("index"), Integer)).Item("layMoneyAvail") <> Math.Round(availabilityList(i).totalAvailableBackAmount, 1) Then
                                                    ladderData.Rows(CType(row1.Item("index"), Integer)).Item("layMoneyAvail") = Math.Round(availabilityList(i).totalAvailableBackAmount, 1)
                                                    InvalidateCell(Me.Columns("layMoneyAvail").Index, row1.Item("index"))
                                                End If
                                            End If
                                        Else
                                            If ladderData.Rows(CType(row1.Item("index"), Integer)).Item("layMoneyAvail") <> 0 Then
                                                ladderData.Rows(CType(row1.Item("index"), Integer)).Item("layMoneyAvail") = 0D
                                                InvalidateCell(Me.Columns("layMoneyAvail").Index, row1.Item("index"))
                                            End If
                                        End If

                                    End If

                                End If
                            Next
                        End If
                    End If


                Catch ex As Exception
                    ' Logged and abandoned for this pass; cells already written keep their new
                    ' values.
                    logDiagnostic(tb, "Market depth update error:" & ex.ToString, Nothing)
                End Try

            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes traded volume per price as "share;amount;recentShare" strings and sets
    ''' averageTradedPrice. A baseline Collection in tb.zTradedVols, keyed by odds text, is
    ''' subtracted from each amount. zeroise stores the current amounts as a new baseline so the
    ''' display restarts from zero, and unZeroise removes the baseline. The first loop totals the
    ''' net amounts, finds the largest and builds the price product; the second writes the visible
    ''' cells.
    ''' </summary>
    Private Sub updateTradedVolumes(ByVal tradedVolume() As VolumeInfo, ByVal recentTradedVolume As Hashtable, ByVal firstVisibleRow As Integer, ByVal lastVisibleRow As Integer, ByVal zeroise As Boolean, ByVal unZeroise As Boolean)
        Dim px(0) As Object
        Dim i As Integer
        Dim row1 As DataRow
        Dim recentVol As Double
        Dim recentVol2 As Double
        Dim niceNameStr As String
        Dim volZeroised As Collection = Nothing
        Dim totalTradedVolPerc As Decimal
        Dim greatestRowPerc As Decimal
        Dim volPriceProduct As Decimal

        totalTradedVolPerc = 0
        greatestRowPerc = 0
        volPriceProduct = 0
        ' Right-click on the header: forget the baseline so full volumes show again.
        If unZeroise Then
            If tb.zTradedVols.Contains(selecId) Then
                tb.zTradedVols.Remove(selecId)
            End If
        End If

        ' Left-click on the header: replace any old baseline with a fresh one, filled with this
        ' pass's amounts in the loop below, so every net amount starts at 0.
        If zeroise Then
            If tb.zTradedVols.Contains(selecId) Then
                tb.zTradedVols.Remove(selecId)
            End If
            volZeroised = New Collection
            tb.zTradedVols.Add(volZeroised, selecId)
        Else
            If tb.zTradedVols.Contains(selecId) Then
                volZeroised = tb.zTradedVols(selecId)
            End If
        End If

        Try
            If Not IsNothing(tradedVolume) And My.Settings.refreshLadderMarketVolume Then
                If tradedVolume.Length > 0 Then
                    For i = 0 To tradedVolume.Length - 1
                        If tradedVolume(i).totalMatchedAmount <> 0 Then
                            If zeroise Then
                                volZeroised.Add(tradedVolume(i).totalMatchedAmount, tradedVolume(i).odds.ToString)
                            End If

                            recentVol = 0

                            If Not IsNothing(volZeroised) Then
                                If volZeroised.Contains(tradedVolume(i).odds.ToString) Then
                                    recentVol = volZeroised(tradedVolume(i).odds.ToString)
                                End If
                            End If

                            ' Only positive net amounts count toward the total and the largest
                            ' row, which are the two divisors used for the shares.
                            If tradedVolume(i).totalMatchedAmount - recentVol > 0 Then
                                totalTradedVolPerc += tradedVolume(i).totalMatchedAmount - recentVol
                                If tradedVolume(i).totalMatchedAmount - recentVol > greatestRowPerc Then
                                    greatestRowPerc = tradedVolume(i).totalMatchedAmount - recentVol
                                End If
                            End If
                            ' Volume-weighted average of (odds - 1). Example: 100 traded at 2.0
                            ' and 300 at 3.0 give 1*100 + 2*300 = 700; 700 / 400 + 1 = 2.75.
                            volPriceProduct += (tradedVolume(i).odds - 1) * (tradedVolume(i).totalMatchedAmount - recentVol)
                        End If
                    Next
                    If totalTradedVolPerc <> 0 Then
                        ' add 1 as price is always above 1, but calls div by zero error on odds of 1.00, but this cannot happen
                        averageTradedPrice = Math.Round((volPriceProduct / totalTradedVolPerc) + 1, 2)
                    Else
                        averageTradedPrice = 0
                    End If

                    For i = 0 To tradedVolume.Length - 1
                        px(0) = tradedVolume(i).odds
                        ' A failure on one price is swallowed so the remaining prices are still
                        ' written.
                        Try
                            row1 = ladderData.Rows.Find(px)
                            If Not IsNothing(row1) Then
                                If row1.Item("index") >= firstVisibleRow And row1.Item("index") <= lastVisibleRow Then
                                    tradedVolumeChanged(CType(row1.Item("index") - firstVisibleRow, Integer)) = True

                                    recentVol = 0
                                    If Not IsNothing(volZeroised) Then
                                        If volZeroised.Contains(tradedVolume(i).odds.ToString) Then
                                            recentVol = volZeroised(tradedVolume(i).odds.ToString)
                                        End If
                                    End If


                                    ' recentVol2 is the recent traded amount at this price,
                                    ' subtracted for the third field.
                                    If tradedVolume(i).totalMatchedAmount - recentVol > 0 Then
                                        If Not IsNothing(recentTradedVolume) Then
                                            If recentTradedVolume.ContainsKey(tradedVolume(i).odds.ToString) Then
                                                recentVol2 = recentTradedVolume(tradedVolume(i).odds.ToString).totalMatchedAmount
                                            Else
                                                recentVol2 = 0
                                            End If
                                        Else
                                            recentVol2 = 0
                                        End If
                                        ' Shares are taken of the total volume, or of the largest
                                        ' row when the ratio-of-largest setting is on. Example:
                                        ' total 400, largest 300, this row 100 with 20 recent
                                        ' gives "0.25;100;0.2", or "0.333…;100;0.266…" against the
                                        ' largest.
                                        If (Not My.Settings.ladderTradedVolRatioOfLargestAmount) Then
                                            niceNameStr = CStr((tradedVolume(i).totalMatchedAmount - recentVol) / totalTradedVolPerc)
                                            niceNameStr &= ";" & CStr(Math.Round(tradedVolume(i).totalMatchedAmount - recentVol, 0))
                                            niceNameStr &= ";" & CStr((tradedVolume(i).totalMatchedAmount - recentVol2 - recentVol) / totalTradedVolPerc)
                                        Else
                                            niceNameStr = CStr((tradedVolume(i).totalMatchedAmount - recentVol) / greatestRowPerc)
                                            niceNameStr &= ";" & CStr(Math.Round(tradedVolume(i).totalMatchedAmount - recentVol, 0))
                                            niceNameStr &= ";" & CStr((tradedVolume(i).totalMatchedAmount - recentVol2 - recentVol) / greatestRowPerc)

                                        End If


                                    Else
                                        ' A net amount at or below zero, for example right after
                                        ' zeroising, gets a two-field zero string.
                                        niceNameStr = "0;0"
                                    End If
                                    If ladderData.Rows(row1.Item("index")).Item("totalTraded") <> niceNameStr Then
                                        ladderData.Rows(row1.Item("index")).Item("totalTraded") = niceNameStr
                                        InvalidateCell(Me.Columns("totalTraded").Index, row1.Item("index"))
                                    End If
                                End If
                            End If
                        Catch ex As Exception

                        End Try
                    Next

                End If
                ' invalidate those rows wheare no traded vol has been passed...this is where the total traded drops
                For i = firstVisibleRow To lastVisibleRow
                    ' Rows whose price was not in this update are blanked, so volume disappears
                    ' when it drops out of the data.
                    If Not tradedVolumeChanged(CType(i - firstVisibleRow, Integer)) Then
                        If ladderData.Rows(i).Item("totalTraded") <> "" Then
                            ladderData.Rows(i).Item("totalTraded") = ""
                            InvalidateCell(Me.Columns("totalTraded").Index, i)
                        End If
                    End If
                Next
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Handler for the Shared TickOffset event, so every ladder receives it; the selection and
    ''' current market filter leaves only this runner. A lay ("L") indicator is written to the
    ''' tickOffsetBack column and any other type to tickOffsetLay. The stake is stored and the cell
    ''' repainted, and the call is logged before filtering.
    ''' </summary>
    Private Sub tickOffsetIndicatorUpdated(ByVal selecId_ As Integer, ByVal marketId As Integer, ByVal odds As Decimal, ByVal stake As Decimal, ByVal betType As String)
        Dim columnName As String
        Dim px(0) As Object
        Dim row1 As DataRow

        Try
            logDiagnostic(tb, "Tick offset changed:" & CStr(odds) & ", " & CStr(stake) & ", " & betType, Nothing)

            If selecId_ = selecId And marketId = tb.currentMarketId Then
                px(0) = odds
                row1 = ladderData.Rows.Find(px)
                If Not IsNothing(row1) Then
                    If betType = "L" Then
                        columnName = "tickOffsetBack"
                    Else
                        columnName = "tickOffsetLay"
                    End If
                    row1.Item(columnName) = stake
                    InvalidateCell(Me.Columns(columnName).Index, row1.Item("index"))
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same pattern for stop-loss indicators from both TickOffset and ManualStopLoss; "L" goes to
    ''' stopLossBack.
    ''' </summary>
    Private Sub stopLossIndicatorUpdated(ByVal selecId_ As Integer, ByVal marketId As Integer, ByVal odds As Decimal, ByVal stake As Decimal, ByVal betType As String)
        Dim columnName As String
        Dim px(0) As Object
        Dim row1 As DataRow

        Try
            If selecId_ = selecId And marketId = tb.currentMarketId Then
                px(0) = odds
                row1 = ladderData.Rows.Find(px)
                If Not IsNothing(row1) Then
                    If betType = "L" Then
                        columnName = "stopLossBack"
                    Else
                        columnName = "stopLossLay"
                    End If
                    row1.Item(columnName) = stake
                    InvalidateCell(Me.Columns(columnName).Index, row1.Item("index"))
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Stores the conditional-bet stake in cbBack/cbLay but repaints the stop-loss cell of that
    ''' row. No grid column is named cbBack or cbLay, so the stop-loss column is the one that
    ''' displays it.
    ''' </summary>
    Private Sub conditionalBetIndicatorUpdated(ByVal selecId_ As Integer, ByVal marketId As Integer, ByVal odds As Decimal, ByVal stake As Decimal, ByVal betType As String)
        Dim columnName, columnName2 As String
        Dim px(0) As Object
        Dim row1 As DataRow

        Try
            If selecId_ = selecId And marketId = tb.currentMarketId Then
                px(0) = odds
                row1 = ladderData.Rows.Find(px)
                If Not IsNothing(row1) Then
                    If betType = "L" Then
                        columnName = "cbBack"
                        columnName2 = "stopLossBack"
                    Else
                        columnName = "cbLay"
                        columnName2 = "stopLossLay"
                    End If
                    row1.Item(columnName) = stake
                    InvalidateCell(Me.Columns(columnName2).Index, row1.Item("index"))
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' For each visible row, finds the stake that levels the win and lose outcomes at that row's
    ''' price and the profit that results. ifWin above ifLoss calls for a lay of (ifWin - ifLoss) /
    ''' odds; the reverse calls for a back of (ifLoss - ifWin) / odds. Stakes under 0.01 become 0
    ''' and blank the cell. The stake and bet type are stored so a click in the levelProfit column
    ''' can place that bet. Equal inputs clear every visible row, which is how calcGreenUp resets
    ''' the column.
    ''' </summary>
    Private Sub calcLadderLevelProfitStake(ByVal ifWin As Decimal, ByVal ifLoss As Decimal)
        Dim stake As Decimal
        Dim liability As Decimal
        Dim odds As Decimal
        Dim ifWinTemp As Decimal
        Dim ifLossTemp As Decimal
        Dim levelProfit As Decimal
        Dim firstVisibleRow As Integer
        Dim lastVisibleRow As Integer
        Dim displayedRows As Integer
        Dim i As Integer

        Try

            firstVisibleRow = getFirstVisibleRow()
            lastVisibleRow = getLastVisibleRow()

            If firstVisibleRow < 0 Or lastVisibleRow < 0 Then Exit Sub

            displayedRows = lastVisibleRow - firstVisibleRow + 1
            For i = firstVisibleRow To lastVisibleRow
                If ifWin = ifLoss Then
                    If ladderData.Rows(i).Item("levelProfit").levelProfit <> "" Then
                        ladderData.Rows(i).Item("levelProfit").levelProfit = ""
                        InvalidateCell(Me.Columns("levelProfit").Index, i)
                    End If
                    ladderData.Rows(i).Item("levelProfitStake") = "0"
                    ladderData.Rows(i).Item("levelProfitBetType") = ""
                Else
                    ' The levelProfit column holds LevelProfitCellValue objects, so its text is
                    ' read and written through their levelProfit member.
                    odds = ladderData.Rows(i).Item("price")
                    If ifWin > ifLoss Then
                        stake = (ifWin - ifLoss) / odds
                        If stake >= 0.01D Then
                            stake = Math.Round(stake, 2)
                        Else
                            stake = 0
                        End If
                        ladderData.Rows(i).Item("levelProfitStake") = Format(stake, "0.00")
                        ladderData.Rows(i).Item("levelProfitBetType") = "L"
                        If stake > 0 Then
                            ' Example: ifWin 50, ifLoss -10, odds 3 give lay stake 20 and
                            ' liability 40, so the win outcome is 10 and the lose outcome -10 + 20
                            ' = 10, shown as "10.00". Commission comes off only a positive result
                            ' when net P&L is on.
                            liability = stake * (odds - 1)
                            ifWinTemp = ifWin - liability
                            ifLossTemp = ifLoss + stake
                            If ifWinTemp < ifLossTemp Then
                                levelProfit = ifWinTemp
                            Else
                                levelProfit = ifLossTemp
                            End If
                            If levelProfit > 0 And nettProfitAndLoss Then
                                levelProfit = levelProfit * (1 - (tb.commissionRate / 100))
                            End If
                            If ladderData.Rows(i).Item("levelProfit").levelProfit <> Format(levelProfit, "0.00") Then
                                ladderData.Rows(i).Item("levelProfit").levelProfit = Format(levelProfit, "0.00")
                                InvalidateCell(Me.Columns("levelProfit").Index, i)
                            End If
                        Else
                            If ladderData.Rows(i).Item("levelProfit").levelProfit <> "" Then
                                ladderData.Rows(i).Item("levelProfit").levelProfit = ""
                                InvalidateCell(Me.Columns("levelProfit").Index, i)
                            End If
                        End If
                    Else
                        stake = (ifLoss - ifWin) / odds
                        If stake >= 0.01D Then
                            stake = Math.Round(stake, 2)
                        Else
                            stake = 0
                        End If
                        ladderData.Rows(i).Item("levelProfitStake") = Format(stake, "0.00")
                        ladderData.Rows(i).Item("levelProfitBetType") = "B"
                        If stake > 0 Then
                            ' Example: ifWin -10, ifLoss 50, odds 3 give back stake 20; the win
                            ' outcome is -10 + 40 = 30 and the lose outcome 50 - 20 = 30.
                            liability = (stake * (odds - 1))
                            ifWinTemp = ifWin + liability
                            ifLossTemp = ifLoss - stake
                            If ifWinTemp < ifLossTemp Then
                                levelProfit = ifWinTemp
                            Else
                                levelProfit = ifLossTemp
                            End If
                            If levelProfit > 0 And nettProfitAndLoss Then
                                levelProfit = levelProfit * (1 - (tb.commissionRate / 100))
                            End If
                            If ladderData.Rows(i).Item("levelProfit").levelProfit <> Format(levelProfit, "0.00") Then
                                ladderData.Rows(i).Item("levelProfit").levelProfit = Format(levelProfit, "0.00")
                                InvalidateCell(Me.Columns("levelProfit").Index, i)
                            End If
                        Else
                            If ladderData.Rows(i).Item("levelProfit").levelProfit <> "" Then
                                ladderData.Rows(i).Item("levelProfit").levelProfit = ""
                                InvalidateCell(Me.Columns("levelProfit").Index, i)
                            End If
                        End If
                    End If
                End If
            Next

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reads this runner's green-up bet from tb.refreshBetsObj.greenUpBets under the key selecId
    ''' &amp; "_0". When the lookup yields Nothing, the green-up stake is reset and the
    ''' future-position display is left as it was. When profit equals liability the position is
    ''' already level, so the stake is zeroed and the level-profit column cleared. Otherwise the bet
    ''' is copied and level-profit stakes are computed from the profit and liability. Any error
    ''' resets the stake to 0 and the type to "L".
    ''' </summary>
    Public Sub calcGreenUp()
        Dim n As Decimal
        Dim greenUp As GreenUpBet

        Try
            If Not tb.canGreenUp Then Exit Sub

            n = 0
            greenUp = tb.refreshBetsObj.greenUpBets(selecId & "_" & n.ToString)
            If IsNothing(greenUp) Then
                greenUpStake = 0
                greenUpBetType = "L"
                Exit Sub
            Else
                If greenUp.profit = greenUp.liability Then
                    greenUpStake = 0
                    greenUpBetType = "L"
                    If My.Settings.ladderLevelProfitEnabled Then
                        calcLadderLevelProfitStake(0, 0)
                    End If
                Else
                    greenUpStake = greenUp.stake
                    greenUpOdds = greenUp.odds
                    greenUpBetType = greenUp.betType
                    If My.Settings.ladderLevelProfitEnabled Then
                        calcLadderLevelProfitStake(greenUp.profit, greenUp.liability)
                    End If
                End If
            End If

            Call showFuturePositionLadder()

        Catch ex As Exception
            greenUpStake = 0
            greenUpBetType = "L"
        End Try
    End Sub

    ''' <summary>
    ''' Computes this runner's win and lose outcomes after the green-up bet and shows the smaller
    ''' one in the panel's level-profit label, or hides the label when there is no green-up stake.
    ''' money3 is the bet's effect if the runner wins and money4 if it loses. With net P&amp;L on,
    ''' positive inputs are grossed up by 100/(100 - commission) first and commission is taken off
    ''' positive results afterwards. Example: ifWin 50, ifLoss -10, lay green-up 20 at 3 give -40
    ''' and +20, so both outcomes are 10 and the label shows "10.00" in green.
    ''' </summary>
    Public Sub showFuturePositionLadder()
        Dim money1() As Decimal
        Dim money2() As Decimal
        Dim money3 As Decimal
        Dim money4 As Decimal
        Dim i As Byte
        Dim greenUpProfit As Decimal
        Dim maxRunners As Byte
        Dim selecIndex As Integer
        Dim ifWin As Decimal
        Dim ifLoss As Decimal

        maxRunners = tb.marketDetails.runners.Length
        ReDim money1(maxRunners)
        ReDim money2(maxRunners)

        Try
            selecIndex = Me.selectionIndex
            money3 = 0 : money4 = 0
            If greenUpBetType = "B" Then
                If Not binaryMarket Then
                    ' On binary markets, prices are on a 0–100 scale: a back at 30 for 2 wins 60
                    ' and loses 140.
                    money3 = (greenUpOdds - 1) * greenUpStake
                    money4 = -greenUpStake
                Else
                    money3 = greenUpOdds * greenUpStake
                    money4 = -((100 - greenUpOdds) * greenUpStake)
                End If
            Else
                If Not binaryMarket Then
                    money3 = -((greenUpOdds - 1) * greenUpStake)
                    money4 = greenUpStake
                Else
                    money3 = -(greenUpOdds * greenUpStake)
                    money4 = (100 - greenUpOdds) * greenUpStake
                End If
            End If

            For i = 0 To maxRunners - 1
                If i = selecIndex Then
                    ' One-winner markets use the ifWin1/ifLoss1 fields; others use ifWin/ifLoss.
                    For I1 As Integer = 0 To tb.refreshBetsObj.marketProfitAndLoss.Length - 1
                        If tb.refreshBetsObj.marketProfitAndLoss(I1).selectionId = selecId Then
                            If tb.marketDetails.numberOfWinners = 1 Then
                                ifWin = tb.refreshBetsObj.marketProfitAndLoss(I1).ifWin1
                                ifLoss = tb.refreshBetsObj.marketProfitAndLoss(I1).ifLoss1
                            Else
                                ifWin = tb.refreshBetsObj.marketProfitAndLoss(I1).ifWin
                                ifLoss = tb.refreshBetsObj.marketProfitAndLoss(I1).ifLoss
                            End If
                            Exit For
                        End If
                    Next
                    If nettProfitAndLoss Then
                        If ifWin > 0 Then
                            money1(i) = ifWin * (100 / (100 - tb.commissionRate))
                        Else
                            money1(i) = ifWin
                        End If
                        If ifLoss > 0 Then
                            money2(i) = ifLoss * (100 / (100 - tb.commissionRate))
                        Else
                            money2(i) = ifLoss
                        End If
                    Else
                        money1(i) = ifWin
                        money2(i) = ifLoss
                    End If
                    If i = selecIndex Then
                        money1(i) += money3
                        money2(i) += money4
                    Else
                        money1(i) += money4
                        money2(i) += money3
                    End If
                    If money1(i) > 0 And nettProfitAndLoss Then
                        money1(i) *= (1 - (tb.commissionRate / 100))
                    End If
                    If money2(i) > 0 And nettProfitAndLoss Then
                        money2(i) *= (1 - (tb.commissionRate / 100))
                    End If

                    If greenUpStake > 0 Then
                        If money1(i) < money2(i) Then
                            greenUpProfit = Math.Round(money1(i), 2)
                        Else
                            greenUpProfit = Math.Round(money2(i), 2)
                        End If

                        Me.parentPanel.levelProfitLabel.Visible = True
                        Dim tStr As String = Format(greenUpProfit, "0.00")
                        ' Text and colour change only when the formatted value changes; negative
                        ' values are red, others green.
                        If parentPanel.levelProfitLabel.Text <> tStr Then
                            parentPanel.levelProfitLabel.Text = tStr
                            If greenUpProfit < 0 Then
                                Me.parentPanel.levelProfitLabel.ForeColor = Color.Red
                            Else
                                Me.parentPanel.levelProfitLabel.ForeColor = Color.Green
                            End If
                        End If

                    Else
                        Me.parentPanel.levelProfitLabel.Visible = False
                    End If
                End If

            Next i
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Scrolls so a price sits mid-view. The price is the one passed in, else the last traded
    ''' price, else halfway between the first best back and lay in ticks. For example, a 5-tick
    ''' spread is halved to 2.5, which Integer conversion rounds to 2, landing 2 ticks above the
    ''' best back. A price not on the ladder leaves midRow 0. Unless this is a pop-up, the tab then
    ''' refreshes prices, because updates only cover visible rows and the newly shown rows would
    ''' otherwise be empty.
    ''' </summary>
    Public Sub centerPricesInLadder(Optional ByVal price As Decimal = 0)

        Dim midRow As Integer
        Dim gotoRow As Integer
        Dim px(0) As Object
        Dim row As DataRow

        Try
            If price = 0 Then
                If lastPriceMatched <> 0 Then
                    px(0) = lastPriceMatched
                Else
                    Dim incrementAmount As Integer = tb.getTickDiff(firstBestBackPrice, firstBestLayPrice) / 2
                    price = tb.addTicks(firstBestBackPrice, CInt(incrementAmount), False)
                    px(0) = price
                End If
            Else
                px(0) = price
            End If

            row = ladderData.Rows.Find(px)
            If Not IsNothing(row) Then midRow = ladderData.Rows.IndexOf(row)
            ' Int floors half the displayed count: with 30 rows shown and the target at row 400,
            ' row 385 becomes the first row displayed. Negative results are clamped to the top.
            gotoRow = midRow - Int(DisplayedRowCount(True) / 2)

            If gotoRow < 0 Then gotoRow = 0
            FirstDisplayedScrollingRowIndex = gotoRow
            ' Mono's DataGridView only keeps that index and scrolls from its scroll bar (whose range
            ' its paint sets), which its OnResize passes on.
            If Not IsNothing(Type.GetType("Mono.Runtime")) Then Refresh() : VerticalScrollBar.Value = Math.Min(gotoRow * RowTemplate.Height, VerticalScrollBar.Maximum) : OnResize(EventArgs.Empty)
            If Not popUp Then
                tb.updatePricesLadder(True, 0)
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Handler for tb.updateLadderBetsReq. It totals unmatched ("U") stakes from tb.BetsManData per
    ''' visible row and side, rounding to 2 decimals. Example: unmatched backs of 5 and 2.5 at 3.0
    ''' give 7.5 in that row's backStake cell. The side flags are set from bets at any price,
    ''' including rows off-screen. Changed cells are repainted, and the net button text follows
    ''' tb.getNetStake.
    ''' </summary>
    Public Sub updateLadderBets()
        Dim backStake() As Decimal
        Dim layStake() As Decimal
        Dim j As Integer
        Dim stake As Decimal
        Dim odds, px(0) As Object
        Dim row As DataRow
        Dim firstVisibleRow As Integer
        Dim lastVisibleRow As Integer
        Dim displayedRows As Integer
        Dim i As Integer
        Dim areBkBets As Boolean
        Dim areLyBets As Boolean

        Try

            If IsNothing(tb.marketDetails) Then Exit Sub
            firstVisibleRow = getFirstVisibleRow()
            lastVisibleRow = getLastVisibleRow()
            displayedRows = lastVisibleRow - firstVisibleRow + 1
            ReDim backStake(displayedRows - 1)
            ReDim layStake(displayedRows - 1)


            areBkBets = False
            areLyBets = False
            For j = 0 To tb.BetsManData.Rows.Count - 1
                If tb.BetsManData.Rows(j).Item("SelectionID").ToString = selecId And tb.BetsManData.Rows(j).Item("Matched").ToString = "U" Then
                    If tb.BetsManData.Rows(j).Item("Type").ToString = "B" Then
                        areBkBets = True
                    End If
                    If tb.BetsManData.Rows(j).Item("Type").ToString = "L" Then
                        areLyBets = True
                    End If
                    odds = getVal(tb.BetsManData.Rows(j).Item("Odds").ToString)
                    px(0) = odds
                    row = ladderData.Rows.Find(px)
                    If Not IsNothing(row) Then
                        If row.Item("index") >= firstVisibleRow And row.Item("index") <= lastVisibleRow Then
                            stake = getVal(tb.BetsManData.Rows(j).Item("Stake").ToString)
                            If tb.BetsManData.Rows(j).Item("Type") = "B" Then
                                backStake(row.Item("index") - firstVisibleRow) = Math.Round(CType(backStake(row.Item("index") - firstVisibleRow) + stake, Decimal), 2)
                            Else
                                layStake(row.Item("index") - firstVisibleRow) = Math.Round(CType(layStake(row.Item("index") - firstVisibleRow) + stake, Decimal), 2)
                            End If
                        End If
                    Else
                        logDiagnostic(tb, "Error updating ladder bets. Cannot find row for odds:" & px(0).ToString, Nothing)
                    End If
                End If
            Next j

            ' Flipping these repaints the Cancel header highlight in CellPainting.
            areBackBets = areBkBets
            areLayBets = areLyBets

            ' update the screen only when we need to
            For i = firstVisibleRow To lastVisibleRow
                j = i - firstVisibleRow
                If ladderData.Rows(i).Item("backStake") <> backStake(j) Then
                    ladderData.Rows(i).Item("backStake") = backStake(j)
                    InvalidateCell(Me.Columns("backStake").Index, i)
                End If
                If ladderData.Rows(i).Item("layStake") <> layStake(j) Then
                    ladderData.Rows(i).Item("layStake") = layStake(j)
                    InvalidateCell(Me.Columns("layStake").Index, i)
                End If
            Next

            Try

                If Not IsNothing(parentPanel) Then
                    Dim tStr As String = Format(tb.getNetStake(Me.selecName), "0.00")
                    If parentPanel.netButton.Text <> tStr Then
                        parentPanel.netButton.Text = tStr
                    End If
                End If
            Catch ex As Exception

            End Try

        Catch ex As Exception
            logDiagnostic(tb, "Error updating ladder bets:" & ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Left clicks on the header act on a whole column: Cancel on a stake column cancels every
    ''' unmatched bet on that side, price re-centres, and traded volume is zeroised. A right click
    ''' on the traded volume header restores it. Left clicks in the grid place bets from the money
    ''' columns, start stake or indicator drags, or place the stored level-profit bet. Right clicks
    ''' set a manual stop loss from a money cell, or a conditional bet from a stake cell when that
    ''' setting is on.
    ''' </summary>
    Public Sub ladderGridMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim r As Integer
        Dim c As Integer
        Dim ht As HitTestInfo
        Dim selectionId As String
        Dim stake As Decimal
        Dim bestBackPriceWin, bestLayPriceWin As Decimal
        Dim updateBets As Boolean = True
        Dim ladderLevelProfitEnabled As Boolean = False

        Dim ladderKeepInPlay As Byte

        Try

            Dim g As myLadderGrid
            Dim market As DataTable = Nothing
            Dim selecCombo As SelectionCombo = Nothing
            Dim firstVisibleRow As Integer

            Dim ladderStakeButton As MyButton = Nothing

            selecCombo = parentPanel.selecCombo
            ladderStakeButton = parentPanel.netButton

            g = CType(sender, myLadderGrid)
            market = g.ladderData
            ht = g.HitTest(e.X, e.Y)

            If ht.Type = CType(8, DataGridViewHitTestType) Then
                Exit Sub
            ElseIf ht.Type = DataGridViewHitTestType.ColumnHeader Then

                If e.Button = MouseButtons.Left Then

                    c = ht.ColumnIndex
                    selectionId = tb.marketDetails.runners(selecCombo.SelectedIndex).selectionId.ToString

                    Select Case g.Columns(c).Name
                        Case "backStake"
                            tb.cancelUnmatched(False, selectionId, "B", True)
                        Case "layStake"
                            tb.cancelUnmatched(False, selectionId, "L", True)
                        Case "price"
                            centerPricesInLadder(0)
                        Case "totalTraded"
                            updatePrices(True, True, False)
                    End Select

                ElseIf e.Button = MouseButtons.Right Then

                    c = ht.ColumnIndex

                    Select Case g.Columns(c).Name
                        Case "totalTraded"
                            updatePrices(True, False, True)
                    End Select
                End If
            Else

                r = ht.RowIndex
                c = ht.ColumnIndex

                firstVisibleRow = g.getFirstVisibleRow()

                Dim lastVisibleRow As Integer = g.getLastVisibleRow()

                If e.Button = MouseButtons.Left Then

                    If r >= 0 Then

                        Dim posn As Integer = CType(r - firstVisibleRow, Integer)

                        ' A white stake button means the fixed ladder stake is used. Otherwise the
                        ' size of the net stake (net back or net lay) is used, and lay clicks then pass it unconverted.
                        If ladderStakeButton.BackColor = Color.White Then
                            stake = g.ladderStake
                        Else
                            stake = Math.Abs(tb.getNetStake(CStr(selecCombo.items(selecCombo.SelectedIndex).selecName)))
                            ladderLevelProfitEnabled = True
                        End If

                        ' Cleared on every left click in a row so a stale drag from an earlier
                        ' press can never complete on mouse up.
                        tickOffsetBackMouseDown = -1
                        tickOffsetLayMouseDown = -1
                        stopLossBackMouseDown = -1
                        stopLossLayMouseDown = -1
                        ladderMouseDownRow = -1

                        Select Case g.Columns(c).Name

                            Case "tickOffsetLay"
                                ' mouse can be down in the stop loss column and mouse released in the offset column
                                If market.Rows(r).Item("tickOffsetLay") <> 0 Then tickOffsetLayMouseDown = r
                            Case "tickOffsetBack"
                                If market.Rows(r).Item("tickOffsetBack") <> 0 Then tickOffsetBackMouseDown = r

                            Case "stopLossLay"
                                If market.Rows(r).Item("stopLossLay") <> 0 Then stopLossLayMouseDown = r
                            Case "stopLossBack"
                                If market.Rows(r).Item("stopLossBack") <> 0 Then stopLossBackMouseDown = r

                            Case "layMoneyAvail", "layStake"
                                ' A money cell places a bet at once at the row price:
                                ' layMoneyAvail places a lay and backMoneyAvail a back. With
                                ' netStakeSelected, updateBets is passed False to
                                ' backLaySelectionLadder.
                                If g.Columns(c).Name = "layMoneyAvail" Then
                                    ladderMouseDownRow = -1
                                    If g.netStakeSelected Then updateBets = False
                                    If Not ladderLevelProfitEnabled Then
                                        tb.backLaySelectionLadder(tb.marketDetails.runners(selecCombo.SelectedIndex).selectionId.ToString, selecCombo.SelectedIndex, "L", CStr(market.Rows(r).Item("price")), CStr(tb.calcStake("L", getVal(CStr(market.Rows(r).Item("price"))), stake)), updateBets, False, Nothing, 0, "Ladder interface", "")
                                    Else
                                        tb.backLaySelectionLadder(tb.marketDetails.runners(selecCombo.SelectedIndex).selectionId.ToString, selecCombo.SelectedIndex, "L", CStr(market.Rows(r).Item("price")), CStr(stake), updateBets, False, Nothing, 0, "Ladder interface", "")
                                    End If
                                ElseIf ladderData.Rows(r).Item("layStake") <> 0 Then
                                    g.setMoveStake(CStr(ladderData.Rows(r).Item("layStake")))
                                    selectionId = CStr(tb.marketDetails.runners(selecCombo.SelectedIndex).selectionId)
                                    ladderMouseDownRow = r
                                End If
                                g.updateLadderBets()
                            Case "price"
                                centerPricesInLadder(0)
                            Case "backMoneyAvail", "backStake"
                                If g.Columns(c).Name = "backMoneyAvail" Then
                                    ladderMouseDownRow = -1
                                    If g.netStakeSelected Then updateBets = False
                                    tb.backLaySelectionLadder(tb.marketDetails.runners(selecCombo.SelectedIndex).selectionId.ToString, selecCombo.SelectedIndex, "B", CStr(market.Rows(r).Item("price")), CStr(stake), updateBets, False, Nothing, 0, "Ladder interface", "")
                                ElseIf ladderData.Rows(r).Item("backStake") <> 0 Then
                                    g.setMoveStake(CStr(ladderData.Rows(r).Item("backStake")))
                                    selectionId = CStr(tb.marketDetails.runners(selecCombo.SelectedIndex).selectionId)
                                    ladderMouseDownRow = r
                                End If
                                g.updateLadderBets()
                            Case "levelProfit"
                                ' Places the bet calcLadderLevelProfitStake stored for this row,
                                ' provided the stake is at least 0.01.
                                If getVal(market.Rows(r).Item("levelProfitStake").ToString) >= 0.01D Then
                                    tb.backLaySelectionLadder(tb.marketDetails.runners(selecCombo.SelectedIndex).selectionId.ToString, selecCombo.SelectedIndex, CStr(market.Rows(r).Item("levelProfitBetType")), CStr(market.Rows(r).Item("price")), CStr(market.Rows(r).Item("levelProfitStake")), False, False, Nothing, 0, "Ladder green up", g.selecId)
                                End If
                        End Select
                    End If
                Else

                    c = ht.ColumnIndex

                    Select Case g.Columns(c).Name

                        Case "backMoneyAvail", "layMoneyAvail"
                            Dim price As Decimal
                            Dim bkOrLy As String
                            Dim forceKipSP As Boolean

                            forceKipSP = False

                            ' 1 means keep in play and 2 means SP in play on a BSP market. SP is
                            ' checked second, so it overrides keep in play, and an SP tick on a
                            ' non-BSP market resets the code to 0.
                            If tb.keepInPlayCheckbox.Checked Then ladderKeepInPlay = 1
                            If tb.spInPlayCheckBox.Checked Then
                                If tb.bspMarket Then
                                    ladderKeepInPlay = 2
                                Else
                                    ladderKeepInPlay = 0
                                End If
                            End If

                            If g.Columns(c).Name = "backMoneyAvail" Then
                                bkOrLy = "B"
                            Else
                                bkOrLy = "L"
                            End If

                            price = getVal(market.Rows(r).Item("price").ToString)

                            tb.getBestOddsBySelecId(CInt(Val(tb.currentMarketId)), tb.marketDetails.runners(selecCombo.SelectedIndex).selectionId.ToString, bestLayPriceWin, bestBackPriceWin)

                            ' No manual stop loss is created at a price level with or better than
                            ' the current best for that side (forceKipSP).
                            If bkOrLy = "B" And price >= bestBackPriceWin Then forceKipSP = True
                            If bkOrLy = "L" And price <= bestLayPriceWin Then forceKipSP = True

                            If Not forceKipSP Then
                                Dim sl As New ManualStopLoss(CInt(Val(tb.currentMarketId)), tb.marketDetails.runners(selecCombo.SelectedIndex).selectionId, tb.marketDetails.runners(selecCombo.SelectedIndex).handicap, price, bkOrLy, ladderKeepInPlay, tb)
                            End If

                            g.updateLadderBets()

                        Case "backStake", "layStake"
                            Dim price As Decimal

                            Dim bkOrLy As String

                            If tb.keepInPlayCheckbox.Checked Then ladderKeepInPlay = 1
                            If tb.spInPlayCheckBox.Checked Then
                                If tb.bspMarket Then
                                    ladderKeepInPlay = 2
                                Else
                                    ladderKeepInPlay = 0
                                End If
                            End If

                            If g.Columns(c).Name = "backStake" Then
                                bkOrLy = "B"
                            Else
                                bkOrLy = "L"
                            End If

                            price = getVal(market.Rows(r).Item("price").ToString)

                            tb.getBestOddsBySelecId(CInt(Val(tb.currentMarketId)), tb.marketDetails.runners(selecCombo.SelectedIndex).selectionId.ToString, bestLayPriceWin, bestBackPriceWin)

                            If My.Settings.ladderRightClickConditionalBet Then
                                Dim sl As New LadderConditionalBet(CInt(Val(tb.currentMarketId)), tb.marketDetails.runners(selecCombo.SelectedIndex).selectionId, price, tb.calcStake(bkOrLy, price, g.ladderStake), bkOrLy, ladderKeepInPlay, tb)
                            End If
                            g.updateLadderBets()
                    End Select

                End If

            End If

        Catch ex As Exception
            logDiagnostic(tb, "Error processing ladder interface mouseDown: " & ex.ToString, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Shared so every listener hears a drag from any ladder; they carry the side, the price
    ''' dragged from and the price dropped on.
    ''' </summary>
    Public Shared Event stopLossChanged(ByVal offsetBetType As String, ByVal oldPrice As Decimal, ByVal newPrice As Decimal, ByVal marketId As Integer, ByVal selecId As Long)
    Public Shared Event tickOffsetChanged(ByVal offsetBetType As String, ByVal oldPrice As Decimal, ByVal newPrice As Decimal, ByVal marketId As Integer, ByVal selecId As Long)
    ''' <summary>
    ''' Finishes left-button drags begun in ladderGridMouseDown; the release row decides the result.
    ''' Tick offsets and stop losses raise the Shared change events when released on a different
    ''' row, and a stop-loss drag also moves the matching AutoBet. Stake columns cancel the
    ''' unmatched bets when released on the same row and move them to the new price when released on
    ''' another. A release on the same row clears the indicator markers.
    ''' </summary>
    Public Sub ladderGridMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)

        Try
            Dim g As myLadderGrid
            Dim market As DataTable = Nothing
            Dim selecCombo As SelectionCombo = Nothing
            Dim r As Integer
            Dim c As Integer
            Dim ht As HitTestInfo
            Dim firstVisibleRow, lastVisibleRow, displayedRows As Integer
            Dim selectionId As String
            Dim newBetType As String
            Dim betRefArray() As String = Nothing
            Dim betKIPArray() As String = Nothing
            Dim arrayIndex As Integer
            Dim betArray() As String = Nothing
            g = CType(sender, myLadderGrid)

            selecCombo = parentPanel.selecCombo
            market = g.ladderData

            If e.Button = MouseButtons.Left Then

                g.clearMoveStake()
                ht = g.HitTest(e.X, e.Y)

                If ht.Type = DataGridViewHitTestType.ColumnHeader Then
                    Exit Sub
                ElseIf ht.Type <> CType(8, DataGridViewHitTestType) Then
                    r = ht.RowIndex
                    c = ht.ColumnIndex

                    firstVisibleRow = g.getFirstVisibleRow()

                    lastVisibleRow = g.getLastVisibleRow()
                    displayedRows = lastVisibleRow - firstVisibleRow
                    If r >= 0 Then
                        Dim posn As Integer = CType(r - firstVisibleRow, Integer)
                        Select Case g.Columns(c).Name
                            ' Either tick-offset column accepts the release, because the cursor
                            ' can travel between the two thin columns during a drag.
                            Case "tickOffsetLay", "tickOffsetBack"
                                If tickOffsetLayMouseDown <> -1 Then
                                    If r <> tickOffsetLayMouseDown Then
                                        RaiseEvent tickOffsetChanged("L", getVal(market.Rows(tickOffsetLayMouseDown).Item("price").ToString), getVal(market.Rows(r).Item("price").ToString), CInt(Val(tb.currentMarketId)), tb.marketDetails.runners(selecCombo.SelectedIndex).selectionId)
                                    Else
                                        tickOffsetLayMouseDown = -1
                                    End If
                                    g.updateLadderBets()
                                End If
                                If tickOffsetBackMouseDown <> -1 Then
                                    If r <> tickOffsetBackMouseDown Then
                                        RaiseEvent tickOffsetChanged("B", getVal(market.Rows(tickOffsetBackMouseDown).Item("price").ToString), getVal(market.Rows(r).Item("price").ToString), CInt(Val(tb.currentMarketId)), tb.marketDetails.runners(selecCombo.SelectedIndex).selectionId)
                                    Else
                                        tickOffsetBackMouseDown = -1
                                    End If
                                    g.updateLadderBets()
                                End If
                            Case "stopLossLay", "stopLossBack"
                                If stopLossLayMouseDown <> -1 Then
                                    If r <> stopLossLayMouseDown Then
                                        RaiseEvent stopLossChanged("L", getVal(market.Rows(stopLossLayMouseDown).Item("price").ToString), getVal(market.Rows(r).Item("price").ToString), CInt(Val(tb.currentMarketId)), tb.marketDetails.runners(selecCombo.SelectedIndex).selectionId)

                                        Dim currentTickOffsetOdds As Decimal
                                        Dim newStoplLossOdds As Decimal
                                        ' Finds the lay stop loss whose offset price (stop odds
                                        ' plus tickOffset ticks) is the price dragged from. Its
                                        ' offset switches to plain ticks, and the search then
                                        ' steps one tick down from the drop price until stop plus
                                        ' offset equals the drop price or 1.01 is reached.
                                        ' Example: with a 2-tick offset and a drop on 3.0, the
                                        ' stop becomes the price 2 ticks below 3.0. With no offset
                                        ' the stop is set to the drop price itself.
                                        For Each sl As AutoBet In tb.AutoBets
                                            If sl.stopLossBetType = "L" Then
                                                currentTickOffsetOdds = tb.addTicks(sl.stopLossOdds, sl.tickOffset, sl.ticksAsPerc)
                                                If currentTickOffsetOdds = getVal(market.Rows(stopLossLayMouseDown).Item("price").ToString) Then
                                                    ' this is the stop loss to change
                                                    newStoplLossOdds = getVal(market.Rows(r).Item("price").ToString)

                                                    ' this is a new stoploss odds on old tick offset option
                                                    sl.ticksAsPerc = False

                                                    If sl.tickOffset <> 0 Then
                                                        Do While True
                                                            newStoplLossOdds = getPrevOdds(newStoplLossOdds, binaryMarket, tb.asianMarket)
                                                            If tb.addTicks(newStoplLossOdds, sl.tickOffset, sl.ticksAsPerc) = getVal(market.Rows(r).Item("price").ToString) Or newStoplLossOdds = 1.01D Then
                                                                Exit Do
                                                            End If
                                                        Loop
                                                    End If
                                                    sl.stopLossOdds = newStoplLossOdds
                                                End If
                                            End If
                                        Next
                                    Else
                                        stopLossLayMouseDown = -1
                                    End If
                                    g.updateLadderBets()
                                End If
                                If stopLossBackMouseDown <> -1 Then
                                    If r <> stopLossBackMouseDown Then
                                        RaiseEvent stopLossChanged("B", getVal(market.Rows(stopLossBackMouseDown).Item("price").ToString), getVal(market.Rows(r).Item("price").ToString), CInt(Val(tb.currentMarketId)), tb.marketDetails.runners(selecCombo.SelectedIndex).selectionId)

                                        Dim newStoplLossOdds As Decimal
                                        Dim currentTickOffsetOdds As Decimal
                                        ' Back-side mirror: the offset lies below the stop, so the
                                        ' search steps up with getNextOdds until minusTicks hits
                                        ' the drop price or 1000 is reached.
                                        For Each sl As AutoBet In tb.AutoBets
                                            If sl.stopLossBetType = "B" Then
                                                newStoplLossOdds = sl.stopLossOdds
                                                currentTickOffsetOdds = tb.minusTicks(sl.stopLossOdds, sl.tickOffset, sl.ticksAsPerc)
                                                If currentTickOffsetOdds = getVal(market.Rows(stopLossBackMouseDown).Item("price").ToString) Then
                                                    ' this is the stop loss to change
                                                    newStoplLossOdds = getVal(market.Rows(r).Item("price").ToString)

                                                    ' this is a new stoploss odds on old tick offset option
                                                    sl.ticksAsPerc = False

                                                    If sl.tickOffset <> 0 Then
                                                        Do While True
                                                            newStoplLossOdds = getNextOdds(newStoplLossOdds, binaryMarket, tb.asianMarket)
                                                            If tb.minusTicks(newStoplLossOdds, sl.tickOffset, sl.ticksAsPerc) = getVal(market.Rows(r).Item("price").ToString) Or newStoplLossOdds = 1000 Then
                                                                Exit Do
                                                            End If
                                                        Loop
                                                    End If
                                                    sl.stopLossOdds = newStoplLossOdds
                                                End If
                                            End If
                                        Next
                                    Else
                                        stopLossBackMouseDown = -1
                                    End If
                                    g.updateLadderBets()
                                End If

                            Case "layStake"
                                ' Released on the same row: cancel every unmatched lay bet on this
                                ' selection at this price, one by one by reference. Refs are
                                ' collected first so the cancels do not disturb the BetsManData
                                ' loop.
                                If Not (ladderData.Rows(r).Item("layStake") = 0) And ladderMouseDownRow = r Then
                                    selectionId = tb.marketDetails.runners(selecCombo.SelectedIndex).selectionId
                                    newBetType = "L"

                                    arrayIndex = 0
                                    For j As Integer = 0 To tb.BetsManData.Rows.Count - 1
                                        If tb.BetsManData.Rows(j).Item("SelectionID") = selectionId And
                                            getVal(tb.BetsManData.Rows(j).Item("Odds").ToString) = market.Rows(r).Item("price") And
                                            tb.BetsManData.Rows(j).Item("Type") = newBetType And
                                            tb.BetsManData.Rows(j).Item("Matched") = "U" Then
                                            arrayIndex += 1
                                            ReDim Preserve betRefArray(arrayIndex - 1)
                                            betRefArray(arrayIndex - 1) = tb.BetsManData.Rows(j).Item("ref").ToString
                                        End If
                                    Next
                                    If arrayIndex <> 0 Then
                                        For j As Integer = 0 To arrayIndex - 1
                                            tb.cancelBetByRef(betRefArray(j), "Ladder grid", True)
                                        Next
                                        g.updateLadderBets()
                                    End If

                                End If

                                ' if the stake is cancelled out then (above code), but the  layMouseDownRow == -1 (i.e. the bet is not moved to a higher/lower row), then dont check
                                ' by throwing this if condition we dont check if any bets in the lay column need to be moved if stakematching is enabled
                                ' hence if we dont throw this condition then a double trigger takes place placing two bets in this row
                                If ladderMouseDownRow <> -1 And ladderMouseDownRow <> r Then
                                    selectionId = tb.marketDetails.runners(selecCombo.SelectedIndex).selectionId
                                    newBetType = "L"
                                    arrayIndex = 0

                                    For j As Integer = 0 To tb.BetsManData.Rows.Count - 1
                                        If tb.BetsManData.Rows(j).Item("SelectionID") = selectionId And
                                            getVal(tb.BetsManData.Rows(j).Item("Odds").ToString) = market.Rows(ladderMouseDownRow).Item("price") And
                                            tb.BetsManData.Rows(j).Item("Type") = newBetType And
                                            tb.BetsManData.Rows(j).Item("Matched") = "U" Then

                                            ' A null keepInPlay or spInPlay value is written back
                                            ' as False in BetsManData before testing. The move
                                            ' request carries "IP-IP" for keep in play or "SP-SP"
                                            ' for SP, and SP overrides keep in play.
                                            arrayIndex += 1
                                            ReDim Preserve betRefArray(arrayIndex - 1)
                                            ReDim Preserve betKIPArray(arrayIndex - 1)
                                            ReDim Preserve betArray(arrayIndex - 1)
                                            betRefArray(arrayIndex - 1) = tb.BetsManData.Rows(j).Item("ref").ToString

                                            Dim keepInPlayStr As String = ""
                                            If IsDBNull(tb.BetsManData.Rows(j).Item("keepInPlay")) Then
                                                tb.BetsManData.Rows(j).Item("keepInPlay") = False
                                            End If
                                            If IsDBNull(tb.BetsManData.Rows(j).Item("spInPlay")) Then
                                                tb.BetsManData.Rows(j).Item("spInPlay") = False
                                            End If

                                            If tb.BetsManData.Rows(j).Item("keepInPlay") Then
                                                keepInPlayStr = "IP-IP"
                                            End If
                                            If tb.BetsManData.Rows(j).Item("spInPlay") Then
                                                keepInPlayStr = "SP-SP"
                                            End If

                                            betKIPArray(arrayIndex - 1) = keepInPlayStr

                                            betArray(arrayIndex - 1) = tb.BetsManData.Rows(j).Item("Selection").ToString

                                        End If
                                    Next
                                    If arrayIndex <> 0 Then
                                        For j As Integer = 0 To arrayIndex - 1
                                            tb.updateBet("Ladder interface", betRefArray(j), betArray(j), market.Rows(r).Item("price").ToString, "", betKIPArray(j), False, True)
                                        Next j
                                    End If
                                    Exit Select
                                End If

                            Case "backStake"

                                ' Back-stake counterpart of the lay-stake cancel and move above.
                                If Not (ladderData.Rows(r).Item("backStake") = 0) And ladderMouseDownRow = r Then
                                    selectionId = tb.marketDetails.runners(selecCombo.SelectedIndex).selectionId
                                    newBetType = "B"

                                    arrayIndex = 0
                                    For j As Integer = 0 To tb.BetsManData.Rows.Count - 1
                                        If tb.BetsManData.Rows(j).Item("SelectionID") = selectionId And
                                            getVal(tb.BetsManData.Rows(j).Item("Odds").ToString) = market.Rows(r).Item("price") And
                                            tb.BetsManData.Rows(j).Item("Type") = newBetType And
                                            tb.BetsManData.Rows(j).Item("Matched") = "U" Then
                                            arrayIndex += 1
                                            ReDim Preserve betRefArray(arrayIndex - 1)
                                            betRefArray(arrayIndex - 1) = tb.BetsManData.Rows(j).Item("ref").ToString
                                        End If
                                    Next
                                    If arrayIndex <> 0 Then
                                        For j As Integer = 0 To arrayIndex - 1
                                            tb.cancelBetByRef(betRefArray(j), "Ladder grid", True)
                                        Next
                                        g.updateLadderBets()
                                    End If


                                End If

                                If ladderMouseDownRow <> -1 And ladderMouseDownRow <> r Then
                                    selectionId = tb.marketDetails.runners(selecCombo.SelectedIndex).selectionId
                                    newBetType = "B"
                                    arrayIndex = 0

                                    For j As Integer = 0 To tb.BetsManData.Rows.Count - 1
                                        If tb.BetsManData.Rows(j).Item("SelectionID") = selectionId And
                                            getVal(tb.BetsManData.Rows(j).Item("Odds").ToString) = market.Rows(ladderMouseDownRow).Item("price") And
                                            tb.BetsManData.Rows(j).Item("Type") = newBetType And
                                            tb.BetsManData.Rows(j).Item("Matched") = "U" Then
                                            arrayIndex += 1
                                            ReDim Preserve betRefArray(arrayIndex - 1)
                                            ReDim Preserve betKIPArray(arrayIndex - 1)
                                            ReDim Preserve betArray(arrayIndex - 1)
                                            betRefArray(arrayIndex - 1) = tb.BetsManData.Rows(j).Item("ref").ToString

                                            Dim keepInPlayStr As String = ""
                                            If IsDBNull(tb.BetsManData.Rows(j).Item("keepInPlay")) Then
                                                tb.BetsManData.Rows(j).Item("keepInPlay") = False
                                            End If
                                            If IsDBNull(tb.BetsManData.Rows(j).Item("spInPlay")) Then
                                                tb.BetsManData.Rows(j).Item("spInPlay") = False
                                            End If

                                            If tb.BetsManData.Rows(j).Item("keepInPlay") Then
                                                keepInPlayStr = "IP-IP"
                                            End If
                                            If tb.BetsManData.Rows(j).Item("spInPlay") Then
                                                keepInPlayStr = "SP-SP"
                                            End If


                                            betKIPArray(arrayIndex - 1) = keepInPlayStr

                                            betArray(arrayIndex - 1) = tb.BetsManData.Rows(j).Item("Selection").ToString

                                        End If
                                    Next
                                    If arrayIndex <> 0 Then
                                        For j As Integer = 0 To arrayIndex - 1
                                            tb.updateBet("Ladder interface", betRefArray(j), betArray(j), market.Rows(r).Item("price").ToString, "", betKIPArray(j), False, True)
                                        Next j
                                    End If
                                    Exit Select
                                End If

                        End Select

                    End If

                End If
            End If
        Catch ex As Exception
            logDiagnostic(tb, "Error processing ladder interface mouseUp: " & ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' DataGridView gives -1 when no row is displayed, so the result is clamped to 0 for callers
    ''' that index arrays with it. On the Mono path the row comes from the scroll offset: an offset
    ''' of 440 with 22-pixel rows gives row 20, capped so a full page still fits.
    ''' </summary>
    Public Function getFirstVisibleRow() As Integer
        Dim firstRow As Integer = FirstDisplayedScrollingRowIndex
        ' Mono's DataGridView leaves that index as last set: the row shown first follows the scroll.
        If Not IsNothing(Type.GetType("Mono.Runtime")) Then firstRow = Math.Min(VerticalScrollingOffset \ RowTemplate.Height, Rows.Count - DisplayedRowCount(False))
        If firstRow < 0 Then firstRow = 0
        Return firstRow
    End Function

    ''' <summary>
    ''' Counts partly visible rows too, so the bottom row may be only partly on screen but is still
    ''' updated.
    ''' </summary>
    Public Function getLastVisibleRow() As Integer
        Return getFirstVisibleRow() + DisplayedRowCount(True) - 1
    End Function

    ''' <summary>
    ''' On a new price, records the direction, repaints the old and new price cells, updates the
    ''' price chart history, and re-centres when auto-centre is on and the pointer is not over the
    ''' panel. An unchanged price only clears priceChanged. The new price must be a ladder tick;
    ''' otherwise the indexer throws into the Catch and the history and centring steps are skipped.
    ''' </summary>
    Public Sub setLastPriceMatched(ByVal price As Decimal)
        Try
            If price <> lastPriceMatched Then
                Dim noPriceYet As Boolean = (lastPriceMatched = 0)
                If price > lastPriceMatched Then
                    priceDirection = 0
                Else
                    priceDirection = 1
                End If
                priceChanged = True
                prevLastPriceMatched = lastPriceMatched
                lastPriceMatched = price

                Dim rowIndex, lastPriceRow As Integer
                Dim px(0) As Object
                Dim row1 As DataRow
                Dim firstVisibleRow As Integer = getFirstVisibleRow()
                Dim lastVisibleRow As Integer = getLastVisibleRow()

                ' repaint the old and the new last price matched
                px(0) = prevLastPriceMatched
                row1 = ladderData.Rows.Find(px)
                If Not IsNothing(row1) Then
                    rowIndex = CInt(row1.Item("index"))
                    If rowIndex >= firstVisibleRow And rowIndex <= lastVisibleRow Then
                        InvalidateCell(Me.Columns("price").Index, rowIndex)
                    End If
                End If

                px(0) = lastPriceMatched
                row1 = ladderData.Rows.Find(px)
                rowIndex = CInt(row1.Item("index"))
                lastPriceRow = rowIndex
                If rowIndex >= firstVisibleRow And rowIndex <= lastVisibleRow Then
                    InvalidateCell(Me.Columns("price").Index, rowIndex)
                End If

                Dim i As Integer
                Dim pArray As ArrayList
                Dim newPrice As Boolean = True
                Dim emptyEntry As Boolean
                Dim removeKeys As New ArrayList
                Dim removeMoves As New ArrayList

                ' Skipped for the first price after createPriceHistory, which has reset
                ' lastPriceMatched to 0 and already filled the history, so that price is not
                ' recorded twice.
                If My.Settings.levelProfitChart AndAlso (Not noPriceYet Or priceHistory.Count = 0) Then
                    For Each entry As DictionaryEntry In priceHistory
                        pArray = CType(entry.Value, ArrayList)
                        emptyEntry = True
                        removeMoves.Clear()
                        For i = 0 To pArray.Count - 1
                            ' Every stored move ages by one. Moves whose offset passes
                            ' levelProfitColWidth - 1 are collected and removed after the loop
                            ' (999 is kept and 1000 dropped when the width is 1000), because
                            ' removing inside the index loop would skip items.
                            pArray(i).offset += 1
                            If pArray(i).offset <= levelProfitColWidth - 1 Then
                                emptyEntry = False
                            Else
                                removeMoves.Add(pArray(i))
                            End If
                        Next
                        If removeMoves.Count <> 0 Then
                            For i = 0 To removeMoves.Count - 1
                                pArray.Remove(removeMoves(i))
                            Next
                        End If

                        ' Keys are "0.00" text, so they are parsed back to compare with the new
                        ' price. A matching key receives the new move; otherwise a new key is
                        ' added after the loop.
                        If getVal(CStr(entry.Key)) = lastPriceMatched Then
                            pArray.Add(New PriceMovement(lastPriceMatched, priceDirection, 0))
                            emptyEntry = False
                            newPrice = False
                        End If

                        If emptyEntry Then
                            removeKeys.Add(entry.Key)
                        End If

                        px(0) = getVal(CStr(entry.Key))
                        row1 = ladderData.Rows.Find(px)
                        If Not IsNothing(row1) Then
                            rowIndex = CInt(row1.Item("index"))
                            If rowIndex >= firstVisibleRow And rowIndex <= lastVisibleRow Then
                                If My.Settings.levelProfitChartInLevelProfit Then
                                    InvalidateCell(Me.Columns("levelProfit").Index, rowIndex)
                                Else
                                    InvalidateCell(Me.Columns("lastPriceMatchedChart").Index, rowIndex)
                                End If
                            End If
                        End If
                    Next

                    ' Emptied keys are removed after enumeration, since changing a Hashtable while
                    ' a For Each is running over it throws.
                    If removeKeys.Count <> 0 Then
                        For i = 0 To removeKeys.Count - 1
                            priceHistory.Remove(removeKeys(i))
                        Next
                    End If

                    If newPrice Then
                        pArray = New ArrayList
                        pArray.Add(New PriceMovement(lastPriceMatched, priceDirection, 0))
                        priceHistory.Add(Format(lastPriceMatched, "0.00"), pArray)
                        If lastPriceRow >= firstVisibleRow And lastPriceRow <= lastVisibleRow Then
                            If My.Settings.levelProfitChartInLevelProfit Then
                                InvalidateCell(Me.Columns("levelProfit").Index, lastPriceRow)
                            Else
                                InvalidateCell(Me.Columns("lastPriceMatchedChart").Index, lastPriceRow)
                            End If
                        End If
                    End If
                End If

                ' Not centred while the pointer is over the panel, so rows do not jump under a
                ' click.
                If Not parentPanel.isMouseOver And ladderAutoCentre Then
                    centerPricesInLadder(0)
                End If
            Else
                priceChanged = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Blanks traded volume on every row, not just visible ones. Resetting the average to 0 turns
    ''' its header blue.
    ''' </summary>
    Public Sub clearTotalTraded()
        Try
            If My.Settings.refreshLadderMarketVolume Then
                Dim i As Integer
                For i = 0 To Rows.Count - 1
                    ladderData.Rows(i).Item("totalTraded") = ""
                    InvalidateCell(Me.Columns("totalTraded").Index, i)
                Next
                averageTradedPrice = 0
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Zeroes both money columns on every row; the next updatePrices fills them again.
    ''' </summary>
    Public Sub clearMarketDepth()
        Dim i As Integer
        For i = 0 To Rows.Count - 1
            ladderData.Rows(i).Item("backMoneyAvail") = 0D
            ladderData.Rows(i).Item("layMoneyAvail") = 0D
            InvalidateCell(Me.Columns("backMoneyAvail").Index, i)
            InvalidateCell(Me.Columns("layMoneyAvail").Index, i)
        Next
    End Sub

    ''' <summary>
    ''' The base method is not called, so DataGridView's own mouse-down handling, including
    ''' selection and the MouseDown event, never runs. The custom event routes clicks to
    ''' ladderGridMouseDown instead.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        RaiseEvent myMouseDown(Me, e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        RaiseEvent myMouseUp(Me, e)
    End Sub

    ''' <summary>
    ''' Also bypasses the base, so the Scroll event is not raised. The handler below refreshes bets
    ''' and prices for the rows that just came into view.
    ''' </summary>
    Protected Overrides Sub OnScroll(ByVal e As ScrollEventArgs)
        RaiseEvent myOnScroll(Me, e)
    End Sub

    ''' <summary>
    ''' Handle the redirect message filter is installed for, shared across ladders so MouseMove
    ''' reinstalls it only when the pointer enters a different grid.
    ''' </summary>
    Private Shared _messageFilterHwnd As IntPtr = IntPtr.Zero
    Private Sub myLadderGrid_MouseLeave(sender As Object, e As EventArgs) _
            Handles Me.MouseLeave
        RemoveMessageFilter()
    End Sub

    Private Sub myLadderGrid_MouseMove(sender As Object, e As MouseEventArgs) _
                Handles Me.MouseMove

        ' Called on every move, but AddMessageFilter acts only when the handle differs from the
        ' stored one; the drag label then follows the pointer.
        AddMessageFilter(Me.Handle)
        Call setMoveStakePos(Windows.Forms.Cursor.Position.X, Windows.Forms.Cursor.Position.Y)
    End Sub

    Private Sub myLadderGrid_myMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.myMouseDown
        ' Clicks on a non-runner ladder are ignored, so no bet can be placed on it.
        If Not nonRunner Then
            ladderGridMouseDown(sender, e)
        End If
    End Sub

    Private Sub myLadderGrid_myMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.myMouseUp
        If Not nonRunner Then
            ladderGridMouseUp(sender, e)
        End If
    End Sub

    Private Sub myLadderGrid_myOnScroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles Me.myOnScroll
        ' Bets first, then prices; both fill only visible rows, so rows scrolled into view need
        ' this.
        updateLadderBets()
        updatePrices(False)
    End Sub

    Public Shared Sub RemoveMessageFilter()
        RedirectMessageFilter.RemoveMessageFilter()
        _messageFilterHwnd = IntPtr.Zero
    End Sub

    Public Shared Sub AddMessageFilter(ByVal hWnd As IntPtr)
        If (_messageFilterHwnd <> hWnd) Then
            _messageFilterHwnd = hWnd
            RedirectMessageFilter.AddMessageFilter(hWnd)
        End If
    End Sub


    ''' <summary>
    ''' Allocates an offscreen bitmap the size of the client area and a Graphics drawing into it.
    ''' </summary>
    Private Sub createBackBuffer()
        backBufferCreated = True
        backBuffer = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height)
        drawingArea = Graphics.FromImage(backBuffer)
    End Sub

    ''' <summary>
    ''' Darkens by subtracting 50 from each channel that is at least 50, leaving lower channels
    ''' alone so none goes negative. Example: (200, 30, 100) becomes (150, 30, 50). Alpha is not
    ''' carried over, so the result is opaque.
    ''' </summary>
    Public Function darkenColor(ByVal col As Color) As Color
        Dim red, green, blue As Byte
        red = col.R : green = col.G : blue = col.B
        If red >= 50 Then red = red - 50
        If green >= 50 Then green = green - 50
        If blue >= 50 Then blue = blue - 50
        Return Color.FromArgb(red, green, blue)
    End Function

    ''' <summary>
    ''' Creates a 1-pixel solid pen in (r2, g2, b2) for the outline and a solid brush in (r, g, b)
    ''' for the fill. It selects both, draws from the rectangle's top-left to its right/bottom edge,
    ''' then deletes both handles.
    ''' </summary>
    Private Sub drawRectangle(ByVal gdi As GDIWrapper, ByVal rect As Rectangle, ByVal r As Integer, ByVal g As Integer, ByVal b As Integer, ByVal r2 As Integer, ByVal g2 As Integer, ByVal b2 As Integer)
        Dim penHandle As IntPtr
        Dim brushHandle As IntPtr

        penHandle = gdi.CreatePEN_(GDIWrapper.PenStyles.PS_SOLID, 1, GDIWrapper.RGB(r2, g2, b2))
        brushHandle = gdi.CreateSolidBrush_(GDIWrapper.RGB(r, g, b))
        gdi.SelectObject(brushHandle)
        gdi.SelectObject(penHandle)
        gdi.rectangle_(rect.X, rect.Y, rect.Right, rect.Bottom)
        gdi.DeleteOBJECT_(brushHandle)
        gdi.DeleteOBJECT_(penHandle)
    End Sub

    Private Sub drawLine(ByVal gdi As GDIWrapper, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        gdi.MoveTo(x1, y1)
        gdi.LineTo(x2, y2)
    End Sub
    ''' <summary>
    ''' Paints the grid, then overlays centred 30-point text. Non Runner blanks the whole area white
    ''' first and skips the other overlays. Suspended is drawn in translucent red only when the
    ''' market is not also closed. Market Closed is drawn in translucent green. Fonts and brushes
    ''' are disposed after use, and paint errors are swallowed.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Try
            If Not suspendPaint Then MyBase.OnPaint(e)

            e.Graphics.TextRenderingHint = TextRenderingHint.ClearTypeGridFit

            If nonRunner Then

                Dim smf As SizeF
                Dim smfFont As New Font(My.Settings.ladderFont, 30)
                smf = e.Graphics.MeasureString("Non Runner", smfFont)
                ' write directly to graphics surface
                Dim x As Integer = CInt(Me.ClientRectangle.Width / 2 - smf.Width / 2)
                Dim y As Integer = CInt(Me.ClientRectangle.Height / 2 - smf.Height / 2)
                Dim myBrush2 As New SolidBrush(Color.FromArgb(200, 0, 100, 0))
                e.Graphics.FillRectangle(Brushes.White, Me.ClientRectangle)
                e.Graphics.DrawString("Non Runner", smfFont, myBrush2, x, y)
                smfFont.Dispose()
                myBrush2.Dispose()
            Else
                If marketSuspended And Not marketClosed Then
                    Dim stmf As SizeF
                    Dim stmFont As New Font(My.Settings.ladderFont, 30)
                    stmf = e.Graphics.MeasureString("Suspended", stmFont)
                    ' write directly to graphics surface
                    Dim x As Integer = CInt(Me.ClientRectangle.Width / 2 - stmf.Width / 2)
                    Dim y As Integer = CInt(Me.ClientRectangle.Height / 2 - stmf.Height / 2)
                    Dim myBrush As New SolidBrush(Color.FromArgb(200, 255, 0, 0))
                    e.Graphics.DrawString("Suspended", stmFont, myBrush, x, y)
                    stmFont.Dispose()
                    myBrush.Dispose()
                End If
                If marketClosed Then
                    Dim cmf As SizeF
                    Dim stmFont As New Font(My.Settings.ladderFont, 30)
                    cmf = e.Graphics.MeasureString("Market Closed", stmFont)
                    ' write directly to graphics surface
                    Dim x As Integer = CInt(Me.ClientRectangle.Width / 2 - cmf.Width / 2)
                    Dim y As Integer = CInt(Me.ClientRectangle.Height / 2 - cmf.Height / 2)
                    Dim myBrush As New SolidBrush(Color.FromArgb(200, 0, 100, 0))
                    e.Graphics.DrawString("Market Closed", stmFont, myBrush, x, y)
                    stmFont.Dispose()
                    myBrush.Dispose()
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds ladderData and the grid columns, then attaches the event handlers that Dispose later
    ''' removes. Rows are generated from 1000 down to 1.01 with getPrevOdds, which follows the tab's
    ''' binary and asian market settings, and "index" counts up from 0. The grid then gets the same
    ''' number of rows. Columns are mirrored left to right when reverseLadder is set, and optional
    ''' columns depend on the chart, level-profit and market-volume settings.
    ''' </summary>
    Public Sub New(ByVal tb_ As betfairTabPage, ByVal popUp_ As Boolean)

        Try
            popUp = popUp_

            ' One slot per ladderData column, in the order the columns are added below: 4 is
            ' price, 12 is index, and 20 and 21 hold the cell objects.
            Dim rowdata(23) As Object
            tb = tb_
            Me.SetStyle(System.Windows.Forms.ControlStyles.Selectable, False)
            UpdateStyles()
            DoubleBuffered = True

            centerLadder = True

            moveStakeLabel.AutoSize = True
            moveStakeLabel.Visible = False

            GridColor = My.Settings.LadderGridColor

            reverseLadder = My.Settings.reverseLadder

            ladderData.Columns.Add("stopLossLay", GetType(Decimal))
            ladderData.Columns.Add("tickOffsetLay", GetType(Decimal))
            ladderData.Columns.Add("layStake", GetType(Decimal))
            ladderData.Columns.Add("layMoneyAvail", GetType(Decimal))
            ladderData.Columns.Add("price", GetType(Decimal))
            ladderData.Columns.Add("backMoneyAvail", GetType(Decimal))
            ladderData.Columns.Add("backStake", GetType(Decimal))
            ladderData.Columns.Add("tickOffsetBack", GetType(Decimal))
            ladderData.Columns.Add("stopLossBack", GetType(Decimal))
            ladderData.Columns.Add("totalTraded")
            ladderData.Columns.Add("bestBackPrice")
            ladderData.Columns.Add("bestLayPrice")

            ladderData.Columns.Add("index", GetType(Integer))

            ' new columns for conditional bets on ladder
            ladderData.Columns.Add("cbBack", GetType(Decimal))
            ladderData.Columns.Add("cbLay", GetType(Decimal))

            ladderData.Columns.Add("blankTickOffsetBack", GetType(Boolean))
            ladderData.Columns.Add("blankTickOffsetLay", GetType(Boolean))
            ladderData.Columns.Add("blankStopLossBack", GetType(Boolean))
            ladderData.Columns.Add("blankStopLossLay", GetType(Boolean))
            ladderData.Columns.Add("blankTotalTraded", GetType(Boolean))

            ladderData.Columns.Add("levelProfit", GetType(LevelProfitCellValue))
            ladderData.Columns.Add("lastPriceMatchedChart", GetType(LevelProfitCellValue))
            ladderData.Columns.Add("levelProfitStake")
            ladderData.Columns.Add("levelProfitBetType")

            ladderData.DefaultView.AllowEdit = False
            ladderData.DefaultView.AllowNew = False

            Dim PrimaryKeyColumns(0) As DataColumn
            PrimaryKeyColumns(0) = ladderData.Columns("price")
            ' Price as primary key is what makes Rows.Find(price) work throughout this class.
            ladderData.PrimaryKey = PrimaryKeyColumns

            Dim c4 As Integer = 0
            Dim c8 As Decimal = 1000
            rowdata(0) = 0D
            rowdata(1) = 0D
            rowdata(2) = 0D
            rowdata(3) = 0D

            rowdata(5) = 0D
            rowdata(6) = 0D
            rowdata(7) = 0D
            rowdata(8) = 0D

            rowdata(9) = ""
            rowdata(10) = ""
            rowdata(11) = ""

            rowdata(13) = 0D
            rowdata(14) = 0D

            rowdata(15) = True
            rowdata(16) = True
            rowdata(17) = True
            rowdata(18) = True
            rowdata(19) = True

            rowdata(22) = ""
            rowdata(23) = ""

            Dim blank As Boolean = False

            Do While Not blank
                rowdata(4) = c8
                rowdata(12) = c4
                ' New objects for every row, because the DataRow stores the reference; sharing one
                ' object would make every row show the same level profit.
                rowdata(20) = New LevelProfitCellValue
                rowdata(21) = New LevelProfitCellValue
                ladderData.Rows.Add(rowdata)
                ' The loop stops when getPrevOdds reaches exactly 1.01, the bottom row.
                If c8 = 1.01D Then
                    blank = True
                Else
                    c8 = getPrevOdds(c8, tb.binaryMarket, tb.asianMarket)
                    c4 += 1
                End If
            Loop

            Me.Columns.Clear()

            ' A stored height of 0 means unset; the default (15 compressed, 22 otherwise) is
            ' written back into settings.
            If My.Settings.ladderRowHeight = 0 Then
                If My.Settings.compressedLadder Then
                    My.Settings.ladderRowHeight = 15
                Else
                    My.Settings.ladderRowHeight = 22
                End If
            End If

            Font = New Font(My.Settings.ladderFont, My.Settings.laddderFontSize)
            RowTemplate.Height = My.Settings.ladderRowHeight
            DefaultCellStyle.Font = New Font(My.Settings.ladderFont, My.Settings.laddderFontSize)

            AllowUserToResizeColumns = False
            AllowUserToResizeRows = False
            AllowUserToAddRows = False
            ShowCellToolTips = False
            AllowUserToOrderColumns = False
            EditMode = DataGridViewEditMode.EditProgrammatically
            ScrollBars = ScrollBars.Vertical
            [ReadOnly] = True

            Dim myTextBoxColumn As Windows.Forms.DataGridViewTextBoxColumn

            myTextBoxColumn = New Windows.Forms.DataGridViewTextBoxColumn

            If Not My.Settings.reverseLadder Then
                myTextBoxColumn.Name = "stopLossLay"
            Else
                myTextBoxColumn.Name = "stopLossBack"
            End If

            myTextBoxColumn.HeaderText = ""

            myTextBoxColumn.CellTemplate = New stopLossColumn
            myTextBoxColumn.Width = 10
            myTextBoxColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
            If My.Settings.compressedLadder Then myTextBoxColumn.DefaultCellStyle.Font = New Font(My.Settings.ladderFont, My.Settings.laddderFontSize)
            myTextBoxColumn.ReadOnly = True
            Me.Columns.Add(myTextBoxColumn)

            myTextBoxColumn = New Windows.Forms.DataGridViewTextBoxColumn
            If Not My.Settings.reverseLadder Then
                myTextBoxColumn.Name = "tickOffsetLay"
            Else
                myTextBoxColumn.Name = "tickOffsetBack"
            End If

            myTextBoxColumn.HeaderText = ""
            myTextBoxColumn.CellTemplate = New tickOffsetColumn
            myTextBoxColumn.Width = 10
            myTextBoxColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
            If My.Settings.compressedLadder Then myTextBoxColumn.DefaultCellStyle.Font = New Font(My.Settings.ladderFont, My.Settings.laddderFontSize)
            myTextBoxColumn.ReadOnly = True
            Me.Columns.Add(myTextBoxColumn)


            ' The chart gets its own column only when it is not drawn inside the level-profit
            ' column; either column sets the shared history cap to 1000.
            If My.Settings.levelProfitChart And Not My.Settings.levelProfitChartInLevelProfit Then
                myTextBoxColumn = New Windows.Forms.DataGridViewTextBoxColumn
                myTextBoxColumn.Name = "lastPriceMatchedChart"
                myTextBoxColumn.HeaderText = ""
                myTextBoxColumn.CellTemplate = New ladderLastPriceMatchedChartColumn
                myTextBoxColumn.Width = 60
                levelProfitColWidth = 1000
                myTextBoxColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
                If My.Settings.compressedLadder Then myTextBoxColumn.DefaultCellStyle.Font = New Font(My.Settings.ladderFont, My.Settings.laddderFontSize)
                myTextBoxColumn.ReadOnly = True
                myTextBoxColumn.DefaultCellStyle.BackColor = Color.White
                myTextBoxColumn.DefaultCellStyle.ForeColor = Color.Black
                Me.Columns.Add(myTextBoxColumn)
            End If

            ' And binds tighter than Or here, so the column appears when level profit is enabled,
            ' or when the chart is on and drawn inside this column.
            If My.Settings.ladderLevelProfitEnabled Or My.Settings.levelProfitChart And My.Settings.levelProfitChartInLevelProfit Then
                myTextBoxColumn = New Windows.Forms.DataGridViewTextBoxColumn
                myTextBoxColumn.Name = "levelProfit"
                myTextBoxColumn.HeaderText = ""
                myTextBoxColumn.CellTemplate = New ladderLevelProfitColumn
                myTextBoxColumn.Width = 70
                levelProfitColWidth = 1000
                myTextBoxColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
                If My.Settings.compressedLadder Then myTextBoxColumn.DefaultCellStyle.Font = New Font(My.Settings.ladderFont, My.Settings.laddderFontSize)
                myTextBoxColumn.ReadOnly = True

                myTextBoxColumn.DefaultCellStyle.BackColor = Color.White
                myTextBoxColumn.DefaultCellStyle.ForeColor = Color.Black


                Me.Columns.Add(myTextBoxColumn)
            End If


            myTextBoxColumn = New Windows.Forms.DataGridViewTextBoxColumn
            If Not My.Settings.reverseLadder Then
                myTextBoxColumn.Name = "layStake"
            Else
                myTextBoxColumn.Name = "backStake"
            End If
            myTextBoxColumn.HeaderText = ""
            myTextBoxColumn.CellTemplate = New ladderStakeColumn
            If My.Settings.compressedLadder Then
                myTextBoxColumn.Width = 40
            Else
                myTextBoxColumn.Width = 50
            End If
            myTextBoxColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
            If My.Settings.compressedLadder Then myTextBoxColumn.DefaultCellStyle.Font = New Font(My.Settings.ladderFont, My.Settings.laddderFontSize)

            myTextBoxColumn.ReadOnly = True
            Me.Columns.Add(myTextBoxColumn)
            myTextBoxColumn.HeaderCell.Style.Font = New Font("Courier", 6.5)

            myTextBoxColumn = New Windows.Forms.DataGridViewTextBoxColumn
            If Not My.Settings.reverseLadder Then
                myTextBoxColumn.Name = "layMoneyAvail"
            Else
                myTextBoxColumn.Name = "backMoneyAvail"
            End If


            myTextBoxColumn.HeaderText = ""
            myTextBoxColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            myTextBoxColumn.CellTemplate = New ladderMoneyColumn
            If My.Settings.compressedLadder Then
                myTextBoxColumn.Width = 40
            Else
                myTextBoxColumn.Width = 50
            End If
            myTextBoxColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
            If My.Settings.compressedLadder Then myTextBoxColumn.DefaultCellStyle.Font = New Font(My.Settings.ladderFont, My.Settings.laddderFontSize)

            myTextBoxColumn.ReadOnly = True
            Me.Columns.Add(myTextBoxColumn)

            myTextBoxColumn.HeaderCell.Style.Font = New Font("Courier", 6.5)

            myTextBoxColumn = New Windows.Forms.DataGridViewTextBoxColumn
            myTextBoxColumn.Name = "price"
            myTextBoxColumn.HeaderText = ""
            myTextBoxColumn.CellTemplate = New ladderPriceColumn
            If My.Settings.compressedLadder Then
                myTextBoxColumn.Width = 40
            Else
                myTextBoxColumn.Width = 50
            End If
            myTextBoxColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter

            If My.Settings.compressedLadder Then myTextBoxColumn.DefaultCellStyle.Font = New Font(My.Settings.ladderFont, My.Settings.laddderFontSize)

            myTextBoxColumn.ReadOnly = True

            myTextBoxColumn.DefaultCellStyle.BackColor = Color.Blue
            myTextBoxColumn.DefaultCellStyle.ForeColor = Color.Black

            Me.Columns.Add(myTextBoxColumn)
            myTextBoxColumn.HeaderCell.Style.Font = New Font("Courier", 6.5)

            myTextBoxColumn = New Windows.Forms.DataGridViewTextBoxColumn
            If Not My.Settings.reverseLadder Then
                myTextBoxColumn.Name = "backMoneyAvail"
            Else
                myTextBoxColumn.Name = "layMoneyAvail"
            End If


            myTextBoxColumn.HeaderText = ""
            myTextBoxColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            myTextBoxColumn.CellTemplate = New ladderMoneyColumn
            If My.Settings.compressedLadder Then
                myTextBoxColumn.Width = 40
            Else
                myTextBoxColumn.Width = 50
            End If
            myTextBoxColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
            If My.Settings.compressedLadder Then myTextBoxColumn.DefaultCellStyle.Font = New Font(My.Settings.ladderFont, My.Settings.laddderFontSize)

            myTextBoxColumn.ReadOnly = True
            Me.Columns.Add(myTextBoxColumn)

            myTextBoxColumn.HeaderCell.Style.Font = New Font("Courier", 6.5)

            myTextBoxColumn = New Windows.Forms.DataGridViewTextBoxColumn
            If Not My.Settings.reverseLadder Then
                myTextBoxColumn.Name = "backStake"
            Else
                myTextBoxColumn.Name = "layStake"
            End If
            myTextBoxColumn.HeaderText = ""
            myTextBoxColumn.CellTemplate = New ladderStakeColumn
            If My.Settings.compressedLadder Then
                myTextBoxColumn.Width = 40
            Else
                myTextBoxColumn.Width = 50
            End If
            myTextBoxColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
            If My.Settings.compressedLadder Then myTextBoxColumn.DefaultCellStyle.Font = New Font(My.Settings.ladderFont, My.Settings.laddderFontSize)
            myTextBoxColumn.ReadOnly = True
            Me.Columns.Add(myTextBoxColumn)

            myTextBoxColumn.HeaderCell.Style.Font = New Font("Courier", 6.5)

            myTextBoxColumn = New Windows.Forms.DataGridViewTextBoxColumn
            If Not My.Settings.reverseLadder Then
                myTextBoxColumn.Name = "tickOffsetBack"
            Else
                myTextBoxColumn.Name = "tickOffsetLay"
            End If
            myTextBoxColumn.HeaderText = ""
            myTextBoxColumn.CellTemplate = New tickOffsetColumn
            myTextBoxColumn.Width = 10
            myTextBoxColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
            If My.Settings.compressedLadder Then myTextBoxColumn.DefaultCellStyle.Font = New Font(My.Settings.ladderFont, My.Settings.laddderFontSize)
            myTextBoxColumn.ReadOnly = True
            Me.Columns.Add(myTextBoxColumn)

            myTextBoxColumn = New Windows.Forms.DataGridViewTextBoxColumn
            If Not My.Settings.reverseLadder Then
                myTextBoxColumn.Name = "stopLossBack"
            Else
                myTextBoxColumn.Name = "stopLossLay"
            End If
            myTextBoxColumn.HeaderText = ""
            myTextBoxColumn.CellTemplate = New stopLossColumn
            myTextBoxColumn.Width = 10
            myTextBoxColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
            If My.Settings.compressedLadder Then myTextBoxColumn.DefaultCellStyle.Font = New Font(My.Settings.ladderFont, My.Settings.laddderFontSize)
            myTextBoxColumn.ReadOnly = True
            Me.Columns.Add(myTextBoxColumn)

            If My.Settings.refreshLadderMarketVolume Then
                myTextBoxColumn = New Windows.Forms.DataGridViewTextBoxColumn
                myTextBoxColumn.Name = "totalTraded"
                myTextBoxColumn.HeaderText = ""
                myTextBoxColumn.CellTemplate = New totalTradedColumn
                If My.Settings.compressedLadder Then
                    myTextBoxColumn.Width = 40
                Else
                    myTextBoxColumn.Width = 50
                End If
                myTextBoxColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
                If My.Settings.compressedLadder Then myTextBoxColumn.DefaultCellStyle.Font = New Font(My.Settings.ladderFont, My.Settings.laddderFontSize)
                myTextBoxColumn.ReadOnly = True
                Me.Columns.Add(myTextBoxColumn)
            End If

            ' getTotalColWidth also records each column's share of the width for fitColumns; the
            ' extra 5 pixels sit beside the scrollbar.
            Me.Width = getTotalColWidth() + Me.VerticalScrollBar.Width + 5
            Me.Columns("backStake").HeaderText = "Cancel"
            Me.Columns("layStake").HeaderText = "Cancel"
            Me.Columns("backStake").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            Me.Columns("layStake").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            Me.RowHeadersVisible = False
            ' add the rows to the user interface grid
            ' add the first row as this creates the object(default 22 high)
            Rows.Add()
            ' Copies of row 0 bring the grid to the same row count as ladderData, so grid row i
            ' matches ladderData row i and its "index".
            Rows.AddCopies(0, ladderData.Rows.Count - 1)

            ladderAutoCentre = My.Settings.ladderAutoCentre

            ' Moves traded volume beside the price chart when that layout is chosen; the name
            ' indexer gives Nothing for a column that was not created.
            If My.Settings.ladderTradedVolNextToLastPriceMatchedChart And Not IsNothing(Me.Columns("totalTraded")) Then
                Me.Columns("totalTraded").DisplayIndex = 4
                If Not IsNothing(Me.Columns("lastPriceMatchedChart")) Then
                    Me.Columns("lastPriceMatchedChart").DisplayIndex = 3
                End If
            End If

            ' The tab and shared events drive all updates; each one has a matching RemoveHandler
            ' in Dispose.
            AddHandler tb.pricesDisplayUpdated, AddressOf Me.pricesUpdated
            AddHandler MainForm.preferencesChanged, AddressOf Me.preferencesChanged
            AddHandler tb.updateLadderBetsReq, AddressOf Me.updateLadderBets
            AddHandler TickOffset.tickOffsetIndicatorUpdated, AddressOf Me.tickOffsetIndicatorUpdated
            AddHandler TickOffset.stopLossIndicatorUpdated, AddressOf Me.stopLossIndicatorUpdated
            AddHandler ManualStopLoss.stopLossIndicatorUpdated, AddressOf Me.stopLossIndicatorUpdated
            AddHandler LadderConditionalBet.indicatorUpdated, AddressOf Me.conditionalBetIndicatorUpdated
            AddHandler ColorPrefs.colorPrefsChanged, AddressOf Me.colorPrefsChanged

        Catch ex As Exception
            logDiagnostic(tb, ex.ToString, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Repaints the whole grid with the new grid line colour.
    ''' </summary>
    Private Sub colorPrefsChanged()
        GridColor = My.Settings.LadderGridColor
        Me.Refresh()
    End Sub
    Dim colWidthPerc() As Double

    ''' <summary>
    ''' Returns the summed column width and refreshes colWidthPerc with each column's fraction.
    ''' Example: widths 10,10,50,50,50,50,50,10,10 total 290, and a 50-pixel column gets 50/290.
    ''' fitColumns relies on this being run first.
    ''' </summary>
    Public Function getTotalColWidth() As Integer
        Dim width As Integer
        Dim i As Integer
        width = 0

        ReDim colWidthPerc(Columns.Count - 1)

        For i = 0 To Columns.Count - 1
            width = width + Columns(i).Width
        Next
        For i = 0 To Columns.Count - 1
            colWidthPerc(i) = CType(Columns(i).Width / width, Double)
        Next
        Return width
    End Function

    ''' <summary>
    ''' Rescales every column to the control width minus the scrollbar and 5 pixels, keeping the
    ''' proportions recorded by getTotalColWidth. Example: width 400 with a 17-pixel scrollbar
    ''' leaves 378 to share out. Each width is rounded on its own, so the total can be off by a few
    ''' pixels.
    ''' </summary>
    Public Sub fitColumns()
        Try
            Dim actualWidth, actualWidth2 As Integer
            Dim i As Integer

            ' reset the columnwidth percentages as scrollbars can change once meessage comes in
            actualWidth = getTotalColWidth()

            actualWidth2 = Me.Width - (VerticalScrollBar.Width + 5)

            For i = 0 To Columns.Count - 1
                Columns(i).Width = actualWidth2 * colWidthPerc(i)
            Next
            Me.Refresh()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds priceHistory from this selection's move list in tb.priceMoves. It walks from newest
    ''' to oldest, giving offset 0 to the newest and counting up, and inserts each move at the front
    ''' of its price's list, so each list runs oldest first. Example: moves 2.0, 2.1, 2.0 (oldest
    ''' first) give "2.00" offsets [2, 0] and "2.10" [1]. lastPriceMatched is reset to 0 so
    ''' setLastPriceMatched treats the next price as the first.
    ''' </summary>
    Public Sub createPriceHistory()
        Dim i As Integer
        Dim pm As PriceMovement
        Dim pmal As priceMovesArrayList
        Dim currentIndex As Integer
        Dim odds As Decimal

        Dim offset As Integer
        Dim pArray As ArrayList

        lastPriceMatched = 0
        If Not tb.priceMoves.Contains(selecId) Then
            priceHistory.Clear()
            Exit Sub
        End If

        pmal = CType(tb.priceMoves(selecId), priceMovesArrayList)
        offset = 0
        priceHistory.Clear()
        For i = pmal.Count - 1 To 0 Step -1
            pm = CType(pmal.Item(i), PriceMovement)
            odds = CType(pm.price, Decimal)
            currentIndex = i
            If priceHistory.ContainsKey(Format(odds, "0.00")) Then
                pArray = CType(priceHistory(Format(odds, "0.00")), ArrayList)
            Else
                pArray = New ArrayList
                priceHistory.Add(Format(odds, "0.00"), pArray)
            End If
            pm.offset = offset
            pArray.Insert(0, pm)
            offset += 1
        Next

    End Sub
    ''' <summary>
    ''' After preferences change, depth and traded volume are cleared so the next update refills
    ''' them under the new settings.
    ''' </summary>
    Private Sub preferencesChanged()
        Call Me.clearMarketDepth()
        Call Me.clearTotalTraded()
    End Sub

    ''' <summary>
    ''' Custom header painting. The traded volume header is filled with the average-price colour and
    ''' shows the average to two decimals. The Cancel headers are filled with a highlight colour
    ''' while unmatched bets exist on that side. Each case draws its own border and sets e.Handled
    ''' so the default header paint does not draw over it.
    ''' </summary>
    Private Sub myLadderGrid_CellPainting(ByVal sender As Object, ByVal e As DataGridViewCellPaintingEventArgs) Handles MyBase.CellPainting

        Try
            If My.Settings.refreshLadderMarketVolume Then
                If e.RowIndex = -1 And e.ColumnIndex = Columns("totalTraded").Index Then
                    Using atpBrush As New SolidBrush(averageTradedPriceColor)
                        e.Graphics.FillRectangle(atpBrush, e.CellBounds)
                    End Using

                    Dim strFormat As New StringFormat
                    strFormat.Alignment = StringAlignment.Center
                    strFormat.LineAlignment = StringAlignment.Center
                    Using atpFont As New Font("Courier", 6.5)
                        e.Graphics.DrawString(Format(averageTradedPrice_, "0.00"), atpFont, Brushes.White, e.CellBounds, strFormat)
                    End Using
                    e.Paint(e.CellBounds, DataGridViewPaintParts.Border)
                    e.Handled = True
                End If
            End If

            If e.RowIndex = -1 And e.ColumnIndex = Columns("backStake").Index Then
                If areBackBets Then
                    Dim rect As New Rectangle(e.CellBounds.X + 1, e.CellBounds.Y + 1, e.CellBounds.Width - 1, e.CellBounds.Height - 2)
                    Using hdrBrush As New SolidBrush(Color.FromArgb(255, 255, 92))
                        e.Graphics.FillRectangle(hdrBrush, rect)
                    End Using
                    e.PaintContent(e.CellBounds)
                    Using hdrPen As New Pen(GridColor)
                        e.Graphics.DrawRectangle(hdrPen, e.CellBounds)
                    End Using
                    e.Paint(e.CellBounds, DataGridViewPaintParts.Border)
                    e.Handled = True
                End If
            End If

            If e.RowIndex = -1 And e.ColumnIndex = Columns("layStake").Index Then
                If areLayBets Then
                    Dim rect As New Rectangle(e.CellBounds.X + 1, e.CellBounds.Y + 1, e.CellBounds.Width - 1, e.CellBounds.Height - 2)
                    Using hdrBrush As New SolidBrush(Color.FromArgb(255, 255, 92))
                        e.Graphics.FillRectangle(hdrBrush, rect)
                    End Using
                    e.PaintContent(e.CellBounds)
                    Using hdrPen As New Pen(GridColor)
                        e.Graphics.DrawRectangle(hdrPen, e.CellBounds)
                    End Using
                    e.Paint(e.CellBounds, DataGridViewPaintParts.Border)
                    e.Handled = True
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub myLadderGrid_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles MyBase.CellValueChanged

    End Sub

    Private Sub ladderPanel_CursorChanged()

    End Sub

End Class
