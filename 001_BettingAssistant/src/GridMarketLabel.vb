''' <summary>
''' The market name label on top of a grid (StandardGridPanel). It shows the market name and, for
''' soccer, the score, and sizes its width to that text so the labels to its right can follow its
''' right edge. Hovering it shows the market's path and when its prices were last updated.
''' </summary>
Public Class GridMarketLabel
    Inherits Label

    Private marketName_ As String = ""
    Private soccerScore_ As String = ""
    Public pathName As String = ""
    Public lastUpdateTime As Date
    Private infoToolTip As New ToolTip

    Public Property marketName As String
        Get
            Return marketName_
        End Get
        Set(value As String)
            If IsNothing(value) Then value = ""
            If value <> marketName_ Then
                marketName_ = value
                updateText()
            End If
        End Set
    End Property

    Public Property soccerScore As String
        Get
            Return soccerScore_
        End Get
        Set(value As String)
            If IsNothing(value) Then value = ""
            If value <> soccerScore_ Then
                soccerScore_ = value
                updateText()
            End If
        End Set
    End Property

    Private Sub updateText()
        Dim t As String = marketName_
        If Trim(soccerScore_) <> "" Then t = t & "  " & Trim(soccerScore_)
        Text = t
        ' AutoSize is off (the height follows the panel), so the width is set to the text here.
        Width = TextRenderer.MeasureText(t, Font).Width + Padding.Horizontal + 6
    End Sub

    Protected Overrides Sub OnFontChanged(e As EventArgs)
        MyBase.OnFontChanged(e)
        updateText()
    End Sub

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        MyBase.OnMouseEnter(e)
        Dim info As String = pathName
        If lastUpdateTime <> Date.MinValue Then
            If info <> "" Then info = info & vbNewLine
            info = info & "Prices updated: " & Format(lastUpdateTime, "HH:mm:ss")
        End If
        infoToolTip.SetToolTip(Me, info)
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then infoToolTip.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class
