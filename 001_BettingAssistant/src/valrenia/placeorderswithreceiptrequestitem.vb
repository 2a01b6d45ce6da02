' Describes one order inside a place-orders-with-receipt batch, and every property becomes an
' attribute of one Order element. The core order data are plain value types that are always
' written. Most optional conditions pair a value with an XmlIgnore'd Specified flag that
' XmlSerializer checks before writing that value. Setting an optional value without also setting
' its flag True leaves it out of the request.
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
    Public Class PlaceOrdersWithReceiptRequestItem
        
        ''' <summary>
        ''' SelectionId, Stake, Price, Polarity, both expected counters and KillType have no
        ''' Specified partner, so each is always serialized, and an unset one goes out as 0.
        ''' </summary>
        Private selectionIdField As Long
        
        Private stakeField As Decimal
        
        Private priceField As Decimal
        
        Private polarityField As Byte
        
        Private expectedSelectionResetCountField As Byte
        
        Private expectedWithdrawalSequenceNumberField As Byte
        
        Private killTypeField As Byte
        
        Private fillOrKillThresholdField As Decimal
        
        ''' <summary>
        ''' Each ...FieldSpecified field backs an XmlIgnore property and starts False, so a new item
        ''' serializes only the always-written members.
        ''' </summary>
        Private fillOrKillThresholdFieldSpecified As Boolean
        
        Private cancelOnInRunningField As Boolean
        
        Private cancelOnInRunningFieldSpecified As Boolean
        
        Private cancelIfSelectionResetField As Boolean
        
        Private cancelIfSelectionResetFieldSpecified As Boolean
        
        Private withdrawalRepriceOptionField As Byte
        
        Private withdrawalRepriceOptionFieldSpecified As Boolean
        
        Private expiresAtField As Date
        
        Private expiresAtFieldSpecified As Boolean
        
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
        
        ''' <summary>
        ''' Decimal is written with invariant formatting, so a stake of 2.5 appears as "2.5"
        ''' whatever the machine's culture.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Stake() As Decimal
            Get
                Return Me.stakeField
            End Get
            Set
                Me.stakeField = value
            End Set
        End Property
        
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
        ''' Polarity is a raw Byte code with no enum or check in this class, so any value from 0 to
        ''' 255 is accepted and sent as given.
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
        ''' Both expected counters are Bytes holding 0 to 255; CByte on a value above 255 throws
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
        ''' Unlike SimpleOrderRequest, KillType here has no Specified flag, so it is sent even when
        ''' the order carries no fill-or-kill threshold.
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
        
        ''' <summary>
        ''' The threshold is only sent when FillOrKillThresholdSpecified is True, independently of
        ''' KillType; a threshold of 0 still appears if the flag is set.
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
        
        ''' <summary>
        ''' Setting this flag is the only way to get the threshold into the XML; when reading, the
        ''' serializer sets it if the attribute was present.
        ''' </summary>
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
        ''' CancelOnInRunning is left out unless CancelOnInRunningSpecified is True, so assigning
        ''' False alone and assigning nothing produce identical XML.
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
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property CancelOnInRunningSpecified() As Boolean
            Get
                Return Me.cancelOnInRunningFieldSpecified
            End Get
            Set
                Me.cancelOnInRunningFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same pairing as CancelOnInRunning: the Boolean value reaches the Order element only when
        ''' its Specified flag is also True.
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
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property CancelIfSelectionResetSpecified() As Boolean
            Get
                Return Me.cancelIfSelectionResetFieldSpecified
            End Get
            Set
                Me.cancelIfSelectionResetFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' WithdrawalRepriceOption is an optional Byte code, sent only when
        ''' WithdrawalRepriceOptionSpecified is set.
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
        ''' ExpiresAt is written in xs:dateTime form when ExpiresAtSpecified is True; the Date's
        ''' Kind decides whether a UTC marker or a local offset is included.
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
        ''' RestrictOrderToBroker follows the same value-plus-flag rule as the other optional
        ''' Booleans.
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
        ''' ChannelTypeInfo has no flag: a Nothing string drops the attribute, and any other value
        ''' is written as given, escaped for XML.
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
        ''' PunterReferenceNumber is a Long sent only when PunterReferenceNumberSpecified is True,
        ''' so a reference of 0 can still be sent on purpose by setting the flag.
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
