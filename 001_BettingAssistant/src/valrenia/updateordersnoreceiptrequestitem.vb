' Describes a change to one existing order: the bet to change, a stake delta and a price, plus
' optional expected counters and flags. Only DeltaStake and Price are always written. Every other
' value is paired with an XmlIgnore'd Specified flag that XmlSerializer checks before writing it,
' so members whose flag is not set are left out of the Order element.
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
    Public Class UpdateOrdersNoReceiptRequestItem
        
        ''' <summary>
        ''' Even BetId is optional to the serializer: unless BetIdSpecified is True, the Order
        ''' element carries no BetId attribute.
        ''' </summary>
        Private betIdField As Long
        
        Private betIdFieldSpecified As Boolean
        
        Private deltaStakeField As Decimal
        
        Private priceField As Decimal
        
        Private expectedSelectionResetCountField As Byte
        
        Private expectedSelectionResetCountFieldSpecified As Boolean
        
        Private expectedWithdrawalSequenceNumberField As Byte
        
        Private expectedWithdrawalSequenceNumberFieldSpecified As Boolean
        
        Private cancelOnInRunningField As Boolean
        
        Private cancelOnInRunningFieldSpecified As Boolean
        
        Private cancelIfSelectionResetField As Boolean
        
        Private cancelIfSelectionResetFieldSpecified As Boolean
        
        Private setToBeSPIfUnmatchedField As Boolean
        
        ''' <summary>
        ''' Each ...FieldSpecified field backs an XmlIgnore property and starts False, so a new item
        ''' serializes only DeltaStake and Price.
        ''' </summary>
        Private setToBeSPIfUnmatchedFieldSpecified As Boolean
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property BetId() As Long
            Get
                Return Me.betIdField
            End Get
            Set
                Me.betIdField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Defaults to False; forgetting to set it sends an update whose target bet is not named.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property BetIdSpecified() As Boolean
            Get
                Return Me.betIdFieldSpecified
            End Get
            Set
                Me.betIdFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' DeltaStake has no flag and is always sent, and an untouched value goes out as 0. Decimal
        ''' text is culture-invariant, so -1.5 serializes as "-1.5".
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property DeltaStake() As Decimal
            Get
                Return Me.deltaStakeField
            End Get
            Set
                Me.deltaStakeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Price is always written too, so leaving it unset sends Price="0".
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
        ''' Unlike in the place-order types, the expected counters are optional here, and each is
        ''' sent only when its own Specified flag is True.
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
        
        ''' <summary>
        ''' Setting this flag True without assigning the counter sends 0.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ExpectedSelectionResetCountSpecified() As Boolean
            Get
                Return Me.expectedSelectionResetCountFieldSpecified
            End Get
            Set
                Me.expectedSelectionResetCountFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' The withdrawal counter's flag is independent of the reset counter's, so either one can
        ''' be sent alone.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property ExpectedWithdrawalSequenceNumber() As Byte
            Get
                Return Me.expectedWithdrawalSequenceNumberField
            End Get
            Set
                Me.expectedWithdrawalSequenceNumberField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ExpectedWithdrawalSequenceNumberSpecified() As Boolean
            Get
                Return Me.expectedWithdrawalSequenceNumberFieldSpecified
            End Get
            Set
                Me.expectedWithdrawalSequenceNumberFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' CancelOnInRunning is dropped unless CancelOnInRunningSpecified is True, so setting False
        ''' alone produces the same XML as leaving it unset.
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
        ''' Same value-plus-flag rule as CancelOnInRunning.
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
        ''' SetToBeSPIfUnmatched exists only on this update type; like the other Booleans, it is
        ''' written only when its flag is True.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property SetToBeSPIfUnmatched() As Boolean
            Get
                Return Me.setToBeSPIfUnmatchedField
            End Get
            Set
                Me.setToBeSPIfUnmatchedField = value
            End Set
        End Property
        
        ''' <summary>
        ''' On deserialization the serializer sets each such flag True when its attribute was
        ''' present, so the flags also report which values arrived.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property SetToBeSPIfUnmatchedSpecified() As Boolean
            Get
                Return Me.setToBeSPIfUnmatchedFieldSpecified
            End Get
            Set
                Me.setToBeSPIfUnmatchedFieldSpecified = value
            End Set
        End Property
    End Class
    
End Namespace
