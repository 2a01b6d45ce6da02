' Wraps the remote order, account, suspension and heartbeat operations of one SOAP endpoint in a
' single client class, so callers pass typed request objects and get typed responses back instead
' of handling XML. Each operation comes in three shapes, and all of them go through the base
' SoapHttpClientProtocol. The first is a blocking call through Invoke. The second is a Begin/End
' pair through BeginInvoke and EndInvoke. The third is an event-based Async overload, whose
' completion travels through a cached private callback to a public Completed event. Every
' operation names the shared ExternalApiHeaderValue property as its SOAP header, so a header
' object set once on the instance goes out with each later request. Url and UseDefaultCredentials
' share a private flag that decides whether a change of address also switches default credentials
' off.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace valrenia
    
    ''' <summary>
    ''' XmlInclude registers BaseResponse and the Order array with the XML serializer in advance, so
    ''' replies whose runtime type differs from the declared type can still be read. The binding
    ''' name and namespace tie every message to the binding the service declares.
    ''' DebuggerStepThrough makes the debugger step over these members rather than into them, and
    ''' the designer category keeps the class opening in code view.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="SecureService", [Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BaseResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Order()))>  _
    Public Class SecureService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Storage behind ExternalApiHeaderValue. The SoapHeader attributes below refer to that
        ''' property by its name as a string, so renaming the property silently detaches the header
        ''' from every operation.
        ''' </summary>
        Private externalApiHeaderValueField As ExternalApiHeader
        
        ''' <summary>
        ''' Completion callback for event-based ListBootstrapOrders calls. It stays Nothing until
        ''' the first Async call creates it, and is then reused. Each field below plays the same
        ''' role for the operation in its name.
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
        ''' True once the credential setting counts as the caller's choice. Only while it is False
        ''' may the Url setter switch default credentials off when the address moves away from a
        ''' local one.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' Assigning through Me.Url runs the shadowed setter. The base address is still empty
            ' at this point, so the local test on the old value returns False and no credential
            ' change happens during this assignment.
            Me.Url = "https://brk0401w01-externalapi-webservice.test03-fimbet.com/v2.0/Secure/SecureSe"& _ 
                "rvice.asmx"
            ' The fixed address assigned above is not on localhost, so the Else branch runs and
            ' the flag becomes True. Since the flag is set False only in the branch below, later
            ' Url changes on this instance never touch UseDefaultCredentials.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This goes through the shadowed property, whose setter also sets the flag to
                ' True. The next line must therefore come after it, to mark the credentials as
                ' automatic rather than chosen by the caller.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Header object that the SoapHeader attribute on each operation points to by name. It is
        ''' plain storage with no checks, so any value, including Nothing, is accepted as is.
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
        ''' Shadows the base Url so that an address change can also adjust credentials. Code holding
        ''' the object typed as the base class reaches the base property directly and bypasses this
        ''' logic.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three tests must hold: the current address is local, the caller never set
                ' credentials, and the new address is not local. AndAlso short-circuits, so the
                ' new value is parsed only when the first two hold. Example: the current address
                ' is on localhost port 8080 and the flag is False. A new address on localhost at
                ' the default port 80 counts as not local, so default credentials are turned off.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so that the flag stays False. Going
                    ' through the shadowed setter would record the change as the caller's own
                    ' decision.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The base address is replaced last because the test above has to inspect the
                ' previous address before it is overwritten.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property only to record that the caller made a choice, which stops the
        ''' Url setter from overriding it later.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Set after the base write whatever the value is, so even assigning the current
                ' value locks the setting against automatic changes.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised from the private callback once a ListBootstrapOrdersAsync call finishes, on the
        ''' synchronization context captured when that call was made. Attach handlers before
        ''' starting the call; with none attached, the outcome is dropped.
        ''' </summary>
        Public Event ListBootstrapOrdersCompleted As ListBootstrapOrdersCompletedEventHandler
        
        ''' <summary>
        ''' Each remaining Completed event pairs with the Async overloads of the operation of the
        ''' same name, and only that operation's private callback raises it.
        ''' </summary>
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
        ''' These attributes define the wire contract. The named property is written as a SOAP
        ''' header, and the action URI becomes the SOAPAction of the HTTP request. In the Wrapped
        ''' literal style, the request object sits inside an element named after the operation,
        ''' under an element named after the parameter. The Begin and Async variants carry no
        ''' attributes of their own and borrow these through the operation name string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/ListBootstrapOrders", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ListBootstrapOrders(ByVal listBootstrapOrdersRequest As ListBootstrapOrdersRequest) As ListBootstrapOrdersResponse
            ' Invoke finds this method's metadata by the name string, serializes the request,
            ' sends it and blocks until the reply is read. A SOAP fault arrives as a SoapException
            ' instead of a result.
            Dim results() As Object = Me.Invoke("ListBootstrapOrders", New Object() {listBootstrapOrdersRequest})
            ' Element 0 holds the return value. The operation has no out or ByRef parameters, so
            ' nothing else is in the array.
            Return CType(results(0),ListBootstrapOrdersResponse)
        End Function
        
        ''' <summary>
        ''' Starts the same request without blocking. The callback runs when it finishes, and
        ''' asyncState comes back through the returned IAsyncResult.
        ''' </summary>
        Public Function BeginListBootstrapOrders(ByVal listBootstrapOrdersRequest As ListBootstrapOrdersRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ListBootstrapOrders", New Object() {listBootstrapOrdersRequest}, callback, asyncState)
        End Function
        
        Public Function EndListBootstrapOrders(ByVal asyncResult As System.IAsyncResult) As ListBootstrapOrdersResponse
            ' EndInvoke waits if the call is still running and rethrows any failure, so errors
            ' from the Begin form surface here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),ListBootstrapOrdersResponse)
        End Function
        
        Public Overloads Sub ListBootstrapOrdersAsync(ByVal listBootstrapOrdersRequest As ListBootstrapOrdersRequest)
            ' Passing Nothing as user state means this call cannot later be singled out by
            ' CancelAsync.
            Me.ListBootstrapOrdersAsync(listBootstrapOrdersRequest, Nothing)
        End Sub
        
        Public Overloads Sub ListBootstrapOrdersAsync(ByVal listBootstrapOrdersRequest As ListBootstrapOrdersRequest, ByVal userState As Object)
            ' The delegate is created once and then cached, so repeated calls reuse one callback
            ' instead of building a new one each time.
            If (Me.ListBootstrapOrdersOperationCompleted Is Nothing) Then
                Me.ListBootstrapOrdersOperationCompleted = AddressOf Me.OnListBootstrapOrdersOperationCompleted
            End If
            ' InvokeAsync returns at once. The base class later calls the cached delegate with an
            ' InvokeCompletedEventArgs that carries results, error, cancel flag and user state.
            Me.InvokeAsync("ListBootstrapOrders", New Object() {listBootstrapOrdersRequest}, Me.ListBootstrapOrdersOperationCompleted, userState)
        End Sub
        
        Private Sub OnListBootstrapOrdersOperationCompleted(ByVal arg As Object)
            ' ListBootstrapOrdersCompletedEvent is the hidden backing field that VB creates for
            ' the event. Checking it first avoids building event arguments when no handler is
            ' attached.
            If (Not (Me.ListBootstrapOrdersCompletedEvent) Is Nothing) Then
                ' The argument is the InvokeCompletedEventArgs the base class builds for calls
                ' started through InvokeAsync above.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' All four values pass through unchanged, so a failed or cancelled call still
                ' raises the event, and handlers have to look at the error and cancel values
                ' themselves.
                RaiseEvent ListBootstrapOrdersCompleted(Me, New ListBootstrapOrdersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same contract shape as ListBootstrapOrders, but with its own SOAPAction. The parameter
        ''' name listOrdersChangedSinceRequest is also its element name on the wire, so renaming it
        ''' changes the message.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/ListOrdersChangedSince", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ListOrdersChangedSince(ByVal listOrdersChangedSinceRequest As ListOrdersChangedSinceRequest) As ListOrdersChangedSinceResponse
            Dim results() As Object = Me.Invoke("ListOrdersChangedSince", New Object() {listOrdersChangedSinceRequest})
            ' If the reply holds no return element, CType of a Nothing object yields Nothing for
            ' this reference type, so callers may receive Nothing rather than an exception.
            Return CType(results(0),ListOrdersChangedSinceResponse)
        End Function
        
        Public Function BeginListOrdersChangedSince(ByVal listOrdersChangedSinceRequest As ListOrdersChangedSinceRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The IAsyncResult returned here is the handle that EndListOrdersChangedSince expects
            ' back. Results from other operations carry other response types, and the cast there
            ' would not match.
            Return Me.BeginInvoke("ListOrdersChangedSince", New Object() {listOrdersChangedSinceRequest}, callback, asyncState)
        End Function
        
        Public Function EndListOrdersChangedSince(ByVal asyncResult As System.IAsyncResult) As ListOrdersChangedSinceResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),ListOrdersChangedSinceResponse)
        End Function
        
        Public Overloads Sub ListOrdersChangedSinceAsync(ByVal listOrdersChangedSinceRequest As ListOrdersChangedSinceRequest)
            Me.ListOrdersChangedSinceAsync(listOrdersChangedSinceRequest, Nothing)
        End Sub
        
        Public Overloads Sub ListOrdersChangedSinceAsync(ByVal listOrdersChangedSinceRequest As ListOrdersChangedSinceRequest, ByVal userState As Object)
            If (Me.ListOrdersChangedSinceOperationCompleted Is Nothing) Then
                ' The delegate is created lazily on the calling thread and never reset, so one
                ' instance serves every later Async call of this operation.
                Me.ListOrdersChangedSinceOperationCompleted = AddressOf Me.OnListOrdersChangedSinceOperationCompleted
            End If
            Me.InvokeAsync("ListOrdersChangedSince", New Object() {listOrdersChangedSinceRequest}, Me.ListOrdersChangedSinceOperationCompleted, userState)
        End Sub
        
        Private Sub OnListOrdersChangedSinceOperationCompleted(ByVal arg As Object)
            ' With no handler attached, the reply and any error are discarded without notice.
            If (Not (Me.ListOrdersChangedSinceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ListOrdersChangedSinceCompleted(Me, New ListOrdersChangedSinceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends the request under its own SOAPAction. As with every operation here, the header
        ''' written is whatever ExternalApiHeaderValue holds when the message is serialized.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/PlaceOrdersNoReceipt", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PlaceOrdersNoReceipt(ByVal placeOrdersNoReceiptRequest As PlaceOrdersNoReceiptRequest) As PlaceOrdersNoReceiptResponse
            ' The argument array holds exactly one element because the method takes one wrapped
            ' parameter. Its order must match this method's parameter list, since serialization
            ' follows the method metadata.
            Dim results() As Object = Me.Invoke("PlaceOrdersNoReceipt", New Object() {placeOrdersNoReceiptRequest})
            Return CType(results(0),PlaceOrdersNoReceiptResponse)
        End Function
        
        Public Function BeginPlaceOrdersNoReceipt(ByVal placeOrdersNoReceiptRequest As PlaceOrdersNoReceiptRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Each BeginPlaceOrdersNoReceipt should be finished by one EndPlaceOrdersNoReceipt
            ' call, which is the only place its response or failure can be read.
            Return Me.BeginInvoke("PlaceOrdersNoReceipt", New Object() {placeOrdersNoReceiptRequest}, callback, asyncState)
        End Function
        
        Public Function EndPlaceOrdersNoReceipt(ByVal asyncResult As System.IAsyncResult) As PlaceOrdersNoReceiptResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),PlaceOrdersNoReceiptResponse)
        End Function
        
        Public Overloads Sub PlaceOrdersNoReceiptAsync(ByVal placeOrdersNoReceiptRequest As PlaceOrdersNoReceiptRequest)
            Me.PlaceOrdersNoReceiptAsync(placeOrdersNoReceiptRequest, Nothing)
        End Sub
        
        Public Overloads Sub PlaceOrdersNoReceiptAsync(ByVal placeOrdersNoReceiptRequest As PlaceOrdersNoReceiptRequest, ByVal userState As Object)
            If (Me.PlaceOrdersNoReceiptOperationCompleted Is Nothing) Then
                ' The callback is built on first use only, so concurrent first calls from two
                ' threads may each assign it, which is harmless because both point at the same
                ' method.
                Me.PlaceOrdersNoReceiptOperationCompleted = AddressOf Me.OnPlaceOrdersNoReceiptOperationCompleted
            End If
            Me.InvokeAsync("PlaceOrdersNoReceipt", New Object() {placeOrdersNoReceiptRequest}, Me.PlaceOrdersNoReceiptOperationCompleted, userState)
        End Sub
        
        Private Sub OnPlaceOrdersNoReceiptOperationCompleted(ByVal arg As Object)
            If (Not (Me.PlaceOrdersNoReceiptCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Runs on the context captured by PlaceOrdersNoReceiptAsync. When that call was
                ' made on a UI thread, handlers can update controls directly.
                RaiseEvent PlaceOrdersNoReceiptCompleted(Me, New PlaceOrdersNoReceiptCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Unlike its neighbours, this parameter is called orders. Under the Wrapped style that
        ''' name is the child element the service receives, so it cannot be renamed to match the
        ''' others without changing the message.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/PlaceOrdersWithReceipt", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PlaceOrdersWithReceipt(ByVal orders As PlaceOrdersWithReceiptRequest) As PlaceOrdersWithReceiptResponse
            ' Blocks the calling thread for the whole round trip. On a UI thread the Begin or
            ' Async forms avoid freezing the interface.
            Dim results() As Object = Me.Invoke("PlaceOrdersWithReceipt", New Object() {orders})
            Return CType(results(0),PlaceOrdersWithReceiptResponse)
        End Function
        
        Public Function BeginPlaceOrdersWithReceipt(ByVal orders As PlaceOrdersWithReceiptRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PlaceOrdersWithReceipt", New Object() {orders}, callback, asyncState)
        End Function
        
        Public Function EndPlaceOrdersWithReceipt(ByVal asyncResult As System.IAsyncResult) As PlaceOrdersWithReceiptResponse
            ' A fault or transport error raised while the call ran is thrown from this End call,
            ' not from the callback passed to BeginPlaceOrdersWithReceipt.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),PlaceOrdersWithReceiptResponse)
        End Function
        
        Public Overloads Sub PlaceOrdersWithReceiptAsync(ByVal orders As PlaceOrdersWithReceiptRequest)
            ' Forwards with a Nothing user state. With several such calls pending, CancelAsync has
            ' no key to tell them apart.
            Me.PlaceOrdersWithReceiptAsync(orders, Nothing)
        End Sub
        
        Public Overloads Sub PlaceOrdersWithReceiptAsync(ByVal orders As PlaceOrdersWithReceiptRequest, ByVal userState As Object)
            If (Me.PlaceOrdersWithReceiptOperationCompleted Is Nothing) Then
                ' Caches the callback so that every PlaceOrdersWithReceiptAsync call reports back
                ' through the same private method.
                Me.PlaceOrdersWithReceiptOperationCompleted = AddressOf Me.OnPlaceOrdersWithReceiptOperationCompleted
            End If
            Me.InvokeAsync("PlaceOrdersWithReceipt", New Object() {orders}, Me.PlaceOrdersWithReceiptOperationCompleted, userState)
        End Sub
        
        Private Sub OnPlaceOrdersWithReceiptOperationCompleted(ByVal arg As Object)
            ' The backing-field check keeps this callback cheap when nobody listens for
            ' PlaceOrdersWithReceiptCompleted.
            If (Not (Me.PlaceOrdersWithReceiptCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PlaceOrdersWithReceiptCompleted(Me, New PlaceOrdersWithReceiptCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The proxy passes CancelOrdersRequest through untouched. Whatever selects the orders
        ''' lives in that request type, not in this class.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/CancelOrders", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CancelOrders(ByVal cancelOrdersRequest As CancelOrdersRequest) As CancelOrdersResponse
            ' On an HTTP or SOAP failure Invoke throws, so a caller of CancelOrders sees an
            ' exception rather than a Nothing response.
            Dim results() As Object = Me.Invoke("CancelOrders", New Object() {cancelOrdersRequest})
            Return CType(results(0),CancelOrdersResponse)
        End Function
        
        Public Function BeginCancelOrders(ByVal cancelOrdersRequest As CancelOrdersRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CancelOrders", New Object() {cancelOrdersRequest}, callback, asyncState)
        End Function
        
        Public Function EndCancelOrders(ByVal asyncResult As System.IAsyncResult) As CancelOrdersResponse
            ' The IAsyncResult must come from BeginCancelOrders on this same instance, since
            ' EndInvoke resolves the call through it.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),CancelOrdersResponse)
        End Function
        
        Public Overloads Sub CancelOrdersAsync(ByVal cancelOrdersRequest As CancelOrdersRequest)
            Me.CancelOrdersAsync(cancelOrdersRequest, Nothing)
        End Sub
        
        Public Overloads Sub CancelOrdersAsync(ByVal cancelOrdersRequest As CancelOrdersRequest, ByVal userState As Object)
            If (Me.CancelOrdersOperationCompleted Is Nothing) Then
                ' Created once per client instance. A second client object builds its own callback
                ' and raises its own events.
                Me.CancelOrdersOperationCompleted = AddressOf Me.OnCancelOrdersOperationCompleted
            End If
            Me.InvokeAsync("CancelOrders", New Object() {cancelOrdersRequest}, Me.CancelOrdersOperationCompleted, userState)
        End Sub
        
        Private Sub OnCancelOrdersOperationCompleted(ByVal arg As Object)
            ' Only handlers attached to this instance's CancelOrdersCompleted event are told about
            ' calls started through this instance.
            If (Not (Me.CancelOrdersCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CancelOrdersCompleted(Me, New CancelOrdersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The operation name appears as a string in four places here and in the action URI. All of
        ''' them must stay in step with the method name, because Invoke looks the metadata up by
        ''' that string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/CancelAllOrders", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CancelAllOrders(ByVal cancelAllOrdersRequest As CancelAllOrdersRequest) As CancelAllOrdersResponse
            ' The request travels as the single wrapped child element cancelAllOrdersRequest,
            ' inside an element named CancelAllOrders.
            Dim results() As Object = Me.Invoke("CancelAllOrders", New Object() {cancelAllOrdersRequest})
            Return CType(results(0),CancelAllOrdersResponse)
        End Function
        
        Public Function BeginCancelAllOrders(ByVal cancelAllOrdersRequest As CancelAllOrdersRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' asyncState is opaque to this class. It is handed back unchanged on the IAsyncResult
            ' for the callback's own use.
            Return Me.BeginInvoke("CancelAllOrders", New Object() {cancelAllOrdersRequest}, callback, asyncState)
        End Function
        
        Public Function EndCancelAllOrders(ByVal asyncResult As System.IAsyncResult) As CancelAllOrdersResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),CancelAllOrdersResponse)
        End Function
        
        Public Overloads Sub CancelAllOrdersAsync(ByVal cancelAllOrdersRequest As CancelAllOrdersRequest)
            ' The one-argument form exists for callers that never cancel and do not need to match
            ' completions to calls.
            Me.CancelAllOrdersAsync(cancelAllOrdersRequest, Nothing)
        End Sub
        
        Public Overloads Sub CancelAllOrdersAsync(ByVal cancelAllOrdersRequest As CancelAllOrdersRequest, ByVal userState As Object)
            If (Me.CancelAllOrdersOperationCompleted Is Nothing) Then
                ' The delegate points at a private instance method, so the client object stays
                ' reachable while an Async call is in flight.
                Me.CancelAllOrdersOperationCompleted = AddressOf Me.OnCancelAllOrdersOperationCompleted
            End If
            Me.InvokeAsync("CancelAllOrders", New Object() {cancelAllOrdersRequest}, Me.CancelAllOrdersOperationCompleted, userState)
        End Sub
        
        Private Sub OnCancelAllOrdersOperationCompleted(ByVal arg As Object)
            If (Not (Me.CancelAllOrdersCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Constructs the operation-specific event arguments from the raw completion data,
                ' so handlers receive CancelAllOrdersCompletedEventArgs rather than the base type.
                RaiseEvent CancelAllOrdersCompleted(Me, New CancelAllOrdersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Contract for the market-wide cancel. Its parameter name doubles as the XML element name,
        ''' as with the other operations.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/CancelAllOrdersOnMarket", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CancelAllOrdersOnMarket(ByVal cancelAllOrdersOnMarketRequest As CancelAllOrdersOnMarketRequest) As CancelAllOrdersOnMarketResponse
            ' Invoke returns an object array rather than a typed value, and the cast on the next
            ' line recovers the typed response.
            Dim results() As Object = Me.Invoke("CancelAllOrdersOnMarket", New Object() {cancelAllOrdersOnMarketRequest})
            Return CType(results(0),CancelAllOrdersOnMarketResponse)
        End Function
        
        Public Function BeginCancelAllOrdersOnMarket(ByVal cancelAllOrdersOnMarketRequest As CancelAllOrdersOnMarketRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Both the Begin form and the synchronous form send the same message, because both go
            ' through the CancelAllOrdersOnMarket metadata.
            Return Me.BeginInvoke("CancelAllOrdersOnMarket", New Object() {cancelAllOrdersOnMarketRequest}, callback, asyncState)
        End Function
        
        Public Function EndCancelAllOrdersOnMarket(ByVal asyncResult As System.IAsyncResult) As CancelAllOrdersOnMarketResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),CancelAllOrdersOnMarketResponse)
        End Function
        
        Public Overloads Sub CancelAllOrdersOnMarketAsync(ByVal cancelAllOrdersOnMarketRequest As CancelAllOrdersOnMarketRequest)
            ' Delegates to the two-argument overload, so the callback caching lives in one place
            ' per operation.
            Me.CancelAllOrdersOnMarketAsync(cancelAllOrdersOnMarketRequest, Nothing)
        End Sub
        
        Public Overloads Sub CancelAllOrdersOnMarketAsync(ByVal cancelAllOrdersOnMarketRequest As CancelAllOrdersOnMarketRequest, ByVal userState As Object)
            If (Me.CancelAllOrdersOnMarketOperationCompleted Is Nothing) Then
                Me.CancelAllOrdersOnMarketOperationCompleted = AddressOf Me.OnCancelAllOrdersOnMarketOperationCompleted
            End If
            ' The userState passed here is what the completion event reports back, which lets a
            ' handler match replies to requests when several are pending.
            Me.InvokeAsync("CancelAllOrdersOnMarket", New Object() {cancelAllOrdersOnMarketRequest}, Me.CancelAllOrdersOnMarketOperationCompleted, userState)
        End Sub
        
        Private Sub OnCancelAllOrdersOnMarketOperationCompleted(ByVal arg As Object)
            If (Not (Me.CancelAllOrdersOnMarketCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' A cancelled or failed call still reaches this line, with its state carried in
                ' the event arguments.
                RaiseEvent CancelAllOrdersOnMarketCompleted(Me, New CancelAllOrdersOnMarketCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Balance lookup under its own SOAPAction, and it carries the same header as the trading
        ''' operations.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/GetAccountBalances", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAccountBalances(ByVal getAccountBalancesRequest As GetAccountBalancesRequest) As GetAccountBalancesResponse
            ' Runs synchronously on the caller's thread, and the base class applies its own
            ' timeout and proxy settings to the request.
            Dim results() As Object = Me.Invoke("GetAccountBalances", New Object() {getAccountBalancesRequest})
            Return CType(results(0),GetAccountBalancesResponse)
        End Function
        
        Public Function BeginGetAccountBalances(ByVal getAccountBalancesRequest As GetAccountBalancesRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetAccountBalances", New Object() {getAccountBalancesRequest}, callback, asyncState)
        End Function
        
        Public Function EndGetAccountBalances(ByVal asyncResult As System.IAsyncResult) As GetAccountBalancesResponse
            ' The typed cast on the next line assumes the IAsyncResult came from
            ' BeginGetAccountBalances.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),GetAccountBalancesResponse)
        End Function
        
        Public Overloads Sub GetAccountBalancesAsync(ByVal getAccountBalancesRequest As GetAccountBalancesRequest)
            Me.GetAccountBalancesAsync(getAccountBalancesRequest, Nothing)
        End Sub
        
        Public Overloads Sub GetAccountBalancesAsync(ByVal getAccountBalancesRequest As GetAccountBalancesRequest, ByVal userState As Object)
            If (Me.GetAccountBalancesOperationCompleted Is Nothing) Then
                ' After this assignment the Is Nothing test above stays False for the life of the
                ' instance.
                Me.GetAccountBalancesOperationCompleted = AddressOf Me.OnGetAccountBalancesOperationCompleted
            End If
            Me.InvokeAsync("GetAccountBalances", New Object() {getAccountBalancesRequest}, Me.GetAccountBalancesOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetAccountBalancesOperationCompleted(ByVal arg As Object)
            ' Checks for listeners before casting the argument, so no work is done when the event
            ' has none.
            If (Not (Me.GetAccountBalancesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetAccountBalancesCompleted(Me, New GetAccountBalancesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Contract for listing account postings. The request type carries any filter, and this
        ''' class adds only the header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/ListAccountPostings", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ListAccountPostings(ByVal listAccountPostingsRequest As ListAccountPostingsRequest) As ListAccountPostingsResponse
            ' The response can be large, and Invoke deserializes it completely before returning,
            ' so the caller gets a finished object graph.
            Dim results() As Object = Me.Invoke("ListAccountPostings", New Object() {listAccountPostingsRequest})
            Return CType(results(0),ListAccountPostingsResponse)
        End Function
        
        Public Function BeginListAccountPostings(ByVal listAccountPostingsRequest As ListAccountPostingsRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ListAccountPostings", New Object() {listAccountPostingsRequest}, callback, asyncState)
        End Function
        
        Public Function EndListAccountPostings(ByVal asyncResult As System.IAsyncResult) As ListAccountPostingsResponse
            ' Rethrows any deserialization or transport error from the finished call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),ListAccountPostingsResponse)
        End Function
        
        Public Overloads Sub ListAccountPostingsAsync(ByVal listAccountPostingsRequest As ListAccountPostingsRequest)
            Me.ListAccountPostingsAsync(listAccountPostingsRequest, Nothing)
        End Sub
        
        Public Overloads Sub ListAccountPostingsAsync(ByVal listAccountPostingsRequest As ListAccountPostingsRequest, ByVal userState As Object)
            If (Me.ListAccountPostingsOperationCompleted Is Nothing) Then
                ' The same caching pattern as the other operations, keyed only on whether this
                ' operation's field is still Nothing.
                Me.ListAccountPostingsOperationCompleted = AddressOf Me.OnListAccountPostingsOperationCompleted
            End If
            Me.InvokeAsync("ListAccountPostings", New Object() {listAccountPostingsRequest}, Me.ListAccountPostingsOperationCompleted, userState)
        End Sub
        
        Private Sub OnListAccountPostingsOperationCompleted(ByVal arg As Object)
            If (Not (Me.ListAccountPostingsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The handler receives the results array, error, cancel flag and user state
                ' exactly as the base class reported them.
                RaiseEvent ListAccountPostingsCompleted(Me, New ListAccountPostingsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Separate SOAPAction from ListAccountPostings, even though the request and response types
        ''' are parallel. Each is routed by its own action URI.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/ListAccountPostingsById", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ListAccountPostingsById(ByVal listAccountPostingsByIdRequest As ListAccountPostingsByIdRequest) As ListAccountPostingsByIdResponse
            ' The operation name string here must match this method's name, or Invoke cannot find
            ' the ById metadata.
            Dim results() As Object = Me.Invoke("ListAccountPostingsById", New Object() {listAccountPostingsByIdRequest})
            Return CType(results(0),ListAccountPostingsByIdResponse)
        End Function
        
        Public Function BeginListAccountPostingsById(ByVal listAccountPostingsByIdRequest As ListAccountPostingsByIdRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ListAccountPostingsById", New Object() {listAccountPostingsByIdRequest}, callback, asyncState)
        End Function
        
        Public Function EndListAccountPostingsById(ByVal asyncResult As System.IAsyncResult) As ListAccountPostingsByIdResponse
            ' Like the other End methods, this must be called once per Begin call to collect the
            ' outcome.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),ListAccountPostingsByIdResponse)
        End Function
        
        Public Overloads Sub ListAccountPostingsByIdAsync(ByVal listAccountPostingsByIdRequest As ListAccountPostingsByIdRequest)
            Me.ListAccountPostingsByIdAsync(listAccountPostingsByIdRequest, Nothing)
        End Sub
        
        Public Overloads Sub ListAccountPostingsByIdAsync(ByVal listAccountPostingsByIdRequest As ListAccountPostingsByIdRequest, ByVal userState As Object)
            If (Me.ListAccountPostingsByIdOperationCompleted Is Nothing) Then
                ' Lazily binds OnListAccountPostingsByIdOperationCompleted. Nothing else in this
                ' class assigns the field.
                Me.ListAccountPostingsByIdOperationCompleted = AddressOf Me.OnListAccountPostingsByIdOperationCompleted
            End If
            Me.InvokeAsync("ListAccountPostingsById", New Object() {listAccountPostingsByIdRequest}, Me.ListAccountPostingsByIdOperationCompleted, userState)
        End Sub
        
        Private Sub OnListAccountPostingsByIdOperationCompleted(ByVal arg As Object)
            If (Not (Me.ListAccountPostingsByIdCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised on the context captured at call time, not on the thread that read the
                ' HTTP reply.
                RaiseEvent ListAccountPostingsByIdCompleted(Me, New ListAccountPostingsByIdCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Contract for the update operation, with its own SOAPAction and a wrapped parameter named
        ''' updateOrdersNoReceiptRequest.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/UpdateOrdersNoReceipt", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateOrdersNoReceipt(ByVal updateOrdersNoReceiptRequest As UpdateOrdersNoReceiptRequest) As UpdateOrdersNoReceiptResponse
            ' Any fault from the service turns into an exception here, so a caller's error
            ' handling has to wrap this call.
            Dim results() As Object = Me.Invoke("UpdateOrdersNoReceipt", New Object() {updateOrdersNoReceiptRequest})
            Return CType(results(0),UpdateOrdersNoReceiptResponse)
        End Function
        
        Public Function BeginUpdateOrdersNoReceipt(ByVal updateOrdersNoReceiptRequest As UpdateOrdersNoReceiptRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateOrdersNoReceipt", New Object() {updateOrdersNoReceiptRequest}, callback, asyncState)
        End Function
        
        Public Function EndUpdateOrdersNoReceipt(ByVal asyncResult As System.IAsyncResult) As UpdateOrdersNoReceiptResponse
            ' The result is element 0, which is the operation's only return value.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),UpdateOrdersNoReceiptResponse)
        End Function
        
        Public Overloads Sub UpdateOrdersNoReceiptAsync(ByVal updateOrdersNoReceiptRequest As UpdateOrdersNoReceiptRequest)
            Me.UpdateOrdersNoReceiptAsync(updateOrdersNoReceiptRequest, Nothing)
        End Sub
        
        Public Overloads Sub UpdateOrdersNoReceiptAsync(ByVal updateOrdersNoReceiptRequest As UpdateOrdersNoReceiptRequest, ByVal userState As Object)
            If (Me.UpdateOrdersNoReceiptOperationCompleted Is Nothing) Then
                ' The delegate is reused across calls, so the outcome of each call is told apart
                ' only by the userState passed in.
                Me.UpdateOrdersNoReceiptOperationCompleted = AddressOf Me.OnUpdateOrdersNoReceiptOperationCompleted
            End If
            Me.InvokeAsync("UpdateOrdersNoReceipt", New Object() {updateOrdersNoReceiptRequest}, Me.UpdateOrdersNoReceiptOperationCompleted, userState)
        End Sub
        
        Private Sub OnUpdateOrdersNoReceiptOperationCompleted(ByVal arg As Object)
            ' Calls made while no handler was attached still run, but their replies are not
            ' reported.
            If (Not (Me.UpdateOrdersNoReceiptCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UpdateOrdersNoReceiptCompleted(Me, New UpdateOrdersNoReceiptCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Order detail lookup, with the same header, binding style and namespace as every other
        ''' operation in the class.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/GetOrderDetails", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetOrderDetails(ByVal getOrderDetailsRequest As GetOrderDetailsRequest) As GetOrderDetailsResponse
            ' Deserialization follows the response type's XML mapping, and the XmlInclude on the
            ' class lets derived response types be recognised.
            Dim results() As Object = Me.Invoke("GetOrderDetails", New Object() {getOrderDetailsRequest})
            Return CType(results(0),GetOrderDetailsResponse)
        End Function
        
        Public Function BeginGetOrderDetails(ByVal getOrderDetailsRequest As GetOrderDetailsRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Returns as soon as the request is queued. The callback, if one is given, runs when
            ' the reply is in.
            Return Me.BeginInvoke("GetOrderDetails", New Object() {getOrderDetailsRequest}, callback, asyncState)
        End Function
        
        Public Function EndGetOrderDetails(ByVal asyncResult As System.IAsyncResult) As GetOrderDetailsResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),GetOrderDetailsResponse)
        End Function
        
        Public Overloads Sub GetOrderDetailsAsync(ByVal getOrderDetailsRequest As GetOrderDetailsRequest)
            Me.GetOrderDetailsAsync(getOrderDetailsRequest, Nothing)
        End Sub
        
        Public Overloads Sub GetOrderDetailsAsync(ByVal getOrderDetailsRequest As GetOrderDetailsRequest, ByVal userState As Object)
            If (Me.GetOrderDetailsOperationCompleted Is Nothing) Then
                ' The field stays Nothing until the first GetOrderDetailsAsync call on this
                ' instance.
                Me.GetOrderDetailsOperationCompleted = AddressOf Me.OnGetOrderDetailsOperationCompleted
            End If
            Me.InvokeAsync("GetOrderDetails", New Object() {getOrderDetailsRequest}, Me.GetOrderDetailsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetOrderDetailsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetOrderDetailsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the completion data into GetOrderDetailsCompletedEventArgs for typed
                ' access in handlers.
                RaiseEvent GetOrderDetailsCompleted(Me, New GetOrderDetailsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Contract for suspending trading. It is routed by its own SOAPAction, and its body is the
        ''' single wrapped request element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/SuspendFromTrading", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SuspendFromTrading(ByVal suspendFromTradingRequest As SuspendFromTradingRequest) As SuspendFromTradingResponse
            ' A blocking call, so the caller does not continue until the service has replied or
            ' the call has failed.
            Dim results() As Object = Me.Invoke("SuspendFromTrading", New Object() {suspendFromTradingRequest})
            Return CType(results(0),SuspendFromTradingResponse)
        End Function
        
        Public Function BeginSuspendFromTrading(ByVal suspendFromTradingRequest As SuspendFromTradingRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SuspendFromTrading", New Object() {suspendFromTradingRequest}, callback, asyncState)
        End Function
        
        Public Function EndSuspendFromTrading(ByVal asyncResult As System.IAsyncResult) As SuspendFromTradingResponse
            ' Completes the asynchronous form, and any fault is thrown here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),SuspendFromTradingResponse)
        End Function
        
        Public Overloads Sub SuspendFromTradingAsync(ByVal suspendFromTradingRequest As SuspendFromTradingRequest)
            Me.SuspendFromTradingAsync(suspendFromTradingRequest, Nothing)
        End Sub
        
        Public Overloads Sub SuspendFromTradingAsync(ByVal suspendFromTradingRequest As SuspendFromTradingRequest, ByVal userState As Object)
            If (Me.SuspendFromTradingOperationCompleted Is Nothing) Then
                ' Built on demand so that clients which never use the event form never allocate
                ' this delegate.
                Me.SuspendFromTradingOperationCompleted = AddressOf Me.OnSuspendFromTradingOperationCompleted
            End If
            Me.InvokeAsync("SuspendFromTrading", New Object() {suspendFromTradingRequest}, Me.SuspendFromTradingOperationCompleted, userState)
        End Sub
        
        Private Sub OnSuspendFromTradingOperationCompleted(ByVal arg As Object)
            If (Not (Me.SuspendFromTradingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers see the same error and cancel state that EndSuspendFromTrading would
                ' have thrown or reported.
                RaiseEvent SuspendFromTradingCompleted(Me, New SuspendFromTradingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Counterpart contract to SuspendFromTrading, with a separate action URI and element name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/UnsuspendFromTrading", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UnsuspendFromTrading(ByVal unsuspendFromTradingRequest As UnsuspendFromTradingRequest) As UnsuspendFromTradingResponse
            ' The single-element argument array matches the one wrapped parameter in this method's
            ' signature.
            Dim results() As Object = Me.Invoke("UnsuspendFromTrading", New Object() {unsuspendFromTradingRequest})
            Return CType(results(0),UnsuspendFromTradingResponse)
        End Function
        
        Public Function BeginUnsuspendFromTrading(ByVal unsuspendFromTradingRequest As UnsuspendFromTradingRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UnsuspendFromTrading", New Object() {unsuspendFromTradingRequest}, callback, asyncState)
        End Function
        
        Public Function EndUnsuspendFromTrading(ByVal asyncResult As System.IAsyncResult) As UnsuspendFromTradingResponse
            ' Waits for completion if needed, then returns the typed response or rethrows the
            ' call's failure.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),UnsuspendFromTradingResponse)
        End Function
        
        Public Overloads Sub UnsuspendFromTradingAsync(ByVal unsuspendFromTradingRequest As UnsuspendFromTradingRequest)
            Me.UnsuspendFromTradingAsync(unsuspendFromTradingRequest, Nothing)
        End Sub
        
        Public Overloads Sub UnsuspendFromTradingAsync(ByVal unsuspendFromTradingRequest As UnsuspendFromTradingRequest, ByVal userState As Object)
            If (Me.UnsuspendFromTradingOperationCompleted Is Nothing) Then
                ' The cached delegate ties completions of this operation to
                ' OnUnsuspendFromTradingOperationCompleted.
                Me.UnsuspendFromTradingOperationCompleted = AddressOf Me.OnUnsuspendFromTradingOperationCompleted
            End If
            Me.InvokeAsync("UnsuspendFromTrading", New Object() {unsuspendFromTradingRequest}, Me.UnsuspendFromTradingOperationCompleted, userState)
        End Sub
        
        Private Sub OnUnsuspendFromTradingOperationCompleted(ByVal arg As Object)
            If (Not (Me.UnsuspendFromTradingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Nothing is raised for calls whose completion arrived while no handler was
                ' attached.
                RaiseEvent UnsuspendFromTradingCompleted(Me, New UnsuspendFromTradingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Contract for suspending listed orders. The parameter name suspendOrdersRequest is the
        ''' element name sent.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/SuspendOrders", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SuspendOrders(ByVal suspendOrdersRequest As SuspendOrdersRequest) As SuspendOrdersResponse
            ' Invoke uses the metadata of this method, including the header attribute, to build
            ' the envelope.
            Dim results() As Object = Me.Invoke("SuspendOrders", New Object() {suspendOrdersRequest})
            Return CType(results(0),SuspendOrdersResponse)
        End Function
        
        Public Function BeginSuspendOrders(ByVal suspendOrdersRequest As SuspendOrdersRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SuspendOrders", New Object() {suspendOrdersRequest}, callback, asyncState)
        End Function
        
        Public Function EndSuspendOrders(ByVal asyncResult As System.IAsyncResult) As SuspendOrdersResponse
            ' The result array layout is the one Invoke would have returned, with the response at
            ' index 0.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),SuspendOrdersResponse)
        End Function
        
        Public Overloads Sub SuspendOrdersAsync(ByVal suspendOrdersRequest As SuspendOrdersRequest)
            Me.SuspendOrdersAsync(suspendOrdersRequest, Nothing)
        End Sub
        
        Public Overloads Sub SuspendOrdersAsync(ByVal suspendOrdersRequest As SuspendOrdersRequest, ByVal userState As Object)
            If (Me.SuspendOrdersOperationCompleted Is Nothing) Then
                ' Same lazy initialisation as the other operations. The field belongs to
                ' SuspendOrders only.
                Me.SuspendOrdersOperationCompleted = AddressOf Me.OnSuspendOrdersOperationCompleted
            End If
            Me.InvokeAsync("SuspendOrders", New Object() {suspendOrdersRequest}, Me.SuspendOrdersOperationCompleted, userState)
        End Sub
        
        Private Sub OnSuspendOrdersOperationCompleted(ByVal arg As Object)
            If (Not (Me.SuspendOrdersCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes the user state from the SuspendOrdersAsync call so handlers can match the
                ' reply to its request.
                RaiseEvent SuspendOrdersCompleted(Me, New SuspendOrdersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The parameter is named suspendAllOrdersOnMarket1, presumably because VB names are
        ''' case-insensitive and the plain name would clash with the method. The XmlElement
        ''' attribute restores the element name the wrapped message needs, so the attribute has to
        ''' stay whatever the parameter is called.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/SuspendAllOrdersOnMarket", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SuspendAllOrdersOnMarket(<System.Xml.Serialization.XmlElementAttribute("suspendAllOrdersOnMarket")> ByVal suspendAllOrdersOnMarket1 As SuspendAllOrdersOnMarketRequest) As SuspendAllOrdersOnMarketResponse
            ' Serialization takes the element name from the XmlElement attribute above rather than
            ' from the parameter name.
            Dim results() As Object = Me.Invoke("SuspendAllOrdersOnMarket", New Object() {suspendAllOrdersOnMarket1})
            Return CType(results(0),SuspendAllOrdersOnMarketResponse)
        End Function
        
        Public Function BeginSuspendAllOrdersOnMarket(ByVal suspendAllOrdersOnMarket1 As SuspendAllOrdersOnMarketRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The Begin form has no XmlElement attribute, but it still sends the same element name
            ' because it uses the synchronous method's metadata.
            Return Me.BeginInvoke("SuspendAllOrdersOnMarket", New Object() {suspendAllOrdersOnMarket1}, callback, asyncState)
        End Function
        
        Public Function EndSuspendAllOrdersOnMarket(ByVal asyncResult As System.IAsyncResult) As SuspendAllOrdersOnMarketResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),SuspendAllOrdersOnMarketResponse)
        End Function
        
        Public Overloads Sub SuspendAllOrdersOnMarketAsync(ByVal suspendAllOrdersOnMarket1 As SuspendAllOrdersOnMarketRequest)
            ' Forwards with a Nothing user state, so this call cannot be singled out by
            ' CancelAsync.
            Me.SuspendAllOrdersOnMarketAsync(suspendAllOrdersOnMarket1, Nothing)
        End Sub
        
        Public Overloads Sub SuspendAllOrdersOnMarketAsync(ByVal suspendAllOrdersOnMarket1 As SuspendAllOrdersOnMarketRequest, ByVal userState As Object)
            If (Me.SuspendAllOrdersOnMarketOperationCompleted Is Nothing) Then
                ' Binds the private completion method the first time an Async call is made.
                Me.SuspendAllOrdersOnMarketOperationCompleted = AddressOf Me.OnSuspendAllOrdersOnMarketOperationCompleted
            End If
            Me.InvokeAsync("SuspendAllOrdersOnMarket", New Object() {suspendAllOrdersOnMarket1}, Me.SuspendAllOrdersOnMarketOperationCompleted, userState)
        End Sub
        
        Private Sub OnSuspendAllOrdersOnMarketOperationCompleted(ByVal arg As Object)
            If (Not (Me.SuspendAllOrdersOnMarketCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the market-wide suspend completion with the raw outcome of the call.
                RaiseEvent SuspendAllOrdersOnMarketCompleted(Me, New SuspendAllOrdersOnMarketCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Reverses SuspendOrders under its own SOAPAction. The wrapped parameter is
        ''' unsuspendOrdersRequest.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/UnsuspendOrders", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UnsuspendOrders(ByVal unsuspendOrdersRequest As UnsuspendOrdersRequest) As UnsuspendOrdersResponse
            ' Blocks until the reply or a failure arrives, and a SOAP fault surfaces as an
            ' exception.
            Dim results() As Object = Me.Invoke("UnsuspendOrders", New Object() {unsuspendOrdersRequest})
            Return CType(results(0),UnsuspendOrdersResponse)
        End Function
        
        Public Function BeginUnsuspendOrders(ByVal unsuspendOrdersRequest As UnsuspendOrdersRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UnsuspendOrders", New Object() {unsuspendOrdersRequest}, callback, asyncState)
        End Function
        
        Public Function EndUnsuspendOrders(ByVal asyncResult As System.IAsyncResult) As UnsuspendOrdersResponse
            ' Collects the outcome of a call started with BeginUnsuspendOrders on this instance.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),UnsuspendOrdersResponse)
        End Function
        
        Public Overloads Sub UnsuspendOrdersAsync(ByVal unsuspendOrdersRequest As UnsuspendOrdersRequest)
            Me.UnsuspendOrdersAsync(unsuspendOrdersRequest, Nothing)
        End Sub
        
        Public Overloads Sub UnsuspendOrdersAsync(ByVal unsuspendOrdersRequest As UnsuspendOrdersRequest, ByVal userState As Object)
            If (Me.UnsuspendOrdersOperationCompleted Is Nothing) Then
                ' Caches the callback for UnsuspendOrdersAsync, and the field is never cleared.
                Me.UnsuspendOrdersOperationCompleted = AddressOf Me.OnUnsuspendOrdersOperationCompleted
            End If
            Me.InvokeAsync("UnsuspendOrders", New Object() {unsuspendOrdersRequest}, Me.UnsuspendOrdersOperationCompleted, userState)
        End Sub
        
        Private Sub OnUnsuspendOrdersOperationCompleted(ByVal arg As Object)
            If (Not (Me.UnsuspendOrdersCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Only this callback raises UnsuspendOrdersCompleted, and it does so on the
                ' captured context.
                RaiseEvent UnsuspendOrdersCompleted(Me, New UnsuspendOrdersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Contract for suspending every order, with its own action URI and the shared header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/SuspendAllOrders", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SuspendAllOrders(ByVal suspendAllOrdersRequest As SuspendAllOrdersRequest) As SuspendAllOrdersResponse
            ' A blocking round trip. The response object is the only value returned.
            Dim results() As Object = Me.Invoke("SuspendAllOrders", New Object() {suspendAllOrdersRequest})
            Return CType(results(0),SuspendAllOrdersResponse)
        End Function
        
        Public Function BeginSuspendAllOrders(ByVal suspendAllOrdersRequest As SuspendAllOrdersRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SuspendAllOrders", New Object() {suspendAllOrdersRequest}, callback, asyncState)
        End Function
        
        Public Function EndSuspendAllOrders(ByVal asyncResult As System.IAsyncResult) As SuspendAllOrdersResponse
            ' Any error from the finished asynchronous call is rethrown here instead of being
            ' returned.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),SuspendAllOrdersResponse)
        End Function
        
        Public Overloads Sub SuspendAllOrdersAsync(ByVal suspendAllOrdersRequest As SuspendAllOrdersRequest)
            Me.SuspendAllOrdersAsync(suspendAllOrdersRequest, Nothing)
        End Sub
        
        Public Overloads Sub SuspendAllOrdersAsync(ByVal suspendAllOrdersRequest As SuspendAllOrdersRequest, ByVal userState As Object)
            If (Me.SuspendAllOrdersOperationCompleted Is Nothing) Then
                ' Lazily assigns the delegate. Later calls skip this branch.
                Me.SuspendAllOrdersOperationCompleted = AddressOf Me.OnSuspendAllOrdersOperationCompleted
            End If
            Me.InvokeAsync("SuspendAllOrders", New Object() {suspendAllOrdersRequest}, Me.SuspendAllOrdersOperationCompleted, userState)
        End Sub
        
        Private Sub OnSuspendAllOrdersOperationCompleted(ByVal arg As Object)
            If (Not (Me.SuspendAllOrdersCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Hands the completion data to SuspendAllOrdersCompleted handlers without looking
                ' at it first.
                RaiseEvent SuspendAllOrdersCompleted(Me, New SuspendAllOrdersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Read-only lookup contract that still carries the header, like every operation in this
        ''' class.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/ListBlacklistInformation", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ListBlacklistInformation(ByVal listBlacklistInformationRequest As ListBlacklistInformationRequest) As ListBlacklistInformationResponse
            ' The wrapped request element is named listBlacklistInformationRequest after the
            ' parameter.
            Dim results() As Object = Me.Invoke("ListBlacklistInformation", New Object() {listBlacklistInformationRequest})
            Return CType(results(0),ListBlacklistInformationResponse)
        End Function
        
        Public Function BeginListBlacklistInformation(ByVal listBlacklistInformationRequest As ListBlacklistInformationRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ListBlacklistInformation", New Object() {listBlacklistInformationRequest}, callback, asyncState)
        End Function
        
        Public Function EndListBlacklistInformation(ByVal asyncResult As System.IAsyncResult) As ListBlacklistInformationResponse
            ' Pairs with BeginListBlacklistInformation, and the cast assumes the matching response
            ' type.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),ListBlacklistInformationResponse)
        End Function
        
        Public Overloads Sub ListBlacklistInformationAsync(ByVal listBlacklistInformationRequest As ListBlacklistInformationRequest)
            Me.ListBlacklistInformationAsync(listBlacklistInformationRequest, Nothing)
        End Sub
        
        Public Overloads Sub ListBlacklistInformationAsync(ByVal listBlacklistInformationRequest As ListBlacklistInformationRequest, ByVal userState As Object)
            If (Me.ListBlacklistInformationOperationCompleted Is Nothing) Then
                ' First use creates the callback, and every later Async call reuses it.
                Me.ListBlacklistInformationOperationCompleted = AddressOf Me.OnListBlacklistInformationOperationCompleted
            End If
            Me.InvokeAsync("ListBlacklistInformation", New Object() {listBlacklistInformationRequest}, Me.ListBlacklistInformationOperationCompleted, userState)
        End Sub
        
        Private Sub OnListBlacklistInformationOperationCompleted(ByVal arg As Object)
            If (Not (Me.ListBlacklistInformationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' No event is raised when no handler is attached, so replies to unobserved calls
                ' are lost.
                RaiseEvent ListBlacklistInformationCompleted(Me, New ListBlacklistInformationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Heartbeat registration contract. The request type carries the registration settings, and
        ''' this class only transports them.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/RegisterHeartbeat", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RegisterHeartbeat(ByVal registerHeartbeatRequest As RegisterHeartbeatRequest) As RegisterHeartbeatResponse
            ' Blocks until the service confirms or rejects the registration, and a rejection sent
            ' as a SOAP fault is thrown.
            Dim results() As Object = Me.Invoke("RegisterHeartbeat", New Object() {registerHeartbeatRequest})
            Return CType(results(0),RegisterHeartbeatResponse)
        End Function
        
        Public Function BeginRegisterHeartbeat(ByVal registerHeartbeatRequest As RegisterHeartbeatRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("RegisterHeartbeat", New Object() {registerHeartbeatRequest}, callback, asyncState)
        End Function
        
        Public Function EndRegisterHeartbeat(ByVal asyncResult As System.IAsyncResult) As RegisterHeartbeatResponse
            ' Completes an asynchronous registration and rethrows any failure.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),RegisterHeartbeatResponse)
        End Function
        
        Public Overloads Sub RegisterHeartbeatAsync(ByVal registerHeartbeatRequest As RegisterHeartbeatRequest)
            Me.RegisterHeartbeatAsync(registerHeartbeatRequest, Nothing)
        End Sub
        
        Public Overloads Sub RegisterHeartbeatAsync(ByVal registerHeartbeatRequest As RegisterHeartbeatRequest, ByVal userState As Object)
            If (Me.RegisterHeartbeatOperationCompleted Is Nothing) Then
                ' The delegate for RegisterHeartbeatAsync completions is built once per instance.
                Me.RegisterHeartbeatOperationCompleted = AddressOf Me.OnRegisterHeartbeatOperationCompleted
            End If
            Me.InvokeAsync("RegisterHeartbeat", New Object() {registerHeartbeatRequest}, Me.RegisterHeartbeatOperationCompleted, userState)
        End Sub
        
        Private Sub OnRegisterHeartbeatOperationCompleted(ByVal arg As Object)
            If (Not (Me.RegisterHeartbeatCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Reports registration outcomes, including errors, through
                ' RegisterHeartbeatCompleted.
                RaiseEvent RegisterHeartbeatCompleted(Me, New RegisterHeartbeatCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Separate SOAPAction from RegisterHeartbeat, with its own request type for changing an
        ''' existing registration.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/ChangeHeartbeatRegistration", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ChangeHeartbeatRegistration(ByVal changeHeartbeatRegistrationRequest As ChangeHeartbeatRegistrationRequest) As ChangeHeartbeatRegistrationResponse
            ' The argument array carries the one wrapped request element the contract defines.
            Dim results() As Object = Me.Invoke("ChangeHeartbeatRegistration", New Object() {changeHeartbeatRegistrationRequest})
            Return CType(results(0),ChangeHeartbeatRegistrationResponse)
        End Function
        
        Public Function BeginChangeHeartbeatRegistration(ByVal changeHeartbeatRegistrationRequest As ChangeHeartbeatRegistrationRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ChangeHeartbeatRegistration", New Object() {changeHeartbeatRegistrationRequest}, callback, asyncState)
        End Function
        
        Public Function EndChangeHeartbeatRegistration(ByVal asyncResult As System.IAsyncResult) As ChangeHeartbeatRegistrationResponse
            ' Returns the typed response or rethrows whatever ended the asynchronous call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),ChangeHeartbeatRegistrationResponse)
        End Function
        
        Public Overloads Sub ChangeHeartbeatRegistrationAsync(ByVal changeHeartbeatRegistrationRequest As ChangeHeartbeatRegistrationRequest)
            Me.ChangeHeartbeatRegistrationAsync(changeHeartbeatRegistrationRequest, Nothing)
        End Sub
        
        Public Overloads Sub ChangeHeartbeatRegistrationAsync(ByVal changeHeartbeatRegistrationRequest As ChangeHeartbeatRegistrationRequest, ByVal userState As Object)
            If (Me.ChangeHeartbeatRegistrationOperationCompleted Is Nothing) Then
                ' Lazily binds the completion method for ChangeHeartbeatRegistrationAsync.
                Me.ChangeHeartbeatRegistrationOperationCompleted = AddressOf Me.OnChangeHeartbeatRegistrationOperationCompleted
            End If
            Me.InvokeAsync("ChangeHeartbeatRegistration", New Object() {changeHeartbeatRegistrationRequest}, Me.ChangeHeartbeatRegistrationOperationCompleted, userState)
        End Sub
        
        Private Sub OnChangeHeartbeatRegistrationOperationCompleted(ByVal arg As Object)
            If (Not (Me.ChangeHeartbeatRegistrationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised with the raw completion data on the context captured at call time.
                RaiseEvent ChangeHeartbeatRegistrationCompleted(Me, New ChangeHeartbeatRegistrationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Contract for ending a heartbeat registration, under its own action URI.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/DeregisterHeartbeat", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeregisterHeartbeat(ByVal deregisterHeartbeatRequest As DeregisterHeartbeatRequest) As DeregisterHeartbeatResponse
            ' Blocks the caller for the full round trip, as every synchronous form here does.
            Dim results() As Object = Me.Invoke("DeregisterHeartbeat", New Object() {deregisterHeartbeatRequest})
            Return CType(results(0),DeregisterHeartbeatResponse)
        End Function
        
        Public Function BeginDeregisterHeartbeat(ByVal deregisterHeartbeatRequest As DeregisterHeartbeatRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DeregisterHeartbeat", New Object() {deregisterHeartbeatRequest}, callback, asyncState)
        End Function
        
        Public Function EndDeregisterHeartbeat(ByVal asyncResult As System.IAsyncResult) As DeregisterHeartbeatResponse
            ' Must be called with the IAsyncResult returned by BeginDeregisterHeartbeat to obtain
            ' the response.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),DeregisterHeartbeatResponse)
        End Function
        
        Public Overloads Sub DeregisterHeartbeatAsync(ByVal deregisterHeartbeatRequest As DeregisterHeartbeatRequest)
            Me.DeregisterHeartbeatAsync(deregisterHeartbeatRequest, Nothing)
        End Sub
        
        Public Overloads Sub DeregisterHeartbeatAsync(ByVal deregisterHeartbeatRequest As DeregisterHeartbeatRequest, ByVal userState As Object)
            If (Me.DeregisterHeartbeatOperationCompleted Is Nothing) Then
                ' Creates the callback on first use, and the field keeps it for later calls.
                Me.DeregisterHeartbeatOperationCompleted = AddressOf Me.OnDeregisterHeartbeatOperationCompleted
            End If
            Me.InvokeAsync("DeregisterHeartbeat", New Object() {deregisterHeartbeatRequest}, Me.DeregisterHeartbeatOperationCompleted, userState)
        End Sub
        
        Private Sub OnDeregisterHeartbeatOperationCompleted(ByVal arg As Object)
            If (Not (Me.DeregisterHeartbeatCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers must check the error value to know whether deregistration actually
                ' reached the service.
                RaiseEvent DeregisterHeartbeatCompleted(Me, New DeregisterHeartbeatCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Pulse contract. It is light in shape but still carries the full header, like every other
        ''' operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/Pulse", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Pulse(ByVal pulseRequest As PulseRequest) As PulseResponse
            ' A synchronous Pulse blocks the calling thread, so callers that send it repeatedly
            ' from a UI thread would stall between replies.
            Dim results() As Object = Me.Invoke("Pulse", New Object() {pulseRequest})
            Return CType(results(0),PulseResponse)
        End Function
        
        Public Function BeginPulse(ByVal pulseRequest As PulseRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The Begin form lets repeated pulses be sent without waiting for each reply on the
            ' caller's thread.
            Return Me.BeginInvoke("Pulse", New Object() {pulseRequest}, callback, asyncState)
        End Function
        
        Public Function EndPulse(ByVal asyncResult As System.IAsyncResult) As PulseResponse
            ' Collects the reply of one pulse and rethrows its failure, if any.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),PulseResponse)
        End Function
        
        Public Overloads Sub PulseAsync(ByVal pulseRequest As PulseRequest)
            Me.PulseAsync(pulseRequest, Nothing)
        End Sub
        
        Public Overloads Sub PulseAsync(ByVal pulseRequest As PulseRequest, ByVal userState As Object)
            If (Me.PulseOperationCompleted Is Nothing) Then
                ' Cached like every other completion callback, so frequent PulseAsync calls do not
                ' allocate a new delegate each time.
                Me.PulseOperationCompleted = AddressOf Me.OnPulseOperationCompleted
            End If
            Me.InvokeAsync("Pulse", New Object() {pulseRequest}, Me.PulseOperationCompleted, userState)
        End Sub
        
        Private Sub OnPulseOperationCompleted(ByVal arg As Object)
            If (Not (Me.PulseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised for each completed PulseAsync call, with its user state, so handlers can
                ' tell which pulse replied.
                RaiseEvent PulseCompleted(Me, New PulseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base method and simply forwards to it. A pending Async call started with an
        ''' equal userState is the one affected, so calls started with Nothing cannot be targeted.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Null and empty inputs return False before parsing, because the constructor's first
            ' Url assignment tests a base address that is not set yet.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' The Uri constructor throws for a relative or malformed string, and that exception
            ' propagates out of the Url setter before the address changes.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Port and host must both match, and the host test is a plain string comparison, so no
            ' name resolution takes place.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
