''' <summary>
''' Record of one bet held in plain public fields: reference (set to an empty string rather than
''' Nothing), market and selection, prices, requested, matched and remaining sizes, status, error
''' code and profit.
''' </summary>
Public Class BetDetail

    Public [ref] As String = ""

    Public marketId As Integer

    Public avgPrice As Double

    Public betStatus As String

    Public betType As String

    Public betCategoryType As String

    Public matchedDate As Date

    Public matchedSize As Double
    Public price As Double
    Public remainingSize As Double
    Public requestedSize As Double
    Public selectionId As Integer
    Public selectionName As String
    Public errorCode As String
    Public profitAndLoss As Double
End Class
