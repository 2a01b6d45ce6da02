''' <summary>
''' Orders ladder levels by price, lowest first. The stream keeps both ladders sorted with it and
''' finds a price with BinarySearch, so the best back price is the last level and the best lay
''' price the first.
''' </summary>
Public Class AAPI_oddsComparer
    Implements IComparer

    Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
        Return Decimal.Compare(CType(x, AAPI_odds).odds, CType(y, AAPI_odds).odds)
    End Function
End Class
