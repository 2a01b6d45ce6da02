Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace raldador

    ''' <summary>
    ''' SOAP client for the Service1Soap binding. Each operation comes as a blocking call, two
    ''' ...Async overloads and a private handler that raises the matching ...Completed event. The
    ''' endpoint is read from application settings and can be changed through Url.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="Service1Soap", [Namespace]:="https://www.service-host.example/")>  _
    Public Class Service1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' There is one completion callback per operation, each created lazily by its ...Async
        ''' overload.
        ''' </summary>
        Private getRaldadorMessageOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Stays Nothing until the first call of the eight-argument queryEmailAsync overload. That
        ''' call stores a delegate to OnqueryEmailOperationCompleted here, and every later
        ''' asynchronous queryEmail call on this instance reuses it.
        ''' </summary>
        Private queryEmailOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Filled on the first call of the three-argument getSilksAsync overload. The two-argument
        ''' overload reaches it too, because it forwards to that overload with Nothing as userState.
        ''' </summary>
        Private getSilksOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Holds the delegate to OncheckRegistrationOperationCompleted once either
        ''' checkRegistrationAsync overload has run. The blocking checkRegistration never reads this
        ''' field.
        ''' </summary>
        Private checkRegistrationOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Only the asynchronous path of sendUpdateEmail uses this field. The blocking call goes
        ''' straight to Invoke and leaves it untouched.
        ''' </summary>
        Private sendUpdateEmailOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Created by BA_Betdaq_checkRegistrationAsync and passed to InvokeAsync as the callback
        ''' for that operation alone. Each operation has its own field, so a completion is always
        ''' routed to the event for the operation that was started.
        ''' </summary>
        Private BA_Betdaq_checkRegistrationOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' registerUserAsync fills this once. Every later asynchronous registerUser call passes the
        ''' same delegate to InvokeAsync.
        ''' </summary>
        Private registerUserOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Points at Onregister_BA_Betdaq_UserOperationCompleted after the first asynchronous
        ''' register_BA_Betdaq_User call. It is kept apart from the registerUser field even though
        ''' both operations take the same five strings, because each leads to a different event.
        ''' </summary>
        Private register_BA_Betdaq_UserOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Set by checkBetfairRegistrationAsync. Its handler passes on the results of the one
        ''' Boolean-returning operation to checkBetfairRegistrationCompleted.
        ''' </summary>
        Private checkBetfairRegistrationOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Kept separate from the checkBetfairRegistration field, since the two operations return
        ''' different types and raise different events.
        ''' </summary>
        Private checkBetfairRegistration2OperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Filled on first use by getVersionAsync and read on each later call of it.
        ''' </summary>
        Private getVersionOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Filled on first use by isExpiredAsync and read on each later call of it.
        ''' </summary>
        Private isExpiredOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Set by setBetfairExpiryAsync. The handler it points at raises an event without a result,
        ''' since the operation returns nothing.
        ''' </summary>
        Private setBetfairExpiryOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Set by registerBetfairUserAsync, whose request carries seven strings.
        ''' </summary>
        Private registerBetfairUserOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Set by getSubTokenAsync on its first call.
        ''' </summary>
        Private getSubTokenOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Set by getCountriesAsync, which sends an empty parameter array.
        ''' </summary>
        Private getCountriesOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Set by getRaceTimesAsync, which also sends no parameters.
        ''' </summary>
        Private getRaceTimesOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Set by getFileAsync. The completion it routes carries the decoded file bytes inside
        ''' Results.
        ''' </summary>
        Private getFileOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Same pattern as the getFile field, for GetFileOfficialBA.
        ''' </summary>
        Private GetFileOfficialBAOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Same pattern again, for GetFile_BA_Betdaq_Beta.
        ''' </summary>
        Private GetFile_BA_Betdaq_BetaOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Same pattern for GetFile_BA_Betdaq. The four file fields differ only in which handler,
        ''' and so which event, they lead to.
        ''' </summary>
        Private GetFile_BA_BetdaqOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' The last of the lazily created callbacks, filled by getLatestSoccerScoresAsync.
        ''' </summary>
        Private getLatestSoccerScoresOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' This becomes True once the credential setting is no longer the constructor's automatic
        ''' choice. While it is False, the Url setter may turn UseDefaultCredentials off again.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        ''' <summary>
        ''' The endpoint comes from the BA_Betdaq_Updater_raldador_Service1 setting. A setting that
        ''' is not an absolute URI makes construction throw UriFormatException.
        ''' </summary>
        Public Sub New()
            ' The base constructor runs first, so useDefaultCredentialsSetExplicitly still has its
            ' default of False when the shadowed Url setter runs next. Any reset that setter did
            ' at this point would only write False over the base default of False.
            MyBase.New
            ' Assigning through Me.Url runs the shadowed setter below, not the base property
            ' directly.
            Me.Url = My.MySettings.Default.BA_Betdaq_Updater_raldador_Service1
            ' A localhost endpoint on port 1024 or above gets the process's default credentials.
            ' The flag stays False, so moving Url to a non-local address later switches them off
            ' again.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This assignment goes through the shadowed UseDefaultCredentials setter, which
                ' also sets useDefaultCredentialsSetExplicitly to True as a side effect.
                Me.UseDefaultCredentials = true
                ' This must stay after the line above. It undoes the flag that the setter has just
                ' raised, so the choice still counts as automatic. If the two lines were swapped,
                ' the flag would end up True and the Url setter could never turn the credentials
                ' off again.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For any other configured endpoint the flag is True from the start, so later Url
                ' changes never alter UseDefaultCredentials on this instance.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub

        ''' <summary>
        ''' Shadows, not Overrides: this logic runs only when the property is reached through a
        ''' Service1 reference. Through a SoapHttpClientProtocol or WebClientProtocol reference the
        ''' base property is used, and the credential reset is skipped.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                ' Reading through Me.Url or MyBase.Url gives the same value. Only writes behave
                ' differently.
                Return MyBase.Url
            End Get
            Set
                ' Default credentials are turned off only when all three hold: the current address
                ' is local, UseDefaultCredentials has not been set explicitly, and the new address
                ' is not local. Moving from localhost port 8080 to another host turns them off.
                ' Moving from one localhost port of 1024 or above to another leaves them on.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes the base property rather than Me.UseDefaultCredentials, so this
                    ' automatic reset does not itself set the explicit-choice flag.
                    MyBase.UseDefaultCredentials = false
                End If
                ' This must come after the check, which reads the old address from MyBase.Url.
                ' Assigning first would compare the new address with itself and never reset
                ' anything.
                MyBase.Url = value
            End Set
        End Property

        ''' <summary>
        ''' This is shadowed for the same reason as Url, and it has the same limit when reached
        ''' through a base-class reference.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                ' The value is read straight from the base, so the explicit-choice flag has no
                ' effect on what is reported.
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' The base value is written before the flag is raised. Both steps run on every
                ' assignment, and the previous value is never compared.
                MyBase.UseDefaultCredentials = value
                ' Any assignment counts as explicit, even False or the value already in place.
                ' From then on the Url setter never touches the setting on this instance.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property

        ''' <summary>
        ''' Completion events go through the AsyncOperation that InvokeAsync creates. Handlers run
        ''' on the SynchronizationContext that was current when the ...Async method was called,
        ''' which is the UI thread when called from a Windows Forms UI thread. Calls started on a
        ''' thread without a context complete on a thread-pool thread.
        ''' </summary>
        Public Event getRaldadorMessageCompleted As getRaldadorMessageCompletedEventHandler

        ''' <summary>
        ''' Raised with a plain AsyncCompletedEventArgs, because queryEmail returns nothing. The
        ''' subscriber check runs only at completion, so a handler attached after queryEmailAsync
        ''' starts but before it finishes still receives the event.
        ''' </summary>
        Public Event queryEmailCompleted As queryEmailCompletedEventHandler

        ''' <summary>
        ''' Raised by OngetSilksOperationCompleted with getSilksCompletedEventArgs, built from the
        ''' call's Results, Error, Cancelled and UserState.
        ''' </summary>
        Public Event getSilksCompleted As getSilksCompletedEventHandler

        ''' <summary>
        ''' Raised once for each checkRegistrationAsync call that finishes while at least one
        ''' handler is attached.
        ''' </summary>
        Public Event checkRegistrationCompleted As checkRegistrationCompletedEventHandler

        ''' <summary>
        ''' Carries no result. Error is the only way a handler learns that sendUpdateEmail failed.
        ''' </summary>
        Public Event sendUpdateEmailCompleted As sendUpdateEmailCompletedEventHandler

        ''' <summary>
        ''' Raised for BA_Betdaq_checkRegistrationAsync calls, with the arguments copied over from
        ''' invokeArgs.
        ''' </summary>
        Public Event BA_Betdaq_checkRegistrationCompleted As BA_Betdaq_checkRegistrationCompletedEventHandler

        ''' <summary>
        ''' Raised only for registerUserAsync. register_BA_Betdaq_UserAsync raises its own event
        ''' below, so a handler on this one never hears about that operation.
        ''' </summary>
        Public Event registerUserCompleted As registerUserCompletedEventHandler

        ''' <summary>
        ''' Raised only for register_BA_Betdaq_UserAsync calls.
        ''' </summary>
        Public Event register_BA_Betdaq_UserCompleted As register_BA_Betdaq_UserCompletedEventHandler

        ''' <summary>
        ''' Raised for checkBetfairRegistrationAsync. Its arguments wrap a Results array whose first
        ''' entry is the Boolean returned by the service.
        ''' </summary>
        Public Event checkBetfairRegistrationCompleted As checkBetfairRegistrationCompletedEventHandler

        ''' <summary>
        ''' Raised for checkBetfairRegistration2Async.
        ''' </summary>
        Public Event checkBetfairRegistration2Completed As checkBetfairRegistration2CompletedEventHandler

        ''' <summary>
        ''' Raised for getVersionAsync.
        ''' </summary>
        Public Event getVersionCompleted As getVersionCompletedEventHandler

        ''' <summary>
        ''' Raised for isExpiredAsync.
        ''' </summary>
        Public Event isExpiredCompleted As isExpiredCompletedEventHandler

        ''' <summary>
        ''' Raised with AsyncCompletedEventArgs, because setBetfairExpiry has no return value.
        ''' </summary>
        Public Event setBetfairExpiryCompleted As setBetfairExpiryCompletedEventHandler

        ''' <summary>
        ''' Raised for registerBetfairUserAsync.
        ''' </summary>
        Public Event registerBetfairUserCompleted As registerBetfairUserCompletedEventHandler

        ''' <summary>
        ''' Raised for getSubTokenAsync.
        ''' </summary>
        Public Event getSubTokenCompleted As getSubTokenCompletedEventHandler

        ''' <summary>
        ''' Raised for getCountriesAsync.
        ''' </summary>
        Public Event getCountriesCompleted As getCountriesCompletedEventHandler

        ''' <summary>
        ''' Raised for getRaceTimesAsync.
        ''' </summary>
        Public Event getRaceTimesCompleted As getRaceTimesCompletedEventHandler

        ''' <summary>
        ''' Raised for getFileAsync. The decoded bytes travel inside the Results it is given.
        ''' </summary>
        Public Event getFileCompleted As getFileCompletedEventHandler

        ''' <summary>
        ''' Raised for GetFileOfficialBAAsync.
        ''' </summary>
        Public Event GetFileOfficialBACompleted As GetFileOfficialBACompletedEventHandler

        ''' <summary>
        ''' Raised for GetFile_BA_Betdaq_BetaAsync.
        ''' </summary>
        Public Event GetFile_BA_Betdaq_BetaCompleted As GetFile_BA_Betdaq_BetaCompletedEventHandler

        ''' <summary>
        ''' Raised for GetFile_BA_BetdaqAsync.
        ''' </summary>
        Public Event GetFile_BA_BetdaqCompleted As GetFile_BA_BetdaqCompletedEventHandler

        ''' <summary>
        ''' Raised for getLatestSoccerScoresAsync.
        ''' </summary>
        Public Event getLatestSoccerScoresCompleted As getLatestSoccerScoresCompletedEventHandler

        ''' <summary>
        ''' The action URI and the request and response namespaces must match the service exactly or
        ''' the call is rejected. Wrapped places the parameters inside an element named after the
        ''' operation. Literal sends them as plain XML without SOAP encoding rules.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.service-host.example/getRaldadorMessage", RequestNamespace:="https://www.service-host.example/", ResponseNamespace:="https://www.service-host.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getRaldadorMessage() As String()
            ' New Object(-1) {} is an empty array, so this operation sends no parameters. Invoke
            ' blocks the calling thread until the response arrives or Timeout elapses. It throws a
            ' SoapException when the service returns a fault.
            Dim results() As Object = Me.Invoke("getRaldadorMessage", New Object(-1) {})
            ' results(0) holds the operation's return value as deserialized from the response.
            Return CType(results(0),String())
        End Function

        ''' <summary>
        ''' Passing Nothing as userState means the completion event carries Nothing as UserState.
        ''' Concurrent calls started through this overload cannot be told apart in the handler.
        ''' </summary>
        Public Overloads Sub getRaldadorMessageAsync()
            ' The one-argument overload does all the work. This one only supplies Nothing as the
            ' state, which is the pattern every parameterless ...Async overload below follows.
            Me.getRaldadorMessageAsync(Nothing)
        End Sub

        ''' <summary>
        ''' Unlike the blocking call, this returns as soon as the request has been started. The
        ''' strings arrive only through getRaldadorMessageCompleted.
        ''' </summary>
        Public Overloads Sub getRaldadorMessageAsync(ByVal userState As Object)
            ' The callback is created on first use and kept for every later call of this
            ' operation.
            If (Me.getRaldadorMessageOperationCompleted Is Nothing) Then
                ' The delegate is stored in a field, so later calls reuse one delegate bound to
                ' this instance instead of creating a new one each time.
                Me.getRaldadorMessageOperationCompleted = AddressOf Me.OngetRaldadorMessageOperationCompleted
            End If
            ' userState comes back as UserState in the completion event. It is also the key
            ' CancelAsync uses to find this pending call.
            Me.InvokeAsync("getRaldadorMessage", New Object(-1) {}, Me.getRaldadorMessageOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' This runs once per asynchronous call, after success, failure or cancellation alike.
        ''' </summary>
        Private Sub OngetRaldadorMessageOperationCompleted(ByVal arg As Object)
            ' The hidden ...Event field is Nothing while no handler is attached. The outcome of
            ' the call is then dropped, including any error the service or transport reported.
            If (Not (Me.getRaldadorMessageCompletedEvent) Is Nothing) Then
                ' arg is the InvokeCompletedEventArgs that InvokeAsync builds for this call.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState pass unchanged into the typed event
                ' arguments.
                RaiseEvent getRaldadorMessageCompleted(Me, New getRaldadorMessageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' queryEmail is declared as a Sub, so the response is expected to carry no return value
        ''' and nothing is read from what Invoke returns.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.service-host.example/queryEmail", RequestNamespace:="https://www.service-host.example/", ResponseNamespace:="https://www.service-host.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub queryEmail(ByVal userName As String, ByVal userActualName As String, ByVal emailAddr As String, ByVal topic As String, ByVal product As String, ByVal os As String, ByVal msg As String)
            ' The values must follow the method's parameter order, because Invoke matches them to
            ' the declared parameters by position. Reordering the array would send each string
            ' under the wrong element name.
            Me.Invoke("queryEmail", New Object() {userName, userActualName, emailAddr, topic, product, os, msg})
        End Sub

        ''' <summary>
        ''' Forwards to the eight-argument overload with Nothing as userState. All seven strings are
        ''' passed on in their declared order.
        ''' </summary>
        Public Overloads Sub queryEmailAsync(ByVal userName As String, ByVal userActualName As String, ByVal emailAddr As String, ByVal topic As String, ByVal product As String, ByVal os As String, ByVal msg As String)
            Me.queryEmailAsync(userName, userActualName, emailAddr, topic, product, os, msg, Nothing)
        End Sub

        ''' <summary>
        ''' Same lazy setup as getRaldadorMessageAsync: the callback is created once, then the call
        ''' is started with the seven strings and the caller's state.
        ''' </summary>
        Public Overloads Sub queryEmailAsync(ByVal userName As String, ByVal userActualName As String, ByVal emailAddr As String, ByVal topic As String, ByVal product As String, ByVal os As String, ByVal msg As String, ByVal userState As Object)
            If (Me.queryEmailOperationCompleted Is Nothing) Then
                Me.queryEmailOperationCompleted = AddressOf Me.OnqueryEmailOperationCompleted
            End If
            ' This is the same array as the blocking call, and it must keep the same order.
            Me.InvokeAsync("queryEmail", New Object() {userName, userActualName, emailAddr, topic, product, os, msg}, Me.queryEmailOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Runs once for each queryEmailAsync call after it finishes. With no subscribers, any
        ''' error is lost, as with the other handlers.
        ''' </summary>
        Private Sub OnqueryEmailOperationCompleted(ByVal arg As Object)
            If (Not (Me.queryEmailCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Operations without a return value raise the plain AsyncCompletedEventArgs.
                ' Handlers see only Error, Cancelled and UserState, with no result to read.
                RaiseEvent queryEmailCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' getSilks is the only operation here that sends a parameter that is not a string. It
        ''' sends a String and a Date.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.service-host.example/getSilks", RequestNamespace:="https://www.service-host.example/", ResponseNamespace:="https://www.service-host.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getSilks(ByVal marketId As String, ByVal marketDate As Date) As String
            ' marketDate is sent as an xsd:dateTime, and its Kind decides whether a time-zone
            ' offset is written. A Local value and a Utc value with the same clock time therefore
            ' reach the service as different instants.
            Dim results() As Object = Me.Invoke("getSilks", New Object() {marketId, marketDate})
            ' The text is returned as the service sent it. Nothing on this side trims or checks
            ' it.
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Forwards with Nothing as userState, keeping marketDate, and its Kind, unchanged.
        ''' </summary>
        Public Overloads Sub getSilksAsync(ByVal marketId As String, ByVal marketDate As Date)
            Me.getSilksAsync(marketId, marketDate, Nothing)
        End Sub

        ''' <summary>
        ''' marketDate takes the same second position as in the blocking call. Placing it first
        ''' would put the Date under the marketId element.
        ''' </summary>
        Public Overloads Sub getSilksAsync(ByVal marketId As String, ByVal marketDate As Date, ByVal userState As Object)
            If (Me.getSilksOperationCompleted Is Nothing) Then
                Me.getSilksOperationCompleted = AddressOf Me.OngetSilksOperationCompleted
            End If
            Me.InvokeAsync("getSilks", New Object() {marketId, marketDate}, Me.getSilksOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Handles getSilksAsync completions and hands the raw results on in the typed event
        ''' arguments.
        ''' </summary>
        Private Sub OngetSilksOperationCompleted(ByVal arg As Object)
            If (Not (Me.getSilksCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getSilksCompleted(Me, New getSilksCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' One string goes in and one string comes out. What the returned text means is left to the
        ''' caller.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.service-host.example/checkRegistration", RequestNamespace:="https://www.service-host.example/", ResponseNamespace:="https://www.service-host.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function checkRegistration(ByVal userName As String) As String
            ' The array has exactly one element, matching the single declared parameter. results
            ' holds one entry, because the operation has a return value and no out parameters.
            Dim results() As Object = Me.Invoke("checkRegistration", New Object() {userName})
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Forwards to the two-argument overload with Nothing as userState.
        ''' </summary>
        Public Overloads Sub checkRegistrationAsync(ByVal userName As String)
            Me.checkRegistrationAsync(userName, Nothing)
        End Sub

        ''' <summary>
        ''' This starts the same request as checkRegistration without blocking. The outcome arrives
        ''' only through checkRegistrationCompleted.
        ''' </summary>
        Public Overloads Sub checkRegistrationAsync(ByVal userName As String, ByVal userState As Object)
            If (Me.checkRegistrationOperationCompleted Is Nothing) Then
                Me.checkRegistrationOperationCompleted = AddressOf Me.OncheckRegistrationOperationCompleted
            End If
            Me.InvokeAsync("checkRegistration", New Object() {userName}, Me.checkRegistrationOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Runs after each asynchronous checkRegistration call and forwards the outcome only if a
        ''' handler is attached.
        ''' </summary>
        Private Sub OncheckRegistrationOperationCompleted(ByVal arg As Object)
            If (Not (Me.checkRegistrationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent checkRegistrationCompleted(Me, New checkRegistrationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' sendUpdateEmail returns nothing, so the blocking call gives the caller no value back.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.service-host.example/sendUpdateEmail", RequestNamespace:="https://www.service-host.example/", ResponseNamespace:="https://www.service-host.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub sendUpdateEmail(ByVal customerNumber As String, ByVal version As String)
            ' The array returned by Invoke is ignored. A failure reaches the caller only as an
            ' exception, such as a SoapException for a service fault.
            Me.Invoke("sendUpdateEmail", New Object() {customerNumber, version})
        End Sub

        ''' <summary>
        ''' Forwards with Nothing as userState, keeping customerNumber before version.
        ''' </summary>
        Public Overloads Sub sendUpdateEmailAsync(ByVal customerNumber As String, ByVal version As String)
            Me.sendUpdateEmailAsync(customerNumber, version, Nothing)
        End Sub

        ''' <summary>
        ''' Creates the callback once, then starts the call. With no return value, the later event
        ''' can only report success, failure or cancellation.
        ''' </summary>
        Public Overloads Sub sendUpdateEmailAsync(ByVal customerNumber As String, ByVal version As String, ByVal userState As Object)
            If (Me.sendUpdateEmailOperationCompleted Is Nothing) Then
                Me.sendUpdateEmailOperationCompleted = AddressOf Me.OnsendUpdateEmailOperationCompleted
            End If
            Me.InvokeAsync("sendUpdateEmail", New Object() {customerNumber, version}, Me.sendUpdateEmailOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Raises the result-less event, as queryEmail's handler does.
        ''' </summary>
        Private Sub OnsendUpdateEmailOperationCompleted(ByVal arg As Object)
            If (Not (Me.sendUpdateEmailCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent sendUpdateEmailCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' This operation has the same return type as checkRegistration but adds versionNumber and
        ''' uses its own action URI. The service tells the two operations apart by that action and
        ''' by the wrapper element name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.service-host.example/BA_Betdaq_checkRegistration", RequestNamespace:="https://www.service-host.example/", ResponseNamespace:="https://www.service-host.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BA_Betdaq_checkRegistration(ByVal userName As String, ByVal versionNumber As String) As String
            ' versionNumber is sent exactly as given, and no format is checked on this side.
            Dim results() As Object = Me.Invoke("BA_Betdaq_checkRegistration", New Object() {userName, versionNumber})
            ' The returned string is passed through unchanged. Its interpretation is up to the
            ' caller.
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub BA_Betdaq_checkRegistrationAsync(ByVal userName As String, ByVal versionNumber As String)
            Me.BA_Betdaq_checkRegistrationAsync(userName, versionNumber, Nothing)
        End Sub

        ''' <summary>
        ''' userName must come before versionNumber here, as in the blocking call.
        ''' </summary>
        Public Overloads Sub BA_Betdaq_checkRegistrationAsync(ByVal userName As String, ByVal versionNumber As String, ByVal userState As Object)
            If (Me.BA_Betdaq_checkRegistrationOperationCompleted Is Nothing) Then
                Me.BA_Betdaq_checkRegistrationOperationCompleted = AddressOf Me.OnBA_Betdaq_checkRegistrationOperationCompleted
            End If
            Me.InvokeAsync("BA_Betdaq_checkRegistration", New Object() {userName, versionNumber}, Me.BA_Betdaq_checkRegistrationOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Handler for BA_Betdaq_checkRegistrationAsync completions.
        ''' </summary>
        Private Sub OnBA_Betdaq_checkRegistrationOperationCompleted(ByVal arg As Object)
            If (Not (Me.BA_Betdaq_checkRegistrationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent BA_Betdaq_checkRegistrationCompleted(Me, New BA_Betdaq_checkRegistrationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Five strings go out in the order firstName, lastName, emailAddr, userName, country. The
        ''' asynchronous overloads below use the same order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.service-host.example/registerUser", RequestNamespace:="https://www.service-host.example/", ResponseNamespace:="https://www.service-host.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function registerUser(ByVal firstName As String, ByVal lastName As String, ByVal emailAddr As String, ByVal userName As String, ByVal country As String) As String
            ' Because all five values are strings, passing them in the wrong order still
            ' serializes without error. Only the position decides which element each value fills.
            Dim results() As Object = Me.Invoke("registerUser", New Object() {firstName, lastName, emailAddr, userName, country})
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Forwards with Nothing as userState, passing all five strings through in order.
        ''' </summary>
        Public Overloads Sub registerUserAsync(ByVal firstName As String, ByVal lastName As String, ByVal emailAddr As String, ByVal userName As String, ByVal country As String)
            Me.registerUserAsync(firstName, lastName, emailAddr, userName, country, Nothing)
        End Sub

        ''' <summary>
        ''' Creates the callback once, then starts the same five-string request as the blocking
        ''' call.
        ''' </summary>
        Public Overloads Sub registerUserAsync(ByVal firstName As String, ByVal lastName As String, ByVal emailAddr As String, ByVal userName As String, ByVal country As String, ByVal userState As Object)
            If (Me.registerUserOperationCompleted Is Nothing) Then
                Me.registerUserOperationCompleted = AddressOf Me.OnregisterUserOperationCompleted
            End If
            Me.InvokeAsync("registerUser", New Object() {firstName, lastName, emailAddr, userName, country}, Me.registerUserOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Handler for registerUserAsync completions.
        ''' </summary>
        Private Sub OnregisterUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.registerUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent registerUserCompleted(Me, New registerUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The parameter list is identical to registerUser. Only the action name and the wrapper
        ''' element differ, so calling the wrong one of the two still succeeds on the client side.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.service-host.example/register_BA_Betdaq_User", RequestNamespace:="https://www.service-host.example/", ResponseNamespace:="https://www.service-host.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function register_BA_Betdaq_User(ByVal firstName As String, ByVal lastName As String, ByVal emailAddr As String, ByVal userName As String, ByVal country As String) As String
            ' The same five-position array as registerUser, sent under the register_BA_Betdaq_User
            ' action.
            Dim results() As Object = Me.Invoke("register_BA_Betdaq_User", New Object() {firstName, lastName, emailAddr, userName, country})
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub register_BA_Betdaq_UserAsync(ByVal firstName As String, ByVal lastName As String, ByVal emailAddr As String, ByVal userName As String, ByVal country As String)
            Me.register_BA_Betdaq_UserAsync(firstName, lastName, emailAddr, userName, country, Nothing)
        End Sub

        ''' <summary>
        ''' Lazy callback setup followed by the non-blocking request.
        ''' </summary>
        Public Overloads Sub register_BA_Betdaq_UserAsync(ByVal firstName As String, ByVal lastName As String, ByVal emailAddr As String, ByVal userName As String, ByVal country As String, ByVal userState As Object)
            If (Me.register_BA_Betdaq_UserOperationCompleted Is Nothing) Then
                Me.register_BA_Betdaq_UserOperationCompleted = AddressOf Me.Onregister_BA_Betdaq_UserOperationCompleted
            End If
            Me.InvokeAsync("register_BA_Betdaq_User", New Object() {firstName, lastName, emailAddr, userName, country}, Me.register_BA_Betdaq_UserOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Handler for register_BA_Betdaq_UserAsync completions.
        ''' </summary>
        Private Sub Onregister_BA_Betdaq_UserOperationCompleted(ByVal arg As Object)
            If (Not (Me.register_BA_Betdaq_UserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent register_BA_Betdaq_UserCompleted(Me, New register_BA_Betdaq_UserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' This returns Boolean, while every other lookup operation in the class returns String,
        ''' String() or Byte().
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.service-host.example/checkBetfairRegistration", RequestNamespace:="https://www.service-host.example/", ResponseNamespace:="https://www.service-host.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function checkBetfairRegistration(ByVal userName As String, ByVal ausUser As String) As Boolean
            ' ausUser is declared as a String, not a Boolean, so whatever text the caller gives is
            ' sent as is.
            Dim results() As Object = Me.Invoke("checkBetfairRegistration", New Object() {userName, ausUser})
            ' This is the only operation here that returns Boolean. The deserialized value is
            ' unboxed by CType.
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub checkBetfairRegistrationAsync(ByVal userName As String, ByVal ausUser As String)
            Me.checkBetfairRegistrationAsync(userName, ausUser, Nothing)
        End Sub

        ''' <summary>
        ''' Lazy callback setup followed by the non-blocking request, with the parameters in the
        ''' same order.
        ''' </summary>
        Public Overloads Sub checkBetfairRegistrationAsync(ByVal userName As String, ByVal ausUser As String, ByVal userState As Object)
            If (Me.checkBetfairRegistrationOperationCompleted Is Nothing) Then
                Me.checkBetfairRegistrationOperationCompleted = AddressOf Me.OncheckBetfairRegistrationOperationCompleted
            End If
            Me.InvokeAsync("checkBetfairRegistration", New Object() {userName, ausUser}, Me.checkBetfairRegistrationOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Handler for checkBetfairRegistrationAsync completions. Here the Boolean stays boxed
        ''' inside Results.
        ''' </summary>
        Private Sub OncheckBetfairRegistrationOperationCompleted(ByVal arg As Object)
            If (Not (Me.checkBetfairRegistrationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent checkBetfairRegistrationCompleted(Me, New checkBetfairRegistrationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Unlike checkBetfairRegistration, this takes only userName and returns a String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.service-host.example/checkBetfairRegistration2", RequestNamespace:="https://www.service-host.example/", ResponseNamespace:="https://www.service-host.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function checkBetfairRegistration2(ByVal userName As String) As String
            ' A one-element array, as in checkRegistration, but sent under a different action URI.
            Dim results() As Object = Me.Invoke("checkBetfairRegistration2", New Object() {userName})
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub checkBetfairRegistration2Async(ByVal userName As String)
            Me.checkBetfairRegistration2Async(userName, Nothing)
        End Sub

        ''' <summary>
        ''' Lazy callback setup followed by the non-blocking request.
        ''' </summary>
        Public Overloads Sub checkBetfairRegistration2Async(ByVal userName As String, ByVal userState As Object)
            If (Me.checkBetfairRegistration2OperationCompleted Is Nothing) Then
                Me.checkBetfairRegistration2OperationCompleted = AddressOf Me.OncheckBetfairRegistration2OperationCompleted
            End If
            Me.InvokeAsync("checkBetfairRegistration2", New Object() {userName}, Me.checkBetfairRegistration2OperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Handler for checkBetfairRegistration2Async completions.
        ''' </summary>
        Private Sub OncheckBetfairRegistration2OperationCompleted(ByVal arg As Object)
            If (Not (Me.checkBetfairRegistration2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent checkBetfairRegistration2Completed(Me, New checkBetfairRegistration2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' A single app string goes in. The version comes back as text, and no parsing or
        ''' comparison happens here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.service-host.example/getVersion", RequestNamespace:="https://www.service-host.example/", ResponseNamespace:="https://www.service-host.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getVersion(ByVal app As String) As String
            ' The value is sent exactly as given. No format is checked on this side.
            Dim results() As Object = Me.Invoke("getVersion", New Object() {app})
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub getVersionAsync(ByVal app As String)
            Me.getVersionAsync(app, Nothing)
        End Sub

        ''' <summary>
        ''' Lazy callback setup followed by the non-blocking request.
        ''' </summary>
        Public Overloads Sub getVersionAsync(ByVal app As String, ByVal userState As Object)
            If (Me.getVersionOperationCompleted Is Nothing) Then
                Me.getVersionOperationCompleted = AddressOf Me.OngetVersionOperationCompleted
            End If
            Me.InvokeAsync("getVersion", New Object() {app}, Me.getVersionOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Handler for getVersionAsync completions.
        ''' </summary>
        Private Sub OngetVersionOperationCompleted(ByVal arg As Object)
            If (Not (Me.getVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getVersionCompleted(Me, New getVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Despite the name, this returns a String rather than a Boolean, so the caller has to
        ''' interpret the text.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.service-host.example/isExpired", RequestNamespace:="https://www.service-host.example/", ResponseNamespace:="https://www.service-host.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function isExpired(ByVal app As String, ByVal appVer As String) As String
            ' app goes first and appVer second. Swapping them would still serialize, since both
            ' are strings.
            Dim results() As Object = Me.Invoke("isExpired", New Object() {app, appVer})
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub isExpiredAsync(ByVal app As String, ByVal appVer As String)
            Me.isExpiredAsync(app, appVer, Nothing)
        End Sub

        ''' <summary>
        ''' Lazy callback setup followed by the non-blocking request.
        ''' </summary>
        Public Overloads Sub isExpiredAsync(ByVal app As String, ByVal appVer As String, ByVal userState As Object)
            If (Me.isExpiredOperationCompleted Is Nothing) Then
                Me.isExpiredOperationCompleted = AddressOf Me.OnisExpiredOperationCompleted
            End If
            Me.InvokeAsync("isExpired", New Object() {app, appVer}, Me.isExpiredOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Handler for isExpiredAsync completions.
        ''' </summary>
        Private Sub OnisExpiredOperationCompleted(ByVal arg As Object)
            If (Not (Me.isExpiredCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent isExpiredCompleted(Me, New isExpiredCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' A Sub with three string parameters. Its outcome is known only from whether Invoke
        ''' throws.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.service-host.example/setBetfairExpiry", RequestNamespace:="https://www.service-host.example/", ResponseNamespace:="https://www.service-host.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub setBetfairExpiry(ByVal id As String, ByVal expiry As String, ByVal password As String)
            ' password travels as an ordinary string element in the request body next to id and
            ' expiry. expiry is a string, so its format is whatever the caller passes.
            Me.Invoke("setBetfairExpiry", New Object() {id, expiry, password})
        End Sub

        ''' <summary>
        ''' Forwards with Nothing as userState, passing id, expiry and password in their declared
        ''' order.
        ''' </summary>
        Public Overloads Sub setBetfairExpiryAsync(ByVal id As String, ByVal expiry As String, ByVal password As String)
            Me.setBetfairExpiryAsync(id, expiry, password, Nothing)
        End Sub

        ''' <summary>
        ''' The asynchronous form sends the same three strings. Its completion event carries no
        ''' result.
        ''' </summary>
        Public Overloads Sub setBetfairExpiryAsync(ByVal id As String, ByVal expiry As String, ByVal password As String, ByVal userState As Object)
            If (Me.setBetfairExpiryOperationCompleted Is Nothing) Then
                Me.setBetfairExpiryOperationCompleted = AddressOf Me.OnsetBetfairExpiryOperationCompleted
            End If
            Me.InvokeAsync("setBetfairExpiry", New Object() {id, expiry, password}, Me.setBetfairExpiryOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Raises the result-less event, as the other Sub operations do.
        ''' </summary>
        Private Sub OnsetBetfairExpiryOperationCompleted(ByVal arg As Object)
            If (Not (Me.setBetfairExpiryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent setBetfairExpiryCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' This has the longest parameter list in the class: seven strings ending with options and
        ''' searchTerms.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.service-host.example/registerBetfairUser", RequestNamespace:="https://www.service-host.example/", ResponseNamespace:="https://www.service-host.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function registerBetfairUser(ByVal firstName As String, ByVal lastName As String, ByVal emailAddr As String, ByVal userName As String, ByVal country As String, ByVal options As String, ByVal searchTerms As String) As String
            ' All seven values are strings, so a swapped pair still serializes without error. Only
            ' the position in this array decides which element each value lands in.
            Dim results() As Object = Me.Invoke("registerBetfairUser", New Object() {firstName, lastName, emailAddr, userName, country, options, searchTerms})
            ' The returned string is passed back without change.
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Forwards with Nothing as userState, passing all seven strings through.
        ''' </summary>
        Public Overloads Sub registerBetfairUserAsync(ByVal firstName As String, ByVal lastName As String, ByVal emailAddr As String, ByVal userName As String, ByVal country As String, ByVal options As String, ByVal searchTerms As String)
            Me.registerBetfairUserAsync(firstName, lastName, emailAddr, userName, country, options, searchTerms, Nothing)
        End Sub

        ''' <summary>
        ''' Lazy callback setup followed by the same seven-position request as the blocking call.
        ''' </summary>
        Public Overloads Sub registerBetfairUserAsync(ByVal firstName As String, ByVal lastName As String, ByVal emailAddr As String, ByVal userName As String, ByVal country As String, ByVal options As String, ByVal searchTerms As String, ByVal userState As Object)
            If (Me.registerBetfairUserOperationCompleted Is Nothing) Then
                Me.registerBetfairUserOperationCompleted = AddressOf Me.OnregisterBetfairUserOperationCompleted
            End If
            Me.InvokeAsync("registerBetfairUser", New Object() {firstName, lastName, emailAddr, userName, country, options, searchTerms}, Me.registerBetfairUserOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Handler for registerBetfairUserAsync completions.
        ''' </summary>
        Private Sub OnregisterBetfairUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.registerBetfairUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent registerBetfairUserCompleted(Me, New registerBetfairUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Two strings go in, clientId then betfairUserName, and one string comes back.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.service-host.example/getSubToken", RequestNamespace:="https://www.service-host.example/", ResponseNamespace:="https://www.service-host.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getSubToken(ByVal clientId As String, ByVal betfairUserName As String) As String
            ' Position decides the element: clientId fills the first parameter element and
            ' betfairUserName the second.
            Dim results() As Object = Me.Invoke("getSubToken", New Object() {clientId, betfairUserName})
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub getSubTokenAsync(ByVal clientId As String, ByVal betfairUserName As String)
            Me.getSubTokenAsync(clientId, betfairUserName, Nothing)
        End Sub

        ''' <summary>
        ''' Lazy callback setup followed by the non-blocking request.
        ''' </summary>
        Public Overloads Sub getSubTokenAsync(ByVal clientId As String, ByVal betfairUserName As String, ByVal userState As Object)
            If (Me.getSubTokenOperationCompleted Is Nothing) Then
                Me.getSubTokenOperationCompleted = AddressOf Me.OngetSubTokenOperationCompleted
            End If
            Me.InvokeAsync("getSubToken", New Object() {clientId, betfairUserName}, Me.getSubTokenOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Handler for getSubTokenAsync completions.
        ''' </summary>
        Private Sub OngetSubTokenOperationCompleted(ByVal arg As Object)
            If (Not (Me.getSubTokenCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getSubTokenCompleted(Me, New getSubTokenCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Like getRaldadorMessage, this takes no parameters and returns String().
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.service-host.example/getCountries", RequestNamespace:="https://www.service-host.example/", ResponseNamespace:="https://www.service-host.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getCountries() As String()
            ' This operation takes no parameters and returns a string array taken directly from
            ' the response element.
            Dim results() As Object = Me.Invoke("getCountries", New Object(-1) {})
            Return CType(results(0),String())
        End Function

        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub getCountriesAsync()
            Me.getCountriesAsync(Nothing)
        End Sub

        ''' <summary>
        ''' Lazy callback setup followed by the non-blocking request with an empty parameter array.
        ''' </summary>
        Public Overloads Sub getCountriesAsync(ByVal userState As Object)
            If (Me.getCountriesOperationCompleted Is Nothing) Then
                Me.getCountriesOperationCompleted = AddressOf Me.OngetCountriesOperationCompleted
            End If
            Me.InvokeAsync("getCountries", New Object(-1) {}, Me.getCountriesOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Handler for getCountriesAsync completions.
        ''' </summary>
        Private Sub OngetCountriesOperationCompleted(ByVal arg As Object)
            If (Not (Me.getCountriesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getCountriesCompleted(Me, New getCountriesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' No parameters go out and a single string comes back.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.service-host.example/getRaceTimes", RequestNamespace:="https://www.service-host.example/", ResponseNamespace:="https://www.service-host.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getRaceTimes() As String
            ' New Object(-1) {} sends an empty wrapper element, as in the other parameterless
            ' operations.
            Dim results() As Object = Me.Invoke("getRaceTimes", New Object(-1) {})
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub getRaceTimesAsync()
            Me.getRaceTimesAsync(Nothing)
        End Sub

        ''' <summary>
        ''' Lazy callback setup followed by the non-blocking request.
        ''' </summary>
        Public Overloads Sub getRaceTimesAsync(ByVal userState As Object)
            If (Me.getRaceTimesOperationCompleted Is Nothing) Then
                Me.getRaceTimesOperationCompleted = AddressOf Me.OngetRaceTimesOperationCompleted
            End If
            Me.InvokeAsync("getRaceTimes", New Object(-1) {}, Me.getRaceTimesOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Handler for getRaceTimesAsync completions.
        ''' </summary>
        Private Sub OngetRaceTimesOperationCompleted(ByVal arg As Object)
            If (Not (Me.getRaceTimesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getRaceTimesCompleted(Me, New getRaceTimesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The XmlElement attribute on the return value declares base64Binary, so the response text
        ''' is decoded into a byte array. Base64 writes every 3 bytes as 4 characters, so a
        ''' 3,000,000-byte file arrives as 4,000,000 characters of XML text before decoding.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.service-host.example/getFile", RequestNamespace:="https://www.service-host.example/", ResponseNamespace:="https://www.service-host.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getFile(ByVal filename As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' filename is sent as the element's string content, exactly as the caller passes it.
            Dim results() As Object = Me.Invoke("getFile", New Object() {filename})
            Return CType(results(0),Byte())
        End Function

        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub getFileAsync(ByVal filename As String)
            Me.getFileAsync(filename, Nothing)
        End Sub

        ''' <summary>
        ''' Lazy callback setup followed by the non-blocking request.
        ''' </summary>
        Public Overloads Sub getFileAsync(ByVal filename As String, ByVal userState As Object)
            If (Me.getFileOperationCompleted Is Nothing) Then
                Me.getFileOperationCompleted = AddressOf Me.OngetFileOperationCompleted
            End If
            Me.InvokeAsync("getFile", New Object() {filename}, Me.getFileOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Handler for getFileAsync completions. The byte array stays inside Results until the
        ''' typed arguments expose it.
        ''' </summary>
        Private Sub OngetFileOperationCompleted(ByVal arg As Object)
            If (Not (Me.getFileCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getFileCompleted(Me, New getFileCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same shape as getFile: a filename in, base64-decoded bytes out. Only the action URI and
        ''' wrapper element differ.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.service-host.example/GetFileOfficialBA", RequestNamespace:="https://www.service-host.example/", ResponseNamespace:="https://www.service-host.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFileOfficialBA(ByVal filename As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' The call is identical to getFile's apart from the operation name, which selects a
            ' different action.
            Dim results() As Object = Me.Invoke("GetFileOfficialBA", New Object() {filename})
            Return CType(results(0),Byte())
        End Function

        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub GetFileOfficialBAAsync(ByVal filename As String)
            Me.GetFileOfficialBAAsync(filename, Nothing)
        End Sub

        ''' <summary>
        ''' Lazy callback setup followed by the non-blocking request.
        ''' </summary>
        Public Overloads Sub GetFileOfficialBAAsync(ByVal filename As String, ByVal userState As Object)
            If (Me.GetFileOfficialBAOperationCompleted Is Nothing) Then
                Me.GetFileOfficialBAOperationCompleted = AddressOf Me.OnGetFileOfficialBAOperationCompleted
            End If
            Me.InvokeAsync("GetFileOfficialBA", New Object() {filename}, Me.GetFileOfficialBAOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Handler for GetFileOfficialBAAsync completions.
        ''' </summary>
        Private Sub OnGetFileOfficialBAOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetFileOfficialBACompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetFileOfficialBACompleted(Me, New GetFileOfficialBACompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Another filename-to-bytes operation with the same base64Binary return. Choosing between
        ''' these operations is purely a matter of which action name is sent.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.service-host.example/GetFile_BA_Betdaq_Beta", RequestNamespace:="https://www.service-host.example/", ResponseNamespace:="https://www.service-host.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFile_BA_Betdaq_Beta(ByVal filename As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' The call is identical to the other file operations apart from the operation name.
            Dim results() As Object = Me.Invoke("GetFile_BA_Betdaq_Beta", New Object() {filename})
            Return CType(results(0),Byte())
        End Function

        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub GetFile_BA_Betdaq_BetaAsync(ByVal filename As String)
            Me.GetFile_BA_Betdaq_BetaAsync(filename, Nothing)
        End Sub

        ''' <summary>
        ''' Lazy callback setup followed by the non-blocking request.
        ''' </summary>
        Public Overloads Sub GetFile_BA_Betdaq_BetaAsync(ByVal filename As String, ByVal userState As Object)
            If (Me.GetFile_BA_Betdaq_BetaOperationCompleted Is Nothing) Then
                Me.GetFile_BA_Betdaq_BetaOperationCompleted = AddressOf Me.OnGetFile_BA_Betdaq_BetaOperationCompleted
            End If
            Me.InvokeAsync("GetFile_BA_Betdaq_Beta", New Object() {filename}, Me.GetFile_BA_Betdaq_BetaOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Handler for GetFile_BA_Betdaq_BetaAsync completions.
        ''' </summary>
        Private Sub OnGetFile_BA_Betdaq_BetaOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetFile_BA_Betdaq_BetaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetFile_BA_Betdaq_BetaCompleted(Me, New GetFile_BA_Betdaq_BetaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' This matches GetFile_BA_Betdaq_Beta in everything but the action name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.service-host.example/GetFile_BA_Betdaq", RequestNamespace:="https://www.service-host.example/", ResponseNamespace:="https://www.service-host.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFile_BA_Betdaq(ByVal filename As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' The call is identical to the other file operations apart from the operation name.
            Dim results() As Object = Me.Invoke("GetFile_BA_Betdaq", New Object() {filename})
            Return CType(results(0),Byte())
        End Function

        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub GetFile_BA_BetdaqAsync(ByVal filename As String)
            Me.GetFile_BA_BetdaqAsync(filename, Nothing)
        End Sub

        ''' <summary>
        ''' Lazy callback setup followed by the non-blocking request.
        ''' </summary>
        Public Overloads Sub GetFile_BA_BetdaqAsync(ByVal filename As String, ByVal userState As Object)
            If (Me.GetFile_BA_BetdaqOperationCompleted Is Nothing) Then
                Me.GetFile_BA_BetdaqOperationCompleted = AddressOf Me.OnGetFile_BA_BetdaqOperationCompleted
            End If
            Me.InvokeAsync("GetFile_BA_Betdaq", New Object() {filename}, Me.GetFile_BA_BetdaqOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Handler for GetFile_BA_BetdaqAsync completions.
        ''' </summary>
        Private Sub OnGetFile_BA_BetdaqOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetFile_BA_BetdaqCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetFile_BA_BetdaqCompleted(Me, New GetFile_BA_BetdaqCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The last operation: no parameters in and a single string out, like getRaceTimes.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.service-host.example/getLatestSoccerScores", RequestNamespace:="https://www.service-host.example/", ResponseNamespace:="https://www.service-host.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getLatestSoccerScores() As String
            ' An empty parameter array again, so only the wrapper element is sent.
            Dim results() As Object = Me.Invoke("getLatestSoccerScores", New Object(-1) {})
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub getLatestSoccerScoresAsync()
            Me.getLatestSoccerScoresAsync(Nothing)
        End Sub

        ''' <summary>
        ''' Lazy callback setup followed by the non-blocking request.
        ''' </summary>
        Public Overloads Sub getLatestSoccerScoresAsync(ByVal userState As Object)
            If (Me.getLatestSoccerScoresOperationCompleted Is Nothing) Then
                Me.getLatestSoccerScoresOperationCompleted = AddressOf Me.OngetLatestSoccerScoresOperationCompleted
            End If
            Me.InvokeAsync("getLatestSoccerScores", New Object(-1) {}, Me.getLatestSoccerScoresOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Handler for getLatestSoccerScoresAsync completions. It follows the same subscriber check
        ''' as every other handler.
        ''' </summary>
        Private Sub OngetLatestSoccerScoresOperationCompleted(ByVal arg As Object)
            If (Not (Me.getLatestSoccerScoresCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getLatestSoccerScoresCompleted(Me, New getLatestSoccerScoresCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' This shadows the base method but only forwards to it. The base implementation finds the
        ''' pending call by the userState that was given to its ...Async overload.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' A cancelled call still completes through its On...OperationCompleted handler. Its
            ' event arguments then carry Cancelled set to True.
            MyBase.CancelAsync(userState)
        End Sub

        ''' <summary>
        ''' Despite its name, this inspects only the host and port of an absolute URI. It is used by
        ''' both the constructor and the Url setter to decide whether default credentials apply.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A Nothing address returns False before any parsing is attempted.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed address throws UriFormatException here. From the constructor
            ' the configured address is always parsed. From the Url setter the new value is parsed
            ' only when the short-circuit in the condition reaches it.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Uri.Port returns the scheme's default when none is written, 80 for http and 443 for
            ' https. Such addresses therefore never count as local.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            ' Reached for any host other than localhost, and for localhost on a port below 1024.
            Return false
        End Function
    End Class

End Namespace
