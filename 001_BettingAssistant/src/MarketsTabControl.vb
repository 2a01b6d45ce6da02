' Paints a custom tab strip for betting markets, with each tab's look set by its market page and
' by user settings. The DrawItem handler chooses a fill and a text colour from the market state. A
' red or dark orange fill means something was suspended or matched while the tab was hidden, green
' text means in play, and a page can also set its own RGB colour. Titles can be split onto two
' lines by splitMarketName. Drawing can be turned off and back on around bulk updates, and a
' repaint can be requested from another thread.
Imports System.ComponentModel

Public Class MarketsTabControl
    Inherits TabControl

    ' notifications that come in on the WM_NOTIFY message
    Const WM_USER As Long = &H400&
    Const WM_NOTIFY As Long = &H4E&
    Const WM_REFLECT As Long = WM_USER + &H1C00&

    Const TCN_FIRST As Long = -550&
    Const TCN_SELCHANGE As Long = TCN_FIRST - 1
    Const TCN_SELCHANGING As Long = TCN_FIRST - 2

    ''' <summary>
    ''' Sent with wParam False, the window stops repainting; sent with True, repainting is allowed
    ''' again.
    ''' </summary>
    Const WM_SETREDRAW As Integer = &HB

    Private Delegate Sub refreshTabDeleg()

    ''' <summary>
    ''' Distances from the tab's right edge to the info and close buttons, written by DrawItem. They
    ''' are set only when the matching setting is on, so otherwise they keep their last value.
    ''' </summary>
    Public infoButtonOffset As Integer
    Public closeButtonOffset As Integer

    ''' <summary>
    ''' wParam is declared Boolean so the redraw flag for WM_SETREDRAW can be passed directly as
    ''' True or False.
    ''' </summary>
    Private Declare Auto Function SendMessage Lib "user32.dll" _
                Alias "SendMessage" (ByVal hWnd As IntPtr,
                ByVal wMsg As Integer,
                ByVal wParam As Boolean,
                ByVal lParam As Integer) _
                As Integer

    Public Event SelectedIndexChanging(ByVal sender As Object, ByVal e As CancelEventArgs)

    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' Turning redraw back on does not repaint by itself, so pass True to force a Refresh of the
    ''' changes made while drawing was off.
    ''' </summary>
    Public Sub ResumeDrawing(ByVal Redraw As Boolean)
        SendMessage(Me.Handle, WM_SETREDRAW, True, 0)
        If Redraw Then
            Me.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Call this before changes that would each cause a repaint, then call ResumeDrawing once they
    ''' are done.
    ''' </summary>
    Public Sub SuspendDrawing()
        SendMessage(Me.Handle, WM_SETREDRAW, False, 0)
    End Sub
    ''' <summary>
    ''' Invoke runs refreshTab on the thread that owns the control's handle and waits for it to
    ''' finish. Any exception from the call is swallowed, so the calling thread carries on.
    ''' </summary>
    Public Sub refreshFromThread()
        Try
            Dim MyDelegate As refreshTabDeleg
            MyDelegate = AddressOf refreshTab
            Me.Invoke(MyDelegate)


        Catch ex As Exception

        End Try

    End Sub
    Private Sub refreshTab()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Always returns two elements. A name is split only if it contains " - " and the character
    ''' five places after the dash's 1-based index is ":". For example, "Ascot - 14:30 Hcap" has
    ''' index 6, position 11 is ":", so the result is "Ascot" and "14:30 Hcap". Any other name gives
    ''' the whole name and "".
    ''' </summary>
    Private Function splitMarketName(ByVal n As String) As String()
        Dim s(1) As String
        s(0) = n
        s(1) = ""

        Try
            ' InStr returns 0 when there is no match, and VB treats 0 as False.
            If InStr(n, " - ") Then
                If Mid(n, InStr(n, " - ") + 5, 1) = ":" Then
                    Dim index As Integer = InStr(n, " - ")
                    s(0) = Mid(n, 1, index - 1)
                    s(1) = Mid(n, index + 3, Len(n) - (index + 2))
                End If
            End If

        Catch ex As Exception

        End Try
        Return s
    End Function
    Private Sub MarketsTabControl_DrawItem(sender As Object, e As DrawItemEventArgs) Handles Me.DrawItem
        Try

            Dim s As String()

            Dim tabFont As Font = New Font("Arial", 7)
            Dim tabFontBold As Font = New Font("Arial", 7, FontStyle.Bold)
            Dim inRunningBrush As SolidBrush = New SolidBrush(My.Settings.inRunningTabBackColor)
            Dim inRunningBrushForeColor As SolidBrush = New SolidBrush(My.Settings.inRunningTabForeColor)
            Dim inRunningPen As Pen = New Pen(My.Settings.inRunningTabBackColor)

            Dim headerRect As Rectangle
            Dim selectionRect As Rectangle

            ' Fill area inset from the tab bounds: 4 px in from the left, 2 px down, 6 px narrower
            ' and 2 px shorter.
            Dim r As New Rectangle(e.Bounds.X + 4, e.Bounds.Y + 2, e.Bounds.Width - 6, e.Bounds.Height - 2)

            ' Only the poker page is not a betfairTabPage, so it takes the plain branch at the
            ' end.
            If Not TabPages(e.Index).Name = "PokerTabPage" Then

                Dim m As betfairTabPage = TabPages(e.Index)
                ' A nonzero selectedLayoutRow is a 1-based index into the inner TabControl2. That
                ' inner page then supplies the text and state, so row 2 reads TabPages(1).
                If m.selectedLayoutRow Then
                    m = m.TabControl2.TabPages(m.selectedLayoutRow - 1)
                End If
                ' The first text line is as wide as the configured tab width and as tall as the
                ' bold font plus 2. It loses 20 px when the market is in play, to make room for
                ' the delay.
                headerRect = New Rectangle(e.Bounds.X, e.Bounds.Y, My.Settings.tabWidth, tabFontBold.Height + 2)
                If m.marketInPlay Then
                    headerRect.Width -= 20
                End If

                If Not My.Settings.tabTwoLineTitle Then
                    headerRect.Y += 2
                End If

                ' Room for the buttons: the close button alone takes 17 px and the info button
                ' alone takes 19. With both, 36 px are taken and the info button sits at 36, to
                ' the left of the close button at 17.
                If My.Settings.closeButtonOnTab And Not My.Settings.marketInfoButtonOnTab Then
                    headerRect.Width -= 17
                    closeButtonOffset = 17
                End If

                If My.Settings.marketInfoButtonOnTab And Not My.Settings.closeButtonOnTab Then
                    headerRect.Width -= 19
                    infoButtonOffset = 19
                End If

                If My.Settings.marketInfoButtonOnTab And My.Settings.closeButtonOnTab Then
                    headerRect.Width -= 36
                    infoButtonOffset = 36
                    closeButtonOffset = 17
                End If
                ' The second title line sits one pixel below the first and has the same size.
                selectionRect = New Rectangle(headerRect.X, headerRect.Bottom + 1, headerRect.Width, headerRect.Height)
                ' The 20 px area right of the first line that holds the in-play delay in
                ' parentheses.
                Dim inPlayRect As Rectangle = New Rectangle(headerRect.Right + 1, headerRect.Y, 20, headerRect.Height)
                If My.Settings.tabTwoLineTitle Then
                    s = splitMarketName(m.Text)
                Else
                    Dim a() As String = splitMarketName(m.Text)
                    ReDim s(0)
                    If a(1) <> "" Then
                        s(0) = a(1) + " - " + a(0)
                    Else
                        s(0) = m.Text

                    End If
                End If

                If SelectedIndex = e.Index Then
                    If m.marketInPlay Then
                        e.Graphics.FillRectangle(inRunningBrush, r)
                        TextRenderer.DrawText(e.Graphics, Trim(s(0)), tabFont, headerRect, My.Settings.inRunningTabForeColor, TextFormatFlags.EndEllipsis)
                        If s.Length > 1 Then
                            TextRenderer.DrawText(e.Graphics, Trim(s(1)), tabFont, selectionRect, My.Settings.inRunningTabForeColor, TextFormatFlags.EndEllipsis)
                        End If
                        e.Graphics.DrawString("(" + m.inPlayDelay.ToString + ")", tabFontBold, inRunningBrushForeColor, inPlayRect)
                    Else
                        ' A tabColor of 0 means no custom colour, so the betting-options
                        ' background is used.
                        If m.tabColor = 0 Then
                            Using optionsBrush As New SolidBrush(My.Settings.bettingOptionsBackColor)
                                e.Graphics.FillRectangle(optionsBrush, r)
                            End Using
                        Else
                            ' tabColor holds 0xRRGGBB. For example, &H1E90FF gives red 30, green
                            ' 144 and blue 255. Masking first makes each division exact.
                            Dim Result1 = (m.tabColor And &HFF0000) / &H10000
                            Dim Result2 = (m.tabColor And &HFF00) / &H100
                            Dim Result3 = m.tabColor And &HFF
                            Using tabBrush As New SolidBrush(Color.FromArgb(255, Result1, Result2, Result3))
                                e.Graphics.FillRectangle(tabBrush, r)
                            End Using

                        End If
                        TextRenderer.DrawText(e.Graphics, Trim(s(0)), tabFont, headerRect, Color.Black, TextFormatFlags.EndEllipsis)
                        If s.Length > 1 Then
                            TextRenderer.DrawText(e.Graphics, Trim(s(1)), tabFont, selectionRect, Color.Black, TextFormatFlags.EndEllipsis)
                        End If
                    End If

                Else
                    ' Text on unselected tabs is narrowed by 5 px, and the delay moves left by the
                    ' same amount.
                    headerRect.Width -= 5
                    inPlayRect.X -= 5
                    'set color of unselected tab when there are matched bets
                    Dim parent As betfairTabPage
                    Dim mbet As Boolean = False
                    Dim sbet As Boolean = False
                    ' Flags are gathered from the top-level page (the parent, or m itself) and
                    ' from every inner page. A whole market group is therefore marked even when
                    ' the event happened on a layout page that is not shown.
                    If Not IsNothing(m.parentTabPage) Then
                        parent = m.parentTabPage
                    Else
                        parent = m
                    End If
                    If parent.matchedWhileNotVisible Then
                        mbet = True
                    End If
                    If parent.suspendedWhileNotVisible Then
                        sbet = True
                    End If
                    If parent.TabControl2.TabCount > 0 Then
                        Dim x As Integer
                        For x = 0 To parent.TabControl2.TabCount - 1
                            If CType(parent.TabControl2.TabPages(x), betfairTabPage).matchedWhileNotVisible Then
                                mbet = True
                            End If
                            If CType(parent.TabControl2.TabPages(x), betfairTabPage).suspendedWhileNotVisible Then
                                sbet = True
                            End If

                        Next
                    End If

                    If m.suspendedWhileNotVisible Or sbet Or m.matchedWhileNotVisible Or mbet Then
                        ' Suspended takes precedence: red for suspended, and dark orange only when
                        ' there were matches alone.
                        If m.suspendedWhileNotVisible Or sbet Then
                            e.Graphics.FillRectangle(Brushes.Red, r)
                        Else
                            e.Graphics.FillRectangle(Brushes.DarkOrange, r)
                        End If
                        TextRenderer.DrawText(e.Graphics, Trim(s(0)), tabFont, headerRect, Color.White, TextFormatFlags.EndEllipsis)

                        If s.Length > 1 Then
                            TextRenderer.DrawText(e.Graphics, Trim(s(1)), tabFont, selectionRect, Color.White, TextFormatFlags.EndEllipsis)
                        End If
                    Else
                        ' A nonzero colour fills the tab, and zero leaves the default background.
                        If m.tabColor Then
                            Dim Result1 = (m.tabColor And &HFF0000) / &H10000
                            Dim Result2 = (m.tabColor And &HFF00) / &H100
                            Dim Result3 = m.tabColor And &HFF
                            Using tabBrush As New SolidBrush(Color.FromArgb(255, Result1, Result2, Result3))
                                e.Graphics.FillRectangle(tabBrush, r)
                            End Using


                        End If
                        If m.marketInPlay Then
                            TextRenderer.DrawText(e.Graphics, Trim(s(0)), tabFont, headerRect, Color.Green, TextFormatFlags.EndEllipsis)
                            If s.Length > 1 Then
                                TextRenderer.DrawText(e.Graphics, Trim(s(1)), tabFont, selectionRect, Color.Green, TextFormatFlags.EndEllipsis)
                            End If
                            e.Graphics.DrawString("(" + m.inPlayDelay.ToString + ")", tabFont, Brushes.Green, inPlayRect)
                        Else
                            TextRenderer.DrawText(e.Graphics, Trim(s(0)), tabFont, headerRect, Color.Black, TextFormatFlags.EndEllipsis)

                            If s.Length > 1 Then
                                TextRenderer.DrawText(e.Graphics, Trim(s(1)), tabFont, selectionRect, Color.Black, TextFormatFlags.EndEllipsis)
                            End If
                        End If
                    End If
                End If
                ' A blue 13 px circle marked "i" is drawn at infoButtonOffset from the right edge.
                ' It is skipped for the placeholder "No market" page.
                If Not m.Text = "No market" And My.Settings.marketInfoButtonOnTab Then
                    e.Graphics.FillEllipse(Brushes.Blue, e.Bounds.X + e.Bounds.Width - infoButtonOffset, e.Bounds.Top + 3, 13, 13)
                    e.Graphics.DrawString("i", tabFont, Brushes.White, e.Bounds.X + e.Bounds.Width - (infoButtonOffset - 4), e.Bounds.Y + 4)

                End If

                ' The close box appears only when there is more than one tab, so the last tab has
                ' no close box.
                If TabCount > 1 And My.Settings.closeButtonOnTab Then
                    e.Graphics.FillRectangle(Brushes.LightGray, e.Bounds.X + e.Bounds.Width - closeButtonOffset, e.Bounds.Top + 3, 13, 13)
                    e.Graphics.DrawString("X", tabFontBold, Brushes.Red, e.Bounds.X + e.Bounds.Width - (closeButtonOffset - 2), e.Bounds.Y + 4)
                End If
            Else   ' if poker window
                ' The poker tab always uses black text; only the selected one gets the options
                ' background.
                headerRect = New Rectangle(e.Bounds.X, e.Bounds.Y, My.Settings.tabWidth, tabFontBold.Height + 2)
                If SelectedIndex = e.Index Then
                    Using optionsBrush As New SolidBrush(My.Settings.bettingOptionsBackColor)
                        e.Graphics.FillRectangle(optionsBrush, r)
                    End Using
                    TextRenderer.DrawText(e.Graphics, TabPages(e.Index).Text, tabFont, headerRect, Color.Black, TextFormatFlags.EndEllipsis)

                Else
                    TextRenderer.DrawText(e.Graphics, TabPages(e.Index).Text, tabFont, headerRect, Color.Black, TextFormatFlags.EndEllipsis)

                End If

            End If
            tabFont.Dispose()
            tabFontBold.Dispose()
            inRunningBrush.Dispose()
            inRunningBrushForeColor.Dispose()
            inRunningPen.Dispose()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The height fits two text lines (26) or one (17). The width matches the tabWidth that
    ''' DrawItem uses for the title area.
    ''' </summary>
    Public Sub setTabSize()
        If My.Settings.tabTwoLineTitle Then
            Me.ItemSize = New Size(My.Settings.tabWidth, 26)
        Else
            Me.ItemSize = New Size(My.Settings.tabWidth, 17)
        End If
    End Sub
End Class
