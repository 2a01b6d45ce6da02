''' <summary>
''' Hosts a VBScript engine through the MSScriptControl COM object and exposes this instance to
''' scripts as ba_main; creation failures are logged.
''' </summary>
Public Class Scripting

    Dim script

    Public Sub New()

        Try

            script = CreateObject("MSScriptControl.ScriptControl")
            script.Language = "VBScript"
            script.AddObject("ba_main", Me, True)

        Catch ex As Exception

            logDiagnostic(Nothing, ex.ToString, Nothing)

        End Try

    End Sub

    Sub test()

        MsgBox(script.Eval("2*2"))

    End Sub

End Class
