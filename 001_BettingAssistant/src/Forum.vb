''' <summary>
''' Form that, on load, fills itself with an embedded web browser control showing the support forum
''' page, and ignores any setup error.
''' </summary>
Public Class Forum

    Private WithEvents web As New EO.WinForm.WebControl

    Private Sub Forum_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try

            Me.Icon = Main.appIcon

            web.Dock = DockStyle.Fill

            web.WebView = New EO.WebBrowser.WebView

            web.WebView.Url = "https://www.support-forum.example/forum"

            Me.Controls.Add(web)

        Catch ex As Exception
        End Try

    End Sub


End Class
