' Builds a profit-and-loss report from the account statement for a chosen date range and sport,
' and can export the report to CSV. updateProfitAndLoss records the dates and sport in fields,
' sets busy, and starts getAccountStatementAsync on a background thread. That worker groups
' statement lines into per-market totals, sorts them into profitList, and hands control back
' through MainForm.Invoke to updateProfitAndLossCallBack, which fills the grid and clears busy.
' The sport list, period, auto-open choice and grid sort are saved in My.Settings and restored
' when the form loads.
Imports System.Threading

Public Class ProfitAndLossForm
    ''' <summary>
    ''' Sport name to id for the combo box; eventNames is the reverse map, with the id as a string
    ''' key. populateSports fills both once, with the same entries.
    ''' </summary>
    Private eventTypes As New Hashtable
    Private eventNames As New Hashtable
    ''' <summary>
    ''' Set on the UI thread before the worker starts, then read by the worker, so they stay fixed
    ''' for the whole fetch.
    ''' </summary>
    Private fromDate, toDate As DateTime
    ''' <summary>
    ''' Id of the selected sport, or -2 for "All Sports". If the combo text matches neither, the
    ''' value from the previous fetch is kept.
    ''' </summary>
    Private eventType As Integer
    ''' <summary>
    ''' Keyed by full market name, with marketProfitAndLoss values. It is cleared at the start of
    ''' each fetch and on failure, and the callback treats Count = 0 as "no data", so a stale
    ''' profitList is never shown.
    ''' </summary>
    Private marketTotals As New Hashtable
    ''' <summary>
    ''' The worker resets both totals and fills totalCommission. totalPandL is summed in the
    ''' callback, and only from the rows actually shown.
    ''' </summary>
    Private totalPandL, totalCommission As Decimal
    ''' <summary>
    ''' True from the start of a fetch until its callback has filled the grid.
    ''' </summary>
    Private busy As Boolean
    ''' <summary>
    ''' Sorted copy of the marketTotals entries, built by the worker and read by the callback.
    ''' </summary>
    Private profitList As DictionaryEntry()
    ''' <summary>
    ''' A value type: a copy read out of marketTotals must be stored back after it is changed.
    ''' </summary>
    Private Structure marketProfitAndLoss
        Public name, sport As String
        Public eventDate As DateTime
        Public amount As Decimal
    End Structure
    ''' <summary>
    ''' Matches updateProfitAndLossCallBack's signature so Invoke can pass it the statement list.
    ''' </summary>
    Private Delegate Sub updateProfitAndLossCallBackDeleg(ByVal acct As ArrayList)

    Private Sub ProfitAndLossForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        AutoOpenCB.Checked = My.Settings.autoOpenPandLFile
        ' Assigning the saved period raises PeriodCB_SelectedIndexChanged whenever the index
        ' actually changes, and that handler sets the date pickers.
        PeriodCB.SelectedIndex = My.Settings.defaultPandLPeriod
        populateSports()
    End Sub

    ''' <summary>
    ''' Grows the caller's array by one, ByRef, and puts the new entry last. If the array is
    ''' Nothing, it becomes one element long. Example: length 3 → ReDim Preserve to upper bound 3 →
    ''' length 4, new entry at index 3.
    ''' </summary>
    Private Sub addEventType(ByRef eventTypes() As EventType, ByVal id As Integer, ByVal name As String)
        If IsNothing(eventTypes) Then
            ReDim Preserve eventTypes(0)
        Else
            ReDim Preserve eventTypes(eventTypes.Length)
        End If
        Dim et As New EventType
        et.id = id
        et.name = name
        eventTypes(eventTypes.Length - 1) = et
    End Sub

    ''' <summary>
    ''' Bubble sort by name, ascending, using VB string comparison. It repeats passes until a pass
    ''' makes no swap. A zero-length array skips the inner loop.
    ''' </summary>
    Private Sub sortSports(ByRef eventTypes() As EventType)
        Dim swapped As Boolean
        Dim tmp As EventType
        Do
            swapped = False
            For n As Integer = 0 To eventTypes.Length - 2
                tmp = eventTypes(n)
                If eventTypes(n).name > eventTypes(n + 1).name Then
                    eventTypes(n) = eventTypes(n + 1)
                    eventTypes(n + 1) = tmp
                    swapped = True
                End If
            Next
        Loop While swapped
    End Sub

    ''' <summary>
    ''' The combo holds "All Sports" at index 0, then each unique sport in name order. If the
    ''' service call fails or returns a non-OK code, only "All Sports" remains. Exceptions are
    ''' swallowed.
    ''' </summary>
    Private Sub populateSports()
        Try
            Dim exch As New exchAPI
            Dim retVal As GetEventTypesResp = exch.getEventTypes("en")
            Dim i, selIndex As Integer
            ComboBox1.Items.Add("All Sports")
            If retVal.errorCode = GetEventTypesErrorEnum.OK Then
                ' These fixed entries are appended after whatever the service returned. An id
                ' already listed can therefore appear twice, and the duplicate-check loop below
                ' drops the later copies.
                addEventType(retVal.eventTypeItems, 1, "Soccer")
                addEventType(retVal.eventTypeItems, 2, "Tennis")
                addEventType(retVal.eventTypeItems, 3, "Golf")
                addEventType(retVal.eventTypeItems, 4, "Cricket")
                addEventType(retVal.eventTypeItems, 5, "Rugby Union")
                addEventType(retVal.eventTypeItems, 6, "Boxing")
                addEventType(retVal.eventTypeItems, 7, "Horse Racing")
                addEventType(retVal.eventTypeItems, 8, "Motor Sport")
                addEventType(retVal.eventTypeItems, 10, "Special Bets")
                addEventType(retVal.eventTypeItems, 11, "Cycling")
                addEventType(retVal.eventTypeItems, 12, "Rowing")
                addEventType(retVal.eventTypeItems, 1477, "Rugby League")
                addEventType(retVal.eventTypeItems, 3503, "Darts")
                addEventType(retVal.eventTypeItems, 3988, "Athletics")
                addEventType(retVal.eventTypeItems, 4339, "Greyhound Racing")
                addEventType(retVal.eventTypeItems, 6231, "Financial Bets")
                addEventType(retVal.eventTypeItems, 6422, "Snooker")
                addEventType(retVal.eventTypeItems, 6423, "American Football")
                addEventType(retVal.eventTypeItems, 7511, "Baseball")
                addEventType(retVal.eventTypeItems, 7522, "Basketball")
                addEventType(retVal.eventTypeItems, 7523, "Hockey")
                addEventType(retVal.eventTypeItems, 7524, "Ice Hockey")
                addEventType(retVal.eventTypeItems, 7525, "Sumo Wrestling")
                addEventType(retVal.eventTypeItems, 61420, "Australian Rules")
                addEventType(retVal.eventTypeItems, 66598, "Gaelic Football")
                addEventType(retVal.eventTypeItems, 66599, "Hurling")
                addEventType(retVal.eventTypeItems, 72382, "Pool")
                addEventType(retVal.eventTypeItems, 136332, "Chess")
                addEventType(retVal.eventTypeItems, 189929, "Poker Room")
                addEventType(retVal.eventTypeItems, 256284, "Trotting")
                addEventType(retVal.eventTypeItems, 300000, "Commonwealth Games")
                addEventType(retVal.eventTypeItems, 315220, "Poker")
                addEventType(retVal.eventTypeItems, 451485, "Winter Sports")
                addEventType(retVal.eventTypeItems, 468328, "Handball")
                addEventType(retVal.eventTypeItems, 606611, "Netball")
                addEventType(retVal.eventTypeItems, 620576, "Swimming")
                addEventType(retVal.eventTypeItems, 627555, "Badminton")
                addEventType(retVal.eventTypeItems, 678378, "International Rules")
                addEventType(retVal.eventTypeItems, 982477, "Bridge")
                addEventType(retVal.eventTypeItems, 998916, "Yachting")
                addEventType(retVal.eventTypeItems, 998917, "Volleyball")
                addEventType(retVal.eventTypeItems, 998918, "Bowls")
                addEventType(retVal.eventTypeItems, 998919, "Bandy")
                addEventType(retVal.eventTypeItems, 998920, "Floorball")
                addEventType(retVal.eventTypeItems, 1444073, "Exchange Poker")
                addEventType(retVal.eventTypeItems, 1444076, "Exchange Blackjack")
                addEventType(retVal.eventTypeItems, 1444085, "Exchange Baccarat")
                addEventType(retVal.eventTypeItems, 1444092, "Exchange Hi Lo")
                addEventType(retVal.eventTypeItems, 1444099, "Exchange Omaha Hi")
                addEventType(retVal.eventTypeItems, 1444115, "Exchange Card Racing")
                addEventType(retVal.eventTypeItems, 1444120, "Casino")
                addEventType(retVal.eventTypeItems, 1444130, "Exchange Roulette")
                addEventType(retVal.eventTypeItems, 1444150, "Exchange Bullseye Roulette")
                addEventType(retVal.eventTypeItems, 1938544, "Backgammon")
                addEventType(retVal.eventTypeItems, 2030972, "GAA Sports")
                addEventType(retVal.eventTypeItems, 2152880, "Gaelic Games")
                addEventType(retVal.eventTypeItems, 2264869, "Internal Markets")
                addEventType(retVal.eventTypeItems, 2378961, "Politics")
                addEventType(retVal.eventTypeItems, 2593174, "Table Tennis")
                addEventType(retVal.eventTypeItems, 2791893, "Yahoo Racing")
                addEventType(retVal.eventTypeItems, 2872194, "Beach Volleyball")
                addEventType(retVal.eventTypeItems, 2872196, "Canoeing")
                addEventType(retVal.eventTypeItems, 2901849, "Water Polo")
                addEventType(retVal.eventTypeItems, 2977000, "Polo")
                addEventType(retVal.eventTypeItems, 3088925, "Fishing")
                addEventType(retVal.eventTypeItems, 3130721, "Roller Hockey")
                addEventType(retVal.eventTypeItems, 3145419, "Cross Sport Accumulators")
                addEventType(retVal.eventTypeItems, 4609466, "Squash")
                addEventType(retVal.eventTypeItems, 4726642, "Surfing")
                addEventType(retVal.eventTypeItems, 4968929, "Combat Sports")
                addEventType(retVal.eventTypeItems, 5402258, "Exchange Games")
                addEventType(retVal.eventTypeItems, 5412697, "Pelota")
                addEventType(retVal.eventTypeItems, 5545196, "Featured Markets")
                addEventType(retVal.eventTypeItems, 5545197, "Featured Markets 2")
                addEventType(retVal.eventTypeItems, 10271443, "Exchange Casino")
                addEventType(retVal.eventTypeItems, 10390264, "Ten Pin Bowling")
                addEventType(retVal.eventTypeItems, 15826206, "Futsal")
                addEventType(retVal.eventTypeItems, 15826207, "Fussball")
                addEventType(retVal.eventTypeItems, 16872235, "Harness Racing")
                addEventType(retVal.eventTypeItems, 18643353, "Equestrian")
                addEventType(retVal.eventTypeItems, 26397698, "Horse Racing - Virtual")
                addEventType(retVal.eventTypeItems, 26420387, "Mixed Martial Arts")
                addEventType(retVal.eventTypeItems, 27065662, "Triathlon")
                addEventType(retVal.eventTypeItems, 27388198, "Current Affairs")
                addEventType(retVal.eventTypeItems, 27438978, "Virtual Sports")
                addEventType(retVal.eventTypeItems, 27454571, "E-Sports")
                addEventType(retVal.eventTypeItems, 27485048, "Wrestling")
                addEventType(retVal.eventTypeItems, 27596832, "New Customer Offer")
                addEventType(retVal.eventTypeItems, 27610222, "UFC")
                addEventType(retVal.eventTypeItems, 27610230, "GAA Football")
                addEventType(retVal.eventTypeItems, 27610231, "GAA Hurling")
                addEventType(retVal.eventTypeItems, 27829360, "MMA / UFC")
                addEventType(retVal.eventTypeItems, 27979451, "Kabbadi")
                addEventType(retVal.eventTypeItems, 27979456, "Kabaddi")
                addEventType(retVal.eventTypeItems, 28347302, "Gymnastics")
                addEventType(retVal.eventTypeItems, 28347303, "TV Specials")
                addEventType(retVal.eventTypeItems, 28347304, "Music")
                addEventType(retVal.eventTypeItems, 28347305, "Novelty Bets")
                addEventType(retVal.eventTypeItems, 28361978, "Lottery Specials")
                addEventType(retVal.eventTypeItems, 28361979, "Beach Soccer")
                addEventType(retVal.eventTypeItems, 28361980, "Hollywood")
                addEventType(retVal.eventTypeItems, 28361982, "Weightlifting")
                addEventType(retVal.eventTypeItems, 28361983, "Weather")
                addEventType(retVal.eventTypeItems, 28361984, "Ski Jumping")
                addEventType(retVal.eventTypeItems, 28361985, "Nordic Combined")
                addEventType(retVal.eventTypeItems, 28361987, "Alpine Skiing")
                addEventType(retVal.eventTypeItems, 28361988, "Cross Country")
                addEventType(retVal.eventTypeItems, 28361989, "Biathlon")
                addEventType(retVal.eventTypeItems, 28361990, "Freestyle Skiing")
                addEventType(retVal.eventTypeItems, 28361992, "Speed Skating")
                addEventType(retVal.eventTypeItems, 28373540, "Sports Novelties")
                ' Sorting before de-duplication keeps the combo alphabetical. It also means that,
                ' of two entries sharing an id, the one whose name sorts first is kept.
                sortSports(retVal.eventTypeItems)
                For Each et As EventType In retVal.eventTypeItems
                    If Not eventNames.ContainsKey(et.id.ToString) AndAlso Not eventTypes.ContainsKey(et.name) Then
                        ' Names must be unique too. A second id under an existing name is
                        ' skipped, so the first entry for that name is kept.
                        eventTypes.Add(et.name, et.id)
                        eventNames.Add(et.id.ToString, et.name)
                        ComboBox1.Items.Add(et.name)
                        ' i is the combo index of the sport just added, because "All Sports"
                        ' occupies index 0. Example: the third sport added gets i = 3, which is
                        ' combo index 3.
                        i += 1
                        If et.id = My.Settings.defaultPandLSport Then
                            selIndex = i
                        End If
                    End If
                Next
                ' selIndex stays 0 ("All Sports") when the saved sport is not listed. Setting
                ' SelectedIndex raises ComboBox1_SelectedIndexChanged.
                ComboBox1.SelectedIndex = selIndex
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub updateProfitAndLoss()
        Try
            ' Prevents a second fetch while one is running; busy is cleared only at the end of the
            ' callback.
            If busy Then Exit Sub
            DataGridView1.Rows.Clear()
            PleaseWaitLabel.Visible = True
            ' Widens the picked days to whole days. Example: pickers on days 3 and 5 give day 3 at
            ' 00:00:00 through day 5 at 23:59:59.
            fromDate = New DateTime(FromDatePicker.Value.Year, FromDatePicker.Value.Month, FromDatePicker.Value.Day, 0, 0, 0)
            toDate = New DateTime(ToDatePicker.Value.Year, ToDatePicker.Value.Month, ToDatePicker.Value.Day, 23, 59, 59)
            If eventTypes.ContainsKey(ComboBox1.Text) Then
                eventType = eventTypes(ComboBox1.Text)
            ElseIf ComboBox1.Text = "All Sports" Then
                eventType = -2
            End If
            ' A background thread does not keep the process alive when the application exits.
            Dim acct As New Thread(AddressOf getAccountStatementAsync)
            acct.IsBackground = True
            ' Set on the UI thread before Start, so the callback, which also runs on the UI
            ' thread, always clears it afterwards.
            busy = True
            acct.Start()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread via Invoke. It reads profitList and marketTotals; the acct argument is
    ''' not used.
    ''' </summary>
    Private Sub updateProfitAndLossCallBack(ByVal acct As ArrayList)
        Try
            Dim maPAL As marketProfitAndLoss
            ' Index of the last filled row, so -1 means none yet.
            Dim rowIndex As Integer = -1
            If marketTotals.Count > 0 Then
                ' Adds one blank row per market up front. Markets with no sport name are skipped,
                ' and their leftover blank rows are removed after the loop.
                DataGridView1.Rows.Add(profitList.Length)
                For Each de As DictionaryEntry In profitList
                    maPAL = de.Value
                    ' eventNames returns Nothing for an unknown id, and VB treats Nothing as equal
                    ' to "", so those markets are skipped.
                    If maPAL.sport <> "" Then
                        rowIndex += 1
                        ' DataGridView1_SortCompare reads this dd-MM-yyyy HH:mm text back by
                        ' character position, so the two formats must match.
                        DataGridView1.Rows(rowIndex).Cells("DateCol").Value = Format(maPAL.eventDate, "dd-MM-yyyy HH:mm")
                        DataGridView1.Rows(rowIndex).Cells("SportCol").Value = maPAL.sport
                        DataGridView1.Rows(rowIndex).Cells("MarketCol").Value = maPAL.name
                        DataGridView1.Rows(rowIndex).Cells("ProfitCol").Value = FormatNumber(maPAL.amount, 2)
                        If maPAL.amount >= 0 Then
                            DataGridView1.Rows(rowIndex).Cells("ProfitCol").Style.ForeColor = Color.Green
                        Else
                            DataGridView1.Rows(rowIndex).Cells("ProfitCol").Style.ForeColor = Color.Red
                        End If
                        totalPandL += maPAL.amount
                    End If
                    ' Lets the UI process messages every 100 rows during a long fill.
                    If rowIndex Mod 100 = 0 Then
                        Application.DoEvents()
                    End If
                Next
                ' Removes unused rows from the bottom up, leaving the new-row placeholder alone.
                ' Example: 5 rows added and 3 filled gives rowIndex = 2, so rows 4 and 3 are
                ' removed.
                For r As Integer = DataGridView1.Rows.Count - 1 To rowIndex + 1 Step -1
                    If Not DataGridView1.Rows(r).IsNewRow Then DataGridView1.Rows.RemoveAt(r)
                Next
                ' "&&" makes the label show a single "&" instead of treating it as a mnemonic
                ' prefix.
                TotalPandLLabel.Text = "Total P&&L: " & Module1.currencySymbol & FormatNumber(totalPandL, 2)
                TotalCommissionLabel.Text = "Total Commission: " & Module1.currencySymbol & FormatNumber(totalCommission, 2)
                DataGridView1.ClearSelection()
                ' Reapplies the last sort saved by DataGridView1_Sorted. A stored order of 1 means
                ' ascending; any other value means descending.
                If My.Settings.defaultPandLSortCol <> "" Then
                    Dim LSD As ComponentModel.ListSortDirection
                    If My.Settings.defaultPandLSortOrder = 1 Then
                        LSD = ComponentModel.ListSortDirection.Ascending
                    Else
                        LSD = ComponentModel.ListSortDirection.Descending
                    End If
                    DataGridView1.Sort(DataGridView1.Columns(My.Settings.defaultPandLSortCol), LSD)
                End If
            Else
                ' No data: the grid was already cleared in updateProfitAndLoss, so only the totals
                ' are reset.
                TotalPandLLabel.Text = "Total P&&L: " & Module1.currencySymbol & "0.00"
                TotalCommissionLabel.Text = "Total Commission: " & Module1.currencySymbol & "0.00"
            End If
        Catch ex As Exception

        End Try
        ' Outside the Try, so a failed fill still hides the label and allows another fetch.
        PleaseWaitLabel.Visible = False
        busy = False
    End Sub

    ''' <summary>
    ''' Worker thread body. It touches no controls directly, and all grid work goes through the
    ''' Invoke calls.
    ''' </summary>
    Private Sub getAccountStatementAsync()
        Try
            Dim exch As New exchAPI
            Dim eventTypeId As Integer
            Dim retVal As ArrayList
            Dim rowDate As Date
            Dim maPAL As marketProfitAndLoss
            Dim marketName As String
            totalPandL = 0
            totalCommission = 0
            marketTotals.Clear()
            ' Each statement line is a Hashtable, with a nested "legacyData" Hashtable holding the
            ' market fields.
            retVal = exch.getAccountStatementBetfair(fromDate, toDate)
            If Not IsNothing(retVal) Then
                For Each stmtLine As Hashtable In retVal
                    rowDate = stmtLine("itemDate")
                    eventTypeId = stmtLine("legacyData")("eventTypeId")
                    ' Keeps lines for the chosen sport, or every sport when eventType is -2. Lines
                    ' whose refId or eventId is "0" are dropped.
                    If ((eventTypeId = eventType) Or (eventType = -2)) And (stmtLine("refId") <> "0") And (stmtLine("legacyData")("eventId") <> "0") Then
                        marketName = stmtLine("legacyData")("fullMarketName")
                        ' Lines with the same full market name add up; the date and sport come
                        ' from the first line seen. Example: amounts 10 and -4 give a market total
                        ' of 6.
                        If marketTotals.ContainsKey(marketName) Then
                            maPAL = marketTotals(marketName)
                            maPAL.amount += stmtLine("amount")
                            ' Writes the changed copy back, since the structure was copied out of
                            ' the Hashtable.
                            marketTotals(marketName) = maPAL
                        Else
                            maPAL = New marketProfitAndLoss
                            maPAL.amount = stmtLine("amount")
                            maPAL.eventDate = stmtLine("legacyData")("startDate")
                            ' An id missing from eventNames leaves sport as Nothing, and the
                            ' callback then leaves that market out of the grid.
                            maPAL.sport = eventNames(eventTypeId.ToString)
                            maPAL.name = marketName
                            marketTotals.Add(marketName, maPAL)
                        End If
                        ' totalCommission sums the amount of every kept line whose commissionRate
                        ' is non-empty.
                        If stmtLine("legacyData")("commissionRate") <> "" Then
                            totalCommission += stmtLine("amount")
                        End If
                    End If
                Next
                ' With no markets this gives ReDim to upper bound -1, a zero-length array.
                ReDim profitList(marketTotals.Count - 1)
                marketTotals.CopyTo(profitList, 0)
                Array.Sort(profitList, New ProfitAndLossItemComparer)
            End If
            ' Invoke runs the callback on MainForm's UI thread and blocks this worker until it
            ' returns.
            Dim caller As New updateProfitAndLossCallBackDeleg(AddressOf updateProfitAndLossCallBack)
            Dim args(0) As Object
            args(0) = retVal
            MainForm.Invoke(caller, args)
        Catch ex As Exception
            ' On any failure the totals are cleared, so the callback shows zero totals and resets
            ' busy and the wait label.
            marketTotals.Clear()
            Try
                MainForm.Invoke(New updateProfitAndLossCallBackDeleg(AddressOf updateProfitAndLossCallBack), New Object() {Nothing})
            Catch
            End Try
        End Try
    End Sub


    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            ' Default path used when auto-open is on; otherwise the dialog below chooses the path.
            Dim fileName As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\BettingPandL.CSV"
            If Not AutoOpenCB.Checked Then
                Dim sd As New SaveFileDialog
                sd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                sd.FileName = "BettingPandL.CSV"
                sd.DefaultExt = "csv"
                sd.Filter = "CSV files|*.csv"
                sd.CheckFileExists = False
                ' An existing file is replaced without asking, because OpenMode.Output truncates
                ' it.
                sd.OverwritePrompt = False
                sd.AddExtension = True
                If sd.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                fileName = sd.FileName
            End If
            ' Uses fixed file number 1, which is closed again below before the file is opened or
            ' reported.
            FileOpen(1, fileName, OpenMode.Output, OpenAccess.Write)
            PrintLine(1, "Date,Sport,Market,Net P&L")
            For Each dgr As DataGridViewRow In DataGridView1.Rows
                ' Sport and Net P&L are quoted because FormatNumber can put thousands separators,
                ' e.g. "1,234.50", into the amount; Market is quoted because names may hold commas.
                ' Rows are written in the grid's current order.
                PrintLine(1, dgr.Cells("DateCol").Value & ",""" & dgr.Cells("SportCol").Value & """,""" & Replace(CStr(dgr.Cells("MarketCol").Value), """", """""") & """,""" & dgr.Cells("ProfitCol").Value & """")
            Next
            FileClose(1)
            If AutoOpenCB.Checked Then
                ' Opens the CSV with the application associated with the file type.
                Process.Start(fileName)
            Else
                MsgBox("Saved to " & fileName)
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Starts a fetch; it is ignored if one is already running.
        updateProfitAndLoss()
    End Sub

    Private Sub AutoOpenCB_CheckedChanged(sender As Object, e As EventArgs) Handles AutoOpenCB.CheckedChanged
        My.Settings.autoOpenPandLFile = AutoOpenCB.Checked
    End Sub

    ''' <summary>
    ''' Period indexes 0–4 mean today, since yesterday, last 7 days, last 30 days and last 3 months.
    ''' Any other index leaves FromDatePicker unchanged. updateProfitAndLoss later widens both ends
    ''' to whole days.
    ''' </summary>
    Private Sub PeriodCB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles PeriodCB.SelectedIndexChanged
        Try
            My.Settings.defaultPandLPeriod = PeriodCB.SelectedIndex
            ToDatePicker.Value = Now
            Select Case PeriodCB.SelectedIndex
                Case 0
                    FromDatePicker.Value = Now
                Case 1
                    FromDatePicker.Value = DateAdd(DateInterval.Day, -1, Now)
                Case 2
                    FromDatePicker.Value = DateAdd(DateInterval.Day, -7, Now)
                Case 3
                    FromDatePicker.Value = DateAdd(DateInterval.Day, -30, Now)
                Case 4
                    FromDatePicker.Value = DateAdd(DateInterval.Month, -3, Now)
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The cells hold formatted strings, so date and profit columns need value comparisons; other
    ''' columns fall back to the default text sort.
    ''' </summary>
    Private Sub DataGridView1_SortCompare(sender As Object, e As DataGridViewSortCompareEventArgs) Handles DataGridView1.SortCompare
        ' Sort the "Date" column.
        Select Case e.Column.Name
            Case "DateCol"
                ' Mid is 1-based: day at 1, month at 4, four-digit year at 7, hour at 12 and
                ' minute at 15, matching the format written in the callback.
                Dim date1 As Date = New Date(CInt(Mid(CStr(e.CellValue1), 7, 4)), CInt(Mid(CStr(e.CellValue1), 4, 2)), CInt(Mid(CStr(e.CellValue1), 1, 2)), CInt(Mid(CStr(e.CellValue1), 12, 2)), CInt(Mid(CStr(e.CellValue1), 15, 2)), 0)
                Dim date2 As Date = New Date(CInt(Mid(CStr(e.CellValue2), 7, 4)), CInt(Mid(CStr(e.CellValue2), 4, 2)), CInt(Mid(CStr(e.CellValue2), 1, 2)), CInt(Mid(CStr(e.CellValue2), 12, 2)), CInt(Mid(CStr(e.CellValue2), 15, 2)), 0)
                e.SortResult = System.DateTime.Compare(date1, date2)
                e.Handled = True
            Case "ProfitCol"
                ' Sort the "Profit" column.
                Dim pandL1 As Decimal = e.CellValue1
                Dim pandL2 As Decimal = e.CellValue2
                e.SortResult = Decimal.Compare(pandL1, pandL2)
                e.Handled = True
        End Select
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        Try
            ' Stores the chosen sport's id. A name with no key, such as "All Sports", yields
            ' Nothing from the Hashtable, and any exception here is swallowed.
            My.Settings.defaultPandLSport = eventTypes(ComboBox1.Text)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DataGridView1_Sorted(sender As Object, e As EventArgs) Handles DataGridView1.Sorted
        Try
            ' Saves the sorted column and direction (1 for ascending, 2 otherwise), which the
            ' callback reapplies after the next fetch.
            My.Settings.defaultPandLSortCol = DataGridView1.SortedColumn.Name
            If DataGridView1.SortOrder = SortOrder.Ascending Then
                My.Settings.defaultPandLSortOrder = 1
            Else
                My.Settings.defaultPandLSortOrder = 2
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
