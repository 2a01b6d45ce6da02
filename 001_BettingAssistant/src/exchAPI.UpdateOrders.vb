' Sends order amendments to the Betdaq and valrenia exchange services, and builds the market list
' that callers receive as one delimited string. updateOrdersBetdaq and updateOrdersValrenia turn
' each UpdateBets into a request item holding the stake change, the price, the persistence flags,
' and the reset count and withdrawal number read under selecSeqLock. They hand the whole request
' to a batch helper, which posts it ten items at a time and merges the replies back by position.
' The per-order results are rebuilt from that merged reply, and the class-level stopWatch leaves
' the send time in responseTime. getAllMarkets switches the thread to an en-US culture and fetches
' markets through the branch chosen by compileExchange; getAllBetdaqMarkets refreshes
' betdaqXSPEvents, clears allMarketPaths and walks the returned event tree. getAllMarkets then
' writes each allMarketPaths entry with a nonzero start time as a colon-prefixed, tilde-delimited
' record.
Partial Public Class exchAPI

    ''' <summary>
    ''' Posts the request in slices of at most ten items and copies each slice's reply items into a
    ''' result array the size of the whole request, at the same positions. A slice answered with
    ''' OrderAPIInProgress is resent after 100 ms without advancing i. Any other non-Success status
    ''' stops the loop, so the result carries that status and only earlier slices have items.
    ''' Example: 23 orders go out as 0-9, 10-19 and 20-22.
    ''' </summary>
    Private Function updateOrdersNoReceiptBatch(ByVal updateOrdersReq As betdaq.UpdateOrdersNoReceiptRequest) As betdaq.UpdateOrdersNoReceiptResponse

        Dim updateOrdersResp As New betdaq.UpdateOrdersNoReceiptResponse
        ' Sized to the full request so slice replies can be copied in at offset i; positions from
        ' slices not sent or not successful stay Nothing.
        updateOrdersResp.Orders = (New betdaq.UpdateOrdersNoReceiptResponseItem(updateOrdersReq.Orders.Length - 1) {})

        Try
            ' The 30000 ms timeout applies to each slice call on the secure proxy, not to the
            ' batch as a whole.
            betdaqExchSecure.Timeout = 30000

            Dim i, j As Integer
            ' One request object is reused for every slice; only its Orders array is replaced on
            ' each pass.
            Dim smallBetOrderReq As New betdaq.UpdateOrdersNoReceiptRequest
            i = 0

            Do While i <= updateOrdersReq.Orders.Length - 1

                ' Last index of this slice: nine past i, capped at the final order. With 23 orders
                ' and i = 20, j = 29 is capped to 22, giving a three-item slice.
                j = i + (10 - 1)
                If j > updateOrdersReq.Orders.Length - 1 Then j = updateOrdersReq.Orders.Length - 1
                ' The upper bound j - i gives j - i + 1 slots, matching the count copied on the
                ' next line.
                smallBetOrderReq.Orders = (New betdaq.UpdateOrdersNoReceiptRequestItem(j - i) {})
                Array.Copy(updateOrdersReq.Orders, i, smallBetOrderReq.Orders, 0, j - i + 1)

                Dim smallBetOrderResp As betdaq.UpdateOrdersNoReceiptResponse = betdaqExchSecure.UpdateOrdersNoReceipt(smallBetOrderReq)
                ' The overall status mirrors the latest slice reply, so after a complete run it is
                ' the last slice's Success.
                updateOrdersResp.ReturnStatus = smallBetOrderResp.ReturnStatus
                If smallBetOrderResp.ReturnStatus.Description = "OrderAPIInProgress" Then
                    ' Continue Do re-tests the loop condition with i unchanged, so the same slice
                    ' is resent after the pause for as long as the service keeps answering in
                    ' progress.
                    Threading.Thread.Sleep(100)
                    Continue Do
                ElseIf smallBetOrderResp.ReturnStatus.Description <> "Success" Then
                    Exit Do
                Else
                    ' Relies on the reply listing the slice's items in request order; they land at
                    ' positions i to j of the merged result.
                    Array.Copy(smallBetOrderResp.Orders, 0, updateOrdersResp.Orders, i, j - i + 1)
                End If

                ' Reached only after a Success slice, moving on to the first order of the next
                ' slice.
                i = j + 1
            Loop
        Catch ex As Exception
            ' A thrown call, such as a timeout or transport error, replaces the last slice status
            ' with a fresh ReturnStatus reading API_ERROR; items already copied from earlier
            ' slices stay in Orders.
            updateOrdersResp.ReturnStatus = New betdaq.ReturnStatus()
            updateOrdersResp.ReturnStatus.Description = "API_ERROR"
        End Try

        Return updateOrdersResp
    End Function

    ''' <summary>
    ''' Same slicing, retry and merge as updateOrdersNoReceiptBatch, using the valrenia secure proxy
    ''' and types.
    ''' </summary>
    Private Function updateOrdersNoReceiptBatchValrenia(ByVal updateOrdersReq As valrenia.UpdateOrdersNoReceiptRequest) As valrenia.UpdateOrdersNoReceiptResponse

        Dim updateOrdersResp As New valrenia.UpdateOrdersNoReceiptResponse
        updateOrdersResp.Orders = (New valrenia.UpdateOrdersNoReceiptResponseItem(updateOrdersReq.Orders.Length - 1) {})

        Try
            valreniaExchSecure.Timeout = 30000

            Dim i, j As Integer
            Dim smallBetOrderReq As New valrenia.UpdateOrdersNoReceiptRequest
            i = 0

            Do While i <= updateOrdersReq.Orders.Length - 1

                j = i + (10 - 1)
                If j > updateOrdersReq.Orders.Length - 1 Then j = updateOrdersReq.Orders.Length - 1
                smallBetOrderReq.Orders = (New valrenia.UpdateOrdersNoReceiptRequestItem(j - i) {})
                Array.Copy(updateOrdersReq.Orders, i, smallBetOrderReq.Orders, 0, j - i + 1)

                Dim smallBetOrderResp As valrenia.UpdateOrdersNoReceiptResponse = valreniaExchSecure.UpdateOrdersNoReceipt(smallBetOrderReq)
                updateOrdersResp.ReturnStatus = smallBetOrderResp.ReturnStatus
                If smallBetOrderResp.ReturnStatus.Description = "OrderAPIInProgress" Then
                    Threading.Thread.Sleep(100)
                    Continue Do
                ElseIf smallBetOrderResp.ReturnStatus.Description <> "Success" Then
                    Exit Do
                Else
                    Array.Copy(smallBetOrderResp.Orders, 0, updateOrdersResp.Orders, i, j - i + 1)
                End If

                i = j + 1
            Loop
        Catch ex As Exception
            updateOrdersResp.ReturnStatus = New valrenia.ReturnStatus
            updateOrdersResp.ReturnStatus.Description = "API_ERROR"
        End Try

        Return updateOrdersResp
    End Function

    ''' <summary>
    ''' Converts UpdateBets into a Betdaq no-receipt update, sends it through
    ''' updateOrdersNoReceiptBatch and returns one UpdateBetsResult per input order at the same
    ''' index. Any exception, including the zero betId check, ends with errorCode API_ERROR.
    ''' </summary>
    Private Function updateOrdersBetdaq(ByVal marketId As String, ByVal ausMarket As Boolean, ByVal orders() As UpdateBets, ByVal timeOut As Integer) As UpdateBetsResp

        Dim betdaqUpdOrdersReq As New betdaq.UpdateOrdersNoReceiptRequest
        Dim betdaqUpdOrdersResp As betdaq.UpdateOrdersNoReceiptResponse
        Dim updBetResp As New UpdateBetsResp

        Dim i As Integer

        Dim simpReq As New betdaq.SimpleOrderRequest

        Dim selSeqCtHash As Hashtable

        Try
            ' Validated before anything is built, so one zero betId aborts the whole batch; the
            ' outer Catch turns the throw into API_ERROR.
            For i = 0 To orders.Length - 1
                If orders(i).betId = 0 Then
                    logDiagnostic(Nothing, "updateOrder error. At least one betId is zero.", Nothing)
                    Throw New Exception("At least one betId is zero.")
                End If
            Next

            ' Starts as OK; only a non-Success reply or an exception changes it to API_ERROR.
            updBetResp.errorCode = UpdateBetsErrorEnum.OK
            betdaqUpdOrdersReq.Orders = New betdaq.UpdateOrdersNoReceiptRequestItem(orders.Length - 1) {}

            For i = 0 To orders.Length - 1

                betdaqUpdOrdersReq.Orders(i) = New betdaq.UpdateOrdersNoReceiptRequestItem
                betdaqUpdOrdersReq.Orders(i).BetId = orders(i).betId
                betdaqUpdOrdersReq.Orders(i).BetIdSpecified = True
                ' Stake is sent as a change, not a total: old size 10 with new size 25 sends +15,
                ' and new size 4 sends -6.
                betdaqUpdOrdersReq.Orders(i).DeltaStake = orders(i).newSize - orders(i).oldSize
                betdaqUpdOrdersReq.Orders(i).Price = orders(i).newPrice.Value

                ' The persistence flags and their Specified markers are set only when the
                ' persistence type changes. Otherwise the markers stay False, the XML serializer
                ' leaves the three flags out and the exchange keeps the order's current settings.
                If orders(i).newBetPersistenceType <> orders(i).oldBetPersistenceType Then

                    betdaqUpdOrdersReq.Orders(i).CancelIfSelectionResetSpecified = True
                    betdaqUpdOrdersReq.Orders(i).CancelOnInRunningSpecified = True
                    betdaqUpdOrdersReq.Orders(i).SetToBeSPIfUnmatchedSpecified = True

                    ' NONE cancels on selection reset and, before the event is in play, also on
                    ' going in running. IP clears all three so the order survives both. SP sets
                    ' all three.
                    Select Case orders(i).newBetPersistenceType
                        Case BetPersistenceTypeEnum.NONE
                            If orders(i).isInPlay = False Then
                                betdaqUpdOrdersReq.Orders(i).CancelOnInRunning = True
                                betdaqUpdOrdersReq.Orders(i).CancelIfSelectionReset = True
                                betdaqUpdOrdersReq.Orders(i).SetToBeSPIfUnmatched = False
                            Else
                                betdaqUpdOrdersReq.Orders(i).CancelOnInRunning = False
                                betdaqUpdOrdersReq.Orders(i).CancelIfSelectionReset = True
                                betdaqUpdOrdersReq.Orders(i).SetToBeSPIfUnmatched = False
                            End If
                        Case BetPersistenceTypeEnum.IP
                            ' Both branches send identical flags, so the IP case does not depend
                            ' on isInPlay.
                            If orders(i).isInPlay = False Then
                                betdaqUpdOrdersReq.Orders(i).CancelOnInRunning = False
                                betdaqUpdOrdersReq.Orders(i).CancelIfSelectionReset = False
                                betdaqUpdOrdersReq.Orders(i).SetToBeSPIfUnmatched = False
                            Else
                                betdaqUpdOrdersReq.Orders(i).CancelOnInRunning = False
                                betdaqUpdOrdersReq.Orders(i).CancelIfSelectionReset = False
                                betdaqUpdOrdersReq.Orders(i).SetToBeSPIfUnmatched = False
                            End If
                        Case BetPersistenceTypeEnum.SP

                            'Can't just use the lesser of CancelOnInRunning and CancelOnSelectionReset
                            'as CancelOnInRunning check causes betfair to reject conversion to sp

                            betdaqUpdOrdersReq.Orders(i).CancelOnInRunning = True
                            betdaqUpdOrdersReq.Orders(i).CancelIfSelectionReset = True
                            betdaqUpdOrdersReq.Orders(i).SetToBeSPIfUnmatched = True
                    End Select
                End If

                ' The reset count and withdrawal number are read while holding selecSeqLock, so no
                ' other holder of that lock can change the tables between the two reads.
                SyncLock selecSeqLock

                    ' selectionResetCounts maps marketId to a Hashtable keyed by selectionId as a
                    ' string; a missing market or selection sends 0.
                    If selectionResetCounts.ContainsKey(marketId) Then
                        selSeqCtHash = selectionResetCounts(marketId)
                        If selSeqCtHash.ContainsKey(orders(i).selectionId.ToString) Then
                            betdaqUpdOrdersReq.Orders(i).ExpectedSelectionResetCount = selSeqCtHash(orders(i).selectionId.ToString)
                        Else
                            betdaqUpdOrdersReq.Orders(i).ExpectedSelectionResetCount = 0
                        End If
                    Else
                        betdaqUpdOrdersReq.Orders(i).ExpectedSelectionResetCount = 0
                    End If

                    ' withDrawalSeqNumbers is kept per market, not per selection, so every order
                    ' in the call gets the same value; a market that is absent sends 0.
                    If withDrawalSeqNumbers.ContainsKey(marketId) Then
                        betdaqUpdOrdersReq.Orders(i).ExpectedWithdrawalSequenceNumber = withDrawalSeqNumbers(marketId)
                    Else
                        betdaqUpdOrdersReq.Orders(i).ExpectedWithdrawalSequenceNumber = 0
                    End If

                    ' Both expected values are marked specified, so a 0 is sent explicitly rather
                    ' than omitted.
                    betdaqUpdOrdersReq.Orders(i).ExpectedSelectionResetCountSpecified = True
                    betdaqUpdOrdersReq.Orders(i).ExpectedWithdrawalSequenceNumberSpecified = True

                End SyncLock

            Next

            ' The class-level stopWatch is used here, so responseTime covers the whole send,
            ' including in-progress waits and the SP fallback resends.
            stopWatch.Reset()
            stopWatch.Start()
            Try
                ' A batch that reports OrderAPIInProgress is sent again on its own inside
                ' updateOrdersNoReceiptBatch, so batches already applied are not sent twice.
                Do
                    betdaqUpdOrdersResp = updateOrdersNoReceiptBatch(betdaqUpdOrdersReq)
                    ' When the exchange refuses a direct switch to SP, the order is first sent
                    ' back to its old state and the SP flags are then sent again. Only orders(0)
                    ' is checked and only item 0 is changed; other items are resent as built.
                    If betdaqUpdOrdersResp.ReturnStatus.Description = "CannotChangeToSPIfUnmatched" And orders(0).newBetPersistenceType = BetPersistenceTypeEnum.SP Then
                        'Must change back to old values
                        betdaqUpdOrdersReq.Orders(0).SetToBeSPIfUnmatched = False
                        ' Restores the pre-change flags. CancelOnInRunning is True only if the old
                        ' type was NONE: old NONE gives True, old IP gives False.
                        betdaqUpdOrdersReq.Orders(0).CancelOnInRunning = orders(0).oldBetPersistenceType = BetPersistenceTypeEnum.NONE
                        betdaqUpdOrdersReq.Orders(0).CancelIfSelectionReset = False
                        betdaqUpdOrdersResp = updateOrdersNoReceiptBatch(betdaqUpdOrdersReq)
                        ' If the revert fails, its status is what the loop test and the result
                        ' mapping see, and the SP step is not attempted.
                        If betdaqUpdOrdersResp.ReturnStatus.Description = "Success" Then
                            'Now go back to SP
                            betdaqUpdOrdersReq.Orders(0).SetToBeSPIfUnmatched = True
                            betdaqUpdOrdersReq.Orders(0).CancelOnInRunning = True
                            betdaqUpdOrdersReq.Orders(0).CancelIfSelectionReset = True
                            ' Each resend posts the full request again, with all items included.
                            betdaqUpdOrdersResp = updateOrdersNoReceiptBatch(betdaqUpdOrdersReq)
                        End If
                    End If
                Loop Until betdaqUpdOrdersResp.ReturnStatus.Description <> "OrderAPIInProgress"

            Catch ex As Exception
                ' Passes any send failure to the outer Catch, which sets API_ERROR; responseTime
                ' is then not updated for this call.
                Throw ex
            End Try

            stopWatch.Stop()
            ' Elapsed milliseconds of the send loop only; building the request is not included.
            responseTime = stopWatch.ElapsedMilliseconds

            ' One result per input order, at the same index as in orders.
            updBetResp.betResults = (New UpdateBetsResult(orders.Length - 1) {})

            For i = 0 To orders.Length - 1

                updBetResp.betResults(i) = New UpdateBetsResult()

                ' The status applies to the whole call, so every result takes the same branch.
                Select Case betdaqUpdOrdersResp.ReturnStatus.Description

                    Case "Success"

                        ' On Success, betId and newBetId both come from the reply item, so an
                        ' update is reported as keeping its id.
                        updBetResp.betResults(i).betId = betdaqUpdOrdersResp.Orders(i).BetId
                        updBetResp.betResults(i).newBetId = betdaqUpdOrdersResp.Orders(i).BetId
                        updBetResp.betResults(i).resultCode = UpdateBetsResultEnum.OK
                        updBetResp.betResults(i).success = True

                    Case Else

                        ' Only slices before the failing one were applied, and only they have items.
                        updBetResp.betResults(i).betId = orders(i).betId
                        updBetResp.betResults(i).newBetId = orders(i).betId
                        ' Example: with 25 orders and the second slice failing, indexes 0-9 report
                        ' success and OK, and indexes 10-24 report UNKNOWN.
                        updBetResp.betResults(i).success = Not IsNothing(betdaqUpdOrdersResp.Orders(i))
                        updBetResp.betResults(i).resultCode = If(updBetResp.betResults(i).success, UpdateBetsResultEnum.OK, UpdateBetsResultEnum.UNKNOWN)
                        ' Any non-Success reply marks the whole response API_ERROR, even when some
                        ' slices were applied.
                        updBetResp.errorCode = UpdateBetsErrorEnum.API_ERROR
                End Select

            Next
        Catch ex As Exception
            ' Exceptions from validation, building or sending all end here; betResults stays unset
            ' if the throw came before it was allocated.
            updBetResp.errorCode = UpdateBetsErrorEnum.API_ERROR
        End Try
        Return updBetResp
    End Function

    ''' <summary>
    ''' Valrenia counterpart of updateOrdersBetdaq, with the same validation, item building, locked
    ''' sequence reads and result mapping. A CannotChangeToSPIfUnmatched reply is not retried here;
    ''' it falls into the non-Success mapping.
    ''' </summary>
    Private Function updateOrdersValrenia(ByVal marketId As String, ByVal ausMarket As Boolean, ByVal orders() As UpdateBets, ByVal timeOut As Integer) As UpdateBetsResp

        Dim valreniaUpdOrdersReq As New valrenia.UpdateOrdersNoReceiptRequest
        Dim valreniaUpdOrdersResp As valrenia.UpdateOrdersNoReceiptResponse
        Dim updBetResp As New UpdateBetsResp

        Dim i As Integer

        Dim selSeqCtHash As Hashtable

        Try
            For i = 0 To orders.Length - 1
                If orders(i).betId = 0 Then
                    logDiagnostic(Nothing, "updateOrder error. At least one betId is zero.", Nothing)
                    Throw New Exception("At least one betId is zero.")
                End If
            Next

            updBetResp.errorCode = UpdateBetsErrorEnum.OK
            valreniaUpdOrdersReq.Orders = New valrenia.UpdateOrdersNoReceiptRequestItem(orders.Length - 1) {}

            For i = 0 To orders.Length - 1

                valreniaUpdOrdersReq.Orders(i) = New valrenia.UpdateOrdersNoReceiptRequestItem
                valreniaUpdOrdersReq.Orders(i).BetId = orders(i).betId
                valreniaUpdOrdersReq.Orders(i).BetIdSpecified = True
                valreniaUpdOrdersReq.Orders(i).DeltaStake = orders(i).newSize - orders(i).oldSize
                valreniaUpdOrdersReq.Orders(i).Price = orders(i).newPrice.Value

                If orders(i).newBetPersistenceType <> orders(i).oldBetPersistenceType Then

                    valreniaUpdOrdersReq.Orders(i).CancelIfSelectionResetSpecified = True
                    valreniaUpdOrdersReq.Orders(i).CancelOnInRunningSpecified = True
                    valreniaUpdOrdersReq.Orders(i).SetToBeSPIfUnmatchedSpecified = True

                    Select Case orders(i).newBetPersistenceType
                        Case BetPersistenceTypeEnum.NONE
                            If orders(i).isInPlay = False Then
                                valreniaUpdOrdersReq.Orders(i).CancelOnInRunning = True
                                valreniaUpdOrdersReq.Orders(i).CancelIfSelectionReset = True
                                valreniaUpdOrdersReq.Orders(i).SetToBeSPIfUnmatched = False
                            Else
                                valreniaUpdOrdersReq.Orders(i).CancelOnInRunning = False
                                valreniaUpdOrdersReq.Orders(i).CancelIfSelectionReset = True
                                valreniaUpdOrdersReq.Orders(i).SetToBeSPIfUnmatched = False
                            End If
                        Case BetPersistenceTypeEnum.IP
                            If orders(i).isInPlay = False Then
                                valreniaUpdOrdersReq.Orders(i).CancelOnInRunning = False
                                valreniaUpdOrdersReq.Orders(i).CancelIfSelectionReset = False
                                valreniaUpdOrdersReq.Orders(i).SetToBeSPIfUnmatched = False
                            Else
                                valreniaUpdOrdersReq.Orders(i).CancelOnInRunning = False
                                valreniaUpdOrdersReq.Orders(i).CancelIfSelectionReset = False
                                valreniaUpdOrdersReq.Orders(i).SetToBeSPIfUnmatched = False
                            End If
                        Case BetPersistenceTypeEnum.SP

                            'Can't just use the lesser of CancelOnInRunning and CancelOnSelectionReset
                            'as CancelOnInRunning check causes betfair to reject conversion to sp

                            valreniaUpdOrdersReq.Orders(i).CancelOnInRunning = True
                            valreniaUpdOrdersReq.Orders(i).CancelIfSelectionReset = True
                            valreniaUpdOrdersReq.Orders(i).SetToBeSPIfUnmatched = True
                    End Select
                End If

                SyncLock selecSeqLock

                    If selectionResetCounts.ContainsKey(marketId) Then
                        selSeqCtHash = selectionResetCounts(marketId)
                        If selSeqCtHash.ContainsKey(orders(i).selectionId.ToString) Then
                            valreniaUpdOrdersReq.Orders(i).ExpectedSelectionResetCount = selSeqCtHash(orders(i).selectionId.ToString)
                        Else
                            valreniaUpdOrdersReq.Orders(i).ExpectedSelectionResetCount = 0
                        End If
                    Else
                        valreniaUpdOrdersReq.Orders(i).ExpectedSelectionResetCount = 0
                    End If

                    If withDrawalSeqNumbers.ContainsKey(marketId) Then
                        valreniaUpdOrdersReq.Orders(i).ExpectedWithdrawalSequenceNumber = withDrawalSeqNumbers(marketId)
                    Else
                        valreniaUpdOrdersReq.Orders(i).ExpectedWithdrawalSequenceNumber = 0
                    End If

                    valreniaUpdOrdersReq.Orders(i).ExpectedSelectionResetCountSpecified = True
                    valreniaUpdOrdersReq.Orders(i).ExpectedWithdrawalSequenceNumberSpecified = True

                End SyncLock

            Next

            stopWatch.Reset()
            stopWatch.Start()
            Try
                Do
                    ' updateOrdersNoReceiptBatchValrenia waits out in-progress slices itself
                    ' before returning.
                    valreniaUpdOrdersResp = updateOrdersNoReceiptBatchValrenia(valreniaUpdOrdersReq)
                Loop Until valreniaUpdOrdersResp.ReturnStatus.Description <> "OrderAPIInProgress"

            Catch ex As Exception
                Throw ex
            End Try

            stopWatch.Stop()
            responseTime = stopWatch.ElapsedMilliseconds

            updBetResp.betResults = (New UpdateBetsResult(orders.Length - 1) {})

            For i = 0 To orders.Length - 1

                updBetResp.betResults(i) = New UpdateBetsResult()

                Select Case valreniaUpdOrdersResp.ReturnStatus.Description

                    Case "Success"

                        updBetResp.betResults(i).betId = valreniaUpdOrdersResp.Orders(i).BetId
                        updBetResp.betResults(i).newBetId = valreniaUpdOrdersResp.Orders(i).BetId
                        updBetResp.betResults(i).resultCode = UpdateBetsResultEnum.OK
                        updBetResp.betResults(i).success = True

                    Case Else

                        ' Only slices before the failing one were applied, and only they have items.
                        updBetResp.betResults(i).betId = orders(i).betId
                        updBetResp.betResults(i).newBetId = orders(i).betId
                        ' Example: with 12 orders, a successful first slice and a failed second
                        ' slice, indexes 0-9 report OK and indexes 10-11 report UNKNOWN.
                        updBetResp.betResults(i).success = Not IsNothing(valreniaUpdOrdersResp.Orders(i))
                        updBetResp.betResults(i).resultCode = If(updBetResp.betResults(i).success, UpdateBetsResultEnum.OK, UpdateBetsResultEnum.UNKNOWN)
                        updBetResp.errorCode = UpdateBetsErrorEnum.API_ERROR
                End Select

            Next
        Catch ex As Exception
            updBetResp.errorCode = UpdateBetsErrorEnum.API_ERROR
        End Try
        Return updBetResp
    End Function

    ''' <summary>
    ''' Fetches all markets from the configured exchange and returns them as one string of records,
    ''' each starting with a colon and holding tilde-separated fields. resultCode is set to OK on
    ''' success. When the fetch does not report Success, resultCode holds the exchange status and
    ''' the return is an empty string. On an exception, resultCode is API_ERROR and the return is
    ''' Nothing.
    ''' </summary>
    Public Function getAllMarkets(ByVal eventTypes() As Integer, ByRef resultCode As String, ByVal inPlayOnly As Boolean) As String

        ' Saved so the Finally block can restore the caller's culture even after an exception.
        Dim originalCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        ' This local Stopwatch shadows the class-level stopWatch, so the case 1 timing does not
        ' touch responseTime.
        Dim stopWatch As Stopwatch = New Stopwatch()

        ' A fixed culture with '.' decimals and ',' grouping keeps numbers such as totalMatched
        ' written the same way in the records, whatever the machine's regional settings.
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
        System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator = "."
        System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator = ","

        Try

            Dim strBuilder As New System.Text.StringBuilder
            Dim marketPath As MarketPath
            Dim ausMarketFormatted As String
            Dim marketMin As String
            Dim exchResultCode As String

            Dim res As Boolean

            ' Defaults to Success, so a compileExchange value matching no Case goes on to
            ' serialise whatever allMarketPaths already holds.
            exchResultCode = "Success"
            setFavEventTypes(eventTypes)

            ' compileExchange (2) fixes the source to Betdaq. The branches for 1 and 3 are never reached.
            Select Case compileExchange
                Case 1
                    stopWatch.Reset()
                    stopWatch.Start()
                    res = getAllMarketIds()
                    stopWatch.Stop()
                    If res Then
                        getStartTimesByMarket(1000)
                        ' Blocks until the start-time fetch signals this wait handle.
                        getStartTimesByMarketTokensReset.WaitOne()
                    Else
                        exchResultCode = "API_ERROR"
                    End If
                Case 2
                    exchResultCode = getAllBetdaqMarkets(inPlayOnly)
                Case 3
                    exchResultCode = getAllvalreniaMarkets(inPlayOnly)
            End Select

            If exchResultCode = "Success" Then

                ' Walks every entry; the key is ignored and only the MarketPath value is used.
                Dim marketEnum As IDictionaryEnumerator = allMarketPaths.GetEnumerator()
                While marketEnum.MoveNext()
                    Dim de As DictionaryEntry = marketEnum.Current
                    marketPath = de.Value
                    ' The record marks an Australian market with 2 and any other market with 1.
                    If marketPath.ausMarket Then
                        ausMarketFormatted = "2"
                    Else
                        ausMarketFormatted = "1"
                    End If
                    Dim goingInPlayStr As String
                    Dim isBSP As String
                    marketMin = ""
                    ' The constant 2 selects the Case 2, 3 layout. Case 1 drops the first two
                    ' characters of the id and writes a fixed 0 in the delay field.
                    Const layingQuotes As Integer = 2
                    Select Case layingQuotes
                        Case 1

                            goingInPlayStr = "N"
                            isBSP = "0"
                            If marketPath.goingInPlay Then goingInPlayStr = "Y"
                            If marketPath.bspMarket Then isBSP = "1"
                            marketMin = Mid$(marketPath.id, 3) & "~" & marketPath.name & "~O~" & _
                            "ACTIVE" & "~" & marketPath.startTime & "~" & marketPath.path & "~" & _
                            marketPath.idPath & "~" & "0" & "~" & ausMarketFormatted & "~~" & isBSP & _
                            "~" & "0" & "~" & "1" & "~" & marketPath.totalMatched & "~" & "N" & "~" & goingInPlayStr

                        Case 2, 3

                            'Layinf quotes to be monitored or not field
                            Dim marketVM As String
                            Dim backQuotesMon As String

                            goingInPlayStr = "N"
                            isBSP = "0"
                            marketVM = "N"
                            backQuotesMon = "N"
                            If marketPath.isManaged Then backQuotesMon = "Y"
                            If marketPath.goingInPlay Then goingInPlayStr = "Y"
                            If marketPath.bspMarket Then isBSP = "1"
                            If marketPath.currentlyInPlay Then marketVM = "Y"
                            ' In-play delay is reported as 0 for markets not currently in play.
                            If marketPath.currentlyInPlay = False Then marketPath.inPlayDelay = 0

                            ' Sixteen fields in order: id, name, O, ACTIVE, start time, path, id
                            ' path, in-play delay, Australian flag, managed Y/N, BSP 1/0, 0, 1,
                            ' total matched, in play now Y/N, going in play Y/N.
                            marketMin = marketPath.id & "~" & marketPath.name & "~O~" & "ACTIVE" & "~" & _
                                        marketPath.startTime & "~" & marketPath.path & "~" & _
                                        marketPath.idPath & "~" & marketPath.inPlayDelay & "~" & ausMarketFormatted & "~" & _
                                        backQuotesMon & "~" & isBSP & "~" & "0" & "~" & "1" & "~" & _
                                        marketPath.totalMatched & "~" & marketVM & "~" & goingInPlayStr
                    End Select

                    ' Line feeds and colons are stripped from the whole record because a colon
                    ' marks the start of each record in the output; a name such as A:B becomes AB.
                    marketMin = Replace(marketMin, vbLf, "")
                    marketMin = Replace(marketMin, ":", "")
                    ' Markets whose startTime is 0 are left out. Two kept markets give a string
                    ' such as :rec1:rec2, including the leading colon.
                    If marketPath.startTime <> 0 Then strBuilder.Append(":" & marketMin)

                End While

                resultCode = "OK"

            Else
                ' The exchange status is passed through unchanged, for example an empty string
                ' when getAllBetdaqMarkets got no reply.
                resultCode = exchResultCode
            End If
            getAllMarkets = strBuilder.ToString

        Catch ex As Exception
            resultCode = "API_ERROR"
            ' Nothing, not an empty string, tells the caller an exception occurred.
            getAllMarkets = Nothing
        Finally
            ' Runs on every path, so the thread does not keep the en-US culture after this call.
            System.Threading.Thread.CurrentThread.CurrentCulture = originalCulture
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds betdaqXSPEvents with one betdaqXSPEvent per SP-enabled event, keyed by the event id
    ''' string. Each entry's marketTypes table maps a market type id string to its Byte value. The
    ''' table is cleared first and errors are swallowed, so a failed call leaves it empty or partly
    ''' filled.
    ''' </summary>
    Private Sub getAllBetdaqXSPMarkets()
        Try
            betdaqXSPEvents.Clear()
            Dim spEnabledMarketsReq As New betdaq.GetSPEnabledMarketsInformationRequest()
            Dim spEnabledMarketsResp As betdaq.GetSPEnabledMarketsInformationResponse
            spEnabledMarketsResp = betdaqExch.GetSPEnabledMarketsInformation(spEnabledMarketsReq)

            For Each XSPEvent As betdaq.GetSPEnabledMarketsInformationResponseSPEnabledEvent In spEnabledMarketsResp.SPEnabledEvent
                Dim xevent As New betdaqXSPEvent
                xevent.marketTypes = New Hashtable
                For Each bTypeId As Byte In XSPEvent.MarketTypeIds
                    ' Hashtable.Add throws on a repeated key, and the empty Catch would then end
                    ' the whole rebuild.
                    xevent.marketTypes.Add(bTypeId.ToString, bTypeId)
                Next
                betdaqXSPEvents.Add(XSPEvent.eventId.ToString, xevent)
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Loads the Betdaq event tree for the wanted classifiers and returns a status text. It is
    ''' Success, the failing status description, or an empty string when a call threw or an
    ''' exception ended the method early. allMarketPaths is cleared before the first call, so a
    ''' failure of either call leaves it empty.
    ''' </summary>
    Private Function getAllBetdaqMarkets(ByVal inPlayOnly As Boolean) As String

        Dim betdaqEvents As betdaq.ListTopLevelEventsRequest
        Dim betdaqEventsResp As betdaq.ListTopLevelEventsResponse
        Dim betdaqMarketsReq As betdaq.GetEventSubTreeNoSelectionsRequest
        Dim betdaqMarketsResp As betdaq.GetEventSubTreeNoSelectionsResponse
        Dim numClassifiers As Integer
        Dim classIds() As Long = Nothing
        Dim j As Integer

        getAllBetdaqMarkets = ""

        Try

            getAllBetdaqXSPMarkets()

            betdaqEvents = New betdaq.ListTopLevelEventsRequest()
            betdaqMarketsReq = New betdaq.GetEventSubTreeNoSelectionsRequest()

            allMarketPaths.Clear()
            betdaqEvents.WantPlayMarkets = False
            betdaqExch.Timeout = 30000

            ' reqCounter's throttle step runs before each exchange call, with
            ' My.Settings.throttleLimit as its limit.
            reqCounter.getRequestDelay(RequestCounter.requestType.listTopLevelEvents, My.Settings.throttleLimit, "")
            Try
                betdaqEventsResp = betdaqExch.ListTopLevelEvents(betdaqEvents)
            Catch ex As Exception
                ' A thrown call becomes Nothing, so the response counter below is still updated
                ' and the method returns an empty string.
                betdaqEventsResp = Nothing
            End Try

            SyncLock respCounter
                ' respCounter is updated after each call, whether or not the call succeeded, while
                ' holding its own lock.
                respCounter.updateExcessCount(Now)
            End SyncLock

            If Not IsNothing(betdaqEventsResp) Then
                If betdaqEventsResp.ReturnStatus.Description = "Success" Then

                    'find the id's of the event classes of interest
                    numClassifiers = -1
                    ' numClassifiers is the last used index of classIds and starts at -1; ReDim
                    ' Preserve grows the array by one for each match. Example: classifiers 1, 2
                    ' and 3 with only 2 in favEventTypes give classIds = {2}, while an empty
                    ' favEventTypes takes all three.
                    For j = 0 To betdaqEventsResp.EventClassifiers.Length - 1
                        If favEventTypes.Count = 0 Then
                            numClassifiers = numClassifiers + 1
                            ReDim Preserve classIds(numClassifiers)
                            classIds(numClassifiers) = betdaqEventsResp.EventClassifiers(j).Id
                        Else
                            If favEventTypes.ContainsKey(betdaqEventsResp.EventClassifiers(j).Id.ToString) Then
                                numClassifiers = numClassifiers + 1
                                ReDim Preserve classIds(numClassifiers)
                                classIds(numClassifiers) = betdaqEventsResp.EventClassifiers(j).Id
                            End If
                        End If
                    Next

                    ' Asks for the full subtree rather than direct children only; inPlayOnly maps
                    ' to WantPlayMarkets.
                    betdaqMarketsReq.WantDirectDescendentsOnly = False
                    betdaqMarketsReq.WantPlayMarkets = inPlayOnly

                    reqCounter.getRequestDelay(RequestCounter.requestType.getEventSubTreeNoSelections, My.Settings.throttleLimit, "")

                    ' The longer 60000 ms timeout applies to the subtree call, which returns the
                    ' whole tree below the classifiers.
                    betdaqExch.Timeout = 60000
                    betdaqMarketsResp = Nothing
                    ' If no classifier matched, classIds is still Nothing when the request is
                    ' sent.
                    betdaqMarketsReq.EventClassifierIds = classIds
                    Try
                        betdaqMarketsResp = betdaqExch.GetEventSubTreeNoSelections(betdaqMarketsReq)
                    Catch ex As Exception
                        betdaqMarketsResp = Nothing
                    End Try

                    SyncLock respCounter
                        respCounter.updateExcessCount(Now)
                    End SyncLock

                    If Not IsNothing(betdaqMarketsResp) Then

                        If betdaqMarketsResp.ReturnStatus.Description = "Success" Then
                            'Output each event as a "line" for input to second stage of parsing
                            For Each eventType As betdaq.EventClassifierType In betdaqMarketsResp.EventClassifiers
                                ' Each classifier starts its name path as a backslash plus its
                                ' name and its id path as /T plus its id, for example /T1 for id
                                ' 1.
                                recurseBetdaqMarkets(eventType, "\" & eventType.Name, "/T" & eventType.Id.ToString)
                            Next
                            ' Success is returned only after the walk over every classifier has
                            ' finished.
                            getAllBetdaqMarkets = betdaqMarketsResp.ReturnStatus.Description
                        Else
                            getAllBetdaqMarkets = betdaqMarketsResp.ReturnStatus.Description
                        End If
                    End If

                Else
                    getAllBetdaqMarkets = betdaqEventsResp.ReturnStatus.Description
                End If
            End If

        Catch ex As Exception

        End Try

    End Function

End Class
