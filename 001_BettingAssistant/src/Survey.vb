''' <summary>
''' Its link opens the announcement page under Module1.appNameSpace in the browser, then closes the
''' form.
''' </summary>
Public Class Survey

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("http://www.vendor-site.example/" & Module1.appNameSpace & "/announcement.htm")

        Me.Close()
    End Sub
End Class
