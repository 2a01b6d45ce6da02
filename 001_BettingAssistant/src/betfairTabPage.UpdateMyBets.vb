' Rebuilds the bets-manager table from the latest bets fetched for the market on screen. Each
' unmatched bet gets one row, each fully matched bet gets one row, and rows the fetch no longer
' contains are removed. Rows in BetsManData are keyed by bet reference plus a "U" or "F" match
' state, so a partly matched bet can hold both rows at once. A mark-and-sweep pass clears every
' row's "refreshed" flag, sets it on each row the passes touch, then deletes untouched rows unless
' their first column is "P". When the place market is shown, its bet list goes through the same
' two passes. Ladders, odds tables, profit, the COM grid, the bets manager panel and an Excel
' update follow, and updateMyBetsFailed tells the next call whether to force a full rebuild.
Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Security.Cryptography.X509Certificates
Imports System.Threading
Imports System.Xml.Serialization
Imports Betting_Assistant.Module1
Imports EO.WebBrowser

Partial Public Class betfairTabPage
    Inherits TabPage

    ''' <summary>
    ''' All input comes from refreshBetsObj: currentBets for the shown market, currentBets1 for its
    ''' place market, betsChanged and lastMarketId. An Exit Sub inside the first Try still runs its
    ''' Finally block, so even the early exits can refresh ladders and profit. The COM grid, COM
    ''' server and bets manager steps after End Try run when the Try block completes or an exception
    ''' is caught, but not after an early Exit Sub.
    ''' </summary>
    Public Sub UpdateMyBets()

        ' stakeTotal and ProfitTotal add up the consecutive matched fragments of one bet and are
        ' zeroed after that bet's row is written. priceAvg is the odds value shown on that row.
        Dim priceTotal, stakeTotal, ProfitTotal, priceAvg As Decimal
        Dim i, j As Integer

        Dim insertRow As DataRow
        Dim sw As New System.Diagnostics.Stopwatch
        ' Stays Nothing until the view's sort is captured, which lets the Catch tell whether there
        ' is a sort to put back.
        Dim sort As String = Nothing

        Try

            ' Fast path: the bets are unchanged and the last run succeeded, so only the display
            ' refresh runs. After a failure the table may be half built or may show another
            ' market's bets, so a rebuild is forced even when betsChanged is False.
            If refreshBetsObj.betsChanged = False And updateMyBetsFailed = False Then
                updateBetsActualRefresh()
                refreshLogAdd("Bets manager not updated. Bets same as previous refresh.")
                Exit Sub
            End If

            ' Only the first bet's market is compared with currentMarketId; the rest of the list
            ' is taken to share it. Setting the failure flag keeps the next call off the fast
            ' path.
            If IsNothing(refreshBetsObj.currentBets) = False AndAlso refreshBetsObj.currentBets(0).marketId.ToString <> currentMarketId Then
                updateMyBetsFailed = True
                Exit Sub ' bets from different market to that displayed in market view
            End If

            ' Remembers whether the grid sits at or near the top (position 0 or 1). After rows are
            ' added it can then be returned to the top, while a user scrolled further down keeps
            ' their position.
            If betsManGrid.vScrollPos <= 1 Then
                betsManagerScrollToTop = True
            Else
                betsManagerScrollToTop = False
            End If

            ' Cleared before the rebuild. The Catch sets it again if this run throws, and the
            ' Finally sets it if a different market's bets were read meanwhile.
            updateMyBetsFailed = False
            ' the bets changed, and with them the account's balance and exposure
            BetfairBalance.updateBalance(True)

            ' The sort is saved and cleared so the view is not reordered while many rows are added
            ' and edited. It is restored after the sweep, and also in the Catch.
            sort = BetsManData.DefaultView.Sort
            BetsManData.DefaultView.Sort = ""

            ' Reused for every added row. Only indexes 0, 2 and 8 are written before each Add, and
            ' Rows.Add copies the values into a new row. Indexes 2 and 8 receive the same bet
            ' reference and "U"/"F" state that Find searches for, so the next refresh locates the
            ' row instead of adding a duplicate.
            Dim newRow(12) As Object
            Dim selection As String = ""
            ' Key for Rows.Find as (bet reference, match state). Finding by an object array needs
            ' the table's primary key to be those two columns in that order.
            Dim matchedBetDetails(1) As Object

            ' Stays False unless the sweep deletes at least one row.
            doProfitRefresh = False
            ' Set during the rebuild and cleared both at the end and in the Catch, so an exception
            ' does not leave it set.
            betsManGrid.suspendPaint = True

            'get orders in bets array
            'first do resting orders to set correct order date in bets manager
            For i = 0 To BetsData.Rows.Count - 1
                ' Per-row flags for BetsData runners. All are cleared here, then set again for
                ' each runner found to hold an unmatched bet, in the COM branch and in the
                ' place-market pass.
                gridUnmatched(i) = False 'reset unmatched
            Next

            sw.Reset()
            sw.Start()

            ' Mark phase: every existing row starts unrefreshed. Rows the passes below update get
            ' the flag back, and the sweep removes the rest.
            If BetsManData.Rows.Count <> 0 Then
                For i = 0 To BetsManData.Rows.Count - 1
                    BetsManData.Rows(i).Item("refreshed") = False
                Next
            End If

            If IsNothing(refreshBetsObj.currentBets) = False Then
                For i = 0 To refreshBetsObj.currentBets.Length - 1
                    ' First pass handles unmatched bets only; matched bets are handled in the
                    ' second loop.
                    If refreshBetsObj.currentBets(i).betStatus = BetStatusEnum.U Then
                        selection = ""
                        ' Runner name lookup. The COM interface matches BetsData rows on selection
                        ' id and SubMarket (the handicap), both compared as text. Otherwise
                        ' marketDetails.runners is matched on selection id alone. Binary markets
                        ' show binaryMarketName for any runner, and with no match selection stays
                        ' "".
                        If betfairInterfaceType = ENUMbetfairInterfaceType.COM Then
                            For j = 0 To BetsData.Rows.Count - 1
                                If BetsData.Rows(j).Item("SelectionId").ToString = refreshBetsObj.currentBets(i).selectionId And BetsData.Rows(j).Item("SubMarket").ToString = refreshBetsObj.currentBets(i).handicap Then
                                    If binaryMarket = False Then
                                        selection = BetsData.Rows(j).Item("Selection").ToString
                                    Else
                                        selection = binaryMarketName
                                    End If
                                    gridUnmatched(j) = True
                                    Exit For
                                End If
                            Next j
                        Else
                            For j = 0 To marketDetails.runners.Length - 1
                                If marketDetails.runners(j).selectionId = refreshBetsObj.currentBets(i).selectionId Then
                                    If binaryMarket = False Then
                                        selection = marketDetails.runners(j).name
                                    Else
                                        selection = binaryMarketName
                                    End If
                                    Exit For
                                End If
                            Next j
                        End If

                        matchedBetDetails(0) = refreshBetsObj.currentBets(i).betId
                        matchedBetDetails(1) = "U"
                        ' Find returns Nothing when no row has this reference in the "U" state. A
                        ' new row is then added carrying the key values and "X" in its first
                        ' column, and Add returns it, so insertRow is set either way.
                        insertRow = BetsManData.Rows.Find(matchedBetDetails)
                        If IsNothing(insertRow) Then
                            newRow.SetValue("X", 0)
                            newRow.SetValue(matchedBetDetails(0), 2)
                            newRow.SetValue("U", 8)
                            insertRow = BetsManData.Rows.Add(newRow)
                        End If

                        If IsNothing(insertRow) = False Then
                            insertRow.Item("refreshed") = True
                            ' A newly added row has DBNull in these flags. Defaulting them to
                            ' False here is needed before the Boolean comparisons further down,
                            ' which cannot compare DBNull with True or False.
                            If insertRow.Item("keepInPlay") Is DBNull.Value Then
                                insertRow.Item("keepInPlay") = False
                            End If
                            If insertRow.Item("SPInPlay") Is DBNull.Value Then
                                insertRow.Item("SPInPlay") = False
                            End If
                            setBetDetails(insertRow, "Selection", selection)
                            setBetDetails(insertRow, "Ref", refreshBetsObj.currentBets(i).betId)
                            ' placedDate is converted to local time before display.
                            setBetDate(insertRow, "Date/time", refreshBetsObj.currentBets(i).placedDate.ToLocalTime)
                            setBetDetails(insertRow, "Type", refreshBetsObj.currentBets(i).betType.ToString)
                            ' Categories E and NONE show the requested size and price as stake and
                            ' odds. Profit is size × (price − 1); for example, 10 at 3.00 gives
                            ' "20.00". Line markets show the size itself, and binary markets show
                            ' size × price, so 10 at 3.00 gives "30.00".
                            If refreshBetsObj.currentBets(i).betCategoryType = BetCategoryTypeEnum.E Or refreshBetsObj.currentBets(i).betCategoryType = BetCategoryTypeEnum.NONE Then
                                setBetDetailsMyString(insertRow, "Stake", refreshBetsObj.currentBets(i).size)
                                setBetDetailsMyString(insertRow, "Odds", Format(refreshBetsObj.currentBets(i).price, "0.00"))
                                If binaryMarket = False Then
                                    If lineMarket = False Then
                                        setBetDetailsMyString(insertRow, "Profit", Format(refreshBetsObj.currentBets(i).size * (refreshBetsObj.currentBets(i).price - 1), "0.00"))
                                    Else
                                        setBetDetailsMyString(insertRow, "Profit", Format(refreshBetsObj.currentBets(i).size, "0.00"))
                                    End If
                                Else
                                    setBetDetailsMyString(insertRow, "Profit", Format(refreshBetsObj.currentBets(i).size * refreshBetsObj.currentBets(i).price, "0.00"))
                                End If
                            Else
                                ' Remaining categories involve the starting price. A lay shows
                                ' "SP" as stake and bspLiability as profit. A back shows
                                ' bspLiability as stake and "SP" as profit. In both cases the odds
                                ' column shows the price only for category L and "SP" otherwise.
                                If refreshBetsObj.currentBets(i).betType = BetTypeEnum.L Then
                                    'lay orders can be either bsp or fixed odds
                                    setBetDetailsMyString(insertRow, "Stake", "SP")
                                    If refreshBetsObj.currentBets(i).betCategoryType = BetCategoryTypeEnum.L Then
                                        setBetDetailsMyString(insertRow, "Odds", Format(refreshBetsObj.currentBets(i).price, "0.00"))
                                    Else
                                        setBetDetailsMyString(insertRow, "Odds", "SP")
                                    End If
                                    setBetDetailsMyString(insertRow, "Profit", Format(refreshBetsObj.currentBets(i).bspLiability, "0.00"))
                                Else
                                    setBetDetailsMyString(insertRow, "Stake", Format(refreshBetsObj.currentBets(i).bspLiability, "0.00"))
                                    If refreshBetsObj.currentBets(i).betCategoryType = BetCategoryTypeEnum.L Then
                                        setBetDetailsMyString(insertRow, "Odds", Format(refreshBetsObj.currentBets(i).price, "0.00"))
                                    Else
                                        setBetDetailsMyString(insertRow, "Odds", "SP")
                                    End If
                                    setBetDetailsMyString(insertRow, "Profit", "SP")
                                End If
                            End If
                            ' Match state, ids and market are rewritten on every refresh, so an
                            ' existing row follows the latest fetch.
                            setBetDetails(insertRow, "Matched", "U")
                            setBetDetails(insertRow, "SelectionID", refreshBetsObj.currentBets(i).selectionId)
                            setBetDetails(insertRow, "SubMarket", refreshBetsObj.currentBets(i).handicap)
                            setBetDetails(insertRow, "MarketID", refreshBetsObj.currentBets(i).marketId)
                            setBetDetails(insertRow, "Delete", "X")
                            ' keepInPlay is True for persistence type IP unless the "Delete"
                            ' column reads "P", and False otherwise. It is written only when the
                            ' stored value differs.
                            If refreshBetsObj.currentBets(i).betPersistenceType = BetPersistenceTypeEnum.IP And insertRow.Item("Delete").ToString <> "P" Then
                                If insertRow.Item("keepInPlay") = False Then
                                    insertRow.Item("keepInPlay") = True
                                End If
                            Else
                                If insertRow.Item("keepInPlay") = True Then
                                    insertRow.Item("keepInPlay") = False
                                End If
                            End If
                            ' SPInPlay follows the same rule for persistence type SP.
                            If refreshBetsObj.currentBets(i).betPersistenceType = BetPersistenceTypeEnum.SP And insertRow.Item("Delete").ToString <> "P" Then
                                If insertRow.Item("SPInPlay") = False Then
                                    insertRow.Item("SPInPlay") = True
                                End If
                            Else
                                If insertRow.Item("SPInPlay") = True Then
                                    insertRow.Item("SPInPlay") = False
                                End If
                            End If

                        End If

                    End If
                Next
            End If
            sw.Stop()

            'now add fully matched orders
            Dim aggregate As Boolean
            Dim numberOfMatchedBets As Integer
            Dim useAvgPrice As Boolean

            useAvgPrice = False
            numberOfMatchedBets = 0

            If IsNothing(refreshBetsObj.currentBets) = False Then
                ' Second pass: fully matched bets. Matched entries that share a betId and sit next
                ' to each other are summed into one row. The group closes when the next entry is a
                ' different bet or is not matched. The totals start at zero from their
                ' declarations.
                For i = 0 To refreshBetsObj.currentBets.Length - 1
                    If refreshBetsObj.currentBets(i).betStatus = BetStatusEnum.M Then
                        numberOfMatchedBets = numberOfMatchedBets + 1
                        priceTotal += refreshBetsObj.currentBets(i).price
                        stakeTotal += refreshBetsObj.currentBets(i).size
                        ' Each fragment's profit is rounded to cents before it is added. For
                        ' example, 10 at 2.0 adds 10.00 and 10 at 3.0 adds 20.00, giving a total
                        ' of 30.00.
                        ProfitTotal += Math.Round((refreshBetsObj.currentBets(i).price - 1) * refreshBetsObj.currentBets(i).size, 2)
                        aggregate = True
                        ' The last entry has no successor, so it always closes its group.
                        If i < refreshBetsObj.currentBets.Length - 1 Then
                            If refreshBetsObj.currentBets(i + 1).betId = refreshBetsObj.currentBets(i).betId And refreshBetsObj.currentBets(i + 1).betStatus = BetStatusEnum.M Then
                                aggregate = False
                                ' If two neighbouring fragments differ in price, the row shows the
                                ' average odds; if all are equal, it shows the fragment's own
                                ' price.
                                If refreshBetsObj.currentBets(i + 1).price <> refreshBetsObj.currentBets(i).price Then
                                    useAvgPrice = True
                                End If
                            End If
                        End If
                        If aggregate = True Then

                            ' this is matched order
                            selection = ""
                            ' Same runner lookup as in the unmatched pass, with the same "" result
                            ' when no runner matches.
                            If betfairInterfaceType = ENUMbetfairInterfaceType.COM Then  'had to change simultaneously from grid controls to datatable :-(
                                For j = 0 To BetsData.Rows.Count - 1
                                    If BetsData.Rows(j).Item("SelectionId").ToString = refreshBetsObj.currentBets(i).selectionId And BetsData.Rows(j).Item("SubMarket").ToString = refreshBetsObj.currentBets(i).handicap Then
                                        If binaryMarket = False Then
                                            selection = BetsData.Rows(j).Item("Selection").ToString
                                            Exit For
                                        Else
                                            selection = binaryMarketName
                                            Exit For
                                        End If
                                    End If
                                Next j
                            Else
                                For j = 0 To marketDetails.runners.Length - 1
                                    If marketDetails.runners(j).selectionId = refreshBetsObj.currentBets(i).selectionId Then
                                        If binaryMarket = False Then
                                            selection = marketDetails.runners(j).name
                                            Exit For
                                        Else
                                            selection = binaryMarketName
                                            Exit For
                                        End If
                                    End If
                                Next j

                            End If

                            ' Keyed by "F", so this row stays separate from any unmatched row with
                            ' the same bet reference.
                            matchedBetDetails.SetValue(refreshBetsObj.currentBets(i).betId, 0)
                            matchedBetDetails.SetValue("F", 1)
                            insertRow = BetsManData.Rows.Find(matchedBetDetails)
                            If IsNothing(insertRow) Then
                                newRow.SetValue("", 0)
                                newRow.SetValue(matchedBetDetails(0), 2)
                                newRow.SetValue("F", 8)
                                insertRow = BetsManData.Rows.Add(newRow)
                            End If

                            If IsNothing(insertRow) = False Then
                                insertRow.Item("refreshed") = True
                                If insertRow.Item("keepInPlay") Is DBNull.Value Then
                                    insertRow.Item("keepInPlay") = False
                                End If
                                If insertRow.Item("SPInPlay") Is DBNull.Value Then
                                    insertRow.Item("SPInPlay") = False
                                End If
                                setBetDetails(insertRow, "Selection", selection)
                                setBetDetails(insertRow, "Ref", refreshBetsObj.currentBets(i).betId)
                                setBetDate(insertRow, "Date/time", refreshBetsObj.currentBets(i).placedDate.ToLocalTime)
                                setBetDetails(insertRow, "Type", refreshBetsObj.currentBets(i).betType.ToString)
                                ' Stake is the sum of the group's sizes, for example 10 + 10 = 20.
                                setBetDetailsMyString(insertRow, "Stake", stakeTotal)
                                ' Average odds are ProfitTotal / stakeTotal + 1, rounded to five
                                ' places. With the example above, 30.00 / 20 + 1 = 2.5, shown as
                                ' "2.50000". A zero stake shows 0, so no division by zero is
                                ' attempted.
                                If stakeTotal <> 0 Then
                                    If useAvgPrice = True Then
                                        priceAvg = Math.Round((ProfitTotal / stakeTotal) + 1, 5)
                                    Else
                                        priceAvg = refreshBetsObj.currentBets(i).price
                                    End If
                                Else
                                    priceAvg = 0
                                End If
                                setBetDetailsMyString(insertRow, "Odds", Format((priceAvg), "0.00000"))
                                setBetDetails(insertRow, "Matched", "F")
                                setBetDetails(insertRow, "SelectionID", refreshBetsObj.currentBets(i).selectionId)
                                setBetDetails(insertRow, "SubMarket", refreshBetsObj.currentBets(i).handicap)
                                setBetDetails(insertRow, "MarketID", refreshBetsObj.currentBets(i).marketId)
                                setBetDetails(insertRow, "Delete", "X")


                                ' Profit is the summed fragment profit, except in line markets,
                                ' where the total stake is shown instead, as in the unmatched
                                ' pass.
                                If lineMarket = False Then
                                    setBetDetailsMyString(insertRow, "Profit", Format(ProfitTotal, "0.00"))
                                Else
                                    setBetDetailsMyString(insertRow, "Profit", Format(stakeTotal, "0.00"))
                                End If

                                If refreshBetsObj.currentBets(i).betPersistenceType = BetPersistenceTypeEnum.IP And insertRow.Item("Delete").ToString <> "P" Then
                                    If insertRow.Item("keepInPlay") = False Then
                                        insertRow.Item("keepInPlay") = True
                                    End If
                                Else
                                    If insertRow.Item("keepInPlay") = True Then
                                        insertRow.Item("keepInPlay") = False
                                    End If
                                End If
                                If refreshBetsObj.currentBets(i).betPersistenceType = BetPersistenceTypeEnum.SP And insertRow.Item("Delete").ToString <> "P" Then
                                    If insertRow.Item("SPInPlay") = False Then
                                        insertRow.Item("SPInPlay") = True
                                    End If
                                Else
                                    If insertRow.Item("SPInPlay") = True Then
                                        insertRow.Item("SPInPlay") = False
                                    End If
                                End If

                            End If


                            ' Totals are zeroed once a group's row is written. They carry over
                            ' only between fragments of the same bet, while aggregate is False.
                            numberOfMatchedBets = 0
                            priceTotal = 0
                            stakeTotal = 0
                            ProfitTotal = 0
                            useAvgPrice = False

                        End If
                    End If
                Next
            End If

            ' The place market is included only when showPlaceMarketSelected is set. Its bets come
            ' from currentBets1, and its runner names always come from BetsData rows whose
            ' SubMarket is 1, whatever the interface type.
            If showPlaceMarketSelected = True Then

                'first add unmatched place bets 
                If IsNothing(refreshBetsObj.currentBets1) = False Then
                    ' Unmatched place bets follow the main-market rules except that there is no
                    ' line-market branch. Profit is therefore size × (price − 1), or size × price
                    ' in a binary market.
                    For i = 0 To refreshBetsObj.currentBets1.Length - 1
                        If refreshBetsObj.currentBets1(i).betStatus = BetStatusEnum.U Then
                            selection = ""
                            For j = 0 To BetsData.Rows.Count - 1
                                If BetsData.Rows(j).Item("SelectionId").ToString = refreshBetsObj.currentBets1(i).selectionId.ToString And BetsData.Rows(j).Item("SubMarket") = 1 Then
                                    selection = BetsData.Rows(j).Item("Selection").ToString
                                    gridUnmatched(j) = True
                                    Exit For
                                End If
                            Next j
                            matchedBetDetails(0) = refreshBetsObj.currentBets1(i).betId
                            matchedBetDetails(1) = "U"
                            insertRow = BetsManData.Rows.Find(matchedBetDetails)
                            If IsNothing(insertRow) Then
                                newRow.SetValue("X", 0)
                                newRow.SetValue(matchedBetDetails(0), 2)
                                newRow.SetValue("U", 8)
                                insertRow = BetsManData.Rows.Add(newRow)
                            End If

                            If IsNothing(insertRow) = False Then
                                insertRow.Item("refreshed") = True
                                If insertRow.Item("keepInPlay") Is DBNull.Value Then
                                    insertRow.Item("keepInPlay") = False
                                End If
                                If insertRow.Item("SPInPlay") Is DBNull.Value Then
                                    insertRow.Item("SPInPlay") = False
                                End If
                                setBetDetails(insertRow, "Selection", selection)
                                setBetDetails(insertRow, "Ref", refreshBetsObj.currentBets1(i).betId)
                                setBetDate(insertRow, "Date/time", refreshBetsObj.currentBets1(i).placedDate.ToLocalTime)
                                setBetDetails(insertRow, "Type", refreshBetsObj.currentBets1(i).betType.ToString)
                                If refreshBetsObj.currentBets1(i).betCategoryType = BetCategoryTypeEnum.E Or refreshBetsObj.currentBets1(i).betCategoryType = BetCategoryTypeEnum.NONE Then
                                    setBetDetailsMyString(insertRow, "Stake", refreshBetsObj.currentBets1(i).size)
                                    setBetDetailsMyString(insertRow, "Odds", Format(refreshBetsObj.currentBets1(i).price, "0.00"))
                                    If binaryMarket = False Then
                                        setBetDetailsMyString(insertRow, "Profit", Format(refreshBetsObj.currentBets1(i).size * (refreshBetsObj.currentBets1(i).price - 1), "0.00"))
                                    Else
                                        setBetDetailsMyString(insertRow, "Profit", Format(refreshBetsObj.currentBets1(i).size * refreshBetsObj.currentBets1(i).price, "0.00"))
                                    End If

                                Else
                                    If refreshBetsObj.currentBets1(i).betType = BetTypeEnum.L Then
                                        'lay orders can be either bsp or fixed odds
                                        setBetDetailsMyString(insertRow, "Stake", "SP")
                                        If refreshBetsObj.currentBets1(i).betCategoryType = BetCategoryTypeEnum.L Then
                                            setBetDetailsMyString(insertRow, "Odds", Format(refreshBetsObj.currentBets1(i).price, "0.00"))
                                        Else
                                            setBetDetailsMyString(insertRow, "Odds", "SP")
                                        End If
                                        setBetDetailsMyString(insertRow, "Profit", Format(refreshBetsObj.currentBets1(i).bspLiability, "0.00"))
                                    Else
                                        setBetDetailsMyString(insertRow, "Stake", Format(refreshBetsObj.currentBets1(i).bspLiability, "0.00"))
                                        If refreshBetsObj.currentBets1(i).betCategoryType = BetCategoryTypeEnum.L Then
                                            setBetDetailsMyString(insertRow, "Odds", Format(refreshBetsObj.currentBets1(i).price, "0.00"))
                                        Else
                                            setBetDetailsMyString(insertRow, "Odds", "SP")
                                        End If
                                        setBetDetailsMyString(insertRow, "Profit", "SP")
                                    End If
                                End If

                                setBetDetails(insertRow, "Matched", "U")
                                setBetDetails(insertRow, "SelectionID", refreshBetsObj.currentBets1(i).selectionId)
                                setBetDetails(insertRow, "SubMarket", refreshBetsObj.currentBets1(i).handicap)
                                setBetDetails(insertRow, "MarketID", refreshBetsObj.currentBets1(i).marketId)
                                setBetDetails(insertRow, "Delete", "X")

                                If refreshBetsObj.currentBets1(i).betPersistenceType = BetPersistenceTypeEnum.IP And insertRow.Item("Delete").ToString <> "P" Then
                                    If insertRow.Item("keepInPlay") = False Then
                                        insertRow.Item("keepInPlay") = True
                                    End If
                                Else
                                    If insertRow.Item("keepInPlay") = True Then
                                        insertRow.Item("keepInPlay") = False
                                    End If
                                End If
                                If refreshBetsObj.currentBets1(i).betPersistenceType = BetPersistenceTypeEnum.SP And insertRow.Item("Delete").ToString <> "P" Then
                                    If insertRow.Item("SPInPlay") = False Then
                                        insertRow.Item("SPInPlay") = True
                                    End If
                                Else
                                    If insertRow.Item("SPInPlay") = True Then
                                        insertRow.Item("SPInPlay") = False
                                    End If
                                End If

                            End If

                        End If
                    Next i
                End If


                'now add fully matched bets
                ProfitTotal = 0
                ' Totals restart so nothing left over from the main-market pass enters the
                ' place-market groups.
                priceTotal = 0
                stakeTotal = 0
                useAvgPrice = False

                If IsNothing(refreshBetsObj.currentBets1) = False Then
                    numberOfMatchedBets = 0
                    ' Matched place fragments are grouped by adjacent equal betId exactly as in
                    ' the main pass, and the average odds are derived the same way.
                    For i = 0 To refreshBetsObj.currentBets1.Length - 1
                        If refreshBetsObj.currentBets1(i).betStatus = BetStatusEnum.M Then
                            numberOfMatchedBets = numberOfMatchedBets + 1
                            priceTotal += refreshBetsObj.currentBets1(i).price
                            stakeTotal += refreshBetsObj.currentBets1(i).size
                            ProfitTotal += Math.Round((refreshBetsObj.currentBets1(i).price - 1) * refreshBetsObj.currentBets1(i).size, 2)
                            aggregate = True
                            If i < refreshBetsObj.currentBets1.Length - 1 Then
                                If refreshBetsObj.currentBets1(i + 1).betId = refreshBetsObj.currentBets1(i).betId And refreshBetsObj.currentBets1(i + 1).betStatus = BetStatusEnum.M Then
                                    aggregate = False
                                    If refreshBetsObj.currentBets1(i + 1).price <> refreshBetsObj.currentBets1(i).price Then
                                        useAvgPrice = True
                                    End If
                                End If
                            End If
                            If aggregate = True Then
                                ' this is matched order
                                selection = ""
                                For j = 0 To BetsData.Rows.Count - 1
                                    If BetsData.Rows(j).Item("SelectionId").ToString = refreshBetsObj.currentBets1(i).selectionId And BetsData.Rows(j).Item("SubMarket").ToString = "1" Then
                                        selection = BetsData.Rows(j).Item("Selection").ToString
                                        Exit For
                                    End If
                                Next j
                                matchedBetDetails(0) = refreshBetsObj.currentBets1(i).betId
                                matchedBetDetails(1) = "F"
                                insertRow = BetsManData.Rows.Find(matchedBetDetails)
                                If IsNothing(insertRow) Then
                                    newRow.SetValue("X", 0)
                                    newRow.SetValue(matchedBetDetails(0), 2)
                                    newRow.SetValue("F", 8)
                                    insertRow = BetsManData.Rows.Add(newRow)
                                End If
                                If IsNothing(insertRow) = False Then
                                    insertRow.Item("refreshed") = True
                                    If insertRow.Item("keepInPlay") Is DBNull.Value Then
                                        insertRow.Item("keepInPlay") = False
                                    End If
                                    If insertRow.Item("SPInPlay") Is DBNull.Value Then
                                        insertRow.Item("SPInPlay") = False
                                    End If
                                    setBetDetails(insertRow, "Selection", selection)
                                    setBetDetails(insertRow, "Ref", refreshBetsObj.currentBets1(i).betId)
                                    setBetDate(insertRow, "Date/time", refreshBetsObj.currentBets1(i).placedDate.ToLocalTime)
                                    setBetDetails(insertRow, "Type", refreshBetsObj.currentBets1(i).betType.ToString)
                                    setBetDetailsMyString(insertRow, "Stake", stakeTotal)
                                    If stakeTotal <> 0 Then
                                        If useAvgPrice = True Then
                                            priceAvg = Math.Round((ProfitTotal / stakeTotal) + 1, 5)
                                        Else
                                            priceAvg = refreshBetsObj.currentBets1(i).price
                                        End If
                                    Else
                                        priceAvg = 0
                                    End If
                                    setBetDetailsMyString(insertRow, "Odds", Format((priceAvg), "0.00000"))
                                    setBetDetails(insertRow, "Matched", "F")
                                    setBetDetails(insertRow, "SelectionID", refreshBetsObj.currentBets1(i).selectionId)
                                    setBetDetails(insertRow, "SubMarket", refreshBetsObj.currentBets1(i).handicap)
                                    setBetDetails(insertRow, "MarketID", refreshBetsObj.currentBets1(i).marketId)
                                    setBetDetails(insertRow, "Delete", "X")

                                    ' Always the summed fragment profit here; there is no
                                    ' line-market case.
                                    setBetDetailsMyString(insertRow, "Profit", Format(ProfitTotal, "0.00"))

                                    If refreshBetsObj.currentBets1(i).betPersistenceType = BetPersistenceTypeEnum.IP And insertRow.Item("Delete").ToString <> "P" Then
                                        If insertRow.Item("keepInPlay") = False Then
                                            insertRow.Item("keepInPlay") = True
                                        End If
                                    Else
                                        If insertRow.Item("keepInPlay") = True Then
                                            insertRow.Item("keepInPlay") = False
                                        End If
                                    End If

                                    If refreshBetsObj.currentBets1(i).betPersistenceType = BetPersistenceTypeEnum.SP And insertRow.Item("Delete").ToString <> "P" Then
                                        If insertRow.Item("SPInPlay") = False Then
                                            insertRow.Item("SPInPlay") = True
                                        End If
                                    Else
                                        If insertRow.Item("SPInPlay") = True Then
                                            insertRow.Item("SPInPlay") = False
                                        End If
                                    End If

                                End If

                                numberOfMatchedBets = 0
                                priceTotal = 0
                                stakeTotal = 0
                                ProfitTotal = 0
                                useAvgPrice = False

                            End If
                        End If
                    Next
                End If

            End If

            'now delete
            Dim deleteRows As New ArrayList() 'arraylist to collect rows to delete
            ' Sweep phase: rows not flagged during this refresh are collected for removal.
            For i = 0 To BetsManData.Rows.Count - 1
                ' Rows whose first column is "P" survive even when the fetch no longer contains
                ' them.
                If BetsManData.Rows(i).Item(0).ToString <> "P" Then 'only delete unrepeatable rows
                    If BetsManData.Rows(i).Item("refreshed") = False Then
                        ' Rows are collected first and deleted afterwards. Delete removes a row
                        ' added since the last AcceptChanges outright, which would shift the
                        ' indexes this loop walks. Any deletion also sets doProfitRefresh.
                        deleteRows.Add(BetsManData.Rows(i))
                        doProfitRefresh = True
                    End If
                End If
            Next

            For i = 0 To deleteRows.Count - 1
                deleteRows(i).Delete()
            Next
            deleteRows.Clear()

            ' Runs on the full path as well as on the fast path at the top.
            updateBetsActualRefresh()
            ' Open bet status is checked only in trading mode and never for binary markets.
            If tradingModeCheckBox.Checked = True And binaryMarket = False Then
                checkOpenBetsStatus()
            End If

            ' The saved sort is put back only after all edits, then the suspendPaint flag is
            ' cleared.
            BetsManData.DefaultView.Sort = sort
            betsManGrid.suspendPaint = False
            ' The scroll back to the top happens only if the grid was near the top before and is
            ' attached to a parent.
            If betsManagerScrollToTop = True AndAlso IsNothing(betsManGrid.Parent) = False Then
                betsManGrid.scrollToTop()
            End If

            ' Runs against the finished table, after the sweep and the sort restore.
            checkLayToBackBetResults()
            refreshLogAdd("Bets manager updated")

            ' Recorded only when the rebuild completes. The Finally compares it with
            ' refreshBetsObj.lastMarketId, so a failed run or a fetch for another market in the
            ' meantime shows up as a mismatch.
            lastBetsRefreshMarketId = refreshBetsObj.lastMarketId

        Catch ex As Exception
            ' Any exception is logged, and the failure flag forces a full rebuild next time. The
            ' sort is restored only if it was captured, and suspendPaint is cleared.
            logDiagnostic(Me, "Update my bets error:" & ex.ToString, Nothing)
            updateMyBetsFailed = True
            If IsNothing(sort) = False Then
                BetsManData.DefaultView.Sort = sort
            End If
            betsManGrid.suspendPaint = False

        Finally

            ' Runs on every exit, including the early Exit Subs. On a mismatch the failure flag is
            ' set and the ladders, odds table and profit are left as they are. Otherwise they are
            ' refreshed and betsUpdated is raised with the betsChanged value.
            If lastBetsRefreshMarketId <> refreshBetsObj.lastMarketId Then 'bets were read for different market after bets refresh
                updateMyBetsFailed = True
            Else
                updateAllLadderBets()
                updateUnmatchedOddsTable()
                UpdateMyProfit()

                RaiseEvent betsUpdated(refreshBetsObj.betsChanged)

            End If

        End Try

        ' COM grid cells are refreshed after the table work, also when the rebuild threw.
        If betfairInterfaceType = ENUMbetfairInterfaceType.COM Then
            gridInterface.refreshCells()
        End If

        ' These updates have their own Try. A failure here is logged but does not set
        ' updateMyBetsFailed, so it does not force a rebuild.
        Try
            updateCOMServerBets()
            If betsManagerDisplayed = True Then
                betsManagerPanel.updateMyBetsManager(0, 0, 0)
            End If
            ' The Excel update runs on a background thread so this method does not wait for it.
            ' Because IsBackground is set, the thread does not keep the process alive at exit.
            Dim updateMyExcelThread As New Thread(AddressOf Me.updateMyBetsExcel) With {.IsBackground = True}
            updateMyExcelThread.Start()

        Catch ex As Exception
            logDiagnostic(Me, "Update COM server bets or bets manager error:" & ex.ToString, Nothing)
        End Try


    End Sub

End Class
