''' <summary>
''' A DataGridView whose message handling silently discards any exception thrown while the base grid
''' processes window messages.
''' </summary>
Public Class popupPricesGrid
    Inherits DataGridView

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Try
            MyBase.WndProc(m)
        Catch ex As Exception
        End Try
    End Sub
End Class
