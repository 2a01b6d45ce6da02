' Maps the XML of an exchange's external API onto .NET objects for
' System.Xml.Serialization.XmlSerializer. The classes cover an order record, selection-change
' items with their settlement details, a status block, and a set of response classes derived from
' BaseResponse. Each class is a plain set of private fields behind pass-through properties, so all
' behavior comes from the serialization attributes. XmlAttribute members become XML attributes,
' while unmarked members and XmlElement arrays become child elements. Boolean partners ending in
' Specified decide whether optional value-type attributes appear. BaseResponse lists its derived
' types with XmlInclude so that one serializer built for the base type can read or write any of
' them; nothing here validates values beyond the ranges of the .NET types chosen.
Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace valrenia
    
''' <summary>
''' Holds one order as attributes plus a nested commission element. Optional attributes follow the
''' XmlSerializer convention of a Boolean partner named with a Specified suffix. Members with no
''' partner, such as Id, UnmatchedStake or CancelOnInRunning, are written on every serialization, as
''' 0 or false if never set. XmlSerializer creates instances through the implicit parameterless
''' constructor, so any constructor with parameters must be accompanied by a parameterless one.
''' SerializableAttribute also exposes the private fields to field-based serializers, where the
''' field names rather than the property names matter.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public Class Order
    
    ''' <summary>
    ''' No XML attribute marker is declared, so this is a child element named
    ''' OrderCommissionInformation. When the reference is Nothing the element is left out, and when
    ''' the element is absent on input the property stays Nothing, so callers should check it before
    ''' use.
    ''' </summary>
    Private orderCommissionInformationField As OrderCommissionInformationType
    
    Private idField As Long
    
    Private marketIdField As Long
    
    Private selectionIdField As Long
    
    Private sequenceNumberField As Long
    
    ''' <summary>
    ''' Written and read as xs:dateTime text through XmlConvert. The Kind of the Date affects
    ''' whether an offset or a trailing Z is emitted, so a Local value and a Utc value for the same
    ''' instant produce different text.
    ''' </summary>
    Private issuedAtField As Date
    
    ''' <summary>
    ''' Byte, so only 0 to 255 fit, and an incoming attribute outside that range makes
    ''' deserialization fail. There is no Specified partner, so 0 is written when unset and cannot
    ''' be told apart from an explicit 0.
    ''' </summary>
    Private polarityField As Byte
    
    Private unmatchedStakeField As Decimal
    
    Private requestedPriceField As Decimal
    
    ''' <summary>
    ''' MatchedPrice is only emitted when MatchedPriceSpecified is True. Example: MatchedPrice = 3.5
    ''' with the flag False writes no MatchedPrice attribute at all. Reading MatchedPrice="3.5" sets
    ''' the value to 3.5 and the flag to True, while reading an element without it leaves 0 and
    ''' False.
    ''' </summary>
    Private matchedPriceField As Decimal
    
    ''' <summary>
    ''' The flag and the value are separate fields, so assigning MatchedPrice does not raise this
    ''' flag; code building an Order for output must set both, in either order.
    ''' </summary>
    Private matchedPriceFieldSpecified As Boolean
    
    Private matchedStakeField As Decimal
    
    Private matchedStakeFieldSpecified As Boolean
    
    ''' <summary>
    ''' Both totals lack a Specified partner and are always written, formatted with the invariant
    ''' culture that XmlConvert uses for Decimal. For example, 12.5 appears as 12.5 and never with a
    ''' comma, whatever the machine's regional settings.
    ''' </summary>
    Private totalForSideMakeStakeField As Decimal
    
    Private totalForSideTakeStakeField As Decimal
    
    Private matchedAgainstStakeField As Decimal
    
    Private matchedAgainstStakeFieldSpecified As Boolean
    
    ''' <summary>
    ''' Status is a Byte code paired with StatusSpecified. After reading, a False flag means the
    ''' attribute was absent and the 0 in Status carries no meaning. No code values are interpreted
    ''' by these types.
    ''' </summary>
    Private statusField As Byte
    
    Private statusFieldSpecified As Boolean
    
    ''' <summary>
    ''' Booleans travel as the xs:boolean text true or false. With RestrictOrderToBrokerSpecified
    ''' False the attribute is omitted entirely, which differs from sending false.
    ''' </summary>
    Private restrictOrderToBrokerField As Boolean
    
    Private restrictOrderToBrokerFieldSpecified As Boolean
    
    ''' <summary>
    ''' PunterReferenceNumber is a Long under the same Specified rule, so a reference of 0 is only
    ''' sent when the flag is set.
    ''' </summary>
    Private punterReferenceNumberField As Long
    
    Private punterReferenceNumberFieldSpecified As Boolean
    
    ''' <summary>
    ''' CancelOnInRunning, CancelIfSelectionReset and IsCurrentlyInRunning have no Specified
    ''' partner, so each is written on every serialization and becomes false when missing from
    ''' input.
    ''' </summary>
    Private cancelOnInRunningField As Boolean
    
    Private cancelIfSelectionResetField As Boolean
    
    Private isCurrentlyInRunningField As Boolean
    
    Private punterCommissionBasisField As Byte
    
    ''' <summary>
    ''' Commission rates are plain Decimal values kept exactly as received. Nothing here scales or
    ''' checks them, so any conversion between fraction and percent is left to the caller.
    ''' </summary>
    Private makeCommissionRateField As Decimal
    
    Private takeCommissionRateField As Decimal
    
    ''' <summary>
    ''' These two counters are Byte, unlike the Short ResetCount on
    ''' ListSelectionsChangedSinceResponseItem. Copying a ResetCount of 300 into
    ''' ExpectedSelectionResetCount needs an explicit CByte under Option Strict, and that conversion
    ''' throws an OverflowException for 300.
    ''' </summary>
    Private expectedSelectionResetCountField As Byte
    
    Private expectedWithdrawalSequenceNumberField As Byte
    
    Private orderFillTypeField As Byte
    
    Private orderFillTypeFieldSpecified As Boolean
    
    ''' <summary>
    ''' FillOrKillThreshold is only emitted when FillOrKillThresholdSpecified is True, like
    ''' OrderFillType above it. The two flags are independent, so either attribute can be sent
    ''' without the other.
    ''' </summary>
    Private fillOrKillThresholdField As Decimal
    
    Private fillOrKillThresholdFieldSpecified As Boolean
    
    Public Property OrderCommissionInformation() As OrderCommissionInformationType
        Get
            Return Me.orderCommissionInformationField
        End Get
        Set
            Me.orderCommissionInformationField = value
        End Set
    End Property
    
    ''' <summary>
    ''' XmlAttribute is given no name, so the attribute name is the property name, Id. Renaming this
    ''' or any similar property changes the XML it reads and writes.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Id() As Long
        Get
            Return Me.idField
        End Get
        Set
            Me.idField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property MarketId() As Long
        Get
            Return Me.marketIdField
        End Get
        Set
            Me.marketIdField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property SelectionId() As Long
        Get
            Return Me.selectionIdField
        End Get
        Set
            Me.selectionIdField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property SequenceNumber() As Long
        Get
            Return Me.sequenceNumberField
        End Get
        Set
            Me.sequenceNumberField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property IssuedAt() As Date
        Get
            Return Me.issuedAtField
        End Get
        Set
            Me.issuedAtField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Polarity() As Byte
        Get
            Return Me.polarityField
        End Get
        Set
            Me.polarityField = value
        End Set
    End Property
    
    ''' <summary>
    ''' UnmatchedStake and RequestedPrice have no Specified partner, so an Order built for output
    ''' always states both, as 0 if never assigned.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property UnmatchedStake() As Decimal
        Get
            Return Me.unmatchedStakeField
        End Get
        Set
            Me.unmatchedStakeField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property RequestedPrice() As Decimal
        Get
            Return Me.requestedPriceField
        End Get
        Set
            Me.requestedPriceField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property MatchedPrice() As Decimal
        Get
            Return Me.matchedPriceField
        End Get
        Set
            Me.matchedPriceField = value
        End Set
    End Property
    
    ''' <summary>
    ''' XmlIgnore keeps the flag itself out of the XML. XmlSerializer pairs it with its value purely
    ''' by the name MatchedPrice plus Specified, so renaming either member breaks the pairing and
    ''' the value is then written every time.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property MatchedPriceSpecified() As Boolean
        Get
            Return Me.matchedPriceFieldSpecified
        End Get
        Set
            Me.matchedPriceFieldSpecified = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property MatchedStake() As Decimal
        Get
            Return Me.matchedStakeField
        End Get
        Set
            Me.matchedStakeField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property MatchedStakeSpecified() As Boolean
        Get
            Return Me.matchedStakeFieldSpecified
        End Get
        Set
            Me.matchedStakeFieldSpecified = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property TotalForSideMakeStake() As Decimal
        Get
            Return Me.totalForSideMakeStakeField
        End Get
        Set
            Me.totalForSideMakeStakeField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property TotalForSideTakeStake() As Decimal
        Get
            Return Me.totalForSideTakeStakeField
        End Get
        Set
            Me.totalForSideTakeStakeField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property MatchedAgainstStake() As Decimal
        Get
            Return Me.matchedAgainstStakeField
        End Get
        Set
            Me.matchedAgainstStakeField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property MatchedAgainstStakeSpecified() As Boolean
        Get
            Return Me.matchedAgainstStakeFieldSpecified
        End Get
        Set
            Me.matchedAgainstStakeFieldSpecified = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Status() As Byte
        Get
            Return Me.statusField
        End Get
        Set
            Me.statusField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property StatusSpecified() As Boolean
        Get
            Return Me.statusFieldSpecified
        End Get
        Set
            Me.statusFieldSpecified = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property RestrictOrderToBroker() As Boolean
        Get
            Return Me.restrictOrderToBrokerField
        End Get
        Set
            Me.restrictOrderToBrokerField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property RestrictOrderToBrokerSpecified() As Boolean
        Get
            Return Me.restrictOrderToBrokerFieldSpecified
        End Get
        Set
            Me.restrictOrderToBrokerFieldSpecified = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property PunterReferenceNumber() As Long
        Get
            Return Me.punterReferenceNumberField
        End Get
        Set
            Me.punterReferenceNumberField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property PunterReferenceNumberSpecified() As Boolean
        Get
            Return Me.punterReferenceNumberFieldSpecified
        End Get
        Set
            Me.punterReferenceNumberFieldSpecified = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property CancelOnInRunning() As Boolean
        Get
            Return Me.cancelOnInRunningField
        End Get
        Set
            Me.cancelOnInRunningField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property CancelIfSelectionReset() As Boolean
        Get
            Return Me.cancelIfSelectionResetField
        End Get
        Set
            Me.cancelIfSelectionResetField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property IsCurrentlyInRunning() As Boolean
        Get
            Return Me.isCurrentlyInRunningField
        End Get
        Set
            Me.isCurrentlyInRunningField = value
        End Set
    End Property
    
    ''' <summary>
    ''' PunterCommissionBasis is a Byte code with no Specified partner, so it is always written;
    ''' like Polarity, its values are only stored and never checked.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property PunterCommissionBasis() As Byte
        Get
            Return Me.punterCommissionBasisField
        End Get
        Set
            Me.punterCommissionBasisField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property MakeCommissionRate() As Decimal
        Get
            Return Me.makeCommissionRateField
        End Get
        Set
            Me.makeCommissionRateField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property TakeCommissionRate() As Decimal
        Get
            Return Me.takeCommissionRateField
        End Get
        Set
            Me.takeCommissionRateField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property ExpectedSelectionResetCount() As Byte
        Get
            Return Me.expectedSelectionResetCountField
        End Get
        Set
            Me.expectedSelectionResetCountField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property ExpectedWithdrawalSequenceNumber() As Byte
        Get
            Return Me.expectedWithdrawalSequenceNumberField
        End Get
        Set
            Me.expectedWithdrawalSequenceNumberField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property OrderFillType() As Byte
        Get
            Return Me.orderFillTypeField
        End Get
        Set
            Me.orderFillTypeField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property OrderFillTypeSpecified() As Boolean
        Get
            Return Me.orderFillTypeFieldSpecified
        End Get
        Set
            Me.orderFillTypeFieldSpecified = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property FillOrKillThreshold() As Decimal
        Get
            Return Me.fillOrKillThresholdField
        End Get
        Set
            Me.fillOrKillThresholdField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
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
''' Describes how a selection was settled: the settlement time, the share voided, two side factors
''' and a result string. All five members are attributes. The Date and Decimal members have no
''' Specified partner and are always written, while the string attribute is left out when Nothing.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public Class SettlementInformationType
    
    ''' <summary>
    ''' When unset, SettledTime is Date.MinValue and is still written, so a reader cannot tell an
    ''' entry that was never filled in from one that actually carries that date.
    ''' </summary>
    Private settledTimeField As Date
    
    ''' <summary>
    ''' VoidPercentage and the two side factors pass through unchanged with no range enforced, so a
    ''' caller using them as multipliers must apply its own bounds.
    ''' </summary>
    Private voidPercentageField As Decimal
    
    Private leftSideFactorField As Decimal
    
    Private rightSideFactorField As Decimal
    
    ''' <summary>
    ''' SettlementResultString is Nothing when the attribute is absent on input, so formatting or
    ''' comparing it needs a null check.
    ''' </summary>
    Private settlementResultStringField As String
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property SettledTime() As Date
        Get
            Return Me.settledTimeField
        End Get
        Set
            Me.settledTimeField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property VoidPercentage() As Decimal
        Get
            Return Me.voidPercentageField
        End Get
        Set
            Me.voidPercentageField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property LeftSideFactor() As Decimal
        Get
            Return Me.leftSideFactorField
        End Get
        Set
            Me.leftSideFactorField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property RightSideFactor() As Decimal
        Get
            Return Me.rightSideFactorField
        End Get
        Set
            Me.rightSideFactorField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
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
''' One selection as returned by a changed-since query. It holds identity, display and status
''' attributes, a sequence number, an optional cancel time, and zero or more nested
''' SettlementInformation elements.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public Class ListSelectionsChangedSinceResponseItem
    
    ''' <summary>
    ''' Array of settlement entries. When the source has no SettlementInformation elements the field
    ''' is Nothing rather than an empty array, so loops over it need a null check.
    ''' </summary>
    Private settlementInformationField() As SettlementInformationType
    
    Private idField As Long
    
    Private nameField As String
    
    Private displayOrderField As Integer
    
    Private isHiddenField As Boolean
    
    ''' <summary>
    ''' Status here is Short, wider than the Byte Status on Order, so codes up to 32767 fit. Copying
    ''' one into an Order needs an explicit narrowing conversion under Option Strict.
    ''' </summary>
    Private statusField As Short
    
    Private resetCountField As Short
    
    ''' <summary>
    ''' WithdrawalFactor has no Specified partner, so it is always written and reads back as 0 when
    ''' absent.
    ''' </summary>
    Private withdrawalFactorField As Decimal
    
    Private marketIdField As Long
    
    ''' <summary>
    ''' Stored as a Long, the same type as the number in GetCurrentSelectionSequenceNumberResponse,
    ''' so the two can be compared directly without conversion.
    ''' </summary>
    Private selectionSequenceNumberField As Long
    
    Private cancelOrdersTimeField As Date
    
    ''' <summary>
    ''' With this flag False, the CancelOrdersTime attribute is omitted on output. On input, a False
    ''' flag means the Date left in CancelOrdersTime is only the default and should be ignored.
    ''' </summary>
    Private cancelOrdersTimeFieldSpecified As Boolean
    
    ''' <summary>
    ''' XmlElement with an explicit name flattens the array: each entry becomes its own
    ''' SettlementInformation child of the item, with no wrapper element around the group.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("SettlementInformation")>  _
    Public Property SettlementInformation() As SettlementInformationType()
        Get
            Return Me.settlementInformationField
        End Get
        Set
            Me.settlementInformationField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Id() As Long
        Get
            Return Me.idField
        End Get
        Set
            Me.idField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Name() As String
        Get
            Return Me.nameField
        End Get
        Set
            Me.nameField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property DisplayOrder() As Integer
        Get
            Return Me.displayOrderField
        End Get
        Set
            Me.displayOrderField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property IsHidden() As Boolean
        Get
            Return Me.isHiddenField
        End Get
        Set
            Me.isHiddenField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Status() As Short
        Get
            Return Me.statusField
        End Get
        Set
            Me.statusField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property ResetCount() As Short
        Get
            Return Me.resetCountField
        End Get
        Set
            Me.resetCountField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property WithdrawalFactor() As Decimal
        Get
            Return Me.withdrawalFactorField
        End Get
        Set
            Me.withdrawalFactorField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property MarketId() As Long
        Get
            Return Me.marketIdField
        End Get
        Set
            Me.marketIdField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property SelectionSequenceNumber() As Long
        Get
            Return Me.selectionSequenceNumberField
        End Get
        Set
            Me.selectionSequenceNumberField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property CancelOrdersTime() As Date
        Get
            Return Me.cancelOrdersTimeField
        End Get
        Set
            Me.cancelOrdersTimeField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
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
''' Status block held by each BaseResponse: a numeric code plus three text attributes. The strings
''' are dropped when Nothing, but Code has no Specified partner, so a code of 0 is written whenever
''' a ReturnStatus is present.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public Class ReturnStatus
    
    Private codeField As Integer
    
    Private descriptionField As String
    
    ''' <summary>
    ''' CallId and ExtraInformation are kept as raw strings. An absent attribute leaves them
    ''' Nothing, so code that logs or formats them should allow for that.
    ''' </summary>
    Private callIdField As String
    
    Private extraInformationField As String
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Code() As Integer
        Get
            Return Me.codeField
        End Get
        Set
            Me.codeField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Description() As String
        Get
            Return Me.descriptionField
        End Get
        Set
            Me.descriptionField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property CallId() As String
        Get
            Return Me.callIdField
        End Get
        Set
            Me.callIdField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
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
''' Abstract root for the responses. Each XmlInclude registers one derived type with any
''' XmlSerializer created for BaseResponse, letting it write xsi:type and pick the concrete class
''' when reading. A new response class must be added to this list or serializing it through a
''' base-typed serializer fails. MustInherit ensures every instance is one of the derived classes.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(ListTaggedValuesResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(GetSPEnabledMarketsInformationResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(ListSelectionTradesResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(GetCurrentSelectionSequenceNumberResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(GetOddsLadderResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(PulseResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(DeregisterHeartbeatResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(ChangeHeartbeatRegistrationResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(RegisterHeartbeatResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(ListBlacklistInformationResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(SuspendAllOrdersResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(UnsuspendOrdersResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(SuspendAllOrdersOnMarketResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(SuspendOrdersResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(UnsuspendFromTradingResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(SuspendFromTradingResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CancelAllOrdersOnMarketResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(GetPricesResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(ListMarketWithdrawalHistoryResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(GetMarketInformationResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(GetEventSubTreeNoSelectionsResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(GetEventSubTreeWithSelectionsResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(ListTopLevelEventsResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(GetOrderDetailsResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(ListAccountPostingsByIdResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(ListAccountPostingsResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(UpdateOrdersNoReceiptResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CancelAllOrdersResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CancelOrdersResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(PlaceOrdersWithReceiptResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(PlaceOrdersNoReceiptResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(ListOrdersChangedSinceResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(ListBootstrapOrdersResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(ListSelectionsChangedSinceResponse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(GetAccountBalancesResponse)),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public MustInherit Class BaseResponse
    
    ''' <summary>
    ''' ReturnStatus has no attribute marker, so it is a child element. When it is missing from
    ''' input the property is Nothing, so check it before reading Code.
    ''' </summary>
    Private returnStatusField As ReturnStatus
    
    ''' <summary>
    ''' Timestamp is a child element of type Date with no Specified partner. It is written on every
    ''' serialization and reads back as the default Date when missing.
    ''' </summary>
    Private timestampField As Date
    
    Public Property ReturnStatus() As ReturnStatus
        Get
            Return Me.returnStatusField
        End Get
        Set
            Me.returnStatusField = value
        End Set
    End Property
    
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
''' Response carrying ListTaggedValuesResponseTaggedValue entries, each written as a repeated
''' TaggedValues element directly under the response.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public Class ListTaggedValuesResponse
    Inherits BaseResponse

    Private taggedValuesField() As ListTaggedValuesResponseTaggedValue

    ''' <summary>
    ''' A response with no TaggedValues elements deserializes with this property as Nothing, not as
    ''' an empty array.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("TaggedValues")>  _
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
''' Response listing events, each with a set of market type ids. Each SPEnabledEvent element maps to
''' the nested type below, and a response with none leaves the array Nothing.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public Class GetSPEnabledMarketsInformationResponse
    Inherits BaseResponse

    Private sPEnabledEventField() As GetSPEnabledMarketsInformationResponseSPEnabledEvent

    <System.Xml.Serialization.XmlElementAttribute("SPEnabledEvent")>  _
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
    ''' AnonymousType marks this class as the inline content type of the SPEnabledEvent element
    ''' rather than a named schema type. It is reached through that element only.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class GetSPEnabledMarketsInformationResponseSPEnabledEvent
        
        ''' <summary>
        ''' Market type ids are Byte values, so each must lie within 0 to 255 to be read
        ''' successfully.
        ''' </summary>
        Private marketTypeIdsField() As Byte
        
        Private eventIdField As Long
        
    ''' <summary>
    ''' The attributes declare a MarketTypeIds wrapper holding MarketTypeId items, and IsNullable
    ''' False disallows nil entries within it.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayAttribute(),  _
     System.Xml.Serialization.XmlArrayItemAttribute("MarketTypeId", IsNullable:=false)>  _
        Public Property MarketTypeIds() As Byte()
            Get
                Return Me.marketTypeIdsField
            End Get
            Set
                Me.marketTypeIdsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The property name is the lower-case eventId, and the attribute takes that name verbatim.
        ''' XML names are case-sensitive, so the document must use eventId with exactly that casing.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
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
''' Response whose trades arrive as repeated SelectionTrades elements of type
''' ListSelectionTradesResponseItem, with no wrapper element.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public Class ListSelectionTradesResponse
    Inherits BaseResponse

    Private selectionTradesField() As ListSelectionTradesResponseItem

    <System.Xml.Serialization.XmlElementAttribute("SelectionTrades")>  _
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
''' Response holding a single sequence number as an attribute, made optional through
''' SelectionSequenceNumberSpecified.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public Class GetCurrentSelectionSequenceNumberResponse
    Inherits BaseResponse

    Private selectionSequenceNumberField As Long

    ''' <summary>
    ''' When this flag is False after reading, the response carried no number, and the 0 left in
    ''' SelectionSequenceNumber must not be treated as a real sequence value.
    ''' </summary>
    Private selectionSequenceNumberFieldSpecified As Boolean

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property SelectionSequenceNumber() As Long
        Get
            Return Me.selectionSequenceNumberField
        End Get
        Set
            Me.selectionSequenceNumberField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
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
''' Response whose odds ladder entries arrive as repeated Ladder elements. The array keeps the
''' entries in the order they appear in the document.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public Class GetOddsLadderResponse
    Inherits BaseResponse

    Private ladderField() As GetOddsLadderResponseItem

    <System.Xml.Serialization.XmlElementAttribute("Ladder")>  _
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
''' Response with two optional attributes, PerformedAt and HeartbeatAction. Each is guarded by its
''' own Specified flag, so either one may be present without the other.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public Class PulseResponse
    Inherits BaseResponse

    Private performedAtField As Date

    Private performedAtFieldSpecified As Boolean

    ''' <summary>
    ''' HeartbeatAction is a Byte code; these types store it without interpreting any of its values.
    ''' </summary>
    Private heartbeatActionField As Byte

    Private heartbeatActionFieldSpecified As Boolean

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property PerformedAt() As Date
        Get
            Return Me.performedAtField
        End Get
        Set
            Me.performedAtField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property PerformedAtSpecified() As Boolean
        Get
            Return Me.performedAtFieldSpecified
        End Get
        Set
            Me.performedAtFieldSpecified = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property HeartbeatAction() As Byte
        Get
            Return Me.heartbeatActionField
        End Get
        Set
            Me.heartbeatActionField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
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
''' Response whose ApiTimes entries arrive as repeated ApiNamesAndTimes elements. When there are
''' none, the array is left as Nothing.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public Class ListBlacklistInformationResponse
    Inherits BaseResponse

    Private apiNamesAndTimesField() As ApiTimes

    <System.Xml.Serialization.XmlElementAttribute("ApiNamesAndTimes")>  _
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
''' SuspendAllOrdersResponse, SuspendAllOrdersOnMarketResponse and SuspendOrdersResponse share one
''' shape: an Orders array of SuspendOrdersResponseItem. They are still distinct classes, so the
''' root type or xsi:type decides which one a document becomes, and code handling all three must
''' test for each.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public Class SuspendAllOrdersResponse
    Inherits BaseResponse

    Private ordersField() As SuspendOrdersResponseItem

    <System.Xml.Serialization.XmlElementAttribute("Orders")>  _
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
''' Same Orders layout as SuspendAllOrdersResponse, but declared separately, so a change to one
''' class does not carry over to the others.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public Class SuspendAllOrdersOnMarketResponse
    Inherits BaseResponse

    Private ordersField() As SuspendOrdersResponseItem

    <System.Xml.Serialization.XmlElementAttribute("Orders")>  _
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
''' Third class with the Orders layout. As in the other two, an absent Orders element leaves the
''' array Nothing.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public Class SuspendOrdersResponse
    Inherits BaseResponse

    Private ordersField() As SuspendOrdersResponseItem

    <System.Xml.Serialization.XmlElementAttribute("Orders")>  _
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
