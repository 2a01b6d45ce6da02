' Applies parsed market-change messages from a price stream to a cache of markets held in the
' class's fields, and records which markets changed. A message is either an image, which rebuilds
' one market's entry from scratch, or a delta, which edits the runners of a market already in the
' cache. Each market entry holds a table of runners keyed by selection id and handicap. Each
' runner keeps level-indexed best-offer ladders, full-depth ladders kept sorted by a comparer,
' traded volumes and starting-price tables. A delta for a market that has no image in the cache is
' dropped, so an image must arrive before its deltas have any effect.
Partial Public Class PricesStream


    ''' <summary>
    ''' Reads one decoded message, whose arrays arrive as ArrayLists and objects as Hashtables;
    ''' mcmText is used only for the error log, and the market entries it builds or edits stay in
    ''' marketCache after the call.
    ''' </summary>
    Private Sub processMcm(mcm As Hashtable, mcmText As String, age As Integer)

        Try
            Dim sw As New Stopwatch
            Dim mcm2 As Hashtable
            Dim cachedRunner As Hashtable
            Dim marketId As String
            ' One comparer is used both to sort the full-depth ladders and to binary-search them,
            ' so delta edits find their entries only while the lists stay sorted by this same
            ' comparer.
            Dim sc As New streamOfferComparer
            Dim idx As Integer
            ' Local to this call and cleared per message, so duplicate-image detection spans only
            ' the markets within one message, never across messages.
            Dim marketIds As New Hashtable
            sw.Reset()
            sw.Start()
            ' The clock values are stored before the heartbeat check, so a heartbeat still
            ' advances the stored clk.
            clk = mcm("clk")
            If mcm.Contains("initialClk") Then
                initialClk = mcm("initialClk")
            End If

            ' A heartbeat carries no market data, so nothing below runs for it.
            If mcm("ct") = "HEARTBEAT" Then
                'heartbeat message
                Exit Sub
            End If

            ' Segment markers are logged under the same label whichever of the two keys carries
            ' them; the message is then processed as usual.
            If mcm.ContainsKey("segmentType") Then
                logDiagnostic(Nothing, "Segment type:" & mcm("segmentType"), Nothing)
            End If
            If mcm.ContainsKey("segmentationType") Then
                logDiagnostic(Nothing, "Segment type:" & mcm("segmentationType"), Nothing)
            End If
            If mcm.ContainsKey("mc") Then
                marketIds.Clear()
                ' Each element of "mc" is one market's change, either a full image or a delta.
                For Each mcm1 As Hashtable In mcm("mc")

                    ' The parsed flag is compared as the string "True", so only an image flagged
                    ' that way rebuilds the market; everything else goes to the delta branch.
                    If mcm1("img") = "True" Then
                        ' The first image of a market within this message is always applied.
                        If Not marketIds.ContainsKey(mcm1("id")) Then
                            logDiagnostic(Nothing, "New market image, id:" & mcm1("id"), Nothing)
                            marketIds.Add(mcm1("id"), mcm1("id"))
                        Else
                            ' A second image of the same market in one message replaces the first
                            ' only if its definition says OPEN; otherwise it is skipped and the
                            ' earlier image stays in the cache.
                            If mcm1("marketDefinition")("status") = "OPEN" Then
                                marketIds.Remove(mcm1("id"))
                                marketIds.Add(mcm1("id"), mcm1("id"))
                                logDiagnostic(Nothing, "New market image (replacement), id:" & mcm1("id"), Nothing)
                            Else
                                logDiagnostic(Nothing, "Duplicate market image ignored, id:" & mcm1("id"), Nothing)
                                Continue For
                            End If
                        End If

                        ' The changed-market set is keyed by the id without its first two
                        ' characters, e.g. "1.234" gives "234", and each market is listed once.
                        If Not marketsUpdated.ContainsKey(Mid(mcm1("id"), 3)) Then
                            marketsUpdated.Add(Mid(mcm1("id"), 3), Mid(mcm1("id"), 3))
                        End If

                        ' The old entry is dropped so the image replaces it entirely, losing all
                        ' ladders and traded data built from earlier deltas.
                        If marketCache.Contains(mcm1("id")) Then
                            marketCache.Remove(mcm1("id"))
                        End If

                        ' The runners table is keyed by "selectionId_handicap"; runner objects
                        ' from the definition are stored in it and so are shared with
                        ' mcm1("marketDefinition").
                        mcm1.Add("runners", New Hashtable)
                        For Each runner As Hashtable In mcm1("marketDefinition")("runners")

                            ' A runner without a handicap gets "0", so id 123 keys as "123_0" and
                            ' with handicap -1.5 as "123_-1.5"; delta lookups must build the key
                            ' the same way.
                            If Not IsNothing(runner("hc")) Then
                                marketId = runner("hc").ToString
                            Else
                                marketId = "0"
                            End If

                            ' If the definition lists the same key twice, only the first runner is
                            ' kept and initialised.
                            If Not mcm1("runners").ContainsKey(runner("id").ToString & "_" & marketId) Then
                                mcm1("runners").add(runner("id").ToString & "_" & marketId, runner)
                                ' Every new runner starts with empty ladders, empty starting-price
                                ' tables and zero totals, so later code can index them without
                                ' checking that they exist.
                                runner.Add("toBack", New ArrayList)
                                runner.Add("toLay", New ArrayList)
                                runner.Add("toBackF", New ArrayList)
                                runner.Add("toLayF", New ArrayList)
                                runner.Add("traded", New ArrayList)
                                runner.Add("spb", New Hashtable)
                                runner.Add("spl", New Hashtable)
                                runner.Add("ltp", 0.0)
                                runner.Add("tv", 0.0)
                                runner.Add("spn", 0.0)
                                runner.Add("spf", 0.0)
                            End If
                        Next
                        ' Runner changes inside an image fill the ladders just created; a change
                        ' for a key not in the definition finds Nothing and is ignored.
                        If mcm1.ContainsKey("rc") Then

                            For Each rc As Hashtable In mcm1("rc")

                                If Not IsNothing(rc("hc")) Then
                                    marketId = rc("hc").ToString
                                Else
                                    marketId = "0"
                                End If
                                ' The key uses rc("id") directly, which gives the same text as
                                ' runner("id").ToString for the usual integer ids.
                                mcm2 = mcm1("runners")(rc("id") & "_" & marketId)
                                If Not IsNothing(mcm2) Then
                                    ' Scalar fields are replaced only when present, so an absent
                                    ' field keeps the zero set at initialisation.
                                    If rc.Contains("ltp") Then
                                        mcm2("ltp") = rc("ltp")
                                    End If
                                    If rc.Contains("tv") Then
                                        mcm2("tv") = rc("tv")
                                    End If
                                    If rc.Contains("spn") Then
                                        mcm2("spn") = rc("spn")
                                    End If
                                    If rc.Contains("spf") Then
                                        mcm2("spf") = rc("spf")
                                    End If

                                    If rc.Contains("batb") Then
                                        For Each offer As ArrayList In rc("batb")
                                            ' An entry arrives as [level, price, size] and becomes
                                            ' [price, size] stored at that level, e.g. [2, 3.5,
                                            ' 10] gives toBack(2) = [3.5, 10].
                                            idx = Val(offer(0))
                                            offer(0) = offer(1)
                                            offer(1) = offer(2)
                                            offer.RemoveAt(2)
                                            ' A size below 1 marks the level as empty, stored as
                                            ' price "0" and size "0" rather than removed, so the
                                            ' indexes of the deeper levels do not shift.
                                            If getVal(offer(1).ToString) < 1 Then
                                                offer(0) = "0"
                                                offer(1) = "0"
                                            End If
                                            ' The list is padded with empty ArrayLists up to the
                                            ' level, so level 2 arriving first leaves levels 0 and
                                            ' 1 as empty lists until they are sent.
                                            Do While mcm2("toBack").count < idx + 1
                                                mcm2("toBack").Add(New ArrayList)
                                            Loop
                                            mcm2("toBack")(idx) = offer
                                        Next
                                    End If
                                    If rc.Contains("batl") Then
                                        For Each offer As ArrayList In rc("batl")
                                            idx = Val(offer(0))
                                            offer(0) = offer(1)
                                            offer(1) = offer(2)
                                            offer.RemoveAt(2)
                                            If getVal(offer(1).ToString) < 1 Then
                                                offer(0) = "0"
                                                offer(1) = "0"
                                            End If
                                            Do While mcm2("toLay").count < idx + 1
                                                mcm2("toLay").Add(New ArrayList)
                                            Loop
                                            mcm2("toLay")(idx) = offer
                                        Next
                                    End If
                                    ' These entries go into the same toBack ladder as "batb" and
                                    ' are applied after it, so on a shared level index they
                                    ' overwrite the "batb" value from the same change.
                                    If rc.Contains("bdatb") Then
                                        'Betdaq traded prices should not be added to our list of available prices
                                        For Each offer As ArrayList In rc("bdatb")
                                            idx = Val(offer(0))
                                            offer(0) = offer(1)
                                            offer(1) = offer(2)
                                            offer.RemoveAt(2)
                                            If getVal(offer(1).ToString) < 1 Then
                                                offer(0) = "0"
                                                offer(1) = "0"
                                            End If
                                            Do While mcm2("toBack").count < idx + 1
                                                mcm2("toBack").Add(New ArrayList)
                                            Loop
                                            mcm2("toBack")(idx) = offer
                                        Next
                                    End If
                                    ' Same treatment into toLay, again overwriting any "batl"
                                    ' entry at the same level from this change.
                                    If rc.Contains("bdatl") Then
                                        'Betdaq traded prices should not be added to our list of available prices
                                        For Each offer As ArrayList In rc("bdatl")
                                            idx = Val(offer(0))
                                            offer(0) = offer(1)
                                            offer(1) = offer(2)
                                            offer.RemoveAt(2)
                                            If getVal(offer(1).ToString) < 1 Then
                                                offer(0) = "0"
                                                offer(1) = "0"
                                            End If
                                            Do While mcm2("toLay").count < idx + 1
                                                mcm2("toLay").Add(New ArrayList)
                                            Loop
                                            mcm2("toLay")(idx) = offer
                                        Next
                                    End If
                                    ' Full-depth offers are [price, size] pairs appended as sent,
                                    ' in any order.
                                    If rc.Contains("atb") Then
                                        For Each offer As ArrayList In rc("atb")
                                            mcm2("toBackF").add(offer)
                                        Next
                                    End If
                                    ' Sorting once after all appends leaves the list in comparer
                                    ' order, which the delta branch relies on for BinarySearch;
                                    ' the sort runs even when the key is absent and the list is
                                    ' empty.
                                    mcm2("toBackF").Sort(0, mcm2("toBackF").count, sc)
                                    If rc.Contains("atl") Then
                                        For Each offer As ArrayList In rc("atl")
                                            mcm2("toLayF").add(offer)
                                        Next
                                    End If
                                    mcm2("toLayF").Sort(0, mcm2("toLayF").count, sc)
                                    ' Traded volumes are also kept sorted for the same
                                    ' BinarySearch-based updates.
                                    If rc.Contains("trd") Then
                                        For Each offer As ArrayList In rc("trd")
                                            mcm2("traded").add(offer)
                                        Next
                                    End If
                                    mcm2("traded").Sort(0, mcm2("traded").count, sc)
                                    ' Starting-price entries are keyed by the price text,
                                    ' offer(0).ToString, and the delta branch replaces entries
                                    ' under this key.
                                    If rc.Contains("spb") Then
                                        For Each offer As ArrayList In rc("spb")
                                            mcm2("spb").add(offer(0).ToString, offer)
                                        Next
                                    End If
                                    If rc.Contains("spl") Then
                                        For Each offer As ArrayList In rc("spl")
                                            mcm2("spl").add(offer(0).ToString, offer)
                                        Next
                                    End If
                                End If
                            Next
                        End If

                        'a bit of normalisation here, hc does not exist on non handicap market.  holds for the market, the hc is a property of the runner
                        '       runners in the first segment of the mcm 

                        marketCache.Add(mcm1("id"), mcm1)

                    Else

                        ' A delta is applied only to a market already built from an image; for any
                        ' other market it is silently dropped.
                        If marketCache.ContainsKey(mcm1("id")) Then

                            ' A delta marks the market as changed under the same shortened key as
                            ' an image does.
                            If Not marketsUpdated.ContainsKey(Mid(mcm1("id"), 3)) Then
                                marketsUpdated.Add(Mid(mcm1("id"), 3), Mid(mcm1("id"), 3))
                            End If

                            ' mcm2 is the cached entry itself, so the edits below change the cache
                            ' directly.
                            mcm2 = marketCache(mcm1("id"))
                            ' A market-level total, when sent, replaces the cached one.
                            If mcm1.Contains("tv") Then
                                mcm2("tv") = mcm1("tv")
                            End If
                            If mcm1.Contains("marketDefinition") Then
                                ' The whole definition is replaced, but the runners table is a
                                ' separate key of the entry, so ladders and traded data survive a
                                ' definition change.
                                mcm2("marketDefinition") = mcm1("marketDefinition")
                                ' Once reconciled, each cached runner that matches a definition
                                ' runner by the same "id_hc" key is given that runner's bsp value.
                                If mcm1("marketDefinition")("bspReconciled") Then
                                    For Each runner As Hashtable In mcm1("marketDefinition")("runners")
                                        If Not IsNothing(runner("hc")) Then
                                            marketId = runner("hc").ToString
                                        Else
                                            marketId = "0"
                                        End If
                                        If mcm2("runners").containskey(runner("id").ToString & "_" & marketId) Then
                                            cachedRunner = mcm2("runners")(runner("id").ToString & "_" & marketId)
                                            ' bsp is written only the first time, so later
                                            ' reconciled definitions never change it.
                                            If Not cachedRunner.Contains("bsp") Then
                                                cachedRunner.Add("bsp", runner("bsp"))
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                            If mcm1.Contains("rc") Then
                                For Each rc As Hashtable In mcm1("rc")
                                    If Not IsNothing(rc("hc")) Then
                                        marketId = rc("hc").ToString
                                    Else
                                        marketId = "0"
                                    End If
                                    ' A runner change should name a runner from the image. An
                                    ' unknown key gives Nothing, and that change is skipped.
                                    cachedRunner = mcm2("runners")(rc("id").ToString & "_" & marketId)
                                    If IsNothing(cachedRunner) Then Continue For
                                    ' Scalar fields are replaced when present, as in the image
                                    ' branch.
                                    If rc.Contains("ltp") Then
                                        cachedRunner("ltp") = rc("ltp")
                                    End If
                                    If rc.Contains("tv") Then
                                        cachedRunner("tv") = rc("tv")
                                    End If
                                    If rc.Contains("spn") Then
                                        cachedRunner("spn") = rc("spn")
                                    End If
                                    If rc.Contains("spf") Then
                                        cachedRunner("spf") = rc("spf")
                                    End If
                                    If rc.Contains("trd") Then
                                        ' Each traded entry replaces the one at the same price,
                                        ' and a size of 0 deletes that price, e.g. [3.5, 0]
                                        ' removes the 3.5 entry and [3.5, 150] replaces it with
                                        ' 150.
                                        For Each offer As ArrayList In rc("trd")
                                            'find the traded amount index
                                            idx = cachedRunner("traded").BinarySearch(offer, sc)

                                            ' BinarySearch returns a non-negative index only when
                                            ' the comparer finds a match, and a negative one
                                            ' otherwise, so a new price is simply added.
                                            If idx >= 0 Then
                                                cachedRunner("traded").RemoveAt(idx)
                                            End If
                                            'This is a wholly stupid system why would they tell us the total traded has been removed!
                                            If offer(1) <> 0 Then cachedRunner("traded").add(offer)
                                            ' The list is re-sorted after every entry so the next
                                            ' BinarySearch in the same change still sees ordered
                                            ' data.
                                            cachedRunner("traded").Sort(0, cachedRunner("traded").count, sc)
                                        Next
                                    End If
                                    ' Best-offer deltas overwrite single levels exactly as in the
                                    ' image, and the levels not named keep their values.
                                    If rc.Contains("batb") Then
                                        For Each offer As ArrayList In rc("batb")
                                            idx = Val(offer(0))
                                            offer(0) = offer(1)
                                            offer(1) = offer(2)
                                            offer.RemoveAt(2)
                                            ' Here getVal gets offer(1) itself rather than its
                                            ' text, unlike the image branch.
                                            If getVal(offer(1)) < 1 Then
                                                offer(0) = "0"
                                                offer(1) = "0"
                                            End If

                                            Do While cachedRunner("toBack").count < idx + 1
                                                cachedRunner("toBack").Add(New ArrayList)
                                            Loop
                                            cachedRunner("toBack")(idx) = offer
                                        Next
                                    End If
                                    If rc.Contains("batl") Then
                                        For Each offer As ArrayList In rc("batl")
                                            idx = Val(offer(0))
                                            offer(0) = offer(1)
                                            offer(1) = offer(2)
                                            offer.RemoveAt(2)
                                            If getVal(offer(1)) < 1 Then
                                                offer(0) = "0"
                                                offer(1) = "0"
                                            End If
                                            Do While cachedRunner("toLay").count < idx + 1
                                                cachedRunner("toLay").Add(New ArrayList)
                                            Loop
                                            cachedRunner("toLay")(idx) = offer
                                        Next
                                    End If
                                    ' As in the image branch, these write into the same toBack
                                    ' levels as "batb" and are applied after it.
                                    If rc.Contains("bdatb") Then
                                        'Betdaq traded prices should not be added to our list of available prices
                                        For Each offer As ArrayList In rc("bdatb")
                                            idx = Val(offer(0))
                                            offer(0) = offer(1)
                                            offer(1) = offer(2)
                                            offer.RemoveAt(2)
                                            If getVal(offer(1)) < 1 Then
                                                offer(0) = "0"
                                                offer(1) = "0"
                                            End If
                                            Do While cachedRunner("toBack").count < idx + 1
                                                cachedRunner("toBack").Add(New ArrayList)
                                            Loop
                                            cachedRunner("toBack")(idx) = offer
                                        Next
                                    End If
                                    If rc.Contains("bdatl") Then
                                        'Betdaq traded prices should not be added to our list of available prices
                                        For Each offer As ArrayList In rc("bdatl")
                                            idx = Val(offer(0))
                                            offer(0) = offer(1)
                                            offer(1) = offer(2)
                                            offer.RemoveAt(2)
                                            If getVal(offer(1)) < 1 Then
                                                offer(0) = "0"
                                                offer(1) = "0"
                                            End If
                                            Do While cachedRunner("toLay").count < idx + 1
                                                cachedRunner("toLay").Add(New ArrayList)
                                            Loop
                                            cachedRunner("toLay")(idx) = offer
                                        Next
                                    End If
                                    ' Full-depth deltas follow the same remove-then-add rule as
                                    ' traded volumes: a matching entry is removed, and a non-zero
                                    ' size puts the new pair back.
                                    If rc.Contains("atb") Then
                                        For Each offer As ArrayList In rc("atb")
                                            idx = cachedRunner("toBackF").BinarySearch(offer, sc)
                                            If idx >= 0 Then
                                                cachedRunner("toBackF").RemoveAt(idx)
                                            End If
                                            ' A zero size only removes, so that price disappears
                                            ' from the full-depth ladder.
                                            If offer(1) <> 0 Then cachedRunner("toBackF").add(offer)
                                            ' Re-sorting after each entry keeps the comparer order
                                            ' that the next BinarySearch needs.
                                            cachedRunner("toBackF").Sort(0, cachedRunner("toBackF").count, sc)
                                        Next
                                    End If
                                    ' The lay side of full depth is edited the same way as the
                                    ' back side.
                                    If rc.Contains("atl") Then
                                        For Each offer As ArrayList In rc("atl")
                                            idx = cachedRunner("toLayF").BinarySearch(offer, sc)
                                            If idx >= 0 Then
                                                cachedRunner("toLayF").RemoveAt(idx)
                                            End If
                                            If offer(1) <> 0 Then cachedRunner("toLayF").add(offer)
                                            cachedRunner("toLayF").Sort(0, cachedRunner("toLayF").count, sc)
                                        Next
                                    End If
                                    ' Remove then Add replaces the entry for a price;
                                    ' Hashtable.Remove does nothing when the key is absent, so new
                                    ' prices are simply added.
                                    If rc.Contains("spb") Then
                                        For Each offer As ArrayList In rc("spb")
                                            cachedRunner("spb").remove(offer(0).ToString)
                                            cachedRunner("spb").add(offer(0).ToString, offer)
                                        Next
                                    End If
                                    ' Lay starting-price entries are replaced by price in the same
                                    ' way.
                                    If rc.Contains("spl") Then
                                        For Each offer As ArrayList In rc("spl")
                                            cachedRunner("spl").remove(offer(0).ToString)
                                            cachedRunner("spl").add(offer(0).ToString, offer)
                                        Next
                                    End If
                                Next
                            End If
                        End If
                    End If

                Next
            End If
            ' The stopwatch is stopped here but its elapsed time is not read in this method.
            sw.Stop()
        Catch ex As Exception
            ' Any exception ends work on the whole message, but markets already processed keep
            ' their changes, and a market being rebuilt may be missing from the cache; the raw
            ' text is logged next so the message can be examined.
            logDiagnostic(Nothing, ex.ToString, Nothing)
            logDiagnostic(Nothing, "Price stream raw data:" & mcmText, Nothing)
        End Try

    End Sub


End Class
