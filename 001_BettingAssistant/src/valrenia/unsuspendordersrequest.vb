' Lists the orders to unsuspend; it has the same shape as SuspendOrdersRequest but is a distinct
' XML type.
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
    Public Class UnsuspendOrdersRequest
        
        Private orderIdsField() As Long
        
        ''' <summary>
        ''' XmlElement flattens the array into repeated OrderIds elements that keep the array's
        ''' order, and Nothing produces no elements.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("OrderIds")>  _
        Public Property OrderIds() As Long()
            Get
                Return Me.orderIdsField
            End Get
            Set
                Me.orderIdsField = value
            End Set
        End Property
    End Class
    
End Namespace
