Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColTOPerc15() As Boolean
            Get
                Return CType(Me("customColTOPerc15"),Boolean)
            End Get
            Set
                Me("customColTOPerc15") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColTOPerc16() As Boolean
            Get
                Return CType(Me("customColTOPerc16"),Boolean)
            End Get
            Set
                Me("customColTOPerc16") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColTOPerc17() As Boolean
            Get
                Return CType(Me("customColTOPerc17"),Boolean)
            End Get
            Set
                Me("customColTOPerc17") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColTOPerc19() As Boolean
            Get
                Return CType(Me("customColTOPerc19"),Boolean)
            End Get
            Set
                Me("customColTOPerc19") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColTOPerc18() As Boolean
            Get
                Return CType(Me("customColTOPerc18"),Boolean)
            End Get
            Set
                Me("customColTOPerc18") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColTOPerc20() As Boolean
            Get
                Return CType(Me("customColTOPerc20"),Boolean)
            End Get
            Set
                Me("customColTOPerc20") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColTOPerc21() As Boolean
            Get
                Return CType(Me("customColTOPerc21"),Boolean)
            End Get
            Set
                Me("customColTOPerc21") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColTOPerc22() As Boolean
            Get
                Return CType(Me("customColTOPerc22"),Boolean)
            End Get
            Set
                Me("customColTOPerc22") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColTOPerc23() As Boolean
            Get
                Return CType(Me("customColTOPerc23"),Boolean)
            End Get
            Set
                Me("customColTOPerc23") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColTOPerc24() As Boolean
            Get
                Return CType(Me("customColTOPerc24"),Boolean)
            End Get
            Set
                Me("customColTOPerc24") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customCOLSLPerc1() As Boolean
            Get
                Return CType(Me("customCOLSLPerc1"),Boolean)
            End Get
            Set
                Me("customCOLSLPerc1") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customCOLSLPerc2() As Boolean
            Get
                Return CType(Me("customCOLSLPerc2"),Boolean)
            End Get
            Set
                Me("customCOLSLPerc2") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customCOLSLPerc3() As Boolean
            Get
                Return CType(Me("customCOLSLPerc3"),Boolean)
            End Get
            Set
                Me("customCOLSLPerc3") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customCOLSLPerc4() As Boolean
            Get
                Return CType(Me("customCOLSLPerc4"),Boolean)
            End Get
            Set
                Me("customCOLSLPerc4") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customCOLSLPerc5() As Boolean
            Get
                Return CType(Me("customCOLSLPerc5"),Boolean)
            End Get
            Set
                Me("customCOLSLPerc5") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customCOLSLPerc6() As Boolean
            Get
                Return CType(Me("customCOLSLPerc6"),Boolean)
            End Get
            Set
                Me("customCOLSLPerc6") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customCOLSLPerc7() As Boolean
            Get
                Return CType(Me("customCOLSLPerc7"),Boolean)
            End Get
            Set
                Me("customCOLSLPerc7") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customCOLSLPerc8() As Boolean
            Get
                Return CType(Me("customCOLSLPerc8"),Boolean)
            End Get
            Set
                Me("customCOLSLPerc8") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customCOLSLPerc9() As Boolean
            Get
                Return CType(Me("customCOLSLPerc9"),Boolean)
            End Get
            Set
                Me("customCOLSLPerc9") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customCOLSLPerc10() As Boolean
            Get
                Return CType(Me("customCOLSLPerc10"),Boolean)
            End Get
            Set
                Me("customCOLSLPerc10") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customCOLSLPerc11() As Boolean
            Get
                Return CType(Me("customCOLSLPerc11"),Boolean)
            End Get
            Set
                Me("customCOLSLPerc11") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customCOLSLPerc12() As Boolean
            Get
                Return CType(Me("customCOLSLPerc12"),Boolean)
            End Get
            Set
                Me("customCOLSLPerc12") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customCOLSLPerc13() As Boolean
            Get
                Return CType(Me("customCOLSLPerc13"),Boolean)
            End Get
            Set
                Me("customCOLSLPerc13") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customCOLSLPerc14() As Boolean
            Get
                Return CType(Me("customCOLSLPerc14"),Boolean)
            End Get
            Set
                Me("customCOLSLPerc14") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customCOLSLPerc15() As Boolean
            Get
                Return CType(Me("customCOLSLPerc15"),Boolean)
            End Get
            Set
                Me("customCOLSLPerc15") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customCOLSLPerc16() As Boolean
            Get
                Return CType(Me("customCOLSLPerc16"),Boolean)
            End Get
            Set
                Me("customCOLSLPerc16") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customCOLSLPerc17() As Boolean
            Get
                Return CType(Me("customCOLSLPerc17"),Boolean)
            End Get
            Set
                Me("customCOLSLPerc17") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customCOLSLPerc18() As Boolean
            Get
                Return CType(Me("customCOLSLPerc18"),Boolean)
            End Get
            Set
                Me("customCOLSLPerc18") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customCOLSLPerc19() As Boolean
            Get
                Return CType(Me("customCOLSLPerc19"),Boolean)
            End Get
            Set
                Me("customCOLSLPerc19") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customCOLSLPerc20() As Boolean
            Get
                Return CType(Me("customCOLSLPerc20"),Boolean)
            End Get
            Set
                Me("customCOLSLPerc20") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customCOLSLPerc21() As Boolean
            Get
                Return CType(Me("customCOLSLPerc21"),Boolean)
            End Get
            Set
                Me("customCOLSLPerc21") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customCOLSLPerc22() As Boolean
            Get
                Return CType(Me("customCOLSLPerc22"),Boolean)
            End Get
            Set
                Me("customCOLSLPerc22") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customCOLSLPerc23() As Boolean
            Get
                Return CType(Me("customCOLSLPerc23"),Boolean)
            End Get
            Set
                Me("customCOLSLPerc23") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customCOLSLPerc24() As Boolean
            Get
                Return CType(Me("customCOLSLPerc24"),Boolean)
            End Get
            Set
                Me("customCOLSLPerc24") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property customColHeader1() As String
            Get
                Return CType(Me("customColHeader1"),String)
            End Get
            Set
                Me("customColHeader1") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property customColHeader2() As String
            Get
                Return CType(Me("customColHeader2"),String)
            End Get
            Set
                Me("customColHeader2") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property customColHeader3() As String
            Get
                Return CType(Me("customColHeader3"),String)
            End Get
            Set
                Me("customColHeader3") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property customColHeader4() As String
            Get
                Return CType(Me("customColHeader4"),String)
            End Get
            Set
                Me("customColHeader4") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property customColHeader5() As String
            Get
                Return CType(Me("customColHeader5"),String)
            End Get
            Set
                Me("customColHeader5") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property customColHeader6() As String
            Get
                Return CType(Me("customColHeader6"),String)
            End Get
            Set
                Me("customColHeader6") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property customColHeader7() As String
            Get
                Return CType(Me("customColHeader7"),String)
            End Get
            Set
                Me("customColHeader7") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property customColHeader8() As String
            Get
                Return CType(Me("customColHeader8"),String)
            End Get
            Set
                Me("customColHeader8") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property customColHeader9() As String
            Get
                Return CType(Me("customColHeader9"),String)
            End Get
            Set
                Me("customColHeader9") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property customColHeader10() As String
            Get
                Return CType(Me("customColHeader10"),String)
            End Get
            Set
                Me("customColHeader10") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property customColHeader11() As String
            Get
                Return CType(Me("customColHeader11"),String)
            End Get
            Set
                Me("customColHeader11") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property customColHeader12() As String
            Get
                Return CType(Me("customColHeader12"),String)
            End Get
            Set
                Me("customColHeader12") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property customColHeader13() As String
            Get
                Return CType(Me("customColHeader13"),String)
            End Get
            Set
                Me("customColHeader13") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property customColHeader14() As String
            Get
                Return CType(Me("customColHeader14"),String)
            End Get
            Set
                Me("customColHeader14") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property customColHeader15() As String
            Get
                Return CType(Me("customColHeader15"),String)
            End Get
            Set
                Me("customColHeader15") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property customColHeader16() As String
            Get
                Return CType(Me("customColHeader16"),String)
            End Get
            Set
                Me("customColHeader16") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property customColHeader17() As String
            Get
                Return CType(Me("customColHeader17"),String)
            End Get
            Set
                Me("customColHeader17") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property customColHeader18() As String
            Get
                Return CType(Me("customColHeader18"),String)
            End Get
            Set
                Me("customColHeader18") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property customColHeader19() As String
            Get
                Return CType(Me("customColHeader19"),String)
            End Get
            Set
                Me("customColHeader19") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property customColHeader20() As String
            Get
                Return CType(Me("customColHeader20"),String)
            End Get
            Set
                Me("customColHeader20") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property customColHeader21() As String
            Get
                Return CType(Me("customColHeader21"),String)
            End Get
            Set
                Me("customColHeader21") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property customColHeader22() As String
            Get
                Return CType(Me("customColHeader22"),String)
            End Get
            Set
                Me("customColHeader22") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property customColHeader23() As String
            Get
                Return CType(Me("customColHeader23"),String)
            End Get
            Set
                Me("customColHeader23") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property customColHeader24() As String
            Get
                Return CType(Me("customColHeader24"),String)
            End Get
            Set
                Me("customColHeader24") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property displayThrottleOnLadder() As Boolean
            Get
                Return CType(Me("displayThrottleOnLadder"),Boolean)
            End Get
            Set
                Me("displayThrottleOnLadder") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ladderAutoCentre() As Boolean
            Get
                Return CType(Me("ladderAutoCentre"),Boolean)
            End Get
            Set
                Me("ladderAutoCentre") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property showLadderPopUpToolBar() As Boolean
            Get
                Return CType(Me("showLadderPopUpToolBar"),Boolean)
            End Get
            Set
                Me("showLadderPopUpToolBar") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<ArrayOfString xmlns:xsi=""http://www.w3.org"& _
            "/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"">"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"  <string>0.2</strin"& _
            "g>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"  <string>0.5</string>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"  <string>1<"& _
            "/string>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"  <string>2</string>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"  <string>5</s"& _
            "tring>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"  <string>10</string>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"  <string>20<"& _
            "/string>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"  <string>30</string>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"  <string>50</s"& _
            "tring>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"  <string>100</string>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"</ArrayOfSt"& _
            "ring>")>  _
        Public Property ladderPopUpRefreshRates() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("ladderPopUpRefreshRates"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("ladderPopUpRefreshRates") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property excelPlaceMarketPandL() As Boolean
            Get
                Return CType(Me("excelPlaceMarketPandL"),Boolean)
            End Get
            Set
                Me("excelPlaceMarketPandL") = value
            End Set
        End Property
    End Class
End Namespace
