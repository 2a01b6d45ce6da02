' Holds the code that downloads a runner's price chart image for the Chart control and shows it in
' a separate selection chart or in the control's own picture box, chosen by graphType.
' updateBetfairChartBackground and the refresh timer both enter updateBetfairChart, whose download
' path takes a non-blocking lock, retries the HTTP fetch and hands the bytes to setChartImage on
' the UI thread through MainForm.Invoke. A small comparable class orders overview price series by
' the Y of their last point.
Imports System.Drawing.Drawing2D
Partial Public Class Chart
    Inherits System.Windows.Forms.UserControl

    Private Delegate Sub setChartImageDeleg(ByVal memStream As System.IO.MemoryStream)
    Public Delegate Sub chartTypeChangedEventHandler(ByVal chartType As Integer)
    Public Delegate Sub prefsChangedEventHandler()

    ''' <summary>
    ''' Detaches the handlers this control added and stops the refresh timer, so later events are
    ''' not delivered to a disposed control; any exception here is swallowed.
    ''' </summary>
    Private Sub Chart_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        Try
            RemoveHandler tb.pricesDisplayUpdated, AddressOf refreshChart
            RemoveHandler tb.marketLoaded, AddressOf marketChanged
            RemoveHandler prefsChanged, AddressOf loadPrefs
            If Not IsNothing(tb.gridInterface) Then RemoveHandler tb.gridInterface.grid.mouseOverSelection, AddressOf mouseMovedOverGridSelection
            bfChartRefreshTimer.Dispose()
        Catch ex As Exception

        End Try
    End Sub


    Private Sub Chart_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Int floors the product, e.g. a height of 333 gives 99.9, so Panel3 becomes 99 pixels.
        Panel3.Height = Int(Me.Height * 0.3)
        refreshChart()
    End Sub
    Public Sub updateBetfairChartBackground()
        Try
            ' A separate thread keeps the download off the UI thread, and IsBackground stops it
            ' from keeping the process alive at exit.
            Dim getBFchartJSON As New System.Threading.Thread(AddressOf updateBetfairChart)
            getBFchartJSON.IsBackground = True
            getBFchartJSON.Start()
        Catch ex As Exception

        End Try

    End Sub
    Public Sub updateBetfairChart()
        If ((graphType <> 0 And Not graphType = 4 Or Not Me.Visible And graphType = 4) Or (1 = 1 Or False)) Then Exit Sub
        Dim memStream As New System.IO.MemoryStream
        Dim issueCount As Integer
        Dim lockTaken As Boolean
        Dim setImageDeleg As setChartImageDeleg

        Try
            System.Threading.Thread.Sleep(100)
            ' TryEnter does not wait: if another update holds the lock, this call skips the
            ' download instead of queueing behind it.
            lockTaken = System.Threading.Monitor.TryEnter(updateBetfairChartSync)
            If lockTaken Then
                Dim baseUrl As String = "https://xtsd.betfair.com"
                Do
                    Try

                        ' inverseAxis only adds logarithmic=true to the same request.
                        If Not inverseAxis Then
                            MainForm.bfWeb.getFile(baseUrl + "/LoadRunnerInfoChartAction/?marketId=" + Me.marketId.ToString + "&selectionId=" + Me.selecId.ToString + "&handicap=" + Me.handicap.ToString, "xtsd.betfair.com").CopyTo(memStream)
                        Else
                            MainForm.bfWeb.getFile(baseUrl + "/LoadRunnerInfoChartAction/?marketId=" + Me.marketId.ToString + "&selectionId=" + Me.selecId.ToString + "&handicap=" + Me.handicap.ToString + "&logarithmic=true", "xtsd.betfair.com").CopyTo(memStream)
                        End If
                        ' -1 marks success and ends the loop. Otherwise the count starts at 0 and
                        ' rises per failure, so the 11th failure (more than 10) throws.
                        issueCount = -1

                    Catch ex As Exception
                        issueCount += 1
                        logDiagnostic(Nothing, ex.ToString, Nothing)
                        If issueCount > 10 Then Throw New Exception("Timed out")
                    End Try
                Loop Until issueCount = -1

                setImageDeleg = AddressOf setChartImage
                ' setChartImage touches controls, so it must run on the UI thread; Invoke is
                ' synchronous, so memStream is complete when it is read there.
                MainForm.Invoke(setImageDeleg, New Object() {memStream})

            End If
        Catch ex As Exception
            logDiagnostic(Nothing, "Update Betfair Chart failed:" + ex.ToString, Nothing)
        Finally
            ' The lock is released only when this call acquired it.
            If lockTaken Then System.Threading.Monitor.Exit(updateBetfairChartSync)
        End Try
    End Sub
    Private Sub setChartImage(ByVal memStream As System.IO.MemoryStream)
        Try
            ' CopyTo left the position at the end, and FromStream reads from the current position.
            ' The stream is not disposed, which an image built by FromStream needs for its
            ' lifetime.
            memStream.Position = 0
            Dim bm As Image = System.Drawing.Bitmap.FromStream(memStream)
            ' graphType 0 targets selecChart's picture, 4 targets PictureBox1, and any other value
            ' clears PictureBox1.
            If graphType = 0 Then
                If Not IsNothing(selecChart) Then
                    selecChart.WebBrowser1.ChartPicture.Image = bm
                    selecChart.WebBrowser1.PricesGrid.Refresh()
                End If
            ElseIf graphType = 4 Then
                PictureBox1.Image = bm
                PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage
            ElseIf Not IsNothing(PictureBox1.Image) Then
                PictureBox1.Image = Nothing
            End If

        Catch ex As Exception

        End Try
    End Sub
    Private Sub bfChartRefreshTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles bfChartRefreshTimer.Elapsed
        updateBetfairChart()
    End Sub

End Class

''' <summary>
''' Stores one overview price series with its display state. Its CompareTo orders series by the Y of
''' their final point.
''' </summary>
Public Class overViewPricePointsStruc
    Implements IComparable
    Public pricePoints() As PointF
    Public lastPriceDisplayed As Decimal
    Public idx As Integer
    Public show As Boolean
    Public tickRect As Rectangle

    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo

        Dim otherStruc As overViewPricePointsStruc
        otherStruc = obj
        ' A larger last Y sorts first. For example, if this series ends at Y 50 and the other ends
        ' at Y 30, the result is -1. An empty pricePoints array makes the index -1, which throws.
        If otherStruc.pricePoints(otherStruc.pricePoints.Length - 1).Y < Me.pricePoints(Me.pricePoints.Length - 1).Y Then

            Return -1

        ElseIf otherStruc.pricePoints(otherStruc.pricePoints.Length - 1).Y > Me.pricePoints(Me.pricePoints.Length - 1).Y Then

            Return 1

        Else

            Return 0

        End If
    End Function
End Class
