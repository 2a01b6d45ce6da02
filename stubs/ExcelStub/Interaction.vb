' A stand-in for Visual Basic's GetObject where it asks for Excel, not part of the product. Without COM,
' GetObject(, "Excel.Application") and GetObject(path) raise error 429 here. This file is compiled into
' 001 (a linked file of its project), where the module Interaction in 001's own namespace takes those calls:
' both Interaction.GetObject(...) and a bare GetObject(...) find it before Microsoft.VisualBasic.Interaction.
' Excel's calls get the Excel stand-in of this folder (ExcelStub.Application); every other call goes on to
' Visual Basic's own GetObject.
Friend Module Interaction

    Private ReadOnly excelFiles As String() = {".xlsx", ".xlsm", ".xls", ".xlsb"}

    ''' <summary>
    ''' With no path and the class "Excel.Application": the running stand-in Excel, or error 429 when none
    ''' runs. With the path of a workbook file (and no class, or an Excel one): that open workbook, opened
    ''' first if it is not.
    ''' </summary>
    Public Function GetObject(Optional PathName As String = Nothing, Optional [Class] As String = Nothing) As Object
        Dim excelClass = [Class] IsNot Nothing AndAlso [Class].StartsWith("Excel.", StringComparison.OrdinalIgnoreCase)
        If PathName Is Nothing AndAlso excelClass AndAlso String.Equals([Class], "Excel.Application", StringComparison.OrdinalIgnoreCase) Then
            Dim xl = ExcelStub.Application.Running()
            If xl Is Nothing Then Err.Raise(429, , "Cannot create ActiveX component.")
            Return xl
        End If
        If Not String.IsNullOrEmpty(PathName) AndAlso ([Class] Is Nothing OrElse excelClass) AndAlso
                Array.IndexOf(excelFiles, IO.Path.GetExtension(PathName).ToLowerInvariant()) >= 0 Then
            Return ExcelStub.Application.WorkbookOf(PathName)
        End If
        Return Microsoft.VisualBasic.Interaction.GetObject(PathName, [Class])
    End Function

End Module
