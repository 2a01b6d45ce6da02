''' <summary>
''' Pairs a dividend with an odds index and sorts them largest dividend first. CompareTo compares
''' the other entry's dividend with this one's, so entries of 5 and 3 sort as 5, then 3.
''' </summary>
Public Class SortedDividendsEntry
    Implements IComparable
    Protected dividend_ As Decimal
    Private oddsIndex_ As Integer
    Public Overloads Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        ' obj is read late-bound through its dividend property, so it must be an object exposing
        ' one.
        Return obj.dividend.CompareTo(Me.dividend_)
    End Function
    Public Property dividend() As Decimal
        Get
            Return Me.dividend_
        End Get
        Set(ByVal value As Decimal)
            Me.dividend_ = value
        End Set
    End Property
    Public Property oddsIndex() As Integer
        Get
            Return Me.oddsIndex_
        End Get
        Set(ByVal value As Integer)
            Me.oddsIndex_ = value
        End Set
    End Property
    ''' <summary>
    ''' oddsIndex arrives as Decimal and is narrowed to Integer when stored.
    ''' </summary>
    Public Sub New(ByVal dividend As Decimal, ByVal oddsIndex As Decimal)
        dividend_ = dividend
        oddsIndex_ = oddsIndex
    End Sub
End Class
