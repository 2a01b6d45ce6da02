' Polls the exchange for one market's prices on a timer and hands the decompressed result to a
' callback on the UI thread. A shared table keys each poller by market id and refresh rate. Each
' tick stops the timer, fetches, decompresses and invokes, then restarts the timer, so ticks never
' overlap.
Imports System.Threading

Public Class MarketPrices

    Private id As String
    Private marketId As Integer
    ''' <summary>
    ''' The Boolean argument is stored as an Integer, so True becomes -1.
    ''' </summary>
    Private ausMarket As Integer

    'Holds the unzipped LZW tree for the market prices
    Private decompPrices As New DecompressedMarketPrices

    Private WithEvents refreshTimer As New Timers.Timer
    Private bf As New exchAPI

    Private callBack As callBackDeleg

    Public Shared instances As New Hashtable

    Public Shared Sub addMarket(ByVal marketId_ As Integer, ByVal ausMarket_ As Boolean, ByVal refreshRate As Integer, ByVal callBack_ As callBackDeleg)
        Dim key As String
        key = marketId_.ToString & "_" & refreshRate.ToString

        If Not instances.Contains(key) Then
            Dim New_ = New MarketPrices(marketId_, ausMarket_, refreshRate, callBack_)
        End If
    End Sub

    Public Sub New(ByVal marketId_ As Integer, ByVal ausMarket_ As Boolean, ByVal refreshRate As Integer, ByVal callBack_ As callBackDeleg)
        id = marketId_.ToString & "_" & refreshRate.ToString
        marketId = marketId_
        ausMarket = ausMarket_
        callBack = callBack_

        ' If the key is already in the table, the existing poller is disposed and this one stays
        ' unregistered with its timer off. addMarket checks first to avoid this.
        If instances.Contains(id) Then
            instances(id).dispose()
        Else
            instances.Add(id, Me)
            ' Interval is in milliseconds; for example, 1000 polls once a second.
            refreshTimer.Interval = refreshRate
            refreshTimer.Enabled = True
        End If
    End Sub

    Public Sub dispose()
        refreshTimer.Dispose()
        instances.Remove(id)
    End Sub

    Private Sub refreshTimer_Elapsed(sender As Object, e As Timers.ElapsedEventArgs) Handles refreshTimer.Elapsed
        refreshTimer.Enabled = False
        Dim resp As String
        Dim status As String = ""
        Try
            resp = bf.getPrices(marketId, ausMarket, False, False, Nothing, My.Settings.pricesTimeout, status, 3, False)

            ' Any other status, or any exception, skips the callback, but the timer still
            ' restarts.
            If status = "OK" Then
                'Unzip market price data objects and call callback
                'Event though we are in a background thread, the calls need to be made from the main UI thread
                decompPrices.decompressMarketPrices(resp, Nothing, False)
                Dim m = New callBackMainThreadDeleg(AddressOf callBackMainThread)
                ' Invoke waits for the callback, so decompPrices is not overwritten while it is
                ' being read.
                MainForm.Invoke(m)
            End If


        Catch ex As Exception
        End Try
        refreshTimer.Enabled = True
    End Sub

    Private Sub callBackMainThread()
        Try
            callBack.Invoke(decompPrices)
        Catch
        End Try
    End Sub

    Public Delegate Sub callBackDeleg(ByVal marketPrices As DecompressedMarketPrices)
    Private Delegate Sub callBackMainThreadDeleg()

End Class
