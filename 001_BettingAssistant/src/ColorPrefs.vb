''' <summary>
''' A colour-preferences form. Each clickable label previews one stored colour. Clicking a label
''' opens the shared colour dialog, writes the chosen colour into My.Settings, repaints that label
''' and raises colorPrefsChanged. On load the labels are painted from the current settings, so the
''' previews start from stored values. If the dialog is cancelled, nothing changes and no event is
''' raised. Because the event is Shared, listeners subscribe on the class itself and need no
''' reference to an open form.
''' </summary>
Public Class ColorPrefs
  ''' <summary>
  ''' The event carries no arguments, so handlers must reread My.Settings to pick up the new
  ''' colours.
  ''' </summary>
  Public Shared Event colorPrefsChanged()
  Private Sub Label4_Click(sender As Object, e As EventArgs) Handles Label4.Click
    If ColorDialog1.ShowDialog() = DialogResult.OK Then
      My.Settings.layOddsColor = ColorDialog1.Color
      Label4.BackColor = ColorDialog1.Color
      RaiseEvent colorPrefsChanged()
    End If
  End Sub

  Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click
    If ColorDialog1.ShowDialog() = DialogResult.OK Then
      My.Settings.backOddsColor = ColorDialog1.Color
      Label3.BackColor = ColorDialog1.Color
      RaiseEvent colorPrefsChanged()
    End If

  End Sub

  Private Sub ColorPrefs_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    Label4.BackColor = My.Settings.layOddsColor
    Label3.BackColor = My.Settings.backOddsColor
    Label6.BackColor = My.Settings.selecBackColor
    Label6.ForeColor = My.Settings.selecForeColor
    Label8.BackColor = My.Settings.bettingOptionsBackColor
    Label11.BackColor = My.Settings.inRunningTabBackColor
    Label11.ForeColor = My.Settings.inRunningTabForeColor
    LadderPrices.BackColor = My.Settings.ladderPricesBackColour
    LadderPrices.ForeColor = My.Settings.ladderPricesForeColour
    LadderGridColor.BackColor = My.Settings.LadderGridColor
  End Sub

  Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
    ' Each pick is written to My.Settings at once, so closing needs no apply step.
    Me.Close()
  End Sub

  Private Sub Label6_Click(sender As Object, e As EventArgs) Handles Label6.Click
    ' Click supplies plain EventArgs. Treating it as MouseEventArgs lets a left click choose the
    ' selection back colour and any other button choose its fore colour.
    Dim mouseArgs As MouseEventArgs = e
    If ColorDialog1.ShowDialog() = DialogResult.OK Then
      If mouseArgs.Button = MouseButtons.Left Then
        My.Settings.selecBackColor = ColorDialog1.Color
        Label6.BackColor = ColorDialog1.Color
      Else
        My.Settings.selecForeColor = ColorDialog1.Color
        Label6.ForeColor = ColorDialog1.Color

      End If
      RaiseEvent colorPrefsChanged()
    End If

  End Sub

  Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
    ' Fixed at 2, so the Case 2, 3 palette is applied; for example, back odds become RGB 253, 229,
    ' 185.
    Dim colourScheme = 2
    Select Case colourScheme

      Case 1
      My.Settings.backOddsColor = System.Drawing.Color.FromArgb(200, 208, 228)
      My.Settings.layOddsColor = System.Drawing.Color.FromArgb(228, 184, 214)
      My.Settings.bettingOptionsBackColor = System.Drawing.Color.FromArgb(200, 208, 228)

      Case 2, 3
      My.Settings.backOddsColor = System.Drawing.Color.FromArgb(253, 229, 185)
      My.Settings.layOddsColor = System.Drawing.Color.FromArgb(233, 242, 225)
      My.Settings.bettingOptionsBackColor = System.Drawing.Color.FromArgb(231, 150, 250)

    End Select
    ' These colours are set the same whichever scheme is chosen. The ladder price colours are left
    ' as they were.
    My.Settings.selecBackColor = System.Drawing.Color.DarkBlue
    My.Settings.selecForeColor = System.Drawing.Color.Yellow
    My.Settings.inRunningTabBackColor = System.Drawing.Color.Green
    My.Settings.inRunningTabForeColor = System.Drawing.Color.White
    My.Settings.LadderGridColor = System.Drawing.Color.FromArgb(240, 240, 240)
    ' Repaint the previews from the settings just written, so the form shows the reset values.
    Label4.BackColor = My.Settings.layOddsColor
    Label3.BackColor = My.Settings.backOddsColor
    Label6.BackColor = My.Settings.selecBackColor
    Label6.ForeColor = My.Settings.selecForeColor
    Label8.BackColor = My.Settings.bettingOptionsBackColor
    Label11.BackColor = My.Settings.inRunningTabBackColor
    Label11.ForeColor = My.Settings.inRunningTabForeColor
    LadderGridColor.BackColor = My.Settings.LadderGridColor
    ' The betting options colour is pushed to the main form directly and also announced through
    ' the event, as in Label8_Click.
    Module1.MainForm.setBettingOptionsBackColor()
    RaiseEvent colorPrefsChanged()


  End Sub

  Private Sub Label8_Click(sender As Object, e As EventArgs) Handles Label8.Click
    If ColorDialog1.ShowDialog() = DialogResult.OK Then
      My.Settings.bettingOptionsBackColor = ColorDialog1.Color
      Label8.BackColor = ColorDialog1.Color
      Module1.MainForm.setBettingOptionsBackColor()
      RaiseEvent colorPrefsChanged()
    End If
  End Sub

  Private Sub Label11_Click(sender As Object, e As EventArgs) Handles Label11.Click
    Dim mouseArgs As MouseEventArgs = e
    If ColorDialog1.ShowDialog() = DialogResult.OK Then
      ' A left click sets the in-running tab background; any other button sets its text colour.
      If mouseArgs.Button = MouseButtons.Left Then
        My.Settings.inRunningTabBackColor = ColorDialog1.Color
        Label11.BackColor = ColorDialog1.Color
      Else
        My.Settings.inRunningTabForeColor = ColorDialog1.Color
        Label11.ForeColor = ColorDialog1.Color

      End If
      RaiseEvent colorPrefsChanged()
    End If
  End Sub

  Private Sub LadderPrices_Click(sender As Object, e As EventArgs) Handles LadderPrices.Click
    Dim mouseArgs As MouseEventArgs = e
    If ColorDialog1.ShowDialog() = DialogResult.OK Then
      ' A left click sets the ladder price background; any other button sets the price text
      ' colour.
      If mouseArgs.Button = MouseButtons.Left Then
        My.Settings.ladderPricesBackColour = ColorDialog1.Color
        LadderPrices.BackColor = ColorDialog1.Color
      Else
        My.Settings.ladderPricesForeColour = ColorDialog1.Color
        LadderPrices.ForeColor = ColorDialog1.Color

      End If
      RaiseEvent colorPrefsChanged()
    End If
  End Sub

  Private Sub LadderGridColor_Click(sender As Object, e As EventArgs) Handles LadderGridColor.Click
    If ColorDialog1.ShowDialog() = DialogResult.OK Then
      My.Settings.LadderGridColor = ColorDialog1.Color
      LadderGridColor.BackColor = ColorDialog1.Color
      RaiseEvent colorPrefsChanged()
    End If
  End Sub

End Class
