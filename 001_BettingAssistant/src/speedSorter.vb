Imports System.Collections

''' <summary>
''' Orders DogRating entries by speed, fastest first. speed is the best time in hundredths of a
''' second, so the lowest value is the fastest dog (GreyhoundInfo.calcSpeedRating reads index 0).
''' </summary>
Public Class speedSorter : Implements IComparer
    Public Function Compare(x As Object,
                            y As Object) As Integer _
                    Implements IComparer.Compare
        Dim returnval As Integer

        If (Not IsNothing(x) And Not IsNothing(y)) Then
            If x.speed < y.speed Then
                returnval = -1
            ElseIf x.speed > y.speed Then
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
