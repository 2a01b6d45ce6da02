Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit
Imports Betting_Assistant

' The one running program of the test run: the program keeps its state in shared fields (Module1.MainForm,
' exchAPI's session, order cache and bets poll, My.Settings, the COM server port), so every test class that
' needs the program, the exchange stand-in (stubs/BetdaqStub) or the vendor stand-in (stubs/VendorStub)
' joins the collection "Program" and shares this fixture. Needs Xvfb (DISPLAY) and MONO_IOMAP=all.
<CollectionDefinition("Program", DisableParallelization:=True)>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramFixture)
End Class

''' <summary>
''' The exchange and vendor stand-ins on free ports, the settings pointed at them, and the main window run
''' on its own STA thread, logged in as the stand-in's user (a wrong password first, then the right one).
''' </summary>
Public Class ProgramFixture
    Implements IDisposable

    Public Const MarketId As String = "3000101"           ' Ascot's first race, win market
    Public Const SelectionId As Integer = 40001001       ' Silver Arrow, best back price 2.5

    Public Window As Main
    ' What the last start saw: login attempts, refusals offering Retry, the market tree's first level,
    ' whether the first tab stood alone in the window, and the session token once the tree had filled.
    Public Logins, Refusals, TreeNodes As Integer
    Public FirstTabOk As Boolean
    Public TokenWhileOpen As String
    Public ReadOnly UiErrors As New List(Of String)
    Private ui As Thread
    ' A control of the window's thread whose handle lives as long as the thread: the window's own
    ' handle is made again when some of its properties change, and cannot be invoked on meanwhile.
    Private invoker As Control
    Private ReadOnly vendor As VendorStub.VendorServer
    Private failure As Exception
    Private ReadOnly data As String

    ' The program loads its pictures from the resources of Application.ExecutablePath, which Mono
    ' takes from the process's first argument: in the test host that is the host's exe. The
    ' argument is pointed at the program's exe beside the tests, as when the program runs itself.
    <DllImport("__Internal", EntryPoint:="mono_runtime_set_main_args")>
    Private Shared Function setMainArgs(ByVal argc As Integer, ByVal argv As String()) As Integer
    End Function

    Public Sub New()
        If Type.GetType("Mono.Runtime") IsNot Nothing Then
            setMainArgs(1, {Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Betting Assistant Betdaq.exe")})
        End If
        Dim exchPort = freePort()
        ' the stand-in's data, with funds for a test that takes a runner's whole back side (FavouritesTests),
        ' and a match that started 20 minutes ago (in play)
        data = Path.Combine(Path.GetTempPath(), "program_" & Guid.NewGuid().ToString("N") & ".txt")
        File.WriteAllText(data, File.ReadAllText(checkoutFile("stubs", "BetdaqStub", "betdaq-data.txt")).Replace("|GBP|1000.00|", "|GBP|10000.00|") & vbLf &
            "EVENT|200192|200020|Bristol v Derby|-20" & vbLf &
            "MARKET|3000192|200192|Match Odds|3||110|1|1|5||0" & vbLf &
            "SEL|40001921|3000192|Bristol|2.2|||||||||||" & vbLf &
            "SEL|40001922|3000192|Derby|3.4|||||||||||" & vbLf &
            "SEL|40001923|3000192|Draw|3.3|||||||||||" & vbLf)
        Dim exchThread As New Thread(Sub() BetdaqStub.Program.Main({exchPort.ToString(), "--data", data}))
        exchThread.IsBackground = True
        exchThread.Start()
        vendor = New VendorStub.VendorServer(New VendorStub.VendorOptions With {
            .Port = freePort(), .CatalogueFile = data, .MessagesFile = checkoutFile("stubs", "VendorStub", "data", "messages.txt")})
        vendor.Start()
        Dim s = Betting_Assistant.My.MySettings.Default
        s.betdaqExchUrl = "http://127.0.0.1:" & exchPort & "/stand-in"
        s.betdaqServer = ".com"
        s("Betting_Assistant_raldador_Service1") = vendor.Url
        s.lastRaldadorMessageId = 0
        s.streamPrices = False ' the stand-in serves no push stream: prices are polled
        s.enableCOM = True ' the window publishes its COM server at start (ComTests)
        StartWindow()
    End Sub

    ''' <summary>Runs the main window as the application framework does, answers the login, and waits
    ''' until the market tree has filled from the exchange. (Once per run: a second start in the same
    ''' process may stay on "Fetching markets".)</summary>
    Private Sub StartWindow()
        Logins = 0 : Refusals = 0 : TreeNodes = 0 : FirstTabOk = False : TokenWhileOpen = Nothing
        failure = Nothing
        Dim ready As Boolean = False
        ui = New Thread(
            Sub()
                Try
                    Dim watch As New System.Windows.Forms.Timer With {.Interval = 250}
                    Dim mainForm As Main = Betting_Assistant.My.MyProject.Forms.Main
                    Window = mainForm
                    AddHandler watch.Tick,
                        Sub()
                            For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                If TypeOf f Is LoginForm AndAlso f.Visible Then
                                    Dim lf = CType(f, LoginForm)
                                    lf.userId.Text = "stubuser"
                                    ' first a wrong password, then the right one
                                    lf.password.Text = If(Logins = 0, "wrong", "stubpass")
                                    Logins += 1
                                    lf.Button1.PerformClick()
                                ElseIf f.GetType().Name = "MessageBoxForm" AndAlso f.Visible AndAlso f.Text = "Login" Then
                                    Refusals += 1
                                    For Each c As Control In f.Controls
                                        If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = "Retry" Then CType(c, Button).PerformClick()
                                    Next
                                End If
                            Next
                            If Not IsNothing(Module1.MainForm) AndAlso Not IsNothing(mainForm.selectMarketTreeFrm) AndAlso
                               Not IsNothing(mainForm.selectMarketTreeFrm.selectMarketTree) Then
                                Dim tree = mainForm.selectMarketTreeFrm.selectMarketTree
                                If tree.Nodes.Count > 0 AndAlso tree.Nodes(0).Nodes.Count > 0 AndAlso tree.updateComplete Then
                                    TreeNodes = tree.Nodes(0).Nodes.Count
                                    FirstTabOk = mainForm.TabControl1.TabCount = 1 AndAlso CType(mainForm.TabControl1.TabPages(0), betfairTabPage).isFirstTab
                                    TokenWhileOpen = exchAPI.exchSessionToken
                                    watch.Stop()
                                    ready = True
                                End If
                            End If
                        End Sub
                    ' as the error dialog of WinForms lets the user go on after an error on the window's
                    ' thread; the errors are kept (UiErrors) instead of shown
                    AddHandler Application.ThreadException, Sub(sender, e) UiErrors.Add(e.Exception.ToString())
                    invoker = New Control()
                    Dim h = invoker.Handle
                    watch.Start()
                    Application.Run(mainForm)
                Catch ex As Exception
                    failure = ex
                End Try
            End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.IsBackground = True
        ui.Start()
        Dim until = Date.Now.AddSeconds(120)
        While Not (ready Or failure IsNot Nothing Or Not ui.IsAlive) AndAlso Date.Now < until
            Thread.Sleep(100)
        End While
        If failure IsNot Nothing Then Throw failure
        If Not ready Then Throw New Exception("the main window did not start; open: " & String.Join(", ", Application.OpenForms.Cast(Of Form)().Select(Function(f) f.GetType().Name & " '" & f.Text & "'")) &
            "; tree: " & If(Window.selectMarketTreeFrm Is Nothing, "none", Window.selectMarketTreeFrm.selectMarketTree.Nodes.Count & " nodes, complete " & Window.selectMarketTreeFrm.selectMarketTree.updateComplete) &
            "; MainForm is window: " & (Module1.MainForm Is Window))
    End Sub

    ''' <summary>Closes the main window and waits for its thread to end.</summary>
    Public Sub CloseWindow()
        If ui.IsAlive Then
            invoker.BeginInvoke(New Action(Sub() Window.Close()))
            Assert.True(ui.Join(60000), "the main window did not close")
        End If
        If failure IsNot Nothing Then Throw failure
    End Sub

    ''' <summary>Runs the function on the window's thread. A message box left open there fails the
    ''' test instead of hanging it.</summary>
    Public Function OnUi(Of T)(ByVal f As Func(Of T)) As T
        Dim r = invoker.BeginInvoke(f)
        Assert.True(r.AsyncWaitHandle.WaitOne(60000), If(ui.IsAlive, "the window's thread did not answer (a message box open?)", "the window's thread ended: " & Convert.ToString(failure) & String.Join(vbLf, UiErrors)))
        Return CType(invoker.EndInvoke(r), T)
    End Function

    Public Sub OnUi(ByVal a As Action)
        OnUi(Function()
                 a()
                 Return True
             End Function)
    End Sub

    ''' <summary>Waits (up to the seconds given) for the condition, polling it.</summary>
    Public Sub WaitUntil(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 30)
        Dim until = Date.Now.AddSeconds(seconds)
        Do
            If condition() Then Exit Sub
            Thread.Sleep(100)
        Loop While Date.Now < until
        Assert.True(condition(), "timed out waiting")
    End Sub

    ''' <summary>The visible form of the type, once it shows.</summary>
    Public Function WaitForForm(Of TForm As Form)() As TForm
        Dim found As TForm = Nothing
        WaitUntil(Function()
                      found = OnUi(Function() Application.OpenForms.OfType(Of TForm)().FirstOrDefault(Function(f) f.Visible))
                      Return found IsNot Nothing
                  End Function)
        Return found
    End Function

    ''' <summary>The message box shown (Mono's MessageBoxForm, a type of its own), once one shows.</summary>
    Public Function WaitForMessageBox() As Form
        Dim box As Form = Nothing
        WaitUntil(Function()
                      box = OnUi(Function() Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.GetType().Name = "MessageBoxForm"))
                      Return box IsNot Nothing
                  End Function)
        Return box
    End Function

    ''' <summary>Clicks a menu item whose handler shows a modal dialog, and returns the dialog.</summary>
    Public Function ClickForDialog(Of TForm As Form)(ByVal item As MenuItem) As TForm
        invoker.BeginInvoke(New Action(Sub() item.PerformClick()))
        Return WaitForForm(Of TForm)()
    End Function

    Public ReadOnly Property FirstTab As betfairTabPage
        Get
            Return CType(Window.TabControl1.TabPages(0), betfairTabPage)
        End Get
    End Property

    ''' <summary>Opens the market in a tab of its own (or selects the tab that shows it) and waits for its runners.</summary>
    Public Function OpenMarket(ByVal marketId As Integer) As betfairTabPage
        OnUi(Sub() Window.openMarketInNewTab(Window.selectMarketTreeFrm.selectMarketTree.getNodeByMarketId(marketId, False)))
        WaitUntil(Function() OnUi(Function() CType(Window.TabControl1.SelectedTab, betfairTabPage).currentMarketId = marketId.ToString AndAlso
                                         CType(Window.TabControl1.SelectedTab, betfairTabPage).BetsData.Rows.Count > 0))
        Return OnUi(Function() CType(Window.TabControl1.SelectedTab, betfairTabPage))
    End Function

    ''' <summary>A new empty tab, selected.</summary>
    Public Function NewEmptyTab() As betfairTabPage
        Dim tb = OnUi(Function()
                          Dim t = Window.newTabPage(True)
                          Window.TabControl1.SelectTab(t)
                          Return t
                      End Function)
        WaitUntil(Function() OnUi(Function() tb.IsHandleCreated AndAlso Window.IsHandleCreated))
        Return tb
    End Function

    ''' <summary>The tab's first unmatched bets on the runner, as "B 5" (type and stake), once there are any.</summary>
    Public Function UnmatchedBets(ByVal tb As betfairTabPage, ByVal selectionId As Integer) As String
        Dim placed As String = ""
        WaitUntil(Function()
                      placed = OnUi(Function() String.Join(", ", tb.BetsManData.Select("SelectionID = '" & selectionId & "' AND Matched = 'U'").Select(Function(r) r("Type").ToString & " " & getVal(r("Stake").ToString))))
                      Return placed <> ""
                  End Function, 60)
        Return placed
    End Function

    ''' <summary>The bets the poll holds for the market (the fixture's unless named) once a poll has run after this call.</summary>
    Public Function PolledBets(Optional ByVal market As String = MarketId) As MUBet()
        ' the wait has no time limit of its own: a poll that has stopped fails the test instead of hanging it
        Dim rc As String = ""
        Dim poll = Tasks.Task.Run(Function() New exchAPI().getCurrentBets(market, Nothing, Nothing, False, Nothing, 30000, rc, True, False))
        Assert.True(poll.Wait(60000), "no bets poll ran within a minute (session token '" & exchAPI.exchSessionToken & "')")
        Return poll.Result
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If ui.IsAlive Then
                invoker.BeginInvoke(New Action(Sub() Window.Close()))
                ui.Join(60000)
            End If
        Catch ex As Exception
        End Try
        vendor.Stop()
        File.Delete(data)
    End Sub

    Friend Shared Function freePort() As Integer
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim port = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        listener.Stop()
        Return port
    End Function

    ''' <summary>A file of the checkout, found from the test assembly's folder upwards.</summary>
    Private Shared Function checkoutFile(ByVal ParamArray parts() As String) As String
        Dim d = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While d IsNot Nothing
            Dim f = Path.Combine({d.FullName}.Concat(parts).ToArray())
            If File.Exists(f) Then Return f
            d = d.Parent
        End While
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, parts.Last())
    End Function

End Class
