Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports Betting_Assistant

' The main window's hot keys (Main.Keys.vb), pressed as the application's keyboard filter sees them, in
' the running main window (ProgramFixture, with the exchange stand-in). Needs Xvfb (DISPLAY) and
' MONO_IOMAP=all.
<Collection("Program")>
Public Class HotKeysTests

    Private ReadOnly w As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        w = fixture
    End Sub

    ' F3, F11, F12 and Space do nothing while their preference is unticked; ticked, F3 cancels the
    ' tab's unmatched bet at the exchange, F11 and F12 turn the tick offset and the stop loss on (the
    ' status bar shows them) and Space ticks the override odds boxes.
    <Fact>
    Public Sub HotKeysWorkOnlyWhileTheirPreferenceIsTicked()
        Dim s = Betting_Assistant.My.MySettings.Default
        Dim tb = w.OpenMarket(CInt(ProgramFixture.MarketId))
        w.OnUi(Sub()
                   Dim r As Integer = -1
                   For i = 0 To tb.BetsData.Rows.Count - 1
                       If tb.BetsData.Rows(i)("SelectionId").ToString = ProgramFixture.SelectionId.ToString Then r = i
                   Next
                   tb.backLaySelection("Hot keys test", r, "B", "1000", "3.17", False, True, False, True, False)
               End Sub)
        Dim mine As Func(Of Boolean) = Function() w.PolledBets().Any(Function(b) b.betStatus = BetStatusEnum.U AndAlso b.price = 1000 AndAlso b.size = 3.17)
        w.WaitUntil(mine)
        Dim shown As Func(Of String) = Function() w.OnUi(Function() w.Window.StatusBarPanel4.Text & "/" & w.Window.StatusBarPanel5.Text & "/" & tb.overrideOddsCheckBox.Checked & "/" & tb.overrideLayOddsCheckbox.Checked)
        Dim before = shown()
        Try
            setHotKeys(False)
            press(Keys.F3, Keys.F11, Keys.F12, Keys.Space)
            Threading.Thread.Sleep(3000)
            Assert.Equal(before, shown())
            Assert.True(mine(), "F3 cancelled the bet while unticked")

            setHotKeys(True)
            press(Keys.F3, Keys.F11, Keys.F12, Keys.Space)
            Assert.Equal("Tick offset: 1/Stop loss: 1/True/True", shown())
            w.WaitUntil(Function() Not mine())
        Finally
            press(Keys.F11, Keys.F12, Keys.Space)
            setHotKeys(False)
            s.F3CancelsUnmatched = True
        End Try
    End Sub

    Private Sub setHotKeys(ByVal ticked As Boolean)
        Dim s = Betting_Assistant.My.MySettings.Default
        s.F3CancelsUnmatched = ticked
        s.F11TogglesTickOffset = ticked
        s.F12TogglesStopLoss = ticked
        s.spaceBarTogglesOverrideOdds = ticked
    End Sub

    ' Each key goes down through the application's message filters, as the message loop hands them a
    ' key press, with the main window active: under Xvfb no window manager activates it again after a
    ' dialog has closed, so it is told it is active as a window manager would.
    Private Sub press(ByVal ParamArray keys() As Keys)
        w.OnUi(Sub()
                   GetType(Form).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(w.Window, {Message.Create(w.Window.Handle, &H6, New IntPtr(1), IntPtr.Zero)})
                   For Each k In keys
                       Application.FilterMessage(Message.Create(w.Window.Handle, &H100, New IntPtr(k), IntPtr.Zero))
                   Next
               End Sub)
    End Sub
End Class
