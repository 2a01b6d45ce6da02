Imports System.IO
Imports System.Web.Services.Protocols
Imports System.Web.Services.Description

''' <summary>
''' Sits in the SOAP pipeline: ChainStream swaps in a memory buffer, and ProcessMessage moves bytes
''' between that buffer and the real stream at the stages where the message is complete.
''' </summary>
Public Class TraceExtension
    Inherits SoapExtension

    Private oldStream As Stream
    Private newStream As Stream

    ' Save the Stream representing the SOAP request or SOAP response into 
    ' a local memory buffer.
    Public Overrides Function ChainStream(ByVal stream As Stream) As Stream
        oldStream = stream
        newStream = New MemoryStream()
        Return newStream
    End Function

    Public Overrides Sub ProcessMessage(ByVal message As SoapMessage)

        Select Case message.Stage
            Case SoapMessageStage.BeforeSerialize
            ' Serialization has just filled newStream, so it is logged and then forwarded to the
            ' wire stream.
            Case SoapMessageStage.AfterSerialize
                LogRequest(message)
            ' The incoming stream is unread here, so it is copied into newStream before the
            ' deserializer reads it.
            Case SoapMessageStage.BeforeDeserialize
                LogResponse(message)
            Case SoapMessageStage.AfterDeserialize
        End Select
    End Sub

    Private Sub LogRequest(ByVal message As SoapMessage)
        ' Rewind, since serialization left the position at the buffer's end.
        newStream.Position = 0
        Dim request As String = New StreamReader(newStream).ReadToEnd()
        logDiagnostic(Nothing, "SOAP Request: " + request, Nothing)
        ' Without this copy the request would never reach oldStream.
        CopyStream(newStream, oldStream)
    End Sub


    Private Sub LogResponse(ByVal message As SoapMessage)
        CopyStream(oldStream, newStream)
        newStream.Position = 0
        Dim response As String = New StreamReader(newStream).ReadToEnd()
        logDiagnostic(Nothing, "SOAP Response: " + response, Nothing)
        ' Rewind again after ReadToEnd so deserialization starts from the first byte.
        newStream.Position = 0
    End Sub

    Private Sub CopyStream(ByVal fromStream As Stream, ByVal toStream As Stream)
        Dim bytes As Byte() = New Byte(1024) {}
        Dim byteCount As Integer = 0

        ' A seekable source is copied from position 0; a network stream is read from where it is.
        If fromStream.CanSeek Then fromStream.Position = 0
        ' Loops until Read returns 0, copying the rest of the source in chunks of at most the
        ' buffer length.
        Do
            byteCount = fromStream.Read(bytes, 0, bytes.Length)
            If byteCount > 0 Then
                toStream.Write(bytes, 0, byteCount)
            End If
        Loop While byteCount > 0
    End Sub


    ''' <summary>
    ''' No state is needed, so both initializers return Nothing and Initialize ignores it.
    ''' </summary>
    Public Overrides Function GetInitializer(ByVal methodInfo As LogicalMethodInfo, ByVal attribute As SoapExtensionAttribute) As Object
        Return Nothing
    End Function
    Public Overrides Function GetInitializer(ByVal serviceType As Type) As Object
        Return Nothing
    End Function

    Public Overrides Sub Initialize(ByVal initializer As Object)
    End Sub

End Class
