' Stand-in for the third-party EO embedded web browser, which cannot be had here (no package is served, and
' Mono's own WebBrowser control has no engine on this machine). It is not a browser: it renders no page and runs no
' script. A WebView shows the address it was asked to load, as a link, in the control it is attached to
' (a WebControl, or the window given to Create), and raises the events its own calls raise:
'   LoadUrl / Url / Reload: BeforeRequestLoad at once, then LoadCompleted once the view is on screen;
'   QueueScriptCall: ScriptCallDone (with no result, as there is no script engine);
'   ZoomFactor: ZoomFactorChanged, and the address is drawn at that zoom;
'   a key pressed in the view: KeyDown; a click on the address: NewWindow (asking to open it in a new window).
' It opens no connection, so it never raises CertificateError. Only the members the program uses are here.
Imports System.Collections.Specialized

Namespace EO.WebBrowser

    Public Class WebView
        Implements IDisposable

        Public Event BeforeRequestLoad(sender As Object, e As BeforeRequestLoadEventArgs)
        Public Event LoadCompleted(sender As Object, e As LoadCompletedEventArgs)
        Public Event NewWindow(sender As Object, e As NewWindowEventArgs)
        Public Event CertificateError(sender As Object, e As CertificateErrorEventArgs)
        Public Event ScriptCallDone(sender As Object, e As ScriptCallDoneEventArgs)
        Public Event ZoomFactorChanged As EventHandler
        Public Event KeyDown(sender As Object, e As Global.EO.Base.UI.WndMsgEventArgs)

        Private url_ As String = ""
        Private zoomFactor_ As Double = 1
        Private options_ As BrowserOptions
        Private display As LinkLabel
        Private isDisposed As Boolean
        ' Work that waits until the view is on screen (its display has a window handle), with the
        ' engine stop count at the time it was queued: a stop drops it.
        Private ReadOnly pending As New List(Of KeyValuePair(Of Integer, Action))

        Public Property ObjectForScripting As Object

        Public ReadOnly Property Engine As Global.EO.WebEngine.Engine
            Get
                Return Global.EO.WebEngine.Engine.Default
            End Get
        End Property

        Public Property Url As String
            Get
                Return url_
            End Get
            Set(value As String)
                LoadUrl(value)
            End Set
        End Property

        Public Property ZoomFactor As Double
            Get
                Return zoomFactor_
            End Get
            Set(value As Double)
                If value <> zoomFactor_ Then
                    zoomFactor_ = value
                    showAddress()
                    RaiseEvent ZoomFactorChanged(Me, EventArgs.Empty)
                End If
            End Set
        End Property

        Public Sub LoadUrl(url As String)
            If isDisposed Then Throw New ObjectDisposedException("WebView")
            url_ = If(url, "")
            RaiseEvent BeforeRequestLoad(Me, New BeforeRequestLoadEventArgs(New Request(url_)))
            showAddress()
            Dim loaded As String = url_
            whenShown(Sub() raiseLoadCompleted(loaded))
        End Sub

        Public Sub Reload()
            LoadUrl(url_)
        End Sub

        ''' <summary>There is no script engine: the script is not run and the value is Nothing.</summary>
        Public Function EvalScript(script As String) As Object
            If isDisposed Then Throw New ObjectDisposedException("WebView")
            Return Nothing
        End Function

        ''' <summary>Queues the call; ScriptCallDone follows with the call's (empty) result.</summary>
        Public Function QueueScriptCall(script As String) As ScriptCall
            If isDisposed Then Throw New ObjectDisposedException("WebView")
            Dim c As New ScriptCall(script)
            whenShown(Sub() raiseScriptCallDone(c))
            Return c
        End Function

        Public Sub SetOptions(options As BrowserOptions)
            options_ = options
        End Sub

        Public Sub SetFocus(focus As Boolean)
            If focus AndAlso display IsNot Nothing AndAlso Not display.IsDisposed Then display.Focus()
        End Sub

        ''' <summary>Shows the view inside the window whose handle is given.</summary>
        Public Sub Create(handle As IntPtr)
            Dim host As Control = Control.FromHandle(handle)
            If host IsNot Nothing Then attachTo(host)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If isDisposed Then Return
            isDisposed = True
            SyncLock pending
                pending.Clear()
            End SyncLock
            detach()
        End Sub

        ''' <summary>Puts the address display into host (a WebControl or the window of Create).</summary>
        Friend Sub attachTo(host As Control)
            detach()
            If isDisposed Then Return
            ' At the top left: Mono paints no LinkLabel text that is aligned otherwise.
            display = New LinkLabel With {.Dock = DockStyle.Fill, .AutoSize = False, .BackColor = Color.White,
                                          .TabStop = True}
            AddHandler display.LinkClicked, AddressOf displayLinkClicked
            AddHandler display.KeyDown, AddressOf displayKeyDown
            AddHandler display.HandleCreated, AddressOf displayHandleCreated
            showAddress()
            host.Controls.Add(display)
            If display.IsHandleCreated Then runPending()
        End Sub

        Friend Sub detach()
            If display Is Nothing Then Return
            Dim d As LinkLabel = display
            display = Nothing
            RemoveHandler d.LinkClicked, AddressOf displayLinkClicked
            RemoveHandler d.KeyDown, AddressOf displayKeyDown
            RemoveHandler d.HandleCreated, AddressOf displayHandleCreated
            If Not d.IsDisposed Then
                If d.Parent IsNot Nothing Then d.Parent.Controls.Remove(d)
                d.Dispose()
            End If
        End Sub

        Private Sub showAddress()
            Dim d As LinkLabel = display
            If d Is Nothing OrElse d.IsDisposed Then Return
            If d.InvokeRequired Then
                d.BeginInvoke(New MethodInvoker(AddressOf showAddress))
                Return
            End If
            d.Text = url_
            d.Font = New Font(Control.DefaultFont.FontFamily, CSng(Control.DefaultFont.Size * zoomFactor_))
        End Sub

        ''' <summary>Runs the work on the display's thread once the view is on screen.</summary>
        Private Sub whenShown(work As Action)
            SyncLock pending
                pending.Add(New KeyValuePair(Of Integer, Action)(Global.EO.WebEngine.Engine.Default.stopCount, work))
            End SyncLock
            Dim d As LinkLabel = display
            If d IsNot Nothing AndAlso Not d.IsDisposed AndAlso d.IsHandleCreated Then
                d.BeginInvoke(New MethodInvoker(AddressOf runPending))
            End If
        End Sub

        Private Sub displayHandleCreated(sender As Object, e As EventArgs)
            CType(sender, Control).BeginInvoke(New MethodInvoker(AddressOf runPending))
        End Sub

        Private Sub runPending()
            Dim work As List(Of KeyValuePair(Of Integer, Action))
            SyncLock pending
                work = New List(Of KeyValuePair(Of Integer, Action))(pending)
                pending.Clear()
            End SyncLock
            For Each w In work
                If isDisposed OrElse w.Key <> Global.EO.WebEngine.Engine.Default.stopCount Then Continue For
                Try
                    w.Value.Invoke()
                Catch ex As Exception
                    ' As the browser's own event thread does, a handler's exception goes to Runtime.Exception.
                    Global.EO.Base.Runtime.raiseException(Me, ex)
                End Try
            Next
        End Sub

        Private Sub raiseLoadCompleted(loadedUrl As String)
            RaiseEvent LoadCompleted(Me, New LoadCompletedEventArgs(loadedUrl))
        End Sub

        Private Sub raiseScriptCallDone(c As ScriptCall)
            RaiseEvent ScriptCallDone(Me, New ScriptCallDoneEventArgs(c))
        End Sub

        Private Sub displayLinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
            If url_ <> "" Then RaiseEvent NewWindow(Me, New NewWindowEventArgs(url_))
        End Sub

        Private Sub displayKeyDown(sender As Object, e As KeyEventArgs)
            RaiseEvent KeyDown(Me, New Global.EO.Base.UI.WndMsgEventArgs(e.KeyData))
        End Sub
    End Class

    Public Class BrowserOptions
        Public Property UserStyleSheet As String
    End Class

    ''' <summary>A request about to be sent; handlers of BeforeRequestLoad may add cookies and headers.</summary>
    Public Class Request
        Public Sub New(url As String)
            Me.Url = url
        End Sub
        Public ReadOnly Property Url As String
        Public ReadOnly Property Cookies As New List(Of Global.EO.WebEngine.Cookie)
        Public ReadOnly Property Headers As New NameValueCollection
    End Class

    Public Class ScriptCall
        Public Sub New(script As String)
            Me.Script = script
        End Sub
        Public ReadOnly Property Script As String
        ''' <summary>Nothing: the stand-in runs no script.</summary>
        Public Property Result As Object
    End Class

    Public Class BeforeRequestLoadEventArgs
        Inherits EventArgs
        Public Sub New(request As Request)
            Me.Request = request
        End Sub
        Public ReadOnly Property Request As Request
    End Class

    Public Class LoadCompletedEventArgs
        Inherits EventArgs
        Public Sub New(url As String)
            Me.Url = url
        End Sub
        Public ReadOnly Property Url As String
    End Class

    Public Class NewWindowEventArgs
        Inherits EventArgs
        Public Sub New(targetUrl As String)
            Me.TargetUrl = targetUrl
        End Sub
        Public ReadOnly Property TargetUrl As String
        Public Property Accepted As Boolean
    End Class

    Public Class ScriptCallDoneEventArgs
        Inherits EventArgs
        Public Sub New([call] As ScriptCall)
            Me.Call = [call]
        End Sub
        Public ReadOnly Property [Call] As ScriptCall
    End Class

    ''' <summary>Declared for the handlers; never raised, as the stand-in opens no connection.</summary>
    Public Class CertificateErrorEventArgs
        Inherits EventArgs
        Public ReadOnly Property Canceled As Boolean
        Public Sub Cancel()
            _Canceled = True
        End Sub
    End Class

End Namespace
