''' <summary>
''' Fills the log grid with one row per transaction each time the form is shown, reading from the
''' transactions table. The caller must set that table before showing the form. Odds cells are
''' reformatted so a line break becomes " (" with a closing ")", and empty odds show blank.
''' </summary>
Public Class TransactionLog
    ''' <summary>
    ''' Must be assigned before the form is shown, because the Shown handler reads its rows
    ''' directly.
    ''' </summary>
    Public transactions As DataTable

    Private Sub TransactionLog_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Icon = Main.appIcon
    End Sub
    Private Sub TransactionLog_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Populate transaction log
        Dim i, betId As Integer
        Dim betRef, betDesc, betResponse As String
        Dim betTime As Date
        Dim bOdds(2), lOdds(2) As String

        ' Clearing first makes each showing rebuild the grid instead of appending duplicate rows.
        logGrid.Rows.Clear()

        If transactions.Rows.Count = 0 Then Exit Sub

        For i = 0 To transactions.Rows.Count - 1

            betId = transactions.Rows(i).Item("id")
            betTime = transactions.Rows(i).Item("date")
            betRef = transactions.Rows(i).Item("ref").ToString
            betDesc = transactions.Rows(i).Item("description").ToString
            betResponse = transactions.Rows(i).Item("apiResponse").ToString
            Dim responseTime As Integer = transactions.Rows(i).Item("responseTime")
            ' For example, "1.5" & vbLf & "200" becomes "1.5 (200)", while an empty cell becomes
            ' just ")".
            bOdds(0) = Replace(transactions.Rows(i).Item("bOdds1").ToString, vbLf, " (") & ")"
            bOdds(1) = Replace(transactions.Rows(i).Item("bOdds2").ToString, vbLf, " (") & ")"
            bOdds(2) = Replace(transactions.Rows(i).Item("bOdds3").ToString, vbLf, " (") & ")"
            lOdds(0) = Replace(transactions.Rows(i).Item("lOdds1").ToString, vbLf, " (") & ")"
            lOdds(1) = Replace(transactions.Rows(i).Item("lOdds2").ToString, vbLf, " (") & ")"
            lOdds(2) = Replace(transactions.Rows(i).Item("lOdds3").ToString, vbLf, " (") & ")"

            ' That lone ")" is what an empty source cell leaves behind, so it is reset to blank.
            If bOdds(0) = ")" Then bOdds(0) = ""
            If bOdds(1) = ")" Then bOdds(1) = ""
            If bOdds(2) = ")" Then bOdds(2) = ""
            If lOdds(0) = ")" Then lOdds(0) = ""
            If lOdds(1) = ")" Then lOdds(1) = ""
            If lOdds(2) = ")" Then lOdds(2) = ""

            ' The values are placed by position, so their order must match the grid's column
            ' order. Back odds go in reverse (third to first) and lay odds in order (first to
            ' third).
            logGrid.Rows.Add(
                betId,
                betTime,
                betRef,
                betDesc,
                betResponse,
                responseTime,
                bOdds(2),
                bOdds(1),
                bOdds(0),
             lOdds(0),
             lOdds(1),
             lOdds(2)
             )
        Next
    End Sub
End Class
