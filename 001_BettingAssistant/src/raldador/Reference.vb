' Wraps a remote SOAP web service as the class Service1, so the rest of the program calls remote
' operations as ordinary methods. Each remote operation is offered in three styles: a blocking
' method that calls Invoke, a Begin/End pair built on BeginInvoke and EndInvoke, and a pair of
' Async overloads that call InvokeAsync and later raise a Completed event through a private
' On...OperationCompleted handler. Every style passes the same operation name string and the same
' ordered argument array. Every style reads its result from index 0 of the returned Object array,
' and ByRef outputs sit at the following indexes. The constructor takes the endpoint URL from
' application settings. The shadowed Url and UseDefaultCredentials properties share a private
' flag, so default credentials that are switched on automatically for a localhost endpoint are
' dropped again when the URL moves elsewhere.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace raldador
    
    ''' <summary>
    ''' Name and Namespace identify the SOAP binding that the methods below belong to. The same
    ''' namespace string is repeated as RequestNamespace and ResponseNamespace on every operation,
    ''' so a change to the service namespace must be made in all of them together.
    ''' DebuggerStepThrough makes the debugger step over these members when stepping from calling
    ''' code. DesignerCategory("code") makes the IDE open the class as code rather than as a
    ''' designer surface.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="Service1Soap", [Namespace]:="https://www.raldador1-software.co.uk/")>  _
    Public Class Service1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Cached completion delegate for getRaldadorMessageAsync. It stays Nothing until the first
        ''' Async call, which points it at OngetRaldadorMessageOperationCompleted, and every later
        ''' call reuses that same delegate instead of allocating a new one. Each field in this block
        ''' plays the same role for the operation named in it.
        ''' </summary>
        Private getRaldadorMessageOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for queryEmailAsync. The handler it points to raises a plain
        ''' AsyncCompletedEventArgs, because queryEmail returns no value and there is no result to
        ''' wrap.
        ''' </summary>
        Private queryEmailOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getSilksOperationCompleted As System.Threading.SendOrPostCallback
        
        Private checkRegistrationOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for checkBetfairRegAsync. Its handler passes on a Results array that
        ''' holds five output values rather than a single return value.
        ''' </summary>
        Private checkBetfairRegOperationCompleted As System.Threading.SendOrPostCallback
        
        Private sendUpdateEmailOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BA_Betdaq_checkRegistrationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BA_Betdaq_checkStreamingOperationCompleted As System.Threading.SendOrPostCallback
        
        Private register_BA_Betdaq_UserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private checkBetfairRegistrationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getBfChartsTokenOperationCompleted As System.Threading.SendOrPostCallback
        
        Private checkBetfairRegistration2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private getVersionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getVersionOldOperationCompleted As System.Threading.SendOrPostCallback
        
        Private isExpiredOperationCompleted As System.Threading.SendOrPostCallback
        
        Private setBetfairExpiryOperationCompleted As System.Threading.SendOrPostCallback
        
        Private setBetfairExpiriesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getBetfairExpiryOperationCompleted As System.Threading.SendOrPostCallback
        
        Private usePromoCodeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private registerBetfairUserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getSubTokenOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getBfSubTokenOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getCountriesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getTPDCoursesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getBetdaqMetaDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getBetfairMetaDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getRaceTimesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for getFileAsync. Its handler forwards a Results array whose first
        ''' item is the downloaded Byte array.
        ''' </summary>
        Private getFileOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetFile2022OperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetFileOfficialBAOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetFile_BA_Betdaq_BetaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetFile_BA_BetdaqOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetFile_BA_ValreniaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getLatestSoccerScoresOperationCompleted As System.Threading.SendOrPostCallback
        
        Private listHistoricalFilesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getHistoricalGoingOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getHistoricalEventDateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getHistoricalEventIdsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getGoingOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getMetaDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private listHistoricalFilesForSportOperationCompleted As System.Threading.SendOrPostCallback
        
        Private listHistoricalFilesOldOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getHistoricalFileOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for isBSTAsync, the last operation in the class. Like the others, it
        ''' is assigned lazily inside the Async overload that takes a user state.
        ''' </summary>
        Private isBSTOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether UseDefaultCredentials was assigned through this class's own property
        ''' (True), or was only switched on automatically by the constructor for a local endpoint
        ''' (False). The Url setter reads this flag: a move away from a local endpoint may clear the
        ''' credentials only while it is False.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Builds a client aimed at the URL stored in My.MySettings, so changing that setting
        ''' redirects every call without a code change.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' This assignment goes through the shadowed Url property below. At this moment the
            ' base URL is still empty, so IsLocalFileSystemWebService returns False for the old
            ' value and the setter leaves the credentials alone.
            Me.Url = My.MySettings.Default.Betting_Assistant_raldador_Service1
            ' Worked case: a settings URL on host localhost at port 8080 passes the test, because
            ' the port is at least 1024 and the host matches ignoring case. In that case the
            ' client sends default credentials. A localhost URL with no explicit port uses the
            ' scheme default, 80 for http, and does not pass.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This assignment goes through the shadowed property, whose setter marks the value
                ' as explicitly set. The next line must come after it to put the flag back to
                ' False; otherwise a later move to a remote URL would keep sending default
                ' credentials.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local endpoint the flag becomes True even though no credentials were
                ' assigned. That makes the reset condition in the Url setter false for the life of
                ' this object.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that every assignment through a Service1 reference, including
        ''' the one in the constructor, passes through the credential check. Because Shadows is not
        ''' an override, code that holds the object through a base-class reference writes the base
        ''' property directly and skips this check.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the current URL is local, the credentials were
                ' switched on only automatically, and the new URL is not local. Example: the
                ' current URL is localhost on port 8080, the flag is False, and the new URL names
                ' another host; the base UseDefaultCredentials is then set to False. If a caller
                ' had assigned credentials explicitly, the setting is left as it was.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes MyBase directly rather than Me.UseDefaultCredentials. The shadowed
                    ' setter would flip the explicit flag to True and block any later automatic
                    ' reset.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The URL is stored last, after the check has compared the old value in MyBase.Url
                ' with the new one. With the order swapped, the check would compare the new URL
                ' with itself.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property only to record that a caller chose the value. Reading it
        ''' returns the base value unchanged.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' No code in this class sets this flag back to False after this point. An explicit
                ' choice therefore survives all later Url changes.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised by OngetRaldadorMessageOperationCompleted when getRaldadorMessageAsync finishes,
        ''' whether the call succeeded, failed or was cancelled. VB declares a hidden
        ''' getRaldadorMessageCompletedEvent field for this event, and the handler tests that field
        ''' before it builds any event arguments. Each Completed event below follows this pattern
        ''' for its own operation.
        ''' </summary>
        Public Event getRaldadorMessageCompleted As getRaldadorMessageCompletedEventHandler
        
        ''' <summary>
        ''' Its raiser passes a System.ComponentModel.AsyncCompletedEventArgs that holds only the
        ''' error, the cancelled flag and the user state, because queryEmail has no return value.
        ''' </summary>
        Public Event queryEmailCompleted As queryEmailCompletedEventHandler
        
        Public Event getSilksCompleted As getSilksCompletedEventHandler
        
        Public Event checkRegistrationCompleted As checkRegistrationCompletedEventHandler
        
        ''' <summary>
        ''' The arguments for this event are built from the whole Results array. For this operation
        ''' that array holds the five ByRef outputs of checkBetfairReg, not one return value.
        ''' </summary>
        Public Event checkBetfairRegCompleted As checkBetfairRegCompletedEventHandler
        
        ''' <summary>
        ''' Like queryEmailCompleted, this event carries no result, only the error, the cancellation
        ''' flag and the user state of a sendUpdateEmailAsync call.
        ''' </summary>
        Public Event sendUpdateEmailCompleted As sendUpdateEmailCompletedEventHandler
        
        Public Event BA_Betdaq_checkRegistrationCompleted As BA_Betdaq_checkRegistrationCompletedEventHandler
        
        Public Event BA_Betdaq_checkStreamingCompleted As BA_Betdaq_checkStreamingCompletedEventHandler
        
        Public Event register_BA_Betdaq_UserCompleted As register_BA_Betdaq_UserCompletedEventHandler
        
        Public Event checkBetfairRegistrationCompleted As checkBetfairRegistrationCompletedEventHandler
        
        Public Event getBfChartsTokenCompleted As getBfChartsTokenCompletedEventHandler
        
        Public Event checkBetfairRegistration2Completed As checkBetfairRegistration2CompletedEventHandler
        
        Public Event getVersionCompleted As getVersionCompletedEventHandler
        
        Public Event getVersionOldCompleted As getVersionOldCompletedEventHandler
        
        Public Event isExpiredCompleted As isExpiredCompletedEventHandler
        
        Public Event setBetfairExpiryCompleted As setBetfairExpiryCompletedEventHandler
        
        Public Event setBetfairExpiriesCompleted As setBetfairExpiriesCompletedEventHandler
        
        Public Event getBetfairExpiryCompleted As getBetfairExpiryCompletedEventHandler
        
        Public Event usePromoCodeCompleted As usePromoCodeCompletedEventHandler
        
        Public Event registerBetfairUserCompleted As registerBetfairUserCompletedEventHandler
        
        Public Event getSubTokenCompleted As getSubTokenCompletedEventHandler
        
        Public Event getBfSubTokenCompleted As getBfSubTokenCompletedEventHandler
        
        Public Event getCountriesCompleted As getCountriesCompletedEventHandler
        
        Public Event getTPDCoursesCompleted As getTPDCoursesCompletedEventHandler
        
        Public Event getBetdaqMetaDataCompleted As getBetdaqMetaDataCompletedEventHandler
        
        Public Event getBetfairMetaDataCompleted As getBetfairMetaDataCompletedEventHandler
        
        Public Event getRaceTimesCompleted As getRaceTimesCompletedEventHandler
        
        ''' <summary>
        ''' Delivers the Byte array downloaded by getFileAsync inside getFileCompletedEventArgs,
        ''' together with any error from the call.
        ''' </summary>
        Public Event getFileCompleted As getFileCompletedEventHandler
        
        Public Event GetFile2022Completed As GetFile2022CompletedEventHandler
        
        Public Event GetFileOfficialBACompleted As GetFileOfficialBACompletedEventHandler
        
        Public Event GetFile_BA_Betdaq_BetaCompleted As GetFile_BA_Betdaq_BetaCompletedEventHandler
        
        Public Event GetFile_BA_BetdaqCompleted As GetFile_BA_BetdaqCompletedEventHandler
        
        Public Event GetFile_BA_ValreniaCompleted As GetFile_BA_ValreniaCompletedEventHandler
        
        Public Event getLatestSoccerScoresCompleted As getLatestSoccerScoresCompletedEventHandler
        
        Public Event listHistoricalFilesCompleted As listHistoricalFilesCompletedEventHandler
        
        Public Event getHistoricalGoingCompleted As getHistoricalGoingCompletedEventHandler
        
        Public Event getHistoricalEventDateCompleted As getHistoricalEventDateCompletedEventHandler
        
        Public Event getHistoricalEventIdsCompleted As getHistoricalEventIdsCompletedEventHandler
        
        Public Event getGoingCompleted As getGoingCompletedEventHandler
        
        Public Event getMetaDataCompleted As getMetaDataCompletedEventHandler
        
        Public Event listHistoricalFilesForSportCompleted As listHistoricalFilesForSportCompletedEventHandler
        
        Public Event listHistoricalFilesOldCompleted As listHistoricalFilesOldCompletedEventHandler
        
        Public Event getHistoricalFileCompleted As getHistoricalFileCompletedEventHandler
        
        ''' <summary>
        ''' Raised when isBSTAsync completes; its arguments wrap the Boolean the service returned.
        ''' </summary>
        Public Event isBSTCompleted As isBSTCompletedEventHandler
        
        ''' <summary>
        ''' The first argument becomes the SOAPAction header. Literal use with Wrapped style puts
        ''' the request inside an element named after the operation, in the service namespace, and
        ''' reads the reply from the matching response wrapper. Invoke finds this attribute by
        ''' looking up the method whose name equals the string passed to it. Renaming the method
        ''' without changing every "getRaldadorMessage" string therefore breaks all three call
        ''' styles.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/getRaldadorMessage", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getRaldadorMessage() As String()
            ' New Object(-1) {} declares an array whose upper bound is -1, which means zero
            ' elements, matching an operation with no parameters. Invoke blocks the calling thread
            ' until the response arrives. It throws if the server returns a SOAP fault or the HTTP
            ' request fails.
            Dim results() As Object = Me.Invoke("getRaldadorMessage", New Object(-1) {})
            ' Index 0 of the results holds the return value, and CType converts it from Object to
            ' a String array.
            Return CType(results(0),String())
        End Function
        
        ''' <summary>
        ''' This starts the call without blocking and returns the handle that EndgetRaldadorMessage
        ''' needs. The callback runs when the response arrives. asyncState comes back on the
        ''' IAsyncResult.
        ''' </summary>
        Public Function BegingetRaldadorMessage(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' BeginInvoke reaches the serialization metadata through the name string, and that
            ' metadata belongs to getRaldadorMessage. The argument array must therefore have the
            ' same shape as in the blocking call.
            Return Me.BeginInvoke("getRaldadorMessage", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes a call started by BegingetRaldadorMessage. EndInvoke waits if the response has
        ''' not arrived yet and rethrows any failure of the call, so exceptions surface here rather
        ''' than at Begin.
        ''' </summary>
        Public Function EndgetRaldadorMessage(ByVal asyncResult As System.IAsyncResult) As String()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String())
        End Function
        
        ''' <summary>
        ''' Passes Nothing as user state. Callers that need to tell concurrent calls apart, or
        ''' cancel one of them later, use the overload below with their own state object.
        ''' </summary>
        Public Overloads Sub getRaldadorMessageAsync()
            Me.getRaldadorMessageAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the call and returns at once; the result arrives through the
        ''' getRaldadorMessageCompleted event. InvokeAsync captures the caller's synchronization
        ''' context, so in a Windows Forms program the event is raised on the thread that made this
        ''' call.
        ''' </summary>
        Public Overloads Sub getRaldadorMessageAsync(ByVal userState As Object)
            ' The delegate is created on first use and then kept, so every call of this operation
            ' routes its completion through the same handler.
            If (Me.getRaldadorMessageOperationCompleted Is Nothing) Then
                Me.getRaldadorMessageOperationCompleted = AddressOf Me.OngetRaldadorMessageOperationCompleted
            End If
            ' userState comes back untouched in the event arguments. CancelAsync also uses it to
            ' find this pending call.
            Me.InvokeAsync("getRaldadorMessage", New Object(-1) {}, Me.getRaldadorMessageOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the completion data from the base class and turns it into the typed
        ''' getRaldadorMessageCompletedEventArgs. The raw Results array travels with the error, the
        ''' cancellation flag and the user state.
        ''' </summary>
        Private Sub OngetRaldadorMessageOperationCompleted(ByVal arg As Object)
            ' Skips all work when no handler is attached. The hidden event field stays Nothing
            ' until someone uses AddHandler or a Handles clause.
            If (Not (Me.getRaldadorMessageCompletedEvent) Is Nothing) Then
                ' The base class passes an InvokeCompletedEventArgs as the Object argument. The
                ' cast recovers its Results, Error, Cancelled and UserState.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Me is the sender, so one handler that serves several Service1 instances can tell
                ' which proxy finished.
                RaiseEvent getRaldadorMessageCompleted(Me, New getRaldadorMessageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' queryEmail returns no value, so the response wrapper is expected to be empty and this
        ''' Sub reads nothing from the result of Invoke.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/queryEmail", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub queryEmail(ByVal userName As String, ByVal userActualName As String, ByVal emailAddr As String, ByVal topic As String, ByVal product As String, ByVal os As String, ByVal msg As String)
            ' The seven strings are serialized as child elements of the request in this array
            ' order. The serializer pairs array items with the parameters above by position, so
            ' both orders must stay the same.
            Me.Invoke("queryEmail", New Object() {userName, userActualName, emailAddr, topic, product, os, msg})
        End Sub
        
        ''' <summary>
        ''' Takes the same seven arguments as queryEmail, followed by the callback and the state
        ''' object that BeginInvoke stores on the returned IAsyncResult.
        ''' </summary>
        Public Function BeginqueryEmail(ByVal userName As String, ByVal userActualName As String, ByVal emailAddr As String, ByVal topic As String, ByVal product As String, ByVal os As String, ByVal msg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("queryEmail", New Object() {userName, userActualName, emailAddr, topic, product, os, msg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns nothing, yet calling it is how this style learns of a fault or transport error,
        ''' because EndInvoke rethrows it.
        ''' </summary>
        Public Sub EndqueryEmail(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' Forwards to the overload below with Nothing as user state.
        ''' </summary>
        Public Overloads Sub queryEmailAsync(ByVal userName As String, ByVal userActualName As String, ByVal emailAddr As String, ByVal topic As String, ByVal product As String, ByVal os As String, ByVal msg As String)
            Me.queryEmailAsync(userName, userActualName, emailAddr, topic, product, os, msg, Nothing)
        End Sub
        
        ''' <summary>
        ''' Completion arrives through queryEmailCompleted. Since the operation has no return value,
        ''' no typed event-arguments class is involved.
        ''' </summary>
        Public Overloads Sub queryEmailAsync(ByVal userName As String, ByVal userActualName As String, ByVal emailAddr As String, ByVal topic As String, ByVal product As String, ByVal os As String, ByVal msg As String, ByVal userState As Object)
            If (Me.queryEmailOperationCompleted Is Nothing) Then
                Me.queryEmailOperationCompleted = AddressOf Me.OnqueryEmailOperationCompleted
            End If
            Me.InvokeAsync("queryEmail", New Object() {userName, userActualName, emailAddr, topic, product, os, msg}, Me.queryEmailOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Builds a plain AsyncCompletedEventArgs from the base class data and drops Results, which
        ''' holds nothing useful for a Sub.
        ''' </summary>
        Private Sub OnqueryEmailOperationCompleted(ByVal arg As Object)
            If (Not (Me.queryEmailCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Only Error, Cancelled and UserState are copied. A handler learns that the call
                ' failed only by checking Error.
                RaiseEvent queryEmailCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes a market identifier and a Date and returns one string. The serializer writes the
        ''' Date as XML dateTime text, so its time part goes too, and its Kind affects how the time
        ''' zone is written.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/getSilks", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getSilks(ByVal marketId As String, ByVal marketDate As Date) As String
            ' marketId comes first and marketDate second, as in the signature. The Date is a value
            ' type, so it is boxed into the Object array.
            Dim results() As Object = Me.Invoke("getSilks", New Object() {marketId, marketDate})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Begin form of getSilks. The two arguments keep the same order so that they line up with
        ''' the metadata of the blocking method.
        ''' </summary>
        Public Function BegingetSilks(ByVal marketId As String, ByVal marketDate As Date, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getSilks", New Object() {marketId, marketDate}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Converts the single String at index 0 after EndInvoke has waited for the response.
        ''' </summary>
        Public Function EndgetSilks(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub getSilksAsync(ByVal marketId As String, ByVal marketDate As Date)
            Me.getSilksAsync(marketId, marketDate, Nothing)
        End Sub
        
        ''' <summary>
        ''' The result string reaches getSilksCompleted handlers through getSilksCompletedEventArgs,
        ''' built from the Results array.
        ''' </summary>
        Public Overloads Sub getSilksAsync(ByVal marketId As String, ByVal marketDate As Date, ByVal userState As Object)
            If (Me.getSilksOperationCompleted Is Nothing) Then
                Me.getSilksOperationCompleted = AddressOf Me.OngetSilksOperationCompleted
            End If
            Me.InvokeAsync("getSilks", New Object() {marketId, marketDate}, Me.getSilksOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Converts the base-class completion data into getSilksCompletedEventArgs, but only when a
        ''' handler is listening.
        ''' </summary>
        Private Sub OngetSilksOperationCompleted(ByVal arg As Object)
            If (Not (Me.getSilksCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getSilksCompleted(Me, New getSilksCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends one userName string and returns the String that the service answers with; this
        ''' class does not interpret it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/checkRegistration", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function checkRegistration(ByVal userName As String) As String
            ' A one-element argument array, with userName as its only item.
            Dim results() As Object = Me.Invoke("checkRegistration", New Object() {userName})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Begin form of checkRegistration, with the same single argument.
        ''' </summary>
        Public Function BegincheckRegistration(ByVal userName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("checkRegistration", New Object() {userName}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' EndInvoke blocks until the response arrives, then the String at index 0 is returned.
        ''' </summary>
        Public Function EndcheckRegistration(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub checkRegistrationAsync(ByVal userName As String)
            Me.checkRegistrationAsync(userName, Nothing)
        End Sub
        
        ''' <summary>
        ''' The registration answer is delivered in checkRegistrationCompleted. userState lets a
        ''' handler match it to this particular request.
        ''' </summary>
        Public Overloads Sub checkRegistrationAsync(ByVal userName As String, ByVal userState As Object)
            If (Me.checkRegistrationOperationCompleted Is Nothing) Then
                Me.checkRegistrationOperationCompleted = AddressOf Me.OncheckRegistrationOperationCompleted
            End If
            Me.InvokeAsync("checkRegistration", New Object() {userName}, Me.checkRegistrationOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the Results array in checkRegistrationCompletedEventArgs for any attached
        ''' handlers.
        ''' </summary>
        Private Sub OncheckRegistrationOperationCompleted(ByVal arg As Object)
            If (Not (Me.checkRegistrationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent checkRegistrationCompleted(Me, New checkRegistrationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This operation reports through ByRef parameters instead of a return value. After the
        ''' call, registered, expiryDate, historicalSubExpiryDate, requestChargesAccepted and
        ''' soccerScoresAllowed are overwritten with the server's values. Their incoming values are
        ''' sent as well, because they are part of the request array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/checkBetfairReg", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub checkBetfairReg(ByVal userName As String, ByVal versionNumber As String, ByRef registered As Boolean, ByRef expiryDate As Date, ByRef historicalSubExpiryDate As Date, ByRef requestChargesAccepted As Boolean, ByRef soccerScoresAllowed As Boolean)
            ' All seven values go into the request in signature order, including the current
            ' contents of the five ByRef variables. The response returns only the five outputs in
            ' the same order, starting at index 0 because the Sub has no return value.
            Dim results() As Object = Me.Invoke("checkBetfairReg", New Object() {userName, versionNumber, registered, expiryDate, historicalSubExpiryDate, requestChargesAccepted, soccerScoresAllowed})
            ' Index 0 maps to registered, 1 to expiryDate, 2 to historicalSubExpiryDate, 3 to
            ' requestChargesAccepted and 4 to soccerScoresAllowed. If the parameters are reordered
            ' without these indexes, outputs land in the wrong variables or fail the cast.
            registered = CType(results(0),Boolean)
            expiryDate = CType(results(1),Date)
            historicalSubExpiryDate = CType(results(2),Date)
            requestChargesAccepted = CType(results(3),Boolean)
            soccerScoresAllowed = CType(results(4),Boolean)
        End Sub
        
        ''' <summary>
        ''' Here the five output values are taken ByVal, because a Begin method cannot hand results
        ''' back through its arguments. They are sent only as inputs, and the outputs are collected
        ''' later by EndcheckBetfairReg.
        ''' </summary>
        Public Function BegincheckBetfairReg(ByVal userName As String, ByVal versionNumber As String, ByVal registered As Boolean, ByVal expiryDate As Date, ByVal historicalSubExpiryDate As Date, ByVal requestChargesAccepted As Boolean, ByVal soccerScoresAllowed As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("checkBetfairReg", New Object() {userName, versionNumber, registered, expiryDate, historicalSubExpiryDate, requestChargesAccepted, soccerScoresAllowed}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Reads the same five indexes as checkBetfairReg and writes them into the caller's ByRef
        ''' variables. EndInvoke blocks until the call finishes and throws if it failed, in which
        ''' case none of the variables is changed.
        ''' </summary>
        Public Sub EndcheckBetfairReg(ByVal asyncResult As System.IAsyncResult, ByRef registered As Boolean, ByRef expiryDate As Date, ByRef historicalSubExpiryDate As Date, ByRef requestChargesAccepted As Boolean, ByRef soccerScoresAllowed As Boolean)
            Dim results() As Object = Me.EndInvoke(asyncResult)
            registered = CType(results(0),Boolean)
            expiryDate = CType(results(1),Date)
            historicalSubExpiryDate = CType(results(2),Date)
            requestChargesAccepted = CType(results(3),Boolean)
            soccerScoresAllowed = CType(results(4),Boolean)
        End Sub
        
        ''' <summary>
        ''' The output parameters are passed ByVal here as well. In this style their new values come
        ''' back only through the event arguments.
        ''' </summary>
        Public Overloads Sub checkBetfairRegAsync(ByVal userName As String, ByVal versionNumber As String, ByVal registered As Boolean, ByVal expiryDate As Date, ByVal historicalSubExpiryDate As Date, ByVal requestChargesAccepted As Boolean, ByVal soccerScoresAllowed As Boolean)
            Me.checkBetfairRegAsync(userName, versionNumber, registered, expiryDate, historicalSubExpiryDate, requestChargesAccepted, soccerScoresAllowed, Nothing)
        End Sub
        
        ''' <summary>
        ''' The outputs arrive in checkBetfairRegCompletedEventArgs, which is built from the
        ''' five-item Results array, instead of through ByRef variables.
        ''' </summary>
        Public Overloads Sub checkBetfairRegAsync(ByVal userName As String, ByVal versionNumber As String, ByVal registered As Boolean, ByVal expiryDate As Date, ByVal historicalSubExpiryDate As Date, ByVal requestChargesAccepted As Boolean, ByVal soccerScoresAllowed As Boolean, ByVal userState As Object)
            If (Me.checkBetfairRegOperationCompleted Is Nothing) Then
                Me.checkBetfairRegOperationCompleted = AddressOf Me.OncheckBetfairRegOperationCompleted
            End If
            Me.InvokeAsync("checkBetfairReg", New Object() {userName, versionNumber, registered, expiryDate, historicalSubExpiryDate, requestChargesAccepted, soccerScoresAllowed}, Me.checkBetfairRegOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Passes the whole Results array on, so its five output positions reach the typed event
        ''' arguments in the same order as in the blocking call.
        ''' </summary>
        Private Sub OncheckBetfairRegOperationCompleted(ByVal arg As Object)
            If (Not (Me.checkBetfairRegCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent checkBetfairRegCompleted(Me, New checkBetfairRegCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends customerNumber and version and expects an empty response, since the Sub returns
        ''' nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/sendUpdateEmail", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub sendUpdateEmail(ByVal customerNumber As String, ByVal version As String)
            ' The result of Invoke is discarded. A failure still throws here.
            Me.Invoke("sendUpdateEmail", New Object() {customerNumber, version})
        End Sub
        
        ''' <summary>
        ''' Begin form of sendUpdateEmail with the same two strings.
        ''' </summary>
        Public Function BeginsendUpdateEmail(ByVal customerNumber As String, ByVal version As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("sendUpdateEmail", New Object() {customerNumber, version}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The only purpose of this End call is to finish the operation and rethrow any failure.
        ''' </summary>
        Public Sub EndsendUpdateEmail(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        Public Overloads Sub sendUpdateEmailAsync(ByVal customerNumber As String, ByVal version As String)
            Me.sendUpdateEmailAsync(customerNumber, version, Nothing)
        End Sub
        
        ''' <summary>
        ''' Completion is raised through sendUpdateEmailCompleted with no result value.
        ''' </summary>
        Public Overloads Sub sendUpdateEmailAsync(ByVal customerNumber As String, ByVal version As String, ByVal userState As Object)
            If (Me.sendUpdateEmailOperationCompleted Is Nothing) Then
                Me.sendUpdateEmailOperationCompleted = AddressOf Me.OnsendUpdateEmailOperationCompleted
            End If
            Me.InvokeAsync("sendUpdateEmail", New Object() {customerNumber, version}, Me.sendUpdateEmailOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Reduces the completion data to a plain AsyncCompletedEventArgs, as for queryEmail.
        ''' </summary>
        Private Sub OnsendUpdateEmailOperationCompleted(ByVal arg As Object)
            If (Not (Me.sendUpdateEmailCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent sendUpdateEmailCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes userName and versionNumber and returns a String produced by the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/BA_Betdaq_checkRegistration", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BA_Betdaq_checkRegistration(ByVal userName As String, ByVal versionNumber As String) As String
            ' The argument order is userName, then versionNumber, matching the parameter list.
            Dim results() As Object = Me.Invoke("BA_Betdaq_checkRegistration", New Object() {userName, versionNumber})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Begin form of BA_Betdaq_checkRegistration, with the callback and state added after the
        ''' two strings.
        ''' </summary>
        Public Function BeginBA_Betdaq_checkRegistration(ByVal userName As String, ByVal versionNumber As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("BA_Betdaq_checkRegistration", New Object() {userName, versionNumber}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The String at index 0 is returned once EndInvoke has the response.
        ''' </summary>
        Public Function EndBA_Betdaq_checkRegistration(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub BA_Betdaq_checkRegistrationAsync(ByVal userName As String, ByVal versionNumber As String)
            Me.BA_Betdaq_checkRegistrationAsync(userName, versionNumber, Nothing)
        End Sub
        
        ''' <summary>
        ''' The answer is delivered in BA_Betdaq_checkRegistrationCompleted, tagged with the
        ''' caller's userState.
        ''' </summary>
        Public Overloads Sub BA_Betdaq_checkRegistrationAsync(ByVal userName As String, ByVal versionNumber As String, ByVal userState As Object)
            If (Me.BA_Betdaq_checkRegistrationOperationCompleted Is Nothing) Then
                Me.BA_Betdaq_checkRegistrationOperationCompleted = AddressOf Me.OnBA_Betdaq_checkRegistrationOperationCompleted
            End If
            Me.InvokeAsync("BA_Betdaq_checkRegistration", New Object() {userName, versionNumber}, Me.BA_Betdaq_checkRegistrationOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Builds BA_Betdaq_checkRegistrationCompletedEventArgs from the base class data when a
        ''' handler exists.
        ''' </summary>
        Private Sub OnBA_Betdaq_checkRegistrationOperationCompleted(ByVal arg As Object)
            If (Not (Me.BA_Betdaq_checkRegistrationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent BA_Betdaq_checkRegistrationCompleted(Me, New BA_Betdaq_checkRegistrationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes a single userName and returns the String reply from the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/BA_Betdaq_checkStreaming", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BA_Betdaq_checkStreaming(ByVal userName As String) As String
            ' A one-item request array holding userName.
            Dim results() As Object = Me.Invoke("BA_Betdaq_checkStreaming", New Object() {userName})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Begin form of BA_Betdaq_checkStreaming.
        ''' </summary>
        Public Function BeginBA_Betdaq_checkStreaming(ByVal userName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("BA_Betdaq_checkStreaming", New Object() {userName}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the reply at index 0. Exceptions from the call are rethrown by EndInvoke.
        ''' </summary>
        Public Function EndBA_Betdaq_checkStreaming(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub BA_Betdaq_checkStreamingAsync(ByVal userName As String)
            Me.BA_Betdaq_checkStreamingAsync(userName, Nothing)
        End Sub
        
        ''' <summary>
        ''' The String reply is raised later through BA_Betdaq_checkStreamingCompleted.
        ''' </summary>
        Public Overloads Sub BA_Betdaq_checkStreamingAsync(ByVal userName As String, ByVal userState As Object)
            If (Me.BA_Betdaq_checkStreamingOperationCompleted Is Nothing) Then
                Me.BA_Betdaq_checkStreamingOperationCompleted = AddressOf Me.OnBA_Betdaq_checkStreamingOperationCompleted
            End If
            Me.InvokeAsync("BA_Betdaq_checkStreaming", New Object() {userName}, Me.BA_Betdaq_checkStreamingOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Only raises BA_Betdaq_checkStreamingCompleted when someone has subscribed; otherwise the
        ''' completion is dropped.
        ''' </summary>
        Private Sub OnBA_Betdaq_checkStreamingOperationCompleted(ByVal arg As Object)
            If (Not (Me.BA_Betdaq_checkStreamingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent BA_Betdaq_checkStreamingCompleted(Me, New BA_Betdaq_checkStreamingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends five strings, firstName, lastName, emailAddr, userName and country, and returns
        ''' the service's String reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/register_BA_Betdaq_User", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function register_BA_Betdaq_User(ByVal firstName As String, ByVal lastName As String, ByVal emailAddr As String, ByVal userName As String, ByVal country As String) As String
            ' The five values are placed in signature order, because the serializer matches them
            ' to parameters by position.
            Dim results() As Object = Me.Invoke("register_BA_Betdaq_User", New Object() {firstName, lastName, emailAddr, userName, country})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Begin form of register_BA_Betdaq_User, with the five strings in the same order.
        ''' </summary>
        Public Function Beginregister_BA_Betdaq_User(ByVal firstName As String, ByVal lastName As String, ByVal emailAddr As String, ByVal userName As String, ByVal country As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("register_BA_Betdaq_User", New Object() {firstName, lastName, emailAddr, userName, country}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' EndInvoke waits for the reply, and the String at index 0 is returned.
        ''' </summary>
        Public Function Endregister_BA_Betdaq_User(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub register_BA_Betdaq_UserAsync(ByVal firstName As String, ByVal lastName As String, ByVal emailAddr As String, ByVal userName As String, ByVal country As String)
            Me.register_BA_Betdaq_UserAsync(firstName, lastName, emailAddr, userName, country, Nothing)
        End Sub
        
        ''' <summary>
        ''' The reply reaches register_BA_Betdaq_UserCompleted handlers together with the userState
        ''' given here.
        ''' </summary>
        Public Overloads Sub register_BA_Betdaq_UserAsync(ByVal firstName As String, ByVal lastName As String, ByVal emailAddr As String, ByVal userName As String, ByVal country As String, ByVal userState As Object)
            If (Me.register_BA_Betdaq_UserOperationCompleted Is Nothing) Then
                Me.register_BA_Betdaq_UserOperationCompleted = AddressOf Me.Onregister_BA_Betdaq_UserOperationCompleted
            End If
            Me.InvokeAsync("register_BA_Betdaq_User", New Object() {firstName, lastName, emailAddr, userName, country}, Me.register_BA_Betdaq_UserOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the base class completion data as register_BA_Betdaq_UserCompletedEventArgs.
        ''' </summary>
        Private Sub Onregister_BA_Betdaq_UserOperationCompleted(ByVal arg As Object)
            If (Not (Me.register_BA_Betdaq_UserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent register_BA_Betdaq_UserCompleted(Me, New register_BA_Betdaq_UserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes userName and ausUser, both strings, and returns a Boolean.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/checkBetfairRegistration", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function checkBetfairRegistration(ByVal userName As String, ByVal ausUser As String) As Boolean
            Dim results() As Object = Me.Invoke("checkBetfairRegistration", New Object() {userName, ausUser})
            ' CType unboxes the Boolean at index 0 of the results.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Begin form of checkBetfairRegistration.
        ''' </summary>
        Public Function BegincheckBetfairRegistration(ByVal userName As String, ByVal ausUser As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("checkBetfairRegistration", New Object() {userName, ausUser}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the Boolean from index 0 after EndInvoke has waited for the response.
        ''' </summary>
        Public Function EndcheckBetfairRegistration(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub checkBetfairRegistrationAsync(ByVal userName As String, ByVal ausUser As String)
            Me.checkBetfairRegistrationAsync(userName, ausUser, Nothing)
        End Sub
        
        ''' <summary>
        ''' The Boolean answer arrives in checkBetfairRegistrationCompleted.
        ''' </summary>
        Public Overloads Sub checkBetfairRegistrationAsync(ByVal userName As String, ByVal ausUser As String, ByVal userState As Object)
            If (Me.checkBetfairRegistrationOperationCompleted Is Nothing) Then
                Me.checkBetfairRegistrationOperationCompleted = AddressOf Me.OncheckBetfairRegistrationOperationCompleted
            End If
            Me.InvokeAsync("checkBetfairRegistration", New Object() {userName, ausUser}, Me.checkBetfairRegistrationOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the Results array in checkBetfairRegistrationCompletedEventArgs when a handler is
        ''' attached.
        ''' </summary>
        Private Sub OncheckBetfairRegistrationOperationCompleted(ByVal arg As Object)
            If (Not (Me.checkBetfairRegistrationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent checkBetfairRegistrationCompleted(Me, New checkBetfairRegistrationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends vendorClientId and pwd and returns a String token from the service. Both values
        ''' travel as plain string elements in the request body.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/getBfChartsToken", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getBfChartsToken(ByVal vendorClientId As String, ByVal pwd As String) As String
            ' vendorClientId is first and pwd second, in parameter order.
            Dim results() As Object = Me.Invoke("getBfChartsToken", New Object() {vendorClientId, pwd})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Begin form of getBfChartsToken, with the same two strings.
        ''' </summary>
        Public Function BegingetBfChartsToken(ByVal vendorClientId As String, ByVal pwd As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getBfChartsToken", New Object() {vendorClientId, pwd}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the token string at index 0.
        ''' </summary>
        Public Function EndgetBfChartsToken(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub getBfChartsTokenAsync(ByVal vendorClientId As String, ByVal pwd As String)
            Me.getBfChartsTokenAsync(vendorClientId, pwd, Nothing)
        End Sub
        
        ''' <summary>
        ''' The token arrives in getBfChartsTokenCompleted together with userState.
        ''' </summary>
        Public Overloads Sub getBfChartsTokenAsync(ByVal vendorClientId As String, ByVal pwd As String, ByVal userState As Object)
            If (Me.getBfChartsTokenOperationCompleted Is Nothing) Then
                Me.getBfChartsTokenOperationCompleted = AddressOf Me.OngetBfChartsTokenOperationCompleted
            End If
            Me.InvokeAsync("getBfChartsToken", New Object() {vendorClientId, pwd}, Me.getBfChartsTokenOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises getBfChartsTokenCompleted with the Results array wrapped in typed arguments.
        ''' </summary>
        Private Sub OngetBfChartsTokenOperationCompleted(ByVal arg As Object)
            If (Not (Me.getBfChartsTokenCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getBfChartsTokenCompleted(Me, New getBfChartsTokenCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes only userName and returns a String. Unlike checkBetfairRegistration, it takes no
        ''' ausUser argument and does not return a Boolean.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/checkBetfairRegistration2", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function checkBetfairRegistration2(ByVal userName As String) As String
            ' One-item argument array with userName.
            Dim results() As Object = Me.Invoke("checkBetfairRegistration2", New Object() {userName})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Begin form of checkBetfairRegistration2.
        ''' </summary>
        Public Function BegincheckBetfairRegistration2(ByVal userName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("checkBetfairRegistration2", New Object() {userName}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Converts index 0 of the EndInvoke result to String.
        ''' </summary>
        Public Function EndcheckBetfairRegistration2(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub checkBetfairRegistration2Async(ByVal userName As String)
            Me.checkBetfairRegistration2Async(userName, Nothing)
        End Sub
        
        ''' <summary>
        ''' The String reply is delivered through checkBetfairRegistration2Completed.
        ''' </summary>
        Public Overloads Sub checkBetfairRegistration2Async(ByVal userName As String, ByVal userState As Object)
            If (Me.checkBetfairRegistration2OperationCompleted Is Nothing) Then
                Me.checkBetfairRegistration2OperationCompleted = AddressOf Me.OncheckBetfairRegistration2OperationCompleted
            End If
            Me.InvokeAsync("checkBetfairRegistration2", New Object() {userName}, Me.checkBetfairRegistration2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Builds checkBetfairRegistration2CompletedEventArgs from the base class completion data.
        ''' </summary>
        Private Sub OncheckBetfairRegistration2OperationCompleted(ByVal arg As Object)
            If (Not (Me.checkBetfairRegistration2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent checkBetfairRegistration2Completed(Me, New checkBetfairRegistration2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends the app string and returns the String the service gives back for it. This class
        ''' does no parsing or comparison of that text.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/getVersion", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getVersion(ByVal app As String) As String
            ' One-item argument array holding app.
            Dim results() As Object = Me.Invoke("getVersion", New Object() {app})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Begin form of getVersion.
        ''' </summary>
        Public Function BegingetVersion(ByVal app As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getVersion", New Object() {app}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the String at index 0 once the reply is in.
        ''' </summary>
        Public Function EndgetVersion(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub getVersionAsync(ByVal app As String)
            Me.getVersionAsync(app, Nothing)
        End Sub
        
        ''' <summary>
        ''' The reply is raised through getVersionCompleted, on the context captured when this call
        ''' started.
        ''' </summary>
        Public Overloads Sub getVersionAsync(ByVal app As String, ByVal userState As Object)
            If (Me.getVersionOperationCompleted Is Nothing) Then
                Me.getVersionOperationCompleted = AddressOf Me.OngetVersionOperationCompleted
            End If
            Me.InvokeAsync("getVersion", New Object() {app}, Me.getVersionOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the Results array as getVersionCompletedEventArgs for subscribers.
        ''' </summary>
        Private Sub OngetVersionOperationCompleted(ByVal arg As Object)
            If (Not (Me.getVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getVersionCompleted(Me, New getVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same signature as getVersion, but it calls a separate remote operation with its own
        ''' SOAPAction, so the two can answer differently for the same app value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/getVersionOld", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getVersionOld(ByVal app As String) As String
            ' The name string "getVersionOld" selects this method's metadata, not that of
            ' getVersion.
            Dim results() As Object = Me.Invoke("getVersionOld", New Object() {app})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Begin form of getVersionOld.
        ''' </summary>
        Public Function BegingetVersionOld(ByVal app As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getVersionOld", New Object() {app}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the String at index 0.
        ''' </summary>
        Public Function EndgetVersionOld(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub getVersionOldAsync(ByVal app As String)
            Me.getVersionOldAsync(app, Nothing)
        End Sub
        
        ''' <summary>
        ''' Completion is raised through getVersionOldCompleted.
        ''' </summary>
        Public Overloads Sub getVersionOldAsync(ByVal app As String, ByVal userState As Object)
            If (Me.getVersionOldOperationCompleted Is Nothing) Then
                Me.getVersionOldOperationCompleted = AddressOf Me.OngetVersionOldOperationCompleted
            End If
            Me.InvokeAsync("getVersionOld", New Object() {app}, Me.getVersionOldOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises getVersionOldCompleted with typed arguments when a handler exists.
        ''' </summary>
        Private Sub OngetVersionOldOperationCompleted(ByVal arg As Object)
            If (Not (Me.getVersionOldCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getVersionOldCompleted(Me, New getVersionOldCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends app and appVer and returns a String, not a Boolean. Callers must interpret the
        ''' text the service sends.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/isExpired", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function isExpired(ByVal app As String, ByVal appVer As String) As String
            ' app comes first and appVer second in the request.
            Dim results() As Object = Me.Invoke("isExpired", New Object() {app, appVer})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Begin form of isExpired, with the same two strings.
        ''' </summary>
        Public Function BeginisExpired(ByVal app As String, ByVal appVer As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("isExpired", New Object() {app, appVer}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The reply is returned as a String, unchanged.
        ''' </summary>
        Public Function EndisExpired(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub isExpiredAsync(ByVal app As String, ByVal appVer As String)
            Me.isExpiredAsync(app, appVer, Nothing)
        End Sub
        
        ''' <summary>
        ''' The String reply reaches isExpiredCompleted handlers with the given userState.
        ''' </summary>
        Public Overloads Sub isExpiredAsync(ByVal app As String, ByVal appVer As String, ByVal userState As Object)
            If (Me.isExpiredOperationCompleted Is Nothing) Then
                Me.isExpiredOperationCompleted = AddressOf Me.OnisExpiredOperationCompleted
            End If
            Me.InvokeAsync("isExpired", New Object() {app, appVer}, Me.isExpiredOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Builds isExpiredCompletedEventArgs from the base class completion data.
        ''' </summary>
        Private Sub OnisExpiredOperationCompleted(ByVal arg As Object)
            If (Not (Me.isExpiredCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent isExpiredCompleted(Me, New isExpiredCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends id, expiry and password, all as strings, and returns the String reply. The expiry
        ''' value is text, so its format is whatever the caller puts in the string; no Date
        ''' conversion happens in this class.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/setBetfairExpiry", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function setBetfairExpiry(ByVal id As String, ByVal expiry As String, ByVal password As String) As String
            ' The three values go into the request in the order id, expiry, password.
            Dim results() As Object = Me.Invoke("setBetfairExpiry", New Object() {id, expiry, password})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Begin form of setBetfairExpiry.
        ''' </summary>
        Public Function BeginsetBetfairExpiry(ByVal id As String, ByVal expiry As String, ByVal password As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("setBetfairExpiry", New Object() {id, expiry, password}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the String reply at index 0. EndInvoke rethrows any failure.
        ''' </summary>
        Public Function EndsetBetfairExpiry(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub setBetfairExpiryAsync(ByVal id As String, ByVal expiry As String, ByVal password As String)
            Me.setBetfairExpiryAsync(id, expiry, password, Nothing)
        End Sub
        
        ''' <summary>
        ''' The reply arrives in setBetfairExpiryCompleted.
        ''' </summary>
        Public Overloads Sub setBetfairExpiryAsync(ByVal id As String, ByVal expiry As String, ByVal password As String, ByVal userState As Object)
            If (Me.setBetfairExpiryOperationCompleted Is Nothing) Then
                Me.setBetfairExpiryOperationCompleted = AddressOf Me.OnsetBetfairExpiryOperationCompleted
            End If
            Me.InvokeAsync("setBetfairExpiry", New Object() {id, expiry, password}, Me.setBetfairExpiryOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the Results array as setBetfairExpiryCompletedEventArgs.
        ''' </summary>
        Private Sub OnsetBetfairExpiryOperationCompleted(ByVal arg As Object)
            If (Not (Me.setBetfairExpiryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent setBetfairExpiryCompleted(Me, New setBetfairExpiryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same parameters as setBetfairExpiry, but it is bound to a different remote operation
        ''' through its own SOAPAction and wrapper element name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/setBetfairExpiries", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function setBetfairExpiries(ByVal id As String, ByVal expiry As String, ByVal password As String) As String
            ' The name string "setBetfairExpiries" must match this method, not setBetfairExpiry,
            ' or the request would go out as the other operation.
            Dim results() As Object = Me.Invoke("setBetfairExpiries", New Object() {id, expiry, password})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Begin form of setBetfairExpiries.
        ''' </summary>
        Public Function BeginsetBetfairExpiries(ByVal id As String, ByVal expiry As String, ByVal password As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("setBetfairExpiries", New Object() {id, expiry, password}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the String reply from index 0.
        ''' </summary>
        Public Function EndsetBetfairExpiries(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub setBetfairExpiriesAsync(ByVal id As String, ByVal expiry As String, ByVal password As String)
            Me.setBetfairExpiriesAsync(id, expiry, password, Nothing)
        End Sub
        
        ''' <summary>
        ''' Completion is raised through setBetfairExpiriesCompleted.
        ''' </summary>
        Public Overloads Sub setBetfairExpiriesAsync(ByVal id As String, ByVal expiry As String, ByVal password As String, ByVal userState As Object)
            If (Me.setBetfairExpiriesOperationCompleted Is Nothing) Then
                Me.setBetfairExpiriesOperationCompleted = AddressOf Me.OnsetBetfairExpiriesOperationCompleted
            End If
            Me.InvokeAsync("setBetfairExpiries", New Object() {id, expiry, password}, Me.setBetfairExpiriesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises setBetfairExpiriesCompleted only when at least one handler is attached.
        ''' </summary>
        Private Sub OnsetBetfairExpiriesOperationCompleted(ByVal arg As Object)
            If (Not (Me.setBetfairExpiriesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent setBetfairExpiriesCompleted(Me, New setBetfairExpiriesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends vendorClientId and returns a String. The expiry comes back as text rather than a
        ''' Date, so the caller parses it if needed.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/getBetfairExpiry", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getBetfairExpiry(ByVal vendorClientId As String) As String
            ' One-item argument array holding vendorClientId.
            Dim results() As Object = Me.Invoke("getBetfairExpiry", New Object() {vendorClientId})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Begin form of getBetfairExpiry.
        ''' </summary>
        Public Function BegingetBetfairExpiry(ByVal vendorClientId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getBetfairExpiry", New Object() {vendorClientId}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the text at index 0 unchanged.
        ''' </summary>
        Public Function EndgetBetfairExpiry(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub getBetfairExpiryAsync(ByVal vendorClientId As String)
            Me.getBetfairExpiryAsync(vendorClientId, Nothing)
        End Sub
        
        ''' <summary>
        ''' The expiry text is delivered in getBetfairExpiryCompleted.
        ''' </summary>
        Public Overloads Sub getBetfairExpiryAsync(ByVal vendorClientId As String, ByVal userState As Object)
            If (Me.getBetfairExpiryOperationCompleted Is Nothing) Then
                Me.getBetfairExpiryOperationCompleted = AddressOf Me.OngetBetfairExpiryOperationCompleted
            End If
            Me.InvokeAsync("getBetfairExpiry", New Object() {vendorClientId}, Me.getBetfairExpiryOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Builds getBetfairExpiryCompletedEventArgs from the completion data.
        ''' </summary>
        Private Sub OngetBetfairExpiryOperationCompleted(ByVal arg As Object)
            If (Not (Me.getBetfairExpiryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getBetfairExpiryCompleted(Me, New getBetfairExpiryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends vendorClientId and promoCode and returns the service's Boolean answer.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/usePromoCode", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function usePromoCode(ByVal vendorClientId As String, ByVal promoCode As String) As Boolean
            ' vendorClientId first, promoCode second, as declared.
            Dim results() As Object = Me.Invoke("usePromoCode", New Object() {vendorClientId, promoCode})
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Begin form of usePromoCode.
        ''' </summary>
        Public Function BeginusePromoCode(ByVal vendorClientId As String, ByVal promoCode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("usePromoCode", New Object() {vendorClientId, promoCode}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Unboxes the Boolean at index 0.
        ''' </summary>
        Public Function EndusePromoCode(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub usePromoCodeAsync(ByVal vendorClientId As String, ByVal promoCode As String)
            Me.usePromoCodeAsync(vendorClientId, promoCode, Nothing)
        End Sub
        
        ''' <summary>
        ''' The Boolean answer arrives in usePromoCodeCompleted.
        ''' </summary>
        Public Overloads Sub usePromoCodeAsync(ByVal vendorClientId As String, ByVal promoCode As String, ByVal userState As Object)
            If (Me.usePromoCodeOperationCompleted Is Nothing) Then
                Me.usePromoCodeOperationCompleted = AddressOf Me.OnusePromoCodeOperationCompleted
            End If
            Me.InvokeAsync("usePromoCode", New Object() {vendorClientId, promoCode}, Me.usePromoCodeOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the Results array as usePromoCodeCompletedEventArgs.
        ''' </summary>
        Private Sub OnusePromoCodeOperationCompleted(ByVal arg As Object)
            If (Not (Me.usePromoCodeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent usePromoCodeCompleted(Me, New usePromoCodeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends seven strings, the same five personal fields as register_BA_Betdaq_User plus
        ''' options and searchTerms, and returns the String reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/registerBetfairUser", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function registerBetfairUser(ByVal firstName As String, ByVal lastName As String, ByVal emailAddr As String, ByVal userName As String, ByVal country As String, ByVal options As String, ByVal searchTerms As String) As String
            ' The seven values are placed in declaration order. Inserting a parameter in the
            ' middle means changing all four argument arrays for this operation.
            Dim results() As Object = Me.Invoke("registerBetfairUser", New Object() {firstName, lastName, emailAddr, userName, country, options, searchTerms})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Begin form of registerBetfairUser, with the seven strings followed by callback and
        ''' state.
        ''' </summary>
        Public Function BeginregisterBetfairUser(ByVal firstName As String, ByVal lastName As String, ByVal emailAddr As String, ByVal userName As String, ByVal country As String, ByVal options As String, ByVal searchTerms As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("registerBetfairUser", New Object() {firstName, lastName, emailAddr, userName, country, options, searchTerms}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the String at index 0.
        ''' </summary>
        Public Function EndregisterBetfairUser(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub registerBetfairUserAsync(ByVal firstName As String, ByVal lastName As String, ByVal emailAddr As String, ByVal userName As String, ByVal country As String, ByVal options As String, ByVal searchTerms As String)
            Me.registerBetfairUserAsync(firstName, lastName, emailAddr, userName, country, options, searchTerms, Nothing)
        End Sub
        
        ''' <summary>
        ''' The reply is raised through registerBetfairUserCompleted.
        ''' </summary>
        Public Overloads Sub registerBetfairUserAsync(ByVal firstName As String, ByVal lastName As String, ByVal emailAddr As String, ByVal userName As String, ByVal country As String, ByVal options As String, ByVal searchTerms As String, ByVal userState As Object)
            If (Me.registerBetfairUserOperationCompleted Is Nothing) Then
                Me.registerBetfairUserOperationCompleted = AddressOf Me.OnregisterBetfairUserOperationCompleted
            End If
            Me.InvokeAsync("registerBetfairUser", New Object() {firstName, lastName, emailAddr, userName, country, options, searchTerms}, Me.registerBetfairUserOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Builds registerBetfairUserCompletedEventArgs when a handler is listening.
        ''' </summary>
        Private Sub OnregisterBetfairUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.registerBetfairUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent registerBetfairUserCompleted(Me, New registerBetfairUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends clientId and betfairUserName and returns a String token.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/getSubToken", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getSubToken(ByVal clientId As String, ByVal betfairUserName As String) As String
            ' Two-item argument array in parameter order.
            Dim results() As Object = Me.Invoke("getSubToken", New Object() {clientId, betfairUserName})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Begin form of getSubToken.
        ''' </summary>
        Public Function BegingetSubToken(ByVal clientId As String, ByVal betfairUserName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getSubToken", New Object() {clientId, betfairUserName}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the token string from index 0.
        ''' </summary>
        Public Function EndgetSubToken(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub getSubTokenAsync(ByVal clientId As String, ByVal betfairUserName As String)
            Me.getSubTokenAsync(clientId, betfairUserName, Nothing)
        End Sub
        
        ''' <summary>
        ''' The token arrives in getSubTokenCompleted.
        ''' </summary>
        Public Overloads Sub getSubTokenAsync(ByVal clientId As String, ByVal betfairUserName As String, ByVal userState As Object)
            If (Me.getSubTokenOperationCompleted Is Nothing) Then
                Me.getSubTokenOperationCompleted = AddressOf Me.OngetSubTokenOperationCompleted
            End If
            Me.InvokeAsync("getSubToken", New Object() {clientId, betfairUserName}, Me.getSubTokenOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the completion data as getSubTokenCompletedEventArgs.
        ''' </summary>
        Private Sub OngetSubTokenOperationCompleted(ByVal arg As Object)
            If (Not (Me.getSubTokenCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getSubTokenCompleted(Me, New getSubTokenCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes only clientId and returns a String. It is a separate remote operation from
        ''' getSubToken, with its own SOAPAction.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/getBfSubToken", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getBfSubToken(ByVal clientId As String) As String
            ' One-item argument array with clientId.
            Dim results() As Object = Me.Invoke("getBfSubToken", New Object() {clientId})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Begin form of getBfSubToken.
        ''' </summary>
        Public Function BegingetBfSubToken(ByVal clientId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getBfSubToken", New Object() {clientId}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the String at index 0.
        ''' </summary>
        Public Function EndgetBfSubToken(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub getBfSubTokenAsync(ByVal clientId As String)
            Me.getBfSubTokenAsync(clientId, Nothing)
        End Sub
        
        ''' <summary>
        ''' The reply reaches getBfSubTokenCompleted handlers.
        ''' </summary>
        Public Overloads Sub getBfSubTokenAsync(ByVal clientId As String, ByVal userState As Object)
            If (Me.getBfSubTokenOperationCompleted Is Nothing) Then
                Me.getBfSubTokenOperationCompleted = AddressOf Me.OngetBfSubTokenOperationCompleted
            End If
            Me.InvokeAsync("getBfSubToken", New Object() {clientId}, Me.getBfSubTokenOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises getBfSubTokenCompleted with typed arguments.
        ''' </summary>
        Private Sub OngetBfSubTokenOperationCompleted(ByVal arg As Object)
            If (Not (Me.getBfSubTokenCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getBfSubTokenCompleted(Me, New getBfSubTokenCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes no arguments and returns a String array, deserialized from a repeated element in
        ''' the response.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/getCountries", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getCountries() As String()
            ' Zero-element argument array, as for getRaldadorMessage.
            Dim results() As Object = Me.Invoke("getCountries", New Object(-1) {})
            Return CType(results(0),String())
        End Function
        
        ''' <summary>
        ''' Begin form of getCountries, with only callback and state.
        ''' </summary>
        Public Function BegingetCountries(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getCountries", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Casts index 0 to a String array.
        ''' </summary>
        Public Function EndgetCountries(ByVal asyncResult As System.IAsyncResult) As String()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String())
        End Function
        
        Public Overloads Sub getCountriesAsync()
            Me.getCountriesAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' The array arrives in getCountriesCompleted.
        ''' </summary>
        Public Overloads Sub getCountriesAsync(ByVal userState As Object)
            If (Me.getCountriesOperationCompleted Is Nothing) Then
                Me.getCountriesOperationCompleted = AddressOf Me.OngetCountriesOperationCompleted
            End If
            Me.InvokeAsync("getCountries", New Object(-1) {}, Me.getCountriesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Builds getCountriesCompletedEventArgs from the Results array.
        ''' </summary>
        Private Sub OngetCountriesOperationCompleted(ByVal arg As Object)
            If (Not (Me.getCountriesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getCountriesCompleted(Me, New getCountriesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Another parameterless call that returns a String array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/getTPDCourses", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getTPDCourses() As String()
            ' An empty argument array, since the operation takes no parameters.
            Dim results() As Object = Me.Invoke("getTPDCourses", New Object(-1) {})
            Return CType(results(0),String())
        End Function
        
        ''' <summary>
        ''' Begin form of getTPDCourses.
        ''' </summary>
        Public Function BegingetTPDCourses(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getTPDCourses", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns index 0 cast to a String array.
        ''' </summary>
        Public Function EndgetTPDCourses(ByVal asyncResult As System.IAsyncResult) As String()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String())
        End Function
        
        Public Overloads Sub getTPDCoursesAsync()
            Me.getTPDCoursesAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' The list is delivered through getTPDCoursesCompleted.
        ''' </summary>
        Public Overloads Sub getTPDCoursesAsync(ByVal userState As Object)
            If (Me.getTPDCoursesOperationCompleted Is Nothing) Then
                Me.getTPDCoursesOperationCompleted = AddressOf Me.OngetTPDCoursesOperationCompleted
            End If
            Me.InvokeAsync("getTPDCourses", New Object(-1) {}, Me.getTPDCoursesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the completion data as getTPDCoursesCompletedEventArgs.
        ''' </summary>
        Private Sub OngetTPDCoursesOperationCompleted(ByVal arg As Object)
            If (Not (Me.getTPDCoursesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getTPDCoursesCompleted(Me, New getTPDCoursesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends one marketId and returns a String array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/getBetdaqMetaData", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getBetdaqMetaData(ByVal marketId As String) As String()
            ' One-item argument array with marketId.
            Dim results() As Object = Me.Invoke("getBetdaqMetaData", New Object() {marketId})
            Return CType(results(0),String())
        End Function
        
        ''' <summary>
        ''' Begin form of getBetdaqMetaData.
        ''' </summary>
        Public Function BegingetBetdaqMetaData(ByVal marketId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getBetdaqMetaData", New Object() {marketId}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Casts the result at index 0 to a String array.
        ''' </summary>
        Public Function EndgetBetdaqMetaData(ByVal asyncResult As System.IAsyncResult) As String()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String())
        End Function
        
        Public Overloads Sub getBetdaqMetaDataAsync(ByVal marketId As String)
            Me.getBetdaqMetaDataAsync(marketId, Nothing)
        End Sub
        
        ''' <summary>
        ''' The array arrives in getBetdaqMetaDataCompleted.
        ''' </summary>
        Public Overloads Sub getBetdaqMetaDataAsync(ByVal marketId As String, ByVal userState As Object)
            If (Me.getBetdaqMetaDataOperationCompleted Is Nothing) Then
                Me.getBetdaqMetaDataOperationCompleted = AddressOf Me.OngetBetdaqMetaDataOperationCompleted
            End If
            Me.InvokeAsync("getBetdaqMetaData", New Object() {marketId}, Me.getBetdaqMetaDataOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises getBetdaqMetaDataCompleted with typed arguments.
        ''' </summary>
        Private Sub OngetBetdaqMetaDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.getBetdaqMetaDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getBetdaqMetaDataCompleted(Me, New getBetdaqMetaDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same shape as getBetdaqMetaData, one marketId in and a String array out, but it calls a
        ''' distinct remote operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/getBetfairMetaData", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getBetfairMetaData(ByVal marketId As String) As String()
            ' The name string selects getBetfairMetaData's own SOAPAction and wrapper element.
            Dim results() As Object = Me.Invoke("getBetfairMetaData", New Object() {marketId})
            Return CType(results(0),String())
        End Function
        
        ''' <summary>
        ''' Begin form of getBetfairMetaData.
        ''' </summary>
        Public Function BegingetBetfairMetaData(ByVal marketId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getBetfairMetaData", New Object() {marketId}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns index 0 as a String array.
        ''' </summary>
        Public Function EndgetBetfairMetaData(ByVal asyncResult As System.IAsyncResult) As String()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String())
        End Function
        
        Public Overloads Sub getBetfairMetaDataAsync(ByVal marketId As String)
            Me.getBetfairMetaDataAsync(marketId, Nothing)
        End Sub
        
        ''' <summary>
        ''' The array reaches getBetfairMetaDataCompleted handlers.
        ''' </summary>
        Public Overloads Sub getBetfairMetaDataAsync(ByVal marketId As String, ByVal userState As Object)
            If (Me.getBetfairMetaDataOperationCompleted Is Nothing) Then
                Me.getBetfairMetaDataOperationCompleted = AddressOf Me.OngetBetfairMetaDataOperationCompleted
            End If
            Me.InvokeAsync("getBetfairMetaData", New Object() {marketId}, Me.getBetfairMetaDataOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Builds getBetfairMetaDataCompletedEventArgs from the completion data.
        ''' </summary>
        Private Sub OngetBetfairMetaDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.getBetfairMetaDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getBetfairMetaDataCompleted(Me, New getBetfairMetaDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless operation that returns one String. Any structure inside that text is left
        ''' to the caller.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/getRaceTimes", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getRaceTimes() As String
            ' Zero-element argument array.
            Dim results() As Object = Me.Invoke("getRaceTimes", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Begin form of getRaceTimes.
        ''' </summary>
        Public Function BegingetRaceTimes(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getRaceTimes", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the String at index 0.
        ''' </summary>
        Public Function EndgetRaceTimes(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub getRaceTimesAsync()
            Me.getRaceTimesAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' The text arrives in getRaceTimesCompleted.
        ''' </summary>
        Public Overloads Sub getRaceTimesAsync(ByVal userState As Object)
            If (Me.getRaceTimesOperationCompleted Is Nothing) Then
                Me.getRaceTimesOperationCompleted = AddressOf Me.OngetRaceTimesOperationCompleted
            End If
            Me.InvokeAsync("getRaceTimes", New Object(-1) {}, Me.getRaceTimesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the Results array as getRaceTimesCompletedEventArgs.
        ''' </summary>
        Private Sub OngetRaceTimesOperationCompleted(ByVal arg As Object)
            If (Not (Me.getRaceTimesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getRaceTimesCompleted(Me, New getRaceTimesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The XmlElement attribute with DataType base64Binary on the return value means the bytes
        ''' arrive as base64 text and the serializer decodes them into the Byte array. Every 3 bytes
        ''' become 4 characters on the wire, so a 300,000-byte file travels as 400,000 characters.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/getFile", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getFile(ByVal filename As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' Sends only the filename string; the server chooses which bytes to return for it.
            Dim results() As Object = Me.Invoke("getFile", New Object() {filename})
            ' The whole file is returned as one in-memory array; nothing here streams it.
            Return CType(results(0),Byte())
        End Function
        
        ''' <summary>
        ''' Begin form of getFile.
        ''' </summary>
        Public Function BegingetFile(ByVal filename As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getFile", New Object() {filename}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Casts index 0 to Byte after EndInvoke has the decoded payload.
        ''' </summary>
        Public Function EndgetFile(ByVal asyncResult As System.IAsyncResult) As Byte()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub getFileAsync(ByVal filename As String)
            Me.getFileAsync(filename, Nothing)
        End Sub
        
        ''' <summary>
        ''' The bytes are delivered in getFileCompleted. For large files this keeps the calling
        ''' thread free while the download runs.
        ''' </summary>
        Public Overloads Sub getFileAsync(ByVal filename As String, ByVal userState As Object)
            If (Me.getFileOperationCompleted Is Nothing) Then
                Me.getFileOperationCompleted = AddressOf Me.OngetFileOperationCompleted
            End If
            Me.InvokeAsync("getFile", New Object() {filename}, Me.getFileOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the Results array, with the Byte array at index 0, in getFileCompletedEventArgs.
        ''' </summary>
        Private Sub OngetFileOperationCompleted(ByVal arg As Object)
            If (Not (Me.getFileCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getFileCompleted(Me, New getFileCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same shape as getFile, a filename in and base64-decoded bytes out, but bound to its own
        ''' remote operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/GetFile2022", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFile2022(ByVal filename As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' The name string "GetFile2022" must keep its capital G to match this method's name.
            Dim results() As Object = Me.Invoke("GetFile2022", New Object() {filename})
            Return CType(results(0),Byte())
        End Function
        
        ''' <summary>
        ''' Begin form of GetFile2022.
        ''' </summary>
        Public Function BeginGetFile2022(ByVal filename As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetFile2022", New Object() {filename}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the decoded Byte array from index 0.
        ''' </summary>
        Public Function EndGetFile2022(ByVal asyncResult As System.IAsyncResult) As Byte()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub GetFile2022Async(ByVal filename As String)
            Me.GetFile2022Async(filename, Nothing)
        End Sub
        
        ''' <summary>
        ''' The bytes arrive through GetFile2022Completed.
        ''' </summary>
        Public Overloads Sub GetFile2022Async(ByVal filename As String, ByVal userState As Object)
            If (Me.GetFile2022OperationCompleted Is Nothing) Then
                Me.GetFile2022OperationCompleted = AddressOf Me.OnGetFile2022OperationCompleted
            End If
            Me.InvokeAsync("GetFile2022", New Object() {filename}, Me.GetFile2022OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Builds GetFile2022CompletedEventArgs when a handler is attached.
        ''' </summary>
        Private Sub OnGetFile2022OperationCompleted(ByVal arg As Object)
            If (Not (Me.GetFile2022CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetFile2022Completed(Me, New GetFile2022CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Another filename-to-bytes download, bound to the GetFileOfficialBA operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/GetFileOfficialBA", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFileOfficialBA(ByVal filename As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' One-item argument array with the filename.
            Dim results() As Object = Me.Invoke("GetFileOfficialBA", New Object() {filename})
            Return CType(results(0),Byte())
        End Function
        
        ''' <summary>
        ''' Begin form of GetFileOfficialBA.
        ''' </summary>
        Public Function BeginGetFileOfficialBA(ByVal filename As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetFileOfficialBA", New Object() {filename}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the Byte array at index 0.
        ''' </summary>
        Public Function EndGetFileOfficialBA(ByVal asyncResult As System.IAsyncResult) As Byte()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub GetFileOfficialBAAsync(ByVal filename As String)
            Me.GetFileOfficialBAAsync(filename, Nothing)
        End Sub
        
        ''' <summary>
        ''' The download completes through GetFileOfficialBACompleted.
        ''' </summary>
        Public Overloads Sub GetFileOfficialBAAsync(ByVal filename As String, ByVal userState As Object)
            If (Me.GetFileOfficialBAOperationCompleted Is Nothing) Then
                Me.GetFileOfficialBAOperationCompleted = AddressOf Me.OnGetFileOfficialBAOperationCompleted
            End If
            Me.InvokeAsync("GetFileOfficialBA", New Object() {filename}, Me.GetFileOfficialBAOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the completion data as GetFileOfficialBACompletedEventArgs.
        ''' </summary>
        Private Sub OnGetFileOfficialBAOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetFileOfficialBACompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetFileOfficialBACompleted(Me, New GetFileOfficialBACompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Filename-to-bytes download bound to the GetFile_BA_Betdaq_Beta operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/GetFile_BA_Betdaq_Beta", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFile_BA_Betdaq_Beta(ByVal filename As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' The name string, underscores included, must match the method name exactly.
            Dim results() As Object = Me.Invoke("GetFile_BA_Betdaq_Beta", New Object() {filename})
            Return CType(results(0),Byte())
        End Function
        
        ''' <summary>
        ''' Begin form of GetFile_BA_Betdaq_Beta.
        ''' </summary>
        Public Function BeginGetFile_BA_Betdaq_Beta(ByVal filename As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetFile_BA_Betdaq_Beta", New Object() {filename}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the decoded Byte array.
        ''' </summary>
        Public Function EndGetFile_BA_Betdaq_Beta(ByVal asyncResult As System.IAsyncResult) As Byte()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub GetFile_BA_Betdaq_BetaAsync(ByVal filename As String)
            Me.GetFile_BA_Betdaq_BetaAsync(filename, Nothing)
        End Sub
        
        ''' <summary>
        ''' Completion is raised through GetFile_BA_Betdaq_BetaCompleted.
        ''' </summary>
        Public Overloads Sub GetFile_BA_Betdaq_BetaAsync(ByVal filename As String, ByVal userState As Object)
            If (Me.GetFile_BA_Betdaq_BetaOperationCompleted Is Nothing) Then
                Me.GetFile_BA_Betdaq_BetaOperationCompleted = AddressOf Me.OnGetFile_BA_Betdaq_BetaOperationCompleted
            End If
            Me.InvokeAsync("GetFile_BA_Betdaq_Beta", New Object() {filename}, Me.GetFile_BA_Betdaq_BetaOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Builds GetFile_BA_Betdaq_BetaCompletedEventArgs for subscribers.
        ''' </summary>
        Private Sub OnGetFile_BA_Betdaq_BetaOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetFile_BA_Betdaq_BetaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetFile_BA_Betdaq_BetaCompleted(Me, New GetFile_BA_Betdaq_BetaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Filename-to-bytes download bound to the GetFile_BA_Betdaq operation, separate from the
        ''' _Beta variant above.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/GetFile_BA_Betdaq", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFile_BA_Betdaq(ByVal filename As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' One-item argument array with the filename.
            Dim results() As Object = Me.Invoke("GetFile_BA_Betdaq", New Object() {filename})
            Return CType(results(0),Byte())
        End Function
        
        ''' <summary>
        ''' Begin form of GetFile_BA_Betdaq.
        ''' </summary>
        Public Function BeginGetFile_BA_Betdaq(ByVal filename As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetFile_BA_Betdaq", New Object() {filename}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the Byte array at index 0.
        ''' </summary>
        Public Function EndGetFile_BA_Betdaq(ByVal asyncResult As System.IAsyncResult) As Byte()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub GetFile_BA_BetdaqAsync(ByVal filename As String)
            Me.GetFile_BA_BetdaqAsync(filename, Nothing)
        End Sub
        
        ''' <summary>
        ''' The bytes arrive through GetFile_BA_BetdaqCompleted.
        ''' </summary>
        Public Overloads Sub GetFile_BA_BetdaqAsync(ByVal filename As String, ByVal userState As Object)
            If (Me.GetFile_BA_BetdaqOperationCompleted Is Nothing) Then
                Me.GetFile_BA_BetdaqOperationCompleted = AddressOf Me.OnGetFile_BA_BetdaqOperationCompleted
            End If
            Me.InvokeAsync("GetFile_BA_Betdaq", New Object() {filename}, Me.GetFile_BA_BetdaqOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the completion data as GetFile_BA_BetdaqCompletedEventArgs.
        ''' </summary>
        Private Sub OnGetFile_BA_BetdaqOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetFile_BA_BetdaqCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetFile_BA_BetdaqCompleted(Me, New GetFile_BA_BetdaqCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Filename-to-bytes download bound to the GetFile_BA_Valrenia operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/GetFile_BA_Valrenia", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFile_BA_Valrenia(ByVal filename As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' One-item argument array with the filename.
            Dim results() As Object = Me.Invoke("GetFile_BA_Valrenia", New Object() {filename})
            Return CType(results(0),Byte())
        End Function
        
        ''' <summary>
        ''' Begin form of GetFile_BA_Valrenia.
        ''' </summary>
        Public Function BeginGetFile_BA_Valrenia(ByVal filename As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetFile_BA_Valrenia", New Object() {filename}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the decoded Byte array.
        ''' </summary>
        Public Function EndGetFile_BA_Valrenia(ByVal asyncResult As System.IAsyncResult) As Byte()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub GetFile_BA_ValreniaAsync(ByVal filename As String)
            Me.GetFile_BA_ValreniaAsync(filename, Nothing)
        End Sub
        
        ''' <summary>
        ''' The same applies here, with GetFile_BA_ValreniaCompleted.
        ''' </summary>
        Public Overloads Sub GetFile_BA_ValreniaAsync(ByVal filename As String, ByVal userState As Object)
            ' The cached delegate is assigned once, on the first call with a user state.
            If (Me.GetFile_BA_ValreniaOperationCompleted Is Nothing) Then
                Me.GetFile_BA_ValreniaOperationCompleted = AddressOf Me.OnGetFile_BA_ValreniaOperationCompleted
            End If
            Me.InvokeAsync("GetFile_BA_Valrenia", New Object() {filename}, Me.GetFile_BA_ValreniaOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Builds GetFile_BA_ValreniaCompletedEventArgs when a handler exists.
        ''' </summary>
        Private Sub OnGetFile_BA_ValreniaOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetFile_BA_ValreniaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetFile_BA_ValreniaCompleted(Me, New GetFile_BA_ValreniaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless operation returning a single String. Parsing of the score data is left to
        ''' the caller.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/getLatestSoccerScores", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getLatestSoccerScores() As String
            ' Zero-element argument array.
            Dim results() As Object = Me.Invoke("getLatestSoccerScores", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Begin form of getLatestSoccerScores.
        ''' </summary>
        Public Function BegingetLatestSoccerScores(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getLatestSoccerScores", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the String at index 0.
        ''' </summary>
        Public Function EndgetLatestSoccerScores(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub getLatestSoccerScoresAsync()
            Me.getLatestSoccerScoresAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' The text arrives in getLatestSoccerScoresCompleted.
        ''' </summary>
        Public Overloads Sub getLatestSoccerScoresAsync(ByVal userState As Object)
            If (Me.getLatestSoccerScoresOperationCompleted Is Nothing) Then
                Me.getLatestSoccerScoresOperationCompleted = AddressOf Me.OngetLatestSoccerScoresOperationCompleted
            End If
            Me.InvokeAsync("getLatestSoccerScores", New Object(-1) {}, Me.getLatestSoccerScoresOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the Results array as getLatestSoccerScoresCompletedEventArgs.
        ''' </summary>
        Private Sub OngetLatestSoccerScoresOperationCompleted(ByVal arg As Object)
            If (Not (Me.getLatestSoccerScoresCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getLatestSoccerScoresCompleted(Me, New getLatestSoccerScoresCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends a Date and a String array of market identifiers and returns one String. The array
        ''' is serialized as a sequence of string elements inside one parameter element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/listHistoricalFiles", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function listHistoricalFiles(ByVal eventDate As Date, ByVal marketIds() As String) As String
            ' eventDate first and marketIds second; the Date is boxed and the array is passed by
            ' reference into the Object array.
            Dim results() As Object = Me.Invoke("listHistoricalFiles", New Object() {eventDate, marketIds})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Begin form of listHistoricalFiles.
        ''' </summary>
        Public Function BeginlistHistoricalFiles(ByVal eventDate As Date, ByVal marketIds() As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("listHistoricalFiles", New Object() {eventDate, marketIds}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the String at index 0.
        ''' </summary>
        Public Function EndlistHistoricalFiles(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub listHistoricalFilesAsync(ByVal eventDate As Date, ByVal marketIds() As String)
            Me.listHistoricalFilesAsync(eventDate, marketIds, Nothing)
        End Sub
        
        ''' <summary>
        ''' The reply arrives in listHistoricalFilesCompleted.
        ''' </summary>
        Public Overloads Sub listHistoricalFilesAsync(ByVal eventDate As Date, ByVal marketIds() As String, ByVal userState As Object)
            If (Me.listHistoricalFilesOperationCompleted Is Nothing) Then
                Me.listHistoricalFilesOperationCompleted = AddressOf Me.OnlistHistoricalFilesOperationCompleted
            End If
            Me.InvokeAsync("listHistoricalFiles", New Object() {eventDate, marketIds}, Me.listHistoricalFilesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Builds listHistoricalFilesCompletedEventArgs from the completion data.
        ''' </summary>
        Private Sub OnlistHistoricalFilesOperationCompleted(ByVal arg As Object)
            If (Not (Me.listHistoricalFilesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent listHistoricalFilesCompleted(Me, New listHistoricalFilesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends a marketId and returns a String reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/getHistoricalGoing", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getHistoricalGoing(ByVal marketId As String) As String
            ' One-item argument array with marketId.
            Dim results() As Object = Me.Invoke("getHistoricalGoing", New Object() {marketId})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Begin form of getHistoricalGoing.
        ''' </summary>
        Public Function BegingetHistoricalGoing(ByVal marketId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getHistoricalGoing", New Object() {marketId}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the String at index 0.
        ''' </summary>
        Public Function EndgetHistoricalGoing(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub getHistoricalGoingAsync(ByVal marketId As String)
            Me.getHistoricalGoingAsync(marketId, Nothing)
        End Sub
        
        ''' <summary>
        ''' The reply is delivered through getHistoricalGoingCompleted.
        ''' </summary>
        Public Overloads Sub getHistoricalGoingAsync(ByVal marketId As String, ByVal userState As Object)
            If (Me.getHistoricalGoingOperationCompleted Is Nothing) Then
                Me.getHistoricalGoingOperationCompleted = AddressOf Me.OngetHistoricalGoingOperationCompleted
            End If
            Me.InvokeAsync("getHistoricalGoing", New Object() {marketId}, Me.getHistoricalGoingOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the Results array as getHistoricalGoingCompletedEventArgs.
        ''' </summary>
        Private Sub OngetHistoricalGoingOperationCompleted(ByVal arg As Object)
            If (Not (Me.getHistoricalGoingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getHistoricalGoingCompleted(Me, New getHistoricalGoingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends marketId and sport and returns a Date. The serializer parses the dateTime text in
        ''' the response back into a Date.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/getHistoricalEventDate", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getHistoricalEventDate(ByVal marketId As String, ByVal sport As String) As Date
            ' marketId first, sport second.
            Dim results() As Object = Me.Invoke("getHistoricalEventDate", New Object() {marketId, sport})
            ' CType unboxes the Date stored at index 0.
            Return CType(results(0),Date)
        End Function
        
        ''' <summary>
        ''' Begin form of getHistoricalEventDate.
        ''' </summary>
        Public Function BegingetHistoricalEventDate(ByVal marketId As String, ByVal sport As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getHistoricalEventDate", New Object() {marketId, sport}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the Date from index 0 after EndInvoke.
        ''' </summary>
        Public Function EndgetHistoricalEventDate(ByVal asyncResult As System.IAsyncResult) As Date
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Date)
        End Function
        
        Public Overloads Sub getHistoricalEventDateAsync(ByVal marketId As String, ByVal sport As String)
            Me.getHistoricalEventDateAsync(marketId, sport, Nothing)
        End Sub
        
        ''' <summary>
        ''' The Date arrives in getHistoricalEventDateCompleted.
        ''' </summary>
        Public Overloads Sub getHistoricalEventDateAsync(ByVal marketId As String, ByVal sport As String, ByVal userState As Object)
            If (Me.getHistoricalEventDateOperationCompleted Is Nothing) Then
                Me.getHistoricalEventDateOperationCompleted = AddressOf Me.OngetHistoricalEventDateOperationCompleted
            End If
            Me.InvokeAsync("getHistoricalEventDate", New Object() {marketId, sport}, Me.getHistoricalEventDateOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Builds getHistoricalEventDateCompletedEventArgs when a handler is attached.
        ''' </summary>
        Private Sub OngetHistoricalEventDateOperationCompleted(ByVal arg As Object)
            If (Not (Me.getHistoricalEventDateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getHistoricalEventDateCompleted(Me, New getHistoricalEventDateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends sport, eventDate, marketType and country and returns a String array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/getHistoricalEventIds", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getHistoricalEventIds(ByVal sport As String, ByVal eventDate As Date, ByVal marketType As String, ByVal country As String) As String()
            ' Four values in declaration order; eventDate is the only non-string item and is
            ' boxed.
            Dim results() As Object = Me.Invoke("getHistoricalEventIds", New Object() {sport, eventDate, marketType, country})
            Return CType(results(0),String())
        End Function
        
        ''' <summary>
        ''' Begin form of getHistoricalEventIds, with the four arguments in the same order.
        ''' </summary>
        Public Function BegingetHistoricalEventIds(ByVal sport As String, ByVal eventDate As Date, ByVal marketType As String, ByVal country As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getHistoricalEventIds", New Object() {sport, eventDate, marketType, country}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Casts index 0 to a String array.
        ''' </summary>
        Public Function EndgetHistoricalEventIds(ByVal asyncResult As System.IAsyncResult) As String()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String())
        End Function
        
        Public Overloads Sub getHistoricalEventIdsAsync(ByVal sport As String, ByVal eventDate As Date, ByVal marketType As String, ByVal country As String)
            Me.getHistoricalEventIdsAsync(sport, eventDate, marketType, country, Nothing)
        End Sub
        
        ''' <summary>
        ''' The array is delivered through getHistoricalEventIdsCompleted.
        ''' </summary>
        Public Overloads Sub getHistoricalEventIdsAsync(ByVal sport As String, ByVal eventDate As Date, ByVal marketType As String, ByVal country As String, ByVal userState As Object)
            If (Me.getHistoricalEventIdsOperationCompleted Is Nothing) Then
                Me.getHistoricalEventIdsOperationCompleted = AddressOf Me.OngetHistoricalEventIdsOperationCompleted
            End If
            Me.InvokeAsync("getHistoricalEventIds", New Object() {sport, eventDate, marketType, country}, Me.getHistoricalEventIdsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the completion data as getHistoricalEventIdsCompletedEventArgs.
        ''' </summary>
        Private Sub OngetHistoricalEventIdsOperationCompleted(ByVal arg As Object)
            If (Not (Me.getHistoricalEventIdsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getHistoricalEventIdsCompleted(Me, New getHistoricalEventIdsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends a marketId and returns a String. Same shape as getHistoricalGoing but bound to a
        ''' different remote operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/getGoing", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getGoing(ByVal marketId As String) As String
            ' One-item argument array with marketId.
            Dim results() As Object = Me.Invoke("getGoing", New Object() {marketId})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Begin form of getGoing.
        ''' </summary>
        Public Function BegingetGoing(ByVal marketId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getGoing", New Object() {marketId}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the String at index 0.
        ''' </summary>
        Public Function EndgetGoing(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub getGoingAsync(ByVal marketId As String)
            Me.getGoingAsync(marketId, Nothing)
        End Sub
        
        ''' <summary>
        ''' The reply arrives in getGoingCompleted.
        ''' </summary>
        Public Overloads Sub getGoingAsync(ByVal marketId As String, ByVal userState As Object)
            If (Me.getGoingOperationCompleted Is Nothing) Then
                Me.getGoingOperationCompleted = AddressOf Me.OngetGoingOperationCompleted
            End If
            Me.InvokeAsync("getGoing", New Object() {marketId}, Me.getGoingOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Builds getGoingCompletedEventArgs for subscribers.
        ''' </summary>
        Private Sub OngetGoingOperationCompleted(ByVal arg As Object)
            If (Not (Me.getGoingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getGoingCompleted(Me, New getGoingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends a marketId and returns one String, whereas getBetdaqMetaData and
        ''' getBetfairMetaData return arrays.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/getMetaData", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getMetaData(ByVal marketId As String) As String
            ' One-item argument array with marketId.
            Dim results() As Object = Me.Invoke("getMetaData", New Object() {marketId})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Begin form of getMetaData.
        ''' </summary>
        Public Function BegingetMetaData(ByVal marketId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getMetaData", New Object() {marketId}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the String at index 0.
        ''' </summary>
        Public Function EndgetMetaData(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub getMetaDataAsync(ByVal marketId As String)
            Me.getMetaDataAsync(marketId, Nothing)
        End Sub
        
        ''' <summary>
        ''' The reply reaches getMetaDataCompleted handlers.
        ''' </summary>
        Public Overloads Sub getMetaDataAsync(ByVal marketId As String, ByVal userState As Object)
            If (Me.getMetaDataOperationCompleted Is Nothing) Then
                Me.getMetaDataOperationCompleted = AddressOf Me.OngetMetaDataOperationCompleted
            End If
            Me.InvokeAsync("getMetaData", New Object() {marketId}, Me.getMetaDataOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the Results array as getMetaDataCompletedEventArgs.
        ''' </summary>
        Private Sub OngetMetaDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.getMetaDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getMetaDataCompleted(Me, New getMetaDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Like listHistoricalFiles, but with a sport string added as the third parameter.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/listHistoricalFilesForSport", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function listHistoricalFilesForSport(ByVal eventDate As Date, ByVal marketIds() As String, ByVal sport As String) As String
            ' eventDate, marketIds and sport, in that order.
            Dim results() As Object = Me.Invoke("listHistoricalFilesForSport", New Object() {eventDate, marketIds, sport})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Begin form of listHistoricalFilesForSport.
        ''' </summary>
        Public Function BeginlistHistoricalFilesForSport(ByVal eventDate As Date, ByVal marketIds() As String, ByVal sport As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("listHistoricalFilesForSport", New Object() {eventDate, marketIds, sport}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the String at index 0.
        ''' </summary>
        Public Function EndlistHistoricalFilesForSport(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub listHistoricalFilesForSportAsync(ByVal eventDate As Date, ByVal marketIds() As String, ByVal sport As String)
            Me.listHistoricalFilesForSportAsync(eventDate, marketIds, sport, Nothing)
        End Sub
        
        ''' <summary>
        ''' The reply arrives in listHistoricalFilesForSportCompleted.
        ''' </summary>
        Public Overloads Sub listHistoricalFilesForSportAsync(ByVal eventDate As Date, ByVal marketIds() As String, ByVal sport As String, ByVal userState As Object)
            If (Me.listHistoricalFilesForSportOperationCompleted Is Nothing) Then
                Me.listHistoricalFilesForSportOperationCompleted = AddressOf Me.OnlistHistoricalFilesForSportOperationCompleted
            End If
            Me.InvokeAsync("listHistoricalFilesForSport", New Object() {eventDate, marketIds, sport}, Me.listHistoricalFilesForSportOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Builds listHistoricalFilesForSportCompletedEventArgs when a handler exists.
        ''' </summary>
        Private Sub OnlistHistoricalFilesForSportOperationCompleted(ByVal arg As Object)
            If (Not (Me.listHistoricalFilesForSportCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent listHistoricalFilesForSportCompleted(Me, New listHistoricalFilesForSportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Puts sport first rather than last and returns a String array instead of one String.
        ''' Callers switching between the listHistoricalFiles methods must adjust both the argument
        ''' order and the result handling.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/listHistoricalFilesOld", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function listHistoricalFilesOld(ByVal sport As String, ByVal eventDate As Date, ByVal marketIds() As String) As String()
            ' sport, eventDate and marketIds, in this method's own order.
            Dim results() As Object = Me.Invoke("listHistoricalFilesOld", New Object() {sport, eventDate, marketIds})
            Return CType(results(0),String())
        End Function
        
        ''' <summary>
        ''' Begin form of listHistoricalFilesOld, with the same argument order.
        ''' </summary>
        Public Function BeginlistHistoricalFilesOld(ByVal sport As String, ByVal eventDate As Date, ByVal marketIds() As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("listHistoricalFilesOld", New Object() {sport, eventDate, marketIds}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Casts index 0 to a String array.
        ''' </summary>
        Public Function EndlistHistoricalFilesOld(ByVal asyncResult As System.IAsyncResult) As String()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String())
        End Function
        
        Public Overloads Sub listHistoricalFilesOldAsync(ByVal sport As String, ByVal eventDate As Date, ByVal marketIds() As String)
            Me.listHistoricalFilesOldAsync(sport, eventDate, marketIds, Nothing)
        End Sub
        
        ''' <summary>
        ''' The array arrives in listHistoricalFilesOldCompleted.
        ''' </summary>
        Public Overloads Sub listHistoricalFilesOldAsync(ByVal sport As String, ByVal eventDate As Date, ByVal marketIds() As String, ByVal userState As Object)
            If (Me.listHistoricalFilesOldOperationCompleted Is Nothing) Then
                Me.listHistoricalFilesOldOperationCompleted = AddressOf Me.OnlistHistoricalFilesOldOperationCompleted
            End If
            Me.InvokeAsync("listHistoricalFilesOld", New Object() {sport, eventDate, marketIds}, Me.listHistoricalFilesOldOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the completion data as listHistoricalFilesOldCompletedEventArgs.
        ''' </summary>
        Private Sub OnlistHistoricalFilesOldOperationCompleted(ByVal arg As Object)
            If (Not (Me.listHistoricalFilesOldCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent listHistoricalFilesOldCompleted(Me, New listHistoricalFilesOldCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends sport, eventDate, eventId and marketId and returns the file as base64-decoded
        ''' bytes, held fully in memory like the getFile results.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/getHistoricalFile", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getHistoricalFile(ByVal sport As String, ByVal eventDate As Date, ByVal eventId As String, ByVal marketId As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' Four values in declaration order; the Date is boxed into the second slot.
            Dim results() As Object = Me.Invoke("getHistoricalFile", New Object() {sport, eventDate, eventId, marketId})
            ' Returns the Byte array from index 0.
            Return CType(results(0),Byte())
        End Function
        
        ''' <summary>
        ''' Begin form of getHistoricalFile.
        ''' </summary>
        Public Function BegingetHistoricalFile(ByVal sport As String, ByVal eventDate As Date, ByVal eventId As String, ByVal marketId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getHistoricalFile", New Object() {sport, eventDate, eventId, marketId}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the decoded bytes once EndInvoke has the response.
        ''' </summary>
        Public Function EndgetHistoricalFile(ByVal asyncResult As System.IAsyncResult) As Byte()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub getHistoricalFileAsync(ByVal sport As String, ByVal eventDate As Date, ByVal eventId As String, ByVal marketId As String)
            Me.getHistoricalFileAsync(sport, eventDate, eventId, marketId, Nothing)
        End Sub
        
        ''' <summary>
        ''' The file bytes arrive through getHistoricalFileCompleted, leaving the calling thread
        ''' free during the download.
        ''' </summary>
        Public Overloads Sub getHistoricalFileAsync(ByVal sport As String, ByVal eventDate As Date, ByVal eventId As String, ByVal marketId As String, ByVal userState As Object)
            If (Me.getHistoricalFileOperationCompleted Is Nothing) Then
                Me.getHistoricalFileOperationCompleted = AddressOf Me.OngetHistoricalFileOperationCompleted
            End If
            Me.InvokeAsync("getHistoricalFile", New Object() {sport, eventDate, eventId, marketId}, Me.getHistoricalFileOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Builds getHistoricalFileCompletedEventArgs from the Results array.
        ''' </summary>
        Private Sub OngetHistoricalFileOperationCompleted(ByVal arg As Object)
            If (Not (Me.getHistoricalFileCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getHistoricalFileCompleted(Me, New getHistoricalFileCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends a single Date, d, and returns a Boolean computed by the service. The time part of
        ''' d is sent as well.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.raldador1-software.co.uk/isBST", RequestNamespace:="https://www.raldador1-software.co.uk/", ResponseNamespace:="https://www.raldador1-software.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function isBST(ByVal d As Date) As Boolean
            ' One-item argument array with the boxed Date.
            Dim results() As Object = Me.Invoke("isBST", New Object() {d})
            ' Unboxes the Boolean at index 0.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Begin form of isBST.
        ''' </summary>
        Public Function BeginisBST(ByVal d As Date, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("isBST", New Object() {d}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the Boolean once EndInvoke has the reply.
        ''' </summary>
        Public Function EndisBST(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub isBSTAsync(ByVal d As Date)
            Me.isBSTAsync(d, Nothing)
        End Sub
        
        ''' <summary>
        ''' The Boolean arrives in isBSTCompleted.
        ''' </summary>
        Public Overloads Sub isBSTAsync(ByVal d As Date, ByVal userState As Object)
            If (Me.isBSTOperationCompleted Is Nothing) Then
                Me.isBSTOperationCompleted = AddressOf Me.OnisBSTOperationCompleted
            End If
            Me.InvokeAsync("isBST", New Object() {d}, Me.isBSTOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the completion data as isBSTCompletedEventArgs.
        ''' </summary>
        Private Sub OnisBSTOperationCompleted(ByVal arg As Object)
            If (Not (Me.isBSTCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent isBSTCompleted(Me, New isBSTCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The base CancelAsync is Protected; this Shadows Public version lets outside code cancel
        ''' a pending Async call. The call is found by the userState object passed when it started,
        ''' and its Completed event then reports Cancelled.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether a URL points at a service on this machine: the host must be localhost,
        ''' compared ignoring case, and the port must be 1024 or higher.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing or the String.Empty instance counts as not local. This check is what lets
            ' the constructor's first Url assignment pass while the base URL is still empty.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Builds a Uri to read Host and Port. A relative or malformed URL makes this
            ' constructor throw, and the exception propagates out of the Url setter or the class
            ' constructor.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' A URL with no explicit port reports the scheme default, 80 for http or 443 for
            ' https. Both are below 1024, so such a URL is not treated as local even on localhost;
            ' 8080 is.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                ' Only this branch turns on the automatic default-credentials behaviour in the
                ' constructor and Url setter.
                Return true
            End If
            ' Any other host, including a loopback IP address written as numbers, returns False,
            ' because only the name localhost is compared.
            Return false
        End Function
    End Class
    
End Namespace
