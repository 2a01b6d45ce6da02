Imports Xunit
Imports Betting_Assistant

' The ladder's right click stop loss (a right click on a money column) in the ladder interface of the
' running main window: when it fires it closes the runner's net matched position.
<Collection("Program")>
Public Class ManualStopLossTests

    Private ReadOnly w As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        w = fixture
    End Sub

    <Fact>
    Public Sub BackStopLossBacksTheNetLayStake()
        Dim tb = w.OpenMarket(3000116)
        ' J Smith (back 1.5, lay 1.51 at the stand-in): lay 9, back 4, both matched, so net lay 5
        w.OnUi(Sub()
                   tb.backLaySelection("Stop loss test", 0, "L", "1.6", "9", False, True, False, True, False, selectionId:=40001083)
                   tb.backLaySelection("Stop loss test", 0, "B", "1.4", "4", False, True, False, True, False, selectionId:=40001083)
               End Sub)
        w.WaitUntil(Function() w.OnUi(Function() tb.getNetStake("J Smith") = -5D), 60)
        w.OnUi(Sub() w.Window.MenuItem42.PerformClick())
        w.WaitUntil(Function() w.OnUi(Function() tb.laddersContainer.panel1.Controls.Count > 0))
        ' a back stop loss at 2: the best lay price is below it, so it fires at the next prices
        w.OnUi(Sub()
                   Dim sl As New ManualStopLoss(3000116, 40001083, 0, 2D, "B", 0, tb)
               End Sub)
        Assert.Equal("B 5", w.UnmatchedBets(tb, 40001083))
    End Sub

End Class
