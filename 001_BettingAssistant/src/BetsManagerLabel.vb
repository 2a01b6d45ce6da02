' Draws a label that pages through records in blocks of maxRecs. The left half shows the label
' text with the current range, and the two right quarters show the previous and next ranges as
' links. Setting startRec or totalRecs recomputes the ranges through calcRecRange and repaints. A
' click inside a link area raises rangeSelected with that range's first record; the owner is
' expected to set startRec in response. The three areas are only computed on SizeChanged, so paint
' and clicks depend on the control having been sized.
Imports System.Drawing
Imports System.Windows.Forms

Public Class BetsManagerLabel
    Inherits Label

    Private startRec_ As Integer
    Private totalRecs_ As Integer
    Private toRec As Integer
    Private nextRec As Integer
    Private nextToRec As Integer
    Private prevRec As Integer
    Private prevToRec As Integer
    Private rect1 As Rectangle
    Private rect2 As Rectangle
    Private rect3 As Rectangle
    ''' <summary>
    ''' Block size for every page: current, previous and next ranges each span at most this many
    ''' records.
    ''' </summary>
    Public Const maxRecs As Integer = 25

    ''' <summary>
    ''' Carries the first record of the clicked range; the label does not change startRec itself.
    ''' </summary>
    Public Event rangeSelected(firstRec As Integer)

    Public Property startRec() As Integer
        Get
            Return startRec_
        End Get
        Set(ByVal value As Integer)
            If startRec_ <> value Then
                startRec_ = value
                calcRecRange()
                Refresh()
            End If
        End Set
    End Property
    Public Property totalRecs() As Integer
        Get
            Return totalRecs_
        End Get
        Set(ByVal value As Integer)
            If totalRecs_ <> value Then
                totalRecs_ = value
                calcRecRange()
                Refresh()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Example with totalRecs 60: startRec 1 gives 1-25, next 26-50 and no previous link; startRec
    ''' 26 gives 26-50, next 51-60 (capped at totalRecs) and previous 1-25.
    ''' </summary>
    Private Sub calcRecRange()
        toRec = startRec_ + maxRecs - 1
        If toRec > totalRecs_ Then toRec = totalRecs_
        If toRec < totalRecs Then
            nextRec = toRec + 1
            nextToRec = nextRec + maxRecs - 1
            If nextToRec > totalRecs_ Then nextToRec = totalRecs_
        Else
            ' Zero is the "no link" marker that both the paint and click handlers test.
            nextRec = 0
        End If
        If startRec_ > 1 Then
            prevRec = startRec_ - maxRecs
            prevToRec = startRec_ - 1
        Else
            prevRec = 0
        End If
    End Sub

    Private Sub BetsManagerLabel_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick
        ' rect2 is the previous-range link area and rect3 the next-range area; a zero start means
        ' that link is hidden and the click does nothing.
        If rect2.Contains(e.Location.X, e.Location.Y) Then
            If prevRec <> 0 Then
                RaiseEvent rangeSelected(prevRec)
            End If
        End If
        If rect3.Contains(e.Location.X, e.Location.Y) Then
            If nextRec <> 0 Then
                RaiseEvent rangeSelected(nextRec)
            End If
        End If
    End Sub

    Private Sub BetsManagerLabel_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Using sf As New StringFormat With {.Alignment = StringAlignment.Near, .LineAlignment = StringAlignment.Center}, backBrush As New SolidBrush(BackColor), foreBrush As New SolidBrush(ForeColor), linkFont As New Font("Courier", 9, FontStyle.Underline)
            e.Graphics.FillRectangle(backBrush, New Rectangle(0, 0, Width, Height))
            e.Graphics.DrawString(Me.Text & " (" & startRec.ToString & "-" & toRec.ToString & ")", Font, foreBrush, rect1, sf)
            If nextRec <> 0 Then
                ' The same StringFormat is reused, so switching to Far right-aligns each link
                ' within its own quarter.
                sf.Alignment = StringAlignment.Far
                e.Graphics.DrawString("(" & nextRec.ToString & " - " & nextToRec.ToString & ")", linkFont, Brushes.Blue, rect3, sf)
            End If
            If prevRec <> 0 Then
                sf.Alignment = StringAlignment.Far
                e.Graphics.DrawString("(" & prevRec.ToString & " - " & prevToRec.ToString & ")", linkFont, Brushes.Blue, rect2, sf)
            End If
        End Using
    End Sub

    Private Sub BetsManagerLabel_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' The Double results are converted to Integer with rounding, e.g. Width 201 gives rect1
        ' width 100, rect2 starting at 101 with width 50, and rect3 starting at 152; the +1 leaves
        ' a one-pixel gap between areas.
        rect1 = New Rectangle(0, 0, Width * 0.5, Height)
        rect2 = New Rectangle(rect1.Right + 1, 0, Width * 0.25, Height)
        rect3 = New Rectangle(rect2.Right + 1, 0, Width * 0.25, Height)
    End Sub
End Class
