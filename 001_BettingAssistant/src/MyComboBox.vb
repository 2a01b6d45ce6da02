Public Class MyComboBox
    ' This class inherits from the standard ComboBox
    ' It ignores mouse wheel and key down messages

    Inherits ComboBox

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Only these two messages are dropped. Every other message reaches the base ComboBox.
        If (m.Msg <> 522) And (m.Msg <> 256) Then
            MyBase.WndProc(m)
        End If
    End Sub

End Class
