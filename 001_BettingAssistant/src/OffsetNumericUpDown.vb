''' <summary>
''' Three small WinForms controls: a numeric box that ignores the mouse wheel, a numeric box that
''' shows a leading plus sign on positive values only when its range allows negatives, and a panel
''' that does not scroll to a child that gains focus.
''' </summary>
Public Class NumericUpDownNoMouseWheel
    Inherits NumericUpDown

    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Disable the scrolling
    End Sub
End Class

Public Class OffsetNumericUpDown
    Inherits NumericUpDown
    Public Overrides Property Text As String
        Get
            Dim v As String
            If Minimum < 0 Then
                v = MyBase.Text
            Else
                v = Replace(MyBase.Text, "+", "")
            End If
            Return v
        End Get
        Set(value As String)
            ' With Minimum -10, setting "5" shows "+5"; with Minimum 0, the getter strips any
            ' plus.
            If Val(value) > 0 And Minimum < 0 Then
                value = "+" & value
            End If
            MyBase.Text = value

        End Set
    End Property

End Class
Public Class PanelNoScrollOnFocus
    Inherits Panel

    Protected Overrides Function ScrollToControl(ByVal activeControl As Control) As System.Drawing.Point
        ' Returning the current display origin leaves the scroll position unchanged when focus
        ' moves.
        Return Me.DisplayRectangle.Location

    End Function
End Class
