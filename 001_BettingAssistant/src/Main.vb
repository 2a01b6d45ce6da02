Imports System.IO
Imports System.Net
Imports System.Threading

''' <summary>
''' The main window. The application framework creates it as the startup form (My.Forms.Main). Load
''' makes it Module1.MainForm and runs the login; Shown builds the market tree and the first tab.
''' </summary>
Public Class Main

    ''' <summary>
    ''' Values of betfairTabPage.betfairInterfaceType: 0 shows the grid and 1 the ladder.
    ''' </summary>
    Public Enum betfairInterfaceTypes
        Grid = 0
        Ladder = 1
    End Enum

    'application icon, used by the child forms
    Friend Shared appIcon As Icon

    'shared market tree window, placed over the selected tab
    Friend selectMarketTreeFrm As SelectMarketTreeForm
    'tree node last clicked, target of the tree's context menu commands
    Friend newTabNode As eventTreeNode
    Friend lastSelectedNode As eventTreeNode
    Friend ignoreMarketSelect As Boolean
    Friend ignoreMarketTreeExpand As Boolean
    Friend ignoreTreeMouseUp As Boolean

    'object published to the COM/IPC clients
    Friend server As RemoteLib
    Friend bfWeb As BetfairWeb
    Friend crossHairCursor As Cursor
    Friend transCount As Integer

    Public Event preferencesChanged()
    Public Event transCountUpdated(ByVal count As Integer)

    Private WithEvents keyboardEvents As ApplicationLevelKeyboardEvents
    Private raldadorMessageMenuItem As RaldadorMessage
    Private profileMutex As Mutex
    Private loggedIn As Boolean
    Private startUpMarketsLoaded As Boolean
    Private raceTimes As Hashtable
    Private savedTreeTopNode As TreeNode

    Private Delegate Sub updateTransDisplayDeleg(ByVal count As Integer)

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Form.Icon gives the default icon when the resources hold none.
        appIcon = Me.Icon
    End Sub

#Region "Start and close"

    Private Sub Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MainForm = Me
        setGlobals()
        loadPrefs()
        createOddsLadder()

        If Not login() Then
            'closed when shown: a form closed inside its own Load breaks its creation under Mono
            exitOK = True
            Exit Sub
        End If
        loggedIn = True

        reqCounter = New RequestCounter(True, "", reqCounterSync)
        listSelecTradesReqCounter = New RequestCounter(False, "", listSelecTradesCounterSync)
        server = New RemoteLib
        server.startServer()
        bfWeb = New BetfairWeb

        Me.Text = appName & " (" & programVersion & ") - " & userName & IIf(currentProfile <> "Default", " [" & currentProfile & "]", "")

        displayBetsManagerMenuItem.Checked = My.Settings.myBetsDisplayedByDefault
        displayBettingOptionsMenuItem.Checked = My.Settings.displayBettingOptionsDefault
        TabControl1.setTabSize()

        'vendor messages, shown as an extra item on the menu bar
        raldadorMessageMenuItem = New RaldadorMessage
        raldadorMessageMenuItem.OwnerDraw = True
        raldadorMessageMenuItem.Visible = False
        MainMenu1.MenuItems.Add(raldadorMessageMenuItem)

        keyboardEvents = New ApplicationLevelKeyboardEvents
        AddHandler Preferences.preferencesChanged, AddressOf preferences_preferencesChanged
    End Sub

    ''' <summary>
    ''' The market tree and the first tab are built once the window's handle stands: the tree is
    ''' listed on a worker thread that hands its result over through MainForm.Invoke.
    ''' </summary>
    Private Sub Main_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If loggedIn Then
            'Read me before the tree is listed: a modal dialog up while the listing ends keeps its progress window on screen under Mono
            If showReadMeOnOpen Then
                Using frm As New Read_me
                    frm.ShowDialog(Me)
                End Using
            End If
            'the market tree window has to be loaded before the first tab, which lists the markets into it
            selectMarketTreeFrm = New SelectMarketTreeForm
            selectMarketTreeFrm.Show(Me)

            Dim firstTab As New betfairTabPage(True, Nothing, 0)
            firstTab.isFirstTab = True
            TabControl1.TabPages.Add(firstTab)
            TabControl1.SelectTab(firstTab)
            setBettingOptionsBackColor()
            resetMarketTree()
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Sets the globals that the rest of the program reads and nothing else sets.
    ''' </summary>
    Private Sub setGlobals()
        programVersion = programVersionBetdaq
        appName = My.Application.Info.AssemblyName
        appNameSpace = Me.GetType().Namespace
        appPath = Application.StartupPath
        currentDirectory = appPath
        mutexName = Replace(appName, " ", "")
        decimalSeparator = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        thousandSeparator = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator

        'settings and profiles folder (LoginForm lists the profiles in it)
        Dim settingsFolder As String = New PortableSettingsProvider().GetAppSettingsPath()
        Try
            Directory.CreateDirectory(settingsFolder)
        Catch ex As Exception
        End Try

        'diagnostic log: logDiagnostic writes through Trace only
        logPath = settingsFolder & "\Diagnostic Logs"
        logFile = logPath & "\BA_Diagnostic.txt"
        Try
            Directory.CreateDirectory(logPath)
            Dim listener As New TextWriterTraceListener(New StreamWriter(logFile, True))
            listener.Name = "diagnostic"
            Trace.Listeners.Add(listener)
            Trace.AutoFlush = True
        Catch ex As Exception
        End Try
        logDiagnostic(Nothing, "Program start, version " & programVersion)
    End Sub

    ''' <summary>
    ''' Shows the login dialog until the exchange accepts the user or the user gives up. On success
    ''' the chosen profile is loaded and held by its mutex.
    ''' </summary>
    Private Function login() As Boolean
        Dim api As New exchAPI
        Do
            Using frm As New LoginForm
                If frm.ShowDialog() <> DialogResult.OK Then
                    Return False
                End If

                'values the dialog saved into the settings, kept across the profile switch
                Dim betdaqServer As String = My.Settings.betdaqServer
                Dim useProxy As Boolean = My.Settings.useProxyServer
                Dim proxyServer As String = My.Settings.proxyServer
                Dim proxyPort As Integer = My.Settings.proxyPort
                Dim proxyUserId As String = My.Settings.proxyUserId
                Dim proxyPassword As String = My.Settings.proxyPassword

                Dim profile As String = Trim(frm.ProfilesCB.Text)
                If profile = "" Then profile = "Default"
                If Not takeProfile(profile) Then
                    If MsgBox("The profile " & profile & " is in use by another instance of the program.", MsgBoxStyle.RetryCancel Or MsgBoxStyle.Exclamation, "Login") = MsgBoxResult.Cancel Then
                        Return False
                    End If
                    Continue Do
                End If

                My.Settings.betdaqServer = betdaqServer
                My.Settings.useProxyServer = useProxy
                My.Settings.proxyServer = proxyServer
                My.Settings.proxyPort = proxyPort
                My.Settings.proxyUserId = proxyUserId
                My.Settings.proxyPassword = proxyPassword
                applyProxy()

                Dim msg As String
                Dim resp As LoginResp = api.login(frm.userId.Text, frm.password.Text)
                Select Case resp.errorCode
                    Case LoginErrorEnum.OK
                        userName = frm.userId.Text
                        password = frm.password.Text
                        sessionCurrency = resp.currency
                        logDiagnostic(Nothing, "Logged in, profile " & currentProfile & ", currency " & sessionCurrency)
                        Return True
                    Case LoginErrorEnum.INVALID_USERNAME_OR_PASSWORD
                        msg = "Invalid user name or password."
                    Case LoginErrorEnum.API_ERROR
                        msg = "Could not connect to the exchange. Please check your internet connection and the server selected."
                    Case Else
                        msg = "Login refused by the exchange (" & resp.errorCode.ToString & ")."
                End Select
                logDiagnostic(Nothing, "Login failed: " & resp.errorCode.ToString)
                'the next try offers the profile again
                releaseProfile()
                If MsgBox(msg, MsgBoxStyle.RetryCancel Or MsgBoxStyle.Exclamation, "Login") = MsgBoxResult.Cancel Then
                    Return False
                End If
            End Using
        Loop
    End Function

    ''' <summary>
    ''' Loads the profile's settings and holds the named mutex that LoginForm uses to offer only
    ''' the profiles no other instance holds.
    ''' </summary>
    Private Function takeProfile(ByVal profile As String) As Boolean
        Dim createdNew As Boolean
        Dim m As New Mutex(True, "Local\" & mutexName & "_" & profile, createdNew)
        If Not createdNew Then
            m.Close()
            Return False
        End If
        releaseProfile()
        profileMutex = m
        currentProfile = profile
        Dim key As String = IIf(profile = "Default", "", profile)
        If My.Settings.SettingsKey <> key Then
            My.Settings.SettingsKey = key
            My.Settings.Reload()
            loadPrefs()
        End If
        Return True
    End Function

    Private Sub releaseProfile()
        If Not IsNothing(profileMutex) Then
            Try
                profileMutex.ReleaseMutex()
                profileMutex.Close()
            Catch ex As Exception
            End Try
            profileMutex = Nothing
        End If
    End Sub

    Private Sub applyProxy()
        If My.Settings.useProxyServer And Trim(My.Settings.proxyServer) <> "" Then
            Dim proxy As WebProxy
            If My.Settings.proxyPort <> 0 Then
                proxy = New WebProxy(My.Settings.proxyServer, My.Settings.proxyPort)
            Else
                proxy = New WebProxy(My.Settings.proxyServer)
            End If
            If My.Settings.proxyUserId <> "" Then
                proxy.Credentials = New NetworkCredential(My.Settings.proxyUserId, DecryptStr(My.Settings.proxyPassword, "garfield"))
            End If
            WebRequest.DefaultWebProxy = proxy
        Else
            WebRequest.DefaultWebProxy = WebRequest.GetSystemWebProxy()
        End If
    End Sub

    Private Sub Main_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        shuttingDown = True
        exitOK = True
        If loggedIn Then
            loggedIn = False
            Try
                Dim api As New exchAPI
                api.logout()
                logDiagnostic(Nothing, "Logged out")
            Catch ex As Exception
                logDiagnostic(Nothing, "Logout: " & ex.ToString)
            End Try
            transCounter.saveTransactionLog()
            If Not IsNothing(keyboardEvents) Then keyboardEvents.Dispose()
            RemoveHandler Preferences.preferencesChanged, AddressOf preferences_preferencesChanged
            Try
                savePrefs()
            Catch ex As Exception
                logDiagnostic(Nothing, "Save settings: " & ex.ToString)
            End Try
        End If
    End Sub

    Private Sub Main_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        releaseProfile()
    End Sub

    Private Sub exitMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles exitMenuItem.Click
        Me.Close()
    End Sub

#End Region

#Region "Tabs"

    ''' <summary>
    ''' Opens the market in a new top-level tab, or selects the tab that already shows it.
    ''' </summary>
    Public Sub openMarketInNewTab(ByVal node As eventTreeNode, Optional ByVal resp As GetMarketResp = Nothing)
        If IsNothing(node) Then Exit Sub
        For Each page As TabPage In TabControl1.TabPages
            If page.Name <> "PokerTabPage" Then
                Dim tb As betfairTabPage = page
                If tb.currentMarketId = node.bfEvent.eventId Then
                    TabControl1.SelectTab(tb)
                    Exit Sub
                End If
            End If
        Next
        Dim newTab As betfairTabPage = New betfairTabPage(False, Nothing, 0, 0)
        TabControl1.TabPages.Add(newTab)
        If My.Settings.defaultInterface = interfaceType.Web Then
            newTab.switchInterfaceClicked()
        End If
        newTab.goMarket(node, True, False, False, resp)
        TabControl1.SelectTab(newTab)
        setBettingOptionsBackColor()
        If My.Settings.autoLoadQuickPickOnNewTab = True Then
            newTab.autoLoadMarkets(False, My.Settings.autoLoadMarketsList, "")
        End If
    End Sub

    ''' <summary>
    ''' Opens the markets together in one new tab: the first in the tab itself, the others as grid
    ''' rows below it. resps(i) belongs to nodes(i).
    ''' </summary>
    Public Sub openMarketsInNewTab(ByVal nodes() As eventTreeNode, ByVal resps() As GetMarketResp)
        If IsNothing(nodes) OrElse nodes.Length = 0 Then Exit Sub
        Dim newTab As betfairTabPage = New betfairTabPage(False, Nothing, 0, 0)
        TabControl1.TabPages.Add(newTab)
        TabControl1.SelectTab(newTab)
        setBettingOptionsBackColor()
        newTab.goMarket(nodes(0), True, False, False, respAt(resps, 0))
        For i As Integer = 1 To nodes.Length - 1
            addCouponMarket(nodes(i), respAt(resps, i))
        Next
    End Sub

    Private Function respAt(ByVal resps() As GetMarketResp, ByVal i As Integer) As GetMarketResp
        If IsNothing(resps) OrElse i > resps.Length - 1 Then Return Nothing
        Return resps(i)
    End Function

    ''' <summary>
    ''' Adds the market to the selected tab as one more grid row. A tab without a market takes it
    ''' as its own market.
    ''' </summary>
    Public Sub addCouponMarket(ByVal node As eventTreeNode, ByVal resp As GetMarketResp)
        If IsNothing(node) Then Exit Sub
        If TabControl1.SelectedTab.Name = "PokerTabPage" Then Exit Sub
        Dim tb As betfairTabPage = TabControl1.SelectedTab
        If tb.currentMarketId = "" Or tb.currentMarketId = "0" Or tb.currentMarketId = "-1" Then
            tb.goMarket(node, True, False, False, resp)
            Exit Sub
        End If
        If tb.betfairInterfaceType = betfairInterfaceTypes.Ladder Then
            tb.switchInterfaceClicked()
        End If
        Dim bftp As New betfairTabPage(False, tb, tb.pricesPanelTableLayoutPanel.rowCount, tb.gridInterface.Width)
        tb.TabControl2.TabPages.Add(bftp)
        tb.pricesPanelTableLayoutPanel.addGrid(bftp.gridInterface)
        tb.copyOptions(bftp)
        bftp.goMarket(node, False, False, False, resp)
        BetfairBalance.updateBalance(False)
    End Sub

    ''' <summary>
    ''' Adds an empty top-level tab and returns it; select brings it to the front.
    ''' </summary>
    Public Function newTabPage(ByVal [select] As Boolean) As betfairTabPage
        Dim newTab As betfairTabPage = New betfairTabPage(False, Nothing, 0, 0)
        TabControl1.TabPages.Add(newTab)
        If [select] Then
            TabControl1.SelectTab(newTab)
        End If
        setBettingOptionsBackColor()
        Return newTab
    End Function

    ''' <summary>
    ''' Shows the rules of a market open in the tab or in one of its grid rows.
    ''' </summary>
    Public Sub displayMarketDetails(ByVal marketId As String, ByVal tb As betfairTabPage)
        Try
            Dim details As Market = Nothing
            If tb.currentMarketId = marketId Then
                details = tb.marketDetails
            Else
                For Each child As betfairTabPage In tb.TabControl2.TabPages
                    If child.currentMarketId = marketId Then
                        details = child.marketDetails
                        Exit For
                    End If
                Next
            End If
            If IsNothing(details) Then Exit Sub
            Dim frm As New MarketDescription
            frm.Text = "Market Description: " & details.name
            frm.WebBrowser1.DocumentText = Replace(details.marketDescription & "", vbLf, "<br>")
            frm.Show(Me)
        Catch ex As Exception
            logDiagnostic(tb, "displayMarketDetails: " & ex.ToString)
        End Try
    End Sub

    Private Sub TabControl1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TabControl1.MouseUp
        'the close and info buttons drawn on the tab headers by MarketsTabControl
        Try
            If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub
            For i As Integer = 0 To TabControl1.TabCount - 1
                Dim r As Rectangle = TabControl1.GetTabRect(i)
                If r.Contains(e.Location) Then
                    If TabControl1.TabPages(i).Name = "PokerTabPage" Then Exit Sub
                    Dim tb As betfairTabPage = TabControl1.TabPages(i)
                    If TabControl1.TabCount > 1 And My.Settings.closeButtonOnTab Then
                        Dim closeRect As New Rectangle(r.X + r.Width - TabControl1.closeButtonOffset, r.Top + 3, 13, 13)
                        If closeRect.Contains(e.Location) Then
                            tb.closeMarket()
                            Exit Sub
                        End If
                    End If
                    If Not tb.Text = "No market" And My.Settings.marketInfoButtonOnTab Then
                        Dim infoRect As New Rectangle(r.X + r.Width - TabControl1.infoButtonOffset, r.Top + 3, 13, 13)
                        If infoRect.Contains(e.Location) Then
                            displayMarketDetails(tb.currentMarketId, tb)
                        End If
                    End If
                    Exit Sub
                End If
            Next
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString)
        End Try
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If IsNothing(selectMarketTreeFrm) Then Exit Sub
        resetMarketTree()
        setSoundNotificationsIcon()
        If TabControl1.SelectedTab IsNot Nothing AndAlso TabControl1.SelectedTab.Name <> "PokerTabPage" Then
            Dim tb As betfairTabPage = TabControl1.SelectedTab
            MenuItem41.Checked = (tb.betfairInterfaceType = betfairInterfaceTypes.Grid)
            MenuItem42.Checked = (tb.betfairInterfaceType = betfairInterfaceTypes.Ladder)
            showPlaceMarketMenu.Enabled = Not tb.placeMarketId = ""
            showPlaceMarketMenu.Checked = tb.showPlaceMarketSelected
            displayBetsManagerMenuItem.Checked = Not tb.mainFillPanel.collapsed
            displayBettingOptionsMenuItem.Checked = Not tb.masterTopPanel.collapsed
            excelLinkMenuItem.Checked = tb.xlLinkActive
            triggerBettingMenuItem.Visible = tb.xlLinkActive
            triggerBettingMenuItem.Checked = tb.enableTriggeredBetting
            showAutoSelect(tb)
        End If
    End Sub

    Private Sub Main_MoveOrResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move, Me.ResizeEnd, Me.SizeChanged
        If IsNothing(selectMarketTreeFrm) Then Exit Sub
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        resetMarketTree()
    End Sub

    ''' <summary>
    ''' Keeps the tree's scroll position while the tab under it goes away.
    ''' </summary>
    Public Sub saveMarketTree()
        Try
            If Not IsNothing(selectMarketTreeFrm.selectMarketTree) Then
                savedTreeTopNode = selectMarketTreeFrm.selectMarketTree.TopNode
                lastSelectedNode = selectMarketTreeFrm.selectMarketTree.mySelectedNode
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Places the tree window over the selected tab's tree panel again.
    ''' </summary>
    Public Sub resetMarketTree()
        Try
            If TabControl1.SelectedTab Is Nothing OrElse TabControl1.SelectedTab.Name = "PokerTabPage" Then Exit Sub
            Dim tb As betfairTabPage = TabControl1.SelectedTab
            tb.positionMarketTree()
            If Not IsNothing(savedTreeTopNode) AndAlso Not IsNothing(savedTreeTopNode.TreeView) Then
                selectMarketTreeFrm.selectMarketTree.TopNode = savedTreeTopNode
                savedTreeTopNode = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub setBettingOptionsBackColor()
        For Each page As TabPage In TabControl1.TabPages
            If page.Name <> "PokerTabPage" Then
                Dim tb As betfairTabPage = page
                tb.masterTopPanel.BackColor = My.Settings.bettingOptionsBackColor
                For Each child As betfairTabPage In tb.TabControl2.TabPages
                    child.masterTopPanel.BackColor = My.Settings.bettingOptionsBackColor
                Next
            End If
        Next
        TabControl1.Refresh()
    End Sub

    ''' <summary>
    ''' Shows whether the selected tab plays its sound notifications.
    ''' </summary>
    Public Sub setSoundNotificationsIcon()
        If TabControl1.SelectedTab Is Nothing OrElse TabControl1.SelectedTab.Name = "PokerTabPage" Then Exit Sub
        Dim tb As betfairTabPage = TabControl1.SelectedTab
        soundNotificationsMenuItem.Checked = tb.soundNotificationsEnabled
    End Sub

    ''' <summary>
    ''' Fastest refresh period (ms) over all tabs and grid rows; the bets refresh follows it.
    ''' </summary>
    Public Sub getFastestRefreshRate()
        Dim fastest As Integer = 0
        For Each page As TabPage In TabControl1.TabPages
            If page.Name <> "PokerTabPage" Then
                Dim tb As betfairTabPage = page
                fastest = fasterOf(fastest, tb)
                For Each child As betfairTabPage In tb.TabControl2.TabPages
                    fastest = fasterOf(fastest, child)
                Next
            End If
        Next
        If fastest <> 0 Then fastestRefreshRate = fastest
    End Sub

    Private Function fasterOf(ByVal fastest As Integer, ByVal tb As betfairTabPage) As Integer
        If IsNothing(tb.refreshTimer) Then Return fastest
        If fastest = 0 Or tb.refreshTimer.Interval < fastest Then Return tb.refreshTimer.Interval
        Return fastest
    End Function

    ''' <summary>
    ''' Runs after every completed load of the market tree; the quick pick markets chosen in the
    ''' preferences are loaded into the first tab once, at start-up.
    ''' </summary>
    Public Sub autoLoadMarkets()
        If startUpMarketsLoaded Then Exit Sub
        startUpMarketsLoaded = True
        Try
            If My.Settings.retainQuickPickList Or My.Settings.autoLoadMarketsList.Count <> 0 Then
                Dim tb As betfairTabPage = TabControl1.TabPages(0)
                tb.autoLoadMarkets(My.Settings.autoLoadMarketsVenuesSeparate, My.Settings.autoLoadMarketsList, "")
            End If
        Catch ex As Exception
            logDiagnostic(Nothing, "autoLoadMarkets: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Start-up work that needs the loaded market tree: the tree is placed over the first tab and
    ''' the predicted race times are fetched.
    ''' </summary>
    Public Sub autoStartUpOperations()
        resetMarketTree()
        selectMarketTreeFrm.selectMarketTree.Refresh()
        Dim t As New Thread(AddressOf loadRaceTimes)
        t.IsBackground = True
        t.Start()
    End Sub

#End Region

#Region "Vendor service"

    Private Sub loadRaceTimes()
        'entries "course and race name|seconds" joined by "~"
        Dim times As New Hashtable
        Try
            Dim svc As New raldador.Service1
            Dim res As String = svc.getRaceTimes()
            For Each entry As String In Split(res & "", "~")
                Dim parts() As String = Split(entry, "|")
                If parts.Length >= 2 Then
                    times(UCase(Trim(parts(0)))) = CInt(Val(parts(1)))
                End If
            Next
        Catch ex As Exception
            logDiagnostic(Nothing, "getRaceTimes: " & ex.Message)
        End Try
        raceTimes = times
    End Sub

    ''' <summary>
    ''' Predicted length of a UK race in seconds, 0 when unknown.
    ''' </summary>
    Public Function getRaceTime(ByVal courseKey As String) As Integer
        Dim times As Hashtable = raceTimes
        If IsNothing(times) Then Return 0
        Dim key As String = UCase(Trim(courseKey))
        If times.ContainsKey(key) Then Return times(key)
        Return 0
    End Function

    ''' <summary>
    ''' The licence check of the vendor service. Sets registered, daysLeft (-1 when it could not be
    ''' fetched) and subexpired. The answer is the subscription's expiry date; any other answer
    ''' means not registered. showError reports a failed call to the user.
    ''' </summary>
    Public Sub checkRegistration(ByVal clientId As String, ByVal showError As Boolean)
        registered = False
        subexpired = True
        daysLeft = -1
        Try
            Dim svc As New raldador.Service1
            Dim res As String = svc.BA_Betdaq_checkRegistration(clientId, programVersionBetdaq)
            Dim expiry As Date
            If Date.TryParse(res, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, expiry) Then
                registered = True
                daysLeft = DateDiff(DateInterval.Day, Now.Date, expiry.Date)
                subexpired = daysLeft < 0
                If subexpired Then daysLeft = 0
            Else
                daysLeft = 0
            End If
        Catch ex As Exception
            logDiagnostic(Nothing, "checkRegistration: " & ex.Message)
            daysLeft = -1
            If showError Then
                MsgBox("Cannot fetch subscription information.")
            End If
        End Try
    End Sub

#End Region

#Region "Status display"

    ''' <summary>
    ''' Requests sent in the last second, and how many went over the limit.
    ''' </summary>
    Public Sub updateRequestDisplay(ByVal count As Integer, ByVal excessCount As Integer)
        requestsStatusBarPanel.Text = "Requests/sec: " & count & IIf(excessCount > 0, " (excess: " & excessCount & ")", "")
    End Sub

    ''' <summary>
    ''' Called from the transaction counter's worker thread.
    ''' </summary>
    Public Sub updateTransDisplay(ByVal count As Integer)
        If Me.InvokeRequired Then
            Me.BeginInvoke(New updateTransDisplayDeleg(AddressOf updateTransDisplay), count)
            Exit Sub
        End If
        transCount = count
        transStatusBarPanel.Text = "Transactions: " & count
        RaiseEvent transCountUpdated(count)
    End Sub

    Private Sub LastAction_DrawItem(ByVal sender As Object, ByVal sbdevent As System.Windows.Forms.StatusBarDrawItemEventArgs) Handles LastAction.DrawItem
        'the panel's text in the colour held in its Tag
        Dim col As Color = SystemColors.ControlText
        If TypeOf sbdevent.Panel.Tag Is Color Then col = CType(sbdevent.Panel.Tag, Color)
        Using b As New SolidBrush(col)
            Dim sf As New StringFormat
            sf.LineAlignment = StringAlignment.Center
            sbdevent.Graphics.DrawString(sbdevent.Panel.Text, Me.Font, b, sbdevent.Bounds, sf)
        End Using
    End Sub

    Public Sub raisePreferencesChanged()
        RaiseEvent preferencesChanged()
    End Sub

    ''' <summary>
    ''' Puts the grid column widths and order back to their defaults.
    ''' </summary>
    Public Sub resetGridColumns()
        My.Settings.gridWidths = My.Settings.Properties("gridWidths").DefaultValue
        My.Settings.gridOrder = My.Settings.Properties("gridOrder").DefaultValue
    End Sub

    ''' <summary>
    ''' Builds the grids of the open tabs and their coupon rows again from the settings (initGrid),
    ''' so columns switched on in Preferences or Custom columns show at once.
    ''' </summary>
    Public Sub initOpenGrids()
        For Each page As TabPage In TabControl1.TabPages
            If page.Name <> "PokerTabPage" Then
                Dim tb As betfairTabPage = page
                For Each t As betfairTabPage In {tb}.Concat(tb.TabControl2.TabPages.Cast(Of betfairTabPage))
                    If t.betfairInterfaceType = betfairInterfaceTypes.Grid And Not IsNothing(t.currentMarketNode) Then t.gridInterface.initGrid()
                Next
                tb.resizeTableLayout()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Links the grid rows (coupon markets) of every tab logging to Excel to the same worksheet,
    ''' each row's block starting minCouponRowsExcel rows below the previous one.
    ''' </summary>
    Public Sub excelLogCouponMarkets()
        For Each page As TabPage In TabControl1.TabPages
            If page.Name <> "PokerTabPage" Then
                Dim tb As betfairTabPage = page
                If tb.excelSheet <> "" And tb.xlLinkActive Then
                    Dim row As Integer
                    Dim col As String = ""
                    splitCellRef(tb.excelCell, col, row)
                    For Each child As betfairTabPage In tb.TabControl2.TabPages
                        If IsNothing(child.xl) Then
                            child.xl = New Excel
                            child.xl.tb = child
                        End If
                        child.excelFileName = tb.excelFileName
                        child.excelWorkBook = tb.excelWorkBook
                        child.excelSheet = tb.excelSheet
                        child.excelCell = col & (row + child.layoutRow * My.Settings.minCouponRowsExcel).ToString
                        child.resultsSheet = tb.resultsSheet
                        child.logResults = tb.logResults
                        child.enableTriggeredBetting = tb.enableTriggeredBetting
                        child.xl.firstRefreshAfterLinked = True
                        child.xlLinkActive = True
                    Next
                End If
            End If
        Next
    End Sub

    Private Sub splitCellRef(ByVal cellRef As String, ByRef col As String, ByRef row As Integer)
        'e.g. "B3" gives column "B" and row 3
        col = ""
        Dim i As Integer = 0
        cellRef = UCase(Trim(cellRef & ""))
        Do While i < cellRef.Length AndAlso Char.IsLetter(cellRef(i))
            col &= cellRef(i)
            i += 1
        Loop
        row = CInt(Val(cellRef.Substring(i)))
        If col = "" Then col = "A"
        If row < 1 Then row = 1
    End Sub

#End Region

End Class
