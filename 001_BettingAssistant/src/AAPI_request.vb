''' <summary>
''' A request sent on the Betdaq push stream, kept by correlation id until its response arrives.
''' For subscriptions marketId holds the "~"-joined market ids and subscriptionId the id the
''' server gave the subscription; for an unsubscribe (command 20) marketId holds the "~"-joined
''' subscription ids.
''' </summary>
Public Class AAPI_request
    Public correlationId As Integer
    Public commandId As Integer
    Public marketId As String = ""
    Public subscriptionId As Long

    ''' <summary>
    ''' True when this request covers the market, i.e. the id is one of the "~"-joined ids.
    ''' </summary>
    Public Function containsMarketId(ByVal mId As String) As Boolean
        If IsNothing(marketId) OrElse marketId = "" Then Return False
        For Each m As String In Split(marketId, "~")
            If m = mId Then Return True
        Next
        Return False
    End Function
End Class
