' Loads a market into this tab and rebuilds the per-runner state that the grid or ladder view
' draws from. goMarketBackground starts a background thread. That thread gets the market response,
' waits on the shared loadCouponWait gate, and then marshals goMarket onto the UI thread through
' MainForm.Invoke. getMarketDetails fills marketDetails and the market flags, builds a template
' trading row, creates the controls, and sizes every per-runner array to the row or runner count.
' lookupHorseNotes and getSilks then fill those arrays by runner index, so they depend on the
' sizing done in getMarketDetails.
Imports System.IO
Imports System.Threading
Imports IRemoteLib
Imports Microsoft.VisualBasic.Logging
Imports System.Xml
Imports System.Drawing.Drawing2D
Imports RaldadorTraderBF


Partial Public Class betfairTabPage
    Inherits System.Windows.Forms.TabPage

    ''' <summary>
    ''' Resets marketLoadBackgroundWait before the worker starts, so anything waiting on it blocks
    ''' until the worker signals that goMarket has been invoked. The request object carries the
    ''' node, the coupon flag and an optional table of prefetched responses keyed by event id.
    ''' </summary>
    Private Sub goMarketBackground(ByVal marketNode As eventTreeNode, ByVal clearCoupon As Boolean, ByVal getMarketResps As Hashtable)
        Try
            Dim marketLoadBackgroundThread As New System.Threading.Thread(AddressOf getMarketBackgroundThread)
            Dim req As New GoMarketBackgroundRequest
            With req
                marketLoadBackgroundWait.Reset()
                .nde = marketNode
                .clearCoupon = clearCoupon
                .getMarketResps = getMarketResps
            End With
            marketLoadBackgroundThread.IsBackground = True
            marketLoadBackgroundThread.Start(req)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on a background thread and must not touch controls directly. All UI work goes through
    ''' MainForm.Invoke once the market response is in hand.
    ''' </summary>
    Private Sub getMarketBackgroundThread(ByVal req As GoMarketBackgroundRequest)
        Try
            Dim bfUsa As BetfairAPI = New BetfairAPI(True)
            ' A child tab page uses its parent's loadCouponWait, so the parent and its children
            ' share one load gate.
            Dim delegTab As betfairTabPage

            If IsNothing(parentTabPage) Then
                delegTab = Me
            Else
                delegTab = parentTabPage
            End If
            Dim gmResp As GetMarketResp

            ' With no prefetched table, the market is fetched over the network with a 30000
            ' timeout. Otherwise it comes from the table by event id, and a missing key yields
            ' Nothing, which is then passed on to goMarket.
            If IsNothing(req.getMarketResps) Then
                gmResp = bfUsa.getMarket(req.nde.bfEvent.eventId, "en", False, 30000)
            Else
                gmResp = CType(req.getMarketResps.Item(req.nde.bfEvent.eventId), GetMarketResp)
            End If
            Dim d As New goMarketDeleg(AddressOf goMarket)
            ' The five arguments match the goMarketDeleg signature by position: node, clearCoupon,
            ' two False flags, then the response.
            Dim args(4) As Object
            args(0) = req.nde
            args(1) = req.clearCoupon
            args(2) = False
            args(3) = False
            args(4) = gmResp

            ' SyncLock makes each thread's WaitOne and Reset happen as one step, so only one
            ' loader passes the open gate. That loader closes it again, and later loaders block
            ' until it is signalled once more.
            SyncLock delegTab.loadCouponWait
                delegTab.loadCouponWait.WaitOne()
                delegTab.loadCouponWait.Reset()
            End SyncLock
            MainForm.Invoke(d, args)
            marketLoadBackgroundWait.Set()
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Prefixes each runner's name with its CLOTH_NUMBER_ALPHA metadata value plus a dot and a
    ''' space. A cloth number "1A" turns "Runner" into "1A. Runner". The prefix check skips names
    ''' that already start with "1A.", so running this twice does not double the prefix.
    ''' </summary>
    Private Sub fixUSHorseRacingRunnerNames(ByVal marketDetails As Market)
        Try
            Dim clothNumber As String
            For Each mktRunner As Runner In marketDetails.runners
                ' Runners without metadata, or without the cloth key, keep their names unchanged.
                If IsNothing(mktRunner.metaData) Then Continue For
                If IsNothing(mktRunner.metaData.Item("CLOTH_NUMBER_ALPHA")) Then Continue For
                clothNumber = mktRunner.metaData.Item("CLOTH_NUMBER_ALPHA") & "."
                If Mid(mktRunner.name, 1, Len(clothNumber)) <> clothNumber Then
                    mktRunner.name = clothNumber & " " & mktRunner.name
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns "" on success and the response error code when no market comes back. It returns "No
    ''' market" when marketDetails is still empty, and "NET ERROR" when anything throws. With
    ''' fetchMarket False, the existing marketDetails is reused and only the grid rows, arrays and
    ''' lookups are rebuilt.
    ''' </summary>
    Public Function getMarketDetails(ByVal newMarketId As String, ByVal nde As eventTreeNode, ByVal fetchMarket As Boolean, Optional ByVal marketResp As GetMarketResp = Nothing) As String
        Dim historicalMarket As Boolean
        Dim i As Integer
        Dim runnerCount As Integer
        Dim menuPathParts() As String


        Dim sw As New Stopwatch
        sw.Reset()
        sw.Start()
        Try

            If fetchMarket Then
                If Not IsNothing(nde) Then
                    If nde.bfEvent.historicMarket Then
                        historicalMarket = True
                    End If
                End If
                ' In connectionMode 0 the market comes from a caller-supplied response if one is
                ' given. Otherwise it comes from the historical data source for historic nodes, or
                ' from bf with a 30000 timeout.
                If connectionMode = 0 Then
                    If IsNothing(marketResp) Then
                        If Not historicalMarket Then
                            bfGetMarketResp = bf.getMarket(newMarketId, "en", ausMarket, 30000)
                        Else
                            bfGetMarketResp = HistoricalDat.getMarket(nde)
                        End If
                    Else
                        bfGetMarketResp = marketResp
                    End If
                    Try
                        ' Diagnostic logging happens only when an Excel sheet is linked. It has
                        ' its own Try, so a logging failure cannot abort the load.
                        If excelSheet <> "" Then logDiagnostic(Me, "Excel sheet:" & excelSheet & ". Getting market details: " & nde.bfEvent.eventName & " " & Format(nde.bfEvent.startTime, "HH:mm") & ", result:" & bfGetMarketResp.errorCode.ToString, Nothing)
                    Catch ex As Exception

                    End Try

                    marketDetails = bfGetMarketResp.market
                    'if the market isn't available then the market object is empty and getMarketresp.marketId is populated
                    'with the correct marketid.  The market position object contains the position which needs to be invoked 
                    'here again
                    If Not IsNothing(nde) AndAlso Not IsNothing(marketDetails) Then
                        marketDetails.parentEventId = nde.bfEvent.parentId
                    End If
                    ' A missing market returns the exchange error code straight away, and none of
                    ' the flags or arrays below are touched.
                    If IsNothing(marketDetails) Then
                        getMarketDetails = bfGetMarketResp.errorCode.ToString
                        Exit Function
                    Else
                        ' When exchAPI.testError is set, runners are cleared once so the load goes
                        ' through the exception path below. The flag is then reset, so the next
                        ' load proceeds normally.
                        If exchAPI.testError Then
                            marketDetails.runners = Nothing
                            exchAPI.testError = False
                        End If
                        If IsNothing(marketDetails.runners) Then
                            Throw New Exception("marketDetails.runners is nothing")
                        End If
                        IPMarket = marketDetails.turnInPlay

                        If showPlaceMarketSelected Then
                            ' This replaces bfGetMarketResp with the place market response, so the
                            ' market type checks just below read the place market's type.
                            bfGetMarketResp = bf.getMarket(placeMarketId, "en", ausMarket, 30000)
                            placeMarketDetails = bfGetMarketResp.market
                        End If

                        ' Each of the three type flags is set explicitly to True or False, so no
                        ' value is left over from the previous market.
                        If bfGetMarketResp.market.marketType = MarketTypeEnum.A Then
                            asianMarket = True
                        Else
                            asianMarket = False
                        End If

                        If bfGetMarketResp.market.marketType = MarketTypeEnum.R Then
                            rangeMarket = True
                        Else
                            rangeMarket = False
                        End If
                        If bfGetMarketResp.market.marketType = MarketTypeEnum.L Then
                            lineMarket = True
                        Else
                            lineMarket = False
                        End If

                    End If
                Else
                    ' Outside connectionMode 0 only asianMarket is touched here. It is set True
                    ' for type A and otherwise keeps its previous value.
                    If marketDetails.marketType = MarketTypeEnum.A Then asianMarket = True
                End If

                ' ukHorseRacing is only ever set True here, never cleared. It depends on the node
                ' path containing both "\Horse Racing\" and "\GB\".
                If InStr(nde.path, "\Horse Racing\") <> 0 And InStr(nde.path, "\GB\") <> 0 Then
                    ukHorseRacing = True
                End If

                If InStr(nde.path, "\Horse Racing\") <> 0 And InStr(nde.path, "\USA\") <> 0 Then
                    fixUSHorseRacingRunnerNames(marketDetails)
                End If

                'lookups are slowing down market load, so only perform for the event types below
                Select Case compileExchange
                    ' Exchange 1 decides the sport from the market's eventTypeId. Exchanges 2 and
                    ' 3 decide it by substring search in the node path, and also copy the BSP flag
                    ' from the node.
                    Case 1
                        horseRacing = (marketDetails.eventTypeId = 7)
                        greyhoundRacing = (marketDetails.eventTypeId = 4339)
                        golf = (marketDetails.eventTypeId = 3)
                    Case 2, 3
                        If Not IsNothing(nde) Then
                            horseRacing = InStr(nde.path, "Horse Racing") <> 0
                            greyhoundRacing = InStr(nde.path, "Greyhound Racing") <> 0
                            golf = InStr(nde.path, "Golf") <> 0
                            marketDetails.bspMarket = nde.bfEvent.bspMarket
                        Else
                            horseRacing = False
                            greyhoundRacing = False
                            golf = False
                        End If
                End Select

                hasSilks = marketDetails.hasSilks
                isCrossMatched = marketDetails.crossMatching
                nde.bfEvent.isCrossMatched = marketDetails.crossMatching
                ' Year 1 means the display time was left at the DateTime default. The code falls
                ' back to marketTime, converted to local time in connectionMode 0, and then to the
                ' node's start time if that is also unset.
                If Year(marketDetails.marketDisplayTime) = 1 Then
                    'marketdisplaytime hasn't been set on the betdaq market - use marketTime instead
                    If connectionMode = 0 Then
                        eventStart = marketDetails.marketTime.ToLocalTime
                    Else
                        eventStart = marketDetails.marketTime
                    End If
                    If Year(eventStart) = 1 And Not IsNothing(nde) Then eventStart = nde.bfEvent.startTime
                Else
                    If connectionMode = 0 Then
                        eventStart = marketDetails.marketDisplayTime
                    Else
                        eventStart = marketDetails.marketDisplayTime
                    End If
                End If


                marketBaseRate = marketDetails.marketBaseRate

                If ukHorseRacing Then
                    Dim courseName As String

                    ' Builds the lookup key for MainForm.getRaceTime. The code strips "\GB\" and
                    ' "\IRE\", cuts at the first space while keeping that space, and then appends
                    ' the market name. For example, "\GB\Kempton X" plus the name "1m Hcap"
                    ' becomes "Kempton 1m Hcap".
                    courseName = Replace(marketDetails.menuPath, "\GB\", "")
                    courseName = Replace(courseName, "\IRE\", "")
                    Dim pos As Integer = InStr(courseName, " ")
                    If pos <> 0 Then
                        courseName = Mid(courseName, 1, pos)
                    End If
                    courseName = courseName & marketDetails.name
                    predictedRaceTime = MainForm.getRaceTime(courseName)
                Else
                    predictedRaceTime = 0
                End If

                ' Green-up is allowed for market types O and A. A binary market also enables it
                ' further down.
                canGreenUp = (marketDetails.marketType = MarketTypeEnum.O Or marketDetails.marketType = MarketTypeEnum.A)

                ' Resizing without Preserve drops any stake values saved from the previous market.
                ReDim gridToLadderSaveBackStake(0)
                ReDim gridToLadderSaveLayStake(0)

            End If

            If IsNothing(marketDetails) Then
                getMarketDetails = "No market"
                Exit Function
            End If

            ' With no node, the tab's own binaryMarket flag decides green-up instead.
            If Not IsNothing(nde) Then
                If nde.bfEvent.binaryMarket Then
                    canGreenUp = True
                End If
            Else
                If binaryMarket Then canGreenUp = True
            End If

            bspMarket = marketDetails.bspMarket

            'create rows in trading grid
            BetsData.Rows.Clear()

            ' Builds one template row used by createStandardControls. It is sized to the grid's
            ' columns, so betsGridSize must not exceed Columns.Count - 1.
            Dim row2(BetsData.Columns.Count - 1) As Object

            For i = 0 To betsGridSize
                ' Columns 17, 26 and 50 hold booleans: column 17 takes revBetsByDefault and the
                ' other two take False. Columns 7 and 8 take the default back and lay stakes,
                ' column 18 starts at "0", and every other column starts as "".
                If i <> 17 And i <> 26 And i <> 50 Then
                    If i = 7 Or i = 8 Then
                        Select Case i
                            Case 7
                                row2(i) = defaultBackStake
                            Case 8
                                row2(i) = defaultLayStake
                        End Select
                    Else
                        row2(i) = ""
                        If i = 18 Then row2(i) = "0"
                    End If
                Else
                    If i = 17 Then
                        row2(i) = revBetsByDefault
                    Else
                        row2(i) = False
                    End If
                End If
            Next i

            ' Columns 33 to 36 get fixed glyph characters, alternating between two values.
            row2(33) = "ç"
            row2(34) = "è"
            row2(35) = "ç"
            row2(36) = "è"

            runnerCount = marketDetails.runners.Length
            numberOfRunners = runnerCount
            ' With a place market shown, the grid needs a row for every runner in both markets, so
            ' five runners give ten rows.
            If showPlaceMarketSelected Then runnerCount = runnerCount * 2
            'build true menuPath from hierarchy of events
            If Not IsNothing(marketDetails.menuPath) Then

                ' The tab caption uses the last menu path segment. For example, "\Horse
                ' Racing\GB\Kempton" at 14:30 gives "Kempton - 14:30" followed by the event or
                ' market name.
                menuPathParts = Split(marketDetails.menuPath, "\")
                If connectionMode = 0 Then
                    If Not IsNothing(nde) Then
                        currentMarket = menuPathParts(menuPathParts.Length - 1) _
                        & " - " & Format(marketDetails.marketTime, "HH:mm") & " " & nde.bfEvent.eventName
                    Else
                        currentMarket = menuPathParts(menuPathParts.Length - 1) _
                                            & " - " & Format(marketDetails.marketTime, "HH:mm") & " " & marketDetails.name
                    End If

                    ' binaryMarketName is only updated in connectionMode 0.
                    binaryMarketName = marketDetails.name
                Else
                    currentMarket = menuPathParts(menuPathParts.Length - 1) _
                      & " - " & Format(marketDetails.marketTime, "HH:mm") & " " & marketDetails.name
                End If
            ElseIf Not IsNothing(nde) Then
                ' Without a menu path, the caption is built from the node's venue, start time and
                ' event name.
                currentMarket = nde.bfEvent.venue & " - " & Format(nde.bfEvent.startTime, "HH:mm") & " " & nde.bfEvent.eventName
            End If
            Text = currentMarket
            ' Asian markets are never shown in the ladder layout. The layout is forced to Grid,
            ' and the two menu checks are flipped to match.
            If asianMarket And betfairInterfaceType = LayoutType.Ladder Then
                betfairInterfaceType = LayoutType.Grid
                MainForm.MenuItem41.Checked = True
                MainForm.MenuItem42.Checked = False
            End If
            ' Every per-runner array is first shrunk to one empty element while the controls are
            ' rebuilt. This drops the previous market's data before the arrays are sized for this
            ' market.
            ReDim priceColY(0)
            ReDim priceColHeight(0)

            ReDim gridProfit(0)
            ReDim gridLiability(0)
            ReDim gridNrWinners(0)
            ReDim gridUnmatched(0)
            ReDim gridHiddenRow(0)
            ReDim dutchPL(0)
            ReDim dutchHedge(0)
            'holds notes for runners
            ReDim horseNotesFlag(0)
            ReDim horseNotesText(0)
            ReDim gridSaveBackStake(0)
            ReDim gridSaveLayStake(0)
            ReDim silksDesc(0)
            ReDim horseForm(0)
            ReDim horsePastForm(0)
            ReDim daysSinceLastRun(0)
            ReDim trainer(0)
            ReDim owner(0)
            ReDim jockey(0)
            ReDim ageWeight(0)
            ReDim bred(0)
            ReDim dam(0)
            ReDim sire(0)
            ReDim damSire(0)
            ReDim colourSex(0)
            ReDim officialRating(0)
            ReDim forecastPrice(0)
            ReDim jockeyClaim(0)
            ReDim wearing(0)
            ReDim stallDraw(0)
            ReDim matchedWeights(0)
            ReDim silksURL(0)
            ReDim gridLastTradedPrice(0)
            ReDim gridLastTradedIncrease(0)
            ReDim layToBackMatchedOdds(0)

            ReDim toteDividend(0)
            ReDim toteDividend1(0)
            ReDim toteDividend2(0)

            ReDim toteDividendStatus(0)
            ReDim toteDividendStatus2(0)

            If betfairInterfaceType = LayoutType.Grid Then
                createStandardControls(runnerCount, row2)
            Else
                createLadderControls()
            End If

            Dim bidx As Integer
            ' In the grid the arrays follow the row count, which includes any place market rows.
            ' In the ladder they follow the runner count. Either way, index i means the same
            ' runner or row in every array.
            If betfairInterfaceType = LayoutType.Grid Then
                bidx = BetsData.Rows.Count - 1
            Else
                bidx = marketDetails.runners.Length - 1
            End If
            ' ReDim without Preserve leaves each array at its default values. lookupHorseNotes and
            ' getSilks fill them afterwards.
            ReDim priceColY(bidx)
            ReDim priceColHeight(bidx)
            ReDim gridProfit(bidx)
            ReDim gridLiability(bidx)
            ReDim gridNrWinners(bidx)
            ReDim gridUnmatched(bidx)
            ReDim gridHiddenRow(bidx)
            ReDim dutchPL(bidx)
            ReDim dutchHedge(bidx)
            ReDim horseNotesFlag(bidx)
            ReDim horseNotesText(bidx)
            ReDim gridSaveBackStake(bidx)
            ReDim gridSaveLayStake(bidx)
            ReDim silksDesc(bidx)
            ReDim horseForm(bidx)
            ReDim horsePastForm(bidx)
            ReDim daysSinceLastRun(bidx)
            ReDim trainer(bidx)
            ReDim owner(bidx)
            ReDim jockey(bidx)
            ReDim ageWeight(bidx)
            ReDim bred(bidx)
            ReDim dam(bidx)
            ReDim sire(bidx)
            ReDim damSire(bidx)
            ReDim colourSex(bidx)
            ReDim officialRating(bidx)
            ReDim forecastPrice(bidx)
            ReDim jockeyClaim(bidx)
            ReDim wearing(bidx)
            ReDim stallDraw(bidx)
            ReDim matchedWeights(bidx)
            ReDim silksURL(bidx)
            ReDim gridLastTradedPrice(bidx)
            ReDim gridLastTradedIncrease(bidx)
            ReDim layToBackMatchedOdds(bidx)

            ReDim toteDividend(bidx)
            ReDim toteDividend1(bidx)
            ReDim toteDividend2(bidx)

            ReDim toteDividendStatus(bidx)
            ReDim toteDividendStatus2(bidx)


            'get notes for horse names
            If horseRacing Or greyhoundRacing Or golf Then lookupHorseNotes()

            numberOfWinners = marketDetails.numberOfWinners
            nonRunnerCount = 0
            ' Suspended and closed are read from the same market status, so at most one of them is
            ' True.
            marketSuspended = (marketDetails.marketStatus = MarketStatusEnum.SUSPENDED)
            marketClosed = (marketDetails.marketStatus = MarketStatusEnum.CLOSED)
            closedMarketRefreshed = False
            'clear stop loss market selection
            stopLossSelection.Items.Clear()
            selecIdNames.Clear()
            ' Maps the key "selectionId_handicap" to the runner's index; for example, selection
            ' 123 with handicap 0 becomes "123_0". A duplicate key makes Hashtable.Add throw,
            ' which ends the load as "NET ERROR".
            runnerSelecIdOrder = New Hashtable
            For i = 0 To marketDetails.runners.Length - 1
                If Not IsNothing(marketDetails.runners(i)) Then
                    stopLossSelection.Items.Add(marketDetails.runners(i).name)
                    selecIdNames.Add(marketDetails.runners(i).selectionId.ToString + "_" + marketDetails.runners(i).handicap.ToString, marketDetails.runners(i).name)
                    runnerSelecIdOrder.Add(marketDetails.runners(i).selectionId.ToString + "_" + marketDetails.runners(i).handicap.ToString, i)
                End If
            Next

            ' Removed runners are added only to the name lookup, not to the index map or the
            ' stop-loss list, because they have no row in the grid.
            For i = 0 To marketDetails.removedRunners.Length - 1
                If Not IsNothing(marketDetails.removedRunners(i)) Then
                    selecIdNames.Add(marketDetails.removedRunners(i).selectionId.ToString + "_" + marketDetails.removedRunners(i).handicap.ToString, marketDetails.removedRunners(i).name)
                End If
            Next


            currentMarketNode = nde
            Dim m As String = currentMarketNode.path
            m = m.ToUpper()
            ' The path is upper-cased first so the prefix checks ignore case. Race status needs
            ' one of the listed racing prefixes and the displayRaceStatus setting.
            If (InStr(m, "HORSE RACING\GB") <> 0 Or InStr(m, "HORSE RACING\IRE") <> 0 Or InStr(m, "GREYHOUND RACING\GB") _
                        <> 0 Or InStr(m, "GREYHOUND RACING\SIS") <> 0 Or InStr(m, "GREYHOUND RACING\TRP") <> 0 Or InStr(m, "GREYHOUND RACING\RPGTV") <> 0 Or InStr(m, "GREYHOUND RACING\IRE") <> 0) _
                        And My.Settings.displayRaceStatus Then
                raceStatusAvailable = True
            Else
                raceStatusAvailable = False
            End If

            raceStatus = ""

            ' The line market parameters are copied for every market, whatever its type.
            lineMarketMinUnit = marketDetails.minUnitValue 'double
            lineMarketMaxUnit = marketDetails.maxUnitValue 'double
            lineMarketInterval = marketDetails.interval 'double
            lineMarketUnit = marketDetails.marketUnit 'string

            If betfairInterfaceType = LayoutType.Grid Then
                ' The grid gets the closed and suspended flags before initGrid, so the grid is
                ' initialised with the current status.
                gridInterface.marketClosed = (marketDetails.marketStatus = MarketStatusEnum.CLOSED)
                gridInterface.marketSuspended = (marketDetails.marketStatus = MarketStatusEnum.SUSPENDED)
                gridInterface.initGrid()
            End If

            ' A child tab asks its parent to relayout, since the parent owns the table layout.
            If IsNothing(parentTabPage) Then
                resizeTableLayout()
            Else
                parentTabPage.resizeTableLayout()
            End If

            sw.Stop()
        Catch ex As Exception
            ' Any failure in the load is logged here and returned as "NET ERROR". The Excel log
            ' has its own Try because nde may be the cause of the failure.
            logDiagnostic(Me, "Error getting market details. " & ex.ToString(), Nothing)
            Try
                If excelSheet <> "" Then logExcelDiagnostic("Excel sheet:" & excelSheet & ". Problem getting market details: " & nde.bfEvent.eventName & " " & Format(nde.bfEvent.startTime, "HH:mm") & ", error message:" & ex.ToString())
            Catch ex2 As Exception

            End Try
            getMarketDetails = "NET ERROR"
            Exit Function
        End Try

        getMarketDetails = ""
    End Function

    ''' <summary>
    ''' Loads saved notes for the current sport and exchange into horseNotesFlag and horseNotesText,
    ''' indexed by runner position. The arrays must already be sized for the market. If more than
    ''' one sport flag is set, golf wins over greyhound and greyhound over horse racing. With no
    ''' flag set, or compileExchange outside 1 to 3, the path stays "" and no file is read, so the notes are
    ''' only cleared.
    ''' </summary>
    Public Sub lookupHorseNotes()

        Try
            Dim x As New XmlDocument
            Dim fn As String = ""

            If horseRacing Then
                Select Case compileExchange
                    Case 1
                        fn = My.Settings.horseNotesFolder + "\BA_Horse_Notes.xml"
                    Case 2
                        fn = My.Settings.horseNotesFolder + "\BA_Betdaq_Horse_Notes.xml"
                    Case 3
                        fn = My.Settings.horseNotesFolder + "\BA_Valrenia_Horse_Notes.xml"
                End Select
            End If

            If greyhoundRacing Then
                Select Case compileExchange
                    Case 1
                        fn = My.Settings.horseNotesFolder + "\BA_Greyhound_Notes.xml"
                    Case 2
                        fn = My.Settings.horseNotesFolder + "\BA_Betdaq_Greyhound_Notes.xml"
                    Case 3
                        fn = My.Settings.horseNotesFolder + "\BA_Valrenia_Greyhound_Notes.xml"
                End Select
            End If

            If golf Then
                Select Case compileExchange
                    Case 1
                        fn = My.Settings.horseNotesFolder + "\BA_Golf_Notes.xml"
                    Case 2
                        fn = My.Settings.horseNotesFolder + "\BA_Betdaq_Golf_Notes.xml"
                    Case 3
                        fn = My.Settings.horseNotesFolder + "\BA_Valrenia_Golf_Notes.xml"
                End Select
            End If

            Dim i As Integer
            ' Notes are cleared for every runner before the file is read, so runners with no
            ' match, or a missing file, end up with no note.
            For i = 0 To horseNotesFlag.Length - 1
                horseNotesFlag(i) = False
                horseNotesText(i) = ""
            Next

            If System.IO.File.Exists(fn) Then
                x.Load(fn)
                Dim node As XmlNode
                node = x.DocumentElement
                Dim element As XmlElement
                For Each element In node.ChildNodes 'runner element

                    For i = 0 To marketDetails.runners.Length - 1 'cycle through runners in market
                        ' Each XML element's first child holds the name and its second child holds
                        ' the note. Names are compared in upper case after Notes.cleanName on the
                        ' runner. Only the first matching runner takes the note, and a later
                        ' element for the same runner overwrites an earlier one.
                        If Notes.cleanName(marketDetails.runners(i).name).ToUpper = element.ChildNodes(0).InnerText.ToUpper Then
                            horseNotesFlag(i) = True
                            horseNotesText(i) = element.ChildNodes(1).InnerText
                            Exit For
                        End If
                    Next

                Next
            End If

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Copies silks and form data from refreshSilksObj into the per-runner arrays. In the grid view
    ''' the matching is by each row's selectionId; in the ladder view it is by runner order. If
    ''' there is no object, or the refresh failed, nothing changes.
    ''' </summary>
    Public Sub getSilks()
        Try
            'apply values in refreshSilksObj to forms data structures.

            If IsNothing(refreshSilksObj) Then Exit Sub

            If refreshSilksObj.refreshError Then
                'no silks
                Exit Sub
            End If

            Dim i As Integer
            Dim idx As Integer
            Dim j As Integer


            If betfairInterfaceType = LayoutType.Grid Then
                If showSilksPref Then
                    ' For each grid row, the code finds the silks entry with the same selection
                    ' id. It records the row number in silkIndex so later updates can go straight
                    ' to that row, and rows with no match keep their current values.
                    For i = 0 To BetsData.Rows.Count - 1
                        idx = -1
                        For j = 0 To refreshSilksObj.selecId.Length - 1
                            If Val(BetsData.Rows.Item(i).Item("selectionId").ToString) = refreshSilksObj.selecId(j) Then
                                idx = j
                                refreshSilksObj.silkIndex(j) = i
                                Exit For
                            End If
                        Next
                        If idx <> -1 Then
                            silksDesc(i) = refreshSilksObj.silksDesc(idx)
                            horseForm(i) = refreshSilksObj.horseForm(idx)
                            horsePastForm(i) = refreshSilksObj.horsePastForm(idx)
                            daysSinceLastRun(i) = refreshSilksObj.daysSinceLastRun(idx)
                            jockey(i) = refreshSilksObj.jockey(idx)
                            trainer(i) = refreshSilksObj.trainer(idx)
                            owner(i) = refreshSilksObj.owner(idx)
                            ageWeight(i) = refreshSilksObj.ageWeight(idx)
                            bred(i) = refreshSilksObj.bred(idx)
                            dam(i) = refreshSilksObj.dam(idx)
                            sire(i) = refreshSilksObj.sire(idx)
                            damSire(i) = refreshSilksObj.damSire(idx)
                            colourSex(i) = refreshSilksObj.colourSex(idx)
                            officialRating(i) = refreshSilksObj.officialRating(idx)
                            forecastPrice(i) = refreshSilksObj.forecastPrice(idx)
                            jockeyClaim(i) = refreshSilksObj.jockeyClaim(idx)
                            wearing(i) = refreshSilksObj.wearing(idx)
                            stallDraw(i) = refreshSilksObj.stallDraw(idx)
                            silksURL(i) = refreshSilksObj.silksURL(idx)
                            ' The race card number is wrapped in NumericString, presumably so the
                            ' column sorts as a number.
                            BetsData.Rows(i).Item("raceCardNo") = New NumericString(refreshSilksObj.raceCardNo(idx))
                        End If
                    Next
                    ' Cells are refreshed and silksUpdated is raised only after every row has been
                    ' copied.
                    If Not IsNothing(gridInterface) Then gridInterface.refreshCells()
                    RaiseEvent silksUpdated()
                End If
            Else
                If My.Settings.showSilksOnLadder Then
                    If Not IsNothing(ladderRunnerSilks) Then
                        ' Ladder silk images are assigned by position. Ladder slot i takes the
                        ' image for runner i, so the ladder slots must not outnumber the runners.
                        For i = 0 To ladderRunnerSilks.Length - 1
                            ladderRunnerSilks(i).Image = refreshSilksObj.getSilkImage(marketDetails.runners(i).selectionId)
                        Next
                    End If
                    ' The ladder view only shows jockey, trainer and stall draw, so only those
                    ' three fields are copied.
                    For i = 0 To marketDetails.runners.Length - 1
                        idx = -1
                        For j = 0 To refreshSilksObj.selecId.Length - 1
                            If marketDetails.runners(i).selectionId = refreshSilksObj.selecId(j) Then
                                idx = j
                                refreshSilksObj.silkIndex(j) = i
                                Exit For
                            End If
                        Next
                        If idx <> -1 Then
                            jockey(i) = refreshSilksObj.jockey(idx)
                            trainer(i) = refreshSilksObj.trainer(idx)
                            stallDraw(i) = refreshSilksObj.stallDraw(idx)
                        End If
                    Next
                    RaiseEvent silksUpdated()
                End If
            End If


        Catch ex As Exception
            ' Errors are logged rather than rethrown, so a silks failure never interrupts the
            ' market display.
            logDiagnostic(Me, ex.ToString(), Nothing)
        End Try

    End Sub

End Class
