''' <summary>
''' Records one transaction through transCounter.updateTransCount on a background thread that the
''' constructor starts, so the caller doesn't wait. The SyncLock on transCounter makes these threads
''' update the counter one at a time.
''' </summary>
Public Class UpdateTransCount

    Private reqResp As Object
    Private req As Object
    Private tb As betfairTabPage
    Private betDescription() As String
    Private responseTime As Integer

    Public Sub New(ByVal reqResp_ As Object, ByVal req_ As Object, ByVal tb_ As betfairTabPage, ByVal betDescription_() As String, ByVal responseTime_ As Integer)
        reqResp = reqResp_
        req = req_
        tb = tb_
        betDescription = betDescription_
        responseTime = responseTime_
        Dim thr As New Threading.Thread(AddressOf updateTransCount)
        thr.IsBackground = True
        thr.Start()
    End Sub

    Public Sub updateTransCount()
        SyncLock transCounter
            transCounter.updateTransCount(reqResp, req, tb, betDescription, responseTime)
        End SyncLock
    End Sub

End Class
