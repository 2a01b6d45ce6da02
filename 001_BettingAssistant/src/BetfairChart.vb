Public Class BetfairChart

    Public offerType() As Integer
    Public rowVisible() As Boolean
    Public suspendPainting As Boolean

    ''' <summary>
    ''' Cells are painted by hand: a zero value gives a blank white cell, and any exception is
    ''' swallowed, leaving the cell to the grid's default painting.
    ''' </summary>
    Private Sub PricesGrid_CellPainting(sender As Object, e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles PricesGrid.CellPainting
        Try

            '   setting suspendPainting to True skips the painting of all the cells - this is to avoid
            '   painting delays and redraws, while all rows are re-arranged when new data is loaded, or while columns are
            '   added and removed as a result of the depth settings being changed
            If suspendPainting Then
                e.Handled = True
                Exit Sub
            End If

            'first define my default box that I use to draw in
            Dim rect As Rectangle = e.CellBounds

            Using textFormat As New StringFormat()
            textFormat.Alignment = StringAlignment.Far

            'now format the Price column
            If PricesGrid.Columns(e.ColumnIndex).Name = "Price" And e.Value.ToString <> "Price" Then
                If e.Value <> 0 Then
                    ' offerType must have an entry for every row index. 0 paints white, 1 light
                    ' blue and 2 light pink; any other value leaves the background unpainted under
                    ' the text.
                    Select Case offerType(e.RowIndex)
                        Case 0
                            e.Graphics.FillRectangle(Brushes.White, rect)
                        Case 1
                            e.Graphics.FillRectangle(Brushes.LightBlue, rect)
                        Case 2
                            e.Graphics.FillRectangle(Brushes.LightPink, rect)
                    End Select
                    ' The price has no currency symbol and no right alignment, unlike the money
                    ' columns.
                    e.Graphics.DrawString(FormatNumber(e.Value), PricesGrid.Font, Brushes.Black, rect)
                Else
                    e.Graphics.FillRectangle(Brushes.White, rect)
                End If
                e.Graphics.DrawRectangle(Pens.Gray, e.CellBounds)
                e.Handled = True
            End If

            'now format the ToBack column
            'skip the value if this is the column header
            If PricesGrid.Columns(e.ColumnIndex).Name = "ToBack" And e.Value.ToString <> "To Back" Then
                If e.Value <> 0 Then
                    Select Case offerType(e.RowIndex)
                        Case 0
                            e.Graphics.FillRectangle(Brushes.White, rect)
                        Case 1
                            e.Graphics.FillRectangle(Brushes.LightBlue, rect)
                        Case 2
                            e.Graphics.FillRectangle(Brushes.LightPink, rect)
                    End Select
                    ' Money is rounded to whole units, so 12.6 shows as 13 after currencySymbol.
                    e.Graphics.DrawString(currencySymbol & FormatNumber(e.Value, 0), PricesGrid.Font, Brushes.Black, rect, textFormat)
                Else
                    e.Graphics.FillRectangle(Brushes.White, rect)
                End If
                e.Graphics.DrawRectangle(Pens.Gray, e.CellBounds)
                e.Handled = True
            End If

            'now format the ToLay column
            'skip the header if this is the column header
            If PricesGrid.Columns(e.ColumnIndex).Name = "ToLay" And e.Value.ToString <> "To Lay" Then
                If e.Value <> 0 Then
                    Select Case offerType(e.RowIndex)
                        Case 0
                            e.Graphics.FillRectangle(Brushes.White, rect)
                        Case 1
                            e.Graphics.FillRectangle(Brushes.LightBlue, rect)
                        Case 2
                            e.Graphics.FillRectangle(Brushes.LightPink, rect)
                    End Select
                    e.Graphics.DrawString(currencySymbol & FormatNumber(e.Value, 0), PricesGrid.Font, Brushes.Black, rect, textFormat)
                Else
                    e.Graphics.FillRectangle(Brushes.White, rect)
                End If
                e.Graphics.DrawRectangle(Pens.Gray, e.CellBounds)
                e.Handled = True
            End If

            'now format the Traded column
            'skip the header if this is the column header
            If PricesGrid.Columns(e.ColumnIndex).Name = "Traded" And e.Value.ToString <> "Traded" Then
                If e.Value <> 0 Then
                    ' Traded ignores offerType, so its cells are always white.
                    e.Graphics.FillRectangle(Brushes.White, rect)
                    e.Graphics.DrawString(currencySymbol & FormatNumber(e.Value, 0), PricesGrid.Font, Brushes.Black, rect, textFormat)
                Else
                    e.Graphics.FillRectangle(Brushes.White, rect)
                End If
                e.Handled = True
                e.Graphics.DrawRectangle(Pens.Gray, e.CellBounds)
            End If

            'now format the BackersStake column
            'skip the header if this is the column header
            If PricesGrid.Columns(e.ColumnIndex).Name = "BackersStake" And e.Value.ToString <> "SP Backers' Stake" Then
                If e.Value <> 0 Then
                    ' SP stake and liability take a fixed colour per column, not per row.
                    e.Graphics.FillRectangle(Brushes.LightBlue, rect)
                    e.Graphics.DrawString(currencySymbol & FormatNumber(e.Value, 0), PricesGrid.Font, Brushes.Black, rect, textFormat)
                Else
                    e.Graphics.FillRectangle(Brushes.White, rect)
                End If
                e.Handled = True
                e.Graphics.DrawRectangle(Pens.Gray, e.CellBounds)
            End If

            'now format the LayersLiability column
            'skip the header if this is the column header
            If PricesGrid.Columns(e.ColumnIndex).Name = "LayersLiability" And e.Value.ToString <> "SP Layers' Liability" Then
                If e.Value <> 0 Then
                    e.Graphics.FillRectangle(Brushes.LightPink, rect)
                    e.Graphics.DrawString(currencySymbol & FormatNumber(e.Value, 0), PricesGrid.Font, Brushes.Black, rect, textFormat)
                Else
                    e.Graphics.FillRectangle(Brushes.White, rect)
                End If
                e.Handled = True
                e.Graphics.DrawRectangle(Pens.Gray, e.CellBounds)
            End If
            End Using
            Exit Sub

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rows pair with rowVisible by index. Rows past its end keep their current visibility, and an
    ''' error stops the loop, leaving later rows unchanged.
    ''' </summary>
    Public Sub setRowVisibility()

        Try

            'prevent any current cell from being selected
            PricesGrid.CurrentCell = Nothing

            For r = 0 To rowVisible.Length - 1

                PricesGrid.Rows(r).Visible = rowVisible(r)

            Next

        Catch ex As Exception

        End Try

    End Sub

    Private Sub PricesGrid_DataError(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles PricesGrid.DataError
        ' This stops the grid's default error dialog; the error is only logged.
        e.ThrowException = False
        logDiagnostic(Nothing, e.Exception.ToString, Nothing)
    End Sub

    Private Sub BetfairChart_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The starting-price figures, the inverse-axis option and the delay notice are hidden.
        InverseAxis.Visible = False
        Label7.Visible = False

        Label6.Visible = False
        BFSPLabel.Visible = False

        PricesGrid.Columns("BackersStake").Visible = False
        PricesGrid.Columns("LayersLiability").Visible = False

    End Sub

End Class
