Imports Xunit
Imports Betting_Assistant

' 001's prices: a market chosen in the market tree opens in the first tab and another in a new tab,
' and each tab's price refresh (refreshTimer, RefreshPrices, exchAPI.getPrices against the exchange
' stand-in stubs/BetdaqStub) shows the exchange's best back and lay prices in the tab's grid.
<Collection("Program")>
Public Class PricesTests

    Private ReadOnly w As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        w = fixture
    End Sub

    <Fact>
    Public Sub MarketTabsShowTheExchangePrices()
        ' the stand-in serves no push stream: prices are polled
        Betting_Assistant.My.MySettings.Default.streamPrices = False
        ' a click on the tree opens the market in the selected tab (SelectMarketTreeForm)
        Dim first = w.FirstTab
        w.OnUi(Sub() first.goMarket(w.Window.selectMarketTreeFrm.selectMarketTree.getNodeByMarketId(3000101, False), True, False, False, Nothing))
        Dim second = w.OpenMarket(3000102)
        ' the stand-in's data: Silver Arrow backs at 2.5 to win, 1.4 to be placed
        Assert.Equal("3000101 Silver Arrow 2.5/2.52", shownPrices(first))
        Assert.Equal("3000102 Silver Arrow 1.4/1.41", shownPrices(second))
    End Sub

    ' Cross-matching (DecompressedMarketPrices): a virtual back price on one runner is made by laying
    ' every other runner, so a runner with no lay offers leaves the others without one, and still gets
    ' its own from the others' lays (1 / (1 - 1/2.0 - 1/2.4) = 12).
    <Fact>
    Public Sub NoVirtualBackPriceWhileARunnerHasNoLayOffers()
        Dim prices As New DecompressedMarketPrices
        prices.decompressMarketPrices("1~GBP~ACTIVE~0~1~~false~1~0~~N" &
            ":11~0~0~~0~0~false~0~0~|1.5~100~L~1|2.0~100~B~1" &
            ":12~1~0~~0~0~false~0~0~|2.2~100~L~1|2.4~100~B~1" &
            ":13~2~0~~0~0~false~0~0~|8~50~L~1|", Nothing, False)
        Assert.Equal(1.5D, CDec(prices.runnerVTable("11_0").backOdds(0)))
        Assert.Equal(12D, CDec(prices.runnerVTable("13_0").backOdds(0)))
    End Sub

    ' Stake roll-up (exchAPI.compressBetdaqPrices): levels below the threshold are carried into the
    ' next, so with a threshold just above the first two levels' stakes the third level shows the
    ' three stakes' sum, each counted once.
    <Fact>
    Public Sub RolledUpStakesAreCountedOnce()
        Dim s = Betting_Assistant.My.MySettings.Default
        Dim api As New exchAPI
        Dim rc As String = ""
        Dim backSide = Function() Split(Split(Split(api.getPrices(CInt(ProgramFixture.MarketId), False, False, False, Nothing, 30000, rc, 3, True), ":")(1), "|")(1), "~")
        Dim active = s.rollUpStakesActive, stakes = s.rollUpStakes
        Try
            s.rollUpStakesActive = False
            Dim plain = backSide()
            Dim sum = CDec(plain(1)) + CDec(plain(5)) + CDec(plain(9))
            s.rollUpStakes = CInt(Math.Floor(sum))
            s.rollUpStakesActive = True
            Dim rolled = backSide()
            Assert.Equal(plain(8), rolled(0))
            Assert.Equal(sum, CDec(rolled(1)))
        Finally
            s.rollUpStakesActive = active
            s.rollUpStakes = stakes
        End Try
    End Sub

    ' The best back / lay prices of the tab's first grid row, once the row shows in the tab's prices
    ' area (not hidden behind the bets manager).
    Private Function shownPrices(ByVal tb As betfairTabPage) As String
        Dim shown As String = Nothing
        w.WaitUntil(Function() w.OnUi(
            Function()
                w.Window.TabControl1.SelectTab(tb)
                Dim grid As StandardGrid = tb.gridInterface.grid
                If grid.RowCount = 0 Then Return False
                Dim area = tb.mainTopPanel.RectangleToScreen(tb.mainTopPanel.ClientRectangle)
                Dim row = grid.RectangleToScreen(grid.GetRowDisplayRectangle(0, True))
                Dim back = tb.getRealOdds(tb.BetsData.Rows(0)("Back Odds 1").ToString)
                Dim lay = tb.getRealOdds(tb.BetsData.Rows(0)("Lay Odds 1").ToString)
                If row.Height = 0 Or row.Top < area.Top Or row.Bottom > area.Bottom Or back = 0 Or lay = 0 Then Return False
                shown = tb.currentMarketId & " " & tb.BetsData.Rows(0)("selection").ToString & " " & back & "/" & lay
                Return True
            End Function))
        Return shown
    End Function

End Class
