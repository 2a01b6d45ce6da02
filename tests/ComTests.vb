Imports System.Threading
Imports Xunit
Imports Betting_Assistant

' The COM library (005's ComClass, as a spreadsheet macro creates it) driving the running program over
' .NET remoting IPC: the main window of ProgramFixture publishes its RemoteLib at start (enableCOM,
' port comPort 8000, which ServerPort.config beside the library names too), and the library's calls
' and events go through it to a tab of the program and the exchange stand-in (stubs/BetdaqStub).
' Needs Xvfb (DISPLAY) and MONO_IOMAP=all, as the start command does.
<Collection("Program")>
Public Class ComTests

    Private ReadOnly w As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        w = fixture
    End Sub

    ' A macro opens the Ascot market (a non-runner among its runners) in an empty tab, gets a
    ' pricesUpdated event and the tab's prices, places a bet that waits in the market and gets its
    ' betPlaced event, finds the bet among the tab's bets and cancels it.
    <Fact>
    Public Sub MacroCallsGoThroughTheProgramAndItsEventsComeBack()
        Dim tb = w.NewEmptyTab()
        Dim tabIdx = w.OnUi(Function() w.Window.TabControl1.TabPages.IndexOf(tb))

        Dim ba As New BettingAssistantBetdaqCom.Application.ComClass()
        Dim pricesSeen As New ManualResetEvent(False)
        Dim betSeen As New ManualResetEvent(False)
        Dim placedRef As String = "", placedToken As String = ""
        AddHandler ba.pricesUpdated, Sub() pricesSeen.Set()
        AddHandler ba.betPlaced,
            Sub(ref, selecId, avgPriceMatched, sizeMatched, resultCode, token)
                If token = "com-test" AndAlso Not betSeen.WaitOne(0) Then
                    placedRef = ref
                    placedToken = token
                    betSeen.Set()
                End If
            End Sub
        ba.tabIndex = tabIdx

        Assert.Equal("stubuser", ba.getUserName())
        Assert.Contains(ba.getSports(), Function(s) s IsNot Nothing AndAlso s.sport = "Horse Racing")

        ba.openMarket(3000103, 1)
        Assert.Equal(3000103, ba.marketId)
        Assert.Contains("Ascot", ba.marketName)

        Assert.True(pricesSeen.WaitOne(60000), "no pricesUpdated event")
        Dim prices = ba.getPrices()
        Dim first As Object = prices(0)
        Assert.Equal("King's Gambit", first.selection)
        Assert.Equal(2.5, CDbl(first.backOdds1))
        Assert.Equal("3000103", CStr(first.marketId))
        Assert.DoesNotContain(prices, Function(p) p IsNot Nothing AndAlso p.selection = "Red Lantern")

        ba.placeBet(0, "B", 1000, 2, False, "com-test")
        Assert.True(betSeen.WaitOne(60000), "no betPlaced event")
        Assert.True(Val(placedRef) > 0, "no bet ref: " & placedRef)

        Dim listed As Boolean = False
        Dim until = Date.Now.AddSeconds(60)
        Do
            listed = ba.getBets().Any(Function(b) b IsNot Nothing AndAlso b.ref = placedRef)
            If listed Then Exit Do
            Thread.Sleep(250)
        Loop While Date.Now < until
        Assert.True(listed, "the bet is not among the tab's bets")

        Assert.Equal(2.0, ba.cancelBet(placedRef))
    End Sub

    ' A macro reads a runner's traded volume price by price (getTradedVolume): a bet of its own that
    ' matches at the runner's best back price adds its stake there.
    <Fact>
    Public Sub AMatchedBetAddsToTheTradedVolume()
        Dim tb = w.OpenMarket(3000114)
        Dim ba As New BettingAssistantBetdaqCom.Application.ComClass()
        ba.tabIndex = w.OnUi(Function() w.Window.TabControl1.TabPages.IndexOf(tb))
        Dim first As Object = Nothing
        w.WaitUntil(Function()
                        first = ba.getPrices()(0)
                        Return first IsNot Nothing
                    End Function, 60)
        Dim odds As Double = first.backOdds1
        Dim matchedAt = Function() As Double
                            Dim tv As Object() = ba.getTradedVolume(first.selection)
                            Assert.NotNull(tv)
                            Return tv.Where(Function(v) v.odds = odds).Sum(Function(v) CDbl(v.totalMatchedAmount))
                        End Function
        Dim before = matchedAt()
        ba.placeBet(0, "B", odds, 2, True, "traded-volume-test")
        w.WaitUntil(Function() Math.Round(matchedAt(), 2) = Math.Round(before + 2, 2), 60)
    End Sub

End Class
