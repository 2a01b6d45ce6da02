' Reads a locally stored version string, asks a web service for the current version, and either
' runs an elevated updater and waits for it or skips straight to launching the main executable.
' Both paths end in startApp, which runs on a background thread, starts the executable and exits
' this launcher. A missing file or a failed service call falls through to a plain launch.
Imports System.Threading

Public Class Form1


    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            Label1.Text = ""
            ' Repaints the cleared label now, because the file read and service call below block
            ' the UI thread.
            Me.Refresh()
            ' look for locally stored file
            If IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\Raldador Software\BA_Betdaq_version.txt") Then
                FileOpen(1, Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\Raldador Software\BA_Betdaq_version.txt", OpenMode.Input, OpenAccess.Read)
                ' Only the first line of the file is read as the version.
                Dim txtVersion As String = LineInput(1)
                FileClose(1)
                Dim gw As New raldador.Service1
                ' Versions are compared by their numeric parts, so "1.10" sorts after "1.9"; an
                ' update runs only when the service's version is newer than the local one.
                If isNewerVersion(gw.getVersion("Betting Assistant Betdaq"), txtVersion) Then
                    ' UPDATE !
                    Dim psi As New System.Diagnostics.ProcessStartInfo
                    psi.FileName = Application.StartupPath + "\BA_Betdaq_Updater.exe"
                    ' If elevation is refused, Process.Start throws and the app is launched without updating.
                    psi.Verb = "runas"
                    Dim t As New Thread(New ParameterizedThreadStart(AddressOf doUpdateThread)) With {.IsBackground = True}
                    t.Start(psi)
                    ' Returning here skips the direct launch; the update thread relaunches when it
                    ' finishes.
                    Exit Sub
                End If
            End If
        Catch ex As Exception

        End Try
        Dim t2 As New Thread(AddressOf startApp) With {.IsBackground = True}
        t2.Start()
    End Sub

    Private Delegate Sub updateStatusLabelDeleg(ByVal t As String)

    Private Sub updateStatusLabel(ByVal t As String)
        Label1.Text = t
    End Sub

    Private Sub setStatusLabel(ByVal t As String)
        Try
            Dim d As New updateStatusLabelDeleg(AddressOf updateStatusLabel)
            Dim a(0) As Object
            a(0) = t
            ' Invoke runs the label update on the UI thread and waits; an exception, such as the
            ' form being gone, is ignored.
            Me.Invoke(d, a)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub doUpdateThread(ByVal psi As System.Diagnostics.ProcessStartInfo)
        Try
            setStatusLabel("Updating Betting Assistant For Betdaq")
            Dim p As System.Diagnostics.Process = System.Diagnostics.Process.Start(psi)
            ' Waiting lets the updater finish before the relaunch.
            p.WaitForExit()
        Catch ex As Exception

        End Try
        ' and then relaunch
        startApp()
    End Sub

    ''' <summary>
    ''' When both strings parse, "1.10" beats "1.9"; otherwise a plain string comparison is used,
    ''' where "1.10" &gt; "1.9" is False.
    ''' </summary>
    Private Function isNewerVersion(ByVal remote As String, ByVal local As String) As Boolean
        Dim rv As System.Version = Nothing
        Dim lv As System.Version = Nothing
        If System.Version.TryParse(remote, rv) AndAlso System.Version.TryParse(local, lv) Then
            Return rv > lv
        End If
        Return remote > local
    End Function

    Private Sub startApp()
        setStatusLabel("Starting Betting Assistant For Betdaq")
        ' Gives the status text a second on screen before the launcher exits.
        Thread.Sleep(1000)
        System.Diagnostics.Process.Start(System.IO.Path.Combine(Application.StartupPath, "Betting Assistant Betdaq.exe"))
        Application.Exit()
    End Sub

End Class
