' Acts as a custom SettingsProvider that keeps application settings in an XML file under the
' user's application-data folder. The framework calls GetPropertyValues to read and
' SetPropertyValues to save. Both go through one in-memory XmlDocument that is loaded on first use
' and reloaded whenever My.Settings.SettingsKey changes, so each key maps to its own file. Each
' setting is an element named after the property, placed under a settings root, with a serializeAs
' attribute that decides whether its value is plain text or inner XML. createProfile writes an
' empty file for a new key in that same folder.
Imports System.Configuration

Public Class PortableSettingsProvider
    Inherits SettingsProvider
    Private Const SETTINGSROOT As String = "settings"

    ''' <summary>
    ''' Holds the key whose file is currently loaded. It is shared by all instances, and SettingsXML
    ''' compares it with My.Settings.SettingsKey to decide when to reload.
    ''' </summary>
    Public Shared settingsKey As String = ""

    Public Overrides Sub Initialize(ByVal name As String, ByVal col As Specialized.NameValueCollection)
        ' Registers under ApplicationName rather than the name passed in.
        MyBase.Initialize(Me.ApplicationName, col)
    End Sub

    Public Overrides Property ApplicationName As String
        Get
            ' When ProductName is blank, the executable's file name without its extension is used.
            ' For example, "App.exe" has a Name length of 7 and an Extension length of 4, so
            ' Substring(0, 3) gives "App". The setter ignores assigned values.
            If Application.ProductName.Trim.Length > 0 Then
                Return Application.ProductName
            Else
                Dim fi As New IO.FileInfo(Application.ExecutablePath)
                Return fi.Name.Substring(0, fi.Name.Length - fi.Extension.Length)
            End If
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Overridable Function GetAppSettingsPath() As String

        Dim ap As String
        ' compileExchange picks the folder. A value outside 1 to 3 gives an empty path, so files resolve
        ' relative to the drive root.
        Select Case compileExchange
            Case 1
                ap = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Raldador Software\Betting Assistant"
            Case 2
                ap = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Raldador Software\Betting Assistant for Betdaq"
            Case 3
                ap = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Raldador Software\Betting Assistant for Valrenia"
            Case Else
                ap = ""
        End Select
        Return ap

    End Function

    Public Overridable Function GetAppSettingsFilename() As String

        ' An empty key gives "user.config", and a key of "alt" gives "user_alt.config". That is
        ' the same name createProfile("alt") writes, so a created profile is picked up once
        ' SettingsKey is set to it.
        If My.Settings.SettingsKey = "" Then
            Return "user.config"
        Else
            Return "user_" & My.Settings.SettingsKey & ".config"
        End If

    End Function


    ''' <summary>
    ''' Every value is written into the in-memory document first, and then the whole document is
    ''' saved once. SetValue catches its own errors, so one bad property does not stop the rest.
    ''' </summary>
    Public Overrides Sub SetPropertyValues(ByVal context As SettingsContext, ByVal propvals As SettingsPropertyValueCollection)

        Try
            For Each propVal As SettingsPropertyValue In propvals
                SetValue(propVal)
            Next
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try
        ' Save errors are logged. The in-memory document keeps the new values either way.
        Try
            SettingsXML.Save(GetAppSettingsPath() & "\" & GetAppSettingsFilename())
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Reads each requested property from the document as a serialized string. The settings
    ''' framework turns that string into the typed value according to the property's SerializeAs.
    ''' </summary>
    Public Overrides Function GetPropertyValues(ByVal context As SettingsContext, ByVal props As SettingsPropertyCollection) As SettingsPropertyValueCollection

        ' <property name="propertyName" serializeAs="Xml">
        '     <value>(Xml)</value>
        ' </property>

        Dim values As New SettingsPropertyValueCollection
        For Each setting As SettingsProperty In props
            Dim value As New SettingsPropertyValue(setting)

            ' The value has just been read from storage, so it starts out not dirty.
            value.IsDirty = False
            value.SerializedValue = GetValue(setting)
            values.Add(value)
        Next
        Return values

    End Function

    Private m_SettingsXML As Xml.XmlDocument = Nothing
    ''' <summary>
    ''' Callers must always go through this property rather than m_SettingsXML, because it performs
    ''' the load and the reload when the key changes.
    ''' </summary>
    Private ReadOnly Property SettingsXML() As Xml.XmlDocument
        Get
            ' Load the config file from disk when none is loaded yet or the settings key has changed
            If m_SettingsXML Is Nothing Or My.Settings.SettingsKey <> settingsKey Then
                m_SettingsXML = New Xml.XmlDocument()
                settingsKey = My.Settings.SettingsKey
                ' A missing or unreadable file leaves an empty document that holds only a
                ' declaration and a settings root. SetValue can then always find the root and
                ' append new elements to it.
                Try
                    m_SettingsXML.Load(IO.Path.Combine(GetAppSettingsPath(), GetAppSettingsFilename()))
                Catch ex As Exception
                    Dim dec As Xml.XmlDeclaration = m_SettingsXML.CreateXmlDeclaration("1.0", "utf-8", String.Empty)
                    m_SettingsXML.AppendChild(dec)
                    Dim node As Xml.XmlNode = m_SettingsXML.CreateNode(Xml.XmlNodeType.Element, SETTINGSROOT, "")
                    m_SettingsXML.AppendChild(node)
                End Try
            End If
            Return m_SettingsXML
        End Get
    End Property

    ''' <summary>
    ''' Writes a fresh file holding only the settings root, and overwrites any file of the same
    ''' name. When compileExchange is outside 1 to 3, nothing is written. Errors, such as a missing
    ''' folder, are swallowed without logging.
    ''' </summary>
    Public Shared Sub createProfile(ByVal profileName As String)

        Try
            Dim i_SettingsXML As New Xml.XmlDocument()
            Dim dec As Xml.XmlDeclaration = i_SettingsXML.CreateXmlDeclaration("1.0", "utf-8", String.Empty)
            i_SettingsXML.AppendChild(dec)
            Dim node As Xml.XmlNode = i_SettingsXML.CreateNode(Xml.XmlNodeType.Element, SETTINGSROOT, "")
            i_SettingsXML.AppendChild(node)

            Select Case compileExchange
                Case 1
                    i_SettingsXML.Save(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Raldador Software\Betting Assistant\user_" & profileName & ".config")
                Case 2
                    i_SettingsXML.Save(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Raldador Software\Betting Assistant for Betdaq\user_" & profileName & ".config")
                Case 3
                    i_SettingsXML.Save(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Raldador Software\Betting Assistant for Valrenia\user_" & profileName & ".config")
            End Select

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' A setting that is not in the file makes element Nothing, and reading its Attributes then
    ''' throws. The Catch turns that into the property's default value, or "" when it has none.
    ''' </summary>
    Private Function GetValue(ByVal setting As SettingsProperty) As String
        GetValue = ""
        Try

            If IsRoaming(setting) Then
                Dim element As Xml.XmlNode = SettingsXML.SelectSingleNode(SETTINGSROOT & "/" & setting.Name)
                Dim st As String = element.Attributes("serializeAs").Value

                Select Case st
                    Case "String"
                        GetValue = element.InnerText

                    Case "Xml"
                        ' Strips the value wrapper, so inner XML "<value><a>1</a></value>" becomes
                        ' "<a>1</a>". A serializeAs other than String or Xml returns "".
                        GetValue = Replace(Replace(element.InnerXml, "<value>", ""), "</value>", "")
                End Select

            Else

                Dim element As Xml.XmlNode = SettingsXML.SelectSingleNode(SETTINGSROOT & "/" & My.Settings.SettingsKey & "/" & setting.Name)
                GetValue = element.InnerText

            End If

        Catch ex As Exception
            If Not setting.DefaultValue Is Nothing Then
                GetValue = setting.DefaultValue.ToString
            Else
                GetValue = ""
            End If
        End Try

    End Function

    Private Sub SetValue(ByVal propVal As SettingsPropertyValue)

        Try
            Dim element As Xml.XmlElement
            ' SelectSingleNode returns Nothing when no node matches, and an exception from an
            ' unusable property name is also mapped to Nothing. Either way, a new element is
            ' created below.
            Try

                If IsRoaming(propVal.Property) Then
                    element = SettingsXML.SelectSingleNode(SETTINGSROOT & "/" & propVal.Name)
                Else
                    element = SettingsXML.SelectSingleNode(SETTINGSROOT & "/" & My.Settings.SettingsKey & "/" & propVal.Name)
                End If

            Catch ex As Exception
                element = Nothing
            End Try

            If Not element Is Nothing Then
                ' For an existing element, the stored serializeAs attribute decides the format,
                ' not the property's current SerializeAs.
                Dim st As String = element.Attributes("serializeAs").Value

                Select Case st
                    Case "String"
                        If Not IsNothing(propVal.SerializedValue) Then
                            element.InnerText = propVal.SerializedValue.ToString()
                        Else
                            element.InnerText = ""
                        End If

                    Case "Xml"

                        Dim valueString As String = ""
                        If Not IsNothing(propVal.SerializedValue) Then
                            valueString = propVal.SerializedValue.ToString
                        End If
                        ' Only values that begin with an XML declaration are written, with the
                        ' declaration cut off. For "<?xml version="1.0"?><a/>", InStr finds "?>"
                        ' at 20, and Mid from 22 gives "<a/>". Other values leave the element
                        ' unchanged.
                        If Mid(valueString, 1, 5) = "<?xml" Then
                            Dim apos As Integer = InStr(valueString, "?>")
                            If apos <> 0 Then
                                element.InnerXml = Mid(valueString, apos + 2)
                            Else
                                element.InnerXml = valueString
                            End If
                        End If

                End Select


            Else

                If IsRoaming(propVal.Property) Then

                    element = SettingsXML.CreateElement(propVal.Name)
                    element.Attributes.Append(SettingsXML.CreateAttribute("serializeAs"))
                    ' The attribute takes the enum name of SerializeAs. Only "String" and "Xml"
                    ' get content below, so other modes produce an empty element.
                    element.Attributes("serializeAs").Value = propVal.Property.SerializeAs.ToString

                    If Not IsNothing(propVal.SerializedValue) Then

                        Dim st As String = element.Attributes("serializeAs").Value
                        Select Case st
                            Case "String"
                                element.InnerText = propVal.SerializedValue.ToString()

                            Case "Xml"
                                Dim valueString As String = propVal.SerializedValue.ToString
                                If Mid(valueString, 1, 5) = "<?xml" Then
                                    Dim apos As Integer = InStr(valueString, "?>")
                                    If apos <> 0 Then
                                        element.InnerXml = Mid(valueString, apos + 2)
                                    Else
                                        element.InnerXml = valueString
                                    End If
                                End If
                        End Select

                    Else
                        element.InnerText = ""
                    End If

                    ' New roaming elements go directly under the settings root, matching the path
                    ' that GetValue reads.
                    SettingsXML.SelectSingleNode(SETTINGSROOT).AppendChild(element)

                Else
                    Dim userElement As Xml.XmlElement
                    ' Finds the child named after the settings key, or creates it under the root
                    ' when it is absent or the lookup fails. This groups non-roaming values by
                    ' key.
                    Try
                        userElement = SettingsXML.SelectSingleNode(SETTINGSROOT & "/" & My.Settings.SettingsKey)
                    Catch ex As Exception
                        userElement = SettingsXML.CreateElement(My.Settings.SettingsKey)
                        SettingsXML.SelectSingleNode(SETTINGSROOT).AppendChild(userElement)
                    End Try
                    If Not userElement Is Nothing Then
                    Else
                        userElement = SettingsXML.CreateElement(My.Settings.SettingsKey)
                        SettingsXML.SelectSingleNode(SETTINGSROOT).AppendChild(userElement)
                    End If

                    element = SettingsXML.CreateElement(propVal.Name)
                    If Not IsNothing(propVal.SerializedValue) Then
                        element.InnerText = propVal.SerializedValue.ToString()
                    Else
                        element.InnerText = ""
                    End If

                    userElement.AppendChild(element)

                End If
            End If
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Every property counts as roaming, so values always live directly under the root, and the
    ''' per-key branches in GetValue and SetValue are not taken.
    ''' </summary>
    Private Function IsRoaming(ByVal prop As SettingsProperty) As Boolean
        Return True
    End Function

End Class
