' Carries the settings for registering a heartbeat: a threshold and an action code, both written
' as attributes of the request element. It has the same two members as
' ChangeHeartbeatRegistrationRequest but is a separate XML type.
Option Explicit On
Option Strict On

Imports System
Imports System.Diagnostics
Imports System.Web.Services
Imports System.ComponentModel
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace valrenia
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class RegisterHeartbeatRequest
        
        Private thresholdMsField As Integer
        
        Private heartbeatActionField As Byte
        
        ''' <summary>
        ''' Neither member has a Specified flag, so both attributes are always written; a fresh
        ''' instance registers with ThresholdMs="0" and HeartbeatAction="0".
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property ThresholdMs() As Integer
            Get
                Return Me.thresholdMsField
            End Get
            Set
                Me.thresholdMsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The action is a Byte code in the range 0 to 255 and is not checked here; under Option
        ''' Strict On, wider integers need an explicit conversion.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property HeartbeatAction() As Byte
            Get
                Return Me.heartbeatActionField
            End Get
            Set
                Me.heartbeatActionField = value
            End Set
        End Property
    End Class
    
End Namespace
