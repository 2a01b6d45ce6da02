''' <summary>
''' Data holder with public fields: an id, a name, two integer ids.
''' </summary>
Public Class EventType
    Public id As Integer
    Public name As String
    Public nextMarketId As Integer
    Public exchangeId As Integer
End Class
