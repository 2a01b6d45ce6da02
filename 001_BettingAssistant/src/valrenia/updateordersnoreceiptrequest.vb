' Wraps a batch of UpdateOrdersNoReceiptRequestItem entries for one update-orders call.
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
    Public Class UpdateOrdersNoReceiptRequest
        
        Private ordersField() As UpdateOrdersNoReceiptRequestItem
        
        ''' <summary>
        ''' Entries are written as Order children inside an Orders wrapper. With IsNullable False a
        ''' Nothing entry is skipped, so a batch of three with one Nothing serializes as two Order
        ''' elements.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("Order", IsNullable:=false)>  _
        Public Property Orders() As UpdateOrdersNoReceiptRequestItem()
            Get
                Return Me.ordersField
            End Get
            Set
                Me.ordersField = value
            End Set
        End Property
    End Class
    
End Namespace
