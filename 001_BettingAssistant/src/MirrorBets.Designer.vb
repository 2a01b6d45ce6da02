<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MirrorBets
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MirrorBets))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.UserId1 = New System.Windows.Forms.TextBox()
        Me.Password1 = New System.Windows.Forms.TextBox()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.CancelBtn = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.BackPercentage1 = New System.Windows.Forms.NumericUpDown()
        Me.LayPercentage1 = New System.Windows.Forms.NumericUpDown()
        Me.LayPercentage2 = New System.Windows.Forms.NumericUpDown()
        Me.BackPercentage2 = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Password2 = New System.Windows.Forms.TextBox()
        Me.UserId2 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.LayPercentage3 = New System.Windows.Forms.NumericUpDown()
        Me.BackPercentage3 = New System.Windows.Forms.NumericUpDown()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Password3 = New System.Windows.Forms.TextBox()
        Me.UserId3 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.LayPercentage4 = New System.Windows.Forms.NumericUpDown()
        Me.BackPercentage4 = New System.Windows.Forms.NumericUpDown()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Password4 = New System.Windows.Forms.TextBox()
        Me.UserId4 = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.LayPercentage5 = New System.Windows.Forms.NumericUpDown()
        Me.BackPercentage5 = New System.Windows.Forms.NumericUpDown()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Password5 = New System.Windows.Forms.TextBox()
        Me.UserId5 = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.LayPercentage6 = New System.Windows.Forms.NumericUpDown()
        Me.BackPercentage6 = New System.Windows.Forms.NumericUpDown()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Password6 = New System.Windows.Forms.TextBox()
        Me.UserId6 = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        CType(Me.BackPercentage1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayPercentage1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayPercentage2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BackPercentage2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayPercentage3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BackPercentage3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayPercentage4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BackPercentage4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayPercentage5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BackPercentage5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayPercentage6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BackPercentage6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "User id"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Password"
        '
        'UserId1
        '
        Me.UserId1.Location = New System.Drawing.Point(85, 19)
        Me.UserId1.Name = "UserId1"
        Me.UserId1.Size = New System.Drawing.Size(169, 20)
        Me.UserId1.TabIndex = 2
        '
        'Password1
        '
        Me.Password1.Location = New System.Drawing.Point(85, 50)
        Me.Password1.Name = "Password1"
        Me.Password1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Password1.Size = New System.Drawing.Size(169, 20)
        Me.Password1.TabIndex = 3
        '
        'OKButton
        '
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKButton.Location = New System.Drawing.Point(410, 506)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 4
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'CancelBtn
        '
        Me.CancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBtn.Location = New System.Drawing.Point(307, 506)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.Size = New System.Drawing.Size(75, 23)
        Me.CancelBtn.TabIndex = 5
        Me.CancelBtn.Text = "Cancel"
        Me.CancelBtn.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(302, 26)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Back percentage"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(302, 53)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(81, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Lay percentage"
        '
        'BackPercentage1
        '
        Me.BackPercentage1.Location = New System.Drawing.Point(411, 24)
        Me.BackPercentage1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.BackPercentage1.Name = "BackPercentage1"
        Me.BackPercentage1.Size = New System.Drawing.Size(60, 20)
        Me.BackPercentage1.TabIndex = 8
        Me.BackPercentage1.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'LayPercentage1
        '
        Me.LayPercentage1.Location = New System.Drawing.Point(410, 51)
        Me.LayPercentage1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.LayPercentage1.Name = "LayPercentage1"
        Me.LayPercentage1.Size = New System.Drawing.Size(60, 20)
        Me.LayPercentage1.TabIndex = 9
        Me.LayPercentage1.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'LayPercentage2
        '
        Me.LayPercentage2.Location = New System.Drawing.Point(410, 129)
        Me.LayPercentage2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.LayPercentage2.Name = "LayPercentage2"
        Me.LayPercentage2.Size = New System.Drawing.Size(60, 20)
        Me.LayPercentage2.TabIndex = 17
        Me.LayPercentage2.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'BackPercentage2
        '
        Me.BackPercentage2.Location = New System.Drawing.Point(411, 102)
        Me.BackPercentage2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.BackPercentage2.Name = "BackPercentage2"
        Me.BackPercentage2.Size = New System.Drawing.Size(60, 20)
        Me.BackPercentage2.TabIndex = 16
        Me.BackPercentage2.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(302, 131)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(81, 13)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Lay percentage"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(302, 104)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(89, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Back percentage"
        '
        'Password2
        '
        Me.Password2.Location = New System.Drawing.Point(85, 128)
        Me.Password2.Name = "Password2"
        Me.Password2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Password2.Size = New System.Drawing.Size(169, 20)
        Me.Password2.TabIndex = 13
        '
        'UserId2
        '
        Me.UserId2.Location = New System.Drawing.Point(85, 97)
        Me.UserId2.Name = "UserId2"
        Me.UserId2.Size = New System.Drawing.Size(169, 20)
        Me.UserId2.TabIndex = 12
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 131)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 13)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Password"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(13, 100)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 13)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "User id"
        '
        'LayPercentage3
        '
        Me.LayPercentage3.Location = New System.Drawing.Point(410, 215)
        Me.LayPercentage3.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.LayPercentage3.Name = "LayPercentage3"
        Me.LayPercentage3.Size = New System.Drawing.Size(60, 20)
        Me.LayPercentage3.TabIndex = 25
        Me.LayPercentage3.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'BackPercentage3
        '
        Me.BackPercentage3.Location = New System.Drawing.Point(411, 188)
        Me.BackPercentage3.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.BackPercentage3.Name = "BackPercentage3"
        Me.BackPercentage3.Size = New System.Drawing.Size(60, 20)
        Me.BackPercentage3.TabIndex = 24
        Me.BackPercentage3.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(302, 217)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(81, 13)
        Me.Label9.TabIndex = 23
        Me.Label9.Text = "Lay percentage"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(302, 190)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(89, 13)
        Me.Label10.TabIndex = 22
        Me.Label10.Text = "Back percentage"
        '
        'Password3
        '
        Me.Password3.Location = New System.Drawing.Point(85, 214)
        Me.Password3.Name = "Password3"
        Me.Password3.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Password3.Size = New System.Drawing.Size(169, 20)
        Me.Password3.TabIndex = 21
        '
        'UserId3
        '
        Me.UserId3.Location = New System.Drawing.Point(85, 183)
        Me.UserId3.Name = "UserId3"
        Me.UserId3.Size = New System.Drawing.Size(169, 20)
        Me.UserId3.TabIndex = 20
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(12, 217)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(53, 13)
        Me.Label11.TabIndex = 19
        Me.Label11.Text = "Password"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(13, 186)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(40, 13)
        Me.Label12.TabIndex = 18
        Me.Label12.Text = "User id"
        '
        'LayPercentage4
        '
        Me.LayPercentage4.Location = New System.Drawing.Point(410, 299)
        Me.LayPercentage4.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.LayPercentage4.Name = "LayPercentage4"
        Me.LayPercentage4.Size = New System.Drawing.Size(60, 20)
        Me.LayPercentage4.TabIndex = 33
        Me.LayPercentage4.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'BackPercentage4
        '
        Me.BackPercentage4.Location = New System.Drawing.Point(411, 272)
        Me.BackPercentage4.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.BackPercentage4.Name = "BackPercentage4"
        Me.BackPercentage4.Size = New System.Drawing.Size(60, 20)
        Me.BackPercentage4.TabIndex = 32
        Me.BackPercentage4.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(302, 301)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(81, 13)
        Me.Label13.TabIndex = 31
        Me.Label13.Text = "Lay percentage"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(302, 274)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(89, 13)
        Me.Label14.TabIndex = 30
        Me.Label14.Text = "Back percentage"
        '
        'Password4
        '
        Me.Password4.Location = New System.Drawing.Point(85, 298)
        Me.Password4.Name = "Password4"
        Me.Password4.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Password4.Size = New System.Drawing.Size(169, 20)
        Me.Password4.TabIndex = 29
        '
        'UserId4
        '
        Me.UserId4.Location = New System.Drawing.Point(85, 267)
        Me.UserId4.Name = "UserId4"
        Me.UserId4.Size = New System.Drawing.Size(169, 20)
        Me.UserId4.TabIndex = 28
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(12, 301)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(53, 13)
        Me.Label15.TabIndex = 27
        Me.Label15.Text = "Password"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(13, 270)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(40, 13)
        Me.Label16.TabIndex = 26
        Me.Label16.Text = "User id"
        '
        'LayPercentage5
        '
        Me.LayPercentage5.Location = New System.Drawing.Point(410, 377)
        Me.LayPercentage5.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.LayPercentage5.Name = "LayPercentage5"
        Me.LayPercentage5.Size = New System.Drawing.Size(60, 20)
        Me.LayPercentage5.TabIndex = 41
        Me.LayPercentage5.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'BackPercentage5
        '
        Me.BackPercentage5.Location = New System.Drawing.Point(411, 350)
        Me.BackPercentage5.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.BackPercentage5.Name = "BackPercentage5"
        Me.BackPercentage5.Size = New System.Drawing.Size(60, 20)
        Me.BackPercentage5.TabIndex = 40
        Me.BackPercentage5.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(302, 379)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(81, 13)
        Me.Label17.TabIndex = 39
        Me.Label17.Text = "Lay percentage"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(302, 352)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(89, 13)
        Me.Label18.TabIndex = 38
        Me.Label18.Text = "Back percentage"
        '
        'Password5
        '
        Me.Password5.Location = New System.Drawing.Point(85, 376)
        Me.Password5.Name = "Password5"
        Me.Password5.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Password5.Size = New System.Drawing.Size(169, 20)
        Me.Password5.TabIndex = 37
        '
        'UserId5
        '
        Me.UserId5.Location = New System.Drawing.Point(85, 345)
        Me.UserId5.Name = "UserId5"
        Me.UserId5.Size = New System.Drawing.Size(169, 20)
        Me.UserId5.TabIndex = 36
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(12, 379)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(53, 13)
        Me.Label19.TabIndex = 35
        Me.Label19.Text = "Password"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(13, 348)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(40, 13)
        Me.Label20.TabIndex = 34
        Me.Label20.Text = "User id"
        '
        'LayPercentage6
        '
        Me.LayPercentage6.Location = New System.Drawing.Point(410, 452)
        Me.LayPercentage6.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.LayPercentage6.Name = "LayPercentage6"
        Me.LayPercentage6.Size = New System.Drawing.Size(60, 20)
        Me.LayPercentage6.TabIndex = 49
        Me.LayPercentage6.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'BackPercentage6
        '
        Me.BackPercentage6.Location = New System.Drawing.Point(411, 425)
        Me.BackPercentage6.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.BackPercentage6.Name = "BackPercentage6"
        Me.BackPercentage6.Size = New System.Drawing.Size(60, 20)
        Me.BackPercentage6.TabIndex = 48
        Me.BackPercentage6.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(302, 454)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(81, 13)
        Me.Label21.TabIndex = 47
        Me.Label21.Text = "Lay percentage"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(302, 427)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(89, 13)
        Me.Label22.TabIndex = 46
        Me.Label22.Text = "Back percentage"
        '
        'Password6
        '
        Me.Password6.Location = New System.Drawing.Point(85, 451)
        Me.Password6.Name = "Password6"
        Me.Password6.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Password6.Size = New System.Drawing.Size(169, 20)
        Me.Password6.TabIndex = 45
        '
        'UserId6
        '
        Me.UserId6.Location = New System.Drawing.Point(85, 420)
        Me.UserId6.Name = "UserId6"
        Me.UserId6.Size = New System.Drawing.Size(169, 20)
        Me.UserId6.TabIndex = 44
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(12, 454)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(53, 13)
        Me.Label23.TabIndex = 43
        Me.Label23.Text = "Password"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(13, 423)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(40, 13)
        Me.Label24.TabIndex = 42
        Me.Label24.Text = "User id"
        '
        'MirrorBets
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(521, 540)
        Me.Controls.Add(Me.LayPercentage6)
        Me.Controls.Add(Me.BackPercentage6)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Password6)
        Me.Controls.Add(Me.UserId6)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.LayPercentage5)
        Me.Controls.Add(Me.BackPercentage5)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Password5)
        Me.Controls.Add(Me.UserId5)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.LayPercentage4)
        Me.Controls.Add(Me.BackPercentage4)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Password4)
        Me.Controls.Add(Me.UserId4)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.LayPercentage3)
        Me.Controls.Add(Me.BackPercentage3)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Password3)
        Me.Controls.Add(Me.UserId3)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.LayPercentage2)
        Me.Controls.Add(Me.BackPercentage2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Password2)
        Me.Controls.Add(Me.UserId2)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.LayPercentage1)
        Me.Controls.Add(Me.BackPercentage1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CancelBtn)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.Password1)
        Me.Controls.Add(Me.UserId1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "MirrorBets"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Mirror bets"
        CType(Me.BackPercentage1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayPercentage1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayPercentage2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BackPercentage2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayPercentage3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BackPercentage3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayPercentage4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BackPercentage4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayPercentage5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BackPercentage5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayPercentage6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BackPercentage6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents UserId1 As TextBox
    Friend WithEvents Password1 As TextBox
    Friend WithEvents OKButton As Button
    Friend WithEvents CancelBtn As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents BackPercentage1 As NumericUpDown
    Friend WithEvents LayPercentage1 As NumericUpDown
    Friend WithEvents LayPercentage2 As NumericUpDown
    Friend WithEvents BackPercentage2 As NumericUpDown
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Password2 As TextBox
    Friend WithEvents UserId2 As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents LayPercentage3 As NumericUpDown
    Friend WithEvents BackPercentage3 As NumericUpDown
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Password3 As TextBox
    Friend WithEvents UserId3 As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents LayPercentage4 As NumericUpDown
    Friend WithEvents BackPercentage4 As NumericUpDown
    Friend WithEvents Label13 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Password4 As TextBox
    Friend WithEvents UserId4 As TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents LayPercentage5 As NumericUpDown
    Friend WithEvents BackPercentage5 As NumericUpDown
    Friend WithEvents Label17 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents Password5 As TextBox
    Friend WithEvents UserId5 As TextBox
    Friend WithEvents Label19 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents LayPercentage6 As NumericUpDown
    Friend WithEvents BackPercentage6 As NumericUpDown
    Friend WithEvents Label21 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents Password6 As TextBox
    Friend WithEvents UserId6 As TextBox
    Friend WithEvents Label23 As Label
    Friend WithEvents Label24 As Label
End Class
