' Fills in and adjusts the three back and three lay price levels of each row in the BetsData grid
' table, and records placed bets in BetsManData. fillMissingPrices puts extreme placeholder prices
' into empty first levels and derives levels 2 and 3 one tick apart with getPrevOdds and
' getNextOdds, then blanks derived levels outside the market's price range. displayOffsetPrices
' moves levels 2 and 3 of one side by a tick when an offset changes. A price cell may hold a
' price, a line feed and an amount; getOdds, getRealOdds and getMoneyAvailable split it, and
' calcOverround sums the implied percentages into backBookPerc and layBookPerc. addMyBet and
' updateMyBet find BetsManData rows by reference plus an "F" or "U" status, then refresh the
' ladder bets and, if it is shown, the bets manager panel.
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D


Partial Public Class betfairTabPage
    Inherits TabPage

    ''' <summary>
    ''' Walks every BetsData row in order. An exception ends the loop silently, so rows after the
    ''' failing one keep their gaps.
    ''' </summary>
    Public Sub fillMissingPrices()
        Dim r As Integer
        Try

            For r = 0 To BetsData.Rows.Count - 1
                ' A placeholder is written only when level 1 is empty and its offset is zero. Back
                ' goes to the top of the range (1000, or 99.9 in binary markets) unless Reverse
                ' bet is set, which puts it at the bottom instead.
                If BetsData.Rows(r)("Back Odds 1").ToString = "" And getVal(BetsData.Rows(r)("backOddsOffset").ToString) = 0 Then
                    If CBool(BetsData.Rows(r)("Reverse bet")) Then
                        If Not binaryMarket Then
                            ' Only level 1 is wrapped in NumericString; levels 2 and 3 are stored
                            ' as plain strings.
                            BetsData.Rows(r)("Back Odds 1") = New NumericString("1.01")
                            BetsData.Rows(r)("Back Odds 2") = "1.02"
                            BetsData.Rows(r)("Back Odds 3") = "1.03"
                        Else
                            BetsData.Rows(r)("Back Odds 1") = New NumericString("0.1")
                            BetsData.Rows(r)("Back Odds 2") = "0.2"
                            BetsData.Rows(r)("Back Odds 3") = "0.3"
                        End If
                    Else
                        If Not binaryMarket Then
                            BetsData.Rows(r)("Back Odds 1") = New NumericString("1000")
                            BetsData.Rows(r)("Back Odds 2") = "990"
                            BetsData.Rows(r)("Back Odds 3") = "980"
                        Else
                            BetsData.Rows(r)("Back Odds 1") = New NumericString("99.9")
                            BetsData.Rows(r)("Back Odds 2") = "99.8"
                            BetsData.Rows(r)("Back Odds 3") = "99.7"
                        End If
                    End If
                End If

                ' Lay mirrors back: it goes to the bottom of the range (1.01, or 0.1 in binary
                ' markets) unless Reverse bet is set.
                If BetsData.Rows(r)("Lay Odds 1").ToString = "" And getVal(BetsData.Rows(r)("layOddsOffset").ToString) = 0 Then
                    If CBool(BetsData.Rows(r)("Reverse bet")) Then
                        If Not binaryMarket Then
                            BetsData.Rows(r)("Lay Odds 1") = New NumericString("1000")
                            BetsData.Rows(r)("Lay Odds 2") = "990"
                            BetsData.Rows(r)("Lay Odds 3") = "980"
                        Else
                            BetsData.Rows(r)("Lay Odds 1") = New NumericString("99.9")
                            BetsData.Rows(r)("Lay Odds 2") = "99.8"
                            BetsData.Rows(r)("Lay Odds 3") = "99.7"
                        End If
                    Else
                        If Not binaryMarket Then
                            BetsData.Rows(r)("Lay Odds 1") = New NumericString("1.01")
                            BetsData.Rows(r)("Lay Odds 2") = "1.02"
                            BetsData.Rows(r)("Lay Odds 3") = "1.03"
                        Else
                            BetsData.Rows(r)("Lay Odds 1") = New NumericString("0.1")
                            BetsData.Rows(r)("Lay Odds 2") = "0.2"
                            BetsData.Rows(r)("Lay Odds 3") = "0.3"
                        End If
                    End If
                End If

                ' Back levels step downward with getPrevOdds, each from the level above it. Level
                ' 3 reads level 2 after it may just have been filled, so these checks must run in
                ' this order. getOdds drops any amount after a line feed before the step.
                If BetsData.Rows(r)("Back Odds 2").ToString = "" Then
                    BetsData.Rows(r)("Back Odds 2") = roundOdds(getPrevOdds(getOdds(BetsData.Rows(r)("Back Odds 1").ToString), binaryMarket, asianMarket))
                End If
                If BetsData.Rows(r)("Back Odds 3").ToString = "" Then
                    BetsData.Rows(r)("Back Odds 3") = roundOdds(getPrevOdds(getOdds(BetsData.Rows(r)("Back Odds 2").ToString), binaryMarket, asianMarket))
                End If
                ' Lay levels step upward with getNextOdds, following the same chain from level 1
                ' to level 2 to level 3.
                If BetsData.Rows(r)("Lay Odds 2").ToString = "" Then
                    BetsData.Rows(r)("Lay Odds 2") = roundOdds(getNextOdds(getOdds(BetsData.Rows(r)("Lay Odds 1").ToString), binaryMarket, asianMarket))
                End If
                If BetsData.Rows(r)("Lay Odds 3").ToString = "" Then
                    BetsData.Rows(r)("Lay Odds 3") = roundOdds(getNextOdds(getOdds(BetsData.Rows(r)("Lay Odds 2").ToString), binaryMarket, asianMarket))
                End If

                ' These limits are the same extremes used for the placeholders above.
                Dim minPrice As Decimal
                Dim maxPrice As Decimal
                If Not binaryMarket Then
                    minPrice = 1.01D
                    maxPrice = 1000D
                Else
                    minPrice = 0.1D
                    maxPrice = 99.9D
                End If

                ' Only levels 2 and 3 are range-checked; level 1 is never cleared. A derived price
                ' below minPrice or above maxPrice is replaced by an empty string.
                If getOdds(BetsData.Rows(r)("Back Odds 2").ToString) < minPrice Or getOdds(BetsData.Rows(r)("Back Odds 2").ToString) > maxPrice Then
                    BetsData.Rows(r)("Back Odds 2") = ""
                End If

                If getOdds(BetsData.Rows(r)("Back Odds 3").ToString) < minPrice Or getOdds(BetsData.Rows(r)("Back Odds 3").ToString) > maxPrice Then
                    BetsData.Rows(r)("Back Odds 3") = ""
                End If
                If getOdds(BetsData.Rows(r)("Lay Odds 2").ToString) < minPrice Or getOdds(BetsData.Rows(r)("Lay Odds 2").ToString) > maxPrice Then
                    BetsData.Rows(r)("Lay Odds 2") = ""
                End If
                If getOdds(BetsData.Rows(r)("Lay Odds 3").ToString) < minPrice Or getOdds(BetsData.Rows(r)("Lay Odds 3").ToString) > maxPrice Then
                    BetsData.Rows(r)("Lay Odds 3") = ""
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Adds 100 / price over the level 1 back and lay prices of every row whose Selection does not
    ''' contain "(NR)". For example, back prices of 2.0 and 4.0 give 50 + 25 = 75. A price counts
    ''' only when its cell has a line feed, and only the text before that line feed is used. The
    ''' totals are returned through the ByRef arguments and also stored in backBookPerc and
    ''' layBookPerc.
    ''' </summary>
    Private Sub calcOverround(ByRef overroundB As Decimal, ByRef overroundL As Decimal)
        Dim r As Integer
        Dim s1 As String
        Dim x As Byte
        Dim increment As Byte

        Try
            overroundB = 0
            overroundL = 0

            ' With showPlaceMarketSelected set, only rows 0, 2, 4 and so on are read.
            If showPlaceMarketSelected Then
                increment = 2
            Else
                increment = 1
            End If

            For r = 0 To BetsData.Rows.Count - 1 Step increment
                s1 = BetsData.Rows(r)("Back Odds 1").ToString
                ' A line feed past position 255 does not fit in the Byte, so it raises an
                ' exception and both totals become -1.
                x = InStr(s1, Chr(10))

                If s1 <> "" And InStr(BetsData.Rows(r)("Selection").ToString, "(NR)") = 0 And x <> 0 Then
                    s1 = Mid(s1, 1, x - 1)
                    overroundB += (1 / getVal(s1)) * 100
                End If
                s1 = BetsData.Rows(r)("Lay Odds 1").ToString
                x = InStr(s1, Chr(10))

                If s1 <> "" And InStr(BetsData.Rows(r)("Selection").ToString, "(NR)") = 0 And x <> 0 Then
                    s1 = Mid(s1, 1, x - 1)
                    overroundL += (1 / getVal(s1)) * 100
                End If
            Next r

        Catch ex As Exception
            ' -1 in both totals marks a failed calculation, and that value is still copied to
            ' backBookPerc and layBookPerc.
            overroundB = -1 : overroundL = -1
        End Try
        backBookPerc = overroundB
        layBookPerc = overroundL
    End Sub

    ''' <summary>
    ''' Parses the text before the first line feed, or the whole text when there is none. "3.5"
    ''' followed by a line feed and "120" gives 3.5, and "3.5" alone also gives 3.5. Returns 0 if an
    ''' exception occurs.
    ''' </summary>
    Function getOdds(odds As String) As Decimal
        Try
            Dim spos As Byte = InStr(odds, Chr(10))
            If spos <> 0 Then
                Return getVal(Mid(odds, 1, spos - 1))
            Else
                Return getVal(odds)
            End If
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Unlike getOdds, this returns 0 when there is no line feed, so it yields a price only for
    ''' cells that also carry an amount.
    ''' </summary>
    Function getRealOdds(odds As String) As Decimal
        Try
            Dim spos As Byte = InStr(odds, Chr(10))
            If spos <> 0 Then
                Return getVal(Mid(odds, 1, spos - 1))
            Else
                Return 0
            End If
        Catch ex As Exception
            Return 0
        End Try
    End Function


    ''' <summary>
    ''' Reads from two characters after the line feed to the end of the text, so the one character
    ''' right after the line feed is skipped. For "2.5", a line feed and then "x40" (length 7), spos
    ''' is 4, and Mid(odds, 6, 2) gives "40". Text without a line feed gives 0.
    ''' </summary>
    Function getMoneyAvailable(odds As String) As Decimal
        Try
            Dim spos As Byte = InStr(odds, Chr(10))
            If spos <> 0 Then
                Return getVal(Mid(odds, spos + 2, Len(odds) - spos - 1))
            Else
                Return 0
            End If

        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Recomputes levels 2 and 3 of one side of row r. The direction is "B-", "B+", "L+" or "L-".
    ''' An empty level 1 is treated as 1000 for back and 1.01 for lay. Any other direction changes
    ''' nothing but still refreshes the grid, and an exception skips the refresh.
    ''' </summary>
    Private Sub displayOffsetPrices(r As Integer, direction As String)
        Try
            Dim backOff As Integer = getVal(BetsData.Rows(r)("backOddsOffset").ToString)
            Dim layOff As Integer = getVal(BetsData.Rows(r)("layOddsOffset").ToString)
            Dim sBackPrice1 As String = BetsData.Rows(r)("Back Odds 1").ToString
            If sBackPrice1 = "" Then sBackPrice1 = "1000"
            Dim backPrice1 As Decimal = getOdds(sBackPrice1)
            Dim sLayPrice1 As String = BetsData.Rows(r)("Lay Odds 1").ToString
            If sLayPrice1 = "" Then sLayPrice1 = "1.01"
            Dim layPrice1 As Decimal = getOdds(sLayPrice1)
            Select Case direction
                Case "B-"
                    ' When the offset is plus or minus 1, level 2 is one tick from level 1. For
                    ' larger offsets it is one tick from the current level 2, so repeated calls
                    ' move the levels a tick at a time.
                    If Math.Abs(backOff) = 1 Then
                        backPrice1 = getPrevOdds(backPrice1, binaryMarket, asianMarket)
                        BetsData.Rows(r)("Back Odds 2") = getVal(roundOdds(backPrice1))
                        backPrice1 = getPrevOdds(backPrice1, binaryMarket, asianMarket)
                        BetsData.Rows(r)("Back Odds 3") = getVal(roundOdds(backPrice1))
                    Else
                        backPrice1 = getOdds(BetsData.Rows(r)("Back Odds 2"))
                        backPrice1 = getPrevOdds(backPrice1, binaryMarket, asianMarket)
                        BetsData.Rows(r)("Back Odds 2") = getVal(roundOdds(backPrice1))
                        backPrice1 = getPrevOdds(backPrice1, binaryMarket, asianMarket)
                        BetsData.Rows(r)("Back Odds 3") = getVal(roundOdds(backPrice1))
                    End If
                    ' Keeps the lowest back level at the 1.01 floor, with level 2 one tick above
                    ' it, outside binary markets.
                    If Not binaryMarket AndAlso BetsData.Rows(r)("Back Odds 3") < 1.01 Then
                        BetsData.Rows(r)("Back Odds 3") = "1.01"
                        BetsData.Rows(r)("Back Odds 2") = "1.02"
                    End If
                Case "B+"
                    If Math.Abs(backOff) = 1 Then
                        backPrice1 = getNextOdds(backPrice1, binaryMarket, asianMarket)
                        BetsData.Rows(r)("Back Odds 2") = getVal(roundOdds(backPrice1))
                        ' Level 3 is always one tick below the new level 2 on the back side,
                        ' whichever way level 2 moved.
                        backPrice1 = getPrevOdds(backPrice1, binaryMarket, asianMarket)
                        BetsData.Rows(r)("Back Odds 3") = getVal(roundOdds(backPrice1))
                    Else
                        backPrice1 = getOdds(BetsData.Rows(r)("Back Odds 2"))
                        backPrice1 = getNextOdds(backPrice1, binaryMarket, asianMarket)
                        BetsData.Rows(r)("Back Odds 2") = getVal(roundOdds(backPrice1))
                        backPrice1 = getPrevOdds(backPrice1, binaryMarket, asianMarket)
                        BetsData.Rows(r)("Back Odds 3") = getVal(roundOdds(backPrice1))
                    End If
                    ' This cap applies to back level 2 in every market type. Above 1000, levels 2
                    ' and 3 are pinned to 1000 and 990.
                    If BetsData.Rows(r)("Back Odds 2") > 1000 Then
                        BetsData.Rows(r)("Back Odds 3") = "990"
                        BetsData.Rows(r)("Back Odds 2") = "1000"
                    End If
                Case "L+"
                    If Math.Abs(layOff) = 1 Then
                        layPrice1 = getNextOdds(layPrice1, binaryMarket, asianMarket)
                        BetsData.Rows(r)("Lay Odds 2") = getVal(roundOdds(layPrice1))
                        layPrice1 = getNextOdds(layPrice1, binaryMarket, asianMarket)
                        BetsData.Rows(r)("Lay Odds 3") = getVal(roundOdds(layPrice1))
                    Else
                        layPrice1 = getOdds(BetsData.Rows(r)("Lay Odds 2"))
                        layPrice1 = getNextOdds(layPrice1, binaryMarket, asianMarket)
                        BetsData.Rows(r)("Lay Odds 2") = getVal(roundOdds(layPrice1))
                        layPrice1 = getNextOdds(layPrice1, binaryMarket, asianMarket)
                        BetsData.Rows(r)("Lay Odds 3") = getVal(roundOdds(layPrice1))
                    End If
                    ' Lay level 3 above 1000 pins level 3 to 1000 and level 2 to 990.
                    If BetsData.Rows(r)("Lay Odds 3") > 1000 Then
                        BetsData.Rows(r)("Lay Odds 3") = "1000"
                        BetsData.Rows(r)("Lay Odds 2") = "990"
                    End If

                Case "L-"
                    If Math.Abs(layOff) = 1 Then
                        layPrice1 = getPrevOdds(layPrice1, binaryMarket, asianMarket)
                        BetsData.Rows(r)("Lay Odds 2") = getVal(roundOdds(layPrice1))
                        ' Level 3 is always one tick above the new level 2 on the lay side.
                        layPrice1 = getNextOdds(layPrice1, binaryMarket, asianMarket)
                        BetsData.Rows(r)("Lay Odds 3") = getVal(roundOdds(layPrice1))
                    Else
                        layPrice1 = getOdds(BetsData.Rows(r)("Lay Odds 2"))
                        layPrice1 = getPrevOdds(layPrice1, binaryMarket, asianMarket)
                        BetsData.Rows(r)("Lay Odds 2") = getVal(roundOdds(layPrice1))
                        layPrice1 = getNextOdds(layPrice1, binaryMarket, asianMarket)
                        BetsData.Rows(r)("Lay Odds 3") = getVal(roundOdds(layPrice1))
                    End If
                    ' Keeps lay level 2 at the 1.01 floor, with level 3 one tick above it, outside binary
                    ' markets.
                    If Not binaryMarket AndAlso BetsData.Rows(r)("Lay Odds 2") < 1.01 Then
                        BetsData.Rows(r)("Lay Odds 2") = "1.01"
                        BetsData.Rows(r)("Lay Odds 3") = "1.02"
                    End If
            End Select
            ' Runs after any branch completes, so the grid shows the rewritten cells.
            gridInterface.refreshCells()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes v when the cell is DBNull or differs from v; an equal value is not reassigned. A bad
    ''' field name or conversion failure is swallowed.
    ''' </summary>
    Private Sub setBetDetails(ByRef row As DataRow, fieldName As String, v As String)
        Try
            If IsDBNull(row(fieldName)) Then
                row(fieldName) = v
            Else
                If row(fieldName) <> v Then
                    row(fieldName) = v
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A DBNull cell gets a new MyString; otherwise the MyString already in the cell has its Value
    ''' changed in place, so the same object stays in the row.
    ''' </summary>
    Private Sub setBetDetailsMyString(ByRef row As DataRow, fieldName As String, v As String)
        Try
            If IsDBNull(row(fieldName)) Then
                row(fieldName) = New MyString(v)
            Else
                If row(fieldName).Value <> v Then
                    row(fieldName).Value = v
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same write-only-on-change rule as setBetDetails, for date cells.
    ''' </summary>
    Private Sub setBetDate(ByRef row As DataRow, fieldName As String, v As Date)
        Try
            If IsDBNull(row(fieldName)) Then
                row(fieldName) = v
            Else
                If row(fieldName) <> v Then
                    row(fieldName) = v
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Adds a bet row only if BetsManData has no row with this reference and status ("F" when
    ''' matched, "U" otherwise). A repeated call with the same pair adds nothing.
    ''' </summary>
    Sub addMyBet(ref As Int64, betType As String, stake As Double, odds As Double, matched As Boolean, selecId As Integer, marketId As Integer, persistType As Integer)
        Dim key(1) As Object
        Dim dataval(14) As Object
        Try
            key(0) = ref
            If matched Then
                key(1) = "F"
            Else
                key(1) = "U"
            End If

            ' Rows.Find with a two-element array needs the table's primary key to be two columns,
            ' in the order reference then status.
            If IsNothing(BetsManData.Rows.Find(key)) Then
                dataval(0) = "X"
                dataval(1) = Now
                dataval(2) = ref
                ' The runner name comes from the runner whose selectionId matches. With no match,
                ' dataval(3) stays Nothing.
                For t As Integer = 0 To marketDetails.runners.Length - 1
                    If marketDetails.runners(t).selectionId = selecId Then dataval(3) = marketDetails.runners(t).name : Exit For
                Next
                dataval(4) = betType
                dataval(5) = stake.ToString
                dataval(6) = Format(odds, "0.00")
                ' The value stored here is (odds - 1) * stake; a stake of 10 at odds 3.5 gives
                ' "25.00".
                dataval(7) = Format((odds - 1) * stake, "0.00")

                If matched Then
                    dataval(8) = "F"
                Else
                    dataval(8) = "U"
                End If
                dataval(9) = selecId
                dataval(10) = "0"
                dataval(11) = marketId
                dataval(12) = True
                ' persistType 1 sets only the first flag and 2 sets only the second; any other
                ' value leaves both False.
                dataval(13) = (persistType = 1)
                dataval(14) = (persistType = 2)

                BetsManData.Rows.Add(dataval)
                updateAllLadderBets()
                If betsManagerDisplayed Then betsManagerPanel.updateMyBetsManager(0, 0, 0)
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only unmatched ("U") rows are found, so a matched bet is left unchanged. A newRef of 0 keeps
    ''' the existing reference.
    ''' </summary>
    Sub updateMyBet(ref As Int64, newRef As Int64, stake As Double, odds As Double, persistType As Integer)
        Dim key(1) As Object
        Try
            key(0) = ref
            key(1) = "U"

            Dim r As DataRow = BetsManData.Rows.Find(key)
            If Not IsNothing(r) Then
                If newRef <> 0 Then r("ref") = newRef.ToString
                ' Stake and Odds hold objects whose Value is rewritten in place rather than being
                ' replaced.
                r("Stake").value = stake.ToString
                r("Odds").value = odds.ToString
                r("keepInPlay") = (persistType = 1)
                r("SPInPlay") = (persistType = 2)
                updateAllLadderBets()
                If betsManagerDisplayed Then betsManagerPanel.updateMyBetsManager(0, 0, 0)
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
