''' <summary>
''' Pairs an incident's sequence number with its data so that sorting orders incidents by sequence.
''' </summary>
Public Class tennisIncident
    Implements IComparable
    Public seqNr As Integer
    Public incident As Hashtable

    Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        Return seqNr.CompareTo(obj.seqNr)
    End Function
End Class
