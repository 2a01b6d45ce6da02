' Links Excel workbooks to the main form's tab pages. Each grid row holds a workbook path, a
' worksheet, an origin cell, quick-pick markets and a set of yes/no options. The rows are read
' from a pipe-delimited text file on Load and written back before every logging run and on close.
' Logging runs on a background thread that walks the rows, gives each linked workbook the next tab
' page, loads its markets, opens the workbook once in a visible Excel instance and copies the
' row's settings onto the tab. Every UI or tab call from that thread is marshalled through Invoke
' with the private delegates declared at the end of the class.
Imports System.Threading
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Security.Permissions

Public Class ExcelQuickLink
    ''' <summary>
    ''' Row index to log on its own, or -1 to log every row. The LogNow click sets it and
    ''' logAllMarkets resets it; the background thread reads it, so it must be set before logMarkets
    ''' starts that thread.
    ''' </summary>
    Dim logIndividualMarket As Integer = -1
    ''' <summary>
    ''' Path of the settings file, chosen in New from the profile and compileExchange. It stays
    ''' Nothing if compileExchange is not 1, 2 or 3.
    ''' </summary>
    Dim profileFileName As String
    ''' <summary>
    ''' 1-based tab counter shared across runs. Load seeds it with the selected tab's 0-based index,
    ''' and each linked row then advances it. A single-row run starts counting from here, so that
    ''' row lands on the tab after the last one used.
    ''' </summary>
    Dim lastExcelQuickLinkTabNo As Integer

    ''' <summary>
    ''' Clicks on the header row or header column (index -1) are ignored. The rest dispatch on the
    ''' clicked column's name.
    ''' </summary>
    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        If e.RowIndex = -1 Then Exit Sub
        If e.ColumnIndex = -1 Then Exit Sub
        Select Case DataGridView1.Columns(e.ColumnIndex).Name
            Case "Workbook"
                ' Matches any extension that starts with ".xl", so both old and new workbook
                ' formats are accepted.
                OpenFileDialog1.Filter = "Excel Workbook|*.xl*"
                If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' Mono drops a value set in the row for new records: the row is added first, with the
                    ' new row's values and defaults.
                    If DataGridView1.Rows(e.RowIndex).IsNewRow Then
                        DataGridView1.Rows.Add(DataGridView1.Rows(e.RowIndex).Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value).ToArray())
                        DataGridView1_DefaultValuesNeeded(DataGridView1, New DataGridViewRowEventArgs(DataGridView1.Rows(e.RowIndex)))
                    End If
                    ' The cell keeps the full path; CellPainting shows only the file name.
                    DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = OpenFileDialog1.FileName
                    ' getWorksheets catches and logs its own errors, which can leave the sheet
                    ' list empty. Items(0) then throws, and that exception is swallowed here.
                    Try
                        getWorksheets(DataGridView1.Rows(e.RowIndex))
                        Dim wsCell As DataGridViewComboBoxCell = DataGridView1.Rows(e.RowIndex).Cells("Worksheet")
                        ' Preselects the workbook's first sheet as the logging sheet.
                        wsCell.Value = wsCell.Items(0)
                    Catch ex As Exception

                    End Try
                End If
            Case "Worksheet", "ResultsSheet"
                ' The Worksheet cell's Tag records that this row's sheet lists have been fetched
                ' from Excel. Rows loaded from file only hold their saved sheet names, so the full
                ' list is fetched on the first click in either sheet column.
                If Not DataGridView1.Rows(e.RowIndex).Cells("Worksheet").Tag Then
                    ' getWorksheets clears the items and resets the Worksheet value, so the
                    ' clicked cell's value is kept here and put back after the refill.
                    Dim w As String = DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                    getWorksheets(DataGridView1.Rows(e.RowIndex))
                    DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = w
                    DataGridView1.Rows(e.RowIndex).Cells("Worksheet").Tag = True
                    DataGridView1.CurrentCell = Nothing
                End If
            Case "LogNow"
                ' The thread reads this to log only this row.
                logIndividualMarket = e.RowIndex
                ' Logging starts only when both workbook and worksheet are non-empty. VB's And
                ' evaluates both sides.
                If DataGridView1.Rows(e.RowIndex).Cells("Workbook").Value <> "" And _
                    DataGridView1.Rows(e.RowIndex).Cells("Worksheet").Value <> "" Then logMarkets()
        End Select
    End Sub
    ''' <summary>
    ''' Releases one COM reference. Any failure, for example on an object that is not a COM wrapper,
    ''' is ignored.
    ''' </summary>
    Private Sub NAR(ByVal o As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(o)
        Catch
        Finally
            o = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Starts a hidden Excel instance, opens the row's workbook, fills the Worksheet and
    ''' ResultsSheet lists with its sheet names and quits Excel. The late-bound Excel calls run
    ''' under en-US culture, and the caller's culture is restored in Finally.
    ''' </summary>
    Private Sub getWorksheets(ByVal row As DataGridViewRow)
        Dim ci = System.Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

        Dim lObjApp1 As Object = Nothing
        Dim lObjWorkbooks1 As Object = Nothing
        Try
            Dim wb As String = row.Cells("Workbook").Value
            ' Each call starts its own Excel instance, separate from any that logMarketsThread
            ' opens.
            lObjApp1 = CreateObject("Excel.Application")
            lObjWorkbooks1 = lObjApp1.Workbooks
            Dim lObjWorkbook1 As Object = lObjWorkbooks1.Open(wb)
            Dim lObjSheets As Object = lObjWorkbook1.Worksheets
            Dim objSheet As Object = Nothing
            Dim ws As DataGridViewComboBoxCell = row.Cells("Worksheet")
            Dim rs As DataGridViewComboBoxCell = row.Cells("ResultsSheet")
            ws.Items.Clear()
            rs.Items.Clear()
            ' A leading empty entry lets the user choose no results sheet. An empty resultsSheet
            ' later leaves results logging off.
            rs.Items.Add("")
            ' Excel's Worksheets collection is 1-based, so the loop runs from 1 to count
            ' inclusive.
            For i As Integer = 1 To lObjSheets.count
                objSheet = lObjSheets(i)
                ws.Items.Add(objSheet.name)
                rs.Items.Add(objSheet.name)
                ' Each sheet reference is released inside the loop so no per-sheet COM reference
                ' outlives the iteration.
                NAR(objSheet)
            Next
            ' If the workbook yields no sheet names, Items(0) throws and control goes to the
            ' Catch, which still quits Excel.
            ws.Value = ws.Items(0)
            ' Alerts are turned off before Quit so Excel does not stop at a prompt while closing
            ' the workbook.
            lObjApp1.displayalerts = False

            ' References are released from the innermost object outward; the application is
            ' released last, after Quit.
            NAR(lObjSheets)
            NAR(lObjWorkbook1)
            NAR(lObjWorkbooks1)

            lObjApp1.Quit()
            NAR(lObjApp1)
        Catch ex As Exception
            ' Str1 keeps the message build from failing when the Workbook cell is Nothing.
            logDiagnostic(Nothing, "Error listing worksheets in: " & Str1(row.Cells("Workbook").Value) & vbCrLf & ex.ToString, Nothing)
            If Not IsNothing(lObjWorkbooks1) Then NAR(lObjWorkbooks1)
            ' On failure Excel is still told to quit so no hidden instance is left running. Errors
            ' from Quit itself are ignored.
            If Not IsNothing(lObjApp1) Then
                Try
                    lObjApp1.displayalerts = False
                    lObjApp1.Quit()
                Catch
                End Try
                NAR(lObjApp1)
            End If
        Finally
            ' Restores the caller's culture on every path, success or failure.
            System.Threading.Thread.CurrentThread.CurrentCulture = ci
        End Try
    End Sub
    ''' <summary>
    ''' Returns the text after the last backslash or slash, for example "C:\Bets\Race.xlsx" gives
    ''' "Race.xlsx". An empty path gives "".
    ''' </summary>
    Private Function extractWorkbookName(ByVal wb As String) As String
        Dim words As String() = Split(Replace(wb, "/", "\"), "\")
        If words.Length <> 0 Then
            Return words(words.Length - 1)
        Else
            Return ""
        End If
    End Function


    ''' <summary>
    ''' Paints the Workbook column itself so it shows only the file name while Value keeps the full
    ''' path. e.Handled stops the default painting; other columns paint normally.
    ''' </summary>
    Private Sub DataGridView1_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting
        If e.ColumnIndex = -1 Then Exit Sub
        If e.RowIndex = -1 Then Exit Sub

        Dim r As Rectangle = e.CellBounds
        ' The border rectangle is shifted one pixel up and left so it sits on the grid lines
        ' shared with the cells above and to the left.
        r.X -= 1
        r.Y -= 1

        Select Case DataGridView1.Columns(e.ColumnIndex).Name
            Case "Workbook"
                e.Handled = True
                e.Graphics.FillRectangle(Brushes.White, e.CellBounds)
                e.Graphics.DrawString(extractWorkbookName(e.Value), Me.DataGridView1.Font, Brushes.Black, e.CellBounds)
                Using p As New Pen(Me.DataGridView1.GridColor)
                    e.Graphics.DrawRectangle(p, r)
                End Using
        End Select
    End Sub

    ''' <summary>
    ''' Cancels every grid data error, such as a combo box value missing from its Items, instead of
    ''' letting the grid show its default error dialog.
    ''' </summary>
    Private Sub DataGridView1_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Writes one line per row with a non-empty workbook. Each line has 24 pipe-separated fields,
    ''' whose order must match the col indexes read in ExcelQuickLink_Load. Checkbox columns are
    ''' stored as "yes" or "no", and a value containing "|" would shift every later field.
    ''' </summary>
    Private Sub saveSettings()
        Try
            ' Saves the open-additional-tabs choice to My.Settings, which getTabPageSub reads on
            ' the background thread. This is why logMarkets saves before starting it.
            My.Settings.excelQuickLinkOpenAdditionalTabs = OpenAddlTabsCheckBox.Checked
            ' File number 1 is also used by ExcelQuickLink_Load. Output mode truncates the file,
            ' so rows removed from the grid disappear from it.
            FileOpen(1, profileFileName, OpenMode.Output, OpenAccess.Write)
            For a = 0 To DataGridView1.Rows.Count - 1
                Dim wb As String = DataGridView1.Rows(a).Cells("Workbook").Value
                Dim ws As String = DataGridView1.Rows(a).Cells("Worksheet").Value
                Dim oc As String = DataGridView1.Rows(a).Cells("OriginCell").Value
                ' The quick-pick and additional-column selections are stored as the strings
                ' getCheckedItems returns. logMarketsThread splits the additional-column string on
                ' ";".
                Dim qpm As String = DirectCast(DataGridView1.Rows(a).Cells("QuickPickMarkets"), DataGridViewCheckedListBoxCell).getCheckedItems
                Dim ac As String = DirectCast(DataGridView1.Rows(a).Cells("AdditionalColumns"), DataGridViewCheckedListBoxCell).getCheckedItems
                Dim enabletriggerbetting, autoSelectOptionStr, autoSelectTimeStr As String
                ' An unticked checkbox cell may hold Nothing, which VB treats as False here, so it
                ' is written as "no".
                If DataGridView1.Rows(a).Cells("EnableTriggeredBetting").Value Then enabletriggerbetting = "yes" Else enabletriggerbetting = "no"
                autoSelectOptionStr = DataGridView1.Rows(a).Cells("AutoSelectOption").Value
                autoSelectTimeStr = DataGridView1.Rows(a).Cells("AutoSelectTime").Value.ToString
                Dim logMyBetsStr, exportQuickPickStr As String
                If DataGridView1.Rows(a).Cells("LogMyBets").Value Then
                    logMyBetsStr = "yes"
                Else
                    logMyBetsStr = "no"
                End If
                If DataGridView1.Rows(a).Cells("ExportQuickPick").Value Then
                    exportQuickPickStr = "yes"
                Else
                    exportQuickPickStr = "no"
                End If
                Dim resultsSheetStr As String
                resultsSheetStr = DataGridView1.Rows(a).Cells("ResultsSheet").Value
                Dim resultsRestore, presettled, showBalanceStr, showTotalWalletBalance, clearOdds,
                    clearRefOnAutoselect, clearRefsOnManualSelect, updateAppendNStr, autoSelectFirstMarketStr, includeWinAndLoseMulti, includeWinAndLoseSingle, processFS, updateBalOnTrigger As String
                If DataGridView1.Rows(a).Cells("RestorePreviousResults").Value Then
                    resultsRestore = "yes"
                Else
                    resultsRestore = "no"
                End If
                If DataGridView1.Rows(a).Cells("IncludePreSettled").Value Then
                    presettled = "yes"
                Else
                    presettled = "no"
                End If
                If DataGridView1.Rows(a).Cells("ShowBalance").Value Then
                    showBalanceStr = "yes"
                Else
                    showBalanceStr = "no"
                End If
                If DataGridView1.Rows(a).Cells("IncludeAllWalletsInBalance").Value Then
                    showTotalWalletBalance = "yes"
                Else
                    showTotalWalletBalance = "no"
                End If
                If DataGridView1.Rows(a).Cells("ClearMatchedOdds").Value Then
                    clearOdds = "yes"
                Else
                    clearOdds = "no"
                End If
                If DataGridView1.Rows(a).Cells("ClearRefOnAutoSelect").Value Then
                    clearRefOnAutoselect = "yes"
                Else
                    clearRefOnAutoselect = "no"
                End If
                If DataGridView1.Rows(a).Cells("ClearOnManualSelect").Value Then
                    clearRefsOnManualSelect = "yes"
                Else
                    clearRefsOnManualSelect = "no"
                End If
                If DataGridView1.Rows(a).Cells("UpdateAppendN").Value Then
                    updateAppendNStr = "yes"
                Else
                    updateAppendNStr = "no"
                End If
                If DataGridView1.Rows(a).Cells("AutoSelectFirstMarket").Value Then
                    autoSelectFirstMarketStr = "yes"
                Else
                    autoSelectFirstMarketStr = "no"
                End If
                If DataGridView1.Rows(a).Cells("includeWinAndLoseMultiWinner").Value Then
                    includeWinAndLoseMulti = "yes"
                Else
                    includeWinAndLoseMulti = "no"
                End If
                If DataGridView1.Rows(a).Cells("includeWinAndLoseSingleWinner").Value Then
                    includeWinAndLoseSingle = "yes"
                Else
                    includeWinAndLoseSingle = "no"
                End If
                If DataGridView1.Rows(a).Cells("ProcessFSTriggers").Value Then
                    processFS = "yes"
                Else
                    processFS = "no"
                End If
                If DataGridView1.Rows(a).Cells("UpdateBalanceOnTrigger").Value Then
                    updateBalOnTrigger = "yes"
                Else
                    updateBalOnTrigger = "no"
                End If

                ' Field order is 0 workbook, 1 worksheet, 2 origin cell, 3 quick-pick markets, 4
                ' additional columns, 5 triggered betting, 6 auto-select option, 7 auto-select
                ' time, 8 log bets, 9 results sheet, 10 pre-settled, 11 restore results, 12 show
                ' balance, 13 clear odds, 14 clear on auto-select, 15 clear on manual select, 16
                ' append N, 17 auto-select first market, 18 all wallets, 19 multi-winner, 20
                ' export quick pick, 21 single-winner, 22 FS triggers, 23 update balance on
                ' trigger. The grid's empty new row has no workbook and is skipped.
                If wb <> "" Then PrintLine(1, wb + "|" + ws + "|" + oc + "|" + qpm + "|" + ac + "|" +
                                           enabletriggerbetting + "|" + autoSelectOptionStr + "|" + autoSelectTimeStr + "|" +
                                           logMyBetsStr + "|" + resultsSheetStr + "|" +
                    presettled + "|" + resultsRestore + "|" + showBalanceStr + "|" + clearOdds + "|" +
                    clearRefOnAutoselect + "|" + clearRefsOnManualSelect + "|" + updateAppendNStr + "|" + autoSelectFirstMarketStr + "|" + showTotalWalletBalance + "|" + includeWinAndLoseMulti + "|" + exportQuickPickStr + "|" + includeWinAndLoseSingle + "|" + processFS + "|" + updateBalOnTrigger)
            Next
            FileClose(1)
            logDiagnostic(Nothing, "Excel quick link settings saved to: " & profileFileName, Nothing)
        Catch ex As Exception
            Try
                logDiagnostic(Nothing, "Error saving Excel quick link settings to: " & profileFileName & vbCrLf & ex.ToString, Nothing)
                ' Closes file 1 if the failure left it open. Errors while logging or closing are
                ' ignored.
                FileClose(1)
            Catch ex2 As Exception
            End Try
        End Try
    End Sub
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        closeForm()
    End Sub
    ''' <summary>
    ''' Saves before closing so the file matches the grid. logMarketsThread instead closes through
    ''' closeMe, which does not save again because logMarkets already saved.
    ''' </summary>
    Public Sub closeForm()
        saveSettings()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Also called by the Workbook click for rows added through Rows.Add. Sets origin A1, turns
    ''' triggered betting on, gives AutoSelectTime a range of plus or minus 100000 in steps of 0.1
    ''' with one decimal place, and labels the LogNow button.
    ''' </summary>
    Private Sub DataGridView1_DefaultValuesNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DataGridView1.DefaultValuesNeeded
        With e.Row
            .Cells("OriginCell").Value = "A1"
            .Cells("EnableTriggeredBetting").Value = True
            With DirectCast(.Cells("AutoSelectTime"), SpinEditCell)
                .minimum = -100000
                .maximum = 100000
                .decimalPlaces = 1
                .increment = 0.1D
            End With
            .Cells("LogNow").Value = "Start logging"
        End With
    End Sub
    ''' <summary>
    ''' DoubleBuffered is protected on DataGridView, so it is set through reflection with NonPublic
    ''' binding to cut flicker while the grid repaints.
    ''' </summary>
    Public Sub EnableDoubleBuffered(ByVal dgv As DataGridView)
        Dim dgvType As Type = dgv.[GetType]()
        Dim pi As System.Reflection.PropertyInfo = dgvType.GetProperty("DoubleBuffered", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
        pi.SetValue(dgv, True, Nothing)
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from the settings file. A line with fewer than 18 fields, or an empty
    ''' file, throws inside the loop; the Catch logs the error and closes the file, and rows already
    ''' added stay in the grid.
    ''' </summary>
    Private Sub ExcelQuickLink_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Line As String
        Dim currentRow As Integer = -1
        Try
            Me.Icon = Main.appIcon
            EnableDoubleBuffered(DataGridView1)
            DataGridView1.Rows.Clear()
            ' The AdditionalColumns column offers the additional-column list rather than a market
            ' list.
            DirectCast(DataGridView1.Columns("AdditionalColumns"), DataGridViewCheckedListBoxColumn).listType = DataGridViewCheckedListBoxColumn.listTypeEnum.additionalColumns
            ' ProcessFSTriggers is hidden, but its value is still loaded, saved and applied to the
            ' tab.
            DirectCast(DataGridView1.Columns("ProcessFSTriggers"), DataGridViewCheckBoxColumn).Visible = False
            If IO.File.Exists(profileFileName) Then
                FileOpen(1, profileFileName, OpenMode.Input, OpenAccess.Read)
                Do
                    Line = LineInput(1)
                    Dim col() = Split(Line, "|")
                    currentRow += 1
                    DataGridView1.Rows.Add()
                    DataGridView1.Rows(currentRow).Cells("Workbook").Value = col(0)
                    Dim wsCell As DataGridViewComboBoxCell = DataGridView1.Rows(currentRow).Cells("Worksheet")
                    Dim resSheetCell As DataGridViewComboBoxCell = DataGridView1.Rows(currentRow).Cells("ResultsSheet")
                    ' Only the saved sheet names go into the combo lists, so the Value assignments
                    ' below match an item without opening Excel. The full lists are fetched on the
                    ' first sheet-column click.
                    wsCell.Items.Add(col(1))
                    resSheetCell.Items.Add(col(9))
                    DataGridView1.Rows(currentRow).Cells("Worksheet").Value = col(1)
                    DataGridView1.Rows(currentRow).Cells("OriginCell").Value = col(2)
                    ' Checked items are restored from the same string form saveSettings wrote.
                    DirectCast(DataGridView1.Rows(currentRow).Cells("QuickPickMarkets"), DataGridViewCheckedListBoxCell).setCheckedItems(col(3))
                    DirectCast(DataGridView1.Rows(currentRow).Cells("AdditionalColumns"), DataGridViewCheckedListBoxCell).setCheckedItems(col(4))
                    DataGridView1.Rows(currentRow).Cells("EnableTriggeredBetting").Value = (col(5) = "yes")
                    DataGridView1.Rows(currentRow).Cells("AutoSelectOption").Value = col(6)
                    ' Spin limits are set per row here because rows added by Rows.Add do not get
                    ' DefaultValuesNeeded.
                    DirectCast(DataGridView1.Rows(currentRow).Cells("AutoSelectTime"), SpinEditCell).minimum = -10000
                    DirectCast(DataGridView1.Rows(currentRow).Cells("AutoSelectTime"), SpinEditCell).maximum = 100000
                    DirectCast(DataGridView1.Rows(currentRow).Cells("AutoSelectTime"), SpinEditCell).decimalPlaces = 1
                    DirectCast(DataGridView1.Rows(currentRow).Cells("AutoSelectTime"), SpinEditCell).increment = 0.1D
                    ' The time text is converted by getVal before going into the spin cell.
                    DataGridView1.Rows(currentRow).Cells("AutoSelectTime").Value = getVal(col(7))
                    DataGridView1.Rows(currentRow).Cells("LogMyBets").Value = (col(8) = "yes")
                    DataGridView1.Rows(currentRow).Cells("ResultsSheet").Value = col(9)
                    DataGridView1.Rows(currentRow).Cells("IncludePreSettled").Value = (col(10) = "yes")
                    DataGridView1.Rows(currentRow).Cells("RestorePreviousResults").Value = (col(11) = "yes")
                    DataGridView1.Rows(currentRow).Cells("ShowBalance").Value = (col(12) = "yes")
                    DataGridView1.Rows(currentRow).Cells("ClearMatchedOdds").Value = (col(13) = "yes")
                    DataGridView1.Rows(currentRow).Cells("ClearRefOnAutoSelect").Value = (col(14) = "yes")
                    DataGridView1.Rows(currentRow).Cells("ClearOnManualSelect").Value = (col(15) = "yes")
                    DataGridView1.Rows(currentRow).Cells("UpdateAppendN").Value = (col(16) = "yes")
                    DataGridView1.Rows(currentRow).Cells("AutoSelectFirstMarket").Value = (col(17) = "yes")
                    ' Fields 18 to 23 may be missing, and each missing one loads as False. For
                    ' example, a 20-field line sets all-wallets and multi-winner from the file and
                    ' leaves the last four options False.
                    If col.Length >= 19 Then
                        DataGridView1.Rows(currentRow).Cells("IncludeAllWalletsInBalance").Value = (col(18) = "yes")
                    Else
                        DataGridView1.Rows(currentRow).Cells("IncludeAllWalletsInBalance").Value = False
                    End If
                    If col.Length >= 20 Then
                        DataGridView1.Rows(currentRow).Cells("includeWinAndLoseMultiWinner").Value = (col(19) = "yes")
                    Else
                        DataGridView1.Rows(currentRow).Cells("includeWinAndLoseMultiWinner").Value = False
                    End If
                    If col.Length >= 21 Then
                        DataGridView1.Rows(currentRow).Cells("ExportQuickPick").Value = (col(20) = "yes")
                    Else
                        DataGridView1.Rows(currentRow).Cells("ExportQuickPick").Value = False
                    End If
                    If col.Length >= 22 Then
                        DataGridView1.Rows(currentRow).Cells("includeWinAndLoseSingleWinner").Value = (col(21) = "yes")
                    Else
                        DataGridView1.Rows(currentRow).Cells("includeWinAndLoseSingleWinner").Value = False
                    End If
                    If col.Length >= 23 Then
                        DataGridView1.Rows(currentRow).Cells("ProcessFSTriggers").Value = (col(22) = "yes")
                    Else
                        DataGridView1.Rows(currentRow).Cells("ProcessFSTriggers").Value = False
                    End If
                    If col.Length >= 24 Then
                        DataGridView1.Rows(currentRow).Cells("UpdateBalanceOnTrigger").Value = (col(23) = "yes")
                    Else
                        DataGridView1.Rows(currentRow).Cells("UpdateBalanceOnTrigger").Value = False
                    End If
                Loop Until EOF(1)
                FileClose(1)
            End If
            ' Seeds the tab counter with the selected tab's 0-based index. With index 1 selected,
            ' a single LogNow raises the counter to 2, and getTabPage(2) returns TabPages(1), the
            ' selected tab.
            lastExcelQuickLinkTabNo = MainForm.TabControl1.SelectedIndex
            OpenAddlTabsCheckBox.Checked = My.Settings.excelQuickLinkOpenAdditionalTabs
            logDiagnostic(Nothing, "Excel quick link settings loaded from: " & profileFileName, Nothing)
        Catch ex As Exception
            Try
                logDiagnostic(Nothing, "Error loading Excel quick link settings from: " & profileFileName & vbCrLf & ex.ToString, Nothing)
                FileClose(1)
            Catch ex2 As Exception
            End Try
        End Try
    End Sub
    ''' <summary>
    ''' Returns "" for Nothing, otherwise the value's ToString.
    ''' </summary>
    Private Function Str1(ByVal v As Object) As String
        Try
            If IsNothing(v) Then Return ""
            Return v.ToString
        Catch
            Return v
        End Try
    End Function
    ''' <summary>
    ''' Picks the settings file in My Documents by exchange number, adding "_" and the profile name
    ''' for any profile other than "Default". For example, profile "Evening" with compileExchange 1
    ''' gives BA_Excel_Workbooks_Evening.txt.
    ''' </summary>
    Public Sub New()

        InitializeComponent()
        If currentProfile <> "Default" Then

            Select Case compileExchange
                Case 1
                    profileFileName = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\BA_Excel_Workbooks_" & currentProfile & ".txt"
                Case 2
                    profileFileName = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\BA_Betdaq_Excel_Workbooks_" & currentProfile & ".txt"
                Case 3
                    profileFileName = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\BA_Valrenia_Excel_Workbooks_" & currentProfile & ".txt"
            End Select

        Else
            Select Case compileExchange
                Case 1
                    profileFileName = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\BA_Excel_Workbooks.txt"
                Case 2
                    profileFileName = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\BA_Betdaq_Excel_Workbooks.txt"
                Case 3
                    profileFileName = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\BA_Valrenia_Excel_Workbooks.txt"
            End Select

        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        logAllMarkets()
    End Sub
    ''' <summary>
    ''' Resets the single-row index to -1 so the thread logs every row.
    ''' </summary>
    Public Sub logAllMarkets()
        logIndividualMarket = -1
        logMarkets()
    End Sub
    ''' <summary>
    ''' Saves first so the file and the My.Settings tab option match the grid. The work then runs on
    ''' a background thread, which reads the grid cells directly while the form stays responsive.
    ''' Errors starting the thread are ignored.
    ''' </summary>
    Private Sub logMarkets()
        Try
            saveSettings()
            Dim logMarketThread As New Thread(AddressOf logMarketsThread)
            logMarketThread.IsBackground = True
            logMarketThread.Start()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. It needs at least one quick-pick item, which the caller checks
    ''' through factive. autoselecting is raised only while the selected index changes, and the
    ''' first market is then opened with the tab's triggers marked for clearing.
    ''' </summary>
    Private Sub goFirstMarketSub(ByVal tb As betfairTabPage)
        Dim e As eventTreeNode = tb.quickPickList.Items(0)
        tb.autoselecting = True
        tb.quickPickList.selecIndex = 0
        tb.autoselecting = False
        tb.goMarket(e, True, True, False, Nothing)
        tb.clearTriggers = True
    End Sub
    ''' <summary>
    ''' Invoke blocks the background thread until the first market has been selected on the UI
    ''' thread.
    ''' </summary>
    Private Sub goFirstMarket(ByVal tb As betfairTabPage)
        Dim d As New goFirstMarketDeleg(AddressOf goFirstMarketSub)
        Dim args As Object() = {tb}
        Me.Invoke(d, args)
    End Sub
    ''' <summary>
    ''' Ticks the Excel link menu item and shows and ticks the triggered-betting item only when the
    ''' row enables triggered betting.
    ''' </summary>
    Private Sub setExcelMenuSub(ByVal enableTriggeredBetting As Boolean)
        MainForm.excelLinkMenuItem.Checked = True
        MainForm.triggerBettingMenuItem.Visible = enableTriggeredBetting
        MainForm.triggerBettingMenuItem.Checked = enableTriggeredBetting
    End Sub
    Private Sub setExcelMenu(ByVal enableTriggeredBetting As Boolean)
        Dim d As New setExcelMenuDeleg(AddressOf setExcelMenuSub)
        Dim args As Object() = {enableTriggeredBetting}
        Me.Invoke(d, args)
    End Sub

    ''' <summary>
    ''' Ticks exactly one of three auto-select menu items: 0 for scheduled off, 1 for actual off, 2
    ''' for a specific time before off. Any other value leaves the menu unchanged.
    ''' </summary>
    Private Sub setAutoSelectMenuSub(ByVal selectType As Integer)
        Select Case selectType
            Case 0
                MainForm.MenuItem29.Checked = True
                MainForm.MenuItem59.Checked = False
                MainForm.MenuItem30.Checked = False
            Case 1
                MainForm.MenuItem29.Checked = False
                MainForm.MenuItem59.Checked = True
                MainForm.MenuItem30.Checked = False
            Case 2
                MainForm.MenuItem29.Checked = False
                MainForm.MenuItem59.Checked = False
                MainForm.MenuItem30.Checked = True
        End Select
    End Sub
    Private Sub setAutoSelectMenu(ByVal selectType As Integer)
        Dim d As New setAutoSelectMenuDeleg(AddressOf setAutoSelectMenuSub)
        Dim args As Object() = {selectType}
        Me.Invoke(d, args)
    End Sub
    Private Sub updateQuickPickIndicatorsSub(ByVal tb As betfairTabPage)
        tb.updateQuickPickIndicators()
    End Sub
    Private Sub updateQuickPickIndicators(ByVal tb As betfairTabPage)
        Dim d As New updateQuickPickIndicatorsDeleg(AddressOf updateQuickPickIndicatorsSub)
        Dim args As Object() = {tb}
        Me.Invoke(d, args)
    End Sub
    ''' <summary>
    ''' Cache of the last tab filled and its market list. Only autoLoadMarketsSub uses it, on the UI
    ''' thread, and it lasts for the form's lifetime, so it carries over from one run to the next.
    ''' </summary>
    Private prevAutoLoadTB As betfairTabPage = Nothing
    Private prevAutoLoadMarkets As Specialized.StringCollection

    ''' <summary>
    ''' True only when both lists have the same non-zero count and the same strings in the same
    ''' order. Two empty lists compare unequal, and ("A","B") against ("B","A") is unequal.
    ''' </summary>
    Private Function marketsListAreEqual(ByVal markets1 As Specialized.StringCollection, ByVal markets2 As Specialized.StringCollection) As Boolean

        Dim retVal As Boolean = True
        If markets1.Count <> markets2.Count Then
            retVal = False
        ElseIf markets1.Count > 0 Then
            For i As Integer = 0 To markets1.Count - 1
                If markets1(i) <> markets2(i) Then retVal = False
            Next
        Else
            retVal = False
        End If
        Return retVal
    End Function

    ''' <summary>
    ''' Fills a tab's quick-pick list. If the market list equals the previous call's list, the
    ''' previous tab's items are copied instead of loading again. An empty market list loads nothing
    ''' but still updates the cache. Returns whether the tab has any quick-pick item, counting items
    ''' already there.
    ''' </summary>
    Private Function autoLoadMarketsSub(ByVal tb As betfairTabPage, ByVal separateTabs As Boolean, ByVal markets As Specialized.StringCollection) As Boolean
        If markets.Count > 0 Then
            If IsNothing(prevAutoLoadTB) Then
                tb.autoLoadMarkets(separateTabs, markets, "")
            Else
                If marketsListAreEqual(prevAutoLoadMarkets, markets) Then
                    For i = 0 To prevAutoLoadTB.quickPickList.Items.Count - 1
                        tb.quickPickList.Items.Add(prevAutoLoadTB.quickPickList.Items(i))
                    Next
                Else
                    tb.autoLoadMarkets(separateTabs, markets, "")
                End If
            End If
        End If
        prevAutoLoadTB = tb
        prevAutoLoadMarkets = markets
        Return (tb.quickPickList.Items.Count > 0)
    End Function

    Private Function autoLoadMarkets(ByVal tb As betfairTabPage, ByVal separateTabs As Boolean, ByVal markets As Specialized.StringCollection) As Boolean
        Dim d As New autoLoadMarketsDeleg(AddressOf autoLoadMarketsSub)
        Dim args As Object() = {tb, separateTabs, markets}
        ' Invoke returns Object, so the Boolean result is unboxed with CBool.
        Return CBool(Me.Invoke(d, args))
    End Function
    ''' <summary>
    ''' pageNo is 1-based. Past the last tab, a new tab is created only when the
    ''' open-additional-tabs setting is on; otherwise Nothing is returned and the caller skips the
    ''' row. With 3 tabs, pageNo 3 gives TabPages(2) and pageNo 4 gives a new tab or Nothing.
    ''' </summary>
    Private Function getTabPageSub(ByVal pageNo As Integer) As betfairTabPage
        If MainForm.TabControl1.TabCount < pageNo Then
            If My.Settings.excelQuickLinkOpenAdditionalTabs Then
                Return MainForm.newTabPage(False)
            Else
                Return Nothing
            End If
        Else
            Return MainForm.TabControl1.TabPages(pageNo - 1)
        End If
    End Function

    Private Function getTabPage(ByVal pageNo As Integer) As betfairTabPage
        Dim d As New getTabPageDeleg(AddressOf getTabPageSub)
        Dim args As Object() = {pageNo}
        Return DirectCast(Me.Invoke(d, args), betfairTabPage)
    End Function
    Private Sub closeMeSub()
        Me.Close()
    End Sub
    Private Sub closeMe()
        Dim d As New closeMeDeleg(AddressOf closeMeSub)
        Me.Invoke(d)
    End Sub
    ''' <summary>
    ''' Runs changeInterface on the tab page's own thread and passes its current market id.
    ''' </summary>
    Private Sub changeInterface(ByVal tb As betfairTabPage)
        Dim d As New changeInterfaceDeleg(AddressOf tb.changeInterface)
        Dim args As Object() = {tb.currentMarketId}
        tb.Invoke(d, args)
    End Sub
    ''' <summary>
    ''' Brings the main form back to the front after a visible Excel window opens.
    ''' </summary>
    Private Sub activateMainForm()
        Dim d As New activateMainFormDeleg(AddressOf activateMainForm1)
        MainForm.Invoke(d)
    End Sub
    Private Sub activateMainForm1()
        MainForm.Activate()
    End Sub
    ''' <summary>
    ''' Worker for a logging run. Rows run in order, and each step that touches the UI goes through
    ''' a blocking Invoke, so one row's tab is set up before the next row starts.
    ''' </summary>
    Private Sub logMarketsThread()
        Dim currentTabNo As Integer = 0
        Dim currentRow As Integer
        Dim tb As betfairTabPage
        Dim objApp As Object
        Dim factive As Boolean
        ' Workbook paths already opened in this run, so a workbook named on several rows opens
        ' once while each row still gets its own tab.
        Dim files As New Hashtable
        ' The worker thread uses en-US culture for its late-bound Excel calls.
        Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
        Try
            ' A single-row run continues numbering from the last tab used instead of starting at
            ' tab 1.
            If logIndividualMarket <> -1 Then currentTabNo = lastExcelQuickLinkTabNo

            If DataGridView1.Rows.Count <> 0 Then

                For currentRow = 0 To DataGridView1.Rows.Count - 1
                    ' With -1 every row qualifies; otherwise only the chosen row does.
                    If logIndividualMarket = -1 Or currentRow = logIndividualMarket Then
                        With DataGridView1.Rows(currentRow)
                            If .Cells("Workbook").Value <> "" Then
                                logDiagnostic(Nothing, "Loading Excel quick link item " & currentRow & ", WB:" & .Cells("Workbook").Value.ToString & ", WS:" & Str1(.Cells("Worksheet").Value), Nothing)
                                ' A missing workbook file is skipped and does not use up a tab
                                ' number. A row whose tab lookup returns Nothing does use one up.
                                If IO.File.Exists(.Cells("Workbook").Value) Then
                                    currentTabNo += 1
                                    lastExcelQuickLinkTabNo = currentTabNo
                                    tb = getTabPage(currentTabNo)
                                    If Not IsNothing(tb) Then
                                        ' Ladder-layout tabs are switched to another interface
                                        ' before markets are loaded.
                                        If tb.betfairInterfaceType = LayoutType.Ladder Then changeInterface(tb)
                                        factive = autoLoadMarkets(tb, False, DirectCast(.Cells("QuickPickMarkets"), DataGridViewCheckedListBoxCell).getCheckedItemsAsStringCollection)
                                        ' factive ensures the quick-pick list has an item for
                                        ' goFirstMarket to pick. WaitOne then blocks this thread
                                        ' until the tab sets marketLoadedFlag, so the settings
                                        ' below apply after the market has loaded.
                                        If .Cells("AutoSelectFirstMarket").Value And factive Then
                                            goFirstMarket(tb)
                                            tb.marketLoadedFlag.WaitOne()
                                        End If
                                        ' Each linked tab gets its own Excel link object, which
                                        ' holds a reference back to the tab.
                                        tb.xl = New Excel
                                        tb.xl.tb = tb
                                        If files.Contains(.Cells("Workbook").Value) Then
                                        Else
                                            ' Opens a visible Excel instance with the workbook.
                                            ' Only the COM references are released afterwards and
                                            ' Quit is not called, so Excel stays open with the
                                            ' workbook.
                                            objApp = CreateObject("Excel.Application")
                                            objApp.visible = True
                                            activateMainForm()

                                            Dim w As Object = objApp.Workbooks
                                            Dim wb As Object = w.Open(.Cells("Workbook").Value)
                                            ' The path serves as both key and value, so the table
                                            ' acts as a set of opened paths.
                                            files.Add(.Cells("Workbook").Value, .Cells("Workbook").Value)
                                            NAR(wb)
                                            NAR(w)
                                            NAR(objApp)
                                        End If
                                        tb.excelFileName = .Cells("Workbook").Value
                                        ' excelFileName keeps the full path, while excelWorkBook
                                        ' gets only the file name.
                                        tb.excelWorkBook = extractWorkbookName(.Cells("Workbook").Value)
                                        tb.excelSheet = .Cells("Worksheet").Value
                                        tb.excelCell = .Cells("OriginCell").Value
                                        tb.enableTriggeredBetting = .Cells("EnableTriggeredBetting").Value
                                        tb.xlLinkActive = True
                                        setExcelMenu(tb.enableTriggeredBetting)
                                        ' The option text must match one of these three strings
                                        ' exactly; any other text leaves every auto-select flag as
                                        ' it was. The flags here are only ever set True, never
                                        ' cleared.
                                        Select Case Str1(.Cells("AutoSelectOption").Value)
                                            Case "Wait until scheduled off of preceding race"
                                                tb.waitUntilAfterScheduledOff = True
                                                setAutoSelectMenu(0)
                                            Case "Wait until actual off of preceding race"
                                                tb.waitUntilAfterActualOff = True
                                                setAutoSelectMenu(1)
                                            Case "At specific time before off"
                                                tb.autoSelectMarkets = True
                                                setAutoSelectMenu(2)
                                                ' Offset before the off, taken from the row's
                                                ' AutoSelectTime spin cell.
                                                tb.selectMarketOffset = .Cells("AutoSelectTime").Value
                                        End Select

                                        updateQuickPickIndicators(tb)
                                        tb.showBalanceInExcel = .Cells("ShowBalance").Value
                                        tb.totalWalletBalanceInExcel = .Cells("IncludeAllWalletsInBalance").Value
                                        tb.excelLogMyBets = .Cells("LogMyBets").Value
                                        tb.excelExportQuickPick = .Cells("ExportQuickPick").Value
                                        tb.resultsSheet = .Cells("ResultsSheet").Value
                                        ' A non-empty results sheet turns results logging on; an
                                        ' empty one leaves logResults unchanged.
                                        If tb.resultsSheet <> "" Then tb.logResults = True
                                        tb.loadExcelLogRefs = .Cells("RestorePreviousResults").Value
                                        ' Previous log references are loaded only when restore is
                                        ' ticked, after the results sheet has been set on the tab.
                                        If tb.loadExcelLogRefs Then tb.xl.loadLogRefs()
                                        tb.clearTriggerClearsOdds = .Cells("ClearMatchedOdds").Value
                                        tb.autoSelectClearsTriggers = .Cells("ClearRefOnAutoSelect").Value
                                        tb.manualSelectClearsTriggers = .Cells("ClearOnManualSelect").Value
                                        tb.excelUpdateTriggerAppendsN = .Cells("UpdateAppendN").Value
                                        tb.excelIncludePreSettled = .Cells("IncludePreSettled").Value
                                        ' The two batch sizes come from application settings, not
                                        ' from the row.
                                        tb.excelBelowMinBetBatchSize = My.Settings.excelBelowMinBetBatchSize
                                        tb.excelUpdateBatchSize = My.Settings.updateExcelBetsBatchSize
                                        tb.excelPlacePandL = .Cells("includeWinAndLoseMultiWinner").Value
                                        tb.excelWinPandL = .Cells("includeWinAndLoseSingleWinner").Value
                                        tb.excelProcessFullStreamTriggers = .Cells("ProcessFSTriggers").Value
                                        tb.excelUpdateBalanceOnTrigger = .Cells("UpdateBalanceOnTrigger").Value
                                        ' The additional-column string is split on ";". Each known
                                        ' name sets one tab flag to True, and unknown names are
                                        ' ignored. "Selection ID" and "Betfair selection ID" both
                                        ' set includeSelecIdInExcel; "Level Profit" and "Close
                                        ' Profit/Loss" both set includeLevelProfitInExcel.
                                        Dim col() = Split(DirectCast(.Cells("AdditionalColumns"), DataGridViewCheckedListBoxCell).getCheckedItems, ";")
                                        If col.Length <> 0 Then
                                            For i = 0 To col.Length - 1
                                                Select Case col(i)
                                                    Case "SP"
                                                        tb.includeSPInExcel = True
                                                    Case "Saddle cloth"
                                                        tb.includeRaceCardNrInExcel = True
                                                    Case "Form"
                                                        tb.includeFormInExcel = True
                                                    Case "Days since last run"
                                                        tb.includeDaysSinceLastRunInExcel = True
                                                    Case "Jockey"
                                                        tb.includeJockeyInExcel = True
                                                    Case "Trainer"
                                                        tb.includeTrainerInExcel = True
                                                    Case "Owner"
                                                        tb.includeOwnerInExcel = True
                                                    Case "Age/weight"
                                                        tb.includeAgeWeightInExcel = True
                                                    Case "Bred"
                                                        tb.includeBredInExcel = True
                                                    Case "Dam"
                                                        tb.includeDamInExcel = True
                                                    Case "Sire"
                                                        tb.includeSireInExcel = True
                                                    Case "Dam sire"
                                                        tb.includeDamSireInExcel = True
                                                    Case "Colour/sex"
                                                        tb.includeColourSexInExcel = True
                                                    Case "Official rating"
                                                        tb.includeOfficialRatingInExcel = True
                                                    Case "Forecast price"
                                                        tb.includeForecastPriceInExcel = True
                                                    Case "Jockey claim"
                                                        tb.includeJockeyClaimInExcel = True
                                                    Case "Wearing"
                                                        tb.includeWearingInExcel = True
                                                    Case "Stall draw"
                                                        tb.includeStallDrawInExcel = True
                                                    Case "Offset bet matched flag"
                                                        tb.includeOffsetMatchedFlagInExcel = True
                                                    Case "Offset bet references"
                                                        tb.includeOffsetBetRefsInExcel = True
                                                    Case "Average last matched price"
                                                        tb.includeAvgLastMatchedPriceInExcel = True
                                                    Case "Selection ID"
                                                        tb.includeSelecIdInExcel = True
                                                    Case "Betfair selection ID"
                                                        tb.includeSelecIdInExcel = True
                                                    Case "Silks URL"
                                                        tb.includeSilksURLInExcel = True
                                                    Case "Silks description"
                                                        tb.includeSilksDescInExcel = True
                                                    Case "Level Profit"
                                                        tb.includeLevelProfitInExcel = True
                                                    Case "Tennis Scores"
                                                        tb.includeTennisScoresInExcel = True
                                                    Case "Close Profit/Loss"
                                                        tb.includeLevelProfitInExcel = True
                                                    Case "Race Status"
                                                        tb.includeRaceStatusInExcel = True
                                                    Case "Result"
                                                        tb.includeResultInExcel = True
                                                End Select
                                            Next
                                        End If

                                        ' A tab still showing "No market" is flagged as refreshed.
                                        ' My-bets is flagged as failed so the refresh requests
                                        ' that follow fetch it again.
                                        If tb.currentMarket = "No market" Then tb.closedMarketRefreshed = True
                                        tb.updateMyBetsFailed = True
                                        tb.requestRefresh()
                                        tb.requestBetsRefreshWaitReady()
                                    End If
                                End If
                            End If
                        End With

                    End If
                Next
                ' After all rows are set up, the main form logs its coupon markets on the UI
                ' thread. The stream then checks whether it needs to resubscribe, when a stream
                ' exists.
                Dim xis As New excelLogCouponMarketsDeleg(AddressOf MainForm.excelLogCouponMarkets)
                MainForm.Invoke(xis)
                If Not IsNothing(exchAPI.bfStream) Then exchAPI.bfStream.checkResubRequired()
                ' Only a log-all run closes this form; a single-row run leaves it open.
                If logIndividualMarket = -1 Then closeMe()
            End If
        Catch ex As Exception
            ' Any exception ends the run and is logged, and rows after the failing one are not
            ' processed.
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Delegate types used to marshal calls from the background thread through Invoke. Each one
    ''' matches the signature of the method it wraps.
    ''' </summary>
    Private Delegate Sub activateMainFormDeleg()
    Private Delegate Function autoLoadMarketsDeleg(ByVal tb As betfairTabPage, ByVal separateTabs As Boolean, ByVal markets As Specialized.StringCollection) As Boolean
    Private Delegate Sub changeInterfaceDeleg(ByVal marketId As String)
    Private Delegate Sub closeMeDeleg()
    Private Delegate Sub excelLogCouponMarketsDeleg()
    Private Delegate Function getTabPageDeleg(ByVal pageNo As Integer) As betfairTabPage
    Private Delegate Sub goFirstMarketDeleg(ByVal tb As betfairTabPage)
    Private Delegate Sub setAutoSelectMenuDeleg(ByVal selectType As Integer)
    Private Delegate Sub setExcelMenuDeleg(ByVal enableTriggeredBetting As Boolean)
    Private Delegate Sub updateQuickPickIndicatorsDeleg(ByVal tb As betfairTabPage)
End Class
