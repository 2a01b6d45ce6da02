' Builds the lists of tree nodes that quick-pick features work on: over/under soccer markets,
' in-play markets, markets with unsettled bets, UK horse racing win markets, and the win or place
' market linked to a race. Each public entry point switches on exchName and hands off to a routine
' for that exchange. Most routines walk the shared allNodes dictionary or a list of market ids,
' grow a result array one slot at a time, and return Nothing when nothing matched. Some results
' pass through an apiObj filter before they are returned.
Imports System.Data.OleDb
Imports Betfair.ESAPI.V4.BFExchangeService
Imports System.IO
Imports System.Text.RegularExpressions

Partial Public Class MyTreeView
    Inherits System.Windows.Forms.TreeView

#Region "over under betting"

    
    
    ''' <summary>
    ''' Picks over/under soccer nodes whose event name contains goals, then passes them to
    ''' apiObj.filterInPlayMarkets with the excludeBelowTotalMatched setting.
    ''' </summary>
    Private Function getAllOverUnderSoccerBetfair(goals As String, filterByTime As Boolean, fromTime As DateTime, toTime As DateTime) As eventTreeNode()
        Dim en2 As eventTreeNode
        Dim nodes() As eventTreeNode = Nothing
        Dim counter As Integer = -1

        Dim tmrw As Date = DateAdd(DateInterval.Day, 1, Now)
        Dim ystrdy As Date = DateAdd(DateInterval.Day, -1, Now)

        For Each dentry As DictionaryEntry In allNodes
            en2 = dentry.value
            ' A node qualifies only if its path holds "Soccer - Fixtures", its event name starts
            ' with "Over/Under", the name contains the goals text, and it has a start time.
            If InStr(en2.path, "Soccer - Fixtures") <> 0 And _
           Mid(en2.bfEvent.eventName, 1, 10) = "Over/Under" And _
           InStr(en2.bfEvent.eventName, goals) <> 0 And _
           Not IsNothing(en2.bfEvent.startTime) Then
                ' With no time filter, the start date must be today, tomorrow or yesterday, and
                ' tomorrow counts only when quickPickOnlyToday is off. Only month and day are
                ' compared, so the year is ignored. With filterByTime, start ticks must fall
                ' inside the inclusive range from fromTime to toTime.
                If (Not filterByTime And _
                    (isTodayEvent(en2.bfEvent.startTime) Or _
                     (en2.bfEvent.startTime.Month = tmrw.Month And en2.bfEvent.startTime.Day = tmrw.Day And Not My.Settings.quickPickOnlyToday) Or _
                     (en2.bfEvent.startTime.Month = ystrdy.Month And en2.bfEvent.startTime.Day = ystrdy.Day) _
                     )) Or _
                     (filterByTime And en2.bfEvent.startTime.ticks >= fromTime.Ticks And en2.bfEvent.startTime.ticks <= toTime.Ticks) Then
                    counter += 1
                    ' Each match grows the array by one element, so nodes stays Nothing when
                    ' nothing matches.
                    ReDim Preserve nodes(counter)
                    ' Each chosen node gets its full soccer path stored before it is added.
                    en2.fullPath_ = getFullSoccerPath(en2)
                    nodes(counter) = en2
                End If

            End If
        Next

        Return apiObj.filterInPlayMarkets(nodes, My.Settings.excludeBelowTotalMatched, False, True)
    End Function

    ''' <summary>
    ''' Same selection as the Betfair version with different name rules, and the raw array is
    ''' returned without an apiObj filter.
    ''' </summary>
    Private Function getAllOverUnderSoccerBetdaq(goals As String, filterByTime As Boolean, fromTime As DateTime, toTime As DateTime) As eventTreeNode()
        Dim en2 As eventTreeNode
        Dim nodes() As eventTreeNode = Nothing
        Dim counter As Integer = -1

        Dim tmrw As Date = DateAdd(DateInterval.Day, 1, Now)
        Dim ystrdy As Date = DateAdd(DateInterval.Day, -1, Now)

        For Each dentry As DictionaryEntry In allNodes
            en2 = dentry.value
            ' The event name must start with "Total" and contain the goals text in brackets, so
            ' goals "2.5" must appear as "(2.5)". The market must also be flagged turnInPlay.
            If InStr(en2.path, "Soccer") <> 0 And _
           Mid(en2.bfEvent.eventName, 1, 5) = "Total" And _
           InStr(en2.bfEvent.eventName, "(" & goals & ")") <> 0 And _
           en2.bfEvent.turnInPlay And _
           Not IsNothing(en2.bfEvent.startTime) Then
                If (Not filterByTime And _
                    (isTodayEvent(en2.bfEvent.startTime) Or _
                     (en2.bfEvent.startTime.Month = tmrw.Month And en2.bfEvent.startTime.Day = tmrw.Day And Not My.Settings.quickPickOnlyToday) Or _
                     (en2.bfEvent.startTime.Month = ystrdy.Month And en2.bfEvent.startTime.Day = ystrdy.Day) _
                     )) Or _
                     (filterByTime And en2.bfEvent.startTime.ticks >= fromTime.Ticks And en2.bfEvent.startTime.ticks <= toTime.Ticks) Then
                    counter += 1
                    ReDim Preserve nodes(counter)
                    en2.fullPath_ = getFullSoccerPath(en2)
                    nodes(counter) = en2
                End If

            End If
        Next

        Return nodes
    End Function

