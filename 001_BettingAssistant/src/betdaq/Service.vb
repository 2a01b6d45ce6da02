' Holds plain data classes that XmlSerializer turns into XML and reads back from XML for an
' exchange web service, all bound by XmlTypeAttribute to one shared namespace. Each class is only
' private backing fields behind public properties, with no logic, validation or defaults beyond
' what .NET gives. Optional values come in pairs: a value property plus an XmlIgnore'd
' ...Specified flag that decides whether the value is written at all, so a caller must set both.
' Classes nest only through arrays, for example ListTaggedValuesRequest holding
' ListTaggedValuesRequestEntity items and ListSelectionTradesResponseItem holding TradeItemType
' items.
Option Explicit On
Option Infer Off
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace betdaq

''' <summary>
''' The GeneratedCode, DebuggerStepThrough and DesignerCategory attributes affect only tooling and
''' the debugger, not the XML produced; Serializable adds binary serialization support and
''' XmlTypeAttribute sets the XML type namespace.
''' </summary>
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
Public Class PlaceOrdersNoReceiptRequest

    Inherits Object

    ''' <summary>
    ''' A null array makes XmlSerializer leave out the Orders element entirely, while an empty array
    ''' writes an empty Orders wrapper with no Order children.
    ''' </summary>
    Private ordersField() As SimpleOrderRequest

    ''' <summary>
    ''' This has no Specified companion, so it is always written, as false when never set.
    ''' </summary>
    Private wantAllOrNothingBehaviourField As Boolean

    ''' <summary>
    ''' The items sit inside an Orders wrapper element with one Order child each; because IsNullable
    ''' is False, a Nothing slot in the array is skipped rather than written as a nil element.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("Order", IsNullable:=False)> _
    Public Property Orders() As SimpleOrderRequest()
        Get
            ' Returns the stored array reference itself, so changes a caller makes to its elements
            ' show up the next time this request is serialized.
            Return Me.ordersField
        End Get
        Set(ByVal value As SimpleOrderRequest())
            ' Keeps the caller's array reference rather than a copy, so later edits to that array
            ' by the caller also change this request.
            Me.ordersField = value
        End Set
    End Property

    ''' <summary>
    ''' With no XmlAttributeAttribute this is written as a child element whose text is "true" or
    ''' "false", not as an attribute.
    ''' </summary>
    Public Property WantAllOrNothingBehaviour() As Boolean
        Get
            Return Me.wantAllOrNothingBehaviourField
        End Get
        Set(ByVal value As Boolean)
            Me.wantAllOrNothingBehaviourField = value
        End Set
    End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
Public Class ListOrdersChangedSinceRequest

    Inherits Object

    ''' <summary>
    ''' A Long, so sequence values use the full 64-bit range.
    ''' </summary>
    Private sequenceNumberField As Long

    ''' <summary>
    ''' This is element form with no Specified flag, so an instance that was never assigned sends
    ''' &lt;SequenceNumber&gt;0&lt;/SequenceNumber&gt;; callers must set the value they want before
    ''' serializing.
    ''' </summary>
    Public Property SequenceNumber() As Long
        Get
            Return Me.sequenceNumberField
        End Get
        Set(ByVal value As Long)
            Me.sequenceNumberField = value
        End Set
    End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
Public Class ListBootstrapOrdersRequest

    Inherits Object

    Private sequenceNumberField As Long

    Private wantSettledOrdersOnUnsettledMarketsField As Boolean

    ''' <summary>
    ''' Only when this flag is True does XmlSerializer write the wantSettledOrdersOnUnsettledMarkets
    ''' element, and on reading it is set True only if that element was present.
    ''' </summary>
    Private wantSettledOrdersOnUnsettledMarketsFieldSpecified As Boolean

    Public Property SequenceNumber() As Long
        Get
            Return Me.sequenceNumberField
        End Get
        Set(ByVal value As Long)
            Me.sequenceNumberField = value
        End Set
    End Property

    ''' <summary>
    ''' XmlSerializer takes the element name from the property name exactly, lower-case first letter
    ''' included, so renaming this property changes the XML name the service receives.
    ''' </summary>
    Public Property wantSettledOrdersOnUnsettledMarkets() As Boolean
        Get
            Return Me.wantSettledOrdersOnUnsettledMarketsField
        End Get
        Set(ByVal value As Boolean)
            Me.wantSettledOrdersOnUnsettledMarketsField = value
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps the flag itself out of the XML; the serializer links it to its value by the
    ''' name pattern PropertyName plus "Specified", so renaming either half breaks the pairing.
    ''' Example: value True with this flag False writes nothing, and the service never sees True.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property wantSettledOrdersOnUnsettledMarketsSpecified() As Boolean
        Get
            Return Me.wantSettledOrdersOnUnsettledMarketsFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.wantSettledOrdersOnUnsettledMarketsFieldSpecified = value
        End Set
    End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
Public Class ListTaggedValuesRequestEntity

    Inherits Object

    ''' <summary>
    ''' Each string becomes its own Names element directly inside the entity, with no wrapper
    ''' element; a null array writes no Names elements.
    ''' </summary>
    Private namesField() As String

    Private identifierField As Long

    Private entityTypeField As Integer

    ''' <summary>
    ''' XmlElementAttribute on an array flattens it into repeated sibling elements, unlike the
    ''' wrapped Orders array in PlaceOrdersNoReceiptRequest.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Names")> _
    Public Property Names() As String()
        Get
            Return Me.namesField
        End Get
        Set(ByVal value As String())
            Me.namesField = value
        End Set
    End Property

    ''' <summary>
    ''' Written as an attribute on the entity element and with no Specified flag, so it is always
    ''' present, as 0 when never set.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property Identifier() As Long
        Get
            Return Me.identifierField
        End Get
        Set(ByVal value As Long)
            Me.identifierField = value
        End Set
    End Property

    ''' <summary>
    ''' EntityType is passed through as a plain Integer attribute; nothing in this class checks its
    ''' value.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property EntityType() As Integer
        Get
            Return Me.entityTypeField
        End Get
        Set(ByVal value As Integer)
            Me.entityTypeField = value
        End Set
    End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
