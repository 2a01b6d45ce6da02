Imports System.Net
Imports System.Threading.Tasks
Imports Xunit
Imports Betting_Assistant

' 001's settings: profiles kept by PortableSettingsProvider, and the exchange address taken from its setting.
' The settings folder holds backslash paths, so the run needs MONO_IOMAP=all under Mono (as the start command does).
Public Class SettingsTests

    ' A value saved under one profile is read back from that profile's own file, another profile does not see it,
    ' and the login form lists the profile.
    <Fact>
    Public Sub SettingSavedUnderAProfileIsReadBackUnderIt()
        Dim s = Betting_Assistant.My.MySettings.Default
        Dim profile = "t" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim otherProfile = profile & "x"
        Dim folder = New PortableSettingsProvider().GetAppSettingsPath()
        Try
            ' Main makes this folder at start-up.
            IO.Directory.CreateDirectory(folder)
            s.SettingsKey = profile
            s.Reload()
            s.horseNotesFolder = "notes-" & profile
            s.Save()

            s.SettingsKey = otherProfile
            s.Reload()
            Assert.Equal(folder, s.horseNotesFolder)

            s.SettingsKey = profile
            s.Reload()
            Assert.Equal("notes-" & profile, s.horseNotesFolder)
            Assert.Contains(profile, LoginForm.getProfileNames())
        Finally
            s.SettingsKey = ""
            s.Reload()
            IO.File.Delete(folder & "\user_" & profile & ".config")
        End Try
    End Sub

    ' loginBetdaq sends its first call to the exchange address held in betdaqExchUrl, followed by the server choice.
    <Fact>
    Public Sub LoginCallsTheExchangeAddressFromItsSetting()
        Dim s = Betting_Assistant.My.MySettings.Default
        Dim port = New Random().Next(20000, 40000)
        Dim oldUrl = s.betdaqExchUrl
        Dim oldServer = s.betdaqServer
        Using listener As New HttpListener()
            listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
            listener.Start()
            Dim path As String = Nothing
            Dim served = Task.Run(Sub()
                                      Dim ctx = listener.GetContext()
                                      path = ctx.Request.Url.AbsolutePath
                                      ctx.Response.StatusCode = 500
                                      ctx.Response.Close()
                                  End Sub)
            Try
                s.betdaqExchUrl = "http://127.0.0.1:" & port & "/stand-in"
                s.betdaqServer = ".com"
                Dim resp = New exchAPI().loginBetdaq("user", "password")
                Assert.True(served.Wait(10000))
                Assert.Equal("/stand-in.com/v2.0/Secure/SecureService.asmx", path)
                Assert.Equal(LoginErrorEnum.API_ERROR, resp.errorCode)
            Finally
                s.betdaqExchUrl = oldUrl
                s.betdaqServer = oldServer
            End Try
        End Using
    End Sub

End Class
