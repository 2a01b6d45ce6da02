' Holds XML-serializable message types and completion-event argument types for a SOAP web service
' client. ListSelectionsChangedSinceRequest sends one sequence number as an XML attribute.
' ListSelectionsChangedSinceResponse and GetAccountBalancesResponse extend BaseResponse, and
' XmlSerializer fills them from the service's reply using the XML namespace set on each type. Each
' class ending in CompletedEventArgs wraps the Object array for one asynchronous call, with the
' typed response expected at index 0, next to the error, cancellation flag and user state kept by
' AsyncCompletedEventArgs. A handler should read Result only after checking for failure or
' cancellation, because the getter rethrows either one before it casts the first array element.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace betdaq
    
    ''' <summary>
    ''' Adds only the selections list to whatever BaseResponse defines. The XmlType namespace ties
    ''' this type to the service schema, so elements in a reply must be in that namespace to bind
    ''' here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class ListSelectionsChangedSinceResponse
        Inherits BaseResponse
        
        ''' <summary>
        ''' Stays Nothing until the setter runs, and also after reading a reply that contains no
        ''' Selections elements.
        ''' </summary>
        Private selectionsField() As ListSelectionsChangedSinceResponseItem
        
        ''' <summary>
        ''' XmlElement is used here rather than XmlArray, so each item is written as its own
        ''' repeated Selections element directly under the response, with no wrapper. A Nothing or
        ''' empty array writes no elements, so code reading this property must handle Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Selections")>  _
        Public Property Selections() As ListSelectionsChangedSinceResponseItem()
            Get
                Return Me.selectionsField
            End Get
            Set
                ' Keeps the array reference itself, so later edits to elements of the caller's
                ' array show through this property.
                Me.selectionsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Carries five account figures, each mapped by XmlAttribute onto an attribute of one element
    ''' rather than a child element, on top of what BaseResponse adds.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class GetAccountBalancesResponse
        Inherits BaseResponse
        
        ''' <summary>
        ''' Left Nothing when the reply omits the Currency attribute.
        ''' </summary>
        Private currencyField As String
        
        ''' <summary>
        ''' The Decimal fields start at 0 and have no companion Specified flag. An omitted attribute
        ''' therefore reads back the same as a real zero, and the same holds for exposure, available
        ''' funds and credit.
        ''' </summary>
        Private balanceField As Decimal
        
        Private exposureField As Decimal
        
        Private availableFundsField As Decimal
        
        Private creditField As Decimal
        
        ''' <summary>
        ''' XmlAttribute without a name uses the property name. Renaming Currency or any sibling
        ''' property changes the attribute name expected on the wire.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Currency() As String
            Get
                Return Me.currencyField
            End Get
            Set
                Me.currencyField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlSerializer formats and parses Decimal values with invariant rules, so 12.50 is
        ''' written with a dot whatever the local culture is.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Balance() As Decimal
            Get
                Return Me.balanceField
            End Get
            Set
                Me.balanceField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The setter accepts any Decimal, including negative values, because no range check is
        ''' made in this type.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Exposure() As Decimal
            Get
                Return Me.exposureField
            End Get
            Set
                Me.exposureField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property AvailableFunds() As Decimal
            Get
                Return Me.availableFundsField
            End Get
            Set
                Me.availableFundsField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Credit() As Decimal
            Get
                Return Me.creditField
            End Get
            Set
                Me.creditField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Unlike the two response types above, this request does not inherit BaseResponse and
    ''' serializes to one element with a single attribute.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class ListSelectionsChangedSinceRequest
        
        ''' <summary>
        ''' A Long that defaults to 0. XmlSerializer writes value-type attributes unconditionally,
        ''' so a request whose property was never set still sends SelectionSequenceNumber with the
        ''' value 0.
        ''' </summary>
        Private selectionSequenceNumberField As Long
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property SelectionSequenceNumber() As Long
            Get
                Return Me.selectionSequenceNumberField
            End Get
            Set
                Me.selectionSequenceNumberField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Hands one asynchronous call's outcome to a completion handler. AsyncCompletedEventArgs holds
    ''' Error, Cancelled and UserState, and this subclass adds the raw results array, whose first
    ''' slot should be a ListSelectionsChangedSinceResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ListSelectionsChangedSinceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The constructor stores this Object array as it is given; only index 0 is ever read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Declared Friend, so only code in this assembly can create instances or derive from the
        ''' class; handlers receive instances rather than build them.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ListSelectionsChangedSinceResponse
            Get
                ' Throws TargetInvocationException wrapping Error when the call failed, or
                ' InvalidOperationException when it was cancelled. Result therefore never returns
                ' a value from a failed or cancelled call.
                Me.RaiseExceptionIfNecessary
                ' CType yields Nothing when slot 0 is Nothing and throws InvalidCastException when
                ' it holds another type. If the results array itself is Nothing or empty, this
                ' line throws NullReferenceException or IndexOutOfRangeException.
                Return CType(Me.results(0),ListSelectionsChangedSinceResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Uses the same completion pattern, typed for ListTopLevelEventsResponse. A handler that wants
    ''' to avoid exceptions should test Error and Cancelled before it touches Result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ListTopLevelEventsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ListTopLevelEventsResponse
            Get
                ' Nothing is cached, so each read of Result repeats this check and the cast, and
                ' returns whatever object is at index 0.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ListTopLevelEventsResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Wraps the reply typed as GetEventSubTreeWithSelectionsResponse. UserState from the base
    ''' class lets a handler tell apart several overlapping calls of this kind.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetEventSubTreeWithSelectionsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base constructor records exception, cancelled and userState first;
            ' RaiseExceptionIfNecessary consults those values later.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As GetEventSubTreeWithSelectionsResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetEventSubTreeWithSelectionsResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Counterpart of the previous class for GetEventSubTreeNoSelectionsResponse. The two are not
    ''' interchangeable, because each Result casts to its own response type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetEventSubTreeNoSelectionsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As GetEventSubTreeNoSelectionsResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Example: with one GetEventSubTreeNoSelectionsResponse in results, Error Nothing
                ' and Cancelled False, this returns that object. With the same array and Cancelled
                ' True, the exception is thrown before this line runs.
                Return CType(Me.results(0),GetEventSubTreeNoSelectionsResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for a call whose results(0) should be a GetMarketInformationResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetMarketInformationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' ReadOnly with no setter; code outside the class cannot replace the private array after
        ''' construction.
        ''' </summary>
        Public ReadOnly Property Result() As GetMarketInformationResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetMarketInformationResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Carries a ListMarketWithdrawalHistoryResponse to the handler. When both Error and Cancelled
    ''' are set, the error wins, because RaiseExceptionIfNecessary checks Error first.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ListMarketWithdrawalHistoryCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ListMarketWithdrawalHistoryResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ListMarketWithdrawalHistoryResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Typed wrapper for a GetPricesResponse result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetPricesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As GetPricesResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Elements beyond index 0 in the results array, if any, are ignored.
                Return CType(Me.results(0),GetPricesResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Wraps a GetOddsLadderResponse. The base class also exposes UserState exactly as it was
    ''' passed to the constructor, and that value may be Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetOddsLadderCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As GetOddsLadderResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' A results array holding, say, a GetPricesResponse at index 0 would fail here
                ' with InvalidCastException, even though Error is Nothing.
                Return CType(Me.results(0),GetOddsLadderResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Result here is a GetCurrentSelectionSequenceNumberResponse. No code in this class links it
    ''' to the SelectionSequenceNumber sent by ListSelectionsChangedSinceRequest, so any pairing of
    ''' the two is up to the caller.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetCurrentSelectionSequenceNumberCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As GetCurrentSelectionSequenceNumberResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetCurrentSelectionSequenceNumberResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Typed for ListSelectionTradesResponse. DebuggerStepThrough makes the debugger step over this
    ''' class's members instead of into them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ListSelectionTradesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ListSelectionTradesResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' If the call failed, the original server or transport exception is the
                ' InnerException of the TargetInvocationException thrown just above.
                Return CType(Me.results(0),ListSelectionTradesResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Wraps GetSPEnabledMarketsInformationResponse. Unlike the message classes at the top, these
    ''' argument classes carry neither SerializableAttribute nor XmlType, so they take no part in
    ''' XML or binary serialization.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetSPEnabledMarketsInformationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As GetSPEnabledMarketsInformationResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetSPEnabledMarketsInformationResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Typed for ListTaggedValuesResponse. DesignerCategory set to code makes the IDE open this
    ''' class in the code editor rather than a designer surface.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ListTaggedValuesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ListTaggedValuesResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ListTaggedValuesResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Wraps ListBootstrapOrdersResponse. When cancellation is possible, check Cancelled before
    ''' reading Result, because in that case the getter throws InvalidOperationException.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ListBootstrapOrdersCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ListBootstrapOrdersResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ListBootstrapOrdersResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion data typed as ListOrdersChangedSinceResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ListOrdersChangedSinceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Every handler attached to the same event receives this same instance, so a change one
        ''' handler makes to the returned response object is visible to the handlers that run after
        ''' it.
        ''' </summary>
        Public ReadOnly Property Result() As ListOrdersChangedSinceResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ListOrdersChangedSinceResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Wraps PlaceOrdersNoReceiptResponse; apart from its type and name, it matches the
    ''' PlaceOrdersWithReceipt version that follows.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PlaceOrdersNoReceiptCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As PlaceOrdersNoReceiptResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),PlaceOrdersNoReceiptResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Typed for PlaceOrdersWithReceiptResponse; its Result cannot return a
    ''' PlaceOrdersNoReceiptResponse, because the cast would reject it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PlaceOrdersWithReceiptCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As PlaceOrdersWithReceiptResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),PlaceOrdersWithReceiptResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Wraps CancelOrdersResponse. The exception parameter becomes the base Error property, which
    ''' controls whether Result throws.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CancelOrdersCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As CancelOrdersResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),CancelOrdersResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Typed for CancelAllOrdersResponse. An empty results array with no error or cancellation
    ''' reaches the indexer and throws IndexOutOfRangeException.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CancelAllOrdersCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As CancelAllOrdersResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),CancelAllOrdersResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Carries CancelAllOrdersOnMarketResponse; like every class here, its Result returns the
    ''' stored reference and makes no copy.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CancelAllOrdersOnMarketCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As CancelAllOrdersOnMarketResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),CancelAllOrdersOnMarketResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Result is the GetAccountBalancesResponse defined at the top, so a handler reads Currency,
    ''' Balance, Exposure, AvailableFunds and Credit from it after the error check.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetAccountBalancesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As GetAccountBalancesResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetAccountBalancesResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Typed for ListAccountPostingsResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ListAccountPostingsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Property access itself can throw, so a handler that must not fail should wrap this read
        ''' in Try or check Error first.
        ''' </summary>
        Public ReadOnly Property Result() As ListAccountPostingsResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ListAccountPostingsResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Wraps ListAccountPostingsByIdResponse. The field is declared per instance, so two concurrent
    ''' calls never share a results array through this class.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ListAccountPostingsByIdCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ListAccountPostingsByIdResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ListAccountPostingsByIdResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Typed for UpdateOrdersNoReceiptResponse; cancelled is passed straight through to the base
    ''' Cancelled property.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UpdateOrdersNoReceiptCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As UpdateOrdersNoReceiptResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),UpdateOrdersNoReceiptResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Wraps GetOrderDetailsResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetOrderDetailsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As GetOrderDetailsResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing response at slot 0 with no error returns Nothing rather than throwing,
                ' so callers should check for it.
                Return CType(Me.results(0),GetOrderDetailsResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Typed for SuspendFromTradingResponse; it is a separate type from the Unsuspend variant that
    ''' follows, although the code is the same.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SuspendFromTradingCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As SuspendFromTradingResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SuspendFromTradingResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Wraps UnsuspendFromTradingResponse, with the same rethrow-then-cast order in its getter.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UnsuspendFromTradingCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As UnsuspendFromTradingResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),UnsuspendFromTradingResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Typed for SuspendOrdersResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SuspendOrdersCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Throws on failure instead of returning Nothing, so a failed call is never mistaken for
        ''' an empty reply here.
        ''' </summary>
        Public ReadOnly Property Result() As SuspendOrdersResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SuspendOrdersResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Wraps SuspendAllOrdersOnMarketResponse; the constructor takes the same four arguments as
    ''' every other argument class here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SuspendAllOrdersOnMarketCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As SuspendAllOrdersOnMarketResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SuspendAllOrdersOnMarketResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Typed for UnsuspendOrdersResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UnsuspendOrdersCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As UnsuspendOrdersResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),UnsuspendOrdersResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Wraps SuspendAllOrdersResponse; userState given at construction comes back unchanged through
    ''' the base UserState property.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SuspendAllOrdersCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As SuspendAllOrdersResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SuspendAllOrdersResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Typed for ListBlacklistInformationResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ListBlacklistInformationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ListBlacklistInformationResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ListBlacklistInformationResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Wraps RegisterHeartbeatResponse, the first of four closing classes whose Result types all
    ''' have Heartbeat or Pulse in their names.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RegisterHeartbeatCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RegisterHeartbeatResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),RegisterHeartbeatResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Typed for ChangeHeartbeatRegistrationResponse; reading Result follows the same order as in
    ''' the other classes: error check first, then the cast.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ChangeHeartbeatRegistrationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ChangeHeartbeatRegistrationResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ChangeHeartbeatRegistrationResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Wraps DeregisterHeartbeatResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeregisterHeartbeatCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As DeregisterHeartbeatResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DeregisterHeartbeatResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Typed for PulseResponse, the last completion type here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PulseCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As PulseResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the stored PulseResponse reference, or Nothing if slot 0 held Nothing,
                ' once the error and cancellation checks have passed.
                Return CType(Me.results(0),PulseResponse)
            End Get
        End Property
    End Class
    
End Namespace
