Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit
Imports Betting_Assistant

' The main window's menus and the screens only they open (Main.Menus.vb). One main window runs for
' the whole run (ProgramFixture): it logs in to the exchange stand-in (stubs/BetdaqStub), loads
' the market tree, and each test works it through its menu items and the screens they open, on the
' window's own thread. The vendor service is the stand-in of stubs/VendorStub. Needs Xvfb (DISPLAY)
' and MONO_IOMAP=all, as the start command does.
<Collection("Program")>
Public Class MenusTests

    Private ReadOnly w As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        w = fixture
    End Sub

#Region "File menu"

    ' OK in the preferences saves the settings (read back from the profile's file) and the main
    ' window raises preferencesChanged, which the ladders listen to.
    <Fact>
    Public Sub PreferencesOkSavesTheSettingAndRaisesPreferencesChanged()
        Dim raised As Integer = 0
        Dim handler As New Main.preferencesChangedEventHandler(Sub() raised += 1)
        w.OnUi(Sub() AddHandler w.Window.preferencesChanged, handler)
        Dim newValue As Boolean = Not Betting_Assistant.My.MySettings.Default.quickPickOnlyToday

        Dim frm = w.ClickForDialog(Of Preferences)(w.Window.preferencesMenuItem)
        Dim shownStake = w.OnUi(Function() frm.backStake.Text)
        w.OnUi(Sub()
                   frm.OnlyToday.Checked = newValue
                   frm.Button2.PerformClick()
               End Sub)
        w.WaitUntil(Function() w.OnUi(Function() Not frm.Visible))
        w.OnUi(Sub() RemoveHandler w.Window.preferencesChanged, handler)

        Assert.Equal(Module1.defaultBackStake, shownStake)
        Assert.Equal(1, raised)
        Betting_Assistant.My.MySettings.Default.quickPickOnlyToday = Not newValue
        Betting_Assistant.My.MySettings.Default.Reload()
        Assert.Equal(newValue, Betting_Assistant.My.MySettings.Default.quickPickOnlyToday)
    End Sub

    ' Adding a profile creates its settings file, which the login offers from then on.
    <Fact>
    Public Sub ProfilesAddCreatesTheProfilesSettingsFile()
        Dim name = "menus" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim file = Path.Combine(New PortableSettingsProvider().GetAppSettingsPath(), "user_" & name & ".config")
        Dim frm = w.ClickForDialog(Of Profiles)(w.Window.profilesMenuItem)
        w.Window.BeginInvoke(New Action(Sub() frm.Button1.PerformClick()))
        Dim box As Form = Nothing
        w.WaitUntil(Function()
                        box = w.OnUi(Function() Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.Text = "Add profile"))
                        Return box IsNot Nothing
                    End Function)
        w.OnUi(Sub()
                   allControls(box).OfType(Of TextBox)().First().Text = name
                   allControls(box).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "OK").PerformClick()
               End Sub)
        w.WaitUntil(Function() w.OnUi(Function() frm.ListBox1.Items.Contains(name)))
        w.OnUi(Sub() frm.Close())
        Try
            Assert.True(IO.File.Exists(file), "no settings file for the new profile")
            Assert.Contains(name, LoginForm.getProfileNames())
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    Private Shared Function allControls(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(allControls(x)))
    End Function

    ' The colour preferences' defaults button colours the options panel of every tab.
    <Fact>
    Public Sub ColourPrefsDefaultsColourTheTabsOptionsPanels()
        Dim frm = w.ClickForDialog(Of ColorPrefs)(w.Window.colourPrefsMenuItem)
        w.OnUi(Sub()
                   frm.Button2.PerformClick()
                   frm.Button1.PerformClick()
               End Sub)
        Dim expected = Drawing.Color.FromArgb(231, 150, 250)
        Assert.Equal(expected.ToArgb(), w.OnUi(Function() w.FirstTab.masterTopPanel.BackColor.ToArgb()))
    End Sub

#End Region

