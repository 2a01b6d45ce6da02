''' <summary>
''' Draws one user-configured custom column, whose settings come from parallel My.Settings arrays at
''' position customColNr - 1. updateDisplay resolves a pair of numbers for the displayed row and
''' invalidates the cell only when either number changes. For a back or lay column the pair is odds
''' and stake; for a green-up column it is two level-profit figures. Paint renders the stored pair
''' on the column's configured colour, and hilite adds a red frame. In green-up mode the
''' customColOdds and customColStake fields therefore carry profits, not odds and stake.
''' </summary>
Class customColumnCell
    Inherits DataGridViewTextBoxCell

    ''' <summary>
    ''' Column number, counted from 1. customColNr 1 reads element 0 of every custom-column settings
    ''' array, so 0, or a number beyond the arrays' length, makes each settings lookup throw.
    ''' </summary>
    Public customColNr As Integer
    ' A missing setting fails every paint of the column, so only the first failure is logged.
    Private Shared paintErrorLogged As Boolean
    Dim customColOdds, customColStake, prevCustomColOdds, prevCustomColStake As Decimal
    ''' <summary>
    ''' The codes handled are "B", "L" and "G". Any other code skips both the stake and the green-up
    ''' branches and only resolves odds.
    ''' </summary>
    ReadOnly Property betType As String
        Get
            Return My.Settings.customColBetTypeArray(customColNr - 1)
        End Get
    End Property

    Dim hilite_ As Boolean
    Property hilite() As Boolean
        Get
            Return hilite_
        End Get
        Set(ByVal value As Boolean)
            ' Only a real change of the flag repaints, so setting the same state again costs
            ' nothing.
            If hilite_ <> value Then
                hilite_ = value
                Me.DataGridView.InvalidateCell(Me)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Both flags are set by a "G" column. greenUp switches Paint to the profit layout, and
    ''' greenUpAvailable records whether this column's level was found in the row.
    ''' </summary>
    Dim greenUp, greenUpAvailable As Boolean

    Sub updateDisplay(rowIndex As Integer)

        Dim frm As betfairTabPage = CType(Me.DataGridView, StandardGrid).tb
        Dim i As Integer
        ' Sort index 0 means display row equals BetsData row; otherwise the view's "index" column
        ' gives the underlying row.
        If frm.gridSortOrder.SelectedIndex = 0 Then
            i = rowIndex
        Else
            i = Val(frm.BetsData.DefaultView.Item(rowIndex)("index").ToString())
        End If

        ' A non-zero configured odds value is used as is. Zero lets the fallback below take the
        ' odds from the row.
        customColOdds = getVal(My.Settings.customColOddsArray(customColNr - 1))

        Select Case betType
            Case "B", "L"
                customColStake = getVal(My.Settings.customColStakeArray(customColNr - 1))
                ' A zero configured stake means the row's own Back Stake or Lay Stake is used. For
                ' example, a "B" column with stake 0 shows the row's Back Stake.
                If customColStake = 0 Then
                    Dim stakeColumn As String
                    If My.Settings.customColBetTypeArray(customColNr - 1) = "B" Then
                        stakeColumn = "Back Stake"
                    Else
                        stakeColumn = "Lay Stake"
                    End If
                    customColStake = getVal(frm.BetsData.Rows(i)(stakeColumn).ToString)
                End If
            Case "G"

                greenUp = True
                greenUpAvailable = True

                'loop through array & get levels profit depending on level set bet type
                Dim AltLevelProfitBetTypeArray() As String = Split(frm.BetsData.Rows(i)("AltLevelProfitBetType").ToString, "|")
                If AltLevelProfitBetTypeArray.Length > 1 Then
                    Dim levelnr As Integer = -1
                    For nr As Integer = 1 To AltLevelProfitBetTypeArray.Length - 1
                        If Val(AltLevelProfitBetTypeArray(nr)) = customColNr.ToString Then
                            levelnr = nr
                            Exit For
                        End If
                    Next
                    If levelnr <> -1 Then
                        Dim AltFutureLevelProfitArray() As String = Split(frm.BetsData.Rows(i)("AltFutureLevelProfit").ToString, "|")
                        Dim AltLevelProfitClosedArray() As String = Split(frm.BetsData.Rows(i)("AltLevelProfitClosed").ToString, "|")
                        If AltFutureLevelProfitArray.Length >= levelnr + 1 And AltLevelProfitClosedArray.Length >= levelnr + 1 Then
                            ' The future level profit goes into the odds field and the closed
                            ' profit into the stake field, and Paint draws them in its green-up
                            ' layout.
                            customColOdds = getVal(AltFutureLevelProfitArray(levelnr))
                            customColStake = getVal(AltLevelProfitClosedArray(levelnr))
                        Else
                            greenUpAvailable = False
                        End If
                    Else
                        greenUpAvailable = False
                    End If
                Else
                    greenUpAvailable = False
                End If
        End Select

        ' This fallback applies only outside green-up mode. It reads the row's Back Odds 1 or Lay
        ' Odds 1 for the configured side, or the other side when the offset-opposing flag is "1",
        ' then shifts by the tick offset. For example, a "B" column with flag "1" and offset -2
        ' reads Lay Odds 1 and moves it down 2 ticks.
        If customColOdds = 0 And Not greenUp Then
            Dim oddsColumn As String
            If My.Settings.customColBetTypeArray(customColNr - 1) = "B" Then
                oddsColumn = "Back Odds 1"
            Else
                oddsColumn = "Lay Odds 1"
            End If

            'check if this custom column offsets from the opposing bet type
            If My.Settings.customColumnOffsetOpposingArray(customColNr - 1) = "1" Then
                If oddsColumn = "Back Odds 1" Then
                    oddsColumn = "Lay Odds 1"
                Else
                    oddsColumn = "Back Odds 1"
                End If
            End If

            customColOdds = frm.getRealOdds(frm.BetsData.Rows(i)(oddsColumn).ToString)
            ' An offset of zero or non-numeric text evaluates to 0 through Val, so the odds stay
            ' as read.
            Dim ticks As Integer = Val(My.Settings.customColumnOddsOffsetArray(customColNr - 1))
            If ticks > 0 Then
                customColOdds = frm.addTicks(customColOdds, ticks, False)
            End If
            If ticks < 0 Then
                customColOdds = frm.minusTicks(customColOdds, Math.Abs(ticks), False)
            End If
        End If


        ' Both numbers are drawn together, so a change in either one repaints the whole cell.
        If (customColOdds <> prevCustomColOdds) Or (customColStake <> prevCustomColStake) Then
            Me.DataGridView.InvalidateCell(Me)
        End If
        prevCustomColOdds = customColOdds
        prevCustomColStake = customColStake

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


            Using font As New Font("Arial", 10), font2 As New Font("Arial", 8), font3 As New Font("Courier", 7), s As New StringFormat(), s2 As New StringFormat()

            s.Alignment = StringAlignment.Center
            s.LineAlignment = StringAlignment.Center
            s2.Alignment = StringAlignment.Far
            s2.LineAlignment = StringAlignment.Center

            ' Calculate the area in which to draw the string.
            Dim r1 As New Rectangle(cellBounds.X, cellBounds.Y, cellBounds.Width, cellBounds.Height / 2)
            ' Height / 2 is rounded to an integer. A 25 px cell gives 12 px halves, which leaves
            ' the bottom pixel row outside r2.
            Dim r2 As New Rectangle(r1.X, r1.Y + r1.Height, r1.Width, r1.Height)
            ' A 13 px strip that reaches 1 px past the cell's bottom edge, used for the
            ' right-aligned second green-up figure.
            Dim r3 As New Rectangle(cellBounds.X, cellBounds.Bottom - 12, cellBounds.Width, 13)

            'Erase cell's background.
            Using bgBrush As New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(My.Settings.customColColorArray(customColNr - 1)))
                ' The column's colour setting goes through Color.FromArgb, so it holds a packed
                ' ARGB value.
                graphics.FillRectangle(bgBrush, cellBounds)
            End Using

            'Draw text of cell.
            If Not greenUp Then
                ' In back or lay mode, the odds fill the top half and the stake, prefixed with
                ' currencySymbol, fills the bottom half. A green-up column whose level was not
                ' found draws no text, only colour, frame and border.
                graphics.DrawString(customColOdds, font, Brushes.Black, r1, s)
                graphics.DrawString(currencySymbol & customColStake.ToString, font, Brushes.Black, r2, s)
            Else
                'green up
                If greenUpAvailable Then
                    Dim brush As System.Drawing.Brush
                    ' Each figure is checked on its own: negative values draw in red, zero and
                    ' above in black.
                    If customColOdds >= 0 Then
                        brush = Brushes.Black
                    Else
                        brush = Brushes.Red
                    End If
                    graphics.DrawString(customColOdds, font2, brush, cellBounds, s)
                    If customColStake >= 0 Then
                        brush = Brushes.Black
                    Else
                        brush = Brushes.Red
                    End If

                    graphics.DrawString(customColStake.ToString, font3, brush, r3, s2)
                End If
            End If

            ' The red frame is inset 2 px so the grid border drawn after it stays visible.
            If hilite_ Then
                Dim rec As New Rectangle(cellBounds.X + 2, cellBounds.Y + 2, cellBounds.Width - 3, cellBounds.Height - 3)
                Using hilitePen As New Pen(Color.Red, 2)
                    graphics.DrawRectangle(hilitePen, rec)
                End Using
            End If

            Using gridPen As New Pen(Me.DataGridView.GridColor)
                graphics.DrawRectangle(gridPen, cellBounds)
            End Using

            End Using

        Catch ex As Exception
            ' The flag is Shared, so a failure in any instance stops logging for every custom
            ' column cell.
            If Not paintErrorLogged Then
                paintErrorLogged = True
                logDiagnostic(Nothing, "customColumnCell paint failed: " & ex.ToString, Nothing)
            End If
        End Try

    End Sub

End Class
