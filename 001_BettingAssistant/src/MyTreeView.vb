' A TreeView subclass that loads betting markets into a tree, showing a progress form while the
' loader runs either on a background thread or inline. listMarkets resets the tree, the shared
' market strings and the selection, builds a placeholder root, then hands off to
' listMarketsThread. The marketsLoading flag blocks overlapping loads. Progress updates reach the
' UI through paired setters that marshal onto MainForm's thread with Invoke.
Imports System.Net.Http
Imports System.Json
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Runtime.Remoting
Imports RaldadorRecordIRemote
Imports System.Web

Partial Public Class MyTreeView
    Inherits System.Windows.Forms.TreeView

    ''' <summary>
    ''' Matching this message makes WndProc repaint the control after a scroll.
    ''' </summary>
    Const WM_SCROLL As Integer = 276 '= 0x0114'
    Private progForm As Progress

    Private background_ As Boolean



    Private inPlayIcon As Image

    Public selectedNode_ As eventTreeNode

    Public callBack As callBackDeleg

    Public lastRefreshTime As Date

    Public ukMarketsString As String
    Public AUSMarketsString As String
    Public WithEvents newTabMenuItem As MenuItem
    Public WithEvents AddMarketMenuItem As MenuItem
    Public WithEvents addWinMarketsMenuItem As MenuItem
    Public WithEvents addPlaceMarketsMenuItem As MenuItem
    Private marketsLoading As Boolean
    Public Event marketsRefreshed As marketsRefreshedEventHandler

    Public lastRefreshSuccess As Boolean
    Public updateComplete As Boolean

    Protected Overrides Sub OnParentChanged(ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Base processing runs first, so the scroll has already happened when Invalidate forces a full
    ''' repaint; exceptions from either step are swallowed.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Try
            MyBase.WndProc(m)
            If m.Msg = WM_SCROLL Then
                Invalidate()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub listMarkets(ByVal background As Boolean)
        Try
            updateComplete = False
            ' Re-entry guard: a call during a load returns at once, though updateComplete has
            ' already been cleared.
            If marketsLoading Then Exit Sub
            marketsLoading = True

            ukMarketsString = ""
            AUSMarketsString = ""

            Enabled = False
            Me.background_ = background
            selectedNode_ = Nothing

            Me.Nodes.Clear()

            Dim ev As BetfairEvent = New BetfairEvent
            ev.eventName = "Loading ..."
            ev.filterDate = Now

            ' Children of any previous root are cleared before a new root titled "Loading ..."
            ' replaces it.
            If Not IsNothing(mainNode) Then mainNode.Nodes.Clear()
            mainNode = New eventTreeNode(ev, "")

            progForm = New Progress
            progForm.Owner = MainForm
            ' The bar starts at 1 of 2, so it shows half full until the loader sets a real maximum
            ' through setProgFormMax.
            progForm.ProgressBar1.Minimum = 0
            progForm.ProgressBar1.Maximum = 2
            progForm.ProgressBar1.Value = 1
            progForm.Show()

            ' A background thread keeps the UI responsive and does not keep the process alive;
            ' otherwise the loader runs synchronously on the caller's thread.
            If background_ Then
                Dim clsThread As Thread
                clsThread = New Thread(AddressOf Me.listMarketsThread)
                clsThread.IsBackground = True
                clsThread.Start()
            Else : listMarketsThread()
            End If
        Catch ex As Exception
            ' Only an exception clears the flag here; on the normal path it stays set, blocking
            ' later loads until something else clears it.
            marketsLoading = False
        End Try


    End Sub


    Private Sub addTreeNode(ByVal parentNode As eventTreeNode, ByVal nde As EventTreeNode)
        parentNode.Nodes.Add(nde)
    End Sub

    Private Sub addTreeNodeSafe(ByVal parentNode As eventTreeNode, ByVal nde As EventTreeNode)
        parentNode.Nodes.Add(nde)
    End Sub

    Private Sub setProgFormMsg_(ByVal m As String)
        progForm.Text = m
    End Sub

    ''' <summary>
    ''' The underscore version touches the form, and this one marshals it through MainForm.Invoke so
    ''' worker threads can call it; failures here are ignored, unlike setProgFormMax.
    ''' </summary>
    Private Sub setProgFormMsg(ByVal m As String)
        Try
            Dim d As New setProgFormMsgDeleg(AddressOf setProgFormMsg_)
            MainForm.Invoke(d, New Object() {m})
        Catch ex As Exception
        End Try
    End Sub

    Private Sub setProgFormMax_(ByVal v As Integer)
        progForm.ProgressBar1.Maximum = v
    End Sub

    Private Sub setProgFormMax(ByVal v As Integer)

        Dim d As New setProgFormMaxDeleg(AddressOf setProgFormMax_)
        MainForm.Invoke(d, New Object() {v})
    End Sub

    Private Sub setProgFormVal_(ByVal v As Integer)
        progForm.ProgressBar1.Value = v
    End Sub

    Private Sub setProgFormVal(ByVal v As Integer)
        ' Throttled: only multiples of 50 reach the UI, so 50 and 100 are shown but 1 to 49 are
        ' dropped, saving Invoke round trips.
        If v Mod 50 = 0 Then
            Dim d As New setProgFormValDeleg(AddressOf setProgFormVal_)
            MainForm.Invoke(d, New Object() {v})
        End If
    End Sub

    Private Function horseRacingIsFavSport() As Boolean
        ' True when all sports are favourites or no list exists; otherwise Val turns each entry
        ' into a number, and non-numeric text gives 0, which never matches.
        If My.Settings.favAllSports Or IsNothing(My.Settings.favSports) Then Return True
        For Each s As String In My.Settings.favSports
            If Val(s) = 100004 Then Return True 'horse racing is no longer discrete sport on Bdaq
        Next
        Return False
    End Function

    Private Function greyhoundRacingIsFavSport() As Boolean
        ' Same rule as horseRacingIsFavSport, but either of two IDs counts as a match.
        If My.Settings.favAllSports Or IsNothing(My.Settings.favSports) Then Return True
        For Each s As String In My.Settings.favSports
            If Val(s) = 4339 Then Return True
            If Val(s) = 100008 Then Return True 'greyhound racing is no longer discrete sport on Bdaq
        Next
        Return False
    End Function
End Class
