Imports Xunit
Imports Betting_Assistant

' Custom system 1 of a market tab in the running main window (ProgramFixture, with the exchange stand-in).
' Needs Xvfb (DISPLAY) and MONO_IOMAP=all.
<Collection("Program")>
Public Class CustomSystemTests

    Private ReadOnly w As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        w = fixture
    End Sub

    ' A lay of the field at 1.8 on A Garcia v L Moreau matches L Moreau's lay only (the second runner):
    ' custom system 1 then backs L Moreau.
    <Fact>
    Public Sub CustomSystem1BacksTheMatchedRunner()
        Dim tb = w.OpenMarket(3000117)
        w.OnUi(Sub()
                   tb.custom1BackStake = 3 : tb.custom1BackOdds = 1.65D : tb.custom1Active = True
                   For Each f In {"oddsInput|1.8", "stakeInput|2"}
                       CType(GetType(betfairTabPage).GetProperty(f.Split("|"c)(0), Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(tb), Windows.Forms.Control).Text = f.Split("|"c)(1)
                   Next
                   tb.layField(True, False, False)
               End Sub)
        w.WaitUntil(Function() w.OnUi(Function() tb.BetsManData.Select("Type = 'B'").Length > 0), 60)
        Assert.Equal("40001086", w.OnUi(Function() tb.BetsManData.Select("Type = 'B'")(0)("SelectionID").ToString))
    End Sub
End Class
