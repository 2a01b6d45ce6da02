''' <summary>
''' Holds one timing record as public fields that the constructor sets once: the request time,
''' response and timeout values, two refresh timings, the start, end and status of an excelUpdate,
''' the market id and its refresh rate. No code here reads or checks them.
''' </summary>
Public Class ResponseTimeRec

	Public reqTime As DateTime
	Public responseTime As Integer
	Public timeOut As Integer
	Public actualRefreshTime As Integer
	Public actualRefreshTotalRespTime As Integer

	Public excelUpdateStart As DateTime
	Public excelUpdateEnd As DateTime
	Public excelUpdateStatus As Integer

	Public marketId As String
	Public refreshRate As Integer

	Public Sub New(reqTime_ As DateTime, responseTime_ As Integer, timeOut_ As Integer, actualRefreshTime_ As Integer, actualRefreshTotalRespTime_ As Integer, excelUpdateStart_ As DateTime, excelUpdateEnd_ As DateTime, excelUpdateStatus_ As Integer, marketId_ As String, refreshRate_ As Integer)

		reqTime = reqTime_
		responseTime = responseTime_
		timeOut = timeOut_
		actualRefreshTime = actualRefreshTime_
		actualRefreshTotalRespTime = actualRefreshTotalRespTime_
		excelUpdateStart = excelUpdateStart_
		excelUpdateEnd = excelUpdateEnd_
		excelUpdateStatus = excelUpdateStatus_
		marketId = marketId_
		refreshRate = refreshRate_

	End Sub

End Class
