Imports System.Windows.Forms
Imports Xunit
Imports Betting_Assistant

' The Conditional Bets window (StopLossBetsForm) of the running main window's first tab: the first edit of
' its Condition cell drops both conditions, and the one picked stays in the cell.
<Collection("Program")>
Public Class ConditionalBetsFormTests

    Private ReadOnly w As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        w = fixture
    End Sub

    <Fact>
    Public Sub LastPriceAboveCanBeChosen()
        Dim seen = w.OnUi(Function()
                              Using f As New StopLossBetsForm(w.FirstTab)
                                  f.Show()
                                  Dim cell = f.condGrid.Rows(f.condGrid.Rows.Add()).Cells("condition")
                                  f.condGrid.CurrentCell = cell
                                  f.condGrid.BeginEdit(True)
                                  Dim box = TryCast(f.condGrid.EditingControl, ComboBox)
                                  If box Is Nothing Then Return "no drop-down"
                                  Dim items = String.Join("|", box.Items.Cast(Of Object)())
                                  box.SelectedIndex = 0
                                  f.condGrid.EndEdit()
                                  Return items & " / " & CStr(cell.Value)
                              End Using
                          End Function)
        Assert.Equal("Last price >|Last price < / Last price >", seen)
    End Sub

End Class
