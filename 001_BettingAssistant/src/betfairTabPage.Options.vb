' Holds the option and display helpers of the betting tab page. Property setters and event
' handlers switch controls on or off, copy option values to another tab page, and refresh text
' shown in the quick pick panel. The data helpers read from the BetsData and BetsManData tables.
' They reset the market grid to a placeholder row, turn tote dividends into adjusted per-row
' values, estimate the liability of a new bet and place SP bets through backLaySelection.
Imports System.IO
Imports System.Security.Cryptography.X509Certificates
Imports EO.Base
Imports RaldadorRecordIRemote
Imports System.Net
Imports Betting_Assistant.Module1

Partial Public Class betfairTabPage
    Inherits System.Windows.Forms.TabPage

    Public Property showPlaceMarketSelected As Boolean
        Get
            Return showPlaceMarketSelected_
        End Get
        Set(ByVal value As Boolean)
            showPlaceMarketSelected_ = value
            ' Turning this mode on resets the sort selector to its first entry, hides it and its
            ' label, and stops the grid sorting by odds, so the row order stays fixed while the
            ' mode is on.
            If value = True Then
                gridSortOrder.SelectedIndex = 0
                gridSortOrder.Visible = False
                sortOrderLabel.Visible = False
                gridInterface.grid.sortOddsEnabled = False
            Else
                gridSortOrder.Visible = True
                sortOrderLabel.Visible = True
                gridInterface.grid.sortOddsEnabled = True
            End If

        End Set
    End Property

    Private Sub webBrowserException(sender As Object, e As ExceptionEventArgs)

    End Sub

    Private Sub totePoolInfoRefreshed(marketId As String, dividends As Hashtable, placeMarketDividends As Hashtable)
        Try
            ' Results for any market other than the one now shown are ignored. If a lookup or
            ' conversion fails, the catch leaves the remaining toteDividend entries as they were.
            If currentMarketId = marketId Then
                For i = 0 To toteDividend.Length - 1
                    If Not Me.showPlaceMarketSelected Then
                        ' Each dividend d becomes (d - 1.2) / 1.206 + 1, rounded to two places.
                        ' For example, d = 5 gives 3.8 / 1.206 + 1 = 4.15.
                        toteDividend(i) = Math.Round((dividends(BetsData.Rows(i).Item("selectionId").ToString) - 1.2) / 1.206 + 1, 2)
                    Else

                        ' In place market mode the rows alternate. Even indexes use the win
                        ' dividends, and odd indexes use the placeMarketDividends table.
                        If i Mod 2 = 0 Then
                            toteDividend(i) = Math.Round((dividends(BetsData.Rows(i).Item("selectionId").ToString) - 1.2) / 1.206 + 1, 2)
                        Else
                            toteDividend(i) = Math.Round((placeMarketDividends(BetsData.Rows(i).Item("selectionId").ToString) - 1.2) / 1.206 + 1, 2)
                        End If
                    End If
                Next
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub gridAddedOrRemoved(gridCount As Integer)
        ' The controls are checked for Nothing because this handler can run before they exist.
        ' They are shown only when more than one grid is present.
        If Not IsNothing(cancelBetsButton2) Then
            cancelBetsButton2.Visible = gridCount > 1
        End If
        If Not IsNothing(fieldBetApplyToAllMarkets) Then
            fieldBetApplyToAllMarkets.Visible = gridCount > 1
        End If
        ' Only a tab page with no parent changes the main form's place market menu. The menu is
        ' enabled when placeMarketId is not empty.
        If IsNothing(parentTabPage) Then
            MainForm.showPlaceMarketMenu.Enabled = Not placeMarketId = ""
        End If
    End Sub

    Sub updateQuickPickIndicators()
        Try
            Dim str As String = ""
            ' With auto selection on, the flags add to the text. For example, offset 5 with both
            ' waits set gives "Auto 5 min wait SO wait AO".
            If autoSelectMarkets = True Then
                str = "Auto " & selectMarketOffset & " min"
                If waitUntilAfterScheduledOff Then
                    str = str & " wait SO"
                End If
                If waitUntilAfterActualOff Then
                    str = str & " wait AO"
                End If
            Else
                If waitUntilAfterScheduledOff Then
                    str = "Wait SO"
                End If
                ' Without auto selection the text is assigned, not appended, so "Wait AO" replaces
                ' "Wait SO" when both flags are set.
                If waitUntilAfterActualOff Then
                    str = "Wait AO"
                End If
            End If
            If str = "" Then
                quickPickPanel.Text = "Quick pick list"
            Else
                quickPickPanel.Text = "Quick pick list (" & str & ")"
            End If
        Catch ex As Exception

        End Try
    End Sub


    Public Sub updateQuickPickDisplayedLocation()
        ' Adding quickPickPanel to another container's Controls moves it out of its current
        ' parent. The splitter and the top panel are shown only in the above-tree layout.
        If My.Settings.quickPickAboveMarketsTree Then
            quickPickPanel.Dock = DockStyle.Fill
            selectMarketTopPanel.Controls.Add(Me.quickPickPanel)
            selectMarketTopPanel.Visible = True
            quickPickSplitter.Visible = True
        Else
            quickPickPanel.Dock = DockStyle.Left
            pricesHeaderPanel.Controls.Add(Me.quickPickPanel)
            selectMarketTopPanel.Visible = False
            quickPickSplitter.Visible = False
        End If
    End Sub

    Private Function getFile(ByVal url As String) As Stream
        Try
            ' The request skips any cache and times out after 20 seconds for both connecting and
            ' reading. On any failure the function returns Nothing, so callers must check for it.
            ' The caller owns the returned stream.
            Dim xRequest As System.Net.HttpWebRequest = CType(System.Net.WebRequest.Create(url), System.Net.HttpWebRequest)
            xRequest.CachePolicy = New System.Net.Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.NoCacheNoStore)
            xRequest.Timeout = 20000
            xRequest.ReadWriteTimeout = 20000
            Return xRequest.GetResponse().GetResponseStream()
        Catch e As Exception
            Return Nothing
        End Try
    End Function


    Public Sub PlayWav(fileFullPath As String)
        Try
            If soundNotificationsEnabled Then
                Dim shouldPlay As Boolean = False
                ' A year of 1 means lastWavPlayedTime still holds the default DateTime, so no
                ' sound has played yet.
                If lastWavPlayedTime.Year = 1 Then
                    shouldPlay = True
                ElseIf Math.Abs(CInt(DateDiff(DateInterval.Second, Now, lastWavPlayedTime))) >= 10 Then
                    shouldPlay = True
                End If

                If shouldPlay Then
                    Dim player As New PlayWav(fileFullPath)
                    ' The time is recorded before playback starts, so an exception from playWav
                    ' still counts toward the 10 second limit.
                    lastWavPlayedTime = Now
                    player.playWav()
                End If

            End If

        Catch ex As Exception

        End Try


    End Sub

    Public Sub copyOptions(tb As betfairTabPage)
        Try
            ' Copies the stake, odds, offset, stop loss, fill or kill and field bet settings onto
            ' tb in this order. An exception stops the copy partway, and later settings keep tb's
            ' own values.
            tb.stakeInput.Text = Me.stakeInput.Text
            tb.oddsInput.Text = Me.oddsInput.Text
            tb.overrideBackOddsTB.Text = Me.overrideBackOddsTB.Text
            tb.overrideLayOddsTB.Text = Me.overrideLayOddsTB.Text
            tb.backOddsInput.Text = Me.backOddsInput.Text
            tb.cancelAfterMatchCheckBox.Checked = Me.cancelAfterMatchCheckBox.Checked
            tb.keepInPlayCheckbox.Checked = Me.keepInPlayCheckbox.Checked
            tb.keepTickOffsetInPlayCB.Checked = Me.keepTickOffsetInPlayCB.Checked
            tb.dutchProfitInput.Text = Me.dutchProfitInput.Text
            tb.dutchBackRadio.Checked = Me.dutchBackRadio.Checked
            tb.verifyBetsCheckBox.Checked = Me.verifyBetsCheckBox.Checked
            tb.fullStreamCheckBox.Checked = Me.fullStreamCheckBox.Checked
            tb.tradingModeCheckBox.Checked = Me.tradingModeCheckBox.Checked
            tb.overrideOddsCheckBox.Checked = Me.overrideOddsCheckBox.Checked
            tb.overrideLayOddsCheckbox.Checked = Me.overrideLayOddsCheckbox.Checked
            tb.refreshRate.Value = Me.refreshRate.Value
            tb.tickOffset.Value = Me.tickOffset.Value
            tb.tickOffsetFillPerc.Value = Me.tickOffsetFillPerc.Value
            tb.calcTicksAsPercCB.Checked = Me.calcTicksAsPercCB.Checked
            tb.dontWaitOffsetMatchCB.Checked = Me.dontWaitOffsetMatchCB.Checked

            tb.stopLossOptionsPanel.Odds.Text = Me.stopLossOptionsPanel.Odds.Text
            tb.stopLossOptionsPanel.RadioButton1.Checked = Me.stopLossOptionsPanel.RadioButton1.Checked
            tb.stopLossOptionsPanel.RadioButton2.Checked = Me.stopLossOptionsPanel.RadioButton2.Checked
            tb.stopLossOptionsPanel.StopLossEnabled.Checked = Me.stopLossOptionsPanel.StopLossEnabled.Checked
            tb.stopLossOptionsPanel.stopLoss = Me.stopLossOptionsPanel.stopLoss
            tb.stopLossOptionsPanel.Sliding.Checked = Me.stopLossOptionsPanel.Sliding.Checked
            tb.stopLossOptionsPanel.CancelAtInPlay.Checked = Me.stopLossOptionsPanel.CancelAtInPlay.Checked
            tb.stopLossOptionsPanel.LevelLoss.Checked = Me.stopLossOptionsPanel.LevelLoss.Checked
            tb.stopLossOptionsPanel.TicksAsPerc.Checked = Me.stopLossOptionsPanel.TicksAsPerc.Checked
            tb.stopLossOptionsPanel.ChaseIfUnmatched.Checked = Me.stopLossOptionsPanel.ChaseIfUnmatched.Checked
            tb.stopLossOptionsPanel.ChaseDelay.Value = Me.stopLossOptionsPanel.ChaseDelay.Value
            tb.fillKillCheckBox.Checked = Me.fillKillCheckBox.Checked
            tb.fillKillDelay.Value = Me.fillKillDelay.Value
            tb.AutoGreenCB.Checked = Me.AutoGreenCB.Checked
            tb.autoRefreshTickBox.Checked = Me.autoRefreshTickBox.Checked
            tb.fieldBetEnableTickOffset.Checked = Me.fieldBetEnableTickOffset.Checked
            tb.fieldBetEnableStopLoss.Checked = Me.fieldBetEnableStopLoss.Checked
            tb.fieldBetEnableFillOrKill.Checked = Me.fieldBetEnableFillOrKill.Checked
            tb.backOffsetUpDown.Value = Me.backOffsetUpDown.Value
            tb.layOffsetUpDown.Value = Me.layOffsetUpDown.Value
            tb.offsetRequestRightClickCB.Checked = Me.offsetRequestRightClickCB.Checked
        Catch ex As Exception

        End Try
    End Sub

    Private Sub startTimers()
        Me.refreshTimer.Start()
        Me.refreshSilksTimer.Start()
    End Sub

    Public Sub setRefreshRate(ByVal rate As Decimal)
        Try
            ' The flag is set before the value changes, so it is already true when the refreshRate
            ' change handlers run. An out-of-range rate throws and is swallowed, leaving the value
            ' as it was.
            refreshRateChangedAutomatically = True
            refreshRate.Value = rate
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ClearMarket()

        Try
            ' The array holds betsGridSize + 1 entries, one per column index from 0 to
            ' betsGridSize.
            Dim rw(betsGridSize) As Object
            BetsData.Clear()

            For i = 0 To betsGridSize
                ' Column 17 gets revBetsByDefault, and columns 26 and 50 get False. Column 39
                ' holds its own index, 39. Columns 3, 4, 45 and 48 get an empty NumericString, and
                ' every other column gets an empty string.
                If i <> 17 And i <> 26 And i <> 50 Then
                    If i <> 39 Then
                        rw(i) = ""

                        If i = 3 Or i = 4 Or i = 45 Or i = 48 Then
                            rw(i) = New NumericString("")

                        End If
                    Else
                        rw(i) = i
                    End If
                Else
                    If i = 17 Then
                        rw(i) = Module1.revBetsByDefault
                    Else
                        rw(i) = False
                    End If

                End If

            Next

            rw(0) = "No Market"
            ' The table was cleared above, so it ends with this single "No Market" row. Passing
            ' True accepts the row, so it is not marked as a pending change.
            BetsData.LoadDataRow(rw, True)

            PlaceDutchBetButton.Text = "Dutch bet"
            ' The Dutch button is reset to its disabled look because the placeholder row has no
            ' selection to bet on.
            PlaceDutchBetButton.Enabled = False
            PlaceDutchBetButton.BackColor = Color.LightGray
        Catch ex As System.Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    Private Function getPotentialLiability(selecId As String, bidType As String, odds As Decimal, stake As Decimal) As Decimal
        Try
            Dim previousLayProfit As Decimal = 0
            Dim previousBackProfit As Decimal = 0

            Dim potentialBackProfit As Decimal = 0
            Dim potentialLayProfit As Decimal = 0
            Dim potentialLiab As Decimal = 0

            ' Adds up the recorded profit of every existing bet on this selection, with back and
            ' lay kept in separate totals.
            For i = 0 To BetsManData.Rows.Count - 1
                If BetsManData.Rows(i).Item("SelectionID") = selecId Then
                    If BetsManData.Rows(i).Item("Type") = "B" Then
                        previousBackProfit += getVal(BetsManData.Rows(i).Item("Profit").ToString())
                    Else
                        previousLayProfit += getVal(BetsManData.Rows(i).Item("Profit").ToString())
                    End If
                End If
            Next

            ' Only the side of the new bet gets its previous total plus stake × (odds - 1). The
            ' other side stays 0, so a lay bet always gives a profit of zero or less.
            If bidType = "B" Then
                potentialBackProfit = previousBackProfit + stake * (odds - 1)
            Else
                potentialLayProfit = previousLayProfit + stake * (odds - 1)
            End If
            Dim potentialProfit = potentialBackProfit - potentialLayProfit

            ' A negative result is returned as its magnitude. For example, a lay bet with previous
            ' lay profit 5, stake 10 and odds 4 gives 5 + 30 = 35, so 35 is returned. A zero or
            ' positive result, or any exception, returns 0.
            If potentialProfit < 0 Then
                If Math.Abs(potentialProfit) < Math.Abs(potentialLiab) Then
                    Return Module1.maximumLiability
                Else
                    Return Math.Abs(potentialProfit)
                End If

            Else
                Return 0
            End If

        Catch ss As Exception
            Return 0
        End Try
    End Function

    Public Sub betSP(r As Integer, bettype As String)
        ' Both branches read the odds and stake from row r. They differ only in using the back or
        ' lay columns and in the eighth argument, which is True for back and False for lay.
        If bettype = "B" Then
            backLaySelection("SP bet", r, bettype, getOdds(BetsData.Rows(r)("Back Odds 1").ToString), BetsData.Rows(r)("Back Stake").ToString, False, False,
                                     True, False, True, True, False, -1, -1, -1, False, False, False, False, 0, False, 0, False, False, Nothing, "", False, "", 0, False)
        Else

            backLaySelection("SP bet", r, bettype, getOdds(BetsData.Rows(r)("Lay Odds 1").ToString), BetsData.Rows(r)("Lay Stake").ToString, False, False,
                         False, False, True, True, False, -1, -1, -1, False, False, False, False, 0, False, 0, False, False, Nothing, "", False, "", 0, False)

        End If
    End Sub
End Class
