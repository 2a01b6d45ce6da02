' Holds the reply shapes for a set of betting-exchange service calls: each class is filled by
' XmlSerializer from a reply's XML and inherits BaseResponse. Data moves one way. The serializer
' writes parsed elements and attributes into private backing fields through the public setters,
' and calling code then reads them back through the getters; no member does any work beyond
' storing and returning a reference or value. Repeated results arrive as arrays, mapped either as
' bare repeated elements or inside a wrapper element. Optional scalar attributes are paired with
' an ignored ...Specified flag recording whether the attribute was present, so readers must check
' those flags and check arrays for Nothing before trusting a zero, False or Date.MinValue.
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace betdaq
    ''' <summary>
    ''' Reply to a cancel-everything-on-one-market request. The XmlType namespace must match the
    ''' namespace of the incoming elements exactly, or XmlSerializer will not bind them and both
    ''' arrays stay Nothing. Serializable permits runtime serialization, DebuggerStepThrough makes
    ''' the debugger step over these trivial accessors, and DesignerCategory "code" keeps the
    ''' designer from opening the class.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class CancelAllOrdersOnMarketResponse
        Inherits BaseResponse
        ''' <summary>
        ''' Array fields start as Nothing and are replaced wholesale by the serializer, which builds
        ''' a new array once all matching elements are read. When the reply has no matching elements
        ''' the field is left as Nothing rather than an empty array.
        ''' </summary>
        Private orderIdsField() As Long
        ''' <summary>
        ''' Parallel to orderIdsField only in that both come from the same reply; nothing here ties
        ''' their lengths or order together, so index i of one array need not describe the same
        ''' order as index i of the other.
        ''' </summary>
        Private orderField() As CancelAllOrdersOnMarketResponseItem

        ''' <summary>
        ''' XmlElement on an array means no wrapper element: each OrderIds element directly under
        ''' the response becomes one entry. For example, two sibling elements holding 5 and 7
        ''' deserialize to an array {5, 7} in document order. Renaming the element string here
        ''' breaks the mapping silently, leaving the property Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("OrderIds")>
        Public Property OrderIds() As Long()
            Get
                ' Returns the stored array itself, not a copy, so changes a caller makes to its
                ' entries are visible to every other holder of this response.
                Return Me.orderIdsField
            End Get
            Set(ByVal value As Long())
                Me.orderIdsField = value
            End Set
        End Property

        ''' <summary>
        ''' Same bare-element mapping as OrderIds: each Order child becomes one
        ''' CancelAllOrdersOnMarketResponseItem. The element name "Order" is distinct from
        ''' "OrderIds", which is how the serializer keeps the two repeated sequences apart even if
        ''' they are interleaved.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Order")>
        Public Property Order() As CancelAllOrdersOnMarketResponseItem()
            Get
                Return Me.orderField
            End Get
            Set(ByVal value As CancelAllOrdersOnMarketResponseItem())
                Me.orderField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reply carrying price data for one or more markets, one MarketTypeWithPrices entry per
    ''' MarketPrices element.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class GetPricesResponse
        Inherits BaseResponse
        ''' <summary>
        ''' Stays Nothing when the reply lists no markets, so code iterating the prices must guard
        ''' against Nothing first.
        ''' </summary>
        Private marketPricesField() As MarketTypeWithPrices

        ''' <summary>
        ''' Bare repeated elements: three MarketPrices siblings yield an array of length 3, kept in
        ''' document order.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("MarketPrices")>
        Public Property MarketPrices() As MarketTypeWithPrices()
            Get
                Return Me.marketPricesField
            End Get
            Set(ByVal value As MarketTypeWithPrices())
                Me.marketPricesField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reply listing withdrawal history entries for a market, one
    ''' ListMarketWithdrawalHistoryResponseItem per Withdrawals element.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class ListMarketWithdrawalHistoryResponse
        Inherits BaseResponse
        ''' <summary>
        ''' Nothing when no Withdrawals elements are present; otherwise one entry per element, in
        ''' document order.
        ''' </summary>
        Private withdrawalsField() As ListMarketWithdrawalHistoryResponseItem

        ''' <summary>
        ''' Unlike the Orders properties further down, this uses XmlElement, so the items sit
        ''' directly under the response with no wrapper. The element name "Withdrawals" is therefore
        ''' the name of each item, not of a container.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Withdrawals")>
        Public Property Withdrawals() As ListMarketWithdrawalHistoryResponseItem()
            Get
                Return Me.withdrawalsField
            End Get
            Set(ByVal value As ListMarketWithdrawalHistoryResponseItem())
                Me.withdrawalsField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reply carrying market descriptions, each deserialized into a MarketType.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class GetMarketInformationResponse
        Inherits BaseResponse
        ''' <summary>
        ''' Left as Nothing when no Markets elements appear. A caller that asked for several markets
        ''' should not assume one entry per requested market, since the array holds only what the
        ''' reply contained.
        ''' </summary>
        Private marketsField() As MarketType

        ''' <summary>
        ''' Each Markets element is one MarketType, with no wrapper element around them.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Markets")>
        Public Property Markets() As MarketType()
            Get
                Return Me.marketsField
            End Get
            Set(ByVal value As MarketType())
                Me.marketsField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reply describing a branch of the event tree without selections. It has the same single
    ''' EventClassifiers member and mapping as the with-selections and top-level replies below, so
    ''' the three classes differ only in type name.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class GetEventSubTreeNoSelectionsResponse
        Inherits BaseResponse
        ''' <summary>
        ''' Holds the top EventClassifierType nodes of the returned branch; any nesting below them
        ''' lives inside EventClassifierType itself.
        ''' </summary>
        Private eventClassifiersField() As EventClassifierType

        ''' <summary>
        ''' Bare repeated EventClassifiers elements map one-to-one onto array entries.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("EventClassifiers")>
        Public Property EventClassifiers() As EventClassifierType()
            Get
                Return Me.eventClassifiersField
            End Get
            Set(ByVal value As EventClassifierType())
                Me.eventClassifiersField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Twin of GetEventSubTreeNoSelectionsResponse with the same member and mapping. Keeping them
    ''' separate types lets each call's reply be deserialized by its own class name.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class GetEventSubTreeWithSelectionsResponse
        Inherits BaseResponse
        ''' <summary>
        ''' Nothing when the reply contains no EventClassifiers elements.
        ''' </summary>
        Private eventClassifiersField() As EventClassifierType

        <System.Xml.Serialization.XmlElementAttribute("EventClassifiers")>
        Public Property EventClassifiers() As EventClassifierType()
            Get
                Return Me.eventClassifiersField
            End Get
            Set(ByVal value As EventClassifierType())
                Me.eventClassifiersField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reply to the top-level event listing, again a single bare-element array of
    ''' EventClassifierType.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class ListTopLevelEventsResponse
        Inherits BaseResponse
        ''' <summary>
        ''' One entry per EventClassifiers element in document order; Nothing if there are none.
        ''' </summary>
        Private eventClassifiersField() As EventClassifierType

        <System.Xml.Serialization.XmlElementAttribute("EventClassifiers")>
        Public Property EventClassifiers() As EventClassifierType()
            Get
                Return Me.eventClassifiersField
            End Get
            Set(ByVal value As EventClassifierType())
                Me.eventClassifiersField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Full detail of a single order. Every scalar is read from an XML attribute on the response
    ''' element and paired with a ...Specified flag, while the settlement block and audit log are
    ''' child elements. After deserialization each flag is True exactly when its attribute was
    ''' present.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class GetOrderDetailsResponse
        Inherits BaseResponse
        ''' <summary>
        ''' Reference-typed child, so absence leaves it Nothing and it needs no separate Specified
        ''' flag.
        ''' </summary>
        Private orderSettlementInformationField As OrderSettlementInformationType
        ''' <summary>
        ''' Filled from a wrapper element containing AuditLog items; Nothing if the wrapper is
        ''' missing, and empty if the wrapper is present but holds no items.
        ''' </summary>
        Private auditLogField() As AuditLogItem
        ''' <summary>
        ''' Value-typed fields cannot be Nothing, so an absent attribute leaves the default (0,
        ''' False, Date.MinValue). The companion ...FieldSpecified field is the only way to tell
        ''' "absent" from "present and zero".
        ''' </summary>
        Private selectionIdField As Long
        ''' <summary>
        ''' Set to True by the serializer when the SelectionId attribute is read. On serialization
        ''' it gates the attribute: when False, the attribute is omitted whatever selectionIdField
        ''' holds.
        ''' </summary>
        Private selectionIdFieldSpecified As Boolean
        ''' <summary>
        ''' Byte range is 0 to 255. An attribute value outside that range, or not an integer, makes
        ''' deserialization throw instead of storing a truncated value.
        ''' </summary>
        Private orderStatusField As Byte
        Private orderStatusFieldSpecified As Boolean
        ''' <summary>
        ''' A Date defaults to Date.MinValue when the attribute is missing, so comparisons such as
        ''' "issued before X" give wrong answers unless IssuedAtSpecified is checked first.
        ''' </summary>
        Private issuedAtField As Date
        Private issuedAtFieldSpecified As Boolean
        Private lastChangedAtField As Date
        Private lastChangedAtFieldSpecified As Boolean
        Private expiresAtField As Date
        Private expiresAtFieldSpecified As Boolean
        Private validFromField As Date
        Private validFromFieldSpecified As Boolean
        Private restrictOrderToBrokerField As Boolean
        Private restrictOrderToBrokerFieldSpecified As Boolean
        Private orderFillTypeField As Byte
        Private orderFillTypeFieldSpecified As Boolean
        ''' <summary>
        ''' Decimal attributes are parsed in XML number format, with a dot as the decimal separator
        ''' and no thousands grouping, whatever the machine's culture.
        ''' </summary>
        Private fillOrKillThresholdField As Decimal
        Private fillOrKillThresholdFieldSpecified As Boolean
        Private marketIdField As Long
        Private marketIdFieldSpecified As Boolean
        Private marketStatusField As Byte
        Private marketStatusFieldSpecified As Boolean
        Private requestedStakeField As Decimal
        Private requestedStakeFieldSpecified As Boolean
        Private requestedPriceField As Decimal
        Private requestedPriceFieldSpecified As Boolean
        ''' <summary>
        ''' Another Byte-coded value, so the same 0 to 255 limit applies to the XML text.
        ''' </summary>
        Private expectedSelectionResetCountField As Byte
        Private expectedSelectionResetCountFieldSpecified As Boolean
        Private totalStakeField As Decimal
        Private totalStakeFieldSpecified As Boolean
        Private unmatchedStakeField As Decimal
        Private unmatchedStakeFieldSpecified As Boolean
        Private averagePriceField As Decimal
        Private averagePriceFieldSpecified As Boolean
        Private matchingTimeStampField As Date
        Private matchingTimeStampFieldSpecified As Boolean
        Private polarityField As Byte
        Private polarityFieldSpecified As Boolean
        Private withdrawalRepriceOptionField As Byte
        Private withdrawalRepriceOptionFieldSpecified As Boolean
        Private cancelOnInRunningField As Boolean
        Private cancelOnInRunningFieldSpecified As Boolean
        Private cancelIfSelectionResetField As Boolean
        Private cancelIfSelectionResetFieldSpecified As Boolean
        ''' <summary>
        ''' Long gives a signed 64-bit range, so large sequence values carried in the reply do not
        ''' overflow here.
        ''' </summary>
        Private sequenceNumberField As Long
        Private sequenceNumberFieldSpecified As Boolean
        Private punterReferenceNumberField As Long
        Private punterReferenceNumberFieldSpecified As Boolean
        Private marketTypeField As Byte
        Private marketTypeFieldSpecified As Boolean
        ''' <summary>
        ''' Declared as Byte, unlike the Long SequenceNumber above, so a reply value above 255 fails
        ''' to deserialize.
        ''' </summary>
        Private expectedWithdrawalSequenceNumberField As Byte
        Private expectedWithdrawalSequenceNumberFieldSpecified As Boolean

        ''' <summary>
        ''' No XML attribute applied, so the serializer maps it as a child element named
        ''' OrderSettlementInformation in the class's namespace.
        ''' </summary>
        Public Property OrderSettlementInformation() As OrderSettlementInformationType
            Get
                Return Me.orderSettlementInformationField
            End Get
            Set(ByVal value As OrderSettlementInformationType)
                Me.orderSettlementInformationField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlArrayItem implies a wrapper element named after the property (AuditLog) whose
        ''' children, also named AuditLog, become the entries. For example, a wrapper holding two
        ''' AuditLog children gives an array of length 2. IsNullable False keeps items non-nillable
        ''' in the mapping.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItem("AuditLog", IsNullable:=False)>
        Public Property AuditLog() As AuditLogItem()
            Get
                Return Me.auditLogField
            End Get
            Set(ByVal value As AuditLogItem())
                Me.auditLogField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlAttribute maps this property to an attribute named SelectionId on the response
        ''' element rather than a child element; the attribute name comes from the property name.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property SelectionId() As Long
            Get
                Return Me.selectionIdField
            End Get
            Set(ByVal value As Long)
                Me.selectionIdField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore stops the flag from being written as its own attribute or element. The
        ''' serializer still recognises the Name plus Specified naming pattern and reads and writes
        ''' this flag alongside SelectionId.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property SelectionIdSpecified() As Boolean
            Get
                ' Read this before SelectionId. A reply without the attribute gives SelectionId =
                ' 0 and SelectionIdSpecified = False.
                Return Me.selectionIdFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                ' When building an instance by hand for serialization, this must be set to True or
                ' the SelectionId value is dropped from the output.
                Me.selectionIdFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Carries the order status as a raw byte. Code that compares it against expected values
        ''' should first confirm OrderStatusSpecified, since 0 is also the value when the attribute
        ''' is absent.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property OrderStatus() As Byte
            Get
                Return Me.orderStatusField
            End Get
            Set(ByVal value As Byte)
                Me.orderStatusField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property OrderStatusSpecified() As Boolean
            Get
                Return Me.orderStatusFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.orderStatusFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Written and read as an xs:dateTime. The DateTime Kind affects whether an offset appears
        ''' when serializing, so instances built locally may not round-trip to the same text.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property IssuedAt() As Date
            Get
                Return Me.issuedAtField
            End Get
            Set(ByVal value As Date)
                Me.issuedAtField = value
            End Set
        End Property

        ''' <summary>
        ''' False when the reply omits IssuedAt, in which case IssuedAt holds Date.MinValue.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property IssuedAtSpecified() As Boolean
            Get
                Return Me.issuedAtFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.issuedAtFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Same Date handling as IssuedAt; check LastChangedAtSpecified before comparing it with
        ''' IssuedAt, or an absent value reads as Date.MinValue and looks older than everything.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property LastChangedAt() As Date
            Get
                Return Me.lastChangedAtField
            End Get
            Set(ByVal value As Date)
                Me.lastChangedAtField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property LastChangedAtSpecified() As Boolean
            Get
                Return Me.lastChangedAtFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.lastChangedAtFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Date.MinValue here, when unspecified, is indistinguishable from a real value without the
        ''' flag, so expiry checks must test ExpiresAtSpecified first.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property ExpiresAt() As Date
            Get
                Return Me.expiresAtField
            End Get
            Set(ByVal value As Date)
                Me.expiresAtField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property ExpiresAtSpecified() As Boolean
            Get
                Return Me.expiresAtFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.expiresAtFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Same optional-Date pattern; an absent attribute yields Date.MinValue with
        ''' ValidFromSpecified False.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property ValidFrom() As Date
            Get
                Return Me.validFromField
            End Get
            Set(ByVal value As Date)
                Me.validFromField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property ValidFromSpecified() As Boolean
            Get
                Return Me.validFromFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.validFromFieldSpecified = value
            End Set
        End Property


        ''' <summary>
        ''' For Boolean attributes, False is both the default and a legitimate value, so only
        ''' RestrictOrderToBrokerSpecified shows whether the reply actually said False.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property RestrictOrderToBroker() As Boolean
            Get
                Return Me.restrictOrderToBrokerField
            End Get
            Set(ByVal value As Boolean)
                Me.restrictOrderToBrokerField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property RestrictOrderToBrokerSpecified() As Boolean
            Get
                Return Me.restrictOrderToBrokerFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.restrictOrderToBrokerFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Raw byte code for the fill type, kept as a number rather than an enum, so any 0 to 255
        ''' value in the reply is accepted without validation.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property OrderFillType() As Byte
            Get
                Return Me.orderFillTypeField
            End Get
            Set(ByVal value As Byte)
                Me.orderFillTypeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property OrderFillTypeSpecified() As Boolean
            Get
                Return Me.orderFillTypeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.orderFillTypeFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Decimal threshold paired with its own flag. A reply of FillOrKillThreshold="2.5" yields
        ''' 2.5 with the flag True, while an absent attribute yields 0 with the flag False.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property FillOrKillThreshold() As Decimal
            Get
                Return Me.fillOrKillThresholdField
            End Get
            Set(ByVal value As Decimal)
                Me.fillOrKillThresholdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property FillOrKillThresholdSpecified() As Boolean
            Get
                Return Me.fillOrKillThresholdFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.fillOrKillThresholdFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Identifies the market the order belongs to; 0 with MarketIdSpecified False means the
        ''' reply did not include it.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property MarketId() As Long
            Get
                Return Me.marketIdField
            End Get
            Set(ByVal value As Long)
                Me.marketIdField = value
            End Set
        End Property

        ''' <summary>
        ''' Paired flag for MarketId, set only when the attribute was present in the reply.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property MarketIdSpecified() As Boolean
            Get
                Return Me.marketIdFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.marketIdFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Raw byte status of the market, read independently of OrderStatus; each has its own
        ''' Specified flag.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property MarketStatus() As Byte
            Get
                Return Me.marketStatusField
            End Get
            Set(ByVal value As Byte)
                Me.marketStatusField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property MarketStatusSpecified() As Boolean
            Get
                Return Me.marketStatusFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.marketStatusFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Stake as requested, kept distinct from TotalStake and UnmatchedStake below; none of
        ''' these is derived from another here, each is simply what the reply carried.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property RequestedStake() As Decimal
            Get
                Return Me.requestedStakeField
            End Get
            Set(ByVal value As Decimal)
                Me.requestedStakeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property RequestedStakeSpecified() As Boolean
            Get
                Return Me.requestedStakeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.requestedStakeFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Requested price as a Decimal, so values such as 1.01 are held exactly rather than as
        ''' binary floating point.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property RequestedPrice() As Decimal
            Get
                Return Me.requestedPriceField
            End Get
            Set(ByVal value As Decimal)
                Me.requestedPriceField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property RequestedPriceSpecified() As Boolean
            Get
                Return Me.requestedPriceFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.requestedPriceFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Byte-typed count, so a reply value above 255 makes deserialization throw.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property ExpectedSelectionResetCount() As Byte
            Get
                Return Me.expectedSelectionResetCountField
            End Get
            Set(ByVal value As Byte)
                Me.expectedSelectionResetCountField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property ExpectedSelectionResetCountSpecified() As Boolean
            Get
                Return Me.expectedSelectionResetCountFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.expectedSelectionResetCountFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Stored as received; nothing here checks it against UnmatchedStake or RequestedStake, so
        ''' any consistency between them depends entirely on the reply.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property TotalStake() As Decimal
            Get
                Return Me.totalStakeField
            End Get
            Set(ByVal value As Decimal)
                Me.totalStakeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property TotalStakeSpecified() As Boolean
            Get
                Return Me.totalStakeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.totalStakeFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Stake not yet matched, per the reply. Absence gives 0, which would wrongly read as
        ''' "fully matched" unless UnmatchedStakeSpecified is checked.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property UnmatchedStake() As Decimal
            Get
                Return Me.unmatchedStakeField
            End Get
            Set(ByVal value As Decimal)
                Me.unmatchedStakeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property UnmatchedStakeSpecified() As Boolean
            Get
                Return Me.unmatchedStakeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.unmatchedStakeFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Average price exactly as returned; it is never recalculated from stakes locally.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property AveragePrice() As Decimal
            Get
                Return Me.averagePriceField
            End Get
            Set(ByVal value As Decimal)
                Me.averagePriceField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property AveragePriceSpecified() As Boolean
            Get
                Return Me.averagePriceFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.averagePriceFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Optional xs:dateTime attribute; Date.MinValue with the flag False when the reply omits
        ''' it.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property MatchingTimeStamp() As Date
            Get
                Return Me.matchingTimeStampField
            End Get
            Set(ByVal value As Date)
                Me.matchingTimeStampField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property MatchingTimeStampSpecified() As Boolean
            Get
                Return Me.matchingTimeStampFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.matchingTimeStampFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Raw byte code carried through unchanged; no mapping to named values happens in this
        ''' class.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property Polarity() As Byte
            Get
                Return Me.polarityField
            End Get
            Set(ByVal value As Byte)
                Me.polarityField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property PolaritySpecified() As Boolean
            Get
                Return Me.polarityFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.polarityFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Byte option code paired with its own flag, following the same absent-means-zero rule as
        ''' the other Byte fields.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property WithdrawalRepriceOption() As Byte
            Get
                Return Me.withdrawalRepriceOptionField
            End Get
            Set(ByVal value As Byte)
                Me.withdrawalRepriceOptionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property WithdrawalRepriceOptionSpecified() As Boolean
            Get
                Return Me.withdrawalRepriceOptionFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.withdrawalRepriceOptionFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Boolean attribute; the XML text must be true, false, 1 or 0, and anything else fails
        ''' deserialization.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property CancelOnInRunning() As Boolean
            Get
                Return Me.cancelOnInRunningField
            End Get
            Set(ByVal value As Boolean)
                Me.cancelOnInRunningField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property CancelOnInRunningSpecified() As Boolean
            Get
                Return Me.cancelOnInRunningFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.cancelOnInRunningFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Same Boolean attribute handling as CancelOnInRunning, with its own independent Specified
        ''' flag.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property CancelIfSelectionReset() As Boolean
            Get
                Return Me.cancelIfSelectionResetField
            End Get
            Set(ByVal value As Boolean)
                Me.cancelIfSelectionResetField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property CancelIfSelectionResetSpecified() As Boolean
            Get
                Return Me.cancelIfSelectionResetFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.cancelIfSelectionResetFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Signed 64-bit sequence value for this order as carried in the reply; unset reads as 0.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property SequenceNumber() As Long
            Get
                Return Me.sequenceNumberField
            End Get
            Set(ByVal value As Long)
                Me.sequenceNumberField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property SequenceNumberSpecified() As Boolean
            Get
                Return Me.sequenceNumberFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.sequenceNumberFieldSpecified = value
            End Set
        End Property


        ''' <summary>
        ''' Long reference number passed through untouched; 0 with the flag False means none was
        ''' supplied.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property PunterReferenceNumber() As Long
            Get
                Return Me.punterReferenceNumberField
            End Get
            Set(ByVal value As Long)
                Me.punterReferenceNumberField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property PunterReferenceNumberSpecified() As Boolean
            Get
                Return Me.punterReferenceNumberFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.punterReferenceNumberFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' A Byte property named MarketType that sits in the same namespace as the MarketType class
        ''' used by GetMarketInformationResponse. Inside this class the property name takes
        ''' precedence, so referring to that class from here would need a qualified name.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property MarketType() As Byte
            Get
                Return Me.marketTypeField
            End Get
            Set(ByVal value As Byte)
                Me.marketTypeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property MarketTypeSpecified() As Boolean
            Get
                Return Me.marketTypeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.marketTypeFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Byte-typed, unlike SequenceNumber, so the reply value must fit 0 to 255.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property ExpectedWithdrawalSequenceNumber() As Byte
            Get
                Return Me.expectedWithdrawalSequenceNumberField
            End Get
            Set(ByVal value As Byte)
                Me.expectedWithdrawalSequenceNumberField = value
            End Set
        End Property

        ''' <summary>
        ''' The last of the Specified pairs; every value-typed attribute in this class has exactly
        ''' one such flag, following the same pattern.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property ExpectedWithdrawalSequenceNumberSpecified() As Boolean
            Get
                Return Me.expectedWithdrawalSequenceNumberFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.expectedWithdrawalSequenceNumberFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Account postings looked up by id, plus account figures carried as attributes on the response
    ''' element.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class ListAccountPostingsByIdResponse
        Inherits BaseResponse
        ''' <summary>
        ''' Filled from an Orders wrapper whose children are named Order; Nothing if the wrapper is
        ''' absent.
        ''' </summary>
        Private ordersField() As ListAccountPostingsByIdResponseItem
        ''' <summary>
        ''' String attribute with no Specified flag: absence leaves it Nothing, and a Nothing value
        ''' is simply not written when serializing.
        ''' </summary>
        Private currencyField As String
        Private availableFundsField As Decimal
        Private availableFundsFieldSpecified As Boolean
        Private balanceField As Decimal
        Private balanceFieldSpecified As Boolean
        Private creditField As Decimal
        Private creditFieldSpecified As Boolean
        Private exposureField As Decimal
        Private exposureFieldSpecified As Boolean

        ''' <summary>
        ''' Wrapper-and-items mapping: for example, an Orders element holding three Order children
        ''' gives three ListAccountPostingsByIdResponseItem entries.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("Order", IsNullable:=False)>
        Public Property Orders() As ListAccountPostingsByIdResponseItem()
            Get
                Return Me.ordersField
            End Get
            Set(ByVal value As ListAccountPostingsByIdResponseItem())
                Me.ordersField = value
            End Set
        End Property

        ''' <summary>
        ''' Currency code text as received, with no validation or normalisation.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property Currency() As String
            Get
                Return Me.currencyField
            End Get
            Set(ByVal value As String)
                Me.currencyField = value
            End Set
        End Property

        ''' <summary>
        ''' Decimal account figure; 0 is ambiguous without AvailableFundsSpecified, since a real
        ''' zero balance and a missing attribute look the same.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property AvailableFunds() As Decimal
            Get
                Return Me.availableFundsField
            End Get
            Set(ByVal value As Decimal)
                Me.availableFundsField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore plus the Specified naming pattern, as elsewhere; True only if AvailableFunds
        ''' appeared in the reply.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property AvailableFundsSpecified() As Boolean
            Get
                Return Me.availableFundsFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.availableFundsFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Balance as reported, stored independently of AvailableFunds, Credit and Exposure; none
        ''' is computed from the others here.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property Balance() As Decimal
            Get
                Return Me.balanceField
            End Get
            Set(ByVal value As Decimal)
                Me.balanceField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property BalanceSpecified() As Boolean
            Get
                Return Me.balanceFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.balanceFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property Credit() As Decimal
            Get
                Return Me.creditField
            End Get
            Set(ByVal value As Decimal)
                Me.creditField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property CreditSpecified() As Boolean
            Get
                Return Me.creditFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.creditFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Exposure figure as reported; check ExposureSpecified before using a 0 value.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property Exposure() As Decimal
            Get
                Return Me.exposureField
            End Get
            Set(ByVal value As Decimal)
                Me.exposureField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property ExposureSpecified() As Boolean
            Get
                Return Me.exposureFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.exposureFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Same account figures and Orders wrapper as ListAccountPostingsByIdResponse, plus
    ''' HaveAllPostingsBeenReturned; the item type differs, so the two replies are not
    ''' interchangeable.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class ListAccountPostingsResponse
        Inherits BaseResponse
        ''' <summary>
        ''' Nothing when the Orders wrapper is missing, and an empty array when it is present but
        ''' empty, so check both cases before reading entries.
        ''' </summary>
        Private ordersField() As ListAccountPostingsResponseItem
        Private currencyField As String
        Private availableFundsField As Decimal
        Private availableFundsFieldSpecified As Boolean
        Private balanceField As Decimal
        Private balanceFieldSpecified As Boolean
        Private creditField As Decimal
        Private creditFieldSpecified As Boolean
        Private exposureField As Decimal
        Private exposureFieldSpecified As Boolean
        ''' <summary>
        ''' Boolean reported by the reply alongside the postings; when its Specified flag is False
        ''' the False value carries no information.
        ''' </summary>
        Private haveAllPostingsBeenReturnedField As Boolean
        Private haveAllPostingsBeenReturnedFieldSpecified As Boolean

        ''' <summary>
        ''' Items are named Order inside an Orders wrapper, exactly as in the by-id reply, but
        ''' deserialize to ListAccountPostingsResponseItem.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("Order", IsNullable:=False)>
        Public Property Orders() As ListAccountPostingsResponseItem()
            Get
                Return Me.ordersField
            End Get
            Set(ByVal value As ListAccountPostingsResponseItem())
                Me.ordersField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property Currency() As String
            Get
                Return Me.currencyField
            End Get
            Set(ByVal value As String)
                Me.currencyField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property AvailableFunds() As Decimal
            Get
                Return Me.availableFundsField
            End Get
            Set(ByVal value As Decimal)
                Me.availableFundsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property AvailableFundsSpecified() As Boolean
            Get
                Return Me.availableFundsFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.availableFundsFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property Balance() As Decimal
            Get
                Return Me.balanceField
            End Get
            Set(ByVal value As Decimal)
                Me.balanceField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property BalanceSpecified() As Boolean
            Get
                Return Me.balanceFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.balanceFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property Credit() As Decimal
            Get
                Return Me.creditField
            End Get
            Set(ByVal value As Decimal)
                Me.creditField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property CreditSpecified() As Boolean
            Get
                Return Me.creditFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.creditFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property Exposure() As Decimal
            Get
                Return Me.exposureField
            End Get
            Set(ByVal value As Decimal)
                Me.exposureField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property ExposureSpecified() As Boolean
            Get
                Return Me.exposureFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.exposureFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Maps to an attribute of the same name; accepts true, false, 1 or 0 and throws on any
        ''' other text.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property HaveAllPostingsBeenReturned() As Boolean
            Get
                Return Me.haveAllPostingsBeenReturnedField
            End Get
            Set(ByVal value As Boolean)
                Me.haveAllPostingsBeenReturnedField = value
            End Set
        End Property

        ''' <summary>
        ''' Lets a caller distinguish "reply said False" from "reply did not say"; only the first
        ''' should be treated as a definite False.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property HaveAllPostingsBeenReturnedSpecified() As Boolean
            Get
                Return Me.haveAllPostingsBeenReturnedFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.haveAllPostingsBeenReturnedFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reply to an order update that returns per-order items but no receipt; the single Orders
    ''' array is its only member.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class UpdateOrdersNoReceiptResponse
        Inherits BaseResponse
        Private ordersField() As UpdateOrdersNoReceiptResponseItem

        ''' <summary>
        ''' Orders wrapper with Order children mapped to UpdateOrdersNoReceiptResponseItem; Nothing
        ''' if the wrapper is absent.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("Order", IsNullable:=False)>
        Public Property Orders() As UpdateOrdersNoReceiptResponseItem()
            Get
                Return Me.ordersField
            End Get
            Set(ByVal value As UpdateOrdersNoReceiptResponseItem())
                Me.ordersField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reply to cancelling all orders: a list of handles and a list of order items, each under its
    ''' own wrapper element.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class CancelAllOrdersResponse
        Inherits BaseResponse
        Private cancelledOrdersHandlesField() As Long
        Private ordersField() As CancelAllOrdersResponseItem

        ''' <summary>
        ''' Wrapper named CancelledOrdersHandles whose OrderHandle children each hold one Long. Two
        ''' handles 11 and 12 become {11, 12}; text that is not a 64-bit integer fails
        ''' deserialization.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("OrderHandle", IsNullable:=False)>
        Public Property CancelledOrdersHandles() As Long()
            Get
                Return Me.cancelledOrdersHandlesField
            End Get
            Set(ByVal value As Long())
                Me.cancelledOrdersHandlesField = value
            End Set
        End Property

        ''' <summary>
        ''' Separate wrapper for the order items; its length is not tied to CancelledOrdersHandles
        ''' by anything in this class.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("Order", IsNullable:=False)>
        Public Property Orders() As CancelAllOrdersResponseItem()
            Get
                Return Me.ordersField
            End Get
            Set(ByVal value As CancelAllOrdersResponseItem())
                Me.ordersField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Same layout as CancelAllOrdersResponse but with CancelOrdersResponseItem entries, so the two
    ''' reply classes can evolve separately.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class CancelOrdersResponse
        Inherits BaseResponse
        Private cancelledOrdersHandlesField() As Long
        Private ordersField() As CancelOrdersResponseItem

        ''' <summary>
        ''' OrderHandle items inside a CancelledOrdersHandles wrapper; Nothing if the wrapper is
        ''' absent.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("OrderHandle", IsNullable:=False)>
        Public Property CancelledOrdersHandles() As Long()
            Get
                Return Me.cancelledOrdersHandlesField
            End Get
            Set(ByVal value As Long())
                Me.cancelledOrdersHandlesField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Order", IsNullable:=False)>
        Public Property Orders() As CancelOrdersResponseItem()
            Get
                Return Me.ordersField
            End Get
            Set(ByVal value As CancelOrdersResponseItem())
                Me.ordersField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reply to placing orders where a per-order item list is returned; the Orders array is its
    ''' only member.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class PlaceOrdersWithReceiptResponse
        Inherits BaseResponse
        Private ordersField() As PlaceOrdersWithReceiptResponseItem

        ''' <summary>
        ''' Orders wrapper with Order children, each deserialized as
        ''' PlaceOrdersWithReceiptResponseItem.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("Order", IsNullable:=False)>
        Public Property Orders() As PlaceOrdersWithReceiptResponseItem()
            Get
                Return Me.ordersField
            End Get
            Set(ByVal value As PlaceOrdersWithReceiptResponseItem())
                Me.ordersField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reply to placing orders without a receipt, carrying both a handle list and an item list.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class PlaceOrdersNoReceiptResponse
        Inherits BaseResponse
        Private orderHandlesField() As Long
        Private ordersField() As PlaceOrdersNoReceiptResponseItem

        ''' <summary>
        ''' Each OrderHandle child of the OrderHandles wrapper becomes one Long entry, in document
        ''' order.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("OrderHandle", IsNullable:=False)>
        Public Property OrderHandles() As Long()
            Get
                Return Me.orderHandlesField
            End Get
            Set(ByVal value As Long())
                Me.orderHandlesField = value
            End Set
        End Property

        ''' <summary>
        ''' Item list for the placed orders. It is independent of OrderHandles in length and
        ''' ordering as far as this class is concerned.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("Order", IsNullable:=False)>
        Public Property Orders() As PlaceOrdersNoReceiptResponseItem()
            Get
                Return Me.ordersField
            End Get
            Set(ByVal value As PlaceOrdersNoReceiptResponseItem())
                Me.ordersField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reply listing orders changed since some point, one Order per item in the Orders wrapper.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class ListOrdersChangedSinceResponse
        Inherits BaseResponse
        Private ordersField() As Order

        ''' <summary>
        ''' No element name is given, so each item element takes the default name for the Order type
        ''' inside the Orders wrapper.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>
        Public Property Orders() As Order()
            Get
                Return Me.ordersField
            End Get
            Set(ByVal value As Order())
                Me.ordersField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reply giving an initial batch of orders together with the highest sequence number the reply
    ''' reports.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class ListBootstrapOrdersResponse
        Inherits BaseResponse
        Private ordersField() As Order
        ''' <summary>
        ''' No Specified companion, so this Long is always written on serialization, and reads as 0
        ''' when the attribute is absent, with no way to tell the two apart.
        ''' </summary>
        Private maximumSequenceNumberField As Long

        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)>
        Public Property Orders() As Order()
            Get
                Return Me.ordersField
            End Get
            Set(ByVal value As Order())
                Me.ordersField = value
            End Set
        End Property

        ''' <summary>
        ''' Maps to a MaximumSequenceNumber attribute on the response element; a non-integer or
        ''' out-of-range value throws during deserialization.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property MaximumSequenceNumber() As Long
            Get
                Return Me.maximumSequenceNumberField
            End Get
            Set(ByVal value As Long)
                ' Stores whatever the reply or caller supplies; nothing here compares it with the
                ' sequence values of the Orders entries.
                Me.maximumSequenceNumberField = value
            End Set
        End Property
    End Class
End Namespace
