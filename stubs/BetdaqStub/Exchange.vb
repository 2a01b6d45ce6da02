' A stand-in for the Betdaq exchange (not the real service): the account, the orders and the
' matching, and one function per SOAP operation, each building the reply from the program's own
' betdaq types. Every call runs under one lock, so nothing is ever "in progress".
' ReturnCode numbers are this stand-in's own; the program branches on ReturnStatus.Description.

Public Class StubFill
    Public Price As Decimal
    Public Stake As Decimal
End Class

Public Class StubOrder
    Public Id As Long
    Public MarketId As Long
    Public SelectionId As Long
    Public Polarity As Byte            ' 1 back (for), 2 lay (against)
    Public RequestedPrice As Decimal
    Public Unmatched As Decimal
    Public Cancelled As Decimal
    Public Fills As New List(Of StubFill)
    Public Status As Byte = 1          ' 1 unmatched, 2 matched, 3 cancelled, 4 settled
    Public SequenceNumber As Long
    Public IssuedAt As Date
    Public LastChangedAt As Date
    Public CancelOnInRunning As Boolean
    Public CancelIfSelectionReset As Boolean
    Public FillType As Byte = 1        ' 1 normal, 5 to be SP if unmatched
    Public PunterReferenceNumber As Long
    Public ResetCount As Byte
    Public WithdrawalSequenceNumber As Byte
    Public Settlement As Decimal

    Public Function Matched() As Decimal
        Return Fills.Sum(Function(f) f.Stake)
    End Function

    Public Function AveragePrice() As Decimal
        Dim m = Matched()
        If m = 0 Then Return 0
        Return Math.Round(Fills.Sum(Function(f) f.Stake * f.Price) / m, 2)
    End Function

    Public Function MatchedAgainst() As Decimal
        Return Fills.Sum(Function(f) Math.Round(f.Stake * (f.Price - 1D), 2))
    End Function

    ' What the unmatched part holds back from the funds: a back stake or a lay liability.
    Public Function UnmatchedReserve() As Decimal
        If Polarity = 1 Then Return Unmatched
        Return Math.Round(Unmatched * (RequestedPrice - 1D), 2)
    End Function
End Class