#End Region


#Region "get all unsettled bets"


    ''' <summary>
    ''' Maps each id in exchAPI.activeMarketIds to its tree node and skips ids with no node. Any
    ''' exception discards partial results and returns Nothing.
    ''' </summary>
    Private Function getAllUnsettledBetdaq() As eventTreeNode()
        Try
            Dim nodes() As eventTreeNode = Nothing
            Dim counter As Integer = -1

            For Each item As String In exchAPI.activeMarketIds
                Dim en2 As eventTreeNode = getNodeByMarketId(item, True)
                If Not IsNothing(en2) Then
                    counter += 1
                    ReDim Preserve nodes(counter)
                    nodes(counter) = en2
                End If
            Next

            Return nodes
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same body as getAllUnsettledBetdaq; getAllUnsettled calls this one for exchMatchbook.
    ''' </summary>
    Private Function getAllUnsettledValrenia() As eventTreeNode()
        Try
            Dim nodes() As eventTreeNode = Nothing
            Dim counter As Integer = -1

            For Each item As String In exchAPI.activeMarketIds
                Dim en2 As eventTreeNode = getNodeByMarketId(item, True)
                If Not IsNothing(en2) Then
                    counter += 1
                    ReDim Preserve nodes(counter)
                    nodes(counter) = en2
                End If
            Next

            Return nodes
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

#End Region


#Region "get all in play"

    ''' <summary>
    ''' Dispatches on exchName. exchMatchbook uses the same routine as exchBetdaq, and an unknown
    ''' exchange returns Nothing.
    ''' </summary>
    Function getAllInPlay(options As String) As eventTreeNode()
        Select Case exchName
            Case exchBetfair
                Return getAllInPlayBetfair(options)
            Case exchBetdaq
                Return getAllInPlayBetdaq(options)
            Case exchMatchbook
                Return getAllInPlayBetdaq(options)
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Parses the market listing text from apiObj.getAllMarkets and keeps the nodes of markets
    ''' marked in play.
    ''' </summary>
    Private Function getAllInPlayBetdaq(options As String) As eventTreeNode()
        Dim txt As String

        Dim sAr() As String

        Dim inPlayNodes() As eventTreeNode = Nothing
        Dim en2 As eventTreeNode
        Dim counter As Integer = -1

        Try
            Dim fullpath As String = ""

            txt = apiObj.getAllMarkets(Nothing, fullpath, True)
            ' Records in the listing are separated by ":" and fields by "~". Field 0 is the market
            ' id and field 14 is the in-play flag.
            Dim lns As String() = Split(txt, ":")

            For i As Integer = 0 To lns.Length - 1
                sAr = Split(lns(i), "~")
                ' Records with fewer than 15 fields are skipped, which keeps the sAr(14) read in
                ' range.
                If sAr.Length >= 15 Then
                    If sAr(14) = "Y" Then
                        en2 = getNodeByMarketId(sAr(0), True)
                        If Not IsNothing(en2) Then
                            counter += 1
                            ReDim Preserve inPlayNodes(counter)
                            inPlayNodes(counter) = en2
                        End If

                    End If
                End If
            Next

            ' The raw listing is logged only after parsing succeeds. On an exception, the
            ' exception text is logged instead.
            logDiagnostic(Nothing, txt, Nothing)


        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString(), Nothing)
        End Try

        ' After an exception this returns whatever nodes were collected before the failure.
        Return inPlayNodes

    End Function

#End Region

#Region "betdaq place and win markets"

    ''find the linked win market
    Function getBetdaqWinMarketId(placeMarketId As Integer) As String
        ' Looks up the place market's node, fills its related events, and returns the eventId of
        ' the first related node whose text contains "WIN MARKET", ignoring case. Returns "" when
        ' the node or a match is missing.
        Dim en2 As eventTreeNode
        en2 = getNodeByMarketId(placeMarketId, True)
        If Not IsNothing(en2) Then
            addRelatedEvents(en2)
            If Not IsNothing(en2.relatedEvents) Then
                For Each ev As eventTreeNode In en2.relatedEvents
                    If InStr(ev.Text.ToUpper, "WIN MARKET") <> 0 Then
                        getBetdaqWinMarketId = ev.bfEvent.eventId
                        Exit Function
                    End If
                Next
            End If
        End If
        getBetdaqWinMarketId = ""

    End Function


    ''find the linked place market
    Function getPlaceMarket(nde As eventTreeNode) As eventTreeNode
        ' addRelatedEvents must run first so that relatedEvents is populated. The text searched
        ' depends on the exchange: "TO BE PLACED" for exchBetfair, "PLACE MARKET" for exchBetdaq
        ' and exchMatchbook. Returns Nothing when there is no match.
        addRelatedEvents(nde)
        If Not IsNothing(nde.relatedEvents) Then
            For Each ev As eventTreeNode In nde.relatedEvents
                Select Case exchName
                    Case exchBetfair
                        If InStr(ev.Text.ToUpper, "TO BE PLACED") <> 0 Then
                            getPlaceMarket = ev
                            Exit Function
                        End If
                    Case exchBetdaq, exchMatchbook
                        If InStr(ev.Text.ToUpper, "PLACE MARKET") <> 0 Then
                            getPlaceMarket = ev
                            Exit Function
                        End If
                End Select
            Next
        End If
        getPlaceMarket = Nothing
    End Function

#End Region

#Region "dutch form"


#Region "get all events"

    ''' <summary>
    ''' Fetches current bets through a temporary RefreshBets object and collects the tree node of
    ''' every market that still has a bet outside statuses S, V, C and L.
    ''' </summary>
    Private Function getAllUnsettledBetfair(tb As betfairTabPage) As eventTreeNode()
        Dim rf As RefreshBets = Nothing
        Try

            Dim en2 As eventTreeNode
            Dim nodes() As eventTreeNode = Nothing
            Dim counter As Integer = -1

            Dim tmrw As Date = DateAdd(DateInterval.Day, 1, Now)

            rf = New RefreshBets(Me)
            ' Market id 0 and ausMarket False are set before getBets so the fetch is not tied to
            ' one open market.
            rf.currentMarketId = 0

            Dim b As MUBet
            Dim i As Integer
            Dim markets As New Collection

            markets.Clear()
            rf.ausMarket = False
            rf.getBets()
            If Not IsNothing(rf.currentBets) Then
                For Each b In rf.currentBets
                    If b.betStatus <> BetStatusEnum.S And _
                       b.betStatus <> BetStatusEnum.V And _
                       b.betStatus <> BetStatusEnum.C And _
                       b.betStatus <> BetStatusEnum.L Then
                        ' The Collection is keyed by the market id string, so a market holding
                        ' several open bets is added only once.
                        If Not markets.contains(b.marketId.tostring) Then
                            markets.add(b.marketId, b.marketId.tostring)
                        End If
                    End If
                Next
                ' Collection indexing is 1-based, so the loop runs from 1 to count.
                For i = 1 To markets.count
                    en2 = getNodeByMarketId(markets.item(i), True)
                    If Not IsNothing(en2) Then
                        counter += 1
                        ReDim Preserve nodes(counter)
                        nodes(counter) = en2
                    End If
                Next
            End If
            ' rf is disposed on both the success path and the exception path. The exception path
            ' returns Nothing.
            rf.dispose()
            Return nodes
        Catch ex As Exception
            If Not IsNothing(rf) Then rf.dispose()
            Return Nothing
        End Try
    End Function


#End Region


    ''' <summary>
    ''' Dispatches the unsettled-bets lookup on exchName; an unknown exchange returns Nothing.
    ''' </summary>
    Function getAllUnsettled(tb As betfairTabPage) As eventTreeNode()
        Select Case exchName
            Case exchBetfair
                Return getAllUnsettledBetfair(tb)
            Case exchBetdaq
                Return getAllUnsettledBetdaq()
            Case exchMatchbook
                Return getAllUnsettledValrenia()
            Case Else
                Return Nothing
        End Select
    End Function

