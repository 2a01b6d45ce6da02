''' <summary>
''' Orders items by their value's eventDate, earliest first; the value is read by late binding, so a
''' missing member fails at run time.
''' </summary>
Public Class ProfitAndLossItemComparer
    Implements System.Collections.IComparer


    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim nameX As Date = x.value.eventDate
        Dim nameY As Date = y.value.eventDate
        Return Date.Compare(nameX, nameY)
    End Function
End Class
