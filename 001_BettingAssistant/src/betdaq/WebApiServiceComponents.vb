' Holds the XML-serializable data shapes for SOAP calls to a betting exchange API. There is one
' SOAP header carrying version, language and login values, and request bodies for heartbeat
' registration, suspending, unsuspending, cancelling, updating and placing orders, fetching one
' order, and listing account postings. Each class is a plain property bag, and its attributes tell
' XmlSerializer to write scalars as XML attributes and arrays as repeated or wrapped elements in
' one shared namespace. Optional values use paired XxxSpecified flags, which never appear in the
' XML themselves but decide whether their partner attribute is written. No member validates,
' converts or computes anything, so every rule on the values is left to the caller and the server.
Imports System.Web.Services.Protocols

Namespace betdaq
'''<remarks/>
<Serializable, System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/"), System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/", IsNullable:=False)>
Public Class ExternalApiHeader
    Inherits SoapHeader

    ''' <summary>
    ''' Backs the version attribute. A Decimal with no Specified partner is always written, so a
    ''' header whose version was never set still sends 0 rather than leaving the attribute out.
    ''' </summary>
    Private versionField As Decimal

    ''' <summary>
    ''' Written as the languageCode attribute. For a string attribute, XmlSerializer writes nothing
    ''' when the value is Nothing, so an unset code drops the attribute entirely instead of sending
    ''' an empty one.
    ''' </summary>
    Private languageCodeField As String

    ''' <summary>
    ''' The login name and the password below are held as plain strings and written verbatim, with
    ''' only XML escaping, as attributes of the header element whenever the header is serialized.
    ''' </summary>
    Private usernameField As String

    ''' <summary>
    ''' Like the username, this is left out of the XML when Nothing, so a header missing either
    ''' credential still serializes without error; only the server can reject it.
    ''' </summary>
    Private passwordField As String

    ''' <summary>
    ''' The application identifier travels as a fourth attribute beside the credentials and follows
    ''' the same rule of being omitted when Nothing.
    ''' </summary>
    Private applicationIdentifierField As String

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property version() As Decimal
        Get
            ' Each accessor in this file only reads or stores its backing field. The XmlAttribute
            ' on the property, not the field, sets the wire name, so renaming a property such as
            ' version changes the attribute the server receives.
            Return Me.versionField
        End Get
        Set(ByVal value As Decimal)
            Me.versionField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property languageCode() As String
        Get
            Return Me.languageCodeField
        End Get
        Set(ByVal value As String)
            Me.languageCodeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property username() As String
        Get
            Return Me.usernameField
        End Get
        Set(ByVal value As String)
            ' There is no trimming or case change here, so any leading or trailing spaces in the
            ' name are sent as given.
            Me.usernameField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property password() As String
        Get
            Return Me.passwordField
        End Get
        Set(ByVal value As String)
            Me.passwordField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property applicationIdentifier() As String
        Get
            Return Me.applicationIdentifierField
        End Get
        Set(ByVal value As String)
            Me.applicationIdentifierField = value
        End Set
    End Property
End Class

'''<remarks/>
<Serializable, System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
Public Class ChangeHeartbeatRegistrationRequest

    ''' <summary>
    ''' This request has the same two members as RegisterHeartbeatRequest but is a distinct XML
    ''' type, so one cannot be passed where the other is expected. Neither member has a Specified
    ''' partner, so both are always written.
    ''' </summary>
    Private thresholdMsField As Integer

    ''' <summary>
    ''' A Byte holds 0 to 255. A caller converting a larger Integer with CByte gets an
    ''' OverflowException before this setter runs, and an unset action is sent as 0.
    ''' </summary>
    Private heartbeatActionField As Byte

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property ThresholdMs() As Integer
        Get
            Return Me.thresholdMsField
        End Get
        Set(ByVal value As Integer)
            ' Being an Integer, the largest threshold this can carry is 2147483647; read as
            ' milliseconds, that is about 24.8 days.
            Me.thresholdMsField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property HeartbeatAction() As Byte
        Get
            Return Me.heartbeatActionField
        End Get
        Set(ByVal value As Byte)
            Me.heartbeatActionField = value
        End Set
    End Property
End Class

