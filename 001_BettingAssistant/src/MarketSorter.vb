Public Class MarketSorter
    Implements IComparer

    Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
        ' Any failure, such as a node of another type, returns 0, so the pair counts as equal.
        Try
            Dim eventTreeNode1 As eventTreeNode = x
            Dim eventTreeNode2 As eventTreeNode = y
            Dim d1 = eventTreeNode1.bfEvent.startTime
            Dim d2 = eventTreeNode2.bfEvent.startTime

            'bfEvent.startTimeSoccerFixture is  introduces just for soccer, since the time of the match is totall off compared to the fixture listed
            'time. The result was that it looked like the sorting in the treeview was wrong
            If Not IsNothing(eventTreeNode1.bfEvent.startTimeSoccerFixture) And My.Settings.sortSoccerFixturesByTime Then
                d1 = eventTreeNode1.bfEvent.startTimeSoccerFixture
            End If
            If Not IsNothing(eventTreeNode2.bfEvent.startTimeSoccerFixture) And My.Settings.sortSoccerFixturesByTime Then
                d2 = eventTreeNode2.bfEvent.startTimeSoccerFixture
            End If

            'This if statement is because sometimes, d1 or d2 is nothing, and then it is sorted as event name instead.
            If IsNothing(d1) Or IsNothing(d2) Then
                If eventTreeNode1.bfEvent.eventName = eventTreeNode2.bfEvent.eventName Then
                    Return 0
                ElseIf eventTreeNode1.bfEvent.eventName > eventTreeNode2.bfEvent.eventName Then
                    Return 1
                ElseIf eventTreeNode1.bfEvent.eventName < eventTreeNode2.bfEvent.eventName Then
                    Return -1
                End If

            Else
                'If the dates are the same, then look at the name instead
                Dim minutesDiff = CInt(DateDiff(DateInterval.Minute, CDate(d1), CDate(d2)))
                If minutesDiff = 0 Then
                    If eventTreeNode1.bfEvent.eventName = eventTreeNode2.bfEvent.eventName Then
                        Return 0
                    ElseIf eventTreeNode1.bfEvent.eventName > eventTreeNode2.bfEvent.eventName Then
                        Return 1
                    ElseIf eventTreeNode1.bfEvent.eventName < eventTreeNode2.bfEvent.eventName Then
                        Return -1
                    End If
                End If
                If minutesDiff > 0 Then
                    Return -1
                Else
                    Return 1
                End If
            End If
        Catch ex As Exception
            'this catch code here because of a bug somwhere when one of the values are nothing. Then the compare function crashes and the whole BA crashes (including the tree view)

            Return 0
        End Try

    End Function


End Class
