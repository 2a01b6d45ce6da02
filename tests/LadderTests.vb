Imports Xunit
Imports Betting_Assistant

' 001's ladder interface: View > Ladder interface turns the selected tab into ladders, the tab's price
' refresh reaches them (pricesDisplayUpdated) and each ladder opens centred on its runner's best
' prices, with the money the exchange stand-in (stubs/BetdaqStub) offers there in the rows shown.
<Collection("Program")>
Public Class LadderTests

    Private ReadOnly w As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        w = fixture
    End Sub

    <Fact>
    Public Sub LadderShowsTheBestPricesAfterTheSwitch()
        Betting_Assistant.My.MySettings.Default.streamPrices = False
        Dim tb = w.OpenMarket(3000112)
        w.OnUi(Sub() w.Window.MenuItem42.PerformClick())
        ' the stand-in's data: Arsenal (v Chelsea), the first ladder's runner, backs at 2.1 and lays at 2.12
        Dim shown As String = Nothing
        w.WaitUntil(Function() w.OnUi(
            Function()
                If tb.laddersContainer.panel1.Controls.Count = 0 Then Return False
                Dim ladd = CType(tb.laddersContainer.panel1.Controls(0), LadderPanel).lGrid
                Dim back, lay As Decimal
                ' the rows the grid shows, from its top to its bottom edge
                Dim top = ladd.HitTest(1, ladd.ColumnHeadersHeight + 1).RowIndex, bottom = ladd.HitTest(1, ladd.ClientSize.Height - 1).RowIndex
                If top < 0 Or bottom < 0 Then Return False
                For r As Integer = top To bottom
                    Dim price = CDec(ladd.ladderData.Rows(r)("price"))
                    ' rows run from 1000 down: the first back offer shown is the best, the last lay offer
                    If Val(ladd.ladderData.Rows(r)("layMoneyAvail").ToString) > 0 And back = 0 Then back = price
                    If Val(ladd.ladderData.Rows(r)("backMoneyAvail").ToString) > 0 Then lay = price
                Next
                shown = ladd.selecName & " " & back & "/" & lay
                Return back <> 0 And lay <> 0
            End Function))
        Assert.Equal("Arsenal 2.10/2.12", shown)
    End Sub

End Class
