''' <summary>
''' Polls a scores service for the tennis events registered through addEvent and keeps their shared
''' TennisEvent objects in exchAPI.betfairTennisScores.availableEvents current. A one-shot
''' thread-pool timer runs refreshCallback. Each run snapshots the registered events and posts one
''' listIncidents request carrying each event's last processed update sequence. It applies the
''' returned incidents in sequence order under scoresSync and raises the shared scoresUpdated event
''' with a copy. Because the callback re-arms the timer itself, runs never overlap.
''' raiseScoresUpdated pushes a copy of an event's current scores through the same event on a
''' background thread.
''' </summary>
Public Class tennisScoresRefresher

    Private Structure tennisEventStruc
        Public parentId As String
        Public player1Id As Integer
        Public player2Id As Integer
    End Structure

    ''' <summary>
    ''' Keyed by the event id as a string, holding a tennisEventStruc with the two registered player
    ''' ids; every add, remove and snapshot locks its SyncRoot because the timer callback runs on a
    ''' pool thread.
    ''' </summary>
    Public eventIds As Hashtable = New Hashtable
    Private refreshTimer As System.Threading.Timer
    ''' <summary>
    ''' Delay in milliseconds between the end of one refresh run and the start of the next.
    ''' </summary>
    Private refreshInterval As Integer
    ''' <summary>
    ''' Shared, so handlers receive updates from every refresher instance; each raise passes a copy
    ''' built by cloneEventScores.
    ''' </summary>
    Public Shared Event scoresUpdated(tEvent As TennisEvent)
    Private testSeq As Integer = -1

    Public Sub addEvent(parentId As Integer, player1Id As Integer, player2Id As Integer)
        SyncLock eventIds.SyncRoot
            ' Registering an event twice keeps the first player ids.
            If Not eventIds.ContainsKey(parentId.ToString) Then
                Dim event1 As tennisEventStruc = Nothing
                event1.parentId = parentId
                event1.player1Id = player1Id
                event1.player2Id = player2Id
                eventIds.Add(parentId.ToString, event1)
            End If
        End SyncLock
    End Sub

    Public Sub removeEvent(parentId As Integer)
        SyncLock eventIds.SyncRoot
            If eventIds.ContainsKey(parentId.ToString) Then eventIds.Remove(parentId.ToString)
        End SyncLock
    End Sub

    Public Sub New(interval As Integer)
        refreshInterval = interval
        ' Due time 0 with an infinite period fires the first refresh immediately and only once;
        ' refreshCallback schedules every later run.
        refreshTimer = New System.Threading.Timer(AddressOf refreshCallback, Nothing, 0, System.Threading.Timeout.Infinite)
    End Sub

    Public Sub dispose()
        ' A run already in progress can still reach refreshTimer.Change after this; the empty
        ' Catch in its Finally swallows the resulting error.
        refreshTimer.Dispose()
        SyncLock eventIds.SyncRoot
            eventIds.Clear()
        End SyncLock
    End Sub

    Private Sub refreshCallback(state As Object)
        Dim responseJson As String = ""
        Dim s As String = ""
        Try
            Dim updKeys As String = ""
            Dim incidentsList As ArrayList
            Dim incidents As New ArrayList

            Dim i As Integer = -1
            Dim snapshot As DictionaryEntry()
            SyncLock eventIds.SyncRoot
                ' Copying under the lock lets the slow network call below run without holding
                ' eventIds; with no events the array is empty, updKeys stays "" and no request is
                ' sent.
                snapshot = New DictionaryEntry(eventIds.Count - 1) {}
                eventIds.CopyTo(snapshot, 0)
            End SyncLock
            For Each entry As DictionaryEntry In snapshot
                i = i + 1
                Dim evt As TennisEvent
                SyncLock exchAPI.betfairTennisScores.scoresSync
                    evt = exchAPI.betfairTennisScores.availableEvents(entry.Key)
                End SyncLock
                ' An event with no processed sequence is requested without
                ' lastUpdateSequenceProcessed; otherwise the last applied sequence is sent so the
                ' service can return only later incidents.
                If evt.updateSequence = -1 Then
                    updKeys = updKeys & "{" & Chr(34) & "eventId" & Chr(34) & ":" & Chr(34) & entry.Key & Chr(34) & "}"
                Else
                    updKeys = updKeys & "{" & Chr(34) & "eventId" & Chr(34) & ":" & Chr(34) & entry.Key & Chr(34) & "," & Chr(34) & "lastUpdateSequenceProcessed" & Chr(34) & ":" & Chr(34) & evt.updateSequence & Chr(34) & "}"
                End If
                ' Keys are comma-separated with no trailing comma; i counts entries, so it must
                ' match snapshot.Length.
                If i < snapshot.Length - 1 Then updKeys = updKeys & ","
            Next
            If updKeys <> "" Then
                ' A JSON-RPC 2.0 batch holding a single request, which is why the reply is read at
                ' index 0 before taking "result".
                Dim req As String = "[{" & Chr(34) & "jsonrpc" & Chr(34) & ": " & Chr(34) & "2.0" & Chr(34) & ", " & Chr(34) & "method" & Chr(34) & ": " & Chr(34) & "ScoresAPING/v1.0/listIncidents" & Chr(34) & ", " & Chr(34) & "params" & Chr(34) & ": {" & Chr(34) & "updateKeys" & Chr(34) & ":[" & updKeys & "]}}]"
                s = exchAPI.betfairTennisScores.doPostData("listIncidents/", req, 5000, True, False)
                responseJson = s
                incidentsList = JSON.JSON.JsonDecode(s)(0)("result")
                For Each incidentResp As Hashtable In incidentsList
                    If incidentResp("responseCode") = "OK" Then
                        Dim incs As Hashtable = incidentResp("incidents")
                        ' The list is reused for each event in the response, so it is emptied
                        ' before that event's incidents are collected.
                        incidents.Clear()
                        For Each entryInc As DictionaryEntry In incs
                            Dim incident As New tennisIncident
                            incident.seqNr = entryInc.Key
                            incident.incident = entryInc.Value
                            incidents.Add(incident)
                        Next
                        ' Sorting uses tennisIncident.CompareTo, so incidents keyed 7, 5, 6 are
                        ' applied as 5, 6, 7 and updateSequence ends at 7, the value sent on the
                        ' next run.
                        incidents.Sort()
                        Dim count As Integer = 0
                        Dim evt As TennisEvent = Nothing
                        For Each incident As tennisIncident In incidents
                            count = count + 1
                            SyncLock exchAPI.betfairTennisScores.scoresSync
                                ' The shared event object is looked up once per response entry;
                                ' later incidents keep using this reference.
                                If count = 1 Then evt = exchAPI.betfairTennisScores.availableEvents(incidentResp("eventId"))
                                evt.updateSequence = incident.incident("updateContext")("updateSequence")
                                If incident.incident("updateContext")("updateSequence") <> incident.seqNr Then
                                    logDiagnostic(Nothing, "sequence numbers don't match", Nothing)
                                End If
                                Dim updateType As String = incident.incident("updateContext")("updateType").ToString
                                ' After a finished incident the event is unsubscribed and dropped
                                ' from availableEvents, but evt still refers to it, so remaining
                                ' incidents are applied and the final copy is raised with status
                                ' FINISHED.
                                If updateType = "finished" Then
                                    logDiagnostic(Nothing, "Tennis event id: " & incidentResp("eventId") & " is finished. Unsubscribing.", Nothing)
                                    evt.eventStatus = "FINISHED"
                                    exchAPI.betfairTennisScores.unsubscribeEvent(incidentResp("eventId"), False)
                                    exchAPI.betfairTennisScores.availableEvents.Remove(incidentResp("eventId"))
                                End If
                                ' Incidents carrying point counts rebuild both players' scores;
                                ' other incidents only update the server flag and incident type on
                                ' existing entries.
                                If incident.incident("values").containsKey("player1PointsWon") Then
                                    Dim evtStruc As tennisEventStruc
                                    If eventIds.ContainsKey(evt.eventId.ToString) Then
                                        evtStruc = eventIds(evt.eventId.ToString)
                                    Else
                                        evtStruc = Nothing
                                    End If
                                    For i = 1 To 2
                                        Dim scores As New tennisPlayerScores
                                        scores.selectionId = incident.incident("values")("player" & i.ToString)
                                        If Not IsNothing(evtStruc) Then
                                            ' When the feed's player id matches neither registered
                                            ' id, it takes whichever registered id the other
                                            ' player does not hold; with registered ids 100 and
                                            ' 200, feed players 999 and 200 map player1 to 100.
                                            If scores.selectionId <> evtStruc.player1Id And scores.selectionId <> evtStruc.player2Id Then
                                                Dim otherSelection As String
                                                If i = 1 Then
                                                    otherSelection = "player2"
                                                Else
                                                    otherSelection = "player1"
                                                End If
                                                Dim otherId As Integer = incident.incident("values")(otherSelection)
                                                If otherId = evtStruc.player1Id Then
                                                    scores.selectionId = evtStruc.player2Id
                                                End If
                                                If otherId = evtStruc.player2Id Then
                                                    scores.selectionId = evtStruc.player1Id
                                                End If
                                            End If
                                        End If
                                        scores.gamesWon = incident.incident("values")("player" & i.ToString & "GamesWon")
                                        Dim pointsWon As String = incident.incident("values")("player" & i.ToString & "PointsWon").ToString.ToUpper
                                        ' "AV" is not numeric, so it is stored as -1 instead of
                                        ' being converted.
                                        If pointsWon <> "AV" Then
                                            scores.pointsWon = incident.incident("values")("player" & i.ToString & "PointsWon")
                                        Else
                                            scores.pointsWon = -1
                                        End If
                                        scores.setScores = incident.incident("values")("player" & i.ToString & "SetScores")
                                        scores.setsWon = incident.incident("values")("player" & i.ToString & "SetsWon")
                                        scores.incident = updateType
                                        ' The server value is the player number as text, "1" or
                                        ' "2".
                                        If incident.incident("values")("server") = i.ToString Then
                                            scores.isServer = True
                                        Else
                                            scores.isServer = False
                                        End If
                                        ' Removing first lets Add replace an existing entry;
                                        ' Hashtable.Add alone throws on a duplicate key.
                                        evt.scores.Remove(scores.selectionId.ToString)
                                        evt.scores.Add(scores.selectionId.ToString, scores)
                                    Next
                                Else
                                    For i = 1 To 2
                                        Dim playerKey As String = incident.incident("values")("player" & i.ToString).ToString
                                        ' Same remapping as the full-score branch, needed because
                                        ' scores may be stored under the registered id rather than
                                        ' the feed's id.
                                        If Not evt.scores.ContainsKey(playerKey) AndAlso eventIds.ContainsKey(evt.eventId.ToString) Then
                                            Dim evtStruc As tennisEventStruc = eventIds(evt.eventId.ToString)
                                            Dim otherKey As String = incident.incident("values")("player" & (3 - i).ToString).ToString
                                            If otherKey = evtStruc.player1Id.ToString Then playerKey = evtStruc.player2Id.ToString
                                            If otherKey = evtStruc.player2Id.ToString Then playerKey = evtStruc.player1Id.ToString
                                        End If
                                        Dim scores As tennisPlayerScores = evt.scores(playerKey)
                                        ' The Hashtable indexer yields Nothing for a missing key,
                                        ' so a player without stored scores is skipped.
                                        If Not IsNothing(scores) Then
                                            scores.isServer = incident.incident("values")("server") = i.ToString
                                            scores.incident = updateType
                                        End If
                                    Next
                                End If
                            End SyncLock
                            ' Only the last incident of an event raises the update, once all of
                            ' them are applied; the copy is made outside the lock so handlers
                            ' never touch the shared object.
                            If count = incidents.Count Then
                                RaiseEvent scoresUpdated(cloneEventScores(evt))
                            End If
                        Next
                    End If
                Next
            End If
        Catch ex As Exception
            ' Any failure aborts the whole run, including events not yet processed; the raw reply
            ' is logged to help trace parse errors.
            logDiagnostic(Nothing, ex.ToString, Nothing)
            logDiagnostic(Nothing, "Response JSON: " & responseJson, Nothing)
        Finally
            Try
                ' A reply of "TIMEOUT" retries immediately; anything else, including an exception,
                ' waits refreshInterval. The empty Catch covers a timer already disposed.
                If s <> "TIMEOUT" Then
                    refreshTimer.Change(refreshInterval, System.Threading.Timeout.Infinite)
                Else
                    refreshTimer.Change(0, System.Threading.Timeout.Infinite)
                End If
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Runs on a background thread so the caller does not wait on event handlers; a failure to
    ''' start the thread is swallowed.
    ''' </summary>
    Public Shared Sub raiseScoresUpdated(eventId As String)
        Try
            Dim th As New System.Threading.Thread(Sub() raiseScoresUpdatedThread(eventId))
            th.IsBackground = True
            th.Start()
        Catch
        End Try
    End Sub

    Private Shared Sub raiseScoresUpdatedThread(eventId As String)
        Dim e As TennisEvent
        Dim tEvent As TennisEvent = Nothing
        ' The copy is taken under scoresSync and the event is raised after the lock is released;
        ' an unknown event id raises nothing.
        SyncLock exchAPI.betfairTennisScores.scoresSync
            If exchAPI.betfairTennisScores.availableEvents.ContainsKey(eventId) Then
                e = exchAPI.betfairTennisScores.availableEvents(eventId)
                If Not IsNothing(e) Then tEvent = cloneEventScores(e)
            End If
        End SyncLock
        If Not IsNothing(tEvent) Then
            RaiseEvent scoresUpdated(tEvent)
        End If
    End Sub

    ''' <summary>
    ''' Each tennisPlayerScores entry is rebuilt as a new object, so handlers on other threads get
    ''' scores that later refreshes cannot change; the other fields are assigned directly from the
    ''' source.
    ''' </summary>
    Private Shared Function cloneEventScores(eventScores As TennisEvent) As TennisEvent
        Dim tEvent As New TennisEvent
        tEvent.eventId = eventScores.eventId
        tEvent.eventStatus = eventScores.eventStatus
        tEvent.eventTypeId = eventScores.eventTypeId
        tEvent.marketTreeNode = eventScores.marketTreeNode
        tEvent.scores = New Hashtable
        For Each entry As DictionaryEntry In eventScores.scores
            Dim tennisValue As tennisPlayerScores = entry.Value
            Dim newTennisValue As New tennisPlayerScores
            newTennisValue.gamesWon = tennisValue.gamesWon
            newTennisValue.incident = tennisValue.incident
            newTennisValue.isServer = tennisValue.isServer
            newTennisValue.pointsWon = tennisValue.pointsWon
            newTennisValue.selectionId = tennisValue.selectionId
            newTennisValue.setScores = tennisValue.setScores
            newTennisValue.setsWon = tennisValue.setsWon
            tEvent.scores.Add(entry.Key, newTennisValue)
        Next
        tEvent.updateSequence = eventScores.updateSequence
        Return tEvent
    End Function

End Class
