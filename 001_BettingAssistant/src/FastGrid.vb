''' <summary>
''' Owner-drawn grid control that keeps its rows in a list and its columns in a collection keyed by
''' column name, and draws everything itself onto a header panel and a grid panel that sits inside a
''' scrolling panel. Callers add columns and rows, then change cells through setters that take a row
''' and a column name; these invalidate only that cell's rectangle when the shown value changes.
''' Painting visits only the rows that overlap the clip region and works out each cell's rectangle,
''' merging vertical spans where they are set. It stores that rectangle on the cell and draws the
''' cell according to its column type. The stored rectangles are later used for invalidation and for
''' mouse hit tests, including the arrows of up/down cells. The grid panel is sized to the total
''' column width and total row height, plus one pixel each, so the outer panel can scroll it, and
''' the headers are drawn shifted by that scroll offset.
''' </summary>
Public Class FastGrid

    ''' <summary>
    ''' Holds FastGridRow objects; their members are read late-bound, for example rows(i).rowHeight.
    ''' </summary>
    Private rows As ArrayList = New ArrayList
    ''' <summary>
    ''' Keyed by column name and indexed from 1, which is why painting and hit tests use columns(i)
    ''' and cells(r + 1).
    ''' </summary>
    Public columns As Collection = New Collection

    Public Enum columnType
        stringColumn
        imageColumn
        numericUpDownColumn
    End Enum

    Public Enum columnAlignment
        alignLeft
        alignCentre
        alignRight
    End Enum

    Public rowHeight As Integer = 20
    Public headerHeight As Integer = 20

    Private gridLinesColor_ As Color = Color.Black
    Public defaultBackCol As Color = Color.White

    Public Event cellClicked(ByVal cell As FastGridCell)
    Public Event numericUpDownValueChanged(ByVal cell As FastGridCell)

    Public ReadOnly Property rowCount As Integer
        Get
            rowCount = rows.Count
        End Get
    End Property

    Public ReadOnly Property colCount As Integer
        Get
            colCount = columns.Count
        End Get
    End Property

    Public Property gridLinesColor As Color
        Get
            gridLinesColor = gridLinesColor_
        End Get
        Set(ByVal value As Color)
            ' Repaints both panels only when the colour actually changes.
            If gridLinesColor_ <> value Then
                gridLinesColor_ = value
                refreshGrid()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The new column's zero-based index is columns.Count, read before the Add. A duplicate colName
    ''' makes the keyed Add throw; the exception is logged and the panel width is left unchanged.
    ''' </summary>
    Public Sub addColumn(ByVal colName As String,
                         ByVal headerText As String,
                         ByVal colWidth As Integer,
                         ByVal subRowCount As Integer,
                         Optional ByVal colType As columnType = columnType.stringColumn,
                         Optional ByVal colAlignment As columnAlignment = columnAlignment.alignLeft,
                         Optional ByVal headerBackColor As Color = Nothing,
                         Optional ByVal headerForeColor As Color = Nothing,
                         Optional ByVal defaultImage As Image = Nothing,
                         Optional ByVal numericUpDownMin As Decimal = 0,
                         Optional ByVal numericUpDownMax As Decimal = 0,
                         Optional ByVal numericUpDownIncrement As Decimal = 1,
                         Optional ByVal numericUpDownDecimals As Byte = 0)
        Try
            columns.Add(New FastGridColumn(colName,
                                           headerText,
                                           columns.Count,
                                           colWidth,
                                           subRowCount,
                                           colType,
                                           colAlignment,
                                           headerBackColor,
                                           headerForeColor,
                                           defaultImage,
                                           numericUpDownMin,
                                           numericUpDownMax,
                                           numericUpDownIncrement,
                                           numericUpDownDecimals), colName)

            ' The panel starts 1 pixel wide (see New), so its width ends up as 1 plus the sum of
            ' all column widths. That extra pixel leaves room for the right edge of the last
            ' cell's outline.
            GridPanel.Width += colWidth
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString(), Nothing)
        End Try
    End Sub

    Private ReadOnly Property gridHeight As Integer
        Get
            Dim h As Integer = 0
            For i As Integer = 0 To rows.Count - 1
                h += rows(i).rowHeight
            Next
            ' DrawRectangle strokes the bottom edge at Top + Height. The extra pixel keeps the
            ' last row's bottom line inside the panel, for example heights 20+20 give 41.
            gridHeight = h + 1
        End Get
    End Property

    Public Sub addRows(ByVal nrRows As Integer)
        Try
            Dim j As Integer
            For j = 1 To nrRows
                rows.Add(New FastGridRow(columns, Me))
            Next
            ' Resizing the panel to the new total height lets the scrolling container show the
            ' added rows.
            GridPanel.Height = gridHeight
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString(), Nothing)
        End Try
    End Sub

    Public Sub removeRow(ByVal row As FastGridRow)
        rows.Remove(row)
        GridPanel.Height = gridHeight
        Refresh()
    End Sub

    Public Sub clearRows()
        rows.Clear()
        GridPanel.Height = gridHeight
        Refresh()
    End Sub

    Public Sub setCellImage(ByVal row As FastGridRow, _
                             ByVal colName As String, _
                             ByVal img As Image, _
                             ByVal imageDesc As String)
        Dim cell As FastGridCell = row.cells(colName)

        ' The image is replaced only when the description differs. Passing a new image with the
        ' same description neither stores it nor repaints.
        If cell.cellImageDesc <> imageDesc Then
            cell.cellImageDesc = imageDesc
            cell.cellImage = img
            ' cell.bounds is the rectangle recorded on the last paint, so this invalidates
            ' wherever the cell was last drawn.
            GridPanel.Invalidate(cell.bounds)
        End If
    End Sub

    Public Function getCell(ByVal row As Integer, ByVal colName As String) As FastGridCell
        getCell = rows(row).cells(colName)
    End Function

    Public Sub setCellData(ByVal row As FastGridRow, _
                           ByVal colName As String, _
                           ByVal subRow As Integer, _
                           ByVal value As String, _
                           ByVal backColor As Color, _
                           ByVal foreColor As Color, _
                           Optional ByVal numericUpDownValue As Decimal = 0)
        Dim cell As FastGridCell = row.cells(colName)
        ' The colours are stored every time, but only a changed value triggers an invalidate. A
        ' change of colour alone shows up on the next repaint for another reason.
        cell.foreColor(subRow) = foreColor
        cell.backColor(subRow) = backColor

        ' Image columns fall through with nothing but the colours stored. Up/down columns ignore
        ' the string and take numericUpDownValue, which defaults to 0.
        Select Case cell.cellType
            Case columnType.stringColumn
                If cell.stringValue(subRow) <> value Then
                    cell.stringValue(subRow) = value
                    GridPanel.Invalidate(cell.bounds)
                End If
            Case columnType.numericUpDownColumn
                If cell.numericUpDownValue <> numericUpDownValue Then
                    cell.numericUpDownValue = numericUpDownValue
                    GridPanel.Invalidate(cell.bounds)
                End If
        End Select

    End Sub

    ''' <summary>
    ''' spanRows marks the top cell of a vertical merge and spanned marks the cells below it in the
    ''' same column. Every spanned cell needs a spanRows cell above it, or the upward search in
    ''' paintCells runs past row 0.
    ''' </summary>
    Public Sub setRowSpan(ByVal row As FastGridRow, _
                          ByVal colName As String, _
                          ByVal spanRows As Boolean, _
                          Optional ByVal spanned As Boolean = False)
        Dim cell As FastGridCell = row.cells(colName)
        cell.spanRows = spanRows
        cell.spanned = spanned
    End Sub

    Private Sub incNumericUpDown(ByVal cell As FastGridCell)
        ' A step that would pass the maximum is refused, not clamped. Value 9, increment 2, max 10
        ' gives 11 > 10, so nothing changes. With addColumn's default min and max of 0, the value
        ' cannot move at all.
        If cell.numericUpDownValue + cell.column.numericUpDownIncrement <= cell.column.numericUpDownMax Then
            cell.numericUpDownValue += cell.column.numericUpDownIncrement
            GridPanel.Invalidate(cell.bounds)
            ' This event is raised only here and in decNumericUpDown; setCellData changes values
            ' without raising it.
            RaiseEvent numericUpDownValueChanged(cell)
        End If
    End Sub

    Private Sub decNumericUpDown(ByVal cell As FastGridCell)
        ' A step that would go below the minimum is likewise refused rather than clamped.
        If cell.numericUpDownValue - cell.column.numericUpDownIncrement >= cell.column.numericUpDownMin Then
            cell.numericUpDownValue -= cell.column.numericUpDownIncrement
            GridPanel.Invalidate(cell.bounds)
            RaiseEvent numericUpDownValueChanged(cell)
        End If
    End Sub

    Public Sub setCellRelatedObject(ByVal row As FastGridRow, _
                                    ByVal colName As String, _
                                    ByVal relatedObject As Object)
        row.cells(colName).relatedObject = relatedObject
    End Sub

    Public Function getRow(ByVal row As Integer) As FastGridRow
        getRow = rows(row)
    End Function

    Public Function getLastRow() As FastGridRow
        ' With no rows this indexes -1, and the ArrayList throws.
        getLastRow = rows(rows.Count - 1)
    End Function

    ''' <summary>
    ''' Walks the cumulative row heights and returns the row whose pixel band contains y. With
    ''' heights 20, 20 and 30, y = 45 falls in 40..69, giving 2. A y past the last row falls through
    ''' to the last index, and with no rows the result is -1.
    ''' </summary>
    Private Function getRowAt(ByVal y As Integer) As Integer
        Dim i As Integer
        Dim ct As Integer = 0
        For i = 0 To rowCount - 1
            If y >= ct And y <= ct + (rows(i).rowHeight - 1) Then
                getRowAt = i
                Exit Function
            End If
            ct += rows(i).rowHeight
        Next
        getRowAt = rowCount - 1
    End Function

    ''' <summary>
    ''' Sums the heights of all rows above the given row: heights 20, 20 and 30 give getRowTop(2) =
    ''' 40.
    ''' </summary>
    Private Function getRowTop(ByVal row As Integer) As Integer
        Dim i As Integer
        Dim ct As Integer = 0
        If row > 0 Then
            For i = 0 To row - 1
                ct += rows(i).rowHeight
            Next
        End If
        getRowTop = ct
    End Function

    Private Sub GridPanel_MouseDown(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.MouseEventArgs) _
                                    Handles GridPanel.MouseDown
        Dim r As Integer = getRowAt(e.Y)
        Dim i As Integer
        Dim colName As String = ""
        Dim left As Integer

        ' Both column edges count as inside, so an x exactly on a boundary belongs to the left
        ' column. An x past every column leaves colName empty and the click is ignored.
        For i = 1 To columns.Count
            If e.X >= left And e.X <= left + columns(i).colWidth Then
                colName = columns(i).colName
                Exit For
            End If
            left += columns(i).colWidth
        Next

        ' The r >= 0 test covers an empty grid, where getRowAt returns -1.
        If colName <> "" And r >= 0 And r < rows.Count Then
            Dim cell As FastGridCell = rows(r).cells(colName)
            If cell.cellType = columnType.numericUpDownColumn Then
                ' incBounds and decBounds are set only when the cell is painted. The increment
                ' area is tested first, so the shared middle line counts as an increment.
                If e.X >= cell.incBounds.Left And e.X <= cell.incBounds.Right And e.Y >= cell.incBounds.Top And e.Y <= cell.incBounds.Bottom Then
                    incNumericUpDown(cell)
                    Exit Sub
                End If
                If e.X >= cell.decBounds.Left And e.X <= cell.decBounds.Right And e.Y >= cell.decBounds.Top And e.Y <= cell.decBounds.Bottom Then
                    decNumericUpDown(cell)
                    Exit Sub
                Else
                    ' A click anywhere else in an up/down cell is reported as an ordinary cell
                    ' click.
                    RaiseEvent cellClicked(cell)
                End If
            Else
                RaiseEvent cellClicked(cell)
            End If
        End If
    End Sub

    Private Sub GridPanel_Paint(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.PaintEventArgs) _
                                Handles GridPanel.Paint
        paintCells(e.Graphics, e.ClipRectangle)
    End Sub

    Private Sub paintCells(ByVal g As Graphics, ByVal clipRect As Rectangle)

        Dim c As Integer
        Dim r As Integer

        If rowCount > 0 And colCount > 0 Then
            Dim rTop As Integer = getRowAt(clipRect.Top)
            ' Rectangle.Bottom lies one past the clip, so the lookup uses a point just above it to
            ' find the last row to draw.
            Dim rBottom As Integer = getRowAt(clipRect.Bottom - 2)

            ' Here c is the row index and r is the column index; paintCell receives them in that
            ' order.
            For c = rTop To rBottom
                Dim row As FastGridRow = rows(c)
                Dim left As Integer = 0
                For r = 0 To colCount - 1
                    Dim bounds As Rectangle
                    ' Plain cells take their own row's band. Cells in a merge get the rectangle of
                    ' the whole span.
                    If Not row.cells(r + 1).spanRows And Not row.cells(r + 1).spanned Then
                        bounds = New Rectangle(left, getRowTop(c), columns(r + 1).colWidth, row.rowHeight)
                    Else
                        Dim rTop_ As Integer
                        rTop_ = c
                        Do While Not rows(rTop_).cells(r + 1).spanRows
                            rTop_ -= 1
                        Loop
                        Dim rBottom_ As Integer
                        rBottom_ = rTop_ + 1
                        ' Trace for rows 1 (spanRows), 2 and 3 (spanned) and 4 (neither): rBottom_
                        ' moves 2→3→4, stops at the unspanned row 4 and steps back to 3. When the
                        ' top cell is in one of the last two rows, the span is taken to the last
                        ' row without checking flags.
                        If rBottom_ < rowCount - 1 Then
                            Do While rows(rBottom_).cells(r + 1).spanned And rBottom_ < rowCount - 1
                                rBottom_ += 1
                            Loop
                            If Not rows(rBottom_).cells(r + 1).spanned Then rBottom_ -= 1
                        Else
                            rBottom_ = rowCount - 1
                        End If

                        Dim runningHeight As Integer = 0

                        Dim k As Integer
                        For k = rTop_ To rBottom_
                            runningHeight += rows(k).rowHeight
                        Next

                        bounds = New Rectangle(left, getRowTop(rTop_), columns(r + 1).colWidth, runningHeight)
                    End If
                    ' Every row in a span stores the same merged rectangle and paints its own cell
                    ' into it, later rows over earlier ones.
                    rows(c).cells(r + 1).bounds = bounds
                    paintCell(g, c, r, clipRect, bounds)
                    left += columns(r + 1).colWidth
                Next
            Next
        End If
    End Sub

    Private Sub paintHeaders(ByVal g As Graphics)
        Dim c As Integer
        Dim left As Integer
        Dim bounds As Rectangle
        Dim sf As New StringFormat
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        ' Shifting by the grid's horizontal scroll offset keeps each header above its column. This
        ' is why the scroll and resize handlers repaint the headers.
        left = -Panel2.HorizontalScroll.Value

        For c = 1 To colCount
            ' The height comes from the header panel itself, not from headerHeight.
            bounds = New Rectangle(left, 0, columns(c).colWidth, HeadersPanel.Height)
            Using backBrush As New SolidBrush(columns(c).headerBackColor), foreBrush As New SolidBrush(columns(c).headerForeColor), gridPen As New Pen(gridLinesColor_)
                g.FillRectangle(backBrush, bounds)
                g.DrawString(columns(c).headerText, Font, _
                             foreBrush, bounds, sf)
                g.DrawRectangle(gridPen, bounds)
            End Using
            left += columns(c).colWidth
        Next
        sf.Dispose()
    End Sub

    Private Sub paintCell(ByVal g As Graphics, ByVal r As Integer, ByVal c As Integer, _
                          ByVal clipRect As Rectangle, ByVal bounds As Rectangle)
        Dim cell As FastGridCell
        Try
            ' Rectangles outside the clip are skipped. Any exception while drawing one cell is
            ' logged, and painting goes on with the rest.
            If bounds.IntersectsWith(clipRect) Then
                cell = rows(r).cells(c + 1)

                Select Case cell.cellType
                    Case columnType.stringColumn
                        paintStringColumn(cell, g, bounds)
                    Case columnType.imageColumn
                        paintImageColumn(cell, g, bounds)
                    Case columnType.numericUpDownColumn
                        paintNumericUpDownColumn(cell, g, bounds)
                End Select

            End If
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString(), Nothing)
        End Try
    End Sub

    Private Sub paintStringColumn(ByVal cell As FastGridCell, ByVal g As Graphics, ByVal bounds As Rectangle)
        Dim sf As New StringFormat
        Dim cBounds As Rectangle
        Dim s As Integer
        sf.LineAlignment = StringAlignment.Center
        Select Case cell.column.colAlignment
            Case columnAlignment.alignLeft
                sf.Alignment = StringAlignment.Near
            Case columnAlignment.alignRight
                sf.Alignment = StringAlignment.Far
            Case columnAlignment.alignCentre
                sf.Alignment = StringAlignment.Center
        End Select

        ' Sub-rows split the height with floating-point division that is then converted to
        ' Integer. For height 20 and 3 sub-rows, each is 7 high at offsets 0, 7 and 13, so the
        ' last ends at 20.
        For s = 0 To cell.subRowCount - 1
            If cell.subRowCount = 1 Then
                cBounds = New Rectangle(bounds.X, bounds.Y, bounds.Width, bounds.Height)
            Else
                cBounds = New Rectangle(bounds.X, bounds.Y + (s * (bounds.Height / cell.subRowCount)), bounds.Width, bounds.Height / cell.subRowCount)
            End If
            Using backBrush As New SolidBrush(cell.backColor(s)), foreBrush As New SolidBrush(cell.foreColor(s))
                g.FillRectangle(backBrush, cBounds)
                g.DrawString(cell.stringValue(s), Font, _
                             foreBrush, _
                             cBounds, sf)
            End Using
        Next
        Using gridPen As New Pen(gridLinesColor_)
            g.DrawRectangle(gridPen, bounds)
        End Using
        sf.Dispose()
    End Sub

    Private Sub paintImageColumn(ByVal cell As FastGridCell, ByVal g As Graphics, ByVal bounds As Rectangle)
        ' An image column with no image still gets its outline drawn.
        If Not IsNothing(cell.cellImage) Then
            g.DrawImage(cell.cellImage, bounds)
        End If

        Using gridPen As New Pen(gridLinesColor_)
            g.DrawRectangle(gridPen, bounds)
        End Using
    End Sub

    Private Sub paintNumericUpDownColumn(ByVal cell As FastGridCell, ByVal g As Graphics, ByVal bounds As Rectangle)
        Dim sf As New StringFormat
        Dim arrowPts(2) As Point
        sf.LineAlignment = StringAlignment.Center
        sf.Alignment = StringAlignment.Near

        ' Up/down cells use only the colours of sub-row 0.
        Using backBrush As New SolidBrush(cell.backColor(0)), foreBrush As New SolidBrush(cell.foreColor(0))
            g.FillRectangle(backBrush, bounds)
            g.DrawString(FormatNumber(cell.numericUpDownValue, cell.column.numericUpDownDecimals), Font, _
                             foreBrush, _
                             bounds, sf)
        End Using
        sf.Dispose()

        ' Draws the down-pointing triangle in the lower half, about 10 pixels in from the right
        ' edge.
        arrowPts(0) = New Point(bounds.Right - 10, bounds.Bottom - ((bounds.Height / 2) - 1))
        arrowPts(1) = New Point(bounds.Right - 1, bounds.Bottom - ((bounds.Height / 2) - 1))
        arrowPts(2) = New Point(bounds.Right - 6, bounds.Bottom - 1)
        g.FillPolygon(Brushes.DarkGray, arrowPts)

        ' Draws the up-pointing triangle in the upper half.
        arrowPts(0) = New Point(bounds.Right - 1, bounds.Top + (bounds.Height / 2))
        arrowPts(1) = New Point(bounds.Right - 11, bounds.Top + (bounds.Height / 2))
        arrowPts(2) = New Point(bounds.Right - 6, bounds.Top + 1)
        g.FillPolygon(Brushes.DarkGray, arrowPts)

        Using gridPen As New Pen(gridLinesColor_)
            g.DrawRectangle(gridPen, bounds)
        End Using
        ' Stores the clickable arrow areas for GridPanel_MouseDown. For bounds at top 40, right
        ' 100 and height 20, incBounds is (89, 40, 12, 10) and decBounds is (89, 50, 12, 10).
        cell.incBounds = New Rectangle(bounds.Right - 11, bounds.Top, 12, bounds.Height / 2)
        cell.decBounds = New Rectangle(bounds.Right - 11, bounds.Top + (bounds.Height / 2), 12, bounds.Height / 2)
    End Sub

    ''' <summary>
    ''' Outlines a 5 by 5 block of red 50-pixel cells over the first five rows. Any exception, such
    ''' as having fewer than five rows, ends the drawing without logging.
    ''' </summary>
    Private Sub drawDesignGrid(ByVal g As Graphics)
        Try
            Dim bounds As Rectangle
            Dim r As Integer
            Dim c As Integer
            Dim left As Integer
            For r = 0 To 4
                left = 0
                For c = 0 To 4
                    bounds = New Rectangle(left, getRowTop(r), 50, rows(r).rowHeight)
                    g.DrawRectangle(Pens.Red, bounds)
                    left += 50
                Next
            Next
        Catch ex As Exception

        End Try
    End Sub

    Public Sub refreshGrid()
        ' Refresh repaints at once, which also rebuilds every stored cell rectangle and arrow
        ' area.
        GridPanel.Refresh()
        HeadersPanel.Refresh()
    End Sub

    Public Sub New()
        InitializeComponent()
        GridPanel.Left = 0
        GridPanel.Top = 0
        ' Starting at 1 pixel leaves room for the border, as addColumn adds each column's width to
        ' this.
        GridPanel.Width = 1
    End Sub

    Private Sub HeadersPanel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles HeadersPanel.Paint
        paintHeaders(e.Graphics)
    End Sub


    Private Sub Panel2_Scroll(ByVal sender As Object, _
                              ByVal e As System.Windows.Forms.ScrollEventArgs) _
                              Handles Panel2.Scroll
        HeadersPanel.Refresh()
    End Sub

    Private Sub Panel2_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel2.SizeChanged
        ' A resize can change the scroll offset, and the headers depend on that offset.
        HeadersPanel.Refresh()
    End Sub
End Class
