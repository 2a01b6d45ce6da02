''' <summary>
''' The exchange-neutral replies the exchAPI entry points return. The Betdaq, Betfair and Valrenia
''' functions all fill these same classes, and the screens read only these. Plain fields, as in
''' PlaceBetsResp and UpdateBetsResp beside them: unset numbers stay zero and objects Nothing.
''' </summary>
Public Class GetMarketResp
    Public market As Market
    Public errorCode As GetMarketErrorEnum
End Class

''' <summary>
''' getBetBetdaq never sets errorCode, so a Betdaq reply reads OK, the zero member.
''' </summary>
Public Class GetBetResp
    Public bet As Bet
    Public errorCode As GetBetErrorEnum
End Class

''' <summary>
''' One bet as getBetdaqOrderAsBet, getOrderDetailBetdaq and getBetsBetdaq build it from an
''' exchange order. Sizes are in the account currency. bspLiability is nullable like the one in
''' PlaceExchBets.
''' </summary>
Public Class Bet
    Public avgPrice As Double
    Public betCategoryType As BetCategoryTypeEnum
    Public betId As Long
    Public betPersistenceType As BetPersistenceTypeEnum
    Public betStatus As BetStatusEnum
    Public betType As BetTypeEnum
    Public bspLiability As Double?
    Public customerOrderRef As String
    Public handicap As Double
    Public marketId As Integer
    Public matchedDate As Date
    Public matchedSize As Double
    Public placedDate As Date
    Public price As Double
    Public profitAndLoss As Double
    Public remainingSize As Double
    Public requestedSize As Double
    Public selectionId As Integer
    Public selectionName As String
    Public settledDate As Date
End Class

''' <summary>
''' Fields an exchange does not report are set to 0 by the function that fills the reply.
''' </summary>
Public Class GetAccountFundsResp
    Public availBalance As Double
    Public balance As Double
    Public commissionRetain As Double
    Public creditLimit As Double
    Public currency As String
    Public currentBetfairPoints As Integer
    Public errorCode As GetAccountFundsErrorEnum
    Public expoLimit As Double
    Public exposure As Double
    Public holidaysAvailable As Integer
    Public nextDiscount As Double
    Public withdrawBalance As Double
End Class

Public Class GetEventTypesResp
    Public eventTypeItems As EventType()
    Public errorCode As GetEventsErrorEnum
End Class

''' <summary>
''' errorCode starts at INVALID_MARKET, the zero member of GetMarketProfitAndLossErrorEnum, until
''' getMarketProfitAndLoss sets it.
''' </summary>
Public Class GetMarketProfitAndLossResp
    Public commissionApplied As Double
    Public errorCode As GetMarketProfitAndLossErrorEnum
    Public marketId As Integer
End Class

''' <summary>
''' One price level of a selection's market depth: the odds, the money waiting at them on each
''' side, and the starting-price amounts. Decimal like VolumeInfo and the ladder's price column.
''' </summary>
Public Class AvailabilityInfo
    Public odds As Decimal
    Public totalAvailableBackAmount As Decimal
    Public totalAvailableLayAmount As Decimal
    Public totalBspBackAmount As Decimal
    Public totalBspLayAmount As Decimal
End Class
