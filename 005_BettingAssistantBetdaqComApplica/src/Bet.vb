''' <summary>
''' A listed bet. betDate is text, not a Date, and marketId is an Integer.
''' </summary>
Public Class Bet
    Public selection As String
    Public ref As String
    Public betDate As String
    Public betType As String
    Public stake As Double
    Public odds As Double
    ' <summary> Indicates whether the Bet is matched or not. </summary>
    Public matched As Boolean
    Public selectionId As Integer
    Public subMarket As Integer
    Public marketId As Integer
End Class
