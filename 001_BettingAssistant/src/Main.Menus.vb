''' <summary>
''' The main window's menu: the screens that only the menu opens, and the menu state the tabs read
''' and write (interface, auto select, My Bets and options panels, Excel link).
''' </summary>
Partial Public Class Main

    'bots started from the Tools menu, kept alive while the program runs
    Private bots As New ArrayList

    ''' <summary>
    ''' Returns Nothing when there is no tab or the poker tab is selected. The handlers below that
    ''' need a tab exit on Nothing.
    ''' </summary>
    Private Function selectedTab() As betfairTabPage
        If TabControl1.SelectedTab Is Nothing OrElse TabControl1.SelectedTab.Name = "PokerTabPage" Then Return Nothing
        Return TabControl1.SelectedTab
    End Function

#Region "File"

    Private Sub profilesMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles profilesMenuItem.Click
        Using frm As New Profiles
            ' ShowDialog(Me) makes the main window the owner; Using disposes the dialog once it
            ' has closed.
            frm.ShowDialog(Me)
        End Using
    End Sub

    Private Sub preferencesMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles preferencesMenuItem.Click
        Using frm As New Preferences
            ' The dialog gets the selected market tab, which may be Nothing.
            frm.tb = selectedTab()
            ' On Cancel nothing is applied, neither proxy nor streaming.
            If frm.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            'what the dialog leaves to its caller: a changed proxy, and price streaming switched on or off
            If frm.proxyServerChanged Then applyProxy()
            ' Streaming is only touched when a stream object exists. It then follows the saved
            ' setting: on subscribes all markets, off stops the stream.
            If frm.streamPricesChanged And Not IsNothing(exchAPI.bqStream) Then
                If My.Settings.streamPrices Then
                    exchAPI.bqStream.subscribeAllMarkets()
                Else
                    exchAPI.bqStream.stopStreaming()
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Preferences raises its shared event after OK has saved the settings; the ladders listen to
    ''' the main window's own event.
    ''' </summary>
    Private Sub preferences_preferencesChanged()
        ' The settings are read into the program first, then the grids and tab headers are
        ' rebuilt. Last, the main window's own event is raised for the ladders that listen to it.
        loadPrefs()
        initOpenGrids()
        TabControl1.setTabSize()
        TabControl1.Refresh()
        RaiseEvent preferencesChanged()
    End Sub

    Private Sub colourPrefsMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles colourPrefsMenuItem.Click
        Using frm As New ColorPrefs
            frm.ShowDialog(Me)
        End Using
        ' Repaints the tab headers so the new colours show.
        TabControl1.Refresh()
    End Sub

    Private Sub customColumnsMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles customColumnsMenuItem.Click
        Using frm As New CustomColumns
            frm.ShowDialog(Me)
        End Using
        ' Rebuilds the open grids so that changed columns show without reopening the markets.
        initOpenGrids()
    End Sub

#End Region

