Public Class MyCheckedMenuItem
    ' This class inherits from the standard basic MenuItem
    ' It stores the event handler passed to it at instantiation 
    ' and uses it as its click handler

    Inherits MenuItem

    Dim clickHandler As System.EventHandler

    Public Sub New(ByVal caption As String, ByVal onClickHandler As System.EventHandler)
        Text = caption
        clickHandler = onClickHandler
        ' Click is wired at construction, so the caller needs no separate AddHandler.
        AddHandler Click, clickHandler
    End Sub

End Class
