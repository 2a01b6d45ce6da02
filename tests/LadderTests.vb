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

    ' Net stake mode (the ladder's net button): a click stakes the size of the runner's net matched
    ' position, also when the runner is net lay.
    <Fact>
    Public Sub NetStakeClickBacksTheNetLayStake()
        Dim tb = w.OpenMarket(3000108)
        ' 1 Shannon Mist (back 1.4 at the stand-in), the first ladder's runner: lay 9, back 4, both matched
        w.OnUi(Sub()
                   tb.backLaySelection("Net stake test", 0, "L", "1.6", "9", False, True, False, True, False, selectionId:=40001049)
                   tb.backLaySelection("Net stake test", 0, "B", "1.3", "4", False, True, False, True, False, selectionId:=40001049)
               End Sub)
        w.OnUi(Sub() w.Window.MenuItem42.PerformClick())
        Dim panel As LadderPanel = Nothing
        w.WaitUntil(Function() w.OnUi(Function()
                                          If tb.laddersContainer.panel1.Controls.Count = 0 Then Return False
                                          panel = CType(tb.laddersContainer.panel1.Controls(0), LadderPanel)
                                          Return panel.netButton.Text = "-5.00"
                                      End Function), 60)
        ' net stake mode (the net button is not selectable, so it takes no PerformClick), then with no
        ' verify dialog a click on the back money cell of the top row shown (above the best price)
        w.OnUi(Sub()
                   GetType(Windows.Forms.Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(panel.netButton, {EventArgs.Empty})
                   tb.verifyBetsCheckBox.Checked = False
                   Dim ladd = panel.lGrid
                   Dim cell = ladd.GetCellDisplayRectangle(ladd.Columns("backMoneyAvail").Index, ladd.HitTest(1, ladd.ColumnHeadersHeight + 1).RowIndex, False)
                   GetType(Windows.Forms.Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ladd, {New Windows.Forms.MouseEventArgs(Windows.Forms.MouseButtons.Left, 1, cell.X + cell.Width \ 2, cell.Y + cell.Height \ 2, 0)})
               End Sub)
        Assert.Equal("B 5", w.UnmatchedBets(tb, 40001049))
    End Sub

    ' A press on a stake cell marks its row for a drag; released off the stake columns, it moves
    ' nothing. A later press and release on an empty stake cell must not move that row's bets there.
    <Fact>
    Public Sub EmptyStakeClickMovesNoBetAfterAnAbandonedDrag()
        Dim tb = w.OpenMarket(3000106)
        ' 1 Morning Glory (back 1.4 at the stand-in), the first ladder's runner: back 2 at 1.45 stays unmatched
        w.OnUi(Sub() tb.backLaySelection("Stake drag test", 0, "B", "1.45", "2", False, True, False, True, False, selectionId:=40001035))
        w.OnUi(Sub() w.Window.MenuItem42.PerformClick())
        Dim ladd As myLadderGrid = Nothing
        w.WaitUntil(Function() w.OnUi(Function()
                                          If tb.laddersContainer.panel1.Controls.Count = 0 Then Return False
                                          ladd = CType(tb.laddersContainer.panel1.Controls(0), LadderPanel).lGrid
                                          Return ladd.ladderData.Select("price = 1.45 AND backStake <> 0").Length = 1
                                      End Function), 60)
        w.OnUi(Sub()
                   ladd.centerPricesInLadder(1.46D)
                   ' a left press or release at the middle of the cell of that column and price, found by hit test
                   Dim mouse = Sub(name As String, col As String, price As Decimal)
                                   Dim r = ladd.ladderData.Rows.IndexOf(ladd.ladderData.Rows.Find(price))
                                   Dim rect = ladd.GetColumnDisplayRectangle(ladd.Columns(col).Index, False)
                                   Dim x = rect.X + rect.Width \ 2, y = ladd.ColumnHeadersHeight + 1
                                   Do While ladd.HitTest(x, y).RowIndex <> r
                                       y += 1
                                       Assert.True(y < ladd.ClientSize.Height, "row " & price & " not shown")
                                   Loop
                                   GetType(Windows.Forms.Control).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ladd, {New Windows.Forms.MouseEventArgs(Windows.Forms.MouseButtons.Left, 1, x, y + ladd.RowTemplate.Height \ 2, 0)})
                               End Sub
                   mouse("OnMouseDown", "backStake", 1.45D)
                   mouse("OnMouseUp", "price", 1.45D)
                   mouse("OnMouseDown", "backStake", 1.47D)
                   mouse("OnMouseUp", "backStake", 1.47D)
               End Sub)
        Assert.Equal("1.45", String.Join(", ", w.PolledBets("3000106").Where(Function(b) b.betStatus = BetStatusEnum.U).Select(Function(b) b.price.ToString("0.00"))))
    End Sub

End Class
