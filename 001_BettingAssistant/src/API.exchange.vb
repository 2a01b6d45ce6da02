' Looks up one bet by id on three exchanges and fills a common Bet record, so callers get the same
' shape whichever exchange holds the bet. getBetBetfair queries the remote API directly, first
' among current orders and then among cleared ones. getBetBetdaq and getBetValrenia either read a
' cached order table under the betsRefreshSync lock or, when comInterface is set, call per-order
' detail functions. Every path can end in getNameBySelecId to fill a missing selection name.
Imports System.Net.Http
Imports System.Threading
Imports System.Globalization
Partial Public Class exchAPI

    ''' <summary>
    ''' Builds the Bet from at most two remote calls: a live order is looked up first, and only when
    ''' that does not return exactly one order is the settled list tried. A bet found in neither
    ''' list is returned as C with only its id set.
    ''' </summary>
    Private Function getBetBetfair(ByVal betId As String, ByVal ausMarket As Boolean, ByVal getSelecName As Boolean) As GetBetResp
        ' errorCode is set only at the end of the Try or in the Catch, so a failed call returns
        ' API_ERROR and leaves result.bet unassigned.
        Dim result As New GetBetResp

        ' Switches the thread to en-US so culture-sensitive number conversions done while handling
        ' the reply read "." as the decimal point; the Finally block restores the caller's culture
        ' even when a request throws.
        Dim ci As CultureInfo = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator = "."
        Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator = ","
        Try
            Dim url As String
            ' The chosen base URL is used for both list calls, and ausMarket is passed on again to
            ' getNameBySelecId.
            If ausMarket Then
                url = apiAusURL
            Else
                url = apiURL
            End If
            Dim parametros As String
            Dim res, order As Object
            Dim bet As Bet
            Dim requestedSizeDec As Decimal

            parametros = "{""betIds"":[" + betId + "],""orderProjection"":""ALL""}"
            ' The reply is decoded into late-bound objects, so every Item lookup and numeric
            ' assignment below is resolved at run time, and a missing key lands in the Catch.
            res = JSON.JSON.JsonDecode(doPostData(url & "listCurrentOrders/", parametros, 30000, True, False, Nothing, ""))

            ' Created before branching so that every path that does not throw returns a Bet,
            ' including the not-found case.
            bet = New Bet

            ' A count of zero or of more than one both fall through to the cleared-orders query.
            If res.Item("currentOrders").count = 1 Then

                order = res.Item("currentOrders").Item(0)
                ' Requested size is the placed size minus what was cancelled, voided and lapsed.
                ' For example, size 10, cancelled 2, voided 0 and lapsed 1 give 7.
                requestedSizeDec = order.Item("priceSize").Item("size") - order.Item("sizeCancelled") - order.Item("sizeVoided") - order.Item("sizeLapsed")
                bet.avgPrice = order.Item("averagePriceMatched")
                bet.matchedSize = order.Item("sizeMatched")
                bet.remainingSize = order.Item("sizeRemaining")
                bet.price = order.Item("priceSize").Item("price")
                bet.requestedSize = requestedSizeDec
                bet.matchedDate = order.Item("matchedDate")
                bet.placedDate = order.Item("placedDate")

                ' Persistence values other than these three leave both category and persistence at
                ' their defaults.
                Select Case order.Item("persistenceType").ToString
                    Case "LAPSE" : bet.betCategoryType = BetCategoryTypeEnum.E : bet.betPersistenceType = BetPersistenceTypeEnum.NONE
                    Case "PERSIST" : bet.betCategoryType = BetCategoryTypeEnum.E : bet.betPersistenceType = BetPersistenceTypeEnum.IP
                    Case "MARKET_ON_CLOSE" : bet.betCategoryType = BetCategoryTypeEnum.E : bet.betPersistenceType = BetPersistenceTypeEnum.SP
                End Select

                bet.betId = order.Item("betId")

                ' An executable order counts as U only while nothing of the requested size has
                ' matched. With requested 7 and sizeRemaining 7 it is U, but with sizeRemaining 5
                ' it is M. Statuses other than these two leave betStatus at its default.
                Select Case order.Item("status").ToString
                    Case "EXECUTABLE"
                        If requestedSizeDec = order.Item("sizeRemaining") Then
                            bet.betStatus = BetStatusEnum.U
                        Else
                            bet.betStatus = BetStatusEnum.M
                        End If
                    Case "EXECUTION_COMPLETE"
                        bet.betStatus = BetStatusEnum.M
                End Select
                Select Case order.Item("side").ToString
                    Case "BACK"
                        bet.betType = BetTypeEnum.B
                    Case "LAY"
                        bet.betType = BetTypeEnum.L
                End Select


                bet.bspLiability = order.Item("bspLiability")
                bet.handicap = order.Item("handicap")
                ' Mid is 1-based, so this drops the first two characters of the market id; for
                ' example "1.234" becomes "234".
                bet.marketId = Mid(order.Item("marketId"), 3)
                bet.selectionId = order.Item("selectionId")
            Else
                ' includeItemDescription is asked for so the reply carries runnerDesc, which lets
                ' the name lookup below be skipped for settled bets.
                parametros = "{""betIds"":[""" + betId + """],""betStatus"":""SETTLED"",""includeItemDescription"":""true""}"
                res = JSON.JSON.JsonDecode(doPostData(url & "listClearedOrders/", parametros, 30000, True, False, Nothing, ""))

                If res.Item("clearedOrders").count = 1 Then

                    order = res.Item("clearedOrders").Item(0)

                    ' The cleared record gives no separate remaining size, so remainingSize is not
                    ' set on this path.
                    bet.avgPrice = order.Item("priceMatched")
                        Select Case order.Item("persistenceType").ToString
                            Case "LAPSE" : bet.betCategoryType = BetCategoryTypeEnum.E : bet.betPersistenceType = BetPersistenceTypeEnum.NONE
                            Case "PERSIST" : bet.betCategoryType = BetCategoryTypeEnum.E : bet.betPersistenceType = BetPersistenceTypeEnum.IP
                            Case "MARKET_ON_CLOSE" : bet.betCategoryType = BetCategoryTypeEnum.E : bet.betPersistenceType = BetPersistenceTypeEnum.SP
                        End Select
                        bet.betId = order.Item("betId")
                    ' Every bet found in the cleared list is reported as S, whatever side or
                    ' persistence it had.
                    bet.betStatus = BetStatusEnum.S
                        Select Case order.Item("side").ToString
                            Case "BACK"
                                bet.betType = BetTypeEnum.B
                            Case "LAY"
                                bet.betType = BetTypeEnum.L
                        End Select

                    bet.handicap = order.Item("handicap")
                    bet.marketId = Mid(order.Item("marketId"), 3)
                    ' Both matched and requested size take sizeSettled, so a settled bet shows no
                    ' unmatched remainder.
                    bet.matchedSize = order.Item("sizeSettled")
                    bet.placedDate = order.Item("placedDate")
                    bet.price = order.Item("priceRequested")
                    bet.profitAndLoss = order.Item("profit")
                    bet.requestedSize = order.Item("sizeSettled")
                    bet.selectionId = order.Item("selectionId")
                    bet.settledDate = order.Item("settledDate")
                    bet.selectionName = order.Item("itemDescription").Item("runnerDesc")

                Else
                    ' Neither list returned exactly one order, so the bet is reported as C and no
                    ' other field is filled.
                    bet.betId = betId
                    bet.betStatus = BetStatusEnum.C
                End If
            End If

            ' VB's string "=" treats Nothing as equal to "", so the lookup runs both when the name
            ' was never set and when it is empty.
            If getSelecName = True And bet.selectionName = "" Then
                bet.selectionName = getNameBySelecId(bet.marketId, bet.selectionId, ausMarket)
            End If

            result.bet = bet
            result.errorCode = GetBetErrorEnum.OK
        Catch ex As Exception
            result.errorCode = GetBetErrorEnum.API_ERROR
        Finally
            ' Runs on success, on caught exceptions and before the Return, so the thread's culture
            ' never stays en-US.
            Thread.CurrentThread.CurrentCulture = ci
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Builds a Bet from the cached betdaqOrders table keyed by bet id. Callers hold
    ''' betsRefreshSync while this reads the table. A missing id gives C, and an exception gives
    ''' Nothing rather than a partly filled bet.
    ''' </summary>
    Private Function getBetdaqOrderAsBet(ByVal betid As String, ByVal getSelecName As Boolean) As Bet
        Dim result As New Bet
        result.betId = betid
        Try
            ' Reads the shared table without its own lock and relies on the caller for exclusion.
            If betdaqOrders.ContainsKey(betid) Then
                Dim order As betdaq.Order = betdaqOrders.Item(betid)

                result.avgPrice = order.MatchedPrice           '' Average price matched. [Double]
                result.betCategoryType = BetCategoryTypeEnum.NONE

                ' Both branches set category E, so NONE from the line above never survives for a
                ' found order; only the persistence value differs.
                If order.CancelOnInRunning = True Then  '' Type of persistence for a bet. [BetPersistenceType]
                    result.betPersistenceType = BetPersistenceTypeEnum.NONE
                    result.betCategoryType = BetCategoryTypeEnum.E
                Else
                    result.betPersistenceType = BetPersistenceTypeEnum.IP
                    result.betCategoryType = BetCategoryTypeEnum.E
                End If

                ' Status values outside 1 to 6 leave betStatus at its default. Cases 4, 5 and 6
                ' set only the status, so price and sizes stay at their defaults for them.
                Select Case order.Status
                    Case 1
                        If order.MatchedStake = 0 Then
                            result.betStatus = BetStatusEnum.U
                            result.price = order.RequestedPrice
                            result.remainingSize = order.UnmatchedStake
                            result.matchedSize = order.MatchedStake            '' Bet size on Matched
                            result.requestedSize = order.UnmatchedStake           '' Bet size on Requested
                        Else
                            result.betStatus = BetStatusEnum.M
                            result.matchedDate = order.IssuedAt            '' Date that bet was matched.[Date]
                            result.price = order.RequestedPrice
                            result.remainingSize = order.UnmatchedStake
                            result.matchedSize = order.MatchedStake            '' Bet size on Matched
                            ' Requested size is rebuilt from both parts. For example, 6 unmatched
                            ' and 4 matched give a requested size of 10 with status M.
                            result.requestedSize = order.UnmatchedStake + order.MatchedStake

                        End If


                    Case 2
                        result.betStatus = BetStatusEnum.M
                        result.matchedDate = order.IssuedAt            '' Date that bet was matched.[Date]
                        result.price = order.MatchedPrice
                        result.matchedSize = order.MatchedStake            '' Bet size on Matched
                        result.remainingSize = order.UnmatchedStake
                        result.requestedSize = order.MatchedStake            '' Bet size on Requested

                    ' A matched part turns this status into M with remainingSize forced to 0; with
                    ' nothing matched it is C.
                    Case 3
                        If order.MatchedStake = 0 Then
                            result.betStatus = BetStatusEnum.C
                        Else
                            result.betStatus = BetStatusEnum.M
                            result.matchedDate = order.IssuedAt            '' Date that bet was matched.[Date]
                            result.price = order.MatchedPrice
                            result.matchedSize = order.MatchedStake            '' Bet size on Matched
                            result.remainingSize = 0
                            result.requestedSize = order.MatchedStake            '' Bet size on Requested
                        End If


                    Case 4
                        result.betStatus = BetStatusEnum.S
                    Case 5
                        result.betStatus = BetStatusEnum.V
                    Case 6
                        result.betStatus = BetStatusEnum.C
                End Select

                ' Polarity 1 maps to back and 2 to lay; any other value leaves betType at its
                ' default.
                Select Case order.Polarity
                    Case 1
                        result.betType = BetTypeEnum.B
                    Case 2
                        result.betType = BetTypeEnum.L
                End Select

                ' No liability figure is read from the cached order, so every bet built here
                ' reports 0.
                result.bspLiability = New Nullable(Of Double)(0.0#)

                result.handicap = 0
                result.marketId = order.MarketId
                result.placedDate = order.IssuedAt
                result.selectionId = order.SelectionId

                If getSelecName = True And result.selectionName = "" Then
                    ' Always passes False for ausMarket. Because callers hold betsRefreshSync
                    ' around this function, the name lookup also runs while the lock is held.
                    result.selectionName = getNameBySelecId(result.marketId, result.selectionId, False)
                End If

                ' Gross settlement amount is used when commission information is present;
                ' otherwise profit is reported as 0.
                If Not IsNothing(order.OrderCommissionInformation) Then
                    result.profitAndLoss = order.OrderCommissionInformation.GrossSettlementAmount
                Else
                    result.profitAndLoss = 0
                End If
            Else
                result.betStatus = BetStatusEnum.C
            End If
        Catch ex As Exception
            Return Nothing
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Builds a Bet from the cached valreniaOrders table, using the same status, side and
    ''' persistence mapping as getBetdaqOrderAsBet. Callers hold betsRefreshSync while this reads
    ''' the table. A missing id gives C, and an exception gives Nothing.
    ''' </summary>
    Private Function getValreniaOrderAsBet(ByVal betid As String, ByVal getSelecName As Boolean) As Bet
        Dim result As New Bet

        result.betId = betid
        Try

            If valreniaOrders.ContainsKey(betid) Then
                Dim order As valrenia.Order = valreniaOrders.Item(betid)

                result.avgPrice = order.MatchedPrice           '' Average price matched. [Double]
                result.betCategoryType = BetCategoryTypeEnum.NONE

                ' As in getBetdaqOrderAsBet, category ends as E on both branches and only
                ' persistence depends on CancelOnInRunning.
                If order.CancelOnInRunning = True Then  '' Type of persistence for a bet. [BetPersistenceType]
                    result.betPersistenceType = BetPersistenceTypeEnum.NONE
                    result.betCategoryType = BetCategoryTypeEnum.E
                Else
                    result.betPersistenceType = BetPersistenceTypeEnum.IP
                    result.betCategoryType = BetCategoryTypeEnum.E
                End If

                ' Same mapping as getBetdaqOrderAsBet. For example, status 1 with 3 matched and 2
                ' unmatched gives M with requested size 5.
                Select Case order.Status
                    Case 1
                        If order.MatchedStake = 0 Then
                            result.betStatus = BetStatusEnum.U
                            result.price = order.RequestedPrice
                            result.remainingSize = order.UnmatchedStake
                            result.matchedSize = order.MatchedStake            '' Bet size on Matched
                            result.requestedSize = order.UnmatchedStake           '' Bet size on Requested
                        Else
                            result.betStatus = BetStatusEnum.M
                            result.matchedDate = order.IssuedAt            '' Date that bet was matched.[Date]
                            result.price = order.RequestedPrice
                            result.remainingSize = order.UnmatchedStake
                            result.matchedSize = order.MatchedStake            '' Bet size on Matched
                            result.requestedSize = order.UnmatchedStake + order.MatchedStake

                        End If


                    Case 2
                        result.betStatus = BetStatusEnum.M
                        result.matchedDate = order.IssuedAt            '' Date that bet was matched.[Date]
                        result.price = order.MatchedPrice
                        result.matchedSize = order.MatchedStake            '' Bet size on Matched
                        result.remainingSize = order.UnmatchedStake
                        result.requestedSize = order.MatchedStake            '' Bet size on Requested

                    Case 3
                        If order.MatchedStake = 0 Then
                            result.betStatus = BetStatusEnum.C
                        Else
                            result.betStatus = BetStatusEnum.M
                            result.matchedDate = order.IssuedAt            '' Date that bet was matched.[Date]
                            result.price = order.MatchedPrice
                            result.matchedSize = order.MatchedStake            '' Bet size on Matched
                            result.remainingSize = 0
                            result.requestedSize = order.MatchedStake            '' Bet size on Requested
                        End If


                    Case 4
                        result.betStatus = BetStatusEnum.S
                    Case 5
                        result.betStatus = BetStatusEnum.V
                    Case 6
                        result.betStatus = BetStatusEnum.C
                End Select

                Select Case order.Polarity
                    Case 1
                        result.betType = BetTypeEnum.B
                    Case 2
                        result.betType = BetTypeEnum.L
                End Select

                ' Liability is fixed at 0 because the cached order supplies no such value here.
                result.bspLiability = New Nullable(Of Double)(0.0#)

                result.handicap = 0
                result.marketId = order.MarketId
                result.placedDate = order.IssuedAt
                result.selectionId = order.SelectionId

                If getSelecName = True And result.selectionName = "" Then
                    ' The name lookup runs under the caller's lock and always with ausMarket
                    ' False.
                    result.selectionName = getNameBySelecId(result.marketId, result.selectionId, False)
                End If

                If Not IsNothing(order.OrderCommissionInformation) Then
                    result.profitAndLoss = order.OrderCommissionInformation.GrossSettlementAmount
                Else
                    result.profitAndLoss = 0
                End If
            Else
                result.betStatus = BetStatusEnum.C
            End If
        Catch ex As Exception
            Return Nothing
        End Try

        Return result
    End Function


    ''' <summary>
    ''' Returns a response whose errorCode is never assigned. Any exception is swallowed, and
    ''' resp.bet can be Nothing when the cache helper itself catches an error.
    ''' </summary>
    Private Function getBetBetdaq(ByVal betId As String, ByVal comInterface As Boolean, ByVal getSelecName As Boolean) As GetBetResp
        Dim resp As New GetBetResp
        Try
            If Not comInterface Then
                ' The wait runs before SyncLock, so this call does not hold betsRefreshSync while
                ' it blocks.
                waitForNextBetdaqListOrders()
                SyncLock betsRefreshSync
                    ' The lock covers the table read, the Bet build and any selection-name lookup
                    ' made inside the helper.
                    resp.bet = getBetdaqOrderAsBet(betId, getSelecName)
                End SyncLock
            Else
                ' When comInterface is set, the cache, the wait and the lock are all bypassed, and
                ' the per-order detail call supplies the bet.
                resp.bet = getOrderDetailBetdaq(betId, getSelecName)
            End If


        Catch ex As Exception

        End Try

        Return resp
    End Function


    ''' <summary>
    ''' This mirrors getBetBetdaq for valrenia: errorCode is never set, and exceptions are
    ''' swallowed.
    ''' </summary>
    Private Function getBetValrenia(ByVal betId As String, ByVal comInterface As Boolean, ByVal getSelecName As Boolean) As GetBetResp
        Dim resp As New GetBetResp

        Try
            If Not comInterface Then
                ' Waiting outside the lock keeps betsRefreshSync free while this call blocks.
                waitForNextValreniaListOrders()
                ' This lock protects the cache only if every writer of valreniaOrders holds the
                ' same betsRefreshSync lock.
                SyncLock betsRefreshSync
                    ' May set resp.bet to Nothing, because getValreniaOrderAsBet returns Nothing
                    ' on any exception.
                    resp.bet = getValreniaOrderAsBet(betId, getSelecName)

                End SyncLock
            Else
                ' This path reads no cached table, so no lock is taken.
                resp.bet = getOrderDetailValrenia(betId, getSelecName)
            End If
        Catch ex As Exception

        End Try
        Return resp
    End Function

End Class
