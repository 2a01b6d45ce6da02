''' <summary>
''' Depth summary for one selection: matched totals, SP figures, handicap and reduction factor, with
''' prices held in an untyped Object array.
''' </summary>
Public Class MarketDepthSelection
    Public selection As String
    Public totalAmountMatched As Double
    Public lastPriceMatched As Double
    Public handicap As Double
    Public reductionFactor As Double
    Public farSPPrice As Double
    Public nearSPPrice As Double
    Public actualSPPrice As Double
    Public prices As Object()
End Class
