Option Strict On
Option Explicit On


Namespace My
    
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColLayFieldOdds1() As Decimal
            Get
                Return CType(Me("customColLayFieldOdds1"),Decimal)
            End Get
            Set
                Me("customColLayFieldOdds1") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColLayFieldOdds2() As Decimal
            Get
                Return CType(Me("customColLayFieldOdds2"),Decimal)
            End Get
            Set
                Me("customColLayFieldOdds2") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColLayFieldOdds3() As Decimal
            Get
                Return CType(Me("customColLayFieldOdds3"),Decimal)
            End Get
            Set
                Me("customColLayFieldOdds3") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColLayFieldOdds4() As Decimal
            Get
                Return CType(Me("customColLayFieldOdds4"),Decimal)
            End Get
            Set
                Me("customColLayFieldOdds4") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColLayFieldOdds5() As Decimal
            Get
                Return CType(Me("customColLayFieldOdds5"),Decimal)
            End Get
            Set
                Me("customColLayFieldOdds5") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColLayFieldOdds6() As Decimal
            Get
                Return CType(Me("customColLayFieldOdds6"),Decimal)
            End Get
            Set
                Me("customColLayFieldOdds6") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColLayFieldOdds7() As Decimal
            Get
                Return CType(Me("customColLayFieldOdds7"),Decimal)
            End Get
            Set
                Me("customColLayFieldOdds7") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColLayFieldOdds8() As Decimal
            Get
                Return CType(Me("customColLayFieldOdds8"),Decimal)
            End Get
            Set
                Me("customColLayFieldOdds8") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColLayFieldOdds9() As Decimal
            Get
                Return CType(Me("customColLayFieldOdds9"),Decimal)
            End Get
            Set
                Me("customColLayFieldOdds9") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColLayFieldOdds10() As Decimal
            Get
                Return CType(Me("customColLayFieldOdds10"),Decimal)
            End Get
            Set
                Me("customColLayFieldOdds10") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColLayFieldOdds11() As Decimal
            Get
                Return CType(Me("customColLayFieldOdds11"),Decimal)
            End Get
            Set
                Me("customColLayFieldOdds11") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColLayFieldOdds12() As Decimal
            Get
                Return CType(Me("customColLayFieldOdds12"),Decimal)
            End Get
            Set
                Me("customColLayFieldOdds12") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColLayFieldOdds13() As Decimal
            Get
                Return CType(Me("customColLayFieldOdds13"),Decimal)
            End Get
            Set
                Me("customColLayFieldOdds13") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColLayFieldOdds14() As Decimal
            Get
                Return CType(Me("customColLayFieldOdds14"),Decimal)
            End Get
            Set
                Me("customColLayFieldOdds14") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColLayFieldOdds15() As Decimal
            Get
                Return CType(Me("customColLayFieldOdds15"),Decimal)
            End Get
            Set
                Me("customColLayFieldOdds15") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColLayFieldOdds16() As Decimal
            Get
                Return CType(Me("customColLayFieldOdds16"),Decimal)
            End Get
            Set
                Me("customColLayFieldOdds16") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColLayFieldOdds17() As Decimal
            Get
                Return CType(Me("customColLayFieldOdds17"),Decimal)
            End Get
            Set
                Me("customColLayFieldOdds17") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColLayFieldOdds18() As Decimal
            Get
                Return CType(Me("customColLayFieldOdds18"),Decimal)
            End Get
            Set
                Me("customColLayFieldOdds18") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColLayFieldOdds19() As Decimal
            Get
                Return CType(Me("customColLayFieldOdds19"),Decimal)
            End Get
            Set
                Me("customColLayFieldOdds19") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColLayFieldOdds20() As Decimal
            Get
                Return CType(Me("customColLayFieldOdds20"),Decimal)
            End Get
            Set
                Me("customColLayFieldOdds20") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColLayFieldOdds21() As Decimal
            Get
                Return CType(Me("customColLayFieldOdds21"),Decimal)
            End Get
            Set
                Me("customColLayFieldOdds21") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColLayFieldOdds22() As Decimal
            Get
                Return CType(Me("customColLayFieldOdds22"),Decimal)
            End Get
            Set
                Me("customColLayFieldOdds22") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColLayFieldOdds23() As Decimal
            Get
                Return CType(Me("customColLayFieldOdds23"),Decimal)
            End Get
            Set
                Me("customColLayFieldOdds23") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColLayFieldOdds24() As Decimal
            Get
                Return CType(Me("customColLayFieldOdds24"),Decimal)
            End Get
            Set
                Me("customColLayFieldOdds24") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property includeDogMFInExcel() As Boolean
            Get
                Return CType(Me("includeDogMFInExcel"),Boolean)
            End Get
            Set
                Me("includeDogMFInExcel") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property F3CancelsUnmatched() As Boolean
            Get
                Return CType(Me("F3CancelsUnmatched"),Boolean)
            End Get
            Set
                Me("F3CancelsUnmatched") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property F11TogglesTickOffset() As Boolean
            Get
                Return CType(Me("F11TogglesTickOffset"),Boolean)
            End Get
            Set
                Me("F11TogglesTickOffset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property F12TogglesStopLoss() As Boolean
            Get
                Return CType(Me("F12TogglesStopLoss"),Boolean)
            End Get
            Set
                Me("F12TogglesStopLoss") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ladderTakeLevelProfitHotKeyEnabled() As Boolean
            Get
                Return CType(Me("ladderTakeLevelProfitHotKeyEnabled"),Boolean)
            End Get
            Set
                Me("ladderTakeLevelProfitHotKeyEnabled") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ladderCancelBackBetsHotKeyEnabled() As Boolean
            Get
                Return CType(Me("ladderCancelBackBetsHotKeyEnabled"),Boolean)
            End Get
            Set
                Me("ladderCancelBackBetsHotKeyEnabled") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ladderCancelLayBetsHotKeyEnabled() As Boolean
            Get
                Return CType(Me("ladderCancelLayBetsHotKeyEnabled"),Boolean)
            End Get
            Set
                Me("ladderCancelLayBetsHotKeyEnabled") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property ladderInterfaceLadderWidth() As Integer
            Get
                Return CType(Me("ladderInterfaceLadderWidth"),Integer)
            End Get
            Set
                Me("ladderInterfaceLadderWidth") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property ladderPopUp_X() As Integer
            Get
                Return CType(Me("ladderPopUp_X"),Integer)
            End Get
            Set
                Me("ladderPopUp_X") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property ladderPopUp_Y() As Integer
            Get
                Return CType(Me("ladderPopUp_Y"),Integer)
            End Get
            Set
                Me("ladderPopUp_Y") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property tickOffsetWaitFullMatch() As Boolean
            Get
                Return CType(Me("tickOffsetWaitFullMatch"),Boolean)
            End Get
            Set
                Me("tickOffsetWaitFullMatch") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property mouseWheelScrollsGrid() As Boolean
            Get
                Return CType(Me("mouseWheelScrollsGrid"),Boolean)
            End Get
            Set
                Me("mouseWheelScrollsGrid") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property mouseOverHilitesQuickPick() As Boolean
            Get
                Return CType(Me("mouseOverHilitesQuickPick"),Boolean)
            End Get
            Set
                Me("mouseOverHilitesQuickPick") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property allowWebLogin() As Boolean
            Get
                Return CType(Me("allowWebLogin"),Boolean)
            End Get
            Set
                Me("allowWebLogin") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property gridDisplayIndexes() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("gridDisplayIndexes"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("gridDisplayIndexes") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property gridDisplayWidths() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("gridDisplayWidths"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("gridDisplayWidths") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property myBetsSelectionNameClickPlacesBet() As Boolean
            Get
                Return CType(Me("myBetsSelectionNameClickPlacesBet"),Boolean)
            End Get
            Set
                Me("myBetsSelectionNameClickPlacesBet") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property avgMatchedPriceColVisible() As Boolean
            Get
                Return CType(Me("avgMatchedPriceColVisible"),Boolean)
            End Get
            Set
                Me("avgMatchedPriceColVisible") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("5")>  _
        Public Property formToolTipDelay() As Integer
            Get
                Return CType(Me("formToolTipDelay"),Integer)
            End Get
            Set
                Me("formToolTipDelay") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property stretchSilksImage() As Boolean
            Get
                Return CType(Me("stretchSilksImage"),Boolean)
            End Get
            Set
                Me("stretchSilksImage") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property retainQuickPickList() As Boolean
            Get
                Return CType(Me("retainQuickPickList"),Boolean)
            End Get
            Set
                Me("retainQuickPickList") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("A1")>  _
        Public Property excelOriginCell() As String
            Get
                Return CType(Me("excelOriginCell"),String)
            End Get
            Set
                Me("excelOriginCell") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ladderPopupShowTransCounter() As Boolean
            Get
                Return CType(Me("ladderPopupShowTransCounter"),Boolean)
            End Get
            Set
                Me("ladderPopupShowTransCounter") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property balanceRefreshRate() As Integer
            Get
                Return CType(Me("balanceRefreshRate"),Integer)
            End Get
            Set
                Me("balanceRefreshRate") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property includeSelecIDInExcel() As Boolean
            Get
                Return CType(Me("includeSelecIDInExcel"),Boolean)
            End Get
            Set
                Me("includeSelecIDInExcel") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property stopLossChaseDelay() As Decimal
            Get
                Return CType(Me("stopLossChaseDelay"),Decimal)
            End Get
            Set
                Me("stopLossChaseDelay") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property includeSilksURLInExcel() As Boolean
            Get
                Return CType(Me("includeSilksURLInExcel"),Boolean)
            End Get
            Set
                Me("includeSilksURLInExcel") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property chartBGColour() As Global.System.Drawing.Color
            Get
                Dim value as object = Me("chartBGColour")
                If value is Nothing Then
                    Return CType(Nothing,Global.System.Drawing.Color)
                Else
                    Return CType(value,Global.System.Drawing.Color)
                End If
            End Get
            Set
                Me("chartBGColour") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Black")>  _
        Public Property chartAxisColour() As Global.System.Drawing.Color
            Get
                Dim value as object = Me("chartAxisColour")
                If value is Nothing Then
                    Return CType(Nothing,Global.System.Drawing.Color)
                Else
                    Return CType(value,Global.System.Drawing.Color)
                End If
            End Get
            Set
                Me("chartAxisColour") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property chartHorizGridLines() As Boolean
            Get
                Return CType(Me("chartHorizGridLines"),Boolean)
            End Get
            Set
                Me("chartHorizGridLines") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property chartVertGridLines() As Boolean
            Get
                Return CType(Me("chartVertGridLines"),Boolean)
            End Get
            Set
                Me("chartVertGridLines") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property chartShowSelectionDropDown() As Boolean
            Get
                Return CType(Me("chartShowSelectionDropDown"),Boolean)
            End Get
            Set
                Me("chartShowSelectionDropDown") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property chartShowTimeScrollBar() As Boolean
            Get
                Return CType(Me("chartShowTimeScrollBar"),Boolean)
            End Get
            Set
                Me("chartShowTimeScrollBar") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Cyan")>  _
        Public Property chartBollingerBandsColour() As Global.System.Drawing.Color
            Get
                Dim value as object = Me("chartBollingerBandsColour")
                If value is Nothing Then
                    Return CType(Nothing,Global.System.Drawing.Color)
                Else
                    Return CType(value,Global.System.Drawing.Color)
                End If
            End Get
            Set
                Me("chartBollingerBandsColour") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property chartCandleShowMovingAverage() As Boolean
            Get
                Return CType(Me("chartCandleShowMovingAverage"),Boolean)
            End Get
            Set
                Me("chartCandleShowMovingAverage") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property lastPriceBollinger() As Boolean
            Get
                Return CType(Me("lastPriceBollinger"),Boolean)
            End Get
            Set
                Me("lastPriceBollinger") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property candleBollinger() As Boolean
            Get
                Return CType(Me("candleBollinger"),Boolean)
            End Get
            Set
                Me("candleBollinger") = value
            End Set
        End Property
    End Class
End Namespace
