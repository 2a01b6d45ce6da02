Imports Xunit
Imports Betting_Assistant

' Bets placed from a market tab's grid in the running main window (ProgramFixture, with the exchange
' and vendor stand-ins). Needs Xvfb (DISPLAY) and MONO_IOMAP=all.
<Collection("Program")>
Public Class GridBetsTests

    Private ReadOnly w As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        w = fixture
    End Sub

    ' A back and a lay bet placed from the grid of a market tab reach the exchange stand-in and
    ' come back as bets in the tab's bets manager.
    <Fact>
    Public Sub GridBetsComeBackInTheTab()
        Dim tb = w.OpenMarket(CInt(ProgramFixture.MarketId))
        Dim log As New List(Of String)
        Dim known = w.OnUi(Function() tb.BetsManData.Rows.Cast(Of DataRow)().Where(Function(row) row.RowState <> DataRowState.Deleted).Select(Function(row) row("ref").ToString).ToList())
        w.OnUi(Sub()
                   Dim r As Integer = -1
                   For i = 0 To tb.BetsData.Rows.Count - 1
                       If tb.BetsData.Rows(i)("SelectionId").ToString = ProgramFixture.SelectionId.ToString Then r = i
                   Next
                   log.Add("row " & r)
                   log.Add("back: " & tb.backLaySelection("Grid test", r, "B", "2.5", "2", False, True, False, True, False))
                   log.Add("lay: " & tb.backLaySelection("Grid test", r, "L", "1.5", "2", False, True, False, True, False))
               End Sub)
        Dim refs As New List(Of String)
        Dim until = Date.Now.AddSeconds(60)
        Do
            refs = w.OnUi(Function() tb.BetsManData.Rows.Cast(Of DataRow)().Where(Function(row) row.RowState <> DataRowState.Deleted AndAlso Not known.Contains(row("ref").ToString)).
                                         Select(Function(row) row("ref").ToString & "/" & row("Type").ToString & "/" & row("Matched").ToString).ToList())
            If refs.Count >= 2 Then Exit Do
            Threading.Thread.Sleep(250)
        Loop While Date.Now < until
        Assert.True(refs.Count >= 2, String.Join(" | ", log) & "; bets: " & String.Join(", ", refs))
        Assert.Contains(refs, Function(x) x.Contains("/B/"))
        Assert.Contains(refs, Function(x) x.Contains("/L/"))
    End Sub

    ' The bets panel of the tab follows an unmatched bet whose odds are changed at the exchange, each
    ' time (a second change must not be taken for the user's own edit).
    <Fact>
    Public Sub BetsPanelFollowsTheOddsOfAnUnmatchedBet()
        Dim tb = w.OpenMarket(3000118)
        w.OnUi(Sub()
                   If Not tb.betsManagerDisplayed Then tb.toggleBetsManagerDisplayed()
                   tb.backLaySelection("Bets panel test", 0, "B", "1000", "2", False, True, False, True, False, selectionId:=40001087)
               End Sub)
        Dim ref As Long = 0
        w.WaitUntil(Function() w.OnUi(Function() panelOdds(tb, ref)) = 1000D, 60)
        For Each odds In {990D, 980D}
            Dim ub As New UpdateBets With {.betId = ref, .newPrice = odds, .oldSize = 2, .newSize = 2}
            Threading.Tasks.Task.Run(Function() New BetfairAPI(False).updateBets({ub}, "3000118", False, 0, False, Nothing, 5000)).Wait()
            w.WaitUntil(Function() w.OnUi(Function() panelOdds(tb, ref)) = odds, 30)
        Next
    End Sub

    ' The odds the bets panel shows for the tab's unmatched bet on Leeds (ref is set to its bet id).
    Private Function panelOdds(ByVal tb As betfairTabPage, ByRef ref As Long) As Decimal
        Dim rows = tb.BetsManData.Select("SelectionID = '40001087' AND Matched = 'U'")
        If rows.Length = 0 Then Return 0
        ref = CLng(rows(0)("Ref"))
        Dim betRef = ref, found As ManageBet = Nothing
        Dim look As Action(Of Windows.Forms.Control) = Sub(c)
                                                           For Each x As Windows.Forms.Control In c.Controls
                                                               If TypeOf x Is ManageBet AndAlso CType(x, ManageBet).ref = betRef Then found = CType(x, ManageBet)
                                                               look(x)
                                                           Next
                                                       End Sub
        look(tb.betsManagerPanel)
        Return If(found Is Nothing, 0, found.OddsSelect.Value)
    End Function

    ' Laying the field with the place market shown, on a market that has no place rows, lays each
    ' runner once: the place pass sent the win-market lays a second time.
    <Fact>
    Public Sub LayFieldWithThePlaceMarketShownLaysEachRunnerOnce()
        Dim tb = w.OpenMarket(3000115)
        w.OnUi(Sub()
                   tb.showPlaceMarketSelected = True
                   For Each f In {"oddsInput|1.01", "stakeInput|2"}
                       CType(GetType(betfairTabPage).GetProperty(f.Split("|"c)(0), Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(tb), Windows.Forms.Control).Text = f.Split("|"c)(1)
                   Next
                   tb.layField(True, False, False)
                   tb.showPlaceMarketSelected = False
               End Sub)
        Assert.Equal(2, w.PolledBets("3000115").Count(Function(b) b.betType = BetTypeEnum.L))
    End Sub

    ' Backing the field the same way backs each runner once (at odds 990, which no other test uses).
    <Fact>
    Public Sub BackFieldWithThePlaceMarketShownBacksEachRunnerOnce()
        Dim tb = w.OpenMarket(3000115)
        w.OnUi(Sub()
                   tb.showPlaceMarketSelected = True
                   tb.backField(False, False, 990, 2)
                   tb.showPlaceMarketSelected = False
               End Sub)
        Assert.Equal(2, w.PolledBets("3000115").Count(Function(b) b.betType = BetTypeEnum.B And b.price = 990))
    End Sub

    ' Lay To Back with the place market shown lays each other runner once: the place pass sent the
    ' same lays a second time.
    <Fact>
    Public Sub LayToBackWithThePlaceMarketShownLaysTheOtherRunnerOnce()
        Dim tb = w.OpenMarket(3000113)
        w.WaitUntil(Function() w.OnUi(Function() tb.BetsData.Rows(1)("Lay Odds 1").ToString <> ""))
        w.OnUi(Sub()
                   tb.verifyBetsCheckBox.Checked = False
                   tb.showPlaceMarketSelected = True
                   tb.BetsData.Rows(0)("Back Stake") = 2
                   tb.layToBackBetsClicked(0)
                   tb.showPlaceMarketSelected = False
               End Sub)
        Dim lays = Function() w.PolledBets("3000113").Count(Function(b) b.betType = BetTypeEnum.L)
        w.WaitUntil(Function() lays() > 0, 60)
        Threading.Thread.Sleep(2000)
        Assert.Equal(1, lays())
    End Sub
End Class