'''<remarks/>
<Serializable, System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
Public Class RegisterHeartbeatRequest

    ''' <summary>
    ''' The threshold and action below are always serialized, so a request created without setting
    ''' them sends ThresholdMs 0 and HeartbeatAction 0.
    ''' </summary>
    Private thresholdMsField As Integer

    ''' <summary>
    ''' The numeric codes for the action are not defined in this file, so any value 0 to 255 is
    ''' accepted and passed through unchanged.
    ''' </summary>
    Private heartbeatActionField As Byte

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property ThresholdMs() As Integer
        Get
            Return Me.thresholdMsField
        End Get
        Set(ByVal value As Integer)
            Me.thresholdMsField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property HeartbeatAction() As Byte
        Get
            Return Me.heartbeatActionField
        End Get
        Set(ByVal value As Byte)
            Me.heartbeatActionField = value
        End Set
    End Property
End Class

'''<remarks/>
<Serializable, System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
Public Class UnsuspendOrdersRequest

    ''' <summary>
    ''' With XmlElement on an array, each id becomes its own OrderIds element directly inside the
    ''' request, with no wrapper. For example, ids {7, 9} produce two sibling OrderIds elements,
    ''' while Nothing or an empty array produces none.
    ''' </summary>
    Private orderIdsField() As Long

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("OrderIds")>
    Public Property OrderIds() As Long()
        Get
            ' The getter returns the stored array itself, so a caller changing its items after
            ' assigning it changes what is later serialized.
            Return Me.orderIdsField
        End Get
        Set(ByVal value As Long())
            Me.orderIdsField = value
        End Set
    End Property
End Class

'''<remarks/>
<Serializable, System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
Public Class SuspendAllOrdersOnMarketRequest

    ''' <summary>
    ''' MarketId is written only when MarketIdSpecified is True. For example, setting MarketId to
    ''' 123 while the flag stays False sends a request with no MarketId attribute at all.
    ''' </summary>
    Private marketIdField As Long

    ''' <summary>
    ''' The flag defaults to False, so every caller must set it alongside MarketId. When reading
    ''' XML, XmlSerializer sets it to True if the attribute was present.
    ''' </summary>
    Private marketIdFieldSpecified As Boolean

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property MarketId() As Long
        Get
            Return Me.marketIdField
        End Get
        Set(ByVal value As Long)
            Me.marketIdField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property MarketIdSpecified() As Boolean
        Get
            Return Me.marketIdFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.marketIdFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<Serializable, System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
Public Class SuspendOrdersRequest

    ''' <summary>
    ''' This has the same flattened repeated-element shape as UnsuspendOrdersRequest, under a
    ''' different type name. The ids are serialized in array order.
    ''' </summary>
    Private orderIdsField() As Long

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("OrderIds")>
    Public Property OrderIds() As Long()
        Get
            Return Me.orderIdsField
        End Get
        Set(ByVal value As Long())
            Me.orderIdsField = value
        End Set
    End Property
End Class

'''<remarks/>
<Serializable, System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
Public Class GetOrderDetailsRequest

    ''' <summary>
    ''' OrderId is sent only if OrderIdSpecified is True. Otherwise the request element goes out
    ''' with no id attribute, even if an id was assigned here.
    ''' </summary>
    Private orderIdField As Long

    ''' <summary>
    ''' This is the companion flag for OrderId and starts False.
    ''' </summary>
    Private orderIdFieldSpecified As Boolean

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property OrderId() As Long
        Get
            Return Me.orderIdField
        End Get
        Set(ByVal value As Long)
            Me.orderIdField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property OrderIdSpecified() As Boolean
        Get
            Return Me.orderIdFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.orderIdFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<Serializable, System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
