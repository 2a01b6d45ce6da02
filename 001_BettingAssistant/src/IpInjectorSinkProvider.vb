' Provider that adds IpInjectorSink to a server channel's sink chain. CreateSink builds the next
' provider's sink first and wraps it, so the IP copy runs before the rest of the chain. [Next]
' must be set before CreateSink is called.
Imports System.Collections
Imports System.Runtime.Remoting.Channels

Class IpInjectorSinkProvider
    Implements IServerChannelSinkProvider

    Private _nextProvider As IServerChannelSinkProvider

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Signature needed when the provider is loaded from remoting configuration; both arguments are
    ''' ignored.
    ''' </summary>
    Public Sub New(ByVal properties As IDictionary, ByVal ByValproviderdata As ICollection)
    End Sub

    Public Function CreateSink(ByVal channel As IChannelReceiver) As IServerChannelSink Implements IServerChannelSinkProvider.CreateSink
        Return New IpInjectorSink(_nextProvider.CreateSink(channel))
    End Function

    Public Property [Next]() As IServerChannelSinkProvider Implements IServerChannelSinkProvider.Next
        Get
            Return _nextProvider
        End Get
        Set(ByVal Value As IServerChannelSinkProvider)
            _nextProvider = Value
        End Set
    End Property

    ''' <summary>
    ''' Adds no channel data.
    ''' </summary>
    Public Sub GetChannelData(ByVal channelData As IChannelDataStore) Implements IServerChannelSinkProvider.GetChannelData

    End Sub
End Class
