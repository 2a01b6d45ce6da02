''' <summary>
''' EventArgs carrying one text message, set by the constructor but publicly writable.
''' </summary>
Public Class MessageEventArgs
        Inherits EventArgs
    Public Sub New(ByVal message As String)
        Me.Message = message
    End Sub


    Public Message As String

End Class
