Public Class LayFavSysForm

    Private Sub Stake_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Stake.TextChanged
        ' Stake and liability exclude each other: a typed stake empties Liability.
        If Stake.Text <> "" Then Liability.Text = ""
    End Sub

    Private Sub Liability_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Liability.TextChanged
        If Liability.Text <> "" Then Stake.Text = ""
    End Sub

End Class
