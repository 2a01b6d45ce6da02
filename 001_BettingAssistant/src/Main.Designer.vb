<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.FileMenuItem = New System.Windows.Forms.MenuItem
        Me.profilesMenuItem = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.preferencesMenuItem = New System.Windows.Forms.MenuItem
        Me.colourPrefsMenuItem = New System.Windows.Forms.MenuItem
        Me.customColumnsMenuItem = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.exitMenuItem = New System.Windows.Forms.MenuItem
        Me.ViewMenuItem = New System.Windows.Forms.MenuItem
        Me.displayBetsManagerMenuItem = New System.Windows.Forms.MenuItem
        Me.displayBettingOptionsMenuItem = New System.Windows.Forms.MenuItem
        Me.MenuItem40 = New System.Windows.Forms.MenuItem
        Me.MenuItem41 = New System.Windows.Forms.MenuItem
        Me.MenuItem42 = New System.Windows.Forms.MenuItem
        Me.showPlaceMarketMenu = New System.Windows.Forms.MenuItem
        Me.soundNotificationsMenuItem = New System.Windows.Forms.MenuItem
        Me.MenuItem43 = New System.Windows.Forms.MenuItem
        Me.dashboardMenuItem = New System.Windows.Forms.MenuItem
        Me.transactionLogMenuItem = New System.Windows.Forms.MenuItem
        Me.performanceMenuItem = New System.Windows.Forms.MenuItem
        Me.refreshLogMenuItem = New System.Windows.Forms.MenuItem
        Me.MarketsMenuItem = New System.Windows.Forms.MenuItem
        Me.searchAddMarketsMenuItem = New System.Windows.Forms.MenuItem
        Me.couponsMenuItem = New System.Windows.Forms.MenuItem
        Me.soccerInPlayCouponMenuItem = New System.Windows.Forms.MenuItem
        Me.soccerInPlayCustomCouponMenuItem = New System.Windows.Forms.MenuItem
        Me.soccerCorrectScoreCouponMenuItem = New System.Windows.Forms.MenuItem
        Me.soccerOverUnderCouponMenuItem = New System.Windows.Forms.MenuItem
        Me.tennisInPlayCouponMenuItem = New System.Windows.Forms.MenuItem
        Me.allInPlayCouponMenuItem = New System.Windows.Forms.MenuItem
        Me.activeMarketsCouponMenuItem = New System.Windows.Forms.MenuItem
        Me.MenuItem27 = New System.Windows.Forms.MenuItem
        Me.MenuItem28 = New System.Windows.Forms.MenuItem
        Me.MenuItem29 = New System.Windows.Forms.MenuItem
        Me.MenuItem59 = New System.Windows.Forms.MenuItem
        Me.MenuItem30 = New System.Windows.Forms.MenuItem
        Me.ToolsMenuItem = New System.Windows.Forms.MenuItem
        Me.bookmakingMenuItem = New System.Windows.Forms.MenuItem
        Me.turftraxMenuItem = New System.Windows.Forms.MenuItem
        Me.MenuItem50 = New System.Windows.Forms.MenuItem
        Me.layInRunningBotMenuItem = New System.Windows.Forms.MenuItem
        Me.layFavSysMenuItem = New System.Windows.Forms.MenuItem
        Me.greyhoundSystemMenuItem = New System.Windows.Forms.MenuItem
        Me.custom1MenuItem = New System.Windows.Forms.MenuItem
        Me.layFieldWhenLayMatchedMenuItem = New System.Windows.Forms.MenuItem
        Me.laySelectionWhenBackMatchedMenuItem = New System.Windows.Forms.MenuItem
        Me.MenuItem57 = New System.Windows.Forms.MenuItem
        Me.mirrorBetsMenuItem = New System.Windows.Forms.MenuItem
        Me.ExcelMenuItem = New System.Windows.Forms.MenuItem
        Me.excelLinkMenuItem = New System.Windows.Forms.MenuItem
        Me.triggerBettingMenuItem = New System.Windows.Forms.MenuItem
        Me.MenuItem62 = New System.Windows.Forms.MenuItem
        Me.excelOptionsMenuItem = New System.Windows.Forms.MenuItem
        Me.excelLinkActivityMenuItem = New System.Windows.Forms.MenuItem
        Me.excelErrorLogMenuItem = New System.Windows.Forms.MenuItem
        Me.HelpMenuItem = New System.Windows.Forms.MenuItem
        Me.readMeMenuItem = New System.Windows.Forms.MenuItem
        Me.subscriptionMenuItem = New System.Windows.Forms.MenuItem
        Me.TabControl1 = New Betting_Assistant.MarketsTabControl
        Me.statBar = New System.Windows.Forms.StatusBar
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel
        Me.StatusBarPanel2 = New System.Windows.Forms.StatusBarPanel
        Me.StatusBarPanel3 = New System.Windows.Forms.StatusBarPanel
        Me.StatusBarPanel4 = New System.Windows.Forms.StatusBarPanel
        Me.StatusBarPanel5 = New System.Windows.Forms.StatusBarPanel
        Me.requestsStatusBarPanel = New System.Windows.Forms.StatusBarPanel
        Me.transStatusBarPanel = New System.Windows.Forms.StatusBarPanel
        Me.LastAction = New System.Windows.Forms.StatusBar
        Me.LastActionPanel = New System.Windows.Forms.StatusBarPanel
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.requestsStatusBarPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.transStatusBarPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LastActionPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.FileMenuItem, Me.ViewMenuItem, Me.MarketsMenuItem, Me.ToolsMenuItem, Me.ExcelMenuItem, Me.HelpMenuItem})
        '
        'FileMenuItem
        '
        Me.FileMenuItem.Index = 0
        Me.FileMenuItem.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.profilesMenuItem, Me.MenuItem2, Me.preferencesMenuItem, Me.colourPrefsMenuItem, Me.customColumnsMenuItem, Me.MenuItem6, Me.exitMenuItem})
        Me.FileMenuItem.Text = "&File"
        '
        'profilesMenuItem
        '
        Me.profilesMenuItem.Index = 0
        Me.profilesMenuItem.Text = "&Profiles..."
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "-"
        '
        'preferencesMenuItem
        '
        Me.preferencesMenuItem.Index = 2
        Me.preferencesMenuItem.Text = "P&references..."
        '
        'colourPrefsMenuItem
        '
        Me.colourPrefsMenuItem.Index = 3
        Me.colourPrefsMenuItem.Text = "&Colour preferences..."
        '
        'customColumnsMenuItem
        '
        Me.customColumnsMenuItem.Index = 4
        Me.customColumnsMenuItem.Text = "C&ustom columns..."
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 5
        Me.MenuItem6.Text = "-"
        '
        'exitMenuItem
        '
        Me.exitMenuItem.Index = 6
        Me.exitMenuItem.Text = "E&xit"
        '
        'ViewMenuItem
        '
        Me.ViewMenuItem.Index = 1
        Me.ViewMenuItem.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.displayBetsManagerMenuItem, Me.displayBettingOptionsMenuItem, Me.MenuItem40, Me.MenuItem41, Me.MenuItem42, Me.showPlaceMarketMenu, Me.soundNotificationsMenuItem, Me.MenuItem43, Me.dashboardMenuItem, Me.transactionLogMenuItem, Me.performanceMenuItem, Me.refreshLogMenuItem})
        Me.ViewMenuItem.Text = "&View"
        '
        'displayBetsManagerMenuItem
        '
        Me.displayBetsManagerMenuItem.Index = 0
        Me.displayBetsManagerMenuItem.Text = "My &Bets"
        '
        'displayBettingOptionsMenuItem
        '
        Me.displayBettingOptionsMenuItem.Index = 1
        Me.displayBettingOptionsMenuItem.Text = "Betting &options"
        '
        'MenuItem40
        '
        Me.MenuItem40.Index = 2
        Me.MenuItem40.Text = "-"
        '
        'MenuItem41
        '
        Me.MenuItem41.Checked = True
        Me.MenuItem41.Index = 3
        Me.MenuItem41.RadioCheck = True
        Me.MenuItem41.Text = "&Grid interface"
        '
        'MenuItem42
        '
        Me.MenuItem42.Index = 4
        Me.MenuItem42.RadioCheck = True
        Me.MenuItem42.Text = "&Ladder interface"
        '
        'showPlaceMarketMenu
        '
        Me.showPlaceMarketMenu.Enabled = False
        Me.showPlaceMarketMenu.Index = 5
        Me.showPlaceMarketMenu.Text = "Show &place market"
        '
        'soundNotificationsMenuItem
        '
        Me.soundNotificationsMenuItem.Index = 6
        Me.soundNotificationsMenuItem.Text = "&Sound notifications"
        '
        'MenuItem43
        '
        Me.MenuItem43.Index = 7
        Me.MenuItem43.Text = "-"
        '
        'dashboardMenuItem
        '
        Me.dashboardMenuItem.Index = 8
        Me.dashboardMenuItem.Text = "&Dashboard"
        '
        'transactionLogMenuItem
        '
        Me.transactionLogMenuItem.Index = 9
        Me.transactionLogMenuItem.Text = "&Transaction log"
        '
        'performanceMenuItem
        '
        Me.performanceMenuItem.Index = 10
        Me.performanceMenuItem.Text = "P&erformance"
        '
        'refreshLogMenuItem
        '
        Me.refreshLogMenuItem.Index = 11
        Me.refreshLogMenuItem.Text = "&Refresh log"
        '
        'MarketsMenuItem
        '
        Me.MarketsMenuItem.Index = 2
        Me.MarketsMenuItem.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.searchAddMarketsMenuItem, Me.couponsMenuItem, Me.MenuItem27, Me.MenuItem28})
        Me.MarketsMenuItem.Text = "&Markets"
        '
        'searchAddMarketsMenuItem
        '
        Me.searchAddMarketsMenuItem.Index = 0
        Me.searchAddMarketsMenuItem.Text = "&Find and add markets..."
        '
        'couponsMenuItem
        '
        Me.couponsMenuItem.Index = 1
        Me.couponsMenuItem.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.soccerInPlayCouponMenuItem, Me.soccerInPlayCustomCouponMenuItem, Me.soccerCorrectScoreCouponMenuItem, Me.soccerOverUnderCouponMenuItem, Me.tennisInPlayCouponMenuItem, Me.allInPlayCouponMenuItem, Me.activeMarketsCouponMenuItem})
        Me.couponsMenuItem.Text = "&Coupons"
        '
        'soccerInPlayCouponMenuItem
        '
        Me.soccerInPlayCouponMenuItem.Index = 0
        Me.soccerInPlayCouponMenuItem.Text = "In-play soccer match odds"
        '
        'soccerInPlayCustomCouponMenuItem
        '
        Me.soccerInPlayCustomCouponMenuItem.Index = 1
        Me.soccerInPlayCustomCouponMenuItem.Text = "In-play soccer (all markets)"
        '
        'soccerCorrectScoreCouponMenuItem
        '
        Me.soccerCorrectScoreCouponMenuItem.Index = 2
        Me.soccerCorrectScoreCouponMenuItem.Text = "In-play soccer correct score"
        '
        'soccerOverUnderCouponMenuItem
        '
        Me.soccerOverUnderCouponMenuItem.Index = 3
        Me.soccerOverUnderCouponMenuItem.Text = "Soccer over/under 2.5 goals"
        '
        'tennisInPlayCouponMenuItem
        '
        Me.tennisInPlayCouponMenuItem.Index = 4
        Me.tennisInPlayCouponMenuItem.Text = "In-play tennis match odds"
        '
        'allInPlayCouponMenuItem
        '
        Me.allInPlayCouponMenuItem.Index = 5
        Me.allInPlayCouponMenuItem.Text = "All in-play markets"
        '
        'activeMarketsCouponMenuItem
        '
        Me.activeMarketsCouponMenuItem.Index = 6
        Me.activeMarketsCouponMenuItem.Text = "Markets with my bets"
        '
        'MenuItem27
        '
        Me.MenuItem27.Index = 2
        Me.MenuItem27.Text = "-"
        '
        'MenuItem28
        '
        Me.MenuItem28.Index = 3
        Me.MenuItem28.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem29, Me.MenuItem59, Me.MenuItem30})
        Me.MenuItem28.Text = "Quick pick auto select"
        '
        'MenuItem29
        '
        Me.MenuItem29.Index = 0
        Me.MenuItem29.RadioCheck = True
        Me.MenuItem29.Text = "Wait until scheduled off"
        '
        'MenuItem59
        '
        Me.MenuItem59.Index = 1
        Me.MenuItem59.RadioCheck = True
        Me.MenuItem59.Text = "Wait until actual off"
        '
        'MenuItem30
        '
        Me.MenuItem30.Index = 2
        Me.MenuItem30.RadioCheck = True
        Me.MenuItem30.Text = "Time before off..."
        '
        'ToolsMenuItem
        '
        Me.ToolsMenuItem.Index = 3
        Me.ToolsMenuItem.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.bookmakingMenuItem, Me.turftraxMenuItem, Me.MenuItem50, Me.layInRunningBotMenuItem, Me.layFavSysMenuItem, Me.greyhoundSystemMenuItem, Me.custom1MenuItem, Me.layFieldWhenLayMatchedMenuItem, Me.laySelectionWhenBackMatchedMenuItem, Me.MenuItem57, Me.mirrorBetsMenuItem})
        Me.ToolsMenuItem.Text = "&Tools"
        '
        'bookmakingMenuItem
        '
        Me.bookmakingMenuItem.Index = 0
        Me.bookmakingMenuItem.Text = "&Bookmaking..."
        '
        'turftraxMenuItem
        '
        Me.turftraxMenuItem.Index = 1
        Me.turftraxMenuItem.Text = "&Turftrax keypad..."
        '
        'MenuItem50
        '
        Me.MenuItem50.Index = 2
        Me.MenuItem50.Text = "-"
        '
        'layInRunningBotMenuItem
        '
        Me.layInRunningBotMenuItem.Index = 3
        Me.layInRunningBotMenuItem.Text = "Lay in running bot..."
        '
        'layFavSysMenuItem
        '
        Me.layFavSysMenuItem.Index = 4
        Me.layFavSysMenuItem.Text = "Lay favourite system..."
        '
        'greyhoundSystemMenuItem
        '
        Me.greyhoundSystemMenuItem.Index = 5
        Me.greyhoundSystemMenuItem.Text = "Greyhound system..."
        '
        'custom1MenuItem
        '
        Me.custom1MenuItem.Index = 6
        Me.custom1MenuItem.Text = "Cancel remaining lays and back when matched..."
        '
        'layFieldWhenLayMatchedMenuItem
        '
        Me.layFieldWhenLayMatchedMenuItem.Index = 7
        Me.layFieldWhenLayMatchedMenuItem.Text = "Lay field when lay matched..."
        '
        'laySelectionWhenBackMatchedMenuItem
        '
        Me.laySelectionWhenBackMatchedMenuItem.Index = 8
        Me.laySelectionWhenBackMatchedMenuItem.Text = "Lay selection when back matched..."
        '
        'MenuItem57
        '
        Me.MenuItem57.Index = 9
        Me.MenuItem57.Text = "-"
        '
        'mirrorBetsMenuItem
        '
        Me.mirrorBetsMenuItem.Index = 10
        Me.mirrorBetsMenuItem.Text = "&Mirror bets..."
        '
        'ExcelMenuItem
        '
        Me.ExcelMenuItem.Index = 4
        Me.ExcelMenuItem.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.excelLinkMenuItem, Me.triggerBettingMenuItem, Me.MenuItem62, Me.excelOptionsMenuItem, Me.excelLinkActivityMenuItem, Me.excelErrorLogMenuItem})
        Me.ExcelMenuItem.Text = "E&xcel"
        '
        'excelLinkMenuItem
        '
        Me.excelLinkMenuItem.Index = 0
        Me.excelLinkMenuItem.Text = "Excel &quick link..."
        '
        'triggerBettingMenuItem
        '
        Me.triggerBettingMenuItem.Index = 1
        Me.triggerBettingMenuItem.Text = "&Triggered betting"
        Me.triggerBettingMenuItem.Visible = False
        '
        'MenuItem62
        '
        Me.MenuItem62.Index = 2
        Me.MenuItem62.Text = "-"
        '
        'excelOptionsMenuItem
        '
        Me.excelOptionsMenuItem.Index = 3
        Me.excelOptionsMenuItem.Text = "&Log current prices..."
        '
        'excelLinkActivityMenuItem
        '
        Me.excelLinkActivityMenuItem.Index = 4
        Me.excelLinkActivityMenuItem.Text = "Link &activity"
        '
        'excelErrorLogMenuItem
        '
        Me.excelErrorLogMenuItem.Index = 5
        Me.excelErrorLogMenuItem.Text = "&Error log"
        '
        'HelpMenuItem
        '
        Me.HelpMenuItem.Index = 5
        Me.HelpMenuItem.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.readMeMenuItem, Me.subscriptionMenuItem})
        Me.HelpMenuItem.Text = "&Help"
        '
        'readMeMenuItem
        '
        Me.readMeMenuItem.Index = 0
        Me.readMeMenuItem.Text = "&Read me"
        '
        'subscriptionMenuItem
        '
        Me.subscriptionMenuItem.Index = 1
        Me.subscriptionMenuItem.Text = "&Subscription..."
        '
        'TabControl1
        '
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1016, 650)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl1.TabIndex = 0
        '
        'statBar
        '
        Me.statBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.statBar.Location = New System.Drawing.Point(0, 672)
        Me.statBar.Name = "statBar"
        Me.statBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1, Me.StatusBarPanel2, Me.StatusBarPanel3, Me.StatusBarPanel4, Me.StatusBarPanel5, Me.requestsStatusBarPanel, Me.transStatusBarPanel})
        Me.statBar.ShowPanels = True
        Me.statBar.Size = New System.Drawing.Size(1016, 22)
        Me.statBar.TabIndex = 2
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.StatusBarPanel1.Name = "StatusBarPanel1"
        Me.StatusBarPanel1.Text = "Account balance:"
        Me.StatusBarPanel1.Width = 160
        '
        'StatusBarPanel2
        '
        Me.StatusBarPanel2.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.StatusBarPanel2.Name = "StatusBarPanel2"
        Me.StatusBarPanel2.Text = "Exposure:"
        Me.StatusBarPanel2.Width = 140
        '
        'StatusBarPanel3
        '
        Me.StatusBarPanel3.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.StatusBarPanel3.Name = "StatusBarPanel3"
        Me.StatusBarPanel3.Text = "Commission:"
        Me.StatusBarPanel3.Width = 120
        '
        'StatusBarPanel4
        '
        Me.StatusBarPanel4.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.StatusBarPanel4.Name = "StatusBarPanel4"
        Me.StatusBarPanel4.Text = "Tick offset: off"
        Me.StatusBarPanel4.Width = 110
        '
        'StatusBarPanel5
        '
        Me.StatusBarPanel5.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.StatusBarPanel5.Name = "StatusBarPanel5"
        Me.StatusBarPanel5.Text = "Stop loss: off"
        Me.StatusBarPanel5.Width = 110
        '
        'requestsStatusBarPanel
        '
        Me.requestsStatusBarPanel.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.requestsStatusBarPanel.Name = "requestsStatusBarPanel"
        Me.requestsStatusBarPanel.Text = "Requests/sec: 0"
        Me.requestsStatusBarPanel.Width = 140
        '
        'transStatusBarPanel
        '
        Me.transStatusBarPanel.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.transStatusBarPanel.Name = "transStatusBarPanel"
        Me.transStatusBarPanel.Text = "Transactions: 0"
        Me.transStatusBarPanel.Width = 120
        '
        'LastAction
        '
        Me.LastAction.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LastAction.Location = New System.Drawing.Point(0, 650)
        Me.LastAction.Name = "LastAction"
        Me.LastAction.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.LastActionPanel})
        Me.LastAction.ShowPanels = True
        Me.LastAction.Size = New System.Drawing.Size(1016, 22)
        Me.LastAction.SizingGrip = False
        Me.LastAction.TabIndex = 1
        '
        'LastActionPanel
        '
        Me.LastActionPanel.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.LastActionPanel.Name = "LastActionPanel"
        Me.LastActionPanel.Style = System.Windows.Forms.StatusBarPanelStyle.OwnerDraw
        Me.LastActionPanel.Width = 1016
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1016, 694)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.LastAction)
        Me.Controls.Add(Me.statBar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Menu = Me.MainMenu1
        Me.Name = "Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Betdaq"
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.requestsStatusBarPanel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.transStatusBarPanel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LastActionPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents FileMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents profilesMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents preferencesMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents colourPrefsMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents customColumnsMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents exitMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents ViewMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents displayBetsManagerMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents displayBettingOptionsMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem40 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem41 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem42 As System.Windows.Forms.MenuItem
    Friend WithEvents showPlaceMarketMenu As System.Windows.Forms.MenuItem
    Friend WithEvents soundNotificationsMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem43 As System.Windows.Forms.MenuItem
    Friend WithEvents dashboardMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents transactionLogMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents performanceMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents refreshLogMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents MarketsMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents searchAddMarketsMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents couponsMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents soccerInPlayCouponMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents soccerInPlayCustomCouponMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents soccerCorrectScoreCouponMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents soccerOverUnderCouponMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents tennisInPlayCouponMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents allInPlayCouponMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents activeMarketsCouponMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem27 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem28 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem29 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem59 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem30 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolsMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents bookmakingMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents turftraxMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem50 As System.Windows.Forms.MenuItem
    Friend WithEvents layInRunningBotMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents layFavSysMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents greyhoundSystemMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents custom1MenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents layFieldWhenLayMatchedMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents laySelectionWhenBackMatchedMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem57 As System.Windows.Forms.MenuItem
    Friend WithEvents mirrorBetsMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents ExcelMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents excelLinkMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents triggerBettingMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem62 As System.Windows.Forms.MenuItem
    Friend WithEvents excelOptionsMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents excelLinkActivityMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents excelErrorLogMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents HelpMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents readMeMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents subscriptionMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents TabControl1 As Betting_Assistant.MarketsTabControl
    Friend WithEvents statBar As System.Windows.Forms.StatusBar
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel2 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel3 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel4 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel5 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents requestsStatusBarPanel As System.Windows.Forms.StatusBarPanel
    Friend WithEvents transStatusBarPanel As System.Windows.Forms.StatusBarPanel
    Friend WithEvents LastAction As System.Windows.Forms.StatusBar
    Friend WithEvents LastActionPanel As System.Windows.Forms.StatusBarPanel

End Class
