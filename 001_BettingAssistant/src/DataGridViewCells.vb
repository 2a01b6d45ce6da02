' Custom DataGridView cells that draw each runner's saddle-cloth number, stall draw, selection
' details and silk image. Every cell reads its data from the betfairTabPage held in the owning
' StandardGrid's tb field. The cells with an updateDisplay method first map the grid row to a
' BetsData row, directly when gridSortOrder has index 0 and otherwise through the "index" column
' of BetsData.DefaultView. They then copy the values they need into private fields and invalidate
' the cell only when a value differs from its prev copy. Paint draws only from those cached
' fields, so updateDisplay must run before a repaint can show current data, while spacerCell just
' fills its background and border.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

''' <summary>
''' Paints the runner's CLOTH_NUMBER_ALPHA metadata as white text centred on a maroon block.
''' </summary>
Class saddleClothCell : Inherits System.Windows.Forms.DataGridViewTextBoxCell


    ''' <summary>
    ''' Text drawn by Paint, set by updateDisplay, and an empty string when the runner has no
    ''' metadata or no CLOTH_NUMBER_ALPHA key.
    ''' </summary>
    Private raceCardNo As String
    ''' <summary>
    ''' Value from the previous updateDisplay call, kept only to detect a change.
    ''' </summary>
    Private prevRaceCardNo As String

    Sub New()
    End Sub

    ''' <summary>
    ''' Refreshes raceCardNo for the runner shown in this row and asks for a repaint only if the
    ''' text changed.
    ''' </summary>
    Public Sub updateDisplay(ByVal rowIndex As Integer)
        Dim tb As betfairTabPage = CType(DataGridView, StandardGrid).tb
        Dim idx As Integer

        ' Selected index 0 means the grid rows are in BetsData order, so the row number is also
        ' the runner index. With any other sort, the runner index comes from the sorted view's
        ' "index" column.
        If tb.gridSortOrder.SelectedIndex = 0 Then
            idx = rowIndex
        Else
            idx = Val(tb.BetsData.DefaultView(rowIndex)("index").ToString)
        End If

        ' A runner without a metaData dictionary, or without the key, shows an empty block instead
        ' of failing.
        If IsNothing(tb.marketDetails.runners(idx).metaData) = False Then
            If tb.marketDetails.runners(idx).metaData.ContainsKey("CLOTH_NUMBER_ALPHA") Then
                raceCardNo = tb.marketDetails.runners(idx).metaData("CLOTH_NUMBER_ALPHA")
            Else
                raceCardNo = ""
            End If
        Else
            raceCardNo = ""
        End If


        ' Skipping the invalidate when nothing changed avoids repainting every cell on each
        ' refresh. On the first call prevRaceCardNo is Nothing, which VB compares equal to "", so
        ' an empty number triggers no repaint.
        If raceCardNo <> prevRaceCardNo Then DataGridView.InvalidateCell(Me)

        prevRaceCardNo = raceCardNo

    End Sub

    ''' <summary>
    ''' Ignores the bound value and cellStyle and draws the cached raceCardNo instead.
    ''' </summary>
    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)

        Try
            Dim tb As betfairTabPage = CType(DataGridView, StandardGrid).tb
            Dim brush As Brush = Brushes.Maroon

            graphics.FillRectangle(brush, cellBounds)

            Dim f As StringFormat
            f = New StringFormat
            f.Alignment = StringAlignment.Center
            f.LineAlignment = StringAlignment.Center

            Dim font As Font = New Font("Arial", 10)
            Dim br As Brush = Brushes.White

            ' Passing the cell rectangle with centre alignment on both axes centres the number
            ' inside the cell.
            graphics.DrawString(raceCardNo, font, br, cellBounds, f)
            font.Dispose()
            f.Dispose()

            ' Redraws the grid line, because the fill above covered the default border.
            Using gridPen As New Pen(DataGridView.GridColor)
                graphics.DrawRectangle(gridPen, cellBounds)
            End Using

        Catch e As Exception

        End Try

    End Sub


End Class

''' <summary>
''' Shows the tab page's stallDraw entry for the row's runner as white text on black.
''' </summary>
Class stallDrawCell : Inherits System.Windows.Forms.DataGridViewTextBoxCell

    Private stallDraw As String
    Private prevStallDraw As String


    Sub New()
    End Sub

    Public Sub updateDisplay(ByVal rowIndex As Integer)
        Dim tb As betfairTabPage = CType(DataGridView, StandardGrid).tb
        Dim idx As Integer

        If tb.gridSortOrder.SelectedIndex = 0 Then
            idx = rowIndex
        Else
            idx = Val(tb.BetsData.DefaultView(rowIndex)("index").ToString)
        End If

        ' Reads the stall draw by runner index, so it follows the row mapping used by the other
        ' cells.
        stallDraw = tb.stallDraw(idx)

        If stallDraw <> prevStallDraw Then DataGridView.InvalidateCell(Me)

        prevStallDraw = stallDraw
    End Sub

    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)

        Try

            Dim tb As betfairTabPage = CType(DataGridView, StandardGrid).tb

            ' Draws only when silks are enabled and the market has them. Otherwise nothing at all
            ' is painted, not even the background or the border.
            If showSilksPref = True And tb.hasSilks Then

                Dim brush As Brush = Brushes.Black

                graphics.FillRectangle(brush, cellBounds)

                Dim f As StringFormat = New StringFormat
                f.Alignment = StringAlignment.Center
                f.LineAlignment = StringAlignment.Center

                Dim font As Font = New Font("Arial", 10)
                Dim br As Brush = Brushes.White

                graphics.DrawString(stallDraw, font, br, cellBounds, f)
                font.Dispose()
                f.Dispose()

                Using gridPen As New Pen(DataGridView.GridColor)
                    graphics.DrawRectangle(gridPen, cellBounds)
                End Using

            End If

        Catch e As Exception

        End Try

    End Sub


