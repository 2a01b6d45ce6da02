' The Chart user control plots one runner's price history in PictureBox1, with an optional volume
' panel below it and a horizontal scroll bar. Assigning tabPage links the chart to a tab page: it
' takes the win or place price history array and market id from it, and hooks that page's events
' to refreshChart, marketChanged and mouseMovedOverGridSelection. setSelection maps a selection
' window index to a runner and a history array, then repaints. refreshChart repaints the picture
' boxes, and setting inverseAxis or setGraphType can start updateBetfairChart on a background
' thread.
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Chart
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base Dispose still runs if disposing the designer components
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New Betting_Assistant.ChartPictureBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar()
        Me.PictureBox2 = New Betting_Assistant.ChartPictureBox()
        Me.Panel1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(606, 458)
        Me.Panel1.TabIndex = 0
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.PictureBox1)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(606, 328)
        Me.Panel4.TabIndex = 1
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(606, 328)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.PictureBox2)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 328)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(606, 130)
        Me.Panel3.TabIndex = 0
        Me.Panel3.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.HScrollBar1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 445)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(606, 13)
        Me.Panel2.TabIndex = 1
        '
        'HScrollBar1
        '
        Me.HScrollBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HScrollBar1.LargeChange = 1
        Me.HScrollBar1.Location = New System.Drawing.Point(0, 0)
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.Size = New System.Drawing.Size(606, 13)
        Me.HScrollBar1.TabIndex = 2
        '
        'PictureBox2
        '
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox2.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(606, 130)
        Me.PictureBox2.TabIndex = 2
        Me.PictureBox2.TabStop = False
        '
        'Chart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Name = "Chart"
        Me.Size = New System.Drawing.Size(606, 458)
        Me.Panel1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents HScrollBar1 As System.Windows.Forms.HScrollBar
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As ChartPictureBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox2 As Betting_Assistant.ChartPictureBox

    ''' <summary>
    ''' Holds one ChartArrayList per runner, indexed by idx; it refers to the tab page's win array
    ''' (priceHistory) or place array (priceHistory1), whichever is current.
    ''' </summary>
    Dim priceHistory() As ChartArrayList
    Dim tb as betfairTabPage
    
    Dim graphType As Byte

    Const volumeBottomBorder = 5

    Dim maxPrice, minPrice, maxVolume, minVolume As Decimal
    Private hiEmaDiff As Decimal
    Private lowEmaDiff As Decimal

    Dim points As Integer

    Dim timeStep As Integer
    Public scrollPos As Integer
    Public offset As Integer
    ''' <summary>
    ''' This is the runner index after setSelection's win/place mapping, not the raw value passed
    ''' in.
    ''' </summary>
    Public idx As Integer
    Dim candleInfoDisplayed As Integer
    Dim candleInfoRect As Rectangle
    Dim candleInfo As String
    Dim mouseMovePrevX As Integer
    Dim mouseMovePrevY As Integer

    Dim lastScale As String
    Dim lastCandlePeriod As Integer

    Public isLadderChart As Boolean

    Dim ma_short_color As Color
    Dim ma_medium_color As Color
    Dim ma_long_color As Color

    Public Event chartTypeChanged As chartTypeChangedEventHandler

    Private womBackTopRight As PointF
    Private womBackBottomLeft As PointF
    Private womLayTopRight As PointF
    Private womLayBottomLeft As PointF

    ''' <summary>
    ''' Backing field for inverseAxis; its setter redraws only when the value actually changes.
    ''' </summary>
    Dim inverseAxis_ As Boolean

    Public selecChart As SelectionChart
    Public handicap As Double
    Private selecId As Integer

    Dim marketId As Integer
    Dim chartTypeMenu, indicatorMenu, volumeBarsMenu, gridLinesMenu, chartScaleMenu, runnerSelectMenu As MenuItem
    Dim showMovingAverage, showBollingerBands, showMACD, showWOM, showVolumeBars As Boolean
    Dim changeWithMouseOverGridMenu As MenuItem
    Dim horizGridLines, vertGridLines As Boolean
    Dim chartScale As String

    Dim lastPriceDisplayed, lastMacdDisplayed, lastWOMDisplayed As Decimal
    Dim changeChartWithMouseOverGrid As Boolean

    Public Shared Event prefsChanged As prefsChangedEventHandler

    Dim ignoreScaleChange As Boolean

    Public Property inverseAxis As Boolean
        Get
            Return inverseAxis_
        End Get
        Set(value As Boolean)
            ' Assigning the current value again does nothing; a real change redraws on a
            ' background thread, which does not keep the process alive at exit.
            If value <> inverseAxis_ Then
                inverseAxis_ = value
                Dim th As New Thread(AddressOf updateBetfairChart)
                th.IsBackground = True
                th.Start()
            End If

        End Set
    End Property

    Public Property tabPage() As betfairTabPage
        Get
            Return tb
        End Get
        Set(ByVal value As betfairTabPage)
            If Not IsNothing(tb) Then
                RemoveHandler tb.pricesDisplayUpdated, AddressOf refreshChart
                RemoveHandler tb.marketLoaded, AddressOf marketChanged
                RemoveHandler tb.gridInterface.grid.mouseOverSelection, AddressOf mouseMovedOverGridSelection
            End If
            tb = value
            If Not IsNothing(tb) Then
                ' The same win/place choice as marketChanged. Val returns 0 for an id with no
                ' leading digits.
                If Not tb.showPlaceMarketSelected Then
                    priceHistory = tb.priceHistory
                    marketId = Val(tb.currentMarketId)
                Else
                    priceHistory = tb.priceHistory1
                    marketId = Val(tb.placeMarketId)
                End If

                ' Handlers of any previous tab page are removed before these are added.
                AddHandler tb.pricesDisplayUpdated, AddressOf refreshChart
                AddHandler tb.marketLoaded, AddressOf marketChanged
                AddHandler tb.gridInterface.grid.mouseOverSelection, AddressOf mouseMovedOverGridSelection
            End If
        End Set
    End Property
    Public Property setGraphType() As Byte
        Get
            Return graphType
        End Get

        Set(ByVal value As Byte)
            ' Any exception is swallowed, so the chartTypeChanged event and the refresh are
            ' skipped if an earlier step throws.
            Try
                graphType = value
                loadPrefs()
                ' Only graph type 4 on a ladder chart starts a redraw thread and the refresh
                ' timer. Every other case clears the image and stops the timer.
                If graphType = 4 And isLadderChart Then
                    PictureBox1.Image = Nothing
                    Dim th As New Thread(AddressOf updateBetfairChart)
                    th.IsBackground = True
                    th.Start()
                    bfChartRefreshTimer.Enabled = True
                Else
                    PictureBox1.Image = Nothing
                    bfChartRefreshTimer.Enabled = False
                End If

                RaiseEvent chartTypeChanged(value)

                refreshChart()

            Catch ex As Exception

            End Try
        End Set

    End Property
    Public Property setSelection() As Integer
        Get
            Return idx
        End Get
        Set(ByVal value As Integer)
            Try
                idx = value
                ' Ladder charts, and grids that do not show the place market, use the value
                ' directly as a win runner index.
                If isLadderChart Or Not (tb.showPlaceMarketSelected And tb.betfairInterfaceType = LayoutType.Grid) Then
                    priceHistory = tb.priceHistory
                    marketId = Val(tb.currentMarketId)
                ElseIf idx Mod 2 = 0 Then
                    ' With the place market shown on the grid, the selection window's indexes
                    ' interleave win and place runners: even values pick the win market, odd values
                    ' the place market. For example, 4 gives win runner 2 and 5 gives place runner 2.
                    ' A ladder lists win runners only.
                    idx = idx / 2
                    priceHistory = tb.priceHistory
                    marketId = Val(tb.currentMarketId)
                Else
                    idx = (idx - 1) / 2
                    priceHistory = tb.priceHistory1
                    marketId = Val(tb.placeMarketId)
                End If

                ' An index past the end of runners throws here and is swallowed, so the menu
                ' checks and the refresh below do not run.
                selecId = tb.marketDetails.runners(idx).selectionId
                handicap = tb.marketDetails.runners(idx).handicap

                If Not IsNothing(runnerSelectMenu) Then
                    For i As Integer = 0 To runnerSelectMenu.MenuItems.Count - 1
                        runnerSelectMenu.MenuItems(i).Checked = False
                    Next
                    ' Uses the unmapped value, so the checked menu item follows the selection
                    ' window's numbering rather than the runner index.
                    runnerSelectMenu.MenuItems(value).Checked = True
                End If

                refreshChart()

            Catch ex As Exception

            End Try
        End Set
    End Property
    Public Property showScrollBar() As Boolean
        Get
            Return HScrollBar1.Visible
        End Get
        Set(ByVal value As Boolean)
            HScrollBar1.Visible = value
        End Set
    End Property
    ''' <summary>
    ''' The idx parameter hides the field of the same name; this handler only moves selecChart's
    ''' combo, and only when that option is turned on.
    ''' </summary>
    Private Sub mouseMovedOverGridSelection(ByVal idx As Integer)
        If changeChartWithMouseOverGrid Then
            If Not IsNothing(selecChart) Then
                selecChart.SelectionCombo.SelectedIndex = idx
            End If
        End If
    End Sub
    ''' <summary>
    ''' Copies the current image one pixel to the left into a new bitmap, which leaves the rightmost
    ''' column blank. The old image is disposed only after the swap, so the box never holds a
    ''' disposed image. PictureBox1.Image must not be Nothing at this point.
    ''' </summary>
    Private Sub scrollLeft()
        Dim w As Integer = PictureBox1.ClientSize.Width
        Dim h As Integer = PictureBox1.ClientSize.Height
        Dim bmp As New Bitmap(w, h)
        Using can As Graphics = Graphics.FromImage(bmp)
            can.DrawImage(PictureBox1.Image, -1, 0)
        End Using
        Dim oldImage As Image = PictureBox1.Image
        PictureBox1.Image = bmp
        If oldImage IsNot Nothing Then oldImage.Dispose()
    End Sub

    Public Sub refreshChart()
        Try
            'check if scale has been changed - if so set to latest price
            If chartScale <> lastScale Then
                ' Resets to the newest data: offset 0 and the scroll bar at its maximum.
                offset = 0
                autoScrll = True
                scrollPos = HScrollBar1.Maximum
                HScrollBar1.Value = scrollPos
            End If

            ' Refresh repaints at once rather than waiting for the next paint cycle; the volume
            ' box is repainted only while volume bars are shown.
            PictureBox1.Refresh()
            If showVolumeBars Then
                PictureBox2.Refresh()
            End If

            ' Recording the scale here means a later call resets the scroll position only after a
            ' further scale change.
            lastScale = chartScale
            lastCandlePeriod = My.Settings.candlePeriod

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Re-reads the arrays and market id when a market loads, following the same win/place choice
    ''' as the tabPage setter.
    ''' </summary>
    Private Sub marketChanged()
        If Not IsNothing(tb) Then
            If Not tb.showPlaceMarketSelected Then
                priceHistory = tb.priceHistory
                marketId = Val(tb.currentMarketId)
            Else
                priceHistory = tb.priceHistory1
                marketId = Val(tb.placeMarketId)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Counts how many records at the end of the runner's history are later than dte, walking
    ''' backwards from the last record. For example, with records at 10:00, 10:01, 10:02 and 10:03
    ''' and dte 10:01:30, it returns 2.
    ''' </summary>
    Private Function findOffset(ByVal dte As Date) As Integer
        Dim recordCount, recordIdx As Integer
        Dim finished As Boolean
        Try
            recordCount = 0
            finished = False
            recordIdx = priceHistory(idx).Count - 1
            Do
                ' The test is strictly greater-than, so a record exactly at dte stops the count.
                ' If every record is later, recordIdx reaches -1 and the indexing throws.
                If priceHistory(idx)(recordIdx).recordedTime > dte Then
                    recordIdx = recordIdx - 1
                    recordCount = recordCount + 1
                Else
                    finished = True
                End If
            Loop Until finished

            Return recordCount
        Catch ex As Exception
            ' An empty history, a bad idx or a walk past the first record all end here with 0.
            Return 0
        End Try
    End Function
End Class
