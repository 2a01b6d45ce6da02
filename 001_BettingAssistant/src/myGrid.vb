' Extends the DataGrid to support the custom column styles. It can switch window redrawing off and
' on through WM_SETREDRAW, and the column Paint methods check the same suspendPaint flag to skip
' drawing. It records the last vertical scroll event, exposes the scroll bar positions, and can
' replay a scroll through the base handler. Editing start, directed selection and paint errors are
' all suppressed.
Imports System.Runtime.InteropServices

Public Class myGrid
    Inherits DataGrid
    Public lastScrollEvent As System.Windows.Forms.ScrollEventArgs
    Public suspendPaint_ As Boolean = False
    Public cellRow As Integer
    Public cellCol As Integer

    Private Const WM_SETREDRAW As Integer = 11
    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Boolean, ByVal lParam As Integer) As Integer
    End Function

    Public Sub New()
        Me.DoubleBuffered = True
    End Sub

    Public Sub SuspendDrawing(ByVal parent As Control)
        SendMessage(parent.Handle, WM_SETREDRAW, False, 0)
    End Sub

    Public Sub ResumeDrawing(ByVal parent As Control)
        SendMessage(parent.Handle, WM_SETREDRAW, True, 0)
        parent.Refresh()
    End Sub

    Public Property suspendPaint As Boolean
        Get
            Return suspendPaint_
        End Get
        Set(ByVal value As Boolean)
            ' Only a real change sends a message. Turning the flag on stops redrawing. Turning it
            ' off re-enables redrawing and calls Refresh so that changes made meanwhile appear.
            If suspendPaint_ <> value Then
                suspendPaint_ = value
                If suspendPaint_ Then
                    SuspendDrawing(Me)
                    Return
                End If
                ResumeDrawing(Me)
            End If
        End Set
    End Property
    Public Property vScrollPos() As Integer
        Get
            Return Me.VertScrollBar.Value
        End Get
        Set(ByVal value As Integer)
            Me.VertScrollBar.Value = value
        End Set
    End Property

    Public Sub scrollToTop()
        ' Asks the base handler to scroll with a new value of 0. Calling the base directly means
        ' lastScrollEvent is not replaced.
        Dim se As New System.Windows.Forms.ScrollEventArgs(ScrollEventType.LargeIncrement, 0)
        MyBase.GridVScrolled(Me, se)
    End Sub
    Public Sub setDoubleBuffered()
        Me.DoubleBuffered = True
    End Sub

    Public ReadOnly Property hScrollPos() As Integer
        Get
            Return Me.HorizScrollBar.Value
        End Get
    End Property

    Protected Overrides Sub GridVScrolled(sender As Object, se As ScrollEventArgs)
        ' Keeps the event so doScroll can replay a saved position later.
        lastScrollEvent = se
        MyBase.GridVScrolled(sender, se)
    End Sub

    Public Sub doScroll(se As System.Windows.Forms.ScrollEventArgs)
        Try
            ' Replays the event through the base handler, which leaves lastScrollEvent unchanged.
            ' Errors from out-of-range values are ignored.
            MyBase.GridVScrolled(Me, se)
        Catch ex As Exception

        End Try
        
    End Sub
    Protected Overrides Sub ColumnStartedEditing(bounds As Rectangle)
    End Sub

    Protected Overrides Sub ColumnStartedEditing(editingControl As Control)
    End Sub

    ''' <summary>
    ''' Directed selection does nothing, so focus navigation into the grid through this call has no
    ''' effect.
    ''' </summary>
    Protected Overrides Sub [Select](directed As Boolean, forward As Boolean)
        'nothing
    End Sub

    Protected Overrides Sub OnPaint(pe As System.Windows.Forms.PaintEventArgs)
        Try

            ' Exceptions thrown while the base grid paints are caught and discarded.
            MyBase.OnPaint(pe)
        Catch ex As Exception

        End Try

    End Sub
End Class
