' Orders items by their index, taking a bare Long on either side as-is so a key can be compared
' directly with an item.
Imports System.Collections
Public Class BetsManagerSort
    Implements IComparer

    Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare

        Dim a As Long = If(TypeOf x Is Long, x, x.index)
        Dim b As Long = If(TypeOf y Is Long, y, y.index)

        If a < b Then
            Compare = -1
        ElseIf a > b Then
            Compare = 1
        Else
            Compare = 0
        End If

    End Function

End Class
