' Builds and fills the ladder screen of a market tab, and handles clicks on its per-runner summary
' controls. createStandardControls adds one BetsData row per runner, or a win row and a place row
' per runner when the place market is shown. createLadderControls lays out the ladder panels, the
' header buttons and a summary row of labels for every runner in marketDetails.runners, and sizes
' the ladderRunner arrays to match. showLadderRunnerPrices writes into those arrays by runner
' index, so it relies on createLadderControls having run first for the same marketDetails. The
' click handlers read the runner index from each control's Tag or label index and pass it on.
Option Explicit On
Option Strict Off
Imports System.IO

Partial Public Class betfairTabPage
    Inherits TabPage

    ''' <summary>
    ''' Fills BetsData with r rows. With showPlaceMarketSelected, even rows are win rows and odd
    ''' rows are the place row of the same runner: for r = 4, row 0 is runner 0 (c = 0), row 1 is
    ''' its place row, row 2 is runner 1 (c = 1) and row 3 is that runner's place row. Without the
    ''' place market, c follows i, so row i is runner i.
    ''' </summary>
    Private Sub createStandardControls(ByVal r As Integer, ByVal row As Object)
        Try
            Dim i As Integer
            Dim selId As Integer
            Dim c As Integer
            Dim placeIdx As Integer
            Dim placeRunnerIdx As Integer

            createPricesControls(r)
            ' c starts at -1 so that the first increment makes it 0 for row 0.
            c = -1
            For i = 0 To r - 1
                If showPlaceMarketSelected Then
                    If i Mod 2 = 0 Then
                        c += 1
                    Else
                        ' An odd row keeps c from the win row before it, and remembers that
                        ' runner's selectionId so that the place runner can be found by id below.
                        selId = marketDetails.runners(c).selectionId
                    End If
                Else
                    c += 1
                End If
                ' Only the first column is given a value when the row is added, so these columns
                ' must accept nulls until they are set further down.
                BetsData.Columns("SelectionId").AllowDBNull = True
                BetsData.Columns("handicap").AllowDBNull = True
                BetsData.Rows.Add(New Object() {row})
                ' Rows(i) is the row just added only if BetsData held no rows before this loop.
                BetsData.Rows(i)("index") = i
                BetsData.Rows(i)("customSortIndex") = i
                BetsData.Rows(i)("updated") = True
                If revBetsByDefault Then
                    BetsData.Rows(i)("Reverse Bet") = True
                Else
                    BetsData.Rows(i)("Reverse Bet") = False
                End If
                BetsData.Rows(i)("Dutch") = False
                ' A non-zero handicap puts the line into the name, as in "Name 1.5". asianMarket
                ' is overwritten on every row, so after the loop it reflects only the last row
                ' processed.
                If marketDetails.runners(c).handicap <> 0 Then
                    BetsData.Rows(i)("Selection") = marketDetails.runners(c).name & " " & marketDetails.runners(c).handicap
                    asianMarket = True
                Else
                    If showPlaceMarketSelected = False Then
                        BetsData.Rows(i)("Selection") = marketDetails.runners(c).name
                    Else
                        If i Mod 2 <> 0 Then
                            ' If no place runner has the remembered selectionId, placeRunnerIdx
                            ' stays 0 and the row takes the first place runner.
                            placeRunnerIdx = 0
                            For placeIdx = 0 To placeMarketDetails.runners.Length - 1
                                If placeMarketDetails.runners(placeIdx).selectionId = selId Then
                                    placeRunnerIdx = placeIdx
                                    Exit For
                                End If
                            Next
                            BetsData.Rows(i)("Selection") = placeMarketDetails.runners(placeRunnerIdx).name & " (place)"
                        Else
                            BetsData.Rows(i)("Selection") = marketDetails.runners(c).name
                        End If
                    End If
                    asianMarket = False
                End If
                If Not showPlaceMarketSelected Then
                    BetsData.Rows(i)("SelectionID") = marketDetails.runners(c).selectionId
                    BetsData.Rows(i)("MarketID") = marketDetails.marketId
                    BetsData.Rows(i)("MarketType") = marketDetails.marketType
                    BetsData.Rows(i)("SubMarket") = marketDetails.runners(c).handicap
                    BetsData.Rows(i)("handicap") = marketDetails.runners(c).handicap
                    BetsData.Rows(i)("backAlternativeStake") = altBackStake
                    BetsData.Rows(i)("lay1000") = layAt1000Stake
                    BetsData.Rows(i)("Back Stake") = defaultBackStake
                    BetsData.Rows(i)("Lay Stake") = defaultLayStake
                Else
                    ' Place rows use the place market's id, type and selection, with SubMarket and
                    ' handicap fixed at 1. Win rows in place mode take the same values as rows in
                    ' win-only mode.
                    If i Mod 2 <> 0 Then
                        BetsData.Rows(i)("SelectionID") = placeMarketDetails.runners(placeRunnerIdx).selectionId
                        BetsData.Rows(i)("MarketID") = placeMarketDetails.marketId
                        BetsData.Rows(i)("MarketType") = placeMarketDetails.marketType
                        BetsData.Rows(i)("SubMarket") = 1
                        BetsData.Rows(i)("handicap") = 1
                        BetsData.Rows(i)("backAlternativeStake") = altBackStake
                        BetsData.Rows(i)("lay1000") = layAt1000Stake
                        BetsData.Rows(i)("Back Stake") = defaultBackStake
                        BetsData.Rows(i)("Lay Stake") = defaultLayStake
                    Else
                        BetsData.Rows(i)("SelectionID") = marketDetails.runners(c).selectionId
                        BetsData.Rows(i)("MarketID") = marketDetails.marketId
                        BetsData.Rows(i)("MarketType") = marketDetails.marketType
                        BetsData.Rows(i)("SubMarket") = marketDetails.runners(c).handicap
                        BetsData.Rows(i)("handicap") = marketDetails.runners(c).handicap
                        BetsData.Rows(i)("backAlternativeStake") = altBackStake
                        BetsData.Rows(i)("lay1000") = layAt1000Stake
                        BetsData.Rows(i)("Back Stake") = defaultBackStake
                        BetsData.Rows(i)("Lay Stake") = defaultLayStake
                    End If
                End If
            Next
            ' Called only once every row and its stakes exist.
            highlightGridPresetStakes()
        Catch ex As Exception
            ' The error is logged and rows already added stay in the table.
            logDiagnostic(Me, "createStandardControls:" & ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Raised with the label's clickedZone less one and its idx; any exception, including a sender
    ''' that is not a LadderRunnerLabel, is ignored.
    ''' </summary>
    Private Sub selectLadderRunner(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim labSender As LadderRunnerLabel
            labSender = CType(sender, LadderRunnerLabel)
            RaiseEvent ladderRunnerSelected(labSender.clickedZone - 1, labSender.idx)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The Tag is the runner index set when the chart picture was created; it is read late-bound,
    ''' which Option Strict Off allows, and converted with Val and CInt.
    ''' </summary>
    Private Sub ladderChartSelected(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ladderChartClick(CInt(Val(sender.tag)))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The Tag is the runner index that createLadderControls puts on the "C" label.
    ''' </summary>
    Private Sub ladderStopLossSelected(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            conditionalBetColClicked(CInt(sender.tag))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' One runner's row of the ladder screen's summary: its profit (as its ladder shows it), best
    ''' back and lay price, last price matched and total matched, from its runnerInfo record split
    ''' as pricesUpdated splits it.
    ''' </summary>
    Private Sub showLadderRunnerPrices(ByVal runnerData() As String, ByVal backData() As String, ByVal layData() As String)
        Try
            ' The ladderRunner arrays have one slot per runner of marketDetails, so i indexes
            ' both. The loop stops at the first runner whose selectionId, as text, equals
            ' runnerData(0).
            For i As Integer = 0 To ladderRunnerBackOdds.Length - 1
                If marketDetails.runners(i).selectionId.ToString = runnerData(0) Then
                    ' The key joins the selection id and the handicap, so selection 47 with
                    ' handicap 0 is looked up as "47_0".
                    Dim pl As Object = refreshBetsObj.marketProfitAndLossBySelecId(runnerData(0) & "_" & marketDetails.runners(i).handicap.ToString)
                    ' Without a profit-and-loss entry the label keeps its earlier text. Zero shows
                    ' green, and only a negative ifWin shows red.
                    If Not IsNothing(pl) Then ladderRunnerProfit(i).Text = Format(pl.ifWin, "0.00") : ladderRunnerProfit(i).ForeColor = If(pl.ifWin < 0, Color.Red, Color.Green)
                    ladderRunnerBackOdds(i).Text = backData(0)
                    ladderRunnerLayOdds(i).Text = layData(0)
                    ' runnerData(3) fills the last-matched column and runnerData(2) fills the
                    ' total-matched column, both shown to two decimals.
                    ladderRunnerLastMatched(i).Text = Format(getVal(runnerData(3)), "0.00")
                    ladderRunnerTotalMatched(i).Text = Format(getVal(runnerData(2)), "0.00")
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the whole ladder screen: it removes the previous price controls, adds one ladder
    ''' panel per shown runner and a left-hand summary row per runner, then adds the header buttons
    ''' and labels. Every control is created on each call, so the ladderRunner arrays and header
    ''' fields end up holding only the new controls.
    ''' </summary>
    Public Sub createLadderControls()
        Try
            Dim ladd As myLadderGrid = Nothing
            Dim panel As LadderPanel = Nothing

            ' Paired with ResumeDrawing in Finally, so drawing resumes even when building fails
            ' part way.
            SuspendDrawing(Me)
            ' Both bitmaps are embedded resources of the running executable, named with the
            ' appNameSpace prefix.
            Dim a As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(Application.ExecutablePath)
            Dim imgStream As Stream = a.GetManifestResourceStream(appNameSpace & ".Chart.bmp")
            Dim refreshStream As Stream = a.GetManifestResourceStream(appNameSpace & ".refresh.bmp")
            Dim maxLadders As Byte = My.Settings.NrLadders
            Dim i As Integer
            Dim x As Byte
            Dim chartPic As PictureBox
            ' The number of ladders is capped at the runner count: with NrLadders 4 and 3 runners,
            ' 3 ladders are built.
            If marketDetails.runners.Length < maxLadders Then maxLadders = CByte(marketDetails.runners.Length)
            pricesPanel.AutoScroll = True
            centreAllLaddersButton = New MyButton
            centreAllLaddersAtButton = New MyButton
            If My.Settings.quickPickAboveMarketsTree = True Then
                pricesHeaderPanel.Height = 45
            Else
                pricesHeaderPanel.Height = 84
            End If
            ' All three flags are needed; the same test later places racingPostInfo and widens the
            ' matched column.
            If greyhoundRacing And My.Settings.showGreyhoundInfo And enableGreyhoundInfo Then
                racingPostInfo = New GreyhoundInfo(currentMarket, eventStart, Me)
            End If
            ' The old controls must be gone before laddersContainer is added to the content panel
            ' again.
            removePricesControls()
            ' 800 is only a starting value; it is replaced once the ladder widths are known.
            laddersContainer.splitterDistance = 800
            laddersContainer.splitterWidth = 3
            laddersContainer.Height = pricesPanel.ContentPanel.Height - 20
            laddersContainer.Width = 2000
            pricesPanel.ContentPanel.Controls.Add(laddersContainer)
            ' As the pop-up ladder does: no price update while the ladders are built (their panel is
            ' set only below); they centre on the first prices once they are in place.
            laddersBeingCreated = True
            ' Each panel is placed at (x - 1) times the grid width, so grids 200 wide sit at 0,
            ' 200 and 400. If maxLadders is 0 the loop is skipped, panel stays Nothing, and the
            ' splitter line below throws into the Catch.
            For x = 1 To maxLadders
                ladd = New myLadderGrid(Me, False)
                ladd.binaryMarket = binaryMarket
                panel = New LadderPanel(x - 1, ladd, Me, x - 1, pricesPanel.Height - 20, (x - 1) * ladd.Width, 0, False, False)
                ' The setting replaces the panel width only when it differs from its type's
                ' default value.
                If My.Settings.ladderInterfaceLadderWidth <> Nothing Then
                    panel.Width = My.Settings.ladderInterfaceLadderWidth
                End If
                laddersContainer.panel1.Controls.Add(panel)
                ladd.parentPanel = panel
            Next
            laddersBeingCreated = False
            ' Centring is requested only after every panel is in place and laddersBeingCreated is
            ' False again.
            For Each p As LadderPanel In laddersContainer.panel1.Controls
                p.lGrid.centerLadder = True
            Next
            ' Uses the last panel's width for every ladder, plus 5: three panels 220 wide give
            ' 665.
            laddersContainer.splitterDistance = panel.Width * maxLadders + 5
            ladderToGridButton = New MyButton
            ladderToGridButton.Text = "Grid interface"
            ladderToGridButton.Width = 100
            ladderToGridButton.Height = 20
            ladderToGridButton.Top = 3
            ladderToGridButton.Left = 10
            pricesHeaderRightPanel.Controls.Add(ladderToGridButton)
            centreAllLaddersButton.Text = "Centre all"
            centreAllLaddersButton.Left = 10
            centreAllLaddersButton.Top = 24
            centreAllLaddersButton.Width = 70
            centreAllLaddersButton.Height = 22
            pricesHeaderRightPanel.Controls.Add(centreAllLaddersButton)
            centreAllLaddersAtButton.Text = "Centre all @ " & My.Settings.centreLadderAtOdds.ToString
            centreAllLaddersAtButton.Left = 90
            centreAllLaddersAtButton.Top = 24
            centreAllLaddersAtButton.Width = 110
            centreAllLaddersAtButton.Height = 22
            pricesHeaderRightPanel.Controls.Add(centreAllLaddersAtButton)
            ' The pop-up and X/M buttons are not created here; they are placed in a chain to the
            ' right of "Centre all @", 5 pixels apart.
            popupLadderButton.Left = centreAllLaddersAtButton.Right + 5
            popupLadderButton.Top = 24
            popupLadderButton.Width = 70
            popupLadderButton.Height = 22
            popupLadderButton.Text = "Pop-up"
            pricesHeaderRightPanel.Controls.Add(popupLadderButton)
            ladderXMButton.Left = popupLadderButton.Right + 5
            ladderXMButton.Top = 22
            ladderXMButton.Width = 22
            ladderXMButton.Height = 22
            ladderXMButton.Text = "X" & vbLf & "M"
            ladderXMButton.Font = New Font("Arial", 7)
            ladderXMButton.twoTone = True
            ladderXMButton.BackColor = Color.LightGray
            pricesHeaderRightPanel.Controls.Add(ladderXMButton)
            If My.Settings.displayThrottleOnLadder Then
                Dim thrLabel As New Label
                thrLabel.Text = "Throttle limit"
                thrLabel.AutoSize = True
                thrLabel.Left = 660
                thrLabel.Top = 15
                pricesHeaderRightPanel.Controls.Add(thrLabel)
                throttleUpDown.Width = 60
                throttleUpDown.Height = 25
                throttleUpDown.Left = 725
                throttleUpDown.Top = 13
                pricesHeaderRightPanel.Controls.Add(throttleUpDown)
            End If
            ' lastColWidth is the left margin of the summary columns. condBetColSep adds 30 pixels
            ' to every column right of the "C" column when conditional bets are shown, so back
            ' odds start at 285 instead of 255.
            Dim lastColWidth As Integer = 5
            Dim condBetColSep As Integer
            If My.Settings.conditionalBetsVisible Then
                condBetColSep = 30
            Else
                condBetColSep = 0
            End If

            Dim profitLabel As New Windows.Forms.Label()
            profitLabel.Text = "Profit"
            profitLabel.AutoSize = True
            profitLabel.Left = lastColWidth
            profitLabel.Top = 0
            laddersContainer.panel2.Controls.Add(profitLabel)

            Dim lastPriceLabel As New Windows.Forms.Label()
            lastPriceLabel.Text = "Last price"
            lastPriceLabel.AutoSize = True
            ' The header Left values match the Left values of the columns under them (360 for last
            ' price, 415 for total matched), including the same offsets.
            lastPriceLabel.Left = 360 + lastColWidth + condBetColSep
            lastPriceLabel.Top = 0
            laddersContainer.panel2.Controls.Add(lastPriceLabel)

            Dim volLabel As New Windows.Forms.Label()
            volLabel.Text = "Total matched"
            volLabel.AutoSize = True
            volLabel.Left = 415 + lastColWidth + condBetColSep
            volLabel.Top = 0
            laddersContainer.panel2.Controls.Add(volLabel)
            ' The container uses this right edge when resizing; the greyhound panel needs 50
            ' pixels more.
            laddersContainer.matchedLabelRight = volLabel.Right
            If greyhoundRacing And My.Settings.showGreyhoundInfo And enableGreyhoundInfo Then laddersContainer.matchedLabelRight += 50
            laddersContainer.resizeWidth()

            ladderBackPercLabel = New Windows.Forms.Label
            ladderLayPercLabel = New Windows.Forms.Label
            ladderBackPercLabel.Top = 2
            ' Placed above the back and lay odds columns at the same offsets of 250 and 305.
            ladderBackPercLabel.Left = 250 + lastColWidth + condBetColSep
            ladderBackPercLabel.Width = 50
            ladderBackPercLabel.Height = 20
            ladderBackPercLabel.TextAlign = ContentAlignment.MiddleCenter
            ladderLayPercLabel.Top = 2
            ladderLayPercLabel.Left = 305 + lastColWidth + condBetColSep
            ladderLayPercLabel.Width = 50
            ladderLayPercLabel.Height = 20
            ladderLayPercLabel.TextAlign = ContentAlignment.MiddleCenter
            laddersContainer.panel2.Controls.Add(ladderBackPercLabel)
            laddersContainer.panel2.Controls.Add(ladderLayPercLabel)

            ' Runs over every runner, not only those with a ladder. ReDim Preserve grows each
            ' array by one on each pass, so after the loop index i of every array matches
            ' marketDetails.runners(i). ladderRunnerStopLoss(i) stays Nothing when conditional
            ' bets are hidden, and ladderRunnerSilks(i) stays Nothing when silks are not shown.
            For i = 0 To marketDetails.runners.Length - 1
                ReDim Preserve ladderRunnerName(i)
                ReDim Preserve ladderRunnerUpdated(i)
                ReDim Preserve ladderRunnerProfit(i)
                ReDim Preserve ladderRunnerBackOdds(i)
                ReDim Preserve ladderRunnerLayOdds(i)
                ReDim Preserve ladderRunnerLastMatched(i)
                ReDim Preserve ladderRunnerTotalMatched(i)
                ReDim Preserve ladderRunnerChart(i)
                ReDim Preserve ladderRunnerStopLoss(i)
                ReDim Preserve ladderRunnerSilks(i)

                'Add Chart pictures to Ladder Interface
                chartPic = New PictureBox
                chartPic.Width = 23
                chartPic.Height = 20
                chartPic.Left = 65 + lastColWidth
                ' Rows are 25 pixels apart, starting below the header row: runner 2 sits at 75.
                chartPic.Top = (i * 25) + 25
                chartPic.Image = Image.FromStream(imgStream)
                ' ladderChartSelected reads this index back from the Tag.
                chartPic.Tag = i
                laddersContainer.panel2.Controls.Add(chartPic)
                AddHandler chartPic.Click, AddressOf ladderChartSelected

                'add stoploss labels
                If My.Settings.conditionalBetsVisible Then
                    Dim slLabel As New Windows.Forms.Label()
                    slLabel.Width = 23
                    slLabel.Height = 20
                    slLabel.Left = 95 + lastColWidth
                    slLabel.Top = (i * 25) + 25
                    slLabel.Text = "C"
                    slLabel.BackColor = Color.White
                    slLabel.ForeColor = Color.Red
                    slLabel.TextAlign = ContentAlignment.MiddleCenter
                    slLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
                    slLabel.Tag = i
                    laddersContainer.panel2.Controls.Add(slLabel)
                    AddHandler slLabel.Click, AddressOf ladderStopLossSelected
                    ladderRunnerStopLoss(i) = slLabel
                End If

                'Add Runner Names to Ladder Interface
                Dim label As LadderRunnerLabel = New LadderRunnerLabel(i)
                If binaryMarket = False Then
                    label.Text = marketDetails.runners(i).name
                Else
                    label.Text = binaryMarketName
                End If
                Dim silkShown As Boolean = False
                ' The silk picture is added only when both flags are set; its image is filled only
                ' when refreshSilksObj exists.
                If hasSilks And My.Settings.showSilksOnLadder Then
                    ladderRunnerSilks(i) = New PictureBox
                    ladderRunnerSilks(i).SizeMode = PictureBoxSizeMode.StretchImage
                    ladderRunnerSilks(i).Width = 26
                    ladderRunnerSilks(i).Height = 21
                    ladderRunnerSilks(i).Left = 95 + lastColWidth + condBetColSep
                    ladderRunnerSilks(i).Top = (i * 25) + 25
                    If Not IsNothing(refreshSilksObj) Then ladderRunnerSilks(i).Image = refreshSilksObj.getSilkImage(marketDetails.runners(i).selectionId)
                    laddersContainer.panel2.Controls.Add(ladderRunnerSilks(i))
                    silkShown = True
                End If
                ' A silk takes 26 pixels, so the name moves right by 26 and shrinks by 26. With no
                ' conditional column both layouts end at 245 (100 + 150 and 126 + 124), just
                ' before back odds at 255.
                If silkShown = False Then
                    label.Width = 150
                Else
                    label.Width = 124
                End If
                label.Height = 20
                If silkShown = False Then
                    label.Left = 95 + lastColWidth + condBetColSep
                Else
                    label.Left = 121 + lastColWidth + condBetColSep
                End If
                label.Top = (i * 25) + 25
                AddHandler label.Click, AddressOf selectLadderRunner
                laddersContainer.panel2.Controls.Add(label)
                ladderRunnerName(i) = label

                'add profit labels
                ladderRunnerProfit(i) = New LadderRunnerProfitLabel
                ladderRunnerProfit(i).Width = 60
                ladderRunnerProfit(i).Height = 20
                ladderRunnerProfit(i).Top = (i * 25) + 25
                ladderRunnerProfit(i).Left = lastColWidth
                ladderRunnerProfit(i).BackColor = Color.LightGray
                ladderRunnerProfit(i).ForeColor = Color.Green
                ladderRunnerProfit(i).Text = "0.00"
                ladderRunnerProfit(i).TextAlign = ContentAlignment.MiddleCenter
                laddersContainer.panel2.Controls.Add(ladderRunnerProfit(i))

                ladderRunnerBackOdds(i) = New Label
                ladderRunnerBackOdds(i).Width = 50
                ladderRunnerBackOdds(i).Height = 20
                ladderRunnerBackOdds(i).Top = (i * 25) + 25
                ladderRunnerBackOdds(i).Left = 250 + lastColWidth + condBetColSep
                ' A binary market swaps the back and lay colours of the two odds columns.
                If binaryMarket = False Then
                    ladderRunnerBackOdds(i).BackColor = My.Settings.backOddsColor
                Else
                    ladderRunnerBackOdds(i).BackColor = My.Settings.layOddsColor
                End If
                ladderRunnerBackOdds(i).ForeColor = Color.Black
                ladderRunnerBackOdds(i).TextAlign = ContentAlignment.MiddleCenter
                laddersContainer.panel2.Controls.Add(ladderRunnerBackOdds(i))

                ladderRunnerLayOdds(i) = New Label
                ladderRunnerLayOdds(i).Width = 50
                ladderRunnerLayOdds(i).Height = 20
                ladderRunnerLayOdds(i).Top = (i * 25) + 25
                ladderRunnerLayOdds(i).Left = 305 + lastColWidth + condBetColSep
                If binaryMarket = False Then
                    ladderRunnerLayOdds(i).BackColor = My.Settings.layOddsColor
                Else
                    ladderRunnerLayOdds(i).BackColor = My.Settings.backOddsColor
                End If
                ladderRunnerLayOdds(i).ForeColor = Color.Black
                ladderRunnerLayOdds(i).TextAlign = ContentAlignment.MiddleCenter
                laddersContainer.panel2.Controls.Add(ladderRunnerLayOdds(i))

                ladderRunnerLastMatched(i) = New Label
                ladderRunnerLastMatched(i).Width = 50
                ladderRunnerLastMatched(i).Height = 20
                ladderRunnerLastMatched(i).Top = (i * 25) + 25
                ladderRunnerLastMatched(i).Left = 360 + lastColWidth + condBetColSep
                ladderRunnerLastMatched(i).BackColor = Color.LightGray
                ladderRunnerLastMatched(i).ForeColor = Color.Black
                ladderRunnerLastMatched(i).Text = "0.00"
                ladderRunnerLastMatched(i).TextAlign = ContentAlignment.MiddleCenter
                laddersContainer.panel2.Controls.Add(ladderRunnerLastMatched(i))

                ladderRunnerTotalMatched(i) = New Label
                ladderRunnerTotalMatched(i).Width = 60
                ladderRunnerTotalMatched(i).Height = 20
                ladderRunnerTotalMatched(i).Top = (i * 25) + 25
                ladderRunnerTotalMatched(i).Left = 415 + lastColWidth + condBetColSep
                ladderRunnerTotalMatched(i).BackColor = Color.LightGray
                ladderRunnerTotalMatched(i).ForeColor = Color.Black
                ladderRunnerTotalMatched(i).Text = "0.00"
                ladderRunnerTotalMatched(i).TextAlign = ContentAlignment.MiddleCenter
                laddersContainer.panel2.Controls.Add(ladderRunnerTotalMatched(i))

            Next
            ' After the loop i equals the runner count, so with 6 runners the greyhound panel goes
            ' at 6 × 25 + 20 = 170, just below the last row.
            If greyhoundRacing And My.Settings.showGreyhoundInfo And enableGreyhoundInfo Then
                racingPostInfo.Left = lastColWidth
                racingPostInfo.Top = (i * 25) + 20
                laddersContainer.panel2.Controls.Add(racingPostInfo)
            End If

            ladderCloseAllLabel = New Windows.Forms.Label()
            ladderCloseAllLabel.AutoSize = True
            ladderCloseAllLabel.Font = New System.Drawing.Font("Courier", 14, System.Drawing.FontStyle.Bold)
            ladderCloseAllLabel.ForeColor = Color.Green
            ladderCloseAllLabel.Text = "0.00"
            ladderCloseAllLabel.Left = 330
            ladderCloseAllLabel.Top = 8
            pricesHeaderRightPanel.Controls.Add(ladderCloseAllLabel)

            ladderCancelAllButton = New MyButton()
            ladderCancelAllButton.Width = 90
            ladderCancelAllButton.Height = 30
            ladderCancelAllButton.Left = 465
            ladderCancelAllButton.Top = 3
            ladderCancelAllButton.Text = "Cancel all bets"
            ladderCancelAllButton.twoTone = True
            pricesHeaderRightPanel.Controls.Add(ladderCancelAllButton)

            ladderLiveStreamButton = New MyButton()
            ladderLiveStreamButton.Width = 85
            ladderLiveStreamButton.Height = 30
            ladderLiveStreamButton.Left = 570
            ladderLiveStreamButton.Top = 3
            ladderLiveStreamButton.Text = "Live Stream"
            ladderLiveStreamButton.twoTone = True
            pricesHeaderRightPanel.Controls.Add(ladderLiveStreamButton)
            ' The live stream button and the race status label are built hidden.
            ladderLiveStreamButton.Visible = False

            ladderRaceStatusLabel = New Windows.Forms.Label
            ladderRaceStatusLabel.Left = ladderLiveStreamButton.Right + 10
            ladderRaceStatusLabel.Top = 11
            ladderRaceStatusLabel.Width = 300
            ladderRaceStatusLabel.Text = ""
            pricesHeaderRightPanel.Controls.Add(ladderRaceStatusLabel)
            ladderRaceStatusLabel.Visible = False

            manualRefreshIcon = New Windows.Forms.PictureBox
            manualRefreshIcon.Width = 18
            manualRefreshIcon.Height = 18
            Dim bmp As System.Drawing.Bitmap = CType(System.Drawing.Image.FromStream(refreshStream), System.Drawing.Bitmap)
            ' White pixels of the refresh bitmap are made transparent.
            bmp.MakeTransparent(Color.FromArgb(255, 255, 255))
            manualRefreshIcon.Image = bmp
            manualRefreshIcon.Left = 235
            manualRefreshIcon.Top = 5
            pricesHeaderRightPanel.Controls.Add(manualRefreshIcon)

            totalMatchedLabel.Left = manualRefreshIcon.Right + 5
            totalMatchedLabel.AutoSize = True
            totalMatchedLabel.Top = 5
            pricesHeaderRightPanel.Controls.Add(totalMatchedLabel)

            countDownLabel = New Label
            countDownLabel.Left = 130
            countDownLabel.Top = 3
            countDownLabel.Width = 100
            countDownLabel.Height = 30
            countDownLabel.Font = New Font("Courier", 14, FontStyle.Bold)
            pricesHeaderRightPanel.Controls.Add(countDownLabel)
            ' ladd is the grid of the last ladder created; focus then moves to the content panel
            ' at the end.
            ladd.Focus()
            'hilite top 3 ladders
            For i = 0 To 2
                hilitedLadderRunners(i) = -1
            Next
            Select Case maxLadders
                Case 1
                    hiliteLadderRunner(0, -1, -1)
                Case 2
                    hiliteLadderRunner(0, 1, -1)
                Case Else
                    hiliteLadderRunner(0, 1, 2)
            End Select

            raceProgBar = New ProgressBar
            raceProgBar.Minimum = 0
            ' Maximum and Step are both predictedRaceTime, so a single PerformStep fills the bar.
            raceProgBar.Maximum = predictedRaceTime
            raceProgBar.Step = predictedRaceTime
            ' The bar sits 12 pixels above the bottom of the header, at 72 when the header is 84
            ' high or at 33 when it is 45 high.
            raceProgBar.Top = pricesHeaderPanel.Height - 12
            raceProgBar.Left = 0
            raceProgBar.Width = pricesHeaderRightPanel.Width
            raceProgBar.Height = 10
            raceProgBar.BackColor = Color.Black
            raceProgBar.Visible = False
            pricesHeaderRightPanel.Controls.Add(raceProgBar)
            pricesPanel.ContentPanel.Focus()
        Catch ex As Exception
            ' Controls added before the error remain on the tab.
            logDiagnostic(Me, "Error creating ladder interface controls:" & ex.ToString, Nothing)
        Finally
            ResumeDrawing(Me)
        End Try
    End Sub

End Class
