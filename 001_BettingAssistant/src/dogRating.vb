''' <summary>
''' A plain record of public fields for one dog's number, speed, form, forecast and rating, with no
''' behaviour.
''' </summary>
Public Class DogRating

    ' dognr
    ' speed rating
    Public dogNr As Byte
    Public speed As Integer
    Public form As String
    Public rpForeCast, rating As Decimal
End Class
