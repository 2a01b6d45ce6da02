Imports System.Collections

''' <summary>
''' Orders the bets read from the website (MUBet) most recent first, i.e. by bet id descending,
''' as MUBet.CompareTo does. Empty slots go last.
''' </summary>
Public Class betsSorter : Implements IComparer
    Public Function Compare(x As Object,
                            y As Object) As Integer _
                    Implements IComparer.Compare
        If IsNothing(x) And IsNothing(y) Then Return 0
        If IsNothing(x) Then Return 1
        If IsNothing(y) Then Return -1
        ' betId is bound at run time; higher ids were placed later and come first.
        If x.betId > y.betId Then
            Return -1
        ElseIf x.betId < y.betId Then
            Return 1
        Else
            Return 0
        End If
    End Function
End Class
