''' <summary>
''' Holds one selection's market snapshot: identifiers, name and race card number, handicap, total
''' matched, ArrayLists of back and lay odds and amounts, starting prices, reduction factor and last
''' matched price.
''' </summary>
Public Class SelectionPrices

    Public marketId As Long
    Public selectionId As Integer
    Public selectionName As String
    Public raceCardNo As String
    Public handicap, totalMatched As Decimal
    Public backOdds As ArrayList = New ArrayList
    Public layOdds As ArrayList = New ArrayList
    Public backAmounts As ArrayList = New ArrayList
    Public layAmounts As ArrayList = New ArrayList
    Public projectedSP, actualSP As Decimal
    Public reductionFactor As Decimal
    Public lastPriceMatched As Decimal
    Public virtualBet As String

End Class
