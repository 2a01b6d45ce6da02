''' <summary>
''' Declares an empty Progress class that adds no members or behaviour.
''' </summary>
Public Class Progress

End Class
