' A stand-in for the Betdaq exchange (not the real service): the catalogue of sports, events,
' markets and selections it serves, read from its data file (format described at the top of
' betdaq-data.txt), with a price ladder per selection and the odds ladder it uses.

Imports System.Globalization
Imports System.IO

Public Class StubEvent
    Public Id As Long
    Public ParentId As Long          ' 0 for a sport (top-level classifier)
    Public Name As String
    Public DisplayOrder As Short
    Public Children As New List(Of StubEvent)
    Public Markets As New List(Of StubMarket)
End Class

Public Class StubMarket
    Public Id As Long
    Public EventId As Long
    Public Name As String
    Public Type As Short
    Public StartTime As Date          ' UTC
    Public RunMinutes As Integer
    Public Winners As Short
    Public InRunningAllowed As Boolean
    Public InRunningDelay As Integer
    Public RaceGrade As String
    Public SpEnabled As Boolean
    Public Status As Short = 2        ' 1 inactive, 2 active, 3 suspended, 4 completed, 6 settled
    Public InRunning As Boolean
    Public WithdrawalSequenceNumber As Short
    Public Selections As New List(Of StubSelection)
End Class

Public Class StubTrade
    Public Id As Long
    Public At As Date
    Public Price As Decimal
    Public BackersStake As Decimal
End Class

Public Class StubSelection
    Public Id As Long
    Public MarketId As Long
    Public Name As String
    Public DisplayOrder As Integer
    Public Status As Short = 1        ' 1 active, 4 withdrawn
    Public ResetCount As Short
    Public DeductionFactor As Decimal
    Public BasePrice As Decimal
    ' Crowd liquidity, in backer's stake. ToBack: prices a punter can back at (ForSidePrices);
    ' ToLay: prices a punter can lay at (AgainstSidePrices).
    Public ToBack As New SortedDictionary(Of Decimal, Decimal)
    Public ToLay As New SortedDictionary(Of Decimal, Decimal)
    Public Trades As New List(Of StubTrade)
    Public RaceCard As String()       ' jockey, trainer, age, weight, claim, form, days, wearing, draw, colours

    Public Function MatchedForStake() As Decimal
        Return Trades.Sum(Function(t) t.BackersStake)
    End Function

    Public Function MatchedAgainstStake() As Decimal
        Return Trades.Sum(Function(t) Math.Round(t.BackersStake * (t.Price - 1D), 2))
    End Function
End Class

Public Class StubAccount
    Public Username As String = "stubuser"
    Public Password As String = "stubpass"
    Public Currency As String = "GBP"
    Public Balance As Decimal = 1000D
    Public Credit As Decimal = 0D
End Class

