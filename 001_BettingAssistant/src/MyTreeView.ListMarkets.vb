' Loads the market list on a worker thread and builds the event tree from it. One call fetches a
' flat string of ':'-separated records whose fields are '~'-separated. The string is split, and
' rewritten copies of soccer fixture markets are added under a synthetic "Soccer - Fixtures"
' branch. The records are then walked to create one node per path level and one leaf per market.
' eventsHash maps a path such as "Soccer\England\" to a node index and Module1.allNodes maps that
' index to its node, which is how each level finds its parent; listMarketsComplete then runs on
' the main form's thread, with Nothing or the exception.
Imports System.Threading

Partial Public Class MyTreeView
    Inherits TreeView

    Public Sub listMarketsThread()
        Try
            Dim marketsString As String
            Dim errorCode As String = ""
            Dim tempString As String
            Dim marketsArr() As String
            Dim parts() As String
            Dim i, j As Integer
            Dim pathParts() As String
            Dim marketTree() As String
            Dim nodePath As String
            Dim topNodePath As String
            Dim foundEvent As BetfairEvent
            Dim newNode As eventTreeNode
            Dim horseCardNode As eventTreeNode
            Dim greyhoundCardNode As eventTreeNode
            Dim eventsHash As New Hashtable

            Dim eventId As Integer
            Dim todaysCardNode As eventTreeNode = Nothing
            Dim greyhoundTodaysCardNode As eventTreeNode = Nothing
            Dim filterDate As DateTime = Now

            Dim marketCount As Integer
            Dim favSportsIDs() As Integer = Nothing
            Dim horseRacingFav As Boolean = horseRacingIsFavSport()
            Dim greyhoundRacingFav As Boolean = greyhoundRacingIsFavSport()
            Dim fixturesHash As New Hashtable
            Dim stopWatch As New Stopwatch
            Dim elapsedTime As Long

            ' Cleared first so that any exception thrown below leaves it False; it becomes True
            ' only after the completion handler has run on the success path.
            lastRefreshSuccess = False

            Dim filterInclude As Boolean
            Dim nodeIndex As Integer
            Dim fixtureTree() As String
            Dim newEventIdStr As String
            Dim newEventPath As String
            Dim name As String

            ' When all sports are favourites, favSportsIDs stays Nothing and is passed that way to
            ' getAllMarkets; Val turns each stored setting string into a number, giving 0 for
            ' non-numeric text.
            If Not My.Settings.favAllSports Then
                ReDim favSportsIDs(My.Settings.favSports.Count - 1)
                For i = 0 To My.Settings.favSports.Count - 1
                    favSportsIDs(i) = Val(My.Settings.favSports(i))
                Next
            End If

            ' The shared tables are emptied in place when they already exist, so code holding a
            ' reference to one sees it emptied rather than keeping stale nodes from the previous
            ' load.
            If Not IsNothing(Module1.allNodes) Then
                Module1.allNodes.Clear()
            Else
                Module1.allNodes = New Hashtable
            End If
            If Not IsNothing(Module1.allHorseRacingNodes) Then
                Module1.allHorseRacingNodes.Clear()
            Else
                Module1.allHorseRacingNodes = New Hashtable
            End If
            If Not IsNothing(Module1.allGreyhoundRacingNodes) Then
                Module1.allGreyhoundRacingNodes.Clear()
            Else
                Module1.allGreyhoundRacingNodes = New Hashtable
            End If
            If Not IsNothing(Module1.horseRacingTodaysCardNodes) Then
                Module1.horseRacingTodaysCardNodes.Clear()
            Else
                Module1.horseRacingTodaysCardNodes = New Hashtable
            End If
            If Not IsNothing(Module1.greyhoundsTodaysCardNodes) Then
                Module1.greyhoundsTodaysCardNodes.Clear()
            Else
                Module1.greyhoundsTodaysCardNodes = New Hashtable
            End If
            If Not IsNothing(Module1.allTennisNodes) Then
                Module1.allTennisNodes.Clear()
            Else
                Module1.allTennisNodes = New Hashtable
            End If

            If retryCount = 0 Then
                setProgFormMsg("Fetching markets. Please wait.")
            Else
                setProgFormMsg("Fetching markets. Please wait.  (retry #" & retryCount.ToString & ")")
            End If


            ' errorCode is filled by the call; only the two codes checked below abort here, and
            ' any other code falls through to the content checks.
            marketsString = apiObj.getAllMarkets(favSportsIDs, errorCode, False)
            If errorCode = "API_ERROR" Then
                Throw New Exception("Get UK markets error code:" & errorCode)
            ElseIf errorCode = "PunterIsBlacklisted" Then
                Throw New Exception("Get UK markets error code:" & errorCode)
            End If

            tempString = marketsString
            If tempString = "" Then
                Throw New Exception("Empty market data string")
            End If

            ' With horse racing as a favourite, a response lacking "Horse Racing" is treated as
            ' incomplete: counts 1 to 3 throw and go through the retry path in the Catch, while
            ' from the fourth onward the partial data is accepted. The counter is not reset in
            ' this method.
            If InStr(tempString, "Horse Racing") = 0 And horseRacingFav Then
                incompleteCount += 1
                If incompleteCount < 4 Then
                    logDiagnostic(Nothing, "Missing markets, retrying market loading.", Nothing)
                    Throw New Exception("Incomplete markets string")
                End If
            End If

            ' Keeps the raw response, still holding its "\:" escapes, before it is split.
            ukMarketsString = tempString

            setProgFormVal(2)

            ' These three replacements split on unescaped colons only. For example "a\:b:c"
            ' becomes "a|b:c", then "a|b" & vbLf & "c", then "a:b" & vbLf & "c", so the escaped
            ' colon survives inside its record.
            tempString = Replace(tempString, "\:", "|")
            tempString = Replace(tempString, ":", vbLf)
            tempString = Replace(tempString, "|", ":")

            marketsArr = Split(tempString, vbLf)

            ' Node indices are the keys of allNodes. Index 0 is the horse racing card and 1 the
            ' greyhound card, and each later node increments the index before use, so keys stay
            ' unique.
            nodeIndex = 0

            If horseRacingFav Then
                foundEvent = New BetfairEvent
                foundEvent.eventName = "Horse Racing - Today's Card"
                foundEvent.binaryMarket = False
                foundEvent.eventId = 1000000
                foundEvent.parentId = 0
                foundEvent.eventTypeId = 0
                foundEvent.exchangeId = 1
                foundEvent.filterDate = filterDate

                ' The synthetic card nodes carry fixed event ids that differ from each other. They
                ' are registered in eventsHash under their own name plus "\", like any top-level
                ' path.
                todaysCardNode = New eventTreeNode(foundEvent, "")
                todaysCardNode.path = "\Horse Racing - Today's Card"
                todaysCardNode.Text = "Horse Racing - Today's Card"
                addTreeNodeSafe(Module1.mainNode, todaysCardNode)

                Module1.allNodes.Add(nodeIndex.ToString, todaysCardNode)

                eventsHash.Add("Horse Racing - Today's Card" & "\", nodeIndex)
            End If

            If greyhoundRacingFav Then

                nodeIndex += 1

                foundEvent = New BetfairEvent
                foundEvent.eventName = "Greyhound - Today's Card"
                foundEvent.binaryMarket = False
                foundEvent.eventId = 2000000
                foundEvent.parentId = 0
                foundEvent.eventTypeId = 0
                foundEvent.exchangeId = 1
                foundEvent.filterDate = filterDate

                greyhoundTodaysCardNode = New eventTreeNode(foundEvent, "")
                greyhoundTodaysCardNode.path = "\Greyhound - Today's Card"
                greyhoundTodaysCardNode.Text = "Greyhound - Today's Card"
                ' With onlyUKRacing set, the greyhound card node is built but never attached or
                ' registered. The greyhound branch below is also gated on onlyUKRacing being
                ' False, so the node receives no children.
                If Not onlyUKRacing Then
                    addTreeNodeSafe(Module1.mainNode, greyhoundTodaysCardNode)
                    Module1.allNodes.Add(nodeIndex.ToString, greyhoundTodaysCardNode)
                    eventsHash.Add("Greyhound - Today's Card" & "\", nodeIndex)
                End If
            End If


            ' Synthetic fixture-group ids start above this value. The first distinct normalised
            ' fixtures name gets 3000001, the next new name 3000002, and a name seen before reuses
            ' its id through fixturesHash.
            Dim newFixturesEventId As Integer = 3000000
            fixturesHash.Clear()
            Dim newFixturesMarkets As New ArrayList
            For i = 0 To marketsArr.Length - 1
                ' Entries of length 0 or 1 are skipped; this includes the empty entry left by a
                ' trailing separator.
                If marketsArr(i).Length > 1 Then
                    Select Case compileExchange
                        Case 1
                            parts = Split(marketsArr(i), "~")
                            ' parts(5) is the '\'-separated display path and parts(6) the
                            ' '/'-separated id path. Only markets whose second id is "1" and whose
                            ' path contains "\Fixtures" are copied.
                            pathParts = Split(parts(6), "/")
                            fixtureTree = Split(parts(5), "\")
                            If pathParts(1) = "1" And InStr(parts(5), "\Fixtures") <> 0 Then

                                newEventIdStr = ""
                                newEventPath = ""
                                For j = 0 To fixtureTree.Length - 1
                                    ' The segment beginning "Fixtures" becomes the group under
                                    ' "\Soccer - Fixtures". Segments after it are appended to both
                                    ' the new path and the new id path, and segments before it are
                                    ' dropped because newEventPath is still empty.
                                    If Mid(fixtureTree(j), 1, 8) = "Fixtures" Then
                                        name = normaliseFixtureName(Trim(fixtureTree(j)))
                                        newEventPath = "\Soccer - Fixtures\" & name
                                        newEventIdStr = "/3000000/"

                                        If fixturesHash.ContainsKey(name) Then
                                            newEventIdStr = newEventIdStr & fixturesHash(name)
                                        Else
                                            newFixturesEventId = newFixturesEventId + 1
                                            fixturesHash.Add(name, newFixturesEventId.ToString)
                                            newEventIdStr = newEventIdStr & newFixturesEventId.ToString
                                        End If

                                    Else
                                        If newEventPath <> "" Then
                                            newEventPath = newEventPath & "\" & Trim(fixtureTree(j))
                                            newEventIdStr = newEventIdStr & "/" & Trim(pathParts(j))
                                        End If
                                    End If
                                Next
                                ' The id path is closed with the last element of the original id
                                ' path, and the original path and ids in the record are then
                                ' replaced with the rewritten ones.
                                newEventIdStr = newEventIdStr & "/" & pathParts(pathParts.Length - 1)
                                tempString = marketsArr(i)

                                tempString = Replace(tempString, parts(5), newEventPath)
                                tempString = Replace(tempString, parts(6), newEventIdStr)

                                ' The rewritten record is an extra copy. The original stays in
                                ' marketsArr, so the market appears under both its own path and
                                ' the fixtures branch.
                                newFixturesMarkets.Add(tempString)
                            End If
                        Case 2
                    End Select
                End If
            Next

            ' The old length is the offset where the fixture copies start once the array has been
            ' grown.
            Dim fixturesMarketCount As Integer = marketsArr.Length

            ReDim Preserve marketsArr(marketsArr.Length + newFixturesMarkets.Count - 1)
            newFixturesMarkets.CopyTo(marketsArr, fixturesMarketCount)

            setProgFormMsg("Loading markets. Please wait.")
            setProgFormMax(marketsArr.Length - 1)

            marketCount = 0
            elapsedTime = stopWatch.ElapsedMilliseconds

            stopWatch.Reset()
            stopWatch.Start()

            For i = 0 To marketsArr.Length - 1

                If InStr(marketsArr(i).ToLower, "each way") = 0 OrElse (InStr(marketsArr(i).ToLower, "horse racing") Or InStr(marketsArr(i).ToLower, "greyhound racing")) = 0 Then

                    ' Progress is pushed only every 50 entries, which limits the number of
                    ' progress-form updates.
                    If i Mod 50 = 0 Then
                        setProgFormVal(i)
                    End If

                    If marketsArr(i).Length > 1 Then
                        parts = Split(marketsArr(i), "~")

                        ' The path is then trimmed per segment and rebuilt with a leading "\" and
                        ' no trailing one; for example "\ Soccer \ England " becomes
                        ' "\Soccer\England".
                        removeGroupLevel(parts(5), parts(6))
                        marketTree = Split(parts(5), "\")
                        For j = 0 To marketTree.Length - 1
                            marketTree(j) = Trim(marketTree(j))
                        Next
                        parts(5) = "\"
                        For j = 1 To marketTree.Length - 1
                            parts(5) = parts(5) & marketTree(j)
                            If j < marketTree.Length - 1 Then parts(5) = parts(5) & "\"
                        Next
                        pathParts = Split(parts(6), "/")
                        nodePath = ""
                        ' Each level j adds one segment to nodePath, with a trailing "\".
                        ' topNodePath holds the previous level's key, which is the parent lookup:
                        ' for "\Soccer\England" the levels are "Soccer\" and then
                        ' "Soccer\England\" with parent "Soccer\".
                        For j = 1 To marketTree.Length - 1

                            topNodePath = nodePath
                            nodePath = nodePath & marketTree(j) & "\"

                            ' A path already registered is reused, so many markets share one set
                            ' of event nodes. This check also keeps the unguarded eventsHash.Add
                            ' calls below from seeing a duplicate key.
                            If eventsHash.ContainsKey(nodePath) = False Then

                                newNode = Nothing
                                If j = 1 Then
                                    ' Top-level nodes are created only from records whose status
                                    ' field is "O" or "A". Under onlyUKRacing, any top level other
                                    ' than horse racing is never registered, so every deeper level
                                    ' of that branch fails its parent lookup and the whole branch
                                    ' is dropped.
                                    If parts(2) = "O" Or parts(2) = "A" Then
                                        nodeIndex = nodeIndex + 1
                                        foundEvent = New BetfairEvent
                                        foundEvent.eventName = marketTree(j)
                                        foundEvent.binaryMarket = False
                                        ' Each level takes its id from the id path at the same
                                        ' position as its display segment, so the two paths must
                                        ' line up level for level.
                                        foundEvent.eventId = pathParts(j)
                                        foundEvent.eventTypeId = CInt(pathParts(1))
                                        foundEvent.exchangeId = Val(parts(8))
                                        foundEvent.filterDate = filterDate
                                        newNode = New eventTreeNode(foundEvent, "")
                                        newNode.path = parts(5)
                                        newNode.Text = marketTree(j)
                                        If onlyUKRacing = False Or InStr(nodePath, "Horse Racing\") <> 0 Then
                                            addTreeNodeSafe(mainNode, newNode)
                                            If allNodes.ContainsKey(nodeIndex.ToString) = False Then
                                                allNodes.Add(nodeIndex.ToString, newNode)
                                            End If
                                            eventsHash.Add(nodePath, nodeIndex)
                                        End If
                                    End If
                                Else
                                    ' A deeper level needs a registered parent, an id at position
                                    ' j, an "O" or "A" status and a non-empty start-time field. A
                                    ' level that fails is not registered, so levels below it are
                                    ' skipped too.
                                    If eventsHash.ContainsKey(topNodePath) And j <= pathParts.Length - 1 _
                                    AndAlso (parts(2) = "O" Or parts(2) = "A") And parts(4) <> "" Then

                                        If (parts(2) = "O" Or parts(2) = "A") And parts(4) = "" Then
                                            logDiagnostic(Nothing, marketsArr(i), Nothing)
                                        End If
                                        nodeIndex = nodeIndex + 1
                                        foundEvent = New BetfairEvent
                                        foundEvent.eventName = marketTree(j)
                                        foundEvent.binaryMarket = False
                                        foundEvent.eventId = pathParts(j)
                                        foundEvent.eventTypeId = CInt(pathParts(1))
                                        foundEvent.exchangeId = Val(parts(8))
                                        foundEvent.filterDate = filterDate

                                        ' Only the last level of a fixtures-branch record gets a
                                        ' start time: the milliseconds in parts(4) are added to 1
                                        ' January 1970, with no time-zone conversion. With times
                                        ' not hidden, that level's label becomes "HH:mm" plus the
                                        ' name.
                                        If InStr(marketsArr(i), "Soccer - Fixtures") <> 0 And j = marketTree.Length - 1 Then
                                            foundEvent.startTimeSoccerFixture = New DateTime(1970, 1, 1).AddMilliseconds(CLng(parts(4)))
                                        End If

                                        newNode = New eventTreeNode(foundEvent, "")
                                        newNode.path = parts(5)

                                        If Not IsNothing(foundEvent.startTimeSoccerFixture) And Year(foundEvent.startTimeSoccerFixture) <> 1 And Not My.Settings.hideMarketTreeTimes Then
                                            newNode.Text = Format(foundEvent.startTimeSoccerFixture, "HH:mm") & " " & marketTree(j)
                                        Else
                                            newNode.Text = marketTree(j)
                                        End If

                                        ' Under onlyUKRacing, only levels whose path includes
                                        ' "Horse Racing\GB\" are attached below the top level.
                                        If onlyUKRacing = False Or InStr(nodePath, "Horse Racing\GB\") <> 0 Then
                                            ' Tennis event nodes with an empty venue are indexed
                                            ' by event id for tennis lookups; the ContainsKey test
                                            ' stops a second node with the same id from replacing
                                            ' the first.
                                            If InStr(newNode.path, "\Tennis\") <> 0 AndAlso newNode.bfEvent.venue = "" AndAlso Not allTennisNodes.ContainsKey(newNode.bfEvent.eventId) Then
                                                allTennisNodes.Add(newNode.bfEvent.eventId, newNode)
                                            End If
                                            addTreeNodeSafe(allNodes.Item(eventsHash.Item(topNodePath).ToString), newNode)
                                            If allNodes.ContainsKey(nodeIndex.ToString) = False Then
                                                allNodes.Add(nodeIndex.ToString, newNode)
                                            End If
                                            eventsHash.Add(nodePath, nodeIndex)
                                        End If

                                    End If

                                End If

                            End If

                        Next
                        ' A market leaf is added only when its full path, with the leading "\"
                        ' removed and "\" appended, is a registered node. For example
                        ' "\Soccer\England" is looked up as "Soccer\England\".
                        Dim uKTopNode As Boolean = eventsHash.ContainsKey(Mid(parts(5), 2) & "\")

                        ' Upper-casing and removing spaces lets "To Be Placed", "Each Way" and
                        ' "Place Market" match their joined forms.
                        Dim checkPlaceMarketName As String = Replace(parts(1).ToUpper, " ", "")

                        Dim placeMarketCheck As Boolean = InStr(checkPlaceMarketName, "TOBEPLACED") <> 0 Or InStr(checkPlaceMarketName, "TBP") <> 0 Or InStr(checkPlaceMarketName, "EACHWAY") <> 0 Or
                        InStr(checkPlaceMarketName, "PLACEMARKET") <> 0

                        If uKTopNode _
                        And Not (placeMarketCheck And My.Settings.excludePlaceMarkets And InStr(parts(5).ToUpper, "HORSE RACING") <> 0) _
                        And Not (placeMarketCheck And My.Settings.excludeGreyhoundPlaceMarkets And InStr(parts(5).ToUpper, "GREYHOUND") <> 0) Then

                            ' Only markets named exactly "Win Market" can reach the racing cards
                            ' below.
                            filterInclude = parts(1) = "Win Market"

                            eventId = CInt(eventsHash.Item(Mid(parts(5), 2) & "\"))

                            ' Records with a live status but no start time are logged and then
                            ' skipped by the next test, because a start time is required to build
                            ' the market.
                            If (parts(2) = "O" Or parts(2) = "A") And parts(4) = "" Then
                                logDiagnostic(Nothing, marketsArr(i), Nothing)
                            End If

                            If (parts(2) = "O" Or parts(2) = "A") And (parts(4) <> "") Then
                                nodeIndex = nodeIndex + 1
                                foundEvent = New BetfairEvent
                                foundEvent.eventName = parts(1)
                                ' For compile targets 2 and 3, a horse racing path whose last
                                ' segment starts with four digits takes the venue from the segment
                                ' above it; otherwise the last segment is the venue.
                                Select Case compileExchange
                                    Case 1
                                        foundEvent.venue = marketTree(marketTree.Length - 1)
                                    Case 2, 3
                                        If IsNumeric(Mid(marketTree(marketTree.Length - 1), 1, 4)) And marketTree(1) = "Horse Racing" Then
                                            foundEvent.venue = marketTree(marketTree.Length - 2)
                                        Else
                                            foundEvent.venue = marketTree(marketTree.Length - 1)
                                        End If
                                End Select

                                foundEvent.binaryMarket = False
                                foundEvent.eventId = parts(0)
                                foundEvent.eventTypeId = CInt(pathParts(1))
                                ' The parent id is the second-to-last element of the id path.
                                foundEvent.parentId = pathParts(pathParts.Length - 2)
                                foundEvent.inPlay = Val(parts(7)) <> 0
                                foundEvent.exchangeId = Val(parts(8))
                                foundEvent.isManagedInPlay = parts(9) = "Y"
                                foundEvent.bspMarket = parts(10) = "1"
                                ' The start time is the millisecond count in parts(4) added to 1
                                ' January 1970, with no time-zone conversion.
                                foundEvent.startTime = New DateTime(1970, 1, 1).AddMilliseconds(CLng(parts(4)))

                                foundEvent.filterDate = filterDate

                                foundEvent.numberOfWinners = Val(parts(12))
                                foundEvent.totalMatched = getVal(parts(13))
                                foundEvent.turnInPlay = parts(15) = "Y"

                                If foundEvent.eventTypeId = 7 Or foundEvent.eventTypeId = 4339 Then
                                    foundEvent.showTime = True
                                End If

                                newNode = New eventTreeNode(foundEvent, "")
                                newNode.path = parts(5)

                                Dim racingEventDate As Date
                                ' Midnight today, compared with the race's own midnight so that
                                ' only the calendar day counts.
                                Dim dateToday As New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0)


                                If foundEvent.eventTypeId = 100004 And horseRacingFav Then
                                    'horse racing market

                                    If Mid(foundEvent.venue, 1, 4) = Format(foundEvent.startTime, "HHmm") Then
                                        foundEvent.venue = Mid(foundEvent.venue, 6)
                                    End If
                                    If InStr(parts(5), "ANTEPOST") = 0 And
                                        InStr(parts(5), "Breeding & Bloodstock") = 0 And
                                        InStr(parts(5), "Daily Win") = 0 And InStr(parts(5), "Special Bets") = 0 And InStr(parts(5), "Stewards Enquiry") = 0 Then
                                        racingEventDate = New Date(foundEvent.startTime.Year, foundEvent.startTime.Month, foundEvent.startTime.Day, 0, 0, 0)

                                        ' DateDiff is 0 for today and positive for later days. A
                                        ' race dated yesterday gives -1 and stays off the card.
                                        If DateDiff(DateInterval.Day, dateToday, racingEventDate) >= 0 And filterInclude Then

                                            If Mid(foundEvent.venue, 1, 4) = Format(foundEvent.startTime, "HHmm") Then
                                                foundEvent.venue = Mid(foundEvent.venue, 6)
                                            End If

                                            horseCardNode = New eventTreeNode(foundEvent, foundEvent.venue)
                                            horseCardNode.path = parts(5)

                                            ' Card entries reuse the market's nodeIndex as their
                                            ' key, so a card node and its market node share one
                                            ' index across these tables.
                                            addTreeNodeSafe(todaysCardNode, horseCardNode)
                                            Module1.horseRacingTodaysCardNodes.Add(nodeIndex.ToString, horseCardNode)
                                        End If
                                    End If
                                End If

                                If foundEvent.eventTypeId = 100008 And onlyUKRacing = False And greyhoundRacingFav Then
                                    'greyhound race
                                    If InStr(parts(5), "Ante Post") = 0 Then
                                        racingEventDate = New Date(foundEvent.startTime.Year, foundEvent.startTime.Month, foundEvent.startTime.Day, 0, 0, 0)
                                        If DateDiff(DateInterval.Day, dateToday, racingEventDate) >= 0 And filterInclude Then

                                            greyhoundCardNode = New eventTreeNode(foundEvent, marketTree(marketTree.Length - 1))
                                            greyhoundCardNode.path = parts(5)
                                            addTreeNodeSafe(greyhoundTodaysCardNode, greyhoundCardNode)
                                            Module1.greyhoundsTodaysCardNodes.Add(nodeIndex.ToString, greyhoundCardNode)
                                        End If
                                    End If
                                End If

                                ' The market leaf goes under the node for its full path, found
                                ' through the index read from eventsHash above.
                                addTreeNodeSafe(allNodes.Item(eventId.ToString), newNode)

                                marketCount += 1
                                ' The same index is also entered in the horse or greyhound tables
                                ' when the market's path falls under those sports.
                                If allNodes.ContainsKey(nodeIndex.ToString) = False Then
                                    allNodes.Add(nodeIndex.ToString, newNode)
                                End If
                                If InStr(newNode.path, "\Horse Racing\") <> 0 AndAlso Not allHorseRacingNodes.ContainsKey(nodeIndex.ToString) Then
                                    allHorseRacingNodes.Add(nodeIndex.ToString, newNode)
                                End If
                                If InStr(newNode.path, "\Greyhound Racing\") <> 0 AndAlso Not allGreyhoundRacingNodes.ContainsKey(nodeIndex.ToString) Then
                                    allGreyhoundRacingNodes.Add(nodeIndex.ToString, newNode)
                                End If
                            End If

                        End If

                    End If
                End If
            Next

            stopWatch.Stop()
            Dim stopTime As Long = stopWatch.ElapsedMilliseconds

            ' A load that adds no markets is treated as an error, so it takes the retry path with
            ' the raw data logged.
            If marketCount = 0 Then
                Throw New Exception("No markets added. Market data:" & marketsString)
            End If

            If False And Not IsNothing(exchAPI.betfairTennisScores) Then
                exchAPI.betfairTennisScores.listAvailableEvents()
            End If

            ' Invoke runs listMarketsComplete on the main form's thread and blocks until it
            ' returns. Nothing as the argument signals success.
            Dim invokeMarkets As New listMarketsCompleteDeleg(AddressOf listMarketsComplete)
            Dim params(0) As Object
            params(0) = Nothing
            Module1.MainForm.Invoke(invokeMarkets, params)

            lastRefreshSuccess = True
        Catch ex As Exception
            logDiagnostic(Nothing, "Error loading markets: " & ex.ToString, Nothing)
            ' A blacklisted request waits one minute and any other error ten seconds before the
            ' handler is told. lastRefreshSuccess stays False.
            If InStr(ex.ToString, "PunterIsBlacklisted") <> 0 Then
                setProgFormMsg("List markets request rejected, too many requests. Waiting 1 minute...")
                Thread.Sleep(60000)

            Else
                setProgFormMsg("Error loading markets. Trying again in 10 seconds...")
                Thread.Sleep(10000)
            End If
            ' The exception is passed to the completion handler so it can react to the failure;
            ' any error raised by the Invoke itself is swallowed, so it cannot escape from the
            ' worker thread.
            Dim invokeMarkets As New listMarketsCompleteDeleg(AddressOf listMarketsComplete)
            Dim params(0) As Object
            params(0) = ex
            Try
                Module1.MainForm.Invoke(invokeMarkets, params)
            Catch ex2 As Exception
            End Try

        End Try
    End Sub

End Class
