''' <summary>
''' Keeps a rolling list of at most 3000 ResponseTimeRec entries, along with the first and last
''' request times and a running minimum and maximum response time. Each addResponseTime call takes
''' the lock, appends one record, drops the oldest record once the list exceeds the limit, and
''' widens the min/max bounds.
''' </summary>
Public Class ResponseTimesData

    Public responseTimes As New Collections.ArrayList

    Dim syncObj As New Object

    Public firstRecordedTime As Date
    Public lastRecordedTime As Date
    Public firstRec As Boolean = True

    ''' <summary>
    ''' Starts high so the first recorded time replaces it; min and max are never reset, so they
    ''' cover every call, not only the 3000 records kept.
    ''' </summary>
    Public minRespTime As Integer = 100000
    Public maxRespTime As Integer = 0
    
    Public requestType As reqType

    Sub addResponseTime(ByVal reqTime As Date, ByVal respTime As Integer, ByVal timeOut As Integer, ByVal rType As reqType, Optional ByVal actualRefreshTime As Integer = -1, Optional ByVal actualRefreshTotalRespTime As Integer = -1, Optional ByVal excelStartTime As DateTime = Nothing, Optional ByVal excelEndTime As DateTime = Nothing, Optional ByVal excelUpdateStatus As Integer = -1, Optional ByVal marketId As String = "", Optional ByVal refreshRate As Integer = 0)

        ' Set outside the lock, so this holds the type from the latest call only.
        requestType = rType

        SyncLock syncObj

            If firstRec = True Then
                firstRecordedTime = reqTime
                firstRec = False
            End If

            lastRecordedTime = reqTime

            responseTimes.Add(New ResponseTimeRec(reqTime, respTime, timeOut, actualRefreshTime, actualRefreshTotalRespTime, excelStartTime, excelEndTime, excelUpdateStatus, marketId, refreshRate))

            ' After the add, Count is at most 3001, so one RemoveAt(0) drops the oldest entry and
            ' brings the list back to 3000.
            If responseTimes.Count > 3000 Then
                responseTimes.RemoveAt(0)
            End If

            If respTime < minRespTime Then minRespTime = respTime
            If respTime > maxRespTime Then maxRespTime = respTime

            ' -1 is the default for a call that passes no refresh time, so those calls leave the
            ' bounds to respTime alone.
            If actualRefreshTime <> -1 Then
                If actualRefreshTime < minRespTime Then minRespTime = actualRefreshTime
                If actualRefreshTime > maxRespTime Then maxRespTime = actualRefreshTime
            End If

            ' Only the minimum is clamped; a respTime of -5 leaves minRespTime at 0.
            If minRespTime < 0 Then minRespTime = 0

        End SyncLock

    End Sub

    Enum reqType
        prices = 0
        bets = 1
        specificMarketPrices = 2
    End Enum
End Class
