<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Register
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Register))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CountryCombo = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.CustomerNumber = New System.Windows.Forms.TextBox()
        Me.FirstName = New System.Windows.Forms.TextBox()
        Me.LastName = New System.Windows.Forms.TextBox()
        Me.EmailAddress = New System.Windows.Forms.TextBox()
        Me.ConfirmEmailAddress = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.PromoCode = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(27, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Customer Number"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(27, 70)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "First Name"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(27, 105)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(58, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Last Name"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(28, 144)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(73, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Email Address"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(27, 184)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(111, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Confirm Email Address"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(28, 229)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(43, 13)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Country"
        '
        'CountryCombo
        '
        Me.CountryCombo.FormattingEnabled = True
        Me.CountryCombo.Location = New System.Drawing.Point(162, 229)
        Me.CountryCombo.Name = "CountryCombo"
        Me.CountryCombo.Size = New System.Drawing.Size(273, 21)
        Me.CountryCombo.TabIndex = 4
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(395, 333)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 7
        Me.Button1.Text = "Register"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'CustomerNumber
        '
        Me.CustomerNumber.Location = New System.Drawing.Point(162, 29)
        Me.CustomerNumber.Name = "CustomerNumber"
        Me.CustomerNumber.ReadOnly = True
        Me.CustomerNumber.Size = New System.Drawing.Size(273, 20)
        Me.CustomerNumber.TabIndex = 8
        Me.CustomerNumber.TabStop = False
        '
        'FirstName
        '
        Me.FirstName.Location = New System.Drawing.Point(162, 70)
        Me.FirstName.Name = "FirstName"
        Me.FirstName.Size = New System.Drawing.Size(273, 20)
        Me.FirstName.TabIndex = 0
        '
        'LastName
        '
        Me.LastName.Location = New System.Drawing.Point(162, 105)
        Me.LastName.Name = "LastName"
        Me.LastName.Size = New System.Drawing.Size(273, 20)
        Me.LastName.TabIndex = 1
        '
        'EmailAddress
        '
        Me.EmailAddress.Location = New System.Drawing.Point(162, 144)
        Me.EmailAddress.Name = "EmailAddress"
        Me.EmailAddress.Size = New System.Drawing.Size(273, 20)
        Me.EmailAddress.TabIndex = 2
        '
        'ConfirmEmailAddress
        '
        Me.ConfirmEmailAddress.Location = New System.Drawing.Point(162, 181)
        Me.ConfirmEmailAddress.Name = "ConfirmEmailAddress"
        Me.ConfirmEmailAddress.Size = New System.Drawing.Size(273, 20)
        Me.ConfirmEmailAddress.TabIndex = 3
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(27, 275)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(82, 13)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Promotion Code"
        '
        'PromoCode
        '
        Me.PromoCode.Location = New System.Drawing.Point(162, 272)
        Me.PromoCode.Name = "PromoCode"
        Me.PromoCode.Size = New System.Drawing.Size(273, 20)
        Me.PromoCode.TabIndex = 10
        '
        'Register
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(509, 377)
        Me.Controls.Add(Me.PromoCode)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.ConfirmEmailAddress)
        Me.Controls.Add(Me.EmailAddress)
        Me.Controls.Add(Me.LastName)
        Me.Controls.Add(Me.FirstName)
        Me.Controls.Add(Me.CustomerNumber)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.CountryCombo)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Register"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Registration"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CountryCombo As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents CustomerNumber As System.Windows.Forms.TextBox
    Friend WithEvents FirstName As System.Windows.Forms.TextBox
    Friend WithEvents LastName As System.Windows.Forms.TextBox
    Friend WithEvents EmailAddress As System.Windows.Forms.TextBox
    Friend WithEvents ConfirmEmailAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PromoCode As System.Windows.Forms.TextBox
End Class
