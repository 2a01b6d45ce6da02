Option Strict On
Option Explicit On


Namespace toteWebRef
    
    ''' <summary>
    ''' Header of every request: the session token the last response handed back.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2612.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.betfair.com/publicapi/types/tote/v1/")>  _
    Public Class APIRequestHeader
        
        ''' <summary>
        ''' Backing store for the token. Because the class carries SerializableAttribute, a binary
        ''' formatter would save this private field by its name, while XmlSerializer ignores it and
        ''' goes through the public property instead.
        ''' </summary>
        Private sessionTokenField As String
        
        ''' <summary>
        ''' Unqualified form writes the element with no namespace prefix, and IsNullable true writes
        ''' Nothing as an empty element marked xsi:nil instead of leaving the element out.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property sessionToken() As String
            Get
                Return Me.sessionTokenField
            End Get
            Set
                ' The setter stores whatever it is given, Nothing included, with no check, so the
                ' caller decides which token goes into the header before the request is sent.
                Me.sessionTokenField = value
            End Set
        End Property
        
    End Class
    
    ''' <summary>
    ''' Header of every response. It may carry a new session token, which the next request must use.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2612.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.betfair.com/publicapi/types/tote/v1/")>  _
    Public Class APIResponseHeader
        
        ''' <summary>
        ''' Holds the token as the deserializer read it from the response; it stays Nothing when the
        ''' element is absent or marked nil.
        ''' </summary>
        Private sessionTokenField As String
        
        ''' <summary>
        ''' Uses the same mapping as the request header, so a nil token element and a missing one
        ''' both arrive here as Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property sessionToken() As String
            Get
                Return Me.sessionTokenField
            End Get
            Set
                ' XmlSerializer sets the token through this setter while it reads a response;
                ' nothing else in this class writes the field.
                Me.sessionTokenField = value
            End Set
        End Property
        
    End Class
    
    ''' <summary>
    ''' Base of every response; the XmlInclude list names the concrete response types.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2612.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetTotePoolInfoResp)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetTotePoolsResp)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetToteActiveMeetingsResp)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PlaceToteBetsResp)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetToteBetsResp)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetToteBetHistoryResp)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetToteBetsOnMarketResp)),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.betfair.com/publicapi/types/tote/v1/")>  _
    Public MustInherit Class APIResponse
        
        ''' <summary>
        ''' Every derived response shares this one header slot, so code that reads the token works
        ''' the same whatever the concrete response type is.
        ''' </summary>
        Private headerField As APIResponseHeader
        
        ''' <summary>
        ''' The header is nullable like the token, so code must allow for header being Nothing
        ''' before it reads header.sessionToken.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property header() As APIResponseHeader
            Get
                ' Returns the stored header object itself, so a change made through it shows in
                ' this response too.
                Return Me.headerField
            End Get
            Set
                Me.headerField = value
            End Set
        End Property
        
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2612.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.betfair.com/publicapi/types/tote/v1/")>  _
    Public Class PlaceToteBetsResp
        Inherits APIResponse
        
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2612.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.betfair.com/publicapi/types/tote/v1/")>  _
    Public Class GetToteBetsResp
        Inherits APIResponse
        
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2612.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.betfair.com/publicapi/types/tote/v1/")>  _
    Public Class GetToteBetHistoryResp
        Inherits APIResponse
        
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2612.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.betfair.com/publicapi/types/tote/v1/")>  _
    Public Class GetToteBetsOnMarketResp
        Inherits APIResponse
        
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2612.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.betfair.com/publicapi/types/tote/v1/")>  _
    Public Class ToteMeeting
        
        ''' <summary>
        ''' An Integer is a value type and is always written out; when the element is missing on
        ''' read, the field keeps its default of 0.
        ''' </summary>
        Private meetingIdField As Integer
        
        ''' <summary>
        ''' No IsNullable here, since an Integer can never be Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property meetingId() As Integer
            Get
                Return Me.meetingIdField
            End Get
            Set
                Me.meetingIdField = value
            End Set
        End Property
        
        Private meetingNameField As String
        
        ''' <summary>
        ''' A nullable string, so a meeting may arrive with a Nothing name, and code that displays
        ''' names must allow for that.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property meetingName() As String
            Get
                Return Me.meetingNameField
            End Get
            Set
                Me.meetingNameField = value
            End Set
        End Property
        
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2612.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.betfair.com/publicapi/types/tote/v1/")>  _
    Public Class ToteRace
        
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2612.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.betfair.com/publicapi/types/tote/v1/")>  _
    Public Class TotePool
        
        ''' <summary>
        ''' As with meetingId, a pool whose id element is absent reads back with poolId 0.
        ''' </summary>
        Private poolIdField As Integer
        
        ''' <summary>
        ''' No Order is set on these attributes, so XmlSerializer writes the elements in the order
        ''' the properties are declared; moving a property changes the element sequence.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property poolId() As Integer
            Get
                Return Me.poolIdField
            End Get
            Set
                Me.poolIdField = value
            End Set
        End Property
        
        Private poolNameField As String
        
        ''' <summary>
        ''' A nullable string like meetingName: a nil element and a missing one both give Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property poolName() As String
            Get
                Return Me.poolNameField
            End Get
            Set
                Me.poolNameField = value
            End Set
        End Property
        
        ''' <summary>
        ''' A plain Integer; a missing element reads as 0, which cannot be told apart from an
        ''' explicit 0.
        ''' </summary>
        Private meetingIdField As Integer
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property meetingId() As Integer
            Get
                Return Me.meetingIdField
            End Get
            Set
                Me.meetingIdField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Date is a value type, so with no element on read it keeps its default of midnight, 1
        ''' January 0001, rather than any null.
        ''' </summary>
        Private startTimeField As Date
        
        ''' <summary>
        ''' XmlSerializer reads and writes Date as xsd:dateTime text, so the time zone part of that
        ''' text decides how the value is interpreted.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property startTime() As Date
            Get
                Return Me.startTimeField
            End Get
            Set
                Me.startTimeField = value
            End Set
        End Property
        
    End Class
    
    ''' <summary>
    ''' One tote pool and its link to the exchange market (BFMarketId, 0 when unlinked).
    ''' toteSLPoolInfo holds the win/place dividend of each runner.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2612.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.betfair.com/publicapi/types/tote/v1/")>  _
    Public Class PoolInfo
        
        ''' <summary>
        ''' Because the field is a value type, a missing BFMarketId element and an explicit 0 read
        ''' the same.
        ''' </summary>
        Private BFMarketIdField As Integer
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property BFMarketId() As Integer
            Get
                Return Me.BFMarketIdField
            End Get
            Set
                Me.BFMarketIdField = value
            End Set
        End Property
        
        ''' <summary>
        ''' A plain Integer key, 0 when the element is absent on read.
        ''' </summary>
        Private poolIdField As Integer
        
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
        ''' poolType is kept as free text rather than an enum, so any value the service sends is
        ''' stored unchanged.
        ''' </summary>
        Private poolTypeField As String
        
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
        ''' PoolStatusEnum declares only OPEN, and its underlying value is 0, so a PoolInfo whose
        ''' status element is absent reads back as OPEN.
        ''' </summary>
        Private statusField As PoolStatusEnum
        
        ''' <summary>
        ''' The element text is matched to an enum member by its name, and a value is written out as
        ''' that same name.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property status() As PoolStatusEnum
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Runner array: it stays Nothing when the element is absent or nil, while an empty wrapper
        ''' element gives a zero-length array.
        ''' </summary>
        Private toteSLPoolInfoField() As ToteRunnerInfo
        
        ''' <summary>
        ''' XmlArray names the wrapper element after this property and XmlArrayItem names each child
        ''' toteRunnerInfo, so the XML holds a toteSLPoolInfo element with one toteRunnerInfo
        ''' element per runner.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true),  _
         System.Xml.Serialization.XmlArrayItemAttribute("toteRunnerInfo")>  _
        Public Property toteSLPoolInfo() As ToteRunnerInfo()
            Get
                ' Returns the field's array itself rather than a copy, so writing to one of its
                ' elements changes this PoolInfo.
                Return Me.toteSLPoolInfoField
            End Get
            Set
                ' Replaces the whole array reference; the array that was held before is left as it
                ' was.
                Me.toteSLPoolInfoField = value
            End Set
        End Property
        
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2612.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.betfair.com/publicapi/types/tote/v1/")>  _
    Public Class ToteRunnerInfo
        
        ''' <summary>
        ''' A plain Integer; a runner whose BFRunnerId element is missing reads back as 0.
        ''' </summary>
        Private BFRunnerIdField As Integer
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property BFRunnerId() As Integer
            Get
                Return Me.BFRunnerIdField
            End Get
            Set
                Me.BFRunnerIdField = value
            End Set
        End Property
        
        ''' <summary>
        ''' A Double; a missing element reads as 0.0, the same as a dividend that really is zero.
        ''' </summary>
        Private dividendField As Double
        
        ''' <summary>
        ''' XmlSerializer formats and parses Double through XmlConvert, which does not depend on
        ''' culture, so the decimal point is always a dot whatever the machine's locale.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property dividend() As Double
            Get
                ' Returns the value exactly as it was read, with no rounding or scaling applied.
                Return Me.dividendField
            End Get
            Set
                Me.dividendField = value
            End Set
        End Property
        
    End Class
    
    ''' <summary>
    ''' Only the members the program reads are declared.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2612.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.betfair.com/publicapi/types/tote/v1/")>  _
    Public Enum ToteErrorEnum
        
        '''<remarks/>
        OK
        
    End Enum
    
    ''' <summary>
    ''' Only the members the program reads are declared.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2612.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.betfair.com/publicapi/types/tote/v1/")>  _
    Public Enum PlaceToteBetEnum
        
        '''<remarks/>
        OK
        
    End Enum
    
    ''' <summary>
    ''' Only the members the program reads are declared.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2612.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.betfair.com/publicapi/types/tote/v1/")>  _
    Public Enum PoolStatusEnum
        
        '''<remarks/>
        OPEN
        
    End Enum
End Namespace
