Imports System.Diagnostics.CodeAnalysis
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Security.Permissions

<SuppressMessage("Microsoft.Naming", "CA1726")>
Public Class RedirectMessageFilter
    Implements IMessageFilter

    Public Enum WindowsMessages
        ' These are the Windows Message values we're interested in. 
        ' Note there are lots (~1,000) defined altogether.
        WM_MOUSEWHEEL = &H20A
        ' There are other values if we want to cope with them.
    End Enum

#Region "Win32 APIs"
    <SecurityPermission(SecurityAction.InheritanceDemand), SecurityPermission(SecurityAction.LinkDemand)>
    <DllImport("user32.dll", SetLastError:=True, CharSet:=CharSet.Auto)>
    Private Shared Function PostMessage(ByVal hWnd As IntPtr, ByVal wMsg As Int32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    End Function
#End Region

    ''' <summary>
    ''' Only one filter is registered at a time; AddMessageFilter replaces it.
    ''' </summary>
    Private Shared _messageFilter As RedirectMessageFilter
    Private _message As RedirectMessageFilter.WindowsMessages
    Private _hWndTo As IntPtr

    ''' <summary>
    ''' If hWndTo's window is destroyed while the filter is registered, wheel messages are still
    ''' swallowed, so remove the filter first.
    ''' </summary>
    Public Sub New(ByVal message As WindowsMessages, ByVal hWndTo As IntPtr)
        Me._message = message
        Me._hWndTo = hWndTo
    End Sub

    ' Filters out a message before it is dispatched.
    Public Function PreFilterMessage(ByRef m As System.Windows.Forms.Message) As Boolean Implements System.Windows.Forms.IMessageFilter.PreFilterMessage

        ' Ignore the message if it's <> to the message we're interested in. 
        ' Also make sure to ignore messages already sent to our window.

        If (m.Msg = Me._message And m.HWnd <> Me._hWndTo) Then

            ' At this point Windows is waiting for PreFilterMessage() to complete.
            ' So we need to give it a different task to run on this thread otherwise
            ' we'll end up with a deadlock. To solve this we use Post not Send

            Try
                PostMessage( _
                    hWnd:=Me._hWndTo, _
                    wMsg:=m.Msg, _
                    wParam:=m.WParam, _
                    lParam:=m.LParam)
            Catch ex As EntryPointNotFoundException
                'user32 has no PostMessage under Mono: the target's control takes the message at once
                Dim c As Control = Control.FromHandle(Me._hWndTo)
                If c IsNot Nothing Then c.WindowTarget.OnMessage(Message.Create(Me._hWndTo, m.Msg, m.WParam, m.LParam))
            End Try

            ' Suppress this message as we've already sent it.

            Return True
        Else
            ' Messages already addressed to the target pass through, so reposted ones are not
            ' caught again.
            Return False
        End If
    End Function

    ' Remove the message filter.
    Public Shared Sub RemoveMessageFilter()
        ' Does nothing when no filter is registered.
        If (IsNothing(_messageFilter) = False) Then
            Application.RemoveMessageFilter(_messageFilter)
            _messageFilter = Nothing
        End If
    End Sub

    ' Create a message filter that redirects messages that 
    ' have to go to the control being popped up to the continer.
    Public Shared Sub AddMessageFilter(ByVal hWnd As IntPtr)
        ' Unregistering the old filter first stops a second one from redirecting to a stale
        ' window.
        RedirectMessageFilter.RemoveMessageFilter()
        _messageFilter = New RedirectMessageFilter( _
            WindowsMessages.WM_MOUSEWHEEL, hWnd)
        Application.AddMessageFilter(_messageFilter)
    End Sub
End Class
