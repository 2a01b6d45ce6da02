Option Strict On
Option Explicit On


Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColStopLossSliding7() As Boolean
            Get
                Return CType(Me("customColStopLossSliding7"),Boolean)
            End Get
            Set
                Me("customColStopLossSliding7") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColStopLossSliding8() As Boolean
            Get
                Return CType(Me("customColStopLossSliding8"),Boolean)
            End Get
            Set
                Me("customColStopLossSliding8") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColStopLossSliding9() As Boolean
            Get
                Return CType(Me("customColStopLossSliding9"),Boolean)
            End Get
            Set
                Me("customColStopLossSliding9") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColStopLossSliding10() As Boolean
            Get
                Return CType(Me("customColStopLossSliding10"),Boolean)
            End Get
            Set
                Me("customColStopLossSliding10") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColStopLossSliding11() As Boolean
            Get
                Return CType(Me("customColStopLossSliding11"),Boolean)
            End Get
            Set
                Me("customColStopLossSliding11") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColStopLossSliding12() As Boolean
            Get
                Return CType(Me("customColStopLossSliding12"),Boolean)
            End Get
            Set
                Me("customColStopLossSliding12") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColStopLossSliding13() As Boolean
            Get
                Return CType(Me("customColStopLossSliding13"),Boolean)
            End Get
            Set
                Me("customColStopLossSliding13") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColStopLossSliding14() As Boolean
            Get
                Return CType(Me("customColStopLossSliding14"),Boolean)
            End Get
            Set
                Me("customColStopLossSliding14") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColStopLossSliding15() As Boolean
            Get
                Return CType(Me("customColStopLossSliding15"),Boolean)
            End Get
            Set
                Me("customColStopLossSliding15") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColStopLossSliding16() As Boolean
            Get
                Return CType(Me("customColStopLossSliding16"),Boolean)
            End Get
            Set
                Me("customColStopLossSliding16") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColStopLossSliding17() As Boolean
            Get
                Return CType(Me("customColStopLossSliding17"),Boolean)
            End Get
            Set
                Me("customColStopLossSliding17") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColStopLossSliding18() As Boolean
            Get
                Return CType(Me("customColStopLossSliding18"),Boolean)
            End Get
            Set
                Me("customColStopLossSliding18") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColStopLossSliding19() As Boolean
            Get
                Return CType(Me("customColStopLossSliding19"),Boolean)
            End Get
            Set
                Me("customColStopLossSliding19") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColStopLossSliding20() As Boolean
            Get
                Return CType(Me("customColStopLossSliding20"),Boolean)
            End Get
            Set
                Me("customColStopLossSliding20") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColStopLossSliding21() As Boolean
            Get
                Return CType(Me("customColStopLossSliding21"),Boolean)
            End Get
            Set
                Me("customColStopLossSliding21") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColStopLossSliding22() As Boolean
            Get
                Return CType(Me("customColStopLossSliding22"),Boolean)
            End Get
            Set
                Me("customColStopLossSliding22") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColStopLossSliding23() As Boolean
            Get
                Return CType(Me("customColStopLossSliding23"),Boolean)
            End Get
            Set
                Me("customColStopLossSliding23") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColStopLossSliding24() As Boolean
            Get
                Return CType(Me("customColStopLossSliding24"),Boolean)
            End Get
            Set
                Me("customColStopLossSliding24") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColAutoLevel7() As Boolean
            Get
                Return CType(Me("customColAutoLevel7"),Boolean)
            End Get
            Set
                Me("customColAutoLevel7") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColAutoLevel8() As Boolean
            Get
                Return CType(Me("customColAutoLevel8"),Boolean)
            End Get
            Set
                Me("customColAutoLevel8") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColAutoLevel9() As Boolean
            Get
                Return CType(Me("customColAutoLevel9"),Boolean)
            End Get
            Set
                Me("customColAutoLevel9") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColAutoLevel10() As Boolean
            Get
                Return CType(Me("customColAutoLevel10"),Boolean)
            End Get
            Set
                Me("customColAutoLevel10") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColAutoLevel11() As Boolean
            Get
                Return CType(Me("customColAutoLevel11"),Boolean)
            End Get
            Set
                Me("customColAutoLevel11") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColAutoLevel12() As Boolean
            Get
                Return CType(Me("customColAutoLevel12"),Boolean)
            End Get
            Set
                Me("customColAutoLevel12") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColAutoLevel13() As Boolean
            Get
                Return CType(Me("customColAutoLevel13"),Boolean)
            End Get
            Set
                Me("customColAutoLevel13") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColAutoLevel14() As Boolean
            Get
                Return CType(Me("customColAutoLevel14"),Boolean)
            End Get
            Set
                Me("customColAutoLevel14") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColAutoLevel15() As Boolean
            Get
                Return CType(Me("customColAutoLevel15"),Boolean)
            End Get
            Set
                Me("customColAutoLevel15") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColAutoLevel16() As Boolean
            Get
                Return CType(Me("customColAutoLevel16"),Boolean)
            End Get
            Set
                Me("customColAutoLevel16") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColAutoLevel17() As Boolean
            Get
                Return CType(Me("customColAutoLevel17"),Boolean)
            End Get
            Set
                Me("customColAutoLevel17") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColAutoLevel18() As Boolean
            Get
                Return CType(Me("customColAutoLevel18"),Boolean)
            End Get
            Set
                Me("customColAutoLevel18") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColAutoLevel20() As Boolean
            Get
                Return CType(Me("customColAutoLevel20"),Boolean)
            End Get
            Set
                Me("customColAutoLevel20") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColAutoLevel19() As Boolean
            Get
                Return CType(Me("customColAutoLevel19"),Boolean)
            End Get
            Set
                Me("customColAutoLevel19") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColAutoLevel21() As Boolean
            Get
                Return CType(Me("customColAutoLevel21"),Boolean)
            End Get
            Set
                Me("customColAutoLevel21") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColAutoLevel22() As Boolean
            Get
                Return CType(Me("customColAutoLevel22"),Boolean)
            End Get
            Set
                Me("customColAutoLevel22") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColAutoLevel23() As Boolean
            Get
                Return CType(Me("customColAutoLevel23"),Boolean)
            End Get
            Set
                Me("customColAutoLevel23") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColAutoLevel24() As Boolean
            Get
                Return CType(Me("customColAutoLevel24"),Boolean)
            End Get
            Set
                Me("customColAutoLevel24") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property customColVerify7() As Boolean
            Get
                Return CType(Me("customColVerify7"),Boolean)
            End Get
            Set
                Me("customColVerify7") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property customColVerify8() As Boolean
            Get
                Return CType(Me("customColVerify8"),Boolean)
            End Get
            Set
                Me("customColVerify8") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property customColVerify9() As Boolean
            Get
                Return CType(Me("customColVerify9"),Boolean)
            End Get
            Set
                Me("customColVerify9") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property customColVerify10() As Boolean
            Get
                Return CType(Me("customColVerify10"),Boolean)
            End Get
            Set
                Me("customColVerify10") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property customColVerify11() As Boolean
            Get
                Return CType(Me("customColVerify11"),Boolean)
            End Get
            Set
                Me("customColVerify11") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property customColVerify12() As Boolean
            Get
                Return CType(Me("customColVerify12"),Boolean)
            End Get
            Set
                Me("customColVerify12") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property customColVerify13() As Boolean
            Get
                Return CType(Me("customColVerify13"),Boolean)
            End Get
            Set
                Me("customColVerify13") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property customColVerify14() As Boolean
            Get
                Return CType(Me("customColVerify14"),Boolean)
            End Get
            Set
                Me("customColVerify14") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property customColVerify15() As Boolean
            Get
                Return CType(Me("customColVerify15"),Boolean)
            End Get
            Set
                Me("customColVerify15") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property customColVerify16() As Boolean
            Get
                Return CType(Me("customColVerify16"),Boolean)
            End Get
            Set
                Me("customColVerify16") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property customColVerify17() As Boolean
            Get
                Return CType(Me("customColVerify17"),Boolean)
            End Get
            Set
                Me("customColVerify17") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property customColVerify18() As Boolean
            Get
                Return CType(Me("customColVerify18"),Boolean)
            End Get
            Set
                Me("customColVerify18") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property customColVerify19() As Boolean
            Get
                Return CType(Me("customColVerify19"),Boolean)
            End Get
            Set
                Me("customColVerify19") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property customColVerify20() As Boolean
            Get
                Return CType(Me("customColVerify20"),Boolean)
            End Get
            Set
                Me("customColVerify20") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property customColVerify21() As Boolean
            Get
                Return CType(Me("customColVerify21"),Boolean)
            End Get
            Set
                Me("customColVerify21") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property customColVerify22() As Boolean
            Get
                Return CType(Me("customColVerify22"),Boolean)
            End Get
            Set
                Me("customColVerify22") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property customColVerify23() As Boolean
            Get
                Return CType(Me("customColVerify23"),Boolean)
            End Get
            Set
                Me("customColVerify23") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property customColVerify24() As Boolean
            Get
                Return CType(Me("customColVerify24"),Boolean)
            End Get
            Set
                Me("customColVerify24") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property backStakeColVisible() As Boolean
            Get
                Return CType(Me("backStakeColVisible"),Boolean)
            End Get
            Set
                Me("backStakeColVisible") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property layStakeColVisible() As Boolean
            Get
                Return CType(Me("layStakeColVisible"),Boolean)
            End Get
            Set
                Me("layStakeColVisible") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property eventStartWAV() As String
            Get
                Return CType(Me("eventStartWAV"),String)
            End Get
            Set
                Me("eventStartWAV") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property simpleMovingAverage() As Boolean
            Get
                Return CType(Me("simpleMovingAverage"),Boolean)
            End Get
            Set
                Me("simpleMovingAverage") = value
            End Set
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://www.raldador1-software.co.uk/SilksService.asmx")>  _
        Public ReadOnly Property Betting_Assistant_raldador_Service1() As String
            Get
                Return CType(Me("Betting_Assistant_raldador_Service1"),String)
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property prices_API() As Boolean
            Get
                Return CType(Me("prices_API"),Boolean)
            End Get
            Set
                Me("prices_API") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property listBets_API() As Boolean
            Get
                Return CType(Me("listBets_API"),Boolean)
            End Get
            Set
                Me("listBets_API") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property placeBets_API() As Boolean
            Get
                Return CType(Me("placeBets_API"),Boolean)
            End Get
            Set
                Me("placeBets_API") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property defaultLadderChart() As Byte
            Get
                Return CType(Me("defaultLadderChart"),Byte)
            End Get
            Set
                Me("defaultLadderChart") = value
            End Set
        End Property
    End Class
End Namespace
