' Names a single order whose details are requested, using the XmlSerializer Specified pattern to
' decide whether the OrderId attribute is sent at all.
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
    Public Class GetOrderDetailsRequest
        
        Private orderIdField As Long
        
        Private orderIdFieldSpecified As Boolean
        
        ''' <summary>
        ''' OrderId reaches the XML only when OrderIdSpecified is True; a new instance has it False,
        ''' so setting OrderId = 42 alone sends an element with no OrderId attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property OrderId() As Long
            Get
                Return Me.orderIdField
            End Get
            Set
                Me.orderIdField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag out of the XML; on deserialization the serializer sets it True
        ''' when the attribute is present.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property OrderIdSpecified() As Boolean
            Get
                Return Me.orderIdFieldSpecified
            End Get
            Set
                Me.orderIdFieldSpecified = value
            End Set
        End Property
    End Class
    
End Namespace
