' Settings that the code reads or writes but that no other MySettings part declares. Each one is
' user-scoped and kept by PortableSettingsProvider like its neighbours; its type and default come
' from the code that uses it: the control that edits it (its designer state and range), the
' values it is compared with, or the setting it pairs with. The web service addresses at the end
' are application-scoped like Betting_Assistant_raldador_Service1.
Namespace My

    Partial Friend NotInheritable Class MySettings

        ' Preferences OnlyToday checkbox, unchecked in the designer
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property quickPickOnlyToday() As Boolean
            Get
                Return CType(Me("quickPickOnlyToday"), Boolean)
            End Get
            Set
                Me("quickPickOnlyToday") = value
            End Set
        End Property

        ' OffsetNumericUpDown -1000..1000, Convert.ToInt32, sign tested
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property altLevelProfitTickOffset() As Integer
            Get
                Return CType(Me("altLevelProfitTickOffset"), Integer)
            End Get
            Set
                Me("altLevelProfitTickOffset") = value
            End Set
        End Property

        ' ThrottleLimitUpDown 1..500, designer value 20; Dim As Integer
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("20")> _
        Public Property throttleLimit() As Integer
            Get
                Return CType(Me("throttleLimit"), Integer)
            End Get
            Set
                Me("throttleLimit") = value
            End Set
        End Property

        ' CompressedLadder checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property compressedLadder() As Boolean
            Get
                Return CType(Me("compressedLadder"), Boolean)
            End Get
            Set
                Me("compressedLadder") = value
            End Set
        End Property

        ' LadderPanel reads .Count and adds 2,5,10,20,50,100 when short
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" />")> _
        Public Property ladderStakes() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("ladderStakes"), Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("ladderStakes") = value
            End Set
        End Property

        ' checkbox built in betfairTabPage
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property altLevelProfitOffsetOpposing() As Boolean
            Get
                Return CType(Me("altLevelProfitOffsetOpposing"), Boolean)
            End Get
            Set
                Me("altLevelProfitOffsetOpposing") = value
            End Set
        End Property

        ' exchAPI.GetPrices sets True unless disableRollUpStakes (default False)
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property rollUpStakesActive() As Boolean
            Get
                Return CType(Me("rollUpStakesActive"), Boolean)
            End Get
            Set
                Me("rollUpStakesActive") = value
            End Set
        End Property

        ' ReverseLadder checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property reverseLadder() As Boolean
            Get
                Return CType(Me("reverseLadder"), Boolean)
            End Get
            Set
                Me("reverseLadder") = value
            End Set
        End Property

        ' RollUpStakes 0..1000; 0 tested in exchAPI.GetPrices getPrices
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property rollUpStakes() As Integer
            Get
                Return CType(Me("rollUpStakes"), Integer)
            End Get
            Set
                Me("rollUpStakes") = value
            End Set
        End Property

        ' HorseNotesFolder text box, empty in the designer; left empty it is the settings folder,
        ' which the program makes at start (Main.setGlobals), as it does for its logs
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property horseNotesFolder() As String
            Get
                If CType(Me("horseNotesFolder"), String) = "" Then Return New PortableSettingsProvider().GetAppSettingsPath()
                Return CType(Me("horseNotesFolder"), String)
            End Get
            Set
                Me("horseNotesFolder") = value
            End Set
        End Property

        ' forced False by loadPrefs
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property showVirtualPrices() As Boolean
            Get
                Return CType(Me("showVirtualPrices"), Boolean)
            End Get
            Set
                Me("showVirtualPrices") = value
            End Set
        End Property

        ' getVal(text) into filterInPlayMarkets(totalMatched As Decimal)
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property excludeBelowTotalMatched() As Decimal
            Get
                Return CType(Me("excludeBelowTotalMatched"), Decimal)
            End Get
            Set
                Me("excludeBelowTotalMatched") = value
            End Set
        End Property

        ' MinPricesTimeoutUK 200..20000, designer 200; compared with pricesTimeout (Integer)
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("200")> _
        Public Property minPricesTimeout() As Integer
            Get
                Return CType(Me("minPricesTimeout"), Integer)
            End Get
            Set
                Me("minPricesTimeout") = value
            End Set
        End Property

        ' MinBetsTimeoutUK 200..20000, designer 200; compared with betsTimeout (Integer)
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("200")> _
        Public Property minBetsTimeout() As Integer
            Get
                Return CType(Me("minBetsTimeout"), Integer)
            End Get
            Set
                Me("minBetsTimeout") = value
            End Set
        End Property

        ' IgnoreRedLevelProfit checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ignoreRedLevelProfit() As Boolean
            Get
                Return CType(Me("ignoreRedLevelProfit"), Boolean)
            End Get
            Set
                Me("ignoreRedLevelProfit") = value
            End Set
        End Property

        ' menu item toggle in ladderPopup
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property showLadderPopupOverround() As Boolean
            Get
                Return CType(Me("showLadderPopupOverround"), Boolean)
            End Get
            Set
                Me("showLadderPopupOverround") = value
            End Set
        End Property

        ' MyBetsOptions CheckBox3, unchecked in the designer
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property myBetsAverageOdds() As Boolean
            Get
                Return CType(Me("myBetsAverageOdds"), Boolean)
            End Get
            Set
                Me("myBetsAverageOdds") = value
            End Set
        End Property

        ' GridAltKeyReversesOdds checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property gridAltReverseOdds() As Boolean
            Get
                Return CType(Me("gridAltReverseOdds"), Boolean)
            End Get
            Set
                Me("gridAltReverseOdds") = value
            End Set
        End Property

        ' 0 means not set (LadderPanel tests <> 0)
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property ladderChartHeight() As Integer
            Get
                Return CType(Me("ladderChartHeight"), Integer)
            End Get
            Set
                Me("ladderChartHeight") = value
            End Set
        End Property

        ' UseBetsManagerCB / MyBetsOptions CheckBox1, unchecked in the designers
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property useNewBetsManager() As Boolean
            Get
                Return CType(Me("useNewBetsManager"), Boolean)
            End Get
            Set
                Me("useNewBetsManager") = value
            End Set
        End Property

        ' MyTreeView tests IsNothing(favSports)
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property favSports() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("favSports"), Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("favSports") = value
            End Set
        End Property

        ' LevelProfitChartInLevelProfitColumn checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property levelProfitChartInLevelProfit() As Boolean
            Get
                Return CType(Me("levelProfitChartInLevelProfit"), Boolean)
            End Get
            Set
                Me("levelProfitChartInLevelProfit") = value
            End Set
        End Property

        ' LadderDepth 3..50, designer 3
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("3")> _
        Public Property ladderDepth() As Integer
            Get
                Return CType(Me("ladderDepth"), Integer)
            End Get
            Set
                Me("ladderDepth") = value
            End Set
        End Property

        ' altLevelProfitVisible checkbox built in betfairTabPage
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property altLevelProfitEnabled() As Boolean
            Get
                Return CType(Me("altLevelProfitEnabled"), Boolean)
            End Get
            Set
                Me("altLevelProfitEnabled") = value
            End Set
        End Property

        ' True: this build stores the remembered name AES-encrypted (LoginForm.vb CheckBox1_CheckedChanged, Button1_Click)
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property userNameAESEncrypted() As Boolean
            Get
                Return CType(Me("userNameAESEncrypted"), Boolean)
            End Get
            Set
                Me("userNameAESEncrypted") = value
            End Set
        End Property

        ' chartOptions sample label colour in the designer
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Lime")> _
        Public Property candleRiseBorderColour() As Global.System.Drawing.Color
            Get
                Return CType(Me("candleRiseBorderColour"), Global.System.Drawing.Color)
            End Get
            Set
                Me("candleRiseBorderColour") = value
            End Set
        End Property

        ' chartOptions sample label colour in the designer
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Red")> _
        Public Property candleFallBorderColour() As Global.System.Drawing.Color
            Get
                Return CType(Me("candleFallBorderColour"), Global.System.Drawing.Color)
            End Get
            Set
                Me("candleFallBorderColour") = value
            End Set
        End Property

        ' CandlePeriod 5..3600, designer 60; ChartArrayList field As Integer
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("60")> _
        Public Property candlePeriod() As Integer
            Get
                Return CType(Me("candlePeriod"), Integer)
            End Get
            Set
                Me("candlePeriod") = value
            End Set
        End Property

        ' ColorPrefs reset value FromArgb(240, 240, 240)
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("240, 240, 240")> _
        Public Property LadderGridColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("LadderGridColor"), Global.System.Drawing.Color)
            End Get
            Set
                Me("LadderGridColor") = value
            End Set
        End Property

        ' displayLevelProfitColumn checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ladderLevelProfitEnabled() As Boolean
            Get
                Return CType(Me("ladderLevelProfitEnabled"), Boolean)
            End Get
            Set
                Me("ladderLevelProfitEnabled") = value
            End Set
        End Property

        ' LadderPanel reads .Count and adds "0"
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" />")> _
        Public Property ladderSelectedStakes() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("ladderSelectedStakes"), Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("ladderSelectedStakes") = value
            End Set
        End Property

        ' UKAutoAdjustCB checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property autoAdjustPerformance() As Boolean
            Get
                Return CType(Me("autoAdjustPerformance"), Boolean)
            End Get
            Set
                Me("autoAdjustPerformance") = value
            End Set
        End Property

        ' AllowKeepBetsInPlayCB checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property allowKeepBetsPlacedInPlay() As Boolean
            Get
                Return CType(Me("allowKeepBetsPlacedInPlay"), Boolean)
            End Get
            Set
                Me("allowKeepBetsPlacedInPlay") = value
            End Set
        End Property

        ' GridStakeButtonsVisible checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property gridStakeButtonsVisible() As Boolean
            Get
                Return CType(Me("gridStakeButtonsVisible"), Boolean)
            End Get
            Set
                Me("gridStakeButtonsVisible") = value
            End Set
        End Property

        ' column list item 10; hidden by the column menu
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property conditionalBetsVisible() As Boolean
            Get
                Return CType(Me("conditionalBetsVisible"), Boolean)
            End Get
            Set
                Me("conditionalBetsVisible") = value
            End Set
        End Property

        ' grown with "" per custom column (customColumns.checkArraySize)
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" />")> _
        Public Property customColMasterCol() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("customColMasterCol"), Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("customColMasterCol") = value
            End Set
        End Property

        ' LiveVideoExternalChromeSize 20..1000, designer 100; <> 100 tested
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("100")> _
        Public Property liveVideoChromePopUpSizePerc() As Integer
            Get
                Return CType(Me("liveVideoChromePopUpSizePerc"), Integer)
            End Get
            Set
                Me("liveVideoChromePopUpSizePerc") = value
            End Set
        End Property

        ' BollingerStdDevs 2..10000, designer 2; Dim As Integer
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("2")> _
        Public Property bollingerStdDevs() As Integer
            Get
                Return CType(Me("bollingerStdDevs"), Integer)
            End Get
            Set
                Me("bollingerStdDevs") = value
            End Set
        End Property

        ' MACDSlow 5..10000, designer 20
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("20")> _
        Public Property macdSlow() As Integer
            Get
                Return CType(Me("macdSlow"), Integer)
            End Get
            Set
                Me("macdSlow") = value
            End Set
        End Property

        ' MACDFast 5..10000, designer 20
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("20")> _
        Public Property macdFast() As Integer
            Get
                Return CType(Me("macdFast"), Integer)
            End Get
            Set
                Me("macdFast") = value
            End Set
        End Property

        ' MACDSmooth 5..10000, designer 20
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("20")> _
        Public Property macdSmooth() As Integer
            Get
                Return CType(Me("macdSmooth"), Integer)
            End Get
            Set
                Me("macdSmooth") = value
            End Set
        End Property

        ' chartOptions sample label colour in the designer
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Blue")> _
        Public Property bollingerFillColour() As Global.System.Drawing.Color
            Get
                Return CType(Me("bollingerFillColour"), Global.System.Drawing.Color)
            End Get
            Set
                Me("bollingerFillColour") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property hiliteUnselectedTabsOnBetMatch() As Boolean
            Get
                Return CType(Me("hiliteUnselectedTabsOnBetMatch"), Boolean)
            End Get
            Set
                Me("hiliteUnselectedTabsOnBetMatch") = value
            End Set
        End Property

        ' ExternalBrowserRB radio, not checked in the designer
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property displayLiveVideoPopUpFromChromeBrowser() As Boolean
            Get
                Return CType(Me("displayLiveVideoPopUpFromChromeBrowser"), Boolean)
            End Get
            Set
                Me("displayLiveVideoPopUpFromChromeBrowser") = value
            End Set
        End Property

        ' RowsUpDown 1..5, designer 1
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property ladderPopUpRows() As Integer
            Get
                Return CType(Me("ladderPopUpRows"), Integer)
            End Get
            Set
                Me("ladderPopUpRows") = value
            End Set
        End Property

        ' ColsUpDown 1..20, designer 1
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property ladderPopColumns() As Integer
            Get
                Return CType(Me("ladderPopColumns"), Integer)
            End Get
            Set
                Me("ladderPopColumns") = value
            End Set
        End Property

        ' LoginForm combo items .com/.co.uk/.com2; .com is index 0
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute(".com")> _
        Public Property betdaqServer() As String
            Get
                Return CType(Me("betdaqServer"), String)
            End Get
            Set
                Me("betdaqServer") = value
            End Set
        End Property

        ' MyBetsOptions CheckBox2, unchecked in the designer
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property displayKeepBetOptions() As Boolean
            Get
                Return CType(Me("displayKeepBetOptions"), Boolean)
            End Get
            Set
                Me("displayKeepBetOptions") = value
            End Set
        End Property

        ' SecondsBeforeRefreshChange 1..10000, designer 30
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("30")> _
        Public Property secondsBeforeRefreshChange() As Integer
            Get
                Return CType(Me("secondsBeforeRefreshChange"), Integer)
            End Get
            Set
                Me("secondsBeforeRefreshChange") = value
            End Set
        End Property

        ' radio 1/2/3; WithdrawalReprice (1) is checked in the designer
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property withdrawRepriceOption() As Integer
            Get
                Return CType(Me("withdrawRepriceOption"), Integer)
            End Get
            Set
                Me("withdrawRepriceOption") = value
            End Set
        End Property

        ' twin of pricesTimeout (Integer, 2000); Int(x * 0.9) written back
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("2000")> _
        Public Property pricesTimeoutAUS() As Integer
            Get
                Return CType(Me("pricesTimeoutAUS"), Integer)
            End Get
            Set
                Me("pricesTimeoutAUS") = value
            End Set
        End Property

        ' "left;top;width;height", "" means not stored
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property chartPosition() As String
            Get
                Return CType(Me("chartPosition"), String)
            End Get
            Set
                Me("chartPosition") = value
            End Set
        End Property

        ' 0 means not stored, at least 100 otherwise
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property ladderPopUpHeight() As Integer
            Get
                Return CType(Me("ladderPopUpHeight"), Integer)
            End Get
            Set
                Me("ladderPopUpHeight") = value
            End Set
        End Property

        ' loadPrefColWidths pads it with ";50" to 54 entries, in step with gridOrder
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("50")> _
        Public Property gridWidths() As String
            Get
                Return CType(Me("gridWidths"), String)
            End Get
            Set
                Me("gridWidths") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property externalBrowserLiveVideoAlwaysOnTop() As Boolean
            Get
                Return CType(Me("externalBrowserLiveVideoAlwaysOnTop"), Boolean)
            End Get
            Set
                Me("externalBrowserLiveVideoAlwaysOnTop") = value
            End Set
        End Property

        ' BollingerPeriod 5..10000, designer 20
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("20")> _
        Public Property bollingerPeriod() As Integer
            Get
                Return CType(Me("bollingerPeriod"), Integer)
            End Get
            Set
                Me("bollingerPeriod") = value
            End Set
        End Property

        ' MovingAverageShort 5..10000, designer 20
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("20")> _
        Public Property shortMovingAvg() As Integer
            Get
                Return CType(Me("shortMovingAvg"), Integer)
            End Get
            Set
                Me("shortMovingAvg") = value
            End Set
        End Property

        ' MovingAverageMedium 5..10000, designer 200
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("200")> _
        Public Property mediumMovingAvg() As Integer
            Get
                Return CType(Me("mediumMovingAvg"), Integer)
            End Get
            Set
                Me("mediumMovingAvg") = value
            End Set
        End Property

        ' MovingAverageLong 5..10000, designer 500
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("500")> _
        Public Property longMovingAvg() As Integer
            Get
                Return CType(Me("longMovingAvg"), Integer)
            End Get
            Set
                Me("longMovingAvg") = value
            End Set
        End Property

        ' chartOptions sample label colour in the designer
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Blue")> _
        Public Property bollingerOuterColour() As Global.System.Drawing.Color
            Get
                Return CType(Me("bollingerOuterColour"), Global.System.Drawing.Color)
            End Get
            Set
                Me("bollingerOuterColour") = value
            End Set
        End Property

        ' chartOptions sample label colour in the designer
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Lime")> _
        Public Property lastPriceMatchedColour() As Global.System.Drawing.Color
            Get
                Return CType(Me("lastPriceMatchedColour"), Global.System.Drawing.Color)
            End Get
            Set
                Me("lastPriceMatchedColour") = value
            End Set
        End Property

        ' chartOptions sample label colour in the designer
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Magenta")> _
        Public Property macdAverageColour() As Global.System.Drawing.Color
            Get
                Return CType(Me("macdAverageColour"), Global.System.Drawing.Color)
            End Get
            Set
                Me("macdAverageColour") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property candleMACD() As Boolean
            Get
                Return CType(Me("candleMACD"), Boolean)
            End Get
            Set
                Me("candleMACD") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ohlcMACD() As Boolean
            Get
                Return CType(Me("ohlcMACD"), Boolean)
            End Get
            Set
                Me("ohlcMACD") = value
            End Set
        End Property

        ' chartOptions sample label colour in the designer
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("CadetBlue")> _
        Public Property tradedVolFillColour() As Global.System.Drawing.Color
            Get
                Return CType(Me("tradedVolFillColour"), Global.System.Drawing.Color)
            End Get
            Set
                Me("tradedVolFillColour") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property solidSelectionHilite() As Boolean
            Get
                Return CType(Me("solidSelectionHilite"), Boolean)
            End Get
            Set
                Me("solidSelectionHilite") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ladderPopUpMinimiseWithMainWindow() As Boolean
            Get
                Return CType(Me("ladderPopUpMinimiseWithMainWindow"), Boolean)
            End Get
            Set
                Me("ladderPopUpMinimiseWithMainWindow") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property singleClickRedCursorLadder() As Boolean
            Get
                Return CType(Me("singleClickRedCursorLadder"), Boolean)
            End Get
            Set
                Me("singleClickRedCursorLadder") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property sortSoccerFixturesByTime() As Boolean
            Get
                Return CType(Me("sortSoccerFixturesByTime"), Boolean)
            End Get
            Set
                Me("sortSoccerFixturesByTime") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property rememberPlaceBetPosition() As Boolean
            Get
                Return CType(Me("rememberPlaceBetPosition"), Boolean)
            End Get
            Set
                Me("rememberPlaceBetPosition") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property rightClickReversesBets() As Boolean
            Get
                Return CType(Me("rightClickReversesBets"), Boolean)
            End Get
            Set
                Me("rightClickReversesBets") = value
            End Set
        End Property

        ' BackWomPerc1 designer 70 (percent, / 100)
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("70")> _
        Public Property backWomPerc1() As Integer
            Get
                Return CType(Me("backWomPerc1"), Integer)
            End Get
            Set
                Me("backWomPerc1") = value
            End Set
        End Property

        ' BackWomPerc2 designer 20
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("20")> _
        Public Property backWomPerc2() As Integer
            Get
                Return CType(Me("backWomPerc2"), Integer)
            End Get
            Set
                Me("backWomPerc2") = value
            End Set
        End Property

        ' BackWomPerc3 designer 10
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("10")> _
        Public Property backWomPerc3() As Integer
            Get
                Return CType(Me("backWomPerc3"), Integer)
            End Get
            Set
                Me("backWomPerc3") = value
            End Set
        End Property

        ' LayWomPerc1 designer 70
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("70")> _
        Public Property layWomPerc1() As Integer
            Get
                Return CType(Me("layWomPerc1"), Integer)
            End Get
            Set
                Me("layWomPerc1") = value
            End Set
        End Property

        ' LayWomPerc2 designer 20
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("20")> _
        Public Property layWomPerc2() As Integer
            Get
                Return CType(Me("layWomPerc2"), Integer)
            End Get
            Set
                Me("layWomPerc2") = value
            End Set
        End Property

        ' LayWomPerc3 designer 10
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("10")> _
        Public Property layWomPerc3() As Integer
            Get
                Return CType(Me("layWomPerc3"), Integer)
            End Get
            Set
                Me("layWomPerc3") = value
            End Set
        End Property

        ' FlashLastTraded checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property gridFlashLastPriceMatched() As Boolean
            Get
                Return CType(Me("gridFlashLastPriceMatched"), Boolean)
            End Get
            Set
                Me("gridFlashLastPriceMatched") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property singleClickRedCursor() As Boolean
            Get
                Return CType(Me("singleClickRedCursor"), Boolean)
            End Get
            Set
                Me("singleClickRedCursor") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ladderDisplayStakesChangingOdds() As Boolean
            Get
                Return CType(Me("ladderDisplayStakesChangingOdds"), Boolean)
            End Get
            Set
                Me("ladderDisplayStakesChangingOdds") = value
            End Set
        End Property

        ' Highlight60SecsTradedVolValue 1..1000, designer 60 (seconds)
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("60")> _
        Public Property highlightLast60SecsTradedVolLadderValue() As Integer
            Get
                Return CType(Me("highlightLast60SecsTradedVolLadderValue"), Integer)
            End Get
            Set
                Me("highlightLast60SecsTradedVolLadderValue") = value
            End Set
        End Property

        ' LadderLastPriceMatchedChartWidth 1..10, designer 10; Dim As Integer
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("10")> _
        Public Property ladderLastPriceChartLineWidth() As Integer
            Get
                Return CType(Me("ladderLastPriceChartLineWidth"), Integer)
            End Get
            Set
                Me("ladderLastPriceChartLineWidth") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property maxLiabPopupEnabled() As Boolean
            Get
                Return CType(Me("maxLiabPopupEnabled"), Boolean)
            End Get
            Set
                Me("maxLiabPopupEnabled") = value
            End Set
        End Property

        ' column list item 9
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property projectedSPVisible() As Boolean
            Get
                Return CType(Me("projectedSPVisible"), Boolean)
            End Get
            Set
                Me("projectedSPVisible") = value
            End Set
        End Property

        ' column list item 22
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property stallDrawColVisible() As Boolean
            Get
                Return CType(Me("stallDrawColVisible"), Boolean)
            End Get
            Set
                Me("stallDrawColVisible") = value
            End Set
        End Property

        ' column list item 24
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property horseNotesColumnVisible() As Boolean
            Get
                Return CType(Me("horseNotesColumnVisible"), Boolean)
            End Get
            Set
                Me("horseNotesColumnVisible") = value
            End Set
        End Property

        ' ThrottleReqCB checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property throttleRequests() As Boolean
            Get
                Return CType(Me("throttleRequests"), Boolean)
            End Get
            Set
                Me("throttleRequests") = value
            End Set
        End Property

        ' hidden by the column menu; nothing turns it on
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property layToBackColVisible() As Boolean
            Get
                Return CType(Me("layToBackColVisible"), Boolean)
            End Get
            Set
                Me("layToBackColVisible") = value
            End Set
        End Property

        ' Decimal presetStake; 0 means unset and is replaced by 5
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property AutoBackStake1() As Decimal
            Get
                Return CType(Me("AutoBackStake1"), Decimal)
            End Get
            Set
                Me("AutoBackStake1") = value
            End Set
        End Property

        ' 0 is replaced by 10
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property AutoBackStake2() As Decimal
            Get
                Return CType(Me("AutoBackStake2"), Decimal)
            End Get
            Set
                Me("AutoBackStake2") = value
            End Set
        End Property

        ' 0 is replaced by 20
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property AutoBackStake3() As Decimal
            Get
                Return CType(Me("AutoBackStake3"), Decimal)
            End Get
            Set
                Me("AutoBackStake3") = value
            End Set
        End Property

        ' 0 is replaced by 50
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property AutoBackStake4() As Decimal
            Get
                Return CType(Me("AutoBackStake4"), Decimal)
            End Get
            Set
                Me("AutoBackStake4") = value
            End Set
        End Property

        ' 0 is replaced by 100
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property AutoBackStake5() As Decimal
            Get
                Return CType(Me("AutoBackStake5"), Decimal)
            End Get
            Set
                Me("AutoBackStake5") = value
            End Set
        End Property

        ' 0 is replaced by 200
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property AutoBackStake6() As Decimal
            Get
                Return CType(Me("AutoBackStake6"), Decimal)
            End Get
            Set
                Me("AutoBackStake6") = value
            End Set
        End Property

        ' 0 is replaced by 5
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property AutoLayStake1() As Decimal
            Get
                Return CType(Me("AutoLayStake1"), Decimal)
            End Get
            Set
                Me("AutoLayStake1") = value
            End Set
        End Property

        ' 0 is replaced by 10
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property AutoLayStake2() As Decimal
            Get
                Return CType(Me("AutoLayStake2"), Decimal)
            End Get
            Set
                Me("AutoLayStake2") = value
            End Set
        End Property

        ' 0 is replaced by 20
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property AutoLayStake3() As Decimal
            Get
                Return CType(Me("AutoLayStake3"), Decimal)
            End Get
            Set
                Me("AutoLayStake3") = value
            End Set
        End Property

        ' 0 is replaced by 50
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property AutoLayStake4() As Decimal
            Get
                Return CType(Me("AutoLayStake4"), Decimal)
            End Get
            Set
                Me("AutoLayStake4") = value
            End Set
        End Property

        ' 0 is replaced by 100
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property AutoLayStake5() As Decimal
            Get
                Return CType(Me("AutoLayStake5"), Decimal)
            End Get
            Set
                Me("AutoLayStake5") = value
            End Set
        End Property

        ' 0 is replaced by 200
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property AutoLayStake6() As Decimal
            Get
                Return CType(Me("AutoLayStake6"), Decimal)
            End Get
            Set
                Me("AutoLayStake6") = value
            End Set
        End Property

        ' chartOptions sample label colour in the designer
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Red")> _
        Public Property candleFallFillColour() As Global.System.Drawing.Color
            Get
                Return CType(Me("candleFallFillColour"), Global.System.Drawing.Color)
            End Get
            Set
                Me("candleFallFillColour") = value
            End Set
        End Property

        ' chartOptions sample label colour in the designer
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("DimGray")> _
        Public Property candleRiseFillColour() As Global.System.Drawing.Color
            Get
                Return CType(Me("candleRiseFillColour"), Global.System.Drawing.Color)
            End Get
            Set
                Me("candleRiseFillColour") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property bollingerNoFill() As Boolean
            Get
                Return CType(Me("bollingerNoFill"), Boolean)
            End Get
            Set
                Me("bollingerNoFill") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property womPieChart() As Boolean
            Get
                Return CType(Me("womPieChart"), Boolean)
            End Get
            Set
                Me("womPieChart") = value
            End Set
        End Property

        ' chartOptions sample label colour in the designer
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Blue")> _
        Public Property macdDiffColour() As Global.System.Drawing.Color
            Get
                Return CType(Me("macdDiffColour"), Global.System.Drawing.Color)
            End Get
            Set
                Me("macdDiffColour") = value
            End Set
        End Property

        ' chartOptions sample label colour in the designer
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Green")> _
        Public Property macdColour() As Global.System.Drawing.Color
            Get
                Return CType(Me("macdColour"), Global.System.Drawing.Color)
            End Get
            Set
                Me("macdColour") = value
            End Set
        End Property

        ' SelectionFollowsGrid checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property changeChartWithMouseOverGrid() As Boolean
            Get
                Return CType(Me("changeChartWithMouseOverGrid"), Boolean)
            End Get
            Set
                Me("changeChartWithMouseOverGrid") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property womLastPriceMatched() As Boolean
            Get
                Return CType(Me("womLastPriceMatched"), Boolean)
            End Get
            Set
                Me("womLastPriceMatched") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property womCandle() As Boolean
            Get
                Return CType(Me("womCandle"), Boolean)
            End Get
            Set
                Me("womCandle") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property showVolumeBarsCandle() As Boolean
            Get
                Return CType(Me("showVolumeBarsCandle"), Boolean)
            End Get
            Set
                Me("showVolumeBarsCandle") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property horizGridLinesCandle() As Boolean
            Get
                Return CType(Me("horizGridLinesCandle"), Boolean)
            End Get
            Set
                Me("horizGridLinesCandle") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property vertGridLinesCandle() As Boolean
            Get
                Return CType(Me("vertGridLinesCandle"), Boolean)
            End Get
            Set
                Me("vertGridLinesCandle") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property chartOHLCShowMovingAverage() As Boolean
            Get
                Return CType(Me("chartOHLCShowMovingAverage"), Boolean)
            End Get
            Set
                Me("chartOHLCShowMovingAverage") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ohlcBollinger() As Boolean
            Get
                Return CType(Me("ohlcBollinger"), Boolean)
            End Get
            Set
                Me("ohlcBollinger") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property womOHLC() As Boolean
            Get
                Return CType(Me("womOHLC"), Boolean)
            End Get
            Set
                Me("womOHLC") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property showVolumeBarsOHLC() As Boolean
            Get
                Return CType(Me("showVolumeBarsOHLC"), Boolean)
            End Get
            Set
                Me("showVolumeBarsOHLC") = value
            End Set
        End Property

        ' chartOptions sample label colour in the designer
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Black")> _
        Public Property tradedVolBorderColour() As Global.System.Drawing.Color
            Get
                Return CType(Me("tradedVolBorderColour"), Global.System.Drawing.Color)
            End Get
            Set
                Me("tradedVolBorderColour") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property horizGridLinesOHLC() As Boolean
            Get
                Return CType(Me("horizGridLinesOHLC"), Boolean)
            End Get
            Set
                Me("horizGridLinesOHLC") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property vertGridLinesOHLC() As Boolean
            Get
                Return CType(Me("vertGridLinesOHLC"), Boolean)
            End Get
            Set
                Me("vertGridLinesOHLC") = value
            End Set
        End Property

        ' ColorPrefs LadderPrices sample back colour in the designer
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Blue")> _
        Public Property ladderPricesBackColour() As Global.System.Drawing.Color
            Get
                Return CType(Me("ladderPricesBackColour"), Global.System.Drawing.Color)
            End Get
            Set
                Me("ladderPricesBackColour") = value
            End Set
        End Property

        ' ColorPrefs LadderPrices sample fore colour in the designer
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("White")> _
        Public Property ladderPricesForeColour() As Global.System.Drawing.Color
            Get
                Return CType(Me("ladderPricesForeColour"), Global.System.Drawing.Color)
            End Get
            Set
                Me("ladderPricesForeColour") = value
            End Set
        End Property

        ' BelowMinBetBatchSize 1..15, designer 5; tab field As Integer
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("5")> _
        Public Property excelBelowMinBetBatchSize() As Integer
            Get
                Return CType(Me("excelBelowMinBetBatchSize"), Integer)
            End Get
            Set
                Me("excelBelowMinBetBatchSize") = value
            End Set
        End Property

        ' UpdateBetsBatchSize 1..15, designer 5; tab field As Integer
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("5")> _
        Public Property updateExcelBetsBatchSize() As Integer
            Get
                Return CType(Me("updateExcelBetsBatchSize"), Integer)
            End Get
            Set
                Me("updateExcelBetsBatchSize") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property matchedBetAlertWAVEnabled() As Boolean
            Get
                Return CType(Me("matchedBetAlertWAVEnabled"), Boolean)
            End Get
            Set
                Me("matchedBetAlertWAVEnabled") = value
            End Set
        End Property

        ' file name text box, empty in the designer
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property matchedBetAlertWAV() As String
            Get
                Return CType(Me("matchedBetAlertWAV"), String)
            End Get
            Set
                Me("matchedBetAlertWAV") = value
            End Set
        End Property

        ' DisplayGraph checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property showGraphOnLadder() As Boolean
            Get
                Return CType(Me("showGraphOnLadder"), Boolean)
            End Get
            Set
                Me("showGraphOnLadder") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ladderSelecToolTipEnabled() As Boolean
            Get
                Return CType(Me("ladderSelecToolTipEnabled"), Boolean)
            End Get
            Set
                Me("ladderSelecToolTipEnabled") = value
            End Set
        End Property

        ' LoginForm checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property useProxyServer() As Boolean
            Get
                Return CType(Me("useProxyServer"), Boolean)
            End Get
            Set
                Me("useProxyServer") = value
            End Set
        End Property

        ' Module1.altBackStake As Decimal
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property altBackStake() As Decimal
            Get
                Return CType(Me("altBackStake"), Decimal)
            End Get
            Set
                Me("altBackStake") = value
            End Set
        End Property

        ' forced False by loadPrefs
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property F4TogglesCrossMatching() As Boolean
            Get
                Return CType(Me("F4TogglesCrossMatching"), Boolean)
            End Get
            Set
                Me("F4TogglesCrossMatching") = value
            End Set
        End Property

        ' Module1 field As Decimal; RefreshRate 0.2..1000, designer 1
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property defaultRefreshRate() As Decimal
            Get
                Return CType(Me("defaultRefreshRate"), Decimal)
            End Get
            Set
                Me("defaultRefreshRate") = value
            End Set
        End Property

        ' LoadTodaysPlusHours 0..120, designer 8
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("8")> _
        Public Property loadTodaysEventsPlusHours() As Integer
            Get
                Return CType(Me("loadTodaysEventsPlusHours"), Integer)
            End Get
            Set
                Me("loadTodaysEventsPlusHours") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property hideMarketTreeTimes() As Boolean
            Get
                Return CType(Me("hideMarketTreeTimes"), Boolean)
            End Get
            Set
                Me("hideMarketTreeTimes") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property excludeGreyhoundPlaceMarkets() As Boolean
            Get
                Return CType(Me("excludeGreyhoundPlaceMarkets"), Boolean)
            End Get
            Set
                Me("excludeGreyhoundPlaceMarkets") = value
            End Set
        End Property

        ' nothing writes favSports; favourites are all sports until a list is stored
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property favAllSports() As Boolean
            Get
                Return CType(Me("favAllSports"), Boolean)
            End Get
            Set
                Me("favAllSports") = value
            End Set
        End Property

        ' radio button
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property keepOffsetInPlayByDefault() As Boolean
            Get
                Return CType(Me("keepOffsetInPlayByDefault"), Boolean)
            End Get
            Set
                Me("keepOffsetInPlayByDefault") = value
            End Set
        End Property

        ' radio button
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property keepOffsetSPByDefault() As Boolean
            Get
                Return CType(Me("keepOffsetSPByDefault"), Boolean)
            End Get
            Set
                Me("keepOffsetSPByDefault") = value
            End Set
        End Property

        ' MarketTreeVisible checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property marketTreeVisibleByDefault() As Boolean
            Get
                Return CType(Me("marketTreeVisibleByDefault"), Boolean)
            End Get
            Set
                Me("marketTreeVisibleByDefault") = value
            End Set
        End Property

        ' GridRowHeight 28..500, designer 28
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("28")> _
        Public Property gridCellHeight() As Integer
            Get
                Return CType(Me("gridCellHeight"), Integer)
            End Get
            Set
                Me("gridCellHeight") = value
            End Set
        End Property

        ' ToolTipInitialDelay 1..60000, designer 1 (timer interval)
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property formToolTipInitialDelay() As Integer
            Get
                Return CType(Me("formToolTipInitialDelay"), Integer)
            End Get
            Set
                Me("formToolTipInitialDelay") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ladderRightClickConditionalBet() As Boolean
            Get
                Return CType(Me("ladderRightClickConditionalBet"), Boolean)
            End Get
            Set
                Me("ladderRightClickConditionalBet") = value
            End Set
        End Property

        ' SaveTransLogOnExit checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property saveTransactionLog() As Boolean
            Get
                Return CType(Me("saveTransactionLog"), Boolean)
            End Get
            Set
                Me("saveTransactionLog") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property separateRefreshBeforeStart() As Boolean
            Get
                Return CType(Me("separateRefreshBeforeStart"), Boolean)
            End Get
            Set
                Me("separateRefreshBeforeStart") = value
            End Set
        End Property

        ' RefreshRateBeforeStart 0.2..100000, one decimal, designer 10; setRefreshRate(rate As Decimal)
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("10")> _
        Public Property refreshRateBeforeStart() As Decimal
            Get
                Return CType(Me("refreshRateBeforeStart"), Decimal)
            End Get
            Set
                Me("refreshRateBeforeStart") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property rightClickReverseBetsCustomColumns() As Boolean
            Get
                Return CType(Me("rightClickReverseBetsCustomColumns"), Boolean)
            End Get
            Set
                Me("rightClickReverseBetsCustomColumns") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property keepSelecNameVisibleWhenHiding() As Boolean
            Get
                Return CType(Me("keepSelecNameVisibleWhenHiding"), Boolean)
            End Get
            Set
                Me("keepSelecNameVisibleWhenHiding") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property gridColumnHeadersVisible() As Boolean
            Get
                Return CType(Me("gridColumnHeadersVisible"), Boolean)
            End Get
            Set
                Me("gridColumnHeadersVisible") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property displayStallDrawOnLadder() As Boolean
            Get
                Return CType(Me("displayStallDrawOnLadder"), Boolean)
            End Get
            Set
                Me("displayStallDrawOnLadder") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ladderTradedVolRatioOfLargestAmount() As Boolean
            Get
                Return CType(Me("ladderTradedVolRatioOfLargestAmount"), Boolean)
            End Get
            Set
                Me("ladderTradedVolRatioOfLargestAmount") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ladderTradedVolNextToLastPriceMatchedChart() As Boolean
            Get
                Return CType(Me("ladderTradedVolNextToLastPriceMatchedChart"), Boolean)
            End Get
            Set
                Me("ladderTradedVolNextToLastPriceMatchedChart") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property highlightLast60SecsTradedVolLadder() As Boolean
            Get
                Return CType(Me("highlightLast60SecsTradedVolLadder"), Boolean)
            End Get
            Set
                Me("highlightLast60SecsTradedVolLadder") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ladderHiliteCrossover() As Boolean
            Get
                Return CType(Me("ladderHiliteCrossover"), Boolean)
            End Get
            Set
                Me("ladderHiliteCrossover") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property gridProfitColumnClickUpdatesUnmatched() As Boolean
            Get
                Return CType(Me("gridProfitColumnClickUpdatesUnmatched"), Boolean)
            End Get
            Set
                Me("gridProfitColumnClickUpdatesUnmatched") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property autoSelectLadderOnTabSelect() As Boolean
            Get
                Return CType(Me("autoSelectLadderOnTabSelect"), Boolean)
            End Get
            Set
                Me("autoSelectLadderOnTabSelect") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property autoLevelTickOffsetDefault() As Boolean
            Get
                Return CType(Me("autoLevelTickOffsetDefault"), Boolean)
            End Get
            Set
                Me("autoLevelTickOffsetDefault") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property autoLevelStopLossDefault() As Boolean
            Get
                Return CType(Me("autoLevelStopLossDefault"), Boolean)
            End Get
            Set
                Me("autoLevelStopLossDefault") = value
            End Set
        End Property

        ' column list item 6
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property altLayStakeVisible() As Boolean
            Get
                Return CType(Me("altLayStakeVisible"), Boolean)
            End Get
            Set
                Me("altLayStakeVisible") = value
            End Set
        End Property

        ' NrLadders 1..99, designer 1; read into a Byte
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property NrLadders() As Byte
            Get
                Return CType(Me("NrLadders"), Byte)
            End Get
            Set
                Me("NrLadders") = value
            End Set
        End Property

        ' getVal(text) As Decimal
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property altLayStake() As Decimal
            Get
                Return CType(Me("altLayStake"), Decimal)
            End Get
            Set
                Me("altLayStake") = value
            End Set
        End Property

        ' "" means no remembered sort column
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property defaultPandLSortCol() As String
            Get
                Return CType(Me("defaultPandLSortCol"), String)
            End Get
            Set
                Me("defaultPandLSortCol") = value
            End Set
        End Property

        ' 1 ascending, 2 descending; only read when a sort column is stored
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property defaultPandLSortOrder() As Integer
            Get
                Return CType(Me("defaultPandLSortOrder"), Integer)
            End Get
            Set
                Me("defaultPandLSortOrder") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property rememberChartPosition() As Boolean
            Get
                Return CType(Me("rememberChartPosition"), Boolean)
            End Get
            Set
                Me("rememberChartPosition") = value
            End Set
        End Property

        ' ChartType combo index 0..4, used as the graph type
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property defaultChart() As Integer
            Get
                Return CType(Me("defaultChart"), Integer)
            End Get
            Set
                Me("defaultChart") = value
            End Set
        End Property

        ' 0 means not stored
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property ladderPopUpWidth() As Integer
            Get
                Return CType(Me("ladderPopUpWidth"), Integer)
            End Get
            Set
                Me("ladderPopUpWidth") = value
            End Set
        End Property

        ' column codes; loadPrefColWidths appends codes 2..54 in step with gridWidths
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property gridOrder() As String
            Get
                Return CType(Me("gridOrder"), String)
            End Get
            Set
                Me("gridOrder") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property excelFullStreamReadTriggersAtRefreshPeriod() As Boolean
            Get
                Return CType(Me("excelFullStreamReadTriggersAtRefreshPeriod"), Boolean)
            End Get
            Set
                Me("excelFullStreamReadTriggersAtRefreshPeriod") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property updateExcelBalanceOnTrigger() As Boolean
            Get
                Return CType(Me("updateExcelBalanceOnTrigger"), Boolean)
            End Get
            Set
                Me("updateExcelBalanceOnTrigger") = value
            End Set
        End Property

        ' LoginForm text box
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property proxyServer() As String
            Get
                Return CType(Me("proxyServer"), String)
            End Get
            Set
                Me("proxyServer") = value
            End Set
        End Property

        ' CInt(Val(text))
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property proxyPort() As Integer
            Get
                Return CType(Me("proxyPort"), Integer)
            End Get
            Set
                Me("proxyPort") = value
            End Set
        End Property

        ' LoginForm text box
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property proxyUserId() As String
            Get
                Return CType(Me("proxyUserId"), String)
            End Get
            Set
                Me("proxyUserId") = value
            End Set
        End Property

        ' CryptStr of the LoginForm text box
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property proxyPassword() As String
            Get
                Return CType(Me("proxyPassword"), String)
            End Get
            Set
                Me("proxyPassword") = value
            End Set
        End Property

        ' same family as colvisible1..10 (all True)
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property colvisible11() As Boolean
            Get
                Return CType(Me("colvisible11"), Boolean)
            End Get
            Set
                Me("colvisible11") = value
            End Set
        End Property

        ' same family as colvisible1..10 (all True)
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property colvisible12() As Boolean
            Get
                Return CType(Me("colvisible12"), Boolean)
            End Get
            Set
                Me("colvisible12") = value
            End Set
        End Property

        ' same family as colvisible1..10 (all True)
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property colvisible13() As Boolean
            Get
                Return CType(Me("colvisible13"), Boolean)
            End Get
            Set
                Me("colvisible13") = value
            End Set
        End Property

        ' Module1.layAt1000Stake As Decimal
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property layAt1000Stake() As Decimal
            Get
                Return CType(Me("layAt1000Stake"), Decimal)
            End Get
            Set
                Me("layAt1000Stake") = value
            End Set
        End Property

        ' forced False by loadPrefs
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property nettProfitAndLoss() As Boolean
            Get
                Return CType(Me("nettProfitAndLoss"), Boolean)
            End Get
            Set
                Me("nettProfitAndLoss") = value
            End Set
        End Property

        ' Module1.showSilksPref As Boolean; column list item 19
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property showSilksPref() As Boolean
            Get
                Return CType(Me("showSilksPref"), Boolean)
            End Get
            Set
                Me("showSilksPref") = value
            End Set
        End Property

        ' Module1.maxLiabPerClick As Boolean; MaxLiabPerClickCB checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property maxLiabPerClick() As Boolean
            Get
                Return CType(Me("maxLiabPerClick"), Boolean)
            End Get
            Set
                Me("maxLiabPerClick") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property cancelBetsOnLevelProfitGrid() As Boolean
            Get
                Return CType(Me("cancelBetsOnLevelProfitGrid"), Boolean)
            End Get
            Set
                Me("cancelBetsOnLevelProfitGrid") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property cancelBetsOnLevelProfitLadder() As Boolean
            Get
                Return CType(Me("cancelBetsOnLevelProfitLadder"), Boolean)
            End Get
            Set
                Me("cancelBetsOnLevelProfitLadder") = value
            End Set
        End Property

        ' MultiRowTabs checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property multiLineTabs() As Boolean
            Get
                Return CType(Me("multiLineTabs"), Boolean)
            End Get
            Set
                Me("multiLineTabs") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property titleBarSubInfo() As Boolean
            Get
                Return CType(Me("titleBarSubInfo"), Boolean)
            End Get
            Set
                Me("titleBarSubInfo") = value
            End Set
        End Property

        ' StakingMode combo items Stake/Liability/Payout; Module1.stakingMode starts at 0
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Stake")> _
        Public Property defaultStakingMode() As String
            Get
                Return CType(Me("defaultStakingMode"), String)
            End Get
            Set
                Me("defaultStakingMode") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property myBetsDisplayedByDefault() As Boolean
            Get
                Return CType(Me("myBetsDisplayedByDefault"), Boolean)
            End Get
            Set
                Me("myBetsDisplayedByDefault") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property displayPathOnGridHeader() As Boolean
            Get
                Return CType(Me("displayPathOnGridHeader"), Boolean)
            End Get
            Set
                Me("displayPathOnGridHeader") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property gridCancelBackBetsHotKeyEnabled() As Boolean
            Get
                Return CType(Me("gridCancelBackBetsHotKeyEnabled"), Boolean)
            End Get
            Set
                Me("gridCancelBackBetsHotKeyEnabled") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property gridCancelLayBetsHotKeyEnabled() As Boolean
            Get
                Return CType(Me("gridCancelLayBetsHotKeyEnabled"), Boolean)
            End Get
            Set
                Me("gridCancelLayBetsHotKeyEnabled") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ladderStakeHotKeysEnabled() As Boolean
            Get
                Return CType(Me("ladderStakeHotKeysEnabled"), Boolean)
            End Get
            Set
                Me("ladderStakeHotKeysEnabled") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property staggerStartTimes() As Boolean
            Get
                Return CType(Me("staggerStartTimes"), Boolean)
            End Get
            Set
                Me("staggerStartTimes") = value
            End Set
        End Property

        ' GridPageUpDownKeys checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property pageUpDownCouponKey() As Boolean
            Get
                Return CType(Me("pageUpDownCouponKey"), Boolean)
            End Get
            Set
                Me("pageUpDownCouponKey") = value
            End Set
        End Property

        ' GridDeleteKey checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property deleteKeyCloseCouponMarket() As Boolean
            Get
                Return CType(Me("deleteKeyCloseCouponMarket"), Boolean)
            End Get
            Set
                Me("deleteKeyCloseCouponMarket") = value
            End Set
        End Property

        ' MaxDiagLogFileSize 10..100000, designer 10
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("10")> _
        Public Property maxDiagFileSize() As Integer
            Get
                Return CType(Me("maxDiagFileSize"), Integer)
            End Get
            Set
                Me("maxDiagFileSize") = value
            End Set
        End Property

        ' GridAmountDecimals 0..2
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property gridAmountDecimals() As Integer
            Get
                Return CType(Me("gridAmountDecimals"), Integer)
            End Get
            Set
                Me("gridAmountDecimals") = value
            End Set
        End Property

        ' SecondsFromEventStartUD 0..999, designer 30
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("30")> _
        Public Property secondsFromEventStartAlert() As Integer
            Get
                Return CType(Me("secondsFromEventStartAlert"), Integer)
            End Get
            Set
                Me("secondsFromEventStartAlert") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property recordHotKeyEnabled() As Boolean
            Get
                Return CType(Me("recordHotKeyEnabled"), Boolean)
            End Get
            Set
                Me("recordHotKeyEnabled") = value
            End Set
        End Property

        ' ScreenRecordingLimit from 1, designer 10
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("10")> _
        Public Property screenRecordingLimit() As Integer
            Get
                Return CType(Me("screenRecordingLimit"), Integer)
            End Get
            Set
                Me("screenRecordingLimit") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property screenRecordMainAndLadder() As Boolean
            Get
                Return CType(Me("screenRecordMainAndLadder"), Boolean)
            End Get
            Set
                Me("screenRecordMainAndLadder") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property gridStakeHotKeysEnabled() As Boolean
            Get
                Return CType(Me("gridStakeHotKeysEnabled"), Boolean)
            End Get
            Set
                Me("gridStakeHotKeysEnabled") = value
            End Set
        End Property

        ' compared with EventType.id As Integer; 0 leaves "All Sports"
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property defaultPandLSport() As Integer
            Get
                Return CType(Me("defaultPandLSport"), Integer)
            End Get
            Set
                Me("defaultPandLSport") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property autoOpenPandLFile() As Boolean
            Get
                Return CType(Me("autoOpenPandLFile"), Boolean)
            End Get
            Set
                Me("autoOpenPandLFile") = value
            End Set
        End Property

        ' PeriodCB index; 0 is "Just for Today"
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property defaultPandLPeriod() As Integer
            Get
                Return CType(Me("defaultPandLPeriod"), Integer)
            End Get
            Set
                Me("defaultPandLPeriod") = value
            End Set
        End Property

        ' compared with and set from the Long message id
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property lastRaldadorMessageId() As Long
            Get
                Return CType(Me("lastRaldadorMessageId"), Long)
            End Get
            Set
                Me("lastRaldadorMessageId") = value
            End Set
        End Property

        ' twin of minPricesTimeout
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("200")> _
        Public Property minPricesTimeoutAUS() As Integer
            Get
                Return CType(Me("minPricesTimeoutAUS"), Integer)
            End Get
            Set
                Me("minPricesTimeoutAUS") = value
            End Set
        End Property

        ' checkbox
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property autoRefreshBFChart() As Boolean
            Get
                Return CType(Me("autoRefreshBFChart"), Boolean)
            End Get
            Set
                Me("autoRefreshBFChart") = value
            End Set
        End Property

        ' hidden by the column menu; nothing turns it on
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property autoBetColVisible() As Boolean
            Get
                Return CType(Me("autoBetColVisible"), Boolean)
            End Get
            Set
                Me("autoBetColVisible") = value
            End Set
        End Property

        ' copied from betsManagerDisplayed
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property myBetsDisplayed() As Boolean
            Get
                Return CType(Me("myBetsDisplayed"), Boolean)
            End Get
            Set
                Me("myBetsDisplayed") = value
            End Set
        End Property

        ' ten colour names read by index 0..9 (Color.FromName)
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"">"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"  <string>Red</string>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"  <string>Blue</string>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"  <string>Green</string>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"  <string>Magenta</string>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"  <string>Orange</string>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"  <string>Cyan</string>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"  <string>Yellow</string>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"  <string>Purple</string>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"  <string>Brown</string>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"  <string>Black</string>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"</ArrayOfString>")> _
        Public Property overviewChartSelecColours() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("overviewChartSelecColours"), Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("overviewChartSelecColours") = value
            End Set
        End Property

        ' read into Module1.globalURL, which nothing uses
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property globalUrl() As String
            Get
                Return CType(Me("globalUrl"), String)
            End Get
            Set
                Me("globalUrl") = value
            End Set
        End Property

        ' read into Module1.exchURL, which nothing uses
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property exchUrl() As String
            Get
                Return CType(Me("exchUrl"), String)
            End Get
            Set
                Me("exchUrl") = value
            End Set
        End Property

        ' read into Module1.exchURLAus, which nothing uses
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property exchUrlAUS() As String
            Get
                Return CType(Me("exchUrlAUS"), String)
            End Get
            Set
                Me("exchUrlAUS") = value
            End Set
        End Property

        ' twin of betsTimeout (Integer, 5000)
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("5000")> _
        Public Property betsTimeoutAUS() As Integer
            Get
                Return CType(Me("betsTimeoutAUS"), Integer)
            End Get
            Set
                Me("betsTimeoutAUS") = value
            End Set
        End Property

        ' twin of autoAdjustPerformance
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property autoAdjustPerformanceAUS() As Boolean
            Get
                Return CType(Me("autoAdjustPerformanceAUS"), Boolean)
            End Get
            Set
                Me("autoAdjustPerformanceAUS") = value
            End Set
        End Property

        ' copied to the tab's excelLogMyBets As Boolean
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property excelLogCurrentBets() As Boolean
            Get
                Return CType(Me("excelLogCurrentBets"), Boolean)
            End Get
            Set
                Me("excelLogCurrentBets") = value
            End Set
        End Property

        ' copied to the tab's excelExportQuickPick As Boolean
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property excelExportQuickPick() As Boolean
            Get
                Return CType(Me("excelExportQuickPick"), Boolean)
            End Get
            Set
                Me("excelExportQuickPick") = value
            End Set
        End Property

        ' as lastChanged/autoUpdateDate: no default
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property apiActivationTime() As Date
            Get
                Return CType(Me("apiActivationTime"), Date)
            End Get
            Set
                Me("apiActivationTime") = value
            End Set
        End Property

        ' exchange address before the server suffix (exchAPI.Login.vb loginBetdaq)
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("https://gbextrader.betdaq")> _
        Public Property betdaqExchUrl() As String
            Get
                Return CType(Me("betdaqExchUrl"), String)
            End Get
            Set
                Me("betdaqExchUrl") = value
            End Set
        End Property

        ' exchange address for the .com2 server choice (exchAPI.Login.vb loginBetdaq)
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("https://api.betdaqb2b.com")> _
        Public Property betdaqB2BUrl() As String
            Get
                Return CType(Me("betdaqB2BUrl"), String)
            End Get
            Set
                Me("betdaqB2BUrl") = value
            End Set
        End Property

        ' read-only proxy constructor; replaced at login
        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
         Global.System.Configuration.DefaultSettingValueAttribute("https://api.betdaq.com/v2.0/ReadOnlyService.asmx")> _
        Public ReadOnly Property Betting_Assistant_betdaq_ReadOnlyService() As String
            Get
                Return CType(Me("Betting_Assistant_betdaq_ReadOnlyService"), String)
            End Get
        End Property

        ' tote proxy constructor; the service's own namespace address
        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.betfair.com/publicapi/v1/BFToteService/")> _
        Public ReadOnly Property Betting_Assistant_toteWebRef_BFToteService() As String
            Get
                Return CType(Me("Betting_Assistant_toteWebRef_BFToteService"), String)
            End Get
        End Property

        ' valrenia read-only proxy; the address loginValrenia sets
        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
         Global.System.Configuration.DefaultSettingValueAttribute("https://brk0401w01-externalapi-webservice.test03-fimbet.com/v2.0/ReadOnlyService.asmx")> _
        Public ReadOnly Property Betting_Assistant_Valrenia_valrenia_ReadOnlyService() As String
            Get
                Return CType(Me("Betting_Assistant_Valrenia_valrenia_ReadOnlyService"), String)
            End Get
        End Property
    End Class
End Namespace
