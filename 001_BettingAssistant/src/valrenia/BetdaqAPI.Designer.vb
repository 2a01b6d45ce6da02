Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace valrenia
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Partial Public Class CancelAllOrdersOnMarketResponse
        Inherits BaseResponse
        
        Private orderIdsField() As Long
        
        Private orderField() As CancelAllOrdersOnMarketResponseItem
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("OrderIds")>  _
        Public Property OrderIds() As Long()
            Get
                Return Me.orderIdsField
            End Get
            Set
                Me.orderIdsField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Order")>  _
        Public Property Order() As CancelAllOrdersOnMarketResponseItem()
            Get
                Return Me.orderField
            End Get
            Set
                Me.orderField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Partial Public Class GetPricesResponse
        Inherits BaseResponse
        
        Private marketPricesField() As MarketTypeWithPrices
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("MarketPrices")>  _
        Public Property MarketPrices() As MarketTypeWithPrices()
            Get
                Return Me.marketPricesField
            End Get
            Set
                Me.marketPricesField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Partial Public Class ListMarketWithdrawalHistoryResponse
        Inherits BaseResponse
        
        Private withdrawalsField() As ListMarketWithdrawalHistoryResponseItem
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Withdrawals")>  _
        Public Property Withdrawals() As ListMarketWithdrawalHistoryResponseItem()
            Get
                Return Me.withdrawalsField
            End Get
            Set
                Me.withdrawalsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Partial Public Class GetMarketInformationResponse
        Inherits BaseResponse
        
        Private marketsField() As MarketType
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Markets")>  _
        Public Property Markets() As MarketType()
            Get
                Return Me.marketsField
            End Get
            Set
                Me.marketsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Partial Public Class GetEventSubTreeNoSelectionsResponse
        Inherits BaseResponse
        
        Private eventClassifiersField() As EventClassifierType
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("EventClassifiers")>  _
        Public Property EventClassifiers() As EventClassifierType()
            Get
                Return Me.eventClassifiersField
            End Get
            Set
                Me.eventClassifiersField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Partial Public Class GetEventSubTreeWithSelectionsResponse
        Inherits BaseResponse
        
        Private eventClassifiersField() As EventClassifierType
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("EventClassifiers")>  _
        Public Property EventClassifiers() As EventClassifierType()
            Get
                Return Me.eventClassifiersField
            End Get
            Set
                Me.eventClassifiersField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Partial Public Class ListTopLevelEventsResponse
        Inherits BaseResponse
        
        Private eventClassifiersField() As EventClassifierType
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("EventClassifiers")>  _
        Public Property EventClassifiers() As EventClassifierType()
            Get
                Return Me.eventClassifiersField
            End Get
            Set
                Me.eventClassifiersField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Partial Public Class GetOrderDetailsResponse
        Inherits BaseResponse
        
        Private orderSettlementInformationField As OrderSettlementInformationType
        
        Private auditLogField() As AuditLogItem
        
        Private selectionIdField As Long
        
        Private selectionIdFieldSpecified As Boolean
        
        Private orderStatusField As Byte
        
        Private orderStatusFieldSpecified As Boolean
        
        Private issuedAtField As Date
        
        Private issuedAtFieldSpecified As Boolean
        
        Private lastChangedAtField As Date
        
        Private lastChangedAtFieldSpecified As Boolean
        
        Private expiresAtField As Date
        
        Private expiresAtFieldSpecified As Boolean
        
        Private validFromField As Date
        
        Private validFromFieldSpecified As Boolean
        
        Private restrictOrderToBrokerField As Boolean
        
        Private restrictOrderToBrokerFieldSpecified As Boolean
        
        Private orderFillTypeField As Byte
        
        Private orderFillTypeFieldSpecified As Boolean
        
        Private fillOrKillThresholdField As Decimal
        
        Private fillOrKillThresholdFieldSpecified As Boolean
        
        Private marketIdField As Long
        
        Private marketIdFieldSpecified As Boolean
        
        Private marketStatusField As Byte
        
        Private marketStatusFieldSpecified As Boolean
        
        Private requestedStakeField As Decimal
        
        Private requestedStakeFieldSpecified As Boolean
        
        Private requestedPriceField As Decimal
        
        Private requestedPriceFieldSpecified As Boolean
        
        Private expectedSelectionResetCountField As Byte
        
        Private expectedSelectionResetCountFieldSpecified As Boolean
        
        Private totalStakeField As Decimal
        
        Private totalStakeFieldSpecified As Boolean
        
        Private unmatchedStakeField As Decimal
        
        Private unmatchedStakeFieldSpecified As Boolean
        
        Private averagePriceField As Decimal
        
        Private averagePriceFieldSpecified As Boolean
        
        Private matchingTimeStampField As Date
        
        Private matchingTimeStampFieldSpecified As Boolean
        
        Private polarityField As Byte
        
        Private polarityFieldSpecified As Boolean
        
        Private withdrawalRepriceOptionField As Byte
        
        Private withdrawalRepriceOptionFieldSpecified As Boolean
        
        Private cancelOnInRunningField As Boolean
        
        Private cancelOnInRunningFieldSpecified As Boolean
        
        Private cancelIfSelectionResetField As Boolean
        
        Private cancelIfSelectionResetFieldSpecified As Boolean
        
        Private sequenceNumberField As Long
        
        Private sequenceNumberFieldSpecified As Boolean
        
        Private punterReferenceNumberField As Long
        
        Private punterReferenceNumberFieldSpecified As Boolean
        
        Private marketTypeField As Byte
        
        Private marketTypeFieldSpecified As Boolean
        
        Private expectedWithdrawalSequenceNumberField As Byte
        
        Private expectedWithdrawalSequenceNumberFieldSpecified As Boolean
        
        '''<remarks/>
        Public Property OrderSettlementInformation() As OrderSettlementInformationType
            Get
                Return Me.orderSettlementInformationField
            End Get
            Set
                Me.orderSettlementInformationField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("AuditLog", IsNullable:=false)>  _
        Public Property AuditLog() As AuditLogItem()
            Get
                Return Me.auditLogField
            End Get
            Set
                Me.auditLogField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property SelectionId() As Long
            Get
                Return Me.selectionIdField
            End Get
            Set
                Me.selectionIdField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property SelectionIdSpecified() As Boolean
            Get
                Return Me.selectionIdFieldSpecified
            End Get
            Set
                Me.selectionIdFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property OrderStatus() As Byte
            Get
                Return Me.orderStatusField
            End Get
            Set
                Me.orderStatusField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property OrderStatusSpecified() As Boolean
            Get
                Return Me.orderStatusFieldSpecified
            End Get
            Set
                Me.orderStatusFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property IssuedAt() As Date
            Get
                Return Me.issuedAtField
            End Get
            Set
                Me.issuedAtField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IssuedAtSpecified() As Boolean
            Get
                Return Me.issuedAtFieldSpecified
            End Get
            Set
                Me.issuedAtFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property LastChangedAt() As Date
            Get
                Return Me.lastChangedAtField
            End Get
            Set
                Me.lastChangedAtField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property LastChangedAtSpecified() As Boolean
            Get
                Return Me.lastChangedAtFieldSpecified
            End Get
            Set
                Me.lastChangedAtFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property ExpiresAt() As Date
            Get
                Return Me.expiresAtField
            End Get
            Set
                Me.expiresAtField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ExpiresAtSpecified() As Boolean
            Get
                Return Me.expiresAtFieldSpecified
            End Get
            Set
                Me.expiresAtFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property ValidFrom() As Date
            Get
                Return Me.validFromField
            End Get
            Set
                Me.validFromField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ValidFromSpecified() As Boolean
            Get
                Return Me.validFromFieldSpecified
            End Get
            Set
                Me.validFromFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property RestrictOrderToBroker() As Boolean
            Get
                Return Me.restrictOrderToBrokerField
            End Get
            Set
                Me.restrictOrderToBrokerField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property RestrictOrderToBrokerSpecified() As Boolean
            Get
                Return Me.restrictOrderToBrokerFieldSpecified
            End Get
            Set
                Me.restrictOrderToBrokerFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property OrderFillType() As Byte
            Get
                Return Me.orderFillTypeField
            End Get
            Set
                Me.orderFillTypeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property OrderFillTypeSpecified() As Boolean
            Get
                Return Me.orderFillTypeFieldSpecified
            End Get
            Set
                Me.orderFillTypeFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property FillOrKillThreshold() As Decimal
            Get
                Return Me.fillOrKillThresholdField
            End Get
            Set
                Me.fillOrKillThresholdField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property FillOrKillThresholdSpecified() As Boolean
            Get
                Return Me.fillOrKillThresholdFieldSpecified
            End Get
            Set
                Me.fillOrKillThresholdFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property MarketId() As Long
            Get
                Return Me.marketIdField
            End Get
            Set
                Me.marketIdField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MarketIdSpecified() As Boolean
            Get
                Return Me.marketIdFieldSpecified
            End Get
            Set
                Me.marketIdFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property MarketStatus() As Byte
            Get
                Return Me.marketStatusField
            End Get
            Set
                Me.marketStatusField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MarketStatusSpecified() As Boolean
            Get
                Return Me.marketStatusFieldSpecified
            End Get
            Set
                Me.marketStatusFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property RequestedStake() As Decimal
            Get
                Return Me.requestedStakeField
            End Get
            Set
                Me.requestedStakeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property RequestedStakeSpecified() As Boolean
            Get
                Return Me.requestedStakeFieldSpecified
            End Get
            Set
                Me.requestedStakeFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property RequestedPrice() As Decimal
            Get
                Return Me.requestedPriceField
            End Get
            Set
                Me.requestedPriceField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property RequestedPriceSpecified() As Boolean
            Get
                Return Me.requestedPriceFieldSpecified
            End Get
            Set
                Me.requestedPriceFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property ExpectedSelectionResetCount() As Byte
            Get
                Return Me.expectedSelectionResetCountField
            End Get
            Set
                Me.expectedSelectionResetCountField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ExpectedSelectionResetCountSpecified() As Boolean
            Get
                Return Me.expectedSelectionResetCountFieldSpecified
            End Get
            Set
                Me.expectedSelectionResetCountFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property TotalStake() As Decimal
            Get
                Return Me.totalStakeField
            End Get
            Set
                Me.totalStakeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property TotalStakeSpecified() As Boolean
            Get
                Return Me.totalStakeFieldSpecified
            End Get
            Set
                Me.totalStakeFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property UnmatchedStake() As Decimal
            Get
                Return Me.unmatchedStakeField
            End Get
            Set
                Me.unmatchedStakeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property UnmatchedStakeSpecified() As Boolean
            Get
                Return Me.unmatchedStakeFieldSpecified
            End Get
            Set
                Me.unmatchedStakeFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property AveragePrice() As Decimal
            Get
                Return Me.averagePriceField
            End Get
            Set
                Me.averagePriceField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AveragePriceSpecified() As Boolean
            Get
                Return Me.averagePriceFieldSpecified
            End Get
            Set
                Me.averagePriceFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property MatchingTimeStamp() As Date
            Get
                Return Me.matchingTimeStampField
            End Get
            Set
                Me.matchingTimeStampField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MatchingTimeStampSpecified() As Boolean
            Get
                Return Me.matchingTimeStampFieldSpecified
            End Get
            Set
                Me.matchingTimeStampFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Polarity() As Byte
            Get
                Return Me.polarityField
            End Get
            Set
                Me.polarityField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property PolaritySpecified() As Boolean
            Get
                Return Me.polarityFieldSpecified
            End Get
            Set
                Me.polarityFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property WithdrawalRepriceOption() As Byte
            Get
                Return Me.withdrawalRepriceOptionField
            End Get
            Set
                Me.withdrawalRepriceOptionField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property WithdrawalRepriceOptionSpecified() As Boolean
            Get
                Return Me.withdrawalRepriceOptionFieldSpecified
            End Get
            Set
                Me.withdrawalRepriceOptionFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property CancelOnInRunning() As Boolean
            Get
                Return Me.cancelOnInRunningField
            End Get
            Set
                Me.cancelOnInRunningField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property CancelOnInRunningSpecified() As Boolean
            Get
                Return Me.cancelOnInRunningFieldSpecified
            End Get
            Set
                Me.cancelOnInRunningFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property CancelIfSelectionReset() As Boolean
            Get
                Return Me.cancelIfSelectionResetField
            End Get
            Set
                Me.cancelIfSelectionResetField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property CancelIfSelectionResetSpecified() As Boolean
            Get
                Return Me.cancelIfSelectionResetFieldSpecified
            End Get
            Set
                Me.cancelIfSelectionResetFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property SequenceNumber() As Long
            Get
                Return Me.sequenceNumberField
            End Get
            Set
                Me.sequenceNumberField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property SequenceNumberSpecified() As Boolean
            Get
                Return Me.sequenceNumberFieldSpecified
            End Get
            Set
                Me.sequenceNumberFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property PunterReferenceNumber() As Long
            Get
                Return Me.punterReferenceNumberField
            End Get
            Set
                Me.punterReferenceNumberField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property PunterReferenceNumberSpecified() As Boolean
            Get
                Return Me.punterReferenceNumberFieldSpecified
            End Get
            Set
                Me.punterReferenceNumberFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property MarketType() As Byte
            Get
                Return Me.marketTypeField
            End Get
            Set
                Me.marketTypeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MarketTypeSpecified() As Boolean
            Get
                Return Me.marketTypeFieldSpecified
            End Get
            Set
                Me.marketTypeFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property ExpectedWithdrawalSequenceNumber() As Byte
            Get
                Return Me.expectedWithdrawalSequenceNumberField
            End Get
            Set
                Me.expectedWithdrawalSequenceNumberField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ExpectedWithdrawalSequenceNumberSpecified() As Boolean
            Get
                Return Me.expectedWithdrawalSequenceNumberFieldSpecified
            End Get
            Set
                Me.expectedWithdrawalSequenceNumberFieldSpecified = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Partial Public Class ListAccountPostingsByIdResponse
        Inherits BaseResponse
        
        Private ordersField() As ListAccountPostingsByIdResponseItem
        
        Private currencyField As String
        
        Private availableFundsField As Decimal
        
        Private availableFundsFieldSpecified As Boolean
        
        Private balanceField As Decimal
        
        Private balanceFieldSpecified As Boolean
        
        Private creditField As Decimal
        
        Private creditFieldSpecified As Boolean
        
        Private exposureField As Decimal
        
        Private exposureFieldSpecified As Boolean
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("Order", IsNullable:=false)>  _
        Public Property Orders() As ListAccountPostingsByIdResponseItem()
            Get
                Return Me.ordersField
            End Get
            Set
                Me.ordersField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Currency() As String
            Get
                Return Me.currencyField
            End Get
            Set
                Me.currencyField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property AvailableFunds() As Decimal
            Get
                Return Me.availableFundsField
            End Get
            Set
                Me.availableFundsField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AvailableFundsSpecified() As Boolean
            Get
                Return Me.availableFundsFieldSpecified
            End Get
            Set
                Me.availableFundsFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Balance() As Decimal
            Get
                Return Me.balanceField
            End Get
            Set
                Me.balanceField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property BalanceSpecified() As Boolean
            Get
                Return Me.balanceFieldSpecified
            End Get
            Set
                Me.balanceFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Credit() As Decimal
            Get
                Return Me.creditField
            End Get
            Set
                Me.creditField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property CreditSpecified() As Boolean
            Get
                Return Me.creditFieldSpecified
            End Get
            Set
                Me.creditFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Exposure() As Decimal
            Get
                Return Me.exposureField
            End Get
            Set
                Me.exposureField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ExposureSpecified() As Boolean
            Get
                Return Me.exposureFieldSpecified
            End Get
            Set
                Me.exposureFieldSpecified = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Partial Public Class ListAccountPostingsResponse
        Inherits BaseResponse
        
        Private ordersField() As ListAccountPostingsResponseItem
        
        Private currencyField As String
        
        Private availableFundsField As Decimal
        
        Private availableFundsFieldSpecified As Boolean
        
        Private balanceField As Decimal
        
        Private balanceFieldSpecified As Boolean
        
        Private creditField As Decimal
        
        Private creditFieldSpecified As Boolean
        
        Private exposureField As Decimal
        
        Private exposureFieldSpecified As Boolean
        
        Private haveAllPostingsBeenReturnedField As Boolean
        
        Private haveAllPostingsBeenReturnedFieldSpecified As Boolean
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("Order", IsNullable:=false)>  _
        Public Property Orders() As ListAccountPostingsResponseItem()
            Get
                Return Me.ordersField
            End Get
            Set
                Me.ordersField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Currency() As String
            Get
                Return Me.currencyField
            End Get
            Set
                Me.currencyField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property AvailableFunds() As Decimal
            Get
                Return Me.availableFundsField
            End Get
            Set
                Me.availableFundsField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AvailableFundsSpecified() As Boolean
            Get
                Return Me.availableFundsFieldSpecified
            End Get
            Set
                Me.availableFundsFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Balance() As Decimal
            Get
                Return Me.balanceField
            End Get
            Set
                Me.balanceField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property BalanceSpecified() As Boolean
            Get
                Return Me.balanceFieldSpecified
            End Get
            Set
                Me.balanceFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Credit() As Decimal
            Get
                Return Me.creditField
            End Get
            Set
                Me.creditField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property CreditSpecified() As Boolean
            Get
                Return Me.creditFieldSpecified
            End Get
            Set
                Me.creditFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Exposure() As Decimal
            Get
                Return Me.exposureField
            End Get
            Set
                Me.exposureField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ExposureSpecified() As Boolean
            Get
                Return Me.exposureFieldSpecified
            End Get
            Set
                Me.exposureFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property HaveAllPostingsBeenReturned() As Boolean
            Get
                Return Me.haveAllPostingsBeenReturnedField
            End Get
            Set
                Me.haveAllPostingsBeenReturnedField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property HaveAllPostingsBeenReturnedSpecified() As Boolean
            Get
                Return Me.haveAllPostingsBeenReturnedFieldSpecified
            End Get
            Set
                Me.haveAllPostingsBeenReturnedFieldSpecified = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Partial Public Class UpdateOrdersNoReceiptResponse
        Inherits BaseResponse
        
        Private ordersField() As UpdateOrdersNoReceiptResponseItem
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("Order", IsNullable:=false)>  _
        Public Property Orders() As UpdateOrdersNoReceiptResponseItem()
            Get
                Return Me.ordersField
            End Get
            Set
                Me.ordersField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Partial Public Class CancelAllOrdersResponse
        Inherits BaseResponse
        
        Private cancelledOrdersHandlesField() As Long
        
        Private ordersField() As CancelAllOrdersResponseItem
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("OrderHandle", IsNullable:=false)>  _
        Public Property CancelledOrdersHandles() As Long()
            Get
                Return Me.cancelledOrdersHandlesField
            End Get
            Set
                Me.cancelledOrdersHandlesField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("Order", IsNullable:=false)>  _
        Public Property Orders() As CancelAllOrdersResponseItem()
            Get
                Return Me.ordersField
            End Get
            Set
                Me.ordersField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Partial Public Class CancelOrdersResponse
        Inherits BaseResponse
        
        Private cancelledOrdersHandlesField() As Long
        
        Private ordersField() As CancelOrdersResponseItem
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("OrderHandle", IsNullable:=false)>  _
        Public Property CancelledOrdersHandles() As Long()
            Get
                Return Me.cancelledOrdersHandlesField
            End Get
            Set
                Me.cancelledOrdersHandlesField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("Order", IsNullable:=false)>  _
        Public Property Orders() As CancelOrdersResponseItem()
            Get
                Return Me.ordersField
            End Get
            Set
                Me.ordersField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Partial Public Class PlaceOrdersWithReceiptResponse
        Inherits BaseResponse
        
        Private ordersField() As PlaceOrdersWithReceiptResponseItem
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("Order", IsNullable:=false)>  _
        Public Property Orders() As PlaceOrdersWithReceiptResponseItem()
            Get
                Return Me.ordersField
            End Get
            Set
                Me.ordersField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Partial Public Class PlaceOrdersNoReceiptResponse
        Inherits BaseResponse
        
        Private orderHandlesField() As Long
        
        Private ordersField() As PlaceOrdersNoReceiptResponseItem
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("OrderHandle", IsNullable:=false)>  _
        Public Property OrderHandles() As Long()
            Get
                Return Me.orderHandlesField
            End Get
            Set
                Me.orderHandlesField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("Order", IsNullable:=false)>  _
        Public Property Orders() As PlaceOrdersNoReceiptResponseItem()
            Get
                Return Me.ordersField
            End Get
            Set
                Me.ordersField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Partial Public Class ListOrdersChangedSinceResponse
        Inherits BaseResponse
        
        Private ordersField() As [Order]
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
        Public Property Orders() As [Order]()
            Get
                Return Me.ordersField
            End Get
            Set
                Me.ordersField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Partial Public Class ListBootstrapOrdersResponse
        Inherits BaseResponse
        
        Private ordersField() As [Order]
        
        Private maximumSequenceNumberField As Long
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
        Public Property Orders() As [Order]()
            Get
                Return Me.ordersField
            End Get
            Set
                Me.ordersField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property MaximumSequenceNumber() As Long
            Get
                Return Me.maximumSequenceNumberField
            End Get
            Set
                Me.maximumSequenceNumberField = value
            End Set
        End Property
    End Class
    
End Namespace
