' Hosts a borderless, draggable window that plays the exchange's live video or match visualisation
' for the current market's event inside an EO.WebBrowser web view, with an optional tennis score
' grid underneath. showVideo takes the tab page, maps the event type to a sport, builds the player
' address and loads it, while the Load handler attaches the view and restores saved position, pin
' state and scroll-bar style. The first LoadCompleted records baseline sizes and positions, and
' every later zoom change rescales the layout from those baselines. When tennis scores are shown,
' the form subscribes to the refresher's scoresUpdated event and marshals each update onto the
' main form's thread, where rows found through rowByMarketId are rewritten. Every outgoing request
' to an exchange host gets the session cookie added in BeforeRequestLoad.
Imports EO.WebBrowser
Imports EO.WebEngine

Public Class LiveStreamForm
    Inherits Form

    ''' <summary>
    ''' Tab page supplying the current market node; showVideo must set it before Button1 and Button3
    ''' can read the event's parentId from it.
    ''' </summary>
    Dim tb As betfairTabPage
    ''' <summary>
    ''' Main player address built in showVideo; Button2 reloads it to return from the alternate
    ''' views.
    ''' </summary>
    Dim url As String
    Dim marketName_ As String
    Dim cookieSet As Boolean
    Dim heightSet As Boolean
    ''' <summary>
    ''' Maps "eventId_selectionId" to a grid row index; sameMarkets compares against its keys to
    ''' decide on a rebuild, and scoresUpdatedMainThread uses it to route each player's update.
    ''' </summary>
    Dim rowByMarketId As Hashtable = New Hashtable
    Dim dragWindow As Boolean
    Dim dragX As Integer
    Dim dragY As Integer
    ''' <summary>
    ''' Set only by showTennisScores and hideTennisScores, so it also records whether scoresUpdated
    ''' is currently subscribed through those methods.
    ''' </summary>
    Dim tennisScoresVisible As Boolean
    ''' <summary>
    ''' Keeps initScoreGrid from adding the grid and its columns to the layout panel a second time.
    ''' </summary>
    Dim tennisGridInitialised As Boolean
    Dim marketDtls_ As Market
    ''' <summary>
    ''' Baselines captured once in LoadCompleted; zooming multiplies these rather than the current
    ''' sizes, so repeated zooms never compound (initialWidth 400 at zoom 1.5 gives 600, and back at
    ''' 1.0 gives 400 again).
    ''' </summary>
    Dim initialWidth As Integer
    Dim initialHeight As Integer
    Dim initialWebViewWidth As Integer
    Dim initialWebViewHeight As Integer
    Dim initialScoreGridTop As Integer
    Dim initialWebControlTop As Integer
    Dim initialTennisIconLeft As Integer
    Dim initialPlusZoomLeft As Integer
    Dim initialMinusZoomLeft As Integer
    ''' <summary>
    ''' Held between 1 and 5 in steps of 0.1 by the zoom labels and persisted in settings.
    ''' </summary>
    Dim zoomFactor As Decimal
    Dim zoomFactorChanged As Boolean
    Dim resizeVert As Boolean
    Dim resizeVerty As Integer
    Dim resizeVertTop As Boolean
    Dim resizeVertTopY As Integer
    Dim currentTop As Integer = -1
    Const verticalAdj As Integer = 94
    Dim sportType As sportTypeEnum

    Dim loadingLabel As Label = New Label
    Dim scoreGrid As DirectXGrid = New DirectXGrid
    ''' <summary>
    ''' Row index to the runner's plain name, so the "* " server marker can be rebuilt on every
    ''' update instead of piling up.
    ''' </summary>
    Dim playerNames As Hashtable = New Hashtable

    Private WithEvents webView1 As WebView = New WebView

    Public Sub showVideo(ByVal tb_ As betfairTabPage)
        Try
            tb = tb_
            ' Event types 1 and 3000000 map to Soccer, 2 to Tennis, 4 to Cricket, 7 to
            ' HorseRacing, 4339 to Greyhounds, and any other value to Other.
            Select Case tb.currentMarketNode.bfEvent.eventTypeId
                Case 1, 3000000
                    sportType = sportTypeEnum.Soccer
                Case 2
                    sportType = sportTypeEnum.Tennis
                Case 4
                    sportType = sportTypeEnum.Cricket
                Case 7
                    sportType = sportTypeEnum.HorseRacing
                Case 4339
                    sportType = sportTypeEnum.Greyhounds
                Case Else
                    sportType = sportTypeEnum.Other
            End Select
            Select Case sportType
                Case sportTypeEnum.Soccer
                    ' Event-based sports pass the event's parentId as eID; racing and greyhounds
                    ' instead pass "1." plus the eventId as mID.
                    url = "https://videoplayer.betfair.com/GetPlayer.do?&eID=" & tb.currentMarketNode.bfEvent.parentId & "&allowPopup=false&popup=true&tr=2&quality=HIGH"
                Case sportTypeEnum.HorseRacing, sportTypeEnum.Greyhounds
                    url = "https://videoplayer.betfair.com/GetPlayer.do?&mID=1." & tb.currentMarketNode.bfEvent.eventId & "&allowPopup=false&popup=true&tr=2&quality=HIGH"
                    ' Racing, greyhounds and Other hide the three view buttons; Button1 has no
                    ' case for these sports, so it would do nothing apart from showing the loading
                    ' overlay.
                    Button1.Visible = False
                    Button2.Visible = False
                    Button3.Visible = False
                Case sportTypeEnum.Tennis
                    url = "https://videoplayer.betfair.com/GetPlayer.do?&eID=" & tb.currentMarketNode.bfEvent.parentId & "&allowPopup=false&popup=true&tr=2&quality=HIGH"
                Case sportTypeEnum.Cricket
                    url = "https://videoplayer.betfair.com/GetPlayer.do?&eID=" & tb.currentMarketNode.bfEvent.parentId & "&allowPopup=false&popup=true&tr=2&quality=HIGH"
                Case Else
                    url = "https://videoplayer.betfair.com/GetPlayer.do?&eID=" & tb.currentMarketNode.bfEvent.parentId & "&allowPopup=false&popup=true&tr=2&quality=HIGH"
                    Button1.Visible = False
                    Button2.Visible = False
                    Button3.Visible = False
            End Select
            marketName_ = tb.currentMarket
            marketDtls_ = tb.marketDetails
            Dim availableEvents As Hashtable = exchAPI.betfairTennisScores.availableEvents
            ' Uses the same test as refreshMarkets, so the icon appears only when the scores feed
            ' knows the parent event and the market is a match odds market, which is when the grid
            ' can actually be filled.
            TennisIcon.Visible = availableEvents.ContainsKey(marketDtls_.parentEventId.ToString) And marketDtls_.name.ToUpper = "MATCH ODDS"
            webView1.LoadUrl(url)
        Catch ex As Exception
            ' On any failure the error is logged and the form stays open with no page loaded.
            logDiagnostic(Nothing, ex.ToString(), Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Docked to Fill and brought to the front so it covers the web control while the next page
    ''' loads.
    ''' </summary>
    Private Sub showLoadingLabel()
        loadingLabel.Text = "Loading ..."
        loadingLabel.Font = New Font("Arial", 20)
        loadingLabel.BackColor = Color.Black
        loadingLabel.ForeColor = Color.White
        loadingLabel.Dock = DockStyle.Fill
        loadingLabel.TextAlign = ContentAlignment.MiddleCenter
        Me.Controls.Add(loadingLabel)
        loadingLabel.BringToFront()
    End Sub

    Private Sub LiveStreamForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' Attaches the code-created view to the designer's control, which is what makes the
            ' page visible.
            WebControl1.WebView = webView1
            ' Restores the last saved position; if checkFormIsOnScreen rejects it, both the form
            ' and the saved setting reset to 0,0 so the next opening starts on screen too.
            Me.Location = New Point(My.Settings.liveVideoScreenPosX, My.Settings.liveVideoScreenPosY)
            If Not checkFormIsOnScreen(Me) Then
                My.Settings.liveVideoScreenPosX = 0
                My.Settings.liveVideoScreenPosY = 0
                Me.Location = New Point(0, 0)
            End If
            ' Works on a copy and treats the colour of pixel (1,1) as the background to make
            ' transparent.
            Dim bm As Bitmap = New Bitmap(TennisIcon.Image)
            bm.MakeTransparent(bm.GetPixel(1, 1))
            TennisIcon.Image = bm
            ' Shows exactly one of the two pin images and sets TopMost to match the saved pin
            ' state.
            If My.Settings.liveVideoPinned Then
                PinnedPB.Visible = True
                UnpinnedPB.Visible = False
                Me.TopMost = True
            Else
                PinnedPB.Visible = False
                UnpinnedPB.Visible = True
                Me.TopMost = False
            End If
            ' Only when scores are already flagged visible does loading subscribe to updates and
            ' build the grid; otherwise TennisIcon_Click does it later.
            If tennisScoresVisible Then
                AddHandler tennisScoresRefresher.scoresUpdated, AddressOf scoresUpdated
                initScoreGrid()
            End If
            setScrollBars(My.Settings.liveVideoScrollBars)
            ' Both pin images are copied at their own size with white made transparent, so they
            ' blend into the title bar.
            Dim mybitmap As Bitmap = New Bitmap(UnpinnedPB.Image, UnpinnedPB.Image.Width, UnpinnedPB.Image.Height)
            mybitmap.MakeTransparent(Color.White)
            UnpinnedPB.Image = mybitmap
            mybitmap = New Bitmap(PinnedPB.Image, PinnedPB.Image.Width, PinnedPB.Image.Height)
            mybitmap.MakeTransparent(Color.White)
            PinnedPB.Image = mybitmap

        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Scroll bars are hidden by a user style sheet that sets overflow hidden on the body, and an
    ''' empty sheet restores them; any failure here is ignored.
    ''' </summary>
    Private Sub setScrollBars(ByVal scrollBarsVisible As Boolean)
        Try
            Dim b As BrowserOptions = New BrowserOptions
            If Not scrollBarsVisible Then
                b.UserStyleSheet = "body { overflow: hidden; }"
            Else
                b.UserStyleSheet = ""
            End If
            webView1.SetOptions(b)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Places the grid in row 2 of the layout panel and defines six columns, whose widths add up to
    ''' 550.
    ''' </summary>
    Private Sub initScoreGrid()
        Try
            scoreGrid.Dock = DockStyle.Fill
            TableLayoutPanel1.Controls.Add(scoreGrid, 0, 2)
            ' Set before the grid setup calls run, so if one of them throws, a later
            ' showTennisScores will not try to build the grid again.
            tennisGridInitialised = True
            scoreGrid.initGrid()
            scoreGrid.initFont("Arial", 14, 0, 1)
            scoreGrid.initFont("Arial", 14, 1, 1)
            scoreGrid.initFont("Arial", 12, 1, 1)
            scoreGrid.setHeadersColor(Color.LightGreen.ToArgb, Color.Black.ToArgb, 1)
            scoreGrid.setGridLinesColor(Color.DarkGray.ToArgb)
            scoreGrid.addColumn("player", "Player", 150, Color.Black.ToArgb, Color.White.ToArgb, 0)
            scoreGrid.addColumn("sets", "Sets", 50, Color.DarkGreen.ToArgb, Color.Yellow.ToArgb, 1)
            scoreGrid.addColumn("games", "Games", 50, Color.DarkGreen.ToArgb, Color.Yellow.ToArgb, 1)
            scoreGrid.addColumn("points", "Points", 50, Color.DarkGreen.ToArgb, Color.Yellow.ToArgb, 1)
            scoreGrid.addColumn("incident", "Incident", 150, Color.DarkGreen.ToArgb, Color.Yellow.ToArgb, 1)
            scoreGrid.addColumn("setScores", "Set Scores", 100, Color.DarkGreen.ToArgb, Color.Yellow.ToArgb, 1)
            ' Fills the new rows right away instead of waiting for the first score update.
            refreshMarkets()
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the rows only when the market's runners no longer match the rows already built;
    ''' painting stays off during the work and is switched back on in both the success and the catch
    ''' paths.
    ''' </summary>
    Private Sub refreshMarkets()
        Try
            scoreGrid.disablePainting = True
            Dim availableEvents As Hashtable = exchAPI.betfairTennisScores.availableEvents
            ' When the rows still match, nothing is cleared, but the grid is still repainted
            ' below.
            If Not sameMarkets(marketDtls_) Then
                Dim tEvent As TennisEvent
                Dim rowIndex As Integer = -1
                scoreGrid.clearRows()
                rowByMarketId.Clear()
                playerNames.Clear()
                ' Each event takes three rows: base*3 for player 1, base*3+1 for player 2 and
                ' base*3+2 as a 10-pixel green separator; rowIndex goes from -1 to 0 here, so rows
                ' 0, 1 and 2 are used.
                If availableEvents.ContainsKey(marketDtls_.parentEventId.ToString) And marketDtls_.name.ToUpper = "MATCH ODDS" Then
                    rowIndex += 1
                    scoreGrid.addRows(3)
                    tEvent = availableEvents(marketDtls_.parentEventId.ToString)
                    ' first row is player 1
                    scoreGrid.setCellData(marketDtls_.runners(0).name, rowIndex * 3, "player", 0)
                    playerNames.Add(rowIndex * 3, marketDtls_.runners(0).name)
                    scoreGrid.setCellData("", rowIndex * 3, "sets", 1)
                    scoreGrid.setCellData("", rowIndex * 3, "games", 1)
                    scoreGrid.setCellData("", rowIndex * 3, "points", 1)
                    scoreGrid.setCellData("", rowIndex * 3, "incident", 1)
                    scoreGrid.setCellData("", rowIndex * 3, "setScores", 2)
                    ' The key uses the event's eventId and the runner's selectionId, which matches
                    ' the key scoresUpdatedMainThread builds from each score.
                    rowByMarketId.Add(tEvent.eventId.ToString & "_" & marketDtls_.runners(0).selectionId.ToString, rowIndex * 3)
                    ' The incident cell spans the two player rows, starting at player 1's row.
                    scoreGrid.spanRows("incident", rowIndex * 3, 2)

                    ' second row is player 2
                    scoreGrid.setCellData(marketDtls_.runners(1).name, rowIndex * 3 + 1, "player", 0)
                    playerNames.Add(rowIndex * 3 + 1, marketDtls_.runners(1).name)
                    scoreGrid.setCellData("", rowIndex * 3 + 1, "sets", 1)
                    scoreGrid.setCellData("", rowIndex * 3 + 1, "games", 1)
                    scoreGrid.setCellData("", rowIndex * 3 + 1, "points", 1)
                    scoreGrid.setCellData("", rowIndex * 3 + 1, "incident", 1)
                    scoreGrid.setCellData("", rowIndex * 3 + 1, "setScores", 2)
                    rowByMarketId.Add(tEvent.eventId.ToString & "_" & marketDtls_.runners(1).selectionId.ToString, rowIndex * 3 + 1)
                    scoreGrid.setRowHeight(rowIndex * 3 + 2, 10)
                    scoreGrid.setRowColor(rowIndex * 3 + 2, Color.LightGreen.ToArgb, Color.Black.ToArgb)

                    ' Passes the parent event id to the refresher right after the rows are
                    ' rebuilt, with the cells still blank.
                    tennisScoresRefresher.raiseScoresUpdated(marketDtls_.parentEventId.ToString)
                End If
            End If
            scoreGrid.disablePainting = False
            scoreGrid.refreshGrid(True)
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString(), Nothing)
            ' Re-enables painting on failure so the grid does not stay frozen.
            scoreGrid.disablePainting = False
        End Try
    End Sub

    ''' <summary>
    ''' Linear scan by marketId; returns False for a Nothing or empty array and keeps scanning after
    ''' a match.
    ''' </summary>
    Private Function containsMarket(ByVal markets() As Market, ByVal m As Market) As Boolean
        Dim result As Boolean
        If Not IsNothing(markets) Then
            If markets.Length > 0 Then
                For Each mkt As Market In markets
                    If mkt.marketId = m.marketId Then
                        result = True
                    End If
                Next
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Returns True only when the runner keys and the row keys match in both directions, e.g.
    ''' runners A and B against rows for A alone gives False; an empty map with any runners gives
    ''' False, so the first call always builds, and any exception also returns False, which forces a
    ''' rebuild.
    ''' </summary>
    Private Function sameMarkets(ByVal openMarket As Market) As Boolean
        Try
            Dim marketString As String
            Dim allSame As Boolean = True
            Dim foundMarkets As ArrayList = New ArrayList
            For Each r As Runner In openMarket.runners
                marketString = openMarket.parentEventId.ToString & "_" & r.selectionId.ToString
                foundMarkets.Add(marketString)
                If Not rowByMarketId.ContainsKey(marketString) Then
                    allSame = False
                End If
            Next
            For Each di As DictionaryEntry In rowByMarketId
                If Not foundMarkets.Contains(di.Key) Then
                    allSame = False
                End If
            Next
            Return allSame
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Marshals the update through MainForm.Invoke, which is synchronous, so the caller waits until
    ''' the grid has been updated on the UI thread.
    ''' </summary>
    Private Sub scoresUpdated(ByVal tEvent As TennisEvent)
        Try
            Dim d As New scoresUpdatedMainThreadDeleg(AddressOf scoresUpdatedMainThread)
            Dim args(0) As Object
            args(0) = tEvent
            MainForm.Invoke(d, args)
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString(), Nothing)
        End Try
    End Sub

    Private Delegate Sub scoresUpdatedMainThreadDeleg(ByVal tEvent As TennisEvent)
    Private Sub scoresUpdatedMainThread(ByVal tEvent As TennisEvent)
        Try
            ' Scores for selections without a row in the grid are skipped.
            For Each s As DictionaryEntry In tEvent.scores
                Dim selectionScore As tennisPlayerScores = s.Value
                Dim marketRow As String = tEvent.eventId.ToString & "_" & selectionScore.selectionId.ToString
                If rowByMarketId.ContainsKey(marketRow) Then
                    Dim row As Integer = rowByMarketId(marketRow)
                    Dim playerName As String = playerNames(row)
                    ' Strips any earlier server marker from the name before adding it back for the
                    ' current server.
                    playerName = Replace(playerName, "* ", "")
                    If selectionScore.isServer Then playerName = "* " & playerName
                    scoreGrid.setCellData(playerName, row, "player", 0)
                    scoreGrid.setCellData(selectionScore.setsWon.ToString, row, "sets", 1)
                    scoreGrid.setCellData(selectionScore.gamesWon.ToString, row, "games", 1)
                    Dim pointsWon As String = selectionScore.pointsWon.ToString
                    ' A pointsWon of -1 is shown as "A".
                    If selectionScore.pointsWon = -1 Then pointsWon = "A"
                    scoreGrid.setCellData(pointsWon.ToString, row, "points", 1)
                    scoreGrid.setCellData(selectionScore.incident, row, "incident", 1)
                    ' Commas in the set scores become separators, so "6-4,3-6" is shown as "6-4 |
                    ' 3-6".
                    Dim setScores As String = Replace(selectionScore.setScores, ",", " | ")
                    scoreGrid.setCellData(setScores, row, "setScores", 2)
                End If
            Next
            scoreGrid.refreshGrid(False)
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Covers the video with the loading overlay, then loads the sport's visualisation page: the
    ''' exchange player's viz content for soccer and cricket, or a court-view page keyed by parentId
    ''' for tennis.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            showLoadingLabel()
            Select Case sportType
                Case sportTypeEnum.Soccer
                    webView1.LoadUrl("https://videoplayer.betfair.com/GetPlayer.do?tr=1&eID=" & tb.currentMarketNode.bfEvent.parentId & "&allowPopup=true&contentType=viz&statsToggle=hide&contentOnly=true")
                Case sportTypeEnum.Tennis
                    webView1.LoadUrl("https://betfair.betstream.betgenius.com/betstream-view/page/betfair/tenniscourtview?eventId=" & tb.currentMarketNode.bfEvent.parentId & "&culture=en-GB")
                Case sportTypeEnum.Cricket
                    webView1.LoadUrl("https://videoplayer.betfair.com/GetPlayer.do?tr=1&eID=" & tb.currentMarketNode.bfEvent.parentId & "&allowPopup=true&contentType=viz&statsToggle=hide&contentOnly=true")
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reloads the main video address built in showVideo.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            webView1.LoadUrl(url)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Loads the match-statistics view of the player for the event's parentId.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            webView1.LoadUrl("https://videoplayer.betfair.com/GetPlayer.do?tr=1&eID=" & tb.currentMarketNode.bfEvent.parentId & "&allowPopup=true&contentType=viz&contentView=mstats&statsToggle=hide&contentOnly=true")
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Stores the offset from the form's top-left corner to the cursor in screen coordinates: a
    ''' form at (100,50) clicked at screen (130,60) gives dragX 30 and dragY 10.
    ''' </summary>
    Private Sub eventNameLabel_MouseDown(sender As Object, e As MouseEventArgs) Handles eventNameLabel.MouseDown
        dragWindow = True
        Dim pt As Point = eventNameLabel.PointToScreen(e.Location)
        dragX = pt.X - Me.Left
        dragY = pt.Y - Me.Top
    End Sub

    ''' <summary>
    ''' Leaving the label ends the drag, so moving the cursor fast enough to leave the label stops
    ''' the window.
    ''' </summary>
    Private Sub eventNameLabel_MouseLeave(sender As Object, e As EventArgs) Handles eventNameLabel.MouseLeave
        dragWindow = False
    End Sub

    ''' <summary>
    ''' Keeps the offset fixed: with dragX 30 and dragY 10, a cursor at (230,160) places the form at
    ''' (200,150).
    ''' </summary>
    Private Sub eventNameLabel_MouseMove(sender As Object, e As MouseEventArgs) Handles eventNameLabel.MouseMove
        If dragWindow Then
            Dim pt As Point = eventNameLabel.PointToScreen(e.Location)
            Me.Left = pt.X - dragX
            Me.Top = pt.Y - dragY
            ' The position is saved on every move, so it is kept however the form is later closed.
            My.Settings.liveVideoScreenPosX = Me.Location.X
            My.Settings.liveVideoScreenPosY = Me.Location.Y
        End If
    End Sub

    Private Sub eventNameLabel_MouseUp(sender As Object, e As MouseEventArgs) Handles eventNameLabel.MouseUp
        dragWindow = False
    End Sub

    ''' <summary>
    ''' Unsubscribes before closing so the refresher no longer calls into this form once it is
    ''' closed.
    ''' </summary>
    Private Sub CloseButton_MouseDown(sender As Object, e As MouseEventArgs) Handles CloseButton.MouseDown
        RemoveHandler tennisScoresRefresher.scoresUpdated, AddressOf scoresUpdated
        Me.Close()
    End Sub

    ''' <summary>
    ''' Refusing new windows keeps every popup inside this single view.
    ''' </summary>
    Private Sub WebView1_NewWindow(sender As Object, e As NewWindowEventArgs) Handles webView1.NewWindow
        e.Accepted = False
    End Sub

    ''' <summary>
    ''' Skipped until the first LoadCompleted has set the baselines (initialWidth stays 0 until
    ''' then); tennis scores are hidden first so their 150 pixels are not scaled, then shown again
    ''' afterwards.
    ''' </summary>
    Private Sub WebView1_ZoomFactorChanged(sender As Object, e As EventArgs) Handles webView1.ZoomFactorChanged
        Try
            Dim tennisHeightAdj As Integer = 0
            ' Kept in a copy because hideTennisScores clears the field.
            Dim tennisScoresVisible_ As Boolean = tennisScoresVisible
            If tennisScoresVisible Then hideTennisScores()
            If Not initialWidth = 0 Then
                Me.Width = initialWidth * webView1.ZoomFactor
                Me.Height = (initialHeight + tennisHeightAdj) * webView1.ZoomFactor
                Me.WebControl1.Width = initialWebViewWidth * webView1.ZoomFactor
                Me.WebControl1.Top = initialWebControlTop * webView1.ZoomFactor
                Me.WebControl1.Height = initialWebViewHeight * webView1.ZoomFactor
                Me.TennisIcon.Left = initialTennisIconLeft * webView1.ZoomFactor
                Me.PlusZoomLabel.Left = initialPlusZoomLeft * webView1.ZoomFactor
                Me.MinusZoomLabel.Left = initialMinusZoomLeft * webView1.ZoomFactor
            End If
            If tennisScoresVisible_ Then showTennisScores()
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Steps up by 0.1 to a maximum of 5 and saves the value; resizing the form is left to the
    ''' ZoomFactorChanged handler.
    ''' </summary>
    Private Sub PlusZoomLabel_Click(sender As Object, e As EventArgs) Handles PlusZoomLabel.Click
        zoomFactor += 0.1D
        If zoomFactor > 5 Then zoomFactor = 5
        webView1.ZoomFactor = zoomFactor
        My.Settings.liveVideoZoomFactor = zoomFactor
    End Sub

    ''' <summary>
    ''' Steps down by 0.1 to a minimum of 1, so the window never shrinks below its baseline.
    ''' </summary>
    Private Sub MinusZoomLabel_Click(sender As Object, e As EventArgs) Handles MinusZoomLabel.Click
        zoomFactor -= 0.1D
        If zoomFactor < 1 Then zoomFactor = 1
        webView1.ZoomFactor = zoomFactor
        My.Settings.liveVideoZoomFactor = zoomFactor
    End Sub

    ''' <summary>
    ''' Reapplies the stored zoom once, after a resize, whenever zoomFactorChanged is set.
    ''' </summary>
    Private Sub LiveStreamForm_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        If zoomFactorChanged Then
            zoomFactorChanged = False
            webView1.ZoomFactor = zoomFactor
        End If
    End Sub

    ''' <summary>
    ''' Runs its setup only on the first completed load; later loads from the view buttons keep the
    ''' original baselines and title.
    ''' </summary>
    Private Sub WebView1_LoadCompleted(sender As Object, e As LoadCompletedEventArgs) Handles webView1.LoadCompleted
        Try
            If Not heightSet Then
                eventNameLabel.Text = marketName_
                heightSet = True
                ' Grows the form by 15 before the baselines are recorded, so the baselines already
                ' include the extra height.
                Me.Height = Me.Height + 15
                initialWidth = Me.Width
                initialHeight = Me.Height
                initialWebViewWidth = Me.WebControl1.Width
                initialWebViewHeight = Me.WebControl1.Height
                initialScoreGridTop = scoreGrid.Top
                initialWebControlTop = Me.WebControl1.Top
                initialTennisIconLeft = TennisIcon.Left
                initialPlusZoomLeft = PlusZoomLabel.Left
                initialMinusZoomLeft = MinusZoomLabel.Left
                ' The saved zoom is applied only after the baselines exist, so the
                ' ZoomFactorChanged handler scales from the unzoomed sizes.
                zoomFactor = My.Settings.liveVideoZoomFactor
                If Not zoomFactor = 1 Then webView1.ZoomFactor = zoomFactor
            End If
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Dragging the title bar uses the same offset scheme as dragging the event name label.
    ''' </summary>
    Private Sub TitleBarPanel_MouseDown(sender As Object, e As MouseEventArgs) Handles TitleBarPanel.MouseDown
        dragWindow = True
        Dim pt As Point = TitleBarPanel.PointToScreen(e.Location)
        dragX = pt.X - Me.Left
        dragY = pt.Y - Me.Top
    End Sub

    ''' <summary>
    ''' Leaving the layout panel ends any drag in progress.
    ''' </summary>
    Private Sub TableLayoutPanel1_MouseLeave(sender As Object, e As EventArgs) Handles TableLayoutPanel1.MouseLeave
        dragWindow = False
    End Sub

    Private Sub TitleBarPanel_MouseUp(sender As Object, e As MouseEventArgs) Handles TitleBarPanel.MouseUp
        dragWindow = False
    End Sub

    Private Sub TitleBarPanel_MouseMove(sender As Object, e As MouseEventArgs) Handles TitleBarPanel.MouseMove
        If dragWindow Then
            Dim pt As Point = TitleBarPanel.PointToScreen(e.Location)
            Me.Left = pt.X - dragX
            Me.Top = pt.Y - dragY
            My.Settings.liveVideoScreenPosX = Me.Location.X
            My.Settings.liveVideoScreenPosY = Me.Location.Y
        End If
    End Sub

    ''' <summary>
    ''' Unpinning drops TopMost and saves the choice for the next opening.
    ''' </summary>
    Private Sub PinnedPB_Click(sender As Object, e As EventArgs) Handles PinnedPB.Click
        PinnedPB.Visible = False
        UnpinnedPB.Visible = True
        Me.TopMost = False
        My.Settings.liveVideoPinned = False
    End Sub

    ''' <summary>
    ''' Pinning keeps the window above all others and saves the choice.
    ''' </summary>
    Private Sub UnpinnedPB_Click(sender As Object, e As EventArgs) Handles UnpinnedPB.Click
        UnpinnedPB.Visible = False
        PinnedPB.Visible = True
        Me.TopMost = True
        My.Settings.liveVideoPinned = True
    End Sub

    ''' <summary>
    ''' Adds the ssoid cookie carrying the exchange session token only when isExchangeUrl accepts
    ''' the request; the Sec-Fetch headers are added to every request.
    ''' </summary>
    Private Sub WebView1_BeforeRequestLoad(sender As Object, e As BeforeRequestLoadEventArgs) Handles webView1.BeforeRequestLoad
        If isExchangeUrl(e.Request.Url) Then
            Dim ssoidCookie As Cookie = New Cookie("ssoid", exchAPI.exchSessionToken)
            e.Request.Cookies.Add(ssoidCookie)
        End If
        e.Request.Headers.Add("Sec-Fetch-Site", "same-site")
        e.Request.Headers.Add("Sec-Fetch-Mode", "navigate")
        e.Request.Headers.Add("Sec-Fetch-User", "?1")
        e.Request.Headers.Add("Sec-Fetch-Dest", "document")
    End Sub

    ''' <summary>
    ''' Accepts only absolute https addresses whose lower-cased host is the exchange domain or ends
    ''' in a dot followed by it: a subdomain of the domain passes, while a host like "xbetfair.com"
    ''' or any http address fails.
    ''' </summary>
    Private Function isExchangeUrl(ByVal requestUrl As String) As Boolean
        Dim requestUri As Uri = Nothing
        If String.IsNullOrEmpty(requestUrl) OrElse Not Uri.TryCreate(requestUrl, UriKind.Absolute, requestUri) Then Return False
        If Not String.Equals(requestUri.Scheme, Uri.UriSchemeHttps, StringComparison.OrdinalIgnoreCase) Then Return False
        Dim host As String = requestUri.Host.ToLowerInvariant()
        Return host = "betfair.com" OrElse host.EndsWith(".betfair.com", StringComparison.Ordinal)
    End Function

    Private Sub TennisIcon_Click(sender As Object, e As EventArgs) Handles TennisIcon.Click
        If tennisScoresVisible Then
            hideTennisScores()
        Else
            showTennisScores()
        End If
    End Sub

    ''' <summary>
    ''' Collapses the grid row, shrinks the form by the same 150 pixels and stops receiving score
    ''' updates.
    ''' </summary>
    Private Sub hideTennisScores()
        tennisScoresVisible = False
        TableLayoutPanel1.RowStyles.Item(2).Height = 0
        Me.Height = Me.Height - 150
        RemoveHandler tennisScoresRefresher.scoresUpdated, AddressOf scoresUpdated
    End Sub

    ''' <summary>
    ''' Mirrors hideTennisScores: it subscribes again each time, builds the grid only on first use,
    ''' and sizes the render target to 550 by 150, the total of the column widths by the row height.
    ''' </summary>
    Private Sub showTennisScores()
        tennisScoresVisible = True
        TableLayoutPanel1.RowStyles.Item(2).Height = 150
        Me.Height = Me.Height + 150
        AddHandler tennisScoresRefresher.scoresUpdated, AddressOf scoresUpdated
        If Not tennisGridInitialised Then
            initScoreGrid()
        End If
        scoreGrid.resizeRenderTarget(550, 150)
    End Sub

    Private Sub webView1_CertificateError(sender As Object, e As CertificateErrorEventArgs) Handles webView1.CertificateError
        ' Pages with invalid certificates are not loaded.
    End Sub
End Class
