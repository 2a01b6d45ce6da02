' Handles the actions raised from a betting tab page's price grid. It turns stake inputs into
' stored stakes, places green-up (level profit) bets through backLaySelection, steps odds offsets,
' opens chart and conditional-bet windows, and clears or resizes the price area. Most actions read
' and write the shared BetsData table by row index r. Grid-wide display changes are applied to
' this page's gridInterface first and then to the gridInterface of every page in TabControl2. Most
' methods swallow or only log exceptions, so a failure leaves the grid as it was and does not
' reach the caller.
Option Explicit On

Partial Public Class betfairTabPage
    Inherits System.Windows.Forms.TabPage

    ''' <summary>
    ''' Returns the stake to submit. Backs pass through unchanged, and lays are scaled by the
    ''' staking mode, which line markets force to mode 0. For example, stake 10 at odds 3 gives 5.00
    ''' in mode 1 (10/2) and 3.33 in mode 2 (10/3). An unknown bidType or mode leaves the Decimal
    ''' return at its default of 0. Odds of exactly 1 in mode 1 divide a Decimal by zero, which
    ''' throws, and the Catch then returns 0.
    ''' </summary>
    Function calcStake(ByVal bidType As String, ByVal odds As Decimal, ByVal stake As Decimal) As Decimal
        Try
            Dim stakingMode As Integer = Module1.stakingMode
            If lineMarket = True Then stakingMode = 0
            Select Case bidType
                Case "B"
                    calcStake = stake
                Case "L" '0=per point profit, 1=target profit, 2=per point loss
                    Select Case stakingMode
                        Case 0
                            calcStake = stake
                        Case 1
                            If odds <> 0 Then
                                calcStake = Math.Round(stake / (odds - 1), 2)
                            Else
                                calcStake = 0
                            End If
                        Case 2
                            If odds <> 0 Then
                                calcStake = Math.Round(stake / odds, 2)
                            Else
                                calcStake = 0
                            End If
                    End Select
            End Select
        Catch ex As Exception
            calcStake = 0
        End Try
    End Function

    Private Sub StakeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim t As System.Windows.Forms.TextBox
            t = CType(sender, System.Windows.Forms.TextBox)

            ' The sender's name carries both the column and the row, for example "BackStake_5"
            ' writes row 5's Back Stake. Any prefix other than "BackStake" writes Lay Stake
            ' instead. A name without an underscore makes splits(1) throw, and the empty Catch
            ' then drops the edit.
            Dim splits() As String = Split(sender.name, "_")
            Dim r As Integer = Convert.ToInt32(getVal(splits(1)))
            If splits(0) = "BackStake" Then BetsData.Rows(r)("Back Stake") = getVal(t.Text) Else BetsData.Rows(r)("Lay Stake") = getVal(t.Text)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Places the closing bet for row r. altProfit selects the Alt* column set instead of the
    ''' primary one. Trading mode on a non-binary market uses the TradingMode* stakes and only acts
    ''' on rows with BetStatus 3 or 4. Any other case falls to the standard grid branch further
    ''' down.
    ''' </summary>
    Public Sub TakeLevelProfit(ByVal r As Integer, ByVal altProfit As Boolean)
        Try
            If tradingModeCheckBox.Checked And binaryMarket = False Then
                If ((getVal(BetsData.Rows(r)("TradingModeLevelProfitStake").ToString) <> 0) And altProfit = False Or (getVal(BetsData.Rows(r)("AltTradingModeLevelProfitStake").ToString) <> 0) And altProfit = True) Then

                    If (BetsData.Rows(r)("BetStatus").ToString = "3" Or BetsData.Rows(r)("BetStatus").ToString = "4") Then
                        If marketSuspended Then
                            updateActionLabel("Bet not placed, market is suspended.", Color.Red)
                            Exit Sub
                        End If

                        ' Row 0 holding "No Market" marks an empty grid, so nothing is placed for
                        ' any row.
                        If BetsData.Rows(0)("Selection") = "No Market" Then
                            MsgBox("There is no current market")
                            Exit Sub
                        End If
                        Dim levelProfitOdds As String
                        Dim levelProfitStake, backStake As Decimal

                        If altProfit = False Then
                            levelProfitOdds = BetsData.Rows(r).Item("LevelProfitOdds").ToString
                            levelProfitStake = getVal(BetsData.Rows(r)("TradingModeLevelProfitStake").ToString)
                        Else
                            levelProfitOdds = BetsData.Rows(r).Item("AltLevelProfitOdds").ToString
                            levelProfitStake = getVal(BetsData.Rows(r)("AltTradingModeLevelProfitStake").ToString)
                        End If
                        If getVal(levelProfitOdds) = 0 Then
                            MsgBox("There are no odds available")
                            Exit Sub
                        End If

                        Select Case BetsData.Rows(r)("BetStatus").ToString
                            Case "3" 'back
                                ' Back case. availablePositive is the open back's profit, (matched
                                ' odds - 1) x requested stake. For example, 10 matched at 3.0
                                ' gives 20. A closing lay of 8 at 4.0 costs (4 - 1) x 8 = 24,
                                ' giving -4. Since -4 is not below -10 (the original stake), the
                                ' lay is sent.
                                Dim availablePositive As Decimal = Math.Round((getVal(BetsData.Rows(r)("MatchedOdds").ToString) - 1) * getVal(BetsData.Rows(r).Item("RequestedStake").ToString), 2)
                                backStake = Math.Round((getVal(levelProfitOdds) - 1) * levelProfitStake, 2)
                                Dim availableNegative As Decimal = availablePositive - backStake

                                If availableNegative >= -getVal(BetsData.Rows(r).Item("RequestedStake").ToString) Then
                                    Dim res As Integer
                                    res = backLaySelection("Trading mode green up", r, "L", levelProfitOdds, Format(levelProfitStake, "0.00"), True, False, False, True, True, False, True, -2, -1, -1, False, False, False, False, 0, False, 0, False, False, Nothing, BetsData.Rows(r)("SelectionId").ToString, False, "", 0, False)
                                    ' A return of 1 from backLaySelection is the only case that
                                    ' resets BetStatus to "0", so a rejected bet keeps the row
                                    ' eligible for another attempt.
                                    If res = 1 Then
                                        BetsData.Rows(r)("BetStatus") = "0"
                                    End If
                                Else
                                    MsgBox("Request to close trade not placed because it would result in a bigger loss than your original liability.")
                                End If
                            Case "4" 'lay
                                Dim availablePositive, availableNegative As Decimal
                                ' Lay case, with the roles swapped. The closing back's return
                                ' (lpOdds - 1) x lpStake minus the original lay liability (matched
                                ' odds - 1) x requested stake must be no lower than minus that
                                ' liability.
                                availablePositive = Math.Round((getVal(levelProfitOdds) - 1) * levelProfitStake, 2)
                                backStake = Math.Round((getVal(BetsData.Rows(r)("MatchedOdds").ToString) - 1) * getVal(BetsData.Rows(r).Item("RequestedStake").ToString), 2)
                                availableNegative = availablePositive - backStake
                                If availableNegative >= -backStake Then
                                    Dim res As Integer
                                    res = backLaySelection("Trading mode green up", r, "B", levelProfitOdds, Format(levelProfitStake, "0.00"), True, False, False, True, True, False, True, -2, -1, -1, False, False, False, False, 0, False, 0, False, False, Nothing, BetsData.Rows(r)("SelectionId").ToString, False, "", 0, False)
                                    If res = 1 Then
                                        BetsData.Rows(r)("BetStatus") = "0"
                                    End If
                                Else
                                    MsgBox("Request to close trade not placed because it would result in a bigger loss than your original liability.")
                                End If
                        End Select
                    End If

                End If
            Else
                ' Standard grid. The bet type column decides between back and lay. Stakes below
                ' 0.01, including zero and non-numeric text read through getVal, place nothing.
                If altProfit = False Then
                    If BetsData.Rows(r).Item("LevelProfitBetType").ToString <> "" And Convert.ToDouble(getVal(BetsData.Rows(r)("LevelProfitStake").ToString)) >= 0.01 Then
                        If BetsData.Rows(r)("LevelProfitBetType").ToString = "B" Then
                            backLaySelection("Standard grid green up", r, "B", getVal(BetsData.Rows(r)("LevelProfitOdds").ToString), Format(getVal(BetsData.Rows(r)("LevelProfitStake").ToString), "0.00"), False, False, False, True, True, False, True, -2, -1, -1, False, False, False, False, 0, False, 0, False, False, Nothing, BetsData.Rows(r)("SelectionId").ToString, False, "", 0, False)
                        Else
                            backLaySelection("Standard grid green up", r, "L", getVal(BetsData.Rows(r)("LevelProfitOdds").ToString), Format(getVal(BetsData.Rows(r)("LevelProfitStake").ToString), "0.00"), False, False, False, True, True, False, True, -2, -1, -1, False, False, False, False, 0, False, 0, False, False, Nothing, BetsData.Rows(r)("SelectionId").ToString, False, "", 0, False)
                        End If
                    End If
                Else
                    If BetsData.Rows(r)("AltLevelProfitBetType").ToString <> "" And Convert.ToDouble(getVal(BetsData.Rows(r)("AltLevelProfitStake").ToString)) >= 0.01 Then
                        ' Only the first character of the alt bet type is compared, so any value
                        ' starting with "B" backs and every other non-empty value lays.
                        If Mid(BetsData.Rows(r)("AltLevelProfitBetType").ToString, 1, 1) = "B" Then
                            backLaySelection("Standard grid green up", r, "B", getVal(BetsData.Rows(r)("AltLevelProfitOdds").ToString), Format(getVal(BetsData.Rows(r)("AltLevelProfitStake").ToString), "0.00"), False, False, False, True, True, False, True, -2, -1, -1, False, False, False, False, 0, False, 0, False, False, Nothing, BetsData.Rows(r)("SelectionId").ToString, False, "", 0, False)
                        Else
                            backLaySelection("Standard grid green up", r, "L", getVal(BetsData.Rows(r)("AltLevelProfitOdds").ToString), Format(getVal(BetsData.Rows(r)("AltLevelProfitStake").ToString), "0.00"), False, False, False, True, True, False, True, -2, -1, -1, False, False, False, False, 0, False, 0, False, False, Nothing, BetsData.Rows(r)("SelectionId").ToString, False, "", 0, False)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            logDiagnostic(Me, ex.ToString, Nothing)
            updateActionLabel("Bet not placed, an error occurred.", Color.Red)
        End Try
    End Sub

    ''' <summary>
    ''' The offsets are kept per row in BetsData, so repeated clicks accumulate. displayOffsetPrices
    ''' receives a side and direction code ("B-", "B+", "L-", "L+"). Unrecognised names change
    ''' nothing.
    ''' </summary>
    Public Sub IncDecOddsClick(ByVal r As Integer, ByVal nme As String)
        Try
            If nme = "dec b odds" Then
                BetsData.Rows(r)("backOddsOffset") = getVal(BetsData.Rows(r)("backOddsOffset").ToString) - 1
                displayOffsetPrices(r, "B-")
            End If
            If nme = "inc b odds" Then
                BetsData.Rows(r)("backOddsOffset") = getVal(BetsData.Rows(r)("backOddsOffset").ToString) + 1
                displayOffsetPrices(r, "B+")
            End If
            If nme = "dec l odds" Then
                BetsData.Rows(r)("layOddsOffset") = getVal(BetsData.Rows(r)("layOddsOffset").ToString) - 1
                displayOffsetPrices(r, "L-")
            End If
            If nme = "inc l odds" Then
                BetsData.Rows(r)("layOddsOffset") = getVal(BetsData.Rows(r)("layOddsOffset").ToString) + 1
                displayOffsetPrices(r, "L+")
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Empties every price container by repeatedly removing Controls(0) until the collection is
    ''' empty.
    ''' </summary>
    Private Sub removePricesControls()

        Try
            pricesPanelTableLayoutPanel.removeAllGrids()

            Dim c As Object
            While pricesHeaderRightPanel.Controls.Count <> 0
                c = pricesHeaderRightPanel.Controls(0)
                pricesHeaderRightPanel.Controls.Remove(c)
            End While

            While laddersContainer.panel1.Controls.Count <> 0
                c = laddersContainer.panel1.Controls(0)
                laddersContainer.panel1.Controls.Remove(c)
                ' Only LadderPanel instances are disposed. All other removed controls are just
                ' detached.
                If TypeOf c Is LadderPanel Then c.Dispose()
            End While

            While laddersContainer.panel2.Controls.Count <> 0
                c = laddersContainer.panel2.Controls(0)
                laddersContainer.panel2.Controls.Remove(c)
            End While

            ' The horizontal scroll is reset before the content is cleared, so the next set of
            ' controls starts at the left edge.
            pricesPanel.ContentPanel.HorizontalScroll.Value = 0
            While pricesPanel.ContentPanel.Controls.Count <> 0
                c = pricesPanel.ContentPanel.Controls(0)
                pricesPanel.ContentPanel.Controls.Remove(c)
            End While
        Catch ex As Exception
            logDiagnostic(Me, ex.ToString, Nothing)
        End Try

    End Sub

    Public Sub selectionClick(ByVal r As Integer)
        Try
            ' An empty BetsData opens no chart.
            If BetsData.Rows.Count <> 0 Then
                If asianMarket = False And 0 Then
                    Dim t As New Stopwatch
                    Dim popup As New SelectionChart(Me)
                    popup.idx = r
                    t.Reset()
                    t.Start()
                    popup.Show()
                    t.Stop()
                    popup.Owner = MainForm
                Else
                    ' Builds the chart address from the market id and the runner at index r, so r
                    ' must also be a valid index into marketDetails.runners. Case 1 adds the
                    ' selection id and handicap, and case 2 uses a fixed GBP path. Any other
                    ' compileExchange shows the popup with no chart loaded.
                    Dim popup As New BetfairPopupChart
                    Dim eventType As String = marketDetails.eventType
                    popup.Owner = MainForm
                    popup.Show()
                    Select Case compileExchange
                        Case 1 'live betfair screen
                            popup.showChart("https://graphs.betfair.com/#/" & marketDetails.completeMarketId & "/" & marketDetails.runners(r).selectionId & "/" & marketDetails.runners(r).handicap, currentMarket)
                        Case 2 'betdaq screen
                            popup.showChart("https://data.betdaq.com/#/gbe.exchange.datasite/" & marketDetails.completeMarketId & "/1/GBP/" & marketDetails.runners(r).selectionId, currentMarket)

                    End Select
                End If
            End If
        Catch ex As Exception
            logDiagnostic(Me, ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' One StopLossBetsForm is created on first use and kept in stopLBetsForm. Later clicks add
    ''' their row to that same form and show it again.
    ''' </summary>
    Public Sub conditionalBetColClicked(ByVal r As Integer)
        If IsNothing(stopLBetsForm) Then
            stopLBetsForm = New StopLossBetsForm(Me)
        End If
        stopLBetsForm.addSelection(r, False)
        stopLBetsForm.Show()
    End Sub

    Private Sub ladderChartClick(ByVal r As Integer)
        Try
            Select Case compileExchange
                Case 1
                    Dim popup As New SelectionChart(Me)
                    popup.idx = r
                    ' The SelectionChart is shown while hidden and only then made visible, and its
                    ' owner is assigned after it appears.
                    popup.Visible = False
                    popup.Show()
                    popup.Visible = True
                    popup.Owner = MainForm
                Case 2
                    Dim popup As New BetfairPopupChart
                    popup.Owner = MainForm
                    popup.Show()
                    popup.showChart("https://data.betdaq.com/#/gbe.exchange.datasite/" & marketDetails.completeMarketId & "/1/GBP/" & marketDetails.runners(r).selectionId, currentMarket)

            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only a top-level page (no parentTabPage) lays out the table. Table row 0 is this page's own
    ''' grid, and row i is the grid of TabControl2 page i - 1. Each grid recomputes its size before
    ''' its height h is copied into its table row.
    ''' </summary>
    Public Sub resizeTableLayout()
        Try
            If IsNothing(parentTabPage) = False Then Exit Sub
            Dim gi As StandardGridPanel


            For i As Integer = 0 To pricesPanelTableLayoutPanel.rowCount - 1
                If i = 0 Then
                    gi = Me.gridInterface
                Else

                    gi = CType(TabControl2.TabPages(i - 1), betfairTabPage).gridInterface
                End If
                gi.setSize()
                pricesPanelTableLayoutPanel.setGridHeight(i, gi.h)
            Next

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Toggles headers on this grid and on every child page's grid. Then resizeTableLayout is
    ''' called, because the grid heights it reads come from setSize after the change.
    ''' </summary>
    Public Sub toggleColumnHeadersVisible()

        Try

            gridInterface.toggleColumnHeadersVisible()
            If TabControl2.TabCount > 0 Then
                For i As Integer = 0 To TabControl2.TabCount - 1
                    CType(TabControl2.TabPages(i), betfairTabPage).gridInterface.toggleColumnHeadersVisible()
                Next
            End If
            resizeTableLayout()
        Catch ex As Exception
        End Try
    End Sub

    Public Sub toggleStakeButtonsVisible()
        Try
            ' The header panel is flipped once, and its new state is then assigned, not toggled,
            ' to every grid. This keeps all grids in step with the panel even if one was out of
            ' sync before.
            pricesHeaderPanel.Visible = Not pricesHeaderPanel.Visible
            gridInterface.stakeButtonsVisible = pricesHeaderPanel.Visible


            If TabControl2.TabCount > 0 Then
                For i As Integer = 0 To TabControl2.TabCount - 1
                    CType(TabControl2.TabPages(i), betfairTabPage).gridInterface.stakeButtonsVisible = pricesHeaderPanel.Visible
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
