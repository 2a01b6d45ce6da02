' Plain data classes that carry exchange market data to and from XML through
' System.Xml.Serialization.XmlSerializer, holding no logic beyond storing values. They nest into
' trees. An EventClassifierType holds child classifiers and MarketType records, each MarketType
' holds SelectionType records, and the priced variants MarketTypeWithPrices and
' SelectionTypeWithPrices carry PricesType arrays and matching statistics. Scalar members map to
' XML attributes and arrays map to repeated child elements. Many value-type members come with a
' matching Boolean "Specified" property. The serializer uses that flag to decide whether to write
' the attribute, and it sets the flag when it reads the attribute. Callers must therefore set or
' check the flag together with the value.
Option Strict Off
Option Explicit On


Namespace betdaq
''' <summary>
''' One selection together with its price arrays and optional matching statistics. Its Id, Name,
''' Status, ResetCount and DeductionFactor attributes are always written. Every member after those
''' is optional and is paired with a Specified flag, so a message can omit any of them
''' independently. Instances are read and written under the XML namespace given in XmlType, so
''' changing that string changes the qualified type name the serializer expects. Serializable
''' affects only runtime serializers and not XmlSerializer, and DebuggerStepThrough makes the
''' debugger step over these accessors.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public Class SelectionTypeWithPrices

    ''' <summary>
    ''' Starts as Nothing and stays Nothing until a setter runs or the serializer fills it. Callers
    ''' iterating it should allow for Nothing.
    ''' </summary>
    Private forSidePricesField() As PricesType

    ''' <summary>
    ''' Same lifetime as forSidePricesField but for the against-side array. The two arrays are
    ''' independent and may differ in length.
    ''' </summary>
    Private againstSidePricesField() As PricesType

    ''' <summary>
    ''' Value-type field with no Specified partner, so its attribute is always emitted; an instance
    ''' that was never assigned writes Id="0".
    ''' </summary>
    Private idField As Long

    Private nameField As String

    ''' <summary>
    ''' A Short, so a status attribute outside -32768..32767 in incoming XML makes deserialization
    ''' fail rather than truncate.
    ''' </summary>
    Private statusField As Short

    Private resetCountField As Short

    ''' <summary>
    ''' Written on every serialization. Decimal attributes go through invariant formatting, so 0.25
    ''' appears as "0.25" whatever the thread culture.
    ''' </summary>
    Private deductionFactorField As Decimal

    ''' <summary>
    ''' From here on, each value field is followed by a Boolean that records whether the value is
    ''' present in the XML. The value field alone cannot tell a real 0 from an absent attribute.
    ''' </summary>
    Private matchedSelectionForStakeField As Decimal

    ''' <summary>
    ''' Read by the MatchedSelectionForStakeSpecified property. A False value suppresses the
    ''' attribute on output even when the stake field holds a non-zero amount.
    ''' </summary>
    Private matchedSelectionForStakeFieldSpecified As Boolean

    Private selectionOpenInterestField As Decimal

    Private selectionOpenInterestFieldSpecified As Boolean

    Private marketWinningsField As Decimal

    Private marketWinningsFieldSpecified As Boolean

    Private marketPositiveWinningsField As Decimal

    Private marketPositiveWinningsFieldSpecified As Boolean

    Private matchedSelectionAgainstStakeField As Decimal

    Private matchedSelectionAgainstStakeFieldSpecified As Boolean

    ''' <summary>
    ''' When the attribute is absent, this keeps the Date default of midnight on 1 January of year
    ''' 1. The paired flag is the only reliable presence test.
    ''' </summary>
    Private lastMatchedOccurredAtField As Date

    Private lastMatchedOccurredAtFieldSpecified As Boolean

    Private lastMatchedPriceField As Decimal

    Private lastMatchedPriceFieldSpecified As Boolean

    Private lastMatchedForSideAmountField As Decimal

    Private lastMatchedForSideAmountFieldSpecified As Boolean

    Private lastMatchedAgainstSideAmountField As Decimal

    Private lastMatchedAgainstSideAmountFieldSpecified As Boolean

    Private matchedForSideAmountAtSamePriceField As Decimal

    Private matchedForSideAmountAtSamePriceFieldSpecified As Boolean

    Private matchedAgainstSideAmountAtSamePriceField As Decimal

    Private matchedAgainstSideAmountAtSamePriceFieldSpecified As Boolean

    Private firstMatchAtSamePriceOccurredAtField As Date

    Private firstMatchAtSamePriceOccurredAtFieldSpecified As Boolean

    ''' <summary>
    ''' Integer count with an optional presence flag in numberOrdersFieldSpecified. Zero orders and
    ''' "not sent" are only distinguishable through that flag.
    ''' </summary>
    Private numberOrdersField As Integer

    Private numberOrdersFieldSpecified As Boolean

    Private numberPuntersField As Integer

    Private numberPuntersFieldSpecified As Boolean

    ''' <summary>
    ''' XmlElement without a wrapper writes each array item as its own ForSidePrices sibling
    ''' element. Reading works the other way round, collecting all such siblings into this array. A
    ''' Nothing array writes no elements.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("ForSidePrices")>  _
    Public Property ForSidePrices() As PricesType()
        Get
            ' Returns the stored array reference itself, so element changes made by a caller are
            ' seen by this object and by anything later serialized from it.
            Return Me.forSidePricesField
        End Get
        Set
            ' Keeps the caller's array reference as given; later edits to that array show through
            ' this property.
            Me.forSidePricesField = value
        End Set
    End Property

    ''' <summary>
    ''' Serialized like ForSidePrices, but under the AgainstSidePrices element name. The two lists
    ''' appear as separate runs of sibling elements.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("AgainstSidePrices")>  _
    Public Property AgainstSidePrices() As PricesType()
        Get
            Return Me.againstSidePricesField
        End Get
        Set
            Me.againstSidePricesField = value
        End Set
    End Property

    ''' <summary>
    ''' Emitted as an XML attribute on the selection element. Because it has no Specified partner,
    ''' it is present in every serialized selection.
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

    ''' <summary>
    ''' A reference-typed attribute, so a Nothing name is simply left out of the XML rather than
    ''' written empty.
    ''' </summary>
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
    Public Property Status() As Short
        Get
            Return Me.statusField
        End Get
        Set
            Me.statusField = value
        End Set
    End Property

    ''' <summary>
    ''' Always-written Short attribute. It shares the numeric range limits of Status.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property ResetCount() As Short
        Get
            Return Me.resetCountField
        End Get
        Set
            Me.resetCountField = value
        End Set
    End Property

    ''' <summary>
    ''' Always-written Decimal attribute. An unset instance emits DeductionFactor="0".
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property DeductionFactor() As Decimal
        Get
            Return Me.deductionFactorField
        End Get
        Set
            Me.deductionFactorField = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this value alone does not emit it. For example, assigning 12.5 while
    ''' MatchedSelectionForStakeSpecified is False writes no attribute. Reading
    ''' MatchedSelectionForStake="12.5" sets the value to 12.5 and the flag to True.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property MatchedSelectionForStake() As Decimal
        Get
            Return Me.matchedSelectionForStakeField
        End Get
        Set
            Me.matchedSelectionForStakeField = value
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps the flag out of the XML. The serializer still recognises the Specified
    ''' suffix and uses it to gate output of MatchedSelectionForStake.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property MatchedSelectionForStakeSpecified() As Boolean
        Get
            Return Me.matchedSelectionForStakeFieldSpecified
        End Get
        Set
            Me.matchedSelectionForStakeFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Optional Decimal attribute. It is written only when SelectionOpenInterestSpecified is True.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property SelectionOpenInterest() As Decimal
        Get
            Return Me.selectionOpenInterestField
        End Get
        Set
            Me.selectionOpenInterestField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property SelectionOpenInterestSpecified() As Boolean
        Get
            Return Me.selectionOpenInterestFieldSpecified
        End Get
        Set
            Me.selectionOpenInterestFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Optional, gated by MarketWinningsSpecified. It is independent of MarketPositiveWinnings, so
    ''' either can be present without the other.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property MarketWinnings() As Decimal
        Get
            Return Me.marketWinningsField
        End Get
        Set
            Me.marketWinningsField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property MarketWinningsSpecified() As Boolean
        Get
            Return Me.marketWinningsFieldSpecified
        End Get
        Set
            Me.marketWinningsFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Optional Decimal. Nothing in this class checks it against MarketWinnings; the two are stored
    ''' as received.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property MarketPositiveWinnings() As Decimal
        Get
            Return Me.marketPositiveWinningsField
        End Get
        Set
            Me.marketPositiveWinningsField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property MarketPositiveWinningsSpecified() As Boolean
        Get
            Return Me.marketPositiveWinningsFieldSpecified
        End Get
        Set
            Me.marketPositiveWinningsFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Counterpart of MatchedSelectionForStake for the against side. It has its own Specified flag,
    ''' so one side can be present while the other is missing.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property MatchedSelectionAgainstStake() As Decimal
        Get
            Return Me.matchedSelectionAgainstStakeField
        End Get
        Set
            Me.matchedSelectionAgainstStakeField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property MatchedSelectionAgainstStakeSpecified() As Boolean
        Get
            Return Me.matchedSelectionAgainstStakeFieldSpecified
        End Get
        Set
            Me.matchedSelectionAgainstStakeFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Serialized as an xs:dateTime attribute when LastMatchedOccurredAtSpecified is True. The
    ''' Date's Kind influences whether an offset or Z is written.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property LastMatchedOccurredAt() As Date
        Get
            Return Me.lastMatchedOccurredAtField
        End Get
        Set
            Me.lastMatchedOccurredAtField = value
        End Set
    End Property

    ''' <summary>
    ''' Must be set to True by code that builds a selection for output; otherwise the last-match
    ''' time is dropped even though the field is filled.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property LastMatchedOccurredAtSpecified() As Boolean
        Get
            Return Me.lastMatchedOccurredAtFieldSpecified
        End Get
        Set
            Me.lastMatchedOccurredAtFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Optional Decimal. Together with the two last-matched amount members below, it describes a
    ''' single latest match, but each of the three has its own independent presence flag.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property LastMatchedPrice() As Decimal
        Get
            Return Me.lastMatchedPriceField
        End Get
        Set
            Me.lastMatchedPriceField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property LastMatchedPriceSpecified() As Boolean
        Get
            Return Me.lastMatchedPriceFieldSpecified
        End Get
        Set
            Me.lastMatchedPriceFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Written only when LastMatchedForSideAmountSpecified is True.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property LastMatchedForSideAmount() As Decimal
        Get
            Return Me.lastMatchedForSideAmountField
        End Get
        Set
            Me.lastMatchedForSideAmountField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property LastMatchedForSideAmountSpecified() As Boolean
        Get
            Return Me.lastMatchedForSideAmountFieldSpecified
        End Get
        Set
            Me.lastMatchedForSideAmountFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Written only when LastMatchedAgainstSideAmountSpecified is True. It is independent of the
    ''' for-side amount.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property LastMatchedAgainstSideAmount() As Decimal
        Get
            Return Me.lastMatchedAgainstSideAmountField
        End Get
        Set
            Me.lastMatchedAgainstSideAmountField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property LastMatchedAgainstSideAmountSpecified() As Boolean
        Get
            Return Me.lastMatchedAgainstSideAmountFieldSpecified
        End Get
        Set
            Me.lastMatchedAgainstSideAmountFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Optional Decimal, gated by MatchedForSideAmountAtSamePriceSpecified.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property MatchedForSideAmountAtSamePrice() As Decimal
        Get
            Return Me.matchedForSideAmountAtSamePriceField
        End Get
        Set
            Me.matchedForSideAmountAtSamePriceField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property MatchedForSideAmountAtSamePriceSpecified() As Boolean
        Get
            Return Me.matchedForSideAmountAtSamePriceFieldSpecified
        End Get
        Set
            Me.matchedForSideAmountAtSamePriceFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Optional Decimal, gated by MatchedAgainstSideAmountAtSamePriceSpecified.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property MatchedAgainstSideAmountAtSamePrice() As Decimal
        Get
            Return Me.matchedAgainstSideAmountAtSamePriceField
        End Get
        Set
            Me.matchedAgainstSideAmountAtSamePriceField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property MatchedAgainstSideAmountAtSamePriceSpecified() As Boolean
        Get
            Return Me.matchedAgainstSideAmountAtSamePriceFieldSpecified
        End Get
        Set
            Me.matchedAgainstSideAmountAtSamePriceFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Optional xs:dateTime attribute. When absent, it reads as the Date default and its Specified
    ''' flag stays False.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property FirstMatchAtSamePriceOccurredAt() As Date
        Get
            Return Me.firstMatchAtSamePriceOccurredAtField
        End Get
        Set
            Me.firstMatchAtSamePriceOccurredAtField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property FirstMatchAtSamePriceOccurredAtSpecified() As Boolean
        Get
            Return Me.firstMatchAtSamePriceOccurredAtFieldSpecified
        End Get
        Set
            Me.firstMatchAtSamePriceOccurredAtFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Optional Integer attribute. Incoming values beyond the Int32 range make deserialization
    ''' fail.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property NumberOrders() As Integer
        Get
            Return Me.numberOrdersField
        End Get
        Set
            Me.numberOrdersField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property NumberOrdersSpecified() As Boolean
        Get
            Return Me.numberOrdersFieldSpecified
        End Get
        Set
            Me.numberOrdersFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Optional Integer attribute, gated by NumberPuntersSpecified.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property NumberPunters() As Integer
        Get
            Return Me.numberPuntersField
        End Get
        Set
            Me.numberPuntersField = value
        End Set
    End Property

    ''' <summary>
    ''' The last presence flag of the class. As with the others, the serializer sets it to True only
    ''' when the NumberPunters attribute was actually read.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property NumberPuntersSpecified() As Boolean
        Get
            Return Me.numberPuntersFieldSpecified
        End Get
        Set
            Me.numberPuntersFieldSpecified = value
        End Set
    End Property
End Class

''' <summary>
''' A market with its priced selections. It carries always-present descriptive attributes plus
''' optional totals, return code and score members, each gated by its own Specified flag.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public Class MarketTypeWithPrices

    ''' <summary>
    ''' Starts as Nothing. It is filled from repeated Selections elements, each parsed as a
    ''' SelectionTypeWithPrices.
    ''' </summary>
    Private selectionsField() As SelectionTypeWithPrices

    Private idField As Long

    Private nameField As String

    ''' <summary>
    ''' Stored as Short and exposed through the Type property. The serializer parses the attribute
    ''' straight into this numeric type.
    ''' </summary>
    Private typeField As Short

    Private isPlayMarketField As Boolean

    Private statusField As Short

    Private numberOfWinningSelectionsField As Short

    ''' <summary>
    ''' Has no presence flag, so a StartTime attribute is always written. An unset market emits the
    ''' Date default value.
    ''' </summary>
    Private startTimeField As Date

    Private withdrawalSequenceNumberField As Short

    Private displayOrderField As Short

    Private isEnabledForMultiplesField As Boolean

    Private isInRunningAllowedField As Boolean

    Private isManagedWhenInRunningField As Boolean

    Private isCurrentlyInRunningField As Boolean

    ''' <summary>
    ''' Always-written Integer attribute; no Specified partner.
    ''' </summary>
    Private inRunningDelaySecondsField As Integer

    ''' <summary>
    ''' The only integer code in this class with a presence flag. A missing attribute leaves 0 with
    ''' returnCodeFieldSpecified False.
    ''' </summary>
    Private returnCodeField As Integer

    Private returnCodeFieldSpecified As Boolean

    Private totalMatchedAmountField As Decimal

    Private totalMatchedAmountFieldSpecified As Boolean

    Private placePayoutField As Decimal

    Private placePayoutFieldSpecified As Boolean

    Private matchedMarketForStakeField As Decimal

    Private matchedMarketForStakeFieldSpecified As Boolean

    Private matchedMarketAgainstStakeField As Decimal

    Private matchedMarketAgainstStakeFieldSpecified As Boolean

    Private homeTeamScoreField As Integer

    Private homeTeamScoreFieldSpecified As Boolean

    Private awayTeamScoreField As Integer

    Private awayTeamScoreFieldSpecified As Boolean

    Private scoreTypeField As Short

    Private scoreTypeFieldSpecified As Boolean

    ''' <summary>
    ''' Each array entry becomes a Selections child element holding the selection's attributes and
    ''' its own price elements.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Selections")>  _
    Public Property Selections() As SelectionTypeWithPrices()
        Get
            ' Returns the live array; replacing an element here replaces it in the market.
            Return Me.selectionsField
        End Get
        Set
            Me.selectionsField = value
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

    ''' <summary>
    ''' Property named Type; this is legal in VB but clashes visually with System.Type. Fully
    ''' qualify System.Type if it is ever needed inside this class.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Type() As Short
        Get
            Return Me.typeField
        End Get
        Set
            Me.typeField = value
        End Set
    End Property

    ''' <summary>
    ''' Required Boolean attribute, written as "true" or "false". It defaults to False when never
    ''' assigned.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property IsPlayMarket() As Boolean
        Get
            Return Me.isPlayMarketField
        End Get
        Set
            Me.isPlayMarketField = value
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
    Public Property NumberOfWinningSelections() As Short
        Get
            Return Me.numberOfWinningSelectionsField
        End Get
        Set
            Me.numberOfWinningSelectionsField = value
        End Set
    End Property

    ''' <summary>
    ''' Always emitted as an xs:dateTime attribute.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property StartTime() As Date
        Get
            Return Me.startTimeField
        End Get
        Set
            Me.startTimeField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property WithdrawalSequenceNumber() As Short
        Get
            Return Me.withdrawalSequenceNumberField
        End Get
        Set
            Me.withdrawalSequenceNumberField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property DisplayOrder() As Short
        Get
            Return Me.displayOrderField
        End Get
        Set
            Me.displayOrderField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property IsEnabledForMultiples() As Boolean
        Get
            Return Me.isEnabledForMultiplesField
        End Get
        Set
            Me.isEnabledForMultiplesField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property IsInRunningAllowed() As Boolean
        Get
            Return Me.isInRunningAllowedField
        End Get
        Set
            Me.isInRunningAllowedField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property IsManagedWhenInRunning() As Boolean
        Get
            Return Me.isManagedWhenInRunningField
        End Get
        Set
            Me.isManagedWhenInRunningField = value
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
    ''' Always-written Integer attribute. Nothing here ties it to IsCurrentlyInRunning or
    ''' IsInRunningAllowed.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property InRunningDelaySeconds() As Integer
        Get
            Return Me.inRunningDelaySecondsField
        End Get
        Set
            Me.inRunningDelaySecondsField = value
        End Set
    End Property

    ''' <summary>
    ''' Optional; emitted only when ReturnCodeSpecified is True.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property ReturnCode() As Integer
        Get
            Return Me.returnCodeField
        End Get
        Set
            Me.returnCodeField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ReturnCodeSpecified() As Boolean
        Get
            Return Me.returnCodeFieldSpecified
        End Get
        Set
            Me.returnCodeFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Optional Decimal, gated by TotalMatchedAmountSpecified.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property TotalMatchedAmount() As Decimal
        Get
            Return Me.totalMatchedAmountField
        End Get
        Set
            Me.totalMatchedAmountField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property TotalMatchedAmountSpecified() As Boolean
        Get
            Return Me.totalMatchedAmountFieldSpecified
        End Get
        Set
            Me.totalMatchedAmountFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Optional here, and also optional in MarketType, where it has the same name and its own flag.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property PlacePayout() As Decimal
        Get
            Return Me.placePayoutField
        End Get
        Set
            Me.placePayoutField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property PlacePayoutSpecified() As Boolean
        Get
            Return Me.placePayoutFieldSpecified
        End Get
        Set
            Me.placePayoutFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Optional Decimal. It is independent of MatchedMarketAgainstStake.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property MatchedMarketForStake() As Decimal
        Get
            Return Me.matchedMarketForStakeField
        End Get
        Set
            Me.matchedMarketForStakeField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property MatchedMarketForStakeSpecified() As Boolean
        Get
            Return Me.matchedMarketForStakeFieldSpecified
        End Get
        Set
            Me.matchedMarketForStakeFieldSpecified = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property MatchedMarketAgainstStake() As Decimal
        Get
            Return Me.matchedMarketAgainstStakeField
        End Get
        Set
            Me.matchedMarketAgainstStakeField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property MatchedMarketAgainstStakeSpecified() As Boolean
        Get
            Return Me.matchedMarketAgainstStakeFieldSpecified
        End Get
        Set
            Me.matchedMarketAgainstStakeFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Home and away scores have separate flags, so a message may carry one score without the
    ''' other. Check each Specified flag before using the value.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property HomeTeamScore() As Integer
        Get
            Return Me.homeTeamScoreField
        End Get
        Set
            Me.homeTeamScoreField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property HomeTeamScoreSpecified() As Boolean
        Get
            Return Me.homeTeamScoreFieldSpecified
        End Get
        Set
            Me.homeTeamScoreFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Optional Integer, gated by AwayTeamScoreSpecified.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property AwayTeamScore() As Integer
        Get
            Return Me.awayTeamScoreField
        End Get
        Set
            Me.awayTeamScoreField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property AwayTeamScoreSpecified() As Boolean
        Get
            Return Me.awayTeamScoreFieldSpecified
        End Get
        Set
            Me.awayTeamScoreFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Optional Short, gated by ScoreTypeSpecified. It is stored as received and not checked
    ''' against the score members.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property ScoreType() As Short
        Get
            Return Me.scoreTypeField
        End Get
        Set
            Me.scoreTypeField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ScoreTypeSpecified() As Boolean
        Get
            Return Me.scoreTypeFieldSpecified
        End Get
        Set
            Me.scoreTypeFieldSpecified = value
        End Set
    End Property
