' Builds arrays of race market nodes for the quick-pick searches by scanning every node in
' allNodes and keeping those whose path, name, start time and user settings fit a region and
' market type. Public functions for each region and market choose an exchange-specific search by
' compileExchange. Where a function has no case for that value, it returns Nothing. Each search
' follows the same steps: a path filter, then, in some searches, a day-number match on the fourth
' path segment, then the options and quickPickOnlyToday decision, then excludeNameIncluding.
' Accepted nodes are appended to an array that grows one slot at a time. A search with no matches
' returns Nothing rather than a zero-length array, so callers must test for Nothing.
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Security.Cryptography.X509Certificates
Imports System.Text.RegularExpressions
Imports System.Web
Imports EO.WebBrowser.DOM

Imports IRemoteLib

Partial Public Class MyTreeView
    Inherits TreeView

    ''' <summary>
    ''' Keeps US win markets. A node must have Horse Racing and a \USA\ segment in its path and
    ''' exactly four path segments. Its event name must lack WINNING DISTANCE. Its upper-cased,
    ''' space-stripped text must have none of the place or special markers; for example, "To Be
    ''' Placed" becomes TOBEPLACED and is dropped.
    ''' </summary>
    Private Function getAllUSHorseRacingWinBetfair(options As String) As eventTreeNode()
        Dim fullNode As New eventTreeNode
        Dim events As eventTreeNode() = Nothing
        Dim idx As Integer = -1
        Dim tomorrow As Date = DateAdd(DateInterval.Day, 1, Now)
        Dim pathSplit() As String

        ' Each day number is formatted to two digits and then loses a leading zero, so day 5 goes
        ' "05" to "5" while 15 stays "15"; hasDayNumber puts the optional zero back when matching.
        Dim today As String = Format(Now.Day, "00")
        If today.Length = 2 And Mid(today, 1, 1) = "0" Then
            today = Mid(today, 2)
        End If
        Dim tomorrow1 As String = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")
        If tomorrow1.Length = 2 And Mid(tomorrow1, 1, 1) = "0" Then
            tomorrow1 = Mid(tomorrow1, 2)
        End If
        Dim yesterday As String = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If yesterday.Length = 2 And Mid(yesterday, 1, 1) = "0" Then
            yesterday = Mid(yesterday, 2)
        End If
        ' DateAdd rolls over month ends, so on the 30th of a 30-day month tomorrow1, twodays and
        ' threedays are "1", "2" and "3" and yesterday is "29".
        Dim twodays As String = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If twodays.Length = 2 And Mid(twodays, 1, 1) = "0" Then
            twodays = Mid(twodays, 2)
        End If
        Dim threedays As String = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If threedays.Length = 2 And Mid(threedays, 1, 1) = "0" Then
            threedays = Mid(threedays, 2)
        End If

        ' Results keep the enumeration order of allNodes, because each accepted node is appended
        ' at the end.
        For Each kvp As DictionaryEntry In allNodes
            fullNode = kvp.Value
            ' The segment-count test in the next condition makes sure pathSplit(3) exists before
            ' the day match reads it.
            pathSplit = Split(fullNode.path, "\")
            Dim textUcase As String = Replace(fullNode.Text.ToUpper, " ", "")
            ' And does not short-circuit, so eventName.ToUpper and every other test run for each
            ' node, including nodes outside Horse Racing.
            If InStr(fullNode.path, "Horse Racing") <> 0 And InStr(fullNode.path, "\USA\") <> 0 _
            And Not InStr(fullNode.bfEvent.eventName.ToUpper, "WINNING DISTANCE") <> 0 _
            And pathSplit.Length = 4 _
            And InStr(textUcase, "TBP") = 0 And InStr(textUcase, "TOBEPLACED") = 0 And InStr(textUcase, "PLACES") = 0 _
            And InStr(textUcase, "EACHWAY") = 0 And InStr(textUcase, "SPECIALS") = 0 And _
            Not IsNothing(fullNode.bfEvent.startTime) Then
                ' Whole-number match of those day numbers against the fourth path segment, so a race
                ' dated from yesterday to three days ahead passes.
                If hasDayNumber(pathSplit(3), today) _
                Or (hasDayNumber(pathSplit(3), today) Or hasDayNumber(pathSplit(3), tomorrow1) Or hasDayNumber(pathSplit(3), yesterday) _
                Or hasDayNumber(pathSplit(3), twodays) Or hasDayNumber(pathSplit(3), threedays)) Then

                    'add node if within User specified range.
                    Dim fok As Boolean = False
                    ' "A" sets fok, and the settings test below can only set it to True, never
                    ' back to False, so with "A" every node passes this stage. With any other
                    ' value except "T", a node passes when quickPickOnlyToday is off or the race
                    ' starts today.
                    If options = "A" Then fok = True
                    ' Or and And evaluate both operands, so CDate and isTodayEvent run on the
                    ' start time even when the setting is off.
                    If (My.Settings.quickPickOnlyToday = False) _
                        Or (My.Settings.quickPickOnlyToday = True And isTodayEvent(CDate(fullNode.bfEvent.startTime))) Then
                        fok = True
                    End If
                    ' "T" replaces whatever fok held, so only races starting after 23:59:59 today
                    ' pass. For example, a 00:30 start tomorrow passes and a 22:00 start today
                    ' fails, whatever the settings say.
                    If options = "T" Then
                        Dim backDate As New Date(Now.Year, Now.Month, Now.Day, 23, 59, 59)
                        fok = Date.Compare(CDate(fullNode.bfEvent.startTime), backDate) = 1
                    End If
                    ' excludeNameIncluding is consulted only for nodes still accepted, and it has
                    ' the final say on them.
                    If fok Then fok = excludeNameIncluding(fullNode.Text)
                    If fok Then
                        idx += 1
                        ' ReDim Preserve copies the array on every match. events stays Nothing
                        ' when nothing is accepted.
                        ReDim Preserve events(idx)
                        events(idx) = fullNode
                    End If
                End If
            End If
        Next
        Return events
    End Function

    ''' <summary>
    ''' dayNum is matched as a whole number with an optional leading zero. For "5" it matches "5" or
    ''' "05", but not the 5 in "15" or "25", because the lookarounds reject a digit on either side.
    ''' </summary>
    Private Function hasDayNumber(segment As String, dayNum As String) As Boolean
        Return Regex.IsMatch(segment, "(?<!\d)0?" & dayNum & "(?!\d)")
    End Function

    ''' <summary>
    ''' Betdaq form of the win search. It needs a \US Racing\ path segment and an event name equal
    ''' to "Win Market", or "Place Market" when placeMarket is True. There is no depth, text-marker
    ''' or day-number test, so start dates are limited only by the options and settings stage.
    ''' </summary>
    Private Function getAllUSHorseRacingWinBetdaq(options As String, placeMarket As Boolean) As eventTreeNode()
        Dim fullNode As New eventTreeNode
        Dim events As eventTreeNode() = Nothing
        Dim idx As Integer = -1
        Dim tomorrow As Date = DateAdd(DateInterval.Day, 1, Now)
        Dim marketDesc As String = "Win Market"
        If placeMarket Then marketDesc = "Place Market"
        For Each kvp As DictionaryEntry In allNodes
            fullNode = kvp.Value
            If InStr(fullNode.path, "Horse Racing") <> 0 And InStr(fullNode.path, "\US Racing\") <> 0 _
            And fullNode.bfEvent.eventName = marketDesc And Not IsNothing(fullNode.bfEvent.startTime) Then

                'add node if within User specified range.
                Dim fok As Boolean = False
                ' Same acceptance steps as the Betfair search: "A" passes, the settings can only
                ' add acceptance, "T" overrides to starts after today, then excludeNameIncluding
                ' decides.
                If options = "A" Then fok = True
                If (My.Settings.quickPickOnlyToday = False) _
                    Or (My.Settings.quickPickOnlyToday = True And isTodayEvent(CDate(fullNode.bfEvent.startTime))) Then
                    fok = True
                End If
                If options = "T" Then
                    Dim backDate As New Date(Now.Year, Now.Month, Now.Day, 23, 59, 59)
                    fok = Date.Compare(CDate(fullNode.bfEvent.startTime), backDate) = 1
                End If
                If fok Then fok = excludeNameIncluding(fullNode.Text)
                If fok Then
                    idx += 1
                    ReDim Preserve events(idx)
                    events(idx) = fullNode
                End If
            End If
        Next
        Return events
    End Function

    ''' <summary>
    ''' Like getAllUSHorseRacingWinBetdaq, but it adds the five-day number window on pathSplit(3).
    ''' pathSplit(3) is read with no segment-count test, so matching paths need at least four
    ''' segments.
    ''' </summary>
    Private Function getAllUSHorseRacingWinBetdaqOld(options As String, placeMarket As Boolean) As eventTreeNode()
        Dim fullNode As New eventTreeNode
        Dim events As eventTreeNode() = Nothing
        Dim idx As Integer = -1
        Dim tomorrow As Date = DateAdd(DateInterval.Day, 1, Now)
        Dim pathSplit() As String
        Dim marketDesc As String = "Win Market"
        If placeMarket Then marketDesc = "Place Market"
        Dim today As String = Format(Now.Day, "00")
        If today.Length = 2 And Mid(today, 1, 1) = "0" Then
            today = Mid(today, 2)
        End If
        Dim tomorrow1 As String = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")
        If tomorrow1.Length = 2 And Mid(tomorrow1, 1, 1) = "0" Then
            tomorrow1 = Mid(tomorrow1, 2)
        End If
        Dim yesterday As String = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If yesterday.Length = 2 And Mid(yesterday, 1, 1) = "0" Then
            yesterday = Mid(yesterday, 2)
        End If
        Dim twodays As String = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If twodays.Length = 2 And Mid(twodays, 1, 1) = "0" Then
            twodays = Mid(twodays, 2)
        End If
        Dim threedays As String = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If threedays.Length = 2 And Mid(threedays, 1, 1) = "0" Then
            threedays = Mid(threedays, 2)
        End If

        For Each kvp As DictionaryEntry In allNodes
            fullNode = kvp.Value
            pathSplit = Split(fullNode.path, "\")
            If InStr(fullNode.path, "Horse Racing") <> 0 And InStr(fullNode.path, "\US Racing\") <> 0 _
            And fullNode.bfEvent.eventName = marketDesc And Not IsNothing(fullNode.bfEvent.startTime) Then
                ' A path that names none of yesterday through three days ahead is skipped before
                ' the options stage.
                If hasDayNumber(pathSplit(3), today) _
                Or (hasDayNumber(pathSplit(3), today) Or hasDayNumber(pathSplit(3), tomorrow1) Or hasDayNumber(pathSplit(3), yesterday) _
                Or hasDayNumber(pathSplit(3), twodays) Or hasDayNumber(pathSplit(3), threedays)) Then

                    'add node if within User specified range.
                    Dim fok As Boolean = False
                    If options = "A" Then fok = True
                    If (My.Settings.quickPickOnlyToday = False) _
                        Or (My.Settings.quickPickOnlyToday = True And isTodayEvent(CDate(fullNode.bfEvent.startTime))) Then
                        fok = True
                    End If
                    If options = "T" Then
                        Dim backDate As New Date(Now.Year, Now.Month, Now.Day, 23, 59, 59)
                        fok = Date.Compare(CDate(fullNode.bfEvent.startTime), backDate) = 1
                    End If
                    If fok Then fok = excludeNameIncluding(fullNode.Text)
                    If fok Then
                        idx += 1
                        ReDim Preserve events(idx)
                        events(idx) = fullNode
                    End If
                End If
            End If
        Next
        Return events
    End Function
    ''' <summary>
    ''' With compileExchange at 2, this returns Betdaq place markets. placeDesc is used only by
    ''' the Betfair search.
    ''' </summary>
    Public Function getAllUSHorseRacingPlace(options As String, placeDesc As String) As eventTreeNode()
        ' compileExchange 2 and 3 both run the Betdaq search with placeMarket True. Any other
        ' value except 1 leaves events unassigned, so Nothing is returned.
        Dim events As eventTreeNode()
        Select Case compileExchange
            Case 1
                events = getAllUSHorseRacingPlaceBetfair(options, placeDesc)
            Case 2
                events = getAllUSHorseRacingWinBetdaq(options, True)
            Case 3
                events = getAllUSHorseRacingWinBetdaq(options, True)
        End Select
        Return events
    End Function

    ''' <summary>
    ''' Uses the same path, depth and day window as the US win search. Instead of excluding place
    ''' markers, it requires the upper-cased node text to contain placeDesc, and it has no WINNING
    ''' DISTANCE test.
    ''' </summary>
    Private Function getAllUSHorseRacingPlaceBetfair(options As String, placeDesc As String) As eventTreeNode()
        Dim fullNode As New eventTreeNode
        Dim events As eventTreeNode() = Nothing
        Dim idx As Integer = -1
        Dim tomorrow As Date = DateAdd(DateInterval.Day, 1, Now)
        Dim pathSplit() As String
        ' Day numbers are built exactly as in the win search: two digits, then the leading zero
        ' removed.
        Dim today As String = Format(Now.Day, "00")
        If today.Length = 2 And Mid(today, 1, 1) = "0" Then
            today = Mid(today, 2)
        End If
        Dim tomorrow1 As String = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")
        If tomorrow1.Length = 2 And Mid(tomorrow1, 1, 1) = "0" Then
            tomorrow1 = Mid(tomorrow1, 2)
        End If
        Dim yesterday As String = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If yesterday.Length = 2 And Mid(yesterday, 1, 1) = "0" Then
            yesterday = Mid(yesterday, 2)
        End If
        Dim twodays As String = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If twodays.Length = 2 And Mid(twodays, 1, 1) = "0" Then
            twodays = Mid(twodays, 2)
        End If
        Dim threedays As String = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If threedays.Length = 2 And Mid(threedays, 1, 1) = "0" Then
            threedays = Mid(threedays, 2)
        End If


        For Each kvp As DictionaryEntry In allNodes
            fullNode = kvp.Value
            pathSplit = Split(fullNode.path, "\")
            ' The node text is upper-cased before placeDesc is searched for, while placeDesc is
            ' used as given.
            If InStr(fullNode.path, "Horse Racing") <> 0 And InStr(fullNode.path, "\USA\") <> 0 _
            And pathSplit.Length = 4 And InStr(fullNode.Text.ToUpper, placeDesc) <> 0 _
            And Not IsNothing(fullNode.bfEvent.startTime) Then
                If hasDayNumber(pathSplit(3), today) _
                Or (hasDayNumber(pathSplit(3), today) Or hasDayNumber(pathSplit(3), tomorrow1) Or hasDayNumber(pathSplit(3), yesterday) _
                Or hasDayNumber(pathSplit(3), twodays) Or hasDayNumber(pathSplit(3), threedays)) Then

                    'add node if within User specified range.
                    Dim fok As Boolean = False
                    If options = "A" Then fok = True
                    If (My.Settings.quickPickOnlyToday = False) _
                        Or (My.Settings.quickPickOnlyToday = True And isTodayEvent(CDate(fullNode.bfEvent.startTime))) Then
                        fok = True
                    End If
                    If options = "T" Then
                        Dim backDate As New Date(Now.Year, Now.Month, Now.Day, 23, 59, 59)
                        fok = Date.Compare(CDate(fullNode.bfEvent.startTime), backDate) = 1
                    End If
                    If fok Then fok = excludeNameIncluding(fullNode.Text)
                    If fok Then
                        idx += 1
                        ReDim Preserve events(idx)
                        events(idx) = fullNode
                        ' addRaceNumberToPlaceMarket runs only for accepted nodes, after each one
                        ' is stored in events, and receives the same placeDesc that selected it.
                        addRaceNumberToPlaceMarket(fullNode, placeDesc)
                    End If
                End If
            End If
        Next
        Return events
    End Function
    ''' <summary>
    ''' With compileExchange at 2, this returns the Betdaq search with empty options, so only the
    ''' user settings and the name exclusion decide.
    ''' </summary>
    Public Function getAllUAEHorseRacingWin(options As String) As eventTreeNode()
        Dim events As eventTreeNode()
        ' Case 3 has no branch here, so with that value the result is Nothing.
        Select Case compileExchange
            Case 1
                events = getAllUAEHorseRacingWinBetfair(options)
            Case 2
                events = getAllUAEHorseRacingWinBetdaq("", False)
        End Select
        Return events
    End Function
    Public Function getAllUAEHorseRacingWinBetfair(options As String) As eventTreeNode()
        ' WIN and AE are each wrapped in double quotes with Chr(34) before being passed to the
        ' shared Betfair search.
        Return getAllHorseRacingBetfair(options, Chr(34) & "WIN" & Chr(34), Chr(34) & "AE" & Chr(34))
    End Function
    Public Function getAllUAEHorseRacingPlace(options As String) As eventTreeNode()
        Dim events As eventTreeNode()
        ' Place requests on Betdaq also pass empty options, with placeMarket True. Case 3 again
        ' falls through to Nothing.
        Select Case compileExchange
            Case 1
                events = getAllUAEHorseRacingPlaceBetfair(options)
            Case 2
                events = getAllUAEHorseRacingWinBetdaq("", True)
        End Select
        Return events
    End Function
    Public Function getAllUAEHorseRacingPlaceBetfair(options As String) As eventTreeNode()
        ' Same shared Betfair search as the UAE win function, with PLACE in place of WIN.
        Return getAllHorseRacingBetfair(options, Chr(34) & "PLACE" & Chr(34), Chr(34) & "AE" & Chr(34))
    End Function
    Public Function getAllFRAHorseRacingWin(options As String) As eventTreeNode()
        Dim events As eventTreeNode()
        ' Betdaq cases 2 and 3 both pass the caller's options with placeMarket False. The UAE
        ' functions pass empty options instead.
        Select Case compileExchange
            Case 1
                events = getAllHorseRacingBetfair(options, Chr(34) & "WIN" & Chr(34), Chr(34) & "FR" & Chr(34))
            Case 2
                events = getAllFRAHorseRacingWinBetdaq(options, False)
            Case 3
                events = getAllFRAHorseRacingWinBetdaq(options, False)
        End Select
        Return events
    End Function
    ''' <summary>
    ''' With compileExchange at 2, the result is Nothing, which callers see the same way as a
    ''' search with no matches.
    ''' </summary>
    Public Function getAllSINHorseRacingWin(options As String) As eventTreeNode()
        Dim events As eventTreeNode()
        ' Case 3 and any other unlisted value leave events unassigned, which also returns Nothing.
        Select Case compileExchange
            Case 1
                events = getAllHorseRacingBetfair(options, Chr(34) & "WIN" & Chr(34), Chr(34) & "SG" & Chr(34))
            Case 2
                events = Nothing
        End Select
        Return events
    End Function
    Public Function getAllSINHorseRacingPlace(options As String) As eventTreeNode()
        Dim events As eventTreeNode()
        ' Mirrors getAllSINHorseRacingWin with PLACE, so only compileExchange 1 can return nodes.
        Select Case compileExchange
            Case 1
                events = getAllHorseRacingBetfair(options, Chr(34) & "PLACE" & Chr(34), Chr(34) & "SG" & Chr(34))
            Case 2
                events = Nothing
        End Select
        Return events
    End Function
    ''' <summary>
    ''' With compileExchange at 2, the result is Nothing, the same as a search with no matches.
    ''' </summary>
    Public Function getAllSWEHorseRacingWin(options As String) As eventTreeNode()
        Dim events As eventTreeNode()
        ' Only case 1 searches. Cases 2 and 3 set Nothing explicitly, and any other value leaves
        ' events unassigned, which is also Nothing.
        Select Case compileExchange
            Case 1
                events = getAllHorseRacingBetfair(options, Chr(34) & "WIN" & Chr(34), Chr(34) & "SE" & Chr(34))
            Case 2
                events = Nothing
            Case 3
                events = Nothing
        End Select
        Return events
    End Function
    Public Function getAllSWEHorseRacingPlace(options As String) As eventTreeNode()
        Dim events As eventTreeNode()
        ' Same dispatch as the Swedish win function, passing PLACE to the shared Betfair search.
        Select Case compileExchange
            Case 1
                events = getAllHorseRacingBetfair(options, Chr(34) & "PLACE" & Chr(34), Chr(34) & "SE" & Chr(34))
            Case 2
                events = Nothing
            Case 3
                events = Nothing
        End Select
        Return events
    End Function

End Class
