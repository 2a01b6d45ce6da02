Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit
Imports Betting_Assistant

' 001's prices: a market chosen in the market tree opens in the first tab and another in a new
' tab (Main.openMarketInNewTab), and each tab's price refresh (refreshTimer, RefreshPrices,
' exchAPI.getPrices against the exchange stand-in stubs/BetdaqStub) fills the grid's back and lay
' prices. Needs Xvfb (DISPLAY) and MONO_IOMAP=all, as the start command does.
Public Class PricesTests

    <Runtime.InteropServices.DllImport("__Internal", EntryPoint:="mono_runtime_set_main_args")>
    Private Shared Function setMainArgs(ByVal argc As Integer, ByVal argv As String()) As Integer
    End Function

    <Fact>
    Public Sub MarketTabsShowTheExchangePrices()
        If Type.GetType("Mono.Runtime") IsNot Nothing Then
            setMainArgs(1, {Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Betting Assistant Betdaq.exe")})
        End If
        Dim exchPort = freePort()
        Dim exchThread As New Thread(Sub() BetdaqStub.Program.Main({exchPort.ToString(), "--data", stubData()}))
        exchThread.IsBackground = True
        exchThread.Start()
        Using vendor = PartsRun.StartVendor(PartsRun.NewFolder(), "1.0.0.0")
            Dim s = Betting_Assistant.My.MySettings.Default
            s.betdaqExchUrl = "http://127.0.0.1:" & exchPort & "/stand-in"
            s.betdaqServer = ".com"
            s("Betting_Assistant_raldador_Service1") = vendor.Url
            ' the stand-in serves no push stream: prices are polled
            s.streamPrices = False

            ' best back / lay of each tab's first runner as the grid shows them
            Dim shownPrices As New List(Of String)
            Dim failure As Exception = Nothing
            Dim stuck As String = Nothing

            Dim ui As New Thread(
                Sub()
                    Try
                        Dim watch As New System.Windows.Forms.Timer With {.Interval = 250}
                        Dim started = Date.Now
                        Dim opened As Boolean = False
                        Dim mainForm As Main = Betting_Assistant.My.MyProject.Forms.Main
                        AddHandler watch.Tick,
                            Sub()
                                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                    If TypeOf f Is LoginForm AndAlso f.Visible Then
                                        Dim lf = CType(f, LoginForm)
                                        lf.userId.Text = "stubuser"
                                        lf.password.Text = "stubpass"
                                        lf.Button1.PerformClick()
                                    End If
                                Next
                                If Not opened AndAlso Not IsNothing(Module1.MainForm) AndAlso Not IsNothing(mainForm.selectMarketTreeFrm) AndAlso
                                   Not IsNothing(mainForm.selectMarketTreeFrm.selectMarketTree) AndAlso mainForm.selectMarketTreeFrm.selectMarketTree.Nodes.Count > 0 Then
                                    Dim win = findMarket(mainForm.selectMarketTreeFrm.selectMarketTree.Nodes, "3000101")
                                    Dim place = findMarket(mainForm.selectMarketTreeFrm.selectMarketTree.Nodes, "3000102")
                                    If Not IsNothing(win) AndAlso Not IsNothing(place) Then
                                        opened = True
                                        ' as a click on the tree does (SelectMarketTreeForm), then the tree's "new tab"
                                        CType(mainForm.TabControl1.SelectedTab, betfairTabPage).goMarket(win, True, False, False, Nothing)
                                        mainForm.openMarketInNewTab(place)
                                    End If
                                End If
                                If opened AndAlso mainForm.TabControl1.TabCount = 2 Then
                                    Dim seen As New List(Of String)
                                    For Each tb As betfairTabPage In mainForm.TabControl1.TabPages
                                        Dim grid As StandardGrid = tb.gridInterface.grid
                                        If grid.RowCount = 0 OrElse Not grid.Visible Then Exit For
                                        Dim back = tb.getRealOdds(tb.BetsData.Rows(0)("Back Odds 1").ToString)
                                        Dim lay = tb.getRealOdds(tb.BetsData.Rows(0)("Lay Odds 1").ToString)
                                        If back = 0 Or lay = 0 Then Exit For
                                        seen.Add(tb.currentMarketId & " " & tb.BetsData.Rows(0)("selection").ToString & " " & back & "/" & lay)
                                    Next
                                    If seen.Count = 2 Then
                                        shownPrices = seen
                                        watch.Stop()
                                        mainForm.Close()
                                    End If
                                End If
                                If (Date.Now - started).TotalSeconds > 60 Then
                                    watch.Stop()
                                    stuck = String.Join(", ", Application.OpenForms.Cast(Of Form)().Select(Function(f) f.GetType().Name & " '" & f.Text & "'"))
                                    stuck &= dump(mainForm.selectMarketTreeFrm.selectMarketTree.Nodes, "")
                                    For Each tb As betfairTabPage In mainForm.TabControl1.TabPages
                                        stuck &= " | DBG tab " & tb.currentMarketId & " rows " & tb.BetsData.Rows.Count & " grid " & tb.gridInterface.grid.RowCount & " vis " & tb.gridInterface.grid.Visible & " b1 '" & If(tb.BetsData.Rows.Count > 0, tb.BetsData.Rows(0)("Back Odds 1").ToString, "") & "' timer " & If(IsNothing(tb.refreshTimer), "none", tb.refreshTimer.Enabled.ToString) & " rp " & If(IsNothing(tb.refreshPricesObj), "none", "set")
                                    Next
                                    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                        If f IsNot mainForm Then f.Close()
                                    Next
                                    mainForm.Close()
                                End If
                            End Sub
                        watch.Start()
                        Application.Run(mainForm)
                    Catch ex As Exception
                        failure = ex
                    End Try
                End Sub)
            ui.SetApartmentState(ApartmentState.STA)
            ui.Start()
            Assert.True(ui.Join(180000), "the main window did not close")
            If failure IsNot Nothing Then Throw failure
            Assert.True(stuck Is Nothing, "no prices shown; open: " & stuck)
            ' the stand-in's data: Silver Arrow backs at 2.5 to win, 1.4 to be placed
            Assert.Equal({"3000101 Silver Arrow 2.5/2.52", "3000102 Silver Arrow 1.4/1.41"}, shownPrices.ToArray())
        End Using
    End Sub

    Private Shared Function findMarket(ByVal nodes As TreeNodeCollection, ByVal marketId As String) As eventTreeNode
        For Each n As TreeNode In nodes
            Dim e = TryCast(n.Tag, eventTreeNode)
            If Not IsNothing(e) AndAlso e.bfEvent.eventId = marketId Then Return e
            Dim found = findMarket(n.Nodes, marketId)
            If Not IsNothing(found) Then Return found
        Next
        Return Nothing
    End Function

    Private Shared Function dump(ByVal nodes As TreeNodeCollection, ByVal ind As String) As String
        Dim r = ""
        For Each n As TreeNode In nodes
            Dim e = TryCast(n.Tag, eventTreeNode)
            r &= vbLf & ind & n.Text & " [" & If(IsNothing(e), "?", e.bfEvent.eventId & " " & If(IsNothing(e.bfEvent.startTime), "-", "t")) & "]"
            r &= dump(n.Nodes, ind & "  ")
        Next
        Return r
    End Function

    Private Shared Function freePort() As Integer
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim port = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Return port
    End Function

    Private Shared Function stubData() As String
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

End Class
