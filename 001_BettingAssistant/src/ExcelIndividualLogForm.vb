''' <summary>
''' Lets the user pick a workbook and worksheet from an Excel instance that is already running. Load
''' attaches to Excel, keeps the reference in xl and lists its workbooks. Each workbook choice then
''' makes populateWorkSheetList refill the worksheet list from that shared reference.
''' </summary>
Public Class ExcelIndividualLogForm

    Private xl As Object

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub ExcelIndividualLogForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' GetObject with no path attaches to a running Excel instead of starting one. If Excel
            ' isn't running it throws, and the handler returns with the lists unfilled.
            xl = GetObject(, "Excel.Application")
            Dim i As Integer
            workBookList.Items.Clear()
            For i = 1 To xl.Workbooks.Count
                workBookList.Items.Add(xl.Workbooks(i).Name)
            Next i
            workBookList.SelectedIndex = 0
            Call populateWorkSheetList()
            selectionList.SelectedIndex = 0
        Catch ex As System.Exception
            Exit Sub
        End Try
    End Sub

    Private Sub populateWorkSheetList()
        Try
            ' Update the worksheet list
            Dim i As Integer
            Dim workbook As Object
            workbook = Nothing
            ' Workbooks are matched by the name shown in the list. If none matches, workbook stays
            ' Nothing, so the Worksheets call below throws after the list has been cleared.
            For i = 1 To xl.Workbooks.Count
                If xl.Workbooks(i).Name = workBookList.Items(workBookList.SelectedIndex) Then
                    workbook = xl.Workbooks(i)
                End If
            Next i

            workSheetList.Items.Clear()
            For i = 1 To workbook.Worksheets.Count
                workSheetList.Items.Add(workbook.Worksheets(i).name)
            Next i
            workSheetList.SelectedIndex = 0
        Catch ex As System.Exception
            Exit Sub
        End Try
    End Sub

    Private Sub workBookList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles workBookList.SelectedIndexChanged
        Call populateWorkSheetList()
    End Sub

End Class
