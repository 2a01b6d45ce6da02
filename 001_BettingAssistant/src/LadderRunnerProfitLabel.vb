''' <summary>
''' Draws text of the form "a;b" as two stacked numbers in a small font, each rounded to two
''' decimals and green when zero or more, red when negative; any other text paints as an ordinary
''' label.
''' </summary>
Public Class LadderRunnerProfitLabel
    Inherits Label

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim fnt As Font = New Font("Arial", 6, FontStyle.Regular)
        Dim s As String()
        s = Split(Me.Text, ";")
        ' Only text with exactly one semicolon splits into two parts, so "5" or "1;2;3" falls
        ' through to the base label painting.
        If s.Length = 2 Then
            ' Val gives 0 for unreadable text and zero counts as green, so "x;-3" shows 0.00 green
            ' over -3.00 red.
            Dim toPaint = Format(Val(s(0)), "0.00")
            Dim amount As SizeF = e.Graphics.MeasureString(toPaint, fnt)
            Dim leftPos As Integer = 0
            If Val(s(0)) >= 0 Then
                e.Graphics.DrawString(toPaint, fnt, Brushes.Green, leftPos, Me.ClientRectangle.Top)
            Else
                e.Graphics.DrawString(toPaint, fnt, Brushes.Red, leftPos, Me.ClientRectangle.Top)
            End If
            toPaint = Format(Val(s(1)), "0.00")
            amount = e.Graphics.MeasureString(toPaint, fnt)
            leftPos = 0
            If Val(s(1)) >= 0 Then
                ' The second value sits 9 pixels lower so it clears the 6-point first line.
                e.Graphics.DrawString(toPaint, fnt, Brushes.Green, leftPos, Me.ClientRectangle.Top + 9)
            Else
                e.Graphics.DrawString(toPaint, fnt, Brushes.Red, leftPos, Me.ClientRectangle.Top + 9)
            End If
        Else
            MyBase.OnPaint(e)
        End If
        ' A new font is made on every paint, so it is disposed here after either branch.
        fnt.Dispose()
    End Sub

End Class
