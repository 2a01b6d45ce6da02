' Selects greyhound racing market nodes from the tree's allNodes collection for Australian and New
' Zealand meetings, split into win and to-be-placed markets. It also routes Australian and UK
' place requests through compileExchange. Each scanning function walks every entry and keeps nodes
' whose upper-cased path mentions greyhound racing and the country text, has exactly four
' backslash-separated segments and has a start time; it then tests the fourth segment against day
' numbers from yesterday to three days ahead. Survivors pass an options and
' My.Settings.quickPickOnlyToday rule and then excludeNameIncluding before being appended. The
' result is Nothing, not an empty array, when no node qualifies, so callers must test for Nothing.
Option Strict Off
Option Explicit On

Imports EO.WebBrowser.DOM
Imports EO.WebBrowser
Imports System.Runtime.Remoting

Partial Public Class MyTreeView
    Inherits TreeView

    ''' <summary>
    ''' Returns Australian win markets, meaning nodes whose text lacks the TO BE PLACED phrase.
    ''' options "A" forces a node in regardless of the today-only setting, "T" replaces the decision
    ''' with a start-after-today test, and any other value leaves only the setting rule. Each match
    ''' grows the array by one, so result order follows the enumeration order of allNodes.
    ''' </summary>
    Public Function getAllAUSGreyhoundsWinBetfair(ByVal options As String) As eventTreeNode()
        Dim thisNode As eventTreeNode
        Dim arrReturn As eventTreeNode() = Nothing
        Dim returnIndex As Integer = -1
        Dim tom As Date = DateAdd(DateInterval.Day, 1, Now)

        Dim ourNodesPath As String()

        ' do the day names
        Dim todayDay As String = Format(Now.Day, "00")
        ' Formatting with "00" and then dropping a leading zero yields the unpadded day number:
        ' day 5 gives "05" and then "5", while day 12 stays "12". The fourth path segment is
        ' checked against this unpadded form.
        If todayDay.Length = 2 And Mid(todayDay, 1, 1) = "0" Then
            todayDay = Mid(todayDay, 2)
        End If

        ' DateAdd works on the full date, so month ends roll over: on 31 March, tomorrowDay is "1"
        ' and yesterdayDay is "30".
        Dim tomorrowDay As String = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")
        If tomorrowDay.Length = 2 And Mid(tomorrowDay, 1, 1) = "0" Then
            tomorrowDay = Mid(tomorrowDay, 2)
        End If

        Dim yesterdayDay As String = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If yesterdayDay.Length = 2 And Mid(yesterdayDay, 1, 1) = "0" Then
            yesterdayDay = Mid(yesterdayDay, 2)
        End If

        Dim twoDaysAheadDay As String = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If twoDaysAheadDay.Length = 2 And Mid(twoDaysAheadDay, 1, 1) = "0" Then
            twoDaysAheadDay = Mid(twoDaysAheadDay, 2)
        End If

        ' Only the day of the month is passed to hasDayNumber, so the five values describe a
        ' five-day window by day number alone, with no month attached.
        Dim threeDaysAheadDay As String = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If threeDaysAheadDay.Length = 2 And Mid(threeDaysAheadDay, 1, 1) = "0" Then
            threeDaysAheadDay = Mid(threeDaysAheadDay, 2)
        End If

        ' Entries are enumerated as DictionaryEntry pairs; the key is ignored and only the Value
        ' node is examined. With Option Strict Off, the Object value is assigned to an
        ' eventTreeNode without an explicit cast.
        For Each kvp As DictionaryEntry In allNodes
            thisNode = kvp.Value
            ' Splitting on backslash gives the path levels. A length of 4 selects nodes exactly
            ' four levels deep, and index 3 is the deepest level, the one holding the day text.
            ourNodesPath = Split(thisNode.path, "\")
            ' And does not short-circuit, so every clause is evaluated for every node. The country
            ' test is a plain substring search, so any upper-cased path containing AUS anywhere
            ' passes it.
            If InStr(thisNode.path.ToUpper, "GREYHOUND RACING") <> 0 And InStr(thisNode.path.ToUpper, "AUS") <> 0 And ourNodesPath.Length = 4 And InStr(thisNode.Text.ToUpper, "TO BE PLACED") = 0 And Not IsNothing(thisNode.bfEvent.startTime) Then

                ' The day strings are matched as whole numbers in the fourth path segment. Together
                ' they cover yesterday through three days ahead. ourNodesPath(3) is only read
                ' here, after the length is known to be 4.
                If hasDayNumber(ourNodesPath(3), todayDay) Or hasDayNumber(ourNodesPath(3), todayDay) Or hasDayNumber(ourNodesPath(3), tomorrowDay) Or hasDayNumber(ourNodesPath(3), yesterdayDay) Or hasDayNumber(ourNodesPath(3), twoDaysAheadDay) Or hasDayNumber(ourNodesPath(3), threeDaysAheadDay) Then
                    ' addIt starts False and is then decided by the three rules below in order,
                    ' with the options "T" rule able to overwrite the others.
                    Dim addIt As Boolean = False

                    ' With "A" the node stays included whatever quickPickOnlyToday says, because
                    ' the following check only ever sets addIt to True and never back to False.
                    If options = "A" Then
                        addIt = True
                    End If

                    ' When quickPickOnlyToday is off, every node passes here; when it is on, only
                    ' nodes for which isTodayEvent returns True pass. A node failing this check
                    ' keeps whatever "A" set.
                    If (Not My.Settings.quickPickOnlyToday) Or (My.Settings.quickPickOnlyToday And isTodayEvent(thisNode.bfEvent.startTime)) Then
                        addIt = True
                    End If

                    ' "T" overwrites the earlier result entirely. Date.Compare returns 1 only when
                    ' startTime is later than 23:59:59 today, so an event tomorrow at 00:10 is
                    ' kept and one today at 20:00 is dropped, regardless of the setting.
                    If options = "T" Then

                        Dim today As Date = New Date(Now.Year, Now.Month, Now.Day, 23, 59, 59)
                        addIt = (Date.Compare(thisNode.bfEvent.startTime, today) = 1)
                    End If

                    If addIt Then
                        ' The return value of excludeNameIncluding is used directly, so it must
                        ' return True for the node to be kept.
                        addIt = excludeNameIncluding(thisNode.Text)
                    End If

                    If addIt Then
                        ' returnIndex starts at -1, so the first match resizes to a one-element
                        ' array; arrReturn stays Nothing when nothing matches.
                        returnIndex += 1
                        ReDim Preserve arrReturn(returnIndex)
                        arrReturn(returnIndex) = thisNode
                    End If
                End If
            End If

        Next
        Return arrReturn

    End Function

    ''' <summary>
    ''' Same selection as getAllAUSGreyhoundsWinBetfair except that the path must contain NZL
    ''' instead of AUS. The rules are duplicated line for line, so a change to one function's filter
    ''' does not reach the others.
    ''' </summary>
    Public Function getAllNZGreyhoundsWin(ByVal options As String) As eventTreeNode()
        Dim thisNode As eventTreeNode
        Dim arrReturn As eventTreeNode() = Nothing
        Dim returnIndex As Integer = -1
        Dim tom As Date = DateAdd(DateInterval.Day, 1, Now)

        Dim ourNodesPath As String()

        ' do the day names
        Dim todayDay As String = Format(Now.Day, "00")
        If todayDay.Length = 2 And Mid(todayDay, 1, 1) = "0" Then
            todayDay = Mid(todayDay, 2)
        End If

        Dim tomorrowDay As String = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")
        If tomorrowDay.Length = 2 And Mid(tomorrowDay, 1, 1) = "0" Then
            tomorrowDay = Mid(tomorrowDay, 2)
        End If

        Dim yesterdayDay As String = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If yesterdayDay.Length = 2 And Mid(yesterdayDay, 1, 1) = "0" Then
            yesterdayDay = Mid(yesterdayDay, 2)
        End If

        Dim twoDaysAheadDay As String = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If twoDaysAheadDay.Length = 2 And Mid(twoDaysAheadDay, 1, 1) = "0" Then
            twoDaysAheadDay = Mid(twoDaysAheadDay, 2)
        End If

        Dim threeDaysAheadDay As String = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If threeDaysAheadDay.Length = 2 And Mid(threeDaysAheadDay, 1, 1) = "0" Then
            threeDaysAheadDay = Mid(threeDaysAheadDay, 2)
        End If
        For Each kvp As DictionaryEntry In allNodes
            thisNode = kvp.Value
            ourNodesPath = Split(thisNode.path, "\")
            ' NZL may appear anywhere in the upper-cased path. As in the AUS version, the phrase
            ' TO BE PLACED must be absent from the node text for a win market.
            If InStr(thisNode.path.ToUpper, "GREYHOUND RACING") <> 0 And InStr(thisNode.path.ToUpper, "NZL") <> 0 And ourNodesPath.Length = 4 And InStr(thisNode.Text.ToUpper, "TO BE PLACED") = 0 And Not IsNothing(thisNode.bfEvent.startTime) Then

                If hasDayNumber(ourNodesPath(3), todayDay) Or hasDayNumber(ourNodesPath(3), todayDay) Or hasDayNumber(ourNodesPath(3), tomorrowDay) Or hasDayNumber(ourNodesPath(3), yesterdayDay) Or hasDayNumber(ourNodesPath(3), twoDaysAheadDay) Or hasDayNumber(ourNodesPath(3), threeDaysAheadDay) Then
                    Dim addIt As Boolean = False

                    If options = "A" Then
                        addIt = True
                    End If

                    If (Not My.Settings.quickPickOnlyToday) Or (My.Settings.quickPickOnlyToday And isTodayEvent(thisNode.bfEvent.startTime)) Then
                        addIt = True
                    End If

                    ' Any options value other than "A" or "T", such as an empty string, leaves the
                    ' decision to the quickPickOnlyToday rule alone.
                    If options = "T" Then

                        Dim today As Date = New Date(Now.Year, Now.Month, Now.Day, 23, 59, 59)
                        addIt = (Date.Compare(thisNode.bfEvent.startTime, today) = 1)
                    End If

                    If addIt Then
                        addIt = excludeNameIncluding(thisNode.Text)
                    End If

                    If addIt Then
                        returnIndex += 1
                        ReDim Preserve arrReturn(returnIndex)
                        arrReturn(returnIndex) = thisNode
                    End If
                End If
            End If

        Next
        Return arrReturn

    End Function

    ''' <summary>
    ''' compileExchange is 2, so this always returns getAllAUSGreyhoundsWinBetdaq(options, True,
    ''' False).
    ''' </summary>
    Public Function getAllAUSGreyhoundsPlace(ByVal options As String) As eventTreeNode()

        Select Case compileExchange

            ' Case 1 uses the Betfair tree filter below; case 3 and any other value, including
            ' zero or negatives, return Nothing, so callers must allow for a Nothing result.
            Case 1
                Return getAllAUSGreyhoundsPlaceBetfair(options)
            Case 2
                Return getAllAUSGreyhoundsWinBetdaq(options, True, False)
            Case 3
                Return Nothing
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Mirror of getAllAUSGreyhoundsWinBetfair with the phrase test inverted: a node qualifies only
    ''' if its text contains TO BE PLACED, which picks the place markets from the same Australian
    ''' meetings.
    ''' </summary>
    Public Function getAllAUSGreyhoundsPlaceBetfair(ByVal options As String) As eventTreeNode()
        Dim thisNode As eventTreeNode
        Dim arrReturn As eventTreeNode() = Nothing
        Dim returnIndex As Integer = -1

        Dim tom As Date = DateAdd(DateInterval.Day, 1, Now)

        Dim ourNodesPath As String()
        ' do the day names
        Dim todayDay As String = Format(Now.Day, "00")
        If todayDay.Length = 2 And Mid(todayDay, 1, 1) = "0" Then
            todayDay = Mid(todayDay, 2)
        End If

        Dim tomorrowDay As String = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")
        If tomorrowDay.Length = 2 And Mid(tomorrowDay, 1, 1) = "0" Then
            tomorrowDay = Mid(tomorrowDay, 2)
        End If

        Dim yesterdayDay As String = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If yesterdayDay.Length = 2 And Mid(yesterdayDay, 1, 1) = "0" Then
            yesterdayDay = Mid(yesterdayDay, 2)
        End If

        Dim twoDaysAheadDay As String = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If twoDaysAheadDay.Length = 2 And Mid(twoDaysAheadDay, 1, 1) = "0" Then
            twoDaysAheadDay = Mid(twoDaysAheadDay, 2)
        End If

        Dim threeDaysAheadDay As String = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If threeDaysAheadDay.Length = 2 And Mid(threeDaysAheadDay, 1, 1) = "0" Then
            threeDaysAheadDay = Mid(threeDaysAheadDay, 2)
        End If

        For Each kvp As DictionaryEntry In allNodes
            thisNode = kvp.Value
            ourNodesPath = Split(thisNode.path, "\")

            ' The <> 0 on the TO BE PLACED search is the only difference from the win filter's
            ' condition; the path depth, country and start time tests are unchanged.
            If InStr(thisNode.path.ToUpper, "GREYHOUND RACING") <> 0 And InStr(thisNode.path.ToUpper, "AUS") <> 0 And ourNodesPath.Length = 4 And InStr(thisNode.Text.ToUpper, "TO BE PLACED") <> 0 And Not IsNothing(thisNode.bfEvent.startTime) Then

                If hasDayNumber(ourNodesPath(3), todayDay) Or hasDayNumber(ourNodesPath(3), todayDay) Or hasDayNumber(ourNodesPath(3), tomorrowDay) Or hasDayNumber(ourNodesPath(3), yesterdayDay) Or hasDayNumber(ourNodesPath(3), twoDaysAheadDay) Or hasDayNumber(ourNodesPath(3), threeDaysAheadDay) Then
                    Dim addIt As Boolean = False
                    If options = "A" Then
                        addIt = True
                    End If

                    If (Not My.Settings.quickPickOnlyToday) Or (My.Settings.quickPickOnlyToday And isTodayEvent(thisNode.bfEvent.startTime)) Then
                        addIt = True
                    End If

                    If options = "T" Then
                        Dim today As Date = New Date(Now.Year, Now.Month, Now.Day, 23, 59, 59)
                        addIt = (Date.Compare(thisNode.bfEvent.startTime, today) = 1)
                    End If

                    If addIt Then
                        addIt = excludeNameIncluding(thisNode.Text)
                    End If

                    ' Comparing addIt with True behaves the same as testing addIt directly, as the
                    ' win functions do.
                    If addIt = True Then
                        returnIndex += 1
                        ReDim Preserve arrReturn(returnIndex)
                        arrReturn(returnIndex) = thisNode
                    End If
                End If
            End If
        Next
        Return arrReturn

    End Function

    ''' <summary>
    ''' Returns New Zealand place markets: NZL in the path and TO BE PLACED in the node text, with
    ''' the same day window, options rules and name exclusion as the other scanners.
    ''' </summary>
    Public Function getAllNZGreyhoundsPlace(ByVal options As String) As eventTreeNode()
        Dim thisNode As eventTreeNode
        Dim arrReturn As eventTreeNode() = Nothing
        Dim returnIndex As Integer = -1

        Dim tom As Date = DateAdd(DateInterval.Day, 1, Now)

        Dim ourNodesPath As String()
        ' do the day names
        Dim todayDay As String = Format(Now.Day, "00")
        If todayDay.Length = 2 And Mid(todayDay, 1, 1) = "0" Then
            todayDay = Mid(todayDay, 2)
        End If

        Dim tomorrowDay As String = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")
        If tomorrowDay.Length = 2 And Mid(tomorrowDay, 1, 1) = "0" Then
            tomorrowDay = Mid(tomorrowDay, 2)
        End If

        Dim yesterdayDay As String = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If yesterdayDay.Length = 2 And Mid(yesterdayDay, 1, 1) = "0" Then
            yesterdayDay = Mid(yesterdayDay, 2)
        End If

        Dim twoDaysAheadDay As String = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If twoDaysAheadDay.Length = 2 And Mid(twoDaysAheadDay, 1, 1) = "0" Then
            twoDaysAheadDay = Mid(twoDaysAheadDay, 2)
        End If

        Dim threeDaysAheadDay As String = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If threeDaysAheadDay.Length = 2 And Mid(threeDaysAheadDay, 1, 1) = "0" Then
            threeDaysAheadDay = Mid(threeDaysAheadDay, 2)
        End If

        For Each kvp As DictionaryEntry In allNodes
            thisNode = kvp.Value
            ourNodesPath = Split(thisNode.path, "\")

            If InStr(thisNode.path.ToUpper, "GREYHOUND RACING") <> 0 And InStr(thisNode.path.ToUpper, "NZL") <> 0 And ourNodesPath.Length = 4 And InStr(thisNode.Text.ToUpper, "TO BE PLACED") <> 0 And Not IsNothing(thisNode.bfEvent.startTime) Then

                If hasDayNumber(ourNodesPath(3), todayDay) Or hasDayNumber(ourNodesPath(3), todayDay) Or hasDayNumber(ourNodesPath(3), tomorrowDay) Or hasDayNumber(ourNodesPath(3), yesterdayDay) Or hasDayNumber(ourNodesPath(3), twoDaysAheadDay) Or hasDayNumber(ourNodesPath(3), threeDaysAheadDay) Then
                    Dim addIt As Boolean = False
                    If options = "A" Then
                        addIt = True
                    End If

                    If (Not My.Settings.quickPickOnlyToday) Or (My.Settings.quickPickOnlyToday And isTodayEvent(thisNode.bfEvent.startTime)) Then
                        addIt = True
                    End If

                    If options = "T" Then
                        Dim today As Date = New Date(Now.Year, Now.Month, Now.Day, 23, 59, 59)
                        addIt = (Date.Compare(thisNode.bfEvent.startTime, today) = 1)
                    End If

                    If addIt Then
                        addIt = excludeNameIncluding(thisNode.Text)
                    End If

                    If addIt = True Then
                        returnIndex += 1
                        ReDim Preserve arrReturn(returnIndex)
                        arrReturn(returnIndex) = thisNode
                    End If
                End If
            End If
        Next
        ' Nothing is returned when no NZ place node qualified.
        Return arrReturn

    End Function
    ''' <summary>
    ''' compileExchange is 2, so this always returns getAllUKGreyhoundsWinBetdaq(options, True,
    ''' False).
    ''' </summary>
    Public Function getAllUKGreyhoundsPlace(ByVal options As String) As eventTreeNode()
        ' Case 1 hands off to getAllGreyhounds with literal strings that contain their own
        ' double-quote characters, so that function receives "PLACE" and "GB" wrapped in quotes.
        ' Cases 2 and 3 both make the same UK Betdaq call, with the flags the Australian place
        ' router uses.
        Select Case compileExchange
            Case 1
                Return getAllGreyhounds(options, """PLACE""", """GB""")
            Case 2
                Return getAllUKGreyhoundsWinBetdaq(options, True, False)
            Case 3
                Return getAllUKGreyhoundsWinBetdaq(options, True, False)
            Case Else
                Return Nothing
        End Select
    End Function
End Class
