' Collects horse-racing event nodes from the tree's allNodes collection for Australian and New
' Zealand meetings, split into harness races (node text containing TROT or PACE) and gallops, for
' win or place markets. Each win scan checks the node path's shape and country marker, a day
' number in its fourth segment, the quickPickOnlyToday setting, the options code and
' excludeNameIncluding. It then passes the gathered array to apiObj.filterByMarketType with a
' quoted market type and country code. The place variants reuse a win list and map each event
' through getPlaceMarket. The two remaining methods choose their source by compileExchange.
Imports System.IO.IsolatedStorage.IsolatedStorageFile
Imports EO.WebBrowser.DOM
Imports IRWebService

Partial Public Class MyTreeView
    Inherits TreeView


    ''' <summary>
    ''' Scans every entry of allNodes for Australian harness races and returns whatever
    ''' filterByMarketType makes of the matches. The local array stays Nothing when no node
    ''' qualifies.
    ''' </summary>
    Function getAllAUSHorseRacingWinHarness(ByVal options As String) As eventTreeNode()

        Dim node As eventTreeNode
        ' eventTreeIndex holds the last used index of todayEventNodes, starting at -1, so the
        ' first match goes to index 0.
        Dim todayEventNodes() As eventTreeNode = Nothing
        Dim eventTreeIndex As Integer = -1

        Dim tomorrow As Date = DateAdd(DateInterval.Day, 1, Now())

        Dim path() As String
        ' Day of month as text with no leading zero: Format gives "07" on the 7th, the Mid test
        ' sees "0" and keeps "7", while "17" is left alone. The four neighbouring days below are
        ' trimmed the same way.
        Dim todayDate As String = Format(Now().Day, "00")
        If todayDate.Length = 2 And Mid(todayDate, 1, 1) = "0" Then todayDate = Mid(todayDate, 2)
        ' DateAdd crosses month ends, so on the last day of a month nextDay is "1", and on the
        ' first day yesterdayDate is the previous month's last day number.
        Dim nextDay As String = Format(DateAdd(DateInterval.Day, 1, Now()).Day, "00")
        If nextDay.Length = 2 And Mid(nextDay, 1, 1) = "0" Then nextDay = Mid(nextDay, 2)
        Dim yesterdayDate As String = Format(DateAdd(DateInterval.Day, -1, Now()).Day, "00")
        If yesterdayDate.Length = 2 And Mid(yesterdayDate, 1, 1) = "0" Then yesterdayDate = Mid(yesterdayDate, 2)
        Dim dayAfterTomorrow As String = Format(DateAdd(DateInterval.Day, 2, Now()).Day, "00")
        If dayAfterTomorrow.Length = 2 And Mid(dayAfterTomorrow, 1, 1) = "0" Then dayAfterTomorrow = Mid(dayAfterTomorrow, 2)
        Dim day3AfterTomorrow As String = Format(DateAdd(DateInterval.Day, 3, Now()).Day, "00")
        If day3AfterTomorrow.Length = 2 And Mid(day3AfterTomorrow, 1, 1) = "0" Then day3AfterTomorrow = Mid(day3AfterTomorrow, 2)

        ' Each DictionaryEntry's Value is taken as an eventTreeNode, and its path is split on
        ' backslashes so that its depth and fourth segment can be tested.
        For Each entry As DictionaryEntry In allNodes
            node = entry.Value
            path = Split(node.path, "\")

            ' A node qualifies only if it is exactly four segments deep, its path contains Horse
            ' Racing and \AUS\, its upper-cased text holds TROT or PACE, and it has a start time.
            ' The length test makes path(3) safe to read below.
            If InStr(node.path, "Horse Racing") <> 0 And InStr(node.path, "\AUS\") <> 0 And _
                path.Length = 4 And _
                (InStr(node.Text.ToUpper, "TROT") <> 0 Or InStr(node.Text.ToUpper, "PACE") <> 0) And _
                Not IsNothing(node.bfEvent.startTime) Then

                ' The fourth segment must carry one of five day numbers, from yesterday to three
                ' days ahead. The leading todayDate test repeats one inside the brackets, so the
                ' outcome equals the bracketed group alone.
                If hasDayNumber(path(3), todayDate) Or _
                    (hasDayNumber(path(3), todayDate) Or hasDayNumber(path(3), nextDay) Or _
                       hasDayNumber(path(3), yesterdayDate) Or hasDayNumber(path(3), dayAfterTomorrow) Or _
                    hasDayNumber(path(3), day3AfterTomorrow)) Then

                    ' include is decided in steps, and a later step may override an earlier one.
                    Dim include As Boolean = False

                    If options = "A" Then
                        include = True
                    End If

                    ' When quickPickOnlyToday is False, this sets include for every node. Option
                    ' "A" therefore only matters when the setting is True and isTodayEvent rejects
                    ' the start time.
                    If My.Settings.quickPickOnlyToday = False Or (My.Settings.quickPickOnlyToday = True And _
                            isTodayEvent(node.bfEvent.startTime)) Then
                        include = True
                    End If

                    If options = "T" Then
                        ' Option "T" overrides both earlier steps and keeps only start times
                        ' strictly after 23:59:59 today. For example, 00:30 tomorrow passes and
                        ' 18:00 today fails.
                        Dim todayMidnight As New DateTime(Now().Year, Now().Month, Now().Day, 23, 59, 59)
                        include = CDate(node.bfEvent.startTime) > todayMidnight
                    End If

                    ' excludeNameIncluding runs only on nodes still included, and its return value
                    ' becomes the keep flag.
                    If include Then include = excludeNameIncluding(node.Text)

                    If include Then
                        eventTreeIndex = eventTreeIndex + 1
                        ' ReDim Preserve grows the array by one slot per match and keeps the
                        ' earlier entries.
                        ReDim Preserve todayEventNodes(eventTreeIndex)
                        todayEventNodes(eventTreeIndex) = node

                    End If

                End If

            End If

        Next

        ' The doubled quotes make the arguments the text "WIN" and "AU" with the quote marks
        ' included. todayEventNodes is Nothing here if nothing matched.
        Return apiObj.filterByMarketType(todayEventNodes, """WIN""", """AU""")

    End Function

    ''' <summary>
    ''' Builds Australian place markets from getAllAUSHorseRacingWinGallops with the same options.
    ''' Only win events for which getPlaceMarket returns a node are kept, and these are filtered as
    ''' PLACE and AU.
    ''' </summary>
    Function getAllAUSHorseRacingPlaceGallops(ByVal options As String) As eventTreeNode()
        Dim node As eventTreeNode
        Try

            Dim winEvents() As eventTreeNode = getAllAUSHorseRacingWinGallops(options)
            Dim placeEvents() As eventTreeNode = Nothing
            Dim eventTreeIndex As Integer = -1
            ' If the win list is Nothing, this For Each throws, and the Catch below turns that
            ' into a Nothing result.
            For Each winEvent As eventTreeNode In winEvents
                Dim placeEvent As eventTreeNode = getPlaceMarket(winEvent)
                If Not IsNothing(placeEvent) Then
                    eventTreeIndex = eventTreeIndex + 1
                    ReDim Preserve placeEvents(eventTreeIndex)
                    placeEvents(eventTreeIndex) = placeEvent
                End If

            Next

            Return apiObj.filterByMarketType(placeEvents, """PLACE""", """AU""")

        Catch ex As Exception
            ' Any exception, whether from the win scan, getPlaceMarket or the filter, yields
            ' Nothing rather than a partial list.
            Return Nothing
        End Try


    End Function


    ''' <summary>
    ''' Works like getAllAUSHorseRacingPlaceGallops but is driven by getAllAUSHorseRacingWinHarness,
    ''' so only TROT or PACE events reach getPlaceMarket.
    ''' </summary>
    Function getAllAUSHorseRacingPlaceHarness(ByVal options As String) As eventTreeNode()

        Dim node As eventTreeNode
        Try

            Dim winEvents() As eventTreeNode = getAllAUSHorseRacingWinHarness(options)
            Dim placeEvents() As eventTreeNode = Nothing
            Dim eventTreeIndex As Integer = -1
            For Each winEvent As eventTreeNode In winEvents
                Dim placeEvent As eventTreeNode = getPlaceMarket(winEvent)
                If Not IsNothing(placeEvent) Then
                    eventTreeIndex = eventTreeIndex + 1
                    ReDim Preserve placeEvents(eventTreeIndex)
                    placeEvents(eventTreeIndex) = placeEvent
                End If

            Next

            ' placeEvents stays Nothing when no win event had a place market.
            Return apiObj.filterByMarketType(placeEvents, """PLACE""", """AU""")

        Catch ex As Exception
            ' An empty win list makes the For Each above throw, which also ends here with Nothing.
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' New Zealand counterpart of the harness scan with the text test inverted: nodes under \NZL\
    ''' whose text contains neither TROT nor PACE.
    ''' </summary>
    Function getAllNZLHorseRacingWinGallops(ByVal options As String) As eventTreeNode()

        Dim node As eventTreeNode
        Dim todayEventNodes() As eventTreeNode = Nothing
        Dim eventTreeIndex As Integer = -1

        Dim tomorrow As Date = DateAdd(DateInterval.Day, 1, Now())

        Dim path() As String
        Dim todayDate As String = Format(Now().Day, "00")
        If todayDate.Length = 2 And Mid(todayDate, 1, 1) = "0" Then todayDate = Mid(todayDate, 2)
        Dim nextDay As String = Format(DateAdd(DateInterval.Day, 1, Now()).Day, "00")
        If nextDay.Length = 2 And Mid(nextDay, 1, 1) = "0" Then nextDay = Mid(nextDay, 2)
        Dim yesterdayDate As String = Format(DateAdd(DateInterval.Day, -1, Now()).Day, "00")
        If yesterdayDate.Length = 2 And Mid(yesterdayDate, 1, 1) = "0" Then yesterdayDate = Mid(yesterdayDate, 2)
        Dim dayAfterTomorrow As String = Format(DateAdd(DateInterval.Day, 2, Now()).Day, "00")
        If dayAfterTomorrow.Length = 2 And Mid(dayAfterTomorrow, 1, 1) = "0" Then dayAfterTomorrow = Mid(dayAfterTomorrow, 2)
        Dim day3AfterTomorrow As String = Format(DateAdd(DateInterval.Day, 3, Now()).Day, "00")
        If day3AfterTomorrow.Length = 2 And Mid(day3AfterTomorrow, 1, 1) = "0" Then day3AfterTomorrow = Mid(day3AfterTomorrow, 2)

        For Each entry As DictionaryEntry In allNodes
            node = entry.Value
            path = Split(node.path, "\")

            ' Both InStr results must be 0, so a name holding either word is left out. The day and
            ' include steps that follow match the Australian scan.
            If InStr(node.path, "Horse Racing") <> 0 And InStr(node.path, "\NZL\") <> 0 And _
                path.Length = 4 And _
                InStr(node.Text.ToUpper, "TROT") = 0 And InStr(node.Text.ToUpper, "PACE") = 0 And _
                Not IsNothing(node.bfEvent.startTime) Then

                If hasDayNumber(path(3), todayDate) Or _
                    (hasDayNumber(path(3), todayDate) Or hasDayNumber(path(3), nextDay) Or _
                       hasDayNumber(path(3), yesterdayDate) Or hasDayNumber(path(3), dayAfterTomorrow) Or _
                    hasDayNumber(path(3), day3AfterTomorrow)) Then

                    Dim include As Boolean = False

                    If options = "A" Then
                        include = True
                    End If

                    ' Same include sequence as the harness scans: the setting can switch include
                    ' on for every node, and option "T" below replaces whatever was decided.
                    If My.Settings.quickPickOnlyToday = False Or (My.Settings.quickPickOnlyToday = True And _
                            isTodayEvent(node.bfEvent.startTime)) Then
                        include = True
                    End If

                    If options = "T" Then
                        Dim todayMidnight As New DateTime(Now().Year, Now().Month, Now().Day, 23, 59, 59)
                        include = CDate(node.bfEvent.startTime) > todayMidnight
                    End If

                    If include Then include = excludeNameIncluding(node.Text)

                    If include Then
                        eventTreeIndex = eventTreeIndex + 1
                        ReDim Preserve todayEventNodes(eventTreeIndex)
                        todayEventNodes(eventTreeIndex) = node

                    End If

                End If

            End If

        Next

        ' The path marker is NZL, while the country passed to filterByMarketType is the quoted
        ' text "NZ".
        Return apiObj.filterByMarketType(todayEventNodes, """WIN""", """NZ""")

    End Function

    ''' <summary>
    ''' Same as getAllAUSHorseRacingWinHarness, except that nodes must sit under \NZL\ and the final
    ''' filter uses "WIN" with "NZ".
    ''' </summary>
    Function getAllNZLHorseRacingWinHarness(ByVal options As String) As eventTreeNode()

        Dim node As eventTreeNode
        Dim todayEventNodes() As eventTreeNode = Nothing
        Dim eventTreeIndex As Integer = -1

        Dim tomorrow As Date = DateAdd(DateInterval.Day, 1, Now())

        Dim path() As String
        Dim todayDate As String = Format(Now().Day, "00")
        If todayDate.Length = 2 And Mid(todayDate, 1, 1) = "0" Then todayDate = Mid(todayDate, 2)
        Dim nextDay As String = Format(DateAdd(DateInterval.Day, 1, Now()).Day, "00")
        If nextDay.Length = 2 And Mid(nextDay, 1, 1) = "0" Then nextDay = Mid(nextDay, 2)
        Dim yesterdayDate As String = Format(DateAdd(DateInterval.Day, -1, Now()).Day, "00")
        If yesterdayDate.Length = 2 And Mid(yesterdayDate, 1, 1) = "0" Then yesterdayDate = Mid(yesterdayDate, 2)
        Dim dayAfterTomorrow As String = Format(DateAdd(DateInterval.Day, 2, Now()).Day, "00")
        If dayAfterTomorrow.Length = 2 And Mid(dayAfterTomorrow, 1, 1) = "0" Then dayAfterTomorrow = Mid(dayAfterTomorrow, 2)
        Dim day3AfterTomorrow As String = Format(DateAdd(DateInterval.Day, 3, Now()).Day, "00")
        If day3AfterTomorrow.Length = 2 And Mid(day3AfterTomorrow, 1, 1) = "0" Then day3AfterTomorrow = Mid(day3AfterTomorrow, 2)

        For Each entry As DictionaryEntry In allNodes
            node = entry.Value
            path = Split(node.path, "\")

            ' The TROT or PACE test is the same as in the Australian harness scan; only the
            ' country marker differs.
            If InStr(node.path, "Horse Racing") <> 0 And InStr(node.path, "\NZL\") <> 0 And _
                path.Length = 4 And _
                (InStr(node.Text.ToUpper, "TROT") <> 0 Or InStr(node.Text.ToUpper, "PACE") <> 0) And _
                Not IsNothing(node.bfEvent.startTime) Then

                If hasDayNumber(path(3), todayDate) Or _
                    (hasDayNumber(path(3), todayDate) Or hasDayNumber(path(3), nextDay) Or _
                       hasDayNumber(path(3), yesterdayDate) Or hasDayNumber(path(3), dayAfterTomorrow) Or _
                    hasDayNumber(path(3), day3AfterTomorrow)) Then

                    Dim include As Boolean = False

                    If options = "A" Then
                        include = True
                    End If

                    If My.Settings.quickPickOnlyToday = False Or (My.Settings.quickPickOnlyToday = True And _
                            isTodayEvent(node.bfEvent.startTime)) Then
                        include = True
                    End If

                    If options = "T" Then
                        Dim todayMidnight As New DateTime(Now().Year, Now().Month, Now().Day, 23, 59, 59)
                        include = CDate(node.bfEvent.startTime) > todayMidnight
                    End If

                    If include Then include = excludeNameIncluding(node.Text)

                    If include Then
                        eventTreeIndex = eventTreeIndex + 1
                        ReDim Preserve todayEventNodes(eventTreeIndex)
                        todayEventNodes(eventTreeIndex) = node

                    End If

                End If

            End If

        Next

        ' Returns the filter's result for the quoted "WIN" and "NZ"; the array passed in is
        ' Nothing when nothing matched.
        Return apiObj.filterByMarketType(todayEventNodes, """WIN""", """NZ""")

    End Function


    ''' <summary>
    ''' compileExchange is 2, so this returns getAllAUSHorseRacingWinBetdaq("", True), and options
    ''' is not passed on.
    ''' </summary>
    Function getAllAUSHorseRacingPlace(ByVal options As String) As eventTreeNode()
        Dim node As eventTreeNode

        ' Case 1 scans allNodes inline. Cases 2 and 3 both call getAllAUSHorseRacingWinBetdaq with
        ' an empty first argument and True, and any other value returns Nothing.
        Select Case compileExchange
            Case 1
                Dim todayEventNodes() As eventTreeNode = Nothing
                Dim eventTreeIndex As Integer = -1

                Dim tomorrow As Date = DateAdd(DateInterval.Day, 1, Now())

                Dim path() As String
                Dim todayDate As String = Format(Now().Day, "00")
                If todayDate.Length = 2 And Mid(todayDate, 1, 1) = "0" Then todayDate = Mid(todayDate, 2)
                Dim nextDay As String = Format(DateAdd(DateInterval.Day, 1, Now()).Day, "00")
                If nextDay.Length = 2 And Mid(nextDay, 1, 1) = "0" Then nextDay = Mid(nextDay, 2)
                Dim yesterdayDate As String = Format(DateAdd(DateInterval.Day, -1, Now()).Day, "00")
                If yesterdayDate.Length = 2 And Mid(yesterdayDate, 1, 1) = "0" Then yesterdayDate = Mid(yesterdayDate, 2)
                Dim dayAfterTomorrow As String = Format(DateAdd(DateInterval.Day, 2, Now()).Day, "00")
                If dayAfterTomorrow.Length = 2 And Mid(dayAfterTomorrow, 1, 1) = "0" Then dayAfterTomorrow = Mid(dayAfterTomorrow, 2)
                Dim day3AfterTomorrow As String = Format(DateAdd(DateInterval.Day, 3, Now()).Day, "00")
                If day3AfterTomorrow.Length = 2 And Mid(day3AfterTomorrow, 1, 1) = "0" Then day3AfterTomorrow = Mid(day3AfterTomorrow, 2)

                For Each entry As DictionaryEntry In allNodes
                    node = entry.Value
                    path = Split(node.path, "\")

                    ' Unlike the harness and gallops scans, this has no TROT or PACE test, so
                    ' every qualifying Australian race node four levels deep is gathered.
                    If InStr(node.path, "Horse Racing") <> 0 And InStr(node.path, "\AUS\") <> 0 And _
                        path.Length = 4 And _
                     Not IsNothing(node.bfEvent.startTime) Then

                        If hasDayNumber(path(3), todayDate) Or _
                            (hasDayNumber(path(3), todayDate) Or hasDayNumber(path(3), nextDay) Or _
                               hasDayNumber(path(3), yesterdayDate) Or hasDayNumber(path(3), dayAfterTomorrow) Or _
                               hasDayNumber(path(3), day3AfterTomorrow)) Then
                            Dim include As Boolean = False

                            If options = "A" Then
                                include = True
                            End If

                            ' When quickPickOnlyToday is False, every node passes this step, so
                            ' option "A" matters only when the setting is True.
                            If My.Settings.quickPickOnlyToday = False Or (My.Settings.quickPickOnlyToday = True And _
                                    isTodayEvent(node.bfEvent.startTime)) Then
                                include = True
                            End If

                            If options = "T" Then
                                Dim todayMidnight As New DateTime(Now().Year, Now().Month, Now().Day, 23, 59, 59)
                                ' Option "T" replaces the earlier decision and keeps only races
                                ' starting after 23:59:59 today.
                                include = CDate(node.bfEvent.startTime) > todayMidnight
                            End If

                            If include Then include = excludeNameIncluding(node.Text)

                            If include Then
                                eventTreeIndex = eventTreeIndex + 1
                                ReDim Preserve todayEventNodes(eventTreeIndex)
                                todayEventNodes(eventTreeIndex) = node

                            End If

                        End If

                    End If

                Next

                ' Here nodes are filtered as "PLACE" markets directly, instead of being mapped
                ' through getPlaceMarket as the place methods above do.
                Return apiObj.filterByMarketType(todayEventNodes, """PLACE""", """AU""")
            Case 2
                ' The options argument plays no part in this branch; the Betdaq call always gets
                ' an empty string and True.
                Return getAllAUSHorseRacingWinBetdaq("", True)

            Case 3
                Return getAllAUSHorseRacingWinBetdaq("", True)
            Case Else
                Return Nothing
        End Select

    End Function
    ''' <summary>
    ''' compileExchange is 2, so the result comes from getAllUSHorseRacingWinBetdaq with options
    ''' and False.
    ''' </summary>
    Function getAllUSHorseRacingWin(ByVal options As String) As eventTreeNode()
        ' Case 1 calls getAllHorseRacingBetfair with options and the quoted "WIN" and "US". Cases
        ' 2 and 3 make the same Betdaq call, and any other compileExchange value returns Nothing.
        Select Case compileExchange
            Case 1
                Return getAllHorseRacingBetfair(options, """WIN""", """US""")
            Case 2
                Return getAllUSHorseRacingWinBetdaq(options, False)
            Case 3
                Return getAllUSHorseRacingWinBetdaq(options, False)
            Case Else
                Return Nothing
        End Select
    End Function
End Class
