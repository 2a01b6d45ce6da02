''' <summary>
''' Panel subclass with only an empty constructor and no behaviour of its own.
''' </summary>
Public Class LadderPopUpPanel
    Inherits Panel

    Public Sub New()
    End Sub

End Class
