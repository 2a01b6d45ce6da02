' Paints a ladder grid cell as a white box with vertical bars, one for each recorded movement at
' that row's price, and then outlines it in the grid colour. Bars are placed from the right edge
' leftward and stop when the cell runs out of room. The cell draws bars only when the tab page's
' priceMoves contains the grid's selecId. priceMovesArrayList builds a table that maps each price,
' formatted to two decimals, to the positions of its items counted back from the last.
Imports System.Drawing.Drawing2D

Class ladderLastPriceMatchedChartColumn
    Inherits DataGridViewTextBoxCell

    Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, _
            ByVal rowIndex As Integer, ByVal cellState As DataGridViewElementStates, ByVal value As Object, _
            ByVal formattedValue As Object, ByVal errorText As String, _
            ByVal cellStyle As DataGridViewCellStyle, _
            ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, _
            ByVal paintParts As DataGridViewPaintParts)

        Try
            Dim grd As myLadderGrid = CType(Me.DataGridView, myLadderGrid)
            Dim f As New StringFormat
            Dim dt As DataTable = grd.ladderData
            Dim tb As betfairTabPage = grd.tb
            ' The value comes from the grid's ladderData table, looked up by row index and this
            ' column's name, not from the cell itself.
            Dim lpc As LevelProfitCellValue = CType(dt.Rows(rowIndex).Item(Me.DataGridView.Columns(Me.ColumnIndex).Name), LevelProfitCellValue)

            Dim lineWidth As Integer = My.Settings.ladderLastPriceChartLineWidth

            f.Alignment = StringAlignment.Center
            f.LineAlignment = StringAlignment.Center

            graphics.SmoothingMode = SmoothingMode.HighSpeed ' else lines anti-alias
            graphics.PixelOffsetMode = PixelOffsetMode.HighSpeed ' snap to pixel

            Dim fontBrush As SolidBrush = CType(System.Drawing.Brushes.Black, SolidBrush)

            If getVal(lpc.levelProfit) > 0 Then
                fontBrush = CType(System.Drawing.Brushes.Green, SolidBrush)
            End If

            If getVal(lpc.levelProfit) < 0 Then
                fontBrush = CType(System.Drawing.Brushes.Red, SolidBrush)
            End If

            ' The whole cell is filled white before any bar or outline is drawn over it.
            graphics.FillRectangle(System.Drawing.Brushes.White, cellBounds)

            If tb.priceMoves.Contains(grd.selecId) Then
                Dim x As Integer

                Dim linePen1 As Pen = New Pen(Color.Black, lineWidth)
                Dim linePen2 As Pen = New Pen(Color.Green, lineWidth)
                Dim linePen3 As Pen = New Pen(Color.Red, lineWidth)

                Dim i As Integer
                ' The price is formatted with the same "0.00" pattern updateHistory uses for its
                ' keys, so 2.5 becomes "2.50".
                Dim price As String = Format(dt.Rows(rowIndex).Item("price"), "0.00")

                If grd.priceHistory.ContainsKey(price) Then

                    Dim movementArray As ArrayList = CType(grd.priceHistory.Item(price), ArrayList)

                    If movementArray.Count <> 0 Then

                        ' Entries are walked from last to first, and each bar sits ofs+1 line
                        ' widths in from the right edge: with Right 100 and lineWidth 2, ofs 0
                        ' gives x 98 and ofs 3 gives x 92.
                        For i = movementArray.Count - 1 To 0 Step -1
                            Dim ofs As Integer = movementArray(i).offset
                            x = cellBounds.Right - (ofs * lineWidth) - lineWidth

                            ' Drawing ends at the first bar that would start inside the leftmost
                            ' line width; with Left 0 and lineWidth 2, any x below 1 stops the
                            ' loop.
                            If x < cellBounds.Left + (lineWidth - 1) Then
                                Exit For
                            End If
                            graphics.DrawLine(linePen1, x, cellBounds.Top + 1, x, cellBounds.Bottom)
                            ' Direction 0 adds a green tick over the top few pixels, and any other
                            ' value adds a red tick at the bottom.
                            If movementArray(i).direction = 0 Then
                                graphics.DrawLine(linePen2, x, cellBounds.Top + 1, x, cellBounds.Top + 6)
                            Else
                                graphics.DrawLine(linePen3, x, cellBounds.Bottom - 1, x, cellBounds.Bottom - 6)
                            End If
                        Next

                    End If

                End If

                linePen1.Dispose()
                linePen2.Dispose()
                linePen3.Dispose()

            End If

            ' The outline is drawn last, so it stays on top of the bars.
            Using gridPen As New Pen(Me.DataGridView.GridColor)
                graphics.DrawRectangle(gridPen, cellBounds)
            End Using
        Catch ex As Exception

        End Try

    End Sub

End Class

''' <summary>
''' Holds a price, a direction byte and an integer offset, all set once by the constructor.
''' </summary>
Class PriceMovement

    Public price As Decimal
    Public direction As Byte
    Public offset As Integer

    Public Sub New(price_ As Decimal, direction_ As Byte, offset_ As Integer)
        price = price_
        direction = direction_
        offset = offset_
    End Sub

End Class

''' <summary>
''' The setter writes the level profit text only when it differs from the stored text.
''' </summary>
Class LevelProfitCellValue

    Public levelProfit_ As String = ""
    Public priceMoves As New ArrayList

    Public Property levelProfit As String
        Get
            Return levelProfit_
        End Get
        Set(value As String)
            If levelProfit_ <> value Then
                levelProfit_ = value
            End If
        End Set
    End Property

End Class

''' <summary>
''' The price-keyed history table is rebuilt only when updateHistory runs.
''' </summary>
Class priceMovesArrayList
    Inherits ArrayList

    Public history As New Hashtable

    ''' <summary>
    ''' Rebuilds history from scratch. Scanning from the last item, c counts 0, 1, 2 and so on, and
    ''' each price key collects those counts. For example, items priced 2.50, 2.52, 2.50 in list
    ''' order give "2.50" → [0, 2] and "2.52" → [1].
    ''' </summary>
    Public Sub updateHistory()
        history.Clear()
        Dim i As Integer
        Dim c As Integer = 0
        For i = Me.Count - 1 To 0 Step -1
            Dim x As String = Format(CType(Me(i), PriceMovement).price, "0.00")
            If history.ContainsKey(x) = False Then
                history.Add(x, New ArrayList)
            End If
            CType(history.Item(x), ArrayList).Add(c)
            c = c + 1
        Next
    End Sub

End Class
