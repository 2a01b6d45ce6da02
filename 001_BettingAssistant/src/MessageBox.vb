''' <summary>
''' Dialog form whose constructor only builds its designer components.
''' </summary>
Public Class MessageBox

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
