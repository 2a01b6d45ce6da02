' Fills the optional extra columns of one worksheet row for one runner, reading from the shared tb
' state: the bets table, market metadata, per-runner racing arrays, price and bet refresh objects,
' and live tennis scores. Each column is written only when its tb.include...InExcel setting is on.
' The column index moves only for enabled columns, so the enabled columns sit next to each other
' in the fixed order of the code. getPricesGridItem reads a single cell of the bets table by row
' and column name. Both methods meet exceptions by sleeping 10 ms and trying again.
Imports System.Threading


Partial Public Class Excel
    ''' <summary>
    ''' r is the zero-based row, written to sheet row r + 1. id indexes tb.BetsData.Rows and the
    ''' per-runner tb arrays. wCellsT1 is late-bound, so any cell assignment can throw at run time.
    ''' offsetMatchedFlag is assigned only when the offset-matched column is enabled; otherwise the
    ''' caller's value is left as it was.
    ''' </summary>
    Private Sub updateSupplementaryData(wCellsT1 As Object, r As Int32, id As Int32, ByRef ref As String, ByRef offsetMatchedFlag As String)
        ' The flag is set True only in the Catch, and the loop repeats while it is True. Any
        ' exception waits 10 ms and rewrites the whole row from column 6, for at
        ' most 100 passes. The method returns after a pass with no exception, or once the passes
        ' are used up.
        Dim retry As Boolean
        Dim attempts As Int32 = 0
        Do
            retry = False
            Try
                ' When updateAfterMarketChanged is True the pass writes nothing, throws nothing,
                ' and the method returns at once.
                If Not updateAfterMarketChanged Then
                    ' Each enabled block adds one before it writes, so the first enabled column
                    ' lands in 6. For example, with SP off and race card and form on, the race
                    ' card goes to column 6 and the form to 7. Reordering these blocks moves the
                    ' later columns.
                    Dim col As Int32 = 5
                    If tb.includeSPInExcel Then
                        col = col + 1
                        wCellsT1(r + 1, col) = Module1.getVal(tb.BetsData.Rows(id)("projectedSP").ToString)
                    End If
                    If tb.includeRaceCardNrInExcel Then
                        col = col + 1
                        ' A missing metadata dictionary or a missing CLOTH_NUMBER_ALPHA key both
                        ' write an empty string. The column is still taken, so the later columns
                        ' keep their positions.
                        If Not IsNothing(tb.marketDetails.runners(id).metaData) Then
                            If tb.marketDetails.runners(id).metaData.ContainsKey("CLOTH_NUMBER_ALPHA") Then
                                wCellsT1(r + 1, col) = tb.marketDetails.runners(id).metaData("CLOTH_NUMBER_ALPHA")
                            Else
                                wCellsT1(r + 1, col) = ""
                            End If
                        Else
                            wCellsT1(r + 1, col) = ""
                        End If
                    End If
                    If tb.includeFormInExcel Then
                        col = col + 1
                        ' The leading apostrophe makes Excel keep the value as literal text
                        ' instead of reading it as a number or date.
                        wCellsT1(r + 1, col) = "'" & tb.horsePastForm(id)
                    End If
                    If tb.includeDaysSinceLastRunInExcel Then
                        col = col + 1
                        wCellsT1(r + 1, col) = tb.daysSinceLastRun(id)
                    End If
                    If tb.includeJockeyInExcel Then
                        col = col + 1
                        wCellsT1(r + 1, col) = tb.jockey(id)
                    End If
                    If tb.includeTrainerInExcel Then
                        col = col + 1
                        wCellsT1(r + 1, col) = tb.trainer(id)
                    End If
                    If tb.includeOwnerInExcel Then
                        col = col + 1
                        wCellsT1(r + 1, col) = tb.owner(id)
                    End If
                    If tb.includeAgeWeightInExcel Then
                        col = col + 1
                        ' The apostrophe here also forces text, for the same reason as the form
                        ' column.
                        wCellsT1(r + 1, col) = "'" & tb.ageWeight(id)
                    End If
                    If tb.includeBredInExcel Then
                        col = col + 1
                        wCellsT1(r + 1, col) = tb.bred(id)
                    End If
                    If tb.includeDamInExcel Then
                        col = col + 1
                        wCellsT1(r + 1, col) = tb.dam(id)
                    End If
                    If tb.includeSireInExcel Then
                        col = col + 1
                        wCellsT1(r + 1, col) = tb.sire(id)
                    End If
                    If tb.includeDamSireInExcel Then
                        col = col + 1
                        wCellsT1(r + 1, col) = tb.damSire(id)
                    End If
                    If tb.includeColourSexInExcel Then
                        col = col + 1
                        wCellsT1(r + 1, col) = tb.colourSex(id)
                    End If
                    If tb.includeOfficialRatingInExcel Then
                        col = col + 1
                        wCellsT1(r + 1, col) = tb.officialRating(id)
                    End If
                    If tb.includeForecastPriceInExcel Then
                        col = col + 1
                        wCellsT1(r + 1, col) = tb.forecastPrice(id)
                    End If
                    If tb.includeJockeyClaimInExcel Then
                        col = col + 1
                        wCellsT1(r + 1, col) = tb.jockeyClaim(id)
                    End If
                    If tb.includeWearingInExcel Then
                        col = col + 1
                        wCellsT1(r + 1, col) = tb.wearing(id)
                    End If
                    If tb.includeStallDrawInExcel Then
                        col = col + 1
                        wCellsT1(r + 1, col) = tb.stallDraw(id)
                    End If
                    If tb.includeOffsetMatchedFlagInExcel Then
                        col = col + 1
                        ' An empty ref writes N without calling isOffsetBetFullyMatched. In every
                        ' branch the cell and the ByRef flag receive the same letter.
                        If Not ref = "" Then
                            If isOffsetBetFullyMatched(ref) Then
                                wCellsT1(r + 1, col) = "Y"
                                offsetMatchedFlag = "Y"
                            Else
                                wCellsT1(r + 1, col) = "N"
                                offsetMatchedFlag = "N"
                            End If
                        Else
                            wCellsT1(r + 1, col) = "N"
                            offsetMatchedFlag = "N"
                        End If
                    End If
                    If tb.includeOffsetBetRefsInExcel Then
                        col = col + 1
                        ' Runs even when ref is empty; what goes in the cell then depends on
                        ' getTickOffsetBets.
                        wCellsT1(r + 1, col) = getTickOffsetBets(ref)
                    End If
                    If tb.includeAvgLastMatchedPriceInExcel Then
                        col = col + 1
                        ' averagePrices is keyed by the selectionId string. A selection with no
                        ' entry gets 0, not an empty cell.
                        If tb.refreshPricesObj.exchAPI.averagePrices.Contains(tb.BetsData.Rows(id)("selectionId").ToString) Then
                            wCellsT1(r + 1, col) = tb.refreshPricesObj.exchAPI.averagePrices(tb.BetsData.Rows(id)("selectionId").ToString)
                        Else
                            wCellsT1(r + 1, col) = 0
                        End If
                    End If
                    If tb.includeDogMFInExcel Then
                        col = col + 1
                        If Not IsNothing(tb.racingPostInfo) Then
                            ' Here the rating list is indexed by the sheet row r, unlike the other
                            ' columns, which use id.
                            wCellsT1(r + 1, col) = tb.racingPostInfo.dogRatings(r).rating
                        Else
                            wCellsT1(r + 1, col) = ""
                        End If
                    End If
                    If tb.includeSelecIdInExcel Then
                        col = col + 1
                        wCellsT1(r + 1, col) = tb.BetsData.Rows(id)("selectionId").ToString
                    End If
                    If tb.includeSilksURLInExcel Then
                        col = col + 1
                        wCellsT1(r + 1, col) = tb.silksURL(id)
                    End If
                    If tb.includeSilksDescInExcel Then
                        col = col + 1
                        wCellsT1(r + 1, col) = tb.silksDesc(id)
                    End If
                    If tb.includeLevelProfitInExcel Then
                        col = col + 1
                        If Not IsNothing(tb.refreshBetsObj) Then
                            Dim val As GreenUpBet = Nothing
                            ' greenUpBets is keyed by selectionId and SubMarket joined with an
                            ' underscore, the same key form the result column uses below.
                            Dim key As String = tb.BetsData.Rows(id)("selectionId").ToString & "_" & tb.BetsData.Rows(id)("SubMarket").ToString
                            If tb.refreshBetsObj.greenUpBets.ContainsKey(key) Then
                                val = tb.refreshBetsObj.greenUpBets(key)
                            End If
                            If Not IsNothing(val) Then
                                Dim futureToUse As Decimal
                                ' Writes the smaller of the two outcomes. For example, futureIfWin
                                ' 5.00 and futureIfLose -2.00 write -2.00. Equal values take
                                ' futureIfLose.
                                If val.futureIfWin < val.futureIfLose Then
                                    futureToUse = val.futureIfWin
                                Else
                                    futureToUse = val.futureIfLose
                                End If
                                wCellsT1(r + 1, col) = futureToUse
                            Else
                                wCellsT1(r + 1, col) = ""
                            End If
                        Else
                            wCellsT1(r + 1, col) = ""
                        End If
                    End If

                    ' Every branch of this block takes exactly six columns, in this order: sets,
                    ' games, points, server, incident and set scores. Blank cells fill the slots
                    ' when the event or player is absent, so the race status and result columns
                    ' stay in the same place. The event is looked up by the parent id of the
                    ' current market's event.
                    If tb.includeTennisScoresInExcel Then
                        If exchAPI.betfairTennisScores.availableEvents.ContainsKey(tb.currentMarketNode.bfEvent.parentId.ToString) Then
                            ' Holding scoresSync while reading the event's scores orders these
                            ' reads with any other code that locks the same object. Every column
                            ' write in this block happens inside the lock.
                            SyncLock exchAPI.betfairTennisScores.scoresSync
                                Dim tennisEvent As TennisEvent = exchAPI.betfairTennisScores.availableEvents(tb.currentMarketNode.bfEvent.parentId.ToString)
                                If tennisEvent.scores.ContainsKey(tb.BetsData.Rows(id)("selectionId").ToString) Then
                                    Dim tennisPlayerScoresObj As tennisPlayerScores = tennisEvent.scores(tb.BetsData.Rows(id)("selectionId").ToString)
                                    col = col + 1
                                    wCellsT1(r + 1, col) = tennisPlayerScoresObj.setsWon
                                    col = col + 1
                                    wCellsT1(r + 1, col) = tennisPlayerScoresObj.gamesWon
                                    col = col + 1
                                    ' A pointsWon of -1 is written as the text A; any other value
                                    ' is written as the number.
                                    If tennisPlayerScoresObj.pointsWon <> -1 Then
                                        wCellsT1(r + 1, col) = tennisPlayerScoresObj.pointsWon
                                    Else
                                        wCellsT1(r + 1, col) = "A"
                                    End If
                                    col = col + 1
                                    If tennisPlayerScoresObj.isServer Then
                                        wCellsT1(r + 1, col) = "Y"
                                    Else
                                        wCellsT1(r + 1, col) = "N"
                                    End If
                                    col = col + 1
                                    wCellsT1(r + 1, col) = tennisPlayerScoresObj.incident
                                    col = col + 1
                                    wCellsT1(r + 1, col) = tennisPlayerScoresObj.setScores
                                Else
                                    col = col + 1
                                    wCellsT1(r + 1, col) = ""
                                    col = col + 1
                                    wCellsT1(r + 1, col) = ""
                                    col = col + 1
                                    wCellsT1(r + 1, col) = ""
                                    col = col + 1
                                    wCellsT1(r + 1, col) = ""
                                    col = col + 1
                                    wCellsT1(r + 1, col) = ""
                                    col = col + 1
                                    wCellsT1(r + 1, col) = ""
                                End If
                            End SyncLock
                        Else
                            col = col + 1
                            wCellsT1(r + 1, col) = ""
                            col = col + 1
                            wCellsT1(r + 1, col) = ""
                            col = col + 1
                            wCellsT1(r + 1, col) = ""
                            col = col + 1
                            wCellsT1(r + 1, col) = ""
                            col = col + 1
                            wCellsT1(r + 1, col) = ""
                            col = col + 1
                            wCellsT1(r + 1, col) = ""
                        End If

                    End If

                    If tb.includeRaceStatusInExcel Then
                        col = col + 1
                        wCellsT1(r + 1, col) = tb.raceStatus
                    End If
                    If tb.includeResultInExcel Then
                        Dim key As String = tb.BetsData.Rows(id)("selectionId").ToString & "_" & tb.BetsData.Rows(id)("SubMarket").ToString
                        ' The lookup has no prior key check. A Nothing value writes an empty cell;
                        ' any exception goes to the Catch, and the whole row is rewritten on the
                        ' next pass.
                        Dim val As String = tb.refreshPricesObj.exchAPI.settledSelecIds(key)
                        col = col + 1
                        If Not IsNothing(val) Then
                            ' InStr returns the position of the match, so WINNER anywhere in the
                            ' settled text counts. Any other non-Nothing text writes LOSER.
                            If InStr(val, "WINNER") Then
                                wCellsT1(r + 1, col) = "WINNER"
                            Else
                                wCellsT1(r + 1, col) = "LOSER"
                            End If
                        Else
                            wCellsT1(r + 1, col) = ""
                        End If
                    End If
                End If
            Catch ex As Exception
                ' The exception is never rethrown. After the last allowed failure the method
                ' returns normally, so the caller cannot tell that the row may be only partly
                ' written.
                attempts = attempts + 1
                If attempts < 100 Then
                    Thread.Sleep(10)
                    retry = True
                End If
            End Try
        Loop Until retry = False
    End Sub

    ''' <summary>
    ''' Returns the named cell of the bets row as a string, or an empty string when the row index is
    ''' not below the current row count. Unlike updateSupplementaryData, this loop has no limit on
    ''' attempts: it retries every 10 ms for as long as the read keeps throwing.
    ''' </summary>
    Private Function getPricesGridItem(row As Int32, itemName As String) As String
        Dim val As String = ""
        Dim retry As Boolean
        Do
            retry = False
            ' The row count is checked again on each pass. If rows are removed while it is
            ' retrying, the next pass skips the read and the method returns an empty string.
            If tb.BetsData.Rows.Count > row Then
                Try
                    val = tb.BetsData.Rows(row)(itemName).ToString
                Catch ex As Exception
                    retry = True
                    Thread.Sleep(10)
                End Try
            End If
        Loop Until retry = False
        Return val
    End Function

End Class
