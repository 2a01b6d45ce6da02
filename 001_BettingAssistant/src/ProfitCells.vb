''' <summary>
''' Custom-painted DataGridView cells for a betting grid; each one ignores the bound cell value and
''' draws its own text from state cached in its fields. Cells with an updateDisplay method pull
''' values from the owning StandardGrid's tb tab page. When the sort selector is not at index 0,
''' they map the display row to a BetsData row through the DefaultView "index" column. They call
''' InvalidateCell only when the cached values differ, so Paint runs again only then, and the hilite
''' properties likewise repaint only on change. Each Paint fills the background, draws centred text
''' with GDI+ objects it creates and disposes, outlines the cell in the grid colour and discards any
''' exception.
''' </summary>
Class spCell
    Inherits DataGridViewTextBoxCell

    ''' <summary>
    ''' The individual setters keep the back and lay flags opposite, but hilite sets them equal.
    ''' Paint checks hiliteBack_ first, so when both are True the back colour wins.
    ''' </summary>
    Private hiliteBack_ As Boolean
    Private hiliteLay_ As Boolean
    ''' <summary>
    ''' Paint draws this field, not the cell's bound value. Only updateDisplay sets it, so the text
    ''' is current only after updateDisplay has run for the row.
    ''' </summary>
    Private projectedSP As String

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The getter reports only hiliteBack_. The setter sets both flags to the same value and
    ''' repaints if either one differed, so hilite = True paints the back colour and hilite = False
    ''' clears both.
    ''' </summary>
    Public Property hilite() As Boolean
        Get
            Return hiliteBack_
        End Get
        Set(ByVal value As Boolean)
            If hiliteBack_ <> value Or hiliteLay_ <> value Then
                hiliteBack_ = value
                hiliteLay_ = value
                ' InvalidateCell needs the cell to be attached to a grid, because DataGridView is
                ' Nothing for a detached cell.
                DataGridView.InvalidateCell(Me)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Setting hiliteBack forces hiliteLay to the opposite value, so hiliteBack = False switches
    ''' the cell to the lay colour rather than clearing it.
    ''' </summary>
    Public Property hiliteBack() As Boolean
        Get
            Return hiliteBack_
        End Get
        Set(ByVal value As Boolean)
            ' Only the back flag is compared. After hilite = True both flags are True, so setting
            ' hiliteBack = True then does nothing and the lay flag stays True.
            If hiliteBack_ <> value Then
                hiliteBack_ = value
                hiliteLay_ = Not (value)
                DataGridView.InvalidateCell(Me)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Mirror of hiliteBack: hiliteLay = False turns the back colour on.
    ''' </summary>
    Public Property hiliteLay() As Boolean
        Get
            Return hiliteLay_
        End Get
        Set(ByVal value As Boolean)
            If hiliteLay_ <> value Then
                hiliteLay_ = value
                hiliteBack_ = Not (value)
                DataGridView.InvalidateCell(Me)
            End If
        End Set
    End Property

    ''' <summary>
    ''' rowIndex is the grid's display row. The text is re-read on each call, and the cell repaints
    ''' only if the text changed.
    ''' </summary>
    Public Sub updateDisplay(ByVal rowIndex As Integer)

        Dim tb As betfairTabPage

        ' The owning grid must be a StandardGrid, or the CType throws. Its tb tab page supplies
        ' the bets table and the sort selector.
        tb = CType(DataGridView, StandardGrid).tb

        Dim newProjectedSP As String

        ' With the selector at 0, display rows follow BetsData row order. Otherwise the row is
        ' read through DefaultView, whose order follows the view's sort.
        If tb.gridSortOrder.SelectedIndex = 0 Then
            newProjectedSP = tb.BetsData.Rows(rowIndex)("projectedSP").ToString
        Else
            newProjectedSP = tb.BetsData.DefaultView(rowIndex)("projectedSP").ToString
        End If


        ' Comparing the text avoids invalidating, and so repainting, on every refresh when nothing
        ' changed.
        If projectedSP <> newProjectedSP Then
            projectedSP = newProjectedSP
            DataGridView.InvalidateCell(Me)
        End If

    End Sub

    ''' <summary>
    ''' Draws only from the cached flags and projectedSP. An exception anywhere in drawing is caught
    ''' and discarded, leaving whatever had already been drawn.
    ''' </summary>
    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)

        Try
            Dim w As Integer = CInt(cellBounds.Width / 2.0)

            Dim backBrush As New SolidBrush(My.Settings.backOddsColor)
            Dim layBrush As New SolidBrush(My.Settings.layOddsColor)
            Dim font1 As New Font("Arial", 8)
            Dim stringFormat1 As New StringFormat
            stringFormat1.Alignment = StringAlignment.Center
            stringFormat1.LineAlignment = StringAlignment.Center

            ' Background is the back colour, else the lay colour, else white; the two odds colours
            ' come from user settings.
            If hiliteBack_ Or hiliteLay_ Then
                If hiliteBack_ Then
                    graphics.FillRectangle(backBrush, cellBounds)
                Else
                    graphics.FillRectangle(layBrush, cellBounds)
                End If

            Else
                graphics.FillRectangle(Brushes.White, cellBounds)
            End If

            graphics.DrawString(Me.projectedSP, font1, Brushes.Black, cellBounds, stringFormat1)

            'grid lines: 
            Using gridPen As New Pen(DataGridView.GridColor)
                ' This Paint does not call the base painting, so it draws the cell border itself.
                graphics.DrawRectangle(gridPen, cellBounds)
            End Using

            backBrush.Dispose()
            layBrush.Dispose()
            font1.Dispose()
            stringFormat1.Dispose()

        Catch ex As Exception
        End Try


    End Sub


