<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GreyhoundSystem
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Lay = New System.Windows.Forms.RadioButton()
        Me.Back = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Liability = New System.Windows.Forms.RadioButton()
        Me.Profit = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Stake = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SecondsBeforeStart = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Lay)
        Me.GroupBox1.Controls.Add(Me.Back)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(114, 76)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Bet Type"
        '
        'Lay
        '
        Me.Lay.AutoSize = True
        Me.Lay.Location = New System.Drawing.Point(6, 42)
        Me.Lay.Name = "Lay"
        Me.Lay.Size = New System.Drawing.Size(42, 17)
        Me.Lay.TabIndex = 1
        Me.Lay.Text = "Lay"
        Me.Lay.UseVisualStyleBackColor = True
        '
        'Back
        '
        Me.Back.AutoSize = True
        Me.Back.Checked = True
        Me.Back.Location = New System.Drawing.Point(6, 19)
        Me.Back.Name = "Back"
        Me.Back.Size = New System.Drawing.Size(50, 17)
        Me.Back.TabIndex = 0
        Me.Back.TabStop = True
        Me.Back.Text = "Back"
        Me.Back.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Liability)
        Me.GroupBox2.Controls.Add(Me.Profit)
        Me.GroupBox2.Location = New System.Drawing.Point(170, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(114, 76)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Profit/liability"
        '
        'Liability
        '
        Me.Liability.AutoSize = True
        Me.Liability.Location = New System.Drawing.Point(6, 42)
        Me.Liability.Name = "Liability"
        Me.Liability.Size = New System.Drawing.Size(59, 17)
        Me.Liability.TabIndex = 1
        Me.Liability.Text = "Liability"
        Me.Liability.UseVisualStyleBackColor = True
        '
        'Profit
        '
        Me.Profit.AutoSize = True
        Me.Profit.Checked = True
        Me.Profit.Location = New System.Drawing.Point(6, 19)
        Me.Profit.Name = "Profit"
        Me.Profit.Size = New System.Drawing.Size(49, 17)
        Me.Profit.TabIndex = 0
        Me.Profit.TabStop = True
        Me.Profit.Text = "Profit"
        Me.Profit.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CheckedListBox1)
        Me.GroupBox3.Location = New System.Drawing.Point(327, 12)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(119, 134)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Bet on"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(85, 126)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Stake"
        '
        'Stake
        '
        Me.Stake.Location = New System.Drawing.Point(126, 126)
        Me.Stake.Name = "Stake"
        Me.Stake.Size = New System.Drawing.Size(64, 20)
        Me.Stake.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 185)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(105, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Seconds before start"
        '
        'SecondsBeforeStart
        '
        Me.SecondsBeforeStart.Location = New System.Drawing.Point(126, 182)
        Me.SecondsBeforeStart.Name = "SecondsBeforeStart"
        Me.SecondsBeforeStart.Size = New System.Drawing.Size(64, 20)
        Me.SecondsBeforeStart.TabIndex = 6
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button1.Location = New System.Drawing.Point(387, 212)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 7
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(269, 212)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 8
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.CheckOnClick = True
        Me.CheckedListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckedListBox1.FormattingEnabled = True
        Me.CheckedListBox1.Items.AddRange(New Object() {"1st Favourite", "2nd Favourite", "3rd Favourite", "4th Favourite", "5th Favourite", "6th Favourite"})
        Me.CheckedListBox1.Location = New System.Drawing.Point(3, 16)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(113, 109)
        Me.CheckedListBox1.TabIndex = 0
        '
        'GreyhoundSystem
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(502, 252)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.SecondsBeforeStart)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Stake)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "GreyhoundSystem"
        Me.Text = "Greyhound System"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Lay As System.Windows.Forms.RadioButton
    Friend WithEvents Back As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Liability As System.Windows.Forms.RadioButton
    Friend WithEvents Profit As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Stake As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SecondsBeforeStart As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
End Class
