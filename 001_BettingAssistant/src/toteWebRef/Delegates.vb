Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace toteWebRef

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub getToteActiveMeetingsCompletedEventHandler(ByVal sender As Object, ByVal e As getToteActiveMeetingsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub getTotePoolsCompletedEventHandler(ByVal sender As Object, ByVal e As getTotePoolsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub getTotePoolInfoCompletedEventHandler(ByVal sender As Object, ByVal e As getTotePoolInfoCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub placeToteBetsCompletedEventHandler(ByVal sender As Object, ByVal e As placeToteBetsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub getToteBetsCompletedEventHandler(ByVal sender As Object, ByVal e As getToteBetsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub getToteBetHistoryCompletedEventHandler(ByVal sender As Object, ByVal e As getToteBetHistoryCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub getToteBetsOnMarketCompletedEventHandler(ByVal sender As Object, ByVal e As getToteBetsOnMarketCompletedEventArgs)
End Namespace
