''' <summary>
''' Traded volume totals for one selection; tradedVolumes is an untyped Object array.
''' </summary>
Public Class TradedVolumeSelection
    Public selection As String
    Public actualBsp As Double
    Public totalBspBackMatchedAmount As Double
    Public totalBspLiabilityMatchedAmount As Double
    Public tradedVolumes As Object()

End Class
