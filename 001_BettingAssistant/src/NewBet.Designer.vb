<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewBet
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.SPinPlay = New System.Windows.Forms.RadioButton()
        Me.KeepInPlay = New System.Windows.Forms.RadioButton()
        Me.CancelInPlay = New System.Windows.Forms.RadioButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.BottomPanel = New System.Windows.Forms.Panel()
        Me.KeepOffsetSP = New System.Windows.Forms.RadioButton()
        Me.KeepOffsetInPlay = New System.Windows.Forms.RadioButton()
        Me.PercLabel = New System.Windows.Forms.Label()
        Me.OddsSelect = New Betting_Assistant.myNumericUpdown()
        Me.ProfitLabel = New System.Windows.Forms.Label()
        Me.StakeSelect = New System.Windows.Forms.TextBox()
        Me.SelectionName = New System.Windows.Forms.Label()
        Me.CancelButton = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TopPanel = New System.Windows.Forms.Panel()
        Me.totalPercLabel = New System.Windows.Forms.Label()
        Me.PayoutPanel = New System.Windows.Forms.Panel()
        Me.FixLiability = New System.Windows.Forms.CheckBox()
        Me.Liability = New System.Windows.Forms.RadioButton()
        Me.Payout = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BottomPanel.SuspendLayout()
        CType(Me.OddsSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TopPanel.SuspendLayout()
        Me.PayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'SPinPlay
        '
        Me.SPinPlay.AutoSize = True
        Me.SPinPlay.Location = New System.Drawing.Point(173, 32)
        Me.SPinPlay.Name = "SPinPlay"
        Me.SPinPlay.Size = New System.Drawing.Size(39, 17)
        Me.SPinPlay.TabIndex = 12
        Me.SPinPlay.Text = "SP"
        Me.SPinPlay.UseVisualStyleBackColor = True
        '
        'KeepInPlay
        '
        Me.KeepInPlay.AutoSize = True
        Me.KeepInPlay.Location = New System.Drawing.Point(140, 32)
        Me.KeepInPlay.Name = "KeepInPlay"
        Me.KeepInPlay.Size = New System.Drawing.Size(35, 17)
        Me.KeepInPlay.TabIndex = 11
        Me.KeepInPlay.Text = "IP"
        Me.KeepInPlay.UseVisualStyleBackColor = True
        '
        'CancelInPlay
        '
        Me.CancelInPlay.AutoSize = True
        Me.CancelInPlay.Checked = True
        Me.CancelInPlay.Location = New System.Drawing.Point(78, 32)
        Me.CancelInPlay.Name = "CancelInPlay"
        Me.CancelInPlay.Size = New System.Drawing.Size(58, 17)
        Me.CancelInPlay.TabIndex = 10
        Me.CancelInPlay.TabStop = True
        Me.CancelInPlay.Text = "Cancel"
        Me.CancelInPlay.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(6, 34)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(66, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "At In-Play:"
        '
        'BottomPanel
        '
        Me.BottomPanel.Controls.Add(Me.KeepOffsetSP)
        Me.BottomPanel.Controls.Add(Me.KeepOffsetInPlay)
        Me.BottomPanel.Controls.Add(Me.PercLabel)
        Me.BottomPanel.Controls.Add(Me.OddsSelect)
        Me.BottomPanel.Controls.Add(Me.SPinPlay)
        Me.BottomPanel.Controls.Add(Me.KeepInPlay)
        Me.BottomPanel.Controls.Add(Me.CancelInPlay)
        Me.BottomPanel.Controls.Add(Me.Label5)
        Me.BottomPanel.Controls.Add(Me.ProfitLabel)
        Me.BottomPanel.Controls.Add(Me.StakeSelect)
        Me.BottomPanel.Controls.Add(Me.SelectionName)
        Me.BottomPanel.Controls.Add(Me.CancelButton)
        Me.BottomPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BottomPanel.Location = New System.Drawing.Point(0, 36)
        Me.BottomPanel.Name = "BottomPanel"
        Me.BottomPanel.Size = New System.Drawing.Size(333, 54)
        Me.BottomPanel.TabIndex = 9
        '
        'KeepOffsetSP
        '
        Me.KeepOffsetSP.AutoSize = True
        Me.KeepOffsetSP.Location = New System.Drawing.Point(274, 32)
        Me.KeepOffsetSP.Name = "KeepOffsetSP"
        Me.KeepOffsetSP.Size = New System.Drawing.Size(58, 17)
        Me.KeepOffsetSP.TabIndex = 15
        Me.KeepOffsetSP.Text = "Ofs SP"
        Me.KeepOffsetSP.UseVisualStyleBackColor = True
        '
        'KeepOffsetInPlay
        '
        Me.KeepOffsetInPlay.AutoSize = True
        Me.KeepOffsetInPlay.Location = New System.Drawing.Point(218, 32)
        Me.KeepOffsetInPlay.Name = "KeepOffsetInPlay"
        Me.KeepOffsetInPlay.Size = New System.Drawing.Size(54, 17)
        Me.KeepOffsetInPlay.TabIndex = 14
        Me.KeepOffsetInPlay.Text = "Ofs IP"
        Me.KeepOffsetInPlay.UseVisualStyleBackColor = True
        '
        'PercLabel
        '
        Me.PercLabel.AutoSize = True
        Me.PercLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PercLabel.ForeColor = System.Drawing.Color.Black
        Me.PercLabel.Location = New System.Drawing.Point(27, 16)
        Me.PercLabel.Name = "PercLabel"
        Me.PercLabel.Size = New System.Drawing.Size(28, 12)
        Me.PercLabel.TabIndex = 13
        Me.PercLabel.Text = "100%"
        '
        'OddsSelect
        '
        Me.OddsSelect.DecimalPlaces = 2
        Me.OddsSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.OddsSelect.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.OddsSelect.Location = New System.Drawing.Point(131, 4)
        Me.OddsSelect.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.OddsSelect.Minimum = New Decimal(New Integer() {101, 0, 0, 131072})
        Me.OddsSelect.Name = "OddsSelect"
        Me.OddsSelect.Size = New System.Drawing.Size(61, 20)
        Me.OddsSelect.TabIndex = 1
        Me.OddsSelect.Value = New Decimal(New Integer() {101, 0, 0, 131072})
        '
        'ProfitLabel
        '
        Me.ProfitLabel.Location = New System.Drawing.Point(261, 9)
        Me.ProfitLabel.Name = "ProfitLabel"
        Me.ProfitLabel.Size = New System.Drawing.Size(68, 18)
        Me.ProfitLabel.TabIndex = 10
        Me.ProfitLabel.Text = "£100000.00"
        Me.ProfitLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'StakeSelect
        '
        Me.StakeSelect.Location = New System.Drawing.Point(198, 4)
        Me.StakeSelect.Name = "StakeSelect"
        Me.StakeSelect.Size = New System.Drawing.Size(57, 20)
        Me.StakeSelect.TabIndex = 2
        '
        'SelectionName
        '
        Me.SelectionName.AutoSize = True
        Me.SelectionName.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SelectionName.Location = New System.Drawing.Point(27, 3)
        Me.SelectionName.Name = "SelectionName"
        Me.SelectionName.Size = New System.Drawing.Size(93, 13)
        Me.SelectionName.TabIndex = 7
        Me.SelectionName.Text = "Selection name"
        '
        'CancelButton
        '
        Me.CancelButton.AutoSize = True
        Me.CancelButton.BackColor = System.Drawing.Color.Red
        Me.CancelButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton.ForeColor = System.Drawing.Color.White
        Me.CancelButton.Location = New System.Drawing.Point(6, 8)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(21, 20)
        Me.CancelButton.TabIndex = 6
        Me.CancelButton.Text = "X"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(271, 4)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 29)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Your Profit"
        '
        'TopPanel
        '
        Me.TopPanel.Controls.Add(Me.totalPercLabel)
        Me.TopPanel.Controls.Add(Me.PayoutPanel)
        Me.TopPanel.Controls.Add(Me.Label4)
        Me.TopPanel.Controls.Add(Me.Label3)
        Me.TopPanel.Controls.Add(Me.Label2)
        Me.TopPanel.Controls.Add(Me.Label1)
        Me.TopPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopPanel.Location = New System.Drawing.Point(0, 0)
        Me.TopPanel.Name = "TopPanel"
        Me.TopPanel.Size = New System.Drawing.Size(333, 36)
        Me.TopPanel.TabIndex = 8
        '
        'totalPercLabel
        '
        Me.totalPercLabel.AutoSize = True
        Me.totalPercLabel.Location = New System.Drawing.Point(6, 18)
        Me.totalPercLabel.Name = "totalPercLabel"
        Me.totalPercLabel.Size = New System.Drawing.Size(33, 13)
        Me.totalPercLabel.TabIndex = 18
        Me.totalPercLabel.Text = "100%"
        '
        'PayoutPanel
        '
        Me.PayoutPanel.Controls.Add(Me.FixLiability)
        Me.PayoutPanel.Controls.Add(Me.Liability)
        Me.PayoutPanel.Controls.Add(Me.Payout)
        Me.PayoutPanel.Location = New System.Drawing.Point(50, 0)
        Me.PayoutPanel.Name = "PayoutPanel"
        Me.PayoutPanel.Size = New System.Drawing.Size(88, 36)
        Me.PayoutPanel.TabIndex = 17
        Me.PayoutPanel.Visible = False
        '
        'FixLiability
        '
        Me.FixLiability.AutoSize = True
        Me.FixLiability.Location = New System.Drawing.Point(66, 15)
        Me.FixLiability.Name = "FixLiability"
        Me.FixLiability.Size = New System.Drawing.Size(15, 14)
        Me.FixLiability.TabIndex = 15
        Me.FixLiability.UseVisualStyleBackColor = True
        '
        'Liability
        '
        Me.Liability.AutoSize = True
        Me.Liability.Checked = True
        Me.Liability.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Liability.ForeColor = System.Drawing.Color.Blue
        Me.Liability.Location = New System.Drawing.Point(7, 19)
        Me.Liability.Name = "Liability"
        Me.Liability.Size = New System.Drawing.Size(59, 17)
        Me.Liability.TabIndex = 14
        Me.Liability.TabStop = True
        Me.Liability.Text = "Liability"
        Me.Liability.UseVisualStyleBackColor = True
        '
        'Payout
        '
        Me.Payout.AutoSize = True
        Me.Payout.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Payout.ForeColor = System.Drawing.Color.Blue
        Me.Payout.Location = New System.Drawing.Point(7, 3)
        Me.Payout.Name = "Payout"
        Me.Payout.Size = New System.Drawing.Size(58, 17)
        Me.Payout.TabIndex = 13
        Me.Payout.Text = "Payout"
        Me.Payout.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(195, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 30)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Your Stake"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(139, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 26)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Your" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Odds"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Back"
        '
        'NewBet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BottomPanel)
        Me.Controls.Add(Me.TopPanel)
        Me.Name = "NewBet"
        Me.Size = New System.Drawing.Size(333, 90)
        Me.BottomPanel.ResumeLayout(False)
        Me.BottomPanel.PerformLayout()
        CType(Me.OddsSelect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TopPanel.ResumeLayout(False)
        Me.TopPanel.PerformLayout()
        Me.PayoutPanel.ResumeLayout(False)
        Me.PayoutPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SPinPlay As RadioButton
    Friend WithEvents KeepInPlay As RadioButton
    Friend WithEvents CancelInPlay As RadioButton
    Friend WithEvents Label5 As Label
    Friend WithEvents BottomPanel As Panel
    Friend WithEvents ProfitLabel As Label
    Friend WithEvents StakeSelect As TextBox
    Friend WithEvents SelectionName As Label
    Friend WithEvents CancelButton As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents TopPanel As Panel
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents PayoutPanel As Panel
    Friend WithEvents Liability As RadioButton
    Friend WithEvents Payout As RadioButton
    Friend WithEvents OddsSelect As myNumericUpdown
    Friend WithEvents PercLabel As Label
    Friend WithEvents totalPercLabel As Label
    Friend WithEvents FixLiability As CheckBox
    Friend WithEvents KeepOffsetInPlay As RadioButton
    Friend WithEvents KeepOffsetSP As RadioButton
End Class