Public Class Catalogue
    Public Sports As New List(Of StubEvent)
    Public Events As New Dictionary(Of Long, StubEvent)
    Public Markets As New Dictionary(Of Long, StubMarket)
    Public Selections As New Dictionary(Of Long, StubSelection)
    Public Account As New StubAccount
    Public NextTradeId As Long = 1

    ' The odds ladder: from each bound upward, prices move by the given step.
    Private Shared ReadOnly Bands As Decimal(,) = {{1.01D, 0.01D}, {2D, 0.02D}, {3D, 0.05D}, {4D, 0.1D}, {6D, 0.2D}, {10D, 0.5D}, {20D, 1D}, {30D, 2D}, {50D, 5D}, {100D, 10D}}
    Public Const MinPrice As Decimal = 1.01D
    Public Const MaxPrice As Decimal = 1000D

    Private Shared Function StepAt(price As Decimal, up As Boolean) As Decimal
        Dim s As Decimal = Bands(0, 1)
        For i = 0 To Bands.GetLength(0) - 1
            If (up AndAlso price >= Bands(i, 0)) OrElse (Not up AndAlso price > Bands(i, 0)) Then s = Bands(i, 1)
        Next
        Return s
    End Function

    Public Shared Function TickUp(price As Decimal) As Decimal
        Return Norm(Math.Min(MaxPrice, price + StepAt(price, True)))
    End Function

    Public Shared Function TickDown(price As Decimal) As Decimal
        Return Norm(Math.Max(MinPrice, price - StepAt(price, False)))
    End Function

    ' Drops trailing zeros (3.90 becomes 3.9), so a price reads the same wherever it comes from.
    Public Shared Function Norm(d As Decimal) As Decimal
        Return d / 1.0000000000000000000000000000D
    End Function

    Public Shared Function Load(path As String, startedAt As Date) As Catalogue
        Dim c As New Catalogue
        Dim eventStart As New Dictionary(Of Long, Integer)
        Dim lineNo As Integer = 0
        For Each raw In File.ReadAllLines(path)
            lineNo += 1
            Dim line = raw.Trim()
            If line = "" OrElse line.StartsWith("#") Then Continue For
            Dim f = line.Split("|"c)
            Try
                Select Case f(0).ToUpperInvariant()
                    Case "ACCOUNT"
                        c.Account.Username = f(1)
                        c.Account.Password = f(2)
                        c.Account.Currency = f(3)
                        c.Account.Balance = Dec(f(4))
                        c.Account.Credit = Dec(f(5))
                    Case "SPORT"
                        Dim e As New StubEvent With {.Id = CLng(f(1)), .Name = f(2), .DisplayOrder = CShort(c.Sports.Count + 1)}
                        c.Sports.Add(e)
                        c.Events.Add(e.Id, e)
                    Case "EVENT"
                        Dim minutes As Integer = If(f.Length > 4 AndAlso f(4) <> "", CInt(f(4)), 0)
                        Dim e As New StubEvent With {.Id = CLng(f(1)), .ParentId = CLng(f(2)), .Name = FillTime(f(3), startedAt, minutes)}
                        Dim parent = c.Events(e.ParentId)
                        e.DisplayOrder = CShort(parent.Children.Count + 1)
                        parent.Children.Add(e)
                        c.Events.Add(e.Id, e)
                        eventStart(e.Id) = minutes
                    Case "MARKET"
                        Dim ev = c.Events(CLng(f(2)))
                        Dim minutes As Integer = If(f(5) <> "", CInt(f(5)), If(eventStart.ContainsKey(ev.Id), eventStart(ev.Id), 0))
                        Dim m As New StubMarket With {
                            .Id = CLng(f(1)), .EventId = ev.Id, .Name = FillTime(f(3), startedAt, minutes), .Type = CShort(f(4)),
                            .StartTime = startedAt.AddMinutes(minutes), .RunMinutes = CInt(f(6)), .Winners = CShort(f(7)),
                            .InRunningAllowed = f(8) = "1", .InRunningDelay = CInt(f(9)), .RaceGrade = f(10), .SpEnabled = f(11) = "1"}
                        ev.Markets.Add(m)
                        c.Markets.Add(m.Id, m)
                    Case "SEL"
                        Dim m = c.Markets(CLng(f(2)))
                        Dim s As New StubSelection With {.Id = CLng(f(1)), .MarketId = m.Id, .Name = f(3), .DisplayOrder = m.Selections.Count + 1}
                        If f(4).ToUpperInvariant() = "NR" Then
                            s.Status = 4
                            s.DeductionFactor = If(f.Length > 15 AndAlso f(15) <> "", Dec(f(15)), 0D)
                            m.WithdrawalSequenceNumber += 1S
                        Else
                            s.BasePrice = Norm(Dec(f(4)))
                        End If
                        s.RaceCard = Enumerable.Range(5, 10).Select(Function(i) If(i < f.Length, f(i), "")).ToArray()
                        m.Selections.Add(s)
                        c.Selections.Add(s.Id, s)
                    Case Else
                        Throw New FormatException("unknown record type " & f(0))
                End Select
            Catch ex As Exception
                Throw New FormatException(path & " line " & lineNo & ": " & ex.Message, ex)
            End Try
        Next
        For Each s In c.Selections.Values
            If s.Status <> 4 Then c.BuildLadder(s, startedAt)
        Next
        Return c
    End Function

    Private Shared Function Dec(s As String) As Decimal
        Return Decimal.Parse(s, CultureInfo.InvariantCulture)
    End Function

    ' {time} in a name becomes the local HH:mm of the start time, {date} its "d MMM" date.
    Private Shared Function FillTime(name As String, startedAt As Date, minutes As Integer) As String
        Dim t = startedAt.AddMinutes(minutes).ToLocalTime()
        Return name.Replace("{time}", t.ToString("HH:mm", CultureInfo.InvariantCulture)).Replace("{date}", t.ToString("d MMM", CultureInfo.InvariantCulture))
    End Function

    ' Ten levels each side around the base price (best price to back), stakes drawn from a
    ' generator seeded by the selection id, so every start gives the same book; and a few
    ' earlier trades near the base price for the traded volume.
    Private Sub BuildLadder(s As StubSelection, startedAt As Date)
        Dim rnd As New Random(CInt(s.Id Mod Integer.MaxValue))
        Dim p = s.BasePrice
        For i = 1 To 10
            s.ToBack(p) = Math.Round(rnd.Next(500, 25000) / 100D, 2)
            If p <= MinPrice Then Exit For
            p = TickDown(p)
        Next
        p = TickUp(s.BasePrice)
        For i = 1 To 10
            s.ToLay(p) = Math.Round(rnd.Next(500, 25000) / 100D, 2)
            If p >= MaxPrice Then Exit For
            p = TickUp(p)
        Next
        Dim tradePrices = {TickDown(s.BasePrice), s.BasePrice, TickUp(s.BasePrice)}
        For i = 0 To 4
            s.Trades.Add(New StubTrade With {.Id = NextTradeId, .At = startedAt.AddMinutes(-30 + 5 * i),
                         .Price = tradePrices(rnd.Next(0, 3)), .BackersStake = Math.Round(rnd.Next(200, 10000) / 100D, 2)})
            NextTradeId += 1
        Next
    End Sub
End Class
