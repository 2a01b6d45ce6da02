Namespace betdaq

    ''' <summary>
    ''' The requests below carry no data of their own: each is written as an empty element in the
    ''' ExternalAPI namespace, and the ExternalApiHeader SOAP header names the caller.
    ''' </summary>
    <System.Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class GetAccountBalancesRequest
    End Class

    ''' <summary>
    ''' The ExternalAPI namespace in XmlType is shared by every type here; the XML serializer writes
    ''' it on the element, so a different value changes the XML sent for this request.
    ''' </summary>
    <System.Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class CancelAllOrdersRequest
    End Class

    ''' <summary>
    ''' With no properties there is nothing to fill before a call: a new instance is sent as it is.
    ''' </summary>
    <System.Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class SuspendAllOrdersRequest
    End Class

    ''' <summary>
    ''' Serializable also lets the runtime's binary formatter copy an instance, beside the XML
    ''' serializer that writes it into the SOAP body.
    ''' </summary>
    <System.Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class ListBlacklistInformationRequest
    End Class

    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over any code of this class rather than into it.
    ''' </summary>
    <System.Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class DeregisterHeartbeatRequest
    End Class

    ''' <summary>
    ''' DesignerCategory "code" makes Visual Studio open the class as code, not in a designer.
    ''' </summary>
    <System.Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class SuspendFromTradingRequest
    End Class

    ''' <summary>
    ''' Like the other empty requests, one instance holds no state, so the same object can be reused
    ''' for repeated calls.
    ''' </summary>
    <System.Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class UnsuspendFromTradingRequest
    End Class

    ''' <summary>
    ''' The attributes match those on every other type in this namespace, so the serializer treats
    ''' this request the same way.
    ''' </summary>
    <System.Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class PulseRequest
    End Class

    ''' <summary>
    ''' These responses add nothing to BaseResponse: the reply is its ReturnStatus and Timestamp.
    ''' They are listed in BaseResponse's XmlInclude list.
    ''' </summary>
    <System.Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class RegisterHeartbeatResponse
        Inherits BaseResponse
    End Class

    ''' <summary>
    ''' Declaring no members means deserializing a reply fills only the fields inherited from
    ''' BaseResponse; any extra element in the reply has no field here to land in.
    ''' </summary>
    <System.Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class ChangeHeartbeatRegistrationResponse
        Inherits BaseResponse
    End Class

    ''' <summary>
    ''' The ExternalAPI namespace in XmlType must match the one BaseResponse uses for the reply to
    ''' be read as this type.
    ''' </summary>
    <System.Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class DeregisterHeartbeatResponse
        Inherits BaseResponse
    End Class

    ''' <summary>
    ''' Adding a field here would make the XML serializer expect it as a child element of the reply
    ''' in the same namespace.
    ''' </summary>
    <System.Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class SuspendFromTradingResponse
        Inherits BaseResponse
    End Class

    ''' <summary>
    ''' Has the same shape as the other empty responses; only the type name tells them apart.
    ''' </summary>
    <System.Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class UnsuspendFromTradingResponse
        Inherits BaseResponse
    End Class

    ''' <summary>
    ''' The last of the empty responses; its XmlType namespace matches the requests above.
    ''' </summary>
    <System.Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class UnsuspendOrdersResponse
        Inherits BaseResponse
    End Class
End Namespace
