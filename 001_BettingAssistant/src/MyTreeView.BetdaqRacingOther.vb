' Selects horse racing market nodes from allNodes for quick-pick lists, by country and by whether
' win or place markets are wanted. The public functions switch on compileExchange and either pass
' market type and country strings to getAllHorseRacingBetfair or call a Betdaq variant. Each
' private function makes one pass over allNodes and filters in a fixed order. It first matches
' path text and market name, then a date test, then the shared matchFound sequence ("A", the
' quickPickOnlyToday setting, the "T" override), and finally excludeNameIncluding. Matches are
' appended to a growing array, and Nothing is returned when none pass.
Partial Public Class MyTreeView : Inherits TreeView

    ''' <summary>
    ''' Returns today's (tomorrow's and later for "T") United Arab Emirates win or place market nodes from allNodes, in allNodes
    ''' order, after the options, setting and exclusion filters. Returns Nothing when none match.
    ''' </summary>
    Private Function getAllUAEHorseRacingWinBetdaq(ByVal options As String, ByVal placeMarket As Boolean) As eventTreeNode()
        Dim nd As eventTreeNode
        Dim matchFound As Boolean
        Dim nodes() As eventTreeNode = Nothing
        Dim nodeCount As Integer = -1
        Dim de As DictionaryEntry
        Dim tomorrow As Date = DateAdd(DateInterval.Day, 1, Now)
        Dim pathSP() As String
        Dim today As String
        Dim tomorrowDay As String
        Dim yesterday As String
        Dim secondDay As String
        Dim thirdDay As String

        ' The market name to look for. Setting placeMarket switches it from win to place markets,
        ' and it is compared against the start of bfEvent.eventName.
        Dim adjWinMarketName As String = "Win Market"
        If placeMarket Then
            adjWinMarketName = "Place Market"
        End If

        ' startRunDt is 00:00 of the current local day and endRunDt is exactly one day later. For
        ' example, at 15:30 on 10 May the window runs from 10 May 00:00 to 11 May 00:00.
        Dim startRunDt As New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0)
        Dim endRunDt As Date = DateAdd(DateInterval.Day, 1, startRunDt)


        ' Each day number is formatted to two digits and then loses a leading zero. Day 7 becomes
        ' "07" and then "7", while day 17 stays "17".
        today = Format(Now.Day, "00")
        If today.Length = 2 And Mid(today, 1, 1) = "0" Then
            today = Mid(today, 2)
        End If
        tomorrowDay = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")
        If tomorrowDay.Length = 2 And Mid(tomorrowDay, 1, 1) = "0" Then
            tomorrowDay = Mid(tomorrowDay, 2)
        End If
        yesterday = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If yesterday.Length = 2 And Mid(yesterday, 1, 1) = "0" Then
            yesterday = Mid(yesterday, 2)
        End If
        secondDay = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If secondDay.Length = 2 And Mid(secondDay, 1, 1) = "0" Then
            secondDay = Mid(secondDay, 2)
        End If
        thirdDay = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If thirdDay.Length = 2 And Mid(thirdDay, 1, 1) = "0" Then
            thirdDay = Mid(thirdDay, 2)
        End If

        ' Every node in allNodes is tested. The DictionaryEntry key is not used, only the node
        ' held as its value.
        For Each de In allNodes
            nd = de.Value

            pathSP = Split(nd.path, "\")

            ' The country is matched with a backslash on both sides, so it must be a whole path
            ' segment. The event name only has to begin with adjWinMarketName, so a longer name
            ' starting with "Win Market" still passes. VB's And evaluates every operand here.
            If InStr(nd.path, "Horse Racing") <> 0 _
            And InStr(nd.path, "\United Arab Emirates Racing\") <> 0 _
            And Mid(nd.bfEvent.eventName, 1, adjWinMarketName.Length) = adjWinMarketName And Not IsNothing(nd.bfEvent.startTime) Then
                ' Both ends are inclusive, so the window runs from 00:00 today up to and including
                ' 00:00 tomorrow, with no upper end for "T". An event starting exactly at midnight tonight still passes.
                If nd.bfEvent.startTime >= startRunDt And (options = "T" Or nd.bfEvent.startTime <= endRunDt) Then

                    ' matchFound is reset for each node because the checks below only ever set it
                    ' to True, except the "T" branch, which decides it outright.
                    matchFound = False

                    If options = "A" Then ' get all
                        matchFound = True
                    End If

                    ' And binds tighter than Or, so this reads as "setting off, or setting on and
                    ' the event is today". With the setting off, every node in the window matches,
                    ' so "A" only changes the outcome when the setting is on and the event is not
                    ' today.
                    If My.Settings.quickPickOnlyToday = False Or My.Settings.quickPickOnlyToday And isTodayEvent(nd.bfEvent.startTime) Then
                        matchFound = True
                    End If

                    ' The "T" branch overrides whatever the two checks above set. Only starts
                    ' after 23:59:59 today count, so a race at 23:30 tonight fails and one at
                    ' 00:10 tomorrow passes.
                    If options = "T" Then 'get tomorrow and later
                        Dim midnightToday As New Date(Now.Year, Now.Month, Now.Day, 23, 59, 59)

                        If CDate(nd.bfEvent.startTime) > midnightToday Then
                            matchFound = True
                        Else
                            matchFound = False
                        End If
                    End If
                    ' The exclusion check runs only on nodes that already match, and its result
                    ' replaces matchFound, so a False from excludeNameIncluding drops the node.
                    If matchFound Then
                        matchFound = excludeNameIncluding(nd.Text)
                    End If

                    If matchFound Then
                        ' nodeCount holds the last used index and starts at -1, so the first match
                        ' lands at index 0. ReDim Preserve then grows the array by one element per
                        ' match.
                        nodeCount = nodeCount + 1
                        ReDim Preserve nodes(nodeCount)
                        nodes(nodeCount) = nd
                    End If
                End If
            End If
        Next

        ' nodes is still Nothing when nothing matched, so callers must test for Nothing rather
        ' than for an empty array.
        Return nodes

    End Function
    ''' <summary>
    ''' Same selection as the UAE function, but for paths containing the whole "\New Zealand
    ''' Racing\" segment, with the same prefix match on the market name.
    ''' </summary>
    Private Function getAllNZLHorseRacingWinBetdaq(ByVal options As String, ByVal placeMarket As Boolean) As eventTreeNode()
        Dim nd As eventTreeNode
        Dim matchFound As Boolean
        Dim nodes() As eventTreeNode = Nothing
        Dim nodeCount As Integer = -1
        Dim de As DictionaryEntry
        Dim tomorrow As Date = DateAdd(DateInterval.Day, 1, Now)
        Dim pathSP() As String
        Dim today As String
        Dim tomorrowDay As String
        Dim yesterday As String
        Dim secondDay As String
        Dim thirdDay As String

        Dim adjWinMarketName As String = "Win Market"
        If placeMarket Then
            adjWinMarketName = "Place Market"
        End If

        Dim startRunDt As New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0)
        Dim endRunDt As Date = DateAdd(DateInterval.Day, 1, startRunDt)


        today = Format(Now.Day, "00")
        If today.Length = 2 And Mid(today, 1, 1) = "0" Then
            today = Mid(today, 2)
        End If
        tomorrowDay = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")
        If tomorrowDay.Length = 2 And Mid(tomorrowDay, 1, 1) = "0" Then
            tomorrowDay = Mid(tomorrowDay, 2)
        End If
        yesterday = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If yesterday.Length = 2 And Mid(yesterday, 1, 1) = "0" Then
            yesterday = Mid(yesterday, 2)
        End If
        secondDay = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If secondDay.Length = 2 And Mid(secondDay, 1, 1) = "0" Then
            secondDay = Mid(secondDay, 2)
        End If
        thirdDay = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If thirdDay.Length = 2 And Mid(thirdDay, 1, 1) = "0" Then
            thirdDay = Mid(thirdDay, 2)
        End If

        For Each de In allNodes
            nd = de.Value

            pathSP = Split(nd.path, "\")

            If InStr(nd.path, "Horse Racing") <> 0 _
            And InStr(nd.path, "\New Zealand Racing\") <> 0 _
            And Mid(nd.bfEvent.eventName, 1, adjWinMarketName.Length) = adjWinMarketName And Not IsNothing(nd.bfEvent.startTime) Then
                ' The window is 00:00 today through 00:00 tomorrow, both ends inclusive, with no
                ' upper end for "T". A race at 14:00 tomorrow is rejected without "T" and kept
                ' with it.
                If nd.bfEvent.startTime >= startRunDt And (options = "T" Or nd.bfEvent.startTime <= endRunDt) Then

                    matchFound = False

                    If options = "A" Then ' get all
                        matchFound = True
                    End If

                    If My.Settings.quickPickOnlyToday = False Or My.Settings.quickPickOnlyToday And isTodayEvent(nd.bfEvent.startTime) Then
                        matchFound = True
                    End If

                    If options = "T" Then 'get tomorrow and later
                        Dim midnightToday As New Date(Now.Year, Now.Month, Now.Day, 23, 59, 59)

                        If CDate(nd.bfEvent.startTime) > midnightToday Then
                            matchFound = True
                        Else
                            matchFound = False
                        End If
                    End If
                    If matchFound Then
                        matchFound = excludeNameIncluding(nd.Text)
                    End If

                    If matchFound Then
                        nodeCount = nodeCount + 1
                        ReDim Preserve nodes(nodeCount)
                        nodes(nodeCount) = nd
                    End If
                End If
            End If
        Next

        Return nodes

    End Function

    ''' <summary>
    ''' Same selection again for the "\South African Racing\" segment. Here the event name must
    ''' equal adjWinMarketName exactly rather than only start with it, so a longer name beginning
    ''' with "Win Market" is not picked.
    ''' </summary>
    Private Function getAllRSAHorseRacingWinBetdaq(ByVal options As String, ByVal placeMarket As Boolean) As eventTreeNode()
        Dim nd As eventTreeNode
        Dim matchFound As Boolean
        Dim nodes() As eventTreeNode = Nothing
        Dim nodeCount As Integer = -1
        Dim de As DictionaryEntry
        Dim tomorrow As Date = DateAdd(DateInterval.Day, 1, Now)
        Dim pathSP() As String
        Dim today As String
        Dim tomorrowDay As String
        Dim yesterday As String
        Dim secondDay As String
        Dim thirdDay As String

        Dim adjWinMarketName As String = "Win Market"
        If placeMarket Then
            adjWinMarketName = "Place Market"
        End If


        today = Format(Now.Day, "00")
        Dim startRunDt As New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0)
        Dim endRunDt As Date = DateAdd(DateInterval.Day, 1, startRunDt)

        If today.Length = 2 And Mid(today, 1, 1) = "0" Then
            today = Mid(today, 2)
        End If
        tomorrowDay = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")
        If tomorrowDay.Length = 2 And Mid(tomorrowDay, 1, 1) = "0" Then
            tomorrowDay = Mid(tomorrowDay, 2)
        End If
        yesterday = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If yesterday.Length = 2 And Mid(yesterday, 1, 1) = "0" Then
            yesterday = Mid(yesterday, 2)
        End If
        secondDay = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If secondDay.Length = 2 And Mid(secondDay, 1, 1) = "0" Then
            secondDay = Mid(secondDay, 2)
        End If
        thirdDay = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If thirdDay.Length = 2 And Mid(thirdDay, 1, 1) = "0" Then
            thirdDay = Mid(thirdDay, 2)
        End If

        For Each de In allNodes
            nd = de.Value

            pathSP = Split(nd.path, "\")

            If InStr(nd.path, "Horse Racing") <> 0 _
            And InStr(nd.path, "\South African Racing\") <> 0 _
            And nd.bfEvent.eventName = adjWinMarketName And Not IsNothing(nd.bfEvent.startTime) Then
                If nd.bfEvent.startTime >= startRunDt And (options = "T" Or nd.bfEvent.startTime <= endRunDt) Then

                    matchFound = False

                    If options = "A" Then ' get all
                        matchFound = True
                    End If

                    If My.Settings.quickPickOnlyToday = False Or My.Settings.quickPickOnlyToday And isTodayEvent(nd.bfEvent.startTime) Then
                        matchFound = True
                    End If

                    If options = "T" Then 'get tomorrow and later
                        Dim midnightToday As New Date(Now.Year, Now.Month, Now.Day, 23, 59, 59)

                        If CDate(nd.bfEvent.startTime) > midnightToday Then
                            matchFound = True
                        Else
                            matchFound = False
                        End If
                    End If
                    If matchFound Then
                        matchFound = excludeNameIncluding(nd.Text)
                    End If

                    If matchFound Then
                        nodeCount = nodeCount + 1
                        ReDim Preserve nodes(nodeCount)
                        nodes(nodeCount) = nd
                    End If
                End If
            End If
        Next

        Return nodes

    End Function

    ''' <summary>
    ''' compileExchange 1 queries Betfair through getAllHorseRacingBetfair, passing the market type
    ''' and country as strings that include their own double quotes. Values 2 and 3 both call the
    ''' Betdaq UK function with placeMarket True, and any other value returns Nothing.
    ''' </summary>
    Public Function getAllUKHorseRacingPlace(ByVal options As String) As eventTreeNode()

        Select Case compileExchange
            Case 1
                Return getAllHorseRacingBetfair(options, """PLACE""", """GB""")
            Case 2
                Return getAllUKHorseRacingWinBetdaq(options, True)
            Case 3
                Return getAllUKHorseRacingWinBetdaq(options, True)
            Case Else
                Return Nothing
        End Select

    End Function
    ''' <summary>
    ''' Selects GB "to be placed" nodes by the day number written in their path rather than by a
    ''' start-time window, then applies the same matchFound sequence as the Betdaq functions.
    ''' </summary>
    Private Function getAllUKHorseRacingPlaceBetfair(ByVal options As String) As eventTreeNode()
        Dim nd As eventTreeNode
        Dim matchFound As Boolean
        Dim nodes() As eventTreeNode = Nothing
        Dim nodeCount As Integer = -1
        Dim de As DictionaryEntry
        Dim tomorrow As Date = DateAdd(DateInterval.Day, 1, Now)
        Dim pathSP() As String

        ' NOTES FOR UK HORSE RACING SP
        'Selection based on day part of the market STARTTIME- DAY 

        Dim today As String = Format(Now.Day, "00")
        If today.Length = 2 And Mid(today, 1, 1) = "0" Then
            today = Mid(today, 2)
        End If
        ' Only the day of the month is kept, so the numbers wrap at a month end. On 31 March,
        ' tomorrowDay is "1", secondDay "2", thirdDay "3" and yesterday "30".
        Dim tomorrowDay As String = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")
        If tomorrowDay.Length = 2 And Mid(tomorrowDay, 1, 1) = "0" Then
            tomorrowDay = Mid(tomorrowDay, 2)
        End If
        Dim yesterday As String = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If yesterday.Length = 2 And Mid(yesterday, 1, 1) = "0" Then
            yesterday = Mid(yesterday, 2)
        End If
        Dim secondDay As String = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If secondDay.Length = 2 And Mid(secondDay, 1, 1) = "0" Then
            secondDay = Mid(secondDay, 2)
        End If
        Dim thirdDay As String = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If thirdDay.Length = 2 And Mid(thirdDay, 1, 1) = "0" Then
            thirdDay = Mid(thirdDay, 2)
        End If

        For Each de In allNodes
            nd = de.Value

            pathSP = Split(nd.path, "\")

            ' The path must split on backslashes into exactly four segments, meaning it contains
            ' three backslashes, and must include a whole "GB" segment. "TO BE PLACED" is looked
            ' for in the upper-cased node text, so any letter case passes.
            If InStr(nd.path, "Horse Racing") <> 0 _
            And InStr(nd.path, "\GB\") <> 0 _
            And pathSP.Length = 4 _
            And InStr(nd.Text.ToUpper, "TO BE PLACED") <> 0 _
            And Not IsNothing(nd.bfEvent.startTime) Then
                ' The day number must stand alone as a number in the fourth path segment.
                If hasDayNumber(pathSP(3), today) _
                Or (hasDayNumber(pathSP(3), today) _
                    Or hasDayNumber(pathSP(3), tomorrowDay) _
                    Or hasDayNumber(pathSP(3), yesterday) _
                    Or hasDayNumber(pathSP(3), secondDay) _
                    Or hasDayNumber(pathSP(3), thirdDay)) Then


                    ' Taken together, the day tests above accept a fourth segment naming any of
                    ' five days, from yesterday through three days ahead. Month and year are not
                    ' compared, so a segment carrying day "30" passes whenever yesterday was the
                    ' 30th.
                    matchFound = False

                    If options = "A" Then ' get all
                        matchFound = True
                    End If

                    If My.Settings.quickPickOnlyToday = False Or My.Settings.quickPickOnlyToday And isTodayEvent(nd.bfEvent.startTime) Then
                        matchFound = True
                    End If

                    ' Beyond the day-number test this is the only date bound, so with "T" only
                    ' starts after 23:59:59 today survive. Without "T", a node from yesterday can
                    ' still match.
                    If options = "T" Then 'get tomorrow and later
                        Dim midnightToday As New Date(Now.Year, Now.Month, Now.Day, 23, 59, 59)

                        If CDate(nd.bfEvent.startTime) > midnightToday Then
                            matchFound = True
                        Else
                            matchFound = False
                        End If
                    End If
                    If matchFound Then
                        matchFound = excludeNameIncluding(nd.Text)
                    End If

                    If matchFound Then
                        nodeCount = nodeCount + 1
                        ReDim Preserve nodes(nodeCount)
                        nodes(nodeCount) = nd
                    End If
                End If
            End If
        Next

        ' Assigning to the function name returns nodes, which is Nothing when no node matched.
        getAllUKHorseRacingPlaceBetfair = nodes

    End Function


    ''' <summary>
    ''' Same dispatch as getAllUKHorseRacingPlace but for Irish win markets. Betfair gets the WIN
    ''' and IE strings, and both Betdaq values pass placeMarket False.
    ''' </summary>
    Public Function getAllIREHorseRacingWin(ByVal options As String) As eventTreeNode()

        Select Case compileExchange
            Case 1
                Return getAllHorseRacingBetfair(options, """WIN""", """IE""")
            Case 2
                Return getAllIREHorseRacingWinBetdaq(options, False)
            Case 3
                Return getAllIREHorseRacingWinBetdaq(options, False)
            Case Else
                Return Nothing
        End Select

    End Function

End Class