#Region "View"

    Private Sub displayBetsManagerMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles displayBetsManagerMenuItem.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        ' The check is flipped first and then drives the panel. TabControl1_SelectedIndexChanged
        ' reads it back from mainFillPanel.collapsed, so the check follows each tab.
        displayBetsManagerMenuItem.Checked = Not displayBetsManagerMenuItem.Checked
        tb.mainFillPanel.collapsed = Not displayBetsManagerMenuItem.Checked
    End Sub

    Private Sub displayBettingOptionsMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles displayBettingOptionsMenuItem.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        ' Asks the tab for the opposite of the current check; this handler leaves the check itself
        ' unchanged.
        tb.toggleOptionsPanel(True, Not displayBettingOptionsMenuItem.Checked)
    End Sub

    Private Sub MenuItem41_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem41.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        ' switchInterfaceClicked toggles the interface, so it is called only when the tab shows
        ' the other one. Clicking the item that is already ticked does nothing.
        If tb.betfairInterfaceType <> betfairInterfaceTypes.Grid Then tb.switchInterfaceClicked()
    End Sub

    Private Sub MenuItem42_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem42.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        If tb.betfairInterfaceType <> betfairInterfaceTypes.Ladder Then tb.switchInterfaceClicked()
    End Sub

    Private Sub showPlaceMarketMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles showPlaceMarketMenu.Click
        Dim tb As betfairTabPage = selectedTab()
        ' The current market node is needed because it is reloaded below.
        If IsNothing(tb) OrElse IsNothing(tb.currentMarketNode) Then Exit Sub
        tb.showPlaceMarketSelected = Not tb.showPlaceMarketSelected
        showPlaceMarketMenu.Checked = tb.showPlaceMarketSelected
        ' Reloads the current market so the tab shows it with the new place-market choice.
        tb.goMarket(tb.currentMarketNode, True, False, False, Nothing)
    End Sub

    Private Sub soundNotificationsMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles soundNotificationsMenuItem.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        tb.soundNotificationsEnabled = Not tb.soundNotificationsEnabled
        ' Refreshes the menu check from the tab's new state.
        setSoundNotificationsIcon()
    End Sub

    Private Sub dashboardMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dashboardMenuItem.Click
        Dim frm As New Dashboard
        ' Show(Me) opens the window modeless and owned by the main window.
        frm.Show(Me)
    End Sub

    Private Sub transactionLogMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles transactionLogMenuItem.Click
        Dim frm As New TransactionLog
        ' The window is given the transaction log that transCounter keeps.
        frm.transactions = transCounter.transLog
        frm.Show(Me)
    End Sub

    Private Sub performanceMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles performanceMenuItem.Click
        Dim frm As New Performance
        frm.Show(Me)
    End Sub

    Private Sub refreshLogMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles refreshLogMenuItem.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        'the tabs keep refresh entries from the first time the log is opened
        logBetsRefreshInfo = True
        Dim frm As New RefreshLog
        frm.setLogText(tb.refreshLog)
        frm.Show(Me)
    End Sub

#End Region

