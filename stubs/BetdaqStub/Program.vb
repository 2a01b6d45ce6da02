' A stand-in for the Betdaq exchange SOAP API (SecureService and ReadOnlyService, SOAP 1.1
' document/literal, namespace http://www.GlobalBettingExchange.com/ExternalAPI/), for running and
' testing the program on this machine. It is not the real service and holds no real data.
'
' Start: mono stubs/BetdaqStub/bin/BetdaqStub.exe [port] [--data file] [--user name] [--password pw]
'   port defaults to 18080; the data file to betdaq-data.txt beside the exe (a copy of
'   stubs/BetdaqStub/betdaq-data.txt); user and password default to the data file's ACCOUNT line.
' It listens on http://127.0.0.1:<port>/ and answers a POST on any path, choosing the operation by
' the element inside soap:Body (or, failing that, by the SOAPAction header).

Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Serves the exchange's SOAP operations over HttpListener: Main reads the port and flags, loads
''' the catalogue with a start time cut to the whole minute, and hands each request to the thread
''' pool. Handle names the operation after the first element in soap:Body, or else the last segment
''' of SOAPAction, and reads credentials from the ExternalApiHeader attributes. Dispatch calls the
''' matching Exchange method under exch.Lock after Tick, and checks the login first for secure
''' operations. It reads requests and writes responses with XmlSerializers cached by type, root and
''' namespace. An operation it does not offer gets a soap:Client fault and a thrown exception a
''' soap:Server fault, both with status 500.
''' </summary>
Public Module Program
    Private Const SoapNs As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private exch As Exchange
    Private ReadOnly serializers As New Dictionary(Of String, XmlSerializer)

    Public Function Main(args As String()) As Integer
        Dim port As Integer = 18080
        Dim dataFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "betdaq-data.txt")
        Dim user As String = Nothing, password As String = Nothing
        Dim i = 0
        While i < args.Length
            Select Case args(i)
                Case "--data" : i += 1 : dataFile = args(i)
                Case "--user" : i += 1 : user = args(i)
                Case "--password" : i += 1 : password = args(i)
                Case Else
                    If Not Integer.TryParse(args(i), port) Then
                        Console.Error.WriteLine("usage: BetdaqStub.exe [port] [--data file] [--user name] [--password pw]")
                        Return 2
                    End If
            End Select
            i += 1
        End While

        Dim now = Date.UtcNow
        Dim startedAt = New Date(now.Year, now.Month, now.Day, now.Hour, now.Minute, 0, DateTimeKind.Utc)
        Dim cat = Catalogue.Load(dataFile, startedAt)
        If user IsNot Nothing Then cat.Account.Username = user
        If password IsNot Nothing Then cat.Account.Password = password
        exch = New Exchange(cat)

        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Console.WriteLine("Betdaq exchange stand-in on http://127.0.0.1:{0}/ ({1} sports, {2} markets, {3} selections; account {4})",
                          port, cat.Sports.Count, cat.Markets.Count, cat.Selections.Count, cat.Account.Username)
        While True
            Dim ctx = listener.GetContext()
            ThreadPool.QueueUserWorkItem(Sub(state) Handle(ctx))
        End While
        Return 0
    End Function

    Private Sub Handle(ctx As HttpListenerContext)
        Dim status = 200
        Dim body As String
        Dim op As String = "?"
        Try
            If ctx.Request.HttpMethod <> "POST" Then
                body = "Betdaq exchange stand-in (SOAP 1.1): POST the operations here." & vbLf
                Send(ctx, 200, "text/plain; charset=utf-8", body)
                Return
            End If
            Dim text As String
            Using rd As New StreamReader(ctx.Request.InputStream, Encoding.UTF8)
                text = rd.ReadToEnd()
            End Using
            Dim doc = XDocument.Parse(text)
            Dim soapBody = doc.Root.Elements().FirstOrDefault(Function(e) e.Name.LocalName = "Body")
            Dim opElement = soapBody?.Elements().FirstOrDefault()
            If opElement IsNot Nothing Then
                op = opElement.Name.LocalName
            Else
                op = If(ctx.Request.Headers("SOAPAction"), "").Trim(""""c).Split("/"c).Last()
            End If
            Dim header = doc.Root.Elements().FirstOrDefault(Function(e) e.Name.LocalName = "Header")?.Elements().FirstOrDefault(Function(e) e.Name.LocalName = "ExternalApiHeader")
            Dim username = header?.Attribute("username")?.Value
            Dim pw = header?.Attribute("password")?.Value
            Dim param = opElement?.Elements().FirstOrDefault()
            Dim resp = Dispatch(op, param, username, pw)
            If resp Is Nothing Then
                status = 500
                body = Fault("soap:Client", "Operation not offered by the stand-in: " & op)
            Else
                body = Envelope(op, resp)
                Console.WriteLine("{0:HH:mm:ss} {1} {2} -> {3}", Date.Now, op, username, resp.ReturnStatus.Description)
            End If
        Catch ex As Exception
            status = 500
            body = Fault("soap:Server", ex.Message)
            Console.WriteLine("{0:HH:mm:ss} {1} failed: {2}", Date.Now, op, ex)
        End Try
        Send(ctx, status, "text/xml; charset=utf-8", body)
    End Sub

    Private Sub Send(ctx As HttpListenerContext, status As Integer, contentType As String, body As String)
        Try
            Dim bytes = New UTF8Encoding(False).GetBytes(body)
            ctx.Response.StatusCode = status
            ctx.Response.ContentType = contentType
            ctx.Response.ContentLength64 = bytes.Length
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
            ctx.Response.OutputStream.Close()
        Catch ex As Exception
            Console.WriteLine("reply not sent: " & ex.Message)
        End Try
    End Sub

    ' Secure operations check the header's username and password; the read-only ones carry no
    ' password and are not checked.
    Private Function Dispatch(op As String, param As XElement, username As String, pw As String) As betdaq.BaseResponse
        Select Case op
            Case "GetAccountBalances" : Return Secure(Of Object, betdaq.GetAccountBalancesResponse)(param, username, pw, Function(r) exch.GetAccountBalances())
            Case "ListBootstrapOrders" : Return Secure(Of betdaq.ListBootstrapOrdersRequest, betdaq.ListBootstrapOrdersResponse)(param, username, pw, AddressOf exch.ListBootstrapOrders)
            Case "ListOrdersChangedSince" : Return Secure(Of betdaq.ListOrdersChangedSinceRequest, betdaq.ListOrdersChangedSinceResponse)(param, username, pw, AddressOf exch.ListOrdersChangedSince)
            Case "PlaceOrdersNoReceipt" : Return Secure(Of betdaq.PlaceOrdersNoReceiptRequest, betdaq.PlaceOrdersNoReceiptResponse)(param, username, pw, AddressOf exch.PlaceOrdersNoReceipt)
            Case "PlaceOrdersWithReceipt" : Return Secure(Of betdaq.PlaceOrdersWithReceiptRequest, betdaq.PlaceOrdersWithReceiptResponse)(param, username, pw, AddressOf exch.PlaceOrdersWithReceipt)
            Case "CancelOrders" : Return Secure(Of betdaq.CancelOrdersRequest, betdaq.CancelOrdersResponse)(param, username, pw, AddressOf exch.CancelOrders)
            Case "CancelAllOrdersOnMarket" : Return Secure(Of betdaq.CancelAllOrdersOnMarketRequest, betdaq.CancelAllOrdersOnMarketResponse)(param, username, pw, AddressOf exch.CancelAllOrdersOnMarket)
            Case "UpdateOrdersNoReceipt" : Return Secure(Of betdaq.UpdateOrdersNoReceiptRequest, betdaq.UpdateOrdersNoReceiptResponse)(param, username, pw, AddressOf exch.UpdateOrdersNoReceipt)
            Case "GetOrderDetails" : Return Secure(Of betdaq.GetOrderDetailsRequest, betdaq.GetOrderDetailsResponse)(param, username, pw, AddressOf exch.GetOrderDetails)
            Case "ListTopLevelEvents" : Return Open(Of betdaq.ListTopLevelEventsRequest, betdaq.ListTopLevelEventsResponse)(param, AddressOf exch.ListTopLevelEvents)
            Case "GetEventSubTreeNoSelections" : Return Open(Of betdaq.GetEventSubTreeNoSelectionsRequest, betdaq.GetEventSubTreeNoSelectionsResponse)(param, AddressOf exch.GetEventSubTreeNoSelections)
            Case "GetSPEnabledMarketsInformation" : Return Open(Of betdaq.GetSPEnabledMarketsInformationRequest, betdaq.GetSPEnabledMarketsInformationResponse)(param, AddressOf exch.GetSPEnabledMarketsInformation)
            Case "GetMarketInformation" : Return Open(Of betdaq.GetMarketInformationRequest, betdaq.GetMarketInformationResponse)(param, AddressOf exch.GetMarketInformation)
            Case "GetPrices" : Return Open(Of betdaq.GetPricesRequest, betdaq.GetPricesResponse)(param, AddressOf exch.GetPrices)
            Case "ListSelectionTrades" : Return Open(Of betdaq.ListSelectionTradesRequest, betdaq.ListSelectionTradesResponse)(param, AddressOf exch.ListSelectionTrades)
        End Select
        Return Nothing
    End Function

    Private Function Secure(Of TReq As New, TResp As {betdaq.BaseResponse, New})(param As XElement, username As String, pw As String, f As Func(Of TReq, TResp)) As TResp
        SyncLock exch.Lock
            Dim login = exch.CheckLogin(username, pw)
            If login <> "Success" Then Return exch.RefusedLogin(Of TResp)(login)
            exch.Tick()
            Return f(Read(Of TReq)(param))
        End SyncLock
    End Function

    Private Function Open(Of TReq As New, TResp As betdaq.BaseResponse)(param As XElement, f As Func(Of TReq, TResp)) As TResp
        SyncLock exch.Lock
            exch.Tick()
            Return f(Read(Of TReq)(param))
        End SyncLock
    End Function

    Private Function Serializer(t As Type, root As String, ns As String) As XmlSerializer
        Dim key = t.FullName & "|" & root & "|" & ns
        SyncLock serializers
            If Not serializers.ContainsKey(key) Then serializers(key) = New XmlSerializer(t, New XmlRootAttribute(root) With {.Namespace = ns})
            Return serializers(key)
        End SyncLock
    End Function

    ' The request travels as the operation's child element, named after the proxy's parameter.
    Private Function Read(Of T As New)(param As XElement) As T
        If param Is Nothing OrElse GetType(T) Is GetType(Object) Then Return New T
        Using rd = param.CreateReader()
            Return CType(Serializer(GetType(T), param.Name.LocalName, param.Name.NamespaceName).Deserialize(rd), T)
        End Using
    End Function

    Private Function Envelope(op As String, resp As betdaq.BaseResponse) As String
        Dim sb As New StringBuilder
        Dim settings As New XmlWriterSettings With {.OmitXmlDeclaration = False, .Encoding = New UTF8Encoding(False)}
        Using sw As New StringWriter(sb), w = XmlWriter.Create(sw, settings)
            w.WriteStartElement("soap", "Envelope", SoapNs)
            w.WriteStartElement("soap", "Body", SoapNs)
            w.WriteStartElement(op & "Response", Exchange.Ns)
            Dim names As New XmlSerializerNamespaces()
            names.Add("", Exchange.Ns)
            Serializer(resp.GetType(), op & "Result", Exchange.Ns).Serialize(w, resp, names)
            w.WriteEndElement()
            w.WriteEndElement()
            w.WriteEndElement()
        End Using
        Return sb.ToString().Replace("encoding=""utf-16""", "encoding=""utf-8""")
    End Function

    Private Function Fault(code As String, message As String) As String
        Return "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""" & SoapNs & """><soap:Body><soap:Fault><faultcode>" & code &
               "</faultcode><faultstring>" & SecurityElementEscape(message) & "</faultstring></soap:Fault></soap:Body></soap:Envelope>"
    End Function

    Private Function SecurityElementEscape(s As String) As String
        Return System.Security.SecurityElement.Escape(s)
    End Function
End Module
