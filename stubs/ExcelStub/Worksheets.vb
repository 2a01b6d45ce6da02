' Part of the Excel stand-in (see Application.vb): a workbook's Worksheets collection, with the members 001
' calls: Count and Item (1-based or by name, the default member).
Namespace ExcelStub

    Public Class Worksheets
        Private ReadOnly book As Workbook

        Friend Sub New(book As Workbook)
            Me.book = book
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                SyncLock Application.sync
                    Return book.Current().Workbook.Worksheets.Count
                End SyncLock
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As Worksheet
            Get
                SyncLock Application.sync
                    Dim i = 0
                    For Each sheet In book.Current().Workbook.Worksheets
                        i += 1
                        If TypeOf Index Is String Then
                            If String.Equals(sheet.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return New Worksheet(book, sheet.Name)
                        ElseIf i = CInt(Index) Then
                            Return New Worksheet(book, sheet.Name)
                        End If
                    Next
                    ' A missing sheet throws IndexOutOfRangeException in this stub, whereas Excel
                    ' through interop raises a COMException.
                    Throw New IndexOutOfRangeException("No worksheet " & CStr(Index) & " in " & book.Name)
                End SyncLock
            End Get
        End Property
    End Class

End Namespace
