''' <summary>
''' The hedge (green-up) bet RefreshBets.calcGreenUp works out for one selection: the bet that levels
''' its result (betType "B" or "L" at odds for stake), the selection's present result if it wins
''' (profit) and if it loses (liability), and the results after the hedge (futureIfWin,
''' futureIfLose). Kept in RefreshBets.greenUpBets keyed "selectionId_handicap".
''' </summary>
Public Class GreenUpBet
    Public selecId As String
    Public handicap As Double
    Public selecName As String
    Public odds As Decimal
    Public stake As Decimal
    Public betType As String
    Public profit As Decimal
    Public liability As Decimal
    Public futureIfWin As Decimal
    Public futureIfLose As Decimal

    Public Sub New(ByVal selecId_ As String, ByVal handicap_ As Double, ByVal selecName_ As String, ByVal odds_ As Decimal, ByVal stake_ As Decimal, ByVal betType_ As String, ByVal profit_ As Decimal, ByVal liability_ As Decimal, ByVal futureIfWin_ As Decimal, ByVal futureIfLose_ As Decimal)
        selecId = selecId_
        handicap = handicap_
        selecName = selecName_
        odds = odds_
        stake = stake_
        betType = betType_
        profit = profit_
        liability = liability_
        futureIfWin = futureIfWin_
        futureIfLose = futureIfLose_
    End Sub
End Class
