Imports Microsoft.Win32
Imports Xunit

Public Class RegisterComTests

    ' RegisterCom /u sweeps HKEY_CLASSES_ROOT (here: Mono's own registry) for keys whose values name the COM library.
    <Fact>
    Public Sub UninstallSweepDeletesOnlyTheLibrarysKeys()
        Dim progId = "BettingAssistantBetdaqCom.Application.ComClass"
        ' The braced, upper-case GUID gives each run its own CLSID key, which names the library
        ' only through its values, never through its key name.
        Dim clsid = "CLSID\{" & Guid.NewGuid().ToString().ToUpper() & "}"
        Dim other = "TestsUnrelated." & Guid.NewGuid().ToString("N")
        Using k = Registry.ClassesRoot.CreateSubKey(progId)
            k.SetValue("", progId)
        End Using
        ' Creating the InprocServer32 subkey also creates its CLSID parent, which is reopened
        ' below to set its default value.
        Using k = Registry.ClassesRoot.CreateSubKey(clsid & "\InprocServer32")
            k.SetValue("Class", progId)
        End Using
        Using k = Registry.ClassesRoot.CreateSubKey(clsid)
            k.SetValue("", progId)
        End Using
        ' A control key whose value does not name the library, so it must survive the sweep.
        Using k = Registry.ClassesRoot.CreateSubKey(other)
            k.SetValue("", "Something else")
        End Using

        Dim exe = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "RegisterCom.exe")
        ' The test host's own executable runs RegisterCom.exe; the dll path and /u travel as a
        ' single quoted argument.
        Dim psi As New ProcessStartInfo(Process.GetCurrentProcess().MainModule.FileName, """" & exe & """ ""BettingAssistantBetdaqCom.Application.dll /u"" /silent")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        Using p = Process.Start(psi)
            ' Stdout is read to the end before waiting, so the child cannot block on a full pipe.
            Dim output = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            ' Regasm is absent here, yet the key checks below still expect the sweep to have run.
            Assert.Contains("Regasm.exe Not found", output)
        End Using

        Assert.Null(Registry.ClassesRoot.OpenSubKey(progId))
        Assert.Null(Registry.ClassesRoot.OpenSubKey(clsid))
        Assert.NotNull(Registry.ClassesRoot.OpenSubKey(other))
        ' The test deletes the control key itself.
        Registry.ClassesRoot.DeleteSubKeyTree(other)
    End Sub

End Class
