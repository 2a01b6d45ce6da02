Imports System.IO
Imports Newtonsoft
Imports Betting_Assistant.HorseRacing_BzApi
Imports Betting_Assistant.HorseRacing_PuntingForm
Imports Betting_Assistant.HorseRacing_TheRacingApi

Partial Public Class MyTreeView
    Inherits TreeView


#Region "market catalogue stuff"



    ''' <summary>
    ''' Collects cached greyhound events whose path holds a day number from yesterday to three days
    ''' ahead. The option ("A", "T" or other), the today-only setting and the exclusion list then
    ''' filter them. Market type and country are filtered last through apiObj.
    ''' </summary>
    Public Function getAllGreyhoundsBetfair(options As String, marketType As String, country As String) As eventTreeNode()

        'existing one only returns todays greyhounds - this returns all but filters by option

        Dim thisEventNode As eventTreeNode

        'This function returns all adds a filter on the end to ignore cards added in the past
        Dim listOfMarketsFiltered() As eventTreeNode = Nothing
        ' Starts at -1 so the first match lands at index 0.
        Dim listIndex As Integer = -1

        Dim tomorrow As Date = DateAdd(DateInterval.Day, 1, Now)

        '---------------------------------------------

        Dim todayDayIs As String = Format(Now.Day, "00")
        ' Format pads to two digits and this strips the leading zero again, so day 7 ends as "7"
        ' and day 12 stays "12". This is the form searched for in the path segment.
        If todayDayIs.Length = 2 And Mid(todayDayIs, 1, 1) = "0" Then
            todayDayIs = Mid(todayDayIs, 2)
        End If

        Dim tomorrowDayIs As String = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")
        If tomorrowDayIs.Length = 2 And Mid(tomorrowDayIs, 1, 1) = "0" Then
            tomorrowDayIs = Mid(tomorrowDayIs, 2)
        End If

        Dim yesterdayDayIs As String = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If yesterdayDayIs.Length = 2 And Mid(yesterdayDayIs, 1, 1) = "0" Then
            yesterdayDayIs = Mid(yesterdayDayIs, 2)
        End If

        Dim twoDaysHenceDayIs As String = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If twoDaysHenceDayIs.Length = 2 And Mid(twoDaysHenceDayIs, 1, 1) = "0" Then
            twoDaysHenceDayIs = Mid(twoDaysHenceDayIs, 2)
        End If

        Dim threeDaysHenceDayIs As String = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If threeDaysHenceDayIs.Length = 2 And Mid(threeDaysHenceDayIs, 1, 1) = "0" Then
            threeDaysHenceDayIs = Mid(threeDaysHenceDayIs, 2)
        End If

        '----------------------------------------------

        For Each row As DictionaryEntry In allNodes
            ' Every value in allNodes must be an eventTreeNode, as it is assigned without a check.
            thisEventNode = row.Value

            ' The node path is backslash-separated. Only paths of exactly four segments pass the
            ' greyhound check, and index 3 is the segment searched for day numbers.
            Dim nodesplit() As String = Split(thisEventNode.path, "\")

            'following code filters the path for the date - in case there is something like "greyhounds cures racing" as it will add we
            'also use is nothing filter to avoid null dates

            If (InStr(thisEventNode.path.ToUpper, "GREYHOUND RACING") <> 0) And (nodesplit.Length = 4) And (Not IsNothing(thisEventNode.bfEvent.startTime)) Then


                ' Matching is a whole-number test on the fourth path segment, not a date parse.
                ' Day 5 becomes "5", which must stand alone as a number, so "15" or "25" do not match. The first operand
                ' repeats inside the brackets, so only the five day checks decide.
                If hasDayNumber(nodesplit(3), todayDayIs) Or (hasDayNumber(nodesplit(3), todayDayIs) Or hasDayNumber(nodesplit(3), tomorrowDayIs) Or hasDayNumber(nodesplit(3), yesterdayDayIs) Or hasDayNumber(nodesplit(3), twoDaysHenceDayIs) Or hasDayNumber(nodesplit(3), threeDaysHenceDayIs)) Then
                    '-----------------------------------------------------------------

                    Dim foundDate As Boolean = False

                    'lets now filter extra events from here !!! as we already have the marketnode - maybe more efficient
                    If options = "A" Then

                        foundDate = True
                    End If

                    ' This step can only set foundDate to True, never clear it. So after option
                    ' "A" it is still True whatever the setting says. For any other option it
                    ' decides on its own until the "T" step runs.
                    If My.Settings.quickPickOnlyToday = False Or (My.Settings.quickPickOnlyToday = True And isTodayEvent(thisEventNode.bfEvent.startTime)) Then


                        foundDate = True
                    End If

                    ' This runs after the "A" and setting steps and overwrites their result. With
                    ' "T", only the start-time comparison decides.
                    If options = "T" Then
                        ' Built from Now on each pass, so the cut-off follows the clock while the
                        ' loop runs.
                        Dim todayAt2359pm As New DateTime(Now.Year, Now.Month, Now.Day, 23, 59, 59)

                        ' Compare returns 1 only when the start time is strictly later than
                        ' 23:59:59 today. So "T" keeps events from tomorrow onward and drops
                        ' everything earlier today.
                        foundDate = DateTime.Compare(thisEventNode.bfEvent.startTime, todayAt2359pm) = 1
                    End If


                    ' The exclusion list is consulted only once a date test has passed. Its result
                    ' replaces foundDate, so a name match removes the event.
                    If foundDate Then foundDate = Me.excludeNameIncluding(thisEventNode.Text)

                    ' A node is added only when both the date tests and the exclusion check left
                    ' this True.
                    If foundDate = True Then
                        listIndex = listIndex + 1
                        ' The array grows by one slot per match. When nothing matches it stays
                        ' Nothing, and that Nothing is what goes on.
                        ReDim Preserve listOfMarketsFiltered(listIndex)
                        listOfMarketsFiltered(listIndex) = thisEventNode
                    End If


                End If 'todayDayis
            End If 'greyhounds racing


        Next

        ' Market type and country are applied after the date and name filters, on the already
        ' reduced list.
        Return apiObj.filterByMarketType(listOfMarketsFiltered, marketType, country)

    End Function

    ''' <summary>
    ''' Returns UK greyhound events whose event name equals the chosen market label and which start
    ''' within today's window (from today on for "T"). Date options and exclusions then filter them. Returns Nothing when
    ''' none match.
    ''' </summary>
    Private Function getAllUKGreyhoundsWinBetdaq(options As String, placeMarket As Boolean, forecastMarket As Boolean) As eventTreeNode()

        Dim thisEventNode As eventTreeNode

        'This function returns all adds a filter on the end to ignore cards added in the past
        Dim listOfMarketsFiltered() As eventTreeNode = Nothing
        Dim listIndex As Integer = -1

        Dim tomorrow As Date = DateAdd(DateInterval.Day, 1, Now)

        '---------------------------------------------

        Dim marketType As String = "WIN MARKET"
        If placeMarket = True Then marketType = "PLACE MARKET"
        ' Forecast is assigned last, so it wins when both flags are True. The label must equal the
        ' uppercased event name exactly.
        If forecastMarket = True Then marketType = "FORECAST MARKET"

        ' The window runs from midnight today to midnight tomorrow, inclusive at both ends, and has
        ' no upper end for "T". An event at exactly 00:00:00 tomorrow is kept.
        Dim todayDate As New DateTime(Now.Year, Now.Month, Now.Day, 0, 0, 0)
        Dim tomorrowDate As Date = DateAdd(DateInterval.Day, 1, todayDate)


        Dim todayDayIs As String = Format(Now.Day, "00")
        If todayDayIs.Length = 2 And Mid(todayDayIs, 1, 1) = "0" Then
            todayDayIs = Mid(todayDayIs, 2)
        End If

        Dim tomorrowDayIs As String = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")
        If tomorrowDayIs.Length = 2 And Mid(tomorrowDayIs, 1, 1) = "0" Then
            tomorrowDayIs = Mid(tomorrowDayIs, 2)
        End If

        Dim yesterdayDayIs As String = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If yesterdayDayIs.Length = 2 And Mid(yesterdayDayIs, 1, 1) = "0" Then
            yesterdayDayIs = Mid(yesterdayDayIs, 2)
        End If

        Dim twoDaysHenceDayIs As String = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If twoDaysHenceDayIs.Length = 2 And Mid(twoDaysHenceDayIs, 1, 1) = "0" Then
            twoDaysHenceDayIs = Mid(twoDaysHenceDayIs, 2)
        End If

        Dim threeDaysHenceDayIs As String = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If threeDaysHenceDayIs.Length = 2 And Mid(threeDaysHenceDayIs, 1, 1) = "0" Then
            threeDaysHenceDayIs = Mid(threeDaysHenceDayIs, 2)
        End If

        '----------------------------------------------

        For Each row As DictionaryEntry In allNodes
            thisEventNode = row.Value

            ' The region test further down combines its operands with And, which does not
            ' short-circuit. So path, bfEvent and eventName are read for every node and must not
            ' be Nothing. Only the start-time window after AndAlso is skipped when the first group
            ' fails.
            Dim nodesplit() As String = Split(thisEventNode.path, "\")

            'following code filters the path for the date - in case there is something like "greyhounds cures racing" as it will add we
            'also use is nothing filter to avoid null dates

            If ((InStr(thisEventNode.path.ToUpper, "UK GREYHOUND RACING") <> 0) And ((InStr(thisEventNode.path.ToUpper, "DAILY CARDS") <> 0) Or (InStr(thisEventNode.path.ToUpper, "RPTV") <> 0) Or (True = True)) And (thisEventNode.bfEvent.eventName.ToUpper = marketType) And Not IsNothing(thisEventNode.bfEvent.startTime)) AndAlso ((thisEventNode.bfEvent.startTime >= todayDate) And (options = "T" Or thisEventNode.bfEvent.startTime <= tomorrowDate)) Then


                '-----------------------------------------------------------------

                Dim foundDate As Boolean = False

                'lets now filter extra events from here !!! as we already have the marketnode - maybe more efficient
                If options = "A" Then
                    foundDate = True
                End If

                If My.Settings.quickPickOnlyToday = False Or (My.Settings.quickPickOnlyToday = True And isTodayEvent(thisEventNode.bfEvent.startTime)) Then

                    foundDate = True
                End If

                ' As above, "T" overwrites the earlier steps and keeps only events after 23:59:59
                ' today, that is tomorrow's and later ones.
                If options = "T" Then
                    Dim todayAt2359pm As New DateTime(Now.Year, Now.Month, Now.Day, 23, 59, 59)

                    foundDate = DateTime.Compare(thisEventNode.bfEvent.startTime, todayAt2359pm) = 1
                End If


                If foundDate Then foundDate = Me.excludeNameIncluding(thisEventNode.Text)

                If foundDate = True Then
                    listIndex = listIndex + 1
                    ReDim Preserve listOfMarketsFiltered(listIndex)
                    listOfMarketsFiltered(listIndex) = thisEventNode
                End If


            End If 'greyhounds racing


        Next

        Return listOfMarketsFiltered

    End Function
    ''' <summary>
    ''' Same rules as the UK version, matched on the Australian greyhound path instead.
    ''' </summary>
    Private Function getAllAUSGreyhoundsWinBetdaq(options As String, placeMarket As Boolean, forecastMarket As Boolean) As eventTreeNode()

        Dim thisEventNode As eventTreeNode

        'This function returns all adds a filter on the end to ignore cards added in the past
        Dim listOfMarketsFiltered() As eventTreeNode = Nothing
        Dim listIndex As Integer = -1

        Dim tomorrow As Date = DateAdd(DateInterval.Day, 1, Now)

        '---------------------------------------------

        Dim marketType As String = "WIN MARKET"
        If placeMarket = True Then marketType = "PLACE MARKET"
        If forecastMarket = True Then marketType = "FORECAST MARKET"

        Dim todayDate As New DateTime(Now.Year, Now.Month, Now.Day, 0, 0, 0)
        Dim tomorrowDate As Date = DateAdd(DateInterval.Day, 1, todayDate)


        Dim todayDayIs As String = Format(Now.Day, "00")
        If todayDayIs.Length = 2 And Mid(todayDayIs, 1, 1) = "0" Then
            todayDayIs = Mid(todayDayIs, 2)
        End If

        Dim tomorrowDayIs As String = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")
        If tomorrowDayIs.Length = 2 And Mid(tomorrowDayIs, 1, 1) = "0" Then
            tomorrowDayIs = Mid(tomorrowDayIs, 2)
        End If

        Dim yesterdayDayIs As String = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If yesterdayDayIs.Length = 2 And Mid(yesterdayDayIs, 1, 1) = "0" Then
            yesterdayDayIs = Mid(yesterdayDayIs, 2)
        End If

        Dim twoDaysHenceDayIs As String = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If twoDaysHenceDayIs.Length = 2 And Mid(twoDaysHenceDayIs, 1, 1) = "0" Then
            twoDaysHenceDayIs = Mid(twoDaysHenceDayIs, 2)
        End If

        Dim threeDaysHenceDayIs As String = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If threeDaysHenceDayIs.Length = 2 And Mid(threeDaysHenceDayIs, 1, 1) = "0" Then
            threeDaysHenceDayIs = Mid(threeDaysHenceDayIs, 2)
        End If

        '----------------------------------------------

        For Each row As DictionaryEntry In allNodes
            thisEventNode = row.Value

            Dim nodesplit() As String = Split(thisEventNode.path, "\")

            'following code filters the path for the date - in case there is something like "greyhounds cures racing" as it will add we
            'also use is nothing filter to avoid null dates

            If ((InStr(thisEventNode.path.ToUpper, "AUSTRALIAN GREYHOUND RACING") <> 0) And ((InStr(thisEventNode.path.ToUpper, "DAILY CARDS") <> 0) Or (InStr(thisEventNode.path.ToUpper, "RPTV") <> 0) Or (True = True)) And (thisEventNode.bfEvent.eventName.ToUpper = marketType) And Not IsNothing(thisEventNode.bfEvent.startTime)) AndAlso ((thisEventNode.bfEvent.startTime >= todayDate) And (options = "T" Or thisEventNode.bfEvent.startTime <= tomorrowDate)) Then


                '-----------------------------------------------------------------

                Dim foundDate As Boolean = False

                'lets now filter extra events from here !!! as we already have the marketnode - maybe more efficient
                If options = "A" Then
                    foundDate = True
                End If

                If My.Settings.quickPickOnlyToday = False Or (My.Settings.quickPickOnlyToday = True And isTodayEvent(thisEventNode.bfEvent.startTime)) Then

                    foundDate = True
                End If

                If options = "T" Then
                    Dim todayAt2359pm As New DateTime(Now.Year, Now.Month, Now.Day, 23, 59, 59)

                    foundDate = DateTime.Compare(thisEventNode.bfEvent.startTime, todayAt2359pm) = 1
                End If


                If foundDate Then foundDate = Me.excludeNameIncluding(thisEventNode.Text)

                If foundDate = True Then
                    listIndex = listIndex + 1
                    ReDim Preserve listOfMarketsFiltered(listIndex)
                    listOfMarketsFiltered(listIndex) = thisEventNode
                End If

            End If 'greyhounds racing


        Next

        Return listOfMarketsFiltered

    End Function
    ''' <summary>
    ''' Same rules as the UK version, matched on the Irish greyhound path instead.
    ''' </summary>
    Private Function getAllIREGreyhoundsWinBetdaq(options As String, placeMarket As Boolean, forecastMarket As Boolean) As eventTreeNode()

        Dim thisEventNode As eventTreeNode

        'This function returns all adds a filter on the end to ignore cards added in the past
        Dim listOfMarketsFiltered() As eventTreeNode = Nothing
        Dim listIndex As Integer = -1

        Dim tomorrow As Date = DateAdd(DateInterval.Day, 1, Now)

        '---------------------------------------------

        Dim marketType As String = "WIN MARKET"
        If placeMarket = True Then marketType = "PLACE MARKET"
        If forecastMarket = True Then marketType = "FORECAST MARKET"

        Dim todayDate As New DateTime(Now.Year, Now.Month, Now.Day, 0, 0, 0)
        Dim tomorrowDate As Date = DateAdd(DateInterval.Day, 1, todayDate)


        Dim todayDayIs As String = Format(Now.Day, "00")
        If todayDayIs.Length = 2 And Mid(todayDayIs, 1, 1) = "0" Then
            todayDayIs = Mid(todayDayIs, 2)
        End If

        Dim tomorrowDayIs As String = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")
        If tomorrowDayIs.Length = 2 And Mid(tomorrowDayIs, 1, 1) = "0" Then
            tomorrowDayIs = Mid(tomorrowDayIs, 2)
        End If

        Dim yesterdayDayIs As String = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If yesterdayDayIs.Length = 2 And Mid(yesterdayDayIs, 1, 1) = "0" Then
            yesterdayDayIs = Mid(yesterdayDayIs, 2)
        End If

        Dim twoDaysHenceDayIs As String = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If twoDaysHenceDayIs.Length = 2 And Mid(twoDaysHenceDayIs, 1, 1) = "0" Then
            twoDaysHenceDayIs = Mid(twoDaysHenceDayIs, 2)
        End If

        Dim threeDaysHenceDayIs As String = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If threeDaysHenceDayIs.Length = 2 And Mid(threeDaysHenceDayIs, 1, 1) = "0" Then
            threeDaysHenceDayIs = Mid(threeDaysHenceDayIs, 2)
        End If

        '----------------------------------------------

        For Each row As DictionaryEntry In allNodes
            thisEventNode = row.Value

            Dim nodesplit() As String = Split(thisEventNode.path, "\")

            'following code filters the path for the date - in case there is something like "greyhounds cures racing" as it will add we
            'also use is nothing filter to avoid null dates

            If ((InStr(thisEventNode.path.ToUpper, "IRISH GREYHOUND RACING") <> 0) And ((InStr(thisEventNode.path.ToUpper, "DAILY CARDS") <> 0) Or (InStr(thisEventNode.path.ToUpper, "RPTV") <> 0) Or (True = True)) And (thisEventNode.bfEvent.eventName.ToUpper = marketType) And Not IsNothing(thisEventNode.bfEvent.startTime)) AndAlso ((thisEventNode.bfEvent.startTime >= todayDate) And (options = "T" Or thisEventNode.bfEvent.startTime <= tomorrowDate)) Then


                '-----------------------------------------------------------------

                Dim foundDate As Boolean = False

                'lets now filter extra events from here !!! as we already have the marketnode - maybe more efficient
                If options = "A" Then
                    foundDate = True
                End If

                If My.Settings.quickPickOnlyToday = False Or (My.Settings.quickPickOnlyToday = True And isTodayEvent(thisEventNode.bfEvent.startTime)) Then

                    foundDate = True
                End If

                If options = "T" Then
                    Dim todayAt2359pm As New DateTime(Now.Year, Now.Month, Now.Day, 23, 59, 59)

                    foundDate = DateTime.Compare(thisEventNode.bfEvent.startTime, todayAt2359pm) = 1
                End If


                If foundDate Then foundDate = Me.excludeNameIncluding(thisEventNode.Text)

                If foundDate = True Then
                    listIndex = listIndex + 1
                    ReDim Preserve listOfMarketsFiltered(listIndex)
                    listOfMarketsFiltered(listIndex) = thisEventNode
                End If


            End If 'greyhounds racing


        Next

        Return listOfMarketsFiltered

    End Function
    Public Function getAllAUSGreyhoundsWin(options As String) As eventTreeNode()

        ' compileExchange is 2. So this always returns the Betdaq AUS win list with
        ' place and forecast off.
        Select Case compileExchange
            Case = 1
                Return getAllAUSGreyhoundsWinBetfair(options)
            Case = 2
                Return getAllAUSGreyhoundsWinBetdaq(options, False, False)
            Case = 3
                Return Nothing
            Case Else
                Return Nothing
        End Select

    End Function

#End Region

End Class
