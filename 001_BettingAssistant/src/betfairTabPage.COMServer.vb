Imports System.Globalization
Imports System.Threading

Partial Public Class betfairTabPage

    ''' <summary>
    ''' The tab index COM clients name this tab by: its place among the main window's tabs (the
    ''' index RemoteLib reads TabControl1.TabPages with). -1 for a grid shown inside another tab.
    ''' </summary>
    Private Function comServerTabIndex() As Integer
        Return MainForm.TabControl1.TabPages.IndexOf(Me)
    End Function

    ''' <summary>
    ''' thisTabIndex is the tab's place among the main window's tabs: the index COM clients name it
    ''' by (PlaceBets hands it to their betPlaced callbacks) and the order the price refreshes of
    ''' tabs showing one market go by. Whenever a tab joins or leaves the main window's tabs, the
    ''' tabs are numbered again.
    ''' </summary>
    Protected Overrides Sub OnParentChanged(ByVal e As EventArgs)
        MyBase.OnParentChanged(e)
        If IsNothing(MainForm) OrElse IsNothing(MainForm.TabControl1) Then Exit Sub
        For i As Integer = 0 To MainForm.TabControl1.TabPages.Count - 1
            Dim tp As betfairTabPage = TryCast(MainForm.TabControl1.TabPages(i), betfairTabPage)
            If Not IsNothing(tp) Then tp.thisTabIndex = i
        Next
    End Sub

    ''' <summary>
    ''' After a price refresh has reached the grid (UI thread): hands the tab's prices and race-card
    ''' form to RemoteLib, which stamps lastPriceUpdateTime, then raises pricesUpdated for the COM
    ''' clients on a pool thread, so a client that calls back into the program from its event
    ''' handler does not wait on the UI thread held here.
    ''' </summary>
    Friend Sub updateCOMServerPrices()
        Try
            If IsNothing(MainForm.server) Then Exit Sub
            Dim idx As Integer = comServerTabIndex()
            If idx < 0 Then Exit Sub
            MainForm.server.prices(idx) = comServerPricesText()
            MainForm.server.horseForm(idx) = comServerHorseFormText()
            ThreadPool.QueueUserWorkItem(AddressOf invokeCOMServerPricesUpdated, idx)
        Catch ex As Exception
            logDiagnostic(Me, "Update COM server prices error:" & ex.ToString, Nothing)
        End Try
    End Sub

    Private Sub invokeCOMServerPricesUpdated(ByVal state As Object)
        MainForm.server.invokePricesUpdated(CInt(state))
    End Sub

    ''' <summary>
    ''' The grid's runners as the COM library's getPrices reads them: per runner 27 "~" fields,
    ''' selection, back 3/2/1 and lay 1/2/3 as odds and money, liability, reduction factor, last
    ''' matched, total matched, average price matched, in play, suspended, closed, non-runner
    ''' (0/1), time of withdrawal, market id, number of winners, in-play delay and selection id;
    ''' each runner ends with "|". Numbers use "." as the decimal point.
    ''' </summary>
    Private Function comServerPricesText() As String
        Dim sb As New System.Text.StringBuilder
        Dim mp As DecompressedMarketPrices = Nothing
        If Not IsNothing(refreshPricesObj) Then mp = refreshPricesObj.marketPricesDecomp
        For r As Integer = 0 To BetsData.Rows.Count - 1
            Dim row As DataRow = BetsData.Rows(r)
            Dim selecId As String = row("SelectionId").ToString
            Dim f(26) As String
            f(0) = row("Selection").ToString
            Dim cols() As String = {"Back Odds 3", "Back Odds 2", "Back Odds 1", "Lay Odds 1", "Lay Odds 2", "Lay Odds 3"}
            For c As Integer = 0 To 5
                f(1 + c * 2) = comNum(getOdds(row(cols(c)).ToString))
                f(2 + c * 2) = comNum(getMoneyAvailable(row(cols(c)).ToString))
            Next
            f(13) = comNum(getVal(row("Liability").ToString))
            f(14) = comNum(getVal(row("reductionFactor").ToString))
            f(15) = comNum(getVal(row("lastMatched").ToString))
            f(16) = comNum(getVal(row("totalMatched").ToString))
            f(17) = "0"
            If Not IsNothing(mp) Then
                ' The feed's own figures where the grid row has none.
                SyncLock mp.runnerTableSync
                    For Each sp As SelectionPrices In mp.runnerTable.Values
                        If sp.selectionId.ToString = selecId Then
                            If f(14) = "0" Then f(14) = comNum(sp.reductionFactor)
                            If f(15) = "0" Then f(15) = comNum(sp.lastPriceMatched)
                            If f(16) = "0" Then f(16) = comNum(sp.totalMatched)
                            Exit For
                        End If
                    Next
                End SyncLock
            End If
            If Not IsNothing(refreshPricesObj) AndAlso Not IsNothing(refreshPricesObj.exchAPI.averagePrices) AndAlso refreshPricesObj.exchAPI.averagePrices.Contains(selecId) Then
                f(17) = comNum(getVal(refreshPricesObj.exchAPI.averagePrices(selecId).ToString))
            End If
            f(18) = marketInPlay.ToString
            f(19) = marketSuspended.ToString
            f(20) = marketClosed.ToString
            ' Non-runners come as "selectionId_handicap,HH.mm,factor;" entries.
            f(21) = "0"
            f(22) = ""
            For Each nr As String In Split(nonRunners & "", ";")
                Dim nrInfo() As String = Split(nr, ",")
                If nrInfo.Length >= 2 AndAlso Split(nrInfo(0), "_")(0) = selecId Then
                    f(21) = "1"
                    f(22) = nrInfo(1)
                    Exit For
                End If
            Next
            f(23) = currentMarketId
            f(24) = "0"
            If Not IsNothing(mp) Then f(24) = mp.numberOfWinners.ToString
            f(25) = CInt(Val(inPlayDelay & "")).ToString
            f(26) = selecId
            sb.Append(String.Join("~", f) & "|")
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' The race-card form as the COM library reads it: per runner "name|form|saddle cloth|days
    ''' since last run|details", runners separated by "~"; details holds the "Key: value" lines
    ''' the grid's tool tip shows.
    ''' </summary>
    Private Function comServerHorseFormText() As String
        Dim recs As New List(Of String)
        For r As Integer = 0 To BetsData.Rows.Count - 1
            Dim pastForm As String = "", days As String = "", details As String = ""
            If Not IsNothing(horsePastForm) AndAlso r < horsePastForm.Length Then pastForm = horsePastForm(r) & ""
            If Not IsNothing(daysSinceLastRun) AndAlso r < daysSinceLastRun.Length Then days = daysSinceLastRun(r).ToString
            If Not IsNothing(horseForm) AndAlso r < horseForm.Length Then details = horseForm(r) & ""
            recs.Add(BetsData.Rows(r)("Selection").ToString & "|" & pastForm & "|" & BetsData.Rows(r)("raceCardNo").ToString & "|" & days & "|" & details)
        Next
        Return String.Join("~", recs)
    End Function

    Private Function comNum(ByVal d As Decimal) As String
        Return d.ToString(CultureInfo.InvariantCulture)
    End Function

End Class