Public Class ListTaggedValuesRequest

    Inherits Object

    ''' <summary>
    ''' Each entity becomes a separate Entities element, each carrying its own Identifier and
    ''' EntityType attributes and Names children.
    ''' </summary>
    Private entitiesField() As ListTaggedValuesRequestEntity

    Private wantDescendentsField As Boolean

    Private wantDescendentsFieldSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute("Entities")> _
    Public Property Entities() As ListTaggedValuesRequestEntity()
        Get
            Return Me.entitiesField
        End Get
        Set(ByVal value As ListTaggedValuesRequestEntity())
            Me.entitiesField = value
        End Set
    End Property

    ''' <summary>
    ''' Attribute form, so it is written as WantDescendents="true" or "false" on the request
    ''' element, but only when WantDescendentsSpecified is True.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property WantDescendents() As Boolean
        Get
            Return Me.wantDescendentsField
        End Get
        Set(ByVal value As Boolean)
            Me.wantDescendentsField = value
        End Set
    End Property

    ''' <summary>
    ''' When False, the WantDescendents attribute is left out even if WantDescendents was set to
    ''' True.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property WantDescendentsSpecified() As Boolean
        Get
            Return Me.wantDescendentsFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.wantDescendentsFieldSpecified = value
        End Set
    End Property
End Class

''' <summary>
''' Having no members, a new instance serializes to an element with no attributes or children, so
''' there is nothing to set before sending it.
''' </summary>
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
Public Class GetSPEnabledMarketsInformationRequest

    Inherits Object

