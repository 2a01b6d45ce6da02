' Asks the exchange's catalogue and event endpoints which markets pass a filter, and fills start
' times and matched totals into market paths. Most methods build a quoted, comma-separated id
' list, flush it in fixed-size batches as a hand-built JSON request through doPostData, decode the
' reply with JsonDecode, and map each returned id back to its node through a Hashtable. The
' start-time routines read and update the shared allMarketPaths table. Every method catches its
' own exceptions, so a failure leaves partial updates in place or yields Nothing. getEventTypes
' picks one implementation from compileExchange.
Partial Public Class exchAPI


    ''' <summary>
    ''' Works in batches of up to 100 market ids. Each batch is one listMarketCatalogue call, and
    ''' its reply sets startTime, totalMatched, goingInPlay and bspMarket on the matching entries in
    ''' allMarketPaths.
    ''' </summary>
    Private Sub getStartTimesByMarketOld()
        'Populates the start times from Betfair into the global marketPaths variable.

        Try

            Dim reqJson As String
            Dim respJson As String = ""
            Dim jsonResp, runners, event1 As Object
            jsonResp = Nothing
            Dim mPath As MarketPath
            Dim marketId As String
            Dim i, markCount, totalCount, runnerCount As Integer
            Dim marketIdList As String = ""
            markCount = -1
            totalCount = -1

            For Each kvp As DictionaryEntry In allMarketPaths

                mPath = kvp.Value
                totalCount = totalCount + 1
                markCount = markCount + 1
                ' Each id is quoted and followed by a comma. The final comma is cut off by Mid
                ' when the request is built.
                marketIdList = marketIdList & Chr(34) & mPath.id & Chr(34) & ","
                ' Batches flush when markCount reaches 99, 199 and so on, or at the last entry.
                ' markCount starts at -1, so each batch holds at most 100 ids. For example, 250 paths
                ' flush at index 99 (100 ids), 199 (100 ids) and 249 (50 ids).
                If (markCount Mod 100 = 99) Or totalCount = allMarketPaths.Count - 1 Then
                    If marketIdList <> "" Then
                        ' Asking for start time and description makes the reply carry
                        ' marketStartTime and the description fields read below. maxResults equals
                        ' the batch size, so no market in a batch is left out.
                        reqJson = "{" & Chr(34) & "filter" & Chr(34) & ":{" & Chr(34) & "marketIds" & Chr(34) & ":[" & Mid(marketIdList, 1, Len(marketIdList) - 1) & "]}," & Chr(34) & "marketProjection" & Chr(34) & ":[" & Chr(34) & "MARKET_START_TIME" & Chr(34) & "," & Chr(34) & "MARKET_DESCRIPTION" & Chr(34) & "]," & Chr(34) & "maxResults" & Chr(34) & ":" & Chr(34) & 100 & Chr(34) & "}"
                        ' Repeats the same request, one second apart, for as long as the reply
                        ' contains TIMEOUT_ERROR. There is no retry limit.
                        Do
                            Module1.logDiagnostic(Nothing, "listMarketCatalogue for start times requested.", Nothing)
                            respJson = doPostData(apiURL & "listMarketCatalogue/", reqJson, 200, True, False, Nothing, "")
                            If InStr(respJson, "TIMEOUT_ERROR") <> 0 Then
                                Module1.logDiagnostic(Nothing, "listMarketCatalogue TIMEOUT_ERROR. Retrying in 1 second.", Nothing)
                                Threading.Thread.Sleep(1000)
                            End If
                        Loop Until InStr(respJson, "TIMEOUT_ERROR") = 0
                        jsonResp = JSON.JSON.JsonDecode(respJson)
                        ' Cleared after each flush so the next batch starts with an empty list.
                        marketIdList = ""
                        For i = 0 To jsonResp.count - 1
                            marketId = jsonResp(i)("marketId")
                            ' Stores epoch milliseconds. For example, a start of 1/1/1970 00:01:00
                            ' is 60 seconds after the epoch and is stored as 60000.
                            allMarketPaths(marketId).startTime = DateDiff(DateInterval.Second, #1/1/1970#, jsonResp(i)("marketStartTime")) * 1000
                            allMarketPaths(marketId).totalMatched = jsonResp(i)("totalMatched")
                            allMarketPaths(marketId).goingInPlay = (jsonResp(i)("description")("turnInPlayEnabled"))
                            allMarketPaths(marketId).bspMarket = (jsonResp(i)("description")("bspMarket"))
                        Next i
                    End If
                End If
            Next kvp

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the nodes whose market the catalogue returns for either exchange and whose
    ''' totalMatched is at least the given threshold. The result is Nothing when nothing qualifies
    ''' or a call fails. inclInPlay only matters when inclInPlayAndNot is False.
    ''' </summary>
    Public Function filterInPlayMarkets(ByVal markets() As eventTreeNode, ByVal totalMatched As Decimal, ByVal inclInPlayAndNot As Boolean, Optional inclInPlay As Boolean = True) As eventTreeNode()

        'Use listMarketCatalogue without the inPlayOnly setting and then check which markets are returned, i.e, which aren't inPlay.

        Dim filteredEventIds As ArrayList = New ArrayList
        Dim filteredMarkets() As eventTreeNode = Nothing
        Try
            Dim jsonResp As Object = Nothing
            Dim reqJson As String
            Dim i, markCount, totalCount, runnerCount As Integer
            Dim marketIdList As String
            Dim filteredMarkCats As Hashtable = New Hashtable
            Dim inPlayString As String
            If inclInPlay = True Then
                inPlayString = "true"
            Else
                inPlayString = "false"
            End If

            Dim exchanges As Byte
            Dim apiEx As String
            For Each em As eventTreeNode In markets
                ' The key is "exchangeId.eventId", the same text the catalogue returns as
                ' marketId, so each reply entry can find its node. The first node for a key wins.
                If filteredMarkCats.ContainsKey(em.bfEvent.exchangeId & "." & em.bfEvent.eventId) = False Then
                    filteredMarkCats.Add(em.bfEvent.exchangeId & "." & em.bfEvent.eventId, em)
                End If
            Next
            ' Exchange 1 is queried at apiURL and exchange 2 at apiAusURL, and each pass walks the
            ' full array.
            exchanges = 1
            Do
                markCount = -1
                marketIdList = ""
                If exchanges = 1 Then
                    apiEx = apiURL
                Else
                    apiEx = apiAusURL
                End If
                ' Nodes of the other exchange are skipped but still counted. Batch boundaries
                ' therefore fall on array positions 999, 1999 and so on of the whole array. A
                ' batch with no ids for this exchange sends nothing.
                For Each em As eventTreeNode In markets
                    markCount = markCount + 1
                    If em.bfEvent.exchangeId = exchanges Then
                        ' The id sent is the exchange number, a dot and the node's eventId, for
                        ' example "2.345" for exchange 2.
                        marketIdList = marketIdList & Chr(34) & exchanges & "." & em.bfEvent.eventId & Chr(34) & ","
                    End If
                    If (markCount Mod 1000 = 999) Or markCount = markets.Length - 1 Then
                        If marketIdList <> "" Then
                            ' With inclInPlayAndNot True there is no turnInPlayEnabled filter, so
                            ' every known market comes back. Otherwise only markets whose
                            ' turnInPlayEnabled equals inPlayString are returned.
                            If inclInPlayAndNot = True Then
                                reqJson = "{" & Chr(34) & "filter" & Chr(34) & ":{" & Chr(34) & "marketIds" & Chr(34) & ":[" & Mid(marketIdList, 1, Len(marketIdList) - 1) & "]}," & Chr(34) & "maxResults" & Chr(34) & ":" & Chr(34) & 1000 & Chr(34) & "}"
                            Else
                                reqJson = "{" & Chr(34) & "filter" & Chr(34) & ":{" & Chr(34) & "marketIds" & Chr(34) & ":[" & Mid(marketIdList, 1, Len(marketIdList) - 1) & "]" & "," & Chr(34) & "turnInPlayEnabled" & Chr(34) & ":" & Chr(34) & inPlayString & Chr(34) & "}," & Chr(34) & "maxResults" & Chr(34) & ":" & Chr(34) & 1000 & Chr(34) & "}"
                            End If
                            jsonResp = JSON.JSON.JsonDecode(doPostData(apiEx & "listMarketCatalogue/", reqJson, 30000, True, False, Nothing, ""))
                            marketIdList = ""
                            For i = 0 To jsonResp.count - 1
                                ' Writes the catalogue's totalMatched onto the node, which the
                                ' threshold test below reads.
                                filteredMarkCats.Item(jsonResp(i)("marketId")).bfEvent.totalMatched = jsonResp(i)("totalMatched")
                                filteredEventIds.Add(filteredMarkCats.Item(jsonResp(i)("marketId")).bfEvent.eventId)
                            Next i
                        End If
                    End If
                Next
                exchanges = exchanges + 1
            Loop Until exchanges > 2

            ' Keeps input order and grows the result by one slot per accepted node. For example,
            ' with a threshold of 500, a node at 499.5 is dropped.
            Dim m As Integer = -1
            For i = 0 To markets.Length - 1
                If filteredEventIds.Contains(markets(i).bfEvent.eventId) = True Then
                    If markets(i).bfEvent.totalMatched >= totalMatched Then
                        m = m + 1
                        ReDim Preserve filteredMarkets(m)
                        filteredMarkets(m) = markets(i)
                    End If
                End If
            Next
        Catch ex As Exception

        End Try

        ' Stays Nothing when no node passed or an exception ended the work early.
        filterInPlayMarkets = filteredMarkets

    End Function

    ''' <summary>
    ''' Issues a single in-play-only catalogue request and returns the nodes of the given table
    ''' whose eventId matches a returned market. Output order follows the Hashtable's enumeration.
    ''' </summary>
    Public Function filterCurrentlyInPlayMarkets(ByVal markets As Hashtable) As eventTreeNode()
        Dim res As eventTreeNode() = Nothing
        Try
            Dim jsonResp As Object = Nothing
            Dim reqJson As String
            Dim i, p As Integer
            Dim inPlayMarkets As Hashtable = New Hashtable
            Dim em As eventTreeNode

            ' Only apiURL is queried, and at most 1000 in-play markets come back from this one
            ' call.
            reqJson = "{" & Chr(34) & "filter" & Chr(34) & ":{" & Chr(34) & "inPlayOnly" & Chr(34) & ":" & Chr(34) & "true" & Chr(34) & "}," & Chr(34) & "maxResults" & Chr(34) & ":" & 1000 & "}"
            jsonResp = JSON.JSON.JsonDecode(doPostData(apiURL & "listMarketCatalogue/", reqJson, 30000, True, False, Nothing, ""))

            For i = 0 To jsonResp.count - 1
                ' Drops the first two characters of the market id, so "1.234" is stored under
                ' "234" to match the node's eventId. Two ids that reduce to the same text make Add
                ' throw, and the result stays Nothing.
                inPlayMarkets.Add(Mid(jsonResp(i)("marketId").ToString, 3), jsonResp(i)("marketId").ToString)
            Next i
            p = -1
            For Each kvp As DictionaryEntry In markets
                em = kvp.Value
                If inPlayMarkets.ContainsKey(em.bfEvent.eventId) = True Then
                    p = p + 1
                    ReDim Preserve res(p)
                    res(p) = em
                End If
            Next

        Catch ex As Exception

        End Try
        Return res
    End Function

    ''' <summary>
    ''' marketType and country are inserted into the JSON arrays as they are, so callers must pass
    ''' text that is already quoted and comma-separated, e.g. Chr(34) &amp; "MATCH_ODDS" &amp;
    ''' Chr(34).
    ''' </summary>
    Public Function filterByMarketType(ByVal markets() As eventTreeNode, ByVal marketType As String, ByVal country As String) As eventTreeNode()

        'Use listMarketCatalogue with an event type filter and then check which markets are returned, i.e, are the correct market type.

        Dim filteredEventIds As ArrayList = New ArrayList
        Dim filteredMarkets() As eventTreeNode = Nothing
        Try
            Dim jsonResp As Object = Nothing
            Dim reqJson As String
            Dim i, markCount, totalCount, runnerCount As Integer
            Dim marketIdList As String
            Dim filteredMarkCats As Hashtable = New Hashtable

            For Each em As eventTreeNode In markets
                If filteredMarkCats.ContainsKey(em.bfEvent.exchangeId & "." & em.bfEvent.eventId) = False Then
                    filteredMarkCats.Add(em.bfEvent.exchangeId & "." & em.bfEvent.eventId, em)
                End If
            Next
            markCount = -1
            marketIdList = ""
            For Each em As eventTreeNode In markets
                markCount = markCount + 1
                ' Every id is sent with the "1." prefix, and only apiURL is queried.
                marketIdList = marketIdList & Chr(34) & "1." & em.bfEvent.eventId & Chr(34) & ","
                ' Every node is added here, so batches hold 1000 ids each.
                If (markCount Mod 1000 = 999) Or markCount = markets.Length - 1 Then
                    If marketIdList <> "" Then
                        reqJson = "{" & Chr(34) & "filter" & Chr(34) & ":{" & Chr(34) & "marketIds" & Chr(34) & ":[" & Mid(marketIdList, 1, Len(marketIdList) - 1) & "]" & "," & Chr(34) & "marketTypeCodes" & Chr(34) & ":[" & marketType & "]" & "," & Chr(34) & "marketCountries" & Chr(34) & ":[" & country & "]}," & Chr(34) & "maxResults" & Chr(34) & ":" & Chr(34) & 1000 & Chr(34) & "}"
                        jsonResp = JSON.JSON.JsonDecode(doPostData(apiURL & "listMarketCatalogue/", reqJson, 30000, True, False, Nothing, ""))
                        marketIdList = ""
                        For i = 0 To jsonResp.count - 1
                            filteredMarkCats.Item(jsonResp(i)("marketId")).bfEvent.totalMatched = jsonResp(i)("totalMatched")
                            filteredEventIds.Add(filteredMarkCats.Item(jsonResp(i)("marketId")).bfEvent.eventId)
                        Next i
                    End If
                End If
            Next
            ' Same collection step as filterInPlayMarkets, but without a matched-amount threshold.
            Dim m As Integer = -1
            For i = 0 To markets.Length - 1
                If filteredEventIds.Contains(markets(i).bfEvent.eventId) = True Then
                    m = m + 1
                    ReDim Preserve filteredMarkets(m)
                    filteredMarkets(m) = markets(i)
                End If
            Next
        Catch ex As Exception

        End Try

        filterByMarketType = filteredMarkets

    End Function

    ''' <summary>
    ''' Collects the distinct events of eventTypeId "1" paths, asks listEvents for their openDate,
    ''' and then copies each event's start time onto every path of that event.
    ''' </summary>
    Private Sub getStartTimesByEvent()
        'Populates the scheduled in-play start times from Betfair into the global marketPaths variable.

        Try
            Dim jsonResp As Object = Nothing
            Dim reqJson As String
            Dim i, markCount As Integer
            Dim eventId As String
            Dim eventPath As MarketPath
            Dim marketId As String

            Dim events As Hashtable = New Hashtable
            Dim event1 As Hashtable

            Dim sw As Stopwatch = New Stopwatch
            sw.Reset()
            sw.Start()

            events.Clear()

            ' Keyed by eventId, so each event is requested once, using the first path found for
            ' it.
            For Each kvp As DictionaryEntry In allMarketPaths
                eventPath = kvp.Value
                If eventPath.eventTypeId = "1" Then
                    If events.ContainsKey(eventPath.eventId) = False Then
                        events.Add(eventPath.eventId, eventPath)
                    End If
                End If
            Next

            eventId = ""
            markCount = -1

            For Each kvp As DictionaryEntry In events
                eventPath = kvp.Value
                markCount = markCount + 1
                eventId = eventId & Chr(34) & eventPath.eventId & Chr(34) & ","
                ' Flushes when markCount reaches 1000, 2000 and so on, or at the last event. With
                ' 2500 events, the batches hold 1001, 1000 and 499 ids.
                If (markCount Mod 1000 = 0 And markCount > 0) Or markCount = events.Count - 1 Then
                    If eventId <> "" Then
                        reqJson = "{" & Chr(34) & "filter" & Chr(34) & ":{" & Chr(34) & "eventIds" & Chr(34) & ":[" & Mid(eventId, 1, Len(eventId) - 1) & "]}}"
                        jsonResp = JSON.JSON.JsonDecode(doPostData(apiURL & "listEvents/", reqJson, 30000, True, False, Nothing, ""))
                        eventId = ""
                        For i = 0 To jsonResp.count - 1
                            ' Each reply item wraps the event in an "event" object, and its id is
                            ' the events table key.
                            event1 = CType(jsonResp(i), Hashtable)("event")
                            marketId = event1("id")
                            ' Converted to epoch milliseconds in the same way as in
                            ' getStartTimesByMarketOld.
                            events(marketId).startTime = DateDiff(DateInterval.Second, #1/1/1970#, event1("openDate")) * 1000
                        Next i
                    End If
                End If
            Next

            ' Applies the event's time to every path of that event, not only the one stored in
            ' events.
            For Each kvp As DictionaryEntry In allMarketPaths
                eventPath = kvp.Value
                If eventPath.eventTypeId = "1" Then
                    If events.ContainsKey(eventPath.eventId) = True Then
                        eventPath.startTime = events(eventPath.eventId).startTime
                    End If
                End If
            Next

            sw.Stop()
            ' The elapsed time is logged only when the whole run completes without an exception.
            Module1.logDiagnostic(Nothing, "list events time:" & sw.ElapsedMilliseconds.ToString, Nothing)


        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds favEventTypes from scratch. Each id is keyed by its text form, and Nothing leaves
    ''' the collection empty.
    ''' </summary>
    Private Sub setFavEventTypes(ByVal eventTypes() As Integer)
        Dim i As Integer

        favEventTypes.Clear()
        If IsNothing(eventTypes) = False Then
            For i = 0 To eventTypes.Length - 1
                favEventTypes.Add(eventTypes(i).ToString, eventTypes(i))
            Next
        End If

    End Sub

    Public Function getEventTypes(ByVal locale As String) As GetEventTypesResp
        ' compileExchange is 2, so only getEventTypesBetdaq runs and locale is unused.
        Select Case compileExchange
            Case 1
                getEventTypes = getEventTypesBetfair(locale)
            Case 2
                getEventTypes = getEventTypesBetdaq()
            Case 3
                getEventTypes = getEventTypesValrenia()
        End Select

    End Function

    ''' <summary>
    ''' Returns all event types sorted by name. errorCode is OK on success and API_ERROR on any
    ''' failure.
    ''' </summary>
    Private Function getEventTypesBetfair(ByVal locale As String) As GetEventTypesResp

        Dim GetEventTypesResp As GetEventTypesResp = New GetEventTypesResp
        Dim sList As SortedList = New SortedList

        Try
            ' An empty filter asks for every event type, and names come back in the requested
            ' locale.
            Dim reqJson As String = "{" & Chr(34) & "filter" & Chr(34) & ":{}," & Chr(34) & "locale" & Chr(34) & ":" & Chr(34) & locale & Chr(34) & "}"

            Dim jsonResp As Object = JSON.JSON.JsonDecode(doPostData(apiURL & "listEventTypes/", reqJson, 30000, True, False, Nothing, ""))

            ' Sized from the reply, so every slot is filled by the sorted copy below.
            Dim mkts(jsonResp.count - 1) As EventType

            Dim i As Integer
            Dim em As EventType
            For i = 0 To jsonResp.count - 1
                em = New EventType
                em.id = jsonResp(i)("eventType")("id")
                em.name = jsonResp(i)("eventType")("name")
                ' SortedList orders by name. A repeated name makes Add throw, which ends in
                ' API_ERROR.
                sList.Add(em.name, em)
            Next

            i = -1
            For Each kvp As DictionaryEntry In sList
                i = i + 1
                mkts(i) = kvp.Value
            Next

            GetEventTypesResp.eventTypeItems = mkts
            GetEventTypesResp.errorCode = GetEventsErrorEnum.OK

        Catch ex As Exception

            GetEventTypesResp.errorCode = GetEventsErrorEnum.API_ERROR

        End Try

        getEventTypesBetfair = GetEventTypesResp

    End Function

    ''' <summary>
    ''' Lists the top-level event classifiers, drops repeated names and returns the rest sorted by
    ''' name.
    ''' </summary>
    Private Function getEventTypesBetdaq() As GetEventTypesResp

        Dim GetEventTypesResp As GetEventTypesResp = New GetEventTypesResp
        Dim sList As SortedList = New SortedList

        Try

            Dim req As betdaq.ListTopLevelEventsRequest = New betdaq.ListTopLevelEventsRequest
            req.WantPlayMarkets = False

            ' Sets a 30000 ms timeout on the shared client, which later calls through it also use.
            betdaqExch.Timeout = 30000

            ' The request counter is consulted with the throttle limit from settings before the
            ' call is made.
            Module1.reqCounter.getRequestDelay(RequestCounter.requestType.listTopLevelEvents, My.Settings.throttleLimit, "")
            Dim resp As betdaq.ListTopLevelEventsResponse
            ' A failed call becomes Nothing instead of reaching the outer Catch. In that case
            ' eventTypeItems is not set and errorCode is API_ERROR.
            Try
                resp = betdaqExch.ListTopLevelEvents(req)
            Catch ex As Exception
                resp = Nothing
                GetEventTypesResp.errorCode = GetEventsErrorEnum.API_ERROR
            End Try
            ' Runs after every attempt, failed or not, under a lock because the counter is shared.
            SyncLock Module1.respCounter
                Module1.respCounter.updateExcessCount(Now)
            End SyncLock

            If IsNothing(resp) = False Then

                ' Sized by the raw count. When names repeat, the trailing slots stay Nothing; for
                ' example, 5 classifiers with one repeat fill 4 slots and leave mkts(4) empty.
                Dim mkts(resp.EventClassifiers.Length - 1) As EventType

                Dim i As Integer
                Dim em As EventType
                For i = 0 To resp.EventClassifiers.Length - 1
                    em = New EventType
                    em.id = resp.EventClassifiers(i).Id
                    em.name = resp.EventClassifiers(i).Name

                    ' A name that is already present is skipped, so the first classifier with that
                    ' name is kept.
                    If sList.IndexOfKey(em.name) = -1 Then
                        sList.Add(em.name, em)
                    End If
                Next

                i = -1
                For Each kvp As DictionaryEntry In sList
                    i = i + 1
                    mkts(i) = kvp.Value
                Next

                GetEventTypesResp.eventTypeItems = mkts
                GetEventTypesResp.errorCode = GetEventsErrorEnum.OK

            End If

        Catch ex As Exception

            GetEventTypesResp.errorCode = GetEventsErrorEnum.API_ERROR

        End Try

        getEventTypesBetdaq = GetEventTypesResp

    End Function

End Class
