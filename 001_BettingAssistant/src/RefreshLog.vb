''' <summary>
''' Shows a shared ArrayList in the LogText box, one line per item, while holding the list's
''' SyncRoot lock.
''' </summary>
Public Class RefreshLog

    Public Sub setLogText(ByVal log As ArrayList)
        SyncLock (log.SyncRoot)
            ' An empty list gives newLog(-1), a zero-length array, so the box is cleared.
            Dim newLog(log.Count - 1) As String
            For i = 0 To log.Count - 1
                newLog(i) = log(i).ToString
            Next

            LogText.Lines = newLog
            ' Puts the caret at the start with no text selected.
            LogText.Select(0, 0)
        End SyncLock

    End Sub

End Class
