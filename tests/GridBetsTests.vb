Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit
Imports Betting_Assistant

' Bets placed from a market tab's grid in the running main window (with the exchange and vendor
' stand-ins), as in StartTests. Needs Xvfb (DISPLAY) and MONO_IOMAP=all.
<Collection("Betdaq stand-in")>
Public Class GridBetsTests

    ' The program's pictures come from Application.ExecutablePath (see StartTests).
    <Runtime.InteropServices.DllImport("__Internal", EntryPoint:="mono_runtime_set_main_args")>
    Private Shared Function setMainArgs(ByVal argc As Integer, ByVal argv As String()) As Integer
    End Function

    ' A back and a lay bet placed from the grid of a market tab reach the exchange stand-in and
    ' come back as bets in the tab's bets manager.
    <Fact>
    Public Sub GridBetsComeBackInTheTab()
        If Type.GetType("Mono.Runtime") IsNot Nothing Then
            setMainArgs(1, {Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Betting Assistant Betdaq.exe")})
        End If
        BetdaqStandIn.EnsureLoggedIn()
        Using vendor = PartsRun.StartVendor(PartsRun.NewFolder(), "1.0.0.0")
            Dim s = Betting_Assistant.My.MySettings.Default
            s("Betting_Assistant_raldador_Service1") = vendor.Url
            Dim stage As Integer = 0
            Dim refs As New List(Of String)
            Dim log As New List(Of String)
            Dim failure As Exception = Nothing
            Dim ui As New Thread(
                Sub()
                    Try
                        Dim watch As New System.Windows.Forms.Timer With {.Interval = 250}
                        Dim started = Date.Now
                        Dim mainForm As Main = Betting_Assistant.My.MyProject.Forms.Main
                        AddHandler watch.Tick,
                            Sub()
                                Try
                                    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                        If TypeOf f Is LoginForm AndAlso f.Visible Then
                                            Dim lf = CType(f, LoginForm)
                                            lf.userId.Text = "stubuser"
                                            lf.password.Text = "stubpass"
                                            lf.Button1.PerformClick()
                                        End If
                                    Next
                                    If stage = 0 AndAlso Not IsNothing(Module1.MainForm) AndAlso Not IsNothing(mainForm.selectMarketTreeFrm) AndAlso
                                       Not IsNothing(mainForm.selectMarketTreeFrm.selectMarketTree) AndAlso mainForm.selectMarketTreeFrm.selectMarketTree.Nodes.Count > 0 AndAlso mainForm.selectMarketTreeFrm.selectMarketTree.Nodes(0).Nodes.Count > 0 Then
                                        Dim node = mainForm.selectMarketTreeFrm.selectMarketTree.getNodeByMarketId(CInt(BetdaqStandIn.MarketId), True)
                                        log.Add("node " & If(node Is Nothing, "none", node.Text))
                                        Dim tb = CType(mainForm.TabControl1.TabPages(0), betfairTabPage)
                                        log.Add("goMarket: " & tb.goMarket(node, True, False, False, Nothing))
                                        stage = 1
                                    ElseIf stage = 1 Then
                                        Dim tb = CType(mainForm.TabControl1.TabPages(0), betfairTabPage)
                                        If tb.currentMarketId = BetdaqStandIn.MarketId AndAlso tb.BetsData.Rows.Count > 0 Then
                                            Dim r As Integer = -1
                                            For i = 0 To tb.BetsData.Rows.Count - 1
                                                If tb.BetsData.Rows(i)("SelectionId").ToString = BetdaqStandIn.SelectionId.ToString Then r = i
                                            Next
                                            log.Add("row " & r)
                                            log.Add("back: " & tb.backLaySelection("Grid test", r, "B", "2.5", "2", False, True, False, True, False))
                                            log.Add("lay: " & tb.backLaySelection("Grid test", r, "L", "1.5", "2", False, True, False, True, False))
                                            stage = 2
                                        End If
                                    ElseIf stage = 2 Then
                                        Dim tb = CType(mainForm.TabControl1.TabPages(0), betfairTabPage)
                                        refs.Clear()
                                        For Each row As DataRow In tb.BetsManData.Rows
                                            If row.RowState <> DataRowState.Deleted Then refs.Add(row("ref").ToString & "/" & row("Type").ToString & "/" & row("Matched").ToString)
                                        Next
                                        If refs.Count >= 2 Then
                                            watch.Stop()
                                            mainForm.Close()
                                        End If
                                    End If
                                Catch ex As Exception
                                    log.Add(ex.ToString)
                                End Try
                                If (Date.Now - started).TotalSeconds > 120 Then
                                    watch.Stop()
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
            Assert.True(refs.Count >= 2, "stage " & stage & "; " & String.Join(" | ", log) & "; bets: " & String.Join(", ", refs))
            Assert.Contains(refs, Function(x) x.Contains("/B/"))
            Assert.Contains(refs, Function(x) x.Contains("/L/"))
        End Using
    End Sub
End Class
