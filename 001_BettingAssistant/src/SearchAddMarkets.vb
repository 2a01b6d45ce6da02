''' <summary>
''' Lets the user search the market tree by include and exclude keys, in-play flags and a time
''' window, then lists the hits as checked items sorted by event start time. getMarkets hands back
''' whichever items are still checked. The searchInProgress flag is shared by the search, the
''' select-all box and the item-check handler, so check changes made by code don't set off the other
''' handler's logic. Loading sets the time window and switches off application-level keyboard
''' handling until the form closes.
''' </summary>
Public Class SearchAddMarkets
    Dim searchInProgress As Boolean
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        searchMarkets()
    End Sub
    Private Sub searchMarkets()
        Try
            Dim searchResultsTN() As eventTreeNode = Nothing
            ' Set before SelectAllCheckBox is re-ticked, so its CheckedChanged handler skips its
            ' loop over the items.
            searchInProgress = True
            SearchResults.Items.Clear()
            SelectAllCheckBox.Checked = True
            searchResultsTN = Module1.MainForm.selectMarketTreeFrm.selectMarketTree.searchMarkets(SearchKey.Text, SearchKeyExcl.Text, InPlayCheckBox.Checked, NotInPlayCheckBox.Checked, FromTime.Value, ToTime.Value)
            If Not IsNothing(searchResultsTN) Then
                sortMarketIds(searchResultsTN)
                Dim TN As eventTreeNode
                For Each TN In searchResultsTN
                    SearchResults.Items.Add(TN, True)
                Next TN
                MarketsFoundLabel.Text = searchResultsTN.Length.ToString & " markets found."
            Else
                MarketsFoundLabel.Text = "No markets found."
            End If
        Catch ex As Exception

        End Try
        ' Reset after the Try block, so the flag is cleared whether or not the search throws.
        searchInProgress = False
    End Sub
    ''' <summary>
    ''' Bubble sort, ascending by event start ticks, repeated until a pass makes no swap; equal
    ''' times are never swapped. Example: starts 3,1,2 become 1,3,2 then 1,2,3 in the first pass,
    ''' and the second pass ends the loop.
    ''' </summary>
    Private Sub sortMarketIds(ByRef marketIds() As eventTreeNode)
        If marketIds.Length > 1 Then
            Dim i As Integer
            Dim sorted As Boolean
            Dim swapST As eventTreeNode

            Do
                sorted = True
                For i = 0 To marketIds.Length - 2
                    If marketIds(i).bfEvent.startTime.Ticks > marketIds(i + 1).bfEvent.startTime.Ticks Then
                        swapST = marketIds(i)
                        marketIds(i) = marketIds(i + 1)
                        marketIds(i + 1) = swapST
                        sorted = False
                    End If
                Next

            Loop While sorted = False
        End If
    End Sub
    Public Function getMarkets() As eventTreeNode()
        Try
            Dim i As Integer
            Dim searchResultsTN() As eventTreeNode = Nothing
            ' Starts at -1 so the first checked item lands at index 0; with nothing checked the
            ' result stays Nothing rather than an empty array.
            Dim numberResultsChecked As Integer = -1

            For i = 0 To SearchResults.Items.Count - 1
                If SearchResults.GetItemCheckState(i) = CheckState.Checked Then
                    numberResultsChecked += 1
                    ReDim Preserve searchResultsTN(numberResultsChecked)
                    searchResultsTN(numberResultsChecked) = SearchResults.Items(i)
                End If
            Next i
            Return searchResultsTN
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Private Sub SearchKey_KeyPress(sender As Object, e As KeyPressEventArgs) Handles SearchKey.KeyPress
        ' Enter runs the search instead of being typed; stray line feeds are stripped and the
        ' caret is put back at the end.
        If e.KeyChar = vbCr Then
            e.Handled = True
            SearchKey.Text = Replace(SearchKey.Text, vbLf, "")
            SearchKey.SelectionStart = SearchKey.TextLength
            SearchKey.SelectionLength = 0
            searchMarkets()
        End If
    End Sub

    Private Sub SearchKeyExcl_KeyPress(sender As Object, e As KeyPressEventArgs) Handles SearchKeyExcl.KeyPress
        If e.KeyChar = vbCr Then
            e.Handled = True
            SearchKeyExcl.Text = Replace(SearchKeyExcl.Text, vbLf, "")
            SearchKeyExcl.SelectionStart = SearchKeyExcl.TextLength
            SearchKeyExcl.SelectionLength = 0
            searchMarkets()
        End If
    End Sub

    Private Sub SelectAllCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles SelectAllCheckBox.CheckedChanged
        Try
            If Not searchInProgress Then
                Dim i As Integer
                searchInProgress = True
                For i = 0 To SearchResults.Items.Count - 1
                    SearchResults.SetItemChecked(i, SelectAllCheckBox.Checked)
                Next
                searchInProgress = False
            End If
        Catch ex As Exception
            searchInProgress = False
        End Try
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the item's state changes, so GetItemChecked(e.Index) gives the old
    ''' state. atLeastOneUnchecked stays True only if every item will be checked after this change.
    ''' Example: with items 0 and 1 checked, ticking unchecked item 2 keeps it True.
    ''' </summary>
    Private Sub SearchResults_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles SearchResults.ItemCheck
        If Not searchInProgress Then
            Dim i As Integer
            Dim atLeastOneUnchecked As Boolean = True
            For i = 0 To SearchResults.Items.Count - 1
                If i = e.Index Then
                    If SearchResults.GetItemChecked(i) Then atLeastOneUnchecked = False
                Else
                    If Not SearchResults.GetItemChecked(i) Then
                        atLeastOneUnchecked = False
                    End If
                End If
            Next
            ' Guarded so the CheckedChanged handler doesn't then re-check or uncheck every item.
            searchInProgress = True
            SelectAllCheckBox.Checked = atLeastOneUnchecked
            searchInProgress = False
        End If
    End Sub

    Private Sub SearchAddMarkets_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ApplicationLevelKeyboardEvents.ignore = True
        ' Reuses the coupon filter window when one is set, otherwise today from 00:00:00 to
        ' 23:59:59.
        If couponFilterTimesSet Then
            FromTime.Value = couponFromTime
            ToTime.Value = couponToTime
        Else
            FromTime.Value = New DateTime(Now.Year, Now.Month, Now.Day, 0, 0, 0)
            ToTime.Value = New DateTime(Now.Year, Now.Month, Now.Day, 23, 59, 59)
        End If
    End Sub

    Private Sub SearchAddMarkets_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' Restores the keyboard handling switched off in Load.
        ApplicationLevelKeyboardEvents.ignore = False
    End Sub
End Class
