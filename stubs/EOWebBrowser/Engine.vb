' Stand-in for the EO browser's engine and cookie types (see WebView.vb). There is no engine process:
' Stop drops the work the views still have queued (pending LoadCompleted and ScriptCallDone events).
Namespace EO.WebEngine

    Public Class Engine
        Public Shared ReadOnly Property [Default] As New Engine

        ' Bumped by each Stop; queued work carries the count it was queued under.
        Friend stopCount As Integer

        Public Sub [Stop](force As Boolean)
            Threading.Interlocked.Increment(stopCount)
        End Sub
    End Class

    Public Class Cookie
        Public Sub New(name As String, value As String)
            Me.Name = name
            Me.Value = value
        End Sub
        Public ReadOnly Property Name As String
        Public ReadOnly Property Value As String
    End Class

End Namespace
