' Declares plain data classes that XmlSerializer writes to and reads from XML in one shared
' namespace: request bodies for order, price, market, trade and tagged-value calls, the items
' nested inside them, and reply fragments. Every public property only reads or writes its private
' backing field, with no checks, so whatever a caller assigns is exactly what is written. The XML
' shape comes from attributes. XmlAttribute members become XML attributes, XmlElement arrays
' become repeated sibling elements, and the single XmlArrayItem array gets a wrapper element. Most
' optional value-type members come in pairs with an XmlIgnore'd Specified flag that XmlSerializer
' reads when writing and sets when reading, so both members of a pair must be set before the value
' is sent. Arrays are stored and returned by reference, never copied.
Namespace valrenia
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class PlaceOrdersNoReceiptRequest
        
        ''' <summary>
        ''' Serialized through XmlArrayItem as one Orders wrapper element holding an Order child per
        ''' entry. When this field is Nothing, no Orders element is written at all. An empty array
        ''' instead produces an empty wrapper.
        ''' </summary>
        Private ordersField() As SimpleOrderRequest
        
        ''' <summary>
        ''' There is no Specified partner, so this flag is written as a child element on every
        ''' serialization. A request whose caller never touched it still sends "false".
        ''' </summary>
        Private wantAllOrNothingBehaviourField As Boolean
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("Order", IsNullable:=false)>  _
        Public Property Orders() As SimpleOrderRequest()
            Get
                ' The same array object the setter received is returned here, so editing an entry
                ' after reading the property changes what is serialized later. The class is marked
                ' DebuggerStepThrough, so stepping into this accessor in the debugger passes over
                ' it.
                Return Me.ordersField
            End Get
            Set
                ' Stores the caller's array reference as is, without copying it, rejecting Nothing
                ' or checking the entries inside it.
                Me.ordersField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property WantAllOrNothingBehaviour() As Boolean
            Get
                Return Me.wantAllOrNothingBehaviourField
            End Get
            Set
                Me.wantAllOrNothingBehaviourField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class ListOrdersChangedSinceRequest
        
        ''' <summary>
        ''' A plain Long child element with no Specified gate. An instance whose value was never
        ''' assigned still sends 0, so callers must set the number they mean before serializing.
        ''' </summary>
        Private sequenceNumberField As Long
        
        '''<remarks/>
        Public Property SequenceNumber() As Long
            Get
                ' Returns only the stored number; nothing in this class advances or validates it
                ' between calls.
                Return Me.sequenceNumberField
            End Get
            Set
                Me.sequenceNumberField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class ListBootstrapOrdersRequest
        
        ''' <summary>
        ''' Written as an element just like the SequenceNumber of ListOrdersChangedSinceRequest, and
        ''' likewise sent as 0 when left unset.
        ''' </summary>
        Private sequenceNumberField As Long
        
        ''' <summary>
        ''' Sent only while wantSettledOrdersOnUnsettledMarketsFieldSpecified is True. With that
        ''' flag False the element is left out whatever this field holds, so setting True here alone
        ''' changes nothing in the output.
        ''' </summary>
        Private wantSettledOrdersOnUnsettledMarketsField As Boolean
        
        ''' <summary>
        ''' Backs the XmlIgnore'd companion property. XmlSerializer finds that property by name (the
        ''' value property's name followed by Specified), reads it to decide whether to write the
        ''' element, and sets it to True when it reads that element back.
        ''' </summary>
        Private wantSettledOrdersOnUnsettledMarketsFieldSpecified As Boolean
        
        '''<remarks/>
        Public Property SequenceNumber() As Long
            Get
                Return Me.sequenceNumberField
            End Get
            Set
                Me.sequenceNumberField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property wantSettledOrdersOnUnsettledMarkets() As Boolean
            Get
                Return Me.wantSettledOrdersOnUnsettledMarketsField
            End Get
            Set
                ' Assigning here leaves the Specified flag untouched. Set
                ' wantSettledOrdersOnUnsettledMarketsSpecified to True as well, or this value is
                ' not sent.
                Me.wantSettledOrdersOnUnsettledMarketsField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property wantSettledOrdersOnUnsettledMarketsSpecified() As Boolean
            Get
                ' For example, a value of True with this flag False produces no element. A value
                ' of False with this flag True writes the element as "false", which is not the
                ' same as leaving it out.
                Return Me.wantSettledOrdersOnUnsettledMarketsFieldSpecified
            End Get
            Set
                Me.wantSettledOrdersOnUnsettledMarketsFieldSpecified = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class ListTaggedValuesRequestEntity
        
        ''' <summary>
        ''' XmlElement on an array gives no wrapper. For example, Names set to {"a", "b"} is written
        ''' as two sibling Names elements inside the entity element, and Nothing writes none.
        ''' </summary>
        Private namesField() As String
        
        ''' <summary>
        ''' Written as an XML attribute of the entity element on every serialization, including 0,
        ''' because it has no Specified partner.
        ''' </summary>
        Private identifierField As Long
        
        ''' <summary>
        ''' A bare Integer attribute with no enumeration or range check, so any Integer value passes
        ''' through unchanged in both directions.
        ''' </summary>
        Private entityTypeField As Integer
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Names")>  _
        Public Property Names() As String()
            Get
                Return Me.namesField
            End Get
            Set
                ' Keeps the caller's array itself, so the same String array shared by two entities
                ' serializes identically under both.
                Me.namesField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Identifier() As Long
            Get
                ' After deserialization, a missing Identifier attribute leaves 0 here, which
                ' cannot be told apart from an explicit 0.
                Return Me.identifierField
            End Get
            Set
                Me.identifierField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property EntityType() As Integer
            Get
                Return Me.entityTypeField
            End Get
            Set
                Me.entityTypeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class ListTaggedValuesRequest
        
        ''' <summary>
        ''' Each ListTaggedValuesRequestEntity becomes its own Entities element directly under the
        ''' request, in array order, carrying its Identifier and EntityType as attributes and its
        ''' Names as child elements.
        ''' </summary>
        Private entitiesField() As ListTaggedValuesRequestEntity
        
        ''' <summary>
        ''' This attribute is gated by wantDescendentsFieldSpecified, and both must be set for
        ''' WantDescendents to appear on the request element.
        ''' </summary>
        Private wantDescendentsField As Boolean
        
        ''' <summary>
        ''' For example, WantDescendents set to True with WantDescendentsSpecified left False
        ''' serializes with no WantDescendents attribute at all.
        ''' </summary>
        Private wantDescendentsFieldSpecified As Boolean
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Entities")>  _
        Public Property Entities() As ListTaggedValuesRequestEntity()
            Get
                Return Me.entitiesField
            End Get
            Set
                Me.entitiesField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property WantDescendents() As Boolean
            Get
                Return Me.wantDescendentsField
            End Get
            Set
                ' Setting the value does not set WantDescendentsSpecified; the caller must assign
                ' that separately.
                Me.wantDescendentsField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property WantDescendentsSpecified() As Boolean
            Get
                Return Me.wantDescendentsFieldSpecified
            End Get
            Set
                Me.wantDescendentsFieldSpecified = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class GetSPEnabledMarketsInformationRequest
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class SelectionTradesRequestItem
        
        ''' <summary>
        ''' Always written as the selectionId attribute, so an item that was created but never
        ''' filled in sends selectionId="0".
        ''' </summary>
        Private selectionIdField As Long
        
        ''' <summary>
        ''' An optional attribute, written only while fromTradeIdFieldSpecified is True. This keeps
        ''' an explicit 0 apart from an absent value.
        ''' </summary>
        Private fromTradeIdField As Long
        
        ''' <summary>
        ''' For example, fromTradeId = 0 with fromTradeIdSpecified True writes fromTradeId="0". With
        ''' fromTradeIdSpecified False the attribute is omitted even if fromTradeId holds 500.
        ''' </summary>
        Private fromTradeIdFieldSpecified As Boolean
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property selectionId() As Long
            Get
                Return Me.selectionIdField
            End Get
            Set
                Me.selectionIdField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property fromTradeId() As Long
            Get
                Return Me.fromTradeIdField
            End Get
            Set
                ' The Specified flag is not changed here, so a caller that sets only this property
                ' sends no fromTradeId.
                Me.fromTradeIdField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property fromTradeIdSpecified() As Boolean
            Get
                Return Me.fromTradeIdFieldSpecified
            End Get
            Set
                Me.fromTradeIdFieldSpecified = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class ListSelectionTradesRequest
        
        ''' <summary>
        ''' One selectionRequests element per SelectionTradesRequestItem, each carrying that item's
        ''' selectionId and optional fromTradeId as attributes. Nothing writes no such elements.
        ''' </summary>
        Private selectionRequestsField() As SelectionTradesRequestItem
        
        ''' <summary>
        ''' A String attribute on the request element. When it is Nothing the attribute is omitted;
        ''' otherwise the text is sent exactly as given, with no format check here.
        ''' </summary>
        Private currencyField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("selectionRequests")>  _
        Public Property selectionRequests() As SelectionTradesRequestItem()
            Get
                Return Me.selectionRequestsField
            End Get
            Set
                Me.selectionRequestsField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property currency() As String
            Get
                Return Me.currencyField
            End Get
            Set
                Me.currencyField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class GetCurrentSelectionSequenceNumberRequest
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class GetOddsLadderRequest
        
        ''' <summary>
        ''' A Byte holds only 0 through 255. Assigning a larger Integer to PriceFormat raises an
        ''' overflow in VB before serialization is ever reached.
        ''' </summary>
        Private priceFormatField As Byte
        
        ''' <summary>
        ''' PriceFormat is written only while this flag is True, so a new request carries no
        ''' PriceFormat attribute until both members are set.
        ''' </summary>
        Private priceFormatFieldSpecified As Boolean
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property PriceFormat() As Byte
            Get
                Return Me.priceFormatField
            End Get
            Set
                Me.priceFormatField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property PriceFormatSpecified() As Boolean
            Get
                ' A reply that XmlSerializer reads back with a PriceFormat attribute sets this to
                ' True; without the attribute it stays False and PriceFormat stays 0.
                Return Me.priceFormatFieldSpecified
            End Get
            Set
                Me.priceFormatFieldSpecified = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class GetPricesRequest
        
        ''' <summary>
        ''' Each market id becomes a separate MarketIds element under the request. For example, {10,
        ''' 20} gives two MarketIds elements in that order, and Nothing gives none.
        ''' </summary>
        Private marketIdsField() As Long
        
        ''' <summary>
        ''' Always written as an attribute. XmlSerializer formats Decimal without regard to the
        ''' machine's culture, so 2.5 goes out as "2.5" on any locale, and an unset amount goes out
        ''' as "0".
        ''' </summary>
        Private thresholdAmountField As Decimal
        
        ''' <summary>
        ''' Neither count attribute has a Specified gate, so leaving either one unset sends 0 rather
        ''' than omitting the attribute.
        ''' </summary>
        Private numberForPricesRequiredField As Integer
        
        Private numberAgainstPricesRequiredField As Integer
        
        ''' <summary>
        ''' This flag and the two below each pair with their own Specified field. Only the pairs
        ''' whose Specified field is True appear as attributes on the request.
        ''' </summary>
        Private wantMarketMatchedAmountField As Boolean
        
        ''' <summary>
        ''' For example, with WantMarketMatchedAmountSpecified True and the other two Specified
        ''' flags False, only WantMarketMatchedAmount is written, whatever values the other two
        ''' flags hold.
        ''' </summary>
        Private wantMarketMatchedAmountFieldSpecified As Boolean
        
        ''' <summary>
        ''' Gated by wantSelectionsMatchedAmountsFieldSpecified, in the same way as the market-level
        ''' flag above.
        ''' </summary>
        Private wantSelectionsMatchedAmountsField As Boolean
        
        Private wantSelectionsMatchedAmountsFieldSpecified As Boolean
        
        ''' <summary>
        ''' Gated by wantSelectionMatchedDetailsFieldSpecified. It is independent of the other two
        ''' pairs, so any combination of the three can be sent.
        ''' </summary>
        Private wantSelectionMatchedDetailsField As Boolean
        
        Private wantSelectionMatchedDetailsFieldSpecified As Boolean
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("MarketIds")>  _
        Public Property MarketIds() As Long()
            Get
                Return Me.marketIdsField
            End Get
            Set
                Me.marketIdsField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property ThresholdAmount() As Decimal
            Get
                Return Me.thresholdAmountField
            End Get
            Set
                Me.thresholdAmountField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property NumberForPricesRequired() As Integer
            Get
                Return Me.numberForPricesRequiredField
            End Get
            Set
                Me.numberForPricesRequiredField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property NumberAgainstPricesRequired() As Integer
            Get
                Return Me.numberAgainstPricesRequiredField
            End Get
            Set
                Me.numberAgainstPricesRequiredField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property WantMarketMatchedAmount() As Boolean
            Get
                Return Me.wantMarketMatchedAmountField
            End Get
            Set
                ' Assigning the value leaves WantMarketMatchedAmountSpecified as it was.
                Me.wantMarketMatchedAmountField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property WantMarketMatchedAmountSpecified() As Boolean
            Get
                Return Me.wantMarketMatchedAmountFieldSpecified
            End Get
            Set
                Me.wantMarketMatchedAmountFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property WantSelectionsMatchedAmounts() As Boolean
            Get
                Return Me.wantSelectionsMatchedAmountsField
            End Get
            Set
                Me.wantSelectionsMatchedAmountsField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property WantSelectionsMatchedAmountsSpecified() As Boolean
            Get
                Return Me.wantSelectionsMatchedAmountsFieldSpecified
            End Get
            Set
                Me.wantSelectionsMatchedAmountsFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property WantSelectionMatchedDetails() As Boolean
            Get
                Return Me.wantSelectionMatchedDetailsField
            End Get
            Set
                Me.wantSelectionMatchedDetailsField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property WantSelectionMatchedDetailsSpecified() As Boolean
            Get
                Return Me.wantSelectionMatchedDetailsFieldSpecified
            End Get
            Set
                Me.wantSelectionMatchedDetailsFieldSpecified = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class ListMarketWithdrawalHistoryRequest
        
        ''' <summary>
        ''' The only member of this request: a Long attribute sent on every serialization, as 0 if
        ''' unset.
        ''' </summary>
        Private marketIdField As Long
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property MarketId() As Long
            Get
                Return Me.marketIdField
            End Get
            Set
                Me.marketIdField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class GetMarketInformationRequest
        
        ''' <summary>
        ''' Has the same repeated-element shape as GetPricesRequest.MarketIds. This request has no
        ''' other member, so Nothing here serializes an empty request element.
        ''' </summary>
        Private marketIdsField() As Long
        
        '''<remarks/>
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
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class GetEventSubTreeNoSelectionsRequest
        
        ''' <summary>
        ''' Written as repeated EventClassifierIds elements, one per id, with no wrapper. The stored
        ''' array is shared with the caller.
        ''' </summary>
        Private eventClassifierIdsField() As Long
        
        ''' <summary>
        ''' Paired with wantDirectDescendentsOnlyFieldSpecified; unless that flag is True, the
        ''' attribute is not sent.
        ''' </summary>
        Private wantDirectDescendentsOnlyField As Boolean
        
        Private wantDirectDescendentsOnlyFieldSpecified As Boolean
        
        ''' <summary>
        ''' WantPlayMarkets uses the same value-plus-Specified pairing here, in
        ''' GetEventSubTreeWithSelectionsRequest and in ListTopLevelEventsRequest.
        ''' </summary>
        Private wantPlayMarketsField As Boolean
        
        Private wantPlayMarketsFieldSpecified As Boolean
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("EventClassifierIds")>  _
        Public Property EventClassifierIds() As Long()
            Get
                Return Me.eventClassifierIdsField
            End Get
            Set
                Me.eventClassifierIdsField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property WantDirectDescendentsOnly() As Boolean
            Get
                Return Me.wantDirectDescendentsOnlyField
            End Get
            Set
                ' The WantDirectDescendentsOnlySpecified flag keeps its old value when this is
                ' assigned.
                Me.wantDirectDescendentsOnlyField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property WantDirectDescendentsOnlySpecified() As Boolean
            Get
                Return Me.wantDirectDescendentsOnlyFieldSpecified
            End Get
            Set
                Me.wantDirectDescendentsOnlyFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property WantPlayMarkets() As Boolean
            Get
                Return Me.wantPlayMarketsField
            End Get
            Set
                ' Setting WantPlayMarkets alone does not cause it to be written;
                ' WantPlayMarketsSpecified must also be True.
                Me.wantPlayMarketsField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property WantPlayMarketsSpecified() As Boolean
            Get
                Return Me.wantPlayMarketsFieldSpecified
            End Get
            Set
                Me.wantPlayMarketsFieldSpecified = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class GetEventSubTreeWithSelectionsRequest
        
        ''' <summary>
        ''' Same shape as the EventClassifierIds list of GetEventSubTreeNoSelectionsRequest. This
        ''' request has no WantDirectDescendentsOnly option.
        ''' </summary>
        Private eventClassifierIdsField() As Long
        
        ''' <summary>
        ''' Sent only when wantPlayMarketsFieldSpecified is True.
        ''' </summary>
        Private wantPlayMarketsField As Boolean
        
        Private wantPlayMarketsFieldSpecified As Boolean
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("EventClassifierIds")>  _
        Public Property EventClassifierIds() As Long()
            Get
                Return Me.eventClassifierIdsField
            End Get
            Set
                Me.eventClassifierIdsField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property WantPlayMarkets() As Boolean
            Get
                Return Me.wantPlayMarketsField
            End Get
            Set
                Me.wantPlayMarketsField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property WantPlayMarketsSpecified() As Boolean
            Get
                Return Me.wantPlayMarketsFieldSpecified
            End Get
            Set
                Me.wantPlayMarketsFieldSpecified = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class ListTopLevelEventsRequest
        
        ''' <summary>
        ''' This flag, with its Specified partner, makes up the whole request. While
        ''' wantPlayMarketsFieldSpecified is False, the request element serializes with no
        ''' attributes at all.
        ''' </summary>
        Private wantPlayMarketsField As Boolean
        
        Private wantPlayMarketsFieldSpecified As Boolean
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property WantPlayMarkets() As Boolean
            Get
                Return Me.wantPlayMarketsField
            End Get
            Set
                Me.wantPlayMarketsField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property WantPlayMarketsSpecified() As Boolean
            Get
                Return Me.wantPlayMarketsFieldSpecified
            End Get
            Set
                ' Setting this flag to True alone sends the attribute as "false" unless
                ' WantPlayMarkets was also set.
                Me.wantPlayMarketsFieldSpecified = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class ListTaggedValuesResponseInnerTaggedValue
        
        ''' <summary>
        ''' When this is read back, a missing EntityType attribute leaves 0, which is
        ''' indistinguishable from an explicit 0 because there is no Specified partner.
        ''' </summary>
        Private entityTypeField As Integer
        
        ''' <summary>
        ''' String attributes absent from the XML stay Nothing after deserialization, so readers of
        ''' Name and Value should allow for Nothing.
        ''' </summary>
        Private nameField As String
        
        Private valueField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property EntityType() As Integer
            Get
                Return Me.entityTypeField
            End Get
            Set
                Me.entityTypeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                ' Because VB is case-insensitive, value here names the setter's implicit
                ' parameter, which hides the Value property inside this block. So this line stores
                ' the incoming string rather than reading the property back.
                Me.valueField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class ListTaggedValuesResponseTaggedValue
        
        ''' <summary>
        ''' Each inner item is written as its own TaggedValues element under this one, with no
        ''' wrapper, and carries EntityType, Name and Value as attributes.
        ''' </summary>
        Private taggedValuesField() As ListTaggedValuesResponseInnerTaggedValue
        
        ''' <summary>
        ''' Identifier is an attribute on this element, separate from the inner items, none of which
        ''' carries an Identifier of its own.
        ''' </summary>
        Private identifierField As Long
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("TaggedValues")>  _
        Public Property TaggedValues() As ListTaggedValuesResponseInnerTaggedValue()
            Get
                Return Me.taggedValuesField
            End Get
            Set
                Me.taggedValuesField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Identifier() As Long
            Get
                Return Me.identifierField
            End Get
            Set
                Me.identifierField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class TradeItemType
        
        ''' <summary>
        ''' A Date attribute, written and read in xs:dateTime text form. With no Specified partner,
        ''' a reply lacking it leaves Date.MinValue here.
        ''' </summary>
        Private occurredAtField As Date
        
        ''' <summary>
        ''' Price, stake and liability are held as Decimal, so values such as 1.1 keep their exact
        ''' decimal digits instead of picking up binary floating-point rounding.
        ''' </summary>
        Private priceField As Decimal
        
        Private backersStakeField As Decimal
        
        Private layersLiabilityField As Decimal
        
        ''' <summary>
        ''' A Byte attribute: on read, a value outside 0 through 255 makes deserialization fail
        ''' instead of wrapping around.
        ''' </summary>
        Private tradeTypeField As Byte
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property occurredAt() As Date
            Get
                Return Me.occurredAtField
            End Get
            Set
                Me.occurredAtField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property price() As Decimal
            Get
                Return Me.priceField
            End Get
            Set
                Me.priceField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property backersStake() As Decimal
            Get
                Return Me.backersStakeField
            End Get
            Set
                Me.backersStakeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property layersLiability() As Decimal
            Get
                Return Me.layersLiabilityField
            End Get
            Set
                Me.layersLiabilityField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property tradeType() As Byte
            Get
                Return Me.tradeTypeField
            End Get
            Set
                Me.tradeTypeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class ListSelectionTradesResponseItem
        
        ''' <summary>
        ''' Each TradeItemType is a separate TradeItems element in XML order. The attributes below
        ''' sit on this item's own element.
        ''' </summary>
        Private tradeItemsField() As TradeItemType
        
        Private selectionIdField As Long
        
        ''' <summary>
        ''' maxTradeId and maxTradeIdReturned are separate Long attributes, and nothing in this
        ''' class relates or compares them.
        ''' </summary>
        Private maxTradeIdField As Long
        
        ''' <summary>
        ''' Like maxTradeId, a missing attribute leaves 0 here after reading.
        ''' </summary>
        Private maxTradeIdReturnedField As Long
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("TradeItems")>  _
        Public Property TradeItems() As TradeItemType()
            Get
                Return Me.tradeItemsField
            End Get
            Set
                Me.tradeItemsField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property selectionId() As Long
            Get
                Return Me.selectionIdField
            End Get
            Set
                Me.selectionIdField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property maxTradeId() As Long
            Get
                Return Me.maxTradeIdField
            End Get
            Set
                Me.maxTradeIdField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property maxTradeIdReturned() As Long
            Get
                Return Me.maxTradeIdReturnedField
            End Get
            Set
                Me.maxTradeIdReturnedField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class GetOddsLadderResponseItem
        
        ''' <summary>
        ''' The price attribute may be absent from an item. priceFieldSpecified records whether it
        ''' was present.
        ''' </summary>
        Private priceField As Decimal
        
        ''' <summary>
        ''' After deserialization, check priceSpecified before using price. An item without the
        ''' attribute leaves price at 0 and this flag False.
        ''' </summary>
        Private priceFieldSpecified As Boolean
        
        ''' <summary>
        ''' A plain String attribute. It stays Nothing when the item carries none, and it is
        ''' independent of whether price is present.
        ''' </summary>
        Private representationField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property price() As Decimal
            Get
                Return Me.priceField
            End Get
            Set
                Me.priceField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property priceSpecified() As Boolean
            Get
                Return Me.priceFieldSpecified
            End Get
            Set
                Me.priceFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property representation() As String
            Get
                Return Me.representationField
            End Get
            Set
                Me.representationField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class ApiTimes
        
        ''' <summary>
        ''' Both members are attributes of the element. ApiName is Nothing when absent from the XML.
        ''' </summary>
        Private apiNameField As String
        
        ''' <summary>
        ''' An Integer attribute, so values above Integer.MaxValue (2147483647) cannot be read into
        ''' it. A missing attribute leaves 0.
        ''' </summary>
        Private remainingMSField As Integer
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property ApiName() As String
            Get
                Return Me.apiNameField
            End Get
            Set
                Me.apiNameField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property RemainingMS() As Integer
            Get
                Return Me.remainingMSField
            End Get
            Set
                Me.remainingMSField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class SuspendOrdersResponseItem
        
        ''' <summary>
        ''' OrderId, SuspendedForSideStake and PunterReferenceNumber have no Specified partners, so
        ''' each is always written and reads as its default when absent.
        ''' </summary>
        Private orderIdField As Long
        
        ''' <summary>
        ''' Decimal, read and written culture-invariantly like the other Decimal attributes in this
        ''' namespace.
        ''' </summary>
        Private suspendedForSideStakeField As Decimal
        
        Private punterReferenceNumberField As Long
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property OrderId() As Long
            Get
                Return Me.orderIdField
            End Get
            Set
                Me.orderIdField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property SuspendedForSideStake() As Decimal
            Get
                Return Me.suspendedForSideStakeField
            End Get
            Set
                Me.suspendedForSideStakeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property PunterReferenceNumber() As Long
            Get
                Return Me.punterReferenceNumberField
            End Get
            Set
                Me.punterReferenceNumberField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class CancelAllOrdersOnMarketResponseItem
        
        ''' <summary>
        ''' Unlike the suspend item, this order identifier is optional and is paired with
        ''' orderHandleFieldSpecified.
        ''' </summary>
        Private orderHandleField As Long
        
        ''' <summary>
        ''' When writing, OrderHandle is sent only while this is True. When reading, the serializer
        ''' sets this True if the attribute is present.
        ''' </summary>
        Private orderHandleFieldSpecified As Boolean
        
        ''' <summary>
        ''' Paired with cancelledForSideStakeFieldSpecified, so an item can carry a handle without a
        ''' stake, or a stake without a handle.
        ''' </summary>
        Private cancelledForSideStakeField As Decimal
        
        ''' <summary>
        ''' For example, an item read with OrderHandle but no cancelledForSideStake leaves this
        ''' False and cancelledForSideStake at 0.
        ''' </summary>
        Private cancelledForSideStakeFieldSpecified As Boolean
        
        ''' <summary>
        ''' Has no Specified partner, so it is written every time and reads as 0 when absent, unlike
        ''' the two gated members above.
        ''' </summary>
        Private punterReferenceNumberField As Long
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property OrderHandle() As Long
            Get
                Return Me.orderHandleField
            End Get
            Set
                Me.orderHandleField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property OrderHandleSpecified() As Boolean
            Get
                Return Me.orderHandleFieldSpecified
            End Get
            Set
                Me.orderHandleFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property cancelledForSideStake() As Decimal
            Get
                Return Me.cancelledForSideStakeField
            End Get
            Set
                Me.cancelledForSideStakeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property cancelledForSideStakeSpecified() As Boolean
            Get
                Return Me.cancelledForSideStakeFieldSpecified
            End Get
            Set
                Me.cancelledForSideStakeFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property PunterReferenceNumber() As Long
            Get
                Return Me.punterReferenceNumberField
            End Get
            Set
                Me.punterReferenceNumberField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class PricesType
        
        ''' <summary>
        ''' Price and Stake are both unconditional Decimal attributes, so every PricesType writes
        ''' both, with 0 for any that was never set.
        ''' </summary>
        Private priceField As Decimal
        
        Private stakeField As Decimal
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Price() As Decimal
            Get
                Return Me.priceField
            End Get
            Set
                Me.priceField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Stake() As Decimal
            Get
                Return Me.stakeField
            End Get
            Set
                ' Stores the stake as given; nothing here rejects negative values or ties it to
                ' Price.
                Me.stakeField = value
            End Set
        End Property
    End Class
    
End Namespace
