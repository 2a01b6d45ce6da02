' Pulls tote Win and Place dividends from the tote web service and hands them to a tab page
' through a callback. A one-second timer drives everything: the first tick loads every active
' meeting, its pools and their pool info into a table keyed by Betfair market id, and later ticks
' refresh dividends for the tab's current market. When the market tree reports a refresh, the next
' tick rebuilds the table. The session token returned in each response header is stored and sent
' with the next request, so calls share one rolling token.
Imports Betting_Assistant.Module1
Public Class RefreshToteDividend
    Private WithEvents refreshTimer As New Timers.Timer
    Dim bfTote As toteWebRef.BFToteService = New toteWebRef.BFToteService
    Dim getActiveMeetingsResp As toteWebRef.GetToteActiveMeetingsResp = Nothing
    Dim getTotePoolsResp As toteWebRef.GetTotePoolsResp = Nothing
    ''' <summary>
    ''' Maps a Betfair market id string to "meetingId|poolId|HHmm", for example meeting 12, pool 345
    ''' starting at 14:05 gives "12|345|1405". Rebuilt from empty by each full meeting load.
    ''' </summary>
    Dim marketIds As Hashtable
    Dim sessionToken As String = ""
    Dim tb As betfairTabPage
    Dim callBack As callBackDeleg
    ''' <summary>
    ''' Set from the market tree's event and read by the timer thread, which turns it into a full
    ''' reload on its next tick.
    ''' </summary>
    Dim clearMarkets As Boolean
    Public Sub New(ByVal tb_ As betfairTabPage, ByVal callBack_ As callBackDeleg)
        tb = tb_
        callBack = callBack_
        refreshTimer.Interval = 1000
        ' Ticks arrive on a thread-pool thread, so results reach the form only through
        ' MainForm.Invoke in the refresh path.
        refreshTimer.Start()
        AddHandler MainForm.selectMarketTreeFrm.selectMarketTree.marketsRefreshed, AddressOf Me.marketsRefreshed
    End Sub
    Private Sub marketsRefreshed()
        clearMarkets = True
    End Sub
    Public Sub Dispose()
        Try
            refreshTimer.Dispose()
            RemoveHandler MainForm.selectMarketTreeFrm.selectMarketTree.marketsRefreshed, AddressOf Me.marketsRefreshed
        Catch ex As Exception

        End Try
    End Sub
    Private Sub login()
    End Sub
    ''' <summary>
    ''' Starts a full load: a fresh market table, then the meeting list, then pools for each meeting
    ''' through the chained calls below. Failures leave the response as it is.
    ''' </summary>
    Private Sub getActiveMeetings()
        Try
            marketIds = New Hashtable
            Dim req As New toteWebRef.APIRequestHeader
            req.sessionToken = sessionToken
            Dim getActiveMeetingsReq As New toteWebRef.GetToteActiveMeetingsReq
            getActiveMeetingsReq.header = req
            getActiveMeetingsResp = bfTote.getToteActiveMeetings(getActiveMeetingsReq)
            If Not IsNothing(getActiveMeetingsResp.header) Then
                sessionToken = getActiveMeetingsResp.header.sessionToken
            End If
            getTotePools()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub getTotePools()
        Try
            Dim req As New toteWebRef.APIRequestHeader
            Dim getTotePoolsReq As New toteWebRef.GetTotePoolsReq
            ' One request object is reused for every meeting, with the latest session token copied
            ' in before each call because every response may replace it.
            For Each meeting As toteWebRef.ToteMeeting In getActiveMeetingsResp.toteMeetings
                logDiagnostic(tb, "Meeting:" & meeting.meetingName, Nothing)
                req.sessionToken = sessionToken
                getTotePoolsReq.header = req
                getTotePoolsReq.meetingId = meeting.meetingId
                getTotePoolsResp = bfTote.getTotePools(getTotePoolsReq)
                If Not IsNothing(getTotePoolsResp.header) Then
                    sessionToken = getTotePoolsResp.header.sessionToken
                End If
                getTotePoolInfo()
            Next
        Catch ex As Exception
            ' Clearing the meetings response makes the next tick start a full reload rather than
            ' refresh from partial data.
            getActiveMeetingsResp = Nothing
        End Try

    End Sub
    Private Sub getTotePoolInfo()
        Try
            Dim req As New toteWebRef.APIRequestHeader
            Dim getTotePoolInfoReq As New toteWebRef.GetTotePoolInfoReq
            Dim getTotePoolInfoResp As toteWebRef.GetTotePoolInfoResp
            For Each tp As toteWebRef.TotePool In getTotePoolsResp.totePools
                ' Only Win and Place pools are indexed, and each needs its own pool-info call.
                If tp.poolName = "Win" Or tp.poolName = "Place" Then
                    logDiagnostic(tb, "Start time:" & tp.startTime & ", pool name:" & tp.poolName & ", meeting id:" & tp.meetingId, Nothing)
                    req.sessionToken = sessionToken
                    getTotePoolInfoReq.header = req
                    getTotePoolInfoReq.meetingId = tp.meetingId
                    getTotePoolInfoReq.poolId = tp.poolId
                    getTotePoolInfoResp = bfTote.getTotePoolInfo(getTotePoolInfoReq)
                    If Not IsNothing(getTotePoolInfoResp.header) Then
                        sessionToken = getTotePoolInfoResp.header.sessionToken
                    End If
                    For Each poolInfo As toteWebRef.PoolInfo In getTotePoolInfoResp.totePoolInfo
                        ' A zero market id is False here, so such pools are not indexed. An open
                        ' WN pool without one is only logged.
                        If CBool(poolInfo.BFMarketId) Then

                            ' Hashtable.Add throws on a repeated market id, and the catch below
                            ' then ends indexing for the rest of this meeting's pools.
                            marketIds.Add(poolInfo.BFMarketId.ToString, tp.meetingId.ToString & "|" & poolInfo.poolId.ToString & "|" & Format(tp.startTime, "HHmm"))
                            logDiagnostic(tb, "Tote pool id:" & poolInfo.poolId & ", Betfair market id:" & poolInfo.BFMarketId & ", type:" & poolInfo.poolType & ", status:" & poolInfo.status.ToString, Nothing)

                        Else
                            If poolInfo.poolType = "WN" And poolInfo.status = toteWebRef.PoolStatusEnum.OPEN Then
                                logDiagnostic(tb, "Pool missing market id", poolInfo)
                            End If
                        End If
                    Next
                End If
            Next
        Catch ex As Exception

        End Try

    End Sub
    Private Sub refreshPoolInfo()
        Try
            Dim marketId = tb.currentMarketId
            ' Dividends are fetched only for an indexed market within 60 seconds of the start, not
            ' suspended and flagged as UK horse racing. Otherwise an unknown market triggers a
            ' remap attempt.
            If (marketIds.ContainsKey(marketId) And CBool(tb.secondsUntilStart <= 60) And tb.marketSuspended = False) And tb.ukHorseRacing Then
                Dim req As New toteWebRef.APIRequestHeader
                Dim getTotePoolInfoReq As New toteWebRef.GetTotePoolInfoReq
                Dim getTotePoolInfoResp As toteWebRef.GetTotePoolInfoResp
                Dim str() As String = Split(marketIds(tb.currentMarketId), "|")
                req.sessionToken = sessionToken
                getTotePoolInfoReq.header = req
                getTotePoolInfoReq.meetingId = Val(str(0))
                getTotePoolInfoReq.poolId = Val(str(1))
                getTotePoolInfoResp = bfTote.getTotePoolInfo(getTotePoolInfoReq)
                If Not IsNothing(getTotePoolInfoResp.header) Then
                    sessionToken = getTotePoolInfoResp.header.sessionToken
                End If
                Dim dividends As New Hashtable
                Dim placeDividends As New Hashtable
                For Each poolInfo As toteWebRef.PoolInfo In getTotePoolInfoResp.totePoolInfo
                    For Each runnerInfo As toteWebRef.ToteRunnerInfo In poolInfo.toteSLPoolInfo
                        ' Win dividends above 30 are stored as 30, so 42.5 becomes 30.
                        If CBool(runnerInfo.dividend > 30) Then
                            runnerInfo.dividend = 30
                        End If
                        dividends.Add(runnerInfo.BFRunnerId.ToString, runnerInfo.dividend)
                    Next
                Next
                ' The place table stays empty unless a place market is shown and indexed, so the
                ' callback always gets both tables.
                If tb.showPlaceMarketSelected And marketIds.ContainsKey(tb.placeMarketId) Then
                    req.sessionToken = sessionToken
                    getTotePoolInfoReq.header = req
                    str = Split(marketIds(tb.placeMarketId), "|")
                    getTotePoolInfoReq.meetingId = Val(str(0))
                    getTotePoolInfoReq.poolId = Val(str(1))
                    getTotePoolInfoResp = bfTote.getTotePoolInfo(getTotePoolInfoReq)
                    If Not IsNothing(getTotePoolInfoResp.header) Then
                        sessionToken = getTotePoolInfoResp.header.sessionToken
                    End If
                    For Each poolInfo As toteWebRef.PoolInfo In getTotePoolInfoResp.totePoolInfo
                        For Each runnerInfo As toteWebRef.ToteRunnerInfo In poolInfo.toteSLPoolInfo
                            ' Place dividends are capped at 10 in the same way.
                            If CBool(runnerInfo.dividend > 10) Then
                                runnerInfo.dividend = 10
                            End If
                            placeDividends.Add(runnerInfo.BFRunnerId.ToString, runnerInfo.dividend)
                        Next
                    Next
                End If

                ' Marshals the results onto the form's thread, keyed by the market id read before
                ' any service call.
                MainForm.Invoke(callBack, marketId, dividends, placeDividends)
            Else
                If Not marketIds.ContainsKey(marketId) Then
                    matchMarketByToteMeetingId()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Re-keys indexed entries whose market id has no node in the market tree. The first pass
    ''' learns each tote meeting's parent id from any of its markets found in the tree. The second
    ''' pass looks under that parent for a node starting at the stored HHmm time. The third pass
    ''' moves each entry to the matched event id.
    ''' </summary>
    Private Sub matchMarketByToteMeetingId()
        Try
            Dim toteIdParentMarketId As New Hashtable
            Dim toteIdVendorMarketId As New Hashtable
            Dim de As DictionaryEntry
            For Each de In marketIds
                Dim toteMeetingId() As String = Split(de.Value, "|")
                Dim eventNode = MainForm.selectMarketTreeFrm.selectMarketTree.getNodeByMarketId(Val(de.Key), True)
                If Not IsNothing(eventNode) Then
                    ' The first market of a meeting found in the tree sets the parent for that
                    ' meeting, and later ones are ignored.
                    If Not toteIdParentMarketId.ContainsKey(toteMeetingId(0)) Then
                        toteIdParentMarketId.Add(toteMeetingId(0), eventNode.bfEvent.parentId.ToString)
                    End If
                End If

            Next
            Dim toteParentMarketId As String
            Dim eventNode0 As eventTreeNode
            For Each de In marketIds
                Dim toteMeetingId() As String = Split(de.Value, "|")
                Dim eventNode = MainForm.selectMarketTreeFrm.selectMarketTree.getNodeByMarketId(Val(de.Key), True)
                If IsNothing(eventNode) Then
                    If toteIdParentMarketId.ContainsKey(toteMeetingId(0)) Then
                        toteParentMarketId = toteIdParentMarketId(toteMeetingId(0))
                        ' The third field of the stored value, such as "1405", is matched against
                        ' start times under the parent.
                        eventNode0 = MainForm.selectMarketTreeFrm.selectMarketTree.getNodeByParentMarketIdAndTime(toteParentMarketId, toteMeetingId(2), True)
                        If Not IsNothing(eventNode0) Then
                            toteIdVendorMarketId.Add(de.Key, eventNode0.bfEvent.eventId.ToString)
                        End If
                    End If
                End If
            Next
            Dim de0 As DictionaryEntry
            Dim parentMarketId As String
            For Each de0 In toteIdVendorMarketId
                ' A target id already in the table is left alone, so an existing mapping is never
                ' overwritten and the old key stays.
                If Not marketIds.ContainsKey(de0.Value) Then
                    parentMarketId = marketIds(de0.Key)
                    marketIds.Remove(de0.Key)
                    marketIds.Add(de0.Value, parentMarketId)
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    Private Sub refreshTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles refreshTimer.Elapsed
        Try
            ' Disabling the timer first keeps ticks from overlapping while slow service calls run.
            ' Re-enabling sits in its own Try so the timer restarts after any failure.
            refreshTimer.Enabled = False
            If sessionToken = "" Then
                login()
            End If
            ' Discarding the meetings response here sends this tick down the full reload branch
            ' below.
            If clearMarkets Then
                getActiveMeetingsResp = Nothing
                clearMarkets = False
            End If

            If IsNothing(getActiveMeetingsResp) Then
                getActiveMeetings()
            Else
                refreshPoolInfo()
            End If

        Catch ex As Exception

        End Try
        Try
            refreshTimer.Enabled = True
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The callback gets the market id plus two tables that map runner id strings to capped
    ''' dividends, one for Win and one for Place.
    ''' </summary>
    Public Delegate Sub callBackDeleg(marketId As String, dividends As Hashtable, placeMarketDividends As Hashtable)
End Class
