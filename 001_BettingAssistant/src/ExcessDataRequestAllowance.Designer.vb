<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ExcessDataRequestAllowance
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExcessDataRequestAllowance))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.OverallTotalCommLabel = New System.Windows.Forms.Label()
        Me.TotalImpliedCommLabel = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ReqPerSecondUpDown = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.MarketCount = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CalcMessage = New System.Windows.Forms.Label()
        Me.TotalCommLabel = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.RequestHours = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DateFrom = New System.Windows.Forms.DateTimePicker()
        Me.RequestsEarnedLabel = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Statement = New System.Windows.Forms.DataGridView()
        Me.BetRef = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DateTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Market = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Selection = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BetType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Amount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Odds = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Result = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CommissionRate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CommissionPaid = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ImpliedCommission = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RequestsEarned = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1.SuspendLayout()
        CType(Me.ReqPerSecondUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MarketCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RequestHours, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.Statement, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.OverallTotalCommLabel)
        Me.Panel1.Controls.Add(Me.TotalImpliedCommLabel)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.ReqPerSecondUpDown)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.MarketCount)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.CalcMessage)
        Me.Panel1.Controls.Add(Me.TotalCommLabel)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.RequestHours)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.DateFrom)
        Me.Panel1.Controls.Add(Me.RequestsEarnedLabel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(892, 177)
        Me.Panel1.TabIndex = 0
        '
        'OverallTotalCommLabel
        '
        Me.OverallTotalCommLabel.AutoSize = True
        Me.OverallTotalCommLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OverallTotalCommLabel.Location = New System.Drawing.Point(461, 40)
        Me.OverallTotalCommLabel.Name = "OverallTotalCommLabel"
        Me.OverallTotalCommLabel.Size = New System.Drawing.Size(135, 20)
        Me.OverallTotalCommLabel.TabIndex = 17
        Me.OverallTotalCommLabel.Text = "Total commission:"
        '
        'TotalImpliedCommLabel
        '
        Me.TotalImpliedCommLabel.AutoSize = True
        Me.TotalImpliedCommLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotalImpliedCommLabel.Location = New System.Drawing.Point(461, 20)
        Me.TotalImpliedCommLabel.Name = "TotalImpliedCommLabel"
        Me.TotalImpliedCommLabel.Size = New System.Drawing.Size(151, 20)
        Me.TotalImpliedCommLabel.TabIndex = 16
        Me.TotalImpliedCommLabel.Text = "Implied commission:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(487, 125)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(119, 13)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "request(s) per second is"
        '
        'ReqPerSecondUpDown
        '
        Me.ReqPerSecondUpDown.Location = New System.Drawing.Point(426, 123)
        Me.ReqPerSecondUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ReqPerSecondUpDown.Name = "ReqPerSecondUpDown"
        Me.ReqPerSecondUpDown.Size = New System.Drawing.Size(55, 20)
        Me.ReqPerSecondUpDown.TabIndex = 14
        Me.ReqPerSecondUpDown.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(261, 125)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(141, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "market(s) on grid interface at"
        '
        'MarketCount
        '
        Me.MarketCount.Location = New System.Drawing.Point(200, 123)
        Me.MarketCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MarketCount.Name = "MarketCount"
        Me.MarketCount.Size = New System.Drawing.Size(55, 20)
        Me.MarketCount.TabIndex = 12
        Me.MarketCount.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 125)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(182, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Minimum refresh rate when displaying"
        '
        'CalcMessage
        '
        Me.CalcMessage.AutoSize = True
        Me.CalcMessage.ForeColor = System.Drawing.Color.Red
        Me.CalcMessage.Location = New System.Drawing.Point(250, 16)
        Me.CalcMessage.Name = "CalcMessage"
        Me.CalcMessage.Size = New System.Drawing.Size(130, 13)
        Me.CalcMessage.TabIndex = 10
        Me.CalcMessage.Text = "Calculating, please wait ..."
        Me.CalcMessage.Visible = False
        '
        'TotalCommLabel
        '
        Me.TotalCommLabel.AutoSize = True
        Me.TotalCommLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotalCommLabel.Location = New System.Drawing.Point(461, 0)
        Me.TotalCommLabel.Name = "TotalCommLabel"
        Me.TotalCommLabel.Size = New System.Drawing.Size(133, 20)
        Me.TotalCommLabel.TabIndex = 9
        Me.TotalCommLabel.Text = "Commission paid:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(307, 94)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(201, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "hour period without incurring any charges"
        '
        'RequestHours
        '
        Me.RequestHours.Location = New System.Drawing.Point(253, 92)
        Me.RequestHours.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.RequestHours.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.RequestHours.Name = "RequestHours"
        Me.RequestHours.Size = New System.Drawing.Size(48, 20)
        Me.RequestHours.TabIndex = 7
        Me.RequestHours.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 94)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(232, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "This would allow 20 requests per second over a"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(169, 12)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "Calculate"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Date"
        '
        'DateFrom
        '
        Me.DateFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateFrom.Location = New System.Drawing.Point(48, 13)
        Me.DateFrom.Name = "DateFrom"
        Me.DateFrom.Size = New System.Drawing.Size(83, 20)
        Me.DateFrom.TabIndex = 1
        '
        'RequestsEarnedLabel
        '
        Me.RequestsEarnedLabel.AutoSize = True
        Me.RequestsEarnedLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RequestsEarnedLabel.Location = New System.Drawing.Point(461, 68)
        Me.RequestsEarnedLabel.Name = "RequestsEarnedLabel"
        Me.RequestsEarnedLabel.Size = New System.Drawing.Size(136, 20)
        Me.RequestsEarnedLabel.TabIndex = 0
        Me.RequestsEarnedLabel.Text = "Requests earned:"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Statement)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 177)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(892, 385)
        Me.Panel2.TabIndex = 1
        '
        'Statement
        '
        Me.Statement.AllowUserToAddRows = False
        Me.Statement.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Statement.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.BetRef, Me.DateTime, Me.Market, Me.Selection, Me.BetType, Me.Amount, Me.Odds, Me.Result, Me.CommissionRate, Me.CommissionPaid, Me.ImpliedCommission, Me.RequestsEarned})
        Me.Statement.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Statement.Location = New System.Drawing.Point(0, 0)
        Me.Statement.Name = "Statement"
        Me.Statement.ReadOnly = True
        Me.Statement.RowHeadersVisible = False
        Me.Statement.Size = New System.Drawing.Size(892, 385)
        Me.Statement.TabIndex = 1
        '
        'BetRef
        '
        Me.BetRef.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.BetRef.HeaderText = "Bet Ref"
        Me.BetRef.Name = "BetRef"
        Me.BetRef.ReadOnly = True
        Me.BetRef.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.BetRef.Width = 44
        '
        'DateTime
        '
        Me.DateTime.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.DateTime.HeaderText = "Date/Time"
        Me.DateTime.Name = "DateTime"
        Me.DateTime.ReadOnly = True
        Me.DateTime.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DateTime.Width = 64
        '
        'Market
        '
        Me.Market.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.Market.HeaderText = "Market Name"
        Me.Market.Name = "Market"
        Me.Market.ReadOnly = True
        Me.Market.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Market.Width = 69
        '
        'Selection
        '
        Me.Selection.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.Selection.HeaderText = "Selection name"
        Me.Selection.Name = "Selection"
        Me.Selection.ReadOnly = True
        Me.Selection.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Selection.Width = 78
        '
        'BetType
        '
        Me.BetType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.BetType.HeaderText = "Bet Type"
        Me.BetType.Name = "BetType"
        Me.BetType.ReadOnly = True
        Me.BetType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.BetType.Width = 51
        '
        'Amount
        '
        Me.Amount.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.Amount.HeaderText = "Amount"
        Me.Amount.Name = "Amount"
        Me.Amount.ReadOnly = True
        Me.Amount.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Amount.Width = 49
        '
        'Odds
        '
        Me.Odds.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.Odds.HeaderText = "Average Odds"
        Me.Odds.Name = "Odds"
        Me.Odds.ReadOnly = True
        Me.Odds.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Odds.Width = 73
        '
        'Result
        '
        Me.Result.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.Result.HeaderText = "Result"
        Me.Result.Name = "Result"
        Me.Result.ReadOnly = True
        Me.Result.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Result.Width = 43
        '
        'CommissionRate
        '
        Me.CommissionRate.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.CommissionRate.HeaderText = "Commission Rate"
        Me.CommissionRate.Name = "CommissionRate"
        Me.CommissionRate.ReadOnly = True
        Me.CommissionRate.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.CommissionRate.Width = 85
        '
        'CommissionPaid
        '
        Me.CommissionPaid.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.CommissionPaid.HeaderText = "Commission Paid"
        Me.CommissionPaid.Name = "CommissionPaid"
        Me.CommissionPaid.ReadOnly = True
        Me.CommissionPaid.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.CommissionPaid.Width = 83
        '
        'ImpliedCommission
        '
        Me.ImpliedCommission.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.ImpliedCommission.HeaderText = "Implied Commission"
        Me.ImpliedCommission.Name = "ImpliedCommission"
        Me.ImpliedCommission.ReadOnly = True
        Me.ImpliedCommission.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ImpliedCommission.Width = 94
        '
        'RequestsEarned
        '
        Me.RequestsEarned.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.RequestsEarned.HeaderText = "Requests Earned"
        Me.RequestsEarned.Name = "RequestsEarned"
        Me.RequestsEarned.ReadOnly = True
        Me.RequestsEarned.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.RequestsEarned.Width = 86
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn1.HeaderText = "Bet Ref"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn2.HeaderText = "Date/Time"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn3.HeaderText = "Selection name"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn4.HeaderText = "Bet Type"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn5.HeaderText = "Amount"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn6.HeaderText = "Average Odds"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn7.HeaderText = "Result"
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.ReadOnly = True
        Me.DataGridViewTextBoxColumn7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn8.HeaderText = "Commission Rate"
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.ReadOnly = True
        Me.DataGridViewTextBoxColumn8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn9.HeaderText = "Commission Paid"
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.ReadOnly = True
        Me.DataGridViewTextBoxColumn9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn10
        '
        Me.DataGridViewTextBoxColumn10.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn10.HeaderText = "Implied Commission"
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        Me.DataGridViewTextBoxColumn10.ReadOnly = True
        Me.DataGridViewTextBoxColumn10.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn11
        '
        Me.DataGridViewTextBoxColumn11.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn11.HeaderText = "Requests Earned"
        Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
        Me.DataGridViewTextBoxColumn11.ReadOnly = True
        Me.DataGridViewTextBoxColumn11.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn12
        '
        Me.DataGridViewTextBoxColumn12.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn12.HeaderText = "Requests Earned"
        Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
        Me.DataGridViewTextBoxColumn12.ReadOnly = True
        Me.DataGridViewTextBoxColumn12.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ExcessDataRequestAllowance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(892, 562)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ExcessDataRequestAllowance"
        Me.Text = "Data Requests"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.ReqPerSecondUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MarketCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RequestHours, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.Statement, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Statement As DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn10 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn11 As DataGridViewTextBoxColumn
    Friend WithEvents RequestsEarnedLabel As Label
    Friend WithEvents DataGridViewTextBoxColumn12 As DataGridViewTextBoxColumn
    Friend WithEvents Label1 As Label
    Friend WithEvents DateFrom As DateTimePicker
    Friend WithEvents Button1 As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents RequestHours As NumericUpDown
    Friend WithEvents Label3 As Label
    Friend WithEvents TotalCommLabel As Label
    Friend WithEvents CalcMessage As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents MarketCount As NumericUpDown
    Friend WithEvents Label5 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents ReqPerSecondUpDown As NumericUpDown
    Friend WithEvents BetRef As DataGridViewTextBoxColumn
    Friend WithEvents DateTime As DataGridViewTextBoxColumn
    Friend WithEvents Market As DataGridViewTextBoxColumn
    Friend WithEvents Selection As DataGridViewTextBoxColumn
    Friend WithEvents BetType As DataGridViewTextBoxColumn
    Friend WithEvents Amount As DataGridViewTextBoxColumn
    Friend WithEvents Odds As DataGridViewTextBoxColumn
    Friend WithEvents Result As DataGridViewTextBoxColumn
    Friend WithEvents CommissionRate As DataGridViewTextBoxColumn
    Friend WithEvents CommissionPaid As DataGridViewTextBoxColumn
    Friend WithEvents ImpliedCommission As DataGridViewTextBoxColumn
    Friend WithEvents RequestsEarned As DataGridViewTextBoxColumn
    Friend WithEvents TotalImpliedCommLabel As Label
    Friend WithEvents OverallTotalCommLabel As Label
End Class
