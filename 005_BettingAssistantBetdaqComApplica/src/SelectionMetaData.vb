''' <summary>
''' Descriptive details for one selection, all held as strings, including numeric-looking values
''' such as official rating, forecast price and stall draw, so any arithmetic needs parsing first.
''' </summary>
Public Class selectionMetaData
    Public selection As String
    Public saddleCloth As String
    Public jockey As String
    Public trainer As String
    Public owner As String
    Public ageWeight As String
    Public jockeyClaim As String
    Public bred As String
    Public dam As String
    Public sire As String
    Public damSire As String
    Public colourSex As String
    Public form As String
    Public officialRating As String
    Public forecastPrice As String
    Public daysSinceLastRun As String
    Public wearing As String
    Public stallDraw As String
End Class
