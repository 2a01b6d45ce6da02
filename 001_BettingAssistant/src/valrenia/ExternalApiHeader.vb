' Models the SOAP header that carries caller identity and protocol settings alongside requests to
' the exchange service. As a SoapHeader subclass it is serialized into the envelope's Header
' element rather than the body. Each property is written as an XML attribute of that one element.
' The class only holds data: it neither checks nor fills any value, so whatever the caller assigns
' is what XmlSerializer sends.
Option Explicit On
Option Strict On

Imports System
Imports System.Diagnostics
Imports System.Web.Services
Imports System.ComponentModel
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace valrenia
    
    ''' <summary>
    ''' XmlRoot with IsNullable False means a Nothing header produces no xsi:nil element. The type
    ''' and its root element are both qualified by the service's ExternalAPI namespace when written.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/"),  _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.GlobalBettingExchange.com/ExternalAPI/", IsNullable:=false)>  _
    Public Class ExternalApiHeader
        Inherits System.Web.Services.Protocols.SoapHeader
        
        Private versionField As Decimal
        
        Private languageCodeField As String
        
        Private usernameField As String
        
        Private passwordField As String
        
        Private applicationIdentifierField As String
        
        ''' <summary>
        ''' Decimal has no Specified partner here, so the version attribute is always written; a
        ''' header whose version was never set sends version="0".
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property version() As Decimal
            Get
                Return Me.versionField
            End Get
            Set
                Me.versionField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property languageCode() As String
            Get
                Return Me.languageCodeField
            End Get
            Set
                Me.languageCodeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' String attributes are left out of the XML when Nothing, so an unset username simply does
        ''' not appear in the header element.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property username() As String
            Get
                Return Me.usernameField
            End Get
            Set
                Me.usernameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property applicationIdentifier() As String
            Get
                Return Me.applicationIdentifierField
            End Get
            Set
                Me.applicationIdentifierField = value
            End Set
        End Property
    End Class
    
End Namespace
