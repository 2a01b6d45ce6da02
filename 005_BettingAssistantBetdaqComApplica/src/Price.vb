''' <summary>
''' Price snapshot for one selection: three back and three lay levels as odds and money pairs,
''' declared in ladder order from back3 to lay3. It also holds matched amounts, liability, market
''' state flags, withdrawal details and the number of winners; marketId is a String here, unlike
''' elsewhere.
''' </summary>
Public Class Price
    Public selection As String

    Public backOdds3 As Double
    Public backMoney3 As Double

    Public backOdds2 As Double
    Public backMoney2 As Double

    Public backOdds1 As Double
    Public backMoney1 As Double

    Public layOdds1 As Double
    Public layMoney1 As Double

    Public layOdds2 As Double
    Public layMoney2 As Double

    Public layOdds3 As Double
    Public layMoney3 As Double

    Public liability As Double
    Public reductionFactor As Double

    Public lastMatched As Double
    Public totalMatched As Double

    Public inPlay As Boolean
    Public suspended As Boolean
    Public closed As Boolean

    Public timeOfWithdrawal As String
    Public nonRunner As Boolean
    Public marketId As String
    Public numberOfWinners As Integer


    Public inPlayDelay As Integer


    Public selectionId As Integer

    Public averagePriceMatched As Double
End Class
