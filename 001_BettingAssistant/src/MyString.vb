<Reflection.DefaultMember("Value")>
Public Class MyString
    Implements IComparable

    ''' <summary>
    ''' Sorts by the numeric value of the text, as getVal reads it: blank or non-numeric text
    ''' such as "SP" counts as 0. An object without a Value counts as equal instead of throwing.
    ''' </summary>
    Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        Try
            If Convert.ToDouble(getVal(obj.Value)) > Convert.ToDouble(getVal(_value)) Then
                Return -1
            ElseIf Convert.ToDouble(getVal(obj.Value)) < Convert.ToDouble(getVal(_value)) Then
                Return 1
            Else
                Return 0
            End If
        Catch ex As Exception
            Return 0
        End Try
    End Function
    Private _value As String
    Public Property Value() As String
        Get
            Return _value
        End Get
        Set(ByVal value As String)
            _value = value
        End Set
    End Property
    Public Overrides Function ToString() As String
        Return _value
    End Function

    Public Sub New(v As String)
        Value = v
    End Sub
End Class
