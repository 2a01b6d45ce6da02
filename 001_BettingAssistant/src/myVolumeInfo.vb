''' <summary>
''' Extends VolumeInfo with three public fields: selecId, avgLastMatchedPrice and maxTradeId.
''' </summary>
Public Class myVolumeInfo
    Inherits VolumeInfo

    Public selecId As String
    Public avgLastMatchedPrice As Decimal
    Public maxTradeId As Long

End Class
