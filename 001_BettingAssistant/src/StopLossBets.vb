''' <summary>
''' Holds manual stop-loss bets and places them once a runner's last matched price crosses each
''' bet's threshold. add records a bet and looks up its runner row index and handicap in
''' tb.marketDetails. processBets is then called to test every unprocessed bet, and addMultiBet
''' appends each triggered bet to a set of parallel arrays. All bets triggered in one pass go out
''' together in a single tb.multiBet call, and each bet is flagged so it fires at most once.
''' </summary>
Public Class StopLossBets
    Dim bets As New ArrayList
    Public tb As betfairTabPage
    Dim mb_market() As String
    Dim mb_subMarket() As String
    Dim mb_selec() As String
    Dim mb_selecName() As String
    Dim mb_betType() As String
    Dim mb_Odds() As String
    Dim mb_Stake() As String
    Dim mb_TickOffsetOriginRef() As String
    Dim mb_keepBetType() As Byte
    Dim mb_length As Integer
    ''' <summary>
    ''' If no runner matches selecId, selecIdx and submarketId keep their default of 0, so the bet
    ''' is priced from the first grid row.
    ''' </summary>
    Public Sub add(ByVal selecId As String, ByVal comp As Byte, ByVal price As Decimal, ByVal stake As Decimal, ByVal offset As Integer)
        Dim bet As New stopLossBet
        bet.selecId = CInt(selecId)
        bet.comp = comp
        bet.price = price
        bet.stake = stake
        bet.offset = offset
        bet.processed = False
        Dim i As Integer
        For i = 0 To tb.marketDetails.runners.Length - 1
            If tb.marketDetails.runners(i).selectionId = CDbl(selecId) Then
                bet.selecIdx = i
                bet.submarketId = tb.marketDetails.runners(i).handicap
                Exit For
            End If
        Next
        bets.Add(bet)
    End Sub
    Public Sub processBets()
        If bets.Count = 0 Then
            Exit Sub
        End If
        Dim i As Integer
        Dim bet As stopLossBet
        mb_length = 0
        Dim cond As Boolean
        For i = 0 To bets.Count - 1
            bet = bets.Item(i)
            ' comp 0 fires when the last matched price rises above the threshold, and any other
            ' value fires when it falls below; e.g. comp 0 with price 3.0 fires once last matched
            ' reaches 3.1.
            If bet.comp = 0 Then
                cond = lastPriceMatched(bet.selecIdx) > bet.price
            Else
                cond = lastPriceMatched(bet.selecIdx) < bet.price
            End If
            If cond And Not bet.processed Then
                addMultiBet(bet)
            End If
        Next
        If mb_length = 0 Then
            Exit Sub
        End If
        ' Only the counter is reset; the arrays keep their size until the next triggered bet
        ' ReDims them again, starting from index 1.
        mb_length = 0
        tb.multiBet(New String() {"Conditional bet"}, mb_market, mb_subMarket, mb_selec, mb_selecName, mb_betType, mb_Odds, mb_Stake, mb_TickOffsetOriginRef, mb_keepBetType, Nothing, Nothing, Nothing, Nothing, Nothing, "Last action: Placed manual stop loss bet(s)", False, Nothing, Nothing, True, True, Nothing, False)
    End Sub
    Private Sub addMultiBet(ByVal bet As stopLossBet)
        ' Incrementing before the ReDim makes the arrays 1-based: slot 0 is never filled, and
        ' after n bets each array holds n+1 elements.
        mb_length += 1
        bet.processed = True
        ReDim Preserve mb_market(mb_length)
        ReDim Preserve mb_subMarket(mb_length)
        ReDim Preserve mb_selec(mb_length)
        ReDim Preserve mb_selecName(mb_length)
        ReDim Preserve mb_betType(mb_length)
        ReDim Preserve mb_Odds(mb_length)
        ReDim Preserve mb_Stake(mb_length)
        ReDim Preserve mb_TickOffsetOriginRef(mb_length)
        ReDim Preserve mb_keepBetType(mb_length)
        mb_market(mb_length) = tb.currentMarketId
        mb_subMarket(mb_length) = bet.submarketId
        mb_selec(mb_length) = bet.selecId
        mb_selecName(mb_length) = ""
        ' A bet triggered by a rising price (comp 0) is placed as a lay, and one triggered by a
        ' falling price as a back.
        If bet.comp = 0 Then
            mb_betType(mb_length) = "L"
        Else
            mb_betType(mb_length) = "B"
        End If
        ' The price steps one tick per iteration from the last matched price: e.g. 2.0 with offset
        ' 2 calls getNextOdds twice, offset -1 calls getPrevOdds once, and offset 0 leaves 2.0.
        Dim nextOdds As Decimal = lastPriceMatched(bet.selecIdx)
        Dim i As Integer
        If bet.offset > 0 Then
            For i = 1 To bet.offset
                nextOdds = getNextOdds(nextOdds, tb.binaryMarket, tb.asianMarket)
            Next
        End If
        If bet.offset < 0 Then
            For i = 1 To Math.Abs(bet.offset)
                nextOdds = getPrevOdds(nextOdds, tb.binaryMarket, tb.asianMarket)
            Next
        End If
        mb_Odds(mb_length) = nextOdds
        mb_Stake(mb_length) = bet.stake
        mb_TickOffsetOriginRef(mb_length) = ""
        mb_keepBetType(mb_length) = 0
    End Sub
    ''' <summary>
    ''' In any layout other than Grid, the function returns Decimal's default of 0.
    ''' </summary>
    Private Function lastPriceMatched(ByVal idx As Integer) As Decimal
        If tb.betfairInterfaceType = LayoutType.Grid Then
            lastPriceMatched = getVal(tb.BetsData.Rows(idx).Item("lastMatched").ToString)
        End If
    End Function
    Private Function layOdds(ByVal idx As Integer) As Decimal
        If tb.betfairInterfaceType = LayoutType.Grid Then
            layOdds = getVal(tb.BetsData.Rows(idx).Item("Lay Odds 1").ToString)
        End If
    End Function
    Private Function backOdds(ByVal idx As Integer) As Decimal
        If tb.betfairInterfaceType = LayoutType.Grid Then
            backOdds = tb.getOdds(tb.BetsData.Rows(idx).Item("Back Odds 1").ToString)
        End If
    End Function
End Class
Public Class stopLossBet
    Public selecId As Integer
    Public submarketId As Double
    Public selecIdx As Integer
    Public comp As Byte
    Public price As Decimal
    Public stake As Decimal
    Public offset As Integer
    ''' <summary>
    ''' Set when the bet is queued for placement; the bet stays in the list after firing.
    ''' </summary>
    Public processed As Boolean
End Class
