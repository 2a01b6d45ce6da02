''' <summary>
''' Polls the raldador service on a background timer. When the service returns a message whose id is
''' newer than the last dismissed one, this owner-drawn menu item shows the message subject and
''' flashes once a second. The timer thread only stores the id, body and subject in fields, and the
''' UI changes run on the main form's thread through Invoke into setMessage. Clicking the item opens
''' the body in a RaldadorMessageBox, and cancelling that box records the id and hides the item.
''' </summary>
Public Class RaldadorMessage
    Inherits MenuItem

    Private WithEvents updateTimer As New Timers.Timer
    Private raldador As New raldador.Service1
    ''' <summary>
    ''' Starts at -1, so the first reply with any other id is processed.
    ''' </summary>
    Dim id As Long = -1
    Dim message As String
    Dim subject As String

    ''' <summary>
    ''' Polling starts with the item: a first poll after 10 s, every 30 minutes after it (see
    ''' updateTimer_Elapsed).
    ''' </summary>
    Public Sub New()
        MyBase.New()
        updateTimer.Interval = 10000
        updateTimer.AutoReset = True
        updateTimer.Start()
    End Sub

    ' https://stackoverflow.com/questions/943813/cross-thread-vb-net-calling-form-method-from-separate-threads-using-invoke-sub?rq=1
    ' use Invoke to get org thread to execute the requierd sub
    Private Delegate Sub setMessageDeleg()


    Private Sub messageReceived(msg As String)
        message = msg
        subject = "Test"
        Dim setMessage As New setMessageDeleg(AddressOf Me.setMessage)
        MainForm.Invoke(setMessage)
    End Sub


    Private Sub updateTimer_Elapsed(sender As Object, e As Timers.ElapsedEventArgs) Handles updateTimer.Elapsed
        Try
            If updateTimer.Interval = 10000 Then updateTimer.Interval = 1800000
            Dim res() As String = raldador.getRaldadorMessage()
            ' A reply is used only when it has exactly three parts (id, body, subject); any other
            ' length is ignored until the next poll.
            If res.Length = 3 Then
                ' id is updated even when nothing is shown. Only an id above lastRaldadorMessageId,
                ' the last one dismissed, is shown.
                If Val(res(0)) <> id Then
                    ' Val reads the leading number of the id text, so a non-numeric id becomes 0.
                    id = Val(res(0))
                    If id > My.Settings.lastRaldadorMessageId Then
                        ' The literal two-character sequence \n in the body becomes a real line
                        ' break for the message box.
                        message = Replace(res(1), "\n", vbCrLf)
                        subject = res(2)
                        Dim setMessage As New setMessageDeleg(AddressOf Me.setMessage)
                        MainForm.Invoke(setMessage)
                    End If
                End If
            End If

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Runs on the main form's thread; the flash timer then toggles the highlight every 1000 ms
    ''' until the item is clicked.
    ''' </summary>
    Private Sub setMessage()
        Try
            Me.Text = subject
            Me.Visible = True
            flashTimer.Interval = 1000
            flashTimer.Enabled = True

        Catch ex As Exception

        End Try
    End Sub

    Private flash As Boolean
    Private Sub RaldadorMessage_Click(sender As Object, e As EventArgs) Handles Me.Click
        'show the content of the message here
        Try
            Using gmb As New RaldadorMessageBox
            ' Stops flashing and clears the highlight; hiding and re-showing the item makes the
            ' menu repaint it plain.
            flashTimer.Enabled = False
            flash = False
            Me.Visible = False
            Me.Visible = True
            gmb.setMessage(message)
            ' Only Cancel dismisses the message; any other result leaves the item visible so it
            ' can be reopened.
            If gmb.ShowDialog() = DialogResult.Cancel Then
                My.Settings.lastRaldadorMessageId = id
                Me.Visible = False
            End If
            End Using

        Catch ex As Exception

        End Try
    End Sub


    Private Sub RaldadorMessage_DrawItem(sender As Object, e As DrawItemEventArgs) Handles Me.DrawItem
        Try
            Using sf As New StringFormat
            Dim rnd As New Random
            sf.LineAlignment = StringAlignment.Center
            ' The dark blue fill goes behind the red, vertically centred subject text.
            If flash Then
                e.Graphics.FillRectangle(Brushes.DarkBlue, e.Bounds)
            End If
            e.Graphics.DrawString(Me.Text, MainForm.Font, Brushes.Red, e.Bounds, sf)
            End Using

        Catch ex As Exception

        End Try

    End Sub

    Private Sub RaldadorMessage_MeasureItem(sender As Object, e As MeasureItemEventArgs) Handles Me.MeasureItem
        Try
            Dim mnuItem As MenuItem = CType(sender, MenuItem)
            e.ItemWidth = e.Graphics.MeasureString(mnuItem.Text, MainForm.Font).Width
            ' Mono takes the height from here too (0 unless set), and finds no item under a click of that height
            e.ItemHeight = SystemInformation.MenuHeight

        Catch ex As Exception
            e.ItemWidth = 0
        End Try

    End Sub


    Private WithEvents flashTimer As New Timer
    Private Sub flashTimer_Tick(sender As Object, e As EventArgs) Handles flashTimer.Tick
        Try
            ' Flipping flash and toggling Visible forces a redraw, giving one second highlighted
            ' and one second plain.
            flash = Not flash
            Me.Visible = False
            Me.Visible = True
        Catch ex As Exception

        End Try

    End Sub
End Class
