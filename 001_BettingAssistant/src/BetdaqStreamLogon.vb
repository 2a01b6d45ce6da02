''' <summary>
''' Asks for the Betdaq logon of the price stream when BetdaqStream has none (betdaqStream.vb
''' showLoginDialog). The stream reads UserName and Password after OK; nothing is stored here.
''' </summary>
Public Class BetdaqStreamLogon

    Private Sub BetdaqStreamLogon_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        UserName.Focus()
    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        ' The stream only logs on with both filled in, so an empty field keeps the dialog open.
        If Trim(UserName.Text) = "" Or Password.Text = "" Then
            MsgBox("Enter the user name and the password.", MsgBoxStyle.Exclamation, Me.Text)
            DialogResult = DialogResult.None
            Exit Sub
        End If
        UserName.Text = Trim(UserName.Text)
    End Sub
End Class
