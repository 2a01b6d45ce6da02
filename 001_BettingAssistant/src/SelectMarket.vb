' Presents a market tree in a form that is hidden rather than closed, so the caller can read the
' chosen market afterwards from selectedMarketName, selectedMarketId and ausMarket. Each node tag
' is a string whose last character marks the node kind and whose preceding text is its id: "M" and
' "A" mark selectable markets, and a tag of "0" is never acted on. getNode and findNode search a
' subtree by id and share nodeFound and foundNode, so a caller must clear nodeFound before each
' new search. AfterSelect and BeforeExpand set clickHandled so the Click that follows is ignored
' once.
Imports System.ComponentModel

Public Class SelectMarket
    Private Delegate Sub marketSelectedDeleg()

    ''' <summary>
    ''' Set once a match is found; both searches return at once while it is True, so it has to be
    ''' reset to False before starting another search.
    ''' </summary>
    Public nodeFound As Boolean

    Public foundNode As TreeNode
    Public mainNode As TreeNode
    Public selectedMarketName As String
    Public selectedMarketId As Integer
    Private marketSelected As marketSelectedDeleg
    Private clickHandled As Boolean
    Public ausMarket As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub listMarkets()
        Return
    End Sub

    Private Sub recurseNodes(nde As TreeNode)

    End Sub

    ''' <summary>
    ''' Depth-first search for the node whose tag, with a trailing "S" removed, equals tag; the
    ''' result is left in foundNode. Only "S" is stripped, so a market tag "123M" never matches
    ''' "123" here. Each child is compared before its own subtree is searched.
    ''' </summary>
    Public Sub getNode(startNode As TreeNode, tag As String)
        Try
            If nodeFound Then
                Return
            End If
            Dim stat As String
            Dim tg As String
            tg = startNode.Tag
            ' Last character of the tag; an empty tag makes Mid throw, and the Catch reports that
            ' with a message box.
            stat = Mid(tg, Len(tg), 1)
            If stat = "S" Then
                tg = Mid(tg, 1, Len(tg) - 1)
            End If
            If tg = tag Then
                nodeFound = True
                foundNode = startNode
                Return
            End If
            Dim i As Integer
            If startNode.GetNodeCount(False) = 0 Then
                Return
            End If
            For i = 0 To startNode.GetNodeCount(False) - 1
                tg = startNode.Nodes(i).Tag
                stat = Mid(tg, Len(tg), 1)
                If stat = "S" Then
                    tg = Mid(tg, 1, Len(tg) - 1)
                End If
                If tg = tag Then
                    nodeFound = True
                    foundNode = startNode.Nodes(i)
                    Return
                End If
                ' Recursive calls made after a match return at once, because nodeFound is already
                ' set.
                If startNode.Nodes(i).GetNodeCount(False) <> 0 Then
                    getNode(startNode.Nodes(i), tag)
                End If
            Next i
        Catch ex As Exception
            MsgBox("Error loading market. Please try again.")
        End Try
    End Sub

    ''' <summary>
    ''' Same search as getNode, but it strips a trailing "S", "M" or "A", so "123M" and "123A" both
    ''' match tag "123", and it also returns the node. It returns Nothing when no match exists or an
    ''' exception is swallowed, and returns the earlier foundNode if nodeFound is still True on
    ''' entry.
    ''' </summary>
    Public Function findNode(startNode As TreeNode, tag As String) As TreeNode
        Try
            If nodeFound Then
                findNode = foundNode
                Exit Function
            End If
            Dim stat As String
            Dim tg As String
            tg = startNode.Tag
            stat = Mid(tg, Len(tg), 1)
            If stat = "S" Or stat = "M" Or stat = "A" Then
                tg = Mid(tg, 1, Len(tg) - 1)
            End If
            If tg = tag Then
                nodeFound = True
                foundNode = startNode
                findNode = foundNode
                Exit Function
            End If
            Dim i As Integer
            If startNode.GetNodeCount(False) = 0 Then
                Exit Function
            End If
            For i = 0 To startNode.GetNodeCount(False) - 1
                tg = startNode.Nodes(i).Tag
                stat = Mid(tg, Len(tg), 1)
                If stat = "S" Or stat = "M" Or stat = "A" Then
                    tg = Mid(tg, 1, Len(tg) - 1)
                End If
                If tg = tag Then
                    nodeFound = True
                    foundNode = startNode.Nodes(i)
                    findNode = foundNode
                    Exit Function
                End If
                If startNode.Nodes(i).GetNodeCount(False) <> 0 Then
                    ' The recursive result is stored in foundNode, so a subtree search that finds
                    ' nothing sets it to Nothing before the loop moves on.
                    foundNode = findNode(startNode.Nodes(i), tag)
                    If nodeFound Then
                        findNode = foundNode
                        Exit Function
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
        findNode = Nothing
    End Function

    Private Sub SelectMarket_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        listMarkets()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        listMarkets()
    End Sub

    ''' <summary>
    ''' Closing is cancelled and the form hidden unless shuttingDown is set, so the same instance
    ''' and its selection fields survive for the next display.
    ''' </summary>
    Private Sub SelectMarket_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing
        If Not shuttingDown Then
            e.Cancel = True
            Hide()
        End If
    End Sub

    Private Sub marketsTree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles marketsTree.AfterSelect
        Try
            ' Marks the press as processed so the next Click is skipped once.
            clickHandled = True
            Dim stat As String
            stat = Mid(e.Node.Tag, Len(e.Node.Tag), 1)
            If stat = "S" Then
                If e.Node.Nodes.Count = 0 Then
                    recurseNodes(e.Node)
                End If
            Else
                If Not e.Node.Tag = "0" Then
                    Select Case Mid(e.Node.Tag, Len(e.Node.Tag), 1)
                        Case "M", "A"
                            selectedMarketName = e.Node.Text
                            ' Tag "4521A" gives selectedMarketId 4521 and ausMarket True; "4521M"
                            ' gives the same id with ausMarket False.
                            selectedMarketId = Val(Mid(e.Node.Tag, 1, Len(e.Node.Tag) - 1))
                            ausMarket = (Mid(e.Node.Tag, Len(e.Node.Tag), 1) = "A")
                            Hide()
                            Return
                    End Select
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub marketsTree_BeforeExpand(sender As Object, e As TreeViewCancelEventArgs) Handles marketsTree.BeforeExpand
        ' A placeholder caption is shown while the children are cleared and recurseNodes runs,
        ' then the original text is restored; a tag of "0" is left untouched.
        If Not e.Node.Tag = "0" Then
            Dim etxt As String
            etxt = e.Node.Text
            e.Node.Text = "Please wait ..."
            clickHandled = True
            e.Node.Nodes.Clear()
            recurseNodes(e.Node)
            e.Node.Text = etxt
        End If
    End Sub

    Private Sub SelectMarket_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged

    End Sub

    ''' <summary>
    ''' Handles clicks that raised neither AfterSelect nor BeforeExpand, such as a click on the node
    ''' that is already selected; a click on empty space finds no node and returns.
    ''' </summary>
    Private Sub marketsTree_Click(sender As Object, e As EventArgs) Handles marketsTree.Click
        If clickHandled Then
            clickHandled = False
            Return
        End If
        ' The TreeView raises Click with MouseEventArgs, so this conversion gives the pointer
        ' position.
        Dim mouse As MouseEventArgs = e
        Dim etx As TreeNode
        etx = marketsTree.GetNodeAt(mouse.Location)
        If IsNothing(etx) Then
            Return
        End If
        Try
            If Not etx.Tag = "0" Then
                Select Case Mid(etx.Tag, Len(etx.Tag), 1)
                    Case "M", "A"
                        selectedMarketName = etx.Text
                        selectedMarketId = Val(Mid(etx.Tag, 1, Len(etx.Tag) - 1))
                        Hide()
                        Return
                End Select
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
