<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColorPrefs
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ColorPrefs))
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
    Me.Button1 = New System.Windows.Forms.Button()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.Button2 = New System.Windows.Forms.Button()
    Me.Label8 = New System.Windows.Forms.Label()
    Me.Label9 = New System.Windows.Forms.Label()
    Me.Label11 = New System.Windows.Forms.Label()
    Me.Label12 = New System.Windows.Forms.Label()
    Me.LadderPrices = New System.Windows.Forms.Label()
    Me.Label13 = New System.Windows.Forms.Label()
    Me.LadderGridColor = New System.Windows.Forms.Label()
    Me.Label14 = New System.Windows.Forms.Label()
    Me.SuspendLayout()
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(17, 130)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(50, 13)
    Me.Label1.TabIndex = 0
    Me.Label1.Text = "Lay odds"
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(17, 68)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(58, 13)
    Me.Label2.TabIndex = 1
    Me.Label2.Text = "Back odds"
    '
    'Label3
    '
    Me.Label3.BackColor = System.Drawing.Color.LightBlue
    Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.Label3.Location = New System.Drawing.Point(132, 55)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(67, 39)
    Me.Label3.TabIndex = 2
    '
    'Label4
    '
    Me.Label4.BackColor = System.Drawing.Color.LightPink
    Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.Label4.Location = New System.Drawing.Point(132, 119)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(67, 39)
    Me.Label4.TabIndex = 3
    '
    'Button1
    '
    Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.Button1.Location = New System.Drawing.Point(404, 404)
    Me.Button1.Name = "Button1"
    Me.Button1.Size = New System.Drawing.Size(75, 23)
    Me.Button1.TabIndex = 4
    Me.Button1.Text = "Close"
    Me.Button1.UseVisualStyleBackColor = True
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.Location = New System.Drawing.Point(17, 196)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(80, 13)
    Me.Label5.TabIndex = 5
    Me.Label5.Text = "Selection name"
    '
    'Label6
    '
    Me.Label6.BackColor = System.Drawing.Color.DarkBlue
    Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.Label6.ForeColor = System.Drawing.Color.Yellow
    Me.Label6.Location = New System.Drawing.Point(132, 184)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(67, 39)
    Me.Label6.TabIndex = 6
    Me.Label6.Text = "Sample"
    Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Label7
    '
    Me.Label7.AutoSize = True
    Me.Label7.Location = New System.Drawing.Point(17, 21)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(321, 13)
    Me.Label7.TabIndex = 7
    Me.Label7.Text = "Left click to change back color and right click to change fore color"
    '
    'Button2
    '
    Me.Button2.Location = New System.Drawing.Point(32, 404)
    Me.Button2.Name = "Button2"
    Me.Button2.Size = New System.Drawing.Size(107, 23)
    Me.Button2.TabIndex = 8
    Me.Button2.Text = "Default settings"
    Me.Button2.UseVisualStyleBackColor = True
    '
    'Label8
    '
    Me.Label8.BackColor = System.Drawing.Color.Khaki
    Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.Label8.Location = New System.Drawing.Point(132, 249)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(67, 39)
    Me.Label8.TabIndex = 10
    '
    'Label9
    '
    Me.Label9.AutoSize = True
    Me.Label9.Location = New System.Drawing.Point(17, 260)
    Me.Label9.Name = "Label9"
    Me.Label9.Size = New System.Drawing.Size(103, 13)
    Me.Label9.TabIndex = 9
    Me.Label9.Text = "Options background"
    '
    'Label11
    '
    Me.Label11.BackColor = System.Drawing.Color.Green
    Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.Label11.ForeColor = System.Drawing.Color.White
    Me.Label11.Location = New System.Drawing.Point(132, 319)
    Me.Label11.Name = "Label11"
    Me.Label11.Size = New System.Drawing.Size(67, 39)
    Me.Label11.TabIndex = 12
    Me.Label11.Text = "Sample"
    Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Label12
    '
    Me.Label12.AutoSize = True
    Me.Label12.Location = New System.Drawing.Point(17, 331)
    Me.Label12.Name = "Label12"
    Me.Label12.Size = New System.Drawing.Size(114, 13)
    Me.Label12.TabIndex = 11
    Me.Label12.Text = "In running tab highlight"
    '
    'LadderPrices
    '
    Me.LadderPrices.BackColor = System.Drawing.Color.Blue
    Me.LadderPrices.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.LadderPrices.ForeColor = System.Drawing.Color.White
    Me.LadderPrices.Location = New System.Drawing.Point(412, 55)
    Me.LadderPrices.Name = "LadderPrices"
    Me.LadderPrices.Size = New System.Drawing.Size(67, 39)
    Me.LadderPrices.TabIndex = 14
    Me.LadderPrices.Text = "Sample"
    Me.LadderPrices.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Label13
    '
    Me.Label13.AutoSize = True
    Me.Label13.Location = New System.Drawing.Point(297, 67)
    Me.Label13.Name = "Label13"
    Me.Label13.Size = New System.Drawing.Size(72, 13)
    Me.Label13.TabIndex = 13
    Me.Label13.Text = "Ladder Prices"
    '
    'LadderGridColor
    '
    Me.LadderGridColor.BackColor = System.Drawing.Color.Black
    Me.LadderGridColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.LadderGridColor.ForeColor = System.Drawing.Color.White
    Me.LadderGridColor.Location = New System.Drawing.Point(412, 119)
    Me.LadderGridColor.Name = "LadderGridColor"
    Me.LadderGridColor.Size = New System.Drawing.Size(67, 39)
    Me.LadderGridColor.TabIndex = 16
    Me.LadderGridColor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Label14
    '
    Me.Label14.AutoSize = True
    Me.Label14.Location = New System.Drawing.Point(297, 131)
    Me.Label14.Name = "Label14"
    Me.Label14.Size = New System.Drawing.Size(90, 13)
    Me.Label14.TabIndex = 15
    Me.Label14.Text = "Ladder Grid Lines"
    '
    'ColorPrefs
    '
    Me.AcceptButton = Me.Button1
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(496, 458)
    Me.ControlBox = False
    Me.Controls.Add(Me.LadderGridColor)
    Me.Controls.Add(Me.Label14)
    Me.Controls.Add(Me.LadderPrices)
    Me.Controls.Add(Me.Label13)
    Me.Controls.Add(Me.Label11)
    Me.Controls.Add(Me.Label12)
    Me.Controls.Add(Me.Label8)
    Me.Controls.Add(Me.Label9)
    Me.Controls.Add(Me.Button2)
    Me.Controls.Add(Me.Label7)
    Me.Controls.Add(Me.Label6)
    Me.Controls.Add(Me.Label5)
    Me.Controls.Add(Me.Button1)
    Me.Controls.Add(Me.Label4)
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.Label1)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Name = "ColorPrefs"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Color preferences"
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
  Friend WithEvents Button1 As System.Windows.Forms.Button
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents Button2 As System.Windows.Forms.Button
  Friend WithEvents Label8 As System.Windows.Forms.Label
  Friend WithEvents Label9 As System.Windows.Forms.Label
  Friend WithEvents Label11 As System.Windows.Forms.Label
  Friend WithEvents Label12 As System.Windows.Forms.Label
  Friend WithEvents LadderPrices As System.Windows.Forms.Label
  Friend WithEvents Label13 As System.Windows.Forms.Label
  Friend WithEvents LadderGridColor As System.Windows.Forms.Label
  Friend WithEvents Label14 As System.Windows.Forms.Label
End Class
