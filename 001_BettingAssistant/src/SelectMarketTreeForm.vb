' Hosts a docked tree of events and markets and routes its mouse and key events to the main form
' and the active betting tab page. Expanding or collapsing sets MainForm.ignoreTreeMouseUp so the
' next MouseUp only clears that flag instead of acting on the node; neither handler sets it while
' MainForm.ignoreMarketTreeExpand is set. A left-button MouseUp on a node opens the poker tab,
' toggles the node when its event has no start time, or asks the current tab page to open the
' market. Several handlers clear mySelectedNode, and MouseUp copies its value to
' MainForm.lastSelectedNode.
Imports System.Windows.Forms

Public Class SelectMarketTreeForm
    ''' <summary>
    ''' Assigned in Load, which attaches the Handles clauses below; until then it is Nothing.
    ''' </summary>
    Public WithEvents selectMarketTree As MyTreeView

    Private Sub SelectMarketTreeForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        selectMarketTree = New MyTreeView
        Me.Controls.Add(selectMarketTree)
        selectMarketTree.Dock = DockStyle.Fill
    End Sub

    ''' <summary>
    ''' Any node kept in mySelectedNode is dropped whenever the selection changes, the tree gains
    ''' focus or the mouse moves.
    ''' </summary>
    Private Sub selectMarketTree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles selectMarketTree.AfterSelect
        selectMarketTree.mySelectedNode = Nothing
    End Sub

    ''' <summary>
    ''' Flags the coming MouseUp to be ignored so that collapsing a node by mouse does not also act
    ''' on it, unless MainForm.ignoreMarketTreeExpand is set.
    ''' </summary>
    Private Sub selectMarketTree_BeforeCollapse(sender As Object, e As TreeViewCancelEventArgs) Handles selectMarketTree.BeforeCollapse
        Try
            If Module1.MainForm.ignoreMarketTreeExpand Then
                Return
            End If
            Module1.MainForm.ignoreTreeMouseUp = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same rule as BeforeCollapse, applied to expansion.
    ''' </summary>
    Private Sub selectMarketTree_BeforeExpand(sender As Object, e As TreeViewCancelEventArgs) Handles selectMarketTree.BeforeExpand
        Try
            If Module1.MainForm.ignoreMarketTreeExpand Then
                Return
            End If
            Module1.MainForm.ignoreTreeMouseUp = True
        Catch ex As Exception
        End Try
    End Sub

    Private Sub selectMarketTree_GotFocus(sender As Object, e As EventArgs) Handles selectMarketTree.GotFocus
        selectMarketTree.mySelectedNode = Nothing
    End Sub

    Private Sub selectMarketTree_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles selectMarketTree.ItemDrag
        ' Dragging a node starts a copy drag that carries the node itself as its data.
        selectMarketTree.DoDragDrop(e.Item, DragDropEffects.Copy)
    End Sub

    ''' <summary>
    ''' Q without Alt adds the current market to the tab's quick pick list only once, because
    ''' FindStringExact returns -1 when no entry has the node's text; the list is re-sorted after
    ''' each addition. Nothing happens on the poker tab or before the tab has an eventStart.
    ''' </summary>
    Private Sub selectMarketTree_KeyUp(sender As Object, e As KeyEventArgs) Handles selectMarketTree.KeyUp
        If Module1.MainForm.TabControl1.SelectedTab.Name <> "PokerTabPage" Then
            Dim tp As betfairTabPage
            tp = Module1.MainForm.TabControl1.SelectedTab
            Try
                If e.KeyValue = Keys.Q And Not e.Alt Then
                    If Not IsNothing(tp.eventStart) Then
                        If tp.quickPickList.FindStringExact(tp.currentMarketNode.ToString) = -1 Then
                            tp.quickPickList.addMarket(tp.checkStartTime(tp.currentMarketNode))
                            tp.sortQuickPickList()
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub selectMarketTree_MouseDown(sender As Object, e As MouseEventArgs) Handles selectMarketTree.MouseDown
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' On empty space GetNodeAt returns Nothing, and the exception from reading its Tag
                ' is swallowed.
                Module1.MainForm.newTabNode = selectMarketTree.GetNodeAt(e.X, e.Y).Tag
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub selectMarketTree_MouseEnter(sender As Object, e As EventArgs) Handles selectMarketTree.MouseEnter
        Dim tp As betfairTabPage
        tp = TryCast(Module1.MainForm.TabControl1.SelectedTab, betfairTabPage)
        ' The message filter is registered only while the pointer is over the tree and is removed
        ' on MouseLeave.
        RedirectMessageFilter.AddMessageFilter(selectMarketTree.Handle)
    End Sub

    Private Sub selectMarketTree_MouseLeave(sender As Object, e As EventArgs) Handles selectMarketTree.MouseLeave
        Dim tp As betfairTabPage
        tp = TryCast(Module1.MainForm.TabControl1.SelectedTab, betfairTabPage)
        RedirectMessageFilter.RemoveMessageFilter()
    End Sub

    Private Sub selectMarketTree_MouseMove(sender As Object, e As MouseEventArgs) Handles selectMarketTree.MouseMove
        selectMarketTree.mySelectedNode = Nothing
    End Sub

    Private Sub selectMarketTree_MouseUp(sender As Object, e As MouseEventArgs) Handles selectMarketTree.MouseUp
        ' Consumes the flag set in BeforeExpand or BeforeCollapse, so only that one MouseUp is
        ' ignored.
        If Module1.MainForm.ignoreTreeMouseUp Then
            Module1.MainForm.ignoreTreeMouseUp = False
            Return
        End If
        Dim tp As betfairTabPage
        Dim tn As TreeNode
        tp = TryCast(Module1.MainForm.TabControl1.SelectedTab, betfairTabPage)
        tn = selectMarketTree.GetNodeAt(e.X, e.Y)
        If IsNothing(tn) Then
            Return
        End If
        ' Set for every button, so a right click still updates newTabNode before returning below.
        Module1.MainForm.newTabNode = CType(tn.Tag, eventTreeNode)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Return
        End If
        Try
            If Module1.MainForm.ignoreMarketTreeExpand Then
                Return
            End If
            If Module1.MainForm.ignoreMarketSelect Then
                Module1.MainForm.ignoreMarketSelect = False
                Return
            End If
            ' Poker entries are identified by their tag text and only switch to the poker tab.
            If Module1.MainForm.newTabNode.Tag = "Standard Poker" Or Module1.MainForm.newTabNode.Tag = "Turbo Poker" Then
                If Module1.MainForm.newTabNode.Tag = "Standard Poker" Then
                End If
                Module1.MainForm.TabControl1.SelectTab("PokerTabPage")
            Else
                With Module1.MainForm.newTabNode
                    ' An event with no start time acts as a group and is toggled open or closed;
                    ' one with a start time and a non-zero eventId is opened in the current tab
                    ' page.
                    If IsNothing(.bfEvent.startTime) Then
                        If Not tn.IsExpanded Then
                            tn.Expand()
                        Else
                            tn.Collapse()
                        End If
                        ' tn.Expand and tn.Collapse raise BeforeExpand or BeforeCollapse, which
                        ' set ignoreTreeMouseUp; clearing it here keeps the next real click from
                        ' being dropped.
                        Module1.MainForm.ignoreTreeMouseUp = False
                    ElseIf .bfEvent.eventId <> 0 Then
                        tp.goMarket(Module1.MainForm.newTabNode, True, False, False, Nothing)
                    End If
                End With
            End If
            Module1.MainForm.lastSelectedNode = selectMarketTree.mySelectedNode
            selectMarketTree.Refresh()
        Catch ex As Exception
        End Try
    End Sub
End Class
