' VendorStub: the operations of the vendor-service stand-in (see Program.vb). Not part of the
' product. Only the operations the programs call are served; any other gets a soap:Fault.
'
'   getBetdaqMetaData(marketId)  race-card rows from the exchange stand-in's catalogue (RaceCards.vb)
'   getRaldadorMessage()         id, body, subject of the last line of the messages file
'   getVersion(app)              the version given on the command line
'   GetFile_BA_Betdaq(filename)  the bytes of a file in the files folder (nothing outside it)
'   getRaceTimes()               "course and race name|seconds" entries joined by "~"
'
' Licence, registration, streaming, subscription and expiry operations always refuse:
'   BA_Betdaq_checkRegistration, BA_Betdaq_checkStreaming, checkRegistration,
'   checkBetfairRegistration2, getBetfairExpiry                        -> "NOT_FOUND"
'   register_BA_Betdaq_User, registerUser, registerBetfairUser,
'   setBetfairExpiry, setBetfairExpiries                                -> "ERROR: refused"
'   getSubToken, getBfSubToken, getBfChartsToken                        -> "EXPIRED"
'   isExpired                                                           -> "True"
'   checkBetfairRegistration, usePromoCode                              -> False
'   checkBetfairReg                      -> registered, requestChargesAccepted, soccerScoresAllowed
'                                           False; both expiry dates 0001-01-01

Public Class VendorService

    Private ReadOnly options As VendorOptions
    Private ReadOnly cards As RaceCards

    Public Sub New(ByVal options As VendorOptions)
        Me.options = options
        cards = New RaceCards(options.CatalogueFile)
    End Sub

    ''' <summary>The reply parts of one operation, in order (name, value).</summary>
    Public Function Invoke(ByVal op As String, ByVal args As Dictionary(Of String, String)) As List(Of KeyValuePair(Of String, Object))
        Dim parts As New List(Of KeyValuePair(Of String, Object))
        Dim result As Object
        Select Case op
            Case "getBetdaqMetaData"
                result = cards.Rows(arg(args, "marketId"))
            Case "getRaldadorMessage"
                result = currentMessage()
            Case "getVersion"
                result = options.Version
            Case "GetFile_BA_Betdaq"
                result = readFile(arg(args, "filename"))
            Case "getRaceTimes"
                result = raceTimes()

            Case "BA_Betdaq_checkRegistration", "BA_Betdaq_checkStreaming", "checkRegistration", "checkBetfairRegistration2", "getBetfairExpiry"
                result = "NOT_FOUND"
            Case "register_BA_Betdaq_User", "registerUser", "registerBetfairUser", "setBetfairExpiry", "setBetfairExpiries"
                result = "ERROR: refused"
            Case "getSubToken", "getBfSubToken", "getBfChartsToken"
                result = "EXPIRED"
            Case "isExpired"
                result = "True"
            Case "checkBetfairRegistration", "usePromoCode"
                result = False
            Case "checkBetfairReg"
                parts.Add(New KeyValuePair(Of String, Object)("registered", False))
                parts.Add(New KeyValuePair(Of String, Object)("expiryDate", Date.MinValue))
                parts.Add(New KeyValuePair(Of String, Object)("historicalSubExpiryDate", Date.MinValue))
                parts.Add(New KeyValuePair(Of String, Object)("requestChargesAccepted", False))
                parts.Add(New KeyValuePair(Of String, Object)("soccerScoresAllowed", False))
                Return parts
            Case Else
                Throw New SoapFaultException("The stand-in does not serve " & op)
        End Select
        parts.Add(New KeyValuePair(Of String, Object)(op & "Result", result))
        Return parts
    End Function

    Private Shared Function arg(ByVal args As Dictionary(Of String, String), ByVal name As String) As String
        Dim v As String = Nothing
        If args.TryGetValue(name, v) Then Return v
        Return ""
    End Function

    Private Function currentMessage() As String()
        If options.MessagesFile = "" OrElse Not File.Exists(options.MessagesFile) Then Return New String() {}
        Dim lines = File.ReadAllLines(options.MessagesFile).Where(Function(l) l.Trim() <> "" AndAlso Not l.StartsWith("#")).ToArray()
        If lines.Length = 0 Then Return New String() {}
        Dim f As String() = lines(lines.Length - 1).Split("|"c)
        If f.Length < 3 Then Return New String() {}
        Return New String() {f(0), f(1), String.Join("|", f, 2, f.Length - 2)}
    End Function

    Private Function readFile(ByVal filename As String) As Byte()
        If options.FilesFolder = "" Then Throw New SoapFaultException("No files folder given")
        Dim root As String = Path.GetFullPath(options.FilesFolder).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim full As String = Path.GetFullPath(Path.Combine(root, filename.Replace("\"c, Path.DirectorySeparatorChar)))
        If Not full.StartsWith(root, StringComparison.Ordinal) Then Throw New SoapFaultException("Not in the files folder: " & filename)
        If Not File.Exists(full) Then Throw New SoapFaultException("No such file: " & filename)
        Return File.ReadAllBytes(full)
    End Function

    Private Function raceTimes() As String
        If options.RaceTimesFile = "" OrElse Not File.Exists(options.RaceTimesFile) Then Return ""
        Return String.Join("~", File.ReadAllLines(options.RaceTimesFile).Where(Function(l) l.Trim() <> "" AndAlso Not l.StartsWith("#")))
    End Function

End Class
