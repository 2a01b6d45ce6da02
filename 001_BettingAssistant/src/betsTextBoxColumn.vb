''' <summary>
''' Draws a read-only text column for the bets grid. It picks each cell's colours and text from the
''' column's mapping name and from the tab page stored in the owning grid's Tag. The header text and
''' the painting both read that tab page's market flags, so the grid's Tag must hold the tab page
''' before the grid paints. In binary markets the Type cells are relabelled Buy/Sell and the Profit
''' cell is split into two coloured halves worked out from the row's odds, stake and type. Other
''' markets get one vertically centred cell that is trimmed with an ellipsis.
''' </summary>
Public Class betsTextBoxColumn
    Inherits DataGridTextBoxColumn

    ''' <summary>
    ''' In line markets only the "Odds" header is swapped for the tab page's unit text. Every other
    ''' header, and every market that is not a line market, keeps the stored text.
    ''' </summary>
    Public Overrides Property HeaderText As String
        Get
            ' Any failure while reaching the tab page falls back to the stored header. For
            ' example, the column may not yet belong to a table style, or the grid may not be a
            ' myGrid.
            Try
                Dim tp As betfairTabPage = CType(DataGridTableStyle.DataGrid, myGrid).Tag

                If tp.lineMarket = False Then
                    Return MyBase.HeaderText
                Else
                    If MyBase.HeaderText = "Odds" Then
                        Return tp.lineMarketUnit
                    Else
                        Return MyBase.HeaderText
                    End If
                End If
            Catch ex As Exception
                Return MyBase.HeaderText
            End Try

        End Get
        Set(ByVal Value As String)
            MyBase.HeaderText = Value
        End Set

    End Property

    ''' <summary>
    ''' Because the brush parameters are passed ByVal, reassigning them only changes what this call
    ''' draws. Any exception is caught and ignored, so that cell is left unpainted.
    ''' </summary>
    Protected Overrides Sub Paint(ByVal graph As Graphics, ByVal rectbounds As Rectangle, ByVal curmngrSrc As CurrencyManager, ByVal RowNumber As Integer, ByVal ForeColorBrush As Brush, ByVal BackColorBrush As Brush, ByVal AlignmentRight As Boolean)
        Try
            Dim tb As DataTable
            Dim matchedProfit As Decimal
            Dim potentialLoss As Decimal
            Dim Price As Decimal
            Dim Stake As Decimal
            Dim Direction As String

            Dim dg As myGrid = DataGridTableStyle.DataGrid
            Dim bfTab As Betting_Assistant.betfairTabPage = dg.Tag

            ' While the grid has painting suspended, nothing is drawn for the cell.
            If dg.suspendPaint Then
                Exit Sub
            End If

            Dim columnValue As String
            tb = DataGridTableStyle.DataGrid.DataSource

            columnValue = GetColumnValueAtRow(curmngrSrc, RowNumber).ToString

            Select Case MappingName
                Case "Date/time"
                    If bfTab.binaryMarket Then
                        ' Binary markets show only the first 16 characters of the timestamp. Mid
                        ' returns the whole string when it is shorter than that.
                        columnValue = Mid(columnValue, 1, 16)
                    End If
                    BackColorBrush = Brushes.White
                    ForeColorBrush = Brushes.Black
                Case "Delete"
                    BackColorBrush = Brushes.Red
                    ForeColorBrush = Brushes.White
                Case "Matched"
                    If columnValue = "U" Then  'if state of bet unmatched, then set bg to light orange
                        BackColorBrush = Brushes.Orange
                        ForeColorBrush = Brushes.Black
                    End If
                    If columnValue = "F" Then
                        BackColorBrush = Brushes.LightGreen
                        ForeColorBrush = Brushes.Black
                    End If
                ' In binary markets the labels and colours are swapped: "B" is shown as "Sell" in
                ' pink and "L" as "Buy" in blue. The second test sees the rewritten text, and
                ' "Sell" never equals "L", so one value cannot match both branches.
                Case "Type"
                    If columnValue = "B" Then
                        If bfTab.binaryMarket = False Then
                            BackColorBrush = Brushes.LightBlue
                            ForeColorBrush = Brushes.Black
                        Else
                            BackColorBrush = Brushes.LightPink
                            ForeColorBrush = Brushes.Black
                            columnValue = "Sell"
                        End If
                    End If
                    If columnValue = "L" Then
                        If bfTab.binaryMarket = False Then
                            BackColorBrush = Brushes.LightPink
                            ForeColorBrush = Brushes.Black
                        Else
                            BackColorBrush = Brushes.LightBlue
                            ForeColorBrush = Brushes.Black
                            columnValue = "Buy"
                        End If
                    End If
                Case "Profit"
                    BackColorBrush = Brushes.White
                    ForeColorBrush = Brushes.Black
                    If bfTab.binaryMarket Then
                        ' RowNumber indexes the table's DefaultView here, which assumes the grid
                        ' lists rows in the same order as that view.
                        Price = getVal(tb.DefaultView(RowNumber).Item("odds").ToString)
                        Stake = getVal(tb.DefaultView(RowNumber).Item("stake").ToString)
                        Direction = tb.DefaultView(RowNumber).Item("Type").ToString

                        ' Example with odds 40 and stake 2. For "B", matchedProfit = 80 and
                        ' potentialLoss = -(60×2) = -120. For "L", potentialLoss = 120 and
                        ' matchedProfit = -80. Any other type leaves both at zero.
                        Select Case Direction
                            Case "B"
                                matchedProfit = Price * Stake
                                potentialLoss = -((100 - Price) * Stake)
                            Case "L"
                                potentialLoss = (100 - Price) * Stake
                                matchedProfit = -(Price * Stake)
                        End Select
                    End If
                Case "Ref"
                    ' Any reference that starts with "PENDING" is shown as just "PENDING",
                    ' whatever follows.
                    If Mid(columnValue, 1, 7) = "PENDING" Then
                        columnValue = "PENDING"
                    End If
                    BackColorBrush = Brushes.White
                    ForeColorBrush = Brushes.Black
                Case "Odds"
                    ' The displayed odds come from the row's "odds" field with two decimals, not
                    ' from the mapped column value.
                    columnValue = FormatNumber(getVal(tb.DefaultView(RowNumber).Item("odds").ToString), 2)
                    BackColorBrush = Brushes.White
                    ForeColorBrush = Brushes.Black
                Case Else
                    BackColorBrush = Brushes.White
                    ForeColorBrush = Brushes.Black
            End Select

            If bfTab.binaryMarket = False Then

                graph.FillRectangle(BackColorBrush, rectbounds)
                Using format As New StringFormat
                format.Alignment = StringAlignment.Near
                format.LineAlignment = StringAlignment.Center
                format.Trimming = StringTrimming.EllipsisCharacter
                format.FormatFlags = StringFormatFlags.LineLimit

                graph.DrawString(columnValue, dg.Font, ForeColorBrush, rectbounds, format)
                End Using

            Else

                ' In binary markets cells other than Profit are drawn without a StringFormat, so
                ' they are not trimmed or centred.
                If MappingName <> "Profit" Then

                    graph.FillRectangle(BackColorBrush, rectbounds)
                    graph.DrawString(columnValue, dg.Font, ForeColorBrush, rectbounds)


                Else
                    ' The cell is split into two halves. For a cell 80 wide at X, the left half
                    ' spans X to X+40 with the back colour and shows potentialLoss, and the right
                    ' half starts at X+40 with the lay colour and shows matchedProfit.
                    Dim sourceRect As New Rectangle(rectbounds.X, rectbounds.Y, CInt(rectbounds.Width / 2), rectbounds.Height)
                    Dim sourceRect2 As New Rectangle(CInt(rectbounds.X + (rectbounds.Width / 2)), rectbounds.Y, CInt(rectbounds.Width / 2), rectbounds.Height)
                    Using backBrush As New SolidBrush(My.Settings.backOddsColor), layBrush As New SolidBrush(My.Settings.layOddsColor), cellFont As New Font("Arial", 8)
                    graph.FillRectangle(backBrush, sourceRect)
                    graph.FillRectangle(layBrush, sourceRect2)

                    ' Each half's figure is drawn in red when it is negative and in black
                    ' otherwise.
                    If potentialLoss < 0 Then
                        ForeColorBrush = Brushes.Red
                    Else
                        ForeColorBrush = Brushes.Black
                    End If
                    graph.DrawString(Microsoft.VisualBasic.Strings.Format(potentialLoss, "0.00"), cellFont, ForeColorBrush, sourceRect)
                    If matchedProfit < 0 Then
                        ForeColorBrush = Brushes.Red
                    Else
                        ForeColorBrush = Brushes.Black
                    End If
                    graph.DrawString(Microsoft.VisualBasic.Strings.Format(matchedProfit, "0.00"), cellFont, ForeColorBrush, sourceRect2)
                    End Using

                End If
            End If

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' An empty Edit means clicking a cell never opens an editor.
    ''' </summary>
    Protected Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As Rectangle, _
       ByVal [readOnly] As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
        'n/a
    End Sub

End Class