End Class

''' <summary>
''' Cell showing either one liability figure or a stacked profit and liability pair for a runner, on
''' a yellow background when the row is unmatched. updateDisplay copies the inputs from the tab
''' page, and Paint draws only from those copies.
''' </summary>
Class profitCell
    Inherits DataGridViewTextBoxCell

    ''' <summary>
    ''' Current inputs, written by updateDisplay and read by Paint.
    ''' </summary>
    Private unmatched As Boolean
    Private showPlaceMarketSelected As Boolean
    ''' <summary>
    ''' Starts at 1, so Paint uses the single-figure layout before the first updateDisplay.
    ''' </summary>
    Private numberOfWinners As Integer = 1
    Private liab As Decimal
    Private gridProfit As Decimal
    Private gridLiability As Decimal

    ''' <summary>
    ''' Inputs from the previous updateDisplay call, used only to decide whether to invalidate.
    ''' </summary>
    Private prevUnmatched As Boolean
    Private prevShowPlaceMarketSelected As Boolean
    Private prevLiab As Decimal
    Private prevGridProfit As Decimal
    Private prevGridLiability As Decimal
    ''' <summary>
    ''' Starting at -1 makes the first updateDisplay see a change and invalidate, unless
    ''' tb.numberOfWinners is itself -1.
    ''' </summary>
    Private prevNumberOfWinners As Integer = -1

    Private lineMarket As Boolean
    Private prevLineMarket As Boolean

    Public Sub New()
    End Sub

    Public Sub updateDisplay(ByVal rowIndex As Integer)

        Dim tb As betfairTabPage

        tb = CType(DataGridView, StandardGrid).tb

        Dim index As Integer 'index in bet data

        ' Maps the display row to the BetsData row. With the default order they match. Otherwise
        ' the sorted row's "index" column gives the position: a view row 0 holding index "3" reads
        ' BetsData row 3, tb.gridUnmatched(3) and tb.gridProfit(3).
        If tb.gridSortOrder.SelectedIndex = 0 Then
            index = rowIndex
        Else
            ' Val returns 0 for text without a leading number, so a blank index reads row 0.
            index = CInt(Val(tb.BetsData.DefaultView(rowIndex)("index").ToString))
        End If

        Me.unmatched = tb.gridUnmatched(index)
        Me.showPlaceMarketSelected = tb.showPlaceMarketSelected
        Me.numberOfWinners = tb.numberOfWinners
        Me.lineMarket = tb.lineMarket

        ' The single-figure liability comes from the bets table, while the split-layout figures
        ' come from tb.gridProfit and tb.gridLiability, all at the same mapped index.
        Me.liab = getVal(tb.BetsData.Rows(index)("Liability").ToString)
        Me.gridProfit = tb.gridProfit(index)
        Me.gridLiability = tb.gridLiability(index)

        ' A change in any of the seven inputs triggers a repaint. The market-wide flags come from
        ' tb, so changing one repaints each cell when its updateDisplay next runs.
        If (unmatched <> prevUnmatched) Or (showPlaceMarketSelected <> prevShowPlaceMarketSelected) Or (liab <> prevLiab) Or (gridProfit <> prevGridProfit) Or (gridLiability <> prevGridLiability) Or (numberOfWinners <> prevNumberOfWinners) Or (lineMarket <> prevLineMarket) Then
            DataGridView.InvalidateCell(Me)
        End If

        ' Previous values are saved after the comparison, whether or not a repaint was requested.
        prevUnmatched = unmatched
        prevShowPlaceMarketSelected = showPlaceMarketSelected
        prevLiab = liab
        prevGridProfit = gridProfit
        prevGridLiability = gridLiability
        prevNumberOfWinners = numberOfWinners
        prevLineMarket = lineMarket

    End Sub


    ''' <summary>
    ''' Draws from the fields cached by updateDisplay; rowIndex here is the display row, used only
    ''' for the place-market test.
    ''' </summary>
    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)

        Try

            Dim font1 As New Font("Arial", 8)
            Dim font2 As New Font("Arial", 7)

            Dim stringFormat1 As New StringFormat
            stringFormat1.Alignment = StringAlignment.Center
            stringFormat1.LineAlignment = StringAlignment.Center

            ' Yellow marks rows whose bets are unmatched.
            If Not unmatched Then
                graphics.FillRectangle(Brushes.White, cellBounds)
            Else
                graphics.FillRectangle(Brushes.Yellow, cellBounds)
            End If

            Dim placeMarketRunner As Boolean
            ' With the place market shown, odd display rows count as place-market runners. This
            ' uses the painted rowIndex, not the mapped BetsData index.
            If showPlaceMarketSelected And (rowIndex Mod 2) <> 0 Then
                placeMarketRunner = True
            Else
                placeMarketRunner = False
            End If

            ' Single-figure layout is used for a single winner on a win-market row. liab is
            ' centred, green when zero or positive and red when negative, so 0 is green and -0.01
            ' is red.
            If (numberOfWinners = 1 And Not placeMarketRunner) Then
                If liab >= 0 Then
                    graphics.DrawString(FormatNumber(liab), font1, Brushes.Green, cellBounds, stringFormat1)
                Else
                    graphics.DrawString(FormatNumber(liab), font1, Brushes.Red, cellBounds, stringFormat1)
                End If
            Else

                ' Splits the cell into a top and a bottom half. CInt rounds halves to even, so a
                ' 21-pixel cell gives two 10-pixel halves and its last pixel row gets no text.
                Dim bounds1 As New Rectangle(cellBounds.X, cellBounds.Y, cellBounds.Width, CInt(cellBounds.Height / 2.0))
                Dim bounds2 As New Rectangle(bounds1.X, bounds1.Y + bounds1.Height, bounds1.Width, bounds1.Height)

                ' Line markets get no figures in the split layout, only the background and the
                ' border.
                If Not lineMarket Then
                    'profit 

                    If gridProfit >= 0 Then
                        ' Profit goes in the top half and liability in the bottom, each coloured
                        ' by its sign and drawn in the smaller font.
                        graphics.DrawString(FormatNumber(gridProfit), font2, Brushes.Green, bounds1, stringFormat1)
                    Else
                        graphics.DrawString(FormatNumber(gridProfit), font2, Brushes.Red, bounds1, stringFormat1)
                    End If

                    'liability

                    If gridLiability >= 0 Then
                        graphics.DrawString(FormatNumber(gridLiability), font2, Brushes.Green, bounds2, stringFormat1)
                    Else
                        graphics.DrawString(FormatNumber(gridLiability), font2, Brushes.Red, bounds2, stringFormat1)
                    End If

                End If

            End If

            'grid lines: 
            Using gridPen As New Pen(DataGridView.GridColor)
                graphics.DrawRectangle(gridPen, cellBounds)
            End Using

            font1.Dispose()
            font2.Dispose()
            stringFormat1.Dispose()

        Catch ex As Exception
        End Try

    End Sub

