' Keeps the user's current bets for one market, and the profit and loss derived from them, up to
' date for either a betfairTabPage or a PortfolioSummary. requestRefresh starts a background
' thread running getBets. getBets fetches bets through exchAPIServer.getCurrentBets, stores them
' in currentBets and compares them with the previous snapshot. When something changed it
' recalculates marketProfitAndLoss with calcProfitAndLoss, then NotifyUI redraws the owner and any
' clone tabs. A later tab showing the same market with the same settings does not fetch for
' itself: it registers in the earlier tab's cloneTabs and receives references to that tab's
' arrays. refreshSync serializes whole refreshes, and inside it getBets and addNewBet both take
' currentBetsSync, betsSync and profitAndLossSync in that order.
Imports System.Threading
Imports System.Web
Imports Microsoft.VisualBasic
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.IO
Public Class RefreshBets
    ''' <summary>
    ''' Thread started by requestRefresh; kept so the next request can test with Join(0) whether the
    ''' previous refresh is still running.
    ''' </summary>
    Private getBetsThread As Thread
    Public refreshProblem As Boolean
    ''' <summary>
    ''' Bets from the last successful fetch or from addNewBet. An empty fetch leaves a zero-length
    ''' array here, while a Nothing result from the exchange layer leaves Nothing.
    ''' </summary>
    Public currentBets() As MUBet
    ''' <summary>
    ''' Bets used for the place market profit and loss, which getBets computes only when
    ''' showPlaceMarketSelected is set; NotifyUI copies the reference to clone tabs.
    ''' </summary>
    Public currentBets1() As MUBet
    ''' <summary>
    ''' Snapshot checked by compareBets and by the length checks in getBets. It points at the array
    ''' currentBets had, which stays intact because the next ReDim Preserve gives currentBets a new
    ''' array.
    ''' </summary>
    Public currentBetsOld() As MUBet
    Public currentBets1Old() As MUBet
    ''' <summary>
    ''' Filled by calcGreenUp with one GreenUpBet per runner, keyed by selection id and handicap
    ''' joined with an underscore.
    ''' </summary>
    Public greenUpBets As New Hashtable
    ''' <summary>
    ''' Lowest outcome across all runners if every hedge in greenUpBets were placed, after
    ''' commission; zero when the tab has moved to a market other than the last one fetched.
    ''' </summary>
    Public marketHedgeAmount As Decimal
    ''' <summary>
    ''' True when calcGreenUp found at least one runner with a hedge stake of 0.01 or more.
    ''' </summary>
    Public marketCanHedge As Boolean
    Private currentMarketId_ As String
    Private showPlaceMarketSelected_ As Boolean
    Private placeMarketId_ As String
    Private asianMarket_ As Boolean
    Private lineMarket_ As Boolean
    Private ausMarket_ As Boolean
    Private tb As betfairTabPage
    Private portfolioSummary As PortfolioSummary
    ''' <summary>
    ''' Set at the start of each fetch attempt and cleared only when an attempt completes, so it
    ''' stays True after a failure; NotifyUI also copies it to clone tabs.
    ''' </summary>
    Public timedOut As Boolean
    Public bfGetMarketProfitAndLossResp As GetMarketProfitAndLossResp
    ''' <summary>
    ''' Per-runner results for the main market, in the order of marketDetails.runners; Nothing until
    ''' the first calculation or after a calculation error.
    ''' </summary>
    Public marketProfitAndLoss() As ProfitAndLoss
    Public marketProfitAndLoss1() As ProfitAndLoss
    ''' <summary>
    ''' Rebuilt by calcProfitAndLoss only when its last argument is True, which getBets passes for
    ''' the main market.
    ''' </summary>
    Public marketProfitAndLossBySelecId As Hashtable
    Public lastBetsRefreshResponse As String
    Public lastProfitRefreshResponse As String
    Public lastErrorMessage As String
    Public refreshRate As Integer
    Private lastUpdate, lastUpdate1 As Date
    Private betsChanged_ As Boolean
    Public lastUpdateFailed As Boolean
    Private refreshStartTime As Date
    Private apiCallTime As Date
    Private bfWeb As New BetfairWeb
    ''' <summary>
    ''' Used here only for the commission rate lookups.
    ''' </summary>
    Private bf As New BetfairAPI(True)
    ''' <summary>
    ''' Fetches bets, waits for order listings, and holds the raw bets JSON that calcGreenUp logs on
    ''' error.
    ''' </summary>
    Public exchAPIServer As New exchAPI
    Private randomOdds(3), randomStake(3) As Integer
    Public lastUpdateTime As Date
    Private syncObject As New Object
    ''' <summary>
    ''' Market id of the last successful fetch, held as a number; calcGreenUp compares it with the
    ''' tab's current market.
    ''' </summary>
    Public lastMarketId As Integer
    ''' <summary>
    ''' Reset at the start of each fetch attempt and set after a successful one has updated the UI;
    ''' NotifyUI also sets it on clone tabs so their waiters wake.
    ''' </summary>
    Public waitForRefresh As New Threading.ManualResetEvent(False)
    Public refreshSync As New Object
    ''' <summary>
    ''' This flag and the three declared with it only record whether a refresh thread got past each
    ''' lock; requestRefresh logs them when the previous thread is still running.
    ''' </summary>
    Public refreshSyncPassed As Boolean
    Public currentBetsSync As New Object
    Public profitAndLossSync As New Object
    Public betsSync As New Object
    Private currentBetsSyncPassed, profitAndLossSyncPassed, betsSyncPassed As Boolean
    ''' <summary>
    ''' Tabs that take their bets from this object instead of fetching for themselves.
    ''' getBetsFromOtherTab, running in the clone tab, adds them here, and NotifyUI prunes them.
    ''' Accessed under cloneTabsSync.
    ''' </summary>
    Public cloneTabs As New ArrayList
    Public cloneTabsSync As New Object
    'v416
    Private startThreadSync As New Object

    ''' <summary>
    ''' Simulated bets from addFakeBet, keyed by the bet id plus U for the unmatched part or M for
    ''' the matched part.
    ''' </summary>
    Private fakeBetsList As New Hashtable
    Private fakeBetId As Long
    Private fakeBetsChanged As Boolean
    ''' <summary>
    ''' Set when preferences change so the next successful fetch treats the bets as changed and
    ''' recalculates profit and loss.
    ''' </summary>
    Private prefsHaveChanged As Boolean
    ''' <summary>
    ''' Matched bets already seen on this market, keyed by bet id and transaction id; emptied when a
    ''' market loads.
    ''' </summary>
    Private matchedBets As New Hashtable
    ''' <summary>
    ''' False from a market load until the first successful fetch completes. This lets bets already
    ''' matched when the market opens seed matchedBets without raising matchedBetsChanged.
    ''' </summary>
    Private newMarketUpdated As Boolean
    ''' <summary>
    ''' Commission lookup state. In progress stops a second background lookup from starting, failed
    ''' switches from the quick call to the background thread, and changed forces a profit and loss
    ''' recalculation.
    ''' </summary>
    Private getCommissionRateInProgress, getCommissionRateFailed, commissionRateChanged As Boolean

    Private test As Boolean

    Private Delegate Sub betsUpdated()
    Delegate Function getSelecProfitDeleg(ByVal id As Integer) As Decimal
    ''' <summary>
    ''' Raised from calcProfitAndLoss when a matched bet is new or has changed size or price since
    ''' it was last seen on this market.
    ''' </summary>
    Public Event matchedBetsChanged()

    Private Structure plStruc
        Dim stake As Decimal
        Dim profit As Decimal
    End Structure

    ''' <summary>
    ''' One runner's outcome. For single-winner markets, ifWin is the total if this runner wins,
    ''' combining bets on every runner, while ifWin1 and ifLoss1 count only this runner's own bets.
    ''' With more winners, ifWin and ifLoss are this runner's own results if it wins or loses.
    ''' ifWinGross is the combined total before commission.
    ''' </summary>
    Public Structure ProfitAndLoss
        Dim selectionId As Integer
        Dim selecName As String
        Dim handicap As Decimal
        Dim ifWin As Decimal
        Dim ifWinGross As Decimal
        Dim ifLoss As Decimal
        Dim ifWin1 As Decimal
        Dim ifLoss1 As Decimal
        Dim futureIfWin1 As Decimal
        Dim futureIfLoss1 As Decimal
        Dim totalBackStake As Decimal
        Dim totalLayStake As Decimal
        Dim numberOfWinners As Byte
    End Structure


    ''' <summary>
    ''' This property and the ones after it read and write their backing fields under syncObject,
    ''' because the refresh thread, worker threads and the UI thread all use them.
    ''' </summary>
    Public Property betsChanged As Boolean
        Get
            SyncLock (syncObject)
                Return betsChanged_
            End SyncLock
        End Get
        Set(ByVal value As Boolean)
            SyncLock (syncObject)
                betsChanged_ = value
            End SyncLock
        End Set
    End Property

    Public Property asianmarket As Boolean
        Get
            SyncLock (syncObject)
                Return asianMarket_
            End SyncLock
        End Get
        Set(ByVal value As Boolean)
            SyncLock (syncObject)
                asianMarket_ = value
            End SyncLock
        End Set
    End Property

    Public Property lineMarket As Boolean
        Get
            SyncLock (syncObject)
                Return lineMarket_
            End SyncLock
        End Get
        Set(ByVal value As Boolean)
            SyncLock (syncObject)
                lineMarket_ = value
            End SyncLock
        End Set
    End Property

    Public Property ausMarket As Boolean
        Get
            SyncLock (syncObject)
                Return ausMarket_
            End SyncLock
        End Get
        Set(ByVal value As Boolean)
            SyncLock (syncObject)
                ausMarket_ = value
            End SyncLock
        End Set
    End Property

    Public Property showPlaceMarketSelected As Boolean
        Get
            SyncLock (syncObject)
                Return showPlaceMarketSelected_
            End SyncLock
        End Get
        Set(ByVal value As Boolean)
            SyncLock (syncObject)
                showPlaceMarketSelected_ = value
            End SyncLock
        End Set
    End Property

    Public Property currentMarketId As String
        Get
            SyncLock (syncObject)
                Return currentMarketId_
            End SyncLock
        End Get
        Set(ByVal value As String)
            SyncLock (syncObject)
                currentMarketId_ = value
            End SyncLock
        End Set
    End Property

    Public Property placeMarketId As String
        Get
            SyncLock (syncObject)
                Return placeMarketId_
            End SyncLock
        End Get
        Set(ByVal value As String)
            SyncLock (syncObject)
                placeMarketId_ = value
            End SyncLock
        End Set
    End Property

    ''' <summary>
    ''' Runs the tab's getSelecProfit on the tab's UI thread through Invoke and waits for its
    ''' result, so it can be called from a refresh thread.
    ''' </summary>
    Private Function getSelecProfit(ByVal id As Integer) As Decimal
        Dim deleg As New getSelecProfitDeleg(AddressOf tb.getSelecProfit)
        Dim o(0) As Object
        o(0) = id
        Return tb.Invoke(deleg, o)
    End Function

    ''' <summary>
    ''' The parent decides the mode: a betfairTabPage fills tb, a PortfolioSummary fills
    ''' portfolioSummary, and any other object leaves both Nothing. The exchange order events and
    ''' marketLoaded are hooked only for a tab, and dispose removes the same handlers under the same
    ''' conditions.
    ''' </summary>
    Sub New(ByVal parent As Object)
        If TypeOf (parent) Is betfairTabPage Then
            tb = parent
        End If
        If TypeOf (parent) Is PortfolioSummary Then
            portfolioSummary = parent
        End If
        AddHandler Preferences.preferencesChanged, AddressOf preferencesChanged
        If gotBetdaq And Not IsNothing(tb) Then
            AddHandler exchAPI.betdaqOrdersUpdated, AddressOf betdaqOrdersUpdated
        End If
        If gotMatchbook And Not IsNothing(tb) Then
            AddHandler exchAPI.valreniaOrdersUpdated, AddressOf valreniaOrdersUpdated
        End If
        If Not IsNothing(tb) Then
            AddHandler tb.marketLoaded, AddressOf marketLoaded
        End If
    End Sub

    ''' <summary>
    ''' Recalculation runs on its own background thread because recalcProfitAndLossThread blocks in
    ''' requestRefreshWait until a fetch finishes.
    ''' </summary>
    Private Sub preferencesChanged()
        Try
            Dim recalcThread As New Thread(AddressOf recalcProfitAndLossThread)
            recalcThread.IsBackground = True
            recalcThread.Start()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub marketLoaded()
        Try
            Dim loadedThread As New Thread(AddressOf marketLoadedThread)
            loadedThread.IsBackground = True
            loadedThread.Start()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Takes currentBetsSync because getBets fills matchedBets through calcProfitAndLoss while
    ''' holding it. Clearing newMarketUpdated stops the first fetch of the new market from raising
    ''' matchedBetsChanged.
    ''' </summary>
    Private Sub marketLoadedThread()
        SyncLock currentBetsSync
            matchedBets.Clear()
            newMarketUpdated = False
        End SyncLock
    End Sub

    ''' <summary>
    ''' Runs a full fetch on the thread that raised the event, waiting on refreshSync if another
    ''' refresh is in progress.
    ''' </summary>
    Private Sub betdaqOrdersUpdated()
        getBets()
    End Sub

    Private Sub valreniaOrdersUpdated()
        getBets()
    End Sub

    ''' <summary>
    ''' Returns True when a refresh thread was started or when an earlier tab already refreshes this
    ''' market for this one. Returns False when the previous thread is still running or an exception
    ''' occurs. Join(0) returns at once, so this never waits for a running refresh, and holding
    ''' startThreadSync keeps two callers from both starting a thread.
    ''' </summary>
    Public Function requestRefresh(Optional ByVal highPriority As Boolean = False) As Boolean
        Try
            If verboseDiagnostic Then logDiagnostic(tb, "Waiting for startThreadSync")
            SyncLock startThreadSync
                If verboseDiagnostic Then logDiagnostic(tb, "startThreadSync passed")
                If Not IsNothing(tb) Then
                    If getBetsFromOtherTab() Then
                        If verboseDiagnostic Then logDiagnostic(tb, "getBetsFromOtherTab() returned true")
                        Return True
                    End If
                End If
                If Not IsNothing(getBetsThread) Then
                    Try
                        If verboseDiagnostic Then logDiagnostic(tb, "joining getBetsThread")
                        If Not getBetsThread.Join(0) Then
                            If verboseDiagnostic Then logDiagnostic(tb, "Failed to join getBetsThread.")
                            If verboseDiagnostic Then logDiagnostic(tb, "refreshSyncPassed=" & refreshSyncPassed.ToString)
                            If verboseDiagnostic Then logDiagnostic(tb, "currentBetsSyncPassed=" & currentBetsSyncPassed.ToString)
                            If verboseDiagnostic Then logDiagnostic(tb, "betsSyncPassed=" & betsSyncPassed.ToString)
                            If verboseDiagnostic Then logDiagnostic(tb, "profitAndLossSyncPassed=" & profitAndLossSyncPassed.ToString)
                            Return False
                        End If
                    Catch ex As Exception
                    End Try
                End If
                getBetsThread = New Thread(AddressOf getBets)
                If Not IsNothing(tb) Then
                    getBetsThread.Name = "Get Bets: " & tb.currentMarket
                End If
                If Not IsNothing(portfolioSummary) Then
                    getBetsThread.Name = "Get Portfolio Bets"
                End If
                getBetsThread.IsBackground = True
                ' Only a caller that waits for the result, as requestRefreshWaitOld does, raises
                ' the thread priority.
                If highPriority Then
                    getBetsThread.Priority = ThreadPriority.Highest
                End If
                getBetsThread.Start()
            End SyncLock
            Return True
        Catch ex As Exception
            ' On failure the timeout flag is raised and the function falls through to its default
            ' return of False.
            lastErrorMessage = ex.ToString
            timedOut = True
            logDiagnostic(tb, "Refresh bets" & ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Looks for a lower-index tab on the same market, refresh rate and place market choice, with
    ''' auto refresh on, and only when order streaming is off. If found, this tab joins that tab's
    ''' cloneTabs, and clonedTabFirstRefresh makes its first copy redraw. Example: tabs 0 and 2 on
    ''' one market make tab 2 a clone of tab 0, while tab 0 finds no lower index and fetches for
    ''' itself. Returns True even when this tab was already registered.
    ''' </summary>
    Private Function getBetsFromOtherTab() As Boolean
        Try
            If MainForm.TabControl1.TabCount > 1 Then
                Dim tb1 As betfairTabPage
                For i = 0 To MainForm.TabControl1.TabCount - 1
                    ' Every tab page is read as a betfairTabPage; any exception while scanning
                    ' makes the method return False, so the tab refreshes itself.
                    tb1 = MainForm.TabControl1.TabPages.Item(i)
                    If tb1.currentMarketId = currentMarketId And tb1.currentRefreshRate = tb.currentRefreshRate _
                            And tb1.autoRefresh And tb1.thisTabIndex < tb.thisTabIndex _
                            And tb1.showPlaceMarketSelected = tb.showPlaceMarketSelected And tb1.IsDisposed = False _
                            And My.Settings.streamOrders = False Then
                        SyncLock tb1.refreshBetsObj.cloneTabsSync
                            If tb1.refreshBetsObj.cloneTabs.Contains(tb) = False Then
                                tb.clonedTabFirstRefresh = True
                                tb1.refreshBetsObj.cloneTabs.Add(tb)
                            End If
                        End SyncLock
                        Return True
                    End If

                Next
            End If
        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Blocks until fresh bets are available. With gotBetfair the fetch runs on the caller's own
    ''' thread, while the other exchanges wait for their next order listing cycle. Select Case True
    ''' takes the first exchange flag that is set.
    ''' </summary>
    Public Sub requestRefreshWait(Optional ByVal marketId As String = "", Optional ByVal betId As String = "")
        If requestRefreshWaitOtherTab() Then Exit Sub

        Select Case True
            Case gotBetfair
                'Testing bet stream
                If My.Settings.streamOrders And betId <> "" And betId <> "0" Then
                    exchAPI.bfOrderStream.waitForBetsInStream(marketId, betId)
                End If
                getBets()
            Case gotBetdaq
                logDiagnostic(Me.tb, "waiting for next bets refresh to finish")
                exchAPIServer.waitForNextBetdaqListOrders()
                logDiagnostic(Me.tb, "next bets refresh complete")
            Case gotMatchbook
                logDiagnostic(Me.tb, "waiting for next bets refresh to finish")
                exchAPIServer.waitForNextValreniaListOrders()
                logDiagnostic(Me.tb, "next bets refresh complete")


        End Select

    End Sub

    ''' <summary>
    ''' Blocking refresh that waits on waitForRefresh for a background fetch instead of fetching on
    ''' the caller's thread.
    ''' </summary>
    Public Sub requestRefreshWaitOld(ByVal betRefs() As String)

        If requestRefreshWaitOtherTab() Then Exit Sub

        Select Case True
            Case gotBetfair
                logDiagnostic(Me.tb, "waiting for current bets refresh to finish")
                waitForRefresh.WaitOne()
                logDiagnostic(Me.tb, "request next bets refresh")
                Dim started As Boolean
                Do
                    ' Resetting before each start attempt means the WaitOne below waits for the
                    ' refresh started here, not for a Set left by an earlier one.
                    waitForRefresh.Reset()
                    started = requestRefresh(True)
                    If Not started Then logDiagnostic(Nothing, "waiting for getBets() thread to start")
                    ' requestRefresh returns False while an earlier thread is still running, so
                    ' this polls every 10 ms until a new thread starts.
                    If Not started Then Thread.Sleep(10)
                Loop Until started
                waitForRefresh.WaitOne()
                logDiagnostic(Me.tb, "next bets refresh complete")

            Case gotBetdaq
                logDiagnostic(Me.tb, "waiting for next bets refresh to finish")
                exchAPIServer.waitForNextBetdaqListOrders()
                logDiagnostic(Me.tb, "next bets refresh complete")
            Case gotMatchbook
                logDiagnostic(Me.tb, "waiting for next bets refresh to finish")
                exchAPIServer.waitForNextValreniaListOrders()
                logDiagnostic(Me.tb, "next bets refresh complete")

        End Select

    End Sub
    ''' <summary>
    ''' Hands the wait to an earlier tab's refresher for the same market, after registering this tab
    ''' as its clone. That tab's requestRefreshWait may in turn pass the wait to a tab before it.
    ''' </summary>
    Private Function requestRefreshWaitOtherTab() As Boolean
        Try
            If MainForm.TabControl1.TabCount > 1 Then
                Dim tb1 As betfairTabPage
                For i = 0 To MainForm.TabControl1.TabCount - 1
                    tb1 = MainForm.TabControl1.TabPages.Item(i)
                    If tb1.currentMarketId = currentMarketId And tb1.currentRefreshRate = tb.currentRefreshRate _
                            And tb1.autoRefresh And tb1.thisTabIndex < tb.thisTabIndex _
                            And tb1.IsDisposed = False Then

                        Call getBetsFromOtherTab()
                        tb1.refreshBetsObj.requestRefreshWait()
                        Return True
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Forces the next successful fetch to recalculate profit and loss with the changed
    ''' preferences, then waits for that fetch.
    ''' </summary>
    Private Sub recalcProfitAndLossThread()
        prefsHaveChanged = True
        requestRefreshWait()
    End Sub

    'V0415 changing bets format to array
    Sub getBets()
        ' Holds refreshSync for the whole refresh, so fetches, addNewBet and the clone copies in
        ' NotifyUI never interleave. Each pass of the loop is one attempt, and the only way out is
        ' the Exit Sub after a successful attempt, so a failed fetch is retried until one
        ' succeeds.
        If verboseDiagnostic Then logDiagnostic(tb, "Waiting for refreshSync")
        refreshSyncPassed = False
        SyncLock refreshSync
            refreshSyncPassed = True
            If verboseDiagnostic Then logDiagnostic(tb, "refreshSync passed")
            Try

                Dim stp As New Stopwatch
                Do

                    refreshStartTime = Now
                    waitForRefresh.Reset()

                    Dim newNum As Integer

                    Dim timeoutSecs As Integer
                    ' When ausMarket is set, the betsTimeoutAUS setting is used instead of
                    ' betsTimeout.
                    If Not ausMarket Then
                        timeoutSecs = My.Settings.betsTimeout
                    Else
                        timeoutSecs = My.Settings.betsTimeoutAUS
                    End If

                    ' Settled selections from the same tab's prices refresher are passed to the
                    ' fetch; a portfolio refresher passes Nothing.
                    Dim settledSelecIds As Hashtable = Nothing
                    If Not IsNothing(tb) Then
                        If Not IsNothing(tb.refreshPricesObj) Then
                            settledSelecIds = tb.refreshPricesObj.exchAPI.settledSelecIds
                        End If

                    End If

                    Dim myStackTrace As String

                    Try
                        If verboseDiagnostic Then logDiagnostic(tb, "Waiting for currentBetsSync")
                        currentBetsSyncPassed = False
                        SyncLock currentBetsSync
                            currentBetsSyncPassed = True
                            If verboseDiagnostic Then logDiagnostic(tb, "currentBetsSync passed")
                            ' Both flags start at their worst case. The comparisons below rebuild
                            ' betsChanged, and timedOut stays True unless the attempt finishes.
                            betsChanged = False
                            timedOut = True
                            Dim newBets() As MUBet
                            Try
                                stp.Reset()
                                stp.Start()
                                apiCallTime = Now
                                If verboseDiagnostic Then logDiagnostic(tb, "calling getCurrentBets()")
                                myStackTrace = ""
                                ' myStackTrace comes back as a status word. OK with no bets, ERROR
                                ' and TIMEOUT are turned into exceptions below so they reach the
                                ' retry path.
                                newBets = exchAPIServer.getCurrentBets(currentMarketId, settledSelecIds, Nothing, ausMarket, tb, timeoutSecs, myStackTrace, False, False)
                                lastMarketId = currentMarketId
                            Catch ex As Exception
                                Throw ex
                            End Try
                            If myStackTrace = "OK" And IsNothing(newBets) Then
                                logDiagnostic(tb, "Bet results response is OK, but no bet results returned")
                                If Not IsNothing(tb) Then tb.refreshLogAdd("Bet results response is OK, but no bet results returned")
                                Throw New Exception("No results")
                            End If
                            If myStackTrace = "ERROR" Or myStackTrace = "TIMEOUT" Then
                                Throw New Exception(myStackTrace)
                            End If

                            If verboseDiagnostic Then logDiagnostic(tb, "Waiting for betsSync")
                            betsSyncPassed = False
                            SyncLock betsSync
                                betsSyncPassed = True
                                If verboseDiagnostic Then logDiagnostic(tb, "betsSync passed")
                                ' Each fetched bet is copied into currentBets and compared with
                                ' the bet at the same index in currentBetsOld. Zero bets give
                                ' ReDim Preserve currentBets(-1), an empty array rather than
                                ' Nothing.
                                If Not IsNothing(newBets) Then
                                    newNum = newBets.Length
                                    If Not IsNothing(tb) Then
                                        If newNum <> 0 Then tb.refreshBetsActive = True
                                    End If
                                    ' ReDim Preserve allocates a new array, so currentBetsOld,
                                    ' which still refers to the previous array, keeps the last
                                    ' snapshot for compareBets.
                                    ReDim Preserve currentBets(newNum - 1)
                                    For i = 0 To newNum - 1
                                        currentBets(i) = newBets(i)
                                        compareBets(newBets(i), i)
                                    Next


                                Else
                                    currentBets = Nothing
                                End If
                            End SyncLock

                            lastUpdate = Now
                            ' Called before the recalculation check so a commission rate found now
                            ' takes effect in this same pass.
                            getCommissionRate()

                            ' compareBets only walks the new bets, so a shorter list is caught
                            ' here. Example: three old bets and two new ones equal to the first
                            ' two pass every field check, but the lengths differ and betsChanged
                            ' is set.
                            If IsNothing(currentBets) Then
                                If Not IsNothing(currentBetsOld) Then betsChanged = True
                            ElseIf IsNothing(currentBetsOld) Then
                                betsChanged = True
                            ElseIf currentBets.Length <> currentBetsOld.Length Then
                                betsChanged = True
                            End If

                            If IsNothing(currentBets1) Then
                                If Not IsNothing(currentBets1Old) Then betsChanged = True

                            ElseIf IsNothing(currentBets1Old) Then
                                betsChanged = True
                            ElseIf currentBets1.Length <> currentBets1Old.Length Then
                                betsChanged = True
                            End If


                            ' The new arrays become the snapshot for the next pass.
                            currentBetsOld = currentBets
                            currentBets1Old = currentBets1

                            If prefsHaveChanged Then
                                prefsHaveChanged = False
                                betsChanged = True
                            End If
                            If Not IsNothing(tb) Then
                                ' Recalculates when the bets changed, when there is no result yet,
                                ' or when a commission rate has just arrived; otherwise the
                                ' previous profit and loss is kept.
                                If betsChanged Or IsNothing(marketProfitAndLoss) Or commissionRateChanged Then
                                    If commissionRateChanged Then commissionRateChanged = False

                                    If verboseDiagnostic Then logDiagnostic(tb, "Waiting for profitAndLossSync")
                                    profitAndLossSyncPassed = False
                                    SyncLock profitAndLossSync
                                        profitAndLossSyncPassed = True
                                        If verboseDiagnostic Then logDiagnostic(tb, "profitAndLossSync passed")
                                        ' Main market: matched bets only, commission per the nett
                                        ' preference, and the by-selection table rebuilt.
                                        marketProfitAndLoss = calcProfitAndLoss(currentBets, tb.marketDetails, tb.numberOfWinners, tb.commissionRate, False, False, False, True)
                                    End SyncLock
                                    If verboseDiagnostic Then logDiagnostic(tb, "Waiting for profitAndLossSync")
                                    ' The place market is calculated with three winners, from
                                    ' currentBets1 and the place market details.
                                    If showPlaceMarketSelected Then
                                        SyncLock profitAndLossSync
                                            profitAndLossSyncPassed = True
                                            If verboseDiagnostic Then logDiagnostic(tb, "profitAndLossSync passed")
                                            marketProfitAndLoss1 = calcProfitAndLoss(currentBets1, tb.placeMarketDetails, 3, tb.commissionRate)
                                        End SyncLock
                                    End If
                                    profitAndLossSyncPassed = False
                                End If
                            End If
                            ' Success markers are set only after all the steps above.
                            ' newMarketUpdated turning True here is what lets later calculations
                            ' raise matchedBetsChanged.
                            timedOut = False
                            lastUpdateFailed = False
                            newMarketUpdated = True
                        End SyncLock

                        ' The UI is updated outside currentBetsSync but still inside refreshSync.
                        ' waitForRefresh is set only afterwards, so waiters see the redrawn bets.
                        NotifyUI()
                        removePendingOrders()
                        lastUpdateTime = Now
                        waitForRefresh.Set()
                        Exit Sub

                    Catch ex As Exception
                        lastUpdateFailed = True
                        If Not IsNothing(tb) Then
                            tb.refreshLogAdd("Bets refresh error" & vbLf & ex.ToString)
                        End If

                        ' Timeouts still go to the tab's refresh log and lastErrorMessage, but
                        ' reach the diagnostic log only in verbose mode.
                        If ex.Message <> "TIMEOUT" Then
                            logDiagnostic(tb, "Error updating bets:" & ex.ToString)
                        End If
                        If verboseDiagnostic Then logDiagnostic(tb, "error updating bets: " & ex.ToString)
                        lastErrorMessage = ex.ToString
                        stp.Stop()
                        ' An attempt that failed within 100 ms of its API call starting is
                        ' followed by a one second pause before the retry; slower failures retry
                        ' at once.
                        If stp.ElapsedMilliseconds < 100 Then
                            Thread.Sleep(1000)
                        End If

                    End Try

                Loop
            Catch ex As Exception
            End Try
        End SyncLock

    End Sub

    ''' <summary>
    ''' Fetches the commission rate while the tab still has none. With gotBetfair and no earlier
    ''' failure, a quick call with a 2000 ms timeout is tried. An API_ERROR marks it failed, after
    ''' which each refresh starts the background lookup, one at a time. A rate found sets
    ''' commissionRateChanged so getBets recalculates profit and loss.
    ''' </summary>
    Private Sub getCommissionRate()
        Try
            If Not IsNothing(tb) Then
                If tb.commissionRate = 0 And gotBetfair And getCommissionRateFailed = False Then
                    Try
                        bfGetMarketProfitAndLossResp = bf.getMarketProfitAndLoss(currentMarketId, tb.ausMarket, tb, 2000)
                        lastProfitRefreshResponse = bfGetMarketProfitAndLossResp.errorCode.ToString
                        If bfGetMarketProfitAndLossResp.errorCode = GetMarketProfitAndLossErrorEnum.API_ERROR Then
                            getCommissionRateFailed = True
                        Else
                            commissionRateChanged = True
                            tb.commissionRate = bfGetMarketProfitAndLossResp.commissionApplied
                        End If
                    Catch ex As Exception
                        ' An exception here leaves the failed flag unset, so the quick call is
                        ' tried again on the next refresh.
                        logDiagnostic(tb, "Error retrieving profit and loss:" & ex.ToString)
                    End Try
                End If
                If getCommissionRateFailed Then
                    If Not getCommissionRateInProgress Then
                        Dim getCommRateThread As New Thread(AddressOf getCommissionRateThread)
                        getCommRateThread.IsBackground = True
                        getCommRateThread.Start()
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Background commission lookup with a 30000 ms timeout. The market id is captured first so a
    ''' result arriving after the tab has moved to another market is discarded; the failed flag then
    ''' stays cleared and the quick call is tried for the new market. An exception leaves the failed
    ''' flag set, so the next refresh starts another lookup.
    ''' </summary>
    Private Sub getCommissionRateThread()
        getCommissionRateInProgress = True
        Dim mId As String = currentMarketId

        Try
            bfGetMarketProfitAndLossResp = bf.getMarketProfitAndLoss(currentMarketId, tb.ausMarket, tb, 30000)
            lastProfitRefreshResponse = bfGetMarketProfitAndLossResp.errorCode.ToString

            getCommissionRateFailed = False
            If currentMarketId = mId Then
                If bfGetMarketProfitAndLossResp.errorCode = GetMarketProfitAndLossErrorEnum.API_ERROR Then
                    getCommissionRateFailed = True
                Else
                    commissionRateChanged = True
                    tb.commissionRate = bfGetMarketProfitAndLossResp.commissionApplied
                End If
            End If
        Catch ex As Exception

        End Try

        getCommissionRateInProgress = False
    End Sub


    ''' <summary>
    ''' Passes the time the last bets call or addNewBet began, with the current market, to
    ''' exchAPI.removePendingOrdersByTime; runs after each successful fetch and after a bet is
    ''' added.
    ''' </summary>
    Private Sub removePendingOrders()
        exchAPI.removePendingOrdersByTime(apiCallTime, currentMarketId)
    End Sub


    ''' <summary>
    ''' Inserts a just-placed bet so the display updates before the next fetch. If an earlier tab
    ''' refreshes this market, the bet goes to that tab's refresher, which passes its results to
    ''' clone tabs through NotifyUI. Locks are taken in the same order as in getBets: refreshSync,
    ''' currentBetsSync, betsSync, then profitAndLossSync.
    ''' </summary>
    Public Sub addNewBet(ByVal newBet As PlaceBetsResult, ByVal req As PlaceExchBets)

        Try
            logDiagnostic(tb, "Adding new bet")
            apiCallTime = Now
            For i = 0 To MainForm.TabControl1.TabCount - 1
                Dim tb1 As betfairTabPage = MainForm.TabControl1.TabPages.Item(i)
                If tb1.currentMarketId = currentMarketId And tb1.currentRefreshRate = tb.currentRefreshRate _
                        And tb1.autoRefresh And tb1.thisTabIndex < tb.thisTabIndex _
                        And tb1.IsDisposed = False Then
                    logDiagnostic(tb, "addNewBet() adding bet to other tab")
                    tb1.refreshBetsObj.addNewBet(newBet, req)
                    logDiagnostic(tb, "addNewBet() adding bet to other tab finished")
                    Exit Sub
                End If
            Next


            SyncLock refreshSync
                SyncLock currentBetsSync
                    logDiagnostic(tb, "addNewBet() currentBetsSync passed")
                    Dim u As Integer
                    Dim newBet1 As New MUBet
                    If IsNothing(currentBets) Then
                        u = 0
                    Else
                        u = currentBets.Length
                    End If
                    ' A bet id already in the list is not added again, and nothing is recalculated
                    ' for it.
                    Dim duplicateBet As Boolean = False
                    If Not IsNothing(currentBets) Then
                        For i = 0 To currentBets.Length - 1
                            If currentBets(i).betId = newBet.betId Then
                                duplicateBet = True
                                Exit For
                            End If
                        Next
                    End If

                    If Not duplicateBet Then
                        SyncLock betsSync
                            logDiagnostic(tb, "addNewBet() betsSync passed")
                            ReDim Preserve currentBets(u)
                            newBet1.handicap = req.handicap
                            newBet1.betCategoryType = req.betCategoryType
                            newBet1.betId = newBet.betId
                            newBet1.betPersistenceType = req.betPersistenceType
                            newBet1.size = req.size
                            ' Status follows the matched size. Example: a request of 10 with 10
                            ' matched gives M at the average matched price, 0 matched gives U at
                            ' the requested price, and 4 matched gives MU at the average matched
                            ' price.
                            If newBet.sizeMatched = req.size Then
                                newBet1.betStatus = BetStatusEnum.M
                                newBet1.price = newBet.averagePriceMatched
                            ElseIf newBet.sizeMatched = 0 Then
                                newBet1.betStatus = BetStatusEnum.U
                                newBet1.price = req.price
                            Else
                                newBet1.price = newBet.averagePriceMatched
                                newBet1.betStatus = BetStatusEnum.MU
                            End If
                            newBet1.betType = req.betType
                            newBet1.bspLiability = req.bspLiability
                            newBet1.marketId = req.marketId
                            newBet1.matchedDate = Now
                            newBet1.placedDate = Now
                            newBet1.selectionId = req.selectionId
                            newBet1.transactionId = 0

                            currentBets(u) = newBet1
                            ' Making the new array the snapshot keeps the next fetch from counting
                            ' this bet as a change when it returns the same bets in the same
                            ' order.
                            currentBetsOld = currentBets
                        End SyncLock

                        SyncLock profitAndLossSync
                            logDiagnostic(tb, "addNewBet() profitAndLossSync passed")
                            ' Computed with default options, so unmatched bets are excluded and
                            ' the by-selection table keeps what the last refresh built.
                            marketProfitAndLoss = calcProfitAndLoss(currentBets, tb.marketDetails, tb.numberOfWinners, tb.commissionRate)
                        End SyncLock
                        betsChanged = True
                    End If

                End SyncLock
                If betsChanged Then
                    NotifyUI()
                    logDiagnostic(tb, "addNewBet() notifiedUI")
                    removePendingOrders()
                End If
            End SyncLock
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Compares a fetched bet field by field with the bet at the same index in currentBetsOld. Any
    ''' difference, a missing old list, an index past its end or an exception sets betsChanged. The
    ''' method never clears the flag; getBets clears it at the start of each attempt.
    ''' </summary>
    Private Sub compareBets(ByVal bet As MUBet, ByVal i As Integer)
        Try
            If Not IsNothing(currentBetsOld) Then
                If currentBetsOld.Length < i + 1 Then
                    betsChanged = True
                Else
                    Dim bet1 As MUBet = currentBetsOld(i)
                    If bet.betCategoryType <> bet1.betCategoryType Then
                        betsChanged = True
                    End If
                    If bet.betId <> bet1.betId Then
                        betsChanged = True
                    End If
                    If bet.betPersistenceType <> bet1.betPersistenceType Then
                        betsChanged = True
                    End If
                    If bet.betStatus <> bet1.betStatus Then
                        betsChanged = True
                    End If
                    If bet.betType <> bet1.betType Then
                        betsChanged = True
                    End If
                    If bet.bspLiability <> bet1.bspLiability Then
                        betsChanged = True
                    End If
                    If bet.matchedDate <> bet1.matchedDate Then
                        betsChanged = True
                    End If
                    If bet.price <> bet1.price Then
                        betsChanged = True
                    End If
                    If bet.selectionId <> bet1.selectionId Then
                        betsChanged = True
                    End If
                    If bet.size <> bet1.size Then
                        betsChanged = True
                    End If
                End If
            Else
                betsChanged = True
            End If
        Catch ex As Exception
            betsChanged = True
        End Try
    End Sub

    Private Sub compareBets1(ByVal bet As MUBet, ByVal i As Integer)
        Try
            If Not IsNothing(currentBets1Old) Then
                If currentBets1Old.Length < i + 1 Then
                    betsChanged = True
                Else
                    Dim bet1 As MUBet = currentBets1Old(i)
                    If bet.betCategoryType <> bet1.betCategoryType Then
                        betsChanged = True
                    End If
                    If bet.betId <> bet1.betId Then
                        betsChanged = True
                    End If
                    If bet.betPersistenceType <> bet1.betPersistenceType Then
                        betsChanged = True
                    End If
                    If bet.betStatus <> bet1.betStatus Then
                        betsChanged = True
                    End If
                    If bet.betType <> bet1.betType Then
                        betsChanged = True
                    End If
                    If bet.bspLiability <> bet1.bspLiability Then
                        betsChanged = True
                    End If
                    If bet.matchedDate <> bet1.matchedDate Then
                        betsChanged = True
                    End If
                    If bet.placedDate <> bet1.placedDate Then
                        betsChanged = True
                    End If
                    If bet.price <> bet1.price Then
                        betsChanged = True
                    End If
                    If bet.selectionId <> bet1.selectionId Then
                        betsChanged = True
                    End If
                    If bet.size <> bet1.size Then
                        betsChanged = True
                    End If
                End If
            Else

                betsChanged = True
            End If
        Catch ex As Exception
            betsChanged = True
        End Try
    End Sub


    Private Function getFakeBet(ByVal betId As Long, ByVal transId As Long, ByVal selecId As Integer, ByVal bidType As BetTypeEnum, ByVal size As Decimal, ByVal price As Decimal) As MUBet
        Dim bet As New MUBet

        bet.betStatus = BetStatusEnum.M
        bet.betId = betId
        bet.transactionId = transId
        bet.marketId = currentMarketId
        bet.matchedDate = Now
        bet.selectionId = selecId
        bet.betType = bidType
        bet.size = size
        bet.price = price
        bet.bspLiability = 0
        Return bet
    End Function

    Private Sub addRandomFakeBets(ByVal createNew As Boolean)
        If createNew Then
            Dim rd As New Random
            For i = 0 To 3
                randomOdds(i) = rd.Next(2, 10)
                randomStake(i) = rd.Next(10, 50)
            Next
        End If
        ReDim currentBets(3)
        currentBets(0) = getFakeBet(1, 0, tb.marketDetails.runners(0).selectionId, BetTypeEnum.B, randomStake(0), randomOdds(0))
        currentBets(1) = getFakeBet(2, 0, tb.marketDetails.runners(0).selectionId, BetTypeEnum.L, randomStake(1), randomOdds(1))
        currentBets(2) = getFakeBet(3, 0, tb.marketDetails.runners(1).selectionId, BetTypeEnum.B, randomStake(2), randomOdds(2))
        currentBets(3) = getFakeBet(4, 0, tb.marketDetails.runners(1).selectionId, BetTypeEnum.L, randomStake(3), randomOdds(3))
    End Sub

    ''' <summary>
    ''' Records a simulated bet. Example: stake 10 with 4 matched at average 2.5 stores an unmatched
    ''' part of 6 at odds under the id plus U, and a matched part of 4 at 2.5 under the id plus M.
    ''' Both parts share fakeBetId, which rises by one per call and is returned. A nonzero tOffset
    ''' creates a TickOffset for the selection of the part created last.
    ''' </summary>
    Public Function addFakeBet(ByVal idx As Integer, ByVal bidType As String, ByVal stake As Decimal, _
                    ByVal odds As Decimal, ByVal matchedStake As Decimal, ByVal avgOdds As Decimal, _
                    ByVal tOffset As Integer, ByVal sLoss As Integer) As Long
        SyncLock currentBetsSync
            fakeBetId += 1
            Dim bet As MUBet = Nothing
            If matchedStake < stake Then
                bet = New MUBet
                bet.betStatus = BetStatusEnum.U
                bet.betId = fakeBetId
                bet.marketId = currentMarketId
                bet.matchedDate = Now
                ' idx indexes tb.marketDetails.runners, so it must be a valid runner position.
                bet.selectionId = tb.marketDetails.runners(idx).selectionId
                If bidType = "B" Then
                    bet.betType = BetTypeEnum.B
                Else
                    bet.betType = BetTypeEnum.L
                End If
                bet.size = stake - matchedStake
                bet.price = odds
                bet.bspLiability = 0
                fakeBetsList.Add(fakeBetId.ToString & "U", bet)
            End If
            If matchedStake > 0 Then
                bet = New MUBet
                bet.betStatus = BetStatusEnum.M
                bet.betId = fakeBetId
                bet.marketId = currentMarketId
                bet.matchedDate = Now
                bet.selectionId = tb.marketDetails.runners(idx).selectionId
                If bidType = "B" Then
                    bet.betType = BetTypeEnum.B
                Else
                    bet.betType = BetTypeEnum.L
                End If
                bet.size = matchedStake
                bet.price = avgOdds
                bet.bspLiability = 0
                fakeBetsList.Add(fakeBetId.ToString & "M", bet)
            End If

            If tOffset <> 0 Then
                Dim newTOffset As New TickOffset(fakeBetId, bet.selectionId, "", bidType, tOffset, 100, 100, 0, 100, False, 0, True, True, 0, True, sLoss, True, False, False, 0, True, 1, tb)
            End If
            tb.refreshBetsActive = True
            Return fakeBetId
        End SyncLock
    End Function


    ''' <summary>
    ''' Moves matchedStake from the unmatched part of a simulated bet to its matched part. Nothing
    ''' happens when there is no unmatched part or when matchedStake exceeds what remains. Matching
    ''' the whole remainder removes the unmatched entry, and without an existing matched part a new
    ''' one is created at matchedOdds.
    ''' </summary>
    Public Sub updateFakeBet(ByVal id As Long, ByVal matchedStake As Decimal, ByVal matchedOdds As Decimal)
        SyncLock currentBetsSync

            If fakeBetsList.Contains(id.ToString & "U") Then
                fakeBetsChanged = True
                Dim unMatchedBet As MUBet = fakeBetsList(id.ToString & "U")
                If matchedStake <= unMatchedBet.size Then
                    If matchedStake = unMatchedBet.size Then
                        fakeBetsList.Remove(id.ToString & "U")
                    End If
                    unMatchedBet.size -= matchedStake
                    If fakeBetsList.Contains(id.ToString & "M") Then
                        Dim matchedBet As MUBet = fakeBetsList(id.ToString & "M")
                        ' The new price blends the odds by stake. Example: 4 matched at 3.0, plus
                        ' 6 new at 2.5, gives (8 + 9) / 10 + 1 = 2.7.
                        Dim oldStake As Decimal = matchedBet.size * (matchedBet.price - 1)
                        Dim newStake As Decimal = matchedStake * (matchedOdds - 1)
                        matchedBet.size += matchedStake
                        matchedBet.price = Math.Round(((oldStake + newStake) / matchedBet.size) + 1, 2)
                    Else
                        Dim bet As New MUBet
                        bet.betStatus = BetStatusEnum.M
                        bet.betId = id
                        bet.marketId = unMatchedBet.marketId
                        bet.matchedDate = Now
                        bet.selectionId = unMatchedBet.selectionId
                        bet.betType = unMatchedBet.betType
                        bet.size = matchedStake
                        bet.price = matchedOdds
                        bet.bspLiability = 0
                        fakeBetsList.Add(id.ToString & "M", bet)
                    End If
                End If
            End If
        End SyncLock
    End Sub
    ''' <summary>
    ''' Cancels only the unmatched part; any matched part stays in fakeBetsList.
    ''' </summary>
    Public Sub cancelFakeBet(ByVal id As Long)
        SyncLock currentBetsSync
            If fakeBetsList.Contains(id.ToString & "U") Then
                fakeBetsList.Remove(id.ToString & "U")
            End If
        End SyncLock
    End Sub

    Private Sub addFakeBets()

        Dim line As String
        Dim i As Integer
        Dim itm() As String
        Dim itm1 As BetTypeEnum
        Dim transId As Long
        Try
            i = 0
            FileOpen(1, "\temp\fake_bets.txt", OpenMode.Input, OpenAccess.Read)
            Do
                line = LineInput(1)
                If line <> "" Then
                    itm = Split(line, ",")
                    If itm(1) = "B" Then
                        itm1 = BetTypeEnum.B
                    Else
                        itm1 = BetTypeEnum.L
                    End If
                    ReDim Preserve currentBets(i)
                    transId += 1
                    currentBets(i) = getFakeBet(1, transId, tb.marketDetails.runners(Val(itm(0))).selectionId, itm1, Val(itm(2)), Val(itm(3)))
                    i += 1
                End If
            Loop Until EOF(1) Or line = ""
            FileClose(1)
        Catch ex As Exception
            Try
                FileClose(1)
            Catch

            End Try
        End Try

    End Sub

    Private Sub addFakeBets1()
        ReDim Preserve currentBets(7)
        currentBets(7) = getFakeBet(8, 0, tb.marketDetails.runners(0).selectionId, BetTypeEnum.B, 5.1, 2.02)


    End Sub



    ''' <summary>
    ''' Builds one ProfitAndLoss per runner in marketDetails from bets on the same selection,
    ''' handicap and market, matched ones only unless includeUnmatched is set. Back bets add (price
    ''' - 1) * size to the win total and size to back stake. Lay bets add the same amount to the
    ''' liability and size to lay stake. When lineMarket_ is set, size alone is used. Returns
    ''' Nothing if anything throws, including a repeated selection and handicap pair when the
    ''' by-selection table is built.
    ''' </summary>
    Public Function calcProfitAndLoss(ByVal bets() As MUBet, ByVal marketDetails As Market, ByVal numberOfWinners As Byte, ByVal commissionRate As Decimal, _
            Optional ByVal ignoreCommission As Boolean = False, _
            Optional ByVal ignoreMatchedBetsChanged As Boolean = False, _
            Optional ByVal includeUnmatched As Boolean = False, _
            Optional ByVal createProfitAndLossBySelecId As Boolean = False) As RefreshBets.ProfitAndLoss()
        Dim i, j As Integer
        Dim c As Integer = marketDetails.runners.Length
        Dim stk(c - 1) As Decimal
        Dim prf(c - 1) As Decimal
        Dim pl(c - 1) As Decimal
        Dim pl1(c - 1) As RefreshBets.ProfitAndLoss
        Dim profit, profit2, stake, stake1 As Decimal
        ' nettProfitAndLoss decides whether positive results have commission taken off;
        ' ignoreCommission turns that off for this call.
        Dim nett As Boolean = nettProfitAndLoss
        Dim newMarketMatchedBet As Boolean = False
        If ignoreCommission Then nett = False

        Try
            For i = 0 To c - 1
                profit = 0
                profit2 = 0
                stake = 0
                stake1 = 0
                stk(i) = 0
                prf(i) = 0
                pl(i) = 0
                pl1(i).selectionId = marketDetails.runners(i).selectionId
                pl1(i).handicap = marketDetails.runners(i).handicap
                pl1(i).numberOfWinners = numberOfWinners
                pl1(i).selecName = marketDetails.runners(i).name
                If Not IsNothing(bets) Then
                    For j = 0 To bets.Length - 1

                        ' Matched bets are tracked once per call, during the first runner's pass,
                        ' and only for a tab.
                        If (i = 0) And Not IsNothing(tb) Then
                            If updateMatchedBets(bets(j)) = True Then
                                newMarketMatchedBet = True
                            End If
                        End If
                        ' A bet counts for a runner only when selection, handicap and market all
                        ' match; includeUnmatched takes every status, otherwise only M.
                        If bets(j).selectionId = pl1(i).selectionId And bets(j).handicap = pl1(i).handicap _
                            And bets(j).marketId = marketDetails.marketId _
                            And (((bets(j).betStatus = BetStatusEnum.M) And (Not includeUnmatched)) Or includeUnmatched) Then

                            If bets(j).betType = BetTypeEnum.B Then
                                If Not lineMarket_ Then
                                    ' Each bet's profit is rounded to two decimals before it is
                                    ' summed.
                                    profit += Math.Round((bets(j).price - 1) * bets(j).size, 2)
                                Else
                                    profit += Math.Round(bets(j).size, 2)
                                End If
                                stake1 += bets(j).size
                                pl1(i).totalBackStake += bets(j).size
                            Else
                                If Not lineMarket_ Then
                                    profit2 += Math.Round((bets(j).price - 1) * bets(j).size, 2)
                                Else
                                    profit2 += Math.Round(bets(j).size, 2)
                                End If
                                stake += bets(j).size
                                pl1(i).totalLayStake += bets(j).size
                            End If
                        End If


                    Next
                End If

                ' stk is what runner i's bets gain if it loses, lay stakes minus back stakes; prf
                ' is what they gain if it wins, back profit minus lay liability.
                stk(i) = stake - stake1
                prf(i) = profit - profit2


            Next
            ' A new table is created on each such call, so runners from an earlier market do not
            ' remain.
            If createProfitAndLossBySelecId Then marketProfitAndLossBySelecId = New Hashtable

            For i = 0 To c - 1
                ' Single winner: the runner's own win result plus the losing result of every other
                ' runner. Example: back A 10 at 3.0 and lay B 5 at 2.0 give prf 20 and -5 and stk
                ' -10 and 5, so A winning is 20 + 5 = 25 and B winning is -5 - 10 = -15.
                If numberOfWinners = 1 Then
                    pl(i) = prf(i)
                    For j = 0 To c - 1
                        If j <> i Then
                            pl(i) += stk(j)
                        End If
                    Next
                    pl1(i).ifWinGross = pl(i)

                    ' Commission applies only to positive results. Example: 25 at a 5 percent rate
                    ' becomes 23.75.
                    If pl(i) > 0 And nett Then pl(i) = Math.Round((pl(i) * (1 - (commissionRate / 100))), 2)
                    pl1(i).ifWin = pl(i)

                    pl1(i).ifWin1 = prf(i)
                    pl1(i).ifLoss1 = stk(i)
                    If pl1(i).ifWin1 > 0 And nett Then pl1(i).ifWin1 = Math.Round((pl1(i).ifWin1 * (1 - (commissionRate / 100))), 2)
                    If pl1(i).ifLoss1 > 0 And nett Then pl1(i).ifLoss1 = Math.Round((pl1(i).ifLoss1 * (1 - (commissionRate / 100))), 2)

                Else
                    ' With more than one winner each runner settles on its own, so ifWin and
                    ' ifLoss use only its own bets, while ifWinGross still sums across runners.
                    pl(i) = prf(i)
                    For j = 0 To c - 1
                        If j <> i Then
                            pl(i) += stk(j)
                        End If
                    Next
                    pl1(i).ifWinGross = pl(i)
                    pl1(i).ifWin = prf(i)
                    pl1(i).ifLoss = stk(i)

                    If pl1(i).ifWin > 0 And nett Then pl1(i).ifWin = Math.Round((pl1(i).ifWin * (1 - (commissionRate / 100))), 2)

                    If pl1(i).ifLoss > 0 And nett Then pl1(i).ifLoss = Math.Round((pl1(i).ifLoss * (1 - (commissionRate / 100))), 2)
                    pl1(i).ifWin1 = pl1(i).ifWin
                    pl1(i).ifLoss1 = pl1(i).ifLoss
                End If
                ' Key is selection id and handicap joined with an underscore, matching the
                ' greenUpBets keys.
                If createProfitAndLossBySelecId Then marketProfitAndLossBySelecId.Add(pl1(i).selectionId.ToString & "_" & pl1(i).handicap.ToString, pl1(i))
            Next

            ' Raised only after the market's first successful fetch, so bets found at load time do
            ' not trigger it.
            If newMarketMatchedBet And newMarketUpdated And Not ignoreMatchedBetsChanged Then
                RaiseEvent matchedBetsChanged()
            End If
        Catch ex As Exception
            logDiagnostic(tb, "Error calculating P&L:" & ex.ToString)
            calcProfitAndLoss = Nothing
            Exit Function
        End Try
        Return pl1
    End Function

    ''' <summary>
    ''' For each runner, computes the single bet at the best current price that would make its win
    ''' and loss results equal. It also finds the lowest market-wide outcome if all those bets were
    ''' placed. Runs under profitAndLossSync and does nothing without green up permission or a
    ''' calculated profit and loss.
    ''' </summary>
    Public Sub calcGreenUp()
        Try
            SyncLock profitAndLossSync
                If Not tb.canGreenUp Then Exit Sub
                If IsNothing(marketProfitAndLoss) Then Exit Sub
                Dim pal() As ProfitAndLoss
                Dim c, i As Integer
                Dim cstk As String
                Dim oddsForLayOrderStake, oddsForLayOrderLiability As Decimal
                Dim win, lb, bt, wn, ls, newWin, newLoss As Decimal
                ReDim pal(marketProfitAndLoss.Length - 1)
                marketCanHedge = False
                greenUpBets.Clear()
                ' pal starts from each runner's combined result before commission and collects the
                ' effect of every hedge.
                For i = 0 To marketProfitAndLoss.Length - 1
                    pal(i).ifWin = marketProfitAndLoss(i).ifWinGross
                Next

                For i = 0 To marketProfitAndLoss.Length - 1
                    Dim backOdds, layOdds As Decimal
                    tb.getBestOddsBySelecId(0, marketProfitAndLoss(i).selectionId, backOdds, layOdds)
                    If tb.numberOfWinners = 1 Then
                        win = marketProfitAndLoss(i).ifWin1
                        ls = marketProfitAndLoss(i).ifLoss1
                    Else
                        win = marketProfitAndLoss(i).ifWin
                        ls = marketProfitAndLoss(i).ifLoss
                    End If
                    ' Commission is added back, by dividing by 1 - rate/100, so the hedge is sized
                    ' on gross amounts.
                    If win > 0 And nettProfitAndLoss Then win = Math.Round(win * (100 / (100 - tb.commissionRate)), 2)
                    If ls > 0 And nettProfitAndLoss Then ls = Math.Round(ls * (100 / (100 - tb.commissionRate)), 2)

                    If win = ls Then
                        oddsForLayOrderStake = 0
                        cstk = "L"
                    Else
                        ' Winning more than losing calls for a lay with stake (win - ls) /
                        ' layOdds. Example: win 20, loss -10 and lay odds 3.0 give a lay of 10,
                        ' after which both results are 0. Losing more calls for a back sized on
                        ' the back odds. Missing odds or a stake under 0.01 give no bet.
                        If win > ls Then
                            lb = (win - ls)
                            If layOdds <> 0 Then
                                oddsForLayOrderStake = lb / layOdds
                            Else
                                oddsForLayOrderStake = 0
                            End If
                            cstk = "L"
                            oddsForLayOrderLiability = layOdds
                        Else
                            lb = (ls - win)
                            If backOdds <> 0 Then
                                oddsForLayOrderStake = lb / backOdds
                            Else
                                oddsForLayOrderStake = 0
                            End If
                            cstk = "B"
                            oddsForLayOrderLiability = backOdds
                        End If
                        If oddsForLayOrderStake >= 0.01 Then
                            oddsForLayOrderStake = Math.Round(oddsForLayOrderStake, 2)
                        Else
                            oddsForLayOrderStake = 0
                        End If
                    End If
                    If oddsForLayOrderStake > 0 Then marketCanHedge = True
                    ' bt is the hedge's effect if this runner wins and wn its effect if another
                    ' runner wins. A back pays (odds - 1) * stake and loses the stake; a lay does
                    ' the reverse.
                    If cstk = "B" Then
                        bt = (oddsForLayOrderLiability - 1) * oddsForLayOrderStake
                        wn = oddsForLayOrderStake * -1
                        newWin = win + Math.Round(bt, 2)
                        newLoss = ls - Math.Round(oddsForLayOrderStake, 2)
                    Else
                        bt = (oddsForLayOrderLiability - 1) * oddsForLayOrderStake * -1
                        wn = oddsForLayOrderStake
                        newWin = win + Math.Round(bt, 2)
                        newLoss = ls + Math.Round(oddsForLayOrderStake, 2)
                    End If
                    For j = 0 To pal.Length - 1

                        If j = i Then
                            pal(j).ifWin = pal(j).ifWin + bt
                        Else
                            pal(j).ifWin = pal(j).ifWin + wn
                        End If
                    Next

                    ' The results after the hedge have commission taken off again, on positive
                    ' values only.
                    If newWin > 0 And nettProfitAndLoss Then newWin = Math.Round(newWin * (1 - (tb.commissionRate / 100)), 2)
                    If newLoss > 0 And nettProfitAndLoss Then newLoss = Math.Round(newLoss * (1 - (tb.commissionRate / 100)), 2)
                    greenUpBets.Add(marketProfitAndLoss(i).selectionId.ToString & "_" & marketProfitAndLoss(i).handicap.ToString, _
                        New GreenUpBet(marketProfitAndLoss(i).selectionId.ToString, marketProfitAndLoss(i).handicap, marketProfitAndLoss(i).selecName, _
                        oddsForLayOrderLiability, oddsForLayOrderStake, cstk, win, ls, newWin, newLoss))
                Next
                ' m ends as the lowest runner outcome after every hedge and commission; i = 0
                ' seeds it.
                Dim m As Decimal = 0
                For i = 0 To pal.Length - 1
                    If pal(i).ifWin > 0 And nettProfitAndLoss Then pal(i).ifWin = pal(i).ifWin * (1 - (tb.commissionRate / 100))
                    pal(i).ifWin = Math.Round(pal(i).ifWin, 2)
                    If pal(i).ifWin < m Or i = 0 Then m = pal(i).ifWin
                Next
                marketHedgeAmount = m
                ' lastMarketId comes from the last fetch, so a tab that has switched markets shows
                ' no hedge amount until its bets are fetched.
                If CDbl(tb.currentMarketId) <> lastMarketId Then marketHedgeAmount = 0
            End SyncLock

        Catch ex As Exception
            logDiagnostic(tb, "Calc green up error:" & ex.ToString & vbNewLine & "Bets json:" & exchAPIServer.betsJsonText)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True for a matched bet not seen before on this market, or one whose size or price
    ''' changed, and stores the latest copy. Unmatched bets always return False.
    ''' </summary>
    Private Function updateMatchedBets(ByVal bet As MUBet) As Boolean
        Dim newBet As Boolean = False
        If bet.betStatus = BetStatusEnum.M Then
            Dim key As String = bet.betId.ToString & "_" & bet.transactionId.ToString
            If Not matchedBets.ContainsKey(key) Then
                matchedBets.Add(key, bet)
                newBet = True
            Else
                Dim mb As MUBet = matchedBets(key)
                If bet.size <> mb.size Or bet.price <> mb.price Then
                    newBet = True
                    matchedBets.Remove(key)
                    matchedBets.Add(key, bet)
                End If
            End If
        End If
        Return newBet
    End Function

    ''' <summary>
    ''' Redraws the owner on the UI thread, then copies this refresh's results to every clone tab.
    ''' cloneTabs is snapshotted under its lock so tabs can register while the copies run. Each
    ''' clone receives references to the same arrays, not copies, under its own refreshSync. Its
    ''' waitForRefresh is set even when it is no longer redrawn.
    ''' </summary>
    Private Sub NotifyUI()
        Try
            Dim cloneMarketSelecIds As Integer
            If Not IsNothing(tb) Then
                tb.refreshBetsStartTime = refreshStartTime
                Dim d1 As New betsUpdated(AddressOf tb.UpdateMyBets)
                MainForm.Invoke(d1)
                ' The owner's row count is kept to check the clones after they redraw.
                cloneMarketSelecIds = tb.BetsManData.Rows.Count
            ElseIf Not IsNothing(portfolioSummary) Then
                Dim d1 As New betsUpdated(AddressOf portfolioSummary.betsUpdated)
                MainForm.Invoke(d1)
            End If

            Dim cloneTabsSnapshot As ArrayList
            SyncLock cloneTabsSync
                cloneTabsSnapshot = DirectCast(cloneTabs.Clone(), ArrayList)
            End SyncLock
            If cloneTabsSnapshot.Count <> 0 Then
                Dim i As Integer
                Dim pendingClonesExist As Boolean = False
                For i = 0 To cloneTabsSnapshot.Count - 1
                    Dim d2 As New betsUpdated(AddressOf DirectCast(cloneTabsSnapshot(i), betfairTabPage).UpdateMyBets)

                    SyncLock DirectCast(cloneTabsSnapshot(i), betfairTabPage).refreshBetsObj.refreshSync
                        DirectCast(cloneTabsSnapshot(i), betfairTabPage).refreshBetsObj.timedOut = timedOut
                        DirectCast(cloneTabsSnapshot(i), betfairTabPage).refreshBetsObj.lastUpdateFailed = lastUpdateFailed
                        DirectCast(cloneTabsSnapshot(i), betfairTabPage).refreshBetsObj.currentBets = currentBets
                        DirectCast(cloneTabsSnapshot(i), betfairTabPage).refreshBetsObj.currentBets1 = currentBets1
                        DirectCast(cloneTabsSnapshot(i), betfairTabPage).refreshBetsObj.currentBetsOld = currentBetsOld
                        DirectCast(cloneTabsSnapshot(i), betfairTabPage).refreshBetsObj.currentBets1Old = currentBets1Old
                        DirectCast(cloneTabsSnapshot(i), betfairTabPage).refreshBetsObj.marketProfitAndLoss = marketProfitAndLoss
                        DirectCast(cloneTabsSnapshot(i), betfairTabPage).refreshBetsObj.marketProfitAndLoss1 = marketProfitAndLoss1
                        DirectCast(cloneTabsSnapshot(i), betfairTabPage).refreshBetsObj.marketProfitAndLossBySelecId = marketProfitAndLossBySelecId
                        DirectCast(cloneTabsSnapshot(i), betfairTabPage).refreshBetsObj.betsChanged = betsChanged
                        DirectCast(cloneTabsSnapshot(i), betfairTabPage).refreshBetsObj.lastMarketId = lastMarketId
                        DirectCast(cloneTabsSnapshot(i), betfairTabPage).commissionRate = tb.commissionRate
                        DirectCast(cloneTabsSnapshot(i), betfairTabPage).refreshBetsStartTime = refreshStartTime
                        DirectCast(cloneTabsSnapshot(i), betfairTabPage).refreshBetsActive = True

                        ' Only a clone still showing the same market, refresh rate and place
                        ' market with auto refresh on is redrawn; any other is marked for removal
                        ' below.
                        If (DirectCast(cloneTabsSnapshot(i), betfairTabPage).isDisposed = False) And _
                                (DirectCast(cloneTabsSnapshot(i), betfairTabPage).currentMarketId = currentMarketId) And _
                                (DirectCast(cloneTabsSnapshot(i), betfairTabPage).currentRefreshRate = tb.currentRefreshRate) And _
                                (DirectCast(cloneTabsSnapshot(i), betfairTabPage).showPlaceMarketSelected = tb.showPlaceMarketSelected) And _
                                DirectCast(cloneTabsSnapshot(i), betfairTabPage).autoRefresh Then

                            ' A newly registered clone redraws fully once, even if this refresh
                            ' found no change.
                            If DirectCast(cloneTabsSnapshot(i), betfairTabPage).clonedTabFirstRefresh Then
                                DirectCast(cloneTabsSnapshot(i), betfairTabPage).clonedTabFirstRefresh = False
                                DirectCast(cloneTabsSnapshot(i), betfairTabPage).refreshBetsObj.betsChanged = True
                            End If
                            ' Invoke waits for the clone's redraw, so the row count check below
                            ' sees its result; a mismatch after a change is only logged.
                            DirectCast(cloneTabsSnapshot(i), betfairTabPage).Invoke(d2)
                            If DirectCast(cloneTabsSnapshot(i), betfairTabPage).BetsManData.Rows.Count <> cloneMarketSelecIds And betsChanged Then
                                logDiagnostic(tb, "Bets manager not updated correctly on all tabs.")
                            End If
                        Else
                            pendingClonesExist = True
                        End If

                        DirectCast(cloneTabsSnapshot(i), betfairTabPage).refreshBetsObj.waitForRefresh.Set()
                    End SyncLock

                Next
                ' Stale clones are removed one per pass, restarting the scan each time because
                ' removal shifts the indexes; the loop ends when a pass removes nothing.
                If pendingClonesExist Then
                    Dim PreviousCloneCount As Integer
                    SyncLock cloneTabsSync
                        Do
                            PreviousCloneCount = cloneTabs.Count
                            If cloneTabs.Count <> 0 Then
                                For i = 0 To cloneTabs.Count - 1
                                    If cloneTabs(i).isDisposed _
                                            Or cloneTabs(i).currentMarketId <> currentMarketId _
                                            Or cloneTabs(i).currentRefreshRate <> tb.currentRefreshRate _
                                            Or cloneTabs(i).showPlaceMarketSelected <> tb.showPlaceMarketSelected Then
                                        cloneTabs.Remove(cloneTabs(i))
                                        Exit For
                                    End If
                                Next
                            End If
                        Loop Until PreviousCloneCount = cloneTabs.Count
                    End SyncLock
                End If
            End If


        Catch ex As Exception
            lastErrorMessage = ex.ToString
            logDiagnostic(tb, "Refresh bets (notify UI): " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the handlers added in New, under the same conditions.
    ''' </summary>
    Sub dispose()
        RemoveHandler Preferences.preferencesChanged, AddressOf preferencesChanged
        If Not IsNothing(tb) Then
            RemoveHandler tb.marketLoaded, AddressOf marketLoaded
        End If
        If gotBetdaq And Not IsNothing(tb) Then
            RemoveHandler exchAPI.betdaqOrdersUpdated, AddressOf betdaqOrdersUpdated
        End If
        If gotMatchbook And Not IsNothing(tb) Then
            RemoveHandler exchAPI.valreniaOrdersUpdated, AddressOf valreniaOrdersUpdated
        End If
    End Sub
End Class
