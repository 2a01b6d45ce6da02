' Builds one price-ladder column as a SplitContainer. The top pane holds the ladder grid lGrid
' with a runner combo and profit, matched and level-profit labels. The bottom pane holds a chart
' and a stake strip with six preset buttons, a net button, a cancel button and a chart toggle
' icon. The constructor lays out the controls, loads this ladder's six stakes from
' My.Settings.ladderStakes at offset ladderNr*6, and subscribes to events on the tab page tb;
' Dispose detaches them when the panel has no parent. Picking a runner in the combo copies its id,
' handicap and name into lGrid, then refreshes prices, bets, profit, chart and silks. Shared
' events tell every LadderPanel about new ladders, selection changes and chart show/hide requests
' raised by any one of them.
Imports System.Net.Dns
Imports System.IO
Imports System.Reflection
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Public Class LadderPanel : Inherits SplitContainer


    ''' <summary>
    ''' Hosts ladderChart, docked to fill, and is hidden when the chart is switched off.
    ''' </summary>
    Public panelChart As New Panel
    ''' <summary>
    ''' Holds the stake strip and is given a height of 50.
    ''' </summary>
    Public panelStakes As New Panel

    Public lGrid As myLadderGrid
    Public ladderChart As Chart
    Public tb As betfairTabPage

    ''' <summary>
    ''' Lists the runners in marketDetails.runners order, so SelectedIndex is used directly as the
    ''' runner index everywhere below.
    ''' </summary>
    Public WithEvents selecCombo As New SelectionCombo
    Public WithEvents levelProfitLabel As New Label
    ''' <summary>
    ''' Shows ifWin alone in single-winner markets, or "ifWin;ifLoss" otherwise; see
    ''' ladderProfitUpdated.
    ''' </summary>
    Public profitAmountLabel As New LadderRunnerProfitLabel
    Public matchedLabel As New Label
    Public WithEvents netButton As New MyButton
    Private WithEvents cancelLadderBetsButton As New MyButton

    ''' <summary>
    ''' Six buttons, indexes 0 to 5; each button's Tag holds its own index, which the click handlers
    ''' read back.
    ''' </summary>
    Private presetStakeButtons(5) As MyButton
    ''' <summary>
    ''' Text of the six stakes, kept in step with this ladder's block in My.Settings.ladderStakes.
    ''' </summary>
    Private presetStakes(5) As String

    Private WithEvents runnerChartIcon As New PictureBox

    ''' <summary>
    ''' Kept open for the panel's lifetime so showHideChart can rebuild the icon image; their
    ''' Position is reset to 0 before each reuse.
    ''' </summary>
    Private oStream_chartClose, oStream_chartOpen As Stream

    ''' <summary>
    ''' Zero-based ladder position: it picks the six-entry block in ladderStakes, the entry in
    ''' ladderSelectedStakes, the highlight slot and the rank used when sorting.
    ''' </summary>
    Private ladderNr As Integer
    Private isMouseOver_ As Boolean

    ''' <summary>
    ''' Raises MouseMove for the whole application; used to work out whether the pointer is over
    ''' this panel.
    ''' </summary>
    Private WithEvents allMouseEvents As New ApplicationLevelMouseEvents

    ''' <summary>
    ''' Win32 SendMessage, used only with WM_SETREDRAW to switch a control's repainting off and on.
    ''' </summary>
    Private Declare Auto Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Boolean, ByVal lParam As Integer) As Integer
    Private Const WM_SETREDRAW As Integer = &HB

    Private isPopUp As Boolean

    Private jockeyToolTipLabel As Label

    ''' <summary>
    ''' Shared events are raised by any instance and received by every subscriber, whichever panel
    ''' raised them.
    ''' </summary>
    Public Shared Event ladderSelectionChanged()
    Public Shared Event newLadderCreated()

    ''' <summary>
    ''' handle carries the raising panel's window handle so that panel can ignore its own broadcast.
    ''' </summary>
    Public Shared Event showHideChartClicked(show As Boolean, handle As Long)

    Public Property isMouseOver As Boolean
        Get
            Return isMouseOver_
        End Get
        Set(value As Boolean) 'flags when mouse enters or leaves ladder
            ' Acts only on a real change, so the stream of MouseMove events inside the panel does
            ' not reassign the cursor every time.
            If isMouseOver_ <> value Then
                isMouseOver_ = value

                If isMouseOver_ Then
                    ' The one-click cursor is used only when the setting is on and bet
                    ' verification is unchecked; in every other case the default cursor is shown.
                    If My.Settings.singleClickRedCursorLadder And Not tb.verifyBetsCheckBox.Checked Then
                        lGrid.Cursor = oneClickCursor
                    Else
                        lGrid.Cursor = Cursors.Default
                    End If
                Else
                    lGrid.Cursor = Cursors.Default
                End If
            End If


        End Set
    End Property

    ''' <summary>
    ''' Stops the control repainting until ResumeDrawing is called; the two must be used as a pair
    ''' or the control stays frozen.
    ''' </summary>
    Public Sub SuspendDrawing(ByVal parent As Control)
        SendMessage(parent.Handle, WM_SETREDRAW, False, 0)
    End Sub
    Public Sub ResumeDrawing(ByVal parent As Control)
        ' Redraw is switched back on, then Refresh forces a repaint, because changes made while
        ' suspended were never painted.
        SendMessage(parent.Handle, WM_SETREDRAW, True, 0)
        parent.Refresh()
    End Sub

    ''' <summary>
    ''' Detaches every handler added in the constructor. Events on tb and the shared
    ''' showHideChartClicked keep a reference to this panel while handlers stay attached, so it
    ''' would go on reacting after removal.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing Then
                ' Unhooks only once the panel has been taken out of its container. Any exception
                ' is swallowed so that MyBase.Dispose is still reached.
                If IsNothing(Me.Parent) Then
                    Dim i As Integer
                    For i = 0 To presetStakeButtons.Length - 1
                        RemoveHandler presetStakeButtons(i).Click, AddressOf presetStake_click
                        RemoveHandler presetStakeButtons(i).MouseDown, AddressOf presetStake_mouseDown
                    Next i
                    RemoveHandler tb.ladderRunnerSelected, AddressOf ladderRunnerSelected
                    ' Same condition as the constructor, so only the handlers that were actually
                    ' added are removed.
                    If (Not IsNothing(tb.racingPostInfo)) And (tb.greyhoundRacing) Then
                        RemoveHandler tb.racingPostInfo.updateLadderBands, AddressOf updateLadderBands
                        RemoveHandler tb.racingPostInfo.ratingsCalculated, AddressOf ratingsCalcd
                    End If
                    RemoveHandler tb.silksUpdated, AddressOf setSilkImage
                    RemoveHandler tb.ladderProfitUpdated, AddressOf ladderProfitUpdated
                    If Not IsNothing(tb.pricesPanel) Then
                        RemoveHandler tb.pricesPanel.SizeChanged, AddressOf pricesPanel_SizeChanged
                        RemoveHandler tb.pricesPanel.ContentPanel.Scroll, AddressOf pricesPanel_scrolled
                    End If
                    If Not IsNothing(tb.centreAllLaddersButton) Then RemoveHandler tb.centreAllLaddersButton.Click, AddressOf centreAllLaddersButton_Click
                    If Not IsNothing(tb.centreAllLaddersAtButton) Then RemoveHandler tb.centreAllLaddersAtButton.Click, AddressOf centreAllLaddersAtButton_Click
                    RemoveHandler tb.centreAllLaddersHotKeyPressed, AddressOf centreAllLaddersHotKeyPressed
                    RemoveHandler tb.sortLaddersHotKeyPressed, AddressOf sortLaddersHotKeyPressed
                    RemoveHandler showHideChartClicked, AddressOf showHideChart
                    RemoveHandler selecCombo.showJockeyToolTip, AddressOf showJockeyToolTip
                End If
            End If
        Catch ex As Exception

        End Try
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' h, l and t are the height, left and top; selecIdx is the starting runner index. popUp marks
    ''' a detached ladder. rowsColsChanged stops the first preset from being auto-selected, so the
    ''' saved stake is restored instead.
    ''' </summary>
    Public Sub New(ladderNr_ As Integer, lGrid_ As myLadderGrid, tb_ As betfairTabPage, selecIdx As Integer, h As Integer, l As Integer, t As Integer,
                   popUp As Boolean, rowsColsChanged As Boolean)
        Try
            ' Layout stays suspended until near the end; positions that depend on Panel1's width
            ' are recomputed after ResumeLayout.
            Me.SuspendLayout()

            ' tb must be set before the combo selection is assigned, because the selection handler
            ' reads tb.marketDetails.
            tb = tb_
            Orientation = Orientation.Horizontal

            selecCombo.tb = tb

            ladderNr = ladderNr_
            isPopUp = popUp

            BorderStyle = BorderStyle.FixedSingle
            Height = h
            Top = t
            Left = l
            BackColor = Color.LightGray
            AutoScroll = False
            AutoSize = False
            panelStakes.Dock = DockStyle.Top

            panelChart.Dock = DockStyle.Fill

            lGrid = lGrid_
            lGrid.Dock = DockStyle.None
            ' The grid starts 42 pixels down, leaving room for the combo and labels above it.
            lGrid.Top = 42
            Panel1.Controls.Add(lGrid)
            Panel1.Controls.Add(lGrid.moveStakeLabel)

            Dim i As Integer
            selecCombo.Top = 0
            For i = 0 To tb.marketDetails.runners.Length - 1
                selecCombo.items.Add(New SelectionComboItem(tb.marketDetails.runners(i).name, "", "", 0, ""))
            Next i

            ' Any SelectedIndexChanged raised here reaches selecCombo_SelectedIndexChanged while
            ' ladderChart is still Nothing, which is why that handler checks for it.
            selecCombo.SelectedIndex = selecIdx

            selecCombo.Left = 0
            ' Provisional width: 150 when volume refresh and a level-profit option are both on,
            ' otherwise 70 (compressed) or 110. It is replaced once layout resumes.
            If My.Settings.refreshLadderMarketVolume And (My.Settings.ladderLevelProfitEnabled Or My.Settings.levelProfitChart) Then
                selecCombo.Width = 150
            Else
                If My.Settings.compressedLadder Then
                    selecCombo.Width = 70
                Else
                    selecCombo.Width = 110
                End If
            End If

            jockeyToolTipLabel = New Label
            jockeyToolTipLabel.Left = 1
            jockeyToolTipLabel.Top = 13
            jockeyToolTipLabel.AutoSize = True
            jockeyToolTipLabel.BackColor = Color.White
            jockeyToolTipLabel.ForeColor = Color.Black
            jockeyToolTipLabel.Font = New Font("Courier", 7)
            jockeyToolTipLabel.Visible = False
            Panel1.Controls.Add(jockeyToolTipLabel)

            selecCombo.Name = "ladderCombo" & (selecIdx - 1).ToString
            Panel1.Controls.Add(selecCombo)

            profitAmountLabel.Top = selecCombo.Bottom + 1
            profitAmountLabel.Left = 0
            profitAmountLabel.Width = 93
            profitAmountLabel.Height = 32
            profitAmountLabel.Font = New Font("Courier", 10, FontStyle.Bold)
            ' Fills the profit label from lGrid.selecId and lGrid.handicap as they stand at this
            ' point.
            ladderProfitUpdated()
            profitAmountLabel.TextAlign = ContentAlignment.TopLeft
            Panel1.Controls.Add(profitAmountLabel)

            matchedLabel.Top = 0
            matchedLabel.Width = 80
            matchedLabel.Height = 13
            matchedLabel.TextAlign = ContentAlignment.TopRight
            matchedLabel.Text = ""
            matchedLabel.Font = New Font(matchedLabel.Font.Name, 6.5)
            Panel1.Controls.Add(matchedLabel)

            levelProfitLabel.AutoSize = False
            levelProfitLabel.Top = matchedLabel.Bottom + 1
            levelProfitLabel.Height = 26
            levelProfitLabel.Width = 65
            ' Provisional left edge; it is recomputed from Panel1.Width after ResumeLayout.
            levelProfitLabel.Left = Panel1.Right - levelProfitLabel.Width - 2
            levelProfitLabel.Text = "0.00"
            levelProfitLabel.ForeColor = Color.Green
            levelProfitLabel.BackColor = Color.White
            levelProfitLabel.TextAlign = ContentAlignment.MiddleCenter
            levelProfitLabel.BorderStyle = BorderStyle.FixedSingle
            Panel1.Controls.Add(levelProfitLabel)

            If My.Settings.showSilksOnLadder And tb.hasSilks Then setSilkImage()

            Panel2.Controls.Add(panelChart)
            Panel2.Controls.Add(panelStakes)

            panelStakes.Height = 50

            Me.Width = lGrid.Width

            ladderChart = New Chart(True)
            ladderChart.tabPage = tb
            ladderChart.setSelection = selecIdx
            ladderChart.setGraphType = 1
            ladderChart.Dock = DockStyle.Fill
            panelChart.Controls.Add(ladderChart)

            ' chartHeight is really the splitter distance, the height of the top pane. For Height
            ' 600: a saved ladderChartHeight of 250 gives 350, no saved value gives 390, and a
            ' hidden chart gives 540.
            Dim chartHeight As Integer
            If My.Settings.showGraphOnLadder Then
                IsSplitterFixed = False
                If My.Settings.ladderChartHeight <> 0 Then
                    chartHeight = Me.Height - My.Settings.ladderChartHeight
                Else
                    chartHeight = Me.Height - 210
                End If
            Else
                panelChart.Visible = False
                IsSplitterFixed = True
                chartHeight = Me.Height - 60
            End If

            ' Clamped to 1 so a very short panel never gets a zero or negative SplitterDistance.
            If chartHeight < 1 Then chartHeight = 1
            SplitterDistance = chartHeight

            netButton.Left = 28
            netButton.Top = 30
            netButton.Width = 48
            netButton.Height = 20
            netButton.BackColor = Color.White
            netButton.ForeColor = Color.Black
            netButton.twoTone = True
            netButton.TextAlign = ContentAlignment.MiddleCenter
            netButton.Font = New Font("Courier", 7)
            netButton.Text = "0.00"
            panelStakes.Controls.Add(netButton)

            cancelLadderBetsButton.Left = 2
            cancelLadderBetsButton.Top = 2
            cancelLadderBetsButton.Width = 72
            cancelLadderBetsButton.Height = 26
            cancelLadderBetsButton.Text = "Cancel Bets"
            cancelLadderBetsButton.Font = New Font("Courier", 7)
            cancelLadderBetsButton.TextAlign = ContentAlignment.MiddleCenter
            panelStakes.Controls.Add(cancelLadderBetsButton)


            ' ladderStakes is one flat list with six entries per ladder, so ladder 2 reads entries
            ' 12 to 17. When the list is too short, one block of default stakes and one
            ' selected-stake entry of "0" are appended.
            Dim n As Integer = ladderNr * 6
            If n + 6 > My.Settings.ladderStakes.Count Then
                My.Settings.ladderStakes.Add("2")
                My.Settings.ladderStakes.Add("5")
                My.Settings.ladderStakes.Add("10")
                My.Settings.ladderStakes.Add("20")
                My.Settings.ladderStakes.Add("50")
                My.Settings.ladderStakes.Add("100")
                My.Settings.ladderSelectedStakes.Add("0")
            End If
            presetStakes(0) = My.Settings.ladderStakes(n)
            presetStakes(1) = My.Settings.ladderStakes(n + 1)
            presetStakes(2) = My.Settings.ladderStakes(n + 2)
            presetStakes(3) = My.Settings.ladderStakes(n + 3)
            presetStakes(4) = My.Settings.ladderStakes(n + 4)
            presetStakes(5) = My.Settings.ladderStakes(n + 5)

            Dim idx As Integer = -1
            Dim j As Integer
            ' Two rows of three. Indexes 0 to 2 sit at Top 8 and 3 to 5 at Top 30, with Left
            ' values 80, 130 and 180 in each row.
            For j = 0 To 1
                For i = 0 To 2
                    idx = idx + 1
                    presetStakeButtons(idx) = New MyButton
                    presetStakeButtons(idx).twoTone = True
                    presetStakeButtons(idx).Left = 80 + i * 50
                    presetStakeButtons(idx).Top = 8 + j * 22
                    presetStakeButtons(idx).Width = 48
                    presetStakeButtons(idx).Height = 20
                    presetStakeButtons(idx).BackColor = Color.Blue
                    presetStakeButtons(idx).ForeColor = Color.White
                    presetStakeButtons(idx).TextAlign = ContentAlignment.MiddleCenter
                    presetStakeButtons(idx).Font = New Font("Courier", 7)
                    presetStakeButtons(idx).Text = presetStakes(idx)
                    panelStakes.Controls.Add(presetStakeButtons(idx))
                    presetStakeButtons(idx).Tag = idx
                    AddHandler presetStakeButtons(idx).Click, AddressOf presetStake_click
                    AddHandler presetStakeButtons(idx).MouseDown, AddressOf presetStake_mouseDown
                Next i
            Next j

            ' Selects the first preset unless the ladders are being rebuilt. Otherwise it pads
            ' ladderSelectedStakes with "0" until index ladderNr exists, then restores the saved
            ' index.
            If My.Settings.ladderAutoSelectFirstPresetStake And Not rowsColsChanged Then
                presetStakeSelected(0)
            Else
                Do While My.Settings.ladderSelectedStakes.Count < ladderNr + 1
                    My.Settings.ladderSelectedStakes.Add("0")
                Loop
                presetStakeSelected(CByte(My.Settings.ladderSelectedStakes(ladderNr)))
            End If

            ' The bitmaps come from resources embedded in the running executable, named by
            ' appNameSpace.
            Dim exeAssembly As Assembly = Assembly.LoadFrom(Application.ExecutablePath)
            Dim chartStream As Stream = exeAssembly.GetManifestResourceStream(appNameSpace & ".Chart.bmp")
            oStream_chartClose = exeAssembly.GetManifestResourceStream(appNameSpace & ".Chart_Close.bmp")
            oStream_chartOpen = exeAssembly.GetManifestResourceStream(appNameSpace & ".Chart_Open.bmp")

            ' Setting 0 maps to graph type 4 and 1 to 3 map to the same number; any other value
            ' keeps type 1, set earlier.
            Select Case My.Settings.defaultLadderChart
                Case 0
                    ladderChart.setGraphType = 4
                Case 1
                    ladderChart.setGraphType = 1
                Case 2
                    ladderChart.setGraphType = 2
                Case 3
                    ladderChart.setGraphType = 3
            End Select

            runnerChartIcon = New PictureBox
            runnerChartIcon.Width = 34
            runnerChartIcon.Height = 11
            runnerChartIcon.Left = 230
            runnerChartIcon.Top = 10
            runnerChartIcon.Tag = selecIdx
            ' The close image means the chart is showing; the open image means it is hidden.
            If My.Settings.showGraphOnLadder Then
                runnerChartIcon.Image = Image.FromStream(oStream_chartClose)
            Else
                runnerChartIcon.Image = Image.FromStream(oStream_chartOpen)
            End If
            panelStakes.Controls.Add(runnerChartIcon)

            ' Grid height is the panel height minus (Panel2 height + 44). The same formula appears
            ' in the resize, splitter and chart handlers; for example, 600 - (60 + 44) = 496.
            lGrid.Height = Me.Height - (Panel2.Height + 44)

            ' Every subscription from here down has a matching RemoveHandler in Dispose.
            AddHandler tb.ladderRunnerSelected, AddressOf ladderRunnerSelected
            If (Not IsNothing(tb.racingPostInfo)) And (tb.greyhoundRacing) Then
                AddHandler tb.racingPostInfo.updateLadderBands, AddressOf updateLadderBands
                AddHandler tb.racingPostInfo.ratingsCalculated, AddressOf ratingsCalcd
            End If

            AddHandler tb.silksUpdated, AddressOf setSilkImage
            AddHandler tb.ladderProfitUpdated, AddressOf ladderProfitUpdated

            ' Pop-up ladders do not follow the size or scrolling of the tab's prices panel.
            If Not popUp Then
                AddHandler tb.pricesPanel.SizeChanged, AddressOf pricesPanel_SizeChanged
                AddHandler tb.pricesPanel.ContentPanel.Scroll, AddressOf pricesPanel_scrolled
            End If
            If Not IsNothing(tb.centreAllLaddersButton) Then AddHandler tb.centreAllLaddersButton.Click, AddressOf centreAllLaddersButton_Click
            If Not IsNothing(tb.centreAllLaddersAtButton) Then AddHandler tb.centreAllLaddersAtButton.Click, AddressOf centreAllLaddersAtButton_Click

            AddHandler tb.centreAllLaddersHotKeyPressed, AddressOf centreAllLaddersHotKeyPressed
            AddHandler tb.sortLaddersHotKeyPressed, AddressOf sortLaddersHotKeyPressed
            AddHandler showHideChartClicked, AddressOf showHideChart

            AddHandler selecCombo.showJockeyToolTip, AddressOf showJockeyToolTip

            Me.ResumeLayout()

            ' Now that layout has run, the labels are right-aligned to Panel1 and the combo fills
            ' the gap to the level-profit label. With Panel1.Width 300 the label's Left becomes
            ' 234 and the combo width 233.
            matchedLabel.Left = Panel1.Width - matchedLabel.Width
            levelProfitLabel.Left = Panel1.Width - (levelProfitLabel.Width + 1)
            selecCombo.Width = levelProfitLabel.Left - (selecCombo.Left + 1)

            ' Keeps the bottom pane's height fixed when the panel is resized, so any change in
            ' height goes to the grid's pane.
            FixedPanel = FixedPanel.Panel2

            RaiseEvent newLadderCreated()
        Catch ex As Exception
            ' Failures are logged, not thrown, so the caller can receive a partly built panel.
            logDiagnostic(tb, ex.ToString, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' x and the text come from the combo. When the setting is off the call does nothing, and the
    ''' label keeps whatever state it had.
    ''' </summary>
    Private Sub showJockeyToolTip(selec As String, x As Integer, display As Boolean)

        If My.Settings.ladderSelecToolTipEnabled Then
            If jockeyToolTipLabel.Left <> x Then jockeyToolTipLabel.Left = x
            jockeyToolTipLabel.Text = selec
            jockeyToolTipLabel.Visible = display
        End If

    End Sub

    Private Sub soccerScoreUpdated(marketId As Integer)

        Try
            ' parentId is converted to Double and compared with marketId; only a match triggers a
            ' redraw of the combo.
            If CDbl(tb.currentMarketNode.bfEvent.parentId) = marketId Then
                selecCombo.Refresh()
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub centreAllLaddersButton_Click(sender As Object, e As EventArgs)

        Try
            ' Centres on 0, whereas the "centre at" button passes My.Settings.centreLadderAtOdds.
            lGrid.centerPricesInLadder(0)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub centreAllLaddersHotKeyPressed()

        Try
            lGrid.centerPricesInLadder(0)
        Catch ex As Exception

        End Try

    End Sub

    Private Structure runnerNameOddsStruc
        Public name As String
        Public odds As Decimal
    End Structure

    ''' <summary>
    ''' Shows the runner whose price rank equals ladderNr: ladder 0 gets the lowest price, ladder 1
    ''' the next. For prices 3.5, 2.0 and none, the sorted order is 2.0, 3.5, then 1000, so ladder 0
    ''' shows the 2.0 runner.
    ''' </summary>
    Private Sub sortLaddersHotKeyPressed()

        Try
            ' The cross-matched runner data is used only when the setting and the market's flag
            ' are both true.
            Dim useCross As Boolean = My.Settings.crossMatching And tb.isCrossMatched
            Dim rsp, backBdiff, layBdiff As String()
            If useCross Then
                rsp = tb.refreshPricesObj.marketPricesDecomp.runnerInfoV
            Else
                rsp = tb.refreshPricesObj.marketPricesDecomp.runnerInfo
            End If
            Dim runnerPrice(tb.marketDetails.runners.Length - 1) As runnerNameOddsStruc

            Dim i As Integer
            For i = 0 To tb.marketDetails.runners.Length - 1
                runnerPrice(i) = New runnerNameOddsStruc
                runnerPrice(i).name = tb.marketDetails.runners(i).name
                ' 1000 is a default that places runners with no price entry after every runner
                ' that has one, unless a price is above 1000.
                runnerPrice(i).odds = 1000
            Next i
            Dim j As Integer
            Dim runnerIdx, k, m As Integer
            For i = 0 To tb.marketDetails.runners.Length - 1
                runnerIdx = -1
                For j = 0 To rsp.Length - 1
                    ' Each entry starts with the selectionId before its first "~"; Val turns that
                    ' text into a number for the comparison.
                    k = InStr(rsp(j), "~")
                    If Val(Mid(rsp(j), 1, k - 1)) = tb.marketDetails.runners(i).selectionId Then
                        runnerIdx = j
                        Exit For
                    End If
                Next j
                If runnerIdx <> -1 Then
                    ' The price is the first "~" token of the entry's second "|"-separated field.
                    backBdiff = Split(Split(rsp(runnerIdx), "|")(1), "~")
                    runnerPrice(i).odds = getVal(backBdiff(0))
                End If
            Next

            ' Bubble sort ascending. Only a strict > swaps, so runners with equal odds keep their
            ' market order.
            If runnerPrice.Length >= 2 Then
                Dim swapped As Boolean
                Dim x As runnerNameOddsStruc
                Do
                    swapped = False

                    For i = 0 To runnerPrice.Length - 2

                        If runnerPrice(i).odds > runnerPrice(i + 1).odds Then
                            swapped = True
                            x = runnerPrice(i)
                            runnerPrice(i) = runnerPrice(i + 1)
                            runnerPrice(i + 1) = x
                        End If

                    Next i

                Loop While swapped

            End If

            ' The runner is found by name, and the first combo item with that name is selected.
            Dim selected2 As String = runnerPrice(ladderNr).name
            'change ladder selection
            For i = 0 To selecCombo.items.Count - 1
                If CType(selecCombo.items(i), SelectionComboItem).selecName = selected2 Then
                    selecCombo.SelectedIndex = i
                    Exit For
                End If
            Next i



        Catch ex As Exception

        End Try

    End Sub

    Private Sub centreAllLaddersAtButton_Click(sender As Object, e As EventArgs)

        Try
            lGrid.centerPricesInLadder(My.Settings.centreLadderAtOdds)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub pricesPanel_scrolled(sender As Object, e As ScrollEventArgs)
        ' Redraws the chart whenever the prices panel's content scrolls.
        ladderChart.Refresh()
    End Sub

    Private Sub pricesPanel_SizeChanged(sender As Object, e As EventArgs)

        Try
            ' The panel stays 20 pixels shorter than the prices panel, and the splitter is
            ' recalculated with the constructor's formula, without the clamp to 1.
            Me.Height = sender.Height - 20
            If panelChart.Visible Then
                If My.Settings.ladderChartHeight <> 0 Then
                    SplitterDistance = Me.Height - My.Settings.ladderChartHeight
                Else
                    SplitterDistance = Me.Height - 210
                End If
            Else
                SplitterDistance = Me.Height - 60
            End If
            panelChart.Refresh()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub ladderProfitUpdated() 'displays profit for potential win or lose only but will display winner and 2nd place if each way
        Try
            Dim plAmount As String
            ' Profit entries are keyed by "selecId_handicap". A missing entry falls back to a new
            ' ProfitAndLoss with default values.
            Dim x As Object = tb.refreshBetsObj.marketProfitAndLossBySelecId(lGrid.selecId & "_" & lGrid.handicap)

            Dim pl As RefreshBets.ProfitAndLoss
            If x Is Nothing Then
                pl = New RefreshBets.ProfitAndLoss
            Else
                pl = x
            End If

            ' A single-winner market shows ifWin to two decimals, for example 12.5 becomes
            ' "12.50". Other markets join Str of both values, for example "-3;4".
            If tb.numberOfWinners = 1 Then
                plAmount = Format(pl.ifWin, "0.00")
            Else
                plAmount = Trim(Str(pl.ifWin)) & ";" & Trim(Str(pl.ifLoss))
            End If

            If profitAmountLabel.Text <> plAmount Then 'dont update text unless profit has changed
                profitAmountLabel.Text = plAmount
                ' Colour follows the sign of ifWin only: red below zero, green otherwise.
                If pl.ifWin < 0 Then
                    profitAmountLabel.ForeColor = Color.Red
                Else
                    profitAmountLabel.ForeColor = Color.Green
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub ladderRunnerSelected(ladder As Integer, selecIdx As Integer)

        ' The tab raises this for every ladder; only the ladder whose number matches acts on it.
        If ladder = ladderNr Then
            selecCombo.SelectedIndex = selecIdx
            If Not IsNothing(ladderChart) Then ladderChart.setSelection = selecIdx
        End If

    End Sub

    Private Delegate Sub ratingsCalcd1Deleg()
    Private Sub ratingsCalcd()

        ' Invoke runs ratingsCalcd1 on the thread that owns this control and waits until it
        ' finishes.
        Dim d As New ratingsCalcd1Deleg(AddressOf ratingsCalcd1)
        Me.Invoke(d)

    End Sub

    Public Sub ratingsCalcd1()

        Dim i As Integer
        ' ratingsOrder(i) is the runner index for ladder i, so only the entry at ladderNr is used.
        ' It is skipped when it points beyond the combo's items.
        For i = 0 To tb.racingPostInfo.ratingsOrder.Length - 1
            If ladderNr = i Then
                If selecCombo.items.Count - 1 >= tb.racingPostInfo.ratingsOrder(i) Then selecCombo.SelectedIndex = tb.racingPostInfo.ratingsOrder(i)
            End If

        Next i

    End Sub

    Private Sub updateLadderBands(selecId As Integer, backSafe As Decimal, backRisky As Decimal,
                            laySafe As Decimal, layRisky As Decimal, backLowRisk As Decimal, backHighRisk As Decimal, layLowRisk As Decimal, layHighRisk As Decimal)

        ' Bands apply only when the event's selection id, as text, matches the grid's current
        ' runner.
        If selecId.ToString = lGrid.selecId Then
            lGrid.backSafe = backSafe
            lGrid.backRisky = backRisky
            lGrid.laySafe = laySafe
            lGrid.layRisky = layRisky
            lGrid.backLowRisk = backLowRisk
            lGrid.backHighRisk = backHighRisk
            lGrid.layLowRisk = layLowRisk
            lGrid.layHighRisk = layHighRisk
        End If

    End Sub

    Private Sub presetStake_click(sender As Object, e As EventArgs)

        ' Tag holds the button's index, set in the constructor.
        presetStakeSelected(sender.tag)

    End Sub

    Private Sub presetStake_mouseDown(sender As Object, e As MouseEventArgs)
        ' On a double-click the stake is edited and then reselected, so the grid picks up the new
        ' value.
        If e.Clicks > 1 Then
            changePresetStakes(sender.tag)
            presetStakeSelected(sender.tag)
        End If
    End Sub

    ''' <summary>
    ''' A cancelled or non-numeric entry gives getVal 0, which leaves the stakes unchanged. An
    ''' accepted value is written back over all six entries of this ladder's block, or appended if
    ''' the block does not exist yet.
    ''' </summary>
    Private Sub changePresetStakes(i As Byte)

        Try
            Dim newStake As String = InputBox("Please enter stake", "Change preset stake")
            If getVal(newStake) <> 0 Then
                presetStakes(i) = newStake
                presetStakeButtons(i).Text = newStake
                Dim j As Integer

                Dim n As Integer = ladderNr * 6
                If n + 6 > My.Settings.ladderStakes.Count Then
                    For j = 0 To 5
                        My.Settings.ladderStakes.Add(presetStakes(j))
                    Next
                    My.Settings.ladderSelectedStakes.Add("0")
                Else
                    For j = 0 To 5
                        My.Settings.ladderStakes(n + j) = presetStakes(j)
                    Next j
                End If

            End If
        Catch ex As Exception
            logDiagnostic(tb, "Error updating ladder preset stake:" & ex.ToString, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the grid's stake from the chosen preset's text and clears net-stake mode. The chosen
    ''' button turns red, the rest blue, and the net button white. The index is saved in
    ''' ladderSelectedStakes(ladderNr) so the constructor can restore it. An index beyond 5 fails
    ''' inside the Try and is ignored.
    ''' </summary>
    Public Sub presetStakeSelected(i As Byte)

        Try
            presetStakeButtons(0).Parent.Focus() '07 mar 24

            lGrid.netStakeSelected = False
            lGrid.ladderStake = getVal(presetStakes(i))
            Dim j As Integer
            For j = 0 To 5
                presetStakeButtons(j).BackColor = Color.Blue
            Next j
            netButton.BackColor = Color.White
            netButton.ForeColor = Color.Black
            presetStakeButtons(i).BackColor = Color.Red

            My.Settings.ladderSelectedStakes(ladderNr) = CStr(i)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub setSilkImage()

        Try
            ' Runs only when a silks object exists and tb.jockey holds more than one entry.
            ' jockey, trainer, stallDraw and raceCardNo are read at the same index as the runner.
            If (Not IsNothing(tb.refreshSilksObj)) AndAlso tb.jockey.Length > 1 Then
                Dim i As Integer
                For i = 0 To tb.marketDetails.runners.Length - 1
                    selecCombo.setSilkImage(i, tb.refreshSilksObj.getSilkImage(tb.marketDetails.runners(i).selectionId), tb.jockey(i), tb.trainer(i), tb.stallDraw(i),
                                            tb.refreshSilksObj.raceCardNo(i))
                Next i
            End If
        Catch ex As Exception
            logDiagnostic(tb, "Error setting ladder silk image: " & ex.ToString, Nothing)
        End Try

    End Sub

    Private Sub runnerChartIcon_Click(sender As Object, e As EventArgs) Handles runnerChartIcon.Click

        Try
            ' Toggles this ladder's chart. Passing handle 0 makes showHideChart's own-handle check
            ' let it through.
            Dim showChart As Boolean = Not panelChart.Visible
            showHideChart(showChart, 0)
            ' A right-click also broadcasts to the other ladders. The handle sent lets this panel
            ' skip the copy it receives back, since it has already toggled.
            If CType(e, MouseEventArgs).Button = Windows.Forms.MouseButtons.Right Then RaiseEvent showHideChartClicked(showChart, Me.Handle) 'this chart shows - tell other ladder charts (which don't show)
        Catch ex As Exception

        End Try

    End Sub

    Public Sub showHideChart(show As Boolean, handle As Long)
        Try
            ' Calls whose handle equals this panel's are ignored; local toggles pass 0.
            If Me.Handle <> handle Then
                If show Then
                    panelChart.Visible = True
                    IsSplitterFixed = False
                    If My.Settings.ladderChartHeight <> 0 Then
                        SplitterDistance = Me.Height - My.Settings.ladderChartHeight
                    Else
                        SplitterDistance = Me.Height - 210
                    End If

                    ' The new image is built from the rewound stream before the old one is
                    ' disposed, so the PictureBox never holds a disposed image.
                    Dim oldCloseImage As Image = runnerChartIcon.Image
                    oStream_chartClose.Position = 0
                    runnerChartIcon.Image = Image.FromStream(oStream_chartClose)
                    If Not IsNothing(oldCloseImage) Then oldCloseImage.Dispose()
                    ladderChart.updateBetfairChartBackground()
                Else

                    panelChart.Visible = False
                    IsSplitterFixed = True
                    ' With the chart hidden, the splitter is fixed and the top pane takes all but
                    ' 60 pixels.
                    SplitterDistance = Me.Height - 60
                    Dim oldOpenImage As Image = runnerChartIcon.Image
                    oStream_chartOpen.Position = 0
                    runnerChartIcon.Image = Image.FromStream(oStream_chartOpen)
                    If Not IsNothing(oldOpenImage) Then oldOpenImage.Dispose()

                End If
            End If
        Catch ex As Exception
            ' On any failure the grid height is still brought back in line with the current panel
            ' size.
            lGrid.Height = Me.Height - (Panel2.Height + 44)
        End Try
    End Sub

    Private Sub levelProfitLabel_Click(sender As Object, e As EventArgs) Handles levelProfitLabel.Click
        takeLevelProfit()
    End Sub
    Public Sub takeLevelProfit()
        Try

            ' Comparing the numeric stake with Nothing treats it as 0, so no bet is placed when
            ' the green-up stake is zero.
            If lGrid.greenUpStake <> Nothing Then
                ' "B" places a back bet; anything else places a lay bet, at lGrid.greenUpOdds with
                ' the stake formatted to two decimals.
                If lGrid.greenUpBetType = "B" Then
                    tb.backLaySelectionLadder(lGrid.selecId, lGrid.selectionIndex, "B", lGrid.greenUpOdds, Format(lGrid.greenUpStake, "0.00"), False, False, Nothing, 0, "Ladder green up", lGrid.selecId)
                Else
                    tb.backLaySelectionLadder(lGrid.selecId, lGrid.selectionIndex, "L", lGrid.greenUpOdds, Format(lGrid.greenUpStake, "0.00"), False, False, Nothing, 0, "Ladder green up", lGrid.selecId)
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub selecCombo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles selecCombo.SelectedIndexChanged
        Try
            ' The runner's index, id, handicap and name are set first; ladderProfitUpdated further
            ' down reads lGrid.selecId and lGrid.handicap.
            lGrid.selectionIndex = selecCombo.SelectedIndex
            lGrid.selecId = tb.marketDetails.runners(lGrid.selectionIndex).selectionId.ToString
            lGrid.handicap = tb.marketDetails.runners(lGrid.selectionIndex).handicap.ToString
            lGrid.selecName = tb.marketDetails.runners(lGrid.selectionIndex).name
            lGrid.clearTotalTraded()
            lGrid.createPriceHistory()
            lGrid.backLowRisk = 0

            ' Only the first three docked ladders highlight their runner. Each passes its index in
            ' its own slot and -1 in the others; pop-ups and later ladders skip this.
            If Not isPopUp Then
                Select Case ladderNr
                    Case 0
                        tb.hiliteLadderRunner(lGrid.selectionIndex, -1, -1)
                    Case 1
                        tb.hiliteLadderRunner(-1, lGrid.selectionIndex, -1)
                    Case 2
                        tb.hiliteLadderRunner(-1, -1, lGrid.selectionIndex)
                End Select
            End If

            If My.Settings.showGreyhoundInfo Then
                If Not IsNothing(tb.racingPostInfo) Then tb.racingPostInfo.updateAllLadderBands()

            End If

            ' centerLadder is set before pricesUpdated so the refreshed prices are centred on the
            ' new runner.
            lGrid.centerLadder = True
            lGrid.pricesUpdated()

            lGrid.updateLadderBets()
            ladderProfitUpdated()
            If Not IsNothing(ladderChart) Then ladderChart.setSelection = selecCombo.SelectedIndex
            setSilkImage()
            ' Tells every ladder panel that a selection changed.
            RaiseEvent ladderSelectionChanged()
            lGrid.Refresh()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub netButton_Click(sender As Object, e As EventArgs) Handles netButton.Click
        Try
            ' The net button's text becomes the stake. This choice is not saved to
            ' ladderSelectedStakes, so a rebuilt ladder returns to its saved preset.
            lGrid.ladderStake = getVal(netButton.Text)
            netButton.BackColor = Color.Lime
            netButton.ForeColor = Color.Black
            Dim j As Integer
            For j = 0 To 5
                presetStakeButtons(j).BackColor = Color.Blue
            Next j
            lGrid.netStakeSelected = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cancelLadderBetsButton_Click(sender As Object, e As EventArgs) Handles cancelLadderBetsButton.Click
        ' cancel bets for runner selected in ladder

        Try
            ' The runner is taken from the combo's index into marketDetails.runners, and its
            ' selectionId is passed as text.
            Dim selectionId As String = tb.marketDetails.runners(selecCombo.SelectedIndex).selectionId.ToString
            tb.cancelUnmatched(False, selectionId, "", True)

        Catch ex As Exception

        End Try
    End Sub


    Private Sub LadderPanel_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' The application-level mouse hook is released together with the panel.
        allMouseEvents.Dispose()
    End Sub

    Private Sub LadderPanel_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged

        ' Height is set in the constructor before lGrid is assigned, so this handler can run while
        ' lGrid is still Nothing.
        If Not IsNothing(lGrid) And Not IsNothing(Panel2) Then

            If lGrid.Height <> Me.Height - (Panel2.Height + 44) Then lGrid.Height = Me.Height - (Panel2.Height + 44)

            ' Labels, combo and grid columns are laid out again only when the grid's width no
            ' longer matches the panel's.
            If lGrid.Width <> Me.Width Then
                matchedLabel.Left = Panel1.Width - matchedLabel.Width
                levelProfitLabel.Left = Panel1.Width - (levelProfitLabel.Width + 1)
                selecCombo.Width = levelProfitLabel.Left - (selecCombo.Left + 1)
                lGrid.Width = Me.Width
                lGrid.fitColumns()
            End If

        End If

    End Sub

    Private Sub allMouseEvents_MouseMove(sender As Object, e As MouseEventArgs) Handles allMouseEvents.MouseMove

        Try
            ' The client area is turned into screen coordinates to compare with the hook's
            ' location. Both edges count as inside.
            Dim r As Rectangle = Me.RectangleToScreen(Me.ClientRectangle)
            If e.Location.X >= r.X And e.Location.X <= r.Right And e.Location.Y >= r.Y And e.Location.Y <= r.Bottom Then
                isMouseOver = True
            Else
                isMouseOver = False
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub LadderPanel_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles Me.SplitterMoved

        If Not IsNothing(lGrid) Then
            lGrid.Height = Me.Height - (Panel2.Height + 44)
            ' Only a movable splitter, which means the chart is showing, saves its height. Height
            ' 600 with SplitterDistance 380 stores 220, and later ladders then use a splitter
            ' distance of 600 - 220.
            If Not Me.IsSplitterFixed Then My.Settings.ladderChartHeight = Me.Height - Me.SplitterDistance
        End If


    End Sub

End Class
