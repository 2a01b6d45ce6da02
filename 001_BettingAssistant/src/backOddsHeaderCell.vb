''' <summary>
''' Column header cell that shows the back-side book percentage held by the owning betfairTabPage.
''' updateDisplay copies backBookPerc into a field and invalidates the header only when the value
''' changed since the last call. Paint lets the base class draw the background and border, then
''' writes the stored value followed by a percent sign.
''' </summary>
Class backOddsHeaderCell
    Inherits DataGridViewColumnHeaderCell

    ''' <summary>
    ''' Holds the last value copied from the tab page. It starts at 0, which Paint treats as nothing
    ''' to show.
    ''' </summary>
    Dim bookPerc As Decimal
    Dim prevBookPerc As Decimal

    Sub updateDisplay()

        Dim frm As betfairTabPage = CType(Me.DataGridView, StandardGrid).tb

        bookPerc = frm.backBookPerc
        If bookPerc <> prevBookPerc Then
            Me.DataGridView.InvalidateCell(Me)
        End If
        prevBookPerc = bookPerc

    End Sub

    Protected Overrides Sub Paint(
                                ByVal graphics As System.Drawing.Graphics,
                                ByVal clipBounds As System.Drawing.Rectangle,
                                ByVal cellBounds As System.Drawing.Rectangle,
                                ByVal rowIndex As Integer,
                                ByVal dataGridViewElementState As DataGridViewElementStates,
                                ByVal value As Object,
                                ByVal formattedValue As Object,
                                ByVal errorText As String,
                                ByVal cellStyle As DataGridViewCellStyle,
                                ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle,
                                ByVal paintParts As DataGridViewPaintParts)

        Try

            Using font As New Font("Arial", 8), s As New StringFormat()
            ' The text band starts 2 px below the top and is 5 px shorter than the cell. For
            ' example, a 22 px header gives a 17 px band starting at Y+2.
            Dim r1 As New Rectangle(cellBounds.X, cellBounds.Y + 2, cellBounds.Width - 1, cellBounds.Height - 5)
            Dim r2 As New Rectangle(r1.X - 1, r1.Top - 1, r1.Width + 1, r1.Height + 1)
            s.Alignment = StringAlignment.Center
            s.LineAlignment = StringAlignment.Center

            'Erase cell's background.
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex,
                         dataGridViewElementState, value, formattedValue,
                         errorText, cellStyle, advancedBorderStyle,
                         DataGridViewPaintParts.Background Or DataGridViewPaintParts.Border)

            ' Only Background and Border are requested from the base paint, so the header's own
            ' caption is not drawn. A zero percentage leaves the header blank; otherwise a value
            ' such as 101.5 is drawn as "101.5%".
            If bookPerc <> 0 Then
                graphics.DrawString(bookPerc & "%", font, Brushes.Black, r1, s)
            End If
            End Using

        Catch ex As Exception

        End Try

    End Sub

End Class
