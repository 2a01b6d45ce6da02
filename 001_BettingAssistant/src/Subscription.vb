''' <summary>
''' Shows the user's subscription status and sends them to a web subscribe page. On load it builds a
''' customer id from a fixed prefix plus the exchAPI value and asks the main form to check
''' registration. It then reads the module-level daysLeft, Registered and subexpired values to
''' choose the message text and whether the PayPal picture is clickable. The picture opens the
''' browser with that id in the query string. Both the picture and the button set shouldClose before
''' closing the form. getPage and doPostData are HTTP helpers that return an empty string when a
''' request fails.
''' </summary>
Public Class Subscription
Public shouldClose As Boolean

    ''' <summary>
    ''' Set only in Load and reused by PictureBox1_Click, so the subscribe link is built from the id
    ''' shown to the user.
    ''' </summary>
    Dim vendorClientId As String
    Private Sub Subscription_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Exceptions are swallowed, so a failure leaves whatever text was set before it.
        Try
            Dim api As New exchAPI
            vendorClientId = "GRUSSBA" & api.getVendorClientId
            ' Runs before the status checks below, which read daysLeft, Registered and subexpired.
            Module1.MainForm.checkRegistration(vendorClientId, False)
            CustomerNumber.Text = "Customer Number: " & Me.vendorClientId
            ' A daysLeft of -1 is treated as a failed lookup, and the picture is hidden.
            If daysLeft <> -1 Then
                If Registered = False Then
                    PictureBox1.Visible = False
                    Label1.Text = "You are not currently registered. Before you can subscribe you must register. Please click on the button below."
                Else
                    PictureBox1.Visible = True
                    If daysLeft <> -1 Then
                        Label1.Text = "Your current subscription expires in " & daysLeft & " days." & _
                                      "If you want to continue to use the program after this time then you need to subscribe (Click on the PayPal image). You will only need to subscribe once, payments will be taken automatically each month unless you cancel your subscription."
                    End If
                End If
            Else
                Me.PictureBox1.Visible = False
                Me.Label1.Text = "Cannot fetch subscription information. Please click OK and try again. If you continue to have difficulties then please send an email to admin@vendor-site.example"
            End If
            ' Checked after the daysLeft branch, so an expired subscription replaces any message
            ' chosen above.
            If subexpired = True Then
                If Registered = True Then
                    PictureBox1.Visible = True
                    Label1.Text = "Your subscription has expired. If you want to continue to use the program then please click on the PayPal image to subscribe. You will only need to subscribe once, payments will be taken automatically each month unless you cancel your subscription."
                Else
                    PictureBox1.Visible = False
                    Label1.Text = "Your subscription has expired and you are not registered. If you want to continue to use the program then please click the button below to register. After you have registered then please re-open this program and you will be provided with a PayPal button when you attempt to login."
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sends a GET with 5-second connect and read timeouts. Only WebException is caught and returns
    ''' "", which looks the same as an empty page; other exceptions reach the caller.
    ''' </summary>
    Public Function getPage(ByVal url As String) As String
        Try

            Dim objRequest As Net.HttpWebRequest = Net.WebRequest.Create(url)
            objRequest.UserAgent = "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1; SV1)"
            objRequest.Timeout = 5000
            objRequest.ReadWriteTimeout = 5000

            Dim objResponse As Net.HttpWebResponse = objRequest.GetResponse
            Dim objStreamReader As New System.IO.StreamReader(objResponse.GetResponseStream)
            Dim strHTML As String = objStreamReader.ReadToEnd
            objStreamReader.Close()
            objResponse.Close()
            Return strHTML
        Catch ex As Net.WebException
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Sends a form-encoded POST with a 30-second timeout. Any exception is caught, and ret then
    ''' stays "".
    ''' </summary>
    Private Function doPostData(ByVal url As String, ByVal postData As String) As String
        Dim ret As String = ""
        Try
            Dim objRequest As Net.HttpWebRequest = Net.WebRequest.Create(url)
            objRequest.UserAgent = "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1; SV1)"
            objRequest.Timeout = 30000
            objRequest.Method = "POST"
            objRequest.ContentType = "application/x-www-form-urlencoded"
            ' StreamWriter defaults to UTF-8, so postData should already be URL-encoded.
            Dim strWriteData As New System.IO.StreamWriter(objRequest.GetRequestStream)
            strWriteData.Write(postData)
            ' Closing the writer ends the request body before GetResponse sends it.
            strWriteData.Close()

            Dim objResponse As Net.HttpWebResponse = objRequest.GetResponse
            Dim objStreamReader As New System.IO.StreamReader(objResponse.GetResponseStream)
            ret = objStreamReader.ReadToEnd
            objStreamReader.Close()

        Catch ex As Exception
        End Try
        Return ret
    End Function

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

        Try
            ' Opens the default browser. If Process.Start throws, the catch shows the address
            ' instead.
            System.Diagnostics.Process.Start("http://www.vendor-site.example/subscribe.asp?username=" & Me.vendorClientId)
            Me.shouldClose = True
            Me.Close()
        Catch ex As Exception
            MsgBox("You do not appear to have a default web browser." & vbLf & "Please visit http://www.vendor-site.example/subscribe.asp to pay your subscription.")
            Me.shouldClose = True
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Closes the form, setting shouldClose the same way the picture handler does.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.shouldClose = True
        Me.Close()
    End Sub


End Class
