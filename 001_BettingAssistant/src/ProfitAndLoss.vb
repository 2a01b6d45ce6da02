''' <summary>
''' Plain data holder for one selection's profit-and-loss figures.
''' </summary>
Public Class ProfitAndLoss
    Public futureIfWin, ifWin As Double
    Public worstcaseIfWin As Double
    Public selectionId As Integer
    Public selectionName As String
End Class
