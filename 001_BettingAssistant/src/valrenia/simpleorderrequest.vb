' Describes a single order placed on its own rather than in a batch, serialized as attributes of
' one request element. It carries the same order data as PlaceOrdersWithReceiptRequestItem but
' pairs Specified flags with different members. Here KillType is optional, while CancelOnInRunning
' and CancelIfSelectionReset are always written. XmlSerializer checks each XmlIgnore'd Specified
' flag before writing its partner, so an optional value set without its flag is silently dropped.
Option Explicit On
Option Strict On

Imports System
Imports System.Diagnostics
Imports System.Web.Services
Imports System.ComponentModel
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace valrenia
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class SimpleOrderRequest
        
        ''' <summary>
        ''' SelectionId, Stake, Price, Polarity and the two expected counters have no Specified flag
        ''' and are always serialized; an unset one is sent as 0.
        ''' </summary>
        Private selectionIdField As Long
        
        Private stakeField As Decimal
        
        Private priceField As Decimal
        
        Private polarityField As Byte
        
        Private expectedSelectionResetCountField As Byte
        
        Private expectedWithdrawalSequenceNumberField As Byte
        
        Private cancelOnInRunningField As Boolean
        
        Private cancelIfSelectionResetField As Boolean
        
        Private expiresAtField As Date
        
        Private expiresAtFieldSpecified As Boolean
        
        Private withdrawalRepriceOptionField As Byte
        
        Private withdrawalRepriceOptionFieldSpecified As Boolean
        
        ''' <summary>
        ''' killTypeFieldSpecified exists here but not in the batch item, so code that copies orders
        ''' between the two types must set or check this flag separately.
        ''' </summary>
        Private killTypeField As Byte
        
        Private killTypeFieldSpecified As Boolean
        
        Private fillOrKillThresholdField As Decimal
        
        Private fillOrKillThresholdFieldSpecified As Boolean
        
        Private restrictOrderToBrokerField As Boolean
        
        Private restrictOrderToBrokerFieldSpecified As Boolean
        
        Private channelTypeInfoField As String
        
        Private punterReferenceNumberField As Long
        
        Private punterReferenceNumberFieldSpecified As Boolean
        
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
        Public Property Stake() As Decimal
            Get
                Return Me.stakeField
            End Get
            Set
                Me.stakeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Price is a Decimal written in invariant form, so 1.95 serializes as "1.95" even where
        ''' the local culture uses a comma separator.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Price() As Decimal
            Get
                Return Me.priceField
            End Get
            Set
                Me.priceField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Polarity is an unchecked Byte code, so any value from 0 to 255 is sent exactly as
        ''' assigned.
        ''' </summary>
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
        ''' The expected counters are Bytes; converting a value above 255 with CByte throws
        ''' OverflowException before anything is serialized.
        ''' </summary>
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
        
        ''' <summary>
        ''' Without a Specified partner, CancelOnInRunning is always written, so an untouched
        ''' request sends CancelOnInRunning="false" instead of omitting it.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property CancelOnInRunning() As Boolean
            Get
                Return Me.cancelOnInRunningField
            End Get
            Set
                Me.cancelOnInRunningField = value
            End Set
        End Property
        
        ''' <summary>
        ''' CancelIfSelectionReset is likewise always present and defaults to "false".
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property CancelIfSelectionReset() As Boolean
            Get
                Return Me.cancelIfSelectionResetField
            End Get
            Set
                Me.cancelIfSelectionResetField = value
            End Set
        End Property
        
        ''' <summary>
        ''' ExpiresAt is only written when ExpiresAtSpecified is True; the Date's Kind controls
        ''' whether the xs:dateTime text carries a UTC marker or a local offset.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property ExpiresAt() As Date
            Get
                Return Me.expiresAtField
            End Get
            Set
                Me.expiresAtField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Setting this flag True without assigning ExpiresAt sends the default Date of 1 January
        ''' 0001.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ExpiresAtSpecified() As Boolean
            Get
                Return Me.expiresAtFieldSpecified
            End Get
            Set
                Me.expiresAtFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' The reprice option is an optional Byte code, omitted unless its flag is set.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property WithdrawalRepriceOption() As Byte
            Get
                Return Me.withdrawalRepriceOptionField
            End Get
            Set
                Me.withdrawalRepriceOptionField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property WithdrawalRepriceOptionSpecified() As Boolean
            Get
                Return Me.withdrawalRepriceOptionFieldSpecified
            End Get
            Set
                Me.withdrawalRepriceOptionFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' KillType is optional here, gated by KillTypeSpecified, and independent of
        ''' FillOrKillThreshold: either one can be sent without the other.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property KillType() As Byte
            Get
                Return Me.killTypeField
            End Get
            Set
                Me.killTypeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property KillTypeSpecified() As Boolean
            Get
                Return Me.killTypeFieldSpecified
            End Get
            Set
                Me.killTypeFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' The threshold reaches the XML only when FillOrKillThresholdSpecified is True; a
        ''' threshold of 0 is then sent rather than treated as absent.
        ''' </summary>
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
        
        ''' <summary>
        ''' Assigning RestrictOrderToBroker = True has no effect on the request unless
        ''' RestrictOrderToBrokerSpecified is also True.
        ''' </summary>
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
        
        ''' <summary>
        ''' ChannelTypeInfo is the only reference-type member: Nothing drops the attribute, and any
        ''' other string is written with XML escaping.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property ChannelTypeInfo() As String
            Get
                Return Me.channelTypeInfoField
            End Get
            Set
                Me.channelTypeInfoField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The punter reference is a Long gated by its own flag, so it can be left out entirely or
        ''' sent as any value, including 0.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property PunterReferenceNumber() As Long
            Get
                Return Me.punterReferenceNumberField
            End Get
            Set
                Me.punterReferenceNumberField = value
            End Set
        End Property
        
        ''' <summary>
        ''' On deserialization the serializer sets this flag True when the attribute appeared, so it
        ''' also tells readers whether a reference was present.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property PunterReferenceNumberSpecified() As Boolean
            Get
                Return Me.punterReferenceNumberFieldSpecified
            End Get
            Set
                Me.punterReferenceNumberFieldSpecified = value
            End Set
        End Property
    End Class
    
End Namespace
