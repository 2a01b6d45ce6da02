''' <summary>
''' Settings form that loads four checkboxes from My.Settings when it opens and writes all four back
''' when Button2 is clicked. Before saving, refreshRequired is set True only if
''' displayKeepBetOptions or myBetsAverageOdds changed, so the caller can read it afterwards to
''' decide whether to redraw.
''' </summary>
Public Class MyBetsOptions
    Public refreshRequired As Boolean

    Private Sub MyBetsOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CheckBox1.Checked = My.Settings.useNewBetsManager
        CheckBox2.Checked = My.Settings.displayKeepBetOptions
        CheckBox3.Checked = My.Settings.myBetsAverageOdds
        CheckBox4.Checked = My.Settings.myBetsSelectionNameClickPlacesBet
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        refreshRequired = False
        If My.Settings.displayKeepBetOptions <> CheckBox2.Checked Then refreshRequired = True
        If My.Settings.myBetsAverageOdds <> CheckBox3.Checked Then refreshRequired = True

        My.Settings.useNewBetsManager = CheckBox1.Checked
        My.Settings.displayKeepBetOptions = CheckBox2.Checked
        My.Settings.myBetsAverageOdds = CheckBox3.Checked
        My.Settings.myBetsSelectionNameClickPlacesBet = CheckBox4.Checked
    End Sub
End Class
