' Turns the order records of a parsed bets response, held as nested Hashtables and ArrayLists,
' into an array of MUBet records, and looks up a runner's name for a selection. extractOrders
' walks the "currentOrders" list and skips any order whose selection and handicap appear in the
' optional settled table. It maps each order's side, order type, persistence and status onto the
' MUBet enums. A partly matched bet becomes two records, one matched and one unmatched.
' getNameBySelecId fetches the market through getMarket and scans its runners.
Imports System.Convert

Partial Public Class exchAPI

    ''' <summary>
    ''' Returns the name of the first runner whose selectionId matches, or "" when none matches or
    ''' when fetching or reading the market throws.
    ''' </summary>
    Private Function getNameBySelecId(ByVal marketId As Integer, ByVal selecId As Integer, ByVal ausMarket As Boolean) As String
        Try
            Dim marketResp As GetMarketResp = getMarket(marketId, ausMarket, "en", 30000)
            Dim i As Integer
            For i = 0 To marketResp.market.runners.Length - 1
                If marketResp.market.runners(i).selectionId = selecId Then
                    Return marketResp.market.runners(i).name
                End If
            Next i
        Catch ex As Exception

        End Try
        Return ""
    End Function


    ''' <summary>
    ''' Returns Nothing when no order is kept or any step throws, so callers must test for Nothing
    ''' before reading the array.
    ''' </summary>
    Private Function extractOrders(ByVal bets As Hashtable, ByVal settledSelecIds As Hashtable) As MUBet()
        Try
            Dim orders As ArrayList = bets("currentOrders")
            ' Starts with one slot; the first ReDim Preserve to index 0 keeps that size, and each
            ' later kept record grows the array by one.
            Dim muBets(0) As MUBet
            Dim c As Integer
            ' Index of the last filled slot; it stays -1 if every order is skipped or the list is
            ' empty.
            Dim muBidx As Integer = -1
            For c = 0 To orders.Count - 1
                Dim bet As Hashtable = orders.Item(c)
                Dim rec As Boolean = True
                Dim priceSize As Hashtable = bet.Item("priceSize")
                Dim betSize As Decimal = bet.Item("priceSize").Item("size")
                Dim sizeCancelled As Decimal = bet.Item("sizeCancelled")
                Dim sizeVoided As Decimal = bet.Item("sizeVoided")
                Dim sizeLapsed As Decimal = bet.Item("sizeLapsed")
                Dim sizeRemaining As Decimal = bet.Item("sizeRemaining")
                Dim sizeMatched As Decimal = bet.Item("sizeMatched")
                ' Size still wanted once cancelled, voided and lapsed amounts are removed, e.g.
                ' size 10 with 2 cancelled gives 8; comparing it with sizeRemaining tells whether
                ' any part was matched.
                Dim sizeRequested As Decimal = betSize - sizeCancelled - sizeVoided - sizeLapsed
                Dim muBet As New MUBet
                muBet.betId = bet.Item("betId")
                ' Any side other than BACK or LAY leaves betType at its default.
                Select Case bet.Item("side").ToString  'getting unknown side value of "" in first call to getSettledBets
                    Case "BACK"
                        muBet.betType = BetTypeEnum.B
                    Case "LAY"
                        muBet.betType = BetTypeEnum.L
                End Select
                muBet.bspLiability = bet.Item("bspLiability")
                muBet.handicap = bet.Item("handicap")
                ' Mid from position 3 drops the first two characters, so "1.23" becomes "23".
                muBet.marketId = Mid(bet.Item("marketId"), 3)
                muBet.selectionId = bet.Item("selectionId")
                ' Settled keys are selectionId and handicap joined by an underscore, e.g.
                ' "47972_0"; a match drops the order entirely.
                If Not IsNothing(settledSelecIds) AndAlso settledSelecIds.ContainsKey(CStr(muBet.selectionId) & "_" & CStr(muBet.handicap)) Then
                    rec = False
                End If
                If rec Then
                    muBet.placedDate = bet.Item("placedDate")
                    ' An order type outside these three cases leaves category, persistence and
                    ' status at their defaults.
                    Select Case bet.Item("orderType").ToString 'getting unknown order type value of "" in call to getSettledBets
                        Case "LIMIT"
                            Select Case bet.Item("persistenceType").ToString
                                Case "LAPSE"
                                    muBet.betCategoryType = BetCategoryTypeEnum.E
                                    muBet.betPersistenceType = BetPersistenceTypeEnum.NONE
                                Case "PERSIST"
                                    muBet.betCategoryType = BetCategoryTypeEnum.E
                                    muBet.betPersistenceType = BetPersistenceTypeEnum.IP
                                Case "MARKET_ON_CLOSE"
                                    muBet.betCategoryType = BetCategoryTypeEnum.E
                                    muBet.betPersistenceType = BetPersistenceTypeEnum.SP
                            End Select
                            Select Case bet.Item("status").ToString 'getting unknown bet status when includeOrders is False in call to getBets
                                Case "EXECUTABLE" 'Not going to rely on this status to determine matched
                                    ' With 8 requested and 8 remaining nothing has matched, so the
                                    ' bet is U; with 3 remaining it is MU and is split further
                                    ' down.
                                    If sizeRequested = sizeRemaining Then
                                        muBet.betStatus = BetStatusEnum.U
                                    Else
                                        muBet.betStatus = BetStatusEnum.MU
                                    End If
                                Case "EXECUTION_COMPLETE"
                                    muBet.betStatus = BetStatusEnum.M

                            End Select
                        Case "LIMIT_ON_CLOSE"
                            muBet.betCategoryType = BetCategoryTypeEnum.L
                            muBet.betPersistenceType = BetPersistenceTypeEnum.NONE
                            ' On-close orders get only U or M here, never MU, so they are never
                            ' split.
                            If sizeRequested = sizeRemaining Then
                                muBet.betStatus = BetStatusEnum.U
                            Else
                                muBet.betStatus = BetStatusEnum.M
                            End If
                        Case "MARKET_ON_CLOSE"
                            muBet.betCategoryType = BetCategoryTypeEnum.M
                            muBet.betPersistenceType = BetPersistenceTypeEnum.NONE
                            If sizeRequested = sizeRemaining Then
                                muBet.betStatus = BetStatusEnum.U
                            Else
                                muBet.betStatus = BetStatusEnum.M
                            End If
                    End Select
                    ' Matched and partly matched records take the average matched price and
                    ' matched size; unmatched ones take the requested price and remaining size.
                    If muBet.betStatus = BetStatusEnum.M Then
                        muBet.price = bet.Item("averagePriceMatched")
                        muBet.size = sizeMatched
                        muBet.matchedDate = bet.Item("matchedDate")

                    ElseIf muBet.betStatus = BetStatusEnum.U Then

                        muBet.price = priceSize.Item("price")
                        muBet.size = sizeRemaining
                        muBet.matchedDate = Nothing

                    Else
                        muBet.price = bet.Item("averagePriceMatched")
                        muBet.size = sizeMatched
                        muBet.matchedDate = bet.Item("matchedDate")

                    End If
                    muBidx += 1
                    ReDim Preserve muBets(muBidx)
                    muBets(muBidx) = muBet

                    ' For the 8-requested example with 3 remaining, the first record carries 5
                    ' matched at the average price and this second record carries the 3 unmatched
                    ' at the requested price. It has the same betId and no matchedDate.
                    If muBet.betStatus = BetStatusEnum.MU Then 'extract unmatched part of bet
                        muBet.betStatus = BetStatusEnum.M
                        muBidx += 1
                        ReDim Preserve muBets(muBidx)
                        Dim muBetU As New MUBet
                        muBetU.betCategoryType = muBet.betCategoryType
                        muBetU.betId = muBet.betId
                        muBetU.betPersistenceType = muBet.betPersistenceType
                        muBetU.betStatus = BetStatusEnum.U
                        muBetU.betType = muBet.betType
                        muBetU.bspLiability = muBet.bspLiability
                        muBetU.handicap = muBet.handicap
                        muBetU.marketId = muBet.marketId
                        muBetU.matchedDate = Nothing
                        muBetU.placedDate = muBet.placedDate
                        muBetU.price = priceSize.Item("price")
                        muBetU.selectionId = muBet.selectionId
                        muBetU.size = sizeRemaining
                        muBets(muBidx) = muBetU

                    End If
                End If
            Next
            ' Returning Nothing rather than the one-slot array keeps an empty default MUBet from
            ' reaching callers.
            If muBidx >= 0 Then
                Return (muBets)
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ' The raw JSON text is logged along with the exception so that the record that failed
            ' conversion can be inspected.
            logDiagnostic(Nothing, "Error exracting orders: " & ex.ToString, Nothing)
            logDiagnostic(Nothing, betsJsonText, Nothing)
        End Try
        Return Nothing
    End Function

End Class
