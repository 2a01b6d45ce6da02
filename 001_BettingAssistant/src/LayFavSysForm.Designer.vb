<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LayFavSysForm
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.Stake = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Liability = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.SecondsBeforeStart = New System.Windows.Forms.NumericUpDown
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.LayRandom = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.LayRandomMaxOdds = New System.Windows.Forms.TextBox
        CType(Me.SecondsBeforeStart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 159)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Stake"
        '
        'Stake
        '
        Me.Stake.Location = New System.Drawing.Point(65, 156)
        Me.Stake.Name = "Stake"
        Me.Stake.Size = New System.Drawing.Size(69, 20)
        Me.Stake.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 196)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Liability"
        '
        'Liability
        '
        Me.Liability.Location = New System.Drawing.Point(65, 193)
        Me.Liability.Name = "Liability"
        Me.Liability.Size = New System.Drawing.Size(69, 20)
        Me.Liability.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(105, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Seconds before start"
        '
        'SecondsBeforeStart
        '
        Me.SecondsBeforeStart.Location = New System.Drawing.Point(126, 21)
        Me.SecondsBeforeStart.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.SecondsBeforeStart.Name = "SecondsBeforeStart"
        Me.SecondsBeforeStart.Size = New System.Drawing.Size(66, 20)
        Me.SecondsBeforeStart.TabIndex = 5
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button1.Location = New System.Drawing.Point(220, 191)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(220, 154)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 7
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LayRandomMaxOdds)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.LayRandom)
        Me.GroupBox1.Location = New System.Drawing.Point(21, 50)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(200, 67)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Random betting"
        '
        'LayRandom
        '
        Me.LayRandom.AutoSize = True
        Me.LayRandom.Location = New System.Drawing.Point(9, 19)
        Me.LayRandom.Name = "LayRandom"
        Me.LayRandom.Size = New System.Drawing.Size(126, 17)
        Me.LayRandom.TabIndex = 0
        Me.LayRandom.Text = "Lay random selection"
        Me.LayRandom.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 39)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Max odds"
        '
        'LayRandomMaxOdds
        '
        Me.LayRandomMaxOdds.Location = New System.Drawing.Point(65, 36)
        Me.LayRandomMaxOdds.Name = "LayRandomMaxOdds"
        Me.LayRandomMaxOdds.Size = New System.Drawing.Size(67, 20)
        Me.LayRandomMaxOdds.TabIndex = 2
        '
        'LayFavSysForm
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(309, 247)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.SecondsBeforeStart)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Liability)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Stake)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LayFavSysForm"
        Me.Text = "Lay Favourite System"
        CType(Me.SecondsBeforeStart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Stake As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Liability As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents SecondsBeforeStart As System.Windows.Forms.NumericUpDown
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LayRandomMaxOdds As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LayRandom As System.Windows.Forms.CheckBox
End Class
