' Builds market lists for the tree's quick-pick and context-menu features, and owner-draws each
' node. Every list builder walks allNodes, keeps the eventTreeNode values whose path, event name
' and date pass its tests, and grows a result array one slot at a time. Some builders then pass
' that array to an apiObj filter. The public builders pick a per-exchange routine by
' compileExchange and return Nothing for any other exchange. When the menu pops up,
' contextMenu_popUp reads MainForm.newTabNode, sets which menu items show, and rebuilds the custom
' coupon entries from My.Settings.customTreeCoupons; the click handlers then act on that same
' node.
Partial Public Class MyTreeView
    Inherits TreeView

    ''' <summary>
    ''' Collects televised UK greyhound win markets. A node is kept when its path holds both
    ''' "GREYHOUND RACING" and "RPGTV" in any case, it splits into exactly four segments on "\", it
    ''' has a start time, and its last segment names a day from yesterday to three days ahead. The
    ''' options and settings tests must also pass, as must excludeNameIncluding. Returns whatever
    ''' apiObj.filterByMarketType gives for the kept nodes with the quoted "WIN" and "GB" arguments;
    ''' the array passed is Nothing when no node qualifies.
    ''' </summary>
    Public Function getAllUKGreyhoundsWinTelevised(ByVal options As String) As eventTreeNode()
        Dim nde As eventTreeNode = Nothing
        Dim tmpSngl() As eventTreeNode = Nothing
        Dim a As Integer = -1
        Dim tomorrow As DateTime

        tomorrow = DateAdd(DateInterval.Day, 1, Now)
        Dim strTmp() As String

        Dim currentDay As String = Format(Now.Day, "00")
        ' Drops the leading zero so day 5 becomes "5". It is matched as a whole number, so "5"
        ' does not match a segment holding "15" or "25".
        If currentDay.Length = 2 And Mid(currentDay, 1, 1) = "0" Then
            currentDay = Mid(currentDay, 2)
        End If
        Dim tomorrowDay As String = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")
        If tomorrowDay.Length = 2 And Mid(tomorrowDay, 1, 1) = "0" Then
            tomorrowDay = Mid(tomorrowDay, 2)
        End If
        Dim previousDay As String = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If previousDay.Length = 2 And Mid(previousDay, 1, 1) = "0" Then
            previousDay = Mid(previousDay, 2)
        End If
        Dim twoDaysAheadDay As String = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If twoDaysAheadDay.Length = 2 And Mid(twoDaysAheadDay, 1, 1) = "0" Then
            twoDaysAheadDay = Mid(twoDaysAheadDay, 2)
        End If
        Dim threeDaysAheadDay As String = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If threeDaysAheadDay.Length = 2 And Mid(threeDaysAheadDay, 1, 1) = "0" Then
            threeDaysAheadDay = Mid(threeDaysAheadDay, 2)
        End If

        Dim pathBitNum As Integer
        Dim addIt As Boolean
        For Each de As DictionaryEntry In allNodes
            nde = de.Value
            strTmp = Split(nde.path, "\")

            ' And does not short-circuit here, so nde.bfEvent.startTime is read for every node in
            ' allNodes, not only for greyhound paths.
            If InStr(nde.path.ToUpper, "GREYHOUND RACING") <> 0 _
                            And InStr(nde.path.ToUpper, "RPGTV") <> 0 _
                            And strTmp.Length = 4 _
                            And Not IsNothing(nde.bfEvent.startTime) Then

                ' With exactly four segments this index is always 3, the leaf segment.
                pathBitNum = strTmp.Length - 1

                ' The last path segment must contain one of five day numbers, from yesterday to
                ' three days ahead. DateAdd wraps months, so on the 31st tomorrowDay is "1".
                If hasDayNumber(strTmp(pathBitNum), currentDay) _
                    Or (hasDayNumber(strTmp(pathBitNum), currentDay) _
                    Or hasDayNumber(strTmp(pathBitNum), tomorrowDay) _
                    Or hasDayNumber(strTmp(pathBitNum), previousDay) _
                    Or hasDayNumber(strTmp(pathBitNum), twoDaysAheadDay) _
                    Or hasDayNumber(strTmp(pathBitNum), threeDaysAheadDay)) Then

                    ' The later tests can overwrite addIt. Any node passes when quickPickOnlyToday
                    ' is False. Option "T" replaces the earlier result, so only events starting
                    ' after 23:59:59 today are kept: an event at 00:10 tomorrow passes, one at
                    ' 21:00 today does not.
                    addIt = False
                    If options = "A" Then
                        addIt = True
                    End If
                    If My.Settings.quickPickOnlyToday = False _
                        Or (My.Settings.quickPickOnlyToday = True _
                        And isTodayEvent(nde.bfEvent.startTime)) Then
                        addIt = True
                    End If
                    If options = "T" Then
                        Dim compareTime As New DateTime(Now.Year, Now.Month, Now.Day, 23, 59, 59)
                        addIt = (CDate(nde.bfEvent.startTime) > compareTime)
                    End If

                    If addIt Then
                        ' Runs only on nodes that already passed, and its Boolean result becomes
                        ' the final decision.
                        addIt = excludeNameIncluding(nde.Text)
                    End If
                    If addIt Then
                        a += 1
                        ' Grows the array one element per match; a starts at -1, so the first
                        ' match fills index 0.
                        ReDim Preserve tmpSngl(a)
                        tmpSngl(a) = nde
                    End If
                End If
            End If
        Next

        Return apiObj.filterByMarketType(tmpSngl, """WIN""", """GB""")
    End Function

    ''' <summary>
    ''' Picks the forecast builder for the current exchange. Both Betdaq variants reuse the Betdaq
    ''' win builder with False and True as extra arguments. Any other exchange gets Nothing.
    ''' </summary>
    Public Function getAllUKGreyhoundsForecast(ByVal options As String) As eventTreeNode()

        ' LIMIT GREY FORECAST MARKETS
        Select Case compileExchange
            Case targetBookmaker.Betfair
                Return getAllUKGreyhoundsForecastBetfair(options)
            Case targetBookmaker.Betdaq
                Return getAllUKGreyhoundsWinBetdaq(options, False, True)
            Case targetBookmaker.BetdaqHK
                'LIMIT GREY FORECAST MARKETS
                Return getAllUKGreyhoundsWinBetdaq(options, False, True)
        End Select

        Return Nothing
    End Function

    ''' <summary>
    ''' Does the same as the televised win builder but drops the "RPGTV" requirement, so every
    ''' four-segment greyhound path with a matching day is a candidate. It reads the leaf as
    ''' strTmp(3), which is safe because the length test guarantees four segments. Results go
    ''' through filterByMarketType with the quoted "FORECAST" and "GB" arguments.
    ''' </summary>
    Private Function getAllUKGreyhoundsForecastBetfair(ByVal options As String) As eventTreeNode()
        Dim nde As eventTreeNode = Nothing
        Dim tmpSngl() As eventTreeNode = Nothing
        Dim a As Integer = -1
        Dim tomorrow As DateTime

        tomorrow = DateAdd(DateInterval.Day, 1, Now)
        Dim strTmp() As String

        Dim currentDay As String = Format(Now.Day, "00")
        If currentDay.Length = 2 And Mid(currentDay, 1, 1) = "0" Then
            currentDay = Mid(currentDay, 2)
        End If
        Dim tomorrowDay As String = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")
        If tomorrowDay.Length = 2 And Mid(tomorrowDay, 1, 1) = "0" Then
            tomorrowDay = Mid(tomorrowDay, 2)
        End If
        Dim previousDay As String = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If previousDay.Length = 2 And Mid(previousDay, 1, 1) = "0" Then
            previousDay = Mid(previousDay, 2)
        End If
        Dim twoDaysAheadDay As String = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If twoDaysAheadDay.Length = 2 And Mid(twoDaysAheadDay, 1, 1) = "0" Then
            twoDaysAheadDay = Mid(twoDaysAheadDay, 2)
        End If
        Dim threeDaysAheadDay As String = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If threeDaysAheadDay.Length = 2 And Mid(threeDaysAheadDay, 1, 1) = "0" Then
            threeDaysAheadDay = Mid(threeDaysAheadDay, 2)
        End If

        For Each de As DictionaryEntry In allNodes
            nde = de.Value
            strTmp = Split(nde.path, "\")
            If InStr(nde.path.ToUpper, "GREYHOUND RACING") <> 0 _
                            And strTmp.Length = 4 _
                            And Not IsNothing(nde.bfEvent.startTime) _
                            Then
                If (hasDayNumber(strTmp(3), currentDay) _
                    Or hasDayNumber(strTmp(3), currentDay) _
                    Or hasDayNumber(strTmp(3), tomorrowDay) _
                    Or hasDayNumber(strTmp(3), previousDay) _
                    Or hasDayNumber(strTmp(3), twoDaysAheadDay) _
                    Or hasDayNumber(strTmp(3), threeDaysAheadDay)) Then

                    Dim addIt As Boolean = False
                    If options = "A" Then
                        addIt = True
                    End If
                    If My.Settings.quickPickOnlyToday = False _
                        Or (My.Settings.quickPickOnlyToday = True _
                        And isTodayEvent(nde.bfEvent.startTime)) Then
                        addIt = True
                    End If
                    If options = "T" Then
                        Dim compareTime As New DateTime(Now.Year, Now.Month, Now.Day, 23, 59, 59)
                        addIt = (CDate(nde.bfEvent.startTime) > compareTime)
                    End If
                    If addIt Then
                        addIt = excludeNameIncluding(nde.Text)
                    End If
                    If addIt Then
                        a += 1
                        ReDim Preserve tmpSngl(a)
                        tmpSngl(a) = nde
                    End If
                End If
            End If
        Next

        Return apiObj.filterByMarketType(tmpSngl, """FORECAST""", """GB""")

    End Function
    ''' <summary>
    ''' Collects nodes whose path contains "Horse Racing - Virtual", matched with case. isDateOk
    ''' gets filterByTime False and no time window, so only the options string affects the date
    ''' test. The array is returned without any apiObj filtering, and is Nothing when nothing
    ''' matches.
    ''' </summary>
    Public Function getAllVirtual(ByVal options As String) As eventTreeNode()

        Dim nde As eventTreeNode = Nothing
        Dim tmpSngl() As eventTreeNode = Nothing
        Dim a As Integer = -1
        Dim keepDay As Boolean

        For Each de As DictionaryEntry In allNodes
            nde = de.Value

            ' keepDay is computed for every node before the path test, so isDateOk runs even for
            ' nodes the path test rejects.
            keepDay = isDateOk(nde, options, False, Nothing, Nothing)

            If InStr(nde.path, "Horse Racing - Virtual") <> 0 _
                            And keepDay Then
                a += 1
                ReDim Preserve tmpSngl(a)
                tmpSngl(a) = nde
            End If
        Next


        Return tmpSngl

    End Function

    ''' <summary>
    ''' Picks the MLB in-play builder for the current exchange and passes the time window through
    ''' unchanged; both Betdaq variants share one builder.
    ''' </summary>
    Public Function getAllInPlayMLBBaseball(ByVal options As String, ByVal filterByTime As Boolean, ByVal fromTime As DateTime, ByVal toTime As Date) As eventTreeNode()
        Select Case compileExchange
            Case targetBookmaker.Betfair
                Return getAllInPlayMLBBaseballBetfair(options, filterByTime, fromTime, toTime)
            Case targetBookmaker.Betdaq
                Return getAllInPlayMLBBaseballBetdaq(options, filterByTime, fromTime, toTime)
            Case targetBookmaker.BetdaqHK
                Return getAllInPlayMLBBaseballBetdaq(options, filterByTime, fromTime, toTime)
        End Select
        Return Nothing
    End Function
    ''' <summary>
    ''' Keeps nodes whose path contains "\Baseball\" and "\Major League" and whose event name is one
    ''' of three moneyline-style names, compared exactly. The matches then go to
    ''' apiObj.filterInPlayMarkets together with the excludeBelowTotalMatched setting.
    ''' </summary>
    Private Function getAllInPlayMLBBaseballBetfair(ByVal options As String, ByVal filterByTime As Boolean, ByVal fromTime As DateTime, ByVal toTime As Date) As eventTreeNode()
        Dim nde As eventTreeNode = Nothing
        Dim tmpSngl() As eventTreeNode = Nothing
        Dim a As Integer = -1
        Dim keepDay As Boolean

        For Each de As DictionaryEntry In allNodes
            nde = de.Value
            keepDay = isDateOk(nde, options, filterByTime, fromTime, toTime)

            If InStr(nde.path, "\Baseball\") <> 0 _
                            And InStr(nde.path, "\Major League") <> 0 _
                            And (nde.bfEvent.eventName = "Match Odds" _
                            Or nde.bfEvent.eventName = "Match Odds (Listed)" _
                            Or nde.bfEvent.eventName = "Moneyline") _
                            And keepDay Then
                a += 1
                ReDim Preserve tmpSngl(a)
                tmpSngl(a) = nde
            End If
        Next

        Return apiObj.filterInPlayMarkets(tmpSngl, My.Settings.excludeBelowTotalMatched, False, True)

    End Function
    ''' <summary>
    ''' Uses the Betdaq naming instead: path "\MLB" and event name "Money Line". It also requires
    ''' turnInPlay to be true. Unlike the Betfair routine, it returns the matches without an apiObj
    ''' filter.
    ''' </summary>
    Private Function getAllInPlayMLBBaseballBetdaq(ByVal options As String, ByVal filterByTime As Boolean, ByVal fromTime As DateTime, ByVal toTime As Date) As eventTreeNode()
        Dim nde As eventTreeNode = Nothing
        Dim tmpSngl() As eventTreeNode = Nothing
        Dim a As Integer = -1
        Dim keepDay As Boolean

        For Each de As DictionaryEntry In allNodes
            nde = de.Value
            keepDay = isDateOk(nde, options, filterByTime, fromTime, toTime)

            If InStr(nde.path, "\Baseball\") <> 0 _
                            And InStr(nde.path, "\MLB") <> 0 _
                            And nde.bfEvent.eventName = "Money Line" _
                            And nde.bfEvent.turnInPlay _
                            And keepDay Then
                a += 1
                ReDim Preserve tmpSngl(a)
                tmpSngl(a) = nde
            End If
        Next


        Return tmpSngl

    End Function

    ''' <summary>
    ''' Downloads coupon page text from the UK or Australian site with a 60000 ms timeout, then
    ''' scans it for market ids. Each id found is resolved through getNodeByMarketId, and ids with
    ''' no matching node are skipped. Returns Nothing when the page is empty, when no id resolves,
    ''' or when anything throws.
    ''' </summary>
    Public Function getCouponEvents(ByVal couponId As String, ByVal ausMarket As Boolean) As eventTreeNode()
        Try
            Dim res As String
            If Not ausMarket Then
                res = MainForm.bfWeb.getPage("https://uk.site.sports.betfair.com/betting/LoadCouponDataAction.do?ci=" & couponId, False, 60000)
            Else
                res = MainForm.bfWeb.getPage("https://au.site.sports.betfair.com/betting/LoadCouponDataAction.do?ci=" & couponId, False, 60000)
            End If

            Dim nde As eventTreeNode
            Dim tmpSngl() As eventTreeNode = Nothing
            Dim a As Integer = -1
            Dim startPos As Integer = 1
            Dim endPos As Integer
            Dim marketIdPrefix As String = "p.m_M("
            Dim marketId As String

            If res <> "" Then
                Do
                    ' Resumes the search from just past the previous match, so each occurrence of
                    ' the prefix is visited once. InStr returns 0 when no more are found, and that
                    ' 0 ends the loop.
                    startPos = InStr(startPos, res, marketIdPrefix)
                    If startPos <> 0 Then

                        ' 6 is the length of "p.m_M(". For text "p.m_M(123456,2,..." the id taken
                        ' runs up to the next comma and is "123456".
                        startPos = startPos + 6
                        endPos = InStr(startPos, res, ",")
                        ' If no comma follows, endPos is 0, the length passed to Mid is negative
                        ' and Mid throws. The Catch then returns Nothing for the whole coupon.
                        marketId = Mid(res, startPos, endPos - startPos)

                        nde = getNodeByMarketId(Val(marketId), True)
                        If Not IsNothing(nde) Then
                            a += 1
                            ReDim Preserve tmpSngl(a)
                            tmpSngl(a) = nde
                        End If
                    End If
                Loop Until startPos = 0
            End If
            Return tmpSngl
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Owner-draws a node whose Tag holds an eventTreeNode and draws nothing for other nodes. Nodes
    ''' found by search get green text, others black. The highlight follows selectedNode_, compared
    ''' by eventId rather than by node identity. Any exception is logged and the node is left partly
    ''' drawn.
    ''' </summary>
    Private Sub MyTreeView_DrawNode(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawTreeNodeEventArgs) Handles Me.DrawNode
        Try
            If Enabled Then

                Dim nde As eventTreeNode = e.Node.Tag
                If Not IsNothing(nde) Then
                    Dim name As String = nde.Text
                    Dim brush As SolidBrush
                    Dim rectangleF As Drawing.Rectangle
                    Dim stringFormat As StringFormat = New StringFormat()
                    Dim selected As Boolean = False

                    If IsNothing(selectedNode_) = False Then
                        selected = nde.bfEvent.eventId = selectedNode_.bfEvent.eventId
                    End If
                    stringFormat.LineAlignment = StringAlignment.Center
                    stringFormat.Trimming = StringTrimming.EllipsisCharacter

                    If nde.foundBySearch Then
                        brush = New SolidBrush(Color.Green)
                    Else
                        brush = New SolidBrush(Color.Black)
                    End If
                    ' The box runs from the node's left edge to 30 pixels short of the client
                    ' width. Two pixels are taken off its height so adjacent rows do not touch.
                    rectangleF = New Drawing.Rectangle(e.Bounds.X, e.Bounds.Y, Me.ClientSize.Width - e.Bounds.Left - 30, e.Bounds.Height)
                    rectangleF.Height -= 2
                    If nde.bfEvent.inPlay And My.Settings.ShadedMarketTree Then
                        ' Leaves 15 pixels on the left for the in-play icon, which is drawn later
                        ' at X - 15.
                        rectangleF.X += 15
                    End If
                    ' Widens the box to the measured text width plus 10 when the client area is
                    ' narrower. Long names therefore extend past the visible area instead of being
                    ' clipped by the ellipsis trimming.
                    If rectangleF.Width < e.Graphics.MeasureString(name, Me.Font).Width + 10 Then rectangleF.Width = e.Graphics.MeasureString(name, Me.Font).Width + 10
                    If My.Settings.ShadedMarketTree Then
                        If Not selected Then
                            Using gradientBrush As New Drawing2D.LinearGradientBrush(rectangleF, Color.LightGray, Color.FromArgb(230, 230, 230), Drawing2D.LinearGradientMode.Vertical)
                                e.Graphics.FillRectangle(gradientBrush, rectangleF)
                            End Using
                        Else
                            Using gradientBrush As New Drawing2D.LinearGradientBrush(rectangleF, Color.DarkGray, Color.FromArgb(100, 100, 100), Drawing2D.LinearGradientMode.Vertical)
                                e.Graphics.FillRectangle(gradientBrush, rectangleF)
                            End Using
                        End If
                        ' A name such as "14:30 Romford" has ":" as its third character, so its
                        ' first five characters are measured and shaded light blue as a time
                        ' prefix.
                        If Mid(name, 3, 1) = ":" Then
                            Dim timePrefixRectangle As New Drawing.Rectangle(rectangleF.X, rectangleF.Y, e.Graphics.MeasureString(Mid(name, 1, 5), Me.Font).Width, rectangleF.Height)
                            e.Graphics.FillRectangle(Brushes.LightBlue, timePrefixRectangle)
                            e.Graphics.DrawRectangle(Pens.DarkGray, timePrefixRectangle)
                        End If
                        e.Graphics.DrawRectangle(Pens.DarkGray, rectangleF)
                        If nde.bfEvent.inPlay Then e.Graphics.DrawImage(inPlayIcon, New Point(rectangleF.X - 15, rectangleF.Y + 5))
                    Else
                        ' Without shading, only the selected node gets a background; other nodes
                        ' are drawn over whatever is already there.
                        If selected Then
                            e.Graphics.FillRectangle(Brushes.DarkGray, rectangleF)
                        End If
                    End If

                    If e.Node.IsVisible Then e.Graphics.DrawString(name, Me.Font, brush, rectangleF, stringFormat)
                    ' The brush and StringFormat are created anew on every draw and disposed here.
                    ' An exception before this line skips the disposal.
                    brush.Dispose()
                    stringFormat.Dispose()

                End If
            End If
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try
    End Sub

    Private Sub AddMarketMenuItem_Click(sender As Object, e As EventArgs) Handles AddMarketMenuItem.Click
        ' Adds the node the menu was opened on to the coupon through MainForm.
        MainForm.addCouponMarket(MainForm.newTabNode, Nothing)
    End Sub
    ''' <summary>
    ''' Opens the node the menu was opened on in a fresh tab. The interface switch happens before
    ''' goMarket, so the market loads into the web view when that is the default. Quick-pick markets
    ''' load last, after the tab is selected, and only if the setting asks for it.
    ''' </summary>
    Private Sub newTabMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles newTabMenuItem.Click
        Dim newTab As betfairTabPage = New betfairTabPage(False, Nothing, 0, 0)
        MainForm.TabControl1.TabPages.Add(newTab)
        If My.Settings.defaultInterface = interfaceType.Web Then
            newTab.switchInterfaceClicked()
        End If
        newTab.goMarket(MainForm.newTabNode, True, False, False, Nothing)
        MainForm.TabControl1.SelectTab(newTab)
        MainForm.setBettingOptionsBackColor()

        If My.Settings.autoLoadQuickPickOnNewTab = True Then
            newTab.autoLoadMarkets(False, My.Settings.autoLoadMarketsList, "")
        End If

    End Sub

    ''' <summary>
    ''' A node with children hides "new tab", while a leaf node shows it; both market-adding items
    ''' stay hidden either way. The custom coupon items are then rebuilt. Nothing happens without a
    ''' newTabNode, and errors are silently ignored.
    ''' </summary>
    Private Sub contextMenu_popUp()
        Try
            If Not IsNothing(MainForm.newTabNode) Then
                If MainForm.newTabNode.Nodes.Count <> 0 Then
                    newTabMenuItem.Visible = False
                    addWinMarketsMenuItem.Visible = False
                    addPlaceMarketsMenuItem.Visible = False
                Else
                    newTabMenuItem.Visible = True
                    addWinMarketsMenuItem.Visible = False
                    addPlaceMarketsMenuItem.Visible = False
                End If

                addCustomCouponMenuItems()

            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Returns True as soon as any child's event name contains "PLACE" in any case. Returns False
    ''' when there are no children or when reading a child throws.
    ''' </summary>
    Private Function arePlaceMarkets(ByVal nde As eventTreeNode) As Boolean
        Try
            For Each childNde As eventTreeNode In nde.Nodes
                If InStr(childNde.bfEvent.eventName.ToUpper, "PLACE") <> 0 Then Return True
            Next
        Catch ex As Exception

        End Try

        Return False
    End Function
    ''' <summary>
    ''' Rebuilds the coupon submenus each time the menu opens. Items added last time are tracked in
    ''' customMenuItems and removed first, so repeated pop-ups do not stack duplicates. Entries
    ''' appear only for nodes with children.
    ''' </summary>
    Private Sub addCustomCouponMenuItems()
        Try
            Dim couponSection As String
            Dim tmpPath As String
            Dim couponCode As String
            Dim couponDescr As String
            Dim couponData() As String
            Dim newmnu As MenuItem

            ' The setting holds entries separated by "#", each in the form
            ' section|description|code. Empty entries are skipped.
            couponData = Split(My.Settings.customTreeCoupons, "#")
            For Each mnu As MenuItem In customMenuItems
                ContextMenu.MenuItems.Remove(mnu)
            Next
            customMenuItems.Clear()

            If MainForm.newTabNode.Nodes.Count <> 0 Then
                ' Takes the second "\" segment of the node's path as the section to match. "Soccer
                ' - Fixtures" is mapped to "soccer" so it matches coupons stored under that name.
                tmpPath = Split(MainForm.newTabNode.path, "\")(1)
                If tmpPath.ToUpper = "SOCCER - FIXTURES" Then tmpPath = "soccer"
                If My.Settings.customTreeCoupons <> "" Then
                    For Each nde As String In couponData
                        If nde <> "" Then
                            ' An entry with fewer than three "|" fields throws on the index below.
                            ' The empty Catch then abandons the remaining entries and the "Add
                            ' custom coupon" item.
                            Dim eventData() As String = Split(nde, "|")
                            couponSection = eventData(0)
                            ' A leading "*" on a stored section is ignored when matching, and the
                            ' Tag set below stores the section without it.
                            If Mid(couponSection, 1, 1) = "*" Then couponSection = Mid(couponSection, 2)
                            couponDescr = eventData(1)
                            ' Menu text treats a single "&" as a mnemonic marker, so each one is
                            ' doubled to display literally.
                            couponDescr = Replace(couponDescr, "&", "&&")
                            couponCode = eventData(2)
                            If tmpPath.ToUpper() = couponSection.ToUpper Then
                                newmnu = New MenuItem(couponDescr)
                                newmnu.MenuItems.Add("Open", AddressOf customMenuItems_Click)
                                newmnu.MenuItems.Add("Open in new tab", AddressOf customMenuItems_Click)
                                newmnu.MenuItems.Add("Edit", AddressOf customMenuItems_Click)
                                newmnu.MenuItems.Add("Delete", AddressOf customMenuItems_Click)
                                ' All four sub-items share customMenuItems_Click, which receives
                                ' the section and code through this Tag.
                                newmnu.Tag = couponSection & "|" & couponCode
                                ContextMenu.MenuItems.Add(newmnu)
                                customMenuItems.Add(newmnu)
                            End If
                        End If
                    Next
                End If

                ' This item always follows the matched coupons, and its Tag carries the current
                ' section so a new coupon can be filed under it.
                newmnu = New MenuItem("Add custom coupon", AddressOf customMenuItems_Click)
                newmnu.Tag = tmpPath
                ContextMenu.MenuItems.Add(newmnu)
                customMenuItems.Add(newmnu)

            End If
        Catch ex As Exception

        End Try


    End Sub

End Class
