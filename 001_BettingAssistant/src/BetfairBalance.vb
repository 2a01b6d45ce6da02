' Holds account balance, exposure and discount figures in shared fields and refreshes them on
' background threads. updateBalance starts a thread running updateBalanceThread, which fetches UK
' funds through one shared BetfairAPI under the sync lock. That thread then marshals updateDisplay
' onto the UI thread with MainForm.Invoke. updateBalanceThreadCount and refreshInProgress, changed
' under sync1, limit how many refresh threads run and let automatic refreshes be skipped while one
' is active.
Imports System.Threading
Public Class BetfairBalance
    Public Shared UKBalance As Decimal
    Public Shared UKExposure As Decimal
    Public Shared AUSBalance As Decimal
    Public Shared AUSExposure As Decimal
    Public Shared UKNextDiscount As Decimal
    ''' <summary>
    ''' Set by a running refresh thread and cleared only when the thread count returns to zero;
    ''' automatic requests are skipped while it is set.
    ''' </summary>
    Private Shared refreshInProgress As Boolean
    Private Shared updateBalanceThreadCount As Integer
    Private Shared bf As New BetfairAPI(False)
    Private Shared sync As New Object
    Private Shared sync1 As New Object
    Private Delegate Sub updateDisplayDeleg()


    ''' <summary>
    ''' Manual calls always start a new thread; only autoRefresh calls check refreshInProgress.
    ''' </summary>
    Public Shared Sub updateBalance(Optional autoRefresh As Boolean = False)
        Dim doRefresh As Boolean = True
        If autoRefresh Then
            If refreshInProgress Then doRefresh = False
        End If
        If doRefresh Then

            Dim t = New Thread(AddressOf updateBalanceThread)
            t.IsBackground = True
            t.Start()
        End If

    End Sub
    Public Shared Sub updateBalanceThread()
        Try
            SyncLock sync1 : updateBalanceThreadCount += 1 : End SyncLock
            ' A third concurrent thread logs and leaves; the Finally block still decrements the
            ' count it added.
            If updateBalanceThreadCount > 2 Then logDiagnostic(vbNullString, "Too many update balance threads. Request ignored.", Nothing) : Exit Sub
            refreshInProgress = True
            'reset aus balance and exposure whenever we get a new balance
            AUSBalance = Nothing
            AUSExposure = Nothing
            SyncLock sync
                Dim abal As GetAccountFundsResp = Nothing
                Dim notComplete As Boolean
                ' Retries every 5000 ms until the call returns without an exception; only an OK
                ' errorCode updates the UK figures.
                Do
                    notComplete = False
                    Try
                        abal = bf.getAccountFunds(False, 5000, True, False)
                    Catch ex As Exception
                        notComplete = True
                        Thread.Sleep(5000)
                    End Try
                Loop Until notComplete = False
                If abal.errorCode = APIErrorEnum.OK Then
                    UKBalance = abal.availBalance
                    UKExposure = abal.exposure
                    UKNextDiscount = abal.nextDiscount
                End If

            End SyncLock

            Dim ub = New updateDisplayDeleg(AddressOf updateDisplay)
            MainForm.Invoke(ub)

        Catch

        Finally
            SyncLock sync1
                updateBalanceThreadCount -= 1
                If updateBalanceThreadCount = 0 Then refreshInProgress = False
            End SyncLock
        End Try
    End Sub
    Public Shared Sub updateDisplay()
        Try
            Dim balance, exposure As Decimal

            Dim tb As betfairTabPage = MainForm.TabControl1.SelectedTab
            ' A nonzero selectedLayoutRow selects the nested tab page at index row minus one, e.g.
            ' row 2 gives TabPages(1).
            If tb.selectedLayoutRow <> 0 Then tb = tb.TabControl2.TabPages(tb.selectedLayoutRow - 1)
            ' Shows the figures for the market's own region, adding the other region's when
            ' includeAUSBalance is set.
            If tb.ausMarket Then
                balance = AUSBalance
                exposure = AUSExposure
                If My.Settings.includeAUSBalance Then
                    balance += UKBalance
                    exposure += UKExposure
                End If
            Else
                balance = UKBalance
                exposure = UKExposure
                If My.Settings.includeAUSBalance Then
                    balance += AUSBalance
                    exposure += AUSExposure
                End If
            End If

            MainForm.statBar.Panels(0).Text = "Account balance: " & currencySymbol & Format(balance, "0.00")
            MainForm.statBar.Panels(1).Text = "Exposure: " & currencySymbol & Format(exposure, "0.00")
            If Not (tb.commissionRate = 0) Then MainForm.statBar.Panels(2).Text = "Commission: " & Format(tb.commissionRate, "0.00") & "%" Else MainForm.statBar.Panels(2).Text = "Commission: N/A"
        Catch ex As Exception

        End Try
    End Sub

End Class
