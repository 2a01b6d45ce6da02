Imports System.Collections

''' <summary>
''' Orders DogRating entries by rating, best first. Every part of the rating is a penalty, so the
''' lowest total is the best dog and GreyhoundInfo shows the position in this order as the dog's
''' rank.
''' </summary>
Public Class dogRatingSorter : Implements IComparer
    Public Function Compare(x As Object,
                            y As Object) As Integer _
                    Implements IComparer.Compare
        Dim returnval As Integer

        If (Not IsNothing(x) And Not IsNothing(y)) Then
            If x.rating < y.rating Then
                returnval = -1
            ElseIf x.rating > y.rating Then
                returnval = 1
            Else
                returnval = 0
            End If
        Else
            ' Either argument being Nothing counts as equal, as in dogSorter.
            returnval = 0
        End If
        Return returnval

    End Function
End Class
