' Builds lists of UK greyhound nodes from allNodes for quick-pick use. Four public functions share
' one pattern and differ only in the path text they require: a TRP or RPGTV segment, or an
' evening, morning or afternoon cards segment. Each one works out unpadded day-of-month strings
' for yesterday through three days ahead. It then keeps nodes whose four-part path passes the
' greyhound and day tests, and applies the options flag, the quickPickOnlyToday setting and
' excludeNameIncluding. The surviving array goes to apiObj.filterByMarketType with quoted WIN and
' GB strings, and that call's result is returned.
Imports System.Net.NetworkInformation
Imports System.IO
Imports System.Web
Imports System.Data.SqlClient
Imports System.Threading.Timer
Imports System.Collections
Imports System.Net.Http
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json
Imports EO.WebBrowser
Imports EO.WebEngine
Imports System.Runtime.Remoting
Imports Raldador.IBetdaqLib
Imports RaldadorGlobalErrorHandler


Partial Public Class MyTreeView
    Inherits TreeView

    ''' <summary>
    ''' Returns the TRP/RPGTV greyhound nodes that pass the filters. With options "A" a node skips
    ''' the today check, and with "T" only events starting after today ends are kept. Any other
    ''' value leaves the decision to the quickPickOnlyToday setting. In every case
    ''' excludeNameIncluding has the last word.
    ''' </summary>
    Public Function getAllUKGreyhoundsWinBags(ByVal options As String) As eventTreeNode()
        Dim returnNode As eventTreeNode()
        returnNode = Nothing
        Dim i As Integer = -1
        Dim tmr As Date = DateAdd(DateInterval.Day, 1, Now)
        Dim valObj As eventTreeNode
        Dim pathNodes() As String
        Dim day As String
        Dim nextDay As String
        ' Day numbers are built as two-digit strings and then lose a leading zero, so the 5th
        ' becomes "05" and then "5". Days 10 to 31 have no leading zero and stay as they are.
        day = Format(Now.Day, "00")
        If day.Length = 2 And Mid(day, 1, 1) = "0" Then
            day = Mid(day, 2)
        End If
        ' DateAdd moves across month ends, so on 30 April the five strings are 29, 30, 1, 2 and 3.
        ' Only the day of the month is kept, with no month or year.
        nextDay = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")

        If nextDay.Length = 2 And Mid(nextDay, 1, 1) = "0" Then
            nextDay = Mid(nextDay, 2)
        End If

        Dim lastDay As String
        ' Yesterday is included, so on 1 March lastDay is 28 or 29 depending on the year.
        lastDay = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If lastDay.Length = 2 And Mid(lastDay, 1, 1) = "0" Then
            lastDay = Mid(lastDay, 2)
        End If

        Dim nextNextDay As String
        nextNextDay = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If nextNextDay.Length = 2 And Mid(nextNextDay, 1, 1) = "0" Then
            nextNextDay = Mid(nextNextDay, 2)
        End If

        Dim nextNextNextDay As String
        ' The window reaches three days ahead, giving five day strings in all to test against each
        ' node.
        nextNextNextDay = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If nextNextNextDay.Length = 2 And Mid(nextNextNextDay, 1, 1) = "0" Then
            nextNextNextDay = Mid(nextNextNextDay, 2)
        End If

        ' A node passes the date test when its last path segment contains, as a number not joined
        ' to other digits, the day number of yesterday, today or any of the next three days.
        For Each nde As DictionaryEntry In allNodes
            ' Each entry's Value is used as an eventTreeNode. Splitting the path on backslashes
            ' means pathNodes(3) is the last segment, and the length test below requires exactly
            ' four levels.
            valObj = nde.Value
            pathNodes = Split(valObj.path, "\")
            ' Path tests ignore case because the path is upper-cased before each InStr. VB's And
            ' does not short-circuit, so every part of this condition is evaluated even after an
            ' earlier part is False.
            If (InStr(valObj.path.ToUpper, "GREYHOUND RACING") <> 0) And ((InStr(valObj.path.ToUpper, "TRP") <> 0) Or (InStr(valObj.path.ToUpper, "RPGTV") <> 0)) And pathNodes.Length = 4 And Not IsNothing(valObj.bfEvent.startTime) Then
                'is a UK Greyhounds market
                If hasDayNumber(pathNodes(3), day) Or (hasDayNumber(pathNodes(3), day) Or hasDayNumber(pathNodes(3), nextDay) Or hasDayNumber(pathNodes(3), lastDay) Or hasDayNumber(pathNodes(3), nextNextDay) Or hasDayNumber(pathNodes(3), nextNextNextDay)) Then
                    ' addThis starts False and can be raised by the options or settings checks.
                    ' The "T" branch below then overwrites it, so under "T" both earlier checks
                    ' have no effect.
                    Dim addThis As Boolean = False
                    If options = "A" Then addThis = True
                    ' With quickPickOnlyToday off, every node is accepted here. With it on, only
                    ' nodes that isTodayEvent accepts by start time get through.
                    If (Not My.Settings.quickPickOnlyToday) Or (My.Settings.quickPickOnlyToday And isTodayEvent(valObj.bfEvent.startTime)) Then
                        addThis = True
                    End If
                    If options = "T" Then
                        ' comp is 23:59:59 today, so "T" keeps only events starting tomorrow or
                        ' later. A race at 00:10 tomorrow passes, while one at 20:00 today does
                        ' not.
                        Dim comp As Date = New Date(Now.Year, Now.Month, Now.Day, 23, 59, 59)
                        addThis = (CDate(valObj.bfEvent.startTime) > comp)
                    End If
                    If addThis Then
                        ' excludeNameIncluding runs on the node's display text only for nodes
                        ' still accepted, and its result replaces addThis.
                        addThis = excludeNameIncluding(valObj.Text)
                    End If
                    If (addThis) Then

                        ' The array grows by one element per accepted node, with i holding the
                        ' last used index. If nothing is accepted, returnNode stays Nothing.
                        ReDim Preserve returnNode(i + 1)
                        i = i + 1
                        returnNode(i) = valObj
                    End If
                End If
            End If
        Next
        ' Chr(34) wraps WIN and GB in double quotes, so the filter receives both strings with the
        ' quote characters included.
        Return apiObj.filterByMarketType(returnNode, Chr(34) & "WIN" & Chr(34), Chr(34) & "GB" & Chr(34))
    End Function

    ''' <summary>
    ''' Same selection as getAllUKGreyhoundsWinBags, except that the path must contain EVENING CARDS
    ''' instead of TRP or RPGTV.
    ''' </summary>
    Public Function getAllUKGreyhoundsWinEvening(ByVal options As String) As eventTreeNode()
        Dim returnNode As eventTreeNode()
        returnNode = Nothing
        Dim i As Integer = -1
        Dim tmr As Date = DateAdd(DateInterval.Day, 1, Now)
        Dim valObj As eventTreeNode
        Dim pathNodes() As String
        Dim day As String
        Dim nextDay As String
        day = Format(Now.Day, "00")
        If day.Length = 2 And Mid(day, 1, 1) = "0" Then
            day = Mid(day, 2)
        End If
        nextDay = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")

        If nextDay.Length = 2 And Mid(nextDay, 1, 1) = "0" Then
            nextDay = Mid(nextDay, 2)
        End If

        Dim lastDay As String
        lastDay = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If lastDay.Length = 2 And Mid(lastDay, 1, 1) = "0" Then
            lastDay = Mid(lastDay, 2)
        End If

        Dim nextNextDay As String
        nextNextDay = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If nextNextDay.Length = 2 And Mid(nextNextDay, 1, 1) = "0" Then
            nextNextDay = Mid(nextNextDay, 2)
        End If

        Dim nextNextNextDay As String
        nextNextNextDay = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If nextNextNextDay.Length = 2 And Mid(nextNextNextDay, 1, 1) = "0" Then
            nextNextNextDay = Mid(nextNextNextDay, 2)
        End If

        ' Entries are visited in allNodes' enumeration order, and the array handed to the filter
        ' keeps that order.
        For Each nde As DictionaryEntry In allNodes
            valObj = nde.Value
            pathNodes = Split(valObj.path, "\")
            If (InStr(valObj.path.ToUpper, "GREYHOUND RACING") <> 0) And (InStr(valObj.path.ToUpper, "EVENING CARDS") <> 0) And pathNodes.Length = 4 And Not IsNothing(valObj.bfEvent.startTime) Then
                'is a UK Greyhounds market

                If hasDayNumber(pathNodes(3), day) Or (hasDayNumber(pathNodes(3), day) Or hasDayNumber(pathNodes(3), nextDay) Or hasDayNumber(pathNodes(3), lastDay) Or hasDayNumber(pathNodes(3), nextNextDay) Or hasDayNumber(pathNodes(3), nextNextNextDay)) Then
                    Dim addThis As Boolean = False
                    If options = "A" Then addThis = True
                    If (Not My.Settings.quickPickOnlyToday) Or (My.Settings.quickPickOnlyToday And isTodayEvent(valObj.bfEvent.startTime)) Then
                        addThis = True
                    End If
                    If options = "T" Then
                        Dim comp As Date = New Date(Now.Year, Now.Month, Now.Day, 23, 59, 59)
                        ' Under "T", a node already raised by options "A" or by the settings check
                        ' can still be dropped here, because this assignment replaces addThis
                        ' outright.
                        addThis = (CDate(valObj.bfEvent.startTime) > comp)
                    End If
                    If addThis Then
                        addThis = excludeNameIncluding(valObj.Text)
                    End If
                    If (addThis) Then

                        ReDim Preserve returnNode(i + 1)
                        i = i + 1
                        returnNode(i) = valObj
                    End If
                End If
            End If
        Next
        ' Returns what filterByMarketType makes of the evening array, using the same quoted WIN
        ' and GB arguments.
        Return apiObj.filterByMarketType(returnNode, Chr(34) & "WIN" & Chr(34), Chr(34) & "GB" & Chr(34))
    End Function

    ''' <summary>
    ''' Morning counterpart of the evening function, with identical filtering except that MORNING
    ''' CARDS is required in the path.
    ''' </summary>
    Public Function getAllUKGreyhoundsWinMorning(ByVal options As String) As eventTreeNode()
        Dim returnNode As eventTreeNode()
        returnNode = Nothing
        Dim i As Integer = -1
        Dim tmr As Date = DateAdd(DateInterval.Day, 1, Now)
        Dim valObj As eventTreeNode
        Dim pathNodes() As String
        Dim day As String
        Dim nextDay As String
        day = Format(Now.Day, "00")
        If day.Length = 2 And Mid(day, 1, 1) = "0" Then
            day = Mid(day, 2)
        End If
        nextDay = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")

        If nextDay.Length = 2 And Mid(nextDay, 1, 1) = "0" Then
            nextDay = Mid(nextDay, 2)
        End If

        Dim lastDay As String
        lastDay = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If lastDay.Length = 2 And Mid(lastDay, 1, 1) = "0" Then
            lastDay = Mid(lastDay, 2)
        End If

        Dim nextNextDay As String
        nextNextDay = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If nextNextDay.Length = 2 And Mid(nextNextDay, 1, 1) = "0" Then
            nextNextDay = Mid(nextNextDay, 2)
        End If

        Dim nextNextNextDay As String
        nextNextNextDay = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If nextNextNextDay.Length = 2 And Mid(nextNextNextDay, 1, 1) = "0" Then
            nextNextNextDay = Mid(nextNextNextDay, 2)
        End If

        For Each nde As DictionaryEntry In allNodes
            valObj = nde.Value
            pathNodes = Split(valObj.path, "\")
            ' Only the MORNING CARDS text separates this test from the evening and afternoon ones.
            ' Because each InStr test is independent, a path naming more than one card type would
            ' be picked by each matching function.
            If (InStr(valObj.path.ToUpper, "GREYHOUND RACING") <> 0) And (InStr(valObj.path.ToUpper, "MORNING CARDS") <> 0) And pathNodes.Length = 4 And Not IsNothing(valObj.bfEvent.startTime) Then
                'is a UK Greyhounds market
                If hasDayNumber(pathNodes(3), day) Or (hasDayNumber(pathNodes(3), day) Or hasDayNumber(pathNodes(3), nextDay) Or hasDayNumber(pathNodes(3), lastDay) Or hasDayNumber(pathNodes(3), nextNextDay) Or hasDayNumber(pathNodes(3), nextNextNextDay)) Then
                    Dim addThis As Boolean = False
                    If options = "A" Then addThis = True
                    If (Not My.Settings.quickPickOnlyToday) Or (My.Settings.quickPickOnlyToday And isTodayEvent(valObj.bfEvent.startTime)) Then
                        addThis = True
                    End If
                    If options = "T" Then
                        Dim comp As Date = New Date(Now.Year, Now.Month, Now.Day, 23, 59, 59)
                        addThis = (CDate(valObj.bfEvent.startTime) > comp)
                    End If
                    If addThis Then
                        addThis = excludeNameIncluding(valObj.Text)
                    End If
                    If (addThis) Then

                        ReDim Preserve returnNode(i + 1)
                        i = i + 1
                        returnNode(i) = valObj
                    End If
                End If
            End If
        Next
        Return apiObj.filterByMarketType(returnNode, Chr(34) & "WIN" & Chr(34), Chr(34) & "GB" & Chr(34))
    End Function

    ''' <summary>
    ''' Afternoon counterpart, with identical filtering except that AFTERNOON CARDS is required in
    ''' the path.
    ''' </summary>
    Public Function getAllUKGreyhoundsWinAfternoon(ByVal options As String) As eventTreeNode()
        Dim returnNode As eventTreeNode()
        returnNode = Nothing
        Dim i As Integer = -1
        Dim tmr As Date = DateAdd(DateInterval.Day, 1, Now)
        Dim valObj As eventTreeNode
        Dim pathNodes() As String
        Dim day As String
        Dim nextDay As String
        day = Format(Now.Day, "00")
        If day.Length = 2 And Mid(day, 1, 1) = "0" Then
            day = Mid(day, 2)
        End If
        nextDay = Format(DateAdd(DateInterval.Day, 1, Now).Day, "00")

        If nextDay.Length = 2 And Mid(nextDay, 1, 1) = "0" Then
            nextDay = Mid(nextDay, 2)
        End If

        Dim lastDay As String
        lastDay = Format(DateAdd(DateInterval.Day, -1, Now).Day, "00")
        If lastDay.Length = 2 And Mid(lastDay, 1, 1) = "0" Then
            lastDay = Mid(lastDay, 2)
        End If

        Dim nextNextDay As String
        nextNextDay = Format(DateAdd(DateInterval.Day, 2, Now).Day, "00")
        If nextNextDay.Length = 2 And Mid(nextNextDay, 1, 1) = "0" Then
            nextNextDay = Mid(nextNextDay, 2)
        End If

        Dim nextNextNextDay As String
        nextNextNextDay = Format(DateAdd(DateInterval.Day, 3, Now).Day, "00")
        If nextNextNextDay.Length = 2 And Mid(nextNextNextDay, 1, 1) = "0" Then
            nextNextNextDay = Mid(nextNextNextDay, 2)
        End If

        For Each nde As DictionaryEntry In allNodes
            valObj = nde.Value
            pathNodes = Split(valObj.path, "\")
            ' Paths with more or fewer than four segments are skipped here even when they name
            ' afternoon cards.
            If (InStr(valObj.path.ToUpper, "GREYHOUND RACING") <> 0) And (InStr(valObj.path.ToUpper, "AFTERNOON CARDS") <> 0) And pathNodes.Length = 4 And Not IsNothing(valObj.bfEvent.startTime) Then
                'is a UK Greyhounds market
                If hasDayNumber(pathNodes(3), day) Or (hasDayNumber(pathNodes(3), day) Or hasDayNumber(pathNodes(3), nextDay) Or hasDayNumber(pathNodes(3), lastDay) Or hasDayNumber(pathNodes(3), nextNextDay) Or hasDayNumber(pathNodes(3), nextNextNextDay)) Then
                    Dim addThis As Boolean = False
                    If options = "A" Then addThis = True
                    If (Not My.Settings.quickPickOnlyToday) Or (My.Settings.quickPickOnlyToday And isTodayEvent(valObj.bfEvent.startTime)) Then
                        addThis = True
                    End If
                    If options = "T" Then
                        ' The comparison is against today's last second, so with options "T" no
                        ' event starting today is returned, whatever quickPickOnlyToday says.
                        Dim comp As Date = New Date(Now.Year, Now.Month, Now.Day, 23, 59, 59)
                        addThis = (CDate(valObj.bfEvent.startTime) > comp)
                    End If
                    If addThis Then
                        addThis = excludeNameIncluding(valObj.Text)
                    End If
                    If (addThis) Then
                        ReDim Preserve returnNode(i + 1)
                        i = i + 1
                        returnNode(i) = valObj
                    End If
                End If
            End If
        Next
        ' Returns the filtered afternoon array. When no node was accepted, Nothing is what gets
        ' passed to the filter.
        Return apiObj.filterByMarketType(returnNode, Chr(34) & "WIN" & Chr(34), Chr(34) & "GB" & Chr(34))
    End Function

End Class
