' Fetches exchange prices for one tab on a background thread and hands the decoded results to that
' tab and to any later "clone" tabs that show the same market with the same settings.
' requestRefresh either registers this tab as a clone of an earlier matching tab or starts
' getPrices. getPrices loops until one fetch succeeds, decompresses the main and optional
' place-market prices, tunes the timeout settings, signals the wait handles, and marshals
' pricesUpdated onto the UI thread. The market-id setters empty the per-market hashtables on
' exchAPI under syncObject. NotifyUI gives clone tabs this object's Hashtable instances, so those
' tables are shared across tabs.
Imports System.Threading

Public Class RefreshPrices
    ''' <summary>
    ''' getPricesThread holds the most recent fetch thread, which requestRefresh checks with Join(0)
    ''' before starting another; the underscored fields back the locked properties below.
    ''' </summary>
    Dim getPricesThread As Thread, _currentMarketId As String, _showPlaceMarketSelected As Boolean, _placeMarketId As String
    Public refreshProblem As Boolean
    Public marketPrices, placeMarketPrices As String 'raw compressed prices
    Public marketPricesDecomp, placeMarketPricesDecomp As New DecompressedMarketPrices 'Decompressed, recoded and inverted to facilitate use.  Can contain Aus or Asian prices.
    ''' <summary>
    ''' Hold the price objects that were in effect when this tab first became a clone, so
    ''' restorePriceObjs can put them back once the tab stops matching its source tab.
    ''' </summary>
    Public marketPricesDecompSav, placeMarketPricesDecompSav As DecompressedMarketPrices
    Public asianMarket As Boolean
    Dim _ausMarket As Boolean
    Public tb As betfairTabPage
    Public betfairInterfaceType As Byte
    Public refreshRate As Integer
    Public loggedOut As Boolean
    Public responseTime As Long
    Dim rnd As New Random()
    Dim timedOut As Boolean
    Public totalMatched As Decimal
    Dim bfWeb As New BetfairWeb
    Dim reqXML, exURL As String
    Dim bf As New BetfairAPI(True)
    Public exchAPI As New exchAPI
    ''' <summary>
    ''' Guards the backing fields of all five properties, including the table resets done on a
    ''' market change.
    ''' </summary>
    Dim syncObject As New Object
    Dim pricesUpdating_ As Boolean
    Dim req As System.Net.HttpWebRequest
    ''' <summary>
    ''' Later tabs that take their prices from this object's fetches instead of fetching their own;
    ''' read and change it only under cloneTabsSync.
    ''' </summary>
    Public cloneTabs As New ArrayList
    Public cloneTabsSync As New Object
    ''' <summary>
    ''' Wait handles issued by getPriceRefreshWaitEvent; notifyWaitEvents sets each one after every
    ''' successful fetch, and nothing in this class resets them.
    ''' </summary>
    Dim priceRefreshSignal As New ArrayList
    Dim waitEventSync As New Object
    Public actualRefreshMS As Integer
    Dim refreshSW As New Stopwatch
    ''' <summary>
    ''' Reset at the start of each fetch attempt and set once an attempt succeeds, which lets
    ''' requestRefreshWait block until fresh prices have been delivered.
    ''' </summary>
    Dim waitForRefresh As New ManualResetEvent(False)
    Dim waitForRefreshSync As New Object
    Dim popUpChartVisible As Boolean
    Dim getPricesAPICallActive As Boolean
    Dim tradedVolumesSav, marketDepthsSav, averagePricesSav As Hashtable
    Public Property pricesUpdating As Boolean
        Get
            SyncLock syncObject
                Return pricesUpdating_
            End SyncLock
        End Get
        Set(ByVal Value As Boolean)
            SyncLock syncObject
                pricesUpdating_ = Value
            End SyncLock
        End Set
    End Property
    Public Property ausMarket As Boolean
        Get
            SyncLock syncObject
                Return _ausMarket
            End SyncLock
        End Get
        Set(ByVal Value As Boolean)
            SyncLock syncObject
                _ausMarket = Value
            End SyncLock
        End Set
    End Property
    Public Property showPlaceMarketSelected As Boolean
        Get
            SyncLock syncObject
                Return _showPlaceMarketSelected
            End SyncLock
        End Get
        Set(ByVal Value As Boolean)
            SyncLock syncObject
                _showPlaceMarketSelected = Value
            End SyncLock
        End Set
    End Property
    Public Property currentMarketId As String
        Get
            SyncLock syncObject
                Return _currentMarketId
            End SyncLock
        End Get
        Set(ByVal Value As String)
            ' On a real change with compileExchange 1, the stream subscription moves from the old
            ' market id to the new one. With 2 and streaming on, the new id is stored first, and
            ' subscribeAllMarkets is skipped while the base tab (the parent, or this tab) is
            ' loading a coupon. After either case, the traded volume, average price, depth and
            ' settled tables are replaced with empty ones, so no data from the old market is kept.
            SyncLock syncObject
                If Value <> _currentMarketId Then
                    Select Case compileExchange
                        Case 1
                            If Not IsNothing(exchAPI.bfStream) Then
                                exchAPI.bfStream.unsubscribeMarket(_currentMarketId, False, -1)
                                exchAPI.bfStream.subscribeMarket(Value)
                            End If
                        Case 2
                            If Not IsNothing(exchAPI.bqStream) And My.Settings.streamPrices Then
                                Dim baseTb As betfairTabPage, previousMarketId As String = _currentMarketId
                                _currentMarketId = Value
                                If Not IsNothing(tb.parentTabPage) Then
                                    baseTb = tb.parentTabPage
                                Else
                                    baseTb = tb
                                End If
                                If baseTb.couponIsLoading = False Then exchAPI.bqStream.subscribeAllMarkets()
                            End If
                    End Select
                    Me.exchAPI.tradedVolumes = New Hashtable
                    Me.exchAPI.averagePrices = New Hashtable
                    Me.exchAPI.clearRecentTradedVolumes()
                    Me.exchAPI.marketDepths = New Hashtable 'this will cause the ladder to flash blank
                    Me.exchAPI.settledSelecIds = New Hashtable
                    _currentMarketId = Value
                End If
            End SyncLock
        End Set
    End Property
    Public Property placeMarketId As String
        Get
            SyncLock syncObject
                Return _placeMarketId
            End SyncLock
        End Get
        Set(ByVal Value As String)
            SyncLock syncObject
                ' Same reset as currentMarketId, but for the place-market tables;
                ' clearRecentTradedVolumes is called here as well.
                If Value <> _placeMarketId Then
                    Me.exchAPI.tradedVolumesPlace = New Hashtable
                    Me.exchAPI.averagePricesPlace = New Hashtable
                    Me.exchAPI.clearRecentTradedVolumes()
                    Me.exchAPI.marketDepthsPlace = New Hashtable
                    _placeMarketId = Value
                End If
            End SyncLock
        End Set
    End Property
    Public Sub New(ByVal tb_ As betfairTabPage)
        tb = tb_
    End Sub
    ''' <summary>
    ''' Forwards the request to an earlier tab (lower thisTabIndex) with the same market, refresh
    ''' rate, cross-match setting, place-market choice and layout, where that tab has autoRefresh on
    ''' and this tab has no ladder pop-ups. The recursion ends at the lowest matching tab, which is
    ''' the one that fetches. If nothing matches, a new unsignalled handle is registered here. A
    ''' handle should be passed back to removePriceRefreshWaitEvent on the object whose list holds
    ''' it.
    ''' </summary>
    Public Function getPriceRefreshWaitEvent() As ManualResetEvent
        Dim i As Integer
        Dim loopTab As betfairTabPage
        ' With a single tab there is no other source to share.
        If MainForm.TabControl1.TabCount > 1 Then
            For i = 0 To MainForm.TabControl1.TabCount - 1
                loopTab = MainForm.TabControl1.TabPages(i)
                If (loopTab.currentMarketId = currentMarketId And loopTab.currentRefreshRate = tb.currentRefreshRate And loopTab.autoRefresh = True And loopTab.isCrossMatched = tb.isCrossMatched And loopTab.thisTabIndex < tb.thisTabIndex And loopTab.showPlaceMarketSelected = tb.showPlaceMarketSelected And loopTab.betfairInterfaceType = tb.betfairInterfaceType And tb.ladderPopUpInstances = 0 And loopTab.IsDisposed = False) Then
                    Return loopTab.refreshPricesObj.getPriceRefreshWaitEvent()
                End If
            Next
        End If
        ' The same lock is taken by notifyWaitEvents and removePriceRefreshWaitEvent, so the list
        ' is never changed while it is being iterated.
        SyncLock waitEventSync
            Dim newWaitEvent As New ManualResetEvent(False)
            priceRefreshSignal.Add(newWaitEvent)
            Return newWaitEvent
        End SyncLock
    End Function
    Private Sub notifyWaitEvents()
        SyncLock waitEventSync
            For i = 0 To priceRefreshSignal.Count - 1
                priceRefreshSignal(i).Set()
            Next
        End SyncLock
    End Sub
    Public Sub removePriceRefreshWaitEvent(resetEvent As ManualResetEvent)
        SyncLock waitEventSync
            priceRefreshSignal.Remove(resetEvent)
        End SyncLock
    End Sub
    ''' <summary>
    ''' When the refresh is delegated to another tab, Exit Function returns the default False. A
    ''' caller therefore also sees False in that case and after an exception, not only when a fetch
    ''' is still running.
    ''' </summary>
    Public Function requestRefresh() As Boolean 'returns false if an existing request cannot be cancelled
        Try
            If getPricesFromOtherTab() Then
                If verboseDiagnostic Then logDiagnostic(tb, "getPricesFromOtherTab() returned true", Nothing)
                Exit Function
            End If
            If Not IsNothing(getPricesThread) Then
                Try
                    If verboseDiagnostic Then logDiagnostic(tb, "Joining getPricesThread.", Nothing)
                    ' Join(0) does not wait: it is True only when the previous thread has
                    ' finished, so at most one fetch thread runs per object. A fetch that is still
                    ' running is left alone, and False is returned.
                    If Not getPricesThread.Join(0) Then
                        If verboseDiagnostic Then logDiagnostic(tb, "Failed to join. getPricesApiCallActive is " & exchAPI.apiCallComplete.ToString & ". getRequestDelayComplete = " & exchAPI.getRequestDelayComplete.ToString & ". responseTimeAdded = " & exchAPI.responseTimeAdded.ToString & ". jsonDecoded=" & exchAPI.jsonDecoded.ToString, Nothing)
                        If verboseDiagnostic And exchAPI.jsonDecoded = False Then logDiagnostic(tb, "Raw json:" & exchAPI.pricesJsonText, Nothing)
                        Return False
                    End If
                Catch ex As Exception

                End Try
            End If
            getPricesThread = New Thread(AddressOf getPrices)
            getPricesThread.Name = "Get Prices: " & tb.currentMarket
            ' A background thread does not keep the process alive at exit.
            getPricesThread.IsBackground = True
            getPricesThread.Start()
            Return True
        Catch ex As Exception
            If verboseDiagnostic Then logDiagnostic(tb, "refresh prices: request refresh error" & vbCrLf & ex.ToString, Nothing)
            pricesUpdating = False
        End Try
    End Function
    Private Function getPricesFromOtherTab() As Boolean
        Try
            If MainForm.TabControl1.TabCount > 1 Then
                Dim i As Integer
                Dim loopTab As betfairTabPage
                For i = 0 To MainForm.TabControl1.TabCount - 1
                    loopTab = MainForm.TabControl1.TabPages(i)
                    ' Same match test as getPriceRefreshWaitEvent, plus streaming must be off. The
                    ' first matching earlier tab takes this tab as a clone.
                    If (loopTab.currentMarketId = currentMarketId And loopTab.currentRefreshRate = tb.currentRefreshRate And loopTab.autoRefresh = True And loopTab.isCrossMatched = tb.isCrossMatched And loopTab.thisTabIndex < tb.thisTabIndex And loopTab.showPlaceMarketSelected = tb.showPlaceMarketSelected And loopTab.betfairInterfaceType = tb.betfairInterfaceType And tb.ladderPopUpInstances = 0 And loopTab.IsDisposed = False) And My.Settings.streamPrices = False Then
                        SyncLock loopTab.refreshPricesObj.cloneTabsSync
                            ' savePriceObjs runs only on the first registration, so the saved
                            ' objects are this tab's own ones and not those the source tab hands
                            ' over later. True is returned even when the tab is already
                            ' registered, so no own fetch starts.
                            If loopTab.refreshPricesObj.cloneTabs.Contains(tb) = False Then
                                savePriceObjs()
                                loopTab.refreshPricesObj.cloneTabs.Add(tb)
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
    ''' Calls are serialised by waitForRefreshSync. The first WaitOne waits until some fetch has
    ''' completed; on a fresh object, it blocks until a fetch started elsewhere succeeds. Then a new
    ''' thread is requested every 10 ms until one starts, and the method blocks until that fetch
    ''' sets the event again.
    ''' </summary>
    Public Sub requestRefreshWait()
        SyncLock waitForRefreshSync
            If requestRefreshWaitOtherTab() Then Exit Sub
            waitForRefresh.WaitOne()
            waitForRefresh.Reset()
            While requestRefresh() = False
                Thread.Sleep(10)
            End While
            waitForRefresh.WaitOne()
        End SyncLock
    End Sub
    Private Function requestRefreshWaitOtherTab() As Boolean
        Try
            If MainForm.TabControl1.TabCount > 1 Then
                Dim i As Integer
                Dim loopTab As betfairTabPage
                For i = 0 To MainForm.TabControl1.TabCount - 1
                    loopTab = MainForm.TabControl1.TabPages(i)
                    ' Unlike getPricesFromOtherTab, this test ignores the streaming setting. A
                    ' match registers this tab as a clone where allowed, then waits on the source
                    ' tab through its own requestRefreshWait, recursing down to the tab that
                    ' fetches.
                    If (loopTab.currentMarketId = currentMarketId And loopTab.currentRefreshRate = tb.currentRefreshRate And loopTab.autoRefresh = True And loopTab.isCrossMatched = tb.isCrossMatched And loopTab.showPlaceMarketSelected = tb.showPlaceMarketSelected And loopTab.betfairInterfaceType = tb.betfairInterfaceType And tb.ladderPopUpInstances = 0 And loopTab.thisTabIndex < tb.thisTabIndex And loopTab.IsDisposed = False) Then
                        getPricesFromOtherTab()
                        loopTab.refreshPricesObj.requestRefreshWait()
                        Return True
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
        Return False
    End Function
    Private Sub getPrices()
        ' refreshSW is started once before the retry loop, so actualRefreshMS includes failed
        ' attempts and their back-off sleeps.
        refreshSW.Reset()
        refreshSW.Start()
        Dim sw As New Stopwatch, ladderDepth As Integer
        Do
            Try
                waitForRefresh.Reset()
                ' checkIncludeMarketDepth must run first: it sets ladderDepth and
                ' popUpChartVisible, and checkIncludeTradedVolume reads popUpChartVisible.
                Dim includeMarketDepth As Boolean = checkIncludeMarketDepth(ladderDepth), includeTradedVolume As Boolean = checkIncludeTradedVolume
                pricesUpdating = True : loggedOut = False
                Dim timeout As Integer, prices As String = "", errMsg As String = ""
                ' The timeout is taken from the setting that matches the market type; both
                ' settings are tuned further down.
                If ausMarket = False Then
                    timeout = My.Settings.pricesTimeout
                Else
                    timeout = My.Settings.pricesTimeoutAUS
                End If
                If My.Settings.prices_API = True Then
                    Try
                        timedOut = False
                        If verboseDiagnostic Then logDiagnostic(tb, "getMarketPrices():" & currentMarketId, Nothing)
                        sw.Reset() : sw.Start()
                        priceRequestCount += 1
                        ' With fullMarketDepth on, no request is made here. prices stays empty,
                        ' and marketPrices is not updated in this pass.
                        If My.Settings.fullMarketDepth = False Then
                            getPricesAPICallActive = True
                            errMsg = ""
                            prices = exchAPI.getPrices(currentMarketId, ausMarket, includeMarketDepth, includeTradedVolume, tb, timeout, errMsg, ladderDepth, False)
                            'fullMarketDepth prices will be done in GetCompletedMarkets()
                            'potential cross thread problems here when updating exchAPI.tradedVolumes hashtable while at the same time being used in refreshPrices[placemarket]().
                        End If
                        responseTime = exchAPI.responseTime
                        ' An "API_ERROR" value in errMsg after the call is turned into an
                        ' exception, so the attempt takes the retry path.
                        If errMsg = "API_ERROR" Then Throw New Exception(errMsg)
                        ' allowFastRefresh logs the response time even when verboseDiagnostic is
                        ' off.
                        If allowFastRefresh Then logDiagnostic(tb, "Price refresh response time:" & responseTime.ToString, Nothing)
                    Catch ex As Exception
                        Throw ex
                    Finally
                        ' Cleared in Finally so that a failed call does not leave the flag set.
                        getPricesAPICallActive = False
                    End Try
                    If My.Settings.fullMarketDepth = False Then
                        marketPrices = prices
                        'Consider optimising Decompress routines - bulk of refresh time.
                        marketPricesDecomp.decompressMarketPrices(marketPrices, tb, tb.asianMarket)
                    End If
                    ' On the API path the place market is fetched only in Grid layout, always with
                    ' a ladder depth of 3.
                    If showPlaceMarketSelected And tb.betfairInterfaceType = LayoutType.Grid Then
                        Try
                            timedOut = False : sw.Reset() : sw.Start()
                            If My.Settings.fullMarketDepth = False Then prices = exchAPI.getPrices(placeMarketId, ausMarket, includeMarketDepth, includeTradedVolume, tb, timeout, errMsg, 3, False)
                            If errMsg = "API_ERROR" Then Throw New Exception(errMsg)
                        Catch ex As Exception
                            Throw ex
                        End Try
                        'new multi prices code should not be called now 
                        If My.Settings.fullMarketDepth = False Then
                            placeMarketPrices = prices
                            placeMarketPricesDecomp.decompressMarketPrices(placeMarketPrices, tb, tb.asianMarket)
                        End If
                    End If
                Else
                    ' On the non-API path, each call first waits on reqCounter's throttle. The
                    ' response time is the return value of the bfWeb call, and the prices are read
                    ' from bfWeb afterwards.
                    reqCounter.getRequestDelay(RequestCounter.requestType.getMarketPricesCompressed, My.Settings.throttleLimit, "")
                    responseTime = bfWeb.getMarketPricesCompressed(currentMarketId)
                    totalMatched = bfWeb.totalMatched
                    SyncLock respCounter
                        respCounter.updateExcessCount(Now) 'adjust for excess API delay added
                    End SyncLock
                    marketPrices = bfWeb.marketPrices
                    marketPricesDecomp.decompressMarketPrices(marketPrices, tb, tb.asianMarket)
                    ' Decompression runs before this check. No price data from bfWeb counts as a
                    ' timeout and is retried.
                    If marketPrices = "" Then Throw New Exception("getMarketPricesCompressed (NON API) timed out")
                    ' Here the place market is fetched in any layout, not only Grid.
                    If showPlaceMarketSelected Then
                        reqCounter.getRequestDelay(RequestCounter.requestType.getMarketPricesCompressed, My.Settings.throttleLimit, "")
                        bfWeb.getMarketPricesCompressed(placeMarketId)
                        SyncLock respCounter
                            respCounter.updateExcessCount(Now) 'adjust for excess API delay added
                        End SyncLock
                        placeMarketPrices = bfWeb.marketPrices
                        placeMarketPricesDecomp.decompressMarketPrices(placeMarketPrices, tb, tb.asianMarket)
                        If placeMarketPrices = "" Then Throw New Exception("getMarketPricesCompressed (NON API) timed out")
                    End If
                End If
                ' On every 100th request with auto-adjust on, the timeout shrinks by 10% and is
                ' floored at the minimum. For example, 2000 becomes Int(1800.0) = 1800, or 1900 if
                ' minPricesTimeout is 1900. priceRequestCount is incremented only on the API path
                ' above.
                If ausMarket = False Then
                    If My.Settings.autoAdjustPerformance = True And priceRequestCount Mod 100 = 0 Then
                        My.Settings.pricesTimeout = Int(My.Settings.pricesTimeout * 0.9)
                        If My.Settings.pricesTimeout < My.Settings.minPricesTimeout Then My.Settings.pricesTimeout = My.Settings.minPricesTimeout
                    End If
                Else
                    If My.Settings.autoAdjustPerformanceAUS = True And priceRequestCount Mod 100 = 0 Then
                        My.Settings.pricesTimeoutAUS = Int(My.Settings.pricesTimeoutAUS * 0.9)
                        If My.Settings.pricesTimeoutAUS < My.Settings.minPricesTimeoutAUS Then My.Settings.pricesTimeoutAUS = My.Settings.minPricesTimeoutAUS
                    End If
                End If
                refreshSW.Stop()
                actualRefreshMS = refreshSW.ElapsedMilliseconds 'these refresh speed measures are being calculated incorrectly - the second time this ends a few hundred ms after the start of subsequent calls
                If verboseDiagnostic Then logDiagnostic(tb, "RefreshPrices notifyWaitEvents() running.", Nothing) 'added for fastreq development which causes price to hang
                ' Waiters are woken before the UI update, and calcGreenUp runs before NotifyUI.
                notifyWaitEvents()
                If verboseDiagnostic Then logDiagnostic(tb, "RefreshPrices NotifyUI() running.", Nothing)
                If IsNothing(tb) = False AndAlso IsNothing(tb.refreshBetsObj) = False Then
                    tb.refreshBetsObj.calcGreenUp()
                End If
                NotifyUI()
                ' NotifyUI uses Control.Invoke, which is synchronous, so waitForRefresh is set
                ' only after this tab and its clones have processed the new prices.
                waitForRefresh.Set()
                ' Cleared only on success; while attempts keep failing, pricesUpdating stays True.
                pricesUpdating = False
                Exit Do
            Catch ex As Exception
                ' timedOut is set for any exception, so the growth below applies to every failure.
                ' For example, 19980 plus 50 gives 20030, which is capped to 20000.
                timedOut = True
                failedPriceRequestCount += 1
                ' Each failure adds 50 ms to the timeout in use, pricesTimeout or
                ' pricesTimeoutAUS, up to 20000 ms.
                If ausMarket = False Then
                    If My.Settings.autoAdjustPerformance = True And timedOut = True Then
                        My.Settings.pricesTimeout += 50
                        If My.Settings.pricesTimeout > 20000 Then My.Settings.pricesTimeout = 20000
                    End If
                Else
                    If My.Settings.autoAdjustPerformanceAUS = True And timedOut = True Then
                        My.Settings.pricesTimeoutAUS += 50
                        If My.Settings.pricesTimeoutAUS > 20000 Then My.Settings.pricesTimeoutAUS = 20000
                    End If
                End If
                ' Only pricesTimeout is logged, even for an AUS market.
                If verboseDiagnostic = True Then logDiagnostic(tb, "refresh prices: request refresh error, timeout=" & My.Settings.pricesTimeout & vbCrLf & ex.ToString, Nothing)
                sw.Stop()
                ' A failure within 100 ms of the last sw start backs off for one second, so an
                ' immediate error does not spin the loop.
                If sw.ElapsedMilliseconds < 100 Then Thread.Sleep(1000)
            End Try
        Loop
    End Sub
    ''' <summary>
    ''' Takes the current decoded prices and this object's exchAPI tables before NotifyUI of a
    ''' source tab starts replacing them.
    ''' </summary>
    Public Sub savePriceObjs()
        marketPricesDecompSav = marketPricesDecomp
        placeMarketPricesDecompSav = placeMarketPricesDecomp
        tradedVolumesSav = exchAPI.tradedVolumes
        marketDepthsSav = exchAPI.marketDepths
        averagePricesSav = exchAPI.averagePrices
    End Sub
    ''' <summary>
    ''' Undoes the replacement made by a source tab's NotifyUI once this tab no longer matches it.
    ''' </summary>
    Public Sub restorePriceObjs()
        marketPricesDecomp = marketPricesDecompSav
        placeMarketPricesDecomp = placeMarketPricesDecompSav
        exchAPI.tradedVolumes = tradedVolumesSav
        exchAPI.marketDepths = marketDepthsSav
        exchAPI.averagePrices = averagePricesSav
    End Sub
    Private Sub NotifyUI()
        Try
            ' Updates this tab first, on the UI thread, through MainForm.Invoke.
            Dim d As New pricesUpdated(AddressOf tb.pricesUpdated)
            MainForm.Invoke(d)
            Dim cloneTabsSnapshot As ArrayList
            ' The clone list is copied under the lock, so the Invoke calls below run without
            ' holding cloneTabsSync.
            SyncLock cloneTabsSync
                cloneTabsSnapshot = DirectCast(cloneTabs.Clone(), ArrayList)
            End SyncLock
            If cloneTabsSnapshot.Count <> 0 Then
                Dim i As Integer, cloneTab As betfairTabPage, notifycloneTabsbool As Boolean = False 'cannot notify within loop if we want to cleanup
                For i = 0 To cloneTabsSnapshot.Count - 1
                    cloneTab = cloneTabsSnapshot(i)
                    Dim d2 As New pricesUpdated(AddressOf cloneTab.pricesUpdated)
                    ' The source's objects are assigned before the match test. A clone that no
                    ' longer matches gets its saved objects back in the Else branch.
                    cloneTab.refreshPricesObj.marketPricesDecomp = marketPricesDecomp
                    cloneTab.refreshPricesObj.placeMarketPricesDecomp = placeMarketPricesDecomp
                    cloneTab.refreshPricesObj.exchAPI.tradedVolumes = tb.refreshPricesObj.exchAPI.tradedVolumes
                    cloneTab.refreshPricesObj.exchAPI.marketDepths = tb.refreshPricesObj.exchAPI.marketDepths
                    cloneTab.refreshPricesObj.exchAPI.averagePrices = tb.refreshPricesObj.exchAPI.averagePrices
                    cloneTab.refreshPricesObj.timedOut = False : cloneTab.refreshPricesObj.responseTime = responseTime
                    ' Only clones that still show the same market with the same settings are
                    ' refreshed. Each of the rest is restored and marked for removal.
                    If cloneTab.IsDisposed = False And cloneTab.currentMarketId = currentMarketId And cloneTab.currentRefreshRate = tb.currentRefreshRate And cloneTab.autoRefresh = True And cloneTab.isCrossMatched = tb.isCrossMatched And cloneTab.showPlaceMarketSelected = tb.showPlaceMarketSelected And cloneTab.betfairInterfaceType = tb.betfairInterfaceType And cloneTab.ladderPopUpInstances = 0 Then
                        cloneTab.Invoke(d2)
                    Else
                        cloneTab.refreshPricesObj.restorePriceObjs()
                        notifycloneTabsbool = True
                    End If
                    ' Cleared for every clone, refreshed or not, so none stays flagged as
                    ' updating.
                    cloneTab.refreshPricesObj.pricesUpdating = False
                Next
                ' Removal happens after the loop, on the live list under the lock.
                If notifycloneTabsbool = True Then
                    Dim l As Integer
                    SyncLock cloneTabsSync
                    ' Each pass removes at most one stale tab and restarts, because Remove shifts
                    ' the later indexes. The loop ends on a pass that removes nothing. For
                    ' example, with three clones where the last two are stale, passes remove one,
                    ' then one, then none.
                    Do
                        l = cloneTabs.Count
                        If cloneTabs.Count <> 0 Then
                            For i = 0 To cloneTabs.Count - 1
                                If cloneTabs(i).isDisposed Or cloneTabs(i).currentMarketId <> currentMarketId Or cloneTabs(i).currentRefreshRate <> tb.currentRefreshRate Or cloneTabs(i).showPlaceMarketSelected <> tb.showPlaceMarketSelected Or DirectCast(cloneTabs(i), betfairTabPage).betfairInterfaceType <> tb.betfairInterfaceType Or cloneTabs(i).ladderPopUpInstances <> 0 Then
                                    cloneTabs.Remove(cloneTabs(i))
                                    Exit For
                                End If
                            Next
                        End If
                    Loop Until l = cloneTabs.Count
                    End SyncLock
                End If
            End If
        Catch ex As Exception
            ' Logged without the verbose check. An exception here skips the remaining clones for
            ' this cycle.
            logDiagnostic(tb, "refresh prices notifyUI error: " & ex.ToString, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Defaults to requesting depth, with ladderDepth 3. Any pop-up chart on this tab or on a clone
    ''' keeps both defaults. Otherwise, Grid layout requests depth only with a non-zero market id,
    ''' refreshLadderFullDepth on and ladder pop-ups open, and it uses the ladderDepth setting only
    ''' when pop-ups are open. Other layouts always use the setting and drop the depth request when
    ''' the id is zero or the setting is off. CDbl needs a numeric market id; if it throws,
    ''' getPrices counts the attempt as failed.
    ''' </summary>
    Private Function checkIncludeMarketDepth(ByRef ladderDepth As Integer) As Boolean ' For performance reasons stop requesting ladder prices if they are not needed
        checkIncludeMarketDepth = True : ladderDepth = 3 : popUpChartVisible = False
        If tb.popUpCharts.Count <> 0 Then popUpChartVisible = True
        If popUpChartVisible = False Then
            SyncLock cloneTabsSync
            ' Taken under cloneTabsSync because NotifyUI and getPricesFromOtherTab change the list
            ' from other threads.
            For Each tb_ As betfairTabPage In cloneTabs
                If tb_.popUpCharts.Count <> 0 Then popUpChartVisible = True
            Next
            End SyncLock
        End If
        If popUpChartVisible = False Then
            If tb.betfairInterfaceType = LayoutType.Grid Then 'not very efficient in the case of MultiStake - the axtra depth won't be needed - to review in future versions.
                If CDbl(tb.currentMarketId) = 0 Or My.Settings.refreshLadderFullDepth = False Or tb.ladderPopUpInstances = 0 Then checkIncludeMarketDepth = False
                If tb.ladderPopUpInstances <> 0 Then ladderDepth = My.Settings.ladderDepth
            Else
                If CDbl(tb.currentMarketId) = 0 Or My.Settings.refreshLadderFullDepth = False Then checkIncludeMarketDepth = False
                ladderDepth = My.Settings.ladderDepth
            End If
        End If
    End Function
    ''' <summary>
    ''' In Grid layout, traded volume is skipped only when all three hold: the id is zero, the
    ''' volume setting is off, or no ladder pop-up is open; no Excel sheet needs the average last
    ''' matched price; and the average matched column is hidden. Other layouts skip it when the id
    ''' is zero or the setting is off.
    ''' </summary>
    Private Function checkIncludeTradedVolume() As Boolean
        checkIncludeTradedVolume = True
        If betfairInterfaceType = LayoutType.Grid Then
            If (CDbl(currentMarketId) = 0 Or My.Settings.refreshLadderMarketVolume = False Or tb.ladderPopUpInstances = 0) And Not (tb.excelSheet <> "" And tb.includeAvgLastMatchedPriceInExcel) And My.Settings.avgMatchedPriceColVisible = False Then checkIncludeTradedVolume = False
        Else
            If CDbl(currentMarketId) = 0 Or My.Settings.refreshLadderMarketVolume = False Then checkIncludeTradedVolume = False
        End If
        ' A pop-up chart always forces traded volume; popUpChartVisible comes from the
        ' checkIncludeMarketDepth call made just before.
        If popUpChartVisible Then checkIncludeTradedVolume = True
    End Function
    ''' <summary>
    ''' Matches each tab's pricesUpdated method so that it can be run through Invoke on the UI
    ''' thread.
    ''' </summary>
    Private Delegate Sub pricesUpdated()
End Class
