<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LaySelectionWhenBackMatched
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
        Me.Stake5 = New System.Windows.Forms.TextBox()
        Me.Odds5 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Stake4 = New System.Windows.Forms.TextBox()
        Me.Odds4 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Stake3 = New System.Windows.Forms.TextBox()
        Me.Odds3 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Stake2 = New System.Windows.Forms.TextBox()
        Me.Odds2 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Stake1 = New System.Windows.Forms.TextBox()
        Me.Odds1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Stake5
        '
        Me.Stake5.Location = New System.Drawing.Point(50, 392)
        Me.Stake5.Name = "Stake5"
        Me.Stake5.Size = New System.Drawing.Size(66, 20)
        Me.Stake5.TabIndex = 34
        '
        'Odds5
        '
        Me.Odds5.Location = New System.Drawing.Point(50, 366)
        Me.Odds5.Name = "Odds5"
        Me.Odds5.Size = New System.Drawing.Size(66, 20)
        Me.Odds5.TabIndex = 33
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 395)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(35, 13)
        Me.Label10.TabIndex = 41
        Me.Label10.Text = "Stake"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(12, 369)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(32, 13)
        Me.Label11.TabIndex = 40
        Me.Label11.Text = "Odds"
        '
        'Stake4
        '
        Me.Stake4.Location = New System.Drawing.Point(50, 315)
        Me.Stake4.Name = "Stake4"
        Me.Stake4.Size = New System.Drawing.Size(66, 20)
        Me.Stake4.TabIndex = 32
        '
        'Odds4
        '
        Me.Odds4.Location = New System.Drawing.Point(50, 289)
        Me.Odds4.Name = "Odds4"
        Me.Odds4.Size = New System.Drawing.Size(66, 20)
        Me.Odds4.TabIndex = 30
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 318)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(35, 13)
        Me.Label8.TabIndex = 39
        Me.Label8.Text = "Stake"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 292)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(32, 13)
        Me.Label9.TabIndex = 38
        Me.Label9.Text = "Odds"
        '
        'Stake3
        '
        Me.Stake3.Location = New System.Drawing.Point(50, 236)
        Me.Stake3.Name = "Stake3"
        Me.Stake3.Size = New System.Drawing.Size(66, 20)
        Me.Stake3.TabIndex = 29
        '
        'Odds3
        '
        Me.Odds3.Location = New System.Drawing.Point(50, 210)
        Me.Odds3.Name = "Odds3"
        Me.Odds3.Size = New System.Drawing.Size(66, 20)
        Me.Odds3.TabIndex = 27
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 239)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(35, 13)
        Me.Label6.TabIndex = 36
        Me.Label6.Text = "Stake"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 213)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(32, 13)
        Me.Label7.TabIndex = 35
        Me.Label7.Text = "Odds"
        '
        'Stake2
        '
        Me.Stake2.Location = New System.Drawing.Point(50, 161)
        Me.Stake2.Name = "Stake2"
        Me.Stake2.Size = New System.Drawing.Size(66, 20)
        Me.Stake2.TabIndex = 26
        '
        'Odds2
        '
        Me.Odds2.Location = New System.Drawing.Point(50, 135)
        Me.Odds2.Name = "Odds2"
        Me.Odds2.Size = New System.Drawing.Size(66, 20)
        Me.Odds2.TabIndex = 24
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 164)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 13)
        Me.Label4.TabIndex = 31
        Me.Label4.Text = "Stake"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 138)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 13)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "Odds"
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button1.Location = New System.Drawing.Point(200, 426)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 37
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(263, 44)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "When a back bet is matched the same selection will be layed using the odds and sta" &
    "kes below"
        '
        'Stake1
        '
        Me.Stake1.Location = New System.Drawing.Point(50, 83)
        Me.Stake1.Name = "Stake1"
        Me.Stake1.Size = New System.Drawing.Size(66, 20)
        Me.Stake1.TabIndex = 23
        '
        'Odds1
        '
        Me.Odds1.Location = New System.Drawing.Point(50, 57)
        Me.Odds1.Name = "Odds1"
        Me.Odds1.Size = New System.Drawing.Size(66, 20)
        Me.Odds1.TabIndex = 22
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 86)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 13)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Stake"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 60)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 13)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Odds"
        '
        'LaySelectionWhenBackMatched
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(334, 459)
        Me.Controls.Add(Me.Stake5)
        Me.Controls.Add(Me.Odds5)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Stake4)
        Me.Controls.Add(Me.Odds4)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Stake3)
        Me.Controls.Add(Me.Odds3)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Stake2)
        Me.Controls.Add(Me.Odds2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Stake1)
        Me.Controls.Add(Me.Odds1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "LaySelectionWhenBackMatched"
        Me.Text = "LaySelectionWhenBackMatched"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Stake5 As TextBox
    Friend WithEvents Odds5 As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Stake4 As TextBox
    Friend WithEvents Odds4 As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Stake3 As TextBox
    Friend WithEvents Odds3 As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Stake2 As TextBox
    Friend WithEvents Odds2 As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents Stake1 As TextBox
    Friend WithEvents Odds1 As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
End Class
