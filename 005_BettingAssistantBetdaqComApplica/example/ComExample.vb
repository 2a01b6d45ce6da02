Imports System.Threading

''' <summary>
''' Example of the COM library driving the running program, written as a spreadsheet macro would use
''' it: the class is created by name with CreateObject and called late-bound through an Object, and
''' its events come through a WithEvents variable of the class's type (what the type library gives a
''' macro's class module). It reads sports and events, opens a market in the program's first tab,
''' reads the market and its prices, places one bet that waits in the market, lists the tab's bets,
''' prints the traded volume of the first two runners, cancels that bet and reads the balance, and
''' prints the first pricesUpdated and betPlaced events.
''' Usage: ComExample [marketId [odds [stake]]]. Without a market id it opens the first market
''' found in the market tree. The bet backs the first runner at the given odds (default 1000) for
''' the given stake (default 2).
''' </summary>
Module ComExample

    WithEvents baEvents As BettingAssistantBetdaqCom.Application.ComClass
    ReadOnly pricesSeen As New ManualResetEvent(False)
    ReadOnly betSeen As New ManualResetEvent(False)
    Dim placedRef As String = ""

    Function Main(ByVal args As String()) As Integer
        Dim ba As Object = CreateObject("BettingAssistantBetdaqCom.Application.ComClass")
        baEvents = ba
        ba.tabIndex = 0

        ' getUserName is the one call that answers "" instead of failing when the program is not there.
        Dim user As String = ba.getUserName()
        If user = "" Then
            Console.WriteLine("the program is not running, or its COM server is off (Preferences, COM server, Enabled)")
            Return 1
        End If
        Console.WriteLine("user " & user & ", program version " & ba.baVersion & ", currency " & ba.userCurrency)

        Dim sports As Object() = ba.getSports()
        For Each s As Object In sports
            If Not IsNothing(s) Then Console.WriteLine("sport " & s.sportId & " " & s.sport)
        Next

        Dim marketId As Long = 0
        If args.Length > 0 Then
            marketId = CLng(args(0))
        Else
            For Each s As Object In sports
                If Not IsNothing(s) Then marketId = firstMarket(ba, s.sportId, 0)
                If marketId <> 0 Then Exit For
            Next
        End If
        If marketId = 0 Then
            Console.WriteLine("no market found")
            Return 1
        End If

        ba.openMarket(CInt(marketId), 1)
        Console.WriteLine("tab " & ba.tabIndex & " of " & ba.tabPageCount & ": market " & ba.marketId & " """ & ba.marketName & """ starts " & ba.startTime & ", refresh rate " & ba.refreshRate)

        If pricesSeen.WaitOne(60000) Then
            Console.WriteLine("event pricesUpdated")
        Else
            Console.WriteLine("no pricesUpdated event within 60 s")
        End If
        Dim prices As Object() = ba.getPrices()
        For Each p As Object In prices
            If Not IsNothing(p) Then Console.WriteLine("price " & p.selectionId & " " & p.selection & ": back " & p.backOdds1 & " (" & p.backMoney1 & "), lay " & p.layOdds1 & " (" & p.layMoney1 & "), last matched " & p.lastMatched & ", saddle cloth " & ba.getSaddleCloth(p.selection) & ", form " & ba.getHorseForm(p.selection))
        Next

        Dim odds As Double = 1000, stake As Double = 2
        If args.Length > 1 Then odds = Val(args(1))
        If args.Length > 2 Then stake = Val(args(2))
        ' selecId is the runner's row in the tab's grid; waitForResult False reports the bet through
        ' the betPlaced event, with the token given here.
        ba.placeBet(0, "B", odds, stake, False, "example-1")
        If betSeen.WaitOne(60000) Then
            Console.WriteLine("placed bet " & placedRef)
        Else
            Console.WriteLine("no betPlaced event within 60 s")
        End If

        ' The tab's bets follow its next bets refresh.
        Dim bets As Object() = Nothing
        Dim deadline As Date = Now.AddSeconds(60)
        Do
            bets = ba.getBets()
            If placedRef = "" OrElse bets.Any(Function(b) Not IsNothing(b) AndAlso b.ref = placedRef) Then Exit Do
            Thread.Sleep(500)
        Loop Until Now > deadline
        For Each b As Object In bets
            If Not IsNothing(b) Then Console.WriteLine("bet " & b.ref & " " & b.selection & " " & b.betType & " " & b.stake & " @ " & b.odds & IIf(b.matched, " matched", " unmatched") & ", market " & b.marketId)
        Next

        ' The traded volume of the first two runners, price by price.
        For Each p As Object In prices.Where(Function(x) Not IsNothing(x)).Take(2)
            Dim tv As Object() = ba.getTradedVolume(p.selection)
            If Not IsNothing(tv) Then Console.WriteLine("traded volume " & p.selection & ": " & String.Join(", ", tv.Select(Function(v) v.odds & " " & v.totalMatchedAmount)))
        Next

        If placedRef <> "" Then Console.WriteLine("cancelled " & ba.cancelBet(placedRef) & " of bet " & placedRef)

        Dim bal As Object = ba.getBalance(1)
        Console.WriteLine("balance " & bal.balance & ", available " & bal.availBalance & ", exposure " & bal.exposure)

        ba.dispose()
        Return 0
    End Function

    ''' <summary>
    ''' Depth-first walk of the market tree from an event id to the first market (depth at most 6).
    ''' </summary>
    Private Function firstMarket(ByVal ba As Object, ByVal eventId As Long, ByVal depth As Integer) As Long
        If depth > 6 Then Return 0
        Dim evs As Object() = ba.getEvents(CDbl(eventId))
        For Each ev As Object In evs
            If IsNothing(ev) OrElse ev.eventId = 0 Then Continue For
            Console.WriteLine(New String(" "c, depth * 2) & IIf(ev.isMarket, "market ", "event ") & ev.eventId & " " & ev.eventName)
            If ev.isMarket Then Return ev.eventId
            Dim m As Long = firstMarket(ba, ev.eventId, depth + 1)
            If m <> 0 Then Return m
        Next
        Return 0
    End Function

    Private Sub baEvents_pricesUpdated() Handles baEvents.pricesUpdated
        pricesSeen.Set()
    End Sub

    Private Sub baEvents_betPlaced(ByVal ref As String, ByVal selecId As Integer, ByVal avgPriceMatched As Double, ByVal sizeMatched As Double, ByVal resultCode As String, ByVal token As String) Handles baEvents.betPlaced
        If betSeen.WaitOne(0) Then Exit Sub
        Console.WriteLine("event betPlaced: ref " & ref & ", selection " & selecId & ", matched " & sizeMatched & " @ " & avgPriceMatched & ", result " & resultCode & ", token " & token)
        placedRef = ref
        betSeen.Set()
    End Sub

End Module
