Public Class VolumeInfo
    Implements IComparable
    Public odds As Decimal
    Public totalMatchedAmount As Decimal
    Public totalBspBackMatchedAmount As Decimal
    Public totalBspLiabilityMatchedAmount As Decimal

    ''' <summary>
    ''' Sorts by odds; anything other than myVolumeInfo is compared directly against odds, such as a
    ''' plain Decimal.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        If TypeOf obj Is myVolumeInfo Then
            Return odds.CompareTo(obj.odds)
        Else
            Return odds.CompareTo(obj)
        End If
    End Function

End Class
