' Implements a grid control that holds rows of cells addressed by column name and draws them,
' mainly through the drawing helpers imported from FastGridXPanel, onto GridPanel, which sits
' inside the scrolling Panel2 beneath a separate HeadersPanel. Columns must be added before rows,
' because each new row is built from the current columns collection, and each column widens
' GridPanel. The cell setters change cell state and invalidate only the cell's last painted
' bounds, so just that area repaints. Painting works out every cell's rectangle, including
' vertically merged spans, and stores it on the cell; mouse handling then reuses those stored
' rectangles for clicks and up/down arrow hits.
Imports System.Math
Imports Betting_Assistant.FastGridXPanel
Public Class FastGridX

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


    ''' <summary>
    ''' Rows in display order, zero-based; each row's own rowHeight drives layout, hit testing and
    ''' gridHeight.
    ''' </summary>
    Private rows As New ArrayList
    ''' <summary>
    ''' Keyed by colName and indexed from 1, so loops below use c + 1 or run 1 To Count; adding a
    ''' duplicate name throws, which addColumn catches.
    ''' </summary>
    Public columns As New Collection
    Public rowHeight As Integer = 20
    Public headerHeight As Integer = 20
    Private gridLinesColor_ As Color = Color.Black
    Public defaultBackCol As Color = Color.White

    Public Event cellClicked(ByVal cell As FastGridXCell)
    Public Event numericUpDownValueChanged(ByVal cell As FastGridXCell)

    ReadOnly Property rowCount As Integer
        Get
            Return rows.Count
        End Get
    End Property

    ReadOnly Property colCount As Integer
        Get
            Return columns.Count
        End Get
    End Property

    ''' <summary>
    ''' Setting an equal color does nothing; a new color repaints both panels at once.
    ''' </summary>
    Public Property gridLinesColor As Color
        Get
            Return gridLinesColor_
        End Get
        Set(color As Color)
            If gridLinesColor_ <> color Then
                gridLinesColor_ = color
                refreshGrid()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Panel2 is moved up one pixel so its top edge overlaps the headers' bottom border, and it
    ''' takes the remaining control height; both panels then set up their native drawing.
    ''' </summary>
    Public Sub init()
        HeadersPanel.Font = New Font("Microsoft Sans Serif", 14)
        GridPanel.Font = New Font("Microsoft Sans Serif", 14)
        Panel2.Top = HeadersPanel.Bottom - 1
        Panel2.Height = Me.Height - HeadersPanel.Height
        Me.HeadersPanel.initDirectX()
        Me.GridPanel.initDirectX()
    End Sub


    ''' <summary>
    ''' The column's index is its position at add time. If the add throws, for example on a
    ''' duplicate colName, the widths are left unchanged and the error only goes to the debug
    ''' output.
    ''' </summary>
    Public Sub addColumn(ByVal colName As String, ByVal headerText As String, ByVal colWidth As Integer, ByVal subRowCount As Integer, ByVal colType As columnType, ByVal colAlignment As columnAlignment, ByVal headerBackColor As Color, ByVal headerForeColor As Color, Optional ByVal defaultImage As Image = Nothing, Optional ByVal numericUpDownMin As Decimal = 0, Optional ByVal numericUpDownMax As Decimal = 0, Optional ByVal numericUpDownIncrement As Decimal = 1, Optional ByVal numericUpDownDecimals As Byte = 0)
        Try
            columns.Add(New FastGridXColumn(colName, headerText, columns.Count, colWidth, subRowCount, colType, colAlignment, headerBackColor, headerForeColor, defaultImage, numericUpDownMin, numericUpDownMax, numericUpDownIncrement, numericUpDownDecimals), colName)
            GridPanel.Width += colWidth
            HeadersPanel.Width = GridPanel.Width

        Catch ex As Exception
            Debug.Print(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Example: three rows of height 20 give 61, so the last row's bottom line stays inside
    ''' GridPanel.
    ''' </summary>
    Private ReadOnly Property gridHeight As Integer
        Get
            Dim total As Integer = 0
            For i As Integer = 0 To rows.Count - 1
                total += rows(i).rowHeight
            Next
            ' Add 1 pixel to take the bottom border line into account
            Return total + 1
        End Get
    End Property

    ''' <summary>
    ''' After adding, GridPanel is resized to the new total height so Panel2 can scroll over it.
    ''' </summary>
    Public Sub addRows(ByVal nrRows As Integer)
        Try
            For i As Integer = 1 To nrRows
                rows.Add(New FastGridXRow(columns, Me))
            Next
            GridPanel.Height = gridHeight
            Refresh()
        Catch ex As Exception
            Debug.Print(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Passing a row that is not in the list leaves rows unchanged, but the height and repaint
    ''' still run.
    ''' </summary>
    Public Sub removeRow(ByVal row As FastGridXRow)
        rows.Remove(row)
        GridPanel.Height = gridHeight
        Refresh()
    End Sub

    Public Sub clearRows()
        rows.Clear()
        GridPanel.Height = gridHeight
        Refresh()
    End Sub

    ''' <summary>
    ''' Change is detected by comparing imageDesc, not the image, so a new image under the same
    ''' description is neither stored nor repainted.
    ''' </summary>
    Public Sub setCellImage(ByVal row As FastGridXRow, ByVal colName As String, ByVal img As Image, ByVal imageDesc As String)
        Dim cell As FastGridXCell = row.cells(colName)
        If cell.cellImageDesc <> imageDesc Then
            cell.cellImageDesc = imageDesc
            cell.cellImage = img
            GridPanel.Invalidate(cell.bounds)
        End If
    End Sub

    ''' <summary>
    ''' row is a zero-based index into rows, unlike the 1-based columns.
    ''' </summary>
    Public Function getCell(ByVal row As Integer, ByVal colName As String) As FastGridXCell
        Return rows(row).cells(colName)
    End Function

    ''' <summary>
    ''' Colors are stored every time, but only a change of value invalidates, so a color-only change
    ''' shows at the next repaint that covers the cell. String cells with zero-width bounds have not
    ''' been painted yet and need no invalidation. Image cells take only the colors here.
    ''' </summary>
    Public Sub setCellData(ByVal row As FastGridXRow, ByVal colName As String, ByVal subRow As Integer, ByVal value As String, ByVal backColor As Color, ByVal foreColor As Color, Optional ByVal numericUpDownValue As Decimal = 0)
        Dim cell As FastGridXCell = row.cells(colName)
        cell.foreColor(subRow) = foreColor
        cell.backColor(subRow) = backColor
        Select Case cell.cellType
            Case columnType.stringColumn
                If cell.stringValue(subRow) <> value Then
                    cell.stringValue(subRow) = value
                    If cell.bounds.Width <> 0 Then GridPanel.Invalidate(cell.bounds)
                End If
            Case columnType.numericUpDownColumn
                If cell.numericUpDownValue <> numericUpDownValue Then
                    cell.numericUpDownValue = numericUpDownValue
                    GridPanel.Invalidate(cell.bounds)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Only flags are stored; paintCells reads them later to merge a cell down over following rows
    ''' marked spanned.
    ''' </summary>
    Public Sub setRowSpan(ByVal row As FastGridXRow, ByVal colName As String, ByVal spanRows As Boolean, ByVal spanned As Boolean)
        Dim cell As FastGridXCell = row.cells(colName)
        cell.spanRows = spanRows
        cell.spanned = spanned
    End Sub

    ''' <summary>
    ''' The step is refused, not clamped, when it would pass the max. Example: value 4.5, increment
    ''' 1, max 5 leaves 4.5. With the default min and max of 0, no step is possible.
    ''' </summary>
    Private Sub incNumericUpDown(ByVal cell As FastGridXCell)
        If cell.numericUpDownValue + cell.column.numericUpDownIncrement <= cell.column.numericUpDownMax Then
            cell.numericUpDownValue += cell.column.numericUpDownIncrement
            GridPanel.Invalidate(cell.bounds)
            RaiseEvent numericUpDownValueChanged(cell)
        End If
    End Sub

    Private Sub decNumericUpDown(ByVal cell As FastGridXCell)
        If cell.numericUpDownValue - cell.column.numericUpDownIncrement >= cell.column.numericUpDownMin Then
            cell.numericUpDownValue -= cell.column.numericUpDownIncrement
            GridPanel.Invalidate(cell.bounds)
            RaiseEvent numericUpDownValueChanged(cell)
        End If
    End Sub

    Public Sub setCellRelatedObject(ByVal row As FastGridXRow, ByVal colName As String, ByVal relatedObject As Object)
        row.cells(colName).relatedObject = relatedObject
    End Sub

    ''' <summary>
    ''' Throws for an index outside 0 to rowCount - 1, as does getLastRow on an empty grid.
    ''' </summary>
    Public Function getRow(ByVal row As Integer) As FastGridXRow
        Return rows(row)
    End Function

    Public Function getLastRow() As FastGridXRow
        Return rows(rows.Count - 1)
    End Function

    ''' <summary>
    ''' Rows occupy [top, top + rowHeight - 1]. Example with heights of 20: y = 45 falls in 40 to 59
    ''' and gives 2. A y past every row gives the last index, which is -1 when there are no rows.
    ''' </summary>
    Private Function getRowAt(ByVal y As Integer) As Integer
        Dim totalHeight As Integer = 0
        For i As Integer = 0 To rowCount - 1
            If (y >= totalHeight) And (y <= (totalHeight + rows(i).rowHeight - 1)) Then
                Return i
            End If
            totalHeight += rows(i).rowHeight
        Next
        Return rowCount - 1
    End Function

    ''' <summary>
    ''' Sums the heights of the rows above; row 0 gives 0, and with heights of 20 row 2 gives 40.
    ''' </summary>
    Private Function getRowTop(ByVal row As Integer) As Integer
        Dim totalHeight As Integer = 0
        If row > 0 Then
            For i As Integer = 0 To row - 1
                totalHeight = totalHeight + rows(i).rowHeight
            Next
        End If
        Return totalHeight
    End Function

    ''' <summary>
    ''' Finds the column by summing widths; the edge test is inclusive, so a click exactly on a
    ''' boundary goes to the left column, and a click right of every column leaves colName empty and
    ''' raises nothing.
    ''' </summary>
    Private Sub GridPanel_MouseDown(sender As Object, e As MouseEventArgs) Handles GridPanel.MouseDown
        Dim totalWidth As Integer
        Dim colName As String = ""
        Dim cell As FastGridXCell
        Dim row As Integer = getRowAt(e.Y)
        totalWidth = 0
        For i As Integer = 1 To columns.Count
            If (e.X >= totalWidth) And (e.X <= (totalWidth + columns(i).colWidth)) Then
                colName = columns(i).colName
                Exit For
            End If
            totalWidth += columns(i).colWidth
        Next
        If colName <> "" And row >= 0 And row < rows.Count Then
            cell = rows(row).cells(colName)
            ' incBounds and decBounds are set during painting, so arrow hits work only on cells
            ' already drawn; a click elsewhere in the cell counts as a plain click.
            If cell.cellType = columnType.numericUpDownColumn Then
                If e.X >= cell.incBounds.Left And e.X <= cell.incBounds.Right And e.Y >= cell.incBounds.Top And e.Y <= cell.incBounds.Bottom Then
                    incNumericUpDown(cell)
                ElseIf e.X >= cell.decBounds.Left And e.X <= cell.decBounds.Right And e.Y >= cell.decBounds.Top And e.Y <= cell.decBounds.Bottom Then
                    decNumericUpDown(cell)
                Else
                    RaiseEvent cellClicked(cell)
                End If
            Else
                RaiseEvent cellClicked(cell)
            End If
        End If
    End Sub

    Private Sub GridPanel_Paint(sender As Object, e As PaintEventArgs) Handles GridPanel.Paint
        Dim bounds As Rectangle
        ' The native helper draws onto this panel's device context between beginDraw and endDraw.
        ' The context is released only after endDraw has finished. While it is held e.Graphics
        ' cannot draw, so the image and numeric cells draw through a Graphics on that context.
        Dim hdc As IntPtr = e.Graphics.GetHdc()
        bounds = GridPanel.ClientRectangle()
        bindDC(GridPanel.Handle(), hdc, bounds.X(), bounds.Y(), bounds.Width(), bounds.Height())
        beginDraw(GridPanel.Handle())
        Using hdcGraphics As Graphics = Graphics.FromHdc(hdc)
            paintCells(hdcGraphics, e.ClipRectangle)
        End Using
        endDraw(GridPanel.Handle())
        e.Graphics.ReleaseHdc(hdc)
    End Sub

    ''' <summary>
    ''' Each visited cell gets bounds stored even when paintCell then skips it as outside the clip,
    ''' keeping hit rectangles current. Drawing starts one pixel right and down, leaving room for
    ''' the outer border.
    ''' </summary>
    Private Sub paintCells(ByVal g As Graphics, ByVal clipRect As Rectangle)
        Dim r As Integer
        Dim c As Integer
        Dim endR As Integer
        Dim rowBounds As Rectangle
        Dim rowLeft As Integer
        Dim row As FastGridXRow
        Dim newBounds As Rectangle
        Dim colEndR As Integer
        Dim nextRow As Integer
        Dim cellHeight As Integer
        Dim prevRow As Integer
        Dim cell As FastGridXCell

        If (rowCount <= 0) Or (colCount <= 0) Then Exit Sub
        ' getRowAt clamps to the last row, so a clip below the last row still gives a valid range.
        r = getRowAt(clipRect.Top)
        endR = getRowAt(clipRect.Bottom - 2)
        For r = r To endR
            row = rows(r)
            rowLeft = 1
            For c = 0 To colCount - 1
                ' Plain cells take their own row's rectangle; a cell that starts or continues a
                ' span instead takes the whole merged rectangle.
                If (Not row.cells(c + 1).spanRows) And (Not row.cells(c + 1).spanned) Then
                    newBounds = New Rectangle(rowLeft, getRowTop(r) + 1, columns(c + 1).colWidth, row.rowHeight)
                Else
                    ' Walks up to the row whose cell has spanRows set, which starts the span.
                    colEndR = r
                    Do While (Not rows(colEndR).cells(c + 1).spanRows)
                        colEndR = colEndR - 1
                    Loop
                    ' Walks down over spanned cells and steps back if it stopped on one that is
                    ' not spanned. Example: row 3 starts a span and rows 4 and 5 are spanned, 10
                    ' rows: from r = 4 the walk stops at 6, steps back to 5, height is rows 3 to
                    ' 5, top is getRowTop(3) + 1.
                    nextRow = colEndR + 1
                    If nextRow < rowCount - 1 Then
                        Do While rows(nextRow).cells(c + 1).spanned And (nextRow < rowCount - 1)
                            nextRow = nextRow + 1
                        Loop
                        If Not rows(nextRow).cells(c + 1).spanned Then nextRow = nextRow - 1
                    Else
                        nextRow = rowCount - 1
                    End If
                    cellHeight = 0
                    For prevRow = colEndR To nextRow
                        cellHeight += rows(prevRow).rowHeight
                    Next
                    newBounds = New Rectangle(rowLeft, getRowTop(colEndR) + 1, columns(c + 1).colWidth, cellHeight)
                End If
                rows(r).cells(c + 1).bounds = newBounds
                paintCell(g, r, c, clipRect, newBounds)
                rowLeft += columns(c + 1).colWidth
            Next
        Next
    End Sub

    ''' <summary>
    ''' headerLeft follows Panel2's horizontal scroll so headers stay aligned with the grid columns.
    ''' The outer rectangle is drawn first and the fills are inset to keep it visible; the last
    ''' column is one pixel narrower so the right border survives. Text is drawn opaque black.
    ''' </summary>
    Private Sub paintHeaders(ByVal g As Graphics)
        Dim headerLeft As Integer
        Dim headerBounds As Rectangle
        Dim colBackColor As Color
        headerLeft = -Panel2.HorizontalScroll.Value() + 1
        drawRect(HeadersPanel.Handle(), headerLeft, 1, headerLeft + HeadersPanel.Width() - 2, HeadersPanel.Height() - 1, gridLinesColor_.R, gridLinesColor_.G, gridLinesColor_.B, gridLinesColor_.A)
        For c As Integer = 1 To colCount
            headerBounds = New Rectangle(headerLeft, 0, columns(c).colWidth, HeadersPanel.Height())
            colBackColor = columns(c).headerBackColor
            If c < colCount Then
                fillRect(HeadersPanel.Handle(), headerBounds.X(), headerBounds.Y() + 1, headerBounds.Width() - 1, headerBounds.Height() - 2, colBackColor.R, colBackColor.G, colBackColor.B, colBackColor.A)
            Else
                fillRect(HeadersPanel.Handle(), headerBounds.X(), headerBounds.Y() + 1, headerBounds.Width() - 2, headerBounds.Height() - 2, colBackColor.R, colBackColor.G, colBackColor.B, colBackColor.A)
            End If
            drawString(HeadersPanel.Handle(), HeadersPanel.fontCentre, columns(c).headerText(), headerBounds.X() + 1, headerBounds.Y() + 1, headerBounds.Width() - 1, headerBounds.Height() - 1, 0, 0, 0, 255)
            If c < colCount Then
                drawLine(HeadersPanel.Handle(), headerBounds.Right(), headerBounds.Top(), headerBounds.Right(), headerBounds.Bottom(), gridLinesColor_.R, gridLinesColor_.G, gridLinesColor_.B, gridLinesColor_.A)
            End If
            headerLeft += columns(c).colWidth
        Next
    End Sub

    ''' <summary>
    ''' Errors from one cell are printed and swallowed so the remaining cells still paint.
    ''' </summary>
    Private Sub paintCell(ByVal g As Graphics, ByVal r As Integer, ByVal c As Integer, ByVal clipRect As Rectangle, ByVal bounds As Rectangle)
        Try
            If (bounds.IntersectsWith(clipRect)) = True Then
                Dim cell As FastGridXCell = rows(r).cells(c + 1)
                drawCell(cell, g, bounds)
            End If
        Catch ex As Exception
            Debug.Print(ex.ToString)
        End Try

    End Sub

    Private Sub drawCell(ByVal cell As FastGridXCell, ByVal g As Graphics, ByVal bounds As Rectangle)
        ' When Panel2 scrolls, GridPanel.Left and Top go negative, so Abs gives the scrolled
        ' distance. This rectangle is the part of the grid currently visible inside Panel2.
        Dim visibleRect As New Rectangle(Abs(GridPanel.Left), Abs(GridPanel.Top), GridPanel.Width, Panel2.Height)
        If visibleRect.IntersectsWith(bounds) Then
            Select Case cell.cellType
                Case columnType.stringColumn
                    paintStringColumn(cell, g, bounds)
                Case columnType.imageColumn
                    paintImageColumn(cell, g, bounds)
                Case columnType.numericUpDownColumn
                    paintNumericUpDownColumn(cell, g, bounds)
            End Select
        End If
    End Sub


    ''' <summary>
    ''' Sub-rows split the cell height evenly; "/" divides in floating point and the result is
    ''' converted back to Integer. Example: height 40 and two sub-rows give sub-row 1 a top of Y +
    ''' 20 and height 20. Fills are one pixel short on the right and bottom so the border drawn
    ''' afterwards is not covered.
    ''' </summary>
    Private Sub paintStringColumn(ByVal cell As FastGridXCell, ByVal g As Graphics, ByVal bounds As Rectangle)
        Dim subBounds As Rectangle
        Dim align As StringFormat
        Dim fontAlignment As Integer

        align = New StringFormat
        Select Case cell.column.colAlignment
            Case columnAlignment.alignLeft
                fontAlignment = GridPanel.fontLeft
            Case columnAlignment.alignRight
                fontAlignment = GridPanel.fontRight
            Case columnAlignment.alignCentre
                fontAlignment = GridPanel.fontCentre
        End Select
        Dim backColor As Color
        For subRow As Integer = 0 To cell.subRowCount - 1
            If cell.subRowCount = 1 Then
                subBounds = New Rectangle(bounds.X, bounds.Y, bounds.Width, bounds.Height)
            Else
                subBounds = New Rectangle(bounds.X(), bounds.Y() + subRow * (bounds.Height / cell.subRowCount), bounds.Width, bounds.Height / cell.subRowCount)
            End If
            backColor = cell.backColor(subRow)
            fillRect(GridPanel.Handle(), subBounds.X(), subBounds.Y(), subBounds.Width - 1, subBounds.Height - 1, backColor.R, backColor.G, backColor.B, backColor.A)
            Dim foreColor As Color = cell.foreColor(subRow)
            ' A sub-row with no string gets only its background.
            If Not IsNothing(cell.stringValue(subRow)) Then
                drawString(GridPanel.Handle, fontAlignment, cell.stringValue(subRow), subBounds.X() + 1, subBounds.Y() + 1, subBounds.Width() - 2, subBounds.Height - 2, foreColor.R, foreColor.G, foreColor.B, foreColor.A)
            End If
        Next
        drawRect(GridPanel.Handle(), bounds.X(), bounds.Y(), bounds.Width(), bounds.Height(), gridLinesColor_.R, gridLinesColor_.G, gridLinesColor_.B, gridLinesColor_.A)
    End Sub


    ''' <summary>
    ''' These draw through the Graphics made on the bound context, not through the native helpers.
    ''' </summary>
    Private Sub paintImageColumn(ByVal cell As FastGridXCell, ByVal g As Graphics, ByVal bounds As Rectangle)
        If Not IsNothing(cell.cellImage) Then
            g.DrawImage(cell.cellImage, bounds)
        End If
        g.DrawRectangle(New Pen(gridLinesColor_), bounds)
    End Sub

    ''' <summary>
    ''' The value is drawn left-aligned and vertically centred with the control's Font. A down
    ''' triangle is drawn in the lower half and an up triangle in the upper half, next to the right
    ''' edge.
    ''' </summary>
    Private Sub paintNumericUpDownColumn(ByVal cell As FastGridXCell, ByVal g As Graphics, ByVal bounds As Rectangle)
        Dim alignment As New StringFormat
        Dim points(2) As Point
        alignment.LineAlignment = StringAlignment.Center
        alignment.Alignment = StringAlignment.Near
        g.FillRectangle(New SolidBrush(cell.backColor(0)), bounds)
        g.DrawString(FormatNumber(cell.numericUpDownValue, cell.column.numericUpDownDecimals), Me.Font, New SolidBrush(cell.foreColor(0)), bounds, alignment)
        points(0) = New Point(bounds.Right - 10, bounds.Bottom - (bounds.Height / 2 - 1))
        points(1) = New Point(bounds.Right - 1, bounds.Bottom - (bounds.Height / 2 - 1))
        points(2) = New Point(bounds.Right - 6, bounds.Bottom - 1)
        g.FillPolygon(Brushes.DarkGray, points)
        points(0) = New Point(bounds.Right - 1, bounds.Top + bounds.Height / 2)
        points(1) = New Point(bounds.Right - 11, bounds.Top + bounds.Height / 2)
        points(2) = New Point(bounds.Right - 6, bounds.Top + 1)
        g.FillPolygon(Brushes.DarkGray, points)
        g.DrawRectangle(New Pen(gridLinesColor_), bounds)
        ' Example: bounds 100 wide at X 0, Y 0, height 20 give incBounds from X 89, 12 wide, Y 0
        ' to 10 and decBounds Y 10 to 20, so a click at Y 10 matches increment first in
        ' GridPanel_MouseDown.
        cell.incBounds = New Rectangle(bounds.Right - 11, bounds.Top, 12, bounds.Height / 2)
        cell.decBounds = New Rectangle(bounds.Right - 11, bounds.Top + bounds.Height / 2, 12, bounds.Height / 2)
    End Sub


    Private Sub drawDesignGrid(ByVal g As Graphics)
        Dim rect As Rectangle
        Dim left As Integer
        Try
            For r As Integer = 0 To 4
                left = 0
                For c As Integer = 0 To 4
                    rect = New Rectangle(left, getRowTop(r), 50, rows(r).rowHeight)
                    g.DrawRectangle(Pens.Red, rect)
                    left += 50
                Next
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Repaints synchronously rather than waiting for invalidated areas.
    ''' </summary>
    Public Sub refreshGrid()
        HeadersPanel.Refresh()
        GridPanel.Refresh()
    End Sub

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        GridPanel.Left = 0
        GridPanel.Top = 0
        ' Width starts at zero so that after the addColumn calls it equals the sum of the column
        ' widths.
        GridPanel.Width = 0

    End Sub

    Private Sub HeadersPanel_Paint(sender As Object, e As PaintEventArgs) Handles HeadersPanel.Paint
        Dim bounds As Rectangle
        Dim hdc As IntPtr = e.Graphics.GetHdc()
        bounds = HeadersPanel.ClientRectangle()
        bindDC(HeadersPanel.Handle, hdc, bounds.X(), bounds.Y(), bounds.Width, bounds.Height)
        beginDraw(HeadersPanel.Handle)
        ' paintHeaders draws through the native helpers on the handle bound here, so the Graphics
        ' passed in is not used for drawing.
        paintHeaders(e.Graphics)
        endDraw(HeadersPanel.Handle)
        e.Graphics.ReleaseHdc(hdc)

    End Sub

    Private Sub Panel2_Scroll(sender As Object, e As ScrollEventArgs) Handles Panel2.Scroll
    End Sub

    Private Sub Panel2_SizeChanged(sender As Object, e As EventArgs) Handles Panel2.SizeChanged
    End Sub
End Class
