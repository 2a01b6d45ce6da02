<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExcelQuickLink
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
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExcelQuickLink))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.OpenAddlTabsCheckBox = New System.Windows.Forms.CheckBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewCheckedListBoxColumn1 = New Betting_Assistant.DataGridViewCheckedListBoxColumn()
        Me.DataGridViewCheckedListBoxColumn2 = New Betting_Assistant.DataGridViewCheckedListBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LogNow = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Workbook = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Worksheet = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.OriginCell = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.QuickPickMarkets = New Betting_Assistant.DataGridViewCheckedListBoxColumn()
        Me.AdditionalColumns = New Betting_Assistant.DataGridViewCheckedListBoxColumn()
        Me.EnableTriggeredBetting = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.AutoSelectOption = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.AutoSelectTime = New Betting_Assistant.SpinEditColumn()
        Me.LogMyBets = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ResultsSheet = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.ExportQuickPick = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.IncludePreSettled = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.RestorePreviousResults = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ShowBalance = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.IncludeAllWalletsInBalance = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ClearMatchedOdds = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ClearRefOnAutoSelect = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ClearOnManualSelect = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.UpdateAppendN = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.AutoSelectFirstMarket = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.includeWinAndLoseMultiWinner = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.includeWinAndLoseSingleWinner = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ProcessFSTriggers = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.UpdateBalanceOnTrigger = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Panel1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.DataGridView1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(907, 457)
        Me.Panel1.TabIndex = 0
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.LogNow, Me.Workbook, Me.Worksheet, Me.OriginCell, Me.QuickPickMarkets, Me.AdditionalColumns, Me.EnableTriggeredBetting, Me.AutoSelectOption, Me.AutoSelectTime, Me.LogMyBets, Me.ResultsSheet, Me.ExportQuickPick, Me.IncludePreSettled, Me.RestorePreviousResults, Me.ShowBalance, Me.IncludeAllWalletsInBalance, Me.ClearMatchedOdds, Me.ClearRefOnAutoSelect, Me.ClearOnManualSelect, Me.UpdateAppendN, Me.AutoSelectFirstMarket, Me.includeWinAndLoseMultiWinner, Me.includeWinAndLoseSingleWinner, Me.ProcessFSTriggers, Me.UpdateBalanceOnTrigger})
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 32
        Me.DataGridView1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.Size = New System.Drawing.Size(907, 457)
        Me.DataGridView1.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.OpenAddlTabsCheckBox)
        Me.Panel2.Controls.Add(Me.Button2)
        Me.Panel2.Controls.Add(Me.Button1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 457)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(907, 55)
        Me.Panel2.TabIndex = 1
        '
        'OpenAddlTabsCheckBox
        '
        Me.OpenAddlTabsCheckBox.AutoSize = True
        Me.OpenAddlTabsCheckBox.Location = New System.Drawing.Point(12, 19)
        Me.OpenAddlTabsCheckBox.Name = "OpenAddlTabsCheckBox"
        Me.OpenAddlTabsCheckBox.Size = New System.Drawing.Size(193, 17)
        Me.OpenAddlTabsCheckBox.TabIndex = 2
        Me.OpenAddlTabsCheckBox.Text = "Open additional tabs when required"
        Me.OpenAddlTabsCheckBox.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(684, 15)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(90, 23)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Save and close"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(820, 15)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Start logging"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Workbook"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Origin Cell"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'DataGridViewCheckedListBoxColumn1
        '
        Me.DataGridViewCheckedListBoxColumn1.HeaderText = "Quick Pick Markets"
        Me.DataGridViewCheckedListBoxColumn1.listType = Betting_Assistant.DataGridViewCheckedListBoxColumn.listTypeEnum.markets
        Me.DataGridViewCheckedListBoxColumn1.Name = "DataGridViewCheckedListBoxColumn1"
        Me.DataGridViewCheckedListBoxColumn1.ReadOnly = True
        Me.DataGridViewCheckedListBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewCheckedListBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewCheckedListBoxColumn1.Width = 200
        '
        'DataGridViewCheckedListBoxColumn2
        '
        Me.DataGridViewCheckedListBoxColumn2.HeaderText = "Additional columns"
        Me.DataGridViewCheckedListBoxColumn2.listType = Betting_Assistant.DataGridViewCheckedListBoxColumn.listTypeEnum.additionalColumns
        Me.DataGridViewCheckedListBoxColumn2.Name = "DataGridViewCheckedListBoxColumn2"
        Me.DataGridViewCheckedListBoxColumn2.ReadOnly = True
        Me.DataGridViewCheckedListBoxColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewCheckedListBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Auto Select Minutes Before Off"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        '
        'LogNow
        '
        Me.LogNow.HeaderText = ""
        Me.LogNow.Name = "LogNow"
        Me.LogNow.ReadOnly = True
        Me.LogNow.Text = "Start logging"
        Me.LogNow.UseColumnTextForButtonValue = True
        '
        'Workbook
        '
        Me.Workbook.HeaderText = "Workbook"
        Me.Workbook.Name = "Workbook"
        Me.Workbook.ReadOnly = True
        Me.Workbook.Width = 200
        '
        'Worksheet
        '
        Me.Worksheet.HeaderText = "Worksheet"
        Me.Worksheet.Name = "Worksheet"
        Me.Worksheet.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Worksheet.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'OriginCell
        '
        Me.OriginCell.HeaderText = "Origin Cell"
        Me.OriginCell.Name = "OriginCell"
        Me.OriginCell.Width = 50
        '
        'QuickPickMarkets
        '
        Me.QuickPickMarkets.HeaderText = "Quick Pick Markets"
        Me.QuickPickMarkets.listType = Betting_Assistant.DataGridViewCheckedListBoxColumn.listTypeEnum.markets
        Me.QuickPickMarkets.Name = "QuickPickMarkets"
        Me.QuickPickMarkets.ReadOnly = True
        Me.QuickPickMarkets.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.QuickPickMarkets.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.QuickPickMarkets.Width = 60
        '
        'AdditionalColumns
        '
        Me.AdditionalColumns.HeaderText = "Additional columns"
        Me.AdditionalColumns.listType = Betting_Assistant.DataGridViewCheckedListBoxColumn.listTypeEnum.additionalColumns
        Me.AdditionalColumns.Name = "AdditionalColumns"
        Me.AdditionalColumns.ReadOnly = True
        Me.AdditionalColumns.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.AdditionalColumns.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.AdditionalColumns.Width = 60
        '
        'EnableTriggeredBetting
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.NullValue = "false"
        Me.EnableTriggeredBetting.DefaultCellStyle = DataGridViewCellStyle5
        Me.EnableTriggeredBetting.HeaderText = "Enable triggered betting"
        Me.EnableTriggeredBetting.Name = "EnableTriggeredBetting"
        Me.EnableTriggeredBetting.Width = 50
        '
        'AutoSelectOption
        '
        Me.AutoSelectOption.HeaderText = "Auto select option"
        Me.AutoSelectOption.Items.AddRange(New Object() {"", "Wait until scheduled off of preceding race", "Wait until actual off of preceding race", "At specific time before off"})
        Me.AutoSelectOption.Name = "AutoSelectOption"
        Me.AutoSelectOption.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.AutoSelectOption.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.AutoSelectOption.Width = 200
        '
        'AutoSelectTime
        '
        Me.AutoSelectTime.HeaderText = "Auto Select Minutes Before Off"
        Me.AutoSelectTime.Name = "AutoSelectTime"
        Me.AutoSelectTime.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.AutoSelectTime.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.AutoSelectTime.Width = 80
        '
        'LogMyBets
        '
        Me.LogMyBets.HeaderText = "Log My Bets"
        Me.LogMyBets.Name = "LogMyBets"
        Me.LogMyBets.Width = 50
        '
        'ResultsSheet
        '
        Me.ResultsSheet.HeaderText = "Results sheet"
        Me.ResultsSheet.Name = "ResultsSheet"
        Me.ResultsSheet.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'ExportQuickPick
        '
        Me.ExportQuickPick.HeaderText = "Export Quick Pick List"
        Me.ExportQuickPick.Name = "ExportQuickPick"
        Me.ExportQuickPick.Width = 50
        '
        'IncludePreSettled
        '
        Me.IncludePreSettled.HeaderText = "Include pre-settled"
        Me.IncludePreSettled.Name = "IncludePreSettled"
        Me.IncludePreSettled.Width = 65
        '
        'RestorePreviousResults
        '
        Me.RestorePreviousResults.HeaderText = "Restore Previous Results"
        Me.RestorePreviousResults.Name = "RestorePreviousResults"
        Me.RestorePreviousResults.Width = 50
        '
        'ShowBalance
        '
        Me.ShowBalance.HeaderText = "Show balance"
        Me.ShowBalance.Name = "ShowBalance"
        Me.ShowBalance.Width = 50
        '
        'IncludeAllWalletsInBalance
        '
        Me.IncludeAllWalletsInBalance.HeaderText = "Balance includes all wallets"
        Me.IncludeAllWalletsInBalance.Name = "IncludeAllWalletsInBalance"
        '
        'ClearMatchedOdds
        '
        Me.ClearMatchedOdds.HeaderText = """CLEAR"" trigger clears matched odds"
        Me.ClearMatchedOdds.Name = "ClearMatchedOdds"
        Me.ClearMatchedOdds.Width = 50
        '
        'ClearRefOnAutoSelect
        '
        Me.ClearRefOnAutoSelect.HeaderText = "Clear bet refs on auto select market"
        Me.ClearRefOnAutoSelect.Name = "ClearRefOnAutoSelect"
        Me.ClearRefOnAutoSelect.Width = 50
        '
        'ClearOnManualSelect
        '
        Me.ClearOnManualSelect.HeaderText = "Clear bet refs on manual select market"
        Me.ClearOnManualSelect.Name = "ClearOnManualSelect"
        Me.ClearOnManualSelect.Width = 50
        '
        'UpdateAppendN
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.NullValue = "True"
        Me.UpdateAppendN.DefaultCellStyle = DataGridViewCellStyle6
        Me.UpdateAppendN.HeaderText = """UPDATE"" trigger appends ""N"" to new bet ref"
        Me.UpdateAppendN.Name = "UpdateAppendN"
        Me.UpdateAppendN.Width = 50
        '
        'AutoSelectFirstMarket
        '
        Me.AutoSelectFirstMarket.HeaderText = "Auto select first market"
        Me.AutoSelectFirstMarket.Name = "AutoSelectFirstMarket"
        Me.AutoSelectFirstMarket.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.AutoSelectFirstMarket.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.AutoSelectFirstMarket.Width = 50
        '
        'includeWinAndLoseMultiWinner
        '
        Me.includeWinAndLoseMultiWinner.HeaderText = "P&L contains win & lose figures in multi winner markets"
        Me.includeWinAndLoseMultiWinner.Name = "includeWinAndLoseMultiWinner"
        Me.includeWinAndLoseMultiWinner.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.includeWinAndLoseMultiWinner.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'includeWinAndLoseSingleWinner
        '
        Me.includeWinAndLoseSingleWinner.HeaderText = "P&L contains win & lose figures in single winner markets"
        Me.includeWinAndLoseSingleWinner.Name = "includeWinAndLoseSingleWinner"
        '
        'ProcessFSTriggers
        '
        Me.ProcessFSTriggers.HeaderText = "Process full stream triggers when no price updates"
        Me.ProcessFSTriggers.Name = "ProcessFSTriggers"
        Me.ProcessFSTriggers.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ProcessFSTriggers.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'UpdateBalanceOnTrigger
        '
        Me.UpdateBalanceOnTrigger.HeaderText = "Update balance on bet triggered"
        Me.UpdateBalanceOnTrigger.Name = "UpdateBalanceOnTrigger"
        '
        'ExcelQuickLink
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(907, 512)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ExcelQuickLink"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Excel Quick Link"
        Me.Panel1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewCheckedListBoxColumn1 As Betting_Assistant.DataGridViewCheckedListBoxColumn
    Friend WithEvents DataGridViewCheckedListBoxColumn2 As Betting_Assistant.DataGridViewCheckedListBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OpenAddlTabsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents LogNow As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents Workbook As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Worksheet As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents OriginCell As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents QuickPickMarkets As Betting_Assistant.DataGridViewCheckedListBoxColumn
    Friend WithEvents AdditionalColumns As Betting_Assistant.DataGridViewCheckedListBoxColumn
    Friend WithEvents EnableTriggeredBetting As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents AutoSelectOption As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents AutoSelectTime As Betting_Assistant.SpinEditColumn
    Friend WithEvents LogMyBets As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ResultsSheet As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents ExportQuickPick As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents IncludePreSettled As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents RestorePreviousResults As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ShowBalance As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents IncludeAllWalletsInBalance As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ClearMatchedOdds As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ClearRefOnAutoSelect As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ClearOnManualSelect As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents UpdateAppendN As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents AutoSelectFirstMarket As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents includeWinAndLoseMultiWinner As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents includeWinAndLoseSingleWinner As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ProcessFSTriggers As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents UpdateBalanceOnTrigger As System.Windows.Forms.DataGridViewCheckBoxColumn
End Class
