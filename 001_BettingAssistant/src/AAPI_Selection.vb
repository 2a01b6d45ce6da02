''' <summary>
''' One selection of a market in the Betdaq push stream: its back and lay ladders (AAPI_odds,
''' kept sorted by AAPI_oddsComparer), its exchange information and its metadata (jockey, form,
''' stall and the like, keyed by the stream's names).
''' </summary>
Public Class AAPI_Selection
    Public selectionId As String
    Public name As String
    Public backOdds As New ArrayList
    Public layOdds As New ArrayList
    Public selectionStatus As Integer
    Public selectionResetCount As Integer
    Public withdrawalFactor As Decimal
    Public settledTime As Date
    Public resultString As String
    Public voidPercentage As Decimal
    Public leftSideFactor As Decimal
    Public rightSideFactor As Decimal
    Public totalMatched As Decimal
    Public lastPriceMatched As Decimal
    Public metaData As New Hashtable
End Class
