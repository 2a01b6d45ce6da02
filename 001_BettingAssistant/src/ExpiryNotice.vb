''' <summary>
''' Form that, when it loads, asks the remote service's getVersion for the newest version number and
''' shows it in a label, blanking the label if the call fails. Clicking the link opens the download
''' page in the default browser.
''' </summary>
Public Class ExpiryNotice
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("http://www.raldador-software.co.uk/Download_BA.htm")
    End Sub

    Private Sub ExpiryNotice_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim g As New raldador.Service1
            VerLabel.Text = "The latest version is " + g.getVersion("Betting Assistant")
        Catch ex As Exception
            VerLabel.Text = ""
        End Try
    End Sub
End Class
