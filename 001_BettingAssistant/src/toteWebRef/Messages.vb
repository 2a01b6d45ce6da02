' Defines the XML-serialized request and response messages of a tote web service, along with the
' event-argument classes that deliver the results of its asynchronous calls. Request classes
' derive from APIRequest and response classes from APIResponse. XmlSerializer maps each public
' property to an unqualified child element in the tote types namespace declared on every class. A
' placed bet nests as ToteBet, then ToteBetLeg, then ToteBetPart, with each leg and part carrying
' an integer order value. Each completed-event class keeps the raw result array and returns its
' first element, cast to the matching response type, only after checking for failure or
' cancellation.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace toteWebRef
    
    ''' <summary>
    ''' Response to a pool-information request: a PoolInfo array plus the errorCode and
    ''' minorErrorCode pair that every response here carries. Serializable permits runtime
    ''' serialization, and DebuggerStepThrough makes the debugger step over these accessors.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2612.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.betfair.com/publicapi/types/tote/v1/")>  _
    Public Class GetTotePoolInfoResp
        Inherits Betting_Assistant.toteWebRef.APIResponse
        
        ''' <summary>
        ''' The getter returns this same array reference rather than a copy, so element changes made
        ''' through a caller's reference show up in the response.
        ''' </summary>
        Private totePoolInfoField() As PoolInfo
        
        ''' <summary>
        ''' A plain enum field, not nullable, so it is always written and holds 0 until set or
        ''' deserialized.
        ''' </summary>
        Private errorCodeField As ToteErrorEnum
        
        Private minorErrorCodeField As String
        
        ''' <summary>
        ''' With IsNullable on the array, a Nothing array is written as an empty totePoolInfo
        ''' element marked xsi:nil instead of being left out. XmlArrayItem names each child element
        ''' poolInfo inside that wrapper.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true),  _
         System.Xml.Serialization.XmlArrayItemAttribute("poolInfo")>  _
        Public Property totePoolInfo() As PoolInfo()
            Get
                Return Me.totePoolInfoField
            End Get
            Set
                Me.totePoolInfoField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Unqualified form writes the element name without a namespace prefix. Because the enum is
        ''' not nullable, the element appears on every serialized response.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property errorCode() As ToteErrorEnum
            Get
                Return Me.errorCodeField
            End Get
            Set
                Me.errorCodeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsNullable makes a Nothing string appear as an xsi:nil element rather than vanish, so
        ''' readers can tell an absent code from an empty one.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property minorErrorCode() As String
            Get
                Return Me.minorErrorCodeField
            End Get
            Set
                Me.minorErrorCodeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Response to a pool listing: it holds two separate arrays, races and pools, each in its own
    ''' wrapper element, plus the shared error pair.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2612.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.betfair.com/publicapi/types/tote/v1/")>  _
    Public Class GetTotePoolsResp
        Inherits Betting_Assistant.toteWebRef.APIResponse
        
        ''' <summary>
        ''' Each of these two arrays may be Nothing on its own; neither is sized or checked against
        ''' the other here.
        ''' </summary>
        Private toteRacesField() As ToteRace
        
        Private totePoolsField() As TotePool
        
        Private errorCodeField As ToteErrorEnum
        
        Private minorErrorCodeField As String
        
        ''' <summary>
        ''' Each race is wrapped as a toteRace element inside toteRaces. A Nothing array becomes a
        ''' nil toteRaces element.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true),  _
         System.Xml.Serialization.XmlArrayItemAttribute("toteRace")>  _
        Public Property toteRaces() As ToteRace()
            Get
                Return Me.toteRacesField
            End Get
            Set
                Me.toteRacesField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Pools get the same nil-able wrapper treatment as races, with each item named totePool.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true),  _
         System.Xml.Serialization.XmlArrayItemAttribute("totePool")>  _
        Public Property totePools() As TotePool()
            Get
                Return Me.totePoolsField
            End Get
            Set
                Me.totePoolsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' This field is not nullable, so it is written even when the response carries data, and 0
        ''' is sent if it was never set.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property errorCode() As ToteErrorEnum
            Get
                Return Me.errorCodeField
            End Get
            Set
                Me.errorCodeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property minorErrorCode() As String
            Get
                Return Me.minorErrorCodeField
            End Get
            Set
                Me.minorErrorCodeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Response listing active meetings, shaped like the other responses: one nullable array plus
    ''' the error pair.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2612.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.betfair.com/publicapi/types/tote/v1/")>  _
    Public Class GetToteActiveMeetingsResp
        Inherits Betting_Assistant.toteWebRef.APIResponse
        
        Private toteMeetingsField() As ToteMeeting
        
        Private errorCodeField As ToteErrorEnum
        
        Private minorErrorCodeField As String
        
        ''' <summary>
        ''' Each meeting becomes a toteMeeting child of a toteMeetings wrapper, and a Nothing array
        ''' is written as nil.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true),  _
         System.Xml.Serialization.XmlArrayItemAttribute("toteMeeting")>  _
        Public Property toteMeetings() As ToteMeeting()
            Get
                Return Me.toteMeetingsField
            End Get
            Set
                Me.toteMeetingsField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property errorCode() As ToteErrorEnum
            Get
                Return Me.errorCodeField
            End Get
            Set
                Me.errorCodeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Nothing here is written as nil, as in the other responses, rather than omitted.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property minorErrorCode() As String
            Get
                Return Me.minorErrorCodeField
            End Get
            Set
                Me.minorErrorCodeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' A plain identifier pair, not a request or response, used as the item type of
    ''' GetToteBetsReq.toteBetInfo.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2612.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.betfair.com/publicapi/types/tote/v1/")>  _
    Public Class ToteBetInfo
        
        ''' <summary>
        ''' Both identifiers are Integer, not nullable, so each is always serialized and is 0 when
        ''' left unset.
        ''' </summary>
        Private toteBetIdField As Integer
        
        Private clientBetIdField As Integer
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property toteBetId() As Integer
            Get
                Return Me.toteBetIdField
            End Get
            Set
                Me.toteBetIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property clientBetId() As Integer
            Get
                Return Me.clientBetIdField
            End Get
            Set
                Me.clientBetIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The innermost level of a bet: an order value plus the list of runner numbers chosen for that
    ''' part.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2612.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.betfair.com/publicapi/types/tote/v1/")>  _
    Public Class ToteBetPart
        
        Private partOrderField As Integer
        
        ''' <summary>
        ''' An array held by reference and exposed as-is through runnerNumber.
        ''' </summary>
        Private runnerNumberField() As Integer
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property partOrder() As Integer
            Get
                Return Me.partOrderField
            End Get
            Set
                Me.partOrderField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlElement on an array flattens it. Each number becomes a sibling runnerNumber element
        ''' directly under the part, with no wrapper; for example, {3, 7} is written as two
        ''' runnerNumber elements. A Nothing or empty array writes no runnerNumber elements.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("runnerNumber", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property runnerNumber() As Integer()
            Get
                Return Me.runnerNumberField
            End Get
            Set
                Me.runnerNumberField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The middle level of a bet: an order value and the parts that belong to this leg.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2612.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.betfair.com/publicapi/types/tote/v1/")>  _
    Public Class ToteBetLeg
        
        Private legOrderField As Integer
        
        Private toteBetPartsField() As ToteBetPart
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property legOrder() As Integer
            Get
                Return Me.legOrderField
            End Get
            Set
                Me.legOrderField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Unlike the response arrays, this XmlArray lacks IsNullable, so a Nothing array drops the
        ''' toteBetParts wrapper entirely instead of writing it as nil.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("toteBetPart")>  _
        Public Property toteBetParts() As ToteBetPart()
            Get
                Return Me.toteBetPartsField
            End Get
            Set
                Me.toteBetPartsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One bet to place, covering pool, legs, stake fields and currency. It is serialized as a
    ''' toteBet item of PlaceToteBetsReq.toteBets.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2612.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.betfair.com/publicapi/types/tote/v1/")>  _
    Public Class ToteBet
        
        ''' <summary>
        ''' String fields without IsNullable, such as this one and toteCurrency, are omitted from
        ''' the XML when Nothing.
        ''' </summary>
        Private poolTypeField As String
        
        ''' <summary>
        ''' Not nullable, so a poolId element is always sent, carrying 0 if never assigned.
        ''' </summary>
        Private poolIdField As Integer
        
        Private toteBetLegsField() As ToteBetLeg
        
        ''' <summary>
        ''' The nullable members below are written as xsi:nil when Nothing, because their attributes
        ''' set IsNullable.
        ''' </summary>
        Private clientBetIdField As System.Nullable(Of Integer)
        
        Private stakeField As System.Nullable(Of Double)
        
        Private stakePerLineField As Double
        
        Private numberLinesField As System.Nullable(Of Integer)
        
        Private toteCurrencyField As String
        
        ''' <summary>
        ''' Nothing leaves the poolType element out of the XML altogether, since IsNullable is not
        ''' set here.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property poolType() As String
            Get
                Return Me.poolTypeField
            End Get
            Set
                Me.poolTypeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property poolId() As Integer
            Get
                Return Me.poolIdField
            End Get
            Set
                Me.poolIdField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Legs are wrapped in a toteBetLegs element with toteBetLeg items. A Nothing array omits
        ''' the wrapper rather than writing nil.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("toteBetLeg")>  _
        Public Property toteBetLegs() As ToteBetLeg()
            Get
                Return Me.toteBetLegsField
            End Get
            Set
                Me.toteBetLegsField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property clientBetId() As System.Nullable(Of Integer)
            Get
                Return Me.clientBetIdField
            End Get
            Set
                Me.clientBetIdField = value
            End Set
        End Property
        
        ''' <summary>
        ''' A Double? with IsNullable: Nothing is written as an xsi:nil stake element, and a value
        ''' such as 2.5 is written as its text.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property stake() As System.Nullable(Of Double)
            Get
                Return Me.stakeField
            End Get
            Set
                Me.stakeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Plain Double, so it is always sent, even when stake is set, and it goes out as 0 if
        ''' never assigned.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property stakePerLine() As Double
            Get
                Return Me.stakePerLineField
            End Get
            Set
                Me.stakePerLineField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Follows the same nil-on-Nothing rule as stake, letting a caller send an explicit empty
        ''' value.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property numberLines() As System.Nullable(Of Integer)
            Get
                Return Me.numberLinesField
            End Get
            Set
                Me.numberLinesField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property toteCurrency() As String
            Get
                Return Me.toteCurrencyField
            End Get
            Set
                Me.toteCurrencyField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Request for the tote bets on one market, identified by a single integer id.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2612.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.betfair.com/publicapi/types/tote/v1/")>  _
    Public Class GetToteBetsOnMarketReq
        Inherits Betting_Assistant.toteWebRef.APIRequest
        
        ''' <summary>
        ''' An Integer, so there is no way to send "no market": an unset request goes out with 0.
        ''' </summary>
        Private bFMarketIdField As Integer
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property BFMarketId() As Integer
            Get
                Return Me.bFMarketIdField
            End Get
            Set
                Me.bFMarketIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Request for bet history: an optional date window, an optional status and pool type filter,
    ''' and two counters that are always sent.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2612.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.betfair.com/publicapi/types/tote/v1/")>  _
    Public Class GetToteBetHistoryReq
        Inherits Betting_Assistant.toteWebRef.APIRequest
        
        ''' <summary>
        ''' Both date bounds are nullable with IsNullable, so a missing bound is written as nil
        ''' rather than left out.
        ''' </summary>
        Private fromDateField As System.Nullable(Of Date)
        
        Private toDateField As System.Nullable(Of Date)
        
        ''' <summary>
        ''' Nullable enum: Nothing serializes as nil, while a set value serializes as the member's
        ''' name.
        ''' </summary>
        Private statusField As System.Nullable(Of PlaceToteBetEnum)
        
        Private poolTypeField As String
        
        Private recordCountField As Integer
        
        Private startRecordField As Integer
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property fromDate() As System.Nullable(Of Date)
            Get
                Return Me.fromDateField
            End Get
            Set
                Me.fromDateField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property toDate() As System.Nullable(Of Date)
            Get
                Return Me.toDateField
            End Get
            Set
                Me.toDateField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property status() As System.Nullable(Of PlaceToteBetEnum)
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property poolType() As String
            Get
                Return Me.poolTypeField
            End Get
            Set
                Me.poolTypeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' recordCount and startRecord are plain Integers, so both are written on every request and
        ''' are 0 unless the caller assigns them.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property recordCount() As Integer
            Get
                Return Me.recordCountField
            End Get
            Set
                Me.recordCountField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property startRecord() As Integer
            Get
                Return Me.startRecordField
            End Get
            Set
                Me.startRecordField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Request to fetch specific tote bets by identifier pairs, optionally tied to a batch id.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2612.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.betfair.com/publicapi/types/tote/v1/")>  _
    Public Class GetToteBetsReq
        Inherits Betting_Assistant.toteWebRef.APIRequest
        
        ''' <summary>
        ''' May be Nothing; IsNullable on the property then writes a nil toteBetInfo wrapper.
        ''' </summary>
        Private toteBetInfoField() As ToteBetInfo
        
        Private batchIdField As System.Nullable(Of Integer)
        
        ''' <summary>
        ''' Presence flag read by XmlSerializer through batchIdSpecified below. It starts False, so
        ''' batchId is not sent until the flag is set.
        ''' </summary>
        Private batchIdFieldSpecified As Boolean
        
        ''' <summary>
        ''' Items are written as toteBetInfo children, each holding the two identifier elements of
        ''' ToteBetInfo.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true),  _
         System.Xml.Serialization.XmlArrayItemAttribute("toteBetInfo")>  _
        Public Property toteBetInfo() As ToteBetInfo()
            Get
                Return Me.toteBetInfoField
            End Get
            Set
                Me.toteBetInfoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property batchId() As System.Nullable(Of Integer)
            Get
                Return Me.batchIdField
            End Get
            Set
                Me.batchIdField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlSerializer treats a Boolean property named after a member plus Specified as that
        ''' member's presence flag. While it is False, batchId is left out even if it holds 5; when
        ''' deserializing, the serializer sets it True if the element was present. XmlIgnore keeps
        ''' the flag itself off the wire.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property batchIdSpecified() As Boolean
            Get
                Return Me.batchIdFieldSpecified
            End Get
            Set
                Me.batchIdFieldSpecified = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Request that submits tote bets. The batch id and the wait flag are each sent only when their
    ''' Specified companion is True.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2612.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.betfair.com/publicapi/types/tote/v1/")>  _
    Public Class PlaceToteBetsReq
        Inherits Betting_Assistant.toteWebRef.APIRequest
        
        ''' <summary>
        ''' The bets to place, each serialized through ToteBet with its own nested legs and parts.
        ''' </summary>
        Private toteBetsField() As ToteBet
        
        Private batchIdField As System.Nullable(Of Integer)
        
        Private batchIdFieldSpecified As Boolean
        
        ''' <summary>
        ''' Nullable Boolean paired with noWaitFieldSpecified, following the same presence-flag rule
        ''' as the batch id.
        ''' </summary>
        Private noWaitField As System.Nullable(Of Boolean)
        
        Private noWaitFieldSpecified As Boolean
        
        ''' <summary>
        ''' No IsNullable here, so a Nothing bet array omits the toteBets element rather than
        ''' writing it as nil.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("toteBet")>  _
        Public Property toteBets() As ToteBet()
            Get
                Return Me.toteBetsField
            End Get
            Set
                Me.toteBetsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Setting batchId alone is not enough: batchIdSpecified must also be True, and then a
        ''' Nothing value goes out as nil.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property batchId() As System.Nullable(Of Integer)
            Get
                Return Me.batchIdField
            End Get
            Set
                Me.batchIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property batchIdSpecified() As Boolean
            Get
                Return Me.batchIdFieldSpecified
            End Get
            Set
                Me.batchIdFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' If noWaitSpecified is True, a Nothing value is sent as nil; if it is False, the element
        ''' is not written at all.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property noWait() As System.Nullable(Of Boolean)
            Get
                Return Me.noWaitField
            End Get
            Set
                Me.noWaitField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Like batchIdSpecified, this flag is skipped by the serializer but governs whether noWait
        ''' appears.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property noWaitSpecified() As Boolean
            Get
                Return Me.noWaitFieldSpecified
            End Get
            Set
                Me.noWaitFieldSpecified = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Request for pool details, keyed by meeting id and pool id.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2612.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.betfair.com/publicapi/types/tote/v1/")>  _
    Public Class GetTotePoolInfoReq
        Inherits Betting_Assistant.toteWebRef.APIRequest
        
        ''' <summary>
        ''' Both ids are plain Integers, so both are always written and default to 0.
        ''' </summary>
        Private meetingIdField As Integer
        
        Private poolIdField As Integer
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property meetingId() As Integer
            Get
                Return Me.meetingIdField
            End Get
            Set
                Me.meetingIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property poolId() As Integer
            Get
                Return Me.poolIdField
            End Get
            Set
                Me.poolIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Has the same two always-present integer keys as GetTotePoolInfoReq, but is a separate XML
    ''' type for the pool listing call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2612.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.betfair.com/publicapi/types/tote/v1/")>  _
    Public Class GetTotePoolsReq
        Inherits Betting_Assistant.toteWebRef.APIRequest
        
        ''' <summary>
        ''' The meeting and pool ids are sent as 0 when unset; neither can be omitted.
        ''' </summary>
        Private meetingIdField As Integer
        
        Private poolIdField As Integer
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property meetingId() As Integer
            Get
                Return Me.meetingIdField
            End Get
            Set
                Me.meetingIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property poolId() As Integer
            Get
                Return Me.poolIdField
            End Get
            Set
                Me.poolIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Passed to handlers of the asynchronous active-meetings call. Error, Cancelled and UserState
    ''' come from AsyncCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getToteActiveMeetingsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw results of the asynchronous call. Only index 0 is read, by Result.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly creates these arguments; it passes the failure and
        ''' cancellation state on to the base class.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As GetToteActiveMeetingsResp
            Get
                ' RaiseExceptionIfNecessary throws a TargetInvocationException wrapping Error when
                ' the call failed, or an InvalidOperationException when it was cancelled. Handlers
                ' should therefore test Error and Cancelled before reading Result.
                Me.RaiseExceptionIfNecessary
                ' The response sits in slot 0. CType throws InvalidCastException if that slot
                ' holds some other type.
                Return CType(Me.results(0),GetToteActiveMeetingsResp)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the pool listing call, built the same way as the meetings version.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getTotePoolsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Reading Result on a failed or cancelled call throws instead of returning Nothing, so
        ''' each read must happen after checking Error.
        ''' </summary>
        Public ReadOnly Property Result() As GetTotePoolsResp
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetTotePoolsResp)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the pool-information call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getTotePoolInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Checks for failure and cancellation first, then casts slot 0 to GetTotePoolInfoResp.
        ''' </summary>
        Public ReadOnly Property Result() As GetTotePoolInfoResp
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetTotePoolInfoResp)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the bet placement call. Result yields the placement response only
    ''' after the same failure check.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class placeToteBetsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As PlaceToteBetsResp
            Get
                ' Throws on a faulted or cancelled placement, so a handler cannot mistake a failed
                ' submit for an empty response.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),PlaceToteBetsResp)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for fetching bets by identifier.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getToteBetsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' The first stored result is cast to GetToteBetsResp, but only after the base class
        ''' confirms the call neither failed nor was cancelled.
        ''' </summary>
        Public ReadOnly Property Result() As GetToteBetsResp
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetToteBetsResp)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the bet history call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getToteBetHistoryCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As GetToteBetHistoryResp
            Get
                ' Rethrows the stored failure, or reports cancellation, before any cast is
                ' attempted.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetToteBetHistoryResp)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the bets-on-market call, the last of this file's identical
    ''' completion wrappers.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getToteBetsOnMarketCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Returns slot 0 as GetToteBetsOnMarketResp, and throws on error or cancellation as the
        ''' other Result properties here do.
        ''' </summary>
        Public ReadOnly Property Result() As GetToteBetsOnMarketResp
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetToteBetsOnMarketResp)
            End Get
        End Property
    End Class
    
End Namespace
