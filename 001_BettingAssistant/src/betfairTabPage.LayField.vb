' Places lay-the-field and dutch bets for the market shown on this tab page, and holds a few test
' helpers. layField and placeDutchBet collect the selections to bet on, either from the BetsData
' grid or from the ladder runner list, into parallel arrays indexed from 1. They then pass those
' arrays to multiBet. When the new bets manager setting is on, confirmation is requested and the
' layout is not Ladder, layField instead queues one lay entry per runner in betsManagerPanel.
' button1_Click chooses between laying one page and laying this page plus every page in
' TabControl2; the multi-page case runs on a background thread that checks abortFieldBetPlacement
' before each page.
Imports System.Data.OleDb
Imports System.Threading
Imports Microsoft.Win32
Imports System.Web.HttpUtility
Imports Betting_Assistant.Module1
Imports System.Math
Imports IRemoteLib.Structures
Imports System.Data.SqlClient

Partial Public Class betfairTabPage
    Inherits TabPage

    ''' <summary>
    ''' Places two back bets at odds 20 on the first two BetsData rows, with stakes 0 and 0.1,
    ''' through multiBet, reusing the class-level mb_ arrays. Slot 0 of each array is left empty, as
    ''' in layField and placeDutchBet. BetsData needs at least two rows or the row lookups throw.
    ''' </summary>
    Private Sub testMultiBet()
        ReDim Preserve mb_market(2)
        ReDim Preserve mb_subMarket(2)
        ReDim Preserve mb_selec(2)
        ReDim Preserve mb_selecName(2)
        ReDim Preserve mb_betType(2)
        ReDim Preserve mb_Odds(2)
        ReDim Preserve mb_Stake(2)
        ReDim Preserve mb_TickOffsetOriginRef(2)
        ReDim Preserve mb_keepBetType(2)

        ' The tick-offset and fill-or-kill arrays are local. The -1 in mb_fillKill is the same
        ' value layField uses when fill or kill is off.
        Dim mb_tickOffset(2) As Integer
        Dim mb_fillKill(2) As Decimal

        mb_market(1) = currentMarketId
        mb_subMarket(1) = 0
        mb_selec(1) = BetsData.Rows(0).Item("SelectionId").ToString
        mb_selecName(1) = BetsData.Rows(0).Item("Selection").ToString
        mb_betType(1) = "B"
        mb_Odds(1) = "20"
        mb_Stake(1) = 0
        mb_TickOffsetOriginRef(1) = ""
        mb_tickOffset(1) = 0
        mb_fillKill(1) = -1
        mb_keepBetType(1) = 1

        mb_market(2) = currentMarketId
        mb_subMarket(2) = 0
        mb_selec(2) = BetsData.Rows(1).Item("SelectionId").ToString
        mb_selecName(2) = BetsData.Rows(1).Item("Selection").ToString
        mb_betType(2) = "B"
        mb_Odds(2) = "20"
        mb_Stake(2) = 0.1
        mb_TickOffsetOriginRef(2) = ""
        mb_tickOffset(2) = 0
        mb_fillKill(2) = -1
        mb_keepBetType(2) = 1

        ' The notes array passed first holds a single entry, and runInBackground is True.
        multiBet({"Test multibet"}, mb_market, mb_subMarket, mb_selec, mb_selecName, mb_betType, mb_Odds, mb_Stake, mb_TickOffsetOriginRef, mb_keepBetType, mb_tickOffset, Nothing, Nothing, mb_fillKill, Nothing, "Last action: Placed test multi bet", False, Nothing, Nothing, True, False, Nothing, False)
    End Sub

    ''' <summary>
    ''' Lays every eligible selection at the odds and stake typed in oddsInput and stakeInput.
    ''' layFieldButtonClicked is not read here. runInBackground is forwarded to multiBet.
    ''' verifyBetsChecked asks for confirmation and, together with My.Settings.useNewBetsManager and
    ''' the layout, selects the bets manager path.
    ''' </summary>
    Public Sub layField(ByVal layFieldButtonClicked As Boolean, ByVal runInBackground As Boolean, ByVal verifyBetsChecked As Boolean)
        Try
            Dim mb_market, mb_subMarket, mb_selec, mb_selecName, mb_betType, mb_Odds, mb_Stake, mb_TickOffsetOriginRef As String()
            Dim mb_keepInPlay As Byte()
            Dim mb_tickOffset, mb_stopLoss As Integer()
            Dim mb_stopLossOdds, mb_fillKillDelay As Decimal()

            Dim m, a As Integer, c As Integer
            Dim m_market As String

            ' betEnd is the number of markets the grid path loops over: 1 for the win market only,
            ' 2 when the place market is shown too.
            Dim betEnd As Byte

            'Check if Place selection should be involved
            If showPlaceMarketSelected Then
                betEnd = 2
            Else
                betEnd = 1
            End If
            Dim placeBet As Boolean = True

            'Get keepInPlay status
            Dim mb_keepInPlayStatus As Byte = 0
            ' Later checkboxes override earlier ones, so the last ticked one tested wins. For
            ' example, keepInPlay and keepTickOffsetSP both ticked give 5.
            If keepInPlayCheckbox.Checked = True Then
                mb_keepInPlayStatus = 1
            End If
            If spInPlayCheckBox.Checked Then
                mb_keepInPlayStatus = 2
            End If
            If keepTickOffsetInPlayCB.Checked Then
                mb_keepInPlayStatus = 4
            End If
            If keepTickOffsetSPCB.Checked Then
                mb_keepInPlayStatus = 5
            End If

            ' fieldBetId is increased on every call, whether or not any bet ends up placed.
            fieldBetId += 1
            ' Any one of these conditions sends the bets straight to multiBet. The bets manager
            ' path needs the setting on, confirmation requested and a layout other than Ladder.
            If My.Settings.useNewBetsManager = False Or verifyBetsChecked = False Or betfairInterfaceType = LayoutType.Ladder Then
                'Lay the Field using old multibet funciton
                If verifyBetsChecked Then
                    ' The liability shown is for one selection: stake × (odds − 1). For example,
                    ' odds 3.5 and stake 10 give 25.00. Any answer other than Yes cancels.
                    If MsgBox("Odds " & oddsInput.Text & ", stake " & currencySymbol & stakeInput.Text & " (liability: " & currencySymbol & Format(getVal(stakeInput.Text) * (getVal(oddsInput.Text) - 1), "0.00") & ")" & Chr(10) & "Place Bets?", vbYesNo, "Lay the field") <> vbYes Then
                        placeBet = False
                    End If
                End If
                If placeBet = True Then
                    refreshBetsActive = True
                    If betfairInterfaceType = LayoutType.Grid Then
                        ' Each market gets its own multiBet call. c restarts at 0 per market, so
                        ' the arrays are refilled from index 1 and ReDim Preserve trims any longer
                        ' tail left by the previous market.
                        For m = 1 To betEnd
                            c = 0
                            If m = 1 Then
                                m_market = currentMarketId
                            Else
                                m_market = placeMarketId
                            End If

                            ' Only rows of the market being processed whose Selection text lacks
                            ' "(NR)" are laid.
                            For a = 0 To BetsData.Rows.Count - 1
                                'Check if current market
                                If BetsData.Rows(a).Item("MarketId") = m_market And InStr(BetsData.Rows(a).Item("Selection").ToString, "(NR)") = 0 Then
                                    c = c + 1
                                    ' The arrays grow by one element per match. Index 0 stays
                                    ' empty and bet k sits at index k.
                                    ReDim Preserve mb_market(c)
                                    ReDim Preserve mb_subMarket(c)
                                    ReDim Preserve mb_selec(c)
                                    ReDim Preserve mb_selecName(c)
                                    ReDim Preserve mb_betType(c)
                                    ReDim Preserve mb_Odds(c)
                                    ReDim Preserve mb_Stake(c)
                                    ReDim Preserve mb_TickOffsetOriginRef(c)

                                    ReDim Preserve mb_tickOffset(c)
                                    ReDim Preserve mb_stopLoss(c)
                                    ReDim Preserve mb_stopLossOdds(c)
                                    ReDim Preserve mb_fillKillDelay(c)
                                    ReDim Preserve mb_keepInPlay(c)

                                    mb_market(c) = m_market
                                    mb_subMarket(c) = CType(BetsData.Rows(a).Item("SubMarket"), String)
                                    mb_selec(c) = CType(BetsData.Rows(a).Item("SelectionId"), String)
                                    mb_selecName(c) = CType(BetsData.Rows(a).Item("Selection"), String)
                                    mb_betType(c) = "L"
                                    ' Every selection gets the same odds and stake, stored as
                                    ' strings.
                                    mb_Odds(c) = CType(getVal(oddsInput.Text), String)
                                    mb_Stake(c) = CType(getVal(stakeInput.Text), String)

                                    ' The note array is filled at index c - 1, so notes start at 0
                                    ' while the bet data starts at 1. The note collects each
                                    ' active option, e.g. "Lay field clicked, tick offset:2, fill
                                    ' or kill:5 sec(s)".
                                    mb_TickOffsetOriginRef(c - 1) = "Lay field clicked"
                                    If cancelAfterMatchCheckBox.Checked = True Then
                                        mb_TickOffsetOriginRef(c - 1) = mb_TickOffsetOriginRef(c - 1) & ", cancel after matched"
                                    End If
                                    If fieldBetEnableTickOffset.Checked And tickOffset.Value <> 0 Then
                                        mb_TickOffsetOriginRef(c - 1) = mb_TickOffsetOriginRef(c - 1) & ", tick offset:" & tickOffset.Value.ToString
                                    End If
                                    If fieldBetEnableStopLoss.Checked And stopLossOptionsPanel.stopLoss <> 0 Then
                                        mb_TickOffsetOriginRef(c - 1) = mb_TickOffsetOriginRef(c - 1) & ", stop loss:" & stopLossOptionsPanel.stopLoss.ToString
                                    End If
                                    ' Stop-loss odds are noted only when the tick-based stop loss
                                    ' is 0, so the two never appear together.
                                    If fieldBetEnableStopLoss.Checked And stopLossOptionsPanel.stopLoss = 0 And stopLossOptionsPanel.stopLossOdds <> 0 Then
                                        mb_TickOffsetOriginRef(c - 1) = mb_TickOffsetOriginRef(c - 1) & ", stop loss odds:" & stopLossOptionsPanel.stopLossOdds.ToString
                                    End If
                                    If fieldBetEnableFillOrKill.Checked And fillKillCheckBox.Checked Then
                                        mb_TickOffsetOriginRef(c - 1) = mb_TickOffsetOriginRef(c - 1) & ", fill or kill:" & fillKillDelay.Value.ToString & " sec(s)"
                                    End If

                                    ' Option values are stored for every bet regardless of the
                                    ' enable checkboxes. The checks after the loop decide whether
                                    ' multiBet receives them.
                                    mb_tickOffset(c) = CType(tickOffset.Value, Integer)
                                    mb_stopLoss(c) = stopLossOptionsPanel.stopLoss
                                    mb_stopLossOdds(c) = stopLossOptionsPanel.stopLossOdds
                                    mb_keepInPlay(c) = mb_keepInPlayStatus
                                    ' -1 marks fill or kill as off for this bet; otherwise the
                                    ' delay comes from fillKillDelay.
                                    If fillKillCheckBox.Checked Then
                                        mb_fillKillDelay(c) = fillKillDelay.Value
                                    Else
                                        mb_fillKillDelay(c) = -1
                                    End If
                                End If
                            Next
                            ' Setting a disabled option's array to Nothing passes Nothing to
                            ' multiBet for that option. On the second market pass, ReDim Preserve
                            ' creates the array again from Nothing.
                            If Not fieldBetEnableTickOffset.Checked Then
                                mb_tickOffset = Nothing
                            End If
                            If Not fieldBetEnableStopLoss.Checked Then
                                mb_stopLoss = Nothing
                                mb_stopLossOdds = Nothing
                            End If
                            If Not fieldBetEnableFillOrKill.Checked Then
                                mb_fillKillDelay = Nothing
                            End If
                            ' A market with no matching rows makes no multiBet call.
                            If c > 0 Then
                                multiBet(mb_TickOffsetOriginRef, mb_market, mb_subMarket, mb_selec, mb_selecName, mb_betType, mb_Odds, mb_Stake, Nothing, mb_keepInPlay, mb_tickOffset, mb_stopLoss, mb_stopLossOdds, mb_fillKillDelay, Nothing, "Last action: Layed field @ odds " & oddsInput.Text & " for " & currencySymbol & stakeInput.Text, True, Nothing, Nothing, runInBackground, False, Nothing, False)
                            End If
                        Next
                    Else
                        'Use ladders information
                        For a = 0 To marketDetails.runners.Length - 1
                            ' Only runners flagged in ladderRunnerUpdated are laid. a indexes both
                            ' that array and marketDetails.runners, so the two must line up. c
                            ' still holds its initial 0 here, so numbering starts at 1.
                            If ladderRunnerUpdated(a) Then
                                c = c + 1
                                ReDim Preserve mb_market(c)
                                ReDim Preserve mb_subMarket(c)
                                ReDim Preserve mb_selec(c)
                                ReDim Preserve mb_selecName(c)
                                ReDim Preserve mb_betType(c)
                                ReDim Preserve mb_Odds(c)
                                ReDim Preserve mb_Stake(c)
                                ReDim Preserve mb_TickOffsetOriginRef(c)

                                ReDim Preserve mb_tickOffset(c)
                                ReDim Preserve mb_stopLoss(c)
                                ReDim Preserve mb_stopLossOdds(c)
                                ReDim Preserve mb_fillKillDelay(c)
                                ReDim Preserve mb_keepInPlay(c)

                                mb_market(c) = currentMarketId
                                ' The runner's handicap fills the sub-market slot, where the grid
                                ' path uses the SubMarket column.
                                mb_subMarket(c) = CType(marketDetails.runners(a).handicap, String)
                                mb_selec(c) = CType(marketDetails.runners(a).selectionId, String)
                                mb_selecName(c) = marketDetails.runners(a).name
                                mb_betType(c) = "L"
                                mb_Odds(c) = CType(getVal(oddsInput.Text), String)
                                mb_Stake(c) = CType(getVal(stakeInput.Text), String)

                                ' The ladder path records only the base note, without the option
                                ' suffixes the grid path adds.
                                mb_TickOffsetOriginRef(c - 1) = "Lay field clicked"

                                mb_tickOffset(c) = CType(tickOffset.Value, Integer)
                                mb_stopLoss(c) = stopLossOptionsPanel.stopLoss
                                mb_stopLossOdds(c) = stopLossOptionsPanel.stopLossOdds
                                mb_keepInPlay(c) = mb_keepInPlayStatus
                                If fillKillCheckBox.Checked Then
                                    mb_fillKillDelay(c) = fillKillDelay.Value
                                Else
                                    mb_fillKillDelay(c) = -1
                                End If
                            End If
                        Next
                        If Not fieldBetEnableTickOffset.Checked Then
                            mb_tickOffset = Nothing
                        End If
                        If Not fieldBetEnableStopLoss.Checked Then
                            mb_stopLoss = Nothing
                            mb_stopLossOdds = Nothing
                        End If
                        If Not fieldBetEnableFillOrKill.Checked Then
                            mb_fillKillDelay = Nothing
                        End If
                        multiBet(mb_TickOffsetOriginRef, mb_market, mb_subMarket, mb_selec, mb_selecName, mb_betType, mb_Odds, mb_Stake, Nothing, Nothing, mb_tickOffset, mb_stopLoss, mb_stopLossOdds, mb_fillKillDelay, Nothing, "Last action: Layed field @ odds " & oddsInput.Text & " for " & currencySymbol & stakeInput.Text, True, Nothing, Nothing, runInBackground, False, Nothing, False)
                    End If
                    ' Set after either layout has sent its bets. It is not set when confirmation
                    ' is declined, nor in the bets manager path.
                    custom1FieldLayed = True
                End If
            Else
                'Lay the Field using new bets manager
                ReDim futurePosition(0 To marketDetails.runners.Length - 1)
                ReDim futureIfWin(0 To marketDetails.runners.Length - 1)
                ReDim futureIfLose(0 To marketDetails.runners.Length - 1)

                If betsManagerDisplayed = False Then
                    toggleBetsManagerDisplayed()
                End If

                ' This recomputes the status, using 3 and 4 for the tick-offset checkboxes where
                ' the block above used 4 and 5. With none ticked it stays 0.
                If keepInPlayCheckbox.Checked = True Then
                    mb_keepInPlayStatus = 1
                End If
                If spInPlayCheckBox.Checked Then
                    mb_keepInPlayStatus = 2
                End If
                If keepTickOffsetInPlayCB.Checked Then
                    mb_keepInPlayStatus = 3
                End If
                If keepTickOffsetSPCB.Checked Then
                    mb_keepInPlayStatus = 4
                End If

                Dim n, rowLoop As Integer
                Dim placeBet2 As Boolean
                ' In grid layout a runner is queued only if some BetsData row has exactly its name
                ' in Selection. In other layouts every runner is queued.
                For n = 0 To marketDetails.runners.Length - 1
                    If betfairInterfaceType = LayoutType.Grid Then
                        placeBet2 = False
                        'Check whether runners present underneath More info button should be placed
                        For rowLoop = 0 To BetsData.Rows.Count - 1
                            If BetsData.Rows(rowLoop).Item("Selection").ToString = marketDetails.runners(n).name Then
                                placeBet2 = True
                                Exit For
                            End If
                        Next
                    Else
                        placeBet2 = True
                    End If
                    If placeBet2 Then
                        ' Tick offset and stop loss are switched off for line markets, and the
                        ' runner index n is passed along with the selection.
                        betsManagerPanel.addNewBet(marketDetails.runners(n).selectionId, marketDetails.runners(n).handicap, n, "L", getVal(oddsInput.Text), getVal(stakeInput.Text), False, False, mb_keepInPlayStatus, True, fieldBetEnableTickOffset.Checked And Not lineMarket, fieldBetEnableStopLoss.Checked And Not lineMarket, fieldBetEnableFillOrKill.Checked, True)
                    End If
                Next

                ' Place-market runners are matched by the win-market runner name at the same index
                ' plus " (place)", so both runner lists must be in the same order. The selectionId
                ' comes from the place market and the handicap from the win market.
                If showPlaceMarketSelected And betfairInterfaceType = LayoutType.Grid Then
                    For n = 0 To placeMarketDetails.runners.Length - 1
                        'Check whether runners present underneath More info button should be placed
                        placeBet2 = False
                        For rowLoop = 0 To BetsData.Rows.Count - 1
                            If BetsData.Rows(rowLoop).Item("Selection").ToString = marketDetails.runners(n).name & " (place)" Then
                                placeBet2 = True
                                Exit For
                            End If
                        Next
                        If placeBet2 Then
                            betsManagerPanel.addNewBet(placeMarketDetails.runners(n).selectionId, marketDetails.runners(n).handicap, n, "L", getVal(oddsInput.Text), getVal(stakeInput.Text), True, False, mb_keepInPlayStatus, True, fieldBetEnableTickOffset.Checked, fieldBetEnableStopLoss.Checked, fieldBetEnableFillOrKill.Checked, True)
                        End If
                    Next
                End If

                ' A blank entry (selection 0, empty bet type, zero odds and stake) is appended
                ' after the real lays. Focus then moves to the top new bet.
                betsManagerPanel.addNewBet(0, 0.0, 0, "", 0, 0, False, False, 0, False, True, True, True, False)
                betsManagerPanel.focusTopNewBet()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each call advances a scripted sequence by one step using testCount: add a fake back bet,
    ''' update it twice, then turn on the test stop loss. After the fourth call, each call only
    ''' increases the counter.
    ''' </summary>
    Private Sub testBetsThread()
        Select Case testCount
            Case 0
                refreshBetsObj.addFakeBet(0, "B", 50, 4, 0, 0, 5, 2)
            Case 1
                refreshBetsObj.updateFakeBet(1, 10, 4)
            Case 2
                refreshBetsObj.updateFakeBet(1, 40, 5)
            Case 3
                Global.Betting_Assistant.TickOffset.enableTestStopLoss = True
        End Select

        testCount += 1
    End Sub

    Private Sub button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles button1.Click
        Try
            ' A single page is laid when there are no other tab pages or apply-to-all is off.
            ' selectedLayoutRow 0 means this page; any other value n picks TabControl2 page n - 1.
            If TabControl2.TabCount = 0 Or fieldBetApplyToAllMarkets.Checked = False Then
                If selectedLayoutRow = 0 Then
                    layField(True, True, verifyBetsCheckBox.Checked)
                Else
                    CType(TabControl2.TabPages(selectedLayoutRow - 1), betfairTabPage).layField(True, True, verifyBetsCheckBox.Checked)
                End If
            Else
                If verifyBetsCheckBox.Checked = False Then
                    'Execute all layField() in quick succession in separate thread
                    Dim t As New Thread(AddressOf layFieldThread)
                    t.IsBackground = True
                    abortFieldBetPlacement = False
                    fieldBetPlacementInProgress = True
                    t.Start()
                Else
                    'Execute layField() one-by-one
                    layField(True, True, True)
                    Dim i As Integer
                    For i = 0 To TabControl2.TabCount - 1
                        CType(TabControl2.TabPages(i), betfairTabPage).layField(True, True, True)
                    Next
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Runs on the worker thread. It lays this page and then each page in TabControl2 without
    ''' confirmation, passing runInBackground as False. It checks abortFieldBetPlacement before each
    ''' page, so setting that flag skips the remaining pages but not the one already in progress.
    ''' </summary>
    Private Sub layFieldThread()
        Try
            layField(True, False, False)
            Dim i As Integer
            For i = 0 To TabControl2.TabCount - 1
                If Not abortFieldBetPlacement Then
                    CType(TabControl2.TabPages(i), betfairTabPage).layField(True, False, False)
                End If
            Next
            ' Cleared only when the loop finishes; an exception skips this line and goes to the
            ' empty handler.
            fieldBetPlacementInProgress = False
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The new rate is applied first and then raised through refreshChanged as text.
    ''' </summary>
    Private Sub refreshRate_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles refreshRate.ValueChanged
        Try
            DoRefreshRateChange()
            RaiseEvent refreshChanged(refreshRate.Value.ToString)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Places a dutch bet on every BetsData row of the current market whose Dutch flag is set. It
    ''' backs or lays according to dutchBackRadio, using each row's own price and stake, in a single
    ''' multiBet call.
    ''' </summary>
    Public Sub placeDutchBet()
        Try
            Dim mb_market() As String = Nothing
            Dim mb_subMarket() As String = Nothing
            Dim mb_selec() As String = Nothing
            Dim mb_selecName() As String = Nothing
            Dim mb_betType() As String = Nothing
            Dim mb_Odds() As String = Nothing
            Dim mb_Stake() As String = Nothing

            Dim m, a, c As Integer
            Dim m_market As String

            Dim notes As String
            Dim mb_TickOffsetOriginRef() As String = Nothing
            Dim selectedItemsStake As Decimal = 0
            c = 0
            notes = ""
            ' The loop runs once, for the win market only, so the placeMarketId branch is not
            ' reached.
            For m = 1 To 1
                If m = 1 Then
                    m_market = currentMarketId
                Else
                    m_market = placeMarketId
                End If
                For a = 0 To BetsData.Rows.Count - 1
                    If BetsData.Rows(a).Item("Dutch") And BetsData.Rows(a).Item("MarketId") = m_market Then
                        c = c + 1
                        ReDim Preserve mb_market(c)
                        ReDim Preserve mb_subMarket(c)
                        ReDim Preserve mb_selec(c)
                        ReDim Preserve mb_selecName(c)
                        ReDim Preserve mb_betType(c)
                        ReDim Preserve mb_Odds(c)
                        ReDim Preserve mb_Stake(c)

                        ' The note array is sized to c - 1, so it holds one note per bet starting
                        ' at index 0. The bet arrays use indexes 1 to c.
                        ReDim Preserve mb_TickOffsetOriginRef(c - 1)

                        mb_TickOffsetOriginRef(c - 1) = "Dutch bet"

                        mb_market(c) = m_market
                        mb_subMarket(c) = CType(BetsData.Rows(a).Item("SubMarket"), String)
                        mb_selec(c) = CType(BetsData.Rows(a).Item("SelectionId"), String)
                        mb_selecName(c) = CType(BetsData.Rows(a).Item("Selection"), String)
                        If dutchBackRadio.Checked Then
                            mb_betType(c) = "B"
                            ' A reverse bet takes its price from the opposite side of the book: a
                            ' back uses Lay Odds 1 and a lay uses Back Odds 1.
                            If Not BetsData.Rows(a).Item("Reverse bet") Then
                                mb_Odds(c) = getOdds(BetsData.Rows(a).Item("Back Odds 1").ToString)
                            Else
                                mb_Odds(c) = getOdds(BetsData.Rows(a).Item("Lay Odds 1").ToString)
                            End If
                            mb_Stake(c) = BetsData.Rows(a).Item("Back Stake")
                            ' selectedItemsStake sums the chosen stakes and is shown as the
                            ' liability in the confirmation title. For example, stakes 4.00 and
                            ' 6.00 give 10.00.
                            selectedItemsStake = selectedItemsStake + getVal(mb_Stake(c))
                            ' Each bet adds one line to notes, which becomes the body of the
                            ' confirmation box.
                            notes = notes & "Backing " & BetsData.Rows(a).Item("Selection") & " @ odds " & mb_Odds(c) & ", stake " & currencySymbol & mb_Stake(c) & Chr(10)
                        Else
                            mb_betType(c) = "L"
                            If Not BetsData.Rows(a).Item("Reverse bet") Then
                                mb_Odds(c) = getOdds(BetsData.Rows(a).Item("Lay Odds 1").ToString)
                            Else
                                mb_Odds(c) = getOdds(BetsData.Rows(a).Item("Back Odds 1").ToString)
                            End If
                            mb_Stake(c) = BetsData.Rows(a).Item("Lay Stake")
                            selectedItemsStake = selectedItemsStake + getVal(mb_Stake(c))
                            notes = notes & "Laying " & BetsData.Rows(a).Item("Selection") & " @ odds " & mb_Odds(c) & ", stake " & currencySymbol & mb_Stake(c) & Chr(10)
                        End If
                    End If
                Next

                Dim placeBet As Boolean = True
                If verifyBetsCheckBox.Checked Then
                    ' Only an explicit No cancels. The title reports c, the number of selections
                    ' collected.
                    If MsgBox("Place dutch bet?" & Chr(10) & Chr(10) & notes, MsgBoxStyle.YesNo, "Placing dutch bet on " & c & " selections (liability: " & currencySymbol & Format(selectedItemsStake, "0.00") & ")") = vbNo Then
                        placeBet = False
                    End If
                End If
                If placeBet Then
                    refreshBetsActive = True
                    multiBet(mb_TickOffsetOriginRef, mb_market, mb_subMarket, mb_selec, mb_selecName, mb_betType, mb_Odds, mb_Stake, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "Last action: Placed dutch bet.", False, Nothing, Nothing, True, False, Nothing, False)
                End If
            Next
        Catch ex As Exception
            ' Unlike layField, a failure here is reported to the user with the exception message.
            MsgBox("Dutch bet could not be placed: " & ex.Message, MsgBoxStyle.Exclamation, "Dutch bet")
        End Try
    End Sub

    ''' <summary>
    ''' Typed values are also applied when a key is released, but without raising refreshChanged.
    ''' </summary>
    Private Sub refreshRate_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles refreshRate.KeyUp
        Try
            DoRefreshRateChange()
        Catch ex As Exception

        End Try
    End Sub
End Class
