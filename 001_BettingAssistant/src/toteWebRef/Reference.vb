' Calls a remote SOAP tote betting service and defines the abstract base for its request messages.
' BFToteService exposes seven remote operations. Each operation can be called in three ways: a
' blocking call, a Begin/End pair, or an event-based Async call whose completion arrives through a
' private callback that raises a matching Completed event. The constructor reads the endpoint from
' application settings. The shadowed Url and UseDefaultCredentials properties share one flag, so
' that default credentials given automatically to a localhost endpoint are dropped when the client
' is pointed at another host. Every request type derives from APIRequest, which carries the header
' sent with each call.
Option Strict On
Option Explicit On


Namespace toteWebRef
    
    ''' <summary>
    ''' The binding attribute ties every SOAP method below to one named binding. The XmlInclude
    ''' entries register the abstract request and response bases with the serializer, so that
    ''' derived message types can be written and read in their place.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="BFToteService", [Namespace]:="http://www.betfair.com/publicapi/v1/BFToteService/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(APIResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(APIRequest))>  _
    Public Class BFToteService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each operation has one completion delegate, starting as Nothing. It is created on the
        ''' first Async call for that operation and reused by every later call. The seven fields are
        ''' independent, so one operation's pending calls never touch another's delegate.
        ''' </summary>
        Private getToteActiveMeetingsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getTotePoolsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getTotePoolInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private placeToteBetsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getToteBetsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getToteBetHistoryOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getToteBetsOnMarketOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether the credential choice counts as deliberate. It is True for a non-local
        ''' endpoint, and True once any caller assigns UseDefaultCredentials. It is False only while
        ''' credentials were switched on implicitly for a local endpoint. The Url setter reads it to
        ''' decide whether it may switch credentials off again.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' The assignment goes through the shadowed Url setter below. The flag is still False
            ' at this point, so the setter's check runs with the base URL not yet set to the
            ' configured value.
            Me.Url = Global.Betting_Assistant.My.MySettings.Default.Betting_Assistant_toteWebRef_BFToteService
            ' A localhost endpoint on port 1024 or higher gets the current Windows credentials.
            ' The flag stays False to mark that choice as implied rather than requested.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For any other endpoint, marking the choice as deliberate means a later Url
                ' change will never alter UseDefaultCredentials on its own.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows hides the base member only for code that holds a BFToteService-typed reference.
        ''' Code that sets Url through a base-class reference skips the credential logic below.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the old URL is local, credentials were implied,
                ' and the new URL is not local. Example: the current URL is localhost on port
                ' 8080, the flag is False, and the new host is remote, so default credentials are
                ' turned off. If the new URL is localhost on port 9000, nothing changes, because
                ' it is still local.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writing the base property directly avoids the shadowed setter. Going through
                    ' that setter would mark the flag True and wrongly record this automatic
                    ' change as a caller's choice.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The base URL is replaced only after the check, because the check must look at
                ' the old URL held in MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment, even one that repeats the current value, marks the choice as deliberate.
        ''' After that, the Url setter stops adjusting credentials for the life of this instance.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event getToteActiveMeetingsCompleted As getToteActiveMeetingsCompletedEventHandler
        
        '''<remarks/>
        Public Event getTotePoolsCompleted As getTotePoolsCompletedEventHandler
        
        '''<remarks/>
        Public Event getTotePoolInfoCompleted As getTotePoolInfoCompletedEventHandler
        
        '''<remarks/>
        Public Event placeToteBetsCompleted As placeToteBetsCompletedEventHandler
        
        '''<remarks/>
        Public Event getToteBetsCompleted As getToteBetsCompletedEventHandler
        
        '''<remarks/>
        Public Event getToteBetHistoryCompleted As getToteBetHistoryCompletedEventHandler
        
        '''<remarks/>
        Public Event getToteBetsOnMarketCompleted As getToteBetsOnMarketCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("getToteActiveMeetings", RequestNamespace:="http://www.betfair.com/publicapi/v1/BFToteService/", ResponseNamespace:="http://www.betfair.com/publicapi/v1/BFToteService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getToteActiveMeetings(ByVal request As GetToteActiveMeetingsReq) As <System.Xml.Serialization.XmlElementAttribute("Result", IsNullable:=true)> GetToteActiveMeetingsResp
            ' Invoke blocks until the reply arrives and returns the deserialized output parts. The
            ' single wrapped "Result" element is in slot 0. Because the element is nillable, a nil
            ' reply yields Nothing rather than an error.
            Dim results() As Object = Me.Invoke("getToteActiveMeetings", New Object() {request})
            Return CType(results(0),GetToteActiveMeetingsResp)
        End Function
        
        '''<remarks/>
        Public Function BegingetToteActiveMeetings(ByVal request As GetToteActiveMeetingsReq, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The returned IAsyncResult must later be passed to EndgetToteActiveMeetings to
            ' collect the response. The callback and asyncState are handed straight through to the
            ' base protocol.
            Return Me.BeginInvoke("getToteActiveMeetings", New Object() {request}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndgetToteActiveMeetings(ByVal asyncResult As System.IAsyncResult) As GetToteActiveMeetingsResp
            ' EndInvoke waits if the call has not finished yet. A transport failure or SOAP fault
            ' from the call surfaces here as an exception, not at the Begin call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),GetToteActiveMeetingsResp)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getToteActiveMeetingsAsync(ByVal request As GetToteActiveMeetingsReq)
            ' Passing Nothing as the user state means such a call cannot be singled out later by
            ' CancelAsync.
            Me.getToteActiveMeetingsAsync(request, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getToteActiveMeetingsAsync(ByVal request As GetToteActiveMeetingsReq, ByVal userState As Object)
            ' The delegate is built once and cached, so repeated Async calls do not allocate a new
            ' callback each time.
            If (Me.getToteActiveMeetingsOperationCompleted Is Nothing) Then
                Me.getToteActiveMeetingsOperationCompleted = AddressOf Me.OngetToteActiveMeetingsOperationCompleted
            End If
            ' InvokeAsync returns at once. When the call ends, the base protocol invokes the
            ' cached delegate with InvokeCompletedEventArgs. The userState identifies this call
            ' both in the Completed event and for CancelAsync.
            Me.InvokeAsync("getToteActiveMeetings", New Object() {request}, Me.getToteActiveMeetingsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when an InvokeAsync call for this operation ends, whether it succeeded, failed or
        ''' was cancelled.
        ''' </summary>
        Private Sub OngetToteActiveMeetingsOperationCompleted(ByVal arg As Object)
            ' getToteActiveMeetingsCompletedEvent is the event's hidden backing delegate. If no
            ' handler is attached, the result, including any error, is simply dropped.
            If (Not (Me.getToteActiveMeetingsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw Results array, Error, Cancelled flag and UserState are copied into the
                ' operation-specific event arguments. Reading the typed result is left to that
                ' class.
                RaiseEvent getToteActiveMeetingsCompleted(Me, New getToteActiveMeetingsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("getTotePools", RequestNamespace:="http://www.betfair.com/publicapi/v1/BFToteService/", ResponseNamespace:="http://www.betfair.com/publicapi/v1/BFToteService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getTotePools(ByVal request As GetTotePoolsReq) As <System.Xml.Serialization.XmlElementAttribute("Result", IsNullable:=true)> GetTotePoolsResp
            ' Follows the same blocking pattern as getToteActiveMeetings. Slot 0 holds the
            ' nillable "Result" element, cast to GetTotePoolsResp.
            Dim results() As Object = Me.Invoke("getTotePools", New Object() {request})
            Return CType(results(0),GetTotePoolsResp)
        End Function
        
        '''<remarks/>
        Public Function BegingetTotePools(ByVal request As GetTotePoolsReq, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The asynchronous state object is returned to the caller through the IAsyncResult; it
            ' is not stored in this client.
            Return Me.BeginInvoke("getTotePools", New Object() {request}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndgetTotePools(ByVal asyncResult As System.IAsyncResult) As GetTotePoolsResp
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' A cast to a different response type would throw InvalidCastException. The SOAP
            ' method name and the response type are paired in each method here, so the two must be
            ' changed together.
            Return CType(results(0),GetTotePoolsResp)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getTotePoolsAsync(ByVal request As GetTotePoolsReq)
            Me.getTotePoolsAsync(request, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getTotePoolsAsync(ByVal request As GetTotePoolsReq, ByVal userState As Object)
            If (Me.getTotePoolsOperationCompleted Is Nothing) Then
                ' This delegate is separate from the other operations' callbacks, so getTotePools
                ' completions raise only getTotePoolsCompleted.
                Me.getTotePoolsOperationCompleted = AddressOf Me.OngetTotePoolsOperationCompleted
            End If
            Me.InvokeAsync("getTotePools", New Object() {request}, Me.getTotePoolsOperationCompleted, userState)
        End Sub
        
        Private Sub OngetTotePoolsOperationCompleted(ByVal arg As Object)
            If (Not (Me.getTotePoolsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers must check Error and Cancelled before reading the result carried in
                ' these arguments.
                RaiseEvent getTotePoolsCompleted(Me, New getTotePoolsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("getTotePoolInfo", RequestNamespace:="http://www.betfair.com/publicapi/v1/BFToteService/", ResponseNamespace:="http://www.betfair.com/publicapi/v1/BFToteService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getTotePoolInfo(ByVal request As GetTotePoolInfoReq) As <System.Xml.Serialization.XmlElementAttribute("Result", IsNullable:=true)> GetTotePoolInfoResp
            ' Uses the "getTotePoolInfo" SOAP action. The string must match both the attribute
            ' above and the names used in the Begin and Async methods, or requests go to different
            ' remote operations.
            Dim results() As Object = Me.Invoke("getTotePoolInfo", New Object() {request})
            Return CType(results(0),GetTotePoolInfoResp)
        End Function
        
        '''<remarks/>
        Public Function BegingetTotePoolInfo(ByVal request As GetTotePoolInfoReq, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getTotePoolInfo", New Object() {request}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndgetTotePoolInfo(ByVal asyncResult As System.IAsyncResult) As GetTotePoolInfoResp
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),GetTotePoolInfoResp)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getTotePoolInfoAsync(ByVal request As GetTotePoolInfoReq)
            Me.getTotePoolInfoAsync(request, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getTotePoolInfoAsync(ByVal request As GetTotePoolInfoReq, ByVal userState As Object)
            If (Me.getTotePoolInfoOperationCompleted Is Nothing) Then
                Me.getTotePoolInfoOperationCompleted = AddressOf Me.OngetTotePoolInfoOperationCompleted
            End If
            ' Several getTotePoolInfo calls can be pending at once. They all share the one cached
            ' delegate and are told apart only by userState.
            Me.InvokeAsync("getTotePoolInfo", New Object() {request}, Me.getTotePoolInfoOperationCompleted, userState)
        End Sub
        
        Private Sub OngetTotePoolInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.getTotePoolInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event is raised on whatever context the base protocol captured when the
                ' async call began.
                RaiseEvent getTotePoolInfoCompleted(Me, New getTotePoolInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("placeToteBets", RequestNamespace:="http://www.betfair.com/publicapi/v1/BFToteService/", ResponseNamespace:="http://www.betfair.com/publicapi/v1/BFToteService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function placeToteBets(ByVal request As PlaceToteBetsReq) As <System.Xml.Serialization.XmlElementAttribute("Result", IsNullable:=true)> PlaceToteBetsResp
            ' This call sends bets to the service and returns the service's reply to the placement
            ' request. Any exception leaves the caller with no response object to inspect.
            Dim results() As Object = Me.Invoke("placeToteBets", New Object() {request})
            Return CType(results(0),PlaceToteBetsResp)
        End Function
        
        '''<remarks/>
        Public Function BeginplaceToteBets(ByVal request As PlaceToteBetsReq, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Several Begin calls may be outstanding at once. Each End call must receive the
            ' IAsyncResult from its own Begin call.
            Return Me.BeginInvoke("placeToteBets", New Object() {request}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndplaceToteBets(ByVal asyncResult As System.IAsyncResult) As PlaceToteBetsResp
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),PlaceToteBetsResp)
        End Function
        
        '''<remarks/>
        Public Overloads Sub placeToteBetsAsync(ByVal request As PlaceToteBetsReq)
            Me.placeToteBetsAsync(request, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub placeToteBetsAsync(ByVal request As PlaceToteBetsReq, ByVal userState As Object)
            If (Me.placeToteBetsOperationCompleted Is Nothing) Then
                Me.placeToteBetsOperationCompleted = AddressOf Me.OnplaceToteBetsOperationCompleted
            End If
            ' The same cached callback serves every pending placement. Callers that place several
            ' batches at once should give each one a distinct userState so their completions can
            ' be matched.
            Me.InvokeAsync("placeToteBets", New Object() {request}, Me.placeToteBetsOperationCompleted, userState)
        End Sub
        
        Private Sub OnplaceToteBetsOperationCompleted(ByVal arg As Object)
            If (Not (Me.placeToteBetsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' A placement that was cancelled or failed still raises this event, with Cancelled
                ' or Error set, as long as a handler is attached.
                RaiseEvent placeToteBetsCompleted(Me, New placeToteBetsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("getToteBets", RequestNamespace:="http://www.betfair.com/publicapi/v1/BFToteService/", ResponseNamespace:="http://www.betfair.com/publicapi/v1/BFToteService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getToteBets(ByVal request As GetToteBetsReq) As <System.Xml.Serialization.XmlElementAttribute("Result", IsNullable:=true)> GetToteBetsResp
            ' Blocking call for the getToteBets operation. Slot 0 of the results is cast to
            ' GetToteBetsResp and may be Nothing.
            Dim results() As Object = Me.Invoke("getToteBets", New Object() {request})
            Return CType(results(0),GetToteBetsResp)
        End Function
        
        '''<remarks/>
        Public Function BegingetToteBets(ByVal request As GetToteBetsReq, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getToteBets", New Object() {request}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndgetToteBets(ByVal asyncResult As System.IAsyncResult) As GetToteBetsResp
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),GetToteBetsResp)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getToteBetsAsync(ByVal request As GetToteBetsReq)
            Me.getToteBetsAsync(request, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getToteBetsAsync(ByVal request As GetToteBetsReq, ByVal userState As Object)
            If (Me.getToteBetsOperationCompleted Is Nothing) Then
                Me.getToteBetsOperationCompleted = AddressOf Me.OngetToteBetsOperationCompleted
            End If
            ' Completion is routed through OngetToteBetsOperationCompleted, which raises
            ' getToteBetsCompleted.
            Me.InvokeAsync("getToteBets", New Object() {request}, Me.getToteBetsOperationCompleted, userState)
        End Sub
        
        Private Sub OngetToteBetsOperationCompleted(ByVal arg As Object)
            If (Not (Me.getToteBetsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getToteBetsCompleted(Me, New getToteBetsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("getToteBetHistory", RequestNamespace:="http://www.betfair.com/publicapi/v1/BFToteService/", ResponseNamespace:="http://www.betfair.com/publicapi/v1/BFToteService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getToteBetHistory(ByVal request As GetToteBetHistoryReq) As <System.Xml.Serialization.XmlElementAttribute("Result", IsNullable:=true)> GetToteBetHistoryResp
            ' Blocking call for getToteBetHistory. It waits on the calling thread for the whole
            ' network round trip.
            Dim results() As Object = Me.Invoke("getToteBetHistory", New Object() {request})
            Return CType(results(0),GetToteBetHistoryResp)
        End Function
        
        '''<remarks/>
        Public Function BegingetToteBetHistory(ByVal request As GetToteBetHistoryReq, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getToteBetHistory", New Object() {request}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndgetToteBetHistory(ByVal asyncResult As System.IAsyncResult) As GetToteBetHistoryResp
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),GetToteBetHistoryResp)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getToteBetHistoryAsync(ByVal request As GetToteBetHistoryReq)
            Me.getToteBetHistoryAsync(request, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getToteBetHistoryAsync(ByVal request As GetToteBetHistoryReq, ByVal userState As Object)
            If (Me.getToteBetHistoryOperationCompleted Is Nothing) Then
                Me.getToteBetHistoryOperationCompleted = AddressOf Me.OngetToteBetHistoryOperationCompleted
            End If
            ' Shares the same userState and cancellation behaviour as the other Async methods.
            Me.InvokeAsync("getToteBetHistory", New Object() {request}, Me.getToteBetHistoryOperationCompleted, userState)
        End Sub
        
        Private Sub OngetToteBetHistoryOperationCompleted(ByVal arg As Object)
            If (Not (Me.getToteBetHistoryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getToteBetHistoryCompleted(Me, New getToteBetHistoryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("getToteBetsOnMarket", RequestNamespace:="http://www.betfair.com/publicapi/v1/BFToteService/", ResponseNamespace:="http://www.betfair.com/publicapi/v1/BFToteService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getToteBetsOnMarket(ByVal request As GetToteBetsOnMarketReq) As <System.Xml.Serialization.XmlElementAttribute("Result", IsNullable:=true)> GetToteBetsOnMarketResp
            ' Blocking call for getToteBetsOnMarket. The response is cast from slot 0 and may be
            ' Nothing when the service returns a nil "Result".
            Dim results() As Object = Me.Invoke("getToteBetsOnMarket", New Object() {request})
            Return CType(results(0),GetToteBetsOnMarketResp)
        End Function
        
        '''<remarks/>
        Public Function BegingetToteBetsOnMarket(ByVal request As GetToteBetsOnMarketReq, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getToteBetsOnMarket", New Object() {request}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndgetToteBetsOnMarket(ByVal asyncResult As System.IAsyncResult) As GetToteBetsOnMarketResp
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),GetToteBetsOnMarketResp)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getToteBetsOnMarketAsync(ByVal request As GetToteBetsOnMarketReq)
            Me.getToteBetsOnMarketAsync(request, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getToteBetsOnMarketAsync(ByVal request As GetToteBetsOnMarketReq, ByVal userState As Object)
            If (Me.getToteBetsOnMarketOperationCompleted Is Nothing) Then
                Me.getToteBetsOnMarketOperationCompleted = AddressOf Me.OngetToteBetsOnMarketOperationCompleted
            End If
            ' Completion is routed through OngetToteBetsOnMarketOperationCompleted to
            ' getToteBetsOnMarketCompleted.
            Me.InvokeAsync("getToteBetsOnMarket", New Object() {request}, Me.getToteBetsOnMarketOperationCompleted, userState)
        End Sub
        
        Private Sub OngetToteBetsOnMarketOperationCompleted(ByVal arg As Object)
            If (Not (Me.getToteBetsOnMarketCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' This is the last operation's completion relay. It checks its own backing field
                ' in the same way as the six before it.
                RaiseEvent getToteBetsOnMarketCompleted(Me, New getToteBetsOnMarketCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels the pending InvokeAsync call started with this exact userState. Its
            ' Completed event then reports Cancelled as True. Calls started without a userState
            ' cannot be targeted this way.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Treats a URL as local only when its host is the name localhost, compared ignoring case,
        ''' and its port is 1024 or higher. Example: localhost on port 8080 is true, localhost on
        ''' port 80 is false, and the loopback IP address on port 8080 is false, because only the
        ''' host name is compared.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A missing URL counts as not local and returns before it is parsed, so the
            ' constructor and the Url setter can check an unset base URL without throwing.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' The Uri constructor throws UriFormatException for a relative or malformed string.
            ' That exception would propagate out of the Url setter or the constructor.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Both tests must pass: a high port alone or a localhost host alone is not enough.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2612.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.betfair.com/publicapi/types/tote/v1/")>  _
    Public Class GetToteActiveMeetingsReq
        Inherits APIRequest
        
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2612.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetToteBetsOnMarketReq)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetToteBetHistoryReq)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetToteBetsReq)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PlaceToteBetsReq)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetTotePoolInfoReq)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetTotePoolsReq)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetToteActiveMeetingsReq)),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.betfair.com/publicapi/types/tote/v1/")>  _
    Public MustInherit Class APIRequest
        
        ''' <summary>
        ''' Holds the header sent inside every request derived from this class. It is Nothing until
        ''' a caller assigns it.
        ''' </summary>
        Private headerField As APIRequestHeader
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property header() As APIRequestHeader
            Get
                ' Returns the stored header object itself, so changes made through it are seen by
                ' every later send that uses this request.
                Return Me.headerField
            End Get
            Set
                ' Assigning Nothing is allowed. Because the element is nillable, the request then
                ' carries an explicit nil header element instead of leaving it out.
                Me.headerField = value
            End Set
        End Property
        
    End Class
    
End Namespace
