<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GreyhoundInfo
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
        Me.PostPick = New System.Windows.Forms.Label()
        Me.Dog1 = New System.Windows.Forms.Label()
        Me.Dog2 = New System.Windows.Forms.Label()
        Me.Dog3 = New System.Windows.Forms.Label()
        Me.Dog4 = New System.Windows.Forms.Label()
        Me.Dog5 = New System.Windows.Forms.Label()
        Me.Dog6 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ForecastPrice1 = New System.Windows.Forms.Label()
        Me.ForecastPrice2 = New System.Windows.Forms.Label()
        Me.ForecastPrice3 = New System.Windows.Forms.Label()
        Me.ForecastPrice4 = New System.Windows.Forms.Label()
        Me.ForecastPrice5 = New System.Windows.Forms.Label()
        Me.ForecastPrice6 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Time1 = New System.Windows.Forms.Label()
        Me.Time2 = New System.Windows.Forms.Label()
        Me.Time3 = New System.Windows.Forms.Label()
        Me.Time4 = New System.Windows.Forms.Label()
        Me.Time5 = New System.Windows.Forms.Label()
        Me.Time6 = New System.Windows.Forms.Label()
        Me.Form6 = New System.Windows.Forms.Label()
        Me.Form5 = New System.Windows.Forms.Label()
        Me.Form4 = New System.Windows.Forms.Label()
        Me.Form3 = New System.Windows.Forms.Label()
        Me.Form2 = New System.Windows.Forms.Label()
        Me.Form1 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.MF6 = New System.Windows.Forms.Label()
        Me.MF5 = New System.Windows.Forms.Label()
        Me.MF4 = New System.Windows.Forms.Label()
        Me.MF3 = New System.Windows.Forms.Label()
        Me.MF2 = New System.Windows.Forms.Label()
        Me.MF1 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Rating6 = New System.Windows.Forms.Label()
        Me.Rating5 = New System.Windows.Forms.Label()
        Me.Rating4 = New System.Windows.Forms.Label()
        Me.Rating3 = New System.Windows.Forms.Label()
        Me.Rating2 = New System.Windows.Forms.Label()
        Me.Rating1 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.LoadingLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'PostPick
        '
        Me.PostPick.AutoSize = True
        Me.PostPick.BackColor = System.Drawing.Color.ForestGreen
        Me.PostPick.ForeColor = System.Drawing.Color.White
        Me.PostPick.Location = New System.Drawing.Point(243, 137)
        Me.PostPick.Name = "PostPick"
        Me.PostPick.Size = New System.Drawing.Size(79, 13)
        Me.PostPick.TabIndex = 0
        Me.PostPick.Text = "Post Pick 1-2-3"
        '
        'Dog1
        '
        Me.Dog1.BackColor = System.Drawing.Color.LightGray
        Me.Dog1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Dog1.Location = New System.Drawing.Point(101, 34)
        Me.Dog1.Name = "Dog1"
        Me.Dog1.Size = New System.Drawing.Size(150, 13)
        Me.Dog1.TabIndex = 1
        Me.Dog1.Text = "Dog1"
        '
        'Dog2
        '
        Me.Dog2.BackColor = System.Drawing.Color.LightGray
        Me.Dog2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Dog2.Location = New System.Drawing.Point(101, 49)
        Me.Dog2.Name = "Dog2"
        Me.Dog2.Size = New System.Drawing.Size(150, 13)
        Me.Dog2.TabIndex = 2
        Me.Dog2.Text = "Dog2"
        '
        'Dog3
        '
        Me.Dog3.BackColor = System.Drawing.Color.LightGray
        Me.Dog3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Dog3.Location = New System.Drawing.Point(101, 64)
        Me.Dog3.Name = "Dog3"
        Me.Dog3.Size = New System.Drawing.Size(150, 13)
        Me.Dog3.TabIndex = 3
        Me.Dog3.Text = "Dog3"
        '
        'Dog4
        '
        Me.Dog4.BackColor = System.Drawing.Color.LightGray
        Me.Dog4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Dog4.Location = New System.Drawing.Point(100, 79)
        Me.Dog4.Name = "Dog4"
        Me.Dog4.Size = New System.Drawing.Size(150, 13)
        Me.Dog4.TabIndex = 4
        Me.Dog4.Text = "Dog4"
        '
        'Dog5
        '
        Me.Dog5.BackColor = System.Drawing.Color.LightGray
        Me.Dog5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Dog5.Location = New System.Drawing.Point(100, 94)
        Me.Dog5.Name = "Dog5"
        Me.Dog5.Size = New System.Drawing.Size(150, 13)
        Me.Dog5.TabIndex = 5
        Me.Dog5.Text = "Dog5"
        '
        'Dog6
        '
        Me.Dog6.BackColor = System.Drawing.Color.LightGray
        Me.Dog6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Dog6.Location = New System.Drawing.Point(100, 109)
        Me.Dog6.Name = "Dog6"
        Me.Dog6.Size = New System.Drawing.Size(150, 13)
        Me.Dog6.TabIndex = 6
        Me.Dog6.Text = "Dog6"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(257, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(23, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "SP"
        '
        'ForecastPrice1
        '
        Me.ForecastPrice1.BackColor = System.Drawing.Color.LightGray
        Me.ForecastPrice1.Location = New System.Drawing.Point(257, 34)
        Me.ForecastPrice1.Name = "ForecastPrice1"
        Me.ForecastPrice1.Size = New System.Drawing.Size(50, 13)
        Me.ForecastPrice1.TabIndex = 8
        Me.ForecastPrice1.Text = "price1"
        '
        'ForecastPrice2
        '
        Me.ForecastPrice2.BackColor = System.Drawing.Color.LightGray
        Me.ForecastPrice2.Location = New System.Drawing.Point(257, 49)
        Me.ForecastPrice2.Name = "ForecastPrice2"
        Me.ForecastPrice2.Size = New System.Drawing.Size(50, 13)
        Me.ForecastPrice2.TabIndex = 9
        Me.ForecastPrice2.Text = "price2"
        '
        'ForecastPrice3
        '
        Me.ForecastPrice3.BackColor = System.Drawing.Color.LightGray
        Me.ForecastPrice3.Location = New System.Drawing.Point(257, 64)
        Me.ForecastPrice3.Name = "ForecastPrice3"
        Me.ForecastPrice3.Size = New System.Drawing.Size(50, 13)
        Me.ForecastPrice3.TabIndex = 10
        Me.ForecastPrice3.Text = "price3"
        '
        'ForecastPrice4
        '
        Me.ForecastPrice4.BackColor = System.Drawing.Color.LightGray
        Me.ForecastPrice4.Location = New System.Drawing.Point(256, 79)
        Me.ForecastPrice4.Name = "ForecastPrice4"
        Me.ForecastPrice4.Size = New System.Drawing.Size(50, 13)
        Me.ForecastPrice4.TabIndex = 11
        Me.ForecastPrice4.Text = "price4"
        '
        'ForecastPrice5
        '
        Me.ForecastPrice5.BackColor = System.Drawing.Color.LightGray
        Me.ForecastPrice5.Location = New System.Drawing.Point(256, 94)
        Me.ForecastPrice5.Name = "ForecastPrice5"
        Me.ForecastPrice5.Size = New System.Drawing.Size(50, 13)
        Me.ForecastPrice5.TabIndex = 12
        Me.ForecastPrice5.Text = "price5"
        '
        'ForecastPrice6
        '
        Me.ForecastPrice6.BackColor = System.Drawing.Color.LightGray
        Me.ForecastPrice6.Location = New System.Drawing.Point(256, 109)
        Me.ForecastPrice6.Name = "ForecastPrice6"
        Me.ForecastPrice6.Size = New System.Drawing.Size(50, 13)
        Me.ForecastPrice6.TabIndex = 13
        Me.ForecastPrice6.Text = "price6"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(317, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Best"
        '
        'Time1
        '
        Me.Time1.BackColor = System.Drawing.Color.LightGray
        Me.Time1.Location = New System.Drawing.Point(317, 34)
        Me.Time1.Name = "Time1"
        Me.Time1.Size = New System.Drawing.Size(50, 13)
        Me.Time1.TabIndex = 15
        Me.Time1.Text = "Time1"
        '
        'Time2
        '
        Me.Time2.BackColor = System.Drawing.Color.LightGray
        Me.Time2.Location = New System.Drawing.Point(317, 49)
        Me.Time2.Name = "Time2"
        Me.Time2.Size = New System.Drawing.Size(50, 13)
        Me.Time2.TabIndex = 16
        Me.Time2.Text = "Time2"
        '
        'Time3
        '
        Me.Time3.BackColor = System.Drawing.Color.LightGray
        Me.Time3.Location = New System.Drawing.Point(317, 64)
        Me.Time3.Name = "Time3"
        Me.Time3.Size = New System.Drawing.Size(50, 13)
        Me.Time3.TabIndex = 17
        Me.Time3.Text = "Time3"
        '
        'Time4
        '
        Me.Time4.BackColor = System.Drawing.Color.LightGray
        Me.Time4.Location = New System.Drawing.Point(316, 79)
        Me.Time4.Name = "Time4"
        Me.Time4.Size = New System.Drawing.Size(50, 13)
        Me.Time4.TabIndex = 18
        Me.Time4.Text = "Time4"
        '
        'Time5
        '
        Me.Time5.BackColor = System.Drawing.Color.LightGray
        Me.Time5.Location = New System.Drawing.Point(316, 94)
        Me.Time5.Name = "Time5"
        Me.Time5.Size = New System.Drawing.Size(50, 13)
        Me.Time5.TabIndex = 19
        Me.Time5.Text = "Time5"
        '
        'Time6
        '
        Me.Time6.BackColor = System.Drawing.Color.LightGray
        Me.Time6.Location = New System.Drawing.Point(316, 109)
        Me.Time6.Name = "Time6"
        Me.Time6.Size = New System.Drawing.Size(50, 13)
        Me.Time6.TabIndex = 20
        Me.Time6.Text = "Time6"
        '
        'Form6
        '
        Me.Form6.BackColor = System.Drawing.Color.LightGray
        Me.Form6.ForeColor = System.Drawing.Color.Green
        Me.Form6.Location = New System.Drawing.Point(3, 109)
        Me.Form6.Name = "Form6"
        Me.Form6.Size = New System.Drawing.Size(60, 13)
        Me.Form6.TabIndex = 27
        Me.Form6.Text = "00000"
        '
        'Form5
        '
        Me.Form5.BackColor = System.Drawing.Color.LightGray
        Me.Form5.ForeColor = System.Drawing.Color.Green
        Me.Form5.Location = New System.Drawing.Point(3, 94)
        Me.Form5.Name = "Form5"
        Me.Form5.Size = New System.Drawing.Size(60, 13)
        Me.Form5.TabIndex = 26
        Me.Form5.Text = "00000"
        '
        'Form4
        '
        Me.Form4.BackColor = System.Drawing.Color.LightGray
        Me.Form4.ForeColor = System.Drawing.Color.Green
        Me.Form4.Location = New System.Drawing.Point(3, 79)
        Me.Form4.Name = "Form4"
        Me.Form4.Size = New System.Drawing.Size(60, 13)
        Me.Form4.TabIndex = 25
        Me.Form4.Text = "00000"
        '
        'Form3
        '
        Me.Form3.BackColor = System.Drawing.Color.LightGray
        Me.Form3.ForeColor = System.Drawing.Color.Green
        Me.Form3.Location = New System.Drawing.Point(3, 64)
        Me.Form3.Name = "Form3"
        Me.Form3.Size = New System.Drawing.Size(60, 13)
        Me.Form3.TabIndex = 24
        Me.Form3.Text = "00000"
        '
        'Form2
        '
        Me.Form2.BackColor = System.Drawing.Color.LightGray
        Me.Form2.ForeColor = System.Drawing.Color.Green
        Me.Form2.Location = New System.Drawing.Point(3, 49)
        Me.Form2.Name = "Form2"
        Me.Form2.Size = New System.Drawing.Size(60, 13)
        Me.Form2.TabIndex = 23
        Me.Form2.Text = "00000"
        '
        'Form1
        '
        Me.Form1.BackColor = System.Drawing.Color.LightGray
        Me.Form1.ForeColor = System.Drawing.Color.Green
        Me.Form1.Location = New System.Drawing.Point(3, 34)
        Me.Form1.Name = "Form1"
        Me.Form1.Size = New System.Drawing.Size(60, 13)
        Me.Form1.TabIndex = 22
        Me.Form1.Text = "00000"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(3, 19)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(34, 13)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "Form"
        '
        'MF6
        '
        Me.MF6.BackColor = System.Drawing.Color.LightGray
        Me.MF6.Location = New System.Drawing.Point(70, 109)
        Me.MF6.Name = "MF6"
        Me.MF6.Size = New System.Drawing.Size(23, 13)
        Me.MF6.TabIndex = 34
        Me.MF6.Text = "0"
        '
        'MF5
        '
        Me.MF5.BackColor = System.Drawing.Color.LightGray
        Me.MF5.Location = New System.Drawing.Point(70, 94)
        Me.MF5.Name = "MF5"
        Me.MF5.Size = New System.Drawing.Size(23, 13)
        Me.MF5.TabIndex = 33
        Me.MF5.Text = "0"
        '
        'MF4
        '
        Me.MF4.BackColor = System.Drawing.Color.LightGray
        Me.MF4.Location = New System.Drawing.Point(70, 79)
        Me.MF4.Name = "MF4"
        Me.MF4.Size = New System.Drawing.Size(23, 13)
        Me.MF4.TabIndex = 32
        Me.MF4.Text = "0"
        '
        'MF3
        '
        Me.MF3.BackColor = System.Drawing.Color.LightGray
        Me.MF3.Location = New System.Drawing.Point(71, 64)
        Me.MF3.Name = "MF3"
        Me.MF3.Size = New System.Drawing.Size(23, 13)
        Me.MF3.TabIndex = 31
        Me.MF3.Text = "0"
        '
        'MF2
        '
        Me.MF2.BackColor = System.Drawing.Color.LightGray
        Me.MF2.Location = New System.Drawing.Point(71, 49)
        Me.MF2.Name = "MF2"
        Me.MF2.Size = New System.Drawing.Size(23, 13)
        Me.MF2.TabIndex = 30
        Me.MF2.Text = "0"
        '
        'MF1
        '
        Me.MF1.BackColor = System.Drawing.Color.LightGray
        Me.MF1.Location = New System.Drawing.Point(71, 34)
        Me.MF1.Name = "MF1"
        Me.MF1.Size = New System.Drawing.Size(23, 13)
        Me.MF1.TabIndex = 29
        Me.MF1.Text = "0"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(71, 19)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(24, 13)
        Me.Label10.TabIndex = 28
        Me.Label10.Text = "MF"
        '
        'Rating6
        '
        Me.Rating6.BackColor = System.Drawing.Color.LightGray
        Me.Rating6.Location = New System.Drawing.Point(373, 109)
        Me.Rating6.Name = "Rating6"
        Me.Rating6.Size = New System.Drawing.Size(60, 13)
        Me.Rating6.TabIndex = 41
        Me.Rating6.Text = "0"
        '
        'Rating5
        '
        Me.Rating5.BackColor = System.Drawing.Color.LightGray
        Me.Rating5.Location = New System.Drawing.Point(373, 94)
        Me.Rating5.Name = "Rating5"
        Me.Rating5.Size = New System.Drawing.Size(60, 13)
        Me.Rating5.TabIndex = 40
        Me.Rating5.Text = "0"
        '
        'Rating4
        '
        Me.Rating4.BackColor = System.Drawing.Color.LightGray
        Me.Rating4.Location = New System.Drawing.Point(373, 79)
        Me.Rating4.Name = "Rating4"
        Me.Rating4.Size = New System.Drawing.Size(60, 13)
        Me.Rating4.TabIndex = 39
        Me.Rating4.Text = "0"
        '
        'Rating3
        '
        Me.Rating3.BackColor = System.Drawing.Color.LightGray
        Me.Rating3.Location = New System.Drawing.Point(374, 64)
        Me.Rating3.Name = "Rating3"
        Me.Rating3.Size = New System.Drawing.Size(60, 13)
        Me.Rating3.TabIndex = 38
        Me.Rating3.Text = "0"
        '
        'Rating2
        '
        Me.Rating2.BackColor = System.Drawing.Color.LightGray
        Me.Rating2.Location = New System.Drawing.Point(374, 49)
        Me.Rating2.Name = "Rating2"
        Me.Rating2.Size = New System.Drawing.Size(60, 13)
        Me.Rating2.TabIndex = 37
        Me.Rating2.Text = "0"
        '
        'Rating1
        '
        Me.Rating1.BackColor = System.Drawing.Color.LightGray
        Me.Rating1.Location = New System.Drawing.Point(374, 34)
        Me.Rating1.Name = "Rating1"
        Me.Rating1.Size = New System.Drawing.Size(60, 13)
        Me.Rating1.TabIndex = 36
        Me.Rating1.Text = "0"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(374, 19)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(26, 13)
        Me.Label11.TabIndex = 35
        Me.Label11.Text = "MR"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(100, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 13)
        Me.Label3.TabIndex = 119
        Me.Label3.Text = "Greyhound"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(4, 138)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(59, 56)
        Me.Button2.TabIndex = 230
        Me.Button2.Text = "Show OC Web Page"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'LoadingLabel
        '
        Me.LoadingLabel.AutoSize = True
        Me.LoadingLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LoadingLabel.ForeColor = System.Drawing.Color.Red
        Me.LoadingLabel.Location = New System.Drawing.Point(344, 127)
        Me.LoadingLabel.Name = "LoadingLabel"
        Me.LoadingLabel.Size = New System.Drawing.Size(89, 26)
        Me.LoadingLabel.TabIndex = 239
        Me.LoadingLabel.Text = "Loading"
        Me.LoadingLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GreyhoundInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.LoadingLabel)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Rating6)
        Me.Controls.Add(Me.Rating5)
        Me.Controls.Add(Me.Rating4)
        Me.Controls.Add(Me.Rating3)
        Me.Controls.Add(Me.Rating2)
        Me.Controls.Add(Me.Rating1)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.MF6)
        Me.Controls.Add(Me.MF5)
        Me.Controls.Add(Me.MF4)
        Me.Controls.Add(Me.MF3)
        Me.Controls.Add(Me.MF2)
        Me.Controls.Add(Me.MF1)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Form6)
        Me.Controls.Add(Me.Form5)
        Me.Controls.Add(Me.Form4)
        Me.Controls.Add(Me.Form3)
        Me.Controls.Add(Me.Form2)
        Me.Controls.Add(Me.Form1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Time6)
        Me.Controls.Add(Me.Time5)
        Me.Controls.Add(Me.Time4)
        Me.Controls.Add(Me.Time3)
        Me.Controls.Add(Me.Time2)
        Me.Controls.Add(Me.Time1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ForecastPrice6)
        Me.Controls.Add(Me.ForecastPrice5)
        Me.Controls.Add(Me.ForecastPrice4)
        Me.Controls.Add(Me.ForecastPrice3)
        Me.Controls.Add(Me.ForecastPrice2)
        Me.Controls.Add(Me.ForecastPrice1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Dog6)
        Me.Controls.Add(Me.Dog5)
        Me.Controls.Add(Me.Dog4)
        Me.Controls.Add(Me.Dog3)
        Me.Controls.Add(Me.Dog2)
        Me.Controls.Add(Me.Dog1)
        Me.Controls.Add(Me.PostPick)
        Me.Name = "GreyhoundInfo"
        Me.Size = New System.Drawing.Size(468, 203)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PostPick As System.Windows.Forms.Label
    Friend WithEvents Dog1 As System.Windows.Forms.Label
    Friend WithEvents Dog2 As System.Windows.Forms.Label
    Friend WithEvents Dog3 As System.Windows.Forms.Label
    Friend WithEvents Dog4 As System.Windows.Forms.Label
    Friend WithEvents Dog5 As System.Windows.Forms.Label
    Friend WithEvents Dog6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ForecastPrice1 As System.Windows.Forms.Label
    Friend WithEvents ForecastPrice2 As System.Windows.Forms.Label
    Friend WithEvents ForecastPrice3 As System.Windows.Forms.Label
    Friend WithEvents ForecastPrice4 As System.Windows.Forms.Label
    Friend WithEvents ForecastPrice5 As System.Windows.Forms.Label
    Friend WithEvents ForecastPrice6 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Time1 As System.Windows.Forms.Label
    Friend WithEvents Time2 As System.Windows.Forms.Label
    Friend WithEvents Time3 As System.Windows.Forms.Label
    Friend WithEvents Time4 As System.Windows.Forms.Label
    Friend WithEvents Time5 As System.Windows.Forms.Label
    Friend WithEvents Time6 As System.Windows.Forms.Label
    Friend WithEvents Form6 As System.Windows.Forms.Label
    Friend WithEvents Form5 As System.Windows.Forms.Label
    Friend WithEvents Form4 As System.Windows.Forms.Label
    Friend WithEvents Form3 As System.Windows.Forms.Label
    Friend WithEvents Form2 As System.Windows.Forms.Label
    Friend WithEvents Form1 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents MF6 As System.Windows.Forms.Label
    Friend WithEvents MF5 As System.Windows.Forms.Label
    Friend WithEvents MF4 As System.Windows.Forms.Label
    Friend WithEvents MF3 As System.Windows.Forms.Label
    Friend WithEvents MF2 As System.Windows.Forms.Label
    Friend WithEvents MF1 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Rating6 As System.Windows.Forms.Label
    Friend WithEvents Rating5 As System.Windows.Forms.Label
    Friend WithEvents Rating4 As System.Windows.Forms.Label
    Friend WithEvents Rating3 As System.Windows.Forms.Label
    Friend WithEvents Rating2 As System.Windows.Forms.Label
    Friend WithEvents Rating1 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents LoadingLabel As System.Windows.Forms.Label

End Class
