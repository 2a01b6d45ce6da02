''' <summary>
''' Label for one runner that paints one, two or three equal vertical zones, one per ladder, and
''' records which zone was clicked. setSelected stores the runner index chosen in each ladder and
''' repaints. OnPaint counts the ladders not set to -1, saves that count in nrLadders and calls the
''' matching hilite routine. OnClick then uses nrLadders to turn the click X into clickedZone before
''' raising Click.
''' </summary>
Public Class LadderRunnerLabel
    Inherits Label

    ''' <summary>
    ''' Runner index chosen in ladders 1, 2 and 3, where -1 removes that ladder's zone. They start
    ''' at 0, so before setSelected is called the label paints three zones.
    ''' </summary>
    Private l1 As Integer
    Private l2 As Integer
    Private l3 As Integer
    Public idx As Integer 'ladder's idx
    Public clickedZone As Byte 'use this attribute to see which zone has been clicked(only when multi hilite ladders allowed)
    ''' <summary>
    ''' Set only while painting, so OnClick splits the label by the zone count of the last paint.
    ''' </summary>
    Private nrLadders As Byte

    Public Sub New(ByVal idx_ As Integer)
        idx = idx_
        Me.Font = New Font("Arial", 8, FontStyle.Bold)
    End Sub

    Private Function lightenColor(ByVal col As Color) As Color
        Return ControlPaint.Light(col, 200)
    End Function

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        ' Any other mix, such as l1 = -1 with l2 set, matches no branch. Only the plain label is
        ' drawn and nrLadders keeps its old value.
        If l1 <> -1 And l2 = -1 And l3 = -1 Then
            nrLadders = 1
            Call hiliteOneLadder(e.Graphics)
        End If
        If l1 <> -1 And l2 <> -1 And l3 = -1 Then
            nrLadders = 2
            Call hiliteTwoLadders(e.Graphics)
        End If
        If l1 <> -1 And l2 <> -1 And l3 <> -1 Then
            nrLadders = 3
            Call hiliteThreeLadders(e.Graphics)
        End If


    End Sub

    Private Sub hiliteOneLadder(ByVal g As Graphics)
        Dim zone As New Rectangle(0, 0, Me.Width, Me.Height)
        Dim backgrd, foregrd As SolidBrush
        If l1 = idx Then
            backgrd = New SolidBrush(My.Settings.selecBackColor)
            foregrd = New SolidBrush(My.Settings.selecForeColor)
        Else
            backgrd = New SolidBrush(Color.LightGray)
            foregrd = New SolidBrush(Color.Black)
        End If
        g.FillRectangle(backgrd, zone) 'Set it's back color       
        g.DrawString(Me.Text, Me.Font, foregrd, New Rectangle(0, 0, Me.Width, Me.Height))
        backgrd.Dispose()
        foregrd.Dispose()
    End Sub

    Private Sub hiliteTwoLadders(ByVal g As Graphics)
        ' Width / 2 is a Double that is rounded to Integer. For Width 90 the left zone covers 0 to
        ' 45 and the right zone starts at X 45.
        Dim zone As New Rectangle(0, 0, Me.Width / 2, Me.Height)
        Dim backgrd As SolidBrush
        ' Brushes.Black is a shared system brush used as a marker meaning no zone has chosen this
        ' runner yet. It must not be disposed, hence the check after DrawString.
        Dim foregrd As SolidBrush = Brushes.Black
        If l1 = idx Then
            backgrd = New SolidBrush(My.Settings.selecBackColor)
            foregrd = New SolidBrush(My.Settings.selecForeColor)
        Else
            If l2 <> idx Then 'no ladder selected on this runner
                backgrd = New SolidBrush(Color.LightGray)
            Else
                ' A zone whose ladder chose a different runner is lightened when another zone on
                ' this label is selected, and gray otherwise.
                backgrd = New SolidBrush(lightenColor(My.Settings.selecBackColor)) 'other ladder hilites, this lighten
            End If
        End If
        g.FillRectangle(backgrd, zone)
        backgrd.Dispose()
        'Now draw the right zone
        zone.X += Me.Width / 2
        If l2 = idx Then
            backgrd = New SolidBrush(My.Settings.selecBackColor)
            ' The text takes the selected fore color if either zone chose this runner. A brush
            ' that was already created is kept, not replaced.
            If foregrd Is Brushes.Black Then foregrd = New SolidBrush(My.Settings.selecForeColor)
        Else
            If l1 <> idx Then 'no ladder selected on this runner
                backgrd = New SolidBrush(Color.LightGray)
            Else
                backgrd = New SolidBrush(lightenColor(My.Settings.selecBackColor)) 'other ladder hilites, this lighten
            End If
        End If
        g.FillRectangle(backgrd, zone)
        backgrd.Dispose()
        ' The text is drawn once over the full width after both fills, so it spans the split.
        g.DrawString(Me.Text, Me.Font, foregrd, New Rectangle(0, 0, Me.Width, Me.Height))
        If foregrd IsNot Brushes.Black Then foregrd.Dispose()
    End Sub

    Private Sub hiliteThreeLadders(ByVal g As Graphics)
        ' Same scheme as two ladders but in thirds: for Width 90 the zones start at X 0, 30 and
        ' 60.
        Dim zone As New Rectangle(0, 0, Me.Width / 3, Me.Height)
        Dim backgrd As SolidBrush
        Dim foregrd As SolidBrush = Brushes.Black
        If l1 = idx Then
            backgrd = New SolidBrush(My.Settings.selecBackColor)
            foregrd = New SolidBrush(My.Settings.selecForeColor)
        Else
            If l2 <> idx And l3 <> idx Then 'no ladder selected on this runner
                backgrd = New SolidBrush(Color.LightGray)
            Else
                backgrd = New SolidBrush(lightenColor(My.Settings.selecBackColor)) 'other ladder hilites, this lighten
            End If
        End If
        g.FillRectangle(backgrd, zone)
        backgrd.Dispose()
        zone.X += Me.Width / 3
        If l2 = idx Then
            backgrd = New SolidBrush(My.Settings.selecBackColor)
            If foregrd Is Brushes.Black Then foregrd = New SolidBrush(My.Settings.selecForeColor)
        Else
            If l1 <> idx And l3 <> idx Then 'no ladder selected on this runner
                backgrd = New SolidBrush(Color.LightGray)
            Else
                backgrd = New SolidBrush(lightenColor(My.Settings.selecBackColor)) 'other ladder hilites, this lighten
            End If
        End If
        g.FillRectangle(backgrd, zone)
        backgrd.Dispose()
        zone.X += Me.Width / 3
        If l3 = idx Then
            backgrd = New SolidBrush(My.Settings.selecBackColor)
            If foregrd Is Brushes.Black Then foregrd = New SolidBrush(My.Settings.selecForeColor)
        Else
            If l1 <> idx And l2 <> idx Then 'no ladder selected on this runner
                backgrd = New SolidBrush(Color.LightGray)
            Else
                backgrd = New SolidBrush(lightenColor(My.Settings.selecBackColor)) 'other ladder hilites, this lighten
            End If
        End If
        g.FillRectangle(backgrd, zone)
        backgrd.Dispose()
        g.DrawString(Me.Text, Me.Font, foregrd, New Rectangle(0, 0, Me.Width, Me.Height))
        If foregrd IsNot Brushes.Black Then foregrd.Dispose()
    End Sub


    Public Sub setSelected(ByVal ladder1 As Integer, ByVal ladder2 As Integer, ByVal ladder3 As Integer)
        l1 = ladder1 : l2 = ladder2 : l3 = ladder3
        ' Refresh repaints at once, which also updates nrLadders for the next click.
        Me.Refresh()
    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        Dim ev As MouseEventArgs = e
        Select Case nrLadders
            Case 1
                clickedZone = 1
            Case 2
                If ev.X < (Me.Width / 2) Then clickedZone = 1 Else clickedZone = 2
            Case 3
                If ev.X < (Me.Width / 3) Then
                    clickedZone = 1
                Else
                    ' For Width 90, X below 30 gives zone 1, X above 60 gives zone 3, and X from
                    ' 30 to 60 gives zone 2.
                    If ev.X > (Me.Width - Me.Width / 3) Then clickedZone = 3 Else clickedZone = 2
                End If
        End Select
        ' clickedZone is set before the base call raises Click, so Click handlers read the new
        ' zone.
        MyBase.OnClick(e)
    End Sub
End Class
