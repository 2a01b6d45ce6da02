Imports System.IO


Public Class TransactionCounter

    ''' <summary>
    ''' Running total of bet results (or of request entries when the response carries no results)
    ''' reported by updateTransCount; it is only ever increased and is pushed to
    ''' MainForm.updateTransDisplay after each response.
    ''' </summary>
    Public currentTransCount As Integer
    Public transCount As New ArrayList
    ''' <summary>
    ''' Argument buffer for the Invoke calls; addMyBet and updateMyBet each ReDim it to the length
    ''' of their delegate's parameter list before filling it.
    ''' </summary>
    Private args() As Object
    Private Delegate Sub addMyBetDeleg(ByVal ref As Long, ByVal betType As String, ByVal stake As Double, ByVal odds As Double, ByVal matched As Boolean, ByVal selecId As Integer, ByVal marketId As Integer, ByVal persistType As Integer)
    Private Delegate Sub updateMyBetDeleg(ByVal ref As Long, ByVal newRef As Long, ByVal stake As Double, ByVal odds As Double, ByVal persistType As Integer)
    Private addBetdeleg As addMyBetDeleg
    Private updateBetDeleg As updateMyBetDeleg
    ''' <summary>
    ''' Assigned only in addMyBet, which then invokes through it rather than through tb.
    ''' </summary>
    Private tabPage As betfairTabPage
    Public transLog As New DataTable
    ''' <summary>
    ''' Last id handed out by addTransLog; it increments before each row attempt, so ids start at 1.
    ''' </summary>
    Private betsCount As Integer

    Public Sub New()
        'create columns for our transaction log
        transLog.Columns.Add("id", GetType(Integer))
        transLog.Columns.Add("date", GetType(DateTime))
        transLog.Columns.Add("ref")
        transLog.Columns.Add("description")
        transLog.Columns.Add("apiResponse")
        transLog.Columns.Add("responseTime", GetType(Integer))
        transLog.Columns.Add("bOdds3")
        transLog.Columns.Add("bOdds2")
        transLog.Columns.Add("bOdds1")
        transLog.Columns.Add("LOdds1")
        transLog.Columns.Add("LOdds2")
        transLog.Columns.Add("LOdds3")

    End Sub

    Public Sub addTransLog(ParamArray values As Object())
        Try
            ' The caller's value at index 0 is ignored and replaced, so callers pass 0 as a
            ' placeholder.
            betsCount += 1  'increment unique id
            values(0) = betsCount 'update id value with unique id
            ' Index 3 is the description; extractOdds takes the odds out of it if it holds a ~...~
            ' block.
            If values.Length >= 4 Then 'if description has an odds
                Dim odds As String() = extractOdds(values(3))
                'add columns for the bet prices at time of bet
                If Not IsNothing(odds) Then
                    ' Grows the row from 6 to 12 values so indexes 6 to 11 line up with the odds
                    ' columns; odds must hold at least six entries, otherwise the indexing throws,
                    ' the catch drops the row, and betsCount has already advanced past that id.
                    ReDim Preserve values(11)
                    For i As Integer = 0 To 5
                        values(i + 6) = odds(i)
                    Next
                End If
            End If
            transLog.Rows.Add(values)
        Catch ex As Exception

        End Try
    End Sub

    'extract odds from description as array (ie. !!~odds~!!)
    Private Function extractOdds(ByRef desc As String) As String()
        Dim ret As String() = Nothing
        Try
            ' Worked example: for desc "A~1|2|3|4|5|6~B", start is 2 and last is 14, so Mid
            ' returns "1|2|3|4|5|6", which splits into six prices. Remove(1, 13) then leaves "AB".
            ' With only one "~", last is 0, Mid gets a negative length and throws, and ret stays
            ' Nothing.
            Dim start As Integer = InStr(desc, "~")
            ' InStr is 1-based and returns 0 when "~" is absent, which converts to False here.
            If start Then
                Dim last As Integer = InStr(start + 1, desc, "~")
                ret = Split(Mid(desc, start + 1, last - start - 1), "|")
                desc = desc.Remove(start - 1, last - start + 1)
            End If
        Catch ex As Exception

        End Try
        Return ret
    End Function

    'records transaction counter display and transaction log
    Public Sub updateTransCount(ByVal reqResp As Object, ByVal req As Object, ByVal tb As betfairTabPage, ByVal betDescription() As String, ByVal responseTime As Integer)
        Try
            Dim count As Integer
            Dim id As String = ""
            Dim transVal As Integer = 0

            Dim day As DateTime = Now
            Dim placeResp As PlaceBetsResp = TryCast(reqResp, PlaceBetsResp)
            Dim updateResp As UpdateBetsResp = TryCast(reqResp, UpdateBetsResp)

            ' With no descriptions supplied, an array of Nothing entries sized to the result count
            ' is built, so each row gets an empty description instead of an index error.
            If IsNothing(betDescription) AndAlso Not IsNothing(placeResp) AndAlso Not IsNothing(placeResp.betResults) Then
                ReDim betDescription(placeResp.betResults.Length - 1)
            End If
            If IsNothing(betDescription) AndAlso Not IsNothing(updateResp) AndAlso Not IsNothing(updateResp.betResults) Then
                ReDim betDescription(updateResp.betResults.Length - 1)
            End If

            ' Place responses with results log one row per result. Without results, the request
            ' array's Length sets how many rows are logged, all with reference "N/A" and the
            ' response's errorCode.
            If TypeOf reqResp Is PlaceBetsResp Then
                placeResp = reqResp
                If Not IsNothing(placeResp.betResults) Then
                    transVal += placeResp.betResults.Length
                    For count = 0 To placeResp.betResults.Length - 1
                        id = placeResp.betResults(count).betId.ToString
                        ' A bet id of 0 means no bet was created, so "N/A" is logged instead.
                        If id = "0" Then
                            id = "N/A"
                        End If
                        ' betDescription must have at least as many entries as there are results.
                        ' A short array throws, leaving the rows already added and skipping the
                        ' count update.
                        addTransLog(0, Now, id, betDescription(count), placeResp.betResults(count).resultCode.ToString, responseTime)
                    Next
                Else 'we had an error
                    If Not IsNothing(req) Then
                        If IsNothing(betDescription) Then ReDim betDescription(req.Length - 1)
                        transVal += req.Length
                        For count = 0 To req.Length - 1
                            addTransLog(0, Now, "N/A", betDescription(count), placeResp.errorCode.ToString, responseTime)
                        Next
                    End If
                End If
            End If

            If TypeOf reqResp Is UpdateBetsResp Then
                updateResp = reqResp
                If Not IsNothing(updateResp.betResults) Then
                    transVal += updateResp.betResults.Length  'add transcount based on number of bets
                    For count = 0 To updateResp.betResults.Length - 1
                        ' A nonzero newBetId means the update produced a replacement bet, so its
                        ' id is logged; zero falls back to the original betId.
                        If updateResp.betResults(count).newBetId.Value Then
                            addTransLog(0, Now, updateResp.betResults(count).newBetId.ToString, betDescription(count), updateResp.betResults(count).resultCode.ToString, responseTime)
                        Else
                            addTransLog(0, Now, updateResp.betResults(count).betId.ToString, betDescription(count), updateResp.betResults(count).resultCode.ToString, responseTime)
                        End If
                    Next
                End If
            End If

            ' Reached only if every row call above returned without throwing; any exception skips
            ' both the total and the display update.
            currentTransCount += transVal

            MainForm.updateTransDisplay(currentTransCount)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub addMyBet(ByVal bet As PlaceBetsResult, ByVal req As PlaceExchBets, ByVal tb As betfairTabPage)
        Try
            tabPage = tb
            If Not IsNothing(tb) Then
                SyncLock tb.BetsManData 'prevents event and other methods from updating collection at same time
                    addBetdeleg = AddressOf tb.addMyBet 'needs to be in addBetData object (wrong thread override!!!)
                    ReDim args(7)
                    ' Only bets with nothing matched are forwarded to the tab page; partly or
                    ' fully matched results are ignored here.
                    If bet.sizeMatched = 0 Then
                        ' The order of args must match addMyBetDeleg: reference, "B" or "L",
                        ' stake, price, matched flag, selection, market, persistence code.
                        args(0) = bet.betId
                        If req.betType = BetTypeEnum.B Then
                            args(1) = "B"
                        Else
                            args(1) = "L"
                        End If
                        args(2) = req.size
                        args(3) = req.price
                        args(4) = False
                        args(5) = req.selectionId
                        args(6) = req.marketId
                        ' Persistence is sent as a code: NONE is 0, IP is 1 and SP is 2. Any other
                        ' enum value leaves args(7) as Nothing.
                        Select Case req.betPersistenceType
                            Case BetPersistenceTypeEnum.NONE
                                args(7) = 0
                            Case BetPersistenceTypeEnum.IP
                                args(7) = 1
                            Case BetPersistenceTypeEnum.SP
                                args(7) = 2
                        End Select
                        ' Invoke runs tb.addMyBet on the thread that owns the tab page control and
                        ' blocks until it returns, all while the lock on BetsManData is held.
                        tabPage.Invoke(addBetdeleg, args) 'allows control to update
                    End If
                End SyncLock
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub updateMyBet(ByVal bet As UpdateBetsResult, ByVal req As UpdateBets, ByVal tb As betfairTabPage)
        Try
            If Not IsNothing(tb) Then
                SyncLock tb.BetsManData 'prevents event and other methods from updating collection at same time
                    updateBetDeleg = AddressOf tb.updateMyBet 'needs to be in addBetData object (wrong thread override!!!)
                    ReDim args(4)
                    ' The order follows updateMyBetDeleg: old reference, new reference, new stake,
                    ' new price, persistence code.
                    args(0) = bet.betId
                    args(1) = bet.newBetId.Value
                    args(2) = bet.newSize
                    args(3) = bet.newPrice
                    ' Uses the same persistence coding as addMyBet: NONE is 0, IP is 1, SP is 2.
                    Select Case req.newBetPersistenceType
                        Case BetPersistenceTypeEnum.NONE
                            args(4) = 0
                        Case BetPersistenceTypeEnum.IP
                            args(4) = 1
                        Case BetPersistenceTypeEnum.SP
                            args(4) = 2
                    End Select
                    tb.Invoke(updateBetDeleg, args) 'allows control to update
                End SyncLock
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub saveTransactionLog()
        Try
            ' compileExchange is 2, so only the Case 2 folders are purged.
            Select Case compileExchange
                Case 1
                    deleteOldFiles(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Raldador Software\Betting Assistant\Transaction Logs")
                    deleteOldFiles(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Raldador Software\Betting Assistant\Diagnostic Logs")
                Case 2
                    deleteOldFiles(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Raldador Software\Betting Assistant for Betdaq\Transaction Logs")
                    deleteOldFiles(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Raldador Software\Betting Assistant for Betdaq\Diagnostic Logs")
                Case 3
                    deleteOldFiles(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Raldador Software\Betting Assistant for Valrenia\Transaction Logs")
                    deleteOldFiles(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Raldador Software\Betting Assistant for Valrenia\Diagnostic Logs")
            End Select


            ' Purging runs on every call; writing the log happens only when the user setting is
            ' on.
            If My.Settings.saveTransactionLog Then
                Dim folderName As String = ""
                ' For any other compileExchange value, folderName stays empty, CreateDirectory
                ' then throws, and the catch ends the save.
                Select Case compileExchange
                    Case 1
                        folderName = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Raldador Software\Betting Assistant\Transaction Logs"
                    Case 2
                        folderName = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Raldador Software\Betting Assistant for Betdaq\Transaction Logs"
                    Case 3
                        folderName = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Raldador Software\Betting Assistant for Valrenia\Transaction Logs"
                End Select

                ' One file per day, named from the two-digit year, month and day, so repeated
                ' saves on the same day go to one file.
                Dim fName As String = Format(Now, "yyMMdd") & ".txt"
                Dim FullPath As String = System.IO.Path.Combine(folderName, fName)

                If Not Directory.Exists(folderName) Then
                    Directory.CreateDirectory(folderName)
                End If

                'create file
                If Not File.Exists(FullPath) Then
                    ' The header is written only when the day's file is new; later saves append
                    ' under it.
                    FileOpen(1, FullPath, OpenMode.Output, OpenAccess.Write)
                    PrintLine(1, "ID|Date|Bet Reference|Description|API Response|Response Time (ms)")
                    FileClose(1)
                End If

                'save file
                FileOpen(1, FullPath, OpenMode.Append, OpenAccess.Write)
                ' Only the first six columns are written, not the odds columns. Rows are not
                ' removed from transLog after writing, so each call appends the whole table again.
                For Each row As DataRow In transLog.Rows
                    PrintLine(1, row("id").ToString & "|" & row("date").ToString & "|" & row("ref").ToString & "|" & row("description").ToString & "|" & row("apiResponse").ToString & "|" & row("responseTime").ToString)
                Next
                FileClose(1)
            End If
        Catch ex As Exception

        End Try
    End Sub

    'deletes files that are greater than 31 days old
    Private Sub deleteOldFiles(ByVal folderName As String)
        Try
            If Directory.Exists(folderName) Then
                Dim lastModified As DateTime
                For Each fileName As String In Directory.GetFiles(folderName)
                    lastModified = File.GetLastWriteTime(fileName)
                    ' DateDiff with DateInterval.Day counts calendar-day boundaries between the
                    ' two times, so a file is deleted once 31 or more boundaries have passed; at
                    ' 30 it is kept.
                    If DateDiff(DateInterval.Day, lastModified, Now) > 30 Then
                        File.Delete(fileName)
                    End If
                Next fileName
            End If
        Catch ex As Exception

        End Try
    End Sub

    'adds diagnostic log to diagnostic log archive
    Private Sub archiveDiagnosticLog()
        Try
            Dim folderName As String = ""
            Select Case compileExchange
                Case 1
                    folderName = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Raldador Software\Betting Assistant\Diagnostic Logs"
                Case 2
                    folderName = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Raldador Software\Betting Assistant for Betdaq\Diagnostic Logs"
                Case 3
                    folderName = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Raldador Software\Betting Assistant for Valrenia\Diagnostic Logs"
            End Select

            ' BA_Diagnostic.txt is the current log; its contents are archived into a per-day file
            ' named with the same yyMMdd date format.
            Dim dfName As String = "BA_Diagnostic.txt"
            Dim fName As String = "BA_Diagnostic_" & Format(Now, "yyMMdd") & ".txt"
            Dim dFullPath As String = System.IO.Path.Combine(folderName, dfName)
            Dim fFullPath As String = System.IO.Path.Combine(folderName, fName)

            'create file
            If File.Exists(dFullPath) Then
                If Not Directory.Exists(folderName) Then
                    Directory.CreateDirectory(folderName)
                End If
                ' If the day's archive already exists, the current log is appended to it line by
                ' line; otherwise the whole file is copied to start that day's archive.
                If File.Exists(fFullPath) Then
                    FileOpen(1, fFullPath, OpenMode.Append, OpenAccess.Write)
                    FileOpen(2, dFullPath, OpenMode.Input, OpenAccess.Read)
                    Dim line As String
                    Do While Not EOF(2)
                        line = LineInput(2)
                        PrintLine(1, line)
                    Loop
                    FileClose(1)
                    FileClose(2)
                Else
                    File.Copy(dFullPath, fFullPath)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class



' <summary>
' class used to avoid complications of saving and loading values from generictradedvolumes class
' </summary>
' <remarks></remarks>
Public Class TradedVolumesWithTime
    ''' <summary>
    ''' Public fields only, with no logic; the three values travel together as one object.
    ''' </summary>
    Public tradedVolumes As Hashtable
    Public timeTicks As Long
    Public marketId As Long
End Class

''' <summary>
''' Plain holder of public fields with no logic; selecId is an Integer while ref and tickOffsetRef
''' are strings.
''' </summary>
Public Class tickOffsetRefParams
    Public ref As String
    Public selecId As Integer
    Public selecName As String
    Public tickOffsetRef As String
    Public partialOffsetBet As Boolean
End Class


''' <summary>
''' Plain holder of public fields with no logic; odds and stake use Decimal and betType is a free
''' string.
''' </summary>
Public Class testBetParams
    Public selectionId As Long
    Public odds As Decimal
    Public stake As Decimal
    Public betType As String
End Class
