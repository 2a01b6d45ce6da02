' Data shapes for reading and writing an exchange API's XML messages through
' System.Xml.Serialization.XmlSerializer. Each class is a plain holder of private fields behind
' get/set properties, with no logic of its own. Two market trees appear. In one,
' MarketTypeWithPrices holds SelectionTypeWithPrices, each carrying for-side and against-side
' PricesType arrays. In the other, EventClassifierType nests further EventClassifierType nodes and
' MarketType entries, which hold SelectionType. Scalars travel as XML attributes and collections
' as repeated child elements, and optional value-type attributes use the serializer's paired-flag
' convention, where an ignored Boolean named after the property decides whether the attribute is
' written and records whether it was read.
Imports System.Xml.Serialization

Namespace valrenia
''' <summary>
''' A selection together with its price ladders and trading figures. Id, Name, Status, ResetCount
''' and DeductionFactor have no presence flag, so they are always written, and a missing one on
''' input leaves the type default: 0 for numbers, Nothing for Name. Every other scalar is optional
''' and paired with a ...Specified flag. Read the flag before trusting the value, because an absent
''' attribute and a real zero both read back as 0.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public Class SelectionTypeWithPrices
    
    ''' <summary>
    ''' For-side price entries, kept as a plain array so the serializer can fill it from repeated
    ''' child elements; the property hands out this same array object, not a copy.
    ''' </summary>
    Private forSidePricesField() As PricesType
    
    ''' <summary>
    ''' Against-side counterpart of forSidePricesField, serialized the same way under its own
    ''' element name so the two sides never mix when read back.
    ''' </summary>
    Private againstSidePricesField() As PricesType
    
    ''' <summary>
    ''' Long, so identifiers beyond the Integer range round-trip intact; non-numeric or out-of-range
    ''' attribute text makes deserialization fail rather than truncate.
    ''' </summary>
    Private idField As Long
    
    Private nameField As String
    
    ''' <summary>
    ''' Status and ResetCount are Short, so attribute text outside -32768 to 32767, such as 40000,
    ''' fails parsing instead of wrapping around.
    ''' </summary>
    Private statusField As Short
    
    Private resetCountField As Short
    
    ''' <summary>
    ''' No companion flag exists for this Decimal, so it is emitted on every write even when it is
    ''' 0, and it reads as 0 when the attribute is absent.
    ''' </summary>
    Private deductionFactorField As Decimal
    
    ''' <summary>
    ''' Value half of an optional pair; what it means depends on
    ''' matchedSelectionForStakeFieldSpecified just below.
    ''' </summary>
    Private matchedSelectionForStakeField As Decimal
    
    ''' <summary>
    ''' Presence half of the pair. After reading, True means the attribute was in the XML; before
    ''' writing, it must be True or the stake is left out. Example: input carrying
    ''' MatchedSelectionForStake="12.5" yields 12.5 with the flag True, while input without it
    ''' yields 0 with the flag False.
    ''' </summary>
    Private matchedSelectionForStakeFieldSpecified As Boolean
    
    ''' <summary>
    ''' Open interest, market winnings and positive winnings are three more independent optional
    ''' Decimals, each gated by its own flag for both reading and writing.
    ''' </summary>
    Private selectionOpenInterestField As Decimal
    
    Private selectionOpenInterestFieldSpecified As Boolean
    
    Private marketWinningsField As Decimal
    
    Private marketWinningsFieldSpecified As Boolean
    
    Private marketPositiveWinningsField As Decimal
    
    Private marketPositiveWinningsFieldSpecified As Boolean
    
    ''' <summary>
    ''' Against-side counterpart of matchedSelectionForStakeField; the two sides are flagged
    ''' separately, so one can be known while the other is not.
    ''' </summary>
    Private matchedSelectionAgainstStakeField As Decimal
    
    Private matchedSelectionAgainstStakeFieldSpecified As Boolean
    
    ''' <summary>
    ''' Optional timestamp. When its flag is False the field holds the Date type's default value,
    ''' which callers must not mistake for a real match time.
    ''' </summary>
    Private lastMatchedOccurredAtField As Date
    
    Private lastMatchedOccurredAtFieldSpecified As Boolean
    
    ''' <summary>
    ''' The price and the two amounts after it, for side and against side, each have their own flag,
    ''' so any subset may be present and one flag cannot be inferred from another.
    ''' </summary>
    Private lastMatchedPriceField As Decimal
    
    Private lastMatchedPriceFieldSpecified As Boolean
    
    Private lastMatchedForSideAmountField As Decimal
    
    Private lastMatchedForSideAmountFieldSpecified As Boolean
    
    Private lastMatchedAgainstSideAmountField As Decimal
    
    Private lastMatchedAgainstSideAmountFieldSpecified As Boolean
    
    ''' <summary>
    ''' Same-price aggregates: the two amounts and firstMatchAtSamePriceOccurredAtField arrive as
    ''' separate optional attributes, each with its own flag.
    ''' </summary>
    Private matchedForSideAmountAtSamePriceField As Decimal
    
    Private matchedForSideAmountAtSamePriceFieldSpecified As Boolean
    
    Private matchedAgainstSideAmountAtSamePriceField As Decimal
    
    Private matchedAgainstSideAmountAtSamePriceFieldSpecified As Boolean
    
    Private firstMatchAtSamePriceOccurredAtField As Date
    
    Private firstMatchAtSamePriceOccurredAtFieldSpecified As Boolean
    
    ''' <summary>
    ''' Counts are optional Integers; with the flag False, a 0 here means the count was not sent,
    ''' not that there were zero orders.
    ''' </summary>
    Private numberOrdersField As Integer
    
    Private numberOrdersFieldSpecified As Boolean
    
    Private numberPuntersField As Integer
    
    Private numberPuntersFieldSpecified As Boolean
    
    ''' <summary>
    ''' XmlElement on an array, with no wrapper attribute, makes each PricesType a sibling
    ''' ForSidePrices element directly inside the selection element, and element order in the XML
    ''' becomes array order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("ForSidePrices")>  _
    Public Property ForSidePrices() As PricesType()
        Get
            ' Returns the stored array itself, so changing an element through the result changes
            ' this object too; assigning a new array through Set replaces it wholesale.
            Return Me.forSidePricesField
        End Get
        Set
            Me.forSidePricesField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Both arrays hold the same PricesType, so when reading, only the element name
    ''' AgainstSidePrices decides which side an entry lands on.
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
    ''' With no name given, the attribute takes the property name, so renaming the property changes
    ''' the wire name and breaks matching with existing XML.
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
    ''' A Name of Nothing is left out of the written element rather than written as an empty
    ''' attribute.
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
    
    ''' <summary>
    ''' The attribute text is parsed as a Short; the codes are not interpreted anywhere in this
    ''' class.
    ''' </summary>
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
    
    ''' <summary>
    ''' Always-written Decimal; a value of 0 is emitted as 0 rather than omitted.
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
    ''' Written only when MatchedSelectionForStakeSpecified is True; setting this value alone leaves
    ''' it off the wire.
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
    ''' XmlIgnore keeps the flag itself out of the XML. The serializer links it to
    ''' MatchedSelectionForStake purely by the name suffix Specified, so the two names must change
    ''' together or the flag stops working. The same pairing repeats for every ...Specified property
    ''' below.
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
    ''' A Date attribute is written in xs:dateTime text form and parsed back from it; the flag below
    ''' controls its presence, just as with the Decimal pairs.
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
    ''' Worked case of the pair: reading LastMatchedPrice="2.5" sets this to 2.5 and
    ''' LastMatchedPriceSpecified to True. If a caller then sets the price to 3 without touching the
    ''' flag, writing emits 3. A fresh object with only the price set emits nothing for it.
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
    ''' Integer attribute; text outside the Integer range fails parsing.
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
    ''' Optional count paired with NumberPuntersSpecified; it serializes only once that flag is set.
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
''' A market with its selections' prices and running totals. Fields shared with MarketType carry no
''' flags and are always written; ReturnCode, the matched amounts, PlacePayout and the score fields
''' are optional pairs. It lacks RaceGrade and EventClassifierId, which only MarketType holds. Its
''' Selections are SelectionTypeWithPrices rather than SelectionType, so moving data between the two
''' market shapes needs member-by-member mapping.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public Class MarketTypeWithPrices
    
    ''' <summary>
    ''' Child selections, each a full priced selection, filled from repeated Selections elements.
    ''' </summary>
    Private selectionsField() As SelectionTypeWithPrices
    
    Private idField As Long
    
    Private nameField As String
    
    ''' <summary>
    ''' Type, Status, NumberOfWinningSelections, WithdrawalSequenceNumber and DisplayOrder are Short
    ''' here, so each is bound to the Short range on read.
    ''' </summary>
    Private typeField As Short
    
    ''' <summary>
    ''' Booleans without flags are always written in XML Boolean text form and read as False when
    ''' absent.
    ''' </summary>
    Private isPlayMarketField As Boolean
    
    Private statusField As Short
    
    Private numberOfWinningSelectionsField As Short
    
    ''' <summary>
    ''' StartTime has no flag, so a missing attribute reads back as the Date default, and a written
    ''' object always carries a start time, even an unset one.
    ''' </summary>
    Private startTimeField As Date
    
    ''' <summary>
    ''' A Short of the same type as ListMarketWithdrawalHistoryResponseItem.SequenceNumber, so the
    ''' two compare directly without conversion.
    ''' </summary>
    Private withdrawalSequenceNumberField As Short
    
    Private displayOrderField As Short
    
    Private isEnabledForMultiplesField As Boolean
    
    ''' <summary>
    ''' In-running permission, management and current state are three separate Booleans, all always
    ''' written; nothing in this class ties their values to one another.
    ''' </summary>
    Private isInRunningAllowedField As Boolean
    
    Private isManagedWhenInRunningField As Boolean
    
    Private isCurrentlyInRunningField As Boolean
    
    ''' <summary>
    ''' Integer seconds, always written; on input, 0 is indistinguishable from an absent attribute.
    ''' </summary>
    Private inRunningDelaySecondsField As Integer
    
    ''' <summary>
    ''' Optional Integer; its flag tells a returned 0 apart from no code at all.
    ''' </summary>
    Private returnCodeField As Integer
    
    Private returnCodeFieldSpecified As Boolean
    
    ''' <summary>
    ''' Total matched, place payout and the matched stakes on each side are separate optional
    ''' Decimal pairs.
    ''' </summary>
    Private totalMatchedAmountField As Decimal
    
    Private totalMatchedAmountFieldSpecified As Boolean
    
    Private placePayoutField As Decimal
    
    Private placePayoutFieldSpecified As Boolean
    
    Private matchedMarketForStakeField As Decimal
    
    Private matchedMarketForStakeFieldSpecified As Boolean
    
    Private matchedMarketAgainstStakeField As Decimal
    
    Private matchedMarketAgainstStakeFieldSpecified As Boolean
    
    ''' <summary>
    ''' Home and away scores are independent optional pairs, so one may be present without the
    ''' other; scoreTypeField follows the same pattern as a Short.
    ''' </summary>
    Private homeTeamScoreField As Integer
    
    Private homeTeamScoreFieldSpecified As Boolean
    
    Private awayTeamScoreField As Integer
    
    Private awayTeamScoreFieldSpecified As Boolean
    
    Private scoreTypeField As Short
    
    Private scoreTypeFieldSpecified As Boolean
    
    ''' <summary>
    ''' Flat repeated Selections elements with no wrapper, as with the price arrays of
    ''' SelectionTypeWithPrices.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Selections")>  _
    Public Property Selections() As SelectionTypeWithPrices()
        Get
            ' Same array reference as stored; no defensive copy is made.
            Return Me.selectionsField
        End Get
        Set
            Me.selectionsField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Market Id is a Long attribute, always written and read as 0 when absent.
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
    Public Property Name() As String
        Get
            Return Me.nameField
        End Get
        Set
            Me.nameField = value
        End Set
    End Property
    
    ''' <summary>
    ''' The property is named Type, and the serializer writes it as an attribute called Type.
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
    ''' Written as xs:dateTime text on every serialization, since no flag gates it.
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
    ''' Written only when ReturnCodeSpecified is True.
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
    ''' Emitted only when TotalMatchedAmountSpecified is True.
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
    ''' For-side matched stake of the whole market, gated by MatchedMarketForStakeSpecified.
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
    ''' Only written while HomeTeamScoreSpecified is True; a score of 0 with the flag True is a real
    ''' score.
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
    ''' Short-typed optional, gated by ScoreTypeSpecified.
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
''' One entry of a market's withdrawal history, made of five attributes. None has a flag, so a
''' missing attribute reads as 0 or the Date default with no way to detect its absence, and writing
''' always emits all five.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public Class ListMarketWithdrawalHistoryResponseItem
    
    ''' <summary>
    ''' A Long, the same type as the Id on both selection classes, so entries can be matched against
    ''' them without conversion.
    ''' </summary>
    Private selectionIdField As Long
    
    Private withdrawalTimeField As Date
    
    ''' <summary>
    ''' Short sequence number; values over 32767 fail parsing.
    ''' </summary>
    Private sequenceNumberField As Short
    
    ''' <summary>
    ''' Decimal keeps the factor exact in base ten, so a value such as 0.1 round-trips without
    ''' binary rounding drift; the compound factor below is stored the same way.
    ''' </summary>
    Private reductionFactorField As Decimal
    
    Private compoundReductionFactorField As Decimal
    
    ''' <summary>
    ''' The attribute name SelectionId comes from the property name.
    ''' </summary>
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
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property SequenceNumber() As Short
        Get
            Return Me.sequenceNumberField
        End Get
        Set
            Me.sequenceNumberField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Always written; on input, 0 and a missing attribute read the same.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property ReductionFactor() As Decimal
        Get
            Return Me.reductionFactorField
        End Get
        Set
            Me.reductionFactorField = value
        End Set
    End Property
    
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
''' A selection without prices or trading figures: six attributes, all always written and none
''' optional. It is the element type of MarketType.Selections.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public Class SelectionType
    
    ''' <summary>
    ''' Same Long Id type as SelectionTypeWithPrices.Id.
    ''' </summary>
    Private idField As Long
    
    Private nameField As String
    
    Private statusField As Short
    
    Private resetCountField As Short
    
    Private deductionFactorField As Decimal
    
    ''' <summary>
    ''' Integer here, whereas MarketType.DisplayOrder is Short. Moving a value from a selection into
    ''' a market field narrows it: 12 or -5 pass unchanged, while 40000 overflows CShort.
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
    
    ''' <summary>
    ''' DeductionFactor has no flag here either, matching the priced selection, so it is always
    ''' sent.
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
''' A market as a node of the classifier tree, holding plain SelectionType children. Beside the
''' fields it shares with MarketTypeWithPrices, it adds RaceGrade and an optional EventClassifierId;
''' its only other optional value is PlacePayout.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public Class MarketType
    
    ''' <summary>
    ''' Array of the price-less selection shape. MarketTypeWithPrices uses a different element type
    ''' under the same Selections element name, so the enclosing class, not the XML name, decides
    ''' which selection class reads it.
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
    ''' String attribute that exists only on this market shape; Nothing leaves it out on write.
    ''' </summary>
    Private raceGradeField As String
    
    Private isManagedWhenInRunningField As Boolean
    
    Private isCurrentlyInRunningField As Boolean
    
    Private inRunningDelaySecondsField As Integer
    
    ''' <summary>
    ''' Optional Long pair; with the flag False, the 0 in this field is not an identifier.
    ''' </summary>
    Private eventClassifierIdField As Long
    
    Private eventClassifierIdFieldSpecified As Boolean
    
    Private placePayoutField As Decimal
    
    Private placePayoutFieldSpecified As Boolean
    
    ''' <summary>
    ''' Selections appear as repeated elements directly under the market element.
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
    ''' No flag, so every written market carries StartTime, unset ones included.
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
    ''' Optional payout, written only when PlacePayoutSpecified is True, as on MarketTypeWithPrices.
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
''' A node in a recursive tree: each classifier may hold child classifiers and markets as repeated
''' elements, so deserializing one document builds the whole nested tree in a single pass. Code
''' walking it has to recurse through EventClassifiers and handle a node carrying both arrays, one,
''' or neither, depending on which elements the XML had.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public Class EventClassifierType
    
    ''' <summary>
    ''' A self-typed array that forms the tree; its depth is set by the input XML alone, so
    ''' recursion over it goes as deep as the document does.
    ''' </summary>
    Private eventClassifiersField() As EventClassifierType
    
    ''' <summary>
    ''' Markets attached directly to this node, held apart from those under child classifiers.
    ''' </summary>
    Private marketsField() As MarketType
    
    Private idField As Long
    
    Private nameField As String
    
    Private displayOrderField As Short
    
    Private isEnabledForMultiplesField As Boolean
    
    ''' <summary>
    ''' Optional Long; its value is only meaningful when parentIdFieldSpecified is True.
    ''' </summary>
    Private parentIdField As Long
    
    Private parentIdFieldSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute("EventClassifiers")>  _
    Public Property EventClassifiers() As EventClassifierType()
        Get
            Return Me.eventClassifiersField
        End Get
        Set
            Me.eventClassifiersField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Each entry of the Markets elements is read as MarketType, not MarketTypeWithPrices.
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
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property ParentId() As Long
        Get
            Return Me.parentIdField
        End Get
        Set
            Me.parentIdField = value
        End Set
    End Property
    
    ''' <summary>
    ''' XmlIgnore flag for ParentId; leave it False when writing a node whose ParentId should not
    ''' appear.
    ''' </summary>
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
''' Two always-written Decimal attributes with no flags, so on input 0 and an absent value read the
''' same.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public Class CommissionInformationType
    
    Private grossSettlementAmountField As Decimal
    
    Private orderCommissionField As Decimal
    
    ''' <summary>
    ''' The attribute names follow the property names, so renaming either property changes the wire
    ''' format.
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
''' Match details in which every attribute is optional: each of the five values has its own flag,
''' and a fresh instance serializes to a bare element until flags are set.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
Public Class MatchedOrderInformationType
    
    ''' <summary>
    ''' The stake on each side and the matched price are separate optional Decimal pairs.
    ''' </summary>
    Private matchedStakeField As Decimal
    
    Private matchedStakeFieldSpecified As Boolean
    
    Private matchedAgainstStakeField As Decimal
    
    Private matchedAgainstStakeFieldSpecified As Boolean
    
    Private priceMatchedField As Decimal
    
    Private priceMatchedFieldSpecified As Boolean
    
    ''' <summary>
    ''' Optional Long identifier; read it only when matchedOrderIDFieldSpecified is True.
    ''' </summary>
    Private matchedOrderIDField As Long
    
    Private matchedOrderIDFieldSpecified As Boolean
    
    ''' <summary>
    ''' A Boolean with a flag gives three states on input: True, False, or absent, where absent
    ''' shows as the flag False and the value False.
    ''' </summary>
    Private wasMakeField As Boolean
    
    Private wasMakeFieldSpecified As Boolean
    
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
    ''' Gated by PriceMatchedSpecified; a 0 price with the flag False means no price was sent.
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
    ''' Emitted only while WasMakeSpecified is True, so setting this to True alone writes nothing.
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
