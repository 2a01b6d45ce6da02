' Windows Forms dialog for linking a session to an Excel workbook and worksheet, with an optional
' separate results worksheet, and for choosing which extra columns and Excel options are written
' to My.Settings. Load calls init. init uses getWorkBookPath to learn the folder of the active
' workbook, and getOpenExcelWorkBooks (built on GetXLhWnds) to turn Excel window titles into file
' names. populateWorkBooks then binds to each workbook and fills the workbook list, and
' populateWorkSheetList fills both sheet lists. The field xl is the one shared Excel Application
' reference: it is released through NAR before every rebind and when the form closes. The OK
' button validates the choices, saves the settings and sets DialogResult.
Imports System.Text
Public Class ExcelOptions

    ''' <summary>
    ''' Late-bound Excel Application shared by the population methods; whichever method binds last
    ''' decides which instance populateWorkSheetList reads sheets from.
    ''' </summary>
    Private xl As Object

    ''' <summary>
    ''' Pair returned by getWorkBookPath: the active workbook's full name and its folder, with the
    ''' folder keeping its trailing backslash.
    ''' </summary>
    Private Structure workbookPath
        Dim pathName As String
        Dim fullPathName As String
    End Structure

    ''' <summary>
    ''' Win32 window enumeration: passing the previous match as hWnd2 makes each call return the
    ''' next top-level window with the given class.
    ''' </summary>
    Private Declare Function FindWindowEx Lib "user32" Alias "FindWindowExA" (ByVal hWnd1 As IntPtr, ByVal hWnd2 As IntPtr, ByVal lpsz1 As String, ByVal lpsz2 As String) As IntPtr
    Private Declare Function GetDesktopWindow Lib "user32.dll" () As IntPtr
    ''' <summary>
    ''' Auto picks the ANSI or Unicode export; the caller passes its StringBuilder capacity as cch
    ''' so the title is cut to fit.
    ''' </summary>
    Public Declare Auto Function GetWindowText Lib "user32" Alias "GetWindowText" _
    (ByVal hWnd As IntPtr, ByVal lpString As StringBuilder, ByVal cch As Integer) As Integer

    ''' <summary>
    ''' Toggled by RestoreRefsButton and left public so the result can be read after the dialog
    ''' closes.
    ''' </summary>
    Public loadLogRefs As Boolean = False
    ''' <summary>
    ''' Original colour of the restore button, captured in init so a second click can undo the green
    ''' highlight.
    ''' </summary>
    Private buttonColor As Color
    ''' <summary>
    ''' Kept True while init fills the lists, so that setting SelectedIndex does not trigger a
    ''' rebind in workBookList_SelectedIndexChanged.
    ''' </summary>
    Private populatingLists As Boolean
    ''' <summary>
    ''' One-shot full name of a workbook opened through Button5; init uses it once and then clears
    ''' it.
    ''' </summary>
    Private browsedWBPath As String

    ''' <summary>
    ''' Builds one workbook file name per Excel main window, index-aligned with the handle array
    ''' from GetXLhWnds, so element 0 is never filled. Window titles are stripped of the Excel
    ''' prefixes and suffixes and cut after the extension. If a bare name is not a file in wbPath's
    ''' folder, an .xls, .xlsx, .xlsm or .xlsb extension is tried. Returns Nothing when no windows
    ''' were found.
    ''' </summary>
    Private Function getOpenExcelWorkBooks(wbPath As workbookPath) As String()
        Dim lngCounter As Long
        Dim strName As New Text.StringBuilder(256)
        Dim pos As Integer, pos2 As Integer

        'get the Excel window handles
        Dim winHandles() As IntPtr
        winHandles = GetXLhWnds()

        Call logDiagnostic(Nothing, "Searching for Excel instances using path:" & wbPath.pathName & ", based on path of found workbook:" & wbPath.fullPathName, Nothing)

        If Not (IsNothing(winHandles)) Then

            Dim wbNames(winHandles.Length - 1) As String
            Dim wbName As String

            ' Starts at 1 because GetXLhWnds never fills slot 0; with two Excel windows the arrays
            ' have length 3 and indices 1 and 2 are used.
            For lngCounter = 1 To winHandles.Length - 1

                'add titles to the list of instances
                Call GetWindowText(winHandles(lngCounter), strName, strName.Capacity)

                wbName = strName.ToString()

                If wbName <> "" Then

                    Call logDiagnostic(Nothing, "Excel instance found:" & wbName, Nothing)

                    ' Removes the known title variants so only the workbook part remains; for
                    ' example "odds.xlsm - Excel" becomes "odds.xlsm".
                    wbName = Replace(wbName, "Microsoft Excel non-commercial use -", "")
                    wbName = Replace(wbName, "Microsoft Excel non-commercial use (Trial) -", "")
                    wbName = Trim(Replace(wbName, "Microsoft Excel -", ""))
                    wbName = Trim(Replace(wbName, " - Excel", ""))

                    'trim after file name
                    pos = InStr(wbName.ToUpper, ".XLS")
                    If pos <> 0 Then
                        pos2 = InStr(pos, wbName, " ")
                        If pos2 <> 0 Then
                            wbName = Mid(wbName, 1, pos2 - 1)

                        End If
                    End If

                    'if file cannot be found locally, try the pathName of the workbook
                    If wbPath.pathName <> "" Then
                        If System.IO.File.Exists(wbPath.pathName & wbName) = False Then

                            If System.IO.File.Exists(wbPath.pathName & wbName & ".xls") = True Then
                                wbName &= ".xls"
                            ElseIf System.IO.File.Exists(wbPath.pathName & wbName & ".xlsx") = True Then
                                wbName &= ".xlsx"
                            ElseIf System.IO.File.Exists(wbPath.pathName & wbName & ".xlsm") = True Then
                                wbName &= ".xlsm"
                            ElseIf System.IO.File.Exists(wbPath.pathName & wbName & ".xlsb") = True Then
                                wbName &= ".xlsb"
                            Else
                                ' No file with any of the four extensions exists there, so the
                                ' entry becomes empty and later resolves to the folder path alone.
                                wbName = ""
                            End If

                        End If

                    End If

                    Call logDiagnostic(Nothing, "Excel workbook found:" & wbName, Nothing)

                    wbNames(lngCounter) = wbName

                End If

            Next lngCounter

            getOpenExcelWorkBooks = wbNames

        Else

            'no Excel instances found
            getOpenExcelWorkBooks = Nothing

        End If

    End Function

    ''' <summary>
    ''' Collects the handles of all top-level windows with class XLMAIN, one per running Excel
    ''' instance. The array is grown so index 0 stays empty. Returns Nothing when no window is found
    ''' or when enumeration throws.
    ''' </summary>
    Public Function GetXLhWnds() As IntPtr()

        Dim lc As Long            'loop counter
        Dim hWndClass As IntPtr   'handle of class
        Dim hWndParent As IntPtr  'handle of parent
        Dim arrXLhWnd() As IntPtr 'the handle array
        Dim lngTests As Integer

        Try

            'initialise the array
            arrXLhWnd = Nothing
            'Find the parent window in the usual way
            hWndParent = GetDesktopWindow()
            ' Each pass asks for the next XLMAIN window after the previous handle; a zero handle
            ' ends the enumeration.
            Do
                'Get the window of type XLMAIN
                hWndClass = FindWindowEx(hWndParent, hWndClass, "XLMAIN", vbNullString)
                ' Caps the loop at 10001 calls so it cannot spin forever if the window chain never
                ' returns zero.
                lngTests += 1

                If CInt(hWndClass) <> 0 Then
                    'Increment the loop leaving the arrays extra element blank
                    lc = lc + 1
                    'Increase the size of the array keeping the previous contents
                    ReDim Preserve arrXLhWnd(lc)
                    'add the App handle to the arrays
                    arrXLhWnd(lc) = hWndClass
                End If

            Loop Until hWndClass = 0 Or lngTests > 10000

            ' Still Nothing when the first FindWindowEx call returned zero, which callers treat as
            ' no Excel running.
            GetXLhWnds = arrXLhWnd

        Catch ex As Exception
            Call logDiagnostic(Nothing, ex.ToString(), Nothing)
            GetXLhWnds = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Releases a COM reference and ignores any failure, such as o being Nothing or not a COM
    ''' object. Clearing o affects only this ByVal copy, so callers must clear their own variable
    ''' when it matters.
    ''' </summary>
    Private Sub NAR(ByVal o As Object)
        ' Release object.  
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(o)
        Catch
        Finally
            o = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Releases the shared Excel reference and clears the field itself, because NAR cannot clear
    ''' the caller's variable.
    ''' </summary>
    Private Sub ExcelOptions_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        NAR(xl)
        xl = Nothing
    End Sub

    ''' <summary>
    ''' Fixed item indices in CheckedListBox1 are shown as Indeterminate, meaning not selectable;
    ''' CheckedListBox1_ItemCheck keeps them that way and isAdditionalColumnSelected saves them as
    ''' False.
    ''' </summary>
    Private Sub ExcelOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Icon = Main.appIcon

        BelowMinStakeBatchSizeLabel.Visible = False
        BelowMinBetBatchSize.Visible = False

        'currently no option to process each update for data streamed bets
        ExcelFullStreamReadTriggers.Visible = False

        CheckedListBox1.SetItemCheckState(0, CheckState.Indeterminate)   'SP
        CheckedListBox1.SetItemCheckState(6, CheckState.Indeterminate)   'Owner
        CheckedListBox1.SetItemCheckState(8, CheckState.Indeterminate)   'Bred
        CheckedListBox1.SetItemCheckState(9, CheckState.Indeterminate)   'Dam
        CheckedListBox1.SetItemCheckState(10, CheckState.Indeterminate)  'Sire
        CheckedListBox1.SetItemCheckState(11, CheckState.Indeterminate)  'DamSire
        CheckedListBox1.SetItemCheckState(12, CheckState.Indeterminate)  'Colour\Sex
        CheckedListBox1.SetItemCheckState(13, CheckState.Indeterminate)  'Official Rating
        CheckedListBox1.SetItemCheckState(14, CheckState.Indeterminate)  'Forecast price
        CheckedListBox1.SetItemCheckState(22, CheckState.Indeterminate)  'Silks URL
        CheckedListBox1.SetItemCheckState(25, CheckState.Indeterminate)  'Tennis scores
        CheckedListBox1.SetItemCheckState(26, CheckState.Indeterminate)  'Race Status
        CheckedListBox1.SetItemCheckState(27, CheckState.Indeterminate)  'Result

        MinCouponRowsExcel.Value = My.Settings.minCouponRowsExcel

        init()

    End Sub

    ''' <summary>
    ''' Binds to a running Excel instance to read its active workbook's full name and folder. With
    ''' no running Excel, GetObject throws, xl becomes Nothing and both fields stay unset. An
    ''' instance with no active workbook yields "*NOT FOUND*", which init treats as a stop
    ''' condition. Any other failure is logged, and the default structure is returned.
    ''' </summary>
    Private Function getWorkBookPath() As workbookPath

        ' Late-bound Excel calls run under en-US; the Finally block restores the caller's culture
        ' even when a call throws.
        Dim origCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        System.Threading.Thread.CurrentThread.CurrentCulture =
        New System.Globalization.CultureInfo("en-US")

        'dispose of the Excel instance
        Try

            Dim wb As Object
            Dim fullName As String
            Dim pos As Integer

            ' Drops any earlier binding before GetObject replaces the field.
            NAR(xl)

            Dim origw As New workbookPath

            Try
                ' Omitting the path makes GetObject attach to an already running Excel.Application
                ' instead of starting one.
                xl = Interaction.GetObject(, "Excel.Application")   'the original workbook
            Catch
                xl = Nothing
            End Try

            If Not (IsNothing(xl)) Then

                wb = xl.ActiveWorkbook

                fullName = ""

                'check Excel has a workbook open -1) fullname instances, 2) before release 7.18.0 where users sometimes have the same Excel instance but different workbooks open
                If Not (IsNothing(wb)) Then
                    fullName = wb.FullName
                Else
                    fullName = "*NOT FOUND*" 'this is used to check for the workbook being started/stopped with race-card
                End If

                origw.fullPathName = fullName

                ' Both references are released once the name is read; xl is not needed again until
                ' populateWorkBooks rebinds it.
                NAR(wb)
                NAR(xl)

                'get the path of the workbook
                If InStr(fullName, "\") Then
                    pos = Len(fullName)
                    Do While Mid(fullName, pos, 1) <> "\"
                        pos = pos - 1
                    Loop
                    fullName = Mid(fullName, 1, pos)
                Else
                    ' A name with no backslash, such as "*NOT FOUND*" or an unsaved "Book1", has
                    ' no folder.
                    fullName = ""
                End If

                origw.pathName = fullName

            End If

            ' The name stays Nothing when no instance was bound; VB compares Nothing as an empty
            ' string, so init still continues in that case.
            getWorkBookPath = origw

        Catch ex As Exception
            Call logDiagnostic(Nothing, ex.ToString(), Nothing)
            getWorkBookPath = Nothing

        Finally
            System.Threading.Thread.CurrentThread.CurrentCulture = origCulture
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds the workbook list and reloads every control from My.Settings. It also runs from
    ''' Button4 and Button5, so it must work when repeated. The workbook list is cleared here, and
    ''' only here, so populateWorkBooks only ever appends.
    ''' </summary>
    Private Sub init()

        ' Recorded before any toggle so RestoreRefsButton_Click can restore the original colour.
        buttonColor = RestoreRefsButton.BackColor

        Dim i As Integer
        Dim alreadyIncludesTheCurrentWb As Boolean = False

        'get the original workbook path by binding to the current/active instance
        Dim origw As workbookPath = getWorkBookPath()

        ' Stops when Excel has no active workbook, because sheet lists could not be built.
        If origw.fullPathName <> "*NOT FOUND*" Then

            Dim wbNames() As String = getOpenExcelWorkBooks(origw)

            'basically add all Workbooks, whether open or closed, to the workbook list, and try to keep  the position of this being set at the beginning
            'this will make opening new Excel instances usually end up with a blank workbook at the beginning of the list
            'this should also handle closed workbooks because if the instance is closed, the open ones should still be picked up
            'this should also handle outdated refs to workbooks that have been closed and a new Excel instance opened for a new workbook because the
            'the originsl Excel instance should be detected

            'initialise workbooks list
            populatingLists = True
            workBookList.Items.Clear()

            If Not (IsNothing(wbNames)) Then

                'basically try to show all instances available, starting with the current one, because this is usually what people want to set up by default
                For i = 1 To wbNames.Length - 1

                    ' Flags whether the active workbook appears among the window titles, so it is
                    ' not added a second time below.
                    If origw.fullPathName = origw.pathName & wbNames(i) Then
                        alreadyIncludesTheCurrentWb = True
                    End If

                    populateWorkBooks(origw.pathName & wbNames(i))

                Next i

                ' The active workbook's instance was not listed by title, so either the workbook
                ' just opened through Button5 or the active one is added instead. browsedWBPath is
                ' cleared so a later refresh does not reuse it.
                If alreadyIncludesTheCurrentWb = False Then
                    If browsedWBPath <> "" Then
                        populateWorkBooks(browsedWBPath)
                        browsedWBPath = ""
                    Else
                        populateWorkBooks(origw.fullPathName)
                    End If
                End If

            Else
                ' No Excel windows were found, so the running instance is bound without a path.
                populateWorkBooks("")
            End If

            ' Only from here on do workbook selection changes rebind xl.
            populatingLists = False

            If LogBetResults.Checked Then
                ResultsWorksheetList.Visible = True
                Label2.Visible = True
                IncludePreSettled.Visible = True
            Else
                ResultsWorksheetList.Visible = False
                Label2.Visible = False
                IncludePreSettled.Visible = False
            End If

            UpdateTriggerAppendN.Checked = My.Settings.updateTriggerAppendsN

            ' Setting an item listed in ExcelOptions_Load raises ItemCheck, which forces it back
            ' to Indeterminate, so saved values for those items are not shown.
            CheckedListBox1.SetItemChecked(0, My.Settings.includeSPInExcel)
            CheckedListBox1.SetItemChecked(1, My.Settings.includeRaceCardNrInExcel)
            CheckedListBox1.SetItemChecked(2, My.Settings.includeFormInExcel)
            CheckedListBox1.SetItemChecked(3, My.Settings.includeDaysSinceLastRunInExcel)
            CheckedListBox1.SetItemChecked(4, My.Settings.includeJockeyInExcel)
            CheckedListBox1.SetItemChecked(5, My.Settings.includeTrainerInExcel)
            CheckedListBox1.SetItemChecked(6, My.Settings.includeOwnerInExcel)
            CheckedListBox1.SetItemChecked(7, My.Settings.includeAgeWeightInExcel)
            CheckedListBox1.SetItemChecked(8, My.Settings.includeBredInExcel)
            CheckedListBox1.SetItemChecked(9, My.Settings.includeDamInExcel)
            CheckedListBox1.SetItemChecked(10, My.Settings.includeSireInExcel)
            CheckedListBox1.SetItemChecked(11, My.Settings.includeDamSireInExcel)
            CheckedListBox1.SetItemChecked(12, My.Settings.includeColourSexInExcel)
            CheckedListBox1.SetItemChecked(13, My.Settings.includeOfficialRatingInExcel)
            CheckedListBox1.SetItemChecked(14, My.Settings.includeForecastPriceInExcel)
            CheckedListBox1.SetItemChecked(15, My.Settings.includeJockeyClaimInExcel)
            CheckedListBox1.SetItemChecked(16, My.Settings.includeWearingInExcel)
            CheckedListBox1.SetItemChecked(17, My.Settings.includeStallDrawInExcel)
            'includes offset bets and total matched
            CheckedListBox1.SetItemChecked(18, My.Settings.includeOffsetMatchedFlagInExcel)
            CheckedListBox1.SetItemChecked(19, My.Settings.includeOffsetBetRefsInExcel)
            CheckedListBox1.SetItemChecked(20, My.Settings.includeAvgLastMatchedInExcel)
            CheckedListBox1.SetItemChecked(21, My.Settings.includeSelecIDInExcel)
            CheckedListBox1.SetItemChecked(22, My.Settings.includeSilksURLInExcel)
            CheckedListBox1.SetItemChecked(23, My.Settings.includeSilksDescInExcel)
            CheckedListBox1.SetItemChecked(24, My.Settings.includeLevelProfitInExcel)
            CheckedListBox1.SetItemChecked(25, My.Settings.includeTennisScoresInExcel)
            CheckedListBox1.SetItemChecked(26, My.Settings.includeRaceStatusInExcel)
            CheckedListBox1.SetItemChecked(27, My.Settings.includeResultInExcel)
            'The dog market field coud in theory change

            If CheckedListBox1.Items.Count >= 29 Then
                CheckedListBox1.SetItemChecked(28, My.Settings.includeDogMFInExcel)
            End If

            IncludePreSettled.Checked = My.Settings.includePreSettledInfoInExcelBetResults

            PlaceMarketPandL.Checked = My.Settings.excelPlaceMarketPandL
            WinMarketPandL.Checked = My.Settings.excelWinMarketPandL
            RoundTriggerOddsNearest.Checked = My.Settings.excelTriggerRoundNearestOdds

            excelCellRefTB.Text = My.Settings.excelOriginCell

            QuickPickReloadSelectFirstMarket.Checked = My.Settings.excelAutoSelectFirstMarket

            ExcelBetsAsyncCB.Checked = My.Settings.excelBetsAsync

            ExcelFullStreamReadTriggers.Checked = My.Settings.excelFullStreamReadTriggersAtRefreshPeriod

            UpdateBalanceOnTriggerCB.Checked = My.Settings.updateExcelBalanceOnTrigger

        Else
            MsgBox("An Excel instance was found, but could not find workbook." & vbLf & "There could be an invisible Excel instance running in the background." & vbLf & "Check you have saved your spreadsheets and use the kill all Excel processes button.")
        End If

    End Sub

    ''' <summary>
    ''' Binds xl either to the running instance (empty name) or to the instance owning the given
    ''' file. It then appends every workbook of that instance except PERSONAL.XLSB as an
    ''' ExcelWorkBook paired with activeWBName. It selects the first entry and fills the sheet lists
    ''' from it. Errors are logged, and the lists are left as they were.
    ''' </summary>
    Private Sub populateWorkBooks(openWBName As String)

        Dim i As Integer

        Dim origCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        System.Threading.Thread.CurrentThread.CurrentCulture =
        New System.Globalization.CultureInfo("en-US")

        'dispose of the spreadsheet instance
        Try

            ' Drops the previous binding before GetObject replaces it.
            NAR(xl)

            'add the workbooks to a collection
            Dim wbs As Object
            Try

                If openWBName = "" Then
                    xl = Interaction.GetObject(, "Excel.Application")   'the original workbook
                Else
                    ' With a path, GetObject returns the workbook object for that file, and
                    ' .Application gives the instance that holds it.
                    xl = Interaction.GetObject(openWBName).Application
                End If

            Catch ex As Exception
                Call logDiagnostic(Nothing, ex.ToString(), Nothing)
            End Try

            If Not (IsNothing(xl)) Then

                'can always get the active workbook ok
                Dim activeWBName As String
                wbs = xl.Workbooks
                Dim newGet As Object = Nothing

                ' Every workbook added in this call is tagged with the same name: the given file,
                ' or the active workbook of the running instance.
                If openWBName <> "" Then
                    activeWBName = openWBName
                Else
                    Dim wb1 As Object
                    wb1 = xl.ActiveWorkbook
                    activeWBName = wb1.FullName
                    NAR(wb1)
                End If

                ' Excel collections are 1-based, so the loop runs from 1 to Count.
                For i = 1 To wbs.Count
                    newGet = wbs.Item(i)
                    If newGet.Name <> "PERSONAL.XLSB" Then
                        workBookList.Items.Add(New ExcelWorkBook(newGet.Name, activeWBName))
                    End If

                Next i

                NAR(newGet)
                NAR(wbs)
                ' Raises SelectedIndexChanged, but init has populatingLists set, so the handler
                ' skips and the sheet lists are filled explicitly on the next line.
                workBookList.SelectedIndex = 0

                'populate the work sheets based on the selected workbook
                populateWorkSheetList()

            End If

        Catch ex As Exception
            Call logDiagnostic(Nothing, ex.ToString(), Nothing)
        Finally
            System.Threading.Thread.CurrentThread.CurrentCulture = origCulture
        End Try

    End Sub

    ''' <summary>
    ''' Finds the open workbook whose Name matches the selected list entry's text, using the
    ''' instance in xl. It then fills both the odds sheet list and the results sheet list with its
    ''' worksheet names, in workbook order, and selects the first of each. Any failure, such as xl
    ''' being Nothing or no selection, is swallowed and leaves the lists unchanged.
    ''' </summary>
    Private Sub populateWorkSheetList()

        Dim origCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        System.Threading.Thread.CurrentThread.CurrentCulture =
        New System.Globalization.CultureInfo("en-US")

        'dispose of the spreadsheet instance
        Try

            Dim wb As Object
            Dim wbs As Object
            Dim wb1 As Object
            Dim i As Integer
            Dim wss As Object
            Dim ws As Object

            wb = Nothing
            wbs = xl.Workbooks

            For i = 1 To wbs.Count

                ' Every workbook is checked; if two share a name, the later one wins.
                wb1 = wbs.Item(i)
                'check if the selected drop down workbook name is the equal to the workbook we're iterating through
                If wb1.Name = workBookList.Items.Item(workBookList.SelectedIndex).ToString Then
                    'get a reference to the particular workbook
                    wb = wbs.Item(i)
                End If
                NAR(wb1)
            Next i

            If Not (IsNothing(wb)) Then
                ' Both lists are cleared only when a matching workbook was found, so a failed
                ' match keeps the previous sheets.
                workSheetList.Items.Clear()
                wss = wb.Worksheets
                For i = 1 To wss.Count
                    ws = wss.Item(i)
                    workSheetList.Items.Add(ws.name)
                    NAR(ws)
                Next i
                workSheetList.SelectedIndex = 0

                ResultsWorksheetList.Items.Clear()
                For i = 1 To wss.Count
                    ws = wss.Item(i)
                    ResultsWorksheetList.Items.Add(ws.name)
                    NAR(ws)
                Next i

                NAR(wss)
                NAR(wb)

            End If

            NAR(wbs)

            ' Selecting index 0 throws on an empty list; the empty Catch absorbs it.
            ResultsWorksheetList.SelectedIndex = 0

        Catch

        Finally

            System.Threading.Thread.CurrentThread.CurrentCulture = origCulture

        End Try

    End Sub

    ''' <summary>
    ''' After init has finished, picking a workbook rebinds xl to the instance that holds its file.
    ''' The sheet lists are then refreshed, and the restore-refs button is re-checked for the new
    ''' workbook and sheet.
    ''' </summary>
    Private Sub workBookList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles workBookList.SelectedIndexChanged

        'check we are not currently polulating the workbooks in order to avoid an early getobject call
        If populatingLists = False Then

            'change the selected Excel instance to the one that we are currently using for the workbook
            Dim wb As ExcelWorkBook = workBookList.Items.Item(workBookList.SelectedIndex)

            ' An empty path means the entry has no file to bind by, so the current xl is kept.
            If wb.pathName <> "" Then
                'dispose of the current Excel instance
                NAR(xl)
                'get a new instance for the new worksheet
                Try
                    xl = Interaction.GetObject(wb.pathName).Application
                Catch ex As Exception
                    Call logDiagnostic(Nothing, ex.ToString(), Nothing)
                    xl = Nothing
                End Try
            End If

            populateWorkSheetList()
            checkRestoreRefs()

        End If

    End Sub

    ''' <summary>
    ''' Indeterminate items are treated as not selected, so the items held Indeterminate by
    ''' ExcelOptions_Load and ItemCheck are always saved as False.
    ''' </summary>
    Private Function isAdditionalColumnSelected(n As Integer) As Boolean

        If CheckedListBox1.GetItemCheckState(n) = CheckState.Indeterminate Then
            isAdditionalColumnSelected = False
        Else
            isAdditionalColumnSelected = CheckedListBox1.GetItemChecked(n)
        End If

    End Function

    ''' <summary>
    ''' OK button. It rejects incomplete or conflicting selections, then warns if the same workbook,
    ''' sheet, file and origin cell are already linked by any tab. It saves all options and closes
    ''' with DialogResult.OK. Cancelling the warning leaves the settings untouched.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        'initialise an array list of workbooks
        Dim wsArray = New ArrayList

        ' Runs first: with results logging on, the odds sheet and results sheet indices must
        ' differ. If both are -1, this message is shown rather than the unselected ones.
        If LogBetResults.Checked And workSheetList.SelectedIndex = ResultsWorksheetList.SelectedIndex Then
            MsgBox("The results worksheet cannot be the same worksheet as the odds worksheet, please select a different worksheet")
            Exit Sub
        ElseIf LogBetResults.Checked And ResultsWorksheetList.SelectedIndex = -1 Then
            MsgBox("Results worksheet has not been selected.")
            Exit Sub
        ElseIf workBookList.SelectedIndex = -1 Then
            MsgBox("Workbook has not been selected.")
            Exit Sub
        ElseIf workSheetList.SelectedIndex = -1 Then
            MsgBox("Worksheet has not been selected.")
            Exit Sub
        End If

        'check if an existing worksheet has bets being logged to it
        Try

            ' Flattens the top-level tabs and their sub-tabs into one list so the duplicate check
            ' covers every session.
            For Each tabPage As betfairTabPage In MainForm.TabControl1.TabPages

                'add this tab to the array
                wsArray.Add(tabPage)

                For Each subTabPage As betfairTabPage In tabPage.TabControl2.TabPages

                    'add this tab to the array
                    wsArray.Add(subTabPage)

                Next

            Next

            'iterate through all of the array list of sessions to find if any are already using this work sheet
            For Each tabPage As betfairTabPage In wsArray

                ' A duplicate needs all four to match; the same sheet with a different origin cell
                ' is not reported.
                If tabPage.excelWorkBook = workBookList.Items.Item(workBookList.SelectedIndex).ToString And
                tabPage.excelSheet = workSheetList.Items.Item(workSheetList.SelectedIndex) And
                tabPage.excelFileName = workBookList.Items(workBookList.SelectedIndex).pathName And
                tabPage.excelCell = excelCellRefTB.Text Then
                    If MsgBox("This worksheet is already linked. Do you want to link anyway?", vbOKCancel) = MsgBoxResult.Cancel Then
                        Exit Sub
                    End If
                End If

            Next

        Catch ex As Exception
            'tabs not yet declared
        End Try

        My.Settings.updateTriggerAppendsN = UpdateTriggerAppendN.Checked

        My.Settings.includeSPInExcel = isAdditionalColumnSelected(0)
        My.Settings.includeRaceCardNrInExcel = isAdditionalColumnSelected(1)
        My.Settings.includeFormInExcel = isAdditionalColumnSelected(2)
        My.Settings.includeDaysSinceLastRunInExcel = isAdditionalColumnSelected(3)
        My.Settings.includeJockeyInExcel = isAdditionalColumnSelected(4)
        My.Settings.includeTrainerInExcel = isAdditionalColumnSelected(5)
        My.Settings.includeOwnerInExcel = isAdditionalColumnSelected(6)
        My.Settings.includeAgeWeightInExcel = isAdditionalColumnSelected(7)
        My.Settings.includeBredInExcel = isAdditionalColumnSelected(8)
        My.Settings.includeDamInExcel = isAdditionalColumnSelected(9)
        My.Settings.includeSireInExcel = isAdditionalColumnSelected(10)
        My.Settings.includeDamSireInExcel = isAdditionalColumnSelected(11)
        My.Settings.includeColourSexInExcel = isAdditionalColumnSelected(12)
        My.Settings.includeOfficialRatingInExcel = isAdditionalColumnSelected(13)
        My.Settings.includeForecastPriceInExcel = isAdditionalColumnSelected(14)
        My.Settings.includeJockeyClaimInExcel = isAdditionalColumnSelected(15)
        My.Settings.includeWearingInExcel = isAdditionalColumnSelected(16)
        My.Settings.includeStallDrawInExcel = isAdditionalColumnSelected(17)
        'includes offset bets and total matched
        My.Settings.includeOffsetMatchedFlagInExcel = isAdditionalColumnSelected(18)
        My.Settings.includeOffsetBetRefsInExcel = isAdditionalColumnSelected(19)
        My.Settings.includeAvgLastMatchedInExcel = isAdditionalColumnSelected(20)
        My.Settings.includeSelecIDInExcel = isAdditionalColumnSelected(21)
        My.Settings.includeSilksURLInExcel = isAdditionalColumnSelected(22)
        My.Settings.includeSilksDescInExcel = isAdditionalColumnSelected(23)
        My.Settings.includeLevelProfitInExcel = isAdditionalColumnSelected(24)
        My.Settings.includeTennisScoresInExcel = isAdditionalColumnSelected(25)
        My.Settings.includeRaceStatusInExcel = isAdditionalColumnSelected(26)
        My.Settings.includeResultInExcel = isAdditionalColumnSelected(27)

        'The dog market field coud in theory change'
        My.Settings.includeDogMFInExcel = False
        If CheckedListBox1.Items.Count >= 29 Then
            My.Settings.includeDogMFInExcel = isAdditionalColumnSelected(28)
        End If

        My.Settings.includePreSettledInfoInExcelBetResults = IncludePreSettled.Checked

        My.Settings.excelPlaceMarketPandL = PlaceMarketPandL.Checked
        My.Settings.excelWinMarketPandL = WinMarketPandL.Checked

        My.Settings.excelAutoSelectFirstMarket = QuickPickReloadSelectFirstMarket.Checked

        My.Settings.excelOriginCell = excelCellRefTB.Text

        My.Settings.excelBelowMinBetBatchSize = BelowMinBetBatchSize.Value
        My.Settings.updateExcelBetsBatchSize = UpdateBetsBatchSize.Value

        My.Settings.minCouponRowsExcel = MinCouponRowsExcel.Value

        My.Settings.excelTriggerRoundNearestOdds = RoundTriggerOddsNearest.Checked

        My.Settings.excelBetsAsync = ExcelBetsAsyncCB.Checked

        My.Settings.excelFullStreamReadTriggersAtRefreshPeriod = ExcelFullStreamReadTriggers.Checked

        My.Settings.updateExcelBalanceOnTrigger = UpdateBalanceOnTriggerCB.Checked

        ' Setting DialogResult on a form shown with ShowDialog closes it and returns OK to the
        ' caller.
        DialogResult = DialogResult.OK

    End Sub

    ''' <summary>
    ''' The results sheet list, its label and the pre-settled option are only visible while results
    ''' logging is on. Turning logging on re-runs checkRestoreRefs; turning it off also hides the
    ''' restore button.
    ''' </summary>
    Private Sub LogBetResults_CheckStateChanged(sender As Object, e As EventArgs) Handles LogBetResults.CheckStateChanged
        If LogBetResults.Checked Then
            ResultsWorksheetList.Visible = True
            IncludePreSettled.Visible = True
            Label2.Visible = True
            checkRestoreRefs()
        Else
            ResultsWorksheetList.Visible = False
            Label2.Visible = False
            RestoreRefsButton.Visible = False
            IncludePreSettled.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Counts the lines of the saved bet-ref file for the selected workbook and sheet, and shows
    ''' the restore button only when logging is on and the count is above zero. Any error, such as
    ''' an unreadable file, is ignored and leaves the button as it was.
    ''' </summary>
    Private Sub checkRestoreRefs()

        'check the number of bets that were logged on the last session and give the option to restore the refs
        Try

            If workBookList.SelectedIndex <> -1 And workSheetList.SelectedIndex <> -1 Then

                Dim refPath As String
                Dim nBets As Integer

                ' The name embeds the profile unless it is "Default". For example, workbook
                ' "odds.xlsm" and sheet "Sheet1" under the default profile give
                ' logPath\Excel_BetRefs_odds.xlsm_Sheet1.txt.
                If currentProfile = "Default" Then
                    refPath = logPath & "\Excel_BetRefs_" & workBookList.Items.Item(workBookList.SelectedIndex).wbName & "_" & workSheetList.Items(workSheetList.SelectedIndex) & ".txt"
                Else
                    refPath = logPath & "\Excel_" & currentProfile & "_BetRefs_" & workBookList.Items.Item(workBookList.SelectedIndex).wbName & "_" & workSheetList.Items(workSheetList.SelectedIndex) & ".txt"
                End If

                If System.IO.File.Exists(refPath) And LogBetResults.Checked Then

                    ' Uses the fixed file number 1, so the file must be closed before any other
                    ' code opens file number 1.
                    FileOpen(1, refPath, OpenMode.Input, OpenAccess.Read)

                    'get all the previously used refs
                    Do Until EOF(1)
                        '1) refno, 2) timestamp 3) venue, 4) race time, 5) selection, 6) deduct full liability 7) placed odds 8) autoplace flag 9) placed eway flag 10) forecast placed odds 11) forecast placed flag
                        LineInput(1)
                        ' Each line is one bet ref, so the line count is the number of refs
                        ' offered for restore.
                        nBets += 1
                    Loop

                    FileClose(1)

                    RestoreRefsButton.Text = "Restore " & nBets.ToString & " refs from previous session"

                    If nBets <> 0 Then
                        RestoreRefsButton.Visible = True
                    Else
                        RestoreRefsButton.Visible = False
                    End If
                Else
                    RestoreRefsButton.Visible = False
                End If

            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Sub workSheetList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles workSheetList.SelectedIndexChanged
        checkRestoreRefs()
    End Sub

    ''' <summary>
    ''' Each click flips loadLogRefs; green shows a pending restore, and a second click restores the
    ''' colour captured in init.
    ''' </summary>
    Private Sub RestoreRefsButton_Click(sender As Object, e As EventArgs) Handles RestoreRefsButton.Click
        loadLogRefs = Not (loadLogRefs)
        If loadLogRefs Then
            RestoreRefsButton.BackColor = Color.LightGreen
        Else
            RestoreRefsButton.BackColor = buttonColor
        End If
    End Sub

    ''' <summary>
    ''' Kills every process named EXCEL, not only the listed instances, and reports how many ended.
    ''' A failure in the lookup or in any Kill shows the manual instruction instead, and the count
    ''' so far is lost.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            'stop all the Excel instances'
            Dim i As Integer = 0
            Dim pStr As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcessesByName("EXCEL")
            For Each p As Process In pStr
                p.Kill()
                i += 1
            Next p
            MsgBox(i & " EXCEL.EXE processes were killed.")
        Catch
            MsgBox("Could not retrieve EXCEL.EXE processes." & vbLf & "Try manually ending the processes using the task manager (press alt-ctrl-del).")
        End Try

    End Sub

    ''' <summary>
    ''' Refresh button: rebuilds everything from the running Excel instances.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        init()
    End Sub

    ''' <summary>
    ''' Opens the chosen file in a new, visible Excel instance and records its full name in
    ''' browsedWBPath. It then re-runs init, which adds that workbook when its window title was not
    ''' matched. The references are released, but the instance stays open.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click

        OpenFileDialog1.Filter = "Excel Workbook|*.xl*"
        browsedWBPath = ""

        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

            Dim origCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
            System.Threading.Thread.CurrentThread.CurrentCulture =
        New System.Globalization.CultureInfo("en-US")

            Try

                ' This local xl hides the field, so the shared binding is untouched until init
                ' rebinds it.
                Dim xl As Object
                Dim wbs As Object
                Dim wb As Object

                xl = CreateObject("Excel.Application")
                wbs = xl.Workbooks
                wbs.open(OpenFileDialog1.FileName)
                ' Making the instance visible keeps it running under user control after its
                ' references are released.
                xl.visible = True
                wb = xl.ActiveWorkbook
                browsedWBPath = wb.fullName

                NAR(wb)
                NAR(wbs)
                NAR(xl)

                init()

            Catch ex As Exception
                Call logDiagnostic(Nothing, "Cannot open workbook. Error:" & ex.ToString, Nothing)
            End Try

            ' Restored after the Try, since the Catch swallows open errors.
            System.Threading.Thread.CurrentThread.CurrentCulture = origCulture

        End If

    End Sub

    ''' <summary>
    ''' Forces the listed item indices to stay Indeterminate whenever a check change is attempted,
    ''' by the user or by SetItemChecked in init. This keeps them matching the Indeterminate states
    ''' set in ExcelOptions_Load, so they always save as False.
    ''' </summary>
    Private Sub CheckedListBox1_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles CheckedListBox1.ItemCheck

        If e.Index = 0 Then
            e.NewValue = CheckState.Indeterminate
        End If

        If e.Index = 6 Then
            e.NewValue = CheckState.Indeterminate
        End If

        If e.Index = 8 Then
            e.NewValue = CheckState.Indeterminate
        End If

        If e.Index = 9 Then
            e.NewValue = CheckState.Indeterminate
        End If

        If e.Index = 10 Then
            e.NewValue = CheckState.Indeterminate
        End If

        If e.Index = 11 Then
            e.NewValue = CheckState.Indeterminate
        End If

        If e.Index = 12 Then
            e.NewValue = CheckState.Indeterminate
        End If

        If e.Index = 13 Then
            e.NewValue = CheckState.Indeterminate
        End If

        If e.Index = 14 Then
            e.NewValue = CheckState.Indeterminate
        End If

        If e.Index = 22 Then
            e.NewValue = CheckState.Indeterminate
        End If

        If e.Index = 25 Then
            e.NewValue = CheckState.Indeterminate
        End If

        If e.Index = 26 Then
            e.NewValue = CheckState.Indeterminate
        End If

        If e.Index = 27 Then
            e.NewValue = CheckState.Indeterminate
        End If

    End Sub

End Class
