' Implements the event handling of a market tab page and defines the small helper types it and
' related code use. The handlers keep this page, its child pages in TabControl2 and the shared
' MainForm in step. A top-level page, whose parentTabPage is Nothing, copies its dutch, keep-bet,
' tick-offset and full-stream choices to those TabControl2 pages whose parent is the tab selected
' in MainForm.TabControl1. Matched-bet notices from refreshBetsObj are moved onto the UI thread
' through MainForm.Invoke. Cancelling unmatched bets runs on a background thread that visits this
' page and then every TabControl2 page. The remaining classes and structures are data holders, and
' SortedOddsEntry and NumericString supply IComparable orderings.
Imports System.Threading
Imports EO.WebBrowser

Partial Public Class betfairTabPage
    Inherits TabPage

    Public WithEvents dutchBackRadio As RadioButton
    ''' <summary>
    ''' May be Nothing, so updateDutchWarning checks it before writing any text.
    ''' </summary>
    Private dutchWarningLabel As Label

    Public mainTopPanel As Panel
    ''' <summary>
    ''' Pairs a name with a row index; the constructor sets both fields.
    ''' </summary>
    Public Structure cellCoord
        Public nme As String
        Public r As Integer
        Public Sub New(nm1 As String, r1 As Integer)
            nme = nm1
            r = r1
        End Sub
    End Structure
    Public BetsData As DataTable
    Public horseRacing As Boolean
    Private WithEvents rightPanel As Panel
    Public WithEvents fullStreamCheckBox As CheckBox
    Public WithEvents keepInPlayCheckbox As CheckBox
    Public WithEvents spInPlayCheckBox As CheckBox
    Public WithEvents refreshRate As NumericUpDown

    ''' <summary>
    ''' Used by updateDutchWarning, where 1 gives the short warning and any other value, 0 included,
    ''' gives the multi-winner text.
    ''' </summary>
    Public numberOfWinners As Byte
    ''' <summary>
    ''' Nothing on a top-level page; the handlers treat a page with a parent as a child that
    ''' receives copied settings.
    ''' </summary>
    Public parentTabPage As betfairTabPage

    ''' <summary>
    ''' Compared with the parent's selectedLayoutRow in matchedBetsChanged1 to tell whether this
    ''' child's row is the one on show.
    ''' </summary>
    Public layoutRow As Integer
    ''' <summary>
    ''' 0 means this page itself, and n above 0 means TabControl2 page n-1, as
    ''' PlaceDutchBetButton_Click maps it.
    ''' </summary>
    Public selectedLayoutRow As Integer

    Public isFirstTab As Boolean

    ''' <summary>
    ''' Matched against the selected main tab's uniqueId to pick which child pages receive copied
    ''' checkbox states.
    ''' </summary>
    Public uniqueId As Integer
    ''' <summary>
    ''' While set, selection changes in quickPickList skip quickPickListManuallySelected, so only
    ''' other changes count as manual picks.
    ''' </summary>
    Private quickPickSorting As Boolean
    Public WithEvents offsetRequestRightClickCB As CheckBox
    Public WithEvents keepTickOffsetInPlayCB As CheckBox
    Public WithEvents keepTickOffsetSPCB As CheckBox
    Public isCrossMatched As Boolean
    Private WithEvents throttleUpDown As NumericUpDown
    ''' <summary>
    ''' Set by cancelBetsButton2_Click instead of starting a cancel while
    ''' fieldBetPlacementInProgress is true.
    ''' </summary>
    Private abortFieldBetPlacement As Boolean
    Private fieldBetPlacementInProgress As Boolean
    ''' <summary>
    ''' Remembers the last in-play state seen by setLadderXMButtonColour, so it can react to the
    ''' change into in-play only once.
    ''' </summary>
    Private prevMarketInPlay As Boolean
    Private WithEvents filterUnmatchedBetsManager As CheckBox
    ''' <summary>
    ''' 0 means no height is saved, and positionBetsManager then falls back to the
    ''' prefBetsGridHeight setting.
    ''' </summary>
    Private mainTopPanelHeightSaved As Integer
    ''' <summary>
    ''' While true, positionMarketTree does nothing.
    ''' </summary>
    Private beingCreated As Boolean
    Public soundNotificationsEnabled As Boolean
    Public fullStreamingEnabled As Boolean
    Public WithEvents mainFillPanel As CollapsibleGroupBox
    Public WithEvents BetsManData As DataTable

    Private Sub popupLadderButton_Click(sender As Object, e As EventArgs) Handles popupLadderButton.Click
        ' Ownership is optional: with an Owner set, the popup is minimised together with MainForm.
        Dim lfrm As New LadderPopup(Me)
        If My.Settings.ladderPopUpMinimiseWithMainWindow Then
            lfrm.Owner = MainForm
        End If
        lfrm.Show()
        Dim numRows As Integer = My.Settings.ladderPopUpRows
        Dim numCols As Integer = My.Settings.ladderPopColumns
        ' A stored 0 means unset, so a zero row or column count opens a 2 by 2 grid of ladders.
        If numRows = 0 Then numRows = 2
        If numCols = 0 Then numCols = 2
        lfrm.addLadders(numRows, numCols, False)
    End Sub
    ''' <summary>
    ''' Only a differing value is written, so a value already shown does not fire
    ''' throttleUpDown_ValueChanged, which would save the setting and raise the throttle change
    ''' event again.
    ''' </summary>
    Private Sub throttleChanged(throttle As Integer)
        If throttleUpDown.Value <> throttle Then
            throttleUpDown.Value = throttle
        End If
    End Sub
    Private Sub throttleUpDown_ValueChanged(sender As Object, e As EventArgs) Handles throttleUpDown.ValueChanged
        ' Convert.ToInt32 rounds a fractional decimal to the nearest even integer, for example 2.5
        ' to 2.
        My.Settings.throttleLimit = Convert.ToInt32(throttleUpDown.Value)
        raiseThrottleChangeEvent(My.Settings.throttleLimit)
    End Sub
    Private Sub dutchBackRadio_CheckedChanged(sender As Object, e As EventArgs) Handles dutchBackRadio.CheckedChanged
        Try
            ' Only rows flagged Dutch get a stake from the saved stake lists: the Lay Stake column
            ' when the back radio is checked, otherwise the Back Stake column.
            For r = 0 To BetsData.Rows.Count - 1
                If CBool(BetsData.Rows(r)("Dutch")) Then
                    If dutchBackRadio.Checked Then
                        BetsData.Rows(r)("Lay Stake") = gridSaveLayStake(r)
                    Else
                        BetsData.Rows(r)("Back Stake") = gridSaveBackStake(r)
                    End If
                End If
            Next
            ' Only a top-level page copies its choice. The copy fires each child's own handler,
            ' which recalculates that child but copies no further because its parentTabPage is
            ' set.
            If IsNothing(parentTabPage) AndAlso TabControl2.TabCount <> 0 Then
                For i = 0 To TabControl2.TabCount - 1
                    Dim tb As betfairTabPage = CType(TabControl2.TabPages(i), betfairTabPage)
                    If tb.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                        tb.dutchBackRadio.Checked = Me.dutchBackRadio.Checked
                    End If
                Next
            End If
            ' Stakes are recalculated after the copy, then the grid is redrawn and the warning
            ' text updated. An exception anywhere skips the remaining steps without a message.
            calculateDutchStakes()
            gridInterface.refreshCells()
            updateDutchWarning()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub updateDutchWarning()
        If Not IsNothing(dutchWarningLabel) Then
            ' Back dutching needs no warning, so the label is cleared and the winner count is not
            ' consulted.
            If dutchBackRadio.Checked Then
                dutchWarningLabel.Text = ""
                Exit Sub
            End If
            If numberOfWinners = 1 Then
                dutchWarningLabel.Text = "Please be aware that withdrawn contenders can increase your exposure."
            Else
                dutchWarningLabel.Text = "Please be aware that withdrawn contenders can increase your exposure." & vbLf & "This market has more than one potential winner." & vbLf & "The potential profit displayed is based on all your selections losing."
            End If
        End If
    End Sub


    Private Sub pricesPanel_SizeChanged(sender As Object, e As EventArgs) Handles pricesPanel.SizeChanged
        ' Leaves a 20 pixel margin; for example, a content panel 400 high gives ladders 380 high.
        laddersContainer.Height = pricesPanel.ContentPanel.Height - 20
    End Sub

    Private Sub PlaceDutchBetButton_Click(sender As Object, e As EventArgs) Handles PlaceDutchBetButton.Click
        Try
            ' Row 0 places the bet on this page; row 3, for example, places it on TabControl2 page
            ' index 2.
            If selectedLayoutRow = 0 Then
                placeDutchBet()
            Else
                CType(TabControl2.TabPages(selectedLayoutRow - 1), betfairTabPage).placeDutchBet()
            End If
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString(), Nothing)
            MsgBox("Dutch bet placement failed: " & ex.Message)
        End Try

    End Sub

    Private Sub cancelBetsButton2_Click(sender As Object, e As EventArgs) Handles cancelBetsButton2.Click
        Try
            ' During field bet placement the click only requests an abort through the flag and
            ' starts no cancel.
            If fieldBetPlacementInProgress Then
                abortFieldBetPlacement = True
            Else
                ' The cancel runs off the UI thread so the form stays responsive. As a background
                ' thread it does not keep the process alive on exit.
                Dim cancelThread As New Thread(AddressOf cancelUnmatchedAllMarketsThread) With {
                    .IsBackground = True
                }
                cancelThread.Start()
            End If
        Catch ex As Exception

        End Try

    End Sub
    Private Sub cancelUnmatchedAllMarketsThread()
        Try
            ' This page is cancelled first, then every page in TabControl2. An exception from one
            ' page is logged and the pages after it are still cancelled.
            Try
                cancelUnmatched(True, "", "", False)
            Catch ex As Exception
                logDiagnostic(Nothing, ex.ToString(), Nothing)
            End Try
            For i = 0 To TabControl2.TabCount - 1
                Try
                    CType(TabControl2.TabPages(i), betfairTabPage).cancelUnmatched(True, "", "", False)
                Catch ex As Exception
                    logDiagnostic(Nothing, ex.ToString(), Nothing)
                End Try
            Next
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString(), Nothing)
        End Try

    End Sub
    Private Sub ladderXMButton_Click(sender As Object, e As EventArgs) Handles ladderXMButton.Click
        toggleCrossMatching()
    End Sub
    Sub toggleCrossMatching()
        isCrossMatched = Not (isCrossMatched)
        ' The grid layout recolours its own button and requests a refresh; the ladder layout
        ' recolours ladderXMButton and redraws the prices ladder.
        If betfairInterfaceType = LayoutType.Grid Then
            gridInterface.setXMButtonColour()
            requestRefresh()
        Else
            setLadderXMButtonColour()
            updatePricesLadder(True, 0)
        End If
    End Sub
    Private Sub setLadderXMButtonColour()
        ' The button is shown only when both the crossMatching and showVirtualPrices settings are
        ' on; otherwise it is hidden and the flag is left as it is.
        If My.Settings.crossMatching And My.Settings.showVirtualPrices Then
            If Not ladderXMButton.Visible Then ladderXMButton.Visible = True
            ' For horse racing, the change from not in play to in play turns cross matching on.
            ' Since prevMarketInPlay is updated at the end, this happens once per change, and a
            ' change seen while the button is hidden is not acted on later.
            If horseRacing AndAlso (marketInPlay And Not prevMarketInPlay) Then isCrossMatched = True
            If isCrossMatched Then
                ' Colours are compared before being set so repeated calls do not reassign an
                ' unchanged BackColor.
                If ladderXMButton.BackColor <> Color.Lime Then ladderXMButton.BackColor = Color.Lime
            Else
                If ladderXMButton.BackColor <> Color.LightGray Then ladderXMButton.BackColor = Color.LightGray
            End If
        Else
            If ladderXMButton.Visible Then ladderXMButton.Visible = False
        End If
        prevMarketInPlay = marketInPlay
    End Sub
    Private Sub quickPickList_selecIndexChanged(selectedIndex As Integer) Handles quickPickList.selecIndexChanged
        If Not quickPickSorting Then
            quickPickListManuallySelected()
        End If
        ' The list is refreshed after every selection change, whether or not it counted as manual.
        quickPickList.Refresh()
    End Sub
    Private Sub positionBetsManager()
        If Not IsNothing(rightPanel) Then
            ' Collapsed: the splitter is locked and the top panel fills the right panel except for
            ' a 17 pixel strip, so a 600 high panel gives 583. The menu item is unchecked to
            ' match.
            If mainFillPanel.collapsed Then
                betsSplitter.Enabled = False
                mainTopPanel.Height = rightPanel.Height - 17
                MainForm.displayBetsManagerMenuItem.Checked = False
            Else
                betsSplitter.Enabled = True
                ' Expanded: the saved height is restored when one exists, otherwise the stored
                ' preference is used.
                If mainTopPanelHeightSaved <> 0 Then
                    mainTopPanel.Height = mainTopPanelHeightSaved
                Else
                    mainTopPanel.Height = My.Settings.prefBetsGridHeight
                End If
                MainForm.displayBetsManagerMenuItem.Checked = True
            End If
        End If
    End Sub

    Private Sub mainFillPanel_collapsedChanged() Handles mainFillPanel.collapsedChanged
        positionBetsManager()
    End Sub
    Private Sub rightPanel_SizeChanged(sender As Object, e As EventArgs) Handles rightPanel.SizeChanged
        ' The collapsed bets manager stays a strip at the bottom as the tab is sized.
        If mainFillPanel.collapsed Then mainTopPanel.Height = rightPanel.Height - 17
    End Sub
    Private Sub refreshBetsObj_matchedBetsChanged() Handles refreshBetsObj.matchedBetsChanged
        Try
            ' The event may be raised off the UI thread. Invoke runs matchedBetsChanged1 on
            ' MainForm's thread and waits for it to finish before returning.
            Dim d1 As New matchedBetsChangedDeleg(AddressOf matchedBetsChanged1)
            MainForm.Invoke(d1)
        Catch ex As Exception

        End Try

    End Sub
    Private Sub matchedBetsChanged1()
        Try
            ' Three highlight cases follow, each needing the hiliteUnselectedTabsOnBetMatch
            ' setting: this page is not the selected main tab; a top-level first tab is showing a
            ' coupon row rather than itself; or a child's row is not the one its parent shows.
            If Me.Handle <> CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).Handle And My.Settings.hiliteUnselectedTabsOnBetMatch Then
                matchedWhileNotVisible = True
                ' Refreshing the tab control redraws the tab headers so the matchedWhileNotVisible
                ' mark can appear.
                MainForm.TabControl1.Refresh()
            End If
            If isFirstTab And IsNothing(parentTabPage) And selectedLayoutRow <> 0 And My.Settings.hiliteUnselectedTabsOnBetMatch Then
                gridInterface.couponMatchedWhileNotVisible = True
            End If
            If Not IsNothing(parentTabPage) Then
                If My.Settings.hiliteUnselectedTabsOnBetMatch Then
                    If parentTabPage.selectedLayoutRow <> layoutRow Then
                        gridInterface.couponMatchedWhileNotVisible = True
                    End If
                End If
            End If
            ' Sound needs both the global WAV setting and this page's own
            ' soundNotificationsEnabled flag.
            If My.Settings.matchedBetAlertWAVEnabled And soundNotificationsEnabled Then
                Dim p As New PlayWav(My.Settings.matchedBetAlertWAV)
                p.playWav()
            End If
        Catch ex As Exception

        End Try

    End Sub
    Private Sub offsetRequestRightClickCB_CheckedChanged(sender As Object, e As EventArgs) Handles offsetRequestRightClickCB.CheckedChanged
        ' Unlike the other copy handlers, this one copies the state to every page in TabControl2,
        ' whatever its parent.
        If TabControl2.TabCount > 0 Then
            For i = 0 To TabControl2.TabCount - 1
                CType(TabControl2.TabPages(i), betfairTabPage).offsetRequestRightClickCB.Checked = offsetRequestRightClickCB.Checked
            Next
        End If
    End Sub

    Private Sub keepTickOffsetInPlayCB_CheckedChanged(sender As Object, e As EventArgs) Handles keepTickOffsetInPlayCB.CheckedChanged
        Try
            ' The four keep options are mutually exclusive, so checking this one clears the other
            ' three. Unchecking it changes nothing else.
            If keepTickOffsetInPlayCB.Checked And Not IsNothing(spInPlayCheckBox) Then
                spInPlayCheckBox.Checked = False
            End If
            If keepTickOffsetInPlayCB.Checked And Not IsNothing(keepInPlayCheckbox) Then
                keepInPlayCheckbox.Checked = False
            End If
            If keepTickOffsetInPlayCB.Checked And Not IsNothing(keepTickOffsetSPCB) Then
                keepTickOffsetSPCB.Checked = False
            End If
            ' After the exclusion, all four states are copied to the children of the selected main
            ' tab. Each assignment fires that child's own handler, which does not copy further.
            If IsNothing(parentTabPage) AndAlso TabControl2.TabCount <> 0 Then
                For i = 0 To TabControl2.TabCount - 1
                    Dim tb As betfairTabPage = CType(TabControl2.TabPages(i), betfairTabPage)
                    If tb.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                        tb.keepInPlayCheckbox.Checked = Me.keepInPlayCheckbox.Checked
                        tb.keepTickOffsetInPlayCB.Checked = Me.keepTickOffsetInPlayCB.Checked
                        tb.keepTickOffsetSPCB.Checked = Me.keepTickOffsetSPCB.Checked
                        tb.spInPlayCheckBox.Checked = Me.spInPlayCheckBox.Checked
                    End If
                Next
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub keepTickOffsetSPCB_CheckedChanged(sender As Object, e As EventArgs) Handles keepTickOffsetSPCB.CheckedChanged
        Try
            ' Same exclusion and copying as keepTickOffsetInPlayCB_CheckedChanged, with the SP
            ' offset option as the one kept.
            If keepTickOffsetSPCB.Checked And Not IsNothing(spInPlayCheckBox) Then
                spInPlayCheckBox.Checked = False
            End If
            If keepTickOffsetSPCB.Checked And Not IsNothing(keepInPlayCheckbox) Then
                keepInPlayCheckbox.Checked = False
            End If
            If keepTickOffsetSPCB.Checked And Not IsNothing(keepTickOffsetInPlayCB) Then
                keepTickOffsetInPlayCB.Checked = False
            End If
            If IsNothing(parentTabPage) AndAlso TabControl2.TabCount <> 0 Then
                For i = 0 To TabControl2.TabCount - 1
                    Dim tb As betfairTabPage = CType(TabControl2.TabPages(i), betfairTabPage)
                    If tb.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                        tb.keepInPlayCheckbox.Checked = Me.keepInPlayCheckbox.Checked
                        tb.keepTickOffsetInPlayCB.Checked = Me.keepTickOffsetInPlayCB.Checked
                        tb.keepTickOffsetSPCB.Checked = Me.keepTickOffsetSPCB.Checked
                        tb.spInPlayCheckBox.Checked = Me.spInPlayCheckBox.Checked
                    End If
                Next
            End If
        Catch ex As Exception

        End Try

    End Sub
    Private Sub filterUnmatchedBetsManager_CheckedChanged(sender As Object, e As EventArgs) Handles filterUnmatchedBetsManager.CheckedChanged
        Try
            If filterUnmatchedBetsManager.Checked Then
                ' The filter expression Matched='U' keeps only rows whose Matched column is U; an
                ' empty filter shows all rows again.
                BetsManData.DefaultView.RowFilter = "Matched=" & "'" & "U" & "'"
            Else
                BetsManData.DefaultView.RowFilter = ""
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub selectMarketBottomPanel2_Resize(sender As Object, e As EventArgs) Handles selectMarketBottomPanel2.Resize
        positionMarketTree()
    End Sub

    Sub positionMarketTree()
        Try
            ' Only a top-level page that has finished construction moves the shared market tree
            ' form, so child pages never reposition it.
            If IsNothing(parentTabPage) And Not beingCreated Then
                ' The form stays owned by MainForm while it is shown and moved: under Mono, clearing
                ' the Owner of a shown form hides its window for good.
                If Not MainForm.selectMarketTreeFrm.Visible Then
                    MainForm.selectMarketTreeFrm.Visible = True
                End If
                ' The panel's Location is relative to its parent, so the parent converts it to
                ' screen coordinates for the form, which then covers the panel exactly.
                MainForm.selectMarketTreeFrm.Location = selectMarketBottomPanel2.Parent.PointToScreen(selectMarketBottomPanel2.Location)
                MainForm.selectMarketTreeFrm.Size = selectMarketBottomPanel2.Size
                If IsNothing(MainForm.selectMarketTreeFrm.Owner) Then
                    MainForm.selectMarketTreeFrm.Owner = MainForm
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    Private Sub marketFavsButton_Click(sender As Object, e As EventArgs) Handles marketFavsButton.Click
        Try
            Dim frm As New FavouriteSports
            ' ShowDialog blocks this handler until the favourites form closes.
            frm.ShowDialog()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ladderCloseAllLabel_Click(sender As Object, e As EventArgs) Handles ladderCloseAllLabel.Click
        placeLadderHedgeAllBets()
    End Sub
    Private Sub fullStreamCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles fullStreamCheckBox.CheckedChanged
        Try
            ' The refresh rate controls are hidden during full streaming, but only when the
            ' streamPrices setting is on.
            If My.Settings.streamPrices Then
                If Not IsNothing(refreshRate) Then
                    refreshRate.Visible = Not (fullStreamCheckBox.Checked)
                    label3.Visible = Not (fullStreamCheckBox.Checked)
                End If
            End If
            If IsNothing(parentTabPage) AndAlso TabControl2.TabCount <> 0 Then
                For i = 0 To TabControl2.TabCount - 1
                    Dim tb As betfairTabPage = CType(TabControl2.TabPages(i), betfairTabPage)
                    If tb.parentTabPage.uniqueId = CType(MainForm.TabControl1.TabPages(MainForm.TabControl1.SelectedIndex), betfairTabPage).uniqueId Then
                        tb.fullStreamCheckBox.Checked = Me.fullStreamCheckBox.Checked
                    End If
                Next
            End If
            fullStreamingEnabled = fullStreamCheckBox.Checked
            ' Full streaming drives redraws from a 20 millisecond timer; turning it off stops the
            ' timer.
            If fullStreamingEnabled Then
                fullStreamRefreshTimer.Interval = 20
                fullStreamRefreshTimer.Start()
            Else
                fullStreamRefreshTimer.Stop()
            End If
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString(), Nothing)
        End Try

    End Sub
    Private Sub ladderLiveStreamButton_Click(sender As Object, e As EventArgs) Handles ladderLiveStreamButton.Click
        Try
            ' The setting chooses between the Chrome popup, passed this page, and a
            ' LiveStreamForm, which is shown before the video is loaded into it.
            If My.Settings.displayLiveVideoPopUpFromChromeBrowser Then
                Dim lvForm As New BetfairLiveVideoChromePopUp
                lvForm.showBetfairVideoPopUpDefaultBrowser(Me)
            Else
                Dim lsForm As New LiveStreamForm
                lsForm.Show()
                lsForm.showVideo(Me)
            End If
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString(), Nothing)
        End Try
    End Sub
    Private Sub webView1_NewWindow(sender As Object, e As NewWindowEventArgs) Handles webView1.NewWindow
        Try
            Dim target As Uri = Nothing
            ' Only an absolute http or https target is opened, through the system's default
            ' handler. Relative URLs and any other scheme are ignored.
            If Uri.TryCreate(e.TargetUrl, UriKind.Absolute, target) AndAlso
                (target.Scheme = Uri.UriSchemeHttp OrElse target.Scheme = Uri.UriSchemeHttps) Then
                System.Diagnostics.Process.Start(target.AbsoluteUri)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Structure GreyhoundSystemStruc
        Public betType As BetTypeEnum
        Public profitLiab As Boolean
        ''' <summary>
        ''' As an array field in a structure, selec is Nothing until it is assigned.
        ''' </summary>
        Public selec() As Boolean
        Public stake As Decimal
        Public secondsBeforeStart As Integer
        Public active As Boolean
        Public betPlaced As Boolean
    End Structure

    Structure POINTSTRUC
        ''' <summary>
        ''' Dim inside a Structure declares a Public field, so x and y are both public.
        ''' </summary>
        Dim x As Integer
        Dim y As Integer
    End Structure

    Private Delegate Sub autoCloseAllCallBackMainThreadDeleg()
    Private Delegate Sub autoCloseAllMainThreadDeleg()
    Public Delegate Sub betsManagerResizedEventHandler()
    Public Delegate Sub betsUpdatedEventHandler(betsChanged As Boolean)
    Private Delegate Sub cancelBetByRefDeleg(ref As String)
    Public Delegate Sub cancelUnmatchedInProgressEventHandler(betType As String, selecId As String)
    Public Delegate Sub centreAllLaddersHotKeyPressedEventHandler()
    Public Delegate Sub countDownUpdatedEventHandler()
    Private Delegate Sub display()

    Public Structure excelConnectionInfo
        Public excelSheet As String
        Public excelWorkBook As String
        Public excelFileName As String
        Public autoSelectClearsTriggers As Boolean
        Public manualSelectClearsTriggers As Boolean
        Public clearTriggerClearsOdds As Boolean
        Public excelCell As String
        Public resultsSheet As String
        Public logResults As Boolean
        Public showBalanceInExcel As Boolean
    End Structure

    Private Delegate Function findBetsManDataRowDeleg(key() As Object) As DataRow
    Private Delegate Function getBetsDataDeleg(r As Integer, id As String) As String
    Private Delegate Function goMarketDeleg(nde As eventTreeNode, clearCoupon As Boolean, autoSelected As Boolean, switchInterfaceOnCoupon As Boolean, marketResp As GetMarketResp) As String
    Public Delegate Sub inPlayStatusChangedEventHandler()
    Public Delegate Sub ladderProfitUpdatedEventHandler()
    Public Delegate Sub ladderRunnerSelectedEventHandler(ladderNo As Integer, selecIdx As Integer)
    Private Delegate Sub loadCouponMainThreadDeleg(marketIds() As eventTreeNode, getMarketResps As Hashtable)
    Public Delegate Sub marketLoadedEventHandler()

    Public Structure marketOptions
        Public id As String
        Public stake As String
        Public layOdds As String
        Public backOdds As String
        Public cancelRemainWhenMatched As Boolean
        Public dutchProfitReq As String
        Public verifyBets As String
        Public tradingMode As Boolean
        Public overrideOdds As Boolean
        Public refreshRate As Decimal
        Public openTrades As Integer
        Public tradeSelection() As String
        Public tradeStatus() As String
        Public tradeReqStake() As String
        Public levelProfitStake() As String
        Public matchedOdds() As String
        Public backStakes() As String
        Public layStakes() As String
        Public stakesSelec() As String
    End Structure

    ''' <summary>
    ''' Parameterless signature used by refreshBetsObj_matchedBetsChanged to pass
    ''' matchedBetsChanged1 to MainForm.Invoke.
    ''' </summary>
    Private Delegate Sub matchedBetsChangedDeleg()

    Structure matchedWeight
        Public impliedChance As Decimal
        Public matched As Decimal
        Public matchedPerc As Decimal
    End Structure

    Private Delegate Sub multiBetDeleg(desc() As String, market() As String, subMarket() As String, selec() As String, selecName() As String, betType() As String, betOdds() As String, betStake() As String, tickOffSetOriginRef() As String, keepBets() As Byte, tickOffsets() As Integer, stopLosses() As Integer, stopLossOdds() As Decimal, fillKill() As Decimal, allowInPlay() As Boolean, betPlacedMessage As String, recordBets As Boolean, stopLForm As StopLossBetsForm, keys() As String)
    Public Delegate Sub pricesDisplayUpdatedEventHandler()
    Private Delegate Sub pricesStreamUpdatedMainThreadDeleg(marketId As Integer)
    Private Delegate Sub refreshBetsDeleg()
    Public Delegate Sub refreshChangedEventHandler(refreshRate As String)
    Public Delegate Sub removingFromCouponEventHandler()
    Private Delegate Sub setClearStopLossButtonBackColorDeleg(col As Color)
    Private Delegate Sub setLastActionLabelTextDeleg(t As String, col As Color)
    Public Delegate Sub silksUpdatedEventHandler()
    Public Delegate Sub sortLaddersHotKeyPressedEventHandler()
    Public Delegate Sub stopLossCancelledEventHandler(selecId As Integer)
    Public Delegate Sub tabClosingEventHandler()
    Private Delegate Sub unsubCouponMarketsDeleg()
    Private Delegate Sub updateAllLadderBetsDeleg()
    Private Delegate Sub updateDisplayedCommissionDeleg()
    Public Delegate Sub updateLadderBetsReqEventHandler()
    Private Delegate Sub updateMyBetsActualRefreshDeleg()
