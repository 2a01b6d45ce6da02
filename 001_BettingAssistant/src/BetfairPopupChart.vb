Public Class BetfairPopupChart

    Public Sub showChart(url As String, marketName As String)

        Try
            Me.Text = marketName
            Me.WebView1.Url = url
        Catch ex As Exception

        End Try

    End Sub

    Private Sub WebView1_CertificateError(sender As Object, e As EO.WebBrowser.CertificateErrorEventArgs) Handles WebView1.CertificateError
        e.Cancel()
    End Sub

    Private sessCookieSet As Boolean
    Private currencyCookieSet As Boolean

    Private Sub WebView1_LoadCompleted(sender As Object, e As EO.WebBrowser.LoadCompletedEventArgs) Handles WebView1.LoadCompleted
        Dim cookieData As String
        Dim pointerA As Integer, pointerB As Integer
        Dim tempString As String
        Try
            ' compileExchange is 2, so only the empty Case 2 runs and no cookie is
            ' changed.
            Select Case compileExchange
                Case 1
                    ' Each flag is only ever set, never cleared, so each branch runs at most once
                    ' per form instance.
                    If Not sessCookieSet Then
                        ' Logged-on user - set the session cookie
                        WebView1.EvalScript("document.cookie='ssoid=" & exchAPI.exchSessionToken & "'")
                        WebView1.Reload()
                        ' Both flags are set, so the LoadCompleted that follows this reload skips
                        ' both branches.
                        sessCookieSet = True
                        currencyCookieSet = True
                    ElseIf Not currencyCookieSet Then
                        ' Set the currency on Betfair to the one chosen by the user - first, get the cookie from the current chart page
                        cookieData = WebView1.EvalScript("document.cookie")
                        ' Find the currency value and replace with the current user value
                        ' First look for the primary betexPtk cookie which is included for Non-GDPR customers
                        pointerA = InStr(cookieData, "betexPtk=")
                        Dim wrongCurrency As String
                        If pointerA <> 0 Then
                            ' Skip the 9 characters of "betexPtk=": a match at position 1 makes
                            ' the value start at 10.
                            pointerA += 9
                            pointerB = InStr(pointerA, cookieData, ";")
                            ' Takes the value up to, not including, the next ";"; with no ";"
                            ' after it the length is negative, Mid throws and the Catch logs it.
                            tempString = Mid(cookieData, pointerA, pointerB - pointerA)
                            pointerA = InStr(tempString, "betexCurrency")
                            If pointerA <> 0 Then
                                pointerB = InStr(pointerA, tempString, "%7E")
                                wrongCurrency = Mid(tempString, pointerA, pointerB - pointerA)
                                ' %3D and %7E are URL-encoded "=" and "~"; the entry up to the
                                ' next "~" is replaced with the user's currency.
                                tempString = Replace(tempString, wrongCurrency, "betexCurrency%3D" & sessionCurrency)
                                WebView1.EvalScript("document.cookie='betexPtk=" & tempString & "'")
                            End If
                        End If
                        ' Now get the currency embedded in the betexPtkSess cookie, for GDPR customers
                        pointerA = InStr(cookieData, "betexPtkSess")
                        If pointerA <> 0 Then
                            pointerB += 13
                            pointerB = InStr(pointerA, cookieData, ";")
                            tempString = Mid(cookieData, pointerA, pointerB - pointerA)
                            pointerA = InStr(tempString, "betexCurrencySessionCookie")
                            If pointerA <> 0 Then
                                pointerB = InStr(pointerA, tempString, "%7E")
                                wrongCurrency = Mid(tempString, pointerA, pointerB - pointerA)
                                tempString = Replace(tempString, wrongCurrency, "betexCurrencySessionCookie%3D" & sessionCurrency)
                                WebView1.EvalScript("document.cookie='betexPtkSess=" & tempString & "'")
                            End If
                        End If
                        ' It looks like the Betfair chart content was loaded with the wrong currency, so set the cookie and reload again
                        WebView1.Reload()
                        currencyCookieSet = True
                    End If
                Case 2
                Case 3
            End Select

        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try

    End Sub
End Class