Public Class UpdateOrdersNoReceiptRequestItem

    ''' <summary>
    ''' One entry of an update batch. BetId and five option values have Specified partners and are
    ''' optional, while DeltaStake and Price have none and are always written.
    ''' </summary>
    Private betIdField As Long

    ''' <summary>
    ''' Unless this is set True, BetId is left out of the entry, so the entry does not name the bet
    ''' it is meant to update.
    ''' </summary>
    Private betIdFieldSpecified As Boolean

    ''' <summary>
    ''' This is always serialized, so leaving it unset sends a delta of 0. XmlSerializer writes
    ''' Decimals with invariant formatting, so 2.5 goes out as "2.5" whatever the machine culture.
    ''' </summary>
    Private deltaStakeField As Decimal

    ''' <summary>
    ''' Price is also mandatory on the wire and uses the same invariant Decimal text as DeltaStake.
    ''' </summary>
    Private priceField As Decimal

    ''' <summary>
    ''' Unlike the place-order types, where this count is always written, here it is optional and is
    ''' sent only when its flag below is True.
    ''' </summary>
    Private expectedSelectionResetCountField As Byte

    Private expectedSelectionResetCountFieldSpecified As Boolean

    ''' <summary>
    ''' This is optional in the same way as the reset count, and is a Byte limited to 0 to 255.
    ''' </summary>
    Private expectedWithdrawalSequenceNumberField As Byte

    Private expectedWithdrawalSequenceNumberFieldSpecified As Boolean

    ''' <summary>
    ''' Each Boolean option with a Specified partner has three wire states: absent, "true", or
    ''' "false". Setting the value False with its flag True explicitly sends false, which is not the
    ''' same as leaving it out.
    ''' </summary>
    Private cancelOnInRunningField As Boolean

    Private cancelOnInRunningFieldSpecified As Boolean

    ''' <summary>
    ''' This follows the same three-state rule as CancelOnInRunning, using its own flag below.
    ''' </summary>
    Private cancelIfSelectionResetField As Boolean

    Private cancelIfSelectionResetFieldSpecified As Boolean

    ''' <summary>
    ''' This is omitted unless SetToBeSPIfUnmatchedSpecified is True. Neither place-order type has
    ''' this option.
    ''' </summary>
    Private setToBeSPIfUnmatchedField As Boolean

    Private setToBeSPIfUnmatchedFieldSpecified As Boolean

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
    Public Property DeltaStake() As Decimal
        Get
            Return Me.deltaStakeField
        End Get
        Set(ByVal value As Decimal)
            ' The setter accepts negative and zero deltas alike, since no range is checked here.
            Me.deltaStakeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property Price() As Decimal
        Get
            Return Me.priceField
        End Get
        Set(ByVal value As Decimal)
            Me.priceField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property ExpectedSelectionResetCount() As Byte
        Get
            Return Me.expectedSelectionResetCountField
        End Get
        Set(ByVal value As Byte)
            Me.expectedSelectionResetCountField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property ExpectedSelectionResetCountSpecified() As Boolean
        Get
            Return Me.expectedSelectionResetCountFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            ' Setting this flag False at any time suppresses the count again, even after a value
            ' was assigned.
            Me.expectedSelectionResetCountFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property ExpectedWithdrawalSequenceNumber() As Byte
        Get
            Return Me.expectedWithdrawalSequenceNumberField
        End Get
        Set(ByVal value As Byte)
            Me.expectedWithdrawalSequenceNumberField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property ExpectedWithdrawalSequenceNumberSpecified() As Boolean
        Get
            Return Me.expectedWithdrawalSequenceNumberFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.expectedWithdrawalSequenceNumberFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property CancelOnInRunning() As Boolean
        Get
            Return Me.cancelOnInRunningField
        End Get
        Set(ByVal value As Boolean)
            Me.cancelOnInRunningField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property CancelOnInRunningSpecified() As Boolean
        Get
            Return Me.cancelOnInRunningFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.cancelOnInRunningFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property CancelIfSelectionReset() As Boolean
        Get
            Return Me.cancelIfSelectionResetField
        End Get
        Set(ByVal value As Boolean)
            Me.cancelIfSelectionResetField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property CancelIfSelectionResetSpecified() As Boolean
        Get
            Return Me.cancelIfSelectionResetFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.cancelIfSelectionResetFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property SetToBeSPIfUnmatched() As Boolean
        Get
            Return Me.setToBeSPIfUnmatchedField
        End Get
        Set(ByVal value As Boolean)
            Me.setToBeSPIfUnmatchedField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property SetToBeSPIfUnmatchedSpecified() As Boolean
        Get
            Return Me.setToBeSPIfUnmatchedFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            ' This is the last optional flag of the update item. A fully populated entry therefore
            ' needs six flags set in addition to the values themselves.
            Me.setToBeSPIfUnmatchedFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<Serializable, System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
