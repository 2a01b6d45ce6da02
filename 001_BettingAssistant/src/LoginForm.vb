Imports System.IO
Imports System.Security
Imports System.Threading

Public Class LoginForm
    ''' <summary>
    ''' Set by the load handler just before it ticks the remember box itself, so that the next
    ''' CheckedChanged event skips the confirmation prompt; that event clears it again.
    ''' </summary>
    Private ignoreCheckBoxChange As Boolean

    Private Declare Auto Function SetForegroundWindow Lib "user32.dll" (ByVal hWnd As IntPtr) As Boolean
    Private Declare Auto Function SetActiveWindow Lib "user32.dll" (ByVal hWnd As IntPtr) As Integer

    ''' <summary>
    ''' Ticking the box asks for confirmation and then stores the user name in AES form with auto
    ''' logon on. Answering No unticks the box, which raises this event again and takes the unticked
    ''' branch, clearing auto logon and the stored name. The settings are saved on every pass,
    ''' including the one skipped by the flag.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If Not ignoreCheckBoxChange Then
            If CheckBox1.Checked Then
                If MsgBox("Storing the user name on your computer may pose a security risk, are you sure you want it remembered?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    My.Settings.autoUserNameStr = StringEncryption.AES_Encrypt(userId.Text)
                    My.Settings.userNameAESEncrypted = True
                    My.Settings.autoLogon = True
                Else
                    CheckBox1.Checked = False
                    My.Settings.autoUserNameStr = ""
                End If
            Else
                My.Settings.autoLogon = False
                My.Settings.autoUserNameStr = ""
            End If
        Else
            ignoreCheckBoxChange = False
        End If
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' A named mutex that already exists means another process holds that name. Opening it without
    ''' taking ownership and then closing the handle tests for it without keeping it. Any exception
    ''' counts as not running.
    ''' </summary>
    Private Function isInstanceRunning(ByVal instName As String) As Boolean
        Try
            Dim createdNew As Boolean
            Dim m As New Mutex(False, instName, createdNew)
            isInstanceRunning = Not createdNew
            m.Close()
        Catch ex As Exception
            isInstanceRunning = False
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing when no file in the folder starts with "user_". The folder is chosen by
    ''' programType, and a value matching no case leaves it empty.
    ''' </summary>
    Public Shared Function getProfileNames() As String()
        getProfileNames = Nothing
        Dim recordCount As Integer = -1
        Dim x1, x2 As Integer
        Dim Prof As String

        Dim betFolder As String = ""

        Select Case programType
            Case enumProgramType.BA
                betFolder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Raldador Software\Betting Assistant\"
            Case enumProgramType.BD
                betFolder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Raldador Software\Betting Assistant for Betdaq\"
            Case enumProgramType.MB
                betFolder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Raldador Software\Betting Assistant for Valrenia\"
        End Select

        For Each fileStr As String In Directory.GetFiles(betFolder)
            fileStr = Path.GetFileName(fileStr)
            ' Takes the characters between the "user_" prefix and the last seven characters. For
            ' "user_abc.config" (length 15), x2 is 9 and Mid(fileStr, 6, 3) gives "abc".
            If Mid(fileStr, 1, 5) = "user_" Then
                x1 = 6
                x2 = Len(fileStr) - 6
                Prof = Mid(fileStr, x1, x2 - x1)
                recordCount += 1
                ' The array grows by one for each match, so its length equals the number of
                ' matching files.
                ReDim Preserve getProfileNames(recordCount)
                getProfileNames.SetValue(Prof, recordCount) ' getProfileNames(recordCount) would call this function again
            End If
        Next

    End Function

    Private Sub LoginForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Select Case programType
            Case enumProgramType.BA
                Me.Text = "Login to Betfair (version: " & programVersionBetfair & ")"
            Case enumProgramType.BD
                Me.Text = "Login to Betdaq (version: " & programVersionBetdaq & ")"
                TwoStepLabel.Visible = False
                BetdaqServerLabel.Visible = True
                BetdaqServer.Visible = True
                ' A stored value that is none of the three suffixes leaves the list with no
                ' selection.
                Select Case My.Settings.betdaqServer
                    Case ".com"
                        BetdaqServer.SelectedIndex = 0
                    Case ".co.uk"
                        BetdaqServer.SelectedIndex = 1
                    Case ".com2"
                        BetdaqServer.SelectedIndex = 2
                End Select

            Case enumProgramType.MB
                Me.Text = "Login to Valrenia (version: " & programVersionValrenia & ")"
                TwoStepLabel.Visible = False
                BetdaqServerLabel.Visible = True
                BetdaqServer.Visible = True
                ' Any stored value other than ".com" selects the second entry.
                If My.Settings.betdaqServer = ".com" Then
                    BetdaqServer.SelectedIndex = 0
                Else
                    BetdaqServer.SelectedIndex = 1
                End If
        End Select

        ProxyServer.Text = My.Settings.proxyServer
        ProxyPort.Text = My.Settings.proxyPort.ToString
        ProxyUserId.Text = My.Settings.proxyUserId
        ProxyPassword.Text = DecryptStr(My.Settings.proxyPassword, "garfield")
        UseProxyServer.Checked = My.Settings.useProxyServer
        GroupBox1.Visible = My.Settings.useProxyServer

        'do this each time we come here
        If My.Settings.autoLogon Then
            ignoreCheckBoxChange = True
            CheckBox1.Checked = True
            ' A name stored in the older DecryptStr form is read once and written back in AES
            ' form, so later loads take the AES branch.
            If My.Settings.userNameAESEncrypted Then
                userId.Text = StringEncryption.AES_Decrypt(My.Settings.autoUserNameStr)
            Else
                userId.Text = DecryptStr(My.Settings.autoUserNameStr, "magic")
                My.Settings.autoUserNameStr = StringEncryption.AES_Encrypt(userId.Text)
                My.Settings.userNameAESEncrypted = True
            End If
            ' With the name already filled in, the password box gets tab index 1, and the Shown
            ' handler focuses whichever box has index 1.
            userId.TabIndex = 2
            password.TabIndex = 1
        Else
            userId.TabIndex = 1
            password.TabIndex = 2
        End If

        Dim ProfileNames() As String = getProfileNames()
        ProfilesCB.Items.Clear()

        ' A profile is offered only when no other running instance holds its mutex, so two
        ' instances never share a profile.
        If Not isInstanceRunning("Local\" & mutexName & "_Default") Then
            ProfilesCB.Items.Add("Default")
        End If

        If Not IsNothing(ProfileNames) Then
            Dim maxidx As Integer = ProfileNames.Length - 1
            Dim idx As Integer = 0
            Do While idx <= maxidx
                If Not isInstanceRunning("Local\" & mutexName & "_" & ProfileNames(idx)) Then
                    ProfilesCB.Items.Add(ProfileNames(idx))
                End If
                idx += 1
            Loop
        End If

        If ProfilesCB.Items.Count = 0 Then 'running out of profiles
            ' Reached only when Default and every stored profile are in use. A blank answer
            ' cancels the dialog.
            Dim profile As String = InputBox("There are other instance(s) of this application already running and there are no spare profiles." & vbLf & _
                                             "Please enter new profile name", "New profile required")
            If Trim(profile) = "" Then
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                Me.Close()
                Exit Sub
            End If

            Dim st As Boolean
            ' Appends "_2" until the name matches no existing profile, ignoring case. With "Work"
            ' and "Work_2" both present, an input of "Work" ends as "Work_2_2".
            Do
                st = False
                If Not IsNothing(ProfileNames) Then
                    Dim maxidx As Integer = ProfileNames.Length - 1
                    Dim idx As Integer = 0
                    Do While idx <= maxidx
                        If UCase(ProfileNames(idx)) = UCase(profile) Then
                            profile = profile & "_2"
                            st = True
                            Exit Do
                        End If
                        idx += 1
                    Loop
                End If
            Loop While st
            ProfilesCB.Items.Add(profile)
            ' Creates the new profile's storage so that later calls to getProfileNames list it.
            PortableSettingsProvider.createProfile(profile)
        End If

        ' Selects the first free profile, or the newly created one when none was free.
        ProfilesCB.SelectedIndex = 0
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            'convert username to AES when user hits OK - only if remember user name is ticked
            If CheckBox1.Checked Then
                ' The name is stored again here so that edits made after the box was ticked are
                ' kept.
                My.Settings.autoUserNameStr = StringEncryption.AES_Encrypt(userId.Text)
            End If

            My.Settings.proxyServer = ProxyServer.Text
            ' Val reads leading digits and returns 0 for text that starts with none, so a
            ' non-numeric port is stored as 0 rather than raising an error.
            My.Settings.proxyPort = CInt(Val(ProxyPort.Text))
            My.Settings.proxyUserId = ProxyUserId.Text
            My.Settings.proxyPassword = CryptStr(ProxyPassword.Text, "garfield")
            My.Settings.useProxyServer = UseProxyServer.Checked
            ' The selected server text is stored for every program type, even where the server
            ' list stays hidden.
            My.Settings.betdaqServer = BetdaqServer.Text
        Catch ex As Exception
            MsgBox("Some settings could not be saved: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    Private Sub LoginForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Try
            ' Brings the dialog to the front when the application starts behind other windows.
            SetActiveWindow(Me.Handle)
            SetForegroundWindow(Me.Handle)
        Catch ex As EntryPointNotFoundException
            'user32 has no such entry under Mono; the dialog still takes the focus below
        End Try
        Me.Select()
        ' Focuses the empty box: the user name on a fresh logon, otherwise the password.
        If userId.TabIndex = 1 Then
            userId.Focus()
        Else
            password.Focus()
        End If
    End Sub

    Private Sub UseProxyServer_CheckedChanged(sender As Object, e As EventArgs) Handles UseProxyServer.CheckedChanged
        ' The proxy fields show only while the proxy option is ticked, as on load.
        GroupBox1.Visible = UseProxyServer.Checked
    End Sub
End Class
