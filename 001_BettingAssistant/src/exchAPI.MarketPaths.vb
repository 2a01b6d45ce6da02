' Builds and refreshes one shared dictionary of market paths, allMarketPaths, keyed by market id.
' getAllvalreniaMarkets fetches the top-level classifiers and then one event subtree, and
' recurseValreniaMarkets walks it, giving each market a readable backslash path and a
' slash-separated id path; recurseBetdaqMarkets walks its tree the same way and also marks BSP
' markets, and fixBetdaqHorseRacingMarketPath later rewrites horse racing paths in place.
' getStartTimesByMarket sends every known market id in batches of catalogue requests, and
' getStartTimesByMarketCallBack writes start times, matched totals and in-play/BSP flags back into
' the same entries. getStartTimesByMarketTokens and the getStartTimesByMarketTokensReset event
' track when every outstanding request has been answered. getRelatedEvents is separate: it finds
' other markets that share a jockey with the market of a tree node.
Imports System.Threading

Partial Public Class exchAPI

    ''' <summary>
    ''' Two-step load: the top-level call supplies the classifier ids, and one subtree request for
    ''' those ids returns the whole tree, which recurseValreniaMarkets turns into allMarketPaths
    ''' entries. Returns the service status description, or "" if a call threw, returned Nothing, or
    ''' the outer Try caught an error.
    ''' </summary>
    Private Function getAllvalreniaMarkets(ByVal inPlayOnly As Boolean) As String
        getAllvalreniaMarkets = ""
        Try
            Dim getTopLevelRequest As New valrenia.ListTopLevelEventsRequest
            Dim getTopLevelResponse As valrenia.ListTopLevelEventsResponse
            Dim getSubTreeRequest As New valrenia.GetEventSubTreeNoSelectionsRequest
            Dim getSubTreeResponse As valrenia.GetEventSubTreeNoSelectionsResponse
            Dim ids() As Long = Nothing
            Dim idCount As Integer
            Dim evtTypeCount As Integer

            ' The dictionary is emptied before any request, so a failed call leaves it empty
            ' rather than holding the previous tree.
            allMarketPaths.Clear()
            getTopLevelRequest.WantPlayMarkets = False

            ' Timeout is in milliseconds, so each call may wait 30 seconds.
            valreniaExch.Timeout = 30000

            ' reqCounter may delay the calling thread before each request to keep within
            ' My.Settings.throttleLimit.
            reqCounter.getRequestDelay(RequestCounter.requestType.listTopLevelEvents, My.Settings.throttleLimit, "")
            Try
                getTopLevelResponse = valreniaExch.ListTopLevelEvents(getTopLevelRequest)
            Catch ex As Exception
                getTopLevelResponse = Nothing
            End Try
            ' The response counter is updated after every attempt, including failed ones, under a
            ' lock because respCounter is shared.
            SyncLock respCounter
                respCounter.updateExcessCount(Now)
            End SyncLock
            If Not IsNothing(getTopLevelResponse) Then
                If getTopLevelResponse.ReturnStatus.Description = "Success" Then
                    evtTypeCount = -1
                    For idCount = 0 To getTopLevelResponse.EventClassifiers.Length - 1
                        ' With no favourites every classifier is requested; otherwise only
                        ' classifiers whose Id, as a string, is a key of favEventTypes are kept.
                        If favEventTypes.Count = 0 Then
                            evtTypeCount = evtTypeCount + 1
                            ' The array grows by one per kept id; evtTypeCount starts at -1 so the
                            ' first kept id goes to index 0.
                            ReDim Preserve ids(evtTypeCount)
                            ids(evtTypeCount) = getTopLevelResponse.EventClassifiers(idCount).Id
                        Else
                            If favEventTypes.ContainsKey(getTopLevelResponse.EventClassifiers(idCount).Id.ToString) Then
                                evtTypeCount = evtTypeCount + 1
                                ReDim Preserve ids(evtTypeCount)
                                ids(evtTypeCount) = getTopLevelResponse.EventClassifiers(idCount).Id
                            End If
                        End If
                    Next

                    getSubTreeRequest.EventClassifierIds = ids
                    getSubTreeRequest.WantDirectDescendentsOnly = False
                    ' Only the subtree request passes inPlayOnly; the top-level request above
                    ' always sends False.
                    getSubTreeRequest.WantPlayMarkets = inPlayOnly

                    reqCounter.getRequestDelay(RequestCounter.requestType.getEventSubTreeNoSelections, My.Settings.throttleLimit, "")
                    Try
                        getSubTreeResponse = valreniaExch.GetEventSubTreeNoSelections(getSubTreeRequest)
                    Catch ex As Exception
                        getSubTreeResponse = Nothing
                    End Try
                    SyncLock respCounter
                        respCounter.updateExcessCount(Now)
                    End SyncLock

                    If Not IsNothing(getSubTreeResponse) Then
                        If getSubTreeResponse.ReturnStatus.Description = "Success" Then
                            For Each evtClass As valrenia.EventClassifierType In getSubTreeResponse.EventClassifiers
                                ' Each root starts both paths, e.g. a classifier "Soccer" with Id
                                ' 1 starts pathName "\Soccer" and pathId "/T1".
                                recurseValreniaMarkets(evtClass, "\" & evtClass.Name, "/T" & evtClass.Id.ToString)
                            Next
                            ' Return values are set only after the recursion finishes, so
                            ' "Success" means the whole subtree was walked.
                            getAllvalreniaMarkets = getSubTreeResponse.ReturnStatus.Description
                        Else
                            getAllvalreniaMarkets = getSubTreeResponse.ReturnStatus.Description
                        End If
                    End If

                Else
                    ' A failed top-level call returns its status description, and no subtree
                    ' request is sent.
                    getAllvalreniaMarkets = getTopLevelResponse.ReturnStatus.Description
                End If
            End If
        Catch ex As Exception
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Depth-first walk that adds each market in evtClass to allMarketPaths, then recurses into
    ''' child classifiers, adding "\name" and "/E" &amp; id at each level. A market's idPath is the
    ''' classifier's pathId plus "/" &amp; market id, e.g. "/T1/E55" and market 123 give
    ''' "/T1/E55/123". Any exception ends the call for this classifier silently, skipping its
    ''' remaining markets and children.
    ''' </summary>
    Private Sub recurseBetdaqMarkets(ByVal evtClass As betdaq.EventClassifierType, ByVal pathName As String, ByVal pathId As String)
        Try
            Dim market As betdaq.MarketType
            Dim evt As betdaq.EventClassifierType
            Dim mp As MarketPath
            Dim idArr() As String = Nothing
            Dim rg() As String
            Dim inEvt As Boolean
            Dim noAdd As Boolean
            Dim xspEvent As exchAPI.betdaqXSPEvent
            Dim id As String

            If Not IsNothing(evtClass.Markets) Then
                For Each market In evtClass.Markets
                    mp = New MarketPath(market.Id, market.Name, pathName, pathId & "/" & market.Id.ToString, False, market.IsInRunningAllowed, market.IsCurrentlyInRunning, market.InRunningDelaySeconds, market.IsManagedWhenInRunning)
                    ' Whole seconds from 1 Jan 1970 times 1000, giving milliseconds; a start 60
                    ' seconds after that date gives 60000.
                    mp.startTime = DateDiff(DateInterval.Second, #1/1/1970#, market.StartTime) * 1000
                    mp.goingInPlay = market.IsInRunningAllowed
                    ' The event ids on the path come from the "E" segments: "/T1/E55" splits into
                    ' "", "T1" and "E55", and only "55" is looked up in betdaqXSPEvents.
                    idArr = Split(pathId, "/")
                    For Each id In idArr
                        If Mid(id, 1, 1) = "E" Then
                            If betdaqXSPEvents.ContainsKey(Mid(id, 2)) Then
                                xspEvent = betdaqXSPEvents(Mid(id, 2))
                                ' A market is BSP if any event on its path lists the market's type
                                ' in marketTypes; otherwise bspMarket keeps the value set by the
                                ' constructor.
                                If xspEvent.marketTypes.ContainsKey(market.Type.ToString) Then
                                    mp.bspMarket = True
                                End If
                            End If
                        End If
                    Next

                    '' Filter required in case non-win markets linked to a time earlier in the day.
                    noAdd = False
                    ' Under any path containing "Horse Racing", the three named market names are
                    ' never stored.
                    If InStr(pathName, "Horse Racing") Then
                        If market.Name = "Win Only" Then noAdd = True
                        If market.Name = "Each Way Only" Then noAdd = True
                        If market.Name = "Top 2 Finish" Then noAdd = True
                    End If
                    If Not noAdd Then
                        rg = Split(market.RaceGrade, "~")
                        ' Markets are keyed by id; if Add rejects a duplicate id, the exception
                        ' ends this call and skips the rest of this classifier.
                        allMarketPaths.Add(mp.id, mp)
                    End If
                Next
            End If
            If Not IsNothing(evtClass.EventClassifiers) Then
                For Each evt In evtClass.EventClassifiers

                    inEvt = False
                    ' In greyhound paths, a child whose name begins with a time such as "14:30" is
                    ' a race; it is walked with the parent's pathName and pathId, so its markets
                    ' attach to the meeting level.
                    If InStr(pathName, "Greyhound Racing") Then
                        '' Race Level event (race)
                        If isTime(Mid(evt.Name, 1, 5)) Then inEvt = True
                    End If

                    If Not inEvt Then
                        ' Normal children extend both paths, e.g. child "England" with Id 55 under
                        ' "\Soccer", "/T1" becomes "\Soccer\England", "/T1/E55".
                        recurseBetdaqMarkets(evt, pathName & "\" & evt.Name, pathId & "/E" & evt.Id.ToString)
                    Else
                        recurseBetdaqMarkets(evt, pathName, pathId)
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same walk as recurseBetdaqMarkets, with the same horse racing filter and greyhound race
    ''' flattening, but without BSP detection. The path strings built here are the ones
    ''' getAllvalreniaMarkets seeds from each root.
    ''' </summary>
    Private Sub recurseValreniaMarkets(ByVal evtClass As valrenia.EventClassifierType, ByVal pathName As String, ByVal pathId As String)
        Try
            Dim market As valrenia.MarketType
            Dim evt As valrenia.EventClassifierType
            Dim mp As MarketPath
            Dim rg() As String
            Dim inEvt As Boolean
            Dim noAdd As Boolean

            If Not IsNothing(evtClass.Markets) Then
                For Each market In evtClass.Markets
                    mp = New MarketPath(market.Id, market.Name, pathName, pathId & "/" & market.Id.ToString, False, market.IsInRunningAllowed, market.IsCurrentlyInRunning, market.InRunningDelaySeconds, market.IsManagedWhenInRunning)
                    mp.startTime = DateDiff(DateInterval.Second, #1/1/1970#, market.StartTime) * 1000
                    mp.goingInPlay = market.IsInRunningAllowed

                    '' Filter required in case non-win markets linked to a time earlier in the day.

                    noAdd = False
                    If InStr(pathName, "Horse Racing") Then
                        If market.Name = "Win Only" Then noAdd = True
                        If market.Name = "Each Way Only" Then noAdd = True
                        If market.Name = "Top 2 Finish" Then noAdd = True
                    End If
                    If Not noAdd Then
                        rg = Split(market.RaceGrade, "~")
                        allMarketPaths.Add(mp.id, mp)
                    End If
                Next
            End If
            If Not IsNothing(evtClass.EventClassifiers) Then
                For Each evt In evtClass.EventClassifiers
                    inEvt = False
                    If InStr(pathName, "Greyhound Racing") Then
                        '' Race Level event (race)
                        If isTime(Mid(evt.Name, 1, 5)) Then inEvt = True
                    End If
                    If Not inEvt Then
                        recurseValreniaMarkets(evt, pathName & "\" & evt.Name, pathId & "/E" & evt.Id.ToString)
                    Else
                        recurseValreniaMarkets(evt, pathName, pathId)
                    End If
                Next
            End If
        Catch ex As Exception
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' True for an "HH:MM" prefix: "14:30" passes, while "Race 1" fails because "Ra" is not
    ''' numeric. Strings shorter than five characters give empty Mid parts, which IsNumeric rejects.
    ''' </summary>
    Private Function isTime(ByVal s As String) As Boolean
        Return IsNumeric(Mid(s, 1, 2)) And IsNumeric(Mid(s, 4, 2)) And Mid(s, 3, 1) = ":"
    End Function
    ''' <summary>
    ''' Rewrites path and idPath of horse racing entries already in allMarketPaths, folding the last
    ''' path element into the one before it. Only the MarketPath objects change, not the
    ''' dictionary's keys, so enumerating while editing is allowed.
    ''' </summary>
    Private Sub fixBetdaqHorseRacingMarketPath()
        Try
            Dim mp As MarketPath
            Dim ids() As String
            Dim idCount As Integer
            Dim newPath As String
            Dim ret As Integer
            Dim raceIndex As Integer

            For Each entry As DictionaryEntry In allMarketPaths
                mp = entry.Value
                ' Entries whose path does not contain "Horse Racing" are left untouched.
                If InStr(mp.path, "Horse Racing") Then
                    '' Horse Racing Win markets have an event name like Beverley 1:36 Novice Stakes - cut down to stop the dups.
                    ids = Split(mp.path, "\")

                    newPath = ""
                    raceIndex = 0

                    ' The loop stops one element short, so the last path element is never copied
                    ' on its own; when "Race" is found, its text survives only through the merge
                    ' below.
                    For idCount = 0 To ids.Length - 2
                        If idCount = ids.Length - 2 Then
                            '' Event pathname
                            '' Find race.
                            ret = InStr(ids(idCount + 1), "Race")
                            ' Example: elements "", "Horse Racing", "Beverley", "Beverley 14:30
                            ' Race 3"; "Race" is at position 16 of the last, so element 2 becomes
                            ' "Beverley Race 3" and raceIndex is 2.
                            If Not ret = 0 Then
                                '' Found, so add the race text from the next element to this one.
                                ids(idCount) = ids(idCount) & " " & Mid(ids(idCount + 1), ret)
                                raceIndex = idCount
                            End If
                        End If

                        ' With the example, newPath is "\Horse Racing\Beverley Race 3"; no
                        ' separator follows the merged element.
                        newPath = newPath & ids(idCount)
                        If Not idCount = (ids.Length - 2) Then newPath = newPath & "\"
                    Next
                    ' A raceIndex of 0 is treated as no race found, and the entry is left as it
                    ' was.
                    If Not raceIndex = 0 Then
                        mp.path = newPath


                        ' The id path drops the segment at raceIndex: "/T1/E10/E20/999" loses
                        ' "E10" and becomes "/T1/E20/999", so the merged name is paired with the
                        ' race's own id.
                        ids = Split(mp.idPath, "/")

                        newPath = ""
                        For idCount = 0 To ids.Length - 1
                            If Not idCount = raceIndex Then
                                newPath = newPath & ids(idCount)
                                If Not idCount = ids.Length - 1 Then newPath = newPath & "/"
                            End If
                        Next

                        mp.idPath = newPath

                    End If
                End If

            Next
        Catch ex As Exception
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Returns a Hashtable used as a set of market ids, without the "1." prefix, for markets that
    ''' share a jockey with the node's market. Any other relatedBy value, or any error, gives an
    ''' empty table.
    ''' </summary>
    Public Function getRelatedEvents(ByVal nde As eventTreeNode, ByVal relatedBy As eventRelatedBy) As Hashtable
        getRelatedEvents = New Hashtable
        Try
            Dim reqData As String
            Dim ary As ArrayList
            Dim eventDets As Hashtable
            Dim runners As ArrayList
            Dim runnerDets As Hashtable
            Dim otherEventDets As Hashtable
            Dim otherRunners As ArrayList
            Dim otherMetaData As Hashtable

            reqData = ""
            eventDets = Nothing
            runners = Nothing
            ' Only the jockey case builds a request; reqData stays "" otherwise and no call is
            ' made.
            Select Case relatedBy
                Case exchAPI.eventRelatedBy.jockey
                    reqData = "{" & Chr(34) & "filter" & Chr(34) & ":{" & Chr(34) & "eventTypeIds" & Chr(34) & ":[" & Chr(34) & "7" & Chr(34) & "],"
                    reqData = reqData & Chr(34) & "marketTypeCodes" & Chr(34) & ":[" & Chr(34) & "WIN" & Chr(34) & "],"
                    reqData = reqData & Chr(34) & "marketCountries" & Chr(34) & ":[" & Chr(34) & "GB" & Chr(34) & "]},"
                    reqData = reqData & Chr(34) & "marketProjection" & Chr(34) & ":["
                    reqData = reqData & Chr(34) & "RUNNER_METADATA" & Chr(34) & "],"
                    ' The request asks for runner metadata so JOCKEY_NAME is available, and is
                    ' capped at 200 markets.
                    reqData = reqData & Chr(34) & "maxResults" & Chr(34) & ":" & Chr(34) & "200" & Chr(34) & "}"
            End Select

            If Not reqData = "" Then
                ' Synchronous post with a 5000 timeout; the reply is decoded as an array of
                ' catalogue hashtables.
                ary = JSON.JSON.JsonDecode(doPostData("https://api.betfair.com/exchange/betting/rest/v1.0/listMarketCatalogue/", reqData, 5000, True, False, Nothing, ""))
                For Each catalogue As Hashtable In ary
                    ' The node's market is found by rebuilding its id as "1." & eventId; if it is
                    ' absent from the reply, the table stays empty.
                    If catalogue("marketId") = "1." & nde.bfEvent.eventId Then
                        eventDets = catalogue
                        runners = catalogue("runners")
                        Exit For
                    End If
                Next
                If Not IsNothing(eventDets) Then
                    For Each otherEventDets In ary
                        ' The node's own market is skipped so it never lists itself.
                        If otherEventDets("marketId") <> eventDets("marketId") Then
                            otherRunners = otherEventDets("runners")
                            For Each runner As Hashtable In runners
                                For Each otherRunner As Hashtable In otherRunners
                                    ' Runners on either side with no metadata are skipped.
                                    If Not IsNothing(runner("metadata")) And Not IsNothing(otherRunner("metadata")) Then
                                        runnerDets = runner("metadata")
                                        otherMetaData = otherRunner("metadata")
                                        If runnerDets("JOCKEY_NAME") = otherMetaData("JOCKEY_NAME") Then
                                            ' Mid from position 3 strips the two-character prefix,
                                            ' e.g. "1.234" becomes "234"; ContainsKey stops a
                                            ' market shared by several jockeys being added twice.
                                            If Not getRelatedEvents.ContainsKey(Mid(otherEventDets("marketId"), 3)) Then
                                                getRelatedEvents.Add(Mid(otherEventDets("marketId"), 3), Mid(otherEventDets("marketId"), 3))
                                            End If
                                        End If
                                    End If
                                Next

                            Next
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Sends every allMarketPaths id in batches of batchSize, with four catalogue requests per
    ''' batch covering each combination of turnInPlayEnabled and bspOnly. Responses are handled by
    ''' getStartTimesByMarketCallBack, and getStartTimesByMarketTokensReset is set once every
    ''' request has been answered. Returns without waiting for the replies.
    ''' </summary>
    Public Sub getStartTimesByMarket(Optional ByVal batchSize As Integer = 1000)
        ''' does market catalogue for each exchange catching markets in play & bsp status missed off livescores.
        Try
            Dim reqData As String
            Dim inPlayCount As Integer
            Dim allMarketCount As Integer
            Dim allMarketIds As String
            Dim market As MarketPath
            Dim timer As New Stopwatch
            Dim syncTokens As ArrayList

            ' The synchronized wrapper is shared with the callback, which runs on other threads
            ' and removes tokens as replies arrive.
            syncTokens = ArrayList.Synchronized(getStartTimesByMarketTokens)
            timer.Reset()
            timer.Start()
            allMarketIds = ""
            inPlayCount = -1
            allMarketCount = -1

            ' The token list is emptied and the event reset before any request goes out, so only
            ' this run decides when the event is set. If allMarketPaths is empty,
            ' nothing is sent and the event stays reset.
            syncTokens.Clear()
            getStartTimesByMarketTokensReset.Reset()
            ' The "sending" token keeps the list non-empty while requests are still being issued,
            ' so an early callback cannot set the event before the last batch has gone out.
            syncTokens.Add("sending")

            For Each entry As DictionaryEntry In allMarketPaths
                market = entry.Value
                allMarketCount = allMarketCount + 1
                inPlayCount = inPlayCount + 1
                ' Ids are quoted and comma-joined; the trailing comma is trimmed with Mid when
                ' each request body is built.
                allMarketIds = allMarketIds & """" & market.id & ""","

                ' A batch is sent when the running count reaches a multiple of batchSize, or at
                ' the last entry. With 2500 markets and batchSize 1000, requests go out at
                ' indexes 999, 1999 and 2499, and the first batch holds indexes 0 to 999.
                If ((inPlayCount + 1) Mod batchSize = 0 Or allMarketCount = allMarketPaths.Count - 1) And Not allMarketIds = "" Then
                    '' in-play bsp markets
                    reqData = "{" & Chr(34) & "filter" & Chr(34) & ":{" & Chr(34) & "marketIds" & Chr(34) & ":[" & Mid(allMarketIds, 1, Len(allMarketIds) - 1) & "],"
                    reqData = reqData & Chr(34) & "turnInPlayEnabled" & Chr(34) & ":" & Chr(34) & "true" & Chr(34) & ","
                    reqData = reqData & Chr(34) & "bspOnly" & Chr(34) & ":" & Chr(34) & "true" & Chr(34) & "},"
                    reqData = reqData & Chr(34) & "marketProjection" & Chr(34) & ":["
                    reqData = reqData & Chr(34) & "MARKET_START_TIME" & Chr(34) & "],"
                    ' maxResults equals batchSize, so one request can return every market in its
                    ' batch.
                    reqData = reqData & Chr(34) & "maxResults" & Chr(34) & ":" & Chr(34) & CStr(batchSize) & Chr(34) & "}"

                    ' The token is added before the send, so a reply arriving at once still finds
                    ' its token to remove. Tokens are the batch's last index plus a suffix, e.g.
                    ' "999_0".
                    syncTokens.Add(inPlayCount.ToString & "_0")
                    doPostDataAsync("https://api.betfair.com/exchange/betting/rest/v1.0/listMarketCatalogue/", reqData, 5000, AddressOf getStartTimesByMarketCallBack, inPlayCount.ToString & "_0", True, False)

                    '' in-play non-bsp markets
                    reqData = "{" & Chr(34) & "filter" & Chr(34) & ":{" & Chr(34) & "marketIds" & Chr(34) & ":[" & Mid(allMarketIds, 1, Len(allMarketIds) - 1) & "],"
                    reqData = reqData & Chr(34) & "turnInPlayEnabled" & Chr(34) & ":" & Chr(34) & "true" & Chr(34) & ","
                    reqData = reqData & Chr(34) & "bspOnly" & Chr(34) & ":" & Chr(34) & "false" & Chr(34) & "},"
                    reqData = reqData & Chr(34) & "marketProjection" & Chr(34) & ":["
                    reqData = reqData & Chr(34) & "MARKET_START_TIME" & Chr(34) & "],"
                    reqData = reqData & Chr(34) & "maxResults" & Chr(34) & ":" & Chr(34) & CStr(batchSize) & Chr(34) & "}"

                    syncTokens.Add(inPlayCount.ToString & "_1")
                    doPostDataAsync("https://api.betfair.com/exchange/betting/rest/v1.0/listMarketCatalogue/", reqData, 5000, AddressOf getStartTimesByMarketCallBack, inPlayCount.ToString & "_1", True, False)

                    '' pre-inplay bsp markets
                    reqData = "{" & Chr(34) & "filter" & Chr(34) & ":{" & Chr(34) & "marketIds" & Chr(34) & ":[" & Mid(allMarketIds, 1, Len(allMarketIds) - 1) & "],"
                    reqData = reqData & Chr(34) & "turnInPlayEnabled" & Chr(34) & ":" & Chr(34) & "false" & Chr(34) & ","
                    reqData = reqData & Chr(34) & "bspOnly" & Chr(34) & ":" & Chr(34) & "true" & Chr(34) & "},"
                    reqData = reqData & Chr(34) & "marketProjection" & Chr(34) & ":["
                    reqData = reqData & Chr(34) & "MARKET_START_TIME" & Chr(34) & "],"
                    reqData = reqData & Chr(34) & "maxResults" & Chr(34) & ":" & Chr(34) & CStr(batchSize) & Chr(34) & "}"

                    syncTokens.Add(inPlayCount.ToString & "_2")
                    doPostDataAsync("https://api.betfair.com/exchange/betting/rest/v1.0/listMarketCatalogue/", reqData, 5000, AddressOf getStartTimesByMarketCallBack, inPlayCount.ToString & "_2", True, False)

                    '' pre-inplay non-bsp markets
                    reqData = "{" & Chr(34) & "filter" & Chr(34) & ":{" & Chr(34) & "marketIds" & Chr(34) & ":[" & Mid(allMarketIds, 1, Len(allMarketIds) - 1) & "],"
                    reqData = reqData & Chr(34) & "turnInPlayEnabled" & Chr(34) & ":" & Chr(34) & "false" & Chr(34) & ","
                    reqData = reqData & Chr(34) & "bspOnly" & Chr(34) & ":" & Chr(34) & "false" & Chr(34) & "},"
                    reqData = reqData & Chr(34) & "marketProjection" & Chr(34) & ":["
                    reqData = reqData & Chr(34) & "MARKET_START_TIME" & Chr(34) & "],"
                    reqData = reqData & Chr(34) & "maxResults" & Chr(34) & ":" & Chr(34) & CStr(batchSize) & Chr(34) & "}"

                    syncTokens.Add(inPlayCount.ToString & "_3")
                    doPostDataAsync("https://api.betfair.com/exchange/betting/rest/v1.0/listMarketCatalogue/", reqData, 5000, AddressOf getStartTimesByMarketCallBack, inPlayCount.ToString & "_3", True, False)

                    ' Clearing the id list starts the next batch; it also keeps a batch from being
                    ' sent twice.
                    allMarketIds = ""
                End If

            Next

            ' Once "sending" is removed, the last callback to finish sets the event; if every
            ' reply already arrived, the event is set here instead.
            syncTokens.Remove("sending")
            ' The allMarketCount check keeps the event reset when there were no markets to send.
            If syncTokens.Count = 0 And allMarketCount >= 0 Then getStartTimesByMarketTokensReset.Set()
            timer.Stop()
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Handles one catalogue reply; the token's suffix tells which filter combination the reply
    ''' answers, so matching markets get those goingInPlay and bspMarket flags. The token is removed
    ''' only after a reply is applied, and the event is set when no tokens remain.
    ''' </summary>
    Private Sub getStartTimesByMarketCallBack(ByVal t As String, ByVal token As String, ByVal reqUrl As String, ByVal reqData As String)
        Try
            Dim resp As ArrayList = Nothing
            Dim id As String
            Dim timer As New Stopwatch
            ' The last two characters of the token give the suffix, e.g. "2499_3" gives "_3".
            Dim ind As String = Right(token, 2)
            Dim syncTokens As ArrayList = ArrayList.Synchronized(getStartTimesByMarketTokens)

            timer.Reset()
            timer.Start()

            ' On timeout or empty reply, the same request is resent with the same token after a
            ' one-second sleep on this thread; the token stays listed, so the event is not set
            ' until a retry succeeds.
            If t = "TIMEOUT_ERROR" Then
                timer.Stop()
                logDiagnostic(Nothing, "listMarketCatalogue TIMEOUT_ERROR. Retrying in 1 second.", Nothing)
                Thread.Sleep(1000)
                doPostDataAsync(reqUrl, reqData, 5000, AddressOf getStartTimesByMarketCallBack, token, True, False)
                Exit Sub
            End If

            If t = "" Then
                timer.Stop()
                logDiagnostic(Nothing, "listMarketCatalogue failed. Retrying in 1 second.", Nothing)
                Thread.Sleep(1000)
                doPostDataAsync(reqUrl, reqData, 5000, AddressOf getStartTimesByMarketCallBack, token, True, False)
                Exit Sub
            End If
            ' The reply is a JSON array with one hashtable per market that passed the filter.
            resp = JSON.JSON.JsonDecode(t)
            timer.Stop()

            For Each marketDets As Hashtable In resp
                Try
                id = marketDets("marketId")
                ' Every returned marketId must already be a key of allMarketPaths. If it is not,
                ' the indexer yields Nothing and the member access throws. The catch skips
                ' that entry, and the rest are still applied.
                allMarketPaths(id).startTime = DateDiff(DateInterval.Second, #1/1/1970#, marketDets("marketStartTime")) * 1000
                ' Start time uses the same milliseconds-since-1970 form as recurseBetdaqMarkets.
                allMarketPaths(id).totalMatched = marketDets("totalMatched")
                ' Each filter combination maps to one pair of flags, so the filter that returned a
                ' market decides both values.
                Select Case ind
                    Case "_0"
                        '' in-play bsp markets
                        allMarketPaths(id).goingInPlay = True
                        allMarketPaths(id).bspMarket = True
                    Case "_1"
                        '' in-play non-bsp markets
                        allMarketPaths(id).goingInPlay = True
                        allMarketPaths(id).bspMarket = False
                    Case "_2"
                        '' pre-inplay bsp markets
                        allMarketPaths(id).goingInPlay = False
                        allMarketPaths(id).bspMarket = True
                    Case "_3"
                        '' pre-inplay non-bsp markets
                        allMarketPaths(id).goingInPlay = False
                        allMarketPaths(id).bspMarket = False
                End Select
                Catch ex As Exception
                End Try
            Next
            ' The token is removed after all entries are applied, so a waiter on the event sees
            ' every update from this reply.
            syncTokens.Remove(token)
            If syncTokens.Count = 0 Then getStartTimesByMarketTokensReset.Set()

        Catch ex As Exception
        End Try
    End Sub

End Class
