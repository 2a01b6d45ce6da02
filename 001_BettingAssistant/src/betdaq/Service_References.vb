' Defines plain data classes that carry account, settlement, commission and per-order result
' records between this program and an external betting API as XML. Each class keeps its values in
' private fields behind simple get/set properties, and System.Xml.Serialization maps each property
' to an XML attribute, or to a child element where no attribute marker is given. Most value-typed
' properties have a companion Specified property marked XmlIgnore. The serializer sets that flag
' to True when it reads the attribute, and writes the attribute only while the flag is True; that
' is how a caller tells an absent value from a real zero or default date. The classes share no
' state and need no call order, but code that fills one in for sending must set each Specified
' flag alongside its value, or the value is silently left out.
Option Strict Off
Option Explicit On

Namespace betdaq
    
    ''' <summary>
    ''' Serializable lets runtime formatters copy every private field, the Specified flags included.
    ''' XmlType puts the type and its child elements in the service's XML namespace.
    ''' DebuggerStepThrough makes the debugger step over these one-line accessors, and
    ''' DesignerCategory("code") makes the IDE open the file as code rather than in a designer. The
    ''' class records one order action: a timestamp, an action code, requested and total stakes,
    ''' requested and average prices, and two nested child objects.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class AuditLogItem
        Inherits Object
        
        ''' <summary>
        ''' Holds a reference type, so it needs no Specified flag: Nothing already means "not
        ''' present".
        ''' </summary>
        Private matchedOrderInformationField As MatchedOrderInformationType
        
        Private commissionInformationField As CommissionInformationType
        
        Private timeField As Date
        
        ''' <summary>
        ''' Stays False after deserialization when the Time attribute is missing; timeField then
        ''' holds Date's default value rather than a real time, so check this before reading Time.
        ''' </summary>
        Private timeFieldSpecified As Boolean
        
        ''' <summary>
        ''' Kept as a Byte, so the XML value must be an integer from 0 to 255; a larger or
        ''' non-numeric attribute makes deserialization throw rather than truncate. The code is
        ''' passed through unchanged and not interpreted in this class.
        ''' </summary>
        Private orderActionTypeField As Byte
        
        Private orderActionTypeFieldSpecified As Boolean
        
        Private requestedStakeField As Decimal
        
        ''' <summary>
        ''' Each value and its flag move as a pair: setting RequestedStake to 5 while this stays
        ''' False means the attribute is left out of any XML written, and the 5 never leaves this
        ''' object.
        ''' </summary>
        Private requestedStakeFieldSpecified As Boolean
        
        Private totalStakeField As Decimal
        
        Private totalStakeFieldSpecified As Boolean
        
        ''' <summary>
        ''' Stored independently of totalStakeField; nothing here derives one from the other or
        ''' checks either against the requested stake.
        ''' </summary>
        Private totalAgainstStakeField As Decimal
        
        Private totalAgainstStakeFieldSpecified As Boolean
        
        Private requestedPriceField As Decimal
        
        Private requestedPriceFieldSpecified As Boolean
        
        Private averagePriceField As Decimal
        
        ''' <summary>
        ''' An order with no average price and one whose average price is 0 both leave
        ''' averagePriceField at 0, and only this flag separates them.
        ''' </summary>
        Private averagePriceFieldSpecified As Boolean
        
        ''' <summary>
        ''' Has no XmlAttribute marker, so it is written as a child element named after the
        ''' property; when it is Nothing the serializer writes no element, and a read that finds
        ''' none leaves it Nothing.
        ''' </summary>
        Public Property MatchedOrderInformation() As MatchedOrderInformationType
            Get
                Return Me.matchedOrderInformationField
            End Get
            Set
                Me.matchedOrderInformationField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Also a child element. XmlSerializer writes child elements in declaration order, so
        ''' swapping this property with MatchedOrderInformation changes the element order in the
        ''' written XML.
        ''' </summary>
        Public Property CommissionInformation() As CommissionInformationType
            Get
                Return Me.commissionInformationField
            End Get
            Set
                Me.commissionInformationField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Written as an xs:dateTime attribute. A missing or unparsable value cannot be held as
        ''' Nothing in a Date, which is why TimeSpecified exists.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Time() As Date
            Get
                Return Me.timeField
            End Get
            Set
                Me.timeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. The serializer pairs it with Time only
        ''' through the name Time plus "Specified"; renaming either one alone breaks the pairing,
        ''' and Time would then be written on every serialization.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property TimeSpecified() As Boolean
            Get
                Return Me.timeFieldSpecified
            End Get
            Set
                Me.timeFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property OrderActionType() As Byte
            Get
                Return Me.orderActionTypeField
            End Get
            Set
                Me.orderActionTypeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property OrderActionTypeSpecified() As Boolean
            Get
                Return Me.orderActionTypeFieldSpecified
            End Get
            Set
                Me.orderActionTypeFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Decimal keeps stake amounts exact in base ten, so a value such as 2.10 read from XML is
        ''' held without binary rounding.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property RequestedStake() As Decimal
            Get
                Return Me.requestedStakeField
            End Get
            Set
                Me.requestedStakeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property RequestedStakeSpecified() As Boolean
            Get
                Return Me.requestedStakeFieldSpecified
            End Get
            Set
                Me.requestedStakeFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Like every attribute here, it is taken exactly as read; no total is summed or checked in
        ''' this class.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property TotalStake() As Decimal
            Get
                Return Me.totalStakeField
            End Get
            Set
                Me.totalStakeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property TotalStakeSpecified() As Boolean
            Get
                Return Me.totalStakeFieldSpecified
            End Get
            Set
                Me.totalStakeFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property TotalAgainstStake() As Decimal
            Get
                Return Me.totalAgainstStakeField
            End Get
            Set
                Me.totalAgainstStakeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property TotalAgainstStakeSpecified() As Boolean
            Get
                Return Me.totalAgainstStakeFieldSpecified
            End Get
            Set
                Me.totalAgainstStakeFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Price is a separate Decimal from the stakes; the class applies no range or step rule, so
        ''' any decimal the XML carries is accepted.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property RequestedPrice() As Decimal
            Get
                Return Me.requestedPriceField
            End Get
            Set
                Me.requestedPriceField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property RequestedPriceSpecified() As Boolean
            Get
                Return Me.requestedPriceFieldSpecified
            End Get
            Set
                Me.requestedPriceFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Before using this in a calculation, check AveragePriceSpecified: an absent average price
        ''' reads as 0 here and would silently zero out a product such as stake times price.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property AveragePrice() As Decimal
            Get
                Return Me.averagePriceField
            End Get
            Set
                Me.averagePriceField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AveragePriceSpecified() As Boolean
            Get
                Return Me.averagePriceFieldSpecified
            End Get
            Set
                Me.averagePriceFieldSpecified = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Groups four settlement figures for an order: a gross amount, two commission amounts and the
    ''' market's settlement date. Each has its own presence flag, so one record can carry some of
    ''' the four values and omit the others.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class OrderSettlementInformationType
        Inherits Object
        
        Private grossSettlementAmountField As Decimal
        
        Private grossSettlementAmountFieldSpecified As Boolean
        
        Private orderCommissionField As Decimal
        
        Private orderCommissionFieldSpecified As Boolean
        
        Private marketCommissionField As Decimal
        
        Private marketCommissionFieldSpecified As Boolean
        
        Private marketSettledDateField As Date
        
        Private marketSettledDateFieldSpecified As Boolean
        
        ''' <summary>
        ''' A signed Decimal with no range check, so a negative amount read from the XML passes
        ''' through unchanged.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property GrossSettlementAmount() As Decimal
            Get
                Return Me.grossSettlementAmountField
            End Get
            Set
                Me.grossSettlementAmountField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property GrossSettlementAmountSpecified() As Boolean
            Get
                Return Me.grossSettlementAmountFieldSpecified
            End Get
            Set
                Me.grossSettlementAmountFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' The class keeps no total. A caller that wants combined commission must add this and
        ''' MarketCommission and check both flags first: OrderCommission 0.50 specified plus
        ''' MarketCommission unspecified is 0.50 of known commission, not a sum that includes a real
        ''' zero.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property OrderCommission() As Decimal
            Get
                Return Me.orderCommissionField
            End Get
            Set
                Me.orderCommissionField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property OrderCommissionSpecified() As Boolean
            Get
                Return Me.orderCommissionFieldSpecified
            End Get
            Set
                Me.orderCommissionFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Held apart from OrderCommission, with its own flag, so either one can be present without
        ''' the other.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property MarketCommission() As Decimal
            Get
                Return Me.marketCommissionField
            End Get
            Set
                Me.marketCommissionField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MarketCommissionSpecified() As Boolean
            Get
                Return Me.marketCommissionFieldSpecified
            End Get
            Set
                Me.marketCommissionFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Reads as Date's default value when MarketSettledDateSpecified is False, so a date
        ''' comparison made without that check treats an unset date as the earliest possible one.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property MarketSettledDate() As Date
            Get
                Return Me.marketSettledDateField
            End Get
            Set
                Me.marketSettledDateField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MarketSettledDateSpecified() As Boolean
            Get
                Return Me.marketSettledDateFieldSpecified
            End Get
            Set
                Me.marketSettledDateFieldSpecified = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One account ledger posting: posting time, text, amount, balance after the posting, a
    ''' category code, and related order, market and transaction ids. Its members match
    ''' ListAccountPostingsResponseItem except that TransactionId has no Specified companion here.
    ''' The two are distinct types, so converting between them means copying each property by hand.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class ListAccountPostingsByIdResponseItem
        Inherits Object
        
        Private postedAtField As Date
        
        Private postedAtFieldSpecified As Boolean
        
        ''' <summary>
        ''' A String needs no Specified flag: Nothing means absent, and the serializer writes no
        ''' Description attribute while the value is Nothing.
        ''' </summary>
        Private descriptionField As String
        
        Private amountField As Decimal
        
        Private amountFieldSpecified As Boolean
        
        ''' <summary>
        ''' Taken from the XML as given and never recomputed from Amount here: a posting of -10
        ''' against a prior balance of 100 shows 90 only if the service sent 90.
        ''' </summary>
        Private resultingBalanceField As Decimal
        
        Private resultingBalanceFieldSpecified As Boolean
        
        ''' <summary>
        ''' A Byte category code, so values outside 0 to 255 fail deserialization; its meaning is
        ''' not interpreted in this class.
        ''' </summary>
        Private postingCategoryField As Byte
        
        Private postingCategoryFieldSpecified As Boolean
        
        ''' <summary>
        ''' Long holds 64-bit ids. While OrderIdSpecified is False the 0 here is a placeholder, not
        ''' a real order.
        ''' </summary>
        Private orderIdField As Long
        
        Private orderIdFieldSpecified As Boolean
        
        Private marketIdField As Long
        
        Private marketIdFieldSpecified As Boolean
        
        ''' <summary>
        ''' Has no Specified flag, so every serialization writes it, for example TransactionId="0"
        ''' for a freshly built instance, and a missing attribute on read leaves 0 that cannot be
        ''' told apart from a real 0.
        ''' </summary>
        Private transactionIdField As Long

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property PostedAt() As Date
            Get
                Return Me.postedAtField
            End Get
            Set
                Me.postedAtField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property PostedAtSpecified() As Boolean
            Get
                Return Me.postedAtFieldSpecified
            End Get
            Set
                Me.postedAtFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Carries the posting's free text exactly as read; no length limit or trimming is applied.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property Description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property Amount() As Decimal
            Get
                Return Me.amountField
            End Get
            Set
                Me.amountField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property AmountSpecified() As Boolean
            Get
                Return Me.amountFieldSpecified
            End Get
            Set
                Me.amountFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property ResultingBalance() As Decimal
            Get
                Return Me.resultingBalanceField
            End Get
            Set
                Me.resultingBalanceField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property ResultingBalanceSpecified() As Boolean
            Get
                Return Me.resultingBalanceFieldSpecified
            End Get
            Set
                Me.resultingBalanceFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Marked as an attribute like the other scalars, so it appears as a Byte-valued attribute
        ''' on the posting element, not as a child element.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property PostingCategory() As Byte
            Get
                Return Me.postingCategoryField
            End Get
            Set
                Me.postingCategoryField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property PostingCategorySpecified() As Boolean
            Get
                Return Me.postingCategoryFieldSpecified
            End Get
            Set
                Me.postingCategoryFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property OrderId() As Long
            Get
                Return Me.orderIdField
            End Get
            Set
                Me.orderIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property OrderIdSpecified() As Boolean
            Get
                Return Me.orderIdFieldSpecified
            End Get
            Set
                Me.orderIdFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property MarketId() As Long
            Get
                Return Me.marketIdField
            End Get
            Set
                Me.marketIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property MarketIdSpecified() As Boolean
            Get
                Return Me.marketIdFieldSpecified
            End Get
            Set
                Me.marketIdFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property TransactionId() As Long
            Get
                Return Me.transactionIdField
            End Get
            Set
                Me.transactionIdField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The same posting record as ListAccountPostingsByIdResponseItem, with one difference:
    ''' TransactionIdSpecified is present, so every value-typed attribute in this class can be
    ''' marked absent.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class ListAccountPostingsResponseItem
        Inherits Object

        Private postedAtField As Date

        Private postedAtFieldSpecified As Boolean

        Private descriptionField As String

        Private amountField As Decimal

        Private amountFieldSpecified As Boolean

        Private resultingBalanceField As Decimal

        Private resultingBalanceFieldSpecified As Boolean

        Private postingCategoryField As Byte

        Private postingCategoryFieldSpecified As Boolean

        Private orderIdField As Long

        Private orderIdFieldSpecified As Boolean

        Private marketIdField As Long

        Private marketIdFieldSpecified As Boolean

        Private transactionIdField As Long

        ''' <summary>
        ''' With this flag, a missing transaction id on read is reported as False rather than left
        ''' looking like a real id of 0; set it to True before writing, or TransactionId is left
        ''' out.
        ''' </summary>
        Private transactionIdFieldSpecified As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property PostedAt() As Date
            Get
                Return Me.postedAtField
            End Get
            Set
                Me.postedAtField = value
            End Set
        End Property

        ''' <summary>
        ''' As with every flag in this file, it must be set to True by hand when building an object
        ''' to write; assigning PostedAt alone does not set it.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property PostedAtSpecified() As Boolean
            Get
                Return Me.postedAtFieldSpecified
            End Get
            Set
                Me.postedAtFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property Description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property Amount() As Decimal
            Get
                Return Me.amountField
            End Get
            Set
                Me.amountField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property AmountSpecified() As Boolean
            Get
                Return Me.amountFieldSpecified
            End Get
            Set
                Me.amountFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property ResultingBalance() As Decimal
            Get
                Return Me.resultingBalanceField
            End Get
            Set
                Me.resultingBalanceField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property ResultingBalanceSpecified() As Boolean
            Get
                Return Me.resultingBalanceFieldSpecified
            End Get
            Set
                Me.resultingBalanceFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property PostingCategory() As Byte
            Get
                Return Me.postingCategoryField
            End Get
            Set
                Me.postingCategoryField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property PostingCategorySpecified() As Boolean
            Get
                Return Me.postingCategoryFieldSpecified
            End Get
            Set
                Me.postingCategoryFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property OrderId() As Long
            Get
                Return Me.orderIdField
            End Get
            Set
                Me.orderIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property OrderIdSpecified() As Boolean
            Get
                Return Me.orderIdFieldSpecified
            End Get
            Set
                Me.orderIdFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property MarketId() As Long
            Get
                Return Me.marketIdField
            End Get
            Set
                Me.marketIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property MarketIdSpecified() As Boolean
            Get
                Return Me.marketIdFieldSpecified
            End Get
            Set
                Me.marketIdFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property TransactionId() As Long
            Get
                Return Me.transactionIdField
            End Get
            Set
                Me.transactionIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property TransactionIdSpecified() As Boolean
            Get
                Return Me.transactionIdFieldSpecified
            End Get
            Set
                Me.transactionIdFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Pairs a bet id with an Integer return code for one updated order. Both are optional
    ''' attributes with Specified flags; the code values are not defined or checked in this type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
    Public Class UpdateOrdersNoReceiptResponseItem
        Inherits Object

        Private betIdField As Long

        Private betIdFieldSpecified As Boolean

        ''' <summary>
        ''' Integer, so return codes span the 32-bit signed range. A ReturnCode of 0 with
        ''' ReturnCodeSpecified False means the attribute was absent, not that the code was 0.
        ''' </summary>
        Private returnCodeField As Integer

        Private returnCodeFieldSpecified As Boolean

        ''' <summary>
        ''' Long like the order handles in the other result items, but written under the attribute
        ''' name BetId, not OrderHandle.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property BetId() As Long
            Get
                Return Me.betIdField
            End Get
            Set
                Me.betIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property BetIdSpecified() As Boolean
            Get
                Return Me.betIdFieldSpecified
            End Get
            Set
                Me.betIdFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property ReturnCode() As Integer
            Get
                Return Me.returnCodeField
            End Get
            Set
                Me.returnCodeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property ReturnCodeSpecified() As Boolean
            Get
                Return Me.returnCodeFieldSpecified
            End Get
            Set
                Me.returnCodeFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Per-order result of a cancellation: a handle, the stake cancelled, and a reference number.
    ''' Its members and XML shape match CancelOrdersResponseItem exactly, but the two are separate
    ''' types, and a change to one is not carried to the other.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
    Public Class CancelAllOrdersResponseItem
        Inherits Object

        Private orderHandleField As Long

        Private orderHandleFieldSpecified As Boolean

        Private cancelledForSideStakeField As Decimal

        Private cancelledForSideStakeFieldSpecified As Boolean

        ''' <summary>
        ''' Has no Specified flag, so it is written on every serialization and reads as 0 when the
        ''' attribute is missing.
        ''' </summary>
        Private punterReferenceNumberField As Long

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property OrderHandle() As Long
            Get
                Return Me.orderHandleField
            End Get
            Set
                Me.orderHandleField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property OrderHandleSpecified() As Boolean
            Get
                Return Me.orderHandleFieldSpecified
            End Get
            Set
                Me.orderHandleFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' XmlAttribute gives no explicit name, so the lower-case property name is the attribute
        ''' name. XML names are case-sensitive, so renaming this to CancelledForSideStake would
        ''' change the attribute read and written. The Specified property below must keep the same
        ''' casing, or the serializer stops pairing it with this value.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property cancelledForSideStake() As Decimal
            Get
                Return Me.cancelledForSideStakeField
            End Get
            Set
                Me.cancelledForSideStakeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property cancelledForSideStakeSpecified() As Boolean
            Get
                Return Me.cancelledForSideStakeFieldSpecified
            End Get
            Set
                Me.cancelledForSideStakeFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Returned as a plain Long with no presence flag, so 0 may mean either an absent reference
        ''' or a reference that was really 0.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property PunterReferenceNumber() As Long
            Get
                Return Me.punterReferenceNumberField
            End Get
            Set
                Me.punterReferenceNumberField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Member-for-member the same as CancelAllOrdersResponseItem, including the lower-case
    ''' cancelledForSideStake attribute name and the unflagged PunterReferenceNumber.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
    Public Class CancelOrdersResponseItem
        Inherits Object

        Private orderHandleField As Long

        Private orderHandleFieldSpecified As Boolean

        Private cancelledForSideStakeField As Decimal

        Private cancelledForSideStakeFieldSpecified As Boolean

        Private punterReferenceNumberField As Long

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property OrderHandle() As Long
            Get
                Return Me.orderHandleField
            End Get
            Set
                Me.orderHandleField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property OrderHandleSpecified() As Boolean
            Get
                Return Me.orderHandleFieldSpecified
            End Get
            Set
                Me.orderHandleFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' The same casing rule holds here: the attribute name is taken from this lower-case
        ''' property name, and the flag's name must match it exactly.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property cancelledForSideStake() As Decimal
            Get
                Return Me.cancelledForSideStakeField
            End Get
            Set
                Me.cancelledForSideStakeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property cancelledForSideStakeSpecified() As Boolean
            Get
                Return Me.cancelledForSideStakeFieldSpecified
            End Get
            Set
                Me.cancelledForSideStakeFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property PunterReferenceNumber() As Long
            Get
                Return Me.punterReferenceNumberField
            End Get
            Set
                Me.punterReferenceNumberField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The fullest per-order result in this file: status and polarity codes, matched and unmatched
    ''' stakes, matched price, issue time, sequence number, selection id, reference number and
    ''' handle. Every member is a value type with its own Specified flag, so unlike the no-receipt
    ''' result, any of them can be marked absent.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
    Public Class PlaceOrdersWithReceiptResponseItem
        Inherits Object

        ''' <summary>
        ''' A Byte status code passed through without interpretation; values outside 0 to 255 fail
        ''' deserialization.
        ''' </summary>
        Private statusField As Byte

        Private statusFieldSpecified As Boolean

        ''' <summary>
        ''' Stored apart from the matched and unmatched stakes; the class keeps no relation between
        ''' them and does not check, for example, that matched plus unmatched equals any requested
        ''' amount.
        ''' </summary>
        Private matchedAgainstStakeField As Decimal

        Private matchedAgainstStakeFieldSpecified As Boolean

        Private matchedStakeField As Decimal

        Private matchedStakeFieldSpecified As Boolean

        Private matchedPriceField As Decimal

        Private matchedPriceFieldSpecified As Boolean

        Private unmatchedStakeField As Decimal

        Private unmatchedStakeFieldSpecified As Boolean

        ''' <summary>
        ''' Another Byte code, held in its own field and not derived from the stakes or price.
        ''' </summary>
        Private polarityField As Byte

        Private polarityFieldSpecified As Boolean

        ''' <summary>
        ''' Reads as Date's default value when IssuedAtSpecified is False, so an absent issue time
        ''' sorts before every real one.
        ''' </summary>
        Private issuedAtField As Date

        Private issuedAtFieldSpecified As Boolean

        ''' <summary>
        ''' A Long held as read; the class does no ordering itself. Before comparing SequenceNumber
        ''' values between results, check SequenceNumberSpecified, since an absent one reads as 0
        ''' and would sort first.
        ''' </summary>
        Private sequenceNumberField As Long

        Private sequenceNumberFieldSpecified As Boolean

        ''' <summary>
        ''' A 64-bit id held as read, with its own flag, so a result can name a handle without a
        ''' selection or the other way round.
        ''' </summary>
        Private selectionIdField As Long

        Private selectionIdFieldSpecified As Boolean

        Private punterReferenceNumberField As Long

        Private punterReferenceNumberFieldSpecified As Boolean

        Private orderHandleField As Long

        Private orderHandleFieldSpecified As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property Status() As Byte
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property StatusSpecified() As Boolean
            Get
                Return Me.statusFieldSpecified
            End Get
            Set
                Me.statusFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property MatchedAgainstStake() As Decimal
            Get
                Return Me.matchedAgainstStakeField
            End Get
            Set
                Me.matchedAgainstStakeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property MatchedAgainstStakeSpecified() As Boolean
            Get
                Return Me.matchedAgainstStakeFieldSpecified
            End Get
            Set
                Me.matchedAgainstStakeFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property MatchedStake() As Decimal
            Get
                Return Me.matchedStakeField
            End Get
            Set
                Me.matchedStakeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property MatchedStakeSpecified() As Boolean
            Get
                Return Me.matchedStakeFieldSpecified
            End Get
            Set
                Me.matchedStakeFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property MatchedPrice() As Decimal
            Get
                Return Me.matchedPriceField
            End Get
            Set
                Me.matchedPriceField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property MatchedPriceSpecified() As Boolean
            Get
                Return Me.matchedPriceFieldSpecified
            End Get
            Set
                Me.matchedPriceFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property UnmatchedStake() As Decimal
            Get
                Return Me.unmatchedStakeField
            End Get
            Set
                Me.unmatchedStakeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property UnmatchedStakeSpecified() As Boolean
            Get
                Return Me.unmatchedStakeFieldSpecified
            End Get
            Set
                Me.unmatchedStakeFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property Polarity() As Byte
            Get
                Return Me.polarityField
            End Get
            Set
                Me.polarityField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property PolaritySpecified() As Boolean
            Get
                Return Me.polarityFieldSpecified
            End Get
            Set
                Me.polarityFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property IssuedAt() As Date
            Get
                Return Me.issuedAtField
            End Get
            Set
                Me.issuedAtField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property IssuedAtSpecified() As Boolean
            Get
                Return Me.issuedAtFieldSpecified
            End Get
            Set
                Me.issuedAtFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property SequenceNumber() As Long
            Get
                Return Me.sequenceNumberField
            End Get
            Set
                Me.sequenceNumberField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property SequenceNumberSpecified() As Boolean
            Get
                Return Me.sequenceNumberFieldSpecified
            End Get
            Set
                Me.sequenceNumberFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property SelectionId() As Long
            Get
                Return Me.selectionIdField
            End Get
            Set
                Me.selectionIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property SelectionIdSpecified() As Boolean
            Get
                Return Me.selectionIdFieldSpecified
            End Get
            Set
                Me.selectionIdFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property PunterReferenceNumber() As Long
            Get
                Return Me.punterReferenceNumberField
            End Get
            Set
                Me.punterReferenceNumberField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property PunterReferenceNumberSpecified() As Boolean
            Get
                Return Me.punterReferenceNumberFieldSpecified
            End Get
            Set
                Me.punterReferenceNumberFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Uses the same OrderHandle attribute name and Long type as the cancel and no-receipt
        ''' items, so handles read from any of them can be compared directly.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property OrderHandle() As Long
            Get
                Return Me.orderHandleField
            End Get
            Set
                Me.orderHandleField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property OrderHandleSpecified() As Boolean
            Get
                Return Me.orderHandleFieldSpecified
            End Get
            Set
                Me.orderHandleFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A smaller per-order result: a handle, an Integer return code and a reference number. Only
    ''' OrderHandle has a Specified flag.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
    Public Class PlaceOrdersNoReceiptResponseItem
        Inherits Object

        Private orderHandleField As Long

        Private orderHandleFieldSpecified As Boolean

        ''' <summary>
        ''' Has no Specified flag, so ReturnCode is written on every serialization and reads as 0
        ''' when the attribute is missing; in this class a 0 cannot be told apart from an absent
        ''' code.
        ''' </summary>
        Private returnCodeField As Integer

        ''' <summary>
        ''' Also unflagged: a fresh instance serializes with PunterReferenceNumber="0".
        ''' </summary>
        Private punterReferenceNumberField As Long

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property OrderHandle() As Long
            Get
                Return Me.orderHandleField
            End Get
            Set
                Me.orderHandleField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property OrderHandleSpecified() As Boolean
            Get
                Return Me.orderHandleFieldSpecified
            End Get
            Set
                Me.orderHandleFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property ReturnCode() As Integer
            Get
                Return Me.returnCodeField
            End Get
            Set
                Me.returnCodeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property PunterReferenceNumber() As Long
            Get
                Return Me.punterReferenceNumberField
            End Get
            Set
                Me.punterReferenceNumberField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Commission figures for one order. GrossSettlementAmount has no presence flag while
    ''' OrderCommission has one, so a fresh instance serializes as GrossSettlementAmount="0" and
    ''' leaves out OrderCommission until OrderCommissionSpecified is set.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")> _
    Public Class OrderCommissionInformationType
        Inherits Object

        ''' <summary>
        ''' Without a flag this is written every time, and a missing attribute on read reads as 0.
        ''' </summary>
        Private grossSettlementAmountField As Decimal

        Private orderCommissionField As Decimal

        Private orderCommissionFieldSpecified As Boolean

        ''' <summary>
        ''' Same attribute name as in OrderSettlementInformationType, but here the value is always
        ''' written, because this class has no GrossSettlementAmountSpecified member.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property GrossSettlementAmount() As Decimal
            Get
                Return Me.grossSettlementAmountField
            End Get
            Set
                Me.grossSettlementAmountField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property OrderCommission() As Decimal
            Get
                Return Me.orderCommissionField
            End Get
            Set
                Me.orderCommissionField = value
            End Set
        End Property

        ''' <summary>
        ''' Setting OrderCommission alone does not send it: with OrderCommission = 1.25 and this
        ''' flag still False, the written XML has no OrderCommission attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property OrderCommissionSpecified() As Boolean
            Get
                Return Me.orderCommissionFieldSpecified
            End Get
            Set
                Me.orderCommissionFieldSpecified = value
            End Set
        End Property
    End Class
End Namespace
