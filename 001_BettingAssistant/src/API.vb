''' <summary>
''' Plain data holders for exchange responses: a login result with its error codes and expiry, a
''' market's full description with its current and removed runners, a market's place in the event
''' tree with its in-play flags, and per-market profit totals. Only MarketPath has logic. Its
''' constructor splits a slash-separated id path to fill the event type and event ids and to build a
''' path of bare ids.
''' </summary>
Public Class LoginResp
    Public currency As String
    Public errorCode As LoginErrorEnum
    Public minorErrorCode As String
    Public validUntil As Date
    Public errorString As String
End Class

Public Class Market
    Public countryISO3 As String
    Public discountAllowed As Boolean
    Public eventTypeId As Integer
    Public eventType As String
    Public lastRefresh As Long
    Public marketBaseRate As Single
    Public marketDescription As String
    Public marketDescriptionHasDate As Boolean
    Public marketDisplayTime As Date
    Public marketId As Integer
    Public completeMarketId As String
    Public marketStatus As MarketStatusEnum
    Public marketSuspendTime As Date
    Public marketTime As Date
    Public marketType As MarketTypeEnum
    Public marketTypeVariant As MarketTypeVariantEnum
    Public menuPath As String
    ''' <summary>
    ''' Entries are nullable integers, so any level of the hierarchy may be Nothing.
    ''' </summary>
    Public eventHierarchy As Integer?()
    Public name As String
    Public numberOfWinners As Integer
    Public parentEventId As Integer
    Public runners As Runner()
    Public removedRunners As Runner()
    Public unit As String
    Public marketUnit As String
    Public maxUnitValue As Decimal
    Public minUnitValue As Decimal
    Public interval As Decimal
    Public runnersMayBeAdded As Boolean
    Public timezone As String
    Public licenceId As Integer
    Public bspMarket As Boolean
    Public turnInPlay As Boolean
    Public hasSilks As Boolean
    Public crossMatching As Boolean
End Class

Public Class MarketPath
    'Contains a market id, with the associated event/event type ids, prematch/in play flags etc
    Public id, eventId, eventTypeId, name, path, idPath, totalMatched As String
    Public startTime As Long
    Public ausMarket, goingInPlay, currentlyInPlay, isManaged, bspMarket As Boolean
    Public inPlayDelay As Integer

    Public Sub New(ByVal id_ As String, ByVal name_ As String, ByVal path_ As String, ByVal idPath_ As String, ByVal ausMarket_ As Boolean, ByVal goingInPlay_ As Boolean, ByVal currentlyInPlay_ As Boolean, ByVal inPlayDelay_ As Integer, ByVal isManaged_ As Boolean)
        ' Every segment but the last loses its one-letter prefix. For example, "T7/E4801394/X"
        ' gives idPath "7/4801394/X", eventTypeId "7" and eventId "4801394".
        Dim A() As String = Split(idPath_, "/") 'split e.g. 'T7 /E4801394', t for event type and E for the event
        idPath = ""
        For i As Integer = 0 To A.Length - 1
            If i < A.Length - 1 Then
                idPath = idPath & Mid(A(i), 2) & "/"
                ' eventTypeId and eventId stay Nothing when no segment before the last starts with
                ' T or E. An empty idPath_ gives one empty segment and an empty idPath.
                If Mid(A(i), 1, 1) = "T" Then eventTypeId = Mid(A(i), 2)
                If Mid(A(i), 1, 1) = "E" Then eventId = Mid(A(i), 2)

            Else
                ' The last segment is appended unchanged, prefix included, and sets neither id.
                idPath = idPath & A(i)
            End If
        Next
        id = id_
        name = name_
        path = path_

        ausMarket = ausMarket_
        goingInPlay = goingInPlay_
        currentlyInPlay = currentlyInPlay_
        inPlayDelay = inPlayDelay_
        isManaged = isManaged_
        ' bspMarket is not set here, so it stays False until assigned elsewhere.
        startTime = 0
        ' totalMatched is a String, so the numeric 0 is stored as the text "0".
        totalMatched = 0
    End Sub

End Class

''' <summary>
''' Pairs a Market with its locked-in and floating profit and loss and its cross-matching and
''' in-play flags.
''' </summary>
Public Class MarketPortfolioTotals
    Public market As Market
    Public crossMatched As Boolean
    Public lockedInPL As Decimal
    Public floatingPL As Decimal
    Public inPlay As Boolean
End Class
