''' <summary>
''' Shows one market's selections as rows, with a configurable set of price, stake, profit and
''' custom columns, and keeps them in step with the owning tab's BetsData table. initGrid rebuilds
''' every column from My.Settings.gridOrder and prefColWidths and creates one row per BetsData row.
''' It then calls setColumnVisibility, which applies visibility and restores the saved display order
''' and widths. refreshCells runs on each tb.pricesDisplayUpdated and pushes data into the typed
''' cells through updateDisplay; mouse handlers turn grid rows into BetsData indexes and pass clicks
''' to tb as betting actions. Reordering or resizing a column is saved to settings and reloaded into
''' every other tab's grid, and Paint draws over hidden rows and the Suspended, Closed and Market
''' Loading banners.
''' </summary>
Public Class StandardGrid
    Inherits DataGridView

    ''' <summary>
    ''' Owning tab page. It supplies BetsData, the sort selector and the sport flags, and it
    ''' receives every click action. Dispose sets it to Nothing.
    ''' </summary>
    Public tb As betfairTabPage
    ''' <summary>
    ''' Grid row and column of the cell that is currently highlighted, or -1 when none is. These are
    ''' grid coordinates, not BetsData indexes.
    ''' </summary>
    Dim lastHilitedRow As Integer = -1
    Dim lastHilitedCol As Integer = -1
    Dim gridPanel As StandardGridPanel
    ''' <summary>
    ''' The gridSortOrder index seen on the last refresh. refreshCells compares against it to spot a
    ''' sort change and then repaints fully.
    ''' </summary>
    Dim sortOrdr As Integer
    ''' <summary>
    ''' Backing fields for the marketSuspended, marketClosed and marketLoading properties, which
    ''' Paint reads directly.
    ''' </summary>
    Dim marketSuspended_ As Boolean
    Dim marketClosed_ As Boolean
    Dim marketLoading_ As Boolean

    Dim sw As New Stopwatch
    ''' <summary>
    ''' One-based list of the names of enabled custom columns. Element 0 is a placeholder, so a
    ''' Length of 1 means none are enabled. setColumnVisibility rebuilds it.
    ''' </summary>
    Dim customColumns(0) As String
    ''' <summary>
    ''' Numbers (not names) of the enabled custom columns. MouseMove reads them to refresh those
    ''' cells after a green-up calculation.
    ''' </summary>
    Public visibleCustomColNrs As New ArrayList
    ''' <summary>
    ''' True while display indexes and widths are being applied in code. It stops the column-change
    ''' handlers from saving and broadcasting the in-between states.
    ''' </summary>
    Dim settingsLoading As Boolean
    ''' <summary>
    ''' Set only around the dutch column's width change in refreshCells, so that automatic change is
    ''' not saved as a user preference.
    ''' </summary>
    Dim ignoreColumnSizeChange As Boolean
    ''' <summary>
    ''' Grid row indexes drawn blank by Paint. VB Collection.Contains looks up keys, so the lookups
    ''' in this class expect entries keyed by the row index text; items are read back by 1-based
    ''' position.
    ''' </summary>
    Public hiddenRows As New Collection
    ''' <summary>
    ''' Snapshot of hiddenRows taken before refreshCells clears it. hideRows uses it to invalidate
    ''' rows that were hidden before and no longer are.
    ''' </summary>
    Public hiddenRowsSave As New Collection
    ''' <summary>
    ''' Set whenever column order changes. The next refreshCells calls checkSpacerColumn, which
    ''' clears it again.
    ''' </summary>
    Dim checkSpacerColRequired As Boolean

    ''' <summary>
    ''' Hover tooltip for selection and silk cells. The parameterless showToolTip disposes and
    ''' recreates it for every display.
    ''' </summary>
    Dim WithEvents selectionToolTip As New GridSelectionToolTip
    ''' <summary>
    ''' Cell whose tooltip is pending or shown. It stops MouseMove from restarting the delay timer
    ''' while the pointer stays inside one cell.
    ''' </summary>
    Dim toolTipRow As Integer = -1
    Dim toolTipCol As Integer = -1

    ''' <summary>
    ''' Read by the fixClipRegionTimer tick. While it is False, each tick does nothing and the timer
    ''' keeps running.
    ''' </summary>
    Public invalidClipRegion As Boolean
    ''' <summary>
    ''' A Windows Forms timer, so its Tick runs on the UI thread and can change Dock and repaint
    ''' directly.
    ''' </summary>
    Dim WithEvents fixClipRegionTimer As New Timer

    ''' <summary>
    ''' True when any enabled custom column has bet type "G". setColumnVisibility recomputes it.
    ''' </summary>
    Public greenUpCustomColumnVisible As Boolean

    ''' <summary>
    ''' Stores the tab and panel, hooks the tab's refresh events and loads preferred widths.
    ''' Building the columns is left to initGrid.
    ''' </summary>
    Public Sub New(ByVal tb_ As betfairTabPage, gridPanel_ As StandardGridPanel)
        MyBase.New()
        tb = tb_
        gridPanel = gridPanel_
        ' With Selectable off, clicking the grid does not take keyboard focus from other controls.
        ' UpdateStyles applies the change.
        Me.SetStyle(ControlStyles.Selectable, False)
        Me.UpdateStyles()
        DoubleBuffered = True
        ' These subscriptions are removed again in Dispose, so a disposed grid stops receiving the
        ' tab's events.
        AddHandler tb.pricesDisplayUpdated, AddressOf refreshCells
        AddHandler tb.silksUpdated, AddressOf refreshSilks
        ' Must run before initGrid, because addTextColumn indexes prefColWidths for every column
        ' width.
        loadPrefColWidths()
    End Sub

    ''' <summary>
    ''' Makes the panel above the grid 44 px tall when race status is available, else 22 px,
    ''' presumably leaving room for a second header line. Any exception is ignored.
    ''' </summary>
    Private Sub setGridHeaderHeight()
        Try
            If tb.raceStatusAvailable Then
                gridPanel.topPanel.Height = 44
            Else
                gridPanel.topPanel.Height = 22
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Tears down and rebuilds the whole grid: clear old rows and columns, add columns in gridOrder
    ''' order, add one row per selection, rebuild the show/hide menu, set per-cell numbers, apply
    ''' visibility and saved layout, then add header cells, sort menus and stake handlers. An
    ''' exception is logged and skips all later steps, leaving a partly built grid.
    ''' </summary>
    Public Sub initGrid()
        Try
            Dim i As Byte
            Dim r As Integer
            Dim c As Integer
            Dim stpW As New Stopwatch
            stpW.Reset()
            stpW.Start()
            AllowUserToAddRows = False
            ' Editing only from code, so a click never opens the built-in editor. Stakes are
            ' edited through gridPanel.editStakeBox, which MouseDown lays over the cell.
            EditMode = DataGridViewEditMode.EditProgrammatically
            AllowUserToResizeRows = False
            AllowUserToOrderColumns = True
            ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            Me.ReadOnly = False
            RowHeadersVisible = False
            ' Row height is one pixel more than the gridCellHeight setting.
            RowTemplate.Height = My.Settings.gridCellHeight + 1
            ShowCellErrors = False
            ' The grid shows no scroll bars. When mouseWheelScrollsGrid is on, MouseEnter sends
            ' wheel messages to the parent's prices panel instead.
            ScrollBars = ScrollBars.None
            BorderStyle = BorderStyle.None
            ShowCellToolTips = False

            ' Detaches the shared sort menus from the old header cells before those columns are
            ' disposed. The same menu objects are attached to the new header cells further down.
            If Me.Columns.Contains("back odds 1") Then
                Me.Columns("back odds 1").HeaderCell.ContextMenuStrip = Nothing
            End If
            If Me.Columns.Contains("lay odds 1") Then
                Me.Columns("lay odds 1").HeaderCell.ContextMenuStrip = Nothing
            End If

            ' Both hidden-row lists hold row indexes of the rows about to be removed, so they are
            ' emptied with them.
            hiddenRows.Clear()
            hiddenRowsSave.Clear()
            ' Each cell and row is disposed before the collection is cleared; the column templates
            ' are disposed the same way below.
            For r = 0 To Me.Rows.Count - 1
                For c = 0 To Me.Rows(r).Cells.Count - 1
                    Me.Rows(r).Cells(c).Dispose()
                Next
                Me.Rows(r).Dispose()
            Next
            Me.Rows.Clear()
            For c = 0 To Me.Columns.Count - 1
                Me.Columns(c).CellTemplate.Dispose()
                Me.Columns(c).Dispose()
            Next
            Me.Columns.Clear()

            ' gridOrder is a semicolon list of column codes in display order. Entries 0 to 50 are
            ' read, so it needs at least 51 items; a shorter list throws into the Catch. For
            ' example, "3;1;12;..." gives selection, silk, then back odds 3, 2, 1 and the spacer.
            Dim ar() As String = Split(My.Settings.gridOrder, ";")
            For i = 0 To 50
                ' Val turns each entry into a code. A code that matches none of the tests below,
                ' such as 16 or 0, adds no column.
                If Val(ar(i)) = 1 Then addTextColumn("silk", "", New silksCell, True)
                If Val(ar(i)) = 2 Then addTextColumn("saddlecloth", "", New saddleClothCell, True)
                If Val(ar(i)) = 3 Then addTextColumn("selection", "Selection name", New selectionCell, True)
                If Val(ar(i)) = 4 Then addTextColumn("AutoBet", "", New autoBetCell, True)
                If Val(ar(i)) = 5 Then addTextColumn("conditional bet", "", New conditionalBetCell, True)
                If Val(ar(i)) = 6 Then addTextColumn("reverse", "Rev", New reverseCell, True)
                If Val(ar(i)) = 7 Then addTextColumn("dutch", "Dutch", New dutchCell, True)
                If Val(ar(i)) = 8 Then addTextColumn("price history", "Price History", New priceHistoryCell, True)
                If Val(ar(i)) = 9 Then addTextColumn("wom", "WOM", New womCell, True)
                ' Code 10 adds two columns, decrease then increase back odds. IncDecOddsClick
                ' receives the column name to tell them apart.
                If Val(ar(i)) = 10 Then
                    addTextColumn("dec b odds", "", New decBackOddsCell, True)
                    addTextColumn("inc b odds", "", New incBackOddsCell, True)
                End If
                If Val(ar(i)) = 11 Then addTextColumn("alt back stake", "Alt Back", New altBackStakeCell, True)
                If Val(ar(i)) = 12 Then
                    ' Back depths are added 3, 2, 1 and lay depths 1, 2, 3, so back odds 1 and lay
                    ' odds 1 sit on either side of the spacer in the initial order.
                    addTextColumn("back odds 3", "", New backOddsCell, True)
                    addTextColumn("back odds 2", "", New backOddsCell, True)
                    addTextColumn("back odds 1", "", New backOddsCell, True)
                    addTextColumn("spacer", "", New spacerCell, True)
                End If
                If Val(ar(i)) = 13 Then addTextColumn("projected SP Back", "Projected SP", New spCell, True)
                If Val(ar(i)) = 14 Then
                    addTextColumn("lay odds 1", "", New layOddsCell, True)
                    addTextColumn("lay odds 2", "", New layOddsCell, True)
                    addTextColumn("lay odds 3", "", New layOddsCell, True)
                End If
                If Val(ar(i)) = 15 Then addTextColumn("alt lay stake", "Alt Lay", New altLayStakeCell, True)
                If Val(ar(i)) = 17 Then addTextColumn("lay @ 1000", "Lay @ 1000", New lay1000Cell, True)
                If Val(ar(i)) = 18 Then
                    ' The lay pair uses the same dec/inc cell types as the back pair. Only the
                    ' column names "dec l odds" and "inc l odds" distinguish them in MouseDown.
                    addTextColumn("dec l odds", "", New decBackOddsCell, True)
                    addTextColumn("inc l odds", "", New incBackOddsCell, True)
                End If
                If Val(ar(i)) = 19 Then addTextColumn("back stake", "Back Stake", New backStakeCell, True)
                If Val(ar(i)) = 20 Then addTextColumn("lay stake", "Lay Stake", New layStakeCell, True)
                If Val(ar(i)) = 21 Then addTextColumn("profit", "Profit", New profitCell, True)
                If Val(ar(i)) = 22 Then
                    addTextColumn("level profit", "Level Profit", New levelProfitCell, True)
                    addTextColumn("alt level profit", "Alt Level Profit", New altLevelProfitCell, True)
                End If
                If Val(ar(i)) = 23 Then addTextColumn("reduction factor", "Reduction Factor", New reductionFactorCell, True)
                If Val(ar(i)) = 24 Then addTextColumn("last price matched", "Last Price Matched", New lastPriceCell, True)
                If Val(ar(i)) = 25 Then addTextColumn("total matched", "Total Matched", New totalMatchedCell, True)
                ' Codes 26 to 49 map to custom1 to custom24 as code minus 25. For example, code 30
                ' adds custom5.
                For customColNr = 1 To 24
                    If Val(ar(i)) = 25 + customColNr Then addTextColumn("custom" & customColNr.ToString, "Custom " & customColNr.ToString, New customColumnCell, True)
                Next
                If Val(ar(i)) = 50 Then addTextColumn("stall draw", "", New stallDrawCell, True)
            Next
            ' Custom columns past 24 have no gridOrder code. They are appended after the ordered
            ' columns, and their position then comes only from the saved display indexes.
            If My.Settings.customColOddsArray.Count > 24 Then
                For customColNr = 25 To My.Settings.customColOddsArray.Count
                    addTextColumn("custom" & customColNr.ToString, "Custom " & customColNr.ToString, New customColumnCell, True)
                Next
            End If
            ' These five columns are always appended at the end, whatever gridOrder says. avg
            ' price matched takes its width from the last price matched setting.
            addTextColumn("avg price matched", "Avg Price Matched", New avgLastPriceCell, True)
            addTextColumn("layToBack", "Lay To Back", New layToBackCell, True)
            addTextColumn("layToBackAvgOdds", "Lay To Back" & vbLf & "Avg Odds Matched", New layToBackAvgOddsCell, True)
            addTextColumn("horseNotes", "Horse Notes", New horseNotesCell, True)
            addTextColumn("toteDividend", "Tote Dividend", New toteDividendCell, True)

            ' One row is added, then AddCopies clones row 0 so the row count equals
            ' BetsData.Rows.Count; 8 selections give 1 + 7 rows. With no selections one row is
            ' still left, and refreshCells then stops early on the count mismatch.
            Me.Rows.Add()
            If tb.BetsData.Rows.Count > 1 Then
                Me.Rows.AddCopies(0, tb.BetsData.Rows.Count - 1)
            End If

            ' After a rebuild every selection is visible again; the loop below re-adds each index.
            visibleSelectionIndexes.Clear()
            ' The Closing handler cancels unless showHideSelecContextMenuCanClose is True, so the
            ' flag is raised just long enough for the old menu to close before it is disposed.
            If Not IsNothing(showHideSelecContextMenu) Then
                showHideSelecContextMenuCanClose = True
                showHideSelecContextMenu.Close()
                showHideSelecContextMenuCanClose = False
                showHideSelecContextMenu.Dispose()
            End If

            ' The show/hide menu is attached to the selection column's header, so right-clicking
            ' that header opens it.
            showHideSelecContextMenu = New ContextMenuStrip
            Me.Columns("selection").HeaderCell.ContextMenuStrip = showHideSelecContextMenu
            If Not IsNothing(showHideSelecToolStrip) Then
                RemoveHandler showHideSelecToolStrip.DropDown.Closing, AddressOf showHideSelecToolStripClosing
                showHideSelecToolStrip.DropDownItems.Clear()
                showHideSelecToolStrip.Dispose()
            End If
            showHideSelecToolStrip = New ToolStripMenuItem("Show/hide selections")
            ' Keeps the drop-down open while selections are toggled one after another. Only the
            ' "Close Menu" item closes it.
            AddHandler showHideSelecToolStrip.DropDown.Closing, AddressOf showHideSelecToolStripClosing
            showHideSelecContextMenu.Items.Add(showHideSelecToolStrip)

            For r = 0 To Me.Rows.Count - 1
                ' Cells are cloned from one template, so each row's odds cells are told their
                ' depth here. Depths are 1 to 3 on both sides.
                CType(Me.Rows(r).Cells("back odds 3"), backOddsCell).oddsCol = 3
                CType(Me.Rows(r).Cells("back odds 2"), backOddsCell).oddsCol = 2
                CType(Me.Rows(r).Cells("back odds 1"), backOddsCell).oddsCol = 1
                CType(Me.Rows(r).Cells("lay odds 1"), layOddsCell).oddsCol = 1
                CType(Me.Rows(r).Cells("lay odds 2"), layOddsCell).oddsCol = 2
                CType(Me.Rows(r).Cells("lay odds 3"), layOddsCell).oddsCol = 3
                ' Every customN up to the settings count must exist by now. A missing one throws
                ' and ends initGrid in the Catch.
                For customColNr = 1 To My.Settings.customColOddsArray.Count
                    CType(Me.Rows(r).Cells("custom" & customColNr.ToString), customColumnCell).customColNr = customColNr
                Next

                ' Builds menu item r from BetsData row r, so item positions match BetsData order.
                ' The Tag holds that row's "index" text, which is what visibleSelectionIndexes
                ' stores.
                If tb.BetsData.Rows.Count > 0 Then
                    visibleSelectionIndexes.Add(tb.BetsData.Rows(r)("index").ToString)
                    showHideSelecToolStrip.DropDownItems.Add(New ToolStripMenuItem(tb.BetsData.Rows(r)("selection").ToString, Nothing, AddressOf showHideSelectionClick))
                    CType(showHideSelecToolStrip.DropDownItems(r), ToolStripMenuItem).Checked = True
                    CType(showHideSelecToolStrip.DropDownItems(r), ToolStripMenuItem).CheckOnClick = True
                    CType(showHideSelecToolStrip.DropDownItems(r), ToolStripMenuItem).Tag = tb.BetsData.Rows(r)("index").ToString
                End If
            Next
            ' The separator and "Close Menu" come after all selection items, so the first items
            ' stay aligned with BetsData rows.
            showHideSelecToolStrip.DropDownItems.Add(New ToolStripSeparator)
            showHideSelecToolStrip.DropDownItems.Add(New ToolStripMenuItem("Close Menu", Nothing, AddressOf showHideSelectionClick))

            ' Besides visibility, this restores the saved display order and widths and places the
            ' spacer.
            setColumnVisibility()

            ColumnHeadersHeight = 35
            ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            ColumnHeadersDefaultCellStyle.Font = New Font("Arial", 7)
            Dim w As Integer
            ' The dutch column is 72 px wider than its preferred width while dutching is ticked,
            ' else 2 px wider like every other column. A preference of 40 gives 112 or 42.
            If tb.dutchTicked Then
                w = Val(prefColWidths(tb.getGridColumnNr("dutch") - 1)) + 72
            Else
                w = Val(prefColWidths(tb.getGridColumnNr("dutch") - 1)) + 2
            End If
            If Me.Columns("dutch").Width <> w Then Me.Columns("dutch").Width = w
            ' Replaces the plain header cells with typed ones. refreshCells casts them back to
            ' call updateDisplay.
            Me.Columns("back odds 1").HeaderCell = New backOddsHeaderCell
            Me.Columns("lay odds 1").HeaderCell = New layOddsHeaderCell

            ' initGrid can run more than once (resetStandardGridColWidths calls it), so the items
            ' are cleared before re-adding. sortOddsMenuClick matches on these exact item texts.
            Me.Columns("back odds 1").HeaderCell.ContextMenuStrip = sortBackOddsContextMenu
            Me.Columns("lay odds 1").HeaderCell.ContextMenuStrip = sortLayOddsContextMenu
            sortBackOddsContextMenu.Items.Clear()
            sortBackOddsContextMenu.Items.Add("Sort Ascending", Nothing, AddressOf sortBackOddsMenuClick)
            sortBackOddsContextMenu.Items.Add("Sort Descending", Nothing, AddressOf sortBackOddsMenuClick)
            sortLayOddsContextMenu.Items.Clear()
            sortLayOddsContextMenu.Items.Add("Sort Ascending", Nothing, AddressOf sortLayOddsMenuClick)
            sortLayOddsContextMenu.Items.Add("Sort Descending", Nothing, AddressOf sortLayOddsMenuClick)

            ' The grid's own header-click sorting is turned off. Order comes from tb.gridSortOrder
            ' and the BetsData customSortIndex column instead.
            For c = 0 To Columns.Count - 1
                Columns(c).SortMode = DataGridViewColumnSortMode.NotSortable
            Next
            sortOrdr = tb.gridSortOrder.SelectedIndex

            For r = 0 To Me.Rows.Count - 1
                ' Each stake cell's stakeChanged is re-raised as this grid's stakeChanged.
                ' Column-name lookup in DataGridView ignores case, so "back Stake" finds the "back
                ' stake" column.
                AddHandler CType(Me.Rows(r).Cells("back Stake"), backStakeCell).stakeChanged, AddressOf processStakeChanged
                AddHandler CType(Me.Rows(r).Cells("lay Stake"), layStakeCell).stakeChanged, AddressOf processStakeChanged
            Next

            setGridHeaderHeight()
            stpW.Stop()
        Catch ex As Exception
            logDiagnostic(tb, ex.ToString, Nothing)
        End Try
    End Sub

    Public Event stakeChanged()
    ''' <summary>
    ''' Passes a stake change from any row's stake cell on to listeners of the grid.
    ''' </summary>
    Private Sub processStakeChanged()
        RaiseEvent stakeChanged()
    End Sub

    ''' <summary>
    ''' Cancels every close of the show/hide drop-down unless the flag has been raised for a
    ''' deliberate close.
    ''' </summary>
    Private Sub showHideSelecToolStripClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs)
        e.Cancel = Not showHideSelecContextMenuCanClose
    End Sub

    ''' <summary>
    ''' The getter reports only the back-odds sort menu; the setter enables or disables both menus
    ''' together.
    ''' </summary>
    Public Property sortOddsEnabled As Boolean
        Get
            Return sortBackOddsContextMenu.Enabled
        End Get
        Set(value As Boolean)
            sortBackOddsContextMenu.Enabled = value
            sortLayOddsContextMenu.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Preferred column widths as text, indexed by tb.getGridColumnNr(name) - 1. Filled by
    ''' loadPrefColWidths.
    ''' </summary>
    Private prefColWidths() As String
    ''' <summary>
    ''' Pads gridWidths to at least 54 entries, adding width 50 and the matching next code to
    ''' gridOrder each time. From 52 entries it appends ";50" with order ";53", then ";50" with
    ''' ";54". Any exception resets the grid columns through the main form.
    ''' </summary>
    Private Sub loadPrefColWidths()
        Try
            prefColWidths = Split(My.Settings.gridWidths, ";")
            Do While prefColWidths.Length < 54
                My.Settings.gridWidths = My.Settings.gridWidths & ";50"
                My.Settings.gridOrder = My.Settings.gridOrder & ";" & (prefColWidths.Length + 1).ToString
                prefColWidths = Split(My.Settings.gridWidths, ";")
            Loop
        Catch ex As Exception
            My.Forms.Main.resetGridColumns()
        End Try
    End Sub

    ''' <summary>
    ''' Reloads preferred widths from settings, then rebuilds the grid and its layout. Val stores
    ''' each width back as number text. A settings list longer than prefColWidths throws and is
    ''' ignored, so no rebuild happens.
    ''' </summary>
    Public Sub resetStandardGridColWidths()
        Try
            Dim ar() As String = Split(My.Settings.gridWidths, ";")
            For i = 0 To ar.Length - 1
                prefColWidths(i) = Val(ar(i))
            Next
            initGrid()
            tb.resizeTableLayout()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sets each column's visibility from settings, colVisible flags and tab capabilities. It also
    ''' rebuilds the custom-column lists and headers, restores the saved layout and places the
    ''' spacer. Back odds 1, lay odds 1, selection, profit and the spacer are not switched here; the
    ''' spacer is handled by checkSpacerColumn.
    ''' </summary>
    Public Sub setColumnVisibility()
        ' Never set in this method, so the layToBack column is always hidden here, while
        ' layToBackAvgOdds can still be shown.
        Dim automaticScoresAvailable As Boolean = False
        Try
            Dim stpW As New Stopwatch
            stpW.Reset()
            stpW.Start()
            Dim c As Integer
            Dim customColCount As Integer = 0
            ' Silks need both the preference and silks in the market; the saddlecloth needs horse
            ' racing instead.
            Columns("silk").Visible = showSilksPref And tb.hasSilks
            Columns("saddlecloth").Visible = showSilksPref And tb.horseRacing
            Columns("AutoBet").Visible = My.Settings.autoBetColVisible And alphaVersion
            Columns("conditional bet").Visible = My.Settings.conditionalBetsVisible
            Columns("reverse").Visible = colVisible(1)
            Columns("dutch").Visible = colVisible(2)
            Columns("price history").Visible = colVisible(3)
            Columns("wom").Visible = colVisible(4)
            ' One colVisible flag controls both halves of the decrease/increase pair; the lay pair
            ' below shares flag 12 the same way.
            Columns("dec b odds").Visible = colVisible(5)
            Columns("inc b odds").Visible = colVisible(5)
            Columns("alt back stake").Visible = colVisible(6)
            Columns("back odds 3").Visible = colVisible(7)
            Columns("back odds 2").Visible = colVisible(8)
            Columns("lay odds 2").Visible = colVisible(9)
            Columns("lay odds 3").Visible = colVisible(10)
            Columns("alt lay stake").Visible = My.Settings.altLayStakeVisible
            Columns("lay @ 1000").Visible = colVisible(11)
            Columns("dec l odds").Visible = colVisible(12)
            Columns("inc l odds").Visible = colVisible(12)
            Columns("level profit").Visible = colVisible(13)
            ' The alternative level profit needs the level profit flag and its own enabling
            ' setting.
            Columns("alt level profit").Visible = colVisible(13) And My.Settings.altLevelProfitEnabled
            Columns("reduction factor").Visible = colVisible(14)
            Columns("last price matched").Visible = colVisible(15)
            Columns("total matched").Visible = colVisible(16)
            Columns("back stake").Visible = My.Settings.backStakeColVisible
            Columns("lay stake").Visible = My.Settings.layStakeColVisible
            Columns("projected SP Back").Visible = My.Settings.projectedSPVisible And tb.bspMarket
            customColCount = 0
            ' Resets customColumns to the single placeholder element and clears the other
            ' custom-column state. The loop below rebuilds them from the settings.
            ReDim customColumns(0)
            visibleCustomColNrs.Clear()
            greenUpCustomColumnVisible = False
            ' The enabled, bet type and header arrays are indexed c - 1 alongside
            ' customColOddsArray, so they must be at least as long. With enabled flags
            ' "1","0","1", customColumns becomes {_, custom1, custom3} and visibleCustomColNrs
            ' becomes {1, 3}.
            For c = 1 To My.Settings.customColOddsArray.Count
                Columns("custom" & c.ToString).Visible = (My.Settings.customColEnabledArray(c - 1) = "1")
                If My.Settings.customColEnabledArray(c - 1) = "1" Then
                    customColCount += 1
                    ReDim Preserve customColumns(customColCount)
                    customColumns(customColCount) = "custom" & c.ToString
                    visibleCustomColNrs.Add(c)
                    If My.Settings.customColBetTypeArray(c - 1) = "G" Then
                        greenUpCustomColumnVisible = True
                    End If
                End If
                ' An empty header setting falls back to "Custom N".
                If My.Settings.customColHeaderArray(c - 1) = "" Then
                    Columns("custom" & c.ToString).HeaderText = "Custom " & c.ToString
                Else
                    Columns("custom" & c.ToString).HeaderText = My.Settings.customColHeaderArray(c - 1)
                End If
            Next
            Columns("stall draw").Visible = My.Settings.stallDrawColVisible And tb.hasSilks
            Columns("avg price matched").Visible = My.Settings.avgMatchedPriceColVisible
            Columns("layToBack").Visible = My.Settings.layToBackColVisible And soccerScoresAllowed And automaticScoresAvailable
            Columns("layToBackAvgOdds").Visible = My.Settings.layToBackColVisible And soccerScoresAllowed
            ' Horse notes appear only for horse racing, greyhound racing and golf; MouseDown and
            ' showToolTip check the same three sports.
            Columns("horseNotes").Visible = My.Settings.horseNotesColumnVisible And (tb.horseRacing Or tb.greyhoundRacing Or tb.golf)
            Columns("toteDividend").Visible = toteDividendEnabled
            stpW.Stop()
            Dim z As Integer = 0
            Dim settingsOK As Boolean
            ' Setting one column's DisplayIndex shifts the others, so one pass can undo earlier
            ' assignments. Loading repeats until every saved index holds, at most 100 times.
            Do
                loadDisplaySettings()
                settingsOK = settingsMatchDisplay()
                z += 1
            Loop Until settingsOK Or z = 100
            ' Runs after the order is final, because the spacer's position depends on where back
            ' odds 1 and lay odds 1 ended up.
            checkSpacerColumn()
        Catch ex As Exception
            logDiagnostic(tb, ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' True when every saved "name:index" entry for an existing column matches that column's
    ''' DisplayIndex, and also when nothing is saved. An entry with an index of Columns.Count or
    ''' more is never applied, so it keeps this False and the caller loops 100 times.
    ''' </summary>
    Private Function settingsMatchDisplay() As Boolean
        settingsMatchDisplay = True
        If Not IsNothing(My.Settings.gridDisplayIndexes) Then
            Dim ar() As String
            For Each s As String In My.Settings.gridDisplayIndexes
                ar = Split(s, ":")
                ' The name indexer returns Nothing for an unknown name, so saved entries for
                ' columns this grid lacks are skipped.
                If Not IsNothing(Columns(ar(0))) Then
                    If Columns(ar(0)).DisplayIndex <> Val(ar(1)) Then
                        settingsMatchDisplay = False
                    End If
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Shows the spacer only when lay odds 1 is the next visible column after back odds 1 in
    ''' display order, and then moves the spacer between them. If no visible column follows,
    ''' GetNextColumn returns Nothing, the Name access throws, and the Catch leaves the spacer
    ''' hidden.
    ''' </summary>
    Private Sub checkSpacerColumn()
        Try
            Dim stpW As New Stopwatch
            stpW.Reset()
            stpW.Start()
            ' Moving the spacer changes display indexes. This flag stops those moves from being
            ' saved or broadcast to other grids.
            settingsLoading = True
            Columns("spacer").Visible = False
            If Columns.GetNextColumn(Columns("back odds 1"), DataGridViewElementStates.Visible, DataGridViewElementStates.None).Name = "lay odds 1" Then
                Columns("spacer").Visible = True
                Dim i As Integer
                ' Two layouts: lay after back, or back after lay. In each, the spacer is stepped
                ' down until it is no longer past the second column, then up until it follows the
                ' first. With back 5, lay 6 and spacer 9, it moves down to 6, lay shifts to 7, and
                ' the second loop stops at once.
                If Columns("lay odds 1").DisplayIndex > Columns("back odds 1").DisplayIndex Then
                    i = 0
                    ' The counter caps each loop at 1000 steps, so a display index that will not
                    ' settle cannot hang the UI.
                    Do While Columns("spacer").DisplayIndex > Columns("lay odds 1").DisplayIndex And i < 1000
                        Columns("spacer").DisplayIndex -= 1
                        i += 1
                    Loop
                    i = 0
                    Do While Columns("spacer").DisplayIndex < Columns("back odds 1").DisplayIndex And i < 1000
                        Columns("spacer").DisplayIndex += 1
                        i += 1
                    Loop
                Else
                    i = 0
                    Do While Columns("spacer").DisplayIndex > Columns("back odds 1").DisplayIndex And i < 1000
                        Columns("spacer").DisplayIndex -= 1
                        i += 1
                    Loop
                    i = 0
                    Do While Columns("spacer").DisplayIndex < Columns("lay odds 1").DisplayIndex And i < 1000
                        Columns("spacer").DisplayIndex += 1
                        i += 1
                    Loop
                End If
            End If
            stpW.Stop()
        Catch ex As Exception

        End Try

        ' Reset outside the Try, so an exception while moving the spacer cannot leave saving
        ' suppressed or the check pending forever.
        settingsLoading = False
        checkSpacerColRequired = False
    End Sub

    ''' <summary>
    ''' Removes every handler this grid added (the stake cells, the tab's two events and the menu's
    ''' Closing) and disposes the tooltip and both timers before the base disposal. An exception
    ''' anywhere skips the rest, including MyBase.Dispose.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If Me.Rows.Count > 0 Then
                For r = 0 To Me.Rows.Count - 1
                    If Not IsNothing(Rows(r).Cells("back stake")) Then RemoveHandler CType(Me.Rows(r).Cells("back Stake"), backStakeCell).stakeChanged, AddressOf processStakeChanged
                    If Not IsNothing(Rows(r).Cells("lay stake")) Then RemoveHandler CType(Me.Rows(r).Cells("lay Stake"), layStakeCell).stakeChanged, AddressOf processStakeChanged
                Next
            End If
            RemoveHandler tb.pricesDisplayUpdated, AddressOf refreshCells
            RemoveHandler tb.silksUpdated, AddressOf refreshSilks
            If Not IsNothing(showHideSelecToolStrip) Then
                RemoveHandler showHideSelecToolStrip.DropDown.Closing, AddressOf showHideSelecToolStripClosing
                showHideSelecToolStrip.DropDownItems.Clear()
            End If
            selectionToolTip.Dispose()
            toolTipTmr.Dispose()
            fixClipRegionTimer.Dispose()
            gridPanel = Nothing
            tb = Nothing
            MyBase.Dispose(disposing)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Creates a text column with the given cell template and a width taken from prefColWidths.
    ''' Every width is preferred plus 2; custom columns past 24 share custom1's preference and the
    ''' spacer is fixed at 10 px. A preferred 48 gives 50.
    ''' </summary>
    Private Sub addTextColumn(colName As String, colHeader As String, template As DataGridViewCell, readOnly_ As Boolean)
        Dim col As DataGridViewTextBoxColumn
        Try
            col = New DataGridViewTextBoxColumn
            col.Name = colName
            col.HeaderText = colHeader
            If colName <> "spacer" Then
                Dim customColNr As Integer
                ' Non-custom names leave customColNr at 0, so they also take the first branch and
                ' look up their own width.
                If Mid(colName, 1, 6) = "custom" Then
                    customColNr = Val(Mid(colName, 7))
                End If
                If customColNr <= 24 Then
                    If colName = "avg price matched" Then
                        col.Width = Val(prefColWidths(tb.getGridColumnNr("last price matched") - 1)) + 2
                    Else
                        col.Width = Val(prefColWidths(tb.getGridColumnNr(colName) - 1)) + 2
                    End If
                Else
                    col.Width = Val(prefColWidths(tb.getGridColumnNr("custom1") - 1)) + 2
                End If
            Else
                col.Width = 10

            End If
            col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
            ' New rows are cloned from this template, so every row gets the same typed cell for
            ' the column.
            col.CellTemplate = template
            col.ReadOnly = readOnly_
            ' Any exception is ignored and the column is simply not added. Later name lookups of
            ' that column would then throw.
            Me.Columns.Add(col)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Applies the saved display order and then the saved widths. Other grids also call it when
    ''' this grid broadcasts a change. settingsLoading is held for the whole run, so the change
    ''' events this raises are not saved again.
    ''' </summary>
    Public Sub loadDisplaySettings()
        Dim ar() As String
        Try
            settingsLoading = True
            If Not IsNothing(My.Settings.gridDisplayIndexes) Then
                For Each s As String In My.Settings.gridDisplayIndexes
                    ar = Split(s, ":")
                    If Not IsNothing(Me.Columns(ar(0))) Then
                        ' DisplayIndex must be below Columns.Count. With 60 columns, a saved index
                        ' of 65 is skipped.
                        If Val(ar(1)) < Me.Columns.Count Then
                            Me.Columns(ar(0)).DisplayIndex = Val(ar(1))
                        End If
                    End If
                Next
            End If
            If Not IsNothing(My.Settings.gridDisplayWidths) Then
                For Each s As String In My.Settings.gridDisplayWidths
                    ar = Split(s, ":")
                    If Not IsNothing(Me.Columns(ar(0))) Then
                        ' Saved widths are real column widths, so they are applied as they are,
                        ' without the +2 that addTextColumn adds to preferences.
                        Me.Columns(ar(0)).Width = Val(ar(1))
                    End If
                Next
            End If
        Catch ex As Exception
            logDiagnostic(tb, ex.ToString, Nothing)
        End Try
        settingsLoading = False
    End Sub

    ''' <summary>
    ''' Pushes current market data into every row's cells, but only when the market is settled. That
    ''' means not loading or changing, a nonzero currentMarketId, and a pending market equal to the
    ''' current one; otherwise marketLoading goes True and Paint shows the loading banner. Calls
    ''' arriving through raldadorInterface return at once.
    ''' </summary>
    Public Sub refreshCells()

        Try
            If tb.betfairInterfaceType = BetfairInterfaceTypeEnum.raldadorInterface Then Exit Sub
            ' A pending spacer check from a column reorder is done here, on the next refresh.
            If checkSpacerColRequired Then checkSpacerColumn()
            If Not tb.marketLoading And Not tb.marketChanging And (tb.currentMarketId <> 0 And tb.pendingMarketId = tb.currentMarketId) Then
                ' Through the property, so the grid is repainted only when the loading state
                ' actually ends.
                marketLoading = False
                If Rows.Count = 0 Then
                    gridPanel.updateMarketLabel()
                    Exit Sub
                End If
                ' Rows are built by initGrid. While the count differs from BetsData, only the
                ' market label is updated and no cell is touched.
                If Rows.Count <> tb.BetsData.Rows.Count Then
                    gridPanel.updateMarketLabel()
                    Exit Sub
                End If

                If tb.betfairInterfaceType = BetfairInterfaceTypeEnum.raldadorInterface Then Exit Sub

                Dim r As Integer
                Dim i As Integer
                Dim realIdx As Integer
                ' The dutch column width follows dutchTicked on every refresh. The layout is
                ' resized only when the width really changed.
                If colVisible(2) Then
                    ignoreColumnSizeChange = True
                    If Not IsNothing(prefColWidths) Then
                        Dim w As Integer
                        If tb.dutchTicked Then
                            w = Val(prefColWidths(tb.getGridColumnNr("dutch") - 1)) + 72
                        Else
                            w = Val(prefColWidths(tb.getGridColumnNr("dutch") - 1)) + 2
                        End If
                        If Columns("dutch").Width <> w Then
                            Columns("dutch").Width = w
                            tb.resizeTableLayout()
                        End If
                    End If
                    ignoreColumnSizeChange = False
                End If
                ' The hidden rows are snapshotted, then cleared.
                saveHiddenRows()
                hiddenRows.Clear()
                For r = 0 To Rows.Count - 1
                    ' Sort index 0 means grid row r is BetsData row r. Otherwise the DefaultView
                    ' row r gives the BetsData row through its "index" column; if view row 0 has
                    ' index "4", realIdx is 4.
                    If tb.gridSortOrder.SelectedIndex = 0 Then
                        realIdx = r
                    Else
                        realIdx = Val(tb.BetsData.DefaultView.Item(r)("index").ToString)
                    End If
                    ' Visibility follows membership of the row's BetsData index in
                    ' visibleSelectionIndexes, and Visible is written only when it differs.
                    If visibleSelectionIndexes.Contains(tb.BetsData.Rows(realIdx)("index").ToString) Then
                        If Not Me.Rows(r).Visible Then Me.Rows(r).Visible = True
                    Else
                        If Me.Rows(r).Visible Then Me.Rows(r).Visible = False
                    End If

                    CType(Me.Rows(r).Cells("selection"), selectionCell).updateDisplay(r)
                    ' Silks and saddlecloths are updated only with the silks preference and horse
                    ' racing; in other sports those cells are not touched.
                    If showSilksPref And tb.horseRacing Then
                        CType(Me.Rows(r).Cells("saddlecloth"), saddleClothCell).updateDisplay(r)
                        CType(Me.Rows(r).Cells("silk"), silksCell).updateDisplay(r)
                    End If
                    If colVisible(1) Then CType(Me.Rows(r).Cells("reverse"), reverseCell).updateDisplay(r)
                    If colVisible(2) Then CType(Me.Rows(r).Cells("dutch"), dutchCell).updateDisplay(r)
                    ' All six odds depths are updated on every row whether or not their columns
                    ' are visible.
                    For i = 1 To 3
                        CType(Me.Rows(r).Cells("back odds " & i.ToString), backOddsCell).updateDisplay(r)
                        CType(Me.Rows(r).Cells("lay odds " & i.ToString), layOddsCell).updateDisplay(r)
                    Next
                    ' The last-traded-increase flag is cleared for each row after it has been
                    ' displayed.
                    tb.gridLastTradedIncrease(r) = False
                    ' The price history cell gets no data call; it is only invalidated so it
                    ' repaints itself.
                    If colVisible(3) Then Me.InvalidateCell(Me.Rows(r).Cells("price history"))
                    If colVisible(4) Then CType(Me.Rows(r).Cells("wom"), womCell).updateDisplay(r)
                    If My.Settings.projectedSPVisible And tb.bspMarket Then
                        CType(Me.Rows(r).Cells("projected SP Back"), spCell).updateDisplay(r)
                    End If
                    If My.Settings.conditionalBetsVisible Then CType(Me.Rows(r).Cells("conditional bet"), conditionalBetCell).updateDisplay(r)
                    If My.Settings.backStakeColVisible Then
                        CType(Me.Rows(r).Cells("back stake"), backStakeCell).updateDisplay(r)
                    End If
                    If My.Settings.layStakeColVisible Then
                        CType(Me.Rows(r).Cells("lay stake"), layStakeCell).updateDisplay(r)
                    End If
                    CType(Me.Rows(r).Cells("profit"), profitCell).updateDisplay(r)
                    If colVisible(13) Then CType(Me.Rows(r).Cells("level profit"), levelProfitCell).updateDisplay(r)
                    If colVisible(13) And My.Settings.altLevelProfitEnabled Then CType(Me.Rows(r).Cells("alt level profit"), altLevelProfitCell).updateDisplay(r)
                    If colVisible(14) Then CType(Me.Rows(r).Cells("reduction factor"), reductionFactorCell).updateDisplay(r)
                    If colVisible(15) Then CType(Me.Rows(r).Cells("last price matched"), lastPriceCell).updateDisplay(r)
                    If colVisible(16) Then CType(Me.Rows(r).Cells("total matched"), totalMatchedCell).updateDisplay(r)
                    ' Element 0 of customColumns is a placeholder, so enabled custom columns start
                    ' at index 1.
                    If customColumns.Length > 1 Then
                        For i = 1 To customColumns.Length - 1
                            CType(Me.Rows(r).Cells(customColumns(i)), customColumnCell).updateDisplay(r)
                        Next
                    End If
                    If My.Settings.stallDrawColVisible And tb.hasSilks Then
                        CType(Me.Rows(r).Cells("stall draw"), stallDrawCell).updateDisplay(r)
                    End If
                    If My.Settings.avgMatchedPriceColVisible Then CType(Me.Rows(r).Cells("avg price matched"), avgLastPriceCell).updateDisplay(r)
                    If My.Settings.layToBackColVisible And soccerScoresAllowed Then
                        CType(Me.Rows(r).Cells("layToBack"), layToBackCell).updateDisplay(r)
                        CType(Me.Rows(r).Cells("layToBackAvgOdds"), layToBackAvgOddsCell).updateDisplay(r)
                    End If
                    If My.Settings.horseNotesColumnVisible And (tb.horseRacing Or tb.greyhoundRacing Or tb.golf) Then
                        CType(Me.Rows(r).Cells("horseNotes"), horseNotesCell).updateDisplay(r)
                    End If
                    If toteDividendEnabled Then CType(Me.Rows(r).Cells("toteDividend"), toteDividendCell).updateDisplay(r)
                Next
                ' Header cells, the market label and the hidden-row invalidation follow the row
                ' loop, so they see the values just written.
                CType(Columns("back odds 1").HeaderCell, backOddsHeaderCell).updateDisplay()
                CType(Columns("lay odds 1").HeaderCell, layOddsHeaderCell).updateDisplay()
                gridPanel.updateMarketLabel()
                hideRows()
                ' After a sort change the rows show different selections, so the silks are
                ' invalidated and the whole grid is repainted once. Then the new order is
                ' recorded.
                If tb.gridSortOrder.SelectedIndex <> sortOrdr Then
                    refreshSilks()
                    Me.Refresh()
                End If
                sortOrdr = tb.gridSortOrder.SelectedIndex
            Else
                marketLoading = True
            End If
        Catch ex As Exception
            logDiagnostic(tb, ex.ToString, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Invalidates every currently hidden row so Paint blanks it again. It also invalidates every
    ''' row in the snapshot that is no longer hidden, so that row repaints normally. Both
    ''' collections are 1-based.
    ''' </summary>
    Private Sub hideRows()
        Dim i As Integer
        If hiddenRows.Count > 0 Then
            Dim rowIdx As Integer
            For i = 1 To hiddenRows.Count
                rowIdx = hiddenRows(i)
                Me.InvalidateRow(rowIdx)
            Next
        End If
        If hiddenRowsSave.Count > 0 Then
            For i = 1 To hiddenRowsSave.Count
                ' Contains checks keys, so each saved row index is compared as text against
                ' hiddenRows' keys.
                If Not hiddenRows.Contains(hiddenRowsSave(i).ToString) Then
                    Me.InvalidateRow(hiddenRowsSave(i))
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Copies hiddenRows into the snapshot only when it is not empty. When it is empty the previous
    ''' snapshot stays, so rows that were just unhidden still get invalidated by hideRows.
    ''' </summary>
    Private Sub saveHiddenRows()
        If hiddenRows.Count = 0 Then Exit Sub
        hiddenRowsSave.Clear()
        Dim i As Integer
        For i = 1 To hiddenRows.Count
            hiddenRowsSave.Add(hiddenRows(i))
        Next
    End Sub

    ''' <summary>
    ''' Repaints only the silk column of every row. It is called when the tab reports new silks and
    ''' after a sort change.
    ''' </summary>
    Public Sub refreshSilks()
        Try
            If tb.betfairInterfaceType = BetfairInterfaceTypeEnum.raldadorInterface Then Exit Sub
            Dim r As Integer
            For r = 0 To Me.Rows.Count - 1
                Me.InvalidateCell(Me.Rows(r).Cells("silk"))
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Overwrites both settings lists with one "name:value" entry per column, such as "selection:2"
    ''' and "selection:150". It does nothing while settingsLoading is set, so programmatic layout
    ''' changes are never saved.
    ''' </summary>
    Private Sub saveDisplaySettings()
        Try
            If settingsLoading Then Exit Sub
            Dim col As String
            Dim c As Integer
            If IsNothing(My.Settings.gridDisplayIndexes) Then My.Settings.gridDisplayIndexes = New Specialized.StringCollection
            If IsNothing(My.Settings.gridDisplayWidths) Then My.Settings.gridDisplayWidths = New Specialized.StringCollection
            My.Settings.gridDisplayIndexes.Clear()
            My.Settings.gridDisplayWidths.Clear()

            For c = 0 To Columns.Count - 1
                col = Columns(c).Name
                My.Settings.gridDisplayIndexes.Add(col & ":" & Columns(c).DisplayIndex.ToString)
                My.Settings.gridDisplayWidths.Add(col & ":" & Columns(c).Width.ToString)
            Next
        Catch ex As Exception
            logDiagnostic(tb, ex.ToString, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' When the user reorders a column, this grid's layout is saved and reloaded into the grid of
    ''' every top-level tab and every tab nested in a TabControl2. The spacer check is flagged even
    ''' during loading, so the next refresh re-places the spacer.
    ''' </summary>
    Private Sub StandardGrid_ColumnDisplayIndexChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles Me.ColumnDisplayIndexChanged
        Try
            Dim idx As Integer
            Dim anotherTb As betfairTabPage
            Dim a As New ArrayList
            Dim bfTab As betfairTabPage
            If Not settingsLoading Then
                ' For Each with a betfairTabPage loop variable casts each page, so all pages in
                ' both tab levels are expected to be that type.
                For Each anotherTb In MainForm.TabControl1.TabPages
                    a.Add(anotherTb)
                    For Each bfTab In anotherTb.TabControl2.TabPages
                        a.Add(bfTab)
                    Next
                Next
                saveDisplaySettings()
                For idx = 0 To a.Count - 1
                    ' The grid's own tab is skipped by comparing window handles. The other grids'
                    ' members are reached by late binding, since the list holds Object.
                    If a(idx).Handle <> tb.Handle Then
                        a(idx).gridInterface.loadDisplaySettings()
                    End If
                Next
            End If
            checkSpacerColRequired = True
        Catch ex As Exception
            logDiagnostic(tb, ex.ToString, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' When the user resizes a column, the same save-and-broadcast runs as for a reorder. Each
    ''' tab's table layout is then resized, this tab's last. Widths set in code, during loading or
    ''' for the dutch column are ignored.
    ''' </summary>
    Private Sub StandardGrid_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles MyBase.ColumnWidthChanged
        Try
            Dim idx As Integer
            Dim anotherTb As betfairTabPage
            Dim a As New ArrayList
            Dim bfTab As betfairTabPage
            If Not ignoreColumnSizeChange And Not settingsLoading Then
                For Each anotherTb In MainForm.TabControl1.TabPages
                    a.Add(anotherTb)
                    For Each bfTab In anotherTb.TabControl2.TabPages
                        a.Add(bfTab)
                    Next
                Next
                saveDisplaySettings()
                For idx = 0 To a.Count - 1
                    If a(idx).Handle <> tb.Handle Then
                        a(idx).gridInterface.loadDisplaySettings()
                        a(idx).resizeTableLayout()
                    End If
                Next
                tb.resizeTableLayout()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles clicks on cells and headers. A left click on a cell runs the action for its column;
    ''' any other button on a cell runs the right-click actions; header clicks clear columns or
    ''' offer a hide menu. Clicks on hidden rows are ignored. Row r is always the BetsData row, not
    ''' the grid row.
    ''' </summary>
    Private Sub StandardGrid_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Try
            ' For a tab nested in another, pTab is the parent, whose selectedLayoutRow the dutch
            ' branch compares.
            Dim pTab As betfairTabPage
            If IsNothing(tb.parentTabPage) Then
                pTab = tb
            Else
                pTab = tb.parentTabPage
            End If

            Dim hi As DataGridView.HitTestInfo = Me.HitTest(e.X, e.Y)
            ' cellX is the click's offset inside the column. The dutch and projected SP columns
            ' split their cells by it.
            Dim cellX As Integer = e.X - hi.ColumnX
            ' Every mouse down hides the stake edit box first, so clicking anywhere ends an open
            ' stake edit; the stake branch below shows it again.
            gridPanel.editStakeBox.Visible = False
            If hiddenRows.Contains(hi.RowIndex.ToString) Then Exit Sub
            If hi.RowIndex >= 0 Then
                Dim r As Integer
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    If tb.gridSortOrder.SelectedIndex = 0 Then
                        r = hi.RowIndex
                    Else
                        r = Val(tb.BetsData.DefaultView(hi.RowIndex)("index").ToString)
                    End If
                    Dim colName As String = Columns(hi.ColumnIndex).Name
                    Dim colWidth As String = Columns(hi.ColumnIndex).Width
                    ' Depth columns, the alternative stake columns, lay @ 1000 and custom columns
                    ' all go to ClickPrices with the column name. The False marks a normal, not
                    ' reversed, click.
                    If InStr(colName, "back odds") <> 0 Or InStr(colName, "lay odds") <> 0 Or colName = "alt back stake" Or colName = "alt lay stake" Or colName = "lay @ 1000" Or Mid(colName, 1, 6) = "custom" Then
                        tb.ClickPrices(colName, r, False)
                    End If
                    If colName = "layToBack" Then
                        tb.layToBackBetsClicked(r)
                    End If
                    ' Lays the edit box over the cell's visible rectangle. It keeps the grid row
                    ' and column for positioning but takes its text from BetsData row r, so it
                    ' edits the right selection under a sort.
                    If colName = "back stake" Or colName = "lay stake" Then
                        gridPanel.editStakeBox.Font = New Font("Arial", 8)
                        Dim cellRect As Drawing.Rectangle = GetCellDisplayRectangle(hi.ColumnIndex, hi.RowIndex, True)
                        gridPanel.editStakeBox.Left = cellRect.X
                        gridPanel.editStakeBox.Top = cellRect.Y
                        gridPanel.editStakeBox.Width = cellRect.Width
                        gridPanel.editStakeBox.Height = cellRect.Height
                        gridPanel.editStakeBox.Multiline = True
                        gridPanel.editStakeBox.Visible = True
                        gridPanel.editStakeBox.BringToFront()
                        gridPanel.editStakeBox.BackColor = Color.White
                        gridPanel.editStakeBox.r = hi.RowIndex
                        gridPanel.editStakeBox.c = hi.ColumnIndex
                        gridPanel.editStakeBox.colName = colName
                        gridPanel.editStakeBox.tb = tb
                        If colName = "back stake" Then
                            gridPanel.editStakeBox.ForeColor = Color.Blue
                            gridPanel.editStakeBox.Text = tb.BetsData.Rows(r)("Back Stake").ToString
                        Else
                            gridPanel.editStakeBox.ForeColor = Color.DeepPink
                            gridPanel.editStakeBox.Text = tb.BetsData.Rows(r)("Lay Stake").ToString
                        End If
                        gridPanel.editStakeBox.Select()
                        gridPanel.editStakeBox.SelectAll()
                    End If
                    ' Toggles the row's reverse flag. When fillMissingPricesReq is set, any depth
                    ' priced at zero is blanked first: depth 1 with an empty NumericString, depths
                    ' 2 and 3 with an empty string. Dutch stakes are then recalculated and the
                    ' grid refreshed.
                    If colName = "reverse" Then
                        tb.BetsData.Rows(r)("Reverse bet") = Not tb.BetsData.Rows(r)("Reverse bet")
                        If fillMissingPricesReq Then
                            If tb.getRealOdds(tb.BetsData.Rows(r)("Back Odds 1").ToString) = 0 Then
                                tb.BetsData.Rows(r)("Back Odds 1") = New NumericString("")
                            End If
                            If tb.getRealOdds(tb.BetsData.Rows(r)("Back Odds 2").ToString) = 0 Then
                                tb.BetsData.Rows(r)("Back Odds 2") = ""
                            End If
                            If tb.getRealOdds(tb.BetsData.Rows(r)("Back Odds 3").ToString) = 0 Then
                                tb.BetsData.Rows(r)("Back Odds 3") = ""
                            End If
                            If tb.getRealOdds(tb.BetsData.Rows(r)("Lay Odds 1").ToString) = 0 Then
                                tb.BetsData.Rows(r)("Lay Odds 1") = New NumericString("")
                            End If
                            If tb.getRealOdds(tb.BetsData.Rows(r)("Lay Odds 2").ToString) = 0 Then
                                tb.BetsData.Rows(r)("Lay Odds 2") = ""
                            End If
                            If tb.getRealOdds(tb.BetsData.Rows(r)("Lay Odds 3").ToString) = 0 Then
                                tb.BetsData.Rows(r)("Lay Odds 3") = ""
                            End If
                        End If
                        tb.calculateDutchStakes()
                        refreshCells()
                    End If
                    If colName = "profit" Then tb.MouseDownProfit(r)
                    If colName = "level profit" Then
                        ' With ignoreRedLevelProfit on, a left click takes level profit only when
                        ' FutureLevelProfit is zero or more; a right click, handled below, takes
                        ' it anyway. At -3.20 the left click does nothing.
                        If (Not My.Settings.ignoreRedLevelProfit) Or (My.Settings.ignoreRedLevelProfit And getVal(tb.BetsData.Rows(r)("FutureLevelProfit").ToString) >= 0) Then
                            tb.TakeLevelProfit(r, False)
                        End If
                    End If
                    If colName = "alt level profit" Then
                        If (Not My.Settings.ignoreRedLevelProfit) Or (My.Settings.ignoreRedLevelProfit And getVal(tb.BetsData.Rows(r)("AltFutureLevelProfit").ToString) >= 0) Then
                            tb.TakeLevelProfit(r, True)
                        End If
                    End If
                    If colName = "selection" Then tb.selectionClick(r)
                    If colName = "conditional bet" Then tb.conditionalBetColClicked(r)
                    ' Dutching clicks are ignored while the place market is shown. With coupon
                    ' sub-tabs, if the parent's selected layout row is not this tab's row, the
                    ' coupon market is selected first.
                    If colName = "dutch" Then
                        If Not tb.showPlaceMarketSelected Then
                            If tb.TabControl2.TabCount <> 0 Then

                                If pTab.selectedLayoutRow <> tb.layoutRow Then
                                    If pTab.selectedLayoutRow <> 0 Then
                                        Dim p As betfairTabPage = tb.TabControl2.TabPages(pTab.selectedLayoutRow - 1)
                                    End If
                                    tb.selectCouponMarket(False)
                                End If
                            End If

                            ' Clicking the left 35 px toggles the row in or out of the dutch.
                            ' Turning it off clears the row's hedge flag and restores the stakes
                            ' saved when it was turned on.
                            If cellX < 35 Then  'clicked in the x part of the cell
                                tb.BetsData.Rows(r)("Dutch") = Not CType(tb.BetsData.Rows(r)("Dutch"), Boolean)
                                If CType(tb.BetsData.Rows(r)("Dutch"), Boolean) = False Then
                                    tb.dutchHedge(r) = False
                                    tb.BetsData.Rows(r)("Back Stake") = tb.gridSaveBackStake(r)
                                    tb.BetsData.Rows(r)("Lay Stake") = tb.gridSaveLayStake(r)
                                Else
                                    tb.gridSaveBackStake(r) = tb.BetsData.Rows(r)("Back Stake").ToString
                                    tb.gridSaveLayStake(r) = tb.BetsData.Rows(r)("Lay Stake").ToString
                                End If

                            Else
                                ' Clicking the rest of the cell toggles the hedge flag of a
                                ' dutched row. If every dutched row ends up hedged, this row's
                                ' flag is set back, so at least one row stays unhedged: with 3
                                ' dutched and 2 hedged, hedging the third is undone.
                                If CType(tb.BetsData.Rows(r)("Dutch"), Boolean) = True Then tb.dutchHedge(r) = Not tb.dutchHedge(r)

                                Dim selCount As Integer = 0
                                Dim hedgeCount As Integer = 0

                                For i = 0 To tb.BetsData.Rows.Count - 1
                                    If CType(tb.BetsData.Rows(i)("Dutch"), Boolean) = True Then
                                        selCount += 1
                                        If tb.dutchHedge(i) = True Then hedgeCount += 1
                                    End If
                                Next

                                If selCount = hedgeCount And selCount <> 0 Then tb.dutchHedge(r) = False
                            End If
                            tb.calculateDutchStakes()

                            Dim sc As Integer = 0
                            For i = 0 To tb.BetsData.Rows.Count - 1
                                If CType(tb.BetsData.Rows(i)("Dutch"), Boolean) = True Then
                                    sc += 1
                                End If
                            Next
                            ' Dutching counts as ticked only with two or more dutched selections.
                            ' That flag widens the dutch column on the next refresh.
                            tb.dutchTicked = (sc > 1)

                            refreshCells()
                        End If
                    End If
                    If colName = "projected SP Back" Then
                        ' The left half of the projected SP cell backs at SP and the right half
                        ' lays. With width 80, cellX 40 backs and 41 lays.
                        If cellX <= colWidth / 2 Then
                            tb.betSP(r, "B")
                        Else
                            tb.betSP(r, "L")
                        End If
                    End If
                    If colName = "inc b odds" Or colName = "dec b odds" Or colName = "inc l odds" Or colName = "dec l odds" Then
                        tb.IncDecOddsClick(r, colName)
                        refreshCells()
                    End If
                    ' Opens the notes dialog for the row's selection. The sport is the last of the
                    ' three flags that is set. After OK the notes are saved and tb re-reads them.
                    If colName = "horseNotes" Then
                        Dim sp As Notes.sportEnum
                        If tb.horseRacing Then sp = Notes.sportEnum.HorseRacing
                        If tb.greyhoundRacing Then sp = Notes.sportEnum.Greyhounds
                        If tb.golf Then sp = Notes.sportEnum.Golf
                        Dim nV As New Notes(sp)
                        If tb.gridSortOrder.SelectedIndex = 0 Then
                            r = hi.RowIndex
                        Else
                            r = Val(tb.BetsData.DefaultView(hi.RowIndex)("index").ToString)
                        End If
                        nV.loadHorse(tb.BetsData.Rows(r)("Selection"))
                        If nV.ShowDialog() = DialogResult.OK Then
                            nV.saveHorse()
                            tb.lookupHorseNotes()
                        End If
                    End If
                Else
                    ' Any button other than left on a cell. And binds tighter than Or here, so
                    ' depth columns need rightClickReversesBets, and custom columns need that and
                    ' rightClickReverseBetsCustomColumns. The True asks ClickPrices for the
                    ' reversed bet.
                    Dim colName As String = Columns(hi.ColumnIndex).Name
                    If tb.gridSortOrder.SelectedIndex = 0 Then
                        r = hi.RowIndex
                    Else
                        r = Val(tb.BetsData.DefaultView(hi.RowIndex)("index").ToString)
                    End If
                    If (InStr(colName, "back odds") <> 0 Or InStr(colName, "lay odds") <> 0) And My.Settings.rightClickReversesBets Or InStr(colName, "custom") <> 0 And My.Settings.rightClickReversesBets And My.Settings.rightClickReverseBetsCustomColumns Then
                        tb.ClickPrices(colName, r, True)
                    End If
                    ' A right click on profit cancels unmatched bets for that selection only, by
                    ' its selectionId.
                    If colName = "profit" Then tb.cancelUnmatched(False, tb.BetsData.Rows(r)("selectionId").ToString, "", True)
                    If colName = "level profit" And My.Settings.ignoreRedLevelProfit Then tb.TakeLevelProfit(r, False)
                    If colName = "alt level profit" And My.Settings.ignoreRedLevelProfit Then tb.TakeLevelProfit(r, True)
                End If
            ElseIf hi.ColumnIndex >= 0 Then
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    Dim colName As String = Columns(hi.ColumnIndex).Name
                    If colName = "dutch" Then
                        tb.resizeTableLayout()
                        tb.clearDutchSelections()

                    End If
                    If colName = "reverse" Then
                        Dim r As Integer
                        For r = 0 To tb.BetsData.Rows.Count - 1
                            tb.BetsData.Rows(r)("Reverse bet") = False
                        Next
                        refreshCells()
                    End If
                End If
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    Dim colName As String = Columns(hi.ColumnIndex).Name
                    ' Both projected SP names become "projected SP", so the hide menu text is the
                    ' same for either.
                    If colName = "projected SP Back" Or colName = "projected SP Lay" Then colName = "projected SP"
                    ' The core columns listed here cannot be hidden from the header menu. For any
                    ' other column, the tab's close item becomes "Hide <name>", its action is set
                    ' to the same text, and the tab's context menu opens at the click.
                    If colName <> "selection" And colName <> "back stake" And colName <> "lay stake" And colName <> "saddlecloth" And colName <> "back odds 1" And colName <> "lay odds 1" And colName <> "profit" Then
                        tb.closeMenuItem.Text = "Hide " & colName
                        tb.closeMenuItem.action = tb.closeMenuItem.Text
                        tb.closeMenuItem.MenuItems.Clear()
                        tb.ctxMenu.Show(Me, e.Location)
                    End If
                End If
            End If
        Catch ex As Exception
            logDiagnostic(tb, ex.ToString, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' BetsData "index" values, as text, of the selections shown. refreshCells hides rows whose
    ''' index is missing, and initGrid refills it with all of them.
    ''' </summary>
    Public visibleSelectionIndexes As New ArrayList


    Dim showHideSelecContextMenu As ContextMenuStrip
    Dim showHideSelecToolStrip As ToolStripMenuItem
    ''' <summary>
    ''' Raised briefly to let the show/hide drop-down close; the Closing handler cancels while it is
    ''' False.
    ''' </summary>
    Private showHideSelecContextMenuCanClose As Boolean
    ''' <summary>
    ''' "Close Menu" closes the menu by raising the close flag for the call. Any other item adds or
    ''' removes its Tag index in visibleSelectionIndexes, refreshes the grid and raises
    ''' visibleSelectionsChanged with the new count. CheckOnClick has already flipped the tick to
    ''' match.
    ''' </summary>
    Private Sub showHideSelectionClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If CType(sender, ToolStripMenuItem).Text = "Close Menu" Then
                showHideSelecContextMenuCanClose = True
                showHideSelecContextMenu.Close()
                showHideSelecContextMenuCanClose = False
            Else
                Dim idx As String = CType(sender, ToolStripMenuItem).Tag
                If visibleSelectionIndexes.Contains(idx) Then
                    visibleSelectionIndexes.Remove(idx)
                Else
                    visibleSelectionIndexes.Add(idx)
                End If
                refreshCells()
                showHideSelecContextMenuCanClose = False
                RaiseEvent visibleSelectionsChanged(visibleSelectionIndexes.Count)
            End If
        Catch ex As Exception

        End Try

    End Sub

    Dim sortBackOddsContextMenu As New ContextMenuStrip
    Dim sortLayOddsContextMenu As New ContextMenuStrip
    ''' <summary>
    ''' In a nested tab the sort is passed to the parent grid, which sorts itself and all its
    ''' sub-tabs together.
    ''' </summary>
    Private Sub sortBackOddsMenuClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If IsNothing(tb.parentTabPage) Then
            sortOddsMenuClick(sender, "Back Odds 1")
        Else
            tb.parentTabPage.gridInterface.grid.sortOddsMenuClick(sender, "Back Odds 1")
        End If
    End Sub
    Private Sub sortLayOddsMenuClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If IsNothing(tb.parentTabPage) Then
            sortOddsMenuClick(sender, "Lay Odds 1")
        Else
            tb.parentTabPage.gridInterface.grid.sortOddsMenuClick(sender, "Lay Odds 1")
        End If
    End Sub

    ''' <summary>
    ''' Reads the direction from the item text: 0 for ascending, 1 for descending. Any other text
    ''' leaves it at 0. It sorts this grid, then every grid in TabControl2, by the same column and
    ''' direction.
    ''' </summary>
    Public Sub sortOddsMenuClick(ByVal sender As Object, colName As String)
        Try


            Dim sortDirection As Byte
            Select Case CType(sender, ToolStripMenuItem).Text
                Case "Sort Ascending"
                    sortDirection = 0
                Case "Sort Descending"
                    sortDirection = 1
            End Select
            sortOdds(colName, sortDirection)
            If tb.TabControl2.TabCount > 0 Then
                Dim i As Integer
                For i = 0 To tb.TabControl2.TabCount - 1
                    CType(tb.TabControl2.TabPages(i), betfairTabPage).gridInterface.grid.sortOdds(colName, sortDirection)
                Next
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Orders the rows with SortedOddsEntry's own comparison, built from each row's real odds and
    ''' its position. It then writes each row's rank into customSortIndex: the position for
    ''' ascending, reversed for descending. With 4 rows, position 0 descending gets 3. Finally it
    ''' switches tb.gridSortOrder to entry 8.
    ''' </summary>
    Public Sub sortOdds(ByVal colName As String, ByVal sortDirection As Byte)
        Try
            Dim sr As New ArrayList()
            Dim se As SortedOddsEntry
            Dim r As Integer
            Dim c As Integer
            For r = 0 To tb.BetsData.Rows.Count - 1
                sr.Add(New SortedOddsEntry(tb.getRealOdds(tb.BetsData.Rows(r)(colName).ToString), r))
            Next
            sr.Sort()
            For r = 0 To tb.BetsData.Rows.Count - 1
                se = sr(r)
                For c = 0 To tb.BetsData.Rows.Count - 1
                    ' Rows are matched by comparing the "index" column with the position stored in
                    ' the entry, so index and row position are expected to agree.
                    If Val(tb.BetsData.Rows(c)("index").ToString) = se.oddsIndex Then
                        If sortDirection = 0 Then
                            tb.BetsData.Rows(c)("customSortIndex") = r
                        Else
                            tb.BetsData.Rows(c)("customSortIndex") = tb.BetsData.Rows.Count - r - 1
                        End If
                    End If
                Next
            Next
            tb.gridSortOrder.SelectedIndex = 8
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Its Elapsed carries System.Timers arguments, and the handler marshals onto MainForm's thread
    ''' with Invoke before showing the tooltip.
    ''' </summary>
    Dim WithEvents toolTipTmr As New ToolTipTimer

    ''' <summary>
    ''' Ranks rows by tb.stallDraw in the same way as sortOdds, low to high or reversed. If every
    ''' draw is 0, customSortIndex is left as it was. The sort selector is not changed here.
    ''' </summary>
    Public Sub sortStallDraw(lowToHigh As Boolean)
        Try
            Dim sr As New ArrayList()
            Dim se As SortedOddsEntry
            Dim r As Integer
            Dim c As Integer
            Dim allZero As Boolean = True
            For r = 0 To tb.BetsData.Rows.Count - 1
                sr.Add(New SortedOddsEntry(tb.stallDraw(r), r))
                If tb.stallDraw(r) <> 0 Then allZero = False
            Next
            If Not allZero Then
                sr.Sort()
                For r = 0 To sr.Count - 1
                    se = sr(r)
                    For c = 0 To tb.BetsData.Rows.Count - 1
                        If Val(tb.BetsData.Rows(c)("index").ToString) = se.oddsIndex Then
                            If lowToHigh Then
                                tb.BetsData.Rows(c)("customSortIndex") = r
                            Else
                                tb.BetsData.Rows(c)("customSortIndex") = tb.BetsData.Rows.Count - r - 1
                            End If
                        End If
                    Next
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Raised with the BetsData index whenever the pointer moves onto a different row.
    ''' </summary>
    Public Event mouseOverSelection(idx As Integer)

    ''' <summary>
    ''' BetsData index of the row last reported by mouseOverSelection, -1 before the first.
    ''' </summary>
    Dim lastMouseOverRow As Integer = -1
    Dim hoverStopwatch As New Stopwatch

    ''' <summary>
    ''' While the pointer is over the grid, the single-click cursor shows unless bet verification is
    ''' ticked, and the space bar is ignored application-wide. Wheel messages are redirected to the
    ''' prices panel of the top-level tab.
    ''' </summary>
    Private Sub StandardGrid_MouseEnter(sender As Object, e As System.EventArgs) Handles Me.MouseEnter
        Try
            If My.Settings.singleClickRedCursor And Not tb.verifyBetsCheckBox.Checked Then
                Me.Cursor = oneClickCursor
            End If
            ApplicationLevelKeyboardEvents.ignoreSpaceBar = True
            If My.Settings.mouseWheelScrollsGrid Then
                Dim pTab As betfairTabPage
                If IsNothing(tb.parentTabPage) Then
                    pTab = tb
                Else
                    pTab = tb.parentTabPage
                End If
                RedirectMessageFilter.AddMessageFilter(pTab.pricesPanelTableLayoutPanel.Handle)
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Undoes MouseEnter and clears hover state. The tooltip is hidden and its timer stopped;
    ''' resetting showToolTipRow stops a tick already in flight from showing it. It then refreshes
    ''' and clears the last highlight.
    ''' </summary>
    Private Sub StandardGrid_MouseLeave(sender As Object, e As System.EventArgs) Handles Me.MouseLeave
        Try
            Me.Cursor = Cursors.Default
            toolTipRow = -1
            toolTipCol = -1
            showToolTipRow = -1
            showToolTipCol = -1
            selectionToolTip.Hide(Me)
            selectionToolTip.RemoveAll()
            toolTipTmr.Enabled = False
            ApplicationLevelKeyboardEvents.ignoreSpaceBar = False
            Dim pTab As betfairTabPage
            If IsNothing(tb.parentTabPage) Then
                pTab = tb
            Else
                pTab = tb.parentTabPage
            End If
            If My.Settings.mouseWheelScrollsGrid Then
                RedirectMessageFilter.RemoveMessageFilter()
            End If
            refreshCells()
            If lastHilitedRow <> -1 And lastHilitedCol <> -1 Then
                CObj(Rows(lastHilitedRow).Cells(lastHilitedCol)).hilite = False
                CObj(Rows(lastHilitedRow).Cells("selection")).hilite = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Cell the pending tooltip was scheduled for. The Elapsed handler shows the tooltip only if
    ''' the timer's row and column still match it.
    ''' </summary>
    Dim showToolTipRow As Integer
    Dim showToolTipCol As Integer
    ''' <summary>
    ''' r is the BetsData index used for data lookups and r1 the grid row used to identify the cell;
    ''' x and y are not used. Only selection and silk cells in horse, greyhound or golf markets get
    ''' a tooltip, and a new cell restarts the delay. Horse racing shows form (plus notes) or the
    ''' silk description; the other sports show notes only.
    ''' </summary>
    Private Sub showToolTip(x As Integer, y As Integer, r As Integer, r1 As Integer, c As Integer)
        Try
            Dim infoText As String = ""
            If tb.horseRacing Or tb.greyhoundRacing Or tb.golf Then

                If Me.Columns(c).Name = "selection" Or Me.Columns(c).Name = "silk" Then
                    If toolTipRow <> r1 Or toolTipCol <> c Then

                        toolTipRow = r1
                        toolTipCol = c
                        If tb.horseNotesText(r) <> "" Then
                            If tb.horseRacing Then
                                If Me.Columns(c).Name = "selection" Then
                                    infoText = tb.horseForm(r) & vbLf & "Notes:" & vbLf & tb.horseNotesText(r)
                                Else
                                    infoText = tb.silksDesc(r)
                                End If
                            Else
                                infoText = tb.horseNotesText(r)
                            End If
                        Else
                            If tb.horseRacing Then
                                If Me.Columns(c).Name = "selection" Then
                                    infoText = tb.horseForm(r)
                                Else
                                    infoText = tb.silksDesc(r)
                                End If
                            Else
                                infoText = ""
                            End If
                        End If
                        showToolTipRow = r1
                        showToolTipCol = c
                        toolTipTmr.row = r1
                        toolTipTmr.col = c
                        toolTipTmr.infoText = infoText
                        toolTipTmr.Interval = My.Settings.formToolTipInitialDelay
                        toolTipTmr.Enabled = True
                    End If
                Else
                    ' Moving to any other column cancels the pending tooltip and hides the shown
                    ' one. The check on toolTipRow makes this happen once rather than on every
                    ' move.
                    If toolTipRow <> -1 Then
                        toolTipTmr.Enabled = False
                        toolTipRow = -1
                        toolTipCol = -1

                        selectionToolTip.Hide(Me)
                        selectionToolTip.RemoveAll()
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The timer is disabled first so each schedule fires once. The tooltip is shown only if the
    ''' pointer is still on the scheduled cell.
    ''' </summary>
    Private Sub toolTipTmr_Elapsed(sender As Object, e As System.Timers.ElapsedEventArgs) Handles toolTipTmr.Elapsed
        Try
            toolTipTmr.Enabled = False
            If showToolTipRow = toolTipTmr.row And showToolTipCol = toolTipTmr.col Then
                ' The delegate's empty signature binds it to the parameterless showToolTip
                ' overload.
                Dim d As New showToolTipDeleg(AddressOf showToolTip)
                MainForm.Invoke(d)
            End If
        Catch ex As Exception
            logDiagnostic(tb, ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the stored text 10 px right of the current pointer position. formToolTipDelay is in
    ''' seconds and is multiplied by 1000 for the milliseconds Show expects; 5 gives 5000 ms.
    ''' </summary>
    Private Sub showToolTip()
        Dim lastX As Integer
        Dim lastY As Integer
        Dim a As Point = Me.PointToClient(Control.MousePosition)
        lastX = a.X
        lastY = a.Y
        selectionToolTip.Dispose()
        selectionToolTip = New GridSelectionToolTip
        selectionToolTip.toolTipText = toolTipTmr.infoText
        selectionToolTip.Show(toolTipTmr.infoText, Me, lastX + 10, lastY, My.Settings.formToolTipDelay * 1000)
    End Sub

    ''' <summary>
    ''' Tracks the hovered cell. Price-like cells are highlighted together with their row's
    ''' selection cell; a projected SP cell highlights only its back or lay half. Hovering a level
    ''' profit or custom cell can trigger a green-up calculation. Leaving the cell area clears
    ''' highlight and tooltip state.
    ''' </summary>
    Private Sub StandardGrid_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Try
            Dim cellX As Integer
            Dim r As Integer
            Dim hi As DataGridView.HitTestInfo = Me.HitTest(e.X, e.Y)
            cellX = e.X - hi.ColumnX
            Dim newHilitedCell As Object
            Dim newHilitedSelectionCell As Object
            If hi.ColumnIndex >= 0 And hi.RowIndex >= 0 Then
                If tb.gridSortOrder.SelectedIndex = 0 Then
                    r = hi.RowIndex
                Else
                    r = Val(tb.BetsData.DefaultView(hi.RowIndex)("index").ToString)
                End If
                If lastMouseOverRow <> r Then RaiseEvent mouseOverSelection(r)
                lastMouseOverRow = r
                showToolTip(e.X, e.Y, r, hi.RowIndex, hi.ColumnIndex)
                If lastHilitedCol <> hi.ColumnIndex Or lastHilitedRow <> hi.RowIndex Then
                    If lastHilitedCol <> -1 And lastHilitedRow <> -1 Then
                        ' The row is checked against the current row count, since the grid may
                        ' have been rebuilt with fewer rows.
                        If lastHilitedRow <= Rows.Count - 1 Then
                            ' hilite is reached by late binding through CObj, so the cell under
                            ' the last highlight must expose it. If it does not, the exception is
                            ' ignored.
                            CObj(Rows(lastHilitedRow).Cells(lastHilitedCol)).hilite = False
                            CObj(Rows(lastHilitedRow).Cells("selection")).hilite = False
                        End If
                    End If
                End If
                newHilitedCell = Rows(hi.RowIndex).Cells(hi.ColumnIndex)
                newHilitedSelectionCell = Rows(hi.RowIndex).Cells("selection")
                If TypeOf (newHilitedCell) Is backOddsCell Or TypeOf (newHilitedCell) Is layOddsCell Or
                        TypeOf (newHilitedCell) Is altBackStakeCell Or TypeOf (newHilitedCell) Is altLayStakeCell Or
                        TypeOf (newHilitedCell) Is spCell Or TypeOf (newHilitedCell) Is lay1000Cell Or
                        TypeOf (newHilitedCell) Is levelProfitCell Or TypeOf (newHilitedCell) Is altLevelProfitCell Or
                        TypeOf (newHilitedCell) Is customColumnCell Or TypeOf (newHilitedCell) Is layToBackCell Then
                    If TypeOf (newHilitedCell) Is spCell Then
                        ' The right half of the SP cell highlights the lay side and the left half
                        ' the back side, matching the split MouseDown uses.
                        If cellX > Columns(hi.ColumnIndex).Width / 2 Then
                            newHilitedCell.hiliteLay = True
                        Else
                            newHilitedCell.hiliteBack = True
                        End If
                    Else
                        newHilitedCell.hilite = True
                        newHilitedSelectionCell.hilite = True
                        If TypeOf (newHilitedCell) Is levelProfitCell Or TypeOf (newHilitedCell) Is altLevelProfitCell Or TypeOf (newHilitedCell) Is customColumnCell Then
                            Dim bt As String = ""
                            If TypeOf (newHilitedCell) Is customColumnCell Then
                                bt = CType(newHilitedCell, customColumnCell).betType
                            End If
                            ' Green-up runs once per new row (tb.prevRow), only outside trading
                            ' mode or in a binary market, when green-up is possible and the custom
                            ' column's bet type is blank or "G". Level profit, alternative level
                            ' profit and visible custom cells are then refreshed for every row.
                            If (Not tb.tradingModeCheckBox.Checked Or tb.binaryMarket) And tb.canGreenUp And tb.prevRow <> r And (bt = "" Or bt = "G") Then
                                tb.prevRow = r
                                If My.Settings.gridIndividualLevelProfit Then
                                    tb.calcGreenUpIndividual()
                                Else
                                    tb.calcGreenUp()
                                End If
                                Dim i As Integer
                                For i = 0 To tb.BetsData.Rows.Count - 1
                                    CType(Me.Rows(i).Cells("level profit"), levelProfitCell).updateDisplay(i)
                                    CType(Me.Rows(i).Cells("alt level profit"), altLevelProfitCell).updateDisplay(i)
                                    For Each customColNr As Integer In tb.gridInterface.grid.visibleCustomColNrs
                                        CType(Me.Rows(i).Cells("custom" & customColNr.ToString), customColumnCell).updateDisplay(i)
                                    Next
                                Next
                            End If
                        End If
                    End If
                    ' The highlight is remembered only for the cell types above. Other cells clear
                    ' the old highlight but record no new one.
                    lastHilitedRow = hi.RowIndex
                    lastHilitedCol = hi.ColumnIndex
                End If
            Else
                ' Off the cells, including headers, any highlight is cleared, and the tooltip is
                ' cancelled and hidden.
                If lastHilitedCol <> -1 And lastHilitedRow <> -1 Then
                    If lastHilitedRow <= Rows.Count - 1 Then
                        CObj(Rows(lastHilitedRow).Cells(lastHilitedCol)).hilite = False
                        CObj(Rows(lastHilitedRow).Cells("selection")).hilite = False
                    End If
                End If
                lastHilitedRow = -1
                lastHilitedCol = -1
                toolTipTmr.Enabled = False
                selectionToolTip.Hide(Me)
                selectionToolTip.RemoveAll()
                toolTipRow = -1
                toolTipCol = -1
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Delegate Sub showToolTipDeleg()

    ''' <summary>
    ''' The setter repaints only on a real change, so repeated identical sets cost nothing. Paint
    ''' reads the field to draw the Suspended banner.
    ''' </summary>
    Public Property marketSuspended As Boolean
        Get
            marketSuspended = marketSuspended_
        End Get
        Set(value As Boolean)
            If marketSuspended_ <> value Then
                marketSuspended_ = value
                Me.Refresh()
            End If
        End Set
    End Property
    ''' <summary>
    ''' The setter repaints only on a real change. Closed takes precedence in Paint, which hides
    ''' Suspended while the market is closed.
    ''' </summary>
    Public Property marketClosed As Boolean
        Get
            marketClosed = marketClosed_
        End Get
        Set(value As Boolean)
            If marketClosed_ <> value Then
                marketClosed_ = value
                Me.Refresh()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Private and set only by refreshCells. While it is True, Paint replaces the grid with the
    ''' Market Loading text.
    ''' </summary>
    Private Property marketLoading As Boolean
        Get
            marketLoading = marketLoading_
        End Get
        Set(value As Boolean)
            If marketLoading_ <> value Then
                marketLoading_ = value
                Me.Refresh()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Draws on top of the grid's own painting. Hidden rows are blanked cell by cell, then the
    ''' state banner is drawn, or the whole clip area is filled with the loading text. Exceptions
    ''' are logged without a tab.
    ''' </summary>
    Private Sub StandardGrid_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        Try
            Dim i As Integer
            Dim r As Integer
            Dim c As Integer
            Dim rect As Rectangle
            If hiddenRows.Count > 0 Then
                For i = 1 To hiddenRows.Count
                    r = hiddenRows(i)
                    For c = 0 To Columns.Count - 1
                        ' And binds before Or, so the silk, saddlecloth and selection cells are
                        ' blanked only when keepSelecNameVisibleWhenHiding is off. The extra pixel
                        ' in each direction also covers the cell's grid lines.
                        If Columns(c).Name <> "silk" And Columns(c).Name <> "saddlecloth" And Columns(c).Name <> "selection" Or Not My.Settings.keepSelecNameVisibleWhenHiding Then
                            rect = GetCellDisplayRectangle(c, r, False)
                            rect = New Rectangle(rect.X, rect.Y, rect.Width + 1, rect.Height + 1)
                            Dim backBrush As New SolidBrush(BackgroundColor)
                            e.Graphics.FillRectangle(backBrush, rect)
                            backBrush.Dispose()
                        End If
                    Next
                Next
            End If

            If Not marketLoading_ Then
                ' Red at alpha 90 for Suspended. The 500x100 box at (50,50) moves to the top when
                ' it would pass the bottom and shrinks to fit. A 400x120 grid gives a 390x100 box
                ' at y 0.
                If marketSuspended_ And Not marketClosed_ Then
                    Dim c1 As Color = Color.FromArgb(90, 255, 0, 0)
                    Dim boxX As Integer = 50
                    Dim boxW As Integer = 500
                    Dim boxH As Integer = 100
                    Dim boxY As Integer = 50
                    If boxY + boxH > Me.Height Then boxY = 0
                    If boxW > Me.Width - 10 Then boxW = Me.Width - 10
                    If boxH > Me.Height - 10 Then boxH = Me.Height - 10
                    rect = New Rectangle(boxX, boxY, boxW, boxH)
                    Me.fillTextRect(e.Graphics, "Suspended", "Courier", rect.X, rect.Y, rect.Width, rect.Height, c1)
                End If
                If marketClosed_ Then
                    ' Dark green at alpha 90 for Closed, fitted to the grid in the same way as the
                    ' Suspended box.
                    Dim c1 As Color = Color.FromArgb(90, 0, 100, 0)
                    Dim boxX As Integer = 50
                    Dim boxW As Integer = 500
                    Dim boxH As Integer = 100
                    Dim boxY As Integer = 50
                    If boxY + boxH > Me.Height Then boxY = 0
                    If boxW > Me.Width - 10 Then boxW = Me.Width - 10
                    If boxH > Me.Height - 10 Then boxH = Me.Height - 10
                    rect = New Rectangle(boxX, boxY, boxW, boxH)
                    Me.fillTextRect(e.Graphics, "Closed", "Courier", rect.X, rect.Y, rect.Width, rect.Height, c1)
                End If
            Else
                Dim f As New Font("Courier", 40)
                Dim b As New SolidBrush(Color.Blue)
                Dim backBrush As New SolidBrush(BackgroundColor)
                e.Graphics.FillRectangle(backBrush, e.ClipRectangle)
                ' The "(req's pending)" text is shown when the tab is changing markets but not
                ' loading.
                If tb.marketChanging And Not tb.marketLoading Then
                    e.Graphics.DrawString("Market Loading (req's pending)", f, b, 50, 0)
                Else
                    e.Graphics.DrawString("Market Loading", f, b, 50, 0)

                End If
                backBrush.Dispose()
                b.Dispose()
                f.Dispose()


            End If
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Draws text stretched to fill a box inset 8 px on each side: the path of the string is mapped
    ''' from its own bounds onto that box. A 500x100 box at (50,50) gives text filling 484x84 from
    ''' (58,58). Style 1 in AddString is FontStyle.Bold, and the font is used only for its family.
    ''' </summary>
    Private Sub fillTextRect(g As Graphics, t As String, fontName As String, x As Integer, y As Integer, w As Integer, h As Integer, c As Color)
        Dim textRect As Rectangle = New Rectangle(x + 8, y + 8, w - 16, h - 16)
        Dim f As New Font(fontName, textRect.Height, FontStyle.Bold, GraphicsUnit.Pixel)
        Dim sf As New StringFormat
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        Dim gp As New System.Drawing.Drawing2D.GraphicsPath()
        gp.AddString(t, f.FontFamily, 1, textRect.Height, New PointF(0, 0), sf)

        Dim rf As RectangleF = gp.GetBounds()
        ' The three points are the target's upper-left, upper-right and lower-left corners. The
        ' Matrix constructor maps the path bounds onto them, scaling width and height separately.
        Dim pf3() As PointF = {New PointF(textRect.Left, textRect.Top), New PointF(textRect.Right, textRect.Top), New PointF(textRect.Left, textRect.Bottom)}

        Using m As New System.Drawing.Drawing2D.Matrix(rf, pf3)
            g.Transform = m
        End Using
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias


        Dim br As New SolidBrush(c)
        Dim pn As New Pen(c)
        g.FillPath(br, gp)
        g.DrawPath(pn, gp)
        ' The transform is reset so the stretch does not distort later drawing on the same
        ' Graphics.
        g.ResetTransform()
        gp.Dispose()
        pn.Dispose()
        br.Dispose()
        sf.Dispose()
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Starts a 10 ms polling timer unless it is already running. It keeps ticking until
    ''' invalidClipRegion is True.
    ''' </summary>
    Public Sub startFixClipRegionTimer()
        If Not fixClipRegionTimer.Enabled Then
            fixClipRegionTimer.Interval = 10
            fixClipRegionTimer.Start()
        End If
    End Sub

    ''' <summary>
    ''' Stops on the first tick that sees invalidClipRegion, so the correction runs once per start.
    ''' The flag itself is left as it is.
    ''' </summary>
    Private Sub fixClipRegionTimer_Tick(sender As Object, e As EventArgs) Handles fixClipRegionTimer.Tick
        If invalidClipRegion Then
            fixClipRegionTimer.Stop()
            logDiagnostic(tb, "Invalid clip region detected in standard grid. Attempting to correct.", Nothing)
            ' Undocking and redocking forces a fresh layout and clip before the repaint.
            ' Mono leaves the grid at its undocked size (240x150) after it, so there it only repaints.
            If Type.GetType("Mono.Runtime") Is Nothing Then
                Me.Dock = DockStyle.None
                Me.Dock = DockStyle.Fill
            End If
            Me.Refresh()
        End If
    End Sub


    ''' <summary>
    ''' Raised after a selection is shown or hidden, with the number of selections now visible.
    ''' </summary>
    Public Event visibleSelectionsChanged(count As Integer)
End Class