#End Region


#Region "get all in play"

    ''' <summary>
    ''' Delegates entirely to apiObj.filterCurrentlyInPlayMarkets over every node in allNodes;
    ''' options is not used.
    ''' </summary>
    Private Function getAllInPlayBetfair(options As String) As eventTreeNode()
        Return apiObj.filterCurrentlyInPlayMarkets(allNodes)
    End Function

#End Region

#Region "get all ..."

    ''' <summary>
    ''' For exchBetfair, the market type and country are passed with their quote characters
    ''' included, as "WIN" and "GB" in quotes.
    ''' </summary>
    Function getAllUKHorseRacingWin(options As String) As eventTreeNode()
        Select Case exchName
            Case exchBetfair
                Return getAllHorseRacingBetfair(options, """WIN""", """GB""")
            Case exchBetdaq
                Return getAllUKHorseRacingWinBetdaq(options, False)
            Case exchMatchbook
                Return getAllUKHorseRacingWinBetdaq(options, False)
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Returns True when the name contains none of the non-blank quickPickExcludeText entries,
    ''' compared without regard to case. A match returns False, meaning the node should be excluded.
    ''' Returns True when the setting is Nothing.
    ''' </summary>
    Private Function excludeNameIncluding(s As String) As Boolean
        Dim ok As Boolean = True
        If Not IsNothing(My.Settings.quickPickExcludeText) Then
            For Each excl As String In My.Settings.quickPickExcludeText
                If excl <> "" AndAlso InStr(s.ToUpper, excl.ToUpper) <> 0 Then
                    ok = False
                End If
            Next
        End If
        Return ok
    End Function

    ''check if time ok
    ''might show only horseracing market types
    Private Function getAllHorseRacingBetfair(options As String, marketType As String, country As String) As eventTreeNode()
        Dim en2 As eventTreeNode
        Dim nodes() As eventTreeNode = Nothing
        Dim counter As Integer = -1

        Dim tmrw As Date = DateAdd(DateInterval.Day, 1, Now)

        Dim p() As String
        Dim tdy, nxt, yesty, afternext, afterafternext As String

        Dim year As String = Format(Now, "yyyy")
        Dim nextyear As String = Format(DateAdd(DateInterval.Year, 1, Now), "yyyy")

        ' Day numbers are formatted with two digits and the leading zero is then removed, so the
        ' 5th becomes "05" and then "5". The same is done for yesterday and the next three days.
        tdy = Format(Now.Day, "00")
        If tdy.Length = 2 And Mid(tdy, 1, 1) = "0" Then tdy = Mid(tdy, 2)
        nxt = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")
        If nxt.Length = 2 And Mid(nxt, 1, 1) = "0" Then nxt = Mid(nxt, 2)
        yesty = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If yesty.Length = 2 And Mid(yesty, 1, 1) = "0" Then yesty = Mid(yesty, 2)
        afternext = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If afternext.Length = 2 And Mid(afternext, 1, 1) = "0" Then afternext = Mid(afternext, 2)
        afterafternext = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If afterafternext.Length = 2 And Mid(afterafternext, 1, 1) = "0" Then afterafternext = Mid(afterafternext, 2)

        For Each dentry As DictionaryEntry In allNodes
            en2 = dentry.value
            Dim st = Replace(en2.Text.ToUpper, " ", "")
            ' Horse racing nodes must sit exactly four path levels deep. The fourth segment is the
            ' one checked for day numbers.
            p = Split(en2.path, "\")
            If InStr(en2.path, "Horse Racing") <> 0 And _
               p.Length = 4 And _
               Not IsNothing(en2.bfEvent.startTime) Then
                ' The fourth segment must pass hasDayNumber for one of the five day strings and
                ' must not contain this year or next year.
                If (hasDayNumber(p(3), tdy) Or hasDayNumber(p(3), nxt) Or hasDayNumber(p(3), yesty) Or hasDayNumber(p(3), afternext) Or hasDayNumber(p(3), afterafternext)) And _
                       InStr(p(3), year) = 0 And _
                       InStr(p(3), nextyear) = 0 Then
                    Dim match As Boolean = False
                    ' The checks only ever set match to True until the "T" step. With
                    ' quickPickOnlyToday off, match becomes True whatever options holds.
                    If options = "A" Then match = True
                    If (Not My.Settings.quickPickOnlyToday) Or _
                            My.Settings.quickPickOnlyToday And isTodayEvent(en2.bfEvent.startTime) Then
                        match = True
                    End If
                    ' Option "T" overrides the earlier result and keeps only races starting after
                    ' 23:59:59 today.
                    If options = "T" Then
                        Dim tomo As Date = New Date(Now.Year, Now.Month, Now.Day, 23, 59, 59)
                        match = CDate(en2.bfEvent.startTime) > tomo
                    End If

                    If match Then
                        ' Nodes that pass the date checks are then dropped if their text contains
                        ' an exclude-list entry.
                        match = excludeNameIncluding(en2.Text)
                    End If

                    If match Then
                        counter += 1
                        ReDim Preserve nodes(counter)
                        nodes(counter) = en2
                    End If
                End If
            End If
        Next

        ' The collected nodes, or Nothing, are narrowed by apiObj.filterByMarketType using the
        ' given market type and country.
        Return apiObj.filterByMarketType(nodes, marketType, country)

    End Function

#End Region

End Class
