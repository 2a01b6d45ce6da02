' Manages the tree view's custom coupon menu, including opening a coupon in the current or a new
' betting tab, editing it and deleting it. It also lazily fills child nodes on expansion, reports
' sports and events as pipe-delimited strings, and adds win or place markets to the selected tab's
' quick pick list. A coupon menu item's Tag holds "category|market~market~...". Opening a coupon
' matches those market names against the children of MainForm.newTabNode and passes the matched
' nodes to loadCoupon, which starts a background load on the target tab. Saved coupons live in
' My.Settings.customTreeCoupons as "#"-separated entries of "|"-separated fields.
Imports EO.WebBrowser
Imports System.Net.Http
Imports System.Threading
Imports System.IO
Imports System.Media
Imports System.Web
Imports System.Reflection
Imports System.Xml.Serialization
Imports GrussRpcClient

Partial Public Class MyTreeView : Inherits TreeView

    Private retryCount As Integer = 0
    Private incompleteCount As Integer = 0
    Dim bf As New BetfairAPI(False)

    Dim apiObj As New exchAPI


    ''' <summary>
    ''' Builds the context menu once, and contextMenu_popUp then adjusts it each time it opens.
    ''' </summary>
    Public sub New()

        Me.Font = New System.Drawing.Font("Courier", 8)

        ' The resource name is the application namespace plus the file name; if no such resource
        ' exists, the stream is Nothing and Image.FromStream throws, which this constructor does
        ' not catch.
        Dim inPlayIconStream As Stream = System.Reflection.Assembly.LoadFrom(Application.ExecutablePath).GetManifestResourceStream(appNameSpace & ".icon_inplay_on.gif")
        inPlayIcon = Image.FromStream(inPlayIconStream)

        Sorted = False

        Me.TabStop = False
        Me.Dock = System.Windows.Forms.DockStyle.Fill

    Me.ContextMenu = New System.Windows.Forms.ContextMenu

        ' With OwnerDrawText, the node label is drawn by a DrawNode handler rather than by the
        ' control itself.
        DrawMode = TreeViewDrawMode.OwnerDrawText

        'intial branch drawing
        Indent = 15
        Me.ItemHeight = 25
        ' These four fields receive the created items so that handlers declared with Handles, such
        ' as the win and place market handlers below, can attach to their Click events.
        newTabMenuItem = ContextMenu.MenuItems.Add("Open market in new tab")
        AddMarketMenuItem = ContextMenu.MenuItems.Add("Add market to current tab")
        addWinMarketsMenuItem = ContextMenu.MenuItems.Add("Add all win markets to quick pick")
        addPlaceMarketsMenuItem = ContextMenu.MenuItems.Add("Add all place markets to quick pick")
        AddHandler ContextMenu.Popup, AddressOf contextMenu_popUp

    End Sub

    ''' <summary>
    ''' Dispatches on the caption of the clicked item. Except for "Add custom coupon", each item is
    ''' a submenu entry, so its Parent is the coupon item that carries the Tag. Any exception is
    ''' swallowed, so a failed action does nothing visible.
    ''' </summary>
    Private Sub customMenuItems_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim MenuItmClicked As MenuItem = CType(sender, MenuItem)

            Select Case MenuItmClicked.Text
                Case "Open"
                    openCoupon(MenuItmClicked.Parent)
                Case "Open in new tab"
                    openCouponInNewTab(MenuItmClicked.Parent)
                Case "Edit"
                    editCouponMenuItem(MenuItmClicked.Parent)
                Case "Delete"
                    deleteCouponMenuItem(MenuItmClicked.Parent)
                Case "Add custom coupon"
                    editCouponMenuItem(MenuItmClicked)
            End Select

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads the Tag "category|second field". When a second field exists, the menu text and that
    ''' field are passed to the edit form as an existing coupon; otherwise both are blank, which the
    ''' form gets for a new coupon. Example: Tag "Soccer" gives ("Soccer", "", "").
    ''' </summary>
    Private Sub editCouponMenuItem(ByVal menuItm As MenuItem)
        Try
            Dim oMenu As EditCustomCouponMenu = New EditCustomCouponMenu

            Dim r As String
            Dim couponName As String

            'get coupon data
            Dim vCoupons() As String = Split(CType(menuItm.Tag, String), "|")
            Dim vCouponName As String = vCoupons(0)

                If vCoupons.Length > 1 Then
                    r = menuItm.Text
                    couponName = vCoupons(1)
                Else
                    r = ""
                    couponName = ""
                End If

                ' The form is shown before its fields are filled by editMenuItems.
                oMenu.Show()
                oMenu.editMenuItems(vCouponName, r, couponName)
                Exit Sub

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the saved coupon string without the entry whose first field equals the category
    ''' (case-insensitive, with or without a leading "*") and whose second field equals the menu
    ''' caption.
    ''' </summary>
    Private Sub deleteCouponMenuItem(ByVal menuItm As MenuItem)
        Try
            Dim vCoupons() As String = Split(My.Settings.customTreeCoupons, "#")
            Dim vCouponVals() As String
            Dim vCouponName As String = Split(CType(menuItm.Tag, String), "|")(0)
            Dim couponName As String = menuItm.Text
            Dim newCouponStr As String = ""
            Dim isMatched As Boolean

            ' Nothing changes unless the user answers Yes.
            If MsgBox("Are you sure you want to delete " & couponName, MsgBoxStyle.YesNo, "Delete menu item") = MsgBoxResult.Yes Then
                For i As Integer = 0 To vCoupons.Length - 1
                    vCouponVals = Split(vCoupons(i), "|")

                    ' Menu captions escape a literal ampersand as "&&", so the caption is
                    ' unescaped before it is compared with the stored name. Because And is not
                    ' short-circuiting, an entry without a "|" throws here, and the Catch then
                    ' leaves the setting untouched.
                    If (vCouponVals(0).ToUpper = vCouponName.ToUpper Or vCouponVals(0).ToUpper = "*" & vCouponName.ToUpper) And vCouponVals(1).ToUpper = Replace(couponName.ToUpper, "&&", "&") Then
                        isMatched = True
                    Else
                        isMatched = False
                    End If

                    If Not isMatched Then
                        ' Kept entries are re-joined with "#". Example: "Soccer|A#Soccer|B" minus
                        ' B builds "Soccer|A#", and the trailing "#" is cut below to give
                        ' "Soccer|A".
                        newCouponStr = newCouponStr & vCoupons(i) & "#"
                    End If

                Next
                ' If every entry was removed, the string stays empty and the setting is cleared.
                If newCouponStr <> "" Then
                    newCouponStr = Mid(newCouponStr, 1, Len(newCouponStr) - 1)
                End If

                My.Settings.customTreeCoupons = newCouponStr

            End If


        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Loads the coupon into the tab that is currently selected. The cast fails, and the exception
    ''' is swallowed, if that tab is not a betfairTabPage.
    ''' </summary>
    Private Sub openCoupon(ByVal menuItm As MenuItem)
        Try

            Dim tb As betfairTabPage = MainForm.TabControl1.SelectedTab

            Dim mList As New ArrayList
            Dim nde As eventTreeNode
            Dim detailsArr() As String = Split(CType(menuItm.Tag, String), "|")
            Dim marketsList() As String = Split(detailsArr(1), "~")

            ' Keeps the coupon's market order. For each name, only the first matching node is
            ' taken, and names with no match are skipped silently.
            For Each m As String In marketsList
                For Each nde In MainForm.newTabNode.Nodes
                    ' Node labels may carry a start-time prefix, which is stripped before the
                    ' case-insensitive comparison with the stored name.
                    If removeTime(nde.Text.ToUpper) = m.ToUpper Then
                        mList.Add(nde)
                        Exit For
                    End If
                Next
            Next

            ' When nothing matches, no load is started and no message is shown.
            If mList.Count > 0 Then
                Dim marketIds(mList.Count - 1) As eventTreeNode
                mList.CopyTo(marketIds)
                loadCoupon(tb, marketIds)
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Creates and selects a fresh tab first, applying the default interface and the quick pick
    ''' auto-load settings, and then loads the coupon the same way openCoupon does.
    ''' </summary>
    Private Sub openCouponInNewTab(ByVal menuItm As MenuItem)
        Try
            Dim tb As New betfairTabPage(False, Nothing, 0, 0)
            MainForm.TabControl1.TabPages.Add(tb)
            MainForm.TabControl1.SelectTab(tb)
            If My.Settings.defaultInterface = 1 Then
                tb.switchInterfaceClicked()
            End If
            MainForm.setBettingOptionsBackColor()
            If My.Settings.autoLoadQuickPickOnNewTab Then
                tb.autoLoadMarkets(False, My.Settings.autoLoadMarketsList, "")
            End If

            Dim mList As New ArrayList
            Dim nde As eventTreeNode
            Dim detailsArr() As String = Split(CType(menuItm.Tag, String), "|")
            Dim marketsList() As String = Split(detailsArr(1), "~")

            For Each m As String In marketsList
                For Each nde In MainForm.newTabNode.Nodes
                    If removeTime(nde.Text.ToUpper) = m.ToUpper Then
                        mList.Add(nde)
                        Exit For
                    End If
                Next
            Next

            If mList.Count > 0 Then
                Dim marketIds(mList.Count - 1) As eventTreeNode
                mList.CopyTo(marketIds)
                loadCoupon(tb, marketIds)
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Treats a colon at the third character as an "HH:MM " prefix and drops the first six
    ''' characters. Example: "14:30 Ascot" gives "Ascot". Strings without that colon, including ones
    ''' shorter than three characters, come back unchanged.
    ''' </summary>
    Private Function removeTime(ByVal s As String) As String
        If Mid(s, 3, 1) = ":" Then
            removeTime = Trim(Mid(s, 7))
        Else
            removeTime = s
        End If
    End Function

    ''' <summary>
    ''' couponIsLoading keeps a second load from starting on the same tab while one is running.
    ''' Inside this method, the flag is reset only on exception.
    ''' </summary>
    Private Sub loadCoupon(ByVal tb As betfairTabPage, ByVal marketIds() As eventTreeNode)

        If tb.couponIsLoading Then Return

        tb.couponIsLoading = True

        Try
            tb.loadCouponProgFrm = New Progress()
            tb.loadCouponProgFrm.Text = "Opening Coupon ..."
            tb.loadCouponProgFrm.ProgressBar1.Minimum = 0
            tb.loadCouponProgFrm.Owner = MainForm
            tb.loadCouponProgFrm.Show()
            Dim marketLen As Integer = -1
            ' Repainting the main form lets the progress window appear before the work starts.
            MainForm.Refresh()

            If Not IsNothing(marketIds) Then
                marketLen = marketIds.Length - 1

                If marketLen <> -1 Then
                    tb.loadCouponProgFrm.ProgressBar1.Value = 0
                    ' The maximum is the last index rather than the count, so three markets give a
                    ' range from 0 to 2.
                    tb.loadCouponProgFrm.ProgressBar1.Maximum = marketLen
                    tb.loadCouponProgFrm.Text = "Opening Coupon ..."
                    ' The coupon is only loaded after a tab in Ladder layout has gone through
                    ' switchInterfaceClicked.
                    If tb.betfairInterfaceType = LayoutType.Ladder Then
                        tb.switchInterfaceClicked()
                    End If

                    ' Runs the load off the UI thread and passes the node array as the thread's
                    ' parameter. IsBackground keeps the thread from holding the process open on
                    ' exit.
                    Dim thLoadCoupon As New System.Threading.Thread(AddressOf tb.loadCouponThread)
                    thLoadCoupon.IsBackground = True
                    thLoadCoupon.Start(marketIds)
                End If

            Else
                tb.loadCouponProgFrm.Close()
                MsgBox("No markets found.")
            End If

        Catch ex As Exception
            ' On failure, the flag is cleared so that a retry is possible, and the progress form
            ' is closed before the error is reported.
            tb.couponIsLoading = False
            tb.loadCouponProgFrm.Close()
            MsgBox("Error loading custom coupon, please try again.")
            Module1.logDiagnostic(tb, "Error loading custom coupon:" & ex.ToString, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns one "name|eventId" string per top-level sport node. It returns Nothing when there
    ''' are no sport nodes or when an error occurs.
    ''' </summary>
    Public Function getSports() As String()
        Dim retArr() As String = Nothing
        Try
            If mainNode.Nodes.Count > 0 Then
                ReDim retArr(mainNode.Nodes.Count - 1)
                Dim i As Integer = -1

                For Each nde As eventTreeNode In mainNode.Nodes
                    i = i + 1
                    retArr(i) = nde.bfEvent.eventName & "|" & nde.bfEvent.eventId
                Next
            End If
        Catch ex As Exception
        End Try
        Return retArr
    End Function

    ''' <summary>
    ''' Finds the first node in allNodes with the given eventId by a linear scan, then describes
    ''' each of its direct children. Leaves become "M|name|id|start|exchangeId|highlight|bsp" and
    ''' branches become "E|name|id|start|0|". It returns Nothing if the id is not found, if the node
    ''' has no children, or if an error occurs.
    ''' </summary>
    Public Function getEvents(ByVal eventId As Double) As String()
        Dim retArr() As String = Nothing
        Try
            Dim sportNode As eventTreeNode = Nothing
            Dim d As Hashtable = New Hashtable
            Dim highlightNodesArr() As eventTreeNode = Nothing
            For Each de As DictionaryEntry In allNodes
                Dim nde As eventTreeNode = CType(de.Value, eventTreeNode)
                If nde.bfEvent.eventId = eventId Then
                    sportNode = nde
                    Exit For
                End If
            Next

            If Not IsNothing(sportNode) Then
                If sportNode.Nodes.Count > 0 Then

                    Dim i As Integer = -1
                    For Each nde As eventTreeNode In sportNode.Nodes
                        If nde.Nodes.Count = 0 Then
                            i = i + 1
                            ReDim Preserve highlightNodesArr(i)
                            highlightNodesArr(i) = nde
                        End If
                    Next

                    ' The result is sized to every child, so its indexes line up with the order of
                    ' sportNode.Nodes.
                    ReDim retArr(sportNode.Nodes.Count - 1)


                    i = -1
                    Dim highlight As String
                    For Each nde As eventTreeNode In sportNode.Nodes
                        i = i + 1
                        If nde.Nodes.Count = 0 Then
                            If d.ContainsKey(nde.bfEvent.eventId) Then
                                highlight = "Y"
                            Else
                                highlight = "N"
                            End If

                            Dim bspMarket As String
                            If nde.bfEvent.bspMarket Then
                                bspMarket = "Y"
                            Else
                                bspMarket = "N"
                            End If
                            retArr(i) = "M|" & nde.bfEvent.eventName & "|" & nde.bfEvent.eventId & "|" & nde.bfEvent.startTime & "|" & nde.bfEvent.exchangeId & "|" & highlight & "|" & bspMarket
                        Else

                            ' Branch events may have no start time, in which case the DateTime
                            ' default is written instead.
                            Dim startTime As DateTime = Nothing
                            If Not IsNothing(nde.bfEvent.startTime) Then
                                startTime = nde.bfEvent.startTime
                            End If
                            retArr(i) = "E|" & nde.bfEvent.eventName & "|" & nde.bfEvent.eventId & "|" & startTime & "|0|"
                        End If
                    Next

                End If
            End If

        Catch ex As Exception
        End Try
        Return retArr
    End Function


    Dim customMenuItems As New ArrayList
    Private Delegate Sub addTreeNodeDeleg(ByVal parentNode As eventTreeNode, ByVal nde As eventTreeNode)

    Public Delegate Sub marketsRefreshedEventHandler()

    Private Delegate Sub listMarketsCompleteDeleg(ByVal ex As Exception)
    Private Delegate Sub setProgFormMaxDeleg(v As Integer)
    Private Delegate Sub setProgFormValDeleg(v As Integer)
    Private Delegate Sub setProgFormMsgDeleg(m As String)
    Public Delegate Sub callBackDeleg()


    ''' <summary>
    ''' Children are built lazily: an unexpanded node holds a single dummy child, "placeholder" or
    ''' "related events", which is replaced with real nodes on first expansion. The tree is disabled
    ''' and a wait cursor is shown meanwhile, and Finally restores both even if population fails.
    ''' </summary>
    Private Sub MyTreeView_BeforeExpand(sender As Object, e As TreeViewCancelEventArgs) Handles Me.BeforeExpand
        Try
            If e.Node.Nodes.Item(0).Text = "placeholder" Or e.Node.Nodes.Item(0).Text = "related events" Then
                Cursor = Cursors.WaitCursor
                Me.Enabled = False
                ' The display node's Tag holds the eventTreeNode data node that supplies the
                ' children.
                Dim nde As eventTreeNode = e.Node.Tag
                Dim displayRelatedEvents As Boolean
                If e.Node.Nodes.Item(0).Text = "related events" Then
                    displayRelatedEvents = True
                End If

                e.Node.Nodes.Clear()
                populateChildNodes(e.Node, nde, displayRelatedEvents)

            End If
         
        Catch ex As Exception
            Module1.logDiagnostic(Nothing, ex.ToString, Nothing)
        Finally
            Cursor = Cursors.Default
            Me.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Copies the data node's children, or its related events when requested, into an array. It
    ''' sorts the array with MarketSorter and adds one display node per entry, tagged with its data
    ''' node.
    ''' </summary>
    Private Sub populateChildNodes(ByVal tNode As TreeNode, ByVal nde As eventTreeNode, ByVal relatedEvents As Boolean)
        Try
            Dim newTreeNode As TreeNode
            Dim SortedNodes(nde.Nodes.Count - 1) As eventTreeNode
            nde.Nodes.CopyTo(SortedNodes, 0)

            If relatedEvents Then
                ' For related events, the array is re-dimensioned and replaces the copy of the
                ' child nodes made above.
                ReDim SortedNodes(nde.relatedEvents.Count - 1)
                nde.relatedEvents.CopyTo(SortedNodes, 0)
            End If

            Array.Sort(SortedNodes, New MarketSorter)

            For Each eventBranchNode As eventTreeNode In SortedNodes
                newTreeNode = tNode.Nodes.Add(eventBranchNode.Text)
                newTreeNode.Tag = eventBranchNode
                If eventBranchNode.Nodes.Count > 0 Then
                    ' A dummy child makes the expand glyph appear without building the subtree
                    ' yet.
                    newTreeNode.Nodes.Add("placeholder")
                Else
                    ' Under parents with these two eventIds, each leaf has its related events
                    ' computed, and gets a "related events" dummy only when at least one exists.
                    If nde.bfEvent.eventId = 1000000 Or nde.bfEvent.eventId = 2000000 Then
                        addRelatedEvents(eventBranchNode)
                        If eventBranchNode.relatedEvents.Count > 0 Then
                            newTreeNode.Nodes.Add("related events")
                        End If
                    End If
                End If
            Next

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Adds the win markets under MainForm.newTabNode to the selected tab's quick pick list, then
    ''' sorts the list once after all the additions.
    ''' </summary>
    Private Sub addWinMarketsMenuItem_Click(sender As Object, e As EventArgs) Handles addWinMarketsMenuItem.Click
        Try
            Dim filteredList() As eventTreeNode = Nothing
            Dim marketList() As eventTreeNode = Nothing
            Dim i As Integer = -1
            Dim selecteEventNode As eventTreeNode = MainForm.newTabNode
            Dim tb As betfairTabPage = MainForm.TabControl1.SelectedTab

            Dim c = selecteEventNode.Parent.Text
            For Each nde As eventTreeNode In selecteEventNode.Nodes
                i = i + 1
                ReDim Preserve marketList(i)
                marketList(i) = nde
            Next

            If False And (c = "GB" Or c = "FRA" Or c = "AUS" Or c = "IRE" Or c = "NZL" Or c = "RSA" Or c = "SWE" Or c = "UAE" Or c = "USA") Then
                If c = "FRA" Then
                    c = "FR"
                End If
                If c = "AUS" Then
                    c = "AU"
                End If
                If c = "IRE" Then
                    c = "IE"
                End If
                If c = "NZL" Then
                    c = "NZ"
                End If
                If c = "RSA" Then
                    c = "ZA"
                End If
                If c = "SWE" Then
                    c = "SE"
                End If
                If c = "UAE" Then
                    c = "AE"
                End If
                If c = "USA" Then
                    c = "US"
                End If
                filteredList = apiObj.filterByMarketType(marketList, """WIN""", """" & c & """")


            Else
                i = -1

                ' A market counts as a win market when its upper-cased name contains none of
                ' "PLACE", "TBP" or "EACH WAY". Example: "To Be Placed" is excluded because it
                ' contains "PLACE".
                For Each nde As eventTreeNode In marketList
                    If InStr(nde.bfEvent.eventName.ToUpper, "PLACE") = 0 And InStr(nde.bfEvent.eventName.ToUpper, "TBP") = 0 And InStr(nde.bfEvent.eventName.ToUpper, "EACH WAY") = 0 Then


                        i = i + 1
                        ReDim Preserve filteredList(i)
                        filteredList(i) = nde
                    End If


                Next


            End If

            ' filteredList stays Nothing when no market qualifies, and then neither adding nor
            ' sorting happens.
            If Not IsNothing(filteredList) Then

                For Each nde As eventTreeNode In filteredList
                    tb.quickPickList.addMarket(nde)
                Next
                tb.sortQuickPickList()

            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Adds every market under MainForm.newTabNode whose name contains "PLACE" in any case to the
    ''' selected tab's quick pick list. The list is sorted once at the end, even if nothing was
    ''' added.
    ''' </summary>
    Private Sub addPlaceMarketsMenuItem_Click(sender As Object, e As EventArgs) Handles addPlaceMarketsMenuItem.Click
        Try
            Dim selecteEventNode As eventTreeNode = MainForm.newTabNode
            Dim tb As betfairTabPage = MainForm.TabControl1.SelectedTab

            For Each nde As eventTreeNode In selecteEventNode.Nodes
                If InStr(nde.bfEvent.eventName.ToUpper, "PLACE") <> 0 Then

                    tb.quickPickList.addMarket(nde)

                End If
            Next
            tb.sortQuickPickList()

        Catch ex As Exception
        End Try

    End Sub

End Class
