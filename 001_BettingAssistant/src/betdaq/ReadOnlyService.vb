Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace betdaq
    
    ''' <summary>
    ''' Client proxy for the read-only exchange service. Each operation comes in three forms: a
    ''' blocking call, a Begin/End pair, and an event-based Async overload. The XmlInclude
    ''' attributes let the serializer recognise BaseResponse-derived types and Order arrays where
    ''' the declared type is more general.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ReadOnlyService", [Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BaseResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Order()))>  _
    Public Class ReadOnlyService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Backing field for the SOAP header that goes with every operation. It is read when each
        ''' call is serialized, so it must be set before a call starts. Changing it while calls are
        ''' pending affects only the calls that serialize afterwards.
        ''' </summary>
        Private externalApiHeaderValueField As ExternalApiHeader
        
        ''' <summary>
        ''' Completion delegates, one per operation, created on the first Async call and reused
        ''' after that. Until then they stay Nothing.
        ''' </summary>
        Private ListSelectionsChangedSinceOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Holds the callback that ListTopLevelEventsAsync hands to InvokeAsync. Once set, it
        ''' always points at OnListTopLevelEventsOperationCompleted on this same instance.
        ''' </summary>
        Private ListTopLevelEventsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion callback for GetEventSubTreeWithSelectionsAsync. Only that method
        ''' assigns it, so a proxy used only through blocking or Begin/End calls keeps it Nothing.
        ''' </summary>
        Private GetEventSubTreeWithSelectionsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for GetEventSubTreeNoSelectionsAsync. It is kept apart from the with-selections
        ''' field, so each of the two sub-tree operations raises only its own Completed event.
        ''' </summary>
        Private GetEventSubTreeNoSelectionsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for GetMarketInformationAsync. With one delegate per operation, repeated Async
        ''' calls reuse the same instance instead of building a new delegate each time.
        ''' </summary>
        Private GetMarketInformationOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for ListMarketWithdrawalHistoryAsync, bound to
        ''' OnListMarketWithdrawalHistoryOperationCompleted the first time that method runs.
        ''' </summary>
        Private ListMarketWithdrawalHistoryOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for GetPricesAsync. Each field in this group serves exactly one operation. Two
        ''' operations sharing one field would raise the wrong Completed event with a response of
        ''' the wrong type.
        ''' </summary>
        Private GetPricesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for GetOddsLadderAsync, assigned in that method when it is still Nothing.
        ''' </summary>
        Private GetOddsLadderOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for GetCurrentSelectionSequenceNumberAsync, assigned in that method when it is
        ''' still Nothing.
        ''' </summary>
        Private GetCurrentSelectionSequenceNumberOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for ListSelectionTradesAsync, assigned in that method when it is still Nothing.
        ''' </summary>
        Private ListSelectionTradesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for GetSPEnabledMarketsInformationAsync, assigned in that method when it is
        ''' still Nothing.
        ''' </summary>
        Private GetSPEnabledMarketsInformationOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for ListTaggedValuesAsync, the last of the per-operation delegates. A new
        ''' operation added to this class needs its own field here, plus its own event and
        ''' completion handler.
        ''' </summary>
        Private ListTaggedValuesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once credentials must no longer follow the URL automatically. The Url setter only
        ''' reverts UseDefaultCredentials to false while this is False.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' When the constructor starts, the base Url has not been set by this class, so the
        ''' setter's first check sees no address and the configured value is stored without being
        ''' parsed. The later IsLocalFileSystemWebService call does parse it. A relative or
        ''' malformed configured address therefore throws from the constructor, and no proxy is
        ''' created. Example: a configured localhost address on port 8080 gives True, so credentials
        ''' go on and the flag ends False. A localhost address with no port gets port 80, gives
        ''' False, and sets the flag True.
        ''' </summary>
        Public Sub New()
            ' The base constructor runs first, so the inherited Url and credential properties
            ' exist before this constructor assigns them.
            MyBase.New
            ' Assigning through the shadowed Url property runs the credential check in its setter.
            ' The address itself comes from the application settings.
            Me.Url = My.MySettings.Default.Betting_Assistant_betdaq_ReadOnlyService
            ' A configured address on localhost with port 1024 or above turns on default Windows
            ' credentials. Any other address leaves the base-class setting unchanged.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Going through the shadowed property sets the explicit flag to True as a side
                ' effect. The next line therefore has to come after this one.
                Me.UseDefaultCredentials = true
                ' Clears the flag set by the line above, so this default still counts as
                ' automatic. A later Url change to a non-local address can then turn the
                ' credentials off again. If these two lines were swapped, the flag would stay True
                ' and the credentials would stick.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local starting address, later Url changes never touch
                ' UseDefaultCredentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' The SoapHeader attributes on each operation refer to this property by its name as a
        ''' string. Renaming it stops the header from being attached to requests.
        ''' </summary>
        Public Property ExternalApiHeaderValue() As ExternalApiHeader
            Get
                ' Starts as Nothing. Nothing in this class assigns it, so the caller must set it
                ' before the first request.
                Return Me.externalApiHeaderValueField
            End Get
            Set
                ' No checks are made. Whatever is stored here goes with every call that serializes
                ' after the assignment.
                Me.externalApiHeaderValueField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base Url so that moving away from a local address can also drop the default
        ''' credentials that came with it.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                ' Reads straight from the base. Because Url is shadowed and not overridden, code
                ' that holds the proxy through a SoapHttpClientProtocol reference uses the base
                ' setter and skips the credential check below.
                Return MyBase.Url
            End Get
            Set
                ' Example: the old address is localhost on port 8080, the flag is False, and the
                ' new value names another host. All three tests are True, so credentials are
                ' dropped. AndAlso stops at the first False test, so the new value is parsed only
                ' when the first two tests pass. Only in that case does a malformed value throw
                ' here, before the base Url changes.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes to the base property directly, so the explicit flag stays False. A
                    ' later move back to a local address does not turn credentials on again here.
                    MyBase.UseDefaultCredentials = false
                End If
                ' This assignment must come after the test, because the test reads the old address
                ' through MyBase.Url. If this line moved up, the test would compare the new
                ' address with itself.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property so that any assignment by the caller marks the credential
        ''' choice as explicit.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                ' Returns the base value unchanged. Only the setter adds behaviour, and it runs
                ' only when the proxy is reached through this class's type.
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' The base value is written before the flag is set, so a reader of the flag
                ' already sees the new credential setting in place.
                MyBase.UseDefaultCredentials = value
                ' After this, Url changes no longer adjust credentials, whatever value was
                ' assigned.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised only for calls started with ListSelectionsChangedSinceAsync. Blocking and
        ''' Begin/End calls of the same operation never raise it.
        ''' </summary>
        Public Event ListSelectionsChangedSinceCompleted As ListSelectionsChangedSinceCompletedEventHandler
        
        ''' <summary>
        ''' Raised from OnListTopLevelEventsOperationCompleted once for each ListTopLevelEventsAsync
        ''' call, including calls that failed or were cancelled.
        ''' </summary>
        Public Event ListTopLevelEventsCompleted As ListTopLevelEventsCompletedEventHandler
        
        ''' <summary>
        ''' Raised only through the GetEventSubTreeWithSelectionsAsync path. Handlers must check the
        ''' args for an error before reading a result.
        ''' </summary>
        Public Event GetEventSubTreeWithSelectionsCompleted As GetEventSubTreeWithSelectionsCompletedEventHandler
        
        ''' <summary>
        ''' Raised once for each finished GetEventSubTreeNoSelectionsAsync call, and only when at
        ''' least one handler is attached at that moment.
        ''' </summary>
        Public Event GetEventSubTreeNoSelectionsCompleted As GetEventSubTreeNoSelectionsCompletedEventHandler
        
        ''' <summary>
        ''' Raised for GetMarketInformationAsync completions. Begin/End callers get their outcome
        ''' from EndGetMarketInformation instead.
        ''' </summary>
        Public Event GetMarketInformationCompleted As GetMarketInformationCompletedEventHandler
        
        ''' <summary>
        ''' Raised for ListMarketWithdrawalHistoryAsync completions, with the caller's userState
        ''' passed back in the args.
        ''' </summary>
        Public Event ListMarketWithdrawalHistoryCompleted As ListMarketWithdrawalHistoryCompletedEventHandler
        
        ''' <summary>
        ''' Raised for GetPricesAsync completions. A handler attached after the call finished does
        ''' not see that call's result.
        ''' </summary>
        Public Event GetPricesCompleted As GetPricesCompletedEventHandler
        
        ''' <summary>
        ''' Raised for GetOddsLadderAsync completions, through OnGetOddsLadderOperationCompleted.
        ''' </summary>
        Public Event GetOddsLadderCompleted As GetOddsLadderCompletedEventHandler
        
        ''' <summary>
        ''' Raised for GetCurrentSelectionSequenceNumberAsync completions, through its own
        ''' completion handler.
        ''' </summary>
        Public Event GetCurrentSelectionSequenceNumberCompleted As GetCurrentSelectionSequenceNumberCompletedEventHandler
        
        ''' <summary>
        ''' Raised for ListSelectionTradesAsync completions, through its own completion handler.
        ''' </summary>
        Public Event ListSelectionTradesCompleted As ListSelectionTradesCompletedEventHandler
        
        ''' <summary>
        ''' Raised for GetSPEnabledMarketsInformationAsync completions, through its own completion
        ''' handler.
        ''' </summary>
        Public Event GetSPEnabledMarketsInformationCompleted As GetSPEnabledMarketsInformationCompletedEventHandler
        
        ''' <summary>
        ''' Raised for ListTaggedValuesAsync completions, through its own completion handler.
        ''' </summary>
        Public Event ListTaggedValuesCompleted As ListTaggedValuesCompletedEventHandler
        
        ''' <summary>
        ''' The string in SoapHeaderAttribute must match the header property's name. The SOAP action
        ''' and namespaces must match what the service expects, or the server rejects or misroutes
        ''' the request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/ListSelectionsChangedSince", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ListSelectionsChangedSince(ByVal listSelectionsChangedSinceRequest As ListSelectionsChangedSinceRequest) As ListSelectionsChangedSinceResponse
            ' Invoke finds the operation by the name of this proxy method. The string must equal
            ' the method's name, so renaming one without the other breaks the call. The request
            ' object is sent as the single wrapped parameter.
            Dim results() As Object = Me.Invoke("ListSelectionsChangedSince", New Object() {listSelectionsChangedSinceRequest})
            ' With the wrapped parameter style and no out parameters, the response body is the
            ' only entry in the results array.
            Return CType(results(0),ListSelectionsChangedSinceResponse)
        End Function
        
        ''' <summary>
        ''' Starts the call without blocking. The caller must pass the returned IAsyncResult to the
        ''' matching End method to get the response, or any fault.
        ''' </summary>
        Public Function BeginListSelectionsChangedSince(ByVal listSelectionsChangedSinceRequest As ListSelectionsChangedSinceRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The request goes into a new one-element array, laid out like the blocking call's.
            ' The asyncState value is not read here. It comes back through the returned
            ' IAsyncResult's AsyncState property.
            Return Me.BeginInvoke("ListSelectionsChangedSince", New Object() {listSelectionsChangedSinceRequest}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Blocks until the call finishes. Server faults and transport errors surface here as
        ''' exceptions, not in the return value.
        ''' </summary>
        Public Function EndListSelectionsChangedSince(ByVal asyncResult As System.IAsyncResult) As ListSelectionsChangedSinceResponse
            ' If End is called before the call finishes, this thread waits. The asyncResult must
            ' be the one returned by BeginListSelectionsChangedSince on this proxy.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' CType on an Object element is a reference conversion. A Nothing element gives
            ' Nothing, while an element of another type throws InvalidCastException.
            Return CType(results(0),ListSelectionsChangedSinceResponse)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState. Such a call can only be cancelled together with other calls
        ''' that also have no state.
        ''' </summary>
        Public Overloads Sub ListSelectionsChangedSinceAsync(ByVal listSelectionsChangedSinceRequest As ListSelectionsChangedSinceRequest)
            ' Sends the call through the two-argument overload, so the delegate caching and the
            ' InvokeAsync call live in one place.
            Me.ListSelectionsChangedSinceAsync(listSelectionsChangedSinceRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Completion comes through the Completed event. When the call starts on the Windows Forms
        ''' UI thread, the event is raised back on that thread. A non-Nothing userState that is
        ''' still in use by a pending call is rejected.
        ''' </summary>
        Public Overloads Sub ListSelectionsChangedSinceAsync(ByVal listSelectionsChangedSinceRequest As ListSelectionsChangedSinceRequest, ByVal userState As Object)
            ' The delegate is created once and then shared by every later call to this operation.
            If (Me.ListSelectionsChangedSinceOperationCompleted Is Nothing) Then
                ' AddressOf binds the handler to Me, so the completion reaches this proxy's own
                ' event and not another instance's.
                Me.ListSelectionsChangedSinceOperationCompleted = AddressOf Me.OnListSelectionsChangedSinceOperationCompleted
            End If
            ' Errors and cancellation do not throw here. They come back in the event arguments.
            Me.InvokeAsync("ListSelectionsChangedSince", New Object() {listSelectionsChangedSinceRequest}, Me.ListSelectionsChangedSinceOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once per finished Async call, whether it succeeded, failed or was cancelled.
        ''' </summary>
        Private Sub OnListSelectionsChangedSinceOperationCompleted(ByVal arg As Object)
            ' With no handler attached, the result and any error are dropped silently. A
            ' subscriber must be attached before starting the call to learn the outcome.
            If (Not (Me.ListSelectionsChangedSinceCompletedEvent) Is Nothing) Then
                ' The library passes InvokeCompletedEventArgs to this callback. Its Results array
                ' holds the response at index 0 when the call succeeded.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The whole Results array is handed over, not just the first element, so the args
                ' class decides how to read the response. Error, Cancelled and UserState are
                ' passed on as received.
                RaiseEvent ListSelectionsChangedSinceCompleted(Me, New ListSelectionsChangedSinceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This operation and the ones after it follow the same rules as
        ''' ListSelectionsChangedSince. The name string in each Invoke, BeginInvoke and InvokeAsync
        ''' must match the proxy method's name, and the header property name in the attribute must
        ''' stay in step.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/ListTopLevelEvents", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ListTopLevelEvents(ByVal listTopLevelEventsRequest As ListTopLevelEventsRequest) As ListTopLevelEventsResponse
            ' Blocks the calling thread until the response arrives or the Timeout inherited from
            ' the base class runs out. On the UI thread, the window stops responding for that
            ' time.
            Dim results() As Object = Me.Invoke("ListTopLevelEvents", New Object() {listTopLevelEventsRequest})
            ' The single element is the deserialized response body. The cast fails only if the
            ' element has another type.
            Return CType(results(0),ListTopLevelEventsResponse)
        End Function
        
        ''' <summary>
        ''' The callback may be Nothing. The caller can then wait on the IAsyncResult or call End
        ''' directly.
        ''' </summary>
        Public Function BeginListTopLevelEvents(ByVal listTopLevelEventsRequest As ListTopLevelEventsRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The operation name here must match the one passed to Invoke and InvokeAsync for this
            ' operation.
            Return Me.BeginInvoke("ListTopLevelEvents", New Object() {listTopLevelEventsRequest}, callback, asyncState)
        End Function
        
        Public Function EndListTopLevelEvents(ByVal asyncResult As System.IAsyncResult) As ListTopLevelEventsResponse
            ' Rethrows on this thread any fault or transport error from the call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Gives Nothing if the response element was empty, and throws if it is of another
            ' type.
            Return CType(results(0),ListTopLevelEventsResponse)
        End Function
        
        Public Overloads Sub ListTopLevelEventsAsync(ByVal listTopLevelEventsRequest As ListTopLevelEventsRequest)
            ' Starts the call with no userState. All calls started this way share that same key
            ' for cancellation.
            Me.ListTopLevelEventsAsync(listTopLevelEventsRequest, Nothing)
        End Sub
        
        Public Overloads Sub ListTopLevelEventsAsync(ByVal listTopLevelEventsRequest As ListTopLevelEventsRequest, ByVal userState As Object)
            ' Checked on every call, but the delegate is created only the first time.
            If (Me.ListTopLevelEventsOperationCompleted Is Nothing) Then
                Me.ListTopLevelEventsOperationCompleted = AddressOf Me.OnListTopLevelEventsOperationCompleted
            End If
            ' Returns at once. The outcome arrives later through
            ' OnListTopLevelEventsOperationCompleted.
            Me.InvokeAsync("ListTopLevelEvents", New Object() {listTopLevelEventsRequest}, Me.ListTopLevelEventsOperationCompleted, userState)
        End Sub
        
        Private Sub OnListTopLevelEventsOperationCompleted(ByVal arg As Object)
            ' ListTopLevelEventsCompletedEvent is the hidden field VB creates for the event.
            ' Testing it for Nothing tells whether any handler is attached.
            If (Not (Me.ListTopLevelEventsCompletedEvent) Is Nothing) Then
                ' The cast throws only if the library passes some other argument type.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers run where the base class posts the completion. Handlers should check
                ' the error and cancel fields before reading the result.
                RaiseEvent ListTopLevelEventsCompleted(Me, New ListTopLevelEventsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/GetEventSubTreeWithSelections", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetEventSubTreeWithSelections(ByVal getEventSubTreeWithSelectionsRequest As GetEventSubTreeWithSelectionsRequest) As GetEventSubTreeWithSelectionsResponse
            ' The request object is sent as the only wrapped parameter, and the
            ' ExternalApiHeaderValue header goes with it.
            Dim results() As Object = Me.Invoke("GetEventSubTreeWithSelections", New Object() {getEventSubTreeWithSelectionsRequest})
            ' Converts the response element to the sub-tree response type. An empty element comes
            ' back as Nothing.
            Return CType(results(0),GetEventSubTreeWithSelectionsResponse)
        End Function
        
        Public Function BeginGetEventSubTreeWithSelections(ByVal getEventSubTreeWithSelectionsRequest As GetEventSubTreeWithSelectionsRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Does not block. Header and request are serialized as part of starting the call.
            Return Me.BeginInvoke("GetEventSubTreeWithSelections", New Object() {getEventSubTreeWithSelectionsRequest}, callback, asyncState)
        End Function
        
        Public Function EndGetEventSubTreeWithSelections(ByVal asyncResult As System.IAsyncResult) As GetEventSubTreeWithSelectionsResponse
            ' Faults from GetEventSubTreeWithSelections surface here as exceptions.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),GetEventSubTreeWithSelectionsResponse)
        End Function
        
        Public Overloads Sub GetEventSubTreeWithSelectionsAsync(ByVal getEventSubTreeWithSelectionsRequest As GetEventSubTreeWithSelectionsRequest)
            ' Uses Nothing as the userState.
            Me.GetEventSubTreeWithSelectionsAsync(getEventSubTreeWithSelectionsRequest, Nothing)
        End Sub
        
        Public Overloads Sub GetEventSubTreeWithSelectionsAsync(ByVal getEventSubTreeWithSelectionsRequest As GetEventSubTreeWithSelectionsRequest, ByVal userState As Object)
            If (Me.GetEventSubTreeWithSelectionsOperationCompleted Is Nothing) Then
                ' Caches the handler for all later GetEventSubTreeWithSelectionsAsync calls on
                ' this instance.
                Me.GetEventSubTreeWithSelectionsOperationCompleted = AddressOf Me.OnGetEventSubTreeWithSelectionsOperationCompleted
            End If
            ' Passing the same non-Nothing userState as a call that is still pending makes this
            ' line throw.
            Me.InvokeAsync("GetEventSubTreeWithSelections", New Object() {getEventSubTreeWithSelectionsRequest}, Me.GetEventSubTreeWithSelectionsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetEventSubTreeWithSelectionsOperationCompleted(ByVal arg As Object)
            ' With no subscriber, the completed call's result and error are dropped here.
            If (Not (Me.GetEventSubTreeWithSelectionsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the library's arguments in the operation-specific args type before raising
                ' the event.
                RaiseEvent GetEventSubTreeWithSelectionsCompleted(Me, New GetEventSubTreeWithSelectionsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/GetEventSubTreeNoSelections", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetEventSubTreeNoSelections(ByVal getEventSubTreeNoSelectionsRequest As GetEventSubTreeNoSelectionsRequest) As GetEventSubTreeNoSelectionsResponse
            ' Same wrapped layout as the with-selections call. Only the operation name and the
            ' types differ.
            Dim results() As Object = Me.Invoke("GetEventSubTreeNoSelections", New Object() {getEventSubTreeNoSelectionsRequest})
            ' A response of another type would throw InvalidCastException here.
            Return CType(results(0),GetEventSubTreeNoSelectionsResponse)
        End Function
        
        Public Function BeginGetEventSubTreeNoSelections(ByVal getEventSubTreeNoSelectionsRequest As GetEventSubTreeNoSelectionsRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The returned IAsyncResult is the only handle for collecting this call's result
            ' later.
            Return Me.BeginInvoke("GetEventSubTreeNoSelections", New Object() {getEventSubTreeNoSelectionsRequest}, callback, asyncState)
        End Function
        
        Public Function EndGetEventSubTreeNoSelections(ByVal asyncResult As System.IAsyncResult) As GetEventSubTreeNoSelectionsResponse
            ' Waits if the call has not finished yet.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),GetEventSubTreeNoSelectionsResponse)
        End Function
        
        Public Overloads Sub GetEventSubTreeNoSelectionsAsync(ByVal getEventSubTreeNoSelectionsRequest As GetEventSubTreeNoSelectionsRequest)
            ' Forwards to the overload that takes a userState, passing Nothing.
            Me.GetEventSubTreeNoSelectionsAsync(getEventSubTreeNoSelectionsRequest, Nothing)
        End Sub
        
        Public Overloads Sub GetEventSubTreeNoSelectionsAsync(ByVal getEventSubTreeNoSelectionsRequest As GetEventSubTreeNoSelectionsRequest, ByVal userState As Object)
            If (Me.GetEventSubTreeNoSelectionsOperationCompleted Is Nothing) Then
                ' Created once and reused for every later call of this operation.
                Me.GetEventSubTreeNoSelectionsOperationCompleted = AddressOf Me.OnGetEventSubTreeNoSelectionsOperationCompleted
            End If
            ' Errors are not thrown here. They arrive in the Completed event's args.
            Me.InvokeAsync("GetEventSubTreeNoSelections", New Object() {getEventSubTreeNoSelectionsRequest}, Me.GetEventSubTreeNoSelectionsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetEventSubTreeNoSelectionsOperationCompleted(ByVal arg As Object)
            ' Tests the hidden event field, so no event args are built when nobody listens.
            If (Not (Me.GetEventSubTreeNoSelectionsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Builds the args from the library result and raises
                ' GetEventSubTreeNoSelectionsCompleted.
                RaiseEvent GetEventSubTreeNoSelectionsCompleted(Me, New GetEventSubTreeNoSelectionsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/GetMarketInformation", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMarketInformation(ByVal getMarketInformationRequest As GetMarketInformationRequest) As GetMarketInformationResponse
            ' Blocks until the GetMarketInformation response comes back or an exception is thrown.
            Dim results() As Object = Me.Invoke("GetMarketInformation", New Object() {getMarketInformationRequest})
            ' Returns the response body taken from the first result element.
            Return CType(results(0),GetMarketInformationResponse)
        End Function
        
        Public Function BeginGetMarketInformation(ByVal getMarketInformationRequest As GetMarketInformationRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Hands the request, callback and state to the base class's asynchronous invoke.
            Return Me.BeginInvoke("GetMarketInformation", New Object() {getMarketInformationRequest}, callback, asyncState)
        End Function
        
        Public Function EndGetMarketInformation(ByVal asyncResult As System.IAsyncResult) As GetMarketInformationResponse
            ' Completes the call started by BeginGetMarketInformation and collects its results
            ' array.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),GetMarketInformationResponse)
        End Function
        
        Public Overloads Sub GetMarketInformationAsync(ByVal getMarketInformationRequest As GetMarketInformationRequest)
            ' The one-argument form always cancels as part of the Nothing-state group.
            Me.GetMarketInformationAsync(getMarketInformationRequest, Nothing)
        End Sub
        
        Public Overloads Sub GetMarketInformationAsync(ByVal getMarketInformationRequest As GetMarketInformationRequest, ByVal userState As Object)
            If (Me.GetMarketInformationOperationCompleted Is Nothing) Then
                ' Binds OnGetMarketInformationOperationCompleted to this instance on first use.
                Me.GetMarketInformationOperationCompleted = AddressOf Me.OnGetMarketInformationOperationCompleted
            End If
            ' The cached delegate is passed, so later calls reuse it.
            Me.InvokeAsync("GetMarketInformation", New Object() {getMarketInformationRequest}, Me.GetMarketInformationOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetMarketInformationOperationCompleted(ByVal arg As Object)
            ' Skips all work when GetMarketInformationCompleted has no handlers.
            If (Not (Me.GetMarketInformationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the event with the error, the cancel flag and the caller's userState
                ' unchanged.
                RaiseEvent GetMarketInformationCompleted(Me, New GetMarketInformationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/ListMarketWithdrawalHistory", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ListMarketWithdrawalHistory(ByVal listMarketWithdrawalHistoryRequest As ListMarketWithdrawalHistoryRequest) As ListMarketWithdrawalHistoryResponse
            ' Sends ListMarketWithdrawalHistory with the request as its only wrapped parameter.
            Dim results() As Object = Me.Invoke("ListMarketWithdrawalHistory", New Object() {listMarketWithdrawalHistoryRequest})
            ' A Nothing element gives a Nothing response, not an exception.
            Return CType(results(0),ListMarketWithdrawalHistoryResponse)
        End Function
        
        Public Function BeginListMarketWithdrawalHistory(ByVal listMarketWithdrawalHistoryRequest As ListMarketWithdrawalHistoryRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' A non-blocking start. The result is collected with EndListMarketWithdrawalHistory.
            Return Me.BeginInvoke("ListMarketWithdrawalHistory", New Object() {listMarketWithdrawalHistoryRequest}, callback, asyncState)
        End Function
        
        Public Function EndListMarketWithdrawalHistory(ByVal asyncResult As System.IAsyncResult) As ListMarketWithdrawalHistoryResponse
            ' Exceptions from the remote call are thrown here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),ListMarketWithdrawalHistoryResponse)
        End Function
        
        Public Overloads Sub ListMarketWithdrawalHistoryAsync(ByVal listMarketWithdrawalHistoryRequest As ListMarketWithdrawalHistoryRequest)
            ' Forwards with a Nothing userState.
            Me.ListMarketWithdrawalHistoryAsync(listMarketWithdrawalHistoryRequest, Nothing)
        End Sub
        
        Public Overloads Sub ListMarketWithdrawalHistoryAsync(ByVal listMarketWithdrawalHistoryRequest As ListMarketWithdrawalHistoryRequest, ByVal userState As Object)
            If (Me.ListMarketWithdrawalHistoryOperationCompleted Is Nothing) Then
                ' The first Async call creates the delegate. Later calls reuse it.
                Me.ListMarketWithdrawalHistoryOperationCompleted = AddressOf Me.OnListMarketWithdrawalHistoryOperationCompleted
            End If
            ' Starts the call and returns without waiting.
            Me.InvokeAsync("ListMarketWithdrawalHistory", New Object() {listMarketWithdrawalHistoryRequest}, Me.ListMarketWithdrawalHistoryOperationCompleted, userState)
        End Sub
        
        Private Sub OnListMarketWithdrawalHistoryOperationCompleted(ByVal arg As Object)
            ' Leaves the outcome unreported when no handler is attached.
            If (Not (Me.ListMarketWithdrawalHistoryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Hands the outcome to ListMarketWithdrawalHistoryCompleted handlers.
                RaiseEvent ListMarketWithdrawalHistoryCompleted(Me, New ListMarketWithdrawalHistoryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/GetPrices", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetPrices(ByVal getPricesRequest As GetPricesRequest) As GetPricesResponse
            ' The blocking GetPrices call. On the UI thread, the interface waits for the full
            ' response.
            Dim results() As Object = Me.Invoke("GetPrices", New Object() {getPricesRequest})
            ' Takes the single response element as a GetPricesResponse.
            Return CType(results(0),GetPricesResponse)
        End Function
        
        Public Function BeginGetPrices(ByVal getPricesRequest As GetPricesRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Returns at once. Completion is signalled through the callback or the IAsyncResult.
            Return Me.BeginInvoke("GetPrices", New Object() {getPricesRequest}, callback, asyncState)
        End Function
        
        Public Function EndGetPrices(ByVal asyncResult As System.IAsyncResult) As GetPricesResponse
            ' Waits for the price response if it has not arrived yet, then gathers the results.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same index-0 cast as the blocking form, so both paths return the same type.
            Return CType(results(0),GetPricesResponse)
        End Function
        
        Public Overloads Sub GetPricesAsync(ByVal getPricesRequest As GetPricesRequest)
            ' Starts the price call with no userState.
            Me.GetPricesAsync(getPricesRequest, Nothing)
        End Sub
        
        Public Overloads Sub GetPricesAsync(ByVal getPricesRequest As GetPricesRequest, ByVal userState As Object)
            If (Me.GetPricesOperationCompleted Is Nothing) Then
                ' Lazily binds the price completion handler.
                Me.GetPricesOperationCompleted = AddressOf Me.OnGetPricesOperationCompleted
            End If
            ' Several price calls may be pending at once, as long as their non-Nothing userStates
            ' differ.
            Me.InvokeAsync("GetPrices", New Object() {getPricesRequest}, Me.GetPricesOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetPricesOperationCompleted(ByVal arg As Object)
            ' When nobody has subscribed to GetPricesCompleted, the outcome is discarded.
            If (Not (Me.GetPricesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Each finished GetPricesAsync call produces exactly one event here when a handler
                ' is attached.
                RaiseEvent GetPricesCompleted(Me, New GetPricesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/GetOddsLadder", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetOddsLadder(ByVal getOddsLadderRequest As GetOddsLadderRequest) As GetOddsLadderResponse
            ' Blocking call for GetOddsLadder with the header attached.
            Dim results() As Object = Me.Invoke("GetOddsLadder", New Object() {getOddsLadderRequest})
            ' Casts the single result element to GetOddsLadderResponse.
            Return CType(results(0),GetOddsLadderResponse)
        End Function
        
        Public Function BeginGetOddsLadder(ByVal getOddsLadderRequest As GetOddsLadderRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The asyncState argument is passed through to the IAsyncResult without being read.
            Return Me.BeginInvoke("GetOddsLadder", New Object() {getOddsLadderRequest}, callback, asyncState)
        End Function
        
        Public Function EndGetOddsLadder(ByVal asyncResult As System.IAsyncResult) As GetOddsLadderResponse
            ' Ends the odds-ladder call and rethrows any failure.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),GetOddsLadderResponse)
        End Function
        
        Public Overloads Sub GetOddsLadderAsync(ByVal getOddsLadderRequest As GetOddsLadderRequest)
            ' Nothing userState, so only the group cancellation for Nothing can stop this call.
            Me.GetOddsLadderAsync(getOddsLadderRequest, Nothing)
        End Sub
        
        Public Overloads Sub GetOddsLadderAsync(ByVal getOddsLadderRequest As GetOddsLadderRequest, ByVal userState As Object)
            If (Me.GetOddsLadderOperationCompleted Is Nothing) Then
                ' Created only once, then reused by every GetOddsLadderAsync call.
                Me.GetOddsLadderOperationCompleted = AddressOf Me.OnGetOddsLadderOperationCompleted
            End If
            ' Queues the call. The result comes back through OnGetOddsLadderOperationCompleted.
            Me.InvokeAsync("GetOddsLadder", New Object() {getOddsLadderRequest}, Me.GetOddsLadderOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetOddsLadderOperationCompleted(ByVal arg As Object)
            ' Checks for subscribers before building any args.
            If (Not (Me.GetOddsLadderCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes the library results into GetOddsLadderCompletedEventArgs and raises the
                ' event.
                RaiseEvent GetOddsLadderCompleted(Me, New GetOddsLadderCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The sequence-number call uses the same header and the same result-at-index-0 rule as the
        ''' other operations.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/GetCurrentSelectionSequenceNumber", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCurrentSelectionSequenceNumber(ByVal getCurrentSelectionSequenceNumberRequest As GetCurrentSelectionSequenceNumberRequest) As GetCurrentSelectionSequenceNumberResponse
            ' Blocking call for GetCurrentSelectionSequenceNumber.
            Dim results() As Object = Me.Invoke("GetCurrentSelectionSequenceNumber", New Object() {getCurrentSelectionSequenceNumberRequest})
            ' The returned response is the first and only result element.
            Return CType(results(0),GetCurrentSelectionSequenceNumberResponse)
        End Function
        
        Public Function BeginGetCurrentSelectionSequenceNumber(ByVal getCurrentSelectionSequenceNumberRequest As GetCurrentSelectionSequenceNumberRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking start of the sequence-number call.
            Return Me.BeginInvoke("GetCurrentSelectionSequenceNumber", New Object() {getCurrentSelectionSequenceNumberRequest}, callback, asyncState)
        End Function
        
        Public Function EndGetCurrentSelectionSequenceNumber(ByVal asyncResult As System.IAsyncResult) As GetCurrentSelectionSequenceNumberResponse
            ' Collects the sequence-number results, waiting if needed.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Throws InvalidCastException if the element has another type.
            Return CType(results(0),GetCurrentSelectionSequenceNumberResponse)
        End Function
        
        Public Overloads Sub GetCurrentSelectionSequenceNumberAsync(ByVal getCurrentSelectionSequenceNumberRequest As GetCurrentSelectionSequenceNumberRequest)
            ' Forwards with a Nothing userState.
            Me.GetCurrentSelectionSequenceNumberAsync(getCurrentSelectionSequenceNumberRequest, Nothing)
        End Sub
        
        Public Overloads Sub GetCurrentSelectionSequenceNumberAsync(ByVal getCurrentSelectionSequenceNumberRequest As GetCurrentSelectionSequenceNumberRequest, ByVal userState As Object)
            If (Me.GetCurrentSelectionSequenceNumberOperationCompleted Is Nothing) Then
                ' Binds the sequence-number completion handler on first use.
                Me.GetCurrentSelectionSequenceNumberOperationCompleted = AddressOf Me.OnGetCurrentSelectionSequenceNumberOperationCompleted
            End If
            ' Returns at once. Cancellation and errors are reported in the event args.
            Me.InvokeAsync("GetCurrentSelectionSequenceNumber", New Object() {getCurrentSelectionSequenceNumberRequest}, Me.GetCurrentSelectionSequenceNumberOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetCurrentSelectionSequenceNumberOperationCompleted(ByVal arg As Object)
            ' No handler means the result is not delivered anywhere.
            If (Not (Me.GetCurrentSelectionSequenceNumberCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises GetCurrentSelectionSequenceNumberCompleted with the wrapped results.
                RaiseEvent GetCurrentSelectionSequenceNumberCompleted(Me, New GetCurrentSelectionSequenceNumberCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/ListSelectionTrades", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ListSelectionTrades(ByVal listSelectionTradesRequest As ListSelectionTradesRequest) As ListSelectionTradesResponse
            ' Blocking call for ListSelectionTrades, sending the request as the single wrapped
            ' parameter.
            Dim results() As Object = Me.Invoke("ListSelectionTrades", New Object() {listSelectionTradesRequest})
            ' Returns the trades response taken from the first element.
            Return CType(results(0),ListSelectionTradesResponse)
        End Function
        
        Public Function BeginListSelectionTrades(ByVal listSelectionTradesRequest As ListSelectionTradesRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts ListSelectionTrades without waiting.
            Return Me.BeginInvoke("ListSelectionTrades", New Object() {listSelectionTradesRequest}, callback, asyncState)
        End Function
        
        Public Function EndListSelectionTrades(ByVal asyncResult As System.IAsyncResult) As ListSelectionTradesResponse
            ' Ends the trades call. Any fault from the server is thrown from here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),ListSelectionTradesResponse)
        End Function
        
        Public Overloads Sub ListSelectionTradesAsync(ByVal listSelectionTradesRequest As ListSelectionTradesRequest)
            ' Forwards with a Nothing userState.
            Me.ListSelectionTradesAsync(listSelectionTradesRequest, Nothing)
        End Sub
        
        Public Overloads Sub ListSelectionTradesAsync(ByVal listSelectionTradesRequest As ListSelectionTradesRequest, ByVal userState As Object)
            If (Me.ListSelectionTradesOperationCompleted Is Nothing) Then
                ' Caches the trades completion handler for later calls.
                Me.ListSelectionTradesOperationCompleted = AddressOf Me.OnListSelectionTradesOperationCompleted
            End If
            ' Passing a userState already in use by a pending call throws at this point.
            Me.InvokeAsync("ListSelectionTrades", New Object() {listSelectionTradesRequest}, Me.ListSelectionTradesOperationCompleted, userState)
        End Sub
        
        Private Sub OnListSelectionTradesOperationCompleted(ByVal arg As Object)
            ' Without subscribers, the completed trades call is not reported.
            If (Not (Me.ListSelectionTradesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Builds ListSelectionTradesCompletedEventArgs and raises the event.
                RaiseEvent ListSelectionTradesCompleted(Me, New ListSelectionTradesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The parameter shares its name with its type. Inside this method that name refers to the
        ''' argument, not the type.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/GetSPEnabledMarketsInformation", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSPEnabledMarketsInformation(ByVal GetSPEnabledMarketsInformationRequest As GetSPEnabledMarketsInformationRequest) As GetSPEnabledMarketsInformationResponse
            ' The argument here is the request object, because the parameter name hides the type
            ' name in this scope.
            Dim results() As Object = Me.Invoke("GetSPEnabledMarketsInformation", New Object() {GetSPEnabledMarketsInformationRequest})
            ' Casts the first element to the response type.
            Return CType(results(0),GetSPEnabledMarketsInformationResponse)
        End Function
        
        Public Function BeginGetSPEnabledMarketsInformation(ByVal GetSPEnabledMarketsInformationRequest As GetSPEnabledMarketsInformationRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The parameter, not the type, goes into the argument array.
            Return Me.BeginInvoke("GetSPEnabledMarketsInformation", New Object() {GetSPEnabledMarketsInformationRequest}, callback, asyncState)
        End Function
        
        Public Function EndGetSPEnabledMarketsInformation(ByVal asyncResult As System.IAsyncResult) As GetSPEnabledMarketsInformationResponse
            ' Gathers the results of the call started by BeginGetSPEnabledMarketsInformation.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Converts the first result element to the response type.
            Return CType(results(0),GetSPEnabledMarketsInformationResponse)
        End Function
        
        Public Overloads Sub GetSPEnabledMarketsInformationAsync(ByVal GetSPEnabledMarketsInformationRequest As GetSPEnabledMarketsInformationRequest)
            ' Forwards the request with a Nothing userState.
            Me.GetSPEnabledMarketsInformationAsync(GetSPEnabledMarketsInformationRequest, Nothing)
        End Sub
        
        Public Overloads Sub GetSPEnabledMarketsInformationAsync(ByVal GetSPEnabledMarketsInformationRequest As GetSPEnabledMarketsInformationRequest, ByVal userState As Object)
            If (Me.GetSPEnabledMarketsInformationOperationCompleted Is Nothing) Then
                ' Binds the completion handler once per proxy instance.
                Me.GetSPEnabledMarketsInformationOperationCompleted = AddressOf Me.OnGetSPEnabledMarketsInformationOperationCompleted
            End If
            ' Starts the call. The outcome arrives later through the handler.
            Me.InvokeAsync("GetSPEnabledMarketsInformation", New Object() {GetSPEnabledMarketsInformationRequest}, Me.GetSPEnabledMarketsInformationOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetSPEnabledMarketsInformationOperationCompleted(ByVal arg As Object)
            ' Checks the event's hidden field for attached handlers.
            If (Not (Me.GetSPEnabledMarketsInformationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises GetSPEnabledMarketsInformationCompleted with the library's results.
                RaiseEvent GetSPEnabledMarketsInformationCompleted(Me, New GetSPEnabledMarketsInformationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("ExternalApiHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.GlobalBettingExchange.com/ExternalAPI/ListTaggedValues", RequestNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", ResponseNamespace:="http://www.GlobalBettingExchange.com/ExternalAPI/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ListTaggedValues(ByVal listTaggedValuesRequest As ListTaggedValuesRequest) As ListTaggedValuesResponse
            ' Blocking call for ListTaggedValues, the last operation in the class.
            Dim results() As Object = Me.Invoke("ListTaggedValues", New Object() {listTaggedValuesRequest})
            ' Returns the tagged-values response taken from the first element.
            Return CType(results(0),ListTaggedValuesResponse)
        End Function
        
        Public Function BeginListTaggedValues(ByVal listTaggedValuesRequest As ListTaggedValuesRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking start of ListTaggedValues.
            Return Me.BeginInvoke("ListTaggedValues", New Object() {listTaggedValuesRequest}, callback, asyncState)
        End Function
        
        Public Function EndListTaggedValues(ByVal asyncResult As System.IAsyncResult) As ListTaggedValuesResponse
            ' Waits for the tagged-values results if needed, and rethrows any fault.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' A Nothing element gives a Nothing response.
            Return CType(results(0),ListTaggedValuesResponse)
        End Function
        
        Public Overloads Sub ListTaggedValuesAsync(ByVal listTaggedValuesRequest As ListTaggedValuesRequest)
            ' Forwards with a Nothing userState.
            Me.ListTaggedValuesAsync(listTaggedValuesRequest, Nothing)
        End Sub
        
        Public Overloads Sub ListTaggedValuesAsync(ByVal listTaggedValuesRequest As ListTaggedValuesRequest, ByVal userState As Object)
            If (Me.ListTaggedValuesOperationCompleted Is Nothing) Then
                ' Creates the tagged-values completion delegate on first use.
                Me.ListTaggedValuesOperationCompleted = AddressOf Me.OnListTaggedValuesOperationCompleted
            End If
            ' Pending calls are tracked by the base class under their userState.
            Me.InvokeAsync("ListTaggedValues", New Object() {listTaggedValuesRequest}, Me.ListTaggedValuesOperationCompleted, userState)
        End Sub
        
        Private Sub OnListTaggedValuesOperationCompleted(ByVal arg As Object)
            ' Skips raising the event when no handler is attached.
            If (Not (Me.ListTaggedValuesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises ListTaggedValuesCompleted with the results, error, cancel flag and
                ' userState.
                RaiseEvent ListTaggedValuesCompleted(Me, New ListTaggedValuesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels only the pending Async call started with this userState. Calls made through
        ''' Begin/End or blocking calls are not affected.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Forwards to the base unchanged. Because this method shadows the base one, code
            ' holding the proxy as a base-class reference calls the base method directly, with the
            ' same effect.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Returns True only when the address parses as an absolute URI whose host is localhost, in
        ''' any letter case, and whose port is 1024 or above. The port comes from Uri, so an address
        ''' without an explicit port gets the scheme's default: 80 for http and 443 for https, both
        ''' below 1024, giving False. A numeric loopback address does not match the host text
        ''' either, so it also gives False.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A Nothing URL returns False before any parsing.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' Returning here keeps a Nothing address away from the Uri constructor, which
                ' would throw on it.
                Return false
            End If
            ' A relative or malformed address makes the Uri constructor throw. The exception then
            ' reaches the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' The host comparison ignores case, so "LOCALHOST" and "localhost" match.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                ' Both tests must pass. For example, localhost on port 8080 gives 8080 >= 1024 and
                ' a matching host, so the result is True.
                Return true
            End If
            ' Reached for any other host, or for localhost on a port below 1024.
            Return false
        End Function
    End Class
    
End Namespace
