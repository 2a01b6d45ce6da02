<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PlaceBetForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.profitLabel = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.stakeInput = New System.Windows.Forms.TextBox()
        Me.StakeLabel = New System.Windows.Forms.Label()
        Me.OddsLabel = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Stake1 = New System.Windows.Forms.Label()
        Me.Stake2 = New System.Windows.Forms.Label()
        Me.Stake3 = New System.Windows.Forms.Label()
        Me.Stake4 = New System.Windows.Forms.Label()
        Me.Stake5 = New System.Windows.Forms.Label()
        Me.Stake6 = New System.Windows.Forms.Label()
        Me.Stake7 = New System.Windows.Forms.Label()
        Me.Stake8 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.KeepOffsetSP = New System.Windows.Forms.CheckBox()
        Me.KeepOffsetInPlay = New System.Windows.Forms.CheckBox()
        Me.PlaceBetAtSP = New System.Windows.Forms.CheckBox()
        Me.KeepBetInPlay = New System.Windows.Forms.CheckBox()
        Me.SPCheckBox = New System.Windows.Forms.CheckBox()
        Me.LimitOddsCheckbox = New System.Windows.Forms.CheckBox()
        Me.CloseProfit0 = New System.Windows.Forms.Label()
        Me.CloseProfit100 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.oddsInput = New Betting_Assistant.myNumericUpdown()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.oddsInput, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'profitLabel
        '
        Me.profitLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.profitLabel.ForeColor = System.Drawing.Color.DarkBlue
        Me.profitLabel.Location = New System.Drawing.Point(77, 180)
        Me.profitLabel.Name = "profitLabel"
        Me.profitLabel.Size = New System.Drawing.Size(253, 29)
        Me.profitLabel.TabIndex = 18
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.LightGray
        Me.Button3.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button3.Location = New System.Drawing.Point(378, 146)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 54)
        Me.Button3.TabIndex = 17
        Me.Button3.Text = "Exit"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.LightGray
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button2.Location = New System.Drawing.Point(328, 3)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(125, 100)
        Me.Button2.TabIndex = 16
        Me.Button2.Text = "Submit"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'stakeInput
        '
        Me.stakeInput.BackColor = System.Drawing.Color.White
        Me.stakeInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stakeInput.Location = New System.Drawing.Point(202, 148)
        Me.stakeInput.Name = "stakeInput"
        Me.stakeInput.Size = New System.Drawing.Size(97, 29)
        Me.stakeInput.TabIndex = 15
        '
        'StakeLabel
        '
        Me.StakeLabel.Location = New System.Drawing.Point(109, 154)
        Me.StakeLabel.Name = "StakeLabel"
        Me.StakeLabel.Size = New System.Drawing.Size(87, 23)
        Me.StakeLabel.TabIndex = 13
        Me.StakeLabel.Text = "Stake"
        '
        'OddsLabel
        '
        Me.OddsLabel.Location = New System.Drawing.Point(109, 122)
        Me.OddsLabel.Name = "OddsLabel"
        Me.OddsLabel.Size = New System.Drawing.Size(63, 23)
        Me.OddsLabel.TabIndex = 12
        Me.OddsLabel.Text = "Odds"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.Inset
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Stake1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Stake2, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Stake3, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Stake4, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Stake5, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Stake6, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Stake7, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Stake8, 3, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(2, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(285, 100)
        Me.TableLayoutPanel1.TabIndex = 19
        '
        'Stake1
        '
        Me.Stake1.AutoSize = True
        Me.Stake1.BackColor = System.Drawing.Color.LightGray
        Me.Stake1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Stake1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Stake1.Location = New System.Drawing.Point(5, 2)
        Me.Stake1.Name = "Stake1"
        Me.Stake1.Size = New System.Drawing.Size(62, 47)
        Me.Stake1.TabIndex = 0
        Me.Stake1.Text = "5"
        Me.Stake1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Stake2
        '
        Me.Stake2.AutoSize = True
        Me.Stake2.BackColor = System.Drawing.Color.LightGray
        Me.Stake2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Stake2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Stake2.Location = New System.Drawing.Point(75, 2)
        Me.Stake2.Name = "Stake2"
        Me.Stake2.Size = New System.Drawing.Size(62, 47)
        Me.Stake2.TabIndex = 1
        Me.Stake2.Text = "10"
        Me.Stake2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Stake3
        '
        Me.Stake3.AutoSize = True
        Me.Stake3.BackColor = System.Drawing.Color.LightGray
        Me.Stake3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Stake3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Stake3.Location = New System.Drawing.Point(145, 2)
        Me.Stake3.Name = "Stake3"
        Me.Stake3.Size = New System.Drawing.Size(62, 47)
        Me.Stake3.TabIndex = 2
        Me.Stake3.Text = "20"
        Me.Stake3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Stake4
        '
        Me.Stake4.AutoSize = True
        Me.Stake4.BackColor = System.Drawing.Color.LightGray
        Me.Stake4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Stake4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Stake4.Location = New System.Drawing.Point(215, 2)
        Me.Stake4.Name = "Stake4"
        Me.Stake4.Size = New System.Drawing.Size(65, 47)
        Me.Stake4.TabIndex = 3
        Me.Stake4.Text = "50"
        Me.Stake4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Stake5
        '
        Me.Stake5.AutoSize = True
        Me.Stake5.BackColor = System.Drawing.Color.LightGray
        Me.Stake5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Stake5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Stake5.Location = New System.Drawing.Point(5, 51)
        Me.Stake5.Name = "Stake5"
        Me.Stake5.Size = New System.Drawing.Size(62, 47)
        Me.Stake5.TabIndex = 4
        Me.Stake5.Text = "100"
        Me.Stake5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Stake6
        '
        Me.Stake6.AutoSize = True
        Me.Stake6.BackColor = System.Drawing.Color.LightGray
        Me.Stake6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Stake6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Stake6.Location = New System.Drawing.Point(75, 51)
        Me.Stake6.Name = "Stake6"
        Me.Stake6.Size = New System.Drawing.Size(62, 47)
        Me.Stake6.TabIndex = 5
        Me.Stake6.Text = "200"
        Me.Stake6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Stake7
        '
        Me.Stake7.AutoSize = True
        Me.Stake7.BackColor = System.Drawing.Color.LightGray
        Me.Stake7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Stake7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Stake7.Location = New System.Drawing.Point(145, 51)
        Me.Stake7.Name = "Stake7"
        Me.Stake7.Size = New System.Drawing.Size(62, 47)
        Me.Stake7.TabIndex = 6
        Me.Stake7.Text = "500"
        Me.Stake7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Stake8
        '
        Me.Stake8.AutoSize = True
        Me.Stake8.BackColor = System.Drawing.Color.LightGray
        Me.Stake8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Stake8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Stake8.Location = New System.Drawing.Point(215, 51)
        Me.Stake8.Name = "Stake8"
        Me.Stake8.Size = New System.Drawing.Size(65, 47)
        Me.Stake8.TabIndex = 7
        Me.Stake8.Text = "1000"
        Me.Stake8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(308, 151)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(57, 23)
        Me.Button1.TabIndex = 20
        Me.Button1.Text = "Clear"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(23, 120)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(53, 17)
        Me.RadioButton1.TabIndex = 22
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Stake"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(23, 143)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(59, 17)
        Me.RadioButton2.TabIndex = 23
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "Liability"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(23, 166)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(58, 17)
        Me.RadioButton3.TabIndex = 24
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.Text = "Payout"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.KeepOffsetSP)
        Me.GroupBox1.Controls.Add(Me.KeepOffsetInPlay)
        Me.GroupBox1.Controls.Add(Me.PlaceBetAtSP)
        Me.GroupBox1.Controls.Add(Me.KeepBetInPlay)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 212)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(151, 90)
        Me.GroupBox1.TabIndex = 27
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "When market in play"
        '
        'KeepOffsetSP
        '
        Me.KeepOffsetSP.AutoSize = True
        Me.KeepOffsetSP.Location = New System.Drawing.Point(20, 68)
        Me.KeepOffsetSP.Name = "KeepOffsetSP"
        Me.KeepOffsetSP.Size = New System.Drawing.Size(97, 17)
        Me.KeepOffsetSP.TabIndex = 30
        Me.KeepOffsetSP.Text = "Keep offset SP"
        Me.KeepOffsetSP.UseVisualStyleBackColor = True
        '
        'KeepOffsetInPlay
        '
        Me.KeepOffsetInPlay.AutoSize = True
        Me.KeepOffsetInPlay.Location = New System.Drawing.Point(20, 50)
        Me.KeepOffsetInPlay.Name = "KeepOffsetInPlay"
        Me.KeepOffsetInPlay.Size = New System.Drawing.Size(93, 17)
        Me.KeepOffsetInPlay.TabIndex = 29
        Me.KeepOffsetInPlay.Text = "Keep offset IP"
        Me.KeepOffsetInPlay.UseVisualStyleBackColor = True
        '
        'PlaceBetAtSP
        '
        Me.PlaceBetAtSP.AutoSize = True
        Me.PlaceBetAtSP.Location = New System.Drawing.Point(20, 32)
        Me.PlaceBetAtSP.Name = "PlaceBetAtSP"
        Me.PlaceBetAtSP.Size = New System.Drawing.Size(82, 17)
        Me.PlaceBetAtSP.TabIndex = 28
        Me.PlaceBetAtSP.Text = "Place at SP"
        Me.PlaceBetAtSP.UseVisualStyleBackColor = True
        '
        'KeepBetInPlay
        '
        Me.KeepBetInPlay.AutoSize = True
        Me.KeepBetInPlay.Location = New System.Drawing.Point(20, 14)
        Me.KeepBetInPlay.Name = "KeepBetInPlay"
        Me.KeepBetInPlay.Size = New System.Drawing.Size(69, 17)
        Me.KeepBetInPlay.TabIndex = 27
        Me.KeepBetInPlay.Text = "Keep bet"
        Me.KeepBetInPlay.UseVisualStyleBackColor = True
        '
        'SPCheckBox
        '
        Me.SPCheckBox.AutoSize = True
        Me.SPCheckBox.Location = New System.Drawing.Point(371, 109)
        Me.SPCheckBox.Name = "SPCheckBox"
        Me.SPCheckBox.Size = New System.Drawing.Size(82, 17)
        Me.SPCheckBox.TabIndex = 28
        Me.SPCheckBox.Text = "Place at SP"
        Me.SPCheckBox.UseVisualStyleBackColor = True
        '
        'LimitOddsCheckbox
        '
        Me.LimitOddsCheckbox.AutoSize = True
        Me.LimitOddsCheckbox.Location = New System.Drawing.Point(371, 125)
        Me.LimitOddsCheckbox.Name = "LimitOddsCheckbox"
        Me.LimitOddsCheckbox.Size = New System.Drawing.Size(73, 17)
        Me.LimitOddsCheckbox.TabIndex = 29
        Me.LimitOddsCheckbox.Text = "Limit odds"
        Me.LimitOddsCheckbox.UseVisualStyleBackColor = True
        Me.LimitOddsCheckbox.Visible = False
        '
        'CloseProfit0
        '
        Me.CloseProfit0.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CloseProfit0.Location = New System.Drawing.Point(308, 222)
        Me.CloseProfit0.Name = "CloseProfit0"
        Me.CloseProfit0.Size = New System.Drawing.Size(138, 20)
        Me.CloseProfit0.TabIndex = 30
        '
        'CloseProfit100
        '
        Me.CloseProfit100.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CloseProfit100.Location = New System.Drawing.Point(308, 250)
        Me.CloseProfit100.Name = "CloseProfit100"
        Me.CloseProfit100.Size = New System.Drawing.Size(138, 20)
        Me.CloseProfit100.TabIndex = 31
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(217, 222)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 20)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "Close @ 0"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(203, 250)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 20)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "Close @ 100"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(308, 117)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(57, 23)
        Me.Button4.TabIndex = 34
        Me.Button4.Text = "Refresh"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'oddsInput
        '
        Me.oddsInput.BackColor = System.Drawing.Color.White
        Me.oddsInput.DecimalPlaces = 2
        Me.oddsInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.oddsInput.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.oddsInput.Location = New System.Drawing.Point(202, 116)
        Me.oddsInput.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.oddsInput.Minimum = New Decimal(New Integer() {101, 0, 0, 131072})
        Me.oddsInput.Name = "oddsInput"
        Me.oddsInput.Size = New System.Drawing.Size(97, 29)
        Me.oddsInput.TabIndex = 14
        Me.oddsInput.Value = New Decimal(New Integer() {101, 0, 0, 131072})
        '
        'PlaceBetForm
        '
        Me.AcceptButton = Me.Button2
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button3
        Me.ClientSize = New System.Drawing.Size(458, 305)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CloseProfit100)
        Me.Controls.Add(Me.CloseProfit0)
        Me.Controls.Add(Me.LimitOddsCheckbox)
        Me.Controls.Add(Me.SPCheckBox)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.RadioButton3)
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.profitLabel)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.stakeInput)
        Me.Controls.Add(Me.oddsInput)
        Me.Controls.Add(Me.StakeLabel)
        Me.Controls.Add(Me.OddsLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PlaceBetForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PlaceBetForm"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.oddsInput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents profitLabel As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents stakeInput As System.Windows.Forms.TextBox
    Friend WithEvents oddsInput As Betting_Assistant.myNumericUpdown
    Friend WithEvents StakeLabel As System.Windows.Forms.Label
    Friend WithEvents OddsLabel As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Stake1 As System.Windows.Forms.Label
    Friend WithEvents Stake2 As System.Windows.Forms.Label
    Friend WithEvents Stake3 As System.Windows.Forms.Label
    Friend WithEvents Stake4 As System.Windows.Forms.Label
    Friend WithEvents Stake5 As System.Windows.Forms.Label
    Friend WithEvents Stake6 As System.Windows.Forms.Label
    Friend WithEvents Stake7 As System.Windows.Forms.Label
    Friend WithEvents Stake8 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PlaceBetAtSP As System.Windows.Forms.CheckBox
    Friend WithEvents KeepBetInPlay As System.Windows.Forms.CheckBox
    Friend WithEvents SPCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents LimitOddsCheckbox As System.Windows.Forms.CheckBox
    Friend WithEvents CloseProfit0 As System.Windows.Forms.Label
    Friend WithEvents CloseProfit100 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents KeepOffsetInPlay As System.Windows.Forms.CheckBox
    Friend WithEvents KeepOffsetSP As System.Windows.Forms.CheckBox
End Class
