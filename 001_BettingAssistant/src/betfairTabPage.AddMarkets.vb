' Fills quick-pick tabs with markets taken from the market tree held by
' MainForm.selectMarketTreeFrm. addMarkets either gets a ready-made array of event nodes from the
' tree, chosen by marketType, or walks the tree's sport, country, race-day and race nodes itself
' and adds each qualifying race. When separateTabs is set, each new group of markets moves to the
' next tab. That tab comes from getReuseTab, or is newly created and added to MainForm.TabControl1
' when none is returned, and a place-market tab can follow each group. The fields addMarketsTab,
' reuseTab, venueCount and eventsAdded carry state from one call to the next. At the end the
' quick-pick lists are sorted: only this tab's list, or every tab's list when separateTabs is set.
Partial Public Class betfairTabPage
    Inherits System.Windows.Forms.TabPage
    Public Sub addMarkets(marketType As String, separateTabs As Boolean, Optional addPlaceMarkets As Boolean = False, Optional customEvents() As eventTreeNode = Nothing, Optional withScoresAvail As Boolean = False, Optional historicalSport As String = "")
        Try
            Dim t1 As New Stopwatch
            t1.Reset()
            t1.Start()
            logDiagnostic(Me, "addMarkets(). Market type:" & marketType, Nothing)
            ' Drawing of the tab strip stays suspended while tabs are added and filled. It is
            ' resumed after the Try/Catch, so it also resumes when an error is caught.
            MainForm.TabControl1.SuspendDrawing()
            ' addingMarkets stays True for the whole run and is reset only after the Try/Catch, at
            ' the end of the method.
            addingMarkets = True
            ' The first test already admits every value except "*", so only "*" reaches the
            ' tree-walking Else branch. The alternatives listed after it do not change which
            ' branch runs.
            If marketType <> "*" Or marketType = "SOCCER" Or marketType = "TENNIS" _
                Or marketType = "ALL IN PLAY" Or marketType = "VIRTUAL RACING" Or marketType = "GREYHOUNDS WIN BAGS" Or marketType = "GREYHOUNDS WIN EVENING" Or marketType = "GREYHOUNDS PLACE" Or marketType = "UAE WIN" Or marketType = "UAE PLACE" Or marketType = "UK WIN" Then
                Dim mktArray() As eventTreeNode = Nothing
                Dim enableAddMarkets As Boolean
                Dim x As Integer
                Dim tempXL As String = ""
                Dim tempPath As String = ""
                Dim addingPlaceMarkets As Boolean = False
                ' When Excel is driving the refresh, its quick-pick option is passed to each tree
                ' getter. Otherwise an empty option is passed.
                If excelUpdatingQuickPick Then
                    tempXL = excelRefreshQuickPickOption
                Else
                    tempXL = ""
                End If
                ' A non-empty historicalSport skips the whole lookup. mktArray then stays Nothing,
                ' no market is added, and only the final sort still runs.
                If historicalSport = "" Then
                    ' Each marketType maps to one getter on the market tree. An unmatched value
                    ' leaves mktArray as Nothing, so that call adds no markets.
                    Select Case marketType
                        Case "SOCCER"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllInPlaySoccer(False, False, False, False, tempXL, False, Date.MinValue, Date.MinValue)
                        Case "SOCCER CS"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllInSoccerCorrectScore(tempXL, False, Date.MinValue, Date.MinValue)
                        Case "SOCCER OVER/UNDER 2.5"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllOverUnderSoccer("2.5", False, Date.MinValue, Date.MinValue)
                        Case "TENNIS"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllInPlayTennis(withScoresAvail, False, Date.MinValue, Date.MinValue)
                        Case "ALL IN PLAY"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllInPlay(tempXL)
                        Case "UK WIN"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllUKHorseRacingWin(tempXL)
                        Case "UK PLACE"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllUKHorseRacingPlace(tempXL)
                        Case "IRE WIN"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllIREHorseRacingWin(tempXL)
                        Case "IRE PLACE"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllIREHorseRacingPlace(tempXL)
                        Case "AUS WIN"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllAUSHorseRacingWin(tempXL)
                        Case "AUS PLACE"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllAUSHorseRacingPlace(tempXL)
                        Case "AUS WIN GALLOPS"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllAUSHorseRacingWinGallops(tempXL)
                        Case "AUS WIN HARNESS"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllAUSHorseRacingWinHarness(tempXL)
                        Case "AUS PLACE GALLOPS"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllAUSHorseRacingPlaceGallops(tempXL)
                        Case "AUS PLACE HARNESS"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllAUSHorseRacingPlaceHarness(tempXL)
                        Case "NZL WIN"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllNZLHorseRacingWin(tempXL)
                        Case "NZL PLACE"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllNZLHorseRacingPlace(tempXL)
                        Case "NZL WIN GALLOPS"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllNZLHorseRacingWinGallops(tempXL)
                        Case "NZL WIN HARNESS"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllNZLHorseRacingWinHarness(tempXL)
                        Case "RSA WIN"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllRSAHorseRacingWin(tempXL)
                        Case "RSA PLACE"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllRSAHorseRacingPlace(tempXL)
                        Case "UAE WIN"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllUAEHorseRacingWin(tempXL)
                        Case "UAE PLACE"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllUAEHorseRacingPlace(tempXL)
                        Case "FRA WIN"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllFRAHorseRacingWin(tempXL)
                        Case "FRA PLACE"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllFRAHorseRacingPlace(tempXL)
                        Case "GER WIN"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllGERHorseRacingWin(tempXL)
                        Case "GER PLACE"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllGERHorseRacingPlace(tempXL)
                        Case "SWE WIN"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllSWEHorseRacingWin(tempXL)
                        Case "SWE PLACE"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllSWEHorseRacingPlace(tempXL)
                        Case "SIN WIN"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllSINHorseRacingWin(tempXL)
                        Case "SIN PLACE"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllSINHorseRacingPlace(tempXL)
                        Case "US WIN"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllUSHorseRacingWin(tempXL)
                        Case "US PLACE"
                            ' "US PLACE" gets the same "3 TBP" request as "US 3 TBP".
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllUSHorseRacingPlace(tempXL, "3 TBP")
                        Case "US 2 TBP"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllUSHorseRacingPlace(tempXL, "2 TBP")
                        Case "US 3 TBP"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllUSHorseRacingPlace(tempXL, "3 TBP")
                        Case "GREYHOUNDS WIN"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllUKGreyhoundsWin(tempXL)
                        Case "GREYHOUNDS PLACE"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllUKGreyhoundsPlace(tempXL)
                        Case "GREYHOUNDS WIN BAGS"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllUKGreyhoundsWinBags(tempXL)
                        Case "GREYHOUNDS WIN EVENING"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllUKGreyhoundsWinEvening(tempXL)
                        Case "GREYHOUNDS WIN MORNING"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllUKGreyhoundsWinMorning(tempXL)
                        Case "GREYHOUNDS WIN AFTERNOON"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllUKGreyhoundsWinAfternoon(tempXL)
                        Case "GREYHOUNDS WIN TELEVISED"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllUKGreyhoundsWinTelevised(tempXL)
                        Case "GREYHOUNDS FC"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllUKGreyhoundsForecast(tempXL)
                        Case "IRE GREYHOUNDS WIN"
                            ' The event-type and country arguments are passed with embedded double
                            ' quotes, as the literals show, e.g. the text "WIN" including its
                            ' quote marks.
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllGreyhounds(tempXL, """WIN""", """IE""")
                        Case "IRE GREYHOUNDS PLACE"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllGreyhounds(tempXL, """PLACE""", """IE""")
                        Case "AUS GREYHOUNDS WIN"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllGreyhounds(tempXL, """WIN""", """AU""")
                        Case "AUS GREYHOUNDS PLACE"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllGreyhounds(tempXL, """PLACE""", """AU""")
                        Case "NZ GREYHOUNDS WIN"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllGreyhounds(tempXL, """WIN""", """NZ""")
                        Case "NZ GREYHOUNDS PLACE"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllGreyhounds(tempXL, """PLACE""", """NZ""")
                        Case "MLB BASEBALL"
                            mktArray = MainForm.selectMarketTreeFrm.selectMarketTree.getAllInPlayMLBBaseball(tempXL, False, Date.MinValue, Date.MinValue)
                        ' CUSTOM uses the caller's customEvents unchanged. When that argument is
                        ' omitted it is Nothing, and nothing is added.
                        Case "CUSTOM"
                            mktArray = customEvents
                    End Select
                End If
                If Not IsNothing(mktArray) Then
                    If separateTabs Then
                        ' Array.Sort sets a first order, then the bubble pass below regroups by
                        ' parent. Because the pass swaps only on a strictly greater key, entries
                        ' with equal keys keep their Array.Sort order.
                        Array.Sort(mktArray)
                        'just swap into order simple sort
                        Dim swapped As Boolean
                        Dim placeHolder As eventTreeNode
                        ' The loop repeats until a full pass makes no swap. Example with keys
                        ' 30,10,20: the first pass gives 10,20,30, and the second pass makes no
                        ' swap and ends the loop.
                        Do
                            swapped = False
                            For x = 0 To mktArray.Length - 2
                                Dim swapit As Boolean
                                ' For horse racing the key is the eventId of the market's
                                ' grandparent node, so the races of one meeting sit next to each
                                ' other. This assumes every such node has at least two ancestors
                                ' that are eventTreeNodes.
                                If InStr(mktArray(x).path, "\Horse Racing\") <> 0 Then
                                    swapit = CType(mktArray(x).Parent.Parent, eventTreeNode).bfEvent.eventId > CType(mktArray(x + 1).Parent.Parent, eventTreeNode).bfEvent.eventId
                                    'we want to swap so that races at the same track are together as they are CFH races with different market runtitles
                                Else
                                    ' For other sports the key is the parentId of the market's own
                                    ' event.
                                    swapit = mktArray(x).bfEvent.parentId > mktArray(x + 1).bfEvent.parentId
                                End If
                                If swapit Then
                                    swapped = True
                                    placeHolder = mktArray(x)
                                    mktArray(x) = mktArray(x + 1)
                                    mktArray(x + 1) = placeHolder
                                End If
                            Next
                        Loop Until swapped = False
                    End If
                    Dim createNewTab As Boolean
                    ' A fresh start puts the first markets on this tab. The same happens whenever
                    ' separateTabs is off, and then every market lands here. An addMarketsTab left
                    ' over from an earlier call is continued instead, and addingPlaceMarkets is
                    ' set to True so the first group change adds no place tab.
                    If IsNothing(addMarketsTab) Or Not separateTabs Then
                        createNewTab = True
                        addMarketsTab = Me
                        addingPlaceMarkets = False
                    Else
                        createNewTab = False
                        addingPlaceMarkets = True
                    End If
                    ' lastParentId starts at 0, so the first market normally counts as a new
                    ' group. createNewTab keeps that first market on the current tab.
                    Dim lastParentId As Integer
                    Dim thisParentId As Double
                    ' This value is fixed at 2, so only the Case 2, 3 branches below run.
                    Dim selectMarketTreeType As Integer = 2 'need to need change in selectMarketTree.addMarkets too
                    For x = 0 To mktArray.Length - 1
                        Select Case selectMarketTreeType
                            Case 1
                                thisParentId = CType(mktArray(x).bfEvent.parentId, Double)
                                enableAddMarkets = thisParentId <> lastParentId
                            Case 2, 3 'faster as parental nodes have no asMarket attached to them.
                                ' The group key is worked out the same way as the sort key above.
                                ' Consecutive markets with equal keys therefore share a tab.
                                If InStr(mktArray(x).path, "\Horse Racing\") <> 0 Then
                                    thisParentId = CType(mktArray(x).Parent.Parent, eventTreeNode).bfEvent.eventId
                                Else
                                    thisParentId = mktArray(x).bfEvent.parentId
                                End If
                                enableAddMarkets = thisParentId <> lastParentId
                        End Select
                        ' Tennis groups by the third backslash-separated segment of path instead
                        ' of the parent id. That segment must exist, or the index error ends the
                        ' run through the Catch.
                        If marketType = "TENNIS" Then
                            Dim splitted() As String = Split(mktArray(x).path, "\")
                            enableAddMarkets = splitted(2) <> tempPath
                            tempPath = splitted(2)
                        End If
                        ' Soccer groups the same way, using fullPath_ instead of path. tempPath
                        ' starts empty, so the first market always opens a group.
                        If marketType = "SOCCER" Then
                            Dim splitted() As String = Split(mktArray(x).fullPath_, "\")
                            enableAddMarkets = splitted(2) <> tempPath
                            tempPath = splitted(2)
                        End If
                        ' A group change moves on to the next reuse slot. The tab in that slot is
                        ' emptied first, or a new tab is created and added when getReuseTab
                        ' returns Nothing.
                        If enableAddMarkets And separateTabs And Not createNewTab Then
                            reuseTab = reuseTab + 1
                            Dim oldTab As betfairTabPage = addMarketsTab
                            addMarketsTab = getReuseTab(reuseTab)
                            If IsNothing(addMarketsTab) Then
                                addMarketsTab = New betfairTabPage(False, Nothing, 0, 0)
                                MainForm.TabControl1.TabPages.Add(addMarketsTab)
                            Else
                                addMarketsTab.quickPickList.clearList()
                            End If
                            ' Before the new group is filled, the tab just obtained receives the
                            ' place market of every item on the previous tab, where getPlaceMarket
                            ' finds one. A further slot is then taken for the new group. With
                            ' place markets on, the tabs run win 1, place 1, win 2, place 2 and so
                            ' on.
                            If addPlaceMarkets And addingPlaceMarkets = False Then
                                For y = 0 To oldTab.quickPickList.Items.Count - 1
                                    Dim pm As eventTreeNode = MainForm.selectMarketTreeFrm.selectMarketTree.getPlaceMarket(oldTab.quickPickList.Items(y))
                                    If Not IsNothing(pm) Then
                                        addMarketsTab.quickPickList.Items.Add(pm)
                                    End If
                                Next
                                reuseTab = reuseTab + 1
                                addMarketsTab = getReuseTab(reuseTab)
                                If IsNothing(addMarketsTab) Then
                                    addMarketsTab = New betfairTabPage(False, Nothing, 0, 0)
                                    MainForm.TabControl1.TabPages.Add(addMarketsTab)
                                Else
                                    addMarketsTab.quickPickList.clearList()
                                End If
                            End If
                            ' From here on every group change inserts a place tab when
                            ' addPlaceMarkets is set.
                            addingPlaceMarkets = False
                        End If
                        ' Each market goes onto whichever tab is current after the group check.
                        addMarketsTab.quickPickList.addMarket(mktArray(x))
                        Select Case selectMarketTreeType
                            Case 1
                                lastParentId = CType(mktArray(x).bfEvent.parentId, Integer)
                            Case 2, 3
                                ' lastParentId is updated with the same key as above, so the next
                                ' market's comparison sees this market's group.
                                If InStr(mktArray(x).path, "\Horse Racing\") <> 0 Then
                                    lastParentId = CType(mktArray(x).Parent.Parent, eventTreeNode).bfEvent.eventId
                                Else
                                    lastParentId = mktArray(x).bfEvent.parentId
                                End If
                        End Select
                        ' Only the very first market can be kept on the starting tab without a
                        ' group check.
                        createNewTab = False
                    Next
                    ' The loop adds a place tab only at the start of the next group, so the last
                    ' group gets its place tab here.
                    If addPlaceMarkets And separateTabs Then
                        reuseTab = reuseTab + 1
                        Dim oldTab As betfairTabPage = addMarketsTab
                        addMarketsTab = getReuseTab(reuseTab)
                        If IsNothing(addMarketsTab) Then
                            addMarketsTab = New betfairTabPage(False, Nothing, 0, 0)
                            MainForm.TabControl1.TabPages.Add(addMarketsTab)
                        Else
                            addMarketsTab.quickPickList.clearList()
                        End If
                        For y = 0 To oldTab.quickPickList.Items.Count - 1
                            Dim pm As eventTreeNode = MainForm.selectMarketTreeFrm.selectMarketTree.getPlaceMarket(oldTab.quickPickList.Items(y))
                            If Not IsNothing(pm) Then
                                addMarketsTab.quickPickList.Items.Add(pm)
                            End If
                        Next
                    End If
                End If
            Else
                Dim includeNDaysAhead As Boolean
                Dim venueRaceCount As Integer = 0
                ' The walk starts at the tree's first root node. Its children are event-type
                ' nodes, and below those come country or card nodes, race-day nodes and race
                ' nodes.
                mainNode = MainForm.selectMarketTreeFrm.selectMarketTree.Nodes(0)
                Dim eventTypeNode As eventTreeNode
                For Each eventTypeNode In mainNode.Nodes
                    Dim requiredEventType As String = ""

                    ' Event type 7 counts as horse racing unless marketType is exactly
                    ' "GREYHOUNDS". A greyhound node is picked by its display text, and only when
                    ' marketType contains "GREYHOUNDS".
                    If eventTypeNode.bfEvent.eventTypeId = 7 And marketType <> "GREYHOUNDS" Then
                        requiredEventType = "HORSE RACING"
                    End If
                    If eventTypeNode.Text = "Greyhound Racing" And InStr(marketType, "GREYHOUNDS") <> 0 Then
                        requiredEventType = "GREYHOUNDS"
                    End If

                    If requiredEventType = "HORSE RACING" Or requiredEventType = "GREYHOUNDS" Then
                        Dim myDate As Date
                        Dim raceDay As String = CType(Now(), String)
                        Dim raceDayHourDate As eventTreeNode
                        Dim raceDayNode As TreeNode
                        Dim today As String
                        Dim tomorrow As String
                        Dim yesterday As String
                        Dim ndayAhead As String
                        Dim ndayAhead2 As String
                        Dim countryNode As TreeNode
                        ' And binds tighter than Or, so each line of the test below is one
                        ' complete country/marketType pair. The node qualifies if any pair
                        ' matches.
                        For Each countryNode In eventTypeNode.Nodes
                            'ensure go to new tab for each track as market name is the same for all these
                            If countryNode.Text = "GB" And Mid(marketType, 1, 6) = "UK WIN" And requiredEventType = "HORSE RACING" Or
                               countryNode.Text = "GB" And marketType = "UK/IRE WIN" And requiredEventType = "HORSE RACING" Or
                               countryNode.Text = "GB" And marketType = "UK PLACE" And requiredEventType = "HORSE RACING" Or
                               countryNode.Text = "GB" And marketType = "UK/IRE PLACE" And requiredEventType = "HORSE RACING" Or
                               countryNode.Text = "USA" And marketType = "US WIN" And requiredEventType = "HORSE RACING" Or
                               countryNode.Text = "USA" And marketType = "US PLACE" And requiredEventType = "HORSE RACING" Or
                               countryNode.Text = "AUS" And marketType = "AUS WIN" And requiredEventType = "HORSE RACING" Or
                               countryNode.Text = "AUS" And marketType = "AUS PLACE" And requiredEventType = "HORSE RACING" Or
                               countryNode.Text = "NZL" And marketType = "NZL WIN" And requiredEventType = "HORSE RACING" Or
                               countryNode.Text = "NZL" And marketType = "NZL PLACE" And requiredEventType = "HORSE RACING" Or
                               countryNode.Text = "AUS" And marketType = "AUS GREYHOUNDS WIN" And requiredEventType = "GREYHOUNDS" Or
                               countryNode.Text = "RSA" And marketType = "RSA WIN" And requiredEventType = "HORSE RACING" Or
                               countryNode.Text = "IRE" And marketType = "IRE WIN" And requiredEventType = "HORSE RACING" Or
                               countryNode.Text = "IRE" And marketType = "UK/IRE WIN" And requiredEventType = "HORSE RACING" Or
                               countryNode.Text = "BAGS Cards" And InStr(marketType, "GREYHOUNDS WIN") <> 0 Or
                               countryNode.Text = "Evening Cards" And InStr(marketType, "GREYHOUNDS WIN") <> 0 Or
                               countryNode.Text = "Televised Cards" And InStr(marketType, "GREYHOUNDS WIN") <> 0 Or
                               countryNode.Text = "Forecast Betting" And marketType = "GREYHOUNDS FC" And requiredEventType = "GREYHOUNDS" Or
                               countryNode.Text = "IRE" And marketType = "IRE PLACE" And requiredEventType = "HORSE RACING" Or
                               countryNode.Text = "IRE" And marketType = "UK/IRE PLACE" And requiredEventType = "HORSE RACING" Then
                                ' These build the day-of-month strings that race-day node text is
                                ' searched for: yesterday, today, and the next three days. Format
                                ' gives two digits and the leading zero is then removed. Example:
                                ' on the 5th, "05" becomes "5", and the five strings are "4", "5",
                                ' "6", "7" and "8".
                                myDate = Now
                                today = Format(myDate.Day, "00")
                                If today.Length = 2 And Mid(today, 1, 1) = "0" Then
                                    today = Mid(today, 2)
                                End If
                                myDate = DateAdd(DateInterval.Day, 1, Now)
                                tomorrow = Format(myDate.Day, "00")
                                If tomorrow.Length = 2 And Mid(tomorrow, 1, 1) = "0" Then
                                    tomorrow = Mid(tomorrow, 2)
                                End If
                                myDate = DateAdd(DateInterval.Day, -1, Now)
                                yesterday = Format(myDate.Day, "00")
                                If yesterday.Length = 2 And Mid(yesterday, 1, 1) = "0" Then
                                    yesterday = Mid(yesterday, 2)
                                End If
                                myDate = DateAdd(DateInterval.Day, +2, Now)
                                ndayAhead = Format(myDate.Day, "00")
                                If ndayAhead.Length = 2 And Mid(ndayAhead, 1, 1) = "0" Then
                                    ndayAhead = Mid(ndayAhead, 2)
                                End If
                                myDate = DateAdd(DateInterval.Day, +3, Now)
                                ndayAhead2 = Format(myDate.Day, "00")
                                If ndayAhead2.Length = 2 And Mid(ndayAhead2, 1, 1) = "0" Then
                                    ndayAhead2 = Mid(ndayAhead2, 2)
                                End If
                                For Each raceDayNode In countryNode.Nodes
                                    Dim includeThisRaceDay As Boolean = True
                                    ' For UK horse racing, race-day nodes whose text contains "("
                                    ' are left out.
                                    If requiredEventType = "HORSE RACING" And Mid(marketType, 1, 2) = "UK" And InStr(raceDayNode.Text, "(") <> 0 Then
                                        'use national hunt dont combine with flat racing as can run concurrently with other flat tracks
                                        includeThisRaceDay = False
                                    End If
                                    ' A race day is kept when its text contains any of the five
                                    ' day strings, unless the test above excluded it.
                                    If (InStr(raceDayNode.Text, today) <> 0 Or InStr(raceDayNode.Text, tomorrow) <> 0 Or InStr(raceDayNode.Text, yesterday) <> 0 Or InStr(raceDayNode.Text, ndayAhead) <> 0 Or InStr(raceDayNode.Text, ndayAhead2) <> 0) And includeThisRaceDay Then
                                        'give not only todays races but races in the next two days.
                                        Dim placeType As Byte
                                        ' Pass 1 handles win races. Pass 2 runs over the same
                                        ' venue again for place races, but only when both
                                        ' addPlaceMarkets and separateTabs are set.
                                        For placeType = 1 To 2
                                            If placeType = 1 Or (placeType = 2 And addPlaceMarkets And separateTabs) Then
                                                Dim track As String
                                                track = raceDayNode.Text
                                                ' venueCount is a field and is not reset here, so it
                                                ' keeps counting across venues and passes. Each
                                                ' venue after the first opens the next reuse tab,
                                                ' unless the previous race day had no children.
                                                venueCount = venueCount + 1
                                                Dim newTab2 As betfairTabPage
                                                If venueCount > 1 And separateTabs And Not includeNDaysAhead Then
                                                    ' A race day with no child nodes gets no tab of its
                                                    ' own, and its races would go to this tab.
                                                    If raceDayNode.Nodes.Count <> 0 Then
                                                        reuseTab = reuseTab + 1
                                                        newTab2 = getReuseTab(reuseTab)
                                                        If IsNothing(newTab2) Then
                                                            newTab2 = New betfairTabPage(False, Nothing, 0, 0)
                                                            MainForm.TabControl1.TabPages.Add(newTab2)
                                                        Else
                                                            newTab2.quickPickList.clearList()
                                                        End If
                                                    Else
                                                        newTab2 = Me
                                                    End If
                                                Else
                                                    'already have a new tab if blank.
                                                    newTab2 = Me
                                                End If
                                                ' includeNDaysAhead is set when a race day has no
                                                ' children. It then stops the next venue from
                                                ' opening a new tab. Once races have been seen
                                                ' (eventsAdded), it is forced back to False.
                                                If raceDayNode.Nodes.Count = 0 Then
                                                    includeNDaysAhead = True
                                                Else
                                                    includeNDaysAhead = False
                                                End If
                                                If eventsAdded Then
                                                    includeNDaysAhead = False 'horses added via a text node during load and not yet weekday based so have actual event lists
                                                End If
                                                ' eventsAdded is a field, so once any race node has
                                                ' been visited it stays True for later venues and
                                                ' calls.
                                                For Each raceDayHourDate In raceDayNode.Nodes
                                                    eventsAdded = True
                                                    Dim raceName As String
                                                    ' Double spaces are reduced first so that the split
                                                    ' and the position search work on single-spaced
                                                    ' text. The time is the five characters starting two
                                                    ' before the first ":", or the first "." when there
                                                    ' is no colon. Example: "14:30 Ascot" has ":" at
                                                    ' position 3, which gives "14:30".
                                                    raceName = Replace(raceDayHourDate.Text, "  ", " ")
                                                    Dim sp() As String = Split(raceName, " ")
                                                    Dim space As Integer = InStr(raceName, ":")
                                                    If space = 0 Then
                                                        space = InStr(raceName, ".")
                                                    End If
                                                    Dim raceTime As String
                                                    If space <> 0 Then
                                                        raceTime = Mid(raceName, space - 2, 5)
                                                        ' raceName is rebuilt as time plus track, with "
                                                        ' (place)" added when the race text contains "To Be
                                                        ' Placed". The filter below uses that suffix to tell
                                                        ' win races from place races.
                                                        If InStr(raceName, "To Be Placed") <> 0 Then
                                                            raceName = raceTime & " " & track & " (place)"
                                                        Else
                                                            raceName = raceTime & " " & track
                                                        End If
                                                        ' A race is taken when one of these holds: a win
                                                        ' race on pass 1 for a horse WIN type; a place race
                                                        ' for a horse PLACE type or on pass 2; a GREYHOUNDS
                                                        ' WIN race at a non-"(AUS)" track whose name has no
                                                        ' "PLACED"; a GREYHOUNDS FC race at an "(FC)" track;
                                                        ' or an AUS GREYHOUNDS WIN race at an "(AUS)" track
                                                        ' without "PLACED".
                                                        If (InStr(raceName, "(place)") = 0 And InStr(marketType, " WIN") <> 0 And requiredEventType = "HORSE RACING" And placeType = 1) Or (InStr(raceName, "(place)") <> 0 And (InStr(marketType, " PLACE") <> 0 Or placeType = 2) And requiredEventType = "HORSE RACING") Or (marketType = "GREYHOUNDS WIN" And requiredEventType = "GREYHOUNDS" And InStr(track, "(AUS)") = 0 And InStr(raceDayHourDate.bfEvent.eventName.ToUpper, "PLACED") = 0) Or (marketType = "GREYHOUNDS FC" And requiredEventType = "GREYHOUNDS" And InStr(track, "(FC)") <> 0) Or (marketType = "AUS GREYHOUNDS WIN" And requiredEventType = "GREYHOUNDS" And InStr(track, "(AUS)") <> 0 And InStr(raceDayHourDate.bfEvent.eventName.ToUpper, "PLACED") = 0) Then
                                                            raceName = raceName & "                                                          [" & raceDayHourDate.bfEvent.eventId & " " & raceTime & "]"
                                                            nodeFound = False
                                                            Dim x2 As Integer
                                                            ' The duplicate check looks at this tab's list by
                                                            ' eventId, not at newTab2's. A race already here is
                                                            ' skipped even when another tab is the target.
                                                            For x2 = 0 To quickPickList.Items.Count - 1
                                                                If CType(quickPickList.Items(x2), eventTreeNode).bfEvent.eventId = raceDayHourDate.bfEvent.eventId Then
                                                                    nodeFound = True
                                                                End If
                                                            Next
                                                            If Not nodeFound Then
                                                                Dim addEvent As Boolean = False
                                                                ' Excel option "A" always allows the race.
                                                                If excelUpdatingQuickPick And excelRefreshQuickPickOption = "A" Then
                                                                    addEvent = True
                                                                End If
                                                                ' With the quickPickOnlyToday setting off, every
                                                                ' race is allowed. With it on, only races that
                                                                ' isTodayEvent accepts are allowed.
                                                                If Not My.Settings.quickPickOnlyToday Or (My.Settings.quickPickOnlyToday And isTodayEvent(raceDayHourDate.bfEvent.startTime)) Then
                                                                    addEvent = True
                                                                End If
                                                                ' Excel option "T" overrides both tests above. It
                                                                ' allows only races starting after 23:59:59 today,
                                                                ' so a race at 10:00 tomorrow passes and one at
                                                                ' 20:00 today does not.
                                                                If excelUpdatingQuickPick And excelRefreshQuickPickOption = "T" Then
                                                                    addEvent = Date.Compare(raceDayHourDate.bfEvent.startTime, New Date(Now.Year, Now.Month, Now.Day, 23, 59, 59)) = 1
                                                                End If
                                                                If addEvent Then
                                                                    venueRaceCount = venueRaceCount + 1
                                                                    newTab2.quickPickList.addMarket(raceDayHourDate)
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        Next
                                    End If
                                Next
                            End If
                        Next
                    End If
                Next
            End If
            ' Without separate tabs every market went onto this tab, so only its list needs
            ' sorting.
            If Not separateTabs Then
                sortQuickPickList()
                ' An Excel-driven refresh also copies excelAutoSelectFirstMarket into
                ' excelTriggerFirstMarket for each sorted tab.
                If excelUpdatingQuickPick Then excelTriggerFirstMarket = excelAutoSelectFirstMarket
            Else
                Dim tab As Integer
                ' Every page of the tab control is sorted, not only the tabs touched here. Each
                ' page is cast to betfairTabPage, and a page of any other type would end in the
                ' Catch.
                For tab = 0 To MainForm.TabControl1.TabPages.Count - 1
                    CType(MainForm.TabControl1.TabPages(tab), betfairTabPage).sortQuickPickList()
                    If excelUpdatingQuickPick Then CType(MainForm.TabControl1.TabPages(tab), betfairTabPage).excelTriggerFirstMarket = excelAutoSelectFirstMarket
                Next
            End If
            t1.Stop()
        Catch ex As Exception
            ' Any failure in the steps above is logged with its full exception text. Markets
            ' already added stay where they are.
            logDiagnostic(Me, "Error loading markets:" & ex.ToString, Nothing)
            ' The message box is shown only for an interactive refresh. An Excel-driven refresh
            ' fails with only the log entry.
            If Not excelUpdatingQuickPick Then
                MsgBox("Error loading markets. Please try again.")
            End If
        End Try
        ' These two lines run after both normal completion and a caught error, so the flag and the
        ' suspended drawing are always restored.
        addingMarkets = False
        MainForm.TabControl1.ResumeDrawing(True)
    End Sub
End Class
