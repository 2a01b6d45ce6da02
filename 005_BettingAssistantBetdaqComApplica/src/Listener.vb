''' <summary>
''' Relays incoming callbacks into local events: each CallBack method raises the matching event with
''' its arguments unchanged, so handlers run synchronously on the thread that made the call. Any
''' exception a handler throws is caught and dropped rather than returned to the caller. Inheriting
''' MarshalByRefObject lets the object be passed by reference across application domains or
''' remoting, and returning Nothing from InitializeLifetimeService gives it no lease expiry, so it
''' is not disconnected by lease timeout. Every event but soccerScoresUpdated carries a tabIndex,
''' market depth and traded volume arrive as strings, and bet references arrive as Long.
''' </summary>
Public Class Listener
    Inherits MarshalByRefObject

    Public Event betPlaced(ByVal ref As Long, ByVal selecId As Integer, ByVal avgPriceMatched As Double, ByVal sizeMatched As Double, ByVal resultCode As String, ByVal token As String, ByVal tabIndex As Integer)
    Public Sub betPlacedCallBack(ByVal ref As Long, ByVal selecId As Integer, ByVal avgPriceMatched As Double, ByVal sizeMatched As Double, ByVal resultCode As String, ByVal token As String, ByVal tabIndex As Integer)
        Try
            RaiseEvent betPlaced(ref, selecId, avgPriceMatched, sizeMatched, resultCode, token, tabIndex)
        Catch ex As Exception

        End Try
    End Sub

    Public Event pricesUpdated(ByVal tabIndex As Integer)
    Public Sub pricesUpdatedCallBack(ByVal tabIndex As Integer)
        Try
            RaiseEvent pricesUpdated(tabIndex)
        Catch ex As Exception

        End Try
    End Sub

    Public Event getMarketDepthComplete(ByVal marketDepth As String, ByVal resultCode As String, ByVal tabIndex As Integer)
    Public Sub getMarketDepthCompleteCallBack(ByVal marketDepth As String, ByVal resultCode As String, ByVal tabIndex As Integer)
        Try
            RaiseEvent getMarketDepthComplete(marketDepth, resultCode, tabIndex)
        Catch ex As Exception

        End Try
    End Sub

    Public Event getAllTradedVolumeComplete(ByVal tradedVolume As String, ByVal resultCode As String, ByVal tabIndex As Integer)
    Public Sub getAllTradedVolumeCompleteCallBack(ByVal tradedVolume As String, ByVal resultCode As String, ByVal tabIndex As Integer)
        Try
            RaiseEvent getAllTradedVolumeComplete(tradedVolume, resultCode, tabIndex)
        Catch ex As Exception

        End Try
    End Sub

    Public Event soccerScoresUpdated(ByVal marketId As Integer, ByVal score As String, ByVal scorer As String, ByVal scorePeriod As Integer, ByVal scoreTime As Integer)
    Public Sub soccerScoresUpdatedCallBack(ByVal marketId As Integer, ByVal score As String, ByVal scorer As String, ByVal scorePeriod As Integer, ByVal scoreTime As Integer)
        Try
            RaiseEvent soccerScoresUpdated(marketId, score, scorer, scorePeriod, scoreTime)
        Catch ex As Exception

        End Try
    End Sub

    Public Overrides Function InitializeLifetimeService() As Object
        Return Nothing
    End Function
End Class
