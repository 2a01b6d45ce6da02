Public Class LayFavSysForm

    Private Sub Stake_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Stake.TextChanged
        ' Stake and liability exclude each other: any stake change empties Liability.
        Liability.Text = ""
    End Sub

    Private Sub Liability_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Liability.TextChanged
        Stake.Text = ""
    End Sub

End Class
