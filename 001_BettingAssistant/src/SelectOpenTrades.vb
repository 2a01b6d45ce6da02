''' <summary>
''' Shows a caller-supplied table of bets in a grid where the user ticks which open trades to pick,
''' while keeping the ticked rows on any one selection to a single bet type. The caller calls
''' populateGrid to copy the usable rows into tradesData. The Load handler then builds a read-only
''' grid bound to tradesData's default view, sorted by Ref descending, and docks it in tradesPanel.
''' Clicking a Select cell toggles the tick through CurrentCellChanged, and Button2 ticks every row
''' and then clears the rows that conflict. Because populateGrid adds the columns each time it runs,
''' it expects one call per instance.
''' </summary>
Public Class SelectOpenTrades

    Public tradesData As New DataTable
    ''' <summary>
    ''' Stored in the grid's Tag when the form loads.
    ''' </summary>
    Public tb As betfairTabPage

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub populateGrid(ByVal tble As DataTable)
        ' Seven slots, one for each tradesData column, in the order the columns are added.
        Dim values(6)
        tradesData.Columns.Add("Ref", GetType(String))
        tradesData.Columns.Add("Selection", GetType(String))
        tradesData.Columns.Add("Type", GetType(String))
        tradesData.Columns.Add("Stake", GetType(String))
        tradesData.Columns.Add("Odds", GetType(String))
        tradesData.Columns.Add("Matched", GetType(String))
        tradesData.Columns.Add("Select", GetType(System.Boolean))
        tradesData.Clear()
        For x = 0 To tble.Rows.Count - 1
            ' Rows whose Odds, Stake or Profit shows "SP" are skipped, because And evaluates all
            ' three tests. Those are starting-price bets with no fixed figures to display.
            If tble.Rows(x).Item("Odds").ToString <> "SP" And tble.Rows(x).Item("Stake").ToString <> "SP" And tble.Rows(x).Item("Profit").ToString <> "SP" Then
                values(0) = tble.Rows(x).Item("Ref")
                values(1) = tble.Rows(x).Item("Selection")
                values(2) = tble.Rows(x).Item("Type")
                values(3) = tble.Rows(x).Item("Stake").ToString
                values(4) = tble.Rows(x).Item("Odds").ToString
                values(5) = tble.Rows(x).Item("Matched")
                ' Each copied trade starts unticked.
                values(6) = False
                tradesData.Rows.Add(values)
            End If
        Next
    End Sub

    Private Sub SelectOpenTrades_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim tableStyle As New DataGridTableStyle
        Dim col As betsTextBoxColumn
        tradesGrid = New myGrid()
        tradesGrid.Tag = tb
        ' AllowNew off stops the grid offering a blank new row. The sort means grid row numbers
        ' are view positions, so the handlers below index DefaultView and not Rows.
        tradesData.DefaultView.AllowNew = False
        tradesData.DefaultView.Sort = "Ref DESC"
        tradesGrid.HeaderBackColor = Color.Blue
        tradesGrid.HeaderForeColor = Color.Yellow
        tableStyle.AllowSorting = False
        ' Clicks never edit cells directly. The Select tick is toggled in code by
        ' tradesGrid_CurrentCellChanged.
        tableStyle.ReadOnly = True
        tableStyle.RowHeadersVisible = False
        tableStyle.PreferredRowHeight() = 15
        tableStyle.HeaderBackColor = Color.Blue
        tableStyle.HeaderForeColor = Color.White
        col = New betsTextBoxColumn
        col.MappingName = "Ref"
        col.HeaderText = "Ref"
        col.Width = 70
        tableStyle.GridColumnStyles.Add(col)
        col = New betsTextBoxColumn
        col.MappingName = "Selection"
        col.HeaderText = "Selection"
        col.Width = 150
        tableStyle.GridColumnStyles.Add(col)
        col = New betsTextBoxColumn
        col.MappingName = "Type"
        col.HeaderText = "Bet Type"
        col.Width = 50
        tableStyle.GridColumnStyles.Add(col)
        col = New betsTextBoxColumn
        col.MappingName = "Stake"
        col.HeaderText = "Stake"
        col.Width = 70
        tableStyle.GridColumnStyles.Add(col)
        col = New betsTextBoxColumn
        col.MappingName = "Odds"
        col.HeaderText = "Odds"
        col.Width = 70
        tableStyle.GridColumnStyles.Add(col)
        col = New betsTextBoxColumn
        col.MappingName = "Matched"
        col.HeaderText = "Matched status"
        col.Width = 90
        tableStyle.GridColumnStyles.Add(col)
        Dim boolCol As New DataGridBoolColumn

        boolCol.MappingName = "Select"
        boolCol.HeaderText = "Select"
        boolCol.Width = 40
        tableStyle.GridColumnStyles.Add(boolCol)
        tradesGrid.TableStyles.Add(tableStyle)
        tradesGrid.DataSource = tradesData
        tradesGrid.CaptionVisible = False
        tradesGrid.Dock = DockStyle.Fill
        tradesPanel.Controls.Add(tradesGrid)

    End Sub

    Private WithEvents tradesGrid As myGrid
    Private Sub tradesGrid_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tradesGrid.CurrentCellChanged
        Dim newRowNo As Integer = tradesGrid.CurrentCell.RowNumber
        ' Column 6 is the Select column because it is the seventh style added to tableStyle.
        If tradesGrid.CurrentCell.ColumnNumber = 6 Then
            Dim result As Boolean = True
            ' Only ticking is checked. Unticking is always allowed. For example, with "Back" on a
            ' selection already ticked, ticking a "Lay" on that selection leaves result False and
            ' shows the message.
            If Not tradesData.DefaultView(newRowNo)("Select") Then
                For x = 0 To tradesData.Rows.Count - 1
                    If tradesData.DefaultView(x)("Type") <> tradesData.DefaultView(newRowNo)("Type") And tradesData.DefaultView(x)("Selection") = tradesData.DefaultView(newRowNo)("Selection") And tradesData.DefaultView(x)("Select") Then result = False
                Next
            End If
            If result Then tradesData.DefaultView(newRowNo)("Select") = Not tradesData.DefaultView(newRowNo)("Select") Else MsgBox("Open trades cannot consist of mixed backs and lays.")
        End If
        ' The current cell moves back to column 0, so a second click on the same Select cell
        ' changes the current cell again and toggles it.
        tradesGrid.CurrentCell = New DataGridCell(newRowNo, 0)
    End Sub

    ''' <summary>
    ''' Every row is ticked first. Then, for every row x, whether or not it is still ticked, rows of
    ''' another type on the same selection are unticked. For example, with Back A, Lay A and Back B:
    ''' x=0 unticks Lay A, x=1 unticks Back A, and only Back B stays ticked.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim selectType, selection As String
        For x = 0 To tradesData.Rows.Count - 1
            tradesData.Rows(x)("Select") = True
        Next
        For x = 0 To tradesData.Rows.Count - 1
            selectType = tradesData.Rows(x)("Type")
            selection = tradesData.Rows(x)("selection")
            For t = 0 To tradesData.Rows.Count - 1
                If tradesData.Rows(t)("Type") <> selectType And tradesData.Rows(t)("Selection") = selection And t <> x Then tradesData.Rows(t)("Select") = False
            Next
        Next
    End Sub
End Class
