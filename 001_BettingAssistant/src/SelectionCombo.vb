''' <summary>
''' A Label-based runner picker that keeps a list of SelectionComboItem entries and paints the
''' selected one's name, with an optional silk, saddlecloth and stall boxes and a jockey/trainer
''' line, plus an up/down arrow strip at the right edge. A click on the arrow strip steps
''' SelectedIndex. A click elsewhere opens a RunnerSelectorPopUp, whose list choice comes back
''' through runnerSelected. Each real change of SelectedIndex rewrites Text and raises
''' SelectedIndexChanged. Entering the control raises showJockeyToolTip to show, and a two-second
''' timer raises it again to hide.
''' </summary>
Public Class SelectionCombo
    Inherits Label

    ''' <summary>
    ''' Positions here are the index space of SelectedIndex, and they must line up with the array
    ''' from tb.getLastPricesMatched, which the click handler copies in by position.
    ''' </summary>
    Public items As ArrayList = New ArrayList 'SelectionComboItem

    ''' <summary>
    ''' -1 means nothing is selected; the constructor assigns it through the property.
    ''' </summary>
    Private selectedIndex_ As Integer

    'Raises when SelectedIndex is changed
    Public Event SelectedIndexChanged(sender As Object, e As System.EventArgs)

    'this control belongs to this tab
    Public tb As betfairTabPage

    'for soccer scores
    Private soccerScore As String

    'up and down arrow image
    Private upDownArrowImg As Bitmap

    'active area containing runner selection name
    Private selecNameRect As Rectangle
    ''' <summary>
    ''' Lower half of the text area, used for the jockey/trainer line; OnPaint recomputes it on
    ''' every paint.
    ''' </summary>
    Private jockeyRect As Rectangle

    Private jockeyToolTipDisplayed_ As Boolean
    ''' <summary>
    ''' Limits how long the tooltip stays up: MouseEnter starts it at 2000 ms and its Tick hides the
    ''' tooltip.
    ''' </summary>
    Private WithEvents jockeyToolTipTimer As Timer = New Timer
    Public Event showJockeyToolTip As showJockeyToolTipEventHandler
    Private Property jockeyToolTipDisplayed As Boolean
        Get
            Return jockeyToolTipDisplayed_
        End Get
        Set(value As Boolean)
            ' Raises the event only on a real change, so repeated hover events do not re-send the
            ' tooltip. items(SelectedIndex) is read only when SelectedIndex points at an item.
            If jockeyToolTipDisplayed_ <> value Then
                jockeyToolTipDisplayed_ = value
                If SelectedIndex >= 0 AndAlso SelectedIndex < items.Count AndAlso items(SelectedIndex).jockey <> "" Then
                    RaiseEvent showJockeyToolTip(Me.Text & vbCrLf & items(SelectedIndex).jockey & "/" & items(SelectedIndex).trainer, selecNameRect.X, jockeyToolTipDisplayed_)
                Else
                    RaiseEvent showJockeyToolTip(Me.Text, selecNameRect.X, jockeyToolTipDisplayed_)
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' selec is the text to show, x is the left edge of the name area from the last paint, and
    ''' display says whether to show or hide it.
    ''' </summary>
    Delegate Sub showJockeyToolTipEventHandler(ByVal selec As String, x As Integer, display As Boolean)
    Public Property SelectedIndex As Integer
        Get
            Return selectedIndex_
        End Get
        Set(value As Integer)
            ' Assigning the current value does nothing, so no event fires. Any other value must be
            ' -1 or a valid position in items, because items(value) is read to get the text.
            If value <> selectedIndex_ Then
                selectedIndex_ = value
                If value <> -1 Then
                    Me.Text = items(value).selecName
                Else
                    Me.Text = ""
                End If
                RaiseEvent SelectedIndexChanged(Me, New System.EventArgs())
            End If

        End Set
    End Property
    ''' <summary>
    ''' Fills in runner details for item i. When showSilksOnLadder is off the image is stored as
    ''' Nothing, so OnPaint uses the name-only layout. Any exception, such as an out-of-range i, is
    ''' logged rather than thrown.
    ''' </summary>
    Public Sub setSilkImage(i As Integer, silkImage As Image, jockey As String, trainer As String, stallDraw As Integer, raceCardNo As String)
        Try
            If Not My.Settings.showSilksOnLadder Then
                silkImage = Nothing
            End If
            items(i).selecImage = silkImage
            ' 22 matches the fixed silk height drawn in OnPaint.
            Me.Height = 22
            items(i).jockey = jockey
            items(i).trainer = trainer
            items(i).stallDraw = stallDraw
            items(i).raceCardNo = raceCardNo
            'if active, just draw over it on ladder
            If i = SelectedIndex Then
                ' Only the shown item needs a repaint; other items are drawn when they are
                ' selected.
                Me.Refresh()
            End If
        Catch ex As Exception
            logDiagnostic(Nothing, "Error setting silk image in selection combo:" & ex.ToString, Nothing)
        End Try
    End Sub
    Public Sub New()

        Try
            'load up and down arrow image
            Dim sImageStream As IO.Stream = System.Reflection.Assembly.LoadFrom(Application.ExecutablePath).GetManifestResourceStream(appNameSpace & ".Up_Down_Arrow.bmp")
            Me.upDownArrowImg = DirectCast(Image.FromStream(sImageStream), Bitmap)
            Me.AutoSize = False
            ' selectedIndex_ starts at 0, so this counts as a change: Text is cleared and
            ' SelectedIndexChanged fires.
            Me.SelectedIndex = -1
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The whole control is painted here without calling the base Label paint. With SelectedIndex
    ''' at -1, items(-1) throws after the background fill, the catch swallows it, and only the back
    ''' colour shows.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)

        Try
            Using stringFormat As StringFormat = New StringFormat()
            stringFormat.Trimming = StringTrimming.EllipsisCharacter

            'fill back colour
            Using backBrush As New SolidBrush(Parent.BackColor)
                ' Using the parent's colour makes the control blend into its container.
                e.Graphics.FillRectangle(backBrush, e.ClipRectangle)
            End Using

            'if there's an image, draw it
            If Not IsNothing(items(SelectedIndex).selecImage) Then

                Dim silkRect As Rectangle
                Dim jckey As String
                Dim wd, spacing As Integer

                'will eventually display saddlecloth on the left and then the silk
                wd = 0
                spacing = 2

                If My.Settings.displaySaddleClothLadder Then

                    Dim clothRec As Rectangle
                    clothRec = New Rectangle(wd, 0, 20, Me.Height)

                    Using scFormat As New StringFormat, clothFont As New Font("Courier", 8)
                    scFormat.Alignment = StringAlignment.Center
                    scFormat.LineAlignment = StringAlignment.Center

                    e.Graphics.FillRectangle(Brushes.Maroon, clothRec)
                    e.Graphics.DrawString(items(SelectedIndex).raceCardNo, clothFont, Brushes.White, clothRec, scFormat)
                    End Using

                    wd = clothRec.Right + spacing

                End If

                If My.Settings.displayStallDrawOnLadder Then

                    Dim stallRec As Rectangle
                    stallRec = New Rectangle(wd, 0, 20, Me.Height)

                    Using scFormat As New StringFormat, stallFont As New Font("Courier", 8)
                    scFormat.Alignment = StringAlignment.Center
                    scFormat.LineAlignment = StringAlignment.Center

                    e.Graphics.FillRectangle(Brushes.Black, stallRec)
                    e.Graphics.DrawString(items(SelectedIndex).stallDraw, stallFont, Brushes.White, stallRec, scFormat)
                    End Using

                    wd = stallRec.Right + spacing

                End If

                ' Fixed 27x22 silk area; 22 is also the height setSilkImage gives the control.
                silkRect = New Rectangle(wd, 0, 27, 22)

                ' Name and jockey areas both end 15 pixels short of the right edge, clear of the
                ' arrow strip. Example: Width 200 with silk right at 71 gives x 72 and width 113,
                ' which ends at 185. Height / 2 splits the height, giving 11 for a height of 22.
                selecNameRect = New Rectangle(silkRect.Right + 1, 0, Me.Width - (silkRect.Right + 16), Me.Height / 2)
                jockeyRect = New Rectangle(silkRect.Right + 1, Me.Height / 2, Me.Width - (silkRect.Right + 16), Me.Height / 2)

                e.Graphics.DrawImage(items(SelectedIndex).selecImage, silkRect)
                e.Graphics.DrawString(Me.Text, Me.Font, Brushes.Black, selecNameRect, stringFormat)
                If My.Settings.ladderDisplayJockey Then
                    If items(SelectedIndex).jockey <> "" Then
                        jckey = items(SelectedIndex).jockey & "/" & items(SelectedIndex).trainer
                        Using jockeyFont As New Font("Courier", 7)
                            e.Graphics.DrawString(jckey, jockeyFont, Brushes.Gray, jockeyRect, stringFormat)
                        End Using
                    End If
                End If

            Else 'just display the name on the ladder

                'if there's not image, we need need to give maximum length to name displayed out 
                '  to the width of the selection box, rather than truncate if it doesn't fit into 150 pixels.

                If items(SelectedIndex).jockey <> "" And My.Settings.ladderDisplayJockey Then
                    ' The name keeps the full height unless a jockey line will be drawn under it.
                    selecNameRect = New Rectangle(0, 0, Me.Width - 15, Me.Height / 2)
                Else
                    selecNameRect = New Rectangle(0, 0, Me.Width - 15, Me.Height)
                End If
                jockeyRect = New Rectangle(0, Me.Height / 2, Me.Width - 15, Me.Height / 2)

                e.Graphics.DrawString(Me.Text, Me.Font, Brushes.Black, selecNameRect, stringFormat)
                If My.Settings.ladderDisplayJockey Then
                    If items(SelectedIndex).jockey <> "" Then
                        Using jockeyFont As New Font("Courier", 7)
                            e.Graphics.DrawString(items(SelectedIndex).jockey & "/" & items(SelectedIndex).trainer, jockeyFont, Brushes.Gray, jockeyRect, stringFormat)
                        End Using
                    End If
                End If
                'doing football scores
                If soccerScore <> "" Then
                    Using scoreFont As New Font("Courier", 7)
                        ' Drawn at a fixed point; y 11 is the lower half of a 22-pixel control.
                        e.Graphics.DrawString("Score: " & soccerScore, scoreFont, Brushes.Blue, 0, 11)
                    End Using
                End If

            End If

            'draw up down arrows
            Dim activeRec As New Rectangle(Me.Width - upDownArrowImg.Width, 0, upDownArrowImg.Width, Me.Height)

            ' The arrow is stretched to the full height; the click handler uses the same image
            ' width to detect hits on the arrows.
            e.Graphics.DrawImage(Me.upDownArrowImg, activeRec)
            End Using

        Catch ex As Exception

        End Try

    End Sub
    Private Sub SelectionCombo_Click(sender As Object, e As System.EventArgs) Handles Me.Click

        Try

            ' The cast assumes the click came with mouse arguments; any other argument type throws
            ' and is swallowed.
            Dim mouseEvent As MouseEventArgs = DirectCast(e, MouseEventArgs)
            Dim location As Point = Me.PointToScreen(mouseEvent.Location)

            Dim x As Integer = location.X
            Dim y As Integer = location.Y

            If Not IsNothing(tb) Then
                ' Refreshes each item's lastPriceMatched from the tab before the popup can show
                ' it. The copy happens only when the counts match, so positions correspond.
                Dim mtchs() As Decimal = tb.getLastPricesMatched
                If Not IsNothing(mtchs) Then
                    If mtchs.Length = items.Count Then
                        For i = 0 To mtchs.Length - 1
                            items(i).lastPriceMatched = mtchs(i)
                        Next
                    End If
                End If
            End If

            ' Left of the arrow strip opens the popup; in the strip, the top half steps up and the
            ' bottom half steps down.
            If mouseEvent.Location.X < Me.Width - upDownArrowImg.Width Then

                'clicked in the silk part of the control so pop up
                '  form to allow selection from a ListBox

                Dim rnrSel As New RunnerSelectorPopUp
                rnrSel.populate(Me)

                Dim lowestPopupPoint As Integer = y + rnrSel.getHeight
                Dim screnBnds As Rectangle
                screnBnds = System.Windows.Forms.Screen.GetBounds(New Point(x, y + rnrSel.getHeight))
                ' Keeps the popup's bottom at least 50 pixels above the screen's bottom. Example:
                ' y 900, popup height 300, screen bottom 1080 gives a lowest point of 1200, which
                ' is more than 1030, so y moves up by 170 to 730.
                If lowestPopupPoint > screnBnds.Bottom - 50 Then
                    y = y - (lowestPopupPoint - (screnBnds.Bottom - 50))
                End If

                rnrSel.setPosition(x, y)
                ' runnerSelected removes this handler before it closes the popup.
                AddHandler rnrSel.ListBox1.SelectedIndexChanged, AddressOf runnerSelected

                rnrSel.Show()

            ElseIf mouseEvent.Location.Y < Me.Height / 2 Then 'up arrow

                ' Stepping stops at the first item and, below, at the last; it never wraps.
                If Me.SelectedIndex > 0 Then
                    Me.SelectedIndex -= 1
                End If

            Else    'down arrow

                If Me.SelectedIndex < items.Count - 1 Then
                    Me.SelectedIndex += 1
                End If

            End If
        Catch ex As Exception

        End Try

    End Sub
    Private Sub runnerSelected(sender As Object, e As EventArgs)

        'runner selected from pop up, set combos selected index
        '  and close pop up

        Try

            ' sender is the popup's ListBox; its parent, read late-bound, is the popup itself.
            Dim rnrSel As RunnerSelectorPopUp = DirectCast(sender.parent, RunnerSelectorPopUp)
            ' Goes through the property, so SelectedIndexChanged fires only if the choice differs.
            Me.SelectedIndex = rnrSel.ListBox1.SelectedIndex
            RemoveHandler rnrSel.ListBox1.SelectedIndexChanged, AddressOf runnerSelected
            rnrSel.Close()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub SelectionCombo_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
        ' While the timer runs, leaving does not hide the tooltip; the Tick handler hides it.
        If Not jockeyToolTipTimer.Enabled Then
            jockeyToolTipDisplayed = False
        End If
    End Sub
    Private Sub jockeyToolTipTimer_Tick(sender As Object, e As EventArgs) Handles jockeyToolTipTimer.Tick
        jockeyToolTipTimer.Stop()
        jockeyToolTipDisplayed = False
    End Sub
    Private Sub SelectionCombo_MouseEnter(sender As Object, e As EventArgs) Handles Me.MouseEnter
        ' Entering again while the timer runs neither restarts it nor raises the event again.
        If Not jockeyToolTipTimer.Enabled Then
            jockeyToolTipDisplayed = True
            jockeyToolTipTimer.Interval = 2000
            jockeyToolTipTimer.Start()
        End If
    End Sub

End Class
''' <summary>
''' One runner entry in SelectionCombo.items.
''' </summary>
Public Class SelectionComboItem
    Public selecName As String
    Public selecImage As Image
    Public jockey As String
    Public trainer As String
    Public stallDraw As Integer
    Public lastPriceMatched As Decimal

    Public raceCardNo As String
    ''' <summary>
    ''' selecImage starts as Nothing, so the name-only layout is drawn until setSilkImage supplies a
    ''' silk.
    ''' </summary>
    Public Sub New(selecName_ As String, jockey_ As String, trainer_ As String, stallDraw_ As Integer, raceCardNo_ As String)

        selecName = selecName_
        selecImage = Nothing
        jockey = jockey_
        trainer = trainer_
        stallDraw = stallDraw_
        raceCardNo = raceCardNo_
        ' Stays 0 until the combo's click handler copies matched prices in.
        lastPriceMatched = 0

    End Sub
End Class
