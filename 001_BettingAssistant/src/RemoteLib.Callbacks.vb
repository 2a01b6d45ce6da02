Imports System.Threading

Partial Public Class RemoteLib

    ''' <summary>
    ''' Background half of getAllTradedVolume: fetches the market's traded volume and hands the
    ''' text, with the request's result code, to every registered completion callback.
    ''' </summary>
    Private Sub getAllTradedVolumeThread(ByVal state As Object)
        Dim p As getAllTradedVolumeParams = state
        Dim resultCode As String = "OK"
        Dim api As New exchAPI
        Try
            api.getPrices(p.marketId, p.ausMarket, False, True, Nothing, 30000, resultCode, 3, True)
        Catch ex As Exception
            resultCode = "API_ERROR"
        End Try
        For i = 0 To getAllTradedVolumeCompleteCallBack_.Count - 1
            Try
                getAllTradedVolumeCompleteCallBack_(i).Invoke(api.tradedVolumeString, resultCode, p.tabIndex)
            Catch ex As Exception
                logDiagnostic(Nothing, ex.ToString, Nothing)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Background half of getMarketDepth: fetches the full-depth prices and hands the market depth
    ''' text to every registered completion callback.
    ''' </summary>
    Private Sub getMarketDepthThread(ByVal state As Object)
        Dim p As getMarketDepthParams = state
        Dim resultCode As String = "OK"
        Dim api As New exchAPI
        Try
            api.getPrices(p.marketId, p.ausMarket, True, False, Nothing, 30000, resultCode, 3, False)
        Catch ex As Exception
            resultCode = "API_ERROR"
        End Try
        For i = 0 To getMarketDepthCompleteCallBack_.Count - 1
            Try
                getMarketDepthCompleteCallBack_(i).Invoke(api.marketDepthString, resultCode, p.tabIndex)
            Catch ex As Exception
                logDiagnostic(Nothing, ex.ToString, Nothing)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Completion of a placeBets call that did not wait: each bet of the batch is reported to the
    ''' COM clients through their bet placed callbacks, with the caller's token (the batch key).
    ''' </summary>
    Private Sub multiBackLaySelectionCallBack(ByVal results As MultiBetResults)
        SyncLock multiBetCallBackSync
            If IsNothing(results) OrElse IsNothing(results.bets) Then Exit Sub
            For j = 0 To results.bets.Length - 1
                Dim ref As Long = 0, avg As Double = 0, size As Double = 0
                Dim code As String = results.results(j).ToString
                If Not IsNothing(results.bets(j)) Then
                    ref = results.bets(j).betId
                    avg = results.bets(j).averagePriceMatched
                    size = results.bets(j).sizeMatched
                    code = results.bets(j).resultCode.ToString
                ElseIf results.execError <> "" Then
                    code = results.execError
                End If
                Dim token As String = ""
                If Not IsNothing(results.key) AndAlso j < results.key.Length Then token = results.key(j)
                For i = 0 To betPlacedCallBack_.Count - 1
                    Try
                        betPlacedCallBack_(i).Invoke(ref, results.selecId(j), avg, size, code, token, results.tabIndex)
                    Catch ex As Exception
                        logDiagnostic(Nothing, ex.ToString, Nothing)
                    End Try
                Next
            Next
        End SyncLock
    End Sub

End Class
