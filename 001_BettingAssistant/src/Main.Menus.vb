''' <summary>
''' The main window's menu: the screens that only the menu opens, and the menu state the tabs read
''' and write (interface, auto select, My Bets and options panels, Excel link).
''' </summary>
Partial Public Class Main

    'bots started from the Tools menu, kept alive while the program runs
    Private bots As New ArrayList

    Private Function selectedTab() As betfairTabPage
        If TabControl1.SelectedTab Is Nothing OrElse TabControl1.SelectedTab.Name = "PokerTabPage" Then Return Nothing
        Return TabControl1.SelectedTab
    End Function

#Region "File"

    Private Sub profilesMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles profilesMenuItem.Click
        Dim frm As New Profiles
        frm.ShowDialog(Me)
    End Sub

    Private Sub preferencesMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles preferencesMenuItem.Click
        Dim frm As New Preferences
        frm.tb = selectedTab()
        frm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Preferences raises its shared event after OK has saved the settings; the ladders listen to
    ''' the main window's own event.
    ''' </summary>
    Private Sub preferences_preferencesChanged()
        loadPrefs()
        TabControl1.setTabSize()
        TabControl1.Refresh()
        RaiseEvent preferencesChanged()
    End Sub

    Private Sub colourPrefsMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles colourPrefsMenuItem.Click
        Dim frm As New ColorPrefs
        frm.ShowDialog(Me)
        TabControl1.Refresh()
    End Sub

    Private Sub customColumnsMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles customColumnsMenuItem.Click
        Dim frm As New CustomColumns
        frm.ShowDialog(Me)
    End Sub

#End Region

#Region "View"

    Private Sub displayBetsManagerMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles displayBetsManagerMenuItem.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        displayBetsManagerMenuItem.Checked = Not displayBetsManagerMenuItem.Checked
        tb.mainFillPanel.collapsed = Not displayBetsManagerMenuItem.Checked
    End Sub

    Private Sub displayBettingOptionsMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles displayBettingOptionsMenuItem.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        tb.toggleOptionsPanel(True, Not displayBettingOptionsMenuItem.Checked)
    End Sub

    Private Sub MenuItem41_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem41.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        If tb.betfairInterfaceType <> betfairInterfaceTypes.Grid Then tb.switchInterfaceClicked()
    End Sub

    Private Sub MenuItem42_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem42.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        If tb.betfairInterfaceType <> betfairInterfaceTypes.Ladder Then tb.switchInterfaceClicked()
    End Sub

    Private Sub showPlaceMarketMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles showPlaceMarketMenu.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) OrElse IsNothing(tb.currentMarketNode) Then Exit Sub
        tb.showPlaceMarketSelected = Not tb.showPlaceMarketSelected
        showPlaceMarketMenu.Checked = tb.showPlaceMarketSelected
        tb.goMarket(tb.currentMarketNode, True, False, False, Nothing)
    End Sub

    Private Sub soundNotificationsMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles soundNotificationsMenuItem.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        tb.soundNotificationsEnabled = Not tb.soundNotificationsEnabled
        setSoundNotificationsIcon()
    End Sub

    Private Sub dashboardMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dashboardMenuItem.Click
        Dim frm As New Dashboard
        frm.Show(Me)
    End Sub

    Private Sub transactionLogMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles transactionLogMenuItem.Click
        Dim frm As New TransactionLog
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
        Dim frm As New RefreshLog
        frm.setLogText(tb.refreshLog)
        frm.Show(Me)
    End Sub

#End Region

