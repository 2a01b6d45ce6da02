''' <summary>
''' A bet set from the ladder with a right click (My.Settings.ladderRightClickConditionalBet) that
''' is held back until the market reaches its price: a back bet is placed once the best back price
''' has risen to its odds, a lay bet once the best lay price has fallen to its odds. Until then the
''' ladder shows it through indicatorUpdated. A second right click on the same price and side
''' cancels it, and loading another market in the tab drops it.
''' </summary>
Public Class LadderConditionalBet
    Private marketId, selecId As Integer
    Private odds As Decimal
    Private stake As Decimal
    Private betType As String
    Private keepBet As Byte
    Private tb As betfairTabPage
    Private processed As Boolean
    Private syncObj As New Object
    ''' <summary>
    ''' The ladder marks the price in the column of the side the bet is on. As with the stop loss
    ''' indicators, the event names the opposite side: "L" marks the back column, "B" the lay
    ''' column. A stake of 0 clears the mark.
    ''' </summary>
    Public Shared Event indicatorUpdated(ByVal selecId As Integer, ByVal marketId As Integer, ByVal odds As Decimal, ByVal stake As Decimal, ByVal betType As String)
    ''' <summary>
    ''' All waiting conditional bets, keyed by market, selection, side and price.
    ''' </summary>
    Private Shared instances As New Hashtable
    Private Shared instancesSync As New Object

    Public Sub New(ByVal marketId_ As Integer, ByVal selecId_ As Integer, ByVal odds_ As Decimal, ByVal stake_ As Decimal, ByVal betType_ As String, ByVal keepBet_ As Byte, ByVal tb_ As betfairTabPage)
        Try
            marketId = marketId_
            selecId = selecId_
            odds = odds_
            stake = stake_
            betType = betType_
            keepBet = keepBet_
            tb = tb_
            Dim existing As LadderConditionalBet = Nothing
            SyncLock instancesSync
                If instances.ContainsKey(key) Then
                    existing = instances(key)
                Else
                    instances.Add(key, Me)
                End If
            End SyncLock
            If Not IsNothing(existing) Then
                ' A second right click on the same price and side cancels the waiting bet.
                existing.dispose()
                processed = True
                Exit Sub
            End If
            AddHandler tb.pricesDisplayUpdated, AddressOf pricesUpdated
            AddHandler tb.marketLoaded, AddressOf marketLoaded
            AddHandler LadderPanel.newLadderCreated, AddressOf newLadderCreated
            updateIndicator(False)
            logDiagnostic(tb, "Ladder conditional bet created, selection id:" & selecId.ToString & " " & betType & " " & stake.ToString & " at " & odds.ToString, Nothing)
        Catch ex As Exception
            logDiagnostic(tb, "Error creating ladder conditional bet:" & ex.ToString, Nothing)
        End Try
    End Sub

    Private ReadOnly Property key As String
        Get
            Return marketId.ToString & "_" & selecId.ToString & "_" & betType & "_" & odds.ToString
        End Get
    End Property

    Public Sub dispose()
        processed = True
        updateIndicator(True)
        RemoveHandler tb.pricesDisplayUpdated, AddressOf pricesUpdated
        RemoveHandler tb.marketLoaded, AddressOf marketLoaded
        RemoveHandler LadderPanel.newLadderCreated, AddressOf newLadderCreated
        SyncLock instancesSync
            If instances.ContainsKey(key) AndAlso instances(key) Is Me Then instances.Remove(key)
        End SyncLock
        logDiagnostic(tb, "Ladder conditional bet, selection id:" & selecId.ToString & " finalised.", Nothing)
    End Sub

    Private Sub pricesUpdated()
        Dim fire As Boolean = False
        SyncLock syncObj
            Try
                ' Only the market the bet was set on counts; once the tab shows another market
                ' marketLoaded has already dropped the bet.
                If processed Or tb.currentMarketId <> marketId.ToString Then Exit Sub
                Dim backPrice, layPrice As Decimal
                Call tb.getBestOddsBySelecId(marketId, selecId, backPrice, layPrice)
                If betType = "B" Then
                    ' A zero price means no price is available and must not trigger.
                    fire = backPrice <> 0 And backPrice >= odds
                Else
                    fire = layPrice <> 0 And layPrice <= odds
                End If
                If fire Then processed = True
            Catch ex As Exception
                logDiagnostic(tb, "Error monitoring ladder conditional bet:" & ex.ToString, Nothing)
            End Try
        End SyncLock
        If fire Then
            logDiagnostic(tb, "Ladder conditional bet fired, placing " & betType & " " & stake.ToString & " at " & odds.ToString & ", selection id:" & selecId.ToString, Nothing)
            placeBet()
            dispose()
        End If
    End Sub

    Private Sub placeBet()
        Try
            Dim pb As New PlaceBets
            pb.tabPage = tb
            pb.id = 0
            pb.bidType = betType
            pb.odds = odds.ToString
            pb.stake = stake.ToString
            pb.closeTrade = False
            pb.tickTrade = False
            pb.ausMarket = False
            pb.marketId = tb.currentMarketId
            pb.selecIds = selecId.ToString
            pb.selection = ""
            pb.marketType = ""
            pb.multiBetDescription(0) = "Ladder conditional bet"
            pb.autoBetUpdate = Nothing
            pb.silent = True
            pb.tradingMode = False
            pb.mirrorBet = False
            pb.inPlayBetType = keepBet
            pb.callBack = Nothing
            pb.token = ""
            ' Placement runs on its own thread so the price update is not held up.
            Dim t As New Threading.Thread(AddressOf pb.backLaySelection)
            t.IsBackground = True
            t.Start()
        Catch ex As Exception
            logDiagnostic(tb, "Ladder conditional bet, error placing bet:" & ex.ToString, Nothing)
        End Try
    End Sub

    Private Sub marketLoaded()
        dispose()
    End Sub

    Private Sub newLadderCreated()
        ' A new ladder has no mark yet.
        If Not processed Then updateIndicator(False)
    End Sub

    Private Sub updateIndicator(ByVal clearIndicator As Boolean)
        Try
            Dim oppositeBetType As String
            If betType = "B" Then
                oppositeBetType = "L"
            Else
                oppositeBetType = "B"
            End If
            If clearIndicator Then
                RaiseEvent indicatorUpdated(selecId, marketId, odds, 0, oppositeBetType)
            Else
                RaiseEvent indicatorUpdated(selecId, marketId, odds, stake, oppositeBetType)
            End If
        Catch ex As Exception
            logDiagnostic(tb, "Error updating ladder conditional bet indicator:" & ex.ToString, Nothing)
        End Try
    End Sub
End Class