End Class

''' <summary>
''' One withdrawal record. All five members are required attributes with no presence flags, so each
''' is always written and defaults to zero or the Date minimum when unset.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public Class ListMarketWithdrawalHistoryResponseItem

    Private selectionIdField As Long

    Private withdrawalTimeField As Date

    ''' <summary>
    ''' Short, so incoming sequence numbers outside -32768..32767 make deserialization fail.
    ''' </summary>
    Private sequenceNumberField As Short

    ''' <summary>
    ''' Always-written Decimal. It is stored independently of compoundReductionFactorField; no
    ''' relation between them is computed here.
    ''' </summary>
    Private reductionFactorField As Decimal

    Private compoundReductionFactorField As Decimal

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
    Public Property WithdrawalTime() As Date
        Get
            Return Me.withdrawalTimeField
        End Get
        Set
            Me.withdrawalTimeField = value
        End Set
    End Property

    ''' <summary>
    ''' Required Short attribute. MarketType and MarketTypeWithPrices also hold a Short
    ''' WithdrawalSequenceNumber, but nothing here links them.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property SequenceNumber() As Short
        Get
            Return Me.sequenceNumberField
        End Get
        Set
            Me.sequenceNumberField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property ReductionFactor() As Decimal
        Get
            Return Me.reductionFactorField
        End Get
        Set
            Me.reductionFactorField = value
        End Set
    End Property

    ''' <summary>
    ''' Always-written Decimal, read and returned as received.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property CompoundReductionFactor() As Decimal
        Get
            Return Me.compoundReductionFactorField
        End Get
        Set
            Me.compoundReductionFactorField = value
        End Set
    End Property
End Class

''' <summary>
''' A selection without prices or matching statistics. It adds an Integer DisplayOrder, while the
''' market classes use a Short for their DisplayOrder. All six members are required attributes.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public Class SelectionType

    Private idField As Long

    Private nameField As String

    Private statusField As Short

    Private resetCountField As Short

    Private deductionFactorField As Decimal

    ''' <summary>
    ''' Integer, unlike the Short display order of the market and classifier types, so larger values
    ''' parse here.
    ''' </summary>
    Private displayOrderField As Integer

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
    Public Property DeductionFactor() As Decimal
        Get
            Return Me.deductionFactorField
        End Get
        Set
            Me.deductionFactorField = value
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
End Class

