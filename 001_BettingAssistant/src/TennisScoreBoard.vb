''' <summary>
''' Shows a live tennis scoreboard for the Match Odds markets open in the main window's tabs. Each
''' match gets two player rows and a short spacer row in ScoreGrid, and rowByMarketId finds each
''' player row by an "eventId_selectionId" key. On load, when compileExchange is 1, the form
''' subscribes to score updates and market subscriptions, and it unsubscribes on close.
''' refreshMarkets rebuilds the rows only when the open markets no longer match the registered keys.
''' Score events arrive through scoresUpdated, which hands them to the main form's UI thread, and
''' scoresUpdatedMainThread writes the values into the rows found by key.
''' </summary>
Public Class TennisScoreBoard

    ''' <summary>
    ''' Maps "eventId_selectionId" strings, for example "123_456", to the FastGridRow of that
    ''' player; sameMarkets compares against these keys and scoresUpdatedMainThread reads rows
    ''' through them.
    ''' </summary>
    Private rowByMarketId As New Hashtable

    Private Sub TennisScoreBoard_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Removing both handlers stops the refresher and the score feed from calling into this
        ' form and its grid after it has closed.
        RemoveHandler tennisScoresRefresher.scoresUpdated, AddressOf scoresUpdated
        RemoveHandler exchAPI.betfairTennisScores.marketSubscribed, AddressOf refreshMarkets
    End Sub

    Private Sub TennisScoreBoard_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Only exchange mode 1 subscribes to live updates; mode 2 only sets the icon, so its grid
        ' is built once and never refreshed by events.
        Select Case compileExchange
            Case 1
                AddHandler tennisScoresRefresher.scoresUpdated, AddressOf scoresUpdated
                AddHandler exchAPI.betfairTennisScores.marketSubscribed, AddressOf refreshMarkets
            Case 2
                Me.Icon = Main.appIcon
        End Select

        initScoreGrid()
    End Sub


    Private Sub initScoreGrid()
        Try
            Dim gridLineColor As Color
            gridLineColor = Color.White

            ' Columns are added under string keys such as "player" and "sets", and every later
            ' setCellData call and the row.cells lookup depend on those exact keys.
            ScoreGrid.rowHeight = 30
            ScoreGrid.gridLinesColor = gridLineColor
            ScoreGrid.defaultBackCol = Color.LightGreen

            ScoreGrid.addColumn("player", "Player", 150, 1, FastGrid.columnType.stringColumn, _
                        FastGrid.columnAlignment.alignLeft, Color.LightGreen, Color.Black)
            ScoreGrid.addColumn("sets", "Sets", 50, 1, FastGrid.columnType.stringColumn, _
                                FastGrid.columnAlignment.alignCentre, Color.LightGreen, Color.Black)
            ScoreGrid.addColumn("games", "Games", 50, 1, FastGrid.columnType.stringColumn, _
                                FastGrid.columnAlignment.alignCentre, Color.LightGreen, Color.Black)
            ScoreGrid.addColumn("points", "Points", 50, 1, FastGrid.columnType.stringColumn, _
                                FastGrid.columnAlignment.alignCentre, Color.LightGreen, Color.Black)
            ScoreGrid.addColumn("incident", "Incident", 150, 1, FastGrid.columnType.stringColumn, _
                                FastGrid.columnAlignment.alignCentre, Color.LightGreen, Color.Black)
            ScoreGrid.addColumn("setScores", "Set Scores", 100, 1, FastGrid.columnType.stringColumn, _
                                FastGrid.columnAlignment.alignCentre, Color.LightGreen, Color.Black)

            refreshMarkets()
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when every key built from the open markets is already in rowByMarketId and
    ''' every registered key was built. Keys come from every runner of every open market, not just
    ''' Match Odds ones. Any exception, such as openMarkets being Nothing, returns False, which
    ''' forces refreshMarkets to rebuild.
    ''' </summary>
    Private Function sameMarkets(openMarkets() As Market) As Boolean
        Try
            Dim matches As Boolean = True
            Dim key As String
            Dim checked As New ArrayList

            For Each om In openMarkets
                For Each runner In om.runners
                    key = om.parentEventId.ToString & "_" & runner.selectionId.ToString
                    checked.Add(key)

                    If Not rowByMarketId.ContainsKey(key) Then matches = False
                Next runner
            Next

            ' Catches keys left over from markets that have since closed, which the first loop
            ' cannot see.
            For Each k As DictionaryEntry In rowByMarketId
                If Not checked.Contains(k.Key) Then matches = False
            Next k

            sameMarkets = matches
        Catch ex As Exception
            sameMarkets = False
        End Try
    End Function

    Private Sub refreshMarkets()
        Try
            Dim tEvent As TennisEvent
            Dim row As FastGridRow
            Dim tEvents As Hashtable = exchAPI.betfairTennisScores.availableEvents

            Dim openMarkets() As Market = getOpenMarkets()

            ' Rebuilding clears all rows and keys, so displayed scores stay blank until the next
            ' update for each event.
            If Not sameMarkets(openMarkets) Then
                Dim r As Integer = -1
                ScoreGrid.clearRows()
                rowByMarketId.Clear()


                ' r counts only qualifying markets, so its rows stay contiguous when other markets
                ' are skipped. For example, the second Match Odds market found uses rows 3, 4 and
                ' 5 whatever its index i.
                For i = 0 To openMarkets.Length - 1
                    ' The Match Odds name is compared in upper case, so any casing matches.
                    ' Because the condition uses And rather than AndAlso, the name is also read
                    ' when the event is not available.
                    If tEvents.ContainsKey(openMarkets(i).parentEventId.ToString) And _
                        openMarkets(i).name.ToUpper = "MATCH ODDS" Then
                        r += 1

                        ScoreGrid.addRows(3)
                        tEvent = tEvents(openMarkets(i).parentEventId.ToString)
                        row = ScoreGrid.getRow(r * 3)

                        ' Expects at least two runners: runners(0) fills the first row and
                        ' runners(1) the second.
                        ScoreGrid.setCellData(row, "player", 0, openMarkets(i).runners(0).name, Color.Black, Color.Yellow)
                        ScoreGrid.setCellData(row, "sets", 0, "", Color.DarkGreen, Color.White)
                        ScoreGrid.setCellData(row, "games", 0, "", Color.DarkGreen, Color.White)
                        ScoreGrid.setCellData(row, "points", 0, "", Color.DarkGreen, Color.White)
                        ScoreGrid.setCellData(row, "incident", 0, "", Color.DarkGreen, Color.White)
                        ScoreGrid.setCellData(row, "setScores", 0, "", Color.DarkGreen, Color.White)

                        rowByMarketId.Add(tEvent.eventId.ToString & "_" & openMarkets(i).runners(0).selectionId.ToString, row)
                        ' The incident column uses one setRowSpan flag on the first player row and
                        ' a different call on the second, so the pair is treated as a span group
                        ' in that column.
                        ScoreGrid.setRowSpan(row, "incident", True)

                        row = ScoreGrid.getRow(r * 3 + 1)

                        ScoreGrid.setCellData(row, "player", 0, openMarkets(i).runners(1).name, Color.Black, Color.Yellow)
                        ScoreGrid.setCellData(row, "sets", 0, "", Color.DarkGreen, Color.White)
                        ScoreGrid.setCellData(row, "games", 0, "", Color.DarkGreen, Color.White)
                        ScoreGrid.setCellData(row, "points", 0, "", Color.DarkGreen, Color.White)
                        ScoreGrid.setCellData(row, "incident", 0, "", Color.DarkGreen, Color.White)
                        ScoreGrid.setCellData(row, "setScores", 0, "", Color.DarkGreen, Color.White)
                        rowByMarketId.Add(tEvent.eventId.ToString & "_" & openMarkets(i).runners(1).selectionId.ToString, row)
                        ScoreGrid.setRowSpan(row, "incident", False, True)

                        row = ScoreGrid.getRow(r * 3 + 2)
                        ' The third row of each block has no cells set; it only separates matches
                        ' visually, at height 10.
                        row.rowHeight = 10

                        ' Raised after both rows are registered, so the resulting update finds its
                        ' keys and fills the new rows without waiting for the next score change.
                        tennisScoresRefresher.raiseScoresUpdated(openMarkets(i).parentEventId.ToString)
                    End If
                Next i
            End If
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString)
        End Try
    End Sub


    Private Delegate Sub scoresUpdatedMainThreadDeleg(ByVal tEvent As TennisEvent)
    ''' <summary>
    ''' May be called from a non-UI thread. MainForm.Invoke runs scoresUpdatedMainThread
    ''' synchronously on the main form's thread, and the single-element params array carries the
    ''' event.
    ''' </summary>
    Private Sub scoresUpdated(tEvent As TennisEvent)
        Try
            Dim d As New scoresUpdatedMainThreadDeleg(AddressOf scoresUpdatedMainThread)
            Dim params(0) As Object
            params(0) = tEvent

            MainForm.Invoke(d, params)
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString)
        End Try
    End Sub

    Private Sub scoresUpdatedMainThread(ByVal tEvent As TennisEvent)
        Try
            Dim row As FastGridRow
            Dim key As String
            Dim scoreNode As tennisPlayerScores
            Dim playerName As String
            Dim points As String
            Dim setScores As String

            ' Scores for selections with no registered row are skipped, so updates for matches not
            ' on screen are ignored.
            For Each sc As DictionaryEntry In tEvent.scores
                scoreNode = sc.Value
                key = tEvent.eventId.ToString & "_" & scoreNode.selectionId.ToString

                If rowByMarketId.ContainsKey(key) Then
                    row = rowByMarketId.Item(key)
                    ' The player cell stores a String array, and element 0 holds the displayed
                    ' name.
                    playerName = CType(row.cells("player").stringValue, String())(0)
                    ' The "* " server marker is removed first and then added back only for the
                    ' current server, so it never builds up across updates.
                    playerName = Replace(playerName, "* ", "")

                    If scoreNode.isServer Then
                        playerName = "* " & playerName
                    End If
                    ScoreGrid.setCellData(row, "player", 0, playerName, Color.Black, Color.Yellow)
                    ScoreGrid.setCellData(row, "sets", 0, scoreNode.setsWon, Color.DarkGreen, Color.White)
                    ScoreGrid.setCellData(row, "games", 0, scoreNode.gamesWon, Color.DarkGreen, Color.White)
                    points = scoreNode.pointsWon.ToString
                    ' A pointsWon of -1 is shown as "A" instead of the number.
                    If scoreNode.pointsWon = -1 Then points = "A"
                    ScoreGrid.setCellData(row, "points", 0, points, Color.DarkGreen, Color.White)
                    ScoreGrid.setCellData(row, "incident", 0, scoreNode.incident, Color.DarkGreen, Color.White)
                    ' A comma-separated list such as "a,b" is displayed as "a | b".
                    setScores = Replace(scoreNode.setScores, ",", " | ")
                    ScoreGrid.setCellData(row, "setScores", 0, setScores, Color.DarkGreen, Color.White)
                End If
            Next sc
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Collects the distinct markets shown in every top-level tab of MainForm.TabControl1 and in
    ''' each tab's nested TabControl2, comparing them by marketId. The array grows by one slot for
    ''' each new market with ReDim Preserve. It stays Nothing when no market is found, and an
    ''' exception returns whatever was gathered so far. For example, tabs showing markets A, then B
    ''' in a nested tab, then A again give [A, B].
    ''' </summary>
    Private Function getOpenMarkets() As Market()
        Dim openMarkets() As Market = Nothing
        Try
            Dim tp As betfairTabPage
            Dim tp2 As betfairTabPage
            Dim prevArrSize As Integer = -1

            If MainForm.TabControl1.TabCount > 0 Then
                For i = 0 To MainForm.TabControl1.TabCount - 1

                    tp = MainForm.TabControl1.TabPages(i)

                    If Not IsNothing(tp.marketDetails) Then
                        If Not containsMarket(openMarkets, tp.marketDetails) Then
                            prevArrSize += 1
                            ReDim Preserve openMarkets(prevArrSize)
                            openMarkets(prevArrSize) = tp.marketDetails
                        End If
                    End If

                    If tp.TabControl2.TabCount > 0 Then
                        For i2 = 0 To tp.TabControl2.TabCount - 1

                            tp2 = tp.TabControl2.TabPages(i2)

                            If Not IsNothing(tp2.marketDetails) Then
                                If Not containsMarket(openMarkets, tp2.marketDetails) Then
                                    prevArrSize += 1
                                    ReDim Preserve openMarkets(prevArrSize)
                                    openMarkets(prevArrSize) = tp2.marketDetails
                                End If
                            End If
                        Next i2
                    End If
                Next i
            End If
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString)
        End Try

        getOpenMarkets = openMarkets
    End Function

    ''' <summary>
    ''' Compares marketId linearly against every element without stopping early. A Nothing or empty
    ''' array, or no match, leaves the default return value False.
    ''' </summary>
    Private Function containsMarket(markets() As Market, m As Market) As Boolean
        If Not IsNothing(markets) AndAlso markets.Length > 0 Then
            For Each market In markets
                If market.marketId = m.marketId Then containsMarket = True
            Next
        End If
    End Function

End Class
