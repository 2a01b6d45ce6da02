Public Class VolumeInfo
    Implements IComparable
    Public odds As Decimal
    Public totalMatchedAmount As Decimal
    Public totalBspBackMatchedAmount As Decimal
    Public totalBspLiabilityMatchedAmount As Decimal

    ''' <summary>
    ''' Sorts by odds; anything other than VolumeInfo is compared directly against odds, such as a
    ''' plain Decimal.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        If TypeOf obj Is VolumeInfo Then
            Return odds.CompareTo(DirectCast(obj, VolumeInfo).odds)
        Else
            Return odds.CompareTo(obj)
        End If
    End Function

End Class
