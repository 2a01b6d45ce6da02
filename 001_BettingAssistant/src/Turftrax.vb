''' <summary>
''' A panel of forty buttons that back or lay one runner in the market shown by the tab page held in
''' tb. Twenty buttons back and twenty lay, each passing a race card number from 1 to 20 to
''' backSelection or laySelection. Those methods look up the runner's row in tb.BetsData and hand
''' its index and stake to tb.backLaySelection. On load the form subscribes to tb's marketLoaded
''' event so its title follows tb.currentMarket, and it unsubscribes on close.
''' </summary>
Public Class Turftrax
    ''' <summary>
    ''' This form works through the tab page's BetsData table, market name, event and bet-placing
    ''' method. It must be assigned before the form is shown, because the Load handler dereferences
    ''' it.
    ''' </summary>
    Public tb As betfairTabPage

    ''' <summary>
    ''' Scans BetsData rows in order for one whose raceCardNo matches r. Val reads the leading
    ''' number of the text, so "3" and " 3" both match r = 3. Text with no leading digits gives 0
    ''' and never matches the 1 to 20 the buttons send. If no row matches, the loop ends without
    ''' placing a bet or showing any message.
    ''' </summary>
    Private Sub backSelection(ByVal r As Integer)
        Dim a As Integer
        For a = 0 To tb.BetsData.Rows.Count - 1
            If Val(tb.BetsData.Rows(a)("raceCardNo").ToString) = r Then
                ' Sends a back ("B") order at price "1.01" with the row's Back Stake text as the
                ' stake. The runner is identified to backLaySelection by the row index a, not by
                ' the race card number, so the row order of BetsData must not change between
                ' lookup and call.
                tb.backLaySelection("Turftrax", a, "B", "1.01", tb.BetsData.Rows(a)("Back Stake").ToString, False,
                                    True, False, True, True, False, False, -1, -1, -1, False, False, False, False, 0, False, 0, False,
                                    False, Nothing, "", False, "", 0, False)
                ' Stops at the first match, so if two rows share a race card number only the
                ' earlier row is bet on.
                Return
            End If
        Next
    End Sub
    ''' <summary>
    ''' Does the same lookup as backSelection, but sends a lay ("L") order at price "2" using the
    ''' row's Lay Stake text. The other arguments are identical, so a change to one call usually
    ''' needs the same change in the other.
    ''' </summary>
    Private Sub laySelection(ByVal r As Integer)
        Dim a As Integer
        For a = 0 To tb.BetsData.Rows.Count - 1
            If Val(tb.BetsData.Rows(a)("raceCardNo").ToString) = r Then
                tb.backLaySelection("Turftrax", a, "L", "2", tb.BetsData.Rows(a)("Lay Stake").ToString, False, True,
                                    False, True, True, False, False, -1, -1, -1, False, False, False, False, 0, False, 0, False,
                                    False, Nothing, "", False, "", 0, False)
                Return
            End If
        Next
    End Sub
    ''' <summary>
    ''' Buttons 1 to 20 back race card numbers 1 to 20, with Button n backing number n; Button7, for
    ''' example, backs runner 7.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        backSelection(1)
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        backSelection(2)
    End Sub

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button3.Click
        backSelection(3)
    End Sub

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button4.Click
        backSelection(4)
    End Sub

    Private Sub Button5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button5.Click
        backSelection(5)
    End Sub

    Private Sub Button6_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button6.Click
        backSelection(6)
    End Sub

    Private Sub Button7_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button7.Click
        backSelection(7)
    End Sub

    Private Sub Button8_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button8.Click
        backSelection(8)
    End Sub

    Private Sub Button9_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button9.Click
        backSelection(9)
    End Sub

    Private Sub Button10_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button10.Click
        backSelection(10)
    End Sub

    Private Sub Button11_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button11.Click
        backSelection(11)
    End Sub

    Private Sub Button12_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button12.Click
        backSelection(12)
    End Sub

    Private Sub Button13_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button13.Click
        backSelection(13)
    End Sub

    Private Sub Button14_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button14.Click
        backSelection(14)
    End Sub

    Private Sub Button15_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button15.Click
        backSelection(15)
    End Sub

    Private Sub Button16_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button16.Click
        backSelection(16)
    End Sub

    Private Sub Button17_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button17.Click
        backSelection(17)
    End Sub

    Private Sub Button18_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button18.Click
        backSelection(18)
    End Sub

    Private Sub Button19_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button19.Click
        backSelection(19)
    End Sub

    Private Sub Button20_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button20.Click
        backSelection(20)
    End Sub
    ''' <summary>
    ''' Buttons 21 to 40 lay race card numbers 1 to 20, with Button n laying number n - 20;
    ''' Button25, for example, lays runner 5.
    ''' </summary>
    Private Sub Button21_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button21.Click
        laySelection(1)
    End Sub

    Private Sub Button22_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button22.Click
        laySelection(2)
    End Sub

    Private Sub Button23_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button23.Click
        laySelection(3)
    End Sub

    Private Sub Button24_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button24.Click
        laySelection(4)
    End Sub

    Private Sub Button25_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button25.Click
        laySelection(5)
    End Sub

    Private Sub Button26_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button26.Click
        laySelection(6)
    End Sub

    Private Sub Button27_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button27.Click
        laySelection(7)
    End Sub

    Private Sub Button28_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button28.Click
        laySelection(8)
    End Sub

    Private Sub Button29_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button29.Click
        laySelection(9)
    End Sub

    Private Sub Button30_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button30.Click
        laySelection(10)
    End Sub

    Private Sub Button31_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button31.Click
        laySelection(11)
    End Sub

    Private Sub Button32_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button32.Click
        laySelection(12)
    End Sub

    Private Sub Button33_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button33.Click
        laySelection(13)
    End Sub

    Private Sub Button34_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button34.Click
        laySelection(14)
    End Sub

    Private Sub Button35_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button35.Click
        laySelection(15)
    End Sub

    Private Sub Button36_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button36.Click
        laySelection(16)
    End Sub

    Private Sub Button37_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button37.Click
        laySelection(17)
    End Sub

    Private Sub Button38_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button38.Click
        laySelection(18)
    End Sub

    Private Sub Button39_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button39.Click
        laySelection(19)
    End Sub

    Private Sub Button40_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button40.Click
        laySelection(20)
    End Sub

    Private Sub Turftrax_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Subscribing here rather than in the constructor lets the caller set tb after creating
        ' the form but before showing it.
        AddHandler tb.marketLoaded, AddressOf marketLoaded
    End Sub

    Private Sub Turftrax_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Without this removal, tb's event would keep a delegate to the closed form, which would
        ' keep the form reachable and still run marketLoaded on it.
        RemoveHandler tb.marketLoaded, AddressOf marketLoaded
    End Sub

    Private Sub marketLoaded()
        ' Each time tb raises marketLoaded, the window title is replaced with tb.currentMarket, so
        ' the title names the market that the buttons will bet into.
        Me.Text = tb.currentMarket
    End Sub

End Class
