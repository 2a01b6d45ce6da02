' Lists one selection's unmatched bets as editable rows and sends changed stakes or odds back
' through the tab page. Each row has a red cancel label, bet reference, stake box, odds spinner
' and profit/liability label. showBets rebuilds the rows from tb.BetsManData when the form loads
' or the tab page raises betsUpdated, then saveBets snapshots the shown stakes and odds as a
' baseline. oddsChanged keeps each spinner's step in line with its price band and refreshes that
' row's profit, and updateBets calls tb.updateBet for each row that differs from the baseline.
' Rows are tied to array slots by the number after the underscore in a control's Name, so the
' parallel arrays must keep the same length and order.
Option Explicit On
Option Infer Off



Public Class UnmatchedBets
    ''' <summary>
    ''' showBets matches this against each row's Selection column and puts it in the window title,
    ''' so it needs a value before the form loads.
    ''' </summary>
    Public selecName As String ' added to say which selection this form is for
    ''' <summary>
    ''' cancelButtons, betRefs, stakes, odds and profit are parallel arrays: slot j in each holds
    ''' the controls of the same displayed row.
    ''' </summary>
    Private cancelButtons() As Label
    Private betRefs() As Label
    Private stakes() As TextBox
    Private stakesSav() As Decimal 'stake values recorded when form is first shown, then updated when bets are updated.
    Private odds() As myNumericUpdown
    Private oddsSav() As Decimal
    Private oddsOld() As Decimal 'last odds value seen by oddsChanged for each row
    Private profit() As Label
    ''' <summary>
    ''' Shared scratch value, reloaded from oddsOld for the row being handled so that rows do not
    ''' see each other's last price.
    ''' </summary>
    Private oldValue As Decimal
    Private tb As betfairTabPage
    Private bf As New BetfairAPI(True)

    ''' <summary>
    ''' tb is stored before InitializeComponent, and showBets is subscribed to betsUpdated so the
    ''' list rebuilds whenever the tab page reports changed bets.
    ''' </summary>
    Public Sub New(ByVal tb_ As betfairTabPage)

        ' This call is required by the designer.
        tb = tb_
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddHandler tb.betsUpdated, AddressOf showBets


    End Sub

    ''' <summary>
    ''' Discards the current rows and builds one row per matching unmatched bet, positioning each
    ''' control by hand inside Panel4.
    ''' </summary>
    Private Sub showBets(ByVal betsChanged As Boolean)

        Dim i, j As Integer
        Dim nextTopPos As Integer
        Dim nextLeftPos As Integer
        Dim noLabels As Boolean
        Dim lab As Label

        ' Any exception here is swallowed, leaving the rows built so far and the previous title in
        ' place.
        Try

            If Not betsChanged Then Return

            ' noLabels stays True only on the first build, while the arrays are still Nothing, so
            ' the column headings are added once and are not duplicated on later rebuilds.
            noLabels = True
            If Not IsNothing(cancelButtons) Then


                ' Disposing each control also removes it from Panel4, and the arrays are then
                ' emptied and refilled from index 0 below.
                For i = 0 To cancelButtons.Length - 1
                    cancelButtons(i).Dispose()
                    betRefs(i).Dispose()
                    stakes(i).Dispose()
                    odds(i).Dispose()
                    profit(i).Dispose()
                    noLabels = False
                Next
                noLabels = False
                ' ReDim to -1 leaves zero-length arrays rather than Nothing, which keeps noLabels
                ' False on every later rebuild.
                ReDim cancelButtons(-1)
                ReDim betRefs(-1)
                ReDim stakes(-1)
                ReDim odds(-1)
                ReDim profit(-1)
            End If
            ' j counts the rows kept so far; -1 means none have been added yet.
            j = -1
            nextTopPos = 0

            If tb.BetsManData.Rows.Count = 0 Then
                Me.Text = "No unmatched bets for " + selecName
                Exit Sub
            End If
            For i = 0 To tb.BetsManData.Rows.Count - 1
                ' Keeps only this selection's rows marked "U" in Matched, not marked "P" in
                ' Delete, and whose Odds text is not "SP".
                If tb.BetsManData.Rows(i)("Selection") = selecName And tb.BetsManData.Rows(i)("Matched").ToString = "U" And tb.BetsManData.Rows(i)("Delete").ToString <> "P" _
                    And tb.BetsManData.Rows(i)("Odds").ToString <> "SP" Then

                    j = j + 1
                    ' Rows are 22 pixels apart, so the first bet row sits at 22, below the
                    ' headings placed at top 1.
                    nextTopPos = nextTopPos + 22
                    ' Each control starts at the previous control's left edge plus its width plus
                    ' a 5-pixel gap: cancel at 1, ref at 22, stake at 107, odds at 162, profit at
                    ' 227.
                    nextLeftPos = 1


                    ' Grows every array by one slot, keeping the rows already built; oddsOld grows
                    ' alongside so oddsChanged can index it the same way.
                    ReDim Preserve cancelButtons(j)
                    ReDim Preserve betRefs(j)
                    ReDim Preserve stakes(j)
                    ReDim Preserve odds(j)
                    ReDim Preserve profit(j)
                    ReDim Preserve oddsOld(j)


                    cancelButtons(j) = New Label
                    With cancelButtons(j)
                        .Width = 16
                        .Height = 20
                        .Left = nextLeftPos
                        .Top = nextTopPos
                        .TextAlign = ContentAlignment.MiddleCenter
                        .Text = "X"
                        .BackColor = Color.Red
                        .ForeColor = Color.White
                        ' cancelClicked reads the row index back from the number after the
                        ' underscore in this name.
                        .Name = "cancel_" & j.ToString
                    End With
                    Panel4.Controls.Add(cancelButtons(j))
                    AddHandler cancelButtons(j).MouseDown, AddressOf cancelClicked
                    nextLeftPos = nextLeftPos + cancelButtons(j).Width + 5

                    betRefs(j) = New Label
                    With betRefs(j)
                        .Width = 80
                        .Height = 20
                        .Left = nextLeftPos
                        .Top = nextTopPos
                        .TextAlign = ContentAlignment.MiddleLeft
                        .Text = CStr(tb.BetsManData.Rows(i).Item("ref"))
                        ' A back bet takes the back colour and a lay bet the lay colour, with the
                        ' two swapped on a binary market; the stake, odds and profit controls
                        ' repeat this rule.
                        If tb.BetsManData.Rows(i)("Type") = "B" Then
                            If Not tb.binaryMarket Then
                                .BackColor = My.Settings.backOddsColor
                            Else
                                .BackColor = My.Settings.layOddsColor
                            End If
                        Else
                            If Not tb.binaryMarket Then
                                .BackColor = My.Settings.layOddsColor
                            Else
                                .BackColor = My.Settings.backOddsColor
                            End If
                        End If
                    End With
                    Panel4.Controls.Add(betRefs(j))
                    ' The heading is added only for the first row of the first build, at the same
                    ' left position as its column.
                    If j = 0 And noLabels Then
                        lab = New Label
                        With lab
                            .Width = 80
                            .Top = 1
                            .Left = nextLeftPos
                            .Height = 20
                            .Text = "Bet Ref"
                        End With
                        Panel4.Controls.Add(lab)
                    End If
                    nextLeftPos = nextLeftPos + betRefs(j).Width + 5

                    stakes(j) = New TextBox
                    With stakes(j)
                        .Width = 50
                        .Height = 20
                        .Left = nextLeftPos
                        .Top = nextTopPos
                        .Text = tb.BetsManData.Rows(i).Item("Stake").ToString
                        If tb.BetsManData.Rows(i)("Type") = "B" Then
                            If Not tb.binaryMarket Then
                                .BackColor = My.Settings.backOddsColor
                            Else
                                .BackColor = My.Settings.layOddsColor
                            End If
                        Else
                            If Not tb.binaryMarket Then
                                .BackColor = My.Settings.layOddsColor
                            Else
                                .BackColor = My.Settings.backOddsColor
                            End If
                        End If
                    End With
                    Panel4.Controls.Add(stakes(j))
                    If j = 0 And noLabels Then
                        lab = New Label
                        With lab
                            .Width = 50
                            .Top = 1
                            .Height = 20
                            .Left = nextLeftPos
                            .Text = "Stake"
                        End With
                        Panel4.Controls.Add(lab)
                    End If
                    nextLeftPos = nextLeftPos + stakes(j).Width + 5

                    odds(j) = New myNumericUpdown

                    With odds(j)
                        .DecimalPlaces = 2
                        .Width = 60
                        .Height = 20
                        .Left = nextLeftPos
                        .Top = nextTopPos
                        .tb = tb
                        ' Range of the spinner: 1.01 to 1000 for ordinary markets, the tab page's
                        ' min and max units on line markets, and 0.1 to 99.9 on binary markets.
                        If Not tb.binaryMarket Then
                            If Not tb.lineMarket Then
                                .Maximum = 1000
                                .Minimum = 1.01D
                            Else
                                .Maximum = tb.lineMarketMaxUnit
                                .Minimum = tb.lineMarketMinUnit
                            End If
                        Else
                            .Maximum = 99.9D
                            .Minimum = 0.1D
                        End If
                        ' Value is set before the ValueChanged handler is attached below, so
                        ' loading the row's price does not run oddsChanged.
                        .Value = getVal(tb.BetsManData.Rows(i).Item("Odds").ToString)
                        oldValue = getVal(tb.BetsManData.Rows(i).Item("Odds").ToString)
                        ' Seeds this row's last-seen price so oddsChanged can tell from which
                        ' price a step was taken.
                        oddsOld(j) = oldValue
                        If Not tb.binaryMarket Then
                            If Not tb.asianMarket And Not tb.lineMarket Then
                                ' Step size follows the price band, e.g. 2.5 gets 0.02 and 7 gets
                                ' 0.2; a price between bands such as 29.5 matches no case and
                                ' keeps its current Increment.
                                Select Case .Value
                                    Case CDec(1) To 1.99D
                                        .Increment = 0.01D
                                    Case 2 To 2.98D
                                        .Increment = 0.02D
                                    Case 3 To 3.95D
                                        .Increment = 0.05D
                                    Case 4 To 5.9D
                                        .Increment = 0.1D
                                    Case 6 To 9.8D
                                        .Increment = 0.2D
                                    Case 10 To 19.5D
                                        .Increment = 0.5D
                                    Case 20 To 29
                                        .Increment = 1
                                    Case 30 To 48
                                        .Increment = 2
                                    Case 50 To 95
                                        .Increment = 5
                                    Case 100 To 1000
                                        .Increment = 10
                                End Select
                            Else
                                If tb.asianMarket Then
                                    .Increment = 0.01D
                                End If
                                ' Both checks run, so when a market is flagged as both Asian and
                                ' line, the line interval is the step that remains.
                                If tb.lineMarket Then
                                    .Increment = tb.lineMarketInterval
                                End If
                            End If

                        Else
                            .Increment = 0.1D
                        End If
                        If tb.BetsManData.Rows(i)("Type") = "B" Then
                            If Not tb.binaryMarket Then
                                .BackColor = My.Settings.backOddsColor
                            Else
                                .BackColor = My.Settings.layOddsColor
                            End If
                        Else
                            If Not tb.binaryMarket Then
                                .BackColor = My.Settings.layOddsColor
                            Else
                                .BackColor = My.Settings.backOddsColor
                            End If
                        End If
                        ' oddsChanged parses the row index from this name to reach the matching
                        ' stake, profit and oddsOld slots.
                        .Name = "odds_" & j.ToString
                        AddHandler odds(j).ValueChanged, AddressOf oddsChanged
                    End With

                    Panel4.Controls.Add(odds(j))
                    If j = 0 And noLabels Then
                        lab = New Label
                        With lab
                            .Width = 60
                            .Top = 1
                            .Left = nextLeftPos
                            .Height = 20
                            If Not tb.lineMarket Then
                                .Text = "Odds"
                            Else
                                .Text = tb.lineMarketUnit
                            End If
                        End With
                        Panel4.Controls.Add(lab)
                    End If
                    nextLeftPos = nextLeftPos + odds(j).Width + 5

                    profit(j) = New Label

                    With profit(j)
                        ' Profit is hidden on line markets, as is its heading further down.
                        If tb.lineMarket Then profit(j).Visible = False
                        .Width = 60
                        .Height = 20
                        .Left = nextLeftPos
                        .Top = nextTopPos
                        .TextAlign = ContentAlignment.MiddleCenter


                        ' Profit is stake times (odds minus 1) on ordinary markets, e.g. 10 at 3.5
                        ' gives 25.00; on binary markets it is stake times odds, e.g. 10 at 40
                        ' gives 400.00.
                        If Not tb.binaryMarket Then
                            .Text = Format(getVal(tb.BetsManData.Rows(i).Item("Stake").ToString) * (getVal(tb.BetsManData.Rows(i).Item("odds").ToString) - 1), "0.00")

                        Else
                            .Text = Format(getVal(tb.BetsManData.Rows(i).Item("Stake").ToString) * getVal(tb.BetsManData.Rows(i).Item("odds").ToString), "0.00")

                        End If
                        If tb.BetsManData.Rows(i)("Type") = "B" Then
                            If Not tb.binaryMarket Then
                                .BackColor = My.Settings.backOddsColor
                            Else
                                .BackColor = My.Settings.layOddsColor
                            End If
                        Else
                            If Not tb.binaryMarket Then
                                .BackColor = My.Settings.layOddsColor
                            Else
                                .BackColor = My.Settings.backOddsColor
                            End If
                        End If
                    End With
                    Panel4.Controls.Add(profit(j))

                    If j = 0 And noLabels Then
                        lab = New Label
                        If tb.lineMarket Then lab.Visible = False
                        With lab
                            .Width = 60
                            .Height = 20
                            .Top = 1
                            .Left = nextLeftPos
                            .Text = "Profit/liab"
                        End With
                        Panel4.Controls.Add(lab)
                    End If
                End If

            Next i
            ' With no matching rows the method exits before saveBets, so the baseline arrays are
            ' not rebuilt for an empty list.
            If j = -1 Then
                Me.Text = "No unmatched bets for " + selecName
                Exit Sub
            End If
            ' Records the shown values as the baseline that updateBets compares edits against.
            saveBets()
            Panel1.AutoScroll = True
            If j = -1 Then
                Me.Text = "No unmatched bets for " + selecName
            Else
                Me.Text = "Unmatched bets for " + selecName
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Copies each row's current stake and odds into stakesSav and oddsSav, sized to the number of
    ''' rows shown.
    ''' </summary>
    Private Sub saveBets()
        Try
            If betRefs.Length = 0 Then Exit Sub

            ReDim stakesSav(betRefs.Length - 1)
            ReDim oddsSav(betRefs.Length - 1)


            Dim j As Integer
            For j = 0 To betRefs.Length - 1
                ' The stake is parsed with getVal, the same way updateBets parses it, so an
                ' untouched box compares equal to its baseline.
                stakesSav(j) = getVal(stakes(j).Text)
                oddsSav(j) = odds(j).Value
            Next

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds the initial list when the form first loads, using whatever selecName holds at that
    ''' point.
    ''' </summary>
    Private Sub UnmatchedBets_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        showBets(True)

    End Sub
    ''' <summary>
    ''' Runs on each odds change: picks the step for the new price, corrects a step down across a
    ''' band edge, then refreshes the row's profit.
    ''' </summary>
    Private Sub oddsChanged(sender As Object, e As EventArgs)

        Dim myNum As myNumericUpdown = CType(sender, myNumericUpdown)
        Dim nameWords() As String = Split(myNum.Name, "_")
        ' The row index comes from the number after the underscore in the spinner's Name, e.g.
        ' "odds_3" gives 3.
        Dim index As Integer = CInt(Val(nameWords(1)))
        oldValue = oddsOld(index)

        If Not tb.binaryMarket Then
            If Not tb.asianMarket And Not tb.lineMarket Then


                ' Uses the same price ladder as showBets, so the step always fits the band the new
                ' value falls in.
                Select Case myNum.Value
                    Case CDec(1) To 1.99D
                        myNum.Increment = 0.01D
                    Case 2 To 2.98D
                        myNum.Increment = 0.02D
                    Case 3 To 3.95D
                        myNum.Increment = 0.05D
                    Case 4 To 5.9D
                        myNum.Increment = 0.1D
                    Case 6 To 9.8D
                        myNum.Increment = 0.2D
                    Case 10 To 19.5D
                        myNum.Increment = 0.5D
                    Case 20 To 29
                        myNum.Increment = 1
                    Case 30 To 48
                        myNum.Increment = 2
                    Case 50 To 95
                        myNum.Increment = 5
                    Case 100 To 1000
                        myNum.Increment = 10
                End Select

                ' A step down from a band's lower edge uses the upper band's larger step. For
                ' example, at 2.00 with step 0.02 a click gives 1.98, and since the old value was
                ' 2 it is set to 1.99, the next price below 2 on the 0.01 ladder.
                Select Case myNum.Value
                    Case 1.98D
                        ' Setting Value here raises ValueChanged again; the nested call still sees
                        ' the old price in oddsOld, finds no correction for 1.99, and stores and
                        ' prices that value before this call continues.
                        If oldValue = CDec(2) Then myNum.Value = CDec(1.99)
                    Case 2.95D
                        If oldValue = CDec(3) Then myNum.Value = CDec(2.98)
                    Case 3.9D
                        If oldValue = CDec(4) Then myNum.Value = CDec(3.95)
                    Case 5.8D
                        If oldValue = CDec(6) Then myNum.Value = CDec(5.9)
                    Case 9.5D
                        If oldValue = CDec(10) Then myNum.Value = CDec(9.8)
                    Case 19
                        If oldValue = CDec(20) Then myNum.Value = CDec(19.5)
                    Case 28
                        If oldValue = CDec(30) Then myNum.Value = CDec(29)
                    Case 45
                        If oldValue = CDec(50) Then myNum.Value = CDec(48)
                    Case 90
                        If oldValue = CDec(100) Then myNum.Value = CDec(95)

                End Select
            Else
                If tb.asianMarket Then
                    myNum.Increment = 0.01D
                End If
                If tb.lineMarket Then
                    myNum.Increment = tb.lineMarketInterval
                End If
            End If
        Else
            myNum.Increment = 0.1D
        End If

        ' oldValue is loaded from this row's entry in oddsOld, which holds the value this handler
        ' last left for the row or, after a rebuild, the row's odds.
        oldValue = CDec(myNum.Value)
        ' Stores the accepted price as this row's last-seen value for the next change.
        oddsOld(index) = oldValue
        If Not tb.binaryMarket Then
            ' Profit is recomputed from the row's current stake text with the same formulas
            ' showBets uses.
            profit(index).Text = Format(getVal(stakes(index).Text) * (myNum.Value - 1), "0.00")
        Else
            profit(index).Text = Format(getVal(stakes(index).Text) * myNum.Value, "0.00")
        End If

    End Sub
    ''' <summary>
    ''' Cancels the clicked row's bet through the tab page using its bet reference, then rebuilds
    ''' the list.
    ''' </summary>
    Private Sub cancelClicked(sender As Object, e As MouseEventArgs)

        Dim nameWords() As String = Split(CType(sender, Label).Name, "_")
        ' The row index is the number after the underscore in the label's Name, set as "cancel_j"
        ' in showBets.
        Dim index As Integer = CInt(Val(nameWords(1)))

        tb.cancelBetByRef(betRefs(index).Text, "Profit column clicked", True)

        showBets(True)

    End Sub
    Private Sub closeFormButton_MouseEnter(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sends every edited row to the tab page; any error from updateBets is swallowed.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            updateBets()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' For each row whose stake or odds differ from the saved baseline, looks up the bet in
    ''' BetsManData for its old price, runner and in-play setting, then asks the tab page to update
    ''' it.
    ''' </summary>
    Private Sub updateBets()
        Try


            Dim i, j As Integer
            Dim unmatchOdds As Decimal
            Dim runnerName As String = ""

            Dim IP As String

            For i = 0 To betRefs.Length - 1
                ' Rows whose reference does not parse to a non-zero number are skipped even when
                ' edited.
                If ((getVal(stakes(i).Text) <> stakesSav(i)) Or (odds(i).Value <> oddsSav(i))) And Val(betRefs(i).Text) <> 0 Then
                    'find the bet attempt and check for in running characteristics
                    IP = "NONE-NONE"
                    ' The search stops at the first row whose ref matches, so only that row's
                    ' price, selection and flags are used.
                    For j = 0 To tb.BetsManData.Rows.Count - 1
                        If tb.BetsManData.Rows(j)("ref") = betRefs(i).Text Then
                            unmatchOdds = getVal(tb.BetsManData.Rows(j)("odds").ToString)
                            runnerName = CStr(tb.BetsManData.Rows(j)("Selection").ToString)
                            If tb.BetsManData.Rows(j)("keepInPlay") Then
                                IP = "IP-IP"
                            End If
                            ' spInPlay is checked after keepInPlay, so a bet with both flags is
                            ' sent as "SP-SP".
                            If tb.BetsManData.Rows(j)("spInPlay") Then
                                IP = "SP-SP"
                            End If
                            Exit For
                        End If
                    Next
                    ' The message records the old and new price; the new odds and stake are passed
                    ' as text straight from the row's controls.
                    tb.updateBet("Bet ref " + betRefs(i).Text + " updated, old price:" + unmatchOdds.ToString + ", new price:" + odds(i).Value.ToString + " (profit column clicked)", betRefs(i).Text, runnerName, odds(i).Value.ToString, CStr(stakes(i).Text), IP, False, True)

                End If
            Next

        Catch ex As Exception

        End Try
    End Sub

End Class