''' <summary>
''' Market description without prices. Compared with MarketTypeWithPrices, it adds RaceGrade and an
''' optional EventClassifierId and omits the totals, return code and score members.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public Class MarketType

    ''' <summary>
    ''' Holds SelectionType rather than SelectionTypeWithPrices. The two market types therefore
    ''' cannot share selection arrays without conversion.
    ''' </summary>
    Private selectionsField() As SelectionType

    Private idField As Long

    Private nameField As String

    Private typeField As Short

    Private isPlayMarketField As Boolean

    Private statusField As Short

    Private numberOfWinningSelectionsField As Short

    Private startTimeField As Date

    Private withdrawalSequenceNumberField As Short

    Private displayOrderField As Short

    Private isEnabledForMultiplesField As Boolean

    Private isInRunningAllowedField As Boolean

    ''' <summary>
    ''' A String attribute with no presence flag; Nothing leaves the attribute out.
    ''' </summary>
    Private raceGradeField As String

    Private isManagedWhenInRunningField As Boolean

    Private isCurrentlyInRunningField As Boolean

    Private inRunningDelaySecondsField As Integer

    ''' <summary>
    ''' Optional Long, gated by eventClassifierIdFieldSpecified. With the flag False, the stored 0
    ''' means "not sent".
    ''' </summary>
    Private eventClassifierIdField As Long

    Private eventClassifierIdFieldSpecified As Boolean

    Private placePayoutField As Decimal

    Private placePayoutFieldSpecified As Boolean

    ''' <summary>
    ''' Repeated Selections elements, serialized without a wrapper, just like the priced market.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Selections")>  _
    Public Property Selections() As SelectionType()
        Get
            Return Me.selectionsField
        End Get
        Set
            Me.selectionsField = value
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
    Public Property Type() As Short
        Get
            Return Me.typeField
        End Get
        Set
            Me.typeField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property IsPlayMarket() As Boolean
        Get
            Return Me.isPlayMarketField
        End Get
        Set
            Me.isPlayMarketField = value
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
    Public Property NumberOfWinningSelections() As Short
        Get
            Return Me.numberOfWinningSelectionsField
        End Get
        Set
            Me.numberOfWinningSelectionsField = value
        End Set
    End Property

    ''' <summary>
    ''' Always-written xs:dateTime attribute.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property StartTime() As Date
        Get
            Return Me.startTimeField
        End Get
        Set
            Me.startTimeField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property WithdrawalSequenceNumber() As Short
        Get
            Return Me.withdrawalSequenceNumberField
        End Get
        Set
            Me.withdrawalSequenceNumberField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property DisplayOrder() As Short
        Get
            Return Me.displayOrderField
        End Get
        Set
            Me.displayOrderField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property IsEnabledForMultiples() As Boolean
        Get
            Return Me.isEnabledForMultiplesField
        End Get
        Set
            Me.isEnabledForMultiplesField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property IsInRunningAllowed() As Boolean
        Get
            Return Me.isInRunningAllowedField
        End Get
        Set
            Me.isInRunningAllowedField = value
        End Set
    End Property

    ''' <summary>
    ''' Reference-typed, so it needs no Specified flag; a Nothing value and an absent attribute are
    ''' the same.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property RaceGrade() As String
        Get
            Return Me.raceGradeField
        End Get
        Set
            Me.raceGradeField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property IsManagedWhenInRunning() As Boolean
        Get
            Return Me.isManagedWhenInRunningField
        End Get
        Set
            Me.isManagedWhenInRunningField = value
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

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property InRunningDelaySeconds() As Integer
        Get
            Return Me.inRunningDelaySecondsField
        End Get
        Set
            Me.inRunningDelaySecondsField = value
        End Set
    End Property

    ''' <summary>
    ''' Written only when EventClassifierIdSpecified is True.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property EventClassifierId() As Long
        Get
            Return Me.eventClassifierIdField
        End Get
        Set
            Me.eventClassifierIdField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property EventClassifierIdSpecified() As Boolean
        Get
            Return Me.eventClassifierIdFieldSpecified
        End Get
        Set
            Me.eventClassifierIdFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Optional Decimal, gated by PlacePayoutSpecified.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property PlacePayout() As Decimal
        Get
            Return Me.placePayoutField
        End Get
        Set
            Me.placePayoutField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property PlacePayoutSpecified() As Boolean
        Get
            Return Me.placePayoutFieldSpecified
        End Get
        Set
            Me.placePayoutFieldSpecified = value
        End Set
    End Property
End Class

''' <summary>
''' A recursive classifier tree. Each node may hold child classifiers of its own type as well as
''' markets, and the nesting depth follows the XML exactly.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public Class EventClassifierType

    ''' <summary>
    ''' Self-referencing array. The serializer builds one EventClassifierType per nested
    ''' EventClassifiers element, however deep.
    ''' </summary>
    Private eventClassifiersField() As EventClassifierType

    ''' <summary>
    ''' Markets attached directly to this node; markets of child nodes live in those children's own
    ''' arrays.
    ''' </summary>
    Private marketsField() As MarketType

    Private idField As Long

    Private nameField As String

    Private displayOrderField As Short

    Private isEnabledForMultiplesField As Boolean

    ''' <summary>
    ''' Optional Long, so a node can be sent without a parent id. With parentIdFieldSpecified False,
    ''' the 0 here carries no meaning.
    ''' </summary>
    Private parentIdField As Long

    Private parentIdFieldSpecified As Boolean

    ''' <summary>
    ''' Children appear as repeated EventClassifiers elements inside this node's element, and each
    ''' of them can contain further levels.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("EventClassifiers")>  _
    Public Property EventClassifiers() As EventClassifierType()
        Get
            ' Returns the live child array, so walking the tree through this property does not
            ' copy nodes.
            Return Me.eventClassifiersField
        End Get
        Set
            Me.eventClassifiersField = value
        End Set
    End Property

    ''' <summary>
    ''' Repeated Markets child elements, each parsed as a MarketType.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Markets")>  _
    Public Property Markets() As MarketType()
        Get
            Return Me.marketsField
        End Get
        Set
            Me.marketsField = value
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
    Public Property DisplayOrder() As Short
        Get
            Return Me.displayOrderField
        End Get
        Set
            Me.displayOrderField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property IsEnabledForMultiples() As Boolean
        Get
            Return Me.isEnabledForMultiplesField
        End Get
        Set
            Me.isEnabledForMultiplesField = value
        End Set
    End Property

    ''' <summary>
    ''' Written only when ParentIdSpecified is True.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property ParentId() As Long
        Get
            Return Me.parentIdField
        End Get
        Set
            Me.parentIdField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ParentIdSpecified() As Boolean
        Get
            Return Me.parentIdFieldSpecified
        End Get
        Set
            Me.parentIdFieldSpecified = value
        End Set
    End Property
End Class

''' <summary>
''' Two always-written Decimal attributes. An unset instance serializes both as 0.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public Class CommissionInformationType

    ''' <summary>
    ''' Stored as received; nothing here derives it from orderCommissionField or checks it against
    ''' that field.
    ''' </summary>
    Private grossSettlementAmountField As Decimal

    Private orderCommissionField As Decimal

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property GrossSettlementAmount() As Decimal
        Get
            Return Me.grossSettlementAmountField
        End Get
        Set
            Me.grossSettlementAmountField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property OrderCommission() As Decimal
        Get
            Return Me.orderCommissionField
        End Get
        Set
            Me.orderCommissionField = value
        End Set
    End Property
End Class

''' <summary>
''' Match details in which every member is optional and paired with a Specified flag. A completely
''' unset instance therefore serializes with no attributes at all.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public Class MatchedOrderInformationType

    Private matchedStakeField As Decimal

    Private matchedStakeFieldSpecified As Boolean

    Private matchedAgainstStakeField As Decimal

    Private matchedAgainstStakeFieldSpecified As Boolean

    Private priceMatchedField As Decimal

    Private priceMatchedFieldSpecified As Boolean

    ''' <summary>
    ''' Optional Long, gated by matchedOrderIDFieldSpecified. Zero with the flag False means the id
    ''' was not sent.
    ''' </summary>
    Private matchedOrderIDField As Long

    Private matchedOrderIDFieldSpecified As Boolean

    ''' <summary>
    ''' Optional Boolean. False is both the default and a real value, so only wasMakeFieldSpecified
    ''' shows whether the message carried it.
    ''' </summary>
    Private wasMakeField As Boolean

    Private wasMakeFieldSpecified As Boolean

    ''' <summary>
    ''' Written only when MatchedStakeSpecified is True.
    ''' </summary>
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

    ''' <summary>
    ''' Optional Decimal, gated by PriceMatchedSpecified, and independent of both stake members.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property PriceMatched() As Decimal
        Get
            Return Me.priceMatchedField
        End Get
        Set
            Me.priceMatchedField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property PriceMatchedSpecified() As Boolean
        Get
            Return Me.priceMatchedFieldSpecified
        End Get
        Set
            Me.priceMatchedFieldSpecified = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property MatchedOrderID() As Long
        Get
            Return Me.matchedOrderIDField
        End Get
        Set
            Me.matchedOrderIDField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property MatchedOrderIDSpecified() As Boolean
        Get
            Return Me.matchedOrderIDFieldSpecified
        End Get
        Set
            Me.matchedOrderIDFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Written as "true" or "false" only when WasMakeSpecified is True.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property WasMake() As Boolean
        Get
            Return Me.wasMakeField
        End Get
        Set
            Me.wasMakeField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property WasMakeSpecified() As Boolean
        Get
            Return Me.wasMakeFieldSpecified
        End Get
        Set
            Me.wasMakeFieldSpecified = value
        End Set
    End Property
End Class

End Namespace
