' Declares plain data classes that XmlSerializer maps to and from the exchange API's XML messages:
' an order record, a settlement record, a selection-change item, a return status, and a family of
' responses derived from one abstract base. Each property only reads or writes its backing field,
' so this code does no checking, defaulting or conversion, and whatever the serializer reads is
' stored as is. Every response inherits ReturnStatus and Timestamp from BaseResponse and adds its
' own array or values, and the base names its derived types so a message typed as the base is read
' back as the right subclass. Optional value members come in pairs with an XxxSpecified flag that
' decides whether the value is written and records whether it was present when read.
Namespace betdaq
    ''' <summary>
    ''' Carries one order, almost wholly as XML attributes, with OrderCommissionInformation as its
    ''' only child element because that member has no XmlAttribute mark. No member gives an explicit
    ''' XML name, so each property name is the name on the wire, and renaming a property breaks the
    ''' reading of existing messages. DebuggerStepThrough makes the debugger step over these
    ''' accessors, and DesignerCategory("code") keeps the class opening in the code editor rather
    ''' than a designer.
    ''' </summary>
    <System.Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class Order

        ''' <summary>
        ''' Written as a child element named after its property; while it is Nothing the serializer
        ''' writes no element, and an absent element leaves it Nothing after reading.
        ''' </summary>
        Private orderCommissionInformationField As OrderCommissionInformationType

        ''' <summary>
        ''' Id, MarketId and SelectionId have no Specified partner, so each is always written, even
        ''' when it is 0, and an attribute missing from the XML simply leaves the Long default of 0.
        ''' </summary>
        Private idField As Long

        Private marketIdField As Long

        Private selectionIdField As Long

        Private sequenceNumberField As Long

        ''' <summary>
        ''' Date is DateTime, mapped to an xs:dateTime attribute; with no Specified flag it is
        ''' always written, and when the attribute is absent the field keeps DateTime.MinValue.
        ''' </summary>
        Private issuedAtField As Date

        ''' <summary>
        ''' Kept as a raw Byte; nothing in this class maps the number to a named meaning, so any
        ''' such lookup lives outside this class, and a value above 255 in the XML makes
        ''' deserialization fail.
        ''' </summary>
        Private polarityField As Byte

        ''' <summary>
        ''' Decimal keeps stakes and prices exact in base 10, so a value such as 10.01 round-trips
        ''' through the XML text with no binary rounding.
        ''' </summary>
        Private unmatchedStakeField As Decimal

        Private requestedPriceField As Decimal

        ''' <summary>
        ''' Holds a value only worth reading when matchedPriceFieldSpecified is True; on its own, a
        ''' 0 here can't tell an absent attribute from an explicit 0.
        ''' </summary>
        Private matchedPriceField As Decimal

        ''' <summary>
        ''' XmlSerializer finds this flag by name through MatchedPriceSpecified: when reading it
        ''' sets the flag True if the MatchedPrice attribute appears, and when writing it emits
        ''' MatchedPrice only while the flag is True.
        ''' </summary>
        Private matchedPriceFieldSpecified As Boolean

        ''' <summary>
        ''' For example, an order read with MatchedStake="12.50" ends with matchedStakeField 12.50
        ''' and matchedStakeFieldSpecified True, while one without the attribute ends with 0 and
        ''' False.
        ''' </summary>
        Private matchedStakeField As Decimal

        Private matchedStakeFieldSpecified As Boolean

        ''' <summary>
        ''' The two side totals have no Specified flag, so both are always written, with 0 when
        ''' never set.
        ''' </summary>
        Private totalForSideMakeStakeField As Decimal

        Private totalForSideTakeStakeField As Decimal

        Private matchedAgainstStakeField As Decimal

        Private matchedAgainstStakeFieldSpecified As Boolean

        ''' <summary>
        ''' Status is optional: with statusFieldSpecified False it is left out of the XML, and a 0
        ''' read back then means absent, not a real status.
        ''' </summary>
        Private statusField As Byte

        Private statusFieldSpecified As Boolean

        ''' <summary>
        ''' A Boolean with a Specified partner has three states the caller can see: absent (flag
        ''' False), False and True.
        ''' </summary>
        Private restrictOrderToBrokerField As Boolean

        Private restrictOrderToBrokerFieldSpecified As Boolean

        ''' <summary>
        ''' Optional Long; set PunterReferenceNumberSpecified to True when assigning it, or the
        ''' value is silently dropped on writing.
        ''' </summary>
        Private punterReferenceNumberField As Long

        Private punterReferenceNumberFieldSpecified As Boolean

        ''' <summary>
        ''' These three Booleans have no Specified partner, so each is always written as "true" or
        ''' "false", and a missing attribute reads as False.
        ''' </summary>
        Private cancelOnInRunningField As Boolean

        Private cancelIfSelectionResetField As Boolean

        Private isCurrentlyInRunningField As Boolean

        Private punterCommissionBasisField As Byte

        ''' <summary>
        ''' The commission rates are plain Decimals with no Specified flag, so both are always
        ''' written even when 0.
        ''' </summary>
        Private makeCommissionRateField As Decimal

        Private takeCommissionRateField As Decimal

        ''' <summary>
        ''' Byte caps these counts at 0 to 255; a larger number in the XML makes deserialization
        ''' fail rather than wrap around.
        ''' </summary>
        Private expectedSelectionResetCountField As Byte

        Private expectedWithdrawalSequenceNumberField As Byte

        ''' <summary>
        ''' Fill type and threshold are each optional with their own flag, so one can be present
        ''' without the other.
        ''' </summary>
        Private orderFillTypeField As Byte

        Private orderFillTypeFieldSpecified As Boolean

        Private fillOrKillThresholdField As Decimal

        Private fillOrKillThresholdFieldSpecified As Boolean

        ''' <summary>
        ''' Maps to an element rather than an attribute because it carries a whole object rather
        ''' than a single value.
        ''' </summary>
        Public Property OrderCommissionInformation() As OrderCommissionInformationType
            Get
                ' Returns the stored reference itself with no copy, so a caller that changes the
                ' returned object changes this order too.
                Return Me.orderCommissionInformationField
            End Get
            Set
                ' Stores Nothing as readily as an object; a Nothing here means the element is left
                ' out on the next write.
                Me.orderCommissionInformationField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property Id() As Long
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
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

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property SelectionId() As Long
            Get
                Return Me.selectionIdField
            End Get
            Set
                Me.selectionIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property SequenceNumber() As Long
            Get
                Return Me.sequenceNumberField
            End Get
            Set
                Me.sequenceNumberField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property IssuedAt() As Date
            Get
                Return Me.issuedAtField
            End Get
            Set
                Me.issuedAtField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property Polarity() As Byte
            Get
                Return Me.polarityField
            End Get
            Set
                Me.polarityField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property UnmatchedStake() As Decimal
            Get
                Return Me.unmatchedStakeField
            End Get
            Set
                Me.unmatchedStakeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property RequestedPrice() As Decimal
            Get
                Return Me.requestedPriceField
            End Get
            Set
                Me.requestedPriceField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property MatchedPrice() As Decimal
            Get
                Return Me.matchedPriceField
            End Get
            Set
                Me.matchedPriceField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps the flag itself off the wire, but the serializer still looks it up by
        ''' name, so it must stay exactly MatchedPrice plus Specified or MatchedPrice stops being
        ''' optional.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property MatchedPriceSpecified() As Boolean
            Get
                Return Me.matchedPriceFieldSpecified
            End Get
            Set
                Me.matchedPriceFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property MatchedStake() As Decimal
            Get
                Return Me.matchedStakeField
            End Get
            Set
                Me.matchedStakeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property MatchedStakeSpecified() As Boolean
            Get
                Return Me.matchedStakeFieldSpecified
            End Get
            Set
                Me.matchedStakeFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property TotalForSideMakeStake() As Decimal
            Get
                Return Me.totalForSideMakeStakeField
            End Get
            Set
                Me.totalForSideMakeStakeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property TotalForSideTakeStake() As Decimal
            Get
                Return Me.totalForSideTakeStakeField
            End Get
            Set
                Me.totalForSideTakeStakeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property MatchedAgainstStake() As Decimal
            Get
                Return Me.matchedAgainstStakeField
            End Get
            Set
                Me.matchedAgainstStakeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property MatchedAgainstStakeSpecified() As Boolean
            Get
                Return Me.matchedAgainstStakeFieldSpecified
            End Get
            Set
                Me.matchedAgainstStakeFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Byte here; the selection item below carries its Status as a Short, so values from the
        ''' two types are not interchangeable without a conversion.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property Status() As Byte
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property StatusSpecified() As Boolean
            Get
                Return Me.statusFieldSpecified
            End Get
            Set
                Me.statusFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property RestrictOrderToBroker() As Boolean
            Get
                Return Me.restrictOrderToBrokerField
            End Get
            Set
                Me.restrictOrderToBrokerField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property RestrictOrderToBrokerSpecified() As Boolean
            Get
                Return Me.restrictOrderToBrokerFieldSpecified
            End Get
            Set
                Me.restrictOrderToBrokerFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property PunterReferenceNumber() As Long
            Get
                Return Me.punterReferenceNumberField
            End Get
            Set
                Me.punterReferenceNumberField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property PunterReferenceNumberSpecified() As Boolean
            Get
                Return Me.punterReferenceNumberFieldSpecified
            End Get
            Set
                Me.punterReferenceNumberFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' With no Specified partner, the serializer emits this attribute on every write.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property CancelOnInRunning() As Boolean
            Get
                Return Me.cancelOnInRunningField
            End Get
            Set
                Me.cancelOnInRunningField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property CancelIfSelectionReset() As Boolean
            Get
                Return Me.cancelIfSelectionResetField
            End Get
            Set
                Me.cancelIfSelectionResetField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property IsCurrentlyInRunning() As Boolean
            Get
                Return Me.isCurrentlyInRunningField
            End Get
            Set
                Me.isCurrentlyInRunningField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property PunterCommissionBasis() As Byte
            Get
                Return Me.punterCommissionBasisField
            End Get
            Set
                Me.punterCommissionBasisField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property MakeCommissionRate() As Decimal
            Get
                Return Me.makeCommissionRateField
            End Get
            Set
                Me.makeCommissionRateField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property TakeCommissionRate() As Decimal
            Get
                Return Me.takeCommissionRateField
            End Get
            Set
                Me.takeCommissionRateField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property ExpectedSelectionResetCount() As Byte
            Get
                Return Me.expectedSelectionResetCountField
            End Get
            Set
                Me.expectedSelectionResetCountField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property ExpectedWithdrawalSequenceNumber() As Byte
            Get
                Return Me.expectedWithdrawalSequenceNumberField
            End Get
            Set
                Me.expectedWithdrawalSequenceNumberField = value
            End Set
        End Property

        ''' <summary>
        ''' A raw Byte with no named meaning in this code; it is written only when
        ''' OrderFillTypeSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property OrderFillType() As Byte
            Get
                Return Me.orderFillTypeField
            End Get
            Set
                Me.orderFillTypeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property OrderFillTypeSpecified() As Boolean
            Get
                Return Me.orderFillTypeFieldSpecified
            End Get
            Set
                Me.orderFillTypeFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Written only while FillOrKillThresholdSpecified is True; setting the threshold alone
        ''' leaves it out of the XML.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property FillOrKillThreshold() As Decimal
            Get
                Return Me.fillOrKillThresholdField
            End Get
            Set
                Me.fillOrKillThresholdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property FillOrKillThresholdSpecified() As Boolean
            Get
                Return Me.fillOrKillThresholdFieldSpecified
            End Get
            Set
                Me.fillOrKillThresholdFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds one settlement record as five attributes. None of them has a Specified flag, so the
    ''' date and the three Decimals are always written, and a missing one reads as its type's
    ''' default.
    ''' </summary>
    <System.Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class SettlementInformationType

        Private settledTimeField As Date

        ''' <summary>
        ''' Stored as sent; this class applies no scale or range check to the percentage or to the
        ''' two side factors.
        ''' </summary>
        Private voidPercentageField As Decimal

        Private leftSideFactorField As Decimal

        Private rightSideFactorField As Decimal

        ''' <summary>
        ''' A String reference: while it is Nothing the serializer writes no attribute, and an
        ''' absent attribute leaves it Nothing, so readers must handle Nothing.
        ''' </summary>
        Private settlementResultStringField As String

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property SettledTime() As Date
            Get
                Return Me.settledTimeField
            End Get
            Set
                Me.settledTimeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property VoidPercentage() As Decimal
            Get
                Return Me.voidPercentageField
            End Get
            Set
                Me.voidPercentageField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property LeftSideFactor() As Decimal
            Get
                Return Me.leftSideFactorField
            End Get
            Set
                Me.leftSideFactorField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property RightSideFactor() As Decimal
            Get
                Return Me.rightSideFactorField
            End Get
            Set
                Me.rightSideFactorField = value
            End Set
        End Property

        ''' <summary>
        ''' No Specified flag is needed for a String, because Nothing alone already marks it absent.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property SettlementResultString() As String
            Get
                Return Me.settlementResultStringField
            End Get
            Set
                Me.settlementResultStringField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' One selection's state as attributes, plus zero or more SettlementInformation child elements.
    ''' Apart from CancelOrdersTime, none of its value members is optional, so each is always
    ''' written.
    ''' </summary>
    <System.Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class ListSelectionsChangedSinceResponseItem

        ''' <summary>
        ''' XmlElementAttribute on the array makes each entry a repeated SettlementInformation
        ''' element placed straight under the item, with no wrapping element; a Nothing array writes
        ''' none.
        ''' </summary>
        Private settlementInformationField() As SettlementInformationType

        Private idField As Long

        Private nameField As String

        ''' <summary>
        ''' Integer display order is written as stored; nothing here sorts or renumbers the
        ''' selections.
        ''' </summary>
        Private displayOrderField As Integer

        Private isHiddenField As Boolean

        ''' <summary>
        ''' Status and ResetCount are Shorts, so values outside -32768 to 32767 in the XML make
        ''' deserialization fail.
        ''' </summary>
        Private statusField As Short

        Private resetCountField As Short

        ''' <summary>
        ''' Decimal factor is kept exactly as sent, and no range is enforced here.
        ''' </summary>
        Private withdrawalFactorField As Decimal

        Private marketIdField As Long

        ''' <summary>
        ''' Long sequence number with no Specified flag, so it is always written, and reads 0 when
        ''' absent.
        ''' </summary>
        Private selectionSequenceNumberField As Long

        ''' <summary>
        ''' Optional time: CancelOrdersTime goes out only when cancelOrdersTimeFieldSpecified is
        ''' True, and reading DateTime.MinValue here means the attribute was absent.
        ''' </summary>
        Private cancelOrdersTimeField As Date

        Private cancelOrdersTimeFieldSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute("SettlementInformation")>
        Public Property SettlementInformation() As SettlementInformationType()
            Get
                ' Returns the same array instance, so changing one of its elements changes this
                ' item.
                Return Me.settlementInformationField
            End Get
            Set
                Me.settlementInformationField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property Id() As Long
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property

        ''' <summary>
        ''' A String attribute, omitted while Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property DisplayOrder() As Integer
            Get
                Return Me.displayOrderField
            End Get
            Set
                Me.displayOrderField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property IsHidden() As Boolean
            Get
                Return Me.isHiddenField
            End Get
            Set
                Me.isHiddenField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property Status() As Short
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property ResetCount() As Short
            Get
                Return Me.resetCountField
            End Get
            Set
                Me.resetCountField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property WithdrawalFactor() As Decimal
            Get
                Return Me.withdrawalFactorField
            End Get
            Set
                Me.withdrawalFactorField = value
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

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property SelectionSequenceNumber() As Long
            Get
                Return Me.selectionSequenceNumberField
            End Get
            Set
                Me.selectionSequenceNumberField = value
            End Set
        End Property

        ''' <summary>
        ''' Check CancelOrdersTimeSpecified before using this value, since an absent attribute still
        ''' yields a Date.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property CancelOrdersTime() As Date
            Get
                Return Me.cancelOrdersTimeField
            End Get
            Set
                Me.cancelOrdersTimeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property CancelOrdersTimeSpecified() As Boolean
            Get
                Return Me.cancelOrdersTimeFieldSpecified
            End Get
            Set
                Me.cancelOrdersTimeFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Status block attached to every response through BaseResponse. Code is an Integer attribute
    ''' that is always written; Description, CallId and ExtraInformation are strings left out while
    ''' Nothing. This class does not interpret Code, so no success or failure logic happens here.
    ''' </summary>
    <System.Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class ReturnStatus

        ''' <summary>
        ''' A plain Integer with no Specified flag, so a missing Code attribute reads as 0.
        ''' </summary>
        Private codeField As Integer

        Private descriptionField As String

        Private callIdField As String

        Private extraInformationField As String

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property Code() As Integer
            Get
                Return Me.codeField
            End Get
            Set
                Me.codeField = value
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
        Public Property CallId() As String
            Get
                Return Me.callIdField
            End Get
            Set
                Me.callIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property ExtraInformation() As String
            Get
                Return Me.extraInformationField
            End Get
            Set
                Me.extraInformationField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' MustInherit, so only the derived responses can be created. The XmlInclude list tells
    ''' XmlSerializer about each subclass, so a response held in a BaseResponse-typed reference is
    ''' written with an xsi:type marker and read back as that subclass. A new response class must be
    ''' added to this list, or serializing it through a base reference throws
    ''' InvalidOperationException. BetDaq in the list resolves to this betdaq namespace because
    ''' Visual Basic names are not case-sensitive.
    ''' </summary>
    <System.Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/"), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.ListTaggedValuesResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.GetSPEnabledMarketsInformationResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.ListSelectionTradesResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.GetCurrentSelectionSequenceNumberResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.GetOddsLadderResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.PulseResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.DeregisterHeartbeatResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.ChangeHeartbeatRegistrationResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.RegisterHeartbeatResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.ListBlacklistInformationResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.SuspendAllOrdersResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.UnsuspendOrdersResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.SuspendAllOrdersOnMarketResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.SuspendOrdersResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.UnsuspendFromTradingResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.SuspendFromTradingResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.CancelAllOrdersOnMarketResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.GetPricesResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.ListMarketWithdrawalHistoryResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.GetMarketInformationResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.GetEventSubTreeNoSelectionsResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.GetEventSubTreeWithSelectionsResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.ListTopLevelEventsResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.GetOrderDetailsResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.ListAccountPostingsByIdResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.ListAccountPostingsResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.UpdateOrdersNoReceiptResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.CancelAllOrdersResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.CancelOrdersResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.PlaceOrdersWithReceiptResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.PlaceOrdersNoReceiptResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.ListOrdersChangedSinceResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.ListBootstrapOrdersResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.ListSelectionsChangedSinceResponse)), System.Xml.Serialization.XmlIncludeAttribute(GetType(BetDaq.GetAccountBalancesResponse))>
    Public MustInherit Class BaseResponse

        ''' <summary>
        ''' Neither member has an XmlAttribute mark, so ReturnStatus and Timestamp go out as child
        ''' elements, and XmlSerializer writes them before any members a subclass adds.
        ''' </summary>
        Private returnStatusField As ReturnStatus

        Private timestampField As Date

        ''' <summary>
        ''' The property shares its name with the ReturnStatus type; in the As clause Visual Basic
        ''' reads the name as the type.
        ''' </summary>
        Public Property ReturnStatus() As ReturnStatus
            Get
                Return Me.returnStatusField
            End Get
            Set
                Me.returnStatusField = value
            End Set
        End Property

        ''' <summary>
        ''' No Specified flag, so Timestamp is always written, and reads DateTime.MinValue if the
        ''' element is missing.
        ''' </summary>
        Public Property Timestamp() As Date
            Get
                Return Me.timestampField
            End Get
            Set
                Me.timestampField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Adds one array of tagged values, each written as a repeated TaggedValues element after the
    ''' inherited ReturnStatus and Timestamp.
    ''' </summary>
    <System.Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class ListTaggedValuesResponse
        Inherits BaseResponse

        Private taggedValuesField() As ListTaggedValuesResponseTaggedValue

        ''' <summary>
        ''' With no wrapper element, an empty or Nothing array leaves no trace in the XML beyond the
        ''' inherited members.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("TaggedValues")>
        Public Property TaggedValues() As ListTaggedValuesResponseTaggedValue()
            Get
                Return Me.taggedValuesField
            End Get
            Set
                Me.taggedValuesField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Response whose payload is a list of SPEnabledEvent elements, each naming an event and its
    ''' market type ids.
    ''' </summary>
    <System.Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class GetSPEnabledMarketsInformationResponse
        Inherits BaseResponse

        Private sPEnabledEventField() As GetSPEnabledMarketsInformationResponseSPEnabledEvent

        <System.Xml.Serialization.XmlElementAttribute("SPEnabledEvent")>
        Public Property SPEnabledEvent() As GetSPEnabledMarketsInformationResponseSPEnabledEvent()
            Get
                Return Me.sPEnabledEventField
            End Get
            Set
                Me.sPEnabledEventField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' AnonymousType:=True marks this as a schema type defined inline inside its parent's element
    ''' rather than as a named type, so its XML carries no type name of its own.
    ''' </summary>
    <System.Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class GetSPEnabledMarketsInformationResponseSPEnabledEvent

        ''' <summary>
        ''' Each id is a Byte, so only values 0 to 255 fit.
        ''' </summary>
        Private marketTypeIdsField() As Byte

        Private eventIdField As Long

        ''' <summary>
        ''' XmlArray with XmlArrayItem wraps the ids in a MarketTypeIds element holding one
        ''' MarketTypeId child per entry, unlike the unwrapped arrays elsewhere in this file.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(), System.Xml.Serialization.XmlArrayItemAttribute("MarketTypeId", IsNullable:=False)>
        Public Property MarketTypeIds() As Byte()
            Get
                Return Me.marketTypeIdsField
            End Get
            Set
                Me.marketTypeIdsField = value
            End Set
        End Property

        ''' <summary>
        ''' The lowercase property name is used as the XML attribute name, eventId, and XML names
        ''' are case-sensitive, so changing its case breaks the match with incoming messages.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property eventId() As Long
            Get
                Return Me.eventIdField
            End Get
            Set
                Me.eventIdField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Response whose payload is a list of SelectionTrades elements after the inherited members.
    ''' </summary>
    <System.Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class ListSelectionTradesResponse
        Inherits BaseResponse

        Private selectionTradesField() As ListSelectionTradesResponseItem

        <System.Xml.Serialization.XmlElementAttribute("SelectionTrades")>
        Public Property SelectionTrades() As ListSelectionTradesResponseItem()
            Get
                Return Me.selectionTradesField
            End Get
            Set
                Me.selectionTradesField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Unlike most responses here, its payload is one optional attribute on the response element
    ''' rather than child items.
    ''' </summary>
    <System.Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class GetCurrentSelectionSequenceNumberResponse
        Inherits BaseResponse

        Private selectionSequenceNumberField As Long

        ''' <summary>
        ''' Stays False when the response has no SelectionSequenceNumber attribute; reading
        ''' SelectionSequenceNumber alone then gives 0.
        ''' </summary>
        Private selectionSequenceNumberFieldSpecified As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property SelectionSequenceNumber() As Long
            Get
                Return Me.selectionSequenceNumberField
            End Get
            Set
                Me.selectionSequenceNumberField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property SelectionSequenceNumberSpecified() As Boolean
            Get
                Return Me.selectionSequenceNumberFieldSpecified
            End Get
            Set
                Me.selectionSequenceNumberFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Response whose payload is a list of Ladder elements; their order in the array follows their
    ''' order in the XML.
    ''' </summary>
    <System.Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class GetOddsLadderResponse
        Inherits BaseResponse

        Private ladderField() As GetOddsLadderResponseItem

        <System.Xml.Serialization.XmlElementAttribute("Ladder")>
        Public Property Ladder() As GetOddsLadderResponseItem()
            Get
                Return Me.ladderField
            End Get
            Set
                Me.ladderField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Both values are optional and flagged on their own. For example, a response with
    ''' HeartbeatAction="2" but no PerformedAt reads HeartbeatAction 2 with HeartbeatActionSpecified
    ''' True, and PerformedAtSpecified False with PerformedAt at DateTime.MinValue.
    ''' </summary>
    <System.Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class PulseResponse
        Inherits BaseResponse

        Private performedAtField As Date

        Private performedAtFieldSpecified As Boolean

        ''' <summary>
        ''' Raw Byte; nothing here maps the action number to a meaning.
        ''' </summary>
        Private heartbeatActionField As Byte

        Private heartbeatActionFieldSpecified As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property PerformedAt() As Date
            Get
                Return Me.performedAtField
            End Get
            Set
                Me.performedAtField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property PerformedAtSpecified() As Boolean
            Get
                Return Me.performedAtFieldSpecified
            End Get
            Set
                Me.performedAtFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property HeartbeatAction() As Byte
            Get
                Return Me.heartbeatActionField
            End Get
            Set
                Me.heartbeatActionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property HeartbeatActionSpecified() As Boolean
            Get
                Return Me.heartbeatActionFieldSpecified
            End Get
            Set
                Me.heartbeatActionFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Response whose payload is a list of ApiNamesAndTimes elements, written after ReturnStatus
    ''' and Timestamp.
    ''' </summary>
    <System.Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class ListBlacklistInformationResponse
        Inherits BaseResponse

        Private apiNamesAndTimesField() As ApiTimes

        <System.Xml.Serialization.XmlElementAttribute("ApiNamesAndTimes")>
        Public Property ApiNamesAndTimes() As ApiTimes()
            Get
                Return Me.apiNamesAndTimesField
            End Get
            Set
                Me.apiNamesAndTimesField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The three suspend responses have the same shape, a repeated Orders element of
    ''' SuspendOrdersResponseItem. They stay separate classes because each maps to its own XML type
    ''' name, taken from the class name.
    ''' </summary>
    <System.Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class SuspendAllOrdersResponse
        Inherits BaseResponse

        ''' <summary>
        ''' XmlElementAttribute("Orders") makes each item a repeated Orders element with no wrapper,
        ''' so the element name is singular per item even though the property holds many.
        ''' </summary>
        Private ordersField() As SuspendOrdersResponseItem

        <System.Xml.Serialization.XmlElementAttribute("Orders")>
        Public Property Orders() As SuspendOrdersResponseItem()
            Get
                Return Me.ordersField
            End Get
            Set
                Me.ordersField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Same shape as SuspendAllOrdersResponse, but registered under its own XML type name, so a
    ''' message of one kind never reads back as the other.
    ''' </summary>
    <System.Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class SuspendAllOrdersOnMarketResponse
        Inherits BaseResponse

        Private ordersField() As SuspendOrdersResponseItem

        <System.Xml.Serialization.XmlElementAttribute("Orders")>
        Public Property Orders() As SuspendOrdersResponseItem()
            Get
                Return Me.ordersField
            End Get
            Set
                Me.ordersField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Shares its item type with the two suspend-all responses, so code handling
    ''' SuspendOrdersResponseItem works on the Orders of all three.
    ''' </summary>
    <System.Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class SuspendOrdersResponse
        Inherits BaseResponse

        Private ordersField() As SuspendOrdersResponseItem

        <System.Xml.Serialization.XmlElementAttribute("Orders")>
        Public Property Orders() As SuspendOrdersResponseItem()
            Get
                Return Me.ordersField
            End Get
            Set
                Me.ordersField = value
            End Set
        End Property
    End Class

End Namespace