#Region "View menu"

    ' The grid and ladder items switch the selected tab's interface and tick the one shown.
    <Fact>
    Public Sub InterfaceItemsSwitchTheTabBetweenLadderAndGrid()
        Dim tb = w.OpenMarket(3000101)
        w.OnUi(Sub() w.Window.MenuItem42.PerformClick())
        Assert.Equal(1, w.OnUi(Function() tb.betfairInterfaceType))
        Assert.True(w.OnUi(Function() w.Window.MenuItem42.Checked))
        w.OnUi(Sub() w.Window.MenuItem41.PerformClick())
        Assert.Equal(0, w.OnUi(Function() tb.betfairInterfaceType))
        Assert.True(w.OnUi(Function() w.Window.MenuItem41.Checked))
    End Sub

    ' The sound notifications item turns the selected tab's sound alerts on and off and shows it.
    <Fact>
    Public Sub SoundNotificationsItemTogglesTheTabsSoundAlerts()
        Dim tb = w.OpenMarket(3000101)
        Dim was = w.OnUi(Function() tb.soundNotificationsEnabled)
        w.OnUi(Sub() w.Window.soundNotificationsMenuItem.PerformClick())
        Assert.Equal(Not was, w.OnUi(Function() tb.soundNotificationsEnabled))
        Assert.Equal(Not was, w.OnUi(Function() w.Window.soundNotificationsMenuItem.Checked))
    End Sub

    ' The My Bets item shows and hides the selected tab's bets panel.
    <Fact>
    Public Sub MyBetsItemShowsAndHidesTheTabsBetsPanel()
        Dim tb = w.OpenMarket(3000101)
        Dim shown = w.OnUi(Function() Not tb.mainFillPanel.collapsed)
        w.OnUi(Sub() w.Window.displayBetsManagerMenuItem.PerformClick())
        Assert.Equal(Not shown, w.OnUi(Function() Not tb.mainFillPanel.collapsed))
        Assert.Equal(Not shown, w.OnUi(Function() w.Window.displayBetsManagerMenuItem.Checked))
        w.OnUi(Sub() w.Window.displayBetsManagerMenuItem.PerformClick())
        Assert.Equal(shown, w.OnUi(Function() Not tb.mainFillPanel.collapsed))
    End Sub

    ' The betting options item shows and hides the selected tab's options panel.
    <Fact>
    Public Sub BettingOptionsItemShowsAndHidesTheTabsOptionsPanel()
        Dim tb = w.OpenMarket(3000101)
        Dim shown = w.OnUi(Function() Not tb.masterTopPanel.collapsed)
        w.OnUi(Sub() w.Window.displayBettingOptionsMenuItem.PerformClick())
        Assert.Equal(Not shown, w.OnUi(Function() Not tb.masterTopPanel.collapsed))
        Assert.Equal(Not shown, w.OnUi(Function() w.Window.displayBettingOptionsMenuItem.Checked))
        w.OnUi(Sub() w.Window.displayBettingOptionsMenuItem.PerformClick())
        Assert.Equal(shown, w.OnUi(Function() Not tb.masterTopPanel.collapsed))
    End Sub

    ' The dashboard lists the markets holding the user's bets, from the exchange.
    <Fact>
    Public Sub DashboardListsTheMarketsWithBets()
        Dim tb = w.OpenMarket(3000103)
        Dim bf As New BetfairAPI(False)
        Dim placed = bf.placeBets({New PlaceExchBets With {.betType = BetTypeEnum.B, .marketId = 3000103, .selectionId = 40001015, .price = 1000, .size = 2}}, False, 0, False, tb, 30000)
        Assert.Equal(PlaceBetsErrorEnum.OK, placed.errorCode)
        w.OnUi(Sub() w.Window.dashboardMenuItem.PerformClick())
        Dim frm = w.WaitForForm(Of Dashboard)()
        w.WaitUntil(Function() w.OnUi(Function() frm.PortfolioSummary1.marketInfo.ContainsKey("3000103") AndAlso frm.PortfolioMarkets.rowCount >= 1), 60)
        w.OnUi(Sub() frm.Close())
    End Sub

    ' The bookmaking screen lists the runners of the market shown, each with its book share.
    <Fact>
    Public Sub BookmakingListsTheRunnersOfTheMarketShown()
        w.OpenMarket(3000101)
        w.OnUi(Sub() w.Window.bookmakingMenuItem.PerformClick())
        Dim frm = w.WaitForForm(Of Bookmaking)()
        Dim rows = w.OnUi(Function() frm.BookGrid.Rows.Count)
        Dim first = w.OnUi(Function() CStr(frm.BookGrid.Rows(0).Cells("Selection").Value))
        w.OnUi(Sub() frm.Close())
        Assert.Equal(7, rows)
        Assert.Equal("Silver Arrow", first)
    End Sub

    ' A blue key of the Turftrax keypad backs, at the tab's back stake, the runner whose race-card
    ' number it shows (the number the exchange puts before the runner's name). The numbers come with
    ' the race card, shown with the silks column (Preferences' column list).
    <Fact>
    Public Sub TurftraxKeyBacksTheRunnerWithThatCardNumber()
        Dim silks = Module1.showSilksPref
        Module1.showSilksPref = True
        Dim tb = w.OpenMarket(3000105)
        w.WaitUntil(Function() w.OnUi(Function() tb.BetsData.Rows.Cast(Of DataRow)().Any(Function(r) r("raceCardNo").ToString = "3")))
        w.OnUi(Sub() w.Window.turftraxMenuItem.PerformClick())
        Dim frm = w.WaitForForm(Of Turftrax)()
        w.OnUi(Sub() frm.Button3.PerformClick())
        ' the stand-in's data: card number 3 of that race is Starlit Path
        w.WaitUntil(Function() w.OnUi(Function() tb.BetsManData.Rows.Cast(Of DataRow)().Any(
                        Function(r) r.RowState <> DataRowState.Deleted AndAlso r("SelectionID").ToString = "40001029" AndAlso r("Type").ToString = "B")), 60)
        w.OnUi(Sub() frm.Close())
        Module1.showSilksPref = silks
    End Sub

    ' The transaction log shows the program's transaction log (transCounter.transLog).
    <Fact>
    Public Sub TransactionLogShowsTheLoggedTransactions()
        w.OnUi(Sub() transCounter.addTransLog(1, Now, "9001", "Back Silver Arrow @ 2.5", "OK", 120, "", "", "2.5", "2.52", "", ""))
        w.OnUi(Sub() w.Window.transactionLogMenuItem.PerformClick())
        Dim frm = w.WaitForForm(Of TransactionLog)()
        Dim shown = w.OnUi(Function() frm.logGrid.Rows.Count)
        w.OnUi(Sub() frm.Close())
        Assert.True(shown >= 1, "the transaction log is empty")
    End Sub

    ' The refresh log shows the selected tab's refresh log.
    <Fact>
    Public Sub RefreshLogShowsTheTabsLog()
        Dim tb = w.OpenMarket(3000101)
        w.OnUi(Sub()
                   SyncLock tb.refreshLog.SyncRoot
                       tb.refreshLog.Add("refresh test line")
                   End SyncLock
               End Sub)
        w.OnUi(Sub() w.Window.refreshLogMenuItem.PerformClick())
        Dim frm = w.WaitForForm(Of RefreshLog)()
        Dim text = w.OnUi(Function() frm.LogText.Text)
        w.OnUi(Sub() frm.Close())
        Assert.Contains("refresh test line", text)
    End Sub

    ' The performance screen sets the price refresh timeout and opens the response-time chart.
    <Fact>
    Public Sub PerformanceSetsTheTimeoutAndOpensItsChart()
        w.OnUi(Sub() w.Window.performanceMenuItem.PerformClick())
        Dim frm = w.WaitForForm(Of Performance)()
        Dim v = w.OnUi(Function() Math.Min(frm.UKPricesTimeout.Maximum, frm.UKPricesTimeout.Minimum + 500))
        w.OnUi(Sub()
                   frm.UKPricesTimeout.Value = v
                   frm.Button2.PerformClick()
               End Sub)
        Dim chart = w.WaitForForm(Of ResponseTimesChart)()
        w.OnUi(Sub()
                   chart.Close()
                   frm.Close()
               End Sub)
        Assert.Equal(v, Betting_Assistant.My.MySettings.Default.pricesTimeout)
    End Sub

