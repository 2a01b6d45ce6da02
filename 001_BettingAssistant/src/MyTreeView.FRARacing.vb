' Selects horse racing event nodes from the tree's shared allNodes collection for France, Germany
' and South Africa, split into win and place markets. The four scanning functions walk every node
' and keep those whose backslash path has four segments and names Horse Racing and the country
' code. The last segment must also carry a day number from yesterday to three days ahead. Each
' kept node then passes through the options flag, the quickPickOnlyToday setting and
' excludeNameIncluding before it is appended to a growing array. The public France place and South
' Africa win functions instead switch on compileExchange and hand the work to other functions.
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.Windows.Forms.ListView
Imports System.Windows.Forms
Imports System.Collections

Partial Public Class MyTreeView
    Inherits System.Windows.Forms.TreeView


    ''' <summary>
    ''' Keeps France win markets, meaning nodes whose uppercased name lacks "TO BE PLACED". Results
    ''' follow the enumeration order of allNodes. When no node passes, the result is Nothing rather
    ''' than an empty array. An options value other than "A" or "T" leaves inclusion to the
    ''' quickPickOnlyToday setting alone.
    ''' </summary>
    Private Function getAllFRAHorseRacingWinBetfair(ByVal options As String) As eventTreeNode()
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        '' Returns ALL Betfair France Horse Racing for TODAY to be WON
        '' if options = "A" then returns All events for TODAY or FUTURE
        '' if options = "T" then returns only events starting after TODAY
        ''
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim oneNode As eventTreeNode
        ' Stays Nothing until the first match, so callers must test for Nothing before reading
        ' Length or looping.
        Dim subNodes() As eventTreeNode = Nothing
        ' Starts at -1 so the first match increments it to index 0, and the final value is always
        ' the last valid index.
        Dim numberOfNodesFound As Integer = -1
        Dim pathParts() As String
        Dim tomorrowDay As String = (DateAdd(DateInterval.Day, 1, Now)).Day
        ' Each day number is formatted to two digits and then stripped of a leading zero. Day 7
        ' becomes "07" and then "7", while day 17 stays "17", so values are compared without
        ' padding.
        Dim todayDay As String = Format(Now.Day, "00")
        If todayDay.Length = 2 And Mid(todayDay, 1, 1) = "0" Then
            todayDay = Mid(todayDay, 2)
        End If
        ' DateAdd rolls across month ends, so on 31 January the window days are "30", "31", "1",
        ' "2" and "3". Only the day of the month reaches hasDayNumber; the month is not compared.
        Dim tomorrowDay2 As String = Format((DateAdd(DateInterval.Day, 1, Now).Day), "00")
        If tomorrowDay2.Length = 2 And Mid(tomorrowDay2, 1, 1) = "0" Then
            tomorrowDay2 = Mid(tomorrowDay2, 2)
        End If
        Dim yesterdayDay As String = Format((DateAdd(DateInterval.Day, -1, Now).Day), "00")
        If yesterdayDay.Length = 2 And Mid(yesterdayDay, 1, 1) = "0" Then
            yesterdayDay = Mid(yesterdayDay, 2)
        End If
        Dim in2Days As String = Format((DateAdd(DateInterval.Day, 2, Now).Day), "00")
        If in2Days.Length = 2 And Mid(in2Days, 1, 1) = "0" Then
            in2Days = Mid(in2Days, 2)
        End If
        Dim in3Days As String = Format((DateAdd(DateInterval.Day, 3, Now).Day), "00")
        If in3Days.Length = 2 And Mid(in3Days, 1, 1) = "0" Then
            in3Days = Mid(in3Days, 2)
        End If

        ' Each entry's Value is assigned to an eventTreeNode, so every value held in allNodes must
        ' be one.
        For Each kvp As DictionaryEntry In allNodes
            oneNode = kvp.Value
            ' Splitting on backslash gives the segments tested below. The fourth segment, at index
            ' 3, is the one searched for a day number.
            pathParts = Split(oneNode.path, "\")
            ' The And terms are all evaluated, but AndAlso skips the hasDayNumber calls when any
            ' of them is False. So pathParts(3) is only read after the length-4 test has passed
            ' and cannot go out of range.
            If InStr(oneNode.path, "Horse Racing") <> 0 And
                    InStr(oneNode.path, "\FRA\") <> 0 And
                    pathParts.Length = 4 And
                    InStr(oneNode.Text.ToUpper, "TO BE PLACED") = 0 And
                    Not IsNothing(oneNode.bfEvent.startTime) AndAlso (hasDayNumber(pathParts(3), todayDay) Or
                    (hasDayNumber(pathParts(3), todayDay) Or
                    hasDayNumber(pathParts(3), tomorrowDay2) Or
                    hasDayNumber(pathParts(3), yesterdayDay) Or
                    hasDayNumber(pathParts(3), in2Days) Or
                    hasDayNumber(pathParts(3), in3Days))) Then

                '' all Horse Racing

                Dim okToAdd As Boolean = False
                ' The first two checks can only set okToAdd to True, never back to False. With
                ' "A", or with the setting off, a node has passed this stage before the "T" check.
                If options = "A" Then
                    okToAdd = True
                End If
                ' With the setting on, an event that isTodayEvent rejects stays False unless
                ' options was "A". For example, options "" and tomorrow's race gives False.
                If Not My.Settings.quickPickOnlyToday Or (My.Settings.quickPickOnlyToday And isTodayEvent(oneNode.bfEvent.startTime)) Then
                    okToAdd = True
                End If
                If options = "T" Then
                    ' "T" discards the earlier outcome and keeps only events starting after
                    ' 23:59:59 today. A race at 21:00 today is dropped; one at 00:15 tomorrow is
                    ' kept.
                    Dim endDateTime = New DateTime(Now.Year, Now.Month, Now.Day, 23, 59, 59)
                    okToAdd = (CDate(oneNode.bfEvent.startTime) > endDateTime)
                End If
                If okToAdd Then
                    ' Applied only to nodes still accepted, and its result replaces okToAdd, so a
                    ' False return drops the node.
                    okToAdd = excludeNameIncluding(oneNode.Text)
                End If
                If okToAdd Then
                    ' ReDim Preserve reallocates the array one slot larger on every match, keeping
                    ' the earlier entries in place.
                    numberOfNodesFound = numberOfNodesFound + 1
                    '' add this node
                    ReDim Preserve subNodes(numberOfNodesFound)
                    subNodes(numberOfNodesFound) = oneNode
                End If
            End If
        Next ' node in List
        Return subNodes
    End Function

    ''' <summary>
    ''' Picks the lister by compileExchange. Value 1 uses the shared Betfair lister with market and
    ''' country codes. Values 2 and 3 make the same Betdaq call with True, and any other value
    ''' yields Nothing.
    ''' </summary>
    Public Function getAllFRAHorseRacingPlace(ByVal options As String) As eventTreeNode()
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        '' Returns ALL Betfair France Horse Racing for TODAY to be PLACED
        '' if options = "A" then returns All events for TODAY or FUTURE
        '' if options = "T" then returns All events for only TODAY
        ''
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        Select Case compileExchange
            Case 1
                ' The doubled quotes put literal quote marks into the arguments, so the strings
                ' passed are "PLACE" and "FR" including their quotes.
                Dim subNodes() As eventTreeNode = getAllHorseRacingBetfair(options, """PLACE""", """FR""")
                Return subNodes
            Case 2
                ' compileExchange is 2, so this branch is the one taken. The Betdaq
                ' lister builds the list, with True as its second argument.
                Dim subNodes() As eventTreeNode = getAllFRAHorseRacingWinBetdaq(options, True)
                Return subNodes
            ' Performs exactly the same call as Case 2.
            Case 3
                Dim subNodes() As eventTreeNode = getAllFRAHorseRacingWinBetdaq(options, True)
                Return subNodes
        End Select
        ' Reached only when compileExchange is not 1, 2 or 3.
        Return Nothing
    End Function

    ''' <summary>
    ''' Mirrors the France win scan except that the name test is inverted: only names containing "TO
    ''' BE PLACED", in any letter case, are kept.
    ''' </summary>
    Private Function getAllFRAHorseRacingPlaceBetfair(ByVal options As String) As eventTreeNode()
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        '' Returns ALL Betfair France Horse Racing for TODAY to be PLACED
        '' if options = "A" then returns All events for TODAY or FUTURE
        '' if options = "T" then returns only events starting after TODAY
        ''
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim oneNode As eventTreeNode
        Dim subNodes() As eventTreeNode = Nothing
        Dim numberOfNodesFound As Integer = -1
        Dim pathParts() As String
        Dim tomorrowDay As String = (DateAdd(DateInterval.Day, 1, Now)).Day
        ' Same zero stripping as the win scan: day 1 formats as "01" and is compared as "1".
        Dim todayDay As String = Format(Now.Day, "00")
        If todayDay.Length = 2 And Mid(todayDay, 1, 1) = "0" Then
            todayDay = Mid(todayDay, 2)
        End If
        Dim tomorrowDay2 As String = Format((DateAdd(DateInterval.Day, 1, Now).Day), "00")
        If tomorrowDay2.Length = 2 And Mid(tomorrowDay2, 1, 1) = "0" Then
            tomorrowDay2 = Mid(tomorrowDay2, 2)
        End If
        Dim yesterdayDay As String = Format((DateAdd(DateInterval.Day, -1, Now).Day), "00")
        If yesterdayDay.Length = 2 And Mid(yesterdayDay, 1, 1) = "0" Then
            yesterdayDay = Mid(yesterdayDay, 2)
        End If
        Dim in2Days As String = Format((DateAdd(DateInterval.Day, 2, Now).Day), "00")
        If in2Days.Length = 2 And Mid(in2Days, 1, 1) = "0" Then
            in2Days = Mid(in2Days, 2)
        End If
        Dim in3Days As String = Format((DateAdd(DateInterval.Day, 3, Now).Day), "00")
        If in3Days.Length = 2 And Mid(in3Days, 1, 1) = "0" Then
            in3Days = Mid(in3Days, 2)
        End If

        For Each kvp As DictionaryEntry In allNodes
            oneNode = kvp.Value
            pathParts = Split(oneNode.path, "\")
            ' InStr returns 0 when the text is absent, so "<> 0" here requires the place wording
            ' in the uppercased name.
            If InStr(oneNode.path, "Horse Racing") <> 0 And
                    InStr(oneNode.path, "\FRA\") <> 0 And
                    pathParts.Length = 4 And
                    InStr(oneNode.Text.ToUpper, "TO BE PLACED") <> 0 And
                    Not IsNothing(oneNode.bfEvent.startTime) AndAlso (hasDayNumber(pathParts(3), todayDay) Or
                    (hasDayNumber(pathParts(3), todayDay) Or
                     hasDayNumber(pathParts(3), tomorrowDay2) Or
                     hasDayNumber(pathParts(3), yesterdayDay) Or
                     hasDayNumber(pathParts(3), in2Days) Or
                     hasDayNumber(pathParts(3), in3Days))) Then

                '' all Horse Racing

                Dim okToAdd As Boolean = False
                If options = "A" Then
                    okToAdd = True
                End If
                ' When options is "A", okToAdd is already True, so this test cannot clear it.
                If Not My.Settings.quickPickOnlyToday Or (My.Settings.quickPickOnlyToday And isTodayEvent(oneNode.bfEvent.startTime)) Then
                    okToAdd = True
                End If
                If options = "T" Then
                    Dim endDateTime = New DateTime(Now.Year, Now.Month, Now.Day, 23, 59, 59)
                    ' CDate converts startTime for the comparison; a value it cannot convert
                    ' raises an InvalidCastException that leaves this loop.
                    okToAdd = (CDate(oneNode.bfEvent.startTime) > endDateTime)
                End If
                If okToAdd Then
                    okToAdd = excludeNameIncluding(oneNode.Text)
                End If
                If okToAdd Then
                    numberOfNodesFound = numberOfNodesFound + 1
                    '' add this node
                    ReDim Preserve subNodes(numberOfNodesFound)
                    ' The accepted node is stored by reference, so the returned array shares nodes
                    ' with allNodes.
                    subNodes(numberOfNodesFound) = oneNode
                End If
            End If
        Next ' node in List
        Return subNodes
    End Function

    ''' <summary>
    ''' Germany win scan: identical filtering to the France win scan, with "\GER\" required in the
    ''' path instead of "\FRA\".
    ''' </summary>
    Public Function getAllGERHorseRacingWin(ByVal options As String) As eventTreeNode()
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        '' Returns ALL Betfair Germany Horce Racing for TODAY to be WON
        '' if options = "A" then returns All events for TODAY or FUTURE
        '' if options = "T" then returns only events starting after TODAY
        ''
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim oneNode As eventTreeNode
        Dim subNodes() As eventTreeNode = Nothing
        Dim numberOfNodesFound As Integer = -1
        Dim pathParts() As String
        Dim tomorrowDay As String = (DateAdd(DateInterval.Day, 1, Now)).Day
        Dim todayDay As String = Format(Now.Day, "00")
        If todayDay.Length = 2 And Mid(todayDay, 1, 1) = "0" Then
            todayDay = Mid(todayDay, 2)
        End If
        Dim tomorrowDay2 As String = Format((DateAdd(DateInterval.Day, 1, Now).Day), "00")
        If tomorrowDay2.Length = 2 And Mid(tomorrowDay2, 1, 1) = "0" Then
            tomorrowDay2 = Mid(tomorrowDay2, 2)
        End If
        Dim yesterdayDay As String = Format((DateAdd(DateInterval.Day, -1, Now).Day), "00")
        If yesterdayDay.Length = 2 And Mid(yesterdayDay, 1, 1) = "0" Then
            yesterdayDay = Mid(yesterdayDay, 2)
        End If
        Dim in2Days As String = Format((DateAdd(DateInterval.Day, 2, Now).Day), "00")
        If in2Days.Length = 2 And Mid(in2Days, 1, 1) = "0" Then
            in2Days = Mid(in2Days, 2)
        End If
        Dim in3Days As String = Format((DateAdd(DateInterval.Day, 3, Now).Day), "00")
        If in3Days.Length = 2 And Mid(in3Days, 1, 1) = "0" Then
            in3Days = Mid(in3Days, 2)
        End If

        For Each kvp As DictionaryEntry In allNodes
            oneNode = kvp.Value
            pathParts = Split(oneNode.path, "\")
            ' The code must appear between two backslashes, so a segment such as "\GERMANY\" does
            ' not contain "\GER\" and is rejected.
            If InStr(oneNode.path, "Horse Racing") <> 0 And
                    InStr(oneNode.path, "\GER\") <> 0 And
                    pathParts.Length = 4 And
                    InStr(oneNode.Text.ToUpper, "TO BE PLACED") = 0 And
                    Not IsNothing(oneNode.bfEvent.startTime) AndAlso (hasDayNumber(pathParts(3), todayDay) Or
                    (hasDayNumber(pathParts(3), todayDay) Or
                    hasDayNumber(pathParts(3), tomorrowDay2) Or
                    hasDayNumber(pathParts(3), yesterdayDay) Or
                    hasDayNumber(pathParts(3), in2Days) Or
                    hasDayNumber(pathParts(3), in3Days))) Then

                '' all Horse Racing

                Dim okToAdd As Boolean = False
                If options = "A" Then
                    okToAdd = True
                End If
                ' With the setting off, the left operand alone makes this True for every node that
                ' reached here.
                If Not My.Settings.quickPickOnlyToday Or (My.Settings.quickPickOnlyToday And isTodayEvent(oneNode.bfEvent.startTime)) Then
                    okToAdd = True
                End If
                If options = "T" Then
                    Dim endDateTime = New DateTime(Now.Year, Now.Month, Now.Day, 23, 59, 59)
                    ' The comparison is strict, so an event at exactly 23:59:59 today is excluded.
                    okToAdd = (CDate(oneNode.bfEvent.startTime) > endDateTime)
                End If
                If okToAdd Then
                    okToAdd = excludeNameIncluding(oneNode.Text)
                End If
                If okToAdd Then
                    numberOfNodesFound = numberOfNodesFound + 1
                    '' add this node
                    ReDim Preserve subNodes(numberOfNodesFound)
                    subNodes(numberOfNodesFound) = oneNode
                End If
            End If
        Next ' node in List
        Return subNodes
    End Function

    ''' <summary>
    ''' Germany place scan: combines the "\GER\" path test with the requirement that the name
    ''' contains "TO BE PLACED".
    ''' </summary>
    Public Function getAllGERHorseRacingPlace(ByVal options As String) As eventTreeNode()
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        '' Returns ALL Betfair GERMANY Horse Racing for TODAY to be PLACED
        '' if options = "A" then returns All events for TODAY or FUTURE
        '' if options = "T" then returns only events starting after TODAY
        ''
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim oneNode As eventTreeNode
        Dim subNodes() As eventTreeNode = Nothing
        Dim numberOfNodesFound As Integer = -1
        Dim pathParts() As String
        Dim tomorrowDay As String = (DateAdd(DateInterval.Day, 1, Now)).Day
        Dim todayDay As String = Format(Now.Day, "00")
        If todayDay.Length = 2 And Mid(todayDay, 1, 1) = "0" Then
            todayDay = Mid(todayDay, 2)
        End If
        Dim tomorrowDay2 As String = Format((DateAdd(DateInterval.Day, 1, Now).Day), "00")
        If tomorrowDay2.Length = 2 And Mid(tomorrowDay2, 1, 1) = "0" Then
            tomorrowDay2 = Mid(tomorrowDay2, 2)
        End If
        Dim yesterdayDay As String = Format((DateAdd(DateInterval.Day, -1, Now).Day), "00")
        If yesterdayDay.Length = 2 And Mid(yesterdayDay, 1, 1) = "0" Then
            yesterdayDay = Mid(yesterdayDay, 2)
        End If
        Dim in2Days As String = Format((DateAdd(DateInterval.Day, 2, Now).Day), "00")
        If in2Days.Length = 2 And Mid(in2Days, 1, 1) = "0" Then
            in2Days = Mid(in2Days, 2)
        End If
        Dim in3Days As String = Format((DateAdd(DateInterval.Day, 3, Now).Day), "00")
        If in3Days.Length = 2 And Mid(in3Days, 1, 1) = "0" Then
            in3Days = Mid(in3Days, 2)
        End If

        For Each kvp As DictionaryEntry In allNodes
            oneNode = kvp.Value
            pathParts = Split(oneNode.path, "\")
            ' Only German names containing "TO BE PLACED", in any case, are kept. Day numbers are
            ' matched without leading zeros as whole numbers in the fourth segment.
            If InStr(oneNode.path, "Horse Racing") <> 0 And
                    InStr(oneNode.path, "\GER\") <> 0 And
                    pathParts.Length = 4 And
                    InStr(oneNode.Text.ToUpper, "TO BE PLACED") <> 0 And
                    Not IsNothing(oneNode.bfEvent.startTime) AndAlso (hasDayNumber(pathParts(3), todayDay) Or
                    (hasDayNumber(pathParts(3), todayDay) Or
                     hasDayNumber(pathParts(3), tomorrowDay2) Or
                     hasDayNumber(pathParts(3), yesterdayDay) Or
                     hasDayNumber(pathParts(3), in2Days) Or
                     hasDayNumber(pathParts(3), in3Days))) Then

                '' all Horse Racing

                Dim okToAdd As Boolean = False
                If options = "A" Then
                    okToAdd = True
                End If
                ' With options "T", whatever this sets is overwritten by the next block.
                If Not My.Settings.quickPickOnlyToday Or (My.Settings.quickPickOnlyToday And isTodayEvent(oneNode.bfEvent.startTime)) Then
                    okToAdd = True
                End If
                If options = "T" Then
                    Dim endDateTime = New DateTime(Now.Year, Now.Month, Now.Day, 23, 59, 59)
                    ' The cutoff is rebuilt from Now for every matching node, so a scan running
                    ' past midnight moves the boundary.
                    okToAdd = (CDate(oneNode.bfEvent.startTime) > endDateTime)
                End If
                If okToAdd Then
                    ' Runs last so that the name exclusion applies however the date checks were
                    ' decided.
                    okToAdd = excludeNameIncluding(oneNode.Text)
                End If
                If okToAdd Then
                    numberOfNodesFound = numberOfNodesFound + 1
                    '' add this node
                    ReDim Preserve subNodes(numberOfNodesFound)
                    ' Stored at the index just allocated, keeping the array exactly as long as the
                    ' match count.
                    subNodes(numberOfNodesFound) = oneNode
                End If
            End If
        Next ' node in List
        Return subNodes
    End Function

    ''' <summary>
    ''' Picks the lister by compileExchange. Value 1 calls the shared Betfair lister with "WIN" and
    ''' "ZA" in literal quotes. Values 2 and 3 call the South Africa Betdaq lister with False, and
    ''' any other value gives Nothing.
    ''' </summary>
    Public Function getAllRSAHorseRacingWin(ByVal options As String) As eventTreeNode()
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        '' Returns ALL Betfair SOUTH AFRICA Horse Racing for TODAY to be WON
        '' if options = "A" then returns All events for TODAY or FUTURE
        '' if options = "T" then returns All events for only TODAY
        ''
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        Select Case compileExchange
            Case 1
                ' Unlike the France place call, this passes "WIN" with the "ZA" country code.
                Dim subNodes() As eventTreeNode = getAllHorseRacingBetfair(options, """WIN""", """ZA""")
                Return subNodes
            Case 2
                ' compileExchange is 2, so this branch is the one taken. The Betdaq
                ' lister builds the list, with False as its second argument.
                Dim subNodes() As eventTreeNode = getAllRSAHorseRacingWinBetdaq(options, False)
                Return subNodes
            ' Makes the same call as Case 2, with False again as the second argument.
            Case 3
                Dim subNodes() As eventTreeNode = getAllRSAHorseRacingWinBetdaq(options, False)
                Return subNodes
        End Select
        ' Returned only when compileExchange is outside 1 to 3, so callers must handle Nothing
        ' here as well as from the listers.
        Return Nothing
    End Function

End Class
