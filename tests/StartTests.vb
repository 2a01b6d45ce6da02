Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit
Imports Betting_Assistant

' 001's start: the main window Main runs the login against the exchange stand-in (stubs/BetdaqStub),
' builds the market tree and the first tab, and logs out when it closes. The vendor service is the
' stand-in of stubs/VendorStub. Needs Xvfb (DISPLAY) and MONO_IOMAP=all, as the start command does.
Public Class StartTests

    ' The program loads its pictures from the resources of Application.ExecutablePath, which Mono
    ' takes from the process's first argument: in the test host that is the host's exe. The
    ' argument is pointed at the program's exe beside the tests, as when the program runs itself.
    <Runtime.InteropServices.DllImport("__Internal", EntryPoint:="mono_runtime_set_main_args")>
    Private Shared Function setMainArgs(ByVal argc As Integer, ByVal argv As String()) As Integer
    End Function

    ' A wrong password is refused with a message offering Retry; the right one logs in, the market
    ' tree fills from the exchange, the first tab stands in the window, and closing the window logs out.
    <Fact>
    Public Sub StartLogsInFillsMarketTreeAndLogsOutOnClose()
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

            Dim refusals As Integer = 0
            Dim logins As Integer = 0
            Dim treeNodes As Integer = 0
            Dim firstTabOk As Boolean = False
            Dim tokenWhileOpen As String = Nothing
            Dim failure As Exception = Nothing
            Dim shown As Main = Nothing
            Dim stuck As String = Nothing

            Dim ui As New Thread(
                Sub()
                    Try
                        Dim watch As New System.Windows.Forms.Timer With {.Interval = 250}
                        Dim started = Date.Now
                        ' as the application framework's OnCreateMainForm does
                        Dim mainForm As Main = Betting_Assistant.My.MyProject.Forms.Main
                        shown = mainForm
                        AddHandler watch.Tick,
                            Sub()
                                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                    If TypeOf f Is LoginForm AndAlso f.Visible Then
                                        Dim lf = CType(f, LoginForm)
                                        lf.userId.Text = "stubuser"
                                        ' first a wrong password, then the right one
                                        lf.password.Text = If(logins = 0, "wrong", "stubpass")
                                        logins += 1
                                        lf.Button1.PerformClick()
                                    ElseIf f.GetType().Name = "MessageBoxForm" AndAlso f.Visible AndAlso f.Text = "Login" Then
                                        refusals += 1
                                        For Each c As Control In f.Controls
                                            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = "Retry" Then CType(c, Button).PerformClick()
                                        Next
                                    End If
                                Next
                                If Not IsNothing(Module1.MainForm) AndAlso Not IsNothing(mainForm.selectMarketTreeFrm) AndAlso
                                   Not IsNothing(mainForm.selectMarketTreeFrm.selectMarketTree) Then
                                    Dim tree = mainForm.selectMarketTreeFrm.selectMarketTree
                                    If tree.Nodes.Count > 0 AndAlso tree.Nodes(0).Nodes.Count > 0 Then
                                        treeNodes = tree.Nodes(0).Nodes.Count
                                        firstTabOk = mainForm.TabControl1.TabCount = 1 AndAlso
                                                     CType(mainForm.TabControl1.TabPages(0), betfairTabPage).isFirstTab
                                        tokenWhileOpen = exchAPI.exchSessionToken
                                        watch.Stop()
                                        mainForm.Close()
                                    End If
                                End If
                                If (Date.Now - started).TotalSeconds > 120 Then
                                    watch.Stop()
                                    stuck = String.Join(", ", Application.OpenForms.Cast(Of Form)().Select(Function(f) f.GetType().Name & " '" & f.Text & "'"))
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
            Assert.True(stuck Is Nothing, "the start did not finish; open: " & stuck)

            Assert.Equal(2, logins)
            Assert.Equal(1, refusals)
            Assert.Same(shown, Module1.MainForm)
            Assert.Equal("betdaq", tokenWhileOpen)
            Assert.Equal("GBP", Module1.sessionCurrency)
            Assert.True(treeNodes > 0, "the market tree did not fill from the exchange")
            Assert.True(firstTabOk, "the first tab is missing")
            Assert.Equal("", exchAPI.exchSessionToken)
        End Using
    End Sub

    Private Shared Function freePort() As Integer
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim port = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Return port
    End Function

    ' The stand-in's data file: beside the test assembly when the project reference copied it,
    ' else in the checkout's stubs folder.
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
