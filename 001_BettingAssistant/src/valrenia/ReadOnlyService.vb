' Wraps a remote SOAP service in a client class that offers twelve operations, each in three call
' styles: a blocking method returning the typed response, a Begin/End pair for callback-based
' asynchrony, and an ...Async method that reports through a ...Completed event. Every style goes
' through the inherited Invoke, BeginInvoke or InvokeAsync. These serialize the single request
' object into a wrapped, literal SOAP body and attach the current ExternalApiHeaderValue as a SOAP
' header. The endpoint is read from an application setting. The shadowed Url and
' UseDefaultCredentials properties share one flag, so credentials granted automatically for a
' local endpoint are dropped when the URL moves elsewhere.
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
    ''' Binds the class to the service's SOAP binding name and namespace. The two XmlInclude entries
    ''' register BaseResponse and the Order array with the XML serializer, so instances of those
    ''' types can be written and read where a less specific declared type appears. Inheriting
    ''' SoapHttpClientProtocol supplies the HTTP transport, envelope building and the three invoke
    ''' styles used throughout.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ReadOnlyService", [Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BaseResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Order()))>  _
    Public Class ReadOnlyService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Backing store for the SOAP header. Every operation's SoapHeader attribute names the
        ''' ExternalApiHeaderValue property, so the object held here when a call is made is what
        ''' gets serialized into that request's header.
        ''' </summary>
        Private externalApiHeaderValueField As ExternalApiHeader
        
        ''' <summary>
        ''' One cached completion callback per operation. Each is filled lazily by the matching
        ''' ...Async method on its first run and reused afterwards. InvokeAsync calls it when the
        ''' request finishes, and it converts the raw outcome into the typed Completed event.
        ''' </summary>
        Private ListSelectionsChangedSinceOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ListTopLevelEventsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetEventSubTreeWithSelectionsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetEventSubTreeNoSelectionsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetMarketInformationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ListMarketWithdrawalHistoryOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetPricesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetOddsLadderOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCurrentSelectionSequenceNumberOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ListSelectionTradesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSPEnabledMarketsInformationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ListTaggedValuesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether UseDefaultCredentials was chosen by the caller rather than by the
        ''' constructor's local-endpoint rule. Only while this is False can the Url setter switch
        ''' default credentials off when the endpoint moves from local to non-local.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Reads the endpoint from application settings. When that endpoint is local as
        ''' IsLocalFileSystemWebService defines it, it turns on the process's default credentials
        ''' and marks that choice as automatic rather than explicit.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Assigns through the shadowed Url setter rather than the base property. The base URL
            ' has not been given a local value yet, so the setter's credential check cannot fire
            ' and the value is simply stored.
            Me.Url = My.MySettings.Default.Betting_Assistant_Valrenia_valrenia_ReadOnlyService
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Goes through the shadowed setter, which as a side effect also sets the explicit
                ' flag to True.
                Me.UseDefaultCredentials = true
                ' Must come after the previous line: it undoes the flag the setter just raised, so
                ' the credential choice counts as automatic and a later move to a remote URL can
                ' revoke it. Swapping the two lines would leave default credentials switched on
                ' after such a move.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local starting endpoint leaves default credentials at the base class's
                ' value and marks them explicit, so later Url changes never alter them.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' The property name is referenced by string in every operation's SoapHeader attribute.
        ''' Renaming it without updating those attributes breaks header handling for all twelve
        ''' operations.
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
        ''' Hides the base Url so that changing the endpoint can also revoke automatically granted
        ''' credentials. Because it shadows rather than overrides, code holding this object through
        ''' a SoapHttpClientProtocol reference reaches the base property and skips this check.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the current endpoint is local, credentials were
                ' set automatically, and the new endpoint is not local. Example: constructed
                ' against localhost on port 8080 and then pointed at a remote host, default
                ' credentials turn off. Had the caller assigned UseDefaultCredentials itself, they
                ' would stay as set.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the explicit flag stays False;
                    ' assigning through Me here would record the change as the caller's own
                    ' choice.
                    MyBase.UseDefaultCredentials = false
                End If
                ' Stored only after the check, because the check needs the old endpoint still held
                ' in MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment through this property counts as an explicit choice, even one that repeats
        ''' the current value. After that, the Url setter no longer changes default credentials.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Set after the base assignment; the constructor relies on being able to clear it
                ' again right after its own automatic assignment.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' One Completed event per operation, raised only on the ...Async path; the blocking
        ''' methods and the Begin/End pairs never raise them.
        ''' </summary>
        Public Event ListSelectionsChangedSinceCompleted As ListSelectionsChangedSinceCompletedEventHandler
        
        Public Event ListTopLevelEventsCompleted As ListTopLevelEventsCompletedEventHandler
        
        Public Event GetEventSubTreeWithSelectionsCompleted As GetEventSubTreeWithSelectionsCompletedEventHandler
        
        Public Event GetEventSubTreeNoSelectionsCompleted As GetEventSubTreeNoSelectionsCompletedEventHandler
        
        Public Event GetMarketInformationCompleted As GetMarketInformationCompletedEventHandler
        
        Public Event ListMarketWithdrawalHistoryCompleted As ListMarketWithdrawalHistoryCompletedEventHandler
        
        Public Event GetPricesCompleted As GetPricesCompletedEventHandler
        
        Public Event GetOddsLadderCompleted As GetOddsLadderCompletedEventHandler
        
        Public Event GetCurrentSelectionSequenceNumberCompleted As GetCurrentSelectionSequenceNumberCompletedEventHandler
        
        Public Event ListSelectionTradesCompleted As ListSelectionTradesCompletedEventHandler
        
        Public Event GetSPEnabledMarketsInformationCompleted As GetSPEnabledMarketsInformationCompletedEventHandler
        
        Public Event ListTaggedValuesCompleted As ListTaggedValuesCompletedEventHandler
        
        ''' <summary>
        ''' Blocking call. The attributes give the SOAPAction, wrap the request in an element named
        ''' after the operation in the service namespace, serialize it as literal XML, and attach
        ''' the ExternalApiHeaderValue header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/ListSelectionsChangedSince", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ListSelectionsChangedSince(ByVal listSelectionsChangedSinceRequest As ListSelectionsChangedSinceRequest) As ListSelectionsChangedSinceResponse
            ' Invoke blocks the calling thread until the response arrives; a SOAP fault or
            ' transport failure surfaces as an exception rather than a response object. The
            ' one-element array matches the single request parameter.
            Dim results() As Object = Me.Invoke("ListSelectionsChangedSince", New Object() {listSelectionsChangedSinceRequest})
            ' Element 0 holds the deserialized return value. The cast throws InvalidCastException
            ' if it is some other type, and yields Nothing if the value itself is Nothing.
            Return CType(results(0),ListSelectionsChangedSinceResponse)
        End Function
        
        ''' <summary>
        ''' Starts the same request without blocking. The callback runs when it finishes, and
        ''' asyncState is carried on the returned IAsyncResult.
        ''' </summary>
        Public Function BeginListSelectionsChangedSince(ByVal listSelectionsChangedSinceRequest As ListSelectionsChangedSinceRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ListSelectionsChangedSince", New Object() {listSelectionsChangedSinceRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must receive the IAsyncResult returned by BeginListSelectionsChangedSince. EndInvoke
        ''' waits if the call is still running and rethrows any failure the call produced.
        ''' </summary>
        Public Function EndListSelectionsChangedSince(ByVal asyncResult As System.IAsyncResult) As ListSelectionsChangedSinceResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),ListSelectionsChangedSinceResponse)
        End Function
        
        ''' <summary>
        ''' Convenience overload that passes Nothing as the user state, so the completion carries no
        ''' caller token to tell this call apart from others.
        ''' </summary>
        Public Overloads Sub ListSelectionsChangedSinceAsync(ByVal listSelectionsChangedSinceRequest As ListSelectionsChangedSinceRequest)
            Me.ListSelectionsChangedSinceAsync(listSelectionsChangedSinceRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based variant: it returns at once and later raises
        ''' ListSelectionsChangedSinceCompleted through the cached callback. userState travels with
        ''' the call and identifies it both in the event arguments and for CancelAsync.
        ''' </summary>
        Public Overloads Sub ListSelectionsChangedSinceAsync(ByVal listSelectionsChangedSinceRequest As ListSelectionsChangedSinceRequest, ByVal userState As Object)
            ' Creates the delegate only on first use; later calls reuse the same instance.
            If (Me.ListSelectionsChangedSinceOperationCompleted Is Nothing) Then
                Me.ListSelectionsChangedSinceOperationCompleted = AddressOf Me.OnListSelectionsChangedSinceOperationCompleted
            End If
            ' InvokeAsync captures the current synchronization context, so in a UI application the
            ' completion callback runs back on the thread that started the call.
            Me.InvokeAsync("ListSelectionsChangedSince", New Object() {listSelectionsChangedSinceRequest}, Me.ListSelectionsChangedSinceOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion callback. arg is the InvokeCompletedEventArgs supplied by the base class,
        ''' carrying the results array, any error, the cancelled flag and the user state.
        ''' </summary>
        Private Sub OnListSelectionsChangedSinceOperationCompleted(ByVal arg As Object)
            ' ListSelectionsChangedSinceCompletedEvent is the hidden delegate field Visual Basic
            ' creates for the event. When no handler is attached, the outcome is dropped without
            ' building event arguments, so a failed call with no handler leaves no visible trace.
            If (Not (Me.ListSelectionsChangedSinceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Errors are not thrown here; they arrive in the Error value of the event
                ' arguments, so handlers need to check Error and Cancelled before using the
                ' results.
                RaiseEvent ListSelectionsChangedSinceCompleted(Me, New ListSelectionsChangedSinceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same blocking pattern under the ListTopLevelEvents action; the request object is
        ''' serialized as the only child of the wrapper element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/ListTopLevelEvents", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ListTopLevelEvents(ByVal listTopLevelEventsRequest As ListTopLevelEventsRequest) As ListTopLevelEventsResponse
            ' The method name passed to Invoke must match this function's name, because the base
            ' class looks up the operation's SOAP metadata by that string.
            Dim results() As Object = Me.Invoke("ListTopLevelEvents", New Object() {listTopLevelEventsRequest})
            Return CType(results(0),ListTopLevelEventsResponse)
        End Function
        
        ''' <summary>
        ''' As with every Begin method, the string here has to stay identical to the synchronous
        ''' method's name for the same metadata lookup.
        ''' </summary>
        Public Function BeginListTopLevelEvents(ByVal listTopLevelEventsRequest As ListTopLevelEventsRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ListTopLevelEvents", New Object() {listTopLevelEventsRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Blocks until the operation completes if called before the callback has fired.
        ''' </summary>
        Public Function EndListTopLevelEvents(ByVal asyncResult As System.IAsyncResult) As ListTopLevelEventsResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),ListTopLevelEventsResponse)
        End Function
        
        Public Overloads Sub ListTopLevelEventsAsync(ByVal listTopLevelEventsRequest As ListTopLevelEventsRequest)
            Me.ListTopLevelEventsAsync(listTopLevelEventsRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Uses the base class's pending-operation tracking shared by every ...Async method, so one
        ''' CancelAsync call can target any of them by user state.
        ''' </summary>
        Public Overloads Sub ListTopLevelEventsAsync(ByVal listTopLevelEventsRequest As ListTopLevelEventsRequest, ByVal userState As Object)
            If (Me.ListTopLevelEventsOperationCompleted Is Nothing) Then
                Me.ListTopLevelEventsOperationCompleted = AddressOf Me.OnListTopLevelEventsOperationCompleted
            End If
            Me.InvokeAsync("ListTopLevelEvents", New Object() {listTopLevelEventsRequest}, Me.ListTopLevelEventsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs on the captured context like the other completion callbacks, and packs the same
        ''' four values into the ListTopLevelEvents argument type.
        ''' </summary>
        Private Sub OnListTopLevelEventsOperationCompleted(ByVal arg As Object)
            If (Not (Me.ListTopLevelEventsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ListTopLevelEventsCompleted(Me, New ListTopLevelEventsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking call under the GetEventSubTreeWithSelections action. Apart from names and types
        ''' it matches the other operations, so any change to the calling pattern has to be repeated
        ''' in all twelve.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/GetEventSubTreeWithSelections", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetEventSubTreeWithSelections(ByVal getEventSubTreeWithSelectionsRequest As GetEventSubTreeWithSelectionsRequest) As GetEventSubTreeWithSelectionsResponse
            ' Parameters are packed by position: the array order must match the method's parameter
            ' list, which here is a single request.
            Dim results() As Object = Me.Invoke("GetEventSubTreeWithSelections", New Object() {getEventSubTreeWithSelectionsRequest})
            Return CType(results(0),GetEventSubTreeWithSelectionsResponse)
        End Function
        
        ''' <summary>
        ''' Begin half of the callback style; the returned IAsyncResult is the only link to
        ''' EndGetEventSubTreeWithSelections.
        ''' </summary>
        Public Function BeginGetEventSubTreeWithSelections(ByVal getEventSubTreeWithSelectionsRequest As GetEventSubTreeWithSelectionsRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetEventSubTreeWithSelections", New Object() {getEventSubTreeWithSelectionsRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Rethrows here any exception the asynchronous request raised, so the try block belongs
        ''' around this call rather than around the Begin call.
        ''' </summary>
        Public Function EndGetEventSubTreeWithSelections(ByVal asyncResult As System.IAsyncResult) As GetEventSubTreeWithSelectionsResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),GetEventSubTreeWithSelectionsResponse)
        End Function
        
        Public Overloads Sub GetEventSubTreeWithSelectionsAsync(ByVal getEventSubTreeWithSelectionsRequest As GetEventSubTreeWithSelectionsRequest)
            Me.GetEventSubTreeWithSelectionsAsync(getEventSubTreeWithSelectionsRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Calls that are outstanding at the same time need distinct userState values if the event
        ''' handler or CancelAsync is to tell them apart.
        ''' </summary>
        Public Overloads Sub GetEventSubTreeWithSelectionsAsync(ByVal getEventSubTreeWithSelectionsRequest As GetEventSubTreeWithSelectionsRequest, ByVal userState As Object)
            If (Me.GetEventSubTreeWithSelectionsOperationCompleted Is Nothing) Then
                Me.GetEventSubTreeWithSelectionsOperationCompleted = AddressOf Me.OnGetEventSubTreeWithSelectionsOperationCompleted
            End If
            Me.InvokeAsync("GetEventSubTreeWithSelections", New Object() {getEventSubTreeWithSelectionsRequest}, Me.GetEventSubTreeWithSelectionsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Checks for subscribers before unpacking, so a completion nobody listens to costs only
        ''' the null test.
        ''' </summary>
        Private Sub OnGetEventSubTreeWithSelectionsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetEventSubTreeWithSelectionsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetEventSubTreeWithSelectionsCompleted(Me, New GetEventSubTreeWithSelectionsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking call under the GetEventSubTreeNoSelections action. It uses whatever header, URL
        ''' and credentials are set on this instance at call time, like every other operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/GetEventSubTreeNoSelections", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetEventSubTreeNoSelections(ByVal getEventSubTreeNoSelectionsRequest As GetEventSubTreeNoSelectionsRequest) As GetEventSubTreeNoSelectionsResponse
            ' The request is sent exactly as given; no validation happens on this side before
            ' serialization.
            Dim results() As Object = Me.Invoke("GetEventSubTreeNoSelections", New Object() {getEventSubTreeNoSelectionsRequest})
            Return CType(results(0),GetEventSubTreeNoSelectionsResponse)
        End Function
        
        ''' <summary>
        ''' Asynchronous start for GetEventSubTreeNoSelections; asyncState is returned untouched on
        ''' the IAsyncResult for the callback's use.
        ''' </summary>
        Public Function BeginGetEventSubTreeNoSelections(ByVal getEventSubTreeNoSelectionsRequest As GetEventSubTreeNoSelectionsRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetEventSubTreeNoSelections", New Object() {getEventSubTreeNoSelectionsRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The cast mirrors the blocking method, so both styles yield the same response type from
        ''' element 0.
        ''' </summary>
        Public Function EndGetEventSubTreeNoSelections(ByVal asyncResult As System.IAsyncResult) As GetEventSubTreeNoSelectionsResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),GetEventSubTreeNoSelectionsResponse)
        End Function
        
        Public Overloads Sub GetEventSubTreeNoSelectionsAsync(ByVal getEventSubTreeNoSelectionsRequest As GetEventSubTreeNoSelectionsRequest)
            Me.GetEventSubTreeNoSelectionsAsync(getEventSubTreeNoSelectionsRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' The cached delegate field is read and written without locking. Because every path
        ''' assigns the same method, two racing first calls at most create the delegate twice.
        ''' </summary>
        Public Overloads Sub GetEventSubTreeNoSelectionsAsync(ByVal getEventSubTreeNoSelectionsRequest As GetEventSubTreeNoSelectionsRequest, ByVal userState As Object)
            If (Me.GetEventSubTreeNoSelectionsOperationCompleted Is Nothing) Then
                Me.GetEventSubTreeNoSelectionsOperationCompleted = AddressOf Me.OnGetEventSubTreeNoSelectionsOperationCompleted
            End If
            Me.InvokeAsync("GetEventSubTreeNoSelections", New Object() {getEventSubTreeNoSelectionsRequest}, Me.GetEventSubTreeNoSelectionsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises GetEventSubTreeNoSelectionsCompleted with this instance as sender, so one handler
        ''' can serve several client instances.
        ''' </summary>
        Private Sub OnGetEventSubTreeNoSelectionsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetEventSubTreeNoSelectionsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetEventSubTreeNoSelectionsCompleted(Me, New GetEventSubTreeNoSelectionsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking call under the GetMarketInformation action; the response is deserialized from
        ''' the wrapped response element in the service namespace.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/GetMarketInformation", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMarketInformation(ByVal getMarketInformationRequest As GetMarketInformationRequest) As GetMarketInformationResponse
            ' Runs on the calling thread; on a UI thread the window stops responding until the
            ' service replies or the request times out.
            Dim results() As Object = Me.Invoke("GetMarketInformation", New Object() {getMarketInformationRequest})
            Return CType(results(0),GetMarketInformationResponse)
        End Function
        
        ''' <summary>
        ''' Callback-based start for GetMarketInformation; the callback runs on a worker thread
        ''' rather than the captured context used by the ...Async path.
        ''' </summary>
        Public Function BeginGetMarketInformation(ByVal getMarketInformationRequest As GetMarketInformationRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetMarketInformation", New Object() {getMarketInformationRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Pairs only with an IAsyncResult from BeginGetMarketInformation, because the response
        ''' cast assumes that operation's return type.
        ''' </summary>
        Public Function EndGetMarketInformation(ByVal asyncResult As System.IAsyncResult) As GetMarketInformationResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),GetMarketInformationResponse)
        End Function
        
        Public Overloads Sub GetMarketInformationAsync(ByVal getMarketInformationRequest As GetMarketInformationRequest)
            Me.GetMarketInformationAsync(getMarketInformationRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based start for GetMarketInformation, reusing the cached callback after the first
        ''' call.
        ''' </summary>
        Public Overloads Sub GetMarketInformationAsync(ByVal getMarketInformationRequest As GetMarketInformationRequest, ByVal userState As Object)
            If (Me.GetMarketInformationOperationCompleted Is Nothing) Then
                Me.GetMarketInformationOperationCompleted = AddressOf Me.OnGetMarketInformationOperationCompleted
            End If
            Me.InvokeAsync("GetMarketInformation", New Object() {getMarketInformationRequest}, Me.GetMarketInformationOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the base arguments unchanged; the Results array still holds the response at
        ''' index 0.
        ''' </summary>
        Private Sub OnGetMarketInformationOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetMarketInformationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetMarketInformationCompleted(Me, New GetMarketInformationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking call under the ListMarketWithdrawalHistory action with the shared header and
        ''' binding.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/ListMarketWithdrawalHistory", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ListMarketWithdrawalHistory(ByVal listMarketWithdrawalHistoryRequest As ListMarketWithdrawalHistoryRequest) As ListMarketWithdrawalHistoryResponse
            ' Any exception from transport, fault or deserialization propagates to the caller
            ' unchanged.
            Dim results() As Object = Me.Invoke("ListMarketWithdrawalHistory", New Object() {listMarketWithdrawalHistoryRequest})
            Return CType(results(0),ListMarketWithdrawalHistoryResponse)
        End Function
        
        ''' <summary>
        ''' Starts ListMarketWithdrawalHistory asynchronously; the matching End method must be
        ''' called to obtain the response or its exception.
        ''' </summary>
        Public Function BeginListMarketWithdrawalHistory(ByVal listMarketWithdrawalHistoryRequest As ListMarketWithdrawalHistoryRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ListMarketWithdrawalHistory", New Object() {listMarketWithdrawalHistoryRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Casts element 0 just as the blocking variant does.
        ''' </summary>
        Public Function EndListMarketWithdrawalHistory(ByVal asyncResult As System.IAsyncResult) As ListMarketWithdrawalHistoryResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),ListMarketWithdrawalHistoryResponse)
        End Function
        
        Public Overloads Sub ListMarketWithdrawalHistoryAsync(ByVal listMarketWithdrawalHistoryRequest As ListMarketWithdrawalHistoryRequest)
            Me.ListMarketWithdrawalHistoryAsync(listMarketWithdrawalHistoryRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based start for ListMarketWithdrawalHistory; completion arrives through
        ''' ListMarketWithdrawalHistoryCompleted.
        ''' </summary>
        Public Overloads Sub ListMarketWithdrawalHistoryAsync(ByVal listMarketWithdrawalHistoryRequest As ListMarketWithdrawalHistoryRequest, ByVal userState As Object)
            If (Me.ListMarketWithdrawalHistoryOperationCompleted Is Nothing) Then
                Me.ListMarketWithdrawalHistoryOperationCompleted = AddressOf Me.OnListMarketWithdrawalHistoryOperationCompleted
            End If
            Me.InvokeAsync("ListMarketWithdrawalHistory", New Object() {listMarketWithdrawalHistoryRequest}, Me.ListMarketWithdrawalHistoryOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Does nothing when ListMarketWithdrawalHistoryCompleted has no handlers.
        ''' </summary>
        Private Sub OnListMarketWithdrawalHistoryOperationCompleted(ByVal arg As Object)
            If (Not (Me.ListMarketWithdrawalHistoryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ListMarketWithdrawalHistoryCompleted(Me, New ListMarketWithdrawalHistoryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking call under the GetPrices action, with the same header and binding as the rest.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/GetPrices", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetPrices(ByVal getPricesRequest As GetPricesRequest) As GetPricesResponse
            ' The Timeout and Proxy settings inherited from the base class apply to this call as
            ' to every other.
            Dim results() As Object = Me.Invoke("GetPrices", New Object() {getPricesRequest})
            Return CType(results(0),GetPricesResponse)
        End Function
        
        ''' <summary>
        ''' Asynchronous start for GetPrices; returns at once with the IAsyncResult for
        ''' EndGetPrices.
        ''' </summary>
        Public Function BeginGetPrices(ByVal getPricesRequest As GetPricesRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetPrices", New Object() {getPricesRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Waits for and unwraps the GetPrices response, rethrowing any failure.
        ''' </summary>
        Public Function EndGetPrices(ByVal asyncResult As System.IAsyncResult) As GetPricesResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),GetPricesResponse)
        End Function
        
        Public Overloads Sub GetPricesAsync(ByVal getPricesRequest As GetPricesRequest)
            Me.GetPricesAsync(getPricesRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based start for GetPrices; results are delivered through GetPricesCompleted on the
        ''' captured context.
        ''' </summary>
        Public Overloads Sub GetPricesAsync(ByVal getPricesRequest As GetPricesRequest, ByVal userState As Object)
            If (Me.GetPricesOperationCompleted Is Nothing) Then
                Me.GetPricesOperationCompleted = AddressOf Me.OnGetPricesOperationCompleted
            End If
            Me.InvokeAsync("GetPrices", New Object() {getPricesRequest}, Me.GetPricesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Converts the base completion into GetPricesCompletedEventArgs only when a handler
        ''' exists.
        ''' </summary>
        Private Sub OnGetPricesOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetPricesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetPricesCompleted(Me, New GetPricesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking call under the GetOddsLadder action with the shared header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/GetOddsLadder", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetOddsLadder(ByVal getOddsLadderRequest As GetOddsLadderRequest) As GetOddsLadderResponse
            ' Same single-parameter packing as every operation here.
            Dim results() As Object = Me.Invoke("GetOddsLadder", New Object() {getOddsLadderRequest})
            Return CType(results(0),GetOddsLadderResponse)
        End Function
        
        ''' <summary>
        ''' Begin half of the GetOddsLadder pair.
        ''' </summary>
        Public Function BeginGetOddsLadder(ByVal getOddsLadderRequest As GetOddsLadderRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetOddsLadder", New Object() {getOddsLadderRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' End half; needs the IAsyncResult from BeginGetOddsLadder.
        ''' </summary>
        Public Function EndGetOddsLadder(ByVal asyncResult As System.IAsyncResult) As GetOddsLadderResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),GetOddsLadderResponse)
        End Function
        
        Public Overloads Sub GetOddsLadderAsync(ByVal getOddsLadderRequest As GetOddsLadderRequest)
            Me.GetOddsLadderAsync(getOddsLadderRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based start for GetOddsLadder, using the lazily cached completion delegate.
        ''' </summary>
        Public Overloads Sub GetOddsLadderAsync(ByVal getOddsLadderRequest As GetOddsLadderRequest, ByVal userState As Object)
            If (Me.GetOddsLadderOperationCompleted Is Nothing) Then
                Me.GetOddsLadderOperationCompleted = AddressOf Me.OnGetOddsLadderOperationCompleted
            End If
            Me.InvokeAsync("GetOddsLadder", New Object() {getOddsLadderRequest}, Me.GetOddsLadderOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Unpacks the base completion for GetOddsLadderCompleted handlers.
        ''' </summary>
        Private Sub OnGetOddsLadderOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetOddsLadderCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetOddsLadderCompleted(Me, New GetOddsLadderCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking call under the GetCurrentSelectionSequenceNumber action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/GetCurrentSelectionSequenceNumber", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCurrentSelectionSequenceNumber(ByVal getCurrentSelectionSequenceNumberRequest As GetCurrentSelectionSequenceNumberRequest) As GetCurrentSelectionSequenceNumberResponse
            ' Invoke's string must equal this method's name for the metadata lookup.
            Dim results() As Object = Me.Invoke("GetCurrentSelectionSequenceNumber", New Object() {getCurrentSelectionSequenceNumberRequest})
            Return CType(results(0),GetCurrentSelectionSequenceNumberResponse)
        End Function
        
        ''' <summary>
        ''' Asynchronous start for GetCurrentSelectionSequenceNumber.
        ''' </summary>
        Public Function BeginGetCurrentSelectionSequenceNumber(ByVal getCurrentSelectionSequenceNumberRequest As GetCurrentSelectionSequenceNumberRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetCurrentSelectionSequenceNumber", New Object() {getCurrentSelectionSequenceNumberRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the typed response or rethrows the call's failure.
        ''' </summary>
        Public Function EndGetCurrentSelectionSequenceNumber(ByVal asyncResult As System.IAsyncResult) As GetCurrentSelectionSequenceNumberResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),GetCurrentSelectionSequenceNumberResponse)
        End Function
        
        Public Overloads Sub GetCurrentSelectionSequenceNumberAsync(ByVal getCurrentSelectionSequenceNumberRequest As GetCurrentSelectionSequenceNumberRequest)
            Me.GetCurrentSelectionSequenceNumberAsync(getCurrentSelectionSequenceNumberRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based start; userState identifies this call in
        ''' GetCurrentSelectionSequenceNumberCompleted.
        ''' </summary>
        Public Overloads Sub GetCurrentSelectionSequenceNumberAsync(ByVal getCurrentSelectionSequenceNumberRequest As GetCurrentSelectionSequenceNumberRequest, ByVal userState As Object)
            If (Me.GetCurrentSelectionSequenceNumberOperationCompleted Is Nothing) Then
                Me.GetCurrentSelectionSequenceNumberOperationCompleted = AddressOf Me.OnGetCurrentSelectionSequenceNumberOperationCompleted
            End If
            Me.InvokeAsync("GetCurrentSelectionSequenceNumber", New Object() {getCurrentSelectionSequenceNumberRequest}, Me.GetCurrentSelectionSequenceNumberOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises GetCurrentSelectionSequenceNumberCompleted only when someone is subscribed.
        ''' </summary>
        Private Sub OnGetCurrentSelectionSequenceNumberOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCurrentSelectionSequenceNumberCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetCurrentSelectionSequenceNumberCompleted(Me, New GetCurrentSelectionSequenceNumberCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking call under the ListSelectionTrades action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/ListSelectionTrades", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ListSelectionTrades(ByVal listSelectionTradesRequest As ListSelectionTradesRequest) As ListSelectionTradesResponse
            ' Blocks until the response is deserialized or an exception is raised.
            Dim results() As Object = Me.Invoke("ListSelectionTrades", New Object() {listSelectionTradesRequest})
            Return CType(results(0),ListSelectionTradesResponse)
        End Function
        
        ''' <summary>
        ''' Asynchronous start for ListSelectionTrades.
        ''' </summary>
        Public Function BeginListSelectionTrades(ByVal listSelectionTradesRequest As ListSelectionTradesRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ListSelectionTrades", New Object() {listSelectionTradesRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes the ListSelectionTrades call started by the Begin method.
        ''' </summary>
        Public Function EndListSelectionTrades(ByVal asyncResult As System.IAsyncResult) As ListSelectionTradesResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),ListSelectionTradesResponse)
        End Function
        
        Public Overloads Sub ListSelectionTradesAsync(ByVal listSelectionTradesRequest As ListSelectionTradesRequest)
            Me.ListSelectionTradesAsync(listSelectionTradesRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based start for ListSelectionTrades, reusing the cached callback.
        ''' </summary>
        Public Overloads Sub ListSelectionTradesAsync(ByVal listSelectionTradesRequest As ListSelectionTradesRequest, ByVal userState As Object)
            If (Me.ListSelectionTradesOperationCompleted Is Nothing) Then
                Me.ListSelectionTradesOperationCompleted = AddressOf Me.OnListSelectionTradesOperationCompleted
            End If
            Me.InvokeAsync("ListSelectionTrades", New Object() {listSelectionTradesRequest}, Me.ListSelectionTradesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Unpacks the base completion into ListSelectionTradesCompletedEventArgs.
        ''' </summary>
        Private Sub OnListSelectionTradesOperationCompleted(ByVal arg As Object)
            If (Not (Me.ListSelectionTradesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ListSelectionTradesCompleted(Me, New ListSelectionTradesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking call under the GetSPEnabledMarketsInformation action. The parameter shares its
        ''' name with its type; in the As clause the name resolves as the type, and in the body it
        ''' refers to the parameter.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/GetSPEnabledMarketsInformation", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSPEnabledMarketsInformation(ByVal GetSPEnabledMarketsInformationRequest As GetSPEnabledMarketsInformationRequest) As GetSPEnabledMarketsInformationResponse
            ' Same single-element packing and name lookup as the other operations.
            Dim results() As Object = Me.Invoke("GetSPEnabledMarketsInformation", New Object() {GetSPEnabledMarketsInformationRequest})
            Return CType(results(0),GetSPEnabledMarketsInformationResponse)
        End Function
        
        ''' <summary>
        ''' Asynchronous start for GetSPEnabledMarketsInformation, carrying the same name-as-type
        ''' parameter.
        ''' </summary>
        Public Function BeginGetSPEnabledMarketsInformation(ByVal GetSPEnabledMarketsInformationRequest As GetSPEnabledMarketsInformationRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSPEnabledMarketsInformation", New Object() {GetSPEnabledMarketsInformationRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes the call and casts element 0 to the response type.
        ''' </summary>
        Public Function EndGetSPEnabledMarketsInformation(ByVal asyncResult As System.IAsyncResult) As GetSPEnabledMarketsInformationResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),GetSPEnabledMarketsInformationResponse)
        End Function
        
        Public Overloads Sub GetSPEnabledMarketsInformationAsync(ByVal GetSPEnabledMarketsInformationRequest As GetSPEnabledMarketsInformationRequest)
            Me.GetSPEnabledMarketsInformationAsync(GetSPEnabledMarketsInformationRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based start for GetSPEnabledMarketsInformation.
        ''' </summary>
        Public Overloads Sub GetSPEnabledMarketsInformationAsync(ByVal GetSPEnabledMarketsInformationRequest As GetSPEnabledMarketsInformationRequest, ByVal userState As Object)
            If (Me.GetSPEnabledMarketsInformationOperationCompleted Is Nothing) Then
                Me.GetSPEnabledMarketsInformationOperationCompleted = AddressOf Me.OnGetSPEnabledMarketsInformationOperationCompleted
            End If
            Me.InvokeAsync("GetSPEnabledMarketsInformation", New Object() {GetSPEnabledMarketsInformationRequest}, Me.GetSPEnabledMarketsInformationOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises GetSPEnabledMarketsInformationCompleted when handlers exist.
        ''' </summary>
        Private Sub OnGetSPEnabledMarketsInformationOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetSPEnabledMarketsInformationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetSPEnabledMarketsInformationCompleted(Me, New GetSPEnabledMarketsInformationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking call under the ListTaggedValues action, the last of the twelve operations.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/ListTaggedValues", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ListTaggedValues(ByVal listTaggedValuesRequest As ListTaggedValuesRequest) As ListTaggedValuesResponse
            ' Uses the same header, URL and credentials as every other call on this instance.
            Dim results() As Object = Me.Invoke("ListTaggedValues", New Object() {listTaggedValuesRequest})
            Return CType(results(0),ListTaggedValuesResponse)
        End Function
        
        ''' <summary>
        ''' Asynchronous start for ListTaggedValues.
        ''' </summary>
        Public Function BeginListTaggedValues(ByVal listTaggedValuesRequest As ListTaggedValuesRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ListTaggedValues", New Object() {listTaggedValuesRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes the ListTaggedValues call and rethrows any failure.
        ''' </summary>
        Public Function EndListTaggedValues(ByVal asyncResult As System.IAsyncResult) As ListTaggedValuesResponse
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),ListTaggedValuesResponse)
        End Function
        
        Public Overloads Sub ListTaggedValuesAsync(ByVal listTaggedValuesRequest As ListTaggedValuesRequest)
            Me.ListTaggedValuesAsync(listTaggedValuesRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based start for ListTaggedValues, reusing the cached callback.
        ''' </summary>
        Public Overloads Sub ListTaggedValuesAsync(ByVal listTaggedValuesRequest As ListTaggedValuesRequest, ByVal userState As Object)
            If (Me.ListTaggedValuesOperationCompleted Is Nothing) Then
                Me.ListTaggedValuesOperationCompleted = AddressOf Me.OnListTaggedValuesOperationCompleted
            End If
            Me.InvokeAsync("ListTaggedValues", New Object() {listTaggedValuesRequest}, Me.ListTaggedValuesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Unpacks the base completion for ListTaggedValuesCompleted handlers.
        ''' </summary>
        Private Sub OnListTaggedValuesOperationCompleted(ByVal arg As Object)
            If (Not (Me.ListTaggedValuesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ListTaggedValuesCompleted(Me, New ListTaggedValuesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Hides the base CancelAsync only to forward to it. The base class cancels the pending
        ''' ...Async operation that was started with the same userState; blocking calls and
        ''' Begin/End calls are outside its tracking.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether a URL counts as local: the host must be localhost in any letter case and
        ''' the port must be 1024 or above. Example: localhost on port 8080 gives True. Localhost on
        ''' the default port 80 gives False, and so does any other host name, including a numeric
        ''' loopback address.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing or String.Empty returns False before parsing, which keeps the Url setter
            ' usable while the current base URL has no value.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' The Uri constructor throws UriFormatException for a relative or malformed string,
            ' and that exception escapes to whichever constructor or Url setter asked.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' When the URL names no port, Uri reports the scheme's default (80 for http, 443 for
            ' https). Both are below 1024, so a plain localhost URL is treated as non-local.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
