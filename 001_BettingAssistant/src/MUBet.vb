Public Class MUBet
    Implements IComparable

    ' This class represents a single item in My Bets
    ' It implements the IComparable interface to enable collections 
    ' of these items to be sorted

    Public betId As Long
    Public transactionId As Long
    Public betStatus As BetStatusEnum
    Public betType As BetTypeEnum
    Public betCategoryType As BetCategoryTypeEnum
    Public betPersistenceType As BetPersistenceTypeEnum
    Public marketId As Integer
    Public matchedDate As DateTime
    Public size As Double
    Public bspLiability As Double?
    Public placedDate As DateTime
    Public price As Double
    Public selectionId As Integer
    Public selectionName As String
    Public handicap As Double
    Public orderSeq As Long
    Public isInPlay As Boolean ' not in API: introduced to enable display of list item in appropriate color

    Public Function getClone() As MUBet
        ' Field-by-field copy into a new instance, so later edits to the clone leave this bet as
        ' it was.
        Dim clonedBet As New MUBet

        clonedBet.betCategoryType = Me.betCategoryType
        clonedBet.betId = Me.betId
        clonedBet.betPersistenceType = Me.betPersistenceType
        clonedBet.betStatus = Me.betStatus
        clonedBet.betType = Me.betType
        clonedBet.bspLiability = Me.bspLiability
        clonedBet.handicap = Me.handicap
        clonedBet.marketId = Me.marketId
        clonedBet.matchedDate = Me.matchedDate
        clonedBet.orderSeq = Me.orderSeq
        clonedBet.placedDate = Me.placedDate
        clonedBet.price = Me.price
        clonedBet.selectionId = Me.selectionId
        clonedBet.selectionName = Me.selectionName
        clonedBet.size = Me.size
        clonedBet.transactionId = Me.transactionId
        clonedBet.isInPlay = Me.isInPlay

        Return clonedBet

    End Function
    
    ' CompareTo is used to sort the list of bets 
    ' in descending order of bet ID (most recent first)
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        ' The arguments are swapped so higher IDs sort first: with this ID 5 and obj ID 9 it
        ' returns 1, putting 9 ahead. obj is read late-bound, so it must expose betId.
        Return obj.betId.CompareTo(Me.betId)
    End Function

End Class
