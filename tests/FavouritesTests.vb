Imports Xunit
Imports Betting_Assistant

' 001's "Highlight top 3 favourites": each price refresh of a tab lists its runners by best back price
' (sortedOdds), and the grid badges the runners of the first three 1, 2 and 3.
<Collection("Program")>
Public Class FavouritesTests

    Private ReadOnly w As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        w = fixture
    End Sub

    <Fact>
    Public Sub TheBadgesFollowTheBestBackPrices()
        Dim tb = w.OpenMarket(3000110)
        Dim favourites = Function() w.OnUi(Function() String.Join(", ", tb.sortedOdds.Cast(Of SortedOddsEntry)().Take(3).Select(Function(e) tb.BetsData.Rows(e.oddsIndex)("Selection").ToString)))
        ' the stand-in's data: Trap 6 backs at 3.0, Trap 1 at 4.0, Trap 2 at 5.0, Trap 3 at 6.0
        w.WaitUntil(Function() favourites() = "Trap 6 Coolavanny Dan, Trap 1 Rapid Rex, Trap 2 Blue Bolt")
        ' backing all of Trap 6's back offers (965.92, from 3.0 down to 2.82) leaves it none
        Dim b As New PlaceExchBets With {.betType = BetTypeEnum.B, .price = 2.82, .size = 965.92, .marketId = 3000110, .selectionId = 40001066}
        Assert.Equal(PlaceBetsErrorEnum.OK, New BetfairAPI(False).placeBets({b}, False, 0, False, tb, 30000).errorCode)
        w.WaitUntil(Function() favourites() = "Trap 1 Rapid Rex, Trap 2 Blue Bolt, Trap 3 Shady Lady")
    End Sub

End Class
