' Declares the tab page's buttons, inputs, check boxes, grids, timers, context menu and a
' RefreshBets object as WithEvents fields. Being declared WithEvents lets any method of this
' partial class handle their events through a Handles clause, without adding handlers by hand.
Partial Class betfairTabPage
    Inherits TabPage
    Public WithEvents betsManGrid As BetsManagerGrid
    Public WithEvents mainBetsManGrid As BetsManagerGrid
    Private WithEvents button1 As MyButton
    Private WithEvents backFieldButton As MyButton
    Public WithEvents PlaceDutchBetButton As MyButton
    Public WithEvents dutchLayRadio As RadioButton
    Private WithEvents cancelBetsButton As MyButton
    Private WithEvents cancelBetsButton1 As MyButton
    Private WithEvents cancelBetsButton2 As MyButton
    Private WithEvents testButton As Button
    Public WithEvents verifyBetsCheckBox As CheckBox
    Public WithEvents tradingModeCheckBox As CheckBox
    Public WithEvents overrideOddsCheckBox As CheckBox
    Public WithEvents overrideLayOddsCheckbox As CheckBox
    Public WithEvents cancelAfterMatchCheckBox As CheckBox
    Public WithEvents ctxMenu As ContextMenu
    Private WithEvents stakeInput As TextBox
    Private WithEvents oddsInput As TextBox
    Private WithEvents backOddsInput As TextBox
    Public WithEvents dutchProfitInput As TextBox
    Public WithEvents refreshTimer As Timer
    Private WithEvents refreshSilksTimer As Timer
    Private WithEvents selectMarketTimer As Timer
    ''' <summary>
    ''' Assigning a new object to any WithEvents field, this one included, detaches Handles-bound
    ''' handlers from the old object and attaches them to the new one.
    ''' </summary>
    Public WithEvents refreshBetsObj As RefreshBets
    Public WithEvents leftPanel As CollapsibleGroupBox
End Class
