''' <summary>
''' Acts as an OK/Cancel dialog. Each button sets DialogResult before closing, so the caller can
''' tell which one was pressed. The Target control gets focus once the form is first shown.
''' </summary>
Public Class ProfitTargetForm


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ProfitTargetForm_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        Target.Focus()

    End Sub
End Class
