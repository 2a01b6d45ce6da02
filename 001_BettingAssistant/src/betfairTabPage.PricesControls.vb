' Builds the header controls of the prices tab and keeps its six back and six lay preset stake
' buttons in step with the stakes in the runner grid. createPricesControls lays out the panels,
' buttons, labels, sort combo and race progress bar, fills the presets from settings, and wires
' each preset to a click handler and a mouse-down handler. A click writes the preset value into
' every row of the selected layout page's BetsData, and a double-click first asks for a new value
' and saves it to settings. highlightGridPresetStakes then marks any preset equal to a stake
' shared by all runners. While the bulk write runs, gridStakesBeingPopulated makes it return
' early.
Imports System.Web
Imports EO.WebBrowser
Imports System.Runtime.Serialization.Formatters.Binary
Imports Newtonsoft.Json
Imports System.Reflection

Partial Public Class betfairTabPage
    Inherits TabPage
#Region "Prices"

    ''' <summary>
    ''' Clears the prices area and builds it again from scratch, so it can run more than once on the
    ''' same page. Any exception is logged with the method name and the build stops at the failing
    ''' step.
    ''' </summary>
    Private Sub createPricesControls(ByVal r As Integer)
        Try
            pricesPanel.AutoScroll = False
            pricesHeaderPanel.Height = 84
            ' Old controls are removed before any new ones are added, so a rebuild does not stack
            ' duplicate buttons in the header.
            removePricesControls()
            Dim n As Integer

            Dim q As Integer
            Dim y As Integer

            n = 0

            pricesPanelTableLayoutPanel.AutoSize = True
            pricesPanelTableLayoutPanel.AutoSizeMode = AutoSizeMode.GrowAndShrink
            pricesPanelTableLayoutPanel.MaximumSize = New Size(10000, 100000000)
            pricesPanelTableLayoutPanel.Dock = DockStyle.Fill
            pricesPanelTableLayoutPanel.AllowDrop = True
            pricesPanel.ContentPanel.Controls.Add(pricesPanelTableLayoutPanel)
            ' The bets manager starts out hidden here. The toggle at the end of the method then
            ' starts from that known state.
            betsManagerDisplayed = False

            betsManagerMasterPanel.Width = 25
            betsManagerMasterPanel.Dock = DockStyle.Right

            betsManagerPanel.Dock = DockStyle.Fill
            betsManagerPanel.Width = 351
            betsManagerPanel.AutoScroll = False
            betsManagerPanel.BorderStyle = BorderStyle.Fixed3D
            betsManagerMasterPanel.Name = "BetsManager"
            betsManagerMasterPanel.Controls.Add(betsManagerPanel)

            toolStrp.Dock = DockStyle.Right
            betsManagerMasterPanel.Controls.Add(toolStrp)
            pricesPanel.ContentPanel.Controls.Add(betsManagerMasterPanel)

            '' build market selection panel
            If IsNothing(parentTabPage) Then
                ' Only a top-level page, one with no parentTabPage, puts the grid interface in the
                ' table layout. Its height comes from gridInterface.h.
                pricesPanelTableLayoutPanel.addGrid(gridInterface)
                pricesPanelTableLayoutPanel.setGridHeight(0, gridInterface.h)
            End If


            gridToLadderButton = New MyButton
            gridToLadderButton.Text = "Ladder interface"
            gridToLadderButton.Width = 100
            gridToLadderButton.Height = 20
            gridToLadderButton.Top = 3
            gridToLadderButton.Left = 10
            gridToLadderButton.twoTone = True
            gridToLadderButton.BackColor = Color.LightGray
            pricesHeaderRightPanel.Controls.Add(gridToLadderButton)

            cancelBetsButton1 = New MyButton
            cancelBetsButton1.Width = 100
            cancelBetsButton1.Height = 28
            cancelBetsButton1.Left = 10
            cancelBetsButton1.Top = 35
            cancelBetsButton1.twoTone = True
            cancelBetsButton1.BackColor = Color.LightGray
            cancelBetsButton1.Text = "Cancel all bets"
            pricesHeaderRightPanel.Controls.Add(cancelBetsButton1)

            cancelBetsButton2 = New MyButton
            cancelBetsButton2.Width = 100
            cancelBetsButton2.Height = 40
            cancelBetsButton2.Left = cancelBetsButton1.Right + 10
            cancelBetsButton2.Top = 35
            cancelBetsButton2.Text = "Cancel all bets" & vbLf & "(All markets)"
            ' The all-markets cancel button is added hidden and sits 10 pixels to the right of the
            ' first cancel button.
            cancelBetsButton2.Visible = False
            pricesHeaderRightPanel.Controls.Add(cancelBetsButton2)

            closeAllButton.Left = 650
            closeAllButton.Top = 5
            closeAllButton.Width = 100
            closeAllButton.Height = 28
            closeAllButton.Text = "Close all positions"
            closeAllButton.BackColor = Color.PaleGreen
            closeAllButton.twoTone = True
            closeAllToolTip.SetToolTip(closeAllButton, "Place bets to realise the profit displayed in the level profit column")
            pricesHeaderRightPanel.Controls.Add(closeAllButton)

            autoCloseCountDown.AutoSize = True
            autoCloseCountDown.Text = "00:00:00"
            autoCloseCountDown.Left = 650
            autoCloseCountDown.Top = 35
            autoCloseCountDown.ForeColor = Color.Green
            ' The countdown label and its cancel icon start hidden. Both share the column at Left
            ' 636 to 650, just below the close-all button.
            autoCloseCountDown.Visible = False
            pricesHeaderRightPanel.Controls.Add(autoCloseCountDown)

            autoCloseCancelButton.Width = 15
            autoCloseCancelButton.Height = 15
            autoCloseCancelButton.Left = 636
            autoCloseCancelButton.Top = 33
            autoCloseCancelButton.SizeMode = PictureBoxSizeMode.StretchImage
            autoCloseCancelButton.Visible = False
            pricesHeaderRightPanel.Controls.Add(autoCloseCancelButton)

            altCloseAllButton.Left = 755
            altCloseAllButton.Top = 5
            altCloseAllButton.Width = 120
            altCloseAllButton.Height = 28
            altCloseAllButton.Text = "Close all positions (alt)"
            altCloseAllButton.BackColor = Color.PaleGreen
            closeAllToolTip.SetToolTip(altCloseAllButton, "Place bets to realise the profit displayed in the alt level profit column")
            ' The alt close button appears only when the alt level profit setting is on.
            altCloseAllButton.Visible = My.Settings.altLevelProfitEnabled
            pricesHeaderRightPanel.Controls.Add(altCloseAllButton)

            countDownLabel = New Label
            countDownLabel.Left = 130
            countDownLabel.Top = 8
            countDownLabel.Width = 120
            countDownLabel.Height = 30
            countDownLabel.Font = New Font("Courier", 14, FontStyle.Bold)
            pricesHeaderRightPanel.Controls.Add(countDownLabel)

            manualRefreshIcon = New PictureBox
            manualRefreshIcon.Width = 18
            manualRefreshIcon.Height = 18
            Dim appTmp As System.Reflection.Assembly
            ' The refresh bitmap is read from the running executable's embedded resources, under
            ' the name appNameSpace plus ".refresh.bmp".
            appTmp = System.Reflection.Assembly.LoadFrom(Application.ExecutablePath)
            Dim refreshImage As Bitmap = CType(Image.FromStream(appTmp.GetManifestResourceStream(appNameSpace & ".refresh.bmp")), Bitmap)
            ' Pure white pixels become transparent, so the icon blends with the header's back
            ' colour.
            refreshImage.MakeTransparent(Color.FromArgb(255, 255, 255))
            manualRefreshIcon.Image = refreshImage
            manualRefreshIcon.Left = 2
            manualRefreshIcon.Top = 66
            manualRefreshIcon.BackColor = pricesHeaderRightPanel.BackColor
            pricesHeaderRightPanel.Controls.Add(manualRefreshIcon)

            totalMatchedLabel.Left = 23
            totalMatchedLabel.Top = 66
            totalMatchedLabel.AutoSize = True
            totalMatchedLabel.Text = ""
            pricesHeaderRightPanel.Controls.Add(totalMatchedLabel)

            ' q runs from -1 and is incremented before use, so q = y*3 + x gives indices 0 to 5
            ' over the 2×3 grid. For example, q=4 is y=1, x=1, which lands at Top 35, Left 302.
            q = -1

            For y = 0 To 1
                For x = 0 To 2
                    q += 1
                    stdPresetBackStake(q) = New MyButton
                    stdPresetBackStake(q).twoTone = True
                    stdPresetBackStake(q).Top = 5 + y * 30
                    stdPresetBackStake(q).Left = 250 + x * 52
                    stdPresetBackStake(q).Width = 50
                    stdPresetBackStake(q).Height = 28
                    stdPresetBackStake(q).BackColor = My.Settings.backOddsColor
                    stdPresetBackStake(q).TextAlign = ContentAlignment.MiddleCenter
                    pricesHeaderRightPanel.Controls.Add(stdPresetBackStake(q))
                    ' The name carries the preset index as one trailing digit, for example
                    ' "PresetBackStake4". The mouse-down handler reads that digit back, and the
                    ' word "Back" in the name selects the back side.
                    stdPresetBackStake(q).Name = "PresetBackStake" & CStr(q)
                    AddHandler stdPresetBackStake(q).Click, AddressOf Me.stdPresetStakesClick
                    ' MouseDown is wired to the double-click handler, which acts only when the
                    ' event reports more than one click.
                    AddHandler stdPresetBackStake(q).MouseDown, AddressOf Me.stdPresetStakesDoubleClick


                Next
            Next

            q = -1

            For y = 0 To 1
                For x = 0 To 2
                    q += 1
                    stdPresetLayStake(q) = New MyButton
                    stdPresetLayStake(q).twoTone = True
                    stdPresetLayStake(q).Top = 5 + y * 30
                    ' The lay grid mirrors the back grid but starts at Left 450, 200 pixels to the
                    ' right. Its names such as "PresetLayStake3" are one character shorter.
                    stdPresetLayStake(q).Left = 450 + x * 52
                    stdPresetLayStake(q).Width = 50
                    stdPresetLayStake(q).Height = 28
                    stdPresetLayStake(q).BackColor = My.Settings.layOddsColor
                    stdPresetLayStake(q).TextAlign = ContentAlignment.MiddleCenter
                    pricesHeaderRightPanel.Controls.Add(stdPresetLayStake(q))
                    stdPresetLayStake(q).Name = "PresetLayStake" & CStr(q)
                    AddHandler stdPresetLayStake(q).Click, AddressOf Me.stdPresetStakesClick
                    AddHandler stdPresetLayStake(q).MouseDown, AddressOf Me.stdPresetStakesDoubleClick

                Next
            Next

            ' A stored preset of zero is treated as unset and replaced with a default. Back and
            ' lay both default to 5, 10, 20, 50, 100 and 200 in order.
            If My.Settings.AutoBackStake1 = 0 Then
                My.Settings.AutoBackStake1 = 5
            End If

            If My.Settings.AutoBackStake2 = 0 Then
                My.Settings.AutoBackStake2 = 10
            End If

            If My.Settings.AutoBackStake3 = 0 Then
                My.Settings.AutoBackStake3 = 20
            End If

            If My.Settings.AutoBackStake4 = 0 Then
                My.Settings.AutoBackStake4 = 50
            End If

            If My.Settings.AutoBackStake5 = 0 Then
                My.Settings.AutoBackStake5 = 100
            End If
            If My.Settings.AutoBackStake6 = 0 Then
                My.Settings.AutoBackStake6 = 200
            End If

            If My.Settings.AutoLayStake1 = 0 Then
                My.Settings.AutoLayStake1 = 5
            End If

            If My.Settings.AutoLayStake2 = 0 Then
                My.Settings.AutoLayStake2 = 10
            End If

            If My.Settings.AutoLayStake3 = 0 Then
                My.Settings.AutoLayStake3 = 20
            End If

            If My.Settings.AutoLayStake4 = 0 Then
                My.Settings.AutoLayStake4 = 50
            End If

            If My.Settings.AutoLayStake5 = 0 Then
                My.Settings.AutoLayStake5 = 100
            End If
            If My.Settings.AutoLayStake6 = 0 Then
                My.Settings.AutoLayStake6 = 200
            End If

            ' Button text is set from the settings after the zero check, so a preset never shows
            ' 0.
            stdPresetBackStake(0).Text = My.Settings.AutoBackStake1
            stdPresetBackStake(1).Text = My.Settings.AutoBackStake2
            stdPresetBackStake(2).Text = My.Settings.AutoBackStake3
            stdPresetBackStake(3).Text = My.Settings.AutoBackStake4
            stdPresetBackStake(4).Text = My.Settings.AutoBackStake5
            stdPresetBackStake(5).Text = My.Settings.AutoBackStake6

            stdPresetLayStake(0).Text = My.Settings.AutoLayStake1
            stdPresetLayStake(1).Text = My.Settings.AutoLayStake2
            stdPresetLayStake(2).Text = My.Settings.AutoLayStake3
            stdPresetLayStake(3).Text = My.Settings.AutoLayStake4
            stdPresetLayStake(4).Text = My.Settings.AutoLayStake5
            stdPresetLayStake(5).Text = My.Settings.AutoLayStake6

            sortOrderLabel.Left = 650
            sortOrderLabel.Top = 50
            sortOrderLabel.Width = 55
            sortOrderLabel.Height = 12
            sortOrderLabel.Text = "Sort order"
            pricesHeaderRightPanel.Controls.Add(sortOrderLabel)

            gridSortOrder.Items.Clear()
            gridSortOrder.DropDownStyle = ComboBoxStyle.DropDownList
            gridSortOrder.Left = 707
            gridSortOrder.Top = 48
            gridSortOrder.Width = 130
            gridSortOrder.Height = 20
            ' The order in which these items are added decides which runnerOrder index each one
            ' matches. Index 0 is "Not sorted" and index 8 is "Other".
            gridSortOrder.Items.Add("Not sorted")
            gridSortOrder.Items.Add("Back prices")
            gridSortOrder.Items.Add("Lay prices")
            gridSortOrder.Items.Add("Saddlecloth number")
            gridSortOrder.Items.Add("Name")
            gridSortOrder.Items.Add("Stall draw low to high")
            gridSortOrder.Items.Add("Stall draw high to low")
            gridSortOrder.Items.Add("Total matched")
            gridSortOrder.Items.Add("Other")
            ' The flag is raised only around this assignment. Code that reads it can then tell
            ' this selection, made by the program, from one made by the user.
            ignoreSortOrderChange = True
            gridSortOrder.SelectedIndex = runnerOrder
            ignoreSortOrderChange = False

            pricesHeaderRightPanel.Controls.Add(gridSortOrder)

            raceProgBar = New ProgressBar
            raceProgBar.Minimum = 0
            ' Maximum and Step are both predictedRaceTime, so a single step takes the bar from
            ' empty to full.
            raceProgBar.Maximum = predictedRaceTime
            raceProgBar.Step = predictedRaceTime
            ' With the header fixed at 84 pixels, the bar sits at Top 72, along the bottom edge of
            ' the header.
            raceProgBar.Top = pricesHeaderPanel.Height - 12
            raceProgBar.Left = 0
            raceProgBar.Width = pricesHeaderRightPanel.Width
            raceProgBar.Height = 10
            raceProgBar.BackColor = Color.Black
            raceProgBar.Visible = False
            pricesHeaderRightPanel.Controls.Add(raceProgBar)

            ' Greyhound info is loaded only when the market is greyhound racing, the user setting
            ' is on and enableGreyhoundInfo is set, all three at once.
            If greyhoundRacing And My.Settings.showGreyhoundInfo And enableGreyhoundInfo Then
                racingPostInfo = New GreyhoundInfo(currentMarket, eventStart, Me)
                racingPostInfo.loadRacingPostInfo()
            End If

            If My.Settings.myBetsDisplayed Then
                toggleBetsManagerDisplayed()
            End If

        Catch ex As Exception
            logDiagnostic(Me, "createPricesControls" & ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the clicked preset's text to every runner's back or lay stake on the page chosen by
    ''' selectedLayoutRow. Row 0 means this page, and row n means TabControl2's tab n-1. Exceptions
    ''' are swallowed.
    ''' </summary>
    Public Sub stdPresetStakesClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim layoutPage As betfairTabPage
            ' Highlighting is suppressed while the stakes are rewritten row by row. Without this,
            ' each changed cell could trigger a partial highlight pass.
            gridStakesBeingPopulated = True
            Dim BetsData2 As DataTable

            If selectedLayoutRow = 0 Then

                BetsData2 = BetsData
                layoutPage = Me

            Else
                BetsData2 = CType(TabControl2.TabPages(selectedLayoutRow - 1), betfairTabPage).BetsData
                layoutPage = CType(TabControl2.TabPages(selectedLayoutRow - 1), betfairTabPage)
            End If

            gridInterface.editStakeBox.Visible = False


            ' InStr returns a nonzero position when the name contains the word, and that position
            ' converts to True. So each button updates only the column for its own side.
            If InStr(sender.name, "Back") Then
                For i = 0 To BetsData2.Rows.Count - 1
                    BetsData2.Rows(i).Item("Back Stake") = sender.text
                Next
            End If

            If InStr(sender.name, "Lay") Then
                For i = 0 To BetsData2.Rows.Count - 1
                    BetsData2.Rows(i).Item("Lay Stake") = sender.text
                Next
            End If


            ' The grid is redrawn on the page that owns the data. The flag is cleared before
            ' highlighting, because highlightGridPresetStakes exits while it is set.
            layoutPage.gridInterface.refreshCells()
            gridStakesBeingPopulated = False

            layoutPage.highlightGridPresetStakes()

        Catch ex As Exception
        End Try
        ' The flag is cleared again outside the Try, so an exception partway through cannot leave
        ' highlighting blocked for good.
        gridStakesBeingPopulated = False
    End Sub
    ''' <summary>
    ''' Handles MouseDown on a preset button and acts only on a double-click. It prompts for a new
    ''' stake, stores it in the matching AutoBackStakeN or AutoLayStakeN setting and on the button,
    ''' then applies it to the grid.
    ''' </summary>
    Private Sub stdPresetStakesDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            gridInterface.editStakeBox.Visible = False

            If e.Clicks > 1 Then
                Dim presetNo As Byte
                Dim presetStake As Decimal
                If InStr(sender.name, "Back") Then

                    ' Character 16 of "PresetBackStake" plus a digit is that digit, for example
                    ' "PresetBackStake3" gives 3. Only indices 0 to 5 match a Case below.
                    presetNo = CByte(Val(Mid(sender.name, 16, 1)))
                    presetStake = getVal(InputBox("Please enter new back stake", "Change preset stake"))


                    ' An entry that converts to zero leaves the preset and the grid unchanged.
                    If presetStake <> 0 Then
                        Select Case presetNo
                            Case 0
                                stdPresetBackStake(presetNo).Text = presetStake
                                My.Settings.AutoBackStake1 = presetStake
                            Case 1
                                stdPresetBackStake(presetNo).Text = presetStake
                                My.Settings.AutoBackStake2 = presetStake
                            Case 2
                                stdPresetBackStake(presetNo).Text = presetStake
                                My.Settings.AutoBackStake3 = presetStake
                            Case 3
                                stdPresetBackStake(presetNo).Text = presetStake
                                My.Settings.AutoBackStake4 = presetStake
                            Case 4
                                stdPresetBackStake(presetNo).Text = presetStake
                                My.Settings.AutoBackStake5 = presetStake
                            Case 5
                                stdPresetBackStake(presetNo).Text = presetStake
                                My.Settings.AutoBackStake6 = presetStake
                        End Select
                        ' The new value is also pushed into every runner's back stake at once,
                        ' through the single-click handler.
                        stdPresetStakesClick(sender, e)
                    End If


                End If

                If InStr(sender.name, "Lay") Then

                    ' "PresetLayStake" is 14 characters long, so the index digit sits at position
                    ' 15. Val returns 0 for non-numeric text, so such input leaves the preset as
                    ' it was.
                    presetNo = CByte(Val(Mid(sender.name, 15, 1)))
                    presetStake = CDec(Val(InputBox("Please enter new lay stake", "Change preset stake")))

                    If presetStake <> 0 Then
                        Select Case presetNo
                            Case 0
                                stdPresetLayStake(presetNo).Text = presetStake
                                My.Settings.AutoLayStake1 = presetStake
                            Case 1
                                stdPresetLayStake(presetNo).Text = presetStake
                                My.Settings.AutoLayStake2 = presetStake
                            Case 2
                                stdPresetLayStake(presetNo).Text = presetStake
                                My.Settings.AutoLayStake3 = presetStake
                            Case 3
                                stdPresetLayStake(presetNo).Text = presetStake
                                My.Settings.AutoLayStake4 = presetStake
                            Case 4
                                stdPresetLayStake(presetNo).Text = presetStake
                                My.Settings.AutoLayStake5 = presetStake
                            Case 5
                                stdPresetLayStake(presetNo).Text = presetStake
                                My.Settings.AutoLayStake6 = presetStake
                        End Select
                        ' As on the back side, a changed lay preset is applied straight away to
                        ' every runner's lay stake.
                        stdPresetStakesClick(sender, e)
                    End If

                End If

            End If

        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Highlights the back and lay preset buttons whose value equals a stake that every runner in
    ''' this page's BetsData shares. The buttons belong to the top-level page, this page itself or
    ''' its parentTabPage. An empty BetsData makes Rows(0) throw, the Catch swallows it, and the
    ''' highlights stay as they were.
    ''' </summary>
    Sub highlightGridPresetStakes()
        Try
            Dim layoutPage As betfairTabPage
            If IsNothing(parentTabPage) Then
                layoutPage = Me
            Else
                layoutPage = parentTabPage
            End If

            ' It does nothing during a bulk stake write, or when this page's layoutRow is not the
            ' row the top-level page has selected. That way a hidden layout page cannot overwrite
            ' the highlights of the visible one.
            If layoutPage.gridStakesBeingPopulated Or Not (layoutPage.selectedLayoutRow = layoutRow) Then
                Exit Sub
            End If

            ' stakesDiffer becomes True when any runner's stake differs from the first runner's
            ' stake. A preset is highlighted only while it stays False, meaning every runner has
            ' the same stake.
            Dim stakesDiffer As Boolean
            stakesDiffer = False
            Dim firstStake As Decimal
            ' Row 0 is the reference stake. Each later row is compared with it after getVal
            ' converts the cell text.
            firstStake = getVal(BetsData.Rows(0).Item("back stake").ToString)

            For i = 1 To BetsData.Rows.Count - 1
                If getVal(BetsData.Rows(i).Item("back stake").ToString) <> firstStake Then
                    stakesDiffer = True
                End If
            Next

            ' All six highlights are cleared first, so a preset that matched before but no longer
            ' does is switched off.
            For i = 0 To 5
                layoutPage.stdPresetBackStake(i).highlighted = False
            Next

            ' Every preset equal to the shared stake is highlighted, so two presets with the same
            ' value both light up. For example, if all runners have 20 then the preset showing 20
            ' lights up, but if one runner has 10 then none do.
            If stakesDiffer = False Then
                For i = 0 To 5

                    If getVal(layoutPage.stdPresetBackStake(i).Text) = firstStake Then
                        layoutPage.stdPresetBackStake(i).highlighted = True
                    End If
                Next
            End If

            ' The flag is reset, and the same check then runs on the lay column against the lay
            ' preset buttons.
            stakesDiffer = False
            firstStake = getVal(BetsData.Rows(0).Item("lay stake").ToString)

            For i = 1 To BetsData.Rows.Count - 1
                If getVal(BetsData.Rows(i).Item("lay stake").ToString) <> firstStake Then
                    stakesDiffer = True
                End If
            Next

            For i = 0 To 5
                layoutPage.stdPresetLayStake(i).highlighted = False
            Next

            If stakesDiffer = False Then
                For i = 0 To 5

                    If getVal(layoutPage.stdPresetLayStake(i).Text) = firstStake Then
                        layoutPage.stdPresetLayStake(i).highlighted = True
                    End If
                Next
            End If

        Catch

        End Try

    End Sub

#End Region

End Class
