Partial Public Class betfairTabPage
    Inherits System.Windows.Forms.TabPage

    ''' <summary>
    ''' The countdowns that selectMarketTimer reads for the quick pick auto select (Main's menu items
    ''' 29, 59 and 30): seconds to the scheduled start of the market shown (negative once it has
    ''' passed), and the same less the auto select offset (selectMarketOffset, in minutes before the
    ''' off). Kept each second after displayTime has shown the countdown; 0 while no start time is
    ''' known.
    ''' </summary>
    Private Sub setSecondsUntilStart() Handles Me.countDownUpdated
        If IsNothing(marketDetails) OrElse marketDetails.marketTime.Year < 2000 Then
            secondsUntilStart = 0
            secondsUntilStartOffsetted = 0
            Exit Sub
        End If
        secondsUntilStart = CLng(Math.Floor((marketDetails.marketTime - Now).TotalSeconds))
        secondsUntilStartOffsetted = secondsUntilStart - CLng(selectMarketOffset * 60)
    End Sub

End Class
