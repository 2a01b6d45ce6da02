''' <summary>
''' Holds one entry of an event listing whose core values are fixed at construction: name, id, start
''' time and exchange id are exposed only through read-only properties. isMarket is set once, in the
''' constructor, and is True only when the type code passed in equals "M"; any other code, including
''' Nothing, gives False. turnInPlay and bspMarket are copied as given and stay writable public
''' fields, so later code can change them.
''' </summary>
Public Class BfEvent
    Public Sub New(ByVal eventValue As String, ByVal eventIdValue As Long, ByVal startTimeValue As Date, ByVal exchangeId As Integer, ByVal marketType As String, ByVal turnInPlay_ As String, ByVal bspMarket_ As String)
        event_ = eventValue
        eventId_ = eventIdValue
        startTime_ = startTimeValue
        exchangeId_ = exchangeId
        isMarket = (marketType = "M")
        turnInPlay = turnInPlay_
        bspMarket = bspMarket_
    End Sub

    Private event_ As String
    Private eventId_ As Long
    Private startTime_ As DateTime
    Private exchangeId_ As Integer


    Public ReadOnly Property eventName As String
        Get
            Return event_
        End Get
    End Property

    Public ReadOnly Property eventId As Long
        Get
            Return eventId_
        End Get
    End Property

    Public ReadOnly Property exchangeId As Integer
        Get
            Return exchangeId_
        End Get
    End Property

    Public ReadOnly Property startTime As System.DateTime
        Get
            Return startTime_
        End Get
    End Property

    ' <summary>Is true if an event market otherwise is an event</summary>
    Public ReadOnly isMarket As Boolean

    Public turnInPlay As String
    Public bspMarket As String
End Class
