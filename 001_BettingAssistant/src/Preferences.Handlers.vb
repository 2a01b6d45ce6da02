' Event handlers for the Preferences dialog. Browse buttons copy a chosen file, folder or font
' into the matching field, and the play buttons sound whatever WAV path is typed. Check boxes show
' or hide the options that depend on them, and the two cross-matching boxes keep each other
' consistent. Items 9 and 22 of CheckedListBox1 are locked to Indeterminate, the proxy text
' handlers set proxyServerChanged, and closing the form turns application-level keyboard handling
' back on.
Partial Public Class Preferences
    Inherits System.Windows.Forms.Form

    Public Delegate Sub preferencesChangedEventHandler()

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' The folder is copied only on OK, so cancelling keeps the existing text.
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            HorseNotesFolder.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            eventStartWAV.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        ' Plays the path as currently typed, so a sound can be tested before the preferences are
        ' saved.
        PlayWav(eventStartWAV.Text)
    End Sub

    Private Sub LoadSepVenuesCB_CheckedChanged(sender As Object, e As EventArgs) Handles LoadSepVenuesCB.CheckedChanged
        If LoadSepVenuesCB.Checked Then
            WinAndPlaceCheckBox.Visible = True
        Else
            WinAndPlaceCheckBox.Visible = False
        End If
    End Sub

    Private Sub FontButton_Click(sender As Object, e As EventArgs) Handles FontButton.Click
        If FontDialog1.ShowDialog = DialogResult.OK Then
            FontButton.Text = FontDialog1.Font.Name
            ' The font name goes on the button itself, and the Single size is converted implicitly
            ' to text for LadderFontSize.
            LadderFontSize.Text = FontDialog1.Font.Size
        End If
    End Sub

    Private Sub AutoSelectFirstPresetStake_CheckedChanged(sender As Object, e As EventArgs) Handles AutoSelectFirstPresetStake.CheckedChanged
        If Not AutoSelectFirstPresetStake.Checked Then
            ' This writes to My.Settings as soon as the box is unchecked, not when the dialog is
            ' confirmed.
            My.Settings.ladderSelectedStake = 0
        End If
    End Sub

    Private Sub MaxLiabPerClickCB_CheckedChanged(sender As Object, e As EventArgs) Handles MaxLiabPerClickCB.CheckedChanged
        If MaxLiabPerClickCB.Checked Then
            UnmatchedBetsInLiab.Visible = False
        Else
            UnmatchedBetsInLiab.Visible = True
        End If
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            MatchedBetAlertWAV.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        PlayWav(MatchedBetAlertWAV.Text)
    End Sub

    Private Sub RightClickReversesBets_CheckedChanged(sender As Object, e As EventArgs) Handles RightClickReversesBets.CheckedChanged
        If RightClickReversesBets.Checked Then
            RightClickReverseBetsIncludeCustomCols.Visible = True
        Else
            RightClickReverseBetsIncludeCustomCols.Visible = False
        End If
    End Sub

    Private Sub ProxyServer_TextChanged(sender As Object, e As EventArgs)
        ' Any of the four proxy boxes sets the same flag, so it records only that some proxy
        ' detail was edited.
        proxyServerChanged = True
    End Sub

    Private Sub ProxyPort_TextChanged(sender As Object, e As EventArgs)
        proxyServerChanged = True
    End Sub

    Private Sub ProxyUserId_TextChanged(sender As Object, e As EventArgs)
        proxyServerChanged = True
    End Sub

    Private Sub ProxyPassword_TextChanged(sender As Object, e As EventArgs)
        proxyServerChanged = True
    End Sub

    Private Sub SelecToolTipFontButton_Click(sender As Object, e As EventArgs) Handles SelecToolTipFontButton.Click
        ' The dialog is seeded with the stored font so it opens on the current choice. Unlike
        ' FontButton, the result is written to My.Settings at once.
        FontDialog1.Font = My.Settings.selectionToolTipFont
        If FontDialog1.ShowDialog() = DialogResult.OK Then
            My.Settings.selectionToolTipFont = FontDialog1.Font
            ' For example, Arial at size 9 shows as "Arial (9)".
            SelecToolTipFontButton.Text = My.Settings.selectionToolTipFont.Name + " (" + My.Settings.selectionToolTipFont.Size.ToString + ")"
        End If
    End Sub

    Private Sub TabWidth_ValueChanged(sender As Object, e As EventArgs) Handles TabWidth.ValueChanged

    End Sub

    Private Sub Label35_Click(sender As Object, e As EventArgs) Handles Label35.Click

    End Sub

    Private Sub GridColumnHeadersVisible_CheckedChanged(sender As Object, e As EventArgs) Handles GridColumnHeadersVisible.CheckedChanged

    End Sub

    Private Sub ShowSilksOnLadder_CheckedChanged(sender As Object, e As EventArgs) Handles ShowSilksOnLadder.CheckedChanged
        DisplayStallDrawLadder.Visible = ShowSilksOnLadder.Checked
    End Sub

    Private Sub CrossMatching_CheckedChanged(sender As Object, e As EventArgs) Handles CrossMatching.CheckedChanged
        ' With the handler below, this keeps the rule that CrossMatching implies
        ' ShowCrossMatchedPrices. The pair does not loop, because each reacts only to the state
        ' the other one sets.
        If CrossMatching.Checked Then ShowCrossMatchedPrices.Checked = True
    End Sub

    Private Sub ShowCrossMatchedPrices_CheckedChanged(sender As Object, e As EventArgs) Handles ShowCrossMatchedPrices.CheckedChanged
        ' Unchecking the price display also switches off cross matching. Checking it again leaves
        ' CrossMatching unchanged.
        If ShowCrossMatchedPrices.Checked = False Then CrossMatching.Checked = False
    End Sub

    Private Sub CheckedListBox1_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles CheckedListBox1.ItemCheck
        ' Whatever the user clicks, items at positions 9 and 22 end up Indeterminate, so their
        ' state cannot be toggled here.
        If e.Index = 9 Then
            e.NewValue = CheckState.Indeterminate
        End If
        If e.Index = 22 Then
            e.NewValue = CheckState.Indeterminate
        End If
    End Sub

    Private Sub Preferences_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' Resumes application-level keyboard handling once the dialog has gone.
        ApplicationLevelKeyboardEvents.ignore = False
    End Sub

End Class
