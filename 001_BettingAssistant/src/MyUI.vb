''' <summary>
''' MyNumericUpdown
''' </summary>
Class myNumericUpdown
    Inherits NumericUpDown
    Public textValue As String = "1.01"
    Event textBoxChanged()
    ''' <summary>
    ''' Stays True only while a typed value is being written back to Value, so UpdateEditText does
    ''' not rewrite the text (and move the caret) under the user's typing.
    ''' </summary>
    Dim keyboardEntry As Boolean
    Public binaryMarket As Boolean
    Public asianMarket As Boolean
    Public tb As betfairTabPage
    ''' <summary>
    ''' With a tab page attached, typed text is snapped through getNearestOdds using that tab's
    ''' asian and line market settings before it becomes Value; a text of exactly "0" is ignored.
    ''' Without a tab page, the parsed number is taken as it stands.
    ''' </summary>
    Protected Overrides Sub OnTextBoxTextChanged(source As Object, e As EventArgs)
        If Not IsNothing(tb) Then
            Try
                textValue = Text
                If textValue <> "0" Then
                    keyboardEntry = True
                    Dim val As Decimal
                    val = getNearestOdds(getVal(textValue), 1, tb.asianMarket, False, tb.lineMarket, tb.lineMarketMinUnit, tb.lineMarketMaxUnit, tb.lineMarketInterval)
                    ' A zero from getNearestOdds falls back to the lowest price of 1.01, or to the
                    ' tab's minimum unit when it is a line market.
                    If val = 0 Then
                        val = 1.01D
                        If val = 1.01D And tb.lineMarket Then
                            val = tb.lineMarketMinUnit
                        End If
                    End If
                    ' Value is assigned only when it differs, which avoids a needless
                    ' ValueChanged.
                    If Me.Value <> val Then
                        Me.Value = val
                    End If
                    ' The flag is cleared before textBoxChanged is raised, so any value a handler
                    ' sets refreshes the displayed text normally.
                    keyboardEntry = False
                    RaiseEvent textBoxChanged()
                End If
            Catch e1 As Exception
                ' If the assignment fails, for example a value outside Minimum or Maximum, the
                ' flag is still cleared and textBoxChanged is not raised.
                keyboardEntry = False
            End Try
        Else
            Try
                textValue = Text
                Me.Value = getVal(textValue)
                RaiseEvent textBoxChanged()
            Catch e1 As Exception
                keyboardEntry = False
            End Try
        End If
    End Sub
    Protected Overrides Sub UpdateEditText()
        'Don't update while the user is typing,
        'this introduces both weird seletion
        'and text positioning code to solve.
        'Only update when we provide the value,
        'like with the 'up' and 'down' buttons.
        If Not keyboardEntry Then MyBase.UpdateEditText()
    End Sub


End Class

''' <summary>
''' MySplitContainer
''' </summary>
Public Class MySplitContainer
    Inherits Panel
    ''' <summary>
    ''' Added to splitterDistance plus 25 in resizeWidth, so 300 and 200 give a width of 525.
    ''' </summary>
    Public matchedLabelRight As Integer
    Public panel1 As New Panel
    Public panel2 As New Panel

    Dim splitterDistance_ As Integer
    Dim splitterWidth_ As Integer

    Dim splitterMoving As Boolean

    ''' <summary>
    ''' Changing the distance resizes panel1 and pushes panel2 to panel1's right edge plus the
    ''' splitter gap. Setting the same value does nothing.
    ''' </summary>
    Property splitterDistance As Integer
        Get
            Return splitterDistance_
        End Get
        Set(value As Integer)
            If splitterDistance_ <> value Then
                splitterDistance_ = value
                panel1.Width = value
                panel2.Left = panel1.Right + splitterWidth
            End If
        End Set
    End Property

    Property splitterWidth As Integer
        Get
            Return splitterWidth_
        End Get
        Set(value As Integer)
            splitterWidth_ = value
            panel2.Left = panel1.Right + value
        End Set
    End Property

    Sub New()
        MyBase.New()
        Me.BackColor = Color.DarkGray
        ' The 2-pixel gap left between the panels shows this control's DarkGray background as the
        ' splitter bar.
        splitterWidth = 2

        panel2.AutoScroll = True
        panel1.Height = Me.Height
        panel2.Height = Me.Height
        panel2.Left = panel1.Right + splitterWidth
        Me.Controls.Add(panel1)
        Me.Controls.Add(panel2)

    End Sub

    ''' <summary>
    ''' Shares splitterDistance minus 5 equally among panel1's ladders and places them left to
    ''' right. A distance of 205 with two ladders gives widths of 100 at lefts 0 and 100. A child
    ''' that is not a LadderPanel throws, and the catch silently ends the loop.
    ''' </summary>
    Public Sub resizeWidth()
        Try
            Me.Width = matchedLabelRight + 25 + splitterDistance
            Dim myladder As Object
            Dim myCounter As Integer
            For Each myladder In panel1.Controls
                CType(myladder, LadderPanel).Width = (splitterDistance - 5) / (panel1.Controls.Count)
                CType(myladder, LadderPanel).Left = myCounter * CType(myladder, LadderPanel).Width
                myCounter = myCounter + 1
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub MySplitContainer_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ' A drag starts only when the press lands inside the gap between the two panels.
        If e.X > panel1.Right And e.X < panel2.Left Then
            splitterMoving = True
        Else
            splitterMoving = False
        End If
    End Sub

    Private Sub MySplitContainer_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
        If Not splitterMoving Then
            Me.Cursor = Cursors.Default
            splitterMoving = False
        End If
    End Sub

    Private Sub MySplitContainer_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        If e.X > panel1.Right And e.X < panel2.Left Then
            Me.Cursor = Cursors.VSplit
        Else
            Me.Cursor = Cursors.Default
        End If
        ' While dragging, the splitter follows the mouse's x position. The ladders are resized
        ' only on mouse up.
        If splitterMoving Then splitterDistance = e.X
    End Sub

    Private Sub MySplitContainer_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp
        If splitterMoving Then
            splitterMoving = False
            resizeWidth()
            ' Stores the per-ladder width as a setting. It is skipped when there are no ladders,
            ' so the count is never zero.
            If panel1.Controls.Count > 0 Then My.Settings.ladderInterfaceLadderWidth = (splitterDistance - 5) / (panel1.Controls.Count)
        End If
    End Sub

    Private Sub MySplitContainer_ParentChanged(sender As Object, e As EventArgs) Handles MyBase.ParentChanged
        Try
            If IsNothing(Me.Parent) Then Exit Sub
            ' Giving both panels the parent's colour leaves only the gap showing dark.
            panel1.BackColor = Me.Parent.BackColor
            panel2.BackColor = Me.Parent.BackColor
        Catch e1 As Exception

        End Try
    End Sub

    Private Sub MySplitContainer_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        Try
            panel1.Height = Me.Height
            panel2.Height = Me.Height
            ' panel2 takes whatever width remains after panel1 and the gap.
            panel2.Width = Me.Width - (panel1.Width + splitterWidth)
        Catch e1 As Exception

        End Try
    End Sub
End Class


Public Class MyMenuItem
    Inherits MenuItem
    Public action As String
    Public Sub New(txt As String)
        Text = txt
    End Sub
End Class

Public Class myMarketDepth
    Public selecId As String
    Public marketDepth As AvailabilityInfo()
    Public Sub New()
    End Sub
End Class
