''' <summary>
''' Pairs a sport name with its numeric id; the constructor sets both, and the properties read and
''' replace the private backing fields with no validation.
''' </summary>
Public Class BfSport

    Private sport_ As String
    Private sportId_ As Integer

    Public Sub New(ByVal sportValue As String, ByVal sportIdValue As Integer)
        sport_ = sportValue
        sportId_ = sportIdValue
    End Sub

    Public Property sport As String
        Get
            Return sport_
        End Get
        Set(ByVal value As String)
            sport_ = value
        End Set
    End Property

    Public Property sportId As Integer
        Get
            Return sportId_
        End Get
        Set(ByVal value As Integer)
            sportId_ = value
        End Set
    End Property
End Class
