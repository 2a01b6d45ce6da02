''' <summary>
''' Draws a label as a filled shape with rounded corners and centred text. The default background
''' paint is suppressed, and OnPaint clears the area in the parent's colour, builds a path from four
''' corner arcs joined by a middle rectangle, fills it, and can optionally outline it.
''' </summary>
Public Class RoundedLabel : Inherits Label

    Public applyInternalFill As Boolean = True
    Public applyBorder As Boolean = False
    Public borderColor As Color = Color.Black

    ''' <summary>
    ''' OnPaint clears the whole area in the parent's colour instead.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(pevent As PaintEventArgs)
        ' do anything to prevent the control from painting its background,
        ' even though that's what you'd normally want.
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)

        ' The geometry is traced here for a 100x20 client area. width is 109 and height is 29, so
        ' bottomLeft is 94 and bottomRight is 14. After the offset of 5, the 10x10 corner boxes
        ' sit at x 0 or 89 and at y 0 or 9.
        Dim scale As New Size(10, 10)
        Dim cornerLeft As Integer = 5
        Dim cornerRight As Integer = 5
        Dim offset As Integer = 5
        Dim topLeft As Integer = 5
        Dim topRight As Integer = 5
        Dim width As Integer = ClientRectangle.Width + 9
        Dim height As Integer = ClientRectangle.Height + 9

        Dim bottomLeft As Integer = Convert.ToInt32(width - (cornerLeft + scale.Width))
        Dim bottomRight As Integer = Convert.ToInt32(height - (cornerRight + scale.Height))
        Dim leftRight As Integer = Convert.ToInt32(width - topLeft)
        Dim bottomLeftRight As Integer = Convert.ToInt32(height - topRight)
        Dim sweep As Single = 90.0F
        Dim brush As SolidBrush
        Dim actualColor As Color

        Try

            Dim g As Graphics = e.Graphics
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

            ' Painting the parent's colour first makes the area outside the arcs blend with the
            ' parent.
            Dim cleaner As New Rectangle(0, 0, width, height)
            Dim backBrush As New SolidBrush(parent.BackColor)
            g.FillRectangle(backBrush, cleaner)
            backBrush.Dispose()

            Dim cornerTopLeft As New Rectangle(cornerLeft - offset, topLeft - offset, scale.Width, scale.Height)
            Dim cornerTopRight As New Rectangle(bottomLeft - offset, topLeft - offset, scale.Width, scale.Height)
            Dim cornerBottomLeft As New Rectangle(cornerLeft - offset, bottomRight - offset, scale.Width, scale.Height)
            Dim cornerBottomRight As New Rectangle(bottomLeft - offset, bottomRight - offset, scale.Width, scale.Height)
            ' For the 100x20 case, this rectangle spans x 0 to 99 and y 5 to 14. It joins the arcs
            ' so the fill has no gaps between the corners.
            Dim topHorizontal As New Rectangle(cornerLeft - offset, scale.Width - offset, cornerLeft + bottomLeft, bottomRight - topRight)
            Dim drawMe As New Drawing2D.GraphicsPath

            drawMe.AddArc(cornerTopLeft, 180.0F, sweep)
            drawMe.AddArc(cornerTopRight, 270.0F, sweep)
            drawMe.AddRectangle(topHorizontal)
            drawMe.AddArc(cornerBottomLeft, 90.0F, sweep)
            drawMe.AddArc(cornerBottomRight, 360.0F, sweep)

            ' With applyInternalFill off, the shape takes the parent's colour, so only the border
            ' and the text stand out.
            If applyInternalFill Then
                actualColor = BackColor
            Else
                actualColor = parent.BackColor
            End If

            brush = New SolidBrush(actualColor)

            drawMe.CloseAllFigures()
            g.FillPath(brush, drawMe)
            brush.Dispose()

            If applyBorder = True Then
                Dim pen As New Pen(borderColor, 1.0!)
                ' The lines drawn with nopen repaint the top and bottom edges of the middle
                ' rectangle in the fill colour. This hides the edges that DrawPath traced across
                ' the inside of the shape. For 100x20, they run from x 1 to 98 at y 5 and y 14.
                Dim nopen As New Pen(actualColor, 1.0!)

                g.DrawPath(pen, drawMe)

                g.DrawLine(nopen, topHorizontal.Left + 1, topHorizontal.Top, topHorizontal.Width + cornerLeft - 1 - offset, topHorizontal.Top)
                g.DrawLine(nopen, topHorizontal.Left + 1, topHorizontal.Bottom, topHorizontal.Width + cornerLeft - 1 - offset, topHorizontal.Bottom)

                nopen.Dispose()
                pen.Dispose()
            End If

            Dim stringalign As New StringFormat()
            stringalign.Alignment = StringAlignment.Center
            stringalign.LineAlignment = StringAlignment.Center

            brush = New SolidBrush(ForeColor)
            ' The text is centred both ways within the client area, not within the enlarged
            ' drawing area.
            g.DrawString(Text, Font, brush, ClientRectangle, stringalign)
            brush.Dispose()
            stringalign.Dispose()
            drawMe.Dispose()

        Catch ex As Exception

        End Try

    End Sub
End Class