End Class

''' <summary>
''' Main runner cell, which draws the selection name with bet-status colouring, favourite rank
''' badges, a notes icon, jockey and trainer, what-if profit and loss figures and a result overlay.
''' </summary>
Class selectionCell : Inherits System.Windows.Forms.DataGridViewTextBoxCell

    Private betStatus As String
    Private prevBetStatus As String
    Private selec As String
    Private prevSelec As String
    ''' <summary>
    ''' -1 means the runner is none of the top three favourites. The values 1 to 3 give its rank.
    ''' </summary>
    Private fav As Integer = -1
    Private prevFav As Integer = -1
    Private horseNotesFlag As Boolean
    Private prevHorseNotesFlag As Boolean
    Private jockeyTrainer As String
    Private prevJockeyTrainer As String
    Private futurePosition As Decimal
    Private prevFuturePosition As Decimal
    Private futureIfWin As Decimal
    Private prevFutureIfWin As Decimal
    Private futureIfLose As Decimal
    Private prevFutureIfLose As Decimal
    Private whatIf As Boolean
    Private prevWhatIf As Boolean
    Private hilite_ As Boolean
    Private selecResult As String
    Private prevSelecResult As String
    ''' <summary>
    ''' Alpha 150 makes the WINNER overlay translucent, so the selection name drawn over it stays
    ''' readable.
    ''' </summary>
    Private winnerColor As Color = Color.FromArgb(150, 0, 255, 0)
    Private loserColor As Color = Color.FromArgb(150, 255, 0, 0)


    Sub New()
    End Sub


    ''' <summary>
    ''' Mouse-over highlight flag. The setter repaints only on a real change, so setting the same
    ''' value repeatedly costs nothing.
    ''' </summary>
    Public Property hilite() As Boolean
        Set(ByVal value As Boolean)
            If hilite_ <> value Then
                hilite_ = value
                DataGridView.InvalidateCell(Me)
            End If
        End Set
        Get
            Return hilite_
        End Get
    End Property

    ''' <summary>
    ''' Gathers every value Paint needs for this row. It invalidates once if any of them differs
    ''' from its prev copy, then stores all the current values as the new prev copies.
    ''' </summary>
    Public Sub updateDisplay(ByVal rowIndex As Integer)

        Try
            Dim tb As betfairTabPage = CType(DataGridView, StandardGrid).tb
            Dim idx As Integer

            If tb.gridSortOrder.SelectedIndex = 0 Then
                idx = rowIndex
            Else
                idx = Val(tb.BetsData.DefaultView(rowIndex)("index").ToString)
            End If


            ' BetsData.Rows is indexed by the mapped runner index, not by the grid row, so a
            ' sorted grid still reads the right runner.
            betStatus = tb.BetsData.Rows(idx)("BetStatus").ToString
            selec = tb.BetsData.Rows(idx)("Selection").ToString
            ' Reset before the checks, so a runner that drops out of the top three loses its
            ' badge.
            fav = -1

            ' The first three sortedOdds entries are tested in order and the last match wins.
            ' Entries whose odds equal 1000 are skipped. For example, if sortedOdds(1).oddsIndex
            ' equals idx and its odds are 3.5, fav becomes 2.
            If My.Settings.hiliteFavs = True Then
                If tb.sortedOdds.Count > 0 Then
                    If tb.sortedOdds(0).oddsIndex = idx And tb.sortedOdds(0).odds <> 1000 Then fav = 1
                End If

                If tb.sortedOdds.Count >= 2 Then
                    If tb.sortedOdds(1).oddsIndex = idx And tb.sortedOdds(1).odds <> 1000 Then fav = 2
                End If

                If tb.sortedOdds.Count >= 3 Then
                    If tb.sortedOdds(2).oddsIndex = idx And tb.sortedOdds(2).odds <> 1000 Then fav = 3
                End If
            End If

            ' Settlement key built from the selection id and the sub-market, for example "123" and
            ' "2" give "123_2".
            Dim selKey As String = tb.BetsData.Rows(idx)("selectionId").ToString & "_" & tb.BetsData.Rows(idx)("SubMarket").ToString

            If tb.refreshPricesObj.exchAPI.settledSelecIds.ContainsKey(selKey) Then
                selecResult = tb.refreshPricesObj.exchAPI.settledSelecIds(selKey)

                ' Any settled text containing WINNER is treated as a winner and any other settled
                ' text as a loser. An unsettled selection gives an empty string.
                If InStr(selecResult, "WINNER") <> 0 Then
                    selecResult = "WINNER"
                Else
                    selecResult = "LOSER"
                End If
            Else
                selecResult = ""
            End If


            horseNotesFlag = tb.horseNotesFlag(idx)

            ' The combined label is shown only when both names exist, otherwise it stays blank.
            If tb.jockey(idx) <> "" And tb.trainer(idx) <> "" Then
                jockeyTrainer = tb.jockey(idx) & "/" & tb.trainer(idx)
            Else
                jockeyTrainer = ""
            End If

            ' What-if figures apply only when what-if is on, the place market is not selected and
            ' the market is not a line market.
            whatIf = tb.whatIf And Not tb.showPlaceMarketSelected And tb.lineMarket = False

            ' When what-if is off the old future values are kept, so they cannot trigger a repaint
            ' by themselves.
            If whatIf Then
                futurePosition = tb.futurePosition(idx)
                futureIfWin = tb.futureIfWin(idx)
                futureIfLose = tb.futureIfLose(idx)
            End If

            ' A single invalidate covers all the tracked values.
            If betStatus <> prevBetStatus Or selec <> prevSelec Or fav <> prevFav Or horseNotesFlag <> prevHorseNotesFlag Or futurePosition <> prevFuturePosition Or futureIfWin <> prevFutureIfWin Or futureIfLose <> prevFutureIfLose Or whatIf <> prevWhatIf Or jockeyTrainer <> prevJockeyTrainer Or selecResult <> prevSelecResult Then DataGridView.InvalidateCell(Me)

            prevBetStatus = betStatus
            prevSelec = selec
            prevFav = fav
            prevHorseNotesFlag = horseNotesFlag
            prevFuturePosition = futurePosition
            prevFutureIfWin = futureIfWin
            prevFutureIfLose = futureIfLose
            prevWhatIf = whatIf
            prevJockeyTrainer = jockeyTrainer
            prevSelecResult = selecResult

        Catch e As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Drawing order is background, winner overlay, name, jockey and trainer, favourite badge,
    ''' notes icon, what-if box, outline highlight and grid border. Later layers cover earlier ones.
    ''' </summary>
    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)

        Try
            Dim tb As betfairTabPage = CType(DataGridView, StandardGrid).tb
            Dim selBrush As SolidBrush = New SolidBrush(My.Settings.selecBackColor)
            Dim fgBrush As SolidBrush = New SolidBrush(My.Settings.selecForeColor)
            Dim jockeyTrainerBr As SolidBrush = New SolidBrush(tb.lightenColor(My.Settings.selecForeColor))
            Dim brush As Brush
            Dim br As Brush
            Dim font As Font = New Font("Arial", 8)
            Dim bfont As Font = New Font("Arial", 10)
            Dim rect As Rectangle
            Dim f As StringFormat
            f = New StringFormat
            f.Alignment = StringAlignment.Center
            f.LineAlignment = StringAlignment.Center

            ' If the cell extends below the current clip, only part of it is being painted. The
            ' grid is flagged and its clip-fix timer started, otherwise the flag is cleared.
            Select Case cellBounds.Bottom
                Case Is > graphics.ClipBounds.Bottom
                    CType(DataGridView, StandardGrid).invalidClipRegion = True
                    CType(DataGridView, StandardGrid).startFixClipRegionTimer()
                Case Else
                    CType(DataGridView, StandardGrid).invalidClipRegion = False
            End Select

            ' Status "1" or "2" paints orange and "3" or "4" paints red, both with white text. "0"
            ' and any other value use the configured selection colours.
            Select Case betStatus

                Case "0"
                    brush = selBrush
                    br = fgBrush

                Case "1", "2"
                    brush = Brushes.Orange
                    br = Brushes.White
                Case "3", "4"
                    brush = Brushes.Red
                    br = Brushes.White
                Case Else
                    brush = selBrush
                    br = fgBrush

            End Select

            ' In solid highlight mode a hovered cell is filled red. The outline mode near the end
            ' draws a border instead.
            If hilite_ = True And My.Settings.gridMouseOverHighlightsSelection = True And My.Settings.solidSelectionHilite = True Then brush = Brushes.Red

            graphics.FillRectangle(brush, cellBounds)

            ' The overlay appears only once the market is closed. Losers get no overlay, although
            ' their result is still tracked for repaints.
            If tb.marketClosed = True And selecResult <> "" Then
                If selecResult = "WINNER" Then
                    fillTextRect(graphics, selecResult, "Arial", cellBounds.X, cellBounds.Y, cellBounds.Width, cellBounds.Height, winnerColor)
                End If
            End If

            Using selFont As New Font("Arial", 10, FontStyle.Bold)
                ' Drawn from the top-left corner of the cell with default near alignment.
                graphics.DrawString(selec, selFont, br, cellBounds)
            End Using

            If My.Settings.showJockeyOnGrid = True Then

                ' Jockey and trainer occupy the lower half of the cell. For example, Y=100 and
                ' Height=40 give a rectangle from Y=120 with height 20.
                rect = New Rectangle(cellBounds.X, cellBounds.Y + cellBounds.Height / 2, cellBounds.Width, cellBounds.Height / 2)
                Using jtFont As New Font("Arial", 7, FontStyle.Regular)
                    graphics.DrawString(jockeyTrainer, jtFont, jockeyTrainerBr, rect)
                End Using
            End If

            If My.Settings.hiliteFavs = True Then

                ' The 15x15 rank badge sits in the top-right corner of the cell.
                rect = New Rectangle(cellBounds.Right - 15, cellBounds.Y, 15, 15)

                If fav = 1 Then

                    graphics.FillRectangle(Brushes.Lime, rect)
                    graphics.DrawString("1", font, Brushes.White, rect, f)

                End If

                If fav = 2 Then
                    graphics.FillRectangle(Brushes.Orange, rect)
                    graphics.DrawString("2", font, Brushes.White, rect, f)
                End If


                If fav = 3 Then
                    graphics.FillRectangle(Brushes.Red, rect)
                    graphics.DrawString("3", font, Brushes.White, rect, f)
                End If

            End If

            If horseNotesFlag = True Then
                ' The notes icon goes just left of the badge area, 30 pixels in from the right
                ' edge and 2 pixels down.
                rect = New Rectangle(cellBounds.Right - 30, cellBounds.Y + 2, 10, 10)
                graphics.DrawImage(tb.notesIcon, rect)
            End If

            If whatIf = True Then

                Dim f2 As StringFormat
                Dim rect2 As Rectangle

                f2 = New StringFormat
                f2.Alignment = StringAlignment.Far

                ' With one winner a single 80x14 box at the bottom right shows futurePosition.
                ' Otherwise two stacked boxes show futureIfWin above futureIfLose. For example,
                ' Bottom=100 puts the boxes at Y=72 and Y=86.
                If tb.numberOfWinners = 1 Then

                    rect = New Rectangle(cellBounds.Right - 80, cellBounds.Bottom - 14, 80, 14)
                    graphics.FillRectangle(Brushes.Black, rect)

                    ' Zero or positive amounts are drawn in lime and negative amounts in red,
                    ' formatted to two decimals after the currency symbol.
                    If futurePosition >= 0 Then
                        graphics.DrawString(currencySymbol & Format(futurePosition, "0.00"), bfont, Brushes.Lime, rect, f2)
                    Else
                        graphics.DrawString(currencySymbol & Format(futurePosition, "0.00"), bfont, Brushes.Red, rect, f2)
                    End If

                Else

                    rect = New Rectangle(cellBounds.Right - 80, cellBounds.Bottom - 28, 80, 14)
                    rect2 = New Rectangle(cellBounds.Right - 80, cellBounds.Bottom - 14, 80, 14)

                    graphics.FillRectangle(Brushes.Black, rect)
                    graphics.FillRectangle(Brushes.Black, rect2)

                    If futureIfWin >= 0 Then
                        graphics.DrawString(currencySymbol & Format(futureIfWin, "0.00"), bfont, Brushes.Lime, rect, f2)
                    Else
                        graphics.DrawString(currencySymbol & Format(futureIfWin, "0.00"), bfont, Brushes.Red, rect, f2)
                    End If

                    If futureIfLose >= 0 Then
                        graphics.DrawString(currencySymbol & Format(futureIfLose, "0.00"), bfont, Brushes.Lime, rect2, f2)
                    Else
                        graphics.DrawString(currencySymbol & Format(futureIfLose, "0.00"), bfont, Brushes.Red, rect2, f2)
                    End If

                End If

                f2.Dispose()
            End If

            If hilite_ = True And My.Settings.gridMouseOverHighlightsSelection = True And My.Settings.solidSelectionHilite = False Then
                ' The 2-pixel inset keeps the 2-pixel pen inside the cell, clear of the grid line.
                rect = New Rectangle(cellBounds.X + 2, cellBounds.Y + 2, cellBounds.Width - 3, cellBounds.Height - 3)
                Using hilitePen As New Pen(Color.Red, 2)
                    graphics.DrawRectangle(hilitePen, rect)
                End Using
            End If

            Using gridPen As New Pen(DataGridView.GridColor)
                graphics.DrawRectangle(gridPen, cellBounds)
            End Using

            selBrush.Dispose()
            fgBrush.Dispose()
            jockeyTrainerBr.Dispose()
            font.Dispose()
            bfont.Dispose()
            f.Dispose()


        Catch e As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Draws text t stretched to fill the given box, inset by 8 pixels on each side. For example, a
    ''' 200x40 cell gives a 184x24 target. The Font object is used only to obtain its family, and
    ''' the text is drawn as a bold path.
    ''' </summary>
    Private Sub fillTextRect(ByVal g As Graphics, ByVal t As String, ByVal fontName As String, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer, ByVal c As Color)

        Dim rect As Rectangle = New Rectangle(x + 8, y + 8, w - 16, h - 16)
        Dim font As Font = New Font(fontName, rect.Height, FontStyle.Bold, GraphicsUnit.Pixel)
        Dim sf As StringFormat = New StringFormat()
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        Dim gp As New GraphicsPath()
        gp.AddString(t, font.FontFamily, 1, rect.Height, New System.Drawing.PointF(0, 0), sf)
        ' The path's actual bounds are measured, so the transform below can map them exactly onto
        ' the target rectangle.
        Dim bounds As RectangleF = gp.GetBounds()

        Dim corners() As PointF = New PointF() _
         {New PointF(rect.Left, rect.Top), _
          New PointF(rect.Right, rect.Top), _
          New PointF(rect.Left, rect.Bottom)}
        ' The transform maps the path bounds onto the parallelogram given by its upper-left,
        ' upper-right and lower-left points. This scales the text on each axis separately to fill
        ' rect, ignoring its aspect ratio.
        g.Transform = New Matrix(bounds, corners)

        g.SmoothingMode = SmoothingMode.AntiAlias
        Using textBrush As New SolidBrush(c)
            g.FillPath(textBrush, gp)
        End Using
        Using textPen As New Pen(c)
            g.DrawPath(textPen, gp)
        End Using
        ' The transform must be cleared, because the selection name and later layers are drawn on
        ' the same Graphics after this call.
        g.ResetTransform()

        gp.Dispose()
        sf.Dispose()
        font.Dispose()

    End Sub

