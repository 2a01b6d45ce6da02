''' <summary>
''' Shows a snapshot of a shared log list as text-box lines, copying it under the list's SyncRoot
''' lock so other writers can't change it mid-copy.
''' </summary>
Public Class ExcelLinkActivity

    Public Sub setLogText(ByVal log As ArrayList)
        SyncLock log.SyncRoot
            Dim msg(log.Count - 1) As String
            Dim i As Integer
            For i = 0 To log.Count - 1
                msg(i) = log.Item(i).ToString
            Next
            TextBox1.Lines = msg
            TextBox1.Select(0, 0)
        End SyncLock
    End Sub

    Private Sub ExcelLinkActivity_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = Main.appIcon
    End Sub

End Class
