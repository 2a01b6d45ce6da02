Imports Xunit
Imports Betting_Assistant

' 001's runner charts draw from the tab's price history: each price refresh of the tab records a sample
' of every runner there (last price matched, total matched, weight of money), at most one a second.
<Collection("Program")>
Public Class ChartTests

    Private ReadOnly w As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        w = fixture
    End Sub

    <Fact>
    Public Sub PriceRefreshesRecordChartSamples()
        Betting_Assistant.My.MySettings.Default.streamPrices = False
        Dim tb = w.OpenMarket(3000111)
        w.WaitUntil(Function() w.OnUi(Function() tb.priceHistory(0).Count >= 3))
        Dim h = tb.priceHistory(0)
        Dim p() As chartPrice = w.OnUi(Function() New chartPrice() {h(h.Count - 2), h(h.Count - 1)})
        ' the stand-in's data: Trap 1 Jet Stream, the first runner, last traded at 4.9
        Assert.Equal("40001067 4.9", p(1).selectionId & " " & p(1).price)
        Assert.True((p(1).recordedTime - p(0).recordedTime).TotalSeconds >= 1 And p(1).matchedAmount > 0)
    End Sub

    ' The response-times chart (Performance > View Chart) scales its height to the records in its
    ' window: a slow request older than the window must not stretch the scale.
    <Fact>
    Public Sub ResponseTimesScaleLeavesOutRecordsBeforeTheWindow()
        Dim data As New ResponseTimesData
        Dim t0 As New Date(2020, 6, 1, 12, 0, 0)
        data.addResponseTime(t0, 5000, 1000, ResponseTimesData.reqType.prices)
        For s As Integer = 120 To 122
            data.addResponseTime(t0.AddSeconds(s), 100, 1000, ResponseTimesData.reqType.prices)
        Next
        Dim maxShown As Integer = w.OnUi(Function()
                                             Dim f As New ResponseTimesChart
                                             f.setChartType(ResponseTimesData.reqType.prices, data, Nothing)
                                             Using bmp As New Drawing.Bitmap(600, 300), g = Drawing.Graphics.FromImage(bmp)
                                                 Dim paint As New Windows.Forms.PaintEventArgs(g, New Drawing.Rectangle(0, 0, 600, 300))
                                                 GetType(ResponseTimesChart).GetMethod("PictureBox1_Paint", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {Nothing, paint})
                                             End Using
                                             Dim m = CInt(GetType(ResponseTimesChart).GetField("maxRespTime", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                                             f.Dispose()
                                             Return m
                                         End Function)
        ' the "1 minute" window holds the last three records: 100 ms, and the 1000 ms timeout line
        Assert.Equal(1000, maxShown)
    End Sub

    ' A ladder's price chart that is repainted only in part (a menu closing over it) is still drawn
    ' at the size of the whole picture, not squeezed into the part repainted.
    <Fact>
    Public Sub LadderChartKeepsItsScaleOnAPartialRepaint()
        Betting_Assistant.My.MySettings.Default.streamPrices = False
        Dim tb = w.OpenMarket(3000111)
        w.WaitUntil(Function() w.OnUi(Function() tb.priceHistory(0).Count >= 3))
        Dim newestX As Single = w.OnUi(Function()
                                           Dim c As New Chart(True)
                                           c.tabPage = tb
                                           c.setSelection = 0
                                           c.setGraphType = 1
                                           Using bmp As New Drawing.Bitmap(600, 300), g = Drawing.Graphics.FromImage(bmp)
                                               Dim part As New Windows.Forms.PaintEventArgs(g, New Drawing.Rectangle(0, 0, 120, 60))
                                               GetType(Chart).GetMethod("PictureBox1_Paint", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {Nothing, part})
                                           End Using
                                           Dim points = CType(GetType(Chart).GetField("pricePoints", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(c), Drawing.PointF())
                                           c.Dispose()
                                           Return points(0).X
                                       End Function)
        ' the newest price sits at the right end of the plot, 40 px in from the picture's right edge
        Assert.True(newestX > 300, "newest point drawn at x = " & newestX)
    End Sub

End Class
