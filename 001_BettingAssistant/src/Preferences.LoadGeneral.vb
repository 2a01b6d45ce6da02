Partial Public Class Preferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the controls that OK (Button2_Click) reads back and that the rest of Load leaves
    ''' empty: the stakes, liability and refresh options, the quick pick exclusions, the grid columns list and the ladder and
    ''' quick pick options, from the values loadPrefs and the settings hold. Called at the start of
    ''' Preferences_Load. The columns list follows OK's mapping: items 9 and 22 are fixed
    ''' (Indeterminate) and are left alone.
    ''' </summary>
    Private Sub loadGeneralPrefs()
        ' Any exception stops the filling at the failing line and is only logged, so later
        ' controls keep their designer values and the dialog still opens. OK writes each of these
        ' controls back, so a control left unfilled here is saved with whatever it shows.
        Try
            suspendWAVfileInput.Text = suspendWAVFileName
            eventStartWAV.Text = My.Settings.eventStartWAV
            backStake.Text = defaultBackStake
            layStake.Text = defaultLayStake
            dutchProfit.Text = defaultDutchProfit
            revBetsByDefault.Checked = Module1.revBetsByDefault
            verifyBetsByDefaultCheckBox.Checked = verifyBetsByDefault
            fillMissingPricesCheckBox.Checked = fillMissingPricesReq
            maxLiability.Text = maximumLiability.ToString
            altBackStakeTB.Text = altBackStake.ToString
            altLayStakeTB.Text = My.Settings.altLayStake.ToString
            layAt1000TB.Text = layAt1000Stake.ToString

            ' Each index is the list position that OK reads. Position 6 and position 10 come from
            ' settings, and positions 11 to 15 come from colVisible(9) to colVisible(13).
            ' Positions 16 to 18 come from settings, although OK also writes those positions into
            ' colVisible(14) to colVisible(16). The False entries at 9 and 22 only keep later
            ' indexes aligned.
            Dim cols() As Boolean = {colVisible(1), colVisible(2), colVisible(3), colVisible(4), colVisible(5), colVisible(6),
                                     My.Settings.altLayStakeVisible, colVisible(7), colVisible(8), False,
                                     My.Settings.conditionalBetsVisible, colVisible(9), colVisible(10), colVisible(11),
                                     colVisible(12), colVisible(13), My.Settings.reductionFactorVisible,
                                     My.Settings.lastPriceMatchedVisible, My.Settings.totalMatchedVisible, showSilksPref,
                                     My.Settings.backStakeColVisible, My.Settings.layStakeColVisible, False,
                                     My.Settings.avgMatchedPriceColVisible, My.Settings.horseNotesColumnVisible}
            ' Math.Min keeps n inside both the array and the list. With 25 values and a 20-item
            ' list, only items 0 to 19 are set. With a longer list, items 25 onward keep their
            ' state.
            For n As Integer = 0 To Math.Min(cols.Length, CheckedListBox1.Items.Count) - 1
                ' SetItemChecked would turn items 9 and 22 into plain Checked or Unchecked, losing
                ' the Indeterminate state that isColumnSelected reads as not selected.
                If n <> 9 And n <> 22 Then CheckedListBox1.SetItemChecked(n, cols(n))
            Next

            nettProfitLossCheckBox.Checked = nettProfitAndLoss
            RefreshRate.Value = defaultRefreshRate
            MaxLiabPerClickCB.Checked = maxLiabPerClick
            COMServerEnabledCB.Checked = My.Settings.enableCOM
            comIPAddressTB.Text = My.Settings.comIPAddress
            HiliteFavsCB.Checked = My.Settings.hiliteFavs
            IncludeMarketDepthCB.Checked = My.Settings.refreshLadderFullDepth
            IncludeTradedVolumeCB.Checked = My.Settings.refreshLadderMarketVolume
            LoadSepVenuesCB.Checked = My.Settings.autoLoadMarketsVenuesSeparate
            quickPickAboveMarketsTreeCB.Checked = My.Settings.quickPickAboveMarketsTree
            CompressedLadder.Checked = My.Settings.compressedLadder
            ThrottleLimitUpDown.Value = My.Settings.throttleLimit
            UseBetsManagerCB.Checked = My.Settings.useNewBetsManager
            DisplayGraph.Checked = My.Settings.showGraphOnLadder
            displayLevelProfitColumn.Checked = My.Settings.ladderLevelProfitEnabled
            OnlyToday.Checked = My.Settings.quickPickOnlyToday
            ' The setting is Nothing until a list has been saved, and the box is then left as it
            ' is. An empty collection gives a zero-length array and clears the box.
            If Not IsNothing(My.Settings.quickPickExcludeText) Then
                Dim lines(My.Settings.quickPickExcludeText.Count - 1) As String
                My.Settings.quickPickExcludeText.CopyTo(lines, 0)
                QuickPickExcludeText.Lines = lines
            End If
        Catch ex As Exception
            logDiagnostic(Nothing, "Preferences load: " & ex.ToString, Nothing)
        End Try
    End Sub

End Class
