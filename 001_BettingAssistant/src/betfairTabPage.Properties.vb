' Keeps tab-page state in sync with the display: a new commission rate refreshes the balance
' display on the main form's thread, an in-play change raises inPlayStatusChanged, and a new tab
' colour refreshes the tab control. Setters act only when the value differs, so repeated
' assignments do no extra work. SuspendDrawing and ResumeDrawing bracket bulk control updates.
' testBelowMinStakes runs a background probe that repeatedly places a lay bet, cancels all but a
' small stake, and logs each stake left standing.
Imports Betting_Assistant.Betdaq
Imports EO.WebBrowser
Imports Newtonsoft.Json
Imports System.Data.Common
Imports System.Drawing.Drawing2D
Imports System.Net.Http
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Web

Partial Class betfairTabPage
    Inherits TabPage


    ''' <summary>
    ''' Window message that switches a control's repainting off (wParam False) or back on (wParam
    ''' True).
    ''' </summary>
    Private Const WM_SETREDRAW As Integer = 11


    Public Sub SuspendDrawing(parent As Control)
        SendMessage(parent.Handle, WM_SETREDRAW, False, 0)
    End Sub

    Public Sub ResumeDrawing(parent As Control)
        SendMessage(parent.Handle, WM_SETREDRAW, True, 0)
        ' Turning redraw back on does not repaint by itself, so Refresh makes the changes made
        ' while suspended appear.
        parent.Refresh()
    End Sub

    Public Property commissionRate As Decimal
        Get
            Return commissionRate_
        End Get
        Set(value As Decimal)
            If commissionRate_ <> value Then
                commissionRate_ = value

                Dim updateDisplayedCommissionDelg As New updateDisplayedCommissionDeleg(AddressOf updateDisplayedCommission)
                ' Invoke runs the update on the main form's UI thread and waits for it, so this
                ' setter can be assigned from a worker thread.
                Module1.MainForm.Invoke(updateDisplayedCommissionDelg)
            End If
        End Set
    End Property

    Public Property ladderPopUpInstances() As Integer
        Get
            Return Me.ladderPopupInstances_
        End Get
        Set(value As Integer)
            If Me.ladderPopupInstances_ <> value Then
                Me.ladderPopupInstances_ = value
            End If
        End Set
    End Property

    Public Property marketClosed() As Boolean
        Get
            Return Me.marketClosed_
        End Get
        Set(value As Boolean)
            If value <> marketClosed_ Then
                Me.marketClosed_ = value
            End If
        End Set
    End Property

    Private Sub updateDisplayedCommission()
        Try
            ' Only the selected tab refreshes the shared balance display, and comparing handles
            ' identifies that tab; any failure here is ignored.
            If Module1.MainForm.TabControl1.SelectedTab.Handle = Me.Handle Then
                BetfairBalance.updateDisplay()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Property marketInPlay As Boolean
        Get
            Return marketInPlay_
        End Get
        Set(value As Boolean)
            If marketInPlay_ <> value Then
                marketInPlay_ = value
                RaiseEvent inPlayStatusChanged()
            End If
        End Set
    End Property

    Public Property tabColor As Integer
        Get
            Return tabColor_
        End Get
        Set(value As Integer)
            If tabColor_ <> value Then
                tabColor_ = value
                Module1.MainForm.TabControl1.refreshFromThread()
            End If
        End Set
    End Property

    Public Sub raiseCentreAllLaddersEvent()
        RaiseEvent centreAllLaddersHotKeyPressed()
    End Sub

    Public Sub raiseSortLaddersEvent()
        RaiseEvent sortLaddersHotKeyPressed()
    End Sub

    Public Sub testBelowMinStakes()
        Try
            ' A background thread keeps the probe, which sleeps a second per step, from blocking
            ' the caller, and it does not keep the process alive on exit.
            Dim minStakeThread As New Thread(AddressOf testBelowMinStakesThread) With {.IsBackground = True}
            minStakeThread.Start()
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Private Sub testBelowMinStakesThread()
        Try
            Dim stake As Decimal = 0.01D
            Dim exchApi As New exchAPI
            Dim placeOrderResp As PlaceBetsResp
            Dim cancelRespObj As CancelBetsResp

            Dim bets(0) As PlaceExchBets
            Dim cancelBets(0) As CancelBets
            ' Each probe bet is placed at size 2 and then reduced. With stake 0.01, the cancel
            ' removes 1.99, leaving 0.01 unmatched.
            Dim cancelAmount As Decimal = 2
            bets(0) = New PlaceExchBets
            cancelBets(0) = New CancelBets
            Do
                bets(0).betCategoryType = BetCategoryTypeEnum.E
                bets(0).betPersistenceType = BetPersistenceTypeEnum.NONE
                bets(0).betType = BetTypeEnum.L
                bets(0).bspLiability = 0
                bets(0).handicap = 0
                bets(0).marketId = CInt(Me.currentMarketId)
                bets(0).price = Module1.calcMinStakeLayOdds(stake, False)
                bets(0).size = cancelAmount
                bets(0).selectionId = CInt(BetsData.Rows(0)("selectionId").ToString)

                'place bet
                placeOrderResp = exchApi.placeOrders(Me.currentMarketId, False, bets, 30000, Me)

                'cancel all unmatched of bet
                cancelBets(0).betId = placeOrderResp.betResults(0).betId
                cancelBets(0).cancelAmount = cancelAmount - stake
                cancelRespObj = exchApi.cancelOrders(currentMarketId, False, cancelBets, 30000)
                If cancelRespObj.errorCode = 0 Then
                    ' Success is logged only when the cancel reports that the remainder was
                    ' cancelled; other outcomes move on without a log entry.
                    If cancelRespObj.betResults(0).resultCode = CancelBetsResultEnum.REMAINING_CANCELLED Then
                        logDiagnostic(Nothing, stake & " @ " & bets(0).price & " layed successfully.", Nothing)
                    End If
                End If
                Thread.Sleep(1000)
                ' Decimal steps are exact, so stake lands on 1.99 exactly and the loop ends there,
                ' which makes 1.98 the last stake tried.
                stake = stake + 0.01D
            Loop Until stake = 1.99D
        Catch ex As Exception
            ' Any exception, such as a failed place or cancel call, ends the whole test rather
            ' than skipping a single stake.
            logDiagnostic(Nothing, "Min stake test stopped: " & ex.Message, Nothing)
        End Try

    End Sub
End Class
