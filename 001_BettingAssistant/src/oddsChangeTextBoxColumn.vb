''' <summary>
''' Draws each cell's text in 8-point Wingdings on light grey. The text is cut to the number of
''' characters that fit the cell width, measured from the width of one glyph. The font is created
''' and disposed on every paint, and in-place editing is disabled.
''' </summary>
Public Class oddsChangeTextBoxColumn
    Inherits DataGridTextBoxColumn

    Protected Overrides Sub Paint(ByVal graph As Graphics, ByVal rectbounds As Rectangle, ByVal curmngrSrc As CurrencyManager, ByVal RowNumber As Integer, ByVal ForeColorBrush As Brush, ByVal BackColorBrush As Brush, ByVal AlignmentRight As Boolean)

        Dim fnt As Font = New Font("Wingdings", 8)
        BackColorBrush = Brushes.LightGray
        ForeColorBrush = Brushes.Black

        Try
            Dim tl As Int32 = Fix(Math.Ceiling(graph.MeasureString("c", fnt, 20, System.Drawing.StringFormat.GenericTypographic).Width))

            Dim columnValue As String = GetColumnValueAtRow(curmngrSrc, RowNumber).ToString 'the element in datagrid you are trying to fill
            ' Example: a cell 50 wide with a glyph width of 9 gives 50 \ 9 = 5 characters, or
            ' fewer if the value is shorter.
            Dim dlen As Integer = Math.Min(columnValue.Length, rectbounds.Width \ tl)

            graph.FillRectangle(BackColorBrush, rectbounds)
            graph.DrawString(columnValue.Substring(0, dlen), fnt, ForeColorBrush, CSng(rectbounds.X), CSng(rectbounds.Y + 2))
        Catch ex As Exception

        Finally
            fnt.Dispose()
        End Try
    End Sub

    Protected Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As Rectangle, _
       ByVal [readOnly] As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
        'n/a
    End Sub

End Class
