''' <summary>
''' Outcome of one bet placement. Fields keep their zero or False defaults until they are assigned.
''' </summary>
Public Class PlaceBetsResult
    Public averagePriceMatched As Double
    Public betId As Long
    Public resultCode As PlaceBetsResultEnum
    Public sizeMatched As Double
    Public success As Boolean
End Class

''' <summary>
''' Reply to a placement request. betResults stays Nothing until it is assigned, so check it before
''' indexing.
''' </summary>
Public Class PlaceBetsResp
    Public betResults As PlaceBetsResult()
    Public errorCode As PlaceBetsErrorEnum
    Public minorErrorCode As String
    Public orderSeq As String
End Class

Public Class PlaceExchBets
    Public handicap As Double         'The handicap of the runner to bet on in the market in which it is participating.
    Public betType As BetTypeEnum    'Indicates whether this betting transaction is for a bet to be matched or sold in an exchange of other participants.
    Public betCategoryType As BetCategoryTypeEnum  'The type of this bet.
    Public betPersistenceType As BetPersistenceTypeEnum   'The persistence type of this bet. (what happens to your unmatched bet when the market is turned in play.)
    Public marketId As Integer         'The ID of the market in which the runner to bet on is participating.
    Public price As Double              'The decimal price of the bet.
    Public selectionId As Integer      'The ID of the runner that will participate in this transaction.
    ''' <summary>
    ''' Nullable, so an unset amount can be told apart from zero.
    ''' </summary>
    Public size As Double?             'The amount of money staked in the bet.
    Public bspLiability As Double?     'The biggest amount of money (with its sign) a user risks losing in an SP exchange market.
    Public pendingId As Long
End Class

''' <summary>
''' Collects the outcome of several placements. All arrays stay Nothing until filled, so check each
''' one before use.
''' </summary>
Public Class MultiBetResults
    Public key As String()
    Public results As PlaceBetsErrorEnum()
    Public bets As PlaceBetsResult()
    Public selecId As Integer()

    Public updateBets As UpdateBetsResult()

    Public processedTime As DateTime

    Public execError As String
    Public tabIndex As Integer
    Public orderSeq As String
End Class
