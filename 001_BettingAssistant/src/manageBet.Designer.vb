<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ManageBet
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TopPanel = New System.Windows.Forms.Panel()
        Me.PayoutPanel = New System.Windows.Forms.Panel()
        Me.Liability = New System.Windows.Forms.RadioButton()
        Me.Payout = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BottomPanel = New System.Windows.Forms.Panel()
        Me.OddsSelect = New Betting_Assistant.myNumericUpdown()
        Me.SPinPlay = New System.Windows.Forms.RadioButton()
        Me.KeepInPlay = New System.Windows.Forms.RadioButton()
        Me.CancelInPlay = New System.Windows.Forms.RadioButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.BetRefLabel = New System.Windows.Forms.Label()
        Me.ProfitLabel = New System.Windows.Forms.Label()
        Me.StakeSelect = New System.Windows.Forms.TextBox()
        Me.SelectionName = New System.Windows.Forms.Label()
        Me.CancelButton = New System.Windows.Forms.Label()
        Me.TopPanel.SuspendLayout()
        Me.PayoutPanel.SuspendLayout()
        Me.BottomPanel.SuspendLayout()
        CType(Me.OddsSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TopPanel
        '
        Me.TopPanel.Controls.Add(Me.PayoutPanel)
        Me.TopPanel.Controls.Add(Me.Label4)
        Me.TopPanel.Controls.Add(Me.Label3)
        Me.TopPanel.Controls.Add(Me.Label2)
        Me.TopPanel.Controls.Add(Me.Label1)
        Me.TopPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopPanel.Location = New System.Drawing.Point(0, 0)
        Me.TopPanel.Name = "TopPanel"
        Me.TopPanel.Size = New System.Drawing.Size(333, 36)
        Me.TopPanel.TabIndex = 6
        '
        'PayoutPanel
        '
        Me.PayoutPanel.Controls.Add(Me.Liability)
        Me.PayoutPanel.Controls.Add(Me.Payout)
        Me.PayoutPanel.Location = New System.Drawing.Point(45, 0)
        Me.PayoutPanel.Name = "PayoutPanel"
        Me.PayoutPanel.Size = New System.Drawing.Size(68, 36)
        Me.PayoutPanel.TabIndex = 4
        Me.PayoutPanel.Visible = False
        '
        'Liability
        '
        Me.Liability.AutoSize = True
        Me.Liability.Checked = True
        Me.Liability.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Liability.ForeColor = System.Drawing.Color.Black
        Me.Liability.Location = New System.Drawing.Point(7, 19)
        Me.Liability.Name = "Liability"
        Me.Liability.Size = New System.Drawing.Size(59, 17)
        Me.Liability.TabIndex = 1
        Me.Liability.TabStop = True
        Me.Liability.Text = "Liability"
        Me.Liability.UseVisualStyleBackColor = True
        '
        'Payout
        '
        Me.Payout.AutoSize = True
        Me.Payout.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Payout.ForeColor = System.Drawing.Color.Black
        Me.Payout.Location = New System.Drawing.Point(7, 3)
        Me.Payout.Name = "Payout"
        Me.Payout.Size = New System.Drawing.Size(58, 17)
        Me.Payout.TabIndex = 0
        Me.Payout.Text = "Payout"
        Me.Payout.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(276, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 26)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Your" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Profit"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(195, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 26)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Your" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Stake"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(128, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 26)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Your" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Odds"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Back"
        '
        'BottomPanel
        '
        Me.BottomPanel.Controls.Add(Me.OddsSelect)
        Me.BottomPanel.Controls.Add(Me.SPinPlay)
        Me.BottomPanel.Controls.Add(Me.KeepInPlay)
        Me.BottomPanel.Controls.Add(Me.CancelInPlay)
        Me.BottomPanel.Controls.Add(Me.Label5)
        Me.BottomPanel.Controls.Add(Me.BetRefLabel)
        Me.BottomPanel.Controls.Add(Me.ProfitLabel)
        Me.BottomPanel.Controls.Add(Me.StakeSelect)
        Me.BottomPanel.Controls.Add(Me.SelectionName)
        Me.BottomPanel.Controls.Add(Me.CancelButton)
        Me.BottomPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BottomPanel.Location = New System.Drawing.Point(0, 36)
        Me.BottomPanel.Name = "BottomPanel"
        Me.BottomPanel.Size = New System.Drawing.Size(333, 76)
        Me.BottomPanel.TabIndex = 7
        '
        'OddsSelect
        '
        Me.OddsSelect.DecimalPlaces = 2
        Me.OddsSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OddsSelect.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.OddsSelect.Location = New System.Drawing.Point(131, 6)
        Me.OddsSelect.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.OddsSelect.Minimum = New Decimal(New Integer() {101, 0, 0, 131072})
        Me.OddsSelect.Name = "OddsSelect"
        Me.OddsSelect.Size = New System.Drawing.Size(61, 20)
        Me.OddsSelect.TabIndex = 1
        Me.OddsSelect.Value = New Decimal(New Integer() {101, 0, 0, 131072})
        '
        'SPinPlay
        '
        Me.SPinPlay.AutoSize = True
        Me.SPinPlay.Location = New System.Drawing.Point(198, 47)
        Me.SPinPlay.Name = "SPinPlay"
        Me.SPinPlay.Size = New System.Drawing.Size(67, 17)
        Me.SPinPlay.TabIndex = 15
        Me.SPinPlay.Text = "Take SP"
        Me.SPinPlay.UseVisualStyleBackColor = True
        '
        'KeepInPlay
        '
        Me.KeepInPlay.AutoSize = True
        Me.KeepInPlay.Location = New System.Drawing.Point(142, 47)
        Me.KeepInPlay.Name = "KeepInPlay"
        Me.KeepInPlay.Size = New System.Drawing.Size(50, 17)
        Me.KeepInPlay.TabIndex = 14
        Me.KeepInPlay.Text = "Keep"
        Me.KeepInPlay.UseVisualStyleBackColor = True
        '
        'CancelInPlay
        '
        Me.CancelInPlay.AutoSize = True
        Me.CancelInPlay.Checked = True
        Me.CancelInPlay.Location = New System.Drawing.Point(78, 47)
        Me.CancelInPlay.Name = "CancelInPlay"
        Me.CancelInPlay.Size = New System.Drawing.Size(58, 17)
        Me.CancelInPlay.TabIndex = 13
        Me.CancelInPlay.TabStop = True
        Me.CancelInPlay.Text = "Cancel"
        Me.CancelInPlay.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(6, 49)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(66, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "At In-Play:"
        '
        'BetRefLabel
        '
        Me.BetRefLabel.ForeColor = System.Drawing.Color.Gray
        Me.BetRefLabel.Location = New System.Drawing.Point(6, 32)
        Me.BetRefLabel.Name = "BetRefLabel"
        Me.BetRefLabel.Size = New System.Drawing.Size(288, 17)
        Me.BetRefLabel.TabIndex = 11
        Me.BetRefLabel.Text = "Ref: 3588612106 Bet placed: 10:53 30-Aug-07"
        '
        'ProfitLabel
        '
        Me.ProfitLabel.Location = New System.Drawing.Point(261, 8)
        Me.ProfitLabel.Name = "ProfitLabel"
        Me.ProfitLabel.Size = New System.Drawing.Size(68, 18)
        Me.ProfitLabel.TabIndex = 10
        Me.ProfitLabel.Text = "£100000.00"
        Me.ProfitLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'StakeSelect
        '
        Me.StakeSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StakeSelect.Location = New System.Drawing.Point(198, 6)
        Me.StakeSelect.Name = "StakeSelect"
        Me.StakeSelect.Size = New System.Drawing.Size(57, 20)
        Me.StakeSelect.TabIndex = 2
        '
        'SelectionName
        '
        Me.SelectionName.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SelectionName.Location = New System.Drawing.Point(27, 8)
        Me.SelectionName.Name = "SelectionName"
        Me.SelectionName.Size = New System.Drawing.Size(165, 13)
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
        'ManageBet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.BottomPanel)
        Me.Controls.Add(Me.TopPanel)
        Me.Name = "ManageBet"
        Me.Size = New System.Drawing.Size(333, 112)
        Me.TopPanel.ResumeLayout(False)
        Me.TopPanel.PerformLayout()
        Me.PayoutPanel.ResumeLayout(False)
        Me.PayoutPanel.PerformLayout()
        Me.BottomPanel.ResumeLayout(False)
        Me.BottomPanel.PerformLayout()
        CType(Me.OddsSelect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TopPanel As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BottomPanel As System.Windows.Forms.Panel
    Friend WithEvents BetRefLabel As System.Windows.Forms.Label
    Friend WithEvents ProfitLabel As System.Windows.Forms.Label
    Friend WithEvents StakeSelect As System.Windows.Forms.TextBox
    Friend WithEvents SelectionName As System.Windows.Forms.Label
    Friend WithEvents CancelButton As System.Windows.Forms.Label
    Friend WithEvents SPinPlay As System.Windows.Forms.RadioButton
    Friend WithEvents KeepInPlay As System.Windows.Forms.RadioButton
    Friend WithEvents CancelInPlay As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PayoutPanel As System.Windows.Forms.Panel
    Friend WithEvents Payout As System.Windows.Forms.RadioButton
    Friend WithEvents Liability As System.Windows.Forms.RadioButton
    Friend WithEvents OddsSelect As Betting_Assistant.myNumericUpdown

End Class