#Region "Markets"

    ''' <summary>
    ''' The ticked markets are added to the selected tab's coupon, after the markets it shows. A
    ''' market that the tab already shows is not asked for twice.
    ''' </summary>
    Private Sub searchAddMarketsMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles searchAddMarketsMenuItem.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        Using frm As New SearchAddMarkets
            ' On Cancel the coupon is left as it is.
            If frm.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Dim found() As eventTreeNode = frm.getMarkets()
            If IsNothing(found) OrElse found.Length = 0 Then Exit Sub
            Dim nodes As New List(Of eventTreeNode)
            ' A tab with a real market, meaning a numeric id above 0, keeps its own market first
            ' and then its coupon rows, in their current order.
            If Not IsNothing(tb.currentMarketNode) And Val(tb.currentMarketId) > 0 Then
                nodes.Add(tb.currentMarketNode)
                For Each child As betfairTabPage In tb.TabControl2.TabPages
                    If Not IsNothing(child.currentMarketNode) Then nodes.Add(child.currentMarketNode)
                Next
            End If
            For Each node As eventTreeNode In found
                ' Each found market is compared by eventId with everything already in the list,
                ' earlier search results included. For example, a tab showing A with rows B and C,
                ' and a search returning C and D, gives A, B, C, D.
                If Not nodes.Exists(Function(n) n.bfEvent.eventId = node.bfEvent.eventId) Then nodes.Add(node)
            Next
            ' The whole list goes to openCustomCoupon, so the coupon is built from the shown
            ' markets plus the new ones.
            tb.openCustomCoupon(nodes.ToArray())
        End Using
    End Sub

    Private Sub soccerInPlayCouponMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles soccerInPlayCouponMenuItem.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        ' couponFilterTimesSet, couponFromTime and couponToTime carry the time filter that all the
        ' coupon items pass on.
        tb.openSoccerInPlayCoupon(False, False, False, False, couponFilterTimesSet, couponFromTime, couponToTime, False)
    End Sub

    Private Sub soccerInPlayCustomCouponMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles soccerInPlayCustomCouponMenuItem.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        tb.openSoccerInPlayCouponCustom(True, False, False, False, couponFilterTimesSet, couponFromTime, couponToTime)
    End Sub

    Private Sub soccerCorrectScoreCouponMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles soccerCorrectScoreCouponMenuItem.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        tb.openSoccerCorrectScoreInPlayCoupon(couponFilterTimesSet, couponFromTime, couponToTime)
    End Sub

    Private Sub soccerOverUnderCouponMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles soccerOverUnderCouponMenuItem.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        ' "2.5" is passed as the over/under line, so this item always opens that line.
        tb.openSoccerOverUnderCoupon("2.5", couponFilterTimesSet, couponFromTime, couponToTime)
    End Sub

    Private Sub tennisInPlayCouponMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tennisInPlayCouponMenuItem.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        tb.openTennisInPlayCoupon(False, couponFilterTimesSet, couponFromTime, couponToTime)
    End Sub

    Private Sub allInPlayCouponMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles allInPlayCouponMenuItem.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        tb.openInPlay()
    End Sub

    Private Sub activeMarketsCouponMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles activeMarketsCouponMenuItem.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        tb.openActiveMarketsCoupon()
    End Sub

    ''' <summary>
    ''' Quick pick auto select, as the selected tab's selectMarketTimer reads it: 29 moves on at the
    ''' scheduled off and 59 at the actual off (in play, or suspended or closed after the start);
    ''' the two exclude each other. 30 moves on a set number of minutes before the off, alone or
    ''' ahead of one of the waits ("Auto n min wait SO"). Clicking a ticked item turns it off.
    ''' </summary>
    Private Sub MenuItem29_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem29.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        ' For example, with 59 ticked, clicking 29 ticks 29 and unticks 59. Clicking 29 again
        ' unticks 29 and leaves 59 unticked.
        tb.waitUntilAfterScheduledOff = Not tb.waitUntilAfterScheduledOff
        If tb.waitUntilAfterScheduledOff Then tb.waitUntilAfterActualOff = False
        autoSelectChanged(tb)
    End Sub

    Private Sub MenuItem59_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem59.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        tb.waitUntilAfterActualOff = Not tb.waitUntilAfterActualOff
        If tb.waitUntilAfterActualOff Then tb.waitUntilAfterScheduledOff = False
        autoSelectChanged(tb)
    End Sub

    Private Sub MenuItem30_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem30.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        ' A ticked item is turned off without asking; an unticked one asks for the minutes first.
        If tb.autoSelectMarkets Then
            tb.autoSelectMarkets = False
        Else
            ' The box opens with the tab's current offset.
            Dim answer As String = InputBox("Minutes before the off to select the next market", "Time before off", CStr(tb.selectMarketOffset))
            ' InputBox returns an empty string on Cancel, so Cancel or a blank answer leaves the
            ' offset and the tick as they were.
            If Trim(answer) = "" Then Exit Sub
            tb.selectMarketOffset = getVal(answer)
            tb.autoSelectMarkets = True
        End If
        ' Both the menu checks and the tab's own quick pick indicators are refreshed after any of
        ' the three changes.
        autoSelectChanged(tb)
    End Sub

    Private Sub autoSelectChanged(ByVal tb As betfairTabPage)
        showAutoSelect(tb)
        tb.updateQuickPickIndicators()
    End Sub

    Private Sub showAutoSelect(ByVal tb As betfairTabPage)
        ' The checks are read from the tab. TabControl1_SelectedIndexChanged calls this too, so
        ' they follow whichever tab is selected.
        MenuItem29.Checked = tb.waitUntilAfterScheduledOff
        MenuItem59.Checked = tb.waitUntilAfterActualOff
        MenuItem30.Checked = tb.autoSelectMarkets
    End Sub

#End Region

