<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExcelOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExcelOptions))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.workSheetList = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.workBookList = New System.Windows.Forms.ComboBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.excelCellRefTB = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.WinMarketPandL = New System.Windows.Forms.CheckBox()
        Me.ExcelBetsAsyncCB = New System.Windows.Forms.CheckBox()
        Me.RoundTriggerOddsNearest = New System.Windows.Forms.CheckBox()
        Me.UpdateBetsBatchSize = New System.Windows.Forms.NumericUpDown()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.BelowMinBetBatchSize = New System.Windows.Forms.NumericUpDown()
        Me.BelowMinStakeBatchSizeLabel = New System.Windows.Forms.Label()
        Me.QuickPickReloadSelectFirstMarket = New System.Windows.Forms.CheckBox()
        Me.PlaceMarketPandL = New System.Windows.Forms.CheckBox()
        Me.UpdateTriggerAppendN = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.enableTriggeredBetting = New System.Windows.Forms.CheckBox()
        Me.ShowBalance = New System.Windows.Forms.CheckBox()
        Me.LogBetResults = New System.Windows.Forms.CheckBox()
        Me.ResultsWorksheetList = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LogCurrentBets = New System.Windows.Forms.CheckBox()
        Me.RestoreRefsButton = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.IncludePreSettled = New System.Windows.Forms.CheckBox()
        Me.ExportQuickPickList = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.MinCouponRowsExcel = New System.Windows.Forms.NumericUpDown()
        Me.ExcelFullStreamReadTriggers = New System.Windows.Forms.CheckBox()
        Me.UpdateBalanceOnTriggerCB = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.UpdateBetsBatchSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BelowMinBetBatchSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MinCouponRowsExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(31, 110)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Worksheet name"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(719, 513)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "OK"
        '
        'workSheetList
        '
        Me.workSheetList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.workSheetList.Location = New System.Drawing.Point(127, 110)
        Me.workSheetList.Name = "workSheetList"
        Me.workSheetList.Size = New System.Drawing.Size(168, 21)
        Me.workSheetList.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(31, 74)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 23)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Workbook name"
        '
        'workBookList
        '
        Me.workBookList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.workBookList.Location = New System.Drawing.Point(127, 74)
        Me.workBookList.Name = "workBookList"
        Me.workBookList.Size = New System.Drawing.Size(168, 21)
        Me.workBookList.TabIndex = 7
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(615, 513)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 8
        Me.Button2.Text = "Cancel"
        '
        'excelCellRefTB
        '
        Me.excelCellRefTB.Location = New System.Drawing.Point(127, 142)
        Me.excelCellRefTB.Name = "excelCellRefTB"
        Me.excelCellRefTB.Size = New System.Drawing.Size(64, 20)
        Me.excelCellRefTB.TabIndex = 12
        Me.excelCellRefTB.Text = "A1"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(31, 142)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 23)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Top left hand cell"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.WinMarketPandL)
        Me.GroupBox1.Controls.Add(Me.ExcelBetsAsyncCB)
        Me.GroupBox1.Controls.Add(Me.RoundTriggerOddsNearest)
        Me.GroupBox1.Controls.Add(Me.UpdateBetsBatchSize)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.BelowMinBetBatchSize)
        Me.GroupBox1.Controls.Add(Me.BelowMinStakeBatchSizeLabel)
        Me.GroupBox1.Controls.Add(Me.QuickPickReloadSelectFirstMarket)
        Me.GroupBox1.Controls.Add(Me.PlaceMarketPandL)
        Me.GroupBox1.Controls.Add(Me.UpdateTriggerAppendN)
        Me.GroupBox1.Controls.Add(Me.CheckBox3)
        Me.GroupBox1.Controls.Add(Me.CheckBox2)
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.Location = New System.Drawing.Point(34, 373)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(559, 176)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Triggered betting"
        '
        'WinMarketPandL
        '
        Me.WinMarketPandL.Location = New System.Drawing.Point(319, 41)
        Me.WinMarketPandL.Name = "WinMarketPandL"
        Me.WinMarketPandL.Size = New System.Drawing.Size(216, 32)
        Me.WinMarketPandL.TabIndex = 28
        Me.WinMarketPandL.Text = "P&&L contains win and lose figures in single winner markets"
        '
        'ExcelBetsAsyncCB
        '
        Me.ExcelBetsAsyncCB.Location = New System.Drawing.Point(16, 132)
        Me.ExcelBetsAsyncCB.Name = "ExcelBetsAsyncCB"
        Me.ExcelBetsAsyncCB.Size = New System.Drawing.Size(216, 31)
        Me.ExcelBetsAsyncCB.TabIndex = 27
        Me.ExcelBetsAsyncCB.Text = "Place bets in background (result won't always appear on current refresh)"
        '
        'RoundTriggerOddsNearest
        '
        Me.RoundTriggerOddsNearest.Location = New System.Drawing.Point(16, 109)
        Me.RoundTriggerOddsNearest.Name = "RoundTriggerOddsNearest"
        Me.RoundTriggerOddsNearest.Size = New System.Drawing.Size(168, 24)
        Me.RoundTriggerOddsNearest.TabIndex = 26
        Me.RoundTriggerOddsNearest.Text = "Round trigger odds to nearest"
        '
        'UpdateBetsBatchSize
        '
        Me.UpdateBetsBatchSize.Location = New System.Drawing.Point(484, 133)
        Me.UpdateBetsBatchSize.Maximum = New Decimal(New Integer() {15, 0, 0, 0})
        Me.UpdateBetsBatchSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UpdateBetsBatchSize.Name = "UpdateBetsBatchSize"
        Me.UpdateBetsBatchSize.Size = New System.Drawing.Size(51, 20)
        Me.UpdateBetsBatchSize.TabIndex = 25
        Me.UpdateBetsBatchSize.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(319, 135)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(116, 13)
        Me.Label9.TabIndex = 24
        Me.Label9.Text = "Update bets batch size"
        '
        'BelowMinBetBatchSize
        '
        Me.BelowMinBetBatchSize.Location = New System.Drawing.Point(484, 106)
        Me.BelowMinBetBatchSize.Maximum = New Decimal(New Integer() {15, 0, 0, 0})
        Me.BelowMinBetBatchSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.BelowMinBetBatchSize.Name = "BelowMinBetBatchSize"
        Me.BelowMinBetBatchSize.Size = New System.Drawing.Size(51, 20)
        Me.BelowMinBetBatchSize.TabIndex = 23
        Me.BelowMinBetBatchSize.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'BelowMinStakeBatchSizeLabel
        '
        Me.BelowMinStakeBatchSizeLabel.AutoSize = True
        Me.BelowMinStakeBatchSizeLabel.Location = New System.Drawing.Point(319, 108)
        Me.BelowMinStakeBatchSizeLabel.Name = "BelowMinStakeBatchSizeLabel"
        Me.BelowMinStakeBatchSizeLabel.Size = New System.Drawing.Size(159, 13)
        Me.BelowMinStakeBatchSizeLabel.TabIndex = 22
        Me.BelowMinStakeBatchSizeLabel.Text = "Below minimum stake batch size"
        '
        'QuickPickReloadSelectFirstMarket
        '
        Me.QuickPickReloadSelectFirstMarket.Location = New System.Drawing.Point(319, 70)
        Me.QuickPickReloadSelectFirstMarket.Name = "QuickPickReloadSelectFirstMarket"
        Me.QuickPickReloadSelectFirstMarket.Size = New System.Drawing.Size(216, 32)
        Me.QuickPickReloadSelectFirstMarket.TabIndex = 21
        Me.QuickPickReloadSelectFirstMarket.Text = "Quick pick reload triggers select first market"
        '
        'PlaceMarketPandL
        '
        Me.PlaceMarketPandL.Location = New System.Drawing.Point(319, 10)
        Me.PlaceMarketPandL.Name = "PlaceMarketPandL"
        Me.PlaceMarketPandL.Size = New System.Drawing.Size(216, 32)
        Me.PlaceMarketPandL.TabIndex = 20
        Me.PlaceMarketPandL.Text = "P&&L contains win and lose figures in multi winner markets"
        '
        'UpdateTriggerAppendN
        '
        Me.UpdateTriggerAppendN.Location = New System.Drawing.Point(16, 87)
        Me.UpdateTriggerAppendN.Name = "UpdateTriggerAppendN"
        Me.UpdateTriggerAppendN.Size = New System.Drawing.Size(242, 24)
        Me.UpdateTriggerAppendN.TabIndex = 19
        Me.UpdateTriggerAppendN.Text = "UPDATE trigger appends ""N"" to new bet ref"
        '
        'CheckBox3
        '
        Me.CheckBox3.Location = New System.Drawing.Point(16, 66)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(208, 24)
        Me.CheckBox3.TabIndex = 18
        Me.CheckBox3.Text = "Clear Bet refs on manual select market"
        '
        'CheckBox2
        '
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.Location = New System.Drawing.Point(16, 45)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(208, 24)
        Me.CheckBox2.TabIndex = 17
        Me.CheckBox2.Text = "Clear Bet refs on auto select market"
        '
        'CheckBox1
        '
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(16, 19)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(216, 32)
        Me.CheckBox1.TabIndex = 16
        Me.CheckBox1.Text = "'CLEAR' trigger clears matched odds"
        '
        'enableTriggeredBetting
        '
        Me.enableTriggeredBetting.Location = New System.Drawing.Point(34, 177)
        Me.enableTriggeredBetting.Name = "enableTriggeredBetting"
        Me.enableTriggeredBetting.Size = New System.Drawing.Size(152, 24)
        Me.enableTriggeredBetting.TabIndex = 14
        Me.enableTriggeredBetting.Text = "Enable triggered betting"
        '
        'ShowBalance
        '
        Me.ShowBalance.AutoSize = True
        Me.ShowBalance.Location = New System.Drawing.Point(34, 207)
        Me.ShowBalance.Name = "ShowBalance"
        Me.ShowBalance.Size = New System.Drawing.Size(95, 17)
        Me.ShowBalance.TabIndex = 15
        Me.ShowBalance.Text = "Show Balance"
        '
        'LogBetResults
        '
        Me.LogBetResults.AutoSize = True
        Me.LogBetResults.Location = New System.Drawing.Point(34, 231)
        Me.LogBetResults.Name = "LogBetResults"
        Me.LogBetResults.Size = New System.Drawing.Size(101, 17)
        Me.LogBetResults.TabIndex = 16
        Me.LogBetResults.Text = "Log Bet Results"
        Me.LogBetResults.UseVisualStyleBackColor = True
        '
        'ResultsWorksheetList
        '
        Me.ResultsWorksheetList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ResultsWorksheetList.Location = New System.Drawing.Point(127, 254)
        Me.ResultsWorksheetList.Name = "ResultsWorksheetList"
        Me.ResultsWorksheetList.Size = New System.Drawing.Size(244, 21)
        Me.ResultsWorksheetList.TabIndex = 18
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(31, 254)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 16)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "Results worksheet"
        '
        'LogCurrentBets
        '
        Me.LogCurrentBets.AutoSize = True
        Me.LogCurrentBets.Location = New System.Drawing.Point(34, 321)
        Me.LogCurrentBets.Name = "LogCurrentBets"
        Me.LogCurrentBets.Size = New System.Drawing.Size(294, 17)
        Me.LogCurrentBets.TabIndex = 19
        Me.LogCurrentBets.Text = "Log Current Bets (Requires a worksheet named 'MyBets')"
        Me.LogCurrentBets.UseVisualStyleBackColor = True
        '
        'RestoreRefsButton
        '
        Me.RestoreRefsButton.Location = New System.Drawing.Point(127, 281)
        Me.RestoreRefsButton.Name = "RestoreRefsButton"
        Me.RestoreRefsButton.Size = New System.Drawing.Size(244, 23)
        Me.RestoreRefsButton.TabIndex = 21
        Me.RestoreRefsButton.Text = "Restore refs from previous session"
        Me.RestoreRefsButton.UseVisualStyleBackColor = True
        Me.RestoreRefsButton.Visible = False
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(631, 3)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(124, 23)
        Me.Button3.TabIndex = 22
        Me.Button3.Text = "Kill all Excel processes"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(301, 86)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(75, 23)
        Me.Button4.TabIndex = 23
        Me.Button4.Text = "Refresh"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.CheckOnClick = True
        Me.CheckedListBox1.FormattingEnabled = True
        Me.CheckedListBox1.Items.AddRange(New Object() {"SP", "Saddle cloth", "Form", "Days since last run", "Jockey", "Trainer", "Owner", "Age/weight", "Bred", "Dam (name/bred/year born)", "Sire (name/bred/year born)", "DamSire (name/bred/year born)", "Colour/Sex", "Official rating", "Forecast price", "Jockey claim", "Wearing", "Stall draw", "Offset bet matched flag", "Offset bet references", "Average last matched price", "Selection ID", "Silks URL", "Silks description", "Close Profit/Loss", "Tennis Scores", "Race Status", "Result"})
        Me.CheckedListBox1.Location = New System.Drawing.Point(600, 47)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(194, 199)
        Me.CheckedListBox1.TabIndex = 24
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(597, 31)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(95, 13)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "Additional columns"
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(34, 8)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(75, 23)
        Me.Button5.TabIndex = 28
        Me.Button5.Text = "Browse"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(115, 8)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(389, 30)
        Me.Label8.TabIndex = 29
        Me.Label8.Text = "Use the browse button to open a Workbook in a separate instance of Excel. (The wo" & _
    "rkbook must be closed if open)"
        '
        'IncludePreSettled
        '
        Me.IncludePreSettled.AutoSize = True
        Me.IncludePreSettled.Location = New System.Drawing.Point(377, 258)
        Me.IncludePreSettled.Name = "IncludePreSettled"
        Me.IncludePreSettled.Size = New System.Drawing.Size(229, 17)
        Me.IncludePreSettled.TabIndex = 30
        Me.IncludePreSettled.Text = "Include pre-settled bet information in results"
        Me.IncludePreSettled.UseVisualStyleBackColor = True
        '
        'ExportQuickPickList
        '
        Me.ExportQuickPickList.AutoSize = True
        Me.ExportQuickPickList.Location = New System.Drawing.Point(34, 350)
        Me.ExportQuickPickList.Name = "ExportQuickPickList"
        Me.ExportQuickPickList.Size = New System.Drawing.Size(562, 17)
        Me.ExportQuickPickList.TabIndex = 32
        Me.ExportQuickPickList.Text = "Export Quick Pick List (requires a worksheet named '[YourWorkSheet]_QuickPickList" & _
    "') eg. 'Sheet1_QuickPickList'"
        Me.ExportQuickPickList.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(209, 142)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(118, 13)
        Me.Label4.TabIndex = 33
        Me.Label4.Text = "Minimum Coupon Rows"
        '
        'MinCouponRowsExcel
        '
        Me.MinCouponRowsExcel.Location = New System.Drawing.Point(333, 140)
        Me.MinCouponRowsExcel.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.MinCouponRowsExcel.Name = "MinCouponRowsExcel"
        Me.MinCouponRowsExcel.Size = New System.Drawing.Size(81, 20)
        Me.MinCouponRowsExcel.TabIndex = 34
        '
        'ExcelFullStreamReadTriggers
        '
        Me.ExcelFullStreamReadTriggers.Location = New System.Drawing.Point(173, 165)
        Me.ExcelFullStreamReadTriggers.Name = "ExcelFullStreamReadTriggers"
        Me.ExcelFullStreamReadTriggers.Size = New System.Drawing.Size(213, 49)
        Me.ExcelFullStreamReadTriggers.TabIndex = 35
        Me.ExcelFullStreamReadTriggers.Text = "Process triggers for full stream when no price updates"
        '
        'UpdateBalanceOnTriggerCB
        '
        Me.UpdateBalanceOnTriggerCB.AutoSize = True
        Me.UpdateBalanceOnTriggerCB.Location = New System.Drawing.Point(135, 207)
        Me.UpdateBalanceOnTriggerCB.Name = "UpdateBalanceOnTriggerCB"
        Me.UpdateBalanceOnTriggerCB.Size = New System.Drawing.Size(179, 17)
        Me.UpdateBalanceOnTriggerCB.TabIndex = 36
        Me.UpdateBalanceOnTriggerCB.Text = "Update balance on bet triggered"
        '
        'ExcelOptions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(806, 561)
        Me.Controls.Add(Me.UpdateBalanceOnTriggerCB)
        Me.Controls.Add(Me.ExcelFullStreamReadTriggers)
        Me.Controls.Add(Me.MinCouponRowsExcel)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ExportQuickPickList)
        Me.Controls.Add(Me.IncludePreSettled)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.CheckedListBox1)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.RestoreRefsButton)
        Me.Controls.Add(Me.LogCurrentBets)
        Me.Controls.Add(Me.ResultsWorksheetList)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LogBetResults)
        Me.Controls.Add(Me.ShowBalance)
        Me.Controls.Add(Me.enableTriggeredBetting)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.excelCellRefTB)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.workBookList)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.workSheetList)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ExcelOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Excel - log current prices"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.UpdateBetsBatchSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BelowMinBetBatchSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MinCouponRowsExcel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents workSheetList As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents workBookList As System.Windows.Forms.ComboBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents excelCellRefTB As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents enableTriggeredBetting As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents LogBetResults As System.Windows.Forms.CheckBox
    Friend WithEvents ResultsWorksheetList As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ShowBalance As System.Windows.Forms.CheckBox
    Friend WithEvents LogCurrentBets As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents RestoreRefsButton As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents UpdateTriggerAppendN As System.Windows.Forms.CheckBox
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents IncludePreSettled As System.Windows.Forms.CheckBox
    Friend WithEvents PlaceMarketPandL As System.Windows.Forms.CheckBox
    Friend WithEvents QuickPickReloadSelectFirstMarket As System.Windows.Forms.CheckBox
    Friend WithEvents BelowMinStakeBatchSizeLabel As System.Windows.Forms.Label
    Friend WithEvents BelowMinBetBatchSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents UpdateBetsBatchSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ExportQuickPickList As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents MinCouponRowsExcel As System.Windows.Forms.NumericUpDown
    Friend WithEvents RoundTriggerOddsNearest As System.Windows.Forms.CheckBox
    Friend WithEvents ExcelBetsAsyncCB As System.Windows.Forms.CheckBox
    Friend WithEvents WinMarketPandL As System.Windows.Forms.CheckBox
    Friend WithEvents ExcelFullStreamReadTriggers As System.Windows.Forms.CheckBox
    Friend WithEvents UpdateBalanceOnTriggerCB As System.Windows.Forms.CheckBox
End Class
