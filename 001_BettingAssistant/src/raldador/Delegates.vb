Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace raldador

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub getRaldadorMessageCompletedEventHandler(ByVal sender As Object, ByVal e As getRaldadorMessageCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub queryEmailCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub getSilksCompletedEventHandler(ByVal sender As Object, ByVal e As getSilksCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub checkRegistrationCompletedEventHandler(ByVal sender As Object, ByVal e As checkRegistrationCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub checkBetfairRegCompletedEventHandler(ByVal sender As Object, ByVal e As checkBetfairRegCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub sendUpdateEmailCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub BA_Betdaq_checkRegistrationCompletedEventHandler(ByVal sender As Object, ByVal e As BA_Betdaq_checkRegistrationCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub BA_Betdaq_checkStreamingCompletedEventHandler(ByVal sender As Object, ByVal e As BA_Betdaq_checkStreamingCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub register_BA_Betdaq_UserCompletedEventHandler(ByVal sender As Object, ByVal e As register_BA_Betdaq_UserCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub checkBetfairRegistrationCompletedEventHandler(ByVal sender As Object, ByVal e As checkBetfairRegistrationCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub getBfChartsTokenCompletedEventHandler(ByVal sender As Object, ByVal e As getBfChartsTokenCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub checkBetfairRegistration2CompletedEventHandler(ByVal sender As Object, ByVal e As checkBetfairRegistration2CompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub getVersionCompletedEventHandler(ByVal sender As Object, ByVal e As getVersionCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub getVersionOldCompletedEventHandler(ByVal sender As Object, ByVal e As getVersionOldCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub isExpiredCompletedEventHandler(ByVal sender As Object, ByVal e As isExpiredCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub setBetfairExpiryCompletedEventHandler(ByVal sender As Object, ByVal e As setBetfairExpiryCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub setBetfairExpiriesCompletedEventHandler(ByVal sender As Object, ByVal e As setBetfairExpiriesCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub getBetfairExpiryCompletedEventHandler(ByVal sender As Object, ByVal e As getBetfairExpiryCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub usePromoCodeCompletedEventHandler(ByVal sender As Object, ByVal e As usePromoCodeCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub registerBetfairUserCompletedEventHandler(ByVal sender As Object, ByVal e As registerBetfairUserCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub getSubTokenCompletedEventHandler(ByVal sender As Object, ByVal e As getSubTokenCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub getBfSubTokenCompletedEventHandler(ByVal sender As Object, ByVal e As getBfSubTokenCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub getCountriesCompletedEventHandler(ByVal sender As Object, ByVal e As getCountriesCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub getTPDCoursesCompletedEventHandler(ByVal sender As Object, ByVal e As getTPDCoursesCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub getBetdaqMetaDataCompletedEventHandler(ByVal sender As Object, ByVal e As getBetdaqMetaDataCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub getBetfairMetaDataCompletedEventHandler(ByVal sender As Object, ByVal e As getBetfairMetaDataCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub getRaceTimesCompletedEventHandler(ByVal sender As Object, ByVal e As getRaceTimesCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub getFileCompletedEventHandler(ByVal sender As Object, ByVal e As getFileCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub GetFile2022CompletedEventHandler(ByVal sender As Object, ByVal e As GetFile2022CompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub GetFileOfficialBACompletedEventHandler(ByVal sender As Object, ByVal e As GetFileOfficialBACompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub GetFile_BA_Betdaq_BetaCompletedEventHandler(ByVal sender As Object, ByVal e As GetFile_BA_Betdaq_BetaCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub GetFile_BA_BetdaqCompletedEventHandler(ByVal sender As Object, ByVal e As GetFile_BA_BetdaqCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub GetFile_BA_ValreniaCompletedEventHandler(ByVal sender As Object, ByVal e As GetFile_BA_ValreniaCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub getLatestSoccerScoresCompletedEventHandler(ByVal sender As Object, ByVal e As getLatestSoccerScoresCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub listHistoricalFilesCompletedEventHandler(ByVal sender As Object, ByVal e As listHistoricalFilesCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub getHistoricalGoingCompletedEventHandler(ByVal sender As Object, ByVal e As getHistoricalGoingCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub getHistoricalEventDateCompletedEventHandler(ByVal sender As Object, ByVal e As getHistoricalEventDateCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub getHistoricalEventIdsCompletedEventHandler(ByVal sender As Object, ByVal e As getHistoricalEventIdsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub getGoingCompletedEventHandler(ByVal sender As Object, ByVal e As getGoingCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub getMetaDataCompletedEventHandler(ByVal sender As Object, ByVal e As getMetaDataCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub listHistoricalFilesForSportCompletedEventHandler(ByVal sender As Object, ByVal e As listHistoricalFilesForSportCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub listHistoricalFilesOldCompletedEventHandler(ByVal sender As Object, ByVal e As listHistoricalFilesOldCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub getHistoricalFileCompletedEventHandler(ByVal sender As Object, ByVal e As getHistoricalFileCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub isBSTCompletedEventHandler(ByVal sender As Object, ByVal e As isBSTCompletedEventArgs)
End Namespace
