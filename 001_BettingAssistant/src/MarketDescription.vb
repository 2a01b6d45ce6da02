''' <summary>
''' Empty class with no fields, properties or methods.
''' </summary>
Public Class MarketDescription

End Class
