''' <summary>
''' Stores a workbook's name and path as given to the constructor; its text form is the name alone.
''' </summary>
Public Class ExcelWorkBook
    Public pathName As String
    Public wbName As String

    ''' <summary>
    ''' The name comes first and the path second, the reverse of the field order above.
    ''' </summary>
    Sub New(workBookName As String, workBookPathName As String)
        wbName = workBookName
        pathName = workBookPathName
    End Sub

    Public Overrides Function toString() As String
        Return wbName
    End Function
End Class