End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
Public Class SelectionTradesRequestItem

    Inherits Object

    ''' <summary>
    ''' A 64-bit id written as an attribute of the item element, always present and 0 when never
    ''' set.
    ''' </summary>
    Private selectionIdField As Long

    Private fromTradeIdField As Long

    ''' <summary>
    ''' Gates fromTradeId: with fromTradeId = 500 and this flag False, no fromTradeId attribute is
    ''' written and the item carries only selectionId.
    ''' </summary>
    Private fromTradeIdFieldSpecified As Boolean

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property selectionId() As Long
        Get
            Return Me.selectionIdField
        End Get
        Set(ByVal value As Long)
            Me.selectionIdField = value
        End Set
    End Property

    ''' <summary>
    ''' Only written when fromTradeIdSpecified is True; after reading a reply with no such attribute
    ''' it stays at 0 with its flag False.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property fromTradeId() As Long
        Get
            Return Me.fromTradeIdField
        End Get
        Set(ByVal value As Long)
            Me.fromTradeIdField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property fromTradeIdSpecified() As Boolean
        Get
            Return Me.fromTradeIdFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.fromTradeIdFieldSpecified = value
        End Set
    End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
Public Class ListSelectionTradesRequest

    Inherits Object

    ''' <summary>
    ''' Every item is written as its own selectionRequests element; the element name keeps the
    ''' lower-case spelling given in the attribute.
    ''' </summary>
    Private selectionRequestsField() As SelectionTradesRequestItem

    Private currencyField As String

    <System.Xml.Serialization.XmlElementAttribute("selectionRequests")> _
    Public Property selectionRequests() As SelectionTradesRequestItem()
        Get
            Return Me.selectionRequestsField
        End Get
        Set(ByVal value As SelectionTradesRequestItem())
            Me.selectionRequestsField = value
        End Set
    End Property

    ''' <summary>
    ''' A String attribute has no Specified partner; XmlSerializer leaves a Nothing string out of
    ''' the XML and, when reading, leaves it Nothing if the attribute is missing.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property currency() As String
        Get
            Return Me.currencyField
        End Get
        Set(ByVal value As String)
            Me.currencyField = value
        End Set
    End Property
End Class

''' <summary>
''' Another parameterless body: an instance serializes to an empty element and carries no data.
''' </summary>
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
Public Class GetCurrentSelectionSequenceNumberRequest

    Inherits Object

End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
Public Class GetOddsLadderRequest

    Inherits Object

    ''' <summary>
    ''' A Byte, so only 0 to 255 fit; an attribute value outside that range in incoming XML makes
    ''' deserialization fail rather than wrap around.
    ''' </summary>
    Private priceFormatField As Byte

    ''' <summary>
    ''' PriceFormat is written only when this is True; with PriceFormat = 3 and this flag False the
    ''' request element carries no PriceFormat attribute at all.
    ''' </summary>
    Private priceFormatFieldSpecified As Boolean

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property PriceFormat() As Byte
        Get
            Return Me.priceFormatField
        End Get
        Set(ByVal value As Byte)
            Me.priceFormatField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property PriceFormatSpecified() As Boolean
        Get
            Return Me.priceFormatFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.priceFormatFieldSpecified = value
        End Set
    End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
Public Class GetPricesRequest

    Inherits Object

    ''' <summary>
    ''' Each id becomes a separate MarketIds element; a null or empty array writes none.
    ''' </summary>
    Private marketIdsField() As Long

    ''' <summary>
    ''' Decimal keeps amounts exact in base ten, and XmlSerializer writes it in invariant culture,
    ''' so 2.5 goes out as "2.5" whatever the machine's locale.
    ''' </summary>
    Private thresholdAmountField As Decimal

    ''' <summary>
    ''' Both count attributes lack Specified flags, so they are always sent, as 0 when the caller
    ''' never sets them.
    ''' </summary>
    Private numberForPricesRequiredField As Integer

    Private numberAgainstPricesRequiredField As Integer

    Private wantMarketMatchedAmountField As Boolean

    ''' <summary>
    ''' Each of the three Want... flags below is gated by its own Specified field; all three
    ''' Specified fields start False, so by default none of those attributes is sent.
    ''' </summary>
    Private wantMarketMatchedAmountFieldSpecified As Boolean

    Private wantSelectionsMatchedAmountsField As Boolean

    Private wantSelectionsMatchedAmountsFieldSpecified As Boolean

    Private wantSelectionMatchedDetailsField As Boolean

    Private wantSelectionMatchedDetailsFieldSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute("MarketIds")> _
    Public Property MarketIds() As Long()
        Get
            Return Me.marketIdsField
        End Get
        Set(ByVal value As Long())
            Me.marketIdsField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property ThresholdAmount() As Decimal
        Get
            Return Me.thresholdAmountField
        End Get
        Set(ByVal value As Decimal)
            Me.thresholdAmountField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property NumberForPricesRequired() As Integer
        Get
            Return Me.numberForPricesRequiredField
        End Get
        Set(ByVal value As Integer)
            Me.numberForPricesRequiredField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property NumberAgainstPricesRequired() As Integer
        Get
            Return Me.numberAgainstPricesRequiredField
        End Get
        Set(ByVal value As Integer)
            Me.numberAgainstPricesRequiredField = value
        End Set
    End Property

    ''' <summary>
    ''' Example: WantMarketMatchedAmount = True with WantMarketMatchedAmountSpecified = True writes
    ''' WantMarketMatchedAmount="true"; setting only the value writes nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property WantMarketMatchedAmount() As Boolean
        Get
            Return Me.wantMarketMatchedAmountField
        End Get
        Set(ByVal value As Boolean)
            Me.wantMarketMatchedAmountField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property WantMarketMatchedAmountSpecified() As Boolean
        Get
            Return Me.wantMarketMatchedAmountFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.wantMarketMatchedAmountFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Note the plural Selections in this name against the singular Selection in
    ''' WantSelectionMatchedDetails below; each spelling is the exact attribute name sent.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property WantSelectionsMatchedAmounts() As Boolean
        Get
            Return Me.wantSelectionsMatchedAmountsField
        End Get
        Set(ByVal value As Boolean)
            Me.wantSelectionsMatchedAmountsField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property WantSelectionsMatchedAmountsSpecified() As Boolean
        Get
            Return Me.wantSelectionsMatchedAmountsFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.wantSelectionsMatchedAmountsFieldSpecified = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property WantSelectionMatchedDetails() As Boolean
        Get
            Return Me.wantSelectionMatchedDetailsField
        End Get
        Set(ByVal value As Boolean)
            Me.wantSelectionMatchedDetailsField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property WantSelectionMatchedDetailsSpecified() As Boolean
        Get
            Return Me.wantSelectionMatchedDetailsFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.wantSelectionMatchedDetailsFieldSpecified = value
        End Set
    End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