End Class

''' <summary>
''' Pale green cell showing a row's FutureLevelProfit and, when enabled, a smaller right-aligned
''' LevelProfitClosed figure along its bottom edge, with an optional red highlight frame.
''' </summary>
Class levelProfitCell
    Inherits DataGridViewTextBoxCell

    Private showIndividualProfit As Boolean

    ''' <summary>
    ''' profit1 keeps the raw column text so Paint can tell an empty value from zero; profit holds
    ''' its parsed value.
    ''' </summary>
    Private profit1 As String
    Private profit As Decimal
    Private profit2 As String

    ''' <summary>
    ''' Texts from the previous updateDisplay call. VB treats Nothing as equal to an empty string,
    ''' so a first call that finds both values empty does not invalidate.
    ''' </summary>
    Private lastProfit1 As String
    Private lastProfit2 As String

    Private hilite_ As Boolean

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The setter repaints only on change; Paint draws a red inner frame while it is set.
    ''' </summary>
    Public Property hilite() As Boolean
        Get
            Return hilite_
        End Get
        Set(ByVal value As Boolean)
            If hilite_ <> value Then
                hilite_ = value
                DataGridView.InvalidateCell(Me)
            End If
        End Set
    End Property

    Public Sub updateDisplay(ByVal rowIndex As Integer)

        Dim tb As betfairTabPage

        tb = CType(DataGridView, StandardGrid).tb

        Dim index As Integer  'index in bets data

        If tb.gridSortOrder.SelectedIndex = 0 Then
            index = rowIndex
        Else
            index = CInt(Val(tb.BetsData.DefaultView(rowIndex)("index").ToString))
        End If


        ' The individual figure is shown only for single-winner, non-Asian markets, and then only
        ' when tb.prevRow is -1 or the gridIndividualLevelProfit setting is on. VB's And and Or
        ' evaluate every operand here.
        showIndividualProfit = (tb.prevRow = -1 Or My.Settings.gridIndividualLevelProfit) And tb.numberOfWinners = 1 And Not tb.asianMarket
        ' Cleared on each call so that, while the individual figure is hidden, profit2 reads as
        ' empty.
        profit2 = ""

        profit1 = tb.BetsData.Rows(index)("FutureLevelProfit").ToString
        profit = getVal(profit1)

        If showIndividualProfit Then profit2 = tb.BetsData.Rows(index)("LevelProfitClosed").ToString

        ' showIndividualProfit is not compared itself. A change in it is seen only through profit2
        ' becoming or ceasing to be empty.
        If profit1 <> lastProfit1 Or profit2 <> lastProfit2 Then
            DataGridView.InvalidateCell(Me)
        End If

        lastProfit1 = profit1
        lastProfit2 = profit2

    End Sub

    ''' <summary>
    ''' Nothing but the background, the frame and the border is drawn when the FutureLevelProfit
    ''' text is empty.
    ''' </summary>
    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)

        Try

            Dim alignStringFormat1 As New StringFormat

            Dim font1 As New Font("Arial", 8)
            Dim stringFormat1 As New StringFormat
            stringFormat1.Alignment = StringAlignment.Center
            stringFormat1.LineAlignment = StringAlignment.Center

            ' Far alignment with the default line alignment puts the individual figure at the
            ' right and top of its strip.
            alignStringFormat1.Alignment = StringAlignment.Far

            graphics.FillRectangle(Brushes.PaleGreen, cellBounds)

            '######################################### Draw total level profit ######################################
            If profit1 <> "" Then
                ' The total is centred in the whole cell, black when zero or positive and red when
                ' negative. Both branches of each showIndividualProfit test draw it the same way.
                If profit >= 0 Then
                    If Not showIndividualProfit Then
                        graphics.DrawString(FormatNumber(profit), font1, Brushes.Black, cellBounds, stringFormat1)
                    Else
                        graphics.DrawString(FormatNumber(profit), font1, Brushes.Black, cellBounds, stringFormat1)
                    End If
                Else
                    If Not showIndividualProfit Then
                        graphics.DrawString(FormatNumber(profit), font1, Brushes.Red, cellBounds, stringFormat1)
                    Else
                        graphics.DrawString(FormatNumber(profit), font1, Brushes.Red, cellBounds, stringFormat1)
                    End If
                End If

                '########################################## DRAW INDIVIDUAL LEVEL PROFIT ####################################

                If showIndividualProfit Then
                    ' Strip is 13 pixels high and starts 12 pixels above the cell bottom. A cell
                    ' at Y=100 with height 22 gives a strip from 110 to 123, which overlaps the
                    ' lower part of the centred total.
                    Dim levelProfitBounds As New Rectangle(cellBounds.X, cellBounds.Bottom - 12, cellBounds.Width, 13)
                    Dim font3 As New Font("Courier", 7)

                    ' profit2 is parsed again with getVal at each use here; its sign picks black
                    ' or red as for the total.
                    If getVal(profit2) >= 0 Then
                        graphics.DrawString(FormatNumber(getVal(profit2)), font3, Brushes.Black, levelProfitBounds, alignStringFormat1)
                    Else
                        graphics.DrawString(FormatNumber(getVal(profit2)), font3, Brushes.Red, levelProfitBounds, alignStringFormat1)
                    End If
                    font3.Dispose()

                End If

            End If

            '############################################## HILITE ####################################################
            If hilite_ Then
                ' Highlight frame, inset by 2 pixels at the top and left, drawn before the
                ' grid-line border.
                Dim bounds1 As New Rectangle(cellBounds.X + 2, cellBounds.Y + 2, cellBounds.Width - 3, cellBounds.Height - 3)
                Using hilitePen As New Pen(Color.Red, 2)
                    graphics.DrawRectangle(hilitePen, bounds1)
                End Using
            End If

            'grid lines: 
            Using gridPen As New Pen(DataGridView.GridColor)
                graphics.DrawRectangle(gridPen, cellBounds)
            End Using

            font1.Dispose()
            stringFormat1.Dispose()
            alignStringFormat1.Dispose()

        Catch ex As Exception
        End Try

    End Sub


End Class

''' <summary>
''' Same layout, highlight and change test as levelProfitCell, but fed from the AltFutureLevelProfit
''' and AltLevelProfitClosed columns.
''' </summary>
Class altLevelProfitCell
    Inherits DataGridViewTextBoxCell

    Private showIndividualProfit As Boolean

    Private profit1 As String
    Private profit As Decimal
    Private profit2 As String

    Private lastProfit1 As String
    Private lastProfit2 As String

    Private hilite_ As Boolean

    Public Sub New()
    End Sub

    Public Property hilite() As Boolean
        Get
            Return hilite_
        End Get
        Set(ByVal value As Boolean)
            If hilite_ <> value Then
                hilite_ = value
                DataGridView.InvalidateCell(Me)
            End If
        End Set
    End Property


    Public Sub updateDisplay(ByVal rowIndex As Integer)

        Dim tb As betfairTabPage

        tb = CType(DataGridView, StandardGrid).tb

        Dim index As Integer  'index in bets data

        If tb.gridSortOrder.SelectedIndex = 0 Then
            index = rowIndex
        Else
            index = CInt(Val(tb.BetsData.DefaultView(rowIndex)("index").ToString))
        End If

        ' Same visibility rule as levelProfitCell, so on a row both cells show or hide their
        ' individual figure together.
        showIndividualProfit = (tb.prevRow = -1 Or My.Settings.gridIndividualLevelProfit) And tb.numberOfWinners = 1 And Not tb.asianMarket
        profit2 = ""

        profit1 = tb.BetsData.Rows(index)("AltFutureLevelProfit").ToString
        profit = getVal(profit1)

        If showIndividualProfit Then profit2 = tb.BetsData.Rows(index)("AltLevelProfitClosed").ToString

        ' As in levelProfitCell, only text changes invalidate, and a change in
        ' showIndividualProfit shows up only through profit2.
        If profit1 <> lastProfit1 Or profit2 <> lastProfit2 Then
            DataGridView.InvalidateCell(Me)
        End If

        lastProfit1 = profit1
        lastProfit2 = profit2

    End Sub

    ''' <summary>
    ''' Draws in the same way as levelProfitCell.Paint, using the alternative figures cached by
    ''' updateDisplay.
    ''' </summary>
    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)

        Try
            Dim alignStringFormat1 As New StringFormat

            Dim font1 As New Font("Arial", 8)
            Dim stringFormat1 As New StringFormat
            stringFormat1.Alignment = StringAlignment.Center
            stringFormat1.LineAlignment = StringAlignment.Center

            alignStringFormat1.Alignment = StringAlignment.Far

            graphics.FillRectangle(Brushes.PaleGreen, cellBounds)

            '######################################### Draw total level profit ######################################
            If profit1 <> "" Then
                If profit >= 0 Then
                    If Not showIndividualProfit Then
                        graphics.DrawString(FormatNumber(profit), font1, Brushes.Black, cellBounds, stringFormat1)
                    Else
                        graphics.DrawString(FormatNumber(profit), font1, Brushes.Black, cellBounds, stringFormat1)
                    End If
                Else
                    If Not showIndividualProfit Then
                        graphics.DrawString(FormatNumber(profit), font1, Brushes.Red, cellBounds, stringFormat1)
                    Else
                        graphics.DrawString(FormatNumber(profit), font1, Brushes.Red, cellBounds, stringFormat1)
                    End If
                End If

                '########################################## DRAW INDIVIDUAL LEVEL PROFIT ####################################

                If showIndividualProfit Then
                    Dim levelProfitBounds As New Rectangle(cellBounds.X, cellBounds.Bottom - 12, cellBounds.Width, 13)
                    Dim font3 As New Font("Courier", 7)

                    If getVal(profit2) >= 0 Then
                        graphics.DrawString(FormatNumber(getVal(profit2)), font3, Brushes.Black, levelProfitBounds, alignStringFormat1)
                    Else
                        graphics.DrawString(FormatNumber(getVal(profit2)), font3, Brushes.Red, levelProfitBounds, alignStringFormat1)
                    End If
                    font3.Dispose()
                End If

            End If

            '############################################## HILITE ####################################################
            If hilite_ Then
                Dim bounds1 As New Rectangle(cellBounds.X + 2, cellBounds.Y + 2, cellBounds.Width - 3, cellBounds.Height - 3)
                Using hilitePen As New Pen(Color.Red, 2)
                    graphics.DrawRectangle(hilitePen, bounds1)
                End Using
            End If

            'grid lines: 
            Using gridPen As New Pen(DataGridView.GridColor)
                graphics.DrawRectangle(gridPen, cellBounds)
            End Using

            font1.Dispose()
            stringFormat1.Dispose()
            alignStringFormat1.Dispose()

        Catch ex As Exception
        End Try

    End Sub

End Class

''' <summary>
''' Magenta cell showing layAt1000Stake in white. It has no updateDisplay, so the value is read on
''' each paint and a new value appears only when the grid repaints this cell, for instance after
''' hilite changes.
''' </summary>
Class lay1000Cell
    Inherits DataGridViewTextBoxCell

    Private hilite_ As Boolean

    Public Sub New()
    End Sub

    Public Property hilite() As Boolean
        Get
            Return hilite_
        End Get
        Set(ByVal value As Boolean)
            If hilite_ <> value Then
                hilite_ = value
                DataGridView.InvalidateCell(Me)
            End If
        End Set
    End Property

    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)


        Try

            Dim font2 As New Font("Arial", 10)
            Dim stringFormat1 As New StringFormat
            stringFormat1.Alignment = StringAlignment.Center
            stringFormat1.LineAlignment = StringAlignment.Center

            graphics.FillRectangle(Brushes.Magenta, cellBounds)

            ' Drawn with ToString, so unlike the profit cells no FormatNumber formatting is
            ' applied.
            graphics.DrawString(layAt1000Stake.ToString, font2, Brushes.White, cellBounds, stringFormat1)

            '############################################## HILITE ####################################################
            If hilite_ Then
                Dim bounds1 As New Rectangle(cellBounds.X + 2, cellBounds.Y + 2, cellBounds.Width - 3, cellBounds.Height - 3)
                Using hilitePen As New Pen(Color.Red, 2)
                    graphics.DrawRectangle(hilitePen, bounds1)
                End Using
            End If

            'grid lines: 
            Using gridPen As New Pen(DataGridView.GridColor)
                graphics.DrawRectangle(gridPen, cellBounds)
            End Using

            font2.Dispose()
            stringFormat1.Dispose()

        Catch ex As Exception
        End Try

    End Sub

