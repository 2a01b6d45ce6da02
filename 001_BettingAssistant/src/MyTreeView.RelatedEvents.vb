' Builds two kinds of node lists for the tree: the events linked to a chosen node, and the in-play
' tennis markets. addRelatedEvents scans shared node tables (allNodes, allHorseRacingNodes,
' allGreyhoundRacingNodes) and applies a per-sport matching rule built from path text, the last
' path segment, start time and eventId. It writes the matches into the node's own relatedEvents
' list. getAllInPlayTennis picks one of two collectors by compileExchange; each filters allNodes
' through isDateOk and tests on the path and market name.
Imports System.Net.Http
Imports EO.Internal
Imports EO.WebBrowser

Partial Public Class MyTreeView
    Inherits System.Windows.Forms.TreeView
 
#Region "related events"
    ''' <summary>
    ''' Each sport block clears nde.relatedEvents before refilling it. If a path passes more than
    ''' one block, the last matching block decides the result. A path that passes no block keeps
    ''' whatever list it already had. Every block excludes nde itself by requiring a different
    ''' eventId.
    ''' </summary>
    Public Sub addRelatedEvents(ByVal nde As eventTreeNode)
        If InStr(nde.path, "\Soccer") <> 0 Then
            Dim pathSplit() As String = Split(nde.path, "\")
            ' The last path segment is the event name used for comparison. A path with no
            ' backslash yields the whole path as the name.
            Dim name = pathSplit(pathSplit.Length - 1)
            Dim node As eventTreeNode
            nde.relatedEvents.Clear()
            For Each thenode As DictionaryEntry In allNodes
                node = thenode.Value
                pathSplit = Split(node.path, "\")
                ' VB's And does not short-circuit, so every part of this test runs for every node.
                ' Candidates need the same name and the same start time, must not be under "Soccer
                ' - Fixtures", and must have a different eventId. The candidate path itself is not
                ' required to contain "\Soccer".
                If pathSplit(pathSplit.Length - 1) = name And (Not IsNothing(node.bfEvent.startTime)) And nde.bfEvent.startTime = node.bfEvent.startTime And (InStr(node.path, "Soccer - Fixtures") = 0) And nde.bfEvent.eventId <> node.bfEvent.eventId Then
                    nde.relatedEvents.Add(node)
                End If
            Next
        End If
        ' Tennis matches on name alone, with no start-time comparison. So the same match name
        ' under two different tennis branches is linked whatever its start times are.
        If InStr(nde.path, "\Tennis") <> 0 Then
            Dim pathSplit() As String = Split(nde.path, "\")
            Dim name = pathSplit(pathSplit.Length - 1)
            Dim node As eventTreeNode
            nde.relatedEvents.Clear()
            For Each thenode As DictionaryEntry In allNodes
                node = thenode.Value
                pathSplit = Split(node.path, "\")
                If pathSplit(pathSplit.Length - 1) = name And (Not IsNothing(node.bfEvent.startTime)) And InStr(node.path, "\Tennis") <> 0 And nde.bfEvent.eventId <> node.bfEvent.eventId Then
                    nde.relatedEvents.Add(node)
                End If
            Next
        End If
        ' US horse races come only from allHorseRacingNodes. A candidate must share the start time
        ' and the last segment, and its path must also contain "\USA\".
        If InStr(nde.path, "Horse Racing") <> 0 And InStr(nde.path, "\USA\") <> 0 Then
            Dim pathSplit() As String = Split(nde.path, "\")
            Dim name = pathSplit(pathSplit.Length - 1)
            Dim node As eventTreeNode
            nde.relatedEvents.Clear()
            For Each thenode As DictionaryEntry In allHorseRacingNodes
                node = thenode.Value
                pathSplit = Split(node.path, "\")
                If node.bfEvent.startTime = nde.bfEvent.startTime And InStr(node.path, "Horse Racing") <> 0 And pathSplit(pathSplit.Length - 1) = name And InStr(node.path, "\USA\") <> 0 And nde.bfEvent.eventId <> node.bfEvent.eventId Then
                    nde.relatedEvents.Add(node)
                End If
            Next
        End If
        If InStr(nde.path, "Horse Racing") <> 0 And InStr(nde.path, "\GB\") <> 0 And 0 Then
            Dim pathSplit() As String = Split(nde.path, "\")
            Dim name = pathSplit(pathSplit.Length - 1)
            ' These replacements strip the "(FC) ", "(F/C) " and "(RFC) " markers, then turn
            ' double spaces into single ones. Candidate names get the same treatment below, so
            ' names with and without a marker compare equal. For example, "(FC) 7f Hcap" becomes
            ' "7f Hcap".
            name = Replace(name, "(FC) ", "")
            name = Replace(name, "(F/C) ", "")
            name = Replace(name, "(RFC) ", "")
            name = Replace(name, "  ", " ")
            Dim node As eventTreeNode
            Dim shortName As String
            nde.relatedEvents.Clear()
            For Each thenode As DictionaryEntry In allHorseRacingNodes
                node = thenode.Value
                pathSplit = Split(node.path, "\")
                shortName = pathSplit(pathSplit.Length - 1)
                shortName = Replace(shortName, "(FC) ", "")
                shortName = Replace(shortName, "(F/C) ", "")
                shortName = Replace(shortName, "(RFC) ", "")
                shortName = Replace(shortName, "  ", " ")
                If node.bfEvent.startTime = nde.bfEvent.startTime And InStr(node.path, "Horse Racing") <> 0 And InStr(nde.path, "\GB\") <> 0 And shortName = name And nde.bfEvent.eventId <> node.bfEvent.eventId Then
                    nde.relatedEvents.Add(node)
                End If
            Next
        End If
        ' Upper-casing makes the region test case-insensitive. Here a candidate must have exactly
        ' the same full path and start time, not just the same last segment.
        If (InStr(nde.path.ToUpper, "HORSE RACING") <> 0 And (InStr(nde.path.ToUpper, "\UK RACING\") <> 0 Or InStr(nde.path.ToUpper, "\IRISH RACING\") <> 0 Or InStr(nde.path.ToUpper, "\FRENCH RACING\") <> 0 Or InStr(nde.path.ToUpper, "\SOUTH AFRICAN RACING\") <> 0 Or InStr(nde.path.ToUpper, "\US RACING\") <> 0) And 1 <> 0) Then
            nde.relatedEvents.Clear()
            Dim node As eventTreeNode
            For Each thenode As DictionaryEntry In allHorseRacingNodes
                node = thenode.Value
                If node.bfEvent.startTime = nde.bfEvent.startTime And nde.path = node.path And nde.bfEvent.eventId <> node.bfEvent.eventId Then
                    nde.relatedEvents.Add(node)
                End If
            Next
        End If
        ' Irish races use the same exact-full-path rule as the block above, tested
        ' case-sensitively on "\IRE\".
        If InStr(nde.path, "Horse Racing") <> 0 And InStr(nde.path, "\IRE\") <> 0 Then
            nde.relatedEvents.Clear()
            Dim node As eventTreeNode
            For Each thenode As DictionaryEntry In allHorseRacingNodes
                node = thenode.Value
                If node.bfEvent.startTime = nde.bfEvent.startTime And nde.path = node.path And nde.bfEvent.eventId <> node.bfEvent.eventId Then
                    nde.relatedEvents.Add(node)
                End If
            Next
        End If

        ' The AUS, NZL, UAE and RSA blocks all follow the US pattern. Each needs the same start
        ' time and last segment, and the candidate path must contain the same region segment.
        If InStr(nde.path, "Horse Racing") <> 0 And InStr(nde.path, "\AUS\") <> 0 Then
            Dim pathSplit() As String = Split(nde.path, "\")
            Dim name = pathSplit(pathSplit.Length - 1)
            Dim node As eventTreeNode
            nde.relatedEvents.Clear()
            For Each thenode As DictionaryEntry In allHorseRacingNodes
                node = thenode.Value
                pathSplit = Split(node.path, "\")
                If node.bfEvent.startTime = nde.bfEvent.startTime And InStr(node.path, "Horse Racing") <> 0 And pathSplit(pathSplit.Length - 1) = name And InStr(node.path, "\AUS\") <> 0 And nde.bfEvent.eventId <> node.bfEvent.eventId Then
                    nde.relatedEvents.Add(node)
                End If
            Next
        End If
        If InStr(nde.path, "Horse Racing") <> 0 And InStr(nde.path, "\NZL\") <> 0 Then
            Dim pathSplit() As String = Split(nde.path, "\")
            Dim name = pathSplit(pathSplit.Length - 1)
            Dim node As eventTreeNode
            nde.relatedEvents.Clear()
            For Each thenode As DictionaryEntry In allHorseRacingNodes
                node = thenode.Value
                pathSplit = Split(node.path, "\")
                If node.bfEvent.startTime = nde.bfEvent.startTime And InStr(node.path, "Horse Racing") <> 0 And pathSplit(pathSplit.Length - 1) = name And InStr(node.path, "\NZL\") <> 0 And nde.bfEvent.eventId <> node.bfEvent.eventId Then
                    nde.relatedEvents.Add(node)
                End If
            Next
        End If
        If InStr(nde.path, "Horse Racing") <> 0 And InStr(nde.path, "\UAE\") <> 0 Then
            Dim pathSplit() As String = Split(nde.path, "\")
            Dim name = pathSplit(pathSplit.Length - 1)
            Dim node As eventTreeNode
            nde.relatedEvents.Clear()
            For Each thenode As DictionaryEntry In allHorseRacingNodes
                node = thenode.Value
                pathSplit = Split(node.path, "\")
                If node.bfEvent.startTime = nde.bfEvent.startTime And InStr(node.path, "Horse Racing") <> 0 And pathSplit(pathSplit.Length - 1) = name And InStr(node.path, "\UAE\") <> 0 And nde.bfEvent.eventId <> node.bfEvent.eventId Then
                    nde.relatedEvents.Add(node)
                End If
            Next
        End If
        If InStr(nde.path, "Horse Racing") <> 0 And InStr(nde.path, "\RSA\") <> 0 Then
            Dim pathSplit() As String = Split(nde.path, "\")
            Dim name = pathSplit(pathSplit.Length - 1)
            Dim node As eventTreeNode
            nde.relatedEvents.Clear()
            For Each thenode As DictionaryEntry In allHorseRacingNodes
                node = thenode.Value
                pathSplit = Split(node.path, "\")
                If node.bfEvent.startTime = nde.bfEvent.startTime And InStr(node.path, "Horse Racing") <> 0 And pathSplit(pathSplit.Length - 1) = name And InStr(node.path, "\RSA\") <> 0 And nde.bfEvent.eventId <> node.bfEvent.eventId Then
                    nde.relatedEvents.Add(node)
                End If
            Next
        End If
        ' Greyhound races are drawn from allGreyhoundRacingNodes. Only "(FC) " and "(F/C) " are
        ' stripped before comparing. For example, "(F/C) A3 480m" and "A3 480m" match when their
        ' start times are equal.
        If InStr(nde.path, "Greyhound Racing") <> 0 Then
            Dim pathSplit() As String = Split(nde.path, "\")
            Dim name = pathSplit(pathSplit.Length - 1)
            name = Replace(name, "(FC) ", "")
            name = Replace(name, "(F/C) ", "")
            Dim node As eventTreeNode
            nde.relatedEvents.Clear()
            Dim shortName As String
            For Each thenode As DictionaryEntry In allGreyhoundRacingNodes
                node = thenode.Value
                pathSplit = Split(node.path, "\")
                shortName = pathSplit(pathSplit.Length - 1)
                shortName = Replace(shortName, "(FC) ", "")
                shortName = Replace(shortName, "(F/C) ", "")
                If node.bfEvent.startTime = nde.bfEvent.startTime And InStr(node.path, "Greyhound Racing") <> 0 And shortName = name And nde.bfEvent.eventId <> node.bfEvent.eventId Then
                    nde.relatedEvents.Add(node)
                End If
            Next
        End If
    End Sub
#End Region

#Region "inplay tennis"

    ''' <summary>
    ''' compileExchange 1 selects the Betfair collector; both 2 and 3 use the Betdaq collector; any
    ''' other value returns Nothing. withScores is passed into the Betdaq collector's String options
    ''' parameter, so VB converts it to "True" or "False" there.
    ''' </summary>
    Public Function getAllInPlayTennis(ByVal withScores As Boolean, ByVal filterByTime As Boolean, ByVal fromTime As Date, ByVal toTime As Date) As eventTreeNode()
        Select Case compileExchange
            Case 1
                Return Me.getAllInPlayTennisBetfair(withScores, filterByTime, fromTime, toTime)
            Case 2
                Return Me.getAllInPlayTennisBetdaq(withScores, filterByTime, fromTime, toTime)
            Case 3
                Return Me.getAllInPlayTennisBetdaq(withScores, filterByTime, fromTime, toTime)
            Case Else
                Return Nothing
        End Select
    End Function

    Private Function getAllInPlayTennisBetfair(ByVal withScores As Boolean, ByVal filterByTime As Boolean, ByVal fromTime As Date, ByVal toTime As Date) As eventTreeNode()
        ' The array starts as Nothing with index -1 and grows by one slot per match through ReDim
        ' Preserve. If no node qualifies, Nothing is what reaches filterInPlayMarkets.
        Dim arr() As eventTreeNode = Nothing
        Dim i As Integer = -1
        Dim nde As eventTreeNode = Nothing
        Dim show As Boolean
        For Each kvp As DictionaryEntry In allNodes
            nde = kvp.Value
            ' isDateOk is called with an empty options string; its result gates every later test.
            show = isDateOk(nde, "", filterByTime, fromTime, toTime)
            If withScores And show Then
                ' withScores can only narrow the result. A node is kept only if its parentId,
                ' converted to a string, is a key in the Betfair tennis score feed's
                ' availableEvents. The check runs only when the date test already passed.
                show = exchAPI.betfairTennisScores.availableEvents.ContainsKey(nde.bfEvent.parentId.ToString)
            End If
            ' "Tennis" may appear anywhere in the path. The market name must be exactly "Match
            ' Odds", compared case-sensitively.
            If InStr(nde.path, "Tennis") <> 0 And nde.bfEvent.eventName = "Match Odds" And show Then
                i = i + 1
                ReDim Preserve arr(i)
                arr(i) = nde
            End If
        Next
        ' The collected array is handed on with the excludeBelowTotalMatched setting and two fixed
        ' flags, and that call's output becomes the result.
        Return apiObj.filterInPlayMarkets(arr, My.Settings.excludeBelowTotalMatched, False, True)
    End Function

    Private Function getAllInPlayTennisBetdaq(ByVal options As String, ByVal filterByTime As Boolean, ByVal fromTime As Date, ByVal toTime As Date) As eventTreeNode()
        Dim arr() As eventTreeNode = Nothing
        Dim i As Integer = -1
        Dim nde As eventTreeNode
        Dim show As Boolean
        For Each kvp As DictionaryEntry In allNodes
            nde = kvp.Value
            show = isDateOk(nde, options, filterByTime, fromTime, toTime)
            ' The path must contain a versus separator, tested in upper case: " VS. ", " VS ", " V
            ' " or " V. ". For example, "Tennis\Open\Player A v Player B" passes through " V ".
            ' The market name must equal "WINNER" ignoring case, turnInPlay must be set, and
            ' isDateOk must have passed.
            If InStr(nde.path, "Tennis") <> 0 And _
                (InStr(nde.path.ToUpper, " VS. ") <> 0 Or InStr(nde.path.ToUpper, " VS ") <> 0 Or _
                InStr(nde.path.ToUpper, " V ") <> 0 Or InStr(nde.path.ToUpper, " V. ") <> 0) And _
                nde.bfEvent.eventName.ToUpper = "WINNER" And nde.bfEvent.turnInPlay And show Then

                i = i + 1
                ReDim Preserve arr(i)
                arr(i) = nde
            End If
        Next
        ' Unlike the Betfair collector, this one returns the raw array without the extra filtering
        ' step. It returns Nothing when nothing matched.
        Return arr
    End Function
#End Region

End Class
