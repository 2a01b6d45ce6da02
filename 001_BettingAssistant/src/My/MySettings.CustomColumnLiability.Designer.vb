Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColLayLiab1() As Boolean
            Get
                Return CType(Me("customColLayLiab1"),Boolean)
            End Get
            Set
                Me("customColLayLiab1") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColLayLiab2() As Boolean
            Get
                Return CType(Me("customColLayLiab2"),Boolean)
            End Get
            Set
                Me("customColLayLiab2") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColLayLiab3() As Boolean
            Get
                Return CType(Me("customColLayLiab3"),Boolean)
            End Get
            Set
                Me("customColLayLiab3") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColLayLiab4() As Boolean
            Get
                Return CType(Me("customColLayLiab4"),Boolean)
            End Get
            Set
                Me("customColLayLiab4") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColLayLiab5() As Boolean
            Get
                Return CType(Me("customColLayLiab5"),Boolean)
            End Get
            Set
                Me("customColLayLiab5") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColLayLiab6() As Boolean
            Get
                Return CType(Me("customColLayLiab6"),Boolean)
            End Get
            Set
                Me("customColLayLiab6") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColLayLiab7() As Boolean
            Get
                Return CType(Me("customColLayLiab7"),Boolean)
            End Get
            Set
                Me("customColLayLiab7") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColLayLiab8() As Boolean
            Get
                Return CType(Me("customColLayLiab8"),Boolean)
            End Get
            Set
                Me("customColLayLiab8") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColLayLiab9() As Boolean
            Get
                Return CType(Me("customColLayLiab9"),Boolean)
            End Get
            Set
                Me("customColLayLiab9") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColLayLiab10() As Boolean
            Get
                Return CType(Me("customColLayLiab10"),Boolean)
            End Get
            Set
                Me("customColLayLiab10") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColLayLiab11() As Boolean
            Get
                Return CType(Me("customColLayLiab11"),Boolean)
            End Get
            Set
                Me("customColLayLiab11") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColLayLiab12() As Boolean
            Get
                Return CType(Me("customColLayLiab12"),Boolean)
            End Get
            Set
                Me("customColLayLiab12") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColLayLiab13() As Boolean
            Get
                Return CType(Me("customColLayLiab13"),Boolean)
            End Get
            Set
                Me("customColLayLiab13") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColLayLiab14() As Boolean
            Get
                Return CType(Me("customColLayLiab14"),Boolean)
            End Get
            Set
                Me("customColLayLiab14") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColLayLiab15() As Boolean
            Get
                Return CType(Me("customColLayLiab15"),Boolean)
            End Get
            Set
                Me("customColLayLiab15") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColLayLiab16() As Boolean
            Get
                Return CType(Me("customColLayLiab16"),Boolean)
            End Get
            Set
                Me("customColLayLiab16") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColLayLiab17() As Boolean
            Get
                Return CType(Me("customColLayLiab17"),Boolean)
            End Get
            Set
                Me("customColLayLiab17") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColLayLiab18() As Boolean
            Get
                Return CType(Me("customColLayLiab18"),Boolean)
            End Get
            Set
                Me("customColLayLiab18") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColLayLiab19() As Boolean
            Get
                Return CType(Me("customColLayLiab19"),Boolean)
            End Get
            Set
                Me("customColLayLiab19") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColLayLiab20() As Boolean
            Get
                Return CType(Me("customColLayLiab20"),Boolean)
            End Get
            Set
                Me("customColLayLiab20") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColLayLiab21() As Boolean
            Get
                Return CType(Me("customColLayLiab21"),Boolean)
            End Get
            Set
                Me("customColLayLiab21") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColLayLiab22() As Boolean
            Get
                Return CType(Me("customColLayLiab22"),Boolean)
            End Get
            Set
                Me("customColLayLiab22") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColLayLiab23() As Boolean
            Get
                Return CType(Me("customColLayLiab23"),Boolean)
            End Get
            Set
                Me("customColLayLiab23") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColLayLiab24() As Boolean
            Get
                Return CType(Me("customColLayLiab24"),Boolean)
            End Get
            Set
                Me("customColLayLiab24") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ladderDisplayJockey() As Boolean
            Get
                Return CType(Me("ladderDisplayJockey"),Boolean)
            End Get
            Set
                Me("ladderDisplayJockey") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property excludePlaceMarkets() As Boolean
            Get
                Return CType(Me("excludePlaceMarkets"),Boolean)
            End Get
            Set
                Me("excludePlaceMarkets") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property placeBeforeWin() As Boolean
            Get
                Return CType(Me("placeBeforeWin"),Boolean)
            End Get
            Set
                Me("placeBeforeWin") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property fullMarketDepth() As Boolean
            Get
                Return CType(Me("fullMarketDepth"),Boolean)
            End Get
            Set
                Me("fullMarketDepth") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property marketInfoButtonOnTab() As Boolean
            Get
                Return CType(Me("marketInfoButtonOnTab"),Boolean)
            End Get
            Set
                Me("marketInfoButtonOnTab") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property closeButtonOnTab() As Boolean
            Get
                Return CType(Me("closeButtonOnTab"),Boolean)
            End Get
            Set
                Me("closeButtonOnTab") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property tabTwoLineTitle() As Boolean
            Get
                Return CType(Me("tabTwoLineTitle"),Boolean)
            End Get
            Set
                Me("tabTwoLineTitle") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("200")>  _
        Public Property tabWidth() As Integer
            Get
                Return CType(Me("tabWidth"),Integer)
            End Get
            Set
                Me("tabWidth") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property includeAvgLastMatchedInExcel() As Boolean
            Get
                Return CType(Me("includeAvgLastMatchedInExcel"),Boolean)
            End Get
            Set
                Me("includeAvgLastMatchedInExcel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property matchedWeightColVisible() As Boolean
            Get
                Return CType(Me("matchedWeightColVisible"),Boolean)
            End Get
            Set
                Me("matchedWeightColVisible") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property portableSettingsCreated() As Boolean
            Get
                Return CType(Me("portableSettingsCreated"),Boolean)
            End Get
            Set
                Me("portableSettingsCreated") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider))>  _
        Public Property lastChanged() As Date
            Get
                Return CType(Me("lastChanged"),Date)
            End Get
            Set
                Me("lastChanged") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property excelAutoSelectFirstMarket() As Boolean
            Get
                Return CType(Me("excelAutoSelectFirstMarket"),Boolean)
            End Get
            Set
                Me("excelAutoSelectFirstMarket") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property crossMatching() As Boolean
            Get
                Return CType(Me("crossMatching"),Boolean)
            End Get
            Set
                Me("crossMatching") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property hiliteCrossMatching() As Boolean
            Get
                Return CType(Me("hiliteCrossMatching"),Boolean)
            End Get
            Set
                Me("hiliteCrossMatching") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property calcTickPercAsDecimal() As Boolean
            Get
                Return CType(Me("calcTickPercAsDecimal"),Boolean)
            End Get
            Set
                Me("calcTickPercAsDecimal") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillLiab1() As Boolean
            Get
                Return CType(Me("customColFillLiab1"),Boolean)
            End Get
            Set
                Me("customColFillLiab1") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillLiab2() As Boolean
            Get
                Return CType(Me("customColFillLiab2"),Boolean)
            End Get
            Set
                Me("customColFillLiab2") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillLiab3() As Boolean
            Get
                Return CType(Me("customColFillLiab3"),Boolean)
            End Get
            Set
                Me("customColFillLiab3") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillLiab4() As Boolean
            Get
                Return CType(Me("customColFillLiab4"),Boolean)
            End Get
            Set
                Me("customColFillLiab4") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillLiab5() As Boolean
            Get
                Return CType(Me("customColFillLiab5"),Boolean)
            End Get
            Set
                Me("customColFillLiab5") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillLiab6() As Boolean
            Get
                Return CType(Me("customColFillLiab6"),Boolean)
            End Get
            Set
                Me("customColFillLiab6") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillLiab7() As Boolean
            Get
                Return CType(Me("customColFillLiab7"),Boolean)
            End Get
            Set
                Me("customColFillLiab7") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillLiab8() As Boolean
            Get
                Return CType(Me("customColFillLiab8"),Boolean)
            End Get
            Set
                Me("customColFillLiab8") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillLiab9() As Boolean
            Get
                Return CType(Me("customColFillLiab9"),Boolean)
            End Get
            Set
                Me("customColFillLiab9") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillLiab10() As Boolean
            Get
                Return CType(Me("customColFillLiab10"),Boolean)
            End Get
            Set
                Me("customColFillLiab10") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillLiab11() As Boolean
            Get
                Return CType(Me("customColFillLiab11"),Boolean)
            End Get
            Set
                Me("customColFillLiab11") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillLiab12() As Boolean
            Get
                Return CType(Me("customColFillLiab12"),Boolean)
            End Get
            Set
                Me("customColFillLiab12") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillLiab13() As Boolean
            Get
                Return CType(Me("customColFillLiab13"),Boolean)
            End Get
            Set
                Me("customColFillLiab13") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillLiab14() As Boolean
            Get
                Return CType(Me("customColFillLiab14"),Boolean)
            End Get
            Set
                Me("customColFillLiab14") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillLiab15() As Boolean
            Get
                Return CType(Me("customColFillLiab15"),Boolean)
            End Get
            Set
                Me("customColFillLiab15") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillLiab16() As Boolean
            Get
                Return CType(Me("customColFillLiab16"),Boolean)
            End Get
            Set
                Me("customColFillLiab16") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillLiab17() As Boolean
            Get
                Return CType(Me("customColFillLiab17"),Boolean)
            End Get
            Set
                Me("customColFillLiab17") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillLiab18() As Boolean
            Get
                Return CType(Me("customColFillLiab18"),Boolean)
            End Get
            Set
                Me("customColFillLiab18") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillLiab19() As Boolean
            Get
                Return CType(Me("customColFillLiab19"),Boolean)
            End Get
            Set
                Me("customColFillLiab19") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillLiab20() As Boolean
            Get
                Return CType(Me("customColFillLiab20"),Boolean)
            End Get
            Set
                Me("customColFillLiab20") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillLiab21() As Boolean
            Get
                Return CType(Me("customColFillLiab21"),Boolean)
            End Get
            Set
                Me("customColFillLiab21") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillLiab22() As Boolean
            Get
                Return CType(Me("customColFillLiab22"),Boolean)
            End Get
            Set
                Me("customColFillLiab22") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillLiab23() As Boolean
            Get
                Return CType(Me("customColFillLiab23"),Boolean)
            End Get
            Set
                Me("customColFillLiab23") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillLiab24() As Boolean
            Get
                Return CType(Me("customColFillLiab24"),Boolean)
            End Get
            Set
                Me("customColFillLiab24") = value
            End Set
        End Property
    End Class
End Namespace
