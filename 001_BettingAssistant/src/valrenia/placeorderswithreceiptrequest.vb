' Wraps a batch of PlaceOrdersWithReceiptRequestItem entries for one place-orders call.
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
    Public Class PlaceOrdersWithReceiptRequest
        
        Private ordersField() As PlaceOrdersWithReceiptRequestItem
        
        ''' <summary>
        ''' XmlArrayItem nests the entries as Order children inside an Orders wrapper. With
        ''' IsNullable False, a Nothing entry is skipped rather than written as a nil element, and a
        ''' Nothing array leaves the wrapper out.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("Order", IsNullable:=false)>  _
        Public Property Orders() As PlaceOrdersWithReceiptRequestItem()
            Get
                Return Me.ordersField
            End Get
            Set
                Me.ordersField = value
            End Set
        End Property
    End Class
    
End Namespace
