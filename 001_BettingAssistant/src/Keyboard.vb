' Two message filters hook into the application's message loop as soon as they are constructed and
' stay installed until disposed, so they see key and mouse messages before any control does. The
' keyboard filter raises keyDown and keyUp with raw key codes and tracks Shift and Ctrl itself.
' Depending on shared flags and a user setting, it can consume the space bar or Alt-combined keys.
' The mouse filter only observes: it raises events for left-button, move and wheel messages with
' the current cursor position and never consumes a message.
Imports System.Runtime.InteropServices

Public Class ApplicationLevelKeyboardEvents
    Implements IMessageFilter, IDisposable

    ''' <summary>
    ''' Shared by all instances. When True, space bar key-down and key-up messages are consumed
    ''' after the events are raised, so no control receives them.
    ''' </summary>
    Public Shared ignoreSpaceBar As Boolean = False
    Public Shared ignore As Boolean = False 'Ignore keypresses when editing repeat bet

    Public Event keyUp(ByVal sender As Object, ByVal keyCode As Integer)
    Public Event keyDown(ByVal sender As Object, ByVal keyCode As Integer, ByVal shiftDown As Boolean, ByVal ctrlDown As Boolean)

    Private Const WM_KEYDOWN As Integer = &H100
    Private Const WM_KEYUP As Integer = &H101
    Private Const WM_SYSKEYDOWN As Integer = &H104
    Private Const WM_SYSKEYUP As Integer = &H105

    'Have to do our own shift tracking
    '(the e.shift event in KeyPreview works, but can't get it to
    'work globally, so just do own tracking)
    Private shiftDown, ctrlDown As Boolean

    Public Sub New()
        Application.AddMessageFilter(Me)
    End Sub

    Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements System.Windows.Forms.IMessageFilter.PreFilterMessage
        ' While ignore is set, nothing is raised and every message passes through. Shift and Ctrl
        ' state is not updated either, so a Shift released during that time leaves shiftDown True
        ' until the next Shift key-up.
        If ignore Then
            Return False
        Else
        If m.Msg = WM_KEYUP Then
            ' WParam holds the virtual key code. Releasing Shift clears the flag that later
            ' keyDown events report.
            If m.WParam = Keys.ShiftKey Then shiftDown = False
            If m.WParam = Keys.ControlKey Then ctrlDown = False
            RaiseEvent keyUp(Me, m.WParam)
            If ignoreSpaceBar And m.WParam = Keys.Space Then Return True
        ElseIf m.Msg = WM_SYSKEYUP Then
            ' System key messages arrive while Alt is held. They are forwarded only when
            ' gridAltReverseOdds is set, and then always consumed. Alt itself is not reported in
            ' the event arguments.
            If My.Settings.gridAltReverseOdds Then
                RaiseEvent keyUp(Me, m.WParam)
                Return True
            End If
        ElseIf m.Msg = WM_KEYDOWN Then
            If m.WParam = Keys.ShiftKey Then shiftDown = True
            If m.WParam = Keys.ControlKey Then ctrlDown = True
            ' Shift and Ctrl presses are raised too, with their own flag already True.
            RaiseEvent keyDown(Me, m.WParam, shiftDown, ctrlDown)
            If ignoreSpaceBar And m.WParam = Keys.Space Then Return True
        ElseIf m.Msg = WM_SYSKEYDOWN Then
            If My.Settings.gridAltReverseOdds Then
                RaiseEvent keyDown(Me, m.WParam, shiftDown, ctrlDown)
                Return True
            End If
        End If
        ' Returning False lets the message continue to normal dispatch.
        Return False
        End If
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' disposedValue makes repeated Dispose calls remove the filter only once.
        If Not Me.disposedValue Then
            If disposing Then
                Application.RemoveMessageFilter(Me)
            End If
        End If
        Me.disposedValue = True
    End Sub

#End Region

#Region " IDisposable Support "
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class


Public Class ApplicationLevelMouseEvents
    Implements IMessageFilter, IDisposable

    Public Event MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Event MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Event MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Event MouseWheel(ByVal sender As Object, e As MouseEventArgs, ByVal wParam As IntPtr, ByVal lParam As IntPtr)

    Private Const WM_LBUTTONUP As Integer = &H202
    Private Const WM_LBUTTONDOWN As Integer = &H201
    Private Const WM_MOUSEMOVE As Integer = &H200
    Private Const WM_MOUSEWHEEL As Integer = &H20A

    Public Sub New()
        Application.AddMessageFilter(Me)
    End Sub

    Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements System.Windows.Forms.IMessageFilter.PreFilterMessage
        Dim e As MouseEventArgs

        Select Case m.Msg
            Case WM_LBUTTONDOWN
                ' Button and click count are fixed at Left and 1 for every message type.
                ' Coordinates come from Cursor.Position in screen coordinates, not from LParam.
                e = New MouseEventArgs(MouseButtons.Left, 1, Cursor.Position.X, Cursor.Position.Y, 0)
                RaiseEvent MouseDown(Me, e)
            Case WM_LBUTTONUP
                e = New MouseEventArgs(MouseButtons.Left, 1, Cursor.Position.X, Cursor.Position.Y, 0)
                RaiseEvent MouseUp(Me, e)
            Case WM_MOUSEMOVE
                e = New MouseEventArgs(MouseButtons.Left, 1, Cursor.Position.X, Cursor.Position.Y, 0)
                RaiseEvent MouseMove(Me, e)
            Case WM_MOUSEWHEEL
                e = New MouseEventArgs(MouseButtons.Left, 1, Cursor.Position.X, Cursor.Position.Y, 0)
                ' The delta in the arguments is 0, so handlers must read the wheel delta from the
                ' high word of the raw wParam.
                RaiseEvent MouseWheel(Me, e, m.WParam, m.LParam)
        End Select

        ' Always False, so every mouse message still reaches its target control.
        Return False
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                Application.RemoveMessageFilter(Me)
            End If
        End If
        Me.disposedValue = True
    End Sub

#End Region

#Region " IDisposable Support "
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
