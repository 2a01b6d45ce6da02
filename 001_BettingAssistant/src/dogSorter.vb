' Puts objects in ascending dogNr order for sorts that take a non-generic IComparer.
Imports System.Collections

Public Class dogSorter : Implements IComparer
    Public Function Compare(x As Object,
                            y As Object) As Integer _
                    Implements IComparer.Compare
        Dim returnval As Integer

        ' If either argument is Nothing, the pair counts as equal (0).
        If (Not IsNothing(x) And Not IsNothing(y)) Then
            ' dogNr is read late-bound, so both objects need that member at run time; for example,
            ' 2 against 5 gives -1.
            If x.dogNr < y.dogNr Then
                returnval = -1
            ElseIf x.dogNr > y.dogNr Then
                returnval = 1
            Else
                returnval = 0
            End If
        Else
            returnval = 0
        End If
        Return returnval

    End Function
End Class
