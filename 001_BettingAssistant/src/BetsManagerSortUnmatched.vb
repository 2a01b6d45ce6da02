' Orders items by indexNoSort, taking a Long on either side as-is; key 5 against an item whose
' indexNoSort is 3 gives 1.
Imports System.Collections
Public Class BetsManagerSortUnmatched
    Implements IComparer

    Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare

        Dim a As Long = If(TypeOf x Is Long, x, x.indexNoSort)
        Dim b As Long = If(TypeOf y Is Long, y, y.indexNoSort)

        If a < b Then
            Compare = -1
        ElseIf a > b Then
            Compare = 1
        Else
            Compare = 0
        End If

    End Function

End Class
