Public Class GridPanel
    Inherits Panel
    'a GridPanel is just a container with customised scrollbar that is used by the
    'coupon to display the matrix of grids. The reason for using a GridPanel to do this
    'is that when a Panel has AutoScroll = True its position is *not* zero even when the
    'scrollbar is at 0 (i.e at the top). In the GridPanel the contents are vertically
    ' positioned relative to panel.Top = 0
    '
    'in addition, GridPanel also provides a small function to scroll a grid into view, or get
    'the next or previous grids that are not in view

    Sub New(tb_ As betfairTabPage)
        tb = tb_
        Me.Dock = DockStyle.Fill
        Me.AutoScroll = False

        mainPanel.Dock = DockStyle.Fill
        mainPanel.AutoScroll = False

        vScrlBar.SmallChange = 1
        ' This value is provisional. resizeScrollBars resets LargeChange to the current Height
        ' once grids are present.
        vScrlBar.LargeChange = Me.Height
        vScrlBar.Dock = DockStyle.Right

        hScrlBar.Dock = DockStyle.Bottom
        hScrlBar.SmallChange = 1
        hScrlBar.LargeChange = 30
        hScrlBar.Minimum = 0

        Me.Controls.Add(vScrlBar)
        Me.Controls.Add(hScrlBar)
        Me.Controls.Add(mainPanel)
    End Sub

    Protected Overrides Sub [Select](directed As Boolean, forward As Boolean)
        'PESKY CURSOR KEYS move the focus from control to control (the focus is the highlighted 
        'cell and we are managing it ourselves) override the standard behaviour which
        'forces the focus to change to another control
    End Sub
    ''' <summary>
    ''' Every control in mainPanel must be a StandardGridPanel, because the layout code casts each
    ''' one to read its h, getWidth and grid.
    ''' </summary>
    Public WithEvents mainPanel As New Panel
    Dim tb As betfairTabPage
    Dim WithEvents vScrlBar As New VScrollBar
    Dim WithEvents hScrlBar As New HScrollBar

    Public Event gridAddedOrRemoved(gridCount As Integer)

    ReadOnly Property rowCount As Integer
        Get
            Return mainPanel.Controls.Count
        End Get
    End Property
    ''' <summary>
    ''' resizeScrollBars copies each grid's own h back into its Height, so h decides the final
    ''' height.
    ''' </summary>
    Sub setGridHeight(idx As Integer, h As Integer)
        mainPanel.Controls(idx).Height = h
        resizeScrollBars()
    End Sub

    Private Declare Auto Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal wMsg As Int32, ByVal wParam As Boolean, ByVal lParam As Int32) As Int32

    Private Const WM_SETREDRAW As Integer = 11

    ''' <summary>
    ''' Each call must be paired with ResumeDrawing, or the control stops repainting.
    ''' </summary>
    Public Sub SuspendDrawing(ByVal parent As Control)
        SendMessage(parent.Handle, WM_SETREDRAW, False, 0)
    End Sub

    Public Sub ResumeDrawing(ByVal parent As Control)
        ' Turning redraw back on does not repaint what changed in the meantime, so Refresh is
        ' needed to show it.
        SendMessage(parent.Handle, WM_SETREDRAW, True, 0)
        parent.Refresh()
    End Sub

    Sub addGrid(grid As StandardGridPanel)
        Try
            Me.mainPanel.Controls.Add(grid)
        Catch ex As Exception

        End Try
    End Sub
    Function getGridControl(idx As Integer) As Control
        Return Me.mainPanel.Controls(idx)
    End Function

    Sub removeGridControl(ctrl As Control)
        Me.mainPanel.Controls.Remove(ctrl)
    End Sub

    Private Sub mainPanel_ControlAdded(sender As Object, e As ControlEventArgs) Handles mainPanel.ControlAdded
        ' Positioning and the gridAddedOrRemoved event only happen when tb has no parentTabPage.
        ' Otherwise the grid is added without being positioned.
        If IsNothing(tb.parentTabPage) Then
            ' The new grid starts at the origin. resizeScrollBars then restacks every grid through
            ' setVerticalPositions.
            e.Control.Left = 0
            e.Control.Top = 0
            For Idx As Integer = 0 To mainPanel.Controls.Count - 1
                CType(mainPanel.Controls(Idx), StandardGridPanel).grid.refreshCells()
            Next
            resizeScrollBars()
            RaiseEvent gridAddedOrRemoved(mainPanel.Controls.Count)
        End If

    End Sub

    ''' <summary>
    ''' A ScrollBar can be dragged to Maximum - LargeChange + 1. With LargeChange = Height and
    ''' Maximum = overflow + Height - 1, the furthest reachable Value is exactly the overflow.
    ''' Example: grids 200 and 300 high give 201 + 301 = 502. Adding a 17-pixel hScrlBar gives 519,
    ''' and taking away a 400-pixel mainPanel leaves 119 pixels to scroll.
    ''' </summary>
    Private Sub resizeScrollBars()
        Try
            Dim idx As Integer

            'work out the total height of all the grids in the panel
            Dim totHeight As Integer = 0
            If mainPanel.Controls.Count > 0 Then
                For idx = 0 To mainPanel.Controls.Count - 1
                    ' Each grid adds one pixel for the gap that setVerticalPositions leaves below
                    ' it.
                    mainPanel.Controls(idx).Height = CType(mainPanel.Controls(idx), StandardGridPanel).h
                    totHeight += (mainPanel.Controls(idx).Height + 1)
                Next

                ' A single grid of zero height gives 1, which leaves the scrollbars unchanged.
                If totHeight > 1 Then

                    'don't include the horizontal scrollbar in the calculation because this appears at the 
                    'bottom of the panel only when there is a horizSCrlBar and therefore reduces the height available to the grids.
                    totHeight += hScrlBar.Height

                    'if the any part of the last row (panel)
                    'is actually displayed then the scrlBar max is exactly that amount as measured from the top of the controls
                    totHeight -= mainPanel.Height
                    If totHeight < 0 Then totHeight = 0

                    vScrlBar.Maximum = totHeight + (Me.Height - 1)
                    vScrlBar.LargeChange = Me.Height
                    vScrlBar.Visible = totHeight > 0

                    ' Only the first grid's width is measured, so every grid is taken to be as
                    ' wide as grid 0. Example: a grid 900 wide in an 800 mainPanel, with a
                    ' 17-pixel vScrlBar, gives 117 pixels to scroll.
                    Dim totWidth As Integer = CType(mainPanel.Controls(0), StandardGridPanel).getWidth() - mainPanel.Width
                    'don't put the total width adjustment for the vScrlBar inside the totWidth for loop because if there is no scrollbar
                    'totWidth returns a negative result
                    totWidth += vScrlBar.Width

                    If totWidth < 0 Then totWidth = 0
                    ' As with the vertical bar, the furthest reachable Value equals totWidth.
                    hScrlBar.Maximum = totWidth + (hScrlBar.LargeChange - 1)
                    hScrlBar.Visible = totWidth > 0

                    'in case the hScrlBar is no longer visible move the panel to the left hand edge no matter what
                    If hScrlBar.Visible = False And hScrlBar.Value > 0 Then
                        hScrlBar.Value = 0
                        For idx = 0 To mainPanel.Controls.Count - 1
                            mainPanel.Controls(idx).Left = 0 - hScrlBar.Value
                        Next
                    End If

                    If vScrlBar.Visible = False And vScrlBar.Value > 0 Then
                        vScrlBar.Value = 0
                    End If

                    'because the resize will cause the top of each grid to change re-calculate the vertical position now
                    setVerticalPositions()
                End If
            End If

        Catch ex As Exception
            logDiagnostic(tb, ex.ToString, Nothing)
        End Try
    End Sub
    Private Sub mainPanel_ControlRemoved(sender As Object, e As ControlEventArgs) Handles mainPanel.ControlRemoved
        If IsNothing(tb.parentTabPage) Then
            Dim Idx As Integer
            ' Grids are restacked from Top 0 with a one-pixel gap. resizeScrollBars then offsets
            ' them again by vScrlBar.Value.
            mainPanel.VerticalScroll.Value = 0

            If mainPanel.Controls.Count > 0 Then
                mainPanel.Controls(0).Top = 0
                If mainPanel.Controls.Count > 1 Then
                    For Idx = 1 To mainPanel.Controls.Count - 1
                        'position all the subsequent grids
                        mainPanel.Controls(Idx).Top = mainPanel.Controls(Idx - 1).Bottom + 1
                    Next
                End If
            End If
            For Idx = 0 To mainPanel.Controls.Count - 1
                CType(mainPanel.Controls(Idx), StandardGridPanel).grid.refreshCells()
            Next

            resizeScrollBars()
            RaiseEvent gridAddedOrRemoved(mainPanel.Controls.Count)
        End If

    End Sub
    ''' <summary>
    ''' Each Remove fires mainPanel_ControlRemoved, so N grids give N relayouts and N
    ''' gridAddedOrRemoved events, the last one with 0. With no grids left, resizeScrollBars does
    ''' nothing, so the scrollbars keep their last range and visibility. Removed grids are not
    ''' disposed.
    ''' </summary>
    Sub removeAllGrids()
        Do While mainPanel.Controls.Count <> 0
            Dim ctrl = mainPanel.Controls(0)
            mainPanel.Controls.Remove(ctrl)
        Loop
    End Sub
    Private Sub hScrlBar_Scroll(sender As Object, e As ScrollEventArgs) Handles hScrlBar.Scroll
        setHorizontalPositions()
    End Sub
    Private Sub setHorizontalPositions()

        'set the position of each grid relative to the horizScrlBar.Value.
        Dim Idx As Integer
        For Idx = 0 To mainPanel.Controls.Count - 1
            ' All grids share one horizontal offset.
            mainPanel.Controls(Idx).Left = 0 - hScrlBar.Value
        Next
    End Sub
    Private Sub vScrlBar_Scroll(sender As Object, e As ScrollEventArgs) Handles vScrlBar.Scroll
        setVerticalPositions()
    End Sub
    Private Sub setVerticalPositions()

        'set the top pos of each grid relative to the vertScrlBar.Value.
        Dim idx As Integer
        Dim totHeight As Integer = 0

        ' While the coupon is loading, redraw is not suspended and no Refresh follows each
        ' repositioning.
        If tb.couponIsLoading = False Then SuspendDrawing(Me)

        For idx = 0 To mainPanel.Controls.Count - 1
            ' Example: heights 200 and 300 with a Value of 150 put the tops at -150 and 51.
            mainPanel.Controls(idx).Top = totHeight - vScrlBar.Value
            totHeight += mainPanel.Controls(idx).Height + 1
        Next

        If tb.couponIsLoading = False Then ResumeDrawing(Me)
    End Sub
    ''' <summary>
    ''' Visibility is measured against Me.Height, not the height of mainPanel. A grid taller than
    ''' that is never reported as in view. An index outside the grids throws from Controls(index).
    ''' </summary>
    Private Function gridInView(index As Integer) As Boolean
        'if the index grid is completely visible then this routine returns true
        Dim idx As Integer

        'work out the offset of the target grid from the top of the panel
        'during market load, subsequent calls are made to setGridHeight
        Dim targTopOffset As Integer = 0

        If index > 0 Then
            For idx = 0 To index - 1
                targTopOffset += mainPanel.Controls(idx).Height + 1
            Next
        End If

        Dim targTop As Integer = targTopOffset - vScrlBar.Value
        Dim targBottom As Integer = targTop + mainPanel.Controls(index).Height

        gridInView = (targTop >= 0) And (targBottom <= Me.Height)
    End Function
    Sub scrollGridIntoView(index As Integer)
        Try
            If Not gridInView(index) Then
                'scroll up so target grid at top
                Dim vVal As Integer = 0
                If index > 0 Then
                    For idx As Integer = 0 To index - 1
                        vVal += mainPanel.Controls(idx).Height + 1
                    Next
                End If

                ' For a grid near the end the offset stops at the drag limit, as the wheel does,
                ' so no empty space is left below the last grid.
                vScrlBar.Value = Math.Min(vVal, vScrlBar.Maximum - (vScrlBar.LargeChange - 1))
                setVerticalPositions()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns the first grid that is fully visible after paging down one mainPanel height. A
    ''' return of 0 also covers no grids and no fully visible grid.
    ''' </summary>
    Function getNextGridNotInView() As Integer
        'Using vScrlbar.Value, set the grid controls and the vScrlBar.Value so that the next panel is at the top of the panel.
        'if the last panel is visible then set the next grid to this grid otherwise increment by one the next index
        'set to the first grid if the currently selected grid happends to be the last and there is no next - i.e. bottom would be incremented > count
        vScrlBar.Value = Math.Min(vScrlBar.Value + mainPanel.Height, vScrlBar.Maximum - (vScrlBar.LargeChange - 1))
        setVerticalPositions()

        If mainPanel.Controls.Count > 0 Then

            For i As Integer = 0 To mainPanel.Controls.Count - 1
                If gridInView(i) Then
                    Return i
                End If
            Next
        End If

        Return 0
    End Function

    Function getPrevGridNotInView() As Integer
        'Using vScrlbar.Value, set the grid controls so that the previous full panel is at the top of the panel.
        'if the first panel is visible then set the index to the last grid otherwise decrement by one the previous index
        If vScrlBar.Value - mainPanel.Height < 0 Then
            vScrlBar.Value = 0
        Else
            vScrlBar.Value -= mainPanel.Height
        End If
        setVerticalPositions()

        If mainPanel.Controls.Count > 0 Then
            For i As Integer = 0 To mainPanel.Controls.Count - 1
                If gridInView(i) Then
                    Return i
                End If
            Next
        End If

        Return 0
    End Function
    Private Sub GridPanel_MouseWheel(sender As Object, e As MouseEventArgs) Handles Me.MouseWheel
        If My.Settings.mouseWheelScrollsGrid Then

            ' Vertical scrolling takes priority. The wheel moves sideways only when the vertical
            ' bar is hidden.
            If vScrlBar.Visible Then

                Dim NewVal As Integer = vScrlBar.Value
                ' Turning the wheel away from the user gives a positive Delta, usually 120 per
                ' notch, so the view moves up 120 pixels per notch.
                NewVal += 0 - e.Delta

                If NewVal < vScrlBar.Minimum Then
                    NewVal = vScrlBar.Minimum
                End If

                ' This is the same limit as the drag limit set in resizeScrollBars, so the wheel
                ' cannot scroll past the last grid.
                Dim MxItems As Integer = vScrlBar.Maximum - (vScrlBar.LargeChange - 1)
                If NewVal > MxItems Then NewVal = MxItems

                vScrlBar.Value = NewVal
                setVerticalPositions()
            ElseIf hScrlBar.Visible Then

                Dim NewVal As Integer = hScrlBar.Value
                NewVal += 0 - e.Delta

                If NewVal < hScrlBar.Minimum Then
                    NewVal = hScrlBar.Minimum
                End If

                Dim MxItems As Integer = hScrlBar.Maximum - (hScrlBar.LargeChange - 1)
                If NewVal > MxItems Then NewVal = MxItems

                hScrlBar.Value = NewVal
                setHorizontalPositions()
            End If
        End If
    End Sub

    Private Sub mainPanel_MouseEnter(sender As Object, e As EventArgs) Handles mainPanel.MouseEnter
        Try
            ' Both steps are undone in mainPanel_MouseLeave. Without a matching leave, the space
            ' bar stays ignored.
            ApplicationLevelKeyboardEvents.ignoreSpaceBar = True
            If My.Settings.mouseWheelScrollsGrid Then RedirectMessageFilter.AddMessageFilter(Me.Handle)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub mainPanel_MouseLeave(sender As Object, e As EventArgs) Handles mainPanel.MouseLeave
        Try
            ApplicationLevelKeyboardEvents.ignoreSpaceBar = False
            If My.Settings.mouseWheelScrollsGrid Then RedirectMessageFilter.RemoveMessageFilter()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub mainPanel_SizeChanged(sender As Object, e As EventArgs) Handles mainPanel.SizeChanged
        ' The size of mainPanel sets the overflow in both directions, so the ranges are recomputed
        ' on every resize.
        resizeScrollBars()
    End Sub
End Class
