' A borderless floating window that shows a grid of price ladders, one LadderPanel per runner of
' the market held by the betfairTabPage passed to the constructor. addLadders builds the grid and
' clamps the rows and columns to the runner count. changeRowCols disposes the grid and rebuilds it
' when the row or column up-downs change or when the tab page loads a new market. The form is
' dragged by its title area and resized from thin strips on its right and bottom edges, and
' scaleHoriz and scaleVert then spread the ladders over the new size. Position, size, layout and
' menu toggles persist in My.Settings, and the handlers attached to the tab page in New and Load
' are detached in FormClosed.
Imports System.Runtime.InteropServices
Public Class LadderPopup
    ''' <summary>
    ''' Set on mouse-down in the title area and cleared on mouse-up or leave; while set, mouse moves
    ''' reposition the form.
    ''' </summary>
    Dim dragWindow As Boolean
    ''' <summary>
    ''' Offset from the form's top-left corner to the cursor at grab time, in screen pixels, so the
    ''' form keeps the same grab point while it moves.
    ''' </summary>
    Dim dragX, dragY As Integer

    ''' <summary>
    ''' Set when a left press lands in the 6-pixel strip at the right or bottom edge;
    ''' allMouseEvents_MouseMove does the actual resizing while the left button stays down.
    ''' </summary>
    Dim resizeVert, resizeHoriz As Boolean
    Dim resizeVertY, resizeHorizX As Integer

    ''' <summary>
    ''' Current grid size after clamping in addLadders; scaleHoriz and scaleVert divide by these, so
    ''' they must be set before either runs.
    ''' </summary>
    Dim rowCount, colCount As Integer

    ''' <summary>
    ''' Indexed 1-based as (row, column). Row 0 and column 0 are unused, and cells past the last
    ''' runner stay Nothing.
    ''' </summary>
    Dim ladders(0, 0) As LadderPanel
    Public tb As betfairTabPage
    ''' <summary>
    ''' Starts True so changeRowCols does nothing until the first addLadders call has finished
    ''' building the grid.
    ''' </summary>
    Dim addingLadders As Boolean = True

    ''' <summary>
    ''' Holds only the LadderPanels of the current grid; CentreLaddersButton_Click and
    ''' setAutoCentreFlag cast every child to LadderPanel.
    ''' </summary>
    Dim bottomPanel As New LadderPopUpPanel

    ''' <summary>
    ''' While True, the up-down ValueChanged handlers do nothing, so values set from code are not
    ''' saved or rebuilt a second time.
    ''' </summary>
    Dim ignoreRowColChange As Boolean

    ''' <summary>
    ''' Width per ladder column in pixels, taken from the saved setting or from a horizontal resize;
    ''' 0 means the width comes from the ladders' own width.
    ''' </summary>
    Dim retainWidth As Integer = 0

    ''' <summary>
    ''' Mouse moves seen anywhere in the application, so an edge resize keeps following the cursor
    ''' after it leaves the form.
    ''' </summary>
    Private WithEvents allMouseEvents As New ApplicationLevelMouseEvents

    ''' <summary>
    ''' Raised whenever this form puts the cursor back to the default arrow.
    ''' </summary>
    Public Event defaultCursorSet()

    Private Const WM_SETREDRAW As Integer = 11
    ''' <summary>
    ''' Used only with WM_SETREDRAW, where wParam False stops a window from repainting and True lets
    ''' it repaint again.
    ''' </summary>
    Private Declare Auto Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Boolean, ByVal lParam As Integer) As Integer

    'This function will ensure that any further changes to the parent control
    'is not affecting the parent control display until the ResumeDrawing() method is called
    Public Sub SuspendDrawing(ByVal parent As Control)
        SendMessage(parent.Handle, WM_SETREDRAW, False, 0)
    End Sub

    'Calling this method will start the painting of the parent control and refresh the
    'contents
    Public Sub ResumeDrawing(ByVal parent As Control)
        SendMessage(parent.Handle, WM_SETREDRAW, True, 0)
        parent.Refresh()
    End Sub

    ''' <summary>
    ''' Builds the ladder grid for tb's runners. rowsColsChanged is passed to every new LadderPanel.
    ''' Rows are clamped first and columns second: with 10 runners, r=5 and c=4, maxRows =
    ''' Ceiling(10/4) = 3 so r becomes 3, then maxCols = Ceiling(10/3) = 4 so c stays 4. That gives
    ''' 12 cells for 10 ladders, and the last two cells stay Nothing.
    ''' </summary>
    Public Sub addLadders(ByVal r As Integer, ByVal c As Integer, ByVal rowsColsChanged As Boolean)
        Try
            Me.SuspendLayout()

            addingLadders = True
            tb.laddersBeingCreated = True
            Dim maxRows As Integer = Math.Ceiling(tb.marketDetails.runners.Length / c)
            If maxRows < 1 Then maxRows = 1
            If r > maxRows Then r = maxRows

            Dim maxCols As Integer = Math.Ceiling(tb.marketDetails.runners.Length / r)
            If maxCols < 1 Then maxCols = 1
            If c > maxCols Then c = maxCols

            rowCount = r
            colCount = c

            ' The clamped values are written back to the up-downs under ignoreRowColChange, so
            ' they are neither saved to settings nor able to start another rebuild.
            ignoreRowColChange = True
            If RowsUpDown.Value <> r Then RowsUpDown.Value = r
            If ColsUpDown.Value <> c Then ColsUpDown.Value = c
            ignoreRowColChange = False

            ' ReDim discards the previous array; the panels it referenced have already been
            ' removed and disposed by changeRowCols.
            ReDim ladders(r, c)
            Dim A As myLadderGrid
            Dim count As Integer = 0
            ' Undocked so the toolbar can be placed by hand below TopPanel further down.
            Me.ToolStrip1.Dock = DockStyle.None

            Dim h, w As Integer

            ' Row height shares the space below the title panel and toolbar. The result of / is
            ' rounded when stored in the Integer: with Height 600, TopPanel 30, toolbar 25 and
            ' r=2, h = (600-55-7)/2 = 269.
            If ToolStrip1.Visible Then
                h = (Me.Height - (Me.TopPanel.Height + Me.ToolStrip1.Height) - 7) / r
            Else
                h = (Me.Height - Me.TopPanel.Height - 5) / r
            End If
            Dim LP() As LadderPanel = Nothing
            Dim i, j As Integer
            For j = 1 To r
                For i = 1 To c
                    A = New myLadderGrid(tb, True)
                    A.binaryMarket = tb.binaryMarket
                    ' Each ladder is placed by column and row, at x = (i-1) times the grid width
                    ' and y = (j-1) times h; count serves as both its index and its id.
                    Dim p As New LadderPanel(count, A, tb, count, h, (i - 1) * A.Width, (j - 1) * h, True, rowsColsChanged)
                    ReDim Preserve LP(count)
                    LP(count) = p
                    A.parentPanel = p
                    ladders(j, i) = p
                    If Not IsNothing(tb.racingPostInfo) And tb.greyhoundRacing Then
                        p.ratingsCalcd1()
                    End If
                    count += 1
                    ' count now equals the number of ladders created, so the loops stop once there
                    ' is one ladder per runner. With 10 runners, the check 11 > 10 ends the loop
                    ' after the tenth ladder.
                    If count + 1 > tb.marketDetails.runners.Length Then
                        Exit For
                    End If
                Next
                If count + 1 > tb.marketDetails.runners.Length Then
                    Exit For
                End If
            Next

            ' The form is sized to fit c ladders of the first ladder's width, plus a 5-pixel
            ' margin.
            Me.Width = (c * LP(0).Width) + 5
            bottomPanel.SuspendLayout()
            ' All ladders are added in one AddRange inside a layout suspension, so the panel lays
            ' out once.
            bottomPanel.Controls.AddRange(LP)
            bottomPanel.ResumeLayout()

            ToolStrip1.Left = 1
            ToolStrip1.Width = Me.Width - 2
            ToolStrip1.Top = TopPanel.Bottom + 1
            bottomPanel.Left = 0
            bottomPanel.Width = Me.Width - 5
            If ToolStrip1.Visible Then
                bottomPanel.Top = ToolStrip1.Bottom + 1
                bottomPanel.Height = Me.Height - (Me.TopPanel.Height + Me.ToolStrip1.Height) - 7
            Else
                bottomPanel.Top = TopPanel.Bottom + 1
                bottomPanel.Height = Me.Height - Me.TopPanel.Height - 5
            End If
            bottomPanel.AutoSize = False
            bottomPanel.BackColor = Color.DarkGray
            bottomPanel.AutoScroll = False

            'Block screen painting until ready
            SuspendDrawing(Me)
            Me.Controls.Add(bottomPanel)
            ResumeDrawing(Me)

            ' The flag is cleared before the loop below, so the pricesUpdated calls run as normal
            ' updates rather than during creation.
            tb.laddersBeingCreated = False
            For i = 0 To LP.Length - 1
                LP(i).lGrid.centerLadder = True
                LP(i).lGrid.pricesUpdated()
                LP(i).lGrid.Refresh()
            Next
            addingLadders = False

            ' A remembered column width overrides the natural width. With retainWidth 250 and 3
            ' columns the form becomes 750 wide, and scaleHoriz gives each ladder (750-5)/3
            ' rounded, which is 248.
            If retainWidth <> 0 Then
                Me.Width = retainWidth * colCount
                scaleHoriz()
            End If

            Me.ResumeLayout()
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds the quick-pick submenu from tb.quickPickList every time it is shown. Each item's
    ''' Tag holds its list index as a string, which QuickPickMenuItem_DropDownItemClicked reads back
    ''' with Val.
    ''' </summary>
    Private Sub showMenu(ByVal p As Point)
        QuickPickMenuItem.DropDownItems.Clear()
        Dim t As eventTreeNode
        Dim item(tb.quickPickList.Items.Count - 1) As ToolStripMenuItem
        For i = 0 To tb.quickPickList.Items.Count - 1
            t = tb.quickPickList.Items(i)
            item(i) = New ToolStripMenuItem(t.ToString)
            item(i).Tag = i.ToString
        Next
        QuickPickMenuItem.DropDownItems.AddRange(item)
        LPopupMenu.Show(p)
    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    Private Sub TopPanel_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TopPanel.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim p As Point = Me.PointToScreen(e.Location)
            showMenu(p)
        End If
    End Sub


    ''' <summary>
    ''' Records the cursor's offset from the form's top-left corner in screen coordinates;
    ''' TopPanel_MouseMove subtracts it again so the form moves with the cursor.
    ''' </summary>
    Private Sub TopPanel_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TopPanel.MouseDown
        dragWindow = True
        Dim p As Point = TopPanel.PointToScreen(e.Location)
        dragX = p.X - Me.Left
        dragY = p.Y - Me.Top
    End Sub

    Private Sub TopPanel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopPanel.MouseLeave
        dragWindow = False
    End Sub

    Private Sub TopPanel_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TopPanel.MouseMove
        If dragWindow Then
            Dim p As Point = TopPanel.PointToScreen(e.Location)
            Me.Left = p.X - dragX
            Me.Top = p.Y - dragY
        End If
    End Sub

    Private Sub TopPanel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TopPanel.MouseUp
        dragWindow = False
    End Sub

    ''' <summary>
    ''' Detaches every handler added in New and Load so the tab page and MainForm stop calling into
    ''' the closed form, and balances the instance count raised in LadderPopup_Shown.
    ''' </summary>
    Private Sub LadderPopup_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        allMouseEvents.Dispose()

        RemoveHandler tb.marketLoaded, AddressOf marketChanged
        RemoveHandler tb.countDownUpdated, AddressOf updateCountDown
        RemoveHandler tb.tabClosing, AddressOf tabClosing
        RemoveHandler tb.removingFromCoupon, AddressOf removingFromCoupon
        RemoveHandler MainForm.transCountUpdated, AddressOf updateTransCountLabel
        RemoveHandler tb.pricesDisplayUpdated, AddressOf pricesUpdated


        For Each t As ToolStripTextBox In refreshButton.DropDownItems
            RemoveHandler t.DoubleClick, AddressOf refreshRateDoubleClick
            RemoveHandler t.KeyPress, AddressOf refreshRateKeyPress
        Next
        RemoveHandler tb.refreshChanged, AddressOf refreshChanged
        tb.ladderPopUpInstances -= 1
    End Sub

    ''' <summary>
    ''' Saves the position here, before the form is gone; LadderPopup_Load reads it back.
    ''' </summary>
    Private Sub LadderPopup_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        My.Settings.ladderPopUp_X = Me.Left
        My.Settings.ladderPopUp_Y = Me.Top
    End Sub

    ''' <summary>
    ''' A saved value of 0 is treated as "not set" for width, height, X and Y. A saved height below
    ''' 100 is raised to 100 before use.
    ''' </summary>
    Private Sub LadderPopup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If My.Settings.ladderPopUpWidth <> 0 Then
            retainWidth = My.Settings.ladderPopUpWidth
        End If

        If My.Settings.ladderPopUpHeight <> 0 Then
            If My.Settings.ladderPopUpHeight < 100 Then My.Settings.ladderPopUpHeight = 100
            Me.Height = My.Settings.ladderPopUpHeight
        End If
        If My.Settings.ladderPopUp_X <> 0 Then
            Me.Left = My.Settings.ladderPopUp_X
        End If
        If My.Settings.ladderPopUp_Y <> 0 Then
            Me.Top = My.Settings.ladderPopUp_Y
        End If
        ' If the restored position is not visible, both the saved position and the form go back to
        ' the origin.
        If Not checkFormIsOnScreen(Me) Then
            My.Settings.ladderPopUp_X = 0
            My.Settings.ladderPopUp_Y = 0
            Me.Location = New Point(0, 0)
        End If
        TitleLabel.Text = tb.currentMarket
        RefreshRate.Text = tb.refreshRate.Value.ToString
        ToolStrip1.Visible = My.Settings.showLadderPopUpToolBar
        ShowToolBarMenuItem.Checked = My.Settings.showLadderPopUpToolBar

        Dim count As Integer = 0
        ' Every drop-down item of refreshButton is treated as a ToolStripTextBox holding one
        ' preset rate. Its Tag is its index into My.Settings.ladderPopUpRefreshRates, which must
        ' have at least as many entries as there are items.
        For Each t As ToolStripTextBox In refreshButton.DropDownItems
            AddHandler t.DoubleClick, AddressOf refreshRateDoubleClick
            AddHandler t.KeyPress, AddressOf refreshRateKeyPress
            t.Text = My.Settings.ladderPopUpRefreshRates(count)
            t.Tag = count
            count += 1
        Next
        AddHandler tb.refreshChanged, AddressOf refreshChanged
        AutoCentreMenuItem.Checked = My.Settings.ladderAutoCentre
        ShowTransCounterMenuItem.Checked = My.Settings.ladderPopupShowTransCounter
        TransCountLabel.Visible = My.Settings.ladderPopupShowTransCounter
        ' Shows the current count at once instead of waiting for the next transCountUpdated event.
        updateTransCountLabel(MainForm.transCount)
        ShowOverroundMenuItem.Checked = My.Settings.showLadderPopupOverround
        BackOverroundLabel.Visible = My.Settings.showLadderPopupOverround
        LayOverroundLabel.Visible = My.Settings.showLadderPopupOverround
        LiveStreamButton.Visible = False
    End Sub

    Private Sub refreshChanged(ByVal newRate As String)
        RefreshRate.Text = newRate
    End Sub

    ''' <summary>
    ''' Applies the preset to tb.refreshRate and saves it. If parsing or assigning the value throws,
    ''' the box reverts to the saved preset text instead.
    ''' </summary>
    Private Sub refreshRateDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim t As ToolStripTextBox = sender
        Try
            tb.refreshRate.Value = getVal(t.Text)
            My.Settings.ladderPopUpRefreshRates(t.Tag) = t.Text
        Catch ex As Exception
            t.Text = My.Settings.ladderPopUpRefreshRates(t.Tag)
        End Try
        refreshButton.HideDropDown()
    End Sub

    Private Sub refreshRateKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Character code 13 is Enter, which applies the preset the same way a double-click does.
        If AscW(e.KeyChar) = 13 Then
            Dim t As ToolStripTextBox = sender
            Try
                tb.refreshRate.Value = getVal(t.Text)
                My.Settings.ladderPopUpRefreshRates(t.Tag) = t.Text
            Catch ex As Exception
                t.Text = My.Settings.ladderPopUpRefreshRates(t.Tag)
            End Try
            refreshButton.HideDropDown()
        End If
    End Sub

    ''' <summary>
    ''' Presses within the last 6 pixels of the right edge start a horizontal resize. The right edge
    ''' is tested first and exits early, so a press in the bottom-right corner resizes horizontally
    ''' only.
    ''' </summary>
    Private Sub LadderPopup_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Dim p As Point = Me.PointToScreen(e.Location)
        If p.X >= Me.Right - 6 And p.X <= Me.Right - 1 Then
            resizeHoriz = True
            resizeHorizX = p.X
            Exit Sub
        End If
        If p.Y >= Me.Bottom - 6 And p.Y <= Me.Bottom - 1 Then
            resizeVert = True
            resizeVertY = p.Y
        End If
    End Sub

    Private Sub LadderPopup_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        Me.Cursor = Cursors.Default
        RaiseEvent defaultCursorSet()
    End Sub

    ''' <summary>
    ''' Mirrors the hit-test in LadderPopup_MouseDown so the cursor shows which resize a press would
    ''' start.
    ''' </summary>
    Private Sub LadderPopup_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Dim p As Point = Me.PointToScreen(e.Location)
        If p.X >= Me.Right - 6 And p.X <= Me.Right - 1 Then
            Me.Cursor = Cursors.SizeWE
            Exit Sub
        End If
        If p.Y >= Me.Bottom - 6 And p.Y <= Me.Bottom - 1 Then
            Me.Cursor = Cursors.SizeNS
            Exit Sub
        End If
        Me.Cursor = Cursors.Default
        RaiseEvent defaultCursorSet()
    End Sub

    Private Sub LadderPopup_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Width-1 and Height-1 keep the 1-pixel border inside the form, because DrawRectangle
        ' covers its right and bottom edge too.
        Dim r As New Rectangle(0, 0, Me.Width - 1, Me.Height - 1)
        e.Graphics.DrawRectangle(Pens.Black, r)
    End Sub

    ''' <summary>
    ''' Splits bottomPanel's width evenly across the columns and places each ladder side by side.
    ''' Empty cells are skipped. Integer division by colCount rounds the column width.
    ''' </summary>
    Private Sub scaleHoriz()
        Try
            bottomPanel.Width = Me.Width - 5
            Dim newWidth As Integer = (Me.bottomPanel.Width / colCount)
            Dim i, j As Integer
            For j = 1 To rowCount
                For i = 1 To colCount
                    If Not IsNothing(ladders(j, i)) Then
                        ladders(j, i).Width = newWidth
                        ladders(j, i).Left = (i - 1) * newWidth
                    End If
                Next
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes bottomPanel's height with the same toolbar-dependent offsets as addLadders, then
    ''' gives each row an equal share. With a 540-pixel panel and 3 rows, each row is 180 high, and
    ''' its top is (row-1)*180.
    ''' </summary>
    Private Sub scaleVert()
        Try
            If ToolStrip1.Visible Then
                bottomPanel.Height = Me.Height - (Me.TopPanel.Height + Me.ToolStrip1.Height) - 7
            Else
                bottomPanel.Height = Me.Height - Me.TopPanel.Height - 5
            End If
            Dim newHeight As Integer = (Me.bottomPanel.Height / rowCount)
            Dim i, j As Integer
            For j = 1 To rowCount
                For i = 1 To colCount
                    If Not IsNothing(ladders(j, i)) Then
                        ladders(j, i).Height = newHeight
                        ladders(j, i).Top = (j - 1) * newHeight
                    End If
                Next
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub RowsUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RowsUpDown.ValueChanged
        changeRowCols(False)
    End Sub

    Private Sub ColsUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColsUpDown.ValueChanged
        changeRowCols(False)
    End Sub

    ''' <summary>
    ''' Runs for a user edit of the up-downs (marketChanged False), which saves them, or for a new
    ''' market (True), which restores the saved values instead. Either way the grid is then disposed
    ''' and rebuilt unless the first build is still running.
    ''' </summary>
    Private Sub changeRowCols(ByVal marketChanged As Boolean)
        If Not ignoreRowColChange Then
            If Not marketChanged Then
                My.Settings.ladderPopUpRows = RowsUpDown.Value
                My.Settings.ladderPopColumns = ColsUpDown.Value
            Else
                ignoreRowColChange = True
                If RowsUpDown.Value <> My.Settings.ladderPopUpRows Then RowsUpDown.Value = My.Settings.ladderPopUpRows
                If ColsUpDown.Value <> My.Settings.ladderPopColumns Then ColsUpDown.Value = My.Settings.ladderPopColumns
                ignoreRowColChange = False
            End If

            If addingLadders Then Exit Sub

            ' The children are copied into an array first, because removing from Controls while
            ' walking it by index would shift later items and skip some.
            Dim x(bottomPanel.Controls.Count - 1) As Control
            Dim i As Integer
            For i = 0 To bottomPanel.Controls.Count - 1
                x(i) = bottomPanel.Controls.Item(i)
            Next
            For i = 0 To x.Length - 1
                bottomPanel.Controls.Remove(x(i))
                x(i).Dispose()
            Next

            ' bottomPanel itself is reused; addLadders fills it again and re-adds it to the form.
            Me.Controls.Remove(bottomPanel)

            addLadders(RowsUpDown.Value, ColsUpDown.Value, True)
        End If

        ' MaximizeButton's ImageIndex doubles as the maximized flag (1 = maximized), so a rebuilt
        ' grid is stretched to fill the maximized form.
        If MaximizeButton.ImageIndex = 1 Then
            scaleHoriz()
            scaleVert()
            Me.Refresh()
        End If

        setAutoCentreFlag()
    End Sub

    Private Sub TitleLabel_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TitleLabel.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim p As Point = TitleLabel.PointToScreen(e.Location)
            showMenu(p)
        End If
    End Sub


    Private Sub TitleLabel_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TitleLabel.MouseDown
        dragWindow = True
        Dim p As Point = TopPanel.PointToScreen(e.Location)
        dragX = p.X - Me.Left
        dragY = p.Y - Me.Top
    End Sub

    Private Sub TitleLabel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TitleLabel.MouseLeave
        dragWindow = False
    End Sub

    Private Sub TitleLabel_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TitleLabel.MouseMove
        If dragWindow Then
            Dim p As Point = TopPanel.PointToScreen(e.Location)
            Me.Left = p.X - dragX
            Me.Top = p.Y - dragY
        End If
    End Sub

    Private Sub TitleLabel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TitleLabel.MouseUp
        dragWindow = False
    End Sub

    ''' <summary>
    ''' Paired with the decrement in LadderPopup_FormClosed, so tb.ladderPopUpInstances counts the
    ''' popups that are open.
    ''' </summary>
    Private Sub LadderPopup_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        tb.ladderPopUpInstances += 1
    End Sub

    ''' <summary>
    ''' Closes the popup for an asian market or a market with no runners. Otherwise it retitles the
    ''' form and rebuilds the grid with the saved row and column counts.
    ''' </summary>
    Private Sub marketChanged()
        If tb.asianMarket Or tb.marketDetails.runners.Length = 0 Then
            Me.Close()
            Exit Sub
        End If
        TitleLabel.Text = tb.currentMarket
        RaceStatusLabel.Text = ""
        changeRowCols(True)
    End Sub

    Private Sub updateCountDown()
        If IsNothing(CountDownLabel) Then Exit Sub
        CountDownLabel.Text = tb.timeFromStart
        ' A leading "-" in tb.timeFromStart is shown in red. Otherwise the colour is blue, or
        ' white when tb.flashCountDown is set.
        If Mid(tb.timeFromStart, 1, 1) = "-" Then
            CountDownLabel.ForeColor = Color.Red
        Else
            If tb.flashCountDown = False Then
                CountDownLabel.ForeColor = Color.Blue
            Else
                CountDownLabel.ForeColor = Color.White
            End If
        End If
    End Sub


    ''' <summary>
    ''' ignoreRowColChange is set before InitializeComponent, so setting the up-down values during
    ''' setup does not reach changeRowCols. It stays set until addLadders clears it.
    ''' </summary>
    Public Sub New(ByVal tb_ As betfairTabPage)
        Try
            tb = tb_
            ignoreRowColChange = True
            Me.InitializeComponent()
            AddHandler tb.marketLoaded, AddressOf marketChanged
            AddHandler tb.countDownUpdated, AddressOf updateCountDown
            AddHandler tb.tabClosing, AddressOf tabClosing
            AddHandler tb.removingFromCoupon, AddressOf removingFromCoupon
            AddHandler MainForm.transCountUpdated, AddressOf updateTransCountLabel
            AddHandler tb.pricesDisplayUpdated, AddressOf pricesUpdated
        Catch ex As Exception
            logDiagnostic(tb, "Error creating ladder popup:" & ex.ToString, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Each label is written only when its text differs, which avoids a repaint on every price
    ''' update.
    ''' </summary>
    Private Sub pricesUpdated()
        Dim z As String = Format(tb.refreshBetsObj.marketHedgeAmount, "0.00")
        If MarketHedgeLabel.Text <> z Then
            MarketHedgeLabel.Text = z
            ' A hedge amount of zero or more is shown in green and a negative one in red. The
            ' label gets a single border only while tb.refreshBetsObj.marketCanHedge is True.
            If tb.refreshBetsObj.marketHedgeAmount >= 0 Then
                MarketHedgeLabel.ForeColor = Color.Green
            Else
                MarketHedgeLabel.ForeColor = Color.Red
            End If
        End If

        If tb.refreshBetsObj.marketCanHedge And MarketHedgeLabel.BorderStyle <> BorderStyle.FixedSingle Then
            MarketHedgeLabel.BorderStyle = BorderStyle.FixedSingle
        End If
        If Not tb.refreshBetsObj.marketCanHedge And MarketHedgeLabel.BorderStyle <> 0 Then
            MarketHedgeLabel.BorderStyle = BorderStyle.None
        End If

        Dim B As String = FormatNumber(tb.backBookPerc, 2) & "%"
        Dim L As String = FormatNumber(tb.layBookPerc, 2) & "%"
        If BackOverroundLabel.Text <> B Then BackOverroundLabel.Text = B
        If LayOverroundLabel.Text <> L Then LayOverroundLabel.Text = L

        If TotalMarketMatchedLabel.Text <> tb.totalMatchedLabel.Text Then
            TotalMarketMatchedLabel.Text = tb.totalMatchedLabel.Text
        End If
    End Sub

    Private Sub raceDetailsUpdated(ByVal marketId As String, ByVal status As String)
        Dim showRaceStatus As Boolean = False
        Try
            If marketId = tb.currentMarketId Then
                If tb.raceStatusAvailable And showRaceStatus And My.Settings.displayRaceStatus Then
                    If RaceStatusLabel.Width <> 300 Then RaceStatusLabel.Width = 300
                    status = "Race Status: " & status
                Else
                    status = ""
                    RaceStatusLabel.Width = 1
                End If
                If RaceStatusLabel.Text <> status Then RaceStatusLabel.Text = status
            End If
        Catch ex As Exception

        End Try
    End Sub


    Private Sub tabClosing()
        Me.Close()
    End Sub

    Private Sub removingFromCoupon()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Relies on bottomPanel holding only LadderPanels; each ladder is re-centred with argument 0.
    ''' </summary>
    Private Sub CentreLaddersButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CentreLaddersButton.Click
        For i As Integer = 0 To bottomPanel.Controls.Count - 1
            Dim L As LadderPanel = bottomPanel.Controls.Item(i)
            L.lGrid.centerPricesInLadder(0)
        Next
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        tb.cancelUnmatched(False, "", "", True)
    End Sub

    Private Sub CancelUnmatchedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        tb.cancelUnmatched(False, "", "", True)
    End Sub

    ''' <summary>
    ''' Toggles between maximized and normal, keeping the state in MaximizeButton.ImageIndex (0
    ''' normal, 1 maximized), then refits the ladders to the new size.
    ''' </summary>
    Private Sub MaximizeButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaximizeButton.Click
        If MaximizeButton.ImageIndex = 0 Then
            Me.WindowState = FormWindowState.Maximized
            MaximizeButton.ImageIndex = 1
        Else
            Me.WindowState = FormWindowState.Normal
            MaximizeButton.ImageIndex = 0
        End If
        scaleHoriz()
        scaleVert()
        Me.Refresh()
    End Sub

    Private Sub TitleLabel_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TitleLabel.TextChanged
        Me.Text = TitleLabel.Text
    End Sub

    ''' <summary>
    ''' The clicked item's Tag is the list index written by showMenu.
    ''' </summary>
    Private Sub QuickPickMenuItem_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles QuickPickMenuItem.DropDownItemClicked
        tb.quickPickList.selecIndex = Val(e.ClickedItem.Tag)
    End Sub

    Private Sub CountDownLabel_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CountDownLabel.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim p As Point = CountDownLabel.PointToScreen(e.Location)
            showMenu(p)
        End If
    End Sub

    ''' <summary>
    ''' Highlights and checks the currently selected quick pick; -1 means nothing is selected. The
    ''' index must be within the item count built by showMenu.
    ''' </summary>
    Private Sub QuickPickMenuItem_DropDownOpened(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuickPickMenuItem.DropDownOpened
        If tb.quickPickList.selecIndex <> -1 Then
            QuickPickMenuItem.DropDownItems.Item(tb.quickPickList.selecIndex).Select()
            CType(QuickPickMenuItem.DropDownItems.Item(tb.quickPickList.selecIndex), ToolStripMenuItem).Checked = True
        End If
    End Sub

    Private Sub LadderPopup_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ToolStrip1.Width = Me.Width - 2
    End Sub

    Private Sub ShowToolBarMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowToolBarMenuItem.Click
        ShowToolBarMenuItem.Checked = Not ShowToolBarMenuItem.Checked
        My.Settings.showLadderPopUpToolBar = ShowToolBarMenuItem.Checked
        ToolStrip1.Visible = My.Settings.showLadderPopUpToolBar
    End Sub

    ''' <summary>
    ''' Moves bottomPanel up into the toolbar's space, or down below it, then redistributes row
    ''' heights with scaleVert.
    ''' </summary>
    Private Sub ToolStrip1_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStrip1.VisibleChanged
        If ToolStrip1.Visible Then
            bottomPanel.Top = ToolStrip1.Bottom + 1
            bottomPanel.Height = Me.Height - (Me.TopPanel.Height + Me.ToolStrip1.Height) - 7
        Else
            bottomPanel.Top = TopPanel.Bottom + 1
            bottomPanel.Height = Me.Height - Me.TopPanel.Height - 5
        End If
        scaleVert()
    End Sub

    ''' <summary>
    ''' Pushes the menu's checked state to every ladder. It also runs after each rebuild, so new
    ''' ladders follow the current setting.
    ''' </summary>
    Private Sub setAutoCentreFlag()
        For i As Integer = 0 To bottomPanel.Controls.Count - 1
            Dim L As LadderPanel = bottomPanel.Controls.Item(i)
            L.lGrid.ladderAutoCentre = AutoCentreMenuItem.Checked
        Next
    End Sub

    Private Sub AutoCentreMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AutoCentreMenuItem.Click
        AutoCentreMenuItem.Checked = Not AutoCentreMenuItem.Checked
        setAutoCentreFlag()
    End Sub

    ''' <summary>
    ''' Drives edge resizing while the left button is held after a press in LadderPopup_MouseDown.
    ''' When the button is up, both resize flags are cleared and the cursor reset. Resizing does
    ''' nothing while the form is maximized.
    ''' </summary>
    Private Sub allMouseEvents_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles allMouseEvents.MouseMove
        Try
            If MaximizeButton.ImageIndex = 1 Then Exit Sub

            Dim p As Point = Cursor.Position

            If resizeHoriz And Control.MouseButtons = Windows.Forms.MouseButtons.Left Then
                Me.Cursor = Cursors.SizeWE
                ' The new width runs from the form's left edge to the cursor plus 3 pixels. The
                ' per-column share is kept in retainWidth and saved, so a cursor 903 pixels right
                ' of Left over 3 columns gives width 906 and 302 per column.
                Me.Width = p.X - Me.Left + 3
                retainWidth = Me.Width / colCount
                My.Settings.ladderPopUpWidth = Me.Width / colCount
                scaleHoriz()
                Me.Refresh()
            Else
                If resizeVert And Control.MouseButtons = Windows.Forms.MouseButtons.Left Then
                    Me.Cursor = Cursors.SizeNS
                    Me.Height = p.Y - Me.Top + 3
                    My.Settings.ladderPopUpHeight = CStr(Me.Height)
                    scaleVert()
                    Me.Refresh()
                Else
                    If Me.Cursor <> Cursors.Default Then
                        Me.Cursor = Cursors.Default
                    End If
                    RaiseEvent defaultCursorSet()
                    resizeHoriz = False
                    resizeVert = False
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CountDownLabel_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CountDownLabel.MouseDown
        dragWindow = True
        Dim p As Point = TopPanel.PointToScreen(e.Location)
        dragX = p.X - Me.Left
        dragY = p.Y - Me.Top
    End Sub

    Private Sub CountDownLabel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CountDownLabel.MouseLeave
        dragWindow = False
    End Sub

    Private Sub CountDownLabel_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CountDownLabel.MouseMove
        If dragWindow Then
            Dim p As Point = TopPanel.PointToScreen(e.Location)
            Me.Left = p.X - dragX
            Me.Top = p.Y - dragY
        End If
    End Sub

    Private Sub CountDownLabel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CountDownLabel.MouseUp
        dragWindow = False
    End Sub

    ''' <summary>
    ''' The live-video window type depends on My.Settings.displayLiveVideoPopUpFromChromeBrowser.
    ''' Any exception is logged.
    ''' </summary>
    Private Sub LiveStreamButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LiveStreamButton.Click
        Try
            If My.Settings.displayLiveVideoPopUpFromChromeBrowser Then
                Dim lstream As New BetfairLiveVideoChromePopUp
                lstream.showBetfairVideoPopUpDefaultBrowser(tb)
            Else
                Dim lstream As New LiveStreamForm
                lstream.Show()
                lstream.showVideo(tb)
            End If
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Colour bands: below 4500 green, 4500 to 4999 orange, 5000 and above red. A count of 4700
    ''' shows orange.
    ''' </summary>
    Private Sub updateTransCountLabel(ByVal count As Integer)
        TransCountLabel.Text = "Trans:" & count.ToString
        If count < 4500 Then TransCountLabel.ForeColor = Color.Green
        If count >= 4500 And count < 5000 Then TransCountLabel.ForeColor = Color.Orange
        If count >= 5000 Then TransCountLabel.ForeColor = Color.Red
    End Sub

    Private Sub ShowTransCounterMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowTransCounterMenuItem.Click
        My.Settings.ladderPopupShowTransCounter = Not My.Settings.ladderPopupShowTransCounter
        ShowTransCounterMenuItem.Checked = My.Settings.ladderPopupShowTransCounter
        TransCountLabel.Visible = My.Settings.ladderPopupShowTransCounter
    End Sub

    Private Sub MarketHedgeLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MarketHedgeLabel.Click
        tb.placeLadderHedgeAllBets()
    End Sub

    ''' <summary>
    ''' One setting controls both the back and lay overround labels.
    ''' </summary>
    Private Sub ShowOverroundMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowOverroundMenuItem.Click
        My.Settings.showLadderPopupOverround = Not My.Settings.showLadderPopupOverround
        ShowOverroundMenuItem.Checked = My.Settings.showLadderPopupOverround
        BackOverroundLabel.Visible = My.Settings.showLadderPopupOverround
        LayOverroundLabel.Visible = My.Settings.showLadderPopupOverround
    End Sub
End Class
