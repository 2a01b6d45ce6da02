' Plays a WAV file through the Windows PlaySound function on a background thread, so the caller is
' not blocked. The constructor stores the path and prepares the thread, playWav starts it, and
' errors inside the thread are logged.
Imports System.Runtime.InteropServices
Public Class PlayWav
    Private wavFile As String
    Private wavThread As System.Threading.Thread

    Const SND_FILENAME As Int32 = &H20000

    <DllImport("winmm.dll", EntryPoint:="PlaySound", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function PlaySound(<MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef _
                                      lpszSoundName As String, ByVal hModule As Int32, ByVal dwFlags As Int32) As Int32

    End Function

    Public Sub New(ByVal wavFile_ As String)

        wavFile = wavFile_
        wavThread = New System.Threading.Thread(AddressOf playWavThread)

    End Sub


    Private Sub playWavThread()

        Try
            PlaySound(wavFile, 0, SND_FILENAME)
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try
    End Sub

    Public Sub playWav()
        Try
            wavThread.IsBackground = True
            ' A Thread can be started only once, so each instance plays at most once; a second
            ' call throws and is ignored here.
            wavThread.Start()
        Catch ex As Exception
        End Try
    End Sub


End Class
