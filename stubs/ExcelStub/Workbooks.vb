' Part of the Excel stand-in (see Application.vb): Excel's Workbooks collection, with the members 001 calls:
' Count, Item (1-based or by name, the default member) and Open.
Namespace ExcelStub

    Public Class Workbooks
        Private ReadOnly app As Application

        Friend Sub New(app As Application)
            Me.app = app
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                SyncLock Application.sync
                    Return Application.openBooks.Count
                End SyncLock
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As Workbook
            Get
                SyncLock Application.sync
                    If TypeOf Index Is String Then
                        For Each book In Application.openBooks
                            If String.Equals(book.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return book
                        Next
                        Throw New IndexOutOfRangeException("No open workbook named " & CStr(Index))
                    End If
                    Return Application.openBooks(CInt(Index) - 1)
                End SyncLock
            End Get
        End Property

        ''' <summary>
        ''' Opens an .xlsx or .xlsm file, or returns the same workbook when that file is open already.
        ''' </summary>
        Public Function Open(Filename As String) As Workbook
            SyncLock Application.sync
                Dim book = Workbook.Find(Filename)
                If book Is Nothing Then
                    book = New Workbook(Filename, app)
                    Application.openBooks.Add(book)
                Else
                    ' Like Excel, opening an open workbook makes it the active one.
                    Application.openBooks.Remove(book)
                    Application.openBooks.Add(book)
                End If
                If Not book.openedBy.Contains(app) Then book.openedBy.Add(app)
                Return book
            End SyncLock
        End Function
    End Class

End Namespace
