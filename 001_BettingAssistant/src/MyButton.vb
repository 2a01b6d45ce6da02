' Replaces the normal button look with a two-band fill and chamfered border when twoTone is set.
' Setting twoTone or highlighted repaints at once, and mouse enter and leave flip a flag that
' picks the border colour on the next paint. The paint handler fills with the parent's colour,
' then a lighter top band and a base-colour bottom band, each darkened when highlighted, then
' draws one or two lines of text split on line feeds.
Imports System.Windows.Forms
Imports System.Drawing

Public Class MyButton
    Inherits Button

    ' This class overrides the standard windows button 
    ' change the painting of the button to allow two colours on each button
    ' change the behaviour of the button so that it doesn't receive focus (and
    '  hence it is not possible to activate it with the space bar)

    Public Property twoTone As Boolean
        Get
            Return twoTone_
        End Get
        Set(ByVal value As Boolean)
            twoTone_ = value
            ' Refresh repaints immediately, so the new look shows without waiting for another
            ' invalidation.
            Refresh()
        End Set
    End Property
    Public Property highlighted As Boolean
        Get
            Return highlighted_
        End Get
        Set(ByVal value As Boolean)
            highlighted_ = value
            Refresh()
        End Set

    End Property

    Private twoTone_ As Boolean
    Private highlighted_ As Boolean
    Private mouseIsOver As Boolean

    Private Const WM_RBUTTONDOWN As Integer = &H204

    Public Sub New()
        ' UpdateStyles applies the cleared Selectable style to the existing control.
        MyBase.SetStyle(ControlStyles.Selectable, False)
        MyBase.UpdateStyles()
    End Sub

    Private Sub MyButton_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        mouseIsOver = True
    End Sub

    Private Sub MyButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        mouseIsOver = False
    End Sub

    Private Sub MyButton_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Mono paints a button also while it has no Parent (taken out of its panel); Windows does not.
        If twoTone_ And Parent IsNot Nothing Then

            Dim r1 As Rectangle = ClientRectangle
            ' DrawRectangle covers width+1 by height+1 pixels, so r is one smaller to keep the
            ' border inside the client area; an 80x24 client gives r 79x23 and pr at (2,2) sized
            ' 76x20.
            Dim r As New Rectangle(r1.X, r1.Y, r1.Width - 1, r1.Height - 1)
            Dim pr As New Rectangle(r.X + 2, r.Y + 2, r.Width - 3, r.Height - 3)
            Dim sf As New StringFormat
            Dim borderColor As Color

            If mouseIsOver Then
                borderColor = Color.Orange
            Else
                borderColor = Color.DarkGray
            End If

            ' Draw a new border

            Dim text_array() As String = Split(Text, vbLf)

            '----- SET STRING ALIGNMENT
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center

            ' Every brush, pen and StringFormat created here is disposed at the end of the block.
            Dim parentBrush As New SolidBrush(Parent.BackColor)
            Dim borderBrush As New SolidBrush(borderColor)
            Dim foreBrush As New SolidBrush(ForeColor)
            Dim borderPen As New Pen(borderColor)

            ' Draw background
            If Not highlighted_ Then
                e.Graphics.FillRectangle(parentBrush, r1)
            Else
                Using darkBrush As New SolidBrush(darkenColor(Parent.BackColor))
                    e.Graphics.FillRectangle(darkBrush, r1)
                End Using
            End If

            ' Draw inner rectangles
            Dim r3 As Rectangle
            Dim brush As SolidBrush

            If Not highlighted_ Then
                brush = New SolidBrush(Windows.Forms.ControlPaint.Light(BackColor))
            Else
                brush = New SolidBrush(darkenColor(Windows.Forms.ControlPaint.Light(BackColor)))
            End If

            ' pr.Height / 2 is floating division rounded back to Integer; with pr height 20 the
            ' top band starts at y=2 and the bottom at y=12, each 10 high.
            r3 = New Rectangle(pr.X, pr.Y, pr.Width, pr.Height / 2)
            e.Graphics.FillRectangle(brush, r3)
            brush.Dispose()

            r3 = New Rectangle(pr.X, pr.Y + pr.Height / 2, pr.Width, pr.Height / 2)

            If Not highlighted_ Then
                Using halfBrush As New SolidBrush(BackColor)
                    e.Graphics.FillRectangle(halfBrush, r3)
                End Using
            Else
                Using halfBrush As New SolidBrush(darkenColor(BackColor))
                    e.Graphics.FillRectangle(halfBrush, r3)
                End Using
            End If

            e.Graphics.DrawRectangle(borderPen, r)

            ' Remove edges
            e.Graphics.FillRectangle(parentBrush, r.X, r.Y, 1, 1)
            e.Graphics.FillRectangle(borderBrush, r.X + 1, r.Y + 1, 1, 1)

            e.Graphics.FillRectangle(parentBrush, r.Right, r.Y, 1, 1)
            e.Graphics.FillRectangle(borderBrush, r.Right - 1, r.Y + 1, 1, 1)

            e.Graphics.FillRectangle(parentBrush, r.Right, r.Bottom, 1, 1)
            e.Graphics.FillRectangle(borderBrush, r.Right - 1, r.Bottom - 1, 1, 1)

            e.Graphics.FillRectangle(parentBrush, r.X, r.Bottom, 1, 1)
            e.Graphics.FillRectangle(borderBrush, r.X + 1, r.Bottom - 1, 1, 1)

            ' Draw either one or two lines 
            If text_array.Length = 1 Then
                e.Graphics.DrawString(Text, Font, foreBrush, r1, sf)
            Else
                ' Two rows start 2 pixels below the top, each (Height-4)/2 high; a height of 24
                ' gives rows at y=2 and y=12, 10 pixels each.
                Dim r2 As New Rectangle(r1.X, r1.Y + 2, r1.Width, (r1.Height - 4) / 2)
                Dim r4 As New Rectangle(r1.X, r2.Bottom, r1.Width, (r1.Height - 4) / 2)
                e.Graphics.DrawString(text_array(0), Font, foreBrush, r2, sf)
                e.Graphics.DrawString(text_array(1), Font, foreBrush, r4, sf)
            End If

            sf.Dispose()
            parentBrush.Dispose()
            borderBrush.Dispose()
            foreBrush.Dispose()
            borderPen.Dispose()

        End If

    End Sub

    Private Function darkenColor(ByVal col As Color) As Color

        Dim R As Byte = col.R
        Dim G As Byte = col.G
        Dim B As Byte = col.B

        ' Each channel drops by 50 only if it is at least 50, so it cannot go below zero;
        ' (200,30,120) becomes (150,30,70), and the result is always opaque.
        If R >= 50 Then R -= 50
        If G >= 50 Then G -= 50
        If B >= 50 Then B -= 50
        Return Color.FromArgb(R, G, B)
    End Function

End Class
