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
End Class
