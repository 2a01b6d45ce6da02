' Helpers for a partial Excel class that convert between A1-style references and row and column
' numbers, split odds and available money out of two-line cell text, and read or write worksheet
' ranges and cells over COM. Each COM access holds the excelCOMSync lock. When the exception text
' contains RPC_E_SERVERCALL_RETRYLATER or 0x800AC472, the access sleeps 500 ms outside the lock
' and tries again with no attempt limit, noting every 20th attempt in the activity log. Failures
' go to a shared log table through excelLog, and the caller gets back an error string or Nothing.
Imports System.Threading

Partial Public Class Excel

    ''' <summary>
    ''' One or two leading letters form the column, and getVal parses the rest as the row. "b12"
    ''' becomes "B12", giving col 66-64 = 2 and row 12. "AB7" gives col (65-64)*26 + (66-64) = 28
    ''' and row 7. Any exception is swallowed, so row and col can be left as the caller passed them.
    ''' </summary>
    Private Sub excelRefToRowCol(ref As String, ByRef row As Integer, ByRef col As Integer)
        Try
            'Convert Excel range reference to numeric row and column
            ref = ref.ToUpper        'convert to upper case
            Dim colLetter = ""
            ' Only the first two characters are tested, so columns past two letters are not
            ' recognised.
            If Mid(ref, 1, 1) >= "A" And Mid(ref, 1, 1) <= "Z" Then colLetter = colLetter & Mid(ref, 1, 1)
            If Mid(ref, 2, 1) >= "A" And Mid(ref, 2, 1) <= "Z" Then colLetter = colLetter & Mid(ref, 2, 1)
            If Len(colLetter) = 1 Then
                row = Convert.ToInt32(getVal(Mid(ref, 2, Len(ref) - 1)))
                col = Asc(colLetter) - 64
            Else
                row = Convert.ToInt32(getVal(Mid(ref, 3, Len(ref) - 2)))
                col = (Asc(Mid(colLetter, 1, 1)) - 64) * 26 + Asc(Mid(colLetter, 2, 1)) - 64
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' This is the inverse of excelRefToRowCol for one- or two-letter columns. On any exception it
    ''' returns an empty string.
    ''' </summary>
    Private Function rowColToExcelRef(row As Int32, col As Int32) As String
        'convert row and column numbers to Excel row and column reference
        Dim [cstr] As String
        Try
            Dim colLetter As String
            If col <= 26 Then
                colLetter = Chr(col + 64)
            Else
                ' For col 28, a = Int(28/26) = 1 and b = 2, which gives "AB".
                Dim a As Integer = Int(col / 26)
                Dim b As Integer = col Mod 26
                ' A remainder of 0 means the last letter is Z. For col 52, a = 2 and b = 0 become
                ' a = 1 and b = 26, which gives "AZ" rather than a letter after Z.
                If b = 0 Then b = 26 : a -= 1
                colLetter = Chr(a + 64) & Chr(b + 64)
            End If
            ' Str puts a leading space before a positive number, and Trim removes it. Row 5, col 3
            ' gives "C5".
            [cstr] = colLetter & Trim(Str(row))
        Catch ex As Exception
            [cstr] = ""
        End Try
        Return [cstr]
    End Function
    ''' <summary>
    ''' The odds are the text before the first line feed. "2.5" &amp; vbLf &amp; "$10" returns 2.5,
    ''' and text without a line feed is parsed whole. Any failure returns 0.
    ''' </summary>
    Private Function getOdds(odds As String) As Decimal
        Dim rc As Decimal
        Try
            Dim a As Byte = InStr(odds, vbLf)
            If a <> 0 Then
                rc = getVal(Mid(odds, 1, a - 1))
            Else
                rc = getVal(odds)
            End If
        Catch ex As Exception
            rc = 0
        End Try
        Return rc
    End Function
    ''' <summary>
    ''' The amount follows the line feed that getOdds stops at.
    ''' </summary>
    Private Function getMoneyAvailable(odds As String) As Decimal
        Dim rc As Decimal
        Try
            Dim a As Byte = InStr(odds, vbLf)
            If a <> 0 Then
                ' Reading starts two characters after the line feed, skipping it and one more
                ' character. For "2.5" & vbLf & "$10", a = 4, so Mid reads 2 characters from
                ' position 6, giving "10".
                rc = getVal(Mid(odds, a + 2, Len(odds) - a - 1))
            Else
                rc = 0
            End If
        Catch ex As Exception
            rc = 0
        End Try
        Return rc
    End Function
    ''' <summary>
    ''' Nothing becomes an empty string. If ToString throws, the value itself is returned through
    ''' implicit conversion.
    ''' </summary>
    Private Function Str1(v As Object) As String
        Dim rtn As String
        Try
            If IsNothing(v) Then
                rtn = ""
            Else
                rtn = v.ToString
            End If
        Catch
            rtn = v
        End Try
        Return rtn
    End Function


    ''' <summary>
    ''' The lock serialises threads that share the log table, including those started by
    ''' excelLogBackground. Errors inside logging are swallowed so that logging never breaks a
    ''' caller.
    ''' </summary>
    Public Sub excelLog(action As String, errorMsg As String)
        Try
            SyncLock tb.excelLogTable
                ' The columns are created on the first call, when the table is still empty.
                If tb.excelLogTable.Columns.Count = 0 Then
                    tb.excelLogTable.Columns.Add("time", GetType(DateTime))
                    tb.excelLogTable.Columns.Add("action")
                    tb.excelLogTable.Columns.Add("errorMsg")
                End If
                Dim trace As Boolean = False
                If IsNothing(lastExcelLogTime) Then
                    trace = True
                ElseIf DateDiff(DateInterval.Second, lastExcelLogTime, Now) >= 10 Then
                    trace = True
                End If
                If trace Then
                    Dim xx(2) As Object
                    xx(0) = Now
                    lastExcelLogTime = Now
                    xx(1) = action
                    xx(2) = errorMsg
                    tb.excelLogTable.Rows.Add(xx)
                    ' Deleting row 0 after each add holds the table at about 10000 rows, dropping
                    ' the oldest first.
                    If tb.excelLogTable.Rows.Count > 10000 Then tb.excelLogTable.Rows(0).Delete()
                End If
            End SyncLock
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The new thread logs its own copies of action and errorMsg, so a later call cannot change
    ''' them. IsBackground stops this thread from keeping the process alive.
    ''' </summary>
    Public Sub excelLogBackground(action As String, errorMsg As String)
        Dim t As New Thread(Sub() excelLog(action, errorMsg))
        t.IsBackground = True
        t.Start()
    End Sub
    ''' <summary>
    ''' The returned range comes from ws when one is given, otherwise from xlWS. The range addresses
    ''' are appended to action so that log entries show which range failed.
    ''' </summary>
    Private Function getXLRange(r1 As String, r2 As String, action As String, Optional ws As Object = Nothing) As Object
        'Get Excel range
        Dim retry As Boolean
        Dim attempt As Integer

        Dim sw = New Stopwatch
        action += " (range:" & r1 & ":" & r2 & ")"
        Do
            Try
                ' The sleep runs before the lock is taken again, so other threads can use Excel
                ' during the wait.
                If retry Then Thread.Sleep(500)
                retry = False
                SyncLock excelCOMSync
                    attempt += 1
                    If attempt Mod 20 = 0 Then tb.excelActivityLogAdd(action & " (attempt " & attempt & "): getXLRange")
                    sw.Reset()
                    sw.Start()
                    Dim r As Object
                    If IsNothing(ws) Then
                        r = xlWS.Range(r1, r2)
                    Else
                        r = ws.Range(r1, r2)
                    End If
                    sw.Stop()
                    ' Returning from inside SyncLock releases the lock.
                    Return r
                End SyncLock
            Catch ex As Exception
                excelLog(action, ex.ToString)
                ' Errors that are not retryable go to logDiagnostic. The loop then ends and
                ' Nothing is returned.
                If InStr(ex.ToString, "RPC_E_SERVERCALL_RETRYLATER") <> 0 Or InStr(ex.ToString, "0x800AC472") <> 0 Then
                    'retrying
                    retry = True
                Else
                    'some other error
                    logDiagnostic(tb, ex.ToString, Nothing)
                End If
            End Try
        Loop While retry
        Return Nothing
    End Function
    ''' <summary>
    ''' range(row, col) is 1-based and relative to the range's top-left cell, not to the sheet.
    ''' Non-retryable errors return Nothing without setting any message.
    ''' </summary>
    Private Function getCellValue(range As Object, row As Integer, col As Integer, action As String) As Object
        'Return value of a worksheet cell
        Dim retry As Boolean
        Dim attempt As Integer

        Do
            Try
                If retry Then Thread.Sleep(500)
                retry = False
                SyncLock excelCOMSync
                    ' The range's size and origin are read inside the lock because each property
                    ' is another COM call.
                    If logExcelDiagnosticData Then logDiagnostic(tb, action & ": cols:" & range.Columns.Count & " start col:" & range.Column & " rows:" & range.Rows.Count & " start row:" & range.Row, Nothing)
                    attempt += 1
                    If attempt Mod 20 = 0 Then tb.excelActivityLogAdd(action & " (attempt " & attempt & "): cols:" & range.Columns.Count & " start col:" & range.Column & " rows:" & range.Rows.Count & " start row:" & range.Row)
                    Return range(row, col).Value
                End SyncLock
            Catch ex As Exception
                excelLog(action, ex.ToString)
                If InStr(ex.ToString, "RPC_E_SERVERCALL_RETRYLATER") <> 0 Or InStr(ex.ToString, "0x800AC472") <> 0 Then retry = True
            End Try
        Loop While retry
        Return Nothing
    End Function
    ''' <summary>
    ''' The whole range's Value is read in one COM call. On a non-retryable error the result is
    ''' Nothing and retryErrorMsg holds the exception text. On success retryErrorMsg is left empty.
    ''' </summary>
    Private Function getCells(xlRange As Object, ByRef retryErrorMsg As String, action As String) As Object(,)
        Dim retry As Boolean
        Dim attempt As Integer
        retryErrorMsg = ""
        Do
            Try
                If retry Then Thread.Sleep(500)
                retry = False
                SyncLock excelCOMSync
                    If logExcelDiagnosticData Then logDiagnostic(tb, action & ": cols:" & xlRange.Columns.Count & " start col:" & xlRange.Column & " rows:" & xlRange.Rows.Count & " start row:" & xlRange.Row, Nothing)
                    attempt += 1
                    If attempt Mod 20 = 0 Then tb.excelActivityLogAdd(action & " (attempt " & attempt & "): cols:" & xlRange.Columns.Count & " start col:" & xlRange.Column & " rows:" & xlRange.Rows.Count & " start row:" & xlRange.Row)
                    Return xlRange.value
                End SyncLock
            Catch ex As Exception
                excelLog(action, ex.ToString)
                If InStr(ex.ToString, "RPC_E_SERVERCALL_RETRYLATER") <> 0 Or InStr(ex.ToString, "0x800AC472") <> 0 Then
                    'retrying
                    retry = True
                Else
                    'save the error message
                    retryErrorMsg = ex.ToString
                End If
            End Try
        Loop While retry
        Return Nothing
    End Function

    ''' <summary>
    ''' wCells is written to the range in a single Value assignment. The result is an empty string
    ''' on success, or "Error copying Excel cells." plus the exception text.
    ''' </summary>
    Private Function setCells(ByVal xlRange As Object, wCells As Object(,), action As String) As String
        'Write wCells to Excel worksheet
        Dim retryErr As String
        Dim err As Boolean
        Dim retry As Boolean
        Dim attempt As Integer

        retryErr = ""
        Do
            Try
                If retry Then Thread.Sleep(500)
                retry = False
                SyncLock excelCOMSync
                    attempt += 1
                    If attempt Mod 20 = 0 Then tb.excelActivityLogAdd(action & " (attempt " & attempt & "): setCells")
                    xlRange.Value = wCells
                End SyncLock
            Catch ex As Exception
                excelLog(action, ex.ToString)
                If InStr(ex.ToString, "RPC_E_SERVERCALL_RETRYLATER") <> 0 Or InStr(ex.ToString, "0x800AC472") <> 0 Then
                    retry = True
                Else
                    ' err stays set after the loop ends, so the error message is built from the
                    ' last non-retryable exception.
                    err = True
                    retryErr = ex.ToString
                End If
            End Try
        Loop While retry

        If err Then
            setCells = "Error copying Excel cells." & vbLf & retryErr
        Else
            ' The diagnostic is written only after a successful write.
            If logExcelDiagnosticData Then
                ' Errors from this diagnostic read are ignored, so they cannot turn a successful
                ' write into a failure.
                Try
                    SyncLock excelCOMSync
                        logDiagnostic(tb, action & ": cols:" & xlRange.Columns.Count & " start col:" & xlRange.Column & " rows:" & xlRange.Rows.Count & " start row:" & xlRange.Row, Nothing)
                    End SyncLock
                Catch ex As Exception
                End Try
            End If
            setCells = ""
        End If
    End Function

    ''' <summary>
    ''' This is the single-cell form of setCells and uses the same retry and result rules. The value
    ''' is written as a string.
    ''' </summary>
    Private Function setCell(cell As Object, v As String, action As String) As String
        'Write v to worksheet cell
        Dim retryErrorMsg As String
        Dim err As Boolean
        Dim retry As Boolean
        Dim attempt As Integer

        retryErrorMsg = ""
        Do
            Try
                If retry Then Thread.Sleep(500)
                retry = False
                SyncLock excelCOMSync
                    attempt += 1
                    If attempt Mod 20 = 0 Then tb.excelActivityLogAdd(action & " (attempt " & attempt & "): setCell")
                    cell.value = v
                End SyncLock
            Catch ex As Exception
                excelLog(action, ex.ToString)
                If InStr(ex.ToString, "RPC_E_SERVERCALL_RETRYLATER") <> 0 Or InStr(ex.ToString, "0x800AC472") <> 0 Then
                    retry = True
                Else
                    err = True
                    retryErrorMsg = ex.ToString
                End If
            End Try
        Loop While retry

        If err Then
            setCell = "Error copying Excel cell." & vbLf & retryErrorMsg
        Else
            ' Column, row and value are logged only when the write succeeded.
            If logExcelDiagnosticData Then logDiagnostic(tb, action & ". col:" & cell.Column & " row:" & cell.Row & " value:" & v, Nothing)
            setCell = ""
        End If
    End Function

End Class
