' Adds to PricesStream a method that briefly takes the shared market cache lock.
Partial Public Class PricesStream

    Public Sub updateUnmatchedAtOdds(marketId As String, selecId As String, odds As String, betType As String)
        ' Any exception is caught and discarded, so callers never see a failure.
        Try
            SyncLock marketCacheSync
            End SyncLock
        Catch ex As Exception

        End Try
    End Sub

End Class
