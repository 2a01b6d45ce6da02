' Shows a login dialog that either embeds the exchange's web sign-in page in an EO WebView drawn
' on PictureBox1, or takes a user id and password typed on a second tab. The caller reads the
' public fields after the form closes. In the web path, choosing an exchange loads its sign-in
' URL, and every completed load scans the page cookies. On success the form closes; otherwise it
' prefills a remembered username and focuses a field. Keystrokes in the view queue scripts that
' read both fields back through ScriptCallDone. The remembered username lives in settings
' AES-encrypted, and older DecryptStr values are re-stored encrypted on first read.
Imports EO.WebBrowser

Public Class BetfairLoginForm
    ''' <summary>
    ''' Filled from the ssoid cookie once a web login completes; the direct-login path leaves it
    ''' untouched.
    ''' </summary>
    Public productToken As String
    ''' <summary>
    ''' Set True either by a loggedIn=true cookie or by pressing the direct-login button, so callers
    ''' should check directLogin to know which path set it.
    ''' </summary>
    Public loginSuccess As Boolean
    Public directLogin As Boolean
    Public username As String
    Public password As String
    Private ignoreCheckBoxChange As Boolean 'used to stop checkbox changed event then the code changes it, not user
    ''' <summary>
    ''' Restarted on every page request in loadUrl and stopped in focusLogin, so it spans from URL
    ''' request to field focus.
    ''' </summary>
    Private sw As New Stopwatch
    Private WithEvents WebView1 As New WebView
    Private bfExch As New exchAPI
    ''' <summary>
    ''' One-shot timer that re-activates the form 200 ms after load, then disposes itself in
    ''' focusTimer_Tick.
    ''' </summary>
    Private WithEvents focusTimer As Timer
    Private loadingLabel As New Label

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Text = "Betfair Login (Version: " & programVersionBetfair & ")"
            ' The browser renders into the picture box's window handle, so PictureBox1 must exist
            ' before any URL is loaded.
            WebView1.Create(PictureBox1.Handle)
            If My.Settings.autoLogon = True Then
                ' Checked is set under the flag because CheckedChanged fires synchronously; the
                ' handler sees the flag, skips the security prompt and clears it.
                ignoreCheckBoxChange = True
                RememberUsernameCB.Checked = True
                ignoreCheckBoxChange = False
            End If

            ' Switching to the direct tab here raises TabControl1_SelectedIndexChanged, which
            ' prefills the stored username.
            If My.Settings.betfairDirectLogin = True Then
                TabControl1.SelectedIndex = 1
            End If


            ' Setting the combo index raises ExchangeCombo_SelectedIndexChanged, which loads the
            ' page; an unrecognised stored value leaves the combo alone and loads nothing.
            Select Case My.Settings.loginExchange
                Case "International"
                    ExchangeCombo.SelectedIndex = 0
                Case "Romanian"
                    ExchangeCombo.SelectedIndex = 1
                Case "Swedish"
                    ExchangeCombo.SelectedIndex = 2
            End Select
            populateProfiles()

            focusTimer = New Timer()
            focusTimer.Interval = 200
            focusTimer.Start()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ExchangeCombo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ExchangeCombo.SelectedIndexChanged
        Try
            loadUrl()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Records the chosen exchange in settings and, only on the web tab, points the browser at that
    ''' exchange's sign-in page; on the direct tab the setting still changes but nothing loads.
    ''' </summary>
    Private Sub loadUrl()
        Try
            sw.Reset()
            sw.Start()

            loadingLabel.Text = "Loading ..."
            loadingLabel.Font = New Drawing.Font("Arial", 20)
            loadingLabel.BackColor = Drawing.Color.Black
            loadingLabel.ForeColor = Drawing.Color.White
            loadingLabel.Dock = DockStyle.Fill
            loadingLabel.TextAlign = ContentAlignment.MiddleCenter

            Select Case ExchangeCombo.SelectedIndex
                Case 0
                    My.Settings.loginExchange = "International"
                    If My.Settings.betfairDirectLogin = False Then
                        WebView1.LoadUrl("https://identitysso.betfair.com/view/login?product=YOUR_PRODUCT_ID&url=https://www.betfair.com")
                    End If
                Case 1
                    My.Settings.loginExchange = "Romanian"
                    If My.Settings.betfairDirectLogin = False Then
                        WebView1.LoadUrl("https://identitysso.betfair.ro/view/login?product=YOUR_PRODUCT_ID&url=https://www.betfair.com")
                    End If
                Case 2
                    My.Settings.loginExchange = "Swedish"
                    If My.Settings.betfairDirectLogin = False Then
                        WebView1.LoadUrl("https://identitysso.betfair.se/view/login?product=YOUR_PRODUCT_ID&url=https://www.betfair.se")
                    End If
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Lists the Default profile and each saved profile that no running instance has claimed, then
    ''' selects the first one.
    ''' </summary>
    Private Sub populateProfiles()
        Try
            Dim ix As Integer
            Dim profiles As String()
            Dim foundOne As Boolean
            profiles = LoginForm.getProfileNames()
            ProfileCombo.Items.Clear()
            ' Each instance is recognised by a session-local named mutex built from mutexName and
            ' the profile name.
            If Not isInstanceRunning("Local\" & mutexName & "_Default") Then
                ProfileCombo.Items.Add("Default")
            End If
            If Not IsNothing(profiles) Then
                For ix = 0 To profiles.Length - 1
                    If Not isInstanceRunning("Local\" & mutexName & "_" & profiles(ix)) Then
                        ProfileCombo.Items.Add(profiles(ix))
                    End If
                Next
            End If
            ' Every profile is in use, so a new one is requested; a blank or cancelled answer
            ' closes the form with Cancel.
            If ProfileCombo.Items.Count = 0 Then
                Dim newProfName As String
                newProfName = InputBox("There are other instance(s) of this application already running and there are no spare profiles." & vbLf &
                                       "Please enter new profile name", "New profile required")
                If Trim(newProfName) = "" Then
                    DialogResult = Windows.Forms.DialogResult.Cancel
                    Close()
                    Exit Sub
                End If
                ' Appends "_2" until the name matches no existing profile case-insensitively; for
                ' example, with profiles "ALPHA" and "alpha_2", "Alpha" becomes "Alpha_2" and then
                ' "Alpha_2_2".
                Do
                    foundOne = False
                    If Not IsNothing(profiles) Then
                        For ix = 0 To profiles.Length - 1
                            If UCase(profiles(ix)) = UCase(newProfName) Then
                                newProfName = newProfName & "_2"
                                foundOne = True
                                Exit For
                            End If
                        Next
                    End If
                Loop While foundOne = True
                ProfileCombo.Items.Add(newProfName)
                PortableSettingsProvider.createProfile(newProfName)
            End If
            ProfileCombo.SelectedIndex = 0
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the named mutex without taking ownership; createdNew is False only if another handle
    ''' already holds that name. The handle is closed at once so this check does not itself hold the
    ''' name. Any exception is reported as not running.
    ''' </summary>
    Private Function isInstanceRunning(instName As String) As Boolean
        Dim tempMutex As System.Threading.Mutex
        Try
            Dim createdNew As Boolean
            tempMutex = New System.Threading.Mutex(False, instName, createdNew)
            isInstanceRunning = createdNew = False
            tempMutex.Close()
        Catch ex As Exception
            isInstanceRunning = False
        End Try
    End Function

    ''' <summary>
    ''' Turning the box on needs a Yes to the prompt; No unticks it again, and that re-entrant
    ''' change takes the else branch below and clears the stored name. Settings are saved on every
    ''' call, including the ignored one.
    ''' </summary>
    Private Sub RememberUsernameCB_CheckedChanged(sender As Object, e As EventArgs) Handles RememberUsernameCB.CheckedChanged
        If ignoreCheckBoxChange = False Then
            If RememberUsernameCB.Checked = True Then
                If MsgBox("Storing the user name on your computer may pose a security risk, are you sure you want it remembered?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    My.Settings.autoLogon = True
                Else
                    RememberUsernameCB.Checked = False
                    My.Settings.autoUserNameStr = ""
                End If
            Else
                My.Settings.autoLogon = False
                My.Settings.autoUserNameStr = ""
            End If
        Else
            ' Resets the flag set during load so later user clicks are handled normally.
            ignoreCheckBoxChange = False
        End If
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Brings the form forward and puts the caret in the page: the password field when a username
    ''' was prefilled, otherwise the username field.
    ''' </summary>
    Private Sub focusLogin(waitTime As Integer)
        Try
            Activate()
            WebView1.SetFocus(True)
            sw.Stop()
            If My.Settings.autoLogon = True Then
                WebView1.EvalScript("document.getElementById('password').focus();")
            Else
                WebView1.EvalScript("document.getElementById('username').focus();")
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Parses document.cookie by splitting on ";" and then on the first "=". For "loggedIn=true;
    ''' ssoid=abc" the keys trim to loggedIn and ssoid, and productToken becomes "abc". Values keep
    ''' any later "=" characters.
    ''' </summary>
    Private Sub WebView1_LoadCompleted(sender As Object, e As LoadCompletedEventArgs) Handles WebView1.LoadCompleted
        Try
            Dim ix As Integer
            Dim key As String
            Dim value As String
            Dim cookies() As String
            cookies = Split(CStr(WebView1.EvalScript("document.cookie")), ";")
            For Each item As String In cookies
                ix = InStr(item, "=")
                If ix <> 0 Then
                    key = Trim(Mid(item, 1, ix - 1))
                    value = Mid(item, ix + 1)
                    Select Case key
                        Case "loggedIn"
                            If value = "true" Then
                                loginSuccess = True
                            End If
                        Case "ssoid"
                            productToken = value
                    End Select
                End If
            Next
            ' On success with remembering on, the captured username is stored encrypted before
            ' closing.
            If loginSuccess = True Then
                If My.Settings.autoLogon = True Then
                    My.Settings.autoUserNameStr = StringEncryption.AES_Encrypt(username)
                    My.Settings.userNameAESEncrypted = True
                End If
                Close()
            Else
                ' Only the sign-in page (its URL carries "product=") or a load with no URL gets
                ' prefilled and focused; redirects and other pages are left alone.
                If InStr(e.Url, "product=") <> 0 Or IsNothing(e.Url) Then
                    If My.Settings.autoLogon = True Then 'sets the username for us, awaits password
                        If My.Settings.userNameAESEncrypted = True Then
                            ' JavaScriptStringEncode escapes quotes and backslashes so the name
                            ' cannot break out of the single-quoted script literal.
                            WebView1.EvalScript("document.getElementById('username').value='" & System.Web.HttpUtility.JavaScriptStringEncode(StringEncryption.AES_Decrypt(My.Settings.autoUserNameStr)) & "';")
                        Else
                            ' Legacy value: it is decoded with DecryptStr and written into the
                            ' field. That field is then read back and stored AES-encrypted so
                            ' later loads take the branch above.
                            WebView1.EvalScript("document.getElementById('username').value='" & System.Web.HttpUtility.JavaScriptStringEncode(DecryptStr(My.Settings.autoUserNameStr, "magic")) & "';")
                            My.Settings.autoUserNameStr = StringEncryption.AES_Encrypt(CStr(WebView1.EvalScript("document.getElementById('username').value")))
                            My.Settings.userNameAESEncrypted = True
                        End If
                    End If
                    If IsNothing(e.Url) Then
                        focusLogin(500)
                    Else
                        focusLogin(500)
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Acts only on the direct tab. It records the typed credentials and reports success without
    ''' contacting the exchange, so validation is left to the caller.
    ''' </summary>
    Private Sub LoginButton_Click(sender As Object, e As EventArgs) Handles LoginButton.Click
        Try
            If TabControl1.SelectedIndex = 1 Then
                username = UserIdTB.Text
                password = PasswordTB.Text
                If My.Settings.autoLogon = True Then
                    My.Settings.autoUserNameStr = StringEncryption.AES_Encrypt(username)
                    My.Settings.userNameAESEncrypted = True
                End If
                loginSuccess = True
                directLogin = True
                Close()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The web tab reloads the sign-in page. The direct tab prefills the remembered username,
    ''' migrating a legacy value as in WebView1_LoadCompleted.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        Select Case TabControl1.SelectedIndex
            Case 0
                My.Settings.betfairDirectLogin = False
                loadUrl()
            Case 1
                My.Settings.betfairDirectLogin = True
                If My.Settings.autoLogon = True Then
                    If My.Settings.userNameAESEncrypted = True Then
                        UserIdTB.Text = StringEncryption.AES_Decrypt(My.Settings.autoUserNameStr)
                    Else
                        UserIdTB.Text = DecryptStr(My.Settings.autoUserNameStr, "magic")
                        My.Settings.autoUserNameStr = StringEncryption.AES_Encrypt(UserIdTB.Text)
                        My.Settings.userNameAESEncrypted = True
                    End If
                End If

                ' The cursor goes to the first field still needing input.
                If UserIdTB.Text = "" Then
                    UserIdTB.Select()
                Else
                    PasswordTB.Select()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Stops any page still loading before the view is disposed, so no further WebView events reach
    ''' a closed form.
    ''' </summary>
    Private Sub BetfairLoginForm_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
        Try
            WebView1.Engine.Stop(False)
            WebView1.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub focusTimer_Tick(sender As Object, e As EventArgs) Handles focusTimer.Tick
        Try
            focusTimer.Stop()
            focusTimer.Dispose()
            Activate()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Results are matched by script text, so any queued script mentioning username or password
    ''' updates the corresponding field.
    ''' </summary>
    Private Sub WebView1_ScriptCallDone(sender As Object, e As ScriptCallDoneEventArgs) Handles WebView1.ScriptCallDone
        If e.Call.Script.Contains("username") Then
            username = CStr(e.Call.Result)
        End If
        If e.Call.Script.Contains("password") Then
            password = CStr(e.Call.Result)
        End If
    End Sub

    ''' <summary>
    ''' Each key press re-reads both page fields asynchronously, keeping username and password
    ''' current for use after a successful login.
    ''' </summary>
    Private Sub WebView1_KeyDown(ByVal sender As Object, ByVal e As EO.Base.UI.WndMsgEventArgs) Handles WebView1.KeyDown
        Try
            WebView1.QueueScriptCall("document.getElementById('username').value")
            WebView1.QueueScriptCall("document.getElementById('password').value")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Pop-up links are opened in the system's default browser rather than in the dialog, and only
    ''' http and https targets are passed on.
    ''' </summary>
    Private Sub WebView1_NewWindow(sender As Object, e As NewWindowEventArgs) Handles WebView1.NewWindow
        Try
            If e.TargetUrl IsNot Nothing AndAlso (e.TargetUrl.StartsWith("https://", StringComparison.OrdinalIgnoreCase) OrElse e.TargetUrl.StartsWith("http://", StringComparison.OrdinalIgnoreCase)) Then
                Process.Start(e.TargetUrl)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A login page whose certificate fails is not loaded, as in BetfairPopupChart.
    ''' </summary>
    Private Sub WebView1_CertificateError(sender As Object, e As CertificateErrorEventArgs) Handles WebView1.CertificateError
        e.Cancel()
    End Sub

End Class
