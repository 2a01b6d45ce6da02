' Writes the quick-pick market list to a worksheet, places spreadsheet-requested bets in batches,
' and starts bet refreshes and updates. placeMultiBets and updateBets run their worker inline, or
' on a background thread when the excelBetsAsync setting is on. placeMultiBetsThread splits the
' selections into batches and passes each to multiBet. multiBet places the bets, gets stakes below
' the session minimum through a place, cancel and update sequence, and writes references, matched
' amounts and error text back into the shared ExcelBetParams arrays. Bets that succeed go to
' createAutoBet to start follow-up sessions, and transCounter calls are wrapped in SyncLock
' because several worker threads may log at once.
Imports System.Runtime.InteropServices.Marshal
Imports System.Drawing
Imports EO.WebBrowser
Imports System.Threading


Partial Public Class Excel

    ''' <summary>
    ''' Rewrites the quick-pick sheet only while shouldChangeQuickPickWS is set. Any exception is
    ''' discarded, and the flag then stays True, so the next call tries the whole export again.
    ''' </summary>
    Private Sub exportQuickPick()
        Try
            If shouldChangeQuickPickWS Then

                ' The upper bounds are inclusive, so this gives Count+1 rows by 7 columns. Row 0
                ' holds the headers and rows 1..Count hold one item each. For example, 3 items
                ' give a 4 by 7 array.
                Dim quickPickList As Object(,) = New Object(tb.quickPickList.Items.Count, 6) {}

                quickPickList(0, 0) = "Market"
                quickPickList(0, 1) = "Start Time"
                quickPickList(0, 2) = "Market Id"
                quickPickList(0, 3) = "Parent Market Id"
                quickPickList(0, 4) = "Turn In Play"
                quickPickList(0, 5) = "BSP Market"
                quickPickList(0, 6) = "Number Of Winners"

                Dim i As Integer, event1 As eventTreeNode
                For i = 0 To tb.quickPickList.Items.Count - 1

                    event1 = tb.quickPickList.Items(i)

                    ' The item's ToString text is the market label. The other columns come from
                    ' its bfEvent fields.
                    quickPickList(i + 1, 0) = event1.ToString
                    quickPickList(i + 1, 1) = event1.bfEvent.startTime
                    quickPickList(i + 1, 2) = event1.bfEvent.eventId
                    quickPickList(i + 1, 3) = event1.bfEvent.parentId
                    ' The two boolean flags are written as "Y"/"N" text, not as True/False.
                    If event1.bfEvent.turnInPlay Then
                        quickPickList(i + 1, 4) = "Y"
                    Else
                        quickPickList(i + 1, 4) = "N"
                    End If
                    If event1.bfEvent.bspMarket Then
                        quickPickList(i + 1, 5) = "Y"
                    Else
                        quickPickList(i + 1, 5) = "N"
                    End If
                    quickPickList(i + 1, 6) = event1.bfEvent.numberOfWinners

                Next

                ' The target range matches the array exactly: from row 1, column 1 to row Count+1,
                ' column 7. With 3 items this is rows 1 to 4 and columns 1 to 7.
                Dim range = getXLRange(rowColToExcelRef(1, 1), rowColToExcelRef(tb.quickPickList.Items.Count + 1, 7), "Get QuickPickList range", quickPickWS)

                setCells(range, quickPickList, "Update QuickPickList")

                Dim j As Integer
                Dim refresh As String
                j = 1
                ' Scans down column 1 from the first row below the data (row Count+2) until it
                ' finds a blank cell. Each probed cell's COM reference is released with NAR so
                ' that no Excel object stays held. When the loop ends, row Count+j is the first
                ' blank row.
                Do
                    j = j + 1
                    Dim cell As Object = getXLRange(rowColToExcelRef(tb.quickPickList.Items.Count + j, 1), rowColToExcelRef(tb.quickPickList.Items.Count + j, 1), "Getting refresh rate cell", quickPickWS)
                    refresh = getCellValue(cell, 1, 1, "Reading quick pick list cell")
                    NAR(cell)
                Loop Until refresh = ""

                ' Gives j-1 empty rows, which covers row Count+2 through the blank row Count+j.
                ' Example: there are 3 items now but 5 were written before, so rows 5 and 6 are
                ' stale and row 7 is blank. The loop stops at j=4, and rows 5 to 7 are blanked. If
                ' row Count+2 is already blank, only that one row is cleared.
                Dim extra As Object(,) = New Object(j - 2, 6) {}

                range = getXLRange(rowColToExcelRef(tb.quickPickList.Items.Count + 2, 1), rowColToExcelRef(tb.quickPickList.Items.Count + j, 7), "Get QuickPickList range", quickPickWS)

                setCells(range, extra, "Blank Rows Below QuickPickList")

                ' The flag is cleared only after both writes succeed.
                shouldChangeQuickPickWS = False

            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Starts the follow-up sessions for bet i once the bet has a reference in newRefs(i). It is
    ''' called only after a bet succeeds, because both sessions are built from Val(newRefs(i)).
    ''' </summary>
    Private Sub createAutoBet(betParams As ExcelBetParams, i As Integer)

        If tb.logResults Then
            addLogRef(betParams.newRefs(i), tb.currentMarketId, tb.ausMarket, betParams.selecName(i))
        End If

        ' A tick-offset session is built only when at least one of the four offset or stop-loss
        ' trigger values is non-zero. When all of them are zero, no session is created.
        If betParams.trigTickOffset(i) <> 0 Or betParams.trigFixedOffset(i) <> 0 Or betParams.trigStopLossTicks(i) <> 0 Or betParams.trigStopLossOdds(i) <> 0 Then
            Dim myChaserSession As TickOffset
            myChaserSession = New TickOffset(Val(betParams.newRefs(i)), betParams.selec(i), betParams.selecName(i), betParams.betType(i), betParams.trigTickOffset(i), betParams.trigAutoLevelIfWinPerc(i), betParams.trigAutoLevelIfLosePerc(i), 0, 100, betParams.trigTickAsPerc(i), betParams.keepBet(i), betParams.trigInPlayAllowed(i), betParams.trigInPlayAllowed(i), betParams.trigFixedOffset(i), betParams.trigAutoLevel(i), betParams.trigStopLossTicks(i), betParams.trigStopLossLevel(i), betParams.trigStopLossSliding(i), betParams.trigStopLossTicksAsPerc(i), betParams.trigStopLossOdds(i), betParams.trigStopLossChase(i), betParams.trigStopLossChaseDelay(i), tb)
        End If

        ' A value of -1 means no fill-or-kill. Any other value is passed scaled by 1000, so 5
        ' becomes 5000.
        If betParams.trigFillKill(i) <> -1 Then
            logDiagnostic(tb, "Creating fill or kill timer from Excel for ref:" & betParams.newRefs(i), Nothing)
            Dim myFillOrKillSession As FillOrKill
            myFillOrKillSession = New FillOrKill(Val(betParams.newRefs(i)), betParams.Market(i), tb.ausMarket, betParams.trigFillKill(i) * 1000, tb, False, 0, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Runs placeMultiBetsThread inline or on a background thread. A background thread does not
    ''' keep the process alive. In async mode the caller returns before any bet is placed, so
    ''' results in betParams appear later. Exceptions from starting the thread are discarded.
    ''' </summary>
    Private Sub placeMultiBets(betParams As ExcelBetParams)
        Try
            If My.Settings.excelBetsAsync Then
                Dim newThread As Thread = New Thread(AddressOf placeMultiBetsThread)
                newThread.IsBackground = True
                newThread.Start(betParams)
            Else
                placeMultiBetsThread(betParams)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Splits the selections into batches and calls multiBet on each batch. Index 0 of every
    ''' betParams array is unused: selections run from 1 to Length-1.
    ''' </summary>
    Private Sub placeMultiBetsThread(betParams As ExcelBetParams)

        Try

            ' Keeps a reference to the most recent request in lastBetParams.
            lastBetParams = betParams
            Dim groupSize As Integer
            Dim count As Integer
            count = 0
            Dim firstBet As Integer
            firstBet = 1
            groupSize = 10
            Dim i As Integer
            ' The batch size is 10 by default. If any stake is below the session minimum stake,
            ' the whole request uses excelBelowMinBetBatchSize instead.
            For i = 1 To betParams.selec.Length - 1
                If getVal(betParams.trigStake(i)) < sessMinStake Then
                    groupSize = tb.excelBelowMinBetBatchSize
                End If
            Next
            ' Sends a batch when it reaches groupSize or at the last selection. Example: 23
            ' selections (Length 24) with groupSize 10 give the batches 1-10, 11-20 and 21-23.
            For i = 1 To betParams.selec.Length - 1
                count = count + 1
                If count = groupSize Or i = betParams.selec.Length - 1 Then
                    multiBet(betParams, firstBet, i)
                    count = 0
                    firstBet = i + 1
                End If
            Next

            ' Only in async mode are the latest refs logged, under the excelSync lock, once all
            ' batches are done.
            If My.Settings.excelBetsAsync Then
                SyncLock tb.excelSync
                    logLatestRefsImmediate(betParams)
                End SyncLock
            End If

            If tb.excelUpdateBalanceOnTrigger Then
                updateBalanceCells()
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Places bets first through last as one request and writes the outcome back into betParams:
    ''' newRefs, multiErrorMsg, matchedStakes, matchedPrices and trigBelowMin. Array slots are
    ''' offset by first, so selection i maps to slot i-first.
    ''' </summary>
    Private Sub multiBet(betParams As ExcelBetParams, first As Integer, last As Integer)

        Dim similar() As Integer

        ' skipBet holds one description per bet for the transaction log. It is filled at slot
        ' i-first.
        Dim skipBet(betParams.trigBetDescription.Length - 1) As String

        Dim updateTransDescription() As String

        Dim errors As Boolean

        errors = False

        Dim updateRes As UpdateBetsResp
        updateRes = Nothing

        Try

            Dim minPayout As Decimal

            ' Setting the threshold to 100000000 makes the payout test below pass almost always,
            ' so a stake is then treated as below minimum whenever it is under sessMinStake.
            minPayout = sessMinPayout

            If My.Settings.ignoreMinPayout Then
                minPayout = 100000000
            End If

            Dim updateParams() As UpdateBets

            Dim similarPrice() As Decimal
            Dim similarSize() As Decimal

            Dim minOdds As Decimal

            Dim cancelParams() As CancelBets
            Dim cancelRes As CancelBetsResp

            Dim updateRefs As String

            Dim i As Integer

            Dim similarCount As Integer
            Dim smallStakeAbort As Boolean

            ' Holds one slot per selection in the batch. Slots for zero stakes stay Nothing.
            Dim placeParams(last - first) As PlaceExchBets

            For i = first To last

                ' Resets the per-bet flags so that values from an earlier request cannot leak in.
                betParams.trigBelowMin(i) = False
                betParams.multiErrorMsg(i) = ""

                If getVal(betParams.trigStake(i)) <> 0 Then

                    placeParams(i - first) = New PlaceExchBets
                    placeParams(i - first).handicap = betParams.subMarket(i)
                    If betParams.betType(i) = "B" Then
                        placeParams(i - first).betType = BetTypeEnum.B
                    Else
                        placeParams(i - first).betType = BetTypeEnum.L
                    End If

                    placeParams(i - first).price = getVal(betParams.trigOdds(i))
                    placeParams(i - first).marketId = betParams.Market(i)
                    placeParams(i - first).selectionId = betParams.selec(i)

                    placeParams(i - first).size = Math.Round(getVal(betParams.trigStake(i)), 2)

                    ' SP bets send the rounded stake as bspLiability and use category type L.
                    If Not betParams.trigSP(i) Then
                        placeParams(i - first).bspLiability = 0
                    Else
                        placeParams(i - first).bspLiability = Math.Round(getVal(betParams.trigStake(i)), 2)
                        placeParams(i - first).betCategoryType = BetCategoryTypeEnum.L
                    End If

                    ' keepBet 1 maps to IP persistence and 2 to SP. Values 3 and 4 set no
                    ' persistence on this bet but are rewritten to 1 and 2. createAutoBet and
                    ' later readers therefore see the rewritten value.
                    If betParams.keepBet(i) = 1 Then
                        placeParams(i - first).betPersistenceType = BetPersistenceTypeEnum.IP
                    End If
                    If betParams.keepBet(i) = 2 Then
                        placeParams(i - first).betPersistenceType = BetPersistenceTypeEnum.SP
                    End If

                    If betParams.keepBet(i) = 3 Then
                        betParams.keepBet(i) = 1
                    End If
                    If betParams.keepBet(i) = 4 Then
                        betParams.keepBet(i) = 2
                    End If

                    ' A bet counts as below minimum only when both the stake and the payout,
                    ' size*(price-1), are under their limits. Example: stake 1 at odds 3 with a
                    ' minimum stake of 2 and a minimum payout of 5 gives payout 2, so it goes
                    ' below minimum.
                    If placeParams(i - first).size < sessMinStake And placeParams(i - first).size * (placeParams(i - first).price - 1) < minPayout Then

                        minOdds = calcMinStakeLayOdds(Math.Round(getVal(betParams.trigStake(i)), 2), tb.asianMarket)

                        ' For a lay, if the computed odds exceed the requested odds, the
                        ' placeholder bet uses 1.01 instead.
                        If betParams.betType(i) = "L" And minOdds > getVal(betParams.trigOdds(i)) Then
                            minOdds = 1.01D
                        End If

                        ' The bet is first placed at the full minimum stake. trigBelowMin marks it
                        ' for the cancel and update steps that follow.
                        placeParams(i - first).size = sessMinStake

                        betParams.trigBelowMin(i) = True

                        ' A back placeholder goes at odds 1000, so it is unlikely to match before
                        ' its price is changed. trigOdds is raised to minOdds if that is higher,
                        ' and the later update moves the bet to that price. A lay placeholder goes
                        ' straight at minOdds.
                        If placeParams(i - first).betType = BetTypeEnum.B Then
                            placeParams(i - first).price = 1000
                            If minOdds > getVal(betParams.trigOdds(i)) Then
                                betParams.trigOdds(i) = minOdds
                            End If
                            ' trigBetDescription is zero-based, so bet i uses entry i-1.
                            skipBet(i - first) = "Below minimum stake, back " & sessMinStake.ToString & " @ odds 1000 (" & betParams.trigBetDescription(i - 1) & ")"
                        Else
                            placeParams(i - first).price = minOdds
                            skipBet(i - first) = "Below minimum stake, lay " & sessMinStake.ToString & " @ odds " & minOdds & " (" & betParams.trigBetDescription(i - 1) & ")"
                        End If


                    Else
                        If betParams.betType(i) = "B" Then
                            skipBet(i - first) = "Backed " & betParams.selecName(i) & " @ odds:" & betParams.trigOdds(i) & ", stake:" & betParams.trigStake(i) & " (" & betParams.trigBetDescription(i - 1) & ")"
                        Else
                            skipBet(i - first) = "Layed " & betParams.selecName(i) & " @ odds:" & betParams.trigOdds(i) & ", stake:" & betParams.trigStake(i) & " (" & betParams.trigBetDescription(i - 1) & ")"
                        End If
                    End If

                End If
            Next

            updateActionLabel("Processing ...", Color.White)

            Dim res As PlaceBetsResp
            ' Every batch goes in a single placement call. Its results are read by position, so
            ' betResults(k) belongs to selection first+k.
            res = bf.placeBets(placeParams, False, 0, tb.ausMarket, tb, 30000)
            Dim totalResponseTime As Long

            ' totalResponseTime starts at zero. It adds the response time of each call (place,
            ' cancel and update) for the final status label.
            totalResponseTime = totalResponseTime + bf.responseTime

            If logExcelDiagnosticData Then
                If Not IsNothing(res.betResults) Then
                    For i = 0 To res.betResults.Length - 1
                        logDiag("Bet result, ref: " & res.betResults(i).betId.ToString & ", result code:" & res.betResults(i).resultCode.ToString)
                    Next
                Else
                    logDiag("Bet placement error: " & res.errorCode.ToString)
                End If
            End If

            ' Locked because transCounter is shared with other batches, which may run on other
            ' threads.
            SyncLock transCounter
                transCounter.updateTransCount(res, placeParams, tb, skipBet, bf.responseTime)
            End SyncLock

            If Not IsNothing(res.betResults) Then
                ' Only the first result's success flag decides whether the batch counts as placed.
                ' If it is false, every bet in the batch is reported as failed.
                If res.betResults(0).success Then

                    similarCount = -1
                    For i = first To last
                        Try
                            If res.betResults(i - first).resultCode = PlaceBetsResultEnum.BET_IN_PROGRESS Then
                                logRequestError(placeParams(i - first), res.betResults(i - first))
                            End If
                        Catch ex As Exception
                        End Try
                        ' Gathers the below-minimum bets into parallel arrays indexed by
                        ' similarCount. similar(k) holds the selection index, and similarPrice and
                        ' similarSize hold the requested odds and stake.
                        If betParams.trigStake(i) <> 0 Then
                            If betParams.trigBelowMin(i) Then
                                updateRefs = res.betResults(i - first).betId
                                similarCount = similarCount + 1

                                ReDim Preserve updateParams(similarCount)
                                ReDim Preserve similarPrice(similarCount)
                                ReDim Preserve similarSize(similarCount)
                                ReDim Preserve similar(similarCount)

                                similar(similarCount) = i
                                similarPrice(similarCount) = betParams.trigOdds(i)
                                similarSize(similarCount) = betParams.trigStake(i)

                                updateParams(similarCount) = New UpdateBets
                                updateParams(similarCount).betId = updateRefs

                                If betParams.betType(i) = "B" Then
                                    updateParams(similarCount).newPrice = 1000
                                Else
                                    updateParams(similarCount).newPrice = placeParams(i - first).price
                                End If

                                ' Only the betId, the oldPrice and this description survive. The
                                ' real update values are reassigned after the cancel succeeds.
                                updateParams(similarCount).newSize = Math.Round(sessMinStake + getVal(betParams.trigStake(i)), 2)

                                If betParams.betType(i) = "B" Then
                                    updateParams(similarCount).oldPrice = 1000
                                Else
                                    updateParams(similarCount).oldPrice = placeParams(i - first).price
                                End If

                                updateParams(similarCount).oldSize = sessMinStake

                                ReDim Preserve updateTransDescription(similarCount)

                                updateTransDescription(similarCount) = "Below minimum stake, update stake from " & sessMinStake.ToString & " to " & updateParams(similarCount).newSize.ToString & " (" & betParams.trigBetDescription(i - 1) & ")"

                            End If
                        End If

                    Next

                    If similarCount <> -1 Then

                        smallStakeAbort = False

                        ReDim cancelParams(similarCount)

                        For i = 0 To similarCount
                            cancelParams(i) = New CancelBets
                            cancelParams(i).betId = res.betResults(similar(i) - first).betId
                            ' Cancels all but the requested stake. Example: minimum stake 2 and
                            ' requested 0.5 give a placed size of 2 and a cancel amount of 1.5,
                            ' which leaves 0.5 live.
                            cancelParams(i).cancelAmount = sessMinStake - similarSize(i)
                        Next

                        cancelRes = bf.cancelBets(cancelParams, tb.currentMarketId, False, 0, tb.ausMarket, 30000)
                        totalResponseTime = totalResponseTime + bf.responseTime

                        If Not IsNothing(cancelRes.betResults) Then
                            For i = 0 To similarCount
                                ' Any cancel that does not leave the remainder live, or a missing
                                ' result list, aborts the whole below-minimum group.
                                If cancelRes.betResults(i).resultCode <> CancelBetsResultEnum.REMAINING_CANCELLED Then
                                    smallStakeAbort = True
                                End If
                                SyncLock transCounter
                                    transCounter.addTransLog(0, Now, cancelParams(i).betId.ToString, "Below minimum stake, cancel bet", cancelRes.betResults(i).resultCode.ToString, bf.responseTime)
                                End SyncLock
                            Next
                        Else
                            smallStakeAbort = True
                        End If

                        ' With the stake now reduced, the update keeps newSize and oldSize at the
                        ' requested stake and changes only the price, from 1000 or minOdds to the
                        ' requested odds.
                        If cancelRes.errorCode = CancelBetsErrorEnum.OK And Not smallStakeAbort Then

                            For i = 0 To similarCount
                                updateParams(i).betId = res.betResults(similar(i) - first).betId
                                updateParams(i).newPrice = similarPrice(i)
                                updateParams(i).newSize = Math.Round(getVal(CStr(similarSize(i))), 2)
                                updateParams(i).oldSize = Math.Round(getVal(CStr(similarSize(i))), 2)
                            Next

                            updateRes = bf.updateBets(updateParams, tb.currentMarketId, False, 0, tb.ausMarket, tb, 30000)
                            totalResponseTime = totalResponseTime + bf.responseTime
                            ' The log text is rewritten as ordinary Backed/Layed entries, because
                            ' the bets now stand at the requested odds and stake.
                            For i = 0 To similarCount
                                If betParams.betType(similar(i)) = "B" Then
                                    updateTransDescription(i) = "Backed " & betParams.selecName(similar(i)) & " @ odds:" & betParams.trigOdds(similar(i)) & ", stake:" & betParams.trigStake(similar(i)) & " (" & betParams.trigBetDescription(similar(i) - 1) & ")"
                                Else
                                    updateTransDescription(i) = "Layed " & betParams.selecName(similar(i)) & " @ odds:" & betParams.trigOdds(similar(i)) & ", stake:" & betParams.trigStake(similar(i)) & " (" & betParams.trigBetDescription(similar(i) - 1) & ")"
                                End If
                            Next
                            SyncLock transCounter
                                transCounter.updateTransCount(updateRes, updateParams, tb, updateTransDescription, bf.responseTime)
                            End SyncLock
                        Else
                            ' On abort, the full minimum stake is cancelled on every placeholder
                            ' bet. Each below-minimum selection in the batch is then marked
                            ' STAKE_TOO_SMALL.
                            For i = 0 To similarCount
                                cancelParams(i).cancelAmount = sessMinStake
                            Next
                            cancelRes = bf.cancelBets(cancelParams, tb.currentMarketId, False, 0, tb.ausMarket, 30000)
                            If Not IsNothing(cancelRes.betResults) Then
                                For i = 0 To similarCount
                                    SyncLock transCounter
                                        transCounter.addTransLog(0, Now, cancelParams(i).betId.ToString, "Abort below minimum stake, cancel bet", cancelRes.betResults(i).resultCode.ToString, bf.responseTime)
                                    End SyncLock
                                Next
                            End If
                            For i = first To last
                                If betParams.trigBelowMin(i) Then
                                    betParams.multiErrorMsg(i) = "STAKE_TOO_SMALL"
                                End If
                            Next
                        End If
                    End If

                Else
                    ' A result code of UNKNOWN falls back to the request-level error code for that
                    ' bet.
                    For i = first To last
                        If res.betResults(i - first).resultCode = PlaceBetsResultEnum.UNKNOWN Then
                            betParams.multiErrorMsg(i) = res.errorCode.ToString
                        Else
                            betParams.multiErrorMsg(i) = res.betResults(i - first).resultCode.ToString
                        End If
                    Next
                    errors = True
                End If
            Else
                For i = first To last
                    betParams.multiErrorMsg(i) = res.errorCode.ToString
                Next
                errors = True
            End If

            If Not errors Then

                similarCount = -1

                ' The second pass advances similarCount with the same filter as the collection
                ' loop (non-zero stake and trigBelowMin). This keeps
                ' updateRes.betResults(similarCount) aligned with the same selection.
                For i = first To last

                    If betParams.trigStake(i) <> 0 Then

                        If Not betParams.trigBelowMin(i) Then
                            ' Normal bets take their ref and matched amounts straight from the
                            ' placement result, and then get their persistence record and
                            ' follow-up sessions.
                            If res.betResults(i - first).success Then
                                betParams.newRefs(i) = res.betResults(i - first).betId
                                ExcelPersistBet.addNew(New ExcelPersistBet(betParams.newRefs(i), betParams.trigStake(i)))
                                createAutoBet(betParams, i)
                                betParams.matchedStakes(i) = res.betResults(i - first).sizeMatched
                                betParams.matchedPrices(i) = res.betResults(i - first).averagePriceMatched
                            Else
                                If res.betResults(i - first).resultCode = PlaceBetsResultEnum.UNKNOWN Then
                                    betParams.newRefs(i) = res.errorCode.ToString
                                Else
                                    betParams.newRefs(i) = res.betResults(i - first).resultCode.ToString
                                End If
                                betParams.multiErrorMsg(i) = betParams.newRefs(i)
                                betParams.matchedStakes(i) = 0.0
                                betParams.matchedPrices(i) = 0.0
                                errors = True
                            End If
                        Else
                            similarCount = similarCount + 1
                            ' updateRes is Nothing when the group was aborted. These rows then
                            ' keep the STAKE_TOO_SMALL message and get no ref.
                            If Not IsNothing(updateRes) Then
                                If updateRes.errorCode = UpdateBetsErrorEnum.OK Then
                                    ' BET_TAKEN_OR_LAPSED is also accepted. The updated bet may
                                    ' carry a new bet id, which is used when present and non-zero;
                                    ' otherwise the original id is kept.
                                    If updateRes.betResults(similarCount).success Or updateRes.betResults(similarCount).resultCode = UpdateBetsResultEnum.BET_TAKEN_OR_LAPSED Then
                                        If updateRes.betResults(similarCount).newBetId IsNot Nothing AndAlso updateRes.betResults(similarCount).newBetId <> 0 Then
                                            betParams.newRefs(i) = updateRes.betResults(similarCount).newBetId.Value
                                        Else
                                            betParams.newRefs(i) = updateRes.betResults(similarCount).betId
                                        End If
                                        ExcelPersistBet.addNew(New ExcelPersistBet(betParams.newRefs(i), betParams.trigStake(i)))
                                        createAutoBet(betParams, i)
                                        Try
                                            Dim getBetRes As GetBetResp
                                            getBetRes = New GetBetResp
                                            ' Matched size and price are fetched separately,
                                            ' because the update result does not carry them here.
                                            ' If the lookup throws, the ref becomes "PENDING".
                                            getBetRes = bf.getBet(betParams.newRefs(i), tb.ausMarket, False, 30000, False)
                                            If getBetRes.errorCode = GetBetErrorEnum.OK Then
                                                betParams.matchedStakes(i) = getBetRes.bet.matchedSize
                                                betParams.matchedPrices(i) = getBetRes.bet.avgPrice
                                            End If
                                        Catch ex As Exception
                                            betParams.newRefs(i) = "PENDING"
                                        End Try
                                    Else
                                        If updateRes.betResults(similarCount).resultCode = UpdateBetsResultEnum.UNKNOWN Then
                                            betParams.newRefs(i) = updateRes.errorCode.ToString
                                        Else
                                            betParams.newRefs(i) = updateRes.betResults(similarCount).resultCode.ToString
                                        End If
                                        ' An existing message is kept, so the first error recorded
                                        ' for a bet is the one shown.
                                        If betParams.multiErrorMsg(i) = "" Then
                                            betParams.multiErrorMsg(i) = betParams.newRefs(i)
                                        End If
                                        errors = True
                                    End If
                                Else
                                    betParams.newRefs(i) = updateRes.errorCode.ToString
                                    If betParams.multiErrorMsg(i) = "" Then
                                        betParams.multiErrorMsg(i) = betParams.newRefs(i)
                                    End If
                                    errors = True
                                End If
                            End If
                        End If

                    End If

                Next

            End If

            ' The red label shows the first non-empty error message in the batch.
            If errors Then
                Dim errMsg As String = ""
                For i = first To last
                    If errMsg = "" Then
                        errMsg = betParams.multiErrorMsg(i)
                    End If
                Next
                updateActionLabel("Error placing bets: " & errMsg, Color.Red)
            Else
                updateActionLabel("Placed excel triggered bet(s) (response time: " & totalResponseTime & " ms)", Color.White)
            End If

        Catch ex As Exception
            logDiagnostic(tb, "Excel bet placement error:" & ex.ToString, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Does nothing when there is no refreshBetsObj. Otherwise getData runs only after
    ''' requestRefreshWait returns, and activity-log entries mark the start and end. Exceptions are
    ''' discarded.
    ''' </summary>
    Private Sub refreshBets()
        Try
            If Not IsNothing(tb.refreshBetsObj) Then
                tb.excelActivityLogAdd("Bets refresh begin")
                tb.refreshBetsObj.requestRefreshWait("", "")
                getData()
                tb.excelActivityLogAdd("Bets refresh end")
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs updateBetsThread with the same choice as placeMultiBets: a background thread when
    ''' excelBetsAsync is set, otherwise inline on the caller. Exceptions from starting the thread
    ''' are discarded.
    ''' </summary>
    Private Sub updateBets(updateBetParams As ExcelUpdateBetParams)
        Try
            If My.Settings.excelBetsAsync Then
                Dim newThread As Thread = New Thread(AddressOf updateBetsThread)
                newThread.IsBackground = True
                newThread.Start(updateBetParams)
            Else
                updateBetsThread(updateBetParams)
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
