<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UpdateBetForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents betRefLabel As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents oddsInput As Betting_Assistant.myNumericUpdown
    Friend WithEvents stakeInput As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents profitLabel As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.betRefLabel = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.oddsInput = New Betting_Assistant.myNumericUpdown()
        Me.stakeInput = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.profitLabel = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Close0Profit = New System.Windows.Forms.Label()
        Me.Close100Profit = New System.Windows.Forms.Label()
        CType(Me.oddsInput, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Bet reference:"
        '
        'betRefLabel
        '
        Me.betRefLabel.Location = New System.Drawing.Point(88, 16)
        Me.betRefLabel.Name = "betRefLabel"
        Me.betRefLabel.Size = New System.Drawing.Size(100, 23)
        Me.betRefLabel.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 23)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Odds"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 23)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Stake"
        '
        'oddsInput
        '
        Me.oddsInput.DecimalPlaces = 2
        Me.oddsInput.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.oddsInput.Location = New System.Drawing.Point(56, 48)
        Me.oddsInput.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.oddsInput.Name = "oddsInput"
        Me.oddsInput.Size = New System.Drawing.Size(80, 20)
        Me.oddsInput.TabIndex = 4
        Me.oddsInput.Value = New Decimal(New Integer() {101, 0, 0, 131072})
        '
        'stakeInput
        '
        Me.stakeInput.Location = New System.Drawing.Point(56, 80)
        Me.stakeInput.Name = "stakeInput"
        Me.stakeInput.ReadOnly = True
        Me.stakeInput.Size = New System.Drawing.Size(80, 20)
        Me.stakeInput.TabIndex = 5
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button2.Location = New System.Drawing.Point(200, 16)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 7
        Me.Button2.Text = "Update bet"
        '
        'Button3
        '
        Me.Button3.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button3.Location = New System.Drawing.Point(200, 96)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 8
        Me.Button3.Text = "Exit"
        '
        'profitLabel
        '
        Me.profitLabel.Location = New System.Drawing.Point(16, 112)
        Me.profitLabel.Name = "profitLabel"
        Me.profitLabel.Size = New System.Drawing.Size(168, 23)
        Me.profitLabel.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(20, 106)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Close @ 0"
        Me.Label4.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 129)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(68, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Close @ 100"
        Me.Label5.Visible = False
        '
        'Close0Profit
        '
        Me.Close0Profit.AutoSize = True
        Me.Close0Profit.Location = New System.Drawing.Point(88, 106)
        Me.Close0Profit.Name = "Close0Profit"
        Me.Close0Profit.Size = New System.Drawing.Size(63, 13)
        Me.Close0Profit.TabIndex = 12
        Me.Close0Profit.Text = "Close0Profit"
        Me.Close0Profit.Visible = False
        '
        'Close100Profit
        '
        Me.Close100Profit.AutoSize = True
        Me.Close100Profit.Location = New System.Drawing.Point(88, 129)
        Me.Close100Profit.Name = "Close100Profit"
        Me.Close100Profit.Size = New System.Drawing.Size(75, 13)
        Me.Close100Profit.TabIndex = 13
        Me.Close100Profit.Text = "Close100Profit"
        Me.Close100Profit.Visible = False
        '
        'UpdateBetForm
        '
        Me.AcceptButton = Me.Button2
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.Button3
        Me.ClientSize = New System.Drawing.Size(288, 153)
        Me.ControlBox = False
        Me.Controls.Add(Me.Close100Profit)
        Me.Controls.Add(Me.Close0Profit)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.profitLabel)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.stakeInput)
        Me.Controls.Add(Me.oddsInput)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.betRefLabel)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UpdateBetForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Update bet"
        CType(Me.oddsInput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Close0Profit As Label
    Friend WithEvents Close100Profit As Label
End Class