Public Class ListMarketWithdrawalHistoryRequest

    Inherits Object

    ''' <summary>
    ''' The only member, always written as an attribute and 0 when never set.
    ''' </summary>
    Private marketIdField As Long

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property MarketId() As Long
        Get
            Return Me.marketIdField
        End Get
        Set(ByVal value As Long)
            Me.marketIdField = value
        End Set
    End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
Public Class GetMarketInformationRequest

    Inherits Object

    ''' <summary>
    ''' Repeated MarketIds elements, flattened the same way as in GetPricesRequest but with no other
    ''' members beside them.
    ''' </summary>
    Private marketIdsField() As Long

    <System.Xml.Serialization.XmlElementAttribute("MarketIds")> _
    Public Property MarketIds() As Long()
        Get
            Return Me.marketIdsField
        End Get
        Set(ByVal value As Long())
            Me.marketIdsField = value
        End Set
    End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
Public Class GetEventSubTreeNoSelectionsRequest

    Inherits Object

    ''' <summary>
    ''' Each id is written as its own EventClassifierIds element inside the request.
    ''' </summary>
    Private eventClassifierIdsField() As Long

    Private wantDirectDescendentsOnlyField As Boolean

    ''' <summary>
    ''' Together with wantPlayMarketsFieldSpecified below, this lets each of the two Boolean
    ''' attributes be omitted on its own.
    ''' </summary>
    Private wantDirectDescendentsOnlyFieldSpecified As Boolean

    Private wantPlayMarketsField As Boolean

    Private wantPlayMarketsFieldSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute("EventClassifierIds")> _
    Public Property EventClassifierIds() As Long()
        Get
            Return Me.eventClassifierIdsField
        End Get
        Set(ByVal value As Long())
            Me.eventClassifierIdsField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property WantDirectDescendentsOnly() As Boolean
        Get
            Return Me.wantDirectDescendentsOnlyField
        End Get
        Set(ByVal value As Boolean)
            Me.wantDirectDescendentsOnlyField = value
        End Set
    End Property

    ''' <summary>
    ''' Must be set True for WantDirectDescendentsOnly to reach the XML at all, even when the value
    ''' is False.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property WantDirectDescendentsOnlySpecified() As Boolean
        Get
            Return Me.wantDirectDescendentsOnlyFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.wantDirectDescendentsOnlyFieldSpecified = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property WantPlayMarkets() As Boolean
        Get
            Return Me.wantPlayMarketsField
        End Get
        Set(ByVal value As Boolean)
            Me.wantPlayMarketsField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property WantPlayMarketsSpecified() As Boolean
        Get
            Return Me.wantPlayMarketsFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.wantPlayMarketsFieldSpecified = value
        End Set
    End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
Public Class GetEventSubTreeWithSelectionsRequest

    Inherits Object

    ''' <summary>
    ''' Holds the same shape of id list as GetEventSubTreeNoSelectionsRequest, but this request has
    ''' no direct-descendents option.
    ''' </summary>
    Private eventClassifierIdsField() As Long

    Private wantPlayMarketsField As Boolean

    Private wantPlayMarketsFieldSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute("EventClassifierIds")> _
    Public Property EventClassifierIds() As Long()
        Get
            Return Me.eventClassifierIdsField
        End Get
        Set(ByVal value As Long())
            Me.eventClassifierIdsField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property WantPlayMarkets() As Boolean
        Get
            Return Me.wantPlayMarketsField
        End Get
        Set(ByVal value As Boolean)
            Me.wantPlayMarketsField = value
        End Set
    End Property

    ''' <summary>
    ''' When False, WantPlayMarkets is not written, whatever its value.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property WantPlayMarketsSpecified() As Boolean
        Get
            Return Me.wantPlayMarketsFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.wantPlayMarketsFieldSpecified = value
        End Set
    End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
Public Class ListTopLevelEventsRequest

    Inherits Object

    ''' <summary>
    ''' The request's only data is this optional flag; with its Specified partner False, the
    ''' serialized element is empty.
    ''' </summary>
    Private wantPlayMarketsField As Boolean

    Private wantPlayMarketsFieldSpecified As Boolean

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property WantPlayMarkets() As Boolean
        Get
            Return Me.wantPlayMarketsField
        End Get
        Set(ByVal value As Boolean)
            Me.wantPlayMarketsField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property WantPlayMarketsSpecified() As Boolean
        Get
            Return Me.wantPlayMarketsFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.wantPlayMarketsFieldSpecified = value
        End Set
    End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
Public Class ListTaggedValuesResponseInnerTaggedValue

    Inherits Object

    ''' <summary>
    ''' An Integer attribute with no Specified flag; reading a reply without it leaves 0.
    ''' </summary>
    Private entityTypeField As Integer

    Private nameField As String

    ''' <summary>
    ''' Name and Value both stay Nothing after deserialization when their attributes are absent, so
    ''' readers should check for Nothing before use.
    ''' </summary>
    Private valueField As String

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property EntityType() As Integer
        Get
            Return Me.entityTypeField
        End Get
        Set(ByVal value As Integer)
            Me.entityTypeField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property Name() As String
        Get
            Return Me.nameField
        End Get
        Set(ByVal value As String)
            Me.nameField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property Value() As String
        Get
            Return Me.valueField
        End Get
        Set(ByVal value As String)
            ' Here value is the setter parameter, which VB resolves ahead of the Value property of
            ' the same name, since VB names are case-insensitive.
            Me.valueField = value
        End Set
    End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
