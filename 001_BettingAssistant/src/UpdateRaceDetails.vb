''' <summary>
''' Fetches race details for one market on a background thread and passes the response to the main
''' form's thread, where raceDetailsUpdated is raised. The updating flag lets only one fetch run at
''' a time. Calls made meanwhile are dropped, not queued.
''' </summary>
Public Class UpdateRaceDetails

    Private exAPI As New exchAPI
    Private updating As Boolean
    Private Delegate Sub raiseUpdatedEventDeleg(ByVal marketId As String, ByVal status As String)
    Public Event raceDetailsUpdated(ByVal marketId As String, ByVal status As String)

    Public Sub requestRefresh(ByVal marketId As String)
        Try
            If Not updating Then
                updating = True
                Dim thr As New Threading.Thread(AddressOf listRaceDetailsThread)
                thr.IsBackground = True
                thr.Start(marketId)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub listRaceDetailsThread(ByVal marketId As String)
        Dim resp As String = ""
        updating = True
        Try
            resp = exAPI.listRaceDetailsBetfair(marketId)
        Catch ex As Exception
        End Try
        Try
            Dim d As New raiseUpdatedEventDeleg(AddressOf raiseUpdatedEvent)
            ' Invoke runs raiseUpdatedEvent on MainForm's thread. If the fetch threw, resp is
            ' still empty, so listeners get an empty status.
            MainForm.Invoke(d, New String() {marketId, resp})
        Catch ex As Exception
            ' Clearing the flag here keeps a failed Invoke from blocking later refreshes.
            updating = False
        End Try
    End Sub

    Private Sub raiseUpdatedEvent(ByVal marketId As String, ByVal status As String)
        Try
            updating = False
            RaiseEvent raceDetailsUpdated(marketId, status)
        Catch ex As Exception
        End Try
    End Sub

End Class
