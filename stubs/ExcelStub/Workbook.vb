' Part of the Excel stand-in (see Application.vb): one open workbook, an .xlsx or .xlsm file held in an EPPlus
' package. Members 001 calls: Name, FullName, Worksheets, Application. Every change is saved to the file at
' once (formulas are recalculated first); a change made to the file from outside is read in before the next use.
Imports System.IO
Imports OfficeOpenXml

Namespace ExcelStub

    Public Class Workbook
        Private ReadOnly path_ As String
        Private ReadOnly app As Application
        Private package As ExcelPackage
        ' Write time and length of the file as last read or saved here.
        Private stampTime As DateTime
        Private stampLength As Long
        Friend ReadOnly openedBy As New List(Of Application)
        Private closed As Boolean

        Friend Sub New(fileName As String, app As Application)
            path_ = Path.GetFullPath(fileName)
            Me.app = app
            If Not File.Exists(path_) Then Throw New FileNotFoundException("'" & fileName & "' could not be found.", fileName)
            load()
        End Sub

        ''' <summary>
        ''' The open workbook of a file, or Nothing.
        ''' </summary>
        Friend Shared Function Find(fileName As String) As Workbook
            Dim full = Path.GetFullPath(fileName)
            For Each book In Application.openBooks
                If book.path_ = full Then Return book
            Next
            Return Nothing
        End Function

        Public ReadOnly Property Name As String
            Get
                Return Path.GetFileName(path_)
            End Get
        End Property

        Public ReadOnly Property FullName As String
            Get
                Return path_
            End Get
        End Property

        Public ReadOnly Property Application As Application
            Get
                Return app
            End Get
        End Property

        Public ReadOnly Property Worksheets As Worksheets
            Get
                Return New Worksheets(Me)
            End Get
        End Property

        ''' <summary>
        ''' The package, read in again first when the file was changed from outside.
        ''' </summary>
        Friend Function Current() As ExcelPackage
            If closed Then Throw New InvalidOperationException("The workbook " & Name & " is closed.")
            Dim info As New FileInfo(path_)
            If info.Exists AndAlso (info.LastWriteTimeUtc <> stampTime OrElse info.Length <> stampLength) Then
                ' A file that another program is still writing cannot be read yet: a few tries, then the
                ' contents read last are used and the file is tried again at the next call.
                For attempt = 1 To 5
                    Try
                        load()
                        Exit For
                    Catch ex As Exception
                        Threading.Thread.Sleep(50)
                    End Try
                Next
            End If
            Return package
        End Function

        ''' <summary>
        ''' Called after cells were set: recalculates and saves the file.
        ''' </summary>
        Friend Sub Changed()
            Try
                package.Workbook.Calculate()
            Catch ex As Exception
                ' Formulas the calculator does not know keep their last values.
            End Try
            package.Save()
            stamp()
        End Sub

        Friend Sub Close()
            Application.openBooks.Remove(Me)
            closed = True
            package.Dispose()
        End Sub

        Private Sub load()
            Dim fresh As New ExcelPackage(New FileInfo(path_))
            ' Reading the workbook part makes a broken file fail here, before the old contents are let go.
            fresh.Workbook.Worksheets.Count.ToString()
            If package IsNot Nothing Then package.Dispose()
            package = fresh
            stamp()
        End Sub

        Private Sub stamp()
            Dim info As New FileInfo(path_)
            stampTime = info.LastWriteTimeUtc
            stampLength = info.Length
        End Sub
    End Class

End Namespace
