''' <summary>
''' Wires the OK button's Click event to a handler through a Handles clause.
''' </summary>
Public Class MirrorBets

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click

    End Sub
End Class
