Imports System.IO
Imports System.Threading
Imports OfficeOpenXml
Imports Xunit
Imports Betting_Assistant

' 001's Excel link (the Excel class) on the Excel stand-in (stubs/ExcelStub): a tab linked to a sheet of a
' workbook file writes its prices into the sheet, and a trigger typed into the sheet places a bet at the
' exchange stand-in (stubs/BetdaqStub), whose ref comes back into the sheet. The workbook is read back
' from the saved file, and the trigger is written into the file as a person editing it would.
' Needs Xvfb (DISPLAY) and MONO_IOMAP=all, as the start command does.
<Collection("Program")>
Public Class ExcelTests

    ' The win market at Ascot of the stand-in's data file, and its first two runners.
    Private Const marketId As String = ProgramFixture.MarketId
    Private ReadOnly w As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        w = fixture
    End Sub

    Private Shared ReadOnly runners As String()() = {
        New String() {"40001001", "Silver Arrow", "2.5", "2.52"},
        New String() {"40001002", "Northern Comet", "4", "4.1"}}

    ' Prices of the linked tab appear in the sheet from its origin cell A1: names from row 5 in column A,
    ' best back odds and money in F and G, best lay odds in H.
    <Fact>
    Public Sub PricesOfTheLinkedTabAreWrittenIntoTheSheet()
        Dim book = newWorkbook()
        Dim tb = linkedTab(book, False)
        ' The first update after the market changed only resets; the second writes.
        refresh(tb)
        refresh(tb)
        Using p As New ExcelPackage(New FileInfo(book))
            Dim ws = p.Workbook.Worksheets("Prices")
            Assert.Equal("Ascot test market", ws.Cells("A1").Value)
            Assert.Equal("Selection name", ws.Cells("A4").Value)
            Assert.Equal("Silver Arrow", ws.Cells("A5").Value)
            Assert.Equal(2.5, ws.Cells("F5").Value)
            Assert.Equal(120.0, ws.Cells("G5").Value)
            Assert.Equal(2.52, ws.Cells("H5").Value)
            Assert.Equal("Northern Comet", ws.Cells("A6").Value)
            Assert.Equal(4.0, ws.Cells("F6").Value)
        End Using
    End Sub

    ' BACK in the trigger column (Q), odds in R and stake in S of Silver Arrow's row: the next update places
    ' the bet at the exchange and writes its ref into the bet ref column (T).
    <Fact>
    Public Sub TriggerInTheSheetPlacesABetAndWritesItsRef()
        Dim s = Betting_Assistant.My.MySettings.Default
        s.excelBetsAsync = False
        Dim book = newWorkbook()
        Dim tb = linkedTab(book, True)
        refresh(tb)
        refresh(tb)
        Using p As New ExcelPackage(New FileInfo(book))
            Dim ws = p.Workbook.Worksheets("Prices")
            Assert.Equal("Trigger", ws.Cells("Q4").Value)
            ws.Cells("Q5").Value = "BACK"
            ws.Cells("R5").Value = 2.5
            ws.Cells("S5").Value = 2.0
            p.Save()
        End Using
        refresh(tb)

        Dim ref As Object
        Using p As New ExcelPackage(New FileInfo(book))
            ref = p.Workbook.Worksheets("Prices").Cells("T5").Value
        End Using
        Assert.True(Val(Convert.ToString(ref, Globalization.CultureInfo.InvariantCulture)) > 0, "no bet ref in T5: " & Convert.ToString(ref))
        Dim placed = New exchAPI().getBets({CLng(Val(Convert.ToString(ref, Globalization.CultureInfo.InvariantCulture))).ToString}, False)
        Assert.Equal(ProgramFixture.SelectionId, placed(0).bet.selectionId)
        Assert.Equal(BetTypeEnum.B, placed(0).bet.betType)
    End Sub

    ' A trigger with an auto-level offset whose win percentage is one digit at the end ("BACK-TL3IFW5":
    ' 3 ticks, level at 5% won) places its bet too. At odds 1000 it stays unmatched and is cancelled after.
    <Fact>
    Public Sub TriggerEndingInAOneDigitWinPercentPlacesABet()
        Betting_Assistant.My.MySettings.Default.excelBetsAsync = False
        Dim book = newWorkbook()
        Dim tb = linkedTab(book, True)
        refresh(tb)
        refresh(tb)
        Using p As New ExcelPackage(New FileInfo(book))
            Dim ws = p.Workbook.Worksheets("Prices")
            ws.Cells("Q5").Value = "BACK-TL3IFW5"
            ws.Cells("R5").Value = 1000.0
            ws.Cells("S5").Value = 2.0
            p.Save()
        End Using
        refresh(tb)

        Dim ref = Val(sheetCell(book, "T5"))
        Assert.True(ref > 0, "no bet ref in T5: " & sheetCell(book, "T5"))
        Dim api As New exchAPI()
        api.cancelOrders(marketId, False, {New CancelBets With {.betId = CLng(ref)}}, 30000)
    End Sub

    ' Quick Link restores its saved rows (the profile's file in My Documents); Start logging links the
    ' row's workbook sheet to the window's first tab, whose prices then fill the sheet.
    <Fact>
    Public Sub QuickLinkLinksTheSavedWorkbookToTheFirstTab()
        Dim book = newWorkbook()
        Dim rows = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments),
                                "BA_Betdaq_Excel_Workbooks" & If(Module1.currentProfile <> "Default", "_" & Module1.currentProfile, "") & ".txt")
        Dim saved = If(File.Exists(rows), File.ReadAllText(rows), Nothing)
        File.WriteAllText(rows, book & "|Prices|A1|||yes||0|no||no|no|no|no|no|no|no|no|no|no|no|no|no|no" & vbCrLf)
        Dim tb = w.FirstTab
        Try
            w.OnUi(Sub() tb.goMarket(w.Window.selectMarketTreeFrm.selectMarketTree.getNodeByMarketId(CInt(marketId), False), True, False, False, Nothing))
            w.OnUi(Sub() w.Window.excelLinkMenuItem.PerformClick())
            Dim frm = w.WaitForForm(Of ExcelQuickLink)()
            w.OnUi(Sub() frm.logAllMarkets())
            w.WaitUntil(Function() sheetCell(book, "A5") = "Silver Arrow", 60)
            Assert.True(w.OnUi(Function() tb.xlLinkActive))
            w.OnUi(Sub() frm.Close())
        Finally
            w.OnUi(Sub() tb.xlLinkActive = False)
            If saved Is Nothing Then File.Delete(rows) Else File.WriteAllText(rows, saved)
        End Try
    End Sub

    ' Log current prices (ExcelOptions) lists the workbooks open in Excel; the one chosen, with its sheet
    ' and origin cell, is linked to the selected tab, whose prices then fill the sheet.
    <Fact>
    Public Sub LogCurrentPricesLinksTheChosenOpenWorkbookToTheTab()
        Dim book = newWorkbook()
        ' the user has the workbook open in Excel
        Betting_Assistant.Interaction.GetObject(book)
        ' a tab of its own, with the Leopardstown race of the stand-in's data
        Dim tb = w.OpenMarket(3000107)
        Try
            Dim frm = w.ClickForDialog(Of ExcelOptions)(w.Window.excelOptionsMenuItem)
            w.OnUi(Sub()
                       frm.workBookList.SelectedIndex = frm.workBookList.FindStringExact(Path.GetFileName(book))
                       frm.workSheetList.SelectedIndex = frm.workSheetList.FindStringExact("Prices")
                       frm.excelCellRefTB.Text = "A1"
                       frm.Button1.PerformClick()
                   End Sub)
            w.WaitUntil(Function() sheetCell(book, "A5") = "Shannon Mist", 60)
        Finally
            w.OnUi(Sub() tb.xlLinkActive = False)
        End Try
    End Sub

    ' OK with Log Bet Results ticked and the results sheet the same as the odds sheet shows the check's
    ' message, and the dialog stays open for a correction (under Mono it closed before the check ran).
    <Fact>
    Public Sub LogCurrentPricesStaysOpenWhenTheResultsSheetIsTheOddsSheet()
        Dim frm = w.ClickForDialog(Of ExcelOptions)(w.Window.excelOptionsMenuItem)
        w.OnUi(Sub()
                   frm.LogBetResults.Checked = True
                   frm.ResultsWorksheetList.SelectedIndex = frm.workSheetList.SelectedIndex
               End Sub)
        w.Window.BeginInvoke(New Action(Sub() frm.Button1.PerformClick()))
        Dim box = w.WaitForMessageBox()
        w.OnUi(Sub() box.Controls.OfType(Of Windows.Forms.Button)().First().PerformClick())
        Assert.True(w.OnUi(Function() frm.Visible), "the dialog closed")
        w.OnUi(Sub() frm.Button2.PerformClick())
    End Sub

    ' A cell of the saved workbook, or Nothing while the file is being written.
    Private Shared Function sheetCell(book As String, cell As String) As String
        Try
            Using p As New ExcelPackage(New FileInfo(book))
                Return Convert.ToString(p.Workbook.Worksheets("Prices").Cells(cell).Value)
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ' A workbook file with an empty sheet "Prices", as a person would make it before linking it. Its name
    ' is new too: Excel, like the program, tells open workbooks apart by name.
    Private Shared Function newWorkbook() As String
        Dim book = Path.Combine(Path.GetTempPath(), "excel-test-" & Guid.NewGuid().ToString("N") & ".xlsx")
        Using p As New ExcelPackage(New FileInfo(book))
            p.Workbook.Worksheets.Add("Prices")
            p.Save()
        End Using
        Return book
    End Function

    ' A tab showing the test market, linked to the sheet "Prices" of the workbook at A1 as Quick Link
    ' leaves it (ExcelQuickLink.logMarketsThread).
    Private Shared Function linkedTab(book As String, triggeredBetting As Boolean) As betfairTabPage
        ' The main window of ProgramFixture is Module1.MainForm; the tab stands outside it.
        Dim tb As New betfairTabPage(False, Nothing, 0)
        tb.currentMarketId = marketId
        tb.lastMarketIdRefreshed = marketId
        tb.currentMarket = "Ascot test market"
        tb.marketDetails = New Market With {.marketId = CInt(marketId), .name = tb.currentMarket}
        Dim rs As New List(Of Runner)
        tb.refreshPricesObj = New RefreshPrices(tb)
        tb.refreshBetsObj = New RefreshBets(tb)
        ' A new tab shows one "No Market" row; a market's rows take its place.
        tb.BetsData.Rows.Clear()
        For Each r In runners
            rs.Add(New Runner With {.selectionId = CInt(r(0)), .name = r(1), .handicap = 0})
            Dim prices As New SelectionPrices With {.selectionId = CInt(r(0)), .selectionName = r(1)}
            For level = 0 To 2
                prices.backOdds.Add(CDec(Val(r(2)))) : prices.backAmounts.Add(120D)
                prices.layOdds.Add(CDec(Val(r(3)))) : prices.layAmounts.Add(80D)
            Next
            tb.refreshPricesObj.marketPricesDecomp.runnerTable(r(0) & "_0") = prices
            Dim row = tb.BetsData.NewRow()
            row("Selection") = r(1)
            row("SelectionId") = r(0)
            row("MarketId") = marketId
            row("SubMarket") = "0"
            row("handicap") = "0"
            row("Back Odds 3") = "" : row("Back Odds 2") = ""
            row("Back Odds 1") = New NumericString(r(2) & vbLf & "£120")
            row("Lay Odds 1") = New NumericString(r(3) & vbLf & "£80")
            row("Lay Odds 2") = "" : row("Lay Odds 3") = ""
            row("reductionFactor") = "0" : row("lastMatched") = r(2) : row("totalMatched") = New NumericString("500")
            tb.BetsData.Rows.Add(row)
        Next
        tb.marketDetails.runners = rs.ToArray()
        ' A market load sizes the runners' profit and loss to the market.
        tb.gridProfit = New Decimal(runners.Length - 1) {}
        tb.gridLiability = New Decimal(runners.Length - 1) {}
        tb.excelFileName = book
        tb.excelWorkBook = Path.GetFileName(book)
        tb.excelSheet = "Prices"
        tb.excelCell = "A1"
        tb.enableTriggeredBetting = triggeredBetting
        tb.xl = New Excel
        tb.xl.tb = tb
        tb.xlLinkActive = True
        Return tb
    End Function

    ' One update of the sheet by the tab's Excel link, waited for.
    Private Shared Sub refresh(tb As betfairTabPage)
        Dim before = tb.xl.lastExcelUpdateTime
        tb.xl.requestRefresh()
        Dim deadline = Date.Now.AddSeconds(60)
        While tb.xl.lastExcelUpdateTime = before AndAlso Date.Now < deadline
            Thread.Sleep(50)
        End While
        Assert.NotEqual(before, tb.xl.lastExcelUpdateTime)
    End Sub

End Class
