''' <summary>
''' Plain data classes for cancelling bets, singly or by whole market: request shapes, responses
''' carrying an overall error code and a minor error string, and per-bet or per-market result
''' records with their result codes. None of them holds any logic.
''' </summary>
Public Class CancelBets
    Public betId As Long
    Public marketId As String
    Public cancelAmount As Decimal
End Class

Public Class CancelBetsByMarketReq
    Public markets() As Integer?
End Class

Public Class CancelBetsByMarketResp
    Public results() As CancelBetsByMarketResult
    Public errorCode As CancelBetsByMarketErrorEnum
    Public minorErrorCode As String
End Class

Public Class CancelBetsByMarketResult
    Public marketId As Integer
    Public resultCode As CancelBetsByMarketResultEnum
End Class

Public Class CancelBetsResp
    Public betResults() As CancelBetsResult
    Public errorCode As CancelBetsErrorEnum
    Public minorErrorCode As String
End Class

Public Class CancelBetsResult
    Public betId As Long
    Public resultCode As CancelBetsResultEnum
    Public sizeCancelled As Double
    Public success As Boolean
End Class
