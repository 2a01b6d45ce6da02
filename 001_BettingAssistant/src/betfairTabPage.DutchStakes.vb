' Fills the Back Stake or Lay Stake column of the BetsData grid so that a dutch across the rows
' ticked Dutch either meets a target or spends a fixed amount, then updates the dutch bet button
' with the result. calculateDutchStakes picks the back or lay routine from dutchBackRadio. Each
' routine first derives stakes from the odds, then calls calculateDutchPL repeatedly to refill
' dutchPL with per-runner outcomes and refine the stakes against them. The input amount comes from
' dutchProfitInput and the mode from dutchProfit, both read from the parent tab page when there is
' one. Rows flagged in dutchHedge are bisected towards a zero outcome before the other stakes are
' rescaled, and an exception raised once the button is chosen leaves it disabled with a
' not-possible caption.
Imports Microsoft.Win32
Imports System.Math
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Mail
Imports System.Net.Mime
Imports System.Net.Http
Imports System.Data.OleDb

Partial Public Class betfairTabPage
    Inherits TabPage


    ''' <summary>
    ''' Computes back stakes for the ticked Dutch rows. With dutchProfit set, the input is a profit
    ''' to win whichever of them wins; otherwise it is a total to spread over them. Rows marked
    ''' Reverse bet are priced from Lay Odds 1 instead of Back Odds 1, here and in every later read
    ''' of their odds.
    ''' </summary>
    Private Sub calculateDutchBackStakes()
        Dim btn As Button = Nothing
        Try
            'calculate odds

            Dim numrows As Integer = BetsData.Rows.Count
            Dim dutchSelections As Integer
            Dim i As Integer
            Dim j1 As Byte
            Dim R1 As Double, R2 As Double, R3 As Double
            Dim highestBackOdds As Decimal, totalLiability As Decimal
            Dim lastProfit2 As Double
            Dim backStake As Decimal, liability As Decimal
            Dim profitPerc As Decimal

            Dim j As Integer
            Dim betslipPointer As betfairTabPage
            Dim tempCurrentLayoutRow As Integer

            ' The target, the mode and the selected layout row live on the parent tab page when
            ' this page has one, so every read of them goes through betslipPointer.
            If IsNothing(parentTabPage) Then
                betslipPointer = Me
                tempCurrentLayoutRow = selectedLayoutRow
            Else
                betslipPointer = parentTabPage
                tempCurrentLayoutRow = parentTabPage.selectedLayoutRow
            End If

            ' Only the page whose layoutRow is the selected one recalculates; any other page
            ' leaves its grid and the button untouched.
            If layoutRow <> tempCurrentLayoutRow Then Exit Sub

            dutchSelections = 0
            totalLiability = 0

            'calculate dutch selections
            For i = 0 To numrows - 1
                If BetsData.Rows(i).Item("Dutch") Then
                    dutchSelections = dutchSelections + 1
                    If Not BetsData.Rows(i).Item("Reverse bet") Then
                        totalLiability = totalLiability + 1 / getOdds(BetsData.Rows(i).Item("Back Odds 1").ToString)
                    Else
                        totalLiability = totalLiability + 1 / getOdds(BetsData.Rows(i).Item("Lay Odds 1").ToString)
                    End If
                End If
            Next i

            ' Row 0 uses this page's own button; any other selected row uses the parent's button.
            If tempCurrentLayoutRow = 0 Then
                btn = PlaceDutchBetButton
            Else
                btn = parentTabPage.PlaceDutchBetButton
            End If
            ' With only one ticked row or none there is no dutch, so the button gets its plain
            ' disabled caption.
            If dutchSelections > 1 Then
                If betslipPointer.dutchProfit Then
                    Dim highestOdds(), moneyAvailable() As Decimal
                    Dim backPayout() As Double
                    Dim dutchStakes() As Decimal

                    ' ReDim n gives indexes 0 to n; these arrays are used from 1 to n, and slot 0
                    ' stays unused.
                    ReDim highestOdds(dutchSelections)
                    ReDim moneyAvailable(dutchSelections)
                    ReDim backPayout(dutchSelections)
                    ReDim dutchStakes(dutchSelections)
                    j1 = 0
                    ' Collects the odds of the Dutch rows, in grid order, into slots 1..n and
                    ' clears dutchPL for every row. The later loop hands the stakes back out by
                    ' the same j1 counter, so both loops must walk the rows in the same order.
                    For i = 0 To numrows - 1
                        dutchPL(i) = 0
                        If BetsData.Rows(i).Item("Dutch") Then
                            j1 = j1 + 1
                            If Not BetsData.Rows(i).Item("Reverse bet") Then
                                highestOdds(j1) = getOdds(BetsData.Rows(i).Item("Back Odds 1").ToString)
                                moneyAvailable(j1) = getMoneyAvailable(BetsData.Rows(i).Item("Back Odds 1").ToString)
                            Else
                                highestOdds(j1) = getOdds(BetsData.Rows(i).Item("Lay Odds 1").ToString)
                                moneyAvailable(j1) = getMoneyAvailable(BetsData.Rows(i).Item("Lay Odds 1").ToString)

                            End If
                        End If
                    Next i
                    ' R3 is the product of all the odds. Each R2 is the product of every odds
                    ' except selection i's, and R1 sums those R2 values. Stake i = R2 * target /
                    ' (R3 - R1), which equals target / (odds i * (1 - book)), so every winner
                    ' returns the same profit. Example: odds 2 and 4 with target 10 give R3 = 8
                    ' and R1 = 4 + 2 = 6, so the stakes are 4*10/2 = 20 and 2*10/2 = 10. The total
                    ' staked is 30, and either winner pays 40.
                    R3 = highestOdds(1)
                    For j = 2 To dutchSelections
                        R3 = R3 * highestOdds(j)
                    Next j
                    R1 = 0
                    For i = 1 To dutchSelections
                        R2 = 0
                        For j = 1 To dutchSelections
                            If j <> i Then
                                If R2 = 0 Then
                                    R2 = highestOdds(j)
                                Else
                                    R2 = R2 * highestOdds(j)
                                End If
                            End If
                        Next j
                        R1 = R1 + R2
                        backPayout(i) = R2 * getVal(betslipPointer.dutchProfitInput.Text)
                    Next i
                    ' A book of 100% or more makes R3 - R1 zero or negative. A negative value
                    ' gives stakes that are not positive. Zero gives an infinite quotient that
                    ' cannot be stored as a Decimal, which sends control to the catch.
                    dutchOK = True
                    For i = 1 To dutchSelections
                        dutchStakes(i) = Round(backPayout(i) / (R3 - R1), 2)
                        ' A stake under the session minimum on a selection priced at exactly 1000
                        ' marks the dutch as not possible.
                        If dutchStakes(i) < sessMinStake And highestOdds(i) = 1000 Then dutchOK = False
                    Next i
                    btn.Enabled = dutchOK
                    If dutchOK = False Then
                        btn.Text = "Dutch bet"
                        btn.BackColor = Color.LightGray
                    End If
                    ' Writes the stakes back using the same j1 counter, and a stake of zero or
                    ' less clears its cell. lastProfit2 sums the stakes, so it holds the total
                    ' outlay. A total of zero or less marks the dutch as not possible.
                    j1 = 0
                    lastProfit2 = 0
                    For i = 0 To numrows - 1
                        If BetsData.Rows(i).Item("Dutch") Then
                            j1 = j1 + 1
                            If dutchStakes(j1) > 0 Then
                                If j1 = 1 Then
                                    If Not BetsData.Rows(i).Item("Reverse bet") Then
                                        liability = dutchStakes(j1) * (getOdds(BetsData.Rows(i).Item("Back Odds 1").ToString) - 1)
                                    Else
                                        liability = dutchStakes(j1) * (getOdds(BetsData.Rows(i).Item("Lay Odds 1").ToString) - 1)
                                    End If
                                End If
                                BetsData.Rows(i).Item("Back Stake") = Format(dutchStakes(j1), "0.00")
                            Else
                                BetsData.Rows(i).Item("Back Stake") = ""
                            End If
                            lastProfit2 = lastProfit2 + dutchStakes(j1)
                        End If
                    Next i
                    If lastProfit2 <= 0 Then
                        dutchOK = False
                    End If
                Else
                    ' Fixed-total mode: each stake is the input times that row's share of the
                    ' book, (1/odds) / book. Example: odds 2 and 4 with input 30 give a book of
                    ' 0.75 and stakes of 0.5/0.75*30 = 20 and 0.25/0.75*30 = 10, which return 40
                    ' whichever wins.
                    lastProfit2 = 0
                    dutchOK = True
                    profitPerc = 1 / totalLiability
                    ' The book is summed again row by row. Once the running sum reaches 1, that
                    ' row and every later Dutch row get an empty stake, and the dutch is marked
                    ' not possible.
                    totalLiability = 0
                    j1 = 0
                    For i = 0 To numrows - 1
                        If BetsData.Rows(i).Item("Dutch") Then
                            j1 = j1 + 1
                            If Not BetsData.Rows(i).Item("Reverse bet") Then
                                totalLiability = totalLiability + 1 / getOdds(BetsData.Rows(i).Item("Back Odds 1").ToString)
                            Else
                                totalLiability = totalLiability + 1 / getOdds(BetsData.Rows(i).Item("Lay Odds 1").ToString)
                            End If
                            If totalLiability < 1 Then
                                If Not BetsData.Rows(i).Item("Reverse bet") Then
                                    backStake = Round(1 / getOdds(BetsData.Rows(i).Item("Back Odds 1").ToString) * profitPerc * getVal(betslipPointer.dutchProfitInput.Text), 2)
                                Else
                                    backStake = Round(1 / getOdds(BetsData.Rows(i).Item("Lay Odds 1").ToString) * profitPerc * getVal(betslipPointer.dutchProfitInput.Text), 2)
                                End If
                                If j1 = 1 Then
                                    If Not BetsData.Rows(i).Item("Reverse bet") Then
                                        highestBackOdds = getOdds(BetsData.Rows(i).Item("Back Odds 1").ToString)
                                    Else
                                        highestBackOdds = getOdds(BetsData.Rows(i).Item("Lay Odds 1").ToString)
                                    End If
                                    liability = backStake * (highestBackOdds - 1)
                                End If
                                BetsData.Rows(i).Item("Back Stake") = backStake
                                lastProfit2 = lastProfit2 + backStake
                            Else
                                dutchOK = False
                                BetsData.Rows(i).Item("Back Stake") = ""
                            End If
                        End If
                    Next i
                End If
                ' Refinement stage: it works on the grid's stake cells and on dutchPL, which each
                ' call to calculateDutchPL refills from the current stakes.
                If dutchOK Then
                    Dim dutchBackStakes(BetsData.Rows.Count - 1) As String

                    Dim j2 As Integer
                    Dim changed As Boolean
                    Dim scale, lowestProfit, lowestLoss As Decimal
                    Dim adjusted As Boolean
                    Dim finished As Boolean
                    calculateDutchPL()
                    changed = False

                    ' These are the bisection bounds for the divisor applied to hedge rows. The
                    ' divisor starts at 1000 - (1000 - 1)/2 = 500.5, and each pass halves the gap
                    ' between the bounds.
                    lowestProfit = 1
                    lowestLoss = 1000
                    adjusted = False
                    j2 = 0
                    ' Takes a snapshot of every row's stake text, Dutch or not, so each pass
                    ' restarts from the same stakes and only the divisor changes.
                    For i = 0 To BetsData.Rows.Count - 1
                        dutchBackStakes(i) = BetsData.Rows(i).Item("Back Stake").ToString
                    Next i
                    Do
                        j2 = j2 + 1
                        For i = 0 To BetsData.Rows.Count - 1
                            BetsData.Rows(i).Item("Back Stake") = dutchBackStakes(i)
                        Next i
                        lastProfit2 = 0
                        scale = lowestLoss - (lowestLoss - lowestProfit) / 2
                        For i = 0 To BetsData.Rows.Count - 1
                            ' Only Dutch rows flagged in dutchHedge are divided, and changed
                            ' records that at least one such row exists.
                            If BetsData.Rows(i).Item("Dutch") And dutchHedge(i) Then
                                changed = True
                                ' The hedge stake is replaced by stake / scale; at the first scale
                                ' of 500.5, a stake of 100 becomes 0.2.
                                backStake = getVal(BetsData.Rows(i).Item("Back Stake").ToString)
                                backStake = Round(backStake / scale, 2)
                                BetsData.Rows(i).Item("Back Stake") = backStake
                            End If
                            If BetsData.Rows(i).Item("Dutch") Then
                                lastProfit2 = lastProfit2 + getVal(BetsData.Rows(i).Item("Back Stake").ToString)
                            End If
                        Next i
                        calculateDutchPL()
                        finished = True
                        ' The first hedge row with a non-zero P/L decides the next bound: a profit
                        ' raises lowestProfit to the current scale, and a loss lowers lowestLoss
                        ' to it. The loop ends when no hedge row has a non-zero P/L, or on pass
                        ' 30, where the checks are skipped and finished stays True.
                        For i = 0 To BetsData.Rows.Count - 1
                            If BetsData.Rows(i).Item("Dutch") And dutchHedge(i) Then

                                If j2 < 30 Then
                                    If dutchPL(i) > 0 Then
                                        finished = False
                                        lowestProfit = scale
                                        Exit For
                                    ElseIf dutchPL(i) < 0 Then
                                        finished = False
                                        lowestLoss = scale
                                        Exit For
                                    End If
                                End If
                            End If
                        Next i

                    Loop Until finished
                    ' After hedging, the stakes are rescaled to the mode's target. Fixed-total
                    ' mode multiplies every Dutch stake by input / current total; for example, a
                    ' total of 25 with an input of 30 gives a scale of 1.2.
                    If changed Then
                        If Not betslipPointer.dutchProfit Then
                            scale = getVal(betslipPointer.dutchProfitInput.Text) / lastProfit2
                            lastProfit2 = 0
                            For i = 0 To BetsData.Rows.Count - 1
                                If BetsData.Rows(i).Item("Dutch") Then
                                    BetsData.Rows(i).Item("Back Stake") = Round(getVal(BetsData.Rows(i).Item("Back Stake").ToString) * scale, 2)
                                    lastProfit2 = lastProfit2 + getVal(BetsData.Rows(i).Item("Back Stake").ToString)
                                End If
                            Next i
                            calculateDutchPL()
                        Else
                            For i = 0 To BetsData.Rows.Count - 1
                                If BetsData.Rows(i).Item("Dutch") And Not dutchHedge(i) Then
                                    ' Dividing every stake by (first non-hedged P/L ÷ target)
                                    ' brings that selection's profit to the target. A target of
                                    ' zero throws, and the button then shows the dutch as not possible.
                                    scale = dutchPL(i) / getVal(betslipPointer.dutchProfitInput.Text)
                                    Exit For
                                End If
                            Next i
                            lastProfit2 = 0
                            For i = 0 To BetsData.Rows.Count - 1
                                If BetsData.Rows(i).Item("Dutch") Then
                                    BetsData.Rows(i).Item("Back Stake") = Round(getVal(BetsData.Rows(i).Item("Back Stake").ToString) / scale, 2)
                                    lastProfit2 = lastProfit2 + getVal(BetsData.Rows(i).Item("Back Stake").ToString)
                                End If
                            Next i
                            calculateDutchPL()
                        End If
                    End If

                    ' Rounding can leave a selection slightly negative. Each pass adds 0.01 to
                    ' every Dutch row whose P/L is below zero and recalculates. It stops when no
                    ' row is negative or after 101 passes. The total in lastProfit2 includes these
                    ' additions.
                    j2 = 0
                    Do
                        lastProfit2 = 0
                        adjusted = True
                        For i = 0 To BetsData.Rows.Count - 1
                            If BetsData.Rows(i).Item("Dutch") Then
                                If dutchPL(i) < 0 Then
                                    adjusted = False
                                    BetsData.Rows(i).Item("Back Stake") = getVal(BetsData.Rows(i).Item("Back Stake").ToString) + 0.01
                                End If

                                lastProfit2 = lastProfit2 + getVal(BetsData.Rows(i).Item("Back Stake").ToString)
                            End If
                        Next i
                        calculateDutchPL()
                        j2 = j2 + 1
                    Loop Until adjusted Or j2 > 100

                    ' The displayed profit is the smallest positive P/L among the non-hedge rows,
                    ' searched downwards from a large starting value.
                    lowestProfit = 100000000
                    For i = 0 To BetsData.Rows.Count - 1
                        If dutchPL(i) > 0 And dutchPL(i) < lowestProfit And Not dutchHedge(i) Then lowestProfit = dutchPL(i)
                    Next i
                    btn.Enabled = True
                    ' The caption shows the total staked and that lowest profit in the page's
                    ' currency.
                    btn.Text = "Dutch bet: " + currencySymbol + FormatNumber(lastProfit2) + vbLf + "Profit: " + currencySymbol + FormatNumber(lowestProfit)
                    btn.BackColor = Color.LightGreen
                Else
                    btn.Enabled = False
                    btn.BackColor = Color.LightGray
                    btn.Text = "Dutch bet (not possible)"
                End If
            Else
                btn.Enabled = False
                btn.BackColor = Color.LightGray
                btn.Text = "Dutch bet"
            End If
        Catch ex As Exception
            ' btn is still Nothing if the failure came before the button was chosen, and in that
            ' case the button is left as it was.
            If Not IsNothing(btn) Then
                btn.Enabled = False
                btn.BackColor = Color.LightGray
                btn.Text = "Dutch bet (not possible)"
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Lay counterpart of the back routine. The odds come from Lay Odds 1, or from Back Odds 1 for
    ''' a Reverse bet row. With dutchProfit set, the input fixes the sum of the lay stakes;
    ''' otherwise it fixes the loss if the first selection wins.
    ''' </summary>
    Private Sub calculateDutchLayStakes()
        Dim btn As Button = Nothing
        Try

            'calculate odds
            Dim numrows As Integer = BetsData.Rows.Count
            Dim dutchSelections As Integer
            Dim i As Integer
            Dim highestOdds As Decimal, totalLiability As Decimal
            Dim lastProfit2 As Decimal, barlayStake As Decimal
            Dim backStake, totalLayPayout As Decimal, lowestOdds As Decimal
            dutchSelections = 0

            Dim tempCurrentLayoutRow As Integer
            Dim betslipPointer As betfairTabPage

            If IsNothing(parentTabPage) Then
                betslipPointer = Me
                tempCurrentLayoutRow = selectedLayoutRow
            Else
                betslipPointer = parentTabPage
                tempCurrentLayoutRow = parentTabPage.selectedLayoutRow
            End If


            If layoutRow <> tempCurrentLayoutRow Then Exit Sub

            If tempCurrentLayoutRow = 0 Then
                btn = PlaceDutchBetButton
            Else
                btn = parentTabPage.PlaceDutchBetButton
            End If

            ' dutchOK starts True here and is cleared only when fewer than two rows are ticked.
            dutchOK = True

            'calculate dutch selections

            totalLiability = 0
            ' The book is summed from the lay-side odds, with the same Reverse bet swap.
            For i = 0 To numrows - 1
                If BetsData.Rows(i).Item("Dutch") Then
                    dutchSelections = dutchSelections + 1
                    If Not BetsData.Rows(i).Item("Reverse bet") Then
                        totalLiability = totalLiability + 1 / getOdds(BetsData.Rows(i).Item("Lay Odds 1").ToString)
                    Else
                        totalLiability = totalLiability + 1 / getOdds(BetsData.Rows(i).Item("Back Odds 1").ToString)
                    End If
                End If
            Next i
            Dim profit As Decimal
            ' lowestOdds holds the input amount, not odds, and every stake below is built from it.
            lowestOdds = getVal(betslipPointer.dutchProfitInput.Text)
            If dutchSelections > 1 Then
                Dim j As Integer
                Dim selectedOdds(), fixedSizes() As Decimal
                Dim percOfPayout As Decimal
                ReDim selectedOdds(dutchSelections)
                ReDim fixedSizes(dutchSelections)
                ' Unlike in the back routine, these arrays are filled from index 0. fixedSizes(j)
                ' = input / odds, a share proportional to the implied probability.
                j = 0
                totalLayPayout = 0
                For i = 0 To numrows - 1
                    If BetsData.Rows(i).Item("Dutch") Then
                        If Not BetsData.Rows(i).Item("Reverse bet") Then
                            selectedOdds(j) = getOdds(BetsData.Rows(i).Item("Lay Odds 1").ToString)
                        Else
                            selectedOdds(j) = getOdds(BetsData.Rows(i).Item("Back Odds 1").ToString)
                        End If
                        percOfPayout = 1 / selectedOdds(j)
                        fixedSizes(j) = lowestOdds * percOfPayout
                        ' Target-sum mode: dividing by the book makes the stakes add up to the
                        ' input. Example: odds 2 and 4 with input 30 give fixed sizes of 15 and
                        ' 7.5, a book of 0.75, and stakes of 20 and 10.
                        If betslipPointer.dutchProfit Then
                            profit = Round(fixedSizes(j) * (1 / totalLiability), 2)
                            BetsData.Rows(i).Item("Lay Stake") = profit
                            totalLayPayout = totalLayPayout + profit
                        Else
                            ' Liability mode: backStake accumulates the outcome if the first
                            ' selection wins, which is minus its liability plus the other lay
                            ' stakes it keeps.
                            If j = 0 Then
                                backStake = -(fixedSizes(j) * (selectedOdds(j) - 1))
                            Else
                                backStake = backStake + fixedSizes(j)
                            End If
                            BetsData.Rows(i).Item("Lay Stake") = fixedSizes(j)
                        End If

                        j = j + 1
                    End If
                Next i
                ' A negative outcome is scaled so that the loss equals the input. Example: odds 2
                ' and 4 with input 30 give stakes of 15 and 7.5 and an outcome of -15 + 7.5 =
                ' -7.5. The factor 30/7.5 = 4 turns the stakes into 60 and 30, and either winner
                ' then costs 30. An outcome that is not negative leaves the stakes unscaled.
                If Not betslipPointer.dutchProfit Then
                    If backStake < 0 Then
                        For i = 0 To numrows - 1
                            If BetsData.Rows(i).Item("Dutch") Then
                                BetsData.Rows(i).Item("Lay Stake") = Round(getVal(BetsData.Rows(i).Item("Lay Stake")) * (lowestOdds / (-backStake)), 2)
                            End If
                        Next i
                    End If
                End If

            End If

            If dutchSelections < 2 Then dutchOK = False

            If dutchOK Then

                ' Holds one stake string per grid row, which each bisection pass restores in full
                ' before the divisor is applied.
                Dim dutchLayStakes(numrows - 1) As String
                Dim hedgestake As Decimal

                calculateDutchPL()
                Dim j As Integer
                Dim changed As Boolean
                Dim scale, lowestProfit, lowestLoss As Decimal
                Dim finished As Boolean
                changed = False

                lowestProfit = 1
                lowestLoss = 1000
                j = 0
                For i = 0 To numrows - 1
                    dutchLayStakes(i) = BetsData.Rows(i).Item("Lay Stake").ToString
                Next i
                ' Same bisection as in the back routine, but a hedge row's lay stake is reduced by
                ' stake / scale rather than replaced by it. At the first scale of 500.5, a stake
                ' of 100 becomes 100 - 0.2 = 99.8.
                Do
                    j = j + 1
                    For i = 0 To numrows - 1
                        BetsData.Rows(i).Item("Lay Stake") = dutchLayStakes(i)
                    Next i
                    lastProfit2 = 0
                    scale = lowestLoss - (lowestLoss - lowestProfit) / 2
                    For i = 0 To numrows - 1
                        If BetsData.Rows(i).Item("Dutch") And dutchHedge(i) Then
                            changed = True
                            barlayStake = getVal(BetsData.Rows(i).Item("Lay Stake").ToString)
                            hedgestake = Round(barlayStake / scale, 2)
                            barlayStake = barlayStake - hedgestake
                            BetsData.Rows(i).Item("Lay Stake") = barlayStake
                        End If
                        If BetsData.Rows(i).Item("Dutch") Then
                            lastProfit2 = lastProfit2 + getVal(BetsData.Rows(i).Item("Lay Stake").ToString)
                        End If
                    Next i
                    calculateDutchPL()
                    finished = True
                    For i = 0 To numrows - 1
                        If BetsData.Rows(i).Item("Dutch") And dutchHedge(i) Then

                            If j < 30 Then
                                If dutchPL(i) > 0 Then
                                    finished = False
                                    lowestProfit = scale
                                    Exit For
                                ElseIf dutchPL(i) < 0 Then
                                    finished = False
                                    lowestLoss = scale
                                    Exit For
                                End If
                            End If
                        End If
                    Next i

                Loop Until finished
                ' The mode branches are the reverse of the back routine's. Target-sum mode
                ' rescales so the stakes total the input. Liability mode divides by |P/L of the
                ' first non-hedge row| / input, so that row's P/L takes the input's size.
                If changed Then
                    If betslipPointer.dutchProfit Then
                        scale = getVal(betslipPointer.dutchProfitInput.Text) / lastProfit2
                        lastProfit2 = 0
                        For i = 0 To BetsData.Rows.Count - 1
                            If BetsData.Rows(i).Item("Dutch") Then
                                BetsData.Rows(i).Item("Lay Stake") = Round(getVal(BetsData.Rows(i).Item("Lay Stake").ToString) * scale, 2)
                                lastProfit2 = lastProfit2 + getVal(BetsData.Rows(i).Item("Lay Stake").ToString)
                            End If
                        Next i
                        calculateDutchPL()
                    Else
                        For i = 0 To BetsData.Rows.Count - 1
                            If BetsData.Rows(i).Item("Dutch") And Not dutchHedge(i) Then
                                scale = Abs(dutchPL(i) / getVal(betslipPointer.dutchProfitInput.Text))
                                Exit For
                            End If
                        Next i
                        lastProfit2 = 0
                        For i = 0 To BetsData.Rows.Count - 1
                            If BetsData.Rows(i).Item("Dutch") Then
                                BetsData.Rows(i).Item("Lay Stake") = Round(getVal(BetsData.Rows(i).Item("Lay Stake").ToString) / scale, 2)
                                lastProfit2 = lastProfit2 + getVal(BetsData.Rows(i).Item("Lay Stake").ToString)
                            End If
                        Next i
                        calculateDutchPL()
                    End If

                End If
                ' highestOdds is reused to find the most negative P/L over all rows, starting from
                ' 0, and its magnitude is shown as the liability.
                highestOdds = 0
                For i = 0 To numrows - 1
                    If dutchPL(i) < highestOdds Then highestOdds = dutchPL(i)
                Next i
                btn.Enabled = True
                btn.Text = "Dutch bet: " + currencySymbol + FormatNumber(lastProfit2) + vbLf + "Liability: " + currencySymbol + FormatNumber(Math.Abs(highestOdds))
                btn.BackColor = Color.LightGreen

            Else
                btn.Enabled = False
                btn.BackColor = Color.LightGray
                btn.Text = "Dutch bet"
            End If
        Catch ex As Exception
            If Not IsNothing(btn) Then
                btn.Enabled = False
                btn.BackColor = Color.LightGray
                btn.Text = "Dutch bet (not possible)"
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Entry point: the state of dutchBackRadio picks the back or the lay calculation; both read
    ''' and write the same grid and button.
    ''' </summary>
    Public Sub calculateDutchStakes()
        If dutchBackRadio.Checked Then
            calculateDutchBackStakes()
        Else
            calculateDutchLayStakes()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds dutchPL from the current grid. It creates one matched bet per Dutch row, back or
    ''' lay as the radio says, priced with the same Reverse bet swap as the stake routines. Any
    ''' exception is swallowed, leaving dutchPL as far as it had been written.
    ''' </summary>
    Private Sub calculateDutchPL()
        Try

            Dim i As Integer
            Dim bets() As MUBet = Nothing
            Dim betIndex As Integer = -1
            If dutchBackRadio.Checked Then
                ' ReDim Preserve grows bets by one for each Dutch row. Grid row i is paired with
                ' marketDetails.runners(i), so the rows must follow the runner order.
                For i = 0 To BetsData.Rows.Count - 1
                    If BetsData.Rows(i).Item("Dutch") Then
                        betIndex = betIndex + 1
                        ReDim Preserve bets(betIndex)
                        bets(betIndex) = New MUBet
                        bets(betIndex).size = getVal(BetsData.Rows(i).Item("Back Stake").ToString)
                        If Not BetsData.Rows(i).Item("Reverse bet") Then
                            bets(betIndex).price = getOdds(BetsData.Rows(i).Item("Back Odds 1").ToString)
                        Else
                            bets(betIndex).price = getOdds(BetsData.Rows(i).Item("Lay Odds 1").ToString)

                        End If
                        bets(betIndex).betType = BetTypeEnum.B
                        bets(betIndex).betStatus = BetStatusEnum.M
                        bets(betIndex).marketId = Val(currentMarketId)
                        bets(betIndex).selectionId = marketDetails.runners(i).selectionId
                        bets(betIndex).handicap = marketDetails.runners(i).handicap

                    End If
                Next i
            Else
                For i = 0 To BetsData.Rows.Count - 1
                    If BetsData.Rows(i).Item("Dutch") Then
                        betIndex = betIndex + 1
                        ReDim Preserve bets(betIndex)
                        bets(betIndex) = New MUBet
                        bets(betIndex).size = getVal(BetsData.Rows(i).Item("Lay Stake").ToString)
                        If Not BetsData.Rows(i).Item("Reverse bet") Then
                            bets(betIndex).price = getOdds(BetsData.Rows(i).Item("Lay Odds 1").ToString)
                        Else
                            bets(betIndex).price = getOdds(BetsData.Rows(i).Item("Back Odds 1").ToString)
                        End If
                        bets(betIndex).betType = BetTypeEnum.L
                        bets(betIndex).betStatus = BetStatusEnum.M
                        bets(betIndex).marketId = Val(currentMarketId)
                        bets(betIndex).selectionId = marketDetails.runners(i).selectionId
                        bets(betIndex).handicap = marketDetails.runners(i).handicap
                    End If
                Next i
            End If


            ' The P/L is used only when exactly one result per grid row comes back, and result i's
            ' ifWin goes into dutchPL(i).
            Dim profitandLoss() As RefreshBets.ProfitAndLoss
            Dim PLUpdated As Boolean = True
            If Not IsNothing(bets) Then

                profitandLoss = refreshBetsObj.calcProfitAndLoss(bets, marketDetails, 1, commissionRate, True, True, False, False)
                If profitandLoss.Length = BetsData.Rows.Count Then

                    For i = 0 To BetsData.Rows.Count - 1
                        dutchPL(i) = profitandLoss(i).ifWin
                    Next
                Else
                    PLUpdated = False
                End If
            Else
                PLUpdated = False
            End If
            ' With no Dutch rows, or a result of another length, every row's P/L is set to zero.
            If Not PLUpdated Then
                For i = 0 To BetsData.Rows.Count - 1
                    dutchPL(i) = 0
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
