''' <summary>
''' Declares an empty class that adds no fields, methods or behaviour of its own.
''' </summary>
Public Class LayInRunningBot1Form

End Class
