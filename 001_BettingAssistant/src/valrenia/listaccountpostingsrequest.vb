' Bounds an account-postings query by an optional start time and an optional end time. Each is
' gated by its own Specified flag, so either end of the range can be left open in the XML.
Option Explicit On
Option Strict On

Imports System
Imports System.Diagnostics
Imports System.Web.Services
Imports System.ComponentModel
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace valrenia
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/")>  _
    Public Class ListAccountPostingsRequest
        
        Private startTimeField As Date
        
        Private startTimeFieldSpecified As Boolean
        
        Private endTimeField As Date
        
        Private endTimeFieldSpecified As Boolean
        
        ''' <summary>
        ''' Written as an xs:dateTime attribute only when StartTimeSpecified is True; the Date's
        ''' Kind decides whether the text carries a Z, a local offset or neither.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property StartTime() As Date
            Get
                Return Me.startTimeField
            End Get
            Set
                Me.startTimeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Defaults to False; if it is set True without assigning StartTime, the default Date of 1
        ''' January 0001 is sent.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property StartTimeSpecified() As Boolean
            Get
                Return Me.startTimeFieldSpecified
            End Get
            Set
                Me.startTimeFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property EndTime() As Date
            Get
                Return Me.endTimeField
            End Get
            Set
                Me.endTimeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Independent of StartTimeSpecified: with both flags False the element carries no time
        ''' attributes at all.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property EndTimeSpecified() As Boolean
            Get
                Return Me.endTimeFieldSpecified
            End Get
            Set
                Me.endTimeFieldSpecified = value
            End Set
        End Property
    End Class
    
End Namespace
