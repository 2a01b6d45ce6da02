Imports System.Collections.Specialized

''' <summary>
''' The market tree's favourite-sports filter (the tab's favourites button). It lists the exchange's
''' sports, ticks those in My.Settings.favSports (sport ids as text), and on OK stores the ticked
''' ids and My.Settings.favAllSports. The tree asks the exchange only for the favourite sports, so
''' a change reloads it.
''' </summary>
Public Class FavouriteSports

    ''' <summary>
    ''' The sport id of each list item, in list order.
    ''' </summary>
    Private sportIds As New List(Of String)

    Private Sub FavouriteSports_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim sports As New SortedList
        Try
            Dim exch As New exchAPI
            Dim resp As GetEventTypesResp = exch.getEventTypes("en")
            If Not IsNothing(resp) AndAlso Not IsNothing(resp.eventTypeItems) Then
                For Each et As EventType In resp.eventTypeItems
                    ' The Betdaq list leaves empty slots where a name repeats.
                    If Not IsNothing(et) AndAlso Not IsNothing(et.name) Then
                        If Not sports.ContainsKey(et.name) Then sports.Add(et.name, et.id.ToString)
                    End If
                Next
            End If
        Catch ex As Exception
            logDiagnostic(Nothing, "Favourite sports: error listing sports:" & ex.ToString, Nothing)
        End Try

        Dim saved As StringCollection = My.Settings.favSports
        For Each de As DictionaryEntry In sports
            addSport(CStr(de.Key), CStr(de.Value), Not IsNothing(saved) AndAlso saved.Contains(CStr(de.Value)))
        Next
        ' Favourites the exchange did not list this time are kept, under their id.
        If Not IsNothing(saved) Then
            For Each id As String In saved
                If Not sportIds.Contains(id) Then addSport("Sport " & id, id, True)
            Next
        End If
        ' With no list saved every sport is a favourite, as the tree reads it.
        allSportsCheckBox.Checked = My.Settings.favAllSports Or IsNothing(saved)
        sportsList.Enabled = Not allSportsCheckBox.Checked
    End Sub

    Private Sub addSport(ByVal name As String, ByVal id As String, ByVal fav As Boolean)
        sportsList.Items.Add(name, fav)
        sportIds.Add(id)
    End Sub

    Private Sub allSportsCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles allSportsCheckBox.CheckedChanged
        sportsList.Enabled = Not allSportsCheckBox.Checked
    End Sub

    Private Sub okButton_Click(sender As Object, e As EventArgs) Handles okButton.Click
        If Not allSportsCheckBox.Checked And sportsList.CheckedIndices.Count = 0 Then
            MsgBox("Tick at least one sport, or All sports.", MsgBoxStyle.Exclamation, "Favourite Sports")
            Exit Sub
        End If

        Dim favs As New StringCollection
        For Each i As Integer In sportsList.CheckedIndices
            favs.Add(sportIds(i))
        Next

        Dim changed As Boolean = My.Settings.favAllSports <> allSportsCheckBox.Checked
        If Not allSportsCheckBox.Checked Then
            Dim saved As StringCollection = My.Settings.favSports
            If IsNothing(saved) OrElse saved.Count <> favs.Count Then
                changed = True
            Else
                For Each id As String In favs
                    If Not saved.Contains(id) Then changed = True
                Next
            End If
        End If

        My.Settings.favAllSports = allSportsCheckBox.Checked
        My.Settings.favSports = favs
        My.Settings.Save()

        If changed Then
            Try
                ' Reload the tree with the new filter.
                MainForm.selectMarketTreeFrm.selectMarketTree.listMarkets(True)
            Catch ex As Exception
                logDiagnostic(Nothing, "Favourite sports: error reloading market tree:" & ex.ToString, Nothing)
            End Try
        End If

        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
