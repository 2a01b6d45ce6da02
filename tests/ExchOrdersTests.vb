Imports Xunit
Imports Betting_Assistant

' exchAPI's order jobs against the exchange stand-in: the bets poll, cancel and traded volume.
<Collection("Betdaq stand-in")>
Public Class ExchOrdersTests

    Private Shared Function placeLay(price As Double) As Long
        Dim order As New PlaceExchBets With {.marketId = CInt(BetdaqStandIn.MarketId), .selectionId = BetdaqStandIn.SelectionId,
                                             .betType = BetTypeEnum.L, .price = price, .size = 3, .betPersistenceType = BetPersistenceTypeEnum.NONE}
        Dim resp = New exchAPI().placeOrders(BetdaqStandIn.MarketId, False, {order}, 30000, Nothing)
        Assert.Equal(PlaceBetsErrorEnum.OK, resp.errorCode)
        Assert.True(resp.betResults(0).success)
        Return resp.betResults(0).betId
    End Function

    ' The ListOrdersChangedSince poll brings a newly placed order into the bets cache.
    <Fact>
    Public Sub BetsPollBringsInANewOrder()
        BetdaqStandIn.EnsureLoggedIn()
        Dim id = placeLay(1.4)
        Dim bet = BetdaqStandIn.PolledBets().Single(Function(b) b.betId = id)
        Assert.Equal(BetStatusEnum.U, bet.betStatus)
        Assert.Equal(3.0, bet.size)
        Assert.Equal(1.4, bet.price)
    End Sub

    ' cancelOrders cancels the unmatched stake, and the next poll no longer lists the bet.
    <Fact>
    Public Sub CancelOrdersCancelsAnUnmatchedBet()
        BetdaqStandIn.EnsureLoggedIn()
        Dim id = placeLay(1.3)
        Assert.Contains(BetdaqStandIn.PolledBets(), Function(b) b.betId = id)
        Dim resp = New exchAPI().cancelOrders(BetdaqStandIn.MarketId, False, {New CancelBets With {.betId = id}}, 30000)
        Assert.Equal(CancelBetsErrorEnum.OK, resp.errorCode)
        Assert.Equal(CancelBetsResultEnum.REMAINING_CANCELLED, resp.betResults(0).resultCode)
        Assert.Equal(3.0, resp.betResults(0).sizeCancelled)
        Dim after = BetdaqStandIn.PolledBets()
        Assert.True(after Is Nothing OrElse Not after.Any(Function(b) b.betId = id And b.betStatus = BetStatusEnum.U))
    End Sub

    ' getPrices with traded volume fills tradedVolumes from ListSelectionTrades; fetching again
    ' adds only new trades.
    <Fact>
    Public Sub TradedVolumeIsCountedOnce()
        BetdaqStandIn.EnsureLoggedIn()
        Dim api As New exchAPI
        Dim rc As String = ""
        api.getPrices(CInt(BetdaqStandIn.MarketId), False, False, True, Nothing, 30000, rc, 3, True)
        Dim vols = CType(api.tradedVolumes(BetdaqStandIn.SelectionId.ToString), myVolumeInfo())
        Assert.NotNull(vols)
        Dim total = vols.Sum(Function(v) v.totalMatchedAmount)
        Assert.True(total > 0)
        Assert.True(CDec(api.averagePrices(BetdaqStandIn.SelectionId.ToString)) > 1)
        api.getPrices(CInt(BetdaqStandIn.MarketId), False, False, True, Nothing, 30000, rc, 3, True)
        Dim again = CType(api.tradedVolumes(BetdaqStandIn.SelectionId.ToString), myVolumeInfo())
        Assert.Equal(total, again.Sum(Function(v) v.totalMatchedAmount))
    End Sub

End Class
