''' <summary>
''' Sets this window's icon to the shared appIcon when it loads.
''' </summary>
Public Class ExcelErrorLog

    Private Sub ExcelErrorLog_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Icon = appIcon
    End Sub
End Class
