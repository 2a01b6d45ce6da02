''' <summary>
''' Parses compressed price strings for one market: runners are separated by colons, each runner
''' splits by pipes into a header, a back ladder and a lay ladder, and fields split by tildes.
''' decompressMarketPrices reads the market state from the header. crossMatching then loads the top
''' three back and lay levels into shared field arrays, adds virtual prices derived from the other
''' runners' opposite-side prices, and serialises the result into runnerInfoV. makeRunnerTables
''' turns the feed and rebuilt strings into SelectionPrices tables. decompressMarketPrices1 stores a
''' second feed for compareCrossMatchingPrices, and decompressFullMarketPrices keeps per-selection
''' depth arrays.
''' </summary>
Public Class DecompressedMarketPrices
    ''' <summary>
    ''' Taken from header field 9, and set to an empty string when either decompress method fails.
    ''' </summary>
    Public nonRunners As String
    Public marketId As String
    Public asianMarket As Boolean
    Public marketInPlay As Boolean
    Public marketSuspended As Boolean
    Public marketClosed As Boolean
    ''' <summary>
    ''' Raw runner strings from the main feed, one per runner, each still in header|back|lay form;
    ''' Nothing when the feed has no runner list or parsing failed.
    ''' </summary>
    Public runnerInfo() As String
    ''' <summary>
    ''' Runner strings from the second feed given to decompressMarketPrices1;
    ''' compareCrossMatchingPrices pairs them with runnerInfo by position.
    ''' </summary>
    Public runnerInfo1() As String
    ''' <summary>
    ''' Rebuilt runner strings from createNewPrices, in the same order as runnerInfo, whose ladders
    ''' include virtual levels tagged with L or B flags.
    ''' </summary>
    Public runnerInfoV() As String
    ''' <summary>
    ''' Both tables map selection id and handicap, e.g. "123_0", to SelectionPrices; runnerTable
    ''' holds the feed prices and runnerVTable the prices with virtual levels.
    ''' </summary>
    Public runnerTable As New Hashtable
    Public runnerVTable As New Hashtable
    ''' <summary>
    ''' Held while makeRunnerTables clears and refills both tables, so code locking the same object
    ''' does not see them half-built.
    ''' </summary>
    Public runnerTableSync As Object = New Object
    ''' <summary>
    ''' Header field 3 as text; a value of -1 is stored as "0" once it has marked the market in
    ''' play.
    ''' </summary>
    Public inPlayDelay As String
    ''' <summary>
    ''' Header field 4; the virtual price calculations treat it as the total that the implied
    ''' probabilities must reach.
    ''' </summary>
    Public numberOfWinners As Integer
    Public version As Decimal
    ''' <summary>
    ''' Depth ladders per selection id, filled by decompressFullMarketPrices; entries persist across
    ''' calls and are updated in place.
    ''' </summary>
    Dim marketDepths As Hashtable = New Hashtable
    ''' <summary>
    ''' Rows are runners in runnerInfo order and columns the top three levels; extractPrices sizes
    ''' and fills these, and 0 marks an empty level.
    ''' </summary>
    Dim bestBack(0, 0) As Decimal
    Dim backMoney(0, 0) As Decimal
    Dim bestLay(0, 0) As Decimal
    Dim layMoney(0, 0) As Decimal
    ''' <summary>
    ''' Per-level flags written into the rebuilt strings: 0 for a feed level, 1 for an inserted
    ''' virtual level, and 2 when virtual money was added to an existing level at the same odds.
    ''' </summary>
    Dim virtualLayBet(0, 0) As Byte
    ''' <summary>
    ''' Back ladder including virtual back levels; it starts as a copy of bestBack, so it equals the
    ''' feed wherever no virtual bet is added.
    ''' </summary>
    Dim bestBackV(0, 0) As Decimal
    Dim backMoneyV(0, 0) As Decimal
    Dim virtualBackBet(0, 0) As Byte
    ''' <summary>
    ''' Per-runner odds and stake from the first virtual back calculation, before the odds are
    ''' snapped to a ladder price; 0 when no virtual back was possible.
    ''' </summary>
    Dim bToLOdds(0) As Decimal
    Dim bToLStake(0) As Decimal
    Dim tb As betfairTabPage
    ''' <summary>
    ''' Maps selection id and handicap to "odds_stake" text built from bToLOdds and bToLStake, and
    ''' is rebuilt on each createNewPrices call.
    ''' </summary>
    Public backToLayOdds As New Hashtable
    ''' <summary>
    ''' Last strings passed to decompressMarketPrices and decompressMarketPrices1, kept so that
    ''' compareCrossMatchingPrices can log them.
    ''' </summary>
    Dim rawData As String
    Dim rawData1 As String
    ''' <summary>
    ''' Counts repeated mismatches against unchanged second-feed data, as traced in
    ''' compareCrossMatchingPrices.
    ''' </summary>
    Dim diffCount As Integer
    Dim prevWebPrices As String
    ''' <summary>
    ''' RunnerInfo objects keyed by runner id text, kept across calls so that analyseTradedVolume
    ''' builds up state per runner.
    ''' </summary>
    Dim runners As New Hashtable

    ''' <summary>
    ''' Entry point for the main feed. When runners are present, it runs crossMatching before
    ''' makeRunnerTables, because makeRunnerTables reads runnerInfoV, which only crossMatching
    ''' builds. An exception leaves runnerInfo Nothing and nonRunners empty, while other fields keep
    ''' whatever was set before the failure.
    ''' </summary>
    Public Sub decompressMarketPrices(prices As String, tb_ As betfairTabPage, asianMarket_ As Boolean)
        Try
            tb = tb_
            rawData = prices
            asianMarket = asianMarket_

            ' Skipping five tildes, then a sixth below, means any colon in the first six fields is
            ' not taken as the start of the runner list.
            Dim pos As Integer = 1
            For count = 1 To 5
                pos = InStr(pos, prices, "~") + 1
            Next

            'get the market id and potentially the runner list
            pos = InStr(pos, prices, "~") + 1
            ' InStr returns 0 when no colon follows, which selects the no-runner branch below.
            pos = InStr(pos, prices, ":")

            If pos = 0 Then 'no runners, just the market marker
                runnerInfo = Nothing
                ' Without runners, only the id and a CLOSED status are read; marketSuspended and
                ' marketInPlay keep their previous values.
                Dim marketInfo = Split(prices, "~")
                marketId = marketInfo(0)
                If marketInfo.Length >= 3 AndAlso marketInfo(2) = "CLOSED" Then marketClosed = True
            Else
                marketClosed = False
                ' Everything after the colon is the runner list and everything before it is the
                ' market header; e.g. with the colon at position 40, the header is characters 1 to
                ' 39.
                Dim runnerStr As String = Mid(prices, pos + 1, Len(prices) - pos)
                Dim marketStr As String = Mid(prices, 1, pos - 1)

                runnerInfo = Split(runnerStr, ":")
                Dim marketInfo = Split(marketStr, "~")
                marketId = marketInfo(0)
                ' Any status other than ACTIVE counts as suspended, so a CLOSED market is also
                ' suspended.
                marketSuspended = Not (marketInfo(2) = "ACTIVE")
                marketClosed = marketInfo(2) = "CLOSED"
                inPlayDelay = marketInfo(3)
                ' A delay above zero or exactly -1 marks the market in play: "5" gives True, "-1"
                ' gives True and is then stored as "0", and "0" gives False.
                marketInPlay = Val(inPlayDelay) > 0 Or Val(inPlayDelay) = -1
                If Val(inPlayDelay) = -1 Then inPlayDelay = "0"
                numberOfWinners = Val(marketInfo(4))
                version = getVal(marketInfo(7))
                nonRunners = marketInfo(9)

                crossMatching()
                makeRunnerTables()
            End If
        Catch ex As Exception
            runnerInfo = Nothing
            nonRunners = ""
        End Try
    End Sub

    ''' <summary>
    ''' Fills runnerTable from runnerInfo on the first pass and runnerVTable from runnerInfoV on the
    ''' second, giving each runner three back and three lay levels. Levels sit four fields apart, so
    ''' they start at indexes 0, 4 and 8, and a missing level is stored as odds 0 and amount 0. A
    ''' duplicate key makes Hashtable.Add throw; the exception is logged and the tables are left
    ''' partly filled.
    ''' </summary>
    Private Sub makeRunnerTables()
        Try

            SyncLock runnerTableSync
                Dim runnerInfo_ As String()
                Dim priceInfo() As String
                Dim backInfo() As String
                Dim layInfo() As String
                Dim dbKey As String
                Dim selection As New SelectionPrices

                ' Cleared first, so selections no longer in the feed disappear from the tables.
                runnerTable.Clear()
                runnerVTable.Clear()

                For j = 1 To 2

                    If j = 1 Then
                        runnerInfo_ = runnerInfo
                    Else
                        runnerInfo_ = runnerInfoV
                    End If

                    For Each runner In runnerInfo_

                        ' Header fields: 0 selection id, 2 total matched, 3 last price matched, 4
                        ' handicap, 5 reduction factor, and 8 and 9 projected and actual SP.
                        priceInfo = runner.Split("|")
                        backInfo = priceInfo(0).Split("~")
                        ' The key combines selection id with the parsed handicap, e.g. "123_0", so
                        ' the same selection at different handicaps gets separate entries.
                        dbKey = backInfo(0) & "_" & getVal(backInfo(4))
                        selection = New SelectionPrices
                        selection.marketId = marketId
                        selection.selectionId = backInfo(0)
                        selection.totalMatched = getVal(backInfo(2))
                        selection.lastPriceMatched = getVal(backInfo(3))
                        selection.handicap = getVal(backInfo(4))
                        selection.reductionFactor = getVal(backInfo(5))
                        selection.projectedSP = getVal(backInfo(7 + 1))
                        selection.actualSP = getVal(backInfo(8 + 1))

                        Dim odds As Decimal
                        Dim amount As Decimal
                        backInfo = priceInfo(1).Split("~")
                        odds = 0
                        amount = 0
                        If backInfo.Length >= 2 Then
                            odds = getVal(backInfo(0))
                            amount = getVal(backInfo(1))
                            ' Only rebuilt strings carry a flag in the third field of each level,
                            ' such as L1. virtualBet joins six of them, three back then three lay,
                            ' using L0 or B0 for a missing level, e.g. "L1L0L0B0B2B0".
                            If j = 2 Then selection.virtualBet = backInfo(2)
                        Else
                            If j = 2 Then selection.virtualBet = "L0"
                        End If
                        selection.backOdds.Add(odds)
                        selection.backAmounts.Add(amount)

                        odds = 0
                        amount = 0
                        If backInfo.Length >= 6 Then
                            odds = getVal(backInfo(4))
                            amount = getVal(backInfo(5))
                            If j = 2 Then selection.virtualBet += backInfo(6)
                        Else
                            If j = 2 Then selection.virtualBet += "L0"
                        End If
                        selection.backOdds.Add(odds)
                        selection.backAmounts.Add(amount)

                        odds = 0
                        amount = 0
                        If backInfo.Length >= 10 Then
                            odds = getVal(backInfo(8))
                            amount = getVal(backInfo(9))
                            If j = 2 Then selection.virtualBet += backInfo(10)
                        Else
                            If j = 2 Then selection.virtualBet += "L0"
                        End If
                        selection.backOdds.Add(odds)
                        selection.backAmounts.Add(amount)

                        layInfo = priceInfo(2).Split("~")
                        odds = 0
                        amount = 0
                        If layInfo.Length >= 2 Then
                            odds = getVal(layInfo(0))
                            amount = getVal(layInfo(1))
                            If j = 2 Then selection.virtualBet += layInfo(2)
                        Else
                            If j = 2 Then selection.virtualBet += "B0"
                        End If
                        selection.layOdds.Add(odds)
                        selection.layAmounts.Add(amount)

                        odds = 0
                        amount = 0
                        If layInfo.Length >= 6 Then
                            odds = getVal(layInfo(4))
                            amount = getVal(layInfo(5))
                            If j = 2 Then selection.virtualBet += layInfo(6)
                        Else
                            If j = 2 Then selection.virtualBet += "B0"
                        End If
                        selection.layOdds.Add(odds)
                        selection.layAmounts.Add(amount)

                        odds = 0
                        amount = 0
                        If layInfo.Length >= 11 Then
                            odds = getVal(layInfo(8))
                            amount = getVal(layInfo(9))
                            If j = 2 Then selection.virtualBet += layInfo(10)
                        Else
                            If j = 2 Then selection.virtualBet += "B0"
                        End If
                        selection.layOdds.Add(odds)
                        selection.layAmounts.Add(amount)

                        If j = 1 Then
                            runnerTable.Add(dbKey, selection)
                        Else
                            runnerVTable.Add(dbKey, selection)
                        End If

                    Next
                Next
            End SyncLock
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Passes each runner's top three back and lay levels and matched totals into a RunnerInfo kept
    ''' in runners, then calls RunnerInfo.analyseTradedVolume. Because entries persist, a level
    ''' missing from this update keeps the value from an earlier call. There is no Try, so a Nothing
    ''' runnerInfo or a short runner string raises to the caller.
    ''' </summary>
    Private Sub analyseTradedVolume()
        Dim pos As Integer
        Dim priceInfo() As String
        Dim backInfo() As String
        Dim layInfo() As String
        Dim totalMatched As Decimal
        Dim lastPriceMatched As Decimal
        Dim runnerId As Integer
        Dim runnerInfo_ As RunnerInfo
        For pos = 0 To runnerInfo.Length - 1
            priceInfo = runnerInfo(pos).Split("|")
            backInfo = priceInfo(0).Split("~")
            runnerId = Val(backInfo(0))
            totalMatched = getVal(backInfo(2))
            lastPriceMatched = getVal(backInfo(3))
            backInfo = priceInfo(1).Split("~")
            layInfo = priceInfo(2).Split("~")
            ' The runner id goes through Val into an Integer, so the key is its numeric text.
            If Not runners.ContainsKey(runnerId.ToString) Then
                runnerInfo_ = New RunnerInfo
                runners.Add(runnerId.ToString, runnerInfo_)
            Else
                runnerInfo_ = runners(runnerId.ToString)
            End If

            'get back prices/amounts for runner
            If backInfo.Length >= 2 Then
                runnerInfo_.bestBackPrices(0) = getVal(backInfo(0))
                runnerInfo_.backAmounts(0) = getVal(backInfo(1))
            End If
            If backInfo.Length >= 6 Then
                runnerInfo_.bestBackPrices(1) = getVal(backInfo(4))
                runnerInfo_.backAmounts(1) = getVal(backInfo(5))
            End If
            If backInfo.Length >= 10 Then
                runnerInfo_.bestBackPrices(2) = getVal(backInfo(8))
                runnerInfo_.backAmounts(2) = getVal(backInfo(9))
            End If

            'get lay prices/amounts for runner
            If layInfo.Length >= 2 Then
                runnerInfo_.bestLayPrices(0) = getVal(layInfo(0))
                runnerInfo_.layAmounts(0) = getVal(layInfo(1))
            End If
            If layInfo.Length >= 6 Then
                runnerInfo_.bestLayPrices(1) = getVal(layInfo(4))
                runnerInfo_.layAmounts(1) = getVal(layInfo(5))
            End If
            If layInfo.Length >= 10 Then
                runnerInfo_.bestLayPrices(2) = getVal(layInfo(8))
                runnerInfo_.layAmounts(2) = getVal(layInfo(9))
            End If

            runnerInfo_.lastPriceMatched = lastPriceMatched
            runnerInfo_.totalMatched = totalMatched

            runnerInfo_.analyseTradedVolume()

            ' Only the first runner in feed order is checked; a backVolume or layVolume of 1000 or
            ' more writes a diagnostic line.
            If pos = 0 Then
                If runnerInfo_.backVolume >= 1000 Then
                    logDiagnostic(tb, "Back!", Nothing)
                End If
                If runnerInfo_.layVolume >= 1000 Then
                    logDiagnostic(tb, "Lay!", Nothing)
                End If
            End If

        Next

    End Sub


    ''' <summary>
    ''' Finds the runner list the same way decompressMarketPrices does, but stores only the runner
    ''' strings, in runnerInfo1; market state fields are left unchanged.
    ''' </summary>
    Public Sub decompressMarketPrices1(prices As String)
        Try
            rawData1 = prices
            Dim pos As Integer = 1
            For count = 1 To 5
                pos = InStr(pos, prices, "~") + 1
            Next

            'get the market id and potentially the runner list
            pos = InStr(pos, prices, "~") + 1
            pos = InStr(pos, prices, ":")

            If pos = 0 Then 'no runners, just the market marker
                runnerInfo1 = Nothing
                Exit Sub
            Else

                Dim runnerStr = Mid(prices, pos + 1, Len(prices) - pos)
                runnerInfo1 = Split(runnerStr, ":")

            End If
        Catch ex As Exception
            runnerInfo1 = Nothing
            nonRunners = ""
        End Try
    End Sub

    ''' <summary>
    ''' Loads the top three back and lay levels of every runner into the field arrays. ReDim without
    ''' Preserve resets every element to 0, so levels missing from the feed read as empty and the
    ''' virtual flags start at 0 on each update.
    ''' </summary>
    Private Sub extractPrices()
        Try
            Dim runnerCount As Integer
            Dim priceInfo() As String
            ReDim bestBack(runnerInfo.Length - 1, 2)
            ReDim bestLay(runnerInfo.Length - 1, 2)
            ReDim backMoney(runnerInfo.Length - 1, 2)
            ReDim layMoney(runnerInfo.Length - 1, 2)
            ReDim bestBackV(runnerInfo.Length - 1, 2)
            ReDim backMoneyV(runnerInfo.Length - 1, 2)
            ReDim virtualBackBet(runnerInfo.Length - 1, 2)
            ReDim virtualLayBet(runnerInfo.Length - 1, 2)
            ReDim bToLOdds(runnerInfo.Length - 1)
            ReDim bToLStake(runnerInfo.Length - 1)

            For runnerCount = 0 To runnerInfo.Length - 1
                Dim runnerInfo_ = Split(runnerInfo(runnerCount), "|")

                ' Field 1 of a runner is its back ladder and field 2 its lay ladder; each level
                ' spans four tilde fields, with odds and amount at offsets 0 and 1.
                priceInfo = Split(runnerInfo_(1), "~")
                If priceInfo.Length >= 2 Then
                    bestBack(runnerCount, 0) = getVal(priceInfo(0))
                    backMoney(runnerCount, 0) = getVal(priceInfo(1))
                    bestBackV(runnerCount, 0) = bestBack(runnerCount, 0)
                    backMoneyV(runnerCount, 0) = backMoney(runnerCount, 0)
                End If
                If priceInfo.Length >= 6 Then
                    bestBack(runnerCount, 1) = getVal(priceInfo(4))
                    backMoney(runnerCount, 1) = getVal(priceInfo(5))
                    bestBackV(runnerCount, 1) = bestBack(runnerCount, 1)
                    backMoneyV(runnerCount, 1) = backMoney(runnerCount, 1)
                End If
                If priceInfo.Length >= 10 Then
                    bestBack(runnerCount, 2) = getVal(priceInfo(8))
                    backMoney(runnerCount, 2) = getVal(priceInfo(9))
                    bestBackV(runnerCount, 2) = bestBack(runnerCount, 2)
                    backMoneyV(runnerCount, 2) = backMoney(runnerCount, 2)
                End If

                priceInfo = Split(runnerInfo_(2), "~")
                If priceInfo.Length >= 2 Then
                    bestLay(runnerCount, 0) = getVal(priceInfo(0))
                    layMoney(runnerCount, 0) = getVal(priceInfo(1))
                End If
                If priceInfo.Length >= 6 Then
                    bestLay(runnerCount, 1) = getVal(priceInfo(4))
                    layMoney(runnerCount, 1) = getVal(priceInfo(5))
                End If
                If priceInfo.Length >= 10 Then
                    bestLay(runnerCount, 2) = getVal(priceInfo(8))
                    layMoney(runnerCount, 2) = getVal(priceInfo(9))
                End If

            Next
        Catch ex As Exception
            logDiagnostic(tb, ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds runnerInfoV by keeping each runner's header and regenerating its back ladder from
    ''' bestBackV and its lay ladder from bestLay, which by now hold virtual levels. Each level is
    ''' written as odds~amount~flag~depth, e.g. 3.5~12.4~L1~1 for a virtual back inserted at level
    ''' one. Levels with zero odds are skipped, and when all three are zero the feed text for that
    ''' ladder is kept.
    ''' </summary>
    Private Sub createNewPrices()
        Dim lines() As String
        ReDim runnerInfoV(runnerInfo.Length - 1)

        backToLayOdds.Clear()

        For count = 0 To runnerInfo.Length - 1
            lines = Split(runnerInfo(count), "|")

            Dim runnerInfo_ = Split(lines(0), "~")
            Dim id As String = runnerInfo_(0)
            Dim handicap As String = Val(runnerInfo_(4)).ToString
            ' Handicap goes through Val, so "0" and "0.0" give the same key text. Add throws if
            ' two runners share id and handicap, and decompressMarketPrices catches the exception.
            backToLayOdds.Add(id + "_" + handicap, bToLOdds(count).ToString + "_" + bToLStake(count).ToString)
            For count1 = 0 To 2
                If bestBackV(count, count1) <> 0 Then
                    If count1 = 0 Then
                        lines(1) = bestBackV(count, count1) & "~" & backMoneyV(count, count1) & "~L" & virtualBackBet(count, count1).ToString + "~" + (count1 + 1).ToString
                    Else
                        lines(1) = lines(1) & "~" & bestBackV(count, count1) & "~" & backMoneyV(count, count1) & "~L" & virtualBackBet(count, count1).ToString + "~" + (count1 + 1).ToString
                    End If
                End If
                If bestLay(count, count1) <> 0 Then
                    If count1 = 0 Then
                        lines(2) = bestLay(count, count1) & "~" & layMoney(count, count1) & "~B" & virtualLayBet(count, count1).ToString + "~" + (count1 + 1).ToString
                    Else
                        lines(2) = lines(2) & "~" & bestLay(count, count1) & "~" & layMoney(count, count1) & "~B" & virtualLayBet(count, count1).ToString + "~" + (count1 + 1).ToString
                    End If
                End If

            Next
            ' Only the rebuilt string is stored here; runnerInfo keeps the feed text for the first
            ' pass of makeRunnerTables.
            runnerInfoV(count) = lines(0) + "|" + lines(1) + "|" + lines(2)

        Next
    End Sub

    ''' <summary>
    ''' Order matters. extractPrices fills the arrays. calcVirtualBackBets must read the feed lay
    ''' ladders before calcVirtualLayBets overwrites bestLay and layMoney with virtual lay levels.
    ''' createNewPrices then serialises the final arrays.
    ''' </summary>
    Private Sub crossMatching()
        extractPrices()
        calcVirtualBackBets()
        calcVirtualLayBets()
        createNewPrices()
    End Sub

    ''' <summary>
    ''' Compares the computed ladders in runnerInfoV with the second feed in runnerInfo1, pairing
    ''' runners by position, over the top three back and lay levels. A level differs when the odds
    ''' are unequal or the amounts differ by more than 10; e.g. 12 against 25 differs, while 12
    ''' against 20 does not.
    ''' </summary>
    Private Sub compareCrossMatchingPrices()
        Try
            Dim priceInfo() As String
            Dim priceInfo1() As String
            Dim priceInfo2() As String
            Dim backInfo() As String
            Dim layInfo() As String
            Dim odds As Decimal
            Dim amount As Decimal
            Dim odds1 As Decimal
            Dim amount1 As Decimal
            Dim found As Boolean
            found = False
            For runnerCount = 0 To runnerInfo.Length - 1
                priceInfo = Split(runnerInfoV(runnerCount), "|")
                priceInfo1 = Split(runnerInfo1(runnerCount), "|")
                priceInfo2 = Split(runnerInfo(runnerCount), "|")

                ' Index 1 is the back ladder and index 2 the lay ladder; backInfo holds the
                ' computed levels and layInfo the second feed's levels for the same side.
                For count = 1 To 2
                    backInfo = Split(priceInfo(count), "~")
                    layInfo = Split(priceInfo1(count), "~")

                    If layInfo.Length >= 2 Then
                        odds = getVal(layInfo(0))
                        amount = getVal(layInfo(1))
                    Else
                        odds = 0
                        amount = 0
                    End If

                    If backInfo.Length >= 2 Then
                        odds1 = getVal(backInfo(0))
                        amount1 = getVal(backInfo(1))
                    Else
                        odds1 = 0
                        amount1 = 0
                    End If

                    If odds1 <> odds Then found = True
                    If Math.Abs(amount1 - amount) > 10 Then found = True

                    'check second best price
                    If layInfo.Length >= 6 Then
                        odds = getVal(layInfo(4))
                        amount = getVal(layInfo(5))
                    Else
                        odds = 0
                        amount = 0
                    End If

                    If backInfo.Length >= 6 Then
                        odds1 = getVal(backInfo(4))
                        amount1 = getVal(backInfo(5))
                    Else
                        odds1 = 0
                        amount1 = 0
                    End If
                    If odds1 <> odds Then found = True
                    If Math.Abs(amount1 - amount) > 10 Then found = True

                    'check third best price
                    If layInfo.Length >= 10 Then
                        odds = getVal(layInfo(8))
                        amount = getVal(layInfo(9))
                    Else
                        odds = 0
                        amount = 0
                    End If

                    If backInfo.Length >= 10 Then
                        odds1 = getVal(backInfo(8))
                        amount1 = getVal(backInfo(9))
                    Else
                        odds1 = 0
                        amount1 = 0
                    End If
                    If odds1 <> odds Then found = True
                    If Math.Abs(amount1 - amount) > 10 Then found = True
                Next
            Next
            ' Trace: the first differing call stores the feed string and sets diffCount to 0. A
            ' second call with the same string gives 1, and a third gives 2 and writes the dump.
            ' Later calls push the count past 2 without logging until a new string resets it.
            If found Then
                If rawData1 = prevWebPrices Then
                    diffCount += 1
                    If diffCount = 2 Then

                        logDiagnostic(tb, "Virtual bets calculated differently for " + tb.currentMarket, Nothing)
                        logDiagnostic(tb, "***********************************************************", Nothing)
                        logDiagnostic(tb, rawData, Nothing)
                        logDiagnostic(tb, rawData1, Nothing)
                        logDiagnostic(tb, "My odds", Nothing)
                        For runnerCount = 0 To runnerInfo.Length - 1
                            priceInfo = Split(runnerInfoV(runnerCount), "|")
                            ' ReDim Preserve makes sure indexes 1 and 2 exist even when a runner
                            ' string has fewer fields, so the log line can be built.
                            ReDim Preserve priceInfo(2)
                            logDiagnostic(tb, priceInfo(1) & "|" & priceInfo(2), Nothing)
                        Next

                        logDiagnostic(tb, "Website odds", Nothing)
                        For runnerCount = 0 To runnerInfo.Length - 1
                            priceInfo1 = Split(runnerInfo1(runnerCount), "|")
                            ReDim Preserve priceInfo1(2)
                            logDiagnostic(tb, priceInfo1(1) & "|" & priceInfo1(2), Nothing)
                        Next

                        logDiagnostic(tb, "***********************************************************", Nothing)
                    End If
                Else
                    diffCount = 0
                End If
                prevWebPrices = rawData1

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds virtual back prices for each runner in turn from the other runners' best lay prices.
    ''' The working copies are refilled from the fields before each runner, so every runner is
    ''' priced against the feed and not against money used for an earlier runner. Each pass adds or
    ''' merges one virtual level and then uses up the lay money behind it; the loop stops once a
    ''' pass places nothing.
    ''' </summary>
    Private Sub calcVirtualBackBets()
        Try
            Dim runnerCount As Integer
            Dim runnerCount1 As Integer
            Dim runnerCount2 As Integer
            Dim impliedOdds As Decimal
            Dim requiredOdds As Decimal
            Dim count As Byte
            Dim betPosition As Decimal
            Dim newLiability As Decimal
            Dim found As Boolean
            Dim returnedProfit As Decimal

            Dim bestLayPrices(runnerInfo.Length - 1, 2) As Decimal
            Dim layMoney(runnerInfo.Length - 1, 2) As Decimal
            Dim bestBackPrices(runnerInfo.Length - 1, 2) As Decimal
            Dim backMoney(runnerInfo.Length - 1, 2) As Decimal

            For runnerCount = 0 To runnerInfo.Length - 1

                For runnerCount2 = 0 To runnerInfo.Length - 1
                    For count = 0 To 2
                        bestLayPrices(runnerCount2, count) = bestLay(runnerCount2, count)
                        layMoney(runnerCount2, count) = Me.layMoney(runnerCount2, count)
                        bestBackPrices(runnerCount2, count) = bestBack(runnerCount2, count)
                        backMoney(runnerCount2, count) = Me.backMoney(runnerCount2, count)
                    Next
                Next

                Dim loops As Byte = 0
                Dim noBetAmount As Decimal = 0
                ' noBetAmount and prevNewOdds restart for each runner.
                Dim prevNewOdds As Decimal = 0

                Do

                    ' impliedOdds sums 1/odds over the other runners' best lay prices, and
                    ' returnedProfit becomes the smallest nonzero odds times amount among them; -1
                    ' means no value yet.
                    impliedOdds = 0
                    returnedProfit = System.Decimal.MinusOne
                    For runnerCount1 = 0 To runnerInfo.Length - 1
                        If runnerCount1 <> runnerCount Then

                            If bestLayPrices(runnerCount1, 0) <> 0 Then
                                impliedOdds = impliedOdds + 1 / bestLayPrices(runnerCount1, 0)
                            End If

                            betPosition = bestLayPrices(runnerCount1, 0) * layMoney(runnerCount1, 0)

                            ' If any other runner has no lay price, both values are zeroed, so
                            ' requiredOdds becomes 1/numberOfWinners or 0. That fails the 1.01
                            ' test and ends the loop.
                            If bestLayPrices(runnerCount1, 0) = 0 Then
                                impliedOdds = 0
                                returnedProfit = 0
                                Exit For
                            End If

                            If (betPosition < returnedProfit Or returnedProfit = -1) And betPosition <> 0 Then returnedProfit = betPosition
                        End If
                    Next

                    ' Example with one winner and other lay prices 2.0 and 4.0: impliedOdds = 0.5
                    ' + 0.25 = 0.75, so requiredOdds = 1 / 0.25 = 4.0. With lay amounts 10 and 8,
                    ' returnedProfit = min(20, 32) = 20, and the virtual back stake is 20 / 4 =
                    ' 5.00.
                    If (numberOfWinners - impliedOdds) > 0 Then
                        requiredOdds = 1 / (numberOfWinners - impliedOdds)
                    Else
                        requiredOdds = 0
                    End If

                    found = False
                    If requiredOdds >= 1.01D Then
                        If requiredOdds > 1000 Then requiredOdds = 1000

                        Dim orgReqOdds As Decimal = requiredOdds
                        ' requiredOdds is capped at 1000 and snapped to a ladder price by
                        ' getNearestOdds before the stake is worked out from it; orgReqOdds and
                        ' orgNewLiability keep the unsnapped values for bToLOdds and bToLStake.
                        requiredOdds = getNearestOdds(Math.Round(requiredOdds, 5), 1, asianMarket, False, False, 0.5D, 999.5D, 1)
                        newLiability = Math.Round(returnedProfit / requiredOdds, 2)
                        Dim orgNewLiability = Math.Round(returnedProfit / orgReqOdds, 2)
                        ' A stake below sessMinStake is not placed but added to noBetAmount. It
                        ' joins the next pass's stake when that pass lands on the same odds, and a
                        ' different price drops it.
                        If requiredOdds = prevNewOdds Then
                            newLiability = newLiability + noBetAmount
                        Else
                            noBetAmount = 0
                        End If

                        prevNewOdds = requiredOdds

                        ' Only the first pass records the unsnapped figures, so bToLOdds and
                        ' bToLStake describe the first virtual back found for the runner.
                        If loops = 0 Then
                            bToLOdds(runnerCount) = Math.Round(orgReqOdds, 3)
                            bToLStake(runnerCount) = orgNewLiability
                        End If

                        For count = 0 To 2
                            ' A virtual back goes in at the first level whose odds are below
                            ' requiredOdds or empty, as long as requiredOdds is still below this
                            ' runner's best lay. Lower levels shift down and the old third level
                            ' drops off; e.g. 3.8, 3.6, 3.5 with requiredOdds 4.0 becomes 4.0,
                            ' 3.8, 3.6.
                            If (requiredOdds > bestBackPrices(runnerCount, count) Or bestBackPrices(runnerCount, count) = 0) And (requiredOdds < bestLayPrices(runnerCount, 0) Or bestLayPrices(runnerCount, 0) = 0) Then
                                If newLiability >= sessMinStake Then
                                    If count = 0 Then
                                        bestBackPrices(runnerCount, 2) = bestBackPrices(runnerCount, 1)
                                        bestBackPrices(runnerCount, 1) = bestBackPrices(runnerCount, 0)
                                        bestBackPrices(runnerCount, 0) = requiredOdds
                                        virtualBackBet(runnerCount, 0) = 1
                                        backMoney(runnerCount, 2) = backMoney(runnerCount, 1)
                                        backMoney(runnerCount, 1) = backMoney(runnerCount, 0)
                                        backMoney(runnerCount, 0) = newLiability
                                    ElseIf count = 1 Then
                                        bestBackPrices(runnerCount, 2) = bestBackPrices(runnerCount, 1)
                                        bestBackPrices(runnerCount, 1) = requiredOdds
                                        virtualBackBet(runnerCount, 1) = 1
                                        backMoney(runnerCount, 2) = backMoney(runnerCount, 1)
                                        backMoney(runnerCount, 1) = newLiability
                                    Else
                                        bestBackPrices(runnerCount, 2) = requiredOdds
                                        virtualBackBet(runnerCount, 2) = 1
                                        backMoney(runnerCount, 2) = newLiability
                                    End If
                                    noBetAmount = 0
                                Else
                                    noBetAmount = noBetAmount + newLiability
                                End If

                                ' found is set even when the stake was below the minimum, so the
                                ' other runners' lay money is still used up and the loop runs
                                ' again.
                                found = True
                                Exit For
                            ElseIf requiredOdds = bestBackPrices(runnerCount, count) And newLiability <> 0 Then
                                backMoney(runnerCount, count) = backMoney(runnerCount, count) + newLiability
                                If virtualBackBet(runnerCount, count) = 0 Then virtualBackBet(runnerCount, count) = 2
                                noBetAmount = 0
                                found = True
                                Exit For
                            End If
                        Next

                        If found Then
                            ' Uses up the lay money behind the virtual bet: each other runner's
                            ' best lay amount drops by returnedProfit over its lay odds, and a
                            ' level that is used up is removed while the next levels move up. In
                            ' the example, 20 / 2.0 = 10 clears the 2.0 level of 10, while 20 /
                            ' 4.0 = 5 leaves 3 at 4.0.
                            For runnerCount1 = 0 To runnerInfo.Length - 1
                                If runnerCount1 <> runnerCount Then
                                    If bestLayPrices(runnerCount1, 0) <> 0 Then
                                        newLiability = Math.Round(returnedProfit / bestLayPrices(runnerCount1, 0), 2)
                                    Else
                                        newLiability = 0
                                    End If
                                    If newLiability >= layMoney(runnerCount1, 0) Then
                                        bestLayPrices(runnerCount1, 0) = bestLayPrices(runnerCount1, 1)
                                        bestLayPrices(runnerCount1, 1) = bestLayPrices(runnerCount1, 2)
                                        bestLayPrices(runnerCount1, 2) = 0
                                        layMoney(runnerCount1, 0) = layMoney(runnerCount1, 1)
                                        layMoney(runnerCount1, 1) = layMoney(runnerCount1, 2)
                                        layMoney(runnerCount1, 2) = 0
                                    Else
                                        layMoney(runnerCount1, 0) -= newLiability
                                    End If

                                End If
                            Next
                        End If
                    End If
                    ' Once loops passes 250, each further pass writes a diagnostic line.
                    loops += 1
                    If loops > 250 Then
                        logDiagnostic(Nothing, "test", Nothing)
                    End If
                Loop While found

                ' Only this runner's row is copied out; the working changes to other runners' rows
                ' are discarded.
                For count = 0 To 2
                    bestBackV(runnerCount, count) = bestBackPrices(runnerCount, count)
                    backMoneyV(runnerCount, count) = backMoney(runnerCount, count)
                Next
            Next
        Catch ex As Exception
            logDiagnostic(tb, ex.ToString, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The lay-side counterpart of calcVirtualBackBets: virtual lay prices come from the other
    ''' runners' best back prices, and placing one uses up their back money. Results go straight
    ''' into bestLay and Me.layMoney, the arrays createNewPrices serialises, so this must run after
    ''' calcVirtualBackBets has read the feed lay ladders. No unsnapped figures are recorded here.
    ''' </summary>
    Private Sub calcVirtualLayBets()
        Try
            Dim runnerCount As Integer
            Dim runnerCount1 As Integer
            Dim runnerCount2 As Integer
            Dim impliedOdds As Decimal
            Dim requiredOdds As Decimal
            Dim count As Byte
            Dim betPosition As Decimal
            Dim newLiability As Decimal
            Dim found As Boolean
            Dim returnedProfit As Decimal


            Dim bestLayPrices(runnerInfo.Length - 1, 2) As Decimal
            Dim layMoney(runnerInfo.Length - 1, 2) As Decimal
            Dim bestBackPrices(runnerInfo.Length - 1, 2) As Decimal
            Dim backMoney(runnerInfo.Length - 1, 2) As Decimal

            For runnerCount = 0 To runnerInfo.Length - 1

                For runnerCount2 = 0 To runnerInfo.Length - 1
                    For count = 0 To 2
                        bestLayPrices(runnerCount2, count) = bestLay(runnerCount2, count)
                        layMoney(runnerCount2, count) = Me.layMoney(runnerCount2, count)
                        bestBackPrices(runnerCount2, count) = bestBack(runnerCount2, count)
                        backMoney(runnerCount2, count) = Me.backMoney(runnerCount2, count)
                    Next
                Next


                Dim loops As Byte = 0
                Dim noBetAmount As Decimal = 0
                Dim prevNewOdds As Decimal = 0
                Do

                    impliedOdds = 0
                    returnedProfit = System.Decimal.MinusOne
                    For runnerCount1 = 0 To runnerInfo.Length - 1
                        If runnerCount1 <> runnerCount Then

                            If bestBackPrices(runnerCount1, 0) <> 0 Then
                                impliedOdds = impliedOdds + 1 / bestBackPrices(runnerCount1, 0)
                            End If

                            betPosition = bestBackPrices(runnerCount1, 0) * backMoney(runnerCount1, 0)

                            If bestBackPrices(runnerCount1, 0) = 0 Then
                                impliedOdds = 0
                                returnedProfit = 0
                                Exit For
                            End If

                            If (betPosition < returnedProfit Or returnedProfit = -1) And betPosition <> 0 Then returnedProfit = betPosition
                        End If
                    Next

                    ' Example with one winner and other back prices 3.0 and 2.0: impliedOdds =
                    ' 0.3333 + 0.5 = 0.8333, so requiredOdds = 1 / 0.1667, about 6.0, before
                    ' snapping.
                    If (numberOfWinners - impliedOdds) > 0 Then
                        requiredOdds = 1 / (numberOfWinners - impliedOdds)
                    Else
                        requiredOdds = 0
                    End If

                    found = False

                    ' Any odds above 1 qualify here; after snapping with getNearestOdds, odds
                    ' below 1.01 are raised to 1.01.
                    If requiredOdds > 1 Then

                        If requiredOdds > 1000 Then requiredOdds = 1000
                        requiredOdds = getNearestOdds(Math.Round(requiredOdds, 5), 2, asianMarket, False, False, 0.5D, 999.5D, 1)
                        If requiredOdds < 1.01D Then requiredOdds = 1.01D

                        newLiability = Math.Round(returnedProfit / requiredOdds, 2)
                        If requiredOdds = prevNewOdds Then
                            newLiability = newLiability + noBetAmount
                        Else
                            noBetAmount = 0
                        End If

                        prevNewOdds = requiredOdds

                        For count = 0 To 2
                            ' A virtual lay goes in at the first level with higher odds or no
                            ' odds, as long as requiredOdds stays above this runner's best back;
                            ' e.g. 6.4, 6.6, 7.0 with requiredOdds 6.0 becomes 6.0, 6.4, 6.6.
                            If (requiredOdds < bestLayPrices(runnerCount, count) Or bestLayPrices(runnerCount, count) = 0) And requiredOdds > bestBackPrices(runnerCount, 0) Then
                                If newLiability >= sessMinStake Then
                                    If count = 0 Then
                                        bestLayPrices(runnerCount, 2) = bestLayPrices(runnerCount, 1)
                                        bestLayPrices(runnerCount, 1) = bestLayPrices(runnerCount, 0)
                                        bestLayPrices(runnerCount, 0) = requiredOdds
                                        virtualLayBet(runnerCount, 0) = 1
                                        layMoney(runnerCount, 2) = layMoney(runnerCount, 1)
                                        layMoney(runnerCount, 1) = layMoney(runnerCount, 0)
                                        layMoney(runnerCount, 0) = newLiability
                                    ElseIf count = 1 Then
                                        bestLayPrices(runnerCount, 2) = bestLayPrices(runnerCount, 1)
                                        bestLayPrices(runnerCount, 1) = requiredOdds
                                        virtualLayBet(runnerCount, 1) = 1
                                        layMoney(runnerCount, 2) = layMoney(runnerCount, 1)
                                        layMoney(runnerCount, 1) = newLiability
                                    Else
                                        bestLayPrices(runnerCount, 2) = requiredOdds
                                        virtualLayBet(runnerCount, 2) = 1

                                        layMoney(runnerCount, 2) = newLiability
                                    End If
                                    noBetAmount = 0
                                Else
                                    noBetAmount = noBetAmount + newLiability
                                End If

                                found = True
                                Exit For
                            ElseIf requiredOdds = bestLayPrices(runnerCount, count) And newLiability <> 0 Then
                                layMoney(runnerCount, count) = layMoney(runnerCount, count) + newLiability
                                If virtualLayBet(runnerCount, count) = 0 Then virtualLayBet(runnerCount, count) = 2
                                found = True
                                noBetAmount = 0
                                Exit For
                            End If
                        Next

                        If found Then
                            ' Each other runner's best back amount is reduced by returnedProfit
                            ' over its back odds, and a level that is fully used is removed.
                            For runnerCount1 = 0 To runnerInfo.Length - 1
                                If runnerCount1 <> runnerCount Then

                                    If bestBackPrices(runnerCount1, 0) <> 0 Then
                                        newLiability = Math.Round(returnedProfit / bestBackPrices(runnerCount1, 0), 2)
                                    Else
                                        newLiability = 0
                                    End If

                                    If newLiability >= backMoney(runnerCount1, 0) Then
                                        bestBackPrices(runnerCount1, 0) = bestBackPrices(runnerCount1, 1)
                                        bestBackPrices(runnerCount1, 1) = bestBackPrices(runnerCount1, 2)
                                        bestBackPrices(runnerCount1, 2) = 0
                                        backMoney(runnerCount1, 0) = backMoney(runnerCount1, 1)
                                        backMoney(runnerCount1, 1) = backMoney(runnerCount1, 2)
                                        backMoney(runnerCount1, 2) = 0
                                    Else
                                        backMoney(runnerCount1, 0) -= newLiability
                                    End If

                                End If
                            Next
                        End If
                    End If
                    loops += 1
                Loop While found

                ' Written back into the feed lay arrays. Later runners copy from them, but their
                ' passes read only other runners' back prices and their own lay row, which is
                ' still untouched.
                For count = 0 To 2
                    bestLay(runnerCount, count) = bestLayPrices(runnerCount, count)
                    Me.layMoney(runnerCount, count) = layMoney(runnerCount, count)
                Next
            Next

        Catch ex As Exception
            logDiagnostic(tb, ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Parses a full depth string. Runners follow the first colon; each splits by pipes, with the
    ''' selection id in the first field and the depth ladder in the second. The ladder is read in
    ''' groups of five fields: odds, available back amount, available lay amount, BSP back amount
    ''' and BSP lay amount. Failures are logged.
    ''' </summary>
    Public Sub decompressFullMarketPrices(prices As String)

        Try
            ' Escaped separators become ^, so the splits on colon, pipe and tilde below do not
            ' break inside a value.
            If InStr(prices, "\") <> 0 Then
                prices = Replace(prices, "\:", "^")
                prices = Replace(prices, "\,", "^")
                prices = Replace(prices, "\;", "^")
                prices = Replace(prices, "\~", "^")
                prices = Replace(prices, "\|", "^")
            End If

            Dim pos = InStr(prices, "~")

            If pos <> 0 Then
                Dim marketInfo As String = Mid(prices, 1, pos - 1)
                pos = InStr(prices, ":")
                Dim runnerInfo() As String = Split(Mid(prices, pos + 1, Len(prices) - pos), ":")
                For pos1 = 0 To runnerInfo.Length - 1
                    Dim runnerInfo1 = runnerInfo(pos1).Split("|")
                    Dim runnerId_ = runnerInfo1(0).Split("~")
                    Dim marketDepth As myMarketDepth
                    ' An existing entry is reused, and its depth array is rebuilt on each call.
                    If Not marketDepths.Contains(runnerId_(0)) Then
                        marketDepth = New myMarketDepth
                        marketDepths.Add(runnerId_(0), marketDepth)
                    Else
                        marketDepth = marketDepths(runnerId_(0))
                    End If

                    Dim pos2 As Integer = -1
                    Dim info = runnerInfo1(1).Split("~")
                    marketDepth.selecId = runnerId_(0)
                    ' The first ReDim Preserve cuts any older array down to one entry, so the
                    ' array ends with exactly one entry per group. E.g. 12 fields give groups at
                    ' 0, 5 and 10, and the last group holds only odds and back amount.
                    For pos3 = 0 To info.Length - 1 Step 5
                        pos2 += 1
                        ReDim Preserve marketDepth.marketDepth(pos2)
                        marketDepth.marketDepth(pos2) = New AvailabilityInfo
                        If info.Length > pos3 Then marketDepth.marketDepth(pos2).odds = getVal(info(pos3))
                        If info.Length > pos3 + 1 Then marketDepth.marketDepth(pos2).totalAvailableBackAmount = getVal(info(pos3 + 1))
                        If info.Length > pos3 + 2 Then marketDepth.marketDepth(pos2).totalAvailableLayAmount = getVal(info(pos3 + 2))
                        If info.Length > pos3 + 3 Then marketDepth.marketDepth(pos2).totalBspBackAmount = getVal(info(pos3 + 3))
                        If info.Length > pos3 + 4 Then marketDepth.marketDepth(pos2).totalBspLayAmount = getVal(info(pos3 + 4))

                    Next
                Next

            End If
        Catch ex As Exception
            logDiagnostic(tb, "Error extracting market depth info:" + ex.ToString, Nothing)
        End Try
    End Sub
End Class
