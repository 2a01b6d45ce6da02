Imports System.IO
Imports Xunit

Public Class UpdaterTests

    ' The updater (003) fetches BA_manifest.txt and every file it lists from the vendor service
    ' (here the stand-in) into its own folder, logs each one, and refuses an entry outside that folder.
    <Fact>
    Public Sub UpdaterDownloadsManifestFilesIntoItsFolder()
        Dim root = PartsRun.NewFolder()
        Dim files = Directory.CreateDirectory(Path.Combine(root, "files")).FullName
        Dim inst = Directory.CreateDirectory(Path.Combine(root, "inst")).FullName
        File.WriteAllText(Path.Combine(files, "BA_manifest.txt"), "Notes.txt" & vbCrLf & "..\outside.txt" & vbCrLf)
        File.WriteAllText(Path.Combine(files, "Notes.txt"), "version 2 notes")
        File.WriteAllText(Path.Combine(root, "outside.txt"), "left alone")

        Using stub = PartsRun.StartVendor(files, "2.0.0.0")
            PartsRun.Install(inst, "BA_Betdaq_Updater", stub.Url)
            PartsRun.Run(inst, "BA_Betdaq_Updater.exe", Nothing)
        End Using

        Assert.Equal("version 2 notes", File.ReadAllText(Path.Combine(inst, "Notes.txt")))
        Assert.Equal("left alone", File.ReadAllText(Path.Combine(root, "outside.txt")))
        Dim log = File.ReadAllText(Path.Combine(inst, "update_log.txt"))
        Assert.Contains("update complete Notes.txt (15 bytes written)", log)
        Assert.Contains("skipped ..\outside.txt (outside program folder)", log)
        Directory.Delete(root, True)
    End Sub

End Class

''' <summary>Runs the updater and the launcher the way their start commands do: under Mono with
''' MONO_IOMAP=all, each exe beside a .config that points its URL setting at the vendor stand-in.</summary>
Friend Module PartsRun

    Friend Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "parts_" & Guid.NewGuid().ToString("N"))).FullName
    End Function

    Friend Function StartVendor(ByVal filesFolder As String, ByVal version As String) As VendorRun
        Dim port = ProgramFixture.freePort()
        Dim server As New VendorStub.VendorServer(New VendorStub.VendorOptions With {.Port = port, .FilesFolder = filesFolder, .Version = version})
        server.Start()
        Return New VendorRun(server)
    End Function

    ''' <summary>Copies the exe from the test folder and writes its .config with the service URL.</summary>
    Friend Sub Install(ByVal folder As String, ByVal app As String, ByVal url As String)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, app & ".exe"), Path.Combine(folder, app & ".exe"), True)
        Dim sectionType = "System.Configuration.ClientSettingsSection, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089"
        Dim groupType = "System.Configuration.ApplicationSettingsGroup, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089"
        Dim config = <configuration>
                         <configSections>
                             <sectionGroup name="applicationSettings" type=<%= groupType %>>
                                 <section name=<%= app & ".My.MySettings" %> type=<%= sectionType %> requirePermission="false"/>
                             </sectionGroup>
                         </configSections>
                         <applicationSettings>
                             <%= New XElement(app & ".My.MySettings",
                                 <setting name=<%= app & "_raldador_Service1" %> serializeAs="String">
                                     <value><%= url %></value>
                                 </setting>) %>
                         </applicationSettings>
                     </configuration>
        config.Save(Path.Combine(folder, app & ".exe.config"))
    End Sub

    ''' <summary>Runs an exe of the folder under Mono, in that folder or workDir, and waits for it to end.</summary>
    Friend Sub Run(ByVal folder As String, ByVal exe As String, ByVal configHome As String, Optional ByVal workDir As String = Nothing)
        Dim psi As New ProcessStartInfo(Process.GetCurrentProcess().MainModule.FileName, """" & Path.Combine(folder, exe) & """")
        psi.UseShellExecute = False
        psi.WorkingDirectory = If(workDir, folder)
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        If configHome IsNot Nothing Then psi.EnvironmentVariables("XDG_CONFIG_HOME") = configHome
        Using p = Process.Start(psi)
            If Not p.WaitForExit(90000) Then
                p.Kill()
                Throw New TimeoutException(exe & " did not end")
            End If
            Assert.Equal(0, p.ExitCode)
        End Using
    End Sub

    Friend Class VendorRun
        Implements IDisposable
        Private ReadOnly server As VendorStub.VendorServer
        Friend Sub New(ByVal server As VendorStub.VendorServer)
            Me.server = server
        End Sub
        Friend ReadOnly Property Url As String
            Get
                Return server.Url
            End Get
        End Property
        Public Sub Dispose() Implements IDisposable.Dispose
            server.Stop()
        End Sub
    End Class

End Module