Public Class ListTaggedValuesResponseTaggedValue

    Inherits Object

    ''' <summary>
    ''' Each item is read from a separate TaggedValues element; with none present the array stays
    ''' Nothing rather than becoming empty.
    ''' </summary>
    Private taggedValuesField() As ListTaggedValuesResponseInnerTaggedValue

    ''' <summary>
    ''' Read from an attribute on the same element that holds the TaggedValues children.
    ''' </summary>
    Private identifierField As Long

    <System.Xml.Serialization.XmlElementAttribute("TaggedValues")> _
    Public Property TaggedValues() As ListTaggedValuesResponseInnerTaggedValue()
        Get
            Return Me.taggedValuesField
        End Get
        Set(ByVal value As ListTaggedValuesResponseInnerTaggedValue())
            Me.taggedValuesField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property Identifier() As Long
        Get
            Return Me.identifierField
        End Get
        Set(ByVal value As Long)
            Me.identifierField = value
        End Set
    End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
Public Class TradeItemType

    Inherits Object

    ''' <summary>
    ''' Read and written as an xs:dateTime attribute; when the attribute is missing the field keeps
    ''' Date's default value.
    ''' </summary>
    Private occurredAtField As Date

    ''' <summary>
    ''' These three amounts are Decimal attributes with no Specified flags, so a missing attribute
    ''' reads as 0 and cannot be told apart from a real 0.
    ''' </summary>
    Private priceField As Decimal

    Private backersStakeField As Decimal

    Private layersLiabilityField As Decimal

    ''' <summary>
    ''' A Byte attribute: values outside 0 to 255 in the XML make deserialization fail; this class
    ''' gives the numbers no meaning.
    ''' </summary>
    Private tradeTypeField As Byte

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property occurredAt() As Date
        Get
            Return Me.occurredAtField
        End Get
        Set(ByVal value As Date)
            Me.occurredAtField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property price() As Decimal
        Get
            Return Me.priceField
        End Get
        Set(ByVal value As Decimal)
            Me.priceField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property backersStake() As Decimal
        Get
            Return Me.backersStakeField
        End Get
        Set(ByVal value As Decimal)
            Me.backersStakeField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property layersLiability() As Decimal
        Get
            Return Me.layersLiabilityField
        End Get
        Set(ByVal value As Decimal)
            Me.layersLiabilityField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property tradeType() As Byte
        Get
            Return Me.tradeTypeField
        End Get
        Set(ByVal value As Byte)
            Me.tradeTypeField = value
        End Set
    End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
Public Class ListSelectionTradesResponseItem

    Inherits Object

    ''' <summary>
    ''' Filled from repeated TradeItems elements; Nothing when the reply has none.
    ''' </summary>
    Private tradeItemsField() As TradeItemType

    Private selectionIdField As Long

    ''' <summary>
    ''' maxTradeId and maxTradeIdReturned are separate attributes with no checks linking them here;
    ''' each reads as 0 when missing.
    ''' </summary>
    Private maxTradeIdField As Long

    Private maxTradeIdReturnedField As Long

    <System.Xml.Serialization.XmlElementAttribute("TradeItems")> _
    Public Property TradeItems() As TradeItemType()
        Get
            Return Me.tradeItemsField
        End Get
        Set(ByVal value As TradeItemType())
            Me.tradeItemsField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property selectionId() As Long
        Get
            Return Me.selectionIdField
        End Get
        Set(ByVal value As Long)
            Me.selectionIdField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property maxTradeId() As Long
        Get
            Return Me.maxTradeIdField
        End Get
        Set(ByVal value As Long)
            Me.maxTradeIdField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property maxTradeIdReturned() As Long
        Get
            Return Me.maxTradeIdReturnedField
        End Get
        Set(ByVal value As Long)
            Me.maxTradeIdReturnedField = value
        End Set
    End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
