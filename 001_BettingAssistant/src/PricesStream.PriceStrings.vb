' Builds the delimited text snapshots a client reads for one streamed market. getPricesString
' turns the cached market definition and per-runner price catalog into a prices line made of '~',
' '|' and ':' separators, plus a separate traded-volume string. getMarketDepthString hands the
' same cached market to compressMarketDepth to build a per-price depth ladder. Both read
' marketCache only while holding marketCacheSync, and getPricesString also reuses the class-level
' builders pricesSB and tradedVolSB, so the lock keeps concurrent calls from mixing their output.
' Money amounts are multiplied by the session currency's rate before being written, and runner
' settlement is detected during the price build but its events are raised only after the lock is
' released.
Imports System.Text
Partial Public Class PricesStream
    ''' <summary>
    ''' Returns the prices line for the market, or an empty string when the market is not cached,
    ''' the session currency has no known rate, or an exception occurs; tradedVolStr is assigned
    ''' only on success. settledSelecIds belongs to the caller and keeps its contents across calls,
    ''' so each runner's WINNER or LOSER result raises raiseRunnerSettledEvent only once.
    ''' </summary>
    Public Function getPricesString(ByVal marketId As String, ByRef tradedVolStr As String, ByVal settledSelecIds As Hashtable) As String
        ' Selections newly found settled are collected here so their events can be raised after
        ' the lock is released.
        Dim raiseSettledEventIds As New ArrayList
        Dim stopwatch As New Stopwatch
        Dim res As String = ""
        Try
            Dim market As Hashtable = Nothing
            Dim xchRate As Decimal
            Dim nonRunnersString As String
            SyncLock marketCacheSync
                ' The builders are shared fields, so they are cleared inside the lock before each
                ' build; clearing them outside it would let another caller's output leak into this
                ' one.
                pricesSB.Clear()
                tradedVolSB.Clear()
                stopwatch.Reset()
                stopwatch.Start()
                ' Cache keys carry a "1." prefix ahead of the id the caller passes.
                If marketCache.Contains("1." + marketId) Then
                    market = marketCache("1." + marketId)
                End If
                ' GBP amounts are used as they are; any other currency needs a rate in currencies,
                ' otherwise the rate stays 0 and the whole build is skipped.
                If sessionCurrency = "GBP" Then
                    xchRate = 1
                ElseIf currencies.ContainsKey(sessionCurrency) Then
                    xchRate = currencies(sessionCurrency)
                Else
                    xchRate = 0
                End If

                If (Not (IsNothing(market)) And xchRate <> 0) Then
                    nonRunnersString = ""

                    Dim runner As Hashtable
                    Dim runnerCatalog As Hashtable
                    Dim handycapsCatalog As Hashtable
                    Dim strHandycap As String
                    Dim counter As Integer
                    Dim j As Integer

                    Dim entry1 As ArrayList
                    Dim price As Decimal
                    Dim volume As Decimal
                    Dim removalDate As DateTime
                    Dim strLtp As String
                    Dim backAmount As String
                    Dim layAmount As String
                    Dim cvtl As ArrayList
                    Dim bsp As Decimal
                    Dim strBsp As String
                    Dim tradedVol As ArrayList
                    Dim dVolume As Decimal

                    Dim offersComparer As streamOfferComparer
                    offersComparer = New streamOfferComparer
                    Dim sortableVol As ArrayList = New ArrayList

                    Dim toBack As ArrayList
                    Dim toLay As ArrayList
                    Dim marketDefinition As Hashtable = market("marketDefinition")
                    Dim status As String = marketDefinition("status")
                    ' OPEN from the stream is reported as ACTIVE in the output.
                    If status = "OPEN" Then
                        status = "ACTIVE"
                    End If
                    Dim betDelay As Integer = marketDefinition("betDelay")
                    ' An in-play market with no delay is written as -1, so it can be told apart
                    ' from a pre-play market with zero delay.
                    If (marketDefinition("inPlay") And betDelay = 0) Then
                        betDelay = -1
                    End If
                    ' [NON_RUNNERS] is a placeholder because removed runners are only known after
                    ' the runner loop; it is swapped for the collected list at the end.
                    pricesSB.Append(marketId).Append("~").Append(sessionCurrency).Append("~").Append(status).Append("~").Append(betDelay.ToString()).Append("~").Append(marketDefinition("numberOfWinners")).Append("~~false~").Append(marketDefinition("version")).Append("~0~[NON_RUNNERS]~N")

                    ' Starts at -1 so the first runner gets index 0; every runner in the
                    ' definition advances it, including removed and settled ones, so indexes
                    ' follow definition order.
                    Dim runnerCount As Integer = -1
                    Dim runners As ArrayList = marketDefinition("runners")
                    handycapsCatalog = market("runners")
                    ' In test mode the runner list is replaced by an empty one, leaving only the
                    ' header.
                    If test Then
                        runners = New ArrayList
                    End If
                    For Each runner In runners
                        runnerCount += 1
                        If Not (IsNothing(runner("hc"))) Then
                            strHandycap = runner("hc").ToString()
                        Else
                            strHandycap = "0"
                        End If

                        ' Runner catalogs are keyed by selection id and handicap, e.g. id 123 with
                        ' hc 0.5 looks up "123_0.5", and a missing hc looks up "123_0". A runner
                        ' with no catalog entry is marked REMOVED on the cached definition itself,
                        ' so the change persists for later calls.
                        If handycapsCatalog.ContainsKey(runner("id").ToString() + "_" + strHandycap) Then
                            runnerCatalog = handycapsCatalog(runner("id").ToString() + "_" + strHandycap)
                        Else
                            runnerCatalog = Nothing
                            runner("status") = "REMOVED"
                        End If
                        ' When simulateNonRunner is set, the third runner (index 2) is forced to
                        ' REMOVED, again on the cached definition.
                        If simulateNonRunner And runnerCount = 2 Then
                            runner("status") = "REMOVED"
                        End If
                        Select Case runner("status").ToString()
                            Case "ACTIVE"
                                strLtp = runnerCatalog("ltp")
                                ' A last traded price of "0" is written as an empty field.
                                If strLtp = "0" Then
                                    strLtp = ""
                                End If
                                price = Math.Round(getVal(runnerCatalog("spf")), 2)

                                volume = Math.Round(getVal(runnerCatalog("spn")), 2)
                                If runnerCatalog.ContainsKey("bsp") Then
                                    bsp = Math.Round(getVal(runnerCatalog("bsp")), 2)
                                    strBsp = bsp.ToString()
                                Else
                                    bsp = 0
                                    strBsp = ""
                                End If
                                ' The starting-price back and lay amounts are computed only when a
                                ' BSP value exists; otherwise both are reported as 0.
                                If bsp <> 0 Then
                                    If runnerCatalog("spb").count > 0 Then
                                        sortableVol.Clear()
                                        For Each entry As DictionaryEntry In runnerCatalog("spb")
                                            sortableVol.Add(entry.Value)
                                        Next
                                        ' The first entry after sorting is reported; which end of
                                        ' the book that is depends on streamOfferComparer. Its
                                        ' amount is converted by xchRate.
                                        sortableVol.Sort(offersComparer)
                                        entry1 = sortableVol(0)
                                        dVolume = getVal(entry1(1)) * xchRate
                                        backAmount = dVolume.ToString()
                                    Else
                                        backAmount = "0"
                                    End If

                                    If runnerCatalog("spl").count > 0 Then
                                        sortableVol.Clear()
                                        For Each entry As DictionaryEntry In runnerCatalog("spl")
                                            sortableVol.Add(entry.Value)
                                        Next
                                        sortableVol.Sort(offersComparer)
                                        entry1 = sortableVol(0)
                                        dVolume = getVal(entry1(1)) * xchRate
                                        layAmount = dVolume.ToString()
                                    Else
                                        layAmount = "0"
                                    End If
                                Else
                                    backAmount = "0"
                                    layAmount = "0"
                                End If

                                ' Runner record: id, index, converted total traded, last price,
                                ' handicap, adjustment factor, a literal false, then the projected
                                ' starting price, its volume and BSP.
                                pricesSB.Append(":").Append(runner("id")).Append("~").Append(runnerCount).Append("~").Append(runnerCatalog("tv") * xchRate).Append("~").Append(strLtp).Append("~").Append(strHandycap).Append("~").Append(runner("adjustmentFactor")).Append("~false~").Append(price.ToString()).Append("~").Append(volume.ToString()).Append("~").Append(strBsp)
                                toBack = runnerCatalog("toBack")
                                toLay = runnerCatalog("toLay")
                                pricesSB.Append("|")

                                ' Writes at most three back levels, skipping any whose price is 0,
                                ' and counter numbers only the levels written. With levels (0, x),
                                ' (2.5, 10), (2.6, 5) and rate 1, the section is
                                ' "2.5~10~L~1~2.6~5~L~2~". toBack levels are tagged L and toLay
                                ' levels are tagged B.
                                counter = 0
                                For j = 0 To 2
                                    If toBack.Count >= j + 1 Then
                                        cvtl = toBack(j)
                                        If (cvtl(0) <> 0) Then
                                            price = cvtl(0)
                                            volume = Math.Round(cvtl(1) * xchRate, 2)
                                            counter += 1
                                            pricesSB.Append(price).Append("~").Append(volume).Append("~L~").Append(counter).Append("~")
                                        End If
                                    End If
                                Next
                                pricesSB.Append("|")

                                ' The same three-level rule applies to the lay side, after the |
                                ' separator.
                                counter = 0
                                For j = 0 To 2
                                    If toLay.Count >= j + 1 Then
                                        cvtl = toLay(j)
                                        If (cvtl(0) <> 0) Then
                                            price = cvtl(0)
                                            volume = Math.Round(cvtl(1) * xchRate, 2)
                                            counter += 1
                                            pricesSB.Append(price).Append("~").Append(volume).Append("~B~").Append(counter).Append("~")
                                        End If
                                    End If
                                Next
                                ' Traded volume goes to a separate builder: runner id, a literal
                                ' 0, BSP, the BSP back and lay amounts, then one
                                ' price~converted-volume pair per traded record.
                                If runnerCatalog("traded").count > 0 Then
                                    tradedVol = runnerCatalog("traded")
                                    tradedVolSB.Append(":").Append(runner("id")).Append("~0~").Append(strBsp).Append("~").Append(backAmount).Append("~").Append(layAmount)
                                    For Each tvRecord As ArrayList In tradedVol
                                        tradedVolSB.Append("|").Append(tvRecord(0)).Append("~").Append(tvRecord(1) * xchRate)
                                    Next
                                End If
                            Case "REMOVED"
                                Dim strHC As String
                                removalDate = runner("removalDate")
                                If runner.ContainsKey("hc") Then
                                    strHC = runner("hc")
                                Else
                                    strHC = "0"
                                End If
                                ' Each removed runner adds "id_hc,HH.mm,adjustmentFactor;" using
                                ' its removal time, e.g. "123_0,14.05,12.5;".
                                nonRunnersString = nonRunnersString & runner("id") & "_" & strHC & "," & Format(removalDate, "HH.mm") & "," & runner("adjustmentFactor") & ";"
                            Case "WINNER", "LOSER"
                                Dim strHC As String
                                If runner.ContainsKey("hc") Then
                                    strHC = runner("hc").ToString()
                                Else
                                    strHC = "0"
                                End If
                                ' The id_hc key is added once, with the result kept in the stored
                                ' value; only first sightings are queued for events, so later
                                ' calls do not raise them again.
                                If Not (settledSelecIds.ContainsKey(runner("id") & "_" & strHC)) Then
                                    settledSelecIds.Add((runner("id") & "_" & strHC), runner("id") & "_" & strHC & "_" & runner("status").ToString())
                                    raiseSettledEventIds.Add(runner("id") & "_" & strHC)
                                End If
                        End Select
                    Next
                    pricesSB.Replace("[NON_RUNNERS]", nonRunnersString)
                    res = pricesSB.ToString()
                    tradedVolStr = tradedVolSB.ToString()
                End If
            End SyncLock

            ' Events are raised after the lock has been released, so handlers do not run while
            ' marketCacheSync is held. Each queued key is split back into selection id and
            ' handicap.
            For Each selecId In raiseSettledEventIds
                Dim splitSelecId() As String
                splitSelecId = Split(selecId, "_")
                raiseRunnerSettledEvent(splitSelecId(0), splitSelecId(1))
            Next

        Catch ex As Exception
            ' Any failure is logged and the method returns whatever res held, which is normally
            ' empty because res is set only after the full build.
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try
        Return res
    End Function
    ''' <summary>
    ''' Returns the depth string for a cached market, or an empty string if the market is absent.
    ''' Exceptions here are swallowed without logging, while compressMarketDepth logs its own.
    ''' </summary>
    Public Function getMarketDepthString(ByVal marketId As String) As String
        Dim res As String = ""
        Dim stopwatch As New Stopwatch
        Try
            stopwatch.Reset()
            stopwatch.Start()
            Dim market As Hashtable = Nothing
            ' The lock covers the whole compression so the cached tables cannot change while they
            ' are being read.
            SyncLock marketCacheSync
                If marketCache.Contains("1." + marketId) Then
                    market = marketCache("1." + marketId)
                    res = compressMarketDepth(marketId, market)
                End If
            End SyncLock
            stopwatch.Stop()

        Catch ex As Exception
        End Try

        Return res
    End Function
    ''' <summary>
    ''' Produces "marketId~betDelay~" followed by one ":"-prefixed runner record per ACTIVE runner.
    ''' Each record carries its own ladder of price~backAmount~layAmount~layTaken~backTaken~ rows,
    ''' merged from starting-price entries and the available-to-back and available-to-lay levels.
    ''' The caller must hold marketCacheSync. On an exception it logs and returns whatever had been
    ''' appended so far.
    ''' </summary>
    Private Function compressMarketDepth(ByVal marketId As String, ByVal prices As Hashtable) As String
        Dim sb = New StringBuilder
        Dim stopwatch = New Stopwatch
        Dim runnerCatalog As Hashtable

        Try
            Dim depthLookup As Hashtable
            Dim depth As streamMarketDepthEntry
            Dim mdKeys As ArrayList
            Dim mdKey As String
            Dim marketDefinition As Hashtable
            Dim runner As Hashtable
            Dim runners As ArrayList
            Dim runnerDef As Hashtable
            Dim toBack As ArrayList
            Dim toLay As ArrayList
            Dim toBackTable As Hashtable
            Dim toLayTable As Hashtable
            Dim entry1 As ArrayList
            Dim backTrades As Hashtable
            Dim layTrades As Hashtable
            Dim eprice As String
            Dim evolume As String
            Dim ebsp As String
            Dim bsp As Decimal
            Dim price As Decimal
            Dim volume As Decimal
            Dim runnerCount As Integer
            Dim xchRate As Decimal
            Dim amount As Decimal
            Dim seln As String
            Dim strHandycap As String

            Dim val As DictionaryEntry

            Dim i As Integer
            Dim k As Integer

            depthLookup = New Hashtable
            mdKeys = New ArrayList
            ' Unlike getPricesString there is no zero-rate fallback; the rate is read straight
            ' from currencies for any non-GBP currency.
            If sessionCurrency <> "GBP" Then
                xchRate = currencies(sessionCurrency)
            Else
                xchRate = 1
            End If
            marketDefinition = prices("marketDefinition")
            runnerCatalog = prices("runners")

            sb.Append(marketId & "~" & marketDefinition("betDelay") & "~")

            runners = marketDefinition("runners")
            runnerCount = runners.Count - 1
            ' i is the position in the definition list, so written runner indexes skip over
            ' non-active runners rather than being renumbered.
            For i = 0 To runnerCount
                stopwatch.Reset()
                stopwatch.Start()

                runner = runners(i)
                If runner("status") = "ACTIVE" Then
                    ' The lookup table and key list hold one runner's ladder and are cleared on
                    ' each pass.
                    mdKeys.Clear()
                    depthLookup.Clear()

                    ' Create lookup keys
                    If Not (IsNothing(runner("hc"))) Then
                        strHandycap = runner("hc").ToString()
                    Else
                        strHandycap = "0"
                    End If
                    ' Looked up by the same id_hc key as in getPricesString.
                    runnerDef = runnerCatalog(runner("id").ToString() + "_" + strHandycap)

                    price = Math.Round(getVal(runnerDef("spf")), 2)

                    volume = Math.Round(getVal(runnerDef("spn")), 2)
                    If runnerDef.ContainsKey("bsp") Then
                        bsp = Math.Round(getVal(runnerDef("bsp")), 2)
                    Else
                        bsp = 0
                    End If
                    eprice = price.ToString()
                    evolume = volume.ToString()
                    ebsp = bsp.ToString()

                    ' A zero handicap is written as an empty field here, whereas getPricesString
                    ' writes "0".
                    If strHandycap = "0" Then
                        strHandycap = ""
                    End If

                    ' Uses the same field order as getPricesString's runner record, but with an
                    ' extra 0 after false and the ltp written as it is stored.
                    sb.Append(":" & runner("id") & "~" & i & "~" & runnerDef("tv") * xchRate & "~" & runnerDef("ltp") & "~" & strHandycap & "~" & runner("adjustmentFactor") & "~" & "false~0~" & eprice & "~" & evolume & "~" & ebsp)

                    ' Starting-price lay entries fill backTaken and back entries fill layTaken, so
                    ' each side is reported against its opposite. Entries are (price, amount), and
                    ' the amount is converted.
                    layTrades = runnerDef("spl")
                    If layTrades.Count > 0 Then
                        For Each val In layTrades
                            entry1 = val.Value
                            seln = entry1(0).ToString()
                            ' depthLookup holds one entry per price string, so a price seen in
                            ' several sources gathers all its amounts into a single row.
                            If depthLookup.ContainsKey(seln) Then
                                depth = depthLookup(seln)
                            Else
                                depth = New streamMarketDepthEntry
                                depthLookup.Add(seln, depth)
                            End If
                            depth.backTaken = entry1(1) * xchRate
                            mdKeys.Add(entry1(0))
                        Next
                    End If


                    backTrades = runnerDef("spb")
                    If backTrades.Count > 0 Then
                        For Each val In backTrades
                            entry1 = val.Value
                            seln = entry1(0).ToString()
                            If depthLookup.ContainsKey(seln) Then
                                depth = depthLookup(seln)
                            Else
                                depth = New streamMarketDepthEntry
                                depthLookup.Add(seln, depth)
                            End If
                            depth.layTaken = entry1(1) * xchRate
                            mdKeys.Add(entry1(0))
                        Next
                    End If

                    ' With full depth, toBackF and toLayF are lists of (price, amount), and the
                    ' back list is walked from its end. Otherwise toBack and toLay are tables
                    ' keyed "0", "1" and so on, whose entries hold the price at index 1 and the
                    ' amount at index 2.
                    If fullMarketDepth Then
                        toBack = runnerDef("toBackF")
                        If toBack.Count > 0 Then
                            For k = toBack.Count - 1 To 0 Step -1
                                entry1 = toBack(k)
                                seln = entry1(0).ToString()
                                amount = entry1(1) * xchRate
                                If depthLookup.ContainsKey(seln) Then
                                    depth = depthLookup(seln)
                                Else
                                    depth = New streamMarketDepthEntry
                                    depthLookup.Add(seln, depth)
                                End If
                                depth.backAmount = amount
                                mdKeys.Add(entry1(0))
                            Next
                        End If

                        toLay = runnerDef("toLayF")
                        If toLay.Count > 0 Then
                            For k = 0 To toLay.Count - 1
                                entry1 = toLay(k)
                                seln = entry1(0).ToString()
                                amount = entry1(1) * xchRate
                                If depthLookup.ContainsKey(seln) Then
                                    depth = depthLookup(seln)
                                Else
                                    depth = New streamMarketDepthEntry
                                    depthLookup.Add(seln, depth)
                                End If
                                depth.layAmount = amount
                                mdKeys.Add(entry1(0))
                            Next
                        End If
                    Else
                        toBackTable = runnerDef("toBack")
                        If toBackTable.Count > 0 Then
                            For k = 0 To toBackTable.Count - 1
                                ' Levels are fetched by their number as a string, from "0" up to
                                ' Count - 1.
                                entry1 = toBackTable(k.ToString())
                                seln = entry1(1).ToString()
                                amount = entry1(2) * xchRate
                                If depthLookup.ContainsKey(seln) Then
                                    depth = depthLookup(seln)
                                Else
                                    depth = New streamMarketDepthEntry
                                    depthLookup.Add(seln, depth)
                                End If
                                depth.backAmount = amount
                                mdKeys.Add(entry1(1))
                            Next
                        End If

                        toLayTable = runnerDef("toLay")
                        If toLayTable.Count > 0 Then
                            For k = 0 To toLayTable.Count - 1
                                entry1 = toLayTable(k.ToString())
                                seln = entry1(1).ToString()
                                amount = entry1(2) * xchRate
                                If depthLookup.ContainsKey(seln) Then
                                    depth = depthLookup(seln)
                                Else
                                    depth = New streamMarketDepthEntry
                                    depthLookup.Add(seln, depth)
                                End If
                                depth.layAmount = amount
                                mdKeys.Add(entry1(1))
                            Next
                        End If
                    End If
                    sb.Append("|")
                    ' Sorting puts repeated prices next to each other, so comparing with lastKey
                    ' is enough to write each price once. For example, 2.5 from both spl and
                    ' toBack appears twice in mdKeys but yields one row carrying both amounts.
                    mdKeys.Sort()
                    Dim lastKey As String = ""
                    For Each mdKey1 In mdKeys
                        mdKey = mdKey1
                        If mdKey <> lastKey Then
                            If depthLookup.ContainsKey(mdKey) Then
                                depth = depthLookup(mdKey)
                                ' Fields never set for this price compare equal to an empty string
                                ' and are written as 0.0.
                                If depth.backAmount = "" Then
                                    depth.backAmount = "0.0"
                                End If
                                If depth.layAmount = "" Then
                                    depth.layAmount = "0.0"
                                End If
                                If depth.backTaken = "" Then
                                    depth.backTaken = "0.0"
                                End If
                                If depth.layTaken = "" Then
                                    depth.layTaken = "0.0"
                                End If
                                ' Row order is price, backAmount, layAmount, layTaken, backTaken.
                                sb.Append(mdKey + "~" + depth.backAmount + "~" + depth.layAmount + "~" + depth.layTaken + "~" + depth.backTaken + "~")
                            End If
                        End If
                        lastKey = mdKey
                    Next
                End If
                stopwatch.Stop()
            Next

        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try

        Return sb.ToString
    End Function

End Class
