' Converts exchange price data into a delimited depth string, parses that string into
' per-selection depth ladders, and turns traded-volume strings into per-selection volume tables
' with a short rolling history. compressMarketDepthValrenia flattens a
' valrenia.MarketTypeWithPrices into the string, stores it in marketDepthString and passes it
' straight to extractMarketDepth, which fills marketDepths or marketDepthsPlace keyed by selection
' id. extractTradedVolume fills averagePrices and tradedVolumes (or their Place counterparts),
' then calls addTradedVolHistory. addTradedVolHistory keeps one snapshot of tradedVolumes per
' whole second and points recentTradedVolumes at the oldest snapshot still inside the configured
' window. getRecentTradedVolumes and clearRecentTradedVolumes read and reset that window, and the
' remaining declarations are small helper types.
Imports EO.WebBrowser
Imports GrussRecordIRemote
Imports System.Collections.Concurrent
Imports System.Collections.ObjectModel
Imports System.Net.Cache
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Runtime.InteropServices
Imports System.Runtime.Remoting
Imports System.Text
Partial Public Class exchAPI

    ''' <summary>
    ''' Builds "marketId~delay~" followed by one ":"-led block per selection: a "~" header, then
    ''' "|", then repeated "price~forTotal~againstTotal~bspBack~matched~" groups in ascending
    ''' numeric price order. Any exception is swallowed, so a failed build leaves the previous depth
    ''' data in place.
    ''' </summary>
    Private Sub compressMarketDepthValrenia(prices As valrenia.MarketTypeWithPrices, tb As betfairTabPage)
        Try
            Dim sb As New StringBuilder
            Dim count, count2 As Integer
            Dim forSidePrices() As valrenia.PricesType
            Dim againstSidePrices() As valrenia.PricesType
            Dim pricesType As valrenia.PricesType
            Dim selectionPrice As String
            Dim rolledUpStake, currentStakeAmount As Decimal
            Dim forSideTotalString, againstSideTotalString As String
            Dim amountMatched As String
            Dim bspAmountBack As String, bspAmountLiability As String
            Dim selection As valrenia.SelectionTypeWithPrices

            Dim amountsMatched As New Hashtable
            Dim bspAmountsBack As New Hashtable
            Dim forSideTotals As New Hashtable
            Dim againstSideTotals As New Hashtable

            ' The comparer orders the string price keys numerically, so "9.5" comes before "10"
            ' even though a plain string sort would reverse them.
            Dim outputPrices As New SortedList(New DecimalStringComparer())
            Dim minBetsFirst As Integer = My.Settings.rollUpStakes
            Dim minBetsFirstActive As Boolean = My.Settings.rollUpStakesActive
            ' A roll-up setting of 0 falls back to the session minimum stake, truncated to an
            ' Integer by CInt.
            If minBetsFirst = 0 Then
                minBetsFirst = CInt(sessMinStake)
            End If

            Dim inRunningDelay As Integer
            ' Only in-play markets report their delay, and every other market writes 0 into the
            ' header.
            If prices.IsPlayMarket Then
                inRunningDelay = prices.InRunningDelaySeconds
            Else
                inRunningDelay = 0
            End If

            sb.Append(prices.Id.ToString & "~" & inRunningDelay.ToString & "~")

            'for all selections in this event
            For count = 0 To prices.Selections.Length - 1
                selection = prices.Selections(count)
                Select Case selection.Status
                    ' Selections with any other status code are left out of the string entirely,
                    ' so they get no depth entry downstream.
                    Case 1, 2, 3, 5, 6, 8, 9
                        '************** process
                    Case Else
                        Continue For
                End Select

                ' These tables are reused for every selection and must be emptied first, or one
                ' runner's price levels would appear under the next.
                outputPrices.Clear()
                forSideTotals.Clear()
                againstSideTotals.Clear()
                amountsMatched.Clear()
                bspAmountsBack.Clear()

                selectionPrice = ""
                amountMatched = "0"
                bspAmountBack = "0"
                bspAmountLiability = ""

                ' The header's matched figure is the sum of the for-side and against-side matched
                ' stakes.
                Dim amtMatched As Double = selection.MatchedSelectionAgainstStake + selection.MatchedSelectionForStake
                ' Header fields in order are selection id, position in the array, total matched,
                ' last matched price, an empty price, deduction factor, "false", "0", "0", "0" and
                ' an empty BSP liability, because the variables are still at the values set just
                ' above.
                sb.Append(":" & selection.Id.ToString & "~" & count & "~" & amtMatched.ToString & "~" & selection.LastMatchedPrice.ToString & "~" & selectionPrice & "~" & selection.DeductionFactor.ToString & "~" & "false" & "~" & "0" & "~" & amountMatched & "~" & bspAmountBack & "~" & bspAmountLiability)
                'for all prices that are for
                forSidePrices = selection.ForSidePrices
                If Not IsNothing(forSidePrices) Then
                    rolledUpStake = 0
                    For count2 = 0 To forSidePrices.Length - 1
                        pricesType = forSidePrices(count2)
                        ' With roll-up active, stakes below the minimum are carried into the next
                        ' level. For example, with a minimum of 2 and levels 1.5/0.5, 1.6/1.0 and
                        ' 1.7/3, the first two carry forward (0.5, then 1.5) and 1.7 is output
                        ' with 4.5. A tail that never reaches the minimum is not output at all.
                        currentStakeAmount = pricesType.Stake + rolledUpStake
                        If minBetsFirstActive Then
                            If currentStakeAmount < minBetsFirst Then
                                rolledUpStake = currentStakeAmount
                            Else
                                rolledUpStake = 0
                                ' Hashtable.Add throws if the same price appears twice on one
                                ' side, and the outer Catch then ends the whole build with no
                                ' update.
                                forSideTotals.Add(pricesType.Price.ToString, currentStakeAmount)
                                ' A price can appear on both sides, so outputPrices is checked
                                ' before adding to avoid a duplicate-key exception there.
                                If Not outputPrices.ContainsKey(pricesType.Price.ToString) Then
                                    outputPrices.Add(pricesType.Price.ToString, pricesType.Price)
                                End If
                            End If
                        Else
                            forSideTotals.Add(pricesType.Price.ToString, currentStakeAmount)
                            If Not outputPrices.ContainsKey(pricesType.Price.ToString) Then
                                outputPrices.Add(pricesType.Price.ToString, pricesType.Price)
                            End If
                        End If
                    Next
                End If

                ' The against side uses the same roll-up rules as the for side, with its own
                ' running carry.
                againstSidePrices = selection.AgainstSidePrices
                If Not IsNothing(againstSidePrices) Then
                    rolledUpStake = 0
                    For count2 = 0 To againstSidePrices.Length - 1
                        pricesType = againstSidePrices(count2)
                        currentStakeAmount = pricesType.Stake + rolledUpStake
                        If minBetsFirstActive Then
                            If currentStakeAmount < minBetsFirst Then
                                rolledUpStake = currentStakeAmount
                            Else
                                rolledUpStake = 0
                                againstSideTotals.Add(pricesType.Price.ToString, currentStakeAmount)
                                If Not outputPrices.ContainsKey(pricesType.Price.ToString) Then
                                    outputPrices.Add(pricesType.Price.ToString, pricesType.Price)
                                End If
                            End If
                        Else
                            againstSideTotals.Add(pricesType.Price.ToString, currentStakeAmount)
                            If Not outputPrices.ContainsKey(pricesType.Price.ToString) Then
                                outputPrices.Add(pricesType.Price.ToString, pricesType.Price)
                            End If
                        End If
                    Next
                End If

                sb.Append("|")
                ' A price present on only one side gets "0.0" for the other side's total.
                For Each prc As DictionaryEntry In outputPrices
                    selectionPrice = CStr(prc.Value)
                    If forSideTotals.ContainsKey(selectionPrice) Then
                        forSideTotalString = forSideTotals.Item(selectionPrice)
                    Else
                        forSideTotalString = "0.0"
                    End If

                    If againstSideTotals.ContainsKey(selectionPrice) Then
                        againstSideTotalString = againstSideTotals.Item(selectionPrice)
                    Else
                        againstSideTotalString = "0.0"
                    End If

                    If amountsMatched.ContainsKey(selectionPrice) Then
                        amountMatched = amountsMatched.Item(selectionPrice)
                    Else
                        amountMatched = "0.0"
                    End If

                    If bspAmountsBack.ContainsKey(selectionPrice) Then
                        bspAmountBack = bspAmountsBack.Item(selectionPrice)
                    Else
                        bspAmountBack = "0.0"
                    End If

                    sb.Append(selectionPrice & "~" & forSideTotalString & "~" & againstSideTotalString & "~" & bspAmountBack & "~" & amountMatched & "~")

                Next
            Next
            ' The string is kept in marketDepthString before parsing, and it is always parsed as a
            ' win market (placeMarket False).
            marketDepthString = sb.ToString
            extractMarketDepth(marketDepthString, False)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Parses the depth string format built above into myMarketDepth entries in marketDepths, or in
    ''' marketDepthsPlace when placeMarket is True. An entry that already exists for a selection is
    ''' reused and its ladder is rebuilt in place.
    ''' </summary>
    Private Sub extractMarketDepth(prices As String, placeMarket As Boolean)
        Dim marketId As String
        Dim marketTriple() As String
        Dim marketInfo() As String
        Dim marketInfoTriple() As String
        Dim i As Integer
        Dim j As Integer, infoCount As Integer
        Dim tempMarket As myMarketDepth
        marketId = ""
        Try

            ' Escaped delimiters are turned into "^" so that the Split calls below do not break
            ' fields apart at them.
            If InStr(prices, "\") <> 0 Then
                prices = Replace(prices, "\:", "^")
                prices = Replace(prices, "\,", "^")
                prices = Replace(prices, "\;", "^")
                prices = Replace(prices, "\~", "^")
                prices = Replace(prices, "\|", "^")
            End If
            i = InStr(prices, "~")
            If i <> 0 Then
                ' The market id is everything before the first "~". The selections are everything
                ' after the first ":", and a string with no ":" yields none.
                marketId = Mid(prices, 1, i - 1)
                i = InStr(prices, ":")
                Dim selectionsString As String
                selectionsString = Mid(prices, i + 1, Len(prices) - i)
                Dim selections() As String
                If i = 0 Then selections = New String() {} Else selections = Split(selectionsString, ":")
                For j = 0 To selections.Length - 1
                    ' Element 0 is the selection header, whose first "~" field is the selection
                    ' id. Element 1 is the price ladder, and a block with no "|" throws here,
                    ' which sends control to the Catch.
                    marketTriple = selections(j).Split("|")
                    marketInfo = marketTriple(0).Split("~")
                    If Not placeMarket Then
                        If Not marketDepths.Contains(marketInfo(0)) Then
                            tempMarket = New myMarketDepth
                            marketDepths.Add(marketInfo(0), tempMarket)
                        Else
                            tempMarket = marketDepths(marketInfo(0))
                        End If
                    Else
                        If Not marketDepthsPlace.Contains(marketInfo(0)) Then
                            tempMarket = New myMarketDepth
                            marketDepthsPlace.Add(marketInfo(0), tempMarket)
                        Else
                            tempMarket = marketDepthsPlace(marketInfo(0))
                        End If
                    End If

                    infoCount = -1
                    marketInfoTriple = marketTriple(1).Split("~")
                    tempMarket.selecId = marketInfo(0)
                    ' Each ladder group has five fields and the string ends with "~", so Split
                    ' gives 5n+1 parts. For example, "1.5~10~0~0.0~0.0~" has 6 parts, the bound is
                    ' 4, and the loop makes exactly one group at i = 0.
                    For i = 0 To marketInfoTriple.Length - 2 Step 5
                        infoCount += 1
                        ' ReDim Preserve starting again at index 0 also shrinks an older, longer
                        ' ladder, so the array ends with exactly one entry per group. If a ladder
                        ' has no groups, the loop never runs and the old array is kept.
                        ReDim Preserve tempMarket.marketDepth(infoCount)
                        tempMarket.marketDepth(infoCount) = New AvailabilityInfo
                        If marketInfoTriple.Length > i Then
                            ' The fields map in order to odds, back amount (the for side), lay
                            ' amount (the against side), BSP back and BSP lay. The amounts are
                            ' rounded to 2 decimals.
                            tempMarket.marketDepth(infoCount).odds = getVal(marketInfoTriple(i))
                        End If
                        If marketInfoTriple.Length > i + 1 Then
                            tempMarket.marketDepth(infoCount).totalAvailableBackAmount = Math.Round(getVal(marketInfoTriple(i + 1)), 2)
                        End If
                        If marketInfoTriple.Length > i + 2 Then
                            tempMarket.marketDepth(infoCount).totalAvailableLayAmount = Math.Round(getVal(marketInfoTriple(i + 2)), 2)
                        End If
                        If marketInfoTriple.Length > i + 3 Then
                            tempMarket.marketDepth(infoCount).totalBspBackAmount = Math.Round(getVal(marketInfoTriple(i + 3)), 2)
                        End If
                        If marketInfoTriple.Length > i + 4 Then
                            tempMarket.marketDepth(infoCount).totalBspLayAmount = Math.Round(getVal(marketInfoTriple(i + 4)), 2)
                        End If
                    Next
                Next
            End If
            ' If there is no "~", marketId is empty and Val gives 0.
            lastMarketDepthMarketId = Val(marketId)
        Catch ex As Exception
            ' Only the first parsing failure is logged, together with the raw string, so a bad
            ' feed cannot flood the diagnostic log. lastMarketDepthMarketId is not updated on
            ' failure.
            If Not marketDepthErrorLogged Then
                marketDepthErrorLogged = True
                logDiagnostic(Nothing, "Error extracting market depth info:" & ex.ToString, Nothing)
                logDiagnostic(Nothing, "prices:" & prices, Nothing)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Each ":" block is one selection. Its first "|" segment is "selecId~?~?~bspBack~bspLiability"
    ''' and each later segment is "price~amount". The method produces a stake-weighted average price
    ''' and a list of myVolumeInfo per selection, then updates the history even when t is empty or
    ''' tb is Nothing.
    ''' </summary>
    Private Sub extractTradedVolume(t As String, placeMarket As Boolean, tb As betfairTabPage, marketId As Long)
        Dim selecId As Integer
        Dim amount As Decimal, amountP As Decimal, averagePrice As Decimal
        Dim volumeTriple() As String
        Dim tv() As String
        Dim i, j As Integer
        Dim volInfo() As String
        Dim tempCollection As Collection, tempIndex As Integer
        Dim odds As Decimal
        Dim tempV As myVolumeInfo()
        Dim bspAmountBack As Decimal, bspAmountLiability As Decimal
        Dim tempAmount As Decimal
        Dim oddsString As String
        Try
            ' The raw text is stored before parsing, so tradedVolumeString holds it even if
            ' parsing later fails.
            tradedVolumeString = t
            If t <> "" And Not IsNothing(tb) Then
                volumeTriple = Split(t, ":")
                tempCollection = New Collection
                For j = 0 To volumeTriple.Length - 1
                    tempV = Nothing
                    If volumeTriple(j) <> "" Then
                        tv = Split(volumeTriple(j), "|")
                        amount = 0
                        amountP = 0
                        tempCollection.Clear()
                        tempIndex = -1
                        For i = 0 To tv.Length - 1
                            volInfo = Split(tv(i), "~")
                            If i = 0 Then
                                selecId = CInt(Val(volInfo(0)))
                                bspAmountBack = getVal(volInfo(3))
                                bspAmountLiability = getVal(volInfo(4))
                            Else
                                tempAmount = 0
                                ' Rows with a zero amount are left out of the average but still
                                ' create a ladder entry, with 0 added.
                                If getVal(volInfo(1)) <> 0 Then
                                    tempAmount = Math.Round(getVal(volInfo(1)), 2)
                                    amount += tempAmount
                                    ' The average is weighted on odds minus one. For example, 10
                                    ' at 2.0 and 10 at 3.0 give amountP = 10 + 20 = 30 and amount
                                    ' = 20, so averagePrice = 30 / 20 + 1 = 2.5.
                                    amountP += (getVal(volInfo(0)) - 1) * tempAmount
                                End If
                                'check if price is changing - if so, override previous existing wager data if the new value is larger
                                'get nearest price
                                odds = Module1.getNearestOdds(getVal(volInfo(0)), 0, tb.asianMarket, True, False, 0.5D, 999.5D, 1)
                                'get odds string
                                oddsString = Format(odds, "0.00")
                                'check if wager for that odds has already been stored
                                If tempCollection.Contains(oddsString) Then
                                    'existing wager for this odds found, so add to it
                                    tempIndex = tempCollection.Item(oddsString)
                                Else
                                    'no existing wager for these odds found - so add a new entry
                                    tempIndex = tempIndex + 1
                                    ' The collection maps the "0.00" odds string to an array
                                    ' index, so raw prices that produce the same result from
                                    ' getNearestOdds are merged into one entry.
                                    ReDim Preserve tempV(tempIndex)
                                    tempV(tempIndex) = New myVolumeInfo
                                    tempV(tempIndex).selecId = selecId.ToString
                                    tempV(tempIndex).odds = odds
                                    tempV(tempIndex).totalMatchedAmount = 0
                                    tempV(tempIndex).totalBspBackMatchedAmount = 0
                                    tempV(tempIndex).totalBspLiabilityMatchedAmount = 0
                                    'save index to collection
                                    tempCollection.Add(tempIndex, oddsString)
                                End If
                                tempV(tempIndex).totalMatchedAmount += tempAmount
                                ' The selection-wide BSP figures from the header are added once
                                ' for every row that lands on this entry.
                                tempV(tempIndex).totalBspBackMatchedAmount += bspAmountBack
                                tempV(tempIndex).totalBspLiabilityMatchedAmount += bspAmountLiability
                            End If
                        Next
                        If amount <> 0 Then
                            ' A selection with no matched amount gets an average of 0, so the
                            ' division never sees a zero denominator.
                            averagePrice = Math.Round((amountP / amount) + 1, 2)
                        Else
                            averagePrice = 0
                        End If

                        If Not placeMarket Then
                            If averagePrices.Contains(selecId.ToString) Then
                                averagePrices(selecId.ToString) = averagePrice
                            Else
                                averagePrices.Add(selecId.ToString, averagePrice)
                            End If
                        Else
                            If averagePricesPlace.Contains(selecId.ToString) Then
                                averagePricesPlace(selecId.ToString) = averagePrice
                            Else
                                averagePricesPlace.Add(selecId.ToString, averagePrice)
                            End If
                        End If
                        If Not placeMarket Then
                            If tradedVolumes.Contains(selecId.ToString) Then
                                ' A selection with no price rows stores Nothing, replacing any
                                ' earlier list for that selection.
                                tradedVolumes(selecId.ToString) = tempV
                            Else
                                tradedVolumes.Add(selecId.ToString, tempV)
                            End If
                        Else
                            If tradedVolumesPlace.Contains(selecId.ToString) Then
                                tradedVolumesPlace(selecId.ToString) = tempV
                            Else
                                tradedVolumesPlace.Add(selecId.ToString, tempV)
                            End If
                        End If

                    End If
                Next
            End If
            ' The history update and the stored market id and text happen only when parsing did
            ' not throw.
            addTradedVolHistory(marketId)
            lastTradedVolumeMarketId = marketId
            lastVolumeText = t
        Catch ex As Exception
            logDiagnostic(Nothing, "Error extracting traded volume: " & ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps at most one tradedVolumes snapshot per whole second and then sets recentTradedVolumes
    ''' to the volumes as they stood roughly the configured number of seconds ago. That lets the
    ''' ladder highlight what traded in that window.
    ''' </summary>
    Private Sub addTradedVolHistory(marketId As Long)
        Try
            Dim marketTime As Long
            Dim marketTimeHistory As Long

            ' Both times are truncated to whole seconds. With a 60-second setting and a current
            ' time of 12:00:30.7, marketTime is 12:00:30 and the cutoff is 11:59:30.
            marketTime = getSecsTicks(Now)
            'period of secs to display the history change on in the traded volumes panel
            marketTimeHistory = getSecsTicks(DateAdd(DateInterval.Second, -My.Settings.highlightLast60SecsTradedVolLadderValue, New Date(marketTime)))
            Dim tempTradedVolumes As TradedVolumesWithTime

            If lastTradedVolumesTicks <> marketTime Then
                lastTradedVolumesTicks = marketTime
                'get new tradedvolumes as it has been updated
                tempTradedVolumes = New TradedVolumesWithTime
                ' Hashtable.Clone is shallow, so the snapshot shares the myVolumeInfo arrays but
                ' has its own table. A later replacement of an entry in tradedVolumes therefore
                ' does not change the snapshot.
                tempTradedVolumes.tradedVolumes = DirectCast(tradedVolumes.Clone(), Hashtable)
                tempTradedVolumes.timeTicks = marketTime
                tempTradedVolumes.marketId = marketId
                tradedVolumesHistory.Add(tempTradedVolumes)
                'remove legacy elements if the first element is old or obsolete
                While tradedVolumesHistory(0).timeTicks < marketTimeHistory Or tradedVolumesHistory(0).marketId <> marketId
                    'remove the element - clear first in case of any memory leaks
                    DirectCast(tradedVolumesHistory(0), TradedVolumesWithTime).tradedVolumes.Clear()
                    tradedVolumesHistory.RemoveAt(0)
                End While
            End If
            marketTimeHistory = getSecsTicks(DateAdd(DateInterval.Second, -My.Settings.highlightLast60SecsTradedVolLadderValue, New Date(marketTime)))
            recentTradedVolumes = tradedVolumes
            ' The scan uses the oldest snapshot unless a snapshot older than the cutoff is found,
            ' in which case it takes the one just after it. With an empty history, the live table
            ' is used.
            If tradedVolumesHistory.Count > 0 Then
                recentTradedVolumes = tradedVolumesHistory(0).tradedVolumes
                For count = tradedVolumesHistory.Count - 1 To 0 Step -1
                    If tradedVolumesHistory(count).timeTicks < marketTimeHistory Then
                        recentTradedVolumes = tradedVolumesHistory(count + 1).tradedVolumes
                        Exit For
                    End If

                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the chosen window snapshot for one selection as a table keyed by odds.ToString. It
    ''' returns Nothing when the selection is absent, when its list is Nothing, or when two entries
    ''' give the same key and Add throws.
    ''' </summary>
    Public Function getRecentTradedVolumes(selecId As String) As Hashtable
        Try
            If recentTradedVolumes.ContainsKey(selecId) Then
                Dim tempHT As Hashtable, count As Integer
                Dim vi() As VolumeInfo
                tempHT = New Hashtable
                vi = recentTradedVolumes(selecId)
                For count = 0 To vi.Length - 1
                    tempHT.Add(vi(count).odds.ToString, vi(count))
                Next
                Return tempHT
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' lastTradedVolumesTicks is not reset, so a volume update within the same whole second adds no
    ''' snapshot and recentTradedVolumes falls back to the live table.
    ''' </summary>
    Public Sub clearRecentTradedVolumes()
        tradedVolumesHistory.Clear()
        ' recentTradedVolumes may be the live tradedVolumes table, which is left as it is.
        If recentTradedVolumes IsNot tradedVolumes Then recentTradedVolumes.Clear()
    End Sub

    ''' <summary>
    ''' Drops the sub-second part so that all updates within one second map to the same tick value.
    ''' For example, 12:00:30.750 becomes the ticks for 12:00:30.000.
    ''' </summary>
    Private Function getSecsTicks(dte As Date) As Long
        Dim dte2 As New Date(dte.Year, dte.Month, dte.Day, dte.Hour, dte.Minute, dte.Second)
        Return dte2.Ticks
    End Function

    Private Delegate Sub doPostDataCallBack(t As String, token As String, reqUrl As String, reqData As String)

    Private Structure betdaqXSPEvent
        Dim marketTypes As Hashtable
    End Structure

    Public Enum eventRelatedBy
        jockey
        trainer
    End Enum

    Public Structure pendingIdTimeStamped
        Dim pendingId As String
        Dim marketId As String
        Dim timeStamp As DateTime
    End Structure

    Public Delegate Sub valreniaOrdersUpdatedEventHandler()
    Public Delegate Sub betdaqOrdersUpdatedEventHandler()

End Class

''' <summary>
''' Used as the sort order for the outputPrices keys. Val reads the leading number of each key's
''' string form, and text that does not start with a number compares as 0.
''' </summary>
Public Class DecimalStringComparer
    Implements IComparer

    Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
        Return Decimal.Compare(New Decimal(Val(x)), New Decimal(Val(y)))
    End Function
End Class

''' <summary>
''' Holds one market's listing fields with no behaviour of its own. startTime and
''' startTimeSoccerFixture are typed Object, so a reader has to cast them.
''' </summary>
Public Class exchMarket
    Public eventId, parentId As Integer
    Public eventName, venue As String
    Public eventTypeId As Integer
    Public eventTypeName As String
    Public startTime As Object
    Public startTimeSoccerFixture As Object
    Public timeZone As String
    Public exchangeId As Integer
    Public filterDate As Date
    Public binaryMarket As Boolean
    Public turnInPlay As Boolean
    Public bspMarket As Boolean
    Public inPlay As Boolean
    Public showTime As Boolean
    Public isCrossMatched As Boolean
    Public numberOfWinners As Integer
    Public totalMatched As Decimal
End Class
