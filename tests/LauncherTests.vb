Imports System.IO
Imports System.Reflection
Imports System.Reflection.Emit
Imports Xunit

''' <summary>
''' Runs the launcher end to end in a fresh folder tree. Each test writes an installed version into
''' a config folder and serves a higher version plus a one-file manifest from a local vendor
''' service. It then installs the updater and launcher against that service's URL and runs the
''' launcher. writeMainPlaceholder must run first, because it puts into the install folder the main
''' exe the launcher starts. The tests then poll up to 20 seconds for the marker that exe writes,
''' and check what the updater did and where the main exe ran from.
''' </summary>
Public Class LauncherTests

    ' The launcher (004) finds a stored version older than the vendor service's, runs the updater,
    ' waits for it, and then starts the main program's exe.
    <Fact>
    Public Sub LauncherRunsUpdaterThenStartsMainProgram()
        Dim root = PartsRun.NewFolder()
        Dim files = Directory.CreateDirectory(Path.Combine(root, "files")).FullName
        Dim inst = Directory.CreateDirectory(Path.Combine(root, "inst")).FullName
        Dim configHome = Path.Combine(root, "config")
        Directory.CreateDirectory(Path.Combine(configHome, "Raldador Software"))
        File.WriteAllText(Path.Combine(configHome, "Raldador Software", "BA_Betdaq_version.txt"), "1.0.0.0" & vbCrLf)
        ' The manifest names only Notes.txt, the file the update log is expected to report.
        File.WriteAllText(Path.Combine(files, "BA_manifest.txt"), "Notes.txt" & vbCrLf)
        File.WriteAllText(Path.Combine(files, "Notes.txt"), "version 2 notes")
        writeMainPlaceholder(inst)

        Using stub = PartsRun.StartVendor(files, "2.0.0.0")
            PartsRun.Install(inst, "BA_Betdaq_Updater", stub.Url)
            PartsRun.Install(inst, "BA_Betdaq_Launcher", stub.Url)
            PartsRun.Run(inst, "BA_Betdaq_Launcher.exe", configHome)
        End Using

        Dim started = Path.Combine(inst, "main_started.txt")
        Dim waited = Stopwatch.StartNew()
        ' Polls every 200 ms for at most 20 seconds, then falls through to the asserts, which give
        ' the failure message.
        While Not File.Exists(started) AndAlso waited.ElapsedMilliseconds < 20000
            Threading.Thread.Sleep(200)
        End While
        Dim log = Path.Combine(inst, "update_log.txt")
        Assert.Contains("update complete Notes.txt", File.ReadAllText(log))
        Assert.True(File.Exists(started), "the main program's exe was not started")
        ' The marker is written no earlier than the log's last write, so the main exe started
        ' after the updater finished.
        Assert.True(File.GetLastWriteTimeUtc(started) >= File.GetLastWriteTimeUtc(log))
        Directory.Delete(root, True)
    End Sub

    ' Started from another folder (as from a shortcut), the launcher reads version 1.10 as newer
    ' than 1.9, runs the updater and starts the main program from its own folder.
    <Fact>
    Public Sub LauncherComparesVersionsByNumberAndStartsFromAnotherFolder()
        Dim root = PartsRun.NewFolder()
        Dim files = Directory.CreateDirectory(Path.Combine(root, "files")).FullName
        Dim inst = Directory.CreateDirectory(Path.Combine(root, "inst")).FullName
        Dim configHome = Path.Combine(root, "config")
        Directory.CreateDirectory(Path.Combine(configHome, "Raldador Software"))
        File.WriteAllText(Path.Combine(configHome, "Raldador Software", "BA_Betdaq_version.txt"), "1.9.0.0" & vbCrLf)
        File.WriteAllText(Path.Combine(files, "BA_manifest.txt"), "Notes.txt" & vbCrLf)
        File.WriteAllText(Path.Combine(files, "Notes.txt"), "version 1.10 notes")
        writeMainPlaceholder(inst)

        Using stub = PartsRun.StartVendor(files, "1.10.0.0")
            PartsRun.Install(inst, "BA_Betdaq_Updater", stub.Url)
            PartsRun.Install(inst, "BA_Betdaq_Launcher", stub.Url)
            ' Passes root as the working folder, so the placeholder writes its marker into root
            ' while running from inst.
            PartsRun.Run(inst, "BA_Betdaq_Launcher.exe", configHome, root)
        End Using

        Dim waited = Stopwatch.StartNew()
        While Not File.Exists(Path.Combine(root, "main_started.txt")) AndAlso waited.ElapsedMilliseconds < 20000
            Threading.Thread.Sleep(200)
        End While
        Assert.Equal("version 1.10 notes", File.ReadAllText(Path.Combine(inst, "Notes.txt")))
        Assert.True(File.Exists(Path.Combine(root, "main_started.txt")), "the main program's exe was not started")
        ' The marker holds the base directory, which ends in a separator. Trimming "/" makes it
        ' compare equal to inst.
        Assert.Equal(inst, File.ReadAllText(Path.Combine(root, "main_started.txt")).TrimEnd("/"c))
        Directory.Delete(root, True)
    End Sub

    ' The main program's exe is not built here: a placeholder of that name that only writes
    ' main_started.txt, holding the folder it runs from, into its working folder.
    Private Shared Sub writeMainPlaceholder(ByVal folder As String)
        Dim exe = "Betting Assistant Betdaq.exe"
        ' With Save access and folder as the directory, ab.Save writes the exe into the install
        ' folder.
        Dim ab = AppDomain.CurrentDomain.DefineDynamicAssembly(New AssemblyName("MainPlaceholder" & Guid.NewGuid().ToString("N")), AssemblyBuilderAccess.Save, folder)
        Dim mb = ab.DefineDynamicModule("MainPlaceholder", exe)
        Dim tb = mb.DefineType("Placeholder", TypeAttributes.Public Or TypeAttributes.Class)
        Dim main = tb.DefineMethod("Main", MethodAttributes.Public Or MethodAttributes.Static, GetType(Void), Type.EmptyTypes)
        Dim il = main.GetILGenerator()
        ' The IL pushes the relative file name and then the base directory as its contents for
        ' File.WriteAllText(path, contents). The relative name makes the file land in the working
        ' folder.
        il.Emit(OpCodes.Ldstr, "main_started.txt")
        il.Emit(OpCodes.Call, GetType(AppDomain).GetProperty("CurrentDomain").GetGetMethod())
        il.Emit(OpCodes.Callvirt, GetType(AppDomain).GetProperty("BaseDirectory").GetGetMethod())
        il.Emit(OpCodes.Call, GetType(File).GetMethod("WriteAllText", {GetType(String), GetType(String)}))
        il.Emit(OpCodes.Ret)
        tb.CreateType()
        ' As a console entry point, the saved module is a runnable exe rather than a library.
        ab.SetEntryPoint(main, PEFileKinds.ConsoleApplication)
        ab.Save(exe)
    End Sub

End Class
