Imports Xunit
Imports Betting_Assistant

' 001's start: the main window Main runs the login against the exchange stand-in (stubs/BetdaqStub),
' builds the market tree and the first tab, and logs out when it closes. The window is the one of
' ProgramFixture, started as the application framework does (ProgramFixture.StartWindow). This test
' closes it, so it must run last in the collection "Program": xunit runs the collection's classes in
' the reverse order of the files in Tests.vbproj, where this file stands first.
' Needs Xvfb (DISPLAY) and MONO_IOMAP=all, as the start command does.
<Collection("Program")>
Public Class StartTests

    Private ReadOnly w As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        w = fixture
    End Sub

    ' At the start a wrong password is refused with a message offering Retry; the right one logs in,
    ' the market tree fills from the exchange and the first tab stands in the window. Closing the
    ' window logs out.
    <Fact>
    Public Sub StartLogsInFillsMarketTreeAndLogsOutOnClose()
        Assert.Equal(2, w.Logins)
        Assert.Equal(1, w.Refusals)
        Assert.Same(w.Window, Module1.MainForm)
        Assert.Equal("betdaq", w.TokenWhileOpen)
        Assert.Equal("GBP", Module1.sessionCurrency)
        Assert.True(w.TreeNodes > 0, "the market tree did not fill from the exchange")
        Assert.True(w.FirstTabOk, "the first tab is missing")

        w.CloseWindow()
        Assert.Equal("", exchAPI.exchSessionToken)
    End Sub

End Class
