' Polls a control cell in a named Excel worksheet and turns what is typed there into actions on
' the main form or the exchange streams, clearing the cell so each command runs once.
' checkMarketSelectThread attaches to Excel, the workbook and the worksheet only when needed and
' keeps the COM references in shared fields. releaseExcelThread releases those fields and resets
' them, so the next poll attaches again. Both run under tb.excelSync, which keeps them from
' touching the references at the same time. NAR releases each temporary COM object, and getParam,
' getBet and xlCreateRangeArray are small helpers.
Imports System.Threading
Partial Public Class Excel
    Sub checkMarketSelectThread()
        Dim r As Integer
        Dim c As Integer
        ' The whole poll holds tb.excelSync, including any wait on the main form below, so
        ' releaseExcelThread and other code locking it wait until this pass ends.
        SyncLock tb.excelSync
            Dim refreshRateCell
            Try
                Dim retVal As String
                Dim orderTrigger As String
                Dim ss As String
                ss = ""
                Dim i As Integer
                ' r and c are the row and column of tb.excelCell; the control cell read below sits
                ' one row down and sixteen columns across from it.
                excelRefToRowCol(tb.excelCell, r, c)
                'read active market index from spreadsheet
                If IsNothing(xl) = True Then
                    'Check if the specified excel file is open. If not, open it
                    If tb.excelFileName = "" Then
                        'use active workbook
                        xl = GetObject(, "Excel.Application")
                    Else
                        ' Excel is only looked up while xl is Nothing. With a file name set,
                        ' GetObject attaches to the instance holding that file; without one, the
                        ' running instance above is used.
                        xl = GetObject(tb.excelFileName).Application
                    End If
                End If
                ' The workbook is searched for only when none is held, and xlWSCount then bounds
                ' the sheet search below. If no open workbook has a matching name, xlWB stays
                ' Nothing.
                If IsNothing(xlWB) = True Then
                    'Find the workbook among the open workbooks
                    xlWBs = xl.Workbooks
                    Dim wbCnt As Integer = xlWBs.Count()
                    For i = 1 To wbCnt
                        xlWBTemp = xlWBs(i)
                        If xlWBTemp.Name = tb.excelWorkBook Then
                            ' The workbook is fetched again so that xlWB is held apart from
                            ' xlWBTemp, which is released on each pass.
                            xlWB = xlWBs(i)
                            xlWSTemp = xlWB.Worksheets
                            xlWSCount = xlWSTemp.Count
                            NAR(xlWSTemp)
                        End If
                        ' Each temporary workbook handle is released and cleared on every pass, so
                        ' none is left holding a reference into Excel.
                        NAR(xlWBTemp)
                        xlWBTemp = Nothing
                    Next
                    NAR(xlWBTemp)
                    NAR(xlWBs)
                End If
                ' Once xlWS is set, later passes skip the body, so the first sheet named
                ' tb.excelSheet is kept. With xlWSCount at zero, no sheet is looked for.
                For i = 1 To xlWSCount
                    If IsNothing(xlWS) = True Then
                        'Find the worksheet in the workbook
                        xlWSTemp = xlWB.Worksheets
                        xlWSTemp1 = xlWSTemp(i)
                        If xlWSTemp1.name = tb.excelSheet Then
                            xlWS = xlWSTemp(i)
                        End If
                        NAR(xlWSTemp1)
                        NAR(xlWSTemp)
                    End If
                Next
                ' refreshRateCell is a one-cell range, released in the Finally block however the
                ' pass ends.
                refreshRateCell = getXLRange(rowColToExcelRef(r + 1, c + 16), rowColToExcelRef(r + 1, c + 16), "Getting refresh rate cell", Nothing)
                Dim v
                v = getCellValue(refreshRateCell, 1, 1, "Reading refresh rate cell")
                orderTrigger = ""
                If Not IsNothing(v) Then
                    ' Only values starting with -3 or -4 carry order flags: a final A or T becomes
                    ' orderTrigger and a C anywhere appends C. So "-4.1CT" gives "TC" and "-3.25A"
                    ' gives "A".
                    If Left(v, 2) = "-3" Or Left(v, 2) = "-4" Then
                        If Right(v, 1).ToUpper = "A" Or Right(v, 1).ToUpper = "T" Then
                            orderTrigger = Right(v, 1).ToUpper
                        End If
                        If InStr(v.ToString.ToUpper, "C") Then
                            orderTrigger &= "C"
                        End If
                    End If
                    ' ss keeps the text form for the word commands further down, while v is
                    ' replaced by getVal's result for the numeric codes. An empty cell becomes 0,
                    ' which matches no command.
                    ss = Str1(v)
                    v = getVal(Str1(v))
                Else
                    v = 0D
                End If
                ' Every numeric code clears the control cell so it is acted on once; -1 and -2
                ' only set flags on tb for other code to act on.
                If v = -1D Then
                    tb.excelActivityLogAdd("Next market triggered (-1 trigger)")
                    retVal = setCell(refreshRateCell, "", "Clearing refresh rate cell")
                    tb.excelTriggerNextMarket = True
                End If
                If v = -2D Then
                    retVal = setCell(refreshRateCell, "", "Clearing refresh rate cell")
                    tb.excelTriggerPrevMarket = True
                End If
                ' Codes from -3 down to just above -5 refresh markets, and the two decimal places
                ' become args(1). For example -3.25 gives (-3.25 + 3) * 100 = -25, so args(1) = 25
                ' and args(0) = False, while -4.10 gives 10 with args(0) = True.
                If (v <= -3D And v > -4D) Or (v <= -4D And v > -5D) Then
                    Dim d1 As New refreshMarketsDeleg(AddressOf tb.completeRefreshMarkets)
                    Dim args(2)
                    args(0) = (v <= -4D And v > -5D)
                    If (v <= -3D And v > -4D) Then
                        args(1) = CInt(Math.Abs((v + 3D) * 100)) 'VD
                    ElseIf (v <= -4D And v > -5D) Then
                        args(1) = CInt(Math.Abs((v + 4D) * 100)) 'FB
                    Else
                        args(1) = 0
                    End If
                    args(2) = orderTrigger
                    'If it's false, we have NOT invoked the main form and received the go ahead to run so we need to sleep
                    'On waking up we re-invoke the main form
                    Dim invokeSuccessful As Boolean
                    ' MainForm.Invoke runs tb.completeRefreshMarkets on the UI thread and returns
                    ' its Boolean. A False result retries every second with the lock still held,
                    ' and the cell is cleared only after a True result.
                    Do
                        tb.excelActivityLogAdd("completeRefreshMarkets invokeBegin")
                        invokeSuccessful = MainForm.Invoke(d1, args)
                        tb.excelActivityLogAdd("completeRefreshMarkets invokeEnd")
                        If invokeSuccessful = False Then
                            Thread.Sleep(1000)
                        End If
                    Loop Until invokeSuccessful = True
                    retVal = setCell(refreshRateCell, "", "Clearing refresh rate cell")
                End If
                If v = -5D Then
                    retVal = setCell(refreshRateCell, "", "Clearing refresh rate cell")
                    tb.excelTriggerFirstMarket = True
                End If
                If v = -7D Then
                    retVal = setCell(refreshRateCell, "", "Clearing refresh rate cell")
                    'clear all auto bets on next market
                    clearBetOutcomes()
                End If
                If v = -8D Then
                    retVal = setCell(refreshRateCell, "", "Clearing refresh rate cell")
                    ' A non-empty result from setCell is raised, so the empty Catch ends the pass
                    ' before the quick pick entry is deleted.
                    If retVal <> "" Then Throw New System.Exception(retVal)
                    Dim d1 As New deleteCurrentQuickPickListEntryDeleg(AddressOf tb.deleteCurrentQuickPickListEntry)
                    tb.excelActivityLogAdd("deleteCurrentQuickPickListEntry invokeBegin")
                    MainForm.Invoke(d1)
                    tb.excelActivityLogAdd("deleteCurrentQuickPickListEntry invokeEnd")
                End If
                ' Word commands are compared with ss exactly, so case and spacing must match.
                ' Price streaming changes only when the setting differs, and compileExchange picks
                ' which stream is subscribed; any other value changes only the setting.
                If ss = "PRICE-STREAM-ON" Then
                    If My.Settings.streamPrices = False Then
                        My.Settings.streamPrices = True
                        Select Case compileExchange
                            Case 1
                                exchAPI.bfStream.subscribeAllMarkets()
                            Case 2
                                exchAPI.bqStream.subscribeAllMarkets()
                        End Select
                    End If
                    retVal = setCell(refreshRateCell, "", "Clearing refresh rate cell")
                    updateStatusBar()
                    v = Nothing
                End If
                If ss = "PRICE-STREAM-OFF" Then
                    If My.Settings.streamPrices = True Then
                        My.Settings.streamPrices = False
                        Select Case compileExchange
                            Case 1
                                exchAPI.bfStream.stopStreaming(False)
                            Case 2
                                exchAPI.bqStream.stopStreaming()
                        End Select
                    End If
                    retVal = setCell(refreshRateCell, "", "Clearing refresh rate cell")
                    updateStatusBar()
                    v = Nothing
                End If
                If ss = "FULL-STREAM-ON" Then
                    ' setFullStream handles the switch itself; the cell is cleared after it
                    ' returns.
                    setFullStream(True)
                    retVal = setCell(refreshRateCell, "", "Clearing refresh rate cell")
                    v = Nothing
                End If
                If ss = "FULL-STREAM-OFF" Then
                    setFullStream(False)
                    retVal = setCell(refreshRateCell, "", "Clearing refresh rate cell")
                    v = Nothing
                End If
                If ss = "ORDER-STREAM-ON" And False Then
                    If My.Settings.streamOrders = False Then
                        My.Settings.streamOrders = True
                        exchAPI.bfOrderStream.subscribeOrders()
                    End If
                    retVal = setCell(refreshRateCell, "", "Clearing refresh rate cell")
                    updateStatusBar()
                    v = Nothing
                End If
                If ss = "ORDER-STREAM-OFF" And False Then
                    If My.Settings.streamOrders = True Then
                        My.Settings.streamOrders = False
                        exchAPI.bfOrderStream.stopStreaming(False)
                    End If
                    retVal = setCell(refreshRateCell, "", "Clearing refresh rate cell")
                    updateStatusBar()
                    v = Nothing
                End If
                ' ALL-STREAM-ON and ALL-STREAM-OFF change price streaming in the same way as the
                ' PRICE-STREAM commands.
                If ss = "ALL-STREAM-ON" Then
                    If My.Settings.streamPrices = False Then
                        My.Settings.streamPrices = True
                        Select Case compileExchange
                            Case 1
                                exchAPI.bfStream.subscribeAllMarkets()
                            Case 2
                                exchAPI.bqStream.subscribeAllMarkets()
                        End Select
                    End If
                    If My.Settings.streamOrders = False And False Then
                        My.Settings.streamOrders = True
                        exchAPI.bfOrderStream.subscribeOrders()
                    End If
                    retVal = setCell(refreshRateCell, "", "Clearing refresh rate cell")
                    updateStatusBar()
                    v = Nothing
                End If
                If ss = "ALL-STREAM-OFF" Then
                    If My.Settings.streamPrices = True Then
                        My.Settings.streamPrices = False
                        Select Case compileExchange
                            Case 1
                                exchAPI.bfStream.stopStreaming(False)
                            Case 2
                                exchAPI.bqStream.stopStreaming()
                        End Select
                    End If
                    If My.Settings.streamOrders = True And False Then
                        My.Settings.streamOrders = False
                        exchAPI.bfOrderStream.stopStreaming(False)
                    End If
                    retVal = setCell(refreshRateCell, "", "Clearing refresh rate cell")
                    updateStatusBar()
                    v = Nothing
                End If
            Catch ex As Exception
            Finally
                ' Releasing the range here covers both a normal pass and one ended by an
                ' exception, which the Catch above ignores.
                NAR(refreshRateCell)
            End Try
        End SyncLock
    End Sub
    ''' <summary>
    ''' Fetches a bet by its reference, which Val turns into a number (0 for text that isn't
    ''' numeric), on tb.ausMarket with the fixed arguments shown. Any exception gives Nothing, so
    ''' callers must check for it.
    ''' </summary>
    Private Function getBet(ByVal ref As String) As GetBetResp
        Try
            Dim gb As GetBetResp = bf.getBet(Val(ref), tb.ausMarket, False, 30000, False)
            Return gb
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Releases a COM reference and ignores any error. Because o is ByVal, setting it to Nothing
    ''' does not clear the caller's variable. Callers that keep the field therefore set it to
    ''' Nothing themselves, as releaseExcelThread does.
    ''' </summary>
    Private Sub NAR(ByVal o)
        Try
            If Not IsNothing(o) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(o)
            End If
        Catch
        Finally
            o = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Runs the release on a background thread so the caller does not wait for tb.excelSync while a
    ''' poll holds it. As a background thread, it does not keep the process alive. Any error
    ''' starting it is ignored.
    ''' </summary>
    Public Sub releaseExcel()
        Try
            Dim t As New Thread(AddressOf releaseExcelThread)
            t.IsBackground = True
            t.Start()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Releases the sheets, then the workbook, then the application, and clears each field so the
    ''' next checkMarketSelectThread attaches again. prevMarketId is emptied as well.
    ''' </summary>
    Private Sub releaseExcelThread()
        SyncLock tb.excelSync
            prevMarketId = ""
            NAR(xlResultsWS)
            NAR(myBetsWS)
            NAR(xlWStb)
            NAR(xlWS)
            NAR(xlWB)
            NAR(xl)
            xlResultsWS = Nothing
            myBetsWS = Nothing
            xlWStb = Nothing
            xlWS = Nothing
            xlWB = Nothing
            xl = Nothing
        End SyncLock
    End Sub
    ''' <summary>
    ''' For nRows = 3 and nCols = 2, the result runs from (1,1) to (3,2), so loops over it must
    ''' start at 1, not 0.
    ''' </summary>
    Private Function xlCreateRangeArray(ByVal arrayType As System.Type, ByVal nRows As Integer, ByVal nCols As Integer) As System.Array

        ' A two-dimensional array in .NET is equivalent to a worksheet range in Excel.
        Dim dims(1) As Integer
        dims(0) = nRows
        dims(1) = nCols

        ' Create a two-dimensional array (Excel range) for passing to the Excel Range.Value2 property.
        ' A range returned from Excel via the Range.Value2 property is also a two-dimensional array.
        ' Use one-based lower bounds instead of zero to match the Excel Range.Value2 bounds.
        Dim bounds(1) As Integer
        bounds(0) = 1
        bounds(1) = 1

        Dim theArray As System.Array = System.Array.CreateInstance(arrayType, dims, bounds)

        Return theArray

    End Function
    ''' <summary>
    ''' Finds the first occurrence of opt in trigger and returns the digits and dots right after it,
    ''' also cutting them out of trigger, which is ByRef. For trigger "X5.5Y" and opt "X", i starts
    ''' at 2 and "5.5" is read (l = 3); Remove(1, 3) then leaves "XY". If opt is missing or nothing
    ''' numeric follows, "" is returned and trigger is unchanged.
    ''' </summary>
    Private Function getParam(ByRef trigger As String, ByVal opt As String) As String
        Dim i As Integer, k As Integer, l As Integer
        Dim done As Boolean
        Dim param As String = ""
        i = InStr(trigger, opt)
        If i Then
            i = i + Len(opt)
            k = i
            Do While i <= Len(trigger) And Not done
                ' i is one-based, as InStr returns, so trigger(i - 1) reads the matching
                ' zero-based character.
                If (trigger(i - 1) >= "0" And trigger(i - 1) <= "9") Or (trigger(i - 1) = ".") Then
                    l = l + 1
                    param &= trigger(i - 1)
                    i = i + 1
                Else
                    done = True
                End If

            Loop
            If l > 0 Then
                trigger = trigger.Remove(k - 1, l)
            End If
        End If
        Return param
    End Function
End Class
