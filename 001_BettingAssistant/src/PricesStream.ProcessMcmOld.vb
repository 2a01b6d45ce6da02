' Applies one parsed price-stream message to the shared market cache, keeping each runner's ladder
' entries, full-depth lists, traded volumes and SP prices current. A market entry flagged as an
' image is rebuilt from scratch: a runners table keyed on selection id and handicap is built from
' its market definition, each runner gets empty containers, the runner changes in "rc" are written
' in, and the market then replaces any cached copy. Any other market entry is merged as a delta
' into the cached copy, or ignored when that market is not cached. Own-bet stake figures come from
' exchAPI.bfOrderStream.getUnmatchedAtOdds and are stored as extra items on ladder entries, which
' later traded-volume deltas reduce. Every market touched is recorded in marketsUpdated, and any
' exception ends the message with the error and raw text logged.
Imports System.Net.Http
Imports System.IO.Compression
Imports System.IO
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates

Partial Public Class PricesStream
    ''' <summary>
    ''' mcm is the parsed message, with nested Hashtables and ArrayLists; mcmText is the same
    ''' message as raw text and is used only for logging.
    ''' </summary>
    Private Sub processMcmOld(mcm As Hashtable, mcmText As String, age As Integer)
        Try

            'hashtable levels:
            'top level = markets keyed on marketid, this includes event details
            'runners = keyed on selectionid_hc 
            'toBack = keyed on price (text/string),  then sub list contains size and cumulative odds 
            Dim pricesTimer As New Stopwatch

            ' Holds the handicap as text, or "0" when the runner has none, to form runner keys
            ' such as "47_0" for selection 47 with no handicap.
            Dim rawSize As String
            ' The single comparer passed to every Sort and BinarySearch below; a BinarySearch
            ' result is only meaningful because each list was sorted with this same comparer.
            Dim myComp As New streamOfferComparer

            pricesTimer.Reset()
            pricesTimer.Start()

            ' The clock is stored before the heartbeat check, so heartbeats advance it too, while
            ' initialClk is replaced only when the message carries one.
            clk = mcm("clk")
            If mcm.Contains("initialClk") Then
                initialClk = mcm("initialClk")
            End If

            ' A heartbeat carries no market data, so nothing else is done once the clocks are
            ' recorded.
            If mcm("ct") = "HEARTBEAT" Then
                'all ok, nothing to do
                Exit Sub
            End If

            If mcm.ContainsKey("segmentType") Then
                logDiagnostic(, "Segment type:" & mcm("segmentType"))
            End If

            If mcm.ContainsKey("segmentationType") Then
                logDiagnostic(, "Segment type:" & mcm("segmentationType"))
            End If

            ' Only messages with an "mc" list change market state; the whole raw text is logged
            ' before any of it is applied.
            If mcm.ContainsKey("mc") Then
                logDiagnostic(, mcmText)
                For Each mc As Hashtable In mcm("mc")

                    ' The flag is compared as the text "True", so any other value, or its absence,
                    ' takes the delta path.
                    If mc("img") = "True" Then
                        'new market
                        logDiagnostic(, "New market image, id:" & mc("id"))
                        ' Mid from position 3 drops the first two characters, so an id "ab123" is
                        ' recorded as "123"; key and value are the same string and a market
                        ' already listed is not added twice.
                        If Not marketsUpdated.ContainsKey(Mid(mc("id"), 3)) Then
                            marketsUpdated.Add(Mid(mc("id"), 3), Mid(mc("id"), 3))
                        End If
                        ' An image replaces any cached copy completely; the new entry is added
                        ' once its runners are filled in.
                        If marketCache.Contains(mc("id")) Then
                            marketCache.Remove(mc("id"))
                        End If
                        ' The runners table is put on the incoming mc itself, which becomes the
                        ' cached object, so later deltas reach these runner records through
                        ' marketCache.
                        mc.Add("runners", New Hashtable)
                        ' The runner Hashtables from the market definition are used directly as
                        ' runner records, so the containers added below also appear on the
                        ' definition's runner entries.
                        For Each r As Hashtable In mc("marketDefinition")("runners")

                            If Not IsNothing(r("hc")) Then
                                rawSize = r("hc").ToString
                            Else
                                rawSize = "0"
                            End If

                            ' When two definition runners share an id and handicap, only the first
                            ' becomes a runner record.
                            If Not mc("runners").ContainsKey(r("id").ToString & "_" & rawSize) Then
                                mc("runners").Add(r("id").ToString & "_" & rawSize, r)
                                ' toBack and toLay are keyed on item 0 of each entry; toBackF,
                                ' toLayF and traded are lists kept sorted with myComp; spb and spl
                                ' are keyed on item 0.
                                r.Add("toBack", New Hashtable)
                                r.Add("toLay", New Hashtable)
                                r.Add("toBackF", New ArrayList)
                                r.Add("toLayF", New ArrayList)
                                r.Add("traded", New ArrayList)
                                r.Add("spb", New Hashtable)
                                r.Add("spl", New Hashtable)
                                ' Numeric fields start at zero so a runner with no change data
                                ' still reads as zero rather than Nothing.
                                r.Add("ltp", CDbl(0))
                                r.Add("tv", CDbl(0))
                                r.Add("spn", CDbl(0))
                                r.Add("spf", CDbl(0))
                            End If
                        Next
                        'this is a new market 

                        If mc.ContainsKey("rc") Then
                            ' The image's own runner changes are loaded into the fresh runner
                            ' records before the market is cached.
                            For Each rd As Hashtable In mc("rc")

                                If Not IsNothing(rd("hc")) Then
                                    rawSize = rd("hc").ToString
                                Else
                                    rawSize = "0"
                                End If


                                ' A runner in "rc" that is not in the market definition gives
                                ' Nothing, and that change is skipped.
                                Dim r As Hashtable = mc("runners")(rd("id") & "_" & rawSize)
                                ' Skipping here means one unknown runner does not abandon the rest
                                ' of the message.
                                If IsNothing(r) Then Continue For

                                ' Scalar fields are overwritten only when the change carries them;
                                ' otherwise the zero set above remains.
                                If rd.Contains("ltp") Then
                                    r("ltp") = rd("ltp")
                                End If
                                If rd.Contains("tv") Then
                                    r("tv") = rd("tv")
                                End If
                                If rd.Contains("spn") Then
                                    r("spn") = rd("spn")
                                End If
                                If rd.Contains("spf") Then
                                    r("spf") = rd("spf")
                                End If


                                ' An entry with a stake under 1 is still stored under its key but
                                ' with items 1 and 2 set to "0", so a size of 0.4 is kept as a
                                ' zero entry. Hashtable.Add raises on a key already present, which
                                ' sends the message to the Catch.
                                If rd.Contains("batb") Then
                                    'available to back
                                    For Each a As ArrayList In rd("batb")
                                        'If stakes less than 1 chk set to zero              
                                        If getVal(a(2).ToString) < 1 Then
                                            a(1) = "0"
                                            a(2) = "0"
                                        End If
                                        r("toBack").add(a(0).ToString, a)
                                    Next
                                End If

                                If rd.Contains("batl") Then
                                    'available to lay
                                    For Each a As ArrayList In rd("batl")
                                        'If stakes less than 1 chk set to zero              
                                        If getVal(a(2).ToString) < 1 Then
                                            a(1) = "0"
                                            a(2) = "0"
                                        End If
                                        r("toLay").add(a(0).ToString, a)

                                    Next
                                End If


                                If rd.Contains("bdatb") Then
                                    'back bets matched on this selection
                                    For Each a As ArrayList In rd("bdatb")
                                        ' getUnmatchedAtOdds gets the stripped market id, the
                                        ' selection id, "L" and the odds in item 1; its result
                                        ' becomes item 3, and item 2 minus it, floored at zero,
                                        ' becomes item 4. With a size of 10 and a result of 4 the
                                        ' items are "4" and "6"; with a result of 12 they are "12"
                                        ' and "0".
                                        Dim vMatchedAtStake As Decimal = exchAPI.bfOrderStream.getUnmatchedAtOdds(Mid(mc("id"), 3), rd("id"), "L", a(1))
                                        a.Add(vMatchedAtStake.ToString)
                                        Dim vOrigStake As Decimal = getVal(a(2).ToString)
                                        Dim vUnmatchedStake As Decimal = vOrigStake - vMatchedAtStake
                                        If vUnmatchedStake < 0 Then vUnmatchedStake = 0
                                        a.Add(vUnmatchedStake.ToString)
                                        'If stakes less than 1 chk set to zero              
                                        If vOrigStake < 1 Then
                                            ' The test uses the size read before blanking, and the
                                            ' entry is stored with items 3 and 4 even when its
                                            ' stake is zeroed.
                                            a(1) = "0"
                                            a(2) = "0" 'set stake to zero to pretend there''s not a price
                                        End If
                                        r("toBack").add(a(0).ToString, a)
                                    Next
                                End If

                                If rd.Contains("bdatl") Then
                                    'lay bets matched (as backs) on this selection
                                    For Each a As ArrayList In rd("bdatl")
                                        'now add back adjustments
                                        Dim vMatchedAtStake As Decimal = exchAPI.bfOrderStream.getUnmatchedAtOdds(Mid(mc("id"), 3), rd("id"), "B", a(1))
                                        ' Same five-item layout as the back entries above, but the
                                        ' lookup passes "B" and the entry goes into toLay.
                                        a.Add(vMatchedAtStake.ToString)
                                        Dim vOrigStake As Decimal = getVal(a(2).ToString)
                                        Dim vUnmatchedStake As Decimal = vOrigStake - vMatchedAtStake
                                        If vUnmatchedStake < 0 Then vUnmatchedStake = 0
                                        a.Add(vUnmatchedStake.ToString)
                                        'If stakes less than 1 chk set to zero              
                                        If vOrigStake < 1 Then
                                            a(1) = "0"
                                            a(2) = "0"  'set stake to zero to pretend there''s not a price
                                        End If
                                        r("toLay").add(a(0).ToString, a)
                                    Next
                                End If

                                ' Full-depth entries are appended as received and sorted once
                                ' after the loop, which is enough here because no searching
                                ' happens during an image load.
                                If rd.Contains("atb") Then
                                    'available to back (un matched volumes at this odds)
                                    For Each a As ArrayList In rd("atb")
                                        r("toBackF").add(a)
                                    Next
                                End If
                                r("toBackF").Sort(0, r("toBackF").count, myComp)

                                If rd.Contains("atl") Then
                                    'available to lay (un matched volumes at this odds)
                                    For Each a As ArrayList In rd("atl")
                                        r("toLayF").add(a)
                                    Next
                                End If
                                r("toLayF").Sort(0, r("toLayF").count, myComp)

                                If rd.Contains("trd") Then
                                    'traded volumes
                                    For Each a As ArrayList In rd("trd")
                                        ' In an image the third item is "0" because there is no
                                        ' earlier volume to compare against; in deltas it holds
                                        ' the growth in traded volume.
                                        a.Add("0")
                                        'remember + is lay stake (layStake)
                                        r("traded").add(a)
                                    Next
                                End If
                                r("traded").Sort(0, r("traded").count, myComp)

                                ' SP entries are stored by item 0 with no stake filtering.
                                If rd.Contains("spb") Then
                                    'new SP back prices  
                                    For Each a As ArrayList In rd("spb")
                                        r("spb").add(a(0).ToString, a)
                                    Next
                                End If

                                If rd.Contains("spl") Then
                                    'new SP lay prices  
                                    For Each a As ArrayList In rd("spl")
                                        r("spl").add(a(0).ToString, a)
                                    Next
                                End If

                            Next
                        End If
                        ' The whole mc Hashtable is cached, including its marketDefinition and
                        ' runners table.
                        marketCache.Add(mc("id"), mc)

                    Else
                        ' A delta for a market that was never imaged is ignored and the market is
                        ' not marked as updated.
                        If marketCache.ContainsKey(mc("id")) Then
                            If Not marketsUpdated.ContainsKey(Mid(mc("id"), 3)) Then
                                marketsUpdated.Add(Mid(mc("id"), 3), Mid(mc("id"), 3))
                            End If

                            ' mcOrig is the cached object and is changed in place, so readers of
                            ' marketCache see each update immediately.
                            Dim mcOrig As Hashtable = marketCache.Item(mc("id"))
                            If mc.Contains("tv") Then
                                mcOrig("tv") = mc("tv")
                            End If

                            ' Replacing the definition does not rebuild the runners table, so a
                            ' runner that first appears in a later definition gets no record and
                            ' its changes are skipped by the Nothing check below.
                            If mc.Contains("marketDefinition") Then
                                mcOrig("marketDefinition") = mc("marketDefinition")
                                ' After reconciliation each runner's bsp is copied once; later
                                ' definitions do not overwrite a bsp already stored.
                                If mc("marketDefinition")("bspReconciled") Then
                                    For Each rdf As Hashtable In mc("marketDefinition")("runners")
                                        If Not IsNothing(rdf("hc")) Then
                                            rawSize = rdf("hc").ToString
                                        Else
                                            rawSize = "0"
                                        End If
                                        Dim ro As Hashtable = mcOrig("runners")(rdf("id").ToString & "_" & rawSize)
                                        If Not ro.Contains("bsp") Then
                                            ro.add("bsp", rdf("bsp"))
                                        End If
                                    Next
                                End If

                            End If
                            If mc.Contains("rc") Then
                                For Each rd As Hashtable In mc("rc")

                                    If Not IsNothing(rd("hc")) Then
                                        rawSize = rd("hc").ToString
                                    Else
                                        rawSize = "0"
                                    End If


                                    ' Runner records are found by the same id and handicap key
                                    ' built when the image was loaded.
                                    Dim r As Hashtable = mcOrig("runners")(rd("id").ToString & "_" & rawSize)
                                    If IsNothing(r) Then Continue For

                                    ' Only fields present in the change are overwritten; the rest
                                    ' keep their earlier values.
                                    If rd.Contains("ltp") Then
                                        r("ltp") = rd("ltp")
                                    End If
                                    If rd.Contains("tv") Then
                                        r("tv") = rd("tv")
                                    End If
                                    If rd.Contains("spn") Then
                                        r("spn") = rd("spn")
                                    End If
                                    If rd.Contains("spf") Then
                                        r("spf") = rd("spf")
                                    End If

                                    If rd.Contains("trd") Then
                                        For Each a As ArrayList In rd("trd")
                                            ' An incoming traded entry that the comparer matches
                                            ' to a stored one replaces it, and the difference
                                            ' between the two volumes becomes the new entry's
                                            ' third item.
                                            Dim foundIndex As Integer = r("traded").BinarySearch(a, myComp)
                                            If foundIndex >= 0 Then
                                                Dim o As ArrayList = r("traded")(foundIndex)

                                                ' For example, a stored volume of 100 followed by a
                                                ' new volume of 130 gives an increase of 30.
                                                Dim vReducedStake As Decimal = getVal(a(1)) - getVal(o(1))

                                                ' Only growth in traded volume reduces the stored
                                                ' own-bet figures; a fall or no change leaves the
                                                ' ladders untouched.
                                                If vReducedStake > 0 Then
                                                    'adjust any matched stakes on the other side of this price
                                                    Dim myPrice As ArrayList
                                                    For myInd1 As Byte = 1 To 2
                                                        Dim attr As String
                                                        If myInd1 = 1 Then
                                                            attr = "toBack"
                                                        Else
                                                            attr = "toLay"
                                                        End If
                                                        ' Only the keys "0", "1" and "2" are checked on each
                                                        ' side, so ladder entries under other keys are never
                                                        ' adjusted.
                                                        For myInd2 As Byte = 0 To 2

                                                            If r(attr).containsKey(myInd2.ToString) Then
                                                                myPrice = r(attr)(myInd2.ToString)

                                                                ' An entry is adjusted only when its item 1 equals
                                                                ' the traded entry's item 0, it carries the appended
                                                                ' items 3 and 4, and item 3 is positive.
                                                                If myPrice(1) = a(0) AndAlso myPrice.Count > 4 AndAlso getVal(myPrice(3)) > 0 Then
                                                                    Dim matchStake As Decimal = getVal(myPrice(4))
                                                                    'adjust this back/lay matched stake
                                                                    matchStake -= vReducedStake
                                                                    ' For example, an item 4 of 25 reduced by an
                                                                    ' increase of 30 would be -5 and is stored as 0.
                                                                    If matchStake < 0 Then matchStake = 0
                                                                    myPrice(4) = matchStake.ToString
                                                                End If
                                                            End If
                                                        Next
                                                    Next

                                                End If

                                                ' The old entry is removed here and the new one, now
                                                ' carrying its increase, is added below.
                                                a.Add(vReducedStake.ToString)
                                                r("traded").removeAt(foundIndex)
                                            Else
                                                ' A first sighting records an increase of zero; in
                                                ' both branches an entry whose volume item is zero
                                                ' is not added, so a zero volume removes that entry.
                                                a.Add("0")
                                            End If

                                            'remember + is lay stake (layStake)
                                            If a(1) <> 0 Then r("traded").add(a)
                                            ' Sorting after every entry keeps the list in comparer
                                            ' order, which the next BinarySearch in this loop
                                            ' depends on.
                                            r("traded").Sort(0, r("traded").count, myComp)
                                        Next
                                    End If

                                    If rd.Contains("batb") Then
                                        'available to back
                                        For Each a As ArrayList In rd("batb")
                                            ' The key is removed first so the Add cannot fail;
                                            ' unlike an image, a stake under 1 removes the entry
                                            ' instead of zeroing it.
                                            r("toBack").remove(a(0).ToString)
                                            If getVal(a(2).ToString) >= 1 Then
                                                'only add if stakes more than 1
                                                r("toBack").add(a(0).ToString, a)
                                            End If
                                        Next
                                    End If


                                    If rd.Contains("batl") Then
                                        'available to lay
                                        For Each a As ArrayList In rd("batl")
                                            r("toLay").remove(a(0).ToString)
                                            If getVal(a(2).ToString) >= 1 Then
                                                'only add if stakes more than 1
                                                r("toLay").add(a(0).ToString, a)
                                            End If

                                        Next
                                    End If


                                    ' Own back entries keep the stake figures already stored under
                                    ' the same key, so reductions made by traded-volume deltas
                                    ' carry over; only a new key gets figures from
                                    ' getUnmatchedAtOdds.
                                    If rd.Contains("bdatb") Then
                                        'back bets matched on this selection
                                        For Each a As ArrayList In rd("bdatb")
                                            Dim vOrigStake As Decimal = getVal(a(2).ToString)
                                            ' This lookup runs for every entry but its result is
                                            ' used only when no entry is stored under this key.
                                            Dim vMatchedAtStake As Decimal = exchAPI.bfOrderStream.getUnmatchedAtOdds(Mid(mc("id"), 3), rd("id"), "L", a(1))

                                            If r("toBack").containsKey(a(0).ToString) Then
                                                'got an unmatched stake with this bet so retain it

                                                Dim myprice As ArrayList = r("toBack")(a(0).ToString)
                                                ' Items 3 and 4 of the stored entry become items 3
                                                ' and 4 of the incoming one before the stored entry
                                                ' is removed.
                                                a.Add(myprice(3))
                                                a.Add(myprice(4))

                                                'remove price so we can update with any modified data
                                                'we have to do this because the data is in a sorted array by price
                                                r("toBack").remove(a(0).ToString)
                                            Else
                                                'no unmatched stake...check price is not in cache
                                                Dim vUnmatchedStake As Decimal = vOrigStake - vMatchedAtStake
                                                ' With a size of 8 and a lookup result of 3, items 3
                                                ' and 4 become "3" and "5".
                                                If vUnmatchedStake < 0 Then vUnmatchedStake = 0
                                                a.Add(vMatchedAtStake.ToString)   '3rd item is matched stake
                                                a.add(vUnmatchedStake.ToString) '4th item is unmatched stake
                                            End If

                                            'only add if stakes 1 or more
                                            If vOrigStake >= 1 Then r("toBack").add(a(0).ToString, a)
                                        Next


                                    End If

                                    If rd.Contains("bdatl") Then
                                        'lay (as back) bets matches on this selection
                                        For Each a As ArrayList In rd("bdatl")

                                            Dim vOrigStake As Decimal = getVal(a(2).ToString)
                                            ' Same carry-over as the back side; here the lookup
                                            ' with "B" runs only when no entry is stored under
                                            ' this key.
                                            If r("toLay").containsKey(a(0).ToString) Then
                                                'got an unmatched stake with this bet so retain it

                                                Dim myprice As ArrayList = r("toLay")(a(0).ToString)
                                                a.Add(myprice(3))
                                                a.Add(myprice(4))

                                                'remove price so we can update with any modified data
                                                'we have to do this because the data is in a sorted array by price
                                                r("toLay").Remove(a(0).ToString)
                                            Else
                                                'no unmatched stake...check price is not in cache
                                                Dim vMatchedAtStake As Decimal = exchAPI.bfOrderStream.getUnmatchedAtOdds(Mid(mc("id"), 3), rd("id"), "B", a(1))

                                                'now add back adjustments
                                                Dim vUnmatchedStake As Decimal = vOrigStake - vMatchedAtStake
                                                ' A lookup result larger than the size leaves item 4
                                                ' at zero.
                                                If vUnmatchedStake < 0 Then vUnmatchedStake = 0
                                                a.Add(vMatchedAtStake.ToString)   '3rd item is matched stake
                                                a.add(vUnmatchedStake.ToString) '4th item is unmatched stake
                                            End If
                                            'only add if stakes 1 or more
                                            If vOrigStake >= 1 Then r("toLay").add(a(0).ToString, a)
                                        Next
                                    End If


                                    If rd.Contains("atb") Then
                                        'available to back (un matched volumes at this odds)
                                        For Each a As ArrayList In rd("atb")

                                            ' Same replace-by-search pattern as traded volumes: a
                                            ' matching entry is dropped, the new one is added
                                            ' unless its item 1 is zero, and the list is resorted
                                            ' after each entry.
                                            Dim foundIndex As Integer = r("toBackF").BinarySearch(a, myComp)
                                            If foundIndex >= 0 Then r("toBackF").RemoveAt(foundIndex)

                                            If a(1) <> 0 Then r("toBackF").add(a)
                                            r("toBackF").Sort(0, r("toBackF").count, myComp)
                                        Next
                                    End If
                                    If rd.Contains("atl") Then
                                        'available to lay
                                        For Each a As ArrayList In rd("atl")
                                            ' The lay list follows the same order-dependent
                                            ' search, removal and resort as the back list.
                                            Dim foundIndex As Integer = r("toLayF").BinarySearch(a, myComp)
                                            If foundIndex >= 0 Then r("toLayF").RemoveAt(foundIndex)
                                            If a(1) <> 0 Then r("toLayF").add(a)
                                            r("toLayF").Sort(0, r("toLayF").count, myComp)
                                        Next
                                    End If

                                    If rd.Contains("spb") Then
                                        'SP back prices
                                        For Each a As ArrayList In rd("spb")
                                            ' Removing first lets Add replace an existing key; SP
                                            ' entries are kept whatever their size.
                                            r("spb").remove(a(0).ToString)
                                            r("spb").add(a(0).ToString, a)
                                        Next
                                    End If

                                    If rd.Contains("spl") Then
                                        'SP lay prices
                                        For Each a As ArrayList In rd("spl")
                                            ' SP lay entries are replaced by key in the same way
                                            ' as SP back entries.
                                            r("spl").remove(a(0).ToString)
                                            r("spl").add(a(0).ToString, a)
                                        Next
                                    End If

                                Next
                            End If
                        End If

                    End If

                Next

            End If
            pricesTimer.Stop()

        Catch ex As Exception

            ' An exception stops the remaining markets and runners of this message, while changes
            ' already made to the cache stay in place.
            logDiagnostic(, ex.ToString)
            ' The raw text is logged beside the error so the message that failed can be examined.
            logDiagnostic(, "Price stream raw data:" & mcmText)
        End Try
    End Sub

End Class
