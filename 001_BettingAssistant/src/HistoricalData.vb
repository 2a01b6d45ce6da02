''' <summary>
''' Serves markets that are no longer on the exchange (bfEvent.historicMarket), which the exchange
''' cannot be asked for. The market is described from what the market tree holds for it: id,
''' name, start time, path and runners. Such a market is always closed.
''' </summary>
Public Class HistoricalData

    Public Function getMarket(ByVal nde As eventTreeNode) As GetMarketResp
        Dim result As New GetMarketResp
        Try
            Dim ev As BetfairEvent = nde.bfEvent
            Dim market As New Market
            market.completeMarketId = ev.eventId & ""
            market.marketId = CInt(Val(ev.eventId))
            market.name = ev.eventName
            market.menuPath = nde.path
            market.eventTypeId = ev.eventTypeId
            market.eventType = ""
            market.countryISO3 = ""
            market.marketDescription = ""
            market.unit = ""
            If IsDate(ev.startTime) Then
                market.marketTime = CDate(ev.startTime)
                market.marketDisplayTime = CDate(ev.startTime)
            End If
            market.marketStatus = MarketStatusEnum.CLOSED
            market.marketType = MarketTypeEnum.O
            market.numberOfWinners = ev.numberOfWinners
            market.bspMarket = ev.bspMarket
            market.turnInPlay = ev.turnInPlay
            market.runnersMayBeAdded = False
            market.timezone = ev.timeZone
            If IsNothing(ev.runners) Then
                ReDim market.runners(-1)
            Else
                market.runners = ev.runners
            End If
            ReDim market.removedRunners(-1)
            If Not IsNothing(nde.Parent) Then
                market.parentEventId = CInt(Val(CType(nde.Parent, eventTreeNode).bfEvent.eventId))
            End If
            result.market = market
            result.errorCode = GetMarketErrorEnum.OK
        Catch ex As Exception
            logDiagnostic(Nothing, "Historical market error: " & ex.ToString, Nothing)
            result.errorCode = GetMarketErrorEnum.API_ERROR
        End Try
        Return result
    End Function
End Class
