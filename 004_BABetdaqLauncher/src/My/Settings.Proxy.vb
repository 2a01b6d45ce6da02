Option Strict On
Option Explicit On

' The Service1 proxy is 003's raldador/Reference.vb, compiled here as a linked file. It reads its
' address as My.MySettings.Default.BA_Betdaq_Updater_raldador_Service1; in the launcher that address
' is the launcher's own setting, BA_Betdaq_Launcher_raldador_Service1.

Namespace My

    Partial Friend NotInheritable Class MySettings

        Friend ReadOnly Property BA_Betdaq_Updater_raldador_Service1() As String
            Get
                Return Me.BA_Betdaq_Launcher_raldador_Service1
            End Get
        End Property
    End Class
End Namespace
