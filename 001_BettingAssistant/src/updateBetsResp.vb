''' <summary>
''' Data shapes for changing an existing bet's persistence type: one record per bet with its old and
''' new values, and a response holding one result per bet plus an overall error code.
''' </summary>
Public Class UpdateBets
    Public betId As Long
    Public selectionId As Integer
    Public selectionName As String
    Public handicap As Double
    Public betType As BetTypeEnum
    Public newPrice As Double?
    Public newSize As Double
    Public oldPrice As Double?
    Public oldSize As Double
    Public isInPlay As Boolean
    Public oldBetPersistenceType As BetPersistenceTypeEnum
    Public newBetPersistenceType As BetPersistenceTypeEnum
End Class

Public Class UpdateBetsResp
    Public betResults() As UpdateBetsResult
    Public errorCode As UpdateBetsErrorEnum
    Public minorErrorCode As String
End Class

Public Class UpdateBetsResult
    Public betId As Long
    ''' <summary>
    ''' Nullable fields may be absent from the response and stay Nothing then.
    ''' </summary>
    Public newBetId As Long?
    Public sizeCancelled As Double?
    Public newSize As Double?
    Public newPrice As Double?
    Public resultCode As UpdateBetsResultEnum
    Public success As Boolean
End Class
