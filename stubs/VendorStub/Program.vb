' VendorStub: a stand-in for the vendor's SOAP 1.1 web service "Service1", which cannot be reached
' here. Not part of the product. The main program (001 raldador/Reference.vb), the updater and the
' launcher (003 raldador/Reference.vb) reach it through their URL settings.
'
' Start:  mono VendorStub.exe [port] [--port N] [--catalogue FILE] [--messages FILE]
'                             [--version TEXT] [--files FOLDER] [--racetimes FILE]
'   port         TCP port on 127.0.0.1 (default 18081); any path is served.
'   --catalogue  the exchange stand-in's catalogue data file (race-card rows for getBetdaqMetaData).
'   --messages   vendor messages, one a line: id|body|subject (the last line is the current one;
'                \n in a body is a line break; lines starting with # are skipped).
'   --version    the text getVersion answers (default 1.0.0.0).
'   --files      the folder GetFile_BA_Betdaq serves (the updater's BA_manifest.txt and its files).
'   --racetimes  race times, one a line: course and race name|seconds (# lines skipped).
' Licence, registration, streaming, subscription and expiry operations always refuse (VendorService.vb).

Module Program

    Sub Main(ByVal args() As String)
        Dim options As New VendorOptions
        Dim i As Integer = 0
        While i < args.Length
            Dim a As String = args(i)
            Dim value As String = If(i + 1 < args.Length, args(i + 1), "")
            Select Case a.ToLowerInvariant()
                Case "--port" : options.Port = CInt(value) : i += 1
                Case "--catalogue" : options.CatalogueFile = value : i += 1
                Case "--messages" : options.MessagesFile = value : i += 1
                Case "--version" : options.Version = value : i += 1
                Case "--files" : options.FilesFolder = value : i += 1
                Case "--racetimes" : options.RaceTimesFile = value : i += 1
                Case Else
                    If IsNumeric(a) Then
                        options.Port = CInt(a)
                    Else
                        Console.Error.WriteLine("VendorStub: unknown argument " & a)
                        Environment.Exit(2)
                    End If
            End Select
            i += 1
        End While

        Dim server As New VendorServer(options)
        server.Start()
        Console.WriteLine("VendorStub (vendor service stand-in) listening on " & server.Url)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

End Module