Public Class UpdateOrdersNoReceiptRequest

    ''' <summary>
    ''' XmlArrayItem wraps the batch in an Orders element containing one Order element per item.
    ''' With IsNullable False, Nothing entries are skipped, so an array of three with a Nothing in
    ''' the middle yields two Order elements.
    ''' </summary>
    Private ordersField() As UpdateOrdersNoReceiptRequestItem

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("Order", IsNullable:=False)>
    Public Property Orders() As UpdateOrdersNoReceiptRequestItem()
        Get
            Return Me.ordersField
        End Get
        Set(ByVal value As UpdateOrdersNoReceiptRequestItem())
            ' An empty array writes an empty Orders wrapper, while Nothing omits the wrapper, so
            ' the two are not equivalent on the wire.
            Me.ordersField = value
        End Set
    End Property
End Class


'''<remarks/>
<Serializable, System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
Public Class ListAccountPostingsByIdRequest

    ''' <summary>
    ''' TransactionId has no Specified flag, so it is always written; a request built without
    ''' setting it asks for transaction 0.
    ''' </summary>
    Private transactionIdField As Long

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property TransactionId() As Long
        Get
            Return Me.transactionIdField
        End Get
        Set(ByVal value As Long)
            Me.transactionIdField = value
        End Set
    End Property
End Class

'''<remarks/>
<Serializable, System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
Public Class ListAccountPostingsRequest

    ''' <summary>
    ''' StartTime is a Date written as an xs:dateTime attribute only when StartTimeSpecified is
    ''' True. The Date's Kind decides whether a "Z", a local offset, or no zone is appended.
    ''' </summary>
    Private startTimeField As Date

    ''' <summary>
    ''' If this stays False, the start bound is left out entirely, whatever StartTime holds.
    ''' </summary>
    Private startTimeFieldSpecified As Boolean

    ''' <summary>
    ''' EndTime follows the same optional pattern with its own flag, so either bound can be sent
    ''' without the other.
    ''' </summary>
    Private endTimeField As Date

    ''' <summary>
    ''' Nothing here checks that the end comes after the start when both flags are set.
    ''' </summary>
    Private endTimeFieldSpecified As Boolean

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property StartTime() As Date
        Get
            Return Me.startTimeField
        End Get
        Set(ByVal value As Date)
            Me.startTimeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property StartTimeSpecified() As Boolean
        Get
            Return Me.startTimeFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            ' As with every Specified flag in this file, the serializer also sets this on reading,
            ' so a deserialized request reports which bounds were present.
            Me.startTimeFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property EndTime() As Date
        Get
            Return Me.endTimeField
        End Get
        Set(ByVal value As Date)
            Me.endTimeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property EndTimeSpecified() As Boolean
        Get
            Return Me.endTimeFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.endTimeFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<Serializable, System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
Public Class CancelAllOrdersOnMarketRequest

    ''' <summary>
    ''' Each market id becomes its own MarketIds element, repeated directly under the request with
    ''' no wrapper. Two ids give two MarketIds elements, and Nothing gives none.
    ''' </summary>
    Private marketIdsField() As Long

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("MarketIds")>
    Public Property MarketIds() As Long()
        Get
            Return Me.marketIdsField
        End Get
        Set(ByVal value As Long())
            Me.marketIdsField = value
        End Set
    End Property
End Class

'''<remarks/>
<Serializable, System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
Public Class CancelOrdersRequest

    ''' <summary>
    ''' The element name here is the singular OrderHandle, repeated once per value. Ids {5, 6, 8}
    ''' therefore serialize as three OrderHandle elements in that order.
    ''' </summary>
    Private orderHandleField() As Long

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("OrderHandle")>
    Public Property OrderHandle() As Long()
        Get
            Return Me.orderHandleField
        End Get
        Set(ByVal value As Long())
            ' Replacing the array replaces the whole set of handles; nothing merges with earlier
            ' values.
            Me.orderHandleField = value
        End Set
    End Property
End Class

