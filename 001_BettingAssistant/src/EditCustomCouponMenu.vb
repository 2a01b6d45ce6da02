''' <summary>
''' Lets the user edit an existing entry, or add a new one, in the customTreeCoupons setting. That
''' setting is a "#"-separated list of entries shaped sport|title|markets, with the markets joined
''' by "~". Call editMenuItems before showing the form to load an existing entry. If it is never
''' called, title_ stays Nothing, which VB compares equal to "", so saving appends a new entry
''' instead. The Load and Closed handlers raise and clear a shared keyboard flag for as long as the
''' form is open.
''' </summary>
Public Class EditCustomCouponMenu
    Private sport_ As String
    Private title_ As String
    ' For editing excisting custom menu items
    Public Sub editMenuItems(ByVal sport As String, ByVal title As String, ByVal markets As String)
        Try
            sport_ = sport
            ' The title is held with "&&" collapsed to "&", and this is the form the save step
            ' compares against the stored title.
            title_ = Replace(title, "&&", "&")
            TitleTB.Text = Replace(title, "&&", "&")
            ' Markets are shown separated by commas for editing and turned back into "~" when
            ' saved.
            MarketsTB.Text = Replace(markets, "~", ",")

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Dim changingMenu As String()
            Dim marketsMenu As String()

            Dim newTitle As String
            Dim newMarkets As String

            Dim di As Integer

            With My.Settings

                changingMenu = Split(.customTreeCoupons, "#")
                Dim retVal As String = ""

                If title_ <> "" Then

                    For di = 0 To changingMenu.Length - 1
                        marketsMenu = Split(changingMenu(di), "|")

                        ' Both tests ignore case, and the sport may carry a leading "*"; for
                        ' example, the entry "*Soccer|Goals|A~B" matches sport "soccer" with title
                        ' "goals". Only the first match is rewritten, and its stored sport field,
                        ' including any "*", is kept.
                        If marketsMenu.Length > 1 AndAlso (marketsMenu(0).ToUpper = sport_.ToUpper OrElse marketsMenu(0).ToUpper = "*" & sport_.ToUpper) AndAlso marketsMenu(1).ToUpper = title_.ToUpper Then
                            newTitle = TitleTB.Text
                            newMarkets = MarketsTB.Text

                            changingMenu(di) = marketsMenu(0) & "|" & newTitle & "|" & Replace(newMarkets, ",", "~")
                            Exit For
                        End If
                    Next

                Else
                    ' Split on an empty setting returns one empty element, so that slot is filled
                    ' in place; otherwise the array grows by one slot for the new entry.
                    If .customTreeCoupons <> "" Then ReDim Preserve changingMenu(changingMenu.Length)
                    changingMenu(changingMenu.Length - 1) = sport_ & "|" & TitleTB.Text & "|" & Replace(MarketsTB.Text, ",", "~")

                End If

                ' The entries are joined back with "#", and none is added after the last one.
                For i = 0 To changingMenu.Length - 1
                    retVal += changingMenu(i)

                    If i < changingMenu.Length - 1 Then retVal += "#"
                Next

                .customTreeCoupons = retVal

            End With

            Close()
        Catch ex As Exception
            ' An exception skips the assignment to customTreeCoupons, so the setting keeps its
            ' earlier value.
            Me.DialogResult = DialogResult.None
            MsgBox(ex.Message)
        End Try
    End Sub


    Private Sub EditCustomCouponMenu_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' This flag stays raised while the form is open, and the Closed handler must clear it
        ' again.
        ApplicationLevelKeyboardEvents.ignore = True
    End Sub

    Private Sub EditCustomCouponMenu_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
        ApplicationLevelKeyboardEvents.ignore = False
    End Sub
End Class
