''' <summary>
''' Tracks pending bets as rows of the grid's bound DataTable: removePendingBet drops a row only
''' while its refreshed flag is false, and setPendingBetRef stamps a row with its reference and an
''' "X" in Delete.
''' </summary>
Public Class BetsManagerGrid
    Inherits myGrid

    Private pendingBetNr As Long

    Public Sub New()
    End Sub

    Public Overloads Function addPendingBet(ByVal selecName As String, ByVal betType As String, ByVal stake As Decimal,
                                            ByVal odds As Decimal, ByVal selecId As Integer, ByVal marketId As Integer,
                                            ByVal persistType As Integer) As DataRow

        Dim row As DataRow

        Try

            row = Nothing

        Catch ex As Exception
            row = Nothing
        End Try

        Return row

    End Function

    Public Sub removePendingBet(row As DataRow)

        If Not IsNothing(row) Then
            If Not row("refreshed") Then
                Dim dataTbl As DataTable = DataSource
                Dim sort As String = dataTbl.DefaultView.Sort
                ' The view's sort expression is saved and cleared around the removal, then
                ' restored.
                dataTbl.DefaultView.Sort = ""
                dataTbl.Rows.Remove(row)
                dataTbl.DefaultView.Sort = sort
            End If
        End If

    End Sub

    Public Sub setPendingBetRef(row As DataRow, ref As Long)

        If Not IsNothing(row) Then
            ' A nonzero ref counts as true, so ref 0 leaves Ref unchanged but Delete is still set.
            If ref Then
                row("Ref") = ref.ToString
            End If
            row("Delete") = "X"
        End If

    End Sub

End Class
