' Keeps a shared table of live soccer scores keyed by market id, filled from a WebSync channel and
' from a web-service snapshot. subscribe connects, subscribes, and hooks the market-tree refresh.
' When the subscription completes, the full snapshot is loaded, and each received message then
' replaces one market's entry. Score changes and text messages are passed to the UI thread through
' MainForm.Invoke, which raises the shared events. Entries for markets no longer in the tree are
' pruned on a background thread after each refresh. Every table access holds scoresTableSync.
Imports FM.WebSync
Public Class SoccerScores
    Private Shared Property Client() As FM.WebSync.Client
    Private Delegate Sub displayMessageDelg(ByVal msg As String)
    Private Delegate Sub scoreUpdatedDeleg(ByVal f() As String)
    Private Shared Channel As String = "/winformspublisher"
    ''' <summary>
    ''' Keys are market ids as strings. Values look like "home-away|f3|f4|f5", built from fields 1
    ''' to 5 of a score record.
    ''' </summary>
    Private Shared scoresTable As New Hashtable
    Private Shared raldador As New raldador.Service1
    ''' <summary>
    ''' The lock shared by the receive callback, the snapshot load, the pruning thread and
    ''' getSoccerScore.
    ''' </summary>
    Private Shared scoresTableSync As New Object
    ' Web events
    Public Shared Event scoredUpdated(ByVal marketId As Integer)
    Public Shared Event iMessageReceived(ByVal msg As String)

    Public Shared Sub subscribe()
        Try
            ' Any exception thrown here is swallowed. Later connect and subscribe failures are
            ' reported only through the logging callbacks.
            Client = New FM.WebSync.Client("http://www.scores-publisher.example/request.ashx")
            ' Connect to the publish/subscribe channel
            Dim ConnectArgs As New ConnectArgs()
            ConnectArgs.OnFailure = AddressOf ConnectOnFailure
            ConnectArgs.OnSuccess = AddressOf ConnectOnSuccess
            ConnectArgs.OnStreamFailure = AddressOf ConnectOnStreamFailure
            Client.Connect(ConnectArgs)

            ' Subscribe to the publish/subscribe channel
            Dim SubscribeSuccessArgs As New SubscribeSuccessArgs
            Dim SubscribeArgs As New SubscribeArgs(Channel)
            SubscribeArgs.OnReceive = AddressOf SubscribeOnReceive
            SubscribeArgs.OnFailure = AddressOf SubscribeOnFailure
            SubscribeArgs.OnSuccess = AddressOf SubscribeOnSuccess
            SubscribeArgs.OnComplete = AddressOf SubscribeOnComplete
            Client.Subscribe(SubscribeArgs)
            ' This handler is added on each call, so calling subscribe twice makes every refresh
            ' prune twice.
            AddHandler MainForm.selectMarketTreeFrm.selectMarketTree.marketsRefreshed, AddressOf marketsRefreshed
        Catch ex As Exception

        End Try
    End Sub

    Private Shared Sub marketsRefreshed()
        Try
            logDiagnostic(Nothing, "soccer scores markets refreshed", Nothing)
            ' NOTE: rather than keeping track of markets using add/remove market event, we will just synchonise
            ' the soccer scores hashtable frequently. (i.e. whenever markets are refreshed).
            ' Seems more robust.
            Dim th As New Threading.Thread(AddressOf removeRedundantMarketsThread)
            th.IsBackground = True
            th.Start()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Keys are gathered first and removed afterwards, because a Hashtable cannot be changed while
    ''' it is being enumerated.
    ''' </summary>
    Private Shared Sub removeRedundantMarketsThread()
        Try
            SyncLock scoresTableSync
                Dim removeList As New ArrayList
                Dim i As DictionaryEntry
                For Each i In scoresTable
                    If IsNothing(MainForm.selectMarketTreeFrm.selectMarketTree.getNodeByMarketId(Val(i.Key), False)) Then
                        removeList.Add(i.Key)
                    End If
                Next
                If removeList.Count > 0 Then
                    logDiagnostic(Nothing, "Removing " & removeList.Count.ToString & " redundant markets from soccer scores table. Current length: " & scoresTable.Count.ToString, Nothing)
                    For Each s As String In removeList
                        scoresTable.Remove(s)
                    Next
                    logDiagnostic(Nothing, "Remaining soccer scores table count: " & scoresTable.Count.ToString, Nothing)
                End If
            End SyncLock
        Catch ex As Exception

        End Try
    End Sub
    Private Shared Sub ConnectOnSuccess(ByVal Args As ConnectSuccessArgs)
        logDiagnostic(Nothing, "soccer scores connect success.", Nothing)
    End Sub
    Private Shared Sub ConnectOnFailure(ByVal Args As ConnectFailureArgs)
        logDiagnostic(Nothing, "soccer scores connect failure.", Nothing)
    End Sub
    Private Shared Sub ConnectOnStreamFailure(ByVal Args As FM.WebSync.StreamFailureArgs)
    End Sub
    Private Shared Sub SubscribeOnReceive(ByVal Args As FM.WebSync.SubscribeReceiveArgs)
        Try
            Dim j As String = Args.DataJson
            Dim x() As String = Nothing
            logDiagnostic(Nothing, "soccer scores data received: " & Args.DataJson, Nothing)
            ' InStr is 1-based and returns 0 when the text is not found. The read starts 10
            ' characters past the opening quote of "value" and runs up to the next double quote.
            Dim index As Integer = InStr(j, Chr(34) & "value" & Chr(34))
            If index <> 0 Then
                index = index + 10
                Dim endInd As Integer = InStr(index, j, Chr(34))
                If endInd <> 0 Then
                    j = Mid(j, index, endInd - index)
                    ' Fields are the market id, two score parts and three further values. A record
                    ' with fewer than six fields throws and is dropped by the catch.
                    x = Split(j, "|")

                    Dim d As New scoreUpdatedDeleg(AddressOf scoreUpdated)
                    Dim o(0) As Object
                    o(0) = x
                    SyncLock scoresTableSync
                        Dim scoreString As String = x(1) & "-" & x(2)
                        ' Removing before adding keeps a single, newest entry per market.
                        If scoresTable.ContainsKey(x(0)) Then
                            scoresTable.Remove(x(0))
                        End If
                        scoresTable.Add(x(0), scoreString & "|" & x(3) & "|" & x(4) & "|" & x(5))
                    End SyncLock
                    ' Runs after the lock is released, so the UI thread never waits on
                    ' scoresTableSync inside this callback.
                    MainForm.Invoke(d, o)
                End If
            End If
            ' If a value was extracted above, j now holds only that value, so this search looks
            ' inside it rather than the whole payload.
            index = InStr(j, Chr(34) & "Message" & Chr(34))
            If index <> 0 Then
                ' Skips the 9-character quoted key plus three more characters.
                index = index + 12
                Dim endInd As Integer = InStr(index, j, Chr(34))
                If endInd <> 0 Then
                    j = Mid(j, index, endInd - index)
                    Dim d As New displayMessageDelg(AddressOf displayMessage)
                    Dim o(0) As Object
                    o(0) = j
                    MainForm.Invoke(d, o)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Shared Sub scoreUpdated(ByVal f() As String)
        Try
            ' Runs on the UI thread through Invoke. Val turns the id and the last two fields into
            ' numbers, giving 0 for non-numeric text.
            RaiseEvent scoredUpdated(Val(f(0)))
            If Not IsNothing(MainForm.server) Then
                MainForm.server.invokeSoccerScoresUpdated(Val(f(0)), f(1) & "-" & f(2), f(3), Val(f(4)), Val(f(5)))
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Shared Sub displayMessage(ByVal msg As String)
        Try
            RaiseEvent iMessageReceived(msg)
        Catch ex As Exception

        End Try
    End Sub
    Private Shared Sub SubscribeOnFailure(ByVal Args As FM.WebSync.SubscribeFailureArgs)
        logDiagnostic(Nothing, "soccer scores subscribe failure.", Nothing)
    End Sub
    Private Shared Sub SubscribeOnSuccess(ByVal Args As FM.WebSync.SubscribeSuccessArgs)
        logDiagnostic(Nothing, "soccer scores subscribe success.", Nothing)
    End Sub
    Private Shared Sub SubscribeOnComplete(ByVal Args As FM.WebSync.SubscribeCompleteArgs)
        logDiagnostic(Nothing, "soccer scores subscribe complete.", Nothing)

        ' request soccer scores webservice for data
        Try
            SyncLock scoresTableSync

                ' Records are separated by "~". Stopping at Length - 2 skips the last piece; for
                ' example "a~b~" splits into three pieces, and only "a" and "b" are read.
                Dim x() As String = Split(raldador.getLatestSoccerScores(), "~")
                Dim y() As String
                For iter As Integer = 0 To x.Length - 2
                    y = Split(x(iter), "|")
                    Dim scoreString As String = y(1) & "-" & y(2)
                    If scoresTable.ContainsKey(y(0)) Then
                        scoresTable.Remove(y(0))
                    End If
                    scoresTable.Add(y(0), scoreString & "|" & y(3) & "|" & y(4) & "|" & y(5))
                    logDiagnostic(Nothing, y(0) & " " & scoreString, Nothing)
                Next
            End SyncLock

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns "" for a market with no entry; otherwise it returns the stored "home-away|f3|f4|f5"
    ''' string.
    ''' </summary>
    Public Shared Function getSoccerScore(ByVal marketId As Integer) As String
        SyncLock scoresTableSync
            If scoresTable.ContainsKey(marketId.ToString) Then
                Return scoresTable(marketId.ToString)
            Else
                Return ""
            End If
        End SyncLock
    End Function

End Class
