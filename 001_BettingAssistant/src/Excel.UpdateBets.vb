' Sends price or stake changes for unmatched bets, triggered from the spreadsheet, to the
' exchange, and writes the resulting bet references back into the sheet. updateBetsThread reads
' the two bet-reference columns beside the runner rows. It compares each requested change with the
' stored bet in betsData, groups the changed bets into batches of limited size and sends each
' batch through bf.updateBets. Each result fills a scratch copy of the reference cells, raises
' updateBetBegin and updateBetEnd for its bet and is counted by transCounter. The sheet range is
' then read again and overlaid, under tb.excelSync when My.Settings.excelBetsAsync is set.
Option Strict Off

Partial Public Class Excel

    Public Delegate Sub betCancelledEventHandler(ByVal id As Long)

    Public Delegate Sub updateBetBeginEventHandler(ByVal ref As Long)

    ''' <summary>
    ''' In updateBetsThread, newRef is 0 when an update fails, selecName is passed as an empty
    ''' string and persistenceChanged is passed as False.
    ''' </summary>
    Public Delegate Sub updateBetEndEventHandler(ByVal oldRef As Long, ByVal newRef As Long, ByVal selecName As String, ByVal stakeIncreased As Boolean, ByVal persistenceChanged As Boolean)


    Private Delegate Function refreshMarketsDeleg(ByVal separateTabs As Boolean, ByVal altMarket As Integer, ByVal options As String) As Boolean
    Private Delegate Sub updateStatusBarDeleg()
    Private Delegate Function layFieldDeleg(ByVal odds As String, ByVal stake As String, ByVal runInBackground As Boolean, ByVal keepBet As Byte) As String
    Private Delegate Sub addBetsManRowDeleg(ByVal betsRow() As Object)
    Private Delegate Sub updateActionLabelDeleg(ByVal msg As String, ByVal foreCol As Color)
    Private Delegate Sub cancelBetByRefDeleg(ByVal ref As String, betDesc As String)
    Private Delegate Sub multiBetDeleg(ByRef market() As Object, ByRef subMarket() As Object, ByRef selec() As Object, ByRef betType() As Object, _
                                ByRef betOdds() As Object, ByRef betStake() As Object, ByRef tickOffsetOriginRef() As Object, ByRef tickOffsets() As Object, _
                                ByRef fillKill() As Object, betPlacedMessage As Object, recordBets As Object)
    Private Delegate Sub setFullStreamMainThreadDeleg(ByVal fullStreamOn As Boolean)
    Private Delegate Sub setRefreshRateDeleg(ByVal rate As Decimal)

    Private Structure workBookDetails
        Dim wsName As String
        Dim wbName As String
        Dim row As Integer
        Dim col As Integer
    End Structure

    Private Delegate Sub deleteCurrentQuickPickListEntryDeleg()

    ''' <summary>
    ''' One batch for a single bf.updateBets call; updateStakeFlag runs parallel to updateBets by
    ''' index, so element d records whether bet d was a stake change.
    ''' </summary>
    Private Structure updateBetsArray
        Dim updateBets As UpdateBets()
        Dim updateStakeFlag() As Boolean
    End Structure


    ''' <summary>
    ''' The upd_ref, upd_newPrice, upd_newSize, upd_stakeFlag and upd_selecName arrays of the
    ''' parameters are read by the same index c, one entry per requested bet. Every exception,
    ''' including a failed cell write, is caught at the end and only logged.
    ''' </summary>
    Private Sub updateBetsThread(ByVal updateBetParams As ExcelUpdateBetParams)

        Dim c As Integer
        Dim resp As UpdateBetsResp
        Dim upd() As updateBetsArray
        Dim updInx As Integer
        Dim r As Integer
        Dim tr As Boolean
        Dim betsUpdated As Boolean
        ' runnerBetRef keeps the sheet values read at the start. runnerBetRef1 collects only the
        ' cells to change, where Nothing means leave the cell as is. runnerBetRef2 is a fresh read
        ' used for the write-back. All three are indexed 1 to numberRunners by 1 to 2, as the
        ' loops below use them.
        Dim runnerBetRef(numberRunners, 2) As Object
        Dim runnerBetRef1(numberRunners, 2) As Object
        Dim runnerBetRef2(numberRunners, 2) As Object

        Dim errMsg As String = ""
        Dim d As Integer
        Dim excelRow As Integer
        Dim excelCol As Integer
        Dim startRow As Integer
        Dim tc As Boolean
        Dim mubet As MUBet
        Dim key As String
        Dim maxRows As Integer
        Dim xcell As Object
        Dim stakeIncrease As Boolean
        Dim stakeDecrease As Boolean

        Try

            excelRefToRowCol(tb.excelCell, excelRow, excelCol)

            If My.Settings.excelBetsAsync Then
                SyncLock tb.excelSync
                    ' The range covers rows excelRow+4 through excelRow+3+numberRunners and
                    ' columns excelCol+19 and excelCol+20: one row per runner, holding the bet
                    ' reference and then a time stamp.
                    xcell = getXLRange(rowColToExcelRef(excelRow + 4, excelCol + 19), rowColToExcelRef(excelRow + 4 + (numberRunners - 1), excelCol + 20), "Getting bet ref range", Nothing)
                    runnerBetRef = getCells(xcell, errMsg, "Reading bet ref cells")
                End SyncLock
            Else
                xcell = getXLRange(rowColToExcelRef(excelRow + 4, excelCol + 19), rowColToExcelRef(excelRow + 4 + (numberRunners - 1), excelCol + 20), "Getting bet ref range", Nothing)
                runnerBetRef = getCells(xcell, errMsg, "Reading bet ref cells")
            End If

            startRow = 0
            updInx = 0
            tr = False
            ' maxRows is the highest zero-based index allowed in one batch, so a batch holds
            ' maxRows+1 bets: 15 by default, or excelUpdateBatchSize when that is smaller (a batch
            ' size of 10 gives maxRows 9).
            maxRows = 14
            If tb.excelUpdateBatchSize - 1 < maxRows Then maxRows = tb.excelUpdateBatchSize - 1
            stakeIncrease = False
            stakeDecrease = False

            ' Pre-scan over the stake changes only, to see whether the requests both raise and
            ' lower stakes.
            For c = 0 To updateBetParams.upd_ref.Length - 1
                key = updateBetParams.upd_ref(c) & "U"
                If betsData.ContainsKey(key) Then
                    mubet = betsData.Item(key)
                Else
                    mubet = Nothing
                End If
                If Not IsNothing(mubet) Then
                    If mubet.size > CDbl(updateBetParams.upd_newSize(c)) And updateBetParams.upd_stakeFlag(c) = True Then
                        stakeDecrease = True
                    End If
                    If mubet.size < CDbl(updateBetParams.upd_newSize(c)) And updateBetParams.upd_stakeFlag(c) = True Then
                        stakeIncrease = True
                    End If
                End If
            Next

            ' When increases and decreases are mixed, each batch carries a single bet.
            If stakeIncrease And stakeDecrease Then
                maxRows = 0
            End If

            ' Each pass opens a new batch and fills it from startRow. With 20 changed bets and
            ' maxRows 9, pass one takes 10 bets and stops at the 11th, and pass two takes the
            ' other 10 and reaches the end. Pass three adds nothing, which sets tc and ends the
            ' loop, leaving an empty last batch.
            Do
                d = -1
                tc = True
                updInx = updInx + 1
                ReDim Preserve upd(updInx - 1)
                upd(updInx - 1) = New updateBetsArray

                If tr = False Then

                    For c = startRow To updateBetParams.upd_ref.Length - 1

                        key = updateBetParams.upd_ref(c) & "U"
                        If betsData.ContainsKey(key) Then
                            mubet = betsData.Item(key)
                        Else
                            mubet = Nothing
                        End If

                        If Not IsNothing(mubet) Then
                            ' A bet is taken when its price differs and it is not a stake change,
                            ' or when its size differs and it is a stake change. Bets whose
                            ' betCategoryType is L are skipped.
                            If (((mubet.price <> CDbl(updateBetParams.upd_newPrice(c))) And (updateBetParams.upd_stakeFlag(c) = False)) Or _
                                ((mubet.size <> CDbl(updateBetParams.upd_newSize(c))) And updateBetParams.upd_stakeFlag(c) = True)) And _
                                (mubet.betCategoryType <> BetCategoryTypeEnum.L) Then

                                d = d + 1
                                ' On overflow, startRow is set to this bet's index so the next
                                ' pass begins with it, and the bet is not added here.
                                If d > maxRows Then
                                    startRow = c
                                    Exit For
                                End If

                                tc = False
                                ReDim Preserve upd(updInx - 1).updateBets(d)
                                ReDim Preserve upd(updInx - 1).updateStakeFlag(d)

                                upd(updInx - 1).updateStakeFlag(d) = updateBetParams.upd_stakeFlag(c)
                                upd(updInx - 1).updateBets(d) = New UpdateBets
                                upd(updInx - 1).updateBets(d).betId = CLng(Val(updateBetParams.upd_ref(c)))

                                ' If the stored price differs from the requested one, the new
                                ' price is sent with the current size, whatever the stake flag
                                ' says; otherwise the requested size is sent at the current price.
                                If mubet.price <> CDbl(updateBetParams.upd_newPrice(c)) Then
                                    upd(updInx - 1).updateBets(d).newPrice = CDbl(updateBetParams.upd_newPrice(c))
                                    upd(updInx - 1).updateBets(d).newSize = mubet.size
                                Else
                                    upd(updInx - 1).updateBets(d).newPrice = mubet.price
                                    upd(updInx - 1).updateBets(d).newSize = CDbl(updateBetParams.upd_newSize(c))
                                End If

                                upd(updInx - 1).updateBets(d).oldPrice = mubet.price
                                upd(updInx - 1).updateBets(d).oldSize = mubet.size
                                ' Persistence is copied only for IP and SP; for any other type
                                ' both persistence fields keep their defaults.
                                If mubet.betPersistenceType = BetPersistenceTypeEnum.IP Then
                                    upd(updInx - 1).updateBets(d).oldBetPersistenceType = BetPersistenceTypeEnum.IP
                                    upd(updInx - 1).updateBets(d).newBetPersistenceType = BetPersistenceTypeEnum.IP
                                End If

                                If mubet.betPersistenceType = BetPersistenceTypeEnum.SP Then
                                    upd(updInx - 1).updateBets(d).oldBetPersistenceType = BetPersistenceTypeEnum.SP
                                    upd(updInx - 1).updateBets(d).newBetPersistenceType = BetPersistenceTypeEnum.SP
                                End If

                                upd(updInx - 1).updateBets(d).selectionId = mubet.selectionId
                                upd(updInx - 1).updateBets(d).handicap = mubet.handicap

                                If mubet.betType = betTypeEnum.B Then
                                    upd(updInx - 1).updateBets(d).betType = BetTypeEnum.B
                                Else
                                    upd(updInx - 1).updateBets(d).betType = BetTypeEnum.L
                                End If
                                upd(updInx - 1).updateBets(d).selectionName = updateBetParams.upd_selecName(c)

                                RaiseEvent updateBetBegin(CLng(Val(updateBetParams.upd_ref(c))))
                            End If
                        End If
                    Next
                End If

                ' After a For loop runs to its end, Visual Basic leaves the counter one past the
                ' upper bound, so c equals Length only when no Exit For happened. That marks all
                ' rows as consumed.
                If c = updateBetParams.upd_ref.Length Then tr = True

            Loop Until tc = True

            For r = 0 To updInx - 1
                ' Skips the empty batch that the final pass of the Do loop always adds.
                If Not IsNothing(upd(r).updateBets) Then

                    betsUpdated = True
                    resp = bf.updateBets(upd(r).updateBets, tb.currentMarketId, False, 0, tb.ausMarket, tb, 30000)

                    Dim actionStr(upd(r).updateBets.Length - 1) As String
                    For c = 0 To upd(r).updateBets.Length - 1
                        actionStr(c) = "Update bet ref:" & upd(r).updateBets(c).betId.ToString & ", old odds:" & upd(r).updateBets(c).oldPrice.ToString & _
                            ", new odds:" & upd(r).updateBets(c).newPrice.ToString & " (Excel trigger)"
                    Next
                    ' transCounter is shared, so updates to it are serialised with SyncLock.
                    SyncLock transCounter
                        transCounter.updateTransCount(resp, upd(r).updateBets, tb, actionStr, CInt(bf.responseTime))
                    End SyncLock

                    If Not IsNothing(resp.betResults) Then
                        For c = 0 To resp.betResults.Length - 1

                            For d = 1 To numberRunners
                                ' InStr matches when the cell text contains the bet id, so a
                                ' reference with an appended N still matches its runner row.
                                If InStr(Str1(runnerBetRef(d, 1)), resp.betResults(c).betId.ToString) <> 0 Then
                                    If resp.betResults(c).newBetId.Value <> 0 AndAlso resp.betResults(c).success = True Then
                                        runnerBetRef1(d, 1) = resp.betResults(c).newBetId.ToString
                                        ' updateStakeFlag(c) is read by the result's position, so
                                        ' this relies on results coming back in request order. The
                                        ' N suffix marks stake changes, or every successful update
                                        ' when excelUpdateTriggerAppendsN is set.
                                        If upd(r).updateStakeFlag(c) = True Or tb.excelUpdateTriggerAppendsN = True Then
                                            runnerBetRef1(d, 1) = runnerBetRef1(d, 1) & "N"
                                        End If
                                        addLogRef(resp.betResults(c).newBetId.ToString, tb.currentMarketId, tb.ausMarket, upd(r).updateBets(c).selectionName)
                                    End If
                                    If resp.betResults(c).success = False Then
                                        ' A failed update writes the old id and the result code
                                        ' joined by an underscore, for example 123_SOMECODE.
                                        runnerBetRef1(d, 1) = resp.betResults(c).betId.ToString & "_" & resp.betResults(c).resultCode.ToString
                                    End If
                                    runnerBetRef1(d, 2) = Format(Now(), "HH:mm:ss")
                                End If
                            Next

                            ' stakeIncreased is True only when the exchange reports
                            ' NEW_BET_SUBMITTED_SUCCESSFULLY.
                            If resp.betResults(c).success = True Then
                                If tb.betfairInterfaceType = betfairInterfaceTypeEnum.API Then
                                    RaiseEvent updateBetEnd(resp.betResults(c).betId, resp.betResults(c).newBetId.Value, "", resp.betResults(c).resultCode = UpdateBetsResultEnum.NEW_BET_SUBMITTED_SUCCESSFULLY, False)
                                Else
                                    RaiseEvent updateBetEnd(resp.betResults(c).betId, resp.betResults(c).newBetId.Value, "", resp.betResults(c).resultCode = UpdateBetsResultEnum.NEW_BET_SUBMITTED_SUCCESSFULLY, False)
                                End If
                            Else
                                RaiseEvent updateBetEnd(resp.betResults(c).betId, 0, "", False, False)
                            End If
                        Next
                    End If
                End If
            Next

            If betsUpdated = True Then

                If My.Settings.excelBetsAsync Then
                    SyncLock tb.excelSync
                        ' The range is read again, not taken from runnerBetRef, so cells edited in
                        ' the sheet while the requests ran are kept. Only the cells set in
                        ' runnerBetRef1 overwrite it.
                        xcell = getXLRange(rowColToExcelRef(excelRow + 4, excelCol + 19), rowColToExcelRef(excelRow + 4 + (numberRunners - 1), excelCol + 20), "Getting bet ref range", Nothing)
                        runnerBetRef2 = getCells(xcell, errMsg, "Reading bet ref cells")
                        For c = 1 To numberRunners
                            For d = 1 To 2
                                If Not IsNothing(runnerBetRef1(c, d)) Then
                                    runnerBetRef2(c, d) = runnerBetRef1(c, d)
                                End If
                            Next
                        Next
                        errMsg = setCells(xcell, runnerBetRef2, "Writing bet ref cells")
                    End SyncLock
                Else
                    xcell = getXLRange(rowColToExcelRef(excelRow + 4, excelCol + 19), rowColToExcelRef(excelRow + 4 + (numberRunners - 1), excelCol + 20), "Getting bet ref range", Nothing)
                    runnerBetRef2 = getCells(xcell, errMsg, "Reading bet ref cells")
                    For c = 1 To numberRunners
                        For d = 1 To 2
                            If Not IsNothing(runnerBetRef1(c, d)) Then
                                runnerBetRef2(c, d) = runnerBetRef1(c, d)
                            End If
                        Next
                    Next
                    errMsg = setCells(xcell, runnerBetRef2, "Writing bet ref cells")
                End If

                ' A write failure is thrown only so that the Catch below logs it; refreshBets and
                ' the balance update are then skipped.
                If errMsg <> "" Then
                    Throw New Exception(errMsg)
                End If

                refreshBets()

                If tb.excelUpdateBalanceOnTrigger = True Then
                    updateBalanceCells()
                End If
            End If

        Catch ex As Exception
            ' Errors are logged and not rethrown, so the caller gets no failure signal.
            logDiagnostic(tb, "Excel update bets error:" & ex.ToString, Nothing)
        End Try

    End Sub

End Class
