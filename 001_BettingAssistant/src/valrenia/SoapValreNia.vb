' Declares data carriers that XmlSerializer maps to and from XML for order responses, settlement
' and commission records, audit log entries and account postings. Nothing here computes anything:
' each getter returns its backing field and each setter stores the given value without checks.
' Most value-typed properties become XML attributes and are paired with an XmlIgnore Boolean named
' after them plus Specified. XmlSerializer reads that flag when writing and sets it when reading,
' so an absent attribute can be told apart from a reported zero. A few properties have no such
' flag, so they are always written and read back as their type's default when absent. AuditLogItem
' nests two other types as child elements rather than attributes.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace valrenia


    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class CancelAllOrdersResponseItem


        ''' <summary>
        ''' Backing store for OrderHandle. As a Long it starts at 0, so a 0 after deserialization
        ''' does not by itself show whether the attribute was sent; orderHandleFieldSpecified
        ''' records that.
        ''' </summary>
        Private orderHandleField As Long

        ''' <summary>
        ''' XmlSerializer sets this to True when it reads an OrderHandle attribute, and checks it
        ''' when writing. With OrderHandle = 42 and this False, the output has no OrderHandle
        ''' attribute at all; with it True, the output carries OrderHandle="42".
        ''' </summary>
        Private orderHandleFieldSpecified As Boolean

        ''' <summary>
        ''' XmlSerializer writes a Decimal with its scale kept, so 12.50 goes out as 12.50 rather
        ''' than 12.5. The setter makes no range or sign check, so any value in the document is
        ''' stored as it stands.
        ''' </summary>
        Private cancelledForSideStakeField As Decimal

        ''' <summary>
        ''' XmlSerializer pairs this flag with cancelledForSideStake purely by name, the property
        ''' name plus Specified. If either property is renamed without the other, the pairing is
        ''' lost and the stake attribute is then always written.
        ''' </summary>
        Private cancelledForSideStakeFieldSpecified As Boolean

        ''' <summary>
        ''' Unlike the two attributes above, PunterReferenceNumber has no Specified companion.
        ''' XmlSerializer therefore always writes it, as 0 when it was never set, and a document
        ''' without it reads back as 0 with nothing to show it was missing.
        ''' </summary>
        Private punterReferenceNumberField As Long

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property OrderHandle() As Long
            Get
                ' XmlAttributeAttribute is given no name, so the property name is also the
                ' attribute name. The match is case sensitive: OrderHandle in the document maps
                ' here, but orderHandle would be ignored.
                Return Me.orderHandleField
            End Get
            Set(ByVal value As Long)
                ' Assigning a value never changes OrderHandleSpecified, because the two are
                ' separate fields. Code that builds an instance for output must set both.
                Me.orderHandleField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property OrderHandleSpecified() As Boolean
            Get
                ' XmlIgnore keeps this flag from appearing as an attribute itself. It only decides
                ' whether OrderHandle is written, and it records whether OrderHandle was read.
                Return Me.orderHandleFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.orderHandleFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property cancelledForSideStake() As Decimal
            Get
                ' The lower-case first letter is part of the attribute name. The document must
                ' spell it cancelledForSideStake exactly, unlike the capitalised names on the
                ' other members.
                Return Me.cancelledForSideStakeField
            End Get
            Set(ByVal value As Decimal)
                Me.cancelledForSideStakeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property cancelledForSideStakeSpecified() As Boolean
            Get
                Return Me.cancelledForSideStakeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.cancelledForSideStakeFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property PunterReferenceNumber() As Long
            Get
                ' After deserialization this returns 0 both when the document says 0 and when the
                ' attribute was absent.
                Return Me.punterReferenceNumberField
            End Get
            Set(ByVal value As Long)
                Me.punterReferenceNumberField = value
            End Set
        End Property
    End Class


    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class PlaceOrdersWithReceiptResponseItem


        ''' <summary>
        ''' Raw byte code read from the Status attribute. XmlSerializer parses it as an unsigned
        ''' byte, so a document value outside 0 to 255 makes Deserialize throw an
        ''' InvalidOperationException rather than wrap around. This class gives the codes no
        ''' meaning.
        ''' </summary>
        Private statusField As Byte

        ''' <summary>
        ''' Each of the eleven attributes in this class has its own Specified flag, so any of them
        ''' may be missing from a response independently of the rest. A missing one leaves the field
        ''' at its default, such as 0 or Date.MinValue.
        ''' </summary>
        Private statusFieldSpecified As Boolean

        ''' <summary>
        ''' Matched-against stake and matched stake are independent Decimals. Nothing here derives
        ''' one from the other, so any relation between them is only what the response reported.
        ''' </summary>
        Private matchedAgainstStakeField As Decimal

        Private matchedAgainstStakeFieldSpecified As Boolean

        Private matchedStakeField As Decimal

        Private matchedStakeFieldSpecified As Boolean

        ''' <summary>
        ''' A caller that tests MatchedPrice for 0 cannot tell an omitted attribute from a reported
        ''' zero. MatchedPriceSpecified makes that distinction.
        ''' </summary>
        Private matchedPriceField As Decimal

        Private matchedPriceFieldSpecified As Boolean

        ''' <summary>
        ''' UnmatchedStake is kept apart from MatchedStake and no total is checked. A stake of 10
        ''' reported as 4 matched and 6 unmatched is only as consistent as the incoming document
        ''' makes it.
        ''' </summary>
        Private unmatchedStakeField As Decimal

        Private unmatchedStakeFieldSpecified As Boolean

        ''' <summary>
        ''' Like Status, this is a raw byte code parsed with the same 0 to 255 limit, and the class
        ''' attaches no meaning to it.
        ''' </summary>
        Private polarityField As Byte

        Private polarityFieldSpecified As Boolean

        ''' <summary>
        ''' IssuedAt is written and read in xs:dateTime form. When the attribute is absent, the
        ''' field keeps Date.MinValue and IssuedAtSpecified stays False.
        ''' </summary>
        Private issuedAtField As Date

        Private issuedAtFieldSpecified As Boolean

        ''' <summary>
        ''' SequenceNumber is only stored. Nothing in this class orders or compares items by it.
        ''' </summary>
        Private sequenceNumberField As Long

        Private sequenceNumberFieldSpecified As Boolean

        Private selectionIdField As Long

        Private selectionIdFieldSpecified As Boolean

        Private punterReferenceNumberField As Long

        Private punterReferenceNumberFieldSpecified As Boolean

        ''' <summary>
        ''' OrderHandle appears in four classes in this file, each time as an independent Long with
        ''' its own Specified flag. None of the classes declares a base type, so code that handles
        ''' several of them must read each one separately.
        ''' </summary>
        Private orderHandleField As Long

        Private orderHandleFieldSpecified As Boolean

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property Status() As Byte
            Get
                ' Status is written as an attribute only when StatusSpecified is True. Setting
                ' Status alone does not make it appear in serialized output.
                Return Me.statusField
            End Get
            Set(ByVal value As Byte)
                ' The setter stores any byte. Validation, if any is needed, happens outside this
                ' class.
                Me.statusField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property StatusSpecified() As Boolean
            Get
                Return Me.statusFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.statusFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property MatchedAgainstStake() As Decimal
            Get
                Return Me.matchedAgainstStakeField
            End Get
            Set(ByVal value As Decimal)
                Me.matchedAgainstStakeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property MatchedAgainstStakeSpecified() As Boolean
            Get
                Return Me.matchedAgainstStakeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.matchedAgainstStakeFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property MatchedStake() As Decimal
            Get
                Return Me.matchedStakeField
            End Get
            Set(ByVal value As Decimal)
                Me.matchedStakeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property MatchedStakeSpecified() As Boolean
            Get
                Return Me.matchedStakeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.matchedStakeFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property MatchedPrice() As Decimal
            Get
                Return Me.matchedPriceField
            End Get
            Set(ByVal value As Decimal)
                Me.matchedPriceField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property MatchedPriceSpecified() As Boolean
            Get
                Return Me.matchedPriceFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.matchedPriceFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property UnmatchedStake() As Decimal
            Get
                Return Me.unmatchedStakeField
            End Get
            Set(ByVal value As Decimal)
                Me.unmatchedStakeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property UnmatchedStakeSpecified() As Boolean
            Get
                Return Me.unmatchedStakeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.unmatchedStakeFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property Polarity() As Byte
            Get
                Return Me.polarityField
            End Get
            Set(ByVal value As Byte)
                Me.polarityField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property PolaritySpecified() As Boolean
            Get
                Return Me.polarityFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.polarityFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property IssuedAt() As Date
            Get
                ' The getter returns the stored Date unchanged. When nothing was read or assigned,
                ' that is Date.MinValue, not a real issue time.
                Return Me.issuedAtField
            End Get
            Set(ByVal value As Date)
                Me.issuedAtField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property IssuedAtSpecified() As Boolean
            Get
                Return Me.issuedAtFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.issuedAtFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property SequenceNumber() As Long
            Get
                ' As with every value attribute here, read SequenceNumberSpecified first. A 0 may
                ' simply mean the attribute was absent.
                Return Me.sequenceNumberField
            End Get
            Set(ByVal value As Long)
                Me.sequenceNumberField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property SequenceNumberSpecified() As Boolean
            Get
                Return Me.sequenceNumberFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.sequenceNumberFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property SelectionId() As Long
            Get
                Return Me.selectionIdField
            End Get
            Set(ByVal value As Long)
                Me.selectionIdField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property SelectionIdSpecified() As Boolean
            Get
                Return Me.selectionIdFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.selectionIdFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property PunterReferenceNumber() As Long
            Get
                Return Me.punterReferenceNumberField
            End Get
            Set(ByVal value As Long)
                Me.punterReferenceNumberField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property PunterReferenceNumberSpecified() As Boolean
            Get
                Return Me.punterReferenceNumberFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.punterReferenceNumberFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property OrderHandle() As Long
            Get
                Return Me.orderHandleField
            End Get
            Set(ByVal value As Long)
                ' The setter only replaces the field. It does not touch OrderHandleSpecified, so
                ' OrderHandle stays out of the output until that flag is also set.
                Me.orderHandleField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property OrderHandleSpecified() As Boolean
            Get
                Return Me.orderHandleFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.orderHandleFieldSpecified = value
            End Set
        End Property
    End Class


    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class UpdateOrdersNoReceiptResponseItem


        ''' <summary>
        ''' This item is keyed by BetId rather than OrderHandle, unlike the other order response
        ''' items in this file. Both of its attributes are optional through their Specified flags.
        ''' </summary>
        Private betIdField As Long

        Private betIdFieldSpecified As Boolean

        ''' <summary>
        ''' ReturnCode is an Integer and is parsed as xs:int, so a value beyond the 32-bit range
        ''' fails deserialization. This class does not define what the codes mean.
        ''' </summary>
        Private returnCodeField As Integer

        ''' <summary>
        ''' When ReturnCodeSpecified is False the field reads 0. A caller therefore cannot take
        ''' ReturnCode = 0 as a reported code without also checking this flag.
        ''' </summary>
        Private returnCodeFieldSpecified As Boolean

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property BetId() As Long
            Get
                Return Me.betIdField
            End Get
            Set(ByVal value As Long)
                Me.betIdField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property BetIdSpecified() As Boolean
            Get
                Return Me.betIdFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.betIdFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property ReturnCode() As Integer
            Get
                ' Returned as stored; an absent attribute gives 0.
                Return Me.returnCodeField
            End Get
            Set(ByVal value As Integer)
                Me.returnCodeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property ReturnCodeSpecified() As Boolean
            Get
                Return Me.returnCodeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.returnCodeFieldSpecified = value
            End Set
        End Property
    End Class


    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class CancelOrdersResponseItem


        ''' <summary>
        ''' This class has the same members as CancelAllOrdersResponseItem but is a separate type,
        ''' so each maps to its own XML type name. A value of one cannot be assigned to the other.
        ''' </summary>
        Private orderHandleField As Long

        Private orderHandleFieldSpecified As Boolean

        ''' <summary>
        ''' Same Decimal handling as in the cancel-all item: the scale is kept on output and no
        ''' range is checked on input.
        ''' </summary>
        Private cancelledForSideStakeField As Decimal

        Private cancelledForSideStakeFieldSpecified As Boolean

        ''' <summary>
        ''' As in the cancel-all item, PunterReferenceNumber has no Specified flag. It is always
        ''' written, and it reads 0 when absent.
        ''' </summary>
        Private punterReferenceNumberField As Long

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property OrderHandle() As Long
            Get
                Return Me.orderHandleField
            End Get
            Set(ByVal value As Long)
                Me.orderHandleField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property OrderHandleSpecified() As Boolean
            Get
                Return Me.orderHandleFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.orderHandleFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property cancelledForSideStake() As Decimal
            Get
                Return Me.cancelledForSideStakeField
            End Get
            Set(ByVal value As Decimal)
                Me.cancelledForSideStakeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property cancelledForSideStakeSpecified() As Boolean
            Get
                Return Me.cancelledForSideStakeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.cancelledForSideStakeFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property PunterReferenceNumber() As Long
            Get
                Return Me.punterReferenceNumberField
            End Get
            Set(ByVal value As Long)
                Me.punterReferenceNumberField = value
            End Set
        End Property
    End Class


    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class PlaceOrdersNoReceiptResponseItem

        ''' <summary>
        ''' All state is in the private fields. The Serializable attribute on the class lets runtime
        ''' formatters copy these fields directly, bypassing the properties, while XmlSerializer
        ''' goes through the public properties instead.
        ''' </summary>
        Private orderHandleField As Long

        Private orderHandleFieldSpecified As Boolean

        ''' <summary>
        ''' ReturnCode here has no Specified companion, unlike the one in
        ''' UpdateOrdersNoReceiptResponseItem. Serializing therefore always emits it, for instance
        ''' ReturnCode="0" for an instance where it was never set.
        ''' </summary>
        Private returnCodeField As Integer

        ''' <summary>
        ''' PunterReferenceNumber is likewise always written. OrderHandle is the only optional
        ''' attribute in this class.
        ''' </summary>
        Private punterReferenceNumberField As Long

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property OrderHandle() As Long
            Get
                Return Me.orderHandleField
            End Get
            Set(ByVal value As Long)
                Me.orderHandleField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property OrderHandleSpecified() As Boolean
            Get
                Return Me.orderHandleFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.orderHandleFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property ReturnCode() As Integer
            Get
                ' A 0 here may be either a reported code or a missing attribute, since the class
                ' keeps no flag to tell them apart.
                Return Me.returnCodeField
            End Get
            Set(ByVal value As Integer)
                Me.returnCodeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property PunterReferenceNumber() As Long
            Get
                Return Me.punterReferenceNumberField
            End Get
            Set(ByVal value As Long)
                Me.punterReferenceNumberField = value
            End Set
        End Property
    End Class


    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class OrderCommissionInformationType
        ''' <summary>
        ''' GrossSettlementAmount has no Specified flag and is always present in output, while
        ''' OrderCommission is optional. A freshly created instance serializes with
        ''' GrossSettlementAmount="0" and no OrderCommission attribute.
        ''' </summary>
        Private grossSettlementAmountField As Decimal
        Private orderCommissionField As Decimal
        ''' <summary>
        ''' Starts False, so OrderCommission is left out of the output until this is set True, even
        ''' after OrderCommission has been assigned.
        ''' </summary>
        Private orderCommissionFieldSpecified As Boolean

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property GrossSettlementAmount() As Decimal
            Get
                Return Me.grossSettlementAmountField
            End Get
            Set(ByVal value As Decimal)
                Me.grossSettlementAmountField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property OrderCommission() As Decimal
            Get
                Return Me.orderCommissionField
            End Get
            Set(ByVal value As Decimal)
                Me.orderCommissionField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property OrderCommissionSpecified() As Boolean
            Get
                Return Me.orderCommissionFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.orderCommissionFieldSpecified = value
            End Set
        End Property
    End Class


    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    Public Class OrderSettlementInformationType
        ''' <summary>
        ''' Unlike OrderCommissionInformationType, every attribute in this class has a Specified
        ''' flag, GrossSettlementAmount included. An instance with no flags set serializes to an
        ''' element with no attributes.
        ''' </summary>
        Private grossSettlementAmountField As Decimal
        Private grossSettlementAmountFieldSpecified As Boolean

        ''' <summary>
        ''' OrderCommission and MarketCommission are held apart. The class neither adds them nor
        ''' relates either one to GrossSettlementAmount.
        ''' </summary>
        Private orderCommissionField As Decimal
        Private orderCommissionFieldSpecified As Boolean

        Private marketCommissionField As Decimal
        Private marketCommissionFieldSpecified As Boolean

        ''' <summary>
        ''' MarketSettledDate holds Date.MinValue until it is set or read. Check
        ''' MarketSettledDateSpecified before treating it as a real date.
        ''' </summary>
        Private marketSettledDateField As Date
        Private marketSettledDateFieldSpecified As Boolean

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property GrossSettlementAmount() As Decimal
            Get
                ' The getter returns the stored amount whether or not
                ' GrossSettlementAmountSpecified is True.
                Return Me.grossSettlementAmountField
            End Get
            Set(ByVal value As Decimal)
                Me.grossSettlementAmountField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property GrossSettlementAmountSpecified() As Boolean
            Get
                Return Me.grossSettlementAmountFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.grossSettlementAmountFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property OrderCommission() As Decimal
            Get
                Return Me.orderCommissionField
            End Get
            Set(ByVal value As Decimal)
                Me.orderCommissionField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property OrderCommissionSpecified() As Boolean
            Get
                Return Me.orderCommissionFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.orderCommissionFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property MarketCommission() As Decimal
            Get
                Return Me.marketCommissionField
            End Get
            Set(ByVal value As Decimal)
                Me.marketCommissionField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property MarketCommissionSpecified() As Boolean
            Get
                Return Me.marketCommissionFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.marketCommissionFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property MarketSettledDate() As Date
            Get
                Return Me.marketSettledDateField
            End Get
            Set(ByVal value As Date)
                Me.marketSettledDateField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property MarketSettledDateSpecified() As Boolean
            Get
                Return Me.marketSettledDateFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.marketSettledDateFieldSpecified = value
            End Set
        End Property
    End Class


    '''<summary>
    ''' Audit log item.
    ''' </summary>
    <System.Serializable()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0")>
    Public Class AuditLogItem

        ''' <summary>
        ''' These two object-valued members carry no XmlAttributeAttribute, so XmlSerializer maps
        ''' them to child elements named after the property. A value of Nothing is left out of the
        ''' output, and the member stays Nothing when the element is missing.
        ''' </summary>
        Private matchedOrderInformationField As MatchedOrderInformationType

        ''' <summary>
        ''' CommissionInformation works the same way. It needs no Specified flag, because a
        ''' reference-typed member shows absence by being Nothing.
        ''' </summary>
        Private commissionInformationField As CommissionInformationType

        ''' <summary>
        ''' Time is an attribute like the rest. Its flag distinguishes a missing time from
        ''' Date.MinValue.
        ''' </summary>
        Private timeField As Date

        Private timeFieldSpecified As Boolean

        ''' <summary>
        ''' OrderActionType is a raw byte code limited to 0 to 255 when read. The class gives its
        ''' values no meaning.
        ''' </summary>
        Private orderActionTypeField As Byte

        Private orderActionTypeFieldSpecified As Boolean

        ''' <summary>
        ''' Requested, total and total-against stakes are three independent Decimals, each with its
        ''' own flag. None is computed from another here.
        ''' </summary>
        Private requestedStakeField As Decimal

        Private requestedStakeFieldSpecified As Boolean

        Private totalStakeField As Decimal

        Private totalStakeFieldSpecified As Boolean

        Private totalAgainstStakeField As Decimal

        Private totalAgainstStakeFieldSpecified As Boolean

        ''' <summary>
        ''' RequestedPrice and AveragePrice are stored side by side. No averaging happens in this
        ''' class; AveragePrice is taken as sent.
        ''' </summary>
        Private requestedPriceField As Decimal

        Private requestedPriceFieldSpecified As Boolean

        Private averagePriceField As Decimal

        Private averagePriceFieldSpecified As Boolean

        '''<remarks/>
        Public Property MatchedOrderInformation() As MatchedOrderInformationType
            Get
                Return Me.matchedOrderInformationField
            End Get
            Set
                ' Setters in this class use the implicit value parameter of a VB Set block. It
                ' behaves the same as the explicit ByVal value form used in the classes above.
                Me.matchedOrderInformationField = value
            End Set
        End Property

        '''<remarks/>
        Public Property CommissionInformation() As CommissionInformationType
            Get
                Return Me.commissionInformationField
            End Get
            Set
                Me.commissionInformationField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property Time() As Date
            Get
                ' The returned Date is the stored one. When TimeSpecified is False it is
                ' Date.MinValue.
                Return Me.timeField
            End Get
            Set
                Me.timeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property TimeSpecified() As Boolean
            Get
                Return Me.timeFieldSpecified
            End Get
            Set
                Me.timeFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property OrderActionType() As Byte
            Get
                Return Me.orderActionTypeField
            End Get
            Set
                Me.orderActionTypeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property OrderActionTypeSpecified() As Boolean
            Get
                Return Me.orderActionTypeFieldSpecified
            End Get
            Set
                Me.orderActionTypeFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property RequestedStake() As Decimal
            Get
                Return Me.requestedStakeField
            End Get
            Set
                Me.requestedStakeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property RequestedStakeSpecified() As Boolean
            Get
                Return Me.requestedStakeFieldSpecified
            End Get
            Set
                Me.requestedStakeFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property TotalStake() As Decimal
            Get
                Return Me.totalStakeField
            End Get
            Set
                Me.totalStakeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property TotalStakeSpecified() As Boolean
            Get
                Return Me.totalStakeFieldSpecified
            End Get
            Set
                Me.totalStakeFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property TotalAgainstStake() As Decimal
            Get
                Return Me.totalAgainstStakeField
            End Get
            Set
                Me.totalAgainstStakeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property TotalAgainstStakeSpecified() As Boolean
            Get
                Return Me.totalAgainstStakeFieldSpecified
            End Get
            Set
                Me.totalAgainstStakeFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property RequestedPrice() As Decimal
            Get
                Return Me.requestedPriceField
            End Get
            Set
                Me.requestedPriceField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property RequestedPriceSpecified() As Boolean
            Get
                Return Me.requestedPriceFieldSpecified
            End Get
            Set
                Me.requestedPriceFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property AveragePrice() As Decimal
            Get
                Return Me.averagePriceField
            End Get
            Set
                ' The setter stores the value as given and leaves AveragePriceSpecified unchanged,
                ' so writing this item out needs both set.
                Me.averagePriceField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property AveragePriceSpecified() As Boolean
            Get
                Return Me.averagePriceFieldSpecified
            End Get
            Set
                Me.averagePriceFieldSpecified = value
            End Set
        End Property
    End Class


    '''<summary>
    ''' List of account postings item by id.
    ''' </summary>
    <System.Serializable()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0")>
    Public Class ListAccountPostingsByIdResponseItem

        Private postedAtField As Date

        Private postedAtFieldSpecified As Boolean

        ''' <summary>
        ''' Description is a String and has no Specified flag. XmlSerializer writes no Description
        ''' attribute when it is Nothing, and leaves it Nothing when the attribute is absent.
        ''' </summary>
        Private descriptionField As String

        Private amountField As Decimal

        Private amountFieldSpecified As Boolean

        Private resultingBalanceField As Decimal

        Private resultingBalanceFieldSpecified As Boolean

        ''' <summary>
        ''' PostingCategory is a byte code parsed with the 0 to 255 limit. No categories are defined
        ''' in this class.
        ''' </summary>
        Private postingCategoryField As Byte

        Private postingCategoryFieldSpecified As Boolean

        ''' <summary>
        ''' OrderId and MarketId are optional. A document that omits them leaves 0 in these fields
        ''' with their flags False.
        ''' </summary>
        Private orderIdField As Long

        Private orderIdFieldSpecified As Boolean

        Private marketIdField As Long

        Private marketIdFieldSpecified As Boolean

        ''' <summary>
        ''' TransactionId in this class has no Specified flag, so it is always written and reads 0
        ''' when absent. ListAccountPostingsResponseItem below has the same members but does carry
        ''' TransactionIdSpecified.
        ''' </summary>
        Private transactionIdField As Long

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property PostedAt() As Date
            Get
                Return Me.postedAtField
            End Get
            Set
                Me.postedAtField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property PostedAtSpecified() As Boolean
            Get
                Return Me.postedAtFieldSpecified
            End Get
            Set
                Me.postedAtFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property Description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property Amount() As Decimal
            Get
                ' Amount is returned as stored. The class does not relate it to ResultingBalance.
                Return Me.amountField
            End Get
            Set
                Me.amountField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property AmountSpecified() As Boolean
            Get
                Return Me.amountFieldSpecified
            End Get
            Set
                Me.amountFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property ResultingBalance() As Decimal
            Get
                Return Me.resultingBalanceField
            End Get
            Set
                Me.resultingBalanceField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property ResultingBalanceSpecified() As Boolean
            Get
                Return Me.resultingBalanceFieldSpecified
            End Get
            Set
                Me.resultingBalanceFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property PostingCategory() As Byte
            Get
                Return Me.postingCategoryField
            End Get
            Set
                Me.postingCategoryField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property PostingCategorySpecified() As Boolean
            Get
                Return Me.postingCategoryFieldSpecified
            End Get
            Set
                Me.postingCategoryFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property OrderId() As Long
            Get
                Return Me.orderIdField
            End Get
            Set
                Me.orderIdField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property OrderIdSpecified() As Boolean
            Get
                Return Me.orderIdFieldSpecified
            End Get
            Set
                Me.orderIdFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property MarketId() As Long
            Get
                Return Me.marketIdField
            End Get
            Set
                Me.marketIdField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property MarketIdSpecified() As Boolean
            Get
                Return Me.marketIdFieldSpecified
            End Get
            Set
                Me.marketIdFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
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


    '''<summary>
    ''' List of account postings item.
    ''' </summary>
    <System.Serializable()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0")>
    Public Class ListAccountPostingsResponseItem

        ''' <summary>
        ''' This class matches ListAccountPostingsByIdResponseItem member for member, except that
        ''' TransactionId here is optional. The two are distinct XML types, and neither converts to
        ''' the other.
        ''' </summary>
        Private postedAtField As Date

        Private postedAtFieldSpecified As Boolean

        Private descriptionField As String

        Private amountField As Decimal

        Private amountFieldSpecified As Boolean

        ''' <summary>
        ''' ResultingBalance is stored as reported next to Amount. Nothing here checks that a
        ''' balance follows from the previous posting plus Amount.
        ''' </summary>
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
        ''' With this flag False, TransactionId is left out of the output even if assigned. For
        ''' instance, TransactionId = 99 is not written until the flag is True, and a document
        ''' without the attribute leaves both at their defaults.
        ''' </summary>
        Private transactionIdFieldSpecified As Boolean

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property PostedAt() As Date
            Get
                Return Me.postedAtField
            End Get
            Set
                Me.postedAtField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property PostedAtSpecified() As Boolean
            Get
                Return Me.postedAtFieldSpecified
            End Get
            Set
                Me.postedAtFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property Description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property Amount() As Decimal
            Get
                Return Me.amountField
            End Get
            Set
                Me.amountField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property AmountSpecified() As Boolean
            Get
                Return Me.amountFieldSpecified
            End Get
            Set
                Me.amountFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property ResultingBalance() As Decimal
            Get
                Return Me.resultingBalanceField
            End Get
            Set
                Me.resultingBalanceField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property ResultingBalanceSpecified() As Boolean
            Get
                Return Me.resultingBalanceFieldSpecified
            End Get
            Set
                Me.resultingBalanceFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property PostingCategory() As Byte
            Get
                Return Me.postingCategoryField
            End Get
            Set
                Me.postingCategoryField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property PostingCategorySpecified() As Boolean
            Get
                Return Me.postingCategoryFieldSpecified
            End Get
            Set
                Me.postingCategoryFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property OrderId() As Long
            Get
                Return Me.orderIdField
            End Get
            Set
                Me.orderIdField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property OrderIdSpecified() As Boolean
            Get
                Return Me.orderIdFieldSpecified
            End Get
            Set
                Me.orderIdFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property MarketId() As Long
            Get
                Return Me.marketIdField
            End Get
            Set
                Me.marketIdField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property MarketIdSpecified() As Boolean
            Get
                Return Me.marketIdFieldSpecified
            End Get
            Set
                Me.marketIdFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property TransactionId() As Long
            Get
                Return Me.transactionIdField
            End Get
            Set
                Me.transactionIdField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property TransactionIdSpecified() As Boolean
            Get
                ' XmlIgnore keeps the flag itself out of the XML. It only steers whether
                ' TransactionId is written and records whether it was read.
                Return Me.transactionIdFieldSpecified
            End Get
            Set
                Me.transactionIdFieldSpecified = value
            End Set
        End Property
    End Class


End Namespace