'''<remarks/>
<Serializable, System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
Public Class PlaceOrdersWithReceiptRequestItem

    ''' <summary>
    ''' One order within a placement batch. SelectionId, Stake, Price, Polarity, both expected
    ''' counters, KillType and ChannelTypeInfo have no Specified partner, and seven other values are
    ''' optional.
    ''' </summary>
    Private selectionIdField As Long

    ''' <summary>
    ''' Stake and Price below are Decimals that are always written in invariant form, so unset
    ''' values go out as 0.
    ''' </summary>
    Private stakeField As Decimal

    Private priceField As Decimal

    ''' <summary>
    ''' Polarity is a Byte code written as given. Its meaning is not defined in this file, and an
    ''' unset value sends 0.
    ''' </summary>
    Private polarityField As Byte

    ''' <summary>
    ''' In this type both expected counters are mandatory on the wire, unlike in the update item,
    ''' where each has its own Specified flag.
    ''' </summary>
    Private expectedSelectionResetCountField As Byte

    Private expectedWithdrawalSequenceNumberField As Byte

    ''' <summary>
    ''' KillType is always written here, whereas SimpleOrderRequest pairs it with KillTypeSpecified.
    ''' Code copying settings between the two types must keep that difference in mind.
    ''' </summary>
    Private killTypeField As Byte

    ''' <summary>
    ''' The threshold is sent only when FillOrKillThresholdSpecified is True, independently of
    ''' whether KillType is set.
    ''' </summary>
    Private fillOrKillThresholdField As Decimal

    Private fillOrKillThresholdFieldSpecified As Boolean

    ''' <summary>
    ''' Unlike SimpleOrderRequest, where this is always written, this flag is optional here, as is
    ''' CancelIfSelectionReset below.
    ''' </summary>
    Private cancelOnInRunningField As Boolean

    Private cancelOnInRunningFieldSpecified As Boolean

    Private cancelIfSelectionResetField As Boolean

    Private cancelIfSelectionResetFieldSpecified As Boolean

    ''' <summary>
    ''' The reprice option is a Byte code sent only when its flag is True.
    ''' </summary>
    Private withdrawalRepriceOptionField As Byte

    Private withdrawalRepriceOptionFieldSpecified As Boolean

    ''' <summary>
    ''' ExpiresAt is an optional xs:dateTime attribute, so its Date Kind controls the zone suffix,
    ''' just as for the postings time range.
    ''' </summary>
    Private expiresAtField As Date

    Private expiresAtFieldSpecified As Boolean

    ''' <summary>
    ''' This is the three-state Boolean pattern again: absent, true or false, depending on its flag.
    ''' </summary>
    Private restrictOrderToBrokerField As Boolean

    Private restrictOrderToBrokerFieldSpecified As Boolean

    ''' <summary>
    ''' This string has no flag; it is left out when Nothing and written verbatim otherwise.
    ''' </summary>
    Private channelTypeInfoField As String

    ''' <summary>
    ''' A Long reference that is only written when PunterReferenceNumberSpecified is True.
    ''' </summary>
    Private punterReferenceNumberField As Long

    Private punterReferenceNumberFieldSpecified As Boolean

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
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property Stake() As Decimal
        Get
            Return Me.stakeField
        End Get
        Set(ByVal value As Decimal)
            Me.stakeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property Price() As Decimal
        Get
            Return Me.priceField
        End Get
        Set(ByVal value As Decimal)
            Me.priceField = value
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
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property ExpectedSelectionResetCount() As Byte
        Get
            Return Me.expectedSelectionResetCountField
        End Get
        Set(ByVal value As Byte)
            Me.expectedSelectionResetCountField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property ExpectedWithdrawalSequenceNumber() As Byte
        Get
            Return Me.expectedWithdrawalSequenceNumberField
        End Get
        Set(ByVal value As Byte)
            Me.expectedWithdrawalSequenceNumberField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property KillType() As Byte
        Get
            Return Me.killTypeField
        End Get
        Set(ByVal value As Byte)
            Me.killTypeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property FillOrKillThreshold() As Decimal
        Get
            Return Me.fillOrKillThresholdField
        End Get
        Set(ByVal value As Decimal)
            ' Assigning a threshold does not set its flag, so both must be set for the value to
            ' reach the XML.
            Me.fillOrKillThresholdField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property FillOrKillThresholdSpecified() As Boolean
        Get
            Return Me.fillOrKillThresholdFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.fillOrKillThresholdFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property CancelOnInRunning() As Boolean
        Get
            Return Me.cancelOnInRunningField
        End Get
        Set(ByVal value As Boolean)
            Me.cancelOnInRunningField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property CancelOnInRunningSpecified() As Boolean
        Get
            Return Me.cancelOnInRunningFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.cancelOnInRunningFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property CancelIfSelectionReset() As Boolean
        Get
            Return Me.cancelIfSelectionResetField
        End Get
        Set(ByVal value As Boolean)
            Me.cancelIfSelectionResetField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property CancelIfSelectionResetSpecified() As Boolean
        Get
            Return Me.cancelIfSelectionResetFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.cancelIfSelectionResetFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property WithdrawalRepriceOption() As Byte
        Get
            Return Me.withdrawalRepriceOptionField
        End Get
        Set(ByVal value As Byte)
            Me.withdrawalRepriceOptionField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property WithdrawalRepriceOptionSpecified() As Boolean
        Get
            Return Me.withdrawalRepriceOptionFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.withdrawalRepriceOptionFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property ExpiresAt() As Date
        Get
            Return Me.expiresAtField
        End Get
        Set(ByVal value As Date)
            ' Assigning ExpiresAt alone has no effect on the output until ExpiresAtSpecified is
            ' also True.
            Me.expiresAtField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property ExpiresAtSpecified() As Boolean
        Get
            Return Me.expiresAtFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.expiresAtFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property RestrictOrderToBroker() As Boolean
        Get
            Return Me.restrictOrderToBrokerField
        End Get
        Set(ByVal value As Boolean)
            Me.restrictOrderToBrokerField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property RestrictOrderToBrokerSpecified() As Boolean
        Get
            Return Me.restrictOrderToBrokerFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.restrictOrderToBrokerFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property ChannelTypeInfo() As String
        Get
            Return Me.channelTypeInfoField
        End Get
        Set(ByVal value As String)
            Me.channelTypeInfoField = value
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
            ' This is the last optional member of the item. The seven flags can be combined
            ' freely, since none depends on another here.
            Me.punterReferenceNumberFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<Serializable, System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
