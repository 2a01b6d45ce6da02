' Stand-in for the EO browser's WinForms host control (see WebView.vb): a plain Control that shows the
' WebView given to it.
Namespace EO.WinForm

    Public Class WebControl
        Inherits Control

        Private webView_ As Global.EO.WebBrowser.WebView

        Public Sub New()
            BackColor = Color.White
        End Sub

        Public Property WebView As Global.EO.WebBrowser.WebView
            Get
                Return webView_
            End Get
            Set(value As Global.EO.WebBrowser.WebView)
                If value Is webView_ Then Return
                If webView_ IsNot Nothing Then webView_.detach()
                webView_ = value
                If webView_ IsNot Nothing Then webView_.attachTo(Me)
            End Set
        End Property

    End Class

End Namespace
