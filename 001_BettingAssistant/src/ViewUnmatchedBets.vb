''' <summary>
''' Form holding a betfairTabPage reference and a grid, with empty load and cell-click handlers.
''' getMarketName returns a market's name for a given id.
''' </summary>
Public Class ViewUnmatchedBets

    Public tb As betfairTabPage

    Private Sub ViewUnmatchedBets_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Function getMarketName(ByVal marketId As Integer) As String
        Try
            Dim exAPI As New exchAPI
            Dim markResp As New GetMarketResp
            ' Blocks the calling thread until getMarket returns. Any exception, including a null
            ' market, gives an empty string.
            markResp = exAPI.getMarket(marketId, False, "en", 30000)
            Return markResp.market.name
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick

    End Sub
End Class
