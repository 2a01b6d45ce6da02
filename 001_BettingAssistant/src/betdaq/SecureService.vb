' Client for a SOAP web service that exposes 23 remote operations on orders, account balances and
' postings, trading suspension, blacklist information and heartbeats, each offered in three
' calling styles. The blocking call serialises one request object, sends it to the endpoint and
' casts the first returned value to that operation's response type. The Begin/End pair and the
' event-based Async method send the same request by the same operation name; the Async path
' completes through a cached callback that raises the matching Completed event. All operations
' share one mutable piece of state, the header object in ExternalApiHeaderValue, which the SOAP
' framework attaches to every request, so it has to be filled in before the first call. The URL
' and credential properties share a flag that decides whether changing the URL also switches
' default Windows credentials off.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace betdaq
    
    ''' <summary>
    ''' The binding attribute ties every operation below to one WSDL binding and XML namespace. The
    ''' two XmlInclude attributes register BaseResponse and Order arrays with the XmlSerializer, so
    ''' values of those types can be read or written where a field is declared with a more general
    ''' type. The class derives from SoapHttpClientProtocol, which provides the Invoke, BeginInvoke,
    ''' EndInvoke, InvokeAsync and CancelAsync plumbing that every method here forwards to.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="SecureService", [Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BaseResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Order()))>  _
    Public Class SecureService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Backing store for the SOAP header. Every operation is marked with SoapHeaderAttribute
        ''' naming ExternalApiHeaderValue, so the framework reads this field through the property on
        ''' each call and serialises it into the request envelope. Replacing or mutating it between
        ''' calls changes the header of all later requests, including asynchronous ones started
        ''' afterwards.
        ''' </summary>
        Private externalApiHeaderValueField As ExternalApiHeader
        
        ''' <summary>
        ''' Cached completion delegate for the event-based ListBootstrapOrders call. This field and
        ''' the 22 like it below stay Nothing until the first Async call for their operation, which
        ''' then creates the delegate once and reuses it. Each one points at the private
        ''' On...OperationCompleted method that turns the framework's InvokeCompletedEventArgs into
        ''' the public Completed event.
        ''' </summary>
        Private ListBootstrapOrdersOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ListOrdersChangedSinceOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PlaceOrdersNoReceiptOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PlaceOrdersWithReceiptOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CancelOrdersOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CancelAllOrdersOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CancelAllOrdersOnMarketOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetAccountBalancesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ListAccountPostingsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ListAccountPostingsByIdOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdateOrdersNoReceiptOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetOrderDetailsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SuspendFromTradingOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UnsuspendFromTradingOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SuspendOrdersOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SuspendAllOrdersOnMarketOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UnsuspendOrdersOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SuspendAllOrdersOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ListBlacklistInformationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RegisterHeartbeatOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ChangeHeartbeatRegistrationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DeregisterHeartbeatOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PulseOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether UseDefaultCredentials counts as chosen by the caller. The constructor
        ''' sets it, and the shadowing UseDefaultCredentials setter sets it to True. The Url setter
        ''' reads it to decide whether it may switch default credentials back off when moving away
        ''' from a local service.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Points the client at the fixed HTTPS endpoint and settles the credential flag. The
        ''' assignment to Me.Url goes through the shadowing Url setter. There the old base URL is
        ''' still Nothing, so IsLocalFileSystemWebService returns False and the setter just stores
        ''' the value.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = "https://api.betdaq.com/v2.0/Secure/SecureService.asmx"
            ' Default Windows credentials are enabled automatically only for a local development
            ' host. For the built-in HTTPS address the default port is 443, which is below 1024,
            ' so the check is False and the Else branch runs.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Assigns through the shadowing property, which also sets
                ' useDefaultCredentialsSetExplicitly to True. The next line resets that flag to
                ' False, marking the credentials as automatic rather than the caller's choice.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a remote endpoint the credential setting counts as explicit from the start.
                ' A later change of Url therefore never touches UseDefaultCredentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' The header object sent with every operation. It is read at call time through the
        ''' SoapHeaderAttribute on each method, so assign it before issuing requests.
        ''' </summary>
        Public Property ExternalApiHeaderValue() As ExternalApiHeader
            Get
                Return Me.externalApiHeaderValueField
            End Get
            Set
                Me.externalApiHeaderValueField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows rather than overrides the base Url property. The credential-resetting logic runs
        ''' only when Url is set through a reference typed as SecureService; a reference typed as
        ''' SoapHttpClientProtocol or a base class sets the base property directly and skips it.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold before credentials are switched off. The current
                ' URL is local, the caller never set UseDefaultCredentials, and the new URL is not
                ' local. For example, moving from a localhost address on port 8080 to a remote
                ' HTTPS address undoes the automatic credential enabling done in the constructor.
                ' IsLocalFileSystemWebService builds a System.Uri from its argument, so a
                ' non-absolute value here throws UriFormatException before anything is stored.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly, not the shadowing one, so the flag stays
                    ' False and the credentials remain marked as automatic.
                    MyBase.UseDefaultCredentials = false
                End If
                ' Stored after the check, because the check has to compare the old base URL with
                ' the incoming value.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadowing setter that remembers that the caller made an explicit choice. As with Url,
        ''' the bookkeeping runs only through a reference typed as SecureService.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Once True, this flag is never reset to False anywhere outside the constructor,
                ' so a later Url change leaves the caller's credential choice alone.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Completion events for the event-based Async methods, one per operation. Each is raised
        ''' only from its private On...OperationCompleted handler. With the framework's event-based
        ''' pattern, that handler normally runs on the synchronisation context that was current when
        ''' the Async call was started, for example the UI thread of a forms application.
        ''' </summary>
        Public Event ListBootstrapOrdersCompleted As ListBootstrapOrdersCompletedEventHandler
        
        Public Event ListOrdersChangedSinceCompleted As ListOrdersChangedSinceCompletedEventHandler
        
        Public Event PlaceOrdersNoReceiptCompleted As PlaceOrdersNoReceiptCompletedEventHandler
        
        Public Event PlaceOrdersWithReceiptCompleted As PlaceOrdersWithReceiptCompletedEventHandler
        
        Public Event CancelOrdersCompleted As CancelOrdersCompletedEventHandler
        
        Public Event CancelAllOrdersCompleted As CancelAllOrdersCompletedEventHandler
        
        Public Event CancelAllOrdersOnMarketCompleted As CancelAllOrdersOnMarketCompletedEventHandler
        
        Public Event GetAccountBalancesCompleted As GetAccountBalancesCompletedEventHandler
        
        Public Event ListAccountPostingsCompleted As ListAccountPostingsCompletedEventHandler
        
        Public Event ListAccountPostingsByIdCompleted As ListAccountPostingsByIdCompletedEventHandler
        
        Public Event UpdateOrdersNoReceiptCompleted As UpdateOrdersNoReceiptCompletedEventHandler
        
        Public Event GetOrderDetailsCompleted As GetOrderDetailsCompletedEventHandler
        
        Public Event SuspendFromTradingCompleted As SuspendFromTradingCompletedEventHandler
        
        Public Event UnsuspendFromTradingCompleted As UnsuspendFromTradingCompletedEventHandler
        
        Public Event SuspendOrdersCompleted As SuspendOrdersCompletedEventHandler
        
        Public Event SuspendAllOrdersOnMarketCompleted As SuspendAllOrdersOnMarketCompletedEventHandler
        
        Public Event UnsuspendOrdersCompleted As UnsuspendOrdersCompletedEventHandler
        
        Public Event SuspendAllOrdersCompleted As SuspendAllOrdersCompletedEventHandler
        
        Public Event ListBlacklistInformationCompleted As ListBlacklistInformationCompletedEventHandler
        
        Public Event RegisterHeartbeatCompleted As RegisterHeartbeatCompletedEventHandler
        
        Public Event ChangeHeartbeatRegistrationCompleted As ChangeHeartbeatRegistrationCompletedEventHandler
        
        Public Event DeregisterHeartbeatCompleted As DeregisterHeartbeatCompletedEventHandler
        
        Public Event PulseCompleted As PulseCompletedEventHandler
        
        ''' <summary>
        ''' SoapHeaderAttribute adds the ExternalApiHeaderValue object to the request. The first
        ''' argument of SoapDocumentMethodAttribute is the SOAPAction sent in the HTTP request.
        ''' Literal use with Wrapped parameters serialises the single argument as a child element
        ''' named after the parameter, inside an element named after the operation. Invoke finds
        ''' this method by the name string it is given and reads these attributes, so the Begin and
        ''' Async variants, which carry no attributes, depend on this method keeping its name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/ListBootstrapOrders", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ListBootstrapOrders(ByVal listBootstrapOrdersRequest As ListBootstrapOrdersRequest) As ListBootstrapOrdersResponse
            ' Blocking round trip. The framework serialises the argument array, posts it and
            ' deserialises the reply. A SOAP fault surfaces as a SoapException and a transport
            ' failure as a WebException, raised from this line.
            Dim results() As Object = Me.Invoke("ListBootstrapOrders", New Object() {listBootstrapOrdersRequest})
            ' The framework returns the return value as element 0 of the result array. CType
            ' throws InvalidCastException if the deserialised object is of another type and yields
            ' Nothing if the reply carried no value.
            Return CType(results(0),ListBootstrapOrdersResponse)
        End Function
        
        ''' <summary>
        ''' Begin half of the IAsyncResult pattern. The request starts immediately, and the
        ''' callback, if given, runs when it finishes. The caller must pass the returned
        ''' IAsyncResult to EndListBootstrapOrders to obtain the response or the exception.
        ''' </summary>
        Public Function BeginListBootstrapOrders(ByVal listBootstrapOrdersRequest As ListBootstrapOrdersRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ListBootstrapOrders", New Object() {listBootstrapOrdersRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Blocks until the call tied to asyncResult finishes. Any fault or transport error from
        ''' the request is thrown here, not in the Begin method or the callback.
        ''' </summary>
        Public Function EndListBootstrapOrders(ByVal asyncResult As System.IAsyncResult) As ListBootstrapOrdersResponse
            ' EndInvoke needs the exact IAsyncResult returned by the matching BeginInvoke on this
            ' instance.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),ListBootstrapOrdersResponse)
        End Function
        
        ''' <summary>
        ''' Shorthand for the overload below with a Nothing user state.
        ''' </summary>
        Public Overloads Sub ListBootstrapOrdersAsync(ByVal listBootstrapOrdersRequest As ListBootstrapOrdersRequest)
            Me.ListBootstrapOrdersAsync(listBootstrapOrdersRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based variant. The result arrives through the ListBootstrapOrdersCompleted event
        ''' instead of a return value. The userState travels back in the event arguments and is also
        ''' the key that CancelAsync uses, so give each outstanding call its own object if calls are
        ''' to be told apart or cancelled one by one.
        ''' </summary>
        Public Overloads Sub ListBootstrapOrdersAsync(ByVal listBootstrapOrdersRequest As ListBootstrapOrdersRequest, ByVal userState As Object)
            ' Lazy one-time creation of the delegate, so repeated calls share a single
            ' SendOrPostCallback instance instead of allocating one per request.
            If (Me.ListBootstrapOrdersOperationCompleted Is Nothing) Then
                Me.ListBootstrapOrdersOperationCompleted = AddressOf Me.OnListBootstrapOrdersOperationCompleted
            End If
            ' Starts the request and returns at once. The framework later invokes the cached
            ' delegate with an InvokeCompletedEventArgs holding the results, any exception, the
            ' cancellation flag and the user state.
            Me.InvokeAsync("ListBootstrapOrders", New Object() {listBootstrapOrdersRequest}, Me.ListBootstrapOrdersOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Bridge from the framework's completion callback to the public event. The argument is
        ''' typed Object because it is a SendOrPostCallback, but it is always the
        ''' InvokeCompletedEventArgs passed by InvokeAsync.
        ''' </summary>
        Private Sub OnListBootstrapOrdersOperationCompleted(ByVal arg As Object)
            ' ListBootstrapOrdersCompletedEvent is the hidden delegate field that Visual Basic
            ' creates for the event. When nobody has subscribed, the result, including any error,
            ' is silently dropped.
            If (Not (Me.ListBootstrapOrdersCompletedEvent) Is Nothing) Then
                ' Cast needed to reach Results, Error, Cancelled and UserState.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The completed-event arguments are built from the raw result array. When Error is
                ' set or Cancelled is True, subscribers should check those before reading the
                ' result.
                RaiseEvent ListBootstrapOrdersCompleted(Me, New ListBootstrapOrdersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same SOAP shape as the operations above: the header, a SOAPAction of
        ''' ListOrdersChangedSince, and one wrapped request element named after the parameter.
        ''' Renaming listOrdersChangedSinceRequest changes the element name on the wire.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/ListOrdersChangedSince", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ListOrdersChangedSince(ByVal listOrdersChangedSinceRequest As ListOrdersChangedSinceRequest) As ListOrdersChangedSinceResponse
            ' The operation name string must match this method's name exactly, or Invoke cannot
            ' find the SOAP metadata.
            Dim results() As Object = Me.Invoke("ListOrdersChangedSince", New Object() {listOrdersChangedSinceRequest})
            Return CType(results(0),ListOrdersChangedSinceResponse)
        End Function
        
        ''' <summary>
        ''' Starts ListOrdersChangedSince without blocking. Pair every call with
        ''' EndListOrdersChangedSince so that the result, or the exception, is collected.
        ''' </summary>
        Public Function BeginListOrdersChangedSince(ByVal listOrdersChangedSinceRequest As ListOrdersChangedSinceRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ListOrdersChangedSince", New Object() {listOrdersChangedSinceRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Faults raised by the server for this request are rethrown here.
        ''' </summary>
        Public Function EndListOrdersChangedSince(ByVal asyncResult As System.IAsyncResult) As ListOrdersChangedSinceResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),ListOrdersChangedSinceResponse)
        End Function
        
        Public Overloads Sub ListOrdersChangedSinceAsync(ByVal listOrdersChangedSinceRequest As ListOrdersChangedSinceRequest)
            Me.ListOrdersChangedSinceAsync(listOrdersChangedSinceRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Result delivered through ListOrdersChangedSinceCompleted, and userState is returned with
        ''' it unchanged.
        ''' </summary>
        Public Overloads Sub ListOrdersChangedSinceAsync(ByVal listOrdersChangedSinceRequest As ListOrdersChangedSinceRequest, ByVal userState As Object)
            If (Me.ListOrdersChangedSinceOperationCompleted Is Nothing) Then
                Me.ListOrdersChangedSinceOperationCompleted = AddressOf Me.OnListOrdersChangedSinceOperationCompleted
            End If
            Me.InvokeAsync("ListOrdersChangedSince", New Object() {listOrdersChangedSinceRequest}, Me.ListOrdersChangedSinceOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises ListOrdersChangedSinceCompleted only when it has subscribers. Otherwise the
        ''' outcome of the call is discarded.
        ''' </summary>
        Private Sub OnListOrdersChangedSinceOperationCompleted(ByVal arg As Object)
            If (Not (Me.ListOrdersChangedSinceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ListOrdersChangedSinceCompleted(Me, New ListOrdersChangedSinceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' PlaceOrdersNoReceipt request, sent with the shared header and a wrapped element named
        ''' placeOrdersNoReceiptRequest.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/PlaceOrdersNoReceipt", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PlaceOrdersNoReceipt(ByVal placeOrdersNoReceiptRequest As PlaceOrdersNoReceiptRequest) As PlaceOrdersNoReceiptResponse
            ' A failed placement reported as a SOAP fault throws here. A reply without a fault is
            ' returned as-is, so any status it carries inside the response object is for the
            ' caller to inspect.
            Dim results() As Object = Me.Invoke("PlaceOrdersNoReceipt", New Object() {placeOrdersNoReceiptRequest})
            Return CType(results(0),PlaceOrdersNoReceiptResponse)
        End Function
        
        ''' <summary>
        ''' Non-blocking start of PlaceOrdersNoReceipt. The callback runs on a framework thread, not
        ''' necessarily the caller's.
        ''' </summary>
        Public Function BeginPlaceOrdersNoReceipt(ByVal placeOrdersNoReceiptRequest As PlaceOrdersNoReceiptRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PlaceOrdersNoReceipt", New Object() {placeOrdersNoReceiptRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must receive the IAsyncResult from BeginPlaceOrdersNoReceipt on this same instance.
        ''' </summary>
        Public Function EndPlaceOrdersNoReceipt(ByVal asyncResult As System.IAsyncResult) As PlaceOrdersNoReceiptResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),PlaceOrdersNoReceiptResponse)
        End Function
        
        Public Overloads Sub PlaceOrdersNoReceiptAsync(ByVal placeOrdersNoReceiptRequest As PlaceOrdersNoReceiptRequest)
            Me.PlaceOrdersNoReceiptAsync(placeOrdersNoReceiptRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Completion arrives through PlaceOrdersNoReceiptCompleted. With no subscriber, a failed
        ''' call goes unnoticed.
        ''' </summary>
        Public Overloads Sub PlaceOrdersNoReceiptAsync(ByVal placeOrdersNoReceiptRequest As PlaceOrdersNoReceiptRequest, ByVal userState As Object)
            If (Me.PlaceOrdersNoReceiptOperationCompleted Is Nothing) Then
                Me.PlaceOrdersNoReceiptOperationCompleted = AddressOf Me.OnPlaceOrdersNoReceiptOperationCompleted
            End If
            Me.InvokeAsync("PlaceOrdersNoReceipt", New Object() {placeOrdersNoReceiptRequest}, Me.PlaceOrdersNoReceiptOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the framework's completion data to PlaceOrdersNoReceiptCompleted subscribers.
        ''' </summary>
        Private Sub OnPlaceOrdersNoReceiptOperationCompleted(ByVal arg As Object)
            If (Not (Me.PlaceOrdersNoReceiptCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PlaceOrdersNoReceiptCompleted(Me, New PlaceOrdersNoReceiptCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Unlike most operations, the parameter here is called orders. With wrapped literal style
        ''' the parameter name becomes the XML element name, so the request element is orders, and
        ''' renaming the parameter would change the message the server receives.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/PlaceOrdersWithReceipt", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PlaceOrdersWithReceipt(ByVal orders As PlaceOrdersWithReceiptRequest) As PlaceOrdersWithReceiptResponse
            ' Sends the PlaceOrdersWithReceipt request and blocks for the reply.
            Dim results() As Object = Me.Invoke("PlaceOrdersWithReceipt", New Object() {orders})
            Return CType(results(0),PlaceOrdersWithReceiptResponse)
        End Function
        
        ''' <summary>
        ''' The parameter name matters only on the blocking method, whose attributes drive
        ''' serialisation. The Begin and Async methods just forward the object under the operation
        ''' name.
        ''' </summary>
        Public Function BeginPlaceOrdersWithReceipt(ByVal orders As PlaceOrdersWithReceiptRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PlaceOrdersWithReceipt", New Object() {orders}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the PlaceOrdersWithReceiptResponse or rethrows the failure of the asynchronous
        ''' call.
        ''' </summary>
        Public Function EndPlaceOrdersWithReceipt(ByVal asyncResult As System.IAsyncResult) As PlaceOrdersWithReceiptResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),PlaceOrdersWithReceiptResponse)
        End Function
        
        Public Overloads Sub PlaceOrdersWithReceiptAsync(ByVal orders As PlaceOrdersWithReceiptRequest)
            Me.PlaceOrdersWithReceiptAsync(orders, Nothing)
        End Sub
        
        ''' <summary>
        ''' The cached PlaceOrdersWithReceiptOperationCompleted delegate is shared by all
        ''' overlapping calls. Individual calls are told apart only by the userState passed here.
        ''' </summary>
        Public Overloads Sub PlaceOrdersWithReceiptAsync(ByVal orders As PlaceOrdersWithReceiptRequest, ByVal userState As Object)
            If (Me.PlaceOrdersWithReceiptOperationCompleted Is Nothing) Then
                Me.PlaceOrdersWithReceiptOperationCompleted = AddressOf Me.OnPlaceOrdersWithReceiptOperationCompleted
            End If
            Me.InvokeAsync("PlaceOrdersWithReceipt", New Object() {orders}, Me.PlaceOrdersWithReceiptOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises PlaceOrdersWithReceiptCompleted with the result, error, cancellation flag and
        ''' user state.
        ''' </summary>
        Private Sub OnPlaceOrdersWithReceiptOperationCompleted(ByVal arg As Object)
            If (Not (Me.PlaceOrdersWithReceiptCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PlaceOrdersWithReceiptCompleted(Me, New PlaceOrdersWithReceiptCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' CancelOrders request, sent with the shared header. The request object is serialised as
        ''' the cancelOrdersRequest element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/CancelOrders", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CancelOrders(ByVal cancelOrdersRequest As CancelOrdersRequest) As CancelOrdersResponse
            ' Blocking call. A SOAP fault for the cancellation throws SoapException here.
            Dim results() As Object = Me.Invoke("CancelOrders", New Object() {cancelOrdersRequest})
            Return CType(results(0),CancelOrdersResponse)
        End Function
        
        ''' <summary>
        ''' Starts CancelOrders asynchronously and returns an IAsyncResult for EndCancelOrders.
        ''' </summary>
        Public Function BeginCancelOrders(ByVal cancelOrdersRequest As CancelOrdersRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CancelOrders", New Object() {cancelOrdersRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Collects the CancelOrders response, blocking if the call is still in flight.
        ''' </summary>
        Public Function EndCancelOrders(ByVal asyncResult As System.IAsyncResult) As CancelOrdersResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),CancelOrdersResponse)
        End Function
        
        Public Overloads Sub CancelOrdersAsync(ByVal cancelOrdersRequest As CancelOrdersRequest)
            Me.CancelOrdersAsync(cancelOrdersRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Sends CancelOrders through the event-based path, and CancelOrdersCompleted reports the
        ''' outcome. Despite the similar names, this cancels orders on the server, while CancelAsync
        ''' cancels the local pending request.
        ''' </summary>
        Public Overloads Sub CancelOrdersAsync(ByVal cancelOrdersRequest As CancelOrdersRequest, ByVal userState As Object)
            If (Me.CancelOrdersOperationCompleted Is Nothing) Then
                Me.CancelOrdersOperationCompleted = AddressOf Me.OnCancelOrdersOperationCompleted
            End If
            Me.InvokeAsync("CancelOrders", New Object() {cancelOrdersRequest}, Me.CancelOrdersOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises CancelOrdersCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnCancelOrdersOperationCompleted(ByVal arg As Object)
            If (Not (Me.CancelOrdersCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CancelOrdersCompleted(Me, New CancelOrdersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' CancelAllOrders request, wrapped as cancelAllOrdersRequest, carrying the shared header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/CancelAllOrders", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CancelAllOrders(ByVal cancelAllOrdersRequest As CancelAllOrdersRequest) As CancelAllOrdersResponse
            ' Blocking round trip for CancelAllOrders, cast to CancelAllOrdersResponse below.
            Dim results() As Object = Me.Invoke("CancelAllOrders", New Object() {cancelAllOrdersRequest})
            Return CType(results(0),CancelAllOrdersResponse)
        End Function
        
        ''' <summary>
        ''' Non-blocking start of CancelAllOrders. Finish it with EndCancelAllOrders.
        ''' </summary>
        Public Function BeginCancelAllOrders(ByVal cancelAllOrdersRequest As CancelAllOrdersRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CancelAllOrders", New Object() {cancelAllOrdersRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Rethrows any failure of the asynchronous CancelAllOrders call.
        ''' </summary>
        Public Function EndCancelAllOrders(ByVal asyncResult As System.IAsyncResult) As CancelAllOrdersResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),CancelAllOrdersResponse)
        End Function
        
        Public Overloads Sub CancelAllOrdersAsync(ByVal cancelAllOrdersRequest As CancelAllOrdersRequest)
            Me.CancelAllOrdersAsync(cancelAllOrdersRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based CancelAllOrders. The delegate is created on first use and reused afterwards.
        ''' </summary>
        Public Overloads Sub CancelAllOrdersAsync(ByVal cancelAllOrdersRequest As CancelAllOrdersRequest, ByVal userState As Object)
            If (Me.CancelAllOrdersOperationCompleted Is Nothing) Then
                Me.CancelAllOrdersOperationCompleted = AddressOf Me.OnCancelAllOrdersOperationCompleted
            End If
            Me.InvokeAsync("CancelAllOrders", New Object() {cancelAllOrdersRequest}, Me.CancelAllOrdersOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Converts the framework callback argument into CancelAllOrdersCompletedEventArgs for
        ''' subscribers.
        ''' </summary>
        Private Sub OnCancelAllOrdersOperationCompleted(ByVal arg As Object)
            If (Not (Me.CancelAllOrdersCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CancelAllOrdersCompleted(Me, New CancelAllOrdersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' CancelAllOrdersOnMarket request, with the shared header, wrapped as
        ''' cancelAllOrdersOnMarketRequest.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/CancelAllOrdersOnMarket", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CancelAllOrdersOnMarket(ByVal cancelAllOrdersOnMarketRequest As CancelAllOrdersOnMarketRequest) As CancelAllOrdersOnMarketResponse
            ' Sends CancelAllOrdersOnMarket and waits for the reply or a thrown fault.
            Dim results() As Object = Me.Invoke("CancelAllOrdersOnMarket", New Object() {cancelAllOrdersOnMarketRequest})
            Return CType(results(0),CancelAllOrdersOnMarketResponse)
        End Function
        
        ''' <summary>
        ''' Starts CancelAllOrdersOnMarket asynchronously.
        ''' </summary>
        Public Function BeginCancelAllOrdersOnMarket(ByVal cancelAllOrdersOnMarketRequest As CancelAllOrdersOnMarketRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CancelAllOrdersOnMarket", New Object() {cancelAllOrdersOnMarketRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the CancelAllOrdersOnMarketResponse for the given IAsyncResult.
        ''' </summary>
        Public Function EndCancelAllOrdersOnMarket(ByVal asyncResult As System.IAsyncResult) As CancelAllOrdersOnMarketResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),CancelAllOrdersOnMarketResponse)
        End Function
        
        Public Overloads Sub CancelAllOrdersOnMarketAsync(ByVal cancelAllOrdersOnMarketRequest As CancelAllOrdersOnMarketRequest)
            Me.CancelAllOrdersOnMarketAsync(cancelAllOrdersOnMarketRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based CancelAllOrdersOnMarket, completed through CancelAllOrdersOnMarketCompleted.
        ''' </summary>
        Public Overloads Sub CancelAllOrdersOnMarketAsync(ByVal cancelAllOrdersOnMarketRequest As CancelAllOrdersOnMarketRequest, ByVal userState As Object)
            If (Me.CancelAllOrdersOnMarketOperationCompleted Is Nothing) Then
                Me.CancelAllOrdersOnMarketOperationCompleted = AddressOf Me.OnCancelAllOrdersOnMarketOperationCompleted
            End If
            Me.InvokeAsync("CancelAllOrdersOnMarket", New Object() {cancelAllOrdersOnMarketRequest}, Me.CancelAllOrdersOnMarketOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Dropped silently when no CancelAllOrdersOnMarketCompleted subscriber exists.
        ''' </summary>
        Private Sub OnCancelAllOrdersOnMarketOperationCompleted(ByVal arg As Object)
            If (Not (Me.CancelAllOrdersOnMarketCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CancelAllOrdersOnMarketCompleted(Me, New CancelAllOrdersOnMarketCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' GetAccountBalances request. Like the others, it depends on ExternalApiHeaderValue being
        ''' set beforehand, because the header is added from that property.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/GetAccountBalances", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAccountBalances(ByVal getAccountBalancesRequest As GetAccountBalancesRequest) As GetAccountBalancesResponse
            ' Blocking call that returns the deserialised GetAccountBalancesResponse through the
            ' cast below.
            Dim results() As Object = Me.Invoke("GetAccountBalances", New Object() {getAccountBalancesRequest})
            Return CType(results(0),GetAccountBalancesResponse)
        End Function
        
        ''' <summary>
        ''' Non-blocking GetAccountBalances. The asyncState object comes back on the IAsyncResult.
        ''' </summary>
        Public Function BeginGetAccountBalances(ByVal getAccountBalancesRequest As GetAccountBalancesRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetAccountBalances", New Object() {getAccountBalancesRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Ends GetAccountBalances and surfaces any error raised during the call.
        ''' </summary>
        Public Function EndGetAccountBalances(ByVal asyncResult As System.IAsyncResult) As GetAccountBalancesResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),GetAccountBalancesResponse)
        End Function
        
        Public Overloads Sub GetAccountBalancesAsync(ByVal getAccountBalancesRequest As GetAccountBalancesRequest)
            Me.GetAccountBalancesAsync(getAccountBalancesRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based GetAccountBalances, with the outcome raised through
        ''' GetAccountBalancesCompleted.
        ''' </summary>
        Public Overloads Sub GetAccountBalancesAsync(ByVal getAccountBalancesRequest As GetAccountBalancesRequest, ByVal userState As Object)
            If (Me.GetAccountBalancesOperationCompleted Is Nothing) Then
                Me.GetAccountBalancesOperationCompleted = AddressOf Me.OnGetAccountBalancesOperationCompleted
            End If
            Me.InvokeAsync("GetAccountBalances", New Object() {getAccountBalancesRequest}, Me.GetAccountBalancesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the raw completion in GetAccountBalancesCompletedEventArgs.
        ''' </summary>
        Private Sub OnGetAccountBalancesOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetAccountBalancesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetAccountBalancesCompleted(Me, New GetAccountBalancesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' ListAccountPostings request, wrapped as listAccountPostingsRequest, with the shared
        ''' header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/ListAccountPostings", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ListAccountPostings(ByVal listAccountPostingsRequest As ListAccountPostingsRequest) As ListAccountPostingsResponse
            ' Blocking ListAccountPostings round trip.
            Dim results() As Object = Me.Invoke("ListAccountPostings", New Object() {listAccountPostingsRequest})
            Return CType(results(0),ListAccountPostingsResponse)
        End Function
        
        ''' <summary>
        ''' Starts ListAccountPostings without waiting.
        ''' </summary>
        Public Function BeginListAccountPostings(ByVal listAccountPostingsRequest As ListAccountPostingsRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ListAccountPostings", New Object() {listAccountPostingsRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Collects the ListAccountPostingsResponse or rethrows the failure.
        ''' </summary>
        Public Function EndListAccountPostings(ByVal asyncResult As System.IAsyncResult) As ListAccountPostingsResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),ListAccountPostingsResponse)
        End Function
        
        Public Overloads Sub ListAccountPostingsAsync(ByVal listAccountPostingsRequest As ListAccountPostingsRequest)
            Me.ListAccountPostingsAsync(listAccountPostingsRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based ListAccountPostings. The userState is echoed in
        ''' ListAccountPostingsCompleted.
        ''' </summary>
        Public Overloads Sub ListAccountPostingsAsync(ByVal listAccountPostingsRequest As ListAccountPostingsRequest, ByVal userState As Object)
            If (Me.ListAccountPostingsOperationCompleted Is Nothing) Then
                Me.ListAccountPostingsOperationCompleted = AddressOf Me.OnListAccountPostingsOperationCompleted
            End If
            Me.InvokeAsync("ListAccountPostings", New Object() {listAccountPostingsRequest}, Me.ListAccountPostingsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises ListAccountPostingsCompleted when subscribed.
        ''' </summary>
        Private Sub OnListAccountPostingsOperationCompleted(ByVal arg As Object)
            If (Not (Me.ListAccountPostingsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ListAccountPostingsCompleted(Me, New ListAccountPostingsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' ListAccountPostingsById request, sent as listAccountPostingsByIdRequest with the shared
        ''' header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/ListAccountPostingsById", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ListAccountPostingsById(ByVal listAccountPostingsByIdRequest As ListAccountPostingsByIdRequest) As ListAccountPostingsByIdResponse
            ' Blocking ListAccountPostingsById call.
            Dim results() As Object = Me.Invoke("ListAccountPostingsById", New Object() {listAccountPostingsByIdRequest})
            Return CType(results(0),ListAccountPostingsByIdResponse)
        End Function
        
        ''' <summary>
        ''' Non-blocking start of ListAccountPostingsById.
        ''' </summary>
        Public Function BeginListAccountPostingsById(ByVal listAccountPostingsByIdRequest As ListAccountPostingsByIdRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ListAccountPostingsById", New Object() {listAccountPostingsByIdRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the ListAccountPostingsByIdResponse matching asyncResult.
        ''' </summary>
        Public Function EndListAccountPostingsById(ByVal asyncResult As System.IAsyncResult) As ListAccountPostingsByIdResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),ListAccountPostingsByIdResponse)
        End Function
        
        Public Overloads Sub ListAccountPostingsByIdAsync(ByVal listAccountPostingsByIdRequest As ListAccountPostingsByIdRequest)
            Me.ListAccountPostingsByIdAsync(listAccountPostingsByIdRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based ListAccountPostingsById, completed through its Completed event.
        ''' </summary>
        Public Overloads Sub ListAccountPostingsByIdAsync(ByVal listAccountPostingsByIdRequest As ListAccountPostingsByIdRequest, ByVal userState As Object)
            If (Me.ListAccountPostingsByIdOperationCompleted Is Nothing) Then
                Me.ListAccountPostingsByIdOperationCompleted = AddressOf Me.OnListAccountPostingsByIdOperationCompleted
            End If
            Me.InvokeAsync("ListAccountPostingsById", New Object() {listAccountPostingsByIdRequest}, Me.ListAccountPostingsByIdOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards completion data to ListAccountPostingsByIdCompleted handlers.
        ''' </summary>
        Private Sub OnListAccountPostingsByIdOperationCompleted(ByVal arg As Object)
            If (Not (Me.ListAccountPostingsByIdCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ListAccountPostingsByIdCompleted(Me, New ListAccountPostingsByIdCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' UpdateOrdersNoReceipt request, wrapped as updateOrdersNoReceiptRequest, carrying the
        ''' shared header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/UpdateOrdersNoReceipt", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateOrdersNoReceipt(ByVal updateOrdersNoReceiptRequest As UpdateOrdersNoReceiptRequest) As UpdateOrdersNoReceiptResponse
            ' Blocking UpdateOrdersNoReceipt call. Faults throw here.
            Dim results() As Object = Me.Invoke("UpdateOrdersNoReceipt", New Object() {updateOrdersNoReceiptRequest})
            Return CType(results(0),UpdateOrdersNoReceiptResponse)
        End Function
        
        ''' <summary>
        ''' Starts UpdateOrdersNoReceipt asynchronously.
        ''' </summary>
        Public Function BeginUpdateOrdersNoReceipt(ByVal updateOrdersNoReceiptRequest As UpdateOrdersNoReceiptRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateOrdersNoReceipt", New Object() {updateOrdersNoReceiptRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Ends UpdateOrdersNoReceipt and returns its response.
        ''' </summary>
        Public Function EndUpdateOrdersNoReceipt(ByVal asyncResult As System.IAsyncResult) As UpdateOrdersNoReceiptResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),UpdateOrdersNoReceiptResponse)
        End Function
        
        Public Overloads Sub UpdateOrdersNoReceiptAsync(ByVal updateOrdersNoReceiptRequest As UpdateOrdersNoReceiptRequest)
            Me.UpdateOrdersNoReceiptAsync(updateOrdersNoReceiptRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based UpdateOrdersNoReceipt. Each concurrent call should carry its own userState
        ''' for CancelAsync to target it.
        ''' </summary>
        Public Overloads Sub UpdateOrdersNoReceiptAsync(ByVal updateOrdersNoReceiptRequest As UpdateOrdersNoReceiptRequest, ByVal userState As Object)
            If (Me.UpdateOrdersNoReceiptOperationCompleted Is Nothing) Then
                Me.UpdateOrdersNoReceiptOperationCompleted = AddressOf Me.OnUpdateOrdersNoReceiptOperationCompleted
            End If
            Me.InvokeAsync("UpdateOrdersNoReceipt", New Object() {updateOrdersNoReceiptRequest}, Me.UpdateOrdersNoReceiptOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises UpdateOrdersNoReceiptCompleted if anyone listens.
        ''' </summary>
        Private Sub OnUpdateOrdersNoReceiptOperationCompleted(ByVal arg As Object)
            If (Not (Me.UpdateOrdersNoReceiptCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UpdateOrdersNoReceiptCompleted(Me, New UpdateOrdersNoReceiptCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' GetOrderDetails request, with the shared header, wrapped as getOrderDetailsRequest.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/GetOrderDetails", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetOrderDetails(ByVal getOrderDetailsRequest As GetOrderDetailsRequest) As GetOrderDetailsResponse
            ' Blocking GetOrderDetails call.
            Dim results() As Object = Me.Invoke("GetOrderDetails", New Object() {getOrderDetailsRequest})
            Return CType(results(0),GetOrderDetailsResponse)
        End Function
        
        ''' <summary>
        ''' Non-blocking GetOrderDetails start.
        ''' </summary>
        Public Function BeginGetOrderDetails(ByVal getOrderDetailsRequest As GetOrderDetailsRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetOrderDetails", New Object() {getOrderDetailsRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the GetOrderDetailsResponse or rethrows the failure.
        ''' </summary>
        Public Function EndGetOrderDetails(ByVal asyncResult As System.IAsyncResult) As GetOrderDetailsResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),GetOrderDetailsResponse)
        End Function
        
        Public Overloads Sub GetOrderDetailsAsync(ByVal getOrderDetailsRequest As GetOrderDetailsRequest)
            Me.GetOrderDetailsAsync(getOrderDetailsRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based GetOrderDetails, reported through GetOrderDetailsCompleted.
        ''' </summary>
        Public Overloads Sub GetOrderDetailsAsync(ByVal getOrderDetailsRequest As GetOrderDetailsRequest, ByVal userState As Object)
            If (Me.GetOrderDetailsOperationCompleted Is Nothing) Then
                Me.GetOrderDetailsOperationCompleted = AddressOf Me.OnGetOrderDetailsOperationCompleted
            End If
            Me.InvokeAsync("GetOrderDetails", New Object() {getOrderDetailsRequest}, Me.GetOrderDetailsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Builds GetOrderDetailsCompletedEventArgs from the framework result.
        ''' </summary>
        Private Sub OnGetOrderDetailsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetOrderDetailsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetOrderDetailsCompleted(Me, New GetOrderDetailsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' SuspendFromTrading request, wrapped as suspendFromTradingRequest, with the shared
        ''' header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/SuspendFromTrading", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SuspendFromTrading(ByVal suspendFromTradingRequest As SuspendFromTradingRequest) As SuspendFromTradingResponse
            ' Blocking SuspendFromTrading call.
            Dim results() As Object = Me.Invoke("SuspendFromTrading", New Object() {suspendFromTradingRequest})
            Return CType(results(0),SuspendFromTradingResponse)
        End Function
        
        ''' <summary>
        ''' Starts SuspendFromTrading asynchronously.
        ''' </summary>
        Public Function BeginSuspendFromTrading(ByVal suspendFromTradingRequest As SuspendFromTradingRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SuspendFromTrading", New Object() {suspendFromTradingRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Ends SuspendFromTrading and returns its response.
        ''' </summary>
        Public Function EndSuspendFromTrading(ByVal asyncResult As System.IAsyncResult) As SuspendFromTradingResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),SuspendFromTradingResponse)
        End Function
        
        Public Overloads Sub SuspendFromTradingAsync(ByVal suspendFromTradingRequest As SuspendFromTradingRequest)
            Me.SuspendFromTradingAsync(suspendFromTradingRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based SuspendFromTrading, completed through SuspendFromTradingCompleted.
        ''' </summary>
        Public Overloads Sub SuspendFromTradingAsync(ByVal suspendFromTradingRequest As SuspendFromTradingRequest, ByVal userState As Object)
            If (Me.SuspendFromTradingOperationCompleted Is Nothing) Then
                Me.SuspendFromTradingOperationCompleted = AddressOf Me.OnSuspendFromTradingOperationCompleted
            End If
            Me.InvokeAsync("SuspendFromTrading", New Object() {suspendFromTradingRequest}, Me.SuspendFromTradingOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises SuspendFromTradingCompleted only for attached handlers.
        ''' </summary>
        Private Sub OnSuspendFromTradingOperationCompleted(ByVal arg As Object)
            If (Not (Me.SuspendFromTradingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SuspendFromTradingCompleted(Me, New SuspendFromTradingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' UnsuspendFromTrading request, wrapped as unsuspendFromTradingRequest, with the shared
        ''' header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/UnsuspendFromTrading", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UnsuspendFromTrading(ByVal unsuspendFromTradingRequest As UnsuspendFromTradingRequest) As UnsuspendFromTradingResponse
            ' Blocking UnsuspendFromTrading call.
            Dim results() As Object = Me.Invoke("UnsuspendFromTrading", New Object() {unsuspendFromTradingRequest})
            Return CType(results(0),UnsuspendFromTradingResponse)
        End Function
        
        ''' <summary>
        ''' Non-blocking UnsuspendFromTrading start.
        ''' </summary>
        Public Function BeginUnsuspendFromTrading(ByVal unsuspendFromTradingRequest As UnsuspendFromTradingRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UnsuspendFromTrading", New Object() {unsuspendFromTradingRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Collects the UnsuspendFromTradingResponse.
        ''' </summary>
        Public Function EndUnsuspendFromTrading(ByVal asyncResult As System.IAsyncResult) As UnsuspendFromTradingResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),UnsuspendFromTradingResponse)
        End Function
        
        Public Overloads Sub UnsuspendFromTradingAsync(ByVal unsuspendFromTradingRequest As UnsuspendFromTradingRequest)
            Me.UnsuspendFromTradingAsync(unsuspendFromTradingRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based UnsuspendFromTrading with a lazily cached completion delegate.
        ''' </summary>
        Public Overloads Sub UnsuspendFromTradingAsync(ByVal unsuspendFromTradingRequest As UnsuspendFromTradingRequest, ByVal userState As Object)
            If (Me.UnsuspendFromTradingOperationCompleted Is Nothing) Then
                Me.UnsuspendFromTradingOperationCompleted = AddressOf Me.OnUnsuspendFromTradingOperationCompleted
            End If
            Me.InvokeAsync("UnsuspendFromTrading", New Object() {unsuspendFromTradingRequest}, Me.UnsuspendFromTradingOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the outcome to UnsuspendFromTradingCompleted.
        ''' </summary>
        Private Sub OnUnsuspendFromTradingOperationCompleted(ByVal arg As Object)
            If (Not (Me.UnsuspendFromTradingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UnsuspendFromTradingCompleted(Me, New UnsuspendFromTradingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' SuspendOrders request, wrapped as suspendOrdersRequest, with the shared header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/SuspendOrders", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SuspendOrders(ByVal suspendOrdersRequest As SuspendOrdersRequest) As SuspendOrdersResponse
            ' Blocking SuspendOrders call.
            Dim results() As Object = Me.Invoke("SuspendOrders", New Object() {suspendOrdersRequest})
            Return CType(results(0),SuspendOrdersResponse)
        End Function
        
        ''' <summary>
        ''' Starts SuspendOrders asynchronously.
        ''' </summary>
        Public Function BeginSuspendOrders(ByVal suspendOrdersRequest As SuspendOrdersRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SuspendOrders", New Object() {suspendOrdersRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the SuspendOrdersResponse for the finished call.
        ''' </summary>
        Public Function EndSuspendOrders(ByVal asyncResult As System.IAsyncResult) As SuspendOrdersResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),SuspendOrdersResponse)
        End Function
        
        Public Overloads Sub SuspendOrdersAsync(ByVal suspendOrdersRequest As SuspendOrdersRequest)
            Me.SuspendOrdersAsync(suspendOrdersRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based SuspendOrders, reported through SuspendOrdersCompleted.
        ''' </summary>
        Public Overloads Sub SuspendOrdersAsync(ByVal suspendOrdersRequest As SuspendOrdersRequest, ByVal userState As Object)
            If (Me.SuspendOrdersOperationCompleted Is Nothing) Then
                Me.SuspendOrdersOperationCompleted = AddressOf Me.OnSuspendOrdersOperationCompleted
            End If
            Me.InvokeAsync("SuspendOrders", New Object() {suspendOrdersRequest}, Me.SuspendOrdersOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises SuspendOrdersCompleted when subscribed.
        ''' </summary>
        Private Sub OnSuspendOrdersOperationCompleted(ByVal arg As Object)
            If (Not (Me.SuspendOrdersCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SuspendOrdersCompleted(Me, New SuspendOrdersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The parameter carries an explicit XmlElement name because a plain
        ''' suspendAllOrdersOnMarket would clash with the function name, which Visual Basic matches
        ''' case-insensitively and treats as the return variable inside the function. The attribute
        ''' keeps the wire element named suspendAllOrdersOnMarket while the code uses
        ''' suspendAllOrdersOnMarket1.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/SuspendAllOrdersOnMarket", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SuspendAllOrdersOnMarket(<System.Xml.Serialization.XmlElementAttribute("suspendAllOrdersOnMarket")> ByVal suspendAllOrdersOnMarket1 As SuspendAllOrdersOnMarketRequest) As SuspendAllOrdersOnMarketResponse
            ' Blocking SuspendAllOrdersOnMarket call. The request is serialised under the
            ' attribute's element name, not the parameter name.
            Dim results() As Object = Me.Invoke("SuspendAllOrdersOnMarket", New Object() {suspendAllOrdersOnMarket1})
            Return CType(results(0),SuspendAllOrdersOnMarketResponse)
        End Function
        
        ''' <summary>
        ''' The Begin method carries no XmlElement attribute. That is harmless, because
        ''' serialisation uses the metadata of the blocking method found by the operation name.
        ''' </summary>
        Public Function BeginSuspendAllOrdersOnMarket(ByVal suspendAllOrdersOnMarket1 As SuspendAllOrdersOnMarketRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SuspendAllOrdersOnMarket", New Object() {suspendAllOrdersOnMarket1}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Ends SuspendAllOrdersOnMarket and returns its response.
        ''' </summary>
        Public Function EndSuspendAllOrdersOnMarket(ByVal asyncResult As System.IAsyncResult) As SuspendAllOrdersOnMarketResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),SuspendAllOrdersOnMarketResponse)
        End Function
        
        Public Overloads Sub SuspendAllOrdersOnMarketAsync(ByVal suspendAllOrdersOnMarket1 As SuspendAllOrdersOnMarketRequest)
            Me.SuspendAllOrdersOnMarketAsync(suspendAllOrdersOnMarket1, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based SuspendAllOrdersOnMarket, completed through its Completed event.
        ''' </summary>
        Public Overloads Sub SuspendAllOrdersOnMarketAsync(ByVal suspendAllOrdersOnMarket1 As SuspendAllOrdersOnMarketRequest, ByVal userState As Object)
            If (Me.SuspendAllOrdersOnMarketOperationCompleted Is Nothing) Then
                Me.SuspendAllOrdersOnMarketOperationCompleted = AddressOf Me.OnSuspendAllOrdersOnMarketOperationCompleted
            End If
            Me.InvokeAsync("SuspendAllOrdersOnMarket", New Object() {suspendAllOrdersOnMarket1}, Me.SuspendAllOrdersOnMarketOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises SuspendAllOrdersOnMarketCompleted if handlers exist.
        ''' </summary>
        Private Sub OnSuspendAllOrdersOnMarketOperationCompleted(ByVal arg As Object)
            If (Not (Me.SuspendAllOrdersOnMarketCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SuspendAllOrdersOnMarketCompleted(Me, New SuspendAllOrdersOnMarketCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' UnsuspendOrders request, wrapped as unsuspendOrdersRequest, with the shared header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/UnsuspendOrders", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UnsuspendOrders(ByVal unsuspendOrdersRequest As UnsuspendOrdersRequest) As UnsuspendOrdersResponse
            ' Blocking UnsuspendOrders call.
            Dim results() As Object = Me.Invoke("UnsuspendOrders", New Object() {unsuspendOrdersRequest})
            Return CType(results(0),UnsuspendOrdersResponse)
        End Function
        
        ''' <summary>
        ''' Non-blocking UnsuspendOrders start.
        ''' </summary>
        Public Function BeginUnsuspendOrders(ByVal unsuspendOrdersRequest As UnsuspendOrdersRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UnsuspendOrders", New Object() {unsuspendOrdersRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Collects the UnsuspendOrdersResponse.
        ''' </summary>
        Public Function EndUnsuspendOrders(ByVal asyncResult As System.IAsyncResult) As UnsuspendOrdersResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),UnsuspendOrdersResponse)
        End Function
        
        Public Overloads Sub UnsuspendOrdersAsync(ByVal unsuspendOrdersRequest As UnsuspendOrdersRequest)
            Me.UnsuspendOrdersAsync(unsuspendOrdersRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based UnsuspendOrders.
        ''' </summary>
        Public Overloads Sub UnsuspendOrdersAsync(ByVal unsuspendOrdersRequest As UnsuspendOrdersRequest, ByVal userState As Object)
            If (Me.UnsuspendOrdersOperationCompleted Is Nothing) Then
                Me.UnsuspendOrdersOperationCompleted = AddressOf Me.OnUnsuspendOrdersOperationCompleted
            End If
            Me.InvokeAsync("UnsuspendOrders", New Object() {unsuspendOrdersRequest}, Me.UnsuspendOrdersOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the result to UnsuspendOrdersCompleted.
        ''' </summary>
        Private Sub OnUnsuspendOrdersOperationCompleted(ByVal arg As Object)
            If (Not (Me.UnsuspendOrdersCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UnsuspendOrdersCompleted(Me, New UnsuspendOrdersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' SuspendAllOrders request, wrapped as suspendAllOrdersRequest, with the shared header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/SuspendAllOrders", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SuspendAllOrders(ByVal suspendAllOrdersRequest As SuspendAllOrdersRequest) As SuspendAllOrdersResponse
            ' Blocking SuspendAllOrders call.
            Dim results() As Object = Me.Invoke("SuspendAllOrders", New Object() {suspendAllOrdersRequest})
            Return CType(results(0),SuspendAllOrdersResponse)
        End Function
        
        ''' <summary>
        ''' Starts SuspendAllOrders asynchronously.
        ''' </summary>
        Public Function BeginSuspendAllOrders(ByVal suspendAllOrdersRequest As SuspendAllOrdersRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SuspendAllOrders", New Object() {suspendAllOrdersRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the SuspendAllOrdersResponse or rethrows the failure.
        ''' </summary>
        Public Function EndSuspendAllOrders(ByVal asyncResult As System.IAsyncResult) As SuspendAllOrdersResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),SuspendAllOrdersResponse)
        End Function
        
        Public Overloads Sub SuspendAllOrdersAsync(ByVal suspendAllOrdersRequest As SuspendAllOrdersRequest)
            Me.SuspendAllOrdersAsync(suspendAllOrdersRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based SuspendAllOrders.
        ''' </summary>
        Public Overloads Sub SuspendAllOrdersAsync(ByVal suspendAllOrdersRequest As SuspendAllOrdersRequest, ByVal userState As Object)
            If (Me.SuspendAllOrdersOperationCompleted Is Nothing) Then
                Me.SuspendAllOrdersOperationCompleted = AddressOf Me.OnSuspendAllOrdersOperationCompleted
            End If
            Me.InvokeAsync("SuspendAllOrders", New Object() {suspendAllOrdersRequest}, Me.SuspendAllOrdersOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises SuspendAllOrdersCompleted only when subscribed.
        ''' </summary>
        Private Sub OnSuspendAllOrdersOperationCompleted(ByVal arg As Object)
            If (Not (Me.SuspendAllOrdersCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SuspendAllOrdersCompleted(Me, New SuspendAllOrdersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' ListBlacklistInformation request, wrapped as listBlacklistInformationRequest, with the
        ''' shared header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/ListBlacklistInformation", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ListBlacklistInformation(ByVal listBlacklistInformationRequest As ListBlacklistInformationRequest) As ListBlacklistInformationResponse
            ' Blocking ListBlacklistInformation call.
            Dim results() As Object = Me.Invoke("ListBlacklistInformation", New Object() {listBlacklistInformationRequest})
            Return CType(results(0),ListBlacklistInformationResponse)
        End Function
        
        ''' <summary>
        ''' Non-blocking ListBlacklistInformation start.
        ''' </summary>
        Public Function BeginListBlacklistInformation(ByVal listBlacklistInformationRequest As ListBlacklistInformationRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ListBlacklistInformation", New Object() {listBlacklistInformationRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Collects the ListBlacklistInformationResponse.
        ''' </summary>
        Public Function EndListBlacklistInformation(ByVal asyncResult As System.IAsyncResult) As ListBlacklistInformationResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),ListBlacklistInformationResponse)
        End Function
        
        Public Overloads Sub ListBlacklistInformationAsync(ByVal listBlacklistInformationRequest As ListBlacklistInformationRequest)
            Me.ListBlacklistInformationAsync(listBlacklistInformationRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based ListBlacklistInformation.
        ''' </summary>
        Public Overloads Sub ListBlacklistInformationAsync(ByVal listBlacklistInformationRequest As ListBlacklistInformationRequest, ByVal userState As Object)
            If (Me.ListBlacklistInformationOperationCompleted Is Nothing) Then
                Me.ListBlacklistInformationOperationCompleted = AddressOf Me.OnListBlacklistInformationOperationCompleted
            End If
            Me.InvokeAsync("ListBlacklistInformation", New Object() {listBlacklistInformationRequest}, Me.ListBlacklistInformationOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the outcome to ListBlacklistInformationCompleted.
        ''' </summary>
        Private Sub OnListBlacklistInformationOperationCompleted(ByVal arg As Object)
            If (Not (Me.ListBlacklistInformationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ListBlacklistInformationCompleted(Me, New ListBlacklistInformationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' RegisterHeartbeat request, wrapped as registerHeartbeatRequest, with the shared header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/RegisterHeartbeat", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RegisterHeartbeat(ByVal registerHeartbeatRequest As RegisterHeartbeatRequest) As RegisterHeartbeatResponse
            ' Blocking RegisterHeartbeat call.
            Dim results() As Object = Me.Invoke("RegisterHeartbeat", New Object() {registerHeartbeatRequest})
            Return CType(results(0),RegisterHeartbeatResponse)
        End Function
        
        ''' <summary>
        ''' Starts RegisterHeartbeat asynchronously.
        ''' </summary>
        Public Function BeginRegisterHeartbeat(ByVal registerHeartbeatRequest As RegisterHeartbeatRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("RegisterHeartbeat", New Object() {registerHeartbeatRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the RegisterHeartbeatResponse.
        ''' </summary>
        Public Function EndRegisterHeartbeat(ByVal asyncResult As System.IAsyncResult) As RegisterHeartbeatResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),RegisterHeartbeatResponse)
        End Function
        
        Public Overloads Sub RegisterHeartbeatAsync(ByVal registerHeartbeatRequest As RegisterHeartbeatRequest)
            Me.RegisterHeartbeatAsync(registerHeartbeatRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based RegisterHeartbeat, reported through RegisterHeartbeatCompleted.
        ''' </summary>
        Public Overloads Sub RegisterHeartbeatAsync(ByVal registerHeartbeatRequest As RegisterHeartbeatRequest, ByVal userState As Object)
            If (Me.RegisterHeartbeatOperationCompleted Is Nothing) Then
                Me.RegisterHeartbeatOperationCompleted = AddressOf Me.OnRegisterHeartbeatOperationCompleted
            End If
            Me.InvokeAsync("RegisterHeartbeat", New Object() {registerHeartbeatRequest}, Me.RegisterHeartbeatOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises RegisterHeartbeatCompleted for attached handlers.
        ''' </summary>
        Private Sub OnRegisterHeartbeatOperationCompleted(ByVal arg As Object)
            If (Not (Me.RegisterHeartbeatCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RegisterHeartbeatCompleted(Me, New RegisterHeartbeatCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' ChangeHeartbeatRegistration request, wrapped as changeHeartbeatRegistrationRequest, with
        ''' the shared header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/ChangeHeartbeatRegistration", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ChangeHeartbeatRegistration(ByVal changeHeartbeatRegistrationRequest As ChangeHeartbeatRegistrationRequest) As ChangeHeartbeatRegistrationResponse
            ' Blocking ChangeHeartbeatRegistration call.
            Dim results() As Object = Me.Invoke("ChangeHeartbeatRegistration", New Object() {changeHeartbeatRegistrationRequest})
            Return CType(results(0),ChangeHeartbeatRegistrationResponse)
        End Function
        
        ''' <summary>
        ''' Non-blocking ChangeHeartbeatRegistration start.
        ''' </summary>
        Public Function BeginChangeHeartbeatRegistration(ByVal changeHeartbeatRegistrationRequest As ChangeHeartbeatRegistrationRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ChangeHeartbeatRegistration", New Object() {changeHeartbeatRegistrationRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Collects the ChangeHeartbeatRegistrationResponse.
        ''' </summary>
        Public Function EndChangeHeartbeatRegistration(ByVal asyncResult As System.IAsyncResult) As ChangeHeartbeatRegistrationResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),ChangeHeartbeatRegistrationResponse)
        End Function
        
        Public Overloads Sub ChangeHeartbeatRegistrationAsync(ByVal changeHeartbeatRegistrationRequest As ChangeHeartbeatRegistrationRequest)
            Me.ChangeHeartbeatRegistrationAsync(changeHeartbeatRegistrationRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based ChangeHeartbeatRegistration.
        ''' </summary>
        Public Overloads Sub ChangeHeartbeatRegistrationAsync(ByVal changeHeartbeatRegistrationRequest As ChangeHeartbeatRegistrationRequest, ByVal userState As Object)
            If (Me.ChangeHeartbeatRegistrationOperationCompleted Is Nothing) Then
                Me.ChangeHeartbeatRegistrationOperationCompleted = AddressOf Me.OnChangeHeartbeatRegistrationOperationCompleted
            End If
            Me.InvokeAsync("ChangeHeartbeatRegistration", New Object() {changeHeartbeatRegistrationRequest}, Me.ChangeHeartbeatRegistrationOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards completion to ChangeHeartbeatRegistrationCompleted.
        ''' </summary>
        Private Sub OnChangeHeartbeatRegistrationOperationCompleted(ByVal arg As Object)
            If (Not (Me.ChangeHeartbeatRegistrationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ChangeHeartbeatRegistrationCompleted(Me, New ChangeHeartbeatRegistrationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' DeregisterHeartbeat request, wrapped as deregisterHeartbeatRequest, with the shared
        ''' header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/DeregisterHeartbeat", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeregisterHeartbeat(ByVal deregisterHeartbeatRequest As DeregisterHeartbeatRequest) As DeregisterHeartbeatResponse
            ' Blocking DeregisterHeartbeat call.
            Dim results() As Object = Me.Invoke("DeregisterHeartbeat", New Object() {deregisterHeartbeatRequest})
            Return CType(results(0),DeregisterHeartbeatResponse)
        End Function
        
        ''' <summary>
        ''' Starts DeregisterHeartbeat asynchronously.
        ''' </summary>
        Public Function BeginDeregisterHeartbeat(ByVal deregisterHeartbeatRequest As DeregisterHeartbeatRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DeregisterHeartbeat", New Object() {deregisterHeartbeatRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the DeregisterHeartbeatResponse.
        ''' </summary>
        Public Function EndDeregisterHeartbeat(ByVal asyncResult As System.IAsyncResult) As DeregisterHeartbeatResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),DeregisterHeartbeatResponse)
        End Function
        
        Public Overloads Sub DeregisterHeartbeatAsync(ByVal deregisterHeartbeatRequest As DeregisterHeartbeatRequest)
            Me.DeregisterHeartbeatAsync(deregisterHeartbeatRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based DeregisterHeartbeat.
        ''' </summary>
        Public Overloads Sub DeregisterHeartbeatAsync(ByVal deregisterHeartbeatRequest As DeregisterHeartbeatRequest, ByVal userState As Object)
            If (Me.DeregisterHeartbeatOperationCompleted Is Nothing) Then
                Me.DeregisterHeartbeatOperationCompleted = AddressOf Me.OnDeregisterHeartbeatOperationCompleted
            End If
            Me.InvokeAsync("DeregisterHeartbeat", New Object() {deregisterHeartbeatRequest}, Me.DeregisterHeartbeatOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises DeregisterHeartbeatCompleted when subscribed.
        ''' </summary>
        Private Sub OnDeregisterHeartbeatOperationCompleted(ByVal arg As Object)
            If (Not (Me.DeregisterHeartbeatCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DeregisterHeartbeatCompleted(Me, New DeregisterHeartbeatCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Pulse request, wrapped as pulseRequest. It carries the shared header like every other
        ''' operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/Pulse", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Pulse(ByVal pulseRequest As PulseRequest) As PulseResponse
            ' Blocking Pulse call. A slow network blocks the calling thread up to the client's
            ' Timeout.
            Dim results() As Object = Me.Invoke("Pulse", New Object() {pulseRequest})
            Return CType(results(0),PulseResponse)
        End Function
        
        ''' <summary>
        ''' Non-blocking Pulse start, for callers that must not block while waiting.
        ''' </summary>
        Public Function BeginPulse(ByVal pulseRequest As PulseRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Pulse", New Object() {pulseRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the PulseResponse or rethrows the error of the asynchronous call.
        ''' </summary>
        Public Function EndPulse(ByVal asyncResult As System.IAsyncResult) As PulseResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),PulseResponse)
        End Function
        
        Public Overloads Sub PulseAsync(ByVal pulseRequest As PulseRequest)
            Me.PulseAsync(pulseRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based Pulse. The result is raised through PulseCompleted.
        ''' </summary>
        Public Overloads Sub PulseAsync(ByVal pulseRequest As PulseRequest, ByVal userState As Object)
            If (Me.PulseOperationCompleted Is Nothing) Then
                Me.PulseOperationCompleted = AddressOf Me.OnPulseOperationCompleted
            End If
            Me.InvokeAsync("Pulse", New Object() {pulseRequest}, Me.PulseOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Last of the completion bridges. It raises PulseCompleted only when subscribed.
        ''' </summary>
        Private Sub OnPulseOperationCompleted(ByVal arg As Object)
            If (Not (Me.PulseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PulseCompleted(Me, New PulseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels a pending event-based call started with the same userState. The matching
        ''' Completed event then reports Cancelled as True. It has no effect on Begin/End calls or
        ''' on the blocking methods.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether a URL points at a local development web server, and drives both the
        ''' constructor's credential choice and the Url setter's reset.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing is treated as not local, so the Url setter can test the initial empty base
            ' URL without throwing.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' System.Uri requires an absolute URL here. A relative or malformed string throws
            ' UriFormatException to the caller of the Url setter or constructor.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            ' Every other URL, including the built-in HTTPS endpoint on port 443, counts as
            ' remote.
            Return false
        End Function
    End Class
    
End Namespace
