' Deep-copies hashtables by a serialization round trip and declares delegate signatures for the
' prices stream. A comparer here orders offer lists by their first element, and a record keeps
' depth amounts as strings.
Partial Public Class PricesStream

    ''' <summary>
    ''' The result shares no objects with t. Every key and value must be serializable, or the
    ''' exception is swallowed and Nothing is returned.
    ''' </summary>
    Public Function cloneHashtable(t As Hashtable) As Hashtable
        Try
            Dim ms As New IO.MemoryStream
            Dim bf As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
            bf.Serialize(ms, t)
            ' Rewinds after writing, since Deserialize would otherwise start at the end of the
            ' stream and fail.
            ms.Seek(0, IO.SeekOrigin.Begin)
            Return bf.Deserialize(ms)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Private Delegate Sub displayErrorMessageMainThreadDeleg(msg As String)
    Public Delegate Sub pricesUpdatedEventHandler(marketId As Integer)
    Private Delegate Sub raiseConnectingEventDeleg(connected As Boolean)
    Public Delegate Sub streamConnectingEventHandler(connected As Boolean)
End Class

Public Class streamOfferComparer
    Implements IComparer

    Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
        Dim xOffer As ArrayList = x
        Dim yOffer As ArrayList = y

        ' Only element 0 is compared, late-bound. Offers [1.5, …] and [2.0, …] give -1, so a sort
        ' runs ascending by that element.
        If xOffer(0) > yOffer(0) Then
            Return 1
        ElseIf xOffer(0) < yOffer(0) Then
            Return -1
        Else
            Return 0
        End If
    End Function
End Class

Public Class streamMarketDepthEntry
    Public backAmount As String
    Public layAmount As String
    Public backTaken As String
    Public layTaken As String
End Class
