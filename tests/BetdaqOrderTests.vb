Imports System.Reflection
Imports Xunit
Imports Betting_Assistant

' How a Betdaq order kept by the bets poll (exchAPI's betdaqOrders cache) becomes the program's bets.
Public Class BetdaqOrderTests

    ' A lay order of 10 at 3.5, 4 of it matched at 3.4, that is cancelled when the market turns in
    ' play.
    Private Shared Function cacheOrder() As betdaq.Order
        Dim o As New betdaq.Order
        o.Id = 555 : o.MarketId = 777 : o.SelectionId = 42
        o.Status = 1 : o.Polarity = 2 : o.CancelOnInRunning = True
        o.RequestedPrice = 3.5D : o.UnmatchedStake = 6D : o.MatchedPrice = 3.4D : o.MatchedStake = 4D
        o.IssuedAt = New Date(2020, 6, 1, 14, 0, 0)
        Dim cache = CType(GetType(exchAPI).GetField("betdaqOrders", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Hashtable)
        cache.Clear()
        cache.Add(o.Id.ToString, o)
        Return o
    End Function

    ' getCurrentBets (getCurrentBetsBetdaq) splits the order into its unmatched and matched parts.
    <Fact>
    Public Sub CurrentBetsSplitAPartlyMatchedOrder()
        cacheOrder()
        Dim rc As String = ""
        Dim bets As MUBet() = New exchAPI().getCurrentBets("777", Nothing, Nothing, False, Nothing, 0, rc, False, False)
        Assert.Equal("OK", rc)
        Assert.Equal(2, bets.Length)
        Assert.Equal(BetStatusEnum.U, bets(0).betStatus)
        Assert.Equal(3.5, bets(0).price)
        Assert.Equal(6.0, bets(0).size)
        Assert.Equal(BetStatusEnum.M, bets(1).betStatus)
        Assert.Equal(3.4, bets(1).price)
        Assert.Equal(4.0, bets(1).size)
        For Each b In bets
            Assert.Equal(555L, b.betId)
            Assert.Equal(BetTypeEnum.L, b.betType)
            Assert.Equal(BetPersistenceTypeEnum.NONE, b.betPersistenceType)
            Assert.Equal(42, b.selectionId)
        Next
        Assert.Null(New exchAPI().getCurrentBets("778", Nothing, Nothing, False, Nothing, 0, rc, False, False))
        Assert.Equal("NO_RESULTS", rc)
    End Sub

    ' getBetdaqOrderAsBet, which getBet reads the cache with, gives one Bet with both parts' sizes.
    <Fact>
    Public Sub OrderBecomesOneBet()
        cacheOrder()
        Dim asBet = GetType(exchAPI).GetMethod("getBetdaqOrderAsBet", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim bet = CType(asBet.Invoke(New exchAPI(), New Object() {"555", False}), Bet)
        Assert.Equal(BetStatusEnum.M, bet.betStatus)
        Assert.Equal(10.0, bet.requestedSize)
        Assert.Equal(4.0, bet.matchedSize)
        Assert.Equal(6.0, bet.remainingSize)
        Assert.Equal(3.4, bet.avgPrice)
        Assert.Equal(BetTypeEnum.L, bet.betType)
        Assert.Equal(777, bet.marketId)
        Assert.Equal(New Date(2020, 6, 1, 14, 0, 0), bet.matchedDate)
        Assert.Equal(BetStatusEnum.C, CType(asBet.Invoke(New exchAPI(), New Object() {"999", False}), Bet).betStatus)
    End Sub

End Class
