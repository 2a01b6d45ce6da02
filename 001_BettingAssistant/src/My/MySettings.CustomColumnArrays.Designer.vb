Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider))>  _
        Public Property quickPickExcludeText() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("quickPickExcludeText"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("quickPickExcludeText") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property betdaqInitialThrottleSet() As Boolean
            Get
                Return CType(Me("betdaqInitialThrottleSet"),Boolean)
            End Get
            Set
                Me("betdaqInitialThrottleSet") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property includeTennisScoresInExcel() As Boolean
            Get
                Return CType(Me("includeTennisScoresInExcel"),Boolean)
            End Get
            Set
                Me("includeTennisScoresInExcel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property showJockeyOnGrid() As Boolean
            Get
                Return CType(Me("showJockeyOnGrid"),Boolean)
            End Get
            Set
                Me("showJockeyOnGrid") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property includeSilksDescInExcel() As Boolean
            Get
                Return CType(Me("includeSilksDescInExcel"),Boolean)
            End Get
            Set
                Me("includeSilksDescInExcel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property minCouponRowsExcel() As Integer
            Get
                Return CType(Me("minCouponRowsExcel"),Integer)
            End Get
            Set
                Me("minCouponRowsExcel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property excelQuickLinkOpenAdditionalTabs() As Boolean
            Get
                Return CType(Me("excelQuickLinkOpenAdditionalTabs"),Boolean)
            End Get
            Set
                Me("excelQuickLinkOpenAdditionalTabs") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" />"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider))>  _
        Public Property customColOddsArray() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("customColOddsArray"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("customColOddsArray") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColsUpgraded() As Boolean
            Get
                Return CType(Me("customColsUpgraded"),Boolean)
            End Get
            Set
                Me("customColsUpgraded") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" />"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider))>  _
        Public Property customColOffsetOddsArray() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("customColOffsetOddsArray"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("customColOffsetOddsArray") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" />"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider))>  _
        Public Property customColLayFieldOddsArray() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("customColLayFieldOddsArray"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("customColLayFieldOddsArray") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" />"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider))>  _
        Public Property customColStakeArray() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("customColStakeArray"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("customColStakeArray") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" />"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider))>  _
        Public Property customColColorArray() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("customColColorArray"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("customColColorArray") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" />"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider))>  _
        Public Property customColEnabledArray() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("customColEnabledArray"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("customColEnabledArray") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" />"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider))>  _
        Public Property customColBetTypeArray() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("customColBetTypeArray"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("customColBetTypeArray") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" />"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider))>  _
        Public Property customColFillKillActiveArray() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("customColFillKillActiveArray"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("customColFillKillActiveArray") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" />"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider))>  _
        Public Property customColFillKillArray() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("customColFillKillArray"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("customColFillKillArray") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" />"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider))>  _
        Public Property customColTickOffsetArray() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("customColTickOffsetArray"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("customColTickOffsetArray") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" />"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider))>  _
        Public Property customColStopLossArray() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("customColStopLossArray"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("customColStopLossArray") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" />"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider))>  _
        Public Property customColStopLossSlidingArray() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("customColStopLossSlidingArray"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("customColStopLossSlidingArray") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" />"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider))>  _
        Public Property customColAutoLevelArray() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("customColAutoLevelArray"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("customColAutoLevelArray") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" />"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider))>  _
        Public Property SLcustomColAutoLevelArray() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("SLcustomColAutoLevelArray"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("SLcustomColAutoLevelArray") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" />"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider))>  _
        Public Property customColTOPercArray() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("customColTOPercArray"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("customColTOPercArray") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" />"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider))>  _
        Public Property customColSLPercArray() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("customColSLPercArray"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("customColSLPercArray") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" />"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider))>  _
        Public Property customColVerifyArray() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("customColVerifyArray"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("customColVerifyArray") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" />"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider))>  _
        Public Property customColHeaderArray() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("customColHeaderArray"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("customColHeaderArray") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" />"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider))>  _
        Public Property customColStopLossOddsArray() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("customColStopLossOddsArray"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("customColStopLossOddsArray") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" />"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider))>  _
        Public Property customColLayLiabArray() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("customColLayLiabArray"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("customColLayLiabArray") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" />"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider))>  _
        Public Property customColFillLiabArray() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("customColFillLiabArray"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("customColFillLiabArray") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" />"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider))>  _
        Public Property customColumnOffsetOpposingArray() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("customColumnOffsetOpposingArray"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("customColumnOffsetOpposingArray") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" />"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider))>  _
        Public Property customColumnOddsOffsetArray() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("customColumnOddsOffsetArray"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("customColumnOddsOffsetArray") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property allowUnmatchedSPInPlay() As Boolean
            Get
                Return CType(Me("allowUnmatchedSPInPlay"),Boolean)
            End Get
            Set
                Me("allowUnmatchedSPInPlay") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property placeOrderWaitForMatch() As Boolean
            Get
                Return CType(Me("placeOrderWaitForMatch"),Boolean)
            End Get
            Set
                Me("placeOrderWaitForMatch") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property includeLevelProfitInExcel() As Boolean
            Get
                Return CType(Me("includeLevelProfitInExcel"),Boolean)
            End Get
            Set
                Me("includeLevelProfitInExcel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("International")>  _
        Public Property loginExchange() As String
            Get
                Return CType(Me("loginExchange"),String)
            End Get
            Set
                Me("loginExchange") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property streamPrices() As Boolean
            Get
                Return CType(Me("streamPrices"),Boolean)
            End Get
            Set
                Me("streamPrices") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property streamOrders() As Boolean
            Get
                Return CType(Me("streamOrders"),Boolean)
            End Get
            Set
                Me("streamOrders") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property fullStreamByDefault() As Boolean
            Get
                Return CType(Me("fullStreamByDefault"),Boolean)
            End Get
            Set
                Me("fullStreamByDefault") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property conflateStreamMs() As Integer
            Get
                Return CType(Me("conflateStreamMs"),Integer)
            End Get
            Set
                Me("conflateStreamMs") = value
            End Set
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.silks-provider.example/SilksService.asmx")>  _
        Public ReadOnly Property Betting_Assistant_raldador1_Service1() As String
            Get
                Return CType(Me("Betting_Assistant_raldador1_Service1"),String)
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property liveVideoScreenPosX() As Integer
            Get
                Return CType(Me("liveVideoScreenPosX"),Integer)
            End Get
            Set
                Me("liveVideoScreenPosX") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property liveVideoScreenPosY() As Integer
            Get
                Return CType(Me("liveVideoScreenPosY"),Integer)
            End Get
            Set
                Me("liveVideoScreenPosY") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property liveVideoZoomFactor() As Decimal
            Get
                Return CType(Me("liveVideoZoomFactor"),Decimal)
            End Get
            Set
                Me("liveVideoZoomFactor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property displaySaddleClothLadder() As Boolean
            Get
                Return CType(Me("displaySaddleClothLadder"),Boolean)
            End Get
            Set
                Me("displaySaddleClothLadder") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("300")>  _
        Public Property maxNotesPopUpWidth() As Integer
            Get
                Return CType(Me("maxNotesPopUpWidth"),Integer)
            End Get
            Set
                Me("maxNotesPopUpWidth") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property mCentresAllLadders() As Boolean
            Get
                Return CType(Me("mCentresAllLadders"),Boolean)
            End Get
            Set
                Me("mCentresAllLadders") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property excelTriggerRoundNearestOdds() As Boolean
            Get
                Return CType(Me("excelTriggerRoundNearestOdds"),Boolean)
            End Get
            Set
                Me("excelTriggerRoundNearestOdds") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Arial, 8.25pt")>  _
        Public Property selectionToolTipFont() As Global.System.Drawing.Font
            Get
                Return CType(Me("selectionToolTipFont"),Global.System.Drawing.Font)
            End Get
            Set
                Me("selectionToolTipFont") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ignoreMinPayout() As Boolean
            Get
                Return CType(Me("ignoreMinPayout"),Boolean)
            End Get
            Set
                Me("ignoreMinPayout") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property betfairDirectLogin() As Boolean
            Get
                Return CType(Me("betfairDirectLogin"),Boolean)
            End Get
            Set
                Me("betfairDirectLogin") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property disableRollUpStakes() As Boolean
            Get
                Return CType(Me("disableRollUpStakes"),Boolean)
            End Get
            Set
                Me("disableRollUpStakes") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property excelBetsAsync() As Boolean
            Get
                Return CType(Me("excelBetsAsync"),Boolean)
            End Get
            Set
                Me("excelBetsAsync") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property includeRaceStatusInExcel() As Boolean
            Get
                Return CType(Me("includeRaceStatusInExcel"),Boolean)
            End Get
            Set
                Me("includeRaceStatusInExcel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property displayRaceStatus() As Boolean
            Get
                Return CType(Me("displayRaceStatus"),Boolean)
            End Get
            Set
                Me("displayRaceStatus") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property recordAPICurrentOrders() As Boolean
            Get
                Return CType(Me("recordAPICurrentOrders"),Boolean)
            End Get
            Set
                Me("recordAPICurrentOrders") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("soccer|Match & Half Time|match~half time")>  _
        Public Property customTreeCoupons() As String
            Get
                Return CType(Me("customTreeCoupons"),String)
            End Get
            Set
                Me("customTreeCoupons") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property includeResultInExcel() As Boolean
            Get
                Return CType(Me("includeResultInExcel"),Boolean)
            End Get
            Set
                Me("includeResultInExcel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property autoCheckStartTimes() As Boolean
            Get
                Return CType(Me("autoCheckStartTimes"),Boolean)
            End Get
            Set
                Me("autoCheckStartTimes") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SSortsLadders() As Boolean
            Get
                Return CType(Me("SSortsLadders"),Boolean)
            End Get
            Set
                Me("SSortsLadders") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property liveVideoPinned() As Boolean
            Get
                Return CType(Me("liveVideoPinned"),Boolean)
            End Get
            Set
                Me("liveVideoPinned") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property liveVideoScrollBars() As Boolean
            Get
                Return CType(Me("liveVideoScrollBars"),Boolean)
            End Get
            Set
                Me("liveVideoScrollBars") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ladderHighlightAllOffers() As Boolean
            Get
                Return CType(Me("ladderHighlightAllOffers"),Boolean)
            End Get
            Set
                Me("ladderHighlightAllOffers") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ladderNoOffersWhiteBackground() As Boolean
            Get
                Return CType(Me("ladderNoOffersWhiteBackground"),Boolean)
            End Get
            Set
                Me("ladderNoOffersWhiteBackground") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property excelWinMarketPandL() As Boolean
            Get
                Return CType(Me("excelWinMarketPandL"),Boolean)
            End Get
            Set
                Me("excelWinMarketPandL") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property soundAlertEnabledOnEachTabByDefault() As Boolean
            Get
                Return CType(Me("soundAlertEnabledOnEachTabByDefault"),Boolean)
            End Get
            Set
                Me("soundAlertEnabledOnEachTabByDefault") = value
            End Set
        End Property
    End Class
End Namespace
