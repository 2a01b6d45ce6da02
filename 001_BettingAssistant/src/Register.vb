' Registration form that loads country choices and a customer number, then submits the user's
' details through the raldador service. On load, the customer number is built from bfExch's vendor
' client id, and each country entry fills both the combo box and the countryCodes table. On click,
' the fields are checked, and the chosen country name is looked up in countryCodes to get the code
' that is sent. Errors are logged in both steps, but only load errors are shown to the user.
Option Strict On

Public Class Register
    Private raldador As New Betting_Assistant.raldador.Service1
    Private countryCodes As New Hashtable
    Private bfExch As New exchAPI()

    Private Sub Register_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            CustomerNumber.Text = "GRUSSBA" & bfExch.getVendorClientId()
            Dim countries() As String = raldador.getCountries()
            CountryCombo.Items.Clear()
            countryCodes.Clear()
            Dim parts() As String
            For Each country As String In countries
                ' Each entry is split on "|" into a displayed name and a code, so "A|B" shows A
                ' and maps A to B. An entry with no "|", or a repeated name, throws and stops the
                ' loop early.
                parts = Split(country, "|")
                CountryCombo.Items.Add(parts(0))
                countryCodes.Add(parts(0), parts(1))
            Next
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString(), Nothing)
            MsgBox("Could not load all registration details: " & ex.Message)
        End Try


    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            ' Checks run in order and stop at the first failure, so only one message is shown at a
            ' time.
            If FirstName.Text = "" Then
                MsgBox("First name not entered.")
                Exit Sub
            End If
            If LastName.Text = "" Then
                MsgBox("Last name not entered.")
                Exit Sub
            End If
            If EmailAddress.Text = "" Then
                MsgBox("Email address not entered.")
                Exit Sub
            End If
            If ConfirmEmailAddress.Text = "" Then
                MsgBox("Confirm email address not entered.")
                Exit Sub
            End If
            If CountryCombo.Text = "" Then
                MsgBox("Country not entered.")
                Exit Sub
            End If
            If EmailAddress.Text <> ConfirmEmailAddress.Text Then
                MsgBox("Email addresses do not match.")
                Exit Sub
            End If
            ' A country typed in rather than picked from the list has no entry in countryCodes.
            ' The result is only logged, and the form closes whenever the call returns without
            ' throwing.
            Dim result As String = raldador.registerBetfairUser(FirstName.Text, LastName.Text, EmailAddress.Text, CustomerNumber.Text, CStr(countryCodes(CountryCombo.Text)), PromoCode.Text, "")
            logDiagnostic(Nothing, "Betfair registration result:" & result, Nothing)
            Me.Close()
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString(), Nothing)
        End Try
    End Sub
End Class
