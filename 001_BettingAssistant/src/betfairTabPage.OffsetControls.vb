Imports System
Imports System.Web.HttpUtility
Imports System.Windows.Forms
Partial Public Class betfairTabPage

    Inherits TabPage

    Public WithEvents tickOffset As System.Windows.Forms.NumericUpDown
    ''' <summary>
    ''' On a main page, changing this copies the value to each sub-tab of the selected main tab; a
    ''' sub-tab's own change stays local.
    ''' </summary>
    Public WithEvents tickOffsetFillPerc As System.Windows.Forms.NumericUpDown
    Public WithEvents ladderToGridButton As MyButton
    Private WithEvents gridToLadderButton As MyButton
    Private WithEvents ladderCloseAllLabel As Label
    Private WithEvents ladderCancelAllButton As MyButton
    Private WithEvents ladderLiveStreamButton As MyButton
    ''' <summary>
    ''' Copied to sub-tabs under the same rule as tickOffsetFillPerc.
    ''' </summary>
    Public WithEvents AutoGreenCB As CheckBox
    ''' <summary>
    ''' A click logs every current bet, then forces a bets refresh.
    ''' </summary>
    Private WithEvents refreshBetsButton As MyButton
    ''' <summary>
    ''' A click switches between dutch profit and dutch liability and relabels this.
    ''' </summary>
    Private WithEvents dutchLabel As Label
    ''' <summary>
    ''' Requests nothing until a market is open.
    ''' </summary>
    Private WithEvents manualRefreshButton As MyButton

    Private WithEvents ladderChartType As ComboBox
    Public WithEvents altLevelProfitTickOffset As OffsetNumericUpDown
    Public WithEvents altLevelProfitOffsetOpposing As CheckBox
    Public WithEvents altLevelProfitVisible As CheckBox
    Public WithEvents calcTicksAsPercCB As CheckBox
End Class
