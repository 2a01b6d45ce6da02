' Reads exchange catalogues and prices for the exchAPI class: a sorted list of event types, a walk
' of the navigation menu tree that fills allMarketPaths and betfairRaceIds, and a price fetch that
' getPrices routes to one of three exchange-specific routines chosen by compileExchange. Each
' network call first goes through reqCounter.getRequestDelay with the throttle limit setting, and
' afterwards calls respCounter.updateExcessCount under a lock on respCounter. The price routines
' share the stopWatch, responseTime and pricesResponseTimes fields. They try a streaming cache
' first, fall back to a request, and report failure through the ByRef resultCode with an empty
' string returned.
Imports System.IO
Imports System.Threading
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports System.Security.Permissions
Imports System.Web
Imports System.Net.Http
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports Betting_Assistant.betdaq
Imports Betting_Assistant.valrenia

Partial Public Class exchAPI

    ''' <summary>
    ''' Builds the event type list from one top-level events request, sorted by name, and reports OK
    ''' or API_ERROR in errorCode rather than throwing.
    ''' </summary>
    Private Function getEventTypesValrenia() As GetEventTypesResp
        Dim eventTypes() As EventType
        Dim eventTypesHash As New SortedList
        Dim getEventsResp As New GetEventTypesResp
        Dim i As Integer
        Dim eType As EventType
        Dim retHash As DictionaryEntry
        Dim req As New valrenia.ListTopLevelEventsRequest
        Dim resp As valrenia.ListTopLevelEventsResponse

        Try
            req.WantPlayMarkets = False
            ' The timeout is set on the shared proxy object, so it also applies to later calls
            ' made through valreniaExch until something else changes it.
            valreniaExch.Timeout = 30000
            reqCounter.getRequestDelay(RequestCounter.requestType.listTopLevelEvents, My.Settings.throttleLimit, "")
            Try
                resp = valreniaExch.ListTopLevelEvents(req)
            Catch ex As Exception
                ' A failed call leaves resp as Nothing, so errorCode is set to API_ERROR and
                ' eventTypeItems stays empty.
                resp = Nothing
                getEventsResp.errorCode = GetEventsErrorEnum.API_ERROR
            End Try
            ' respCounter is shared with other request paths, so its update is serialised; it runs
            ' whether the call succeeded or failed.
            SyncLock respCounter
                respCounter.updateExcessCount(Now)
            End SyncLock
            If Not IsNothing(resp) Then
                ReDim eventTypes(resp.EventClassifiers.Length - 1)
                For i = 0 To resp.EventClassifiers.Length - 1
                    eType = New EventType
                    ' A classifier id too large for Integer makes CInt throw; the outer Catch then
                    ' turns the whole result into API_ERROR.
                    eType.id = CInt(resp.EventClassifiers(i).Id)
                    eType.name = resp.EventClassifiers(i).Name
                    ' Names act as keys, so when two classifiers share a name only the first one's
                    ' id is kept.
                    If eventTypesHash.IndexOfKey(eType.name) = -1 Then
                        eventTypesHash.Add(eType.name, eType)
                    End If
                Next

                ' Starting at -1 lets the pre-increment fill index 0 first; a SortedList
                ' enumerates in key order, so eventTypeItems comes out ordered by name.
                i = -1
                For Each retHash In eventTypesHash
                    i += 1
                    eventTypes(i) = CType(retHash.Value, EventType)
                Next

                getEventsResp.eventTypeItems = eventTypes
                getEventsResp.errorCode = GetEventsErrorEnum.OK
            End If

        Catch ex As Exception
            ' Catches failures outside the request itself, such as conversion or indexing errors
            ' while building the array.
            getEventsResp.errorCode = GetEventsErrorEnum.API_ERROR
        End Try

        Return getEventsResp
    End Function

    ''' <summary>
    ''' Downloads the navigation menu JSON, keeps the raw text in marketTreeXML, and rebuilds the
    ''' market and race maps from it; any exception yields False.
    ''' </summary>
    Private Function getAllMarketIds() As Boolean
        Dim marketTree As Hashtable

        Try
            marketTreeXML = getPage("https://api.betfair.com/exchange/betting/rest/v1/en/navigation/menu.json", False, 30000)
            marketTree = CType(JSON.JSON.JsonDecode(marketTreeXML), Hashtable)
            ' Both maps are cleared only after the download and decode succeed, so a failed fetch
            ' or parse leaves the previous maps intact; a failure during the walk leaves them
            ' partly rebuilt.
            allMarketPaths.Clear()
            betfairRaceIds.Clear()
            ' The walk starts from the root with empty display and id paths, which recurseMarkets
            ' extends one level at a time.
            recurseMarkets(marketTree, "", "")
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Depth-first walk of one node's children: market nodes become MarketPath entries or race id
    ''' mappings, and every other node recurses with its name appended to path and a type-letter/id
    ''' segment appended to idPath.
    ''' </summary>
    Private Sub recurseMarkets(nde As Hashtable, path As String, idPath As String)
        Dim node As Hashtable
        Dim marketPathDets As MarketPath
        Dim copyPath As String = path
        Dim copyIdPath As String = idPath
        Dim nodeType As String
        Dim newNodeType As String
        Dim lQIdx, rQIdx As Integer
        Dim raceId As String
        Dim includeNode As Boolean

        ' Only non-market nodes are recursed into, so market nodes are never read for children.
        For Each node In nde("children")
            nodeType = node("type").ToString
            ' Types outside the four listed, such as RACE, get the letter U in the id path.
            Select Case nodeType
                Case "EVENT_TYPE"
                    newNodeType = "T"
                Case "GROUP"
                    newNodeType = "G"
                Case "EVENT"
                    newNodeType = "E"
                Case "MARKET"
                    newNodeType = "M"
                Case Else
                    newNodeType = "U"
            End Select

            'if a market is tagged with *n*, it's a betfair market id and not an actual ID defined by exchange API 1
            'this is a hack that's needed to cope with the fact that the betfair API now uses the same
            'id for the event as for the market if there is only a single market for an event e.g. GB
            If newNodeType = "M" Then
                ' A path with no asterisk has not passed through a race node, so the market is
                ' stored under its own id.
                If InStr(path, "*") = 0 Then
                    marketPathDets = New MarketPath(CStr(node("id")), CStr(node("name")), path, CStr(idPath + "/" & node("id")), False, False, False, 0, False)
                    ' Start time becomes milliseconds since 1970-01-01: whole seconds from
                    ' DateDiff, multiplied by 1000.
                    marketPathDets.startTime = DateDiff(DateInterval.Second, New Date(1970, 1, 1), CDate(node("marketStartTime"))) * 1000
                    ' Add throws on a repeated market id, which ends the walk and makes
                    ' getAllMarketIds return False.
                    allMarketPaths.Add(marketPathDets.id, marketPathDets)

                    ' Markets of type WIN whose eventTypeId is 7 or 4339 get the #WIN# tag
                    ' appended to their name.
                    If (node("marketType") = "WIN") And ((marketPathDets.eventTypeId = "7") Or (marketPathDets.eventTypeId = "4339")) Then
                        marketPathDets.name += "#WIN#"
                    End If
                Else
                    ' The race id sits between the first pair of asterisks; for path
                    ' "\Racing\Ascot*555*\Ascot" the first asterisk is at 14, so lQIdx is 15,
                    ' rQIdx is 18 and Mid returns "555".
                    lQIdx = InStr(path, "*") + 1
                    rQIdx = InStr(lQIdx, path, "*")
                    raceId = Mid(path, lQIdx, rQIdx - lQIdx)
                    ' Maps the market node id to the race id it was found under; a repeated market
                    ' id here also throws.
                    betfairRaceIds.Add(node("id"), raceId)
                End If
            Else
                ' Reset per child so one sibling's venue segment does not leak into the next
                ' sibling's paths.
                copyPath = path
                copyIdPath = idPath
                ' Nodes with a venue insert an extra level: the venue name into the display path
                ' and a placeholder "/0" into the id path.
                If Not IsNothing(node("venue")) Then
                    nodeType = CStr(node("venue"))

                    'if a market is an individual race, then need to flag the race Id that's needed to place a bet or get prices
                    'by adding it in round * brackets *
                    If node("type") = "RACE" Then
                        ' Race nodes tag the venue with their own id in asterisks; every market
                        ' below then takes the race id branch above, since the asterisk is carried
                        ' into all deeper paths.
                        nodeType = CStr(nodeType + "*" & node("id") & "*")
                    End If

                    copyPath = path + "\" + nodeType

                    ' The "/0" keeps the id path one segment per display path segment, matching
                    ' the extra venue level.
                    copyIdPath = idPath + "/0"
                End If

                includeNode = True

                ' When favEventTypes has entries, only event types whose id is a key in it are
                ' walked; an empty set means every event type is walked.
                If (node("type") = "EVENT_TYPE") Then
                    If favEventTypes.Count > 0 Then
                        If Not favEventTypes.ContainsKey(node("id")) Then includeNode = False
                    End If
                End If
                ' Example: from idPath "" an EVENT_TYPE node with id 7 recurses with "/T7"; a RACE
                ' child with id 9 and a venue then recurses with "/T7/0/U9".
                If includeNode Then recurseMarkets(node, CStr(copyPath + "\" & node("name")), CStr(copyIdPath + "/" + newNodeType & node("id")))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Routes a price request to the routine selected by compileExchange; status comes back through
    ''' the ByRef resultCode, and the routines set it only on some paths.
    ''' </summary>
    Public Function getPrices(marketId As Integer, ausMarket As Boolean, includeFullDepth As Boolean, includeTradedVol As Boolean, tb As betfairTabPage,
                                     timeout As Integer, ByRef resultCode As String, ladderDepth As Integer,
                                     Optional waitForTradedVolume As Boolean = False) As String

        ' compileExchange is 2, so every call goes to getPricesBetdaq and the other
        ' branches are never reached.
        Select Case compileExchange
            Case 1
                ' waitForTradedVolume is not passed on this route.
                Return getPricesBetfair(marketId, ausMarket, includeFullDepth, includeTradedVol, tb, timeout, resultCode, ladderDepth)
            Case 2
                Return getPricesBetdaq(marketId, ausMarket, includeFullDepth, includeTradedVol, tb, timeout, resultCode, ladderDepth, waitForTradedVolume)
            Case 3
                Return getPricesValrenia(marketId, ausMarket, includeFullDepth, includeTradedVol, tb, timeout, resultCode, ladderDepth, waitForTradedVolume)
            Case Else
                ' Any other compileExchange value returns Nothing without touching resultCode.
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Returns a compressed prices string for one market, from the price stream when it has data,
    ''' otherwise from a listMarketBook request whose JSON filter is built from the depth, traded
    ''' volume, roll-up and virtual price settings.
    ''' </summary>
    Private Function getPricesBetfair(marketId As Integer, ausMarket As Boolean, includeFullDepth As Boolean, includeTradedVol As Boolean, tb As betfairTabPage,
                                     timeout As Integer, ByRef resultCode As String, ladderDepth As Integer) As String

        Dim currentCulture As System.Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Dim filterFields As String
        Dim rollUpStakes As String
        Dim url As String
        Dim jsonFields As String
        Dim jsonResp As String
        Dim showVirtualPrices As String
        Dim prices As ArrayList
        Dim marketIdPrefix As Byte
        Dim startTime As Date
        Dim noOfWinners As Integer
        Dim streamConnectionRequired As Boolean
        Dim getPricesResult As String = ""
        Dim streamPricesString As String

        'could force deciaml point to be fullstop when converting doubles to string here
        Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
        ' Forcing "." and "," means CStr of numbers in the request JSON always uses a dot decimal
        ' point whatever the user's locale; the Finally block restores the caller's culture.
        System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator = "."
        System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator = ","
        Try

            streamPricesString = ""
            streamConnectionRequired = False
            ' rollUpStakesActive is re-derived on every call, so disableRollUpStakes takes effect
            ' on the next request.
            My.Settings.rollUpStakesActive = True

            If My.Settings.disableRollUpStakes Then My.Settings.rollUpStakesActive = False

            ' Without a tab, noOfWinners is 0, which later forces the virtualise flag into the
            ' filter.
            If Not IsNothing(tb) Then
                noOfWinners = tb.numberOfWinners
            Else
                noOfWinners = 0
            End If

            ' Streaming is used only with a tab, streaming enabled and a live connection;
            ' responseTime is zeroed because no request is timed on this path.
            If (Not IsNothing(tb)) And My.Settings.streamPrices And pricesStreamConnected Then
                responseTime = 0
                getPricesResult = bfStream.getPricesString(CStr(marketId), streamPricesString, settledSelecIds)

                If includeTradedVol And streamPricesString <> "" Then
                    extractTradedVolume(streamPricesString, False, tb, CLng(Val(marketId)))
                End If

                If includeFullDepth Or ladderDepth > 3 Then
                    marketDepthString = bfStream.getMarketDepthString(CStr(marketId))
                    extractMarketDepth(marketDepthString, False)
                End If

                ' A non-empty stream result is returned at once and resultCode is left unchanged.
                If getPricesResult <> "" Then
                    Return getPricesResult
                End If

                ' Marks that the request below only backs up the stream; its result is then
                ' returned only for closed markets.
                streamConnectionRequired = True
            End If

            startTime = Now
            If My.Settings.rollUpStakesActive Then
                ' A roll-up setting of 0 falls back to the session minimum stake, truncated by
                ' Int, so 2.5 becomes "2".
                If My.Settings.rollUpStakes = 0 Then
                    rollUpStakes = CStr(Int(sessMinStake))
                Else
                    rollUpStakes = CStr(My.Settings.rollUpStakes)
                End If
            Else
                rollUpStakes = "0"
            End If
            ' The market id is sent as marketIdPrefix + "." + id, e.g. Australian market 123456
            ' becomes "2.123456".
            If ausMarket Then
                url = apiAusURL
                marketIdPrefix = 2
            Else
                url = apiURL
                marketIdPrefix = 1
            End If

            ' getRequestDelayComplete is False while throttling is pending and True once the
            ' request may go out, which other code can read.
            getRequestDelayComplete = False
            If Not IsNothing(tb) Then
                reqCounter.getRequestDelay(RequestCounter.requestType.getMarketPricesCompressed, My.Settings.throttleLimit, tb.currentMarket)
            Else
                reqCounter.getRequestDelay(RequestCounter.requestType.getMarketPricesCompressed, My.Settings.throttleLimit, "")
            End If
            getRequestDelayComplete = True

            ' Full depth swaps best offers for all offers; EX_TRADED is requested only when traded
            ' volume is wanted.
            If Not includeFullDepth Then
                If includeTradedVol Then
                    jsonFields = """EX_BEST_OFFERS"",""SP_AVAILABLE"",""SP_TRADED"",""EX_TRADED"""
                Else
                    jsonFields = """EX_BEST_OFFERS"",""SP_AVAILABLE"",""SP_TRADED"""
                End If
            Else
                If includeTradedVol Then
                    jsonFields = """EX_ALL_OFFERS"",""SP_AVAILABLE"",""SP_TRADED"",""EX_TRADED"""
                Else
                    jsonFields = """EX_ALL_OFFERS"",""SP_AVAILABLE"",""SP_TRADED"""
                End If
            End If

            ' The virtualise flag is sent only when cross matching is off or there is no tab; in
            ' each branch roll-up needs no full depth and an active roll-up, and bestPricesDepth
            ' needs no full depth and a ladder deeper than 3.
            If (My.Settings.crossMatching = False) Or (noOfWinners = 0) Then
                If My.Settings.showVirtualPrices Then
                    showVirtualPrices = "true"
                Else
                    showVirtualPrices = "false"
                End If

                If (includeFullDepth = False) And My.Settings.rollUpStakesActive Then
                    If (ladderDepth > 3) Then
                        ' Example: market 123456, non-Australian, roll-up 2, ladderDepth 5 gives
                        ' marketIds [1.123456] with rollupLimit 2 and bestPricesDepth 5.
                        filterFields = "{""marketIds"":[" + CStr(marketIdPrefix) + "." + CStr(marketId) + "],""priceProjection"":{""priceData"":[" + jsonFields + "],""exBestOffersOverrides"":{""rollupModel"":""STAKE"",""rollupLimit"":" + rollUpStakes + ",""bestPricesDepth"":" + CStr(ladderDepth) + "},""virtualise"":""" +
                                    showVirtualPrices + """}}"

                    Else
                        filterFields = "{""marketIds"":[" + CStr(marketIdPrefix) + "." + CStr(marketId) + "],""priceProjection"":{""priceData"":[" + jsonFields + "],""exBestOffersOverrides"":{""rollupModel"":""STAKE"",""rollupLimit"":" + rollUpStakes + "},""virtualise"":""" +
                                    showVirtualPrices + """}}"
                    End If
                Else
                    If (includeFullDepth = False) And (ladderDepth > 3) Then
                        filterFields = "{""marketIds"":[" + CStr(marketIdPrefix) + "." + CStr(marketId) + "],""priceProjection"":{""priceData"":[" + jsonFields + "],""exBestOffersOverrides"":{""bestPricesDepth"":" + CStr(ladderDepth) + "},""virtualise"":""" +
                                    showVirtualPrices + """}}"
                    Else
                        filterFields = "{""marketIds"":[" + CStr(marketIdPrefix) + "." + CStr(marketId) + "],""priceProjection"":{""priceData"":[" + jsonFields + "],""virtualise"":""" +
                                showVirtualPrices + """}}"
                    End If
                End If
            Else
                If (includeFullDepth = False) And My.Settings.rollUpStakesActive Then
                    If (ladderDepth > 3) Then
                        filterFields = "{""marketIds"":[" + CStr(marketIdPrefix) + "." + CStr(marketId) + "],""priceProjection"":{""priceData"":[" + jsonFields + "],""exBestOffersOverrides"":{""rollupModel"":""STAKE"",""rollupLimit"":" + rollUpStakes + ",""bestPricesDepth"":" + CStr(ladderDepth) + "}}}"
                    Else
                        filterFields = "{""marketIds"":[" + CStr(marketIdPrefix) + "." + CStr(marketId) + "],""priceProjection"":{""priceData"":[" + jsonFields + "],""exBestOffersOverrides"":{""rollupModel"":""STAKE"",""rollupLimit"":" + rollUpStakes + "}}}"
                    End If
                Else
                    If (includeFullDepth = False) And (ladderDepth > 3) Then
                        filterFields = "{""marketIds"":[" + CStr(marketIdPrefix) + "." + CStr(marketId) + "],""priceProjection"":{""priceData"":[" + jsonFields + "],""exBestOffersOverrides"":{""bestPricesDepth"":" + CStr(ladderDepth) + "}}}"
                    Else
                        filterFields = "{""marketIds"":[" + CStr(marketIdPrefix) + "." + CStr(marketId) + "],""priceProjection"":{""priceData"":[" + jsonFields + "]}}"
                    End If
                End If
            End If
            ' The stopwatch is a shared field, so the measured time spans only the listMarketBook
            ' post.
            stopWatch.Reset()
            stopWatch.Start()

            Try

                ' apiCallComplete stays False while the post is in flight and is left False if
                ' doPostData throws.
                apiCallComplete = False
                jsonResp = doPostData(url + "listMarketBook/", filterFields, timeout, True, False, Nothing, "")
                apiCallComplete = True

                ' An empty reply is treated as a timeout: its response time is recorded here,
                ' because the throw skips the later recording, and the outer Catch returns "" with
                ' API_ERROR.
                If jsonResp = "" Then
                    stopWatch.Stop()
                    responseTime = stopWatch.ElapsedMilliseconds
                    responseTimeAdded = False
                    pricesResponseTimes.addResponseTime(startTime, CInt(responseTime), timeout, ResponseTimesData.reqType.prices, -1, -1, Date.MinValue, Date.MinValue, -1, "", 0)
                    responseTimeAdded = True
                    Throw New Exception("listMarketBook timeout")
                End If
            Catch ex As Exception
                Throw ex
            Finally
                ' Runs whether the post succeeded, returned empty or threw.
                SyncLock respCounter
                    respCounter.updateExcessCount(Now)
                End SyncLock
            End Try

            stopWatch.Stop()

            If InStr(jsonResp, "INVALID_APP_KEY") <> 0 Then
                logDiagnostic(Nothing, "listMarketBook INVALID_APP_KEY", Nothing)
            End If

            responseTime = stopWatch.ElapsedMilliseconds
            responseTimeAdded = False
            pricesResponseTimes.addResponseTime(startTime, CInt(responseTime), timeout, ResponseTimesData.reqType.prices, -1, -1, Date.MinValue, Date.MinValue, -1, "", 0)
            responseTimeAdded = True

            ' A reply containing faultstring is logged in full and reported as API_ERROR without
            ' being decoded.
            If InStr(jsonResp, "faultstring") = 0 Then
                jsonDecoded = False
                pricesJsonText = jsonResp

                prices = CType(JSON.JSON.JsonDecode(jsonResp), ArrayList)
                ' The delayed flag is only ever set here, never cleared, and only the first market
                ' in the reply is checked; an empty reply array throws and ends as API_ERROR.
                If CBool(prices(0)("isMarketDataDelayed")) = True Then marketDataIsDelayed = True

                jsonDecoded = True
                ' Depth is processed before compressPrices so the ladder data is ready when prices
                ' are compressed.
                If includeFullDepth Or ladderDepth > 3 Then compressMarketDepth(prices, tb)

                ' resultCode is OK once decoding succeeds, even when the stream-backup path below
                ' returns "".
                resultCode = "OK"
                jsonResp = compressPrices(prices, includeTradedVol, tb, marketId)

                ' As a stream backup, the polled result is returned only when it contains
                ' ~CLOSED~, so a closed market is still reported when the stream has nothing.
                If Not streamConnectionRequired Then
                    Return jsonResp
                ElseIf InStr(jsonResp, "~CLOSED~") <> 0 Then
                    Return jsonResp
                Else
                    Return ""
                End If

            Else
                resultCode = "API_ERROR"
                logDiagnostic(Nothing, "getPrices API error. Full response: " + jsonResp, Nothing)
                Return ""
            End If

        Catch ex As Exception
            ' Every failure, including the empty-reply timeout and decode errors, ends here with
            ' API_ERROR and ""; stream data is logged to help trace streaming failures.
            If verboseDiagnostic Then logDiagnostic(tb, "API get prices error (timeout:" + CStr(timeout) + "): " + ex.ToString, Nothing)
            If My.Settings.streamPrices Then
                logDiagnostic(tb, "getPricesBetfair (streaming enabled) error:" + ex.ToString, Nothing)
                logDiagnostic(tb, "Stream data:" + getPricesResult, Nothing)
            End If
            resultCode = "API_ERROR"
            Return ""
        Finally
            ' Restores the caller's culture on every exit path, including early returns.
            Threading.Thread.CurrentThread.CurrentCulture = currentCulture
        End Try


    End Function

    ''' <summary>
    ''' Fetches one market's prices, from the price stream when it has data, otherwise with a
    ''' GetPrices request, and may start a traded volume fetch before compressing the reply.
    ''' </summary>
    Private Function getPricesBetdaq(marketId As Integer, ausMarket As Boolean, includeFullDepth As Boolean, includeTradedVol As Boolean, tb As betfairTabPage,
                                     timeout As Integer, ByRef resultCode As String, ladderDepth As Integer,
                                     waitForTradedVolume As Boolean) As String
        Dim getPricesReq As Betting_Assistant.betdaq.GetPricesRequest
        Dim getPricesResp As Betting_Assistant.betdaq.GetPricesResponse
        Dim marketIdArr As Long()
        Dim startTime As Date
        Dim pricesJson As String = ""

        Try

            startTime = Now
            getPricesReq = New Betting_Assistant.betdaq.GetPricesRequest
            marketIdArr = New Long(0) {}

            ' A non-empty stream string is returned as is and resultCode is not set; an empty one
            ' falls through to the request.
            If My.Settings.streamPrices Then
                Dim pricesJsonCache As String = ""
                pricesJson = bqStream.getPricesString(CStr(marketId), pricesJsonCache)

                If pricesJson <> "" Then
                    Return pricesJson
                End If
            End If

            marketIdArr(0) = CLng(marketId)
            getPricesReq.MarketIds = marketIdArr
            ' The same depth is asked for on both sides of the book; full depth replaces both with
            ' -1.
            getPricesReq.NumberAgainstPricesRequired = ladderDepth
            getPricesReq.NumberForPricesRequired = ladderDepth
            If includeFullDepth Then
                getPricesReq.NumberAgainstPricesRequired = -1
                getPricesReq.NumberForPricesRequired = -1
            End If
            getPricesReq.ThresholdAmount = 0
            getPricesReq.WantMarketMatchedAmount = True
            ' Each optional flag is sent only when its Specified companion is True, so both must
            ' be set for the field to reach the request.
            getPricesReq.WantMarketMatchedAmountSpecified = True
            getPricesReq.WantSelectionMatchedDetails = True
            getPricesReq.WantSelectionMatchedDetailsSpecified = True
            getPricesReq.WantSelectionsMatchedAmounts = True
            getPricesReq.WantSelectionsMatchedAmountsSpecified = True
            If Not IsNothing(tb) Then
                reqCounter.getRequestDelay(RequestCounter.requestType.getMarketPricesCompressed, My.Settings.throttleLimit, tb.currentMarket)
            Else
                reqCounter.getRequestDelay(RequestCounter.requestType.getMarketPricesCompressed, My.Settings.throttleLimit, "")
            End If
            ' The caller's timeout applies only to this call; the Finally block puts the shared
            ' proxy back to 30000 ms.
            betdaqExch.Timeout = timeout
            stopWatch.Reset()
            stopWatch.Start()

            Try
                getPricesResp = betdaqExch.GetPrices(getPricesReq)
            Catch ex As Exception
                ' Any failure of the call, not only a timeout, is rethrown as a GetPrices timeout
                ' and caught below as API_ERROR.
                Throw New Exception("GetPrices timeout")
            Finally
                SyncLock respCounter
                    respCounter.updateExcessCount(Now)
                End SyncLock
                betdaqExch.Timeout = 30000
            End Try


            stopWatch.Stop()
            responseTime = stopWatch.ElapsedMilliseconds

            ' A blacklisted status is only logged; the reply is still processed below.
            If getPricesResp.ReturnStatus.Description = "PunterIsBlacklisted" Then
                logDiagnostic(Nothing, "Blacklisted: getPrices", Nothing)
            End If

            pricesResponseTimes.addResponseTime(startTime, CInt(responseTime), timeout, ResponseTimesData.reqType.prices, -1, -1, Date.MinValue, Date.MinValue, -1, "", 0)

            ' Traded volume comes from the first market's selections, fetched on a background
            ' thread unless the caller asks to wait.
            If includeTradedVol Then
                If Not waitForTradedVolume Then
                    If Not IsNothing(getPricesResp.MarketPrices) Then
                        If Not IsNothing(getPricesResp.MarketPrices(0).Selections) Then
                            ' At most one background fetch runs at a time; while one is alive, the
                            ' request for this call is skipped, not queued.
                            If IsNothing(getTradedVolumeBetdaqThread) Then
                                getTradedVolumeBetdaqThread = New Thread(AddressOf getTradedVolumeBetdaq)
                                getTradedVolumeBetdaqThread.IsBackground = True
                                getTradedVolumeBetdaqThread.Start(getPricesResp.MarketPrices(0))
                            Else
                                If Not getTradedVolumeBetdaqThread.IsAlive Then
                                    getTradedVolumeBetdaqThread = New Thread(AddressOf getTradedVolumeBetdaq)
                                    getTradedVolumeBetdaqThread.IsBackground = True
                                    getTradedVolumeBetdaqThread.Start(getPricesResp.MarketPrices(0))
                                End If
                            End If
                        End If
                    End If
                Else
                    If Not IsNothing(getPricesResp.MarketPrices) Then
                        If Not IsNothing(getPricesResp.MarketPrices(0).Selections) Then
                            ' Waiting runs the fetch on the calling thread, so the compressed
                            ' prices below follow its completion.
                            getTradedVolumeBetdaq(getPricesResp.MarketPrices(0))
                        End If
                    End If
                End If
            End If

            ' Depth is processed before compression so the ladder data is ready for
            ' compressBetdaqPrices.
            If includeFullDepth Or ladderDepth > 3 Then compressMarketDepthBetdaq(getPricesResp.MarketPrices(0), tb)

            Return compressBetdaqPrices(getPricesResp, includeTradedVol, tb)

        Catch ex As Exception
            ' resultCode is set only on failure; a successful request returns without setting it.
            resultCode = "API_ERROR"
        End Try

        ' Reached only after an exception, when pricesJson holds no prices, so the caller gets no
        ' price data along with API_ERROR.
        Return pricesJson

    End Function


End Class
