Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColOffsetOdds9() As Decimal
            Get
                Return CType(Me("customColOffsetOdds9"),Decimal)
            End Get
            Set
                Me("customColOffsetOdds9") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColOffsetOdds10() As Decimal
            Get
                Return CType(Me("customColOffsetOdds10"),Decimal)
            End Get
            Set
                Me("customColOffsetOdds10") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColOffsetOdds11() As Decimal
            Get
                Return CType(Me("customColOffsetOdds11"),Decimal)
            End Get
            Set
                Me("customColOffsetOdds11") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColOffsetOdds12() As Decimal
            Get
                Return CType(Me("customColOffsetOdds12"),Decimal)
            End Get
            Set
                Me("customColOffsetOdds12") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColOffsetOdds13() As Decimal
            Get
                Return CType(Me("customColOffsetOdds13"),Decimal)
            End Get
            Set
                Me("customColOffsetOdds13") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColOffsetOdds14() As Decimal
            Get
                Return CType(Me("customColOffsetOdds14"),Decimal)
            End Get
            Set
                Me("customColOffsetOdds14") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColOffsetOdds16() As Decimal
            Get
                Return CType(Me("customColOffsetOdds16"),Decimal)
            End Get
            Set
                Me("customColOffsetOdds16") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColOffsetOdds17() As Decimal
            Get
                Return CType(Me("customColOffsetOdds17"),Decimal)
            End Get
            Set
                Me("customColOffsetOdds17") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColOffsetOdds18() As Decimal
            Get
                Return CType(Me("customColOffsetOdds18"),Decimal)
            End Get
            Set
                Me("customColOffsetOdds18") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColOffsetOdds19() As Decimal
            Get
                Return CType(Me("customColOffsetOdds19"),Decimal)
            End Get
            Set
                Me("customColOffsetOdds19") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColOffsetOdds20() As Decimal
            Get
                Return CType(Me("customColOffsetOdds20"),Decimal)
            End Get
            Set
                Me("customColOffsetOdds20") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColOffsetOdds21() As Decimal
            Get
                Return CType(Me("customColOffsetOdds21"),Decimal)
            End Get
            Set
                Me("customColOffsetOdds21") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColOffsetOdds15() As Decimal
            Get
                Return CType(Me("customColOffsetOdds15"),Decimal)
            End Get
            Set
                Me("customColOffsetOdds15") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColOffsetOdds22() As Decimal
            Get
                Return CType(Me("customColOffsetOdds22"),Decimal)
            End Get
            Set
                Me("customColOffsetOdds22") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColOffsetOdds23() As Decimal
            Get
                Return CType(Me("customColOffsetOdds23"),Decimal)
            End Get
            Set
                Me("customColOffsetOdds23") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColOffsetOdds24() As Decimal
            Get
                Return CType(Me("customColOffsetOdds24"),Decimal)
            End Get
            Set
                Me("customColOffsetOdds24") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property rightClickStopLossOffset() As Integer
            Get
                Return CType(Me("rightClickStopLossOffset"),Integer)
            End Get
            Set
                Me("rightClickStopLossOffset") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property autoLoadQuickPickOnNewTab() As Boolean
            Get
                Return CType(Me("autoLoadQuickPickOnNewTab"),Boolean)
            End Get
            Set
                Me("autoLoadQuickPickOnNewTab") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property includeOffsetMatchedFlagInExcel() As Boolean
            Get
                Return CType(Me("includeOffsetMatchedFlagInExcel"),Boolean)
            End Get
            Set
                Me("includeOffsetMatchedFlagInExcel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("5")>  _
        Public Property chartMaxHours() As Byte
            Get
                Return CType(Me("chartMaxHours"),Byte)
            End Get
            Set
                Me("chartMaxHours") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property includeOffsetBetRefsInExcel() As Boolean
            Get
                Return CType(Me("includeOffsetBetRefsInExcel"),Boolean)
            End Get
            Set
                Me("includeOffsetBetRefsInExcel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property hiliteGridUnmatchedOdds() As Boolean
            Get
                Return CType(Me("hiliteGridUnmatchedOdds"),Boolean)
            End Get
            Set
                Me("hiliteGridUnmatchedOdds") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property pricesGrid3DEffect() As Boolean
            Get
                Return CType(Me("pricesGrid3DEffect"),Boolean)
            End Get
            Set
                Me("pricesGrid3DEffect") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property spaceBarTogglesOverrideOdds() As Boolean
            Get
                Return CType(Me("spaceBarTogglesOverrideOdds"),Boolean)
            End Get
            Set
                Me("spaceBarTogglesOverrideOdds") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property gridMouseOverHighlightsSelection() As Boolean
            Get
                Return CType(Me("gridMouseOverHighlightsSelection"),Boolean)
            End Get
            Set
                Me("gridMouseOverHighlightsSelection") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property keepInPlayByDefault() As Boolean
            Get
                Return CType(Me("keepInPlayByDefault"),Boolean)
            End Get
            Set
                Me("keepInPlayByDefault") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property gridIndividualLevelProfit() As Boolean
            Get
                Return CType(Me("gridIndividualLevelProfit"),Boolean)
            End Get
            Set
                Me("gridIndividualLevelProfit") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("200")>  _
        Public Property marketTreeWidth() As Integer
            Get
                Return CType(Me("marketTreeWidth"),Integer)
            End Get
            Set
                Me("marketTreeWidth") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property defaultInterface() As Integer
            Get
                Return CType(Me("defaultInterface"),Integer)
            End Get
            Set
                Me("defaultInterface") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property displayBetsManagerDefault() As Boolean
            Get
                Return CType(Me("displayBetsManagerDefault"),Boolean)
            End Get
            Set
                Me("displayBetsManagerDefault") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property displayBettingOptionsDefault() As Boolean
            Get
                Return CType(Me("displayBettingOptionsDefault"),Boolean)
            End Get
            Set
                Me("displayBettingOptionsDefault") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SPInPlayByDefault() As Boolean
            Get
                Return CType(Me("SPInPlayByDefault"),Boolean)
            End Get
            Set
                Me("SPInPlayByDefault") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property includeAusMarkets() As Boolean
            Get
                Return CType(Me("includeAusMarkets"),Boolean)
            End Get
            Set
                Me("includeAusMarkets") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property levelProfitChart() As Boolean
            Get
                Return CType(Me("levelProfitChart"),Boolean)
            End Get
            Set
                Me("levelProfitChart") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property includeOwnerInExcel() As Boolean
            Get
                Return CType(Me("includeOwnerInExcel"),Boolean)
            End Get
            Set
                Me("includeOwnerInExcel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property includeBredInExcel() As Boolean
            Get
                Return CType(Me("includeBredInExcel"),Boolean)
            End Get
            Set
                Me("includeBredInExcel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property includeDamInExcel() As Boolean
            Get
                Return CType(Me("includeDamInExcel"),Boolean)
            End Get
            Set
                Me("includeDamInExcel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property includeSireInExcel() As Boolean
            Get
                Return CType(Me("includeSireInExcel"),Boolean)
            End Get
            Set
                Me("includeSireInExcel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property includeDamSireInExcel() As Boolean
            Get
                Return CType(Me("includeDamSireInExcel"),Boolean)
            End Get
            Set
                Me("includeDamSireInExcel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property includeColourSexInExcel() As Boolean
            Get
                Return CType(Me("includeColourSexInExcel"),Boolean)
            End Get
            Set
                Me("includeColourSexInExcel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property includeOfficialRatingInExcel() As Boolean
            Get
                Return CType(Me("includeOfficialRatingInExcel"),Boolean)
            End Get
            Set
                Me("includeOfficialRatingInExcel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property includeForecastPriceInExcel() As Boolean
            Get
                Return CType(Me("includeForecastPriceInExcel"),Boolean)
            End Get
            Set
                Me("includeForecastPriceInExcel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property cancelBetsOnLevelProfit() As Boolean
            Get
                Return CType(Me("cancelBetsOnLevelProfit"),Boolean)
            End Get
            Set
                Me("cancelBetsOnLevelProfit") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ShadedMarketTree() As Boolean
            Get
                Return CType(Me("ShadedMarketTree"),Boolean)
            End Get
            Set
                Me("ShadedMarketTree") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property backLayPricesShaded() As Boolean
            Get
                Return CType(Me("backLayPricesShaded"),Boolean)
            End Get
            Set
                Me("backLayPricesShaded") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SLcustomColAutoLevel1() As Boolean
            Get
                Return CType(Me("SLcustomColAutoLevel1"),Boolean)
            End Get
            Set
                Me("SLcustomColAutoLevel1") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SLcustomColAutoLevel2() As Boolean
            Get
                Return CType(Me("SLcustomColAutoLevel2"),Boolean)
            End Get
            Set
                Me("SLcustomColAutoLevel2") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SLcustomColAutoLevel3() As Boolean
            Get
                Return CType(Me("SLcustomColAutoLevel3"),Boolean)
            End Get
            Set
                Me("SLcustomColAutoLevel3") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SLcustomColAutoLevel4() As Boolean
            Get
                Return CType(Me("SLcustomColAutoLevel4"),Boolean)
            End Get
            Set
                Me("SLcustomColAutoLevel4") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SLcustomColAutoLevel5() As Boolean
            Get
                Return CType(Me("SLcustomColAutoLevel5"),Boolean)
            End Get
            Set
                Me("SLcustomColAutoLevel5") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SLcustomColAutoLevel6() As Boolean
            Get
                Return CType(Me("SLcustomColAutoLevel6"),Boolean)
            End Get
            Set
                Me("SLcustomColAutoLevel6") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SLcustomColAutoLevel7() As Boolean
            Get
                Return CType(Me("SLcustomColAutoLevel7"),Boolean)
            End Get
            Set
                Me("SLcustomColAutoLevel7") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SLcustomColAutoLevel8() As Boolean
            Get
                Return CType(Me("SLcustomColAutoLevel8"),Boolean)
            End Get
            Set
                Me("SLcustomColAutoLevel8") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SLcustomColAutoLevel9() As Boolean
            Get
                Return CType(Me("SLcustomColAutoLevel9"),Boolean)
            End Get
            Set
                Me("SLcustomColAutoLevel9") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SLcustomColAutoLevel10() As Boolean
            Get
                Return CType(Me("SLcustomColAutoLevel10"),Boolean)
            End Get
            Set
                Me("SLcustomColAutoLevel10") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SLcustomColAutoLevel11() As Boolean
            Get
                Return CType(Me("SLcustomColAutoLevel11"),Boolean)
            End Get
            Set
                Me("SLcustomColAutoLevel11") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SLcustomColAutoLevel12() As Boolean
            Get
                Return CType(Me("SLcustomColAutoLevel12"),Boolean)
            End Get
            Set
                Me("SLcustomColAutoLevel12") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SLcustomColAutoLevel13() As Boolean
            Get
                Return CType(Me("SLcustomColAutoLevel13"),Boolean)
            End Get
            Set
                Me("SLcustomColAutoLevel13") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SLcustomColAutoLevel14() As Boolean
            Get
                Return CType(Me("SLcustomColAutoLevel14"),Boolean)
            End Get
            Set
                Me("SLcustomColAutoLevel14") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SLcustomColAutoLevel15() As Boolean
            Get
                Return CType(Me("SLcustomColAutoLevel15"),Boolean)
            End Get
            Set
                Me("SLcustomColAutoLevel15") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SLcustomColAutoLevel16() As Boolean
            Get
                Return CType(Me("SLcustomColAutoLevel16"),Boolean)
            End Get
            Set
                Me("SLcustomColAutoLevel16") = value
            End Set
        End Property
    End Class
End Namespace
