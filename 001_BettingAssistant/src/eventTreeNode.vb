''' <summary>
''' One node of the market tree as MyTreeView builds it: a category (sport, country, meeting), an
''' event or a market. The nodes form the "genuine" tree that allNodes indexes; the TreeView shows
''' plain TreeNodes whose Tag holds the genuine node. Also an item of the quick pick list, which
''' shows ToString and sorts with isLessThan.
''' </summary>
Public Class eventTreeNode
    Inherits TreeNode
    Implements IComparable

    Public bfEvent As BetfairEvent
    ''' <summary>
    ''' The exchange menu path, e.g. "\Horse Racing\GB\Ascot".
    ''' </summary>
    Public path As String = ""
    ''' <summary>
    ''' The path with the levels the tree leaves out put back (soccer), or "" when not worked out.
    ''' </summary>
    Public fullPath_ As String = ""
    Public relatedEvents As New List(Of eventTreeNode)
    Public relatedEventsByJockey As New List(Of eventTreeNode)
    ''' <summary>
    ''' Set by MyTreeView.findMarket on the nodes that matched the last search; drawn in green.
    ''' </summary>
    Public foundBySearch As Boolean

    ''' <summary>
    ''' The name shown after the time. "" shows the event's own name; the today's card nodes pass
    ''' the venue so that "14:30 Ascot" is shown instead of "14:30 Win Market".
    ''' </summary>
    Private displayName As String = ""

    Public Sub New()
        MyBase.New()
        bfEvent = New BetfairEvent
    End Sub

    Public Sub New(ByVal ev As BetfairEvent, ByVal text As String)
        MyBase.New()
        bfEvent = ev
        If Not IsNothing(text) Then displayName = text
        refreshText()
    End Sub

    ''' <summary>
    ''' The time shown in front of the name: the start time, or for a soccer fixture its fixture
    ''' time. Nothing when the node has no time or the tree is set to hide times.
    ''' </summary>
    Private Function displayTime() As Object
        If My.Settings.hideMarketTreeTimes Then Return Nothing
        If isSetTime(bfEvent.startTime) Then Return bfEvent.startTime
        If isSetTime(bfEvent.startTimeSoccerFixture) Then Return bfEvent.startTimeSoccerFixture
        Return Nothing
    End Function

    Private Shared Function isSetTime(ByVal t As Object) As Boolean
        ' An unset time is Nothing, or the default Date of year 1.
        If IsNothing(t) Then Return False
        If Not IsDate(t) Then Return False
        Return Year(CDate(t)) <> 1
    End Function

    ''' <summary>
    ''' Rebuilds Text from bfEvent, e.g. "14:30 Win Market" or, with a display name, "14:30 Ascot".
    ''' Called again when a market's start time changes.
    ''' </summary>
    Public Sub refreshText()
        If IsNothing(bfEvent) Then Exit Sub
        Dim name As String = displayName
        If name = "" Then name = bfEvent.eventName
        If IsNothing(name) Then name = ""
        Dim t As Object = displayTime()
        If IsNothing(t) Then
            Me.Text = name
        Else
            Me.Text = Format(CDate(t), "HH:mm") & " " & name
        End If
    End Sub

    ''' <summary>
    ''' The quick pick list and the related-events menus show the venue too, since their items
    ''' come from many events: "14:30 Ascot - Win Market".
    ''' </summary>
    Public Overrides Function ToString() As String
        If IsNothing(bfEvent) Then Return Me.Text
        Dim venue As String = bfEvent.venue
        If IsNothing(venue) OrElse venue = "" OrElse displayName = venue OrElse venue = bfEvent.eventName Then
            If displayName <> "" And bfEvent.eventName <> "" And displayName <> bfEvent.eventName Then
                Return Me.Text & " - " & bfEvent.eventName
            End If
            Return Me.Text
        End If
        Dim t As Object = displayTime()
        If IsNothing(t) Then
            Return venue & " - " & bfEvent.eventName
        End If
        Return Format(CDate(t), "HH:mm") & " " & venue & " - " & bfEvent.eventName
    End Function

    ''' <summary>
    ''' Quick pick order: earlier start first; nodes with no start time go last; equal times are
    ''' ordered by venue, then by market name.
    ''' </summary>
    Public Function isLessThan(ByVal other As eventTreeNode) As Boolean
        Return compareNodes(Me, other) < 0
    End Function

    Private Shared Function sortTime(ByVal n As eventTreeNode) As Date
        If IsNothing(n.bfEvent) OrElse Not isSetTime(n.bfEvent.startTime) Then Return Date.MaxValue
        Return CDate(n.bfEvent.startTime)
    End Function

    Private Shared Function compareNodes(ByVal a As eventTreeNode, ByVal b As eventTreeNode) As Integer
        Dim c As Integer = Date.Compare(sortTime(a), sortTime(b))
        If c <> 0 Then Return c
        Dim va As String = "", vb As String = "", na As String = "", nb As String = ""
        If Not IsNothing(a.bfEvent) Then va = a.bfEvent.venue & "" : na = a.bfEvent.eventName & ""
        If Not IsNothing(b.bfEvent) Then vb = b.bfEvent.venue & "" : nb = b.bfEvent.eventName & ""
        c = String.Compare(va, vb, StringComparison.OrdinalIgnoreCase)
        If c <> 0 Then Return c
        Return String.Compare(na, nb, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' The same order as isLessThan, so Array.Sort of an eventTreeNode array (addMarkets) works.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Return compareNodes(Me, CType(obj, eventTreeNode))
    End Function
End Class
