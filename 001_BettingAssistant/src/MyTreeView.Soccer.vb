' Gathers sets of exchange market nodes out of allNodes for soccer and tennis selection lists.
' Each public getAll method switches on compileExchange to a Betfair or Betdaq scan. Every scan
' walks all entries of allNodes and keeps nodes whose path, market name, in-play flag and start
' date (via isDateOk) qualify, growing its result array one slot at a time with ReDim Preserve.
' Betfair scans also pass candidates through apiObj.filterInPlayMarkets and set fullPath_ through
' getFullSoccerPath, while Betdaq scans copy path into fullPath_. Half-time and over/under
' companions come from addRelatedEvents and the node's relatedEvents list, and are placed right
' after the match node they belong to.
Partial Public Class MyTreeView
    Inherits TreeView


    ''' <summary>
    ''' Returns in-play tennis "Match Betting" nodes that pass isDateOk; when none qualify, outNdes
    ''' is never dimensioned and the result is Nothing rather than an empty array.
    ''' </summary>
    Private Function getAllInPlayTennisBetdaqOld(ByVal options As String, ByVal filterByTime As Boolean, ByVal fromTime As Date, ByVal toTime As Date) As eventTreeNode()
        Dim nde As eventTreeNode
        Dim outNdes As eventTreeNode() = Nothing
        ' Starts at -1 so the first match increments it to 0 and ReDim Preserve creates a
        ' one-element array; the same pattern is used by every scan below.
        Dim iCount As Integer = -1
        Dim timeOk As Boolean

        For Each kvp As DictionaryEntry In allNodes
            nde = DirectCast(kvp.Value, eventTreeNode)

            timeOk = isDateOk(nde, options, filterByTime, fromTime, toTime)

            ' VB And does not short-circuit, so every condition is evaluated for every node; InStr
            ' returns 0 only when "Tennis" appears nowhere in the path.
            If InStr(nde.path, "Tennis") <> 0 _
                And nde.bfEvent.eventName = "Match Betting" _
                And nde.bfEvent.turnInPlay _
                And timeOk Then
                iCount += 1
                ReDim Preserve outNdes(iCount)
                outNdes(iCount) = nde
            End If

        Next kvp

        Return outNdes
    End Function


    ''' <summary>
    ''' compileExchange is 2, so this always delegates to the Betdaq variant. Changing the
    ''' constant is what switches provider.
    ''' </summary>
    Public Function getAllInSoccerCorrectScore(ByVal options As String, ByVal filterByTime As Boolean, ByVal fromTime As Date, ByVal toTime As Date) As eventTreeNode()
        ' Values 2 and 3 share the Betdaq scan; any value other than 1, 2 or 3 yields Nothing.
        Select Case compileExchange
            Case 1
                Return getAllInSoccerCorrectScoreBetfair(options, filterByTime, fromTime, toTime)
            Case 2
                Return getAllInSoccerCorrectScoreBetdaq(options, filterByTime, fromTime, toTime)
            Case 3
                Return getAllInSoccerCorrectScoreBetdaq(options, filterByTime, fromTime, toTime)
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Keeps "Correct Score" markets under "Soccer - Fixtures" paths whatever their in-play flag,
    ''' then hands them to apiObj.filterInPlayMarkets with the excludeBelowTotalMatched setting.
    ''' </summary>
    Private Function getAllInSoccerCorrectScoreBetfair(ByVal options As String, ByVal filterByTime As Boolean, ByVal fromTime As Date, ByVal toTime As Date) As eventTreeNode()
        Dim nde As eventTreeNode
        Dim outNdes As eventTreeNode() = Nothing
        Dim iCount As Integer = -1
        Dim timeOk As Boolean

        For Each kvp As DictionaryEntry In allNodes
            nde = DirectCast(kvp.Value, eventTreeNode)

            timeOk = isDateOk(nde, options, filterByTime, fromTime, toTime)

            If InStr(nde.path, "Soccer - Fixtures") <> 0 _
                And nde.bfEvent.eventName = "Correct Score" _
                And timeOk Then
                iCount += 1
                ReDim Preserve outNdes(iCount)
                outNdes(iCount) = nde
            End If

        Next kvp

        ' Called even when no node matched, in which case outNdes is passed as Nothing.
        outNdes = apiObj.filterInPlayMarkets(outNdes, My.Settings.excludeBelowTotalMatched, False, True)

        Return outNdes
    End Function

    Private Function getAllInSoccerCorrectScoreBetdaq(ByVal options As String, ByVal filterByTime As Boolean, ByVal fromTime As Date, ByVal toTime As Date) As eventTreeNode()
        Dim nde As eventTreeNode
        Dim outNdes As eventTreeNode() = Nothing
        Dim iCount As Integer = -1
        Dim timeOk As Boolean

        For Each kvp As DictionaryEntry In allNodes
            nde = DirectCast(kvp.Value, eventTreeNode)

            timeOk = isDateOk(nde, options, filterByTime, fromTime, toTime)

            ' "Soccer" also matches paths containing "Soccer - Fixtures"; here in-play selection
            ' rests on turnInPlay, and no total-matched filtering is applied.
            If InStr(nde.path, "Soccer") <> 0 _
                And nde.bfEvent.eventName = "Correct Score" _
                And nde.bfEvent.turnInPlay _
                And timeOk Then
                iCount += 1
                ReDim Preserve outNdes(iCount)
                outNdes(iCount) = nde
            End If

        Next kvp

        Return outNdes
    End Function

    ''' <summary>
    ''' Finds another node with the same eventId whose path does not contain "Soccer - Fixtures" and
    ''' returns that path; the first such node in allNodes enumeration order wins, and the node's
    ''' own path is the fallback. Each call scans all of allNodes.
    ''' </summary>
    Private Function getFullSoccerPath(ByVal nde As eventTreeNode) As String
        Dim nde2 As eventTreeNode
        For Each kvp As DictionaryEntry In allNodes
            nde2 = DirectCast(kvp.Value, eventTreeNode)
            If nde2.bfEvent.eventId = nde.bfEvent.eventId _
                And InStr(nde2.path, "Soccer - Fixtures") = 0 Then
                Return (nde2.path)
            End If
        Next kvp

        Return (nde.path)

    End Function

    Private Function getHalfTimeMarket(ByVal nde As eventTreeNode) As eventTreeNode
        Dim nde2 As eventTreeNode
        Dim i As Integer

        ' relatedEvents is read immediately afterwards, so addRelatedEvents has to run first.
        addRelatedEvents(nde)

        ' No related markets means there can be no half-time market.
        If nde.relatedEvents.Count = 0 Then Return Nothing

        For i = 0 To nde.relatedEvents.Count - 1
            nde2 = nde.relatedEvents(i)
            ' compileExchange is 2, so only the "1St Half - Result" name is tested. The
            ' comparison is exact and case-sensitive, and the first related event that matches is
            ' returned.
            Select Case compileExchange
                Case 1
                    If nde2.bfEvent.eventName = "Half Time" Then
                        Return nde2
                    End If
                Case 2, 3
                    If nde2.bfEvent.eventName = "1St Half - Result" Then
                        Return nde2
                    End If
            End Select

        Next i

        Return Nothing

    End Function


    ''' <summary>
    ''' Returns the first related market whose name starts with the exchange's over/under prefix and
    ''' contains ou anywhere; ou is matched as a plain substring, so callers choose its exact form.
    ''' </summary>
    Private Function getOverUnderMarket(ByVal ou As String, ByVal nde As eventTreeNode) As eventTreeNode
        Dim nde2 As eventTreeNode
        Dim i As Integer

        addRelatedEvents(nde)

        If nde.relatedEvents.Count = 0 Then Return Nothing

        For i = 0 To nde.relatedEvents.Count - 1
            nde2 = nde.relatedEvents(i)
            ' compileExchange is 2, so only names whose first 10 characters are
            ' "Under/Over" qualify.
            Select Case compileExchange
                Case 1
                    If Mid(nde2.bfEvent.eventName, 1, 10) = "Over/Under" _
                        And InStr(nde2.bfEvent.eventName, ou) Then
                        Return nde2
                    End If
                Case 2, 3
                    If Mid(nde2.bfEvent.eventName, 1, 10) = "Under/Over" _
                        And InStr(nde2.bfEvent.eventName, ou) Then
                        Return nde2
                    End If
            End Select

        Next i

        Return Nothing

    End Function

    ''' <summary>
    ''' Decides whether a node's start time fits the requested window. Without filterByTime it
    ''' accepts today's events (per isTodayEvent), yesterday's, and tomorrow's unless
    ''' quickPickOnlyToday is set and options is not "A"; options "T" then replaces that answer with
    ''' tomorrow only. With filterByTime the start must lie between fromTime and toTime inclusive.
    ''' </summary>
    Private Function isDateOk(ByVal nde As eventTreeNode, ByVal options As String, ByVal filterByTime As Boolean, ByVal fromTime As Date, ByVal toTime As Date) As Boolean
        Dim dateOk = False
        Dim tomorrow As Date = DateAdd(DateInterval.Day, 1, Now)
        Dim yesterday As Date = DateAdd(DateInterval.Day, -1, Now)

        If Not IsNothing(nde.bfEvent.startTime) Then

            If filterByTime = False Then
                ' Example: with Now on 10 March at 14:00, tomorrow is 11 March; a start on 11
                ' March 09:00 passes when quickPickOnlyToday is False, or when it is True and
                ' options is "A"; a start on 9 March passes as yesterday regardless of those
                ' settings. Only month and day are compared, so the year of startTime is not
                ' checked.
                If isTodayEvent(nde.bfEvent.startTime) _
                    Or (nde.bfEvent.startTime.Month = tomorrow.Month _
                    And nde.bfEvent.startTime.Day = tomorrow.Day _
                    And (Not My.Settings.quickPickOnlyToday Or options = "A")) _
                    Or (nde.bfEvent.startTime.Month = yesterday.Month _
                    And nde.bfEvent.startTime.Day = yesterday.Day _
                    ) Then
                    dateOk = True
                End If
                ' "T" overwrites the result above, so even today's and yesterday's events are
                ' rejected.
                If options = "T" Then
                    dateOk = (nde.bfEvent.startTime.Month = tomorrow.Month _
                    And nde.bfEvent.startTime.Day = tomorrow.Day)
                End If

            Else
                ' Both bounds are inclusive and compared as ticks: with fromTime 18:00 and toTime
                ' 20:00, a 20:00 start passes and a 20:01 start does not.
                If nde.bfEvent.startTime.ticks >= fromTime.Ticks _
                    And nde.bfEvent.startTime.ticks <= toTime.Ticks Then
                    dateOk = True
                End If
            End If

        Else
            dateOk = False
        End If

        Return dateOk

    End Function

    Public Function getAllInPlaySoccer(ByVal includeHalfTime As Boolean _
                                  , ByVal includeNotInPlay As Boolean _
                                  , ByVal includeUnmanaged As Boolean _
                                  , ByVal onlyUnmanaged As Boolean _
                                                      , ByVal options As String _
                                    , ByVal filterByTime As Boolean _
                                    , ByVal fromTime As Date _
                                    , ByVal toTime As Date) As eventTreeNode()
        ' compileExchange is 2, so this always delegates to the Betdaq variant.
        Select Case compileExchange
            ' Parameters are forwarded unchanged; values outside 1 to 3 yield Nothing.
            Case 1
                Return getAllInPlaySoccerBetfair(includeHalfTime, includeNotInPlay, includeUnmanaged, onlyUnmanaged, options, filterByTime, fromTime, toTime)
            Case 2
                Return getAllInPlaySoccerBetdaq(includeHalfTime, includeNotInPlay, includeUnmanaged, onlyUnmanaged, options, filterByTime, fromTime, toTime)
            Case 3
                Return getAllInPlaySoccerBetdaq(includeHalfTime, includeNotInPlay, includeUnmanaged, onlyUnmanaged, options, filterByTime, fromTime, toTime)
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Works in two passes. The first collects "Match Odds" and "Match Odds Unmanaged" nodes under
    ''' "Soccer - Fixtures" that pass isDateOk, which filterInPlayMarkets then narrows with
    ''' includeNotInPlay passed through. The second pass applies the managed/unmanaged options, or
    ''' with includeHalfTime emits match/half-time pairs.
    ''' </summary>
    Private Function getAllInPlaySoccerBetfair(ByVal includeHalfTime As Boolean _
                                  , ByVal includeNotInPlay As Boolean _
                                      , ByVal includeUnmanaged As Boolean _
                                                      , ByVal onlyUnmanaged As Boolean _
                                                      , ByVal options As String _
                                                      , ByVal filterByTime As Boolean _
                                    , ByVal fromTime As Date _
                                    , ByVal toTime As Date) As eventTreeNode()
        Dim nde As eventTreeNode
        Dim outNdes As eventTreeNode() = Nothing
        Dim hfNde As eventTreeNode
        Dim iCount As Integer = -1
        Dim timeOk As Boolean

        For Each kvp As DictionaryEntry In allNodes
            nde = DirectCast(kvp.Value, eventTreeNode)
            timeOk = isDateOk(nde, options, filterByTime, fromTime, toTime)
            If InStr(nde.path, "Soccer - Fixtures") <> 0 _
                And (nde.bfEvent.eventName = "Match Odds" Or nde.bfEvent.eventName = "Match Odds Unmanaged") _
                And timeOk Then
                iCount += 1
                ReDim Preserve outNdes(iCount)
                outNdes(iCount) = nde
            End If
        Next kvp

        Dim filteredNdes As eventTreeNode() = apiObj.filterInPlayMarkets(outNdes, My.Settings.excludeBelowTotalMatched, includeNotInPlay, True)

        ' Reset so the second pass writes outNdes again from index 0, with each ReDim Preserve
        ' sizing the array to the entries written so far.
        iCount = -1

        For Each nde In filteredNdes
            If Not includeHalfTime Then
                Dim doIt As Boolean = True
                ' Unmanaged is recognised by market name. includeUnmanaged True keeps both kinds;
                ' with it False, onlyUnmanaged False drops unmanaged markets and onlyUnmanaged
                ' True drops managed ones.
                If Not includeUnmanaged And Not onlyUnmanaged And nde.bfEvent.eventName = "Match Odds Unmanaged" Then doIt = False
                If Not includeUnmanaged And onlyUnmanaged And nde.bfEvent.eventName = "Match Odds" Then doIt = False
                If doIt Then
                    iCount += 1
                    ReDim Preserve outNdes(iCount)
                    nde.fullPath_ = getFullSoccerPath(nde)
                    outNdes(iCount) = nde
                End If
            Else
                ' In half-time mode the unmanaged options are ignored: unmanaged markets and
                ' markets without a half-time companion are skipped.
                hfNde = getHalfTimeMarket(nde)
                If Not IsNothing(hfNde) _
                    AndAlso nde.bfEvent.eventName <> "Match Odds Unmanaged" Then
                    ' The pair stays adjacent: the match market first, its half-time market at the
                    ' next index.
                    iCount += 1
                    ReDim Preserve outNdes(iCount)
                    nde.fullPath_ = getFullSoccerPath(nde)
                    outNdes(iCount) = nde
                    iCount += 1
                    ReDim Preserve outNdes(iCount)
                    hfNde.fullPath_ = getFullSoccerPath(hfNde)
                    outNdes(iCount) = hfNde
                End If
            End If
        Next nde

        Return outNdes
    End Function

    ''' <summary>
    ''' Produces the same output shape as the Betfair variant, but selects from any "Soccer" path,
    ''' tells managed from unmanaged by isManagedInPlay instead of the market name, and keeps each
    ''' node's own path in fullPath_. Any exception during the work makes the whole result Nothing.
    ''' </summary>
    Private Function getAllInPlaySoccerBetdaq(ByVal includeHalfTime As Boolean _
                                  , ByVal includeNotInPlay As Boolean _
                                      , ByVal includeUnmanaged As Boolean _
                                                      , ByVal onlyUnmanaged As Boolean _
                                                      , ByVal options As String _
                                                      , ByVal filterByTime As Boolean _
                                    , ByVal fromTime As Date _
                                    , ByVal toTime As Date) As eventTreeNode()
        Try

            Dim nde As eventTreeNode
            Dim outNdes As eventTreeNode() = Nothing
            Dim hfNde As eventTreeNode
            Dim iCount As Integer = -1
            Dim timeOk As Boolean
            Dim inNdes As eventTreeNode() = Nothing


            For Each kvp As DictionaryEntry In allNodes
                nde = DirectCast(kvp.Value, eventTreeNode)
                timeOk = isDateOk(nde, options, filterByTime, fromTime, toTime)
                ' The in-play clause reduces to turnInPlay Or includeNotInPlay: with
                ' includeNotInPlay False, only nodes flagged to turn in play are kept.
                If InStr(nde.path, "Soccer") <> 0 _
                    And ((nde.bfEvent.turnInPlay And Not includeNotInPlay) Or includeNotInPlay) _
                    And nde.bfEvent.eventName = "Match Odds" _
                    And timeOk Then
                    iCount += 1
                    ReDim Preserve inNdes(iCount)
                    inNdes(iCount) = nde
                End If
            Next kvp

            ' When nothing qualified, inNdes is still Nothing and the For Each below throws, which
            ' the Catch turns into a Nothing result.
            iCount = -1

            For Each nde In inNdes
                If Not includeHalfTime Then
                    Dim doIt As Boolean = True
                    ' Example: with includeUnmanaged False and onlyUnmanaged True, a node whose
                    ' isManagedInPlay is True is dropped and one whose flag is False is kept.
                    If Not includeUnmanaged And Not onlyUnmanaged And Not nde.bfEvent.isManagedInPlay Then doIt = False
                    If Not includeUnmanaged And onlyUnmanaged And nde.bfEvent.isManagedInPlay Then doIt = False
                    If doIt Then
                        iCount += 1
                        ReDim Preserve outNdes(iCount)
                        nde.fullPath_ = nde.path
                        outNdes(iCount) = nde
                    End If
                Else
                    hfNde = getHalfTimeMarket(nde)
                    ' AndAlso skips the flag test when no half-time market exists; in this mode
                    ' only managed in-play markets with a half-time market are emitted, whatever
                    ' includeUnmanaged and onlyUnmanaged say.
                    If Not IsNothing(hfNde) _
                        AndAlso nde.bfEvent.isManagedInPlay Then
                        iCount += 1
                        ReDim Preserve outNdes(iCount)
                        nde.fullPath_ = nde.path
                        outNdes(iCount) = nde
                        iCount += 1
                        ReDim Preserve outNdes(iCount)
                        hfNde.fullPath_ = hfNde.path
                        outNdes(iCount) = hfNde
                    End If
                End If
            Next nde

            Return outNdes

        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' compileExchange is 2, so this always delegates to the Betdaq variant.
    ''' </summary>
    Public Function getAllInPlaySoccerCustom(ByVal filterByTime As Boolean _
                                    , ByVal fromTime As Date _
                                    , ByVal toTime As Date) As eventTreeNode()

        Select Case compileExchange
            Case 1
                Return getAllInPlaySoccerCustomBetfair(filterByTime, fromTime, toTime)
            Case 2
                Return getAllInPlaySoccerCustomBetdaq(filterByTime, fromTime, toTime)
            Case 3
                Return getAllInPlaySoccerCustomBetdaq(filterByTime, fromTime, toTime)
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Builds a six-node group per match: match odds, half time, then over/under 1.5, 2.5, 3.5 and
    ''' 4.5 in that order. A match is emitted only when all five companions are found. isDateOk gets
    ''' an empty options string, so neither the "A" nor the "T" handling applies.
    ''' </summary>
    Private Function getAllInPlaySoccerCustomBetfair(ByVal filterByTime As Boolean _
                                    , ByVal fromTime As Date _
                                    , ByVal toTime As Date) As eventTreeNode()
        Dim nde As eventTreeNode
        Dim outNdes As eventTreeNode() = Nothing
        Dim htNde, ou15Nde, ou25Nde, ou35Nde, ou45Nde As eventTreeNode
        Dim iCount As Integer = -1
        Dim timeOk As Boolean

        For Each kvp As DictionaryEntry In allNodes
            nde = DirectCast(kvp.Value, eventTreeNode)
            timeOk = isDateOk(nde, "", filterByTime, fromTime, toTime)
            If InStr(nde.path, "Soccer - Fixtures") <> 0 _
                And (nde.bfEvent.eventName = "Match Odds") _
                And timeOk Then
                iCount += 1
                ReDim Preserve outNdes(iCount)
                outNdes(iCount) = nde
            End If
        Next kvp

        ' includeNotInPlay is passed as False, so this list is limited to what filterInPlayMarkets
        ' treats as in play.
        Dim filteredNdes As eventTreeNode() = apiObj.filterInPlayMarkets(outNdes, My.Settings.excludeBelowTotalMatched, False, True)

        iCount = -1

        For Each nde In filteredNdes

            htNde = getHalfTimeMarket(nde)
            ' The bare goal line is searched as a substring, so "1.5" would also be found inside a
            ' name containing "11.5".
            ou15Nde = getOverUnderMarket("1.5", nde)
            ou25Nde = getOverUnderMarket("2.5", nde)
            ou35Nde = getOverUnderMarket("3.5", nde)
            ou45Nde = getOverUnderMarket("4.5", nde)

            ' VB And evaluates every IsNothing test; all five companions must be present or the
            ' match is left out entirely.
            If Not IsNothing(htNde) _
                And Not IsNothing(ou15Nde) _
                And Not IsNothing(ou25Nde) _
                And Not IsNothing(ou35Nde) _
                And Not IsNothing(ou45Nde) Then
                iCount += 1
                ReDim Preserve outNdes(iCount)
                nde.fullPath_ = getFullSoccerPath(nde)
                outNdes(iCount) = nde
                iCount += 1
                ReDim Preserve outNdes(iCount)
                htNde.fullPath_ = getFullSoccerPath(htNde)
                outNdes(iCount) = htNde
                iCount += 1
                ReDim Preserve outNdes(iCount)
                ou15Nde.fullPath_ = getFullSoccerPath(ou15Nde)
                outNdes(iCount) = ou15Nde
                iCount += 1
                ReDim Preserve outNdes(iCount)
                ou25Nde.fullPath_ = getFullSoccerPath(ou25Nde)
                outNdes(iCount) = ou25Nde
                iCount += 1
                ReDim Preserve outNdes(iCount)
                ou35Nde.fullPath_ = getFullSoccerPath(ou35Nde)
                outNdes(iCount) = ou35Nde
                iCount += 1
                ReDim Preserve outNdes(iCount)
                ou45Nde.fullPath_ = getFullSoccerPath(ou45Nde)
                outNdes(iCount) = ou45Nde
            End If
        Next nde

        Return outNdes

    End Function

    ''' <summary>
    ''' Same six-node grouping as the Betfair variant, but candidates are "Match Odds" nodes under
    ''' any "Soccer" path with turnInPlay set, and each node keeps its own path in fullPath_.
    ''' </summary>
    Private Function getAllInPlaySoccerCustomBetdaq(ByVal filterByTime As Boolean _
                                    , ByVal fromTime As Date _
                                    , ByVal toTime As Date) As eventTreeNode()
        Dim nde As eventTreeNode
        Dim outNdes As eventTreeNode() = Nothing
        Dim htNde, ou15Nde, ou25Nde, ou35Nde, ou45Nde As eventTreeNode
        Dim inNdes As eventTreeNode() = Nothing
        Dim iCount As Integer = -1
        Dim timeOk As Boolean

        For Each kvp As DictionaryEntry In allNodes
            nde = DirectCast(kvp.Value, eventTreeNode)
            timeOk = isDateOk(nde, "", filterByTime, fromTime, toTime)
            If InStr(nde.path, "Soccer") <> 0 _
                And nde.bfEvent.eventName = "Match Odds" _
                And nde.bfEvent.turnInPlay _
                And timeOk Then
                iCount += 1
                ReDim Preserve inNdes(iCount)
                inNdes(iCount) = nde
            End If
        Next kvp

        iCount = -1

        ' Returns Nothing when no candidate matched, before the loop would iterate a Nothing
        ' array.
        If IsNothing(inNdes) Then Return outNdes

        For Each nde In inNdes

            htNde = getHalfTimeMarket(nde)
            ' With the parentheses, "(1.5)" cannot match inside a name containing "(11.5)", so
            ' each call finds only its own goal line.
            ou15Nde = getOverUnderMarket("(1.5)", nde)
            ou25Nde = getOverUnderMarket("(2.5)", nde)
            ou35Nde = getOverUnderMarket("(3.5)", nde)
            ou45Nde = getOverUnderMarket("(4.5)", nde)

            If Not IsNothing(htNde) _
                And Not IsNothing(ou15Nde) _
                And Not IsNothing(ou25Nde) _
                And Not IsNothing(ou35Nde) _
                And Not IsNothing(ou45Nde) Then
                ' Group order matches the Betfair variant, so consumers can read each match as six
                ' consecutive entries.
                iCount += 1
                ReDim Preserve outNdes(iCount)
                nde.fullPath_ = nde.path
                outNdes(iCount) = nde
                iCount += 1
                ReDim Preserve outNdes(iCount)
                htNde.fullPath_ = htNde.path
                outNdes(iCount) = htNde
                iCount += 1
                ReDim Preserve outNdes(iCount)
                ou15Nde.fullPath_ = ou15Nde.path
                outNdes(iCount) = ou15Nde
                iCount += 1
                ReDim Preserve outNdes(iCount)
                ou25Nde.fullPath_ = ou25Nde.path
                outNdes(iCount) = ou25Nde
                iCount += 1
                ReDim Preserve outNdes(iCount)
                ou35Nde.fullPath_ = ou35Nde.path
                outNdes(iCount) = ou35Nde
                iCount += 1
                ReDim Preserve outNdes(iCount)
                ou45Nde.fullPath_ = ou45Nde.path
                outNdes(iCount) = ou45Nde
            End If
        Next nde

        Return outNdes

    End Function

    Public Function getAllOverUnderSoccer(ByVal goals As String _
                                    , ByVal filterByTime As Boolean _
                                    , ByVal fromTime As Date _
                                    , ByVal toTime As Date) As eventTreeNode()
        ' compileExchange is 2, so this always delegates to the Betdaq variant, and
        ' goals is passed through unchanged.
        Select Case compileExchange
            ' As in the other dispatchers, values outside 1 to 3 make the result Nothing.
            Case 1
                Return getAllOverUnderSoccerBetfair(goals, filterByTime, fromTime, toTime)
            Case 2
                Return getAllOverUnderSoccerBetdaq(goals, filterByTime, fromTime, toTime)
            Case 3
                Return getAllOverUnderSoccerBetdaq(goals, filterByTime, fromTime, toTime)
            Case Else
                Return Nothing
        End Select
    End Function

End Class
