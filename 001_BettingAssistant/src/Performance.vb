''' <summary>
''' A settings and monitoring form for the price and bet refresh timeouts, their lower limits and
''' the auto-adjust option, all stored in My.Settings. Load copies the settings into the controls,
''' then starts a 100 ms timer that keeps the timeout boxes in step with the settings and shows the
''' request and failure counters. Edits made in the boxes are written back to the settings only
''' after Load finishes. Two buttons open response-time charts for prices or bets, owned by this
''' form.
''' </summary>
Public Class Performance
    Private WithEvents refreshTimer As New Timer
    ''' <summary>
    ''' Set as the last step of Load, and stays False if Load throws. ValueChanged events fired
    ''' while Load fills the controls therefore do not write back to settings.
    ''' </summary>
    Private loaded As Boolean
  
    Private Sub UKPricesTimeout_ValueChanged(sender As Object, e As EventArgs) Handles UKPricesTimeout.ValueChanged
        If loaded Then My.Settings.pricesTimeout = UKPricesTimeout.Value
        UKPricesTimeoutLabel.Text = "Price refresh timeout (" & UKPricesTimeout.Value & " ms)"
    End Sub

    Private Sub UKBetsTimeout_ValueChanged(sender As Object, e As EventArgs) Handles UKBetsTimeout.ValueChanged
        If loaded Then My.Settings.betsTimeout = UKBetsTimeout.Value
        UKBetsTimeoutLabel.Text = "Bets refresh timeout (" & UKBetsTimeout.Value & " ms)"
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        refreshTimer.Stop()
        Me.Close()
    End Sub

    Private Sub Performance_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        refreshTimer.Stop()
    End Sub
    ''' <summary>
    ''' Raises each stored timeout to its minimum when it is lower, and moves the matching box with
    ''' it. For example, with a prices timeout of 200 and a minimum of 500, both become 500.
    ''' </summary>
    Private Sub checkMinTimeouts()
        If My.Settings.pricesTimeout < My.Settings.minPricesTimeout Then
            My.Settings.pricesTimeout = My.Settings.minPricesTimeout
            UKPricesTimeout.Value = My.Settings.pricesTimeout
        End If
        If My.Settings.betsTimeout < My.Settings.minBetsTimeout Then
            My.Settings.betsTimeout = My.Settings.minBetsTimeout
            UKBetsTimeout.Value = My.Settings.betsTimeout
        End If
    End Sub
    Private Sub Performance_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.Icon = Main.appIcon

            ' Clamping comes first, so the stored timeouts are at or above their minimums before
            ' they are assigned to boxes whose Minimum is raised below.
            checkMinTimeouts()
            MinPricesTimeoutUK.Value = My.Settings.minPricesTimeout
            MinBetsTimeoutUK.Value = My.Settings.minBetsTimeout

            UKPricesTimeout.Minimum = My.Settings.minPricesTimeout
            UKBetsTimeout.Minimum = My.Settings.minBetsTimeout

            UKPricesTimeout.Value = My.Settings.pricesTimeout
            UKBetsTimeout.Value = My.Settings.betsTimeout
            UKPricesTimeoutLabel.Text = "Price refresh timeout (" & UKPricesTimeout.Value & " ms)"
            UKBetsTimeoutLabel.Text = "Bets refresh timeout (" & UKBetsTimeout.Value & " ms)"

            ' Polls every 100 ms, so timeout changes made to the settings elsewhere appear here.
            refreshTimer.Interval = 100
            refreshTimer.Start()

            UKAutoAdjustCB.Checked = My.Settings.autoAdjustPerformance

            loaded = True
        Catch ex As Exception

        End Try
        
    End Sub
    Private Sub refreshTimer_Tick(sender As Object, e As EventArgs) Handles refreshTimer.Tick
        Try
            ' Assigns only on a difference, so a matching value raises no ValueChanged and does
            ' not write the setting back again.
            If UKPricesTimeout.Value <> My.Settings.pricesTimeout Then UKPricesTimeout.Value = My.Settings.pricesTimeout
            If UKBetsTimeout.Value <> My.Settings.betsTimeout Then UKBetsTimeout.Value = My.Settings.betsTimeout
            PriceCountLabel.Text = priceRequestCount
            BetCountLabel.Text = betsRequestCount
            PriceFailedLabel.Text = failedPriceRequestCount
            BetsFailedLabel.Text = failedBetsRequestCount

            If priceRequestCount <> 0 Then
                ' Failed over total, shown as a percentage. For example, 3 failures out of 200
                ' requests gives 0.015, which shows as "1.50%". A zero total skips the division.
                PriceFailedPCLabel.Text = Format(failedPriceRequestCount / priceRequestCount, "0.00%")
            Else
                PriceFailedPCLabel.Text = "0.00%"
            End If

            If betsRequestCount <> 0 Then
                BetsFailedPCLabel.Text = Format(failedBetsRequestCount / betsRequestCount, "0.00%")
            Else
                BetsFailedPCLabel.Text = "0.00%"
            End If

        Catch ex As Exception

        End Try
        
    End Sub


    Private Sub UKAutoAdjustCB_CheckedChanged(sender As Object, e As EventArgs) Handles UKAutoAdjustCB.CheckedChanged
        My.Settings.autoAdjustPerformance = UKAutoAdjustCB.Checked
    End Sub

    Private Sub MinPricesTimeoutUK_ValueChanged(sender As Object, e As EventArgs) Handles MinPricesTimeoutUK.ValueChanged
        If loaded Then
            My.Settings.minPricesTimeout = MinPricesTimeoutUK.Value
            ' Clamps the stored timeout up before raising the box's Minimum, so the setting never
            ' stays below the new limit. Lowering the limit leaves the timeout unchanged.
            checkMinTimeouts()
            UKPricesTimeout.Minimum = My.Settings.minPricesTimeout
        End If
    End Sub

    Private Sub MinBetsTimeoutUK_ValueChanged(sender As Object, e As EventArgs) Handles MinBetsTimeoutUK.ValueChanged
        If loaded Then
            My.Settings.minBetsTimeout = MinBetsTimeoutUK.Value
            checkMinTimeouts()
            UKBetsTimeout.Minimum = My.Settings.minBetsTimeout
        End If
    End Sub


    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            Dim f As New ResponseTimesChart
            ' Passes the prices request type and its response-time data. Making this form the
            ' Owner ties the chart window to it.
            f.setChartType(ResponseTimesData.reqType.prices, exchAPI.pricesResponseTimes, Nothing)
            f.Owner = Me
            f.Show()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            Dim f As New ResponseTimesChart
            f.setChartType(ResponseTimesData.reqType.bets, exchAPI.betsResponseTimes, Nothing)
            f.Owner = Me
            f.Show()
        Catch ex As Exception
        End Try

    End Sub
End Class