#End Region

#Region "Markets menu"

    ' A quick pick list loaded with "UK WIN" takes the win markets of today's UK races from the market
    ' tree, and one loaded with "UK PLACE" their place markets (today: from midnight to the next
    ' midnight, both included, as the program reads it).
    <Fact>
    Public Sub QuickPickLoadsTodaysUkWinAndPlaceMarkets()
        Dim tree = w.Window.selectMarketTreeFrm.selectMarketTree
        Dim today = Function(ids As Integer()) w.OnUi(Function() ids.Where(Function(id) tree.getNodeByMarketId(id, False).bfEvent.startTime >= Date.Today And tree.getNodeByMarketId(id, False).bfEvent.startTime <= Date.Today.AddDays(1)).Select(Function(id) id.ToString()).ToArray())
        Dim listed = Function(type As String) As String()
                         Dim tb = w.NewEmptyTab()
                         w.OnUi(Sub() tb.addMarkets(type, False))
                         Return w.OnUi(Function() tb.quickPickList.Items.Cast(Of eventTreeNode)().Select(Function(n) n.bfEvent.eventId).ToArray())
                     End Function
        Assert.Equal(today({3000101, 3000103, 3000105}), listed("UK WIN"))
        Assert.Equal(today({3000102, 3000104, 3000106}), listed("UK PLACE"))
    End Sub

    ' The preferences store the quick pick exclusion box one line an entry, so a box ending in a
    ' newline stores an empty entry; that entry excludes no market.
    <Fact>
    Public Sub QuickPickIgnoresABlankLineInTheExclusionList()
        Dim tree = w.Window.selectMarketTreeFrm.selectMarketTree
        Dim saved = Betting_Assistant.My.MySettings.Default.quickPickExcludeText
        Dim excl As New System.Collections.Specialized.StringCollection
        excl.AddRange({"Kempton", ""})
        Betting_Assistant.My.MySettings.Default.quickPickExcludeText = excl
        Try
            Dim today = w.OnUi(Function() {3000101, 3000103, 3000105}.Where(Function(id) tree.getNodeByMarketId(id, False).bfEvent.startTime >= Date.Today And tree.getNodeByMarketId(id, False).bfEvent.startTime <= Date.Today.AddDays(1)).Select(Function(id) id.ToString()).ToArray())
            Dim tb = w.NewEmptyTab()
            w.OnUi(Sub() tb.addMarkets("UK WIN", False))
            Assert.Equal(today, w.OnUi(Function() tb.quickPickList.Items.Cast(Of eventTreeNode)().Select(Function(n) n.bfEvent.eventId).ToArray()))
        Finally
            Betting_Assistant.My.MySettings.Default.quickPickExcludeText = saved
        End Try
    End Sub

    ' The first custom coupon, added while there is none, is stored alone and can then be edited.
    <Fact>
    Public Sub FirstCustomCouponCanBeEdited()
        Dim saved = Betting_Assistant.My.MySettings.Default.customTreeCoupons
        Try
            Dim stored = w.OnUi(Function()
                                    Betting_Assistant.My.MySettings.Default.customTreeCoupons = ""
                                    Dim add As New EditCustomCouponMenu
                                    add.Show()
                                    add.editMenuItems("Soccer", "", "")
                                    add.TitleTB.Text = "Goals"
                                    add.MarketsTB.Text = "Total Goals"
                                    add.Button1.PerformClick()
                                    Dim edit As New EditCustomCouponMenu
                                    edit.Show()
                                    edit.editMenuItems("Soccer", "Goals", "Total Goals")
                                    edit.TitleTB.Text = "More goals"
                                    edit.Button1.PerformClick()
                                    Return Betting_Assistant.My.MySettings.Default.customTreeCoupons
                                End Function)
            Assert.Equal("Soccer|More goals|Total Goals", stored)
        Finally
            Betting_Assistant.My.MySettings.Default.customTreeCoupons = saved
        End Try
    End Sub

    ' The quick pick auto-select items set the flags the selected tab's selectMarketTimer reads:
    ' 29 = wait until the scheduled off, 59 = wait until the actual off; the two exclude each other.
    <Fact>
    Public Sub AutoSelectItemsSetTheTabsWaitFlags()
        Dim tb = w.OpenMarket(3000101)
        w.OnUi(Sub() w.Window.MenuItem29.PerformClick())
        Assert.True(w.OnUi(Function() tb.waitUntilAfterScheduledOff))
        Assert.True(w.OnUi(Function() w.Window.MenuItem29.Checked))
        Assert.Contains("Wait SO", w.OnUi(Function() tb.quickPickPanel.Text))
        w.OnUi(Sub() w.Window.MenuItem59.PerformClick())
        Assert.False(w.OnUi(Function() tb.waitUntilAfterScheduledOff))
        Assert.True(w.OnUi(Function() tb.waitUntilAfterActualOff))
        Assert.False(w.OnUi(Function() w.Window.MenuItem29.Checked))
        Assert.True(w.OnUi(Function() w.Window.MenuItem59.Checked))
        w.OnUi(Sub() w.Window.MenuItem59.PerformClick())
        Assert.False(w.OnUi(Function() tb.waitUntilAfterActualOff))
    End Sub

    ' The countdowns the auto select waits on follow the scheduled start of the market shown:
    ' "time before off" moves on selectMarketOffset minutes before it.
    <Fact>
    Public Sub AutoSelectCountdownsFollowTheMarketsStart()
        Dim tb = w.OpenMarket(3000101)
        w.WaitUntil(Function() w.OnUi(Function() tb.secondsUntilStart > 0))
        Dim secs = w.OnUi(Function() tb.secondsUntilStart)
        Dim offsetted = w.OnUi(Function() tb.secondsUntilStartOffsetted)
        Dim offset = w.OnUi(Function() tb.selectMarketOffset)
        Assert.InRange(secs, 60L, 21 * 60L)
        Assert.InRange(secs - offsetted - CLng(offset * 60), -2L, 2L)
    End Sub

    ' "Time before off" alone: once the market shown is that many minutes from its start, the tab
    ' fetches the next quick pick item ahead and selects it; the item after waits for its own time.
    ' Ascot's win markets come from the market tree's "Add all win markets to quick pick", which,
    ' unlike the quick pick menus, also lists races after midnight.
    <Fact>
    Public Sub TimeBeforeOffSelectsTheNextQuickPickMarket()
        Dim tb = w.NewEmptyTab()
        Dim tree = w.Window.selectMarketTreeFrm.selectMarketTree
        w.OnUi(Sub()
                   w.Window.newTabNode = CType(tree.getNodeByMarketId(3000101, False).Parent, eventTreeNode)
                   tree.addWinMarketsMenuItem.PerformClick()
                   tb.quickPickList.selecIndex = 0
               End Sub)
        w.WaitUntil(Function() w.OnUi(Function() tb.currentMarketId = "3000101" AndAlso tb.secondsUntilStart <> 0))
        Try
            ' ten minutes more than the first race's countdown: reached for it, not for the next
            ' race, 30 minutes later
            w.OnUi(Sub()
                       tb.selectMarketOffset = CDec((tb.secondsUntilStart + 600) / 60)
                       tb.autoSelectMarkets = True
                   End Sub)
            w.WaitUntil(Function() w.OnUi(Function() tb.currentMarketId = "3000103"))
            Thread.Sleep(3000)
            Assert.Equal("3000103", w.OnUi(Function() tb.currentMarketId))
            Assert.Equal(1, w.OnUi(Function() tb.quickPickList.selecIndex))
        Finally
            w.OnUi(Sub() tb.autoSelectMarkets = False)
        End Try
    End Sub

    ' Find and add markets: the ticked markets of the search open together in the selected tab.
    <Fact>
    Public Sub SearchAddMarketsOpensTheTickedMarketsInTheTab()
        Dim tb = w.NewEmptyTab()
        Assert.Equal(2, AddTotalGoalsMarkets())
        w.WaitUntil(Function() w.OnUi(Function() tb.TabControl2.TabCount = 1 AndAlso Not tb.couponIsLoading))
        Dim ids = w.OnUi(Function() {tb.currentMarketId, CType(tb.TabControl2.TabPages(0), betfairTabPage).currentMarketId})
        Assert.Contains("3000113", ids)
        Assert.Contains("3000115", ids)
    End Sub

    ' The over/under coupon opens the exchange's soccer "Total Goals (2.5)" markets of the day
    ' together in the tab.
    <Fact>
    Public Sub OverUnderCouponOpensTheExchangesMarkets()
        Dim tb = w.NewEmptyTab()
        w.OnUi(Sub() w.Window.soccerOverUnderCouponMenuItem.PerformClick())
        w.WaitUntil(Function() w.OnUi(Function() tb.TabControl2.TabCount = 1 AndAlso Not tb.couponIsLoading))
        Dim ids = w.OnUi(Function() {tb.currentMarketId, CType(tb.TabControl2.TabPages(0), betfairTabPage).currentMarketId})
        Assert.Contains("3000113", ids)
        Assert.Contains("3000115", ids)
    End Sub

    ' The all in-play coupon opens the markets in play at the exchange, and no other.
    <Fact>
    Public Sub AllInPlayCouponOpensTheMarketsInPlay()
        Dim tb = w.NewEmptyTab()
        Dim inPlay = {"3000118", "3000119", "3000120", "3000121", "3000122", "3000123", "3000124", "3000125", "3000126", "3000127", "3000192"}
        w.OnUi(Sub() w.Window.allInPlayCouponMenuItem.PerformClick())
        w.WaitUntil(Function() w.OnUi(Function() tb.TabControl2.TabCount = inPlay.Length - 1 AndAlso Not tb.couponIsLoading), 90)
        Assert.Equal(inPlay, w.OnUi(Function() tb.TabControl2.TabPages.Cast(Of betfairTabPage)().Select(Function(t) t.currentMarketId).Concat({tb.currentMarketId}).OrderBy(Function(id) id).ToArray()))
    End Sub

