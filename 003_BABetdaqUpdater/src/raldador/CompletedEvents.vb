Imports System.ComponentModel

' The completion delegates and event-argument classes of the Service1 proxy in Reference.vb: one
' delegate per ...Completed event, and one argument class per operation that returns a value
' (queryEmail, sendUpdateEmail and setBetfairExpiry complete with AsyncCompletedEventArgs).

Namespace raldador

    ''' <summary>
    ''' Each delegate here fixes the signature a handler needs to subscribe to the proxy's matching
    ''' Completed event, and its second parameter decides what the handler can read: a typed Result
    ''' for operations that return a value, or only Error, Cancelled and UserState otherwise.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub getRaldadorMessageCompletedEventHandler(ByVal sender As Object, ByVal e As getRaldadorMessageCompletedEventArgs)

    ''' <summary>
    ''' With plain AsyncCompletedEventArgs there is no Result getter to raise a failure for the
    ''' handler, so a queryEmail handler has to test e.Error and e.Cancelled itself, or a failed
    ''' call goes unnoticed.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub queryEmailCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub getSilksCompletedEventHandler(ByVal sender As Object, ByVal e As getSilksCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub checkRegistrationCompletedEventHandler(ByVal sender As Object, ByVal e As checkRegistrationCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub sendUpdateEmailCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub BA_Betdaq_checkRegistrationCompletedEventHandler(ByVal sender As Object, ByVal e As BA_Betdaq_checkRegistrationCompletedEventArgs)

    ''' <summary>
    ''' This handler receives registerUserCompletedEventArgs below, so e.Result hands it the String
    ''' the registerUser call produced.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub registerUserCompletedEventHandler(ByVal sender As Object, ByVal e As registerUserCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub register_BA_Betdaq_UserCompletedEventHandler(ByVal sender As Object, ByVal e As register_BA_Betdaq_UserCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub checkBetfairRegistrationCompletedEventHandler(ByVal sender As Object, ByVal e As checkBetfairRegistrationCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub checkBetfairRegistration2CompletedEventHandler(ByVal sender As Object, ByVal e As checkBetfairRegistration2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub getVersionCompletedEventHandler(ByVal sender As Object, ByVal e As getVersionCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub isExpiredCompletedEventHandler(ByVal sender As Object, ByVal e As isExpiredCompletedEventArgs)

    ''' <summary>
    ''' As with queryEmail and sendUpdateEmail, a setBetfairExpiry handler learns of failure or
    ''' cancellation only through e.Error and e.Cancelled.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub setBetfairExpiryCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub registerBetfairUserCompletedEventHandler(ByVal sender As Object, ByVal e As registerBetfairUserCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub getSubTokenCompletedEventHandler(ByVal sender As Object, ByVal e As getSubTokenCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub getCountriesCompletedEventHandler(ByVal sender As Object, ByVal e As getCountriesCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub getRaceTimesCompletedEventHandler(ByVal sender As Object, ByVal e As getRaceTimesCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub getFileCompletedEventHandler(ByVal sender As Object, ByVal e As getFileCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub GetFileOfficialBACompletedEventHandler(ByVal sender As Object, ByVal e As GetFileOfficialBACompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub GetFile_BA_Betdaq_BetaCompletedEventHandler(ByVal sender As Object, ByVal e As GetFile_BA_Betdaq_BetaCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub GetFile_BA_BetdaqCompletedEventHandler(ByVal sender As Object, ByVal e As GetFile_BA_BetdaqCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub getLatestSoccerScoresCompletedEventHandler(ByVal sender As Object, ByVal e As getLatestSoccerScoresCompletedEventArgs)

    ''' <summary>
    ''' Carries the outcome of an asynchronous registerUser call to its handler: the base class
    ''' holds the error, cancellation flag and caller's state token, and this class adds a typed
    ''' view of the reply; DebuggerStepThrough makes the debugger step over its members.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class registerUserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' The call's return values in reply order, where element 0 is the operation's own return
        ''' value; the array is kept as given, not copied.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Friend, so only code in the same assembly can build one; passing exception, cancelled
        ''' and userState to the base constructor is what makes Error, Cancelled and UserState
        ''' report the call's outcome and caller token.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                ' Throws before any value is read: an InvalidOperationException if the call was
                ' cancelled, or a TargetInvocationException wrapping Error if it failed, so a
                ' handler can never mistake a failed call's missing reply for a real one.
                Me.RaiseExceptionIfNecessary
                ' Converts element 0 from Object to String; for results = {"ok"} this returns
                ' "ok", and a Nothing element comes back as Nothing rather than throwing.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

End Namespace
