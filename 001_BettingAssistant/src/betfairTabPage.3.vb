Imports System
Imports System.Web.HttpUtility
Imports System.Windows.Forms
Partial Public Class betfairTabPage

    Inherits TabPage

    Public WithEvents tickOffset As System.Windows.Forms.NumericUpDown
    Public WithEvents tickOffsetFillPerc As System.Windows.Forms.NumericUpDown
    Public WithEvents fillKillCheckBox As CheckBox
    Public WithEvents fillKillDelay As NumericUpDown
    Public WithEvents ladderToGridButton As MyButton
    Private WithEvents gridToLadderButton As MyButton
    Private WithEvents ladderCloseAllLabel As Label
    Private WithEvents ladderCancelAllButton As MyButton
    Private WithEvents ladderLiveStreamButton As MyButton
    Public WithEvents AutoGreenCB As CheckBox
    Public WithEvents pricesPanelTableLayoutPanel As GridPanel
    Private WithEvents refreshBetsButton As MyButton
    Private WithEvents marketsSplitter As System.Windows.Forms.Splitter
    Private WithEvents quickPickSplitter As System.Windows.Forms.Splitter
    Private WithEvents dutchLabel As Label
    Private WithEvents marketsRefreshButton As MyButton
    Private WithEvents autoRefreshTickBox As CheckBox
    Private WithEvents manualRefreshButton As MyButton
    Public WithEvents overrideBackOddsTB As TextBox
    Public WithEvents overrideLayOddsTB As TextBox
    Private WithEvents stopLossComp As ComboBox
    Private WithEvents stopLossOffset As OffsetNumericUpDown
    Private WithEvents stopLossSubmitButton As Button

    Private WithEvents ladderChartType As ComboBox
    Public WithEvents tickOffsetDelay As NumericUpDown
    Public WithEvents gridSortOrder As MyComboBox
    Public WithEvents backOffsetUpDown As OffsetNumericUpDown
    Public WithEvents layOffsetUpDown As OffsetNumericUpDown
    Public WithEvents altLevelProfitTickOffset As OffsetNumericUpDown
    Public WithEvents altLevelProfitOffsetOpposing As CheckBox
    Public WithEvents altLevelProfitVisible As CheckBox
    Public WithEvents calcTicksAsPercCB As CheckBox
End Class
