Imports Xunit
Imports Betting_Assistant

' A ladder conditional bet (the ladder's right click on a stake cell with "ladder right click conditional
' bet" ticked) in the ladder interface of the running main window: it waits for the best price of its side.
<Collection("Program")>
Public Class LadderConditionalBetTests

    Private ReadOnly w As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        w = fixture
    End Sub

    <Fact>
    Public Sub ConditionalBetFiresOnceTheBestPriceReachesIt()
        Dim tb = w.OpenMarket(3000109)
        w.OnUi(Sub() w.Window.MenuItem42.PerformClick())
        w.WaitUntil(Function() w.OnUi(Function() tb.laddersContainer.panel1.Controls.Count > 0))
        Dim refreshes As Integer = 0
        ' Trap 1 Swift Sally backs at 3.0 at the stand-in: a back at 3 is reached, one at 3.05 is not
        w.OnUi(Sub()
                   AddHandler tb.pricesDisplayUpdated, Sub() refreshes += 1
                   Dim c As New LadderConditionalBet(3000109, 40001055, 3.05D, 2, "B", 0, tb)
                   c = New LadderConditionalBet(3000109, 40001055, 3D, 2, "B", 0, tb)
               End Sub)
        w.WaitUntil(Function() w.OnUi(Function() tb.BetsManData.Rows.Count > 0), 60)
        Dim seen = refreshes
        w.WaitUntil(Function() refreshes >= seen + 2)
        Dim bets = w.OnUi(Function() String.Join(", ", tb.BetsManData.Rows.Cast(Of DataRow)().Select(Function(r) r("Type").ToString & " " & getVal(r("Stake").ToString) & " @ " & getVal(r("Odds").ToString))))
        Assert.Equal("B 2 @ 3", bets)
    End Sub

End Class
