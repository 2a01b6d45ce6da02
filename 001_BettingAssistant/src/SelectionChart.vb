' Shows a pop-up chart window for one runner of the market open on a tab, either as a price ladder
' grid or as one of several charts drawn by ChartPanel. The tab's pricesDisplayUpdated event
' drives autoUpdate. autoUpdate takes the latest traded-volume and market-depth tables and, at
' most every five seconds, runs updateDisplay on the UI thread. updateDisplay fills the summary
' labels and starts a background thread running updatePricesGrid, which writes the ladder rows
' through UI-thread invokes and then repaints. The selection combo maps each entry to a win-market
' or place-market runner, and that choice sets selectionId, handicap and which market's tables the
' ladder reads.
Imports System.Threading
Imports System.Net
Imports System.Windows.Forms
Imports System.Data

Public Class SelectionChart

  ''' <summary>
  ''' Tab whose market this window shows; assigned through tabPage and set to Nothing once the form
  ''' has closed, so code that runs later checks it first.
  ''' </summary>
  Public tb As betfairTabPage
  Public selectionId As Integer
  Public currentMarketId As Integer

  Private idx_ As Integer
  ''' <summary>
  ''' Stays -1 until idx is first assigned, then keeps that first index for good; saveChartPosition
  ''' writes to this slot even after the user picks another runner.
  ''' </summary>
  Private initialIdx As Integer = -1
  Public handicap As Double

  ''' <summary>
  ''' Delegates used with MainForm.Invoke so background-thread work can touch the grid and labels on
  ''' the UI thread.
  ''' </summary>
  Private Delegate Sub refreshPricesGridDeleg()
  Private Delegate Sub setTradedVolumeRowDeleg(ByVal r As DataRow, cName As String, v As Decimal)
  Private Delegate Sub updateDisplayDeleg()
  ''' <summary>
  ''' Ladder table bound to PricesGrid, one row per price with Price as primary key so rows can be
  ''' found by odds; a fixed ladder for normal markets, rebuilt on every update for Asian markets.
  ''' </summary>
  Private tradedVolume As New DataTable
  ''' <summary>
  ''' System.Timers.Timer raises Elapsed on a pool thread, not the UI thread.
  ''' </summary>
  Private WithEvents refreshChartTimer As New System.Timers.Timer

  Public Property idx() As Integer
    Get
      Return idx_
    End Get
    Set(ByVal value As Integer)
      ' The first assignment also fixes initialIdx, so the position slot is the selection the
      ' window opened with.
      idx_ = value
      If initialIdx = -1 Then
        initialIdx = idx_
      End If
    End Set
  End Property

  Public WriteOnly Property tabPage As betfairTabPage
    Set(value As betfairTabPage)
      tb = value
      ' ChartPanel gets the same tab so both views draw from one market.
      ChartPanel.tabPage = value
    End Set
  End Property


  Private Sub SelectionChart_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
    ' The timer is stopped here so no further Elapsed calls reach a closed form.
    refreshChartTimer.Dispose()
    If Not IsNothing(tb) Then
      ' Takes the form out of the tab's pop-up list, which New added it to.
      tb.popUpCharts.Remove(Me)   'remove form from tab
    End If
    tb = Nothing
  End Sub

  Private Sub SelectionChart_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    ' Handlers are detached only while the tab is still set; the position is saved before the
    ' window is minimised, so the stored geometry is the normal, not minimised, size.
    If Not IsNothing(tb) Then
      RemoveHandler tb.marketLoaded, AddressOf Me.marketChanged
      RemoveHandler tb.tabClosing, AddressOf Me.tabClosing
      RemoveHandler WebBrowser1.InverseAxis.CheckedChanged, AddressOf inverseAxis_CheckedChanged
      RemoveHandler tb.pricesDisplayUpdated, AddressOf autoUpdate
      RemoveHandler WebBrowser1.ChartPicture.Click, AddressOf WebBrowser1_Click
      saveChartPosition()
      Me.WindowState = FormWindowState.Minimized
    End If


  End Sub

  ''' <summary>
  ''' Setting holds groups of four numbers (Left;Top;Width;Height), one group per selection slot.
  ''' Example: setting "10;20;800;600" and initialIdx 1 give i = 4; the array grows from 4 to 8
  ''' entries filled with the current geometry, then entries 4 to 7 are set, giving
  ''' "10;20;800;600;L;T;W;H".
  ''' </summary>
  Private Sub saveChartPosition()
    Try
      Dim s() As String, i As Integer
      s = Split(My.Settings.chartPosition, ";")
      ' If idx was never assigned, i is -4, the write below throws into the empty Catch and the
      ' setting is left as it was.
      i = initialIdx * 4
      ' ReDim Preserve to upper bound Length+3 adds four entries per pass; missing earlier slots
      ' are padded with the current geometry so the group at i always exists.
      Do While s.Length < i + 4
        ReDim Preserve s(s.Length + 3)
        s(s.Length - 4) = Me.Left.ToString
        s(s.Length - 3) = Me.Top.ToString
        s(s.Length - 2) = Me.Width.ToString
        s(s.Length - 1) = Me.Height.ToString
      Loop
      s(i) = Me.Left.ToString
      s(i + 1) = Me.Top.ToString
      s(i + 2) = Me.Width.ToString
      s(i + 3) = Me.Height.ToString
      Dim ss As String = ""
      ' Joins the entries back with ";" and no trailing separator.
      For i = 0 To s.Length - 1
        ss &= s(i)
        If i < s.Length - 1 Then
          ss &= ";"
        End If
      Next
      My.Settings.chartPosition = ss
    Catch ex As Exception

    End Try
  End Sub

  ''' <summary>
  ''' Only applies when the user has chosen to remember positions. The group is picked by the
  ''' current combo index, falling back to the first group when the setting is too short for that
  ''' slot.
  ''' </summary>
  Private Sub loadChartPosition()
    Try
      If My.Settings.rememberChartPosition Then
        If My.Settings.chartPosition <> "" Then
          Dim s() As String, i As Integer
          s = Split(My.Settings.chartPosition, ";")
          i = SelectionCombo.SelectedIndex * 4
          If s.Length < i + 4 Then
            i = 0
          End If
          Me.Left = Val(s(i))
          Me.Top = Val(s(i + 1))
          ' Width and height under 100 are raised to 100 so a bad stored value cannot leave a tiny
          ' window.
          If Val(s(i + 2)) < 100 Then
            Me.Width = 100
          Else
            Me.Width = Val(s(i + 2))
          End If
          If Val(s(i + 3)) < 100 Then
            Me.Height = 100
          Else
            Me.Height = Val(s(i + 3))
          End If
          ' A window that would open off every screen falls back to the top-left corner at 780 by
          ' 500.
          If Not checkFormIsOnScreen(Me) Then
            Me.Left = 0
            Me.Top = 0
            Me.Width = 780
            Me.Height = 500
          End If
        Else
          ' Empty setting is seeded with the current geometry as slot 0.
          My.Settings.chartPosition = Me.Left & ";" & Me.Top & ";" & Me.Width & ";" & Me.Height
        End If
      End If
    Catch ex As Exception

    End Try

  End Sub

  ''' <summary>
  ''' Fills the combo from the tab's runners; Asian markets add the handicap to each name.
  ''' </summary>
  Private Sub loadSelections()
    Try
      SelectionCombo.items.Clear()
      SelectionCombo.SelectedIndex = -1
      Dim s As String
      For i = 0 To tb.marketDetails.runners.Length - 1
        s = tb.marketDetails.runners(i).name
        If tb.asianMarket Then
          s = s & " " & tb.marketDetails.runners(i).handicap.ToString
        End If
        ' In grid layout with the place market shown, each runner gets two entries, win then
        ' place, so even combo indexes are win runners and odd ones place runners;
        ' SelectionCombo_SelectedIndexChanged depends on this order.
        If Not (tb.showPlaceMarketSelected And tb.betfairInterfaceType = LayoutType.Grid) Then
          SelectionCombo.items.Add(New SelectionComboItem(s, "", "", 0, ""))
        Else
          SelectionCombo.items.Add(New SelectionComboItem(s, "", "", 0, ""))
          s = s & " (place)"
          SelectionCombo.items.Add(New SelectionComboItem(s, "", "", 0, ""))
        End If
      Next
      ' Setting SelectedIndex raises SelectedIndexChanged, which loads the runner's data; if the
      ' stored index no longer fits the new runner list the window closes itself.
      If idx <= SelectionCombo.items.Count - 1 Then
        SelectionCombo.SelectedIndex = idx
        ' The notes button is offered only for horse racing, greyhound and golf markets.
        If tb.horseRacing Or tb.greyhoundRacing Or tb.golf Then
          Button2.Visible = True
        Else
          Button2.Visible = False
        End If
        ChartPanel.loadRunnerMenuItems()
      Else
        Me.Close()
      End If
    Catch

    End Try
  End Sub

  Private Sub SelectionChart_Load(sender As Object, e As EventArgs) Handles Me.Load
    Try
      Button1.Visible = False
      ' Forces the first updatePricesGrid to request a price refresh before reading any data.
      getInitialDataFailed = True
      ChartPanel.setGraphType = My.Settings.defaultChart
      Panel1.Visible = My.Settings.chartShowSelectionDropDown
      AutoRefreshCB.Checked = My.Settings.autoRefreshBFChart

      ' Runs before the tab check so the combo is filled; loadSelections throws on a missing tab
      ' and its empty Catch swallows it.
      loadSelections()

      If Not IsNothing(tb) Then
        'load chart position
        loadChartPosition()

        'setup chart
        WebBrowser1.PricesGrid.DataSource = tradedVolume
        ' Column order must match the six-element rows added below and in setRowsAsianMarket.
        tradedVolume.Columns.Add("Price", GetType(Decimal))
        tradedVolume.Columns.Add("ToBack", GetType(Decimal))
        tradedVolume.Columns.Add("ToLay", GetType(Decimal))
        tradedVolume.Columns.Add("Traded", GetType(Decimal))
        tradedVolume.Columns.Add("BackersStake", GetType(Decimal))
        tradedVolume.Columns.Add("LayersLiability", GetType(Decimal))
        Dim row(5) As Object
        Dim i As Decimal = 0
        tradedVolume.BeginLoadData()
        ' Normal markets get the full price ladder once, from 1.01 up through getNextOdds steps
        ' until 1000; Asian markets start empty and get rows per update from setRowsAsianMarket.
        If tb.asianMarket = False Then
          Do Until i = 1000
            If i = 0 Then
              i = 1.01D
            Else
              i = getNextOdds(i, tb.binaryMarket, tb.asianMarket)
            End If
            row(0) = i
            row(1) = 0
            row(2) = 0
            row(3) = 0
            row(4) = 0
            row(5) = 0
            tradedVolume.Rows.Add(row)
          Loop
        End If
        tradedVolume.EndLoadData()
        Dim k(0) As DataColumn
        k(0) = tradedVolume.Columns("Price")
        ' Price as key lets updatePricesGrid look rows up with Rows.Find(odds).
        tradedVolume.PrimaryKey = k

        ' offerType and rowVisible are indexed by ladder row, so they are sized to the row count
        ' here and again whenever Asian rows are rebuilt.
        ReDim WebBrowser1.offerType(tradedVolume.Rows.Count - 1)
        ReDim WebBrowser1.rowVisible(tradedVolume.Rows.Count - 1)

        AddHandler WebBrowser1.InverseAxis.CheckedChanged, AddressOf inverseAxis_CheckedChanged
        AddHandler WebBrowser1.ChartPicture.Click, AddressOf WebBrowser1_Click

        refreshChartTimer.Interval = 10000
        refreshChartTimer.Start()

        'setup chart 
        updateDisplay()
        Dim th As New Thread(AddressOf ChartPanel.updateBetfairChart)
        th.IsBackground = True
        th.Start()

        ' Auto refresh is on only when the checkbox is ticked and the chart type is the price
        ' chart or the spread touch history.
        autoRefresh = AutoRefreshCB.Checked And (ChartPanel.setGraphType = ChartTypeEnum.Pricechart Or ChartPanel.setGraphType = ChartTypeEnum.soreadTouchHistory)
      End If

    Catch ex As Exception
      MsgBox(ex.ToString)
    End Try
  End Sub

  Private Sub inverseAxis_CheckedChanged(sender As Object, e As EventArgs)
    ' Type 0 is the price chart; other chart types ignore the axis box.
    If ChartPanel.setGraphType = 0 Then
      ChartPanel.inverseAxis = WebBrowser1.InverseAxis.Checked
    End If
  End Sub

  '*******************************
  ' Automatic updates

  Private lastUpdatedTime As DateTime
  Public autoRefresh As Boolean
  ''' <summary>
  ''' Latest traded-volume table from the prices object, keyed by selection id as a string; the win
  ''' or place copy depending on placeMarketSelection.
  ''' </summary>
  Private tradedVolumes As Hashtable
  ''' <summary>
  ''' Latest market-depth table, keyed like tradedVolumes; each entry exposes a marketDepth array.
  ''' </summary>
  Private marketDepths As Hashtable
  ''' <summary>
  ''' When True, the next updatePricesGrid first asks the prices object for a refresh; set at load,
  ''' on market change and whenever volume or depth is missing.
  ''' </summary>
  Private getInitialDataFailed As Boolean
  ''' <summary>
  ''' True when the chosen combo entry is a place-market runner, which switches every data source to
  ''' the place copies.
  ''' </summary>
  Private placeMarketSelection As Boolean

  ''' <summary>
  ''' Handler for the tab's pricesDisplayUpdated event, so it may run off the UI thread; it only
  ''' snapshots references and hands display work to MainForm.Invoke.
  ''' </summary>
  Public Sub autoUpdate()
    'check for changed prices   
    If autoRefresh Then
      If Not IsNothing(tb.refreshPricesObj) Then
        ' Null tables are skipped so the previous snapshot stays in use rather than being cleared.
        If Not placeMarketSelection Then
          If Not IsNothing(tb.refreshPricesObj.exchAPI.tradedVolumes) Then
            tradedVolumes = tb.refreshPricesObj.exchAPI.tradedVolumes
          End If
        Else
          If Not IsNothing(tb.refreshPricesObj.exchAPI.tradedVolumesPlace) Then
            tradedVolumes = tb.refreshPricesObj.exchAPI.tradedVolumesPlace
          End If
        End If
      End If
      If Not IsNothing(tb.refreshPricesObj) Then
        If Not placeMarketSelection Then
          If Not IsNothing(tb.refreshPricesObj.exchAPI.marketDepths) Then
            marketDepths = tb.refreshPricesObj.exchAPI.marketDepths
          End If
        Else
          If Not IsNothing(tb.refreshPricesObj.exchAPI.marketDepthsPlace) Then
            marketDepths = tb.refreshPricesObj.exchAPI.marketDepthsPlace
          End If
        End If
      End If
      ' Redraws at most once every 5 seconds, and only when both depth and volume were last
      ' fetched for the tab's current market; lastUpdatedTime starts at DateTime's minimum, so the
      ' first qualifying call always passes.
      If (DateDiff(DateInterval.Second, lastUpdatedTime, Now) >= 5) AndAlso Not IsNothing(tb.refreshPricesObj) AndAlso
   (tb.refreshPricesObj.exchAPI.lastMarketDepthMarketId = tb.currentMarketId) AndAlso
    (tb.refreshPricesObj.exchAPI.lastTradedVolumeMarketId = tb.currentMarketId) Then
        lastUpdatedTime = Now
        Dim deleg As New updateDisplayDeleg(AddressOf updateDisplay)
        MainForm.Invoke(deleg)
      End If
    End If
  End Sub

  '****************************

  Public Sub updateDisplay()
    ' Must run on the UI thread since it sets labels; the grid work it starts runs on its own
    ' thread.
    Try
      If Not IsNothing(tb) Then
        WebBrowser1.MarketLabel.Text = tb.currentMarket
        Dim i As Integer
        Dim s() As String
        Dim j() As String

        Dim runnerInfo() As String
        ' Each runnerInfo entry is "|"-separated; its first part is "~"-separated with field 0 the
        ' selection id, 2 the matched volume, 3 the last matched price, 4 the handicap, 5 the
        ' percentage shown in RFLabel and 8 or 9 the value shown in BFSPLabel.
        If Not placeMarketSelection Then
          runnerInfo = tb.refreshPricesObj.marketPricesDecomp.runnerInfo
        Else
          runnerInfo = tb.refreshPricesObj.placeMarketPricesDecomp.runnerInfo
        End If
        Dim l As Decimal = 0
        For i = 0 To runnerInfo.Length - 1
          j = runnerInfo(i).Split("|"c)
          s = j(0).Split("~"c)
          ' Total matched adds field 2 across all runners, not just the chosen one.
          l += getVal(s(2))
          ' Match needs both id and handicap, since Asian runners repeat an id with different
          ' handicaps.
          If s(0) = selectionId.ToString And getVal(s(4)) = handicap Then
            WebBrowser1.RFLabel.Text = Format((getVal(s(5))), "0.0") & "%"
            WebBrowser1.BettingVolumeLabel.Text = currencySymbol & FormatNumber(getVal(s(2)), 2)
            WebBrowser1.LastPriceMatchedLabel.Text = FormatNumber(getVal(s(3)), 2)
            ' Field 9 is shown when present, otherwise field 8.
            If s(9) = "" Then
              WebBrowser1.BFSPLabel.Text = FormatNumber(getVal(s(8)), 2)
            Else
              WebBrowser1.BFSPLabel.Text = FormatNumber(getVal(s(9)), 2)
            End If
          End If
        Next
        WebBrowser1.TotalMatchedLabel.Text = currencySymbol & FormatNumber(l, 2)
        ChartPanel.inverseAxis = WebBrowser1.InverseAxis.Checked
        ' Grid fill runs in the background because updatePricesGrid makes many blocking Invoke
        ' calls, one per cell written.
        Dim th As New Thread(AddressOf updatePricesGrid)
        th.IsBackground = True
        th.Start()

      End If
    Catch
    End Try
  End Sub

  Private Sub refreshPricesGrid()
    Try
      If Not IsNothing(tb) Then
        If Not tb.asianMarket Then
          ' Row visibility applies only to the fixed ladder; Asian markets hold only rows that
          ' have data.
          WebBrowser1.setRowVisibility()
        End If
        ' Painting is re-enabled only after every row is written, so the grid does not draw
        ' half-updated values.
        WebBrowser1.suspendPainting = False
        WebBrowser1.PricesGrid.Refresh()
      End If
    Catch

    End Try
  End Sub

  Private Sub setTradedVolumeRow1(r As DataRow, cName As String, v As Decimal)
    r(cName) = v
  End Sub

  ''' <summary>
  ''' Runs a single cell write on the UI thread, since the table is bound to the grid; each call
  ''' blocks until the UI thread has done it.
  ''' </summary>
  Private Sub setTradedVolumeRow(r As DataRow, cName As String, v As Decimal)
    Dim p(2) As Object
    Dim deleg As New setTradedVolumeRowDeleg(AddressOf setTradedVolumeRow1)
    p(0) = r
    p(1) = cName
    p(2) = v
    MainForm.Invoke(deleg, p)
  End Sub

  ''' <summary>
  ''' Runs on a background thread. Picks the chosen runner's volume and depth, clears the ladder,
  ''' writes the new values, then repaints on the UI thread.
  ''' </summary>
  Private Sub updatePricesGrid()
    Dim useBetfairWebsite As Boolean = False
    Try
      Dim r As DataRow
      Dim i As Integer
      Dim tradedVol() As VolumeInfo = Nothing
      Dim marketBook() As AvailabilityInfo = Nothing
      If getInitialDataFailed Then
        getInitialData()
      End If

      If tb.marketSuspended And useBetfairWebsite Then
        refreshDepthAndVolumeBetfairWeb()
      Else
        marketDepthWeb = Nothing
        tradedVolWeb = Nothing
      End If

      ' Scraped website data, when present, takes priority over the tables from the prices object.
      If Not IsNothing(tradedVolWeb) Then
        tradedVol = tradedVolWeb
      ElseIf Not IsNothing(tradedVolumes) AndAlso tradedVolumes.Contains(selectionId.ToString) Then
        tradedVol = tradedVolumes(selectionId.ToString)
      End If

      If Not IsNothing(marketDepthWeb) Then
        marketBook = marketDepthWeb
      ElseIf Not IsNothing(marketDepths) AndAlso marketDepths.Contains(selectionId.ToString) Then
        marketBook = marketDepths(selectionId.ToString).marketDepth
      End If

      ' A missing volume or depth array sets the flag so the next pass asks for fresh data; this
      ' pass still draws whatever it has.
      If IsNothing(tradedVol) Or IsNothing(marketBook) Then
        getInitialDataFailed = True
      End If

      WebBrowser1.suspendPainting = True

      ' Fixed ladder is zeroed and hidden row by row; Asian markets instead rebuild rows from the
      ' odds found in this update.
      If Not tb.asianMarket Then
        For i = 0 To tradedVolume.Rows.Count - 1
          setTradedVolumeRow(tradedVolume.Rows(i), "ToBack", 0)
          setTradedVolumeRow(tradedVolume.Rows(i), "ToLay", 0)
          setTradedVolumeRow(tradedVolume.Rows(i), "Traded", 0)
          setTradedVolumeRow(tradedVolume.Rows(i), "BackersStake", 0)
          setTradedVolumeRow(tradedVolume.Rows(i), "LayersLiability", 0)
          WebBrowser1.offerType(i) = 0
          WebBrowser1.rowVisible(i) = False
        Next
      Else
        MainForm.Invoke(New Action(Of VolumeInfo(), AvailabilityInfo())(AddressOf setRowsAsianMarket), tradedVol, marketBook)
      End If

      ' Reset ladder 
      'last traded volume
      If Not IsNothing(tradedVol) Then
        For i = 0 To tradedVol.Length - 1
          Try
            ' Odds with no ladder row are skipped; a failing Find is treated the same as no match.
            r = tradedVolume.Rows.Find(tradedVol(i).odds)
          Catch ex As Exception
            r = Nothing
          End Try
          If Not IsNothing(r) Then
            setTradedVolumeRow(r, "Traded", CDec(tradedVol(i).totalMatchedAmount))
            WebBrowser1.rowVisible(tradedVolume.Rows.IndexOf(r)) = True
          End If
        Next
      End If

      'market depth 
      If Not IsNothing(marketBook) Then
        For i = 0 To marketBook.Length - 1
          r = tradedVolume.Rows.Find(marketBook(i).odds)
          If Not IsNothing(r) Then
            setTradedVolumeRow(r, "ToBack", CDec(marketBook(i).totalAvailableBackAmount))
            setTradedVolumeRow(r, "ToLay", CDec(marketBook(i).totalAvailableLayAmount))
            WebBrowser1.rowVisible(tradedVolume.Rows.IndexOf(r)) = True
            ' offerType 1 marks back money and 2 lay money; when both are non-zero the row ends up
            ' as 2.
            If marketBook(i).totalAvailableBackAmount <> 0 Then
              WebBrowser1.offerType(tradedVolume.Rows.IndexOf(r)) = 1
            End If
            If marketBook(i).totalAvailableLayAmount <> 0 Then
              WebBrowser1.offerType(tradedVolume.Rows.IndexOf(r)) = 2
            End If
            ' BackersStake is filled from totalBspLayAmount and LayersLiability from
            ' totalBspBackAmount.
            setTradedVolumeRow(r, "BackersStake", CDec(marketBook(i).totalBspLayAmount))
            setTradedVolumeRow(r, "LayersLiability", CDec(marketBook(i).totalBspBackAmount))
          End If
        Next
      End If

      Dim deleg As New refreshPricesGridDeleg(AddressOf refreshPricesGrid)
      MainForm.Invoke(deleg)

    Catch ex As Exception
      ' Re-enables painting on failure so the grid is not left frozen.
      WebBrowser1.suspendPainting = False
    End Try


  End Sub

  ''' <summary>
  ''' Runs on the UI thread via Invoke. Builds one row per distinct price in volume or depth, sorted
  ''' ascending, reusing existing rows and deleting extras.
  ''' </summary>
  Private Sub setRowsAsianMarket(tradedVol() As VolumeInfo, priceItems() As AvailabilityInfo)
    'remove rows not currently required
    Dim i As Integer, odds As Hashtable, j As Integer
    Try
      odds = New Hashtable
      If Not IsNothing(tradedVol) Then
        For i = 0 To tradedVol.Length - 1
          Try
            ' Keyed by the odds' string form; Add throws on a repeat and the empty Catch drops it,
            ' so each price appears once. Example: odds 2.5, 2.02, 2.5 give keys "2.5" and "2.02",
            ' sorted to rows 2.02 and 2.5.
            odds.Add(tradedVol(i).odds.ToString, tradedVol(i).odds)
          Catch ex As Exception

          End Try
        Next
      End If

      If Not IsNothing(priceItems) Then
        For i = 0 To priceItems.Length - 1
          Try
            odds.Add(priceItems(i).odds.ToString, priceItems(i).odds)
          Catch ex As Exception

          End Try
        Next
      End If

      ' Key is dropped while prices are rewritten in place, since a new price could briefly match
      ' another row's old key.
      tradedVolume.PrimaryKey = Nothing
      Dim a(odds.Count - 1) As Decimal
      i = 0
      Dim de As DictionaryEntry
      For Each de In odds
        a(i) = CDec(de.Value)
        i += 1
      Next
      Array.Sort(a)

      For i = 0 To a.Length - 1
        If tradedVolume.Rows.Count < i + 1 Then
          Dim row(5) As Object
          row(0) = a(i)
          row(1) = 0D
          row(2) = 0D
          row(3) = 0D
          row(4) = 0D
          row(5) = 0D
          tradedVolume.Rows.Add(row)
        End If
        tradedVolume.Rows(i)("Price") = a(i)
        tradedVolume.Rows(i)("ToBack") = 0D
        tradedVolume.Rows(i)("ToLay") = 0D
        tradedVolume.Rows(i)("Traded") = 0D
        tradedVolume.Rows(i)("BackersStake") = 0D
        tradedVolume.Rows(i)("LayersLiability") = 0D
      Next
      ' Deletes trailing rows; if a Delete leaves the count unchanged the loop exits instead of
      ' spinning.
      Do While tradedVolume.Rows.Count > a.Length
        Try
          j = tradedVolume.Rows.Count
          tradedVolume.Rows(tradedVolume.Rows.Count - 1).Delete()
        Catch ex As Exception

        End Try
        If tradedVolume.Rows.Count = j Then
          Exit Do
        End If
      Loop
      Dim k(0) As DataColumn
      k(0) = tradedVolume.Columns("Price")
      tradedVolume.PrimaryKey = k
      ' Arrays resized to match the rebuilt row count.
      ReDim WebBrowser1.offerType(tradedVolume.Rows.Count - 1)
      ReDim WebBrowser1.rowVisible(tradedVolume.Rows.Count - 1)
    Catch ex As Exception
      logDiagnostic(tb, ex.ToString, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Chart types 0 and 1 refresh through updateDisplay; 2, 3 and 5 repaint ChartPanel's picture; 4
  ''' does nothing here.
  ''' </summary>
  Public Sub refreshChart()
    Select Case ChartPanel.setGraphType
      Case 0 ' ChartTypeEnum.Pricechart
        updateDisplay()
      Case 1 ' ChartTypeEnum.Betfair
        updateDisplay()
      Case 2 ' ChartTypeEnum.horseRacingForm
        ChartPanel.PictureBox1.Refresh()
      Case 3 ' ChartTypeEnum.greyhoundForm
        ChartPanel.PictureBox1.Refresh()
      Case 4 ' ChartTypeEnum.soreadTouchHistory
      Case 5 ' ChartTypeEnum.marketOverview
        ChartPanel.PictureBox1.Refresh()
    End Select
  End Sub

  ''' <summary>
  ''' Both the connect and read timeouts are 5 seconds; any failure returns Nothing. The caller owns
  ''' the returned stream.
  ''' </summary>
  Private Function getFile(url As String) As IO.Stream
    Try
      Dim request As HttpWebRequest = HttpWebRequest.Create(url)
      request.Timeout = 5000
      request.ReadWriteTimeout = 5000
      getFile = CType(request.GetResponse, HttpWebResponse).GetResponseStream
    Catch ex As Exception
      getFile = Nothing
    End Try

  End Function

  ''' <summary>
  ''' Maps the combo entry to a runner. In the two-entries-per-runner layout, even index n is win
  ''' runner n/2 and odd index n is place runner (n-1)/2 in the place market; for example index 5 is
  ''' place runner 2.
  ''' </summary>
  Private Sub SelectionCombo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SelectionCombo.SelectedIndexChanged
    Try
      ' Clearing the combo in loadSelections raises this with -1; that case is ignored.
      If SelectionCombo.SelectedIndex = -1 Then Exit Sub
      idx = SelectionCombo.SelectedIndex
      ChartPanel.setSelection = idx
      placeMarketSelection = False
      If Not (tb.showPlaceMarketSelected And tb.betfairInterfaceType = LayoutType.Grid) Then
        selectionId = tb.marketDetails.runners(idx).selectionId
        handicap = tb.marketDetails.runners(idx).handicap
        currentMarketId = CInt(Val(tb.currentMarketId))
      Else
        If idx Mod 2 = 0 Then
          selectionId = tb.marketDetails.runners(idx / 2).selectionId
          handicap = tb.marketDetails.runners(idx / 2).handicap
          currentMarketId = CInt(Val(tb.currentMarketId))
        Else
          selectionId = tb.placeMarketDetails.runners((idx - 1) / 2).selectionId
          handicap = tb.placeMarketDetails.runners((idx - 1) / 2).handicap
          currentMarketId = CInt(Val(tb.placeMarketId))
          placeMarketSelection = True
        End If
      End If
      ' Jumps the ladder back to its top row for the new runner.
      If (ChartPanel.setGraphType = ChartTypeEnum.Pricechart) _
        AndAlso (WebBrowser1.PricesGrid.RowCount <> 0) Then
        WebBrowser1.PricesGrid.FirstDisplayedScrollingRowIndex = 0
      End If
      Me.Text = SelectionCombo.items(SelectionCombo.SelectedIndex).selecName

      ' Empty first branch leaves tradedVolumes unchanged when the tab has no prices object.
      If IsNothing(tb.refreshPricesObj) Then
      ElseIf Not placeMarketSelection Then
        If Not IsNothing(tb.refreshPricesObj.exchAPI.tradedVolumes) Then
          tradedVolumes = tb.refreshPricesObj.exchAPI.tradedVolumes
        End If
      Else
        If Not IsNothing(tb.refreshPricesObj.exchAPI.tradedVolumesPlace) Then
          tradedVolumes = tb.refreshPricesObj.exchAPI.tradedVolumesPlace
        End If
      End If
      If Not IsNothing(tb.refreshPricesObj) Then
        If Not placeMarketSelection Then
          If Not IsNothing(tb.refreshPricesObj.exchAPI.marketDepths) Then
            marketDepths = tb.refreshPricesObj.exchAPI.marketDepths
          End If
        Else
          If Not IsNothing(tb.refreshPricesObj.exchAPI.marketDepthsPlace) Then
            marketDepths = tb.refreshPricesObj.exchAPI.marketDepthsPlace
          End If
        End If
      End If

      ' Refreshes labels and the ladder, then redraws ChartPanel on a background thread.
      updateDisplay()
      Dim th As New Thread(AddressOf ChartPanel.updateBetfairChart)
      th.IsBackground = True
      th.Start()
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Registers with the tab before InitializeComponent; marketLoaded and tabClosing are hooked
  ''' through tb, which only exists after the tabPage assignment.
  ''' </summary>
  Public Sub New(ByVal tb_ As betfairTabPage)
    MyBase.New()

    tb_.popUpCharts.Add(Me)
    AddHandler tb_.pricesDisplayUpdated, AddressOf Me.autoUpdate
    InitializeComponent()
    Me.tabPage = tb_
    Me.ChartPanel.selecChart = Me
    AddHandler tb.marketLoaded, AddressOf Me.marketChanged
    AddHandler tb.tabClosing, AddressOf Me.tabClosing

  End Sub

  ''' <summary>
  ''' Clears scraped data and forces a fresh data request before reloading runners for the new
  ''' market.
  ''' </summary>
  Private Sub marketChanged()
    marketDepthWeb = Nothing
    tradedVolWeb = Nothing
    getInitialDataFailed = True
    loadSelections()
    ' loadSelections may close the form when the old index no longer fits; closing sets tb to
    ' Nothing, which this check catches.
    If IsNothing(tb) Then Exit Sub

    If autoRefresh Then
      ChartPanel.updateBetfairChart()
    End If
    ChartPanel.refreshChart()
    Me.Text = "Market Overview - " & tb.currentMarket
  End Sub

  Private Sub tabClosing()
    Me.Close()
  End Sub

  ''' <summary>
  ''' Price chart shows the ladder view and hides ChartPanel; all other types do the reverse. The
  ''' auto-refresh box appears only for the price chart.
  ''' </summary>
  Private Sub ChartPanel_chartTypeChanged(chartType As Integer) Handles ChartPanel.chartTypeChanged
    Select Case chartType
      Case ChartTypeEnum.Pricechart
        WebBrowser1.Visible = True
        ChartPanel.Visible = False
        AutoRefreshCB.Visible = True
      Case ChartTypeEnum.Betfair
        WebBrowser1.Visible = False
        ChartPanel.Visible = True
        AutoRefreshCB.Visible = False
      Case ChartTypeEnum.horseRacingForm
        WebBrowser1.Visible = False
        ChartPanel.Visible = True
        AutoRefreshCB.Visible = False
      Case ChartTypeEnum.greyhoundForm
        WebBrowser1.Visible = False
        ChartPanel.Visible = True
        AutoRefreshCB.Visible = False
      Case ChartTypeEnum.soreadTouchHistory
        WebBrowser1.Visible = False
        ChartPanel.Visible = True
        AutoRefreshCB.Visible = False
      Case ChartTypeEnum.marketOverview
        WebBrowser1.Visible = False
        ChartPanel.Visible = True
        AutoRefreshCB.Visible = False
        Me.Text = "Market Overview - " & tb.currentMarket
    End Select
    ' Same auto-refresh rule as at load: ticked box and price chart or spread touch history.
    autoRefresh = AutoRefreshCB.Checked And (chartType = ChartTypeEnum.Pricechart _
                                             Or chartType = ChartTypeEnum.soreadTouchHistory)
    If (chartType = ChartTypeEnum.Pricechart) _
      Or (chartType = ChartTypeEnum.soreadTouchHistory) Then
      ChartPanel.updateBetfairChartBackground()
    End If
    ' Selection drop-down is hidden for chart type 5, the market overview.
    Panel1.Visible = My.Settings.chartShowSelectionDropDown And (chartType <> 5)
  End Sub

  Private Sub ChartPanel_Resize(sender As Object, e As EventArgs) Handles ChartPanel.Resize
    refreshChart()
  End Sub

  Private Sub AutoRefreshCB_CheckedChanged(sender As Object, e As EventArgs) Handles AutoRefreshCB.CheckedChanged
    My.Settings.autoRefreshBFChart = AutoRefreshCB.Checked
    ' Unlike the load and chart-type rules, this sets auto refresh only for the price chart.
    autoRefresh = AutoRefreshCB.Checked And (ChartPanel.setGraphType = ChartTypeEnum.Pricechart)
  End Sub

  Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
    Dim h As Notes
    Dim s As Notes.sportEnum
    ' Checks run in order, so if more than one sport flag is set the later one wins; with none set
    ' the enum keeps its default value.
    If tb.horseRacing Then
      s = Notes.sportEnum.HorseRacing
    End If
    If tb.greyhoundRacing Then
      s = Notes.sportEnum.Greyhounds
    End If
    If tb.golf Then
      s = Notes.sportEnum.Golf
    End If
    h = New Notes(s)
    h.loadHorse(SelectionCombo.items(SelectionCombo.SelectedIndex).selecName)
    ' Notes are saved and the tab reloads its notes only when the dialog returns OK.
    If h.ShowDialog() = DialogResult.OK Then
      h.saveHorse()
      tb.lookupHorseNotes()
    End If

  End Sub

  ''' <summary>
  ''' Opens the exchange's own graph for this market and selection in a child window owned by this
  ''' form.
  ''' </summary>
  Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
    Try
      Dim frm As New BetfairPopupChart
      frm.Owner = Me
      frm.Show()
      frm.showChart("https://graphs.betfair.com/#/1." & currentMarketId & "/" & selectionId & "/0", tb.currentMarket)
    Catch ex As Exception

    End Try
  End Sub

  Private Sub getInitialData()
    Try
      ' Flag is cleared before the request, so a throwing request is not retried until
      ' updatePricesGrid again finds data missing.
      getInitialDataFailed = False
      tb.refreshPricesObj.requestRefreshWait()
    Catch ex As Exception

    End Try
  End Sub

  ''' <summary>
  ''' Runs on a pool thread every 10 seconds; only redraws ChartPanel when auto refresh is on.
  ''' </summary>
  Private Sub refreshChartTimer_Elapsed(sender As Object, e As Timers.ElapsedEventArgs) Handles refreshChartTimer.Elapsed
    If autoRefresh Then
      ChartPanel.updateBetfairChart()
    End If

  End Sub

  '************************************************

  Private refreshDepthAndVolumeInProgress As Boolean
  ''' <summary>
  ''' Volume and depth parsed from the website; when set they take priority over the prices object's
  ''' tables in updatePricesGrid.
  ''' </summary>
  Private tradedVolWeb() As VolumeInfo
  Private marketDepthWeb() As AvailabilityInfo

  ''' <summary>
  ''' Fetches the runner's price table from the exchange website and parses it into volume and depth
  ''' arrays. The InProgress flag stops a second call from overlapping a running one.
  ''' </summary>
  Private Sub refreshDepthAndVolumeBetfairWeb()
    If Not refreshDepthAndVolumeInProgress Then
      Try
        refreshDepthAndVolumeInProgress = True
        Dim i As Integer
        Dim l As String
        Dim s As String = ""
        ' Host is chosen by whether the tab's market is an Australian one.
        If tb.ausMarket Then
          l = "https://au.site.sports.betfair.com"
        Else
          l = "https://uk.site.sports.betfair.com"
        End If

        ' Reserves five request slots with the shared throttle before the fetch and records five
        ' responses after it, under each counter's lock.
        SyncLock reqCounter
          For i = 1 To 5
            reqCounter.getRequestDelay(RequestCounter.requestType.getMarketTradedVolume,
                                          My.Settings.throttleLimit, "")
          Next
        End SyncLock

        Try
          s = MainForm.bfWeb.getPage(l & "/betting/LoadRunnerInfoAction.do?marketId=" & currentMarketId &
            "&selectionId=" & selectionId, False, 30000)
        Catch
        End Try
        SyncLock respCounter
          For i = 1 To 5
            respCounter.updateExcessCount(Now)
          Next
        End SyncLock
        Dim a(5) As String
        Dim b As Integer, c As Integer, d As Byte
        Dim e() As String

        Dim tradedVolume() As VolumeInfo = Nothing
        Dim p As Integer = -1
        Dim marketBook() As AvailabilityInfo = Nothing
        Dim m As Integer = -1
        ' Table starts at the cell that ends the header row and is cut at the next closing table
        ' tag; each following row is read as six cells.
        b = InStr(s, "Layers' Liability</td>")
        If b <> 0 Then
          c = InStr(b, s, "</table>")
          If c <> 0 Then
            s = Mid(s, b, c - b)
            b = 1
            Do Until b = 0
              b = InStr(b, s, "<tr>")
              If b <> 0 Then
                For d = 0 To 5
                  ' Cell text begins after the td tag's closing bracket; if it starts with another
                  ' tag, one nested tag is skipped, then text runs to the next "<".
                  b = InStr(b, s, "<td ")
                  b = InStr(b, s, ">")
                  If Mid(s, b + 1, 1) = "<" Then
                    b = InStr(b + 1, s, ">")
                  End If

                  b += 1
                  c = InStr(b, s, "<")
                  a(d) = Mid(s, b, c - b)
                Next

                ' "&nbsp;" marks an empty cell. A row counts as depth if any money cell is filled,
                ' and as traded volume only if cell 3 is filled.
                If a(1) <> "&nbsp;" Or a(2) <> "&nbsp;" Or a(4) <> "&nbsp;" Or a(5) <> "&nbsp;" Then
                  m += 1
                  ReDim Preserve marketBook(m)
                  Try
                    marketBook(m) = New AvailabilityInfo
                    ' Cells: 0 price, 1 back available, 2 lay available, 3 traded, 4 and 5 the two
                    ' further money columns; blanks, currency symbols and thousand separators are
                    ' removed before conversion.
                    marketBook(m).odds = CDbl(getVal(Replace(a(0), "&nbsp;", "")))
                    marketBook(m).totalAvailableBackAmount = CDbl(getVal(removeThousandSeparator(Replace(Replace(a(1), "&nbsp;", ""),
                      currencySymbol, ""))))
                    marketBook(m).totalAvailableLayAmount = CDbl(getVal(removeThousandSeparator(Replace(Replace(a(2), "&nbsp;", ""),
                      currencySymbol, ""))))
                    marketBook(m).totalBspBackAmount = CDbl(getVal(removeThousandSeparator(Replace(Replace(a(5), "&nbsp;", ""),
                      currencySymbol, ""))))
                    marketBook(m).totalBspLayAmount = CDbl(getVal(removeThousandSeparator(Replace(Replace(a(4), "&nbsp;", ""),
                      currencySymbol, ""))))
                  Catch ex As Exception

                  End Try
                End If

                If a(3) <> "&nbsp;" Then ' price matched
                  p += 1
                  ReDim Preserve tradedVolume(p)
                  Try
                    tradedVolume(p) = New VolumeInfo
                    tradedVolume(p).odds = getVal(Replace((a(0)), "&nbsp;", ""))
                    tradedVolume(p).totalMatchedAmount = getVal(removeThousandSeparator(Replace(Replace(a(3), "&nbsp;", ""), currencySymbol, "")))
                    tradedVolume(p).totalBspBackMatchedAmount = getVal(removeThousandSeparator(Replace(Replace(a(5), "&nbsp;", ""), currencySymbol, "")))
                    tradedVolume(p).totalBspLiabilityMatchedAmount = getVal(removeThousandSeparator(Replace(Replace(a(4), "&nbsp;", ""), currencySymbol, "")))
                  Catch ex As Exception

                  End Try
                End If

              End If
            Loop
          End If
          ' Stored only when the header was found; otherwise the failure is logged and earlier
          ' results stay.
          tradedVolWeb = tradedVolume
          marketDepthWeb = marketBook
        Else
          logDiagnostic(tb, "Cannot scrape Betfair chart info from website." & vbCrLf & s, Nothing)
        End If
      Catch ex As Exception
        logDiagnostic(tb, ex.ToString, Nothing)
        tradedVolWeb = Nothing
        marketDepthWeb = Nothing
      End Try
      refreshDepthAndVolumeInProgress = False
    End If
  End Sub

  Private Sub WebBrowser1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles WebBrowser1.Click
    ' Right-click opens ChartPanel's chart menu; the event arguments are cast to MouseEventArgs
    ' for the button and position.
    If (CType(e, System.Windows.Forms.MouseEventArgs)).Button = Windows.Forms.MouseButtons.Right Then
      ChartPanel.showChartPopUpMenu(Me, CType(e, System.Windows.Forms.MouseEventArgs))
    End If
  End Sub

  '**************************************

End Class
