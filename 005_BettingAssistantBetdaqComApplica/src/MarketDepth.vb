''' <summary>
''' One price level: odds with back, lay and BSP amounts available.
''' </summary>
Public Class MarketDepth
    Public odds As Double
    Public backAmountAvailable As Double
    Public layAmountAvailable As Double
    Public totalBSPBackAmountAvailable As Double
    Public totalBSPLayAmountAvailable As Double
End Class
