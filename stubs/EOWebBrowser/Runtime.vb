' Stand-in for the EO browser's runtime-wide exception report and window-message event data (see WebView.vb).
Namespace EO.Base

    ''' <summary>Exception reports exceptions thrown by handlers of the browser's queued events.</summary>
    Public NotInheritable Class Runtime
        Private Sub New()
        End Sub

        Public Shared Event Exception As EventHandler(Of ExceptionEventArgs)

        Friend Shared Sub raiseException(sender As Object, ex As System.Exception)
            RaiseEvent Exception(sender, New ExceptionEventArgs(ex))
        End Sub
    End Class

    Public Class ExceptionEventArgs
        Inherits EventArgs
        Public Sub New(errorException As System.Exception)
            Me.ErrorException = errorException
        End Sub
        Public ReadOnly Property ErrorException As System.Exception
    End Class

End Namespace

Namespace EO.Base.UI

    ''' <summary>A key message sent to the view.</summary>
    Public Class WndMsgEventArgs
        Inherits EventArgs
        Public Sub New(keyData As Keys)
            Me.KeyData = keyData
        End Sub
        Public ReadOnly Property KeyData As Keys
    End Class

End Namespace
