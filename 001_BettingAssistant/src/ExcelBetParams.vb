' Holds the settings for a batch of bets as parallel arrays, one array per attribute, where index
' i in every array describes the same bet. resizeParams resizes all of them together, keeping
' their contents, so the arrays always share one length. Callers must resize before writing at a
' new index. A field added here also needs its own ReDim line in resizeParams, or its length will
' drift from the rest.
Option Explicit On
Public Class ExcelBetParams
    ' Bet parameters 
    Public Market() As String
    Public subMarket() As String
    Public selec() As String
    Public selecName() As String
    Public betType() As String
    Public trigOdds() As String
    Public trigStake() As String
    Public trigBelowMin() As Boolean
    ''' <summary>
    ''' trigTickOffset and trigFillKill are typed Object, so each slot may hold a value of any type.
    ''' </summary>
    Public trigTickOffset() As Object
    Public trigTickAsPerc() As Boolean
    Public trigFixedOffset() As Decimal
    Public trigAutoLevelIfLosePerc() As Integer
    Public trigAutoLevelIfWinPerc() As Integer
    Public trigFillKill() As Object
    Public trigAutoLevel() As Boolean
    Public latestBetRefs() As String
    Public lastBetType() As String
    Public newRefs() As String
    Public multiErrorMsg() As String
    Public trigRowNr() As Integer
    Public matchedStakes() As Decimal
    Public matchedPrices() As Decimal
    Public keepBet() As Byte
    Public trigBetDescription() As String
    Public trigStopLossTicks() As Integer
    Public trigStopLossOdds() As Decimal
    Public trigStopLossSliding() As Boolean
    Public trigStopLossLevel() As Boolean
    Public trigStopLossChase() As Boolean
    Public trigStopLossChaseDelay() As Decimal
    Public trigStopLossTicksAsPerc() As Boolean
    Public trigInPlayAllowed() As Boolean
    Public trigSP() As Boolean

    ''' <summary>
    ''' Every array stays Nothing until resizeParams is first called.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' ReDim Preserve takes an upper bound, not a count, so betNo 3 gives slots 0 to 3. A smaller
    ''' betNo cuts off the higher entries. ReDim Preserve also works on an array that is still
    ''' Nothing.
    ''' </summary>
    Public Sub resizeParams(ByVal betNo As Integer)
        ReDim Preserve Market(betNo)
        ReDim Preserve subMarket(betNo)
        ReDim Preserve selec(betNo)
        ReDim Preserve selecName(betNo)
        ReDim Preserve betType(betNo)
        ReDim Preserve trigOdds(betNo)
        ReDim Preserve trigStake(betNo)
        ReDim Preserve trigBelowMin(betNo)
        ReDim Preserve trigTickOffset(betNo)
        ReDim Preserve trigTickAsPerc(betNo)
        ReDim Preserve trigFixedOffset(betNo)
        ReDim Preserve trigAutoLevelIfLosePerc(betNo)
        ReDim Preserve trigAutoLevelIfWinPerc(betNo)
        ReDim Preserve trigFillKill(betNo)
        ReDim Preserve trigAutoLevel(betNo)
        ReDim Preserve latestBetRefs(betNo)
        ReDim Preserve lastBetType(betNo)
        ReDim Preserve newRefs(betNo)
        ReDim Preserve multiErrorMsg(betNo)
        ReDim Preserve trigRowNr(betNo)
        ReDim Preserve matchedStakes(betNo)
        ReDim Preserve matchedPrices(betNo)
        ReDim Preserve keepBet(betNo)
        ReDim Preserve trigBetDescription(betNo)
        ReDim Preserve trigStopLossTicks(betNo)
        ReDim Preserve trigStopLossOdds(betNo)
        ReDim Preserve trigStopLossSliding(betNo)
        ReDim Preserve trigStopLossLevel(betNo)
        ReDim Preserve trigStopLossChase(betNo)
        ReDim Preserve trigStopLossChaseDelay(betNo)
        ReDim Preserve trigStopLossTicksAsPerc(betNo)
        ReDim Preserve trigInPlayAllowed(betNo)
        ReDim Preserve trigSP(betNo)

    End Sub

End Class
