''' <summary>
''' The exchange API this build calls (exchAPI.CancelOrdersByMarket.vb cancelOrdersByMarket and the like). The
''' Betdaq build calls the Betdaq API.
''' </summary>
Public NotInheritable Class Constants
    Public Const BETFAIR_API_USED As Integer = 1
    Public Const BETDAQ_API_USED As Integer = 2
    Public Const VALRENIA_API_USED As Integer = 3
    Public Const apiInUse As Integer = Module1.compileExchange
End Class

''' <summary>
''' Which build is running, for the per-build file names in MyListBox (1 Betfair, 2 Betdaq,
''' 3 Valrenia).
''' </summary>
Public NotInheritable Class appMode
    Public Const thisApp As Integer = Module1.compileExchange
End Class
