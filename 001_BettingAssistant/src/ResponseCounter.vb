''' <summary>
''' Tracks responses. Each updateExcessCount call lowers pendingReq, with a floor of zero, and
''' counts calls per wall-clock second of the given time. When a new second starts, any calls over
''' 20 in the previous second add to excessRequestCount.
''' </summary>
Public Class ResponseCounter

	Public pendingReq As Integer
	Private firstRequest As Boolean = True

	Private reqInSecond As Integer
	Private prevReqTime As DateTime

	Public excessRequestCount As Integer

	Public Sub updateExcessCount(tme As DateTime)

		pendingReq -= 1

		If pendingReq < 0 Then
			pendingReq = 0
		End If

		If firstRequest Then
			firstRequest = False
			reqInSecond = 1
		Else
			If tme.Hour = prevReqTime.Hour And tme.Minute = prevReqTime.Minute And tme.Second = prevReqTime.Second Then
				reqInSecond += 1
			Else
				If reqInSecond > 20 Then
					excessRequestCount += reqInSecond - 20
				End If
				reqInSecond = 1
			End If
		End If

		prevReqTime = tme
	End Sub

End Class