End Class

''' <summary>
''' Magenta cell showing the altLayStake user setting in white. Like lay1000Cell, it reads the value
''' on each paint and has no update step of its own.
''' </summary>
Class altLayStakeCell
    Inherits DataGridViewTextBoxCell

    Private hilite_ As Boolean

    Public Sub New()
    End Sub

    Public Property hilite() As Boolean
        Get
            Return hilite_
        End Get
        Set(ByVal value As Boolean)
            If hilite_ <> value Then
                hilite_ = value
                DataGridView.InvalidateCell(Me)
            End If
        End Set
    End Property

    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)

        Try

            Dim font2 As New Font("Arial", 10)
            Dim stringFormat1 As New StringFormat
            stringFormat1.Alignment = StringAlignment.Center
            stringFormat1.LineAlignment = StringAlignment.Center

            graphics.FillRectangle(Brushes.Magenta, cellBounds)

            ' The setting is read at paint time, so a changed setting shows only when the cell is
            ' next repainted.
            graphics.DrawString(My.Settings.altLayStake.ToString, font2, Brushes.White, cellBounds, stringFormat1)

            '############################################## HILITE ####################################################
            If hilite_ Then
                Dim bounds1 As New Rectangle(cellBounds.X + 2, cellBounds.Y + 2, cellBounds.Width - 3, cellBounds.Height - 3)
                Using hilitePen As New Pen(Color.Red, 2)
                    graphics.DrawRectangle(hilitePen, bounds1)
                End Using
            End If

            'grid lines: 
            Using gridPen As New Pen(DataGridView.GridColor)
                graphics.DrawRectangle(gridPen, cellBounds)
            End Using

            font2.Dispose()
            stringFormat1.Dispose()

        Catch ex As Exception
        End Try


    End Sub


