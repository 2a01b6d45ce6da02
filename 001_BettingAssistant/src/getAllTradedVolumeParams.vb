''' <summary>
''' Bundles a market id, tab index and ausMarket flag as fields.
''' </summary>
Public Class getAllTradedVolumeParams

    Public marketId As Integer
    Public tabIndex As Integer
    Public ausMarket As Boolean

End Class
