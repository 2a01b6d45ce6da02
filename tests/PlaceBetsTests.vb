Imports System.IO
Imports System.Threading
Imports Xunit
Imports Betting_Assistant

' PlaceBets, the bet-placement object, against the exchange stand-in (ProgramFixture).
<Collection("Program")>
Public Class PlaceBetsTests

    Private ReadOnly w As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        w = fixture
    End Sub

    ' A back bet and a lay bet placed through PlaceBets reach the exchange, are reported through
    ' the callback with their reference, and come back through the bets poll.
    <Fact>
    Public Sub BackAndLayBetsArePlacedAndComeBackAsBets()
        Dim reported As New List(Of String)
        Dim refs As New List(Of Long)
        For Each bet In {New String() {"B", "2.5"}, New String() {"L", "1.5"}}
            Dim p As New PlaceBets With {
                .marketId = ProgramFixture.MarketId, .selecIds = ProgramFixture.SelectionId.ToString, .selection = "Silver Arrow",
                .bidType = bet(0), .odds = bet(1), .stake = "2", .token = bet(0), .silent = True}
            p.callBack = Sub(betRef, selecId, avg, size, code, token, tabIndex) reported.Add(token & ":" & code & ":" & selecId)
            Dim ref = p.backLaySelection()
            Assert.NotEqual("", ref)
            refs.Add(CLng(ref))
        Next
        Assert.Equal({"B:OK:40001001", "L:OK:40001001"}, reported.ToArray())

        Dim bets = w.PolledBets()
        Dim back = bets.First(Function(b) b.betId = refs(0))
        Assert.Equal(BetTypeEnum.B, back.betType)
        Assert.Equal(2.0, back.size)
        Dim lay = bets.First(Function(b) b.betId = refs(1))
        Assert.Equal(BetTypeEnum.L, lay.betType)
        Assert.Equal(BetStatusEnum.U, lay.betStatus)
        Assert.Equal(1.5, lay.price)
    End Sub

    ' A batch placed with multiBet (the COM and Excel multi-bets) comes back through
    ' multiBetCallBack with each bet's key, selection and reference.
    <Fact>
    Public Sub MultiBetReportsTheBatch()
        Dim got As MultiBetResults = Nothing
        Dim p As New PlaceBets With {.marketId = ProgramFixture.MarketId, .silent = True,
            .multiSelec = {"", "40001001", "40001002"}, .multiSelecName = {"", "Silver Arrow", "Northern Comet"},
            .multiSubMarket = {"", "0", "0"}, .multiBetType = {"", "L", "B"}, .multiOdds = {"", "1.5", "1000"},
            .multiStake = {"", "2", "2"}, .multiKeys = {"k1", "k2"}, .multiBetDescription = {"d1", "d2"}}
        p.multiBetCallBack = Sub(r) got = r
        p.multiBet()
        Assert.NotNull(got)
        Assert.Equal("", got.execError)
        Assert.Equal({"k1", "k2"}, got.key)
        Assert.Equal({40001001, 40001002}, got.selecId)
        Assert.True(got.bets(0).betId > 0 And got.bets(1).betId > got.bets(0).betId)
    End Sub

    ' A tab's multi bet given one description for all its bets, as conditional and stop loss bets
    ' are, places every bet: the second bet's description was looked up past the end.
    <Fact>
    Public Sub TabMultiBetWithOneDescriptionPlacesEveryBet()
        Dim tb = w.OpenMarket(3000115)
        Dim m = "3000115"
        Dim res = w.OnUi(Function() tb.multiBet({"One text"}, {"", m, m}, {"", "0", "0"}, {"", "40001081", "40001082"}, {"", "Over", "Under"}, {"", "B", "B"}, {"", "1000", "1000"}, {"", "2", "2"},
                                                Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", False, Nothing, Nothing, False))
        Assert.NotNull(res)
        Assert.True(res.bets.Length = 2 AndAlso res.bets.All(Function(b) b.betId > 0))
    End Sub

End Class