End Class

''' <summary>
''' White cell showing a row's reductionFactor column through getVal and FormatNumber. It is
''' repainted when the column text changes.
''' </summary>
Class reductionFactorCell
    Inherits DataGridViewTextBoxCell

    Private reductionFactor As String
    Private prevReductionFactor As String

    Public Sub New()
    End Sub

    Public Sub updateDisplay(ByVal rowIndex As Integer)

        Dim tb As betfairTabPage

        tb = CType(DataGridView, StandardGrid).tb

        Dim index As Integer

        ' Same display-to-BetsData row mapping as the other cells; a blank "index" maps to row 0
        ' through Val.
        If tb.gridSortOrder.SelectedIndex = 0 Then
            index = rowIndex
        Else
            index = CInt(Val(tb.BetsData.DefaultView(rowIndex)("index").ToString))
        End If

        reductionFactor = tb.BetsData.Rows(index)("reductionFactor").ToString

        ' Compared as text, so a value written differently but numerically equal still causes a
        ' repaint.
        If reductionFactor <> prevReductionFactor Then DataGridView.InvalidateCell(Me)

        prevReductionFactor = reductionFactor

    End Sub

    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)

        Try

            Dim font1 As New Font("Arial", 8)
            Dim stringFormat1 As New StringFormat
            stringFormat1.Alignment = StringAlignment.Center
            stringFormat1.LineAlignment = StringAlignment.Center

            graphics.FillRectangle(Brushes.White, cellBounds)

            ' The cached text is parsed again at each paint, so the display follows getVal's
            ' reading of whatever updateDisplay last stored.
            graphics.DrawString(FormatNumber(getVal(reductionFactor)), font1, Brushes.Black, cellBounds, stringFormat1)

            Using gridPen As New Pen(DataGridView.GridColor)
                graphics.DrawRectangle(gridPen, cellBounds)
            End Using

            font1.Dispose()
            stringFormat1.Dispose()

        Catch ex As Exception
        End Try

    End Sub


End Class
