''' <summary>
''' The tooltip the price grid shows over a selection: horse form, notes or silks description,
''' which can run to several long lines. It is drawn by hand so that the whole of toolTipText is
''' shown, wrapped to a readable width.
''' </summary>
Public Class GridSelectionToolTip
    Inherits ToolTip

    Public toolTipText As String = ""
    Private Const maxWidth As Integer = 400
    Private textFont As New Font("Arial", 9)

    Public Sub New()
        MyBase.New()
        OwnerDraw = True
    End Sub

    Private Function shownText(ByVal t As String) As String
        If Not IsNothing(toolTipText) AndAlso toolTipText <> "" Then Return toolTipText
        Return t
    End Function

    Private Sub GridSelectionToolTip_Popup(sender As Object, e As PopupEventArgs) Handles Me.Popup
        Dim t As String = shownText(GetToolTip(e.AssociatedControl))
        Dim sz As Size = TextRenderer.MeasureText(t, textFont, New Size(maxWidth, Integer.MaxValue), TextFormatFlags.WordBreak)
        e.ToolTipSize = New Size(Math.Min(sz.Width, maxWidth) + 8, sz.Height + 6)
    End Sub

    Private Sub GridSelectionToolTip_Draw(sender As Object, e As DrawToolTipEventArgs) Handles Me.Draw
        e.Graphics.FillRectangle(SystemBrushes.Info, e.Bounds)
        e.Graphics.DrawRectangle(SystemPens.InfoText, New Rectangle(e.Bounds.X, e.Bounds.Y, e.Bounds.Width - 1, e.Bounds.Height - 1))
        Dim textBounds As New Rectangle(e.Bounds.X + 4, e.Bounds.Y + 3, e.Bounds.Width - 8, e.Bounds.Height - 6)
        TextRenderer.DrawText(e.Graphics, shownText(e.ToolTipText), textFont, textBounds, SystemColors.InfoText, TextFormatFlags.WordBreak)
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then textFont.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class
