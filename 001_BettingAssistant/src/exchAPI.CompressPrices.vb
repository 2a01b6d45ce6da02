' Turns a market's price data into one delimited string: a header, then a colon-led segment per
' active runner with up to three back and three lay levels. compressPrices reads a
' Hashtable/ArrayList market book and compressBetdaqPrices reads a GetPricesResponse; both emit
' the same header layout. Each puts a [NON_RUNNERS] placeholder in the header and swaps in the
' removed-runner list only after the runner loop. Both can merge thin price levels until a stake
' threshold is reached. compressPrices also rebuilds currentBets from runner orders, records
' settled selections in settledSelecIds, and hands a traded-volume string to extractTradedVolume.
Imports System.Text
Imports Betting_Assistant.betdaq

Partial Public Class exchAPI

    ''' <summary>
    ''' Only prices(0) is read. An empty list gives a header-only CLOSED string for
    ''' requestedmarketId and a diagnostic log entry instead.
    ''' </summary>
    Private Function compressPrices(prices As ArrayList, includeTradedVol As Boolean, tb As betfairTabPage, requestedmarketId As Integer) As String
        Dim st = New StringBuilder
        Dim vs As New StringBuilder
        Dim currentMarketBook As Hashtable
        Dim indexp, indexr As Integer
        Dim backPrice, layPrice, actualSpValue As Decimal
        Dim actualSp As String
        Dim currentRunner As Hashtable
        Dim currentExchnage As Hashtable
        Dim currentTradedVol, currentPricesAvailableTaken, currentRunners As ArrayList
        Dim currentPriceSize, spPriceSize As Hashtable
        Dim totalBackTakenSize, totalLayTakenSize As String
        Dim handicap, nonRunnerString As String
        Dim orders As Object
        Dim runnerIndex As Integer
        Dim runnerRemovedDate As Date
        Dim currentBet As MUBet
        Dim totalStake As Decimal
        Dim rollUpStakes As Integer
        Dim rollUpFlag As Boolean
        actualSp = ""
        nonRunnerString = ""
        rollUpStakes = My.Settings.rollUpStakes
        rollUpFlag = My.Settings.rollUpStakesActive
        ' The roll-up threshold falls back to the session minimum stake when the setting is zero,
        ' so roll-up never runs against a zero threshold.
        If rollUpStakes = 0 Then rollUpStakes = CInt(sessMinStake)
        ' Both bet collections are emptied on every call, but only currentBets is refilled below
        ' from this market's orders.
        currentBets.Clear()
        currentBets1.Clear()
        If prices.Count > 0 Then
            currentMarketBook = prices(0)
            Dim crossMatching As Boolean = currentMarketBook("crossMatching")
            currentRunners = currentMarketBook("runners")
            Dim marketStatus As String
            marketStatus = currentMarketBook("status")
            ' An OPEN status is reported as ACTIVE in the output string.
            If marketStatus = "OPEN" Then marketStatus = "ACTIVE"
            ' Mid is 1-based, so this drops the first two characters: "1.123456" becomes "123456".
            Dim marketId As String = Mid(currentMarketBook("marketId"), 3)
            Dim betDelay As Integer
            betDelay = currentMarketBook("betDelay")
            ' A zero delay on an in-play market is sent as -1, which keeps it apart from a
            ' pre-play zero delay.
            If betDelay = 0 And currentMarketBook("inplay") Then betDelay = -1
            ' The non-runner list is only known after every runner is visited, so a placeholder is
            ' written here and replaced before returning.
            st.Append(marketId & "~" & sessionCurrency & "~" & marketStatus & "~" & betDelay.ToString & "~" & currentMarketBook("numberOfWinners") & "~~" & "false" & "~" & currentMarketBook("version") & "~0~[NON_RUNNERS]~N")
            ' runnerIndex starts at -1 and rises only for ACTIVE runners, so the indexes in the
            ' output run 0, 1, 2… with no gaps left by removed or settled runners.
            runnerIndex = -1
            For indexr = 0 To currentMarketBook("runners").count - 1
                ' The taken sizes are reset per runner and stay "0.0" unless an actual SP is
                ' present.
                totalBackTakenSize = "0.0"
                totalLayTakenSize = "0.0"
                currentRunner = currentRunners(indexr)
                ' When simulateNonRunner is set, the second runner's status is overwritten to
                ' REMOVED before the switch, so it takes the non-runner branch.
                If simulateNonRunner And indexr = 1 Then currentRunner("status") = "REMOVED"

                Select Case currentRunner("status").ToString
                    Case "ACTIVE"
                        runnerIndex = runnerIndex + 1
                        handicap = currentRunner("handicap")
                        ' Under "sp", farPrice fills the back-price field and nearPrice the
                        ' lay-price field, each rounded to two decimals, or 0 when absent.
                        currentPriceSize = currentRunner("sp")
                        If Not IsNothing(currentPriceSize) Then
                            If Not IsNothing(currentPriceSize("farPrice")) Then
                                backPrice = Math.Round(getVal(currentPriceSize("farPrice")), 2)
                            Else
                                backPrice = 0
                            End If
                            If Not IsNothing(currentPriceSize("nearPrice")) Then
                                layPrice = Math.Round(getVal(currentPriceSize("nearPrice")), 2)
                            Else
                                layPrice = 0
                            End If
                            actualSpValue = 0
                            If Not IsNothing(currentPriceSize("actualSP")) Then
                                actualSpValue = Math.Round(getVal(currentPriceSize("actualSP")), 2)
                                ' Only the first entry of backStakeTaken and of layLiabilityTaken
                                ' is used, and only when an actual SP exists.
                                currentPricesAvailableTaken = currentPriceSize("backStakeTaken")
                                currentTradedVol = currentPriceSize("layLiabilityTaken")
                                If currentPricesAvailableTaken.Count > 0 Then
                                    totalBackTakenSize = CType(currentPricesAvailableTaken(0), Hashtable)("size")
                                Else
                                    totalBackTakenSize = "0.0"
                                End If
                                If currentTradedVol.Count > 0 Then
                                    totalLayTakenSize = CType(currentTradedVol(0), Hashtable)("size")
                                Else
                                    totalLayTakenSize = "0.0"
                                End If
                            End If
                            If actualSpValue <> 0 Then
                                actualSp = actualSpValue.ToString
                            Else
                                actualSp = ""
                            End If
                        End If
                        ' A "0.0" handicap is sent as empty. Later uses of handicap for this
                        ' runner's bets see the blanked value.
                        If handicap = "0.0" Then handicap = ""
                        ' Fields in order: selectionId, active index, totalMatched,
                        ' lastPriceTraded, handicap, adjustmentFactor, a fixed false, the SP
                        ' far/near prices and the actual SP.
                        st.Append(":" & currentRunner("selectionId") & "~" & runnerIndex & "~" & currentRunner("totalMatched") & "~" & currentRunner("lastPriceTraded") & "~" & handicap & "~" & currentRunner("adjustmentFactor") & "~false" & "~" & backPrice.ToString & "~" & layPrice.ToString & "~" & actualSp)
                        currentExchnage = currentRunner("ex")
                        st.Append("|")
                        ' Back-side levels are tagged "L" and lay-side levels further down are
                        ' tagged "B". Each level is written as price~size~tag~position~.
                        currentPricesAvailableTaken = currentExchnage("availableToBack")
                        Dim cbPos As Integer = 0  'current back price
                        Dim rollUpStkBack As Decimal = 0
                        ' With roll-up on, small levels are carried into the next level. Example:
                        ' with threshold 5 and sizes 2, 2, 3, nothing is written until the third
                        ' level, which is sent at its own price with size 7 and position 1. A
                        ' trailing carry below the threshold is never written.
                        For indexp = 0 To currentPricesAvailableTaken.Count - 1
                            currentPriceSize = currentPricesAvailableTaken(indexp)
                            totalStake = currentPriceSize("size") + rollUpStkBack
                            If rollUpFlag Then
                                If totalStake < rollUpStakes Then
                                    rollUpStkBack = totalStake
                                Else
                                    rollUpStkBack = 0
                                    cbPos = cbPos + 1
                                    st.Append(currentPriceSize("price") & "~" & totalStake & "~" & "L" & "~" & cbPos & "~")
                                End If
                            Else
                                cbPos = cbPos + 1
                                st.Append(currentPriceSize("price") & "~" & totalStake & "~" & "L" & "~" & cbPos & "~")
                            End If
                            ' Stops once three levels have been written. With roll-up on, more
                            ' than three raw levels may be read to get there.
                            If cbPos = 3 Then Exit For
                        Next
                        st.Append("|")
                        currentPricesAvailableTaken = currentExchnage("availableToLay")
                        cbPos = 0
                        ' The lay side repeats the back-side roll-up with its own carry, starting
                        ' from zero.
                        Dim rollUpstkLay As Decimal = 0
                        For indexp = 0 To currentPricesAvailableTaken.Count - 1
                            currentPriceSize = currentPricesAvailableTaken(indexp)
                            totalStake = currentPriceSize("size") + rollUpstkLay
                            If rollUpFlag Then
                                If totalStake < rollUpStakes Then
                                    rollUpstkLay = totalStake
                                Else
                                    rollUpstkLay = 0
                                    cbPos = cbPos + 1
                                    st.Append(currentPriceSize("price") & "~" & totalStake & "~" & "B" & "~" & cbPos & "~")
                                End If
                            Else
                                cbPos = cbPos + 1
                                st.Append(currentPriceSize("price") & "~" & totalStake & "~" & "B" & "~" & cbPos & "~")
                            End If
                            If cbPos = 3 Then Exit For
                        Next
                        If includeTradedVol Then
                            currentTradedVol = currentExchnage("tradedVolume")
                            ' Traded-volume segment: selectionId, a fixed 0, actual SP and the two
                            ' taken sizes. It is followed by every traded price~size pair, with no
                            ' three-level cap.
                            vs.Append(":" & currentRunner("selectionId") & "~" & "0" & "~" & actualSp & "~" & totalBackTakenSize & "~" & totalLayTakenSize)
                            For indexp = 0 To currentTradedVol.Count - 1
                                spPriceSize = currentTradedVol(indexp)
                                vs.Append("|" & spPriceSize("price") & "~" & spPriceSize("size"))
                            Next
                        End If
                        ' Runners without an orders entry skip the bet rebuild.
                        If IsNothing(currentRunner("orders")) Then Continue For
                        orders = currentMarketBook("runners")(indexr)("orders")
                        For indexp = 0 To orders.count - 1
                            currentBet = New MUBet
                            ' Persistence LAPSE, PERSIST and MARKET_ON_CLOSE map to
                            ' category/persistence pairs E/NONE, E/IP and M/SP. Other values leave
                            ' the MUBet defaults.
                            Select Case orders(indexp)("persistenceType").ToString
                                Case "LAPSE"
                                    currentBet.betCategoryType = BetCategoryTypeEnum.E
                                    currentBet.betPersistenceType = BetPersistenceTypeEnum.NONE
                                Case "PERSIST"
                                    currentBet.betCategoryType = BetCategoryTypeEnum.E
                                    currentBet.betPersistenceType = BetPersistenceTypeEnum.IP
                                Case "MARKET_ON_CLOSE"
                                    currentBet.betCategoryType = BetCategoryTypeEnum.M
                                    currentBet.betPersistenceType = BetPersistenceTypeEnum.SP
                            End Select
                            currentBet.betId = orders(indexp)("betId")
                            Select Case orders(indexp)("status").ToString
                                Case "EXECUTABLE"
                                    ' An executable order whose size still equals sizeRemaining is
                                    ' unmatched (U); a smaller remainder means partly matched
                                    ' (MU).
                                    If orders(indexp)("size") = orders(indexp)("sizeRemaining") Then
                                        currentBet.betStatus = BetStatusEnum.U
                                    Else
                                        currentBet.betStatus = BetStatusEnum.MU
                                    End If
                                Case "EXECUTION_COMPLETE"
                                    currentBet.betStatus = BetStatusEnum.M
                            End Select
                            Select Case orders(indexp)("side").ToString
                                Case "BACK"
                                    currentBet.betType = BetTypeEnum.B
                                Case "LAY"
                                    currentBet.betType = BetTypeEnum.L
                            End Select
                            currentBet.bspLiability = orders(indexp)("bspLiability")
                            ' Val turns the blanked handicap "" into 0.
                            currentBet.handicap = Val(handicap)
                            ' The market id is trimmed the same way as in the header and then
                            ' converted to an integer.
                            currentBet.marketId = CInt(Mid(currentMarketBook("marketId"), 3))
                            currentBet.matchedDate = Date.MinValue
                            currentBet.placedDate = CDate(orders(indexp)("placedDate"))
                            currentBet.price = CDbl(orders(indexp)("price"))
                            currentBet.selectionId = CInt(currentMarketBook("runners")(indexr)("selectionId"))
                            currentBet.size = CDbl(orders(indexp)("size"))
                            ' Bets are keyed by betId, so a later call replaces the whole set
                            ' rather than merging.
                            currentBets.Add(orders(indexp)("betId"), currentBet)
                        Next
                    Case "REMOVED"
                        runnerRemovedDate = currentRunner("removalDate")
                        ' Each removed runner adds "selectionId_handicap,HH.mm,adjustmentFactor;",
                        ' with the removal time formatted as hours.minutes.
                        nonRunnerString = nonRunnerString & currentRunner("selectionId") & "_" & currentRunner("handicap") & "," & Format(runnerRemovedDate, "HH.mm") & "," & currentRunner("adjustmentFactor") & ";"
                    Case "WINNER", "LOSER"
                        ' Keyed by selectionId_handicap with the status appended to the value.
                        ' Only the first status seen for a key is kept.
                        If Not settledSelecIds.ContainsKey(currentRunner("selectionId") & "_" & currentRunner("handicap")) Then settledSelecIds.Add(currentRunner("selectionId") & "_" & currentRunner("handicap"), currentRunner("selectionId") & "_" & currentRunner("handicap") & "_" & currentRunner("status").ToString)
                End Select
            Next
            ' The traded-volume string is passed on only after all runners are visited, together
            ' with the trimmed market id as a number.
            If includeTradedVol Then extractTradedVolume(vs.ToString, False, tb, Val(marketId))
            st.Replace("[NON_RUNNERS]", nonRunnerString)
        Else

            ' This fallback header uses the requested id, CLOSED, zero delay and one winner. Its
            ' placeholder field is already empty.
            st.Append(requestedmarketId.ToString & "~" & sessionCurrency & "~" & "CLOSED" & "~" & "0" & "~" & "1" & "~" & "" & "~false~0~0~~N")
            logDiagnostic(tb, "compressPrices invalid market id:" & requestedmarketId.ToString & " listMarketBook JSON:" & pricesJsonText, Nothing)
        End If
        Return st.ToString
    End Function

    ''' <summary>
    ''' Only MarketPrices(0) is read. updateResetCounts gets the whole response before any output is
    ''' built.
    ''' </summary>
    Private Function compressBetdaqPrices(prices As GetPricesResponse, includeTradedVol As Boolean, tb As betfairTabPage) As String
        Dim st As New StringBuilder
        Dim vt As New StringBuilder
        Dim index, indexPrice As Integer
        Dim marketStatus, lastPriceTraced As String
        Dim runner As SelectionTypeWithPrices
        Dim priceDesc As String
        Dim selectionPricesAvailable, selectionPricesBooked As PricesType()
        Dim backTakenSize, layTakenSize As Decimal
        Dim curSizetaken, rollUpStakesBack As Decimal
        Dim nonRunnerString As String
        Dim rollUpStakes As Integer
        Dim rollUpFlag As Boolean
        lastPriceTraced = ""
        nonRunnerString = ""
        rollUpStakes = My.Settings.rollUpStakes
        rollUpFlag = My.Settings.rollUpStakesActive
        If rollUpStakes = 0 Then rollUpStakes = CInt(sessMinStake)
        updateResetCounts(prices)
        ' The status defaults to CLOSED; only codes 2 and 3 are mapped, to ACTIVE and SUSPENDED.
        marketStatus = "CLOSED"

        If prices.MarketPrices(0).Status = 2 Then marketStatus = "ACTIVE"
        If prices.MarketPrices(0).Status = 3 Then marketStatus = "SUSPENDED"
        Dim selectionIndex, pricePosition, inRunningDelay As Integer
        ' Uses the same delay convention as compressPrices: in-running with zero delay is -1, and
        ' not in-running is 0.
        If prices.MarketPrices(0).IsCurrentlyInRunning Then
            inRunningDelay = prices.MarketPrices(0).InRunningDelaySeconds
            If inRunningDelay = 0 Then inRunningDelay = -1
        Else
            inRunningDelay = 0
        End If
        ' Same header layout as compressPrices, with an empty sixth field and a version of 0.
        st.Append(prices.MarketPrices(0).Id & "~" & sessionCurrency & "~" & marketStatus & "~" & inRunningDelay & "~" & prices.MarketPrices(0).NumberOfWinningSelections & "~" & "" & "~" & "false" & "~" & "0~0~[NON_RUNNERS]~N")
        selectionIndex = -1
        ' A CLOSED market gets only the header, and the placeholder is replaced by an empty list.
        If marketStatus <> "CLOSED" Then
            For index = 0 To prices.MarketPrices(0).Selections.Length - 1
                runner = prices.MarketPrices(0).Selections(index)
                Select Case runner.Status
                    ' These status codes are treated as active runners and 4 as removed. Any other
                    ' code is skipped without output or a position number.
                    Case 1, 2, 3, 5, 6, 8, 9
                        selectionIndex = selectionIndex + 1
                        backTakenSize = 0
                        layTakenSize = 0
                        priceDesc = ""
                        lastPriceTraced = ""
                        ' Total matched is the sum of against and for stakes. The handicap, SP
                        ' prices and actual SP fields are filled with empty or zero values, so the
                        ' segment has the same field count as in compressPrices.
                        st.Append(":" & runner.Id & "~" & selectionIndex & "~" & runner.MatchedSelectionAgainstStake + runner.MatchedSelectionForStake & "~" & runner.LastMatchedPrice & "~" & priceDesc & "~" & runner.DeductionFactor & "~false~" & backTakenSize.ToString & "~" & layTakenSize.ToString & "~" & lastPriceTraced)
                        st.Append("|")
                        pricePosition = 0
                        rollUpStakesBack = 0
                        ' ForSidePrices fills the "L"-tagged section with the same three-level
                        ' roll-up as above. A missing array leaves the section empty.
                        selectionPricesAvailable = runner.ForSidePrices
                        If Not IsNothing(selectionPricesAvailable) Then
                            For indexPrice = 0 To selectionPricesAvailable.Length - 1
                                curSizetaken = selectionPricesAvailable(indexPrice).Stake + rollUpStakesBack
                                If rollUpFlag Then
                                    If curSizetaken < rollUpStakes Then
                                        rollUpStakesBack = curSizetaken
                                    Else
                                        rollUpStakesBack = 0
                                        pricePosition = pricePosition + 1
                                        st.Append(selectionPricesAvailable(indexPrice).Price & "~" & curSizetaken & "~" & "L" & "~" & pricePosition & "~")
                                    End If
                                Else
                                    pricePosition = pricePosition + 1
                                    st.Append(selectionPricesAvailable(indexPrice).Price & "~" & curSizetaken & "~" & "L" & "~" & pricePosition & "~")
                                End If
                                If pricePosition = 3 Then Exit For
                            Next
                        End If
                        st.Append("|")
                        pricePosition = 0
                        rollUpStakesBack = 0
                        selectionPricesBooked = runner.AgainstSidePrices
                        ' When AgainstSidePrices is missing, Exit Select ends this runner after
                        ' the "|" has already been written, leaving an empty "B" section.
                        If IsNothing(selectionPricesBooked) Then Exit Select
                        For indexPrice = 0 To selectionPricesBooked.Length - 1
                            curSizetaken = selectionPricesBooked(indexPrice).Stake + rollUpStakesBack
                            If rollUpFlag Then
                                If curSizetaken < rollUpStakes Then
                                    rollUpStakesBack = curSizetaken
                                Else
                                    rollUpStakesBack = 0
                                    pricePosition = pricePosition + 1
                                    st.Append(selectionPricesBooked(indexPrice).Price & "~" & curSizetaken & "~" & "B" & "~" & pricePosition & "~")
                                End If
                            Else
                                pricePosition = pricePosition + 1
                                st.Append(selectionPricesBooked(indexPrice).Price & "~" & curSizetaken & "~" & "B" & "~" & pricePosition & "~")
                            End If
                            If pricePosition = 3 Then Exit For
                        Next

                    Case 4
                        Dim dttime = Now
                        ' The removal time written is the current clock time, and the part after
                        ' the underscore is empty because no handicap is available here.
                        nonRunnerString = nonRunnerString & runner.Id & "_" & "," & Format(dttime, "HH.mm") & "," & runner.DeductionFactor & ";"
                End Select
            Next

        End If
        ' Fills the header placeholder with the removed-selection list, or with an empty string if
        ' there were none.
        st.Replace("[NON_RUNNERS]", nonRunnerString)
        Return st.ToString
    End Function

End Class
