' Two custom DataGridView cells draw per-runner data taken from the owning StandardGrid's
' betfairTabPage: one shows horse notes, the other shows tote dividends. A small timer subclass
' carries tooltip details. For each cell, updateDisplay maps the grid row to a data index, caches
' the current values and invalidates the cell only when something has changed. Paint then draws
' from those cached fields, so updateDisplay must run first for the cell to show fresh data. Both
' Paint overrides swallow every exception.
Imports Utilities

''' <summary>
''' Shows only the first line of a runner's notes, centred on a white background.
''' </summary>
Class horseNotesCell
    Inherits DataGridViewTextBoxCell
    ''' <summary>
    ''' Holds the notes cut at the first carriage return; prevNotes keeps the last shown value so
    ''' repaints happen only on change.
    ''' </summary>
    Private notes As String
    Private prevNotes As String

    Sub New()
    End Sub

    Public Sub updateDisplay(rowIndex As Integer)
        Dim tb As betfairTabPage = DirectCast(DataGridView, StandardGrid).tb
        Dim ourIndex As Integer
        ' With sort order 0, grid rows line up with data indexes; otherwise the sorted view's
        ' "index" column gives the data index, and Val turns non-numeric text into 0.
        If tb.gridSortOrder.SelectedIndex = 0 Then
            ourIndex = rowIndex
        Else
            ourIndex = CInt(Val(tb.BetsData.DefaultView.Item(rowIndex)("index").ToString))
        End If
        notes = tb.horseNotesText(ourIndex)
        ' InStr is 1-based and returns 0 when absent: "Good\rGoing" gives p = 5, so Mid keeps
        ' "Good"; a leading carriage return gives p = 1 and an empty string.
        Dim p As Integer = InStr(notes, vbCr)
        If p Then
            notes = Mid(notes, 1, p - 1)
        End If
        ' VB string comparison treats Nothing as empty, so an empty first value causes no repaint.
        If notes <> prevNotes Then
            DataGridView.InvalidateCell(Me)
        End If
        prevNotes = notes
    End Sub

    ''' <summary>
    ''' Ignores value and formattedValue and draws the cached notes instead; any exception just ends
    ''' painting.
    ''' </summary>
    Protected Overrides Sub Paint(graphics As Graphics, clipBounds As Rectangle, cellBounds As Rectangle, rowIndex As Integer, cellState As DataGridViewElementStates, value As Object, formattedValue As Object, errorText As String, cellStyle As DataGridViewCellStyle, advancedBorderStyle As DataGridViewAdvancedBorderStyle, paintParts As DataGridViewPaintParts)
        Try
            Dim tb As betfairTabPage = DirectCast(DataGridView, StandardGrid).tb
            Dim backBrush As Brush = Brushes.White

            graphics.FillRectangle(backBrush, cellBounds)

            Using f As New StringFormat, fnt As New Font("Arial", 10), gridPen As New Pen(DataGridView.GridColor)
                f.Alignment = StringAlignment.Center
                f.LineAlignment = StringAlignment.Center

                graphics.DrawString(notes, fnt, Brushes.Black, cellBounds, f)

                graphics.DrawRectangle(gridPen, cellBounds)
            End Using
        Catch ex As Exception
        End Try
    End Sub
End Class

''' <summary>
''' Splits the cell into three equal panels: the dividend, then two settled dividends, each coloured
''' by its own status.
''' </summary>
Class toteDividendCell
    Inherits DataGridViewTextBoxCell
    Private dividend As Decimal
    Private prevDividend As String

    Private dividend1 As Decimal
    Private prevDividend1 As Decimal
    ''' <summary>
    ''' Status codes 0 to 3 pick the colours of the middle panel; dividendStatus2 does the same for
    ''' the right panel.
    ''' </summary>
    Private dividendStatus As Decimal
    Private prevDividendStatus As Decimal

    Private dividend2 As Decimal
    Private prevDividend2 As Decimal
    Private dividendStatus2 As Byte
    Private prevDividendStatus2 As Byte

    Sub New()
    End Sub

    Public Sub updateDisplay(rowIndex As Integer)
        Dim tb As betfairTabPage = DirectCast(DataGridView, StandardGrid).tb
        Dim ourIndex As Integer
        If tb.gridSortOrder.SelectedIndex = 0 Then
            ourIndex = rowIndex
        Else
            ourIndex = CInt(Val(tb.BetsData.DefaultView.Item(rowIndex)("index").ToString))
        End If
        dividend = tb.toteDividend(ourIndex)
        dividend1 = tb.toteDividend1(ourIndex)
        dividend2 = tb.toteDividend2(ourIndex)
        dividendStatus = tb.toteDividendStatus(ourIndex)
        dividendStatus2 = tb.toteDividendStatus2(ourIndex)
        If dividend <> prevDividend Or dividend1 <> prevDividend1 Or dividendStatus <> prevDividendStatus Or dividend2 <> prevDividend2 Or dividendStatus2 <> prevDividendStatus2 Then
            DataGridView.InvalidateCell(Me)
        End If
        prevDividend = CStr(dividend)
        prevDividend1 = dividend1
        prevDividendStatus = dividendStatus
        prevDividend2 = dividend2
        prevDividendStatus2 = dividendStatus2
    End Sub

    Protected Overrides Sub Paint(graphics As Graphics, clipBounds As Rectangle, cellBounds As Rectangle, rowIndex As Integer, cellState As DataGridViewElementStates, value As Object, formattedValue As Object, errorText As String, cellStyle As DataGridViewCellStyle, advancedBorderStyle As DataGridViewAdvancedBorderStyle, paintParts As DataGridViewPaintParts)
        Try
            Dim tb As betfairTabPage = DirectCast(DataGridView, StandardGrid).tb
            Dim backBrush As SolidBrush = Brushes.White
            Dim foreBrush As SolidBrush = Brushes.Black
            Dim backBrush2 As SolidBrush = Brushes.White
            Dim foreBrush2 As SolidBrush = Brushes.Black
            ' Paint works out the data index again here because the highlight lists below are
            ' keyed by data index, not grid row.
            Dim ourIndex As Integer = rowIndex
            If tb.gridSortOrder.SelectedIndex <> 0 Then ourIndex = CInt(Val(tb.BetsData.DefaultView.Item(rowIndex)("index").ToString))

            ' Panel width is a third of the cell, rounded: width 100 gives 33, so the panels start
            ' at X, X+33 and X+66.
            Dim r As Rectangle = New Rectangle(cellBounds.X, cellBounds.Y, CInt(cellBounds.Width / 3), cellBounds.Height)
            Dim r1 As Rectangle = New Rectangle(r.Right, r.Y, r.Width, r.Height)
            Dim r2 As Rectangle = New Rectangle(r1.Right, r.Y, r.Width, r.Height)
            graphics.FillRectangle(Brushes.White, r)

            Select Case dividendStatus
                Case 0 ' non winner window open
                    backBrush = Brushes.White
                    foreBrush = Brushes.Black
                Case 1 ' winner window open
                    backBrush = Brushes.PaleGreen
                    foreBrush = Brushes.Black
                Case 2, 3 ' winner settled
                    backBrush = Brushes.Pink

                    ' Later checks override earlier ones, so place rankings win over win rankings:
                    ' a runner first in the win list but second in the place list ends up orange.
                    If tb.sortedDividends.Count > 0 AndAlso tb.sortedDividends(0).oddsIndex = ourIndex Then backBrush = Brushes.Red
                    If tb.sortedDividends.Count > 1 AndAlso tb.sortedDividends(1).oddsIndex = ourIndex Then backBrush = Brushes.Orange
                    If tb.sortedDividendsPlace.Count > 0 AndAlso tb.sortedDividendsPlace(0).oddsIndex = ourIndex Then backBrush = Brushes.Red
                    If tb.sortedDividendsPlace.Count > 1 AndAlso tb.sortedDividendsPlace(1).oddsIndex = ourIndex Then backBrush = Brushes.Orange

                    ' Settled status 2 gets white text and status 3 gets blue, over whichever
                    ' background was chosen.
                    If dividendStatus = 2 Then
                        foreBrush = Brushes.White
                    Else
                        foreBrush = Brushes.Blue
                    End If

            End Select
            graphics.FillRectangle(backBrush, r1)
            ' The same colouring rules apply to the right panel, using the second set of status
            ' and sorted lists.
            Select Case dividendStatus2
                Case 0 ' non winner window open
                    backBrush2 = Brushes.White
                    foreBrush2 = Brushes.Black
                Case 1 ' winner window open
                    backBrush2 = Brushes.PaleGreen
                    foreBrush2 = Brushes.Black
                Case 2, 3 ' winner settled
                    backBrush2 = Brushes.Pink

                    If tb.sortedDividends2.Count > 0 AndAlso tb.sortedDividends2(0).oddsIndex = ourIndex Then backBrush2 = Brushes.Red
                    If tb.sortedDividends2.Count > 1 AndAlso tb.sortedDividends2(1).oddsIndex = ourIndex Then backBrush2 = Brushes.Orange
                    If tb.sortedDividendsPlace2.Count > 0 AndAlso tb.sortedDividendsPlace2(0).oddsIndex = ourIndex Then backBrush2 = Brushes.Red
                    If tb.sortedDividendsPlace2.Count > 1 AndAlso tb.sortedDividendsPlace2(1).oddsIndex = ourIndex Then backBrush2 = Brushes.Orange

                    If dividendStatus2 = 2 Then
                        foreBrush2 = Brushes.White
                    Else
                        foreBrush2 = Brushes.Blue
                    End If

            End Select
            graphics.FillRectangle(backBrush2, r2)

            Using f As New StringFormat, fnt As New Font("Arial", 10), gridPen As New Pen(DataGridView.GridColor)
                f.Alignment = StringAlignment.Center
                f.LineAlignment = StringAlignment.Center

                ' The left panel always shows the dividend to two decimals, in black.
                graphics.DrawString(FormatNumber(dividend, 2), fnt, Brushes.Black, r, f)
                ' The second and third values are drawn only once settled (status 2 or 3); while a
                ' window is open the panel shows only its colour.
                If dividendStatus = 2 Or dividendStatus = 3 Then
                    graphics.DrawString(FormatNumber(dividend1, 3), fnt, foreBrush, r1, f)
                End If
                If dividendStatus2 = 2 Or dividendStatus2 = 3 Then
                    graphics.DrawString(FormatNumber(dividend2, 3), fnt, foreBrush2, r2, f)
                End If
                ' Borders are drawn last so they sit over each panel's fill.
                graphics.DrawRectangle(gridPen, r)
                graphics.DrawRectangle(gridPen, r1)
                graphics.DrawRectangle(gridPen, r2)
            End Using
        Catch ex As Exception
        End Try
    End Sub

End Class

''' <summary>
''' A System.Timers.Timer that carries a cell's row, column and tooltip text. Its Elapsed event runs
''' on a pool thread unless SynchronizingObject is set, so handlers must marshal any control access.
''' </summary>
Public Class ToolTipTimer
    Inherits Timers.Timer
    Public row As Integer
    Public col As Integer
    Public infoText As String
End Class
