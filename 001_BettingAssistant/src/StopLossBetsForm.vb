''' <summary>
''' The tab's conditional bets, one row per selection, opened from the grid's "conditional bet"
''' column and the ladder's "C" labels. A row arms a bet that waits on the selection's last price
''' matched: "Last price &gt;" lays when the price goes above the set price, "Last price &lt;"
''' backs when it goes below, at the last price matched moved by the offset in ticks. A bet is
''' placed once; multiBetComplete reports how it went. stopLossActive tells the grid which rows
''' have an armed bet.
''' </summary>
Public Class StopLossBetsForm

    Private tb As betfairTabPage
    ''' <summary>
    ''' One entry per row of the tab's BetsData (runner order): True while a conditional bet is
    ''' armed or being placed for that selection.
    ''' </summary>
    Public stopLossActive() As Boolean = New Boolean() {}
    Private Const statusWaiting As String = "Waiting"
    Private Const statusPlacing As String = "Placing"
    Private Const statusIncomplete As String = "Enter price and stake"
    Private Delegate Sub multiBetCompleteDeleg(ByVal results As MultiBetResults)
    Private Delegate Sub pricesUpdatedDeleg()

    Public Sub New(ByVal tb_ As betfairTabPage)
        InitializeComponent()
        ' Made now: Mono makes it at the first edit of the Condition cell and rebinds the grid, which ended that edit with an empty list.
        BindingContext = New BindingContext
        tb = tb_
        AddHandler tb.pricesDisplayUpdated, AddressOf pricesUpdated
    End Sub

    ''' <summary>
    ''' Adds the runner in row r of the tab's market, or selects its row when it is listed already.
    ''' The price starts at the runner's last price matched. With activate the bet is armed at
    ''' once, provided it has a price and a stake.
    ''' </summary>
    Public Sub addSelection(ByVal r As Integer, ByVal activate As Boolean)
        Try
            If IsNothing(tb.marketDetails) OrElse IsNothing(tb.marketDetails.runners) Then Exit Sub
            If r < 0 Or r > tb.marketDetails.runners.Length - 1 Then Exit Sub
            Dim row As DataGridViewRow = findRow(r)
            If IsNothing(row) Then
                Dim i As Integer = condGrid.Rows.Add()
                row = condGrid.Rows(i)
                row.Tag = r
                row.Cells("selection").Value = tb.marketDetails.runners(r).name
                row.Cells("condition").Value = conditionCol.Items(1)
                Dim ltp As Decimal = lastPriceMatched(r)
                If ltp <> 0 Then row.Cells("price").Value = ltp.ToString
                row.Cells("offset").Value = "0"
                row.Cells("active").Value = False
                row.Cells("status").Value = ""
            End If
            If activate Then row.Cells("active").Value = True
            condGrid.ClearSelection()
            row.Selected = True
            updateActive()
        Catch ex As Exception
            logDiagnostic(tb, "Conditional bets, error adding selection:" & ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Drops every conditional bet, as when the tab loads another market.
    ''' </summary>
    Public Sub clear()
        condGrid.Rows.Clear()
        updateActive()
    End Sub

    ''' <summary>
    ''' Handler of PlaceBets.multiBetComplete for the bets this form placed; keys are the runner
    ''' rows. Each reported row is disarmed and shows the result.
    ''' </summary>
    Public Sub multiBetComplete(ByVal results As MultiBetResults)
        If Me.IsHandleCreated AndAlso Me.InvokeRequired Then
            Me.BeginInvoke(New multiBetCompleteDeleg(AddressOf multiBetComplete), New Object() {results})
            Exit Sub
        End If
        Try
            If IsNothing(results) Then Exit Sub
            If IsNothing(results.key) Then
                ' No keys came back: every bet that was on its way is finished.
                For Each row As DataGridViewRow In condGrid.Rows
                    If CStr(row.Cells("status").Value) = statusPlacing Then
                        finishRow(row, results.execError = "" Or IsNothing(results.execError), results.execError)
                    End If
                Next
            Else
                For j As Integer = 0 To results.key.Length - 1
                    If Not IsNothing(results.key(j)) AndAlso IsNumeric(results.key(j)) Then
                        Dim row As DataGridViewRow = findRow(CInt(results.key(j)))
                        If Not IsNothing(row) Then
                            Dim ok As Boolean = True
                            Dim msg As String = ""
                            If Not IsNothing(results.results) AndAlso j <= results.results.Length - 1 Then
                                ok = results.results(j) = PlaceBetsErrorEnum.OK
                                msg = results.results(j).ToString
                            End If
                            finishRow(row, ok, msg)
                        End If
                    End If
                Next
            End If
            updateActive()
        Catch ex As Exception
            logDiagnostic(tb, "Conditional bets, error reading bet results:" & ex.ToString, Nothing)
        End Try
    End Sub

    Private Sub finishRow(ByVal row As DataGridViewRow, ByVal ok As Boolean, ByVal msg As String)
        row.Cells("active").Value = False
        If ok Then
            row.Cells("status").Value = "Placed " & Format(Now, "HH:mm:ss")
        Else
            row.Cells("status").Value = "Failed: " & msg
        End If
    End Sub

    Private Function findRow(ByVal r As Integer) As DataGridViewRow
        For Each row As DataGridViewRow In condGrid.Rows
            If CInt(row.Tag) = r Then Return row
        Next
        Return Nothing
    End Function

    Private Function lastPriceMatched(ByVal r As Integer) As Decimal
        If IsNothing(tb.BetsData) OrElse r > tb.BetsData.Rows.Count - 1 Then Return 0
        Return getVal(tb.BetsData.Rows(r).Item("lastMatched").ToString)
    End Function

    Private Function isArmed(ByVal row As DataGridViewRow) As Boolean
        Return CBool(row.Cells("active").Value) AndAlso getVal(CStr(row.Cells("price").Value)) > 0 AndAlso getVal(CStr(row.Cells("stake").Value)) > 0
    End Function

    ''' <summary>
    ''' Rebuilds stopLossActive from the rows and shows each row's state.
    ''' </summary>
    Private Sub updateActive()
        Dim count As Integer = 0
        If Not IsNothing(tb.marketDetails) AndAlso Not IsNothing(tb.marketDetails.runners) Then count = tb.marketDetails.runners.Length
        Dim active(count - 1) As Boolean
        For Each row As DataGridViewRow In condGrid.Rows
            Dim r As Integer = CInt(row.Tag)
            Dim status As String = CStr(row.Cells("status").Value)
            If status = statusPlacing Then
                If r <= count - 1 Then active(r) = True
            ElseIf CBool(row.Cells("active").Value) Then
                If isArmed(row) Then
                    row.Cells("status").Value = statusWaiting
                    If r <= count - 1 Then active(r) = True
                Else
                    row.Cells("status").Value = statusIncomplete
                End If
            ElseIf status = statusWaiting Or status = statusIncomplete Then
                row.Cells("status").Value = ""
            End If
        Next
        stopLossActive = active
    End Sub

    ''' <summary>
    ''' On every prices update of the tab: fires the armed bets whose condition is met, all in one
    ''' multiBet.
    ''' </summary>
    Private Sub pricesUpdated()
        If Me.IsHandleCreated AndAlso Me.InvokeRequired Then
            Me.BeginInvoke(New pricesUpdatedDeleg(AddressOf pricesUpdated))
            Exit Sub
        End If
        Try
            Dim n As Integer = 0
            Dim mb_market(0), mb_subMarket(0), mb_selec(0), mb_selecName(0), mb_betType(0), mb_Odds(0), mb_Stake(0), mb_TickOffsetOriginRef(0) As String
            Dim mb_keepBetType(0) As Byte
            Dim keys As New List(Of String)
            For Each row As DataGridViewRow In condGrid.Rows
                If isArmed(row) AndAlso CStr(row.Cells("status").Value) <> statusPlacing Then
                    Dim r As Integer = CInt(row.Tag)
                    Dim ltp As Decimal = lastPriceMatched(r)
                    Dim price As Decimal = getVal(CStr(row.Cells("price").Value))
                    Dim layWhenAbove As Boolean = CStr(row.Cells("condition").Value) = CStr(conditionCol.Items(0))
                    Dim fire As Boolean
                    ' No trade yet (0) never fires.
                    If ltp <> 0 Then
                        If layWhenAbove Then
                            fire = ltp > price
                        Else
                            fire = ltp < price
                        End If
                    End If
                    If fire Then
                        Dim offset As Integer = CInt(Val(CStr(row.Cells("offset").Value)))
                        Dim odds As Decimal = ltp
                        If offset > 0 Then odds = tb.addTicks(ltp, offset, False)
                        If offset < 0 Then odds = tb.minusTicks(ltp, -offset, False)
                        n += 1
                        ' The bet arrays start at 1, as multiBet reads them; keys start at 0.
                        ReDim Preserve mb_market(n), mb_subMarket(n), mb_selec(n), mb_selecName(n), mb_betType(n), mb_Odds(n), mb_Stake(n), mb_TickOffsetOriginRef(n), mb_keepBetType(n)
                        mb_market(n) = tb.currentMarketId
                        mb_subMarket(n) = tb.marketDetails.runners(r).handicap.ToString
                        mb_selec(n) = tb.marketDetails.runners(r).selectionId.ToString
                        mb_selecName(n) = tb.marketDetails.runners(r).name
                        mb_betType(n) = If(layWhenAbove, "L", "B")
                        mb_Odds(n) = odds.ToString
                        mb_Stake(n) = getVal(CStr(row.Cells("stake").Value)).ToString
                        mb_TickOffsetOriginRef(n) = ""
                        mb_keepBetType(n) = 0
                        keys.Add(r.ToString)
                        row.Cells("status").Value = statusPlacing
                        logDiagnostic(tb, "Conditional bet fired: " & mb_selecName(n) & " " & mb_betType(n) & " " & mb_Stake(n) & " @ " & mb_Odds(n) & ", last price matched " & ltp.ToString, Nothing)
                    End If
                End If
            Next
            If n > 0 Then
                updateActive()
                tb.multiBet(New String() {"Conditional bet"}, mb_market, mb_subMarket, mb_selec, mb_selecName, mb_betType, mb_Odds, mb_Stake, mb_TickOffsetOriginRef, mb_keepBetType, Nothing, Nothing, Nothing, Nothing, Nothing, "Last action: Placed conditional bet(s)", False, Me, keys.ToArray, True, False, Nothing, False)
            End If
        Catch ex As Exception
            logDiagnostic(tb, "Conditional bets, error checking prices:" & ex.ToString, Nothing)
        End Try
    End Sub

    Private Sub condGrid_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles condGrid.CurrentCellDirtyStateChanged
        ' The tick box takes effect at once, not when the cell is left.
        If condGrid.IsCurrentCellDirty AndAlso TypeOf condGrid.CurrentCell Is DataGridViewCheckBoxCell Then
            condGrid.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    Private Sub condGrid_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles condGrid.CellValueChanged
        If e.RowIndex < 0 Then Exit Sub
        ' A finished row that is edited and ticked again is armed anew.
        If e.ColumnIndex = condGrid.Columns("active").Index AndAlso CBool(condGrid.Rows(e.RowIndex).Cells("active").Value) Then
            Dim status As String = CStr(condGrid.Rows(e.RowIndex).Cells("status").Value)
            If status <> statusPlacing Then condGrid.Rows(e.RowIndex).Cells("status").Value = ""
        End If
        If e.ColumnIndex <> condGrid.Columns("status").Index Then updateActive()
    End Sub

    Private Sub condGrid_UserDeletedRow(sender As Object, e As DataGridViewRowEventArgs) Handles condGrid.UserDeletedRow
        updateActive()
    End Sub

    Private Sub closeButton_Click(sender As Object, e As EventArgs) Handles closeButton.Click
        Hide()
    End Sub

    Private Sub StopLossBetsForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The tab keeps one form and shows it again; closing it only hides it, and the armed bets
        ' keep waiting.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        Else
            RemoveHandler tb.pricesDisplayUpdated, AddressOf pricesUpdated
        End If
    End Sub
End Class
