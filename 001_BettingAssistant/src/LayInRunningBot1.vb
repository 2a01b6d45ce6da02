''' <summary>
''' Lays runners in play: on each price update, when the back book percentage reaches bookPerc and
''' the market is in play and unsuspended, each untriggered runner with nonzero back odds at or
''' below maxOdds gets one lay bet. Placement records the bet reference per runner and starts a
''' FillOrKill, whose kill callback re-arms that runner. marketLoaded resets per-runner state, and
''' dispose detaches both handlers.
''' </summary>
Public Class LayInRunningBot1
    Private tb As betfairTabPage
    ''' <summary>
    ''' Per-row flags, indexed like BetsData rows, that block a repeat lay on a runner until its bet
    ''' is killed.
    ''' </summary>
    Private triggered() As Boolean
    Private refs() As Long
    Private bookPerc, maxOdds, killDelay, liability As Decimal

    Sub New(ByVal tb_ As betfairTabPage, ByVal bookPerc_ As Decimal, ByVal maxOdds_ As Decimal, _
            ByVal killDelay_ As Decimal, ByVal liability_ As Decimal)
        tb = tb_
        bookPerc = bookPerc_
        maxOdds = maxOdds_
        killDelay = killDelay_
        liability = liability_
        AddHandler tb.pricesDisplayUpdated, AddressOf pricesupdated
        AddHandler tb.marketLoaded, AddressOf marketLoaded
        ReDim triggered(tb.BetsData.Rows.Count - 1)
        ReDim refs(tb.BetsData.Rows.Count - 1)
    End Sub

    Private Sub pricesupdated()
        If tb.backBookPerc >= bookPerc Then
            Dim i As Integer
            Dim odds As Decimal

            For i = 0 To tb.BetsData.Rows.Count - 1

                odds = tb.getRealOdds(tb.BetsData.Rows(i)("Back Odds 1").ToString())

                If odds <> 0 And odds <= maxOdds And tb.marketInPlay And _
                    Not tb.marketSuspended And triggered(i) = False Then
                    triggered(i) = True

                    ' Stake is liability/(odds-1), so a winning runner costs about the liability:
                    ' liability 10 at odds 3 gives stake 5.
                    tb.backLaySelection("Lay bot", i, "L", odds.ToString(), _
                                        Math.Round(liability / (odds - 1), 2).ToString(), _
                                        False, True, False, True, True, False, False, -1D, -1, -1, _
                                        False, False, False, False, 0D, False, 0D, False, False, _
                                        AddressOf betPlaced, "", False, "", 0, False)
                End If

            Next
        End If
    End Sub

    Private Sub marketLoaded()
        ' Fresh arrays sized to the new row count clear all flags and references.
        ReDim triggered(tb.BetsData.Rows.Count - 1)
        ReDim refs(tb.BetsData.Rows.Count - 1)
    End Sub

    Private Sub betPlaced(ByVal ref As Long, ByVal selecId As Integer, _
                          ByVal avgPriceMatched As Decimal, ByVal sizeMatched As Decimal, _
                          resultCode As String, token As String, tabIndex As Integer)
        Dim i As Integer

        For i = 0 To tb.BetsData.Rows.Count - 1
            ' Selection ids are compared as strings, and only the first matching row stores the
            ' reference.
            If tb.BetsData.Rows(i)("selectionId").ToString() = selecId.ToString() Then
                refs(i) = ref
                Exit For
            End If
        Next

        ' killDelay is in seconds and is passed as milliseconds, so 2.5 becomes 2500.
        Dim killer As New FillOrKill(ref, tb.currentMarketId, tb.ausMarket, CInt(killDelay * 1000), _
                                     tb, False, 0, AddressOf betKilled)
    End Sub

    Private Sub betKilled(ByVal ref As Long, ByVal sizeMatched As Decimal)
        Dim i As Integer

        ' A reference not found here leaves every runner's flag unchanged.
        For i = 0 To refs.Length - 1
            If refs(i) = ref Then
                refs(i) = 0
                triggered(i) = False
                Exit For
            End If
        Next
    End Sub

    Sub dispose()
        RemoveHandler tb.pricesDisplayUpdated, AddressOf pricesupdated
        RemoveHandler tb.marketLoaded, AddressOf marketLoaded
    End Sub
End Class
