''' <summary>
''' Paints a back-stake cell from a cached copy of the table's "Back Stake" value rather than from
''' the cell's own value, so Paint has no text until updateDisplay has run. updateDisplay finds the
''' underlying BetsData row, refreshes the cache, repaints when the value changes and then raises
''' stakeChanged. The constructor leaves the cell editable.
''' </summary>
Class backStakeCell
    Inherits DataGridViewTextBoxCell

    Private stake As String
    Private prevStake As String

    Public Event stakeChanged()

    Public Sub updateDisplay(rowIndex As Integer)

        Dim i As Integer
        Dim tb = (CType(DataGridView, standardGrid)).tb
        ' Sort selection 0 means grid rows line up with BetsData rows; any other sort maps the
        ' displayed row back to the table through the view's "index" column.
        If tb.gridSortOrder.SelectedIndex = 0 Then
            i = rowIndex
        Else
            i = Val(tb.BetsData.DefaultView(rowIndex)("index").ToString())
        End If

        stake = CStr(tb.BetsData.Rows(i)("Back Stake"))
        If stake <> prevStake Then
            DataGridView.InvalidateCell(Me)
            ' VB compares Nothing as equal to "", so neither the first load (prevStake still
            ' Nothing) nor a change away from an empty stake raises stakeChanged, though both
            ' still repaint.
            If prevStake <> "" Then
                RaiseEvent stakeChanged()
            End If
        End If
        prevStake = stake

    End Sub

    Protected Overrides Sub Paint(graphics As Graphics, clipBounds As Rectangle, cellBounds As Rectangle, rowIndex As Integer, cellState As DataGridViewElementStates, value As Object, formattedValue As Object, errorText As String, cellStyle As DataGridViewCellStyle, advancedBorderStyle As DataGridViewAdvancedBorderStyle, paintParts As DataGridViewPaintParts)

        Try
            Using f As New Font("Arial", 8), s As New StringFormat, p As New Pen(DataGridView.GridColor)
                s.Alignment = StringAlignment.Center
                s.LineAlignment = StringAlignment.Center
                graphics.FillRectangle(Brushes.White, cellBounds)
                graphics.DrawString(stake, f, Brushes.Blue, cellBounds, s)
                graphics.DrawRectangle(p, cellBounds)
            End Using

        Catch ex As Exception

        End Try

    End Sub

    Public Sub New()
        MyBase.New()
        Me.ReadOnly = False
    End Sub

End Class