End Class

''' <summary>
''' Holds event details for recording; recorded starts False and the constructor does not set it.
''' </summary>
Public Class ExcelRecordEvent
    Public eventId As Integer
    Public eventIdPlace As Integer
    Public eventName As String
    Public eventTypeId As Integer
    Public startTime As DateTime
    Public recorded As Boolean = False
    Public Sub New(id As Integer, id1 As Integer, nme As String, typeId As Integer, tme As DateTime)
        eventId = id
        eventIdPlace = id1
        eventName = nme
        eventTypeId = typeId
        startTime = tme
    End Sub
End Class

Friend Class Activity
    Public bidType As String
    Public selecId As String
    Public logTime As DateTime
    Public odds As Decimal
    Public stake As Decimal
    Public ref As String
    Public apiResponse As String
    Public oddsMatched As Decimal
    Public stakeMatched As Decimal
    Public sizeCancelled As Decimal
    Public newRef As String
    Public Sub New(bidType_ As String, selecId_ As String, odds_ As Decimal, stake_ As Decimal, ref_ As String, apiResponse_ As String, oddsMatched_ As Decimal, stakeMatched_ As Decimal, sizeCancelled_ As Decimal, newRef_ As String)
        ' The timestamp is the local clock time at which the record is built, not a value passed
        ' in by the caller.
        logTime = Now
        bidType = bidType_
        selecId = selecId_
        odds = odds_
        stake = stake_
        ref = ref_
        newRef = newRef_
        apiResponse = apiResponse_
        oddsMatched = oddsMatched_
        stakeMatched = stakeMatched_
        sizeCancelled = sizeCancelled_
    End Sub
End Class

''' <summary>
''' Wraps a single bet reference string.
''' </summary>
Friend Class deletedBet
    Public ref As String
    Public Sub New(ref_ As String)
        ref = ref_
    End Sub
