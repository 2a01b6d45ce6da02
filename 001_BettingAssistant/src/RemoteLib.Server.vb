Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Ipc
Imports System.Runtime.Serialization.Formatters

Partial Public Class RemoteLib

    ''' <summary>
    ''' The IPC channel the COM library reaches, at
    ''' ipc://BABetdaqIPCChannel_&lt;comPort&gt;/BettingAssistantBetdaq. The library reads its port from
    ''' ServerPort.config beside its DLL, which the build puts beside the program.
    ''' </summary>
    Private serverChannel As IpcChannel

    ''' <summary>
    ''' Publishes this object to the COM clients when the COM server is enabled in Preferences.
    ''' The formatter must accept Full type filtering, because the clients hand over their callback
    ''' delegates, whose targets live in the COM library's own DLL. The IpInjector sink comes first
    ''' in the chain so it sees each request's transport headers.
    ''' </summary>
    Friend Sub startServer()
        If Not My.Settings.enableCOM Then Exit Sub
        Try
            Dim formatterProv As New BinaryServerFormatterSinkProvider
            formatterProv.TypeFilterLevel = TypeFilterLevel.Full
            Dim serverProv As New IpInjectorSinkProvider
            serverProv.Next = formatterProv
            Dim props As IDictionary = New Hashtable
            props("name") = "BettingAssistantBetdaq"
            props("portName") = "BABetdaqIPCChannel_" & My.Settings.comPort
            serverChannel = New IpcChannel(props, New BinaryClientFormatterSinkProvider, serverProv)
            ChannelServices.RegisterChannel(serverChannel, False)
            RemotingServices.Marshal(Me, "BettingAssistantBetdaq", GetType(IRemoteLib.IRemoteLib))
            logDiagnostic(Nothing, "COM server listening on ipc://BABetdaqIPCChannel_" & My.Settings.comPort & "/BettingAssistantBetdaq", Nothing)
        Catch ex As Exception
            logDiagnostic(Nothing, "COM server start error:" & ex.ToString, Nothing)
        End Try
    End Sub

End Class
