' Holds one price candle's times, open, close, high and low prices, matched amounts, volume, an
' open flag, a drawing rectangle and indicator values; callers set every field directly.
Imports System.Drawing

Public Class Candle
    Public openTime As Date
    Public closeTime As Date
    Public openPrice As Decimal
    Public closePrice As Decimal
    Public openMatchedAmount As Decimal
    Public closeMatchedAmount As Decimal
    Public volume As Decimal
    Public lowPrice As Decimal
    Public hiPrice As Decimal
    Public opened As Boolean
    Public region As Rectangle
    Public movingAverage As Decimal
    Public bollUpper As Decimal
    Public bollLower As Decimal
    Public macdEMASlow As Decimal
    Public macdEMAFast As Decimal
    Public macdEMA As Decimal
End Class
