Imports System.IO
Imports System.Threading
Imports Xunit
Imports Betting_Assistant

' The exchange stand-in (stubs/BetdaqStub) run in this process, with the program's exchAPI logged
' in to it, shared by the tests of the "Betdaq stand-in" collection (they share exchAPI's static
' order cache and poll, so they do not run in parallel).
Public NotInheritable Class BetdaqStandIn
    Public Const MarketId As String = "3000101"           ' {time} Ascot, win market
    Public Const SelectionId As Integer = 40001001       ' Silver Arrow, best back price 2.5

    Private Shared ReadOnly port As New Lazy(Of Integer)(AddressOf start)

    ' Logs in again each time: another test may have logged the program in elsewhere or out.
    Public Shared Sub EnsureLoggedIn()
        ' the request counters the main window creates after login
        Module1.reqCounter = New RequestCounter(True, "", Module1.reqCounterSync)
        Module1.listSelecTradesReqCounter = New RequestCounter(False, "", Module1.listSelecTradesCounterSync)
        Dim s = Betting_Assistant.My.MySettings.Default
        s.betdaqExchUrl = "http://127.0.0.1:" & port.Value & "/stand-in"
        s.betdaqServer = ".com"
        s.streamPrices = False
        Assert.Equal(LoginErrorEnum.OK, New exchAPI().loginBetdaq("stubuser", "stubpass").errorCode)
    End Sub

    Private Shared Function start() As Integer
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim freePort = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Dim t As New Thread(Sub() BetdaqStub.Program.Main({freePort.ToString(), "--data", dataFile()})) With {.IsBackground = True}
        t.Start()
        For i = 1 To 100
            Try
                Using c As New Net.Sockets.TcpClient("127.0.0.1", freePort)
                End Using
                Exit For
            Catch ex As Exception
                Thread.Sleep(100)
            End Try
        Next
        Return freePort
    End Function

    Private Shared Function dataFile() As String
        Dim beside = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "betdaq-data.txt")
        If File.Exists(beside) Then Return beside
        Dim d = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While d IsNot Nothing
            Dim f = Path.Combine(d.FullName, "stubs", "BetdaqStub", "betdaq-data.txt")
            If File.Exists(f) Then Return f
            d = d.Parent
        End While
        Return beside
    End Function

    ' The bets the poll holds for the market once a poll has run after this call.
    Public Shared Function PolledBets() As MUBet()
        Dim rc As String = ""
        Return New exchAPI().getCurrentBets(MarketId, Nothing, Nothing, False, Nothing, 30000, rc, True, False)
    End Function
End Class

' PlaceBets, the bet-placement object, against the exchange stand-in.
<Collection("Betdaq stand-in")>
Public Class PlaceBetsTests

    ' A back bet and a lay bet placed through PlaceBets reach the exchange, are reported through
    ' the callback with their reference, and come back through the bets poll.
    <Fact>
    Public Sub BackAndLayBetsArePlacedAndComeBackAsBets()
        BetdaqStandIn.EnsureLoggedIn()
        Dim reported As New List(Of String)
        Dim refs As New List(Of Long)
        For Each bet In {New String() {"B", "2.5"}, New String() {"L", "1.5"}}
            Dim p As New PlaceBets With {
                .marketId = BetdaqStandIn.MarketId, .selecIds = BetdaqStandIn.SelectionId.ToString, .selection = "Silver Arrow",
                .bidType = bet(0), .odds = bet(1), .stake = "2", .token = bet(0), .silent = True}
            p.callBack = Sub(betRef, selecId, avg, size, code, token, tabIndex) reported.Add(token & ":" & code & ":" & selecId)
            Dim ref = p.backLaySelection()
            Assert.NotEqual("", ref)
            refs.Add(CLng(ref))
        Next
        Assert.Equal({"B:OK:40001001", "L:OK:40001001"}, reported.ToArray())

        Dim bets = BetdaqStandIn.PolledBets()
        Dim back = bets.First(Function(b) b.betId = refs(0))
        Assert.Equal(BetTypeEnum.B, back.betType)
        Assert.Equal(2.0, back.size)
        Dim lay = bets.First(Function(b) b.betId = refs(1))
        Assert.Equal(BetTypeEnum.L, lay.betType)
        Assert.Equal(BetStatusEnum.U, lay.betStatus)
        Assert.Equal(1.5, lay.price)
    End Sub

    ' A batch placed with multiBet (the COM and Excel multi-bets) comes back through
    ' multiBetCallBack with each bet's key, selection and reference.
    <Fact>
    Public Sub MultiBetReportsTheBatch()
        BetdaqStandIn.EnsureLoggedIn()
        Dim got As MultiBetResults = Nothing
        Dim p As New PlaceBets With {.marketId = BetdaqStandIn.MarketId, .silent = True,
            .multiSelec = {"", "40001001", "40001002"}, .multiSelecName = {"", "Silver Arrow", "Northern Comet"},
            .multiSubMarket = {"", "0", "0"}, .multiBetType = {"", "L", "B"}, .multiOdds = {"", "1.5", "1000"},
            .multiStake = {"", "2", "2"}, .multiKeys = {"k1", "k2"}, .multiBetDescription = {"d1", "d2"}}
        p.multiBetCallBack = Sub(r) got = r
        p.multiBet()
        Assert.NotNull(got)
        Assert.Equal("", got.execError)
        Assert.Equal({"k1", "k2"}, got.key)
        Assert.Equal({40001001, 40001002}, got.selecId)
        Assert.True(got.bets(0).betId > 0 And got.bets(1).betId > got.bets(0).betId)
    End Sub

End Class
