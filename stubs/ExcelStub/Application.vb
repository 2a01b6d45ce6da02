' A stand-in for Excel's Application object (ProgId "Excel.Application"), not part of the product. There is
' no COM and no Excel here: CreateObject("Excel.Application") finds this class by its ProgId in this library
' beside the exe. It holds only the members the Excel link of 001 calls late-bound: Workbooks,
' ActiveWorkbook, Visible, DisplayAlerts and Quit.
' All instances are one running Excel: they see the same open workbooks. A workbook is an .xlsx or .xlsm file
' read and written with EPPlus; every change is saved back to the file at once, and a change made to the
' file by someone else is read in before the next use (that is how a person "types" into this Excel).
Imports System.Runtime.InteropServices

Namespace ExcelStub

    <ProgId("Excel.Application"), ComVisible(True)>
    Public Class Application

        ' One lock for the whole stand-in, like the one Excel process every caller talks to.
        Friend Shared ReadOnly sync As New Object
        Friend Shared ReadOnly openBooks As New List(Of Workbook)
        Private Shared ReadOnly instances As New List(Of Application)

        Private visible_ As Boolean
        Private displayAlerts_ As Boolean = True
        Private ReadOnly workbooks_ As Workbooks

        Public Sub New()
            workbooks_ = New Workbooks(Me)
            SyncLock sync
                instances.Add(Me)
            End SyncLock
        End Sub

        ''' <summary>
        ''' The running Excel, as GetObject(, "Excel.Application") finds it, or Nothing when none runs.
        ''' </summary>
        Public Shared Function Running() As Application
            SyncLock sync
                If instances.Count = 0 Then Return Nothing
                Return instances(0)
            End SyncLock
        End Function

        ''' <summary>
        ''' The open workbook of a file, as GetObject(path) finds it. A file that is not open is opened in
        ''' the running Excel, which is started if none runs.
        ''' </summary>
        Public Shared Function WorkbookOf(path As String) As Workbook
            SyncLock sync
                Dim book = Workbook.Find(path)
                If book IsNot Nothing Then Return book
                Dim app = Running()
                If app Is Nothing Then app = New Application
                Return app.Workbooks.Open(path)
            End SyncLock
        End Function

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return workbooks_
            End Get
        End Property

        ''' <summary>
        ''' The workbook opened last that is still open, or Nothing.
        ''' </summary>
        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                SyncLock sync
                    If openBooks.Count = 0 Then Return Nothing
                    Return openBooks(openBooks.Count - 1)
                End SyncLock
            End Get
        End Property

        Public Property Visible As Boolean
            Get
                Return visible_
            End Get
            Set(value As Boolean)
                visible_ = value
            End Set
        End Property

        Public Property DisplayAlerts As Boolean
            Get
                Return displayAlerts_
            End Get
            Set(value As Boolean)
                displayAlerts_ = value
            End Set
        End Property

        ''' <summary>
        ''' Ends this instance. The workbooks it opened close unless another instance opened them too
        ''' (changes are already in the files); when the last instance quits, Excel has stopped.
        ''' </summary>
        Public Sub Quit()
            SyncLock sync
                If Not instances.Remove(Me) Then Exit Sub
                For Each book In openBooks.ToArray()
                    book.openedBy.Remove(Me)
                    If book.openedBy.Count = 0 OrElse instances.Count = 0 Then book.Close()
                Next
            End SyncLock
        End Sub
    End Class

End Namespace
