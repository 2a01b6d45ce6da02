Imports Xunit
Imports Betting_Assistant

' 001's runner charts draw from the tab's price history: each price refresh of the tab records a sample
' of every runner there (last price matched, total matched, weight of money), at most one a second.
<Collection("Program")>
Public Class ChartTests

    Private ReadOnly w As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        w = fixture
    End Sub

    <Fact>
    Public Sub PriceRefreshesRecordChartSamples()
        Betting_Assistant.My.MySettings.Default.streamPrices = False
        Dim tb = w.OpenMarket(3000111)
        w.WaitUntil(Function() w.OnUi(Function() tb.priceHistory(0).Count >= 3))
        Dim h = tb.priceHistory(0)
        Dim p() As chartPrice = w.OnUi(Function() New chartPrice() {h(h.Count - 2), h(h.Count - 1)})
        ' the stand-in's data: Trap 1 Jet Stream, the first runner, last traded at 4.9
        Assert.Equal("40001067 4.9", p(1).selectionId & " " & p(1).price)
        Assert.True((p(1).recordedTime - p(0).recordedTime).TotalSeconds >= 1 And p(1).matchedAmount > 0)
    End Sub

End Class