#Region "Tools"

    Private Sub bookmakingMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bookmakingMenuItem.Click
        Dim frm As New Bookmaking
        frm.Show(Me)
    End Sub

    Private Sub turftraxMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles turftraxMenuItem.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        Dim frm As New Turftrax
        ' The window works on the tab selected when it opened, even if another tab is selected
        ' later.
        frm.tb = tb
        frm.Show(Me)
    End Sub

    Private Sub layInRunningBotMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles layInRunningBotMenuItem.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        Using frm As New LayInRunningBot1Form
            If frm.ShowDialog(Me) = DialogResult.OK Then
                ' The dialog's values are read here, before Using disposes the dialog.
                bots.Add(New LayInRunningBot1(tb, frm.BookPerc.Value, frm.MaxOdds.Value, frm.KillDelay.Value, frm.Liability.Value))
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Activates custom system 1 on the selected tab: after a lay of the field is matched, the tab
    ''' cancels the remaining lays and backs the matched runner at these odds and stake.
    ''' </summary>
    Private Sub custom1MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles custom1MenuItem.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        Using frm As New Custom1
            ' On Cancel the Exit Sub also skips the activation below, so the system is switched on
            ' only after OK.
            If frm.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            ' Stake and odds are parsed from the dialog's text boxes.
            tb.custom1BackStake = getVal(frm.BackStake.Text)
            tb.custom1BackOdds = getVal(frm.BackOdds.Text)
        End Using
        tb.custom1Active = True
    End Sub

    'the dialogs below set values that no engine in the program reads; they open as they are
    Private Sub layFavSysMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles layFavSysMenuItem.Click
        ' These dialogs need no selected tab and nothing is read back after they close.
        Using frm As New LayFavSysForm
            frm.ShowDialog(Me)
        End Using
    End Sub

    Private Sub greyhoundSystemMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles greyhoundSystemMenuItem.Click
        Using frm As New GreyhoundSystem
            frm.ShowDialog(Me)
        End Using
    End Sub

    Private Sub layFieldWhenLayMatchedMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles layFieldWhenLayMatchedMenuItem.Click
        Using frm As New LayFieldWhenLayMatched
            frm.ShowDialog(Me)
        End Using
    End Sub

    Private Sub laySelectionWhenBackMatchedMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles laySelectionWhenBackMatchedMenuItem.Click
        Using frm As New LaySelectionWhenBackMatched
            frm.ShowDialog(Me)
        End Using
    End Sub

    Private Sub mirrorBetsMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mirrorBetsMenuItem.Click
        Using frm As New MirrorBets
            'six accounts; bet placement reads them from mirrorUserName, mirrorBackPerc and mirrorLayPerc
            For i As Integer = 0 To 5
                ' Only accounts with a user name fill their controls; empty slots keep the
                ' dialog's designer values.
                If mirrorUserName(i) <> "" Then
                    mirrorControl(frm, "UserId", i).Text = mirrorUserName(i)
                    mirrorControl(frm, "Password", i).Text = mirrorPassword(i)
                    CType(mirrorControl(frm, "BackPercentage", i), NumericUpDown).Value = mirrorBackPerc(i)
                    CType(mirrorControl(frm, "LayPercentage", i), NumericUpDown).Value = mirrorLayPerc(i)
                End If
            Next
            ' On Cancel the stored accounts stay unchanged.
            If frm.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            ' On OK all six slots are overwritten, so clearing a user id empties that slot. The
            ' user id is trimmed, while the password is taken exactly as typed.
            For i As Integer = 0 To 5
                mirrorUserName(i) = Trim(mirrorControl(frm, "UserId", i).Text)
                mirrorPassword(i) = mirrorControl(frm, "Password", i).Text
                mirrorBackPerc(i) = CType(mirrorControl(frm, "BackPercentage", i), NumericUpDown).Value
                mirrorLayPerc(i) = CType(mirrorControl(frm, "LayPercentage", i), NumericUpDown).Value
            Next
        End Using
    End Sub

    'the dialog's controls of account i (0 to 5) are named UserId1, Password1, ... UserId6
    Private Function mirrorControl(ByVal frm As MirrorBets, ByVal name As String, ByVal i As Integer) As Control
        ' Find searches nested controls too and returns an array, of which the first match is
        ' taken. For example, i = 0 with "UserId" finds UserId1.
        Return frm.Controls.Find(name & (i + 1).ToString, True)(0)
    End Function

#End Region

