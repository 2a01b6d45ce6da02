' Lets COM clients drive a separately running betting application through .NET remoting. The
' constructor reads the port, registers an IPC channel and gets a proxy to the remote object.
' Every public member then calls Init and forwards to the proxy, passing the current tabIndex and
' the loopback address. Replies come back as delimited strings, which are split on "|", "~", ":"
' and line feeds into Price, Bet, BetDetail, MarketDepthSelection and TradedVolumeSelection
' objects, with numbers converted by getVal. Server notifications reach the Listener's callbacks,
' pass to the server* handlers here, are filtered by tab index and are raised again as this
' class's events.
Imports IRemoteLib
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Runtime.Remoting.Channels
''' <summary>
''' Exposes the events declared below to COM clients through the baEvents source interface, so each
''' event must match a member of that interface by name and signature.
''' </summary>
<ComSourceInterfaces(GetType(baEvents))>
Public Class ComClass
    ''' <summary>
    ''' Remoting proxy set in Init; it stays Nothing until Init has got that far, so members that
    ''' use it without a Try throw to the COM caller in that case.
    ''' </summary>
    Dim server As IRemoteLib.IRemoteLib
    ''' <summary>
    ''' Loopback address passed to every server call that takes an IP; nothing in this class changes
    ''' it, and setIPAddress uses only its port argument.
    ''' </summary>
    Dim serverIP As String = "127.0.0.1"
    ''' <summary>
    ''' Comes from ServerPort.config, or is "9000" by default, and forms part of both the client
    ''' channel's port name and the server URL in Init.
    ''' </summary>
    Dim serverPort As String

    ''' <summary>
    ''' Used only on this side, by getPrices, to decide whether non-runner records are returned; it
    ''' is never sent to the server.
    ''' </summary>
    Dim inclNonRunners As Boolean = False
    ''' <summary>
    ''' Cached copy returned by the withdrawRepriceOption getter; the server receives this value
    ''' multiplied by 100 instead.
    ''' </summary>
    Dim withDrawRepriceOption_ As Integer = 0
    ''' <summary>
    ''' Captured once per successful Init from the current culture and read by getVal to decide
    ''' whether commas need converting.
    ''' </summary>
    Dim decimalSeparator As String


    Public Event pricesUpdated()
    Public Event betPlaced(ByVal ref As String, ByVal selecId As Integer, ByVal avgPriceMatched As Double, ByVal sizeMatched As Double, ByVal resultCode As String, ByVal token As String)
    Public Event getMarketDepthComplete(ByVal marfketDepth As Object, ByVal resultCode As String)
    Public Event getAllTradedVolumeComplete(ByVal tradedVolume As Object, ByVal resultCode As String)
    Public Event soccerScoresUpdated(ByVal marketId As Integer, ByVal score As String, ByVal scorer As String, ByVal scorePeriod As Integer, ByVal scoreTime As Integer)
    ''' <summary>
    ''' Selects which server tab page calls act on; it defaults to 0 and is passed with every
    ''' forwarded call, and the event handlers compare incoming tab indexes against it.
    ''' </summary>
    Public tabIndex As Integer
    ''' <summary>
    ''' When True, serverBetPlaced raises betPlaced for bets on any tab rather than only the current
    ''' one.
    ''' </summary>
    Public raiseBetPlacedAllTabs As Boolean
    ''' <summary>
    ''' Each instance has its own Listener; Init hands its callback methods to the server, and the
    ''' constructor relays its events to the server* handlers.
    ''' </summary>
    Dim ListenerObject As Listener = New Listener()
    ''' <summary>
    ''' Kept so that a later Init can unregister this channel before registering a new one.
    ''' </summary>
    Private ipcChannel As Ipc.IpcChannel
    ''' <summary>
    ''' Guards Init so channel setup runs once; it is cleared on failure and by setIPAddress when
    ''' the port changes, which makes the next call set up again.
    ''' </summary>
    Private initialised As Boolean


    ''' <summary>
    ''' The port must be read before Init, because both the channel port name and the server URL are
    ''' built from serverPort.
    ''' </summary>
    Sub New()
        getServerPort()
        Init()
        AddHandler ListenerObject.betPlaced, AddressOf serverBetPlaced
        AddHandler ListenerObject.pricesUpdated, AddressOf serverPricesUpdated
        AddHandler ListenerObject.getMarketDepthComplete, AddressOf serverGetMarketDepthComplete
        AddHandler ListenerObject.getAllTradedVolumeComplete, AddressOf serverGetAllTradedVolumeComplete
        AddHandler ListenerObject.soccerScoresUpdated, AddressOf serverSoccerScoresUpdated
    End Sub
    ''' <summary>
    ''' Idempotent once it succeeds. Any exception leaves initialised False and is swallowed, so
    ''' each later public call tries the whole setup again.
    ''' </summary>
    Private Sub Init()
        If initialised = False Then
            decimalSeparator = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
            Try
                Dim serverProv As New System.Runtime.Remoting.Channels.BinaryServerFormatterSinkProvider
                serverProv.TypeFilterLevel = System.Runtime.Serialization.Formatters.TypeFilterLevel.Low
                Dim props As System.Collections.IDictionary = New System.Collections.Hashtable()
                ' When Init runs again after a port change, the old channel is unregistered first
                ' so that only one channel from this instance stays registered.
                If Not IsNothing(ipcChannel) Then
                    System.Runtime.Remoting.Channels.ChannelServices.UnregisterChannel(ipcChannel)
                End If
                ' Registration throws when the channel name or port name is already taken, for
                ' example by another instance, so suffixes 1 to 100 are tried in turn. The port
                ' name is the prefix, then serverPort, then n, so port 9000 with n = 3 gives a
                ' name ending in 90003. The loop stops at the first success; if none registers, it
                ' ends without raising.
                For n As Integer = 1 To 100
                    Try
                        props("typeFilterLevel") = System.Runtime.Serialization.Formatters.TypeFilterLevel.Low
                        props("name") = "BettingAssistantBetdaq_" & n.ToString
                        props("portName") = "BABetdaqIPCChannel_" & serverPort & n.ToString
                        ipcChannel = New Ipc.IpcChannel(props, Nothing, serverProv)
                        System.Runtime.Remoting.Channels.ChannelServices.RegisterChannel(ipcChannel, False)
                        Exit For
                    Catch ex As Exception

                    End Try
                Next
                ' GetObject only builds a proxy and does not contact the server, so a missing
                ' server shows up at the first real call. The URL uses serverPort without a
                ' suffix.
                server = Activator.GetObject(GetType(IRemoteLib.IRemoteLib), "ipc://BABetdaqIPCChannel_" & serverPort & "/BettingAssistantBetdaq")
                ' These delegates point at ListenerObject, so server callbacks come back into this
                ' process over the client channel registered above.
                server.pricesUpdatedCallBack = AddressOf ListenerObject.pricesUpdatedCallBack
                server.betPlacedCallBack = AddressOf ListenerObject.betPlacedCallBack
                server.getMarketDepthCompleteCallBack = AddressOf ListenerObject.getMarketDepthCompleteCallBack
                server.getAllTradedVolumeCompleteCallBack = AddressOf ListenerObject.getAllTradedVolumeCompleteCallBack
                server.soccerScoresUpdatedCallBack = AddressOf ListenerObject.soccerScoresUpdatedCallBack
                initialised = True
            Catch ex As Exception
                initialised = False
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Reads only the first line of ServerPort.config next to the assembly, without trimming or
    ''' checking it. "9000" is used when the file is absent or any read step throws.
    ''' </summary>
    Private Sub getServerPort()
        Try
            Dim path As String = assemblyDirectory() & "\" & "ServerPort.config"
            If File.Exists(path) Then
                FileOpen(1, path, OpenMode.Input, OpenAccess.Read)
                serverPort = LineInput(1)
                FileClose(1)
            Else
                serverPort = "9000"
            End If
        Catch ex As Exception
            serverPort = "9000"
        End Try
    End Sub

    ''' <summary>
    ''' CodeBase is a file URI whose path is escaped, so it is unescaped before taking the
    ''' directory; otherwise a folder name containing spaces would keep them as %20.
    ''' </summary>
    Private Function assemblyDirectory() As String
        Dim codeBase As New UriBuilder(System.Reflection.Assembly.GetExecutingAssembly().CodeBase)
        Dim path As String = Uri.UnescapeDataString(codeBase.Path)
        Return System.IO.Path.GetDirectoryName(path)
    End Function

    ''' <summary>
    ''' Val always treats "." as the decimal point, whatever the culture, and stops at the first
    ''' character it cannot parse. In a culture whose separator is not ".", commas are turned into
    ''' points first, so "1,5" gives 1.5. Under a "." culture commas are left as they are, so "1,5"
    ''' gives 1. An empty string gives 0.
    ''' </summary>
    Private Function getVal(ByVal s As String) As Decimal
        If decimalSeparator = "." Then
            Return Val(s)
        Else
            s = Replace(s, ",", ".")
            Return Val(s)
        End If
    End Function

    ''' <summary>
    ''' The ip argument is not stored. Init is forced to run again only when the port differs, and
    ''' any failure is swallowed.
    ''' </summary>
    Public Sub setIPAddress(ByVal ip As String, ByVal port As String)
        Try
            If Not port = serverPort Then
                initialised = False
                serverPort = port
                Init()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns "" when Init or the remote call throws.
    ''' </summary>
    Public Function getUserName() As String
        Try
            Init()
            Return server.getUserName(serverIP)
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' The horseForm string holds "~"-separated records whose "|" fields are name, form, saddle
    ''' cloth, days since last run and metadata. Records with fewer than 4 fields are skipped, and
    ''' the first record whose name matches exactly (case-sensitive) wins. Returns 0 when no record
    ''' matches; an empty string splits into one empty record, which the length check skips.
    ''' </summary>
    Public Function getSaddleCloth(ByVal horse As String) As Integer
        Init()
        Dim form As String() = Split(server.horseForm(tabIndex), "~")
        If form.Length = 0 Then Return 0
        For n As Integer = 0 To form.Length - 1
            Dim horseInfo As String() = Split(form(n), "|")
            If horseInfo.Length < 4 Then GoTo jmp
            ' getVal gives a Decimal and Convert.ToInt32 rounds it to the nearest integer, with
            ' halves going to the even number, so "7" gives 7 and "7.5" gives 8.
            If horseInfo(0) = horse Then Return Convert.ToInt32(getVal(horseInfo(2)))
