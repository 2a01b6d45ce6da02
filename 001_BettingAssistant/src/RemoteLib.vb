' Exposes the running application to external clients through a remotable object. Clients register
' delegates that are fanned out when prices, bets, market depth, traded volume or soccer scores
' change. They can also read and drive the main form's tab pages by tab index, where each tab
' holds one market, and place, cancel and query bets through API wrapper objects. Many query and
' command methods take a lock on MainForm.server and then hand the real work to a twin helper
' (suffix 1 or MainThread) through MainForm.Invoke, so the tab page is touched on the UI thread.
' Per-tab strings pushed by the application are kept in fixed arrays that the indexed properties
' read and write.
Imports System.Math
Imports System.Threading
Imports System.ComponentModel

Partial Public Class RemoteLib
    Inherits MarshalByRefObject
    Implements IRemoteLib.IRemoteLib

    ''' <summary>
    ''' Set by openMarket to the event id it was asked to open. Methods that declare a local
    ''' marketId, such as getAllTradedVolume and getMarketDepth, shadow this field and do not read
    ''' it.
    ''' </summary>
    Private marketId As Integer
    ''' <summary>
    ''' These four arrays each have 201 slots, so valid tab indexes run from 0 to 200. A larger or
    ''' negative index throws IndexOutOfRangeException in the indexed properties, and nothing here
    ''' catches it.
    ''' </summary>
    Private horseForm_(200) As String
    Private prices_(200) As String
    Private bets_(200) As String
    ''' <summary>
    ''' Stamped with the local time by the prices setter each time a tab's price string is replaced.
    ''' The lastPriceUpdateTime property can also overwrite it directly.
    ''' </summary>
    Private lastPriceUpdateTime_(200) As DateTime

    ''' <summary>
    ''' Shared API object used by getCommissionRate1 and cancelBet. getBalance, getBet and updateBet
    ''' each build their own instance instead.
    ''' </summary>
    Dim bf As New BetfairAPI(True)

    ''' <summary>
    ''' Used for price, depth and traded-volume fetches, and for switching the streaming objects on
    ''' and off when price subscribers come and go.
    ''' </summary>
    Dim exchAPI As New exchAPI
    ''' <summary>
    ''' getPrices leaves its output in exchAPI properties (marketDepthString, tradedVolumeString).
    ''' Holding this lock across the call and the property read keeps two blocking callers from
    ''' seeing each other's result.
    ''' </summary>
    Private exchAPIResultSync As New Object
    Private startTimes As Hashtable
    Private turnInPlayFlags As Hashtable
    Private startTimesAUS As Hashtable
    Private turnInPlayFlagsAUS As Hashtable
    Private startTimesLastUpdate As DateTime
    ''' <summary>
    ''' Each callback list is an untyped ArrayList of delegates. Contains and Remove rely on
    ''' delegate equality, so registering the same delegate twice is ignored, and removal needs an
    ''' equal delegate.
    ''' </summary>
    Private pricesUpdatedCallBack_ As New ArrayList()

    Private betPlacedCallBack_ As New ArrayList()
    Private getMarketDepthCompleteCallBack_ As New ArrayList
    Private getAllTradedVolumeCompleteCallBack_ As New ArrayList
    Private soccerScoresUpdatedCallBack_ As New ArrayList

    Private multiBetCallBackSync As New Object

    ''' <summary>
    ''' Returning Nothing gives the remoted object an unlimited lease. The remoting lease manager
    ''' then never disconnects it while the host process runs.
    ''' </summary>
    Public Overrides Function InitializeLifetimeService() As Object
            Return Nothing

    End Function

    ' Delegate functions
    Public WriteOnly Property pricesUpdatedCallBack() As IRemoteLib.IRemoteLib.pricesUpdatedDeleg Implements IRemoteLib.IRemoteLib.pricesUpdatedCallBack
        Set(ByVal value As IRemoteLib.IRemoteLib.pricesUpdatedDeleg)
            ' Only new delegates are added, so a client that registers twice is still called once
            ' per update.
            If Not pricesUpdatedCallBack_.Contains(value) Then
                pricesUpdatedCallBack_.Add(value)
                ' With streaming enabled, every new subscriber sets the stream's
                ' comInterfaceConnected flag to True. Setting it again when already on has no
                ' further effect in this code.
                If My.Settings.streamPrices Then
                    ' compileExchange is 2, so only the bqStream branch runs.
                    Select Case compileExchange
                        Case 1
                            exchAPI.bfStream.comInterfaceConnected = True                   'Tell the price streaming object to start providing us with updates
                        Case 2
                            exchAPI.bqStream.comInterfaceConnected = True                   'Tell the price streaming object to start providing us with updates
                    End Select
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Removal is the counterpart of pricesUpdatedCallBack. The stream is switched off only when
    ''' the last subscriber leaves.
    ''' </summary>
    Public WriteOnly Property removePricesUpdatedCallBack() As IRemoteLib.IRemoteLib.pricesUpdatedDeleg Implements IRemoteLib.IRemoteLib.removePricesUpdatedCallBack
        Set(ByVal value As IRemoteLib.IRemoteLib.pricesUpdatedDeleg)
            If pricesUpdatedCallBack_.Contains(value) Then
                pricesUpdatedCallBack_.Remove(value)
                ' `And` evaluates both sides. With two subscribers, removing one leaves Count = 1
                ' and the stream stays on; removing the second drops Count to 0 and turns it off.
                If My.Settings.streamPrices And pricesUpdatedCallBack_.Count = 0 Then
                    Select Case compileExchange
                        Case 1
                            exchAPI.bfStream.comInterfaceConnected = False                  'Tell the price streaming object to stop providing us with updates
                        Case 2
                            exchAPI.bqStream.comInterfaceConnected = False                  'Tell the price streaming object to stop providing us with updates
                    End Select
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Bet-placed, market-depth, traded-volume and soccer-score subscriptions below follow the same
    ''' add-if-absent and remove-if-present pattern. They do not affect streaming.
    ''' </summary>
    Public WriteOnly Property betPlacedCallBack() As IRemoteLib.IRemoteLib.betPlacedDeleg Implements IRemoteLib.IRemoteLib.betPlacedCallBack
        Set(ByVal value As IRemoteLib.IRemoteLib.betPlacedDeleg)
            If Not betPlacedCallBack_.Contains(value) Then
                betPlacedCallBack_.Add(value)
            End If
        End Set
    End Property

    Public WriteOnly Property removeBetPlacedCallBack() As IRemoteLib.IRemoteLib.betPlacedDeleg Implements IRemoteLib.IRemoteLib.removeBetPlacedCallBack
        Set(ByVal value As IRemoteLib.IRemoteLib.betPlacedDeleg)
            If betPlacedCallBack_.Contains(value) Then
                betPlacedCallBack_.Remove(value)
            End If
        End Set
    End Property

    Public WriteOnly Property getMarketDepthCompleteCallBack() As IRemoteLib.IRemoteLib.getMarketDepthCompleteDeleg Implements IRemoteLib.IRemoteLib.getMarketDepthCompleteCallBack
        Set(ByVal value As IRemoteLib.IRemoteLib.getMarketDepthCompleteDeleg)
            If Not getMarketDepthCompleteCallBack_.Contains(value) Then
                getMarketDepthCompleteCallBack_.Add(value)
            End If
        End Set
    End Property

    Public WriteOnly Property removeGetMarketDepthCompleteCallBack() As IRemoteLib.IRemoteLib.getMarketDepthCompleteDeleg Implements IRemoteLib.IRemoteLib.removeGetMarketDepthCompleteCallBack
        Set(ByVal value As IRemoteLib.IRemoteLib.getMarketDepthCompleteDeleg)
            If getMarketDepthCompleteCallBack_.Contains(value) Then
                getMarketDepthCompleteCallBack_.Remove(value)
            End If
        End Set
    End Property
    Public WriteOnly Property getAllTradedVolumeCompleteCallBack() As IRemoteLib.IRemoteLib.getAllTradedVolumeCompleteDeleg Implements IRemoteLib.IRemoteLib.getAllTradedVolumeCompleteCallBack
        Set(ByVal value As IRemoteLib.IRemoteLib.getAllTradedVolumeCompleteDeleg)
            If Not getAllTradedVolumeCompleteCallBack_.Contains(value) Then
                getAllTradedVolumeCompleteCallBack_.Add(value)
            End If
        End Set
    End Property

    Public WriteOnly Property removeGetAllTradedVolumeCompleteCallBack() As IRemoteLib.IRemoteLib.getAllTradedVolumeCompleteDeleg Implements IRemoteLib.IRemoteLib.removeGetAllTradedVolumeCompleteCallBack
        Set(ByVal value As IRemoteLib.IRemoteLib.getAllTradedVolumeCompleteDeleg)
            If getAllTradedVolumeCompleteCallBack_.Contains(value) Then
                getAllTradedVolumeCompleteCallBack_.Remove(value)
            End If
        End Set
    End Property

    Public WriteOnly Property soccerScoresUpdatedCallBack() As IRemoteLib.IRemoteLib.soccerScoresUpdatedDeleg Implements IRemoteLib.IRemoteLib.soccerScoresUpdatedCallBack
        Set(ByVal value As IRemoteLib.IRemoteLib.soccerScoresUpdatedDeleg)
            If Not soccerScoresUpdatedCallBack_.Contains(value) Then
                soccerScoresUpdatedCallBack_.Add(value)
            End If
        End Set
    End Property

    Public WriteOnly Property removeSoccerScoresUpdatedCallBack() As IRemoteLib.IRemoteLib.soccerScoresUpdatedDeleg Implements IRemoteLib.IRemoteLib.removeSoccerScoresUpdatedCallBack
        Set(ByVal value As IRemoteLib.IRemoteLib.soccerScoresUpdatedDeleg)
            If soccerScoresUpdatedCallBack_.Contains(value) Then
                soccerScoresUpdatedCallBack_.Remove(value)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Returns the application-wide programVersion value unchanged.
    ''' </summary>
    Public ReadOnly Property baVersion() As String Implements IRemoteLib.IRemoteLib.baVersion
        Get
            Return programVersion
        End Get
    End Property

    ''' <summary>
    ''' The ip argument is ignored. Every caller gets the same global userName.
    ''' </summary>
    Public Function getUserName(ByVal ip As String) As String Implements IRemoteLib.IRemoteLib.getUserName
        Return userName
    End Function

    ''' <summary>
    ''' Reads the global sessionCurrency each time, so it reflects whatever the current session has
    ''' stored.
    ''' </summary>
    Public ReadOnly Property userCurrency() As String Implements IRemoteLib.IRemoteLib.userCurrency
        Get
            Return sessionCurrency
        End Get
    End Property

    ''' <summary>
    ''' Private delegate types mirror the signatures of the main-thread helpers, because
    ''' MainForm.Invoke needs a delegate. The arguments passed to each Invoke call must match these
    ''' declarations in number, order and type.
    ''' </summary>
    Private Delegate Function backLaySelectionDeleg(ByVal desc As String, ByVal id As String(), ByVal subMarket As String(), ByVal bidType As String(), ByVal odds As String(), ByVal Stake As String(), ByVal fillKillDelay As Decimal, ByVal closeTrade As Boolean, ByVal silent As Boolean, ByVal tickTrade As Boolean, ByVal ignoreMaxLiability As Boolean, ByVal tabIndex As Integer, ByVal waitForResult As Boolean, ByVal token As String(), ByVal keepBetType As Byte()) As String()
    Private Delegate Function getSaddleClothDeleg(ByVal horse As String) As Integer
    Private Delegate Function isAusMarketDeleg(ByVal tabIndex As Integer) As Boolean
    Private Delegate Function getMarketNameDeleg(ByVal tabIndex As Integer) As String
    Private Delegate Function getMarketIdDeleg(ByVal tabIndex As Integer) As Integer
    Private Delegate Function goMarketDeleg(ByVal nde As eventTreeNode, ByVal clearCoupon As Boolean, ByVal autoSelected As Boolean, ByVal tabIndex As Integer) As String
    ''' <summary>
    ''' layFieldDeleg is also used for backField1, whose signature is the same.
    ''' </summary>
    Private Delegate Function layFieldDeleg(ByVal odds As String, ByVal stake As String, ByVal tabIndex As Integer) As String()
    Private Delegate Function cancelAllBetsDeleg(ByVal tabIndex As Integer) As String
    Private Delegate Function cancelBetDeleg(ByVal ref As String, ByVal tabIndex As Integer, ByVal eventId As Integer) As Double
    Private Delegate Sub setKeepBetTypeDeleg(ByVal keepBetType As Integer, ByVal tabIndex As Integer)
    Private Delegate Function getKeepBetTypeDeleg(ByVal tabIndex As Integer) As Integer
    Private Delegate Function getSelectionIdDeleg(ByVal selec As String, ByVal tabIndex As Integer) As String
    Private Delegate Function getSelectionNameDeleg(ByVal selecId As String, ByVal tabIndex As Integer) As String
    Private Delegate Sub setRefreshRateDeleg(ByVal refRate As Double, ByVal tabIndex As Integer)
    Private Delegate Function getRefreshRateDeleg(ByVal tabIndex As Integer) As Double
    Private Delegate Function getCommissionRateDeleg(ByVal tabIndex As Integer) As Decimal
    Private Delegate Function getHorseFormDeleg(ByVal horse As String) As String
    Private Delegate Function getTabCountDeleg() As Integer
    Private Delegate Function getStartTimeDeleg(ByVal tabIndex As Integer) As DateTime
    Private Delegate Function loadQuickPickListDeleg(ByVal marketType As Byte, ByVal tabIndex As Integer, ByVal clearExisting As Boolean) As String
    Private Delegate Function addMarketToQuickPickMainThreadDeleg(ByVal marketId As String, ByVal tabIndex As Integer) As Boolean
    Private Delegate Function clearQuickPickMainThreadDeleg(ByVal tabIndex As Integer) As Boolean
    ''' <summary>
    ''' Declared without Private, unlike its neighbours, and bound to refreshMarkets1 in
    ''' refreshMarkets.
    ''' </summary>
    Delegate Function refreshMarketsDeleg() As String
    Private Delegate Function setQuickPickAutoSelectDeleg(ByVal waitUntilAfterOff As Boolean, ByVal timeBeforeOff As Integer, ByVal tabIndex As Integer) As String

    ''' <summary>
    ''' These four public delegate types back the quick-pick navigation calls, each taking only a
    ''' tab index.
    ''' </summary>
    Public Delegate Function openNextQuickPickMarketDeleg(ByVal tabIndex As Integer) As String
    Public Delegate Function openPreviousMarketDeleg(ByVal tabIndex As Integer) As String
    Public Delegate Function openFirstQuickPickMarketDeleg(ByVal tabIndex As Integer) As String
    Public Delegate Function openLastQuickPickMarketDeleg(ByVal tabIndex As Integer) As String


    Private Delegate Function addTabPageDeleg() As Integer
    Private Delegate Function deleteTabPageDeleg(ByVal tabIndex As Integer) As Integer


    ''' <summary>
    ''' Reads the sport list from the market tree while holding the server lock. Any exception is
    ''' swallowed, and the caller then gets Nothing rather than an empty array.
    ''' </summary>
    Public Function getSports(ByVal ip As String) As String() Implements IRemoteLib.IRemoteLib.getSports
        Dim _selectedSports As String() = Nothing

        Try
            SyncLock MainForm.server
                _selectedSports = MainForm.selectMarketTreeFrm.selectMarketTree.getSports
            End SyncLock
        Catch ex As Exception

        End Try
        Return _selectedSports
    End Function

    ''' <summary>
    ''' Same pattern as getSports, but asks the market tree for the children of eventId. Nothing is
    ''' returned on any error.
    ''' </summary>
    Public Function getEvents(ByVal eventId As Double, ByVal ip As String) As String() Implements IRemoteLib.IRemoteLib.getEvents
        Dim _selectedEvents As String() = Nothing

        Try
            SyncLock MainForm.server
                _selectedEvents = MainForm.selectMarketTreeFrm.selectMarketTree.getEvents(eventId)
            End SyncLock
        Catch ex As Exception

        End Try
        Return _selectedEvents
    End Function

    ''' <summary>
    ''' With waitForResult the fetch runs on the calling thread and the traded-volume string is
    ''' returned. Without it, a background thread is started and "" is returned at once, leaving the
    ''' result to getAllTradedVolumeThread.
    ''' </summary>
    Function getAllTradedVolume(ByVal ip As String, ByVal tabIndex As Integer, ByVal waitForResult As Boolean) As String Implements IRemoteLib.IRemoteLib.getAllTradedVolume
        Try
            Dim _marketDepth As String = ""

            Dim marketId As Integer
            ' getMarketId marshals to the UI thread and returns 0 if the tab cannot be read.
            ' Market 0 is then passed on unchecked.
            marketId = getMarketId(tabIndex)
            If waitForResult Then
                SyncLock exchAPIResultSync
                    ' The third and fourth flags here are False, True, the reverse of
                    ' getMarketDepth's True, False. The answer is read from tradedVolumeString,
                    ' not from _marketDepth.
                    exchAPI.getPrices(marketId, isAusMarket(tabIndex), False, True, Nothing, 30000, _marketDepth, 3, waitForResult)
                    Return exchAPI.tradedVolumeString
                End SyncLock
            Else
                ' IsBackground lets the process exit without waiting for this thread. Market id,
                ' tab index and market flag are resolved here on the calling thread before the
                ' thread starts.
                Dim t As New Thread(AddressOf getAllTradedVolumeThread)
                Dim p As New getAllTradedVolumeParams
                p.marketId = marketId
                p.tabIndex = tabIndex
                p.ausMarket = isAusMarket(tabIndex)
                t.IsBackground = True
                t.Start(p)
            End If

        Catch ex As Exception
            ' Any exception, including one from getMarketId's Invoke, becomes an empty string. The
            ' caller cannot tell it apart from the non-blocking path's normal return.
            Return ""
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Mirrors getAllTradedVolume, but asks getPrices for depth and returns marketDepthString. The
    ''' local streamPrices is set here and is not changed anywhere in the method.
    ''' </summary>
    Function getMarketDepth(ByVal ip As String, ByVal tabIndex As Integer, ByVal waitForResult As Boolean) As String Implements IRemoteLib.IRemoteLib.getMarketDepth
        Dim streamPrices As Boolean = False

        Try
            Dim _marketDepth As String = ""

            Dim marketId As Integer
            marketId = getMarketId(tabIndex)
            If waitForResult Then
                If My.Settings.streamPrices And streamPrices Then
                    Return exchAPI.bfStream.getMarketDepthString(CStr(marketId))
                Else
                    SyncLock exchAPIResultSync
                        ' Runs under exchAPIResultSync, so only one blocking depth or volume
                        ' request uses exchAPI at a time.
                        exchAPI.getPrices(marketId, isAusMarket(tabIndex), True, False, Nothing, 30000, _marketDepth, 3, False)
                        Return exchAPI.marketDepthString
                    End SyncLock
                End If
            Else
                ' Non-blocking request. getMarketDepthThread receives the resolved ids and runs on
                ' a background thread while the caller gets "".
                Dim t As New Thread(AddressOf getMarketDepthThread)
                Dim p As New getMarketDepthParams
                p.marketId = marketId
                p.tabIndex = tabIndex
                p.ausMarket = isAusMarket(tabIndex)
                t.IsBackground = True
                t.Start(p)
            End If

        Catch ex As Exception
            Return ""
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Unlike most commands, this does not take the server lock. It only marshals to the UI thread,
    ''' and -1 signals any failure, including one raised by Invoke itself.
    ''' </summary>
    Function addTabPage() As Integer Implements IRemoteLib.IRemoteLib.addTabPage
        Try
            Dim d As addTabPageDeleg = AddressOf addTabPageMainThread
            Return MainForm.Invoke(d)
        Catch ex As Exception
            Return -1
        End Try
    End Function

    Private Function addTabPageMainThread() As Integer
        Try
            ' A new tab is only created while the market tree is enabled. Otherwise the unchanged
            ' tab count comes back, so a caller can compare counts to see whether a tab was added.
            If MainForm.selectMarketTreeFrm.selectMarketTree.Enabled Then
                MainForm.newTabPage(True)
            End If
            Return MainForm.TabControl1.TabCount
        Catch ex As Exception
            Return -1
        End Try
    End Function

    Public Function deleteTabPage(ByVal tabIndex As Integer) As Integer Implements IRemoteLib.IRemoteLib.deleteTabPage
        Try
            Dim d As deleteTabPageDeleg = AddressOf deleteTabPageMainThread
            Return MainForm.Invoke(d, tabIndex)
        Catch ex As Exception

        End Try
    End Function

    Public Function deleteTabPageMainThread(ByVal tabIndex As Integer) As Integer
        Try
            ' The last remaining tab is never closed. With one tab the call returns 1 and changes
            ' nothing.
            If MainForm.TabControl1.TabCount > 1 Then
                Dim tp As betfairTabPage = MainForm.TabControl1.TabPages(tabIndex)

                ' The selection is moved away before closing: from tab 0 it moves to 1, otherwise
                ' one step left, for example from 3 to 2. This happens whichever tab index is
                ' being deleted.
                If MainForm.TabControl1.SelectedIndex = 0 Then
                    MainForm.TabControl1.SelectedIndex = 1
                Else
                    MainForm.TabControl1.SelectedIndex = MainForm.TabControl1.SelectedIndex - 1
                End If
                ' Closing is left to the page's closeMarket. The count returned afterwards shows
                ' whether the tab was removed.
                tp.closeMarket()
            End If
            Return MainForm.TabControl1.TabCount
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Builds a stub event holding only the event and exchange ids, wraps it in a tree node, and
    ''' lets goMarket1 resolve and open it on the UI thread. The id is then remembered in the
    ''' marketId field.
    ''' </summary>
    Function openMarket(ByVal eventId As Integer, ByVal exchangeId As Integer, ByVal ip As String, ByVal tabIndex As Integer) As String Implements IRemoteLib.IRemoteLib.openMarket
        Dim _selectedSports As String() = Nothing
        Dim res As String
        SyncLock MainForm.server
            Dim _marketData As New BetfairEvent
            _marketData.eventId = eventId
            _marketData.exchangeId = exchangeId
            Dim tn As New eventTreeNode(_marketData, "")

            Dim d As goMarketDeleg = AddressOf goMarket1
            res = MainForm.Invoke(d, tn, True, True, tabIndex)

            marketId = eventId
            Return res
        End SyncLock
    End Function

    ''' <summary>
    ''' Runs on the UI thread. The stub node is swapped for the real node found in the market tree
    ''' by id, so the tab page always gets a fully populated node.
    ''' </summary>
    Function goMarket1(ByVal nde As eventTreeNode, ByVal clearCoupon As Boolean, ByVal autoSelected As Boolean, ByVal tabIndex As Integer) As String
        Dim tp As betfairTabPage = Nothing
        Dim _selectedSports As String() = Nothing
        Dim res As String = ""
        Dim _eventsUpToDate As Boolean

        ' The TabPages indexer throws for an index outside the tab range. Nothing here catches
        ' that, so the exception reaches openMarket's caller through Invoke.
        tp = MainForm.TabControl1.TabPages(tabIndex)
        If Not IsNothing(tp) Then
            Dim testNde As eventTreeNode = MainForm.selectMarketTreeFrm.selectMarketTree.getNodeByMarketId(CInt(nde.bfEvent.eventId), True)
            If Not IsNothing(testNde) Then
                nde = testNde
            Else
                ' An id that the market tree does not know is reported as "INVALID MARKET" without
                ' touching the tab.
                Return "INVALID MARKET"
            End If

            res = tp.goMarket(nde, clearCoupon, autoSelected, False, Nothing)
            ' InStr returns the match position, and any nonzero position counts as True. A
            ' goMarket reply containing the not-found text is therefore normalised to "INVALID
            ' MARKET", while every other reply is passed through.
            If InStr(res, "COM goMarket node not found") Then
                Return "INVALID MARKET"
            Else
                Return res
            End If
        Else
            Return "INVALID MARKET"
        End If
    End Function

    Function layField(ByVal odds As Double, ByVal stake As Double, ByVal ip As String, ByVal tabIndex As Integer) As String() Implements IRemoteLib.IRemoteLib.layField
        Dim _selectedSports As String() = Nothing

        SyncLock MainForm.server
            Dim d As layFieldDeleg = New layFieldDeleg(AddressOf layField1)
            ' Odds and stake are formatted to two decimals before crossing to the UI thread, for
            ' example 3.456 becomes "3.46". Format uses the current culture, so the decimal
            ' separator follows the machine's settings.
            Return MainForm.Invoke(d, Format(odds, "0.00"), Format(stake, "0.00"), tabIndex)
        End SyncLock


    End Function

    ''' <summary>
    ''' Lays the whole field on the tab, then returns the BetRef cell of every BetsData row in row
    ''' order, one entry per row. Rows without a reference yield empty strings.
    ''' </summary>
    Function layField1(ByVal odds As String, ByVal stake As String, ByVal tabIndex As Integer) As String()
        Dim tp As betfairTabPage = Nothing

        Try
            tp = MainForm.TabControl1.TabPages(tabIndex)


            If Not IsNothing(tp) Then
                ' The extra arguments are fixed values chosen by this caller and are passed to the
                ' tab page unchanged.
                tp.layField(odds, stake, False, 3, 0, -2)
                Dim i As Integer
                Dim bets(tp.BetsData.Rows.Count - 1) As String
                For i = 0 To tp.BetsData.Rows.Count - 1
                    bets(i) = tp.BetsData.Rows(i).Item("BetRef").ToString
                Next i
                Return bets
            Else
                Return New String() {"INVALID MARKET"}
            End If
        Catch ex As Exception
            ' On failure the caller gets a one-element array holding the full exception text
            ' instead of bet references.
            Return New String() {ex.ToString}
        End Try
    End Function

    ''' <summary>
    ''' The back counterpart of layField. It uses the same two-decimal formatting and the same
    ''' delegate type, but binds backField1.
    ''' </summary>
    Function backField(ByVal odds As Double, ByVal stake As Double, ByVal ip As String, ByVal tabIndex As Integer) As String() Implements IRemoteLib.IRemoteLib.backField
        Dim _selectedSports As String() = Nothing
        SyncLock MainForm.server
            Dim d As layFieldDeleg = New layFieldDeleg(AddressOf backField1)
            Return MainForm.Invoke(d, Format(odds, "0.00"), Format(stake, "0.00"), tabIndex)
        End SyncLock


    End Function

    Function backField1(ByVal odds As String, ByVal stake As String, ByVal tabIndex As Integer) As String()
        Dim tp As betfairTabPage = Nothing

        Try
            tp = MainForm.TabControl1.TabPages(tabIndex)


            If Not IsNothing(tp) Then
                ' The formatted strings are converted back with CDec. Under the machine's culture
                ' "3.46" round-trips to 3.46.
                tp.backField(False, False, CDec(odds), CDec(stake), True)
                Dim i As Integer
                Dim bets(tp.BetsData.Rows.Count - 1) As String
                For i = 0 To tp.BetsData.Rows.Count - 1
                    bets(i) = tp.BetsData.Rows(i).Item("BetRef").ToString
                Next i
                Return bets
            Else
                Return New String() {"INVALID MARKET"}
            End If
        Catch ex As Exception
            Return New String() {ex.ToString}
        End Try
    End Function

    ''' <summary>
    ''' Shared engine for placeBets. The id, subMarket, bidType, odds and Stake arrays are 1-based
    ''' with slot 0 unused, and id.Length fixes the size of every per-bet array built here.
    ''' </summary>
    Private Function backLaySelection(ByVal desc As String, ByVal id As String(), ByVal subMarket As String(), ByVal bidType As String(), ByVal odds As String(), ByVal Stake As String(), ByVal fillKillDelay As Decimal, ByVal closeTrade As Boolean, ByVal silent As Boolean, ByVal tickTrade As Boolean, ByVal ignoreMaxLiability As Boolean, ByVal tabIndex As Integer, ByVal waitForResult As Boolean, ByVal token As String(), ByVal keepBetType As Byte()) As String()
        Dim tp As betfairTabPage = Nothing
        Dim i, j As Integer
        ' ret gets one slot per element of id, including the unused slot 0. In the fire-and-forget
        ' path no slot is filled, so the caller receives an array of Nothing.
        Dim ret(id.Length - 1) As String
        Dim blnSync As Boolean
        Dim res As MultiBetResults

        ' desc_ is one element shorter and is filled from index 0 (i - 1). The other per-bet
        ' arrays are filled from index 1, matching the incoming arrays.
        Dim desc_(id.Length - 2) As String
        Dim marketId_(id.Length - 1) As String
        Dim place_(id.Length - 1) As String
        Dim fillKillDelay_(id.Length - 1) As Decimal
        Dim keepInPlay(id.Length - 1) As Boolean

        ' blnSync is the inverse of waitForResult. When the caller does not want to wait, multiBet
        ' is given a callback and a flag of True; when it waits, the flag is False and no callback
        ' is passed.
        If waitForResult Then
            blnSync = False
        Else
            blnSync = True
        End If


        tp = MainForm.TabControl1.TabPages(tabIndex)

        ' For two bets id has length 3, so the loop runs for i = 1 and 2. Each bet gets the tab's
        ' current market, an empty place value, the shared fill-or-kill delay and keepInPlay =
        ' True.
        For i = 1 To id.Length - 1
            desc_(i - 1) = desc
            marketId_(i) = tp.currentMarketId
            place_(i) = ""
            fillKillDelay_(i) = fillKillDelay
            keepInPlay(i) = True
        Next i

        If Not IsNothing(tp) Then
            If blnSync Then
                ' The return value of multiBet is discarded here. Results are delivered later
                ' through multiBackLaySelectionCallBack.
                tp.multiBet(desc_, marketId_, subMarket, (id), place_, bidType, odds, Stake, Nothing, keepBetType, Nothing, Nothing, Nothing, fillKillDelay_, keepInPlay, "", False, Nothing, token, True, False, AddressOf multiBackLaySelectionCallBack, True)
            Else
                res = tp.multiBet(desc_, marketId_, subMarket, (id), place_, bidType, odds, Stake, Nothing, keepBetType, Nothing, Nothing, Nothing, fillKillDelay_, keepInPlay, "", False, Nothing, token, False, False, Nothing, True)
                If Not IsNothing(res) Then
                    ' Each result is turned into one string. An updateBets entry is preferred when
                    ' present, giving the new bet id if nonzero, else its result code. Otherwise
                    ' the placed bet's id is used, or its result code when no id was assigned.
                    For j = 0 To res.bets.Length - 1
                        If IsNothing(res.updateBets(j)) Then            'will only happen for BetFair
                            If res.bets(j).betId <> Nothing Then
                                ret(j) = res.bets(j).betId.ToString
                            Else
                                ret(j) = res.bets(j).resultCode.ToString
                            End If
                        Else
                            If res.updateBets(j).newBetId <> 0 Then
                                ret(j) = res.updateBets(j).newBetId.ToString()
                            Else
                                ret(j) = res.updateBets(j).resultCode.ToString
                            End If
                        End If
                    Next j
                End If
            End If
        Else
            ' When the tab is missing, every slot, including slot 0, reads "INVALID MARKET".
            For i = 0 To ret.Length - 1
                ret(i) = "INVALID MARKET"
            Next i
        End If

        Return ret

    End Function

    ''' <summary>
    ''' Client arrays are zero-based, and selecId holds row indexes into the tab's BetsData, not
    ''' exchange selection ids. Each row index is looked up for its SelectionId and SubMarket, and
    ''' the values are copied into 1-based arrays of length selecId.Length + 1 with slot 0 left
    ''' empty.
    ''' </summary>
    Function placeBets(ByVal selecId As Integer(), ByVal betType As String(), ByVal odds As Double(), ByVal stake As Double(), ByVal ip As String, ByVal tabIndex As Integer, ByVal waitForResult As Boolean, ByVal token As String(), ByVal fillKillDelay As Double, ByVal keepBetType As Byte()) As String() Implements IRemoteLib.IRemoteLib.placeBets
        Dim p(14) As Object
        Dim ret As String()
        Dim i As Integer
        Dim tabPage As betfairTabPage = MainForm.TabControl1.TabPages(tabIndex)
        Dim _selectionId(selecId.Length) As String
        Dim _subMarket(selecId.Length) As String
        Dim _place(selecId.Length) As String
        Dim _price(selecId.Length) As String
        Dim _stake(selecId.Length) As String
        Dim keep_In_Play(selecId.Length) As Byte
        For i = 1 To selecId.Length
            ' Example: selecId = {0, 2} makes _selectionId(1) the SelectionId of row 0 and
            ' _selectionId(2) that of row 2. A row index beyond BetsData throws here, before any
            ' bet is sent.
            _selectionId(i) = tabPage.BetsData.Rows(selecId(i - 1)).Item("SelectionId").ToString
            _subMarket(i) = tabPage.BetsData.Rows(selecId(i - 1)).Item("SubMarket").ToString
            _place(i) = betType(i - 1)
            _price(i) = Format(odds(i - 1), "0.00")
            _stake(i) = Format(stake(i - 1), "0.00")
            ' keepBetType is optional. When it is Nothing the bytes stay zero, and p(14) below is
            ' Nothing instead of this array.
            If Not IsNothing(keepBetType) Then
                keep_In_Play(i) = keepBetType(i - 1)
            End If
        Next i
        ' p holds the arguments in backLaySelection's parameter order. By position: closeTrade
        ' False, silent True, tickTrade False, ignoreMaxLiability True. Each is cast back to its
        ' declared type in the call below.
        p(0) = "COM server"
        p(1) = _selectionId
        p(2) = _subMarket
        p(3) = _place
        p(4) = _price
        p(5) = _stake
        p(6) = CDec(fillKillDelay)
        p(7) = False
        p(8) = True
        p(9) = False
        p(10) = True
        p(11) = tabIndex
        p(12) = waitForResult
        p(13) = token
        If Not IsNothing(keepBetType) Then
            p(14) = keep_In_Play
        Else
            p(14) = Nothing
        End If
        ' backLaySelection is called directly on the calling thread. The lock and Invoke used by
        ' other commands are not used here.
        ret = backLaySelection(CStr(p(0)), CType(p(1), String()), CType(p(2), String()), CType(p(3), String()), CType(p(4), String()), CType(p(5), String()), CDec(p(6)), CBool(p(7)), CBool(p(8)), CBool(p(9)), CBool(p(10)), CInt(p(11)), CBool(p(12)), CType(p(13), String()), CType(p(14), Byte()))
        Return ret
    End Function

    ''' <summary>
    ''' Calls every registered price subscriber with the tab index. Each call has its own Try, so a
    ''' failing or disconnected subscriber is logged and the remaining subscribers are still called.
    ''' </summary>
    Sub invokePricesUpdated(ByVal tabIndex As Integer) Implements IRemoteLib.IRemoteLib.invokePricesUpdated

        Try
            If IsNothing(pricesUpdatedCallBack_) Then Exit Sub
            For i = 0 To pricesUpdatedCallBack_.Count - 1
                Try
                    ' The list holds Objects, so the call is late-bound and Invoke is resolved at
                    ' run time on each delegate.
                    pricesUpdatedCallBack_(i).Invoke(tabIndex)
                Catch ex As Exception
                    logDiagnostic(Nothing, ex.ToString, Nothing)
                End Try
            Next i
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The same fan-out as invokePricesUpdated, passing market id, score, scorer, period and time
    ''' through unchanged to each soccer-score subscriber.
    ''' </summary>
    Sub invokeSoccerScoresUpdated(ByVal marketId As Integer, ByVal score As String, ByVal scorer As String, ByVal scorePeriod As Integer, ByVal scoreTime As Integer) Implements IRemoteLib.IRemoteLib.invokeSoccerScoresUpdated

        Try
            If IsNothing(soccerScoresUpdatedCallBack_) Then Exit Sub
            For i = 0 To soccerScoresUpdatedCallBack_.Count - 1
                Try
                    soccerScoresUpdatedCallBack_(i).Invoke(marketId, score, scorer, scorePeriod, scoreTime)
                Catch ex As Exception
                    logDiagnostic(Nothing, ex.ToString, Nothing)
                End Try
            Next i
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try
    End Sub



    ''' <summary>
    ''' A plain per-tab string slot, with no locking or UI-thread marshalling. The value is whatever
    ''' the last writer stored, or Nothing if never set.
    ''' </summary>
    Public Property horseForm(ByVal tabIndex As Integer) As String Implements IRemoteLib.IRemoteLib.horseForm
        Get
            Return horseForm_(tabIndex)
        End Get
        Set(ByVal value As String)
            horseForm_(tabIndex) = value
        End Set
    End Property

    Public Property prices(ByVal tabIndex As Integer) As String Implements IRemoteLib.IRemoteLib.prices
        Get
            Return prices_(tabIndex)
        End Get
        Set(ByVal value As String)
            ' Writing a tab's prices also records the time of the write, so lastPriceUpdateTime
            ' shows how stale that tab's price string is.
            prices_(tabIndex) = value
            lastPriceUpdateTime_(tabIndex) = Now
        End Set
    End Property

    Public Property bets(ByVal tabIndex As Integer) As String Implements IRemoteLib.IRemoteLib.bets
        Get
            Return bets_(tabIndex)
        End Get
        Set(ByVal value As String)
            bets_(tabIndex) = value
        End Set
    End Property

    Public Property lastPriceUpdateTime(ByVal tabIndex As Integer) As DateTime Implements IRemoteLib.IRemoteLib.lastPriceUpdateTime
        Get
            Return lastPriceUpdateTime_(tabIndex)
        End Get
        Set(ByVal value As DateTime)
            lastPriceUpdateTime_(tabIndex) = value
        End Set
    End Property

    ''' <summary>
    ''' Marshals to the UI thread because the helper changes checkbox state on the tab page.
    ''' </summary>
    Public Sub setKeepBetType(ByVal keepBetType As Integer, ByVal ip As String, ByVal tabIndex As Integer) Implements IRemoteLib.IRemoteLib.setKeepBetType
        SyncLock MainForm.server

            Dim d As setKeepBetTypeDeleg = AddressOf setKeepBetType1
            MainForm.Invoke(d, keepBetType, tabIndex)
        End SyncLock
    End Sub

    Sub setKeepBetType1(ByVal keepBetType As Integer, ByVal tabIndex As Integer)
        Dim tp As betfairTabPage = Nothing

        ' Values of 100 or more do not touch the tab. They set the global withdrawRepriceOption to
        ' the value divided by 100, for example 300 gives 3.
        If keepBetType >= 100 Then
            My.Settings.withdrawRepriceOption = keepBetType / 100
        Else
            tp = MainForm.TabControl1.TabPages(tabIndex)
            If Not IsNothing(tp) Then
                ' Codes 0 to 4 leave at most one of the four keep-type checkboxes checked: 0
                ' clears all four and 1 to 4 check exactly one. Codes 5 to 99 and negative codes
                ' change nothing.
                Select Case keepBetType
                    Case 0
                        tp.keepInPlayCheckbox.Checked = False
                        tp.spInPlayCheckBox.Checked = False
                        tp.keepTickOffsetInPlayCB.Checked = False
                        tp.keepTickOffsetSPCB.Checked = False
                    Case 1
                        tp.keepInPlayCheckbox.Checked = True
                        tp.spInPlayCheckBox.Checked = False
                        tp.keepTickOffsetInPlayCB.Checked = False
                        tp.keepTickOffsetSPCB.Checked = False
                    Case 2
                        tp.keepInPlayCheckbox.Checked = False
                        tp.spInPlayCheckBox.Checked = True
                        tp.keepTickOffsetInPlayCB.Checked = False
                        tp.keepTickOffsetSPCB.Checked = False
                    Case 3
                        tp.keepInPlayCheckbox.Checked = False
                        tp.spInPlayCheckBox.Checked = False
                        tp.keepTickOffsetInPlayCB.Checked = True
                        tp.keepTickOffsetSPCB.Checked = False
                    Case 4
                        tp.keepInPlayCheckbox.Checked = False
                        tp.spInPlayCheckBox.Checked = False
                        tp.keepTickOffsetInPlayCB.Checked = False
                        tp.keepTickOffsetSPCB.Checked = True
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' The inverse of setKeepBetType's per-tab codes. The global option set by codes of 100 or more
    ''' is not reported back.
    ''' </summary>
    Function getKeepBetType(ByVal tabIndex As Integer) As Integer Implements IRemoteLib.IRemoteLib.getKeepBetType

        SyncLock MainForm.server
            Dim d As getKeepBetTypeDeleg = AddressOf getKeepBetType1
            Return MainForm.Invoke(d, tabIndex)
        End SyncLock

    End Function

    Function getKeepBetType1(ByVal tabIndex As Integer) As Integer
        Dim tp As betfairTabPage = Nothing

        tp = MainForm.TabControl1.TabPages(tabIndex)
        If Not IsNothing(tp) Then

            ' If several boxes are checked, the first in this order wins: in-play 1, SP 2, tick
            ' offset in-play 3, tick offset SP 4. None checked gives 0.
            If tp.keepInPlayCheckbox.Checked Then
                Return 1
            ElseIf tp.spInPlayCheckBox.Checked Then
                Return 2
            ElseIf tp.keepTickOffsetInPlayCB.Checked Then
                Return 3
            ElseIf tp.keepTickOffsetSPCB.Checked Then
                Return 4
            Else
                Return 0
            End If
        Else
            Return 0
        End If

    End Function

    Public Sub setRefreshRate(ByVal refRate As Double, ByVal ip As String, ByVal tabIndex As Integer) Implements IRemoteLib.IRemoteLib.setRefreshRate
        SyncLock MainForm.server
            Dim d As setRefreshRateDeleg = AddressOf setRefreshRate1
            MainForm.Invoke(d, refRate, tabIndex)
        End SyncLock
    End Sub

    Sub setRefreshRate1(ByVal refRate As Double, ByVal tabIndex As Integer)
        Dim tp As betfairTabPage = Nothing

        tp = MainForm.TabControl1.TabPages(tabIndex)
        If Not IsNothing(tp) Then
            ' The tab page itself interprets and applies the rate.
            tp.setRefreshRate(refRate)
        End If
    End Sub

    ''' <summary>
    ''' Returns 0 when the tab cannot be read. Control.Invoke rethrows an exception from
    ''' getMarketId1 on this thread, where the Try catches it.
    ''' </summary>
    Function getMarketId(ByVal tabIndex As Integer) As Integer Implements IRemoteLib.IRemoteLib.getMarketId
        Try
            SyncLock MainForm.server
                Dim d As getMarketIdDeleg = AddressOf getMarketId1
                Return MainForm.Invoke(d, tabIndex)
            End SyncLock
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' There is no null or range check here. A bad index throws, and the exception is caught by
    ''' getMarketId's handler.
    ''' </summary>
    Function getMarketId1(ByVal tabIndex As Integer) As Integer
        Dim tp As betfairTabPage = MainForm.TabControl1.TabPages(tabIndex)

        Return tp.currentMarketId
    End Function

    Function getMarketName(ByVal tabIndex As Integer) As String Implements IRemoteLib.IRemoteLib.getMarketName
        Try
            SyncLock MainForm.server
                Dim d As getMarketNameDeleg = AddressOf getMarketName1
                Return MainForm.Invoke(d, tabIndex)
            End SyncLock
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the tab's currentMarket text. Errors surface as "" through getMarketName.
    ''' </summary>
    Function getMarketName1(ByVal tabIndex As Integer) As String
        Dim tp As betfairTabPage = MainForm.TabControl1.TabPages(tabIndex)

        Return tp.currentMarket
    End Function

    Function getStartTime(ByVal tabIndex As Integer) As DateTime Implements IRemoteLib.IRemoteLib.getStartTime
        Try
            SyncLock MainForm.server
                Dim d As getStartTimeDeleg = AddressOf getStartTime1
                Return MainForm.Invoke(d, tabIndex)
            End SyncLock
        Catch ex As Exception
            ' Date.MinValue marks a failed lookup, so callers should test for it before using the
            ' value as a start time.
            Return Date.MinValue
        End Try
    End Function

    Function getStartTime1(ByVal tabIndex As Integer) As DateTime
        Dim tp As betfairTabPage = MainForm.TabControl1.TabPages(tabIndex)
        Return tp.eventStart
    End Function

    Function getCommissionRate(ByVal tabIndex As Integer) As Decimal Implements IRemoteLib.IRemoteLib.getCommissionRate
        Try
            SyncLock MainForm.server
                Dim d As getCommissionRateDeleg = AddressOf getCommissionRate1
                Return MainForm.Invoke(d, tabIndex)
            End SyncLock
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' A commission rate cached on the tab is used when it is nonzero. Otherwise the rate is
    ''' fetched through the market profit-and-loss call, and the fetched value is not stored back,
    ''' so later calls fetch it again.
    ''' </summary>
    Function getCommissionRate1(ByVal tabIndex As Integer) As Decimal
        Dim tp As betfairTabPage = MainForm.TabControl1.TabPages(tabIndex)
        Dim profitAndLossResp As GetMarketProfitAndLossResp


        If tp.commissionRate <> 0 Then
            Return tp.commissionRate
        Else
            Try
                ' This API call runs on the UI thread, because getCommissionRate invokes this
                ' helper there, and the remote caller waits for it to finish.
                profitAndLossResp = bf.getMarketProfitAndLoss(CInt(tp.currentMarketId), tp.ausMarket, tp, 10000)
                If profitAndLossResp.errorCode = GetMarketProfitAndLossErrorEnum.OK Then
                    Return CDec(profitAndLossResp.commissionApplied)
                Else
                    ' -1 means the rate could not be fetched, either an error code or an
                    ' exception. The outer getCommissionRate returns 0 only when reading the tab
                    ' itself fails.
                    Return -1
                End If
            Catch ex As Exception
                Return -1
            End Try
        End If
    End Function
    Function getTabCount() As Integer Implements IRemoteLib.IRemoteLib.getTabCount
        Try
            SyncLock MainForm.server
                Dim d As getTabCountDeleg = AddressOf getTabCount1
                Return MainForm.Invoke(d)
            End SyncLock
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Function getTabCount1() As Integer
        ' The raw tab count. Tab indexes passed to the other members run from 0 to this value
        ' minus 1.
        Return MainForm.TabControl1.TabCount
    End Function

    ''' <summary>
    ''' Private and not part of the remote interface. It marshals a name-to-id lookup to the UI
    ''' thread.
    ''' </summary>
    Private Function getSelectionId(ByVal selec As String, ByVal tabIndex As Integer) As String
        SyncLock MainForm.server
            Dim d As getSelectionIdDeleg = AddressOf getSelectionId1
            Return MainForm.Invoke(d, selec, tabIndex)
        End SyncLock
    End Function


    ''' <summary>
    ''' Scans the tab's BetsData rows in order and returns the SelectionId of the first row whose
    ''' Selection text equals selec exactly. If two rows share a name, the earlier row wins; no
    ''' match or any error gives "".
    ''' </summary>
    Function getSelectionId1(ByVal selec As String, ByVal tabIndex As Integer) As String
        Dim tp As betfairTabPage = Nothing
        Dim i As Integer

        Try
            tp = MainForm.TabControl1.TabPages(tabIndex)
            If Not IsNothing(tp) Then
                For i = 0 To tp.BetsData.Rows.Count - 1
                    If tp.BetsData.Rows(i).Item("Selection").ToString = selec Then
                        Return tp.BetsData.Rows(i).Item("SelectionId").ToString
                    End If
                Next i
            End If
        Catch ex As Exception

        End Try
        Return ""

    End Function


    Function getSelectionName(ByVal selecId As String, ByVal tabIndex As Integer) As String Implements IRemoteLib.IRemoteLib.getSelectionName
        SyncLock MainForm.server
            Dim d As getSelectionNameDeleg = AddressOf getSelectionName1
            Return MainForm.Invoke(d, selecId, tabIndex)
        End SyncLock
    End Function

    ''' <summary>
    ''' The reverse lookup of getSelectionId1: it matches the SelectionId text and returns the first
    ''' matching row's Selection name, or "" when none matches.
    ''' </summary>
    Function getSelectionName1(ByVal selecId As String, ByVal tabIndex As Integer) As String
        Dim tp As betfairTabPage = Nothing
        Dim i As Integer

        Try
            tp = MainForm.TabControl1.TabPages(tabIndex)
            If Not IsNothing(tp) Then
                For i = 0 To tp.BetsData.Rows.Count - 1
                    If tp.BetsData.Rows(i).Item("SelectionId").ToString = selecId Then
                        Return tp.BetsData.Rows(i).Item("Selection").ToString
                    End If
                Next i
            End If
        Catch ex As Exception

        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Used by the depth and volume calls. It takes the server lock itself, so those calls acquire
    ''' it once per helper call rather than holding it throughout.
    ''' </summary>
    Private Function isAusMarket(ByVal tabIndex As Integer) As Boolean
        SyncLock MainForm.server
            Dim d As isAusMarketDeleg = AddressOf isAusMarket1
            Return MainForm.Invoke(d, tabIndex)
        End SyncLock
    End Function

    ''' <summary>
    ''' A missing tab or any exception reads as False, the same answer as a non-Australian market.
    ''' </summary>
    Function isAusMarket1(ByVal tabIndex As Integer) As Boolean
        Dim tp As betfairTabPage = Nothing

        Try
            tp = MainForm.TabControl1.TabPages(tabIndex)
            If Not IsNothing(tp) Then
                Return tp.ausMarket
            Else
                Return False
            End If
        Catch ex As Exception

            Return False
        End Try

    End Function

    Public Function getRefreshRate(ByVal ip As String, ByVal tabIndex As Integer) As Double Implements IRemoteLib.IRemoteLib.getRefreshRate
        SyncLock MainForm.server
            Dim d As getRefreshRateDeleg = AddressOf getRefreshRate1
            Return MainForm.Invoke(d, tabIndex)
        End SyncLock
    End Function

    ''' <summary>
    ''' Reads the value of the tab's refreshRate control and converts it to Double. A missing tab
    ''' gives 0.
    ''' </summary>
    Function getRefreshRate1(ByVal tabIndex As Integer) As Double
        Dim tp As betfairTabPage = Nothing

        tp = MainForm.TabControl1.TabPages(tabIndex)
        If Not IsNothing(tp) Then
            Return CDbl(tp.refreshRate.Value)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Serialised with the server lock but not marshalled to the UI thread. processExcelTriggersCOM
    ''' runs on the remote caller's thread with the workbook and worksheet names as given.
    ''' </summary>
    Sub processExcelTriggers(ByVal workbookName As String, ByVal worksheetName As String) Implements IRemoteLib.IRemoteLib.processExcelTriggers
        SyncLock MainForm.server
            processExcelTriggersCOM(workbookName, worksheetName)
        End SyncLock
    End Sub

    ''' <summary>
    ''' The delegate type has only a tab index, so AddressOf binds to the one-argument cancelAllBets
    ''' overload below, not to this method.
    ''' </summary>
    Public Function cancelAllBets(ByVal ip As String, ByVal tabIndex As Integer) As String Implements IRemoteLib.IRemoteLib.cancelAllBets

        SyncLock MainForm.server
            Dim d As cancelAllBetsDeleg = AddressOf cancelAllBets
            Return MainForm.Invoke(d, tabIndex)
        End SyncLock
    End Function

    ''' <summary>
    ''' Asks the tab to cancel its unmatched bets and returns "" without checking the outcome. Only
    ''' a missing tab is reported, as "INVALID MARKET".
    ''' </summary>
    Public Function cancelAllBets(ByVal tabIndex As Integer) As String
        Dim tp As betfairTabPage = Nothing

        tp = MainForm.TabControl1.TabPages(tabIndex)
        If Not IsNothing(tp) Then
            tp.cancelUnmatched(True, "", "", True)
            Return ""
        Else
            Return "INVALID MARKET"
        End If
    End Function

    Public Function cancelBet(ByVal ref As String, ByVal tabIndex As Integer, ByVal ip As String, ByVal eventid As Integer) As Double Implements IRemoteLib.IRemoteLib.cancelBet
        SyncLock MainForm.server
            ' As with cancelAllBets, the three-argument delegate type selects the cancelBet
            ' overload that has no ip parameter.
            Dim d As cancelBetDeleg = AddressOf cancelBet
            Return MainForm.Invoke(d, ref, tabIndex, eventid)
        End SyncLock
    End Function


    ''' <summary>
    ''' Cancels one bet by reference. Val parses the leading number of ref, so "123abc" gives 123
    ''' and "abc" gives 0.
    ''' </summary>
    Public Function cancelBet(ByVal ref As String, ByVal tabIndex As Integer, ByVal eventId As Integer) As Double
        Dim cb(0) As CancelBets
        Dim res As CancelBetsResp
        Dim tp As betfairTabPage = Nothing
        Dim mId As Integer
        Try
            tp = MainForm.TabControl1.TabPages(tabIndex)
            cb(0) = New CancelBets
            cb(0).betId = Val(ref)
            ' An eventId of 0 means "use the market currently open on the tab". Any other value is
            ' sent as the market id as given.
            If eventId = 0 Then
                mId = tp.currentMarketId
            Else
                mId = eventId
            End If

            res = bf.cancelBets(cb, mId, False, 0, tp.ausMarket, 30000)
            ' Returns the size cancelled only when both the request and the first bet result
            ' succeed. Errors, a failed result and exceptions all return 0, the same as a
            ' successful cancel of nothing.
            If CInt(res.errorCode) = 0 Then
                If res.betResults(0).success Then
                    Return res.betResults(0).sizeCancelled
                Else
                    Return 0
                End If
            Else
                Return 0
            End If
        Catch ex As Exception
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Builds a new API object for each call. exchangeId = 2 is passed as a Boolean, so 2 selects
    ''' the alternative exchange and every other id does not.
    ''' </summary>
    Function getBalance(ByVal exchangeId As Integer, ByVal ip As String) As String Implements IRemoteLib.IRemoteLib.getBalance

        SyncLock MainForm.server
            Dim bfAPI As New BetfairAPI(False)
            Try
                Dim accountsFunds As GetAccountFundsResp
                accountsFunds = bfAPI.getAccountFunds(exchangeId = 2, 30000, True, False)
                If CInt(accountsFunds.errorCode) = 0 Then
                    ' The result is three pipe-separated fields: available balance, balance and
                    ' exposure. For example 80, 100 and 20 give "80|100|20". Nothing means the
                    ' call failed or returned an error code.
                    Return accountsFunds.availBalance & "|" & accountsFunds.balance & "|" & accountsFunds.exposure
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                'We end up here when the BetFair server times out. In such case, we return empty result
                Return Nothing
            End Try
        End SyncLock
    End Function
    Function getBet(ByVal ip As String, ByVal ref As String, ByVal exchangeId As Integer) As String Implements IRemoteLib.IRemoteLib.getBet

        SyncLock MainForm.server
            Dim bfAPI As New BetfairAPI(True)
            Dim res As GetBetResp
            Try
                ' Any exception from the lookup is replaced by a new "Timed out" exception,
                ' whatever its real cause. That exception then reaches the remote caller.
                res = bfAPI.getBet(Val(ref), True, True, 30000, True)
            Catch ex As Exception
                Throw New System.Exception("Timed out")
            End Try
            If CInt(res.errorCode) = 0 Then
                ' A bet that has a nonzero BSP liability but no requested size reports the
                ' liability in the requested-size field.
                If res.bet.bspLiability <> 0 AndAlso res.bet.requestedSize = 0 Then
                    res.bet.requestedSize = res.bet.bspLiability
                End If
                ' The reply always has 15 pipe-separated fields with the error code last. The
                ' error branch below keeps the same layout with 14 empty fields, so clients can
                ' split the string by position either way.
                Return res.bet.betId.ToString & "|" & res.bet.avgPrice & "|" & res.bet.betStatus.ToString & "|" & res.bet.betType.ToString & "|" & res.bet.betCategoryType.ToString & "|" & res.bet.matchedDate.ToLocalTime & "|" & res.bet.matchedSize & "|" & res.bet.price & "|" & res.bet.remainingSize & "|" & res.bet.requestedSize & "|" & res.bet.selectionId & "|" & res.bet.selectionName & "|" & res.bet.profitAndLoss & "|" & res.bet.marketId.ToString & "|" & res.errorCode.ToString
            Else
                Return "||||||||||||||" & res.errorCode.ToString
            End If
        End SyncLock
    End Function

    ''' <summary>
    ''' Changes one bet's price and size. The bet is first looked up to learn its market id, because
    ''' updateBets needs it, and the old and new values are sent together as a single update.
    ''' </summary>
    Function updateBet(ByVal ip As String, ByVal ref As String, ByVal oldOdds As Double, ByVal oldStake As Double, ByVal newOdds As Double, ByVal newStake As Double, ByVal exchangeId As Integer) As String Implements IRemoteLib.IRemoteLib.updateBet

        SyncLock MainForm.server
            Dim bfAPI As New BetfairAPI(True)
            Dim ub(0) As UpdateBets
            Dim res As UpdateBetsResp
            ub(0) = New UpdateBets
            ub(0).betId = Val(ref)
            ub(0).newPrice = newOdds
            ub(0).newSize = newStake
            ub(0).oldPrice = oldOdds
            ub(0).oldSize = oldStake
            ' Both calls share one Try, so a failure in either the lookup or the update reaches
            ' the caller as "Timed out".
            Try
                Dim bet As GetBetResp = bfAPI.getBet(Val(ref), exchangeId = 2, False, 30000, True)
                res = bfAPI.updateBets(ub, bet.bet.marketId, False, 0, exchangeId = 2, Nothing, 30000)
            Catch ex As Exception
                Throw New System.Exception("Timed out")
            End Try
            ' Success yields "newBetId|sizeCancelled|resultCode" for the single bet; otherwise
            ' only the error code text is returned. The result is assigned to the function name,
            ' so it is returned when the SyncLock block ends.
            If CInt(res.errorCode) = 0 Then
                updateBet = res.betResults(0).newBetId.ToString & "|" & res.betResults(0).sizeCancelled.ToString & "|" & res.betResults(0).resultCode.ToString
            Else
                updateBet = res.errorCode.ToString
            End If
        End SyncLock
    End Function

    Function loadQuickPickList(ByVal marketType As Byte, ByVal ip As String, ByVal tabIndex As Integer, ByVal clearExisting As Boolean) As String Implements IRemoteLib.IRemoteLib.loadQuickPickList
        SyncLock MainForm.server
            ' The delegate signature binds the three-argument loadQuickPickList overload defined
            ' later in the class.
            Dim d As loadQuickPickListDeleg = AddressOf loadQuickPickList
            Return MainForm.Invoke(d, marketType, tabIndex, clearExisting)
        End SyncLock
    End Function

    Function addMarketToQuickPick(ByVal ip As String, ByVal marketId As String, ByVal tabIndex As Integer) As Boolean Implements IRemoteLib.IRemoteLib.addMarketToQuickPick
        SyncLock MainForm.server
            Dim d As addMarketToQuickPickMainThreadDeleg = AddressOf addMarketToQuickPickMainThread
            Return MainForm.Invoke(d, marketId, tabIndex)
        End SyncLock
    End Function

    ''' <summary>
    ''' Finds the market's tree node by id, adds it to the tab's quick-pick list and re-sorts the
    ''' list after each addition. Any exception on the way gives False.
    ''' </summary>
    Function addMarketToQuickPickMainThread(ByVal marketId As String, ByVal tabIndex As Integer) As Boolean
        Dim tp As betfairTabPage
        Dim nde As eventTreeNode


        Try
            tp = MainForm.TabControl1.TabPages(tabIndex)
            nde = MainForm.selectMarketTreeFrm.selectMarketTree.getNodeByMarketId(marketId, True)
            tp.quickPickList.addMarket(nde)
            tp.sortQuickPickList()
            Return True

        Catch ex As Exception

        End Try
        Return False
    End Function

    Function clearQuickPick(ByVal ip As String, ByVal tabIndex As Integer) As Boolean Implements IRemoteLib.IRemoteLib.clearQuickPick
        SyncLock MainForm.server
            Dim d As clearQuickPickMainThreadDeleg = AddressOf clearQuickPickMainThread
            Return MainForm.Invoke(d, tabIndex)
        End SyncLock
    End Function

    ''' <summary>
    ''' CType throws if the tab is not a betfairTabPage or the index is invalid. The catch then
    ''' turns that into False.
    ''' </summary>
    Private Function clearQuickPickMainThread(ByVal tabIndex As Integer) As Boolean
        Try
            CType(MainForm.TabControl1.TabPages(tabIndex), betfairTabPage).quickPickList.clearList()
            Return True
        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Holds the default date, year 1, until the first refresh. refreshMarkets1 uses that year to
    ''' detect "never refreshed".
    ''' </summary>
    Dim lastRefreshMarketsTime As Date

    Function refreshMarkets(ByVal ip As String) As Boolean Implements IRemoteLib.IRemoteLib.refreshMarkets
        SyncLock MainForm.server
            Dim d As New refreshMarketsDeleg(AddressOf refreshMarkets1)
            Return MainForm.Invoke(d)
        End SyncLock
    End Function

    ''' <summary>
    ''' Throttles market-tree refreshes to one per 120 seconds. Example: after a refresh at
    ''' 10:00:00, a call at 10:01:30 (90 s) is logged and returns False, while one at 10:02:00 (120
    ''' s) runs.
    ''' </summary>
    Function refreshMarkets1() As Boolean
        Try
            Dim elapsedSeconds As Integer = -1
            If lastRefreshMarketsTime.Year <> 1 Then elapsedSeconds = DateDiff(DateInterval.Second, lastRefreshMarketsTime, Now)
            If elapsedSeconds = -1 Or elapsedSeconds >= 120 Then
                MainForm.selectMarketTreeFrm.selectMarketTree.updateComplete = False
                ' The timestamp is taken before listing starts, so a refresh that fails still
                ' counts toward the two-minute wait.
                lastRefreshMarketsTime = Now
                MainForm.selectMarketTreeFrm.selectMarketTree.listMarkets(True)
                ' DoEvents pumps UI messages on this UI thread until the tree reports
                ' updateComplete. There is no time limit; the loop ends only when that flag
                ' becomes True. The result is the tree's lastRefreshSuccess.
                Do
                    Application.DoEvents()
                Loop Until MainForm.selectMarketTreeFrm.selectMarketTree.updateComplete
                Return MainForm.selectMarketTreeFrm.selectMarketTree.lastRefreshSuccess
            Else
                logDiagnostic(Nothing, "refreshMarkets() COM function ignored because last request was less than 2 minutes ago.", Nothing)
            End If
        Catch ex As Exception

        End Try
        Return False
    End Function

    Function openNextQuickPickMarket(ByVal ip As String, ByVal tabIndex As Integer) As String Implements IRemoteLib.IRemoteLib.openNextQuickPickMarket
        SyncLock MainForm.server
            Dim d As openNextQuickPickMarketDeleg = AddressOf openNextQuickPickMarketMainThread
            Return MainForm.Invoke(d, tabIndex)
        End SyncLock
    End Function

    ''' <summary>
    ''' A selecIndex of -1 means nothing is selected, so the first market is chosen. Otherwise the
    ''' index moves forward one step. Example: with 3 items, index 1 becomes 2 and returns "OK",
    ''' while index 2 returns "LAST_MARKET" and stays put.
    ''' </summary>
    Function openNextQuickPickMarketMainThread(ByVal tabIndex As Integer) As String
        Dim tp As betfairTabPage = Nothing

        Try
            tp = MainForm.TabControl1.TabPages(tabIndex)
            If Not IsNothing(tp) Then
                If tp.quickPickList.selecIndex = -1 Then
                    If tp.quickPickList.Items.Count > 0 Then
                        tp.quickPickList.selecIndex = 0
                    Else
                        Return "NO_MARKETS"
                    End If
                Else
                    If tp.quickPickList.selecIndex < tp.quickPickList.Items.Count - 1 Then
                        tp.quickPickList.selecIndex = tp.quickPickList.selecIndex + 1
                    Else
                        Return "LAST_MARKET"
                    End If
                End If
                Return "OK"
            Else
                Return "INVALID_TAB_INDEX"
            End If
        Catch ex As Exception
            Return "UNKNOWN_ERROR"
        End Try
    End Function


    Function openPreviousQuickPickMarket(ByVal ip As String, ByVal tabIndex As Integer) As String Implements IRemoteLib.IRemoteLib.openPreviousQuickPickMarket
        SyncLock MainForm.server
            Dim d As openPreviousMarketDeleg = AddressOf openPreviousQuickPickMarketMainThread
            Return MainForm.Invoke(d, tabIndex)
        End SyncLock
    End Function

    ''' <summary>
    ''' The mirror of next: with nothing selected it jumps to the last market, from index 0 it
    ''' returns "FIRST_MARKET", and otherwise it steps back one.
    ''' </summary>
    Function openPreviousQuickPickMarketMainThread(ByVal tabIndex As Integer) As String
        Dim tp As betfairTabPage = Nothing

        Try
            tp = MainForm.TabControl1.TabPages(tabIndex)
            If Not IsNothing(tp) Then
                If tp.quickPickList.selecIndex = -1 Then
                    If tp.quickPickList.Items.Count > 0 Then
                        tp.quickPickList.selecIndex = tp.quickPickList.Items.Count - 1
                    Else
                        Return "NO_MARKETS"
                    End If
                Else
                    If tp.quickPickList.selecIndex > 0 Then
                        tp.quickPickList.selecIndex = tp.quickPickList.selecIndex - 1
                    Else
                        Return "FIRST_MARKET"
                    End If
                End If
                Return "OK"
            Else
                Return "INVALID_TAB_INDEX"
            End If
        Catch ex As Exception
            Return "UNKNOWN_ERROR"
        End Try
    End Function

    Function openFirstQuickPickMarket(ByVal ip As String, ByVal tabIndex As Integer) As String Implements IRemoteLib.IRemoteLib.openFirstQuickPickMarket
        SyncLock MainForm.server
            Dim d As openFirstQuickPickMarketDeleg = AddressOf openFirstQuickPickMarketMainThread
            Return MainForm.Invoke(d, tabIndex)
        End SyncLock
    End Function

    ''' <summary>
    ''' Selects index 0 whatever was selected before. Only an empty list is reported, as
    ''' "NO_MARKETS".
    ''' </summary>
    Function openFirstQuickPickMarketMainThread(ByVal tabIndex As Integer) As String
        Dim tp As betfairTabPage = Nothing

        Try
            tp = MainForm.TabControl1.TabPages(tabIndex)
            If Not IsNothing(tp) Then
                If tp.quickPickList.Items.Count > 0 Then
                    tp.quickPickList.selecIndex = 0
                Else
                    Return "NO_MARKETS"
                End If
                Return "OK"
            Else
                Return "INVALID_TAB_INDEX"
            End If
        Catch ex As Exception
            Return "UNKNOWN_ERROR"
        End Try
    End Function


    Function openLastQuickPickMarket(ByVal ip As String, ByVal tabIndex As Integer) As String Implements IRemoteLib.IRemoteLib.openLastQuickPickMarket
        SyncLock MainForm.server
            Dim d As openLastQuickPickMarketDeleg = AddressOf openLastQuickPickMarketMainThread
            Return MainForm.Invoke(d, tabIndex)
        End SyncLock
    End Function

    ''' <summary>
    ''' Selects the final item, Items.Count - 1. An empty list gives "NO_MARKETS" and leaves the
    ''' selection unchanged.
    ''' </summary>
    Function openLastQuickPickMarketMainThread(ByVal tabIndex As Integer) As String
        Dim tp As betfairTabPage = Nothing

        Try
            tp = MainForm.TabControl1.TabPages(tabIndex)
            If Not IsNothing(tp) Then
                If tp.quickPickList.Items.Count > 0 Then
                    tp.quickPickList.selecIndex = tp.quickPickList.Items.Count - 1
                Else
                    Return "NO_MARKETS"
                End If
                Return "OK"
            Else
                Return "INVALID_TAB_INDEX"
            End If
        Catch ex As Exception
            Return "UNKNOWN_ERROR"
        End Try
    End Function

    ''' <summary>
    ''' Runs on the UI thread. It refreshes the market list when the tree is 5 or more minutes old,
    ''' optionally empties the quick-pick list, then appends markets of the type chosen by
    ''' marketType. Returns "" on success, "INVALID MARKET" for a missing tab, or the exception
    ''' text.
    ''' </summary>
    Function loadQuickPickList(ByVal marketType As Byte, ByVal tabIndex As Integer, ByVal clearExisting As Boolean) As String
        Dim tp As betfairTabPage
        Dim _eventsUpToDate As Boolean

        Try
            tp = MainForm.TabControl1.TabPages(tabIndex)
            If Not IsNothing(tp) Then

                If DateDiff(DateInterval.Minute, MainForm.selectMarketTreeFrm.selectMarketTree.lastRefreshTime, Now) >= 5 Then
                    MainForm.selectMarketTreeFrm.selectMarketTree.updateComplete = False
                    ' The refresh is started through the tab page, but completion is read from the
                    ' market tree's updateComplete flag. The loop keeps pumping messages until
                    ' that flag becomes True.
                    tp.listMarkets(True, Nothing)
                    Do
                        Application.DoEvents()
                    Loop Until MainForm.selectMarketTreeFrm.selectMarketTree.updateComplete
                End If

                ' With clearExisting False, new markets are appended to whatever the list already
                ' holds, so repeated calls can build up several market types.
                If clearExisting Then
                    tp.quickPickList.clearList()
                End If

                ' Codes 1 to 35 each map to one fixed label passed to addMarkets, together with
                ' the venues-separate setting. Any other code adds nothing and still returns "".
                Select Case marketType

                    Case 1 'UK_WIN
                        tp.addMarkets("UK WIN", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 2 'UK_PLACE
                        tp.addMarkets("UK PLACE", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 3 'IRE_WIN
                        tp.addMarkets("IRE WIN", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 4 'IRE_PLACE
                        tp.addMarkets("IRE PLACE", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 5 'US_WIN
                        tp.addMarkets("US WIN", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 6 'US_PLACE
                        tp.addMarkets("US PLACE", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 7 'AUS_WIN
                        tp.addMarkets("AUS WIN", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 8 'AUS_PLACE
                        tp.addMarkets("AUS PLACE", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 9 'RSA_WIN
                        tp.addMarkets("RSA WIN", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 10 'GREYHOUND_WIN
                        tp.addMarkets("GREYHOUNDS WIN", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 11 'AUS_WIN_GALLOPS
                        tp.addMarkets("AUS WIN GALLOPS", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 12 'AUS_WIN_HARNESS
                        tp.addMarkets("AUS WIN HARNESS", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 13 'AUS_PLACE_GALLOPS
                        tp.addMarkets("AUS PLACE GALLOPS", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 14 'AUS_PLACE_HARNESS
                        tp.addMarkets("AUS PLACE HARNESS", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 15 'NZL_WIN
                        tp.addMarkets("NZL WIN", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 16 'NZL_PLACE
                        tp.addMarkets("NZL PLACE", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 17 'NZL_WIN_GALLOPS
                        tp.addMarkets("NZL WIN GALLOPS", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 18 'NZL_WIN_HARNESS
                        tp.addMarkets("NZL WIN HARNESS", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 19 'RSA_PLACE
                        tp.addMarkets("RSA PLACE", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")

                    Case 20 'UAE_WIN
                        tp.addMarkets("UAE WIN", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 21 'UAE_PLACE
                        tp.addMarkets("UAE PLACE", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 22 'FRA_WIN
                        tp.addMarkets("FRA WIN", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 23 'FRA_PLACE
                        tp.addMarkets("FRA PLACE", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 24 'GER_WIN
                        tp.addMarkets("GER WIN", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 25 'GER_PLACE
                        tp.addMarkets("GER PLACE", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 26 'GREYHOUND_PLACE
                        tp.addMarkets("GREYHOUNDS PLACE", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 27 'GREYHOUND_WIN_BAGS
                        tp.addMarkets("GREYHOUNDS WIN BAGS", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 28 'GREYHOUND_WIN_EVENING
                        tp.addMarkets("GREYHOUNDS WIN EVENING", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 29 'GREYHOUND_WIN_TELEVISED
                        tp.addMarkets("GREYHOUNDS WIN TELEVISED", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 30 'GREYHOUND_AUS_WIN
                        tp.addMarkets("AUS GREYHOUNDS WIN", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 31 'GREYHOUND_FC
                        tp.addMarkets("GREYHOUNDS FC", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 32 'SOCCER
                        tp.addMarkets("SOCCER", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 33 'SOCCER_CORRECT_SCORE
                        tp.addMarkets("SOCCER CS", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 34 'TENNIS
                        tp.addMarkets("TENNIS", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                    Case 35 'BASEBALL
                        tp.addMarkets("MLB BASEBALL", My.Settings.autoLoadMarketsVenuesSeparate, False, Nothing, False, "")
                End Select
            Else
                Return "INVALID MARKET"
            End If


        Catch ex As Exception
            Return ex.ToString
        End Try
        Return ""

    End Function

    Function setQuickPickAutoSelect(ByVal waitUntilAfterOff As Boolean, ByVal timeBeforeOff As Integer, ByVal ip As String, ByVal tabIndex As Integer) As String Implements IRemoteLib.IRemoteLib.setQuickPickAutoSelect
        SyncLock MainForm.server
            Dim d As setQuickPickAutoSelectDeleg = AddressOf setQuickPickAutoSelect
            Return MainForm.Invoke(d, waitUntilAfterOff, timeBeforeOff, tabIndex)
        End SyncLock
    End Function

    ''' <summary>
    ''' Applies the tab's after-off and auto-select settings and copies them to two main-form menu
    ''' checkmarks. Those checkmarks therefore reflect whichever tab was changed last.
    ''' </summary>
    Function setQuickPickAutoSelect(ByVal waitUntilAfteractualOff As Boolean, ByVal timeBeforeOff As Integer, ByVal tabIndex As Integer) As String
        Dim tp As betfairTabPage

        Try
            tp = MainForm.TabControl1.TabPages(tabIndex)
            If Not IsNothing(tp) Then
                tp.waitUntilAfterActualOff = waitUntilAfteractualOff
                MainForm.MenuItem59.Checked = tp.waitUntilAfterActualOff
                ' A timeBeforeOff of -1 turns auto-select off and clears the offset. Any other
                ' value, for example 5, is stored as the offset and turns auto-select on.
                If timeBeforeOff <> -1 Then
                    tp.selectMarketOffset = timeBeforeOff
                    tp.autoSelectMarkets = True
                Else
                    tp.selectMarketOffset = Nothing
                    tp.autoSelectMarkets = False
                End If

                MainForm.MenuItem30.Checked = tp.autoSelectMarkets

                ' Refreshes the tab's quick-pick indicators so they show the settings just
                ' applied.
                tp.updateQuickPickIndicators()
            Else
                Return "INVALID MARKET"
            End If
        Catch ex As Exception
            Return ex.ToString
        End Try
        Return ""
    End Function
End Class
