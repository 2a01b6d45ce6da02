<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MatchedBet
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
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BottomPanel = New System.Windows.Forms.Panel()
        Me.Stake = New System.Windows.Forms.Label()
        Me.Odds = New System.Windows.Forms.Label()
        Me.BetRefLabel = New System.Windows.Forms.Label()
        Me.ProfitLabel = New System.Windows.Forms.Label()
        Me.SelectionName = New System.Windows.Forms.Label()
        Me.TopPanel.SuspendLayout()
        Me.BottomPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'TopPanel
        '
        Me.TopPanel.BackColor = System.Drawing.Color.LightBlue
        Me.TopPanel.Controls.Add(Me.Label4)
        Me.TopPanel.Controls.Add(Me.Label3)
        Me.TopPanel.Controls.Add(Me.Label2)
        Me.TopPanel.Controls.Add(Me.Label1)
        Me.TopPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopPanel.Location = New System.Drawing.Point(0, 0)
        Me.TopPanel.Name = "TopPanel"
        Me.TopPanel.Size = New System.Drawing.Size(333, 31)
        Me.TopPanel.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(272, 2)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 26)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Your" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Profit"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(209, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 26)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Your" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Stake"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(132, 0)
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
        Me.BottomPanel.BackColor = System.Drawing.Color.LightBlue
        Me.BottomPanel.Controls.Add(Me.Stake)
        Me.BottomPanel.Controls.Add(Me.Odds)
        Me.BottomPanel.Controls.Add(Me.BetRefLabel)
        Me.BottomPanel.Controls.Add(Me.ProfitLabel)
        Me.BottomPanel.Controls.Add(Me.SelectionName)
        Me.BottomPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BottomPanel.Location = New System.Drawing.Point(0, 31)
        Me.BottomPanel.Name = "BottomPanel"
        Me.BottomPanel.Size = New System.Drawing.Size(333, 52)
        Me.BottomPanel.TabIndex = 8
        '
        'Stake
        '
        Me.Stake.Location = New System.Drawing.Point(198, 7)
        Me.Stake.Name = "Stake"
        Me.Stake.Size = New System.Drawing.Size(63, 17)
        Me.Stake.TabIndex = 13
        Me.Stake.Text = "100000.00"
        '
        'Odds
        '
        Me.Odds.Location = New System.Drawing.Point(131, 7)
        Me.Odds.Name = "Odds"
        Me.Odds.Size = New System.Drawing.Size(51, 17)
        Me.Odds.TabIndex = 12
        Me.Odds.Text = "1000.0"
        '
        'BetRefLabel
        '
        Me.BetRefLabel.ForeColor = System.Drawing.Color.Gray
        Me.BetRefLabel.Location = New System.Drawing.Point(3, 31)
        Me.BetRefLabel.Name = "BetRefLabel"
        Me.BetRefLabel.Size = New System.Drawing.Size(288, 17)
        Me.BetRefLabel.TabIndex = 11
        Me.BetRefLabel.Text = "Ref: 3588612106 Bet placed: 10:53 30-Aug-07"
        '
        'ProfitLabel
        '
        Me.ProfitLabel.Location = New System.Drawing.Point(255, 7)
        Me.ProfitLabel.Name = "ProfitLabel"
        Me.ProfitLabel.Size = New System.Drawing.Size(68, 18)
        Me.ProfitLabel.TabIndex = 10
        Me.ProfitLabel.Text = "£100000.00"
        Me.ProfitLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SelectionName
        '
        Me.SelectionName.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SelectionName.Location = New System.Drawing.Point(3, 7)
        Me.SelectionName.Name = "SelectionName"
        Me.SelectionName.Size = New System.Drawing.Size(165, 13)
        Me.SelectionName.TabIndex = 7
        Me.SelectionName.Text = "Selection name"
        '
        'MatchedBet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BottomPanel)
        Me.Controls.Add(Me.TopPanel)
        Me.Name = "MatchedBet"
        Me.Size = New System.Drawing.Size(333, 83)
        Me.TopPanel.ResumeLayout(False)
        Me.TopPanel.PerformLayout()
        Me.BottomPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TopPanel As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BottomPanel As System.Windows.Forms.Panel
    Friend WithEvents BetRefLabel As System.Windows.Forms.Label
    Friend WithEvents ProfitLabel As System.Windows.Forms.Label
    Friend WithEvents SelectionName As System.Windows.Forms.Label
    Friend WithEvents Stake As System.Windows.Forms.Label
    Friend WithEvents Odds As System.Windows.Forms.Label

End Class
