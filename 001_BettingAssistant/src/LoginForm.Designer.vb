<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoginForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LoginForm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.userId = New System.Windows.Forms.TextBox()
        Me.password = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ProfilesCB = New System.Windows.Forms.ComboBox()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.UseProxyServer = New System.Windows.Forms.CheckBox()
        Me.TwoStepLabel = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ProxyPassword = New System.Windows.Forms.TextBox()
        Me.ProxyUserId = New System.Windows.Forms.TextBox()
        Me.ProxyPort = New System.Windows.Forms.TextBox()
        Me.ProxyServer = New System.Windows.Forms.TextBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.BetdaqServer = New System.Windows.Forms.ComboBox()
        Me.BetdaqServerLabel = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "User name"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Password"
        '
        'userId
        '
        Me.userId.Location = New System.Drawing.Point(96, 16)
        Me.userId.Name = "userId"
        Me.userId.Size = New System.Drawing.Size(168, 20)
        Me.userId.TabIndex = 1
        '
        'password
        '
        Me.password.Location = New System.Drawing.Point(96, 64)
        Me.password.Name = "password"
        Me.password.PasswordChar = "*"c
        Me.password.Size = New System.Drawing.Size(168, 20)
        Me.password.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button1.Location = New System.Drawing.Point(422, 447)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "OK"
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(326, 447)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 5
        Me.Button2.Text = "Cancel"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(19, 148)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(129, 17)
        Me.CheckBox1.TabIndex = 4
        Me.CheckBox1.Text = "Remember user name"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 113)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Profile"
        '
        'ProfilesCB
        '
        Me.ProfilesCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ProfilesCB.FormattingEnabled = True
        Me.ProfilesCB.Location = New System.Drawing.Point(96, 110)
        Me.ProfilesCB.Name = "ProfilesCB"
        Me.ProfilesCB.Size = New System.Drawing.Size(168, 21)
        Me.ProfilesCB.TabIndex = 3
        '
        'UseProxyServer
        '
        Me.UseProxyServer.AutoSize = True
        Me.HelpProvider1.SetHelpString(Me.UseProxyServer, "Tick this option if you access websites through a proxy server.  If in doubt leave this option unticked.")
        Me.UseProxyServer.Location = New System.Drawing.Point(19, 235)
        Me.UseProxyServer.Name = "UseProxyServer"
        Me.HelpProvider1.SetShowHelp(Me.UseProxyServer, True)
        Me.UseProxyServer.Size = New System.Drawing.Size(105, 17)
        Me.UseProxyServer.TabIndex = 5
        Me.UseProxyServer.Text = "Use proxy server"
        Me.UseProxyServer.UseVisualStyleBackColor = True
        '
        'TwoStepLabel
        '
        Me.TwoStepLabel.AutoSize = True
        Me.HelpProvider1.SetHelpString(Me.TwoStepLabel, resources.GetString("TwoStepLabel.HelpString"))
        Me.TwoStepLabel.Location = New System.Drawing.Point(270, 67)
        Me.TwoStepLabel.Name = "TwoStepLabel"
        Me.HelpProvider1.SetShowHelp(Me.TwoStepLabel, True)
        Me.TwoStepLabel.Size = New System.Drawing.Size(218, 13)
        Me.TwoStepLabel.TabIndex = 12
        Me.TwoStepLabel.Text = "(Append code if using 2 Step Authentication)"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ProxyPassword)
        Me.GroupBox1.Controls.Add(Me.ProxyUserId)
        Me.GroupBox1.Controls.Add(Me.ProxyPort)
        Me.GroupBox1.Controls.Add(Me.ProxyServer)
        Me.GroupBox1.Controls.Add(Me.Label54)
        Me.GroupBox1.Controls.Add(Me.Label53)
        Me.GroupBox1.Controls.Add(Me.Label52)
        Me.GroupBox1.Controls.Add(Me.Label51)
        Me.GroupBox1.Location = New System.Drawing.Point(19, 258)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(402, 174)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Proxy Settings"
        '
        'ProxyPassword
        '
        Me.ProxyPassword.Location = New System.Drawing.Point(94, 134)
        Me.ProxyPassword.Name = "ProxyPassword"
        Me.ProxyPassword.PasswordChar = "*"c
        Me.ProxyPassword.Size = New System.Drawing.Size(292, 20)
        Me.ProxyPassword.TabIndex = 15
        Me.ProxyPassword.TabStop = False
        '
        'ProxyUserId
        '
        Me.ProxyUserId.Location = New System.Drawing.Point(94, 97)
        Me.ProxyUserId.Name = "ProxyUserId"
        Me.ProxyUserId.Size = New System.Drawing.Size(292, 20)
        Me.ProxyUserId.TabIndex = 14
        Me.ProxyUserId.TabStop = False
        '
        'ProxyPort
        '
        Me.ProxyPort.Location = New System.Drawing.Point(94, 60)
        Me.ProxyPort.Name = "ProxyPort"
        Me.ProxyPort.Size = New System.Drawing.Size(36, 20)
        Me.ProxyPort.TabIndex = 13
        Me.ProxyPort.TabStop = False
        '
        'ProxyServer
        '
        Me.ProxyServer.Location = New System.Drawing.Point(94, 29)
        Me.ProxyServer.Name = "ProxyServer"
        Me.ProxyServer.Size = New System.Drawing.Size(292, 20)
        Me.ProxyServer.TabIndex = 12
        Me.ProxyServer.TabStop = False
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(9, 137)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(53, 13)
        Me.Label54.TabIndex = 11
        Me.Label54.Text = "Password"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(9, 100)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(41, 13)
        Me.Label53.TabIndex = 10
        Me.Label53.Text = "User Id"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(9, 63)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(26, 13)
        Me.Label52.TabIndex = 9
        Me.Label52.Text = "Port"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(9, 32)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(67, 13)
        Me.Label51.TabIndex = 8
        Me.Label51.Text = "Proxy Server"
        '
        'BetdaqServer
        '
        Me.BetdaqServer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BetdaqServer.FormattingEnabled = True
        Me.BetdaqServer.Items.AddRange(New Object() {".com", ".co.uk", ".com2"})
        Me.BetdaqServer.Location = New System.Drawing.Point(96, 185)
        Me.BetdaqServer.Name = "BetdaqServer"
        Me.BetdaqServer.Size = New System.Drawing.Size(168, 21)
        Me.BetdaqServer.TabIndex = 13
        Me.BetdaqServer.Visible = False
        '
        'BetdaqServerLabel
        '
        Me.BetdaqServerLabel.AutoSize = True
        Me.BetdaqServerLabel.Location = New System.Drawing.Point(16, 188)
        Me.BetdaqServerLabel.Name = "BetdaqServerLabel"
        Me.BetdaqServerLabel.Size = New System.Drawing.Size(38, 13)
        Me.BetdaqServerLabel.TabIndex = 14
        Me.BetdaqServerLabel.Text = "Server"
        Me.BetdaqServerLabel.Visible = False
        '
        'LoginForm
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(522, 497)
        Me.Controls.Add(Me.BetdaqServer)
        Me.Controls.Add(Me.BetdaqServerLabel)
        Me.Controls.Add(Me.TwoStepLabel)
        Me.Controls.Add(Me.UseProxyServer)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ProfilesCB)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.password)
        Me.Controls.Add(Me.userId)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LoginForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Login to Betfair"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents userId As System.Windows.Forms.TextBox
    Friend WithEvents password As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ProfilesCB As System.Windows.Forms.ComboBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ProxyPassword As System.Windows.Forms.TextBox
    Friend WithEvents ProxyUserId As System.Windows.Forms.TextBox
    Friend WithEvents ProxyPort As System.Windows.Forms.TextBox
    Friend WithEvents ProxyServer As System.Windows.Forms.TextBox
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents UseProxyServer As System.Windows.Forms.CheckBox
    Friend WithEvents TwoStepLabel As System.Windows.Forms.Label
    Friend WithEvents BetdaqServer As System.Windows.Forms.ComboBox
    Friend WithEvents BetdaqServerLabel As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
