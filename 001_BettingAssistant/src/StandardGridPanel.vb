''' <summary>
''' Hosts one market's price grid under a 22-pixel header strip of buttons and labels, and keeps the
''' header in step with the owning betfairTabPage held in tb. The constructor lays the header out
''' left to right, puts the grid in a filling bottom panel, and subscribes to tab-page and grid
''' events that Dispose later unsubscribes. updateMarketLabel sets the header colours from three
''' inputs: in-play state, whether this panel's layout row is the selected one, and
''' couponMatchedWhileNotVisible. An EditStakeBox overlays one stake cell at a time, moving with
''' arrow and Tab keys and writing each edit back into tb.BetsData. Hovering any header control
''' switches on the click cursor, space-bar suppression and wheel redirection, and leaving switches
''' them off again.
''' </summary>
Public Class StandardGridPanel
    Inherits Panel
    Public WithEvents topPanel As New Panel
    Private bottomPanel As New Panel
    Public grid As StandardGrid
    ''' <summary>
    ''' Backing field for couponMatchedWhileNotVisible; updateMarketLabel reads it directly, so
    ''' while it is True the header is drawn DarkOrange in every case.
    ''' </summary>
    Private couponMatchedWhileNotVisible_ As Boolean = False
    Public Property couponMatchedWhileNotVisible As Boolean
        Set(value As Boolean)
            ' The label is repainted only when the value actually changes, so setting the same
            ' value again costs nothing. selectCouponMarket clears the flag through this setter,
            ' so the orange header goes away immediately.
            If Not couponMatchedWhileNotVisible_ = value Then
                couponMatchedWhileNotVisible_ = value
                updateMarketLabel()
            End If
        End Set
        Get
            Return couponMatchedWhileNotVisible_
        End Get
    End Property
    Private WithEvents closeButton As New MyButton
    Private WithEvents xmButton As New MyButton
    Private WithEvents marketInfoButton As New MyButton
    Private WithEvents ladderButton As New MyButton
    Private WithEvents liveStreamButton As New MyButton
    Private WithEvents openInNewTabButton As New MyButton
    Private WithEvents runnersWinnersLabel As New Label
    Private WithEvents marketLabel As New GridMarketLabel
    Private marketLabelContextMenu As New ContextMenuStrip
    Private showHideColumnHeadersMenuItem As ToolStripMenuItem
    Private showHideStakeButtonsMenuItem As ToolStripMenuItem
    Private WithEvents excelLabel As New Label
    Private marketIdLabel As New Label
    Private raceStatusLabel As New Label
    Private tb As betfairTabPage
    Public WithEvents editStakeBox As EditStakeBox
    ''' <summary>
    ''' Height worked out by the last setSize call, kept so callers can read it without recomputing.
    ''' </summary>
    Public h As Integer
    Public Sub New(tb_ As betfairTabPage)
        Try
            tb = tb_
            topPanel.Dock = DockStyle.Top
            bottomPanel.Dock = DockStyle.Fill
            ' 22 matches the button heights and marketLabel's height, and setSize adds it to the
            ' grid height.
            topPanel.Height = 22
            topPanel.BackColor = Color.Blue
            grid = New StandardGrid(tb_, Me)
            grid.Dock = DockStyle.Fill
            bottomPanel.Controls.Add(grid)
            ' Background and grid lines take the bottom panel's colour so empty areas and cell
            ' borders blend into the panel.
            grid.BackgroundColor = bottomPanel.BackColor
            grid.GridColor = bottomPanel.BackColor
            closeButton.Text = "X"
            closeButton.Font = New Font("Arial", 9)
            closeButton.BackColor = Color.Red
            closeButton.ForeColor = Color.White
            closeButton.twoTone = True
            closeButton.Height = 22
            closeButton.Width = 22
            closeButton.Left = 0
            closeButton.Top = 0
            topPanel.Controls.Add(closeButton)
            marketInfoButton.Text = "i"
            marketInfoButton.Font = New Font("Arial", 9)
            marketInfoButton.BackColor = Color.Cyan
            marketInfoButton.ForeColor = Color.Black
            marketInfoButton.twoTone = True
            marketInfoButton.Height = 22
            marketInfoButton.Width = 22
            ' Each header control's Left comes from the previous control's Right plus a gap, so
            ' inserting a control means updating the next one's Left. With 22-pixel buttons: close
            ' 0, info 24, ladder 48, new-tab 72, cross-match 96, runners label 120 (ends at 190),
            ' marketLabel 195.
            marketInfoButton.Left = closeButton.Right + 2
            marketInfoButton.Top = 0
            topPanel.Controls.Add(marketInfoButton)
            ' The info button is hidden but still takes its slot, because ladderButton's Left is
            ' taken from its Right and leaves a 24-pixel gap.
            marketInfoButton.Visible = False
            ladderButton.Text = "L"
            ladderButton.Font = New Font("Arial", 9)
            ladderButton.BackColor = Color.Brown
            ladderButton.ForeColor = Color.White
            ladderButton.twoTone = True
            ladderButton.Height = 22
            ladderButton.Width = 22
            ladderButton.Left = marketInfoButton.Right + 2
            ladderButton.Top = 0
            topPanel.Controls.Add(ladderButton)
            openInNewTabButton.Text = "T"
            openInNewTabButton.Font = New Font("Arial", 9)
            openInNewTabButton.BackColor = Color.Brown
            openInNewTabButton.ForeColor = Color.White
            openInNewTabButton.twoTone = True
            openInNewTabButton.Height = 22
            openInNewTabButton.Width = 22
            openInNewTabButton.Left = ladderButton.Right + 2
            openInNewTabButton.Top = 0
            topPanel.Controls.Add(openInNewTabButton)
            ' Two stacked letters at size 7 so the caption fits the 22 by 22 button.
            xmButton.Text = "X" + vbLf + "M"
            xmButton.Font = New Font("Arial", 7)
            xmButton.BackColor = Color.LightGray
            xmButton.ForeColor = Color.Black
            xmButton.twoTone = True
            xmButton.Height = 22
            xmButton.Width = 22
            xmButton.Left = openInNewTabButton.Right + 2
            xmButton.Top = 0
            topPanel.Controls.Add(xmButton)
            runnersWinnersLabel.AutoSize = False
            runnersWinnersLabel.BackColor = Color.Blue
            runnersWinnersLabel.ForeColor = Color.White
            runnersWinnersLabel.Left = xmButton.Right + 2
            runnersWinnersLabel.Height = 20
            runnersWinnersLabel.Width = 70
            runnersWinnersLabel.Top = 3
            topPanel.Controls.Add(runnersWinnersLabel)
            marketLabel.AutoSize = False
            marketLabel.Font = New Font("Arial", 8, FontStyle.Bold)
            marketLabel.BackColor = Color.Blue
            marketLabel.ForeColor = Color.White
            marketLabel.Left = runnersWinnersLabel.Right + 5
            marketLabel.Top = 0
            marketLabel.Height = topPanel.Height
            topPanel.Controls.Add(marketLabel)
            excelLabel.AutoSize = True
            ' Set from marketLabel's current Right; updateMarketLabel re-applies the same offset
            ' whenever marketLabel's right edge has moved.
            excelLabel.Left = marketLabel.Right + 10
            excelLabel.Font = New Font("Arial", 8, FontStyle.Bold)
            excelLabel.BackColor = Color.Green
            excelLabel.ForeColor = Color.White
            excelLabel.Top = 3
            topPanel.Controls.Add(excelLabel)
            ' Docked right, so the market id stays against the right edge whatever the panel's
            ' width.
            marketIdLabel.Dock = DockStyle.Right
            marketIdLabel.AutoSize = True
            marketIdLabel.Font = New Font("Arial", 8)
            marketIdLabel.BackColor = Color.Blue
            marketIdLabel.ForeColor = Color.White
            topPanel.Controls.Add(marketIdLabel)
            raceStatusLabel.Width = 300
            raceStatusLabel.Height = 20
            raceStatusLabel.Top = 26
            raceStatusLabel.Font = New Font("Courier", 8, FontStyle.Bold)
            raceStatusLabel.BackColor = Color.Blue
            raceStatusLabel.ForeColor = Color.White
            topPanel.Controls.Add(raceStatusLabel)
            ' Docking is laid out from the last-added control backwards, so topPanel, added
            ' second, takes its top strip first and bottomPanel fills what remains.
            Me.Controls.Add(bottomPanel)
            Me.Controls.Add(topPanel)
            ' The stake editor is a hidden child of bottomPanel, which the grid fills from its
            ' origin, so positionStakeBox can place it with the grid's own cell rectangles.
            editStakeBox = New EditStakeBox
            editStakeBox.Visible = False
            editStakeBox.TextAlign = HorizontalAlignment.Center
            ' AcceptsTab and AcceptsReturn let Tab and Enter reach editStakeBox_KeyDown instead of
            ' moving focus or pressing a default button.
            editStakeBox.AcceptsTab = True
            editStakeBox.AcceptsReturn = True
            bottomPanel.Controls.Add(editStakeBox)
            ' The right-click menu starts with "Hide" captions; the two properties below and
            ' toggleColumnHeadersVisible switch the wording.
            marketLabel.ContextMenuStrip = marketLabelContextMenu
            showHideColumnHeadersMenuItem = marketLabelContextMenu.Items.Add("Hide Column Headers", Nothing, New EventHandler(AddressOf showHideColumnHeadersMenuClick))
            showHideStakeButtonsMenuItem = marketLabelContextMenu.Items.Add("Hide Stake Buttons", Nothing, New EventHandler(AddressOf showHideStakeButtonsMenuClick))
            ' These four subscriptions must stay paired with the RemoveHandler calls in Dispose,
            ' or the tab page and grid keep calling into a disposed panel.
            AddHandler tb.marketLoaded, AddressOf marketChanged
            AddHandler tb.pricesDisplayUpdated, AddressOf pricesUpdated
            AddHandler grid.visibleSelectionsChanged, AddressOf visibleSelectionsChanged
            AddHandler grid.stakeChanged, AddressOf stakeChanged
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Forwards to the grid and keeps the menu caption matching. The Nothing checks cover the
    ''' constructor's Try block exiting before the menu items were created.
    ''' </summary>
    Public Property columnHeadersVisible As Boolean
        Set(value As Boolean)
            grid.ColumnHeadersVisible = value
            If value Then
                If Not IsNothing(showHideColumnHeadersMenuItem) Then
                    showHideColumnHeadersMenuItem.Text = "Hide Column Headers"
                End If
            Else
                If Not IsNothing(showHideColumnHeadersMenuItem) Then
                    showHideColumnHeadersMenuItem.Text = "Show Column Headers"
                End If
            End If
        End Set
        Get
            Return grid.ColumnHeadersVisible
        End Get
    End Property
    ''' <summary>
    ''' Write-only: only the menu caption changes here; the grid is not touched.
    ''' </summary>
    Public WriteOnly Property stakeButtonsVisible As Boolean
        Set(value As Boolean)
            If value Then
                If Not IsNothing(showHideStakeButtonsMenuItem) Then
                    showHideStakeButtonsMenuItem.Text = "Hide Stake Buttons"
                End If
            Else
                If Not IsNothing(showHideStakeButtonsMenuItem) Then
                    showHideStakeButtonsMenuItem.Text = "Show Stake Buttons"
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' The request goes to tb.parentTabPage when one exists, otherwise to tb itself, so the toggle
    ''' is handled by the outermost page.
    ''' </summary>
    Private Sub showHideColumnHeadersMenuClick(sender As Object, e As EventArgs)
        Try
            If Not IsNothing(tb.parentTabPage) Then
                tb.parentTabPage.toggleColumnHeadersVisible()
            Else
                tb.toggleColumnHeadersVisible()
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub showHideStakeButtonsMenuClick(sender As Object, e As EventArgs)
        Try
            If Not IsNothing(tb.parentTabPage) Then
                tb.parentTabPage.toggleStakeButtonsVisible()
            Else
                tb.toggleStakeButtonsVisible()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Column resizing follows header visibility, because column widths are dragged by their
    ''' headers.
    ''' </summary>
    Public Sub toggleColumnHeadersVisible()
        Try
            grid.ColumnHeadersVisible = Not grid.ColumnHeadersVisible
            If grid.ColumnHeadersVisible Then
                showHideColumnHeadersMenuItem.Text = "Hide Column Headers"
                grid.AllowUserToResizeColumns = True
            Else
                showHideColumnHeadersMenuItem.Text = "Show Column Headers"
                grid.AllowUserToResizeColumns = False
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Unhooks the four handlers added in the constructor before disposing the grid, then drops the
    ''' grid and tb references.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        RemoveHandler tb.marketLoaded, AddressOf marketChanged
        RemoveHandler tb.pricesDisplayUpdated, AddressOf pricesUpdated
        RemoveHandler grid.visibleSelectionsChanged, AddressOf visibleSelectionsChanged
        RemoveHandler grid.stakeChanged, AddressOf stakeChanged
        grid.Dispose()
        grid = Nothing
        tb = Nothing
        MyBase.Dispose(disposing)
    End Sub
    ''' <summary>
    ''' count is the number of visible selections reported by the grid. With all 8 runners visible
    ''' and 1 winner the label reads "(8) (1)"; with 3 of 8 visible it reads "(3/8) (1)".
    ''' </summary>
    Private Sub visibleSelectionsChanged(count As Integer)
        If count = tb.numberOfRunners Then
            runnersWinnersLabel.Text = "(" & tb.numberOfRunners.ToString & ") (" & tb.numberOfWinners.ToString & ")"
        Else
            runnersWinnersLabel.Text = "(" & count.ToString & "/" & tb.numberOfRunners.ToString & ") (" & tb.numberOfWinners.ToString & ")"
        End If
    End Sub
    Private Sub stakeChanged()
        tb.highlightGridPresetStakes()
    End Sub
    ''' <summary>
    ''' The stake editor's row and column refer to the old market's rows, so it is hidden on each
    ''' load, and the race status is cleared.
    ''' </summary>
    Private Sub marketChanged()
        editStakeBox.Visible = False
        raceStatusLabel.Text = ""
    End Sub
    ''' <summary>
    ''' setXMButtonColour stores the last in-play state here so it can spot the change from not in
    ''' play to in play.
    ''' </summary>
    Private prevMarketInPlay As Boolean
    Private Sub pricesUpdated()
        setXMButtonColour()
    End Sub
    Private checkVideoLoadedTimer As Threading.Timer
    ''' <summary>
    ''' Updates for other market ids are ignored. When race status is unavailable the text becomes
    ''' empty, and the label is assigned only when the text differs.
    ''' </summary>
    Private Sub raceDetailsUpdated(marketId As String, status As String)
        Try
            If marketId = tb.currentMarketId Then
                If tb.raceStatusAvailable Then
                    status = "Race Status: " & status
                Else
                    status = ""
                End If
                If Not raceStatusLabel.Text = status Then
                    raceStatusLabel.Text = status
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Read by updateMarketLabel when it builds the score text.
    ''' </summary>
    Public soccerScore, soccerScorer As String
    Public soccerScorePeriod, soccerScoreTime As Integer
    ''' <summary>
    ''' Refreshes the label only when the given id equals the parentId of the current market node's
    ''' event.
    ''' </summary>
    Private Sub soccerScoreUpdated(marketId As Integer)
        If tb.currentMarketNode.bfEvent.parentId = marketId Then
            updateMarketLabel()
        End If
    End Sub
    ''' <summary>
    ''' Height is rows times row height, plus header height (0 when hidden), the top strip and 2.
    ''' Example: 8 runners, rows of 22, headers of 23: 8*22+23+22+2 = 223. With the place market
    ''' shown it is 16 rows, giving 399. A market with no runners is sized for 2 rows.
    ''' </summary>
    Public Sub setSize()
        Dim selections As Integer = tb.marketDetails.runners.Length
        Dim cHH As Integer = grid.ColumnHeadersHeight
        If grid.ColumnHeadersVisible = False Then cHH = 0
        If tb.showPlaceMarketSelected Then selections *= 2
        If selections = 0 Then selections = 2
        h = (selections * grid.RowTemplate.Height) + cHH + topPanel.Height + 2
        Me.Height = h
        Me.Width = getWidth()
    End Sub
    ''' <summary>
    ''' Sums the widths of visible columns only; borders and scroll bars are not added.
    ''' </summary>
    Public Function getWidth() As Integer
        Dim w, i As Integer
        w = 0
        For i = 0 To grid.Columns.Count - 1
            If grid.Columns(i).Visible Then
                w = w + grid.Columns(i).Width
            End If
        Next
        Return w
    End Function
    ''' <summary>
    ''' The selected layout row comes from the parent page when there is one. If the coupon-matched
    ''' flag is set, the background is DarkOrange. Otherwise it is Blue for the selected row and
    ''' LightGray for others. Text is Lime or Green in play, and White or Black before, for selected
    ''' and unselected rows.
    ''' </summary>
    Public Sub updateMarketLabel()
        Try
            Dim selectedLayoutRow As Integer
            If IsNothing(tb.parentTabPage) Then
                selectedLayoutRow = tb.selectedLayoutRow
            Else
                selectedLayoutRow = tb.parentTabPage.selectedLayoutRow
            End If
            If tb.marketInPlay Then
                If selectedLayoutRow = tb.layoutRow Then
                    If couponMatchedWhileNotVisible_ Then
                        topPanel.BackColor = Color.DarkOrange
                    Else
                        topPanel.BackColor = Color.Blue
                    End If
                    marketLabel.ForeColor = Color.Lime
                Else
                    If couponMatchedWhileNotVisible_ Then
                        topPanel.BackColor = Color.DarkOrange
                    Else
                        topPanel.BackColor = Color.LightGray
                    End If
                    marketLabel.ForeColor = Color.Green
                End If
            Else
                If selectedLayoutRow = tb.layoutRow Then
                    If couponMatchedWhileNotVisible_ Then
                        topPanel.BackColor = Color.DarkOrange
                    Else
                        topPanel.BackColor = Color.Blue
                    End If
                    marketLabel.ForeColor = Color.White
                Else
                    If couponMatchedWhileNotVisible_ Then
                        topPanel.BackColor = Color.DarkOrange
                    Else
                        topPanel.BackColor = Color.LightGray
                    End If
                    marketLabel.ForeColor = Color.Black
                End If
            End If
            ' Both labels copy the header colours so the strip reads as one block.
            marketLabel.BackColor = topPanel.BackColor
            runnersWinnersLabel.BackColor = topPanel.BackColor
            runnersWinnersLabel.ForeColor = marketLabel.ForeColor
            marketLabel.marketName = tb.currentMarket
            If IsNothing(soccerScore) Then soccerScore = ""
            ' With a match time the text is score, time, a double-quote character, period, then
            ' scorer; "1-0", 23, 1 gives 1-0 23"1 followed by the scorer. With a zero time only
            ' the score is shown.
            If soccerScoreTime <> 0 Then
                marketLabel.soccerScore = soccerScore & " " & soccerScoreTime.ToString & """" & soccerScorePeriod.ToString & " " & soccerScorer
            Else
                marketLabel.soccerScore = soccerScore
            End If
            marketLabel.lastUpdateTime = tb.timeEnd
            marketLabel.pathName = tb.marketPath
            ' The close button is hidden only when this is layout row 0, the first main tab is
            ' selected and the table holds a single row.
            If tb.layoutRow <> 0 Or MainForm.TabControl1.SelectedIndex <> 0 Or tb.pricesPanelTableLayoutPanel.rowCount > 1 Then
                closeButton.Visible = True
            Else
                closeButton.Visible = False
            End If

            ' The Excel details appear only when a sheet name is set.
            If tb.excelSheet <> "" Then
                excelLabel.Visible = True
                Dim str As String = "Excel WB: " & tb.excelWorkBook & " | Excel WS: " & tb.excelSheet & " (" & tb.excelCell & ")"
                If excelLabel.Left <> marketLabel.Right + 10 Then excelLabel.Left = marketLabel.Right + 10
                If Not excelLabel.Text = str Then
                    excelLabel.Text = str
                End If
            Else
                excelLabel.Visible = False
            End If
            ' Assigned only on change, to avoid needless relayout of the auto-sized, right-docked
            ' label.
            If Not marketIdLabel.Text = tb.currentMarketId Then
                marketIdLabel.Text = tb.currentMarketId
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Besides building the grid, this resets the runners label to full counts. Here the third
    ''' close-button condition is whether tb.TabControl2 holds any tab.
    ''' </summary>
    Public Sub initGrid()
        grid.initGrid()
        runnersWinnersLabel.Text = "(" & tb.numberOfRunners.ToString & ") (" & tb.numberOfWinners.ToString & ")"
        If tb.layoutRow <> 0 Or MainForm.TabControl1.SelectedIndex <> 0 Or tb.TabControl2.TabCount <> 0 Then
            closeButton.Visible = True
        Else
            closeButton.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Refresh repaints straight away after columns are shown or hidden.
    ''' </summary>
    Public Sub setColumnVisibility()
        grid.setColumnVisibility()
        grid.Refresh()
    End Sub
    Public Sub refreshCells()
        grid.refreshCells()
    End Sub
    Public Sub refreshSilks()
        grid.refreshSilks()
    End Sub
    Public Sub loadDisplaySettings()
        grid.loadDisplaySettings()
    End Sub
    Private Sub marketInfoButton_Click(sender As Object, e As EventArgs) Handles marketInfoButton.Click
        MainForm.displayMarketDetails(tb.currentMarketId, tb)
    End Sub
    ''' <summary>
    ''' The ladder popup is refused for asian, range and line markets.
    ''' </summary>
    Private Sub ladderButton_Click(sender As Object, e As EventArgs) Handles ladderButton.Click
        If Not tb.asianMarket And Not tb.rangeMarket And Not tb.lineMarket Then
            openPopUpLadder()
        Else
            MsgBox("Cannot display ladder interface for this market type.")
        End If
    End Sub
    ''' <summary>
    ''' The popup is owned by the main form only when the setting asks for it, which ties it to the
    ''' main window's minimising. It is shown before ladders are added. A stored rows or columns
    ''' value of 0 falls back to 2.
    ''' </summary>
    Public Sub openPopUpLadder()
        Try
            Dim p As New LadderPopup(tb)
            If My.Settings.ladderPopUpMinimiseWithMainWindow Then
                p.Owner = MainForm
            End If
            p.Show()
            Dim r As Integer = My.Settings.ladderPopUpRows
            Dim c As Integer = My.Settings.ladderPopColumns
            If r = 0 Then
                r = 2
            End If
            If c = 0 Then
                c = 2
            End If
            p.addLadders(r, c, False)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub closeButton_Click(sender As Object, e As EventArgs) Handles closeButton.Click
        closeMarket()
    End Sub
    ''' <summary>
    ''' Closing acts on the outer page when tb has a parent. On the first main tab the market is
    ''' deleted from the coupon and the outer table's vertical scroll position is put back; on other
    ''' tabs tb closes the market itself.
    ''' </summary>
    Public Sub closeMarket()
        Dim t As betfairTabPage
        If IsNothing(tb.parentTabPage) Then
            t = tb
        Else
            t = tb.parentTabPage
        End If
        If MainForm.TabControl1.SelectedIndex = 0 Then
            Dim prevVSP As Integer = t.pricesPanelTableLayoutPanel.VerticalScroll.Value
            tb.deleteCouponMarket(True, True)
            t.pricesPanelTableLayoutPanel.VerticalScroll.Value = prevVSP
            t.pricesPanelTableLayoutPanel.VerticalScroll.Value = prevVSP
        Else
            tb.closeMarket()
        End If
    End Sub
    ''' <summary>
    ''' The editor is laid over the visible part of cell (c, r). With sort order 0 the grid row
    ''' equals the BetsData row. Otherwise the BetsData row is read from the "index" column of the
    ''' DefaultView row at r, so the same mapping must stay in editStakeBox_TextChanged.
    ''' </summary>
    Public Sub positionStakeBox()
        Dim r1 As Rectangle = grid.GetCellDisplayRectangle(editStakeBox.c, editStakeBox.r, True)
        editStakeBox.Left = r1.X
        editStakeBox.Top = r1.Y
        editStakeBox.Width = r1.Width
        editStakeBox.Height = r1.Height
        Dim rowIndex As Integer
        If tb.gridSortOrder.SelectedIndex = 0 Then
            rowIndex = editStakeBox.r
        Else
            rowIndex = Val(tb.BetsData.DefaultView(editStakeBox.r).Item("index").ToString)
        End If
        If editStakeBox.colName = "back stake" Then
            editStakeBox.Text = tb.BetsData.Rows(rowIndex).Item("Back Stake").ToString
        Else
            editStakeBox.Text = tb.BetsData.Rows(rowIndex).Item("Lay Stake").ToString
        End If
        grid.refreshCells()
    End Sub
    ''' <summary>
    ''' All six navigation keys are marked handled so the text box never acts on them; Enter does
    ''' nothing further. Up and Down stay within 0 to Rows.Count-1.
    ''' </summary>
    Private Sub editStakeBox_KeyDown(sender As Object, e As KeyEventArgs) Handles editStakeBox.KeyDown
        Try
            If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Tab Or e.KeyCode = Keys.Enter Then
                e.Handled = True
                If e.KeyCode = Keys.Up Then
                    If editStakeBox.r > 0 Then
                        editStakeBox.r -= 1
                        positionStakeBox()
                        ' Selecting all the text means the next keystroke replaces the stake
                        ' rather than appending to it.
                        editStakeBox.SelectAll()
                    End If
                End If
                If e.KeyCode = Keys.Down Then
                    If editStakeBox.r < tb.BetsData.Rows.Count - 1 Then
                        editStakeBox.r += 1
                        positionStakeBox()
                        editStakeBox.SelectAll()
                    End If
                End If
                ' Left, Right and Tab all toggle between the back and lay stake columns, coloured
                ' Blue and DeepPink.
                If e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Tab Then
                    If editStakeBox.colName = "back stake" Then
                        editStakeBox.c = grid.Columns("lay stake").Index
                        editStakeBox.colName = "lay stake"
                        editStakeBox.ForeColor = Color.DeepPink
                    Else
                        editStakeBox.c = grid.Columns("back stake").Index
                        editStakeBox.colName = "back stake"
                        editStakeBox.ForeColor = Color.Blue
                    End If
                    positionStakeBox()
                    editStakeBox.SelectAll()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Writes the raw text into the stake column on every change, including when positionStakeBox
    ''' loads a value, which writes the same value back. Preset-stake highlighting is then
    ''' recomputed.
    ''' </summary>
    Private Sub editStakeBox_TextChanged(sender As Object, e As EventArgs) Handles editStakeBox.TextChanged
        Dim rowIndex As Integer
        If tb.gridSortOrder.SelectedIndex = 0 Then
            rowIndex = editStakeBox.r
        Else
            rowIndex = Val(tb.BetsData.DefaultView(editStakeBox.r).Item("index").ToString)
        End If
        If editStakeBox.colName = "back stake" Then
            tb.BetsData.Rows(rowIndex).Item("Back Stake") = editStakeBox.Text
        Else
            tb.BetsData.Rows(rowIndex).Item("Lay Stake") = editStakeBox.Text
        End If
        tb.highlightGridPresetStakes()
    End Sub
    ''' <summary>
    ''' Both state properties pass straight through to the grid.
    ''' </summary>
    Public Property marketSuspended As Boolean
        Get
            Return grid.marketSuspended
        End Get
        Set(value As Boolean)
            grid.marketSuspended = value
        End Set
    End Property
    Public Property marketClosed As Boolean
        Get
            Return grid.marketClosed
        End Get
        Set(value As Boolean)
            grid.marketClosed = value
        End Set
    End Property
    ''' <summary>
    ''' The one-click cursor is shown only when that setting is on and bet verification is
    ''' unchecked. While the pointer is over the header, the space bar is ignored and, if enabled,
    ''' wheel messages go to the outer page's table panel.
    ''' </summary>
    Private Sub enableMouseWheel()
        Try
            If My.Settings.singleClickRedCursor And Not tb.verifyBetsCheckBox.Checked Then
                Me.Cursor = oneClickCursor
            End If
            ApplicationLevelKeyboardEvents.ignoreSpaceBar = True
            If My.Settings.mouseWheelScrollsGrid Then
                Dim t As betfairTabPage
                If IsNothing(tb.parentTabPage) Then
                    t = tb
                Else
                    t = tb.parentTabPage
                End If
                RedirectMessageFilter.AddMessageFilter(t.pricesPanelTableLayoutPanel.Handle)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reverses enableMouseWheel. The filter is removed only when the wheel setting is on, matching
    ''' the condition under which it was added.
    ''' </summary>
    Private Sub disableMouseWheel()
        Try
            Me.Cursor = Cursors.Default
            ApplicationLevelKeyboardEvents.ignoreSpaceBar = False
            Dim t As betfairTabPage
            If IsNothing(tb.parentTabPage) Then
                t = tb
            Else
                t = tb.parentTabPage
            End If
            If My.Settings.mouseWheelScrollsGrid Then
                RedirectMessageFilter.RemoveMessageFilter()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Hides the editor, clears the orange flag through its property so the header repaints, and
    ''' blanks both odds-offset columns on every row before tb selects the market.
    ''' </summary>
    Public Sub selectCouponMarket(scrollIntoView As Boolean)
        Try
            editStakeBox.Visible = False
            couponMatchedWhileNotVisible = False
            Dim i As Integer
            For i = 0 To tb.BetsData.Rows.Count - 1
                tb.BetsData.Rows(i).Item("backOddsOffset") = ""
                tb.BetsData.Rows(i).Item("layOddsOffset") = ""
            Next
            tb.selectCouponMarket(scrollIntoView)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Clicking any part of the header selects the market without scrolling it into view; each
    ''' hover pair below switches the header behaviour on and off.
    ''' </summary>
    Private Sub topPanel_Click(sender As Object, e As EventArgs) Handles topPanel.Click
        selectCouponMarket(False)
    End Sub
    Private Sub topPanel_MouseEnter(sender As Object, e As EventArgs) Handles topPanel.MouseEnter
        enableMouseWheel()
    End Sub
    Private Sub topPanel_MouseLeave(sender As Object, e As EventArgs) Handles topPanel.MouseLeave
        disableMouseWheel()
    End Sub
    Private Sub closeButton_MouseEnter(sender As Object, e As EventArgs) Handles closeButton.MouseEnter
        enableMouseWheel()
    End Sub
    Private Sub closeButton_MouseLeave(sender As Object, e As EventArgs) Handles closeButton.MouseLeave
        disableMouseWheel()
    End Sub
    Private Sub excelLabel_Click(sender As Object, e As EventArgs) Handles excelLabel.Click
        selectCouponMarket(False)
    End Sub
    Private Sub excelLabel_MouseEnter(sender As Object, e As EventArgs) Handles excelLabel.MouseEnter
        enableMouseWheel()
    End Sub
    Private Sub excelLabel_MouseLeave(sender As Object, e As EventArgs) Handles excelLabel.MouseLeave
        disableMouseWheel()
    End Sub
    Private Sub ladderButton_MouseEnter(sender As Object, e As EventArgs) Handles ladderButton.MouseEnter
        enableMouseWheel()
    End Sub
    Private Sub ladderButton_MouseLeave(sender As Object, e As EventArgs) Handles ladderButton.MouseLeave
        disableMouseWheel()
    End Sub
    Private Sub marketInfoButton_MouseEnter(sender As Object, e As EventArgs) Handles marketInfoButton.MouseEnter
        enableMouseWheel()
    End Sub
    Private Sub marketInfoButton_MouseLeave(sender As Object, e As EventArgs) Handles marketInfoButton.MouseLeave
        disableMouseWheel()
    End Sub
    ''' <summary>
    ''' Only a left click selects, so a right click opens the context menu without changing the
    ''' selection.
    ''' </summary>
    Private Sub marketLabel_Click(sender As Object, e As EventArgs) Handles marketLabel.Click
        Try
            If CType(e, MouseEventArgs).Button = MouseButtons.Left Then
                selectCouponMarket(False)
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub marketLabel_MouseEnter(sender As Object, e As EventArgs) Handles marketLabel.MouseEnter
        enableMouseWheel()
    End Sub
    Private Sub marketLabel_MouseLeave(sender As Object, e As EventArgs) Handles marketLabel.MouseLeave
        disableMouseWheel()
    End Sub
    Private Sub runnersWinnersLabel_Click(sender As Object, e As EventArgs) Handles runnersWinnersLabel.Click
        selectCouponMarket(False)
    End Sub
    Private Sub runnersWinnersLabel_MouseEnter(sender As Object, e As EventArgs) Handles runnersWinnersLabel.MouseEnter
        enableMouseWheel()
    End Sub
    Private Sub runnersWinnersLabel_MouseLeave(sender As Object, e As EventArgs) Handles runnersWinnersLabel.MouseLeave
        disableMouseWheel()
    End Sub
    Private Sub xmButton_Click(sender As Object, e As EventArgs) Handles xmButton.Click
        tb.toggleCrossMatching()
    End Sub
    ''' <summary>
    ''' The button shows only when both cross-matching and virtual prices are enabled. For horse
    ''' racing, cross-matching is switched on once, at the moment the market turns in play.
    ''' prevMarketInPlay is updated on every call, even while the button is hidden.
    ''' </summary>
    Public Sub setXMButtonColour()
        If My.Settings.crossMatching And My.Settings.showVirtualPrices Then
            If Not xmButton.Visible Then xmButton.Visible = True
            If tb.horseRacing Then
                If tb.marketInPlay And Not prevMarketInPlay Then
                    tb.isCrossMatched = True
                End If
            End If
            If tb.isCrossMatched Then
                If Not xmButton.BackColor = Color.Lime Then
                    xmButton.BackColor = Color.Lime
                End If
            Else
                If Not xmButton.BackColor = Color.LightGray Then
                    xmButton.BackColor = Color.LightGray
                End If
            End If
        Else
            If xmButton.Visible Then
                xmButton.Visible = False
            End If
        End If
        prevMarketInPlay = tb.marketInPlay
    End Sub
    Private Sub openInNewTabButton_Click(sender As Object, e As EventArgs) Handles openInNewTabButton.Click
        Try
            MainForm.openMarketInNewTab(tb.currentMarketNode, Nothing)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Fetches the URL with a GET carrying an "ssoid" cookie that holds exchAPI.exchSessionToken.
    ''' The timeout, in milliseconds, applies both to the request and to the reads; the default is
    ''' 20 seconds. It returns the body, or an empty string after a WebException, which is logged
    ''' and whose error response is closed. Other exceptions reach the caller.
    ''' </summary>
    Public Function getPage(url As String, expired As Boolean, Optional timeOut As Integer = 20000) As String
        Try
            Dim req As Net.HttpWebRequest = Net.WebRequest.Create(url)
            req.UserAgent = "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1; SV1)"
            req.CookieContainer = New Net.CookieContainer
            Dim cookies As New Net.CookieCollection
            cookies.Add(New Net.Cookie("ssoid", exchAPI.exchSessionToken, "/", "sports.betfair.com"))
            req.CookieContainer.Add(cookies)
            req.Timeout = timeOut
            req.ReadWriteTimeout = timeOut
            Using resp As Net.HttpWebResponse = req.GetResponse
                Using stream As New IO.StreamReader(resp.GetResponseStream)
                    Dim ret As String = stream.ReadToEnd
                    stream.Close()
                    resp.Close()
                    Return ret
                End Using
            End Using
        Catch ex As Net.WebException
            If ex.Response IsNot Nothing Then ex.Response.Close()
            logDiagnostic(Nothing, ex.ToString, Nothing)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' The setting chooses between a browser-based video popup and the built-in form; any failure
    ''' is logged.
    ''' </summary>
    Private Sub liveStreamButton_Click(sender As Object, e As EventArgs) Handles liveStreamButton.Click
        Try
            If My.Settings.displayLiveVideoPopUpFromChromeBrowser Then
                Dim p As New BetfairLiveVideoChromePopUp
                p.showBetfairVideoPopUpDefaultBrowser(tb)
            Else
                Dim f As New LiveStreamForm
                f.Show()
                f.showVideo(tb)
            End If
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try
    End Sub
End Class
