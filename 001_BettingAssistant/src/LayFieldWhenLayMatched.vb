''' <summary>
''' Declares a class that holds no members and performs no work.
''' </summary>
Public Class LayFieldWhenLayMatched

End Class
