' Connects to Excel and finds the configured workbook and its worksheets by name, retrying while
' Excel reports it is busy. It also pushes status-bar and full-stream checkbox changes onto the UI
' thread through MainForm.Invoke. It also fills a two-dimensional cell array with the market
' header block before that array goes to the sheet. getWorksheets caches every COM reference it
' resolves in class fields, so later calls only search for the references that are still Nothing.
Imports System.Runtime.InteropServices
Imports System.Threading
Imports EO.WebBrowser.DOM
Imports System.Timers
Imports System.Math

Partial Public Class Excel



    Private Sub getWorksheets()

        ' The Excel application is obtained once and then reused. With an empty file name,
        ' GetObject with no path attaches to an Excel instance that is already running; otherwise
        ' it binds to the named file and takes that file's Application.
        If IsNothing(xl) Then
            If tb.excelFileName = "" Then
                xl = GetObject(, "Excel.Application")
            Else
                xl = GetObject(tb.excelFileName).Application
            End If
        End If

        Dim count As Integer
        Dim retry As Boolean

        ' The whole lookup repeats only when the exception text contains
        ' RPC_E_SERVERCALL_RETRYLATER or 0x800AC472, with a 10 ms sleep between tries. Any other
        ' error is logged once and ends the loop, leaving unresolved references as Nothing.
        Do

            retry = False

            Try

                ' The workbook is matched by exact name over the 1-based Workbooks collection.
                ' xlWSCount is set only here, so once xlWB is cached, later calls reuse the sheet
                ' count taken at that time.
                If IsNothing(xlWB) Then
                    xlWBs = xl.Workbooks
                    Dim wbCount As Integer = xlWBs.Count
                    For count = 1 To wbCount
                        xlWBTemp = xlWBs(count)
                        If xlWBTemp.Name = tb.excelWorkBook Then
                            xlWB = xlWBs(count)
                            xlWSTemp = xlWB.Worksheets
                            xlWSCount = xlWSTemp.Count
                            NAR(xlWSTemp)
                        End If
                        NAR(xlWBTemp)
                    Next
                    NAR(xlWBs)
                End If

                ' The sheet scan runs only while at least one required reference is missing. The
                ' MyBets and QuickPick sheets count as required only when their options are
                ' enabled.
                Dim getWS As Boolean = False

                If IsNothing(xlWS) Then getWS = True
                If IsNothing(xlWStb) And Not IsNothing(tb.tbExcelSheet) Then getWS = True
                If tb.excelLogMyBets And IsNothing(myBetsWS) Then getWS = True
                If tb.excelExportQuickPick And IsNothing(quickPickWS) Then getWS = True

                If getWS = True Then
                    ' Each sheet index is tested against every target that is still missing. A
                    ' target stops being tested as soon as its reference is set, so the first
                    ' matching sheet wins.
                    For count = 1 To xlWSCount
                        If IsNothing(xlWS) Then
                            xlWSTemp = xlWB.Worksheets
                            xlWSTemp1 = xlWSTemp(count)
                            If xlWSTemp1.name = tb.excelSheet Then
                                xlWS = xlWSTemp(count)
                            End If
                            NAR(xlWSTemp1)
                            NAR(xlWSTemp)
                        End If
                        If IsNothing(xlWStb) And Not IsNothing(tb.tbExcelSheet) Then
                            xlWSTemp = xlWB.Worksheets
                            xlWSTemp1 = xlWSTemp(count)
                            If xlWSTemp1.name = tb.tbExcelSheet Then
                                xlWStb = xlWSTemp(count)
                            End If
                            NAR(xlWSTemp1)
                            NAR(xlWSTemp)
                        End If
                        If tb.excelLogMyBets And IsNothing(myBetsWS) Then
                            xlWSTemp = xlWB.Worksheets
                            xlWSTemp1 = xlWSTemp(count)
                            ' The bet-log sheet accepts either the configured sheet name plus
                            ' "_MyBets" or plain "MyBets". If both exist, whichever comes first in
                            ' sheet order is used.
                            If xlWSTemp1.name = tb.excelSheet & "_MyBets" Then
                                myBetsWS = xlWSTemp(count)
                            ElseIf xlWSTemp1.name = "MyBets" Then
                                myBetsWS = xlWSTemp(count)
                            End If
                            NAR(xlWSTemp1)
                            NAR(xlWSTemp)
                        End If
                        If tb.excelExportQuickPick And IsNothing(quickPickWS) Then
                            xlWSTemp = xlWB.Worksheets
                            xlWSTemp1 = xlWSTemp(count)
                            If xlWSTemp1.name = tb.excelSheet & "_QuickPickList" Then
                                quickPickWS = xlWSTemp(count)
                            End If
                            NAR(xlWSTemp1)
                            NAR(xlWSTemp)
                        End If
                    Next
                End If

            Catch ex As Exception
                tb.excelActivityLogAdd("Error retrieving workbooks and worksheets:" & ex.ToString)
                ' The retry decision matches on the exception's string text, not its type.
                If InStr(ex.ToString, "RPC_E_SERVERCALL_RETRYLATER") <> 0 Or InStr(ex.ToString, "0x800AC472") <> 0 Then
                    retry = True
                    Thread.Sleep(10)
                Else
                    logDiagnostic(tb, "Error retrieving workbooks and worksheets:" & ex.ToString, Nothing)
                End If
            End Try

        Loop Until retry = False

    End Sub

    Private Sub updateStatusBar()
        Try
            ' Invoke blocks until the UI thread has run the delegate. Any exception, such as one
            ' from a disposed form, is swallowed here.
            Dim updateStatusBarD As New updateStatusBarDeleg(AddressOf Me.updateStatusBarMainThread)
            MainForm.Invoke(updateStatusBarD)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub updateStatusBarMainThread()
        Try
            MainForm.statBar.Refresh()
            Dim tb1 As betfairTabPage
            For Each tb1 In MainForm.TabControl1.TabPages
                tb1.fullStreamCheckBox.Visible = My.Settings.streamPrices
                ' The refresh-rate controls are shown unless streaming prices is on and full
                ' streaming is ticked. For example, with streamPrices True and the box ticked,
                ' both evaluate to False and are hidden.
                tb1.refreshRate.Visible = tb1.fullStreamCheckBox.Checked = False Or My.Settings.streamPrices = False
                tb1.label3.Visible = tb1.fullStreamCheckBox.Checked = False Or My.Settings.streamPrices = False
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub setFullStream(ByVal fullStreamOn As Boolean)
        Try
            Dim setFullStreamMainThreadD As New setFullStreamMainThreadDeleg(AddressOf Me.setFullStreamMainThread)
            ' Invoke passes arguments as an object array, so the single Boolean goes in element 0.
            Dim args(0) As Object
            args(0) = fullStreamOn
            MainForm.Invoke(setFullStreamMainThreadD, args)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub setFullStreamMainThread(ByVal fullStreamOn As Boolean)
        Try
            ' With compileExchange 1 the checkbox is always set. With 2 it is set only when
            ' betdaqStreamingRegistered is True. Any other value leaves the checkbox unchanged.
            Select Case compileExchange

                Case 1
                    tb.fullStreamCheckBox.Checked = fullStreamOn
                Case 2
                    If betdaqStreamingRegistered = True Then
                        tb.fullStreamCheckBox.Checked = fullStreamOn
                    End If

            End Select
        Catch ex As Exception

        End Try
    End Sub

    Private Function roundAmount(ByVal n As Decimal, ByVal decimals As Integer) As Decimal

        ' With zero decimals, Int floors rather than rounds: 2.7 gives 2 and -2.3 gives -3.
        ' Otherwise Math.Round on a Decimal rounds midpoints to even, so 2.345 at 2 decimals gives
        ' 2.34.
        If decimals = 0 Then
            roundAmount = Int(n)
        Else
            roundAmount = Round(n, decimals)
        End If

    End Function

    ''' <summary>
    ''' wCells is indexed (row, column) from zero. Rows 0 to 2 carry market and status values, and
    ''' row 3 carries the price column titles.
    ''' </summary>
    Private Sub setColumnHeaders(ByVal wCells As Object, ByRef xlRange As Object)

        Dim marketHorse As String
        marketHorse = ""

        wCells(0, 0) = tb.currentMarket
        wCells(0, 5) = tb.marketPath
        wCells(1, 0) = "Last updated:"
        wCells(2, 0) = "Total matched:"
        wCells(2, 3) = "Winners"
        wCells(2, 4) = tb.numberOfWinners
        wCells(2, 5) = "NR"
        wCells(2, 6) = tb.nonRunnerCount
        wCells(2, 7) = "Turn IP"
        If tb.IPMarket Then
            wCells(2, 8) = "Y"
        Else
            wCells(2, 8) = "N"
        End If

        ' Row 2 column 9 shows "L" for the last quick-pick market, "F" for the first, and
        ' otherwise the remaining count. Row 0 column 3 gets the next item's start time only when
        ' an item exists after selecIndex. With 5 items and selecIndex 3, 4 >= 4 holds, so item
        ' 4's time is shown. It is blanked for the last market.
        If tb.lastQuickPickMarket Then
            wCells(2, 9) = "L"
            wCells(0, 3) = ""
        Else
            If tb.firstQuickPickMarket Then
                wCells(2, 9) = "F"
            Else
                wCells(2, 9) = tb.quickPickList.remainingCount
            End If
            If tb.quickPickList.Items.Count - 1 >= tb.quickPickList.selecIndex + 1 Then
                wCells(0, 3) = Format(CType(tb.quickPickList.Items(tb.quickPickList.selecIndex + 1), eventTreeNode).bfEvent.startTime, "HH:mm:ss")
            End If
        End If

        wCells(0, 12) = "Parent id"
        If Not IsNothing(tb.currentMarketNode) Then
            wCells(0, 13) = tb.currentMarketNode.bfEvent.parentId
        Else
            wCells(0, 13) = 0
        End If
        wCells(0, 14) = "Version"
        wCells(0, 15) = tb.marketVersion
        wCells(2, 10) = "IR Delay"
        wCells(2, 11) = Val(tb.inPlayDelay)
        wCells(2, 12) = "Market id"
        wCells(2, 13) = Val(tb.currentMarketId)

        wCells(2, 1) = totalMatched
        ' The update time is written twice: as an OLE Automation date number, which Excel reads as
        ' a date serial, and as HH:mm:ss text.
        wCells(1, 1) = Now.ToOADate
        wCells(1, 2) = Format(Now, "HH:mm:ss")
        wCells(1, 3) = tb.timeFromStart
        If tb.marketInPlay Then
            wCells(1, 4) = "In Play"
        Else
            wCells(1, 4) = "Not In Play"
        End If
        If tb.marketClosed Then
            wCells(1, 5) = "Closed"
        ElseIf tb.marketSuspended Then
            wCells(1, 5) = "Suspended"
        Else
            wCells(1, 5) = ""
        End If

        wCells(3, 0) = "Selection name"
        ' Back and lay titles go on odd columns 1 to 11. The even columns between them receive no
        ' title here.
        wCells(3, 1) = "Back Odds 3"
        wCells(3, 3) = "Back Odds 2"
        wCells(3, 5) = "Back Odds 1"
        wCells(3, 7) = "Lay Odds 1"
        wCells(3, 9) = "Lay Odds 2"
        wCells(3, 11) = "Lay Odds 3"
        wCells(3, 13) = "Reduction factor"
        wCells(3, 14) = "Last price matched"
        wCells(3, 15) = "Total amount matched"
        If tb.enableTriggeredBetting Then
            wCells(1, 15) = "Refresh rate(" & FormatNumber(tb.currentRefreshRate, 1, , , ) & "):"
        End If
        If tb.showBalanceInExcel Then

            ' The balance is fetched again on the first refresh after linking. It is also fetched
            ' when the trigger cell read through getCellValue returns "U", and in that case the
            ' balance and exposure cells are overwritten with the new values.
            If firstRefreshAfterLinked Then
                BetfairBalance.updateBalanceThread()
            End If
            wCells(1, 7) = "Balance:"
            wCells(1, 8) = BetfairBalance.UKBalance
            wCells(1, 10) = "Exposure:"
            wCells(1, 11) = BetfairBalance.UKExposure

            If Str1(getCellValue(xlRange, 2, 10, "Reading balance update trigger")) = "U" Then
                BetfairBalance.updateBalanceThread()
                wCells(1, 8) = BetfairBalance.UKBalance
                wCells(1, 11) = BetfairBalance.UKExposure
            End If

        End If

        ' The transaction count is read while holding the lock on reqCounter, so it is not read
        ' while other code holding that lock is running.
        SyncLock reqCounter
            wCells(1, 12) = "Trans:"
            wCells(1, 13) = transCounter.currentTransCount
        End SyncLock


    End Sub

End Class
