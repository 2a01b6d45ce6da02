''' <summary>
''' Draws a small line chart of a row's price history on a black background, with one line for lay
''' prices and one for back prices in the colours from settings. Each history is a string of fixed
''' 7-character fields decoded by getVal. The highest price across both strings picks the vertical
''' scale, and each field becomes one point, with the points spaced a fixed step apart from the left
''' edge.
''' </summary>
Class priceHistoryCell
    Inherits DataGridViewTextBoxCell

    Protected Overrides Sub Paint(graphics As Graphics, clipBounds As Rectangle, cellBounds As Rectangle, rowIndex As Integer, cellState As DataGridViewElementStates, value As Object, formattedValue As Object, errorText As String, cellStyle As DataGridViewCellStyle, advancedBorderStyle As DataGridViewAdvancedBorderStyle, paintParts As DataGridViewPaintParts)

        Try
            Dim i, x As Integer, vx As Decimal, xx As Integer
            Dim tb As betfairTabPage = (CType(DataGridView, standardGrid)).tb
            Dim bPrices As String, lPrices As String

            graphics.FillRectangle(Brushes.Black, cellBounds)

            ' Under a sort, this cell reads the columns straight from the sorted DefaultView row
            ' rather than going through the "index" column.
            If tb.gridSortOrder.SelectedIndex = 0 Then
                bPrices = tb.BetsData.Rows(rowIndex)("BackPrices").ToString
                lPrices = tb.BetsData.Rows(rowIndex)("LayPrices").ToString
            Else
                bPrices = tb.BetsData.DefaultView(rowIndex)("BackPrices").ToString
                lPrices = tb.BetsData.DefaultView(rowIndex)("LayPrices").ToString
            End If

            Dim highestPrice As Decimal = 0
            Dim barHt As Decimal

            i = Len(bPrices) / 7
            ' A series is only used if it has more than one field, which matches the two points
            ' DrawLines needs.
            If i > 1 Then
                For x = 0 To i - 1
                    vx = getVal(Mid(bPrices, x * 7 + 1, 7))
                    If highestPrice < vx Then highestPrice = vx
                Next
            End If

            i = Len(lPrices) / 7
            If i > 1 Then
                For x = 0 To i - 1
                    vx = getVal(Mid(lPrices, x * 7 + 1, 7))
                    If highestPrice < vx Then highestPrice = vx
                Next
            End If

            ' The horizontal step per point is the width integer-divided by 99. A 198-pixel cell
            ' gives 2 pixels; a cell narrower than 99 pixels gives 0, stacking every point on the
            ' left edge.
            Dim n As Integer = (cellBounds.Width) \ 99
            ' barHt is pixels per price unit. For example, height 30 and a top price of 4 give
            ' barHt 6, placing price 4 at 24 pixels up. A top price of 0, of 1000 or more, or
            ' between 0 and 1 (which matches no case) leaves barHt at 0, flattening both lines
            ' onto the bottom edge.
            Select Case highestPrice
                Case Is = 0
                    barHt = 0
                Case Is >= 1000
                    barHt = 0
                Case Is >= 100
                    barHt = cellBounds.Height / 1000
                Case Is >= 20
                    barHt = cellBounds.Height / 100
                Case Is >= 10
                    barHt = cellBounds.Height / 20
                Case Is >= 5
                    barHt = cellBounds.Height / 10
                Case Is >= 3
                    barHt = cellBounds.Height / 5
                Case Is >= 1
                    barHt = cellBounds.Height / 3
            End Select

            Using lPen As New Pen(My.Settings.layOddsColor)
            i = Len(lPrices) / 7
            If i > 1 Then
                Dim l_points(i - 1) As Point

                xx = 0
                For x = 0 To i - 1
                    l_points(x).X = cellBounds.Left + xx
                    ' Y is measured up from the bottom edge because screen Y grows downward.
                    l_points(x).Y = cellBounds.Bottom -
                        barHt * getVal(Mid(lPrices, x * 7 + 1, 7))
                    xx += n
                Next
                graphics.DrawLines(lPen, l_points)
            End If
            End Using

            Using bPen As New Pen(My.Settings.backOddsColor)
            i = Len(bPrices) / 7
            If i > 1 Then
                Dim b_points(i - 1) As Point

                xx = 0
                For x = 0 To i - 1
                    b_points(x).X = cellBounds.Left + xx
                    b_points(x).Y = cellBounds.Bottom -
                        barHt * getVal(Mid(bPrices, x * 7 + 1, 7))
                    xx += n
                Next
                graphics.DrawLines(bPen, b_points)
            End If
            End Using

            Using gridPen As New Pen(DataGridView.GridColor)
                graphics.DrawRectangle(gridPen, cellBounds)
            End Using

        Catch ex As Exception

        End Try

    End Sub

End Class
