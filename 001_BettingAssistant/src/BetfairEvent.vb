''' <summary>
''' Holds one exchange event's details as public fields with no behaviour of its own, so any code
''' can read or write them directly. The start-time fields are typed Object and accept any value, so
''' readers must convert them before treating them as dates.
''' </summary>
Public Class BetfairEvent
    Public eventId As String
    Public parentId As String
    Public eventName As String
    Public venue As String
    Public eventTypeId As Integer
    Public menuLevel As Integer
    Public orderIndex As Integer
    Public startTime As Object
    Public quickPickStartTime As Object
    Public startTimeSoccerFixture As Object
    Public timeZone As String
    Public exchangeId As Integer
    Public filterDate As Date
    Public binaryMarket As Boolean
    Public inPlay As Boolean
    Public turnInPlay As Boolean
    Public isManagedInPlay As Boolean
    Public bspMarket As Boolean
    Public showTime As Boolean
    Public isCrossMatched As Boolean
    Public numberOfWinners As Integer
    Public totalMatched As Decimal
    Public historicMarket As Boolean
    ''' <summary>
    ''' Stays Nothing until an array is assigned, so check it before reading its length or elements.
    ''' </summary>
    Public runners() As Runner
    Public checkStart1Hour As Boolean
    Public checkStart2Hour As Boolean
    Public checkStart3Hour As Boolean
    Public checkStart4Hour As Boolean
    Public checkStart5Hour As Boolean
    Public checkStart30Minute As Boolean
    Public checkStart15Minute As Boolean
    Public checkStart5Minute As Boolean
    Public checkStart2Minute As Boolean
End Class