Public Class Exchange
    Public Const Ns As String = "http://www.GlobalBettingExchange.com/ExternalAPI/"

    Private ReadOnly codes As New Dictionary(Of String, Integer) From {
        {"Success", 0}, {"EventClassifierDoesNotExist", 5}, {"MarketDoesNotExist", 8}, {"SelectionDoesNotExist", 11},
        {"MarketNotActive", 15}, {"SelectionNotActive", 17}, {"OrderDoesNotExist", 19}, {"NoUnmatchedAmount", 21},
        {"InvalidPrice", 30}, {"InvalidStake", 31}, {"InvalidPolarity", 32}, {"ResetHasOccurred", 113},
        {"WithdrawalSequenceNumberIsInvalid", 136}, {"CannotChangeToSPIfUnmatched", 150},
        {"InsufficientPunterFunds", 250}, {"InvalidUsername", 300}, {"InvalidPassword", 301}}

    Public ReadOnly Cat As Catalogue
    Private ReadOnly orders As New Dictionary(Of Long, StubOrder)
    Private lastSequence As Long = 0
    Private nextOrderId As Long = 100000001
    Public ReadOnly Lock As New Object

    Public Sub New(cat As Catalogue)
        Me.Cat = cat
    End Sub

    Private Function Status(description As String) As betdaq.ReturnStatus
        Return New betdaq.ReturnStatus With {.Description = description, .Code = If(codes.ContainsKey(description), codes(description), 2), .CallId = Guid.NewGuid().ToString()}
    End Function

    Private Function Code(description As String) As Integer
        Return If(codes.ContainsKey(description), codes(description), 2)
    End Function

    Private Function Reply(Of T As {betdaq.BaseResponse, New})(description As String) As T
        Dim r As New T
        r.ReturnStatus = Status(description)
        r.Timestamp = Date.UtcNow
        Return r
    End Function

    ' ---------- account ----------

    ' "Success", "InvalidUsername" or "InvalidPassword" for the header of a Secure call.
    Public Function CheckLogin(username As String, password As String) As String
        If Not String.Equals(username, Cat.Account.Username, StringComparison.OrdinalIgnoreCase) Then Return "InvalidUsername"
        If password <> Cat.Account.Password Then Return "InvalidPassword"
        Return "Success"
    End Function

    Public Function RefusedLogin(Of T As {betdaq.BaseResponse, New})(description As String) As T
        Return Reply(Of T)(description)
    End Function

    ' Worst case over the market's outcomes of the matched orders, plus everything unmatched.
    Private Function Exposure() As Decimal
        Dim total As Decimal = 0
        For Each grp In orders.Values.Where(Function(o) o.Status <> 4).GroupBy(Function(o) o.MarketId)
            Dim market = Cat.Markets(grp.Key)
            Dim worst As Decimal = 0
            For Each winner In market.Selections
                Dim pnl As Decimal = 0
                For Each o In grp
                    pnl += OrderResult(o, o.SelectionId = winner.Id)
                Next
                worst = Math.Min(worst, pnl)
            Next
            total += -worst + grp.Sum(Function(o) o.UnmatchedReserve())
        Next
        Return total
    End Function

    Private Shared Function OrderResult(o As StubOrder, won As Boolean) As Decimal
        Dim r As Decimal = 0
        For Each f In o.Fills
            Dim win = Math.Round(f.Stake * (f.Price - 1D), 2)
            If o.Polarity = 1 Then r += If(won, win, -f.Stake) Else r += If(won, -win, f.Stake)
        Next
        Return r
    End Function

    Private Function Available() As Decimal
        Return Cat.Account.Balance + Cat.Account.Credit - Exposure()
    End Function

    Public Function GetAccountBalances() As betdaq.GetAccountBalancesResponse
        Dim r = Reply(Of betdaq.GetAccountBalancesResponse)("Success")
        Dim ex = Exposure()
        r.Currency = Cat.Account.Currency
        r.Balance = Cat.Account.Balance
        r.Credit = Cat.Account.Credit
        r.Exposure = ex
        r.AvailableFunds = Cat.Account.Balance + Cat.Account.Credit - ex
        Return r
    End Function

    ' ---------- time: in-running, suspension and settlement ----------

    Public Sub Tick()
        ' Markets here change state on the wall clock alone: they go in running at StartTime and
        ' are settled RunMinutes later. The real exchange changes a market's state as the event
        ' itself runs and is resulted.
        Dim now = Date.UtcNow
        For Each m In Cat.Markets.Values
            If m.Status = 6 Then Continue For
            If now >= m.StartTime.AddMinutes(m.RunMinutes) Then
                Settle(m)
            ElseIf now >= m.StartTime AndAlso Not m.InRunning AndAlso m.Status = 2 Then
                If m.InRunningAllowed Then
                    ' Every open order of the market changes here: it is now in running.
                    m.InRunning = True
                    For Each o In MarketOrders(m.Id).Where(Function(x) x.Status = 1 OrElse x.Status = 2)
                        If o.Unmatched > 0 AndAlso o.FillType = 5 Then
                            TakeAtStartingPrice(o)
                        ElseIf o.Unmatched > 0 AndAlso o.CancelOnInRunning Then
                            CancelUnmatched(o)
                        Else
                            Touch(o)
                        End If
                    Next
                Else
                    m.Status = 3
                    For Each o In MarketOrders(m.Id).Where(Function(x) x.Unmatched > 0)
                        CancelUnmatched(o)
                    Next
                End If
            End If
        Next
    End Sub

    Private Function MarketOrders(marketId As Long) As List(Of StubOrder)
        Return orders.Values.Where(Function(o) o.MarketId = marketId).OrderBy(Function(o) o.Id).ToList()
    End Function

    ' An order left to SP is matched at the off at the selection's last traded price.
    Private Sub TakeAtStartingPrice(o As StubOrder)
        Dim s = Cat.Selections(o.SelectionId)
        Dim sp = If(s.Trades.Count > 0, s.Trades.Last().Price, s.BasePrice)
        AddFill(o, sp, o.Unmatched, s)
        Touch(o)
    End Sub

    ' Winners drawn with chances in proportion to 1/price, from a generator seeded by the market
    ' id; matched orders are paid out into the balance, unmatched ones cancelled.
    Private Sub Settle(m As StubMarket)
        ' Winners come from a random draw that gives the same result for the same market id. The
        ' real exchange settles each market on what actually happened in the event.
        Dim rnd As New Random(CInt(m.Id Mod Integer.MaxValue))
        Dim pool = m.Selections.Where(Function(s) s.Status <> 4).ToList()
        Dim winners As New HashSet(Of Long)
        While winners.Count < m.Winners AndAlso pool.Count > 0
            Dim weights = pool.Select(Function(s) 1.0 / If(s.BasePrice > 0, s.BasePrice, Catalogue.MaxPrice)).ToList()
            Dim x = rnd.NextDouble() * weights.Sum()
            Dim i = 0
            While i < pool.Count - 1 AndAlso x > weights(i)
                x -= weights(i)
                i += 1
            End While
            winners.Add(pool(i).Id)
            pool.RemoveAt(i)
        End While
        For Each o In MarketOrders(m.Id).Where(Function(x) x.Status <> 4 AndAlso Not (x.Status = 3 AndAlso x.Matched() = 0))
            If o.Matched() = 0 Then
                CancelUnmatched(o)
                Continue For
            End If
            If o.Unmatched > 0 Then
                o.Cancelled += o.Unmatched
                o.Unmatched = 0
            End If
            o.Settlement = OrderResult(o, winners.Contains(o.SelectionId))
            Cat.Account.Balance += o.Settlement
            o.Status = 4
            Touch(o)
        Next
        m.InRunning = False
        m.Status = 6
        Console.WriteLine("settled market {0} {1}, winners {2}", m.Id, m.Name, String.Join(",", winners))
    End Sub

    ' ---------- ladder and matching ----------

    Private Function Resting(s As StubSelection, polarity As Byte) As IEnumerable(Of StubOrder)
        Return orders.Values.Where(Function(o) o.SelectionId = s.Id AndAlso o.Polarity = polarity AndAlso o.Unmatched > 0 AndAlso o.Status = 1)
    End Function

    ' Prices a punter can back at (crowd plus resting lay orders), best (highest) first.
    Private Function ForSide(s As StubSelection) As List(Of betdaq.PricesType)
        Dim book As New Dictionary(Of Decimal, Decimal)(s.ToBack)
        For Each o In Resting(s, 2)
            book(o.RequestedPrice) = If(book.ContainsKey(o.RequestedPrice), book(o.RequestedPrice), 0D) + o.Unmatched
        Next
        Return book.Where(Function(kv) kv.Value > 0).OrderByDescending(Function(kv) kv.Key).Select(Function(kv) New betdaq.PricesType With {.Price = kv.Key, .Stake = kv.Value}).ToList()
    End Function

    ' Prices a punter can lay at (crowd plus resting back orders), best (lowest) first.
    Private Function AgainstSide(s As StubSelection) As List(Of betdaq.PricesType)
        Dim book As New Dictionary(Of Decimal, Decimal)(s.ToLay)
        For Each o In Resting(s, 1)
            book(o.RequestedPrice) = If(book.ContainsKey(o.RequestedPrice), book(o.RequestedPrice), 0D) + o.Unmatched
        Next
        Return book.Where(Function(kv) kv.Value > 0).OrderBy(Function(kv) kv.Key).Select(Function(kv) New betdaq.PricesType With {.Price = kv.Key, .Stake = kv.Value}).ToList()
    End Function

    Private Sub AddFill(o As StubOrder, price As Decimal, stake As Decimal, s As StubSelection)
        stake = Catalogue.Norm(stake)
        o.Fills.Add(New StubFill With {.Price = price, .Stake = stake})
        o.Unmatched = Catalogue.Norm(o.Unmatched - stake)
        If o.Unmatched = 0 AndAlso o.Status = 1 Then o.Status = 2
        s.Trades.Add(New StubTrade With {.Id = Cat.NextTradeId, .At = Date.UtcNow, .Price = price, .BackersStake = stake})
        Cat.NextTradeId += 1
    End Sub

    ' Matches o's unmatched stake against the opposite side at o's price or better: the crowd
    ' first, then resting orders of the account, oldest first. Fills are at the level's price.
    Private Sub Match(o As StubOrder)
        ' The opposite side here is the catalogue's crowd book plus this one account's own resting
        ' orders. On the real exchange the other side is orders placed by other punters.
        Dim s = Cat.Selections(o.SelectionId)
        Dim crowd = If(o.Polarity = 1, s.ToBack, s.ToLay)
        Dim opposite As Byte = If(o.Polarity = 1, CByte(2), CByte(1))
        Do While o.Unmatched > 0
            Dim before = o.Unmatched
            Dim levels = If(o.Polarity = 1, ForSide(s).Where(Function(p) p.Price >= o.RequestedPrice), AgainstSide(s).Where(Function(p) p.Price <= o.RequestedPrice))
            Dim level = levels.FirstOrDefault()
            If level Is Nothing Then Exit Do
            Dim price = level.Price
            If crowd.ContainsKey(price) AndAlso crowd(price) > 0 Then
                Dim take = Math.Min(o.Unmatched, crowd(price))
                crowd(price) = Catalogue.Norm(crowd(price) - take)
                If crowd(price) = 0 Then crowd.Remove(price)
                AddFill(o, price, take, s)
            End If
            For Each r In Resting(s, opposite).Where(Function(x) x.RequestedPrice = price AndAlso x.Id <> o.Id).OrderBy(Function(x) x.Id).ToList()
                If o.Unmatched = 0 Then Exit For
                Dim take = Catalogue.Norm(Math.Min(o.Unmatched, r.Unmatched))
                o.Fills.Add(New StubFill With {.Price = price, .Stake = take})
                o.Unmatched = Catalogue.Norm(o.Unmatched - take)
                If o.Unmatched = 0 AndAlso o.Status = 1 Then o.Status = 2
                r.Fills.Add(New StubFill With {.Price = price, .Stake = take})
                r.Unmatched = Catalogue.Norm(r.Unmatched - take)
                If r.Unmatched = 0 Then r.Status = 2
                Touch(r)
                s.Trades.Add(New StubTrade With {.Id = Cat.NextTradeId, .At = Date.UtcNow, .Price = price, .BackersStake = take})
                Cat.NextTradeId += 1
            Next
            If o.Unmatched = before Then Exit Do
        Loop
    End Sub

    ' Every change of an order gets a new, higher sequence number.
    Private Sub Touch(o As StubOrder)
        lastSequence += 1
        o.SequenceNumber = lastSequence
        o.LastChangedAt = Date.UtcNow
    End Sub

    Private Sub CancelUnmatched(o As StubOrder)
        o.Cancelled += o.Unmatched
        o.Unmatched = 0
        o.Status = 3
        Touch(o)
    End Sub

    ' ---------- orders ----------

    ' Checks one new order; "Success" or the reason it is refused.
    Private Function CheckNew(selectionId As Long, stake As Decimal, price As Decimal, polarity As Byte, resetCount As Byte, withdrawalSeq As Byte, ByRef reserve As Decimal) As String
        If Not Cat.Selections.ContainsKey(selectionId) Then Return "SelectionDoesNotExist"
        Dim s = Cat.Selections(selectionId)
        Dim m = Cat.Markets(s.MarketId)
        If m.Status <> 2 Then Return "MarketNotActive"
        If s.Status <> 1 Then Return "SelectionNotActive"
        If polarity <> 1 AndAlso polarity <> 2 Then Return "InvalidPolarity"
        If price < Catalogue.MinPrice OrElse price > Catalogue.MaxPrice OrElse Math.Round(price, 2) <> price Then Return "InvalidPrice"
        If stake <= 0 OrElse Math.Round(stake, 2) <> stake Then Return "InvalidStake"
        If resetCount <> 0 AndAlso resetCount <> s.ResetCount Then Return "ResetHasOccurred"
        If withdrawalSeq <> 0 AndAlso withdrawalSeq <> m.WithdrawalSequenceNumber Then Return "WithdrawalSequenceNumberIsInvalid"
        Dim need = If(polarity = 1, stake, Math.Round(stake * (price - 1D), 2))
        If need > Available() - reserve Then Return "InsufficientPunterFunds"
        reserve += need
        Return "Success"
    End Function

    Private Function NewOrder(selectionId As Long, stake As Decimal, price As Decimal, polarity As Byte, cancelOnInRunning As Boolean, cancelIfReset As Boolean, punterRef As Long) As StubOrder
        Dim s = Cat.Selections(selectionId)
        Dim m = Cat.Markets(s.MarketId)
        price = Catalogue.Norm(price)
        stake = Catalogue.Norm(stake)
        Dim o As New StubOrder With {
            .Id = nextOrderId, .MarketId = s.MarketId, .SelectionId = selectionId, .Polarity = polarity,
            .RequestedPrice = price, .Unmatched = stake, .IssuedAt = Date.UtcNow, .CancelOnInRunning = cancelOnInRunning,
            .CancelIfSelectionReset = cancelIfReset, .PunterReferenceNumber = punterRef, .ResetCount = CByte(s.ResetCount),
            .WithdrawalSequenceNumber = CByte(m.WithdrawalSequenceNumber)}
        nextOrderId += 1
        orders.Add(o.Id, o)
        Match(o)
        Touch(o)
        Console.WriteLine("order {0}: {1} {2} @ {3} on {4} ({5}), matched {6}", o.Id, If(polarity = 1, "back", "lay"), stake, price, s.Name, m.Name, o.Matched())
        Return o
    End Function

    Public Function PlaceOrdersNoReceipt(req As betdaq.PlaceOrdersNoReceiptRequest) As betdaq.PlaceOrdersNoReceiptResponse
        Dim items = If(req.Orders, Array.Empty(Of betdaq.SimpleOrderRequest)())
        Dim results(items.Length - 1) As String
        Dim reserve As Decimal = 0
        For i = 0 To items.Length - 1
            Dim it = items(i)
            results(i) = CheckNew(it.SelectionId, it.Stake, it.Price, it.Polarity, it.ExpectedSelectionResetCount, it.ExpectedWithdrawalSequenceNumber, reserve)
        Next
        Dim firstFailure = results.FirstOrDefault(Function(x) x <> "Success")
        If req.WantAllOrNothingBehaviour AndAlso firstFailure IsNot Nothing Then
            Dim refused = Reply(Of betdaq.PlaceOrdersNoReceiptResponse)(firstFailure)
            refused.Orders = items.Select(Function(it, i) New betdaq.PlaceOrdersNoReceiptResponseItem With {.ReturnCode = Code(results(i)), .PunterReferenceNumber = it.PunterReferenceNumber}).ToArray()
            Return refused
        End If
        Dim replyItems As New List(Of betdaq.PlaceOrdersNoReceiptResponseItem)
        Dim placed As New List(Of Long)
        For i = 0 To items.Length - 1
            Dim it = items(i)
            Dim item As New betdaq.PlaceOrdersNoReceiptResponseItem With {.ReturnCode = Code(results(i)), .PunterReferenceNumber = it.PunterReferenceNumber}
            If results(i) = "Success" Then
                Dim o = NewOrder(it.SelectionId, it.Stake, it.Price, it.Polarity, it.CancelOnInRunning, it.CancelIfSelectionReset, it.PunterReferenceNumber)
                item.OrderHandle = o.Id
                item.OrderHandleSpecified = True
                placed.Add(o.Id)
            End If
            replyItems.Add(item)
        Next
        Dim r = Reply(Of betdaq.PlaceOrdersNoReceiptResponse)(If(placed.Count > 0 OrElse items.Length = 0, "Success", firstFailure))
        r.OrderHandles = placed.ToArray()
        r.Orders = replyItems.ToArray()
        Return r
    End Function

    ' All or nothing: one refused order refuses the call.
    Public Function PlaceOrdersWithReceipt(req As betdaq.PlaceOrdersWithReceiptRequest) As betdaq.PlaceOrdersWithReceiptResponse
        Dim items = If(req.Orders, Array.Empty(Of betdaq.PlaceOrdersWithReceiptRequestItem)())
        Dim reserve As Decimal = 0
        For Each it In items
            Dim result = CheckNew(it.SelectionId, it.Stake, it.Price, it.Polarity, it.ExpectedSelectionResetCount, it.ExpectedWithdrawalSequenceNumber, reserve)
            If result <> "Success" Then Return Reply(Of betdaq.PlaceOrdersWithReceiptResponse)(result)
        Next
        Dim r = Reply(Of betdaq.PlaceOrdersWithReceiptResponse)("Success")
        r.Orders = items.Select(Function(it)
                                    Dim o = NewOrder(it.SelectionId, it.Stake, it.Price, it.Polarity, it.CancelOnInRunning, it.CancelIfSelectionReset, it.PunterReferenceNumber)
                                    Return New betdaq.PlaceOrdersWithReceiptResponseItem With {
                                        .OrderHandle = o.Id, .OrderHandleSpecified = True, .Status = o.Status, .StatusSpecified = True,
                                        .MatchedStake = o.Matched(), .MatchedStakeSpecified = True, .MatchedAgainstStake = o.MatchedAgainst(), .MatchedAgainstStakeSpecified = True,
                                        .MatchedPrice = o.AveragePrice(), .MatchedPriceSpecified = True, .UnmatchedStake = o.Unmatched, .UnmatchedStakeSpecified = True,
                                        .Polarity = o.Polarity, .PolaritySpecified = True, .IssuedAt = o.IssuedAt, .IssuedAtSpecified = True,
                                        .SequenceNumber = o.SequenceNumber, .SequenceNumberSpecified = True, .SelectionId = o.SelectionId, .SelectionIdSpecified = True,
                                        .PunterReferenceNumber = o.PunterReferenceNumber, .PunterReferenceNumberSpecified = True}
                                End Function).ToArray()
        Return r
    End Function

    Public Function CancelOrders(req As betdaq.CancelOrdersRequest) As betdaq.CancelOrdersResponse
        Dim items As New List(Of betdaq.CancelOrdersResponseItem)
        Dim cancelled As New List(Of Long)
        For Each h In If(req.OrderHandle, Array.Empty(Of Long)())
            Dim item As New betdaq.CancelOrdersResponseItem With {.OrderHandle = h, .OrderHandleSpecified = True, .cancelledForSideStakeSpecified = True}
            If orders.ContainsKey(h) AndAlso orders(h).Unmatched > 0 AndAlso orders(h).Status = 1 Then
                Dim o = orders(h)
                item.cancelledForSideStake = o.Unmatched
                item.PunterReferenceNumber = o.PunterReferenceNumber
                CancelUnmatched(o)
                cancelled.Add(h)
            End If
            items.Add(item)
        Next
        Dim r = Reply(Of betdaq.CancelOrdersResponse)("Success")
        r.CancelledOrdersHandles = cancelled.ToArray()
        r.Orders = items.ToArray()
        Return r
    End Function

    Public Function CancelAllOrdersOnMarket(req As betdaq.CancelAllOrdersOnMarketRequest) As betdaq.CancelAllOrdersOnMarketResponse
        Dim ids = If(req.MarketIds, Array.Empty(Of Long)())
        If ids.Any(Function(id) Not Cat.Markets.ContainsKey(id)) Then Return Reply(Of betdaq.CancelAllOrdersOnMarketResponse)("MarketDoesNotExist")
        Dim items As New List(Of betdaq.CancelAllOrdersOnMarketResponseItem)
        For Each id In ids
            For Each o In MarketOrders(id).Where(Function(x) x.Unmatched > 0 AndAlso x.Status = 1)
                items.Add(New betdaq.CancelAllOrdersOnMarketResponseItem With {.OrderHandle = o.Id, .OrderHandleSpecified = True,
                          .cancelledForSideStake = o.Unmatched, .cancelledForSideStakeSpecified = True, .PunterReferenceNumber = o.PunterReferenceNumber})
                CancelUnmatched(o)
            Next
        Next
        Dim r = Reply(Of betdaq.CancelAllOrdersOnMarketResponse)("Success")
        r.OrderIds = items.Select(Function(i) i.OrderHandle).ToArray()
        r.Order = items.ToArray()
        Return r
    End Function

    ' DeltaStake changes the unmatched stake (zero or below cancels it); a new price takes the
    ' unmatched part off the book and matches it again at that price.
    Public Function UpdateOrdersNoReceipt(req As betdaq.UpdateOrdersNoReceiptRequest) As betdaq.UpdateOrdersNoReceiptResponse
        Dim items As New List(Of betdaq.UpdateOrdersNoReceiptResponseItem)
        Dim firstFailure As String = Nothing
        For Each it In If(req.Orders, Array.Empty(Of betdaq.UpdateOrdersNoReceiptRequestItem)())
            Dim result = UpdateOne(it)
            If result <> "Success" AndAlso firstFailure Is Nothing Then firstFailure = result
            items.Add(New betdaq.UpdateOrdersNoReceiptResponseItem With {.BetId = it.BetId, .BetIdSpecified = True, .ReturnCode = Code(result), .ReturnCodeSpecified = True})
        Next
        Dim r = Reply(Of betdaq.UpdateOrdersNoReceiptResponse)(If(firstFailure, "Success"))
        r.Orders = items.ToArray()
        Return r
    End Function

    Private Function UpdateOne(it As betdaq.UpdateOrdersNoReceiptRequestItem) As String
        If Not orders.ContainsKey(it.BetId) Then Return "OrderDoesNotExist"
        Dim o = orders(it.BetId)
        If o.Status <> 1 OrElse o.Unmatched = 0 Then Return "NoUnmatchedAmount"
        Dim s = Cat.Selections(o.SelectionId)
        Dim m = Cat.Markets(o.MarketId)
        If m.Status <> 2 Then Return "MarketNotActive"
        If it.ExpectedSelectionResetCountSpecified AndAlso it.ExpectedSelectionResetCount <> 0 AndAlso it.ExpectedSelectionResetCount <> s.ResetCount Then Return "ResetHasOccurred"
        If it.ExpectedWithdrawalSequenceNumberSpecified AndAlso it.ExpectedWithdrawalSequenceNumber <> 0 AndAlso it.ExpectedWithdrawalSequenceNumber <> m.WithdrawalSequenceNumber Then Return "WithdrawalSequenceNumberIsInvalid"
        Dim price = Catalogue.Norm(If(it.Price = 0, o.RequestedPrice, it.Price))
        If price < Catalogue.MinPrice OrElse price > Catalogue.MaxPrice OrElse Math.Round(price, 2) <> price Then Return "InvalidPrice"
        If it.SetToBeSPIfUnmatchedSpecified AndAlso it.SetToBeSPIfUnmatched AndAlso Not m.SpEnabled Then Return "CannotChangeToSPIfUnmatched"
        Dim newUnmatched = Catalogue.Norm(o.Unmatched + it.DeltaStake)
        If newUnmatched > 0 Then
            Dim oldReserve = o.UnmatchedReserve()
            Dim newReserve = If(o.Polarity = 1, newUnmatched, Math.Round(newUnmatched * (price - 1D), 2))
            If newReserve - oldReserve > Available() Then Return "InsufficientPunterFunds"
        End If
        If it.CancelOnInRunningSpecified Then o.CancelOnInRunning = it.CancelOnInRunning
        If it.CancelIfSelectionResetSpecified Then o.CancelIfSelectionReset = it.CancelIfSelectionReset
        If it.SetToBeSPIfUnmatchedSpecified Then o.FillType = If(it.SetToBeSPIfUnmatched, CByte(5), CByte(1))
        If newUnmatched <= 0 Then
            CancelUnmatched(o)
        Else
            o.Unmatched = newUnmatched
            o.RequestedPrice = price
            Match(o)
            Touch(o)
        End If
        Console.WriteLine("order {0} updated: unmatched {1} @ {2}, status {3}", o.Id, o.Unmatched, o.RequestedPrice, o.Status)
        Return "Success"
    End Function

    Private Function ToWire(o As StubOrder) As betdaq.Order
        Dim m = Cat.Markets(o.MarketId)
        Return New betdaq.Order With {
            .Id = o.Id, .MarketId = o.MarketId, .SelectionId = o.SelectionId, .SequenceNumber = o.SequenceNumber, .IssuedAt = o.IssuedAt,
            .Polarity = o.Polarity, .UnmatchedStake = o.Unmatched, .RequestedPrice = o.RequestedPrice,
            .MatchedPrice = o.AveragePrice(), .MatchedPriceSpecified = True, .MatchedStake = o.Matched(), .MatchedStakeSpecified = True,
            .MatchedAgainstStake = o.MatchedAgainst(), .MatchedAgainstStakeSpecified = True,
            .TotalForSideMakeStake = o.Unmatched, .TotalForSideTakeStake = o.Matched(),
            .Status = o.Status, .StatusSpecified = True, .CancelOnInRunning = o.CancelOnInRunning, .CancelIfSelectionReset = o.CancelIfSelectionReset,
            .IsCurrentlyInRunning = m.InRunning, .ExpectedSelectionResetCount = o.ResetCount, .ExpectedWithdrawalSequenceNumber = o.WithdrawalSequenceNumber,
            .OrderFillType = o.FillType, .OrderFillTypeSpecified = True,
            .PunterReferenceNumber = o.PunterReferenceNumber, .PunterReferenceNumberSpecified = True}
    End Function

    ' The orders still of interest (not settled, not cancelled with nothing matched) changed
    ' after the given sequence number.
    Public Function ListBootstrapOrders(req As betdaq.ListBootstrapOrdersRequest) As betdaq.ListBootstrapOrdersResponse
        Dim r = Reply(Of betdaq.ListBootstrapOrdersResponse)("Success")
        r.Orders = orders.Values.Where(Function(o) o.SequenceNumber > req.SequenceNumber AndAlso o.Status <> 4 AndAlso Not (o.Status = 3 AndAlso o.Matched() = 0)) _
                                .OrderBy(Function(o) o.SequenceNumber).Select(AddressOf ToWire).ToArray()
        r.MaximumSequenceNumber = lastSequence
        Return r
    End Function

    Public Function ListOrdersChangedSince(req As betdaq.ListOrdersChangedSinceRequest) As betdaq.ListOrdersChangedSinceResponse
        Dim r = Reply(Of betdaq.ListOrdersChangedSinceResponse)("Success")
        Dim changed = orders.Values.Where(Function(o) o.SequenceNumber > req.SequenceNumber).OrderBy(Function(o) o.SequenceNumber).Select(AddressOf ToWire).ToArray()
        If changed.Length > 0 Then r.Orders = changed
        Return r
    End Function

    Public Function GetOrderDetails(req As betdaq.GetOrderDetailsRequest) As betdaq.GetOrderDetailsResponse
        If Not orders.ContainsKey(req.OrderId) Then Return Reply(Of betdaq.GetOrderDetailsResponse)("OrderDoesNotExist")
        Dim o = orders(req.OrderId)
        Dim m = Cat.Markets(o.MarketId)
        Dim r = Reply(Of betdaq.GetOrderDetailsResponse)("Success")
        r.SelectionId = o.SelectionId : r.SelectionIdSpecified = True
        r.OrderStatus = o.Status : r.OrderStatusSpecified = True
        r.IssuedAt = o.IssuedAt : r.IssuedAtSpecified = True
        r.LastChangedAt = o.LastChangedAt : r.LastChangedAtSpecified = True
        r.MarketId = o.MarketId : r.MarketIdSpecified = True
        r.MarketStatus = CByte(m.Status) : r.MarketStatusSpecified = True
        ' Requested = matched + unmatched + cancelled, and the unmatched figure keeps the cancelled
        ' part, so requested - unmatched is always the matched stake.
        r.RequestedStake = o.Matched() + o.Unmatched + o.Cancelled : r.RequestedStakeSpecified = True
        r.UnmatchedStake = o.Unmatched + o.Cancelled : r.UnmatchedStakeSpecified = True
        r.TotalStake = o.Matched() : r.TotalStakeSpecified = True
        r.RequestedPrice = o.RequestedPrice : r.RequestedPriceSpecified = True
        r.AveragePrice = o.AveragePrice() : r.AveragePriceSpecified = True
        If o.Fills.Count > 0 Then r.MatchingTimeStamp = o.LastChangedAt : r.MatchingTimeStampSpecified = True
        r.Polarity = o.Polarity : r.PolaritySpecified = True
        r.CancelOnInRunning = o.CancelOnInRunning : r.CancelOnInRunningSpecified = True
        r.CancelIfSelectionReset = o.CancelIfSelectionReset : r.CancelIfSelectionResetSpecified = True
        r.SequenceNumber = o.SequenceNumber : r.SequenceNumberSpecified = True
        r.PunterReferenceNumber = o.PunterReferenceNumber : r.PunterReferenceNumberSpecified = True
        r.MarketType = CByte(m.Type) : r.MarketTypeSpecified = True
        r.ExpectedSelectionResetCount = o.ResetCount : r.ExpectedSelectionResetCountSpecified = True
        r.ExpectedWithdrawalSequenceNumber = o.WithdrawalSequenceNumber : r.ExpectedWithdrawalSequenceNumberSpecified = True
        r.OrderFillType = o.FillType : r.OrderFillTypeSpecified = True
        If o.Status = 4 Then
            ' Commission is always reported as zero, and Settle adds the gross amount to the
            ' balance with nothing taken off. The real exchange charges commission on net market
            ' winnings.
            r.OrderSettlementInformation = New betdaq.OrderSettlementInformationType With {
                .GrossSettlementAmount = o.Settlement, .GrossSettlementAmountSpecified = True,
                .OrderCommission = 0, .OrderCommissionSpecified = True, .MarketCommission = 0, .MarketCommissionSpecified = True,
                .MarketSettledDate = o.LastChangedAt, .MarketSettledDateSpecified = True}
        End If
        Return r
    End Function

    ' ---------- catalogue ----------

    Private Function Classifier(e As StubEvent, depth As Integer) As betdaq.EventClassifierType
        Dim c As New betdaq.EventClassifierType With {.Id = e.Id, .Name = e.Name, .DisplayOrder = e.DisplayOrder}
        If e.ParentId <> 0 Then c.ParentId = e.ParentId : c.ParentIdSpecified = True
        If depth <> 0 Then
            Dim children = e.Children.Select(Function(x) Classifier(x, depth - 1)).ToArray()
            If children.Length > 0 Then c.EventClassifiers = children
            Dim markets = e.Markets.Where(Function(m) m.Status <> 6).Select(Function(m) MarketInfo(m, False)).ToArray()
            If markets.Length > 0 Then c.Markets = markets
        End If
        Return c
    End Function

    Private Function MarketInfo(m As StubMarket, withSelections As Boolean) As betdaq.MarketType
        Dim t As New betdaq.MarketType With {
            .Id = m.Id, .Name = m.Name, .Type = m.Type, .IsPlayMarket = False, .Status = m.Status, .NumberOfWinningSelections = m.Winners,
            .StartTime = m.StartTime, .WithdrawalSequenceNumber = m.WithdrawalSequenceNumber, .DisplayOrder = CShort(Cat.Events(m.EventId).Markets.IndexOf(m) + 1),
            .IsEnabledForMultiples = False, .IsInRunningAllowed = m.InRunningAllowed, .RaceGrade = m.RaceGrade,
            .IsManagedWhenInRunning = m.InRunningAllowed, .IsCurrentlyInRunning = m.InRunning, .InRunningDelaySeconds = m.InRunningDelay,
            .EventClassifierId = m.EventId, .EventClassifierIdSpecified = True}
        If withSelections Then
            t.Selections = m.Selections.Select(Function(s) New betdaq.SelectionType With {
                .Id = s.Id, .Name = s.Name, .Status = s.Status, .ResetCount = s.ResetCount, .DeductionFactor = s.DeductionFactor, .DisplayOrder = s.DisplayOrder}).ToArray()
        End If
        Return t
    End Function

    Public Function ListTopLevelEvents(req As betdaq.ListTopLevelEventsRequest) As betdaq.ListTopLevelEventsResponse
        Dim r = Reply(Of betdaq.ListTopLevelEventsResponse)("Success")
        r.EventClassifiers = Cat.Sports.Select(Function(e) Classifier(e, 0)).ToArray()
        Return r
    End Function

    Public Function GetEventSubTreeNoSelections(req As betdaq.GetEventSubTreeNoSelectionsRequest) As betdaq.GetEventSubTreeNoSelectionsResponse
        Dim ids = If(req.EventClassifierIds, Array.Empty(Of Long)())
        If ids.Any(Function(id) Not Cat.Events.ContainsKey(id)) Then Return Reply(Of betdaq.GetEventSubTreeNoSelectionsResponse)("EventClassifierDoesNotExist")
        Dim depth = If(req.WantDirectDescendentsOnlySpecified AndAlso req.WantDirectDescendentsOnly, 1, -1)
        Dim r = Reply(Of betdaq.GetEventSubTreeNoSelectionsResponse)("Success")
        r.EventClassifiers = ids.Select(Function(id) Classifier(Cat.Events(id), depth)).ToArray()
        Return r
    End Function

    Public Function GetSPEnabledMarketsInformation(req As betdaq.GetSPEnabledMarketsInformationRequest) As betdaq.GetSPEnabledMarketsInformationResponse
        Dim r = Reply(Of betdaq.GetSPEnabledMarketsInformationResponse)("Success")
        r.SPEnabledEvent = Cat.Markets.Values.Where(Function(m) m.SpEnabled AndAlso m.Status <> 6).GroupBy(Function(m) m.EventId) _
            .Select(Function(g) New betdaq.GetSPEnabledMarketsInformationResponseSPEnabledEvent With {
                .eventId = g.Key, .MarketTypeIds = g.Select(Function(m) CByte(m.Type)).Distinct().ToArray()}).ToArray()
        Return r
    End Function

    Public Function GetMarketInformation(req As betdaq.GetMarketInformationRequest) As betdaq.GetMarketInformationResponse
        Dim ids = If(req.MarketIds, Array.Empty(Of Long)())
        Dim known = ids.Where(Function(id) Cat.Markets.ContainsKey(id)).ToArray()
        Dim r = Reply(Of betdaq.GetMarketInformationResponse)(If(known.Length = ids.Length, "Success", "MarketDoesNotExist"))
        If known.Length > 0 Then r.Markets = known.Select(Function(id) MarketInfo(Cat.Markets(id), True)).ToArray()
        Return r
    End Function

    Private Shared Function Depth(Of T)(items As List(Of T), n As Integer) As T()
        If n < 0 Then Return items.ToArray()
        Return items.Take(n).ToArray()
    End Function

    Public Function GetPrices(req As betdaq.GetPricesRequest) As betdaq.GetPricesResponse
        Dim r = Reply(Of betdaq.GetPricesResponse)("Success")
        Dim wantMarket = req.WantMarketMatchedAmountSpecified AndAlso req.WantMarketMatchedAmount
        Dim wantAmounts = req.WantSelectionsMatchedAmountsSpecified AndAlso req.WantSelectionsMatchedAmounts
        Dim wantDetails = req.WantSelectionMatchedDetailsSpecified AndAlso req.WantSelectionMatchedDetails
        Dim list As New List(Of betdaq.MarketTypeWithPrices)
        For Each id In If(req.MarketIds, Array.Empty(Of Long)())
            If Not Cat.Markets.ContainsKey(id) Then
                list.Add(New betdaq.MarketTypeWithPrices With {.Id = id, .ReturnCode = Code("MarketDoesNotExist"), .ReturnCodeSpecified = True})
                Continue For
            End If
            Dim m = Cat.Markets(id)
            Dim mp As New betdaq.MarketTypeWithPrices With {
                .Id = m.Id, .Name = m.Name, .Type = m.Type, .IsPlayMarket = False, .Status = m.Status, .NumberOfWinningSelections = m.Winners,
                .StartTime = m.StartTime, .WithdrawalSequenceNumber = m.WithdrawalSequenceNumber, .DisplayOrder = CShort(Cat.Events(m.EventId).Markets.IndexOf(m) + 1),
                .IsEnabledForMultiples = False, .IsInRunningAllowed = m.InRunningAllowed, .IsManagedWhenInRunning = m.InRunningAllowed,
                .IsCurrentlyInRunning = m.InRunning, .InRunningDelaySeconds = m.InRunningDelay, .ReturnCode = 0, .ReturnCodeSpecified = True}
            If wantMarket Then
                mp.MatchedMarketForStake = m.Selections.Sum(Function(s) s.MatchedForStake()) : mp.MatchedMarketForStakeSpecified = True
                mp.MatchedMarketAgainstStake = m.Selections.Sum(Function(s) s.MatchedAgainstStake()) : mp.MatchedMarketAgainstStakeSpecified = True
                mp.TotalMatchedAmount = mp.MatchedMarketForStake : mp.TotalMatchedAmountSpecified = True
            End If
            mp.Selections = m.Selections.Select(Function(s)
                                                    Dim sp As New betdaq.SelectionTypeWithPrices With {.Id = s.Id, .Name = s.Name, .Status = s.Status, .ResetCount = s.ResetCount, .DeductionFactor = s.DeductionFactor}
                                                    If s.Status <> 4 AndAlso m.Status = 2 Then
                                                        Dim f = Depth(ForSide(s).Where(Function(p) p.Stake >= req.ThresholdAmount).ToList(), req.NumberForPricesRequired)
                                                        Dim a = Depth(AgainstSide(s).Where(Function(p) p.Stake >= req.ThresholdAmount).ToList(), req.NumberAgainstPricesRequired)
                                                        If f.Length > 0 Then sp.ForSidePrices = f
                                                        If a.Length > 0 Then sp.AgainstSidePrices = a
                                                    End If
                                                    If wantAmounts Then
                                                        sp.MatchedSelectionForStake = s.MatchedForStake() : sp.MatchedSelectionForStakeSpecified = True
                                                        sp.MatchedSelectionAgainstStake = s.MatchedAgainstStake() : sp.MatchedSelectionAgainstStakeSpecified = True
                                                    End If
                                                    If wantDetails AndAlso s.Trades.Count > 0 Then
                                                        Dim last = s.Trades.Last()
                                                        sp.LastMatchedPrice = last.Price : sp.LastMatchedPriceSpecified = True
                                                        sp.LastMatchedOccurredAt = last.At : sp.LastMatchedOccurredAtSpecified = True
                                                        sp.LastMatchedForSideAmount = last.BackersStake : sp.LastMatchedForSideAmountSpecified = True
                                                        sp.LastMatchedAgainstSideAmount = Math.Round(last.BackersStake * (last.Price - 1D), 2) : sp.LastMatchedAgainstSideAmountSpecified = True
                                                    End If
                                                    Return sp
                                                End Function).ToArray()
            list.Add(mp)
        Next
        r.MarketPrices = list.ToArray()
        Return r
    End Function

    Public Function ListSelectionTrades(req As betdaq.ListSelectionTradesRequest) As betdaq.ListSelectionTradesResponse
        Dim asked = If(req.selectionRequests, Array.Empty(Of betdaq.SelectionTradesRequestItem)())
        If asked.Any(Function(q) Not Cat.Selections.ContainsKey(q.selectionId)) Then Return Reply(Of betdaq.ListSelectionTradesResponse)("SelectionDoesNotExist")
        Dim r = Reply(Of betdaq.ListSelectionTradesResponse)("Success")
        r.SelectionTrades = asked.Select(Function(q)
                                             Dim s = Cat.Selections(q.selectionId)
                                             Dim from = If(q.fromTradeIdSpecified, q.fromTradeId, 0L)
                                             Dim trades = s.Trades.Where(Function(t) t.Id > from).ToArray()
                                             Dim item As New betdaq.ListSelectionTradesResponseItem With {
                                                 .selectionId = s.Id, .maxTradeId = If(s.Trades.Count > 0, s.Trades.Last().Id, 0L),
                                                 .maxTradeIdReturned = If(trades.Length > 0, trades.Last().Id, from)}
                                             If trades.Length > 0 Then
                                                 item.TradeItems = trades.Select(Function(t) New betdaq.TradeItemType With {
                                                     .occurredAt = t.At, .price = t.Price, .backersStake = t.BackersStake,
                                                     .layersLiability = Math.Round(t.BackersStake * (t.Price - 1D), 2), .tradeType = 1}).ToArray()
                                             End If
                                             Return item
                                         End Function).ToArray()
        Return r
    End Function
End Class
