Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace betdaq

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub ListSelectionsChangedSinceCompletedEventHandler(ByVal sender As Object, ByVal e As ListSelectionsChangedSinceCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub ListTopLevelEventsCompletedEventHandler(ByVal sender As Object, ByVal e As ListTopLevelEventsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub GetEventSubTreeWithSelectionsCompletedEventHandler(ByVal sender As Object, ByVal e As GetEventSubTreeWithSelectionsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub GetEventSubTreeNoSelectionsCompletedEventHandler(ByVal sender As Object, ByVal e As GetEventSubTreeNoSelectionsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub GetMarketInformationCompletedEventHandler(ByVal sender As Object, ByVal e As GetMarketInformationCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub ListMarketWithdrawalHistoryCompletedEventHandler(ByVal sender As Object, ByVal e As ListMarketWithdrawalHistoryCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub GetPricesCompletedEventHandler(ByVal sender As Object, ByVal e As GetPricesCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub GetOddsLadderCompletedEventHandler(ByVal sender As Object, ByVal e As GetOddsLadderCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub GetCurrentSelectionSequenceNumberCompletedEventHandler(ByVal sender As Object, ByVal e As GetCurrentSelectionSequenceNumberCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub ListSelectionTradesCompletedEventHandler(ByVal sender As Object, ByVal e As ListSelectionTradesCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub GetSPEnabledMarketsInformationCompletedEventHandler(ByVal sender As Object, ByVal e As GetSPEnabledMarketsInformationCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub ListTaggedValuesCompletedEventHandler(ByVal sender As Object, ByVal e As ListTaggedValuesCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub ListBootstrapOrdersCompletedEventHandler(ByVal sender As Object, ByVal e As ListBootstrapOrdersCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub ListOrdersChangedSinceCompletedEventHandler(ByVal sender As Object, ByVal e As ListOrdersChangedSinceCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub PlaceOrdersNoReceiptCompletedEventHandler(ByVal sender As Object, ByVal e As PlaceOrdersNoReceiptCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub PlaceOrdersWithReceiptCompletedEventHandler(ByVal sender As Object, ByVal e As PlaceOrdersWithReceiptCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub CancelOrdersCompletedEventHandler(ByVal sender As Object, ByVal e As CancelOrdersCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub CancelAllOrdersCompletedEventHandler(ByVal sender As Object, ByVal e As CancelAllOrdersCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub CancelAllOrdersOnMarketCompletedEventHandler(ByVal sender As Object, ByVal e As CancelAllOrdersOnMarketCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub GetAccountBalancesCompletedEventHandler(ByVal sender As Object, ByVal e As GetAccountBalancesCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub ListAccountPostingsCompletedEventHandler(ByVal sender As Object, ByVal e As ListAccountPostingsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub ListAccountPostingsByIdCompletedEventHandler(ByVal sender As Object, ByVal e As ListAccountPostingsByIdCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub UpdateOrdersNoReceiptCompletedEventHandler(ByVal sender As Object, ByVal e As UpdateOrdersNoReceiptCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub GetOrderDetailsCompletedEventHandler(ByVal sender As Object, ByVal e As GetOrderDetailsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub SuspendFromTradingCompletedEventHandler(ByVal sender As Object, ByVal e As SuspendFromTradingCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub UnsuspendFromTradingCompletedEventHandler(ByVal sender As Object, ByVal e As UnsuspendFromTradingCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub SuspendOrdersCompletedEventHandler(ByVal sender As Object, ByVal e As SuspendOrdersCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub SuspendAllOrdersOnMarketCompletedEventHandler(ByVal sender As Object, ByVal e As SuspendAllOrdersOnMarketCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub UnsuspendOrdersCompletedEventHandler(ByVal sender As Object, ByVal e As UnsuspendOrdersCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub SuspendAllOrdersCompletedEventHandler(ByVal sender As Object, ByVal e As SuspendAllOrdersCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub ListBlacklistInformationCompletedEventHandler(ByVal sender As Object, ByVal e As ListBlacklistInformationCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub RegisterHeartbeatCompletedEventHandler(ByVal sender As Object, ByVal e As RegisterHeartbeatCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub ChangeHeartbeatRegistrationCompletedEventHandler(ByVal sender As Object, ByVal e As ChangeHeartbeatRegistrationCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub DeregisterHeartbeatCompletedEventHandler(ByVal sender As Object, ByVal e As DeregisterHeartbeatCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub PulseCompletedEventHandler(ByVal sender As Object, ByVal e As PulseCompletedEventArgs)
End Namespace
