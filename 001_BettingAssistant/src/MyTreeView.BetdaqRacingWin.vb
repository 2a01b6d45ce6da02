' Selects UK, Irish, French and Australian horse-racing Win or Place market nodes from the shared
' Module1.allNodes collection for quick-pick use. Each of the four functions reads that collection
' and My.Settings.quickPickOnlyToday and calls isTodayEvent and excludeNameIncluding. Each applies
' the same filters in the same order: region path segment and market name, then a start-time
' window built from Now, then the option and setting flags, then the name exclusion. Each match is
' appended to a growing array. A function returns Nothing rather than an empty array when no node
' passes.
Imports Microsoft.VisualBasic.FileIO
Imports EO.WebBrowser

Partial Public Class MyTreeView
    Inherits System.Windows.Forms.TreeView

    ''' <summary>
    ''' Collects the UK markets. Option "A" selects a node regardless of quickPickOnlyToday, and "T"
    ''' switches to races after today ends. Any other value leaves the choice to quickPickOnlyToday.
    ''' Callers must test the result for Nothing before reading Length.
    ''' </summary>
    Private Function getAllUKHorseRacingWinBetdaq(ByVal options As String, ByVal placeMarket As Boolean) As eventTreeNode()
        ' Stays Nothing until the first match; counter holds the index of the last filled slot, so
        ' -1 means nothing has been added yet.
        Dim returnBets() As eventTreeNode = Nothing
        Dim counter As Integer = -1
        Dim tomorrow As DateTime = DateAdd(DateInterval.Day, 1, Now)

        Dim today As String
        Dim tomorrowDay As String
        Dim yesterdayDay As String
        Dim dayafterTomorrow As String
        Dim dayAfterAfterTomorrow As String
        Dim eventRoot As String = "Win Market"
        Dim foundNode As eventTreeNode

        ' placeMarket only changes the market name searched for; the path, time and option filters
        ' are identical for both markets.
        If placeMarket = True Then
            eventRoot = "Place Market"
        End If

        ' Window example: a run at 15:30 on the 5th gives 00:00 on the 5th to 00:00 on the 6th.
        ' Both ends are kept by the >= and <= test below; for "T" there is no upper end.
        Dim startToday As New DateTime(Now.Year, Now.Month, Now.Day, 0, 0, 0)
        Dim endTomorrow As DateTime = DateAdd(DateInterval.Day, 1, startToday)

        ' Builds the day of month without a leading zero: day 5 formats as "05" and Mid drops the
        ' first character to leave "5", while day 15 keeps both digits.
        today = Format(Now.Day, "00")
        If today.Length = 2 And Mid(today, 1, 1) = "0" Then
            today = Mid(today, 2)
        End If

        ' Same trimming for the next day; DateAdd rolls over month ends, so on the last day of a
        ' month this gives "1".
        tomorrowDay = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")
        If tomorrowDay.Length = 2 And Mid(tomorrowDay, 1, 1) = "0" Then
            tomorrowDay = Mid(tomorrowDay, 2)
        End If

        ' Yesterday's day number, trimmed the same way; on the 1st it is the last day of the
        ' previous month, such as "30".
        yesterdayDay = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If yesterdayDay.Length = 2 And Mid(yesterdayDay, 1, 1) = "0" Then
            yesterdayDay = Mid(yesterdayDay, 2)
        End If

        dayafterTomorrow = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If dayafterTomorrow.Length = 2 And Mid(dayafterTomorrow, 1, 1) = "0" Then
            dayafterTomorrow = Mid(dayafterTomorrow, 2)
        End If

        dayAfterAfterTomorrow = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If dayAfterAfterTomorrow.Length = 2 And Mid(dayAfterAfterTomorrow, 1, 1) = "0" Then
            dayAfterAfterTomorrow = Mid(dayAfterAfterTomorrow, 2)
        End If

        ' Every node is scanned, and matches are kept in the order Module1.allNodes enumerates
        ' them; each entry's Value is converted to eventTreeNode.
        For Each node As DictionaryEntry In Module1.allNodes
            foundNode = node.Value

            Dim parts As String() = Split(foundNode.path, "\")
            ' Needs "Horse Racing" in the path plus the "\UK Racing\" segment, with a backslash on
            ' each side so only a whole segment matches. Mid takes the first eventRoot.Length
            ' characters of the event name, so longer names starting with "Win Market" match and
            ' shorter names cannot. VB's And evaluates every operand, so these tests do not guard
            ' one another.
            If InStr(foundNode.path, "Horse Racing") <> 0 And InStr(foundNode.path, "\UK Racing\") <> 0 And Mid(foundNode.bfEvent.eventName, 1, eventRoot.Length).Equals(eventRoot) = True And Not IsNothing(foundNode.bfEvent.startTime) Then
                ' The lower bound is midnight today for every option; for "T" the upper bound is
                ' skipped, so races on any later day reach the checks below.
                If foundNode.bfEvent.startTime >= startToday And (options = "T" Or foundNode.bfEvent.startTime <= endTomorrow) Then
                    Dim useMe As Boolean = False

                    ' The flags below are applied in order and can only switch useMe on, except
                    ' the "T" block, which overwrites it outright.
                    If options = "A" Then
                        useMe = True
                    End If

                    ' With quickPickOnlyToday off, every node in the window is selected; with it
                    ' on, only those isTodayEvent accepts. This branch never sets False, so it
                    ' cannot undo the "A" choice.
                    If My.Settings.quickPickOnlyToday = False Or (My.Settings.quickPickOnlyToday And isTodayEvent(foundNode.bfEvent.startTime)) Then
                        useMe = True
                    End If

                    ' For "T" the earlier flags are discarded. On a run during the 5th, a race at
                    ' 20:00 on the 5th compares as -1 against 23:59:59 and is dropped, while one
                    ' at 00:30 on the 6th compares as 1 and is kept.
                    If options = "T" Then
                        Dim todayEnd As New DateTime(Now.Year, Now.Month, Now.Day, 23, 59, 59)

                        If DateTime.Compare(foundNode.bfEvent.startTime, todayEnd) = 1 Then
                            useMe = True
                        Else
                            useMe = False
                        End If
                    End If

                    ' excludeNameIncluding has the final say from the node's display text; a False
                    ' return drops a node the flags selected.
                    If useMe = True Then
                        useMe = excludeNameIncluding(foundNode.Text)
                    End If

                    If useMe = True Then
                        ' Grows the array by one slot per match, copying the existing entries each
                        ' time, so counter always equals the last valid index.
                        counter += 1
                        ReDim Preserve returnBets(counter)
                        returnBets(counter) = foundNode
                    End If
                End If
            End If

        Next

        ' Nothing when no node matched, otherwise exactly counter + 1 entries.
        Return returnBets
    End Function

    ''' <summary>
    ''' Irish counterpart of the UK selector, with the same options, window and return rules, except
    ''' that the market name must equal eventRoot exactly.
    ''' </summary>
    Private Function getAllIREHorseRacingWinBetdaq(ByVal options As String, ByVal placeMarket As Boolean) As eventTreeNode()
        Dim returnBets() As eventTreeNode = Nothing
        Dim counter As Integer = -1
        Dim tomorrow As DateTime = DateAdd(DateInterval.Day, 1, Now)

        Dim today As String
        Dim tomorrowDay As String
        Dim yesterdayDay As String
        Dim dayafterTomorrow As String
        Dim dayAfterAfterTomorrow As String
        Dim eventRoot As String = "Win Market"
        Dim foundNode As eventTreeNode

        If placeMarket = True Then
            eventRoot = "Place Market"
        End If

        ' Start of the current local day; endTomorrow is exactly 24 hours later, taken from this
        ' value rather than from Now.
        Dim startToday As New DateTime(Now.Year, Now.Month, Now.Day, 0, 0, 0)
        Dim endTomorrow As DateTime = DateAdd(DateInterval.Day, 1, startToday)

        today = Format(Now.Day, "00")
        If today.Length = 2 And Mid(today, 1, 1) = "0" Then
            today = Mid(today, 2)
        End If

        tomorrowDay = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")
        If tomorrowDay.Length = 2 And Mid(tomorrowDay, 1, 1) = "0" Then
            tomorrowDay = Mid(tomorrowDay, 2)
        End If

        yesterdayDay = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If yesterdayDay.Length = 2 And Mid(yesterdayDay, 1, 1) = "0" Then
            yesterdayDay = Mid(yesterdayDay, 2)
        End If

        dayafterTomorrow = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If dayafterTomorrow.Length = 2 And Mid(dayafterTomorrow, 1, 1) = "0" Then
            dayafterTomorrow = Mid(dayafterTomorrow, 2)
        End If

        dayAfterAfterTomorrow = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If dayAfterAfterTomorrow.Length = 2 And Mid(dayAfterAfterTomorrow, 1, 1) = "0" Then
            dayAfterAfterTomorrow = Mid(dayAfterAfterTomorrow, 2)
        End If

        For Each node As DictionaryEntry In Module1.allNodes
            foundNode = node.Value

            Dim parts As String() = Split(foundNode.path, "\")
            ' Requires the "\Irish Racing\" segment and an eventName equal to eventRoot. A name
            ' that is "Win Market" followed by more text is skipped here, though the UK and
            ' Australian selectors accept it.
            If InStr(foundNode.path, "Horse Racing") <> 0 And InStr(foundNode.path, "\Irish Racing\") <> 0 And foundNode.bfEvent.eventName = eventRoot And Not IsNothing(foundNode.bfEvent.startTime) Then
                If foundNode.bfEvent.startTime >= startToday And (options = "T" Or foundNode.bfEvent.startTime <= endTomorrow) Then
                    Dim useMe As Boolean = False

                    If options = "A" Then
                        useMe = True
                    End If

                    ' Or and And do not short-circuit, so isTodayEvent runs for every node
                    ' reaching this line, even when the setting is off.
                    If My.Settings.quickPickOnlyToday = False Or (My.Settings.quickPickOnlyToday And isTodayEvent(foundNode.bfEvent.startTime)) Then
                        useMe = True
                    End If

                    If options = "T" Then
                        ' todayEnd is rebuilt from Now for each node; it has no fractional second,
                        ' so a start at 23:59:59.5 counts as after it.
                        Dim todayEnd As New DateTime(Now.Year, Now.Month, Now.Day, 23, 59, 59)

                        If DateTime.Compare(foundNode.bfEvent.startTime, todayEnd) = 1 Then
                            useMe = True
                        Else
                            useMe = False
                        End If
                    End If

                    If useMe = True Then
                        ' The node's Text, not bfEvent.eventName, is what the exclusion check
                        ' receives.
                        useMe = excludeNameIncluding(foundNode.Text)
                    End If

                    If useMe = True Then
                        counter += 1
                        ReDim Preserve returnBets(counter)
                        returnBets(counter) = foundNode
                    End If
                End If
            End If

        Next

        ' Same Nothing-on-empty contract as the UK selector.
        Return returnBets
    End Function

    ''' <summary>
    ''' French counterpart, matching the "\French Racing\" segment and an exact market name;
    ''' otherwise it filters and returns as the UK selector does.
    ''' </summary>
    Private Function getAllFRAHorseRacingWinBetdaq(ByVal options As String, ByVal placeMarket As Boolean) As eventTreeNode()
        Dim returnBets() As eventTreeNode = Nothing
        Dim counter As Integer = -1
        Dim tomorrow As DateTime = DateAdd(DateInterval.Day, 1, Now)

        Dim today As String
        Dim tomorrowDay As String
        Dim yesterdayDay As String
        Dim dayafterTomorrow As String
        Dim dayAfterAfterTomorrow As String
        Dim eventRoot As String = "Win Market"
        Dim foundNode As eventTreeNode

        If placeMarket = True Then
            eventRoot = "Place Market"
        End If

        ' With option "T" only this midnight bound applies, so a race three days ahead still
        ' reaches the option checks.
        Dim startToday As New DateTime(Now.Year, Now.Month, Now.Day, 0, 0, 0)
        Dim endTomorrow As DateTime = DateAdd(DateInterval.Day, 1, startToday)

        today = Format(Now.Day, "00")
        If today.Length = 2 And Mid(today, 1, 1) = "0" Then
            today = Mid(today, 2)
        End If

        tomorrowDay = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")
        If tomorrowDay.Length = 2 And Mid(tomorrowDay, 1, 1) = "0" Then
            tomorrowDay = Mid(tomorrowDay, 2)
        End If

        yesterdayDay = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If yesterdayDay.Length = 2 And Mid(yesterdayDay, 1, 1) = "0" Then
            yesterdayDay = Mid(yesterdayDay, 2)
        End If

        dayafterTomorrow = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If dayafterTomorrow.Length = 2 And Mid(dayafterTomorrow, 1, 1) = "0" Then
            dayafterTomorrow = Mid(dayafterTomorrow, 2)
        End If

        dayAfterAfterTomorrow = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If dayAfterAfterTomorrow.Length = 2 And Mid(dayAfterAfterTomorrow, 1, 1) = "0" Then
            dayAfterAfterTomorrow = Mid(dayAfterAfterTomorrow, 2)
        End If

        For Each node As DictionaryEntry In Module1.allNodes
            foundNode = node.Value

            Dim parts As String() = Split(foundNode.path, "\")
            ' InStr returns a 1-based position, or 0 when the text is absent, which is why each
            ' test is against 0.
            If InStr(foundNode.path, "Horse Racing") <> 0 And InStr(foundNode.path, "\French Racing\") <> 0 And foundNode.bfEvent.eventName = eventRoot And Not IsNothing(foundNode.bfEvent.startTime) Then
                If foundNode.bfEvent.startTime >= startToday And (options = "T" Or foundNode.bfEvent.startTime <= endTomorrow) Then
                    Dim useMe As Boolean = False

                    If options = "A" Then
                        useMe = True
                    End If

                    ' Example with options "" and quickPickOnlyToday on: a race at 10:00 tomorrow
                    ' passes the window but stays unselected unless isTodayEvent accepts it.
                    If My.Settings.quickPickOnlyToday = False Or (My.Settings.quickPickOnlyToday And isTodayEvent(foundNode.bfEvent.startTime)) Then
                        useMe = True
                    End If

                    If options = "T" Then
                        Dim todayEnd As New DateTime(Now.Year, Now.Month, Now.Day, 23, 59, 59)

                        If DateTime.Compare(foundNode.bfEvent.startTime, todayEnd) = 1 Then
                            useMe = True
                        Else
                            useMe = False
                        End If
                    End If

                    If useMe = True Then
                        useMe = excludeNameIncluding(foundNode.Text)
                    End If

                    If useMe = True Then
                        ' Array growth is the same as in the other selectors; counter + 1 is the
                        ' final length.
                        counter += 1
                        ReDim Preserve returnBets(counter)
                        returnBets(counter) = foundNode
                    End If
                End If
            End If

        Next

        Return returnBets
    End Function

    ''' <summary>
    ''' Australian counterpart, using a prefix match on the market name like the UK selector.
    ''' </summary>
    Private Function getAllAUSHorseRacingWinBetdaq(ByVal options As String, ByVal placeMarket As Boolean) As eventTreeNode()
        Dim returnBets() As eventTreeNode = Nothing
        Dim counter As Integer = -1
        Dim tomorrow As DateTime = DateAdd(DateInterval.Day, 1, Now)

        Dim today As String
        Dim tomorrowDay As String
        Dim yesterdayDay As String
        Dim dayafterTomorrow As String
        Dim dayAfterAfterTomorrow As String
        Dim eventRoot As String = "Win Market"
        Dim foundNode As eventTreeNode

        If placeMarket = True Then
            eventRoot = "Place Market"
        End If

        ' startToday comes from Now, the local clock, and startTime is compared against it without
        ' any conversion.
        Dim startToday As New DateTime(Now.Year, Now.Month, Now.Day, 0, 0, 0)
        Dim endTomorrow As DateTime = DateAdd(DateInterval.Day, 1, startToday)

        today = Format(Now.Day, "00")
        If today.Length = 2 And Mid(today, 1, 1) = "0" Then
            today = Mid(today, 2)
        End If

        tomorrowDay = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")
        If tomorrowDay.Length = 2 And Mid(tomorrowDay, 1, 1) = "0" Then
            tomorrowDay = Mid(tomorrowDay, 2)
        End If

        yesterdayDay = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If yesterdayDay.Length = 2 And Mid(yesterdayDay, 1, 1) = "0" Then
            yesterdayDay = Mid(yesterdayDay, 2)
        End If

        dayafterTomorrow = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If dayafterTomorrow.Length = 2 And Mid(dayafterTomorrow, 1, 1) = "0" Then
            dayafterTomorrow = Mid(dayafterTomorrow, 2)
        End If

        dayAfterAfterTomorrow = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If dayAfterAfterTomorrow.Length = 2 And Mid(dayAfterAfterTomorrow, 1, 1) = "0" Then
            dayAfterAfterTomorrow = Mid(dayAfterAfterTomorrow, 2)
        End If

        For Each node As DictionaryEntry In Module1.allNodes
            foundNode = node.Value

            Dim parts As String() = Split(foundNode.path, "\")
            ' Path must contain "\Australian Racing\"; when placeMarket is True, any name starting
            ' with "Place Market" qualifies.
            If InStr(foundNode.path, "Horse Racing") <> 0 And InStr(foundNode.path, "\Australian Racing\") <> 0 And Mid(foundNode.bfEvent.eventName, 1, eventRoot.Length).Equals(eventRoot) = True And Not IsNothing(foundNode.bfEvent.startTime) Then
                If foundNode.bfEvent.startTime >= startToday And (options = "T" Or foundNode.bfEvent.startTime <= endTomorrow) Then
                    Dim useMe As Boolean = False

                    If options = "A" Then
                        useMe = True
                    End If

                    If My.Settings.quickPickOnlyToday = False Or (My.Settings.quickPickOnlyToday And isTodayEvent(foundNode.bfEvent.startTime)) Then
                        useMe = True
                    End If

                    If options = "T" Then
                        Dim todayEnd As New DateTime(Now.Year, Now.Month, Now.Day, 23, 59, 59)

                        ' The result is tested for exactly 1, so a start time equal to 23:59:59
                        ' gives 0 and is dropped.
                        If DateTime.Compare(foundNode.bfEvent.startTime, todayEnd) = 1 Then
                            useMe = True
                        Else
                            useMe = False
                        End If
                    End If

                    If useMe = True Then
                        useMe = excludeNameIncluding(foundNode.Text)
                    End If

                    If useMe = True Then
                        counter += 1
                        ' Appends in scan order; earlier entries keep their positions across each
                        ' ReDim Preserve.
                        ReDim Preserve returnBets(counter)
                        returnBets(counter) = foundNode
                    End If
                End If
            End If

        Next

        ' Nothing when no Australian market passed every filter.
        Return returnBets
    End Function


End Class
