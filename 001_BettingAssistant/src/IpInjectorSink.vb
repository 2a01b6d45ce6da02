' Server-side remoting channel sink that copies the caller's IP address from the "__IPAddress"
' transport header into the CallContext slot "ClientIP", so code further along the same call can
' read it. ProcessMessage does this on the request, pushes itself on the sink stack and forwards
' to the next sink. If a response is later processed asynchronously, the stack calls back
' AsyncProcessResponse, which copies the address again and passes the response on.
Imports System.Collections
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Messaging
Imports System.Net

Class IpInjectorSink
    Inherits BaseChannelObjectWithProperties
    Implements IServerChannelSink

    ''' <summary>
    ''' Sink every request is forwarded to; ProcessMessage calls it without a check, so it must not
    ''' be Nothing.
    ''' </summary>
    Private _nextSink As IServerChannelSink

    Public Sub New(ByVal nextSink As IServerChannelSink)
        _nextSink = nextSink
    End Sub

    Public Overrides ReadOnly Property Properties() As IDictionary Implements IChannelSinkBase.Properties
        Get
            Return MyBase.Properties
        End Get
    End Property

    Public Sub AsyncProcessResponse(ByVal sinkStack As IServerResponseChannelSinkStack, ByVal state As Object, ByVal msg As IMessage, ByVal headers As ITransportHeaders, ByVal stream As System.IO.Stream) Implements IServerChannelSink.AsyncProcessResponse
        ' A header value that is not an IPAddress throws InvalidCastException, which is swallowed
        ' here so the response is still passed on.
        Try
            ' pass on the client's IP address
            Dim ipAddress As IPAddress = CType(headers("__IPAddress"), IPAddress)
            CallContext.SetData("ClientIP", ipAddress)
        Catch e As Exception
        End Try

        ' Hands the response to the next sink on the stack, unchanged.
        sinkStack.AsyncProcessResponse(msg, headers, stream)
    End Sub

    Public Function GetResponseStream(ByVal sinkStack As IServerResponseChannelSinkStack, ByVal state As Object, ByVal msg As System.Runtime.Remoting.Messaging.IMessage, ByVal headers As ITransportHeaders) As System.IO.Stream Implements IServerChannelSink.GetResponseStream
        Return Nothing
    End Function

    Public ReadOnly Property NextChannelSink() As System.Runtime.Remoting.Channels.IServerChannelSink Implements System.Runtime.Remoting.Channels.IServerChannelSink.NextChannelSink
        Get
            Return _nextSink
        End Get
    End Property

    Public Function ProcessMessage(ByVal sinkStack As System.Runtime.Remoting.Channels.IServerChannelSinkStack, ByVal requestMsg As System.Runtime.Remoting.Messaging.IMessage, ByVal requestHeaders As System.Runtime.Remoting.Channels.ITransportHeaders, ByVal requestStream As System.IO.Stream, ByRef responseMsg As System.Runtime.Remoting.Messaging.IMessage, ByRef responseHeaders As System.Runtime.Remoting.Channels.ITransportHeaders, ByRef responseStream As System.IO.Stream) As System.Runtime.Remoting.Channels.ServerProcessing Implements System.Runtime.Remoting.Channels.IServerChannelSink.ProcessMessage
        ' As above, a failed lookup or cast is ignored so the request still reaches the next sink.
        Try
            Dim ipAddress As IPAddress = CType(requestHeaders("__IPAddress"), IPAddress)
            CallContext.SetData("ClientIP", ipAddress)
        Catch e As Exception
        End Try
        ' Pushing this sink with no state is what makes the stack call AsyncProcessResponse here
        ' on the response path.
        sinkStack.Push(Me, Nothing)
        ' The next sink's processing result and out-parameters are returned as is.
        Return _nextSink.ProcessMessage(sinkStack, requestMsg, requestHeaders, requestStream, responseMsg, responseHeaders, responseStream)
    End Function
End Class