Public Class GetOddsLadderResponseItem

    Inherits Object

    Private priceField As Decimal

    ''' <summary>
    ''' On reading, this is True only when the price attribute was present; when False, price holds
    ''' the default 0 rather than a real price.
    ''' </summary>
    Private priceFieldSpecified As Boolean

    ''' <summary>
    ''' A String attribute read as given, with no parsing; it stays Nothing if the reply omits it.
    ''' </summary>
    Private representationField As String

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property price() As Decimal
        Get
            Return Me.priceField
        End Get
        Set(ByVal value As Decimal)
            Me.priceField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property priceSpecified() As Boolean
        Get
            Return Me.priceFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.priceFieldSpecified = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property representation() As String
        Get
            Return Me.representationField
        End Get
        Set(ByVal value As String)
            Me.representationField = value
        End Set
    End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
Public Class ApiTimes

    Inherits Object

    ''' <summary>
    ''' Both members are attributes; ApiName stays Nothing and RemainingMS stays 0 if the reply
    ''' leaves them out.
    ''' </summary>
    Private apiNameField As String

    ''' <summary>
    ''' An Integer, so whole values from about minus 2.1 billion to plus 2.1 billion fit; larger
    ''' values in the XML make deserialization fail.
    ''' </summary>
    Private remainingMSField As Integer

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property ApiName() As String
        Get
            Return Me.apiNameField
        End Get
        Set(ByVal value As String)
            Me.apiNameField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property RemainingMS() As Integer
        Get
            Return Me.remainingMSField
        End Get
        Set(ByVal value As Integer)
            Me.remainingMSField = value
        End Set
    End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
Public Class SuspendOrdersResponseItem

    Inherits Object

    ''' <summary>
    ''' All three members lack Specified flags, so a missing attribute reads as 0 and cannot be told
    ''' apart from a real 0.
    ''' </summary>
    Private orderIdField As Long

    ''' <summary>
    ''' Decimal keeps the stake exact rather than rounding through binary floating point.
    ''' </summary>
    Private suspendedForSideStakeField As Decimal

    Private punterReferenceNumberField As Long

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property OrderId() As Long
        Get
            Return Me.orderIdField
        End Get
        Set(ByVal value As Long)
            Me.orderIdField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property SuspendedForSideStake() As Decimal
        Get
            Return Me.suspendedForSideStakeField
        End Get
        Set(ByVal value As Decimal)
            Me.suspendedForSideStakeField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property PunterReferenceNumber() As Long
        Get
            Return Me.punterReferenceNumberField
        End Get
        Set(ByVal value As Long)
            Me.punterReferenceNumberField = value
        End Set
    End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
