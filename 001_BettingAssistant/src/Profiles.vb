Public Class Profiles
    ''' <summary>
    ''' Lists profile names and lets the user add or delete them. Keyboard handling is suspended
    ''' while the form is open and restored on close. Adding rejects names that differ only in
    ''' letter case before PortableSettingsProvider creates the profile. Deleting removes the first
    ''' matching list entry and then deletes that profile's config file, in an AppData folder chosen
    ''' by compileExchange.
    ''' </summary>
    Private Sub Profiles_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ApplicationLevelKeyboardEvents.ignore = True
        Me.Icon = Main.appIcon
        ' The replacement runs on every load, whatever exchange is in use.
        Label1.Text = Replace(Label1.Text, "Betfair", "Betdaq")
        Dim profileNames As String() = LoginForm.getProfileNames()
        ' When getProfileNames returns Nothing, the list is not cleared and keeps its existing
        ' items.
        If Not IsNothing(profileNames) Then
            ListBox1.Items.Clear()
            For i = 0 To profileNames.Length - 1
                ListBox1.Items.Add(profileNames(i))
            Next
        End If
    End Sub

    Private currentProfile As String

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Add profile
        Dim newProfile As String = InputBox("Please enter new profile name", "Add profile")
        ' InputBox returns an empty string on Cancel, so cancelling adds nothing.
        If newProfile <> "" Then
            Dim bFound As Boolean = False
            For iNames = 0 To ListBox1.Items.Count - 1
                ' The comparison ignores case, so "Main" and "MAIN" count as the same profile. A
                ' duplicate is dropped without any message.
                If UCase(ListBox1.Items(iNames)) = UCase(newProfile) Then
                    bFound = True
                End If
            Next
            If Not bFound Then addProfile(newProfile)
        End If
    End Sub

    Private Sub addProfile(profile As String)
        ListBox1.Items.Add(profile)
        Call PortableSettingsProvider.createProfile(profile)
    End Sub

    Private Sub deleteProfile(profile As String)
        For iNames = 0 To ListBox1.Items.Count - 1
            If UCase(ListBox1.Items(iNames)) = UCase(profile) Then
                ' Removing an item while looping is only workable because Exit For follows before
                ' the index is used again.
                ListBox1.Items.RemoveAt(iNames)
                ' delete the stored file
                Dim fileName As String = ""
                Select Case compileExchange
                    Case 1
                        fileName = Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) + "\Raldador Software\Betting Assistant\user_" + profile + ".config"
                    Case 2
                        fileName = Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) + "\Raldador Software\Betting Assistant for Betdaq\user_" + profile + ".config"
                    Case 3
                        fileName = Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) + "\Raldador Software\Betting Assistant for Valrenia\user_" + profile + ".config"
                End Select
                Try
                    logDiagnostic(Nothing, "Deleting settings file: " + fileName, Nothing)
                    ' A failed delete is only logged, and the list entry has already been removed.
                    IO.File.Delete(fileName)
                Catch ex As Exception
                    logDiagnostic(Nothing, ex.ToString, Nothing)
                End Try
                Exit For
            End If
        Next
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' delete
        If ListBox1.SelectedIndex >= 0 Then
            ' The profile is deleted only after the user answers Yes.
            If MsgBox("Are you sure you want to delete the profile " & ListBox1.Items(ListBox1.SelectedIndex) & "?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then deleteProfile(ListBox1.Items(ListBox1.SelectedIndex))
        Else
            MsgBox("You must first choose a profile")
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Close()
    End Sub

    Private Sub Profiles_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ApplicationLevelKeyboardEvents.ignore = False
    End Sub
End Class
