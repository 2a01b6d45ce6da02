''' <summary>
''' Represents the key for subsequent information relating to bets placed. Onus is on the programmer to ensure consistent key ordering.
''' </summary>
Public Class ExcelResultBetId
    Implements IComparable

    ''' <summary>
    ''' Only id is compared, with a late-bound lookup, so keys differing in other fields sort as
    ''' equal. Nothing or id-less objects throw.
    ''' </summary>
    Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        Return Me.id.CompareTo(obj.id)
    End Function

    Public id, marketId, marketName, selectionName As String
    Public ausMarket As Boolean
    Public Sub New(id_ As String, marketId_ As String, marketName_ As String, selectionName_ As String, ausMarket_ As Boolean)
        id = id_
        marketId = marketId_
        marketName = marketName_
        selectionName = selectionName_
        ausMarket = ausMarket_
    End Sub
End Class
