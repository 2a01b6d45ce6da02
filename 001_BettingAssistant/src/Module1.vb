' Holds the program's shared state as module-level fields, such as preferences, request counters,
' market tree tables and build flags, along with the helpers that work on that state. Preferences
' move between these fields and My.Settings through loadPrefs and savePrefs. Odds stepping has one
' variant per exchange, and getNextOdds and getPrevOdds choose the variant from the constant
' compileExchange. createOddsLadder walks getNextOdds to fill oddsLadder, and getNearestOdds and
' calcMinStakeLayOdds read that ladder, so it must be built before they are called. The other
' helpers write diagnostics to Trace and to files under logPath, hex-encode text with a
' repeating-key XOR, and build mouse cursors from bitmaps or text through Win32 calls.
Imports System.Threading
Imports System.Reflection
Imports System.Runtime.InteropServices

Module Module1

    'version of this prog
    Friend programVersion As String = ""
    Friend programVersionBetfair As String = "1.3.0.49l"
    Friend programVersionBetdaq As String = "2.0.4.5"
    Friend programVersionValrenia As String = "0.9.0.0"
    Friend preRelease As Boolean = True

    ''' <summary>
    ''' Build selector: the odds dispatchers use the Betfair, Betdaq and Valrenia step tables for 1,
    ''' 2 and 3. Because it is a constant, the got flags derived from it below are compile-time
    ''' constants too.
    ''' </summary>
    Friend Const compileExchange As Integer = 2

    Friend appName As String
    Friend appNameSpace As String
    Friend appPath As String
    ''' <summary>
    ''' processExcelTriggersCOM walks this form's tabs. While it is Nothing, that call fails inside
    ''' its Try and does nothing.
    ''' </summary>
    Friend MainForm As Main
    Friend selectMarketForm As SelectMarket
    Friend currentDirectory As String
    Friend suspendWAVFileName As String
    Friend defaultBackStake As String
    Friend defaultLayStake As String
    Friend defaultDutchProfit As String
    Friend revBetsByDefault As Boolean
    Friend verifyBetsByDefault As Boolean
    Friend fillMissingPricesReq As Boolean
    Friend showReadMeOnOpen As Boolean
    Friend decimalSeparator As String
    Friend thousandSeparator As String
    ''' <summary>
    ''' 0 means the value is not yet set, and checkMaxLiability prompts only in that case.
    ''' </summary>
    Friend maximumLiability As Decimal
    Friend sessionCurrency As String
    Friend sessMinStake As Decimal
    Friend sessMinSPLayStake As Decimal
    Friend sessMinPayout As Decimal
    Friend altBackStake As Decimal
    Friend layAt1000Stake As Decimal
    Friend nettProfitAndLoss As Boolean
    Friend showSilksPref As Boolean
    Friend userName As String
    Friend password As String
    Friend defaultRefreshRate As Decimal
    Friend excelRecordEvents As Collection
    Friend simulateNonRunner As Boolean
    Friend voted As Boolean
    Friend daysLeft As Integer
    Friend registered As Boolean
    Friend subexpired As Boolean
    Friend maxLiabPerClick As Boolean
    Friend licenseNo As String
    ''' <summary>
    ''' Gates logBetRequest and logBetResults. logDiagnostic itself writes whenever it is called.
    ''' </summary>
    Friend verboseDiagnostic As Boolean
    Friend logExcelDiagnosticData As Boolean
    Friend logResponseTimes As Boolean
    Friend priceRequestCount As Integer
    Friend failedPriceRequestCount As Integer
    Friend betsRequestCount As Integer
    Friend failedBetsRequestCount As Integer

    ''' <summary>
    ''' Mirrors the Win32 ICONINFO layout field for field so it can be passed by reference to
    ''' GetIconInfo and CreateIconIndirect. fIcon False marks the handle as a cursor, and only then
    ''' are the hotspot fields used.
    ''' </summary>
    Public Structure IconInfo
        Public fIcon As Boolean
        Public xHotspot As Integer
        Public yHotspot As Integer
        Public hbmMask As IntPtr
        Public hbmColor As IntPtr
    End Structure

    ''' <summary>
    ''' GetIconInfo copies the icon's mask and colour bitmaps into new GDI bitmaps that the caller
    ''' owns, which is why CreateCursor deletes hbmMask and hbmColor afterwards.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Function GetIconInfo(ByVal hIcon As IntPtr, ByRef pIconInfo As IconInfo) As Boolean
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Function CreateIconIndirect(ByRef icon As IconInfo) As IntPtr
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Function DestroyCursor(ByVal hIcon As IntPtr) As Boolean
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Function DestroyIcon(ByVal hIcon As IntPtr) As Boolean
    End Function

    <DllImport("gdi32.dll", SetLastError:=True)> _
    Private Function DeleteObject(ByVal hObject As IntPtr) As Boolean
    End Function

    'hardcoded definition for currency symbol
    Friend currencySymbol As String = "£"

    'value determining if grids columns are visible
    Friend colVisible(17) As Boolean
    Friend excelRecordUKRacing As Boolean = False
    Friend excelRecordGreyhounds As Boolean = False
    Friend showErrorMessages As Boolean = False

    ''' <summary>
    ''' Parallel arrays with slots 0 to 5 each, where the same index ties a user name, password,
    ''' back percentage and lay percentage together.
    ''' </summary>
    Friend mirrorUserName(5) As String
    Friend mirrorPassword(5) As String
    Friend mirrorBackPerc(5) As Integer
    Friend mirrorLayPerc(5) As Integer
    ''' <summary>
    ''' These are read from My.Settings once, when the module initialises, so later changes to the
    ''' settings do not reach these fields.
    ''' </summary>
    Friend globalURL As String = My.Settings.globalUrl
    Friend exchURL As String = My.Settings.exchUrl
    Friend exchURLAus As String = My.Settings.exchUrlAUS
    Friend productId As Byte = 0 'Betfair datatypes
    Friend connectionMode As Byte = 0 'Betfair datatypes
    Friend stakingMode As Integer = 0
    Public Enum sportTypeEnum
        HorseRacing = 0
        Greyhounds = 1
        Tennis = 2
        Cricket = 3
        Soccer = 4
        Other = 5
    End Enum


    ''' <summary>
    ''' Defaults to the loopback address. loadPrefs replaces it with the saved comIPAddress setting,
    ''' and savePrefs stores it back.
    ''' </summary>
    Friend comIPAddress As String = "127.0.0.1"

    Friend reqCounterSync As New Object
    Friend publicReqCounterSync As New Object
    Friend privateReqCounterSync As New Object
    Friend listSelecTradesCounterSync As New Object
    Friend transCounter As New TransactionCounter
    Friend respCounter As New ResponseCounter

    Friend updateOCPricesEnabled As Boolean = False
    Friend enableGreyhoundInfo As Boolean = False

    Friend RPbookieImages(10) As Image
    Friend OCbookieImages(11) As Image

    Friend excelMyBetsM As New ExcelMyBetsMulti
    Friend allowFastRefresh As Boolean = False
    Friend excelCOMSync As New Object
    Friend logBetsRefreshInfo As Boolean = False
    Friend enableFillLiability As Boolean = False
    Friend enableCustomColLayField As Boolean = False
    Friend enableNinjaTrader As Boolean = False
    Friend onlyUKRacing As Boolean = False
    Friend toteDividendEnabled As Boolean = False

    Friend couponFromTime As DateTime = DateTime.MinValue 'set to prevent coupon from showing events occurring before, total format only
    Friend couponToTime As DateTime = DateTime.MinValue 'set to prevent coupon from showing events occurring on or after, total format only
    Friend HistoricalDat As New HistoricalData
    Friend streamConnectionsAvailable As Integer = 10
    Friend fastestRefreshRate As Integer = 200

    'which build this is, for the code shared with the Betfair and Valrenia builds; all follow compileExchange
    Friend programType As enumProgramType = CType(compileExchange, enumProgramType)
    ''' <summary>
    ''' CType on the constant makes the enum-typed fields follow compileExchange. The got constants
    ''' compare it with the enum members, and exchName falls back to Matchbook whenever neither
    ''' gotBetfair nor gotBetdaq is True.
    ''' </summary>
    Friend bettingExchange As bettingExchanges = CType(compileExchange, bettingExchanges)
    Friend Const bettingPlatform As Integer = compileExchange
    Friend Const gotBetfair As Boolean = (compileExchange = bettingExchanges.Betfair)
    Friend Const gotBetdaq As Boolean = (compileExchange = bettingExchanges.Betdaq)
    Friend Const gotMatchbook As Boolean = (compileExchange = bettingExchanges.MatchBook)
    Friend Const exchBetfair As String = "Betfair"
    Friend Const exchBetdaq As String = "Betdaq"
    Friend Const exchMatchbook As String = "Matchbook"
    Friend exchName As String = If(gotBetfair, exchBetfair, If(gotBetdaq, exchBetdaq, exchMatchbook))

    'keeps the Betfair https connection open between requests (exchAPI.doPostData); off, as nothing turns it on
    Friend betsHttpTimeoutsOnly As Boolean = False

    'field and record separators of the Betdaq streaming protocol (betdaqStream)
    Friend Const vbSoh As String = ChrW(1)
    Friend Const vbStx As String = ChrW(2)

    ''' <summary>
    ''' The main window's icon, which Main keeps once it has loaded, for the other forms.
    ''' </summary>
    Friend ReadOnly Property appIcon As Icon
        Get
            Return Main.appIcon
        End Get
    End Property

    ''' <summary>
    ''' Increments the module counter uniqueId and returns it as text. The counter starts at 0 each
    ''' run, so the first call gives "1" and ids are unique only within one run.
    ''' </summary>
    Public Function getUniqueId() As String
        uniqueId = uniqueId + 1
        Return uniqueId.ToString
    End Function

    ''' <summary>
    ''' Requests a refresh on every tab whose Excel link (xl) points at the given workbook and
    ''' sheet, checking top-level tabs and the tabs nested one level down in each TabControl2. Both
    ''' names must match exactly. The whole walk sits in one Try, so an exception, for example from
    ''' a page that is not a betfairTabPage, ends it silently and the remaining tabs are not
    ''' refreshed.
    ''' </summary>
    Public Sub processExcelTriggersCOM(workbookName As String, worksheetName As String)
        Try
            For Each tabPage As betfairTabPage In MainForm.TabControl1.TabPages
                If Not IsNothing(tabPage.xl) Then
                    If tabPage.excelWorkBook = workbookName And tabPage.excelSheet = worksheetName Then
                        tabPage.xl.requestRefresh(True)
                    End If
                End If
                'process triggers in nested tabs
                For Each tabPage2 As betfairTabPage In tabPage.TabControl2.TabPages
                    If Not IsNothing(tabPage2.xl) Then
                        If tabPage2.excelWorkBook = workbookName And tabPage2.excelSheet = worksheetName Then
                            tabPage2.xl.requestRefresh(True)
                        End If
                    End If
                Next
            Next
        Catch ex As Exception

        End Try
    End Sub

    Friend Event throttleLimitChanged(throttle As Integer)

    ''' <summary>
    ''' A module event can only be raised from inside the module, so each event has a public raise
    ''' method for other classes to call. RaiseEvent runs the handlers synchronously on the caller's
    ''' thread.
    ''' </summary>
    Public Sub raiseThrottleChangeEvent(throttle As Integer)
        RaiseEvent throttleLimitChanged(throttle)
    End Sub

    Friend Event betsUpdated(bets() As UpdateBetsResult) 'event to be fired when bets are updated from another application

    Public Sub raiseBetsUpdatedEvent(bets() As UpdateBetsResult)
        RaiseEvent betsUpdated(bets)
    End Sub

    Friend Event runnerSettled(selecId As String, handicap As String)

    Public Sub raiseRunnerSettledEvent(selecId As String, handicap As String)
        RaiseEvent runnerSettled(selecId, handicap)
    End Sub

    ''' <summary>
    ''' Event tree root and lookup tables. They start as Nothing until they are assigned.
    ''' </summary>
    Friend mainNode As eventTreeNode
    Friend allNodes As Hashtable
    Friend allHorseRacingNodes As Hashtable
    Friend allGreyhoundRacingNodes As Hashtable
    Friend horseRacingTodaysCardNodes As Hashtable
    Friend greyhoundsTodaysCardNodes As Hashtable
    Friend allTennisNodes As Hashtable

    Friend portableSettingsCreated As Boolean

    'cursors for changing when a mouse action is currently being performed
    Friend oneClickCursor As Cursor

    Friend soccerScoresAllowed As Boolean

    ''' <summary>
    ''' createOddsLadder fills oddsLadder from index 1 upward, which leaves slot 0 and one trailing
    ''' slot at 0. oddsLadderObj holds the same values as strings starting at index 0, so
    ''' oddsLadderObj(i - 1) matches oddsLadder(i).
    ''' </summary>
    Friend oddsLadder() As Decimal
    Friend oddsLadderObj() As Object

    Friend mutexName As String

    Friend couponFilterTimesSet As Boolean
    Friend betdaqStreamingRegistered As Boolean
    Friend pricesStreamConnected As Boolean
    Friend orderStreamConnected As Boolean
    Friend instanceCountSemaphore As System.Threading.Semaphore
    Friend appInstanceCount As Integer
    Friend globalTest As Boolean
    Friend uniqueId As Int64

    ''' <summary>
    ''' Converts text to Decimal with Val, which accepts only a period as the decimal point and
    ''' stops at the first character it cannot read. When the user's separator is not a period,
    ''' commas are turned into periods first, so "2,5" gives 2.5. Thousand separators must be
    ''' removed beforehand, otherwise "1.234,5" becomes "1.234.5" and reads as 1.234.
    ''' </summary>
    Public Function getVal(s As String) As Decimal
        Dim value As Decimal
        If decimalSeparator = "." Then
            value = CType(Val(s), Decimal)
        Else 'need to replace "." with "," first
            s = Replace(s, ",", ".")
            value = CType(Val(s), Decimal)
        End If
        Return value
    End Function

    ''' <summary>
    ''' Strips every occurrence of the current thousandSeparator. With a period as the thousand
    ''' separator, run this before getVal: "1.234,5" becomes "1234,5" and then 1234.5.
    ''' </summary>
    Public Function removeThousandSeparator(s As String) As String
        s = Replace(s, thousandSeparator, "")
        Return s
    End Function

    ''' <summary>
    ''' Keeps only ASCII letters, digits and spaces. Each disallowed character is replaced
    ''' everywhere by "*" in one Replace call, which leaves the string length and so the loop bound
    ''' unchanged, and all asterisks are removed at the end. For example, "a-b c!" becomes "a*b c*"
    ''' and then "ab c". Asterisks already in the input are dropped as well.
    ''' </summary>
    Public Function removeSpecialChars(s As String) As String
        Dim allowed As Boolean
        For iCount As Integer = 0 To Len(s) - 1
            allowed = False
            'allow A-Za-z0-9
            If s(iCount) >= "A" And s(iCount) <= "Z" Then allowed = True
            If s(iCount) >= "a" And s(iCount) <= "z" Then allowed = True
            If s(iCount) >= "0" And s(iCount) <= "9" Then allowed = True
            If s(iCount) = " " Then allowed = True
            If allowed = False Then
                s = Replace(s, s(iCount), "*")
            End If
        Next
        s = Replace(s, "*", "")
        Return s
    End Function

    ''' <summary>
    ''' Copies saved preferences from My.Settings into the module fields, and savePrefs writes the
    ''' same set back. Everything runs in one Try with an empty handler, so if one setting cannot be
    ''' read, the fields after it keep their previous values and no message is shown.
    ''' </summary>
    Public Sub loadPrefs()
        Try
            Dim strPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
            suspendWAVFileName = My.Settings.suspendWAVFileName
            defaultBackStake = My.Settings.defaultBackStake
            defaultLayStake = My.Settings.defaultLayStake
            defaultDutchProfit = My.Settings.defaultDutchProfit
            revBetsByDefault = My.Settings.revBetsByDefault
            showReadMeOnOpen = My.Settings.showReadMeOnOpen
            verifyBetsByDefault = My.Settings.verifyBetsByDefault
            fillMissingPricesReq = My.Settings.fillMissingPrices
            maximumLiability = My.Settings.maximumLiability
            ' colVisible slots 1 to 16 map to grid column settings: thirteen numbered ones, then
            ' reduction factor, last price matched and total matched. Slots 0 and 17 are never
            ' loaded or saved.
            colVisible(1) = My.Settings.colvisible1
            colVisible(2) = My.Settings.colvisible2
            colVisible(3) = My.Settings.colvisible3
            colVisible(4) = My.Settings.colvisible4
            colVisible(5) = My.Settings.colvisible5
            colVisible(6) = My.Settings.colvisible6
            colVisible(7) = My.Settings.colvisible7
            colVisible(8) = My.Settings.colvisible8
            colVisible(9) = My.Settings.colvisible9
            colVisible(10) = My.Settings.colvisible10
            colVisible(11) = My.Settings.colvisible11
            colVisible(12) = My.Settings.colvisible12
            colVisible(13) = My.Settings.colvisible13
            colVisible(14) = My.Settings.reductionFactorVisible
            colVisible(15) = My.Settings.lastPriceMatchedVisible
            colVisible(16) = My.Settings.totalMatchedVisible
            altBackStake = My.Settings.altBackStake
            layAt1000Stake = My.Settings.layAt1000Stake
            nettProfitAndLoss = My.Settings.nettProfitAndLoss
            ' nettProfitAndLoss is read and then forced off, and the three cross-matching settings
            ' and showVirtualPrices are forced off in My.Settings. After loading, all of these are
            ' False whatever was stored, and savePrefs then persists False for nettProfitAndLoss.
            nettProfitAndLoss = False
            My.Settings.crossMatching = False
            My.Settings.hiliteCrossMatching = False
            My.Settings.F4TogglesCrossMatching = False
            My.Settings.showVirtualPrices = False
            showSilksPref = My.Settings.showSilksPref
            defaultRefreshRate = My.Settings.defaultRefreshRate
            maxLiabPerClick = My.Settings.maxLiabPerClick
            comIPAddress = My.Settings.comIPAddress
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' An event counts as today's when it starts no later than today's 23:59:59 pushed forward by
    ''' the loadTodaysEventsPlusHours setting. With that setting at 3, the cutoff is 02:59:59
    ''' tomorrow, so a start at 02:30 tomorrow returns True and one at 04:00 returns False. Start
    ''' times in the past always return True.
    ''' </summary>
    Public Function isTodayEvent(startTime As DateTime) As Boolean
        Dim cutoffTime As DateTime = New Date(Now.Year, Now.Month, Now.Day, 23, 59, 59)
        cutoffTime = DateAdd(DateInterval.Hour, My.Settings.loadTodaysEventsPlusHours, cutoffTime)
        If CInt(DateDiff(DateInterval.Minute, cutoffTime, startTime)) <= 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Computes the lowest lay odds for a stake as 0.008 / stake + 1, moves it to the ladder value
    ''' at or above it (getNearestOdds with direction 2), and floors it at 1.01. For a stake of
    ''' 0.003 the raw 3.6667 lies between 3.65 and 3.7 on the Betdaq ladder and becomes 3.7. For a
    ''' stake of 2 the raw 1.004 lies below the ladder, getNearestOdds returns 0, and the floor
    ''' lifts it to 1.01. A stake of 0 throws on the division.
    ''' </summary>
    Public Function calcMinStakeLayOdds(stake As Decimal, asianMarket As Boolean) As Decimal
        'Lay as if layToWin is £4 then with stake £2, max odds=£2/[£4-£2]
        calcMinStakeLayOdds = 0.008D / stake + 1
        calcMinStakeLayOdds = getNearestOdds(calcMinStakeLayOdds, 2, asianMarket) '2=down
        If calcMinStakeLayOdds < 1.01D Then calcMinStakeLayOdds = 1.01
        'some prices on Betfair are not accurately rounded, eg 3.333333 rounds to 3.35 instead of 3.3
        'when calculating with this price, then place a sample max lay bet at this price, get answer of 0.000455
        'but when bet is set at slightly lower pricde eg 3.32, answer is 0.000456
        If (stake >= 0.63D And stake <= 0.79D) _
        Or ((stake >= 1.25D And stake <= 1.59D) _
        Or (stake = 0.02D Or stake = 0.04D Or stake = 0.05D)) Then
            ' Stakes from 0.63 to 0.79 and from 1.25 to 1.59, plus exactly 0.02, 0.04 and 0.05,
            ' move one further ladder tick up. For a stake of 0.02 the raw 1.4 is already on the
            ' ladder and becomes 1.41.
            calcMinStakeLayOdds = getNextOdds(calcMinStakeLayOdds, False, asianMarket)
        End If
    End Function


    ''' <summary>
    ''' Writes the fields that loadPrefs reads back into My.Settings and saves them at once. Unlike
    ''' loadPrefs, it has no error handler, so a failure reaches the caller. The cross-matching
    ''' settings are not written here because loadPrefs sets them directly in My.Settings.
    ''' </summary>
    Public Sub savePrefs()
        My.Settings.suspendWAVFileName = suspendWAVFileName
        My.Settings.defaultBackStake = defaultBackStake
        My.Settings.defaultLayStake = defaultLayStake
        My.Settings.defaultDutchProfit = defaultDutchProfit
        My.Settings.revBetsByDefault = revBetsByDefault
        My.Settings.showReadMeOnOpen = showReadMeOnOpen
        My.Settings.verifyBetsByDefault = verifyBetsByDefault
        My.Settings.fillMissingPrices = fillMissingPricesReq
        My.Settings.maximumLiability = maximumLiability
        My.Settings.colvisible1 = colVisible(1)
        My.Settings.colvisible2 = colVisible(2)
        My.Settings.colvisible3 = colVisible(3)
        My.Settings.colvisible4 = colVisible(4)
        My.Settings.colvisible5 = colVisible(5)
        My.Settings.colvisible6 = colVisible(6)
        My.Settings.colvisible7 = colVisible(7)
        My.Settings.colvisible8 = colVisible(8)
        My.Settings.colvisible9 = colVisible(9)
        My.Settings.colvisible10 = colVisible(10)
        My.Settings.colvisible11 = colVisible(11)
        My.Settings.colvisible12 = colVisible(12)
        My.Settings.colvisible13 = colVisible(13)
        My.Settings.reductionFactorVisible = colVisible(14)
        My.Settings.lastPriceMatchedVisible = colVisible(15)
        My.Settings.totalMatchedVisible = colVisible(16)
        My.Settings.altBackStake = altBackStake
        My.Settings.layAt1000Stake = layAt1000Stake
        My.Settings.nettProfitAndLoss = nettProfitAndLoss
        My.Settings.showSilksPref = showSilksPref
        My.Settings.defaultRefreshRate = defaultRefreshRate
        My.Settings.maxLiabPerClick = maxLiabPerClick
        My.Settings.comIPAddress = comIPAddress
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Returns the milliseconds from time1 to time2, which are negative when time2 is earlier. CInt
    ''' rounds the fraction and throws OverflowException for spans beyond the Integer range, about
    ''' 24.8 days.
    ''' </summary>
    Public Function getElapsedTime(time1 As DateTime, time2 As DateTime) As Integer
        Return CInt(time2.Subtract(time1).TotalMilliseconds)
    End Function

    ''' <summary>
    ''' Prompts only while the liability is 0. The InputBox text is converted to Decimal implicitly,
    ''' so a non-numeric entry throws, resets the value to 0 and shows a message. savePrefs runs
    ''' either way, so a 0 is persisted and the prompt comes back on the next call.
    ''' </summary>
    Private Sub checkMaxLiability()
        If maximumLiability = 0 Then
            Try
                maximumLiability = InputBox("Please enter maximum liability. Any bets resulting in a higher liability than this amount will not be placed.", "Maximum liability required")
            Catch ex As Exception
                maximumLiability = 0
                MsgBox("Invalid amount input")
            End Try
            savePrefs()
        End If
    End Sub

    ''' <summary>
    ''' Writes a timestamped line to Trace with the date, the time to the millisecond, and "T" plus
    ''' the tab's thisTabIndex when tb is given. When obj is given, it also dumps the object's
    ''' fields on one line and its properties on the next through reflection. tb is late bound as
    ''' Object, so any object with a thisTabIndex member works. With msg empty, only the object dump
    ''' is written.
    ''' </summary>
    Public Sub logDiagnostic(Optional tb As Object = Nothing, Optional msg As String = "", Optional obj As Object = Nothing)
        'takes message to be logged and object (usually structure) to print object and value of all of its members
        Try
            Dim sw As New Stopwatch 'stopwatch used to supplement diagnostic in case of slow log output
            sw.Reset()
            sw.Start()
            If msg <> "" Then
                If Not IsNothing(tb) Then
                    Trace.WriteLine(Format(Now, "ddMMyyyy HH:mm:ss") & ":" & Format(Now.Millisecond, "000") & "T" & tb.thisTabIndex & ": " & msg)
                Else
                    Trace.WriteLine(Format(Now, "ddMMyyyy HH:mm:ss") & ":" & Format(Now.Millisecond, "000") & ": " & msg)
                End If
            End If
            sw.Stop()
            If sw.ElapsedMilliseconds > 100 Then 'if log took longer than 100ms then log it
                If Not IsNothing(tb) Then
                    msg = "Slow log output, ms:" & sw.ElapsedMilliseconds & ": " & msg
                    Trace.WriteLine(Format(Now, "ddMMyyyy HH:mm:ss") & ":" & Format(Now.Millisecond, "000") & "T" & tb.thisTabIndex & ": " & msg)
                Else
                    msg = "Slow log output, ms:" & sw.ElapsedMilliseconds & ": " & msg
                    Trace.WriteLine(Format(Now, "ddMMyyyy HH:mm:ss") & ":" & Format(Now.Millisecond, "000") & ": " & msg)
                End If
            End If
            If Not IsNothing(obj) Then 'this changed to split output into Member name/Value and Property name values into 2 separate lines due to slow log output time
                Dim objectType As Type = obj.GetType
                Trace.Write("Object type:" & objectType.Name & ",Members: ")
                ' GetMembers returns only public members, so private fields are left out. A value
                ' that CStr cannot convert, such as an array or a structure, throws and ends the
                ' dump with the line only partly written.
                For Each member1 In objectType.GetMembers
                    If member1.MemberType = MemberTypes.Field Then
                        Dim memberInfo As FieldInfo = CType(member1, FieldInfo)
                        Trace.Write(member1.Name & ":" & CStr(memberInfo.GetValue(obj)) & ";")
                    End If
                Next
                Trace.WriteLine("")
                Trace.Write("Object type:" & objectType.Name & ",Properties: ")
                For Each member1 In objectType.GetMembers
                    If member1.MemberType = MemberTypes.Property Then
                        Dim memberInfo As PropertyInfo = CType(member1, PropertyInfo)
                        Trace.Write(member1.Name & ":" & CStr(memberInfo.GetValue(obj, Nothing)) & ";")
                    End If
                Next
                Trace.WriteLine("")
            End If
        Catch ex As Exception
            ' Errors from logging are appended to LogError.txt under logPath, and a failure here
            ' is swallowed too, so logDiagnostic itself never throws.
            Try
                Dim file As String = logPath & "\LogError.txt"
                If Not System.IO.File.Exists(file) Then
                    FileOpen(1, file, OpenMode.Output, OpenAccess.Write)
                Else
                    FileOpen(1, file, OpenMode.Append, OpenAccess.Write)
                End If
                PrintLine(1, Format(Now, "ddMMyyyy HH:mm:ss") & ":" & Format(Now.Millisecond, "000") & ": " & ex.ToString)
                FileClose(1)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Writes only when verboseDiagnostic is on: a header stamped with the time only, then each
    ''' request's fields and properties through logDiagnostic with no message. A Nothing array
    ''' writes "No requests", and an empty array writes just the header.
    ''' </summary>
    Public Sub logBetRequest(msg As String, requests() As PlaceExchBets)
        'wrapper routine to allow logging of bets sent to betfair server
        Try
            If verboseDiagnostic = True Then
                Trace.WriteLine(Format(Now, "HH:mm:ss") & ":" & Format(Now.Millisecond, "000") & ": " & msg)
                If Not IsNothing(requests) Then
                    For i As Integer = 0 To requests.Length - 1
                        logDiagnostic(Nothing, "", requests(i))
                    Next
                Else
                    Trace.WriteLine("No requests")
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same pattern as logBetRequest for PlaceBetsResult arrays, with "No results"
    ''' marking a Nothing array.
    ''' </summary>
    Public Sub logBetResults(msg As String, results() As PlaceBetsResult)
        'wrapper routine to allow logging of bets sent to betfair server
        Try
            If verboseDiagnostic = True Then
                Trace.WriteLine(Format(Now, "HH:mm:ss") & ":" & Format(Now.Millisecond, "000") & ": " & msg)
                If Not IsNothing(results) Then
                    For i As Integer = 0 To results.Length - 1
                        logDiagnostic(Nothing, "", results(i))
                    Next
                Else
                    Trace.WriteLine("No results")
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Appends one time-stamped line to BA_Excel_Diagnostic.txt under logPath, creating the file if
    ''' needed. File number 1 is opened and closed on each call, and any failure is dropped.
    ''' </summary>
    Public Sub logExcelDiagnostic(msg As String)
        Try
            FileOpen(1, logPath & "\BA_Excel_Diagnostic.txt", OpenMode.Append, OpenAccess.Write)
            PrintLine(1, Format(Now, "HH:mm:ss") & ":" & Format(Now.Millisecond, "000") & ": " & msg)
            FileClose(1)
        Catch
        End Try
    End Sub


    ''' <summary>
    ''' Appends a line such as "12:00:05:123: msg response time: 250ms" to Response_Times.txt. The
    ''' time format ends with a colon so the milliseconds follow it directly.
    ''' </summary>
    Public Sub logResponseTime(msg As String, ms As Long)
        Try
            FileOpen(1, logPath & "\Response_Times.txt", OpenMode.Append, OpenAccess.Write)
            PrintLine(1, Format(Now, "HH:mm:ss:") & Format(Now.Millisecond, "000") & ": " & msg & " response time: " & ms & "ms")
            FileClose(1)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Appends one line for each non-Nothing object to request_errors.txt, listing its public
    ''' properties and their values; unlike logDiagnostic, fields are not written. The handler
    ''' closes file number 1 so that a failure halfway, such as a property CStr cannot convert, does
    ''' not leave it open for the next logger that uses that number.
    ''' </summary>
    Public Sub logRequestError(req As Object, resp As Object)
        'outputs information about request and response to a log file
        Try
            FileOpen(1, logPath & "\request_errors.txt", OpenMode.Append, OpenAccess.Write)
            If Not IsNothing(req) Then
                Dim objectType As Type = req.GetType
                Print(1, Format(Now, "HH:mm:ss") & ": " & objectType.Name & ": ")
                For Each member1 In objectType.GetMembers
                    If member1.MemberType = MemberTypes.Property Then
                        Dim memberInfo As PropertyInfo = CType(member1, PropertyInfo)
                        Print(1, member1.Name & ":" & CStr(memberInfo.GetValue(req, Nothing)) & "; ")
                    End If
                Next
                PrintLine(1, "")
            End If
            If Not IsNothing(resp) Then
                Dim objectType As Type = resp.GetType
                Print(1, Format(Now, "HH:mm:ss") & ": " & objectType.Name & ": ")
                For Each member1 In objectType.GetMembers
                    If member1.MemberType = MemberTypes.Property Then
                        Dim memberInfo As PropertyInfo = CType(member1, PropertyInfo)
                        ' Request and response values both go through CStr, so a Nothing property
                        ' is written as an empty value.
                        Print(1, member1.Name & ":" & CStr(memberInfo.GetValue(resp, Nothing)) & "; ")
                    End If
                Next
                PrintLine(1, "")
            End If
            FileClose(1)
        Catch ex As Exception
            Try
                FileClose(1)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Turns each character into its Asc code written as two upper-case hex digits, padding single
    ''' digits with a leading 0, so "A" gives "41" and a line feed gives "0A". Any code needing more
    ''' than two hex digits breaks the two-digit pairing that HexDecode relies on.
    ''' </summary>
    Public Function HexEncode(ByVal p_sIn As String) As String
        Dim lngCount As Integer
        Dim lng As String
        Dim s As String = ""
        If Len(p_sIn) = 0 Then
            HexEncode = ""
            Exit Function
        End If
        For lngCount = 1 To Len(p_sIn)
            lng = Hex(Asc(Mid(p_sIn, lngCount, 1)))
            If Len(lng) = 1 Then lng = "0" & lng
            s = s & lng
        Next
        HexEncode = s
    End Function

    ''' <summary>
    ''' Reverses HexEncode by reading two hex digits at a time and turning each pair into a
    ''' character with Chr, so "410A" gives "A" followed by a line feed. An odd-length input reads
    ''' its last digit alone, and a non-hex pair throws from CInt.
    ''' </summary>
    Public Function HexDecode(ByVal p_sIn As String) As String
        Dim lngCount As Integer
        Dim s As String = ""
        If Len(p_sIn) = 0 Then
            HexDecode = ""
            Exit Function
        End If
        For lngCount = 1 To Len(p_sIn) Step 2
            s = s & Chr(CInt("&H" & Mid(p_sIn, lngCount, 2)))
        Next
        HexDecode = s
    End Function

    ''' <summary>
    ''' XORs each character code with a key character taken in rotation, then hex-encodes the
    ''' result. The key index j is advanced before use, so the first character pairs with the key's
    ''' second character; with a three-character key the positions used run 2, 3, 1, 2, 3, 1. Each
    ''' XOR result must fit a Byte, so character codes above 255 raise an OverflowException.
    ''' </summary>
    Public Function CryptStr(ByVal Text As String, ByVal Key As String) As String
        Dim i As Integer, j As Integer, intKeyLen As Integer, s As String
        Dim intN As Byte
        Dim strC As Char
        s = ""
        j = 0
        intKeyLen = Len(Key)
        For i = 1 To Len(Text)
            j = (j + 1) Mod intKeyLen
            intN = Asc(Mid(Text, i, 1)) Xor Asc(Mid(Key, j + 1, 1))
            strC = Chr(intN)
            s = s + strC
        Next
        CryptStr = HexEncode(s)
    End Function

    ''' <summary>
    ''' Undoes CryptStr by hex-decoding the text and applying the same XOR with the same key
    ''' sequence, since XOR with the same value twice restores the original. Any failure, such as
    ''' invalid hex, returns an empty result instead of throwing.
    ''' </summary>
    Public Function DecryptStr(ByVal Text As String, ByVal Key As String) As String
        Try
            Dim i As Integer, j As Integer, intKeyLen As Integer, s As String
            Dim intN As Byte
            Dim strC As Char
            Text = HexDecode(Text)
            s = ""
            intKeyLen = Len(Key)
            j = 0
            For i = 1 To Len(Text)
                j = (j + 1) Mod intKeyLen
                intN = Asc(Mid(Text, i, 1)) Xor Asc(Mid(Key, j + 1, 1))
                strC = Chr(intN)
                s = s + strC
            Next
            DecryptStr = s
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Builds the ladder by starting at 1.01 and calling getNextOdds for a standard market, so it
    ''' uses the build's exchange ticks, until the value reaches 1000. The loop exits before storing
    ''' 1000, so the lines after it append that value. With the Betdaq steps the ladder runs 1.01,
    ''' 1.02 … 2.99, 3.00, 3.05 …
    ''' </summary>
    Public Sub createOddsLadder()
        Dim currentOdds As Decimal = 1.01
        Dim index As Integer = 0
        Do
            index += 1
            ' The upper bound index + 1 keeps one zero slot after the newest value, and
            ' getNearestOdds compares against that slot as the last pair's upper end.
            ReDim Preserve oddsLadder(index + 1)
            ReDim Preserve oddsLadderObj(index - 1)
            oddsLadder(index) = currentOdds
            oddsLadderObj(index - 1) = currentOdds.ToString
            currentOdds = getNextOdds(currentOdds, False, False)
        Loop Until currentOdds = 1000

        'add special odds value
        index += 1
        ReDim Preserve oddsLadder(index + 1)
        ReDim Preserve oddsLadderObj(index - 1)
        oddsLadder(index) = currentOdds
        oddsLadderObj(index - 1) = currentOdds.ToString


    End Sub

    ''' <summary>
    ''' Chooses the step-down table from compileExchange, so it always moves along the same
    ''' exchange's ticks as getNextOdds and the ladder.
    ''' </summary>
    Public Function getPrevOdds(odds As Decimal, binaryMarket As Boolean, asianMarket As Boolean) As Decimal
        Select Case compileExchange
            Case 1
                Return getPrevOddsBetfair(odds, binaryMarket, asianMarket)
            Case 2
                Return getPrevOddsBetdaq(odds, binaryMarket, asianMarket)
            Case 3
                Return getPrevOddsValrenia(odds, binaryMarket, asianMarket)
        End Select
    End Function

    ''' <summary>
    ''' Steps one tick down. The band holding odds gives the decrement, and each band starts at the
    ''' first tick above the previous band's top. For example, 2.02 is in 2.02–3 and steps 0.02 to
    ''' 2.00, while 2 is in 1.01–2 and steps 0.01 to 1.99. Results below 1.01 are held at 1.01, and
    ''' Asian markets step 0.01 with the same floor. Input is expected to be a ladder value; one in
    ''' no band gets a decrement of 0 and comes back unchanged.
    ''' </summary>
    Public Function getPrevOddsBetfair(odds As Decimal, binaryMarket As Boolean, asianMarket As Boolean) As Decimal
        Dim prevOdds As Decimal
        Dim decrement As Decimal
        If asianMarket = False Then
            'changed to allow 1.01 start vals Mar09
            Select Case odds
                Case 1.01D To 2 : decrement = 0.01
                Case 2.02D To 3 : decrement = 0.02
                Case 3.05D To 4 : decrement = 0.05
                Case 4.1D To 6 : decrement = 0.1
                Case 6.2D To 10 : decrement = 0.2
                Case 10.5D To 20 : decrement = 0.5
                Case 21 To 30 : decrement = 1
                Case 32 To 50 : decrement = 2
                Case 55 To 100 : decrement = 5
                Case 110 To 1000 : decrement = 10
            End Select
            If Math.Round(odds - decrement, 2) >= 1.01D Then
                prevOdds = Math.Round(odds - decrement, 2)
            Else
                prevOdds = 1.01
            End If
        Else 'asian market
            If odds > 1.01D Then prevOdds = odds - 0.01D Else prevOdds = 1.01
        End If
        Return prevOdds
    End Function

    ''' <summary>
    ''' Uses 0.01 ticks all the way to 3, then 0.05, 0.1, 0.5, 1 and 2, and 5 from 205 upward. For
    ''' example, 3.05 steps to 3.00 and 205 to 200. The floor, the Asian rule and the no-band case
    ''' work as in the Betfair variant.
    ''' </summary>
    Public Function getPrevOddsBetdaq(odds As Decimal, binaryMarket As Boolean, asianMarket As Boolean) As Decimal
        Dim prevOdds As Decimal
        Dim decrement As Decimal

        If asianMarket = False Then
            Select Case odds
                Case 1.01D To 3 : decrement = 0.01
                Case 3.05D To 4 : decrement = 0.05
                Case 4.1D To 10 : decrement = 0.1
                Case 10.5D To 20 : decrement = 0.5
                Case 21 To 50 : decrement = 1
                Case 52 To 200 : decrement = 2
                Case 205 To 1000 : decrement = 5
            End Select
            If Math.Round(odds - decrement, 2) >= 1.01D Then
                prevOdds = Math.Round(odds - decrement, 2)
            Else
                prevOdds = 1.01
            End If
        Else 'asian market
            If odds > 1.01D Then prevOdds = odds - 0.01D Else prevOdds = 1.01
        End If
        Return prevOdds
    End Function

    ''' <summary>
    ''' Uses the same bands and rules as getPrevOddsBetdaq.
    ''' </summary>
    Public Function getPrevOddsValrenia(odds As Decimal, binaryMarket As Boolean, asianMarket As Boolean) As Decimal
        Dim prevOdds As Decimal
        Dim decrement As Decimal

        If asianMarket = False Then
            Select Case odds
                Case 1.01D To 3 : decrement = 0.01
                Case 3.05D To 4 : decrement = 0.05
                Case 4.1D To 10 : decrement = 0.1
                Case 10.5D To 20 : decrement = 0.5
                Case 21 To 50 : decrement = 1
                Case 52 To 200 : decrement = 2
                Case 205 To 1000 : decrement = 5
            End Select
            If Math.Round(odds - decrement, 2) >= 1.01D Then
                prevOdds = Math.Round(odds - decrement, 2)
            Else
                prevOdds = 1.01
            End If
        Else 'asian market
            If odds > 1.01D Then prevOdds = odds - 0.01D Else prevOdds = 1.01
        End If
        Return prevOdds
    End Function

    ''' <summary>
    ''' Chooses the step-up table from compileExchange. createOddsLadder builds the ladder from
    ''' this, so the ladder and getPrevOdds use the same exchange's ticks.
    ''' </summary>
    Public Function getNextOdds(odds As Decimal, binaryMarket As Boolean, asianMarket As Boolean) As Decimal
        Select Case compileExchange
            Case 1
                Return getNextOddsBetfair(odds, binaryMarket, asianMarket)
            Case 2
                Return getNextOddsBetdaq(odds, binaryMarket, asianMarket)
            Case 3
                Return getNextOddsValrenia(odds, binaryMarket, asianMarket)
        End Select
    End Function

    ''' <summary>
    ''' Steps one tick up. Each band runs from a tick boundary to the last tick before the next one,
    ''' so 1.99 steps 0.01 to 2.00 and 2 steps 0.02 to 2.02. The result is capped at 1000, so 1000
    ''' stays 1000, which is the value that stops createOddsLadder. Asian markets step 0.01 up to
    ''' the same cap.
    ''' </summary>
    Public Function getNextOddsBetfair(odds As Decimal, binaryMarket As Boolean, asianMarket As Boolean) As Decimal
        Dim nextOdds As Decimal, increment As Decimal
        If asianMarket = False Then
            Select Case odds
                Case 1 To 1.99D : increment = 0.01
                Case 2 To 2.98D : increment = 0.02
                Case 3 To 3.95D : increment = 0.05
                Case 4 To 5.9D : increment = 0.1
                Case 6 To 9.8D : increment = 0.2
                Case 10 To 19.5D : increment = 0.5
                Case 20 To 29 : increment = 1
                Case 30 To 48 : increment = 2
                Case 50 To 95 : increment = 5
                Case 100 To 1000 : increment = 10
            End Select
            If Math.Round(odds + increment, 2) <= 1000 Then
                nextOdds = Math.Round(odds + increment, 2)
            Else
                nextOdds = 1000
            End If
        Else 'asian market
            If odds < 1000 Then nextOdds = odds + 0.01D Else nextOdds = 1000
        End If
        Return nextOdds
    End Function

    ''' <summary>
    ''' Betdaq ticks are 0.01 up to 3, then 0.05 to 4, 0.1 to 10, 0.5 to 20, 1 to 50, 2 to 200 and 5
    ''' to 1000. Each band ends one tick below the next boundary, so 2.99 goes to 3.00, 3.95 to 4.00
    ''' and 198 to 200. The result is capped at 1000 like the Betfair variant.
    ''' </summary>
    Public Function getNextOddsBetdaq(odds As Decimal, binaryMarket As Boolean, asianMarket As Boolean) As Decimal
        Dim nextOdds As Decimal, increment As Decimal
        If asianMarket = False Then
            Select Case odds
                Case 1 To 2.99D : increment = 0.01
                Case 3 To 3.95D : increment = 0.05
                Case 4 To 9.9D : increment = 0.1
                Case 10 To 19.5D : increment = 0.5
                Case 20 To 49 : increment = 1
                Case 50 To 198 : increment = 2
                Case 200 To 1000 : increment = 5
            End Select
            If Math.Round(odds + increment, 2) <= 1000 Then
                nextOdds = Math.Round(odds + increment, 2)
            Else
                nextOdds = 1000
            End If
        Else 'asian market
            If odds < 1000 Then nextOdds = odds + 0.01D Else nextOdds = 1000
        End If
        Return nextOdds
    End Function

    ''' <summary>
    ''' Uses the same bands, cap and Asian rule as getNextOddsBetdaq.
    ''' </summary>
    Public Function getNextOddsValrenia(odds As Decimal, binaryMarket As Boolean, asianMarket As Boolean) As Decimal
        Dim nextOdds As Decimal, increment As Decimal
        If asianMarket = False Then
            Select Case odds
                Case 1 To 2.99D : increment = 0.01
                Case 3 To 3.95D : increment = 0.05
                Case 4 To 9.9D : increment = 0.1
                Case 10 To 19.5D : increment = 0.5
                Case 20 To 49 : increment = 1
                Case 50 To 198 : increment = 2
                Case 200 To 1000 : increment = 5
            End Select
            If Math.Round(odds + increment, 2) <= 1000 Then
                nextOdds = Math.Round(odds + increment, 2)
            Else
                nextOdds = 1000
            End If
        Else 'asian market
            If odds < 1000 Then nextOdds = odds + 0.01D Else nextOdds = 1000
        End If
        Return nextOdds
    End Function


    'Returns the nearest valid odds value to a given value. If the value lies between two ladder values, the flag nearestValue decides which is returned: if it is false,
    'the direction picks the lower or higher value; if it is true, the closer value is returned. 0 is returned when the value is outside the ladder.
    Public Function getNearestOdds(odds As Decimal, direction As Byte, asianMarket As Boolean, Optional nearestValue As Boolean = False, Optional lineMarket As Boolean = False, Optional lineMarketMinUnit As Decimal = 0.5, Optional lineMarketMaxUnit As Decimal = 999.5, Optional lineMarketInterval As Decimal = 1) As Decimal
        'direction = 1 = prev, 2 = nextOdds
        Dim tempVal As Decimal
        Try
            ' Standard markets snap to oddsLadder. The scan checks every neighbouring pair and
            ' keeps the last match. A value on the ladder is returned as it is, a value between
            ' ticks follows direction or closeness, and a value below 1.01 or above 1000 matches
            ' nothing and gives 0. For 3.62 on the Betdaq ladder, direction 1 gives 3.6, direction
            ' 2 gives 3.65, and nearestValue gives 3.6.
            If Not asianMarket And Not lineMarket Then
                Dim i As Integer
                tempVal = 0
                For i = 1 To oddsLadder.Length - 2
                    If odds >= oddsLadder(i) And odds <= oddsLadder(i + 1) Then
                        If Not odds = oddsLadder(i) And Not odds = oddsLadder(i + 1) Then 'these are valid values already so return them
                            If Not nearestValue Then
                                If direction = 1 Then
                                    tempVal = oddsLadder(i)
                                Else
                                    tempVal = oddsLadder(i + 1)
                                End If
                            Else
                                ' A value exactly halfway, such as 3.625, is not strictly closer
                                ' to the lower tick, so it takes the upper one.
                                If Math.Abs(odds - oddsLadder(i)) < Math.Abs(odds - oddsLadder(i + 1)) Then
                                    tempVal = oddsLadder(i)
                                Else
                                    tempVal = oddsLadder(i + 1)
                                End If
                            End If
                        Else
                            tempVal = odds
                        End If
                    End If
                Next
                Return tempVal
            End If
            ' Asian markets round to two places. The two MidpointRounding modes differ only on
            ' exact halves, so direction 1 turns 1.125 into 1.12 and direction 2 into 1.13, while
            ' 1.124 gives 1.12 either way.
            If asianMarket = True Then
                If direction = 1 Then
                    tempVal = Math.Round(odds, 2, MidpointRounding.ToEven)
                Else
                    tempVal = Math.Round(odds, 2, MidpointRounding.AwayFromZero)
                End If
            End If
            ' Line markets ignore direction and nearestValue. odds is clamped to the min and max
            ' units and then, unless it sits on a bound, raised to the first value of min plus a
            ' whole number of intervals at or above it. With the defaults, 3.2 walks 0.5, 1.5,
            ' 2.5, 3.5 and returns 3.5. This branch is checked last, so a market flagged as both
            ' Asian and line gets the line result.
            If lineMarket Then
                Dim altLineComponent As Decimal = lineMarketMinUnit
                If odds < lineMarketMinUnit Then odds = lineMarketMinUnit
                If odds > lineMarketMaxUnit Then odds = lineMarketMaxUnit
                If Not odds = lineMarketMinUnit And Not odds = lineMarketMaxUnit Then
                    Do Until altLineComponent >= odds Or odds >= lineMarketMaxUnit
                        altLineComponent = altLineComponent + lineMarketInterval
                    Loop
                    Return altLineComponent
                Else
                    Return odds
                End If
            End If
        Catch ex As Exception
            ' Any error returns the input unchanged rather than 0, including when oddsLadder is
            ' still Nothing because createOddsLadder has not run.
            Return odds
        End Try
        Return tempVal
    End Function

    ''' <summary>
    ''' Turns a bitmap into a cursor with its hotspot at the given point. GetHicon makes an icon,
    ''' GetIconInfo copies its mask and colour bitmaps into tmp, and CreateIconIndirect with fIcon
    ''' False builds a new cursor from them. The new handle does not depend on the temporary icon or
    ''' bitmaps, so all three are freed before the Cursor wraps the handle.
    ''' </summary>
    Public Function CreateCursor(ByVal bmp As Bitmap, ByVal xHotSpot As Integer, ByVal yHotSpot As Integer) As Cursor
        Dim ptr As IntPtr = bmp.GetHicon
        Dim tmp As New IconInfo
        GetIconInfo(ptr, tmp)
        tmp.xHotspot = xHotSpot
        tmp.yHotspot = yHotSpot
        tmp.fIcon = False
        Dim iconPtr As IntPtr = ptr
        ptr = CreateIconIndirect(tmp)
        DestroyIcon(iconPtr)
        DeleteObject(tmp.hbmMask)
        DeleteObject(tmp.hbmColor)
        Return New Cursor(ptr)
    End Function

    ''' <summary>
    ''' Renders t as a cursor. It first measures the text in 10-point Courier on a throwaway 1×1
    ''' bitmap, because a Graphics needs an image to measure against. It then draws the text in red
    ''' at alpha 100 onto a bitmap of the measured size and passes it to CreateCursor with the
    ''' hotspot at the top-left corner. CInt rounds the measured size, so the bitmap can be a pixel
    ''' smaller than the text.
    ''' </summary>
    Public Function cursorFromText(t As String) As Cursor
        'Create an icon
        Dim myFont As New Font("Courier", 10)
        Dim bmp As New Bitmap(1, 1)
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim brush As New SolidBrush(Color.FromArgb(100, 255, 0, 0))
        Dim cursE As Cursor
        Dim tempSize As SizeF = g.MeasureString(t, myFont)
        g.Dispose()
        bmp.Dispose()
        Dim bmp2 As New Bitmap(CInt(tempSize.Width), CInt(tempSize.Height))
        g = Graphics.FromImage(bmp2)
        g.DrawString(t, myFont, brush, 0, 0)
        cursE = CreateCursor(bmp2, 0, 0)
        g.Dispose()
        bmp2.Dispose()
        Return cursE
    End Function

    ''' <summary>
    ''' Returns True only when the form's whole rectangle fits inside a single screen's working
    ''' area, which excludes taskbars and docked bars. A form straddling two monitors or hanging
    ''' partly off-screen returns False.
    ''' </summary>
    Public Function checkFormIsOnScreen(form As Form) As Boolean

        For Each s As Screen In Screen.AllScreens

            Dim formRectangle = New Rectangle(form.Left, form.Top, form.Width, form.Height)

            If (s.WorkingArea.Contains(formRectangle)) Then

                Return True

            End If

        Next

        Return False

    End Function


    Friend myProcess As Process

    Friend shuttingDown As Boolean

    Friend alphaVersion As Boolean
    Friend reqCounter As RequestCounter
    Friend listSelecTradesReqCounter As RequestCounter

    Friend tabPageId As Integer

    Friend OCurls() As String
    Friend OCraces() As String

    Friend requestChargesAccepted As Boolean 'value set to false if form closes

    'log information
    Friend logFile As String
    ''' <summary>
    ''' Folder for the file logs in this module: LogError.txt, BA_Excel_Diagnostic.txt,
    ''' Response_Times.txt and request_errors.txt. Each path is built as logPath followed by a
    ''' backslash and the file name.
    ''' </summary>
    Friend logPath As String
    'flag to indicate if exit requested
    Friend exitOK As Boolean

    'current user's order in Runners table
    Friend runnerOrder As Integer

    'current profile
    Friend currentProfile As String

    Friend RPBookieImagesLoaded As Boolean
    Friend OCBookieImagesLoaded As Boolean

    Friend RPMainPage As String

    'FieldIDs
    Friend fieldBetId As Integer

End Module
