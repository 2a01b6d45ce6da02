''' <summary>
''' Holds one recorded price sample for a selection: time, price, matched amount, volume, averages
''' and the "wom" value.
''' </summary>
Public Class chartPrice
    Public recordedTime As DateTime
    Public price As Decimal
    Public matchedAmount As Decimal
    Public volume As Decimal
    Public wom As Decimal
    Public avgPriceShortTerm As Decimal
    Public avgPriceShortTermDev As Decimal
    Public avgPriceMediumTerm As Decimal
    Public avgPriceLongTerm As Decimal
    Public selectionId As Integer
End Class
