' Handles the per-market pieces of a coupon, where a top-level page (parentTabPage is Nothing)
' holds child betfairTabPage instances in TabControl2, and each child shows one extra market at a
' numbered layoutRow. Grid helpers map column names to column numbers, apply the chosen sort to
' the BetsData view, and flag odds cells that have unmatched bets. The top-level page pushes its
' tick offset to every child and routes cancel requests to the page picked by selectedLayoutRow.
' deleteCouponMarket removes a child and renumbers the rows after it, or promotes the first child
' when the top-level page's own market is removed, and then adjusts stream subscriptions.
Imports Betting_Assistant.exchAPI
Imports BetfairWebAPI
Imports LiveStreamAPI
Imports IRemoteLib
Imports RaldadorRecord
Imports EO.WebBrowser
Imports System.Net.Http
Imports System.Runtime.InteropServices.Marshal

Partial Public Class betfairTabPage
    Inherits TabPage

    ''' <summary>
    ''' Returns a 1-based column number for a column name. Paired or tripled names share one column,
    ''' so "back odds 1", "back odds 2" and "back odds 3" all give 12.
    ''' </summary>
    Function getGridColumnNr(colName As String) As Byte
        Select Case colName
            Case "silk" : Return 1
            Case "saddlecloth" : Return 2
            Case "selection" : Return 3
            Case "AutoBet" : Return 4
            Case "conditional bet" : Return 5
            Case "reverse" : Return 6
            Case "dutch" : Return 7
            Case "price history" : Return 8
            Case "wom" : Return 9
            Case "dec b odds", "inc b odds" : Return 10
            Case "alt back stake" : Return 11
            Case "back odds 1", "back odds 2", "back odds 3" : Return 12
            Case "projected SP Back", "projected SP Lay" : Return 13
            Case "lay odds 1", "lay odds 2", "lay odds 3" : Return 14
            Case "alt lay stake" : Return 15
            Case "layToBack" : Return 16
            Case "lay @ 1000" : Return 17
            Case "dec l odds", "inc l odds" : Return 18
            Case "back stake" : Return 19
            Case "lay stake" : Return 20
            Case "profit" : Return 21
            Case "level profit", "alt level profit" : Return 22
            Case "reduction factor" : Return 23
            Case "last price matched" : Return 24
            Case "total matched" : Return 25
            Case "custom1" : Return 26
            Case "custom2" : Return 27
            Case "custom3" : Return 28
            Case "custom4" : Return 29
            Case "custom5" : Return 30
            Case "custom6" : Return 31
            Case "custom7" : Return 32
            Case "custom8" : Return 33
            Case "custom9" : Return 34
            Case "custom10" : Return 35
            Case "custom11" : Return 36
            Case "custom12" : Return 37
            Case "custom13" : Return 38
            Case "custom14" : Return 39
            Case "custom15" : Return 40
            Case "custom16" : Return 41
            Case "custom17" : Return 42
            Case "custom18" : Return 43
            Case "custom19" : Return 44
            Case "custom20" : Return 45
            Case "custom21" : Return 46
            Case "custom22" : Return 47
            Case "custom23" : Return 48
            Case "custom24" : Return 49
            Case "stall draw" : Return 50
            Case "matched weight" : Return 51
            Case "horseNotes" : Return 52
            Case "layToBackAvgOdds" : Return 53
            Case "toteDividend" : Return 54
        End Select
        ' Any name not listed gives 0, which is outside the 1 to 54 range used above.
        Return 0
    End Function

    ''' <summary>
    ''' Turns the gridSortOrder index into a DataView sort expression on BetsData. An index outside
    ''' 0 to 8 leaves the current sort unchanged.
    ''' </summary>
    Private Sub sortStandardGrid()
        Select Case gridSortOrder.SelectedIndex
            Case 0 : BetsData.DefaultView.Sort = "index ASC"
            Case 1 : BetsData.DefaultView.Sort = "Back Odds 1 ASC"
            Case 2 : BetsData.DefaultView.Sort = "Lay Odds 1 ASC"
            Case 3 : BetsData.DefaultView.Sort = "raceCardNo ASC"
            Case 4 : BetsData.DefaultView.Sort = "Selection ASC"
            ' Stall-draw sorts call sortStallDraw with the direction flag and then sort on
            ' customSortIndex. Case 8 sorts on that column without calling sortStallDraw first.
            Case 5 : gridInterface.grid.sortStallDraw(True) : BetsData.DefaultView.Sort = "customSortIndex ASC"
            Case 6 : gridInterface.grid.sortStallDraw(False) : BetsData.DefaultView.Sort = "customSortIndex ASC"
            Case 7 : BetsData.DefaultView.Sort = "totalMatched DESC"
            Case 8 : BetsData.DefaultView.Sort = "customSortIndex ASC"
        End Select
        ' Silks are refreshed only on the first sort, and only in grid layout. initialSort is
        ' cleared in every case, so later sorts never refresh silks here.
        If initialSort And betfairInterfaceType = LayoutType.Grid Then
            gridInterface.refreshSilks()
        End If
        initialSort = False
    End Sub

    ''' <summary>
    ''' Returns True as soon as any stopLossActive element is True. It returns False when the form
    ''' is Nothing, the array is empty, or an exception is swallowed.
    ''' </summary>
    Function areConditionalBets() As Boolean
        Try
            If Not IsNothing(stopLBetsForm) Then
                ' Exit Try jumps past the loop to the final Return False.
                If stopLBetsForm.stopLossActive.Length = 0 Then Exit Try
                For x = 0 To stopLBetsForm.stopLossActive.Length - 1
                    If stopLBetsForm.stopLossActive(x) = True Then Return True
                Next
            End If
        Catch ex As Exception

        End Try
        Return False
    End Function

    Function lightenColor(col As Color) As Color
        ' The 0.8 factor is passed to ControlPaint.Light, which gives a lighter shade of col.
        Return ControlPaint.Light(col, 0.8)
    End Function

    ''' <summary>
    ''' Sets odds(0..2) to True where the row's first three betType odds have an unmatched bet.
    ''' betType must match the column prefix, such as "Back" or "Lay". Entries are only ever set,
    ''' never cleared, so the caller must reset the array.
    ''' </summary>
    Sub getUnmatchedAt(r As Integer, betType As String, ByRef odds() As Boolean)
        ' The selection ID is read before the empty check, so a bad r still throws.
        Dim currentOdds As Decimal, selecId As String = BetsData.Rows(r).Item("SelectionId").ToString
        If BetsManData.Rows.Count = 0 Then Exit Sub
        For rr = 1 To 3
            currentOdds = getOdds(BetsData.Rows(r).Item(betType + " Odds " + rr.ToString).ToString)
            ' The key is the odds with two decimals, a bar, then the selection ID. For example,
            ' odds 2.5 on selection 123 give "2.50|123".
            If unmatchedOdds.Contains(Format(currentOdds, "0.00") + "|" + selecId) Then
                odds(rr - 1) = True
            End If
        Next
    End Sub

    Private Sub cancelBetsButton1_Click(sender As Object, e As EventArgs) Handles cancelBetsButton1.Click
        Try
            ' selectedLayoutRow 0 means this page. Any other value n means the child at
            ' TabControl2 index n-1.
            If selectedLayoutRow = 0 Then
                cancelUnmatched(False, "", "", True)
            Else
                CType(TabControl2.TabPages(selectedLayoutRow - 1), betfairTabPage).cancelUnmatched(False, "", "", True)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub clearStopLoss(selecId As String)
        Try
            ' Val turns the ID into a number, and a non-numeric ID gives 0. The ladder bets are
            ' refreshed only after the event has been raised.
            RaiseEvent stopLossCancelled(Val(selecId))
            updateAllLadderBets()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ladderCancelAllButton_Click(sender As Object, e As EventArgs) Handles ladderCancelAllButton.Click
        Try
            cancelUnmatched(False, "", "", True)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub pricesHeaderPanel_Click(sender As Object, e As EventArgs) Handles pricesHeaderPanel.Click
        Try
            ' Blanks both odds offsets on every row.
            For x = 0 To BetsData.Rows.Count - 1
                BetsData.Rows(x).Item("backOddsOffset") = ""
                BetsData.Rows(x).Item("layOddsOffset") = ""
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub tickOffset_ValueChanged(sender As Object, e As EventArgs) Handles tickOffset.ValueChanged
        Try
            ' Only the top-level page updates the status bar and children. A child whose
            ' parentTabPage is set stops here, including when the loop below sets its value.
            If Not IsNothing(parentTabPage) Then Exit Try
            If tickOffset.Value > 0 Then
                MainForm.StatusBarPanel4.Text = "Tick offset: " & tickOffset.Value
            Else
                MainForm.StatusBarPanel4.Text = "Tick offset: off"
            End If
            If TabControl2.TabCount = 0 Then Exit Try
            For x = 0 To TabControl2.TabCount - 1
                CType(TabControl2.TabPages(x), betfairTabPage).tickOffset.Value = tickOffset.Value
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' For a child page, this removes the child. For the top-level page with children, it promotes
    ''' the first child's market. Stream handling follows, controlled by unsubStream and
    ''' resubStream.
    ''' </summary>
    Sub deleteCouponMarket(Optional unsubStream As Boolean = True, Optional resubStream As Boolean = True)
        Try
            Dim exchInterface As betfairTabPage = Nothing, tpCount As Integer
            If Not IsNothing(parentTabPage) Then
                ' If the page being removed is selected, the next child is selected. If there is
                ' no next child, the previous child is selected, or the parent when this was row
                ' 1. A child at row L sits at TabControl2 index L-1.
                If parentTabPage.selectedLayoutRow = layoutRow Then
                    If layoutRow < parentTabPage.TabControl2.TabCount Then
                        exchInterface = parentTabPage.TabControl2.TabPages(layoutRow)
                        exchInterface.selectCouponMarket(True)
                    Else
                        If layoutRow = 1 Then
                            exchInterface = parentTabPage
                            parentTabPage.selectCouponMarket(True)
                        Else
                            exchInterface = parentTabPage.TabControl2.TabPages(layoutRow - 2)
                            exchInterface.selectCouponMarket(True)
                        End If
                    End If
                End If

                Dim thisGridPan As Control = parentTabPage.pricesPanelTableLayoutPanel.getGridControl(layoutRow)
                parentTabPage.pricesPanelTableLayoutPanel.removeGridControl(thisGridPan)
                RaiseEvent removingFromCoupon()
                ' Disposing the page takes it out of TabControl2, so the count read next excludes
                ' it.
                Me.Dispose(True)
                tpCount = parentTabPage.TabControl2.TabPages.Count + 2
                ' Rows after the removed one move down by one, and selectedLayoutRow follows them.
                ' Example: with rows 1 to 3, removing row 2 leaves a count of 2, so tpCount is 4
                ' and the loop runs x = 2 only. Index 1, formerly row 3, becomes row 2, and a
                ' selectedLayoutRow of 3 becomes 2. Removing row 3 gives 3 < 4 false, so nothing
                ' is renumbered.
                If layoutRow + 1 < tpCount Then
                    For x = layoutRow To tpCount - 2
                        CType(parentTabPage.TabControl2.TabPages(x - 1), betfairTabPage).layoutRow -= 1
                        If CType(parentTabPage.TabControl2.TabPages(x - 1), betfairTabPage).layoutRow + 1 = parentTabPage.selectedLayoutRow Then
                            parentTabPage.selectedLayoutRow -= 1
                        End If
                    Next
                End If
                parentTabPage = Nothing
            Else
                ' The first child's market becomes the main coupon market. That child is then
                ' deleted without unsubscribing its stream, because its market stays in use here.
                If TabControl2.TabCount <> 0 Then
                    mainCouponMarketId = CType(TabControl2.TabPages(0), betfairTabPage).currentMarketId
                    mainCouponMarketNode = CType(TabControl2.TabPages(0), betfairTabPage).currentMarketNode

                    CType(TabControl2.TabPages(0), betfairTabPage).deleteCouponMarket(False, True)
                    ' The old ID and node are captured before loadCouponMarkets, so the
                    ' unsubscribe uses the market this page held on entry.
                    Dim oldMarketId As String = Me.currentMarketId, oldMarketNode As eventTreeNode = Me.currentMarketNode
                    Me.loadCouponMarkets()
                    ' The old market has already been unsubscribed below, so the common block
                    ' further down is skipped.
                    unsubStream = False
                    Select Case compileExchange
                        Case 1
                            bfStream.unsubscribeMarket(oldMarketId, True, -1)
                        Case 2

                    End Select
                    bfStream.subscribeAllMarkets()
                    If Not IsNothing(Me.currentMarketNode) And Not IsNothing(betfairTennisScores) And False Then
                        unsubTennisScores(oldMarketNode)
                    End If
                End If
            End If
            ' The neighbour is selected again after the removal and renumbering.
            If Not IsNothing(exchInterface) Then exchInterface.selectCouponMarket(True)
            closing = True
            ' On exchange 1, only this market is unsubscribed, passing resubStream and
            ' thisTabIndex. On exchange 2, all markets are resubscribed, but only when price
            ' streaming is enabled.
            If unsubStream Then
                Select Case compileExchange
                    Case 1 : bfStream.unsubscribeMarket(Me.currentMarketId, resubStream, thisTabIndex)
                    Case 2 : If My.Settings.streamPrices Then bqStream.subscribeAllMarkets()
                End Select
                If Not IsNothing(Me.currentMarketNode) And Not IsNothing(betfairTennisScores) And False Then
                    unsubTennisScores(Me.currentMarketNode)
                End If
            End If
        Catch ex As Exception
            ' Errors are logged rather than rethrown, so a removal can stop partway through.
            logDiagnostic(Me, ex.ToString(), Nothing)
        End Try
    End Sub

    Sub switchInterfaceCoupon()
        Try
            ' And binds tighter than Or, so this reads as a child page, or a top-level page with
            ' children. Either case opens the pop-up ladder instead of switching, and only a
            ' standalone page goes on to switch.
            If Not IsNothing(parentTabPage) Or IsNothing(parentTabPage) And TabControl2.TabCount > 0 Then
                gridInterface.openPopUpLadder()
                Exit Try
            End If
            ' An active Excel link blocks the switch and shows a message.
            If xlLinkActive Or xlLinkActive1 Then MsgBox("Cannot switch to ladder interface when Excel logging is active.") : Exit Try
            If IsNothing(parentTabPage) Then
                ' Leaving grid layout records the current market as the main coupon market before
                ' changeInterface runs.
                If betfairInterfaceType = LayoutType.Grid Then
                    Me.mainCouponMarketId = currentMarketId
                    Me.mainCouponMarketNode = currentMarketNode

                End If
                changeInterface(currentMarketId)
                ' After the switch, ladder layout refreshes ladder bets. Any other layout marks
                ' the bets update as failed and then requests a bets refresh.
                If betfairInterfaceType = LayoutType.Ladder Then
                    updateAllLadderBets()
                Else
                    updateMyBetsFailed = True
                    requestBetsRefreshWaitReady()
                End If
            Else
                ' The parent is moved to this child's market with goMarket before its interface
                ' changes.
                If parentTabPage.betfairInterfaceType = LayoutType.Grid Then
                    parentTabPage.mainCouponMarketId = parentTabPage.currentMarketId
                    parentTabPage.mainCouponMarketNode = parentTabPage.currentMarketNode
                    parentTabPage.goMarket(currentMarketNode, False, False, True, Nothing)
                End If
                parentTabPage.changeInterface(currentMarketId)
                If parentTabPage.betfairInterfaceType = LayoutType.Ladder Then
                    parentTabPage.updateAllLadderBets()
                Else
                    parentTabPage.updateMyBetsFailed = True
                    parentTabPage.requestBetsRefreshWaitReady()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