jmp:
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Only records with exactly 5 fields are considered. Unlike the other lookups, the loop does
    ''' not stop at a match, so a later record with the same name replaces an earlier one. Returns
    ''' Nothing when no record matches.
    ''' </summary>
    Public Function getMetaData(ByVal horse As String) As selectionMetaData
        Init()
        Dim mData As selectionMetaData = Nothing
        Dim form As String() = Split(server.horseForm(tabIndex), "~")
        If form.Length = 0 Then Return mData
        For n As Integer = 0 To form.Length - 1
            Dim horseInfo As String() = Split(form(n), "|")
            If horseInfo.Length = 5 Then
                If horseInfo(0) = horse Then
                    mData = New selectionMetaData
                    mData.selection = horse
                    ' The saddle cloth is stored as the raw field text, not converted through
                    ' getVal.
                    mData.saddleCloth = horseInfo(2)
                    splitMetaData(horseInfo(4), mData)
                End If
            End If
        Next
        Return mData
    End Function

    ''' <summary>
    ''' Metadata is one "Label:value" pair per line-feed-separated line. The label is trimmed but
    ''' the value is not, so "Form: 1-2" stores " 1-2". Only the text up to the next colon is kept
    ''' as the value. Unknown labels are ignored. A line with a known label but no colon throws, and
    ''' the catch then stops parsing, keeping the fields already set.
    ''' </summary>
    Private Sub splitMetaData(ByVal t As String, ByRef mData As selectionMetaData)
        Try
            Dim result As String() = Split(t, Chr(10))
            For n As Integer = 0 To result.Length - 1
                Dim dists As String() = Split(result(n), ":")
                Select Case Trim(dists(0))
                    Case "Jockey"
                        mData.jockey = dists(1)
                    Case "Trainer"
                        mData.trainer = dists(1)
                    Case "Owner"
                        mData.owner = dists(1)
                    Case "Age/weight"
                        mData.ageWeight = dists(1)
                    Case "Jockey claim"
                        mData.jockeyClaim = dists(1)
                    Case "Bred"
                        mData.bred = dists(1)
                    Case "Dam"
                        mData.dam = dists(1)
                    Case "Sire"
                        mData.sire = dists(1)
                    Case "DamSire"
                        mData.damSire = dists(1)
                    Case "Colour/Sex"
                        mData.colourSex = dists(1)
                    Case "Form"
                        mData.form = dists(1)
                    Case "Official rating"
                        mData.officialRating = dists(1)
                    Case "Forecast price"
                        mData.forecastPrice = dists(1)
                    Case "Days since last run"
                        mData.daysSinceLastRun = dists(1)
                    Case "Wearing"
                        mData.wearing = dists(1)
                    Case "Stall draw"
                        mData.stallDraw = dists(1)
                End Select
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the form field (index 1) of the first matching record, or "" when none matches.
    ''' </summary>
    Public Function getHorseForm(ByVal horse As String) As String
        Init()
        Dim form As String() = Split(server.horseForm(tabIndex), "~")
        If form.Length = 0 Then Return ""
        For n As Integer = 0 To form.Length - 1
            Dim horseInfo As String() = Split(form(n), "|")
            If horseInfo.Length < 4 Then GoTo jmp
            If horseInfo(0) = horse Then Return horseInfo(1)
