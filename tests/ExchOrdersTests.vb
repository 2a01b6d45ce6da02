Imports Xunit
Imports Betting_Assistant

' exchAPI's order jobs against the exchange stand-in: the bets poll, cancel and traded volume; and
' its market lookup.
<Collection("Program")>
Public Class ExchOrdersTests

    Private ReadOnly w As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        w = fixture
    End Sub

    Private Shared Function placeLay(price As Double) As Long
        Dim order As New PlaceExchBets With {.marketId = CInt(ProgramFixture.MarketId), .selectionId = ProgramFixture.SelectionId,
                                             .betType = BetTypeEnum.L, .price = price, .size = 3, .betPersistenceType = BetPersistenceTypeEnum.NONE}
        Dim resp = New exchAPI().placeOrders(ProgramFixture.MarketId, False, {order}, 30000, Nothing)
        Assert.Equal(PlaceBetsErrorEnum.OK, resp.errorCode)
        Assert.True(resp.betResults(0).success)
        Return resp.betResults(0).betId
    End Function

    ' The ListOrdersChangedSince poll brings a newly placed order into the bets cache.
    <Fact>
    Public Sub BetsPollBringsInANewOrder()
        Dim id = placeLay(1.4)
        Dim bet = w.PolledBets().Single(Function(b) b.betId = id)
        Assert.Equal(BetStatusEnum.U, bet.betStatus)
        Assert.Equal(3.0, bet.size)
        Assert.Equal(1.4, bet.price)
    End Sub

    ' cancelOrders cancels the unmatched stake, and the next poll no longer lists the bet.
    <Fact>
    Public Sub CancelOrdersCancelsAnUnmatchedBet()
        Dim id = placeLay(1.3)
        Assert.Contains(w.PolledBets(), Function(b) b.betId = id)
        Dim resp = New exchAPI().cancelOrders(ProgramFixture.MarketId, False, {New CancelBets With {.betId = id}}, 30000)
        Assert.Equal(CancelBetsErrorEnum.OK, resp.errorCode)
        Assert.Equal(CancelBetsResultEnum.REMAINING_CANCELLED, resp.betResults(0).resultCode)
        Assert.Equal(3.0, resp.betResults(0).sizeCancelled)
        Dim after = w.PolledBets()
        Assert.True(after Is Nothing OrElse Not after.Any(Function(b) b.betId = id And b.betStatus = BetStatusEnum.U))
    End Sub

    ' Amending bets that are no longer on the book (here cancelled) reports each of them as failed,
    ' under its own id.
    <Fact>
    Public Sub UpdateOrdersReportsFailedAmendsAsFailed()
        Dim ids = {placeLay(1.25), placeLay(1.2)}
        Dim api As New exchAPI
        api.cancelOrders(ProgramFixture.MarketId, False, ids.Select(Function(i) New CancelBets With {.betId = i}).ToArray(), 30000)
        Dim resp = api.updateOrders(ProgramFixture.MarketId, False, ids.Select(Function(i) New UpdateBets With {.betId = i, .selectionId = ProgramFixture.SelectionId,
                                                                         .newPrice = 1.22, .oldSize = 3, .newSize = 3}).ToArray(), 30000)
        Assert.Equal(UpdateBetsErrorEnum.API_ERROR, resp.errorCode)
        For n = 0 To 1
            Assert.Equal(ids(n), resp.betResults(n).betId)
            Assert.False(resp.betResults(n).success)
            Assert.NotEqual(UpdateBetsResultEnum.OK, resp.betResults(n).resultCode)
        Next
    End Sub

    ' A balance request that cannot reach the exchange reports an error, not a zero balance (the
    ' bets poll, which shares the connection, is held off meanwhile).
    <Fact>
    Public Sub AccountFundsReportAFailedRequest()
        Dim resp = WithTheExchangeUnreachable(Function() New exchAPI().getAccountFunds(False))
        Assert.Equal(GetAccountFundsErrorEnum.API_ERROR, resp.errorCode)
    End Sub

    ' getPrices with traded volume fills tradedVolumes from ListSelectionTrades; fetching again
    ' adds only new trades.
    <Fact>
    Public Sub TradedVolumeIsCountedOnce()
        Dim api As New exchAPI
        Dim rc As String = ""
        api.getPrices(CInt(ProgramFixture.MarketId), False, False, True, Nothing, 30000, rc, 3, True)
        Dim vols = CType(api.tradedVolumes(ProgramFixture.SelectionId.ToString), myVolumeInfo())
        Assert.NotNull(vols)
        Dim total = vols.Sum(Function(v) v.totalMatchedAmount)
        Assert.True(total > 0)
        Assert.True(CDec(api.averagePrices(ProgramFixture.SelectionId.ToString)) > 1)
        api.getPrices(CInt(ProgramFixture.MarketId), False, False, True, Nothing, 30000, rc, 3, True)
        Dim again = CType(api.tradedVolumes(ProgramFixture.SelectionId.ToString), myVolumeInfo())
        Assert.Equal(total, again.Sum(Function(v) v.totalMatchedAmount))
    End Sub

    ' getMarkets (a coupon's lookup) gives each win market its own race card, also after a race-table
    ' place market, whose card is looked up through its win market.
    <Fact>
    Public Sub WinMarketAfterAPlaceMarketKeepsItsRaceCard()
        Dim win = New exchAPI().getMarkets({"3000102", "3000103"}, False, "en", 30000)(1).market
        Assert.Equal("King's Gambit", win.runners(0).name)
        Assert.Equal("J Doyle", win.runners(0).metaData("JOCKEY_NAME"))
    End Sub

    ' An order lookup (getBet as the COM server asks it) that cannot reach the exchange gives no bet,
    ' not one with only its id and a default status (the bets poll is held off meanwhile).
    <Fact>
    Public Sub OrderLookupGivesNoBetOnAFailedRequest()
        Dim resp = WithTheExchangeUnreachable(Function() New exchAPI().getBet("555000557", True, False))
        Assert.Null(resp.bet)
    End Sub

    ' Runs an exchange call with the exchange's address pointed at a closed port, while the bets
    ' poll, which shares the connection, is held off.
    Private Shared Function WithTheExchangeUnreachable(Of T)(exchangeCall As Func(Of T)) As T
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        Dim secure = CType(GetType(exchAPI).GetField("betdaqExchSecure", flags).GetValue(Nothing), betdaq.SecureService)
        Dim url = secure.Url
        SyncLock GetType(exchAPI).GetField("betsRefreshSync", flags).GetValue(Nothing)
            secure.Url = "http://127.0.0.1:1/stand-in"
            Try
                Return exchangeCall()
            Finally
                secure.Url = url
            End Try
        End SyncLock
    End Function

End Class