#Region "Excel"

    Private Sub excelLinkMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles excelLinkMenuItem.Click
        Dim frm As New ExcelQuickLink
        frm.Show(Me)
    End Sub

    Private Sub triggerBettingMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles triggerBettingMenuItem.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        ' The setting belongs to the selected tab; the menu check then copies it.
        tb.enableTriggeredBetting = Not tb.enableTriggeredBetting
        triggerBettingMenuItem.Checked = tb.enableTriggeredBetting
    End Sub

    ''' <summary>
    ''' Links the selected tab to the worksheet chosen in the Excel options ("log current prices").
    ''' </summary>
    Private Sub excelOptionsMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles excelOptionsMenuItem.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        Using frm As New ExcelOptions
            If frm.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            ' Without both a workbook and a worksheet no link is made, even after OK.
            If frm.workBookList.SelectedIndex = -1 Or frm.workSheetList.SelectedIndex = -1 Then Exit Sub
            ' The list holds ExcelWorkBook items. Their ToString is stored as the workbook name
            ' and pathName as the file.
            Dim wb As ExcelWorkBook = frm.workBookList.Items(frm.workBookList.SelectedIndex)
            ' These two options go to the application settings; the rest go into this tab's link
            ' only.
            My.Settings.enableTriggeredBetting = frm.enableTriggeredBetting.Checked
            My.Settings.excelLogCurrentBets = frm.LogCurrentBets.Checked
            Dim link As New betfairTabPage.excelConnectionInfo
            link.excelWorkBook = wb.ToString
            link.excelFileName = wb.pathName
            link.excelSheet = frm.workSheetList.Items(frm.workSheetList.SelectedIndex).ToString
            link.excelCell = frm.excelCellRefTB.Text
            link.clearTriggerClearsOdds = frm.CheckBox1.Checked
            link.autoSelectClearsTriggers = frm.CheckBox2.Checked
            link.manualSelectClearsTriggers = frm.CheckBox3.Checked
            link.logResults = frm.LogBetResults.Checked
            ' The results sheet is optional and stays unset when none is chosen.
            If frm.ResultsWorksheetList.SelectedIndex <> -1 Then link.resultsSheet = frm.ResultsWorksheetList.Items(frm.ResultsWorksheetList.SelectedIndex).ToString
            link.showBalanceInExcel = frm.ShowBalance.Checked
            'a new Excel helper, as Quick Link makes: the tab's old one keeps the workbook and sheets it found first
            tb.xl = New Excel
            tb.xl.tb = tb
            ' The new helper is in place and points back to the tab before connectExcel runs.
            tb.connectExcel(link)
            'the dialog's "restore" button: the bet refs logged to this sheet in the last session
            tb.loadExcelLogRefs = frm.loadLogRefs
            ' Loading is done only when the dialog asked for it.
            If tb.loadExcelLogRefs Then tb.xl.loadLogRefs()
            ' The Excel menu now shows the link, the same way TabControl1_SelectedIndexChanged
            ' shows it for a linked tab.
            excelLinkMenuItem.Checked = True
            triggerBettingMenuItem.Visible = True
            triggerBettingMenuItem.Checked = tb.enableTriggeredBetting
            ' Coupon rows get their own blocks on the same sheet. For example, cell "B3" with
            ' minCouponRowsExcel 20 puts layout row 2 at B43.
            If tb.TabControl2.TabCount > 0 Then excelLogCouponMarkets()
        End Using
    End Sub

    Private Sub excelLinkActivityMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles excelLinkActivityMenuItem.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        Dim frm As New ExcelLinkActivity
        ' The window is given the text of the tab's Excel activity log.
        frm.setLogText(tb.excelActivityLog)
        frm.Show(Me)
    End Sub

    Private Sub excelErrorLogMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles excelErrorLogMenuItem.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        Dim frm As New ExcelErrorLog
        ' Without automatic columns the grid shows only its designed columns, bound to the tab's
        ' log table.
        frm.grid.AutoGenerateColumns = False
        frm.grid.DataSource = tb.excelLogTable
        frm.Show(Me)
    End Sub

#End Region

#Region "Help"

    Private Sub readMeMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles readMeMenuItem.Click
        Using frm As New Read_me
            frm.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' The subscription dialog runs the licence check (checkRegistration) itself.
    ''' </summary>
    Private Sub subscriptionMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles subscriptionMenuItem.Click
        Using frm As New Subscription
            frm.ShowDialog(Me)
        End Using
    End Sub

#End Region

End Class
