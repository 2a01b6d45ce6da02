' Holds the market identifiers for a cancel-all-orders-on-market call, serialized by XmlSerializer
' into the service's ExternalAPI namespace.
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
    Public Class CancelAllOrdersOnMarketRequest
        
        Private marketIdsField() As Long
        
        ''' <summary>
        ''' XmlElement on an array emits one MarketIds element per entry with no wrapper, so {12,
        ''' 34} becomes two sibling MarketIds elements; Nothing or an empty array emits none.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("MarketIds")>  _
        Public Property MarketIds() As Long()
            Get
                Return Me.marketIdsField
            End Get
            Set
                Me.marketIdsField = value
            End Set
        End Property
    End Class
    
End Namespace
