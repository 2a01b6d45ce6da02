' VendorStub: the HTTP and SOAP 1.1 side of the vendor-service stand-in (see Program.vb). Not part
' of the product. It listens on 127.0.0.1, accepts a POST on any path, takes the operation from
' the element inside soap:Body and answers "<op>Response"/"<op>Result" in that element's own XML
' namespace (document/literal, wrapped), so both proxies (001 and 003, each with its own
' namespace) are served. An operation it does not serve gets a soap:Fault (HTTP 500).

Imports System.Net
Imports System.Text

''' <summary>
''' VendorOptions carries the settings that VendorServer passes whole to a new VendorService. Start
''' opens the listener on that port and runs an accept loop on a background thread, which hands each
''' request to the thread pool. There, handle turns the operation element's children into named
''' arguments (a repeated name keeps its last value), asks VendorService.Invoke for the reply parts
''' and writes each one through toElement. Stop clears running before closing the listener, so the
''' error this raises in GetContext ends the loop.
''' </summary>
Public Class VendorOptions
    Public Port As Integer = 18081
    Public CatalogueFile As String = ""
    Public MessagesFile As String = ""
    Public Version As String = "1.0.0.0"
    Public FilesFolder As String = ""
    Public RaceTimesFile As String = ""
End Class

''' <summary>A SOAP fault to send back instead of a result.</summary>
Public Class SoapFaultException
    Inherits Exception
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class

Public Class VendorServer

    Public Shared ReadOnly SoapNs As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Shared ReadOnly XsiNs As XNamespace = "http://www.w3.org/2001/XMLSchema-instance"
    Private Shared ReadOnly XsdNs As XNamespace = "http://www.w3.org/2001/XMLSchema"

    Private ReadOnly listener As New HttpListener
    Private ReadOnly service As VendorService
    Private ReadOnly port As Integer
    Private running As Boolean

    Public Sub New(ByVal options As VendorOptions)
        port = options.Port
        service = New VendorService(options)
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
    End Sub

    Public ReadOnly Property Url As String
        Get
            Return "http://127.0.0.1:" & port & "/SilksService.asmx"
        End Get
    End Property

    Public Sub Start()
        listener.Start()
        running = True
        Dim t As New Threading.Thread(AddressOf acceptLoop) With {.IsBackground = True}
        t.Start()
    End Sub

    Public Sub [Stop]()
        running = False
        listener.Close()
    End Sub

    Private Sub acceptLoop()
        While running
            Try
                Dim ctx As HttpListenerContext = listener.GetContext()
                Threading.ThreadPool.QueueUserWorkItem(AddressOf handle, ctx)
            Catch ex As Exception
                If Not running Then Exit While
            End Try
        End While
    End Sub

    Private Sub handle(ByVal state As Object)
        Dim ctx As HttpListenerContext = CType(state, HttpListenerContext)
        Dim status As Integer = 200
        Dim reply As XElement
        Dim op As String = "?"
        Try
            If ctx.Request.HttpMethod <> "POST" Then Throw New SoapFaultException("Only SOAP 1.1 POST requests are served")
            Dim request As XDocument
            Using sr As New StreamReader(ctx.Request.InputStream, Encoding.UTF8)
                request = XDocument.Parse(sr.ReadToEnd())
            End Using
            Dim operation As XElement = request.Root.Element(SoapNs + "Body").Elements().First()
            op = operation.Name.LocalName
            Dim ns As XNamespace = operation.Name.Namespace
            Dim args As New Dictionary(Of String, String)
            For Each p In operation.Elements()
                args(p.Name.LocalName) = p.Value
            Next
            reply = New XElement(ns + (op & "Response"))
            For Each part In service.Invoke(op, args)
                reply.Add(toElement(ns, part.Key, part.Value))
            Next
        Catch ex As Exception
            status = 500
            reply = New XElement(SoapNs + "Fault",
                                 New XElement("faultcode", "soap:Server"),
                                 New XElement("faultstring", ex.Message),
                                 New XElement("detail"))
        End Try
        Console.WriteLine(Format(Now, "HH:mm:ss") & " " & op & " -> " & If(status = 200, "ok", "fault"))
        Try
            Dim env As New XElement(SoapNs + "Envelope",
                                    New XAttribute(XNamespace.Xmlns + "soap", SoapNs),
                                    New XAttribute(XNamespace.Xmlns + "xsi", XsiNs),
                                    New XAttribute(XNamespace.Xmlns + "xsd", XsdNs),
                                    New XElement(SoapNs + "Body", reply))
            Dim bytes As Byte() = Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?>" & env.ToString(SaveOptions.DisableFormatting))
            ctx.Response.StatusCode = status
            ctx.Response.ContentType = "text/xml; charset=utf-8"
            ctx.Response.ContentLength64 = bytes.Length
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
            ctx.Response.OutputStream.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>One reply part as XmlSerializer writes it for a literal wrapped reply.</summary>
    Private Shared Function toElement(ByVal ns As XNamespace, ByVal name As String, ByVal value As Object) As XElement
        If TypeOf value Is String() Then
            Return New XElement(ns + name, From s In CType(value, String()) Select New XElement(ns + "string", s))
        ElseIf TypeOf value Is Byte() Then
            Return New XElement(ns + name, Convert.ToBase64String(CType(value, Byte())))
        ElseIf TypeOf value Is Boolean Then
            Return New XElement(ns + name, If(CBool(value), "true", "false"))
        ElseIf TypeOf value Is Date Then
            Return New XElement(ns + name, Xml.XmlConvert.ToString(CDate(value), Xml.XmlDateTimeSerializationMode.RoundtripKind))
        End If
        Return New XElement(ns + name, CStr(value))
    End Function

End Class
