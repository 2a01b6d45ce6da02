Imports EO.WebEngine
Imports EO.WebBrowser
Imports System.Data.OleDb
Imports System.Text.RegularExpressions
Imports EO.WebBrowser.DOM
Imports System.Net.Http
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Partial Public Class MyTreeView
    Inherits TreeView

    ''' <summary>
    ''' Turns "&lt;word&gt; &lt;day&gt; &lt;month abbreviation&gt;" into a padded day and full month
    ''' name, e.g. "Arsenal 5 Jan" becomes "Arsenal 05 January". Only the first three
    ''' space-separated words are kept. An unknown month word is left as given. Input with fewer
    ''' than three words raises inside the Try, so the name is returned unchanged.
    ''' </summary>
    Private Function normaliseFixtureName(ByVal n As String) As String
        Dim result As String
        Try
            Dim parts() As String = Split(n, " ")
            ' Val reads the leading number, so "5" gives 5 and is formatted "05"; a non-numeric
            ' day becomes "00".
            parts(1) = Val(parts(1)).ToString("00")
            Select Case parts(2).ToUpper
                Case "JAN"
                    parts(2) = "January"
                Case "FEB"
                    parts(2) = "February"
                Case "MAR"
                    parts(2) = "March"
                Case "APR"
                    parts(2) = "April"
                Case "MAY"
                    parts(2) = "May"
                Case "JUN"
                    parts(2) = "June"
                Case "JUL"
                    parts(2) = "July"
                Case "AUG"
                    parts(2) = "August"
                Case "SEP"
                    parts(2) = "September"
                Case "OCT"
                    parts(2) = "October"
                Case "NOV"
                    parts(2) = "November"
                Case "DEC"
                    parts(2) = "December"
            End Select
            result = parts(0) & " " & parts(1) & " " & parts(2)
        Catch ex As Exception
            result = n
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Flattens tree paths by dropping intermediate grouping levels. Path and ids are both ByRef
    ''' and are edited in step, so a caller's ids string keeps one id per remaining path level.
    ''' </summary>
    Private Sub removeGroupLevel(ByRef path As String, ByRef ids As String)
        Dim pos As Integer = InStr(path, "\Commonwealth Games\")
        Dim nextPos As Integer
        ' A match at position 1 means the path begins with "\Commonwealth Games\". Only the path
        ' is shortened here; ids is not touched in this branch.
        If pos = 1 Then
            Dim parts() As String = Split(path, "\")
            pos = 0
            Dim idx As Integer
            Dim newPath As String
            For idx = 0 To parts.Length - 1
                If parts(idx) = "Delhi 2010" Then
                    pos = idx
                    Exit For
                End If
            Next
            ' Keeps the sport level and everything from "Delhi 2010" on. For example
            ' "\Commonwealth Games\Athletics\Delhi 2010\100m" splits to "", "Commonwealth Games",
            ' "Athletics", "Delhi 2010", "100m"; pos is 3, giving "\Commonwealth Games\Delhi
            ' 2010\100m".
            If pos <> 0 Then
                newPath = ""
                For idx = 1 To parts.Length - 1
                    If idx = 1 Or idx >= pos Then
                        newPath = newPath & "\" & parts(idx)
                    End If
                Next
                path = newPath
            End If
        End If

        pos = InStr(path, "\Group A\")
        If pos <> 0 Then
            path = Replace(path, "Group A\", "")
            ' Removes the second id segment. With ids "/11/22/33/", InStr finds the second slash
            ' at 1-based 4, and nextPos is 7. The 0-based Remove(4, 3) then strips "22/", leaving
            ' "/11/33/". Each group block that matches removes one more segment.
            pos = InStr(2, ids, "/")
            nextPos = InStr(pos + 1, ids, "/")
            ids = ids.Remove(pos, nextPos - pos)
        End If

        pos = InStr(path, "\Group B\")
        If pos <> 0 Then
            path = Replace(path, "Group B\", "")
            pos = InStr(2, ids, "/")
            nextPos = InStr(pos + 1, ids, "/")
            ids = ids.Remove(pos, nextPos - pos)
        End If

        pos = InStr(path, "\Group C\")
        If pos <> 0 Then
            path = Replace(path, "Group C\", "")
            pos = InStr(2, ids, "/")
            nextPos = InStr(pos + 1, ids, "/")
            ids = ids.Remove(pos, nextPos - pos)
        End If

        pos = InStr(path, "\Group D\")
        If pos <> 0 Then
            path = Replace(path, "Group D\", "")
            pos = InStr(2, ids, "/")
            nextPos = InStr(pos + 1, ids, "/")
            ids = ids.Remove(pos, nextPos - pos)
        End If

        pos = InStr(path, "\Group E\")
        If pos <> 0 Then
            path = Replace(path, "Group E\", "")
            pos = InStr(2, ids, "/")
            nextPos = InStr(pos + 1, ids, "/")
            ids = ids.Remove(pos, nextPos - pos)
        End If

        pos = InStr(path, "\Group F\")
        If pos <> 0 Then
            path = Replace(path, "Group F\", "")
            pos = InStr(2, ids, "/")
            nextPos = InStr(pos + 1, ids, "/")
            ids = ids.Remove(pos, nextPos - pos)
        End If
    End Sub

    ''' <summary>
    ''' Completion handler for a market listing. A Nothing ex means success and builds the tree. Any
    ''' other value counts a retry and reissues listMarkets with the same background flag.
    ''' </summary>
    Private Sub listMarketsComplete(ByVal ex As System.Exception)
        progForm.Close()
        If IsNothing(ex) Then
            Try

                retryCount = 0
                incompleteCount = 0

                populateTopLevelNodes()


                ' compileExchange picks the label shown on the top node. Values other than 1 to 3
                ' leave the label as populateTopLevelNodes set it.
                Select Case compileExchange
                    Case 1
                        Me.TopNode.Tag.Text = "Betfair"
                    Case 2
                        Me.TopNode.Tag.Text = "Betdaq"
                    Case 3
                        Me.TopNode.Tag.Text = "Valrenia"
                End Select

                Me.TopNode.Expand()


                ' Runs only after the top node exists and has been expanded, so auto-loading and
                ' the caller's callback see a populated tree.
                MainForm.autoLoadMarkets()
                If Not IsNothing(callBack) Then callBack()

                lastRefreshTime = Now
                MainForm.ignoreTreeMouseUp = False
                Me.Enabled = True
                marketsLoading = False
                RaiseEvent marketsRefreshed()
            Catch ex11 As Exception
                logDiagnostic(Nothing, ex11.ToString, Nothing)
            Finally
                ' Set in Finally, so waiters are released even when building the tree threw and
                ' was only logged.
                updateComplete = True
            End Try
        Else
            retryCount += 1
            marketsLoading = False
            listMarkets(background_)
        End If
    End Sub
    ''' <summary>
    ''' Adds one visible node showing mainNode's text. The node keeps mainNode in Tag, and code
    ''' elsewhere reads Tag.Text to match nodes. Any failure is silently ignored.
    ''' </summary>
    Private Sub populateTopLevelNodes()
        Try
            Dim detailNode As TreeNode = Me.Nodes.Add(mainNode.Text)
            detailNode.Tag = mainNode 'genuine node
            ' A dummy child makes the node show an expand glyph before its real children exist.
            detailNode.Nodes.Add("placeholder")
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Assigning a node first expands the visible tree along that node's ancestor chain, then
    ''' selects it. Errors during expansion are swallowed, and the base selection is still set.
    ''' </summary>
    Property mySelectedNode As TreeNode
        Get
            Return MyBase.SelectedNode
        End Get
        Set(value As TreeNode)
            Try
                If Not IsNothing(value) Then
                    Dim r, rParent As eventTreeNode
                    Dim rAncestor As TreeNode
                    Dim i As Integer
                    r = value

                    Dim nodes As New ArrayList()
                    ' Ancestors are collected nearest first, so the loop below walks them in
                    ' reverse, from the outermost inwards.
                    Do Until IsNothing(r.Parent)
                        nodes.Add(r.Parent)
                        r = r.Parent
                    Loop

                    If nodes.Count > 0 Then
                        rAncestor = Me.Nodes.Item(0)
                        For i = nodes.Count - 1 To 0 Step -1
                            rParent = nodes.Item(i)
                            For Each childNode As TreeNode In rAncestor.Nodes
                                ' Children are matched by their Tag's Text against the ancestor's
                                ' Text, and the first equal one wins. If no child matches,
                                ' rAncestor stays put and the next ancestor is searched among the
                                ' same children.
                                If childNode.Tag.Text = rParent.Text Then
                                    If Not childNode.IsExpanded Then childNode.Expand()
                                    rAncestor = childNode
                                    Exit For
                                End If
                            Next
                        Next
                    End If
                End If
            Catch ex As Exception
            End Try
            MyBase.SelectedNode() = value
        End Set
    End Property
    ''' <summary>
    ''' Substring search over every node's venue and event name, both upper-cased before the test.
    ''' Every node's foundBySearch flag is reset, then set on each hit. Returns Nothing when nothing
    ''' matches; otherwise the array grows by one per hit.
    ''' </summary>
    Function findMarket(ByVal t As String) As eventTreeNode()

        Dim n As Integer = -1
        Dim r As eventTreeNode()
        r = Nothing
        Dim e As eventTreeNode
        Dim v, v2 As String
        For Each en As DictionaryEntry In allNodes
            e = en.Value
            e.foundBySearch = False


            If IsNothing(e.bfEvent.venue) Then
                v2 = ""
            Else
                v2 = e.bfEvent.venue.ToUpper
            End If

            v = e.bfEvent.eventName.ToUpper
            If InStr(v2, t) <> 0 Or InStr(v, t) <> 0 Then
                e.foundBySearch = True
                n += 1
                ReDim Preserve r(n)
                r(n) = e
            End If
        Next


        Return r
    End Function
    ''' <summary>
    ''' Returns the first node whose eventId matches and whose venue is non-empty. A node with an
    ''' empty venue also qualifies when venueRequired is False. Under VB string comparison a Nothing
    ''' venue equals "". Hashtable order is unspecified, so with duplicates any matching node may
    ''' come back.
    ''' </summary>
    Function getNodeByMarketId(ByVal marketId As Integer, Optional ByVal venueRequired As Boolean = True) As eventTreeNode


        For Each en As DictionaryEntry In allNodes
            Dim nd As eventTreeNode = en.Value
            If (nd.bfEvent.eventId = marketId And nd.bfEvent.venue <> "") Or (nd.bfEvent.eventId = marketId And nd.bfEvent.venue = "" And venueRequired = False) Then
                Return nd
            End If
        Next
        Return Nothing
    End Function

    Function getTennisNodeById(ByVal marketId As Integer) As eventTreeNode
        ' Tennis nodes are keyed by the id's string form, so the integer is converted before
        ' lookup.
        If allTennisNodes.ContainsKey(marketId.ToString) Then
            Return allTennisNodes.Item(marketId.ToString)

        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' marketTime must be the 24-hour "HHmm" form of the start time, e.g. 14:05 is "1405". The
    ''' venue rule is the same as in getNodeByMarketId.
    ''' </summary>
    Function getNodeByParentMarketIdAndTime(ByVal marketId As Integer, ByVal marketTime As String, Optional ByVal venueRequired As Boolean = True) As eventTreeNode
        For Each en As DictionaryEntry In allNodes
            Dim nd As eventTreeNode = en.Value
            If (nd.bfEvent.parentId = marketId And Format(nd.bfEvent.startTime, "HHmm") = marketTime And nd.bfEvent.venue <> "") Or (nd.bfEvent.parentId = marketId And Format(nd.bfEvent.startTime, "HHmm") = marketTime And nd.bfEvent.venue = "" And venueRequired = False) Then
                Return nd
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Scans entries 1 to Count for the first one with a matching eventId and a non-empty venue,
    ''' then removes entry i. When nothing matches, nothing is removed.
    ''' </summary>
    Sub clearNode(ByVal marketId As Integer)
        Dim tn As eventTreeNode
        Dim [rem] As Boolean = False
        Dim i As Integer
        For i = 1 To allNodes.Count
            tn = allNodes.Item(i)
            If tn.bfEvent.eventId = marketId And tn.bfEvent.venue <> "" Then
                [rem] = True
                Exit For
            End If
        Next
        If [rem] Then allNodes.Remove(i)
    End Sub

    Sub addRaceNumberToPlaceMarket(ByRef nde As eventTreeNode, ByVal placeDesc As String)
        Try
            ' Applies only to nodes whose path contains both "Horse Racing" and "\USA\".
            If InStr(nde.path, "Horse Racing") <> 0 And InStr(nde.path, "\USA\") <> 0 Then
                Dim e As eventTreeNode
                Dim eventNames() As String
                eventNames = Split(nde.path, "\")
                Dim eventName As String = eventNames(eventNames.Length - 1)
                Dim num As String
                Dim i As Integer
                Dim s As Integer
                ' relatedEvents is rebuilt from scratch on each call.
                nde.relatedEvents.Clear()
                For Each en As DictionaryEntry In allNodes
                    e = en.Value

                    eventNames = Split(e.path, "\")
                    ' A sibling must share the last path segment and the start time and have a
                    ' different eventId. Every such sibling is added to relatedEvents, whether or
                    ' not a race number is found.
                    If e.bfEvent.startTime = nde.bfEvent.startTime And InStr(e.path, "Horse Racing") <> 0 And eventNames(eventNames.Length - 1) = eventName And InStr(e.path, "\USA\") <> 0 And nde.bfEvent.eventId <> e.bfEvent.eventId Then
                        ' A name starting "R" plus a digit carries a race number up to the first
                        ' space. For example "R3 6f Mdn" gives "R3", so "To Be Placed" becomes "R3
                        ' To Be Placed" unless already present. A name with no space makes the
                        ' length negative and raises; the Catch then ends the scan.
                        If Mid(e.bfEvent.eventName, 1, 1) = "R" And IsNumeric(Mid(e.bfEvent.eventName, 2, 1)) Then
                            s = 1
                            i = InStr(s, e.bfEvent.eventName, " ")
                            num = Mid(e.bfEvent.eventName, s, (i - s))
                            If InStr(nde.bfEvent.eventName.ToUpper, num & " " & placeDesc) = 0 Then
                                nde.bfEvent.eventName = Replace(nde.bfEvent.eventName, placeDesc, num & " " & placeDesc, 1, -1, CompareMethod.Text)
                            End If
                        End If

                        nde.relatedEvents.Add(e)
                    End If

                Next


            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds relatedEventsByJockey from the API's jockey links. Each Hashtable value is treated
    ''' as a market id and resolved with getNodeByMarketId using its default venue rule. An id with
    ''' no node adds Nothing, and any exception leaves the list as built so far.
    ''' </summary>
    Sub addRelatedEventsByJockey(nde As eventTreeNode)
        Try
            nde.relatedEventsByJockey.Clear()
            Dim marketList As Hashtable = apiObj.getRelatedEvents(nde, exchAPI.eventRelatedBy.jockey)
            If Not IsNothing(marketList) Then
                For Each de As DictionaryEntry In marketList
                    nde.relatedEventsByJockey.Add(getNodeByMarketId(de.Value))
                Next
            End If
        Catch ex1 As Exception

        End Try
    End Sub
End Class
