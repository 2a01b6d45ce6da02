Imports Xunit
Imports Betting_Assistant

' The bets job of a market tab in the running main window (ProgramFixture, with the exchange stand-in):
' the grid's profit per runner and the status bar's exposure after a bet. Needs Xvfb (DISPLAY) and
' MONO_IOMAP=all.
<Collection("Program")>
Public Class BetsJobTests

    Private ReadOnly w As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        w = fixture
    End Sub

    ' A matched back of 2 at 2.5 from the grid adds +3.00 to its runner's profit and -2.00 to every
    ' other runner's, and the status bar's exposure becomes the account's.
    <Fact>
    Public Sub GridProfitAndExposureFollowABet()
        Dim tb = w.OpenMarket(CInt(ProgramFixture.MarketId))
        Dim r As Integer = -1, other As Integer = -1
        Dim before() As Decimal = Nothing
        w.OnUi(Sub()
                   For i = 0 To tb.BetsData.Rows.Count - 1
                       If tb.BetsData.Rows(i)("SelectionId").ToString = ProgramFixture.SelectionId.ToString Then r = i Else If other = -1 Then other = i
                   Next
                   before = {getVal(tb.BetsData.Rows(r)("Liability").ToString), getVal(tb.BetsData.Rows(other)("Liability").ToString)}
                   tb.backLaySelection("Bets job test", r, "B", "2.5", "2", False, True, False, True, False)
               End Sub)
        Dim seen As String = ""
        Dim until = Date.Now.AddSeconds(30)
        Do
            seen = w.OnUi(Function() (getVal(tb.BetsData.Rows(r)("Liability").ToString) - before(0)).ToString("0.00") & "/" &
                                     (getVal(tb.BetsData.Rows(other)("Liability").ToString) - before(1)).ToString("0.00"))
            If seen = "3.00/-2.00" Then Exit Do
            Threading.Thread.Sleep(250)
        Loop While Date.Now < until
        Assert.Equal("3.00/-2.00", seen)

        Dim account = Threading.Tasks.Task.Run(Function() New BetfairAPI(False).getAccountFunds(False, 5000, True, False)).Result
        Dim expected = "Exposure: " & currencySymbol & Format(account.exposure, "0.00")
        Dim shown As String = ""
        until = Date.Now.AddSeconds(30)
        Do
            shown = w.OnUi(Function() w.Window.statBar.Panels(1).Text)
            If shown = expected Then Exit Do
            Threading.Thread.Sleep(250)
        Loop While Date.Now < until
        Assert.Equal(expected, shown)
    End Sub
End Class
