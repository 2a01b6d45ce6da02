Imports System.Reflection
Imports Xunit
Imports Betting_Assistant

' How a Betdaq order kept by the bets poll (exchAPI's betdaqOrders cache) becomes the program's bets.
' In the program's collection, as its bets poll fills the same cache.
<Collection("Program")>
Public Class BetdaqOrderTests

    Private Shared ReadOnly cache As Hashtable = CType(GetType(exchAPI).GetField("betdaqOrders", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Hashtable)
    Private Shared ReadOnly cacheLock As Object = GetType(exchAPI).GetField("betsRefreshSync", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)

    ' Puts into the cache, as the poll would, a lay order of 10 at 3.5, 4 of it matched at 3.4,
    ' that is cancelled when the market turns in play; the test takes it out again.
    Private Shared Sub cacheOrder()
        Dim o As New betdaq.Order
        o.Id = 555000555 : o.MarketId = 777000777 : o.SelectionId = 42
        o.Status = 1 : o.Polarity = 2 : o.CancelOnInRunning = True
        o.RequestedPrice = 3.5D : o.UnmatchedStake = 6D : o.MatchedPrice = 3.4D : o.MatchedStake = 4D
        o.IssuedAt = New Date(2020, 6, 1, 14, 0, 0)
        SyncLock cacheLock
            cache(o.Id.ToString) = o
        End SyncLock
    End Sub

    Private Shared Sub uncacheOrder()
        SyncLock cacheLock
            cache.Remove("555000555")
        End SyncLock
    End Sub

    ' getCurrentBets (getCurrentBetsBetdaq) splits the order into its unmatched and matched parts.
    <Fact>
    Public Sub CurrentBetsSplitAPartlyMatchedOrder()
        cacheOrder()
        Dim rc As String = ""
        Dim bets As MUBet()
        Try
            bets = New exchAPI().getCurrentBets("777000777", Nothing, Nothing, False, Nothing, 0, rc, False, False)
        Finally
            uncacheOrder()
        End Try
        Assert.Equal("OK", rc)
        Assert.Equal(2, bets.Length)
        Assert.Equal(BetStatusEnum.U, bets(0).betStatus)
        Assert.Equal(3.5, bets(0).price)
        Assert.Equal(6.0, bets(0).size)
        Assert.Equal(BetStatusEnum.M, bets(1).betStatus)
        Assert.Equal(3.4, bets(1).price)
        Assert.Equal(4.0, bets(1).size)
        For Each b In bets
            Assert.Equal(555000555L, b.betId)
            Assert.Equal(BetTypeEnum.L, b.betType)
            Assert.Equal(BetPersistenceTypeEnum.NONE, b.betPersistenceType)
            Assert.Equal(42, b.selectionId)
        Next
    End Sub

    ' getBetdaqOrderAsBet, which getBet reads the cache with, gives one Bet with both parts' sizes.
    <Fact>
    Public Sub OrderBecomesOneBet()
        Dim asBet = GetType(exchAPI).GetMethod("getBetdaqOrderAsBet", BindingFlags.NonPublic Or BindingFlags.Instance)
        cacheOrder()
        Dim bet As Bet
        Try
            bet = CType(asBet.Invoke(New exchAPI(), New Object() {"555000555", False}), Bet)
        Finally
            uncacheOrder()
        End Try
        Assert.Equal(BetStatusEnum.M, bet.betStatus)
        Assert.Equal(10.0, bet.requestedSize)
        Assert.Equal(4.0, bet.matchedSize)
        Assert.Equal(6.0, bet.remainingSize)
        Assert.Equal(3.4, bet.avgPrice)
        Assert.Equal(BetTypeEnum.L, bet.betType)
        Assert.Equal(777000777, bet.marketId)
        Assert.Equal(New Date(2020, 6, 1, 14, 0, 0), bet.matchedDate)
        Assert.Equal(BetStatusEnum.C, CType(asBet.Invoke(New exchAPI(), New Object() {"555000555", False}), Bet).betStatus)
    End Sub

End Class
