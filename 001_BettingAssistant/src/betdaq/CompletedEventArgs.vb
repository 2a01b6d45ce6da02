' Defines event-argument classes and delegate types that carry the results of asynchronous
' web-service calls: change-password for betdaq, and registerUser for both raldador and raldador1.
' Each args class stores the raw results array it is given and exposes its first element, cast to
' the call's return type, through Result. Reading Result first rethrows any error, or reports any
' cancellation, that was recorded for the call. Each delegate takes the matching args class as its
' second parameter.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace betdaq
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ChangePasswordCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the results array as it was passed in. Only element 0 is ever read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly can build these args. Exception, cancellation and
        ''' user state go to the base class.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ChangePasswordResponse
            Get
                ' If the call failed or was cancelled, this throws before results is touched, so a
                ' failed call never reaches the cast below.
                Me.RaiseExceptionIfNecessary
                ' The cast fails if element 0 holds some other type. It yields Nothing when
                ' element 0 is Nothing.
                Return CType(Me.results(0),ChangePasswordResponse)
            End Get
        End Property
    End Class

End Namespace

Namespace raldador1
    
    ''' <summary>
    ''' raldador1 and raldador each declare registerUserCompletedEventArgs. They are distinct types,
    ''' so a handler must use the one from its own service's namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.79.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class registerUserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' The result of registerUser for raldador1 is returned as plain text.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Same pattern as above: rethrow first, then cast element 0 to String.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
End Namespace

Namespace raldador
    
    ''' <summary>
    ''' Has the same shape as the raldador1 class above. The only thing that separates them is the
    ''' namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.79.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class registerUserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
End Namespace

Namespace betdaq
    
    ''' <summary>
    ''' The signature handlers must match to receive ChangePasswordCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Delegate Sub ChangePasswordCompletedEventHandler(ByVal sender As Object, ByVal e As ChangePasswordCompletedEventArgs)
End Namespace

Namespace raldador
    
    ''' <summary>
    ''' Must take the registerUserCompletedEventArgs from raldador, not the same-named type in
    ''' raldador1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.79.0")>  _
    Public Delegate Sub registerUserCompletedEventHandler(ByVal sender As Object, ByVal e As registerUserCompletedEventArgs)
End Namespace

Namespace raldador1
    
    ''' <summary>
    ''' Takes raldador1's registerUserCompletedEventArgs, not the raldador type of the same name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.79.0")>  _
    Public Delegate Sub registerUserCompletedEventHandler(ByVal sender As Object, ByVal e As registerUserCompletedEventArgs)
End Namespace
