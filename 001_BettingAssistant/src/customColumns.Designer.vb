<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomColumns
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CustomColumns))
        Me.Button2 = New System.Windows.Forms.Button()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ColumnNr = New System.Windows.Forms.NumericUpDown()
        Me.Verify1 = New System.Windows.Forms.CheckBox()
        Me.Color1 = New System.Windows.Forms.Button()
        Me.Enabled1 = New System.Windows.Forms.CheckBox()
        Me.FillKillEnable1 = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.FillKill1 = New System.Windows.Forms.NumericUpDown()
        Me.Lay1 = New System.Windows.Forms.RadioButton()
        Me.Back1 = New System.Windows.Forms.RadioButton()
        Me.Odds1 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Stake1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TickOffsetPerc1 = New System.Windows.Forms.CheckBox()
        Me.OffsetOdds1 = New System.Windows.Forms.ComboBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.OddsRadio1 = New System.Windows.Forms.RadioButton()
        Me.TickOffsetRadio1 = New System.Windows.Forms.RadioButton()
        Me.AutoLevel1 = New System.Windows.Forms.CheckBox()
        Me.TickOffset1 = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.StopLossPerc1 = New System.Windows.Forms.CheckBox()
        Me.StopLossOdds1 = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.StopLossOddsRadio1 = New System.Windows.Forms.RadioButton()
        Me.StopLossRadio1 = New System.Windows.Forms.RadioButton()
        Me.SLAutoLevel1 = New System.Windows.Forms.CheckBox()
        Me.StopLossOffset1 = New System.Windows.Forms.NumericUpDown()
        Me.Sliding1 = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ColumnHeader1 = New System.Windows.Forms.TextBox()
        Me.LayLiability = New System.Windows.Forms.CheckBox()
        Me.UseAllLiability = New System.Windows.Forms.CheckBox()
        Me.LayFieldLabel = New System.Windows.Forms.Label()
        Me.LayFieldOdds = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.OffsetOpposing = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.MasterColumnNr = New System.Windows.Forms.NumericUpDown()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.OffsetOddsByTicks = New Betting_Assistant.myNumericUpdown()
        Me.LevelProfitRB = New System.Windows.Forms.RadioButton()
        CType(Me.ColumnNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FillKill1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.TickOffset1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.StopLossOffset1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MasterColumnNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OffsetOddsByTicks, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(460, 503)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 10
        Me.Button2.Text = "OK"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(121, 20)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Column number"
        '
        'ColumnNr
        '
        Me.ColumnNr.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ColumnNr.Location = New System.Drawing.Point(136, 9)
        Me.ColumnNr.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.ColumnNr.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ColumnNr.Name = "ColumnNr"
        Me.ColumnNr.Size = New System.Drawing.Size(60, 26)
        Me.ColumnNr.TabIndex = 16
        Me.ColumnNr.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Verify1
        '
        Me.Verify1.AutoSize = True
        Me.HelpProvider1.SetHelpString(Me.Verify1, "If ticked then a popup box will ask you to confirm or change the bet before placi" & _
        "ng.")
        Me.Verify1.Location = New System.Drawing.Point(34, 460)
        Me.Verify1.Name = "Verify1"
        Me.HelpProvider1.SetShowHelp(Me.Verify1, True)
        Me.Verify1.Size = New System.Drawing.Size(71, 17)
        Me.Verify1.TabIndex = 46
        Me.Verify1.Text = "Verify Bet"
        Me.Verify1.UseVisualStyleBackColor = True
        '
        'Color1
        '
        Me.Color1.BackColor = System.Drawing.Color.Red
        Me.Color1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Color1.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpString(Me.Color1, "Click here to change the colour of the custom column displayed on the grid interf" & _
        "ace.")
        Me.Color1.Location = New System.Drawing.Point(460, 7)
        Me.Color1.Name = "Color1"
        Me.HelpProvider1.SetShowHelp(Me.Color1, True)
        Me.Color1.Size = New System.Drawing.Size(75, 26)
        Me.Color1.TabIndex = 44
        Me.Color1.Text = "Colour"
        Me.Color1.UseVisualStyleBackColor = False
        '
        'Enabled1
        '
        Me.Enabled1.AutoSize = True
        Me.HelpProvider1.SetHelpString(Me.Enabled1, "If ticked then this column will be displayed on the grid interface.")
        Me.Enabled1.Location = New System.Drawing.Point(34, 495)
        Me.Enabled1.Name = "Enabled1"
        Me.HelpProvider1.SetShowHelp(Me.Enabled1, True)
        Me.Enabled1.Size = New System.Drawing.Size(65, 17)
        Me.Enabled1.TabIndex = 43
        Me.Enabled1.Text = "Enabled"
        Me.Enabled1.UseVisualStyleBackColor = True
        '
        'FillKillEnable1
        '
        Me.FillKillEnable1.AutoSize = True
        Me.HelpProvider1.SetHelpString(Me.FillKillEnable1, "Tick this option to cancel the bet if not matched in the selected number of second" & _
        "s.")
        Me.FillKillEnable1.Location = New System.Drawing.Point(29, 184)
        Me.FillKillEnable1.Name = "FillKillEnable1"
        Me.HelpProvider1.SetShowHelp(Me.FillKillEnable1, True)
        Me.FillKillEnable1.Size = New System.Drawing.Size(89, 17)
        Me.FillKillEnable1.TabIndex = 42
        Me.FillKillEnable1.Text = "Fill or kill after"
        Me.FillKillEnable1.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(211, 188)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(47, 13)
        Me.Label6.TabIndex = 41
        Me.Label6.Text = "seconds"
        '
        'FillKill1
        '
        Me.FillKill1.DecimalPlaces = 1
        Me.FillKill1.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.FillKill1.Location = New System.Drawing.Point(124, 183)
        Me.FillKill1.Maximum = New Decimal(New Integer() {50000, 0, 0, 0})
        Me.FillKill1.Name = "FillKill1"
        Me.FillKill1.Size = New System.Drawing.Size(81, 20)
        Me.FillKill1.TabIndex = 40
        Me.FillKill1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Lay1
        '
        Me.Lay1.AutoSize = True
        Me.Lay1.BackColor = System.Drawing.Color.LightPink
        Me.Lay1.Location = New System.Drawing.Point(29, 97)
        Me.Lay1.Name = "Lay1"
        Me.Lay1.Size = New System.Drawing.Size(42, 17)
        Me.Lay1.TabIndex = 36
        Me.Lay1.Text = "Lay"
        Me.Lay1.UseVisualStyleBackColor = False
        '
        'Back1
        '
        Me.Back1.AutoSize = True
        Me.Back1.BackColor = System.Drawing.Color.LightBlue
        Me.Back1.Location = New System.Drawing.Point(29, 74)
        Me.Back1.Name = "Back1"
        Me.Back1.Size = New System.Drawing.Size(50, 17)
        Me.Back1.TabIndex = 35
        Me.Back1.Text = "Back"
        Me.Back1.UseVisualStyleBackColor = False
        '
        'Odds1
        '
        Me.Odds1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Odds1.FormattingEnabled = True
        Me.HelpProvider1.SetHelpString(Me.Odds1, "You can enter fixed odds or select current odds which will use current best odds " & _
        "at time of click.")
        Me.Odds1.Location = New System.Drawing.Point(233, 105)
        Me.Odds1.Name = "Odds1"
        Me.HelpProvider1.SetShowHelp(Me.Odds1, True)
        Me.Odds1.Size = New System.Drawing.Size(94, 21)
        Me.Odds1.TabIndex = 33
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(195, 109)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 13)
        Me.Label2.TabIndex = 32
        Me.Label2.Text = "Odds"
        '
        'Stake1
        '
        Me.HelpProvider1.SetHelpString(Me.Stake1, "Enter required stake or leave blank to use stake set in grid interface.")
        Me.Stake1.Location = New System.Drawing.Point(233, 74)
        Me.Stake1.Name = "Stake1"
        Me.HelpProvider1.SetShowHelp(Me.Stake1, True)
        Me.Stake1.Size = New System.Drawing.Size(69, 20)
        Me.Stake1.TabIndex = 31
        Me.Stake1.Text = "2"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(197, 77)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 30
        Me.Label1.Text = "Stake"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TickOffsetPerc1)
        Me.GroupBox1.Controls.Add(Me.OffsetOdds1)
        Me.GroupBox1.Controls.Add(Me.Panel2)
        Me.GroupBox1.Controls.Add(Me.AutoLevel1)
        Me.GroupBox1.Controls.Add(Me.TickOffset1)
        Me.HelpProvider1.SetHelpString(Me.GroupBox1, "Place an offset bet automatically if matched. eg. back bet matched at 1.50 with 1 " & _
        "tick offset will place an automatic lay bet at 1.49 when the back bet is matched" & _
        ".")
        Me.GroupBox1.Location = New System.Drawing.Point(34, 219)
        Me.GroupBox1.Name = "GroupBox1"
        Me.HelpProvider1.SetShowHelp(Me.GroupBox1, True)
        Me.GroupBox1.Size = New System.Drawing.Size(296, 95)
        Me.GroupBox1.TabIndex = 50
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Tick offset"
        '
        'TickOffsetPerc1
        '
        Me.TickOffsetPerc1.AutoSize = True
        Me.TickOffsetPerc1.Location = New System.Drawing.Point(213, 33)
        Me.TickOffsetPerc1.Name = "TickOffsetPerc1"
        Me.TickOffsetPerc1.Size = New System.Drawing.Size(72, 17)
        Me.TickOffsetPerc1.TabIndex = 53
        Me.TickOffsetPerc1.Text = "Ticks = %"
        Me.TickOffsetPerc1.UseVisualStyleBackColor = True
        '
        'OffsetOdds1
        '
        Me.OffsetOdds1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.OffsetOdds1.FormattingEnabled = True
        Me.OffsetOdds1.Location = New System.Drawing.Point(81, 29)
        Me.OffsetOdds1.Name = "OffsetOdds1"
        Me.OffsetOdds1.Size = New System.Drawing.Size(81, 21)
        Me.OffsetOdds1.TabIndex = 52
        Me.OffsetOdds1.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.OddsRadio1)
        Me.Panel2.Controls.Add(Me.TickOffsetRadio1)
        Me.Panel2.Location = New System.Drawing.Point(14, 19)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(57, 49)
        Me.Panel2.TabIndex = 51
        '
        'OddsRadio1
        '
        Me.OddsRadio1.AutoSize = True
        Me.OddsRadio1.Location = New System.Drawing.Point(0, 20)
        Me.OddsRadio1.Name = "OddsRadio1"
        Me.OddsRadio1.Size = New System.Drawing.Size(50, 17)
        Me.OddsRadio1.TabIndex = 28
        Me.OddsRadio1.Text = "Odds"
        Me.OddsRadio1.UseVisualStyleBackColor = True
        '
        'TickOffsetRadio1
        '
        Me.TickOffsetRadio1.AutoSize = True
        Me.TickOffsetRadio1.Checked = True
        Me.TickOffsetRadio1.Location = New System.Drawing.Point(0, 0)
        Me.TickOffsetRadio1.Name = "TickOffsetRadio1"
        Me.TickOffsetRadio1.Size = New System.Drawing.Size(51, 17)
        Me.TickOffsetRadio1.TabIndex = 27
        Me.TickOffsetRadio1.TabStop = True
        Me.TickOffsetRadio1.Text = "Ticks"
        Me.TickOffsetRadio1.UseVisualStyleBackColor = True
        '
        'AutoLevel1
        '
        Me.AutoLevel1.AutoSize = True
        Me.AutoLevel1.Location = New System.Drawing.Point(213, 10)
        Me.AutoLevel1.Name = "AutoLevel1"
        Me.AutoLevel1.Size = New System.Drawing.Size(77, 17)
        Me.AutoLevel1.TabIndex = 50
        Me.AutoLevel1.Text = "Auto Level"
        Me.AutoLevel1.UseVisualStyleBackColor = True
        '
        'TickOffset1
        '
        Me.TickOffset1.Location = New System.Drawing.Point(81, 29)
        Me.TickOffset1.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.TickOffset1.Name = "TickOffset1"
        Me.TickOffset1.Size = New System.Drawing.Size(81, 20)
        Me.TickOffset1.TabIndex = 49
        Me.TickOffset1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.StopLossPerc1)
        Me.GroupBox2.Controls.Add(Me.StopLossOdds1)
        Me.GroupBox2.Controls.Add(Me.Panel1)
        Me.GroupBox2.Controls.Add(Me.SLAutoLevel1)
        Me.GroupBox2.Controls.Add(Me.StopLossOffset1)
        Me.GroupBox2.Controls.Add(Me.Sliding1)
        Me.HelpProvider1.SetHelpString(Me.GroupBox2, "Enter your stop loss settings here.")
        Me.GroupBox2.Location = New System.Drawing.Point(34, 349)
        Me.GroupBox2.Name = "GroupBox2"
        Me.HelpProvider1.SetShowHelp(Me.GroupBox2, True)
        Me.GroupBox2.Size = New System.Drawing.Size(294, 94)
        Me.GroupBox2.TabIndex = 51
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Stop loss"
        '
        'StopLossPerc1
        '
        Me.StopLossPerc1.AutoSize = True
        Me.StopLossPerc1.Location = New System.Drawing.Point(213, 71)
        Me.StopLossPerc1.Name = "StopLossPerc1"
        Me.StopLossPerc1.Size = New System.Drawing.Size(72, 17)
        Me.StopLossPerc1.TabIndex = 57
        Me.StopLossPerc1.Text = "Ticks = %"
        Me.StopLossPerc1.UseVisualStyleBackColor = True
        '
        'StopLossOdds1
        '
        Me.StopLossOdds1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.StopLossOdds1.FormattingEnabled = True
        Me.StopLossOdds1.Location = New System.Drawing.Point(81, 29)
        Me.StopLossOdds1.Name = "StopLossOdds1"
        Me.StopLossOdds1.Size = New System.Drawing.Size(81, 21)
        Me.StopLossOdds1.TabIndex = 56
        Me.StopLossOdds1.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.StopLossOddsRadio1)
        Me.Panel1.Controls.Add(Me.StopLossRadio1)
        Me.Panel1.Location = New System.Drawing.Point(10, 19)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(60, 49)
        Me.Panel1.TabIndex = 55
        '
        'StopLossOddsRadio1
        '
        Me.StopLossOddsRadio1.AutoSize = True
        Me.StopLossOddsRadio1.Location = New System.Drawing.Point(0, 20)
        Me.StopLossOddsRadio1.Name = "StopLossOddsRadio1"
        Me.StopLossOddsRadio1.Size = New System.Drawing.Size(50, 17)
        Me.StopLossOddsRadio1.TabIndex = 28
        Me.StopLossOddsRadio1.Text = "Odds"
        Me.StopLossOddsRadio1.UseVisualStyleBackColor = True
        '
        'StopLossRadio1
        '
        Me.StopLossRadio1.AutoSize = True
        Me.StopLossRadio1.Checked = True
        Me.StopLossRadio1.Location = New System.Drawing.Point(0, 0)
        Me.StopLossRadio1.Name = "StopLossRadio1"
        Me.StopLossRadio1.Size = New System.Drawing.Size(51, 17)
        Me.StopLossRadio1.TabIndex = 27
        Me.StopLossRadio1.TabStop = True
        Me.StopLossRadio1.Text = "Ticks"
        Me.StopLossRadio1.UseVisualStyleBackColor = True
        '
        'SLAutoLevel1
        '
        Me.SLAutoLevel1.AutoSize = True
        Me.SLAutoLevel1.Location = New System.Drawing.Point(213, 10)
        Me.SLAutoLevel1.Name = "SLAutoLevel1"
        Me.SLAutoLevel1.Size = New System.Drawing.Size(77, 17)
        Me.SLAutoLevel1.TabIndex = 54
        Me.SLAutoLevel1.Text = "Auto Level"
        Me.SLAutoLevel1.UseVisualStyleBackColor = True
        '
        'StopLossOffset1
        '
        Me.StopLossOffset1.Location = New System.Drawing.Point(81, 29)
        Me.StopLossOffset1.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.StopLossOffset1.Name = "StopLossOffset1"
        Me.StopLossOffset1.Size = New System.Drawing.Size(81, 20)
        Me.StopLossOffset1.TabIndex = 53
        Me.StopLossOffset1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Sliding1
        '
        Me.Sliding1.AutoSize = True
        Me.Sliding1.Location = New System.Drawing.Point(213, 39)
        Me.Sliding1.Name = "Sliding1"
        Me.Sliding1.Size = New System.Drawing.Size(57, 17)
        Me.Sliding1.TabIndex = 40
        Me.Sliding1.Text = "Sliding"
        Me.Sliding1.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(26, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(78, 13)
        Me.Label4.TabIndex = 52
        Me.Label4.Text = "Column header"
        '
        'ColumnHeader1
        '
        Me.HelpProvider1.SetHelpString(Me.ColumnHeader1, "Enter the text here you want displayed as the column header. If left blank then t" & _
        "he number of the custom column will be displayed.")
        Me.ColumnHeader1.Location = New System.Drawing.Point(113, 48)
        Me.ColumnHeader1.Name = "ColumnHeader1"
        Me.HelpProvider1.SetShowHelp(Me.ColumnHeader1, True)
        Me.ColumnHeader1.Size = New System.Drawing.Size(287, 20)
        Me.ColumnHeader1.TabIndex = 53
        '
        'LayLiability
        '
        Me.LayLiability.AutoSize = True
        Me.HelpProvider1.SetHelpString(Me.LayLiability, "If ticked then the lay stake will be adjusted to make the liability equal to the " & _
        "selected stake. eg. if odds are 3.0 and stake is £5.00 then stake used will be £2" & _
        ".50.")
        Me.LayLiability.Location = New System.Drawing.Point(29, 147)
        Me.LayLiability.Name = "LayLiability"
        Me.HelpProvider1.SetShowHelp(Me.LayLiability, True)
        Me.LayLiability.Size = New System.Drawing.Size(96, 17)
        Me.LayLiability.TabIndex = 54
        Me.LayLiability.Text = "Stake = liability"
        Me.LayLiability.UseVisualStyleBackColor = True
        '
        'UseAllLiability
        '
        Me.UseAllLiability.AutoSize = True
        Me.UseAllLiability.Location = New System.Drawing.Point(124, 147)
        Me.UseAllLiability.Name = "UseAllLiability"
        Me.UseAllLiability.Size = New System.Drawing.Size(91, 17)
        Me.UseAllLiability.TabIndex = 55
        Me.UseAllLiability.Text = "Use all liability"
        Me.UseAllLiability.UseVisualStyleBackColor = True
        '
        'LayFieldLabel
        '
        Me.LayFieldLabel.AutoSize = True
        Me.LayFieldLabel.Location = New System.Drawing.Point(121, 461)
        Me.LayFieldLabel.Name = "LayFieldLabel"
        Me.LayFieldLabel.Size = New System.Drawing.Size(181, 13)
        Me.LayFieldLabel.TabIndex = 56
        Me.LayFieldLabel.Text = "Lay remainder of field on back bet @"
        '
        'LayFieldOdds
        '
        Me.LayFieldOdds.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LayFieldOdds.FormattingEnabled = True
        Me.LayFieldOdds.Location = New System.Drawing.Point(308, 458)
        Me.LayFieldOdds.Name = "LayFieldOdds"
        Me.LayFieldOdds.Size = New System.Drawing.Size(94, 21)
        Me.LayFieldOdds.TabIndex = 57
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(305, 71)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(101, 33)
        Me.Label5.TabIndex = 58
        Me.Label5.Text = "(leave blank to use stake from grid)"
        '
        'OffsetOpposing
        '
        Me.OffsetOpposing.AutoSize = True
        Me.HelpProvider1.SetHelpString(Me.OffsetOpposing, "If ticked then the offset ticks will be added to the opposite odds. eg. set to ba" & _
        "ck at current odds plus 1 tick then 1 tick will be added to the best lay odds.")
        Me.OffsetOpposing.Location = New System.Drawing.Point(334, 109)
        Me.OffsetOpposing.Name = "OffsetOpposing"
        Me.HelpProvider1.SetShowHelp(Me.OffsetOpposing, True)
        Me.OffsetOpposing.Size = New System.Drawing.Size(130, 17)
        Me.OffsetOpposing.TabIndex = 59
        Me.OffsetOpposing.Text = "Offset Opposing Odds"
        Me.OffsetOpposing.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(340, 131)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(107, 13)
        Me.Label7.TabIndex = 61
        Me.Label7.Text = "Offset Odds By Ticks"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(203, 11)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(116, 20)
        Me.Label8.TabIndex = 62
        Me.Label8.Text = "Master Column"
        '
        'MasterColumnNr
        '
        Me.MasterColumnNr.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpString(Me.MasterColumnNr, resources.GetString("MasterColumnNr.HelpString"))
        Me.MasterColumnNr.Location = New System.Drawing.Point(325, 9)
        Me.MasterColumnNr.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.MasterColumnNr.Name = "MasterColumnNr"
        Me.HelpProvider1.SetShowHelp(Me.MasterColumnNr, True)
        Me.MasterColumnNr.Size = New System.Drawing.Size(60, 26)
        Me.MasterColumnNr.TabIndex = 63
        '
        'OffsetOddsByTicks
        '
        Me.HelpProvider1.SetHelpString(Me.OffsetOddsByTicks, "Enter a value here to add or subtract a number of ticks from the current odds bef" & _
        "ore submitting.")
        Me.OffsetOddsByTicks.Location = New System.Drawing.Point(343, 147)
        Me.OffsetOddsByTicks.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.OffsetOddsByTicks.Minimum = New Decimal(New Integer() {500, 0, 0, -2147483648})
        Me.OffsetOddsByTicks.Name = "OffsetOddsByTicks"
        Me.HelpProvider1.SetShowHelp(Me.OffsetOddsByTicks, True)
        Me.OffsetOddsByTicks.Size = New System.Drawing.Size(84, 20)
        Me.OffsetOddsByTicks.TabIndex = 60
        '
        'LevelProfitRB
        '
        Me.LevelProfitRB.AutoSize = True
        Me.LevelProfitRB.BackColor = System.Drawing.Color.LawnGreen
        Me.LevelProfitRB.Location = New System.Drawing.Point(29, 120)
        Me.LevelProfitRB.Name = "LevelProfitRB"
        Me.LevelProfitRB.Size = New System.Drawing.Size(78, 17)
        Me.LevelProfitRB.TabIndex = 64
        Me.LevelProfitRB.Text = "Level Profit"
        Me.LevelProfitRB.UseVisualStyleBackColor = False
        '
        'CustomColumns
        '
        Me.AcceptButton = Me.Button2
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ClientSize = New System.Drawing.Size(560, 538)
        Me.Controls.Add(Me.LevelProfitRB)
        Me.Controls.Add(Me.MasterColumnNr)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.OffsetOddsByTicks)
        Me.Controls.Add(Me.OffsetOpposing)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.LayFieldOdds)
        Me.Controls.Add(Me.LayFieldLabel)
        Me.Controls.Add(Me.UseAllLiability)
        Me.Controls.Add(Me.LayLiability)
        Me.Controls.Add(Me.ColumnHeader1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Verify1)
        Me.Controls.Add(Me.Color1)
        Me.Controls.Add(Me.Enabled1)
        Me.Controls.Add(Me.FillKillEnable1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.FillKill1)
        Me.Controls.Add(Me.Lay1)
        Me.Controls.Add(Me.Back1)
        Me.Controls.Add(Me.Odds1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Stake1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ColumnNr)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Button2)
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CustomColumns"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Custom Columns"
        CType(Me.ColumnNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FillKill1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.TickOffset1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.StopLossOffset1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MasterColumnNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OffsetOddsByTicks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ColumnNr As System.Windows.Forms.NumericUpDown
    Friend WithEvents Verify1 As System.Windows.Forms.CheckBox
    Friend WithEvents Color1 As System.Windows.Forms.Button
    Friend WithEvents Enabled1 As System.Windows.Forms.CheckBox
    Friend WithEvents FillKillEnable1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents FillKill1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Lay1 As System.Windows.Forms.RadioButton
    Friend WithEvents Back1 As System.Windows.Forms.RadioButton
    Friend WithEvents Odds1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Stake1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents OffsetOdds1 As System.Windows.Forms.ComboBox
    Friend WithEvents OddsRadio1 As System.Windows.Forms.RadioButton
    Friend WithEvents TickOffsetRadio1 As System.Windows.Forms.RadioButton
    Friend WithEvents AutoLevel1 As System.Windows.Forms.CheckBox
    Friend WithEvents TickOffset1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents StopLossOdds1 As System.Windows.Forms.ComboBox
    Friend WithEvents StopLossOddsRadio1 As System.Windows.Forms.RadioButton
    Friend WithEvents StopLossRadio1 As System.Windows.Forms.RadioButton
    Friend WithEvents SLAutoLevel1 As System.Windows.Forms.CheckBox
    Friend WithEvents StopLossOffset1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Sliding1 As System.Windows.Forms.CheckBox
    Friend WithEvents TickOffsetPerc1 As System.Windows.Forms.CheckBox
    Friend WithEvents StopLossPerc1 As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.TextBox
    Friend WithEvents LayLiability As System.Windows.Forms.CheckBox
    Friend WithEvents UseAllLiability As System.Windows.Forms.CheckBox
    Friend WithEvents LayFieldLabel As System.Windows.Forms.Label
    Friend WithEvents LayFieldOdds As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents OffsetOpposing As System.Windows.Forms.CheckBox
    Friend WithEvents OffsetOddsByTicks As Betting_Assistant.myNumericUpdown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents MasterColumnNr As System.Windows.Forms.NumericUpDown
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents LevelProfitRB As System.Windows.Forms.RadioButton
End Class
