' Builds arrays of eventTreeNode for RSA and NZL horse racing and for greyhounds, choosing a
' lookup by the value of compileExchange. The public dispatchers send each request either to a
' Betfair walk in this class or to a Betdaq lookup, and return Nothing for values they have no
' case for. Each Betfair walk visits every entry of allNodes and keeps nodes with a four-segment
' path naming the sport and country whose last segment carries a day number from yesterday to
' three days ahead. It then applies the quickPickOnlyToday setting, the options code and
' excludeNameIncluding, in that order. Matches go into an array that stays Nothing when nothing
' passes, and the NZL walks hand that array to apiObj.filterByMarketType to narrow it to one
' market type.
Partial Public Class MyTreeView : Inherits TreeView

    ''' <summary>
    ''' Returns RSA horse racing nodes whose text does not contain TO BE PLACED in any letter case,
    ''' in the order allNodes enumerates them, and returns Nothing rather than an empty array when
    ''' none pass.
    ''' </summary>
    Private Function getAllRSAHorseRacingWinBetfair(options As String) As eventTreeNode()
        Dim node As eventTreeNode
        ' Stays Nothing until the first match; because crntIdx starts at -1, the first match
        ' resizes the array to index 0, giving it one element.
        Dim nodesFound As eventTreeNode() = Nothing
        Dim crntIdx As Integer = -1
        Dim tomorr As Date = DateAdd(DateInterval.Day, 1, Now)

        Dim crumbs As String()

        ' Each day number is formatted as two digits and then loses a leading zero. For example,
        ' the 5th gives "05" and then "5", while the 15th stays "15". These strings are then
        ' searched for as whole numbers, not next to other digits, in the fourth path segment.
        Dim tdy As String = Format(Now.Day, "00")
        If tdy.Length = 2 And Mid(tdy, 1, 1) = "0" Then tdy = Mid(tdy, 2)

        Dim tmrw As String = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")
        If tmrw.Length = 2 And Mid(tmrw, 1, 1) = "0" Then tmrw = Mid(tmrw, 2)

        ' On the 1st of a month this gives the previous month's last day, for example "31" on 1
        ' February, so the five-day window crosses month ends.
        Dim ytdy As String = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If ytdy.Length = 2 And Mid(ytdy, 1, 1) = "0" Then ytdy = Mid(ytdy, 2)

        Dim day2 As String = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If day2.Length = 2 And Mid(day2, 1, 1) = "0" Then day2 = Mid(day2, 2)

        ' Day numbers wrap the same way going forward: on the 30th of a 31-day month, three days
        ' ahead is the 2nd, giving "2".
        Dim day3 As String = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If day3.Length = 2 And Mid(day3, 1, 1) = "0" Then day3 = Mid(day3, 2)

        ' Every entry is visited. Each value must be an eventTreeNode, or the CType cast below
        ' throws.
        Dim de As IDictionaryEnumerator = allNodes.GetEnumerator()
        While de.MoveNext()
            node = CType(CType(de.Current, DictionaryEntry).Value, eventTreeNode)
            ' With the four-segment check below, crumbs(3) is the last path segment, where the day
            ' number is looked for. "\RSA\" must sit between two backslashes, so RSA as the first
            ' or last segment does not match.
            crumbs = Split(node.path, "\")
            ' VB And does not short-circuit, so every test here runs for every node. The IsNothing
            ' test on startTime guards the later CDate and isTodayEvent calls only through the
            ' nested If.
            If InStr(node.path, "Horse Racing") <> 0 And InStr(node.path, "\RSA\") <> 0 And crumbs.Length = 4 And InStr(node.Text.ToUpper(), "TO BE PLACED") = 0 And _
               Not IsNothing(node.bfEvent.startTime) Then
                ' Passes when the last segment holds any of the five day numbers, from yesterday
                ' through three days ahead.
                If (hasDayNumber(crumbs(3), tdy)) Or _
                    (hasDayNumber(crumbs(3), tdy) Or hasDayNumber(crumbs(3), tmrw) Or hasDayNumber(crumbs(3), ytdy) Or hasDayNumber(crumbs(3), day2) _
                    Or hasDayNumber(crumbs(3), day3)) Then

                    ' Assigning 0 to a Boolean gives False.
                    Dim incl As Boolean = 0
                    If options = "A" Then
                        incl = True 'all meetings
                    End If
                    ' When quickPickOnlyToday is False, this branch fires for every node, so the
                    ' "A" check above changes nothing. Only with the setting True does "A" admit
                    ' nodes that isTodayEvent rejects.
                    If My.Settings.quickPickOnlyToday = False Or (My.Settings.quickPickOnlyToday = True And isTodayEvent(node.bfEvent.startTime) = True) Then
                        incl = True 'only todays meetings & options = today
                    End If
                    ' Runs after the two checks above and overwrites what they set. With "T", a
                    ' node is kept only when its start time is later than 23:59:59 today, whatever
                    ' the setting says.
                    If options = "T" Then
                        Dim tonight As DateTime = New DateTime(Now.Year, Now.Month, Now.Day, 23, 59, 59)
                        incl = (CDate(node.bfEvent.startTime) > tonight)
                        'remainder of todat
                    End If
                    ' excludeNameIncluding is called only for nodes already included, and its
                    ' Boolean result becomes the final decision.
                    If incl Then incl = excludeNameIncluding(node.Text) 'excludes certain meetings & races
                    If incl Then
                        'add. includes option to get all uk/irl & international meetings 
                        crntIdx = crntIdx + 1
                        ' ReDim Preserve allocates a new array and copies the old elements on each
                        ' match, so the array always holds exactly crntIdx + 1 nodes.
                        ReDim Preserve nodesFound(crntIdx)
                        nodesFound(crntIdx) = node
                    End If
                End If
            End If
        End While
        Return nodesFound
    End Function

    Public Function getAllRSAHorseRacingPlace(options As String) As eventTreeNode()
        ' compileExchange is 2, so this returns the Betdaq win lookup with True as its
        ' second argument. The NZL and greyhound wrappers pass True in the same position for place
        ' markets.
        Select Case compileExchange

            ' Case 1 passes market type and country with their double-quote characters included,
            ' in the form the Betfair lookups compare against.
            Case = 1

                Return getAllHorseRacingBetfair(options, """PLACE""", """ZA""")
            Case = 2
                Return getAllRSAHorseRacingWinBetdaq(options, True)
            Case = 3
                Return getAllRSAHorseRacingWinBetdaq(options, True)
            Case Else
                ' Any compileExchange value other than 1, 2 or 3 yields Nothing.
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Same walk as the RSA win lookup, with the text test reversed: a node is kept only when its
    ''' upper-cased text contains TO BE PLACED.
    ''' </summary>
    Private Function getAllRSAHorseRacingPlaceBetfair(options As String) As eventTreeNode()
        Dim node As eventTreeNode
        Dim nodesFound As eventTreeNode() = Nothing
        Dim crntIdx As Integer = -1
        Dim tomorr As Date = DateAdd(DateInterval.Day, 1, Now)

        Dim crumbs As String()

        Dim tdy As String = Format(Now.Day, "00")
        If tdy.Length = 2 And Mid(tdy, 1, 1) = "0" Then tdy = Mid(tdy, 2)

        Dim tmrw As String = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")
        If tmrw.Length = 2 And Mid(tmrw, 1, 1) = "0" Then tmrw = Mid(tmrw, 2)

        Dim ytdy As String = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If ytdy.Length = 2 And Mid(ytdy, 1, 1) = "0" Then ytdy = Mid(ytdy, 2)

        Dim day2 As String = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If day2.Length = 2 And Mid(day2, 1, 1) = "0" Then day2 = Mid(day2, 2)

        Dim day3 As String = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If day3.Length = 2 And Mid(day3, 1, 1) = "0" Then day3 = Mid(day3, 2)

        Dim de As IDictionaryEnumerator = allNodes.GetEnumerator()
        While de.MoveNext()
            node = CType(CType(de.Current, DictionaryEntry).Value, eventTreeNode)
            crumbs = Split(node.path, "\")
            If InStr(node.path, "Horse Racing") <> 0 And InStr(node.path, "\RSA\") <> 0 And crumbs.Length = 4 And InStr(node.Text.ToUpper(), "TO BE PLACED") <> 0 And _
               Not IsNothing(node.bfEvent.startTime) Then
                ' Same five-day test as the win lookup: any of yesterday, today or the next three
                ' day numbers in the last path segment qualifies.
                If hasDayNumber(crumbs(3), tdy) Or _
                    (hasDayNumber(crumbs(3), tdy) Or hasDayNumber(crumbs(3), tmrw) Or hasDayNumber(crumbs(3), ytdy) Or hasDayNumber(crumbs(3), day2) Or hasDayNumber(crumbs(3), day3)) Then

                    Dim incl As Boolean = False
                    If options = "A" Then
                        incl = True 'all meetings
                    End If
                    If My.Settings.quickPickOnlyToday = False Or (My.Settings.quickPickOnlyToday = True And isTodayEvent(node.bfEvent.startTime) = True) Then
                        incl = True 'only todays meetings & options = today
                    End If
                    If options = "T" Then
                        Dim tonight As DateTime = New DateTime(Now.Year, Now.Month, Now.Day, 23, 59, 59)
                        ' As in the win lookup, options "T" overrides both the "A" check and the
                        ' quickPickOnlyToday check above.
                        incl = (CDate(node.bfEvent.startTime) > tonight)
                        'remainder of todat
                    End If
                    If incl Then incl = excludeNameIncluding(node.Text) 'excludes certain meetings & races
                    If incl Then
                        'add. includes option to get all uk/irl & international meetings 
                        crntIdx = crntIdx + 1
                        ReDim Preserve nodesFound(crntIdx)
                        nodesFound(crntIdx) = node
                    End If
                End If
            End If
        End While
        ' Nothing when no node passed; callers must handle that as well as a filled array.
        Return nodesFound
    End Function

    ''' <summary>
    ''' compileExchange is 2, so the Betdaq call gets an empty options string and the options
    ''' argument is not passed on.
    ''' </summary>
    Public Function getAllNZLHorseRacingWin(options As String) As eventTreeNode()
        ' There is no Case 3 here, so compileExchange 3 returns Nothing, unlike the RSA place and
        ' UK greyhound dispatchers.
        Select Case compileExchange
            Case = 1
                Return getAllNZLHorseRacingWinBetfair(options)
            Case = 2
                Return getAllNZLHorseRacingWinBetdaq("", False)
            Case Else
                Return Nothing
        End Select
    End Function
    ''' <summary>
    ''' Selects NZL horse racing nodes by path and day number, like the RSA walks but with no TO BE
    ''' PLACED test. Narrowing to win markets is left to filterByMarketType at the end.
    ''' </summary>
    Public Function getAllNZLHorseRacingWinBetfair(options As String) As eventTreeNode()
        Dim node As eventTreeNode
        Dim nodesFound As eventTreeNode() = Nothing
        Dim crntIdx As Integer = -1

        Dim tomorr As Date = DateAdd(DateInterval.Day, 1, Now)
        Dim crumbs As String()

        Dim tdy As String = Format(Now.Day, "00")
        If tdy.Length = 2 And Mid(tdy, 1, 1) = "0" Then tdy = Mid(tdy, 2)

        Dim tmrw As String = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")
        If tmrw.Length = 2 And Mid(tmrw, 1, 1) = "0" Then tmrw = Mid(tmrw, 2)

        Dim ytdy As String = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If ytdy.Length = 2 And Mid(ytdy, 1, 1) = "0" Then ytdy = Mid(ytdy, 2)

        Dim day2 As String = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If day2.Length = 2 And Mid(day2, 1, 1) = "0" Then day2 = Mid(day2, 2)

        Dim day3 As String = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If day3.Length = 2 And Mid(day3, 1, 1) = "0" Then day3 = Mid(day3, 2)

        Dim de As IDictionaryEnumerator = allNodes.GetEnumerator()
        While de.MoveNext()
            node = CType(CType(de.Current, DictionaryEntry).Value, eventTreeNode)
            crumbs = Split(node.path, "\")
            ' "\NZL\" must appear as a whole middle segment, and crumbs.Length = 4 makes crumbs(3)
            ' the segment searched for day numbers.
            If InStr(node.path, "Horse Racing") <> 0 And InStr(node.path, "\NZL\") <> 0 And crumbs.Length = 4 And _
               Not IsNothing(node.bfEvent.startTime) Then
                If hasDayNumber(crumbs(3), tdy) Or _
                    (hasDayNumber(crumbs(3), tdy) Or hasDayNumber(crumbs(3), tmrw) Or hasDayNumber(crumbs(3), ytdy) Or hasDayNumber(crumbs(3), day2) Or hasDayNumber(crumbs(3), day3)) Then

                    Dim incl As Boolean = False
                    If options = "A" Then
                        incl = True 'all meetings
                    End If
                    If My.Settings.quickPickOnlyToday = False Or (My.Settings.quickPickOnlyToday = True And isTodayEvent(node.bfEvent.startTime) = True) Then
                        incl = True 'only todays meetings & options = today
                    End If
                    ' Overwrites the result of the "A" and setting checks, keeping only nodes that
                    ' start after 23:59:59 today.
                    If options = "T" Then
                        Dim tonight As DateTime = New DateTime(Now.Year, Now.Month, Now.Day, 23, 59, 59)
                        incl = (CDate(node.bfEvent.startTime) > tonight)
                        'remainder of todat
                    End If
                    If incl Then incl = excludeNameIncluding(node.Text) 'excludes certain meetings & races
                    If incl Then
                        'add. includes option to get all uk/irl & international meetings 
                        crntIdx = crntIdx + 1
                        ReDim Preserve nodesFound(crntIdx)
                        nodesFound(crntIdx) = node
                    End If
                End If
            End If
        End While
        ' The market type and country are passed with their quote characters. nodesFound may be
        ' Nothing here when nothing matched, and it is passed on unchanged.
        Return apiObj.filterByMarketType(nodesFound, """WIN""", """NZ""")
    End Function

    ''' <summary>
    ''' compileExchange is 2, so this returns the Betdaq NZL lookup with True for place and an
    ''' empty options string.
    ''' </summary>
    Public Function getAllNZLHorseRacingPlace(options As String) As eventTreeNode()
        ' As in the win dispatcher, compileExchange 3 falls through to Case Else and returns
        ' Nothing.
        Select Case compileExchange
            Case = 1
                Return getAllNZLHorseRacingPlaceBetfair(options)
            Case = 2
                Return getAllNZLHorseRacingWinBetdaq("", True)
            Case Else
                Return Nothing
        End Select
    End Function
    ''' <summary>
    ''' Node selection is the same as in the NZL win walk; only the market type given to
    ''' filterByMarketType differs, quoted PLACE instead of quoted WIN.
    ''' </summary>
    Public Function getAllNZLHorseRacingPlaceBetfair(options As String) As eventTreeNode()
        Dim node As eventTreeNode
        Dim nodesFound As eventTreeNode() = Nothing
        Dim crntIdx As Integer = -1

        Dim tomorr As Date = DateAdd(DateInterval.Day, 1, Now)
        Dim crumbs As String()

        Dim tdy As String = Format(Now.Day, "00")
        If tdy.Length = 2 And Mid(tdy, 1, 1) = "0" Then tdy = Mid(tdy, 2)

        Dim tmrw As String = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")
        If tmrw.Length = 2 And Mid(tmrw, 1, 1) = "0" Then tmrw = Mid(tmrw, 2)

        Dim ytdy As String = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If ytdy.Length = 2 And Mid(ytdy, 1, 1) = "0" Then ytdy = Mid(ytdy, 2)

        Dim day2 As String = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If day2.Length = 2 And Mid(day2, 1, 1) = "0" Then day2 = Mid(day2, 2)

        Dim day3 As String = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If day3.Length = 2 And Mid(day3, 1, 1) = "0" Then day3 = Mid(day3, 2)

        Dim de As IDictionaryEnumerator = allNodes.GetEnumerator()
        While de.MoveNext()
            node = CType(CType(de.Current, DictionaryEntry).Value, eventTreeNode)
            crumbs = Split(node.path, "\")
            If InStr(node.path, "Horse Racing") <> 0 And InStr(node.path, "\NZL\") <> 0 And crumbs.Length = 4 And _
               Not IsNothing(node.bfEvent.startTime) Then
                If hasDayNumber(crumbs(3), tdy) Or _
                    (hasDayNumber(crumbs(3), tdy) Or hasDayNumber(crumbs(3), tmrw) Or hasDayNumber(crumbs(3), ytdy) Or hasDayNumber(crumbs(3), day2) Or hasDayNumber(crumbs(3), day3)) Then

                    Dim incl As Boolean = False
                    If options = "A" Then
                        incl = True 'all meetings
                    End If
                    If My.Settings.quickPickOnlyToday = False Or (My.Settings.quickPickOnlyToday = True And isTodayEvent(node.bfEvent.startTime) = True) Then
                        incl = True 'only todays meetings & options = today
                    End If
                    If options = "T" Then
                        Dim tonight As DateTime = New DateTime(Now.Year, Now.Month, Now.Day, 23, 59, 59)
                        incl = (CDate(node.bfEvent.startTime) > tonight)
                        'remainder of todat
                    End If
                    If incl Then incl = excludeNameIncluding(node.Text) 'excludes certain meetings & races
                    If incl Then
                        'add. includes option to get all uk/irl & international meetings 
                        crntIdx = crntIdx + 1
                        ReDim Preserve nodesFound(crntIdx)
                        nodesFound(crntIdx) = node
                    End If
                End If
            End If
        End While
        ' Both NZL walks collect the same candidate nodes, so the win or place split depends
        ' entirely on this filter.
        Return apiObj.filterByMarketType(nodesFound, """PLACE""", """NZ""")
    End Function


    ''' <summary>
    ''' compileExchange is 2, so results come from the Betdaq UK lookup with both flags False.
    ''' In this path, options is passed through.
    ''' </summary>
    Public Function getAllUKGreyhoundsWin(options As String) As eventTreeNode()
        ' Case 1 goes through getAllGreyhounds with quoted GB, which forwards to the Betfair
        ' greyhound lookup in that case.
        Select Case compileExchange
            Case = 1
                Return getAllGreyhounds(options, """WIN""", """GB""")
            Case = 2
                Return getAllUKGreyhoundsWinBetdaq(options, False, False)
            Case = 3
                Return getAllUKGreyhoundsWinBetdaq(options, False, False)
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' With compileExchange at 2, only "AU" and "IE" (including their quote characters) return
    ''' nodes. Any other country, GB included, or any market type other than quoted WIN or PLACE
    ''' returns Nothing. The second Betdaq argument is True for place markets.
    ''' </summary>
    Public Function getAllGreyhounds(options As String, marketType As String, country As String) As eventTreeNode()
        ' Case 1 forwards all three arguments unchanged, so the quote characters reach
        ' getAllGreyhoundsBetfair. compileExchange 3 has no case here and returns Nothing.
        Select Case compileExchange
            Case = 1
                Return getAllGreyhoundsBetfair(options, marketType, country)
            Case = 2
                Select Case country
                    Case """AU"""
                        Select Case marketType
                            Case """WIN"""
                                ' options is not forwarded. The third flag is False in every
                                ' Betdaq call made by this method.
                                Return getAllAUSGreyhoundsWinBetdaq("", False, False)
                            Case """PLACE"""
                                Return getAllAUSGreyhoundsWinBetdaq("", True, False)
                            Case Else
                                Return Nothing
                        End Select
                    ' IE follows the same market-type mapping as AU, sending it to the IRE Betdaq
                    ' lookup instead.
                    Case """IE"""
                        Select Case marketType
                            Case """WIN"""
                                Return getAllIREGreyhoundsWinBetdaq("", False, False)
                            Case """PLACE"""
                                Return getAllIREGreyhoundsWinBetdaq("", True, False)
                            Case Else
                                Return Nothing
                        End Select
                    Case Else
                        Return Nothing
                End Select
            Case Else
                Return Nothing
        End Select
    End Function
End Class
