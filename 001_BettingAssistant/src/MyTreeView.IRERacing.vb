' Builds arrays of horse-racing market nodes for Irish and Australian racing, and runs free-text
' market searches, by scanning the shared allNodes collection of eventTreeNode values. The country
' scanners filter each node on its backslash path, its market text, a window of day numbers around
' today, the quickPickOnlyToday setting and the options code. Each surviving candidate then goes
' through excludeNameIncluding. Public entry points dispatch on compileExchange to
' exchange-specific helpers, and searchMarkets deduplicates its matches before handing them to
' apiObj for in-play filtering. Every scanner starts from Nothing and grows its array one slot per
' match.
Partial Public Class MyTreeView
    Inherits System.Windows.Forms.TreeView


    ''' <summary>
    ''' Win scanner for IRE racing: keeps nodes whose text has none of "TBP", "TO BE PLACED", "EACH
    ''' WAY" or "PLACES", so place markets are left to the place scanner.
    ''' </summary>
    Private Function getAllIREHorseRacingWinBetfair(ByVal options As String) As eventTreeNode()
        Dim oneTN As eventTreeNode
        Dim allTN() As eventTreeNode = Nothing
        Dim iAllCount As Integer = -1
        Dim dNow As Date = Now
        Dim dNow1 As Date = DateAdd(DateInterval.Day, 1, dNow)
        Dim sPath() As String
        ' Day numbers are built without a leading zero: day 5 formats as "05" and the next line
        ' cuts it to "5", while day 15 stays "15".
        Dim sToday As String = Format(Now.Day, "00")
        If sToday.Length = 2 And Mid(sToday, 1, 1) = "0" Then sToday = Mid(sToday, 2)
        ' DateAdd handles month ends, so on the 31st of a month tomorrow becomes "1" and the two
        ' following days become "2" and "3".
        Dim sTomorrow As String = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")
        If sTomorrow.Length = 2 And Mid(sTomorrow, 1, 1) = "0" Then sTomorrow = Mid(sTomorrow, 2)
        Dim sYesterday As String = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If sYesterday.Length = 2 And Mid(sYesterday, 1, 1) = "0" Then sYesterday = Mid(sYesterday, 2)
        Dim sDayAfter1 As String = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If sDayAfter1.Length = 2 And Mid(sDayAfter1, 1, 1) = "0" Then sDayAfter1 = Mid(sDayAfter1, 2)
        Dim sDayAfter2 As String = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If sDayAfter2.Length = 2 And Mid(sDayAfter2, 1, 1) = "0" Then sDayAfter2 = Mid(sDayAfter2, 2)

        ' Each DictionaryEntry value in allNodes is read as an eventTreeNode, and the whole tree
        ' is scanned on every call.
        For Each oneNodeDict As DictionaryEntry In allNodes
            oneTN = oneNodeDict.Value

            'OK, is it today's race?
            sPath = Split(oneTN.path, "\")

            ' The path must split into exactly four segments, so sPath(3) below is the last
            ' segment, and it must contain both "Horse Racing" and "\IRE\".
            If InStr(oneTN.path, "Horse Racing") <> 0 And InStr(oneTN.path, "\IRE\") <> 0 And InStr(oneTN.Text.ToUpper, "TBP") = 0 And sPath.Length = 4 And InStr(oneTN.Text.ToUpper, "TO BE PLACED") = 0 And InStr(oneTN.Text.ToUpper, "TBP") = 0 And InStr(oneTN.Text.ToUpper, "EACH WAY") = 0 And InStr(oneTN.Text.ToUpper, "PLACES") = 0 Then
                If Not IsNothing(oneTN.bfEvent.startTime) Then
                    ' The node passes if its last path segment matches any of the five day
                    ' numbers, from yesterday through three days ahead, as judged by hasDayNumber.
                    If hasDayNumber(sPath(3), sToday) Or (hasDayNumber(sPath(3), sToday) Or hasDayNumber(sPath(3), sTomorrow) Or hasDayNumber(sPath(3), sYesterday) Or hasDayNumber(sPath(3), sDayAfter1) Or hasDayNumber(sPath(3), sDayAfter2)) Then
                        Dim bAddThisOne As Boolean = False
                        ' Options "A" selects the node, and so does a false quickPickOnlyToday
                        ' setting or a start time that isTodayEvent accepts.
                        If options = "A" Then
                            bAddThisOne = True
                        End If
                        If My.Settings.quickPickOnlyToday = False Or (My.Settings.quickPickOnlyToday = True And isTodayEvent(oneTN.bfEvent.startTime) = True) Then
                            bAddThisOne = True
                        End If
                        ' Options "T" overwrites the flag set above: only events starting after
                        ' 23:59:59 today are kept, whatever the earlier checks decided.
                        If options = "T" Then
                            Dim dEndOfToday As Date = New Date(Now.Year, Now.Month, Now.Day, 23, 59, 59)
                            bAddThisOne = Date.Compare(oneTN.bfEvent.startTime, dEndOfToday) = 1
                        End If
                        If bAddThisOne = True Then
                            ' excludeNameIncluding gets the final say, and its result replaces the
                            ' flag rather than being combined with it.
                            bAddThisOne = excludeNameIncluding(oneTN.Text)
                        End If
                        If bAddThisOne = True Then
                            ' The array grows by one slot per kept node, so it stays Nothing when
                            ' nothing matches and callers must test for that.
                            iAllCount += 1
                            ReDim Preserve allTN(iAllCount)
                            allTN(iAllCount) = oneTN
                        End If

                    End If

                End If
            End If

        Next
        Return allTN
    End Function
    '' <summary>
    '' Gets all IRE place horse-races.
    '' </summary>
    Public Function getAllIREHorseRacingPlace(ByVal options As String) As eventTreeNode()
        Dim allTN() As eventTreeNode = Nothing
        ' compileExchange (2) always selects the second branch, so the other cases never run.
        Select Case compileExchange
            Case 1
                ' The market type and country arguments are passed with literal double quotes
                ' around them.
                allTN = getAllHorseRacingBetfair(options, """PLACE""", """IE""")
            Case 2
                allTN = getAllIREHorseRacingWinBetdaq(options, True)
            Case 3
                allTN = getAllIREHorseRacingWinBetdaq(options, True)
            Case Else
                allTN = Nothing
        End Select
        Return allTN

    End Function

    ''' <summary>
    ''' Place counterpart of the IRE win scanner, with the same day-number window, options handling
    ''' and exclusion step.
    ''' </summary>
    Private Function getAllIREHorseRacingPlaceBetfair(ByVal options As String) As eventTreeNode()
        Dim allTN() As eventTreeNode = Nothing
        Dim oneTN As eventTreeNode

        Dim iAllCount As Integer = -1
        Dim dNow As Date = Now
        Dim dNow1 As Date = DateAdd(DateInterval.Day, 1, dNow)
        Dim sPath() As String
        Dim sToday As String = Format(Now.Day, "00")
        If sToday.Length = 2 And Mid(sToday, 1, 1) = "0" Then sToday = Mid(sToday, 2)
        Dim sTomorrow As String = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")
        If sTomorrow.Length = 2 And Mid(sTomorrow, 1, 1) = "0" Then sTomorrow = Mid(sTomorrow, 2)
        Dim sYesterday As String = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If sYesterday.Length = 2 And Mid(sYesterday, 1, 1) = "0" Then sYesterday = Mid(sYesterday, 2)
        Dim sDayAfter1 As String = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If sDayAfter1.Length = 2 And Mid(sDayAfter1, 1, 1) = "0" Then sDayAfter1 = Mid(sDayAfter1, 2)
        Dim sDayAfter2 As String = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If sDayAfter2.Length = 2 And Mid(sDayAfter2, 1, 1) = "0" Then sDayAfter2 = Mid(sDayAfter2, 2)


        For Each oneNodeDict As DictionaryEntry In allNodes
            oneTN = oneNodeDict.Value

            'OK, is it today's race?
            sPath = Split(oneTN.path, "\")
            ' Unlike the win scanner, this one requires "TO BE PLACED" in the upper-cased market
            ' text.
            If InStr(oneTN.path, "Horse Racing") <> 0 And InStr(oneTN.path, "\IRE\") <> 0 And sPath.Length = 4 And InStr(oneTN.Text.ToUpper, "TO BE PLACED") <> 0 Then

                If Not IsNothing(oneTN.bfEvent.startTime) Then
                    If hasDayNumber(sPath(3), sToday) Or (hasDayNumber(sPath(3), sToday) Or hasDayNumber(sPath(3), sTomorrow) Or hasDayNumber(sPath(3), sYesterday) Or hasDayNumber(sPath(3), sDayAfter1) Or hasDayNumber(sPath(3), sDayAfter2)) Then
                        Dim bAddThisOne As Boolean = False
                        If options = "A" Then
                            bAddThisOne = True
                        End If
                        If My.Settings.quickPickOnlyToday = False Or (My.Settings.quickPickOnlyToday = True And isTodayEvent(oneTN.bfEvent.startTime) = True) Then
                            bAddThisOne = True
                        End If
                        If options = "T" Then
                            Dim dEndOfToday As Date = New Date(Now.Year, Now.Month, Now.Day, 23, 59, 59)
                            ' For "T", a start exactly at 23:59:59 compares as 0, not 1, so it is
                            ' dropped.
                            bAddThisOne = Date.Compare(oneTN.bfEvent.startTime, dEndOfToday) = 1
                        End If
                        If bAddThisOne = True Then
                            bAddThisOne = excludeNameIncluding(oneTN.Text)
                        End If
                        If bAddThisOne = True Then
                            iAllCount += 1
                            ReDim Preserve allTN(iAllCount)
                            allTN(iAllCount) = oneTN
                        End If

                    End If

                End If
            End If

        Next
        Return allTN
    End Function
    ''' <summary>
    ''' Searches every node for markets whose path and name contain all include terms, contain no
    ''' exclude term, and start within fromTime to toTime. Matches are kept once per event and
    ''' exchange pair.
    ''' </summary>
    Public Function searchMarkets(ByVal key As String, keyExcl As String, inPlay As Boolean, notInPlay As Boolean, fromTime As Date, toTime As Date) As eventTreeNode()
        Try

            Dim oneTN As eventTreeNode
            Dim allTN() As eventTreeNode = Nothing

            Dim iAllCount As Integer = -1

            ' Terms are separated by "+": "Ascot + Win" gives "Ascot " and " Win", which are
            ' trimmed and upper-cased below, so the match ignores case and spacing.
            Dim keysArr As String() = Split(key, "+")
            Dim keysExcl As String() = Split(keyExcl, "+")

            Dim i As Integer
            Dim bAddThisOne As Boolean
            Dim keysHash As New Hashtable
            Dim sKey As String
            Const bIgnoreInit As Boolean = False
            Dim sPath As String

            For Each oneNodeDict As DictionaryEntry In allNodes
                oneTN = oneNodeDict.Value
                ' Matching runs on the full path joined to the node text, so a term can hit a
                ' parent folder name as well as the market name.
                sPath = oneTN.path & "\" & oneTN.Text

                Dim bIgnoreThis As Boolean = False
                If (InStr(sPath, "Soccer - Fixtures") <> 0 Or InStr(sPath, "Horse Racing - Today's Card") <> 0 Or InStr(sPath, "Greyhound - Today's Card") <> 0) And bIgnoreInit = True Then
                    bIgnoreThis = True
                End If
                If bIgnoreThis = False Then

                    ' An empty first include term rejects the node outright. Otherwise each term
                    ' must appear, and any term that is missing clears the flag.
                    bAddThisOne = keysArr(0) <> ""
                    For i = 0 To keysArr.Length - 1
                        If InStr(sPath.ToUpper, Trim(keysArr(i)).ToUpper) = 0 Then bAddThisOne = False
                    Next
                    If keysExcl(0) <> "" Then
                        For i = 0 To keysExcl.Length - 1
                            ' Blank exclude terms are skipped. Any non-blank term that is found
                            ' rejects the node.
                            If Trim(keysExcl(i)) <> "" AndAlso InStr(sPath.ToUpper, Trim(keysExcl(i)).ToUpper) <> 0 Then bAddThisOne = False
                        Next
                    End If
                    If IsNothing(oneTN.bfEvent.startTime) = True Then
                        bAddThisOne = False
                    ElseIf Not (oneTN.bfEvent.startTime.Ticks >= fromTime.Ticks And oneTN.bfEvent.startTime.Ticks <= toTime.Ticks) Then
                        bAddThisOne = False
                    End If
                    If bAddThisOne = True Then
                        ' The key joins eventId and exchangeId, so only the first node seen for
                        ' each pair is added and later duplicates are ignored.
                        sKey = oneTN.bfEvent.eventId.ToString & "." & oneTN.bfEvent.exchangeId.ToString
                        If keysHash.ContainsKey(sKey) = False Then
                            keysHash.Add(sKey, sKey)
                            iAllCount += 1
                            ReDim Preserve allTN(iAllCount)
                            allTN(iAllCount) = oneTN
                        End If
                    End If
                End If

            Next


            ' When both in-play and not-in-play are wanted, the matches come back unfiltered.
            If inPlay = True And notInPlay = True Then
                Return allTN
            End If
            ' Otherwise apiObj.filterInPlayMarkets receives the matches together with the inPlay
            ' flag.
            Return apiObj.filterInPlayMarkets(allTN, 0, False, inPlay)
        Catch ex As Exception
            ' Any exception yields Nothing. That is the same value returned when both flags are
            ' set and nothing matched.
            Return Nothing

        End Try
    End Function

    Public Function getAllAUSHorseRacingWin(options As String) As eventTreeNode()
        Dim allTN() As eventTreeNode = Nothing
        ' compileExchange (2) always selects the second branch. That call receives an empty string, not
        ' options.
        Select Case compileExchange
            Case 1
                ' As in the place dispatcher, the market type and country codes carry literal
                ' double quotes.
                allTN = getAllHorseRacingBetfair(options, """WIN""", """AU""")
            Case 2
                allTN = getAllAUSHorseRacingWinBetdaq("", False)
            Case 3
                allTN = getAllAUSHorseRacingWinBetdaq("", False)
            Case Else
                allTN = Nothing
        End Select
        Return allTN
    End Function

    ''' <summary>
    ''' Win scanner for AUS racing. It uses the same day-number window, options handling and
    ''' exclusion step as the IRE scanners, then narrows the result further by market type.
    ''' </summary>
    Public Function getAllAUSHorseRacingWinGallops(ByVal options As String) As eventTreeNode()
        Dim oneTN As eventTreeNode
        Dim allTN() As eventTreeNode = Nothing

        Dim iAllCount As Integer = -1
        Dim dNow As Date = Now
        Dim dNow1 As Date = DateAdd(DateInterval.Day, 1, dNow)
        Dim sPath() As String
        Dim sToday As String = Format(Now.Day, "00")
        If sToday.Length = 2 And Mid(sToday, 1, 1) = "0" Then sToday = Mid(sToday, 2)
        Dim sTomorrow As String = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")
        If sTomorrow.Length = 2 And Mid(sTomorrow, 1, 1) = "0" Then sTomorrow = Mid(sTomorrow, 2)
        Dim sYesterday As String = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If sYesterday.Length = 2 And Mid(sYesterday, 1, 1) = "0" Then sYesterday = Mid(sYesterday, 2)
        Dim sDayAfter1 As String = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If sDayAfter1.Length = 2 And Mid(sDayAfter1, 1, 1) = "0" Then sDayAfter1 = Mid(sDayAfter1, 2)
        Dim sDayAfter2 As String = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If sDayAfter2.Length = 2 And Mid(sDayAfter2, 1, 1) = "0" Then sDayAfter2 = Mid(sDayAfter2, 2)

        For Each oneNodeDict As DictionaryEntry In allNodes
            oneTN = oneNodeDict.Value

            'OK, is it today's race?
            sPath = Split(oneTN.path, "\")

            ' The path must contain "\AUS\" and split into four segments, and market text
            ' containing "TROT" or "PACE" is left out.
            If InStr(oneTN.path, "Horse Racing") <> 0 And InStr(oneTN.path, "\AUS\") <> 0 And sPath.Length = 4 And InStr(oneTN.Text.ToUpper, "TROT") = 0 And InStr(oneTN.Text.ToUpper, "PACE") = 0 Then
                If Not IsNothing(oneTN.bfEvent.startTime) Then
                    If hasDayNumber(sPath(3), sToday) Or (hasDayNumber(sPath(3), sToday) Or hasDayNumber(sPath(3), sTomorrow) Or hasDayNumber(sPath(3), sYesterday) Or hasDayNumber(sPath(3), sDayAfter1) Or hasDayNumber(sPath(3), sDayAfter2)) Then
                        Dim bAddThisOne As Boolean = False
                        If options = "A" Then
                            bAddThisOne = True
                        End If
                        If My.Settings.quickPickOnlyToday = False Or (My.Settings.quickPickOnlyToday = True And isTodayEvent(oneTN.bfEvent.startTime) = True) Then
                            bAddThisOne = True
                        End If
                        If options = "T" Then
                            Dim dEndOfToday As Date = New Date(Now.Year, Now.Month, Now.Day, 23, 59, 59)
                            ' As in the other scanners, "T" replaces the flag, keeping only events
                            ' that start after the end of today.
                            bAddThisOne = Date.Compare(oneTN.bfEvent.startTime, dEndOfToday) = 1
                        End If
                        If bAddThisOne = True Then
                            bAddThisOne = excludeNameIncluding(oneTN.Text)
                        End If
                        If bAddThisOne = True Then
                            iAllCount += 1
                            ReDim Preserve allTN(iAllCount)
                            allTN(iAllCount) = oneTN
                        End If

                    End If

                End If
            End If

        Next
        ' The collected nodes, which may be Nothing, pass through apiObj.filterByMarketType with
        ' the quoted "WIN" and "AU" codes. The caller receives that filter's result.
        Return apiObj.filterByMarketType(allTN, """WIN""", """AU""")
    End Function

End Class
