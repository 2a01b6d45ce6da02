''' <summary>
''' Shows a selection's average price in a grid cell. updateDisplay maps the displayed row to a
''' BetsData row and looks up the price by that row's selectionId in the tab page's averagePrices
''' table. It requests a repaint only when the text differs from the previous call. Paint draws the
''' stored text, so the cell shows nothing until updateDisplay has run.
''' </summary>
Class avgLastPriceCell
    Inherits DataGridViewTextBoxCell

    ''' <summary>
    ''' Holds the text from the last successful lookup; Paint draws this and ignores the cell's
    ''' Value.
    ''' </summary>
    Dim lastPrice As String
    Dim prevLastPrice As String

    Sub updateDisplay(rowIndex As Integer)

        Try
            Dim frm As betfairTabPage = CType(Me.DataGridView, StandardGrid).tb
            Dim i As Integer
            ' Sort index 0 means grid rows line up with BetsData rows. Any other sort goes through
            ' the view's "index" column, so display row 0 whose index is "3" reads
            ' BetsData.Rows(3).
            If frm.gridSortOrder.SelectedIndex = 0 Then
                i = rowIndex
            Else
                i = Val(frm.BetsData.DefaultView.Item(rowIndex)("index").ToString())
            End If

            ' If the row access or the lookup throws, the empty catch skips the rest of the
            ' method. Both fields keep their old values and no repaint is requested.
            lastPrice = frm.refreshPricesObj.exchAPI.averagePrices.Item(frm.BetsData.Rows(i)("selectionId").ToString)
            ' VB string comparison treats Nothing as an empty string, so a first lookup that
            ' returns "" does not cause a repaint.
            If lastPrice <> prevLastPrice Then
                Me.DataGridView.InvalidateCell(Me)
            End If
            prevLastPrice = lastPrice
        Catch ex As Exception

        End Try


    End Sub

    Protected Overrides Sub Paint(
                            ByVal graphics As System.Drawing.Graphics,
                            ByVal clipBounds As System.Drawing.Rectangle,
                            ByVal cellBounds As System.Drawing.Rectangle,
                            ByVal rowIndex As Integer,
                            ByVal cellState As DataGridViewElementStates,
                             ByVal value As Object,
                            ByVal formattedValue As Object,
                            ByVal errorText As String,
                             ByVal cellStyle As DataGridViewCellStyle,
                            ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle,
                             ByVal paintParts As DataGridViewPaintParts)

        Try

            ' FormatNumber with -1 digits uses the regional default number of decimals. The text
            ' is centred both ways over the whole cell.
            Using font As New Font("Arial", 8), s As New StringFormat()
            s.Alignment = StringAlignment.Center
            s.LineAlignment = StringAlignment.Center


            'Erase cell's background.
            graphics.FillRectangle(Brushes.White, cellBounds)

            'Draw text and border of cell.
            graphics.DrawString(FormatNumber(getVal(lastPrice), -1), font, Brushes.Black, cellBounds, s)
            Using gridPen As New Pen(Me.DataGridView.GridColor)
                graphics.DrawRectangle(gridPen, cellBounds)
            End Using
            End Using

        Catch ex As Exception

        End Try

    End Sub

End Class
