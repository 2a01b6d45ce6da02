Imports BettingAssistantBetdaqCom.Application
Imports System.Net
Imports System.Runtime.Remoting.Channels

Namespace Global.BettingAssistantBetdaqCom

''' <summary>
''' Class to extract the client ip address from a .net remoting call
''' from an incoming http request. Hooks into the remoting channel and
''' extracts the property then sets it in the remoting call context
''' so it can be obtained later in the remoting call chain.
''' </summary>
Friend Class IpInjectorSink
    Inherits BaseChannelObjectWithProperties
    Implements IServerChannelSink

    Private _nextSink As IServerChannelSink

    ''' <summary>
    ''' nextSink is the rest of the server chain, and every request is forwarded to it.
    ''' </summary>
    Public Sub New(ByVal nextSink As IServerChannelSink)
        _nextSink = nextSink
    End Sub

    Public Overrides ReadOnly Property Properties() As System.Collections.IDictionary Implements IServerChannelSink.Properties
        Get
            Return MyBase.Properties
        End Get
    End Property

    ''' <summary>
    ''' This runs on the way back out because ProcessMessage pushed this sink. It stores the address
    ''' again, then passes the response on unchanged. A missing header stores Nothing. A value of
    ''' another type throws, the exception is swallowed and "ClientIP" is left as it was.
    ''' </summary>
    Public Sub AsyncProcessResponse(ByVal sinkStack As IServerResponseChannelSinkStack, ByVal state As Object, ByVal msg As System.Runtime.Remoting.Messaging.IMessage, ByVal headers As ITransportHeaders, ByVal stream As System.IO.Stream) Implements IServerChannelSink.AsyncProcessResponse
        Try
            ' get the IPAddress from the http headers
            Dim clientIP As IPAddress = CType(headers("__IPAddress"), IPAddress)
            ' store the client IP against the remoting call context (logical for this thread of execution)
            ' so it can be obtained anytime later in the remoting chain
            System.Runtime.Remoting.Messaging.CallContext.SetData("ClientIP", clientIP)

        Catch ex As Exception
        End Try

        ' pass through to the channel sink
        sinkStack.AsyncProcessResponse(msg, headers, stream)

    End Sub

    ''' <summary>
    ''' Returning Nothing means this sink supplies no response stream of its own.
    ''' </summary>
    Public Function GetResponseStream(ByVal sinkStack As IServerResponseChannelSinkStack, ByVal state As Object, ByVal msg As System.Runtime.Remoting.Messaging.IMessage, ByVal headers As ITransportHeaders) As System.IO.Stream Implements IServerChannelSink.GetResponseStream
        Return Nothing
    End Function

    Public ReadOnly Property NextChannelSink() As IServerChannelSink Implements IServerChannelSink.NextChannelSink
        Get
            Return _nextSink
        End Get
    End Property

    Public Function ProcessMessage(ByVal sinkStack As IServerChannelSinkStack, ByVal requestMsg As System.Runtime.Remoting.Messaging.IMessage, ByVal requestHeaders As ITransportHeaders, ByVal requestStream As System.IO.Stream, ByRef responseMsg As System.Runtime.Remoting.Messaging.IMessage, ByRef responseHeaders As ITransportHeaders, ByRef responseStream As System.IO.Stream) As ServerProcessing Implements IServerChannelSink.ProcessMessage
        ' Any failure while reading the header is swallowed, so a missing or odd address never
        ' stops the call.
        Try
            ' get the IPAddress from the http headers
            Dim clientIP As IPAddress = CType(requestHeaders("__IPAddress"), IPAddress)
            ' store the client IP against the remoting call context (logical for this thread of execution)
            ' so it can be obtained anytime later in the remoting chain
            System.Runtime.Remoting.Messaging.CallContext.SetData("ClientIP", clientIP)

        Catch ex As Exception
        End Try

        ' push the sink onto the sink stack so we get called in the response
        sinkStack.Push(Me, Nothing)

        ' The Push must happen before this call. Otherwise this sink is not on the stack when the
        ' response unwinds, and AsyncProcessResponse never runs.
        Return _nextSink.ProcessMessage(sinkStack, requestMsg, requestHeaders, requestStream, responseMsg, responseHeaders, responseStream)

    End Function

End Class

''' <summary>
''' Provider for the sink
''' </summary>
Friend Class IpInjectorSinkProvider
    Implements IServerChannelSinkProvider

    Public Sub New()

    End Sub

    ''' <summary>
    ''' This signature lets remoting configuration build the provider. Both arguments are ignored.
    ''' </summary>
    Public Sub New(ByVal properties As System.Collections.IDictionary, ByVal ByValproviderdata As System.Collections.ICollection)

    End Sub

    Public Function CreateSink(ByVal channel As IChannelReceiver) As IServerChannelSink Implements IServerChannelSinkProvider.CreateSink
        ' Next must be set before CreateSink runs. This sink wraps whatever the following provider
        ' builds, so it sees each request before that sink does.
        Return New IpInjectorSink(_nextProvider.CreateSink(channel))
    End Function

    Private _nextProvider As IServerChannelSinkProvider
    Public Property [Next]() As IServerChannelSinkProvider Implements IServerChannelSinkProvider.Next
        Get
            Return _nextProvider
        End Get
        Set(ByVal value As IServerChannelSinkProvider)
            _nextProvider = value
        End Set
    End Property

    Public Sub GetChannelData(ByVal channelData As IChannelDataStore) Implements IServerChannelSinkProvider.GetChannelData
        ' no need to do anything
    End Sub

End Class
End Namespace
