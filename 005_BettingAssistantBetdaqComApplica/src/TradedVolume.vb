''' <summary>
''' Matched totals at one odds value, including BSP back and liability amounts.
''' </summary>
Public Class TradedVolume
    Public odds As Double
    Public totalBspBackMatchedAmount As Double
    Public totalBspLiabilityMatchedAmount As Double
    Public totalMatchedAmount As Double
End Class
