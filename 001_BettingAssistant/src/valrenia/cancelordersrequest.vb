' Holds the order handles for a cancel-orders call, serialized by XmlSerializer into the service's
' ExternalAPI namespace.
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
    Public Class CancelOrdersRequest
        
        Private orderHandleField() As Long
        
        ''' <summary>
        ''' Each handle becomes its own OrderHandle element with no wrapper and entries keep their
        ''' array order; a Nothing or empty array sends no OrderHandle elements.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("OrderHandle")>  _
        Public Property OrderHandle() As Long()
            Get
                Return Me.orderHandleField
            End Get
            Set
                Me.orderHandleField = value
            End Set
        End Property
    End Class
    
End Namespace
