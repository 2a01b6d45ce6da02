' Wraps a remote SOAP web service so the rest of the program can call each of its operations as an
' ordinary method on one client object. Every operation comes in three shapes, and all of them run
' through the inherited protocol class: a blocking call through Invoke, a Begin/End pair through
' BeginInvoke and EndInvoke, and an event-based ...Async overload. The reply to an ...Async call
' reaches a private On...OperationCompleted method, which repackages it and raises the matching
' ...Completed event. The constructor reads the endpoint from application settings. The shadowed
' Url and UseDefaultCredentials properties share one flag, so credentials switched on
' automatically for a localhost endpoint are dropped when the endpoint moves elsewhere.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace raldador1
    
    ''' <summary>
    ''' Declares the SOAP binding this client speaks. The namespace given here is repeated as
    ''' RequestNamespace and ResponseNamespace on every operation below, so a change of service
    ''' namespace means editing all of those attributes together. DebuggerStepThrough makes the
    ''' debugger step over these members rather than into them, so put a breakpoint inside a member
    ''' to trace a call. DesignerCategory "code" keeps the class opening in the code view instead of
    ''' a component designer surface.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="Service1Soap", [Namespace]:="https://www.raldador1-software.co.uk/")>  _
    Public Class Service1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each ...OperationCompleted field caches the delegate handed to InvokeAsync for one
        ''' operation. It starts as Nothing, is filled on the first event-based call to that
        ''' operation, and is reused for every later call on the same instance, so each operation
        ''' allocates its callback delegate at most once per client object. Only the matching
        ''' ...Async overload reads it. Clearing it does no harm, because the next call simply
        ''' recreates it.
        ''' </summary>
        Private getRaldadorMessageOperationCompleted As System.Threading.SendOrPostCallback
        
        Private queryEmailOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getSilksOperationCompleted As System.Threading.SendOrPostCallback
        
        Private checkRegistrationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private sendUpdateEmailOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Field names follow the operation names exactly, underscores and capitals included. Each
        ''' field is paired only with its own On...OperationCompleted method, so a renamed operation
        ''' needs the field, the handler and the AddressOf line renamed together.
        ''' </summary>
        Private BA_Betdaq_checkRegistrationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private register_BA_Betdaq_UserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private checkBetfairRegistrationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private checkBetfairRegistration2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private getVersionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private isExpiredOperationCompleted As System.Threading.SendOrPostCallback
        
        Private setBetfairExpiryOperationCompleted As System.Threading.SendOrPostCallback
        
        Private setBetfairExpiriesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getBetfairExpiryOperationCompleted As System.Threading.SendOrPostCallback
        
        Private usePromoCodeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private registerBetfairUserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getSubTokenOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getCountriesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getRaceTimesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The four file-download operations each get their own callback field even though their
        ''' wire shapes are identical, because each completion path raises a different event with
        ''' its own args type.
        ''' </summary>
        Private getFileOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetFileOfficialBAOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetFile_BA_Betdaq_BetaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetFile_BA_BetdaqOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getLatestSoccerScoresOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether the credential setting is the caller's choice. The constructor leaves it
        ''' False only when it switched default credentials on by itself for a localhost endpoint.
        ''' The Url setter reads it to decide whether it may undo that automatic choice. Any
        ''' assignment through the shadowed UseDefaultCredentials setter turns it True, and nothing
        ''' outside the constructor turns it back.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Builds a client bound to the endpoint stored in application settings, so editing that
        ''' setting redirects every instance without touching this code. No request is sent here;
        ''' the first network traffic happens when an operation method is called.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Assigns through the shadowed Url setter, so its credential check also runs during
            ' construction. That check can only ever switch default credentials off, and they
            ' start off, so at this point it changes nothing and the settings value is simply
            ' stored. The settings entry must be an absolute URI, or the check on the next line
            ' throws UriFormatException out of the constructor.
            Me.Url = My.MySettings.Default.Betting_Assistant_raldador1_Service1
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Goes through the shadowed property, which also marks the flag as explicit. The
                ' next line must come after it to clear that mark. Otherwise the Url setter would
                ' treat this automatic choice as the caller's and never undo it.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local endpoint the flag is set True immediately. As a result, later
                ' Url changes never adjust credentials on such a client; the automatic undo exists
                ' only for a client constructed on a local endpoint.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows rather than overrides the base property. Code that holds this object through a
        ''' variable of the base protocol type reaches the base Url directly and skips the
        ''' credential bookkeeping in the setter. The getter adds nothing of its own.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions are required: the current endpoint is local, its credential
                ' setting was chosen automatically, and the new endpoint is not local. Example: a
                ' client built on localhost:8080 has credentials on and the flag False; pointing
                ' it at a remote host turns credentials off. Had the caller set
                ' UseDefaultCredentials itself, the setting would stay as set. The old URL has to
                ' be tested before the assignment below, because after it MyBase.Url already holds
                ' the new value.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the explicit flag stays False. Going
                    ' through the shadowed setter would record this automatic reset as a caller
                    ' decision.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadowed so that every assignment made by callers is recorded in the flag. As with Url,
        ''' an assignment made through a base-type reference bypasses that record and reaches the
        ''' base property directly.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Because this is the only place outside the constructor that touches the flag, a
                ' single explicit assignment, even of the value already in effect, stops the Url
                ' setter from adjusting credentials for the rest of this instance's life.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' One event per operation, raised only for calls started through the matching ...Async
        ''' overloads; the blocking and Begin/End forms never raise these events. Handlers run on
        ''' the synchronization context captured when the ...Async call was made, which means the UI
        ''' thread for a call started from a WinForms UI thread. Failures arrive here too, carried
        ''' in Error rather than thrown, so handlers should check Error and Cancelled before reading
        ''' any result.
        ''' </summary>
        Public Event getRaldadorMessageCompleted As getRaldadorMessageCompletedEventHandler
        
        Public Event queryEmailCompleted As queryEmailCompletedEventHandler
        
        Public Event getSilksCompleted As getSilksCompletedEventHandler
        
        Public Event checkRegistrationCompleted As checkRegistrationCompletedEventHandler
        
        Public Event sendUpdateEmailCompleted As sendUpdateEmailCompletedEventHandler
        
        Public Event BA_Betdaq_checkRegistrationCompleted As BA_Betdaq_checkRegistrationCompletedEventHandler
        
        Public Event register_BA_Betdaq_UserCompleted As register_BA_Betdaq_UserCompletedEventHandler
        
        Public Event checkBetfairRegistrationCompleted As checkBetfairRegistrationCompletedEventHandler
        
        Public Event checkBetfairRegistration2Completed As checkBetfairRegistration2CompletedEventHandler
        
        Public Event getVersionCompleted As getVersionCompletedEventHandler
        
        Public Event isExpiredCompleted As isExpiredCompletedEventHandler
        
        Public Event setBetfairExpiryCompleted As setBetfairExpiryCompletedEventHandler
        
        Public Event setBetfairExpiriesCompleted As setBetfairExpiriesCompletedEventHandler
        
        Public Event getBetfairExpiryCompleted As getBetfairExpiryCompletedEventHandler
        
        Public Event usePromoCodeCompleted As usePromoCodeCompletedEventHandler
        
        Public Event registerBetfairUserCompleted As registerBetfairUserCompletedEventHandler
        
        Public Event getSubTokenCompleted As getSubTokenCompletedEventHandler
        
        Public Event getCountriesCompleted As getCountriesCompletedEventHandler
        
        Public Event getRaceTimesCompleted As getRaceTimesCompletedEventHandler
        
        ''' <summary>
        ''' Each of the four file events has its own handler type and args type, although the
        ''' payload is a byte array in every case, so a handler written for one of them cannot be
        ''' attached to another.
        ''' </summary>
        Public Event getFileCompleted As getFileCompletedEventHandler
        
        Public Event GetFileOfficialBACompleted As GetFileOfficialBACompletedEventHandler
        
        Public Event GetFile_BA_Betdaq_BetaCompleted As GetFile_BA_Betdaq_BetaCompletedEventHandler
        
        Public Event GetFile_BA_BetdaqCompleted As GetFile_BA_BetdaqCompletedEventHandler
        
        Public Event getLatestSoccerScoresCompleted As getLatestSoccerScoresCompletedEventHandler
        
        ''' <summary>
        ''' The first argument is the SOAPAction header value for this operation. Literal use with
        ''' the Wrapped parameter style puts the request inside one element named after the
        ''' operation, in the request namespace, with each parameter as a child element. Every
        ''' operation below carries an attribute of the same shape, differing only in its action
        ''' name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/getRaldadorMessage", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getRaldadorMessage() As String()
            ' Invoke finds this method's SOAP metadata by the name string, so the string must
            ' match the name of the .NET method that carries the attribute; renaming one without
            ' the other fails only at call time. New Object(-1) {} is an empty argument array
            ' because the operation takes no parameters. The call blocks the calling thread until
            ' the reply arrives, and server faults or transport errors are thrown from here.
            Dim results() As Object = Me.Invoke("getRaldadorMessage", New Object(-1) {})
            ' Invoke returns the response values with the return value first, so element 0 is the
            ' deserialised string array. If that slot holds Nothing, the caller receives Nothing
            ' rather than an empty array and must test for it before iterating.
            Return CType(results(0),String())
        End Function
        
        ''' <summary>
        ''' Starts the same request without blocking and returns at once. The caller must later pass
        ''' the returned IAsyncResult to EndgetRaldadorMessage, either inside callback or after
        ''' waiting on the handle, to obtain the result. asyncState travels unchanged to
        ''' IAsyncResult.AsyncState and is never sent to the server.
        ''' </summary>
        Public Function BegingetRaldadorMessage(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getRaldadorMessage", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' EndInvoke waits if the request is still running. Any failure of the request is rethrown
        ''' here, not in the Begin call, and the result slot is then read the same way as in the
        ''' blocking form.
        ''' </summary>
        Public Function EndgetRaldadorMessage(ByVal asyncResult As System.IAsyncResult) As String()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String())
        End Function
        
        ''' <summary>
        ''' Convenience overload that passes Nothing as the user state. Completions of calls started
        ''' this way carry no state that would tell them apart in the completed handler.
        ''' </summary>
        Public Overloads Sub getRaldadorMessageAsync()
            Me.getRaldadorMessageAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based form. It returns immediately; the reply later reaches
        ''' OngetRaldadorMessageOperationCompleted and then the getRaldadorMessageCompleted event.
        ''' userState is the token CancelAsync uses to find this call, so give each concurrent call
        ''' its own object whenever cancellation or correlation matters.
        ''' </summary>
        Public Overloads Sub getRaldadorMessageAsync(ByVal userState As Object)
            ' Creates the cached delegate on first use only. The same delegate instance serves
            ' every concurrent call, which works because each call's identity travels in
            ' userState, not in the delegate.
            If (Me.getRaldadorMessageOperationCompleted Is Nothing) Then
                Me.getRaldadorMessageOperationCompleted = AddressOf Me.OngetRaldadorMessageOperationCompleted
            End If
            Me.InvokeAsync("getRaldadorMessage", New Object(-1) {}, Me.getRaldadorMessageOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Invoked by the base class through the SendOrPostCallback signature, which is why the
        ''' argument is typed Object. InvokeAsync supplies an InvokeCompletedEventArgs here, and the
        ''' cast on the next lines depends on that.
        ''' </summary>
        Private Sub OngetRaldadorMessageOperationCompleted(ByVal arg As Object)
            ' Reads the backing field that VB declares implicitly for the event. Nothing means no
            ' handler is attached, in which case the reply is discarded without building an args
            ' object. A handler attached after the reply has arrived does not receive it.
            If (Not (Me.getRaldadorMessageCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes the whole Results array together with Error, Cancelled and UserState into
                ' the typed args object. That object is what handlers receive, so the way they
                ' read element 0 depends on it and not on this method.
                RaiseEvent getRaldadorMessageCompleted(Me, New getRaldadorMessageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends seven strings as child elements named after the parameters, in this order:
        ''' userName, userActualName, emailAddr, topic, product, os, msg. Renaming a parameter
        ''' changes its element name on the wire, so the server would no longer recognise it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/queryEmail", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub queryEmail(ByVal userName As String, ByVal userActualName As String, ByVal emailAddr As String, ByVal topic As String, ByVal product As String, ByVal os As String, ByVal msg As String)
            ' The response carries no value, so the returned array is ignored and success is
            ' simply the absence of an exception. Values are paired with parameters by position,
            ' so this array must keep the order of the signature above.
            Me.Invoke("queryEmail", New Object() {userName, userActualName, emailAddr, topic, product, os, msg})
        End Sub
        
        ''' <summary>
        ''' Takes the same seven strings followed by callback and asyncState. This form builds its
        ''' own copy of the argument array, so a parameter change has to be repeated here, in the
        ''' blocking call, and in both Async overloads.
        ''' </summary>
        Public Function BeginqueryEmail(ByVal userName As String, ByVal userActualName As String, ByVal emailAddr As String, ByVal topic As String, ByVal product As String, ByVal os As String, ByVal msg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("queryEmail", New Object() {userName, userActualName, emailAddr, topic, product, os, msg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Still needed even though nothing is returned, because EndInvoke is where a failure of
        ''' the Begin call surfaces; a caller that skips it never sees that failure.
        ''' </summary>
        Public Sub EndqueryEmail(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        Public Overloads Sub queryEmailAsync(ByVal userName As String, ByVal userActualName As String, ByVal emailAddr As String, ByVal topic As String, ByVal product As String, ByVal os As String, ByVal msg As String)
            Me.queryEmailAsync(userName, userActualName, emailAddr, topic, product, os, msg, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState follows the seven strings but is not placed in the argument array, so it is
        ''' never sent to the server. It stays on the client to identify this call to CancelAsync
        ''' and to the completed handler.
        ''' </summary>
        Public Overloads Sub queryEmailAsync(ByVal userName As String, ByVal userActualName As String, ByVal emailAddr As String, ByVal topic As String, ByVal product As String, ByVal os As String, ByVal msg As String, ByVal userState As Object)
            If (Me.queryEmailOperationCompleted Is Nothing) Then
                Me.queryEmailOperationCompleted = AddressOf Me.OnqueryEmailOperationCompleted
            End If
            Me.InvokeAsync("queryEmail", New Object() {userName, userActualName, emailAddr, topic, product, os, msg}, Me.queryEmailOperationCompleted, userState)
        End Sub
        
        Private Sub OnqueryEmailOperationCompleted(ByVal arg As Object)
            If (Not (Me.queryEmailCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' This operation has no result, so the general AsyncCompletedEventArgs is enough
                ' and invokeArgs.Results is not forwarded. Handlers still learn of failures
                ' through Error.
                RaiseEvent queryEmailCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The XML serializer writes marketDate as an xsd:dateTime, so its Kind (local, UTC or
        ''' unspecified) decides whether and which offset is sent. marketId is sent as text exactly
        ''' as given.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/getSilks", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getSilks(ByVal marketId As String, ByVal marketDate As Date) As String
            Dim results() As Object = Me.Invoke("getSilks", New Object() {marketId, marketDate})
            ' A single string comes back. If the response element is missing, the slot holds
            ' Nothing and so does the value returned to the caller.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The callback given here runs when the response arrives, normally on a pool thread rather
        ''' than the UI thread. Unlike the ...Async form, nothing in this path marshals back to a
        ''' synchronization context, so UI code in the callback must marshal for itself.
        ''' </summary>
        Public Function BegingetSilks(ByVal marketId As String, ByVal marketDate As Date, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getSilks", New Object() {marketId, marketDate}, callback, asyncState)
        End Function
        
        Public Function EndgetSilks(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub getSilksAsync(ByVal marketId As String, ByVal marketDate As Date)
            Me.getSilksAsync(marketId, marketDate, Nothing)
        End Sub
        
        Public Overloads Sub getSilksAsync(ByVal marketId As String, ByVal marketDate As Date, ByVal userState As Object)
            If (Me.getSilksOperationCompleted Is Nothing) Then
                Me.getSilksOperationCompleted = AddressOf Me.OngetSilksOperationCompleted
            End If
            Me.InvokeAsync("getSilks", New Object() {marketId, marketDate}, Me.getSilksOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Because the base class posts this method to the context captured by getSilksAsync, a
        ''' handler for a call started on the UI thread may update controls directly.
        ''' </summary>
        Private Sub OngetSilksOperationCompleted(ByVal arg As Object)
            If (Not (Me.getSilksCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getSilksCompleted(Me, New getSilksCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends only userName and returns the server's answer as a string. This class passes that
        ''' text through without interpreting it, so any meaning given to particular replies lives
        ''' in the calling code.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/checkRegistration", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function checkRegistration(ByVal userName As String) As String
            Dim results() As Object = Me.Invoke("checkRegistration", New Object() {userName})
            Return CType(results(0),String)
        End Function
        
        Public Function BegincheckRegistration(ByVal userName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("checkRegistration", New Object() {userName}, callback, asyncState)
        End Function
        
        Public Function EndcheckRegistration(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub checkRegistrationAsync(ByVal userName As String)
            Me.checkRegistrationAsync(userName, Nothing)
        End Sub
        
        Public Overloads Sub checkRegistrationAsync(ByVal userName As String, ByVal userState As Object)
            If (Me.checkRegistrationOperationCompleted Is Nothing) Then
                Me.checkRegistrationOperationCompleted = AddressOf Me.OncheckRegistrationOperationCompleted
            End If
            Me.InvokeAsync("checkRegistration", New Object() {userName}, Me.checkRegistrationOperationCompleted, userState)
        End Sub
        
        Private Sub OncheckRegistrationOperationCompleted(ByVal arg As Object)
            If (Not (Me.checkRegistrationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent checkRegistrationCompleted(Me, New checkRegistrationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns nothing, but Invoke still waits for the server's empty reply before returning,
        ''' so a server error is thrown to the caller rather than lost.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/sendUpdateEmail", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub sendUpdateEmail(ByVal customerNumber As String, ByVal version As String)
            Me.Invoke("sendUpdateEmail", New Object() {customerNumber, version})
        End Sub
        
        Public Function BeginsendUpdateEmail(ByVal customerNumber As String, ByVal version As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("sendUpdateEmail", New Object() {customerNumber, version}, callback, asyncState)
        End Function
        
        Public Sub EndsendUpdateEmail(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        Public Overloads Sub sendUpdateEmailAsync(ByVal customerNumber As String, ByVal version As String)
            Me.sendUpdateEmailAsync(customerNumber, version, Nothing)
        End Sub
        
        Public Overloads Sub sendUpdateEmailAsync(ByVal customerNumber As String, ByVal version As String, ByVal userState As Object)
            If (Me.sendUpdateEmailOperationCompleted Is Nothing) Then
                Me.sendUpdateEmailOperationCompleted = AddressOf Me.OnsendUpdateEmailOperationCompleted
            End If
            Me.InvokeAsync("sendUpdateEmail", New Object() {customerNumber, version}, Me.sendUpdateEmailOperationCompleted, userState)
        End Sub
        
        Private Sub OnsendUpdateEmailOperationCompleted(ByVal arg As Object)
            If (Not (Me.sendUpdateEmailCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Like queryEmail, this void operation completes with a plain
                ' AsyncCompletedEventArgs, so handlers get Error, Cancelled and UserState but no
                ' Result.
                RaiseEvent sendUpdateEmailCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Differs from checkRegistration by also sending versionNumber. The two operations have
        ''' separate action names, callback fields and events, so changing one never affects the
        ''' other.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/BA_Betdaq_checkRegistration", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BA_Betdaq_checkRegistration(ByVal userName As String, ByVal versionNumber As String) As String
            Dim results() As Object = Me.Invoke("BA_Betdaq_checkRegistration", New Object() {userName, versionNumber})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginBA_Betdaq_checkRegistration(ByVal userName As String, ByVal versionNumber As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("BA_Betdaq_checkRegistration", New Object() {userName, versionNumber}, callback, asyncState)
        End Function
        
        Public Function EndBA_Betdaq_checkRegistration(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub BA_Betdaq_checkRegistrationAsync(ByVal userName As String, ByVal versionNumber As String)
            Me.BA_Betdaq_checkRegistrationAsync(userName, versionNumber, Nothing)
        End Sub
        
        Public Overloads Sub BA_Betdaq_checkRegistrationAsync(ByVal userName As String, ByVal versionNumber As String, ByVal userState As Object)
            If (Me.BA_Betdaq_checkRegistrationOperationCompleted Is Nothing) Then
                Me.BA_Betdaq_checkRegistrationOperationCompleted = AddressOf Me.OnBA_Betdaq_checkRegistrationOperationCompleted
            End If
            Me.InvokeAsync("BA_Betdaq_checkRegistration", New Object() {userName, versionNumber}, Me.BA_Betdaq_checkRegistrationOperationCompleted, userState)
        End Sub
        
        Private Sub OnBA_Betdaq_checkRegistrationOperationCompleted(ByVal arg As Object)
            If (Not (Me.BA_Betdaq_checkRegistrationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent BA_Betdaq_checkRegistrationCompleted(Me, New BA_Betdaq_checkRegistrationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Five strings in the fixed order firstName, lastName, emailAddr, userName, country. The
        ''' same order is written out separately in all four forms of this call, so a new parameter
        ''' has to be added to each argument array in the same position.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/register_BA_Betdaq_User", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function register_BA_Betdaq_User(ByVal firstName As String, ByVal lastName As String, ByVal emailAddr As String, ByVal userName As String, ByVal country As String) As String
            Dim results() As Object = Me.Invoke("register_BA_Betdaq_User", New Object() {firstName, lastName, emailAddr, userName, country})
            Return CType(results(0),String)
        End Function
        
        Public Function Beginregister_BA_Betdaq_User(ByVal firstName As String, ByVal lastName As String, ByVal emailAddr As String, ByVal userName As String, ByVal country As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("register_BA_Betdaq_User", New Object() {firstName, lastName, emailAddr, userName, country}, callback, asyncState)
        End Function
        
        Public Function Endregister_BA_Betdaq_User(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub register_BA_Betdaq_UserAsync(ByVal firstName As String, ByVal lastName As String, ByVal emailAddr As String, ByVal userName As String, ByVal country As String)
            Me.register_BA_Betdaq_UserAsync(firstName, lastName, emailAddr, userName, country, Nothing)
        End Sub
        
        Public Overloads Sub register_BA_Betdaq_UserAsync(ByVal firstName As String, ByVal lastName As String, ByVal emailAddr As String, ByVal userName As String, ByVal country As String, ByVal userState As Object)
            If (Me.register_BA_Betdaq_UserOperationCompleted Is Nothing) Then
                Me.register_BA_Betdaq_UserOperationCompleted = AddressOf Me.Onregister_BA_Betdaq_UserOperationCompleted
            End If
            Me.InvokeAsync("register_BA_Betdaq_User", New Object() {firstName, lastName, emailAddr, userName, country}, Me.register_BA_Betdaq_UserOperationCompleted, userState)
        End Sub
        
        Private Sub Onregister_BA_Betdaq_UserOperationCompleted(ByVal arg As Object)
            If (Not (Me.register_BA_Betdaq_UserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent register_BA_Betdaq_UserCompleted(Me, New register_BA_Betdaq_UserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns a Boolean, unlike most operations here, which return strings; the XML serializer
        ''' reads the response element as xsd:boolean, so the server must send true or false (or 1
        ''' or 0).
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/checkBetfairRegistration", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function checkBetfairRegistration(ByVal userName As String, ByVal ausUser As String) As Boolean
            Dim results() As Object = Me.Invoke("checkBetfairRegistration", New Object() {userName, ausUser})
            ' CType unboxes the result slot to Boolean. VB's CType turns Nothing into False, so if
            ' the slot ever held Nothing the caller would see False rather than an error.
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BegincheckBetfairRegistration(ByVal userName As String, ByVal ausUser As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("checkBetfairRegistration", New Object() {userName, ausUser}, callback, asyncState)
        End Function
        
        Public Function EndcheckBetfairRegistration(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub checkBetfairRegistrationAsync(ByVal userName As String, ByVal ausUser As String)
            Me.checkBetfairRegistrationAsync(userName, ausUser, Nothing)
        End Sub
        
        Public Overloads Sub checkBetfairRegistrationAsync(ByVal userName As String, ByVal ausUser As String, ByVal userState As Object)
            If (Me.checkBetfairRegistrationOperationCompleted Is Nothing) Then
                Me.checkBetfairRegistrationOperationCompleted = AddressOf Me.OncheckBetfairRegistrationOperationCompleted
            End If
            Me.InvokeAsync("checkBetfairRegistration", New Object() {userName, ausUser}, Me.checkBetfairRegistrationOperationCompleted, userState)
        End Sub
        
        Private Sub OncheckBetfairRegistrationOperationCompleted(ByVal arg As Object)
            If (Not (Me.checkBetfairRegistrationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent checkBetfairRegistrationCompleted(Me, New checkBetfairRegistrationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Shares its name stem with checkBetfairRegistration but takes only userName and returns a
        ''' String rather than a Boolean, so switching a caller from one to the other means changing
        ''' how it reads the result.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/checkBetfairRegistration2", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function checkBetfairRegistration2(ByVal userName As String) As String
            Dim results() As Object = Me.Invoke("checkBetfairRegistration2", New Object() {userName})
            Return CType(results(0),String)
        End Function
        
        Public Function BegincheckBetfairRegistration2(ByVal userName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("checkBetfairRegistration2", New Object() {userName}, callback, asyncState)
        End Function
        
        Public Function EndcheckBetfairRegistration2(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub checkBetfairRegistration2Async(ByVal userName As String)
            Me.checkBetfairRegistration2Async(userName, Nothing)
        End Sub
        
        Public Overloads Sub checkBetfairRegistration2Async(ByVal userName As String, ByVal userState As Object)
            If (Me.checkBetfairRegistration2OperationCompleted Is Nothing) Then
                Me.checkBetfairRegistration2OperationCompleted = AddressOf Me.OncheckBetfairRegistration2OperationCompleted
            End If
            Me.InvokeAsync("checkBetfairRegistration2", New Object() {userName}, Me.checkBetfairRegistration2OperationCompleted, userState)
        End Sub
        
        Private Sub OncheckBetfairRegistration2OperationCompleted(ByVal arg As Object)
            If (Not (Me.checkBetfairRegistration2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent checkBetfairRegistration2Completed(Me, New checkBetfairRegistration2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends the app argument and returns the server's string as is. No comparison with the
        ''' running program's version happens in this class.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/getVersion", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getVersion(ByVal app As String) As String
            Dim results() As Object = Me.Invoke("getVersion", New Object() {app})
            Return CType(results(0),String)
        End Function
        
        Public Function BegingetVersion(ByVal app As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getVersion", New Object() {app}, callback, asyncState)
        End Function
        
        Public Function EndgetVersion(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub getVersionAsync(ByVal app As String)
            Me.getVersionAsync(app, Nothing)
        End Sub
        
        Public Overloads Sub getVersionAsync(ByVal app As String, ByVal userState As Object)
            If (Me.getVersionOperationCompleted Is Nothing) Then
                Me.getVersionOperationCompleted = AddressOf Me.OngetVersionOperationCompleted
            End If
            Me.InvokeAsync("getVersion", New Object() {app}, Me.getVersionOperationCompleted, userState)
        End Sub
        
        Private Sub OngetVersionOperationCompleted(ByVal arg As Object)
            If (Not (Me.getVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getVersionCompleted(Me, New getVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns a String, not a Boolean, so callers must interpret the text themselves. app and
        ''' appVer are sent in that order as two separate elements.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/isExpired", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function isExpired(ByVal app As String, ByVal appVer As String) As String
            Dim results() As Object = Me.Invoke("isExpired", New Object() {app, appVer})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginisExpired(ByVal app As String, ByVal appVer As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("isExpired", New Object() {app, appVer}, callback, asyncState)
        End Function
        
        Public Function EndisExpired(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub isExpiredAsync(ByVal app As String, ByVal appVer As String)
            Me.isExpiredAsync(app, appVer, Nothing)
        End Sub
        
        Public Overloads Sub isExpiredAsync(ByVal app As String, ByVal appVer As String, ByVal userState As Object)
            If (Me.isExpiredOperationCompleted Is Nothing) Then
                Me.isExpiredOperationCompleted = AddressOf Me.OnisExpiredOperationCompleted
            End If
            Me.InvokeAsync("isExpired", New Object() {app, appVer}, Me.isExpiredOperationCompleted, userState)
        End Sub
        
        Private Sub OnisExpiredOperationCompleted(ByVal arg As Object)
            If (Not (Me.isExpiredCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent isExpiredCompleted(Me, New isExpiredCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends id, expiry and password in that order as separate elements. setBetfairExpiries
        ''' below has exactly the same signature, so the action name is the only thing that routes a
        ''' call to one operation or the other on the server.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/setBetfairExpiry", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function setBetfairExpiry(ByVal id As String, ByVal expiry As String, ByVal password As String) As String
            Dim results() As Object = Me.Invoke("setBetfairExpiry", New Object() {id, expiry, password})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginsetBetfairExpiry(ByVal id As String, ByVal expiry As String, ByVal password As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("setBetfairExpiry", New Object() {id, expiry, password}, callback, asyncState)
        End Function
        
        Public Function EndsetBetfairExpiry(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub setBetfairExpiryAsync(ByVal id As String, ByVal expiry As String, ByVal password As String)
            Me.setBetfairExpiryAsync(id, expiry, password, Nothing)
        End Sub
        
        Public Overloads Sub setBetfairExpiryAsync(ByVal id As String, ByVal expiry As String, ByVal password As String, ByVal userState As Object)
            If (Me.setBetfairExpiryOperationCompleted Is Nothing) Then
                Me.setBetfairExpiryOperationCompleted = AddressOf Me.OnsetBetfairExpiryOperationCompleted
            End If
            Me.InvokeAsync("setBetfairExpiry", New Object() {id, expiry, password}, Me.setBetfairExpiryOperationCompleted, userState)
        End Sub
        
        Private Sub OnsetBetfairExpiryOperationCompleted(ByVal arg As Object)
            If (Not (Me.setBetfairExpiryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent setBetfairExpiryCompleted(Me, New setBetfairExpiryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Identical parameter list to setBetfairExpiry. Calling the wrong one of the two compiles
        ''' without complaint, so the choice must be checked by reading the caller.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/setBetfairExpiries", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function setBetfairExpiries(ByVal id As String, ByVal expiry As String, ByVal password As String) As String
            Dim results() As Object = Me.Invoke("setBetfairExpiries", New Object() {id, expiry, password})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginsetBetfairExpiries(ByVal id As String, ByVal expiry As String, ByVal password As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("setBetfairExpiries", New Object() {id, expiry, password}, callback, asyncState)
        End Function
        
        Public Function EndsetBetfairExpiries(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub setBetfairExpiriesAsync(ByVal id As String, ByVal expiry As String, ByVal password As String)
            Me.setBetfairExpiriesAsync(id, expiry, password, Nothing)
        End Sub
        
        Public Overloads Sub setBetfairExpiriesAsync(ByVal id As String, ByVal expiry As String, ByVal password As String, ByVal userState As Object)
            If (Me.setBetfairExpiriesOperationCompleted Is Nothing) Then
                Me.setBetfairExpiriesOperationCompleted = AddressOf Me.OnsetBetfairExpiriesOperationCompleted
            End If
            Me.InvokeAsync("setBetfairExpiries", New Object() {id, expiry, password}, Me.setBetfairExpiriesOperationCompleted, userState)
        End Sub
        
        Private Sub OnsetBetfairExpiriesOperationCompleted(ByVal arg As Object)
            If (Not (Me.setBetfairExpiriesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent setBetfairExpiriesCompleted(Me, New setBetfairExpiriesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes one vendorClientId and returns the expiry as a string. No date parsing happens
        ''' here, so the format is whatever the server sends.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/getBetfairExpiry", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getBetfairExpiry(ByVal vendorClientId As String) As String
            Dim results() As Object = Me.Invoke("getBetfairExpiry", New Object() {vendorClientId})
            Return CType(results(0),String)
        End Function
        
        Public Function BegingetBetfairExpiry(ByVal vendorClientId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getBetfairExpiry", New Object() {vendorClientId}, callback, asyncState)
        End Function
        
        Public Function EndgetBetfairExpiry(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub getBetfairExpiryAsync(ByVal vendorClientId As String)
            Me.getBetfairExpiryAsync(vendorClientId, Nothing)
        End Sub
        
        Public Overloads Sub getBetfairExpiryAsync(ByVal vendorClientId As String, ByVal userState As Object)
            If (Me.getBetfairExpiryOperationCompleted Is Nothing) Then
                Me.getBetfairExpiryOperationCompleted = AddressOf Me.OngetBetfairExpiryOperationCompleted
            End If
            Me.InvokeAsync("getBetfairExpiry", New Object() {vendorClientId}, Me.getBetfairExpiryOperationCompleted, userState)
        End Sub
        
        Private Sub OngetBetfairExpiryOperationCompleted(ByVal arg As Object)
            If (Not (Me.getBetfairExpiryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getBetfairExpiryCompleted(Me, New getBetfairExpiryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends vendorClientId and promoCode and gets back a Boolean, unboxed by CType in the same
        ''' way as checkBetfairRegistration, so a Nothing slot would reach the caller as False.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/usePromoCode", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function usePromoCode(ByVal vendorClientId As String, ByVal promoCode As String) As Boolean
            Dim results() As Object = Me.Invoke("usePromoCode", New Object() {vendorClientId, promoCode})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginusePromoCode(ByVal vendorClientId As String, ByVal promoCode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("usePromoCode", New Object() {vendorClientId, promoCode}, callback, asyncState)
        End Function
        
        Public Function EndusePromoCode(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub usePromoCodeAsync(ByVal vendorClientId As String, ByVal promoCode As String)
            Me.usePromoCodeAsync(vendorClientId, promoCode, Nothing)
        End Sub
        
        Public Overloads Sub usePromoCodeAsync(ByVal vendorClientId As String, ByVal promoCode As String, ByVal userState As Object)
            If (Me.usePromoCodeOperationCompleted Is Nothing) Then
                Me.usePromoCodeOperationCompleted = AddressOf Me.OnusePromoCodeOperationCompleted
            End If
            Me.InvokeAsync("usePromoCode", New Object() {vendorClientId, promoCode}, Me.usePromoCodeOperationCompleted, userState)
        End Sub
        
        Private Sub OnusePromoCodeOperationCompleted(ByVal arg As Object)
            If (Not (Me.usePromoCodeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent usePromoCodeCompleted(Me, New usePromoCodeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Seven positional strings. The first five match register_BA_Betdaq_User, and options and
        ''' searchTerms are added at the end. The order in the argument array is the order of the
        ''' elements written into the request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/registerBetfairUser", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function registerBetfairUser(ByVal firstName As String, ByVal lastName As String, ByVal emailAddr As String, ByVal userName As String, ByVal country As String, ByVal options As String, ByVal searchTerms As String) As String
            Dim results() As Object = Me.Invoke("registerBetfairUser", New Object() {firstName, lastName, emailAddr, userName, country, options, searchTerms})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginregisterBetfairUser(ByVal firstName As String, ByVal lastName As String, ByVal emailAddr As String, ByVal userName As String, ByVal country As String, ByVal options As String, ByVal searchTerms As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("registerBetfairUser", New Object() {firstName, lastName, emailAddr, userName, country, options, searchTerms}, callback, asyncState)
        End Function
        
        Public Function EndregisterBetfairUser(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub registerBetfairUserAsync(ByVal firstName As String, ByVal lastName As String, ByVal emailAddr As String, ByVal userName As String, ByVal country As String, ByVal options As String, ByVal searchTerms As String)
            Me.registerBetfairUserAsync(firstName, lastName, emailAddr, userName, country, options, searchTerms, Nothing)
        End Sub
        
        Public Overloads Sub registerBetfairUserAsync(ByVal firstName As String, ByVal lastName As String, ByVal emailAddr As String, ByVal userName As String, ByVal country As String, ByVal options As String, ByVal searchTerms As String, ByVal userState As Object)
            If (Me.registerBetfairUserOperationCompleted Is Nothing) Then
                Me.registerBetfairUserOperationCompleted = AddressOf Me.OnregisterBetfairUserOperationCompleted
            End If
            Me.InvokeAsync("registerBetfairUser", New Object() {firstName, lastName, emailAddr, userName, country, options, searchTerms}, Me.registerBetfairUserOperationCompleted, userState)
        End Sub
        
        Private Sub OnregisterBetfairUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.registerBetfairUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent registerBetfairUserCompleted(Me, New registerBetfairUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Two strings in, one string out. The returned value is not cached on this object, so
        ''' every call makes a new round trip to the server.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/getSubToken", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getSubToken(ByVal clientId As String, ByVal betfairUserName As String) As String
            Dim results() As Object = Me.Invoke("getSubToken", New Object() {clientId, betfairUserName})
            Return CType(results(0),String)
        End Function
        
        Public Function BegingetSubToken(ByVal clientId As String, ByVal betfairUserName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getSubToken", New Object() {clientId, betfairUserName}, callback, asyncState)
        End Function
        
        Public Function EndgetSubToken(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub getSubTokenAsync(ByVal clientId As String, ByVal betfairUserName As String)
            Me.getSubTokenAsync(clientId, betfairUserName, Nothing)
        End Sub
        
        Public Overloads Sub getSubTokenAsync(ByVal clientId As String, ByVal betfairUserName As String, ByVal userState As Object)
            If (Me.getSubTokenOperationCompleted Is Nothing) Then
                Me.getSubTokenOperationCompleted = AddressOf Me.OngetSubTokenOperationCompleted
            End If
            Me.InvokeAsync("getSubToken", New Object() {clientId, betfairUserName}, Me.getSubTokenOperationCompleted, userState)
        End Sub
        
        Private Sub OngetSubTokenOperationCompleted(ByVal arg As Object)
            If (Not (Me.getSubTokenCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getSubTokenCompleted(Me, New getSubTokenCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless like getRaldadorMessage, and likewise returns a string array. The
        ''' serializer builds that array from the repeated child elements of the response, and an
        ''' element with no children yields an empty array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/getCountries", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getCountries() As String()
            Dim results() As Object = Me.Invoke("getCountries", New Object(-1) {})
            Return CType(results(0),String())
        End Function
        
        Public Function BegingetCountries(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getCountries", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndgetCountries(ByVal asyncResult As System.IAsyncResult) As String()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String())
        End Function
        
        Public Overloads Sub getCountriesAsync()
            Me.getCountriesAsync(Nothing)
        End Sub
        
        Public Overloads Sub getCountriesAsync(ByVal userState As Object)
            If (Me.getCountriesOperationCompleted Is Nothing) Then
                Me.getCountriesOperationCompleted = AddressOf Me.OngetCountriesOperationCompleted
            End If
            Me.InvokeAsync("getCountries", New Object(-1) {}, Me.getCountriesOperationCompleted, userState)
        End Sub
        
        Private Sub OngetCountriesOperationCompleted(ByVal arg As Object)
            If (Not (Me.getCountriesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getCountriesCompleted(Me, New getCountriesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns everything as one string. Any structure inside it is left for callers to parse,
        ''' and this class adds no caching, so each call fetches it afresh.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/getRaceTimes", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getRaceTimes() As String
            Dim results() As Object = Me.Invoke("getRaceTimes", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BegingetRaceTimes(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getRaceTimes", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndgetRaceTimes(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub getRaceTimesAsync()
            Me.getRaceTimesAsync(Nothing)
        End Sub
        
        Public Overloads Sub getRaceTimesAsync(ByVal userState As Object)
            If (Me.getRaceTimesOperationCompleted Is Nothing) Then
                Me.getRaceTimesOperationCompleted = AddressOf Me.OngetRaceTimesOperationCompleted
            End If
            Me.InvokeAsync("getRaceTimes", New Object(-1) {}, Me.getRaceTimesOperationCompleted, userState)
        End Sub
        
        Private Sub OngetRaceTimesOperationCompleted(ByVal arg As Object)
            If (Not (Me.getRaceTimesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getRaceTimesCompleted(Me, New getRaceTimesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The XmlElementAttribute on the return type tells the serializer that the response
        ''' element holds base64 text, which it decodes into the Byte() returned. Base64 spends four
        ''' characters per three bytes, so a 3,000,000-byte file travels as 4,000,000 characters,
        ''' and the whole file is held in memory before this method returns.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/getFile", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getFile(ByVal filename As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            Dim results() As Object = Me.Invoke("getFile", New Object() {filename})
            ' The decoded bytes are handed back as they arrived. Writing them to disk, and any
            ' check of their content, is left to the caller.
            Return CType(results(0),Byte())
        End Function
        
        Public Function BegingetFile(ByVal filename As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getFile", New Object() {filename}, callback, asyncState)
        End Function
        
        Public Function EndgetFile(ByVal asyncResult As System.IAsyncResult) As Byte()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub getFileAsync(ByVal filename As String)
            Me.getFileAsync(filename, Nothing)
        End Sub
        
        Public Overloads Sub getFileAsync(ByVal filename As String, ByVal userState As Object)
            If (Me.getFileOperationCompleted Is Nothing) Then
                Me.getFileOperationCompleted = AddressOf Me.OngetFileOperationCompleted
            End If
            Me.InvokeAsync("getFile", New Object() {filename}, Me.getFileOperationCompleted, userState)
        End Sub
        
        Private Sub OngetFileOperationCompleted(ByVal arg As Object)
            If (Not (Me.getFileCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getFileCompleted(Me, New getFileCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same request and response shape as getFile but a separate server operation with its own
        ''' action name. The filename string decides what is fetched and is not checked on the
        ''' client side.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/GetFileOfficialBA", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFileOfficialBA(ByVal filename As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            Dim results() As Object = Me.Invoke("GetFileOfficialBA", New Object() {filename})
            Return CType(results(0),Byte())
        End Function
        
        Public Function BeginGetFileOfficialBA(ByVal filename As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetFileOfficialBA", New Object() {filename}, callback, asyncState)
        End Function
        
        Public Function EndGetFileOfficialBA(ByVal asyncResult As System.IAsyncResult) As Byte()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub GetFileOfficialBAAsync(ByVal filename As String)
            Me.GetFileOfficialBAAsync(filename, Nothing)
        End Sub
        
        Public Overloads Sub GetFileOfficialBAAsync(ByVal filename As String, ByVal userState As Object)
            If (Me.GetFileOfficialBAOperationCompleted Is Nothing) Then
                Me.GetFileOfficialBAOperationCompleted = AddressOf Me.OnGetFileOfficialBAOperationCompleted
            End If
            Me.InvokeAsync("GetFileOfficialBA", New Object() {filename}, Me.GetFileOfficialBAOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetFileOfficialBAOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetFileOfficialBACompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetFileOfficialBACompleted(Me, New GetFileOfficialBACompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Shares the base64 byte-array return of getFile. Choosing among the four download
        ''' operations is the caller's job, since nothing in this class routes between them.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/GetFile_BA_Betdaq_Beta", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFile_BA_Betdaq_Beta(ByVal filename As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            Dim results() As Object = Me.Invoke("GetFile_BA_Betdaq_Beta", New Object() {filename})
            Return CType(results(0),Byte())
        End Function
        
        Public Function BeginGetFile_BA_Betdaq_Beta(ByVal filename As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetFile_BA_Betdaq_Beta", New Object() {filename}, callback, asyncState)
        End Function
        
        Public Function EndGetFile_BA_Betdaq_Beta(ByVal asyncResult As System.IAsyncResult) As Byte()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub GetFile_BA_Betdaq_BetaAsync(ByVal filename As String)
            Me.GetFile_BA_Betdaq_BetaAsync(filename, Nothing)
        End Sub
        
        Public Overloads Sub GetFile_BA_Betdaq_BetaAsync(ByVal filename As String, ByVal userState As Object)
            If (Me.GetFile_BA_Betdaq_BetaOperationCompleted Is Nothing) Then
                Me.GetFile_BA_Betdaq_BetaOperationCompleted = AddressOf Me.OnGetFile_BA_Betdaq_BetaOperationCompleted
            End If
            Me.InvokeAsync("GetFile_BA_Betdaq_Beta", New Object() {filename}, Me.GetFile_BA_Betdaq_BetaOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetFile_BA_Betdaq_BetaOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetFile_BA_Betdaq_BetaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetFile_BA_Betdaq_BetaCompleted(Me, New GetFile_BA_Betdaq_BetaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same shape again as GetFile_BA_Betdaq_Beta. Only the action name and the operation name
        ''' passed to Invoke tell the two apart, so those two strings must stay paired with this
        ''' method.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/GetFile_BA_Betdaq", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFile_BA_Betdaq(ByVal filename As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            Dim results() As Object = Me.Invoke("GetFile_BA_Betdaq", New Object() {filename})
            Return CType(results(0),Byte())
        End Function
        
        Public Function BeginGetFile_BA_Betdaq(ByVal filename As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetFile_BA_Betdaq", New Object() {filename}, callback, asyncState)
        End Function
        
        Public Function EndGetFile_BA_Betdaq(ByVal asyncResult As System.IAsyncResult) As Byte()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub GetFile_BA_BetdaqAsync(ByVal filename As String)
            Me.GetFile_BA_BetdaqAsync(filename, Nothing)
        End Sub
        
        Public Overloads Sub GetFile_BA_BetdaqAsync(ByVal filename As String, ByVal userState As Object)
            If (Me.GetFile_BA_BetdaqOperationCompleted Is Nothing) Then
                Me.GetFile_BA_BetdaqOperationCompleted = AddressOf Me.OnGetFile_BA_BetdaqOperationCompleted
            End If
            Me.InvokeAsync("GetFile_BA_Betdaq", New Object() {filename}, Me.GetFile_BA_BetdaqOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetFile_BA_BetdaqOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetFile_BA_BetdaqCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetFile_BA_BetdaqCompleted(Me, New GetFile_BA_BetdaqCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless, returning a single string. Each call goes to the server, since this
        ''' client keeps no copy of earlier replies.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/getLatestSoccerScores", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getLatestSoccerScores() As String
            Dim results() As Object = Me.Invoke("getLatestSoccerScores", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BegingetLatestSoccerScores(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getLatestSoccerScores", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndgetLatestSoccerScores(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub getLatestSoccerScoresAsync()
            Me.getLatestSoccerScoresAsync(Nothing)
        End Sub
        
        Public Overloads Sub getLatestSoccerScoresAsync(ByVal userState As Object)
            If (Me.getLatestSoccerScoresOperationCompleted Is Nothing) Then
                Me.getLatestSoccerScoresOperationCompleted = AddressOf Me.OngetLatestSoccerScoresOperationCompleted
            End If
            Me.InvokeAsync("getLatestSoccerScores", New Object(-1) {}, Me.getLatestSoccerScoresOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Last of the per-operation handlers. They all follow the same check-then-raise shape, so
        ''' adding an operation means adding a field, an event, a handler like this one and the four
        ''' call forms together.
        ''' </summary>
        Private Sub OngetLatestSoccerScoresOperationCompleted(ByVal arg As Object)
            If (Not (Me.getLatestSoccerScoresCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getLatestSoccerScoresCompleted(Me, New getLatestSoccerScoresCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base method and forwards it unchanged. It targets a pending call started by
        ''' one of the ...Async overloads with the same userState object, and it has no effect on
        ''' blocking or Begin/End calls.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether an endpoint counts as a local development server. It returns True only
        ''' for an absolute URI whose host is localhost, in any letter case, and whose port is 1024
        ''' or above. The constructor and the Url setter both depend on this answer for their
        ''' credential handling.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A Nothing URL returns False before any parsing, so the Url setter can test the
            ' current base value before an endpoint has been assigned.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' New Uri throws UriFormatException for a relative or malformed string. There is no
            ' catch here, so that exception escapes through the Url setter or the constructor that
            ' called this method.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