jmp:
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Same lookup as getSaddleCloth but converts field 3; returns 0 when no record matches.
    ''' </summary>
    Public Function getDaysSinceLastRun(ByVal horse As String) As Integer
        Init()
        Dim form As String() = Split(server.horseForm(tabIndex), "~")
        If form.Length = 0 Then Return 0
        For n As Integer = 0 To form.Length - 1
            Dim horseInfo As String() = Split(form(n), "|")
            If horseInfo.Length < 4 Then GoTo jmp
            If horseInfo(0) = horse Then Return Convert.ToInt32(getVal(horseInfo(3)))
jmp:
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Each "|" record's first two fields go to BfSport, and the array grows by one per record. An
    ''' empty server reply returns a single Nothing element. There is no Try, so remote or parsing
    ''' errors reach the COM caller.
    ''' </summary>
    Public Function getSports() As Object()
        Init()
        Dim tmp As String() = server.getSports(serverIP)
        Dim result(0) As Object
        Dim sportInfo As String()
        Dim c As Integer = -1
        result(0) = Nothing
        For Each record As String In tmp
            c += 1
            ReDim Preserve result(c)
            sportInfo = Split(record, "|")
            result(c) = New BfSport(sportInfo(0), sportInfo(1))
        Next
        Return result
    End Function

    ''' <summary>
    ''' Field 0 of each record is the fifth BfEvent argument. Field 6 is optional and becomes ""
    ''' when missing. Any exception, such as a record with fewer than 6 fields, returns a single
    ''' placeholder BfEvent.
    ''' </summary>
    Public Function getEvents(ByVal eventId As Double) As Object()
        Init()
        Try
            Dim tmp As String() = server.getEvents(eventId, serverIP)
            Dim result(0) As Object
            Dim eventInfo As String()
            Dim c As Integer = -1
            result(0) = Nothing
            For Each record As String In tmp
                c += 1
                ReDim Preserve result(c)
                eventInfo = Split(record, "|")
                If eventInfo.Length >= 7 Then
                    result(c) = New BfEvent(eventInfo(1), eventInfo(2), eventInfo(3), eventInfo(4), eventInfo(0), eventInfo(5), eventInfo(6))
                Else
                    result(c) = New BfEvent(eventInfo(1), eventInfo(2), eventInfo(3), eventInfo(4), eventInfo(0), eventInfo(5), "")
                End If
            Next
            Return result
        Catch ex As Exception
            Return {New BfEvent("", 0, Nothing, 0, 0, "", "")}
        End Try
    End Function

    ''' <summary>
    ''' The server's reply is not used; this always returns "".
    ''' </summary>
    Public Function openMarket(ByVal eventId As Integer, ByVal exchangeId As Integer) As String
        Init()
        server.openMarket(eventId, exchangeId, serverIP, tabIndex)
        Return ""
    End Function
    Public Function layField(ByVal odds As Double, ByVal stake As Double) As String()
        Init()
        Return server.layField(odds, stake, serverIP, tabIndex)
    End Function

    Public Function backField(ByVal odds As Double, ByVal stake As Double) As String()
        Init()
        Return server.backField(odds, stake, serverIP, tabIndex)
    End Function

    ''' <summary>
    ''' keepBetType 3 means no value was given, so Nothing is sent instead of an array; any other
    ''' value is wrapped in a one-element array. The single bet is sent through placeBets as
    ''' one-element arrays and only the first result is returned, or "" on failure.
    ''' </summary>
    Public Function placeBet(ByVal selecId As Integer, ByVal betType As String, ByVal odds As Double, ByVal stake As Double, Optional ByVal waitForResult As Boolean = True, Optional ByVal token As String = "", Optional ByVal fillKillDelay As Double = -1, Optional ByVal keepBetType As Byte = 3) As String
        Init()
        Try
            Dim kbt(0) As Byte
            If keepBetType = 3 Then
                kbt = Nothing
            Else
                kbt(0) = keepBetType
            End If
            Dim result As String() = server.placeBets({selecId}, {betType}, {odds}, {stake}, serverIP, tabIndex, waitForResult, {token}, fillKillDelay, kbt)
            Return result(0)
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' On failure this returns an array of Nothing strings as long as selecId, so callers can still
    ''' index one result per requested bet.
    ''' </summary>
    Public Function placeBets(ByVal selecId As Integer(), ByVal betType As String(), ByVal odds As Double(), ByVal stake As Double(), Optional ByVal waitForResult As Boolean = True, Optional ByVal token As String() = Nothing, Optional ByVal fillKillDelay As Double = -1, Optional ByVal keepBetType As Byte() = Nothing) As String()
        Init()
        Try
            Return server.placeBets(selecId, betType, odds, stake, serverIP, tabIndex, waitForResult, token, fillKillDelay, keepBetType)
        Catch ex As Exception
            Return New String(selecId.Length - 1) {}
        End Try
    End Function
    ''' <summary>
    ''' Records are separated by "|" and end with a trailing separator, so the last split element is
    ''' skipped. Each record needs at least 27 "~" fields. Field 21 is "0" for runners and "1" for
    ''' non-runners, and non-runners are kept only when includeNonRunners is set. Each runner keeps
    ''' its record's index (the row placeBet's selecId names); a skipped non-runner leaves Nothing there.
    ''' </summary>
    Public Function getPrices() As Object()
        ' The array is grown with ReDim Preserve to the record index n, not a count. A trailing
        ' skipped non-runner therefore shortens it: runner, runner, non-runner gives length 2. If
        ' no record passes the filter, the result is Nothing. An empty reply or any parse error
        ' returns a one-element array holding Nothing.
        Init()
        Try
            Dim tmp As String = server.prices(tabIndex)
            If tmp <> "" Then
                Dim r As String() = Split(tmp, "|")
                Dim res As String()
                Dim c As Integer = -1
                Dim prices As Object() = Nothing
                For n As Integer = 0 To r.Length - 2
                    res = Split(r(n), "~")
                    If res(21) = "0" Or (res(21) = "1" And inclNonRunners) Then
                        c += 1
                        ReDim Preserve prices(n)
                        prices(n) = New Price
                        prices(n).selection = res(0)
                        prices(n).backOdds3 = getVal(res(1))
                        prices(n).backMoney3 = getVal(res(2))
                        prices(n).backOdds2 = getVal(res(3))
                        prices(n).backMoney2 = getVal(res(4))
                        prices(n).backOdds1 = getVal(res(5))
                        prices(n).backMoney1 = getVal(res(6))
                        prices(n).layOdds1 = getVal(res(7))
                        prices(n).layMoney1 = getVal(res(8))
                        prices(n).layOdds2 = getVal(res(9))
                        prices(n).layMoney2 = getVal(res(10))
                        prices(n).layOdds3 = getVal(res(11))
                        prices(n).layMoney3 = getVal(res(12))
                        prices(n).liability = getVal(res(13))
                        prices(n).reductionFactor = getVal(res(14))
                        prices(n).lastMatched = getVal(res(15))
                        prices(n).totalMatched = getVal(res(16))
                        prices(n).averagePriceMatched = getVal(res(17))
                        ' Fields 18 to 20 are False only for the exact text "False"; any other
                        ' text, including "", sets True.
                        If res(18) = "False" Then
                            prices(n).inPlay = False
                        Else
                            prices(n).inPlay = True
                        End If
                        If res(19) = "False" Then
                            prices(n).suspended = False
                        Else
                            prices(n).suspended = True
                        End If
                        If res(20) = "False" Then
                            prices(n).closed = False
                        Else
                            prices(n).closed = True
                        End If
                        prices(n).timeOfWithdrawal = res(22)
                        ' Field 21 can be "1" here only when inclNonRunners is set, because the
                        ' filter above lets nothing else through.
                        If res(21) = "0" Then
                            prices(n).nonRunner = False
                        Else
                            prices(n).nonRunner = True
                        End If
                        prices(n).marketId = res(23)
                        prices(n).numberOfWinners = getVal(res(24))
                        prices(n).inPlayDelay = getVal(res(25))
                        prices(n).selectionId = getVal(res(26))                    ' selectionId
                    End If
                Next
                Return prices
            Else
                Return New Object(0) {}
            End If
        Catch ex As Exception
            Return New Object(0) {}
        End Try
    End Function

    ''' <summary>
    ''' Uses the same "|" records with a trailing separator as getPrices, but every record is kept.
    ''' matched is True only when field 6 is "F". Fields 7 to 9 go through Val directly, so a comma
    ''' decimal there is not converted. An empty reply or any parse error returns a one-element
    ''' array holding Nothing.
    ''' </summary>
    Public Function getBets() As Object()
        Init()
        Try
            Dim tmp As String = server.bets(tabIndex)
            If tmp <> "" Then
                Dim r As String() = Split(tmp, "|")
                Dim res As String()
                ' Sized one below the split count to drop the empty element after the trailing
                ' "|": "a|b|" splits into 3 parts and gives 2 bets.
                Dim bets(r.Length - 2) As Object
                For n As Integer = 0 To r.Length - 2
                    res = Split(r(n), "~")
                    bets(n) = New Bet
                    bets(n).selection = res(0)
                    bets(n).ref = res(1)
                    bets(n).betDate = res(2)
                    bets(n).betType = res(3)
                    bets(n).stake = getVal(res(4))
                    bets(n).odds = getVal(res(5))
                    bets(n).matched = (res(6) = "F")
                    bets(n).selectionId = Val(res(7))
                    bets(n).subMarket = Val(res(8))
                    bets(n).marketId = Val(res(9))
                Next
                Return bets
            Else
                Return New Object(0) {}
            End If
        Catch ex As Exception
            Return New Object(0) {}
        End Try
    End Function

    ''' <summary>
    ''' Not cached; every get and set makes a remote call for the current tab.
    ''' </summary>
    Public Property refreshRate As Double
        Get
            Init()
            Return server.getRefreshRate(serverIP, tabIndex)
        End Get
        Set(ByVal refreshRate As Double)
            Init()
            server.setRefreshRate(refreshRate, serverIP, tabIndex)
        End Set
    End Property

    Public ReadOnly Property marketId As Integer
        Get
            Init()
            Return server.getMarketId(tabIndex)
        End Get
    End Property

    Public ReadOnly Property startTime As DateTime
        Get
            Init()
            Return server.getStartTime(tabIndex)
        End Get
    End Property

    Public ReadOnly Property commissionRate As Decimal
        Get
            Init()
            Return server.getCommissionRate(tabIndex)
        End Get
    End Property

    Public ReadOnly Property tabPageCount As Integer
        Get
            Init()
            Return server.getTabCount()
        End Get
    End Property

    ''' <summary>
    ''' Shares setKeepBetType on the server with withdrawRepriceOption, whose setter sends its value
    ''' multiplied by 100.
    ''' </summary>
    Public Property keepBetType As Integer
        Get
            Init()
            Return server.getKeepBetType(tabIndex)
        End Get
        Set(ByVal keepBetAfterMarketSuspends As Integer)
            Init()
            server.setKeepBetType(keepBetAfterMarketSuspends, serverIP, tabIndex)
        End Set
    End Property

    ''' <summary>
    ''' The getter returns only the local cache, not the server's value. Setting 2 sends 200 through
    ''' the same setKeepBetType call that keepBetType uses.
    ''' </summary>
    Public Property withdrawRepriceOption As Integer
        Get
            Init()
            Return withDrawRepriceOption_
        End Get
        Set(ByVal withdrawRepriceOption As Integer)
            Init()
            withDrawRepriceOption_ = withdrawRepriceOption
            server.setKeepBetType(withdrawRepriceOption * 100, serverIP, tabIndex)
        End Set
    End Property

    ''' <summary>
    ''' Stored locally and applied from the next getPrices call onward.
    ''' </summary>
    Public Property includeNonRunners As Boolean
        Get
            Init()
            Return inclNonRunners
        End Get
        Set(ByVal includeNonRunners As Boolean)
            Init()
            inclNonRunners = includeNonRunners
        End Set
    End Property

    Public ReadOnly Property baVersion As String
        Get
            Init()
            Return server.baVersion
        End Get
    End Property

    Public ReadOnly Property userCurrency As String
        Get
            Init()
            Return server.userCurrency
        End Get
    End Property

    Public ReadOnly Property marketName As String
        Get
            Init()
            Return server.getMarketName(tabIndex)
        End Get
    End Property

    Public Function addTabPage() As Integer
        Init()
        Return server.addTabPage
    End Function

    ''' <summary>
    ''' The parameter hides the tabIndex field, so the page deleted is the argument, not the current
    ''' tab.
    ''' </summary>
    Public Function deleteTabPage(ByVal tabIndex As Integer) As Integer
        Init()
        Return server.deleteTabPage(tabIndex)
    End Function

    Public Function cancelAllBets() As String
        Init()
        Return server.cancelAllBets(serverIP, tabIndex)
    End Function

    ''' <summary>
    ''' Here tabIndex comes before serverIP in the remote call, which is the reverse of the order
    ''' the other calls use.
    ''' </summary>
    Public Function cancelBet(ByVal ref As String, Optional ByVal eventId As Integer = 0) As Double
        Init()
        Return server.cancelBet(ref, tabIndex, serverIP, eventId)
    End Function
    ''' <summary>
    ''' The reply is "available|balance|exposure", and the fields are set by late binding on an
    ''' Object. Any failure returns a plain Object with none of these members.
    ''' </summary>
    Public Function getBalance(ByVal exchangeId As Integer) As Object
        Init()
        Try
            Dim balanceInfo As Object = New Balance
            Dim balanceData As String() = Split(server.getBalance(exchangeId, serverIP), "|")
            balanceInfo.availBalance = getVal(balanceData(0))
            balanceInfo.balance = getVal(balanceData(1))
            balanceInfo.exposure = getVal(balanceData(2))
            Return balanceInfo
        Catch ex As Exception
            Return New Object
        End Try
    End Function
    ''' <summary>
    ''' The reply has 15 "|" fields. matchedDate is set only when field 5 is non-empty, so it
    ''' otherwise keeps BetDetail's default. Fields 12 to 14 are stored as raw text. Any failure,
    ''' including a short reply, returns an empty BetDetail.
    ''' </summary>
    Public Function getBet(ByVal ref As String, Optional ByVal exchangeId As Integer = 1) As Object
        Init()
        Dim result As Object
        Dim betInfo As Object
        Try
            betInfo = New BetDetail
            Dim betData As String() = Split(server.getBet(serverIP, ref, exchangeId), "|")
            betInfo.ref = betData(0)
            betInfo.avgPrice = getVal(betData(1))
            betInfo.betStatus = betData(2)
            betInfo.betType = betData(3)
            betInfo.betCategoryType = betData(4)
            If betData(5) <> "" Then betInfo.matchedDate = betData(5)
            betInfo.MatchedSize = getVal(betData(6))
            betInfo.price = getVal(betData(7))
            betInfo.remainingSize = getVal(betData(8))
            betInfo.requestedSize = getVal(betData(9))
            betInfo.selectionId = getVal(betData(10))
            betInfo.selectionName = betData(11)
            betInfo.profitAndLoss = betData(12)
            betInfo.marketId = betData(13)
            betInfo.errorCode = betData(14)
            result = betInfo
        Catch ex As Exception
            betInfo = New BetDetail
            result = betInfo
        End Try
        Return result
    End Function

    ''' <summary>
    ''' The reply is either "newRef|stakeCancelled|resultCode" or just a result code. A two-field
    ''' reply throws on index 2 and ends in the catch with "UNKNOWN ERROR".
    ''' </summary>
    Public Function updateBet(ByVal ref As String, ByVal oldOdds As Double, ByVal oldStake As Double, ByVal newOdds As Double, ByVal newStake As Double, Optional ByVal exchangeId As Integer = 1) As Object
        Init()
        Try
            Dim result As Object = New UpdateBetResult
            Dim betData As String() = Split(server.updateBet(serverIP, ref, oldOdds, oldStake, newOdds, newStake, exchangeId), "|")
            If betData.Length > 1 Then
                result.newRef = getVal(betData(0))
                result.stakeCancelled = getVal(betData(1))
                result.resultCode = betData(2)
            Else
                result.resultCode = betData(0)
            End If
            Return result
        Catch ex As Exception
            Dim result As Object = New UpdateBetResult
            result.resultCode = "UNKNOWN ERROR"
            Return result
        End Try
    End Function
    ''' <summary>
    ''' Always waits for the full traded-volume reply, then returns the rung array of the first
    ''' selection whose resolved name equals the argument. Returns Nothing when nothing matches or
    ''' anything throws, including when the decoded result is Nothing.
    ''' </summary>
    Public Function getTradedVolume(ByVal selection As String) As Object
        Dim result As Object = Nothing
        Init()
        Try
            Dim tradedVolumeResult As String = server.getAllTradedVolume(serverIP, tabIndex, True)
            Dim tradedVolume As Object = decompressTradedVolume(tradedVolumeResult)
            For Each item As Object In tradedVolume
                If item.selection = selection Then
                    result = item.tradedVolumes
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
        Return result
    End Function

    ''' <summary>
    ''' With waitForResult False the request is only started and Nothing is returned; the decoded
    ''' data then arrives through the getAllTradedVolumeComplete event.
    ''' </summary>
    Public Function getAllTradedVolume(Optional ByVal waitForResult As Boolean = True) As Object
        Init()
        Try
            If waitForResult Then
                Dim tradedVolumeResult As String = server.getAllTradedVolume(serverIP, tabIndex, waitForResult)
                Return decompressTradedVolume(tradedVolumeResult)
            Else
                server.getAllTradedVolume(serverIP, tabIndex, waitForResult)
            End If
        Catch ex As Exception

        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the server's depth string without decoding it; on failure the jump skips to the end
    ''' and the function returns Nothing.
    ''' </summary>
    Public Function getMarketDepthString() As String
        Init()
        Try
            Return server.getMarketDepth(serverIP, tabIndex, True)
        Catch ex As Exception
            GoTo jmp
        End Try
        Return Nothing
jmp:
    End Function
    Public Function getMarketDepth(Optional ByVal waitForResult As Boolean = True) As Object
        Init()
        Try
            If waitForResult Then
                Dim marketDepthResult As String = server.getMarketDepth(serverIP, tabIndex, waitForResult)
                Return decompressMarketDepth(marketDepthResult)
            Else
                server.getMarketDepth(serverIP, tabIndex, waitForResult)
                Return Nothing
            End If
        Catch ex As Exception
            GoTo jmp
        End Try
        Return Nothing
jmp:
    End Function
    ''' <summary>
    ''' Escaped delimiters are replaced with "^" so they cannot split fields. Text before the first
    ''' ":" is skipped, because the loop starts at 1. Each selection is "info|ladder". The info "~"
    ''' fields give the selection id (0), totals (2, 3, 5) and SP prices (8 to 10), and the name is
    ''' fetched from the server for each selection. The ladder is read in groups of 5: odds, back,
    ''' lay, BSP back, BSP lay.
    ''' </summary>
    Private Function decompressMarketDepth(ByVal resStr As String) As Object
        Dim marketDepth As Object() = Nothing
        Dim c As Integer = -1
        If resStr <> "" Then
            If InStr(resStr, "\") <> 0 Then
                resStr = Replace(resStr, "\:", "^")
                resStr = Replace(resStr, "\,", "^")
                resStr = Replace(resStr, "\;", "^")
                resStr = Replace(resStr, "\~", "^")
                resStr = Replace(resStr, "\|", "^")
            End If
            Dim res As String() = Split(resStr, ":")
            For n As Integer = 1 To res.Length - 1
                c += 1
                ReDim Preserve marketDepth(c)
                marketDepth(c) = New MarketDepthSelection
                Dim result As String() = res(n).Split("|")
                Dim info As String() = result(0).Split("~")
                marketDepth(c).selection = server.getSelectionName(info(0), tabIndex)
                marketDepth(c).totalAmountMatched = getVal(info(2))
                marketDepth(c).lastPriceMatched = getVal(info(3))
                marketDepth(c).reductionFactor = getVal(info(5))
                marketDepth(c).farSPPrice = getVal(info(8))
                marketDepth(c).nearSPPrice = getVal(info(9))
                marketDepth(c).actualSPPrice = getVal(info(10))
                info = result(1).Split("~")
                Dim d As Integer = -1
                For m As Integer = 0 To info.Length - 1 Step 5
                    If info.Length > m Then
                        ' Rungs with zero odds are dropped: ladder "2~10~0~0~0~0~5~0~0~0" yields
                        ' one rung at odds 2, and the group starting with 0 is skipped.
                        If getVal(info(m)) <> 0 Then
                            d += 1
                            ReDim Preserve marketDepth(c).prices(d)
                            marketDepth(c).prices(d) = New MarketDepth
                            marketDepth(c).prices(d).odds = getVal(info(m))
                            If info.Length > m + 1 Then marketDepth(c).prices(d).backAmountAvailable = getVal(info(m + 1))
                            If info.Length > m + 2 Then marketDepth(c).prices(d).layAmountAvailable = getVal(info(m + 2))
                            If info.Length > m + 3 Then marketDepth(c).prices(d).totalBSPBackAmountAvailable = getVal(info(m + 3))
                            If info.Length > m + 4 Then marketDepth(c).prices(d).totalBSPLayAmountAvailable = getVal(info(m + 4))
                        End If
                    End If
                Next
            Next
            Return marketDepth
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Selections are ":"-separated, and empty entries, including the one a leading or trailing ":"
    ''' produces, are skipped. Each selection is "header|rung|rung…". For example
    ''' "7~0~1.5~10~20|2~100|3~50" gives the name for id 7, actualBsp 1.5 and two rungs, (2, 100)
    ''' and (3, 50), each carrying the selection totals 10 and 20. Returns Nothing for an empty
    ''' string.
    ''' </summary>
    Private Function decompressTradedVolume(ByVal resStr As String) As Object
        Dim tradedVolume As Object() = Nothing
        Dim c As Integer = -1
        If resStr <> "" Then
            Dim res As String() = Split(resStr, ":")
            For n As Integer = 0 To res.Length - 1
                If res(n) <> "" Then
                    c += 1
                    ReDim Preserve tradedVolume(c)
                    tradedVolume(c) = New TradedVolumeSelection
                    Dim result As String() = Split(res(n), "|")
                    For i As Integer = 0 To result.Length - 1
                        Dim info As String() = Split(result(i), "~")
                        If i = 0 Then
                            tradedVolume(c).selection = server.getSelectionName(info(0), tabIndex)
                            tradedVolume(c).actualBsp = getVal(info(2))
                            tradedVolume(c).totalBspBackMatchedAmount = getVal(info(3))
                            tradedVolume(c).totalBspLiabilityMatchedAmount = getVal(info(4))
                            ' Sized to one entry per rung, that is, every "|" part after the
                            ' header.
                            tradedVolume(c).tradedVolumes = New Object(result.Length - 2) {}
                        Else
                            tradedVolume(c).tradedVolumes(i - 1) = New TradedVolume
                            tradedVolume(c).tradedVolumes(i - 1).odds = getVal(info(0))
                            tradedVolume(c).tradedVolumes(i - 1).totalMatchedAmount = getVal(info(1))
                            tradedVolume(c).tradedVolumes(i - 1).totalBspBackMatchedAmount = tradedVolume(c).totalBspBackMatchedAmount
                            tradedVolume(c).tradedVolumes(i - 1).totalBspLiabilityMatchedAmount = tradedVolume(c).totalBspLiabilityMatchedAmount
                        End If
                    Next
                End If
            Next
            Return tradedVolume
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns False instead of throwing when the remote call fails.
    ''' </summary>
    Public Function refreshMarkets() As Boolean
        Init()
        Try
            Return server.refreshMarkets(serverIP)
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' This and the quick-pick functions below return the exception's text instead of throwing, so
    ''' callers cannot tell an error from a normal server reply by type alone.
    ''' </summary>
    Public Function loadQuickPickList(ByVal marketType As Byte, Optional ByVal clearExisting As Boolean = True) As String
        Init()
        Try
            Return server.loadQuickPickList(marketType, serverIP, tabIndex, clearExisting)
        Catch ex As Exception
            Return ex.ToString
        End Try
    End Function

    Public Function setQuickPickAutoSelect(ByVal waitUntilAfterOff As Boolean, ByVal timeBeforeOff As Integer) As String
        Init()
        Try
            Return server.setQuickPickAutoSelect(waitUntilAfterOff, timeBeforeOff, serverIP, tabIndex)
        Catch ex As Exception
            Return ex.ToString
        End Try
    End Function

    Public Function openNextQuickPickMarket() As String
        Init()
        Try
            Return server.openNextQuickPickMarket(serverIP, tabIndex)
        Catch ex As Exception
            Return ex.ToString
        End Try
    End Function

    Public Function openPreviousQuickPickMarket() As String
        Init()
        Try
            Return server.openPreviousQuickPickMarket(serverIP, tabIndex)
        Catch ex As Exception
            Return ex.ToString
        End Try
    End Function

    Public Function openFirstQuickPickMarket() As String
        Init()
        Try
            Return server.openFirstQuickPickMarket(serverIP, tabIndex)
        Catch ex As Exception
            Return ex.ToString
        End Try
    End Function

    Public Function openLastQuickPickMarket() As String
        Init()
        Try
            Return server.openLastQuickPickMarket(serverIP, tabIndex)
        Catch ex As Exception
            Return ex.ToString
        End Try
    End Function

    Public Sub dispose()
        Finalize()
    End Sub

    ''' <summary>
    ''' Runs on the callback path from the Listener. Init is normally a no-op here. The event is
    ''' raised only for the current tab, and any exception, including one thrown by a COM event
    ''' handler, is swallowed so it does not return to the caller of the callback.
    ''' </summary>
    Private Sub serverPricesUpdated(ByVal idx As Integer)
        Try
            Init()
            If idx = tabIndex Then RaiseEvent pricesUpdated()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The server passes ref as a Long and the event exposes it as a String. raiseBetPlacedAllTabs
    ''' bypasses the tab filter.
    ''' </summary>
    Sub serverBetPlaced(ByVal ref As Long, ByVal selecId As Integer, ByVal avgPriceMatched As Double, ByVal sizeMatched As Double, ByVal resultCode As String, ByVal token As String, ByVal idx As Integer)
        Try
            Init()
            If idx = tabIndex Or raiseBetPlacedAllTabs Then RaiseEvent betPlaced(ref.ToString, selecId, avgPriceMatched, sizeMatched, resultCode, token)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Decodes the depth string before raising, which makes one getSelectionName remote call per
    ''' selection; a decoding error drops the event silently.
    ''' </summary>
    Sub serverGetMarketDepthComplete(ByVal marketDepth As String, ByVal resultCode As String, ByVal idx As Integer)
        Try
            Init()
            If idx = tabIndex Then RaiseEvent getMarketDepthComplete(decompressMarketDepth(marketDepth), resultCode)
        Catch ex As Exception

        End Try
    End Sub
    Sub serverGetAllTradedVolumeComplete(ByVal tradedVolume As String, ByVal resultCode As String, ByVal idx As Integer)
        Try
            Init()
            If idx = tabIndex Then RaiseEvent getAllTradedVolumeComplete(decompressTradedVolume(tradedVolume), resultCode)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Score updates are not filtered by tab; marketId is passed through so clients can pick out
    ''' their own market.
    ''' </summary>
    Sub serverSoccerScoresUpdated(ByVal marketId As Integer, ByVal score As String, ByVal scorer As String, ByVal scorePeriod As Integer, ByVal scoreTime As Integer)
        Try
            Init()
            RaiseEvent soccerScoresUpdated(marketId, score, scorer, scorePeriod, scoreTime)
        Catch ex As Exception

        End Try
    End Sub

End Class