End Class

Public Class CellLabel
    Inherits Label
    ''' <summary>
    ''' Returning Text makes the label show its caption wherever it is turned into a string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class

''' <summary>
''' A text box that also carries row r, column c, a column name and the owning page tb alongside its
''' text.
''' </summary>
Public Class EditStakeBox
    Inherits TextBox
    Public r As Integer
    Public c As Integer
    Public colName As String
    Public tb As betfairTabPage
End Class

Public Class SortedOddsEntry
    Implements IComparable
    Protected odds_ As Decimal
    Private oddsIndex_ As Integer
    Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        ' Sorting orders entries by ascending odds. obj.odds is resolved late, so any object with
        ' an odds member can be compared.
        Return odds_.CompareTo(obj.odds)
    End Function
    Public Property odds() As Decimal
        Get
            Return odds_
        End Get
        Set(value As Decimal)
            odds_ = value
        End Set
    End Property
    Public Property oddsIndex() As Integer
        Get
            Return oddsIndex_
        End Get
        Set(value As Integer)
            oddsIndex_ = value
        End Set
    End Property
    ''' <summary>
    ''' oddsIndex is taken as Decimal and Convert.ToInt32 rounds halves to even, so 2.5 becomes 2
    ''' and 3.5 becomes 4.
    ''' </summary>
    Public Sub New(odds As Decimal, oddsIndex As Decimal)
        odds_ = odds
        oddsIndex_ = Convert.ToInt32(oddsIndex)
    End Sub
