' Targets one market for suspending all of its orders, and the market identifier is sent only when
' its Specified flag is set.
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
    Public Class SuspendAllOrdersOnMarketRequest
        
        Private marketIdField As Long
        
        Private marketIdFieldSpecified As Boolean
        
        ''' <summary>
        ''' MarketId is written only if MarketIdSpecified is True; a new instance has the flag
        ''' False, so assigning MarketId = 1001 alone sends an element with no MarketId attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property MarketId() As Long
            Get
                Return Me.marketIdField
            End Get
            Set
                Me.marketIdField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML; it exists only to steer the serializer
        ''' and to report, after reading, whether the attribute was present.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MarketIdSpecified() As Boolean
            Get
                Return Me.marketIdFieldSpecified
            End Get
            Set
                Me.marketIdFieldSpecified = value
            End Set
        End Property
    End Class
    
End Namespace