Public Class CancelAllOrdersOnMarketResponseItem

    Inherits Object

    Private orderHandleField As Long

    ''' <summary>
    ''' Lets a reader tell a missing OrderHandle from one that is really 0, unlike OrderId in
    ''' SuspendOrdersResponseItem, which has no such flag.
    ''' </summary>
    Private orderHandleFieldSpecified As Boolean

    Private cancelledForSideStakeField As Decimal

    ''' <summary>
    ''' True only if the cancelledForSideStake attribute was present; otherwise the Decimal stays 0.
    ''' </summary>
    Private cancelledForSideStakeFieldSpecified As Boolean

    ''' <summary>
    ''' The only member here with no Specified flag, so it reads as 0 whenever the attribute is
    ''' absent.
    ''' </summary>
    Private punterReferenceNumberField As Long

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property OrderHandle() As Long
        Get
            Return Me.orderHandleField
        End Get
        Set(ByVal value As Long)
            Me.orderHandleField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property OrderHandleSpecified() As Boolean
        Get
            Return Me.orderHandleFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.orderHandleFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' The lower-case first letter is part of the XML attribute name; names are case-sensitive in
    ''' XML, so "CancelledForSideStake" would not match on reading.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property cancelledForSideStake() As Decimal
        Get
            Return Me.cancelledForSideStakeField
        End Get
        Set(ByVal value As Decimal)
            Me.cancelledForSideStakeField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property cancelledForSideStakeSpecified() As Boolean
        Get
            Return Me.cancelledForSideStakeFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.cancelledForSideStakeFieldSpecified = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property PunterReferenceNumber() As Long
        Get
            Return Me.punterReferenceNumberField
        End Get
        Set(ByVal value As Long)
            Me.punterReferenceNumberField = value
        End Set
    End Property
End Class

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
Public Class PricesType

    Inherits Object

    ''' <summary>
    ''' Price and Stake are both Decimal attributes with no Specified flags; each reads as 0 when
    ''' absent.
    ''' </summary>
    Private priceField As Decimal

    Private stakeField As Decimal

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property Price() As Decimal
        Get
            Return Me.priceField
        End Get
        Set(ByVal value As Decimal)
            Me.priceField = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as Decimal so amounts added up from many PricesType items stay exact to the cent.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property Stake() As Decimal
        Get
            Return Me.stakeField
        End Get
        Set(ByVal value As Decimal)
            Me.stakeField = value
        End Set
    End Property
End Class

End Namespace
