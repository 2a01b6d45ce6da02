''' <summary>
''' Form holding one StandardGridPanel built from a tab page, docked to fill it, and repainted when
''' shown.
''' </summary>
Public Class PopUpGrid

    Public Sub addGrid(ByVal tb As betfairTabPage)

        Dim gp As New StandardGridPanel(tb)
        gp.Dock = DockStyle.Fill
        Me.Controls.Add(gp)

    End Sub

    Private Sub PopUpGrid_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        Me.Refresh()

    End Sub

End Class