End Class

Public Class myTableLayoutPanel
    Inherits TableLayoutPanel
    ''' <summary>
    ''' The empty override means selecting the panel does nothing, so it never takes focus through
    ''' Select.
    ''' </summary>
    Protected Overrides Sub [Select](directed As Boolean, forward As Boolean)
    End Sub
    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
End Class

Public Class NumericString
    Implements IComparable
    Private _Value As String
    Public Property Value() As String
        Get
            Return _Value
        End Get
        Set(value As String)
            _Value = value
        End Set
    End Property
    Public Sub New(s As String)
        Value = s
    End Sub
    ''' <summary>
    ''' Orders by the getVal results rather than by the text. A cast to NumericString is required,
    ''' so comparing with any other type throws InvalidCastException.
    ''' </summary>
    Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        Dim result As Integer
        Dim other As NumericString = CType(obj, NumericString)
        If getVal(other.Value) = getVal(Value) Then
            result = 0
        ElseIf getVal(other.Value) > getVal(Value) Then
            result = -1
        ElseIf getVal(other.Value) < getVal(Value) Then
            result = 1
        End If
        Return result
    End Function
    Public Overrides Function ToString() As String
        Return _Value
    End Function
End Class

Public Class GoMarketCallBack
    Public nde As eventTreeNode
    Public clearCoupon As Boolean
    Public autoSelected As Boolean
End Class

Public Class GoMarketBackgroundRequest
    Public nde As eventTreeNode
    Public clearCoupon As Boolean
    ''' <summary>
    ''' Each request gets its own new, empty Hashtable, so requests never share the table.
    ''' </summary>
    Public getMarketResps As New Hashtable
End Class