Public Class PlaceOrdersWithReceiptRequest

    ''' <summary>
    ''' The batch is wrapped as Orders with one Order child per item, and Nothing items are skipped
    ''' because IsNullable is False.
    ''' </summary>
    Private ordersField() As PlaceOrdersWithReceiptRequestItem

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("Order", IsNullable:=False)>
    Public Property Orders() As PlaceOrdersWithReceiptRequestItem()
        Get
            Return Me.ordersField
        End Get
        Set(ByVal value As PlaceOrdersWithReceiptRequestItem())
            ' The array is kept as given, with no copy and no count check, so its order is the
            ' serialized order of the Order elements.
            Me.ordersField = value
        End Set
    End Property
End Class

'''<remarks/>
<Serializable, System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>
Public Class SimpleOrderRequest

    ''' <summary>
    ''' A single order not wrapped in a batch. Compared with PlaceOrdersWithReceiptRequestItem, the
    ''' two cancel flags here are always written while KillType becomes optional.
    ''' </summary>
    Private selectionIdField As Long

    ''' <summary>
    ''' Stake and Price are mandatory Decimal attributes with invariant formatting; for example,
    ''' 10.00 is written as "10.00".
    ''' </summary>
    Private stakeField As Decimal

    Private priceField As Decimal

    ''' <summary>
    ''' These three Byte codes have no flags and are always written, with 0 when unset.
    ''' </summary>
    Private polarityField As Byte

    Private expectedSelectionResetCountField As Byte

    Private expectedWithdrawalSequenceNumberField As Byte

    ''' <summary>
    ''' Without a Specified partner, this Boolean is always sent, so an untouched request sends
    ''' "false" rather than leaving the choice to the server.
    ''' </summary>
    Private cancelOnInRunningField As Boolean

    ''' <summary>
    ''' This is also always written, with the same default of false.
    ''' </summary>
    Private cancelIfSelectionResetField As Boolean

    ''' <summary>
    ''' This is optional, with the same zone-suffix behavior for the Date Kind as in the batch item.
    ''' </summary>
    Private expiresAtField As Date

    Private expiresAtFieldSpecified As Boolean

    ''' <summary>
    ''' This Byte code is sent only when its flag below is True.
    ''' </summary>
    Private withdrawalRepriceOptionField As Byte

    Private withdrawalRepriceOptionFieldSpecified As Boolean

    ''' <summary>
    ''' KillType is optional in this type. If KillTypeSpecified is False, no kill type is sent even
    ''' when FillOrKillThreshold is.
    ''' </summary>
    Private killTypeField As Byte

    Private killTypeFieldSpecified As Boolean

    ''' <summary>
    ''' The threshold has its own flag and is serialized independently of KillType.
    ''' </summary>
    Private fillOrKillThresholdField As Decimal

    Private fillOrKillThresholdFieldSpecified As Boolean

    ''' <summary>
    ''' This uses the three-state Boolean pattern, controlled by RestrictOrderToBrokerSpecified.
    ''' </summary>
    Private restrictOrderToBrokerField As Boolean

    Private restrictOrderToBrokerFieldSpecified As Boolean

    ''' <summary>
    ''' This string has no flag, so Nothing omits the attribute and any other value, even empty, is
    ''' written.
    ''' </summary>
    Private channelTypeInfoField As String

    ''' <summary>
    ''' This reference is sent only with its flag, matching the batch item's behavior.
    ''' </summary>
    Private punterReferenceNumberField As Long

    Private punterReferenceNumberFieldSpecified As Boolean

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
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property Stake() As Decimal
        Get
            Return Me.stakeField
        End Get
        Set(ByVal value As Decimal)
            Me.stakeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property Price() As Decimal
        Get
            Return Me.priceField
        End Get
        Set(ByVal value As Decimal)
            Me.priceField = value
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
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property ExpectedSelectionResetCount() As Byte
        Get
            Return Me.expectedSelectionResetCountField
        End Get
        Set(ByVal value As Byte)
            Me.expectedSelectionResetCountField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property ExpectedWithdrawalSequenceNumber() As Byte
        Get
            Return Me.expectedWithdrawalSequenceNumberField
        End Get
        Set(ByVal value As Byte)
            Me.expectedWithdrawalSequenceNumberField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property CancelOnInRunning() As Boolean
        Get
            Return Me.cancelOnInRunningField
        End Get
        Set(ByVal value As Boolean)
            Me.cancelOnInRunningField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property CancelIfSelectionReset() As Boolean
        Get
            Return Me.cancelIfSelectionResetField
        End Get
        Set(ByVal value As Boolean)
            Me.cancelIfSelectionResetField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property ExpiresAt() As Date
        Get
            Return Me.expiresAtField
        End Get
        Set(ByVal value As Date)
            Me.expiresAtField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property ExpiresAtSpecified() As Boolean
        Get
            Return Me.expiresAtFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.expiresAtFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property WithdrawalRepriceOption() As Byte
        Get
            Return Me.withdrawalRepriceOptionField
        End Get
        Set(ByVal value As Byte)
            Me.withdrawalRepriceOptionField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property WithdrawalRepriceOptionSpecified() As Boolean
        Get
            Return Me.withdrawalRepriceOptionFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.withdrawalRepriceOptionFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property KillType() As Byte
        Get
            Return Me.killTypeField
        End Get
        Set(ByVal value As Byte)
            ' This stores the code as given; KillTypeSpecified is left untouched, so the caller
            ' must set it too.
            Me.killTypeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property KillTypeSpecified() As Boolean
        Get
            Return Me.killTypeFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.killTypeFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property FillOrKillThreshold() As Decimal
        Get
            Return Me.fillOrKillThresholdField
        End Get
        Set(ByVal value As Decimal)
            Me.fillOrKillThresholdField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property FillOrKillThresholdSpecified() As Boolean
        Get
            Return Me.fillOrKillThresholdFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.fillOrKillThresholdFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property RestrictOrderToBroker() As Boolean
        Get
            Return Me.restrictOrderToBrokerField
        End Get
        Set(ByVal value As Boolean)
            Me.restrictOrderToBrokerField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property RestrictOrderToBrokerSpecified() As Boolean
        Get
            Return Me.restrictOrderToBrokerFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.restrictOrderToBrokerFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property ChannelTypeInfo() As String
        Get
            Return Me.channelTypeInfoField
        End Get
        Set(ByVal value As String)
            Me.channelTypeInfoField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public Property PunterReferenceNumber() As Long
        Get
            Return Me.punterReferenceNumberField
        End Get
        Set(ByVal value As Long)
            ' Storing a reference of 0 is allowed and is sent as "0" once the flag is True.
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
            ' This flag and its partner close the single-order shape. Six optional values here can
            ' each be toggled without affecting the always-written ones.
            Me.punterReferenceNumberFieldSpecified = value
        End Set
    End Property
End Class

End Namespace
