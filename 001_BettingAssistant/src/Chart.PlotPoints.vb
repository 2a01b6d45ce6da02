' Turns a chart's stored price history into screen points for drawing. getPlotPoints walks the
' selected series from its newest sample backwards, one timeStep at a time, until a sample is
' older than firstRecordedTime or the list runs out. On that walk it fills the price line, three
' moving-average lines and two wom band polygons, and with graphType 5 it also plots every series
' for the overview. getVolumePlotPoints makes the same walk but plots the change in matched amount
' between steps above a fixed baseline. Both methods write the shared points counter, pricePoints
' and pricePoints1, so the output of one must be drawn before the other runs.
Imports System.Drawing.Drawing2D
Imports IRemoteLib
Imports System.Net.Mail
Imports RaldadorBDev
Imports Raldador.BetfairAPI.BetfairClient.BHSEvents
Imports Raldador.BetfairAPI.BetfairClient
Imports EO.WebBrowser.DOM
Imports System.Net.Sockets
Imports EO.Internal
Imports System.Web
Imports System.Web.Services
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Microsoft.Win32

Partial Public Class Chart
    Inherits UserControl

    ''' <summary>
    ''' Index 0 holds the newest sample and later indexes hold older ones, so the points run right
    ''' to left. The walk starts offset samples back from the end of priceHistory(idx), so that list
    ''' must hold at least offset + 1 samples.
    ''' </summary>
    Private Sub getPlotPoints(clipRectangle As Rectangle, xFactor As Decimal, yFactor As Decimal, firstRecordedTime As DateTime, priceCount As Integer, indHeight As Integer)
        Dim i As Integer
        Dim xVal, yVal As Decimal
        Dim idx1 As Integer
        Dim skipPoints As Boolean = True
        points = 0
        i = priceHistory(idx).Count - 1 - offset
        Dim firstPointFound = False
        Dim bandHeight As Integer
        Do
            ' The first sample older than firstRecordedTime ends the walk.
            If firstRecordedTime <= priceHistory(idx)(i).recordedTime Then
                ' X grows with seconds since firstRecordedTime. For example, 30 seconds with
                ' xFactor 2, clipRectangle.Left 0 and leftBorder 40 gives 0 + 60 + 40 + 5 = 105.
                xVal = Math.Round(clipRectangle.Left + DateDiff(DateInterval.Second, firstRecordedTime, priceHistory(idx)(i).recordedTime) * xFactor + leftBorder + 5)
                ' Higher prices sit higher on screen. For example, Bottom 500, price 3.5, minPrice
                ' 2.5, yFactor 200 and indHeight 50 give 500 - 200 - 70 = 230.
                yVal = clipRectangle.Bottom - (priceHistory(idx)(i).price - minPrice) * yFactor - (20 + indHeight)

                ' Each later sample grows every array by one slot, and Preserve keeps the points
                ' already placed.
                If Not skipPoints Then
                    points = points + 1
                    ReDim Preserve pricePoints(points)
                    ReDim Preserve pricePoints1(points)
                    ReDim Preserve pricePoints2(points)
                    ReDim Preserve pricePoints3(points)
                    ReDim Preserve womPointsBack(points)
                    ReDim Preserve womPointsBack1(points)
                    ReDim Preserve womPointsLay(points)
                    ReDim Preserve womPointsLay1(points)

                    If graphType <> 5 Then
                        pricePoints(points) = New PointF(Convert.ToSingle(xVal), Convert.ToSingle(yVal))
                    Else
                        ' The overview reads every series at the same index i, so each series
                        ' needs at least as many samples as priceHistory(idx).
                        For idx1 = 0 To priceHistory.Length - 1
                            ReDim Preserve overViewPricePoints(idx1).pricePoints(points)
                            yVal = clipRectangle.Bottom - (priceHistory(idx1)(i).price - minPrice) * yFactor - (20 + indHeight)
                            overViewPricePoints(idx1).pricePoints(points) = New PointF(Convert.ToSingle(xVal), Convert.ToSingle(yVal))
                        Next
                    End If

                    ' The moving-average lines are truncated to whole pixels by Int, while the
                    ' price line keeps its fractional Y.
                    yVal = Int(clipRectangle.Bottom - (priceHistory(idx)(i).avgPriceShortTerm - minPrice) * yFactor - (20 + indHeight))
                    pricePoints1(points) = New PointF(Convert.ToSingle(xVal), Convert.ToSingle(yVal))
                    yVal = Int(clipRectangle.Bottom - (priceHistory(idx)(i).avgPricemediumTerm - minPrice) * yFactor - (20 + indHeight))
                    pricePoints2(points) = New PointF(Convert.ToSingle(xVal), Convert.ToSingle(yVal))
                    yVal = Int(clipRectangle.Bottom - (priceHistory(idx)(i).avgPricelongTerm - minPrice) * yFactor - (20 + indHeight))
                    pricePoints3(points) = New PointF(Convert.ToSingle(xVal), Convert.ToSingle(yVal))

                    ' Top edge of the wom band, fixed at the maxPrice level.
                    womPointsBack(points) = New PointF(Convert.ToSingle(xVal), Convert.ToSingle(clipRectangle.Bottom - (maxPrice - minPrice) * yFactor - (20 + indHeight)))
                    ' Baseline of the wom band, just above the indicator area.
                    womPointsBack1(points) = New PointF(Convert.ToSingle(xVal), clipRectangle.Bottom - (20 + indHeight))
                    womPointsLay1(points) = New PointF(womPointsBack1(points).X, womPointsBack1(points).Y)
                    With womPointsBack1(points)
                        ' bandHeight is set only on the first sample and reused here, so every sample
                        ' shares one band height.
                        .Y = .Y - bandHeight * priceHistory(idx)(i).wom
                    End With
                    womPointsLay(points) = New PointF(womPointsBack1(points).X, womPointsBack1(points).Y)
                    ' womBackBottomLeft takes the X of the oldest point so far and the lowest
                    ' on-screen Y of the wom line, and womLayTopRight keeps its highest. Together
                    ' they bound the two band fills.
                    womBackBottomLeft.X = womPointsBack1(points).X
                    If womPointsBack1(points).Y > womBackBottomLeft.Y Then
                        womBackBottomLeft.Y = womPointsBack1(points).Y
                    End If
                    womLayBottomLeft.X = womPointsLay1(points).X
                    If womPointsLay(points).Y < womLayTopRight.Y Then
                        womLayTopRight.Y = womPointsLay(points).Y
                    End If
                Else
                    ' The newest sample's price and wom become the values reported as last
                    ' displayed.
                    lastPriceDisplayed = priceHistory(idx)(i).price
                    lastWOMDisplayed = priceHistory(idx)(i).wom

                    If graphType <> 5 Then
                        pricePoints(0) = New PointF(Convert.ToSingle(xVal), Convert.ToSingle(yVal))
                    Else
                        ' The overview array is rebuilt only when the number of series changes, so
                        ' the show flags persist across redraws otherwise.
                        If overViewPricePoints.Length <> priceHistory.Length Then
                            ReDim overViewPricePoints(priceHistory.Length - 1)
                            For idx1 = 0 To overViewPricePoints.Length - 1
                                overViewPricePoints(idx1) = New overViewPricePointsStruc
                                overViewPricePoints(idx1).idx = idx1
                                overViewPricePoints(idx1).show = True
                            Next
                        End If

                        For idx1 = 0 To priceHistory.Length - 1
                            yVal = clipRectangle.Bottom - (priceHistory(idx1)(i).price - minPrice) * yFactor - (20 + indHeight)
                            ReDim overViewPricePoints(idx1).pricePoints(0)
                            overViewPricePoints(idx1).pricePoints(0) = New PointF(Convert.ToSingle(xVal), Convert.ToSingle(yVal))
                            overViewPricePoints(idx1).lastPriceDisplayed = priceHistory(idx1)(i).price
                        Next
                    End If

                    yVal = Int(clipRectangle.Bottom - (priceHistory(idx)(i).avgPriceShortTerm - minPrice) * yFactor - (20 + indHeight))
                    pricePoints1(0) = New PointF(Convert.ToSingle(xVal), Convert.ToSingle(yVal))
                    yVal = Int(clipRectangle.Bottom - (priceHistory(idx)(i).avgPricemediumTerm - minPrice) * yFactor - (20 + indHeight))
                    pricePoints2(0) = New PointF(Convert.ToSingle(xVal), Convert.ToSingle(yVal))
                    yVal = Int(clipRectangle.Bottom - (priceHistory(idx)(i).avgPricelongTerm - minPrice) * yFactor - (20 + indHeight))
                    pricePoints3(0) = New PointF(Convert.ToSingle(xVal), Convert.ToSingle(yVal))

                    womPointsBack(0) = New PointF(Convert.ToSingle(xVal), Convert.ToSingle(clipRectangle.Bottom - (maxPrice - minPrice) * yFactor - (20 + indHeight)))
                    ' womBackTopRight is fixed once, at the newest point on the top edge.
                    womBackTopRight = New PointF(womPointsBack(0).X, womPointsBack(0).Y)
                    womPointsBack1(0) = New PointF(Convert.ToSingle(xVal), clipRectangle.Bottom - (20 + indHeight))
                    womPointsLay1(0) = New PointF(womPointsBack1(0).X, womPointsBack1(0).Y)
                    womLayBottomLeft = New PointF(womPointsLay1(0).X, womPointsLay1(0).Y)
                    ' Band height in pixels. For example, baseline Y 400 and top Y 100 give bandHeight =
                    ' 300, and wom 0.6 moves the point to 400 - 180 = 220.
                    bandHeight = (womPointsBack1(0).Y - womPointsBack(0).Y)
                    With womPointsBack1(0)
                        .Y = .Y - bandHeight * priceHistory(idx)(i).wom
                    End With
                    womBackBottomLeft = New PointF(womPointsBack1(0).X, womPointsBack1(0).Y)
                    womPointsLay(0) = New PointF(womPointsBack1(0).X, womPointsBack1(0).Y)
                    womLayTopRight = New PointF(womPointsLay(0).X, womPointsLay(0).Y)

                    ' Aligns i down to a multiple of timeStep so that later samples fall on a
                    ' regular grid. For example, i = 47 with timeStep 5 becomes 45, and the next
                    ' sample read is 40.
                    Do While i Mod timeStep <> 0
                        i = i - 1
                    Loop
                End If
                skipPoints = False
            Else
                firstPointFound = True
            End If

            i = i - timeStep

            ' Running past the start of the list ends the walk as well.
            If i < 0 Then
                firstPointFound = True
            End If
        Loop Until firstPointFound

        ' Sets each array to exactly points + 1 entries, which drops any longer tail left from an
        ' earlier call when only one sample was placed.
        ReDim Preserve pricePoints(points)
        ReDim Preserve pricePoints1(points)
        ReDim Preserve pricePoints2(points)
        ReDim Preserve pricePoints3(points)
        ReDim Preserve womPointsBack(points)
        ReDim Preserve womPointsBack1(points)
        ReDim Preserve womPointsLay(points)
        ReDim Preserve womPointsLay1(points)

        ' Doubles the two wom arrays and appends the lower edge in reverse to close each polygon.
        ' With 3 points, indexes 3 to 5 receive entries 2, 1 and 0 of womPointsBack1 and
        ' womPointsLay1.
        idx1 = womPointsBack.Length
        ReDim Preserve womPointsBack(idx1 * 2 - 1)
        ReDim Preserve womPointsLay(idx1 * 2 - 1)
        i = womPointsBack1.Length - 1
        Do While i >= 0
            womPointsBack(idx1) = womPointsBack1(i)
            womPointsLay(idx1) = womPointsLay1(i)
            idx1 = idx1 + 1
            i = i - 1
        Loop
    End Sub

    ''' <summary>
    ''' Uses the same walk and index order as getPlotPoints but fills only pricePoints and
    ''' pricePoints1.
    ''' </summary>
    Private Sub getVolumePlotPoints(clipRectangle As Rectangle, xFactor As Decimal, yFactor As Decimal, firstRecordedTime As DateTime, volumeCount As Integer)
        Dim i As Integer
        Dim xVal, yVal As Decimal
        Dim skipPoints As Boolean = True
        points = 0
        i = priceHistory(idx).Count - 1 - offset
        Dim firstPointFound = False
        Do
            If firstRecordedTime <= priceHistory(idx)(i).recordedTime Then
                xVal = Math.Round(clipRectangle.Left + DateDiff(DateInterval.Second, firstRecordedTime, priceHistory(idx)(i).recordedTime) * xFactor + leftBorder + 5)
                Dim matchedAmount As Decimal
                ' The bar height is the growth in matchedAmount since the sample timeStep earlier,
                ' or 0 when no such sample exists. For example, 1500 against 1200 gives 300, and
                ' with minVolume 0, yFactor 0.5 and Bottom 200 that gives Y = 200 - 150 - 10 = 40.
                If i - timeStep >= 0 Then
                    matchedAmount = priceHistory(idx)(i).matchedAmount - priceHistory(idx)(i - timeStep).matchedAmount
                Else
                    matchedAmount = 0
                End If
                yVal = clipRectangle.Bottom - (matchedAmount - minVolume) * yFactor - 10

                If Not skipPoints Then
                    points = points + 1
                    ReDim Preserve pricePoints(points)
                    ReDim Preserve pricePoints1(points)

                    pricePoints(points) = New PointF(Convert.ToSingle(xVal), Convert.ToSingle(yVal))
                    ' Each volume point is paired with a baseline point at the same X.
                    yVal = Int(clipRectangle.Bottom - topBorder)
                    pricePoints1(points) = New PointF(Convert.ToSingle(xVal), Convert.ToSingle(yVal))
                Else
                    pricePoints(0) = New PointF(Convert.ToSingle(xVal), Convert.ToSingle(yVal))
                    yVal = Int(clipRectangle.Bottom - topBorder)
                    pricePoints1(0) = New PointF(Convert.ToSingle(xVal), Convert.ToSingle(yVal))

                    ' The first sample's change is measured before this alignment, so its earlier
                    ' sample is exactly timeStep back from the unaligned index.
                    Do While i Mod timeStep <> 0
                        i = i - 1
                    Loop
                End If

                skipPoints = False
            Else
                firstPointFound = True
            End If

            i = i - timeStep

            If i < 0 Then
                firstPointFound = True
            End If
        Loop Until firstPointFound
    End Sub

End Class
