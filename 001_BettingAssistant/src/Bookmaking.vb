' Works out and places a set of back or lay bets across every runner of the market on the main
' form's selected tab, so that each outcome returns the same profit. refreshPrices copies
' selection names and best prices from the tab's BetsData into BookGrid. calcBackStakes or
' calcLayStakes then step those prices tick by tick until the book percentage meets the BetPerc
' target. They size the stakes, pass the included rows to the matching dutching routine and finish
' with a profit and loss for each outcome. BookGrid row i is treated as BetsData row i throughout,
' including when bets are placed.
Imports System.Windows.Forms

Public Class Bookmaking

    ''' <summary>
    ''' Sum of 1/odds as a fraction, not a percentage, so the "0.00%" format scales it for display:
    ''' odds 2 and 4 give 0.75, shown as 75.00%.
    ''' </summary>
    Private bookPerc As Decimal

    Private Sub Bookmaking_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Icon = appIcon

        refreshPrices()

    End Sub

    ''' <summary>
    ''' True until the first refreshPrices pass. That pass clears the grid, adds one row per
    ''' BetsData row and ticks Include; later refreshes overwrite those rows in place and keep the
    ''' user's Include choices.
    ''' </summary>
    Private initialise As Boolean = True


    ''' <summary>
    ''' Exceptions are swallowed here, so a failed refresh leaves the grid as it was.
    ''' </summary>
    Private Sub refreshPrices()

        Try
            ' The form always reads from whichever tab is selected on MainForm at the moment of
            ' the call, not a tab captured on load.
            Dim tp As betfairTabPage = MainForm.TabControl1.SelectedTab
            Dim ctr As Integer, backOdds As Decimal
            Dim good As Boolean = True

            bookPerc = 0

            ' Later passes index existing rows by ctr without adding any, so BetsData must still
            ' have no more rows than the grid.
            If initialise Then BookGrid.Rows.Clear()

            For ctr = 0 To tp.BetsData.Rows.Count - 1

                If initialise Then BookGrid.Rows.Add()

                BookGrid.Rows(ctr).Cells("Selection").Value = tp.BetsData.Rows(ctr)("Selection")

                If BackRadio.Checked Then
                    backOdds = tp.getOdds(tp.BetsData.Rows(ctr)("Back Odds 1").ToString)
                Else
                    backOdds = tp.getOdds(tp.BetsData.Rows(ctr)("Lay Odds 1").ToString)
                End If
                BookGrid.Rows(ctr).Cells("BestBackOdds").Value = backOdds

                ' A Decimal converts to Boolean as nonzero, so a zero or unreadable price skips
                ' the percentage and stops the header total from being updated.
                If backOdds Then

                    BookGrid.Rows(ctr).Cells("BestBackPerc").Value = Format(1 / backOdds, "0.00%")
                    bookPerc += 1 / backOdds
                Else
                    good = False
                End If

                If initialise Then BookGrid.Rows(ctr).Cells("Include").Value = True

            Next

            If good Then
                BookGrid.Columns("BestBackPerc").HeaderText = Format(bookPerc, "0.00%")
            End If

            ' Cleared before the stake calculation so a re-entrant refresh does not rebuild the
            ' rows.
            initialise = False

            If BackRadio.Checked Then
                calcBackStakes(True)
            Else
                calcLayStakes(True)
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns the book in percent over every grid row, included or not, using ReqBackOdds: odds 2
    ''' and 4 give 50 + 25 = 75. A blank or zero cell makes the Decimal division throw, which the
    ''' stake routines catch.
    ''' </summary>
    Private Function calcBookPerc() As Decimal

        Dim ctr As Integer
        Dim backPrice As Decimal
        Dim totalBookPerc As Decimal

        totalBookPerc = 0

        For ctr = 0 To BookGrid.Rows.Count - 1


            backPrice = Val(BookGrid.Rows(ctr).Cells("ReqBackOdds").Value)

            totalBookPerc += (1 / backPrice) * 100

        Next

        calcBookPerc = totalBookPerc

    End Function

    ''' <summary>
    ''' Used after a failed stake calculation so no stale amounts remain to be placed.
    ''' </summary>
    Private Sub clearStakes()
        Dim ctr As Integer
        For ctr = 0 To BookGrid.Rows.Count - 1
            BookGrid.Rows(ctr).Cells("Stake").Value = "0.00"
        Next
    End Sub

    ''' <summary>
    ''' When adjust is True, prices restart from the best available and are lengthened until the
    ''' book is at or below BetPerc. When it is False, the prices already in ReqBackOdds, as set by
    ''' Button3, are used unchanged.
    ''' </summary>
    Private Sub calcBackStakes(adjust As Boolean)

        Try

            Dim ctr As Integer
            Dim backOdds As Decimal
            Dim allocatedPerc As Decimal
            Dim requiredPerc As Decimal
            Dim stakeAmount As Decimal
            Dim profitAmount As Decimal
            Dim profitCover As Decimal

            Dim tp As betfairTabPage = MainForm.TabControl1.SelectedTab

            ' Backing needs a book under 100, otherwise allocatedPerc below would be zero or
            ' negative.
            If getVal(BetPerc.Text) >= 100 Then
                MsgBox("Required book % must be below 100%")
                Exit Sub
            End If

            If adjust Then

                For ctr = 0 To BookGrid.Rows.Count - 1
                    BookGrid.Rows(ctr).Cells("ReqBackOdds").Value = BookGrid.Rows(ctr).Cells("BestBackOdds").Value
                Next

                Dim lastBook As Decimal = -1
                Do
                    ' Each pass lengthens rows one tick at a time from the last row upwards and
                    ' stops at the first row that brings the book within target.
                    For ctr = BookGrid.Rows.Count - 1 To 0 Step -1
                        backOdds = Val(BookGrid.Rows(ctr).Cells("ReqBackOdds").Value)
                        backOdds = getNextOdds(backOdds, False, False)
                        BookGrid.Rows(ctr).Cells("ReqBackOdds").Value = backOdds
                        If calcBookPerc() <= Val(BetPerc.Text) Then
                            Exit For
                        End If
                    Next
                    ' A pass that leaves the book unchanged means no row can move any further.
                    Dim book As Decimal = calcBookPerc()
                    If book = lastBook Then Exit Do
                    lastBook = book
                Loop Until calcBookPerc() <= Val(BetPerc.Text)
            End If


            ' The margin left for profit. Odds 2 and 4 give a book of 75, so 25 is allocated.
            allocatedPerc = (100 - calcBookPerc())

            For ctr = 0 To BookGrid.Rows.Count - 1

                backOdds = Val(BookGrid.Rows(ctr).Cells("ReqBackOdds").Value)

                requiredPerc = (1 / backOdds) * 100

                BookGrid.Rows(ctr).Cells("ReqBackPerc").Value = Format(requiredPerc, "0.00") & "%"
                profitCover += requiredPerc

                requiredPerc = (1 / backOdds) * 100

                ' Stake is profit times the row's share divided by the margin. With odds 2 and 4
                ' and a profit of 10, that gives 10×50/25 = 20 and 10×25/25 = 10, and either
                ' winner returns 10 net of the other stake.
                stakeAmount = Math.Round((CDec(Val(ProfitReq.Text)) * requiredPerc) / allocatedPerc, 2)

                BookGrid.Rows(ctr).Cells("Stake").Value = stakeAmount
                profitAmount = (stakeAmount * (backOdds - 1))
                BookGrid.Rows(ctr).Cells("Profit").Value = Math.Round(profitAmount, 2)

            Next

            BookGrid.Columns("ReqBackPerc").HeaderText = Format(profitCover, "0.00") & "%"

            ' Overwrites the stakes of included rows, and zeroes excluded ones, when two or more
            ' rows are included. The stakes above only remain when one row or none is included.
            calculateDutchBackStakes()

            ' Runs last because it recomputes Profit from whatever stakes the dutching step left.
            calcBackProfitAndLoss()

        Catch ex As Exception
            clearStakes()
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Dutches the profit across the included rows only. The stake for row i is profit × (product
    ''' of the other odds) / (product of all odds − sum of those products). For odds 2 and 3 with
    ''' profit 10: product 6, sum 3 + 2 = 5, so the stakes are 30 and 20. Either winner returns 60 −
    ''' 50 = 10. With fewer than two included rows it zeroes excluded rows and exits, keeping the
    ''' stakes from calcBackStakes on the rest.
    ''' </summary>
    Private Sub calculateDutchBackStakes()

        Dim numToInclude As Byte
        Dim ctr As Integer
        Dim ctr2 As Byte
        Dim secondCtr As Byte
        Dim tickCount As Integer = BookGrid.Rows.Count

        numToInclude = 0

        For ctr = 0 To tickCount - 1
            If BookGrid.Rows(ctr).Cells("Include").Value Then
                numToInclude += 1
            End If
        Next

        ' With fewer than two included rows, the product-based formula has nothing to balance, so
        ' only excluded rows are zeroed.
        If numToInclude <= 1 Then
            For ctr = 0 To tickCount - 1
                If Not BookGrid.Rows(ctr).Cells("Include").Value Then BookGrid.Rows(ctr).Cells("Stake").Value = "0.00"
            Next
            Exit Sub
        End If

        ' The arrays are 1-based here; index 0 is allocated but never used.
        Dim odds(numToInclude) As Decimal
        Dim liability(numToInclude) As Decimal
        Dim winnings(numToInclude) As Decimal
        Dim required(numToInclude) As Decimal
        Dim prodOdds As Decimal
        Dim temp As Decimal
        Dim sum As Decimal

        ctr2 = 0

        For ctr = 0 To tickCount - 1
            If BookGrid.Rows(ctr).Cells("Include").Value Then
                ctr2 += 1
                odds(ctr2) = BookGrid.Rows(ctr).Cells("ReqBackOdds").Value

            End If
        Next

        prodOdds = odds(1)
        For ctr = 2 To numToInclude
            prodOdds *= odds(ctr)
        Next
        sum = 0

        For ctr = 1 To numToInclude
            temp = 0
            For secondCtr = 1 To numToInclude
                If secondCtr <> ctr Then
                    ' A zero temp marks the first factor, so the product of the other odds starts
                    ' from that value rather than from zero.
                    If temp = 0 Then
                        temp = odds(secondCtr)
                    Else
                        temp *= odds(secondCtr)
                    End If
                End If
            Next
            sum += temp
            winnings(ctr) = temp * getVal(ProfitReq.Text)
        Next

        For ctr = 1 To numToInclude

            required(ctr) = Math.Round(winnings(ctr) / (prodOdds - sum), 2)

        Next


        ctr2 = 0
        temp = 0
        For ctr = 0 To tickCount - 1
            If BookGrid.Rows(ctr).Cells("Include").Value Then
                ctr2 += 1
                BookGrid.Rows(ctr).Cells("Stake").Value = Format(required(ctr2), "0.00")
                temp += required(ctr2)
            Else
                BookGrid.Rows(ctr).Cells("Stake").Value = "0.00"
            End If
        Next

    End Sub

    ''' <summary>
    ''' Lay version of the dutching formula, dividing by (sum − product). That divisor is positive
    ''' only when the book is over 100, because sum/product equals Σ1/odds. With odds 1.5 and 2 and
    ''' a profit of 10: product 3, sum 3.5, divisor 0.5, so the stakes are 20/0.5 = 40 and 15/0.5 =
    ''' 30. Either outcome nets 10.
    ''' </summary>
    Private Sub calculateDutchLayStakes()

        Dim numToInclude As Byte
        Dim ctr As Integer
        Dim ctr2 As Byte
        Dim secondCtr As Byte
        Dim tickCount As Integer = BookGrid.Rows.Count

        numToInclude = 0

        For ctr = 0 To tickCount - 1
            If BookGrid.Rows(ctr).Cells("Include").Value Then
                numToInclude += 1
            End If
        Next

        If numToInclude <= 1 Then
            For ctr = 0 To tickCount - 1
                If Not BookGrid.Rows(ctr).Cells("Include").Value Then BookGrid.Rows(ctr).Cells("Stake").Value = "0.00"
            Next
            Exit Sub
        End If

        Dim odds(numToInclude) As Decimal
        Dim liability(numToInclude) As Decimal
        Dim winnings(numToInclude) As Decimal
        Dim required(numToInclude) As Decimal
        Dim prodOdds As Decimal
        Dim temp As Decimal
        Dim sum As Decimal

        ctr2 = 0

        For ctr = 0 To tickCount - 1
            If BookGrid.Rows(ctr).Cells("Include").Value Then
                ctr2 += 1
                ' ReqBackOdds holds the lay prices in lay mode; the column name is shared by both
                ' modes.
                odds(ctr2) = BookGrid.Rows(ctr).Cells("ReqBackOdds").Value

            End If
        Next

        prodOdds = odds(1)
        For ctr = 2 To numToInclude
            prodOdds *= odds(ctr)
        Next
        sum = 0

        For ctr = 1 To numToInclude
            temp = 0
            For secondCtr = 1 To numToInclude
                If secondCtr <> ctr Then
                    If temp = 0 Then
                        temp = odds(secondCtr)
                    Else
                        temp *= odds(secondCtr)
                    End If
                End If
            Next
            sum += temp
            winnings(ctr) = temp * getVal(ProfitReq.Text)
        Next

        For ctr = 1 To numToInclude

            required(ctr) = Math.Round(winnings(ctr) / (sum - prodOdds), 2)

        Next

        ctr2 = 0
        temp = 0
        For ctr = 0 To tickCount - 1
            If BookGrid.Rows(ctr).Cells("Include").Value Then
                ctr2 += 1
                BookGrid.Rows(ctr).Cells("Stake").Value = Format(required(ctr2), "0.00")
                temp += required(ctr2)
            Else
                BookGrid.Rows(ctr).Cells("Stake").Value = "0.00"
            End If
        Next

    End Sub

    ''' <summary>
    ''' Mirrors calcBackStakes for laying. Prices are shortened with getPrevOdds until the book
    ''' reaches at least BetPerc.
    ''' </summary>
    Private Sub calcLayStakes(adjust As Boolean)
        Try
            Dim ctr As Integer
            Dim backOdds As Decimal
            Dim allocatedPerc As Decimal
            Dim requiredPerc As Decimal
            Dim stakeAmount As Decimal
            Dim profitAmount As Decimal
            Dim profitCover As Decimal

            Dim tp As betfairTabPage = MainForm.TabControl1.SelectedTab

            ' Laying needs a book over 100, which keeps the divisor in calculateDutchLayStakes
            ' positive.
            If getVal(BetPerc.Text) <= 100 Then
                MsgBox("Required book % must be above 100%")
                Exit Sub
            End If


            If adjust Then

                For ctr = 0 To BookGrid.Rows.Count - 1
                    BookGrid.Rows(ctr).Cells("ReqBackOdds").Value = BookGrid.Rows(ctr).Cells("BestBackOdds").Value
                Next

                Dim lastBook As Decimal = -1
                Do
                    For ctr = BookGrid.Rows.Count - 1 To 0 Step -1
                        backOdds = Val(BookGrid.Rows(ctr).Cells("ReqBackOdds").Value)
                        backOdds = getPrevOdds(backOdds, False, False)
                        BookGrid.Rows(ctr).Cells("ReqBackOdds").Value = backOdds
                        If calcBookPerc() >= Val(BetPerc.Text) Then
                            Exit For
                        End If
                    Next
                    ' A pass that leaves the book unchanged means no row can move any further.
                    Dim book As Decimal = calcBookPerc()
                    If book = lastBook Then Exit Do
                    lastBook = book
                Loop Until calcBookPerc() >= Val(BetPerc.Text)
            End If


            ' Negative in lay mode, so these preliminary stakes come out negative: odds 1.5 and 2
            ' with a profit of 10 give −40 and −30. They only become positive when
            ' calculateDutchLayStakes overwrites two or more included rows.
            allocatedPerc = (100 - calcBookPerc())

            For ctr = 0 To BookGrid.Rows.Count - 1

                backOdds = Val(BookGrid.Rows(ctr).Cells("ReqBackOdds").Value)

                requiredPerc = (1 / backOdds) * 100

                BookGrid.Rows(ctr).Cells("ReqBackPerc").Value = Format(requiredPerc, "0.00") & "%"
                profitCover += requiredPerc

                requiredPerc = (1 / backOdds) * 100

                stakeAmount = Math.Round((CDec(Val(ProfitReq.Text)) * requiredPerc) / allocatedPerc, 2)

                BookGrid.Rows(ctr).Cells("Stake").Value = stakeAmount
                ' In lay mode this column is headed Liability, as stake × (odds − 1).
                profitAmount = (stakeAmount * (backOdds - 1))
                BookGrid.Rows(ctr).Cells("Profit").Value = Math.Round(profitAmount, 2)

            Next

            BookGrid.Columns("ReqBackPerc").HeaderText = Format(profitCover, "0.00") & "%"

            calculateDutchLayStakes()
            calcLayProfitAndLoss()

        Catch ex As Exception
            clearStakes()
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' For each row, the net result if that selection wins: its profit minus the stakes lost on all
    ''' other rows. Stakes of 30 at 2 and 20 at 3 give 30 − 20 = 10 and 40 − 30 = 10.
    ''' </summary>
    Private Sub calcBackProfitAndLoss()

        Dim ctr As Integer
        Dim stakeAmount As Decimal
        Dim totalStake As Decimal
        Dim backOdds As Decimal
        Dim profitAmount As Decimal

        ' The total includes every row, so excluded rows count only through the zero stakes the
        ' dutching step gives them.
        For ctr = 0 To BookGrid.Rows.Count - 1
            stakeAmount = Val(BookGrid.Rows(ctr).Cells("Stake").Value)
            totalStake += stakeAmount
        Next

        For ctr = 0 To BookGrid.Rows.Count - 1

            backOdds = Val(BookGrid.Rows(ctr).Cells("ReqBackOdds").Value)

            stakeAmount = Val(BookGrid.Rows(ctr).Cells("Stake").Value)
            BookGrid.Rows(ctr).Cells("Profit").Value = Math.Round(stakeAmount * (backOdds - 1), 2)
            stakeAmount = Val(BookGrid.Rows(ctr).Cells("Stake").Value)
            profitAmount = Val(BookGrid.Rows(ctr).Cells("Profit").Value)
            BookGrid.Rows(ctr).Cells("ProfitAndLoss").Value = Format$(profitAmount - (totalStake - stakeAmount), "0.00")

        Next


    End Sub

    ''' <summary>
    ''' For each row, the net result if that selection wins a lay book: the other rows' stakes are
    ''' kept and this row's liability is paid. Stakes of 40 at 1.5 and 30 at 2 give 70 − 40 − 20 =
    ''' 10.
    ''' </summary>
    Private Sub calcLayProfitAndLoss()

        Dim ctr As Integer
        Dim stakeAmount As Decimal
        Dim totalStake As Decimal
        Dim backOdds As Decimal
        Dim profitAmount As Decimal

        For ctr = 0 To BookGrid.Rows.Count - 1
            stakeAmount = Val(BookGrid.Rows(ctr).Cells("Stake").Value)
            totalStake += stakeAmount
        Next

        For ctr = 0 To BookGrid.Rows.Count - 1

            backOdds = Val(BookGrid.Rows(ctr).Cells("ReqBackOdds").Value)

            stakeAmount = Val(BookGrid.Rows(ctr).Cells("Stake").Value)
            BookGrid.Rows(ctr).Cells("Profit").Value = Math.Round(stakeAmount * (backOdds - 1), 2)
            stakeAmount = Val(BookGrid.Rows(ctr).Cells("Stake").Value)
            profitAmount = Val(BookGrid.Rows(ctr).Cells("Profit").Value)
            BookGrid.Rows(ctr).Cells("ProfitAndLoss").Value = Format$(totalStake - stakeAmount - profitAmount, "0.00")

        Next


    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        refreshPrices()
    End Sub

    ''' <summary>
    ''' Builds one order for the BetsData row with the same index as the grid row, taking market and
    ''' selection identifiers from that row. It sends the order only when the stake is nonzero.
    ''' </summary>
    Private Sub backLaySelection(id As Integer, bidType As String, odds As String, Stake As String)

        Dim tab As betfairTabPage = MainForm.TabControl1.SelectedTab

        Dim betObject As PlaceBets = New PlaceBets

        betObject.tabPage = tab
        betObject.id = id
        betObject.bidType = bidType
        betObject.odds = odds
        betObject.stake = Stake
        betObject.closeTrade = False
        betObject.tickTrade = False
        betObject.ausMarket = False
        betObject.marketId = tab.BetsData.Rows(id)("MarketId")
        betObject.selecIds = tab.BetsData.Rows(id)("SelectionId")
        betObject.selection = tab.BetsData.Rows(id)("Selection")
        betObject.marketType = tab.BetsData.Rows(id)("MarketType")
        betObject.betsManDataRowCount = tab.BetsManData.Rows.Count
        betObject.betsDataRowCount = tab.BetsData.Rows.Count
        betObject.tickOffsetValue = 0

        betObject.fillKillCheckBoxChecked = False
        betObject.fillKillDelayValue = 0
        betObject.stopLoss = 0

        ' An empty SubMarket is stored as an empty string; any other value is copied across.
        If tab.BetsData.Rows(id)("SubMarket") <> "" Then
            betObject.subMarket = tab.BetsData.Rows(id)("SubMarket")
        Else
            betObject.subMarket = ""
        End If

        betObject.tradingMode = False

        If betObject.stake <> 0 Then
            betObject.backLaySelection()
        End If

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If BackRadio.Checked Then
            backAll()
        Else
            layAll()
        End If

    End Sub

    ''' <summary>
    ''' Places a back bet at ReqBackOdds for each row with a positive stake and odds under 1000.
    ''' Rows failing either test are skipped silently.
    ''' </summary>
    Private Sub backAll()
        Dim ctr As Integer
        For ctr = 0 To BookGrid.Rows.Count - 1
            If Val(BookGrid.Rows(ctr).Cells("Stake").Value) > 0 And Val(BookGrid.Rows(ctr).Cells("ReqBackOdds").Value) < 1000 Then
                backLaySelection(ctr, "B", BookGrid.Rows(ctr).Cells("ReqBackOdds").Value, BookGrid.Rows(ctr).Cells("Stake").Value)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Places a lay bet for each row with a positive stake and odds above 1.01.
    ''' </summary>
    Private Sub layAll()
        Dim ctr As Integer
        For ctr = 0 To BookGrid.Rows.Count - 1
            If Val(BookGrid.Rows(ctr).Cells("Stake").Value) > 0 And Val(BookGrid.Rows(ctr).Cells("ReqBackOdds").Value) > 1.01 Then
                backLaySelection(ctr, "L", BookGrid.Rows(ctr).Cells("ReqBackOdds").Value, BookGrid.Rows(ctr).Cells("Stake").Value)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Clicking the first column toggles its value; header clicks have RowIndex −1 and are ignored.
    ''' Any click, including on other cells, resets and re-steps the prices.
    ''' </summary>
    Private Sub BookGrid_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles BookGrid.CellClick
        If e.ColumnIndex = 0 AndAlso e.RowIndex >= 0 Then
            BookGrid.Rows(e.RowIndex).Cells(0).Value = Not BookGrid.Rows(e.RowIndex).Cells(0).Value
        End If

        If BackRadio.Checked Then
            calcBackStakes(True)
        Else
            calcLayStakes(True)
        End If


    End Sub

    Private Sub BackRadio_CheckedChanged(sender As Object, e As EventArgs) Handles BackRadio.CheckedChanged
        Try
            If BackRadio.Checked Then
                ' Moves the target below 100 so calcBackStakes passes its guard instead of showing
                ' the message.
                If Val(BetPerc.Text) >= 100 Then BetPerc.Text = "99"
                refreshPrices()
                ' refreshPrices has already run calcBackStakes, so this repeats the same
                ' calculation.
                calcBackStakes(True)
                BookGrid.Columns(7).HeaderText = "Profit"
                Button3.Text = "Apply lay odds"
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub LayRadio_CheckedChanged(sender As Object, e As EventArgs) Handles LayRadio.CheckedChanged
        Try

            If LayRadio.Checked Then
                ' Moves the target above 100 so calcLayStakes passes its guard.
                If Val(BetPerc.Text) <= 100 Then BetPerc.Text = "101"
                refreshPrices()
                calcLayStakes(True)
                BookGrid.Columns(7).HeaderText = "Liability"
                Button3.Text = "Apply back odds"
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Loads the opposite side's best prices, lay prices when backing and back prices when laying,
    ''' into ReqBackOdds. It then recalculates with adjust False so those prices are neither reset
    ''' nor stepped.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

        Dim tp As betfairTabPage = MainForm.TabControl1.SelectedTab
        Dim ctr As Integer

        For ctr = 0 To BookGrid.Rows.Count - 1
            If BackRadio.Checked Then
                BookGrid.Rows(ctr).Cells("ReqBackOdds").Value = tp.getOdds(tp.BetsData.Rows(ctr)("Lay Odds 1".ToString))
            Else
                BookGrid.Rows(ctr).Cells("ReqBackOdds").Value = tp.getOdds(tp.BetsData.Rows(ctr)("Back Odds 1").ToString)
            End If
        Next

        If BackRadio.Checked Then
            calcBackStakes(False)
        Else
            calcLayStakes(False)
        End If

    End Sub
End Class
