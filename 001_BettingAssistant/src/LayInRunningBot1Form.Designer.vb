<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class LayInRunningBot1Form
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BookPerc = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.MaxOdds = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.KillDelay = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Liability = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        CType(Me.BookPerc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaxOdds, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KillDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Liability, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(145, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Trigger if back book exceeds"
        '
        'BookPerc
        '
        Me.BookPerc.Location = New System.Drawing.Point(163, 18)
        Me.BookPerc.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.BookPerc.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.BookPerc.Name = "BookPerc"
        Me.BookPerc.Size = New System.Drawing.Size(44, 20)
        Me.BookPerc.TabIndex = 1
        Me.BookPerc.Value = New Decimal(New Integer() {140, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(213, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(15, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "%"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(101, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Lay at back odds of"
        '
        'MaxOdds
        '
        Me.MaxOdds.DecimalPlaces = 2
        Me.MaxOdds.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.MaxOdds.Location = New System.Drawing.Point(119, 54)
        Me.MaxOdds.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.MaxOdds.Minimum = New Decimal(New Integer() {101, 0, 0, 131072})
        Me.MaxOdds.Name = "MaxOdds"
        Me.MaxOdds.Size = New System.Drawing.Size(55, 20)
        Me.MaxOdds.TabIndex = 4
        Me.MaxOdds.Value = New Decimal(New Integer() {225, 0, 0, 131072})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(180, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(47, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "or below"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 129)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(46, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Fill or kill"
        '
        'KillDelay
        '
        Me.KillDelay.DecimalPlaces = 1
        Me.KillDelay.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.KillDelay.Location = New System.Drawing.Point(64, 127)
        Me.KillDelay.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.KillDelay.Name = "KillDelay"
        Me.KillDelay.Size = New System.Drawing.Size(57, 20)
        Me.KillDelay.TabIndex = 7
        Me.KillDelay.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(127, 129)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(47, 13)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "seconds"
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button1.Location = New System.Drawing.Point(119, 169)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(11, 169)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 10
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 90)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 13)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Liability"
        '
        'Liability
        '
        Me.Liability.DecimalPlaces = 1
        Me.Liability.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.Liability.Location = New System.Drawing.Point(59, 88)
        Me.Liability.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.Liability.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.Liability.Name = "Liability"
        Me.Liability.Size = New System.Drawing.Size(62, 20)
        Me.Liability.TabIndex = 12
        Me.Liability.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(127, 90)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(42, 13)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "pounds"
        '
        'LayInRunningBot1Form
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(256, 205)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Liability)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.KillDelay)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.MaxOdds)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.BookPerc)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LayInRunningBot1Form"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Lay in running bot 1"
        CType(Me.BookPerc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaxOdds, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KillDelay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Liability, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents BookPerc As NumericUpDown
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents MaxOdds As NumericUpDown
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents KillDelay As NumericUpDown
    Friend WithEvents Label6 As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents Label7 As Label
    Friend WithEvents Liability As NumericUpDown
    Friend WithEvents Label8 As Label
End Class
