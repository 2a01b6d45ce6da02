' Turns price snapshots from three sources into tilde-and-pipe delimited market depth text:
' valrenia and betdaq responses, and a list of hashtables with runners, ex and sp entries. The
' valrenia builder returns its text. The other two builders store theirs in marketDepthString and
' pass it to extractMarketDepth. All three builders use the same roll-up rule: when the
' rollUpStakes setting is active, stake at successive price levels is summed until it reaches the
' threshold, and that total is written at the level that crossed it. The updateResetCounts methods
' record each market's withdrawal sequence number and a per-selection reset count table in
' withDrawalSeqNumbers and selectionResetCounts under selecSeqLock, and the valrenia builder calls
' its variant before building text.
Imports System.Text
Imports System.Web
Imports System.Security.Cryptography.X509Certificates
Imports IRemoteLib
Imports System.Net.Http
Imports System.Net.Http.Headers
Partial Public Class exchAPI


    ''' <summary>
    ''' Builds the depth text for one valrenia market: a header, then for each selection a summary,
    ''' a for-side block and an against-side block, separated by "|". Unlike the other two builders
    ''' it returns the text rather than setting marketDepthString.
    ''' </summary>
    Private Function compressValreniaPrices(ByVal prices As valrenia.GetPricesResponse, includeTradedVol As Boolean, ByVal tb As betfairTabPage) As String

        Dim marketDepthSB As StringBuilder = New StringBuilder()
        Dim tradedVolumesSB As StringBuilder = New StringBuilder()
        Dim i As Integer, j As Integer
        Dim asString As String
        Dim statusString As String
        Dim runner As valrenia.SelectionTypeWithPrices
        Dim forwardPrices() As valrenia.PricesType
        Dim backPrices() As valrenia.PricesType
        Dim backVolume As Decimal
        Dim frontVolume As Decimal
        Dim poundVol As String = ""
        Dim nonRunnersSB As String = ""
        ' The threshold comes from settings. A setting of 0 falls back to sessMinStake, which
        ' Convert.ToInt32 rounds to the nearest integer with halves going to even, so 2.5 becomes
        ' 2.
        Dim rollUpStakes As Integer = My.Settings.rollUpStakes
        Dim rollUpStakesActive As Boolean = My.Settings.rollUpStakesActive
        If rollUpStakes = 0 Then
            rollUpStakes = Convert.ToInt32(sessMinStake)
        End If

        ' Reset counts and the withdrawal number are recorded before any text is built, so they
        ' are stored even when the market turns out to be closed.
        updateResetCountsValrenia(prices)

        'determine market status
        statusString = "CLOSED"
        ' Any status other than ACTIVE or SUSPENDED is reported as CLOSED, and that later skips
        ' every selection.
        If prices.MarketPrices(0).Status = valrenia.enumMarketStatus.ACTIVE Then statusString = "ACTIVE"
        If prices.MarketPrices(0).Status = valrenia.enumMarketStatus.SUSPENDED Then statusString = "SUSPENDED"

        Dim inRunningDelay As Integer
        ' An in-running market with no delay gets -1, so a reader can tell it apart from a market
        ' that is not in running, which gets 0.
        If prices.MarketPrices(0).IsCurrentlyInRunning Then
            inRunningDelay = prices.MarketPrices(0).InRunningDelaySeconds
            If inRunningDelay = 0 Then inRunningDelay = -1
        Else
            inRunningDelay = 0
        End If

        ' The header holds the market id, session currency, status, delay and winning selection
        ' count, then fixed filler fields. [NON_RUNNERS] is a placeholder, because the non-runner
        ' list is only complete after the selection loop.
        marketDepthSB.Append(CStr(prices.MarketPrices(0).Id) & "~" & sessionCurrency & "~" & statusString & "~" & CStr(inRunningDelay) & "~" & CStr(prices.MarketPrices(0).NumberOfWinningSelections) & "~~false~0~0~[NON_RUNNERS]~N")

        ' selnAdded starts at -1 so the first written selection gets index 0. Non-runners and
        ' unlisted statuses do not advance it, so the written indexes run without gaps.
        Dim selnAdded As Integer = -1
        ' A closed market yields only the header, with the placeholder later replaced by an empty
        ' string.
        If statusString <> "CLOSED" Then
            For i = 0 To prices.MarketPrices(0).Selections.Length - 1
                runner = prices.MarketPrices(0).Selections(i)

                'determine runner status
                'status type
                Select Case runner.Status
                    ' All of these statuses are written the same way. NONRUNNER goes only to the
                    ' non-runner list, and any status not named in either Case produces no output.
                    Case valrenia.enumRunnerStatus.ACTIVE, valrenia.enumRunnerStatus.DYING, valrenia.enumRunnerStatus.LOSER, valrenia.enumRunnerStatus.REMOVED, valrenia.enumRunnerStatus.REMOVED_VACANT, valrenia.enumRunnerStatus.WINER, valrenia.enumRunnerStatus.WITHDRAW
                        selnAdded += 1

                        ' Nothing assigned to a Decimal is 0, so the summary's two volume fields
                        ' always read 0 and its last field is empty.
                        backVolume = Nothing
                        frontVolume = Nothing
                        poundVol = ""

                        asString = "" 'if available = O then empty


                        ' Traded volume is the sum of the matched against and for stakes, so
                        ' 120.50 and 79.50 give 200.00.
                        marketDepthSB.Append(":" & CStr(runner.Id) & "~" & selnAdded & "~" & CStr(Decimal.Add(runner.MatchedSelectionAgainstStake, runner.MatchedSelectionForStake)) & "~" & CStr(runner.LastMatchedPrice) & "~" & asString & "~" & CStr(runner.DeductionFactor) & "~false~" & backVolume.ToString & "~" & frontVolume.ToString & "~" & poundVol)

                        marketDepthSB.Append("|")

                        'back dets - we transpose here to display in a consistent way
                        j = 0
                        ' j counts only the levels actually written (1, 2, 3), and frontVolume
                        ' carries stake that has not been written yet. Both restart for each side,
                        ' so carried stake never crosses from one side to the other.
                        frontVolume = 0
                        forwardPrices = runner.ForSidePrices
                        If Not IsNothing(forwardPrices) Then
                            For k = 0 To forwardPrices.Length - 1
                                'append back price
                                Dim localVol As Decimal = Decimal.Add(forwardPrices(k).Stake, frontVolume)
                                ' With roll-up on, a level whose running total is below the
                                ' threshold is not written, and its stake is carried into the next
                                ' level. With a threshold of 10 and stakes of 4, 3 and 8, the
                                ' first two levels are skipped and the third is written as 15 at
                                ' its own price. Stake still carried when the list ends is not
                                ' written.
                                If rollUpStakesActive = True Then
                                    If localVol < rollUpStakes Then
                                        frontVolume = localVol
                                    Else
                                        ' Clearing the carry after a write means each written
                                        ' volume counts only the stake since the previous written
                                        ' level.
                                        frontVolume = Nothing
                                        j += 1
                                        marketDepthSB.Append(CStr(forwardPrices(k).Price) & "~" & localVol & "~L~" & j & "~")
                                    End If
                                Else
                                    j += 1
                                    marketDepthSB.Append(CStr(forwardPrices(k).Price) & "~" & localVol & "~L~" & j & "~")
                                End If

                                ' Stopping at three written levels caps each side at three
                                ' entries. With roll-up on, more than three source levels may be
                                ' used to reach them.
                                If j = 3 Then Exit For
                            Next
                        End If

                        marketDepthSB.Append("|")

                        'back dets - we transpose here to display in a consistent way
                        j = 0
                        frontVolume = 0
                        ' The against side follows the same rules but each level is tagged B
                        ' instead of L, and it sits after the second "|" of the selection.
                        backPrices = runner.AgainstSidePrices
                        If Not IsNothing(backPrices) Then
                            For k = 0 To backPrices.Length - 1
                                'append back price
                                Dim localVol As Decimal = Decimal.Add(backPrices(k).Stake, frontVolume)
                                If rollUpStakesActive = True Then
                                    If localVol < rollUpStakes Then
                                        frontVolume = localVol
                                    Else
                                        frontVolume = Nothing
                                        j += 1
                                        marketDepthSB.Append(CStr(backPrices(k).Price) & "~" & localVol & "~B~" & j & "~")
                                    End If
                                Else
                                    j += 1
                                    marketDepthSB.Append(CStr(backPrices(k).Price) & "~" & localVol & "~B~" & j & "~")
                                End If

                                If j = 3 Then Exit For
                            Next
                        End If
                    Case valrenia.enumRunnerStatus.NONRUNNER
                        ' Each non-runner adds an entry of the form id_,HH.mm,deductionFactor;
                        ' using the local time of this call, so a selection 123 seen at 14:05 with
                        ' factor 2.5 gives 123_,14.05,2.5; and entries are simply concatenated.
                        Dim timeM As DateTime = Now
                        nonRunnersSB = nonRunnersSB & CStr(runner.Id) & "_" & "," & Format(timeM, "HH.mm") & "," & runner.DeductionFactor & ";"
                End Select
            Next i
        End If

        ' The replacement happens after the loop so the header carries every non-runner found.
        ' When there are none, the field ends up empty.
        marketDepthSB.Replace("[NON_RUNNERS]", nonRunnersSB)

        compressValreniaPrices = marketDepthSB.ToString()
    End Function
    ''' <summary>
    ''' Stores, keyed by the market id's string form, the market's withdrawal sequence number and a
    ''' new table mapping each selection id to its reset count, all as strings. Holding selecSeqLock
    ''' keeps each remove-then-add pair together for any other code that locks the same object.
    ''' </summary>
    Private Sub updateResetCounts(ByVal prices As betdaq.GetPricesResponse)
        Try
            SyncLock selecSeqLock
                Dim resetCounts As Hashtable = New Hashtable
                ' Removing first makes each call a replacement, so Add never meets a key that is
                ' already present.
                If withDrawalSeqNumbers.ContainsKey(prices.MarketPrices(0).Id.ToString) Then
                    withDrawalSeqNumbers.Remove(prices.MarketPrices(0).Id.ToString)
                End If
                withDrawalSeqNumbers.Add(prices.MarketPrices(0).Id.ToString, prices.MarketPrices(0).WithdrawalSequenceNumber.ToString)
                If selectionResetCounts.ContainsKey(prices.MarketPrices(0).Id.ToString) Then
                    selectionResetCounts.Remove(prices.MarketPrices(0).Id.ToString)
                End If
                ' A selection id that appears twice makes resetCounts.Add throw. The empty Catch
                ' then leaves the new withdrawal number stored but no reset count table for the
                ' market.
                For Each runner As betdaq.SelectionTypeWithPrices In prices.MarketPrices(0).Selections
                    resetCounts.Add(runner.Id.ToString, runner.ResetCount.ToString)
                Next
                selectionResetCounts.Add(prices.MarketPrices(0).Id.ToString, resetCounts)
            End SyncLock
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same steps as updateResetCounts, applied to the valrenia response type.
    ''' compressValreniaPrices calls it on every build.
    ''' </summary>
    Private Sub updateResetCountsValrenia(ByVal prices As valrenia.GetPricesResponse)
        Try
            SyncLock selecSeqLock
                Dim resetCounts As Hashtable = New Hashtable
                If withDrawalSeqNumbers.ContainsKey(prices.MarketPrices(0).Id.ToString) Then
                    withDrawalSeqNumbers.Remove(prices.MarketPrices(0).Id.ToString)
                End If
                withDrawalSeqNumbers.Add(prices.MarketPrices(0).Id.ToString, prices.MarketPrices(0).WithdrawalSequenceNumber.ToString)
                If selectionResetCounts.ContainsKey(prices.MarketPrices(0).Id.ToString) Then
                    selectionResetCounts.Remove(prices.MarketPrices(0).Id.ToString)
                End If
                For Each runner As valrenia.SelectionTypeWithPrices In prices.MarketPrices(0).Selections
                    resetCounts.Add(runner.Id.ToString, runner.ResetCount.ToString)
                Next
                selectionResetCounts.Add(prices.MarketPrices(0).Id.ToString, resetCounts)
            End SyncLock
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The streamed market id and withdrawal number are stored as given, and selections are read
    ''' from a dictionary whose values are AAPI_Selection. Because this method is Shared,
    ''' selecSeqLock and both tables must be Shared as well, so every instance works on one set of
    ''' tables.
    ''' </summary>
    Public Shared Sub updateResetCountsFromStream(ByVal prices As AAPI_MarketPrices)
        Try
            SyncLock selecSeqLock
                Dim resetCounts As Hashtable = New Hashtable
                Dim runner As AAPI_Selection
                Dim marketId As String = prices.marketId
                If withDrawalSeqNumbers.ContainsKey(marketId) Then
                    withDrawalSeqNumbers.Remove(marketId)
                End If
                withDrawalSeqNumbers.Add(marketId, prices.withDrawalSequenceNumber)
                If selectionResetCounts.ContainsKey(marketId) Then
                    selectionResetCounts.Remove(marketId)
                End If
                ' Keys in this reset count table are selectionId as it is held, not passed through
                ' ToString as in the other two variants.
                Dim marketEnum As IDictionaryEnumerator = prices.selections.GetEnumerator()
                While marketEnum.MoveNext
                    Dim marketEntry As DictionaryEntry = marketEnum.Current
                    runner = marketEntry.Value
                    resetCounts.Add(runner.selectionId, runner.selectionResetCount.ToString)
                End While
                selectionResetCounts.Add(marketId, resetCounts)
            End SyncLock
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads the first list item as the market (marketId, status, betDelay, runners), where each
    ''' runner has ex and optional sp sub-tables. It builds one row per distinct price across five
    ''' volume columns rather than ranked levels, stores the text in marketDepthString and passes it
    ''' to extractMarketDepth.
    ''' </summary>
    Private Sub compressMarketDepth(ByVal prices As ArrayList, ByVal tb As betfairTabPage)
        ' Any failure, such as a missing key, a null list or a duplicate price, silently abandons
        ' the whole build and leaves marketDepthString unchanged.
        Try

            Dim marketDepthSB As StringBuilder = New StringBuilder()
            'SP Forecast
            'nearPrice, farPrice and actualSP
            Dim runner As Hashtable
            Dim i As Integer, j As Integer
            Dim asString As String
            Dim statusString As String
            Dim ex As Hashtable
            Dim backPrice As Hashtable
            Dim layPrice As Hashtable
            Dim layPrices As ArrayList
            Dim backPrices As ArrayList
            Dim backStakeTaken As ArrayList
            Dim layLiabilityTaken As ArrayList
            ' The four tables each hold one column of a single runner's volumes, keyed by the
            ' price's string form. rowIndexes gathers every price seen in any column, ordered by
            ' the supplied comparer, so each distinct price becomes exactly one row.
            Dim backVolumes As Hashtable = New Hashtable
            Dim layVolumes As Hashtable = New Hashtable
            Dim frontVolumes As Hashtable = New Hashtable
            Dim backPriceVols As Hashtable = New Hashtable
            Dim rowIndexes As SortedList = New SortedList(New DecimalStringComparer())
            Dim price As String
            Dim layVolStr As String, frontVolStr As String, backVolStr As String, backPriceVolStr As String
            Dim backVolume As Decimal
            Dim frontVolume As Decimal
            Dim rollUpStakes As Integer = My.Settings.rollUpStakes
            Dim rollUpStakesActive As Boolean = My.Settings.rollUpStakesActive
            If rollUpStakes = 0 Then
                rollUpStakes = Convert.ToInt32(sessMinStake)
            End If

            Dim market As Hashtable = prices.Item(0)

            'determine market status
            If CStr(market("status")) = "OPEN" Then statusString = "ACTIVE" Else statusString = "CLOSED"

            ' Mid is 1-based, so the market id loses its first two characters, and 1.234567
            ' becomes 234567. This header holds only that id and betDelay.
            marketDepthSB.Append(Mid(market("marketId"), 3) & "~" & market("betDelay") & "~")

            Dim runners As ArrayList = market("runners")
            For i = 0 To runners.Count - 1
                runner = runners(i)

                'determine runner status
                If runner("status") = "ACTIVE" Then
                    ' Only ACTIVE runners are written, and the index i is their place in the full
                    ' runner list. The tables are cleared for each runner so one runner's prices
                    ' never appear in the next runner's rows.
                    rowIndexes.Clear()
                    layVolumes.Clear()
                    frontVolumes.Clear()
                    backPriceVols.Clear()
                    backVolumes.Clear()

                    asString = CStr(runner("handicap")) 'if available = O then empty

                    Dim nearPx As String
                    Dim farPx As String
                    Dim actualSP As String
                    ' When the sp table or any of its fields is missing, the far and near prices
                    ' default to 0 and actualSP defaults to empty.
                    Dim spDetails As Hashtable = CType(runner("sp"), Hashtable)
                    If Not IsNothing(spDetails) Then
                        If Not IsNothing(spDetails("farPrice")) Then
                            farPx = spDetails("farPrice").ToString
                        Else
                            farPx = "0"
                        End If
                        If Not IsNothing(spDetails("nearPrice")) Then
                            nearPx = spDetails("nearPrice").ToString
                        Else
                            nearPx = "0"
                        End If
                        If Not IsNothing(spDetails("actualSP")) Then
                            actualSP = spDetails("actualSP").ToString
                        Else
                            actualSP = ""
                        End If

                    Else
                        farPx = "0"
                        nearPx = "0"
                        actualSP = ""
                    End If

                    ' A handicap of 0.0 is written as an empty field.
                    If asString = "0.0" Then asString = ""
                    marketDepthSB.Append(":" & runner("selectionId") & "~" & i & "~" & runner("totalMatched") & "~" & runner("lastPriceTraded") & "~" & (asString) & "~" & runner("adjustmentFactor") & "~" & _
                                         "false~0~" & farPx & "~" & nearPx & "~" & actualSP)

                    '****************************************

                    If Not IsNothing(spDetails) Then
                        ' backStakeTaken fills the backPriceVols column and layLiabilityTaken
                        ' fills the backVolumes column, both without roll-up. A price repeated
                        ' within one list makes Add throw and ends the build.
                        backStakeTaken = spDetails("backStakeTaken")
                        If backStakeTaken.Count > 0 Then
                            For j = 0 To backStakeTaken.Count - 1
                                backPrice = backStakeTaken(j)
                                'append back price
                                backPriceVols.Add(backPrice("price").ToString, backPrice("size"))
                                If rowIndexes.ContainsKey(backPrice("price").ToString) = False Then
                                    rowIndexes.Add(backPrice("price").ToString, backPrice("price"))
                                End If

                            Next
                        End If

                        layLiabilityTaken = spDetails("layLiabilityTaken")
                        If layLiabilityTaken.Count > 0 Then
                            For j = 0 To layLiabilityTaken.Count - 1
                                layPrice = layLiabilityTaken(j)
                                'append back price
                                backVolumes.Add(layPrice("price").ToString, layPrice("size"))
                                If rowIndexes.ContainsKey(layPrice("price").ToString) = False Then
                                    rowIndexes.Add(layPrice("price").ToString, layPrice("price"))
                                End If
                            Next
                        End If
                    End If

                    '****************************************

                    'back dets - we transpose here to display in a consistent way
                    ex = runner("ex")
                    ' Prices available to back go to layVolumes, and prices available to lay go to
                    ' frontVolumes. Unlike the valrenia path there is no three-level cap, so every
                    ' level is kept.
                    layPrices = ex("availableToBack")
                    If layPrices.Count > 0 Then
                        ' The carry restarts at 0 (Nothing on a Decimal) for each side. With
                        ' roll-up off it stays 0, so every level is written with its own size.
                        frontVolume = Nothing
                        For j = 0 To layPrices.Count - 1
                            backPrice = layPrices(j) '"price", "size"
                            'append back price
                            backVolume = backPrice("size") + frontVolume
                            If rollUpStakesActive = True Then
                                If backVolume < rollUpStakes Then
                                    frontVolume = backVolume
                                Else
                                    frontVolume = Nothing
                                    ' A price repeated in the same ex list makes Add throw, which
                                    ' drops the whole build through the outer Catch.
                                    layVolumes.Add(backPrice("price").ToString, backVolume)
                                    If rowIndexes.ContainsKey(backPrice("price").ToString) = False Then
                                        rowIndexes.Add(backPrice("price").ToString, backPrice("price"))
                                    End If
                                End If
                            Else
                                layVolumes.Add(backPrice("price").ToString, backVolume)
                                If rowIndexes.ContainsKey(backPrice("price").ToString) = False Then
                                    rowIndexes.Add(backPrice("price").ToString, backPrice("price"))
                                End If
                            End If


                        Next
                    End If

                    'back dets - we transpose here to display in a consistent way
                    backPrices = ex("availableToLay")
                    If backPrices.Count > 0 Then
                        frontVolume = Nothing
                        For j = 0 To backPrices.Count - 1
                            layPrice = backPrices(j) '"price", "size"
                            'append back price
                            backVolume = layPrice("size") + frontVolume
                            If rollUpStakesActive = True Then
                                If backVolume < rollUpStakes Then
                                    frontVolume = backVolume
                                Else
                                    frontVolume = Nothing

                                    frontVolumes.Add(layPrice("price").ToString, backVolume)
                                    If rowIndexes.ContainsKey(layPrice("price").ToString) = False Then
                                        rowIndexes.Add(layPrice("price").ToString, layPrice("price"))
                                    End If
                                End If
                            Else
                                frontVolumes.Add(layPrice("price").ToString, backVolume)
                                If rowIndexes.ContainsKey(layPrice("price").ToString) = False Then
                                    rowIndexes.Add(layPrice("price").ToString, layPrice("price"))
                                End If
                            End If

                        Next
                    End If

                    ' Rows follow rowIndexes order, and a price absent from a column is written as
                    ' 0.0. Each row reads price, availableToBack, availableToLay,
                    ' layLiabilityTaken, backStakeTaken, so price 2.5 seen only in availableToLay
                    ' with 40 gives 2.5~0.0~40~0.0~0.0~.
                    marketDepthSB.Append("|")
                    Dim rowEnum As IDictionaryEnumerator = rowIndexes.GetEnumerator()
                    While rowEnum.MoveNext
                        Dim rowEntry As DictionaryEntry = rowEnum.Current
                        price = CStr(rowEntry.Value)

                        If layVolumes.ContainsKey(price) = True Then
                            layVolStr = layVolumes(price)
                        Else
                            layVolStr = "0.0"
                        End If
                        If frontVolumes.ContainsKey(price) = True Then
                            frontVolStr = frontVolumes(price)
                        Else
                            frontVolStr = "0.0"
                        End If
                        If backPriceVols.ContainsKey(price) = True Then
                            backPriceVolStr = backPriceVols(price)
                        Else
                            backPriceVolStr = "0.0"
                        End If
                        If backVolumes.ContainsKey(price) = True Then
                            backVolStr = backVolumes(price)
                        Else
                            backVolStr = "0.0"
                        End If
                        marketDepthSB.Append(price & "~" & layVolStr & "~" & frontVolStr & "~" & backVolStr & "~" & backPriceVolStr & "~")

                    End While
                End If
            Next i

            ' marketDepthString is assigned only after the full text is built, so a failure part
            ' way through leaves the previous value in place.
            marketDepthString = marketDepthSB.ToString()

            extractMarketDepth(marketDepthString, False)

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Betdaq counterpart of compressMarketDepth with the same header and row layout, taking the
    ''' market object directly. ForSidePrices fill the second column and AgainstSidePrices the
    ''' third. backPriceVols and backVolumes are never filled here, so the last two columns are
    ''' always 0.0.
    ''' </summary>
    Private Sub compressMarketDepthBetdaq(ByVal prices As betdaq.MarketTypeWithPrices, ByVal tb As betfairTabPage)
        Try

            Dim marketDepthSB As StringBuilder = New StringBuilder()
            'SP Forecast
            'nearPrice, farPrice and actualSP
            Dim i As Integer, j As Integer
            Dim asString As String
            Dim statusString As String
            Dim runner As betdaq.SelectionTypeWithPrices
            Dim backPrice As betdaq.PricesType
            Dim layPrices() As betdaq.PricesType
            Dim backPrices() As betdaq.PricesType
            Dim backVolumes As Hashtable = New Hashtable
            Dim layVolumes As Hashtable = New Hashtable
            Dim frontVolumes As Hashtable = New Hashtable
            Dim backPriceVols As Hashtable = New Hashtable
            Dim rowIndexes As SortedList = New SortedList(New DecimalStringComparer())
            Dim price As String
            Dim layVolStr As String, frontVolStr As String, backVolStr As String, backPriceVolStr As String
            Dim farPx As String, nearPx As String, actualSP As String
            Dim backVolume As Decimal
            Dim frontVolume As Decimal
            Dim rollUpStakes As Integer = My.Settings.rollUpStakes
            Dim rollUpStakesActive As Boolean = My.Settings.rollUpStakesActive
            If rollUpStakes = 0 Then
                rollUpStakes = Convert.ToInt32(sessMinStake)
            End If

            'determine market status
            statusString = "CLOSED"
            If prices.Status = betdaq.enumMarketStatus.ACTIVE Then statusString = "ACTIVE"
            If prices.Status = betdaq.enumMarketStatus.SUSPENDED Then statusString = "SUSPENDED"

            Dim inRunningDelay As Integer
            ' Unlike the valrenia path, a zero delay stays 0 here. A play market with no delay
            ' therefore looks the same as a non-play market.
            If prices.IsPlayMarket Then
                inRunningDelay = prices.InRunningDelaySeconds
            Else
                inRunningDelay = 0
            End If

            ' The header is only the id and the delay, without the currency, status or non-runner
            ' fields of the valrenia text.
            marketDepthSB.Append(prices.Id.ToString & "~" & inRunningDelay.ToString & "~")

            ' The index written is the position in the full selection list, so non-runners leave
            ' gaps, unlike the valrenia path.
            For i = 0 To prices.Selections.Length - 1
                runner = prices.Selections(i)

                'determine runner status
                'status type
                Select Case runner.Status
                    ' Statuses not listed here, including non-runners, are skipped with no output.
                    Case betdaq.enumRunnerStatus.ACTIVE, betdaq.enumRunnerStatus.DYING, betdaq.enumRunnerStatus.LOSER, betdaq.enumRunnerStatus.REMOVED, betdaq.enumRunnerStatus.REMOVED_VACANT, betdaq.enumRunnerStatus.WINER, betdaq.enumRunnerStatus.WITHDRAW
                        rowIndexes.Clear()
                        layVolumes.Clear()
                        frontVolumes.Clear()
                        backPriceVols.Clear()
                        backVolumes.Clear()

                        asString = "" 'if available = O then empty
                        ' The SP fields have no source in this response, so they always carry
                        ' these defaults.
                        farPx = "0"
                        nearPx = "0"
                        actualSP = ""

                        ' The Decimal sum is stored in a Double, so traded.ToString uses Double
                        ' formatting and 200.00 prints as 200.
                        Dim traded As Double = Decimal.Add(runner.MatchedSelectionAgainstStake, runner.MatchedSelectionForStake)

                        marketDepthSB.Append(":" & runner.Id.ToString & "~" & CStr(i) & "~" & traded.ToString & "~" & runner.LastMatchedPrice.ToString & "~" & (asString) & "~" & runner.DeductionFactor.ToString & _
                                             "~false~0~" & farPx & "~" & nearPx & "~" & actualSP)

                        layPrices = runner.ForSidePrices
                        If Not IsNothing(layPrices) Then
                            ' The carry restarts for each side. A level below the threshold passes
                            ' its stake on to the next price, as in the other builders.
                            frontVolume = Nothing
                            For j = 0 To layPrices.Length - 1
                                backPrice = layPrices(j)
                                'append back price
                                backVolume = Decimal.Add(backPrice.Stake, frontVolume)
                                If rollUpStakesActive = True Then
                                    If backVolume < rollUpStakes Then
                                        frontVolume = backVolume
                                    Else
                                        frontVolume = Nothing
                                        ' A price that appears twice on the same side makes Add
                                        ' throw, and the Catch then drops the whole build.
                                        layVolumes.Add(backPrice.Price.ToString, backVolume)
                                        If rowIndexes.ContainsKey(backPrice.Price.ToString) = False Then
                                            rowIndexes.Add(backPrice.Price.ToString, backPrice.Price)
                                        End If
                                    End If
                                Else
                                    layVolumes.Add(backPrice.Price.ToString, backVolume)
                                    If rowIndexes.ContainsKey(backPrice.Price.ToString) = False Then
                                        rowIndexes.Add(backPrice.Price.ToString, backPrice.Price)
                                    End If
                                End If


                            Next
                        End If
                        backPrices = runner.AgainstSidePrices
                        If Not IsNothing(backPrices) Then
                            frontVolume = Nothing
                            For j = 0 To backPrices.Length - 1
                                backPrice = backPrices(j)
                                'append back price
                                backVolume = Decimal.Add(backPrice.Stake, frontVolume)
                                If rollUpStakesActive = True Then
                                    If backVolume < rollUpStakes Then
                                        frontVolume = backVolume
                                    Else
                                        frontVolume = Nothing

                                        frontVolumes.Add(backPrice.Price.ToString, backVolume)
                                        If rowIndexes.ContainsKey(backPrice.Price.ToString) = False Then
                                            rowIndexes.Add(backPrice.Price.ToString, backPrice.Price)
                                        End If
                                    End If
                                Else
                                    frontVolumes.Add(backPrice.Price.ToString, backVolume)
                                    If rowIndexes.ContainsKey(backPrice.Price.ToString) = False Then
                                        rowIndexes.Add(backPrice.Price.ToString, backPrice.Price)
                                    End If
                                End If

                            Next
                        End If

                        marketDepthSB.Append("|")

                        ' Each row is price~for~against~0.0~0.0~. For example, a price of 3.5 with
                        ' a stake of 20 only on the for side gives 3.5~20~0.0~0.0~0.0~.
                        Dim rowEnum As IDictionaryEnumerator = rowIndexes.GetEnumerator()
                        While rowEnum.MoveNext
                            Dim rowEntry As DictionaryEntry = rowEnum.Current
                            price = CStr(rowEntry.Value)

                            If layVolumes.ContainsKey(price) = True Then
                                layVolStr = layVolumes(price)
                            Else
                                layVolStr = "0.0"
                            End If
                            If frontVolumes.ContainsKey(price) = True Then
                                frontVolStr = frontVolumes(price)
                            Else
                                frontVolStr = "0.0"
                            End If
                            If backPriceVols.ContainsKey(price) = True Then
                                backPriceVolStr = backPriceVols(price)
                            Else
                                backPriceVolStr = "0.0"
                            End If
                            If backVolumes.ContainsKey(price) = True Then
                                backVolStr = backVolumes(price)
                            Else
                                backVolStr = "0.0"
                            End If

                            marketDepthSB.Append(price & "~" & layVolStr & "~" & frontVolStr & "~" & backVolStr & "~" & backPriceVolStr & "~")

                        End While
                End Select
            Next i

            ' As in the generic builder, the text replaces marketDepthString only after a complete
            ' build and is then handed to extractMarketDepth with False.
            marketDepthString = marketDepthSB.ToString()

            extractMarketDepth(marketDepthString, False)

        Catch ex As Exception

        End Try

    End Sub
End Class
