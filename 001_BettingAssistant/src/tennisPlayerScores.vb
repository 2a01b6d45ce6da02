''' <summary>
''' One player's score in a tennis event, keyed by selection id; pointsWon -1 marks the "AV" value.
''' </summary>
Public Class tennisPlayerScores
    Public selectionId As Integer
    Public setScores As String
    Public gamesWon As Integer
    Public setsWon As Integer
    Public pointsWon As Integer
    Public incident As String
    Public isServer As Boolean
End Class
