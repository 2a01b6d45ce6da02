Option Strict On
Option Explicit On


Namespace My
    
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColBetType22() As Byte
            Get
                Return CType(Me("customColBetType22"),Byte)
            End Get
            Set
                Me("customColBetType22") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColBetType23() As Byte
            Get
                Return CType(Me("customColBetType23"),Byte)
            End Get
            Set
                Me("customColBetType23") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property customColBetType24() As Byte
            Get
                Return CType(Me("customColBetType24"),Byte)
            End Get
            Set
                Me("customColBetType24") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1.01")>  _
        Public Property customColOdds7() As Decimal
            Get
                Return CType(Me("customColOdds7"),Decimal)
            End Get
            Set
                Me("customColOdds7") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
        Public Property customColStake7() As Decimal
            Get
                Return CType(Me("customColStake7"),Decimal)
            End Get
            Set
                Me("customColStake7") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
        Public Property customColStake8() As Decimal
            Get
                Return CType(Me("customColStake8"),Decimal)
            End Get
            Set
                Me("customColStake8") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
        Public Property customColStake9() As Decimal
            Get
                Return CType(Me("customColStake9"),Decimal)
            End Get
            Set
                Me("customColStake9") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
        Public Property customColStake10() As Decimal
            Get
                Return CType(Me("customColStake10"),Decimal)
            End Get
            Set
                Me("customColStake10") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
        Public Property customColStake11() As Decimal
            Get
                Return CType(Me("customColStake11"),Decimal)
            End Get
            Set
                Me("customColStake11") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
        Public Property customColStake12() As Decimal
            Get
                Return CType(Me("customColStake12"),Decimal)
            End Get
            Set
                Me("customColStake12") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
        Public Property customColStake13() As Decimal
            Get
                Return CType(Me("customColStake13"),Decimal)
            End Get
            Set
                Me("customColStake13") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
        Public Property customColStake14() As Decimal
            Get
                Return CType(Me("customColStake14"),Decimal)
            End Get
            Set
                Me("customColStake14") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
        Public Property customColStake15() As Decimal
            Get
                Return CType(Me("customColStake15"),Decimal)
            End Get
            Set
                Me("customColStake15") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
        Public Property customColStake16() As Decimal
            Get
                Return CType(Me("customColStake16"),Decimal)
            End Get
            Set
                Me("customColStake16") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
        Public Property customColStake17() As Decimal
            Get
                Return CType(Me("customColStake17"),Decimal)
            End Get
            Set
                Me("customColStake17") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
        Public Property customColStake18() As Decimal
            Get
                Return CType(Me("customColStake18"),Decimal)
            End Get
            Set
                Me("customColStake18") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
        Public Property customColStake19() As Decimal
            Get
                Return CType(Me("customColStake19"),Decimal)
            End Get
            Set
                Me("customColStake19") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
        Public Property customColStake20() As Decimal
            Get
                Return CType(Me("customColStake20"),Decimal)
            End Get
            Set
                Me("customColStake20") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
        Public Property customColStake21() As Decimal
            Get
                Return CType(Me("customColStake21"),Decimal)
            End Get
            Set
                Me("customColStake21") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
        Public Property customColStake22() As Decimal
            Get
                Return CType(Me("customColStake22"),Decimal)
            End Get
            Set
                Me("customColStake22") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
        Public Property customColStake23() As Decimal
            Get
                Return CType(Me("customColStake23"),Decimal)
            End Get
            Set
                Me("customColStake23") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
        Public Property customColStake24() As Decimal
            Get
                Return CType(Me("customColStake24"),Decimal)
            End Get
            Set
                Me("customColStake24") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColEnabled7() As Boolean
            Get
                Return CType(Me("customColEnabled7"),Boolean)
            End Get
            Set
                Me("customColEnabled7") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColEnabled8() As Boolean
            Get
                Return CType(Me("customColEnabled8"),Boolean)
            End Get
            Set
                Me("customColEnabled8") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColEnabled9() As Boolean
            Get
                Return CType(Me("customColEnabled9"),Boolean)
            End Get
            Set
                Me("customColEnabled9") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColEnabled10() As Boolean
            Get
                Return CType(Me("customColEnabled10"),Boolean)
            End Get
            Set
                Me("customColEnabled10") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColEnabled11() As Boolean
            Get
                Return CType(Me("customColEnabled11"),Boolean)
            End Get
            Set
                Me("customColEnabled11") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColEnabled12() As Boolean
            Get
                Return CType(Me("customColEnabled12"),Boolean)
            End Get
            Set
                Me("customColEnabled12") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColEnabled13() As Boolean
            Get
                Return CType(Me("customColEnabled13"),Boolean)
            End Get
            Set
                Me("customColEnabled13") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColEnabled14() As Boolean
            Get
                Return CType(Me("customColEnabled14"),Boolean)
            End Get
            Set
                Me("customColEnabled14") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColEnabled15() As Boolean
            Get
                Return CType(Me("customColEnabled15"),Boolean)
            End Get
            Set
                Me("customColEnabled15") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColEnabled16() As Boolean
            Get
                Return CType(Me("customColEnabled16"),Boolean)
            End Get
            Set
                Me("customColEnabled16") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColEnabled17() As Boolean
            Get
                Return CType(Me("customColEnabled17"),Boolean)
            End Get
            Set
                Me("customColEnabled17") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColEnabled18() As Boolean
            Get
                Return CType(Me("customColEnabled18"),Boolean)
            End Get
            Set
                Me("customColEnabled18") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColEnabled19() As Boolean
            Get
                Return CType(Me("customColEnabled19"),Boolean)
            End Get
            Set
                Me("customColEnabled19") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColEnabled20() As Boolean
            Get
                Return CType(Me("customColEnabled20"),Boolean)
            End Get
            Set
                Me("customColEnabled20") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColEnabled21() As Boolean
            Get
                Return CType(Me("customColEnabled21"),Boolean)
            End Get
            Set
                Me("customColEnabled21") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColEnabled22() As Boolean
            Get
                Return CType(Me("customColEnabled22"),Boolean)
            End Get
            Set
                Me("customColEnabled22") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColEnabled23() As Boolean
            Get
                Return CType(Me("customColEnabled23"),Boolean)
            End Get
            Set
                Me("customColEnabled23") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColEnabled24() As Boolean
            Get
                Return CType(Me("customColEnabled24"),Boolean)
            End Get
            Set
                Me("customColEnabled24") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1.01")>  _
        Public Property customColOdds8() As Decimal
            Get
                Return CType(Me("customColOdds8"),Decimal)
            End Get
            Set
                Me("customColOdds8") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1.01")>  _
        Public Property customColOdds9() As Decimal
            Get
                Return CType(Me("customColOdds9"),Decimal)
            End Get
            Set
                Me("customColOdds9") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1.01")>  _
        Public Property customColOdds10() As Decimal
            Get
                Return CType(Me("customColOdds10"),Decimal)
            End Get
            Set
                Me("customColOdds10") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1.01")>  _
        Public Property customColOdds11() As Decimal
            Get
                Return CType(Me("customColOdds11"),Decimal)
            End Get
            Set
                Me("customColOdds11") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1.01")>  _
        Public Property customColOdds12() As Decimal
            Get
                Return CType(Me("customColOdds12"),Decimal)
            End Get
            Set
                Me("customColOdds12") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1.01")>  _
        Public Property customColOdds13() As Decimal
            Get
                Return CType(Me("customColOdds13"),Decimal)
            End Get
            Set
                Me("customColOdds13") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1.01")>  _
        Public Property customColOdds14() As Decimal
            Get
                Return CType(Me("customColOdds14"),Decimal)
            End Get
            Set
                Me("customColOdds14") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1.01")>  _
        Public Property customColOdds15() As Decimal
            Get
                Return CType(Me("customColOdds15"),Decimal)
            End Get
            Set
                Me("customColOdds15") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1.01")>  _
        Public Property customColOdds16() As Decimal
            Get
                Return CType(Me("customColOdds16"),Decimal)
            End Get
            Set
                Me("customColOdds16") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1.01")>  _
        Public Property customColOdds17() As Decimal
            Get
                Return CType(Me("customColOdds17"),Decimal)
            End Get
            Set
                Me("customColOdds17") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1.01")>  _
        Public Property customColOdds18() As Decimal
            Get
                Return CType(Me("customColOdds18"),Decimal)
            End Get
            Set
                Me("customColOdds18") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1.01")>  _
        Public Property customColOdds19() As Decimal
            Get
                Return CType(Me("customColOdds19"),Decimal)
            End Get
            Set
                Me("customColOdds19") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1.01")>  _
        Public Property customColOdds20() As Decimal
            Get
                Return CType(Me("customColOdds20"),Decimal)
            End Get
            Set
                Me("customColOdds20") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1.01")>  _
        Public Property customColOdds21() As Decimal
            Get
                Return CType(Me("customColOdds21"),Decimal)
            End Get
            Set
                Me("customColOdds21") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1.01")>  _
        Public Property customColOdds22() As Decimal
            Get
                Return CType(Me("customColOdds22"),Decimal)
            End Get
            Set
                Me("customColOdds22") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1.01")>  _
        Public Property customColOdds23() As Decimal
            Get
                Return CType(Me("customColOdds23"),Decimal)
            End Get
            Set
                Me("customColOdds23") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1.01")>  _
        Public Property customColOdds24() As Decimal
            Get
                Return CType(Me("customColOdds24"),Decimal)
            End Get
            Set
                Me("customColOdds24") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillKillActive7() As Boolean
            Get
                Return CType(Me("customColFillKillActive7"),Boolean)
            End Get
            Set
                Me("customColFillKillActive7") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillKillActive8() As Boolean
            Get
                Return CType(Me("customColFillKillActive8"),Boolean)
            End Get
            Set
                Me("customColFillKillActive8") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillKillActive9() As Boolean
            Get
                Return CType(Me("customColFillKillActive9"),Boolean)
            End Get
            Set
                Me("customColFillKillActive9") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillKillActive10() As Boolean
            Get
                Return CType(Me("customColFillKillActive10"),Boolean)
            End Get
            Set
                Me("customColFillKillActive10") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillKillActive11() As Boolean
            Get
                Return CType(Me("customColFillKillActive11"),Boolean)
            End Get
            Set
                Me("customColFillKillActive11") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillKillActive12() As Boolean
            Get
                Return CType(Me("customColFillKillActive12"),Boolean)
            End Get
            Set
                Me("customColFillKillActive12") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillKillActive13() As Boolean
            Get
                Return CType(Me("customColFillKillActive13"),Boolean)
            End Get
            Set
                Me("customColFillKillActive13") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(PortableSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property customColFillKillActive14() As Boolean
            Get
                Return CType(Me("customColFillKillActive14"),Boolean)
            End Get
            Set
                Me("customColFillKillActive14") = value
            End Set
        End Property
    End Class
End Namespace