#Region "Markets"

    ''' <summary>
    ''' The ticked markets are added to the selected tab's coupon, after the markets it shows.
    ''' </summary>
    Private Sub searchAddMarketsMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles searchAddMarketsMenuItem.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        Dim frm As New SearchAddMarkets
        If frm.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        Dim found() As eventTreeNode = frm.getMarkets()
        If IsNothing(found) OrElse found.Length = 0 Then Exit Sub
        Dim nodes As New List(Of eventTreeNode)
        If Not IsNothing(tb.currentMarketNode) And Val(tb.currentMarketId) > 0 Then
            nodes.Add(tb.currentMarketNode)
            For Each child As betfairTabPage In tb.TabControl2.TabPages
                If Not IsNothing(child.currentMarketNode) Then nodes.Add(child.currentMarketNode)
            Next
        End If
        nodes.AddRange(found)
        tb.openCustomCoupon(nodes.ToArray())
    End Sub

    Private Sub soccerInPlayCouponMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles soccerInPlayCouponMenuItem.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        tb.openSoccerInPlayCoupon(True, False, False, False, couponFilterTimesSet, couponFromTime, couponToTime, False)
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
    ''' scheduled off, 59 at the actual off (in play, suspended or closed), 30 a set time before
    ''' the off. Clicking the ticked item turns auto select off.
    ''' </summary>
    Private Sub MenuItem29_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem29.Click
        setAutoSelect(0, Not MenuItem29.Checked)
    End Sub

    Private Sub MenuItem59_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem59.Click
        setAutoSelect(1, Not MenuItem59.Checked)
    End Sub

    Private Sub MenuItem30_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem30.Click
        setAutoSelect(2, Not MenuItem30.Checked)
    End Sub

    Private Sub setAutoSelect(ByVal selectType As Integer, ByVal turnOn As Boolean)
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        If turnOn And selectType = 2 Then
            Dim answer As String = InputBox("Seconds before the off to select the next market", "Time before off", CStr(tb.selectMarketOffset))
            If Trim(answer) = "" Then Exit Sub
            tb.selectMarketOffset = getVal(answer)
        End If
        tb.waitUntilAfterScheduledOff = turnOn And selectType = 0
        tb.waitUntilAfterActualOff = turnOn And selectType = 1
        tb.autoSelectMarkets = turnOn And selectType = 2
        showAutoSelect(tb)
        tb.updateQuickPickIndicators()
    End Sub

    Private Sub showAutoSelect(ByVal tb As betfairTabPage)
        MenuItem29.Checked = tb.waitUntilAfterScheduledOff And Not tb.autoSelectMarkets
        MenuItem59.Checked = tb.waitUntilAfterActualOff And Not tb.autoSelectMarkets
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
        frm.tb = tb
        frm.Show(Me)
    End Sub

    Private Sub layInRunningBotMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles layInRunningBotMenuItem.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        Dim frm As New LayInRunningBot1Form
        If frm.ShowDialog(Me) = DialogResult.OK Then
            bots.Add(New LayInRunningBot1(tb, frm.BookPerc.Value, frm.MaxOdds.Value, frm.KillDelay.Value, frm.Liability.Value))
        End If
    End Sub

    'the dialogs below set values that no engine in the program reads; they open as they are
    Private Sub layFavSysMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles layFavSysMenuItem.Click
        Dim frm As New LayFavSysForm
        frm.ShowDialog(Me)
    End Sub

    Private Sub greyhoundSystemMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles greyhoundSystemMenuItem.Click
        Dim frm As New GreyhoundSystem
        frm.ShowDialog(Me)
    End Sub

    Private Sub custom1MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles custom1MenuItem.Click
        Dim frm As New Custom1
        frm.ShowDialog(Me)
    End Sub

    Private Sub layFieldWhenLayMatchedMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles layFieldWhenLayMatchedMenuItem.Click
        Dim frm As New LayFieldWhenLayMatched
        frm.ShowDialog(Me)
    End Sub

    Private Sub laySelectionWhenBackMatchedMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles laySelectionWhenBackMatchedMenuItem.Click
        Dim frm As New LaySelectionWhenBackMatched
        frm.ShowDialog(Me)
    End Sub

    Private Sub mirrorBetsMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mirrorBetsMenuItem.Click
        Dim frm As New MirrorBets
        frm.ShowDialog(Me)
    End Sub

#End Region

#Region "Excel"

    Private Sub excelLinkMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles excelLinkMenuItem.Click
        Dim frm As New ExcelQuickLink
        frm.Show(Me)
    End Sub

    Private Sub triggerBettingMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles triggerBettingMenuItem.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        tb.enableTriggeredBetting = Not tb.enableTriggeredBetting
        triggerBettingMenuItem.Checked = tb.enableTriggeredBetting
    End Sub

    ''' <summary>
    ''' Links the selected tab to the worksheet chosen in the Excel options ("log current prices").
    ''' </summary>
    Private Sub excelOptionsMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles excelOptionsMenuItem.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        Dim frm As New ExcelOptions
        If frm.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        If frm.workBookList.SelectedIndex = -1 Or frm.workSheetList.SelectedIndex = -1 Then Exit Sub
        Dim wb As ExcelWorkBook = frm.workBookList.Items(frm.workBookList.SelectedIndex)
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
        If frm.ResultsWorksheetList.SelectedIndex <> -1 Then link.resultsSheet = frm.ResultsWorksheetList.Items(frm.ResultsWorksheetList.SelectedIndex).ToString
        link.showBalanceInExcel = frm.ShowBalance.Checked
        tb.connectExcel(link)
        excelLinkMenuItem.Checked = True
        triggerBettingMenuItem.Visible = True
        triggerBettingMenuItem.Checked = tb.enableTriggeredBetting
        If tb.TabControl2.TabCount > 0 Then excelLogCouponMarkets()
    End Sub

    Private Sub excelIndividualLogMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles excelIndividualLogMenuItem.Click
        Dim frm As New ExcelIndividualLogForm
        frm.ShowDialog(Me)
    End Sub

    Private Sub excelLinkActivityMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles excelLinkActivityMenuItem.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        Dim frm As New ExcelLinkActivity
        frm.setLogText(tb.excelActivityLog)
        frm.Show(Me)
    End Sub

    Private Sub excelErrorLogMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles excelErrorLogMenuItem.Click
        Dim tb As betfairTabPage = selectedTab()
        If IsNothing(tb) Then Exit Sub
        Dim frm As New ExcelErrorLog
        frm.grid.AutoGenerateColumns = False
        frm.grid.DataSource = tb.excelLogTable
        frm.Show(Me)
    End Sub

#End Region

#Region "Help"

    Private Sub readMeMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles readMeMenuItem.Click
        Dim frm As New Read_me
        frm.Show(Me)
    End Sub

    ''' <summary>
    ''' The subscription dialog runs the licence check (checkRegistration) itself.
    ''' </summary>
    Private Sub subscriptionMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles subscriptionMenuItem.Click
        Dim frm As New Subscription
        frm.ShowDialog(Me)
    End Sub

#End Region

End Class
