''' <summary>
''' Watches one selection's best prices and, once the opposite side reaches the stop odds, cancels
''' that selection's unmatched bets and places a closing bet. The constructor registers the instance
''' in a shared table keyed by selection id and subscribes to ladder and tab events. Each price
''' update starts a background check, serialised by a lock. dispose marks the instance processed,
''' clears the ladder indicator, unsubscribes and leaves the table; it runs on market load, on
''' cancellation, or when a second instance is built for the same selection. Indicator events carry
''' stake -1 to draw the level and 0 to clear it.
''' </summary>
Public Class ManualStopLoss
    Private selecId, marketId As Integer
    Private handicap As Double
    Private odds As Decimal
    Private betType As String
    Private keepBet As Byte
    Private tb As betfairTabPage
    ''' <summary>
    ''' Odds last drawn on the ladder; zero means no indicator is currently shown.
    ''' </summary>
    Private lastLadderStopLossIndicatorOdds As Decimal
    Public Shared Event manualStopLossFired(ByVal selecId As Integer, ByVal marketId As Integer)
    Public Shared Event stopLossIndicatorUpdated(ByVal selecId As Integer, ByVal marketId As Integer, ByVal odds As Decimal, ByVal stake As Decimal, ByVal betType As String)
    Private Delegate Sub setGridDataDeleg(ByVal r As Integer, ByVal colName As String, ByVal v As String)
    ''' <summary>
    ''' Becomes True once the stop loss has fired or dispose has run, after which a price check
    ''' disposes instead of testing prices.
    ''' </summary>
    Private processed As Boolean
    Private syncObj As New Object
    Private processThread As Threading.Thread
    ''' <summary>
    ''' Shared across all instances and keyed by selection id text alone, so at most one registered
    ''' instance exists per selection id.
    ''' </summary>
    Private Shared instances As New Hashtable
    Public Sub New(ByVal marketId_ As Integer, ByVal selecId_ As Integer, ByVal handicap_ As Double, ByVal odds_ As Decimal, ByVal betType_ As String, ByVal keepBet_ As Byte, ByVal tb_ As betfairTabPage)
        Try
            marketId = marketId_
            selecId = selecId_
            handicap = handicap_
            odds = odds_
            betType = betType_
            keepBet = keepBet_
            tb = tb_
            ' When an instance already exists for this selection, it is disposed and this new
            ' object is neither registered nor subscribed, so it never monitors prices.
            If instances.Contains(selecId.ToString) = True Then
                instances.Item(selecId.ToString).dispose()
                'can only be one right click manual stop loss per selection id
            Else
                instances.Add(selecId.ToString, Me)
                AddHandler myLadderGrid.stopLossChanged, AddressOf stopLossChanged
                AddHandler tb.pricesDisplayUpdated, AddressOf pricesUpdated
                AddHandler LadderPanel.newLadderCreated, AddressOf newLadderCreated
                AddHandler tb.marketLoaded, AddressOf marketLoaded
                AddHandler tb.stopLossCancelled, AddressOf stopLossCancelled
                ' Draws the initial indicator at the stop odds.
                updateStopLossIndicator(False)
                logDiagnostic(tb, "Right click stop loss, selection id:" & selecId.ToString & " created.", Nothing)
            End If
        Catch ex As Exception
            logDiagnostic(tb, "Error creating right click stop loss:" & ex.ToString, Nothing)
        End Try
    End Sub
    Public Sub dispose()
        ' Set before the handlers are removed so that a check already running skips firing.
        processed = True
        updateStopLossIndicator(True)
        logDiagnostic(tb, "Right click stop loss, selection id:" & selecId.ToString & " finalised.", Nothing)
        RemoveHandler myLadderGrid.stopLossChanged, AddressOf stopLossChanged
        RemoveHandler tb.pricesDisplayUpdated, AddressOf pricesUpdated
        RemoveHandler LadderPanel.newLadderCreated, AddressOf newLadderCreated
        RemoveHandler tb.marketLoaded, AddressOf marketLoaded
        RemoveHandler tb.stopLossCancelled, AddressOf stopLossCancelled
        processThread = Nothing
        instances.Remove(selecId.ToString)
    End Sub
    Private Delegate Sub disposeDeleg()
    Private Sub pricesUpdated()
        Try
            If IsNothing(processThread) = False Then
                Try
                    ' Join(0) returns False while the previous check is still running, so price
                    ' updates arriving during a check are dropped rather than queued.
                    If processThread.Join(0) = False Then
                        Exit Sub 'already processing
                    End If
                Catch ex As Exception
                End Try
            End If
            processThread = New Threading.Thread(AddressOf pricesUpdatedThread)
            processThread.IsBackground = True
            processThread.Start()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub pricesUpdatedThread()
        SyncLock syncObj
            Try
                If processed = False Then
                    Dim Price As Decimal
                    If betType = "B" Then
                        Price = getBestLayPrice()
                        ' A back bet stops out when the best lay price falls to or below the stop
                        ' odds, e.g. stop 3.0 and best lay 2.9; a price of zero means none is
                        ' available and is ignored.
                        If Price <= odds And Price <> 0 Then
                            fireStopLoss()
                        End If
                    Else
                        Price = getBestBackPrice()
                        If Price >= odds And Price <> 0 Then
                            fireStopLoss()
                        End If
                    End If
                Else
                    ' dispose touches UI event sources, so it is marshalled onto the main form's
                    ' thread.
                    Dim d As New disposeDeleg(AddressOf dispose)
                    MainForm.Invoke(d)
                End If
            Catch ex As Exception
                logDiagnostic(tb, "Error monitoring stop loss price update:" & ex.ToString, Nothing)
            End Try
        End SyncLock
    End Sub
    Private Sub fireStopLoss()
        Try
            logDiagnostic(tb, "Right click stop loss fired at odds:" & odds & " bet type:" & betType & ", cancelling unmatched bets for selection id:" & selecId.ToString, Nothing)
            ' On failure processed stays False, so the next price update retries the whole stop
            ' loss.
            If cancelBetBySelectionId(selecId.ToString, handicap) = False Then
                logDiagnostic(tb, "Right click stop loss fired at odds:" & odds & " bet type:" & betType & ", error cancelling unmatched bets for selection:" & selecId.ToString, Nothing)
                Exit Sub
            End If
            processed = True
            If IsNothing(tb.refreshBetsObj) = False Then
                If My.Settings.streamOrders = True Then
                    ' With order streaming, waits until the stream shows no unmatched bets for the
                    ' selection, so the refreshed net stake reflects the cancellation.
                    Call exchAPI.bfOrderStream.waitForNoUnmatched(tb.currentMarketId, selecId.ToString, handicap, "", "")
                End If
                tb.refreshBetsObj.requestRefreshWait("", "")
            End If
            Dim stake, price As Decimal
            ' A back position is closed with a lay priced the configured number of ticks below the
            ' stop odds; a lay position with a back priced that many ticks above.
            If betType = "B" Then
                stake = tb.getNetStakeById(selecId.ToString, "L")
                price = tb.minusTicks(odds, My.Settings.rightClickStopLossOffset, False)
            Else
                stake = tb.getNetStakeById(selecId.ToString, "B")
                price = tb.addTicks(odds, My.Settings.rightClickStopLossOffset, False)
            End If
            ' Raised even when there is no stake left to close.
            RaiseEvent manualStopLossFired(selecId, Val(tb.currentMarketId))
            If stake >= 0.01D Then
                logDiagnostic(tb, "Right click stop loss placing bet at odds:" & price.ToString & ", stake:" & stake.ToString & ", bet type:" & betType & ", selection id:" & selecId.ToString, Nothing)
                backLaySelection(selecId, price, stake, betType, Nothing, "")
            End If
        Catch ex As Exception
            logDiagnostic(tb, "Right click stop loss, selection id:" & selecId.ToString & ". Error firing stop loss:" & ex.ToString, Nothing)
        End Try
    End Sub
    Private Function cancelBetBySelectionId(ByVal selecId As String, ByVal handicap As Double) As Boolean
        Try
            Dim c As Integer
            Dim cancelretVal As CancelBetsResp
            Dim cancelBets(0) As CancelBets
            Dim tempCancelBets(0) As CancelBets
            Dim st, et As Date
            Dim ts As TimeSpan
            Dim s As Long
            Dim cc As Integer
            Dim NumberChunks, r, Count As Integer
            Dim lastBet As String

            ' Starts at -1 so the first matching bet lands at index 0.
            cc = -1
            st = Now
            'cancel bets:
            If tb.BetsManData.Rows.Count <> 0 Then
                Try
                    For c = 0 To tb.BetsManData.Rows.Count - 1
                        ' Selects unmatched bets ("U") on this selection whose SubMarket text
                        ' equals the handicap.
                        If tb.BetsManData.Rows(c).Item("SelectionId").ToString = selecId And tb.BetsManData.Rows(c).Item("SubMarket").ToString = handicap.ToString And tb.BetsManData.Rows(c).Item("Matched") = "U" Then
                            lastBet = tb.BetsManData.Rows(c).Item("Selection")
                            cc = cc + 1
                            ReDim Preserve cancelBets(cc)
                            cancelBets(cc) = New CancelBets
                            With cancelBets(cc)
                                .betId = Val(tb.BetsManData.Rows(c).Item("ref").ToString)
                            End With
                        End If
                    Next
                Catch ex As Exception
                    ' A failure while scanning the bets table reports cancellation as failed.
                    Return False

                End Try
            End If
            ' In grid layout, every row for the selection gets BetStatus "0", written on the tab's
            ' UI thread.
            If tb.betfairInterfaceType = LayoutType.Grid Then
                For c = 0 To tb.BetsData.Rows.Count - 1
                    If tb.BetsData.Rows(c).Item("SelectionId").ToString = selecId Then
                        setGridData(c, "BetStatus", "0")
                    End If
                Next
            End If
            ' Bets are sent in chunks of at most 20: e.g. 45 bets gives Int(2.25) = 2, plus one
            ' for the remainder of 5, so chunks of 20, 20 and 5.
            NumberChunks = Int(cancelBets.Length / 20)
            If cancelBets.Length Mod 20 <> 0 Then
                NumberChunks = NumberChunks + 1
            End If
            Count = 0
            cancelBetBySelectionId = True
            ' cancelBets always has one slot, which stays Nothing when no bet matched; then
            ' nothing is sent and the result is True.
            If IsNothing(cancelBets(0)) = False Then
                For r = 1 To NumberChunks
                    c = 0
                    Do
                        ' Resizing from index 0 at each chunk start shrinks the array, so each
                        ' request holds exactly that chunk's bets.
                        ReDim Preserve tempCancelBets(c)
                        tempCancelBets(c) = cancelBets(Count)
                        Count = Count + 1
                        c = c + 1
                    Loop Until c = 20 Or Count > cancelBets.Length - 1
                    cancelretVal = tb.bf1.cancelBets(tempCancelBets, tb.currentMarketId, False, 0, tb.ausMarket, 30000)
                    If cancelretVal.errorCode = 0 Then
                        et = Now
                        ts = et.Subtract(st)
                        s = ts.TotalMilliseconds
                        For c = 0 To cancelretVal.betResults.Length - 1
                            'deal with partially cancelled orders
                            If tb.bf1.getBet(cancelretVal.betResults(c).betId, tb.ausMarket, False, 30000, False).bet.matchedSize = 0 Then
                                tb.removeAutoBet(cancelretVal.betResults(c).betId)
                            End If
                        Next
                    Else
                        ' One failed chunk makes the result False, but the remaining chunks are
                        ' still sent.
                        cancelBetBySelectionId = False
                    End If
                Next
            End If
            Exit Function
        Catch ex As Exception
            cancelBetBySelectionId = False
        End Try
    End Function
    Private Sub setGridData(ByVal r As Integer, ByVal colName As String, ByVal v As String)
        Dim d As New setGridDataDeleg(AddressOf setGridData1)
        ' Invoke blocks until the tab's UI thread has written the cell.
        tb.Invoke(d, New Object() {(r), colName, v})

    End Sub
    Private Sub setGridData1(ByVal r As Integer, ByVal colName As String, ByVal v As String)
        tb.BetsData.Rows(r).Item(colName) = v
    End Sub
    ''' <summary>
    ''' Builds a silent single bet tagged "Right click stop loss" and places it on a background
    ''' thread, so this returns before placement and any error here is swallowed.
    ''' </summary>
    Private Sub backLaySelection(ByVal selectionId As Long, ByVal odds As Decimal, ByVal stake As Decimal, ByVal betType As String, ByVal callBack As PlaceBets.callBackDeleg, ByVal token As String)
        Try

            Dim pb As New PlaceBets
            pb.tabPage = tb
            pb.id = 0
            pb.bidType = betType
            pb.odds = odds.ToString
            pb.stake = stake.ToString
            pb.closeTrade = False
            pb.tickTrade = False
            pb.ausMarket = False
            pb.marketId = tb.currentMarketId
            pb.selecIds = selectionId.ToString
            pb.selection = ""
            pb.marketType = ""
            pb.multiBetDescription(0) = "Right click stop loss"
            pb.autoBetUpdate = Nothing
            pb.silent = True
            pb.tradingMode = False
            pb.mirrorBet = False
            ' The stored keepBet value sets the bet's in-play handling.
            pb.inPlayBetType = keepBet
            pb.callBack = callBack
            pb.token = token
            Dim t As New Threading.Thread(AddressOf pb.backLaySelection)
            t.IsBackground = True
            t.Start()
        Catch ex As Exception
        End Try
    End Sub
    Private Function getBestBackPrice() As Decimal
        Dim lay As Decimal
        ' Passes the function's own return variable as the back-price output, so the result is
        ' whatever the tab writes there.
        Call tb.getBestOddsBySelecId(marketId, selecId, getBestBackPrice, lay)
    End Function
    Private Function getBestLayPrice() As Decimal
        Dim back As Decimal
        Call tb.getBestOddsBySelecId(marketId, selecId, back, getBestLayPrice)
    End Function
    Private Sub newLadderCreated()
        ' Resetting to zero makes updateStopLossIndicator redraw on the new ladder, which it would
        ' otherwise skip because the odds have not changed.
        lastLadderStopLossIndicatorOdds = 0
        updateStopLossIndicator(False)
    End Sub
    Private Sub marketLoaded()
        dispose()
    End Sub
    Private Sub updateStopLossIndicator(ByVal clearIndicator As Boolean)
        Try
            Dim oppositeBetType As String
            If betType = "B" Then
                oppositeBetType = "L"
            Else
                oppositeBetType = "B"
            End If
            ' Clears the old mark when the stop odds moved or a clear is requested, e.g. last 3.0
            ' and new odds 2.8 sends 3.0 with stake 0.
            If lastLadderStopLossIndicatorOdds <> 0 And (odds <> lastLadderStopLossIndicatorOdds Or clearIndicator) Then
                RaiseEvent stopLossIndicatorUpdated(selecId, tb.currentMarketId, lastLadderStopLossIndicatorOdds, 0, oppositeBetType)
            End If
            ' Then draws the new mark with stake -1 and remembers it, continuing the example at
            ' 2.8.
            If odds <> 0 AndAlso (clearIndicator = False And odds <> lastLadderStopLossIndicatorOdds) Then
                RaiseEvent stopLossIndicatorUpdated(selecId, tb.currentMarketId, odds, -1, oppositeBetType)
                lastLadderStopLossIndicatorOdds = odds
            End If
        Catch ex As Exception
            logDiagnostic(tb, "Error updating stop loss indicator:" & ex.ToString, Nothing)
        End Try
    End Sub
    Private Sub stopLossChanged(ByVal offsetBetType As String, ByVal oldPrice As Decimal, ByVal newPrice As Decimal, ByVal marketId As Integer, ByVal selecId_ As Long)
        Try
            ' Applies only to this selection on the market currently shown, compared as text.
            If selecId_ = selecId And marketId.ToString = tb.currentMarketId Then
                odds = newPrice
                ' Clearing first removes the mark at the old odds before drawing at the new price.
                updateStopLossIndicator(True)
                updateStopLossIndicator(False)
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub stopLossCancelled(ByVal selecId_ As Integer)
        ' A selection id of zero cancels every instance attached to this tab.
        If selecId_ = 0 Or selecId_ = selecId Then
            dispose()
        End If
    End Sub
End Class
