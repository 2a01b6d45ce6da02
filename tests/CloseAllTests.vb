Imports Xunit
Imports Betting_Assistant

' "Close all positions" of a market tab in the running main window (ProgramFixture, with the exchange
' stand-in). Needs Xvfb (DISPLAY) and MONO_IOMAP=all.
<Collection("Program")>
Public Class CloseAllTests

    Private ReadOnly w As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        w = fixture
    End Sub

    ' With matched bets on the three runners of the in-play match, the pointer on "Close all positions"
    ' and a price refresh after it, the stakes placeMultiGreenUpBets sends level the profit of every runner.
    <Fact>
    Public Sub CloseAllLevelsTheBookAfterAPriceRefresh()
        Dim tb = w.OpenMarket(3000192)
        Dim refreshes As Integer = 0
        Dim before = profits(tb)
        w.OnUi(Sub()
                   AddHandler tb.pricesDisplayUpdated, Sub() refreshes += 1
                   ' back Bristol 4 @ 2.2, back Derby 3 @ 3.4, lay the Draw 3 @ 3.35
                   Dim bets = {"40001921|B|2.2|4", "40001922|B|3.4|3", "40001923|L|3.35|3"}
                   For Each b In bets
                       Dim f = b.Split("|"c)
                       tb.backLaySelection("Close all test", 0, f(1), f(2), f(3), False, True, False, True, False, selectionId:=CInt(f(0)))
                   Next
               End Sub)
        ' the bets add +4.80 / +6.20 / -14.05 to the book
        w.WaitUntil(Function() String.Join("/", profits(tb).Split("/"c).Select(Function(x, i) Format(getVal(x) - getVal(before.Split("/"c)(i)), "0.00"))) = "4.80/6.20/-14.05", 60)
        ' the pointer enters the button, then the prices refresh twice
        w.OnUi(Sub() GetType(Windows.Forms.Control).GetMethod("OnMouseEnter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tb.closeAllButton, {EventArgs.Empty}))
        Dim seen = refreshes
        w.WaitUntil(Function() refreshes >= seen + 2)
        w.OnUi(Sub() tb.placeMultiGreenUpBets(False, True, Nothing))
        Dim shown As String = ""
        Dim until = Date.Now.AddSeconds(60)
        Do
            shown = profits(tb)
            If spread(shown) <= 0.05D Then Exit Do
            Threading.Thread.Sleep(250)
        Loop While Date.Now < until
        Assert.True(spread(shown) <= 0.05D, "profits after closing: " & shown)
    End Sub

    ' The grid's profit (Liability) of Bristol, Derby and the Draw.
    Private Function profits(ByVal tb As betfairTabPage) As String
        Return w.OnUi(Function() String.Join("/", {"40001921", "40001922", "40001923"}.Select(
            Function(id) Format(getVal(tb.BetsData.Select("SelectionId = '" & id & "'")(0)("Liability").ToString), "0.00"))))
    End Function

    Private Function spread(ByVal shown As String) As Decimal
        Dim p = shown.Split("/"c).Select(Function(x) getVal(x)).ToArray()
        Return p.Max() - p.Min()
    End Function
End Class
