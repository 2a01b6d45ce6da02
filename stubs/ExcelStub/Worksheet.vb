' Part of the Excel stand-in (see Application.vb): one worksheet, with the members 001 calls: Name and Range.
Imports OfficeOpenXml

Namespace ExcelStub

    Public Class Worksheet
        Friend ReadOnly book As Workbook
        Private ReadOnly name_ As String

        Friend Sub New(book As Workbook, name As String)
            Me.book = book
            name_ = name
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return name_
            End Get
        End Property

        ''' <summary>
        ''' Range("A1", "C4"), Range("A1:C4") or Range("B2"); "$" signs are allowed.
        ''' </summary>
        Public Function Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            ' Unlike Excel, defined names, whole columns such as "A:A" and comma-joined areas are
            ' refused here with ArgumentException.
            Dim parts = CStr(Cell1).Split(":"c)
            Dim r1, c1, r2, c2 As Integer
            parseRef(parts(0), r1, c1)
            If Cell2 IsNot Nothing Then
                parseRef(CStr(Cell2), r2, c2)
            ElseIf parts.Length > 1 Then
                parseRef(parts(1), r2, c2)
            Else
                r2 = r1 : c2 = c1
            End If
            Return New Range(Me, Math.Min(r1, r2), Math.Min(c1, c2), Math.Max(r1, r2), Math.Max(c1, c2))
        End Function

        ''' <summary>
        ''' The EPPlus sheet, as the file now holds it.
        ''' </summary>
        Friend Function Sheet() As ExcelWorksheet
            For Each s In book.Current().Workbook.Worksheets
                ' Matched by name on each use: a sheet renamed since throws, while Excel's
                ' Worksheet keeps following it.
                If s.Name = name_ Then Return s
            Next
            Throw New InvalidOperationException("The worksheet " & name_ & " is no longer in " & book.Name)
        End Function

        ' "AB12" gives row 12, column 28.
        Private Shared Sub parseRef(ref As String, ByRef row As Integer, ByRef col As Integer)
            Dim s = ref.Replace("$", "").Trim().ToUpperInvariant()
            Dim i = 0
            col = 0
            Do While i < s.Length AndAlso Char.IsLetter(s(i))
                col = col * 26 + (AscW(s(i)) - 64)
                i += 1
            Loop
            If col = 0 OrElse i = s.Length OrElse Not Integer.TryParse(s.Substring(i), row) OrElse row < 1 Then
                Throw New ArgumentException("Not a cell reference: " & ref)
            End If
        End Sub
    End Class

End Namespace