#End Region

#Region "Tools menu"

    ' The mirror bets dialog's accounts are kept for bet placement (mirrorUserName, mirrorBackPerc,
    ' mirrorLayPerc) and shown again when it reopens.
    <Fact>
    Public Sub MirrorBetsKeepsTheAccountsForBetPlacement()
        Dim frm = w.ClickForDialog(Of MirrorBets)(w.Window.mirrorBetsMenuItem)
        w.OnUi(Sub()
                   frm.UserId2.Text = "mirror2"
                   frm.Password2.Text = "pw2"
                   frm.BackPercentage2.Value = 50
                   frm.LayPercentage2.Value = 25
                   frm.OKButton.PerformClick()
               End Sub)
        w.WaitUntil(Function() w.OnUi(Function() Not frm.Visible))
        Assert.Equal("mirror2", Module1.mirrorUserName(1))
        Assert.Equal(50, Module1.mirrorBackPerc(1))
        Assert.Equal(25, Module1.mirrorLayPerc(1))

        Dim again = w.ClickForDialog(Of MirrorBets)(w.Window.mirrorBetsMenuItem)
        Dim shown = w.OnUi(Function() again.UserId2.Text)
        w.OnUi(Sub() again.CancelBtn.PerformClick())
        Assert.Equal("mirror2", shown)
        Module1.mirrorUserName(1) = ""
    End Sub

    ' Custom system 1 is activated on the selected tab with the back odds and stake given.
    <Fact>
    Public Sub Custom1ActivatesTheSystemOnTheTab()
        Dim tb = w.OpenMarket(3000101)
        Dim frm = w.ClickForDialog(Of Custom1)(w.Window.custom1MenuItem)
        w.OnUi(Sub()
                   frm.BackStake.Text = "4"
                   frm.BackOdds.Text = "3.5"
                   frm.Button1.PerformClick()
               End Sub)
        w.WaitUntil(Function() w.OnUi(Function() tb.custom1Active))
        Assert.Equal(4D, w.OnUi(Function() tb.custom1BackStake))
        Assert.Equal(3.5D, w.OnUi(Function() tb.custom1BackOdds))
        w.OnUi(Sub() tb.custom1Active = False)
    End Sub

#End Region

#Region "Excel menu"

    ' The link activity screen shows the selected tab's Excel activity log.
    <Fact>
    Public Sub ExcelLinkActivityShowsTheTabsLog()
        Dim tb = w.OpenMarket(3000101)
        w.OnUi(Sub() tb.excelActivityLogAdd("excel test line"))
        w.OnUi(Sub() w.Window.excelLinkActivityMenuItem.PerformClick())
        Dim frm = w.WaitForForm(Of ExcelLinkActivity)()
        Dim text = w.OnUi(Function() frm.TextBox1.Text)
        w.OnUi(Sub() frm.Close())
        Assert.Contains("excel test line", text)
    End Sub

#End Region

#Region "Help and vendor messages"

    ' The vendor's current message appears as a menu bar item; closing it with "remove" stores its
    ' id so that it is not shown again.
    <Fact>
    Public Sub VendorMessageShowsOnTheMenuAndIsRemembered()
        Dim item As RaldadorMessage = Nothing
        w.WaitUntil(Function() w.OnUi(Function()
                                          item = w.Window.MainMenu1.MenuItems.OfType(Of RaldadorMessage)().FirstOrDefault()
                                          Return item IsNot Nothing AndAlso item.Visible
                                      End Function), 60)
        Assert.Equal("Message from the vendor stand-in", w.OnUi(Function() item.Text))
        w.OnUi(Sub() w.Window.BeginInvoke(New Action(Sub() item.PerformClick())))
        Dim box = w.WaitForForm(Of RaldadorMessageBox)()
        w.OnUi(Sub() box.DialogResult = DialogResult.Cancel)
        w.WaitUntil(Function() w.OnUi(Function() Not item.Visible))
        Assert.Equal(1L, Betting_Assistant.My.MySettings.Default.lastRaldadorMessageId)
    End Sub

    ' The read-me opens from the Help menu; its box sets whether it opens at every start.
    <Fact>
    Public Sub ReadMeSetsWhetherItOpensAtStart()
        Dim was = Module1.showReadMeOnOpen
        Dim frm = w.ClickForDialog(Of Read_me)(w.Window.readMeMenuItem)
        ' as a click on the box does
        w.OnUi(Sub() frm.CheckBox1.CheckState = If(was, CheckState.Unchecked, CheckState.Checked))
        Dim after = Module1.showReadMeOnOpen
        w.OnUi(Sub()
                   frm.CheckBox1.CheckState = If(was, CheckState.Checked, CheckState.Unchecked)
                   frm.Close()
               End Sub)
        Assert.Equal(Not was, after)
    End Sub

    ' The licence check behind the subscription screen: the vendor service refuses, so the user is
    ' neither registered nor within a subscription.
    <Fact>
    Public Sub SubscriptionCheckLeavesTheUserUnregisteredWhenTheServiceRefuses()
        Module1.registered = True
        Module1.subexpired = False
        Module1.daysLeft = 30
        w.OnUi(Sub() w.Window.checkRegistration("stubuser", False))
        Assert.False(Module1.registered)
        Assert.True(Module1.subexpired)
        Assert.Equal(0, CInt(Module1.daysLeft))
    End Sub

#End Region

    ' A click on a dashboard grid that lists nothing yet (columns, no rows: its grid panel is the
    ' one pixel line at the top) finds no cell and raises no error.
    <Fact>
    Public Sub ClickOnAnEmptyDashboardGridFindsNoCell()
        Dim clicked As Integer = 0
        w.OnUi(Sub()
                   Using grid As New FastGrid
                       grid.addColumn("unmatched", "Unmatched", 150, 1)
                       grid.addRows(0)
                       AddHandler grid.cellClicked, Sub(cell) clicked += 1
                       GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid.GridPanel, {New MouseEventArgs(MouseButtons.Left, 1, 10, 0, 0)})
                   End Using
               End Sub)
        Assert.Equal(0, clicked)
    End Sub

    ' Find and add markets on a tab that shows one of the markets found opens that market once.
    <Fact>
    Public Sub SearchAddMarketsOpensTheMarketShownOnce()
        Dim tb = w.OpenMarket(3000113)
        AddTotalGoalsMarkets()
        w.WaitUntil(Function() w.OnUi(Function() tb.TabControl2.TabCount = 1 AndAlso Not tb.couponIsLoading))
        Assert.Equal("3000115", w.OnUi(Function() CType(tb.TabControl2.TabPages(0), betfairTabPage).currentMarketId))
    End Sub

    ' Find and add markets: searches today's and tomorrow's "Total Goals" markets, presses OK with all
    ' of them ticked and gives the number found.
    Private Function AddTotalGoalsMarkets() As Integer
        Dim frm = w.ClickForDialog(Of SearchAddMarkets)(w.Window.searchAddMarketsMenuItem)
        Dim found = w.OnUi(Function()
                               frm.FromTime.Value = Now.Date
                               frm.ToTime.Value = Now.Date.AddDays(2).AddSeconds(-1)
                               frm.SearchKey.Text = "Total Goals"
                               frm.Button1.PerformClick()
                               Return frm.SearchResults.Items.Count
                           End Function)
        w.OnUi(Sub() frm.OKButton.PerformClick())
        Return found
    End Function

    ' A coupon whose market fetch fails (the same market twice) closes its progress form and says so.
    <Fact>
    Public Sub FailedCouponLoadClosesItsProgressForm()
        Dim tb = w.OpenMarket(3000113)
        w.OnUi(Sub() tb.openCustomCoupon({tb.currentMarketNode, tb.currentMarketNode}))
        Dim box = w.WaitForMessageBox()
        ' Mono's message box paints its text itself and keeps it in a field
        Dim text = CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
        box.Invoke(New Action(Sub() box.Controls.OfType(Of Button)().First().PerformClick()))
        Assert.False(w.OnUi(Function() Application.OpenForms.OfType(Of Progress)().Any(Function(f) f.Visible)), "the progress form stayed open")
        Assert.False(w.OnUi(Function() tb.couponIsLoading))
        Assert.Contains("Error loading coupon", text)
    End Sub

End Class