End Class

''' <summary>
''' Draws the runner's silk image, found by matching the row's selectionId against the silk loader's
''' selecId array.
''' </summary>
Class silksCell : Inherits System.Windows.Forms.DataGridViewTextBoxCell

    ''' <summary>
    ''' The BetsData "index" value for this row, compared only to decide on a repaint. Paint looks
    ''' the silk up by selectionId.
    ''' </summary>
    Private idx As Integer
    Private prevIdx As Integer


    Sub New()
    End Sub

    Public Sub updateDisplay(ByVal rowIndex As Integer)
        Dim tb As betfairTabPage = CType(DataGridView, StandardGrid).tb
        Dim betsIdx As Integer

        If tb.gridSortOrder.SelectedIndex = 0 Then
            betsIdx = rowIndex
        Else
            betsIdx = Val(tb.BetsData.DefaultView(rowIndex)("index").ToString)
        End If

        ' Reads the "index" column from the mapped BetsData row, so a sort that changes which
        ' runner sits in this row forces a repaint.
        idx = tb.BetsData.Rows(betsIdx)("index")

        If idx <> prevIdx Then DataGridView.InvalidateCell(Me)

        prevIdx = idx

    End Sub

    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)

        Try

            Dim tb As betfairTabPage = CType(DataGridView, StandardGrid).tb
            Dim brush As New SolidBrush(cellStyle.BackColor)
            Dim rectImg As Rectangle
            Dim r As Integer

            ' The background is filled before the empty check below, so an empty table still
            ' clears the cell but gets no grid line.
            graphics.FillRectangle(brush, cellBounds)
            brush.Dispose()

            If tb.BetsData.Rows.Count = 0 Then Exit Sub

            If showSilksPref = True And tb.hasSilks Then

                Try
                    If IsNothing(tb.refreshSilksObj) = False Then
                        ' Scans every loaded silk and draws each entry whose id matches the row's
                        ' selectionId.
                        For z = 0 To tb.refreshSilksObj.selecId.Length - 1
                            ' Unsorted grids read BetsData.Rows directly, and sorted grids read
                            ' the same row of DefaultView.
                            If CType(tb.gridSortOrder, ComboBox).SelectedIndex = 0 Then
                                r = Val(tb.BetsData.Rows(rowIndex)("selectionId").ToString)
                            Else
                                r = Val(tb.BetsData.DefaultView(rowIndex)("selectionId").ToString)
                            End If
                            If tb.refreshSilksObj.selecId(z) = r Then

                                ' Either stretches the image over the whole cell or draws it at a
                                ' fixed 26x21 size, offset 8 pixels right and 6 pixels down.
                                If My.Settings.stretchSilksImage = True Then
                                    rectImg = New Rectangle(cellBounds.X, cellBounds.Y, cellBounds.Width, cellBounds.Height)
                                Else
                                    rectImg = New Rectangle(cellBounds.X + 8, cellBounds.Y + 6, 26, 21)
                                End If

                                ' A matching entry with no image yet gets plain background in its
                                ' place.
                                If IsNothing(tb.refreshSilksObj.silkImage(z)) = False Then
                                    graphics.DrawImage(tb.refreshSilksObj.silkImage(z), rectImg)
                                Else
                                    Using bgBrush As New SolidBrush(cellStyle.BackColor)
                                        graphics.FillRectangle(bgBrush, rectImg)
                                    End Using
                                End If
                            End If
                        Next
                    End If
                Catch f As Exception
                End Try

            End If

            'draw a dividing line between runners
            Using gridPen As New Pen(DataGridView.GridColor)
                graphics.DrawRectangle(gridPen, cellBounds)
            End Using

        Catch e As Exception
        End Try

    End Sub


End Class

''' <summary>
''' Blank separator cell that draws only its background colour and the grid border.
''' </summary>
Class spacerCell : Inherits System.Windows.Forms.DataGridViewTextBoxCell

    Sub New()
    End Sub

    ''' <summary>
    ''' Uses cellStyle.BackColor, so the spacer takes on whatever colour the column's style
    ''' provides.
    ''' </summary>
    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)

        Try

            Dim brush As New SolidBrush(cellStyle.BackColor)

            graphics.FillRectangle(brush, cellBounds)
            brush.Dispose()
            Using gridPen As New Pen(DataGridView.GridColor)
                graphics.DrawRectangle(gridPen, cellBounds)
            End Using

        Catch e As Exception
        End Try

    End Sub


End Class
