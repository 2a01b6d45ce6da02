''' <summary>
''' A PictureBox that turns on double buffering when it is created.
''' </summary>
Public Class ChartPictureBox
    Inherits PictureBox

    Sub New()
        Me.DoubleBuffered = True
    End Sub

End Class
