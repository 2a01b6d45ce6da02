''' <summary>
''' Shows a message body with the caret at the start and nothing selected.
''' </summary>
Public Class RaldadorMessageBox
    Public Sub setMessage(t As String)
        Me.TextBox1.Text = t
        TextBox1.Select(0, 0)
    End Sub
End Class
